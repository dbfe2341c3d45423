namespace DX_STATA.Forms {
    partial class frmMapping {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.pnlMain = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.tab = new GaltaRio.Lib.DI_LibRTL.RTLTabControl();
            this.tbSource = new System.Windows.Forms.TabPage();
            this.pnlSPO = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.dgSource = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.tbtable = new System.Windows.Forms.TabPage();
            this.pnlTable = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.txtSource = new System.Windows.Forms.TextBox();
            this.txtSubgroup = new System.Windows.Forms.TextBox();
            this.txtUnit = new System.Windows.Forms.TextBox();
            this.txtIndicator = new System.Windows.Forms.TextBox();
            this.btnTime = new System.Windows.Forms.Button();
            this.btnSource = new System.Windows.Forms.Button();
            this.txtArea = new System.Windows.Forms.TextBox();
            this.txtAreaId = new System.Windows.Forms.TextBox();
            this.txtTime = new System.Windows.Forms.TextBox();
            this.lblSource = new System.Windows.Forms.Label();
            this.lblTime = new System.Windows.Forms.Label();
            this.lblArea = new System.Windows.Forms.Label();
            this.lblAreaId = new System.Windows.Forms.Label();
            this.lblSubgroup = new System.Windows.Forms.Label();
            this.lblUnit = new System.Windows.Forms.Label();
            this.lblIndicator = new System.Windows.Forms.Label();
            this.tbColumns = new System.Windows.Forms.TabPage();
            this.pnlColMain = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.pnlCol2 = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.dgMapDetails = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.btnDelete = new System.Windows.Forms.Button();
            this.pnlColHeader2 = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.lblMapped = new System.Windows.Forms.Label();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.pnlCol1 = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.pnlTop1 = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.txtAreaLevel = new System.Windows.Forms.TextBox();
            this.btnAdd = new System.Windows.Forms.Button();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.cmbDIElement = new System.Windows.Forms.ComboBox();
            this.lblDIElements = new System.Windows.Forms.Label();
            this.chkHasValue = new System.Windows.Forms.CheckBox();
            this.cmbColumnHeaders = new System.Windows.Forms.ComboBox();
            this.lblColumnHeaders = new System.Windows.Forms.Label();
            this.ucDI5ToolBar = new DI5_ToolBar.DI5_ToolBar();
            this.pnlTop = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.ucDI5CaptionBar = new DI5_CaptionBar.DI5_CaptionBar();
            this.pnlTopBarBottom = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.ucDI5NavigationBar = new DI5_NavigationBar.DI5_NavigationBar();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.textBox3 = new System.Windows.Forms.TextBox();
            this.textBox4 = new System.Windows.Forms.TextBox();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.pnlMain.SuspendLayout();
            this.tab.SuspendLayout();
            this.tbSource.SuspendLayout();
            this.pnlSPO.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgSource)).BeginInit();
            this.tbtable.SuspendLayout();
            this.pnlTable.SuspendLayout();
            this.tbColumns.SuspendLayout();
            this.pnlColMain.SuspendLayout();
            this.pnlCol2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgMapDetails)).BeginInit();
            this.pnlColHeader2.SuspendLayout();
            this.pnlCol1.SuspendLayout();
            this.pnlTop1.SuspendLayout();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.BackColor = System.Drawing.Color.White;
            this.pnlMain.Controls.Add(this.tab);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.Location = new System.Drawing.Point(0, 72);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(676, 415);
            this.pnlMain.TabIndex = 34;
            // 
            // tab
            // 
            this.tab.Controls.Add(this.tbSource);
            this.tab.Controls.Add(this.tbtable);
            this.tab.Controls.Add(this.tbColumns);
            this.tab.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tab.Location = new System.Drawing.Point(0, 0);
            this.tab.Name = "tab";
            this.tab.SelectedIndex = 0;
            this.tab.Size = new System.Drawing.Size(676, 415);
            this.tab.TabIndex = 1;
            // 
            // tbSource
            // 
            this.tbSource.Controls.Add(this.pnlSPO);
            this.tbSource.Location = new System.Drawing.Point(4, 22);
            this.tbSource.Name = "tbSource";
            this.tbSource.Size = new System.Drawing.Size(668, 389);
            this.tbSource.TabIndex = 0;
            this.tbSource.Text = "Source Data";
            this.tbSource.UseVisualStyleBackColor = true;
            // 
            // pnlSPO
            // 
            this.pnlSPO.Controls.Add(this.dgSource);
            this.pnlSPO.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSPO.Location = new System.Drawing.Point(0, 0);
            this.pnlSPO.Name = "pnlSPO";
            this.pnlSPO.Size = new System.Drawing.Size(668, 389);
            this.pnlSPO.TabIndex = 0;
            // 
            // dgSource
            // 
            this.dgSource.DisplayLayout.MaxColScrollRegions = 1;
            this.dgSource.DisplayLayout.MaxRowScrollRegions = 1;
            this.dgSource.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this.dgSource.DisplayLayout.Override.CellPadding = 0;
            this.dgSource.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.dgSource.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.dgSource.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.dgSource.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.dgSource.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgSource.Location = new System.Drawing.Point(0, 0);
            this.dgSource.Name = "dgSource";
            this.dgSource.Size = new System.Drawing.Size(668, 389);
            this.dgSource.TabIndex = 5;
            this.dgSource.Text = "UltraGrid4";
            // 
            // tbtable
            // 
            this.tbtable.Controls.Add(this.pnlTable);
            this.tbtable.Location = new System.Drawing.Point(4, 22);
            this.tbtable.Name = "tbtable";
            this.tbtable.Size = new System.Drawing.Size(668, 389);
            this.tbtable.TabIndex = 1;
            this.tbtable.Text = "Default";
            this.tbtable.UseVisualStyleBackColor = true;
            // 
            // pnlTable
            // 
            this.pnlTable.AutoScroll = true;
            this.pnlTable.BackColor = System.Drawing.Color.White;
            this.pnlTable.Controls.Add(this.txtSource);
            this.pnlTable.Controls.Add(this.txtSubgroup);
            this.pnlTable.Controls.Add(this.txtUnit);
            this.pnlTable.Controls.Add(this.txtIndicator);
            this.pnlTable.Controls.Add(this.btnTime);
            this.pnlTable.Controls.Add(this.btnSource);
            this.pnlTable.Controls.Add(this.txtArea);
            this.pnlTable.Controls.Add(this.txtAreaId);
            this.pnlTable.Controls.Add(this.txtTime);
            this.pnlTable.Controls.Add(this.lblSource);
            this.pnlTable.Controls.Add(this.lblTime);
            this.pnlTable.Controls.Add(this.lblArea);
            this.pnlTable.Controls.Add(this.lblAreaId);
            this.pnlTable.Controls.Add(this.lblSubgroup);
            this.pnlTable.Controls.Add(this.lblUnit);
            this.pnlTable.Controls.Add(this.lblIndicator);
            this.pnlTable.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlTable.Location = new System.Drawing.Point(0, 0);
            this.pnlTable.Name = "pnlTable";
            this.pnlTable.Size = new System.Drawing.Size(668, 389);
            this.pnlTable.TabIndex = 0;
            // 
            // txtSource
            // 
            this.txtSource.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtSource.Location = new System.Drawing.Point(15, 158);
            this.txtSource.Name = "txtSource";
            this.txtSource.Size = new System.Drawing.Size(616, 20);
            this.txtSource.TabIndex = 27;
            this.txtSource.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtSource_KeyPress);
            // 
            // txtSubgroup
            // 
            this.txtSubgroup.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtSubgroup.Location = new System.Drawing.Point(15, 115);
            this.txtSubgroup.Name = "txtSubgroup";
            this.txtSubgroup.Size = new System.Drawing.Size(616, 20);
            this.txtSubgroup.TabIndex = 26;
            // 
            // txtUnit
            // 
            this.txtUnit.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtUnit.Location = new System.Drawing.Point(15, 72);
            this.txtUnit.Name = "txtUnit";
            this.txtUnit.Size = new System.Drawing.Size(616, 20);
            this.txtUnit.TabIndex = 25;
            // 
            // txtIndicator
            // 
            this.txtIndicator.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtIndicator.Location = new System.Drawing.Point(15, 33);
            this.txtIndicator.Name = "txtIndicator";
            this.txtIndicator.Size = new System.Drawing.Size(616, 20);
            this.txtIndicator.TabIndex = 24;
            // 
            // btnTime
            // 
            this.btnTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnTime.BackColor = System.Drawing.SystemColors.Control;
            this.btnTime.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnTime.Location = new System.Drawing.Point(633, 204);
            this.btnTime.Name = "btnTime";
            this.btnTime.Size = new System.Drawing.Size(25, 21);
            this.btnTime.TabIndex = 18;
            this.btnTime.Text = "...";
            this.btnTime.UseVisualStyleBackColor = false;
            this.btnTime.Click += new System.EventHandler(this.btnTime_Click);
            // 
            // btnSource
            // 
            this.btnSource.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSource.BackColor = System.Drawing.SystemColors.Control;
            this.btnSource.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnSource.Location = new System.Drawing.Point(633, 157);
            this.btnSource.Name = "btnSource";
            this.btnSource.Size = new System.Drawing.Size(25, 21);
            this.btnSource.TabIndex = 16;
            this.btnSource.Text = "...";
            this.btnSource.UseVisualStyleBackColor = false;
            this.btnSource.Click += new System.EventHandler(this.btnSource_Click);
            // 
            // txtArea
            // 
            this.txtArea.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtArea.Location = new System.Drawing.Point(15, 285);
            this.txtArea.Name = "txtArea";
            this.txtArea.Size = new System.Drawing.Size(615, 20);
            this.txtArea.TabIndex = 19;
            // 
            // txtAreaId
            // 
            this.txtAreaId.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtAreaId.Location = new System.Drawing.Point(15, 243);
            this.txtAreaId.Name = "txtAreaId";
            this.txtAreaId.Size = new System.Drawing.Size(615, 20);
            this.txtAreaId.TabIndex = 21;
            // 
            // txtTime
            // 
            this.txtTime.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtTime.Location = new System.Drawing.Point(15, 204);
            this.txtTime.Name = "txtTime";
            this.txtTime.Size = new System.Drawing.Size(616, 20);
            this.txtTime.TabIndex = 17;
            this.txtTime.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtSource_KeyPress);
            // 
            // lblSource
            // 
            this.lblSource.AutoSize = true;
            this.lblSource.Location = new System.Drawing.Point(12, 142);
            this.lblSource.Name = "lblSource";
            this.lblSource.Size = new System.Drawing.Size(41, 13);
            this.lblSource.TabIndex = 15;
            this.lblSource.Text = "Source";
            // 
            // lblTime
            // 
            this.lblTime.AutoSize = true;
            this.lblTime.Location = new System.Drawing.Point(12, 185);
            this.lblTime.Name = "lblTime";
            this.lblTime.Size = new System.Drawing.Size(63, 13);
            this.lblTime.TabIndex = 13;
            this.lblTime.Text = "Time Period";
            // 
            // lblArea
            // 
            this.lblArea.AutoSize = true;
            this.lblArea.Location = new System.Drawing.Point(12, 269);
            this.lblArea.Name = "lblArea";
            this.lblArea.Size = new System.Drawing.Size(29, 13);
            this.lblArea.TabIndex = 12;
            this.lblArea.Text = "Area";
            // 
            // lblAreaId
            // 
            this.lblAreaId.AutoSize = true;
            this.lblAreaId.Location = new System.Drawing.Point(12, 227);
            this.lblAreaId.Name = "lblAreaId";
            this.lblAreaId.Size = new System.Drawing.Size(43, 13);
            this.lblAreaId.TabIndex = 11;
            this.lblAreaId.Text = "Area ID";
            // 
            // lblSubgroup
            // 
            this.lblSubgroup.AutoSize = true;
            this.lblSubgroup.Location = new System.Drawing.Point(12, 99);
            this.lblSubgroup.Name = "lblSubgroup";
            this.lblSubgroup.Size = new System.Drawing.Size(53, 13);
            this.lblSubgroup.TabIndex = 10;
            this.lblSubgroup.Text = "Subgroup";
            // 
            // lblUnit
            // 
            this.lblUnit.AutoSize = true;
            this.lblUnit.Location = new System.Drawing.Point(12, 56);
            this.lblUnit.Name = "lblUnit";
            this.lblUnit.Size = new System.Drawing.Size(26, 13);
            this.lblUnit.TabIndex = 9;
            this.lblUnit.Text = "Unit";
            // 
            // lblIndicator
            // 
            this.lblIndicator.AutoSize = true;
            this.lblIndicator.Location = new System.Drawing.Point(12, 13);
            this.lblIndicator.Name = "lblIndicator";
            this.lblIndicator.Size = new System.Drawing.Size(48, 13);
            this.lblIndicator.TabIndex = 8;
            this.lblIndicator.Text = "Indicator";
            // 
            // tbColumns
            // 
            this.tbColumns.Controls.Add(this.pnlColMain);
            this.tbColumns.Location = new System.Drawing.Point(4, 22);
            this.tbColumns.Name = "tbColumns";
            this.tbColumns.Size = new System.Drawing.Size(668, 389);
            this.tbColumns.TabIndex = 2;
            this.tbColumns.Text = "Mapping";
            this.tbColumns.UseVisualStyleBackColor = true;
            // 
            // pnlColMain
            // 
            this.pnlColMain.Controls.Add(this.pnlCol2);
            this.pnlColMain.Controls.Add(this.splitter1);
            this.pnlColMain.Controls.Add(this.pnlCol1);
            this.pnlColMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlColMain.Location = new System.Drawing.Point(0, 0);
            this.pnlColMain.Name = "pnlColMain";
            this.pnlColMain.Size = new System.Drawing.Size(668, 389);
            this.pnlColMain.TabIndex = 0;
            // 
            // pnlCol2
            // 
            this.pnlCol2.BackColor = System.Drawing.Color.White;
            this.pnlCol2.Controls.Add(this.dgMapDetails);
            this.pnlCol2.Controls.Add(this.btnDelete);
            this.pnlCol2.Controls.Add(this.pnlColHeader2);
            this.pnlCol2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlCol2.Location = new System.Drawing.Point(0, 116);
            this.pnlCol2.Name = "pnlCol2";
            this.pnlCol2.Size = new System.Drawing.Size(668, 273);
            this.pnlCol2.TabIndex = 8;
            // 
            // dgMapDetails
            // 
            this.dgMapDetails.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgMapDetails.DisplayLayout.MaxColScrollRegions = 1;
            this.dgMapDetails.DisplayLayout.MaxRowScrollRegions = 1;
            this.dgMapDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this.dgMapDetails.DisplayLayout.Override.CellPadding = 0;
            this.dgMapDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.dgMapDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.dgMapDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.dgMapDetails.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.dgMapDetails.Location = new System.Drawing.Point(2, 19);
            this.dgMapDetails.Name = "dgMapDetails";
            this.dgMapDetails.Size = new System.Drawing.Size(666, 225);
            this.dgMapDetails.TabIndex = 40;
            this.dgMapDetails.Text = "UltraGrid2";
            // 
            // btnDelete
            // 
            this.btnDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnDelete.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.btnDelete.Location = new System.Drawing.Point(3, 250);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(73, 21);
            this.btnDelete.TabIndex = 38;
            this.btnDelete.Text = "Delete";
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // pnlColHeader2
            // 
            this.pnlColHeader2.Controls.Add(this.lblMapped);
            this.pnlColHeader2.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlColHeader2.Location = new System.Drawing.Point(0, 0);
            this.pnlColHeader2.Name = "pnlColHeader2";
            this.pnlColHeader2.Size = new System.Drawing.Size(668, 16);
            this.pnlColHeader2.TabIndex = 2;
            // 
            // lblMapped
            // 
            this.lblMapped.BackColor = System.Drawing.Color.White;
            this.lblMapped.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMapped.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMapped.Location = new System.Drawing.Point(0, 0);
            this.lblMapped.Name = "lblMapped";
            this.lblMapped.Size = new System.Drawing.Size(668, 16);
            this.lblMapped.TabIndex = 3;
            this.lblMapped.Text = "Mapped";
            // 
            // splitter1
            // 
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Top;
            this.splitter1.Location = new System.Drawing.Point(0, 115);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(668, 1);
            this.splitter1.TabIndex = 7;
            this.splitter1.TabStop = false;
            // 
            // pnlCol1
            // 
            this.pnlCol1.AutoScroll = true;
            this.pnlCol1.BackColor = System.Drawing.Color.White;
            this.pnlCol1.Controls.Add(this.pnlTop1);
            this.pnlCol1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlCol1.Location = new System.Drawing.Point(0, 0);
            this.pnlCol1.Name = "pnlCol1";
            this.pnlCol1.Size = new System.Drawing.Size(668, 115);
            this.pnlCol1.TabIndex = 6;
            // 
            // pnlTop1
            // 
            this.pnlTop1.Controls.Add(this.txtAreaLevel);
            this.pnlTop1.Controls.Add(this.btnAdd);
            this.pnlTop1.Controls.Add(this.btnBrowse);
            this.pnlTop1.Controls.Add(this.cmbDIElement);
            this.pnlTop1.Controls.Add(this.lblDIElements);
            this.pnlTop1.Controls.Add(this.chkHasValue);
            this.pnlTop1.Controls.Add(this.cmbColumnHeaders);
            this.pnlTop1.Controls.Add(this.lblColumnHeaders);
            this.pnlTop1.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop1.Location = new System.Drawing.Point(0, 0);
            this.pnlTop1.Name = "pnlTop1";
            this.pnlTop1.Size = new System.Drawing.Size(668, 114);
            this.pnlTop1.TabIndex = 0;
            // 
            // txtAreaLevel
            // 
            this.txtAreaLevel.Location = new System.Drawing.Point(204, 87);
            this.txtAreaLevel.Name = "txtAreaLevel";
            this.txtAreaLevel.Size = new System.Drawing.Size(93, 20);
            this.txtAreaLevel.TabIndex = 38;
            // 
            // btnAdd
            // 
            this.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnAdd.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.btnAdd.Location = new System.Drawing.Point(303, 87);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(73, 21);
            this.btnAdd.TabIndex = 37;
            this.btnAdd.Text = "Add";
            this.btnAdd.Click += new System.EventHandler(this.btnApply_Click);
            // 
            // btnBrowse
            // 
            this.btnBrowse.BackColor = System.Drawing.SystemColors.Control;
            this.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnBrowse.Location = new System.Drawing.Point(174, 46);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(25, 21);
            this.btnBrowse.TabIndex = 36;
            this.btnBrowse.Text = "...";
            this.btnBrowse.UseVisualStyleBackColor = false;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // cmbDIElement
            // 
            this.cmbDIElement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDIElement.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmbDIElement.FormattingEnabled = true;
            this.cmbDIElement.Items.AddRange(new object[] {
            "Area",
            "Indicator",
            "Source",
            "Subgroup - Age",
            "Subgroup - Location",
            "Subgroup - Others",
            "Subgroup - Sex",
            "Subgroup Vals",
            "Timeperiod",
            "Unit"});
            this.cmbDIElement.Location = new System.Drawing.Point(6, 86);
            this.cmbDIElement.Name = "cmbDIElement";
            this.cmbDIElement.Size = new System.Drawing.Size(193, 21);
            this.cmbDIElement.Sorted = true;
            this.cmbDIElement.TabIndex = 4;
            this.cmbDIElement.SelectedIndexChanged += new System.EventHandler(this.cmbDIElement_SelectedIndexChanged);
            // 
            // lblDIElements
            // 
            this.lblDIElements.AutoSize = true;
            this.lblDIElements.Location = new System.Drawing.Point(3, 70);
            this.lblDIElements.Name = "lblDIElements";
            this.lblDIElements.Size = new System.Drawing.Size(64, 13);
            this.lblDIElements.TabIndex = 3;
            this.lblDIElements.Text = "DI Elements";
            // 
            // chkHasValue
            // 
            this.chkHasValue.AutoSize = true;
            this.chkHasValue.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.chkHasValue.Location = new System.Drawing.Point(7, 49);
            this.chkHasValue.Name = "chkHasValue";
            this.chkHasValue.Size = new System.Drawing.Size(161, 18);
            this.chkHasValue.TabIndex = 2;
            this.chkHasValue.Text = "Column header has a value";
            this.chkHasValue.UseVisualStyleBackColor = true;
            this.chkHasValue.CheckedChanged += new System.EventHandler(this.chkHasValue_CheckedChanged);
            // 
            // cmbColumnHeaders
            // 
            this.cmbColumnHeaders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbColumnHeaders.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmbColumnHeaders.FormattingEnabled = true;
            this.cmbColumnHeaders.Location = new System.Drawing.Point(6, 22);
            this.cmbColumnHeaders.Name = "cmbColumnHeaders";
            this.cmbColumnHeaders.Size = new System.Drawing.Size(380, 21);
            this.cmbColumnHeaders.TabIndex = 1;
            // 
            // lblColumnHeaders
            // 
            this.lblColumnHeaders.AutoSize = true;
            this.lblColumnHeaders.Location = new System.Drawing.Point(3, 6);
            this.lblColumnHeaders.Name = "lblColumnHeaders";
            this.lblColumnHeaders.Size = new System.Drawing.Size(85, 13);
            this.lblColumnHeaders.TabIndex = 0;
            this.lblColumnHeaders.Text = "Column Headers";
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
            this.ucDI5ToolBar.Size = new System.Drawing.Size(676, 44);
            this.ucDI5ToolBar.TabIndex = 51;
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
            this.pnlTop.Size = new System.Drawing.Size(676, 72);
            this.pnlTop.TabIndex = 32;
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
            this.ucDI5CaptionBar.Size = new System.Drawing.Size(676, 27);
            this.ucDI5CaptionBar.TabIndex = 38;
            // 
            // pnlTopBarBottom
            // 
            this.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control;
            this.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlTopBarBottom.Location = new System.Drawing.Point(0, 71);
            this.pnlTopBarBottom.Name = "pnlTopBarBottom";
            this.pnlTopBarBottom.Size = new System.Drawing.Size(676, 1);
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
            this.ucDI5NavigationBar.Location = new System.Drawing.Point(0, 487);
            this.ucDI5NavigationBar.Name = "ucDI5NavigationBar";
            this.ucDI5NavigationBar.Size = new System.Drawing.Size(676, 48);
            this.ucDI5NavigationBar.TabIndex = 33;
            this.ucDI5NavigationBar.DINav_Cancel_Clicked += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandler(this.uc_DI5_NavigationBar1_DINav_Cancel_Clicked);
            this.ucDI5NavigationBar.DINav_FormSelection_Changed += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandlerArg(this.uc_DI5_NavigationBar1_DINav_FormSelection_Changed);
            this.ucDI5NavigationBar.DINav_Previous_Clicked += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandler(this.uc_DI5_NavigationBar1_DINav_Previous_Clicked);
            this.ucDI5NavigationBar.DINav_Finish_Clicked += new DI5_NavigationBar.DI5_NavigationBar.DINavBar_EventHandler(this.ucDI5NavigationBar_DINav_Finish_Clicked);
            // 
            // textBox2
            // 
            this.textBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.textBox2.Location = new System.Drawing.Point(15, 72);
            this.textBox2.Name = "textBox2";
            this.textBox2.Size = new System.Drawing.Size(616, 20);
            this.textBox2.TabIndex = 25;
            // 
            // textBox3
            // 
            this.textBox3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.textBox3.Location = new System.Drawing.Point(15, 115);
            this.textBox3.Name = "textBox3";
            this.textBox3.Size = new System.Drawing.Size(616, 20);
            this.textBox3.TabIndex = 26;
            // 
            // textBox4
            // 
            this.textBox4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.textBox4.Location = new System.Drawing.Point(15, 158);
            this.textBox4.Name = "textBox4";
            this.textBox4.Size = new System.Drawing.Size(616, 20);
            this.textBox4.TabIndex = 27;
            // 
            // dataGridView1
            // 
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView1.Location = new System.Drawing.Point(0, 16);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.Size = new System.Drawing.Size(668, 258);
            this.dataGridView1.TabIndex = 39;
            // 
            // frmMapping
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(676, 535);
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this.ucDI5NavigationBar);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "frmMapping";
            this.Text = "frmMapping";
            this.Activated += new System.EventHandler(this.frmMapping_Activated);
            this.Load += new System.EventHandler(this.frmMapping_Load);
            this.pnlMain.ResumeLayout(false);
            this.tab.ResumeLayout(false);
            this.tbSource.ResumeLayout(false);
            this.pnlSPO.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgSource)).EndInit();
            this.tbtable.ResumeLayout(false);
            this.pnlTable.ResumeLayout(false);
            this.pnlTable.PerformLayout();
            this.tbColumns.ResumeLayout(false);
            this.pnlColMain.ResumeLayout(false);
            this.pnlCol2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgMapDetails)).EndInit();
            this.pnlColHeader2.ResumeLayout(false);
            this.pnlCol1.ResumeLayout(false);
            this.pnlTop1.ResumeLayout(false);
            this.pnlTop1.PerformLayout();
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        private GaltaRio.Lib.DI_LibRTL.RTLPanel pnlMain;
        internal GaltaRio.Lib.DI_LibRTL.RTLTabControl tab;
        internal System.Windows.Forms.TabPage tbSource;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlSPO;
        internal System.Windows.Forms.TabPage tbtable;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlTable;
        internal System.Windows.Forms.Button btnTime;
        internal System.Windows.Forms.Button btnSource;
        internal System.Windows.Forms.TextBox txtArea;
        internal System.Windows.Forms.TextBox txtAreaId;
        internal System.Windows.Forms.TextBox txtTime;
        internal System.Windows.Forms.Label lblSource;
        internal System.Windows.Forms.Label lblTime;
        internal System.Windows.Forms.Label lblArea;
        internal System.Windows.Forms.Label lblAreaId;
        internal System.Windows.Forms.Label lblSubgroup;
        internal System.Windows.Forms.Label lblUnit;
        internal System.Windows.Forms.Label lblIndicator;
        internal System.Windows.Forms.TabPage tbColumns;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlColMain;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlCol2;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlColHeader2;
        internal System.Windows.Forms.Label lblMapped;
        internal System.Windows.Forms.Splitter splitter1;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlCol1;
        internal DI5_ToolBar.DI5_ToolBar ucDI5ToolBar;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlTop;
        internal DI5_CaptionBar.DI5_CaptionBar ucDI5CaptionBar;
        internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlTopBarBottom;
        internal DI5_NavigationBar.DI5_NavigationBar ucDI5NavigationBar;
        private GaltaRio.Lib.DI_LibRTL.RTLPanel pnlTop1;
        private System.Windows.Forms.CheckBox chkHasValue;
        private System.Windows.Forms.ComboBox cmbColumnHeaders;
        private System.Windows.Forms.Label lblColumnHeaders;
        private System.Windows.Forms.ComboBox cmbDIElement;
        private System.Windows.Forms.Label lblDIElements;
        internal System.Windows.Forms.Button btnBrowse;
        internal Infragistics.Win.UltraWinGrid.UltraGrid dgSource;
        internal System.Windows.Forms.TextBox txtSource;
        internal System.Windows.Forms.TextBox txtSubgroup;
        internal System.Windows.Forms.TextBox txtUnit;
        internal System.Windows.Forms.TextBox txtIndicator;
        internal System.Windows.Forms.TextBox textBox2;
        internal System.Windows.Forms.TextBox textBox3;
        internal System.Windows.Forms.TextBox textBox4;
        internal System.Windows.Forms.Button btnAdd;
        internal System.Windows.Forms.Button btnDelete;
        private System.Windows.Forms.DataGridView dataGridView1;
        internal Infragistics.Win.UltraWinGrid.UltraGrid dgMapDetails;
        private System.Windows.Forms.TextBox txtAreaLevel;
    }
}
