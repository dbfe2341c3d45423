/*
 * Shows one XML file in several views and writes edits back to it: a tree of its nodes, a Data
 * pane (one form record at a time, or the same records as a grid), an Attributes pane, and the raw
 * text in a read-only source box. Setting the file name loads the document into dom, builds the
 * tree and reloads the source text. Selecting a tree node first saves the pane being left, then
 * finds the matching XmlNode by sibling indexes and rebuilds the attribute boxes, grid and form
 * from it. The grid is the hub of the Data pane: the form is filled from one grid row, and form
 * edits are copied into the grid before the grid is written into the XmlNode and the whole
 * document is saved to the file. After a save the edited tree branch and the source text are
 * rebuilt, and the node is highlighted again by counting equal names in tree order; record
 * position and that count are static, so every instance of the control shares them.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using Infragistics.Win.UltraWinGrid;
using Microsoft.Win32;

namespace XML_Editor
{
    public partial class uctXMLEditor : UserControl
    {
        #region Variables

        // Documents
        private XmlDocument dom = new XmlDocument();
        /// <summary>
        /// A second parse of the text shown in the source box; LoadTable walks it to the same
        /// position as dom and keeps the result in rtbxn, but edits and saves go through dom only.
        /// </summary>
        private XmlDocument rtbdom = new XmlDocument();

        // Nodes
        private TreeNode tSelectedNode = new TreeNode();

        // File Names
        private string xmlFile;
        private string xslFile;
        private string xsdFile;
        private string[] filename;

        // Control for focus
        private bool IsTextChanged;
        private bool IsEntered;
        /// <summary>
        /// Starts true, so selecting a node loads no data panes until some node has been expanded;
        /// rtbSource_TextChanged sets it back to true when the source box text changes while
        /// IsEntered is set.
        /// </summary>
        private bool IsCollapse = true;

        // Form Nodes
        private XmlNode xn;
        /// <summary>
        /// The node in rtbdom at the same index path as xn, set together with it by LoadTable.
        /// </summary>
        private XmlNode rtbxn;

        // Navigation
        private static int nodeLoc = 0;
        /// <summary>
        /// Static, so shared by every instance of the control. nodeLoc counts matching nodes met in
        /// tree order up to a stop node, and interrupt becomes -1 once that stop node is reached;
        /// SelectSource resets both to 0 after each use.
        /// </summary>
        private static int interrupt = 0;
        /// <summary>
        /// 1-based index of the grid row shown in the form; LoadTable resets it to 1 and the
        /// navigation buttons move it between 1 and total.
        /// </summary>
        private static int recordNumber = 1;

        // Righ to Left
        private RightToLeft RTL;
        private bool RTLval;

        // Attributes
        private Label[] lblAttributeName;
        /// <summary>
        /// Parallel to xn.Attributes: box i holds the value of attribute i, and SaveAttributes
        /// writes them back by that same index.
        /// </summary>
        private TextBox[] txtAttributeValue;

        // Data
        private Label[] lblDataName;
        /// <summary>
        /// Filled by LoadDataForm in creation order; the label at the same index carries the grid
        /// column name in its Tag, which SaveDataForm uses to copy each box back to its cell.
        /// </summary>
        private TextBox[] txtDataValue;
        /// <summary>
        /// Number of grid rows left after GetTotal removes empty ones, which is the number of form
        /// records.
        /// </summary>
        private int total;

        // Captions
        private string CapGrid = "";
        private string CapData = "";
        private string CapForm = "";
        private string CapSource = "";
        private string CapAttributes = "";
        private string CapTagName = "";
        private string CapText = "";

        //Tip
        ToolTip toolTip1 = new ToolTip();

        #endregion

        #region Public Properties

        /// <summary>
        /// Setting a non-null name clears the attribute and data panes and forgets xn before
        /// loading, so the grid and form stay empty until a tree node is selected; setting null
        /// only stores the value.
        /// </summary>
        public string di_prp_XMLFileName
        {
            set
            {
                xmlFile = value;

                if (xmlFile != null)
                {
                    try
                    {
                        // Controls are reached by name through their parents; an exception here is
                        // caught so the load below still goes ahead.
                        tabForm.Controls["pnlData"].Controls.Clear();
                        tabAttributes.Controls["panel1"].Controls["pnlAttributes"].Controls.Clear();
                        dgXmlData.Visible = false;
                        pnlNavigate.Visible = false;
                        xn = null;
                    }
                    catch (Exception ex)
                    {
                        ex.ToString();
                    }

                    // LoadXmlTree must run first because it loads dom from the file, and
                    // LoadDataGrid reads dom.DocumentElement. With xn null, LoadDataGrid and
                    // LoadDataForm only leave the grid and form empty.
                    LoadXmlTree(true);
                    LoadSource();
                    LoadDataGrid();
                    LoadDataForm();
                }
            }

            get
            {
                return xmlFile;
            }

        }

        public string di_prp_XSLFileName
        {
            set
            {
                xslFile = value;

            }
            get
            {
                return xslFile;
            }
        }

        public string di_prp_XSDFileName
        {
            set
            {
                xsdFile = value;

            }
            get
            {
                return xsdFile;
            }
        }

        /// <summary>
        /// Write-only: each navigation caption becomes the tooltip text of its button.
        /// </summary>
        public string di_prp_CaptionNext
        {
            set
            {
                toolTip1.SetToolTip(btnNext, value);
            }
        }
        public string di_prp_CaptionPrevious
        {
            set
            {
                toolTip1.SetToolTip(btnPrevious, value);
            }
        }
        public string di_prp_CaptionLast
        {
            set
            {
                toolTip1.SetToolTip(btnLast, value);
            }
        }
        public string di_prp_CaptionFirst
        {
            set
            {
                toolTip1.SetToolTip(btnFirst, value);
            }
        }

        /// <summary>
        /// The caption setters write straight to fixed tab pages: grid is page 1 of tabControl1 and
        /// form page 0, data and attributes are pages 0 and 1 of tabData, source is page 0 of
        /// tabSource.
        /// </summary>
        public string di_prp_CaptionGrid
        {
            get
            {
                return CapGrid;
            }
            set
            {
                CapGrid = value;
                tabControl1.TabPages[1].Text = CapGrid;
            }
        }
        public string di_prp_CaptionData
        {
            get
            {
                return CapData;
            }
            set
            {
                CapData = value;
                tabData.TabPages[0].Text = CapData;
            }
        }
        public string di_prp_CaptionForm
        {
            get
            {
                return CapForm;
            }
            set
            {
                CapForm = value;
                tabControl1.TabPages[0].Text = CapForm;
            }
        }
        public string di_prp_CaptionSource
        {
            get
            {
                return CapSource;
            }
            set
            {
                CapSource = value;
                tabSource.TabPages[0].Text = CapSource;
            }
        }
        public string di_prp_CaptionAttribute
        {
            get
            {
                return CapAttributes;
            }
            set
            {
                CapAttributes = value;
                tabData.TabPages[1].Text = CapAttributes;
            }
        }
        public string di_prp_CaptionTagName
        {
            get
            {
                return CapTagName;
            }
            set
            {
                CapTagName = value;
            }
        }
        public string di_prp_CaptionText
        {
            get
            {
                return CapText;
            }
            set
            {
                CapText = value;
            }
        }

        /// <summary>
        /// Write-only; applies Mirrored and RightToLeft together to the three tab controls, the
        /// data and attribute panels, the panel under the attributes, and the tree.
        /// </summary>
        public bool di_prp_RTL
        {
            set
            {
                RTLval = value;
                if (RTLval)
                {
                    RTL = RightToLeft.Yes;
                }
                else
                {
                    RTL = RightToLeft.No;
                }

                tabSource.Mirrored = RTLval;
                tabSource.RightToLeft = RTL;

                tabData.Mirrored = RTLval;
                tabData.RightToLeft = RTL;

                tabControl1.Mirrored = RTLval;
                tabControl1.RightToLeft = RTL;

                pnlData.Mirrored = RTLval;
                pnlData.RightToLeft = RTL;

                pnlAttributes.Mirrored = RTLval;
                pnlAttributes.RightToLeft = RTL;

                panel3.Mirrored = RTLval;
                panel3.RightToLeft = RTL;

                tvwXmlTree.Mirrored = RTLval;
                tvwXmlTree.RightToLeft = RTL;

            }
        }

        #endregion

        #region Constructor

        public uctXMLEditor()
        {
            InitializeComponent();
        }

        #endregion

        #region Load

        /// <summary>
        /// Reads the whole file into the source box and then parses that same text into rtbdom, so
        /// rtbdom matches what the box shows. Both save paths call it after writing the file, so
        /// the box shows the written result.
        /// </summary>
        private void LoadSource()
        {
            //for viewing XmlSource in RichTextBox
            System.IO.StreamReader main_sr = new System.IO.StreamReader(xmlFile);
            rtbSource.Text = main_sr.ReadToEnd();
            main_sr.Close();

            // With no resolver, external DTDs and entities referenced by the text are not fetched
            // while parsing.
            rtbdom.XmlResolver = null;
            rtbdom.LoadXml(rtbSource.Text);
        }

        /// <summary>
        /// Rebuilds the whole tree from dom; IsFile true first reloads dom from xmlFile, false
        /// reuses the document already in memory. The root tree node is named after the document
        /// element and AddNode fills in everything below it. Any exception, such as a missing or
        /// malformed file, is swallowed here.
        /// </summary>
        private void LoadXmlTree(bool IsFile)
        {
            try
            {
                // Image indexes follow the order added, 0, 1 and 2, and AddNode chooses among them
                // by child count.
                ImageList myImageList = new ImageList();
                myImageList.Images.Add(WelmeLia.Images.Complex_Element);
                myImageList.Images.Add(WelmeLia.Images.Simple_Element);
                myImageList.Images.Add(WelmeLia.Images.CDATA);

                if (IsFile)
                {
                    dom.XmlResolver = null;
                    dom.Load(xmlFile);
                }

                tvwXmlTree.Nodes.Clear();

                tvwXmlTree.ImageList = myImageList;
                // Nodes was just cleared, so the new root is at index 0, which LoadTable and
                // UpdateTree compare against.
                tvwXmlTree.Nodes.Add(new TreeNode(dom.DocumentElement.Name));

                TreeNode tn = tvwXmlTree.Nodes[0];

                AddNode(dom.DocumentElement, tn);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        ///  
        /// XML Tree
        /// 
        /// </summary>

        private void AddNode(XmlNode inXmlNode, TreeNode inTreeNode)
        {

            // Mirrors inXmlNode's children under inTreeNode, recursively. Tree child i is read
            // back as Nodes[i], so inTreeNode must have no children on entry; that keeps tree
            // index i equal to XML child index i, which LoadTable and GetIndexPath rely on. A node
            // with no children instead gets image 2 and its text replaced by its trimmed OuterXml,
            // so text nodes show their text, comments show their full <!-- --> markup and empty
            // elements show their tag markup.
            try
            {
                if (inXmlNode.HasChildNodes)
                {
                    XmlNode childXmlNode;
                    TreeNode childTreeNode;

                    XmlNodeList nodeList = inXmlNode.ChildNodes;

                    for (int i = 0; i <= nodeList.Count - 1; i++)
                    {
                        childXmlNode = inXmlNode.ChildNodes[i];

                        inTreeNode.Nodes.Add(new TreeNode(childXmlNode.Name));
                        childTreeNode = inTreeNode.Nodes[i];

                        // Image by the child's own child count: exactly one gets 1, none gets 2,
                        // more gets 0; a childless node is then relabelled by the recursive call.
                        if (childXmlNode.ChildNodes.Count == 1)
                        {
                            childTreeNode.ImageIndex = 1;
                            childTreeNode.SelectedImageIndex = 1;
                        }
                        else if (childXmlNode.ChildNodes.Count == 0)
                        {
                            childTreeNode.ImageIndex = 2;
                            childTreeNode.SelectedImageIndex = 2;
                        }
                        else
                        {
                            childTreeNode.ImageIndex = 0;
                            childTreeNode.SelectedImageIndex = 0;
                        }
                        AddNode(childXmlNode, childTreeNode);
                    }
                }
                else
                {
                    inTreeNode.ImageIndex = 2;
                    inTreeNode.SelectedImageIndex = 2;

                    inTreeNode.Text = inXmlNode.OuterXml.Trim();
                }
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }

        /// <summary>
        /// 
        /// Data Table
        /// 
        /// </summary>

        private void LoadTable()
        {
            // Finds the XmlNode for the selected tree node and rebuilds the attributes, grid and
            // form from it. Because AddNode keeps tree and XML child indexes equal, the tree path
            // up to the root is turned into a list of sibling indexes and replayed from
            // dom.DocumentElement. Exceptions are swallowed.
            try
            {
                // When the selection is the tree's root node, the document element itself is edited
                // and no path is built.
                if (tvwXmlTree.SelectedNode != tvwXmlTree.Nodes[0])
                {
                    // One slot per level below the root, so a selection more than 50 levels deep
                    // throws and the catch ends the load.
                    int[] nodeNum = new int[50];
                    string[] path = new string[50];
                    string[] sName = new string[50];
                    int iLevel = 0;

                    TreeNode tn = tvwXmlTree.SelectedNode;

                    // Climbs from the selection to the root; nodeNum[0] is the selection's own
                    // index and nodeNum[iLevel - 1] the index of its top-level ancestor.
                    while (tn != tvwXmlTree.Nodes[0])
                    {
                        // The inner test matches only j == tn.Index, so each level records exactly
                        // one entry.
                        for (int j = 0; j < tn.Parent.Nodes.Count; j++)
                        {
                            if (tn.Index == tn.Parent.Nodes[j].Index)
                            {
                                nodeNum[iLevel] = j;
                                path[iLevel] = tn.FullPath;
                                sName[iLevel] = tn.Text;
                                iLevel++;
                            }
                        }

                        tn = tn.Parent;

                    }

                    // Replays the indexes from the top down. Example: a selection at root > child
                    // 2 > child 0 gives nodeNum {0, 2} and iLevel 2; xn starts at
                    // DocumentElement.ChildNodes[2], then the loop takes its ChildNodes[0].
                    xn = dom.DocumentElement.ChildNodes[nodeNum[iLevel - 1]];
                    rtbxn = rtbdom.DocumentElement.ChildNodes[nodeNum[iLevel - 1]];

                    for (int i = iLevel - 1; i > 0; i--)
                    {
                        xn = xn.ChildNodes[nodeNum[i - 1]];
                        rtbxn = rtbxn.ChildNodes[nodeNum[i - 1]];
                    }

                }
                else
                {
                    xn = dom.DocumentElement;
                    rtbxn = rtbdom.DocumentElement;
                }

                // A newly selected node always opens on its first record.
                recordNumber = 1;


                LoadAttributesForm();

                LoadDataGrid();

                // GetTotal also drops empty grid rows, so total and the grid agree before
                // visibility is decided; LoadDataForm calls it again.
                GetTotal();

                // With no records the grid and navigation are hidden and the form fields removed;
                // otherwise the grid and form panel are shown.
                if (total == 0)
                {
                    dgXmlData.Visible = false;
                    pnlNavigate.Visible = false;
                    pnlData.Controls.Clear();
                }
                else
                {
                    dgXmlData.Visible = true;
                    pnlData.Visible = true;
                }
                LoadDataForm();
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }

        private void LoadDataForm()
        {
            // Rebuilds the form from grid row recordNumber - 1: one label and one text box per
            // field, 50 pixels apart. At most 100 fields fit the arrays; any exception is shown in
            // a message box. The navigation bar appears only for two or more records, and its
            // buttons are enabled from recordNumber and total.
            lblDataName = new Label[100];
            txtDataValue = new TextBox[100];

            tabForm.Controls["pnlData"].Controls.Clear();

            try
            {
                txtDataValue[0].Dispose();
            }
            catch (Exception ex)
            {
            }

            GetTotal();

            try
            {
                if (xn != null)
                {
                    if (total <= 1)
                        pnlNavigate.Visible = false;
                    else
                        pnlNavigate.Visible = true;

                    // Checked in this order, so with total 1 and recordNumber 1 the first branch
                    // wins, though the bar is hidden then. With total 5: record 5 disables Next
                    // and Last, record 1 disables Previous and First, records 2 to 4 enable all
                    // four.
                    if (recordNumber == total)
                    {
                        btnNext.Enabled = false;
                        btnLast.Enabled = false;
                        btnPrevious.Enabled = true;
                        btnFirst.Enabled = true;
                    }
                    else if (recordNumber == 1)
                    {
                        btnPrevious.Enabled = false;
                        btnFirst.Enabled = false;
                        btnNext.Enabled = true;
                        btnLast.Enabled = true;
                    }
                    else
                    {
                        btnPrevious.Enabled = true;
                        btnFirst.Enabled = true;
                        btnNext.Enabled = true;
                        btnLast.Enabled = true;
                    }

                    // Counts only the fields actually created, so it can lag behind the column
                    // index k.
                    int iLabelNum = 0;

                    // With no grid rows there is no record, and the form stays empty.
                    if (dgXmlData.Rows.Count > 0)
                    {
                        for (int k = 0; k < dgXmlData.Rows[recordNumber - 1].Cells.Count; k++)
                        {
                            // The Tag Name cell is the record's read-only key and gets no field.
                            if (dgXmlData.Columns[k].Name != "TagName")
                            {
                                // In a grid whose only column is Text every cell gets a field,
                                // even an empty one; in other grids only non-null cells do,
                                // because the branch below repeats the non-null check.
                                // SaveDataForm must apply the same filter to pair boxes with
                                // columns.
                                if (dgXmlData.Columns.Count == 1 && dgXmlData.Columns[0].Name == "Text")
                                {
                                    lblDataName[iLabelNum] = new Label();
                                    lblDataName[iLabelNum].AutoSize = true;
                                    // Label n and box n sit at Y + 10 + 50n and Y + 30 + 50n,
                                    // offset by the panel's own location; for example field 2 gets
                                    // its label at Y + 110 and its box at Y + 130.
                                    lblDataName[iLabelNum].Location = new System.Drawing.Point(pnlData.Location.X + 5, pnlData.Location.Y + 10 + (iLabelNum * 50));
                                    lblDataName[iLabelNum].Name = "lblDataName" + iLabelNum.ToString();
                                    lblDataName[iLabelNum].Size = new System.Drawing.Size(35, 13);
                                    lblDataName[iLabelNum].TabIndex = 0;
                                    lblDataName[iLabelNum].Text = dgXmlData.Columns[k].HeaderText;
                                    // The column name rather than the header, so SaveDataForm
                                    // finds the right column even where headers repeat, as with
                                    // numbered columns for repeated elements.
                                    lblDataName[iLabelNum].Tag = dgXmlData.Columns[k].Name;

                                    txtDataValue[iLabelNum] = new TextBox();
                                    txtDataValue[iLabelNum].Location = new System.Drawing.Point(pnlData.Location.X + 5, pnlData.Location.Y + 30 + (iLabelNum * 50));
                                    txtDataValue[iLabelNum].Name = "txtDataValue" + iLabelNum.ToString();
                                    txtDataValue[iLabelNum].Size = new System.Drawing.Size(500, 20);
                                    txtDataValue[iLabelNum].TabIndex = 1;

                                    if (dgXmlData.Rows[recordNumber - 1].Cells[k].Value != null)
                                        txtDataValue[iLabelNum].Text = dgXmlData.Rows[recordNumber - 1].Cells[k].Value.ToString();
                                    else
                                        txtDataValue[iLabelNum].Text = "";

                                    tabForm.Controls["pnlData"].Controls.Add(lblDataName[iLabelNum]);
                                    tabForm.Controls["pnlData"].Controls.Add(txtDataValue[iLabelNum]);

                                    iLabelNum++;
                                }
                                else if (dgXmlData.Rows[recordNumber - 1].Cells[k].Value != null || dgXmlData.Rows[recordNumber - 1].Cells[dgXmlData.Columns["TagName"].Index].Value != null)
                                {
                                    if (dgXmlData.Rows[recordNumber - 1].Cells[k].Value != null)
                                    {
                                        lblDataName[iLabelNum] = new Label();
                                        lblDataName[iLabelNum].AutoSize = true;
                                        lblDataName[iLabelNum].Location = new System.Drawing.Point(pnlData.Location.X + 5, pnlData.Location.Y + 10 + (iLabelNum * 50));
                                        lblDataName[iLabelNum].Name = "lblDataName" + iLabelNum.ToString();
                                        lblDataName[iLabelNum].Size = new System.Drawing.Size(35, 13);
                                        lblDataName[iLabelNum].TabIndex = 0;
                                        lblDataName[iLabelNum].Text = dgXmlData.Columns[k].HeaderText;
                                        lblDataName[iLabelNum].Tag = dgXmlData.Columns[k].Name;

                                        txtDataValue[iLabelNum] = new TextBox();
                                        txtDataValue[iLabelNum].Location = new System.Drawing.Point(pnlData.Location.X + 5, pnlData.Location.Y + 30 + (iLabelNum * 50));
                                        txtDataValue[iLabelNum].Name = "txtDataValue" + iLabelNum.ToString();
                                        txtDataValue[iLabelNum].Size = new System.Drawing.Size(500, 20);
                                        txtDataValue[iLabelNum].TabIndex = 1;

                                        if (dgXmlData.Rows[recordNumber - 1].Cells[k].Value == null)
                                            txtDataValue[iLabelNum].Text = "";
                                        else
                                            txtDataValue[iLabelNum].Text = dgXmlData.Rows[recordNumber - 1].Cells[k].Value.ToString();


                                        tabForm.Controls["pnlData"].Controls.Add(lblDataName[iLabelNum]);
                                        tabForm.Controls["pnlData"].Controls.Add(txtDataValue[iLabelNum]);

                                        iLabelNum++;

                                    }

                                }
                            }
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Lays out xn as a grid: each element child of xn becomes one row keyed by its name in Tag
        /// Name, and its text or its grandchildren's text fill further columns; text children of xn
        /// become rows with only Text filled. A grandchild element whose name repeats under its
        /// parent gets a column keyed by the name plus its position k, with the plain name as
        /// header. Grandchildren whose first child is not text add nothing. SaveDataGrid walks the
        /// same structure with the same row rule, so the two must change together.
        /// </summary>
        private void LoadDataGrid()
        {
            dgXmlData.Visible = true;
            dgXmlData.Rows.Clear();
            dgXmlData.Columns.Clear();


            // Maps the root's prefix, if it has one, to the URI declared on the root as
            // xmlns:prefix, for the SelectNodes calls below; a root without a prefix gets an empty
            // mapping.
            XmlNamespaceManager xnManager = new XmlNamespaceManager(dom.NameTable);

            int iColon;
            string tag;

            if (dom.DocumentElement.Name.Contains(":"))
            {
                iColon = dom.DocumentElement.Name.IndexOf(':');
                tag = dom.DocumentElement.Name.Substring(0, iColon);
                xnManager.AddNamespace(tag, dom.DocumentElement.Attributes.GetNamedItem("xmlns:" + tag).Value);
            }
            else
            {
                xnManager.AddNamespace("", "");
            }

            // topLevel is the last child index that wrote into a row and iRow the last row added;
            // together they make each child add at most one row, however many values it writes.
            int topLevel = 0;
            int iRow = -1;
            try
            {
                if (xn != null)
                {
                    // A selected text node is shown as a single Text cell in a single row.
                    if (xn.Name == "#text")
                    {
                        if (!dgXmlData.Columns.Contains("Text"))
                        {
                            dgXmlData.Columns.Add("Text", "Text");
                        }

                        dgXmlData.Rows.Add(1);
                        iRow++;
                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = xn.Value;
                    }
                    else
                    {
                        // Example: <p><name>A</name><tel>1</tel><tel>2</tel></p> as the only child
                        // gives one row: Tag Name p, name A, then tel1 1 and tel2 2, the last two
                        // both headed tel.
                        for (int i = 0; i < xn.ChildNodes.Count; i++)
                        {
                            if (xn.ChildNodes[i].Name == "#text")
                            {
                                if (!dgXmlData.Columns.Contains("Text"))
                                {
                                    dgXmlData.Columns.Add("Text", "Text");
                                }

                                dgXmlData.Rows.Add(1);
                                iRow++;
                                dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = xn.ChildNodes[i].Value;
                            }
                            else
                            {
                                // A child element with no children gets its own row with Tag Name
                                // set and an empty Text cell.
                                if (xn.ChildNodes[i].ChildNodes.Count == 0)
                                {
                                    if (!dgXmlData.Columns.Contains("TagName"))
                                    {
                                        dgXmlData.Columns.Add("TagName", "Tag Name");
                                    }

                                    if (!dgXmlData.Columns.Contains("Text"))
                                    {
                                        dgXmlData.Columns.Add("Text", "Text");
                                    }

                                    // A row is added on a child's first write, since i > topLevel
                                    // holds for any child after one that already wrote. topLevel
                                    // starts at 0, so for child 0 the check i != iRow stops a
                                    // second row once row 0 exists. Example: child 0 writes twice
                                    // (row 0 added, then reused); child 1 then adds row 1, and its
                                    // later writes see topLevel 1 and reuse it.
                                    if (i == 0 || i > topLevel)
                                    {
                                        if (i != iRow)
                                        {
                                            dgXmlData.Rows.Add(1);
                                            iRow++;
                                        }
                                    }

                                    dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].Value = xn.ChildNodes[i].Name;

                                    // Tag Name cannot be edited in the grid, and SaveDataGrid
                                    // never reads it back.
                                    dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].ReadOnly = true;


                                    if (xn.ChildNodes[i].ChildNodes.Count > 0)
                                    {
                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = xn.ChildNodes[i].ChildNodes[0].Value;
                                    }
                                    else
                                    {
                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = "";
                                    }



                                    topLevel = i;
                                }
                                // Grandchildren of child i: text ones fill the Text cell, element
                                // ones fill their own columns in the child's row.
                                for (int k = 0; k < xn.ChildNodes[i].ChildNodes.Count; k++)
                                {
                                    string grandchildName = "#text";
                                    if (xn.ChildNodes[i].ChildNodes[k] != null)
                                    {
                                        grandchildName = xn.ChildNodes[i].ChildNodes[k].Name;
                                    }

                                    // Text grandchildren of one child share its row, so a later
                                    // one overwrites the Text cell written by an earlier one.
                                    if (grandchildName == "#text")
                                    {
                                        if (!dgXmlData.Columns.Contains("TagName"))
                                        {
                                            dgXmlData.Columns.Add("TagName", "Tag Name");
                                        }

                                        if (!dgXmlData.Columns.Contains("Text"))
                                        {
                                            dgXmlData.Columns.Add("Text", "Text");
                                        }

                                        if (i == 0 || i > topLevel)
                                        {
                                            if (i != iRow)
                                            {
                                                dgXmlData.Rows.Add(1);
                                                iRow++;
                                            }
                                        }

                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].Value = xn.ChildNodes[i].Name;

                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].ReadOnly = true;

                                        if (xn.ChildNodes[i].ChildNodes.Count > 0)
                                        {
                                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = xn.ChildNodes[i].ChildNodes[k].Value;
                                        }
                                        else
                                        {
                                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = "";
                                        }

                                        topLevel = i;
                                    }
                                    else
                                    {
                                        // An element grandchild becomes a column only while
                                        // firstChildName stays #text, that is, its first child is
                                        // a text node or it has no children.
                                        try
                                        {
                                            string firstChildName = "#text";
                                            // For an empty grandchild the XmlNodeList indexer
                                            // returns null rather than throwing. firstChildName then stays
                                            // "#text", and the grandchild gets a column with an
                                            // empty cell.
                                            if (xn.ChildNodes[i].ChildNodes[k].ChildNodes[0] != null)
                                            {
                                                firstChildName = xn.ChildNodes[i].ChildNodes[k].ChildNodes[0].Name;
                                            }

                                            // SelectNodes matches on the qualified name, so prefixed
                                            // and default-namespace names both match. The result only
                                            // decides whether the name repeats under this child.
                                            XmlNodeList xnList = xn.ChildNodes[i].SelectNodes("*[name()='" + xn.ChildNodes[i].ChildNodes[k].Name + "']", xnManager);

                                            if (xnList != null)
                                            {
                                                // More than one sibling with this name: the column
                                                // key gets k appended, so the second of two tel
                                                // elements at k = 2 lands in tel2 and each repeat
                                                // has its own cell.
                                                if (xnList.Count > 1)
                                                {
                                                    if (firstChildName == "#text")
                                                    {
                                                        if (!dgXmlData.Columns.Contains("TagName"))
                                                        {
                                                            dgXmlData.Columns.Add("TagName", "Tag Name");
                                                        }

                                                        if (!dgXmlData.Columns.Contains(xn.ChildNodes[i].ChildNodes[k].Name + k.ToString()))
                                                        {
                                                            dgXmlData.Columns.Add(xn.ChildNodes[i].ChildNodes[k].Name + k.ToString(), xn.ChildNodes[i].ChildNodes[k].Name);
                                                        }

                                                        if (i == 0 || i > topLevel)
                                                        {
                                                            if (i != iRow)
                                                            {
                                                                dgXmlData.Rows.Add(1);
                                                                iRow++;
                                                            }
                                                        }

                                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].Value = xn.ChildNodes[i].Name;

                                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].ReadOnly = true;

                                                        if (xn.ChildNodes[i].ChildNodes[k].ChildNodes.Count > 0)
                                                        {
                                                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns[xn.ChildNodes[i].ChildNodes[k].Name + k.ToString()].Index].Value = xn.ChildNodes[i].ChildNodes[k].ChildNodes[0].Value;
                                                        }
                                                        else
                                                        {
                                                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns[xn.ChildNodes[i].ChildNodes[k].Name + k.ToString()].Index].Value = "";
                                                        }


                                                        topLevel = i;
                                                    }
                                                }
                                                else
                                                {
                                                    // A name that occurs once under the child gets a
                                                    // column keyed by the plain name, so the same name
                                                    // under different child rows shares one column.
                                                    if (firstChildName == "#text")
                                                    {
                                                        if (!dgXmlData.Columns.Contains("TagName"))
                                                        {
                                                            dgXmlData.Columns.Add("TagName", "Tag Name");
                                                        }

                                                        if (!dgXmlData.Columns.Contains(xn.ChildNodes[i].ChildNodes[k].Name))
                                                        {
                                                            dgXmlData.Columns.Add(xn.ChildNodes[i].ChildNodes[k].Name, xn.ChildNodes[i].ChildNodes[k].Name);
                                                        }

                                                        if (i == 0 || i > topLevel)
                                                        {
                                                            if (i != iRow)
                                                            {
                                                                dgXmlData.Rows.Add(1);
                                                                iRow++;
                                                            }
                                                        }

                                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].Value = xn.ChildNodes[i].Name;

                                                        dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["TagName"].Index].ReadOnly = true;

                                                        if (xn.ChildNodes[i].ChildNodes[k].ChildNodes.Count > 0)
                                                        {
                                                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns[xn.ChildNodes[i].ChildNodes[k].Name].Index].Value = xn.ChildNodes[i].ChildNodes[k].ChildNodes[0].Value;
                                                        }
                                                        else
                                                        {
                                                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns[xn.ChildNodes[i].ChildNodes[k].Name].Index].Value = "";
                                                        }

                                                        topLevel = i;

                                                    }
                                                }
                                            }
                                        }
                                        catch (Exception ex)
                                        {
                                            ex.ToString();
                                        }
                                    }
                                }
                            }
                        }
                        // An element with no children at all still gets one record with an empty
                        // Text cell, so the form has a field to type into.
                        if (xn.ChildNodes.Count == 0)
                        {
                            if (!dgXmlData.Columns.Contains("Text"))
                            {
                                dgXmlData.Columns.Add("Text", "Text");
                            }

                            dgXmlData.Rows.Add(1);
                            iRow++;
                            dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value = "";
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ex.ToString();
            }

            // Tag Name is shown first and Text last, whatever order the columns were added in.
            if (dgXmlData.Columns.Contains("TagName"))
            {
                dgXmlData.Columns["TagName"].DisplayIndex = 0;
            }
            if (dgXmlData.Columns.Contains("Text"))
            {
                dgXmlData.Columns["Text"].DisplayIndex = dgXmlData.Columns.Count - 1;
            }
        }

        // Count the total number of records for each element

        private void GetTotal()
        {
            // total is the number of form records, and recordNumber is a 1-based index into them.
            // Rows with no value in either Text or Tag Name are removed here, so the grid itself
            // shrinks.
            total = dgXmlData.Rows.Count;

            // Walks backwards so RemoveAt does not shift rows not yet visited.
            for (int i = dgXmlData.Rows.Count - 1; i >= 0; i--)
            {
                try
                {
                    // In a grid of several columns a row is dropped only when both Text and Tag
                    // Name are empty; a row with either one stays a record.
                    if (dgXmlData.Rows[i].Cells.Count > 1)
                    {
                        if (dgXmlData.Rows[i].Cells[dgXmlData.Columns["Text"].Index].Value == null
                            && dgXmlData.Rows[i].Cells[dgXmlData.Columns["TagName"].Index].Value == null)
                        {
                            total--;
                            dgXmlData.Rows.RemoveAt(i);
                        }
                    }
                    else if (dgXmlData.Rows[i].Cells.Count == 1)
                    {
                        // In a one-column grid a row with no Text value is dropped only when xn
                        // has children; for an element with none, its single record stays.
                        if (dgXmlData.Rows[i].Cells[dgXmlData.Columns["Text"].Index].Value == null
                            && xn.ChildNodes.Count > 0)
                        {
                            total--;
                            dgXmlData.Rows.RemoveAt(i);
                        }
                    }
                }
                catch (Exception ex)
                {
                }
            }
        }
        #endregion

        #region Save

        /// <summary>
        /// Writes the grid back into xn by repeating LoadDataGrid's walk and row rule, so row iRow
        /// and each column key point at the node the value came from. After the walk dom is saved
        /// to xmlFile, and the tree branch, source text, highlight and form are refreshed.
        /// </summary>
        private void SaveDataGrid()
        {
            // Built the same way as in LoadDataGrid so SelectNodes returns the same counts and the
            // same column keys are chosen.
            XmlNamespaceManager xnManager = new XmlNamespaceManager(dom.NameTable);

            int iColon;
            string tag;

            if (dom.DocumentElement.Name.Contains(":"))
            {
                iColon = dom.DocumentElement.Name.IndexOf(':');
                tag = dom.DocumentElement.Name.Substring(0, iColon);
                xnManager.AddNamespace(tag, dom.DocumentElement.Attributes.GetNamedItem("xmlns:" + tag).Value);
            }
            else
            {
                xnManager.AddNamespace("", "");
            }

            int topLevel = 0;
            int iRow = -1;


            try
            {
                if (xn != null)
                {

                    // A selected text node has exactly one row, row 0; a null cell is saved as an
                    // empty string.
                    if (xn.Name == "#text")
                    {
                        iRow++;
                        if (dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value == null)
                            xn.Value = "";
                        else
                            xn.Value = dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value.ToString();
                    }
                    else
                    {

                        for (int i = 0; i < xn.ChildNodes.Count; i++)
                        {
                            if (xn.ChildNodes[i].Name == "#text")
                            {
                                iRow++;
                                if (dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value == null)
                                    xn.ChildNodes[i].Value = "";
                                else
                                    xn.ChildNodes[i].Value = dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value.ToString();

                            }
                            else
                            {
                                if (xn.ChildNodes[i].ChildNodes.Count == 0)
                                {
                                    // Same row rule as LoadDataGrid: a child advances iRow only on
                                    // its first value.
                                    if (i == 0 || i > topLevel)
                                    {
                                        if (i != iRow)
                                        {
                                            iRow++;
                                        }
                                    }

                                    // The cell is escaped before it is assigned to InnerXml, so it
                                    // is stored as plain text.
                                    xn.ChildNodes[i].InnerXml = System.Security.SecurityElement.Escape(dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value.ToString());

                                    topLevel = i;
                                }
                                for (int k = 0; k < xn.ChildNodes[i].ChildNodes.Count; k++)
                                {
                                    string grandchildName = "#text";
                                    if (xn.ChildNodes[i].ChildNodes[k] != null)
                                    {
                                        grandchildName = xn.ChildNodes[i].ChildNodes[k].Name;
                                    }

                                    if (grandchildName == "#text")
                                    {
                                        if (i == 0 || i > topLevel)
                                        {
                                            if (i != iRow)
                                            {
                                                iRow++;
                                            }
                                        }

                                        // A null cell makes ToString throw; the outer catch then
                                        // ends the walk, and the save below writes whatever was
                                        // assigned up to that point.
                                        xn.ChildNodes[i].ChildNodes[k].Value = dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value.ToString();

                                        topLevel = i;
                                    }
                                    else
                                    {
                                        try
                                        {
                                            string firstChildName = "#text";
                                            if (xn.ChildNodes[i].ChildNodes[k].ChildNodes[0] != null)
                                            {
                                                firstChildName = xn.ChildNodes[i].ChildNodes[k].ChildNodes[0].Name;
                                            }

                                            XmlNodeList xnList = xn.ChildNodes[i].SelectNodes("*[name()='" + xn.ChildNodes[i].ChildNodes[k].Name + "']", xnManager);

                                            if (xnList != null)
                                            {
                                                if (xnList.Count > 1)
                                                {
                                                    if (firstChildName == "#text")
                                                    {
                                                        if (i == 0 || i > topLevel)
                                                        {
                                                            if (i != iRow)
                                                            {
                                                                iRow++;
                                                            }
                                                        }

                                                        // Repeated names are read from the column keyed by
                                                        // name plus k, matching how LoadDataGrid created it.
                                                        SetFirstChildValue(xn.ChildNodes[i].ChildNodes[k], dgXmlData.Rows[iRow].Cells[dgXmlData.Columns[xn.ChildNodes[i].ChildNodes[k].Name + k.ToString()].Index].Value.ToString());

                                                        topLevel = i;
                                                    }
                                                }
                                                else
                                                {
                                                    if (firstChildName == "#text")
                                                    {
                                                        if (i == 0 || i > topLevel)
                                                        {
                                                            if (i != iRow)
                                                            {
                                                                iRow++;
                                                            }
                                                        }

                                                        SetFirstChildValue(xn.ChildNodes[i].ChildNodes[k], dgXmlData.Rows[iRow].Cells[dgXmlData.Columns[xn.ChildNodes[i].ChildNodes[k].Name].Index].Value.ToString());

                                                        topLevel = i;

                                                    }
                                                }
                                            }
                                        }
                                        catch (Exception ex)
                                        {
                                            ex.ToString();
                                        }
                                    }
                                }
                            }
                        }
                        // Pairs with the single empty record LoadDataGrid adds for an element with
                        // no children; the value becomes its escaped text.
                        if (xn.ChildNodes.Count == 0)
                        {
                            iRow++;
                            SetFirstChildValue(xn, dgXmlData.Rows[iRow].Cells[dgXmlData.Columns["Text"].Index].Value.ToString());

                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ex.ToString();
            }

            // Runs even when xn is null or the walk threw. UpdateTree replaces the selected node's
            // child TreeNode objects, SelectSource then recounts over the rebuilt tree, and
            // LoadDataForm refills the form from the grid.
            dom.Save(xmlFile);
            UpdateTree();
            LoadSource();
            SelectSource();
            LoadDataForm();

        }

        /// <summary>
        /// Copies the form's text boxes into grid row recordNumber - 1, then saves through
        /// SaveDataGrid. Box n is matched to its column through the column name stored in label n's
        /// Tag. Exceptions are swallowed, and if the copy throws, SaveDataGrid is not reached and
        /// nothing is written.
        /// </summary>
        private void SaveDataForm()
        {
            try
            {
                if (xn != null)
                {
                    int iLabelNum = 0;

                    if (dgXmlData.Rows.Count > 0)
                    {
                        for (int k = 0; k < dgXmlData.Rows[recordNumber - 1].Cells.Count; k++)
                        {
                            // Must use the same filter LoadDataForm used when it created the text
                            // boxes (non-null cells or any cell of a Text-only grid, Tag Name
                            // excluded), so that iLabelNum matches text box to column.
                            if ((dgXmlData.Rows[recordNumber - 1].Cells[k].Value != null
                                || (dgXmlData.Columns.Count == 1 && dgXmlData.Columns[0].Name == "Text"))
                                && dgXmlData.Columns[k].Name != "TagName")
                            {
                                // Example: with columns Tag Name, name and tel1 and a null tel1
                                // cell, only name got a box, so box 0 goes back to the name cell.
                                dgXmlData.Rows[recordNumber - 1].Cells[dgXmlData.Columns[lblDataName[iLabelNum].Tag.ToString()].Index].Value = txtDataValue[iLabelNum].Text;
                                iLabelNum++;
                            }
                        }
                    }



                    SaveDataGrid();

                    UpdateTree();

                    LoadSource();
                }

            }

            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Replaces the selected tree node's children with a fresh copy built from xn, so saved
        /// values show in the tree. When the root is selected nothing is rebuilt.
        /// </summary>
        private void UpdateTree()
        {
            try
            {
                if (tvwXmlTree.SelectedNode != tvwXmlTree.Nodes[0])
                {
                    tvwXmlTree.SelectedNode.Collapse();
                    // Cleared before AddNode because AddNode needs an empty node to keep tree and
                    // XML child indexes equal. The old child TreeNode objects leave the tree,
                    // which tvwXmlTree_BeforeSelect has to handle.
                    tvwXmlTree.SelectedNode.Nodes.Clear();
                    tvwXmlTree.SelectedNode.Text = xn.Name;
                    AddNode(xn, tvwXmlTree.SelectedNode);
                }

            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }
        #endregion

        #region Funcs

        /// <summary>
        /// 
        /// Attirbutes
        /// 
        /// </summary>
        private void LoadAttributesForm()
        {
            // Rebuilds the attribute pane from xn: one label with the attribute name and one box
            // with its value per attribute, in xn.Attributes order, 40 pixels apart (label at Y +
            // 10 + 40i, box at Y + 25 + 40i). Nodes with no attributes, text nodes included, leave
            // the pane empty.
            try
            {
                pnlAttributes.Controls.Clear();

                if (xn != null && xn.Attributes != null && xn.Attributes.Count > 0)
                {
                    lblAttributeName = new Label[xn.Attributes.Count];
                    txtAttributeValue = new TextBox[xn.Attributes.Count];

                    for (int i = 0; i < xn.Attributes.Count; i++)
                    {
                        lblAttributeName[i] = new Label();
                        lblAttributeName[i].AutoSize = true;
                        lblAttributeName[i].Location = new System.Drawing.Point(pnlAttributes.Location.X + 5, pnlAttributes.Location.Y + 10 + (i * 40));
                        lblAttributeName[i].Name = "lblAttributeName" + i.ToString();
                        lblAttributeName[i].Size = new System.Drawing.Size(35, 13);
                        lblAttributeName[i].TabIndex = 0;
                        lblAttributeName[i].Text = xn.Attributes[i].Name;

                        txtAttributeValue[i] = new TextBox();
                        txtAttributeValue[i].Location = new System.Drawing.Point(pnlAttributes.Location.X + 5, pnlAttributes.Location.Y + 25 + (i * 40));
                        txtAttributeValue[i].Name = "txtAttributeValue" + i.ToString();
                        txtAttributeValue[i].Size = new System.Drawing.Size(500, 20);
                        txtAttributeValue[i].TabIndex = 1;
                        txtAttributeValue[i].Text = xn.Attributes[i].Value;


                        pnlAttributes.Controls.Add(lblAttributeName[i]);
                        pnlAttributes.Controls.Add(txtAttributeValue[i]);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Writes box i into attribute i, then saves dom to the file and rebuilds the source text
        /// and the attribute pane. Relies on xn having the same attributes in the same order as
        /// when LoadAttributesForm made the boxes. Errors are shown in a message box.
        /// </summary>
        private void SaveAttributes()
        {
            try
            {
                if (xn != null && xn.Attributes != null && xn.Attributes.Count > 0)
                {
                    for (int i = 0; i < xn.Attributes.Count; i++)
                    {
                        xn.Attributes[i].Value = txtAttributeValue[i].Text;
                    }

                    // The file is written only when xn has attributes; a node without any leaves
                    // the file untouched.
                    dom.Save(xmlFile);
                    LoadSource();

                    LoadAttributesForm();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }
        #endregion

        #region Public Save

        /// <summary>
        /// Saves whichever pane is showing: on the Data tab the form or the grid by sub-tab, but
        /// only when the grid has rows; on the Attributes tab the attribute boxes. Exceptions
        /// reaching this method are swallowed.
        /// </summary>
        public void di_met_Save()
        {
            try
            {
                if (tabData.SelectedIndex == 0) //Data
                {
                    try
                    {
                        if (dgXmlData.Rows.Count > 0)
                        {
                            if (tabControl1.SelectedIndex == 0)
                            {
                                SaveDataForm();

                            }
                            if (tabControl1.SelectedIndex == 1)
                            {
                                SaveDataGrid();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        ex.ToString();
                    }
                }
                if (tabData.SelectedIndex == 1) //Attributes
                {
                    try
                    {
                        SaveAttributes();
                    }
                    catch (Exception ex)
                    {
                        ex.ToString();
                    }
                }

            }
            catch (Exception ex)
            {
                ex.ToString();
            }

        }

        /// <summary>
        /// Empties the form and attribute panes, hides the grid and navigation and forgets xn. The
        /// grid rows themselves stay; while xn is null, SaveDataForm and SaveAttributes do nothing.
        /// </summary>
        public void di_prp_ClearAll()
        {
            tabForm.Controls["pnlData"].Controls.Clear();
            tabAttributes.Controls["panel1"].Controls["pnlAttributes"].Controls.Clear();
            dgXmlData.Visible = false;
            pnlNavigate.Visible = false;
            xn = null;
        }
        #endregion

        #region Treeview Method to locate the selected node

        /// <summary>
        /// Counts, in tree order, how many nodes up to and including a stop node match the
        /// selection, leaving the count in nodeLoc for SelectSource; interrupt = -1 marks that the
        /// stop node was reached. A leaf ending in /&gt; or a comment leaf counts only matching
        /// siblings up to itself; any other leaf, such as text, counts nodes named like its parent
        /// up to the parent; an inner node counts nodes named like itself up to itself.
        /// </summary>
        private void PrintRecursive(TreeNode treeNode)
        {
            try
            {
                if (tvwXmlTree.SelectedNode.GetNodeCount(true) == 0)
                {
                    // Example: siblings <a x="1" />, <b /> and <a /> with the third selected:
                    // their first space-separated words are <a, <b and <a, so nodeLoc ends at 2.
                    if (tvwXmlTree.SelectedNode.Text.StartsWith("<") && tvwXmlTree.SelectedNode.Text.EndsWith("/>"))
                    {
                        if (treeNode == tvwXmlTree.SelectedNode.Parent)
                        {
                            for (int i = 0; i < treeNode.Nodes.Count; i++)
                            {
                                string siblingText = treeNode.Nodes[i].Text;
                                string[] siblingWords = siblingText.Split(' ');

                                string selectedText = tvwXmlTree.SelectedNode.Text;
                                string[] selectedWords = selectedText.Split(' ');
                                if (siblingWords.Length > 0 && selectedWords.Length > 0)
                                {
                                    if (siblingWords[0] == selectedWords[0] && interrupt != -1)
                                    {
                                        nodeLoc++;
                                    }
                                    // interrupt is set after the count, so the selected sibling
                                    // itself is counted.
                                    if (treeNode.Nodes[i] == tvwXmlTree.SelectedNode)
                                        interrupt = -1;
                                }
                            }
                        }
                    }
                    else if (tvwXmlTree.SelectedNode.Text.StartsWith("<!--") && tvwXmlTree.SelectedNode.Text.EndsWith("-->"))
                    {
                        if (treeNode == tvwXmlTree.SelectedNode.Parent)
                        {
                            for (int i = 0; i < treeNode.Nodes.Count; i++)
                            {
                                // Every comment sibling up to and including the selected one is
                                // counted.
                                if (treeNode.Nodes[i].Text.Substring(0, 4) == "<!--" && interrupt != -1)
                                    nodeLoc++;
                                if (treeNode.Nodes[i] == tvwXmlTree.SelectedNode)
                                    interrupt = -1;
                            }
                        }
                    }
                    else
                    {
                        string elementName = "";
                        int index = -1, index2 = -1;

                        // A childless element written with an end tag shows as, for example,
                        // <b></b>; its name is cut from between the first < and >: index 0, index2
                        // 2, Substring(1, 1) gives b.
                        if (treeNode.Text.StartsWith("<") && treeNode.Text.EndsWith(">") && treeNode.Text.Contains("</"))
                        {
                            index = treeNode.Text.IndexOf("<");
                            index2 = treeNode.Text.IndexOf(">");
                            elementName = treeNode.Text.Substring(index + 1, index2 - 1);
                        }

                        // For a text leaf the count is of nodes named like its parent, so
                        // SelectSource can find the parent's n-th start tag in the source.
                        if (treeNode.Text == tvwXmlTree.SelectedNode.Parent.Text || elementName == tvwXmlTree.SelectedNode.Parent.Text)
                        {
                            nodeLoc++;

                        }

                        // The stop node is the parent, so the parent itself is counted before the
                        // search stops.
                        if (treeNode == tvwXmlTree.SelectedNode.Parent)
                        {
                            interrupt = -1;
                        }
                    }
                }
                else
                {
                    string elementName = "";
                    int index = -1, index2 = -1;

                    if (treeNode.Text.StartsWith("<") && treeNode.Text.EndsWith(">") && treeNode.Text.Contains("</"))
                    {
                        index = treeNode.Text.IndexOf("<");
                        index2 = treeNode.Text.IndexOf(">");
                        elementName = treeNode.Text.Substring(index + 1, index2 - 1);
                    }
                    // An inner node counts every node with its name up to itself, so the third
                    // branch of that name met in tree order gives nodeLoc 3.
                    if (treeNode.Text == tvwXmlTree.SelectedNode.Text || elementName == tvwXmlTree.SelectedNode.Text)
                    {
                        nodeLoc++;

                    }

                    if (treeNode == tvwXmlTree.SelectedNode)
                    {
                        interrupt = -1;
                    }
                }
                // Recursion stops before any further child once the stop node has been reached.
                foreach (TreeNode tn in treeNode.Nodes)
                {
                    if (interrupt == -1)
                        return;

                    PrintRecursive(tn);
                }
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }

        /// <summary>
        /// The tree built by LoadXmlTree has a single root, so this is one depth-first pass that
        /// leaves its count in nodeLoc.
        /// </summary>
        private void CallRecursive(TreeView treeView)
        {
            try
            {
                // Print each node recursively.
                TreeNodeCollection nodes = treeView.Nodes;
                foreach (TreeNode n in nodes)
                {
                    PrintRecursive(n);
                }
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Highlights the selected node's text in the source box in yellow. It counts matching
        /// nodes with CallRecursive, then walks the source text through that many start tags,
        /// comments or empty-element tags, and selects the last one found. A failed search or
        /// missing selection throws and is swallowed.
        /// </summary>
        private void SelectSource()
        {
            try
            {
                int iStart = -1;
                int iEnd = 0;

                CallRecursive(tvwXmlTree);

                // Clears the highlight of whatever is currently selected in the box before a new
                // range is marked.
                rtbSource.SelectionBackColor = Color.Transparent;
                TreeNode selTreeNode;

                // For a leaf the search is anchored on its parent's tag, because a leaf's text is
                // not a tag name.
                if (tvwXmlTree.SelectedNode.GetNodeCount(true) == 0)
                {
                    selTreeNode = tvwXmlTree.SelectedNode.Parent;
                }
                else
                {
                    selTreeNode = tvwXmlTree.SelectedNode;
                }

                if (tvwXmlTree.SelectedNode.Text.StartsWith("<!--") && tvwXmlTree.SelectedNode.Text.EndsWith("-->"))
                {
                    // Finds the parent's start tag, followed either by a space (it has attributes)
                    // or by '>', from the top of the text; comments are counted from there.
                    iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + " ", iEnd);
                    if (iStart == -1)
                    {
                        iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + ">", iEnd);
                    }

                    iEnd = iStart;

                    // Steps over nodeLoc - 1 comments and selects the nodeLoc-th, from its opening
                    // marker through its closing marker.
                    for (int i = 1; i <= nodeLoc; i++)
                    {
                        if (i < nodeLoc)
                        {
                            iStart = rtbSource.Text.IndexOf("<!--", iEnd);
                            iEnd = rtbSource.Text.IndexOf("-->", iStart);
                        }
                        else
                        {
                            iStart = rtbSource.Text.IndexOf("<!--", iEnd);
                            iEnd = rtbSource.Text.IndexOf("-->", iStart);
                            rtbSource.Select(iStart, iEnd - iStart + 4);
                            rtbSource.SelectionBackColor = Color.Yellow;
                            rtbSource.SelectionStart = iStart;
                            rtbSource.ScrollToCaret();
                        }
                    }
                }
                else if (tvwXmlTree.SelectedNode.Text.StartsWith("<") && tvwXmlTree.SelectedNode.Text.EndsWith("/>"))
                {
                    iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + " ", iEnd);
                    if (iStart == -1)
                    {
                        iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + ">", iEnd);
                    }

                    iEnd = iStart;

                    for (int i = 1; i <= nodeLoc; i++)
                    {
                        if (i < nodeLoc)
                        {
                            string selectedText = tvwXmlTree.SelectedNode.Text;
                            string[] selectedWords = selectedText.Split(' ');

                            // Searches for the first space-separated word of the leaf's text, for
                            // example <a from <a x="1" />, then for the /> that ends it.
                            iStart = rtbSource.Text.IndexOf(selectedWords[0], iEnd);
                            iEnd = rtbSource.Text.IndexOf("/>", iStart);
                        }
                        else
                        {
                            string selectedText = tvwXmlTree.SelectedNode.Text;
                            string[] selectedWords = selectedText.Split(' ');

                            iStart = rtbSource.Text.IndexOf(selectedWords[0], iEnd);
                            iEnd = rtbSource.Text.IndexOf("/>", iStart);

                            // Adding 2 makes the selection include the closing />.
                            rtbSource.Select(iStart, iEnd - iStart + 2);
                            rtbSource.SelectionBackColor = Color.Yellow;
                            rtbSource.SelectionStart = iStart;
                            rtbSource.ScrollToCaret();
                        }
                    }
                }
                else
                {
                    // Elements: the i-th start tag with the anchor's name, each search continuing
                    // from the previous closing tag.
                    for (int i = 1; i <= nodeLoc; i++)
                    {
                        if (i < nodeLoc)
                        {
                            iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + " ", iEnd);
                            if (iStart == -1)
                            {
                                iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + ">", iEnd);
                            }
                            iEnd = rtbSource.Text.IndexOf("</" + selTreeNode.Text + ">", iStart);
                        }
                        else
                        {
                            iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + " ", iEnd);
                            if (iStart == -1)
                            {
                                iStart = rtbSource.Text.IndexOf("<" + selTreeNode.Text + ">", iEnd);
                            }
                            iEnd = rtbSource.Text.IndexOf("</" + selTreeNode.Text + ">", iStart);

                            if (tvwXmlTree.SelectedNode.GetNodeCount(true) == 0)
                            {
                                // Leaf: selects as many characters as the leaf's tree text,
                                // starting just after the first '>' that follows the anchor's
                                // start tag.
                                int iStart1 = rtbSource.Text.IndexOf(">", iStart);
                                int Len = tvwXmlTree.SelectedNode.Text.Length;

                                rtbSource.Select(iStart1 + 1, Len);
                                rtbSource.SelectionBackColor = Color.Yellow;
                                rtbSource.SelectionStart = iStart1 + 1;
                                rtbSource.ScrollToCaret();
                            }
                            else
                            {
                                // iEnd points at the '<' of the closing tag; adding the name
                                // length plus 2 moves it to that tag's '>'. Example: name b with
                                // </b> at 10 gives iEnd 13, and the selection runs through index
                                // 13.
                                iEnd = iEnd + (selTreeNode.Text.Length) + 2;

                                rtbSource.Select(iStart, iEnd - iStart + 1);
                                rtbSource.SelectionBackColor = Color.Yellow;
                                rtbSource.SelectionStart = iStart;
                                rtbSource.ScrollToCaret();
                            }

                        }
                    }
                }

                // Reset because both fields are static and PrintRecursive only ever adds to
                // nodeLoc.
                nodeLoc = 0;
                interrupt = 0;

            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }
        /// <summary>
        /// Data panes are reloaded only while IsCollapse is false, that is, after some node was
        /// expanded; the source highlight is updated on every selection.
        /// </summary>
        private void tvwXmlTree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (!IsCollapse)
            {
                this.Cursor = Cursors.WaitCursor;
                LoadTable();
                this.Cursor = Cursors.Default;
            }
            SelectSource();
        }

        /// <summary>
        /// Any expansion enables loading on later selections until a source text change sets
        /// IsCollapse back to true.
        /// </summary>
        private void tvwXmlTree_AfterExpand(object sender, TreeViewEventArgs e)
        {
            IsCollapse = false;
        }

        /// <summary>
        /// Saves the pane being left before the selection moves, so edits land on the node they
        /// were made on: the form or grid on the Data tab, the attributes on the Attributes tab.
        /// The save can rebuild the old selection's children and detach the node being selected;
        /// the selection is then cancelled and issued again on the rebuilt node at the same index
        /// path.
        /// </summary>
        private void tvwXmlTree_BeforeSelect(object sender, TreeViewCancelEventArgs e)
        {
            // A node selected again after the save below rebuilt its branch was saved already.
            bool isReselect = e.Node == tSelectedNode;
            tSelectedNode = null;
            // The node still selected at this point, whose edits are being saved.
            TreeNode parentNode = tvwXmlTree.SelectedNode;
            // Taken before the save: once UpdateTree replaces the children, e.Node can no longer
            // be located relative to parentNode.
            int[] indexPath = GetIndexPath(e.Node, parentNode);

            if (!isReselect && tabData.SelectedIndex == 0) //Data
            {
                if (tabControl1.SelectedIndex == 0)
                { SaveDataForm(); }
                else if (tabControl1.SelectedIndex == 1)
                { SaveDataGrid(); }
            }
            else if (!isReselect && tabData.SelectedIndex == 1) //Attributes
            { SaveAttributes(); }

            // The save rebuilds the selected node's children, so a node taken from them is
            // selected through its rebuilt copy.
            if (!isReselect && e.Node != null && e.Node.TreeView == null)
            {
                // A detached node cannot become the selection. The posted call runs after this
                // event returns, and tSelectedNode marks its target so the BeforeSelect it causes
                // skips a second save.
                e.Cancel = true;
                TreeNode target = GetNodeAtPath(parentNode, indexPath);
                tSelectedNode = target;
                if (target != null)
                    BeginInvoke(new MethodInvoker(delegate { tvwXmlTree.SelectedNode = target; }));
            }
            // LoadSource sets the source box text; IsEntered is cleared around it so
            // rtbSource_TextChanged does not collapse the tree for a change made by code.
            bool boolTextChange = IsEntered;

            IsEntered = false;
            LoadSource();

            IsEntered = boolTextChange;
        }

        /// <summary>
        /// Child indexes from ancestor down to node; node = ancestor.Nodes[1].Nodes[0] gives {1,
        /// 0}. If ancestor is not above node, the walk runs to the top and includes the root's own
        /// index.
        /// </summary>
        private static int[] GetIndexPath(TreeNode node, TreeNode ancestor)
        {
            System.Collections.Generic.List<int> path = new System.Collections.Generic.List<int>();
            for (TreeNode t = node; t != null && t != ancestor; t = t.Parent)
                path.Insert(0, t.Index);
            return path.ToArray();
        }

        /// <summary>
        /// Follows the indexes down from root and returns null if root is null or any index is past
        /// the end, for example {1, 5} when child 1 now has three children.
        /// </summary>
        private static TreeNode GetNodeAtPath(TreeNode root, int[] path)
        {
            TreeNode node = root;
            foreach (int i in path)
            {
                if (node == null || i >= node.Nodes.Count)
                    return null;
                node = node.Nodes[i];
            }
            return node;
        }

        /// <summary>
        /// Writes the value into the node's first child, or as escaped text of the node itself
        /// when it has no children.
        /// </summary>
        private static void SetFirstChildValue(XmlNode node, string value)
        {
            if (node.ChildNodes.Count > 0)
                node.ChildNodes[0].Value = value;
            else
                node.InnerXml = System.Security.SecurityElement.Escape(value);
        }

        /// <summary>
        /// Leaving the box clears both flags, so text later set by code does not collapse the tree.
        /// </summary>
        private void rtbSource_Leave(object sender, EventArgs e)
        {
            if (!IsTextChanged)
            {
                IsEntered = false;
            }
            IsTextChanged = false;
            IsEntered = false;
        }

        /// <summary>
        /// While IsEntered is true, any change to the box text collapses the tree.
        /// </summary>
        private void rtbSource_Enter(object sender, EventArgs e)
        {
            IsTextChanged = false;
            IsEntered = true;
        }

        private void rtbSource_TextChanged(object sender, EventArgs e)
        {

            IsTextChanged = true;
            if (IsEntered)
            {
                // Collapsing and setting IsCollapse to true stops data panes loading on selection
                // until a node is expanded again.
                tvwXmlTree.CollapseAll();
                IsCollapse = true;

            }

        }

        private void btnFirst_Click_1(object sender, EventArgs e)
        {
            // The current record is saved before recordNumber moves; otherwise edits in the form
            // would be lost on navigation.
            SaveDataForm();
            recordNumber = 1;
            LoadDataForm();
        }

        /// <summary>
        /// Does nothing on the last record; otherwise saves first, then steps forward and refills
        /// the form.
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            if (recordNumber < total)
            {
                SaveDataForm();
                recordNumber++;
                LoadDataForm();
            }
        }

        /// <summary>
        /// Always saves and refills; on record 1 the number stays 1.
        /// </summary>
        private void btnPrevious_Click(object sender, EventArgs e)
        {
            SaveDataForm();
            if (recordNumber > 1)
            {
                recordNumber--;
            }
            LoadDataForm();
        }

        /// <summary>
        /// total is the count left by GetTotal during the last form load.
        /// </summary>
        private void btnLast_Click(object sender, EventArgs e)
        {
            SaveDataForm();
            recordNumber = total;
            LoadDataForm();
        }

        /// <summary>
        /// Writes the attribute boxes into xn and saves the file.
        /// </summary>
        private void btnSaveForm_Click_1(object sender, EventArgs e)
        {
            SaveAttributes();
        }


        /// <summary>
        /// SelectedIndex already holds the new tab, so each branch saves the sub-tab just left:
        /// moving to Form saves the grid, moving to Grid saves the form. SaveDataGrid ends with
        /// LoadDataForm, so the form shows grid edits, and SaveDataForm writes through the grid, so
        /// the grid shows form edits.
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabControl1.SelectedIndex == 0)
            {
                try
                {
                    if (dgXmlData.Rows.Count > 0)
                    {
                        SaveDataGrid();
                    }
                }
                catch (Exception ex)
                {
                    ex.ToString();
                }

            }
            if (tabControl1.SelectedIndex == 1)
            {
                try
                {
                    if (dgXmlData.Rows.Count > 0)
                    {
                        SaveDataForm();
                    }
                }
                catch (Exception ex)
                {
                    ex.ToString();
                }
            }

        }

        /// <summary>
        /// Moving to Data saves the attribute boxes just left; moving to Attributes saves whichever
        /// Data sub-tab is active, if the grid has rows.
        /// </summary>
        private void tabData_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabData.SelectedIndex == 0)
            {
                try
                {
                    SaveAttributes();
                }
                catch (Exception ex)
                {
                    ex.ToString();
                }
            }
            if (tabData.SelectedIndex == 1)
            {
                try
                {

                    if (dgXmlData.Rows.Count > 0)
                    {
                        if (tabControl1.SelectedIndex == 0)
                        {
                            SaveDataForm();

                        }
                        if (tabControl1.SelectedIndex == 1)
                        {
                            SaveDataGrid();
                        }
                    }


                }
                catch (Exception ex)
                {
                    ex.ToString();
                }
            }
        }

        #endregion
    }
}
