namespace DX_STATA.Forms
{
    partial class frmDataValueMapping
    {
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.pnlMain = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.lblOR = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.cmbSubgroupVal = new System.Windows.Forms.ComboBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.lblSubgroupVal = new System.Windows.Forms.Label();
            this.cmbOthers = new System.Windows.Forms.ComboBox();
            this.lblIndicator = new System.Windows.Forms.Label();
            this.lblOthers = new System.Windows.Forms.Label();
            this.cmbIndicator = new System.Windows.Forms.ComboBox();
            this.cmbLocation = new System.Windows.Forms.ComboBox();
            this.lblUnit = new System.Windows.Forms.Label();
            this.lblLocation = new System.Windows.Forms.Label();
            this.cmbUnit = new System.Windows.Forms.ComboBox();
            this.cmbAge = new System.Windows.Forms.ComboBox();
            this.lblSubgroup = new System.Windows.Forms.Label();
            this.lblAge = new System.Windows.Forms.Label();
            this.lblSex = new System.Windows.Forms.Label();
            this.cmbSex = new System.Windows.Forms.ComboBox();
            this.pnlMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.BackColor = System.Drawing.Color.White;
            this.pnlMain.Controls.Add(this.lblOR);
            this.pnlMain.Controls.Add(this.btnCancel);
            this.pnlMain.Controls.Add(this.cmbSubgroupVal);
            this.pnlMain.Controls.Add(this.btnOk);
            this.pnlMain.Controls.Add(this.lblSubgroupVal);
            this.pnlMain.Controls.Add(this.cmbOthers);
            this.pnlMain.Controls.Add(this.lblIndicator);
            this.pnlMain.Controls.Add(this.lblOthers);
            this.pnlMain.Controls.Add(this.cmbIndicator);
            this.pnlMain.Controls.Add(this.cmbLocation);
            this.pnlMain.Controls.Add(this.lblUnit);
            this.pnlMain.Controls.Add(this.lblLocation);
            this.pnlMain.Controls.Add(this.cmbUnit);
            this.pnlMain.Controls.Add(this.cmbAge);
            this.pnlMain.Controls.Add(this.lblSubgroup);
            this.pnlMain.Controls.Add(this.lblAge);
            this.pnlMain.Controls.Add(this.lblSex);
            this.pnlMain.Controls.Add(this.cmbSex);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.Location = new System.Drawing.Point(0, 0);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(393, 284);
            this.pnlMain.TabIndex = 0;
            // 
            // lblOR
            // 
            this.lblOR.AutoSize = true;
            this.lblOR.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOR.Location = new System.Drawing.Point(241, 201);
            this.lblOR.Name = "lblOR";
            this.lblOR.Size = new System.Drawing.Size(30, 16);
            this.lblOR.TabIndex = 20;
            this.lblOR.Text = "OR";
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(309, 257);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(73, 21);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // cmbSubgroupVal
            // 
            this.cmbSubgroupVal.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbSubgroupVal.FormattingEnabled = true;
            this.cmbSubgroupVal.Location = new System.Drawing.Point(102, 230);
            this.cmbSubgroupVal.Name = "cmbSubgroupVal";
            this.cmbSubgroupVal.Size = new System.Drawing.Size(280, 21);
            this.cmbSubgroupVal.TabIndex = 7;
            this.cmbSubgroupVal.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // btnOk
            // 
            this.btnOk.Location = new System.Drawing.Point(230, 257);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(73, 21);
            this.btnOk.TabIndex = 8;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // lblSubgroupVal
            // 
            this.lblSubgroupVal.AutoSize = true;
            this.lblSubgroupVal.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubgroupVal.Location = new System.Drawing.Point(9, 230);
            this.lblSubgroupVal.Name = "lblSubgroupVal";
            this.lblSubgroupVal.Size = new System.Drawing.Size(65, 13);
            this.lblSubgroupVal.TabIndex = 18;
            this.lblSubgroupVal.Text = "Subgroup:";
            // 
            // cmbOthers
            // 
            this.cmbOthers.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbOthers.FormattingEnabled = true;
            this.cmbOthers.Location = new System.Drawing.Point(102, 169);
            this.cmbOthers.Name = "cmbOthers";
            this.cmbOthers.Size = new System.Drawing.Size(280, 21);
            this.cmbOthers.TabIndex = 6;
            this.cmbOthers.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // lblIndicator
            // 
            this.lblIndicator.AutoSize = true;
            this.lblIndicator.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblIndicator.Location = new System.Drawing.Point(12, 9);
            this.lblIndicator.Name = "lblIndicator";
            this.lblIndicator.Size = new System.Drawing.Size(51, 13);
            this.lblIndicator.TabIndex = 4;
            this.lblIndicator.Text = "Indicator:";
            // 
            // lblOthers
            // 
            this.lblOthers.AutoSize = true;
            this.lblOthers.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOthers.Location = new System.Drawing.Point(29, 169);
            this.lblOthers.Name = "lblOthers";
            this.lblOthers.Size = new System.Drawing.Size(41, 13);
            this.lblOthers.TabIndex = 16;
            this.lblOthers.Text = "Others:";
            // 
            // cmbIndicator
            // 
            this.cmbIndicator.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbIndicator.FormattingEnabled = true;
            this.cmbIndicator.Location = new System.Drawing.Point(102, 9);
            this.cmbIndicator.Name = "cmbIndicator";
            this.cmbIndicator.Size = new System.Drawing.Size(280, 21);
            this.cmbIndicator.TabIndex = 1;
            this.cmbIndicator.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // cmbLocation
            // 
            this.cmbLocation.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbLocation.FormattingEnabled = true;
            this.cmbLocation.Location = new System.Drawing.Point(102, 143);
            this.cmbLocation.Name = "cmbLocation";
            this.cmbLocation.Size = new System.Drawing.Size(280, 21);
            this.cmbLocation.TabIndex = 5;
            this.cmbLocation.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // lblUnit
            // 
            this.lblUnit.AutoSize = true;
            this.lblUnit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUnit.Location = new System.Drawing.Point(12, 35);
            this.lblUnit.Name = "lblUnit";
            this.lblUnit.Size = new System.Drawing.Size(29, 13);
            this.lblUnit.TabIndex = 7;
            this.lblUnit.Text = "Unit:";
            // 
            // lblLocation
            // 
            this.lblLocation.AutoSize = true;
            this.lblLocation.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLocation.Location = new System.Drawing.Point(29, 143);
            this.lblLocation.Name = "lblLocation";
            this.lblLocation.Size = new System.Drawing.Size(51, 13);
            this.lblLocation.TabIndex = 14;
            this.lblLocation.Text = "Location:";
            // 
            // cmbUnit
            // 
            this.cmbUnit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbUnit.FormattingEnabled = true;
            this.cmbUnit.Location = new System.Drawing.Point(102, 35);
            this.cmbUnit.Name = "cmbUnit";
            this.cmbUnit.Size = new System.Drawing.Size(280, 21);
            this.cmbUnit.TabIndex = 2;
            this.cmbUnit.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // cmbAge
            // 
            this.cmbAge.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbAge.FormattingEnabled = true;
            this.cmbAge.Location = new System.Drawing.Point(102, 117);
            this.cmbAge.Name = "cmbAge";
            this.cmbAge.Size = new System.Drawing.Size(280, 21);
            this.cmbAge.TabIndex = 4;
            this.cmbAge.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // lblSubgroup
            // 
            this.lblSubgroup.AutoSize = true;
            this.lblSubgroup.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubgroup.Location = new System.Drawing.Point(9, 62);
            this.lblSubgroup.Name = "lblSubgroup";
            this.lblSubgroup.Size = new System.Drawing.Size(65, 13);
            this.lblSubgroup.TabIndex = 9;
            this.lblSubgroup.Text = "Subgroup:";
            // 
            // lblAge
            // 
            this.lblAge.AutoSize = true;
            this.lblAge.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAge.Location = new System.Drawing.Point(29, 117);
            this.lblAge.Name = "lblAge";
            this.lblAge.Size = new System.Drawing.Size(29, 13);
            this.lblAge.TabIndex = 12;
            this.lblAge.Text = "Age:";
            // 
            // lblSex
            // 
            this.lblSex.AutoSize = true;
            this.lblSex.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSex.Location = new System.Drawing.Point(29, 92);
            this.lblSex.Name = "lblSex";
            this.lblSex.Size = new System.Drawing.Size(28, 13);
            this.lblSex.TabIndex = 10;
            this.lblSex.Text = "Sex:";
            // 
            // cmbSex
            // 
            this.cmbSex.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbSex.FormattingEnabled = true;
            this.cmbSex.Location = new System.Drawing.Point(102, 92);
            this.cmbSex.Name = "cmbSex";
            this.cmbSex.Size = new System.Drawing.Size(280, 21);
            this.cmbSex.TabIndex = 3;
            this.cmbSex.Leave += new System.EventHandler(this.cmbUnit_Leave);
            // 
            // frmDataValueMapping
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(393, 284);
            this.ControlBox = false;
            this.Controls.Add(this.pnlMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmDataValueMapping";
            this.Text = "Mapping";
            this.Load += new System.EventHandler(this.frmDataValueMapping_Load);
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private GaltaRio.Lib.DI_LibRTL.RTLPanel pnlMain;
        private System.Windows.Forms.Label lblSubgroup;
        private System.Windows.Forms.ComboBox cmbUnit;
        private System.Windows.Forms.Label lblUnit;
        private System.Windows.Forms.ComboBox cmbIndicator;
        private System.Windows.Forms.Label lblIndicator;
        private System.Windows.Forms.ComboBox cmbOthers;
        private System.Windows.Forms.Label lblOthers;
        private System.Windows.Forms.ComboBox cmbLocation;
        private System.Windows.Forms.Label lblLocation;
        private System.Windows.Forms.ComboBox cmbAge;
        private System.Windows.Forms.Label lblAge;
        private System.Windows.Forms.ComboBox cmbSex;
        private System.Windows.Forms.Label lblSex;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Label lblOR;
        private System.Windows.Forms.ComboBox cmbSubgroupVal;
        private System.Windows.Forms.Label lblSubgroupVal;
        private System.Windows.Forms.Button btnCancel;
    }
}
