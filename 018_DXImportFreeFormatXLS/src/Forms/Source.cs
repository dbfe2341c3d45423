/*
 * Collects a cell's source in one of two modes and reports it through SelectedSource only when the
 * base form's OK path calls RaiseSelection and the input passes. Every time the dialog becomes
 * visible, it rebuilds the reference list from SourceCollection and sets the radio buttons from
 * SourceType, so a caller sets both before showing it. Outside code writes SelectedCellAddress
 * while the dialog is open, and it takes effect only in reference mode. A successful OK keeps the
 * choice in LastSource and SourceType for the next showing.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.Forms
{
    /// <summary>
    /// Picks the source of a cell: typed as publisher, title and year (kept as
    /// "publisher_title_year", type Multiple), or a reference to the cell that holds it (the cell
    /// selected in the worksheet while this dialog is open, or one already used).
    /// </summary>
    public class Source : PickerForm
    {
        public event SourceDelegate SelectedSource;

        internal RadioButton rdoMultiple = new RadioButton();
        internal TextBox txtPublisher = new TextBox();
        internal TextBox txtTitle = new TextBox();
        internal TextBox txtYear = new TextBox();
        internal RadioButton rdoReference = new RadioButton();
        internal ComboBox cmbReference = new ComboBox();

        /// <summary>
        /// May be null, which leaves the reference list empty.
        /// </summary>
        public List<string> SourceCollection;
        /// <summary>
        /// Set only by a successful OK; the dialog itself never reads it back.
        /// </summary>
        public string LastSource = string.Empty;
        /// <summary>
        /// Decides which radio button is checked on each showing. Only Reference selects reference
        /// mode, so the default Value opens the typed mode.
        /// </summary>
        public MappingType SourceType = MappingType.Value;

        public Source() : base("SOURCE")
        {
            rdoMultiple.Text = Utility.GetLngStringValue(XmlLanguageFile, "SOURCE");
            rdoReference.Text = Utility.GetLngStringValue(XmlLanguageFile, "CELL_REFERENCE");
            AddRow(null, rdoMultiple, 28);
            AddRow("PUBLISHER", txtPublisher, 28);
            AddRow("TITLE", txtTitle, 28);
            AddRow("YEAR", txtYear, 28);
            AddRow(null, rdoReference, 28);
            // Height 0 makes AddRow use a percent row, so this last row takes the remaining space.
            AddRow(null, cmbReference, 0);
            VisibleChanged += new EventHandler(Source_VisibleChanged);
        }

        public string Publisher
        {
            get { return txtPublisher.Text; }
            set { txtPublisher.Text = value; }
        }

        public string Title
        {
            get { return txtTitle.Text; }
            set { txtTitle.Text = value; }
        }

        public string Year
        {
            get { return txtYear.Text; }
            set { txtYear.Text = value; }
        }

        public string CellReference
        {
            get { return cmbReference.Text; }
            set { cmbReference.Text = value; }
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

        private void Source_VisibleChanged(object sender, EventArgs e)
        {
            if (Visible)
            {
                // The reference text is saved before Items.Clear and restored afterwards, so
                // rebuilding the list keeps the reference shown last time.
                string reference = cmbReference.Text;
                cmbReference.Items.Clear();
                if (SourceCollection != null)
                {
                    foreach (string source in SourceCollection)
                    {
                        cmbReference.Items.Add(source);
                    }
                }
                cmbReference.Text = reference;
                // Anything other than Reference, including Multiple and Value, checks rdoMultiple.
                rdoReference.Checked = SourceType == MappingType.Reference;
                rdoMultiple.Checked = !rdoReference.Checked;
            }
        }

        protected override bool RaiseSelection()
        {
            string source;
            MappingType sourceType;
            if (rdoReference.Checked)
            {
                source = cmbReference.Text.Trim();
                sourceType = MappingType.Reference;
            }
            else
            {
                // All three parts must be non-blank after trimming; otherwise source stays empty
                // and the check below rejects it. Example: publisher "A", title " B ", year "C"
                // give "A_B_C".
                source = Publisher.Trim().Length == 0 || Title.Trim().Length == 0 || Year.Trim().Length == 0 ? string.Empty
                    : Publisher.Trim() + "_" + Title.Trim() + "_" + Year.Trim();
                sourceType = MappingType.Multiple;
            }
            if (source.Length == 0)
            {
                DIMessageBox.ShowMsg(DIMessageBox.DIMessage.SELECT_SOURCE, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                return false;
            }
            // State is stored before the event fires, so a handler that reads LastSource or
            // SourceType already sees the new choice.
            LastSource = source;
            SourceType = sourceType;
            if (SelectedSource != null)
            {
                SelectedSource(source, sourceType);
            }
            return true;
        }
    }
}
