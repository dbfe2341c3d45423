/*
 * Lets the user pick one Access database (.mdb) or template (.tpl) from a folder, using radio
 * buttons, a combo of recently used folders and a single-select file list. The checked radio
 * button decides the file extension and which MRU list fills the combo, and the combo text becomes
 * the list's folder address. Choosing a file by double-click, Next or wizard navigation records
 * its path in the shared Utility.SourceDataBaseName and copies it into the exchange temp folder,
 * with Utility.IsProcessCompleted gating the copy. Leaving is refused while nothing is selected,
 * except toward frmSelectFile.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using GaltaRio.Lib.DI_LibWizForm;
using System.IO;
using System.Xml;
using Infragistics.Win.UltraWinGrid;

namespace DX_Import_Free_Format_XLS.Forms
{
    public class frmSelectDataBase : WizForm
    {

        #region  General

        string FilePath = string.Empty;

        #endregion

        #region  Controls

        private System.ComponentModel.IContainer components = null;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel PCombo;
        internal System.Windows.Forms.RadioButton RdDatabase;
        internal System.Windows.Forms.RadioButton Rdtemplate;
        internal System.Windows.Forms.Button Bopen;
        internal System.Windows.Forms.ComboBox cmbFile;
        internal DI5_SelectionList.DI5_SelectionList DI5_SelectionList1;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog;

        #endregion

        #region  Constructor

        public frmSelectDataBase()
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
            this.Rdtemplate = new System.Windows.Forms.RadioButton();
            this.Bopen = new System.Windows.Forms.Button();
            this.cmbFile = new System.Windows.Forms.ComboBox();
            this.RdDatabase = new System.Windows.Forms.RadioButton();
            this.DI5_SelectionList1 = new DI5_SelectionList.DI5_SelectionList();
            this.folderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
            this.PCombo.SuspendLayout();
            this.SuspendLayout();

            this.ucDI5_ToolBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5;
            this.ucDI5_ToolBar.diprop_BigToolBar = true;
            this.ucDI5_ToolBar.diprop_HorizontalSpacing = 12;
            this.ucDI5_ToolBar.Size = new System.Drawing.Size(777, 44);

            this.PCombo.Controls.Add(this.Rdtemplate);
            this.PCombo.Controls.Add(this.Bopen);
            this.PCombo.Controls.Add(this.cmbFile);
            this.PCombo.Controls.Add(this.RdDatabase);
            this.PCombo.Dock = System.Windows.Forms.DockStyle.Top;
            this.PCombo.Location = new System.Drawing.Point(0, 72);
            this.PCombo.Name = "PCombo";
            this.PCombo.Size = new System.Drawing.Size(777, 68);
            this.PCombo.TabIndex = 36;

            this.Rdtemplate.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.Rdtemplate.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.Rdtemplate.Location = new System.Drawing.Point(178, 9);
            this.Rdtemplate.Name = "Rdtemplate";
            this.Rdtemplate.Size = new System.Drawing.Size(596, 20);
            this.Rdtemplate.TabIndex = 36;
            this.Rdtemplate.Text = "Template";
            this.Rdtemplate.CheckedChanged += new System.EventHandler(this.Rdtemplate_CheckedChanged);

            this.Bopen.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.Bopen.BackColor = System.Drawing.SystemColors.Control;
            this.Bopen.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.Bopen.Location = new System.Drawing.Point(745, 35);
            this.Bopen.Name = "Bopen";
            this.Bopen.Size = new System.Drawing.Size(25, 21);
            this.Bopen.TabIndex = 35;
            this.Bopen.Text = "...";
            this.Bopen.UseVisualStyleBackColor = false;
            this.Bopen.Click += new System.EventHandler(this.Bopen_Click);

            this.cmbFile.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFile.Location = new System.Drawing.Point(4, 35);
            this.cmbFile.Name = "cmbFile";
            this.cmbFile.Size = new System.Drawing.Size(737, 21);
            this.cmbFile.TabIndex = 34;
            this.cmbFile.SelectedIndexChanged += new System.EventHandler(this.cmbFile_SelectedIndexChanged);

            this.RdDatabase.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.RdDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.RdDatabase.Location = new System.Drawing.Point(12, 9);
            this.RdDatabase.Name = "RdDatabase";
            this.RdDatabase.Size = new System.Drawing.Size(452, 20);
            this.RdDatabase.TabIndex = 37;
            this.RdDatabase.Text = "Database";
            this.RdDatabase.CheckedChanged += new System.EventHandler(this.RdDatabase_CheckedChanged);

            this.DI5_SelectionList1.diprop_FileFilter = "";
            this.DI5_SelectionList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DI5_SelectionList1.Location = new System.Drawing.Point(0, 140);
            this.DI5_SelectionList1.Name = "DI5_SelectionList1";
            this.DI5_SelectionList1.Size = new System.Drawing.Size(777, 263);
            this.DI5_SelectionList1.TabIndex = 37;
            this.DI5_SelectionList1.DoubleClickSEL += new DI5_SelectionList.DI5_SelectionList.DoubleClickSELEventHandler(this.DI5_SelectionList1_DoubleClickSEL);
            this.DI5_SelectionList1.DoubleClickAVL += new DI5_SelectionList.DI5_SelectionList.DoubleClickAVLEventHandler(this.DI5_SelectionList1_DoubleClickAVL);

            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(777, 451);
            this.Controls.Add(this.DI5_SelectionList1);
            this.Controls.Add(this.PCombo);
            this.Name = "frmSelectDataBase";
            this.Text = "frmSelectDataBase";
            this.Load += new System.EventHandler(this.frmSelectDataBase_Load);
            this.DAFormCancelClicked += new GaltaRio.Lib.DI_LibWizForm.WizForm.DAFormCancelClickedEventHandler(this.frmSelectDataBase_DAFormCancelClicked);
            this.Activated += new System.EventHandler(this.frmSelectDataBase_Activated);
            this.DAFormNextClicked += new GaltaRio.Lib.DI_LibWizForm.WizForm.DAFormNextClickedEventHandler(this.frmSelectDataBase_DAFormNextClicked);
            this.DAFormFormSelectionChanged += new GaltaRio.Lib.DI_LibWizForm.WizForm.DAFormFormSelectionChangedEventHandler(this.frmSelectDataBase_DAFormFormSelectionChanged);
            this.Controls.SetChildIndex(this.PCombo, 0);
            this.Controls.SetChildIndex(this.DI5_SelectionList1, 0);
            this.PCombo.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        #region  Events

        private void frmSelectDataBase_Load(object sender, System.EventArgs e)
        {
            base.EnableFinishButton = false;
            // Checking RdDatabase fires its CheckedChanged handler, which sets the database
            // extension and loads the database MRU list before showFiles runs; Rdtemplate stays
            // unchecked, so the else branch below picks .mdb.
            RdDatabase.Checked = true;
            // Single select, because the copy code treats diprop_GetSelectedItems as one file
            // name.
            DI5_SelectionList1.diprop_MultiSelect = false;

            if (Rdtemplate.Checked)
            {
                DI5_SelectionList1.diprop_Extension = ".tpl";
            }
            else
            {
                DI5_SelectionList1.diprop_Extension = ".mdb";
            }

            // onlyGetValue is true here, so showFiles only reads the MRU list and the file path
            // argument is not written.
            showFiles(DX_Import_Free_Format_XLS.Common.Utility.Applicationpath + @"\DX_Pref.xml", true, true);
        }
        
        /// <summary>
        /// Runs on every activation, so the language file is reread and a new ToolTip is created
        /// each time the form regains focus; Utility.SetSelectionList configures the list from the
        /// same document.
        /// </summary>
        private void frmSelectDataBase_Activated(object sender, System.EventArgs e)
        {
            XmlDocument oDoc = DX_Import_Free_Format_XLS.Common.Utility.GetLanguageFile();
            DX_Import_Free_Format_XLS.Common.Utility.SetSelectionList(ref oDoc, this.DI5_SelectionList1);
            this.RdDatabase.Text = DX_Import_Free_Format_XLS.Common.Utility.GetLngStringValue(oDoc, "DATABASE");
            this.Rdtemplate.Text = DX_Import_Free_Format_XLS.Common.Utility.GetLngStringValue(oDoc, "TEMPLATE");
            ToolTip aToolTip = new ToolTip();
            aToolTip.SetToolTip(this.Bopen, DX_Import_Free_Format_XLS.Common.Utility.GetLngStringValue(oDoc, "BROWSE"));
        }

        /// <summary>
        /// The handler does not test Checked, so it also runs when this button is cleared by
        /// choosing Template. The list address is taken from the combo text before GetMRU refills
        /// the combo from the database MRU list.
        /// </summary>
        private void RdDatabase_CheckedChanged(object sender, EventArgs e)
        {
            this.DI5_SelectionList1.diprop_Extension = ".mdb";
            this.DI5_SelectionList1.diprop_Address = cmbFile.Text;
            DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_DATABASES, ref cmbFile, true);  
        }

        /// <summary>
        /// Same steps for templates: the address comes from the combo as it was before the template
        /// MRU list is loaded into it.
        /// </summary>
        private void Rdtemplate_CheckedChanged(object sender, EventArgs e)
        {
            this.DI5_SelectionList1.diprop_Extension = ".tpl";
            this.DI5_SelectionList1.diprop_Address = cmbFile.Text;
            DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_TEMPLATES, ref cmbFile, true);
        }

        /// <summary>
        /// Double-click in the available list. Resetting IsProcessCompleted first lets
        /// CopyDataBaseToTempLocation copy again after an earlier copy; folder C:\Data and item
        /// a.mdb give C:\Data/a.mdb.
        /// </summary>
        private void DI5_SelectionList1_DoubleClickAVL()
        {
            DX_Import_Free_Format_XLS.Common.Utility.IsProcessCompleted = false;
            // This is set before the empty check, so an empty selection still leaves a name that
            // ends in a slash.
            DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName = cmbFile.Text + @"/" + this.DI5_SelectionList1.diprop_GetSelectedItems;
            if (this.DI5_SelectionList1.diprop_GetSelectedItems.Length == 0)
            {
                // With nothing selected, the selection is cleared, the source path is emptied and
                // no copy is attempted.
                this.DI5_SelectionList1.diprop_ClearSelectedItems = true;
                DX_Import_Free_Format_XLS.Common.Utility.SourcePath = "";
                return;
            }
          CopyDataBaseToTempLocation();
        }

        /// <summary>
        /// Double-click in the selected list empties the stored database name, which frmSelectFile
        /// checks before letting navigation go past the database step.
        /// </summary>
        private void DI5_SelectionList1_DoubleClickSEL()
        {
            DX_Import_Free_Format_XLS.Common.Utility.IsProcessCompleted = false;
            DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName = string.Empty;
        }

        /// <summary>
        /// Sets the extension from whichever radio button is checked, then points the list at the
        /// chosen folder; with neither checked it returns before touching the address. An exception
        /// from setting the address is shown in a message box.
        /// </summary>
        private void cmbFile_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            FilePath = string.Empty;

            if (Rdtemplate.Checked)
            {
                this.DI5_SelectionList1.diprop_Extension = ".tpl";
            }
            else if (RdDatabase.Checked)
            {
                this.DI5_SelectionList1.diprop_Extension = ".mdb";                
            }
            else
            {
                return;
            }
            
            try
            {
                this.DI5_SelectionList1.diprop_Address = cmbFile.Text;
                // Uses "/" as the copy step does.
                FilePath = cmbFile.Text + "/" + this.DI5_SelectionList1.diprop_GetSelectedItems;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// On OK, SetMRU adds the chosen folder to the MRU list of the checked radio button and
        /// updates the combo through its ref argument. On cancel the MRU is untouched, but the list
        /// is still pointed at the current combo text.
        /// </summary>
        private void Bopen_Click(object sender, System.EventArgs e)
        {

            // The MRU is written from SelectedPath only when the folder browser returns OK.
            bool folderChosen = folderBrowserDialog.ShowDialog() == DialogResult.OK;
            if (folderChosen && Rdtemplate.Checked)
            {
                this.DI5_SelectionList1.diprop_Extension = ".tpl";

                    DX_Import_Free_Format_XLS.Common.MRU.SetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_TEMPLATES, folderBrowserDialog.SelectedPath, ref cmbFile);
               
            }
            else if (folderChosen && RdDatabase.Checked)
            {
                this.DI5_SelectionList1.diprop_Extension = ".mdb";

                    DX_Import_Free_Format_XLS.Common.MRU.SetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_DATABASES, folderBrowserDialog.SelectedPath, ref cmbFile);
                
            }
            if (cmbFile.Text != "")
            {
                DI5_SelectionList1.diprop_Address = cmbFile.Text;
            }
            DI5_SelectionList1.diprop_Address = cmbFile.Text;
        }

        /// <summary>
        /// Staying on this form is cancelled, moving to frmSelectFile is allowed without a
        /// selection, and any other target needs a selected file, which is copied before leaving.
        /// </summary>
        private void frmSelectDataBase_DAFormFormSelectionChanged(ref string formName, GaltaRio.Lib.DI_LibWizForm.NavigateArgs e)
        {

            // when clicking on "Selcet Spreaddsheet", control remains on the same form.
            if (formName == this.Name)
            {
                e.Cancel = true;
                return;
            }

            // frmSelectFile itself refuses any target but this step while SourceDataBaseName is
            // empty.
            if (formName == "frmSelectFile")
            {
                return;
            }

            //if File is not selected and opened
            if (!IsFileSelected())
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowMsg(DX_Import_Free_Format_XLS.Common.DIMessageBox.DIMessage.SELECT_DATABASE);
                this.DI5_SelectionList1.diprop_ClearSelectedItems = true;
                e.Cancel = true;
                return;
            }
            
            if(String.IsNullOrEmpty(this.DI5_SelectionList1.diprop_GetSelectedItems))
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowMsg(DX_Import_Free_Format_XLS.Common.DIMessageBox.DIMessage.SELECT_DATABASE);
                e.Cancel = true;
                return;
            }
            
            CopyDataBaseToTempLocation();
        }

        /// <summary>
        /// Cancel closes the whole application through Utility.CloseApplication, not only this
        /// step.
        /// </summary>
        private void frmSelectDataBase_DAFormCancelClicked(ref GaltaRio.Lib.DI_LibWizForm.NavigateArgs e)
        {
            DX_Import_Free_Format_XLS.Common.Utility.CloseApplication(true);
        }

        /// <summary>
        /// Next needs a selected file; CopyDataBaseToTempLocation then records and copies it.
        /// </summary>
        private void frmSelectDataBase_DAFormNextClicked(ref GaltaRio.Lib.DI_LibWizForm.NavigateArgs e)
        {
            
            //if File is not selected and opened
            if (!IsFileSelected())
            {
                DX_Import_Free_Format_XLS.Common.DIMessageBox.ShowMsg(DX_Import_Free_Format_XLS.Common.DIMessageBox.DIMessage.SELECT_DATABASE);
                e.Cancel = true;
                return;
            }
            
            CopyDataBaseToTempLocation();
        }

        #endregion

        #region "Private Methods"
        /// <summary>
        /// Copy the selected Database or Template into Temp folder
        /// </summary>
        /// 
        private void CopyDataBaseToTempLocation()
        {
            // Copies only when an item is selected and IsProcessCompleted is false; the
            // available-list double-click resets that flag first, while Next and navigation use
            // its current value.
            if (this.DI5_SelectionList1.diprop_GetSelectedItems.Length > 0 && !DX_Import_Free_Format_XLS.Common.Utility.IsProcessCompleted)
            {

                // Example: combo C:\Data and item a.mdb give source C:\Data/a.mdb;
                // Path.GetFileName yields a.mdb, which is appended by plain concatenation to
                // ExchangeDefaultTempFolder, so that folder value has to end in a separator.
                DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName = cmbFile.Text + @"/" + this.DI5_SelectionList1.diprop_GetSelectedItems;
                DX_Import_Free_Format_XLS.Common.Utility.TargetDataBasePath = DX_Import_Free_Format_XLS.Common.Utility.ExchangeDefaultTempFolder + Path.GetFileName(DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName);
                   
                if (RdDatabase.Checked)
                {
                    if (DX_Import_Free_Format_XLS.Common.Utility.CheckTemproryFolder())
                    {
                        // A database overwrites any existing temp copy; a copy error is shown.
                        try
                        {
                            File.Copy(DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName, DX_Import_Free_Format_XLS.Common.Utility.TargetDataBasePath, true);
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(ex.Message);
                        }
                    }
                }
                else
                {
                    // Without the overwrite flag, File.Copy throws when a template copy already
                    // exists at the target, and that message is shown.
                    if (DX_Import_Free_Format_XLS.Common.Utility.CheckTemproryFolder())
                    {
                        try
                        {
                            File.Copy(DX_Import_Free_Format_XLS.Common.Utility.SourceDataBaseName, DX_Import_Free_Format_XLS.Common.Utility.TargetDataBasePath);
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(ex.Message);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Check whether the File is properly selcted or not
        /// </summary>
        /// <returns>Return true if Template file is selcted</returns>
        /// 
        private bool IsFileSelected()
        {
            bool isSelcted = true;
            if (this.DI5_SelectionList1.diprop_GetSelectedItems.Length == 0)
            {
                isSelcted = false;
            }
            return isSelcted;
        }

        #endregion


        /// <summary>
        /// Fills the combo from the MRU list of the checked radio button and points the list at the
        /// combo text when it is not empty. With onlyGetValue true the list is only read; otherwise
        /// filename and bSetValue go to SetMRU. Only one branch runs because both radio buttons
        /// share PCombo and exclude each other.
        /// </summary>
        private void showFiles(string filename, bool bSetValue, bool onlyGetValue)
        {
            if (RdDatabase.Checked)
            {            
                this.DI5_SelectionList1.diprop_Extension = ".mdb";
                if (onlyGetValue)
                {
                    DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_DATABASES, ref cmbFile, true);   
                }
                else
                {
                    DX_Import_Free_Format_XLS.Common.MRU.SetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_DATABASES, filename, ref  cmbFile, bSetValue, true);
                }
                if (cmbFile.Text != "")
                {
                    this.DI5_SelectionList1.diprop_Address = cmbFile.Text;
                }
            }

            if (Rdtemplate.Checked)
            {
                this.DI5_SelectionList1.diprop_Extension = ".tpl";
                if (onlyGetValue)
                {
                    DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_TEMPLATES, ref cmbFile, true);
                }
                else
                {
                    DX_Import_Free_Format_XLS.Common.MRU.SetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_TEMPLATES, filename, ref cmbFile, bSetValue, true);
                }
                // The template list is read again after the read or write above, so the combo
                // shows the stored template folders in either case.
                DX_Import_Free_Format_XLS.Common.MRU.GetMRU(DX_Import_Free_Format_XLS.Common.Utility.MRU_KEY.MRU_TEMPLATES, ref cmbFile, true);
                if (cmbFile.Text != "")
                {
                    this.DI5_SelectionList1.diprop_Address = cmbFile.Text;
                }
            }

        }


    }
}
