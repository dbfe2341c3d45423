namespace XML_Editor
{
    partial class uctXMLEditor
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.cntXmlEditor = new System.Windows.Forms.SplitContainer();
            this.tvwXmlTree = new Xml_Editor.RTLTreeView();
            this.cntXmlEditor2 = new System.Windows.Forms.SplitContainer();
            this.tabData = new Xml_Editor.RTLTabControl();
            this.tabData1 = new System.Windows.Forms.TabPage();
            this.tabControl1 = new Xml_Editor.RTLTabControl();
            this.tabForm = new System.Windows.Forms.TabPage();
            this.pnlData = new Xml_Editor.RTLPanel();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.pnlNavigate = new System.Windows.Forms.Panel();
            this.btnPrevious = new System.Windows.Forms.Button();
            this.btnLast = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.btnFirst = new System.Windows.Forms.Button();
            this.tabGrid = new System.Windows.Forms.TabPage();
            this.dgXmlData = new System.Windows.Forms.DataGridView();
            this.panel2 = new System.Windows.Forms.Panel();
            this.tabAttributes = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this.pnlAttributes = new Xml_Editor.RTLPanel();
            this.panel3 = new Xml_Editor.RTLPanel();
            this.tabSource = new Xml_Editor.RTLTabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.rtbSource = new System.Windows.Forms.RichTextBox();
            this.cntXmlEditor.Panel1.SuspendLayout();
            this.cntXmlEditor.Panel2.SuspendLayout();
            this.cntXmlEditor.SuspendLayout();
            this.cntXmlEditor2.Panel1.SuspendLayout();
            this.cntXmlEditor2.Panel2.SuspendLayout();
            this.cntXmlEditor2.SuspendLayout();
            this.tabData.SuspendLayout();
            this.tabData1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabForm.SuspendLayout();
            this.panel4.SuspendLayout();
            this.pnlNavigate.SuspendLayout();
            this.tabGrid.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgXmlData)).BeginInit();
            this.tabAttributes.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tabSource.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.SuspendLayout();
            // 
            // cntXmlEditor
            // 
            this.cntXmlEditor.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cntXmlEditor.Location = new System.Drawing.Point(0, 0);
            this.cntXmlEditor.Name = "cntXmlEditor";
            this.cntXmlEditor.Panel1.Controls.Add(this.tvwXmlTree);
            this.cntXmlEditor.Panel2.Controls.Add(this.cntXmlEditor2);
            this.cntXmlEditor.Size = new System.Drawing.Size(584, 536);
            this.cntXmlEditor.SplitterDistance = 191;
            this.cntXmlEditor.TabIndex = 0;
            // 
            // tvwXmlTree
            // 
            this.tvwXmlTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvwXmlTree.Location = new System.Drawing.Point(0, 0);
            this.tvwXmlTree.Name = "tvwXmlTree";
            this.tvwXmlTree.PathSeparator = "/";
            this.tvwXmlTree.Size = new System.Drawing.Size(191, 536);
            this.tvwXmlTree.TabIndex = 0;
            this.tvwXmlTree.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvwXmlTree_AfterSelect);
            this.tvwXmlTree.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.tvwXmlTree_BeforeSelect);
            this.tvwXmlTree.AfterExpand += new System.Windows.Forms.TreeViewEventHandler(this.tvwXmlTree_AfterExpand);
            // 
            // cntXmlEditor2
            // 
            this.cntXmlEditor2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cntXmlEditor2.Location = new System.Drawing.Point(0, 0);
            this.cntXmlEditor2.Name = "cntXmlEditor2";
            this.cntXmlEditor2.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.cntXmlEditor2.Panel1.Controls.Add(this.tabData);
            this.cntXmlEditor2.Panel2.Controls.Add(this.tabSource);
            this.cntXmlEditor2.Size = new System.Drawing.Size(389, 536);
            this.cntXmlEditor2.SplitterDistance = 261;
            this.cntXmlEditor2.TabIndex = 0;
            // 
            // tabData
            // 
            this.tabData.Controls.Add(this.tabData1);
            this.tabData.Controls.Add(this.tabAttributes);
            this.tabData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabData.Location = new System.Drawing.Point(0, 0);
            this.tabData.Name = "tabData";
            this.tabData.SelectedIndex = 0;
            this.tabData.Size = new System.Drawing.Size(389, 261);
            this.tabData.TabIndex = 0;
            this.tabData.SelectedIndexChanged += new System.EventHandler(this.tabData_SelectedIndexChanged);
            // 
            // tabData1
            // 
            this.tabData1.Controls.Add(this.tabControl1);
            this.tabData1.Location = new System.Drawing.Point(4, 22);
            this.tabData1.Name = "tabData1";
            this.tabData1.Padding = new System.Windows.Forms.Padding(3);
            this.tabData1.Size = new System.Drawing.Size(381, 235);
            this.tabData1.TabIndex = 0;
            this.tabData1.Text = "Data";
            this.tabData1.UseVisualStyleBackColor = true;
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabForm);
            this.tabControl1.Controls.Add(this.tabGrid);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.Location = new System.Drawing.Point(3, 3);
            this.tabControl1.Margin = new System.Windows.Forms.Padding(3, 5, 3, 3);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(375, 229);
            this.tabControl1.TabIndex = 0;
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            // 
            // tabForm
            // 
            this.tabForm.Controls.Add(this.pnlData);
            this.tabForm.Controls.Add(this.panel4);
            this.tabForm.Location = new System.Drawing.Point(4, 22);
            this.tabForm.Name = "tabForm";
            this.tabForm.Padding = new System.Windows.Forms.Padding(3);
            this.tabForm.Size = new System.Drawing.Size(367, 203);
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
            this.pnlData.Size = new System.Drawing.Size(361, 163);
            this.pnlData.TabIndex = 2;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.panel5);
            this.panel4.Controls.Add(this.pnlNavigate);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel4.Location = new System.Drawing.Point(3, 166);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(361, 34);
            this.panel4.TabIndex = 1;
            // 
            // panel5
            // 
            this.panel5.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel5.Location = new System.Drawing.Point(278, 0);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(83, 34);
            this.panel5.TabIndex = 2;
            // 
            // pnlNavigate
            // 
            this.pnlNavigate.Controls.Add(this.btnPrevious);
            this.pnlNavigate.Controls.Add(this.btnLast);
            this.pnlNavigate.Controls.Add(this.btnNext);
            this.pnlNavigate.Controls.Add(this.btnFirst);
            this.pnlNavigate.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlNavigate.Location = new System.Drawing.Point(0, 0);
            this.pnlNavigate.Name = "pnlNavigate";
            this.pnlNavigate.Size = new System.Drawing.Size(279, 34);
            this.pnlNavigate.TabIndex = 1;
            this.pnlNavigate.Visible = false;
            // 
            // btnPrevious
            // 
            this.btnPrevious.Location = new System.Drawing.Point(68, 4);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(56, 23);
            this.btnPrevious.TabIndex = 2;
            this.btnPrevious.Text = "Previous";
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnLast
            // 
            this.btnLast.Location = new System.Drawing.Point(190, 4);
            this.btnLast.Name = "btnLast";
            this.btnLast.Size = new System.Drawing.Size(56, 23);
            this.btnLast.TabIndex = 3;
            this.btnLast.Text = "Last";
            this.btnLast.UseVisualStyleBackColor = true;
            this.btnLast.Click += new System.EventHandler(this.btnLast_Click);
            // 
            // btnNext
            // 
            this.btnNext.Location = new System.Drawing.Point(129, 4);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(56, 23);
            this.btnNext.TabIndex = 1;
            this.btnNext.Text = "Next";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // btnFirst
            // 
            this.btnFirst.Location = new System.Drawing.Point(7, 4);
            this.btnFirst.Name = "btnFirst";
            this.btnFirst.Size = new System.Drawing.Size(56, 23);
            this.btnFirst.TabIndex = 0;
            this.btnFirst.Text = "First";
            this.btnFirst.UseVisualStyleBackColor = true;
            this.btnFirst.Click += new System.EventHandler(this.btnFirst_Click_1);
            // 
            // tabGrid
            // 
            this.tabGrid.Controls.Add(this.dgXmlData);
            this.tabGrid.Controls.Add(this.panel2);
            this.tabGrid.Location = new System.Drawing.Point(4, 22);
            this.tabGrid.Margin = new System.Windows.Forms.Padding(5);
            this.tabGrid.Name = "tabGrid";
            this.tabGrid.Padding = new System.Windows.Forms.Padding(3);
            this.tabGrid.Size = new System.Drawing.Size(367, 203);
            this.tabGrid.TabIndex = 1;
            this.tabGrid.Text = "Grid";
            this.tabGrid.UseVisualStyleBackColor = true;
            // 
            // dgXmlData
            // 
            this.dgXmlData.AllowUserToAddRows = false;
            this.dgXmlData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgXmlData.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight;
            this.dgXmlData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgXmlData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgXmlData.Location = new System.Drawing.Point(3, 3);
            this.dgXmlData.Name = "dgXmlData";
            this.dgXmlData.Size = new System.Drawing.Size(361, 163);
            this.dgXmlData.TabIndex = 0;
            // 
            // panel2
            // 
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(3, 166);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(361, 34);
            this.panel2.TabIndex = 2;
            // 
            // tabAttributes
            // 
            this.tabAttributes.Controls.Add(this.panel1);
            this.tabAttributes.Location = new System.Drawing.Point(4, 22);
            this.tabAttributes.Name = "tabAttributes";
            this.tabAttributes.Padding = new System.Windows.Forms.Padding(3);
            this.tabAttributes.Size = new System.Drawing.Size(381, 235);
            this.tabAttributes.TabIndex = 1;
            this.tabAttributes.Text = "Attributes";
            this.tabAttributes.UseVisualStyleBackColor = true;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.pnlAttributes);
            this.panel1.Controls.Add(this.panel3);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(3, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(375, 229);
            this.panel1.TabIndex = 0;
            // 
            // pnlAttributes
            // 
            this.pnlAttributes.AutoScroll = true;
            this.pnlAttributes.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlAttributes.Location = new System.Drawing.Point(0, 0);
            this.pnlAttributes.Name = "pnlAttributes";
            this.pnlAttributes.Size = new System.Drawing.Size(375, 192);
            this.pnlAttributes.TabIndex = 6;
            // 
            // panel3
            // 
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(0, 192);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(375, 37);
            this.panel3.TabIndex = 5;
            // 
            // tabSource
            // 
            this.tabSource.Controls.Add(this.tabPage1);
            this.tabSource.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabSource.Location = new System.Drawing.Point(0, 0);
            this.tabSource.Name = "tabSource";
            this.tabSource.SelectedIndex = 0;
            this.tabSource.Size = new System.Drawing.Size(389, 271);
            this.tabSource.TabIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.rtbSource);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(381, 245);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Source";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // rtbSource
            // 
            this.rtbSource.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.rtbSource.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rtbSource.Location = new System.Drawing.Point(3, 3);
            this.rtbSource.Name = "rtbSource";
            this.rtbSource.ReadOnly = true;
            this.rtbSource.Size = new System.Drawing.Size(375, 239);
            this.rtbSource.TabIndex = 0;
            this.rtbSource.Text = "";
            // 
            // uctXMLEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.cntXmlEditor);
            this.Name = "uctXMLEditor";
            this.Size = new System.Drawing.Size(584, 536);
            this.cntXmlEditor.Panel1.ResumeLayout(false);
            this.cntXmlEditor.Panel2.ResumeLayout(false);
            this.cntXmlEditor.ResumeLayout(false);
            this.cntXmlEditor2.Panel1.ResumeLayout(false);
            this.cntXmlEditor2.Panel2.ResumeLayout(false);
            this.cntXmlEditor2.ResumeLayout(false);
            this.tabData.ResumeLayout(false);
            this.tabData1.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabForm.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.pnlNavigate.ResumeLayout(false);
            this.tabGrid.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgXmlData)).EndInit();
            this.tabAttributes.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.tabSource.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer cntXmlEditor;
        private Xml_Editor.RTLTreeView tvwXmlTree;
        private System.Windows.Forms.SplitContainer cntXmlEditor2;
        private Xml_Editor.RTLTabControl tabData;
        private System.Windows.Forms.TabPage tabData1;
        private System.Windows.Forms.TabPage tabAttributes;
        private Xml_Editor.RTLTabControl tabSource;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.RichTextBox rtbSource;
        private Xml_Editor.RTLTabControl tabControl1;
        private System.Windows.Forms.TabPage tabForm;
        private System.Windows.Forms.TabPage tabGrid;
        private System.Windows.Forms.DataGridView dgXmlAttributes;
        private System.Windows.Forms.DataGridView dgXmlData;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.Panel pnlNavigate;
        private System.Windows.Forms.Button btnLast;
        private System.Windows.Forms.Button btnPrevious;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.Button btnFirst;
        private Xml_Editor.RTLPanel pnlData;
        private System.Windows.Forms.Panel panel1;
        private Xml_Editor.RTLPanel panel3;
        private Xml_Editor.RTLPanel pnlAttributes;
    }
}
