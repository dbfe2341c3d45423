/*
 * Wraps one Access database file, opened through the Jet OLE DB provider, and writes the contents
 * of a free-format Excel sheet into it. The constructor builds the connection string and picks the
 * query language. Every later call passes that string, along with SQL built by the shared Queries
 * object, to DataFacade. GetDefaultValues fills a Mapping with fallback indicator, unit, subgroup,
 * area, time and source values. InsertData then walks the link table, fills blank columns from
 * those defaults, resolves cell references and writes data rows. Lookups follow a get-or-insert
 * pattern: search, insert when absent, then search again to read the new key.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using DataObjects;
using DI5_DAQuery;


using GaltaRio.UC.DI_UCExcel;
using DX_Import_Free_Format_XLS.ExceptionHandler;
namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    internal class Database
    {
        /// <summary>
        /// Builds every SQL string. Its Language and TablePrefix change the generated text, and
        /// InsertSource and MakeTemplate switch Language while they loop over the database's
        /// languages.
        /// </summary>
        Queries SqlQueries = new Queries();
        /// <summary>
        /// Set once in the constructor and passed to every DataFacade call.
        /// </summary>
        private string ConnectionString = string.Empty;
        private string DataBaseFileName = string.Empty;
        private DataSource AddressFormator = new DataSource();


        /// <summary>
        /// Kept private, so an instance can only be made from a database file and always has a
        /// connection string and a language before use.
        /// </summary>
        private Database()
        {

        }

        public Database(string databaseFileName)
        {            
            this.DataBaseFileName = databaseFileName;
            // The connection string must exist before GetAllLanguages runs below, because choosing
            // the language already queries the database.
            ConnectionString = CreateConnectionString(databaseFileName);
            // Gives SqlQueries the prefix UT and the language en before the language table is
            // read.
            ProcessSqlQueriesObject();
            DataTable languageDt = this.GetAllLanguages();
            string languageCodeCol = "Language_code";
            if (languageDt.Rows.Count > 0)
            {
                // Prefers the application's language code when the database lists it. The filter
                // is built by quoting the code inside a DataTable.Select expression, for example
                // Language_code='fr'.
                if (languageDt.Select(languageCodeCol + "='" + DX_Import_Free_Format_XLS.Common.Utility.DAAppliationLangCode + "'").Length > 0)
                {                   
                    SqlQueries.Language = DX_Import_Free_Format_XLS.Common.Utility.DAAppliationLangCode;
                }
                else if (languageDt.Select("Language_Default=True").Length > 0)
                {                   
                    // Otherwise takes the first row flagged as the default language.
                    SqlQueries.Language = languageDt.Select("Language_Default=True")[0][languageCodeCol].ToString();
                }
            }
            // When neither branch matched, Language keeps the en set by ProcessSqlQueriesObject.
            // This guard also covers an empty code read from the default row, which would
            // otherwise leave Language blank.
            if (string.IsNullOrEmpty(SqlQueries.Language))
            {
                SqlQueries.Language = "en";
            }

            SqlQueries.TablePrefix = "UT";
        }

        private string CreateConnectionString(string fileName)
        {
            // Points the Jet 4.0 OLE DB provider at the given file. Every query in this class runs
            // through DataFacade with DatabaseType.Access and this string.
            return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + fileName + ";Persist Security Info=True;Jet OLEDB:Database Password=<database-password>";
        }

        private void ProcessSqlQueriesObject()
        {
            // Replaces SqlQueries with a fresh instance set to prefix UT and language en. An
            // exception here is swallowed and the constructor carries on.
            try
            {
                SqlQueries = new Queries();
                SqlQueries.TablePrefix = "UT";
                SqlQueries.Language = "en";
            }
            catch (System.Exception)
            {
            }
        }
           

        #region "internal functions"

        /// <summary>
        /// Copies the GID and name into the default mapping only when the database counts at least
        /// one matching indicator. On a zero count, the mapping keeps whatever it held before. The
        /// scalar result is cast directly to int.
        /// </summary>
        private void GetDefaultIndicatorValue(string GID, string Value, Mapping defaultCellMap)
        {
           string query = SqlQueries.DxXLSCheckExistenceWithGID("indicator", GID, Value);
           int count = (int)DataFacade.ExecuteScalarSqlQuery(ConnectionString, query, DatabaseType.Access);

           if (count > 0)
           {
               defaultCellMap.IndicatorGID = GID;
               defaultCellMap.IndicatorName = Value;
           }
        }

        /// <summary>
        /// Same existence check as for indicators, applied to units.
        /// </summary>
        private void GetDefaultUnitValue(string GID, string Value, Mapping defaultCellMap)
        {
            string query = SqlQueries.DxXLSCheckExistenceWithGID("unit", GID, Value);
            int count = (int)DataFacade.ExecuteScalarSqlQuery(ConnectionString, query, DatabaseType.Access);

            if (count > 0)
            {
                defaultCellMap.UnitGID = GID;
                defaultCellMap.UnitName = Value;
            }
        }

        /// <summary>
        /// Same existence check as for indicators, applied to subgroups.
        /// </summary>
        private void GetDefaultSubgorupValValue(string GID, string Value, Mapping defaultCellMap)
        {
            string query = SqlQueries.DxXLSCheckExistenceWithGID("subgroup", GID, Value);
            int count = (int)DataFacade.ExecuteScalarSqlQuery(ConnectionString, query, DatabaseType.Access);

            if (count > 0)
            {
                defaultCellMap.SubgroupValGID = GID;
                defaultCellMap.SubgroupVal = Value;
            }
        }

        /// <summary>
        /// An empty AreaID skips the query, so count stays 0 and the mapping is left untouched. A
        /// non-empty id is checked by id alone; the name is simply stored alongside it.
        /// </summary>
        private void GetDefaultAreaValue(string AreaID, string Value, Mapping defaultCellMap)
        {
            int count=0;
            if (AreaID != "")
            {
                string query = SqlQueries.DxXLSGetAreaID(AreaID);
                count = (int)DataFacade.ExecuteScalarSqlQuery(ConnectionString, query, DatabaseType.Access);
            }
            if (count > 0)
            {
                defaultCellMap.AreaID = AreaID;
                defaultCellMap.Area = Value;
            }
        }

        /// <summary>
        /// Only the time text is checked and stored; time periods carry no GID here.
        /// </summary>
        private void GetDefaultTimeValue(string Value, Mapping defaultCellMap)
        {
            string query = SqlQueries.DxXLSCheckTime(Value);
            int count = (int)DataFacade.ExecuteScalarSqlQuery(ConnectionString, query, DatabaseType.Access);

            if (count > 0)
            {               
                defaultCellMap.Timeperiod = Value;
            }
        }

        private void GetDefaultSourceValue(string Value, Mapping defaultCellMap)
        {
            string query = SqlQueries.DxXLSCheckSource(Value);
            int count = DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);

            if (count > 0)
            {              
                defaultCellMap.Source = Value;
            }
        }

        /// <summary>
        /// Returns the database's language table. The constructor reads it to choose a language,
        /// and InsertSource and MakeTemplate iterate it to run the same queries once per language.
        /// </summary>
        private DataTable GetAllLanguages()
        {
            string query = SqlQueries.DxXLSGetLangauges();
            return DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
        }

        /// <summary>
        /// Each Delete helper runs a single delete statement taken from Queries. The ones that
        /// MakeTemplate calls inside its language loop depend on SqlQueries.Language at the moment
        /// of the call.
        /// </summary>
        private void DeleteDataTable()
        {
            string query = SqlQueries.DxXLSDeleteFromDatatable();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }
       
        private void DeleteSourceData()
        {
            string query = SqlQueries.DxXLSDeleteSource();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }

        private void DeleteTimePeriodData()
        {
            string query = SqlQueries.DxXLSDeleteFromTimeperiod();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }

        private void DeleteFootNotesData()
        {
        }

        private void DeleteNotesData()
        {
            string query = SqlQueries.DxXLSDeleteFromDatatable();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }
      
        private void DeleteProfileData()
        {
            string query = SqlQueries.DxXLSDeleteFromNotesProfile();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }
        
        private void DeleteFromFootNotes()
        {
            string query = SqlQueries.DxXLSDeleteFromFootNotes();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }
       
        private void DeleteNotesClassificationData()
        {
            string query = SqlQueries.DxXLSDeleteFromNotesClassification();
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }
       
        private void DeleteFromNotes()
        {
            string query = SqlQueries.DxXLSDeleteFromNotes();
            DataFacade.ExecuteSqlQuery(ConnectionString,query,DatabaseType.Access);
        }

        /// <summary>
        /// Links an IUS to a source only when no such pair exists yet, so importing the same row
        /// twice adds no second link.
        /// </summary>
        private void InsertIUSInIndicatorClassification(int IUSNID, int sourceNID)
        {
            string query = string.Empty;
            if (!this.CheckIUSInIndicatorClassification(IUSNID, sourceNID))
            {
                query = SqlQueries.InsertSourceIUS_IUS(IUSNID, sourceNID);
                DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
            }            
        }

        /// <summary>
        /// True as soon as the check query returns any row for this IUS and source pair.
        /// </summary>
        private bool CheckIUSInIndicatorClassification(int IUSNID, int sourceNID)
        {
            bool result = false;
            string checkIndclassifcationquery = this.SqlQueries.CheckIUSExistance_IUS(IUSNID, sourceNID);
            DataTable dt = DataFacade.ExecuteDataTable(ConnectionString, checkIndclassifcationquery, DatabaseType.Access);
            if (dt.Rows.Count > 0)
            {
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Get-or-insert for a data value keyed by IUS, time period, area and source. When a row
        /// with those keys already exists, its NID is returned and the new value is not written.
        /// After an insert the lookup runs again to read the key the database assigned. An empty
        /// result means the row still could not be found.
        /// </summary>
        private string InsertIntoDatatable(string IUSNId, string timeperiodID, string areaID, string sourceID, string dataValue)
        {
            string tableName = string.Empty;
            string dataNID = string.Empty;
            dataNID = this.GetDataNid(IUSNId, timeperiodID, areaID, sourceID);

            if (string.IsNullOrEmpty(dataNID))
            {
                this.InsertDataValueRecord(IUSNId, timeperiodID, areaID, sourceID, dataValue);
                dataNID = this.GetDataNid(IUSNId, timeperiodID, areaID, sourceID);
            }
            return dataNID;
        }

        private void InsertDataValueRecord(string IUSNId, string timeperiodID, string areaID, string sourceID, string dataValue)
        {
            // Only the four keys and the value are supplied; the remaining Save_Data arguments are
            // given empty strings and -1.
            string query = SqlQueries.Save_Data(Queries.QueryType.Insert, IUSNId,timeperiodID, areaID, sourceID, dataValue, "", "", "", -1, "");
            DataFacade.ExecuteSqlQuery(ConnectionString, query, DatabaseType.Access);
        }

        /// <summary>
        /// Returns the first column of the first matching row as text, or an empty string when
        /// nothing matches.
        /// </summary>
        private string GetDataNid(string IUSNId, string timeperiodID, string areaID, string sourceID)
        {
            string dataNID=string.Empty;
            string checkquery = this.SqlQueries.Check_Existance(IUSNId, timeperiodID, areaID, sourceID);
            DataTable dt = DataFacade.ExecuteDataTable(ConnectionString, checkquery, DatabaseType.Access);
            if (dt.Rows.Count > 0)
            {
                //Since data value already exists in the table, do not insert again
                dataNID = dt.Rows[0][0].ToString();
            }
            return dataNID;
        }

        /// <summary>
        /// Same get-or-insert as InsertIntoDatatable, applied to time period text. For example,
        /// '2005' is looked up, created if it is absent, then looked up again to get its NID.
        /// </summary>
        private string InsertTimeperiod(string timePeriodValue)
        {
            string timePeriodNID = string.Empty;
            string tableName = string.Empty;
            timePeriodNID = this.GetTimperiodNID(timePeriodValue);

            if (string.IsNullOrEmpty(timePeriodNID))
            {
                this.CreateTimeperiod(timePeriodValue);               
                timePeriodNID = this.GetTimperiodNID(timePeriodValue);
            }
            return timePeriodNID;
        }

        private void CreateTimeperiod(string timeperiod)
        {
            // The period is inserted with an empty second value.
            string insertqueryForTimeperiod = SqlQueries.DB_InsertUpdate_Time(Queries.QueryType.Insert, timeperiod, "");
            DataFacade.ExecuteSqlQuery(ConnectionString, insertqueryForTimeperiod, DatabaseType.Access);           
        }

        private string GetTimperiodNID(string timeperiod)
        {
            string timePeriodNID = string.Empty;
            string queryForTimeperiodCheck = SqlQueries.DxXLSGetTimePeriod(timeperiod);
            DataTable timeDataTable = DataFacade.ExecuteDataTable(ConnectionString, queryForTimeperiodCheck, DatabaseType.Access);
            if (timeDataTable.Rows.Count > 0)
            {
                timePeriodNID = timeDataTable.Rows[0][0].ToString();
            }
            return timePeriodNID;
        }

        /// <summary>
        /// Inserts a source row under parentNid. InsertSource passes '-1' here when it creates a
        /// top-level parent entry.
        /// </summary>
        private void CreateSource(string parentNid, string GID, string sourceValue)
        {
            string insertquery = SqlQueries.DxXLSInsertSource(parentNid, GID, sourceValue, "SR");
            DataFacade.ExecuteSqlQuery(ConnectionString, insertquery, DatabaseType.Access);             
        }

        /// <summary>
        /// Ensures the source and its parent exist in every language and returns the source NID.
        /// The parent name is the text before the first underscore, or 'Global' when there is none:
        /// 'WHO_Survey2005' gets parent 'WHO', while 'Census' gets 'Global'. A missing parent is
        /// created with parent '-1' and a fresh GID. A missing source is created under that parent
        /// with the gid passed in, so every language receives the same GID.
        /// </summary>
        private string InsertSource(string sourceValue, string gid)
        {
            string sourceNID = string.Empty;          
            string tableName = string.Empty;
            int indexOfSeparator = 0;
            string parentNID = string.Empty;            
            string bakLanguageCode = SqlQueries.Language.Remove(0, 1);
            DataTable languageTable = GetAllLanguages();
            if (languageTable.Rows.Count > 0)
            {
                //loop through all the languages
                for (int rowCount = 0; rowCount < languageTable.Rows.Count; rowCount++)
                {
                    // Switching Language makes the following source queries address that
                    // language's tables. The value finally returned is the sourceNID found or
                    // created for the last language in the loop.
                    SqlQueries.Language = languageTable.Rows[rowCount]["Language_code"].ToString();

                    indexOfSeparator = sourceValue.IndexOf("_");
                    if (indexOfSeparator == -1)
                    {
                        tableName = "Global";
                    }
                    else
                    {
                        tableName = sourceValue.Substring(0, indexOfSeparator);
                    }

                    // The parent name is worked out and looked up again on every pass, because
                    // each language has its own source table.
                    parentNID = GetSourceNID(tableName, true);
                    if (string.IsNullOrEmpty(parentNID))
                    {
                        this.CreateSource("-1", DX_Import_Free_Format_XLS.Common.Utility.GetGID(), tableName);                      
                        parentNID = this.GetSourceNID(tableName, true);
                    }

                    sourceNID = this.GetSourceNID(sourceValue, false);
                    if (string.IsNullOrEmpty(sourceNID))
                    {
                        this.CreateSource(parentNID, gid, sourceValue);                     
                        sourceNID = this.GetSourceNID(sourceValue, false);
                    }
                }
                SqlQueries.Language = bakLanguageCode;
            }
            SqlQueries.Language = bakLanguageCode;
            return sourceNID;
        }
      
        /// <summary>
        /// Reads the first column of the first row returned by DB_SelectSource, or an empty string
        /// when no row matches.
        /// </summary>
        private string GetSourceNID(string sourceName, bool forParent)
        {
            string sourceNID = string.Empty;
            DataTable sourceValuesDataTable;
            string query = string.Empty;

            query = SqlQueries.DB_SelectSource(sourceName, forParent).ToString(); 
            sourceValuesDataTable = DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
            if (sourceValuesDataTable.Rows.Count > 0)
            {
                sourceNID = sourceValuesDataTable.Rows[0][0].ToString();
            }
            return sourceNID;
        }
      
        /// <summary>
        /// Returns the area's NID as text. Any exception, including a null scalar result whose
        /// ToString fails, is caught and yields '0', which InsertData treats as an unknown area.
        /// </summary>
        private string GetAreaID(string AreaID, string AreaName)
        {
            string areaID = "0";
            string queryForTableName = SqlQueries.DxXLSGetAreaID(AreaID);
            try
            {
                areaID = DataFacade.ExecuteScalarSqlQuery(ConnectionString, queryForTableName, DatabaseType.Access).ToString();
            }
            catch(System.Exception)
            {
                areaID = "0";
            }
            return areaID;
        }

        /// <summary>
        /// Finds the IUS NID from the indicator, unit and subgroup GIDs. It is empty when that
        /// combination is not in the database, and InsertData then writes nothing for the row.
        /// </summary>
        private string GetIUSNId(string indicatorGID, string unitGID, string SGGID)
        {
            string IUSNID = string.Empty;
            string iusIDQuery = SqlQueries.DxXLSGetIUSNId(indicatorGID, unitGID, SGGID);
            DataTable iusTable = DataFacade.ExecuteDataTable(ConnectionString, iusIDQuery, DatabaseType.Access);
            if (iusTable.Rows.Count > 0)
            {
                IUSNID = iusTable.Rows[0][0].ToString();
            }
            return IUSNID;
        }

        #endregion

        #region "public functions"

        /// <summary>
        /// Returns every time period, using IDType.All with an empty id.
        /// </summary>
        public DataTable GetTimeperiods()
        {
            string query = this.SqlQueries.GetTimePeriod("", Queries.IDType.All);
            return DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
        }

        public DataTable GetIndicator(string Ind)
        {
            string query = SqlQueries.DxXLSGetIndicator(Ind);
            return DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
        }

        /// <summary>
        /// Units are narrowed by the chosen indicator's NID; GetSubgroup below needs both the unit
        /// and the indicator NID.
        /// </summary>
        public DataTable GetUnit(int IndicatorNid)
        {
            string query = SqlQueries.DxXLSGetUnit(IndicatorNid);
            return DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
        }

        public DataTable GetSubgroup(int UnitNid,int IndicatorNid)
        {
            string query = SqlQueries.DxXLSGetSubgroup(UnitNid,IndicatorNid);
            return DataFacade.ExecuteDataTable(ConnectionString,query,DatabaseType.Access);
        }

        /// <summary>
        /// Searches areas by text. GetParentArea below uses the same query, keyed by NId instead.
        /// </summary>
        public DataTable SearchArea(string search)
        {
            string query = SqlQueries.DxXLSGetArea(search, Queries.IDType.Search);
            return DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
        }

        /// <summary>
        /// The short NId is converted to text because DxXLSGetArea takes its id as a string.
        /// </summary>
        public DataTable GetParentArea(short iParentNId)
        {
            string query = SqlQueries.DxXLSGetArea(iParentNId.ToString(),Queries.IDType.NId);
            return DataFacade.ExecuteDataTable(ConnectionString, query, DatabaseType.Access);
        }

        /// <summary>
        /// Clears the import tables so a new import starts from an empty template. The first four
        /// deletes run once. The notes classification, footnote, notes and source deletes run once
        /// for each language, with SqlQueries.Language switched before each round.
        /// </summary>
        public void MakeTemplate()
        {
            DataTable languageTable = GetAllLanguages();
            string languageBAK = SqlQueries.Language.Remove(0, 1);

            DeleteDataTable();           
            DeleteTimePeriodData();
            
            DeleteNotesData();           
            DeleteProfileData();
            for (int rowCount = 0; rowCount < languageTable.Rows.Count; rowCount++)
            {
                // Reads the language code by column index 2 rather than by the Language_code name
                // used elsewhere.
                SqlQueries.Language = languageTable.Rows[rowCount][2].ToString();

                DeleteNotesClassificationData();  
                DeleteFromFootNotes();
                DeleteFromNotes();
                DeleteSourceData();
            }
            // Language is set back after the loop, so later queries do not stay on the last
            // language of the table.
            SqlQueries.Language = languageBAK;            
        }        

        /// <summary>
        /// Imports every mapped cell listed in the link table. Column 0 of each row holds a cell
        /// address, and rows whose address or cell value is blank are skipped. Indicator, unit,
        /// subgroup, area, time and source come from the row, or from defaultCellMap when the row
        /// is blank; a row missing both is skipped with continue. Defaults are written back into
        /// linkTable, so the caller's table changes. One try block covers the whole loop: the first
        /// exception shows an error and stops the import, and rows already written stay in the
        /// database.
        /// </summary>
        public void InsertData(DataTable linkTable, Mapping defaultCellMap, DIExcel currentExcelWorkBook)
        {
            string sourceNID=string.Empty;
            string areaID=string.Empty;
            string IUSNId=string.Empty;
            string timeperiodID=string.Empty;
            string dataValue = string.Empty;
            
            #region "insert data into the tables"
            try
            {
               for (int i = 0; i < linkTable.Rows.Count; i++)
               {
                   //if linkcell value is not empty then go for checking the mapping column otherwise go to the next row
                   if (!string.IsNullOrEmpty(linkTable.Rows[i][0].ToString()) && !string.IsNullOrEmpty(currentExcelWorkBook.GetCellValue(0,linkTable.Rows[i][0].ToString())))
                   {                       
                       // The cell's text becomes the data value stored for this row.
                       dataValue = currentExcelWorkBook.GetCellValue(0,linkTable.Rows[i][0].ToString());
                    
                       //If the indicator is empty in the linktable row, then use the default indicator value
                       //If the default indicator value is also empty then skip this row because of the missing indiaictor
                       if (string.IsNullOrEmpty(linkTable.Rows[i]["Indicator Name"].ToString()))
                       {                          
                           // The default must have both a name and a GID, because GetIUSNId
                           // matches on the GID columns this row will carry.
                           if (string.IsNullOrEmpty(defaultCellMap.IndicatorName) || string.IsNullOrEmpty(defaultCellMap.IndicatorGID))
                               continue;
                           else
                           {
                               linkTable.Rows[i]["Indicator Name"] = defaultCellMap.IndicatorName;
                               linkTable.Rows[i]["Ind GID"] = defaultCellMap.IndicatorGID;
                           }
                       }                        
                        
                        
                       //If the unit is empty in the linktable row, then use the unit indicator value
                       //If the default unit value is also empty then skip this row because of the missing unit
                       if (string.IsNullOrEmpty(linkTable.Rows[i]["Unit"].ToString()))
                       {                          
                           if (string.IsNullOrEmpty(defaultCellMap.UnitName) || string.IsNullOrEmpty(defaultCellMap.UnitGID))
                               continue;
                           else
                           {
                               linkTable.Rows[i]["Unit"] = defaultCellMap.UnitName;
                               linkTable.Rows[i]["Unit GID"] = defaultCellMap.UnitGID;
                           }
                       }
                       
                   
                       //If the subgroup is empty in the linktable row, then use the subgroup value
                       //If the default subgroup value is also empty then skip this row because of the missing subgroup
                       if (string.IsNullOrEmpty(linkTable.Rows[i]["Subgroup"].ToString()))
                       {                          
                           if (string.IsNullOrEmpty(defaultCellMap.SubgroupVal) || string.IsNullOrEmpty(defaultCellMap.SubgroupValGID))
                               continue;
                           else
                           {
                               linkTable.Rows[i]["Subgroup"] = defaultCellMap.SubgroupVal;
                               linkTable.Rows[i]["Subgroup GID"] = defaultCellMap.SubgroupValGID;
                           }
                       }
                      
                       //If the Area is empty in the linktable row, then use the default value
                       //If the default area value is also empty then skip this row because of the missing area
                       if (string.IsNullOrEmpty(linkTable.Rows[i]["Area Name"].ToString()))
                       {
                           // AreaID is what GetAreaID queries later; the name only travels with
                           // it.
                           if (string.IsNullOrEmpty(defaultCellMap.Area) || string.IsNullOrEmpty(defaultCellMap.AreaID))
                               continue;
                           else
                           {
                               linkTable.Rows[i]["Area Name"] = defaultCellMap.Area;
                               linkTable.Rows[i]["AreaID"] = defaultCellMap.AreaID;
                           }
                       }

                      
                        //if reference type was timeperiod
                       ReplaceReferenceTypeTimeperiod(linkTable, currentExcelWorkBook, i);

                       if (string.IsNullOrEmpty(linkTable.Rows[i]["Time"].ToString()))
                       {                          
                           if (string.IsNullOrEmpty(defaultCellMap.Timeperiod))
                               continue;
                           else
                           {
                               linkTable.Rows[i]["Time"] = defaultCellMap.Timeperiod;
                               // The default's type is copied as well, so a default that is itself
                               // a cell reference is resolved by the next call.
                               linkTable.Rows[i]["TimeType"] = (int)defaultCellMap.TimeperiodType;
                           }
                       }
                      

                       //if reference type was timeperiod
                       ReplaceReferenceTypeTimeperiod(linkTable, currentExcelWorkBook, i);
                      

                       // Source handling runs only under a non-blank time. A referenced time cell
                       // that turns out empty therefore ends processing of the row without an
                       // insert.
                       if (!string.IsNullOrEmpty(linkTable.Rows[i]["Time"].ToString()))
                       {
                           // Resolves a source reference stored in the row itself, so its value is
                           // checked before falling back to the default.
                           ReplaceReferenceTypeSource(linkTable, currentExcelWorkBook, i);
                          

                           if (string.IsNullOrEmpty(linkTable.Rows[i]["Source"].ToString()))
                           {                              
                               if (string.IsNullOrEmpty(defaultCellMap.Source))
                                   continue;
                               else
                               {
                                   linkTable.Rows[i]["Source"] = defaultCellMap.Source;
                                   linkTable.Rows[i]["SourceType"] = (int)defaultCellMap.SourceType;
                               }
                           }
                          

                           //if reference type was source
                          
                           ReplaceReferenceTypeSource(linkTable, currentExcelWorkBook, i);
                           
                          
                           //The timeperiod and Source are present so we can go and insert 
                           if (!string.IsNullOrEmpty(linkTable.Rows[i]["Source"].ToString()))
                           {                               
                               //retrieve area id
                               areaID = this.GetAreaID(linkTable.Rows[i]["AreaID"].ToString(), linkTable.Rows[i]["Area Name"].ToString());
                               
                               // GetAreaID returns '0' when the area could not be read, and such
                               // rows get no data. The progress bar below still advances for them.
                               if (!string.IsNullOrEmpty(areaID) & areaID != "0")
                               {                                   
                                   IUSNId = GetIUSNId(linkTable.Rows[i]["Ind GID"].ToString(), linkTable.Rows[i]["Unit GID"].ToString(), linkTable.Rows[i]["Subgroup GID"].ToString());
                                   
                                   // A new GUID is made for every row, but InsertSource only uses
                                   // it when it has to create the source.
                                   if (!string.IsNullOrEmpty(IUSNId))
                                   {                                       
                                       //retrieve source id
                                       sourceNID = this.InsertSource(linkTable.Rows[i]["Source"].ToString(), System.Guid.NewGuid().ToString());                  
                                       //retrieve time id
                                       timeperiodID = this.InsertTimeperiod(linkTable.Rows[i]["Time"].ToString());

                                       // The returned data NID is not used. A value already stored
                                       // under the same four keys is kept unchanged.
                                       this.InsertIntoDatatable(IUSNId, timeperiodID, areaID, sourceNID, dataValue);
                                       // Both NIDs are parsed as integers. A source NID that came
                                       // back empty makes Convert.ToInt32 throw, and the catch
                                       // below ends the import.
                                       this.InsertIUSInIndicatorClassification(Convert.ToInt32(IUSNId), Convert.ToInt32(sourceNID));
                                   }                                   
                               }
                               // Progress is set to the row index plus one, so rows skipped
                               // earlier just leave gaps in the count.
                               DX_Import_Free_Format_XLS.Common.Utility.IncrementProgressBar(i + 1);
                           }
                       }
                   }
               }
            }
            catch (System.Exception ex)
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowErrorMessage(ex);
            }
            #endregion
        }
        
        /// <summary>
        /// Type 1 means the Source column holds a cell reference instead of text.
        /// GetDynamicCellAddress turns it into an address, the cell's value replaces the reference,
        /// and the type becomes 0, so a second call changes nothing.
        /// </summary>
        private void ReplaceReferenceTypeSource(DataTable linkTable, DIExcel currentExcelWorkBook, int RowIndex)
        {
            if (Convert.ToInt32(linkTable.Rows[RowIndex]["SourceType"]) == 1)
            {
                string sourceaddress = DataSource.GetDynamicCellAddress(linkTable.Rows[RowIndex]["Source"].ToString());
                string sourcevalue = currentExcelWorkBook.GetCellValue(0,sourceaddress);
                linkTable.Rows[RowIndex]["Source"] = sourcevalue;
                linkTable.Rows[RowIndex]["SourceType"] = 0;
            }
        }

        /// <summary>
        /// Time counterpart of ReplaceReferenceTypeSource, keyed on TimeType and the Time column.
        /// </summary>
        private void ReplaceReferenceTypeTimeperiod(DataTable linkTable, DIExcel currentExcelWorkBook, int RowIndex)
        {
            if (Convert.ToInt32(linkTable.Rows[RowIndex]["TimeType"]) == 1)
            {
                string sourceaddress = DataSource.GetDynamicCellAddress(linkTable.Rows[RowIndex]["Time"].ToString());
                string sourcevalue = currentExcelWorkBook.GetCellValue(0,sourceaddress);
                linkTable.Rows[RowIndex]["Time"] = sourcevalue;
                linkTable.Rows[RowIndex]["TimeType"] = 0;
            }
        }

        /// <summary>
        /// Reads fallback values from fixed rows of the link table, whose row indexes come from
        /// DILinkDefaultValuesRows, and only when both Column3 and Column4 exist. For indicator,
        /// unit, subgroup and area, Column4 holds the GID or area id and Column3 holds the name.
        /// Each pair is kept only if the database confirms it.
        /// </summary>
        public void GetDefaultValues(DataTable DILinkDatatable, Mapping defaultCellMap)
        {
            if (DILinkDatatable.Columns.Contains("Column4") & DILinkDatatable.Columns.Contains("Column3"))
            {
                DataRow row = DILinkDatatable.Rows[DILinkDefaultValuesRows.IndicatorRow];
                this.GetDefaultIndicatorValue(row["Column4"].ToString(), row["Column3"].ToString(), defaultCellMap);

                row = DILinkDatatable.Rows[DILinkDefaultValuesRows.UnitRow];
                this.GetDefaultUnitValue(row["Column4"].ToString(), row["Column3"].ToString(), defaultCellMap);

                row = DILinkDatatable.Rows[DILinkDefaultValuesRows.SubgroupValRow];
                this.GetDefaultSubgorupValValue(row["Column4"].ToString(), row["Column3"].ToString(), defaultCellMap);

                row = DILinkDatatable.Rows[DILinkDefaultValuesRows.AreaRow];
                this.GetDefaultAreaValue(row["Column4"].ToString(), row["Column3"].ToString(), defaultCellMap);

                // Time comes as an extra row. No value therefore the value and reference type of the time comes as extra columns 
                row = DILinkDatatable.Rows[DILinkDefaultValuesRows.TimeRow];
                // Time and source are stored without any database check.
                defaultCellMap.Timeperiod = row["Column3"].ToString();
                // Column4 here holds the MappingType number. Text that is not an integer,
                // including an empty cell, makes Convert.ToInt32 throw FormatException to the
                // caller.
                defaultCellMap.TimeperiodType = (MappingType)Convert.ToInt32(row["Column4"].ToString());

                row = DILinkDatatable.Rows[DILinkDefaultValuesRows.SourceRow];
                defaultCellMap.Source = row["Column3"].ToString();
                // The source type is read the same way; a value of 1 later makes InsertData treat
                // Column3 as a cell reference.
                defaultCellMap.SourceType = (MappingType)Convert.ToInt32(row["Column4"].ToString());
            }
        }
        #endregion
    }
}
