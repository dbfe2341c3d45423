/*
 * Defines a lookup of string values by table name and key, with one implementation that keeps a
 * dictionary of dictionaries. Instances come from CreateInstance, which stores the file name and
 * runs Init over eight lookup table names. CreateLookupTable turns a query result into a
 * key-to-value dictionary, and GetValue reads the nested dictionaries directly.
 */
using System;
using System.Collections.Generic;

using DataObjects;

using System.Data;

namespace DX_Import_Free_Format_XLS.BussinessLogic
{
	public abstract class BaseLookupTableCache
    {

        //Following function Should be OverRidden & Should have a Factory Method to call it.
        public abstract string GetValue(string lookupTableName, string keyToFind);
    }


	public class LookupTablesCache : BaseLookupTableCache
    {
        private LookupTablesCache() { }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="excelFileName"></param>
        private LookupTablesCache(string excelFileName)
        {
            this.ExcelFileName = excelFileName;
            this.Init();
        }

        #region Fields & Properties
        public string ExcelFileName = string.Empty;

        /// <summary>
        /// The outer key is the lookup table name and the inner key is the lookup key.
        /// </summary>
        private Dictionary<string, Dictionary<string, string>> lookupTables = new Dictionary<string, Dictionary<string, string>>();
        #endregion


        #region Methods

        public static LookupTablesCache CreateInstance(string dbFileName)
        {
            return new LookupTablesCache(dbFileName);
        }

        private void Init()
        {
            this.AddLookupTable("AreaLookup");
            this.AddLookupTable("IndicatorLookup");
            this.AddLookupTable("UnitLookup");
            this.AddLookupTable("SubgroupValLookup");
            this.AddLookupTable("FootnoteLookup");
            this.AddLookupTable("TimeperiodLookup");
            this.AddLookupTable("SourceLookup");
            this.AddLookupTable("IUSLookup");
        }

        /// <summary>
        /// Removes any existing entry under this name and adds none itself.
        /// </summary>
        private void AddLookupTable(string lookupTableName)
        {
            if (this.lookupTables.ContainsKey(lookupTableName))
            {
                this.lookupTables.Remove(lookupTableName);
            }
        }

        /// <summary>
        /// Runs the query against the Access file and uses the first column as key and the second
        /// as value. A row whose key is already present makes Add throw; the exception is swallowed
        /// and the first value is kept.
        /// </summary>
        private Dictionary<string, string> CreateLookupTable(string sqlQuery)
        {
            Dictionary<string, string> localLookupTable = new Dictionary<string, string>();

            DataTable localLookupTableDT = new DataTable();

            string ExcelCommandString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" 
                + this.ExcelFileName + ";"+ "Persist Security Info=True;"+"Jet OLEDB:Database Password="+ "DB_PASSWORD_PLACEHOLDER";
            
            localLookupTableDT = DataFacade.ExecuteDataTable(ExcelCommandString, sqlQuery, DatabaseType.Access);


            foreach (DataRow currentRow in localLookupTableDT.Rows)
            {
                try
                {
                    localLookupTable.Add(currentRow[0].ToString(), currentRow[1].ToString());
                }
                catch (Exception) { }
            }

            return localLookupTable;
        }

        /// <summary>
        /// Indexes both dictionaries directly, so a missing table name or key raises
        /// KeyNotFoundException rather than returning null.
        /// </summary>
        public override string GetValue(string lookupTableName, string keyToFind)
        {
            return this.lookupTables[lookupTableName][keyToFind];
        }

        #endregion
    }
}
