/*
 * Collects a default source and passes it to whoever handles SourceSelected. On load, the
 * publisher list is filled from the suite's publisher file if that file exists, and the captions
 * come from the language file. OK checks the three entries, builds the joined source string and
 * closes the dialog.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using DX_STATA.Classes;

namespace DX_STATA.Forms
{
    /// <summary>
    /// Default source of the mapping step: a publisher (picked from the suite's publisher file or
    /// typed), a title and a year, handed back through SourceSelected as PUBLISHER_TITLE_YEAR.
    /// </summary>
    public class frmAddSource : GaltaRio.Lib.DI_LibRTL.RTLForm
    {
        /// <summary>
        /// Raised once for each accepted OK, before the form closes; the handler receives the
        /// already upper-cased PUBLISHER_TITLE_YEAR string.
        /// </summary>
        public event SourceEventHandler SourceSelected;

        internal System.Windows.Forms.Label lblPublisher;
        internal System.Windows.Forms.ComboBox cmbISOCode;
        internal System.Windows.Forms.Label lblTitle;
        internal System.Windows.Forms.TextBox txtTitle;
        internal System.Windows.Forms.Label lblYear;
        internal System.Windows.Forms.TextBox txtYear;
        internal System.Windows.Forms.Button btnOK;
        internal System.Windows.Forms.Button btnCancel;

        public frmAddSource()
        {
            InitializeComponent();
            this.Mirrored = Utility.RTL;
        }

        private void frmAddSource_Load(object sender, EventArgs e)
        {
            // Resets the main window's cursor to the default arrow while this dialog is open.
            Utility.goFrmMain.Cursor = Cursors.Default;

            // The publishers are the items of the suite's publisher (ISO code) file named in da.xml.
            if (File.Exists(Utility.gsCountryISoCode_Filename))
            {
                XmlDocument oPublishers = new XmlDocument();
                oPublishers.Load(Utility.gsCountryISoCode_Filename);
                foreach (XmlElement oItem in oPublishers.GetElementsByTagName("item"))
                {
                    cmbISOCode.Items.Add(oItem.GetAttribute("value"));
                }
            }

            XmlDocument oLangXML = Utility.GetLngFileWithPath();
            this.Text = Utility.GetLngStringValue(oLangXML, "ADDSOURCE");
            lblPublisher.Text = Utility.GetLngStringValue(oLangXML, "PUBLISHER");
            lblTitle.Text = Utility.GetLngStringValue(oLangXML, "TITLE");
            lblYear.Text = Utility.GetLngStringValue(oLangXML, "YEAR");
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // The publisher is checked without trimming, so a publisher of only spaces passes,
            // while title and year must hold at least one non-blank character.
            if (cmbISOCode.Text.Length == 0 || txtTitle.Text.Trim().Length == 0 || txtYear.Text.Trim().Length == 0)
            {
                Utility.ShowMsg(MessageStrings.ENTRY_CANNOT_BE_BLANK, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                return;
            }
            // Publisher and title are upper-cased but not trimmed, and year is used as typed:
            // publisher "unicef", title "survey" and year "2005" give "UNICEF_SURVEY_2005".
            SourceSelected(cmbISOCode.Text.ToUpper() + "_" + txtTitle.Text.ToUpper() + "_" + txtYear.Text);
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.lblPublisher = new System.Windows.Forms.Label();
            this.cmbISOCode = new System.Windows.Forms.ComboBox();
            this.lblTitle = new System.Windows.Forms.Label();
            this.txtTitle = new System.Windows.Forms.TextBox();
            this.lblYear = new System.Windows.Forms.Label();
            this.txtYear = new System.Windows.Forms.TextBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            this.lblPublisher.AutoSize = true;
            this.lblPublisher.Location = new System.Drawing.Point(8, 8);
            this.lblPublisher.Name = "lblPublisher";
            this.lblPublisher.Text = "Publisher";
            this.cmbISOCode.Location = new System.Drawing.Point(8, 24);
            this.cmbISOCode.Name = "cmbISOCode";
            this.cmbISOCode.Size = new System.Drawing.Size(318, 21);
            this.cmbISOCode.TabIndex = 0;
            this.lblTitle.AutoSize = true;
            this.lblTitle.Location = new System.Drawing.Point(8, 56);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Text = "Title";
            this.txtTitle.Location = new System.Drawing.Point(8, 73);
            this.txtTitle.Name = "txtTitle";
            this.txtTitle.Size = new System.Drawing.Size(318, 20);
            this.txtTitle.TabIndex = 1;
            this.lblYear.AutoSize = true;
            this.lblYear.Location = new System.Drawing.Point(8, 99);
            this.lblYear.Name = "lblYear";
            this.lblYear.Text = "Year";
            this.txtYear.Location = new System.Drawing.Point(8, 116);
            this.txtYear.Name = "txtYear";
            this.txtYear.Size = new System.Drawing.Size(318, 20);
            this.txtYear.TabIndex = 2;
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnOK.Location = new System.Drawing.Point(172, 147);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(73, 21);
            this.btnOK.TabIndex = 3;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnCancel.Location = new System.Drawing.Point(252, 147);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(73, 21);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(336, 176);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblPublisher, this.cmbISOCode, this.lblTitle, this.txtTitle, this.lblYear, this.txtYear, this.btnOK, this.btnCancel });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAddSource";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add Source";
            this.Load += new System.EventHandler(this.frmAddSource_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
