using System;
using System.Data;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Common;
using DX_Import_Free_Format_XLS.ExceptionHandler;

namespace DX_Import_Free_Format_XLS.Forms
{
    /// <summary>
    /// The common frame of the picker dialogs (frmIUS, frmTimePeriod, frmArea, Source): one
    /// instance is made per window and shown again and again, so OK, Cancel and the close box only
    /// hide it and raise FormCloseEvent, upon which the window that opened it shows itself again.
    /// </summary>
    public abstract class PickerForm : Form
    {
        public event FormCloseDelegate FormCloseEvent;

        internal TableLayoutPanel pnlMain = new TableLayoutPanel();
        internal Button btnOK = new Button();
        internal Button btnCancel = new Button();
        protected System.Xml.XmlDocument XmlLanguageFile;

        protected PickerForm(string titleKey)
        {
            XmlLanguageFile = Utility.GetLanguageFile();
            Text = Utility.GetLngStringValue(XmlLanguageFile, titleKey);
            if (string.IsNullOrEmpty(Text)) Text = " ";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new System.Drawing.Size(420, 300);

            pnlMain.Dock = DockStyle.Fill;
            pnlMain.ColumnCount = 2;
            pnlMain.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 110));
            pnlMain.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            pnlMain.Padding = new Padding(6);

            FlowLayoutPanel pnlButtons = new FlowLayoutPanel();
            pnlButtons.Dock = DockStyle.Bottom;
            pnlButtons.Height = 34;
            pnlButtons.FlowDirection = FlowDirection.RightToLeft;
            btnCancel.Text = Utility.GetLngStringValue(XmlLanguageFile, "CANCEL");
            btnOK.Text = Utility.GetLngStringValue(XmlLanguageFile, "OK");
            pnlButtons.Controls.Add(btnCancel);
            pnlButtons.Controls.Add(btnOK);
            btnOK.Click += new EventHandler(btnOK_Click);
            btnCancel.Click += new EventHandler(btnCancel_Click);
            AcceptButton = btnOK;

            Controls.Add(pnlMain);
            Controls.Add(pnlButtons);
            FormClosing += new FormClosingEventHandler(PickerForm_FormClosing);
        }

        /// <summary>
        /// Hands the choice to the caller through the dialog's own event; false keeps the dialog
        /// open.
        /// </summary>
        protected abstract bool RaiseSelection();

        /// <summary>
        /// Adds a row to the dialog: a caption (a language key, or none) and its control.
        /// </summary>
        protected void AddRow(string captionKey, Control control, float height)
        {
            Label label = new Label();
            label.AutoSize = true;
            label.Text = captionKey == null ? string.Empty : Utility.GetLngStringValue(XmlLanguageFile, captionKey);
            control.Dock = DockStyle.Fill;
            pnlMain.RowStyles.Add(height > 0 ? new RowStyle(SizeType.Absolute, height) : new RowStyle(SizeType.Percent, 100));
            pnlMain.Controls.Add(label, 0, pnlMain.RowStyles.Count - 1);
            pnlMain.Controls.Add(control, 1, pnlMain.RowStyles.Count - 1);
        }

        /// <summary>
        /// The target database that the wizard copied to the temp folder, or null (with the error
        /// logged) when it cannot be opened.
        /// </summary>
        internal Database OpenDatabase()
        {
            try
            {
                return new Database(Utility.TargetDataBasePath);
            }
            catch (Exception ex)
            {
                ExceptionFacade.LogException(ex);
                return null;
            }
        }

        /// <summary>
        /// Fills a list from a query's table, showing displayColumn; the row whose keyColumn holds
        /// selectedKey is selected. A query that fails leaves the list empty.
        /// </summary>
        internal static void FillList(ListBox list, Func<DataTable> query, string displayColumn, string keyColumn, string selectedKey)
        {
            DataTable table = null;
            try
            {
                table = query();
            }
            catch (Exception ex)
            {
                ExceptionFacade.LogException(ex);
            }
            list.DataSource = null;
            if (table == null || !table.Columns.Contains(displayColumn)) return;
            list.DisplayMember = displayColumn;
            list.DataSource = table;
            list.SelectedIndex = -1;
            for (int i = 0; i < table.Rows.Count; i++)
            {
                if (table.Rows[i][keyColumn].ToString() == selectedKey) list.SelectedIndex = i;
            }
        }

        /// <summary>
        /// The value of a column in the list's selected row, or "" when nothing is selected.
        /// </summary>
        internal static string SelectedValue(ListBox list, string column)
        {
            DataRowView row = list.SelectedItem as DataRowView;
            return row == null ? string.Empty : row[column].ToString();
        }

        protected void CloseForm()
        {
            Hide();
            if (FormCloseEvent != null)
            {
                FormCloseEvent();
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (RaiseSelection())
            {
                CloseForm();
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            CloseForm();
        }

        private void PickerForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                CloseForm();
            }
        }
    }
}
