/*
 * Checks the XML editor control through a shown host form. Each test writes a temporary XML file
 * and loads it by path. It then selects tree nodes, types into the grid, the form fields or the
 * attribute fields, and reaches those private controls by reflection. After di_met_Save, or after
 * moving to the next record, it reloads the file to confirm what was written. Other tests cover
 * how the source pane follows the tree selection, and how clearing, captions and right-to-left
 * mirroring act on the controls.
 */
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Xunit;
using XML_Editor;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace XmlEditor.Tests
{
    public class XmlEditorTests
    {
        /// <summary>
        /// Two book elements with id attributes, each holding a title and a year, so the root's
        /// grid has two rows and each book has one attribute.
        /// </summary>
        const string Books = "<catalog><book id=\"b1\"><title>Alpha</title><year>2001</year></book><book id=\"b2\"><title>Beta</title><year>2002</year></book></catalog>";

        static string TempXml(string xml)
        {
            // A random name under the temp folder; the files are never deleted.
            string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".xml");
            File.WriteAllText(file, xml);
            return file;
        }

        static T Get<T>(object o, string name)
        {
            // A misspelt field name makes GetField return null and the test end in a
            // NullReferenceException.
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        static uctXMLEditor Open(string file)
        {
            uctXMLEditor ed = new uctXMLEditor();
            ed.Dock = DockStyle.Fill;
            Form host = new Form();
            host.Controls.Add(ed);
            // Shown before the file is set, so the tree and panels have window handles when the
            // file loads.
            host.Show();
            ed.di_prp_XMLFileName = file;
            return ed;
        }

        // Expands the tree (the editor loads elements only after an expand) and selects a node.
        static void Select(uctXMLEditor ed, TreeNode node)
        {
            TreeView tv = Get<TreeView>(ed, "tvwXmlTree");
            // Only the root is expanded; deeper nodes are chosen from its children or after they
            // have been filled.
            tv.Nodes[0].Expand();
            tv.SelectedNode = node;
        }

        [Fact]
        public void FileIsShownAsTreeAndReadOnlySource()
        {
            string file = TempXml(Books);
            uctXMLEditor ed = Open(file);
            TreeView tv = Get<TreeView>(ed, "tvwXmlTree");
            RichTextBox src = Get<RichTextBox>(ed, "rtbSource");

            Assert.Equal("catalog", tv.Nodes[0].Text);
            Assert.Equal(2, tv.Nodes[0].Nodes.Count);
            // Four levels down: catalog, book, title, then the text node Alpha.
            Assert.Equal("Alpha", tv.Nodes[0].Nodes[0].Nodes[0].Nodes[0].Text);
            Assert.Equal(3, tv.ImageList.Images.Count);
            // A book, which has element children, uses image 0; a title, which holds only text,
            // uses image 1.
            Assert.Equal(0, tv.Nodes[0].Nodes[0].ImageIndex);
            Assert.Equal(1, tv.Nodes[0].Nodes[0].Nodes[0].ImageIndex);
            // The source pane shows the file text exactly as written, with no reformatting.
            Assert.Equal(Books, src.Text);
            Assert.True(src.ReadOnly);
        }

        [Fact]
        public void SelectedNodeIsHighlightedInSource()
        {
            uctXMLEditor ed = Open(TempXml(Books));
            TreeView tv = Get<TreeView>(ed, "tvwXmlTree");
            RichTextBox src = Get<RichTextBox>(ed, "rtbSource");

            Select(ed, tv.Nodes[0].Nodes[1]);

            // Selecting the second book moves the caret to the start of its start tag, the offset
            // of <book id="b2" within the file text.
            Assert.Equal(Books.IndexOf("<book id=\"b2\""), src.SelectionStart);
        }

        [Fact]
        public void GridEditOfRepeatedChildrenIsSavedToFile()
        {
            string file = TempXml(Books);
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0]);
            DataGridView grid = Get<DataGridView>(ed, "dgXmlData");
            // Tab 1 of tabControl1 is the grid: one row per repeated book, one column per child
            // element name.
            Get<TabControl>(ed, "tabControl1").SelectedIndex = 1;

            Assert.Equal(2, grid.Rows.Count);
            Assert.Equal("Beta", grid.Rows[1].Cells["title"].Value);
            // Row 1 is the second book, so the save must change book[2]/title.
            grid.Rows[1].Cells["title"].Value = "Gamma";
            ed.di_met_Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            Assert.Equal("Gamma", saved.SelectSingleNode("/catalog/book[2]/title").InnerText);
        }

        [Fact]
        public void RepeatedNamesInADefaultNamespaceKeepTheirOwnValues()
        {
            string file = TempXml("<list xmlns=\"urn:list\"><person><phone>111</phone><phone>222</phone></person></list>");
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0]);
            // Saving with no edits must write back each phone in a default namespace with its own
            // value and in its order.
            ed.di_met_Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            Assert.Equal("111", saved.DocumentElement.FirstChild.ChildNodes[0].InnerText);
            Assert.Equal("222", saved.DocumentElement.FirstChild.ChildNodes[1].InnerText);
        }

        [Fact]
        public void TextWithAnAmpersandForAnEmptyChildIsStoredAsText()
        {
            string file = TempXml("<catalog><note /><title>Alpha</title></catalog>");
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0]);
            DataGridView grid = Get<DataGridView>(ed, "dgXmlData");
            Get<TabControl>(ed, "tabControl1").SelectedIndex = 1;

            // For a root whose children hold only text, the grid has a Text column with one row
            // per child: row 0 is note and row 1 is title.
            grid.Rows[0].Cells["Text"].Value = "Tom & Jerry";
            grid.Rows[1].Cells["Text"].Value = "Beta";
            ed.di_met_Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            // The ampersand is escaped on write and reads back as plain text.
            Assert.Equal("Tom & Jerry", saved.SelectSingleNode("/catalog/note").InnerText);
            Assert.Equal("Beta", saved.SelectSingleNode("/catalog/title").InnerText);
        }

        [Fact]
        public void ValueTypedForAnEmptyGrandchildIsSaved()
        {
            string file = TempXml("<catalog><book><title /><year>2001</year></book></catalog>");
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0]);
            DataGridView grid = Get<DataGridView>(ed, "dgXmlData");
            Get<TabControl>(ed, "tabControl1").SelectedIndex = 1;

            // An empty title still gets a column, and a value typed into it must reach the file.
            grid.Rows[0].Cells["title"].Value = "Alpha";
            ed.di_met_Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            Assert.Equal("Alpha", saved.SelectSingleNode("/catalog/book/title").InnerText);
        }

        [Fact]
        public void FormRecordIsSavedWhenMovingToTheNext()
        {
            string file = TempXml(Books);
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0]);
            Panel pnlData = Get<Panel>(ed, "pnlData");
            // The form tab shows the current record's first field in txtDataValue0; for the root
            // that is the first book's title.
            TextBox title = (TextBox)pnlData.Controls["txtDataValue0"];
            Assert.Equal("Alpha", title.Text);

            title.Text = "Omega";
            // Moving to the next record saves the edited one to the file before any explicit save
            // and fills the fields with the second book.
            Get<Button>(ed, "btnNext").PerformClick();

            Assert.Equal("Beta", ((TextBox)pnlData.Controls["txtDataValue0"]).Text);
            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            Assert.Equal("Omega", saved.SelectSingleNode("/catalog/book[1]/title").InnerText);
        }

        [Fact]
        public void TextTypedForAnEmptyElementIsSaved()
        {
            string file = TempXml("<catalog><note /></catalog>");
            uctXMLEditor ed = Open(file);
            // The empty note element itself is selected, so its own text is the first field.
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0].Nodes[0]);
            Panel pnlData = Get<Panel>(ed, "pnlData");

            pnlData.Controls["txtDataValue0"].Text = "Hello";
            ed.di_met_Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            Assert.Equal("Hello", saved.SelectSingleNode("/catalog/note").InnerText);
        }

        [Fact]
        public void ChildOfTheSelectedElementCanBeSelected()
        {
            uctXMLEditor ed = Open(TempXml(Books));
            TreeView tv = Get<TreeView>(ed, "tvwXmlTree");
            Select(ed, tv.Nodes[0].Nodes[1]);

            tv.SelectedNode = tv.Nodes[0].Nodes[1].Nodes[0];
            // Lets pending messages run, so that any later change of selection would show before
            // the check.
            Application.DoEvents();

            Assert.Same(tv.Nodes[0].Nodes[1].Nodes[0], tv.SelectedNode);
            // The data panel shows the selected title's text, not the second book's first field as
            // it did before.
            Assert.Equal("Beta", Get<Panel>(ed, "pnlData").Controls["txtDataValue0"].Text);
        }

        [Fact]
        public void FirstVisibleNodeOfAScrolledTreeIsEditedItself()
        {
            // Sixty books, enough for the tree to scroll; book i has title Ti.
            string file = TempXml("<catalog>" + string.Concat(Enumerable.Range(1, 60).Select(i => "<book><title>T" + i + "</title></book>")) + "</catalog>");
            uctXMLEditor ed = Open(file);
            TreeView tv = Get<TreeView>(ed, "tvwXmlTree");
            tv.Nodes[0].Expand();
            tv.TopNode = tv.Nodes[0].Nodes[30];
            // Confirms the tree has scrolled before the selection.
            Assert.Same(tv.Nodes[0].Nodes[30], tv.TopNode);

            tv.SelectedNode = tv.Nodes[0].Nodes[30];

            // Index 30 is the 31st book, so its own title T31 must be shown rather than another
            // node's.
            Assert.Equal("T31", Get<Panel>(ed, "pnlData").Controls["txtDataValue0"].Text);
        }

        [Fact]
        public void AttributeEditIsSavedToFile()
        {
            string file = TempXml(Books);
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0].Nodes[1]);
            // Tab 1 of tabData lists the selected element's attributes, one label and text box
            // pair per attribute.
            Get<TabControl>(ed, "tabData").SelectedIndex = 1;
            Panel pnlAttributes = Get<Panel>(ed, "pnlAttributes");

            Assert.Equal("id", pnlAttributes.Controls["lblAttributeName0"].Text);
            pnlAttributes.Controls["txtAttributeValue0"].Text = "b9";
            ed.di_met_Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(file);
            Assert.Equal("b9", saved.SelectSingleNode("/catalog/book[2]/@id").Value);
        }

        [Fact]
        public void ClearAllEmptiesTheViewsAndSaveThenWritesNothing()
        {
            string file = TempXml(Books);
            uctXMLEditor ed = Open(file);
            Select(ed, Get<TreeView>(ed, "tvwXmlTree").Nodes[0]);
            Panel pnlData = Get<Panel>(ed, "pnlData");
            pnlData.Controls["txtDataValue0"].Text = "Omega";

            // Clearing after an edit must drop the typed text, so the following save leaves the
            // file byte for byte as first written.
            ed.di_prp_ClearAll();
            ed.di_met_Save();

            Assert.Empty(pnlData.Controls);
            // The grid is hidden rather than emptied.
            Assert.False(Get<DataGridView>(ed, "dgXmlData").Visible);
            Assert.Equal(Books, File.ReadAllText(file));
        }

        [Fact]
        public void CaptionsNameTheTabsAndRtlMirrorsThem()
        {
            // No host form or file is needed; captions and RTL act on a bare control.
            uctXMLEditor ed = new uctXMLEditor();
            ed.di_prp_CaptionForm = "Formulaire";
            ed.di_prp_CaptionGrid = "Grille";
            ed.di_prp_CaptionData = "Donnees";
            ed.di_prp_CaptionAttribute = "Attributs";
            ed.di_prp_CaptionSource = "Source XML";
            ed.di_prp_RTL = true;

            TabControl tabControl1 = Get<TabControl>(ed, "tabControl1");
            Assert.Equal("Formulaire", tabControl1.TabPages[0].Text);
            Assert.Equal("Grille", tabControl1.TabPages[1].Text);
            Assert.Equal("Donnees", Get<TabControl>(ed, "tabData").TabPages[0].Text);
            Assert.Equal("Attributs", Get<TabControl>(ed, "tabData").TabPages[1].Text);
            Assert.Equal("Source XML", Get<TabControl>(ed, "tabSource").TabPages[0].Text);
            Assert.True(((Xml_Editor.RTLTabControl)tabControl1).Mirrored);
            Assert.True(Get<Xml_Editor.RTLTreeView>(ed, "tvwXmlTree").Mirrored);
            // Besides mirroring, the main tab control gets RightToLeft.Yes.
            Assert.Equal(RightToLeft.Yes, tabControl1.RightToLeft);
        }

        [Fact]
        public void MirroredControlsAskForRightToLeftLayout()
        {
            // The Win32 extended window style that requests a mirrored, right-to-left layout.
            const int WS_EX_LAYOUTRTL = 0x00400000;
            // CreateParams is protected, so it is read by reflection; each read rebuilds the style
            // from the control's current state.
            PropertyInfo cp = typeof(Control).GetProperty("CreateParams", BindingFlags.NonPublic | BindingFlags.Instance);
            Control[] controls = { new Xml_Editor.RTLPanel(), new Xml_Editor.RTLTabControl(), new Xml_Editor.RTLSplitter(), new Xml_Editor.RTLTreeView() };
            foreach (Control c in controls)
            {
                Assert.Equal(0, ((CreateParams)cp.GetValue(c)).ExStyle & WS_EX_LAYOUTRTL);
                // Set by name because the four control types each declare their own Mirrored
                // property.
                c.GetType().GetProperty("Mirrored").SetValue(c, true);
                // The bit must be absent by default and present once Mirrored is true.
                Assert.Equal(WS_EX_LAYOUTRTL, ((CreateParams)cp.GetValue(c)).ExStyle & WS_EX_LAYOUTRTL);
            }
        }
    }
}
