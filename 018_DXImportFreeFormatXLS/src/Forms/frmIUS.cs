/*
 * Chains three lists: selecting an indicator queries its units by the indicator's NId, and
 * selecting a unit queries subgroups by both NIds. The lists are queried by NId but preselected
 * and reported by GId, so each table must carry both columns. Each showing reopens the database
 * and refills the indicators; setting their selection raises the events that refill the lower
 * lists. A successful OK stores the three GIDs and reports names and GIDs through SelectedIUS.
 */
using System;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.Forms
{
    /// <summary>
    /// Picks an indicator, then one of its units, then one of the subgroups that the indicator
    /// has in that unit, from the target database. The GID properties preselect the last choice.
    /// </summary>
    public class frmIUS : PickerForm
    {
        public event IUSDelegate SelectedIUS;

        internal ListBox lstIndicator = new ListBox();
        internal ListBox lstUnit = new ListBox();
        internal ListBox lstSubgroup = new ListBox();
        private Database IUSDatabase;

        public string IndicatorGID = string.Empty;
        public string UnitGID = string.Empty;
        public string SubgroupGID = string.Empty;

        public frmIUS() : base("INDICATOR")
        {
            AddRow("INDICATOR", lstIndicator, 0);
            AddRow("UNIT", lstUnit, 80);
            AddRow("SUBGROUP", lstSubgroup, 80);
            lstIndicator.SelectedIndexChanged += new EventHandler(lstIndicator_SelectedIndexChanged);
            lstUnit.SelectedIndexChanged += new EventHandler(lstUnit_SelectedIndexChanged);
            VisibleChanged += new EventHandler(frmIUS_VisibleChanged);
        }

        private void frmIUS_VisibleChanged(object sender, EventArgs e)
        {
            if (Visible)
            {
                IUSDatabase = OpenDatabase();
                if (IUSDatabase != null)
                {
                    FillList(lstIndicator, () => IUSDatabase.GetIndicator(string.Empty), "Indicator_Name", "Indicator_GId", IndicatorGID);
                }
            }
        }

        private void lstIndicator_SelectedIndexChanged(object sender, EventArgs e)
        {
            string indicatorNId = SelectedValue(lstIndicator, "Indicator_NId");
            // With no selection the NId is empty, the query is skipped and the unit list keeps its
            // previous rows. A non-numeric NId makes Convert.ToInt32 throw inside the lambda,
            // where FillList logs it and leaves the list empty.
            if (IUSDatabase != null && indicatorNId.Length > 0)
            {
                FillList(lstUnit, () => IUSDatabase.GetUnit(Convert.ToInt32(indicatorNId)), "Unit_Name", "Unit_GId", UnitGID);
            }
        }

        private void lstUnit_SelectedIndexChanged(object sender, EventArgs e)
        {
            string indicatorNId = SelectedValue(lstIndicator, "Indicator_NId");
            string unitNId = SelectedValue(lstUnit, "Unit_NId");
            // Both NIds are required. GetSubgroup takes the unit NId first and the indicator NId
            // second.
            if (IUSDatabase != null && indicatorNId.Length > 0 && unitNId.Length > 0)
            {
                FillList(lstSubgroup, () => IUSDatabase.GetSubgroup(Convert.ToInt32(unitNId), Convert.ToInt32(indicatorNId)), "Subgroup_Val", "Subgroup_Val_GId", SubgroupGID);
            }
        }

        protected override bool RaiseSelection()
        {
            // All three lists need a selection, and one warning covers whichever is missing.
            if (lstIndicator.SelectedItem == null || lstUnit.SelectedItem == null || lstSubgroup.SelectedItem == null)
            {
                DIMessageBox.ShowMsg(DIMessageBox.DIMessage.SELECT_INDICATOR, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                return false;
            }
            // Stored before the event fires, so the next showing preselects this combination.
            IndicatorGID = SelectedValue(lstIndicator, "Indicator_GId");
            UnitGID = SelectedValue(lstUnit, "Unit_GId");
            SubgroupGID = SelectedValue(lstSubgroup, "Subgroup_Val_GId");
            if (SelectedIUS != null)
            {
                SelectedIUS(SelectedValue(lstIndicator, "Indicator_Name"), SelectedValue(lstUnit, "Unit_Name"), SelectedValue(lstSubgroup, "Subgroup_Val"),
                            IndicatorGID, UnitGID, SubgroupGID);
            }
            return true;
        }
    }
}
