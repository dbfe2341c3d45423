/*
 * Lets the user pick one or more .xls spreadsheets from a folder remembered in the free-format MRU
 * list, and turns the selection into the shared Utility.SourceFiles list. IsFileSelected both
 * tests for a selection and records the folder and raw selection in Utility.SourcePath and
 * Utility.SourceFileName, so the Next and navigation handlers call it before
 * CopyDataBaseToTempLocation rebuilds the file list. Leaving for any step other than
 * frmSelectDataBase also requires Utility.SourceDataBaseName, which that step sets.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using GaltaRio.Lib.DI_LibWizForm;
using System.IO;
using System.Xml;
using DX_Import_Free_Format_XLS.Common;
namespace DX_Import_Free_Format_XLS.Forms
{
    public class frmSelectFile : WizForm
    {
        string FileLocation = string.Empty;
        /// <summary>
        /// Raw selection text from the list, kept from the last rebuild of the source file list.
        /// </summary>
        string ExcelFileNames = string.Empty;

        #region  Controls

        private System.ComponentModel.IContainer components = null;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel PCombo;
        internal System.Windows.Forms.Button Bopen;
        internal System.Windows.Forms.ComboBox cmbFile;
        internal DI5_SelectionList.DI5_SelectionList DI5_SelectionList;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog;

        #endregion

        #region  Constructor

        public frmSelectFile()
        {
            InitializeComponent();
        }
        #endregion

        #region  Dispose

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region  Designer

        private void InitializeComponent()
        {
            this.PCombo = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.Bopen = new System.Windows.Forms.Button();
            this.cmbFile = new System.Windows.Forms.ComboBox();
            this.DI5_SelectionList = new DI5_SelectionList.DI5_SelectionList();
            this.folderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
            this.PCombo.SuspendLayout();
            this.SuspendLayout();

            this.ucDI5_ToolBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5;
            this.ucDI5_ToolBar.diprop_BigToolBar = true;
            this.ucDI5_ToolBar.diprop_HorizontalSpacing = 12;

            this.PCombo.Controls.Add(this.Bopen);
            this.PCombo.Controls.Add(this.cmbFile);
            this.PCombo.Dock = System.Windows.Forms.DockStyle.Top;
            this.PCombo.Location = new System.Drawing.Point(0, 72);
            this.PCombo.Name = "PCombo";
            this.PCombo.Size = new System.Drawing.Size(752, 39);
            this.PCombo.TabIndex = 36;

            this.Bopen.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.Bopen.BackColor = System.Drawing.SystemColors.Control;
            this.Bopen.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.Bopen.Location = new System.Drawing.Point(715, 10);
            this.Bopen.Name = "Bopen";
            this.Bopen.Size = new System.Drawing.Size(25, 21);
            this.Bopen.TabIndex = 35;
            this.Bopen.Text = "...";
            this.Bopen.UseVisualStyleBackColor = false;
            this.Bopen.Click += new System.EventHandler(this.Bopen_Click);

            this.cmbFile.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFile.Location = new System.Drawing.Point(4, 10);
            this.cmbFile.Name = "cmbFile";
            this.cmbFile.Size = new System.Drawing.Size(708, 21);
            this.cmbFile.TabIndex = 34;
            this.cmbFile.SelectedIndexChanged += new System.EventHandler(this.cmbFile_SelectedIndexChanged);

            this.DI5_SelectionList.diprop_FileFilter = "";
            this.DI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DI5_SelectionList.Location = new System.Drawing.Point(0, 111);
            this.DI5_SelectionList.Name = "DI5_SelectionList";
            this.DI5_SelectionList.Size = new System.Drawing.Size(752, 321);
            this.DI5_SelectionList.TabIndex = 37;
            this.DI5_SelectionList.DoubleClickSEL += new DI5_SelectionList.DI5_SelectionList.DoubleClickSELEventHandler(this.DI5_SelectionList_DoubleClickSEL);
            this.DI5_SelectionList.DoubleClickAVL += new DI5_SelectionList.DI5_SelectionList.DoubleClickAVLEventHandler(this.DI5_SelectionList_DoubleClickAVL);

            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(752, 480);
            this.Controls.Add(this.DI5_SelectionList);
            this.Controls.Add(this.PCombo);
            this.Name = "frmSelectFile";
            this.Text = "Form1";
            this.Load += new System.EventHandler(this.frmSelectFile_Load);
            this.DAFormCancelClicked += new GaltaRio.Lib.DI_LibWizForm.WizForm.DAFormCancelClickedEventHandler(this.frmSelectFile_DAFormCancelClicked);
            this.Activated += new System.EventHandler(this.frmSelectFile_Activated);
            this.DAFormNextClicked += new GaltaRio.Lib.DI_LibWizForm.WizForm.DAFormNextClickedEventHandler(this.frmSelectFile_DAFormNextClicked);
            this.DAFormFormSelectionChanged += new GaltaRio.Lib.DI_LibWizForm.WizForm.DAFormFormSelectionChangedEventHandler(this.frmSelectFile_DAFormFormSelectionChanged);
            this.Controls.SetChildIndex(this.PCombo, 0);
            this.Controls.SetChildIndex(this.DI5_SelectionList, 0);
            this.PCombo.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        #region  Events

        #region  Events Form
        
        /// <summary>
        /// Runs on every activation: it resets the list to multi-select .xls files, reloads the MRU
        /// folders and language strings, and disables Finish. Any exception is reported through
        /// DIMessageBox instead of leaving the event.
        /// </summary>
        private void frmSelectFile_Activated(object sender, System.EventArgs e)
        {
            try
            {
                this.DI5_SelectionList.diprop_Extension = ".xls";
                this.DI5_SelectionList.diprop_MultiSelect = true;
                this.DI5_SelectionList.diprop_ClearListOnAddressChange = false;
                // onlyGetValue is true, so each activation only reads the free-format MRU list.
                showFiles(DX_Import_Free_Format_XLS.Common.Utility.Applicationpath + @"\DX_Pref.xml", false, true);
                XmlDocument oDoc = DX_Import_Free_Format_XLS.Common.Utility.GetLanguageFile();
                DX_Import_Free_Format_XLS.Common.Utility.SetSelectionList(ref oDoc, this.DI5_SelectionList);
                ToolTip aToolTip = new ToolTip();
                aToolTip.SetToolTip(this.Bopen, DX_Import_Free_Format_XLS.Common.Utility.GetLngStringValue(oDoc, "BROWSE"));
                base.EnableFinishButton = false;
            }
            catch (Exception ex)
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowErrorMessage(ex);
            }
        }

        /// <summary>
        /// Staying on this form is cancelled. Other targets need a selected spreadsheet, and a
        /// target other than frmSelectDataBase also needs a chosen database.
        /// </summary>
        private void frmSelectFile_DAFormFormSelectionChanged(ref string formName, GaltaRio.Lib.DI_LibWizForm.NavigateArgs e)
        {

            // when clicking on "Selcet Template", control remains on the same form.
            if (formName == this.Name)
            {
                e.Cancel = true;
                return;
            }

            //if File is not selected and opened
            if (!IsFileSelected())
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowMsg(DX_Import_Free_Format_XLS.Common.DIMessageBox.DIMessage.SELECT_FILE);
                this.DI5_SelectionList.diprop_ClearSelectedItems = true;
                e.Cancel = true;
                return;
            }

            //If Template is not Selected and when user navigates to "Select Reference" form

            if (string.IsNullOrEmpty(DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName) & formName != "frmSelectDataBase")
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowMsg(DX_Import_Free_Format_XLS.Common.DIMessageBox.DIMessage.SELECT_DATABASE);
                e.Cancel = true;
                return;
            }

            CopyDataBaseToTempLocation();
        }

        #endregion

        #region  Events Control

        private void frmSelectFile_Load(object sender, System.EventArgs e)
        {
            // Activated sets this flag again each time the form is shown.
            this.DI5_SelectionList.diprop_ClearListOnAddressChange = false;



        }
        
        private void cmbFile_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SourcePath holds the folder recorded by the last successful IsFileSelected, so the
            // selection is cleared only when the combo moves to a different folder.
            if (DX_Import_Free_Format_XLS.Common.Utility.SourcePath != cmbFile.Text)
            {
                this.DI5_SelectionList.diprop_ClearSelectedItems = true;
            }
            try
            {   
                if(Directory.Exists(cmbFile.Text))
                {
                    // Only an existing folder is passed on; with onlyGetValue false and bSetValue
                    // false, showFiles hands it to SetMRU.
                    showFiles(cmbFile.Text, false, false);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Records the full path of the clicked file and rebuilds SourceFiles; any exception is
        /// swallowed.
        /// </summary>
        private void DI5_SelectionList_DoubleClickSEL()
        {
            try
            {
                DX_Import_Free_Format_XLS.Common.Utility.GarbageCollector();
                DX_Import_Free_Format_XLS.Common.Utility.SourceFileName = this.DI5_SelectionList.diprop_GetFilenameWithPath;
                CopyDataBaseToTempLocation();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Unlike the selected-list handler, this one resets IsProcessCompleted first and lets
        /// exceptions propagate.
        /// </summary>
        private void DI5_SelectionList_DoubleClickAVL()
        {
            DX_Import_Free_Format_XLS.Common.Utility.IsProcessCompleted = false;
            DX_Import_Free_Format_XLS.Common.Utility.SourceFileName = this.DI5_SelectionList.diprop_GetFilenameWithPath;
            CopyDataBaseToTempLocation();
        }

        /// <summary>
        /// The browser opens at the default spreadsheets folder. On OK the selection is cleared,
        /// the combo is refilled from the spreadsheets MRU list, and showFiles then stores the
        /// chosen folder in the free-format MRU list with bSetValue true. On cancel the list is
        /// still pointed at the current combo text.
        /// </summary>
        private void Bopen_Click(object sender, System.EventArgs e)
        {
            folderBrowserDialog.SelectedPath = DX_Import_Free_Format_XLS.Common.Utility.GetDefaultFolders(DX_Import_Free_Format_XLS.Common.Utility.DefaultFolders.SPREADSHEETS);

            if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
            {
                this.DI5_SelectionList.diprop_Extension = ".xls";
                this.DI5_SelectionList.diprop_ClearSelectedItems = true;
                DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_SPREADSHEETS, ref cmbFile, true);   
                showFiles(folderBrowserDialog.SelectedPath, true, false);
                if (cmbFile.Text != "")
                {
                    this.DI5_SelectionList.diprop_Address = cmbFile.Text;
                }
            }
            this.DI5_SelectionList.diprop_Address = cmbFile.Text;
        }
                
        #endregion


        #endregion   

        #region  Navigation

        private void frmSelectFile_DAFormCancelClicked(ref GaltaRio.Lib.DI_LibWizForm.NavigateArgs e)
        {
            // Cancel closes the whole application.
            DX_Import_Free_Format_XLS.Common.Utility.CloseApplication(true);
        }

        /// <summary>
        /// Next shows an information message and clears the selection when nothing is chosen;
        /// otherwise IsFileSelected has already stored the path values used below.
        /// </summary>
        private void frmSelectFile_DAFormNextClicked(ref GaltaRio.Lib.DI_LibWizForm.NavigateArgs e)
        {
            //if File is not selected and opened
            if (!IsFileSelected())
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowMsg(DX_Import_Free_Format_XLS.Common.DIMessageBox.DIMessage.SELECT_FILE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                this.DI5_SelectionList.diprop_ClearSelectedItems = true;
                e.Cancel = true;
                return;
            }

            CopyDataBaseToTempLocation();

        }
        #endregion

        #region "Private Methods"
        /// <summary>
        /// Collect the selected spreadsheets into the list of source files
        /// </summary>
        private void CopyDataBaseToTempLocation()
        {
            // Clearing first means repeated calls replace the list rather than extend it; no file
            // is copied here.
            DX_Import_Free_Format_XLS.Common.Utility.SourceFiles.Clear();
            DX_Import_Free_Format_XLS.Common.Utility.GarbageCollector();
            
            ExcelFileNames = this.DI5_SelectionList.diprop_GetSelectedItems;
            string[] arrSelectedExcelFiles;
            // Each character of "{[~]}" is its own separator and empty pieces are dropped, so
            // "a.xls{[~]}b.xls" yields a.xls and b.xls, stored as C:\Data/a.xls and C:\Data/b.xls
            // when the combo shows C:\Data.
            char[] seprater = "{[~]}".ToCharArray();
            arrSelectedExcelFiles = ExcelFileNames.Split(seprater, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < arrSelectedExcelFiles.Length; i++)
            {
                DX_Import_Free_Format_XLS.Common.Utility.SourceFiles.Add(cmbFile.Text + @"/" + arrSelectedExcelFiles[i]);
            }

           
            
            DX_Import_Free_Format_XLS.Common.Utility.IsProcessCompleted = false;

        }

        /// <summary>
        /// Check whether the File is properly selcted or not
        /// </summary>
        /// <returns>Return true if Template file is selcted</returns>
        /// 
        private bool IsFileSelected()
        {
            // A non-empty selection also writes the combo folder to SourcePath and the raw
            // selection text to SourceFileName, replacing any full path stored by the double-click
            // handlers.
            bool isSelcted = true;
            if (this.DI5_SelectionList.diprop_GetSelectedItems.Length == 0)
            {
                isSelcted = false;
            }
            else
            {
                DX_Import_Free_Format_XLS.Common.Utility.SourcePath = cmbFile.Text;
                DX_Import_Free_Format_XLS.Common.Utility.SourceFileName = this.DI5_SelectionList.diprop_GetSelectedItems;
            }
            return isSelcted;
        }
        #endregion

        /// <summary>
        /// Always uses the free-format MRU key and the .xls extension. With onlyGetValue true the
        /// stored folders are only read into the combo; otherwise filename and bSetValue go to
        /// SetMRU. A non-empty combo text then becomes the list's address.
        /// </summary>
        private void showFiles(string filename, bool bSetValue, bool onlyGetValue)
        {
            this.DI5_SelectionList.diprop_Extension = ".xls";
            if (onlyGetValue)
            {
                DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_DX_FREE_FORMAT, ref cmbFile, true);   
            }
            else
            {
                DX_Import_Free_Format_XLS.Common.MRU.SetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_DX_FREE_FORMAT, filename, ref  cmbFile, bSetValue, true);
            }
            if (cmbFile.Text != "")
            {
                this.DI5_SelectionList.diprop_Address = cmbFile.Text;
            }
            
        }
    }
}
