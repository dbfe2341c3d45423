/*
 * Holds everything mapped for one worksheet cell as plain mutable strings plus three MappingType
 * flags. The constructor sets the ten strings. The three flags are not constructor parameters and
 * start as Value, so a caller mapping a cell reference or a typed source must set AreaType,
 * TimeperiodType or SourceType afterwards. No property checks or links its values, so a name and
 * its GID can be set separately and drift out of step.
 */
namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    /// <summary>
    /// What one worksheet cell stands for: indicator, unit and subgroup (names with their GIDs),
    /// area (name and ID), time period and source. Time and source are a value or a reference to
    /// the cell that holds it; a source may also be typed in as publisher_title_year (Multiple).
    /// </summary>
    public class Mapping
    {
        private string _IndicatorName;
        private string _IndicatorGID;
        private string _UnitName;
        private string _UnitGID;
        private string _SubgroupVal;
        private string _SubgroupValGID;
        private string _Area;
        private string _AreaID;
        private string _Timeperiod;
        private string _Source;
        private MappingType _AreaType = MappingType.Value;
        private MappingType _TimeperiodType = MappingType.Value;
        private MappingType _SourceType = MappingType.Value;

        /// <summary>
        /// Arguments are stored as given: null or empty strings are accepted, and no GID is checked
        /// against its name.
        /// </summary>
        public Mapping(string indicatorName, string indicatorGID, string unitName, string unitGID, string subgroupVal, string subgroupValGID, string area, string areaID, string timeperiod, string source)
        {
            _IndicatorName = indicatorName;
            _IndicatorGID = indicatorGID;
            _UnitName = unitName;
            _UnitGID = unitGID;
            _SubgroupVal = subgroupVal;
            _SubgroupValGID = subgroupValGID;
            _Area = area;
            _AreaID = areaID;
            _Timeperiod = timeperiod;
            _Source = source;
        }

        public string IndicatorName
        {
            get { return _IndicatorName; }
            set { _IndicatorName = value; }
        }

        public string IndicatorGID
        {
            get { return _IndicatorGID; }
            set { _IndicatorGID = value; }
        }

        public string UnitName
        {
            get { return _UnitName; }
            set { _UnitName = value; }
        }

        public string UnitGID
        {
            get { return _UnitGID; }
            set { _UnitGID = value; }
        }

        public string SubgroupVal
        {
            get { return _SubgroupVal; }
            set { _SubgroupVal = value; }
        }

        /// <summary>
        /// frmIUS reports this GID from the Subgroup_Val_GId column together with SubgroupVal from
        /// Subgroup_Val.
        /// </summary>
        public string SubgroupValGID
        {
            get { return _SubgroupValGID; }
            set { _SubgroupValGID = value; }
        }

        public string Area
        {
            get { return _Area; }
            set { _Area = value; }
        }

        /// <summary>
        /// frmArea hands out the ID and the name together, ID first, through its SelectedArea
        /// event.
        /// </summary>
        public string AreaID
        {
            get { return _AreaID; }
            set { _AreaID = value; }
        }

        public MappingType AreaType
        {
            get { return _AreaType; }
            set { _AreaType = value; }
        }

        /// <summary>
        /// Holds either a typed period or a cell address, depending on TimeperiodType;
        /// frmTimePeriod can produce either kind.
        /// </summary>
        public string Timeperiod
        {
            get { return _Timeperiod; }
            set { _Timeperiod = value; }
        }

        public MappingType TimeperiodType
        {
            get { return _TimeperiodType; }
            set { _TimeperiodType = value; }
        }

        public string Source
        {
            get { return _Source; }
            set { _Source = value; }
        }

        public MappingType SourceType
        {
            get { return _SourceType; }
            set { _SourceType = value; }
        }
    }
}
