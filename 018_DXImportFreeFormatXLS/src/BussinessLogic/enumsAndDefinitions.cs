/*
 * Gathers the string names of DI Link columns and element tables, and the row indices where
 * default values go. DataSource writes mapping fields under the DILinkColumns names, puts defaults
 * into rows 0 to 5 given by DILinkDefaultValuesRows, and names its element tables with
 * DILinkTables.
 */
namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public class DILinkColumns
    {
        /// <summary>
        /// The cell address goes in the schema column Column1, and the three Default Values columns
        /// sit beside the mapping columns in the same rows.
        /// </summary>
        public const string CellAddress = "Column1";

        public const string IndicatorName = "Indicator Name";
        public const string IndicatorGid = "Ind GID";

        public const string Unit = "Unit";
        public const string UnitGid = "Unit GID";

        public const string SubgroupVal = "Subgroup";
        public const string SubgroupValGID = "Subgroup GID";

        public const string AreaType = "AreaType";
        public const string AreaName = "Area Name";
        public const string AreaID = "AreaID";

        public const string TimeType = "TimeType";
        public const string Time = "Time";

        public const string SourceType = "SourceType";
        public const string Source = "Source";


        public const string Column2 = "Column2";

        public const string DefaultValuesName = "Default Values";
        public const string DefaultValues = "Column3";
        public const string DefaultValuesGid = "Column4";

    }

    /// <summary>
    /// These are indices into the DI Link table. DataSource pads that table to seven rows so each
    /// index exists, and the defaults share these rows with mapping data.
    /// </summary>
    public class DILinkDefaultValuesRows
    {
        public const int IndicatorRow = 0;
        public const int UnitRow = 1;
        public const int SubgroupValRow = 2;
        public const int TimeRow = 3;
        public const int AreaRow = 4;
        public const int SourceRow = 5;
    }

	public class DILinkTables
	{
        public const string Indicator = "Indicator";
        public const string Unit = "Unit";
        public const string SubgroupVal = "Subgroup";        
        public const string Time = "Time";        
        public const string Area = "Area";
        public const string Source = "Source";
        public const string DILink = "DILink";
	}

}
