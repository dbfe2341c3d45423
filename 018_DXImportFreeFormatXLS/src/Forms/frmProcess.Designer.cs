using System.ComponentModel;
using System.Windows.Forms;
using GaltaRio.Lib.DI_LibRTL;

namespace DX_Import_Free_Format_XLS.Forms
{
    partial class frmProcess
    {
        private IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code


        private void InitializeComponent()
        {
            this.lstFile = new RTLListView();
            this.col_location = new ColumnHeader();
            this.saveFileDialog1 = new SaveFileDialog();
            this.SuspendLayout();
            // 
            // lstFile
            // 
            this.lstFile.Activation = ItemActivation.OneClick;
            this.lstFile.AllowDrop = true;
            this.lstFile.AutoArrange = false;
            this.lstFile.BorderStyle = BorderStyle.None;
            this.lstFile.Columns.AddRange(new ColumnHeader[] {
            this.col_location});
            this.lstFile.Cursor = Cursors.Hand;
            this.lstFile.Dock = DockStyle.Fill;
            this.lstFile.GridLines = true;
            this.lstFile.Location = new System.Drawing.Point(0, 72);
            this.lstFile.Name = "lstFile";
            this.lstFile.Size = new System.Drawing.Size(752, 360);
            this.lstFile.TabIndex = 29;
            this.lstFile.UseCompatibleStateImageBehavior = false;
            this.lstFile.View = View.Details;
            // 
            // col_location
            // 
            this.col_location.Text = "#Location";
            this.col_location.Width = 581;
            // 
            // frmProcess
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(752, 480);
            this.Controls.Add(this.lstFile);
            this.Name = "frmProcess";
            this.Text = "frmProcess";
            this.DAFormCancelClicked += new DAFormCancelClickedEventHandler(frmProcess_DAFormCancelClicked);
            this.Activated += new System.EventHandler(this.frmProcess_Activated);
            this.DAFormFinishClicked += new DAFormFinishClickedEventHandler(frmProcess_DAFormFinishClicked);
            this.Controls.SetChildIndex(this.lstFile, 0);
            this.ResumeLayout(false);
        }

        #endregion

        internal GaltaRio.Lib.DI_LibRTL.RTLListView lstFile;
        internal ColumnHeader col_location;
        private SaveFileDialog saveFileDialog1;
    }
}
