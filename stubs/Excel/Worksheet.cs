// Stand-in for Excel's Worksheet and Shape objects (Microsoft.Office.Interop.Excel), over an NPOI sheet.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    public class Worksheet
    {
        private readonly Workbook _workbook;
        private readonly ISheet _sheet;

        internal Worksheet(Workbook workbook, ISheet sheet)
        {
            _workbook = workbook;
            _sheet = sheet;
        }

        internal Workbook Workbook { get { return _workbook; } }
        internal ISheet Sheet { get { return _sheet; } }
        internal int MaxRows { get { return _workbook.Book.SpreadsheetVersion.MaxRows; } }
        internal int MaxColumns { get { return _workbook.Book.SpreadsheetVersion.MaxColumns; } }

        public string Name
        {
            get { return _sheet.SheetName; }
            set { _workbook.Book.SetSheetName(Index - 1, value); _workbook.Saved = false; }
        }

        /// <summary>The sheet's 1-based position in its workbook.</summary>
        public int Index { get { return _workbook.Book.GetSheetIndex(_sheet) + 1; } }

        public Range Cells { get { return new Range(this, 1, 1, MaxRows, MaxColumns, RangeKind.Cells); } }
        public Range Rows { get { return new Range(this, 1, 1, MaxRows, MaxColumns, RangeKind.Rows); } }
        public Range Columns { get { return new Range(this, 1, 1, MaxRows, MaxColumns, RangeKind.Columns); } }

        /// <summary>The smallest block that holds every stored cell; A1 on an empty sheet.</summary>
        public Range UsedRange
        {
            get
            {
                int firstRow = -1, lastRow = -1, firstColumn = int.MaxValue, lastColumn = -1;
                for (int r = _sheet.FirstRowNum; r <= _sheet.LastRowNum; r++)
                {
                    IRow row = _sheet.GetRow(r);
                    if (row == null || row.LastCellNum <= 0) continue;
                    if (firstRow < 0) firstRow = r;
                    lastRow = r;
                    firstColumn = Math.Min(firstColumn, Math.Max((int)row.FirstCellNum, 0));
                    lastColumn = Math.Max(lastColumn, row.LastCellNum - 1);
                }
                if (firstRow < 0) return new Range(this, 1, 1, 1, 1, RangeKind.Cells);
                return new Range(this, firstRow + 1, firstColumn + 1, lastRow + 1, lastColumn + 1, RangeKind.Cells);
            }
        }

        /// <summary>A block given by an address ("B3", "$A$1:$C$9") or by the two corner ranges or addresses.</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            // Only A1-style addresses split at one colon are read here; Excel also takes defined
            // names and comma-separated unions.
            Range first = ToRange(Cell1);
            if (!Workbook.Given(Cell2)) return first;
            Range second = ToRange(Cell2);
            return new Range(this, Math.Min(first.R1, second.R1), Math.Min(first.C1, second.C1),
                Math.Max(first.R2, second.R2), Math.Max(first.C2, second.C2), RangeKind.Cells);
        }

        private Range ToRange(object cell)
        {
            Range range = cell as Range;
            if (range != null) return range;
            string[] parts = Convert.ToString(cell).Split(':');
            CellReference a = new CellReference(parts[0]);
            CellReference b = parts.Length > 1 ? new CellReference(parts[1]) : a;
            return new Range(this, Math.Min(a.Row, b.Row) + 1, Math.Min(a.Col, b.Col) + 1,
                Math.Max(a.Row, b.Row) + 1, Math.Max(a.Col, b.Col) + 1, RangeKind.Cells);
        }

        public void Activate()
        {
            _workbook.Book.SetActiveSheet(Index - 1);
            _workbook.Activate();
        }

        /// <summary>
        /// Replace is ignored and the sheet is just activated; in Excel, Replace set to false adds
        /// the sheet to the current selection.
        /// </summary>
        public void Select(object Replace = null) { Activate(); }

        /// <summary>Protects the sheet: cells whose style is locked can no longer be edited.</summary>
        public void Protect(object Password = null, object DrawingObjects = null, object Contents = null, object Scenarios = null,
            object UserInterfaceOnly = null, object AllowFormattingCells = null, object AllowFormattingColumns = null,
            object AllowFormattingRows = null, object AllowInsertingColumns = null, object AllowInsertingRows = null,
            object AllowInsertingHyperlinks = null, object AllowDeletingColumns = null, object AllowDeletingRows = null,
            object AllowSorting = null, object AllowFiltering = null, object AllowUsingPivotTables = null)
        {
            // Only the password is used; the other arguments, which in Excel choose what stays
            // allowed under protection, are ignored.
            _sheet.ProtectSheet(Workbook.Given(Password) ? Convert.ToString(Password) : "");
            _workbook.Saved = false;
        }

        public Shapes Shapes { get { return new Shapes(this); } }
    }

    /// <summary>The pictures drawn on a sheet, 1-based.</summary>
    public class Shapes
    {
        private readonly List<Shape> _shapes = new List<Shape>();

        internal Shapes(Worksheet worksheet)
        {
            IDrawing drawing = worksheet.Sheet.DrawingPatriarch;
            IEnumerable children = null;
            if (drawing is NPOI.HSSF.UserModel.HSSFPatriarch) children = ((NPOI.HSSF.UserModel.HSSFPatriarch)drawing).Children;
            else if (drawing is NPOI.XSSF.UserModel.XSSFDrawing) children = ((NPOI.XSSF.UserModel.XSSFDrawing)drawing).GetShapes();
            if (children == null) return;
            // Only pictures are collected, while Excel's Shapes also holds charts, text boxes and
            // other drawn objects.
            foreach (object child in children)
            {
                IPicture picture = child as IPicture;
                if (picture != null) _shapes.Add(new Shape(worksheet, picture));
            }
        }

        public int Count { get { return _shapes.Count; } }

        public Shape this[object Index]
        {
            get
            {
                // Excel also accepts a shape's name as the index; here it must convert to a
                // number.
                int i = Convert.ToInt32(Index);
                if (i < 1 || i > _shapes.Count) throw new COMException("The sheet has no shape " + i + ".");
                return _shapes[i - 1];
            }
        }
    }

    public class Shape
    {
        private readonly Worksheet _worksheet;
        private readonly IPicture _picture;
        internal Shape(Worksheet worksheet, IPicture picture) { _worksheet = worksheet; _picture = picture; }

        /// <summary>
        /// Activates the sheet but does not select the shape, as Excel does.
        /// </summary>
        public void Select(object Replace = null) { _worksheet.Activate(); }

        /// <summary>Puts the picture on the clipboard as a bitmap.</summary>
        public void CopyPicture(object Appearance = null, object Format = null)
        {
            // Appearance and Format are ignored, and a bitmap is always placed.
            using (MemoryStream stream = new MemoryStream(_picture.PictureData.Data))
            using (System.Drawing.Image image = System.Drawing.Image.FromStream(stream))
                System.Windows.Forms.Clipboard.SetImage(new System.Drawing.Bitmap(image));
        }
    }
}
