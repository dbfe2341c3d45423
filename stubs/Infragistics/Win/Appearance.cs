// Stands in for Infragistics NetAdvantage: Appearance and FontData, stored and applied by the grid when it paints.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    public class Appearance
    {
        private Color backColor = Color.Empty, backColor2 = Color.Empty, foreColor = Color.Empty, borderColor = Color.Empty;
        private HAlign textHAlign;
        private VAlign textVAlign;
        private object image;
        private readonly FontData fontData;

        public Appearance() { fontData = new FontData(this); }

        internal event EventHandler Changed;
        internal void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }

        public Color BackColor { get => backColor; set { backColor = value; OnChanged(); } }
        public Color BackColor2 { get => backColor2; set { backColor2 = value; OnChanged(); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; OnChanged(); } }
        public Color BorderColor { get => borderColor; set { borderColor = value; OnChanged(); } }
        /// <summary>
        /// This setter, like those of BackGradientAlignment, TextTrimming and ImageHAlign, raises
        /// no Changed event in this stub, whereas Infragistics' Appearance reports a change when
        /// any of its properties is set.
        /// </summary>
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public HAlign TextHAlign { get => textHAlign; set { textHAlign = value; OnChanged(); } }
        public VAlign TextVAlign { get => textVAlign; set { textVAlign = value; OnChanged(); } }
        public TextTrimming TextTrimming { get; set; }
        public object Image { get => image; set { image = value; OnChanged(); } }
        public HAlign ImageHAlign { get; set; }
        public FontData FontData => fontData;

        // Font of the given base font with this appearance's FontData applied; null when nothing is set.
        internal Font MakeFont(Font baseFont)
        {
            if (fontData.Bold == DefaultableBoolean.Default && fontData.Italic == DefaultableBoolean.Default
                && fontData.Underline == DefaultableBoolean.Default)
                return null;
            FontStyle style = baseFont.Style;
            style = Apply(style, FontStyle.Bold, fontData.Bold);
            style = Apply(style, FontStyle.Italic, fontData.Italic);
            style = Apply(style, FontStyle.Underline, fontData.Underline);
            return new Font(baseFont, style);
        }

        private static FontStyle Apply(FontStyle style, FontStyle flag, DefaultableBoolean value)
        {
            if (value == DefaultableBoolean.True) return style | flag;
            if (value == DefaultableBoolean.False) return style & ~flag;
            return style;
        }
    }

    public class FontData
    {
        private readonly Appearance owner;
        private DefaultableBoolean bold, italic, underline;

        internal FontData(Appearance owner) { this.owner = owner; }

        public DefaultableBoolean Bold { get => bold; set { bold = value; owner.OnChanged(); } }
        public DefaultableBoolean Italic { get => italic; set { italic = value; owner.OnChanged(); } }
        public DefaultableBoolean Underline { get => underline; set { underline = value; owner.OnChanged(); } }
    }
}
