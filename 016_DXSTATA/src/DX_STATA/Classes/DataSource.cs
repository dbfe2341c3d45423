/*
 * Loads the rows of a DataTable into an Access database file, following user-defined mappings from
 * source columns to data elements such as Indicator, Unit, Area, Subgroup, Timeperiod and Source.
 * Callers register column and row mappings with AddMapping and attach an incrementProgressBar
 * handler, then call ProcessData. ProcessData first bulk-inserts the distinct values of the mapped
 * columns and records which column holds which element. It then builds the area hierarchy,
 * subgroups, fixed records and the default element map, and writes one data value per data row for
 * each row mapping. Every write goes through ProcessRecords, and the lookupTables cache of
 * name-to-key maps is reloaded from the database after inserts so that later steps can turn names
 * into keys.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using DataObjects;

namespace DX_STATA.Classes
{
    /// <summary>
    /// An instance keeps its state between runs. ProcessData does not clear AreaMapping, the
    /// captured column names other than the subgroup ones, the lookup cache or progressbarValue, so
    /// a second run on the same instance starts from what the first one left.
    /// </summary>
    public class DataSource
    {   
        /// <summary>
        /// Key and value are the same text for every entry. DIElements exposes the values, and
        /// adding a key that already exists throws ArgumentException.
        /// </summary>
        public Dictionary<String, String> AvailableDIElementsType = new Dictionary<string, string>();
        /// <summary>
        /// Column mappings drive bulk inserts of a column's distinct values in processColumnValues.
        /// Row mappings, in the next dictionary, each produce one data value per data row in
        /// proceessRowValues. Both dictionaries are keyed by the map name given to AddMapping.
        /// </summary>
        private Dictionary<String, DIElementMappings> ColumnMappings = new Dictionary<String, DIElementMappings>();
        private Dictionary<String, DIElementMappings> RowMappings = new Dictionary<String, DIElementMappings>();
        /// <summary>
        /// Maps an area level, held as a string such as "1" or "2", to the source column holding
        /// that level's names. Only the first column registered for a level is kept. Levels must
        /// run without gaps from 1, because every loop over it stops at the first missing level.
        /// </summary>
        private Dictionary<string, string> AreaMapping = new Dictionary<string, string>();
        /// <summary>
        /// These column names are captured by processColumnValues when a column mapping of that
        /// element type is met. An empty name means the element has no column, so
        /// replaceBlankValuesWithMappedColumn leaves that field alone.
        /// </summary>
        private string indicatorColumnName = string.Empty;
        private string unitColumnName = string.Empty;
        private string areaColumnName = string.Empty;
        private string sourceColumnName = string.Empty;
        private string timeperiodColumnName = string.Empty;
        private string footnoteColumnName = string.Empty;
        private DataTable _Data;
        private string dbFileName;

        /// <summary>
        /// Running count passed to the progress handler. It is raised once per column mapping,
        /// twice in ProcessData and once per data row for each row mapping that has an ElementMap.
        /// It is never reset.
        /// </summary>
        private int progressbarValue = 0;
        /// <summary>
        /// Highest AreaLevel among the Area column mappings, raised in processColumnValues. It
        /// bounds the loops in processArea and processDefaultRecords and sets the depth of the
        /// composite area names built for each row.
        /// </summary>
        private int _maxAreaLevel;
        /// <summary>
        /// Fallback values for row mappings. They replace fields marked "[Default]" and fields
        /// still blank after the columns are read, and the map is also saved to the database by
        /// processDefaultValues.
        /// </summary>
        private Mapping _defaultElementMap;
        private dataSourceEventHandler progressHandler;
        /// <summary>
        /// Keyed by lookup name, such as "AreaLookup". Each inner dictionary maps the first column
        /// of that lookup's query to the second. An inner table is replaced whole on each
        /// AddLookupTable call, so it reflects the database only as of its last reload.
        /// </summary>
        private Dictionary<string, Dictionary<string, string>> lookupTables = new Dictionary<string,Dictionary<string, string>>();
        /// <summary>
        /// The subgroup column names are set by processColumnValues. The age, sex, location and
        /// others names are cleared again by saveSubgroupVals when a whole Subgroup column is
        /// mapped.
        /// </summary>
        private string _subgroupValColumnName;
        private string _subgroupAgeColumnName;
        private string _subgroupSexColumnName;
        private string _subgroupLocationColumnName;
        private string _subgroupOthersColumnName;
        private string[] _DIElements;

        /// <summary>
        /// Filling the element types here means DIElements returns the full list as soon as the
        /// object exists.
        /// </summary>
        public DataSource() {            
            InitAvailableDIElementsTypes();
        }     
        public DataTable Data
        {
            get { return _Data; }
            set { _Data = value; }
        }
        public string DBFileName
        {
            get { return dbFileName; }
            set { dbFileName = value; }
        }

        public int MaxAreaLevel
        {
            get { return _maxAreaLevel; }
            set { _maxAreaLevel = value; }
        }
        public Mapping DefaultElementMap
        {
            get { return _defaultElementMap; }
            set { _defaultElementMap = value; }
        }
        /// <summary>
        /// Event to set the ProgressBar Value from OutPut to
        /// </summary>
        public event dataSourceEventHandler incrementProgressBar
        {
            add { progressHandler += new dataSourceEventHandler(value); }
            remove { progressHandler -= new dataSourceEventHandler(value); }
        }
        /// <summary>
        /// This is the expected number of progress steps for a table of the given row count. For
        /// example, 3 column mappings, 2 row mappings and 100 rows give 3 + 1 + (2 + 2) * 100 =
        /// 404.
        /// </summary>
        public int MaxProgressbarValue(int rows)
        {
            int maxValue = 0;
            try
            {
                maxValue += ColumnMappings.Count + 1;
                maxValue += (RowMappings.Count + 2) * rows;
            }
            catch (Exception ex)
            {
                maxValue = 0;
            }
            return maxValue;
        }
        public string SubgroupValColumnName
        {
            get { return _subgroupValColumnName; }
            set { _subgroupValColumnName = value; }
        }
        public string SubgroupAgeColumnName
        {
            get { return _subgroupAgeColumnName; }
            set { _subgroupAgeColumnName = value; }
        }

        public string SubgroupSexColumnName
        {
            get { return _subgroupSexColumnName; }
            set { _subgroupSexColumnName = value; }
        }

        public string SubgroupLocationColumnName
        {
            get { return _subgroupLocationColumnName; }
            set { _subgroupLocationColumnName = value; }
        }

        public string SubgroupOthersColumnName
        {
            get { return _subgroupOthersColumnName; }
            set { _subgroupOthersColumnName = value; }
        }
        /// <summary>
        /// The getter rebuilds the array on every call from AvailableDIElementsType's values, in
        /// the dictionary's enumeration order. Anything stored through the setter is overwritten by
        /// the next get.
        /// </summary>
        public string[] DIElements
        {
            get
            {
                int i = 0;
                _DIElements = new string[AvailableDIElementsType.Count];
                foreach (KeyValuePair<string, string> element in AvailableDIElementsType)
                {
                    _DIElements[i++] = element.Value;
                }
                return _DIElements;
            }
            set { _DIElements = value; }
        }
        /// <summary>
        /// Registers the eleven element types offered to callers. processColumnValues also reacts
        /// to "Footnote", "AreaLevel" and "IndicatorUnitSubgroup", which are not in this list.
        /// </summary>
        private void InitAvailableDIElementsTypes()
        {
            AvailableDIElementsType.Add("Data Value", "Data Value");
            AvailableDIElementsType.Add("Area", "Area");
            AvailableDIElementsType.Add("Indicator", "Indicator");
            AvailableDIElementsType.Add("Unit", "Unit");
            AvailableDIElementsType.Add("Subgroup", "Subgroup");
            AvailableDIElementsType.Add("Subgroup Age", "Subgroup Age");
            AvailableDIElementsType.Add("Subgroup Sex", "Subgroup Sex");
            AvailableDIElementsType.Add("Subgroup Others", "Subgroup Others");
            AvailableDIElementsType.Add("Subgroup Location", "Subgroup Location");
            AvailableDIElementsType.Add("Timeperiod", "Timeperiod");
            AvailableDIElementsType.Add("Source", "Source");
        }
        private bool ValidateMappings() {
            return true;
        }
        //Creates a DataTable where unique rows are inserted. The exsisting DataTable is not modified.
        static DataTable selectDistinct(DataTable dt, string coloumnName)
        {
            // Values are compared by their ToString text with the dictionary's default
            // case-sensitive comparer, so DBNull and an empty string fall together as "". For
            // example, column values "A", "B", "A" give rows "A" and "B" in first-seen order, in a
            // single untyped column that DataTable creates as string.
            Dictionary<string, int> distinctRows = new Dictionary<string, int>();
            DataTable uniqueRowsTable = new DataTable();
            uniqueRowsTable.Columns.Add(coloumnName);
            string key = string.Empty;
            foreach(DataRow originalRow in dt.Rows)
            {
               key = originalRow[coloumnName].ToString();
               if (!distinctRows.ContainsKey(key)) 
               {
                   distinctRows.Add(key, 0);
                   uniqueRowsTable.Rows.Add(key);
               }
            }           
            return uniqueRowsTable;
        }
        /// <summary>
        /// Only Column and Row mappings are stored; every other processing type is ignored. Reusing
        /// a mapName within the same kind throws ArgumentException from Dictionary.Add.
        /// </summary>
        public void AddMapping(string mapName, DIElementMappings elementMapping)
        {
            switch (elementMapping.DataProcessingType)
            {
                case DataProcessingTypes.Column:
                    ColumnMappings.Add(mapName, elementMapping);
                    break;
                case DataProcessingTypes.Row:
                    RowMappings.Add(mapName, elementMapping);
                    break;
                case DataProcessingTypes.Default:
                    break;
                case DataProcessingTypes.None:
                    break;
                default:
                    break;
            };
        }
        /// <summary>
        /// Removing a name that is not present does nothing. saveSubgroupVals passes column names
        /// here as map names, so it removes only entries whose map name equals that column name.
        /// </summary>
        public void RemoveMapping(string mapName, DataProcessingTypes databaseProcessingType)
        {
            switch (databaseProcessingType)
            {
                case DataProcessingTypes.Column:
                    ColumnMappings.Remove(mapName);
                    break;
                case DataProcessingTypes.Row:
                    RowMappings.Remove(mapName);
                    break;
                case DataProcessingTypes.Default:
                    break;
                case DataProcessingTypes.None:
                    break;
                default:
                    break;
            };
        }
        /// <summary>
        /// DBFileName must be set before ProcessData runs, because every ProcessRecords and
        /// CreateLookupTable call builds its connection string from it.
        /// </summary>
        public bool ProcessData(DataTable dataTable, Mapping defaultElementMapping, string dbFileName)
        {
            DBFileName = dbFileName;
            DefaultElementMap = defaultElementMapping;
            Data = dataTable;
            return ProcessData();
        }
        /// <summary>
        /// Processes the Mappings and Data
        /// </summary>
        /// <returns>
        /// true - if the Mappings are processed successfully
        /// false - if there is an error in processing the mappings
        /// </returns>
        public bool ProcessData()
        {
            bool isProcessed = false;
            try
            {
                if (ValidateMappings())
                {
                    // progressHandler is called without a null check, so an incrementProgressBar
                    // handler must be attached before processing. If none is attached, the call
                    // throws and ProcessData returns false before anything is written.
                    progressHandler(progressbarValue);
                    
                    // This step has to come first. It fills AreaMapping, MaxAreaLevel and the
                    // column names that processArea, processSubgroup, processDefaultRecords and
                    // the row processing all read.
                    processColumnValues();
                    // Inserts each area level and reloads AreaLookup, so the composite area names
                    // exist before data values look them up.
                    processArea();
                    progressbarValue++;
                    progressHandler(progressbarValue);

                    // Its exceptions are swallowed inside, so a subgroup failure does not stop
                    // ProcessData.
                    processSubgroup();
                    progressbarValue++;
                    progressHandler(progressbarValue);

                    // The area level records written here depend on MaxAreaLevel having been
                    // raised by processColumnValues.
                    processDefaultRecords();
                    // The bool returned here is not used; exceptions are caught inside
                    // processDefaultValues.
                    processDefaultValues();
                    // Row processing runs last because it needs the lookups for values written by
                    // every earlier step. Any exception from an earlier step is caught below and
                    // turns into false, while the writes already made stay in the database.
                    if (!proceessRowValues()) { return false; }
                }
                isProcessed = true;
            }
            catch (Exception ex)
            {
                isProcessed = false;
            }
            return isProcessed;
        }

                              
        /// <summary>
        /// Saves the default element map's own values through the same path as the row mappings. A
        /// null DefaultElementMap raises NullReferenceException, which is swallowed here.
        /// </summary>
        private bool processDefaultValues()
        {
            bool isProcessed;
            try
            {
                saveMappedValues(DefaultElementMap);
                isProcessed = false;
            }
            catch (Exception Ex)
            {
                isProcessed = false;
            }
            return isProcessed; 
        }

        /// <summary>
        /// The fixed values of every row mapping are saved first and all lookups are then reloaded,
        /// so names written by any step are findable. For each row mapping, each data row then gets
        /// its own Mapping, filled in this order: "[Default]" markers, then mapped columns, then a
        /// subgroup value composed from the part columns, then remaining blanks from
        /// DefaultElementMap. For example, Indicator "[Default]" with default "Pop" becomes "Pop".
        /// A blank Unit with unitColumnName "U" takes that row's U value.
        /// </summary>
        private bool proceessRowValues()
        {
            bool isProcessed = false;
            try
            {
                saveRowlevelMapping();
                addAllLookupTables();
                
                foreach (DIElementMappings deMap in RowMappings.Values)
                {
                    if (deMap.ElementMap != null)
                    {
                        foreach (DataRow row in Data.Rows)
                        {
                            // A new Mapping is built from the row mapping's fields, so the per-row
                            // values set below go onto this object and not onto the shared
                            // ElementMap.
                            Mapping elementMap = new Mapping(deMap.ElementMap.Indicator, deMap.ElementMap.Unit, deMap.ElementMap.SubgroupSex, deMap.ElementMap.SubgroupAge, deMap.ElementMap.SubgroupLocation, deMap.ElementMap.SubgroupOther, deMap.ElementMap.SubgroupVal, deMap.ElementMap.Area, deMap.ElementMap.AreaId, deMap.ElementMap.Timeperiod, deMap.ElementMap.Source, deMap.ElementMap.AreaLevel);
                            
                            elementMap = setDefaultValuesForRowMapping(elementMap);
                            elementMap = replaceBlankValuesWithMappedColumn(elementMap, row);
                            elementMap.UseSubgroupVal = true;
                            // Subgroup parts are composed only when neither the mapping, the
                            // default marker nor a whole Subgroup column has given a value.
                            if (elementMap.SubgroupVal.Length == 0)
                            {
                                elementMap = processBlankSubgroupValForRow(elementMap, row);
                            }
                            elementMap = setDefaultForBlankValues(elementMap);    
                            // SubgroupValLookup is reloaded on every row because
                            // processBlankSubgroupValForRow may just have inserted a new combined
                            // value that ProcessDataValue must find.
                            AddLookupTable("SubgroupValLookup");
                            
                            // A missing data column throws here. The catch below then abandons the
                            // remaining rows and mappings and returns false.
                            ProcessDataValue(elementMap, row[deMap.DataColumnName].ToString());
                            progressbarValue++;
                            progressHandler(progressbarValue);
                        }
                    }
                }
                isProcessed=true;
            }
            catch (Exception Ex) 
            { 
                isProcessed = false; 
            }
            return isProcessed;
        }
        /// <summary>
        /// Reloads the eight lookups from the database. Lookups that are not reloaded keep stale
        /// contents until the next call.
        /// </summary>
        private void addAllLookupTables()
        {
            AddLookupTable("AreaLookup");
            AddLookupTable("IndicatorLookup");
            AddLookupTable("UnitLookup");
            AddLookupTable("SubgroupValLookup");
            AddLookupTable("FootnoteLookup");
            AddLookupTable("TimeperiodLookup");
            AddLookupTable("SourceLookup");
            AddLookupTable("IUSLookup");
        }
        /// <summary>
        /// setDefaultValuesForRowMapping assigns into deMap.ElementMap itself, so the per-row
        /// copies made later in proceessRowValues start from the resolved values. Its return value
        /// is therefore not needed here.
        /// </summary>
        private void saveRowlevelMapping()
        {
            Mapping elementMap;
            foreach (DIElementMappings deMap in RowMappings.Values)
            {
                elementMap = deMap.ElementMap;
                if (elementMap != null)
                {
                    setDefaultValuesForRowMapping(elementMap);
                    saveMappedValues(elementMap);
                }
            }

        }
        /// <summary>
        /// Builds a record list for each non-empty field of one Mapping and writes them by command
        /// name. When UseSubgroupVal is false, the subgroup value is composed from the sex,
        /// location, age and other parts, in that order and joined by spaces. Each part is inserted
        /// with type 1 to 4 and its key is read back. For example, sex "Male" and age "0-4" give
        /// "Male 0-4", with sex and age keys and "0" for location and other. The passed Mapping is
        /// changed: SubgroupVal is set and UseSubgroupVal turned on.
        /// </summary>
        private void saveMappedValues(Mapping elementMap)
        {      
            List<object[]> areaRecordSets = new List<object[]>();
            List<object[]> sourceRecordSets = new List<object[]>();
            List<object[]> timeperiodRecordSets = new List<object[]>();
            List<object[]> indicatorRecordSet = new List<object[]>();
            List<object[]> unitRecordSet = new List<object[]>();
            List<object[]> subgroupValRecordSet = new List<object[]>();
            List<object[]> subgroupRecordSet = new List<object[]>();
            
            if (elementMap.Indicator.Length > 0)
            {
                indicatorRecordSet.Add(new object[] { elementMap.Indicator, Guid.NewGuid(), "false" });
            }
            if (elementMap.Unit.Length > 0)
            {
                unitRecordSet.Add(new object[] { elementMap.Unit, Guid.NewGuid(), "false" });
            }
            if (elementMap.UseSubgroupVal)
            {
                if (elementMap.SubgroupVal.Length > 0 && elementMap.UseSubgroupVal) 
                {
                    subgroupValRecordSet.Add(new object[] { elementMap.SubgroupVal, Guid.NewGuid(), "false", 0, 0, 0, 0 });
                }
            }
            else
            {
            string SubValRecord = string.Empty;
            string SubgroupAgeGroupKey = "0";
            string SubgroupSexGroupKey = "0";
            string SubgroupLocationGroupKey = "0";
            string SubgroupOtherGroupKey = "0";
            if (elementMap.SubgroupSex.Length > 0)
                {
                    SubValRecord = SubValRecord + elementMap.SubgroupSex +" "; 
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupSex, Guid.NewGuid(), "false", "1" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");
                    // The key is read from the freshly reloaded SubgroupLookup. A name missing
                    // from it throws KeyNotFoundException out of this method.
                    SubgroupSexGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupSex];
                }
            if (elementMap.SubgroupLocation.Length > 0)
                {
                    SubValRecord = SubValRecord + elementMap.SubgroupLocation + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupLocation, Guid.NewGuid(), "false", "2" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");         
                    SubgroupLocationGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupLocation];
                }
            if (elementMap.SubgroupAge.Length > 0)
                {
                    SubValRecord = SubValRecord + elementMap.SubgroupAge + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupAge , Guid.NewGuid(), "false", "3" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");
                    SubgroupAgeGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupAge];
                }
            if (elementMap.SubgroupOther.Length > 0)
                {
                    SubValRecord = SubValRecord + elementMap.SubgroupOther + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupOther, Guid.NewGuid(), "false", "4" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");
                    SubgroupOtherGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupOther];
                }
                // Trim removes the trailing separator. With all four parts empty, SubgroupVal
                // becomes "", and a record with an empty name and "0" keys is still added below.
                elementMap.SubgroupVal = SubValRecord.Trim();
                elementMap.UseSubgroupVal = true;
            subgroupValRecordSet.Add(new object[] { elementMap.SubgroupVal, Guid.NewGuid(), "false", SubgroupAgeGroupKey, SubgroupSexGroupKey, SubgroupLocationGroupKey, SubgroupOtherGroupKey });        
            }
            // An area is written only when both its name and its id are set; a name without an id
            // is skipped.
            if (elementMap.Area.Length > 0 && elementMap.AreaId.Length > 0)
            {
                areaRecordSets.Add(new object[] { "1", elementMap.AreaId, elementMap.Area, Guid.NewGuid(), "2", "false" });
            }
            if (elementMap.Source.Length > 0)
            {
                sourceRecordSets.Add(new object[] { 2, Guid.NewGuid(), elementMap.Source, false, "SR" });
            }
            if (elementMap.Timeperiod.Length > 0)
            {
                timeperiodRecordSets.Add(new object[] { elementMap.Timeperiod  });
            }
           

            //Insert the records into Database  
            ProcessRecords("IndicatorInsert", indicatorRecordSet);
            // The record lists may be empty when the matching field was blank, and they are still
            // passed to ProcessRecords.
            ProcessRecords("UnitInsert", unitRecordSet);
            
            // The delete is given the same SubgroupVal the following insert writes, even when that
            // value is empty.
            List<object[]> elementsToDelete = new List<object[]>();
            elementsToDelete.Add(new object[] { elementMap.SubgroupVal});
            ProcessRecords("SubgroupValDelete", elementsToDelete);
            
            ProcessRecords("SubgroupValInsert", subgroupValRecordSet);
            ProcessRecords("AreaInsert", areaRecordSets);

            List<object[]> elementsToDelete1 = new List<object[]>();
            elementsToDelete1.Add(new object[] { elementMap.Timeperiod});
            // The same delete-then-insert pairing is used for Timeperiod, keyed on the mapping's
            // timeperiod text.
            ProcessRecords("TimeperiodDelete", elementsToDelete1);
            ProcessRecords("TimeperiodInsert", timeperiodRecordSets);

            List<object[]> elementsToDelete2 = new List<object[]>();
            elementsToDelete2.Add(new object[] { elementMap.Source, "SR" });
            // The Source delete carries the "SR" value that the Source insert below also uses.
            ProcessRecords("IndicatorClassificationDelete", elementsToDelete2);
            ProcessRecords("IndicatorClassificationInsert", sourceRecordSets);
        }
        /// <summary>
        /// Writes one data value. It needs all six of area, indicator, unit, subgroup value,
        /// timeperiod and source to be non-empty; otherwise the value is silently skipped. Lookup
        /// failures are passed on to the caller.
        /// </summary>
        private void ProcessDataValue(Mapping elementMap, string DataValue)
        {
            try
            {
                string indicatorId = string.Empty;
                string unitId = string.Empty;
                string subgrpValId = string.Empty;
                string sourceId = string.Empty;

                string IUSkey = string.Empty;
                string areaKey = string.Empty;
                string timeperiodKey = string.Empty;
                string footnoteKey = string.Empty;

                string classificationType = "2";
                string classificationSystem = "1";

                if (elementMap.Area.Length != 0 && elementMap.Indicator.Length != 0 && elementMap.Unit.Length != 0 
                    && elementMap.SubgroupVal.Length != 0 && elementMap.Timeperiod.Length != 0 && elementMap.Source.Length != 0) 
                {
                    // These lookups throw KeyNotFoundException when a name was never written or
                    // the lookup was not reloaded since. ProcessDataValue rethrows the exception,
                    // which ends row processing with false.
                    indicatorId = lookupTables["IndicatorLookup"][elementMap.Indicator].ToString();
                    unitId = lookupTables["UnitLookup"][elementMap.Unit].ToString();
                    subgrpValId = lookupTables["SubgroupValLookup"][elementMap.SubgroupVal].ToString();
                    List<object[]> iusRecords= new List<object[]>();
                    iusRecords.Add(new object[]{indicatorId, unitId, subgrpValId, 0, 0});
                    ProcessRecords("IndicatorUnitSubgroupInsert", iusRecords);
                    // IUSLookup is reloaded after each insert so the new combination is found. The
                    // key is the composite text, for example "Pop_Number_Male 0-4" for indicator
                    // "Pop", unit "Number" and subgroup "Male 0-4".
                    AddLookupTable("IUSLookup");
                    string IUSLookupKey = elementMap.Indicator.ToString() + "_" + elementMap.Unit.ToString() + "_" + elementMap.SubgroupVal.ToString();
                    IUSkey = lookupTables["IUSLookup"][IUSLookupKey].ToString();


                    // SourceLookup, AreaLookup and TimeperiodLookup are reloaded only in
                    // addAllLookupTables. Their names must therefore already have been written by
                    // processColumnValues, saveRowlevelMapping or processDefaultValues.
                    sourceId = lookupTables["SourceLookup"][elementMap.Source].ToString();
                    List<object[]> IUSClassificationRecords = new List<object[]>();
                    // The IUS key is linked twice, once with each of the two fixed classification
                    // values set above.
                    IUSClassificationRecords.Add(new object[] { classificationSystem, IUSkey });
                    IUSClassificationRecords.Add(new object[] { classificationType, IUSkey });
                    ProcessRecords("UT_Indicator_Classifications_IUS", IUSClassificationRecords);

                    areaKey = lookupTables["AreaLookup"][elementMap.Area].ToString();
                    timeperiodKey = lookupTables["TimeperiodLookup"][elementMap.Timeperiod].ToString();
                    // Every data value is written with footnote key "-1"; the footnote column
                    // captured in processColumnValues is not read here.
                    footnoteKey = "-1";

                    //Delete Data
                    List<object[]> recordSetToDelete = new List<object[]>();
                    // The delete is given the same five keys as the insert that follows.
                    recordSetToDelete.Add(new object[] { IUSkey, timeperiodKey, areaKey, footnoteKey, sourceId});
                    ProcessRecords("DataDelete", recordSetToDelete);
                    List<object[]> recordSet = new List<object[]>();
                    recordSet.Add(new object[] { IUSkey, timeperiodKey, areaKey, footnoteKey, sourceId, DataValue });

                    //Insert into Data
                    ProcessRecords("DataInsert", recordSet);
                }
            }
            catch (Exception ex) { throw; }
        }
        /// <summary>
        /// Only Indicator, Unit and SubgroupVal are checked, and only for the exact, case-sensitive
        /// text "[Default]". Matches take DefaultElementMap's value. The passed object is changed
        /// in place and returned.
        /// </summary>
        private Mapping setDefaultValuesForRowMapping(Mapping elementMap)
        {
            //if a mapping value is [Default], replace it with the default value
            Mapping result = elementMap;
            string key = "[Default]";
            if (elementMap.Indicator.ToString() == key)
            {
                elementMap.Indicator = DefaultElementMap.Indicator;
            }
            if (elementMap.Unit.ToString() == key)
            {
                elementMap.Unit = DefaultElementMap.Unit;
            }
            if (elementMap.SubgroupVal.ToString() == key)
            {
                elementMap.SubgroupVal = DefaultElementMap.SubgroupVal;
            }
            result = elementMap;
            return result;
        }
        /// <summary>
        /// Each field is filled only when it is blank and its column is known. The area comes from
        /// the composite name of all mapped levels up to MaxAreaLevel, and that name is used as
        /// both Area and AreaId. For example, level columns holding "A" and "B" give "A_B" at level
        /// 2.
        /// </summary>
        private Mapping replaceBlankValuesWithMappedColumn(Mapping elementMap,DataRow row)
        {
            //If mapped value is Blank replace it with the mapped column's value
            Mapping result = elementMap;
            if (elementMap.Indicator.Length == 0 && indicatorColumnName.Length > 0)
            {
                elementMap.Indicator = row[indicatorColumnName].ToString();
            }
            if (elementMap.Unit.Length == 0 && unitColumnName.Length > 0)
            {
                elementMap.Unit = row[unitColumnName].ToString();
            }
            if (elementMap.SubgroupVal.Length == 0 && SubgroupValColumnName.Length > 0)
            {
                elementMap.SubgroupVal = row[SubgroupValColumnName].ToString();
            }

            if (elementMap.Area.Length == 0 && MaxAreaLevel > 0)
            {
                elementMap.Area = getAreaName(MaxAreaLevel, row);
                elementMap.AreaId = elementMap.Area;
                elementMap.AreaLevel = MaxAreaLevel;
            }
            if (elementMap.Timeperiod.Length == 0 && timeperiodColumnName.Length > 0)
            {
                elementMap.Timeperiod = row[timeperiodColumnName].ToString();
            }
            if (elementMap.Source.Length == 0 && sourceColumnName.Length > 0)
            {
                elementMap.Source = row[sourceColumnName].ToString();
            }
            result = elementMap;
            return result;
        }
        /// <summary>
        /// This is the last fallback after the columns have been read. A blank Area or AreaId also
        /// resets AreaLevel to 1. The subgroup part fields are not filled here.
        /// </summary>
        private Mapping setDefaultForBlankValues(Mapping elementMap)
        {
            Mapping result = elementMap;
            if (elementMap.Indicator.Length == 0)
            {
                elementMap.Indicator = DefaultElementMap.Indicator;
            }
            if (elementMap.Unit.Length == 0)
            {
                elementMap.Unit = DefaultElementMap.Unit;
            }
            if (elementMap.SubgroupVal.Length == 0)
            {
                elementMap.SubgroupVal = DefaultElementMap.SubgroupVal;
            }            
            if (elementMap.Area.Length == 0)
            {
                elementMap.Area = DefaultElementMap.Area;
                elementMap.AreaLevel = 1;
            }
            if (elementMap.AreaId.Length == 0)
            {
                elementMap.AreaId = DefaultElementMap.AreaId;
                elementMap.AreaLevel = 1;
            }
            if (elementMap.Timeperiod.Length == 0)
            {
                elementMap.Timeperiod = DefaultElementMap.Timeperiod;
            }
            if (elementMap.Source.Length == 0)
            {
                elementMap.Source = DefaultElementMap.Source;
            }
            result = elementMap;
            return result;
        }
        /// <summary>
        /// Works level by level from 1 while AreaMapping has that level, adding one record per data
        /// row, so repeated names are sent again. After each level AreaLookup is reloaded so the
        /// next level can find its parents. For example, with level columns holding "A" and "B",
        /// level 1 writes "A" with parent "-1" and level 2 writes "A_B" with the key found for "A".
        /// </summary>
        private void processArea()
        {
            //Insert Area and AreaLevel Mappings
            string areaName = string.Empty;
            string parentAreaName = string.Empty;
            string parentAreaId = string.Empty;
            string AreaIdCol = string.Empty;
            string AreaNameCol = string.Empty;
            DataTable uniqueRowsTable = new DataTable();
            List<object[]> areaRecordSets = new List<object[]>();

            try
            {
                for (int areaLevel = 1; areaLevel <= MaxAreaLevel; areaLevel++)
                {                
                    if (AreaMapping.ContainsKey(areaLevel.ToString()))
                    {
                        AreaIdCol = AreaMapping[areaLevel.ToString()];
                        areaRecordSets = new List<object[]>();
                        foreach (DataRow row in Data.Rows)
                        {
                            if (areaLevel == 1)
                            {
                                parentAreaName = "";    
                                parentAreaId = "-1";
                            }
                            else
                            {
                                parentAreaName = getAreaName(areaLevel - 1, row);
                                // The parent's composite name must be in AreaLookup from the
                                // previous level's reload. A missing one throws, which is rethrown
                                // and makes ProcessData return false.
                                parentAreaId = lookupTables["AreaLookup"][parentAreaName].ToString();
                            }
                            
                            areaName = getAreaName(areaLevel, row); 
                            areaRecordSets.Add(new object[] { parentAreaId, areaName, areaName, Guid.NewGuid(), areaLevel, "false" });   
                        }
                        ProcessRecords("AreaInsert", areaRecordSets);
                        AddLookupTable("AreaLookup");
                    }
                    else
                    {
                        // A gap ends the loop: with levels 1 and 3 mapped, only level 1 is
                        // written.
                        break;
                    }
                }                
            }
            catch (Exception ex) { throw; }
        }

        /// <summary>
        /// Joins the row's values for levels 1 up to areaLevel with "_", stopping at the first
        /// unmapped level. Any exception, such as a missing column, yields "", which callers then
        /// treat as a blank area.
        /// </summary>
        private string getAreaName(int areaLevel,DataRow row)
        {
            string areaName = string.Empty;
            string appendedAreaName = string.Empty;
            string parentAreaMappedCol = string.Empty;
            
            try
            {
                for (int areaLvl = 1; areaLvl <= areaLevel; areaLvl++)
                {
                    if (AreaMapping.ContainsKey(areaLvl.ToString()))
                    {
                        parentAreaMappedCol = AreaMapping[areaLvl.ToString()];
                        if (appendedAreaName.Length > 0)
                        {
                            appendedAreaName = appendedAreaName + "_";
                        }
                        appendedAreaName = appendedAreaName + row[parentAreaMappedCol].ToString();
                    }
                    else
                    {
                        break;
                    }
                }
                areaName = appendedAreaName;
            }
            catch (Exception ex) 
            {
                areaName = string.Empty;
            }
            return areaName;
        }

        /// <summary>
        /// Reads each mapped part column from the row, inserts that part with type 1 to 4 and takes
        /// its key from the reloaded SubgroupLookup. The parts are joined in the order sex,
        /// location, age, other. Every exception is swallowed, and the Mapping is returned with
        /// whatever was set before the failure.
        /// </summary>
        private Mapping processBlankSubgroupValForRow(Mapping elementMap, DataRow row)
        {
            //If the SubgroupValColumn mapping is blank, generate SubgroupVal using Sex,Location,Age and Others Col mappings 
            Mapping result = elementMap;
            try
            {
                string subgroupVal = string.Empty;

                string SubgroupAgeGroupKey = "0";
                string SubgroupSexGroupKey = "0";
                string SubgroupLocationGroupKey = "0";
                string SubgroupOtherGroupKey = "0";

                List<object[]> subgroupRecordSet = new List<object[]>();
                List<object[]> subgroupValRecordSet = new List<object[]>();

                if (SubgroupSexColumnName.Length > 0)
                {
                    elementMap.SubgroupSex = row[SubgroupSexColumnName].ToString();
                    subgroupVal = subgroupVal + elementMap.SubgroupSex + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupSex, Guid.NewGuid(), "false", "1" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");
                    SubgroupSexGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupSex];                    
                }
                if (SubgroupLocationColumnName.Length > 0)
                {
                    elementMap.SubgroupLocation = row[SubgroupLocationColumnName].ToString();
                    subgroupVal = subgroupVal + elementMap.SubgroupLocation + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupLocation, Guid.NewGuid(), "false", "2" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");                    
                    SubgroupLocationGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupLocation];
                }
                if (SubgroupAgeColumnName.Length > 0)
                {
                    elementMap.SubgroupAge = row[SubgroupAgeColumnName].ToString();
                    subgroupVal = subgroupVal + elementMap.SubgroupAge + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupAge, Guid.NewGuid(), "false", "3" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");
                    SubgroupAgeGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupAge];                    
                }
                if (SubgroupOthersColumnName.Length > 0)
                {
                    elementMap.SubgroupOther = row[SubgroupOthersColumnName].ToString();
                    subgroupVal = subgroupVal + elementMap.SubgroupOther + " ";
                    subgroupRecordSet.Add(new object[] { elementMap.SubgroupOther, Guid.NewGuid(), "false", "4" });
                    ProcessRecords("SubgroupInsert", subgroupRecordSet);
                    AddLookupTable("SubgroupLookup");
                    SubgroupOtherGroupKey = lookupTables["SubgroupLookup"][elementMap.SubgroupOther];
                }
                
                if (subgroupVal.Length > 0) 
                {
                    subgroupVal = subgroupVal.TrimEnd(' ');
                    elementMap.SubgroupVal = subgroupVal.Trim();
                    elementMap.UseSubgroupVal = true;

                    // Despite its name, alreadyExists stays true only when the value is not in
                    // SubgroupValLookup, or when that lookup is not loaded and ContainsKey throws.
                    // Only then is the combined value inserted.
                    bool alreadyExists = true;
                    try
                    {
                        if (lookupTables["SubgroupValLookup"].ContainsKey(subgroupVal))
                        {
                            alreadyExists = false;
                        }
                    }
                    catch (Exception ex) 
                    { 
                    }
                    
                    if (alreadyExists)
                    {
                        subgroupValRecordSet.Add(new object[] { elementMap.SubgroupVal, Guid.NewGuid(), "false", SubgroupAgeGroupKey, SubgroupSexGroupKey, SubgroupLocationGroupKey, SubgroupOtherGroupKey });
                        ProcessRecords("SubgroupValInsert", subgroupValRecordSet);
                    }
                }
                result = elementMap;
            }
            catch (Exception e) { } 
            return result;
        }
        /// <summary>
        /// When a whole Subgroup column is mapped, only its distinct values are written and the
        /// part columns are dropped. Otherwise each mapped part column's distinct values are
        /// written with type 1 to 4. Errors are swallowed, so processing goes on without subgroups.
        /// </summary>
        private void processSubgroup()
        {
            try
            {
                if (SubgroupValColumnName.Length > 0)
                {
                    saveSubgroupVals();
                }
                else
                {
                    if (SubgroupSexColumnName.Length > 0)
                    {
                        saveSubgroup(SubgroupSexColumnName, 1);
                    }
                    if (SubgroupLocationColumnName.Length > 0)
                    {
                        saveSubgroup(SubgroupLocationColumnName, 2);
                    }
                    if (SubgroupAgeColumnName.Length > 0)
                    {
                        saveSubgroup(SubgroupAgeColumnName, 3);
                    }
                    if (SubgroupOthersColumnName.Length > 0)
                    {
                        saveSubgroup(SubgroupOthersColumnName, 4);
                    }
                }
            }
            catch (Exception e) { }
        }
        /// <summary>
        /// One record per distinct value of the column, tagged with the given part type. The whole
        /// list goes in a single command, and failures are ignored.
        /// </summary>
        private void saveSubgroup(string subgroupColumnName, int subgroupType)
        {
            try
            {
                List<object[]> RecordSets = new List<object[]>();
                foreach (DataRow row in selectDistinct(Data, subgroupColumnName).Rows)
                {
                    RecordSets.Add(new object[] { row[subgroupColumnName], Guid.NewGuid(), "false", subgroupType });
                }
                ProcessRecords("SubgroupInsert", RecordSets);
            }
            catch (Exception ex) { }
        }
        /// <summary>
        /// Combined subgroup values are written with all four part keys set to 0. Clearing the part
        /// column names afterwards means replaceBlankValuesWithMappedColumn uses the whole column,
        /// and processBlankSubgroupValForRow finds no part columns.
        /// </summary>
        private void saveSubgroupVals()
        {
            try
            {
                List<object[]> RecordSets = new List<object[]>();
                foreach (DataRow row in selectDistinct(Data, SubgroupValColumnName).Rows)
                {
                    RecordSets.Add(new object[] { row[SubgroupValColumnName], Guid.NewGuid(), "false", 0, 0, 0, 0 });
                }
                ProcessRecords("SubgroupValInsert", RecordSets);
                if (SubgroupAgeColumnName.ToString().Length > 0) { RemoveMapping(SubgroupAgeColumnName, DataProcessingTypes.Column); SubgroupAgeColumnName = string.Empty; }
                if (SubgroupSexColumnName.ToString().Length > 0) { RemoveMapping(SubgroupSexColumnName, DataProcessingTypes.Column); SubgroupSexColumnName = string.Empty; }
                if (SubgroupLocationColumnName.ToString().Length > 0) { RemoveMapping(SubgroupLocationColumnName, DataProcessingTypes.Column); SubgroupLocationColumnName = string.Empty; }
                if (SubgroupOthersColumnName.ToString().Length > 0) { RemoveMapping(SubgroupOthersColumnName, DataProcessingTypes.Column); SubgroupOthersColumnName = string.Empty; }                
            }
            catch (Exception ex) { }
        }
        /// <summary>
        /// The subgroup column names are cleared first so names from an earlier run cannot remain.
        /// The method then makes one pass per column mapping, switching on its element type. Area
        /// mappings are only recorded here and written later by processArea. Progress is raised for
        /// every mapping, including types that match no case.
        /// </summary>
        private void processColumnValues()
        {
            List<object[]> recordSets = new List<object[]>();
            SubgroupValColumnName = string.Empty;
            SubgroupSexColumnName = string.Empty;
            SubgroupOthersColumnName = string.Empty;
            SubgroupLocationColumnName = string.Empty;
            SubgroupAgeColumnName = string.Empty;

            foreach (DIElementMappings deMap in ColumnMappings.Values)
            {
                switch (deMap.DIElementType)
                {
                    case "Area":
                        // For example, Area mappings at levels 1 and 2 give MaxAreaLevel 2 and
                        // AreaMapping {"1": first column, "2": second column}. A null ElementMap
                        // throws here, and ProcessData returns false.
                        if (MaxAreaLevel < deMap.ElementMap.AreaLevel) { MaxAreaLevel = deMap.ElementMap.AreaLevel; }
                        if (!AreaMapping.ContainsKey(deMap.ElementMap.AreaLevel.ToString()))
                        {
                            AreaMapping.Add(deMap.ElementMap.AreaLevel.ToString(), deMap.DataColumnName.ToString());
                        }
                        break;

                    case "Indicator":
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows)
                        {   
                            recordSets.Add(new object[] { row[deMap.DataColumnName], Guid.NewGuid(), "false" });
                        }
                        ProcessRecords("IndicatorInsert", recordSets);
                        indicatorColumnName = deMap.DataColumnName;
                        break;

                    case "Unit":
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows)
                        {
                            recordSets.Add(new object[] { row[deMap.DataColumnName], Guid.NewGuid(), "false" });
                        }
                        ProcessRecords("UnitInsert", recordSets);
                        unitColumnName = deMap.DataColumnName;
                        break;

                    case "Subgroup Age":
                        SubgroupAgeColumnName = deMap.DataColumnName;
                        break;
                    case "Subgroup Sex":
                        SubgroupSexColumnName = deMap.DataColumnName;
                        break;
                    case "Subgroup Others":
                        SubgroupOthersColumnName = deMap.DataColumnName;
                        break;
                    case "Subgroup Location":
                        SubgroupLocationColumnName = deMap.DataColumnName;
                        break;
                    case "Subgroup" :
                        SubgroupValColumnName = deMap.DataColumnName;
                        break;

                    case "Timeperiod":
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows)
                        {
                            recordSets.Add(new object[] { row[deMap.DataColumnName] });
                        }
                        ProcessRecords("TimeperiodInsert", recordSets);
                        timeperiodColumnName = deMap.DataColumnName;
                        break;

                    case "Footnote":
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows)
                        {
                            recordSets.Add(new object[] { row[deMap.DataColumnName], Guid.NewGuid() });
                        }
                        ProcessRecords("FootnoteInsert", recordSets);
                        footnoteColumnName = deMap.DataColumnName;
                        break;

                    case "IndicatorUnitSubgroup":
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows){ }
                        ProcessRecords("IndicatorUnitSubgroupInsert", recordSets);
                        break;

                    // Distinct level names are numbered from 1 in first-seen order. For example,
                    // "Country", "Province" give (1, "Country") and (2, "Province").
                    case "AreaLevel":
                        int lvl = 1;
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows)
                        {
                            recordSets.Add(new object[] { lvl, row[deMap.DataColumnName] });
                            lvl++;
                        }
                        ProcessRecords("AreaLevelInsert", recordSets);
                        break;

                    // Source values are written as classifications with "SR", the same shape that
                    // saveMappedValues uses for a row mapping's source.
                    case "Source" :
                        recordSets = new List<object[]>();
                        foreach (DataRow row in selectDistinct(Data, deMap.DataColumnName).Rows)
                        {
                            recordSets.Add(new object[] { 2, Guid.NewGuid(), row[deMap.DataColumnName], false, "SR" });
                        }
                        ProcessRecords("IndicatorClassificationInsert", recordSets);
                        sourceColumnName = deMap.DataColumnName;
                        break;

                    default: break;
                }
                progressbarValue++;
                progressHandler(progressbarValue);
            }
        }
        /// <summary>
        /// Writes the two fixed classifications and one generic level name per area level. For
        /// example, MaxAreaLevel 3 gives (1, "level1"), (2, "level2"), (3, "level3"), and
        /// MaxAreaLevel 0 gives an empty list.
        /// </summary>
        public void processDefaultRecords()
        {
            List<object[]> recordSets = new List<object[]>();

            //Global Sector IndicatorClassification
            recordSets.Add(new object[] { -1, Guid.NewGuid(), "Sector1", false, "SC" });
            //Global Source IndicatorClassification
            recordSets.Add(new object[] { -1, Guid.NewGuid(), "Global", false, "SR" });
            ProcessRecords("IndicatorClassificationInsert", recordSets);

            //Insert All Area Levels
            recordSets = new List<object[]>();
            for (int lvl = 1; lvl <= MaxAreaLevel; lvl++)
            {   
                recordSets.Add(new object[] { lvl,"level"+lvl.ToString()});
            }
            ProcessRecords("AreaLevelInsert", recordSets);
        }
        /// <summary>
        /// Each call builds a new DataProcessor and DataCommand carrying one named command with its
        /// record list. The file name is spliced into the connection string, so DBFileName must be
        /// set first.
        /// </summary>
        private void ProcessRecords(string commandName, List<object[]> records)
        {
            DataProcessor dataProc = new DataProcessor();
            string connectionStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + DBFileName + ";Persist Security Info=True;Jet OLEDB:Database Password=<db-password>";
            
            DataCommand dbCommand = new DataCommand(connectionStr, DatabaseType.Access);
            dbCommand.Commands.Add(commandName, records);

            dataProc.Process(dbCommand);
        }
        /// <summary>
        /// The first result column becomes the key and the second the value, both as text, with
        /// DBNull becoming "". When a key repeats, Add throws, the exception is swallowed, and the
        /// first row wins.
        /// </summary>
        public Dictionary<string, string> CreateLookupTable(string sqlQuery)
        {
            Dictionary<string, string> lookupResult = new Dictionary<string, string>(); 
            DataTable resultTable = new DataTable();
            string connectionStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + DBFileName + ";Persist Security Info=True;Jet OLEDB:Database Password=<db-password>";
            resultTable = DataFacade.ExecuteDataTable (connectionStr, sqlQuery, DatabaseType.Access);
            foreach (DataRow row in resultTable.Rows)
            {
                try {
                lookupResult.Add(row[0].ToString(), row[1].ToString());
                }
                catch (Exception ex) { }
            }
            return lookupResult;
        }
        /// <summary>
        /// Any cached table of this name is dropped and replaced by a fresh query. The query text
        /// comes from CommandKeyValues.Default under the same name.
        /// </summary>
        public void AddLookupTable(string lookupTableName) {
            if (lookupTables.ContainsKey(lookupTableName))
            {
                lookupTables.Remove(lookupTableName);
            }
            lookupTables.Add(lookupTableName, CreateLookupTable(DX_STATA.Classes.DataObjects.CommandKeyValues.Default[lookupTableName].ToString()));
        }
    }
}
