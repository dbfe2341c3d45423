// Stand-in for SpreadsheetGear's workbook model (Factory, IWorkbook, IWorksheet, IRange): workbooks are NPOI workbooks read from and saved to .xls/.xlsx files.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace SpreadsheetGear
{
    public static class Factory
    {
        /// <summary>Reads an .xls or .xlsx file.</summary>
        public static IWorkbook GetWorkbook(string fileName)
        {
            NPOI.SS.UserModel.IWorkbook book;
            using (FileStream stream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                book = WorkbookFactory.Create(stream);
            return new Workbook(book, Path.GetFullPath(fileName));
        }
    }

    public interface IWorkbook
    {
        IWorksheets Worksheets { get; }
        IWorksheet ActiveWorksheet { get; set; }
        ISheet ActiveSheet { get; }
        string FullName { get; }
        string Name { get; }
        /// <summary>Writes the workbook back to its file.</summary>
        void Save();
    }

    /// <summary>The worksheets, indexed from 0 or by name.</summary>
    public interface IWorksheets : IEnumerable
    {
        int Count { get; }
        IWorksheet this[int index] { get; }
        IWorksheet this[string name] { get; }
        IWorksheet Add();
    }

    public interface ISheet
    {
        string Name { get; set; }
        /// <summary>The sheet's 0-based position.</summary>
        int Index { get; }
        IWorkbook Workbook { get; }
    }

    public interface IWorksheet : ISheet
    {
        IRange Cells { get; }
        IRange UsedRange { get; }
    }

    /// <summary>A block of cells; rows and columns are counted from 0.</summary>
    public interface IRange : IEnumerable
    {
        IWorksheet Worksheet { get; }
        string Address { get; }
        int Row { get; }
        int Column { get; }
        int RowCount { get; }
        int ColumnCount { get; }
        IRange Cells { get; }
        IRange this[int row, int column] { get; }
        IRange this[string address] { get; }
        object Value { get; set; }
        string Text { get; }
        string Formula { get; set; }
        IInterior Interior { get; }
        IComment Comment { get; }
        IComment AddComment(string text);
        void ClearComments();
    }

    public interface IInterior
    {
        System.Drawing.Color Color { get; set; }
    }

    public interface IComment
    {
        string Text { get; }
    }

    internal class Workbook : IWorkbook
    {
        private readonly Dictionary<NPOI.SS.UserModel.ISheet, Worksheet> _sheets = new Dictionary<NPOI.SS.UserModel.ISheet, Worksheet>();
        private readonly Dictionary<string, ICellStyle> _fills = new Dictionary<string, ICellStyle>();

        internal Workbook(NPOI.SS.UserModel.IWorkbook book, string fullName)
        {
            Book = book;
            FullName = fullName;
            Worksheets = new Worksheets(this);
        }

        internal NPOI.SS.UserModel.IWorkbook Book { get; private set; }
        public IWorksheets Worksheets { get; private set; }
        public string FullName { get; private set; }
        public string Name { get { return Path.GetFileName(FullName); } }
        public ISheet ActiveSheet { get { return ActiveWorksheet; } }

        public IWorksheet ActiveWorksheet
        {
            get { return Sheet(Book.GetSheetAt(Book.ActiveSheetIndex)); }
            set { Book.SetActiveSheet(value.Index); Book.SetSelectedTab(value.Index); }
        }

        public void Save()
        {
            using (MemoryStream buffer = new MemoryStream())
            {
                Book.Write(buffer, true);
                File.WriteAllBytes(FullName, buffer.ToArray());
            }
        }

        internal Worksheet Sheet(NPOI.SS.UserModel.ISheet sheet)
        {
            Worksheet worksheet;
            if (!_sheets.TryGetValue(sheet, out worksheet)) _sheets[sheet] = worksheet = new Worksheet(this, sheet);
            return worksheet;
        }

        private IFormulaEvaluator _evaluator;

        /// <summary>Works out formulas; its remembered results are dropped whenever a cell is written.</summary>
        internal IFormulaEvaluator Evaluator
        {
            get { return _evaluator ?? (_evaluator = Book.GetCreationHelper().CreateFormulaEvaluator()); }
        }

        internal void Changed()
        {
            if (_evaluator != null) _evaluator.ClearAllCachedResultValues();
        }

        /// <summary>A copy of the cell's style with a solid fill, shared by cells that had the same style and take the same colour.</summary>
        internal ICellStyle Filled(ICellStyle old, System.Drawing.Color color)
        {
            string key = old.Index + "|" + color.ToArgb();
            ICellStyle style;
            if (!_fills.TryGetValue(key, out style))
            {
                style = Book.CreateCellStyle();
                style.CloneStyleFrom(old);
                if (style is XSSFCellStyle) ((XSSFCellStyle)style).SetFillForegroundColor(new XSSFColor(new[] { color.R, color.G, color.B }));
                else style.FillForegroundColor = ((HSSFWorkbook)Book).GetCustomPalette().FindSimilarColor(color.R, color.G, color.B).Indexed;
                style.FillPattern = FillPattern.SolidForeground;
                _fills[key] = style;
            }
            return style;
        }
    }

    internal class Worksheets : IWorksheets
    {
        private readonly Workbook _workbook;
        internal Worksheets(Workbook workbook) { _workbook = workbook; }

        public int Count { get { return _workbook.Book.NumberOfSheets; } }
        public IWorksheet this[int index] { get { return _workbook.Sheet(_workbook.Book.GetSheetAt(index)); } }

        public IWorksheet this[string name]
        {
            get
            {
                NPOI.SS.UserModel.ISheet sheet = _workbook.Book.GetSheet(name);
                return sheet == null ? null : _workbook.Sheet(sheet);
            }
        }

        public IWorksheet Add()
        {
            int n = Count + 1;
            while (_workbook.Book.GetSheet("Sheet" + n) != null) n++;
            return _workbook.Sheet(_workbook.Book.CreateSheet("Sheet" + n));
        }

        public IEnumerator GetEnumerator()
        {
            List<IWorksheet> all = new List<IWorksheet>();
            for (int i = 0; i < Count; i++) all.Add(this[i]);
            return all.GetEnumerator();
        }
    }

    internal class Worksheet : IWorksheet
    {
        private readonly Workbook _workbook;
        internal Worksheet(Workbook workbook, NPOI.SS.UserModel.ISheet sheet) { _workbook = workbook; Sheet = sheet; }

        internal NPOI.SS.UserModel.ISheet Sheet { get; private set; }
        internal Workbook Owner { get { return _workbook; } }
        public IWorkbook Workbook { get { return _workbook; } }
        public int Index { get { return _workbook.Book.GetSheetIndex(Sheet); } }

        public string Name
        {
            get { return Sheet.SheetName; }
            set { _workbook.Book.SetSheetName(Index, value); }
        }

        public IRange Cells
        {
            get { NPOI.SS.SpreadsheetVersion v = _workbook.Book.SpreadsheetVersion; return new Range(this, 0, 0, v.LastRowIndex, v.LastColumnIndex); }
        }

        /// <summary>The smallest block that holds every stored cell; A1 on an empty sheet.</summary>
        public IRange UsedRange
        {
            get
            {
                int firstRow = -1, lastRow = -1, firstColumn = int.MaxValue, lastColumn = -1;
                for (int r = Sheet.FirstRowNum; r <= Sheet.LastRowNum; r++)
                {
                    IRow row = Sheet.GetRow(r);
                    if (row == null || row.LastCellNum <= 0) continue;
                    if (firstRow < 0) firstRow = r;
                    lastRow = r;
                    firstColumn = Math.Min(firstColumn, Math.Max((int)row.FirstCellNum, 0));
                    lastColumn = Math.Max(lastColumn, row.LastCellNum - 1);
                }
                return firstRow < 0 ? new Range(this, 0, 0, 0, 0) : new Range(this, firstRow, firstColumn, lastRow, lastColumn);
            }
        }
    }

    internal class Range : IRange
    {
        private readonly Worksheet _sheet;
        private readonly int _r1, _c1, _r2, _c2;
        private readonly List<int[]> _cells;

        internal Range(Worksheet sheet, int r1, int c1, int r2, int c2)
        {
            _sheet = sheet; _r1 = r1; _c1 = c1; _r2 = r2; _c2 = c2;
        }

        /// <summary>A selection of single cells that need not form a block.</summary>
        internal Range(Worksheet sheet, List<int[]> cells) : this(sheet, cells[0][0], cells[0][1], cells[0][0], cells[0][1])
        {
            _cells = cells;
        }

        public IWorksheet Worksheet { get { return _sheet; } }
        public int Row { get { return _r1; } }
        public int Column { get { return _c1; } }
        public int RowCount { get { return _r2 - _r1 + 1; } }
        public int ColumnCount { get { return _c2 - _c1 + 1; } }
        public IRange Cells { get { return this; } }

        public string Address
        {
            get
            {
                if (_cells != null) return string.Join(",", _cells.ConvertAll(c => CellAddress(c[0], c[1])).ToArray());
                string first = CellAddress(_r1, _c1);
                return _r1 == _r2 && _c1 == _c2 ? first : first + ":" + CellAddress(_r2, _c2);
            }
        }

        internal static string CellAddress(int row, int column)
        {
            return "$" + CellReference.ConvertNumToColString(column) + "$" + (row + 1);
        }

        public IRange this[int row, int column] { get { return new Range(_sheet, _r1 + row, _c1 + column, _r1 + row, _c1 + column); } }

        public IRange this[string address]
        {
            get
            {
                string[] parts = address.Split(':');
                CellReference a = new CellReference(parts[0]), b = parts.Length > 1 ? new CellReference(parts[1]) : a;
                return new Range(_sheet, _r1 + Math.Min(a.Row, b.Row), _c1 + Math.Min(a.Col, b.Col), _r1 + Math.Max(a.Row, b.Row), _c1 + Math.Max(a.Col, b.Col));
            }
        }

        public IEnumerator GetEnumerator()
        {
            List<IRange> cells = new List<IRange>();
            if (_cells != null) foreach (int[] c in _cells) cells.Add(new Range(_sheet, c[0], c[1], c[0], c[1]));
            else for (int r = _r1; r <= _r2; r++) for (int c = _c1; c <= _c2; c++) cells.Add(new Range(_sheet, r, c, r, c));
            return cells.GetEnumerator();
        }

        private ICell Cell(bool create)
        {
            IRow row = _sheet.Sheet.GetRow(_r1) ?? (create ? _sheet.Sheet.CreateRow(_r1) : null);
            if (row == null) return null;
            return row.GetCell(_c1) ?? (create ? row.CreateCell(_c1) : null);
        }

        /// <summary>The top left cell's value: Double, String, Boolean, or null when empty.</summary>
        public object Value
        {
            get
            {
                ICell cell = Cell(false);
                if (cell == null) return null;
                CellType type = cell.CellType;
                if (type == CellType.Formula)
                {
                    CellValue result = _sheet.Owner.Evaluator.Evaluate(cell);
                    if (result.CellType == CellType.Numeric) return result.NumberValue;
                    if (result.CellType == CellType.String) return result.StringValue;
                    if (result.CellType == CellType.Boolean) return result.BooleanValue;
                    // An error or empty formula result gives null in this stub; SpreadsheetGear
                    // gives a ValueError for an error result.
                    return null;
                }
                if (type == CellType.Numeric) return cell.NumericCellValue;
                if (type == CellType.String) return cell.StringCellValue;
                if (type == CellType.Boolean) return cell.BooleanCellValue;
                // A cell that holds an error also gives null here, where SpreadsheetGear gives a
                // ValueError.
                return null;
            }
            set
            {
                ICell cell = Cell(true);
                if (value == null || value is DBNull || "".Equals(value)) cell.SetBlank();
                else if (value is bool) cell.SetCellValue((bool)value);
                else if (value is string) cell.SetCellValue((string)value);
                else if (value is DateTime) cell.SetCellValue((DateTime)value);
                else if (value is IConvertible) cell.SetCellValue(Convert.ToDouble(value, CultureInfo.InvariantCulture));
                else cell.SetCellValue(value.ToString());
                _sheet.Owner.Changed();
            }
        }

        public string Text
        {
            get
            {
                ICell cell = Cell(false);
                return cell == null ? "" : new DataFormatter(CultureInfo.CurrentCulture).FormatCellValue(cell, _sheet.Owner.Evaluator);
            }
        }

        public string Formula
        {
            get
            {
                ICell cell = Cell(false);
                if (cell == null) return "";
                return cell.CellType == CellType.Formula ? "=" + cell.CellFormula : Text;
            }
            set
            {
                // Only text that starts with "=" and has more after it becomes a formula. Any
                // other text goes through Value and is stored as a string, so "12" stays the text
                // "12" in this stub. SpreadsheetGear, like Excel, treats a Formula assignment as
                // typed entry and would store the number 12.
                if (value != null && value.StartsWith("=") && value.Length > 1) { Cell(true).SetCellFormula(value.Substring(1)); _sheet.Owner.Changed(); }
                else Value = value;
            }
        }

        public IInterior Interior { get { return new Interior(this); } }

        public IComment Comment
        {
            get
            {
                ICell cell = Cell(false);
                return cell == null || cell.CellComment == null ? null : new Comment(cell.CellComment.String.String);
            }
        }

        /// <summary>Attaches a note to the top left cell, replacing any earlier one.</summary>
        public IComment AddComment(string text)
        {
            ICell cell = Cell(true);
            cell.RemoveCellComment();
            NPOI.SS.UserModel.IWorkbook book = _sheet.Owner.Book;
            IDrawing drawing = _sheet.Sheet.DrawingPatriarch ?? _sheet.Sheet.CreateDrawingPatriarch();
            IClientAnchor anchor = book.GetCreationHelper().CreateClientAnchor();
            anchor.Col1 = _c1 + 1; anchor.Col2 = _c1 + 4; anchor.Row1 = _r1; anchor.Row2 = _r1 + 4;
            NPOI.SS.UserModel.IComment comment = drawing.CreateCellComment(anchor);
            comment.String = book.GetCreationHelper().CreateRichTextString(text);
            cell.CellComment = comment;
            return new Comment(text);
        }

        public void ClearComments()
        {
            foreach (IRange cell in this)
            {
                ICell stored = ((Range)cell).Cell(false);
                if (stored != null && stored.CellComment != null) stored.RemoveCellComment();
            }
        }

        internal void Fill(System.Drawing.Color color)
        {
            ICell cell = Cell(true);
            cell.CellStyle = _sheet.Owner.Filled(cell.CellStyle, color);
        }

        internal System.Drawing.Color FillColor
        {
            get
            {
                ICell cell = Cell(false);
                if (cell == null || cell.CellStyle.FillPattern == FillPattern.NoFill) return System.Drawing.Color.Empty;
                IColor color = cell.CellStyle.FillForegroundColorColor;
                byte[] rgb = color is XSSFColor ? ((XSSFColor)color).RGB : color is HSSFColor ? ((HSSFColor)color).RGB : null;
                return rgb == null ? System.Drawing.Color.Empty : System.Drawing.Color.FromArgb(rgb[0], rgb[1], rgb[2]);
            }
        }
    }

    internal class Interior : IInterior
    {
        private readonly Range _range;
        internal Interior(Range range) { _range = range; }

        /// <summary>The fill of the top left cell; setting it fills every cell of the range.</summary>
        public System.Drawing.Color Color
        {
            get { return _range.FillColor; }
            set { foreach (IRange cell in _range) ((Range)cell).Fill(value); }
        }
    }

    internal class Comment : IComment
    {
        internal Comment(string text) { Text = text; }
        public string Text { get; private set; }
    }
}
