/*
 * Edits one time period in two modes, a typed value or a cell reference, and reports it through
 * SelectedTimePeriod. Each showing rebuilds the reference list from TimePeriodCollection and loads
 * TimePeriod into the text box or the combo, depending on TimePeriodType. A successful OK writes
 * TimePeriod and TimePeriodType back, so the next showing reopens on the last choice. Outside code
 * writes SelectedCellAddress, and it acts only while the dialog is shown in reference mode.
 */
using System;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.Forms
{
    /// <summary>
    /// Picks the time period of a cell: a typed value, or a reference to the cell that holds it
    /// (the cell selected in the worksheet while this dialog is open, or one already used).
    /// </summary>
    public class frmTimePeriod : PickerForm
    {
        public event TimePeriodDelegate SelectedTimePeriod;

        internal RadioButton rdoValue = new RadioButton();
        internal TextBox txtTimePeriod = new TextBox();
        internal RadioButton rdoReference = new RadioButton();
        internal ComboBox cmbReference = new ComboBox();

        /// <summary>
        /// May be null, which leaves the reference list empty. Each item contributes its Timeperiod
        /// string.
        /// </summary>
        public TimePeriodsFormatCollection TimePeriodCollection;
        /// <summary>
        /// Only Reference opens in reference mode; any other value opens the typed-value mode.
        /// </summary>
        public MappingType TimePeriodType = MappingType.Value;
        public string TimePeriod = string.Empty;

        public frmTimePeriod() : base("TIMEPERIOD")
        {
            rdoValue.Text = Utility.GetLngStringValue(XmlLanguageFile, "TIMEPERIOD");
            rdoReference.Text = Utility.GetLngStringValue(XmlLanguageFile, "CELL_REFERENCE");
            AddRow(null, rdoValue, 28);
            AddRow(null, txtTimePeriod, 28);
            AddRow(null, rdoReference, 28);
            AddRow(null, cmbReference, 0);
            VisibleChanged += new EventHandler(frmTimePeriod_VisibleChanged);
        }

        /// <summary>
        /// While the reference is chosen, the cell selected in the worksheet becomes the
        /// reference, as a relative address ("C5").
        /// </summary>
        public string SelectedCellAddress
        {
            set
            {
                if (Visible && rdoReference.Checked && !string.IsNullOrEmpty(value))
                {
                    cmbReference.Text = DataSource.GetDynamicCellAddress(value);
                }
            }
        }

        private void frmTimePeriod_VisibleChanged(object sender, EventArgs e)
        {
            if (Visible)
            {
                cmbReference.Items.Clear();
                if (TimePeriodCollection != null)
                {
                    foreach (TimeperiodInfo time in TimePeriodCollection)
                    {
                        cmbReference.Items.Add(time.Timeperiod);
                    }
                }
                bool isReference = TimePeriodType == MappingType.Reference;
                rdoReference.Checked = isReference;
                rdoValue.Checked = !isReference;
                // Only the control that matches the mode receives TimePeriod. The other is
                // emptied, so text left there from an earlier showing is dropped.
                txtTimePeriod.Text = isReference ? string.Empty : TimePeriod;
                cmbReference.Text = isReference ? TimePeriod : string.Empty;
            }
        }

        protected override bool RaiseSelection()
        {
            MappingType timeType = rdoReference.Checked ? MappingType.Reference : MappingType.Value;
            // The value comes from the control that matches the checked radio button, and text in
            // the other control is ignored. Because it is trimmed, a value of spaces alone counts
            // as empty and is rejected below.
            string time = (rdoReference.Checked ? cmbReference.Text : txtTimePeriod.Text).Trim();
            if (time.Length == 0)
            {
                DIMessageBox.ShowMsg(DIMessageBox.DIMessage.SELECT_TIME, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                return false;
            }
            // Stored before the event fires; the next showing reads both back to restore the mode
            // and the text.
            TimePeriod = time;
            TimePeriodType = timeType;
            if (SelectedTimePeriod != null)
            {
                SelectedTimePeriod(time, timeType);
            }
            return true;
        }
    }
}
