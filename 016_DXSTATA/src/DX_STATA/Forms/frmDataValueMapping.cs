/*
 * Dialog in which the user picks or types an indicator, a unit and either separate subgroup
 * dimensions (sex, age, location, others) or one combined subgroup value, and gets them back as a
 * Mapping. The caller passes a DataValueMappingComboData whose lists are bound to the combos on
 * load, after which the labels are localized. When any combo loses focus, text the user typed is
 * appended to its list. OK validates the choice, builds the Mapping, raises
 * AfterInsertingDataValueMapping with that mapping and the possibly grown lists, then closes the
 * form.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GaltaRio.Lib.DI_LibRTL;
using DI5_MessageBox;
using DX_STATA.Classes;

namespace DX_STATA.Forms
{
    public partial class frmDataValueMapping : RTLForm
    {        
        /// <summary>
        /// Raised from btnOk_Click with the new Mapping and the ComboData instance, so subscribers
        /// also receive any values typed in during this session.
        /// </summary>
        public event DataValueEventHandler AfterInsertingDataValueMapping;
        string DEFAULT_VALUES = "[Default Value]";
        DataValueMappingComboData _ComboData = new DataValueMappingComboData();

        /// <summary>
        /// Holds the mapping last built by OK; stays unset if the dialog is cancelled.
        /// </summary>
        Mapping _CurrentMapping;

        #region Constructors

        /// <summary>
        /// Private so callers must use the overload that supplies combo data; it still runs the
        /// designer setup and the form-level mirroring.
        /// </summary>
        private frmDataValueMapping()
        {
            InitializeComponent();
            //Set RTL
            this.Mirrored = Utility.RTL;
        }

        public DataValueMappingComboData ComboData
        {
            get { return _ComboData; }
            set { _ComboData = value; }
        }

        public Mapping CurrentMapping
        {
            get { return _CurrentMapping; }
            set { _CurrentMapping = value; }
        }

        public frmDataValueMapping(DataValueMappingComboData comboData)
            : this()
        {
            // The instance is stored, not copied, so values the Leave handler adds show up in the
            // caller's own lists.
            ComboData = comboData;
        }

        #endregion

        #region Form Events
        // Form Load Event
        private void frmDataValueMapping_Load(object sender, EventArgs e)
        {
            // Binding must run before localization; both wait for Load because the data is only
            // supplied after construction.
            SetComboDataSource();

            ApplyLanguageSettings();

        }
        #endregion

        #region Methods
        // Set Combo List Values
        private void SetComboDataSource()
        {
            cmbIndicator.DataSource = ComboData.Indicators;
            cmbUnit.DataSource = ComboData.Units;
            cmbSubgroupVal.DataSource = ComboData.SubgroupVals;
            cmbAge.DataSource = ComboData.Age;
            cmbLocation.DataSource = ComboData.Location;
            cmbOthers.DataSource = ComboData.Others;
            cmbSex.DataSource = ComboData.Sex;
            // Binding a non-empty list selects its first item, so every combo is reset to no
            // selection and starts with empty text.
            cmbIndicator.SelectedIndex = -1;
            cmbUnit.SelectedIndex = -1;
            cmbSubgroupVal.SelectedIndex = -1;
            cmbAge.SelectedIndex = -1;
            cmbLocation.SelectedIndex = -1;
            cmbOthers.SelectedIndex = -1;
            cmbSex.SelectedIndex = -1;
        }

        /// <summary>
        /// Enforces the either/or rule shown by the OR label: the combined subgroup value may not
        /// be combined with any separate dimension. For example, Sex "Male" plus Subgroup "Total"
        /// gives false, while Sex "Male" alone, or Subgroup "Total" alone, gives true. Indicator
        /// and unit are not checked, so all-empty input passes.
        /// </summary>
        private bool hasValidValues()
        {
            bool isValid = true;
            try
            {
                if (cmbSex.Text.Length > 0 || cmbOthers.Text.Length > 0
                    || cmbAge.Text.Length > 0 || cmbLocation.Text.Length > 0)
                {
                    if (cmbSubgroupVal.Text.Length > 0)
                    {
                        isValid = false;
                    }
                }
            }
            catch (Exception)
            {
                // Any exception while reading the combo texts counts as invalid input.
                isValid = false;
            }
            return isValid;
        }

        #endregion

        /// <summary>
        /// Reads each caption from the language file by key. OK and Cancel keep their designer text
        /// and only get localized tooltips. Both subgroup labels use the same "SUBGROUP" key.
        /// </summary>
        private void ApplyLanguageSettings()
        {
            System.Xml.XmlDocument objNewDom = new System.Xml.XmlDocument();
            ToolTip ttMap = new ToolTip();
            
            objNewDom = Utility.GetLngFileWithPath();
            
            this.Text            = Utility.GetLngStringValue(objNewDom, "MAPPING");
            lblAge.Text          = Utility.GetLngStringValue(objNewDom, "AGE");
            lblIndicator.Text    = Utility.GetLngStringValue(objNewDom, "INDICATOR");
            lblLocation.Text     = Utility.GetLngStringValue(objNewDom, "LOCATION");
            lblOR.Text           = Utility.GetLngStringValue(objNewDom, "DX_STATA_OR");
            lblOthers.Text       = Utility.GetLngStringValue(objNewDom, "OTHERS");
            lblSex.Text          = Utility.GetLngStringValue(objNewDom, "SEX");
            lblSubgroup.Text     = Utility.GetLngStringValue(objNewDom, "SUBGROUP");
            lblSubgroupVal.Text  = Utility.GetLngStringValue(objNewDom, "SUBGROUP");
            lblUnit.Text         = Utility.GetLngStringValue(objNewDom, "UNIT");
            ttMap.SetToolTip(btnOk, Utility.GetLngStringValue(objNewDom, "OK"));
            ttMap.SetToolTip(btnCancel, Utility.GetLngStringValue(objNewDom, "CANCEL"));

            // The form itself was already mirrored in the constructor; here the panel is mirrored
            // and each combo gets right-to-left text.
            if (Utility.RTL)
            {
                pnlMain.Mirrored = Utility.RTL;

                cmbAge.RightToLeft = RightToLeft.Yes;
                cmbIndicator.RightToLeft = RightToLeft.Yes;
                cmbLocation.RightToLeft = RightToLeft.Yes;
                cmbOthers.RightToLeft = RightToLeft.Yes;
                cmbSex.RightToLeft = RightToLeft.Yes;
                cmbSubgroupVal.RightToLeft = RightToLeft.Yes;
                cmbUnit.RightToLeft = RightToLeft.Yes;
            }
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            try
            {
                if (hasValidValues())
                {
                    // Uses the combos' free text rather than SelectedItem, so typed values not in
                    // the lists are accepted. The trailing empty strings and zero fill the
                    // constructor parameters this dialog does not collect.
                    CurrentMapping = new Mapping(cmbIndicator.Text.ToString(),
                                                    cmbUnit.Text.ToString(),
                                                        cmbSex.Text.ToString(),
                                                        cmbAge.Text.ToString(),
                                                        cmbLocation.Text.ToString(),
                                                        cmbOthers.Text.ToString(),
                                                        cmbSubgroupVal.Text.ToString(),
                                                        string.Empty,
                                                        string.Empty,
                                                        string.Empty, string.Empty,
                                                        0
                                                        );

                    // Tells consumers which branch of the either/or choice was taken: a non-empty
                    // combined subgroup value means the separate dimensions are empty.
                    if (cmbSubgroupVal.Text.Length > 0)
                        CurrentMapping.UseSubgroupVal = true;
                    else
                        CurrentMapping.UseSubgroupVal = false;

                    // Any exception in this block, including one thrown by a subscriber, is
                    // swallowed with no message, and the form then stays open.
                    AfterInsertingDataValueMapping(CurrentMapping, ComboData);
                    this.Close();
                }
                else
                    Utility.ShowMsg(MessageStrings.INVALID_VALUE, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK);
            }
            catch (Exception)
            {

            }

        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Shared Leave handler for all seven combos. It finds the list to update from the
        /// control's Name, so renaming a combo in the designer silently stops its list from
        /// growing. Contains keeps each value unique, but an empty text is still added once.
        /// </summary>
        private void cmbUnit_Leave(object sender, EventArgs e)
        {
            ComboBox cb = ((ComboBox)sender);
            string strCbName = cb.Name;

            switch (strCbName)
            {
                case "cmbIndicator":
                    {
                        if (!ComboData.Indicators.Contains(cmbIndicator.Text))
                            ComboData.Indicators.Add(cmbIndicator.Text);
                    }
                    break;
                case "cmbUnit":
                    {
                        if (!ComboData.Units.Contains(cmbUnit.Text))
                            ComboData.Units.Add(cmbUnit.Text);
                    }
                    break;
                case "cmbAge":
                    {
                        if (!ComboData.Age.Contains(cmbAge.Text))
                            ComboData.Age.Add(cmbAge.Text);
                    }
                    break;
                case "cmbSex":
                    {
                        if (!ComboData.Sex.Contains(cmbSex.Text))
                            ComboData.Sex.Add(cmbSex.Text);
                    }
                    break;
                case "cmbLocation":
                    {
                        if (!ComboData.Location.Contains(cmbLocation.Text))
                            ComboData.Location.Add(cmbLocation.Text);
                    }
                    break;
                case "cmbOthers":
                    {
                        if (!ComboData.Others.Contains(cmbOthers.Text))
                            ComboData.Others.Add(cmbOthers.Text);
                    }
                    break;
                case "cmbSubgroupVal":
                    {
                        if (!ComboData.SubgroupVals.Contains(cmbSubgroupVal.Text))
                            ComboData.SubgroupVals.Add(cmbSubgroupVal.Text);
                    }
                    break;
            }
        }

    }

    /// <summary>
    /// One list per combo, in a one-to-one pairing that SetComboDataSource and the Leave handler
    /// both depend on.
    /// </summary>
    public class DataValueMappingComboData
    {
        public List<string> Indicators = new List<string>();
        public List<string> Units = new List<string>();
        public List<string> SubgroupVals = new List<string>();
        public List<string> Age = new List<string>();
        public List<string> Sex = new List<string>();
        public List<string> Location = new List<string>();
        public List<string> Others = new List<string>();
    }
}
