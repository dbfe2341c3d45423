/*
 * Lists the areas of the target database and reports the chosen ID and name through SelectedArea.
 * Each showing reopens the database and refills the list with the current search text, and every
 * change to that text queries again. If the database cannot be opened, the list keeps whatever it
 * held before and typing does nothing.
 */
using System;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.Forms
{
    /// <summary>
    /// Picks an area of the target database: the areas whose name starts with the typed text are
    /// listed; AreaID preselects the last choice.
    /// </summary>
    public class frmArea : PickerForm
    {
        public event AreaDelegate SelectedArea;

        internal TextBox txtSearch = new TextBox();
        internal ListBox lstArea = new ListBox();
        private Database AreaDatabase;

        public string AreaID = string.Empty;

        public frmArea() : base("AREANAME")
        {
            AddRow("SEARCH", txtSearch, 28);
            AddRow("AREANAME", lstArea, 0);
            txtSearch.TextChanged += new EventHandler(txtSearch_TextChanged);
            VisibleChanged += new EventHandler(frmArea_VisibleChanged);
        }

        private void frmArea_VisibleChanged(object sender, EventArgs e)
        {
            if (Visible)
            {
                AreaDatabase = OpenDatabase();
                // Called directly so the list matches the search text left from the last showing.
                txtSearch_TextChanged(this, EventArgs.Empty);
            }
        }

        private void txtSearch_TextChanged(object sender, EventArgs e)
        {
            if (AreaDatabase != null)
            {
                FillList(lstArea, () => AreaDatabase.SearchArea(txtSearch.Text), "Area_Name", "Area_ID", AreaID);
            }
        }

        protected override bool RaiseSelection()
        {
            if (lstArea.SelectedItem == null)
            {
                DIMessageBox.ShowMsg(DIMessageBox.DIMessage.SELECT_AREA, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                return false;
            }
            // AreaID is stored before the event fires, so the next showing preselects this area.
            AreaID = SelectedValue(lstArea, "Area_ID");
            if (SelectedArea != null)
            {
                SelectedArea(AreaID, SelectedValue(lstArea, "Area_Name"));
            }
            return true;
        }
    }
}
