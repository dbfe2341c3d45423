using System;
using System.Windows.Forms;

namespace MetaDataEditor
{
    partial class uctMetaDataEditor
    {
        // Component constants
        public const string PIC_IMAGE_GIF = "Picture files(*.gif)|*.gif";
        public const string PIC_IMAGE_JPG = "Picture files(*.jpg)|*.jpg";
        public const string PIC_IMAGE_PNG = "Picture files(*.png)|*.png";
        public const string MS_ICON_ICO = "Icon Files(*.ico)|*.ico";
        public const string MS_XSL_XSL = "XSL Files(*.xsl)|*.xsl";

        System.Windows.Forms.Label[] lblDataName;   // Update this value on change in Designer
        System.Windows.Forms.RichTextBox[] rtbDataValue;   // Update this value on change in Designer
        System.Windows.Forms.Button[] btnBrowseImage;
        System.Windows.Forms.PictureBox[] picBox;
        System.Windows.Forms.ToolTip oToolTip = new System.Windows.Forms.ToolTip();
        private static bool IsForm = false;
        private static bool IsSource = false;
        System.Data.DataTable oData = null;
        System.Xml.XmlDocument xd = new System.Xml.XmlDocument();
        MetaDataEditor.frmBrowse frm;
        System.Xml.XmlDocument dom;
        System.Xml.XmlNamespaceManager Manager;

        public string msPrefix = "__DIIMG__";
        public string msInsertedImageNids = "";
        public string msFldrMDImgs = "C:/GaltaRio/MetaDataImages/";
        public static string msElementType = "";
        public static string msElementNid = "";
        public static string msDBPrefix = "";       // The prefix of the GaltaRio database tables
        public static DI5_DB.DataBase goMD_DB = null;
        
        string xmlFile = "";
        string xslFile = "";
        string xsltFile = "";
        string xsltFile_Browse = "";
        string language = "en";
        string CapFrom = "";
        string CapData = "";
        string CapSource = "";
        string CapXSLT = "";
        string CapPreview = "";
        string CapGrid = "";
        string CapAttributes = "";
        string CapTagName = "";
        string CapText = "";
        string CapNext = "";
        string CapPrevious = "";
        string CapLast = "";
        string CapFirst = "";
        string sCaptionBrowseToolTip = "";
        string sCaptionURL = "";
        string sCaptionOk = "";
        string sCaptionCancel = "";
        string sCaptionWebUrl = "";
        string sCaptionLocalUrl = "";
        string sCaptionBrowse = "";
        System.Windows.Forms.RightToLeft RTL;
        bool RTLval;

        /// <summary>
        /// Comma separated Nids of the images inserted into the database
        /// </summary>
        public string di_prp_ImageNids { get { return msInsertedImageNids; } }

        /// <summary>
        /// Prefix of the Tables
        /// </summary>
        public string di_prp_TablePrefix { set { msDBPrefix = value; } }

        /// <summary>
        /// Database connection object
        /// </summary>
        public DI5_DB.DataBase di_prp_Connection { set { goMD_DB = value; } }

        /// <summary>
        /// Element Nid to be inserted or about the one to be edited
        /// </summary>
        public string di_prp_ElementNId { set { msElementNid = value; } }

        /// <summary>
        /// Element Type of the MetaData element
        /// </summary>
        public string di_prp_ElementType { set { msElementType = value; } }

        /// <summary>
        /// Caption for the Browse Dialog box
        /// </summary>
        public string di_prp_CaptionBrowse
        {
            set { sCaptionBrowse = value; }
        }

        /// <summary>
        /// Caption for The Browse Dialog Tool Tip
        /// </summary>
        public string di_prp_CaptionBrowseToolTip
        {
            set { sCaptionBrowseToolTip = value; }
        }

        /// <summary>
        /// Caption for URL
        /// </summary>
        public string di_prp_CaptionURL
        {
            set { sCaptionURL = value; }
        }

        /// <summary>
        /// Caption for The Ok button
        /// </summary>
        public string di_prp_CaptionOk
        {
            set { sCaptionOk = value; }
        }

        /// <summary>
        /// Caption for The Cancel Button
        /// </summary>
        public string di_prp_CaptionCancel
        {
            set { sCaptionCancel = value; }
        }

        /// <summary>
        /// Caption for The Web Url Button
        /// </summary>
        public string di_prp_CaptionWebUrl
        {
            set { sCaptionWebUrl = value; }
        }

        /// <summary>
        /// Caption for The Local Url Button
        /// </summary>
        public string di_prp_CaptionLocalUrl
        {
            set { sCaptionLocalUrl = value; }
        }

        public bool di_prp_RTL
        {
            set
            {
                RTLval = value;
                if (RTLval)
                {
                    RTL = System.Windows.Forms.RightToLeft.Yes;
                }
                else
                {
                    RTL = System.Windows.Forms.RightToLeft.No;
                }

                // Update Components to RTL
                uctXMLEditor1.di_prp_RTL = RTLval;

                pnlSource.Mirrored = RTLval;
                pnlSource.RightToLeft = RTL;
                LoadXSLT(xsltFile);

                pnlData.Mirrored = RTLval;
                pnlData.RightToLeft = RTL;

                tabMetaData.Mirrored = RTLval;
                tabMetaData.RightToLeft = RTL;

                pnlBrowse.Mirrored = RTLval;
                pnlBrowse.RightToLeft = RTL;

                pnlPreview.Mirrored = RTLval;
                pnlPreview.RightToLeft = RTL;
            }
            get
            {
                return RTLval;
            }
        }

        public string di_prp_CaptionForm
        {
            set
            {
                CapFrom = value;
                tabMetaData.TabPages[0].Text = value;
                uctXMLEditor1.di_prp_CaptionForm = CapFrom;
            }
            get
            {
                return CapFrom;
            }
        }

        public string di_prp_CaptionSource
        {
            set
            {
                CapSource = value;
                tabMetaData.TabPages[1].Text = value;
                uctXMLEditor1.di_prp_CaptionSource = CapSource;
            }
            get
            {
                return CapSource;
            }
        }

        public string di_prp_CaptionXSLT
        {
            set
            {
                CapXSLT = value;
                tabMetaData.TabPages[2].Text = value;
            }
            get
            {
                return CapXSLT;
            }
        }

        public string di_prp_CaptionPreview
        {
            set
            {
                CapPreview = value;
                tabMetaData.TabPages[3].Text = value;
            }
            get
            {
                return CapPreview;
            }
        }

        public string di_prp_Language
        {
            set
            {
                if(value!=null && value!="")
                    language = value;
            }
            get
            {
                return language;
            }
        }

        public string di_prp_XMLFile
        {
            set
            {
                xmlFile = value;

                if (xmlFile != "")
                {
                    try
                    {
                        this.uctXMLEditor1.di_prp_XMLFileName = xmlFile;
                    }
                    catch (Exception ex)
                    {
                        ex.ToString();
                    }
                }
                if (xmlFile != "" && xslFile != "")
                    LoadData();
            }
            get
            {
                return xmlFile;
            }
        }

        public string di_prp_Mask
        {
            set
            {
                xslFile = value;
                if (xmlFile != "" && xslFile != "")
                    LoadData();
            }
            get
            {
                return xslFile;
            }
        }

        public string di_prp_XSLTFile
        {
            set
            {
                xsltFile = value;
                if (xmlFile != "")
                {
                    LoadPreview(xsltFile);
                    LoadXSLT(xsltFile);
                }
            }
            get
            {
                return xsltFile;
            }
        }

        public string di_prp_CaptionGrid
        {
            set
            {
                CapGrid = value;
                uctXMLEditor1.di_prp_CaptionGrid = CapGrid;
            }
            get
            {
                return CapGrid;
            }
        }

        public string di_prp_CaptionAttribute
        {
            set
            {
                CapAttributes = value;
                uctXMLEditor1.di_prp_CaptionAttribute = CapAttributes;
            }
            get
            {
                return CapAttributes;
            }
        }

        public string di_prp_CaptionData
        {
            set
            {
                CapData = value;
                uctXMLEditor1.di_prp_CaptionData = CapData;
            }
            get
            {
                return CapData;
            }
        }

        public string di_prp_CaptionNext
        {
            set
            {
                CapNext = value;
                uctXMLEditor1.di_prp_CaptionNext = value;
            }
            get
            {
                return CapNext;
            }
        }

        public string di_prp_CaptionPrevious
        {
            set
            {
                CapPrevious = value;
                uctXMLEditor1.di_prp_CaptionPrevious = value;
            }
            get
            {
                return CapPrevious;
            }
        }

        public string di_prp_CaptionLast
        {
            set
            {
                CapLast = value;
                uctXMLEditor1.di_prp_CaptionLast = value;
            }
            get
            {
                return CapLast;
            }
        }

        public string di_prp_CaptionFirst
        {
            set
            {
                CapFirst = value;
                uctXMLEditor1.di_prp_CaptionFirst = value;
            }
            get
            {
                return CapFirst;
            }
        }

        /// <summary>
        /// Method to Load the Form
        /// </summary>
        private void LoadForm()
        {
            try
            {
                try
                {
                    pnlData.Controls.Clear();
                }
                catch (Exception ex)
                {
                    ex.ToString();
                }

                xd.XmlResolver = null;
                xd.Load(xslFile);

                lblDataName = new System.Windows.Forms.Label[100];
                rtbDataValue = new System.Windows.Forms.RichTextBox[100];
                btnBrowseImage = new System.Windows.Forms.Button[100];
                picBox = new System.Windows.Forms.PictureBox[100];

            }
            catch (Exception ex)
            {
                ex.ToString();
            }


        }

        /// <summary>
        /// To add controls dynamically
        /// </summary>
        /// <param name="i">Component Counter</param>
        /// <param name="label">Text of Label</param>
        /// <param name="check">Value 0 for Label, 1 for Rich TextBox and 2 for both</param>
        private void LoadControl(int i,string label,int check)
        {
            if (check == 0 || check == 2)
            {
                if (pnlData.Controls.Contains(lblDataName[i]))
                {
                    pnlData.Controls.Remove(lblDataName[i]);
                }
                lblDataName[i] = new System.Windows.Forms.Label();
                this.lblDataName[i].AutoSize = true;
                this.lblDataName[i].Location = new System.Drawing.Point(this.pnlMain.Location.X + 5, this.pnlData.Location.Y + 10 + i * 80);
                this.lblDataName[i].Name = "lblDataName" + i;
                this.lblDataName[i].TabIndex = 0;
                this.lblDataName[i].Text = "";
                this.lblDataName[i].Text = label;
                this.lblDataName[i].Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));

                this.pnlData.Controls.Add(this.lblDataName[i]);
            }
            if (check == 1 || check == 2)
            {
                this.rtbDataValue[i] = new System.Windows.Forms.RichTextBox();

                this.rtbDataValue[i].Location = new System.Drawing.Point(this.pnlMain.Location.X + 5, this.pnlData.Location.Y + 30 + i * 80);

                this.rtbDataValue[i].Name = "rtbDataValue" + i;

                if (i == 0)
                {
                    this.rtbDataValue[i].Size = new System.Drawing.Size(pnlMain.Size.Width - 75, 51);
                }
                else
                {
                    this.rtbDataValue[i].Size = new System.Drawing.Size(this.rtbDataValue[0].Width, 51);
                }

                this.rtbDataValue[i].TabIndex = 2;
                this.rtbDataValue[i].Text = "";
                this.rtbDataValue[i].Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top;
                this.rtbDataValue[i].ContentsResized += new System.Windows.Forms.ContentsResizedEventHandler(this.HightLightImage);


                this.btnBrowseImage[i] = new System.Windows.Forms.Button();

                this.btnBrowseImage[i].Anchor = System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top;
                if (i == 4)       //always set reference control's value here i.e. the Value control on the Form.
                {
                    this.btnBrowseImage[i].Location = new System.Drawing.Point(this.rtbDataValue[0].Location.X + this.rtbDataValue[0].Width - 9, this.rtbDataValue[i].Location.Y);
                }
                else            // The reference control is here. set the difference to all icons when you change a control in the form in Designer
                {
                    this.btnBrowseImage[i].Location = new System.Drawing.Point(this.rtbDataValue[0].Location.X + this.rtbDataValue[0].Width + 9 - 2, this.rtbDataValue[i].Location.Y);
                }
                         


                this.btnBrowseImage[i].Name = "btnBrowseImage" + i;
                this.btnBrowseImage[i].Size = new System.Drawing.Size(25, 21);
                this.btnBrowseImage[i].TabIndex = 1;
                this.btnBrowseImage[i].Text = "...";
                this.btnBrowseImage[i].UseVisualStyleBackColor = true;

                if (sCaptionBrowseToolTip != "")
                {
                    oToolTip.SetToolTip(this.btnBrowseImage[i], sCaptionBrowseToolTip);
                }
                else
                {
                    oToolTip.SetToolTip(this.btnBrowseImage[i], "Browse Image");
                }

                this.btnBrowseImage[i].Click += new System.EventHandler(this.btnBrowseImage_Click);

                this.picBox[i] = new System.Windows.Forms.PictureBox();

                this.picBox[i].Anchor = System.Windows.Forms.AnchorStyles.Right | System.Windows.Forms.AnchorStyles.Top;

                if (i == 4)       //always set reference control's value here i.e. the Value control on the Form.
                {
                    this.picBox[i].Location = new System.Drawing.Point(this.rtbDataValue[0].Location.X + this.rtbDataValue[0].Width - 9 + 5, this.rtbDataValue[i].Location.Y + this.rtbDataValue[i].Height - 15);
                }
                else            // The reference control is here. set the difference to all icons when you change a control in the form in Designer
                {
                    this.picBox[i].Location = new System.Drawing.Point(this.rtbDataValue[0].Location.X + this.rtbDataValue[0].Width + 7 + 5, this.rtbDataValue[i].Location.Y + this.rtbDataValue[i].Height - 15);
                }


                this.picBox[i].Name = "picBox" + i;
                this.picBox[i].Size = new System.Drawing.Size(16, 16);
                this.picBox[i].TabIndex = 0;
                this.picBox[i].TabStop = false;
                this.picBox[i].Image = (System.Drawing.Image)imageList1.Images[0];
                this.picBox[i].Cursor = System.Windows.Forms.Cursors.Hand;
                this.picBox[i].Click += new System.EventHandler(this.picBox_Click);

                this.pnlData.Controls.Add((System.Windows.Forms.Control)this.rtbDataValue[i]);
                this.pnlData.Controls.Add((System.Windows.Forms.Control)this.btnBrowseImage[i]);
                this.pnlData.Controls.Add(this.picBox[i]);
            }
        }

        /// <summary>
        /// Loads the Values from Xml file
        /// </summary>
        private void LoadData()
        {
            int i = 0;
            try
            {
                LoadForm();
                dom = new System.Xml.XmlDocument();
                dom.XmlResolver = null;
                dom.Load(xmlFile);

                Manager = new System.Xml.XmlNamespaceManager(dom.NameTable);
                int nIndexColon;
                string sPrefix;
                if (dom.DocumentElement.Name.Contains(":"))
                {
                    nIndexColon = dom.DocumentElement.Name.IndexOf(':');
                    sPrefix = dom.DocumentElement.Name.Substring(0, nIndexColon);
                    Manager.AddNamespace(sPrefix, dom.DocumentElement.Attributes.GetNamedItem("xmlns:" + sPrefix).Value.ToString());
                }
                else
                {
                    Manager.AddNamespace("", "");
                }
                
                int nCounter = 0;
                for (i = 0; i < xd.DocumentElement.ChildNodes.Count; i++)
                {
                    try
                    {
                        string sCaption = "";
                        System.Xml.XmlNodeList xn = xd.DocumentElement.ChildNodes[i].SelectNodes("Caption");
                        for (int j = 0; j < xn.Count; j++)
                        {
                            if (xn[j].Attributes["lang"].Value == language)
                                sCaption = xn[j].InnerXml;
                        }

                        LoadControl(nCounter, sCaption, 0);

                        string sPath = xd.DocumentElement.ChildNodes[i].SelectNodes("Path")[0].InnerXml;

                        string[] sText = sPath.Split('/');

                        string sPosition = xd.DocumentElement.ChildNodes[i].SelectNodes("Position")[0].InnerXml;
                        string[] sPos = sPosition.Split('/');

                        if (sPos.Length >= 1)
                        {
                            if (sPos.Length == 1)
                            {
                                if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Element")
                                {
                                    LoadControl(nCounter, sCaption, 1);
                                    rtbDataValue[nCounter].Text = RemoveCharacterEntities(dom.DocumentElement.InnerXml.TrimStart());
                                    nCounter += 1;
                                }
                                else if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Attribute")
                                {
                                    LoadControl(nCounter, sCaption, 1);
                                    rtbDataValue[nCounter].Text = (dom.DocumentElement.Attributes.GetNamedItem(sText[sText.Length - 1]).Value).TrimStart();
                                    nCounter += 1;
                                }

                            }
                            else if (sPos.Length >= 2)
                            {
                                int repeatLevel = sPos.Length;
                                for (int j = 1; j < sPos.Length; j++)
                                {
                                    if (sPos[j] == "n")
                                        repeatLevel = j;
                                }
                                System.Xml.XmlNodeList nodes;
                                System.Xml.XmlNode node;
                                nodes = dom.DocumentElement.SelectNodes(sText[1], this.Manager);
                                if (sPos[1] != "n")
                                {
                                    node = nodes[Convert.ToInt32(sPos[1]) - 1];
                                }
                                else
                                {
                                    node = dom.DocumentElement;
                                }

                                if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Element")
                                {
                                    for (int j = 2; j < repeatLevel; j++)
                                    {
                                        System.Xml.XmlNodeList matches = node.SelectNodes(sText[j],Manager);
                                        node = matches[Convert.ToInt32(sPos[j]) - 1];
                                    }
                                    if (repeatLevel == sPos.Length)
                                    {
                                        LoadControl(nCounter, "", 1);
                                        rtbDataValue[nCounter].Text = RemoveCharacterEntities(node.InnerXml.TrimStart());
                                        nCounter += 1;
                                    }
                                }
                                else if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Attribute")
                                {
                                    for (int j = 2; j < repeatLevel - 1; j++)
                                    {
                                        System.Xml.XmlNodeList matches = node.SelectNodes(sText[j],Manager);
                                        node = matches[Convert.ToInt32(sPos[j]) - 1];
                                    }
                                    if (repeatLevel == sPos.Length)
                                    {
                                        LoadControl(nCounter, "", 1);
                                        rtbDataValue[nCounter].Text = node.Attributes.GetNamedItem(sText[sText.Length - 1]).Value.TrimStart();
                                        nCounter += 1;
                                    }
                                }
                                if (repeatLevel < sPos.Length)
                                {
                                    nodes = node.SelectNodes(sText[repeatLevel],Manager);

                                    for (int k = 0; k < nodes.Count; k++)
                                    {
                                        try
                                        {
                                            node = nodes[k];
                                            if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Element")
                                            {
                                                for (int j = repeatLevel + 1; j < sText.Length; j++)
                                                {
                                                    System.Xml.XmlNodeList matches = node.SelectNodes(sText[j],Manager);
                                                    node = matches[Convert.ToInt32(sPos[j]) - 1];
                                                }
                                                LoadControl(nCounter, "", 1);

                                                // Change Character Entities
                                                rtbDataValue[nCounter].Text = (RemoveCharacterEntities(node.InnerXml.TrimStart()));
                                                nCounter += 1;
                                            }
                                            else if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Attribute")
                                            {
                                                for (int j = repeatLevel + 1; j < sText.Length - 1; j++)
                                                {
                                                    System.Xml.XmlNodeList matches = node.SelectNodes(sText[j],Manager);
                                                    node = matches[Convert.ToInt32(sPos[j]) - 1];
                                                }
                                                LoadControl(nCounter, "", 1);
                                                rtbDataValue[nCounter].Text = node.Attributes.GetNamedItem(sText[sText.Length - 1]).Value.TrimStart();
                                                nCounter += 1;
                                            }
                                        }
                                        catch (Exception ex)
                                        {
                                            ex.ToString();
                                            if (i <= 1 && k <= 1)
                                            {
                                                tabMetaData.TabPages[1].Focus();
                                                tabMetaData.TabPages[1].Show();
                                                tabMetaData.TabPages[0].Controls.Clear();
                                                tabMetaData.TabPages[0].Hide();
                                                IsSource = true;
                                                IsForm = false;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        ex.ToString();
                        if (i <= 1)
                        {
                            tabMetaData.TabPages[1].Focus();
                            tabMetaData.TabPages[1].Show();
                            tabMetaData.TabPages[0].Controls.Clear();
                            tabMetaData.TabPages[0].Hide();
                            IsSource = true;
                            IsForm = false;
                        }
                    }
                }
                IsForm = true;
                IsSource = false;
            }
            catch (Exception ex)
            {
                ex.ToString();
                if (i <= 1)
                {
                    tabMetaData.TabPages[1].Focus();
                    tabMetaData.TabPages[1].Show();
                    tabMetaData.TabPages[0].Controls.Clear();
                    tabMetaData.TabPages[0].Hide();
                    IsSource = true;
                    IsForm = false;
                }
            }
        }

        /// <summary>
        /// Loads the XSLT
        /// </summary>
        /// <param name="xslt">XSLT File Path</param>
        private void LoadXSLT(string xslt)
        {
            try
            {
                System.IO.StreamReader sr = new System.IO.StreamReader(xslt);
                rtbXSLT.Text = sr.ReadToEnd();
                sr.Close();
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }

        /// <summary>
        /// HTML Preview in the Preview tab
        /// </summary>
        /// <param name="xslt">XSLT File Path</param>
        private void LoadPreview(string xslt)
        {
            try
            {
                bool status = true;
                try
                {
                    System.Xml.XmlDocument xdoc = new System.Xml.XmlDocument();
                    xdoc.XmlResolver = null;
                    xdoc.Load(xmlFile);
                    System.Xml.XPath.XPathNavigator xnav = xdoc.DocumentElement.CreateNavigator();
                    System.Xml.Xsl.XslTransform xsc = new System.Xml.Xsl.XslTransform();
                    xsc.Load(xslt);
                }
                catch (Exception ex)
                {
                    ex.ToString();
                    status = false;
                }
                if (!status)
                {
                    webBrowser1.Navigate(new Uri(xmlFile));
                }
                else
                {
                    string xsltPath = "";
                    xsltPath = xslt.Replace('\\', '/');

                    string folder = xmlFile.Substring(0, xmlFile.LastIndexOf('/'));
                    System.IO.FileStream fs = System.IO.File.Create(folder + "/md_temp.htm");
                    fs.Close();
                    System.IO.StreamWriter sw = new System.IO.StreamWriter(folder + "/md_temp.htm");
                    sw.WriteLine("<html>");
                    sw.WriteLine("<body>");
                    sw.WriteLine("<script type='text/javascript'>");
                    sw.WriteLine("var xml = new ActiveXObject('Microsoft.XMLDOM')");
                    sw.WriteLine("xml.async = false");
                    sw.WriteLine("xml.load('" + xmlFile.Replace('\\', '/') + "')");
                    sw.WriteLine("var xsl = new ActiveXObject('Microsoft.XMLDOM')");
                    sw.WriteLine("xsl.async = false");
                    sw.WriteLine("xsl.load('" + xsltPath + "')");
                    sw.WriteLine("document.write(xml.transformNode(xsl))");
                    sw.WriteLine("</script>");
                    sw.WriteLine("</body>");
                    sw.WriteLine("</html>");

                    sw.Close();
                    webBrowser1.Navigate(new System.Uri(folder + "/md_temp.htm"));

                }
            }
            catch (Exception ex)
            {
                ex.ToString();
                webBrowser1.Navigate(new Uri(xmlFile));
            }
        }

        /// <summary>
        /// Save the form
        /// </summary>
        public void di_met_Save()
        {
            try
            {
                this.SaveXslt();
                if (xsltFile_Browse != "")
                    System.IO.File.WriteAllText(xsltFile_Browse, this.rtbXSLT.Text);
                if (IsForm)
                    this.SaveXml();
                else if (IsSource)
                    this.uctXMLEditor1.di_met_Save();
                LoadPreview(xsltFile);
                LoadData();
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }

        private void SaveXslt()
        {
            try
            {
                System.IO.File.WriteAllText(xsltFile, this.rtbXSLT.Text);
            }
            catch (Exception ex)
            {
                ex.ToString();
            }
        }

        /// <summary>
        /// Save the Xml from the values in the Form
        /// </summary>
        private bool SaveXml()
        {
            bool bUpdate;
            int i = 0;

            try
            {
                int nCounter = 0;
                for (i = 0; i < xd.DocumentElement.ChildNodes.Count; i++)
                {
                    try
                    {
                        string sPath = xd.DocumentElement.ChildNodes[i].SelectNodes("Path")[0].InnerXml;

                        string[] sText = sPath.Split('/');

                        string sPosition = xd.DocumentElement.ChildNodes[i].SelectNodes("Position")[0].InnerXml;
                        string[] sPos = sPosition.Split('/');

                        if (sPos.Length >= 1)
                        {
                            if (sPos.Length == 1)
                            {
                                if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Element")
                                {
                                    dom.DocumentElement.InnerXml = SetCharacterEntities(rtbDataValue[nCounter].Text);
                                    nCounter += 1;
                                }
                                else if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Attribute")
                                {
                                    dom.DocumentElement.Attributes.GetNamedItem(sText[sText.Length - 1]).Value = rtbDataValue[nCounter].Text;
                                    nCounter += 1;
                                }

                            }
                            else if (sPos.Length >= 2)
                            {
                                int repeatLevel = sPos.Length;
                                for (int j = 1; j < sPos.Length; j++)
                                {
                                    if (sPos[j] == "n")
                                        repeatLevel = j;
                                }
                                System.Xml.XmlNodeList nodes;
                                System.Xml.XmlNode node;
                                nodes = dom.DocumentElement.SelectNodes(sText[1], this.Manager);
                                if (sPos[1] != "n")
                                {
                                    node = nodes[Convert.ToInt32(sPos[1]) - 1];
                                }
                                else
                                {
                                    node = dom.DocumentElement;
                                }

                                if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Element")
                                {
                                    for (int j = 2; j < repeatLevel; j++)
                                    {
                                        System.Xml.XmlNodeList matches = node.SelectNodes(sText[j], this.Manager);
                                        node = matches[Convert.ToInt32(sPos[j]) - 1];
                                    }
                                    if (repeatLevel == sPos.Length)
                                    {
                                        node.InnerXml = SetCharacterEntities(rtbDataValue[nCounter].Text);
                                        nCounter += 1;
                                    }
                                }
                                else if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Attribute")
                                {
                                    for (int j = 2; j < repeatLevel - 1; j++)
                                    {
                                        System.Xml.XmlNodeList matches = node.SelectNodes(sText[j], this.Manager);
                                        node = matches[Convert.ToInt32(sPos[j]) - 1];
                                    }
                                    if (repeatLevel == sPos.Length)
                                    {
                                        node.Attributes.GetNamedItem(sText[sText.Length - 1]).Value = rtbDataValue[nCounter].Text;
                                        nCounter += 1;
                                    }
                                }
                                if (repeatLevel < sPos.Length)
                                {
                                    nodes = node.SelectNodes(sText[repeatLevel], this.Manager);

                                    for (int k = 0; k < nodes.Count; k++)
                                    {
                                        try
                                        {
                                            node = nodes[k];
                                            if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Element")
                                            {
                                                for (int j = repeatLevel + 1; j < sText.Length; j++)
                                                {
                                                    System.Xml.XmlNodeList matches = node.SelectNodes(sText[j], this.Manager);
                                                    node = matches[Convert.ToInt32(sPos[j]) - 1];
                                                }
                                                node.InnerXml = SetCharacterEntities(rtbDataValue[nCounter].Text);
                                                nCounter += 1;
                                            }
                                            else if (xd.DocumentElement.ChildNodes[i].SelectNodes("Type")[0].InnerXml == "Attribute")
                                            {
                                                for (int j = repeatLevel + 1; j < sText.Length - 1; j++)
                                                {
                                                    System.Xml.XmlNodeList matches = node.SelectNodes(sText[j], this.Manager);
                                                    node = matches[Convert.ToInt32(sPos[j]) - 1];
                                                }
                                                node.Attributes.GetNamedItem(sText[sText.Length - 1]).Value = rtbDataValue[nCounter].Text;
                                                nCounter += 1;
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
                    }
                    catch (Exception ex)
                    {
                        ex.ToString();
                    }
                }
                dom.Save(xmlFile);
                bUpdate=true;
            }
            catch (Exception ex)
            {
                ex.ToString();
                bUpdate = false;
            }
            return bUpdate;
        }
 
        private string SetCharacterEntities(string sSrcText)
        {

            string sTrgText = sSrcText.Replace("&", "&amp;");
            sTrgText = sTrgText.Replace("<", "&lt;");

            return  sTrgText;

        }
        private string RemoveCharacterEntities(string sSrcText)
        {
            string sTrgText = sSrcText.Replace("&lt;", "<");
            sTrgText = sTrgText.Replace("&gt;", ">");
            // &amp; is replaced at the end to fulfill combinations like &amp;apos;
             sTrgText = sTrgText.Replace("&amp;", "&");
            return sTrgText;
        }

        private System.Xml.XmlNodeList SelectNodes(System.Xml.XmlNode xn, string nodename)
        {
            System.Xml.XmlNodeList xnl = xn.ChildNodes;
            for(int i = 0; i < xn.ChildNodes.Count; i++)
            {
                if(xn.ChildNodes[i].Name != nodename)
                {
                    xnl[i].RemoveAll();
                }
            }
            return xnl;
        }

        /// <summary>
        /// To Display URL
        /// </summary>
        /// <param name="sUrl">Url String</param>
        public void DisplayUrl(string sUrl)
        {
            try
            {
                int index = Convert.ToInt32(this.ActiveControl.Name.Replace("btnBrowseImage", ""));
                rtbDataValue[index].Focus();
                if (rtbDataValue[index].Text.TrimStart().Length == 0)
                {
                    rtbDataValue[index].Text = sUrl;
                }
                else
                {
                    rtbDataValue[index].Text = rtbDataValue[index].Text.Substring(0, rtbDataValue[index].SelectionStart) + " " + sUrl + " " + rtbDataValue[index].Text.Substring(rtbDataValue[index].SelectionStart, rtbDataValue[index].Text.Length - rtbDataValue[index].SelectionStart);
                }
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// To insert the image as DB Blob
        /// </summary>
        /// <param name="sImagePath">Absolute Path to the image (On the user machine)</param>
        /// <returns>Nid of the inserted record if success. Else 0.</returns>
        public static int InsertImage(string sImagePath)
        {
            int nRetVal = 0;
            try
            {
                if (sImagePath != "")
                {
                    System.IO.MemoryStream oMemStream = new System.IO.MemoryStream();
                    System.Drawing.Image oImage;
                    string sIconType = "";

                    sIconType = System.IO.Path.GetExtension(sImagePath).Substring(1);
 
                    oImage = System.Drawing.Image.FromFile(sImagePath);
                    int w = oImage.Width;
                    int h = oImage.Height;
                    oImage.Save(oMemStream, oImage.RawFormat);
                    byte[] imageContent = new Byte[Convert.ToInt32(oMemStream.Length)];
                    oMemStream.Position = 0;
                    oMemStream.Read(imageContent, 0, Convert.ToInt32(oMemStream.Length));

                    try
                    {
                        System.Data.OleDb.OleDbCommand objCmd;
                        System.Data.OleDb.OleDbParameter objParam;
                        objCmd = new System.Data.OleDb.OleDbCommand("INSERT INTO " + msDBPrefix +
                            "Icons (Icon_Type,Icon_Dim_W,Icon_Dim_H,Element_Type,Element_NId,Element_Icon) VALUES (?,?,?,?,?,?)",
                            (System.Data.OleDb.OleDbConnection)goMD_DB.GetConnection);

                        objCmd.CommandType = System.Data.CommandType.Text;

                        objCmd.Parameters.AddWithValue("@Icon_Type", sIconType);
                        objCmd.Parameters.AddWithValue("@Icon_Dim_W", w);
                        objCmd.Parameters.AddWithValue("@Icon_Dim_H", h);
                        objCmd.Parameters.AddWithValue("@Element_Type", msElementType);
                        objCmd.Parameters.AddWithValue("@Element_NId", Convert.ToInt32(msElementNid));

                        objParam = new System.Data.OleDb.OleDbParameter();
                        objParam.ParameterName = "@Element_Icon";
                        objParam.OleDbType = System.Data.OleDb.OleDbType.Binary;
                        objParam.Value = imageContent;
                        objCmd.Parameters.Add(objParam);

                        objCmd.ExecuteNonQuery();
                        nRetVal = Convert.ToInt32(goMD_DB.ExecuteScalar("SELECT @@IDENTITY"));

                        objCmd.Dispose();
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
            return nRetVal;
        }

        /// <summary>
        /// To Get the Image from Path 
        /// </summary>
        /// <param name="img">Path to Image</param>
        /// <param name="iWidth">Image Width</param>
        /// <param name="iHeight">Image Height</param>
        /// <returns>Returns Image</returns>
        public System.Drawing.Image GetImage(System.Drawing.Image img, int iWidth, int iHeight)
        {
            if (img == null)
            {
                return null;
            }
            System.Drawing.Bitmap scaledBitmap = new System.Drawing.Bitmap(iWidth, iHeight);

            System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(scaledBitmap);

            System.IO.MemoryStream str = new System.IO.MemoryStream();

            return null;
        }

        /// <summary>
        /// Highlight Image
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">Event Args</param>
        void HightLightImage(object sender, System.Windows.Forms.ContentsResizedEventArgs e)
        {
        }

        #region Events

        private void btnSave_Click(object sender, System.EventArgs e)
        {
            this.di_met_Save();
        }

        private void openFileDialog1_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.txtPath.Text = openFileDialog1.FileName;
            this.xsltFile_Browse = this.txtPath.Text;
            LoadPreview(xsltFile_Browse);
            LoadXSLT(xsltFile_Browse);
        }

        private void picBox_Click(object sender, System.EventArgs e)
        {
            PictureBox pic = (PictureBox)sender;
            int index = Convert.ToInt32(pic.Name.Replace("picBox", ""));
            string lblName = "";
            if (lblDataName[index] != null)
            {
                lblName = lblDataName[index].Text;
            }

            MetaDataEditor.frmBrowse ofrmBrowse = new MetaDataEditor.frmBrowse(lblName, rtbDataValue[index].Text);
            ofrmBrowse.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            ofrmBrowse.Size = this.ParentForm.Size;
            ofrmBrowse.MinimumSize = this.ParentForm.Size;
            ofrmBrowse.di_prp_Path = System.IO.Path.GetDirectoryName(this.xmlFile);
            ofrmBrowse.di_prp_CaptionBrowse = sCaptionBrowse;
            ofrmBrowse.di_prp_CaptionOk = sCaptionOk;
            ofrmBrowse.di_prp_CaptionCancel = sCaptionCancel;
			ofrmBrowse.di_prp_CaptionForm = CapFrom;
            ofrmBrowse.ShowDialog(this);
            rtbDataValue[index].Text = ofrmBrowse.di_prp_Content;

            if (ofrmBrowse.di_prp_InsertedNids.Length > 0 && msInsertedImageNids.Length > 0)
            {
                msInsertedImageNids += ",";
            }
            msInsertedImageNids += ofrmBrowse.di_prp_InsertedNids;
            ofrmBrowse.Dispose(); ofrmBrowse=null;
        }

        private void btnBrowseImage_Click(object sender, System.EventArgs e)
        {
            this.openImageFileDialog.Filter = uctMetaDataEditor.PIC_IMAGE_GIF + "|" + uctMetaDataEditor.PIC_IMAGE_JPG + "|" + uctMetaDataEditor.PIC_IMAGE_PNG + "|" + uctMetaDataEditor.MS_ICON_ICO;
            this.openImageFileDialog.ShowDialog();
        }

        private void btnBrowse_Click_1(object sender, System.EventArgs e)
        {
            this.openFileDialog1.Filter = MS_XSL_XSL;
            this.openFileDialog1.ShowDialog();
        }

        private void tabMetaData_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (xsltFile != "")
            {
                this.SaveXslt();
            }
            if (this.tabMetaData.SelectedIndex == 0)    //Form
            {
                if (IsSource)
                {
                    this.uctXMLEditor1.di_met_Save();
                    if (xmlFile != "")
                    {
                        LoadData();
                    }
                }
                IsForm = true;
                IsSource = false;
            }
            else if (this.tabMetaData.SelectedIndex == 1)//Source
            {
                try
                {
                    if (IsForm)
                    {
                        this.SaveXml();
                        try
                        {
                            this.uctXMLEditor1.di_prp_XMLFileName = xmlFile;
                        }
                        catch (Exception ex)
                        {
                            ex.ToString();
                        }
                    }
                    IsSource = true;
                    IsForm = false;
                    this.uctXMLEditor1.di_prp_ClearAll();
                }
                catch (Exception ex)
                {
                    ex.ToString();
                }
            }
            else if (this.tabMetaData.SelectedIndex == 3)	//Preview
            {
                if (IsForm)
                {
                    this.SaveXml();
                }
                else if (IsSource)
                {
                    this.uctXMLEditor1.di_met_Save();
                }
                if (xsltFile != "")
                {
                    LoadPreview(xsltFile);
                }
            }
        }

        private void openImageFileDialog_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
        {
            int nNidInserted = 0;
            try
            {
                if (System.IO.File.Exists(openImageFileDialog.FileName))
                {
                    
                    nNidInserted = InsertImage(openImageFileDialog.FileName);
                    if (nNidInserted == 0)
                    {
                        return;
                    }
                    if (msInsertedImageNids.Length > 0)
                    {
                        msInsertedImageNids += ",";
                    }
                    msInsertedImageNids += nNidInserted;
                    System.Drawing.Image img = System.Drawing.Image.FromFile(openImageFileDialog.FileName);
                    img.Save(System.IO.Path.GetDirectoryName(this.xmlFile) + "/" + nNidInserted + System.IO.Path.GetExtension(openImageFileDialog.FileName));
                }
                this.DisplayUrl(msPrefix + nNidInserted + System.IO.Path.GetExtension(openImageFileDialog.FileName));
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.ToString());
            }
        }

        #endregion

        #region Component Designer generated code
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(uctMetaDataEditor));
            this.pnlMain = new System.Windows.Forms.Panel();
            this.tabMetaData = new Xml_Editor.RTLTabControl();
            this.tabForm = new System.Windows.Forms.TabPage();
            this.pnlData = new Xml_Editor.RTLPanel();
            this.tabSource = new System.Windows.Forms.TabPage();
            this.uctXMLEditor1 = new XML_Editor.uctXMLEditor();
            this.tabXSLT = new System.Windows.Forms.TabPage();
            this.pnlXSLT = new System.Windows.Forms.Panel();
            this.pnlSource = new Xml_Editor.RTLPanel();
            this.rtbXSLT = new System.Windows.Forms.RichTextBox();
            this.pnlBrowse = new Xml_Editor.RTLPanel();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.txtPath = new System.Windows.Forms.TextBox();
            this.tabPreview = new System.Windows.Forms.TabPage();
            this.pnlPreview = new Xml_Editor.RTLPanel();
            this.webBrowser1 = new System.Windows.Forms.WebBrowser();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.openImageFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.pnlMain.SuspendLayout();
            this.tabMetaData.SuspendLayout();
            this.tabForm.SuspendLayout();
            this.tabSource.SuspendLayout();
            this.tabXSLT.SuspendLayout();
            this.pnlXSLT.SuspendLayout();
            this.pnlSource.SuspendLayout();
            this.pnlBrowse.SuspendLayout();
            this.tabPreview.SuspendLayout();
            this.pnlPreview.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.AutoScroll = true;
            this.pnlMain.Controls.Add(this.tabMetaData);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.Location = new System.Drawing.Point(0, 0);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(722, 555);
            this.pnlMain.TabIndex = 0;
            // 
            // tabMetaData
            // 
            this.tabMetaData.Controls.Add(this.tabForm);
            this.tabMetaData.Controls.Add(this.tabSource);
            this.tabMetaData.Controls.Add(this.tabXSLT);
            this.tabMetaData.Controls.Add(this.tabPreview);
            this.tabMetaData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabMetaData.Location = new System.Drawing.Point(0, 0);
            this.tabMetaData.Name = "tabMetaData";
            this.tabMetaData.SelectedIndex = 0;
            this.tabMetaData.Size = new System.Drawing.Size(722, 555);
            this.tabMetaData.TabIndex = 0;
            this.tabMetaData.SelectedIndexChanged += new System.EventHandler(this.tabMetaData_SelectedIndexChanged);
            // 
            // tabForm
            // 
            this.tabForm.Controls.Add(this.pnlData);
            this.tabForm.Location = new System.Drawing.Point(4, 22);
            this.tabForm.Name = "tabForm";
            this.tabForm.Padding = new System.Windows.Forms.Padding(3);
            this.tabForm.Size = new System.Drawing.Size(714, 529);
            this.tabForm.TabIndex = 0;
            this.tabForm.Text = "Form";
            this.tabForm.UseVisualStyleBackColor = true;
            // 
            // pnlData
            // 
            this.pnlData.AutoScroll = true;
            this.pnlData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlData.Location = new System.Drawing.Point(3, 3);
            this.pnlData.Name = "pnlData";
            this.pnlData.Size = new System.Drawing.Size(708, 523);
            this.pnlData.TabIndex = 0;
            // 
            // tabSource
            // 
            this.tabSource.Controls.Add(this.uctXMLEditor1);
            this.tabSource.Location = new System.Drawing.Point(4, 22);
            this.tabSource.Name = "tabSource";
            this.tabSource.Padding = new System.Windows.Forms.Padding(3);
            this.tabSource.Size = new System.Drawing.Size(714, 529);
            this.tabSource.TabIndex = 1;
            this.tabSource.Text = "Source";
            this.tabSource.UseVisualStyleBackColor = true;
            // 
            // uctXMLEditor1
            // 
            this.uctXMLEditor1.di_prp_CaptionAttribute = "";
            this.uctXMLEditor1.di_prp_CaptionData = "";
            this.uctXMLEditor1.di_prp_CaptionForm = "";
            this.uctXMLEditor1.di_prp_CaptionGrid = "";
            this.uctXMLEditor1.di_prp_CaptionSource = "";
            this.uctXMLEditor1.di_prp_CaptionTagName = "";
            this.uctXMLEditor1.di_prp_CaptionText = "";
            this.uctXMLEditor1.di_prp_XMLFileName = null;
            this.uctXMLEditor1.di_prp_XSDFileName = null;
            this.uctXMLEditor1.di_prp_XSLFileName = null;
            this.uctXMLEditor1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uctXMLEditor1.Location = new System.Drawing.Point(3, 3);
            this.uctXMLEditor1.Name = "uctXMLEditor1";
            this.uctXMLEditor1.Size = new System.Drawing.Size(708, 523);
            this.uctXMLEditor1.TabIndex = 0;
            // 
            // tabXSLT
            // 
            this.tabXSLT.Controls.Add(this.pnlXSLT);
            this.tabXSLT.Location = new System.Drawing.Point(4, 22);
            this.tabXSLT.Name = "tabXSLT";
            this.tabXSLT.Size = new System.Drawing.Size(714, 529);
            this.tabXSLT.TabIndex = 3;
            this.tabXSLT.Text = "XSLT";
            this.tabXSLT.UseVisualStyleBackColor = true;
            // 
            // pnlXSLT
            // 
            this.pnlXSLT.Controls.Add(this.pnlSource);
            this.pnlXSLT.Controls.Add(this.pnlBrowse);
            this.pnlXSLT.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlXSLT.Location = new System.Drawing.Point(0, 0);
            this.pnlXSLT.Name = "pnlXSLT";
            this.pnlXSLT.Size = new System.Drawing.Size(714, 529);
            this.pnlXSLT.TabIndex = 0;
            // 
            // pnlSource
            // 
            this.pnlSource.Controls.Add(this.rtbXSLT);
            this.pnlSource.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSource.Location = new System.Drawing.Point(0, 45);
            this.pnlSource.Name = "pnlSource";
            this.pnlSource.Size = new System.Drawing.Size(714, 484);
            this.pnlSource.TabIndex = 2;
            // 
            // rtbXSLT
            // 
            this.rtbXSLT.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rtbXSLT.Location = new System.Drawing.Point(0, 0);
            this.rtbXSLT.Name = "rtbXSLT";
            this.rtbXSLT.Size = new System.Drawing.Size(714, 484);
            this.rtbXSLT.TabIndex = 0;
            this.rtbXSLT.Text = "";
            // 
            // pnlBrowse
            // 
            this.pnlBrowse.Controls.Add(this.btnBrowse);
            this.pnlBrowse.Controls.Add(this.txtPath);
            this.pnlBrowse.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlBrowse.Location = new System.Drawing.Point(0, 0);
            this.pnlBrowse.Name = "pnlBrowse";
            this.pnlBrowse.Size = new System.Drawing.Size(714, 45);
            this.pnlBrowse.TabIndex = 1;
            // 
            // btnBrowse
            // 
            this.btnBrowse.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnBrowse.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnBrowse.Location = new System.Drawing.Point(664, 12);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(25, 21);
            this.btnBrowse.TabIndex = 3;
            this.btnBrowse.Text = "...";
            this.btnBrowse.UseVisualStyleBackColor = true;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click_1);
            // 
            // txtPath
            // 
            this.txtPath.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtPath.Location = new System.Drawing.Point(11, 12);
            this.txtPath.Name = "txtPath";
            this.txtPath.ReadOnly = true;
            this.txtPath.Size = new System.Drawing.Size(647, 20);
            this.txtPath.TabIndex = 2;
            this.txtPath.Text = "<Default>";
            // 
            // tabPreview
            // 
            this.tabPreview.Controls.Add(this.pnlPreview);
            this.tabPreview.Location = new System.Drawing.Point(4, 22);
            this.tabPreview.Name = "tabPreview";
            this.tabPreview.Size = new System.Drawing.Size(714, 529);
            this.tabPreview.TabIndex = 2;
            this.tabPreview.Text = "Preview";
            this.tabPreview.UseVisualStyleBackColor = true;
            // 
            // pnlPreview
            // 
            this.pnlPreview.Controls.Add(this.webBrowser1);
            this.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlPreview.Location = new System.Drawing.Point(0, 0);
            this.pnlPreview.Name = "pnlPreview";
            this.pnlPreview.Size = new System.Drawing.Size(714, 529);
            this.pnlPreview.TabIndex = 1;
            // 
            // webBrowser1
            // 
            this.webBrowser1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.webBrowser1.Location = new System.Drawing.Point(0, 0);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(714, 529);
            this.webBrowser1.TabIndex = 0;
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            this.openFileDialog1.FileOk += new System.ComponentModel.CancelEventHandler(this.openFileDialog1_FileOk);
            // 
            // openImageFileDialog
            // 
            this.openImageFileDialog.FileName = "openFileDialog2";
            this.openImageFileDialog.FileOk += new System.ComponentModel.CancelEventHandler(this.openImageFileDialog_FileOk);
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "Plus_Icon.gif");
            // 
            // uctMetaDataEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.Name = "uctMetaDataEditor";
            this.Size = new System.Drawing.Size(722, 555);
            this.pnlMain.ResumeLayout(false);
            this.tabMetaData.ResumeLayout(false);
            this.tabForm.ResumeLayout(false);
            this.tabSource.ResumeLayout(false);
            this.tabXSLT.ResumeLayout(false);
            this.pnlXSLT.ResumeLayout(false);
            this.pnlSource.ResumeLayout(false);
            this.pnlBrowse.ResumeLayout(false);
            this.pnlBrowse.PerformLayout();
            this.tabPreview.ResumeLayout(false);
            this.pnlPreview.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        private System.Windows.Forms.Panel pnlMain;
        private Xml_Editor.RTLTabControl tabMetaData;
        private System.Windows.Forms.TabPage tabForm;
        private System.Windows.Forms.TabPage tabSource;
        private System.Windows.Forms.TabPage tabPreview;
        private Xml_Editor.RTLPanel pnlPreview;
        private Xml_Editor.RTLPanel pnlData;
        private XML_Editor.uctXMLEditor uctXMLEditor1;
        private System.Windows.Forms.TabPage tabXSLT;
        private System.Windows.Forms.Panel pnlXSLT;
        private Xml_Editor.RTLPanel pnlSource;
        private System.Windows.Forms.RichTextBox rtbXSLT;
        private Xml_Editor.RTLPanel pnlBrowse;
        private System.Windows.Forms.Button btnBrowse;
        private System.Windows.Forms.TextBox txtPath;
        private System.Windows.Forms.WebBrowser webBrowser1;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.OpenFileDialog openImageFileDialog;
        private System.Windows.Forms.ImageList imageList1;
    }
}
