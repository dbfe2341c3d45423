/*
 * Checks the metadata editor control on a shown host form. Each test writes an XML file, an XSLT
 * and a field mask into its own temporary folder and hands their paths to the control. It then
 * reads or drives the control's private labels, text boxes, tabs and dialog handlers by
 * reflection. The assertions cover how the mask becomes captioned fields, and how edits reach the
 * source tab, the stylesheet file and the saved XML. They also cover the preview page, captions
 * and right-to-left layout, and a failed image store that leaves things as they were.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using MetaDataEditor;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MetaDataEditor.Tests
{
    public class MetaDataEditorTests
    {
        /// <summary>
        /// Root Indicator with one Name and two Para elements, so the 1/n mask entry has two values
        /// to spread over fields.
        /// </summary>
        const string Xml = "<Indicator><Name>Births</Name><Para>One</Para><Para>Two</Para></Indicator>";
        /// <summary>
        /// Two mask entries, each with an English and a French caption: Name at position 1/1 yields
        /// one field, while Paragraphs at 1/n yields one field per matching Para element.
        /// </summary>
        const string Mask = "<Mask>"
            + "<Field><Caption lang=\"en\">Name</Caption><Caption lang=\"fr\">Nom</Caption><Path>Indicator/Name</Path><Position>1/1</Position><Type>Element</Type></Field>"
            + "<Field><Caption lang=\"en\">Paragraphs</Caption><Caption lang=\"fr\">Paragraphes</Caption><Path>Indicator/Para</Path><Position>1/n</Position><Type>Element</Type></Field>"
            + "</Mask>";
        /// <summary>
        /// Puts the indicator name in a paragraph; the XSLT test swaps its p tags or its Name path
        /// and looks for that change in the written file.
        /// </summary>
        const string Xslt = "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\"><xsl:template match=\"/\"><p><xsl:value-of select=\"Indicator/Name\"/></p></xsl:template></xsl:stylesheet>";

        /// <summary>
        /// xUnit builds a new instance for every test, so each test gets its own random folder; it
        /// is created only when Write first runs and is never removed.
        /// </summary>
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

        string Write(string name, string text)
        {
            // Creating an existing folder is harmless, so Write can be called any number of times;
            // a second Open in one test overwrites md.xml, md.xsl and IndMask.xml in place.
            Directory.CreateDirectory(folder);
            string file = Path.Combine(folder, name);
            File.WriteAllText(file, text);
            return file;
        }

        static T Get<T>(object o, string name)
        {
            // A misspelt field name makes GetField return null, so the test fails with a
            // NullReferenceException rather than an assertion message.
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        static void Call(object o, string name, params object[] args)
        {
            // Used to run private event handlers directly, passing the sender and event args
            // exactly as given.
            o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);
        }

        // As 003's frmMDO_Edit does: the editor on a form, then the files and the mask.
        uctMetaDataEditor Open(string language, string xml = Xml, string mask = Mask)
        {
            uctMetaDataEditor ed = new uctMetaDataEditor();
            ed.Dock = DockStyle.Fill;
            Form host = new Form();
            host.Size = new System.Drawing.Size(800, 600);
            host.Controls.Add(ed);
            // Shown before any path is set, so the control and its children already have window
            // handles when the properties below take effect.
            host.Show();
            // The language picks which Caption of each mask entry becomes a field label; passing
            // fr gives Nom and Paragraphes.
            ed.di_prp_Language = language;
            ed.di_prp_XMLFile = Write("md.xml", xml);
            ed.di_prp_XSLTFile = Write("md.xsl", Xslt);
            ed.di_prp_Mask = Write("IndMask.xml", mask);
            return ed;
        }

        static RichTextBox[] Fields(uctMetaDataEditor ed)
        {
            // One RichTextBox per value; slots past the last value stay null.
            return Get<RichTextBox[]>(ed, "rtbDataValue");
        }

        static string Saved(string file, string xpath)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(file);
            return doc.SelectSingleNode(xpath).InnerText;
        }

        [Fact]
        public void MaskBuildsOneCaptionedFieldPerEntryFilledFromTheXml()
        {
            uctMetaDataEditor ed = Open("fr");
            Label[] labels = Get<Label[]>(ed, "lblDataName");

            Assert.Equal("Nom", labels[0].Text);
            Assert.Equal("Paragraphes", labels[1].Text);
            // Worked example: Name fills slot 0 and the two Para values fill slots 1 and 2, so
            // slot 3 is the first empty one.
            Assert.Equal("Births", Fields(ed)[0].Text);
            Assert.Equal("One", Fields(ed)[1].Text);
            Assert.Equal("Two", Fields(ed)[2].Text);
            Assert.Null(Fields(ed)[3]);
        }

        [Fact]
        public void SourceTabShowsTheXmlWithTheFormEditsInThe002Editor()
        {
            uctMetaDataEditor ed = Open("en");
            Fields(ed)[0].Text = "Deaths";
            // Tab 1 is the source view; switching to it must carry the unsaved field edit into the
            // embedded XML editor, which points at the same file.
            Get<TabControl>(ed, "tabMetaData").SelectedIndex = 1;

            XML_Editor.uctXMLEditor source = Get<XML_Editor.uctXMLEditor>(ed, "uctXMLEditor1");
            Assert.Equal(ed.di_prp_XMLFile, source.di_prp_XMLFileName);
            Assert.Contains("<Name>Deaths</Name>", Get<RichTextBox>(source, "rtbSource").Text);
        }

        [Fact]
        public void XsltIsEditedAndWrittenBackOnTabChangeAndToTheBrowsedFile()
        {
            uctMetaDataEditor ed = Open("en");
            RichTextBox rtbXSLT = Get<RichTextBox>(ed, "rtbXSLT");
            Assert.Equal(Xslt, rtbXSLT.Text);

            rtbXSLT.Text = Xslt.Replace("<p>", "<h1>").Replace("</p>", "</h1>");
            // Leaving the stylesheet tab for tab 2 writes the edited text back to md.xsl with no
            // call to di_met_Save.
            Get<TabControl>(ed, "tabMetaData").SelectedIndex = 2;
            Assert.Contains("<h1>", File.ReadAllText(ed.di_prp_XSLTFile));

            string other = Write("other.xsl", Xslt);
            Get<OpenFileDialog>(ed, "openFileDialog1").FileName = other;
            // Calling the FileOk handler with a null sender runs the browse step without showing
            // the dialog; the chosen path appears in txtPath and becomes the file di_met_Save
            // writes.
            Call(ed, "openFileDialog1_FileOk", null, new System.ComponentModel.CancelEventArgs());
            Assert.Equal(other, Get<TextBox>(ed, "txtPath").Text);
            rtbXSLT.Text = Xslt.Replace("Name", "Para");
            ed.di_met_Save();
            Assert.Contains("Indicator/Para", File.ReadAllText(other));
        }

        [Fact]
        public void PreviewWritesTheTransformPageBesideTheXml()
        {
            uctMetaDataEditor ed = Open("en");
            Get<TabControl>(ed, "tabMetaData").SelectedIndex = 3;

            // The page is named from the XML file's base name plus _temp.htm, so md.xml gives
            // md_temp.htm beside it, and it loads both files by their full paths.
            string page = File.ReadAllText(Path.Combine(folder, "md_temp.htm"));
            Assert.Contains("xml.load('" + ed.di_prp_XMLFile + "')", page);
            Assert.Contains("xsl.load('" + ed.di_prp_XSLTFile + "')", page);
            Assert.Contains("document.write(xml.transformNode(xsl))", page);
        }

        [Fact] // The blob goes into MS Access, which is not here: the insert fails and nothing is changed
        public void ImageThatCannotBeStoredLeavesTheFieldAndTheNidsAsTheyWere()
        {
            uctMetaDataEditor ed = Open("en");
            string gif = Path.Combine(folder, "pic.gif");
            // A 4 by 4 bitmap saved as GIF is enough to reach the image step.
            new System.Drawing.Bitmap(4, 4).Save(gif, System.Drawing.Imaging.ImageFormat.Gif);
            Get<OpenFileDialog>(ed, "openImageFileDialog").FileName = gif;

            Call(ed, "openImageFileDialog_FileOk", null, new System.ComponentModel.CancelEventArgs());

            // Unchanged field text, an empty nid list and no 0.gif together show that the failed
            // insert changed nothing.
            Assert.Equal("Births", Fields(ed)[0].Text);
            Assert.Equal("", ed.di_prp_ImageNids);
            Assert.False(File.Exists(Path.Combine(folder, "0.gif")));
        }

        [Fact]
        public void PlusIconOpensTheLargeEditorAndItsTextComesBackToTheField()
        {
            uctMetaDataEditor ed = Open("en");
            // This caption must reach the OK button of the larger editor.
            ed.di_prp_CaptionOk = "Valider";
            string seenLabel = null;
            // The click below does not return until frmBrowse closes, so a WinForms timer, which
            // still ticks inside that dialog's message loop, fills and confirms it.
            Timer timer = new Timer();
            timer.Interval = 200;
            timer.Tick += delegate
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f is frmBrowse)
                    {
                        // Stopped first so that a later tick cannot act on the dialog a second
                        // time.
                        timer.Stop();
                        // The dialog's caption is the English caption of the first mask entry.
                        seenLabel = f.Controls["lblCaption"].Text;
                        f.Controls["rtbContent"].Text = "Births and deaths";
                        Assert.Equal("Valider", ((Button)f.Controls["pnlButtons"].Controls["btnOk"]).Text);
                        ((Button)f.Controls["pnlButtons"].Controls["btnOk"]).PerformClick();
                        return;
                    }
                }
            };
            timer.Start();

            Call(ed, "picBox_Click", Get<PictureBox[]>(ed, "picBox")[0], EventArgs.Empty);

            Assert.Equal("Name", seenLabel);
            Assert.Equal("Births and deaths", Fields(ed)[0].Text);
        }

        [Fact]
        public void SaveWritesTheFormValuesIntoTheXmlEscaped()
        {
            uctMetaDataEditor ed = Open("en");
            // Ampersand and angle brackets must be saved as escaped text, read back as a single
            // text node and left as typed in the field.
            Fields(ed)[2].Text = "Two & <three>";

            ed.di_met_Save();

            XmlDocument doc = new XmlDocument();
            doc.Load(ed.di_prp_XMLFile);
            Assert.Equal("Two & <three>", doc.SelectNodes("/Indicator/Para")[1].InnerText);
            Assert.Equal("Two & <three>", Fields(ed)[2].Text);

            // A repeated attribute keeps the typed text through two saves.
            ed = Open("en", "<Indicator><Para lang=\"a\">One</Para></Indicator>",
                "<Mask><Field><Caption lang=\"en\">Language</Caption><Path>Indicator/Para/lang</Path><Position>1/n/1</Position><Type>Attribute</Type></Field></Mask>");
            // An attribute at position 1/n/1; the second save checks that already written text is
            // not escaped again, which would turn a & b into a &amp; b.
            Fields(ed)[0].Text = "a & b";
            ed.di_met_Save();
            ed.di_met_Save();

            doc.Load(ed.di_prp_XMLFile);
            Assert.Equal("a & b", doc.SelectSingleNode("/Indicator/Para/@lang").Value);
        }

        [Fact]
        public void CaptionsNameTheTabsAndReachThe002EditorAndRtlMirrors()
        {
            uctMetaDataEditor ed = Open("en");
            ed.di_prp_CaptionForm = "Formulaire";
            ed.di_prp_CaptionSource = "Source XML";
            ed.di_prp_CaptionXSLT = "Feuille";
            ed.di_prp_CaptionPreview = "Apercu";
            // Names no tab of this control; it is only passed on to the embedded editor.
            ed.di_prp_CaptionGrid = "Grille";
            ed.di_prp_RTL = true;

            TabControl tabs = Get<TabControl>(ed, "tabMetaData");
            Assert.Equal(new[] { "Formulaire", "Source XML", "Feuille", "Apercu" },
                new[] { tabs.TabPages[0].Text, tabs.TabPages[1].Text, tabs.TabPages[2].Text, tabs.TabPages[3].Text });
            XML_Editor.uctXMLEditor source = Get<XML_Editor.uctXMLEditor>(ed, "uctXMLEditor1");
            Assert.Equal("Grille", source.di_prp_CaptionGrid);
            Assert.Equal("Formulaire", source.di_prp_CaptionForm);
            // Right-to-left mirrors this control's tab control and data panel, and sets
            // RightToLeft on the embedded editor's data tabs.
            Assert.True(((Xml_Editor.RTLTabControl)tabs).Mirrored);
            Assert.True(Get<Xml_Editor.RTLPanel>(ed, "pnlData").Mirrored);
            Assert.Equal(RightToLeft.Yes, Get<TabControl>(source, "tabData").RightToLeft);
        }

        [Fact] // MS Access is not here: with no Access connection the insert reports failure
        public void InsertImageReturnsZeroWhenTheBlobCannotBeStored()
        {
            Directory.CreateDirectory(folder);
            string gif = Path.Combine(folder, "pic.gif");
            new System.Drawing.Bitmap(4, 4).Save(gif, System.Drawing.Imaging.ImageFormat.Gif);

            // A failed store gives 0, whether the image file exists or the path is empty.
            Assert.Equal(0, uctMetaDataEditor.InsertImage(gif));
            Assert.Equal(0, uctMetaDataEditor.InsertImage(""));
        }
    }
}
