using System.Data;
using SpreadsheetGear;

namespace GaltaRio.UC.DI_UCExcel
{
    /// <summary>
    /// A workbook opened from its file without a view, for reading and rewriting its sheets.
    /// </summary>
    public class DIExcel
    {
        private IWorkbook Workbook;
        private string FileName;

        public DIExcel(string excelFileName)
        {
            FileName = excelFileName;
            Workbook = Factory.GetWorkbook(excelFileName);
        }

        public DataTable GetDataTableFromSheet(string sheetName)
        {
            return ExcelHelper.GetDataTableFromSheet(Workbook, FileName, sheetName);
        }

        public void LoadDataTableIntoSheet(DataTable dataTable, string sheetName)
        {
            ExcelHelper.LoadDataTableIntoSheet(Workbook, dataTable, sheetName);
        }

        /// <summary>
        /// The text of a cell ("C5" or "$C$5") of the sheet at sheetIndex; "" when it is empty.
        /// </summary>
        public string GetCellValue(int sheetIndex, string cellAddress)
        {
            return ExcelHelper.GetText(Workbook.Worksheets[sheetIndex].Cells[cellAddress]) ?? string.Empty;
        }

        public void Save()
        {
            ExcelHelper.Save(Workbook);
        }

        /// <summary>
        /// Lets go of the workbook; its unsaved changes are lost.
        /// </summary>
        public void Close()
        {
            Workbook = null;
        }
    }
}
