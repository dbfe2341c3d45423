using System;
using System.Data;
using System.Drawing;
using System.Globalization;
using SpreadsheetGear;

namespace GaltaRio.UC.DI_UCExcel
{
    /// <summary>
    /// Reads and writes the cells of a workbook. A sheet read into a DataTable takes its column
    /// names from the first row; a blank header cell gets the DataTable's own name (Column1,
    /// Column2, ...). Writing a table puts the column names in the first row and the rows below.
    /// </summary>
    public static class ExcelHelper
    {
        /// <summary>
        /// Notes the comment on a cell of the active sheet; clearOldComments drops the cell's
        /// earlier comment first.
        /// </summary>
        public static void AddComment(IWorkbook workbook, string cellAddress, string comment, bool clearOldComments)
        {
            IRange cell = workbook.ActiveWorksheet.Cells[cellAddress];
            if (clearOldComments)
            {
                cell.ClearComments();
            }
            cell.AddComment(comment);
        }

        public static void SetCellValue(IWorkbook workbook, int sheetIndex, string cellAddress, object value)
        {
            workbook.Worksheets[sheetIndex].Cells[cellAddress].Value = value;
        }

        /// <summary>
        /// Fills a cell of the active sheet.
        /// </summary>
        public static void SetCellColor(IWorkbook workbook, string cellAddress, Color cellColor)
        {
            workbook.ActiveWorksheet.Cells[cellAddress].Interior.Color = cellColor;
        }

        /// <summary>
        /// Writes the table into the named sheet, which is added at the end when the workbook has
        /// none. What the sheet held before is blanked first.
        /// </summary>
        public static void LoadDataTableIntoSheet(IWorkbook workbook, DataTable dataTable, string sheetName)
        {
            IWorksheet sheet = workbook.Worksheets[sheetName];
            if (sheet == null)
            {
                sheet = workbook.Worksheets.Add();
                sheet.Name = sheetName;
            }
            else
            {
                foreach (IRange cell in sheet.UsedRange)
                {
                    if (cell.Value != null)
                    {
                        cell.Value = null;
                    }
                }
            }

            for (int column = 0; column < dataTable.Columns.Count; column++)
            {
                sheet.Cells[0, column].Value = dataTable.Columns[column].ColumnName;
            }
            for (int row = 0; row < dataTable.Rows.Count; row++)
            {
                for (int column = 0; column < dataTable.Columns.Count; column++)
                {
                    object value = dataTable.Rows[row][column];
                    if (value != DBNull.Value)
                    {
                        sheet.Cells[row + 1, column].Value = value.ToString();
                    }
                }
            }
        }

        /// <summary>
        /// The named sheet as a table of text columns, from column A to the last used column; an
        /// empty cell is DBNull. A workbook without the sheet gives an empty table. fileName names
        /// the workbook's file.
        /// </summary>
        public static DataTable GetDataTableFromSheet(IWorkbook workbook, string fileName, string sheetName)
        {
            DataTable dataTable = new DataTable(sheetName);
            IWorksheet sheet = workbook.Worksheets[sheetName];
            if (sheet == null)
            {
                return dataTable;
            }
            IRange used = sheet.UsedRange;
            int columnCount = used.Column + used.ColumnCount;
            int rowCount = used.Row + used.RowCount;
            for (int column = 0; column < columnCount; column++)
            {
                dataTable.Columns.Add(GetText(sheet.Cells[0, column]) ?? string.Empty);
            }
            for (int row = 1; row < rowCount; row++)
            {
                DataRow dataRow = dataTable.NewRow();
                for (int column = 0; column < columnCount; column++)
                {
                    string text = GetText(sheet.Cells[row, column]);
                    dataRow[column] = text == null ? (object)DBNull.Value : text;
                }
                dataTable.Rows.Add(dataRow);
            }
            dataTable.AcceptChanges();
            return dataTable;
        }

        /// <summary>
        /// The 0-based position of the named sheet, or -1.
        /// </summary>
        public static int GetSheetIndex(IWorkbook workbook, string sheetName)
        {
            IWorksheet sheet = workbook.Worksheets[sheetName];
            return sheet == null ? -1 : sheet.Index;
        }

        public static void Save(IWorkbook workbook)
        {
            workbook.Save();
        }

        /// <summary>
        /// A cell's value as text (numbers without their display format), or null when empty.
        /// </summary>
        internal static string GetText(IRange cell)
        {
            object value = cell.Value;
            if (value == null)
            {
                return null;
            }
            string text = Convert.ToString(value, CultureInfo.InvariantCulture);
            return text.Length == 0 ? null : text;
        }
    }
}
