/*
 * Checks the spreadsheet control through a shown host form. For every test, the constructor builds
 * a small .xls workbook with NPOI in a fresh temporary folder, and Dispose deletes it. The
 * workbook has a Data sheet with 2005 in B1 and India and 12.5 in row 2, plus a Notes sheet. Tests
 * reach the private workbook view, its grid, handlers and menu items by reflection. They check
 * sheet switching, read-only handling, the events raised with absolute cell addresses, menu texts
 * from a language file, and cells, sheets, colours and comments written back to the file.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using SpreadsheetGear.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GaltaRio.UC.DI_UCExcel.Tests
{
    public class ExcelControlTests : IDisposable
    {
        /// <summary>
        /// Includes Public so the same lookup finds both public and private members.
        /// </summary>
        private const BindingFlags Flags = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance;
        /// <summary>
        /// A new Guid per test instance keeps each test's files apart.
        /// </summary>
        private readonly string Folder = Path.Combine(Path.GetTempPath(), "t004_" + Guid.NewGuid().ToString("N"));
        private readonly Form Host = new Form();
        private readonly ExcelControl Control = new ExcelControl();
        private readonly string Book;

        public ExcelControlTests()
        {
            Directory.CreateDirectory(Folder);
            Book = Path.Combine(Folder, "data.xls");
            HSSFWorkbook book = new HSSFWorkbook();
            ISheet data = book.CreateSheet("Data");
            // B1 holds 2005 as text, not as a number.
            data.CreateRow(0).CreateCell(1).SetCellValue("2005");
            IRow row = data.CreateRow(1);
            row.CreateCell(0).SetCellValue("India");
            row.CreateCell(1).SetCellValue(12.5);
            book.CreateSheet("Notes").CreateRow(0).CreateCell(0).SetCellValue("note");
            using (FileStream stream = File.Create(Book)) book.Write(stream);
            Control.Dock = DockStyle.Fill;
            Host.Controls.Add(Control);
            Host.Show();
            // Set after the form is shown, so the view is created when the workbook loads.
            Control.ExcelFileName = Book;
        }

        public void Dispose()
        {
            Host.Dispose();
            // Removes the workbook along with any language or saved files the test added.
            Directory.Delete(Folder, true);
        }

        private WorkbookView View { get { return (WorkbookView)typeof(ExcelControl).GetField("Workbook", Flags).GetValue(Control); } }

        /// <summary>
        /// The tests take the view's first child control as a DataGridView and address cells
        /// through it.
        /// </summary>
        private DataGridView Grid { get { return (DataGridView)View.Controls[0]; } }

        private void Call(string handler, params object[] args)
        {
            typeof(ExcelControl).GetMethod(handler, Flags).Invoke(Control, args);
        }

        private MenuItem Menu(string name)
        {
            return (MenuItem)typeof(ExcelControl).GetField(name, Flags).GetValue(Control);
        }

        private void Select(params int[] rowColumnPairs)
        {
            // Arguments come as row, column pairs, but the DataGridView indexer takes column
            // first; Select(2, 1, 3, 1) makes B3 current and adds B4 to the selection.
            Grid.CurrentCell = Grid[rowColumnPairs[1], rowColumnPairs[0]];
            for (int i = 2; i < rowColumnPairs.Length; i += 2) Grid[rowColumnPairs[i + 1], rowColumnPairs[i]].Selected = true;
        }

        [Fact]
        public void ShowsTheWorkbookAndKeepsTheEventsSheetReadOnly()
        {
            Control.ActivateSheet = 1;
            Assert.Equal("Notes", View.ActiveSheet.Name);
            Control.ActivateSheet = 0;
            // Column 0, row 1 is A2.
            Assert.Equal("India", Grid[0, 1].FormattedValue);
            Control.IsReadOnly = true;
            CellBeginEditEventArgs edit = new CellBeginEditEventArgs();
            Call("workbook_CellBeginEdit", View, edit);
            // With IsReadOnly set, the edit handler cancels and the key handler marks F5 as
            // handled.
            Assert.True(edit.Cancel);
            KeyEventArgs key = new KeyEventArgs(Keys.F5);
            Call("Workbook_KeyDown", View, key);
            Assert.True(key.Handled);
        }

        [Fact]
        public void ReportsTheSelectedCellAndItsDoubleClick()
        {
            List<string> seen = new List<string>();
            Control.CellSelectionChanged += a => seen.Add("select " + a);
            Control.CellDoubleClicked += a => seen.Add("open " + a);
            Select(1, 2);
            Call("workbook_DoubleClick", View, EventArgs.Empty);
            // Row 1, column 2 is C3 in grid terms but reads $C$2: the row is zero based, giving
            // Excel row 2, and column 2 is C.
            Assert.Equal("$C$2", Control.CurrentCellAddress);
            Assert.Equal(1, Control.CurrentRowIndex);
            Assert.Equal(2, Control.CurrentColumnIndex);
            Assert.Contains("select $C$2", seen);
            // The double-click event must come after the selection events.
            Assert.Equal("open $C$2", seen[seen.Count - 1]);
        }

        [Fact]
        public void CopyThenPasteHandsOnSourceAndTargets()
        {
            string pasted = null, special = null;
            Control.CopyNPasteEvent += (s, t) => pasted = s + ">" + string.Join(",", t);
            Control.PasteSpecialEvent += (s, t) => special = s + ">" + string.Join(",", t);
            Select(1, 1);
            Call("Workbook_KeyDown", View, new KeyEventArgs(Keys.Control | Keys.C));
            Select(2, 1, 3, 1);
            Call("Workbook_KeyDown", View, new KeyEventArgs(Keys.Control | Keys.V));
            // Source and targets are handed on as absolute addresses, targets joined in selection
            // order.
            Assert.Equal("$B$2>$B$3,$B$4", pasted);
            Menu("mnuPasteSpecial").PerformClick();
            // After a keyboard paste, Paste Special raises nothing; it raises its event only after
            // a copy made through the menu.
            Assert.Null(special);
            Select(1, 1);
            Menu("mnuCopy").PerformClick();
            Select(2, 1, 3, 1);
            Menu("mnuPasteSpecial").PerformClick();
            Assert.Equal("$B$2>$B$3,$B$4", special);
        }

        [Fact]
        public void ClearLinkInfoHandsOnTheSelectedCells()
        {
            string[] cleared = null;
            Control.ClearAllLinkInfo += c => cleared = c;
            Select(1, 0, 1, 1);
            Menu("mnuClearAllLinkInfo").PerformClick();
            // Select(1, 0, 1, 1) selects A2 and B2.
            Assert.Equal(new[] { "$A$2", "$B$2" }, cleared);
        }

        [Fact]
        public void FindAndReplaceHandsOnSelectionAndCurrentCell()
        {
            string asked = null;
            Control.FindAndReplace += (cells, address, row, column) => asked = string.Join(",", cells) + "|" + address + "|" + row + "|" + column;
            Select(2, 1);
            Menu("mnuFindAndReplace").PerformClick();
            // Gives the selection, the current cell address, and its zero-based row and column.
            Assert.Equal("$B$3|$B$3|2|1", asked);
        }

        [Fact]
        public void MenuTextsComeFromTheLanguageFile()
        {
            string language = Path.Combine(Folder, "lng.xml");
            // The internal DTD declares id as an ID attribute of lng.
            File.WriteAllText(language, "<?xml version=\"1.0\"?><!DOCTYPE language [<!ELEMENT language ANY><!ELEMENT lng EMPTY><!ATTLIST lng id ID #REQUIRED value CDATA #REQUIRED>]>" +
                "<language><lng id=\"OPEN_LINK\" value=\"Ouvrir\"/><lng id=\"FIND_AND_REPLACE\" value=\"Chercher &amp; remplacer\"/></language>");
            Control.XmlLanguageFile = language;
            Assert.Equal("Ouvrir", Menu("mnuOpen").Text);
            // The single & is doubled, so the menu shows it rather than taking it as a mnemonic
            // marker.
            Assert.Equal("Chercher && remplacer", Menu("mnuFindAndReplace").Text);
            // A menu with no entry in the file gets an empty text.
            Assert.Equal("", Menu("mnuCopy").Text);
        }

        [Fact]
        public void CellsAndSheetsAreWrittenAndSaved()
        {
            DataTable links = new DataTable();
            links.Columns.Add("");
            links.Columns.Add("Indicator Name");
            links.Rows.Add("$B$2", "Population");
            Control.LoadDataTableIntoSheet(links, "DI LINK");
            // The new sheet follows Data and Notes, so its index is 2; an unknown name gives -1.
            Assert.Equal(2, Control.GetSheetIndex("DI LINK"));
            Assert.Equal(-1, Control.GetSheetIndex("None"));
            // Empties A1 of DI LINK, the header cell of the table's first column.
            Control.SetCellValue(2, "$A$1", string.Empty);
            Control.SetCellColor("$B$2", Color.LightGray);
            Control.AddComment("$B$2", "linked", true);
            Control.Save();

            DataTable read = Control.GetDataTableFromSheet("DI LINK");
            // With its header cell empty, the first column reads back as Column1.
            Assert.Equal("Column1", read.Columns[0].ColumnName);
            Assert.Equal("$B$2", read.Rows[0]["Column1"]);
            DIExcel saved = new DIExcel(Book);
            Assert.Equal("Population", saved.GetDataTableFromSheet("DI LINK").Rows[0]["Indicator Name"]);
            // Addresses are accepted with or without $, and a cell never written reads as an empty
            // string.
            Assert.Equal("12.5", saved.GetCellValue(0, "B2"));
            Assert.Equal("", saved.GetCellValue(0, "$D$9"));
            IWorkbook book;
            using (FileStream stream = File.OpenRead(Book)) book = new HSSFWorkbook(stream);
            // Row 1, column 1 is B2, the cell given the fill and the comment.
            ICell cell = book.GetSheetAt(0).GetRow(1).GetCell(1);
            Assert.Equal(FillPattern.SolidForeground, cell.CellStyle.FillPattern);
            Assert.Equal("linked", cell.CellComment.String.String);
        }

        [Fact]
        public void TheContextMenuCanBeReplacedAndComesBackOnTheEventsSheet()
        {
            ContextMenu own = new ContextMenu();
            Control.ExcelContextMenu = own;
            Assert.Same(own, View.ContextMenu);
            // The tab-change handler puts the private DefaultContextMenu back in place of the one
            // set above.
            Call("Workbook_ActiveTabChanged", View, new ActiveTabChangedEventArgs());
            Assert.Same(typeof(ExcelControl).GetField("DefaultContextMenu", Flags).GetValue(Control), View.ContextMenu);
        }
    }
}
