using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace Infragistics.Tests
{
    // The grid jobs the parts rest on: binding a table, reading and writing cells, and the row events
    // that their handlers take (the data-entry forms of 003, the DX tools' mapping grids).
    public class UltraGridTests
    {
        private static DataTable Table()
        {
            var t = new DataTable("Unit");
            t.Columns.Add("Unit_NId", typeof(int));
            t.Columns.Add("Unit_Name", typeof(string));
            t.Rows.Add(1, "Percent");
            t.Rows.Add(2, "Number");
            t.AcceptChanges();
            return t;
        }

        private static UltraGrid Grid(object source, Form form)
        {
            var grid = new UltraGrid { Dock = DockStyle.Fill };
            form.Controls.Add(grid);
            grid.DataSource = source;
            return grid;
        }

        [Fact]
        public void BindingShowsTheTableRowsAndRaisesInitializeRowForEach()
        {
            using (var form = new Form())
            {
                var grid = new UltraGrid();
                form.Controls.Add(grid);
                var initialized = new List<int>();
                grid.InitializeRow += (s, e) => initialized.Add(e.Row.Index);
                grid.DataSource = Table();

                Assert.Equal(2, grid.Rows.Count);
                Assert.Equal(new[] { 0, 1 }, initialized);
                Assert.Equal(2, grid.DisplayLayout.Bands[0].Columns.Count);
                Assert.Equal("Number", grid.Rows[1].Cells["unit_name"].Text);
                Assert.Equal(1, grid.Rows[0].Cells[0].Value);
                Assert.Equal(1, grid.DisplayLayout.Bands[0].Columns["Unit_Name"].Index);

                // Settings made before the form shows stay when the grid makes its columns again.
                grid.DisplayLayout.Bands[0].Columns[0].Hidden = true;
                grid.DisplayLayout.Bands[0].Columns[1].Width = 300;
                grid.Rows[1].Appearance.ForeColor = System.Drawing.Color.Blue;
                form.Show();
                Application.DoEvents();
                Assert.True(grid.DisplayLayout.Bands[0].Columns[0].Hidden);
                Assert.Equal(300, grid.DisplayLayout.Bands[0].Columns[1].Width);
                Assert.Equal(System.Drawing.Color.Blue, grid.Rows[1].Appearance.ForeColor);
            }
        }

        [Fact]
        public void AnEditedCellReachesTheTableThroughBeforeAndAfterRowUpdate()
        {
            using (var form = new Form())
            {
                var table = Table();
                var grid = Grid(table, form);
                var events = new List<string>();
                grid.BeforeRowUpdate += (s, e) => events.Add("before " + e.Row.Cells["Unit_Name"].OriginalValue);
                grid.AfterRowUpdate += (s, e) => events.Add("after " + e.Row.Cells["Unit_Name"].Value);

                grid.Rows[0].Cells["Unit_Name"].Value = "Rate";
                Assert.Equal("Rate", grid.Rows[0].Cells["Unit_Name"].Text);
                Assert.True(grid.Rows[0].Update());

                Assert.Equal(new[] { "before Percent", "after Rate" }, events);
                Assert.Equal("Rate", table.Rows[0]["Unit_Name"]);
                Assert.Equal(DataRowState.Modified, table.Rows[0].RowState);
            }
        }

        [Fact]
        public void MovingToAnotherRowCommitsTheEditedRow()
        {
            using (var form = new Form())
            {
                var table = Table();
                var grid = Grid(table, form);
                form.Show();
                var updated = new List<int>();
                grid.AfterRowUpdate += (s, e) => updated.Add(e.Row.Index);
                grid.Rows[0].Cells[1].Activated = true;
                grid.ActiveCell.Value = "Rate";

                grid.Rows[1].Activated = true;

                Assert.Equal(new[] { 0 }, updated);
                Assert.Equal(1, grid.ActiveRow.Index);
                Assert.Equal(DataRowState.Modified, table.Rows[0].RowState);
            }
        }

        [Fact]
        public void ACancelledBeforeRowUpdateLeavesTheTableUnchanged()
        {
            using (var form = new Form())
            {
                var table = Table();
                var grid = Grid(table, form);
                bool after = false;
                grid.BeforeRowUpdate += (s, e) => e.Cancel = true;
                grid.AfterRowUpdate += (s, e) => after = true;

                grid.Rows[1].Cells[1].Value = "Count";
                Assert.False(grid.Rows[1].Update());
                grid.Rows[1].CancelUpdate();

                Assert.False(after);
                Assert.Equal("Number", table.Rows[1]["Unit_Name"]);
                Assert.Equal("Number", grid.Rows[1].Cells[1].Text);
            }
        }

        [Fact]
        public void AppendRowRaisesAfterRowInsertAndTheNewRowIsStoredOnUpdate()
        {
            using (var form = new Form())
            {
                var table = Table();
                var grid = Grid(table, form);
                grid.DisplayLayout.Override.AllowAddNew = AllowAddNew.Yes;
                grid.AfterRowInsert += (s, e) => grid.Rows[e.Row.Index].Cells["Unit_NId"].Value = 3;

                Assert.True(grid.PerformAction(UltraGridAction.AppendRow));
                Assert.Equal(3, grid.Rows.Count);
                Assert.Equal(2, grid.ActiveRow.Index);
                grid.ActiveRow.Cells["Unit_Name"].Value = "Ratio";
                grid.UpdateData();

                Assert.Equal(3, table.Rows.Count);
                Assert.Equal("Ratio", table.Rows[2]["Unit_Name"]);
                Assert.Equal(3, table.Rows[2]["Unit_NId"]);
            }
        }

        [Fact]
        public void DeleteRowsAsksBeforeRowsDeletedWhichCanCancel()
        {
            using (var form = new Form())
            {
                var table = Table();
                var grid = Grid(table, form);
                bool cancel = true, deleted = false;
                grid.BeforeRowsDeleted += (s, e) => { e.DisplayPromptMsg = false; e.Cancel = cancel; };
                grid.AfterRowsDeleted += (s, e) => deleted = true;
                grid.Rows[1].Selected = true;

                Assert.False(grid.PerformAction(UltraGridAction.DeleteRows));
                Assert.Equal(2, grid.Rows.Count);
                Assert.False(deleted);

                cancel = false;
                grid.Rows[1].Selected = true;
                Assert.True(grid.PerformAction(UltraGridAction.DeleteRows));
                Assert.True(deleted);
                Assert.Equal(1, grid.Rows.Count);
                Assert.Equal(DataRowState.Deleted, table.Rows[1].RowState);
            }
        }

        [Fact]
        public void ADataSetWithARelationGivesTheChildBandItsColumnsAndSortIndicatorSorts()
        {
            using (var form = new Form())
            {
                var ds = new DataSet();
                var parent = Table();
                ds.Tables.Add(parent);
                var notes = ds.Tables.Add("Notes");
                notes.Columns.Add("Unit_NId", typeof(int));
                notes.Columns.Add("Notes", typeof(string));
                ds.Relations.Add(parent.Columns[0], notes.Columns[0]);
                var grid = Grid(ds, form);

                Assert.True(grid.DisplayLayout.Bands[1].Columns.Exists("notes"));
                grid.DisplayLayout.Bands[0].Columns["Unit_Name"].SortIndicator = SortIndicator.Ascending;
                Assert.Equal("Number", grid.Rows[0].Cells["Unit_Name"].Text);
            }
        }

        [Fact]
        public void UnboundCellsKeepTheirValuesAndStylesWhenTheRowsAreSorted()
        {
            // The unit, indicator and subgroup lists of 003 keep an icon column ("IMAGE") beside the table's columns.
            using (var form = new Form())
            {
                var grid = Grid(Table(), form);
                grid.DisplayLayout.Bands[0].Columns.Add("IMAGE");
                grid.Rows[0].Cells["IMAGE"].Value = "...";
                grid.Rows[0].Cells["IMAGE"].Activation = Activation.NoEdit;
                form.Show();
                grid.DisplayLayout.Bands[0].Columns["Unit_Name"].SortIndicator = SortIndicator.Ascending;
                Application.DoEvents();

                Assert.Equal("Percent", grid.Rows[1].Cells[1].Text);
                Assert.Equal("...", grid.Rows[1].Cells["IMAGE"].Text);
                Assert.Equal("", grid.Rows[0].Cells["IMAGE"].Text);
                Assert.Equal(2, grid.Rows[1].Cells["IMAGE"].Column.Index);
            }
        }

        [Fact]
        public void KeyMappingsCanBeAddedWhileTheyAreWalked()
        {
            // 011 and 014 copy each Tab mapping to Enter inside the loop over the mappings.
            var grid = new UltraGrid();
            int before = grid.KeyActionMappings.Count;
            foreach (GridKeyActionMapping m in grid.KeyActionMappings)
                if (m.KeyCode == Keys.Tab)
                    grid.KeyActionMappings.Add(new GridKeyActionMapping(Keys.Enter, m.ActionCode, m.StateDisallowed, m.StateRequired, m.SpecialKeysDisallowed, m.SpecialKeysRequired));
            Assert.Equal(before * 2, grid.KeyActionMappings.Count);
        }
    }
}
