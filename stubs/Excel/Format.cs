// Stand-in for Excel's Font, Interior, Borders and Border objects (Microsoft.Office.Interop.Excel): they change the NPOI cell styles of a range.
using System;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>Colour numbers as Excel gives them: red + green*256 + blue*65536; ColorIndex n is palette entry n + 7.</summary>
    internal static class Colors
    {
        internal const short Automatic = 64;

        internal static short Indexed(object colorIndex)
        {
            int index = Convert.ToInt32(colorIndex);
            return index > 0 ? (short)(index + 7) : Automatic;
        }

        internal static byte[] Rgb(int color)
        {
            return new[] { (byte)(color & 0xFF), (byte)((color >> 8) & 0xFF), (byte)((color >> 16) & 0xFF) };
        }

        /// <summary>
        /// For a workbook that is not an HSSF (.xls) book, or an index with no palette entry, this
        /// gives 0 (black). It also reads the palette colour when the cell has no fill. Excel's
        /// Interior.Color instead gives the fill's own colour, and 16777215 (white) for an unfilled
        /// cell.
        /// </summary>
        internal static int FromIndexed(IWorkbook book, short index)
        {
            HSSFWorkbook hssf = book as HSSFWorkbook;
            HSSFColor color = hssf != null ? hssf.GetCustomPalette().GetColor(index) : null;
            if (color == null) return 0;
            byte[] rgb = color.RGB;
            return rgb[0] + rgb[1] * 256 + rgb[2] * 65536;
        }
    }

    public class Font
    {
        private readonly Range _range;
        internal Font(Range range) { _range = range; }

        private IFont Current { get { return _range.Style.GetFont(_range.Owner.Book); } }

        public object Bold { get { return Current.IsBold; } set { bool v = Convert.ToBoolean(value); Change("bold=" + v, f => f.IsBold = v); } }
        public object Italic { get { return Current.IsItalic; } set { bool v = Convert.ToBoolean(value); Change("italic=" + v, f => f.IsItalic = v); } }
        public object Size { get { return Current.FontHeightInPoints; } set { double v = Convert.ToDouble(value); Change("size=" + v, f => f.FontHeight = v * 20); } }
        public object Name { get { return Current.FontName; } set { string v = Convert.ToString(value); Change("name=" + v, f => f.FontName = v); } }
        public object ColorIndex
        {
            get { return Current.Color == Colors.Automatic ? (object)(int)XlColorIndex.xlColorIndexAutomatic : Current.Color - 7; }
            set { short v = Colors.Indexed(value); Change("colorindex=" + v, f => f.Color = v); }
        }
        private void Change(string change, Action<IFont> apply)
        {
            Workbook book = _range.Owner;
            _range.Restyle("font:" + change, s => s.SetFont(book.Refont(s.GetFont(book.Book), change, apply)));
        }
    }

    public class Interior
    {
        private readonly Range _range;
        internal Interior(Range range) { _range = range; }

        public object Color
        {
            get { return Colors.FromIndexed(_range.Owner.Book, _range.Style.FillForegroundColor); }
            set
            {
                int rgb = Convert.ToInt32(value);
                Workbook book = _range.Owner;
                _range.Restyle("fill=" + rgb, s =>
                {
                    if (s is XSSFCellStyle) ((XSSFCellStyle)s).SetFillForegroundColor(new XSSFColor(Colors.Rgb(rgb)));
                    else s.FillForegroundColor = book.PaletteIndex(rgb);
                    s.FillPattern = FillPattern.SolidForeground;
                });
            }
        }

        public object ColorIndex
        {
            get { return _range.Style.FillPattern == FillPattern.NoFill ? (object)(int)XlColorIndex.xlColorIndexNone : _range.Style.FillForegroundColor - 7; }
            set
            {
                int index = Convert.ToInt32(value);
                if (index == (int)XlColorIndex.xlColorIndexNone) { _range.Restyle("fillindex=none", s => s.FillPattern = FillPattern.NoFill); return; }
                short color = Colors.Indexed(index);
                _range.Restyle("fillindex=" + color, s => { s.FillForegroundColor = color; s.FillPattern = FillPattern.SolidForeground; });
            }
        }

        public object Pattern
        {
            // Every fill except none reads as xlPatternSolid, and setting any value other than
            // xlPatternNone gives a solid fill. Excel keeps patterns such as xlPatternGray50.
            get { return _range.Style.FillPattern == FillPattern.NoFill ? (int)XlPattern.xlPatternNone : (int)XlPattern.xlPatternSolid; }
            set
            {
                FillPattern pattern = Convert.ToInt32(value) == (int)XlPattern.xlPatternNone ? FillPattern.NoFill : FillPattern.SolidForeground;
                _range.Restyle("pattern=" + pattern, s => s.FillPattern = pattern);
            }
        }
    }

    /// <summary>The borders of a range; Borders(index) is one edge, and setting Borders itself sets every edge of every cell.</summary>
    public class Borders
    {
        private readonly Range _range;
        internal Borders(Range range) { _range = range; }

        public Border this[XlBordersIndex Index] { get { return new Border(_range, Index); } }

        private Border All { get { return new Border(_range, null); } }
        public object LineStyle { get { return All.LineStyle; } set { All.LineStyle = value; } }
        public object ColorIndex { get { return All.ColorIndex; } set { All.ColorIndex = value; } }
    }

    public class Border
    {
        private readonly Range _range;
        private readonly XlBordersIndex? _index;
        internal Border(Range range, XlBordersIndex? index) { _range = range; _index = index; }

        private enum Side { Left, Top, Right, Bottom, Diagonal }

        public object LineStyle
        {
            get { BorderStyle style = Read(); return style == BorderStyle.None ? (int)XlLineStyle.xlLineStyleNone : style == BorderStyle.Dashed || style == BorderStyle.MediumDashed ? (int)XlLineStyle.xlDash : style == BorderStyle.Dotted ? (int)XlLineStyle.xlDot : style == BorderStyle.Double ? (int)XlLineStyle.xlDouble : (int)XlLineStyle.xlContinuous; }
            set { BorderStyle style = ToStyle(Convert.ToInt32(value), WeightOf(Read())); Apply("line=" + style, (s, side) => SetStyle(s, side, style)); }
        }

        public object Weight
        {
            get { return WeightOf(Read()); }
            set
            {
                int weight = Convert.ToInt32(value);
                int line = Convert.ToInt32(LineStyle);
                BorderStyle style = ToStyle(line == (int)XlLineStyle.xlLineStyleNone ? (int)XlLineStyle.xlContinuous : line, weight);
                Apply("line=" + style, (s, side) => SetStyle(s, side, style));
            }
        }

        public object ColorIndex
        {
            // This always gives xlColorIndexAutomatic, even after ColorIndex has been set. Excel
            // gives the border's own colour index.
            get { return (int)XlColorIndex.xlColorIndexAutomatic; }
            set { short color = Colors.Indexed(value); Apply("color=" + color, (s, side) => SetColor(s, side, color)); }
        }


        private static BorderStyle ToStyle(int line, int weight)
        {
            if (line == (int)XlLineStyle.xlLineStyleNone) return BorderStyle.None;
            if (line == (int)XlLineStyle.xlDot) return BorderStyle.Dotted;
            if (line == (int)XlLineStyle.xlDouble) return BorderStyle.Double;
            if (line == (int)XlLineStyle.xlDash) return weight == (int)XlBorderWeight.xlThin || weight == (int)XlBorderWeight.xlHairline ? BorderStyle.Dashed : BorderStyle.MediumDashed;
            if (weight == (int)XlBorderWeight.xlHairline) return BorderStyle.Hair;
            if (weight == (int)XlBorderWeight.xlMedium) return BorderStyle.Medium;
            if (weight == (int)XlBorderWeight.xlThick) return BorderStyle.Thick;
            return BorderStyle.Thin;
        }

        private static int WeightOf(BorderStyle style)
        {
            switch (style)
            {
                case BorderStyle.Hair: return (int)XlBorderWeight.xlHairline;
                case BorderStyle.Medium: case BorderStyle.MediumDashed: case BorderStyle.Double: return (int)XlBorderWeight.xlMedium;
                case BorderStyle.Thick: return (int)XlBorderWeight.xlThick;
                default: return (int)XlBorderWeight.xlThin;
            }
        }

        private BorderStyle Read()
        {
            ICellStyle s = _range.Style;
            switch (_index)
            {
                case XlBordersIndex.xlEdgeLeft: return s.BorderLeft;
                case XlBordersIndex.xlEdgeRight: case XlBordersIndex.xlInsideVertical: return s.BorderRight;
                case XlBordersIndex.xlEdgeBottom: case XlBordersIndex.xlInsideHorizontal: return s.BorderBottom;
                // Both diagonals read the one shared diagonal style, so xlDiagonalUp reports a
                // line that runs only downward. Excel reads each diagonal on its own.
                case XlBordersIndex.xlDiagonalDown: case XlBordersIndex.xlDiagonalUp: return s.BorderDiagonalLineStyle;
                default: return s.BorderTop;
            }
        }

        /// <summary>Changes the sides of each cell that this border covers: an edge of the block, its inside lines, a diagonal, or all.</summary>
        private void Apply(string change, Action<ICellStyle, Side> apply)
        {
            int r1 = _range.R1, r2 = _range.R2, c1 = _range.C1, c2 = _range.C2;
            XlBordersIndex? index = _index;
            _range.Restyle((r, c) =>
            {
                string sides = "";
                if (index == null) return "all|" + change;
                switch (index.Value)
                {
                    case XlBordersIndex.xlEdgeLeft: if (c == c1) sides = "L"; break;
                    case XlBordersIndex.xlEdgeRight: if (c == c2) sides = "R"; break;
                    case XlBordersIndex.xlEdgeTop: if (r == r1) sides = "T"; break;
                    case XlBordersIndex.xlEdgeBottom: if (r == r2) sides = "B"; break;
                    case XlBordersIndex.xlInsideVertical: sides = (c > c1 ? "L" : "") + (c < c2 ? "R" : ""); break;
                    case XlBordersIndex.xlInsideHorizontal: sides = (r > r1 ? "T" : "") + (r < r2 ? "B" : ""); break;
                    default: sides = index.Value == XlBordersIndex.xlDiagonalDown ? "D" : "U"; break;
                }
                return sides.Length == 0 ? null : sides + "|" + change;
            }, (s, r, c) =>
            {
                if (index == null) { foreach (Side side in new[] { Side.Left, Side.Top, Side.Right, Side.Bottom }) apply(s, side); return; }
                switch (index.Value)
                {
                    case XlBordersIndex.xlEdgeLeft: apply(s, Side.Left); break;
                    case XlBordersIndex.xlEdgeRight: apply(s, Side.Right); break;
                    case XlBordersIndex.xlEdgeTop: apply(s, Side.Top); break;
                    case XlBordersIndex.xlEdgeBottom: apply(s, Side.Bottom); break;
                    case XlBordersIndex.xlInsideVertical: if (c > c1) apply(s, Side.Left); if (c < c2) apply(s, Side.Right); break;
                    case XlBordersIndex.xlInsideHorizontal: if (r > r1) apply(s, Side.Top); if (r < r2) apply(s, Side.Bottom); break;
                    default:
                        apply(s, Side.Diagonal);
                        // A cell keeps only one diagonal direction here, so setting xlDiagonalDown
                        // and then xlDiagonalUp leaves only the up line. In Excel, a cell can show
                        // both diagonals.
                        BorderDiagonal direction = index.Value == XlBordersIndex.xlDiagonalDown ? BorderDiagonal.Backward : BorderDiagonal.Forward;
                        s.BorderDiagonal = s.BorderDiagonalLineStyle == BorderStyle.None ? BorderDiagonal.None : direction;
                        break;
                }
            });
        }

        private static void SetStyle(ICellStyle s, Side side, BorderStyle style)
        {
            switch (side)
            {
                case Side.Left: s.BorderLeft = style; break;
                case Side.Top: s.BorderTop = style; break;
                case Side.Right: s.BorderRight = style; break;
                case Side.Bottom: s.BorderBottom = style; break;
                default: s.BorderDiagonalLineStyle = style; break;
            }
        }

        private static void SetColor(ICellStyle s, Side side, short color)
        {
            switch (side)
            {
                case Side.Left: s.LeftBorderColor = color; break;
                case Side.Top: s.TopBorderColor = color; break;
                case Side.Right: s.RightBorderColor = color; break;
                case Side.Bottom: s.BottomBorderColor = color; break;
                default: s.BorderDiagonalColor = color; break;
            }
        }
    }
}
