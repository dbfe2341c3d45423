/*
 * Keeps the cell-to-element mappings of a spreadsheet and turns them into DI Link tables.
 * AddMapping stores each DICellMapping under its cell address and also collects referenced time
 * periods and sources into TimePeriods and Source. GetDILinkDataTable loads the DI Link schema,
 * writes one row per stored mapping, pads the table and writes DefaultCellMap into six fixed rows.
 * GetAllElementsTableFromDILinkTable splits such a table into a DataSet of distinct indicator,
 * unit, subgroup, area, time and source tables. The static helpers split and rebuild cell
 * addresses written with or without dollar signs.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using DI5_DAQuery;

using DX_Import_Free_Format_XLS.Common;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DataObjects;

namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public class DataSource
    {
        #region ProgressBar & Cache Fields
        private int ProgressbarValue;
        public event DataSourceEventHandler IncrementProgressBar;
        #endregion

        #region Mapping Fields & Properties
        private string _DBFileName;
        public string DBFileName
        {
            get { return _DBFileName; }
            set { _DBFileName = value; }
        }

        /// <summary>
        /// Keys are compared as plain strings, so "$B$2" and "B2" are different entries.
        /// </summary>
        private Dictionary<string, DICellMapping> CellMappings = new Dictionary<string, DICellMapping>();

        /// <summary>
        /// Holds each mapped address once, in the order it was first mapped.
        /// </summary>
        private List<string> _MappedCellAddresses;
        public List<string> MappedCellAddresses
        {
            get { return _MappedCellAddresses; }
        }

        private Mapping _DefaultCellMap;
        public Mapping DefaultCellMap
        {
            get { return _DefaultCellMap; }
            set { _DefaultCellMap = value; }
        }

        private TimePeriodsFormatCollection _TimePeriods;
        public TimePeriodsFormatCollection TimePeriods
        {
            get { return _TimePeriods; }
        }

        private List<string> _Sources;
        public List<string> Source
        {
            get { return _Sources; }
        }
        #endregion

        public DataSource()
        {
            // Starts from a Mapping built from ten empty strings; ClearAllMappingInfo resets to
            // the same blank map.
            DefaultCellMap = new Mapping(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            _MappedCellAddresses = new List<string>();
            _TimePeriods = new TimePeriodsFormatCollection();
            _Sources = new List<string>();
        }

        /// <summary>
        /// Returns a new one-column table holding each distinct string form of coloumnName in
        /// first-seen order, so rows "A", "B", "A" yield "A", "B". DBNull converts to an empty
        /// string, so null and empty cells collapse into one row. The dictionary serves only as a
        /// set, and its stored 0 is never read.
        /// </summary>
        private static DataTable SelectDistinct(DataTable table, String coloumnName)
        {
            // stores unique rows.
            Dictionary<string, int> uniqueRows = new Dictionary<string, int>();

            // this new table will be returned.
            DataTable tableWithUniqueRows = new DataTable();

            // Create columns in new table.
            tableWithUniqueRows.Columns.Add(coloumnName);

            string value = string.Empty;

            // compare rows based on the specified column
            foreach (DataRow dataRow in table.Rows)
            {
                value = dataRow[coloumnName].ToString();
                // Store the key as a string representation of the values in the Row.
                if (!uniqueRows.ContainsKey(value))
                {
                    uniqueRows.Add(value, 0);
                    tableWithUniqueRows.Rows.Add(value);
                }
            }

            return tableWithUniqueRows;
        }

        public int MaxProgressbarValue()
        {
            int CountValue = 0;

            return CountValue;
        }

        /// <summary>
        /// Adds the mapping.
        /// </summary>
        /// <param name="cellAddress">The cell address.</param>
        /// <param name="cellMapping">The cell mapping.</param>
        public void AddMapping(string cellAddress, DICellMapping cellMapping)
        {
            // A second mapping for the same address replaces the first, because Dictionary.Add
            // below would throw on a duplicate key.
            if (CellMappings.ContainsKey(cellAddress))
            {
                CellMappings.Remove(cellAddress);
            }

            // A remapped address keeps its original position in the list.
            if (!_MappedCellAddresses.Contains(cellAddress))
            {
                _MappedCellAddresses.Add(cellAddress);
            }

            CellMappings.Add(cellAddress, cellMapping);

            // Time periods and sources collected from an earlier mapping of this address stay
            // collected.
            AddTimeperiod(cellMapping);

            AddSource(cellMapping);
        }

        /// <summary>
        /// Gets the mapping info.
        /// </summary>
        /// <param name="cellAddress">The cell address.</param>
        public DICellMapping GetMappingInfo(string cellAddress)
        {
            // Returns null rather than throwing for an unmapped address.
            DICellMapping returnCellMapping = null;
            if (CellMappings.ContainsKey(cellAddress))
            {
                returnCellMapping = CellMappings[cellAddress];
            }

            return returnCellMapping;
        }

        /// <summary>
        /// Removes the mapping.
        /// </summary>
        /// <param name="cellAddress">The cell address.</param>
        public void RemoveMapping(string cellAddress)
        {
            // Only the dictionary entry is removed. The address stays in MappedCellAddresses, and
            // its time period and source stay in TimePeriods and Source.
            if (CellMappings.ContainsKey(cellAddress))
            {
                CellMappings.Remove(cellAddress);
            }
        }

        private void AddTimeperiod(DICellMapping cellMapping)
        {
            // Only reference-type time periods with text are collected, once each by exact string
            // match, so two mappings with the same Timeperiod string add one entry.
            if (cellMapping.CellMap.TimeperiodType == MappingType.Reference &&
                !string.IsNullOrEmpty(cellMapping.CellMap.Timeperiod)
               )
            {
                if (!_TimePeriods.Contains(cellMapping.CellMap.Timeperiod))
                {
                    _TimePeriods.Add(new TimeperiodInfo(cellMapping.CellMap.Timeperiod));
                }
            }
        }

        private void AddSource(DICellMapping cellMapping)
        {
            // The same rule as for time periods: List.Contains keeps each reference source text
            // once, compared case-sensitively.
            if (cellMapping.CellMap.SourceType == MappingType.Reference &&
                !string.IsNullOrEmpty(cellMapping.CellMap.Source)
               )
            {
                if (!_Sources.Contains(cellMapping.CellMap.Source))
                {
                    _Sources.Add(cellMapping.CellMap.Source);
                }
            }
        }

        /// <summary>
        /// Loads column definitions from the schema file. Any failure leaves a table with no
        /// columns, and ProcessDILinkDataTable writes columns by name, so it relies on the schema
        /// having loaded.
        /// </summary>
        private DataTable CreateDILinkDataTable()
        {
            DataTable dataTable = new DataTable();
            try
            {
                dataTable.ReadXmlSchema(Utility.DILinkSchemaFile);
            }
            catch (Exception)
            {
                dataTable = new DataTable();
            }
            return dataTable;
        }

        /// <summary>
        /// Fills the given table in place, and the returned reference is the same object. It adds
        /// one row per stored mapping in dictionary enumeration order, then blank rows until there
        /// are seven, then writes default values into rows 0 to 5 next to whatever mapping data
        /// those rows already hold.
        /// </summary>
        private DataTable ProcessDILinkDataTable(DataTable DILinkDataTable)
        {
            DataRow newExcelRow;
            DataTable processedDataTable = DILinkDataTable;

            foreach (DICellMapping cellMapping in CellMappings.Values)
            {
                newExcelRow = processedDataTable.NewRow();

                newExcelRow[DILinkColumns.CellAddress] = cellMapping.CellAddress;

                newExcelRow[DILinkColumns.IndicatorName] = cellMapping.CellMap.IndicatorName;
                newExcelRow[DILinkColumns.IndicatorGid] = cellMapping.CellMap.IndicatorGID;

                newExcelRow[DILinkColumns.Unit] = cellMapping.CellMap.UnitName;
                newExcelRow[DILinkColumns.UnitGid] = cellMapping.CellMap.UnitGID;

                newExcelRow[DILinkColumns.SubgroupVal] = cellMapping.CellMap.SubgroupVal;
                newExcelRow[DILinkColumns.SubgroupValGID] = cellMapping.CellMap.SubgroupValGID;

                // Area type is written as Reference for every row, while time and source types
                // come from each mapping.
                newExcelRow[DILinkColumns.AreaType] = (int)MappingType.Reference;
                newExcelRow[DILinkColumns.AreaName] = cellMapping.CellMap.Area;
                newExcelRow[DILinkColumns.AreaID] = cellMapping.CellMap.AreaID;

                newExcelRow[DILinkColumns.TimeType] = (int)cellMapping.CellMap.TimeperiodType;
                newExcelRow[DILinkColumns.Time] = cellMapping.CellMap.Timeperiod;

                newExcelRow[DILinkColumns.SourceType] = (int)cellMapping.CellMap.SourceType;
                newExcelRow[DILinkColumns.Source] = cellMapping.CellMap.Source;

                processedDataTable.Rows.Add(newExcelRow);
            }
            processedDataTable.AcceptChanges();

            // Padding guarantees that rows 0 to 5 exist for InsertDefaultValuesDILinkDataTable.
            // With two mappings, five blank rows are added; with ten mappings, none are.
            while (processedDataTable.Rows.Count < 7)
            {
                newExcelRow = processedDataTable.NewRow();
                processedDataTable.Rows.Add(newExcelRow);

            }

            // Defaults Insertion Starts Here
            InsertDefaultValuesDILinkDataTable(processedDataTable);
            // EOF Defaults Insertion

            return processedDataTable;
        }

        /// <summary>
        /// Writes each default into the fixed row named by DILinkDefaultValuesRows: the element
        /// table name, the default value and, for indicator, unit, subgroup and area, its GID. For
        /// time and source, the third column instead gets the MappingType as a number string.
        /// </summary>
        private void InsertDefaultValuesDILinkDataTable(DataTable DILinkDataTable)
        {
            DataRow excelRow = DILinkDataTable.Rows[DILinkDefaultValuesRows.IndicatorRow];
            excelRow = GetRowForDefaultValues(excelRow, DILinkTables.Indicator, DefaultCellMap.IndicatorName, DefaultCellMap.IndicatorGID);

            DILinkDataTable.AcceptChanges();

            excelRow = DILinkDataTable.Rows[DILinkDefaultValuesRows.UnitRow];
            excelRow = GetRowForDefaultValues(excelRow, DILinkTables.Unit, DefaultCellMap.UnitName, DefaultCellMap.UnitGID);

            DILinkDataTable.AcceptChanges();

            excelRow = DILinkDataTable.Rows[DILinkDefaultValuesRows.SubgroupValRow];
            excelRow = GetRowForDefaultValues(excelRow, DILinkTables.SubgroupVal, DefaultCellMap.SubgroupVal, DefaultCellMap.SubgroupValGID);

            DILinkDataTable.AcceptChanges();

            excelRow = DILinkDataTable.Rows[DILinkDefaultValuesRows.TimeRow];
            excelRow = GetRowForDefaultValues(excelRow, DILinkTables.Time, DefaultCellMap.Timeperiod, ((int)DefaultCellMap.TimeperiodType).ToString());

            DILinkDataTable.AcceptChanges();

            excelRow = DILinkDataTable.Rows[DILinkDefaultValuesRows.AreaRow];
            excelRow = GetRowForDefaultValues(excelRow, DILinkTables.Area, DefaultCellMap.Area, DefaultCellMap.AreaID);

            DILinkDataTable.AcceptChanges();

            excelRow = DILinkDataTable.Rows[DILinkDefaultValuesRows.SourceRow];
            excelRow = GetRowForDefaultValues(excelRow, DILinkTables.Source, DefaultCellMap.Source, ((int)DefaultCellMap.SourceType).ToString());

            DILinkDataTable.AcceptChanges();
        }

        /// <summary>
        /// Sets Following Field for Default Values Rows
        ///DILinkColumns.DefaultValuesName = "Default Values"
        ///DILinkColumns.DefaultValues = "Column3"
        ///DILinkColumns.DefaultValuesGid = "Column4"
        /// </summary>
        /// <param name="excelRow"></param>
        /// <param name="name"></param>
        /// <param name="value"></param>
        /// <param name="GID"></param>
        private DataRow GetRowForDefaultValues(DataRow excelRow, string name, string value, string GID)
        {
            DataRow dataRow = null;
            try
            {
                excelRow[DILinkColumns.DefaultValuesName] = name;
                excelRow[DILinkColumns.DefaultValues] = value;

                excelRow[DILinkColumns.DefaultValuesGid] = GID;
                dataRow = excelRow;
            }
            catch (Exception) { }

            return dataRow;
        }

        /// <summary>
        /// Builds a table of distinct value pairs from the DI Link table, or of single values when
        /// column2 is empty, named tableName. Rows (IndA, G1), (IndA, G1), (IndB, G2) give two
        /// rows. If ToTable fails, for example because a column is absent, the result is an empty
        /// table with those columns, so each element table still has its expected columns.
        /// </summary>
        private DataTable CreateElementsDataTable(DataTable DILinkDataTable, string tableName, string column1, string column2)
        {
            DataTable dataTableReturn = new DataTable(tableName);

            string[] columns;
            if (!string.IsNullOrEmpty(column2))
            {
                columns = new string[2] { column1, column2 };
            }
            else
            {
                columns = new string[1] { column1 };
            }

            try
            {
                dataTableReturn = DILinkDataTable.DefaultView.ToTable(true, columns);
                dataTableReturn.TableName = tableName;
            }
            catch (Exception)
            {
                foreach (string colmnName in columns)
                {
                    dataTableReturn.Columns.Add(colmnName);
                }
            }

            return dataTableReturn;
        }

        /// <summary>
        /// Removes the Null Rows from given DataTable.
        /// </summary>
        /// <param name="dataTable"></param>
        private void DeleteEmptyRows(DataTable dataTable)
        {
            // Drops rows whose first column is DBNull. Only that column is checked, so a row with
            // values elsewhere but none there is removed as well.
            DataRow[] emptyRows = dataTable.Select(dataTable.Columns[0].ColumnName + " is null");

            foreach (DataRow dr in emptyRows)
            {
                dataTable.Rows.Remove(dr);
            }
        }

        /// <summary>
        /// Removes the rows which has reference value than actual code
        /// </summary>
        /// <param name="DILinkElementTable"></param>
        private void DeleteRefernceTypeValues(DataTable DILinkElementTable)
        {
            // removes reference values as they are not needed when population scripts are run
            DataRow[] emptyRows = DILinkElementTable.Select(DILinkElementTable.Columns[0].ColumnName + " like '$%'");

            // The LIKE '$%' filter matches values that begin with a dollar sign, such as "$D$4",
            // and leaves values like "2005".
            foreach (DataRow dr in emptyRows)
            {
                DILinkElementTable.Rows.Remove(dr);
            }
        }


        /// <summary>
        /// Gets the DI Link data table
        /// </summary>
        /// <returns>DI Link Data Table</returns>
        public DataTable GetDILinkDataTable()
        {
            DataTable DILinkDataTable = CreateDILinkDataTable();
            DILinkDataTable = ProcessDILinkDataTable(DILinkDataTable);

            return DILinkDataTable;
        }

        /// <summary>
        /// Works on a copy, so the caller's table keeps its null rows. Element tables are drawn
        /// from the cleaned copy. Time and Source also lose dollar-prefixed entries, while
        /// Indicator, Unit, Subgroup and Area keep theirs. Tables are added in the order DILink,
        /// Indicator, Unit, Subgroup, Area, Time, Source.
        /// </summary>
        public DataSet GetAllElementsTableFromDILinkTable(DataTable DILinkDataTable)
        {
            DataSet DILinkDataSet = new DataSet();

            //---Creates DILinkDataTable
            DataTable DILinkTable = DILinkDataTable.Copy();
            DeleteEmptyRows(DILinkTable);
            DILinkTable.TableName = "DILink";
            DILinkDataSet.Tables.Add(DILinkTable);

            //-- Creates Indicator
            DataTable indicatorDataTable = CreateElementsDataTable(DILinkTable, DILinkTables.Indicator, DILinkColumns.IndicatorName, DILinkColumns.IndicatorGid);
            DILinkDataSet.Tables.Add(indicatorDataTable);

            //-- Creates unit ds
            DataTable unitDataTable = CreateElementsDataTable(DILinkTable, DILinkTables.Unit, DILinkColumns.Unit, DILinkColumns.UnitGid);
            DILinkDataSet.Tables.Add(unitDataTable);

            //-- Creates subgroupVal ds
            DataTable subgroupValDataSet = CreateElementsDataTable(DILinkTable, DILinkTables.SubgroupVal, DILinkColumns.SubgroupVal, DILinkColumns.SubgroupValGID);
            DILinkDataSet.Tables.Add(subgroupValDataSet);

            //-- Creates Area ds
            DataTable areaDataTable = CreateElementsDataTable(DILinkTable, DILinkTables.Area, DILinkColumns.AreaName, DILinkColumns.AreaID);
            DILinkDataSet.Tables.Add(areaDataTable);

            //-- Creates Time
            DataTable timeDataTable = CreateElementsDataTable(DILinkTable, DILinkTables.Time, DILinkColumns.Time, string.Empty);
            DeleteRefernceTypeValues(timeDataTable);
            DILinkDataSet.Tables.Add(timeDataTable);

            //-- Creates Source
            DataTable sourceDataTable = CreateElementsDataTable(DILinkTable, DILinkTables.Source, DILinkColumns.Source, string.Empty);
            DeleteRefernceTypeValues(sourceDataTable);
            DILinkDataSet.Tables.Add(sourceDataTable);

            return DILinkDataSet;
        }

        /// <summary>
        /// Clears all mapping variables
        /// </summary>
        public void ClearAllMappingInfo()
        {
            // MappedCellAddresses is cleared in place, so a list obtained earlier through the
            // property also becomes empty. TimePeriods and Source get new objects, so references
            // taken earlier keep their old entries. DBFileName is left unchanged.
            MappedCellAddresses.Clear();
            DefaultCellMap = new Mapping(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            _TimePeriods = new TimePeriodsFormatCollection();
            _Sources = new List<string>();
            CellMappings.Clear();
        }

        /// <summary>
        /// Strips dollar signs, then treats the column as one letter when the second character is a
        /// digit and as two letters otherwise. "$AB$12" becomes "AB12" and returns "AB", and "C5"
        /// returns "C". Inputs shorter than two characters throw from Substring.
        /// </summary>
        public static string GetAlphaPart(string cellAddress)
        {
            string returnValue = string.Empty;

            cellAddress = cellAddress.Replace(Constants.Dollar, "");

            if (cellAddress.Substring(1, 1)[0] >= '0' & cellAddress.Substring(1, 1)[0] <= '9')
            {
                returnValue = cellAddress.Substring(0, 1);
            }
            else
            {
                returnValue = cellAddress.Substring(0, 2);
            }
            return returnValue;
        }

        /// <summary>
        /// Uses the same split as GetAlphaPart: "$AB$12" gives "12" and "C5" gives "5".
        /// </summary>
        public static string GetNumericPart(string cellAddress)
        {
            string returnValue = string.Empty;

            cellAddress = cellAddress.Replace(Constants.Dollar, "");

            if (cellAddress.Substring(1, 1)[0] >= '0' & cellAddress.Substring(1, 1)[0] <= '9')
            {
                returnValue = cellAddress.Substring(1);
            }
            else
            {
                returnValue = cellAddress.Substring(2);
            }
            return returnValue;
        }

        /// <summary>
        /// Rebuilds the address without dollar signs, so "$B$7" becomes "B7".
        /// </summary>
        public static string GetDynamicCellAddress(string cellAddress)
        {
            return DataSource.GetAlphaPart(cellAddress) + DataSource.GetNumericPart(cellAddress);
        }

        /// <summary>
        /// Puts a dollar sign before both parts, so "B7" or "B$7" becomes "$B$7".
        /// </summary>
        public static string GetStaticCellAddress(string cellAddress)
        {
            return Constants.Dollar + DataSource.GetAlphaPart(cellAddress) + Constants.Dollar + DataSource.GetNumericPart(cellAddress);
        }

        /// <summary>
        /// Any dollar sign marks the address as static, so a mixed form such as "$B7" is not
        /// dynamic.
        /// </summary>
        public static bool IsAddressDynamic(string cellAddress)
        {
            return !cellAddress.Contains(Constants.Dollar);
        }
    }
}
