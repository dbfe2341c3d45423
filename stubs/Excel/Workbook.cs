// Stand-in for Excel's Workbook, Sheets and Chart objects (Microsoft.Office.Interop.Excel): a workbook is an NPOI workbook in memory, saved as real .xls/.xlsx.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Holds an NPOI workbook in memory behind Excel-style Workbook, Sheets and palette objects.
    /// Each NPOI sheet gets one cached Worksheet wrapper. Style and font copies are also cached,
    /// keyed by the original's index and the change made. Saving writes .xls, .xlsx or a web
    /// archive, and changing between .xls and .xlsx swaps in a new NPOI workbook and clears those
    /// caches.
    /// </summary>
    public class Workbook
    {
        private readonly Application _application;
        private IWorkbook _book;
        private string _fullName;
        private bool _hasFile;
        private readonly bool _readOnly;
        private int _sheetCounter;
        private readonly Dictionary<ISheet, Worksheet> _sheets = new Dictionary<ISheet, Worksheet>();
        private readonly Dictionary<string, ICellStyle> _styles = new Dictionary<string, ICellStyle>();
        private readonly Dictionary<string, IFont> _fonts = new Dictionary<string, IFont>();
        private IFormulaEvaluator _evaluator;

        private Workbook(Application application, IWorkbook book, string fullName, bool hasFile, bool readOnly)
        {
            _application = application;
            _book = book;
            _fullName = fullName;
            _hasFile = hasFile;
            _readOnly = readOnly;
            _sheetCounter = book.NumberOfSheets;
            Worksheets = new Sheets(this);
            Charts = new Sheets(null);
            Colors = new WorkbookColors(this);
            Saved = true;
        }

        internal static Workbook Create(Application application, string name)
        {
            IWorkbook book = new HSSFWorkbook();
            for (int i = 1; i <= 3; i++) book.CreateSheet("Sheet" + i);
            // Excel gives a new workbook a FullName with no folder or extension until it is saved;
            // this stub sets a path in the current directory ending in .xls.
            return new Workbook(application, book, Path.Combine(Environment.CurrentDirectory, name + ".xls"), false, false);
        }

        internal static Workbook Load(Application application, string fileName, bool readOnly)
        {
            if (!File.Exists(fileName)) throw new COMException("'" + fileName + "' could not be found.");
            IWorkbook book;
            using (FileStream stream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                book = WorkbookFactory.Create(stream);
            return new Workbook(application, book, Path.GetFullPath(fileName), true, readOnly);
        }

        internal IWorkbook Book { get { return _book; } }
        internal Application Application { get { return _application; } }

        public Sheets Worksheets { get; private set; }
        public Sheets Sheets { get { return Worksheets; } }
        /// <summary>Chart sheets: NPOI keeps none, so the collection is empty.</summary>
        public Sheets Charts { get; private set; }
        public WorkbookColors Colors { get; private set; }
        public bool Saved { get; set; }
        public string FullName { get { return _fullName; } }
        public string Name { get { return Path.GetFileName(_fullName); } }

        public object ActiveSheet { get { return Sheet(_book.GetSheetAt(_book.ActiveSheetIndex)); } }

        public void Activate() { _application._activeWorkbook = this; }

        public void Save()
        {
            if (_readOnly) throw new COMException("'" + Name + "' is read-only.");
            Write(_fullName, null);
        }

        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AccessMode = null, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            string fileName = Given(Filename) ? Path.GetFullPath(Convert.ToString(Filename)) : _fullName;
            // Other FileFormat values, such as xlCSV, still produce .xls bytes here instead of
            // that format, and Password and the remaining settings are ignored.
            Write(fileName, Given(FileFormat) ? (XlFileFormat?)(XlFileFormat)Convert.ToInt32(FileFormat) : null);
            _fullName = fileName;
        }

        /// <summary>Closes the workbook; SaveChanges True saves it first (to Filename when given).</summary>
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            // When SaveChanges is omitted, Excel asks the user whether to save a changed workbook;
            // this stub closes without saving.
            if (Given(SaveChanges) && Convert.ToBoolean(SaveChanges))
            {
                if (Given(Filename)) SaveAs(Filename);
                else if (!_readOnly) Save();
            }
            _application.Workbooks.Closed(this);
        }

        private void Write(string fileName, XlFileFormat? format)
        {
            string extension = Path.GetExtension(fileName).ToLowerInvariant();
            if (format == XlFileFormat.xlWebArchive || extension == ".mht" || extension == ".mhtml")
            {
                File.WriteAllText(fileName, WebArchive.Write(this), new UTF8Encoding(false));
            }
            else
            {
                bool wantXlsx = format == XlFileFormat.xlOpenXMLWorkbook || (format == null && extension == ".xlsx");
                if (wantXlsx != (_book is XSSFWorkbook)) ChangeFormat(wantXlsx);
                using (MemoryStream buffer = new MemoryStream())
                {
                    _book.Write(buffer, true);
                    File.WriteAllBytes(fileName, buffer.ToArray());
                }
            }
            _hasFile = true;
            Saved = true;
        }

        /// <summary>Moves the cells (values, formulas, column widths) into a workbook of the other file format.</summary>
        private void ChangeFormat(bool toXlsx)
        {
            // Excel keeps cell formatting when it saves in another format; this copy leaves
            // styles, fonts, merged cells and error values behind.
            IWorkbook target = toXlsx ? (IWorkbook)new XSSFWorkbook() : new HSSFWorkbook();
            for (int s = 0; s < _book.NumberOfSheets; s++)
            {
                ISheet from = _book.GetSheetAt(s);
                ISheet to = target.CreateSheet(from.SheetName);
                int lastColumn = 0;
                for (int r = from.FirstRowNum; r <= from.LastRowNum; r++)
                {
                    IRow row = from.GetRow(r);
                    if (row == null) continue;
                    IRow newRow = to.CreateRow(r);
                    for (int c = Math.Max((int)row.FirstCellNum, 0); c < row.LastCellNum; c++)
                    {
                        ICell cell = row.GetCell(c);
                        if (cell == null) continue;
                        lastColumn = Math.Max(lastColumn, c);
                        ICell newCell = newRow.CreateCell(c);
                        switch (cell.CellType)
                        {
                            case CellType.Numeric: newCell.SetCellValue(cell.NumericCellValue); break;
                            case CellType.String: newCell.SetCellValue(cell.StringCellValue); break;
                            case CellType.Boolean: newCell.SetCellValue(cell.BooleanCellValue); break;
                            case CellType.Formula: newCell.SetCellFormula(cell.CellFormula); break;
                        }
                    }
                }
                for (int c = 0; c <= lastColumn; c++) to.SetColumnWidth(c, from.GetColumnWidth(c));
            }
            target.SetActiveSheet(_book.ActiveSheetIndex);
            _book = target;
            _sheets.Clear();
            _styles.Clear();
            _fonts.Clear();
            _evaluator = null;
        }

        internal Worksheet Sheet(ISheet sheet)
        {
            Worksheet worksheet;
            if (!_sheets.TryGetValue(sheet, out worksheet))
            {
                worksheet = new Worksheet(this, sheet);
                _sheets[sheet] = worksheet;
            }
            return worksheet;
        }

        internal string NextSheetName()
        {
            string name;
            do { name = "Sheet" + (++_sheetCounter); } while (_book.GetSheet(name) != null);
            return name;
        }

        internal IFormulaEvaluator Evaluator
        {
            get
            {
                if (_evaluator == null) _evaluator = _book.GetCreationHelper().CreateFormulaEvaluator();
                _evaluator.ClearAllCachedResultValues();
                return _evaluator;
            }
        }

        /// <summary>
        /// Gives the cell a copy of its style with one change. Copies are shared by every cell that had
        /// the same style and took the same change, so the file stays within the format's style limit.
        /// </summary>
        internal void Restyle(ICell cell, string change, Action<ICellStyle> apply)
        {
            ICellStyle old = cell.CellStyle;
            string key = old.Index + "|" + change;
            ICellStyle style;
            if (!_styles.TryGetValue(key, out style))
            {
                style = _book.CreateCellStyle();
                style.CloneStyleFrom(old);
                apply(style);
                _styles[key] = style;
            }
            cell.CellStyle = style;
            Saved = false;
        }

        /// <summary>A copy of the font with one change, shared the same way as the styles.</summary>
        internal IFont Refont(IFont old, string change, Action<IFont> apply)
        {
            string key = old.Index + "|" + change;
            IFont font;
            if (!_fonts.TryGetValue(key, out font))
            {
                font = _book.CreateFont();
                font.FontName = old.FontName;
                font.FontHeight = old.FontHeight;
                font.IsBold = old.IsBold;
                font.IsItalic = old.IsItalic;
                font.Underline = old.Underline;
                font.IsStrikeout = old.IsStrikeout;
                font.Color = old.Color;
                apply(font);
                _fonts[key] = font;
            }
            return font;
        }

        /// <summary>The nearest palette entry (HSSF index) for an Excel colour (red + green*256 + blue*65536).</summary>
        internal short PaletteIndex(int color)
        {
            byte red = (byte)(color & 0xFF), green = (byte)((color >> 8) & 0xFF), blue = (byte)((color >> 16) & 0xFF);
            HSSFWorkbook hssf = _book as HSSFWorkbook;
            if (hssf == null) return NPOI.HSSF.Util.HSSFColor.Black.Index;
            HSSFColor similar = hssf.GetCustomPalette().FindSimilarColor(red, green, blue);
            return similar.Indexed;
        }

        internal static bool Given(object value)
        {
            return value != null && !(value is System.Reflection.Missing) && !(value is DBNull);
        }
    }

    /// <summary>The workbook's 56-colour palette, Colors(1) to Colors(56), as red + green*256 + blue*65536.</summary>
    public class WorkbookColors
    {
        private readonly Workbook _workbook;
        internal WorkbookColors(Workbook workbook) { _workbook = workbook; }

        /// <summary>
        /// Excel can read Colors and sets it on any workbook; here there is no getter, and an .xlsx
        /// workbook ignores the setting. Colors(1) maps to palette index 8.
        /// </summary>
        public object this[object Index]
        {
            set
            {
                HSSFWorkbook hssf = _workbook.Book as HSSFWorkbook;
                if (hssf == null) return;
                int color = Convert.ToInt32(value);
                hssf.GetCustomPalette().SetColorAtIndex((short)(Convert.ToInt32(Index) + 7),
                    (byte)(color & 0xFF), (byte)((color >> 8) & 0xFF), (byte)((color >> 16) & 0xFF));
            }
        }
    }

    /// <summary>The worksheets of a workbook, 1-based, by index or name.</summary>
    public class Sheets : IEnumerable
    {
        private readonly Workbook _workbook;
        internal Sheets(Workbook workbook) { _workbook = workbook; }

        public int Count { get { return _workbook == null ? 0 : _workbook.Book.NumberOfSheets; } }

        public object this[object Index]
        {
            get
            {
                if (_workbook == null) throw new COMException("The workbook has no chart sheets.");
                ISheet sheet;
                if (Index is string) sheet = _workbook.Book.GetSheet((string)Index);
                else
                {
                    int i = Convert.ToInt32(Index);
                    sheet = i >= 1 && i <= Count ? _workbook.Book.GetSheetAt(i - 1) : null;
                }
                if (sheet == null) throw new COMException("Sheet " + Index + " does not exist.");
                return _workbook.Sheet(sheet);
            }
        }

        /// <summary>Adds a sheet before Before, after After, or else before the active sheet, and activates it.</summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            // Count and Type are ignored, so each call adds one worksheet, while Excel adds Count
            // sheets of the given type.
            if (_workbook == null) throw new COMException("Chart sheets cannot be added.");
            IWorkbook book = _workbook.Book;
            int position;
            if (Workbook.Given(Before)) position = ((Worksheet)Before).Index - 1;
            else if (Workbook.Given(After)) position = ((Worksheet)After).Index;
            else position = book.ActiveSheetIndex;
            ISheet sheet = book.CreateSheet(_workbook.NextSheetName());
            book.SetSheetOrder(sheet.SheetName, position);
            Worksheet worksheet = _workbook.Sheet(sheet);
            worksheet.Activate();
            _workbook.Saved = false;
            return worksheet;
        }

        public IEnumerator GetEnumerator()
        {
            List<Worksheet> all = new List<Worksheet>();
            for (int i = 1; i <= this.Count; i++) all.Add((Worksheet)this[i]);
            return all.GetEnumerator();
        }
    }

    /// <summary>A chart; workbooks read by NPOI show none, so callers never get one.</summary>
    public class Chart
    {
        public void Activate() { }
    }

    /// <summary>Writes a workbook as a single-file web page (MIME HTML), one table per sheet.</summary>
    internal static class WebArchive
    {
        internal static string Write(Workbook workbook)
        {
            // Excel's web archive keeps cell formatting; this one writes each sheet's used range
            // as a plain table of displayed text.
            StringBuilder html = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>")
                .Append(System.Net.WebUtility.HtmlEncode(workbook.Name)).Append("</title></head><body>");
            foreach (Worksheet sheet in workbook.Worksheets)
            {
                html.Append("<h2>").Append(System.Net.WebUtility.HtmlEncode(sheet.Name)).Append("</h2><table border=\"1\">");
                Range used = sheet.UsedRange;
                for (int r = 1; r <= used.Rows.Count; r++)
                {
                    html.Append("<tr>");
                    for (int c = 1; c <= used.Columns.Count; c++)
                        html.Append("<td>").Append(System.Net.WebUtility.HtmlEncode(((Range)used[r, c]).Text)).Append("</td>");
                    html.Append("</tr>");
                }
                html.Append("</table>");
            }
            html.Append("</body></html>");
            const string boundary = "----=_NextPart_Workbook";
            return "MIME-Version: 1.0\r\nContent-Type: multipart/related; boundary=\"" + boundary + "\"; type=\"text/html\"\r\n\r\n--"
                + boundary + "\r\nContent-Type: text/html; charset=\"utf-8\"\r\nContent-Transfer-Encoding: 8bit\r\nContent-Location: file:///"
                + workbook.Name + ".htm\r\n\r\n" + html + "\r\n--" + boundary + "--\r\n";
        }
    }
}
