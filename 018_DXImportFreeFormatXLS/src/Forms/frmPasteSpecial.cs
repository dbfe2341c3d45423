/*
 * Dialog in which the user picks which of six attributes (Time, Indicator, Unit, Subgroup, Area,
 * Source) to paste from one source cell to a set of target cells. The caller assigns the six
 * attribute properties in enum order, because each setter appends one checked row and rows are
 * later found by their PasteSpecialRows index. The caller also subscribes to PasteSpecialEvent and
 * sets the two cell addresses. On load the dialog adds its two columns and replaces the row labels
 * with localized text. OK passes the addresses and all six check states to the subscribers.
 * Indicator, Unit and Subgroup are kept checked or unchecked together.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.CompilerServices;

using DX_Import_Free_Format_XLS.Forms;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.Forms
{
    public class frmPasteSpecial : Form
    {
        private string _Time;
        private string _Indicator;
        private string _Unit;
        private string _Subgroup;
        private string _Area;
        private string _Source;
        private string _SourceCellAddress;
        private string[] _TargetCellsAddress;
        /// <summary>
        /// btnOK_Click invokes this delegate directly, so a handler must be subscribed before the
        /// user can press OK with a row checked.
        /// </summary>
        private PasteSpecialDelegate _PasteSpecialEvent;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.ListView lvwPasteSpecial;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        /// <summary>
        /// Each value's number (0 to 5) is the row index of that attribute in lvwPasteSpecial,
        /// which holds only if the properties were assigned in this order.
        /// </summary>
        internal enum PasteSpecialRows
        {
            Time,
            Indicator,
            Unit,
            Subgroup,
            Area,
            Source
        };

        #region Constructor
        public frmPasteSpecial()
        {
            InitializeComponent();
        }
        #endregion

        #region frmPasteSpecial_Load
        private void frmPasteSpecial_Load(object sender, EventArgs e)
        {
            ListViewItems();
            SetFormText();
        }
        #endregion

        #region lvwPasteSpecial_ItemChecked
        /// <summary>
        /// A change to any of Indicator, Unit or Subgroup is copied to all three. For example,
        /// unchecking Unit also unchecks Indicator and Subgroup. Setting the other rows fires this
        /// handler again with the same value, so all three end in one state. Time, Area and Source
        /// change independently.
        /// </summary>
        private void lvwPasteSpecial_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            switch ((PasteSpecialRows)e.Item.Index)
            {
                case PasteSpecialRows.Indicator://Indicator
                case PasteSpecialRows.Unit:
                case PasteSpecialRows.Subgroup:
                    SelectIUSCheckboxes(e.Item.Checked);
                    break;
                default:
                    break;
            }          
        }
        #endregion

        #region btnOK_Click
        private void btnOK_Click(object sender, EventArgs e)
        {
            // At least one row must be checked. Otherwise a warning is shown and the dialog stays
            // open.
            if (this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Time].Checked
                || this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Indicator].Checked
                || this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Unit].Checked
                || this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Subgroup].Checked
                || this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Area].Checked
                || this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Source].Checked)
            {

                // Arguments go in this order: source address, target addresses, then the six flags
                // in PasteSpecialRows order.
                _PasteSpecialEvent(
                    _SourceCellAddress, _TargetCellsAddress,
                    this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Time].Checked,
                    this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Indicator].Checked, 
                    this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Unit].Checked,
                    this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Subgroup].Checked,
                    this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Area].Checked,
                    this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Source].Checked);

                this.Close();
            }
            else
            {
                DIMessageBox.ShowMsg(DIMessageBox.DIMessage.INVALID_SELECTIONS, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
            }

        }

        #endregion

        #region btnCancel_Click
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        #region ListViewItems
        /// <summary>
        /// Only the two columns are added here, and the rows come from the property setters. The
        /// widths of 100 and 218 add up to 318 pixels, which fits inside the 322-pixel list.
        /// </summary>
        private void ListViewItems()
        {
            this.lvwPasteSpecial.Columns.Add("Element", 100, HorizontalAlignment.Left);
            this.lvwPasteSpecial.Columns.Add("Value", 218, HorizontalAlignment.Left);
        }
        #endregion

        #region ListViewRows
        /// <summary>
        /// Column 0 holds the attribute label and column 1 its value. SetFormText later replaces
        /// the label with localized text.
        /// </summary>
        private void ListViewRows(string element, string value)
        {
            string[] items = new string[2];
            items[0] = element;
            items[1] = value;

            ListViewItem lvwItem = new ListViewItem(items);
            // Every attribute starts out selected; ticked before it joins the list, so that no
            // ItemChecked runs while the rows are still being added.
            lvwItem.Checked = true;
            ListViewItem li = this.lvwPasteSpecial.Items.Add(lvwItem);
        }
        #endregion

        #region SelectIUSCheckboxes
        private void SelectIUSCheckboxes(bool value)
        {
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Indicator].Checked = value;
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Unit].Checked = value;
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Subgroup].Checked = value;
        }

        #endregion

        #region SetFormText
        /// <summary>
        /// Every row is addressed by its PasteSpecialRows index, so all six rows must already exist
        /// when Load runs, or the item lookups throw. The two column headers are also localized
        /// here, and the buttons get localized tooltips.
        /// </summary>
        private void SetFormText()
        {
            System.Xml.XmlDocument xnManager = Utility.GetLanguageFile();
            this.Text = Utility.GetLngStringValue(xnManager, "PASTE_SPECIAL");
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Time].Text = Utility.GetLngStringValue(xnManager, "TIME");
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Indicator].Text = Utility.GetLngStringValue(xnManager, "INDICATOR");
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Unit].Text = Utility.GetLngStringValue(xnManager, "UNIT");
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Subgroup].Text = Utility.GetLngStringValue(xnManager, "SUBGROUP");
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Area].Text = Utility.GetLngStringValue(xnManager, "AREA");
            this.lvwPasteSpecial.Items[(int)PasteSpecialRows.Source].Text = Utility.GetLngStringValue(xnManager, "SOURCE");
            this.lvwPasteSpecial.Columns[0].Text = Utility.GetLngStringValue(xnManager, "ELEMENT");
            this.lvwPasteSpecial.Columns[1].Text = Utility.GetLngStringValue(xnManager, "VALUE");

            ToolTip acoToolTip = new ToolTip();
            acoToolTip.SetToolTip(this.btnOK, Utility.GetLngStringValue(xnManager, "OK"));
            acoToolTip.SetToolTip(this.btnCancel, Utility.GetLngStringValue(xnManager, "CANCEL"));
        }

        #endregion

        #region Events
        /// <summary>
        /// The Synchronized attribute makes each add and remove lock on this form instance while it
        /// changes the delegate.
        /// </summary>
        public event PasteSpecialDelegate PasteSpecialEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                _PasteSpecialEvent += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                _PasteSpecialEvent -= value;
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Each assignment appends a new row. Setting the same property twice therefore adds a
        /// second row and moves every later row off its PasteSpecialRows index.
        /// </summary>
        public string Time
        {
            get
            {
                return _Time;
            }
            set
            {
                _Time = value;
                ListViewRows("Time", _Time);
            }
        }
        public string Indicator
        {
            get
            {
                return _Indicator;
            }
            set
            {
                _Indicator = value;
                ListViewRows("Indicator", _Indicator);
            }
        }
        public string Unit
        {
            get
            {
                return _Unit;
            }
            set
            {
                _Unit = value;
                ListViewRows("Unit", _Unit);
            }
        }
        public string Subgroup
        {
            get
            {
                return _Subgroup;
            }
            set
            {
                _Subgroup = value;
                ListViewRows("Subgroup", _Subgroup);
            }
        }
        public string Area
        {
            get
            {
                return _Area;
            }
            set
            {
                _Area = value;
                ListViewRows("Area", _Area);
            }
        }
        public string Source
        {
            get
            {
                return _Source;
            }
            set
            {
                _Source = value;
                ListViewRows("Source", _Source);
            }
        }
        /// <summary>
        /// This value is write-only and is passed unchanged as the first argument of
        /// PasteSpecialEvent.
        /// </summary>
        public string SourceCellAddress
        {
            set
            {
                _SourceCellAddress = value;
            }
        }
        /// <summary>
        /// This array is write-only and is passed unchanged as the second argument of
        /// PasteSpecialEvent.
        /// </summary>
        public string[] TargetCellsAddress
        {
            set
            {
                _TargetCellsAddress = value;
            }
        }
        #endregion

        #region Dispose
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lvwPasteSpecial = new System.Windows.Forms.ListView();
            this.tableLayoutPanel1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.lvwPasteSpecial, 0, 0);
            this.tableLayoutPanel1.Location = new System.Drawing.Point(4, 2);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 2;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(328, 181);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnOK);
            this.panel1.Controls.Add(this.btnCancel);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(3, 156);
            this.panel1.Name = "panel1";
            this.panel1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.panel1.Size = new System.Drawing.Size(322, 22);
            this.panel1.TabIndex = 4;
            // 
            // btnOK
            // 
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnOK.Location = new System.Drawing.Point(172, 2);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(73, 21);
            this.btnOK.TabIndex = 3;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnCancel.Location = new System.Drawing.Point(250, 2);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(73, 21);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lvwPasteSpecial
            // 
            this.lvwPasteSpecial.CheckBoxes = true;
            this.lvwPasteSpecial.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvwPasteSpecial.Location = new System.Drawing.Point(3, 3);
            this.lvwPasteSpecial.Name = "lvwPasteSpecial";
            this.lvwPasteSpecial.Size = new System.Drawing.Size(322, 147);
            this.lvwPasteSpecial.TabIndex = 2;
            this.lvwPasteSpecial.UseCompatibleStateImageBehavior = false;
            this.lvwPasteSpecial.View = System.Windows.Forms.View.Details;
            this.lvwPasteSpecial.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lvwPasteSpecial_ItemChecked);
            // 
            // frmPasteSpecial
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(337, 186);
            this.ControlBox = false;
            this.Controls.Add(this.tableLayoutPanel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPasteSpecial";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Paste Special";
            this.Load += new System.EventHandler(this.frmPasteSpecial_Load);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
