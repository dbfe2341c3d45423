/*
 * Shows a dialog that links one selected spreadsheet cell to a time period, area,
 * indicator/unit/subgroup and source, and marks which of these become defaults for later cells.
 * The owner sets DefaultCellMap first and then CurrentCellMapping, which fills the read-only text
 * boxes and ticks the default checkboxes whose values match the defaults. Each "..." button hides
 * this window and shows one of four picker forms, created once in the constructor. A picker's
 * selection event writes back into the text boxes and the hidden type and GID fields, and its
 * close event makes this window visible again. OK copies the text boxes into the current cell map,
 * updates the default map from the checkboxes, raises MappedValues with both, hides and raises
 * FormCloseEvent; Cancel only hides and raises FormCloseEvent.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Common;
using DX_Import_Free_Format_XLS.Forms;
using System.Xml;

namespace DX_Import_Free_Format_XLS
{

    /// <summary>
    /// Modeless window: it is hidden rather than closed after OK or Cancel, so one instance can be
    /// reused for cell after cell.
    /// </summary>
    public class LinkingWindow : Form
    {
        #region Events
        /// <summary>
        /// btnOK_Click invokes this without checking for subscribers, so the owner subscribes
        /// before OK can be pressed; it receives the updated default map, then the current cell
        /// mapping.
        /// </summary>
        public event MappingDelegate MappedValues;
        /// <summary>
        /// Raised after the window hides on both OK and Cancel, and only when a handler is
        /// attached.
        /// </summary>
        public event FormCloseDelegate FormCloseEvent;
        
        #endregion

        #region Member variables

        /// <summary>
        /// Shared default mapping that CheckNSelectDefaultValues reads and UpdateDefaultCellMap
        /// edits in place; it must be set before CurrentCellMapping, because that setter
        /// dereferences it.
        /// </summary>
        private Mapping _DefaultCellMap;
        /// <summary>
        /// Cell mapping being edited; btnOK_Click writes the dialog's values into its CellMap.
        /// </summary>
        private DICellMapping _CurrentCellMapping;
        private string _SelectedCellAddress;
        private TimePeriodsFormatCollection _TimeperiodCollection;
        private List<string> _SourceCollection;

        private frmIUS IUSForm;
        private frmTimePeriod TimeForm;
        private frmArea AreaForm;
        private Source SourceForm;
        private frmLinkingStep LinkingStepForm;

        /// <summary>
        /// GIDs are never shown in the text boxes; they come from the loaded cell map or the IUS
        /// picker and are written back on OK.
        /// </summary>
        private string IndicatorGID = string.Empty;
        private string UnitGID = string.Empty;
        private string SubgroupGid = string.Empty;

        private DataSource ExcelDataSource = new DataSource();
        /// <summary>
        /// Mapping kinds chosen in the source and time pickers; for a Multiple source, the source
        /// text is read as publisher_title_year in ShowSourceForm.
        /// </summary>
        private MappingType SourceType;
        private MappingType TimeperiodType;


        /// <summary>
        /// Each flag records whether the loaded cell's value equaled the default;
        /// UpdateDefaultCellMap uses it to clear a default whose box was unticked.
        /// CheckNSelectDefaultValues overwrites the true start values, and the area-name flag is
        /// set only together with the area ID flag.
        /// </summary>
        private bool DefaultAreaNameMatched = true;
        private bool DefaultAreaIDMatched = true;
        private bool DefaultIndicatorMatched = true;
        private bool DefaultSourceMatched = true;
        private bool DefaultSubgroupMatched = true;
        private bool DefaultTimeMatched = true;
        private bool DefaultUnitMatched = true;


        #endregion

        #region Controls

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label lblTime;
        private System.Windows.Forms.Label lblArea;
        private System.Windows.Forms.Label lblIndicator;
        private System.Windows.Forms.Label lblUnit;
        private System.Windows.Forms.Label lblSubGroup;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox txtTime;
        private System.Windows.Forms.TextBox txtSubgroup;
        private System.Windows.Forms.TextBox txtUnit;
        private System.Windows.Forms.TextBox txtIndicator;
        private System.Windows.Forms.TextBox txtAreaName;
        private System.Windows.Forms.CheckBox ckboxSubgroup;
        private System.Windows.Forms.CheckBox ckboxUnit;
        private System.Windows.Forms.CheckBox ckboxIndicator;
        private System.Windows.Forms.CheckBox ckboxArea;
        private System.Windows.Forms.CheckBox ckboxTime;
        private System.Windows.Forms.Label lblDefault;
        private System.Windows.Forms.Button btnLinkTime;
        private System.Windows.Forms.Button btnLinkAreaID;
        private System.Windows.Forms.CheckBox ckboxAreaID;
        private System.Windows.Forms.TextBox txtAreaID;
        private System.Windows.Forms.Label lblAreaID;
        private System.Windows.Forms.Button btnLinkAreaName;
        private System.Windows.Forms.Button btnLinkUnit;
        private System.Windows.Forms.Button btnLinkIndicator;
        private System.Windows.Forms.Button btnLinkSubgroup;
        private System.Windows.Forms.Button btnLinkSource;
        private System.Windows.Forms.CheckBox ckboxSource;
        private System.Windows.Forms.TextBox txtSource;
        private System.Windows.Forms.Label lblSource;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Panel pnlBottomBar;
        private System.Windows.Forms.Panel panel2;

        #endregion

        #region Constructor
        /// <summary>
        /// SetEventHandlers must run here, because the SelectedCellAddress setter uses TimeForm and
        /// SourceForm as soon as the owner assigns it.
        /// </summary>
        public LinkingWindow()
        {
            InitializeComponent();
            SetEventHandlers();
        }

        #endregion

        #region Properties
        public Mapping DefaultCellMap
        {
            get 
            {
                return _DefaultCellMap;
            }

            set
            {
                _DefaultCellMap = value;
            }
        }

        public DICellMapping CurrentCellMapping
        {
            get 
            {
                return _CurrentCellMapping;
            }

            // Assigning a mapping immediately reloads every text box and default checkbox from it.
            set 
            {
                _CurrentCellMapping = value;
                ShowLastMappedValues();
            }
        }

        /// <summary>
        /// Write-only; the address is forwarded to the time and source pickers as well.
        /// </summary>
        public string SelectedCellAddress
        {
            set
            {
                _SelectedCellAddress = value;
                TimeForm.SelectedCellAddress = value;
                SourceForm.SelectedCellAddress = value;
            }
        }

        /// <summary>
        /// Stored only and handed to the time picker each time it opens.
        /// </summary>
        public TimePeriodsFormatCollection TimeperiodCollection
        {
            set
            {
                _TimeperiodCollection = value;
            }
        }

        /// <summary>
        /// Stored only and handed to the source picker each time it opens.
        /// </summary>
        public List<string> SourceCollection
        {
            set
            {
                _SourceCollection = value;
            }
        }

        #endregion

        #region User Methods
        /// <summary>
        /// Copies the cell map into the text boxes and the hidden type and GID fields, then
        /// recomputes the default checkboxes.
        /// </summary>
        private void ShowLastMappedValues()
        {            
            txtTime.Text = _CurrentCellMapping.CellMap.Timeperiod;
            txtAreaName.Text = _CurrentCellMapping.CellMap.Area;
            txtAreaID.Text = _CurrentCellMapping.CellMap.AreaID;
            txtIndicator.Text = _CurrentCellMapping.CellMap.IndicatorName;
            txtUnit.Text = _CurrentCellMapping.CellMap.UnitName;
            txtSubgroup.Text = _CurrentCellMapping.CellMap.SubgroupVal;
            txtSource.Text = _CurrentCellMapping.CellMap.Source;

            SourceType       = _CurrentCellMapping.CellMap.SourceType;
            TimeperiodType   = _CurrentCellMapping.CellMap.TimeperiodType;
            IndicatorGID = _CurrentCellMapping.CellMap.IndicatorGID;
            UnitGID      = _CurrentCellMapping.CellMap.UnitGID;
            SubgroupGid  = _CurrentCellMapping.CellMap.SubgroupValGID;

            CheckNSelectDefaultValues();

        }

        /// <summary>
        /// Unticks everything, then ticks each group whose non-empty default equals the cell's
        /// value. The non-short-circuit &amp; evaluates both sides, and comparing a null string
        /// with == is still valid. Example: default AreaID "A1" and cell AreaID "A1" tick the area
        /// ID box, whose CheckedChanged ticks the area name box as well, and set both area flags.
        /// An empty default never matches, even when the cell value is also empty. Indicator, unit
        /// and subgroup are ticked as a block only when all three GIDs are non-empty and equal.
        /// </summary>
        private void CheckNSelectDefaultValues()
        {
            ckboxArea.Checked = false;
            ckboxAreaID.Checked = false;
            ckboxIndicator.Checked = false;
            ckboxSource.Checked = false;
            ckboxSubgroup.Checked = false;
            ckboxTime.Checked = false;
            ckboxUnit.Checked = false;

            DefaultAreaIDMatched = false;
            DefaultAreaNameMatched = false;

            if (!string.IsNullOrEmpty(_DefaultCellMap.AreaID) 
                & _DefaultCellMap.AreaID == _CurrentCellMapping.CellMap.AreaID)
            {
                ckboxAreaID.Checked = true;
                DefaultAreaIDMatched = true;
                DefaultAreaNameMatched = true;
            }                
            
            DefaultSourceMatched = false;
            
            if (!string.IsNullOrEmpty(_DefaultCellMap.Source) 
                & _DefaultCellMap.Source == _CurrentCellMapping.CellMap.Source)
            {
                ckboxSource.Checked = true;
                DefaultSourceMatched = true;
            }
            
            DefaultTimeMatched = false;
            
            if (!string.IsNullOrEmpty(_DefaultCellMap.Timeperiod)
                & _DefaultCellMap.Timeperiod == _CurrentCellMapping.CellMap.Timeperiod)
            {
                ckboxTime.Checked = true;
                DefaultTimeMatched = true;
            }

            DefaultIndicatorMatched = false;
            DefaultUnitMatched = false;
            DefaultSubgroupMatched = false;

            if (!string.IsNullOrEmpty(_DefaultCellMap.IndicatorGID)
                & _DefaultCellMap.IndicatorGID == _CurrentCellMapping.CellMap.IndicatorGID
                & (!string.IsNullOrEmpty(_DefaultCellMap.UnitGID)
                & _DefaultCellMap.UnitGID == _CurrentCellMapping.CellMap.UnitGID)
                & (!string.IsNullOrEmpty(_DefaultCellMap.SubgroupValGID)
                & _DefaultCellMap.SubgroupValGID == _CurrentCellMapping.CellMap.SubgroupValGID) )
            {
                ckboxIndicator.Checked = true;
                DefaultIndicatorMatched = true;
                DefaultUnitMatched = true;
                DefaultSubgroupMatched = true;
            }
        }

        /// <summary>
        /// Runs on Load; fills the labels, caption and tooltips from the language file.
        /// </summary>
        private void ApplyUserPreference()
        {
            XmlDocument xDoc = Utility.GetLanguageFile();

            lblTime.Text     = Utility.GetLngStringValue(xDoc, "TIMEPERIOD");
            lblArea.Text     = Utility.GetLngStringValue(xDoc, "AREANAME");
            lblAreaID.Text   = Utility.GetLngStringValue(xDoc, "AREAID");
            lblIndicator.Text = Utility.GetLngStringValue(xDoc, "INDICATOR");
            lblUnit.Text     = Utility.GetLngStringValue(xDoc, "UNIT");
            lblSubGroup.Text = Utility.GetLngStringValue(xDoc, "SUBGROUP");
            lblSource.Text   = Utility.GetLngStringValue(xDoc, "SOURCE");
            lblDefault.Text  = Utility.GetLngStringValue(xDoc, "DEFAULT");
            
            // A single space replaces a missing caption string, so the window never keeps its
            // "#Linking Window" design-time text.
            if (string.IsNullOrEmpty(Utility.GetLngStringValue(xDoc, "LINK_WINDOW")))
            {
                this.Text = " ";
            }
            else
            {
                this.Text = Utility.GetLngStringValue(xDoc, "LINK_WINDOW");
            }
            
            // One ToolTip serves the OK, Cancel and seven link buttons.
            ToolTip toolTip = new ToolTip();

            toolTip.SetToolTip(btnOK, Utility.GetLngStringValue(xDoc, "OK"));
            toolTip.SetToolTip(btnCancel, Utility.GetLngStringValue(xDoc, "CANCEL"));

            toolTip.SetToolTip(btnLinkTime, Utility.GetLngStringValue(xDoc, "TIME"));
            toolTip.SetToolTip(btnLinkAreaName, Utility.GetLngStringValue(xDoc, "AREANAME"));
            toolTip.SetToolTip(btnLinkAreaID, Utility.GetLngStringValue(xDoc, "AREAID"));
            toolTip.SetToolTip(btnLinkIndicator, Utility.GetLngStringValue(xDoc, "INDICATOR"));
            toolTip.SetToolTip(btnLinkUnit, Utility.GetLngStringValue(xDoc, "UNIT"));
            toolTip.SetToolTip(btnLinkSubgroup, Utility.GetLngStringValue(xDoc, "SUBGROUP"));
            toolTip.SetToolTip(btnLinkSource, Utility.GetLngStringValue(xDoc, "SOURCE"));

        }

        /// <summary>
        /// For each group: a ticked box copies the current value into the default; an unticked box
        /// that matched the default when loaded clears the default; otherwise the default stays.
        /// Example: default time "2005" and cell time "2005" set DefaultTimeMatched; unticking then
        /// empties the default time and resets its type to Value. A cell loaded with "2006" and
        /// left unticked keeps "2005".
        /// </summary>
        private void UpdateDefaultCellMap()
        {
            // SetAreaCheckboxes keeps both area boxes in step, so either test normally gives the
            // same answer.
            if (ckboxArea.Checked || ckboxAreaID.Checked)
            {
                DefaultCellMap.AreaType = MappingType.Value;
                DefaultCellMap.Area = txtAreaName.Text;
                DefaultCellMap.AreaID = txtAreaID.Text;
            }
            else if (this.DefaultAreaIDMatched || this.DefaultAreaNameMatched)
            {
                DefaultCellMap.AreaType = MappingType.Value;
                DefaultCellMap.Area = string.Empty;
                DefaultCellMap.AreaID = string.Empty;
            }

            // Indicator, unit and subgroup are tested one by one, though their boxes are linked.
            if (ckboxIndicator.Checked)
            {
                DefaultCellMap.IndicatorGID   = this.IndicatorGID;
                DefaultCellMap.IndicatorName = txtIndicator.Text;

            }
            else if (DefaultIndicatorMatched)
            {
                DefaultCellMap.IndicatorGID = string.Empty;
                DefaultCellMap.IndicatorName = string.Empty;
            }

            if (ckboxUnit.Checked)
            {
                DefaultCellMap.UnitGID   = this.UnitGID;
                DefaultCellMap.UnitName = txtUnit.Text;

            }
            else if (DefaultUnitMatched)
            {
                DefaultCellMap.UnitGID = string.Empty;
                DefaultCellMap.UnitName = string.Empty;
            }

            if (ckboxSubgroup.Checked)
            {
                DefaultCellMap.SubgroupValGID   = this.SubgroupGid;
                DefaultCellMap.SubgroupVal = txtSubgroup.Text;

            }
            else if (DefaultSubgroupMatched)
            {
                DefaultCellMap.SubgroupValGID = string.Empty;
                DefaultCellMap.SubgroupVal = string.Empty;
            }

            
            // The chosen time period type travels with the text; clearing resets it to Value.
            if (ckboxTime.Checked)
            {
                DefaultCellMap.TimeperiodType = this.TimeperiodType; 
                DefaultCellMap.Timeperiod = txtTime.Text;
            }
            else if (DefaultTimeMatched)
            {
                DefaultCellMap.Timeperiod = string.Empty;
                DefaultCellMap.TimeperiodType = MappingType.Value;
            }

            // Same rule as time: a cleared source default reverts to type Value.
            if (ckboxSource.Checked)
            {
                DefaultCellMap.SourceType  = this.SourceType; 
                DefaultCellMap.Source = txtSource.Text;
            }
            else if (DefaultSourceMatched) 
            {
                DefaultCellMap.Source = string.Empty;
                DefaultCellMap.SourceType = MappingType.Value;
            }

            
        }

        /// <summary>
        /// Creates the four pickers once and subscribes to them; the same instances are reused
        /// whenever a picker opens. Every close event routes to LinkingForm_FormCloseEvent, which
        /// reshows this window.
        /// </summary>
        private void SetEventHandlers()
        {
            TimeForm = new frmTimePeriod();
            TimeForm.SelectedTimePeriod += new TimePeriodDelegate(SelectedTimePeriod);
            TimeForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

            AreaForm = new frmArea();
            AreaForm.SelectedArea += new AreaDelegate(SelectedArea);
            AreaForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

            IUSForm = new frmIUS();
            IUSForm.SelectedIUS += new IUSDelegate(SelectedIUS);
            IUSForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

            SourceForm = new Source();
            SourceForm.SelectedSource += new SourceDelegate(SelectedSource);
            SourceForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

        }


        #endregion

        #region Event Handlers
       
        /// <summary>
        /// Language strings are applied at load, not in the constructor.
        /// </summary>
        private void LinkingWindow_Load(object sender, EventArgs e)
        {
            ApplyUserPreference();
        }

        private void LinkingWindow_Activated(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The current map is written before UpdateDefaultCellMap runs, and both read the same text
        /// boxes, so the defaults match what was just saved. MappedValues is raised only after
        /// that, so its listener sees the updated defaults.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {

            CurrentCellMapping.CellMap.Source = txtSource.Text;
            CurrentCellMapping.CellMap.SourceType = SourceType;

            CurrentCellMapping.CellMap.Timeperiod = txtTime.Text;
            CurrentCellMapping.CellMap.TimeperiodType = TimeperiodType;

            CurrentCellMapping.CellMap.Area = this.txtAreaName.Text;
            CurrentCellMapping.CellMap.AreaID = this.txtAreaID.Text;

            CurrentCellMapping.CellMap.IndicatorName = this.txtIndicator.Text;
            CurrentCellMapping.CellMap.IndicatorGID = this.IndicatorGID;

            CurrentCellMapping.CellMap.UnitName = this.txtUnit.Text;
            CurrentCellMapping.CellMap.UnitGID = this.UnitGID;

            CurrentCellMapping.CellMap.SubgroupVal = this.txtSubgroup.Text;
            CurrentCellMapping.CellMap.SubgroupValGID = this.SubgroupGid;


            this.UpdateDefaultCellMap();

            //Raising the mapping values
            MappedValues(this.DefaultCellMap, CurrentCellMapping);                

            //Hide the form.
            this.Hide();
            
            if (FormCloseEvent != null)
            {
                FormCloseEvent();
            }
        }

        /// <summary>
        /// Leaves the cell map untouched; the dialog's edits remain only until the next
        /// CurrentCellMapping assignment reloads the boxes.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Hide();
            if (FormCloseEvent != null)
            {
                FormCloseEvent();
            }
   
        }

        /// <summary>
        /// All three IUS buttons open the same picker, because indicator, unit and subgroup are
        /// chosen together.
        /// </summary>
        private void btnLinkIndicator_Click(object sender, EventArgs e)
        {
            ShowIUSForm();
        }

        private void btnLinkUnit_Click(object sender, EventArgs e)
        {
            ShowIUSForm();
        }

        private void btnLinkSubgroup_Click(object sender, EventArgs e)
        {
            ShowIUSForm();
        }

        private void btnLinkTime_Click(object sender, EventArgs e)
        {
            ShowTimeForm();
        }

        /// <summary>
        /// Name and ID buttons share one area picker, which returns both values.
        /// </summary>
        private void btnLinkAreaName_Click(object sender, EventArgs e)
        {
            ShowAreaForm();
        }

        private void btnLinkAreaID_Click(object sender, EventArgs e)
        {
            ShowAreaForm();
        }

        private void btnLinkSource_Click(object sender, EventArgs e)
        {
            ShowSourceForm();
        }

        /// <summary>
        /// Shared by all read-only text boxes: marking every key press handled means values arrive
        /// only through the pickers.
        /// </summary>
        private void txtTime_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = true;
        }
        
        /// <summary>
        /// Time picker callback; the type is kept so OK and the next picker opening can use it.
        /// </summary>
        private void SelectedTimePeriod(string timeperiod, MappingType timeperiodType)
        {
            txtTime.Text = timeperiod;
            this.TimeperiodType = timeperiodType;
        }

        /// <summary>
        /// Reshows this window, which was hidden while a picker was open.
        /// </summary>
        private void LinkingForm_FormCloseEvent()
         {
            this.Visible = true;
        }

        /// <summary>
        /// Area picker callback; sets the ID and name together.
        /// </summary>
        private void SelectedArea(string areaID, string areaName)
        {
            this.txtAreaID.Text = areaID;
            this.txtAreaName.Text = areaName;
        }

        /// <summary>
        /// IUS picker callback; names go to the text boxes and GIDs to the hidden fields that OK
        /// saves.
        /// </summary>
        private void SelectedIUS(string indicator, string unit, string subgroup,
                                 string indicator_GID, string unit_GID, string subgroup_GID)
        {
            this.txtIndicator.Text = indicator;
            this.txtUnit.Text = unit;
            this.txtSubgroup.Text = subgroup;

            this.IndicatorGID = indicator_GID;
            this.UnitGID = unit_GID;
            this.SubgroupGid = subgroup_GID;
        }

        /// <summary>
        /// Source picker callback; the type decides how ShowSourceForm later reads the text.
        /// </summary>
        private void SelectedSource(string source, MappingType sourceType)
        {
            this.txtSource.Text = source;
            this.SourceType = sourceType;
        }

        #endregion


        #region Methods
        
        /// <summary>
        /// Passes the current values so the picker opens on them, then hides this window until the
        /// picker closes.
        /// </summary>
        private void ShowTimeForm()
        {
            TimeForm.TimePeriodCollection = _TimeperiodCollection;
            TimeForm.TimePeriodType = this.TimeperiodType;
            TimeForm.TimePeriod = this.txtTime.Text;

            TimeForm.Show();
            this.Hide();
        }
        
        /// <summary>
        /// Only the area ID is passed; the picker returns both ID and name.
        /// </summary>
        private void ShowAreaForm()
        {
            AreaForm.AreaID = this.txtAreaID.Text;
            AreaForm.Show();
            this.Hide();
        }

        /// <summary>
        /// Passes the three current GIDs, not the display names, to the IUS picker.
        /// </summary>
        private void ShowIUSForm()
        {
            IUSForm.IndicatorGID = this.IndicatorGID;
            IUSForm.UnitGID = this.UnitGID;
            IUSForm.SubgroupGID = this.SubgroupGid;

            IUSForm.Show();
            this.Hide();
        }

        /// <summary>
        /// Prepares the source picker from the current text, then swaps windows.
        /// </summary>
        private void ShowSourceForm()
        {
            string source = string.Empty;

            SourceForm.SourceCollection = this._SourceCollection;
            SourceForm.LastSource = string.Empty;

            SourceForm.SourceType = this.SourceType;
            source = txtSource.Text;
            
            // if type is multiple, then pass values to source form.
            if (SourceType == MappingType.Multiple)
            {
                if (!string.IsNullOrEmpty(source))
                {
                    SourceForm.LastSource = source;
                    SourceForm.Publisher = source.Substring(0, source.IndexOf("_"));
                    source = source.Substring(source.IndexOf("_"));
                    source = source.Remove(0, 1);

                    SourceForm.Title = source.Substring(0, source.IndexOf("_"));
                    SourceForm.Year = source.Substring(SourceForm.Title.Length+1);
                }
                else
                {
                    SourceForm.Publisher = "";
                    SourceForm.Title = "";
                    SourceForm.Year = "";
                }
                

                // For a Multiple source no cell reference applies; for other types the whole text
                // is treated as the cell reference.
                SourceForm.CellReference = string.Empty;
            }
            else
            {
                SourceForm.CellReference = source;
            }

            SourceForm.Show();
            this.Hide();
        }


        #endregion    
        
        /// <summary>
        /// The paired handlers keep the area boxes in step; setting Checked to its current value
        /// raises no CheckedChanged, so the mutual updates stop after one round.
        /// </summary>
        private void ckboxAreaID_CheckedChanged(object sender, EventArgs e)
        {
            this.SetAreaCheckboxes(ckboxAreaID.Checked);
        }

        private void ckboxArea_CheckedChanged(object sender, EventArgs e)
        {
            this.SetAreaCheckboxes(ckboxArea.Checked);
        }

        /// <summary>
        /// Any of the three IUS boxes sets all three, so they act as one default.
        /// </summary>
        private void ckboxUnit_CheckedChanged(object sender, EventArgs e)
        {
            this.SetIUSCheckboxes(ckboxUnit.Checked);
        }

        private void ckboxIndicator_CheckedChanged(object sender, EventArgs e)
        {
            this.SetIUSCheckboxes(ckboxIndicator.Checked);
        }

        private void ckboxSubgroup_CheckedChanged(object sender, EventArgs e)
        {
            this.SetIUSCheckboxes(ckboxSubgroup.Checked);
        }

        /// <summary>
        /// Sets both area boxes; the second assignment re-enters through its handler only when its
        /// value changes.
        /// </summary>
        private void SetAreaCheckboxes(bool value)
        {
            ckboxAreaID.Checked = value;
            ckboxArea.Checked = value;
        }

        /// <summary>
        /// Sets the three IUS boxes; each change re-enters this method once with the same value,
        /// which then changes nothing.
        /// </summary>
        private void SetIUSCheckboxes(bool value)
        {
            ckboxIndicator.Checked = value;
            ckboxSubgroup.Checked = value;
            ckboxUnit.Checked = value;
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Disposes designer components when disposing is true, then lets the base Form release the
        /// window.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The time and source boxes have no CheckedChanged handler, so they stay
        /// independent. AcceptButton and CancelButton map Enter and Esc to OK and Cancel, and with
        /// no control box those are the only ways to close the window.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblTime = new System.Windows.Forms.Label();
            this.lblArea = new System.Windows.Forms.Label();
            this.lblIndicator = new System.Windows.Forms.Label();
            this.lblUnit = new System.Windows.Forms.Label();
            this.lblSubGroup = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnLinkSource = new System.Windows.Forms.Button();
            this.ckboxSource = new System.Windows.Forms.CheckBox();
            this.txtSource = new System.Windows.Forms.TextBox();
            this.lblSource = new System.Windows.Forms.Label();
            this.btnLinkSubgroup = new System.Windows.Forms.Button();
            this.btnLinkUnit = new System.Windows.Forms.Button();
            this.btnLinkIndicator = new System.Windows.Forms.Button();
            this.btnLinkAreaID = new System.Windows.Forms.Button();
            this.ckboxAreaID = new System.Windows.Forms.CheckBox();
            this.txtAreaID = new System.Windows.Forms.TextBox();
            this.lblAreaID = new System.Windows.Forms.Label();
            this.btnLinkAreaName = new System.Windows.Forms.Button();
            this.btnLinkTime = new System.Windows.Forms.Button();
            this.lblDefault = new System.Windows.Forms.Label();
            this.ckboxSubgroup = new System.Windows.Forms.CheckBox();
            this.ckboxUnit = new System.Windows.Forms.CheckBox();
            this.ckboxIndicator = new System.Windows.Forms.CheckBox();
            this.ckboxArea = new System.Windows.Forms.CheckBox();
            this.ckboxTime = new System.Windows.Forms.CheckBox();
            this.txtSubgroup = new System.Windows.Forms.TextBox();
            this.txtUnit = new System.Windows.Forms.TextBox();
            this.txtIndicator = new System.Windows.Forms.TextBox();
            this.txtAreaName = new System.Windows.Forms.TextBox();
            this.txtTime = new System.Windows.Forms.TextBox();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.pnlBottomBar = new System.Windows.Forms.Panel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1.SuspendLayout();
            this.pnlBottomBar.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblTime
            // 
            this.lblTime.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblTime.AutoSize = true;
            this.lblTime.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTime.Location = new System.Drawing.Point(6, -2);
            this.lblTime.Name = "lblTime";
            this.lblTime.Size = new System.Drawing.Size(37, 13);
            this.lblTime.TabIndex = 0;
            this.lblTime.Text = "#Time";
            // 
            // lblArea
            // 
            this.lblArea.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblArea.AutoSize = true;
            this.lblArea.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblArea.Location = new System.Drawing.Point(6, 37);
            this.lblArea.Name = "lblArea";
            this.lblArea.Size = new System.Drawing.Size(67, 13);
            this.lblArea.TabIndex = 1;
            this.lblArea.Text = "#Area Name";
            // 
            // lblIndicator
            // 
            this.lblIndicator.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblIndicator.AutoSize = true;
            this.lblIndicator.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblIndicator.Location = new System.Drawing.Point(6, 119);
            this.lblIndicator.Name = "lblIndicator";
            this.lblIndicator.Size = new System.Drawing.Size(55, 13);
            this.lblIndicator.TabIndex = 2;
            this.lblIndicator.Text = "#Indicator";
            // 
            // lblUnit
            // 
            this.lblUnit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblUnit.AutoSize = true;
            this.lblUnit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUnit.Location = new System.Drawing.Point(6, 160);
            this.lblUnit.Name = "lblUnit";
            this.lblUnit.Size = new System.Drawing.Size(33, 13);
            this.lblUnit.TabIndex = 3;
            this.lblUnit.Text = "#Unit";
            // 
            // lblSubGroup
            // 
            this.lblSubGroup.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblSubGroup.AutoSize = true;
            this.lblSubGroup.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubGroup.Location = new System.Drawing.Point(6, 199);
            this.lblSubGroup.Name = "lblSubGroup";
            this.lblSubGroup.Size = new System.Drawing.Size(60, 13);
            this.lblSubGroup.TabIndex = 4;
            this.lblSubGroup.Text = "#Subgroup";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Control;
            this.panel1.Controls.Add(this.btnLinkSource);
            this.panel1.Controls.Add(this.pnlBottomBar);
            this.panel1.Controls.Add(this.ckboxSource);
            this.panel1.Controls.Add(this.txtSource);
            this.panel1.Controls.Add(this.lblSource);
            this.panel1.Controls.Add(this.btnLinkSubgroup);
            this.panel1.Controls.Add(this.btnLinkUnit);
            this.panel1.Controls.Add(this.btnLinkIndicator);
            this.panel1.Controls.Add(this.btnLinkAreaID);
            this.panel1.Controls.Add(this.ckboxAreaID);
            this.panel1.Controls.Add(this.txtAreaID);
            this.panel1.Controls.Add(this.lblAreaID);
            this.panel1.Controls.Add(this.btnLinkAreaName);
            this.panel1.Controls.Add(this.btnLinkTime);
            this.panel1.Controls.Add(this.lblDefault);
            this.panel1.Controls.Add(this.ckboxSubgroup);
            this.panel1.Controls.Add(this.ckboxUnit);
            this.panel1.Controls.Add(this.ckboxIndicator);
            this.panel1.Controls.Add(this.ckboxArea);
            this.panel1.Controls.Add(this.ckboxTime);
            this.panel1.Controls.Add(this.txtSubgroup);
            this.panel1.Controls.Add(this.txtUnit);
            this.panel1.Controls.Add(this.txtIndicator);
            this.panel1.Controls.Add(this.txtAreaName);
            this.panel1.Controls.Add(this.txtTime);
            this.panel1.Controls.Add(this.lblTime);
            this.panel1.Controls.Add(this.lblSubGroup);
            this.panel1.Controls.Add(this.lblArea);
            this.panel1.Controls.Add(this.lblUnit);
            this.panel1.Controls.Add(this.lblIndicator);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(465, 310);
            this.panel1.TabIndex = 0;
            // 
            // btnLinkSource
            // 
            this.btnLinkSource.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkSource.Location = new System.Drawing.Point(387, 253);
            this.btnLinkSource.Name = "btnLinkSource";
            this.btnLinkSource.Size = new System.Drawing.Size(26, 19);
            this.btnLinkSource.TabIndex = 7;
            this.btnLinkSource.Text = "...";
            this.btnLinkSource.UseVisualStyleBackColor = true;
            this.btnLinkSource.Click += new System.EventHandler(this.btnLinkSource_Click);
            // 
            // ckboxSource
            // 
            this.ckboxSource.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxSource.AutoSize = true;
            this.ckboxSource.Location = new System.Drawing.Point(440, 256);
            this.ckboxSource.Name = "ckboxSource";
            this.ckboxSource.Size = new System.Drawing.Size(15, 14);
            this.ckboxSource.TabIndex = 32;
            this.ckboxSource.UseVisualStyleBackColor = true;
            // 
            // txtSource
            // 
            this.txtSource.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtSource.BackColor = System.Drawing.Color.White;
            this.txtSource.Location = new System.Drawing.Point(4, 252);
            this.txtSource.Name = "txtSource";
            this.txtSource.ReadOnly = true;
            this.txtSource.Size = new System.Drawing.Size(379, 20);
            this.txtSource.TabIndex = 17;
            this.txtSource.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // lblSource
            // 
            this.lblSource.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblSource.AutoSize = true;
            this.lblSource.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSource.Location = new System.Drawing.Point(6, 236);
            this.lblSource.Name = "lblSource";
            this.lblSource.Size = new System.Drawing.Size(48, 13);
            this.lblSource.TabIndex = 30;
            this.lblSource.Text = "#Source";
            // 
            // btnLinkSubgroup
            // 
            this.btnLinkSubgroup.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkSubgroup.Location = new System.Drawing.Point(387, 214);
            this.btnLinkSubgroup.Name = "btnLinkSubgroup";
            this.btnLinkSubgroup.Size = new System.Drawing.Size(26, 19);
            this.btnLinkSubgroup.TabIndex = 6;
            this.btnLinkSubgroup.Text = "...";
            this.btnLinkSubgroup.UseVisualStyleBackColor = true;
            this.btnLinkSubgroup.Click += new System.EventHandler(this.btnLinkSubgroup_Click);
            // 
            // btnLinkUnit
            // 
            this.btnLinkUnit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkUnit.Location = new System.Drawing.Point(387, 176);
            this.btnLinkUnit.Name = "btnLinkUnit";
            this.btnLinkUnit.Size = new System.Drawing.Size(26, 19);
            this.btnLinkUnit.TabIndex = 5;
            this.btnLinkUnit.Text = "...";
            this.btnLinkUnit.UseVisualStyleBackColor = true;
            this.btnLinkUnit.Click += new System.EventHandler(this.btnLinkUnit_Click);
            // 
            // btnLinkIndicator
            // 
            this.btnLinkIndicator.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkIndicator.Location = new System.Drawing.Point(387, 136);
            this.btnLinkIndicator.Name = "btnLinkIndicator";
            this.btnLinkIndicator.Size = new System.Drawing.Size(26, 19);
            this.btnLinkIndicator.TabIndex = 4;
            this.btnLinkIndicator.Text = "...";
            this.btnLinkIndicator.UseVisualStyleBackColor = true;
            this.btnLinkIndicator.Click += new System.EventHandler(this.btnLinkIndicator_Click);
            // 
            // btnLinkAreaID
            // 
            this.btnLinkAreaID.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkAreaID.Location = new System.Drawing.Point(387, 97);
            this.btnLinkAreaID.Name = "btnLinkAreaID";
            this.btnLinkAreaID.Size = new System.Drawing.Size(26, 19);
            this.btnLinkAreaID.TabIndex = 3;
            this.btnLinkAreaID.Text = "...";
            this.btnLinkAreaID.UseVisualStyleBackColor = true;
            this.btnLinkAreaID.Click += new System.EventHandler(this.btnLinkAreaID_Click);
            // 
            // ckboxAreaID
            // 
            this.ckboxAreaID.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxAreaID.AutoSize = true;
            this.ckboxAreaID.Location = new System.Drawing.Point(440, 100);
            this.ckboxAreaID.Name = "ckboxAreaID";
            this.ckboxAreaID.Size = new System.Drawing.Size(15, 14);
            this.ckboxAreaID.TabIndex = 25;
            this.ckboxAreaID.UseVisualStyleBackColor = true;
            this.ckboxAreaID.CheckedChanged += new System.EventHandler(this.ckboxAreaID_CheckedChanged);
            // 
            // txtAreaID
            // 
            this.txtAreaID.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtAreaID.BackColor = System.Drawing.Color.White;
            this.txtAreaID.Location = new System.Drawing.Point(4, 94);
            this.txtAreaID.Name = "txtAreaID";
            this.txtAreaID.ReadOnly = true;
            this.txtAreaID.Size = new System.Drawing.Size(379, 20);
            this.txtAreaID.TabIndex = 13;
            this.txtAreaID.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // lblAreaID
            // 
            this.lblAreaID.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblAreaID.AutoSize = true;
            this.lblAreaID.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAreaID.Location = new System.Drawing.Point(6, 78);
            this.lblAreaID.Name = "lblAreaID";
            this.lblAreaID.Size = new System.Drawing.Size(50, 13);
            this.lblAreaID.TabIndex = 23;
            this.lblAreaID.Text = "#Area ID";
            // 
            // btnLinkAreaName
            // 
            this.btnLinkAreaName.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkAreaName.Location = new System.Drawing.Point(387, 54);
            this.btnLinkAreaName.Name = "btnLinkAreaName";
            this.btnLinkAreaName.Size = new System.Drawing.Size(26, 19);
            this.btnLinkAreaName.TabIndex = 2;
            this.btnLinkAreaName.Text = "...";
            this.btnLinkAreaName.UseVisualStyleBackColor = true;
            this.btnLinkAreaName.Click += new System.EventHandler(this.btnLinkAreaName_Click);
            // 
            // btnLinkTime
            // 
            this.btnLinkTime.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnLinkTime.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnLinkTime.Location = new System.Drawing.Point(387, 15);
            this.btnLinkTime.Name = "btnLinkTime";
            this.btnLinkTime.Size = new System.Drawing.Size(26, 19);
            this.btnLinkTime.TabIndex = 1;
            this.btnLinkTime.Text = "...";
            this.btnLinkTime.UseVisualStyleBackColor = true;
            this.btnLinkTime.Click += new System.EventHandler(this.btnLinkTime_Click);
            // 
            // lblDefault
            // 
            this.lblDefault.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblDefault.AutoSize = true;
            this.lblDefault.Location = new System.Drawing.Point(414, -1);
            this.lblDefault.Name = "lblDefault";
            this.lblDefault.Size = new System.Drawing.Size(48, 13);
            this.lblDefault.TabIndex = 20;
            this.lblDefault.Text = "#Default";
            this.lblDefault.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // ckboxSubgroup
            // 
            this.ckboxSubgroup.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxSubgroup.AutoSize = true;
            this.ckboxSubgroup.Location = new System.Drawing.Point(440, 218);
            this.ckboxSubgroup.Name = "ckboxSubgroup";
            this.ckboxSubgroup.Size = new System.Drawing.Size(15, 14);
            this.ckboxSubgroup.TabIndex = 14;
            this.ckboxSubgroup.UseVisualStyleBackColor = true;
            this.ckboxSubgroup.CheckedChanged += new System.EventHandler(this.ckboxSubgroup_CheckedChanged);
            // 
            // ckboxUnit
            // 
            this.ckboxUnit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxUnit.AutoSize = true;
            this.ckboxUnit.Location = new System.Drawing.Point(440, 179);
            this.ckboxUnit.Name = "ckboxUnit";
            this.ckboxUnit.Size = new System.Drawing.Size(15, 14);
            this.ckboxUnit.TabIndex = 13;
            this.ckboxUnit.UseVisualStyleBackColor = true;
            this.ckboxUnit.CheckedChanged += new System.EventHandler(this.ckboxUnit_CheckedChanged);
            // 
            // ckboxIndicator
            // 
            this.ckboxIndicator.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxIndicator.AutoSize = true;
            this.ckboxIndicator.Location = new System.Drawing.Point(440, 139);
            this.ckboxIndicator.Name = "ckboxIndicator";
            this.ckboxIndicator.Size = new System.Drawing.Size(15, 14);
            this.ckboxIndicator.TabIndex = 12;
            this.ckboxIndicator.UseVisualStyleBackColor = true;
            this.ckboxIndicator.CheckedChanged += new System.EventHandler(this.ckboxIndicator_CheckedChanged);
            // 
            // ckboxArea
            // 
            this.ckboxArea.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxArea.AutoSize = true;
            this.ckboxArea.Location = new System.Drawing.Point(440, 59);
            this.ckboxArea.Name = "ckboxArea";
            this.ckboxArea.Size = new System.Drawing.Size(15, 14);
            this.ckboxArea.TabIndex = 11;
            this.ckboxArea.UseVisualStyleBackColor = true;
            this.ckboxArea.CheckedChanged += new System.EventHandler(this.ckboxArea_CheckedChanged);
            // 
            // ckboxTime
            // 
            this.ckboxTime.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.ckboxTime.AutoSize = true;
            this.ckboxTime.Location = new System.Drawing.Point(440, 18);
            this.ckboxTime.Name = "ckboxTime";
            this.ckboxTime.Size = new System.Drawing.Size(15, 14);
            this.ckboxTime.TabIndex = 10;
            this.ckboxTime.UseVisualStyleBackColor = true;
            // 
            // txtSubgroup
            // 
            this.txtSubgroup.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtSubgroup.BackColor = System.Drawing.Color.White;
            this.txtSubgroup.Location = new System.Drawing.Point(4, 215);
            this.txtSubgroup.Name = "txtSubgroup";
            this.txtSubgroup.ReadOnly = true;
            this.txtSubgroup.Size = new System.Drawing.Size(379, 20);
            this.txtSubgroup.TabIndex = 16;
            this.txtSubgroup.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // txtUnit
            // 
            this.txtUnit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtUnit.BackColor = System.Drawing.Color.White;
            this.txtUnit.Location = new System.Drawing.Point(4, 175);
            this.txtUnit.Name = "txtUnit";
            this.txtUnit.ReadOnly = true;
            this.txtUnit.Size = new System.Drawing.Size(379, 20);
            this.txtUnit.TabIndex = 15;
            this.txtUnit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // txtIndicator
            // 
            this.txtIndicator.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtIndicator.BackColor = System.Drawing.Color.White;
            this.txtIndicator.Location = new System.Drawing.Point(4, 135);
            this.txtIndicator.Name = "txtIndicator";
            this.txtIndicator.ReadOnly = true;
            this.txtIndicator.Size = new System.Drawing.Size(379, 20);
            this.txtIndicator.TabIndex = 14;
            this.txtIndicator.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // txtAreaName
            // 
            this.txtAreaName.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtAreaName.BackColor = System.Drawing.Color.White;
            this.txtAreaName.Location = new System.Drawing.Point(4, 53);
            this.txtAreaName.Name = "txtAreaName";
            this.txtAreaName.ReadOnly = true;
            this.txtAreaName.Size = new System.Drawing.Size(379, 20);
            this.txtAreaName.TabIndex = 12;
            this.txtAreaName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // txtTime
            // 
            this.txtTime.AcceptsReturn = true;
            this.txtTime.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtTime.BackColor = System.Drawing.Color.White;
            this.txtTime.Location = new System.Drawing.Point(4, 14);
            this.txtTime.Name = "txtTime";
            this.txtTime.ReadOnly = true;
            this.txtTime.Size = new System.Drawing.Size(379, 20);
            this.txtTime.TabIndex = 11;
            this.txtTime.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTime_KeyPress);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnCancel.Location = new System.Drawing.Point(372, 6);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(73, 21);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnOK.Location = new System.Drawing.Point(297, 6);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(73, 21);
            this.btnOK.TabIndex = 8;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // pnlBottomBar
            // 
            this.pnlBottomBar.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlBottomBar.BackColor = System.Drawing.SystemColors.Control;
            this.pnlBottomBar.Controls.Add(this.btnOK);
            this.pnlBottomBar.Controls.Add(this.btnCancel);
            this.pnlBottomBar.Location = new System.Drawing.Point(10, 274);
            this.pnlBottomBar.Name = "pnlBottomBar";
            this.pnlBottomBar.Size = new System.Drawing.Size(445, 30);
            this.pnlBottomBar.TabIndex = 10;
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.panel1);
            this.panel2.Location = new System.Drawing.Point(1, 12);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(465, 310);
            this.panel2.TabIndex = 11;
            // 
            // LinkingWindow
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(467, 323);
            this.ControlBox = false;
            this.Controls.Add(this.panel2);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "LinkingWindow";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "#Linking Window";
            this.Activated += new System.EventHandler(this.LinkingWindow_Activated);
            this.Load += new System.EventHandler(this.LinkingWindow_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.pnlBottomBar.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

    }
}
