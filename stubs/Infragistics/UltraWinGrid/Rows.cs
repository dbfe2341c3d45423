// Stands in for Infragistics NetAdvantage: rows, cells and the selection of the grid, each a view of a DataGridView row or cell.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class RowsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal RowsCollection(UltraGrid grid) { this.grid = grid; }

        private int GridCount => grid.Grid.Rows.Count - (grid.Grid.AllowUserToAddRows && grid.Grid.Rows.Count > 0 && grid.Grid.Rows[grid.Grid.Rows.Count - 1].IsNewRow ? 1 : 0);
        public int Count => GridCount;
        public UltraGridRow this[int index]
        {
            get
            {
                if (index < 0 || index >= GridCount) throw new ArgumentOutOfRangeException(nameof(index));
                return grid.RowFor(grid.Grid.Rows[index]);
            }
        }
        public UltraGridBand Band => grid.DisplayLayout.Bands[0];
        public object[] All => Enumerable.Range(0, GridCount).Select(i => this[i]).ToArray();
        public bool Contains(UltraGridRow row) => row != null && row.Grid == grid && row.Index >= 0;
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < GridCount; i++) yield return this[i];
        }
    }

    public class UltraGridRow
    {
        private readonly UltraGrid grid;
        private readonly object key;
        private DataGridViewRow gridRow;
        private readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();
        private Activation activation;

        // A row is known by its data item (the DataRow of a DataRowView), so it keeps its settings
        // when the DataGridView makes its rows again after a sort or a new binding.
        internal UltraGridRow(UltraGrid grid, object key, DataGridViewRow row)
        {
            this.grid = grid;
            this.key = key;
            gridRow = row;
            Cells = new CellsCollection(this);
            Appearance.Changed += (s, e) => { if (Index >= 0) grid.Grid.InvalidateRow(Index); };
        }

        internal DataGridViewRow GridRow
        {
            get
            {
                if (grid.Holds(gridRow) && grid.KeyOf(gridRow) == key) return gridRow;
                var found = grid.FindGridRow(key);
                if (found != null) GridRow = found;
                return gridRow;
            }
            set
            {
                if (value == gridRow) return;
                gridRow = value;
                Restore();
            }
        }

        private bool? hidden;
        private int height;

        // A DataGridView row made again (after a sort or a refill) gets the settings and unbound values
        // that the grid's row and cells hold.
        private void Restore()
        {
            if (activation != Activation.AllowEdit) gridRow.ReadOnly = true;
            if (hidden.HasValue) Hidden = hidden.Value;
            if (height > 0) Height = height;
            foreach (var cell in cells.Values) cell.Restore();
        }

        internal UltraGrid Grid => grid;
        public bool DataChanged { get; internal set; }
        internal UltraGridCell CellFor(UltraGridColumn column)
        {
            if (!cells.TryGetValue(column, out var cell)) cells[column] = cell = new UltraGridCell(this, column);
            return cell;
        }

        public int Index { get { var r = GridRow; return grid.Holds(r) ? r.Index : -1; } }
        public UltraGridBand Band => grid.DisplayLayout.Bands[0];
        public CellsCollection Cells { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public object ListObject => GridRow.DataBoundItem;
        public object Tag { get; set; }
        public bool Hidden
        {
            get => !GridRow.Visible;
            set { hidden = value; try { GridRow.Visible = !value; } catch (InvalidOperationException) { } }
        }
        public int Height { get => GridRow.Height; set { height = value; GridRow.Height = Math.Max(value, GridRow.MinimumHeight); } }
        public Activation Activation
        {
            get => activation;
            // Every value other than AllowEdit only marks the DataGridView row read-only in this
            // stub, so a Disabled row can still become the current row and be selected. In
            // Infragistics, a Disabled row cannot be activated at all.
            set { activation = value; GridRow.ReadOnly = value != Activation.AllowEdit; }
        }
        public bool Selected
        {
            get => GridRow.Selected;
            set { GridRow.Selected = value; }
        }
        public bool Activated
        {
            get => grid.Grid.CurrentCell != null && grid.Grid.CurrentCell.RowIndex == Index;
            set
            {
                if (value) grid.ActiveRow = this;
                else if (Activated) grid.ActiveRow = null;
            }
        }

        public bool HasNextSibling() => Index >= 0 && Index < grid.Rows.Count - 1;
        public UltraGridRow GetSibling(SiblingRow sibling)
        {
            int count = grid.Rows.Count, target;
            switch (sibling)
            {
                case SiblingRow.First: target = 0; break;
                case SiblingRow.Last: target = count - 1; break;
                case SiblingRow.Next: target = Index + 1; break;
                default: target = Index - 1; break;
            }
            return target >= 0 && target < count ? grid.Rows[target] : null;
        }

        // Commits the row's pending edits, raising BeforeRowUpdate and AfterRowUpdate.
        public bool Update() => grid.CommitRow(this);
        public void CancelUpdate() => grid.CancelRow(this);
        public bool Delete() => Delete(true);
        public bool Delete(bool displayPrompt) => grid.DeleteRows(new[] { this }, displayPrompt);
        public void Refresh() => grid.Grid.InvalidateRow(Index);
        public override string ToString() => "Row " + Index;
    }

    public class CellsCollection : IEnumerable
    {
        private readonly UltraGridRow row;
        internal CellsCollection(UltraGridRow row) { this.row = row; }
        public int Count => row.Band.Columns.Count;
        public UltraGridCell this[int index] => row.CellFor(row.Band.Columns[index]);
        public UltraGridCell this[string key] => row.CellFor(row.Band.Columns[key]);
        public UltraGridCell this[UltraGridColumn column] => row.CellFor(column);
        public bool Exists(string key) => row.Band.Columns.Exists(key);
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }
    }

    public class UltraGridCell
    {
        private Activation activation;
        private ColumnStyle style;

        internal UltraGridCell(UltraGridRow row, UltraGridColumn column)
        {
            Row = row;
            Column = column;
            Appearance.Changed += (s, e) => Grid.Grid.InvalidateRow(row.Index);
        }

        private UltraGrid Grid => Row.Grid;
        internal DataGridViewCell GridCell => Column.GridColumn == null ? null : Row.GridRow.Cells[Column.GridColumn.Index];

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        public UltraGridBand Band => Column.Band;
        public Appearance Appearance { get; set; } = new Appearance();
        public ValueList ValueList { get; set; }
        public bool IgnoreRowColActivation { get; set; }
        public object Tag { get; set; }

        // An unbound cell's value, kept here because the DataGridView drops it when it makes its rows again.
        private object unboundValue;
        private bool hasUnboundValue;
        internal void KeepUnbound(object value) { unboundValue = value; hasUnboundValue = true; }

        internal void Restore()
        {
            var cell = GridCell;
            if (cell == null) return;
            if (style != ColumnStyle.Default) Grid.ReplaceCellKind(this);
            cell = GridCell;
            if (activation != Activation.AllowEdit) cell.ReadOnly = true;
            if (hasUnboundValue && !Column.IsBound) Grid.WithoutEvents(() => cell.Value = unboundValue);
        }

        public object Value
        {
            get
            {
                var cell = GridCell;
                if (cell == null) return DBNull.Value;
                if (cell.IsInEditMode && cell.DataGridView.EditingControl == null) return cell.EditedFormattedValue;
                return cell.Value ?? DBNull.Value;
            }
            set => Grid.SetCellValue(this, value);
        }

        // The text that the cell shows (while editing, the text typed so far).
        public string Text
        {
            get
            {
                var cell = GridCell;
                if (cell == null) return "";
                if (cell.IsInEditMode) return Convert.ToString(cell.EditedFormattedValue);
                object v = cell.Value;
                if (v == null || v is DBNull) return "";
                string listed = (ValueList ?? Column.ValueList)?.GetText(v);
                if (listed != null) return listed;
                if (!string.IsNullOrEmpty(Column.Format) && v is IFormattable f) return f.ToString(Column.Format, null);
                return Convert.ToString(v);
            }
        }

        // The value before the row's pending edit.
        public object OriginalValue
        {
            get
            {
                if (Row.ListObject is DataRowView drv && Column.IsBound && drv.Row.RowState != DataRowState.Detached
                    && drv.Row.HasVersion(DataRowVersion.Proposed) && drv.Row.HasVersion(DataRowVersion.Current))
                    return drv.Row[Column.GridColumn.DataPropertyName, DataRowVersion.Current];
                return Value;
            }
        }

        public Activation Activation
        {
            get => activation;
            // As with the row, any value other than AllowEdit only makes the cell read-only here.
            // A Disabled cell can therefore still become the active cell, unlike in Infragistics,
            // where a Disabled cell cannot be activated.
            set { activation = value; if (GridCell != null) GridCell.ReadOnly = value != Activation.AllowEdit; }
        }
        public ColumnStyle Style { get => style; set { style = value; Grid.ReplaceCellKind(this); } }
        public bool Selected
        {
            get => GridCell?.Selected ?? false;
            set { if (GridCell != null) GridCell.Selected = value; }
        }
        public bool Activated
        {
            get => Grid.Grid.CurrentCell != null && Grid.Grid.CurrentCell == GridCell;
            set
            {
                if (value) Grid.ActiveCell = this;
                else if (Activated) Grid.ActiveCell = null;
            }
        }
        public bool IsInEditMode => GridCell?.IsInEditMode ?? false;
        private TextBoxBase Editor => IsInEditMode ? Grid.Grid.EditingControl as TextBoxBase : null;
        public int SelStart { get => Editor?.SelectionStart ?? 0; set { if (Editor != null) Editor.SelectionStart = value; } }
        public string SelText { get => Editor?.SelectedText ?? ""; set { if (Editor != null) Editor.SelectedText = value; } }
        public void Refresh() => Grid.Grid.InvalidateRow(Row.Index);
        public override string ToString() => Text;
    }

    public class Selected
    {
        internal Selected(UltraGrid grid)
        {
            Rows = new SelectedRowsCollection(grid);
            Cells = new SelectedCellsCollection(grid);
            Columns = new SelectedColsCollection();
        }
        public SelectedRowsCollection Rows { get; }
        public SelectedCellsCollection Cells { get; }
        public SelectedColsCollection Columns { get; }
    }

    public class SelectedRowsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal SelectedRowsCollection(UltraGrid grid) { this.grid = grid; }
        private List<UltraGridRow> Items => grid.Grid.SelectedRows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow && r.Index >= 0)
            .OrderBy(r => r.Index).Select(grid.RowFor).ToList();
        public int Count => Items.Count;
        public UltraGridRow this[int index] => Items[index];
        public void Add(UltraGridRow row) => row.Selected = true;
        public void AddRange(UltraGridRow[] rows) { foreach (var r in rows) r.Selected = true; }
        public void Remove(UltraGridRow row) => row.Selected = false;
        public void Clear() { foreach (DataGridViewRow r in grid.Grid.SelectedRows) r.Selected = false; }
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class SelectedCellsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal SelectedCellsCollection(UltraGrid grid) { this.grid = grid; }
        private List<UltraGridCell> Items => grid.Grid.SelectedCells.Cast<DataGridViewCell>()
            .Where(c => c.RowIndex >= 0 && !c.OwningRow.IsNewRow)
            .OrderBy(c => c.RowIndex).ThenBy(c => c.ColumnIndex)
            .Select(grid.CellFor).Where(c => c != null).ToList();
        public int Count => Items.Count;
        public UltraGridCell this[int index] => Items[index];
        public void Clear() { foreach (DataGridViewCell c in grid.Grid.SelectedCells) c.Selected = false; }
        public CellEnumerator GetEnumerator() => new CellEnumerator(Items);
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Walks a snapshot of cells (the selection as it was when the walk began).</summary>
    public class CellEnumerator : IEnumerator
    {
        private readonly List<UltraGridCell> cells;
        private int index = -1;
        internal CellEnumerator(List<UltraGridCell> cells) { this.cells = cells; }
        public UltraGridCell Current => cells[index];
        object IEnumerator.Current => Current;
        public bool MoveNext() => ++index < cells.Count;
        public void Reset() => index = -1;
    }

    /// <summary>
    /// In this stub nothing ever adds to this collection, so it is always empty and the Clear call
    /// has nothing to remove. In Infragistics, Selected.Columns lists the column headers that the
    /// user or code has selected.
    /// </summary>
    public class SelectedColsCollection : IEnumerable
    {
        private readonly List<ColumnHeader> items = new List<ColumnHeader>();
        public int Count => items.Count;
        public ColumnHeader this[int index] => items[index];
        public void Clear() => items.Clear();
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
