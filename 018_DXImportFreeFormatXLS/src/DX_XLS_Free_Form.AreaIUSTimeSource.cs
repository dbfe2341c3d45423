/*
 * Declares delegate types that pass indicator, unit and subgroup names with their Gid values, a
 * time period or source with its mapping type, an area ID and name, a default and current cell
 * mapping, and parameterless notifications.
 */
namespace DX_Import_Free_Format_XLS
{
    public delegate void IUSDelegate(string Indicator, string Unit, string Subgroup, string IndicatorGid, string UnitGid, string SubgroupGid);
    public delegate void TimePeriodDelegate(string timeperiod, BussinessLogic.MappingType timeperiodType);

    public delegate void SourceDelegate(string source, BussinessLogic.MappingType sourceType);
    public delegate void AreaDelegate( string areaID, string areaName );
    public delegate void MappingDelegate(BussinessLogic.Mapping defaultCellMap, BussinessLogic.DICellMapping CurrentCellMapping);

    public delegate void FormCloseDelegate();
    public delegate void CellReferenceDelegate();
}
