using System;
using System.IO;
using Microsoft.Office.Interop.Excel;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using Xunit;

namespace Stubs.Office.Tests
{
    public class ExcelTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "stubs.Office.Tests." + Guid.NewGuid().ToString("N"));

        public ExcelTests() { Directory.CreateDirectory(_folder); }

        public void Dispose() { Directory.Delete(_folder, true); }

        [Fact]
        public void ReadsAWorkbookMadeWithNpoiAndWritesOneBack()
        {
            string source = Path.Combine(_folder, "source.xls");
            HSSFWorkbook made = new HSSFWorkbook();
            ISheet data = made.CreateSheet("Data");
            data.CreateRow(4).CreateCell(1).SetCellValue("Population");
            IRow row = data.CreateRow(10);
            row.CreateCell(0).SetCellValue("2001");
            row.CreateCell(3).SetCellValue(12.5);
            row.CreateCell(4).SetCellFormula("D11*2");
            using (FileStream stream = File.Create(source)) made.Write(stream);

            Application excel = new ApplicationClass();
            Workbook book = excel.Workbooks.Open(source);
            Worksheet sheet = (Worksheet)book.Worksheets[1];
            Assert.Equal("Population", ((Range)sheet.Cells[5, 2]).Value);
            Assert.Equal("$E$11", sheet.Cells.Find("*", SearchOrder: XlSearchOrder.xlByColumns, SearchDirection: XlSearchDirection.xlPrevious).Address);
            object[,] values = (object[,])sheet.Range(sheet.Cells[11, 1], sheet.Cells[11, 5]).Value;
            Assert.Equal(1, values.GetLowerBound(0));
            Assert.Equal(new object[] { "2001", null, null, 12.5, 25.0 }, new[] { values[1, 1], values[1, 2], values[1, 3], values[1, 4], values[1, 5] });

            sheet.Cells[12, 1] = "Total";
            sheet.Cells[12, 4] = "7";
            sheet.Range("A12:D12").Font.Bold = true;
            string target = Path.Combine(_folder, "target.xls");
            book.SaveAs(target, AccessMode: XlSaveAsAccessMode.xlExclusive);
            excel.Quit();

            IWorkbook written;
            using (FileStream stream = File.OpenRead(target)) written = new HSSFWorkbook(stream);
            IRow added = written.GetSheet("Data").GetRow(11);
            Assert.Equal("Total", added.GetCell(0).StringCellValue);
            Assert.Equal(7.0, added.GetCell(3).NumericCellValue);
            Assert.True(added.GetCell(0).CellStyle.GetFont(written).IsBold);
            Assert.Equal(0, excel.Workbooks.Count);
        }

        [Fact]
        public void CreateObjectFindsTheApplicationByItsProgId()
        {
            object excel = Microsoft.VisualBasic.Interaction.CreateObject("Excel.Application");
            Assert.IsType<Application>(excel);
        }
    }
}
