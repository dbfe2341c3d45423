// Stands in for SteepValley's XP-style task box (SteepValley.Windows.Forms.ThemedControls.XPTaskBox): a panel with a header that collapses and expands it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SteepValley.Windows.Forms.ThemedControls
{
    /// <summary>The colours, fonts and chevron images a task box is painted with.</summary>
    public class XPThemeFormat
    {
        private readonly Control moOwner;
        private Color mBodyColor = Color.FromArgb(214, 223, 247);
        private Font mBodyFont = new Font("Tahoma", 8f);
        private Color mBodyTextColor = Color.FromArgb(33, 93, 198);
        private Color mBorderColor = Color.White;
        private Bitmap mChevronDown, mChevronDownHighlight, mChevronUp, mChevronUpHighlight;
        private Font mHeaderFont = new Font("Tahoma", 8f, FontStyle.Bold);
        private Color mHeaderTextColor = Color.FromArgb(33, 93, 198);
        private Color mHeaderTextHighlightColor = Color.FromArgb(66, 142, 255);
        private Color mLeftHeaderColor = Color.White;
        private Color mRightHeaderColor = Color.FromArgb(199, 211, 247);

        internal XPThemeFormat(Control oOwner)
        {
            moOwner = oOwner;
        }

        private T Changed<T>(T value)
        {
            moOwner.Invalidate();
            return value;
        }

        public Color BodyColor { get { return mBodyColor; } set { mBodyColor = Changed(value); } }
        public Font BodyFont { get { return mBodyFont; } set { mBodyFont = Changed(value); } }
        public Color BodyTextColor { get { return mBodyTextColor; } set { mBodyTextColor = Changed(value); } }
        public Color BorderColor { get { return mBorderColor; } set { mBorderColor = Changed(value); } }
        public Bitmap ChevronDown { get { return mChevronDown; } set { mChevronDown = Changed(value); } }
        public Bitmap ChevronDownHighlight { get { return mChevronDownHighlight; } set { mChevronDownHighlight = Changed(value); } }
        public Bitmap ChevronUp { get { return mChevronUp; } set { mChevronUp = Changed(value); } }
        public Bitmap ChevronUpHighlight { get { return mChevronUpHighlight; } set { mChevronUpHighlight = Changed(value); } }
        public Font HeaderFont { get { return mHeaderFont; } set { mHeaderFont = Changed(value); } }
        public Color HeaderTextColor { get { return mHeaderTextColor; } set { mHeaderTextColor = Changed(value); } }
        public Color HeaderTextHighlightColor { get { return mHeaderTextHighlightColor; } set { mHeaderTextHighlightColor = Changed(value); } }
        public Color LeftHeaderColor { get { return mLeftHeaderColor; } set { mLeftHeaderColor = Changed(value); } }
        public Color RightHeaderColor { get { return mRightHeaderColor; } set { mRightHeaderColor = Changed(value); } }
    }

    /// <summary>
    /// A panel under a header band with an icon, a caption and a chevron. A click on the header, or
    /// setting IsExpanded, shrinks the box to its header or gives it back its height, and raises
    /// Collapsed or Expanded.
    /// </summary>
    public class XPTaskBox : Panel
    {
        private string msHeaderText = "";
        private Icon moIcon;
        private bool mbExpanded = true;
        private bool mbHeaderHot;
        private int miExpandedHeight;

        public event EventHandler Expanded;
        public event EventHandler Collapsed;

        public XPTaskBox()
        {
            ThemeFormat = new XPThemeFormat(this);
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public XPThemeFormat ThemeFormat { get; private set; }

        public string HeaderText
        {
            get { return msHeaderText; }
            set { msHeaderText = value ?? ""; Invalidate(); }
        }

        public Icon Icon
        {
            get { return moIcon; }
            set { moIcon = value; Invalidate(); }
        }

        /// <summary>The header band is as tall as the top padding leaves above the contents.</summary>
        private int HeaderHeight
        {
            get { return Math.Max(25, Padding.Top - 6); }
        }

        public bool IsExpanded
        {
            get { return mbExpanded; }
            set
            {
                if (value == mbExpanded) return;
                mbExpanded = value;
                if (value)
                {
                    Height = miExpandedHeight;
                    Invalidate();
                    Expanded?.Invoke(this, EventArgs.Empty);
                }
                else
                {
                    miExpandedHeight = Height;
                    Height = HeaderHeight;
                    Invalidate();
                    Collapsed?.Invoke(this, EventArgs.Empty);
                }
            }
        }

        private Rectangle HeaderBounds
        {
            get { return new Rectangle(0, 0, Width, HeaderHeight); }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            bool bHot = HeaderBounds.Contains(e.Location);
            if (bHot != mbHeaderHot)
            {
                mbHeaderHot = bHot;
                Cursor = bHot ? Cursors.Hand : Cursors.Default;
                Invalidate(HeaderBounds);
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            if (mbHeaderHot)
            {
                mbHeaderHot = false;
                Cursor = Cursors.Default;
                Invalidate(HeaderBounds);
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button == MouseButtons.Left && HeaderBounds.Contains(e.Location))
            {
                IsExpanded = !IsExpanded;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            Rectangle rHeader = HeaderBounds;

            if (mbExpanded && Height > rHeader.Height)
            {
                var rBody = new Rectangle(0, rHeader.Bottom, Width - 1, Height - rHeader.Bottom - 1);
                using (var oBody = new SolidBrush(ThemeFormat.BodyColor)) g.FillRectangle(oBody, rBody);
                using (var oBorder = new Pen(ThemeFormat.BorderColor)) g.DrawRectangle(oBorder, rBody);
            }

            if (rHeader.Width > 0)
            {
                using (var oHeader = new LinearGradientBrush(rHeader, ThemeFormat.LeftHeaderColor, ThemeFormat.RightHeaderColor, LinearGradientMode.Horizontal))
                {
                    g.FillRectangle(oHeader, rHeader);
                }
            }

            int iTextLeft = 8;
            if (moIcon != null)
            {
                int iSize = Math.Min(32, rHeader.Height - 4);
                g.DrawIcon(moIcon, new Rectangle(4, (rHeader.Height - iSize) / 2, iSize, iSize));
                iTextLeft = iSize + 10;
            }

            int iChevron = 18;
            var rText = new Rectangle(iTextLeft, 0, Math.Max(0, Width - iTextLeft - iChevron - 8), rHeader.Height);
            TextRenderer.DrawText(g, msHeaderText, ThemeFormat.HeaderFont, rText,
                mbHeaderHot ? ThemeFormat.HeaderTextHighlightColor : ThemeFormat.HeaderTextColor,
                TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);

            var rChevron = new Rectangle(Width - iChevron - 6, (rHeader.Height - iChevron) / 2, iChevron, iChevron);
            Bitmap oImage = mbExpanded
                ? (mbHeaderHot ? ThemeFormat.ChevronUpHighlight : ThemeFormat.ChevronUp)
                : (mbHeaderHot ? ThemeFormat.ChevronDownHighlight : ThemeFormat.ChevronDown);
            if (oImage != null)
            {
                g.DrawImage(oImage, rChevron);
            }
            else
            {
                using (var oPen = new Pen(mbHeaderHot ? ThemeFormat.HeaderTextHighlightColor : ThemeFormat.HeaderTextColor, 2f))
                {
                    int cx = rChevron.Left + iChevron / 2, cy = rChevron.Top + iChevron / 2, d = mbExpanded ? -1 : 1;
                    g.DrawLines(oPen, new[] { new Point(cx - 4, cy - 2 * d), new Point(cx, cy + 2 * d), new Point(cx + 4, cy - 2 * d) });
                }
            }
        }
    }
}
