// Stand-in for Excel's Range object (Microsoft.Office.Interop.Excel): a block of cells of an NPOI sheet, read and written in place.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Models an Excel range as a rectangle of 1-based row and column bounds over an NPOI sheet. A
    /// kind decides whether items, counts and enumeration go by cell, by row or by column. Reading
    /// never creates rows or cells, while writing and restyling do create them. Style changes go
    /// through the workbook, so cells that share a style also share its changed copy.
    /// </summary>
    internal enum RangeKind { Cells, Rows, Columns }

    /// <summary>
    /// A rectangular block, rows R1..R2 and columns C1..C2 (1-based). Its kind says whether Item, Count and
    /// For Each go by cell, by row (the Rows property) or by column (the Columns property).
    /// </summary>
    public class Range : IEnumerable
    {
        private readonly Worksheet _sheet;
        internal readonly int R1, C1, R2, C2;
        private readonly RangeKind _kind;

        internal Range(Worksheet sheet, int r1, int c1, int r2, int c2, RangeKind kind)
        {
            _sheet = sheet; R1 = r1; C1 = c1; R2 = r2; C2 = c2; _kind = kind;
        }

        private Workbook Book { get { return _sheet.Workbook; } }

        public int Row { get { return R1; } }
        public int Column { get { return C1; } }
        public Range Cells { get { return With(RangeKind.Cells); } }
        public Range Rows { get { return With(RangeKind.Rows); } }
        public Range Columns { get { return With(RangeKind.Columns); } }

        public int Count
        {
            get
            {
                if (_kind == RangeKind.Rows) return R2 - R1 + 1;
                if (_kind == RangeKind.Columns) return C2 - C1 + 1;
                // For a whole-sheet block this stub caps the cell count at int.MaxValue, where
                // Excel's Count raises an overflow error.
                return (int)Math.Min(int.MaxValue, (long)(R2 - R1 + 1) * (C2 - C1 + 1));
            }
        }

        /// <summary>Absolute address, "$C$42" for one cell, "$A$1:$L$9" for a block.</summary>
        public string Address
        {
            get
            {
                string first = "$" + CellReference.ConvertNumToColString(C1 - 1) + "$" + R1;
                if (R1 == R2 && C1 == C2) return first;
                return first + ":$" + CellReference.ConvertNumToColString(C2 - 1) + "$" + R2;
            }
        }

        /// <summary>
        /// Item(row, column) is the cell at that offset from the top left; the column may be a letter.
        /// Item(n) is the n-th row of Rows, the n-th column of Columns, or the n-th cell counted along the rows.
        /// Setting an item sets that cell's value.
        /// </summary>
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get { return ItemAt(RowIndex, ColumnIndex); }
            set { ItemAt(RowIndex, ColumnIndex).Value = value; }
        }

        private Range ItemAt(object rowIndex, object columnIndex)
        {
            if (Workbook.Given(columnIndex))
            {
                int r = R1 + Convert.ToInt32(rowIndex) - 1, c = C1 + ColumnNumber(columnIndex) - 1;
                return new Range(_sheet, r, c, r, c, RangeKind.Cells);
            }
            int n = Convert.ToInt32(rowIndex) - 1;
            if (_kind == RangeKind.Rows) return new Range(_sheet, R1 + n, C1, R1 + n, C2, RangeKind.Cells);
            if (_kind == RangeKind.Columns) return new Range(_sheet, R1, C1 + n, R2, C1 + n, RangeKind.Cells);
            int width = C2 - C1 + 1;
            int row = R1 + n / width, column = C1 + n % width;
            return new Range(_sheet, row, column, row, column, RangeKind.Cells);
        }

        private static int ColumnNumber(object column)
        {
            string text = column as string;
            int number;
            if (text != null && !int.TryParse(text, out number)) return CellReference.ConvertColStringToIndex(text) + 1;
            return Convert.ToInt32(column);
        }

        public IEnumerator GetEnumerator()
        {
            List<Range> items = new List<Range>();
            for (int i = 1; i <= Count; i++) items.Add(ItemAt(i, null));
            return items.GetEnumerator();
        }

        #region Values
        /// <summary>
        /// One cell gives its value (Double, String, Boolean, Date, an Int32 error code, or Nothing when empty);
        /// a block gives a 1-based two-dimensional array. Setting takes one value for every cell or an array laid over the block.
        /// </summary>
        public object Value
        {
            get { return Read(false); }
            set { Write(value); }
        }

        /// <summary>The top left cell as it is displayed.</summary>
        public string Text
        {
            // Where the cells of a block show different text, Excel gives Null; this stub always
            // gives the top left cell's text.
            get
            {
                ICell cell = GetCell(R1, C1, false);
                if (cell == null) return "";
                return new DataFormatter(CultureInfo.CurrentCulture).FormatCellValue(cell, Book.Evaluator);
            }
        }

        /// <summary>The top left cell's formula ("=A1*2"), or its constant as text.</summary>
        public object Formula
        {
            // For a block, Excel gives an array holding each cell's formula; this stub gives only
            // the top left cell's formula, though setting still writes the whole block.
            get
            {
                ICell cell = GetCell(R1, C1, false);
                if (cell != null && cell.CellType == CellType.Formula) return "=" + cell.CellFormula;
                object value = Read(false);
                return value == null ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
            }
            set { Write(value); }
        }

        private object Read(bool serialDates)
        {
            if (R1 == R2 && C1 == C2) return CellValue(GetCell(R1, C1, false), serialDates);
            int rows = R2 - R1 + 1, columns = C2 - C1 + 1;
            Array values = Array.CreateInstance(typeof(object), new[] { rows, columns }, new[] { 1, 1 });
            for (int r = 0; r < rows; r++)
            {
                IRow row = _sheet.Sheet.GetRow(R1 - 1 + r);
                if (row == null) continue;
                for (int c = 0; c < columns; c++)
                    values.SetValue(CellValue(row.GetCell(C1 - 1 + c), serialDates), r + 1, c + 1);
            }
            return values;
        }

        private object CellValue(ICell cell, bool serialDates)
        {
            if (cell == null) return null;
            CellType type = cell.CellType;
            double number = 0;
            if (type == CellType.Formula)
            {
                NPOI.SS.UserModel.CellValue result = Book.Evaluator.Evaluate(cell);
                type = result.CellType;
                switch (type)
                {
                    case CellType.String: return result.StringValue;
                    case CellType.Boolean: return result.BooleanValue;
                    case CellType.Error: return ErrorValue(result.ErrorValue);
                    case CellType.Numeric: number = result.NumberValue; break;
                    default: return null;
                }
            }
            else
            {
                switch (type)
                {
                    case CellType.String: return cell.StringCellValue;
                    case CellType.Boolean: return cell.BooleanCellValue;
                    case CellType.Error: return ErrorValue(cell.ErrorCellValue);
                    case CellType.Numeric: number = cell.NumericCellValue; break;
                    default: return null;
                }
            }
            if (!serialDates && DateUtil.IsCellDateFormatted(cell)) return DateUtil.GetJavaDate(number);
            return number;
        }

        /// <summary>Excel hands errors to callers as Int32 codes: #DIV/0! is -2146826281.</summary>
        private static int ErrorValue(int code)
        {
            return unchecked((int)0x800A0000) + 2000 + code;
        }

        private void Write(object value)
        {
            Array values = value as Array;
            if (values == null)
            {
                // Here a whole column or row gets the value only up to the last stored row or
                // column, while Excel fills every cell of it.
                ForEachCell(true, (cell, r, c) => SetCell(cell, value));
            }
            else if (values.Rank == 2)
            {
                // When an array is smaller than the block, the cells beyond it keep their old
                // contents here, while Excel fills them with #N/A.
                int lb0 = values.GetLowerBound(0), lb1 = values.GetLowerBound(1);
                ForEachCell(true, (cell, r, c) =>
                {
                    int i = lb0 + r - R1, j = lb1 + c - C1;
                    if (i <= values.GetUpperBound(0) && j <= values.GetUpperBound(1)) SetCell(cell, values.GetValue(i, j));
                });
            }
            else
            {
                int lb = values.GetLowerBound(0);
                ForEachCell(true, (cell, r, c) =>
                {
                    int j = lb + c - C1;
                    if (j <= values.GetUpperBound(0)) SetCell(cell, values.GetValue(j));
                });
            }
            Book.Saved = false;
        }

        /// <summary>
        /// Stores a value as Excel does on entry: "" empties the cell, "=..." is a formula, and text that reads as
        /// a number becomes a number unless the cell is formatted as text ("@").
        /// </summary>
        private void SetCell(ICell cell, object value)
        {
            if (!Workbook.Given(value)) { cell.SetBlank(); return; }
            string text = value as string;
            if (text != null)
            {
                double number;
                if (text.Length == 0) cell.SetBlank();
                else if (text.Length > 1 && text[0] == '=') cell.SetCellFormula(text.Substring(1));
                else if (cell.CellStyle.GetDataFormatString() != "@"
                    && double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out number)) cell.SetCellValue(number);
                else cell.SetCellValue(text);
            }
            else if (value is bool) cell.SetCellValue((bool)value);
            else if (value is DateTime)
            {
                cell.SetCellValue((DateTime)value);
                if (!DateUtil.IsCellDateFormatted(cell)) NumberFormat = "m/d/yyyy h:mm";
            }
            else if (value is IConvertible && !(value is char)) cell.SetCellValue(Convert.ToDouble(value, CultureInfo.InvariantCulture));
            else cell.SetCellValue(value.ToString());
        }
        #endregion

        #region Formats
        public object NumberFormat
        {
            // Where formats are mixed, Excel gives Null; this getter, like Locked and WrapText,
            // reads only the top left cell.
            get { return TopLeftStyle().GetDataFormatString(); }
            set
            {
                string format = Convert.ToString(value);
                IDataFormat formats = Book.Book.CreateDataFormat();
                Restyle("format=" + format, s => s.DataFormat = formats.GetFormat(format));
            }
        }

        public object Locked
        {
            get { return TopLeftStyle().IsLocked; }
            set { bool locked = Convert.ToBoolean(value); Restyle("locked=" + locked, s => s.IsLocked = locked); }
        }

        public object WrapText
        {
            get { return TopLeftStyle().WrapText; }
            set { bool wrap = Convert.ToBoolean(value); Restyle("wrap=" + wrap, s => s.WrapText = wrap); }
        }

        /// <summary>Width of the first column in characters; setting it sets every column of the block.</summary>
        public object ColumnWidth
        {
            get { return _sheet.Sheet.GetColumnWidth(C1 - 1) / 256.0; }
            set
            {
                int width = (int)Math.Min(255 * 256, Convert.ToDouble(value) * 256);
                for (int c = C1; c <= ClampedLastColumn(); c++) _sheet.Sheet.SetColumnWidth(c - 1, width);
            }
        }

        /// <summary>Sets each column of the block as wide as its longest displayed text.</summary>
        public object AutoFit()
        {
            // Excel accepts AutoFit only on whole rows or columns. This stub takes any block,
            // changes only column widths, and estimates each width from the character count and
            // font size; for example, 12 characters at 11 points give 12*11/10+1 = 14.2.
            Dictionary<int, double> widths = new Dictionary<int, double>();
            ForEachCell(false, (cell, r, c) =>
            {
                string text = new DataFormatter(CultureInfo.CurrentCulture).FormatCellValue(cell, Book.Evaluator);
                int longest = 0;
                foreach (string line in text.Split('\n')) longest = Math.Max(longest, line.Length);
                double points = cell.CellStyle.GetFont(Book.Book).FontHeightInPoints;
                double width = longest * Math.Max(points, 8) / 10.0 + 1;
                double known;
                if (longest > 0 && (!widths.TryGetValue(c, out known) || width > known)) widths[c] = width;
            });
            foreach (KeyValuePair<int, double> column in widths)
                _sheet.Sheet.SetColumnWidth(column.Key - 1, (int)(Math.Min(255, column.Value) * 256));
            return true;
        }

        public Font Font { get { return new Font(this); } }
        public Interior Interior { get { return new Interior(this); } }
        public Borders Borders { get { return new Borders(this); } }
        #endregion

        #region Find, Sort, Select
        /// <summary>
        /// The next cell (or with xlPrevious the one before) after the After cell, default the top left, whose text
        /// matches What; * and ? are wildcards, and the search wraps round. Nothing when no cell matches.
        /// </summary>
        public Range Find(object What, object After = null, object LookIn = null, object LookAt = null, object SearchOrder = null,
            object SearchDirection = null, object MatchCase = null, object MatchByte = null, object SearchFormat = null)
        {
            // LookIn, MatchByte and SearchFormat are ignored, so the displayed text is always
            // searched. An omitted LookAt means a part match here, where Excel reuses its last
            // setting.
            string pattern = Regex.Escape(Convert.ToString(What)).Replace(@"\*", ".*").Replace(@"\?", ".");
            if (Workbook.Given(LookAt) && Convert.ToInt32(LookAt) == (int)XlLookAt.xlWhole) pattern = "^" + pattern + "$";
            Regex match = new Regex(pattern, Workbook.Given(MatchCase) && Convert.ToBoolean(MatchCase)
                ? RegexOptions.Singleline : RegexOptions.Singleline | RegexOptions.IgnoreCase);
            bool byColumns = Workbook.Given(SearchOrder) && Convert.ToInt32(SearchOrder) == (int)XlSearchOrder.xlByColumns;
            bool backwards = Workbook.Given(SearchDirection) && Convert.ToInt32(SearchDirection) == (int)XlSearchDirection.xlPrevious;

            DataFormatter formatter = new DataFormatter(CultureInfo.CurrentCulture);
            List<int[]> found = new List<int[]>();
            ForEachCell(false, (cell, r, c) =>
            {
                string text = formatter.FormatCellValue(cell, Book.Evaluator);
                if (text.Length > 0 && match.IsMatch(text)) found.Add(new[] { r, c });
            });
            if (found.Count == 0) return null;
            Comparison<int[]> order = byColumns
                ? (Comparison<int[]>)((a, b) => a[1] != b[1] ? a[1].CompareTo(b[1]) : a[0].CompareTo(b[0]))
                : (a, b) => a[0] != b[0] ? a[0].CompareTo(b[0]) : a[1].CompareTo(b[1]);
            found.Sort(order);
            Range after = After as Range;
            int[] start = after != null ? new[] { after.R1, after.C1 } : new[] { R1, C1 };
            int[] hit = backwards ? found.FindLast(f => order(f, start) < 0) ?? found[found.Count - 1]
                                  : found.Find(f => order(f, start) > 0) ?? found[0];
            return new Range(_sheet, hit[0], hit[1], hit[0], hit[1], RangeKind.Cells);
        }

        /// <summary>
        /// Sorts the rows of the block on up to three key columns, numbers before text before empty cells.
        /// With xlGuess the first row is kept as a header when it holds only text and a key below it does not.
        /// </summary>
        public object Sort(object Key1 = null, object Order1 = null, object Key2 = null, object Type = null, object Order2 = null,
            object Key3 = null, object Order3 = null, object Header = null, object OrderCustom = null, object MatchCase = null,
            object Orientation = null, object SortMethod = null, object DataOption1 = null, object DataOption2 = null, object DataOption3 = null)
        {
            // Only rows are sorted. Type, OrderCustom, Orientation, SortMethod and the DataOption
            // arguments are ignored, so a left-to-right sort that Excel does with xlSortColumns
            // does not happen here.
            List<int> keys = new List<int>();
            List<bool> descending = new List<bool>();
            object[][] given = { new[] { Key1, Order1 }, new[] { Key2, Order2 }, new[] { Key3, Order3 } };
            foreach (object[] key in given)
            {
                if (!Workbook.Given(key[0])) continue;
                Range keyRange = key[0] as Range ?? _sheet.Range(key[0]);
                keys.Add(keyRange.C1);
                descending.Add(Workbook.Given(key[1]) && Convert.ToInt32(key[1]) == (int)XlSortOrder.xlDescending);
            }
            bool caseSensitive = Workbook.Given(MatchCase) && Convert.ToBoolean(MatchCase);
            int columns = C2 - C1 + 1;
            List<object[]> rows = new List<object[]>();
            List<ICellStyle[]> styles = new List<ICellStyle[]>();
            for (int r = R1; r <= ClampedLastRow(); r++)
            {
                object[] values = new object[columns];
                ICellStyle[] rowStyles = new ICellStyle[columns];
                for (int c = 0; c < columns; c++)
                {
                    ICell cell = GetCell(r, C1 + c, false);
                    // A formula is carried as its text and compared as a string, so formulas sort
                    // among the text values rather than by their results as they do in Excel.
                    values[c] = cell == null ? null : cell.CellType == CellType.Formula ? "=" + cell.CellFormula : CellValue(cell, true);
                    rowStyles[c] = cell == null ? null : cell.CellStyle;
                }
                rows.Add(values);
                styles.Add(rowStyles);
            }
            if (rows.Count == 0) return true;

            int header = Workbook.Given(Header) ? Convert.ToInt32(Header) : (int)XlYesNoGuess.xlNo;
            bool hasHeader = header == (int)XlYesNoGuess.xlYes
                || (header == (int)XlYesNoGuess.xlGuess && rows.Count > 1 && Array.TrueForAll(rows[0], v => v == null || v is string)
                    && keys.Exists(k => rows[1][k - C1] != null && !(rows[1][k - C1] is string)));
            int first = hasHeader ? 1 : 0;
            List<int> order = new List<int>();
            for (int i = first; i < rows.Count; i++) order.Add(i);
            Comparison<int> compare = (a, b) =>
            {
                for (int k = 0; k < keys.Count; k++)
                {
                    int result = CompareValues(rows[a][keys[k] - C1], rows[b][keys[k] - C1], descending[k], caseSensitive);
                    if (result != 0) return result;
                }
                return a.CompareTo(b);
            };
            order.Sort(compare);
            for (int i = 0; i < order.Count; i++)
            {
                int r = R1 + first + i;
                for (int c = 0; c < columns; c++)
                {
                    object value = rows[order[i]][c];
                    ICellStyle style = styles[order[i]][c];
                    ICell cell = GetCell(r, C1 + c, value != null || style != null);
                    if (cell == null) continue;
                    SetCell(cell, value);
                    if (style != null) cell.CellStyle = style;
                }
            }
            Book.Saved = false;
            return true;
        }

        private static int CompareValues(object a, object b, bool descending, bool caseSensitive)
        {
            if (a == null || b == null) return a == null ? (b == null ? 0 : 1) : -1;
            int rankA = a is double ? 0 : a is string ? 1 : 2, rankB = b is double ? 0 : b is string ? 1 : 2;
            int result = rankA != rankB ? rankA.CompareTo(rankB)
                : a is string ? string.Compare((string)a, (string)b, !caseSensitive, CultureInfo.CurrentCulture)
                : ((IComparable)a).CompareTo(b);
            return descending ? -result : result;
        }

        /// <summary>
        /// In Excel, Select selects the range and Activate makes a cell active; here both only
        /// activate the sheet.
        /// </summary>
        public object Select() { _sheet.Activate(); return true; }
        public object Activate() { _sheet.Activate(); return true; }
        #endregion

        #region Cells
        private Range With(RangeKind kind) { return new Range(_sheet, R1, C1, R2, C2, kind); }

        internal ICell GetCell(int r, int c, bool create)
        {
            IRow row = _sheet.Sheet.GetRow(r - 1);
            if (row == null)
            {
                if (!create) return null;
                row = _sheet.Sheet.CreateRow(r - 1);
            }
            ICell cell = row.GetCell(c - 1);
            if (cell == null && create) cell = row.CreateCell(c - 1);
            return cell;
        }

        private ICellStyle TopLeftStyle()
        {
            ICell cell = GetCell(R1, C1, false);
            return cell != null ? cell.CellStyle : Book.Book.GetCellStyleAt(0);
        }

        /// <summary>A whole-column or whole-row block stops at the last stored row or column.</summary>
        private int ClampedLastRow()
        {
            return R2 < _sheet.MaxRows ? R2 : Math.Max(R1, _sheet.Sheet.LastRowNum + 1);
        }

        private int ClampedLastColumn()
        {
            if (C2 < _sheet.MaxColumns) return C2;
            int last = C1;
            for (int r = R1; r <= ClampedLastRow(); r++)
            {
                IRow row = _sheet.Sheet.GetRow(r - 1);
                if (row != null) last = Math.Max(last, (int)row.LastCellNum);
            }
            return last;
        }

        /// <summary>Runs through the block's cells row by row; without create, missing cells are skipped.</summary>
        internal void ForEachCell(bool create, Action<ICell, int, int> action)
        {
            int lastRow = ClampedLastRow(), lastColumn = ClampedLastColumn();
            for (int r = R1; r <= lastRow; r++)
            {
                if (!create && _sheet.Sheet.GetRow(r - 1) == null) continue;
                for (int c = C1; c <= lastColumn; c++)
                {
                    ICell cell = GetCell(r, c, create);
                    if (cell != null) action(cell, r, c);
                }
            }
        }

        internal void Restyle(string change, Action<ICellStyle> apply)
        {
            ForEachCell(true, (cell, r, c) => Book.Restyle(cell, change, apply));
        }

        internal void Restyle(Func<int, int, string> change, Action<ICellStyle, int, int> apply)
        {
            ForEachCell(true, (cell, r, c) =>
            {
                string key = change(r, c);
                if (key != null) Book.Restyle(cell, key, s => apply(s, r, c));
            });
        }

        internal ICellStyle Style { get { return TopLeftStyle(); } }
        internal Workbook Owner { get { return Book; } }
        #endregion
    }
}
