namespace GaltaRio.UC.DI_UCExcel
{
    partial class ExcelControl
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ExcelControl));
            this.Workbook = new SpreadsheetGear.Windows.Forms.WorkbookView();
            this.DefaultContextMenu = new System.Windows.Forms.ContextMenu();
            this.mnuOpen = new System.Windows.Forms.MenuItem();
            this.mnuClearAllLinkInfo = new System.Windows.Forms.MenuItem();
            this.mnuCopy = new System.Windows.Forms.MenuItem();
            this.mnuPaste = new System.Windows.Forms.MenuItem();
            this.mnuPasteSpecial = new System.Windows.Forms.MenuItem();
            this.mnuFindAndReplace = new System.Windows.Forms.MenuItem();
            this.SuspendLayout();
            // 
            // Workbook
            // 
            this.Workbook.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Workbook.Location = new System.Drawing.Point(0, 0);
            this.Workbook.Name = "Workbook";
            this.Workbook.Size = new System.Drawing.Size(448, 373);
            this.Workbook.TabIndex = 0;
            this.Workbook.WorkbookSetState = resources.GetString("Workbook.WorkbookSetState");
            this.Workbook.DoubleClick += new System.EventHandler(this.workbook_DoubleClick);
            this.Workbook.ActiveTabChanged += new SpreadsheetGear.Windows.Forms.ActiveTabChangedEventHandler(this.Workbook_ActiveTabChanged);
            this.Workbook.RangeSelectionChanged += new SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventHandler(this.workbook_RangeSelectionChanged);
            this.Workbook.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Workbook_KeyDown);
            this.Workbook.CellBeginEdit += new SpreadsheetGear.Windows.Forms.CellBeginEditEventHandler(this.workbook_CellBeginEdit);
            // 
            // DefaultContextMenu
            // 
            this.DefaultContextMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuOpen,
            this.mnuClearAllLinkInfo,
            this.mnuCopy,
            this.mnuPaste,
            this.mnuPasteSpecial,
            this.mnuFindAndReplace});
            // 
            // mnuOpen
            // 
            this.mnuOpen.Index = 0;
            this.mnuOpen.Text = "Open";
            this.mnuOpen.Click += new System.EventHandler(this.mnuOpen_Click_1);
            // 
            // mnuClearAllLinkInfo
            // 
            this.mnuClearAllLinkInfo.Index = 1;
            this.mnuClearAllLinkInfo.Text = "Clear all Link Info";
            this.mnuClearAllLinkInfo.Click += new System.EventHandler(this.mnuClearAllLinkInfo_Click_1);
            // 
            // mnuCopy
            // 
            this.mnuCopy.Index = 2;
            this.mnuCopy.Text = "Copy";
            this.mnuCopy.Click += new System.EventHandler(this.mnuCopy_Click_1);
            // 
            // mnuPaste
            // 
            this.mnuPaste.Index = 3;
            this.mnuPaste.Text = "Paste";
            this.mnuPaste.Click += new System.EventHandler(this.mnuPaste_Click_1);
            // 
            // mnuPasteSpecial
            // 
            this.mnuPasteSpecial.Index = 4;
            this.mnuPasteSpecial.Text = "Paste Special";
            this.mnuPasteSpecial.Click += new System.EventHandler(this.mnuPasteSpecial_Click1);
            // 
            // mnuFindAndReplace
            // 
            this.mnuFindAndReplace.Index = 5;
            this.mnuFindAndReplace.Text = "Find && Replace";
            this.mnuFindAndReplace.Click += new System.EventHandler(this.mnuFindAndReplace_Click_1);
            // 
            // ExcelControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.Workbook);
            this.Name = "ExcelControl";
            this.Size = new System.Drawing.Size(448, 373);
            this.ResumeLayout(false);

        }

        #endregion

        private SpreadsheetGear.Windows.Forms.WorkbookView Workbook;
        private System.Windows.Forms.ContextMenu DefaultContextMenu;
        private System.Windows.Forms.MenuItem mnuOpen;
        private System.Windows.Forms.MenuItem mnuClearAllLinkInfo;
        private System.Windows.Forms.MenuItem mnuCopy;
        private System.Windows.Forms.MenuItem mnuPaste;
        private System.Windows.Forms.MenuItem mnuFindAndReplace;
        private System.Windows.Forms.MenuItem mnuPasteSpecial;
    }
}
