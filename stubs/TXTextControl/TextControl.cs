// Stands in for TX Text Control (TXTextControl.TextControl): a rich-text editor over the WinForms RichTextBox that loads RTF and saves RTF or PDF.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace TXTextControl
{
    public enum StreamType
    {
        RichTextFormat,
        AdobePDF
    }

    public enum StringStreamType
    {
        RichTextFormat
    }

    /// <summary>ReadOnly (2) lets the text be read and selected but not changed.</summary>
    public enum EditMode
    {
        Edit = 0,
        ReadOnly = 2
    }

    /// <summary>PageView wraps the text at the page width inside the margins; SimpleControl (3) at the control's width.</summary>
    public enum ViewMode
    {
        PageView = 0,
        SimpleControl = 3
    }

    public enum HorizontalAlignment
    {
        Left = 0,
        Right = 1,
        Center = 2
    }

    public enum ListType
    {
        None,
        Bulleted
    }

    /// <summary>Page margins in hundredths of an inch.</summary>
    public class PageMargins
    {
        private readonly TextControl moOwner;
        private int miLeft = 100, miRight = 100, miTop = 100, miBottom = 100;

        internal PageMargins(TextControl oOwner)
        {
            moOwner = oOwner;
        }

        public int Left { get { return miLeft; } set { miLeft = value; moOwner.ApplyViewMode(); } }
        public int Right { get { return miRight; } set { miRight = value; moOwner.ApplyViewMode(); } }
        public int Top { get { return miTop; } set { miTop = value; } }
        public int Bottom { get { return miBottom; } set { miBottom = value; } }
    }

    public class TextControl : RichTextBox
    {
        private EditMode meEditMode = EditMode.Edit;
        private ViewMode meViewMode = ViewMode.SimpleControl;

        public TextControl()
        {
            PageMargins = new PageMargins(this);
            Selection = new Selection(this);
            ParagraphFormat = new ParagraphFormat(this);
            Tables = new TableCollection(this);
        }

        /// <summary>The current selection, or the caret when nothing is selected.</summary>
        public Selection Selection { get; private set; }

        /// <summary>The format of the paragraphs the selection touches.</summary>
        public ParagraphFormat ParagraphFormat { get; private set; }

        public TableCollection Tables { get; private set; }

        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        public PageMargins PageMargins { get; private set; }

        /// <summary>A letter-size page (8.5 x 11 inches) in pixels.</summary>
        public Size PageSize
        {
            get { return new Size(816, 1056); }
        }

        public EditMode EditMode
        {
            get { return meEditMode; }
            set { meEditMode = value; ReadOnly = value == EditMode.ReadOnly; }
        }

        public ViewMode ViewMode
        {
            get { return meViewMode; }
            set { meViewMode = value; ApplyViewMode(); }
        }

        internal void ApplyViewMode()
        {
            RightMargin = meViewMode == ViewMode.PageView ? Math.Max(1, PageSize.Width - (PageMargins.Left + PageMargins.Right) * 96 / 100) : 0;
        }

        /// <summary>Writes the whole text to a file: as RTF, or as a PDF page by page.</summary>
        public void Save(string fileName, StreamType streamType)
        {
            if (streamType == StreamType.RichTextFormat)
            {
                File.WriteAllText(fileName, Rtf);
                return;
            }
            const float fPoints = 72f / 100f;
            using (var oStream = new FileStream(fileName, FileMode.Create))
            {
                var oDocument = new iTextSharp.text.Document(iTextSharp.text.PageSize.Letter, PageMargins.Left * fPoints, PageMargins.Right * fPoints, PageMargins.Top * fPoints, PageMargins.Bottom * fPoints);
                iTextSharp.text.pdf.PdfWriter.GetInstance(oDocument, oStream);
                oDocument.Open();
                var oFont = iTextSharp.text.FontFactory.GetFont(iTextSharp.text.FontFactory.HELVETICA, Font.SizeInPoints);
                foreach (string sLine in Text.Replace("\r\n", "\n").Split('\n'))
                {
                    oDocument.Add(new iTextSharp.text.Paragraph(sLine.Length == 0 ? " " : sLine, oFont));
                }
                oDocument.Close();
            }
        }
    }

    public class Selection
    {
        private readonly TextControl moText;

        internal Selection(TextControl oText)
        {
            moText = oText;
            ParagraphFormat = new ParagraphFormat(oText);
            ListFormat = new ListFormat(oText);
        }

        public ParagraphFormat ParagraphFormat { get; private set; }
        public ListFormat ListFormat { get; private set; }

        public int Start
        {
            get { return moText.SelectionStart; }
            set { moText.SelectionStart = value; }
        }

        public int Length
        {
            get { return moText.SelectionLength; }
            set { moText.SelectionLength = value; }
        }

        /// <summary>The selected text; setting it replaces the selection with text in the selection's format.</summary>
        public string Text
        {
            get { return moText.SelectedText; }
            set { moText.SelectedText = value; }
        }

        public Color ForeColor
        {
            get { return moText.SelectionColor; }
            set { moText.SelectionColor = value; }
        }

        /// <summary>The selection's font; Mono's RichTextBox has none for a caret at the end of the text, which then takes the control's font.</summary>
        private Font CurrentFont
        {
            get
            {
                try { return moText.SelectionFont ?? moText.Font; }
                catch (NullReferenceException) { return moText.Font; }
            }
        }

        public bool Bold
        {
            get { return CurrentFont.Bold; }
            set { moText.SelectionFont = new Font(CurrentFont, value ? CurrentFont.Style | FontStyle.Bold : CurrentFont.Style & ~FontStyle.Bold); }
        }

        public string FontName
        {
            get { return CurrentFont.Name; }
            set { moText.SelectionFont = new Font(value, CurrentFont.SizeInPoints, CurrentFont.Style); }
        }

        /// <summary>The font size in twips (twentieths of a point), e.g. 200 for 10 pt.</summary>
        public int FontSize
        {
            get { return (int)Math.Round(CurrentFont.SizeInPoints * 20); }
            set { moText.SelectionFont = new Font(CurrentFont.FontFamily, value / 20f, CurrentFont.Style); }
        }

        /// <summary>Puts a rich-text file in place of the selection.</summary>
        public void Load(string fileName, StreamType streamType)
        {
            Load(File.ReadAllText(fileName), StringStreamType.RichTextFormat);
        }

        /// <summary>Puts rich text given as a string in place of the selection; text that is not RTF goes in as it stands.</summary>
        public void Load(string text, StringStreamType streamType)
        {
            if (text.TrimStart().StartsWith(@"{\rtf", StringComparison.Ordinal)) moText.SelectedRtf = text;
            else moText.SelectedText = text;
        }
    }

    public class ParagraphFormat
    {
        private readonly TextControl moText;
        private int miLineSpacing = 100;

        internal ParagraphFormat(TextControl oText)
        {
            moText = oText;
        }

        public HorizontalAlignment Alignment
        {
            get { return (HorizontalAlignment)moText.SelectionAlignment; }
            set { moText.SelectionAlignment = (System.Windows.Forms.HorizontalAlignment)value; }
        }

        /// <summary>Line spacing in percent of single spacing. It is kept; the RichTextBox shows single spacing.</summary>
        public int LineSpacing
        {
            get { return miLineSpacing; }
            set { miLineSpacing = value; }
        }
    }

    public class ListFormat
    {
        private readonly TextControl moText;

        internal ListFormat(TextControl oText)
        {
            moText = oText;
        }

        public ListType Type
        {
            get { return moText.SelectionBullet ? ListType.Bulleted : ListType.None; }
            set { moText.SelectionBullet = value == ListType.Bulleted; }
        }
    }
}
