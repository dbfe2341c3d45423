/*
 * A wizard step in which the user picks a source file: first a folder, from a most-recently-used
 * combo or a folder dialog, then one file in the selection list. Radio buttons choose the type:
 * ".xls" for the SAS/Excel choice or ".xml" for the STATA/XML choice. Folder changes go through
 * showFiles, which updates or reloads the MRU for the checked type and points the selection list
 * at the combo text. On Next or on picking another form in the navigation combo,
 * processFileTypesVariables checks that a file is selected and writes the combined path and source
 * type into shared Utility fields. Navigation proceeds only when that check passes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Drawing;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using System.ComponentModel;
using System.Xml;

using GaltaRio.Lib.DI_LibRTL;

using DX_STATA.Classes;

namespace DX_STATA.Forms
{
    #region Default form

    /// <summary>
    /// Navigation lookups pass this.Name together with Utility.gsFormsNameArray, so the form's Name
    /// must match its entry there.
    /// </summary>
    public class frmSelectSourceFile : RTLForm
    {
        #region Variable Declarations

        #region Windows default variables

        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlTop;
        internal DI5_ToolBar.DI5_ToolBar ucDI5ToolBar;
        internal DI5_CaptionBar.DI5_CaptionBar ucDI5CaptionBar;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlTopBarBottom;
        internal DI5_NavigationBar.DI5_NavigationBar ucDI5NavigationBar;
        private GaltaRio.Lib.DI_LibRTL.RTLPanel pnlMain;
        internal DI5_SelectionList.DI5_SelectionList ucDI5SelectionList;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlCombo;
        internal System.Windows.Forms.ComboBox cmbFile;
        internal System.Windows.Forms.Label lblSAS;
        internal System.Windows.Forms.Label lblSTATA;
        internal System.Windows.Forms.RadioButton rbnSAS;
        internal System.Windows.Forms.RadioButton rbnSTATA;
        internal System.Windows.Forms.Button btnBrowse;

        private System.ComponentModel.IContainer components = null;

        #endregion Windows default variables

        #region Constructor

        public frmSelectSourceFile()
        {
            //'This call is required by the designer.
            InitializeComponent();

            // Set after InitializeComponent so the designer's layout exists before mirroring is
            // applied from the shared RTL setting.
            Mirrored = Utility.RTL;
        }

        #endregion Constructor

        #endregion Variable Declarations

        #region Event Handling Methods

        private void frmSelectSourceFile_Load(Object sender, EventArgs e)
        {
            // Only "DX STATA" offers both choices. Any other name hides the radios, moves the
            // combo and browse button to top 4, shrinks the panel to 38 for the missing radio row,
            // and forces SAS mode. The designer checks rbnSTATA, so the STATA app starts in XML
            // mode.
            if (Utility.APP_NAME == "DX STATA")
            {
                rbnSAS.Visible = true;
                rbnSTATA.Visible = true;
            }
            else //DX SAS
            {
                cmbFile.Top = 4;
                btnBrowse.Top = 4;
                pnlCombo.Height = 38;
                rbnSAS.Visible = false;
                rbnSTATA.Visible = false;
                // Checking rbnSAS here raises rbnSAS_CheckedChanged, which already loads the SAS
                // MRU; the branch below loads it again.
                rbnSAS.Checked = true;                
            }
            Utility.DisableAllToolBarButtons(ucDI5ToolBar);
            
            if (rbnSAS.Checked)
            {
                ucDI5SelectionList.diprop_Extension = ".xls";
                Utility.GetMRU(MRUKey.MRU_SAS, ref cmbFile, true);
            }
            else if (rbnSTATA.Checked)
            {
                ucDI5SelectionList.diprop_Extension = ".xml";
                Utility.GetMRU(MRUKey.MRU_STATA, ref cmbFile, true);
            }
            // The list address is set only when the combo has text, so an empty MRU leaves the
            // list where it was.
            if (cmbFile.Text != "")
            {
                ucDI5SelectionList.diprop_Address = cmbFile.Text;
            }
        }

        private void frmSelectSourceFile_Activated(Object sender, EventArgs e)
        {
            // Runs on every activation, so captions, mirroring and radio positions are rebuilt
            // each time the form comes to the front.
            Utility.goFrmMain.Cursor = Cursors.Default;
            ApplyUserPreferences();
            // Assigned after ApplyUserPreferences, which sets the selected item to
            // gsFormsNameArray[0, 0]; this line wins.
            ucDI5NavigationBar.diprop_SelectedItem = this.Name;
        }

        private void uc_DI5_NavigationBar1_DINav_Next_Clicked()
        {
            // Moves on only after the selection is validated and stored. The empty direction
            // argument here and "PREV" in the Back handler choose the target form.
            if (processFileTypesVariables())
            {
                Utility.FindAndDisplayThisAppForm(Utility.GetNavigationForm(Utility.gsFormsNameArray, this.Name, ""));
            }
        }

        private void uc_DI5_NavigationBar1_DINav_Cancel_Clicked()
        {
            Utility.ClearObjects(true);
        }

        private void uc_DI5_NavigationBar1_DINav_Previous_Clicked()
        {
            // Going back skips validation and leaves the stored source file untouched.
            Utility.FindAndDisplayThisAppForm(Utility.GetNavigationForm(Utility.gsFormsNameArray, this.Name, "PREV"));
        }

        private void uc_DI5_NavigationBar1_DINav_FormSelection_Changed(string sFormName)
        {
            // Re-selecting this form does nothing; any other target needs a valid file selection
            // first.
            if (sFormName != this.Name)
            {
                if (processFileTypesVariables())
                {
                    Utility.FindAndDisplayThisAppForm(sFormName);
                }
            }
        }

        #endregion Event Handling Methods

        #region Methods

        public void ApplyUserPreferences()
        {
            XmlDocument oLangXML = new XmlDocument();

            oLangXML = Utility.GetLngFileWithPath();

            ucDI5NavigationBar.diprop_RTL = Utility.RTL;

            // Caption Text
            ucDI5CaptionBar.diprop_CaptionLeft = Utility.gsFormsNameArray[0, 1];
            
            //Selection List
            ucDI5SelectionList.diprop_MultiSelect = true;
            // Multi-select is on while the list is set up from the language file, then switched
            // off so only one file can be picked.
            Utility.SetSelectionList(ref oLangXML, ucDI5SelectionList);
            ucDI5SelectionList.diprop_RTL = Utility.RTL;
            ucDI5SelectionList.diprop_MultiSelect = false;

            // Navigation Bar
            Utility.MakeNavigationCombo(ref ucDI5NavigationBar);
            Utility.SetNavigationBarText(oLangXML, ucDI5NavigationBar);
            ucDI5NavigationBar.diprop_SelectedItem = Utility.gsFormsNameArray[0, 0];

            // Positions chain left to right: each label sits 3 px after its radio, and the SAS
            // radio sits 10 px after the XML label. With designer values, rbnSTATA at 14 and width
            // 16 puts lblSTATA at 33; a label width of 29 puts rbnSAS at 72 and lblSAS at 91.
            // Auto-sized label widths shift these after translation.
            lblSTATA.Left = rbnSTATA.Left + rbnSTATA.Width + 3;
            rbnSAS.Left = lblSTATA.Left + lblSTATA.Width + 10;
            lblSAS.Left = rbnSAS.Left + rbnSAS.Width + 3;

            Utility.SetToolBarText(ref oLangXML, ucDI5ToolBar);

            System.Windows.Forms.ToolTip oToolTip = new System.Windows.Forms.ToolTip();

            oToolTip.SetToolTip(btnBrowse, Utility.GetLngStringValue(oLangXML, "Browse"));
            rbnSAS.Text = Utility.GetLngStringValue(oLangXML,"EXCEL");
            rbnSTATA.Text = Utility.GetLngStringValue(oLangXML,"XML");


            //Apply user preferences
            // Set mirroring
            pnlMain.Mirrored = Utility.RTL;
            pnlTop.Mirrored = Utility.RTL;
            pnlTopBarBottom.Mirrored = Utility.RTL;
            pnlCombo.Mirrored = Utility.RTL;
            ucDI5CaptionBar.diprop_RTL = Utility.RTL;
            
            //Set text for controls
            Utility.SetNavigationBarText(oLangXML, ucDI5NavigationBar);

            if (Utility.RTL)
            {
                this.cmbFile.RightToLeft = RightToLeft.Yes;
            }
        }

        /// <summary>
        /// With nothing selected, it marks the input changed and clears the remembered file.
        /// Otherwise it reports a change only when the path differs from gsLastSelectedFile, which
        /// it then records. The shared flag is also the return value.
        /// </summary>
        private bool IsInputFileChanged(string sFilenameWPath)
        {
            if (ucDI5SelectionList.diprop_GetSelectedItems.Length == 0)
            {
                Utility.gbFileChanged = true;
                Utility.gsLastSelectedFile = "";
            }
            else if(sFilenameWPath != Utility.gsLastSelectedFile)
            {
                Utility.gsLastSelectedFile = sFilenameWPath;
                Utility.gbFileChanged = true;
            }
            else
            {
                Utility.gbFileChanged = false;
            }

            return Utility.gbFileChanged;
        }//IsInputFileChanged

        /// <summary>
        /// With onlyGetValue true, the combo is just reloaded from the checked type's MRU and the
        /// other two arguments are ignored. Otherwise filename and bSetValue go to SetMRU for that
        /// type. The extension filter is reset on every call.
        /// </summary>
        private void showFiles(string filename, bool bSetValue, bool onlyGetValue)
        {
            if (rbnSAS.Checked)
            {
                ucDI5SelectionList.diprop_Extension = ".xls";
                if (onlyGetValue)
                {
                    Utility.GetMRU(MRUKey.MRU_SAS, ref cmbFile, true);
                }
                else
				{
                	Utility.SetMRU(MRUKey.MRU_SAS, filename, ref cmbFile, bSetValue, true);
				}
            }
            else if (rbnSTATA.Checked)
            {
                ucDI5SelectionList.diprop_Extension = ".xml";
                if (onlyGetValue)
                {
                    Utility.GetMRU(MRUKey.MRU_STATA, ref cmbFile, true);
                }
                else
                {
                	Utility.SetMRU(MRUKey.MRU_STATA, filename, ref cmbFile, bSetValue, true);
				}
            }
            if (cmbFile.Text != "")
            {
                ucDI5SelectionList.diprop_Address = cmbFile.Text;
            }
        }

        private bool processFileTypesVariables()
        {
            bool bRetVal;
            SourceType sourceFileTypeTemp;
            string sFilenameWithPath = string.Empty;

            // With no selection, it warns, re-selects this form in the navigation combo so it does
            // not show the unreached target, and blocks navigation.
            if (ucDI5SelectionList.diprop_GetSelectedItems.Length == 0)
            {
                Utility.ShowMsg(MessageStrings.ENTER_FILENAME, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);

                ucDI5NavigationBar.diprop_SelectedItem = this.Name;

                bRetVal = false;
            }
            else
            {
                // Any state other than SAS checked is treated as XML.
                if (rbnSAS.Checked)
                {
                    sourceFileTypeTemp = SourceType.SasFile;
                }
                else
                {
                    sourceFileTypeTemp = SourceType.XMLFile;
                }

                // The selection list's selected-items value is appended after a slash to the
                // folder shown in the combo; an empty combo text yields a path starting with a
                // slash.
                sFilenameWithPath = cmbFile.Text + "/" + ucDI5SelectionList.diprop_GetSelectedItems;

                // Shared state changes only when the type or the path differs. gbFileChanged is
                // only ever set to true here, so an earlier true value stays.
                if (sourceFileTypeTemp != (Utility.sourceFileType) || Utility.gsSourceFileName != sFilenameWithPath)
                {
                    Utility.gsSourceFileName = sFilenameWithPath;
                    Utility.sourceFileType = sourceFileTypeTemp;
                    Utility.gbFileChanged = true;
                }
                bRetVal = true;
            }

            return bRetVal;
        }//processFileTypesVariables

        #endregion Methods

        private void rbnSTATA_CheckedChanged(object sender, EventArgs e)
        {
            // Switching radios raises both handlers, so showFiles reloads the MRU for whichever
            // type is checked; the combo text argument is unused in this mode.
            showFiles(cmbFile.Text, false, true);
        }

        private void rbnSAS_CheckedChanged(object sender, EventArgs e)
        {
            showFiles(cmbFile.Text, false, true);
        }
        
        private void btnBrowse_Click(object sender, EventArgs e)
        {
            // On OK, the chosen folder is pushed into the checked type's MRU and shown. The
            // address assignment after it repeats the last step of showFiles.
            if (Utility.goDlgfld.ShowDialog() == DialogResult.OK)
            {
                showFiles(Utility.goDlgfld.SelectedPath, true, false); 
                if(cmbFile.Text != "")
                {
                    ucDI5SelectionList.diprop_Address = cmbFile.Text;
                }
            }
        }

        private void cmbFile_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only existing folders are applied; an MRU entry for a missing directory leaves the
            // list unchanged.
            if (Directory.Exists(cmbFile.Text))
            {
                showFiles(cmbFile.Text, false, false);
            }
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Releases designer-created components and then lets the base form dispose its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.pnlTop = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.ucDI5ToolBar = new DI5_ToolBar.DI5_ToolBar();
            this.ucDI5CaptionBar = new DI5_CaptionBar.DI5_CaptionBar();
            this.pnlTopBarBottom = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.ucDI5NavigationBar = new DI5_NavigationBar.DI5_NavigationBar();
            this.pnlMain = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.ucDI5SelectionList = new DI5_SelectionList.DI5_SelectionList();
            this.pnlCombo = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.cmbFile = new System.Windows.Forms.ComboBox();
            this.lblSAS = new System.Windows.Forms.Label();
            this.lblSTATA = new System.Windows.Forms.Label();
            this.rbnSAS = new System.Windows.Forms.RadioButton();
            this.rbnSTATA = new System.Windows.Forms.RadioButton();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.pnlTop.SuspendLayout();
            this.pnlMain.SuspendLayout();
            this.pnlCombo.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.BackColor = System.Drawing.Color.White;
            this.pnlTop.Controls.Add(this.ucDI5ToolBar);
            this.pnlTop.Controls.Add(this.ucDI5CaptionBar);
            this.pnlTop.Controls.Add(this.pnlTopBarBottom);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(727, 72);
            this.pnlTop.TabIndex = 29;
            // 
            // ucDI5ToolBar
            // 
            this.ucDI5ToolBar.BackColor = System.Drawing.Color.White;
            this.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke;
            this.ucDI5ToolBar.diprop_BigToolBar = false;
            this.ucDI5ToolBar.diprop_HorizontalSpacing = 1;
            this.ucDI5ToolBar.diprop_RTL = false;
            this.ucDI5ToolBar.diprop_SearchValue = "";
            this.ucDI5ToolBar.diprop_ShowToolTips = true;
            this.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ucDI5ToolBar.Location = new System.Drawing.Point(0, 27);
            this.ucDI5ToolBar.Name = "ucDI5ToolBar";
            this.ucDI5ToolBar.Size = new System.Drawing.Size(727, 44);
            this.ucDI5ToolBar.TabIndex = 51;
            // 
            // ucDI5CaptionBar
            // 
            this.ucDI5CaptionBar.BackColor = System.Drawing.Color.White;
            this.ucDI5CaptionBar.diprop_CaptionLeft = "";
            this.ucDI5CaptionBar.diprop_CaptionRight = "";
            this.ucDI5CaptionBar.diprop_RTL = false;
            this.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top;
            this.ucDI5CaptionBar.Location = new System.Drawing.Point(0, 0);
            this.ucDI5CaptionBar.Name = "ucDI5CaptionBar";
            this.ucDI5CaptionBar.Size = new System.Drawing.Size(727, 27);
            this.ucDI5CaptionBar.TabIndex = 38;
            // 
            // pnlTopBarBottom
            // 
            this.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control;
            this.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlTopBarBottom.Location = new System.Drawing.Point(0, 71);
            this.pnlTopBarBottom.Name = "pnlTopBarBottom";
            this.pnlTopBarBottom.Size = new System.Drawing.Size(727, 1);
            this.pnlTopBarBottom.TabIndex = 36;
            // 
            // ucDI5NavigationBar
            // 
            this.ucDI5NavigationBar.BackColor = System.Drawing.Color.White;
            this.ucDI5NavigationBar.diprop_BackText = "Back";
            this.ucDI5NavigationBar.diprop_ButtonWidthMin = 64;
            this.ucDI5NavigationBar.diprop_CancelText = "Cancel";
            this.ucDI5NavigationBar.diprop_FinishText = "Finish";
            this.ucDI5NavigationBar.diprop_GotoText = "Goto";
            this.ucDI5NavigationBar.diprop_NextText = "Next";
            this.ucDI5NavigationBar.diprop_RTL = false;
            this.ucDI5NavigationBar.diprop_SelectedItem = null;
            this.ucDI5NavigationBar.diprop_SetForms = null;
            this.ucDI5NavigationBar.diprop_ShowtoolTip = true;
            this.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.ucDI5NavigationBar.Location = new System.Drawing.Point(0, 599);
            this.ucDI5NavigationBar.Name = "ucDI5NavigationBar";
            this.ucDI5NavigationBar.Size = new System.Drawing.Size(727, 48);
            this.ucDI5NavigationBar.TabIndex = 30;
            this.ucDI5NavigationBar.DINav_Next_Clicked += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandler(this.uc_DI5_NavigationBar1_DINav_Next_Clicked);
            this.ucDI5NavigationBar.DINav_Cancel_Clicked += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandler(this.uc_DI5_NavigationBar1_DINav_Cancel_Clicked);
            this.ucDI5NavigationBar.DINav_FormSelection_Changed += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandlerArg(this.uc_DI5_NavigationBar1_DINav_FormSelection_Changed);
            this.ucDI5NavigationBar.DINav_Previous_Clicked += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandler(this.uc_DI5_NavigationBar1_DINav_Previous_Clicked);
            // 
            // pnlMain
            // 
            this.pnlMain.BackColor = System.Drawing.Color.White;
            this.pnlMain.Controls.Add(this.ucDI5SelectionList);
            this.pnlMain.Controls.Add(this.pnlCombo);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.Location = new System.Drawing.Point(0, 72);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(727, 527);
            this.pnlMain.TabIndex = 31;
            // 
            // ucDI5SelectionList
            // 
            this.ucDI5SelectionList.diprop_FileFilter = "";
            this.ucDI5SelectionList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ucDI5SelectionList.Location = new System.Drawing.Point(0, 62);
            this.ucDI5SelectionList.Name = "ucDI5SelectionList";
            this.ucDI5SelectionList.Size = new System.Drawing.Size(727, 465);
            this.ucDI5SelectionList.TabIndex = 37;
            // 
            // pnlCombo
            // 
            this.pnlCombo.BackColor = System.Drawing.Color.White;
            this.pnlCombo.Controls.Add(this.cmbFile);
            this.pnlCombo.Controls.Add(this.lblSAS);
            this.pnlCombo.Controls.Add(this.lblSTATA);
            this.pnlCombo.Controls.Add(this.rbnSAS);
            this.pnlCombo.Controls.Add(this.rbnSTATA);
            this.pnlCombo.Controls.Add(this.btnBrowse);
            this.pnlCombo.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlCombo.Location = new System.Drawing.Point(0, 0);
            this.pnlCombo.Name = "pnlCombo";
            this.pnlCombo.Size = new System.Drawing.Size(727, 62);
            this.pnlCombo.TabIndex = 36;
            // 
            // cmbFile
            // 
            this.cmbFile.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFile.Location = new System.Drawing.Point(12, 30);
            this.cmbFile.Name = "cmbFile";
            this.cmbFile.Size = new System.Drawing.Size(679, 21);
            this.cmbFile.TabIndex = 107;
            this.cmbFile.SelectedIndexChanged += new System.EventHandler(this.cmbFile_SelectedIndexChanged);
            // 
            // lblSAS
            // 
            this.lblSAS.AutoSize = true;
            this.lblSAS.Location = new System.Drawing.Point(208, 8);
            this.lblSAS.Name = "lblSAS";
            this.lblSAS.Size = new System.Drawing.Size(33, 13);
            this.lblSAS.TabIndex = 40;
            this.lblSAS.Text = "Excel";
            // 
            // lblSTATA
            // 
            this.lblSTATA.AutoSize = true;
            this.lblSTATA.Location = new System.Drawing.Point(31, 8);
            this.lblSTATA.Name = "lblSTATA";
            this.lblSTATA.Size = new System.Drawing.Size(29, 13);
            this.lblSTATA.TabIndex = 39;
            this.lblSTATA.Text = "XML";
            // 
            // rbnSAS
            // 
            this.rbnSAS.Location = new System.Drawing.Point(192, 8);
            this.rbnSAS.Name = "rbnSAS";
            this.rbnSAS.Size = new System.Drawing.Size(16, 16);
            this.rbnSAS.TabIndex = 38;
            this.rbnSAS.CheckedChanged += new System.EventHandler(this.rbnSAS_CheckedChanged);
            // 
            // rbnSTATA
            // 
            this.rbnSTATA.Checked = true;
            this.rbnSTATA.Location = new System.Drawing.Point(14, 8);
            this.rbnSTATA.Name = "rbnSTATA";
            this.rbnSTATA.Size = new System.Drawing.Size(16, 16);
            this.rbnSTATA.TabIndex = 37;
            this.rbnSTATA.TabStop = true;
            this.rbnSTATA.CheckedChanged += new System.EventHandler(this.rbnSTATA_CheckedChanged);
            // 
            // btnBrowse
            // 
            this.btnBrowse.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnBrowse.BackColor = System.Drawing.SystemColors.Control;
            this.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnBrowse.Location = new System.Drawing.Point(697, 30);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(25, 21);
            this.btnBrowse.TabIndex = 35;
            this.btnBrowse.Text = "...";
            this.btnBrowse.UseVisualStyleBackColor = false;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // frmSelectSourceFile
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(727, 647);
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.ucDI5NavigationBar);
            this.Controls.Add(this.pnlTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmSelectSourceFile";
            this.Text = "frmSelectSourceFile";
            this.Activated += new System.EventHandler(this.frmSelectSourceFile_Activated);
            this.Load += new System.EventHandler(this.frmSelectSourceFile_Load);
            this.pnlTop.ResumeLayout(false);
            this.pnlMain.ResumeLayout(false);
            this.pnlCombo.ResumeLayout(false);
            this.pnlCombo.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion Windows Form Designer generated code
    }//frmSelectSourceFile
    
    #endregion Default form
}
