// Stands in for Infragistics NetAdvantage: UltraGrid, a data grid over a DataGridView that binds DataTable, DataView and DataSet
// sources, edits, sorts and selects rows and raises the grid events that the parts handle.
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGrid : Control, ISupportInitialize
    {
        internal readonly InnerGrid Grid;
        private readonly ConditionalWeakTable<object, UltraGridRow> rowWrappers = new ConditionalWeakTable<object, UltraGridRow>();
        private object dataSource;
        private string dataMember = "";
        private IBindingList boundList;
        private int lastRowIndex = -1;
        private bool binding, deleting, syncing, columnsDirty;
        private UltraGridRow leavingRow, committingRow, addedRow;
        private bool addAnnounced, valueSetInEdit;
        internal bool holdingAdd;
        private readonly System.Collections.Generic.List<string> unboundOrder = new System.Collections.Generic.List<string>();
        private readonly System.Collections.Generic.Dictionary<string, UltraGridColumn> retired =
            new System.Collections.Generic.Dictionary<string, UltraGridColumn>(StringComparer.OrdinalIgnoreCase);

        public UltraGrid()
        {
            Grid = new InnerGrid(this)
            {
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AutoGenerateColumns = false,
                BackgroundColor = SystemColors.Window,
                RowHeadersWidth = 24,
                SelectionMode = DataGridViewSelectionMode.RowHeaderSelect,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
            };
            BindingContext = new BindingContext();
            Controls.Add(Grid);
            DisplayLayout = new UltraGridLayout(this);
            Rows = new RowsCollection(this);
            Selected = new Selected(this);
            KeyActionMappings = new GridKeyActionMappings();
            WireGridEvents();
        }

        // ---- properties the parts use ----
        public UltraGridLayout DisplayLayout { get; }
        public RowsCollection Rows { get; }
        public Selected Selected { get; }
        public GridKeyActionMappings KeyActionMappings { get; }
        /// <summary>
        /// FlatMode is only stored in this stub and changes nothing that is drawn, unlike the real
        /// UltraGrid, where it gives the control a flat look.
        /// </summary>
        public bool FlatMode { get; set; }
        public UpdateMode UpdateMode { get; set; } = UpdateMode.OnRowChangeOrLostFocus;
        public object DataSource { get => dataSource; set => SetDataBinding(value, dataMember); }

        public UltraGridRow ActiveRow
        {
            get
            {
                var row = Grid.CurrentCell == null ? null : Grid.Rows[Grid.CurrentCell.RowIndex];
                return row == null || row.IsNewRow ? null : RowFor(row);
            }
            set
            {
                if (value == null) { TrySetCurrent(null); return; }
                var current = Grid.CurrentCell;
                int col = current != null && Grid.Columns[current.ColumnIndex].Visible ? current.ColumnIndex : FirstVisibleColumn();
                if (col >= 0) TrySetCurrent(value.GridRow.Cells[col]);
            }
        }

        public UltraGridCell ActiveCell
        {
            get => Grid.CurrentCell == null || Grid.CurrentCell.OwningRow.IsNewRow ? null : CellFor(Grid.CurrentCell);
            set => TrySetCurrent(value?.GridCell);
        }

        internal UltraGridState CurrentState
        {
            get
            {
                UltraGridState s = 0;
                if (Grid.CurrentCell != null) s |= UltraGridState.Cell | UltraGridState.Row;
                if (Grid.IsCurrentCellInEditMode) s |= UltraGridState.InEdit | UltraGridState.EditorInEditMode;
                else s |= UltraGridState.CellEditModeIsNotActive;
                if (Grid.CurrentCell is DataGridViewCheckBoxCell) s |= UltraGridState.IsCheckbox;
                if (!Grid.AllowUserToAddRows) s |= UltraGridState.AddRowUIElementIsNotAvailable;
                if (Grid.CurrentCell != null)
                {
                    if (Grid.CurrentCell.RowIndex == 0) s |= UltraGridState.RowFirst;
                    if (Grid.CurrentCell.RowIndex == Rows.Count - 1) s |= UltraGridState.RowLast;
                    if (Grid.CurrentCell.ColumnIndex == FirstVisibleColumn()) s |= UltraGridState.CellFirst;
                    if (Grid.CurrentCell.OwningRow.IsNewRow) s |= UltraGridState.AddRow;
                }
                return s;
            }
        }

        // ---- events ----
        public event InitializeLayoutEventHandler InitializeLayout;
        public event InitializeRowEventHandler InitializeRow;
        public event System.ComponentModel.CancelEventHandler SelectionDrag;
        public event CancelableRowEventHandler BeforeRowUpdate;
        public event RowEventHandler AfterRowUpdate;
        public event RowEventHandler AfterRowInsert;
        public event BeforeRowsDeletedEventHandler BeforeRowsDeleted;
        public event EventHandler AfterRowsDeleted;
        public event RowEventHandler BeforeRowActivate;
        public event EventHandler AfterRowActivate;
        public event CancelableCellEventHandler BeforeCellActivate;
        public event EventHandler AfterCellActivate;
        public event BeforeCellUpdateEventHandler BeforeCellUpdate;
        public event CellEventHandler CellChange;
        public event CellEventHandler ClickCellButton;
        public event DoubleClickCellEventHandler DoubleClickCell;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event DoubleClickHeaderEventHandler DoubleClickHeader;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event BandEventHandler AfterSortChange;
        public event ErrorEventHandler Error;

        public void BeginInit() { }
        public void EndInit() { }

        // ---- binding ----
        public void SetDataBinding(object source, string member)
        {
            if (Grid.IsCurrentCellInEditMode) Grid.CancelEdit();
            // Mono's DataGridView keeps standing on its add row through a new binding and takes the last row of
            // the data for it: the add row is left first, without the DataGridView adding it again.
            if (Grid.CurrentCell != null && Grid.CurrentCell.OwningRow.IsNewRow)
            {
                holdingAdd = true;
                try { TrySetCurrent(null); } finally { holdingAdd = false; }
            }
            if (boundList != null) boundList.ListChanged -= OnListChanged;
            dataSource = source;
            dataMember = member ?? "";
            var band0 = DisplayLayout.Bands[0];
            object list = ResolveList(source, dataMember, out DataTable childTable);
            binding = true;
            try
            {
                Grid.DataSource = null;
                MakeBoundColumns(list);
                Grid.DataSource = list;
            }
            finally { binding = false; }
            boundList = list as IBindingList;
            lastSort = (boundList as DataView)?.Sort;
            if (boundList != null) boundList.ListChanged += OnListChanged;
            SyncColumns(band0);
            // Data with child relations gets at most one child band here, taken from the first
            // relation only, with no deeper levels and with none of its rows shown, since the
            // DataGridView lists band 0's rows alone. The real UltraGrid makes a band for each
            // relation at every level and shows child rows under their parents.
            DisplayLayout.Bands.Trim(childTable == null ? 1 : 2);
            if (childTable != null) SyncSettingsColumns(DisplayLayout.Bands[1], childTable);
            ApplyOverride();
            lastRowIndex = -1;
            if (list != null) InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            foreach (UltraGridRow row in Rows) RaiseInitializeRow(row);
        }

        // The grid makes the bound columns itself, in the data's order and ahead of unbound ones, so that
        // the DataGridView never makes them again on its own (Mono does so when the grid is first shown).
        private void MakeBoundColumns(object list)
        {
            var props = list == null ? new PropertyDescriptor[0] : ListBindingHelper.GetListItemProperties(list).Cast<PropertyDescriptor>().ToArray();
            foreach (var gc in Grid.Columns.Cast<DataGridViewColumn>().ToList())
                if (!string.IsNullOrEmpty(gc.DataPropertyName) && !props.Any(p => p.Name == gc.DataPropertyName)) Grid.Columns.Remove(gc);
            for (int i = 0; i < props.Length; i++)
            {
                var p = props[i];
                if (Grid.Columns.Cast<DataGridViewColumn>().Any(c => c.DataPropertyName == p.Name)) continue;
                var type = Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType;
                DataGridViewColumn gc = type == typeof(bool) ? new DataGridViewCheckBoxColumn()
                    : type == typeof(byte[]) || typeof(Image).IsAssignableFrom(type) ? (DataGridViewColumn)new DataGridViewImageColumn()
                    : new DataGridViewTextBoxColumn();
                gc.Name = p.Name;
                gc.DataPropertyName = p.Name;
                gc.HeaderText = p.DisplayName;
                gc.ValueType = type;
                gc.ReadOnly = p.IsReadOnly;
                gc.SortMode = DataGridViewColumnSortMode.Automatic;
                Grid.Columns.Insert(Math.Min(i, Grid.Columns.Count), gc);
            }
        }

        private static object ResolveList(object source, string member, out DataTable childTable)
        {
            childTable = null;
            DataTable table = null;
            switch (source)
            {
                case null: return null;
                case DataSet ds:
                    table = !string.IsNullOrEmpty(member) && ds.Tables.Contains(member) ? ds.Tables[member] : ds.Tables.Count > 0 ? ds.Tables[0] : null;
                    if (table == null) return null;
                    if (table.ChildRelations.Count > 0) childTable = table.ChildRelations[0].ChildTable;
                    return table.DefaultView;
                case DataTable dt:
                    if (dt.ChildRelations.Count > 0) childTable = dt.ChildRelations[0].ChildTable;
                    return dt.DefaultView;
                case DataView dv: return dv;
                case IListSource ls: return ls.GetList();
                default: return source;
            }
        }

        // Band 0's columns follow the DataGridView's columns; settings of a column with the same key are kept,
        // also when the DataGridView makes its columns again (Mono does so when the grid is first shown).
        private void SyncColumns(UltraGridBand band)
        {
            if (syncing) return;
            syncing = true;
            columnsDirty = false;
            try
            {
                var old = band.Columns.List.ToList();
                var present = new System.Collections.Generic.HashSet<DataGridViewColumn>(Grid.Columns.Cast<DataGridViewColumn>());
                foreach (var c in old) if (c.GridColumn == null || !present.Contains(c.GridColumn)) retired[c.Key] = c;
                old.RemoveAll(c => c.GridColumn == null || !present.Contains(c.GridColumn));
                band.Columns.List.Clear();
                foreach (DataGridViewColumn gc in Grid.Columns.Cast<DataGridViewColumn>().OrderBy(c => c.Index).ToList())
                {
                    string key = string.IsNullOrEmpty(gc.DataPropertyName) ? gc.Name : gc.DataPropertyName;
                    var col = old.Find(c => c.GridColumn == gc);
                    if (col == null && retired.TryGetValue(key, out var kept)) { col = kept; retired.Remove(key); }
                    col = col ?? new UltraGridColumn(key);
                    old.Remove(col);
                    col.Band = band;
                    col.GridColumn = gc;
                    band.Columns.List.Add(col);
                    if (col.Style != ColumnStyle.Default || col.ValueList != null) ReplaceColumnKind(col);
                }
                foreach (var c in old) retired[c.Key] = c;
                // Bound columns keep the data's order and unbound ones follow in the order they were added,
                // however the DataGridView happens to hold them.
                var props = Grid.DataSource == null ? new System.Collections.Generic.List<string>()
                    : ListBindingHelper.GetListItemProperties(Grid.DataSource).Cast<PropertyDescriptor>().Select(p => p.Name).ToList();
                int Rank(UltraGridColumn c)
                {
                    int i = c.IsBound ? props.FindIndex(n => string.Equals(n, c.GridColumn.DataPropertyName, StringComparison.OrdinalIgnoreCase)) : -1;
                    return i >= 0 ? i : props.Count + Math.Max(0, unboundOrder.FindIndex(k => string.Equals(k, c.Key, StringComparison.OrdinalIgnoreCase)));
                }
                var ordered = band.Columns.List.Select((c, i) => (c, i)).OrderBy(t => Rank(t.c)).ThenBy(t => t.i).Select(t => t.c).ToList();
                band.Columns.List.Clear();
                band.Columns.List.AddRange(ordered);
                foreach (var c in ordered) c.Apply();
            }
            finally { syncing = false; }
            ApplySortModes();
            ApplyColumnFit();
        }

        internal void EnsureColumns()
        {
            if (columnsDirty && !syncing && !binding) { SyncColumns(DisplayLayout.Bands[0]); ApplyOverride(); }
        }

        private static void SyncSettingsColumns(UltraGridBand band, DataTable table)
        {
            foreach (DataColumn dc in table.Columns)
                if (!band.Columns.Exists(dc.ColumnName)) band.Columns.List.Add(new UltraGridColumn(dc.ColumnName) { Band = band });
        }

        internal void AttachUnbound(UltraGridColumn column)
        {
            var gc = new DataGridViewTextBoxColumn { Name = column.Key, HeaderText = column.Header.Caption, SortMode = DataGridViewColumnSortMode.NotSortable };
            syncing = true;
            try { Grid.Columns.Add(gc); } finally { syncing = false; }
            unboundOrder.Remove(column.Key);
            unboundOrder.Add(column.Key);
            ApplyColumnFit();
            column.GridColumn = gc;
            column.Apply();
        }

        // A button or value-list column gets the matching DataGridView column kind.
        internal void ReplaceColumnKind(UltraGridColumn column)
        {
            var old = column.GridColumn;
            if (old == null) return;
            DataGridViewColumn fresh;
            if (column.Style == ColumnStyle.Button)
                fresh = old is DataGridViewButtonColumn ? null : new DataGridViewButtonColumn();
            else if (column.ValueList != null)
            {
                var combo = old as DataGridViewComboBoxColumn ?? new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat };
                combo.DataSource = null;
                combo.ValueMember = "DataValue";
                combo.DisplayMember = "DisplayText";
                combo.DataSource = column.ValueList.ValueListItems.List.ToList();
                fresh = old is DataGridViewComboBoxColumn ? null : combo;
            }
            else if (column.Style == ColumnStyle.CheckBox)
                fresh = old is DataGridViewCheckBoxColumn ? null : new DataGridViewCheckBoxColumn();
            else
                fresh = old is DataGridViewTextBoxColumn || old is DataGridViewCheckBoxColumn ? null : new DataGridViewTextBoxColumn();
            if (fresh == null) return;
            fresh.Name = old.Name;
            fresh.DataPropertyName = old.DataPropertyName;
            fresh.HeaderText = old.HeaderText;
            fresh.Width = old.Width;
            fresh.Visible = old.Visible;
            fresh.ReadOnly = old.ReadOnly;
            fresh.SortMode = old.SortMode;
            fresh.ValueType = old.ValueType;
            int index = old.Index;
            var values = string.IsNullOrEmpty(old.DataPropertyName) ? Grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[index].Value).ToArray() : null;
            bool wasSyncing = syncing;
            syncing = true;
            try
            {
                Grid.Columns.RemoveAt(index);
                Grid.Columns.Insert(index, fresh);
            }
            finally { syncing = wasSyncing; }
            if (values != null) for (int i = 0; i < values.Length; i++) Grid.Rows[i].Cells[index].Value = values[i];
            column.GridColumn = fresh;
            column.Apply();
        }

        internal void ReplaceCellKind(UltraGridCell cell)
        {
            var old = cell.GridCell;
            if (old == null) return;
            if (old.RowIndex >= 0) Grid.InvalidateCell(old);
            DataGridViewCell fresh = null;
            if (cell.Style == ColumnStyle.Button && !(old is DataGridViewButtonCell)) fresh = new DataGridViewButtonCell();
            else if (cell.Style != ColumnStyle.Button && old.GetType() != old.OwningColumn.CellTemplate.GetType())
                fresh = (DataGridViewCell)old.OwningColumn.CellTemplate.Clone();
            if (fresh == null) return;
            object value = string.IsNullOrEmpty(old.OwningColumn.DataPropertyName) ? old.Value : null;
            cell.Row.GridRow.Cells[old.ColumnIndex] = fresh;
            if (value != null) fresh.Value = value;
        }

        // A band's own override setting wins over the layout's.
        private UltraGridOverride BandOverride => DisplayLayout.Bands[0].Override;
        private AllowAddNew EffectiveAllowAddNew => BandOverride.AllowAddNew != AllowAddNew.Default ? BandOverride.AllowAddNew : DisplayLayout.Override.AllowAddNew;
        private CellClickAction EffectiveCellClickAction => BandOverride.CellClickAction != CellClickAction.Default ? BandOverride.CellClickAction : DisplayLayout.Override.CellClickAction;
        private HeaderClickAction EffectiveHeaderClickAction => BandOverride.HeaderClickAction != HeaderClickAction.Default ? BandOverride.HeaderClickAction : DisplayLayout.Override.HeaderClickAction;
        private static DefaultableBoolean Pick(DefaultableBoolean band, DefaultableBoolean layout) => band != DefaultableBoolean.Default ? band : layout;

        internal void ApplyOverride()
        {
            var o = DisplayLayout.Override;
            var b = BandOverride;
            var a = EffectiveAllowAddNew;
            // Yes lets code and the add-new box add rows; only the template and fixed add-row modes show an add row.
            Grid.AllowUserToAddRows = a >= AllowAddNew.TemplateOnBottom && boundList != null && boundList.AllowNew;
            Grid.ReadOnly = Pick(b.AllowUpdate, o.AllowUpdate) == DefaultableBoolean.False;
            Grid.RowHeadersVisible = Pick(b.RowSelectors, o.RowSelectors) != DefaultableBoolean.False;
            Grid.DefaultCellStyle.WrapMode = Pick(b.CellMultiLine, o.CellMultiLine) == DefaultableBoolean.True ? DataGridViewTriState.True : DataGridViewTriState.False;
            var click = EffectiveCellClickAction;
            Grid.SelectionMode = click == CellClickAction.RowSelect ? DataGridViewSelectionMode.FullRowSelect
                : click == CellClickAction.CellSelect ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.RowHeaderSelect;
            ApplySortModes();
            Grid.Invalidate();
        }

        internal void ApplySortModes()
        {
            var action = EffectiveHeaderClickAction;
            foreach (UltraGridColumn c in DisplayLayout.Bands[0].Columns)
                if (c.GridColumn != null)
                    c.GridColumn.SortMode = c.SortIndicator == SortIndicator.Disabled || action == HeaderClickAction.Select ? DataGridViewColumnSortMode.NotSortable
                        : action == HeaderClickAction.ExternalSortSingle || action == HeaderClickAction.ExternalSortMulti || !c.IsBound ? DataGridViewColumnSortMode.Programmatic
                        : DataGridViewColumnSortMode.Automatic;
        }

        internal void ApplySort(UltraGridColumn column)
        {
            ApplySortModes();
            if (column.GridColumn == null || Grid.DataSource == null || !column.IsBound) return;
            if (column.SortIndicator == SortIndicator.Ascending) Grid.Sort(column.GridColumn, ListSortDirection.Ascending);
            else if (column.SortIndicator == SortIndicator.Descending) Grid.Sort(column.GridColumn, ListSortDirection.Descending);
        }

        internal void ApplyColumnFit()
        {
            var style = DisplayLayout.AutoFitStyle;
            var visible = Grid.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).ToList();
            foreach (var c in Grid.Columns.Cast<DataGridViewColumn>())
                c.AutoSizeMode = style == AutoFitStyle.ResizeAllColumns ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.NotSet;
            if (style == AutoFitStyle.ExtendLastColumn && visible.Count > 0) visible[visible.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        // ---- rows and cells ----
        internal UltraGridRow RowFor(DataGridViewRow row)
        {
            object key = KeyOf(row);
            var wrapper = rowWrappers.GetValue(key, k => new UltraGridRow(this, k, row));
            wrapper.GridRow = row;
            return wrapper;
        }

        internal object KeyOf(DataGridViewRow row)
        {
            object item = row.Index >= 0 ? row.DataBoundItem : null;
            return (item as DataRowView)?.Row ?? item ?? row;
        }

        internal bool Holds(DataGridViewRow row) => row.Index >= 0 && row.Index < Grid.Rows.Count && Grid.Rows.SharedRow(row.Index) == row;

        internal DataGridViewRow FindGridRow(object key)
        {
            if (key is DataGridViewRow r) return Holds(r) ? r : null;
            for (int i = 0; i < Grid.Rows.Count; i++)
                if (KeyOf(Grid.Rows[i]) == key) return Grid.Rows[i];
            return null;
        }

        internal UltraGridCell CellFor(DataGridViewCell cell)
        {
            var column = DisplayLayout.Bands[0].Columns.List.Find(c => c.GridColumn == cell.OwningColumn);
            return column == null ? null : RowFor(cell.OwningRow).CellFor(column);
        }

        private int FirstVisibleColumn()
        {
            var c = Grid.Columns.GetFirstColumn(DataGridViewElementStates.Visible);
            return c?.Index ?? -1;
        }

        // Activating a cell of another row commits the row left first; a cancelled commit keeps it active.
        private void TrySetCurrent(DataGridViewCell cell)
        {
            var current = Grid.CurrentCell;
            int row = cell?.RowIndex ?? -1, col = cell?.ColumnIndex ?? -1;
            if (current != null && (cell == null || cell.RowIndex != current.RowIndex) && !current.OwningRow.IsNewRow && !binding && !deleting)
                if (!CommitRow(RowFor(current.OwningRow))) return;
            // A handler of the commit may have bound the data again: the cell in the same place is meant.
            if (cell != null && cell.DataGridView != Grid)
            {
                if (row < 0 || row >= Grid.Rows.Count || col >= Grid.Columns.Count) return;
                cell = Grid.Rows[row].Cells[col];
            }
            try { Grid.CurrentCell = cell; }
            catch (InvalidOperationException) { }
        }

        internal void SetCellValue(UltraGridCell cell, object value)
        {
            var gc = cell.GridCell;
            if (gc == null) return;
            if (gc.IsInEditMode) { Grid.CancelEdit(); valueSetInEdit = true; }
            object v = value ?? DBNull.Value;
            if (cell.Column.IsBound && cell.Row.ListObject is DataRowView drv)
            {
                // The value goes to the bound row as a pending edit, as an edit typed into the cell does.
                if (!drv.IsEdit && !drv.IsNew) drv.BeginEdit();
                drv[cell.Column.GridColumn.DataPropertyName] = v;
                cell.Row.DataChanged = true;
                Grid.InvalidateCell(gc);
            }
            else
            {
                gc.Value = v;
                if (cell.Column.IsBound) cell.Row.DataChanged = true;
                else cell.KeepUnbound(v);
            }
        }

        // Commits a row's pending edits; BeforeRowUpdate may cancel. Returns False when cancelled.
        internal bool CommitRow(UltraGridRow row)
        {
            if (row == null || row.GridRow.Index < 0) return true;
            if (Grid.IsCurrentCellInEditMode && Grid.CurrentCell.RowIndex == row.Index)
            {
                if (!Grid.EndEdit()) return false;
            }
            var drv = row.ListObject as DataRowView;
            bool pending = row.DataChanged || (drv != null && drv.IsNew);
            if (!pending) return true;
            if (committingRow == row) return true;
            var args = new CancelableRowEventArgs(row);
            committingRow = row;
            try { BeforeRowUpdate?.Invoke(this, args); }
            finally { committingRow = null; }
            if (args.Cancel) return false;
            row.DataChanged = false;
            try { drv?.EndEdit(); }
            catch (Exception ex)
            {
                if (!RaiseError(ex.Message, ex)) MessageBox.Show(ex.Message, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            AfterRowUpdate?.Invoke(this, new RowEventArgs(row));
            return true;
        }

        internal bool CommitAddedRow()
        {
            var row = addedRow;
            addedRow = null;
            if (row == null || !addAnnounced || !Holds(row.GridRow) || !(row.ListObject is DataRowView drv) || !drv.IsNew) return true;
            if (CommitRow(row)) return true;
            addedRow = row;
            leavingRow = null;
            BeginInvokeIfCreated(() => { if (Holds(row.GridRow)) TrySetCurrent(row.GridRow.Cells[Grid.CurrentCell?.ColumnIndex ?? FirstVisibleColumn()]); });
            return false;
        }

        internal void CancelRow(UltraGridRow row)
        {
            if (Grid.IsCurrentCellInEditMode) Grid.CancelEdit();
            // An add row that is dropped takes Mono's DataGridView onto its add row, which it would add again.
            if (addedRow == row) addedRow = null;
            holdingAdd = true;
            try { (row.ListObject as DataRowView)?.CancelEdit(); } finally { holdingAdd = false; }
            row.DataChanged = false;
            if (row.Index >= 0) Grid.InvalidateRow(row.Index);
        }

        public void UpdateData()
        {
            if (Grid.IsCurrentCellInEditMode) Grid.EndEdit();
            var row = ActiveRow;
            if (row != null) CommitRow(row);
        }

        // Deletes rows after BeforeRowsDeleted (which may cancel or turn off the prompt); raises AfterRowsDeleted.
        internal bool DeleteRows(UltraGridRow[] rows, bool displayPrompt)
        {
            rows = rows.Where(r => r != null && r.Index >= 0 && !r.GridRow.IsNewRow).ToArray();
            if (rows.Length == 0 || deleting) return false;
            var args = new BeforeRowsDeletedEventArgs(rows, displayPrompt);
            BeforeRowsDeleted?.Invoke(this, args);
            if (args.Cancel) return false;
            if (args.DisplayPromptMsg && MessageBox.Show(this, "You have selected " + rows.Length + " row(s) for deletion.\nChoose Yes to delete the row(s) or No to exit.",
                    "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) != DialogResult.Yes)
                return false;
            deleting = true;
            try
            {
                if (Grid.IsCurrentCellInEditMode) Grid.CancelEdit();
                foreach (var r in rows.OrderByDescending(r => r.Index))
                {
                    if (r.GridRow.Index < 0) continue;
                    if (r.ListObject is DataRowView drv) { drv.CancelEdit(); drv.Delete(); }
                    else if (r.ListObject is object item && Grid.DataSource is IList list && !list.IsReadOnly) list.Remove(item);
                    else if (Grid.DataSource == null) Grid.Rows.Remove(r.GridRow);
                }
            }
            finally { deleting = false; }
            AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
            return true;
        }

        private UltraGridRow AppendRow()
        {
            if (boundList == null || !boundList.AllowNew) return null;
            var current = ActiveRow;
            if (current != null && !CommitRow(current)) return null;
            object item = boundList.AddNew();
            int index = boundList.IndexOf(item);
            if (index < 0 || index >= Grid.Rows.Count) return null;
            var row = RowFor(Grid.Rows[index]);
            ActiveRow = row;
            row.DataChanged = true;
            AfterRowInsert?.Invoke(this, new RowEventArgs(row));
            return row;
        }

        private bool RaiseError(string text, Exception ex)
        {
            if (Error == null) return false;
            var args = new ErrorEventArgs(text, ex);
            Error(this, args);
            return true;
        }

        // Carries out one of the grid's keyboard or toolbar actions.
        public bool PerformAction(UltraGridAction action)
        {
            var cell = Grid.CurrentCell;
            int row = cell?.RowIndex ?? -1, col = cell?.ColumnIndex ?? FirstVisibleColumn();
            switch (action)
            {
                case UltraGridAction.EnterEditMode:
                    return cell != null && Grid.BeginEdit(true);
                case UltraGridAction.ExitEditMode:
                    if (!Grid.IsCurrentCellInEditMode) return true;
                    // The row stays current with its changes pending, also the add row (Mono moves on to a new one).
                    var editRow = cell.OwningRow;
                    holdingAdd = true;
                    try { if (!Grid.EndEdit()) return false; } finally { holdingAdd = false; }
                    if (Grid.CurrentCell?.OwningRow != editRow && Holds(editRow)) { TrySetCurrent(editRow.Cells[col]); leavingRow = null; }
                    return true;
                case UltraGridAction.CommitRow:
                case UltraGridAction.CommitRowUpdate:
                    return CommitRow(ActiveRow);
                case UltraGridAction.UndoCell:
                case UltraGridAction.UndoRow:
                    if (ActiveRow != null) CancelRow(ActiveRow);
                    return true;
                case UltraGridAction.AppendRow:
                    return AppendRow() != null;
                case UltraGridAction.DeleteRows:
                    var rows = Selected.Rows.Cast<UltraGridRow>().ToArray();
                    if (rows.Length == 0 && ActiveRow != null) rows = new[] { ActiveRow };
                    return DeleteRows(rows, true);
                case UltraGridAction.ToggleCellSel:
                    if (cell != null) cell.Selected = !cell.Selected;
                    return cell != null;
                case UltraGridAction.ToggleCheckbox:
                    if (cell is DataGridViewCheckBoxCell && !cell.ReadOnly) { var c = CellFor(cell); c.Value = !(c.Value is bool b && b); }
                    return true;
                case UltraGridAction.AboveCell:
                case UltraGridAction.PrevRow:
                case UltraGridAction.AboveRow:
                    return MoveTo(row - 1, col);
                case UltraGridAction.BelowCell:
                case UltraGridAction.NextRow:
                case UltraGridAction.BelowRow:
                    return MoveTo(row + 1, col);
                case UltraGridAction.BelowFirstRowInCol:
                    return MoveTo(row + 1, col);
                case UltraGridAction.FirstCellInRow:
                    return MoveTo(row, FirstVisibleColumn());
                case UltraGridAction.LastCellInRow:
                    return MoveTo(row, Grid.Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None)?.Index ?? -1);
                case UltraGridAction.FirstRowInGrid:
                    return MoveTo(0, col);
                case UltraGridAction.LastRowInGrid:
                    return MoveTo(Rows.Count - 1, col);
                case UltraGridAction.FirstRowFirstCell:
                    return MoveTo(0, FirstVisibleColumn());
                case UltraGridAction.LastRowFirstCell:
                    return MoveTo(Rows.Count - 1, FirstVisibleColumn());
                case UltraGridAction.NextCell:
                case UltraGridAction.NextCellByTab:
                    return MoveBy(+1);
                case UltraGridAction.PrevCell:
                case UltraGridAction.PrevCellByTab:
                    return MoveBy(-1);
                case UltraGridAction.ActivateCell:
                    return cell != null;
            }
            return false;
        }

        /// <summary>
        /// The shift and ctrl arguments are ignored in this stub, so the action runs exactly as
        /// without them. The real UltraGrid applies them as if those keys were held, for example to
        /// extend the selection while moving.
        /// </summary>
        public bool PerformAction(UltraGridAction action, bool shift, bool ctrl) => PerformAction(action);

        // Binds the data source again, as after a change of DataSource.
        public void DataBind() => SetDataBinding(dataSource, dataMember);

        private bool MoveTo(int row, int col)
        {
            if (row < 0 || row >= Grid.Rows.Count || col < 0 || !Grid.Rows[row].Visible) return false;
            if (Grid.IsCurrentCellInEditMode && !Grid.EndEdit()) return false;
            TrySetCurrent(Grid.Rows[row].Cells[col]);
            return Grid.CurrentCell?.RowIndex == row;
        }

        private bool MoveBy(int step)
        {
            var cols = Grid.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).Select(c => c.Index).ToList();
            if (cols.Count == 0) return false;
            var cell = Grid.CurrentCell;
            if (cell == null) return MoveTo(0, cols[0]);
            int pos = cols.IndexOf(cell.ColumnIndex) + step, row = cell.RowIndex;
            if (pos >= cols.Count) { pos = 0; row++; }
            if (pos < 0) { pos = cols.Count - 1; row--; }
            if (row >= Grid.Rows.Count && DisplayLayout.TabNavigation == TabNavigation.NextControlOnLastCell)
                return Parent?.SelectNextControl(this, true, true, true, true) ?? false;
            return MoveTo(row, cols[pos]);
        }

        // A key with a mapping runs the mapped action; returns True when one ran.
        internal bool ProcessMappedKey(Keys keyData)
        {
            Keys key = keyData & Keys.KeyCode;
            SpecialKeys pressed = ((keyData & Keys.Shift) != 0 ? SpecialKeys.Shift : 0) | ((keyData & Keys.Control) != 0 ? SpecialKeys.Ctrl : 0) | ((keyData & Keys.Alt) != 0 ? SpecialKeys.Alt : 0);
            var mapping = KeyActionMappings.Find(key, pressed, CurrentState);
            // Escape out of edit mode undoes the active row's pending changes, as the real grid does: an add row is dropped.
            if (mapping == null && keyData == Keys.Escape && !Grid.IsCurrentCellInEditMode && ActiveRow?.DataChanged == true)
                mapping = new GridKeyActionMapping(Keys.Escape, UltraGridAction.UndoRow, 0, 0, 0, 0);
            if (mapping == null) return false;
            // The grid raises KeyDown first; a handler that handles the key stops the action.
            var args = new KeyEventArgs(keyData);
            OnKeyDown(args);
            if (!args.Handled) PerformAction(mapping.ActionCode);
            return true;
        }

        // ---- DataGridView events turned into grid events ----
        private void WireGridEvents()
        {
            Grid.KeyDown += (s, e) =>
            {
                OnKeyDown(e);
                if (!e.Handled && e.KeyCode == Keys.Delete && !Grid.IsCurrentCellInEditMode && Selected.Rows.Count > 0
                    && Pick(BandOverride.AllowDelete, DisplayLayout.Override.AllowDelete) != DefaultableBoolean.False && !Grid.ReadOnly)
                {
                    PerformAction(UltraGridAction.DeleteRows);
                    e.Handled = true;
                }
            };
            Grid.KeyUp += (s, e) => OnKeyUp(e);
            Grid.KeyPress += (s, e) => OnKeyPress(e);
            Grid.MouseDown += (s, e) => OnMouseDown(e);
            Grid.MouseUp += (s, e) => OnMouseUp(e);
            Grid.MouseMove += (s, e) => OnMouseMove(e);
            Grid.Click += (s, e) => OnClick(e);
            Grid.DoubleClick += (s, e) => OnDoubleClick(e);
            Grid.Enter += (s, e) => OnEnter(e);
            // Mono also raises Leave when the window is activated again and the grid keeps the focus (after a
            // message box that a refused commit showed): only a real loss of focus commits.
            Grid.Leave += (s, e) => { if (!Grid.ContainsFocus && (UpdateMode == UpdateMode.OnRowChangeOrLostFocus || UpdateMode == UpdateMode.OnCellChangeOrLostFocus)) UpdateData(); };
            Grid.GotFocus += (s, e) => OnGotFocus(e);

            Grid.EditingControlShowing += (s, e) =>
            {
                var ctl = e.Control;
                if (ctl.Tag as string == "wired") return;
                ctl.Tag = "wired";
                ctl.KeyDown += (o, k) => OnKeyDown(k);
                ctl.KeyUp += (o, k) => OnKeyUp(k);
                ctl.KeyPress += (o, k) =>
                {
                    valueSetInEdit = false;
                    OnKeyPress(k);
                    // A handler that sets the cell's value as a key is typed (a first key that replaces the text) goes on
                    // editing that value with the caret after it, as the real grid does; the key is taken.
                    if (valueSetInEdit && !k.Handled && Grid.BeginEdit(false) && Grid.EditingControl is TextBoxBase box) { box.SelectionStart = box.TextLength; k.Handled = true; }
                };
                ctl.TextChanged += (o, k) =>
                {
                    if (!Grid.IsCurrentCellInEditMode) return;
                    if (addedRow != null && !addAnnounced && Grid.CurrentCell.OwningRow == addedRow.GridRow && ctl.Text != Convert.ToString(Grid.CurrentCell.FormattedValue))
                    {
                        addAnnounced = true;
                        addedRow.DataChanged = true;
                        AfterRowInsert?.Invoke(this, new RowEventArgs(addedRow));
                    }
                    if (ActiveCell != null) CellChange?.Invoke(this, new CellEventArgs(ActiveCell));
                };
            };
            Grid.CurrentCellDirtyStateChanged += (s, e) =>
            {
                // A tick box or list choice changes at once, as a typed edit does per keystroke.
                if (Grid.IsCurrentCellDirty && !(Grid.EditingControl is TextBoxBase) && ActiveCell != null)
                {
                    CellChange?.Invoke(this, new CellEventArgs(ActiveCell));
                    if (Grid.CurrentCell is DataGridViewCheckBoxCell) Grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
                }
            };
            Grid.CellValidating += (s, e) =>
            {
                if (binding || e.RowIndex < 0 || !Grid.IsCurrentCellInEditMode || !Grid.IsCurrentCellDirty) return;
                var cell = CellFor(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex]);
                if (cell == null) return;
                var args = new BeforeCellUpdateEventArgs(cell, e.FormattedValue);
                BeforeCellUpdate?.Invoke(this, args);
                if (args.Cancel) { e.Cancel = true; Grid.CancelEdit(); }
            };
            Grid.CellValueChanged += (s, e) =>
            {
                if (binding || e.RowIndex < 0 || e.ColumnIndex < 0 || Grid.Rows[e.RowIndex].IsNewRow) return;
                var row = RowFor(Grid.Rows[e.RowIndex]);
                var cell = CellFor(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex]);
                if (cell != null && !cell.Column.IsBound) { cell.KeepUnbound(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex].Value); return; }
                row.DataChanged = true;
                if (UpdateMode == UpdateMode.OnCellChange || UpdateMode == UpdateMode.OnCellChangeOrLostFocus) BeginInvokeIfCreated(() => CommitRow(row));
            };
            Grid.RowValidating += (s, e) =>
            {
                leavingRow = null;
                if (binding || deleting || e.RowIndex < 0 || e.RowIndex >= Grid.Rows.Count || Grid.Rows[e.RowIndex].IsNewRow) return;
                var row = RowFor(Grid.Rows[e.RowIndex]);
                if (!CommitRow(row)) e.Cancel = true;
            };
            // Mono's DataGridView raises RowLeave but no RowValidating: the row left is then committed
            // afterwards, and a cancelled commit brings the user back to it.
            Grid.RowLeave += (s, e) =>
            {
                if (binding || deleting || e.RowIndex < 0 || e.RowIndex >= Grid.Rows.Count || Grid.Rows[e.RowIndex].IsNewRow) return;
                var row = RowFor(Grid.Rows[e.RowIndex]);
                leavingRow = row;
                BeginInvokeIfCreated(() =>
                {
                    if (leavingRow != row) return;
                    leavingRow = null;
                    if (!CommitRow(row) && row.Index >= 0) row.Activated = true;
                });
            };
            // The add row becomes a row of the data when the user starts typing in it: AfterRowInsert then.
            Grid.UserAddedRow += (s, e) =>
            {
                int index = e.Row.IsNewRow && KeyOf(e.Row) == e.Row ? e.Row.Index - 1 : e.Row.Index;
                if (binding || index < 0) return;
                addedRow = RowFor(Grid.Rows[index]);
                addAnnounced = false;
            };
            Grid.CurrentCellChanged += (s, e) =>
            {
                if (binding || Grid.CurrentCell == null) return;
                int rowIndex = Grid.CurrentCell.RowIndex;
                bool rowChanged = rowIndex != lastRowIndex;
                lastRowIndex = rowIndex;
                var cell = ActiveCell;
                if (cell == null) return;
                if (rowChanged) BeforeRowActivate?.Invoke(this, new RowEventArgs(cell.Row));
                var args = new CancelableCellEventArgs(cell);
                BeforeCellActivate?.Invoke(this, args);
                // A cancelled BeforeCellActivate leaves the cell current in this stub and only
                // makes it read-only, and it stays read-only afterwards. In the real UltraGrid,
                // cancelling keeps the cell from becoming active at all.
                if (args.Cancel) Grid.CurrentCell.ReadOnly = true;
                if (rowChanged) AfterRowActivate?.Invoke(this, EventArgs.Empty);
                AfterCellActivate?.Invoke(this, EventArgs.Empty);
            };
            // The event always reports UltraGridRow as the changed type in this stub, even when
            // cells were selected. The real UltraGrid reports the type of object whose selection
            // changed.
            Grid.SelectionChanged += (s, e) => { if (!binding) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow))); };
            Grid.CellContentClick += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex] is DataGridViewButtonCell)) return;
                var cell = CellFor(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex]);
                if (cell != null) ClickCellButton?.Invoke(this, new CellEventArgs(cell));
            };
            Grid.CellDoubleClick += (s, e) =>
            {
                if (e.RowIndex < 0 || Grid.Rows[e.RowIndex].IsNewRow) return;
                var row = RowFor(Grid.Rows[e.RowIndex]);
                if (e.ColumnIndex >= 0)
                {
                    var cell = CellFor(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex]);
                    if (cell != null) DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(cell));
                }
                DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(row, e.ColumnIndex >= 0 ? RowArea.Cell : RowArea.RowSelector));
            };
            Grid.ColumnHeaderMouseDoubleClick += (s, e) =>
            {
                var column = DisplayLayout.Bands[0].Columns.List.Find(c => c.GridColumn == Grid.Columns[e.ColumnIndex]);
                if (column != null) DoubleClickHeader?.Invoke(this, new DoubleClickHeaderEventArgs(column.Header));
            };
            Grid.ColumnHeaderMouseClick += (s, e) =>
            {
                var column = DisplayLayout.Bands[0].Columns.List.Find(c => c.GridColumn == Grid.Columns[e.ColumnIndex]);
                if (column == null || column.GridColumn.SortMode != DataGridViewColumnSortMode.Programmatic || column.SortIndicator == SortIndicator.Disabled) return;
                var glyph = column.GridColumn.HeaderCell.SortGlyphDirection == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
                foreach (DataGridViewColumn c in Grid.Columns) c.HeaderCell.SortGlyphDirection = SortOrder.None;
                column.GridColumn.HeaderCell.SortGlyphDirection = glyph;
                AfterSortChange?.Invoke(this, new BandEventArgs(column.Band));
            };
            DataGridViewColumnEventHandler columnsChanged = (s, e) =>
            {
                if (binding || syncing) return;
                columnsDirty = true;
                if (IsHandleCreated) BeginInvoke((Action)EnsureColumns);
            };
            Grid.ColumnAdded += columnsChanged;
            Grid.ColumnRemoved += columnsChanged;
            Grid.DataBindingComplete += (s, e) =>
            {
                EnsureColumns();
                // Rows made again take back what the grid's rows hold.
                if (!binding) for (int i = 0; i < Grid.Rows.Count; i++) if (!Grid.Rows.SharedRow(i).IsNewRow) RowFor(Grid.Rows[i]);
            };
            Grid.CellClick += (s, e) =>
            {
                var action = EffectiveCellClickAction;
                if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && (action == CellClickAction.Edit || action == CellClickAction.EditAndSelectText)
                    && !Grid.IsCurrentCellInEditMode && !Grid.CurrentCell.ReadOnly)
                    Grid.BeginEdit(action == CellClickAction.EditAndSelectText);
            };
            Grid.Sorted += (s, e) => AfterSortChange?.Invoke(this, new BandEventArgs(DisplayLayout.Bands[0]));
            Grid.DataError += (s, e) =>
            {
                e.ThrowException = false;
                if (!RaiseError(e.Exception?.Message, e.Exception)) e.Cancel = true;
            };
            Grid.CellFormatting += OnCellFormatting;
            Grid.CellPainting += OnCellPainting;
            Grid.CellMouseClick += (s, e) =>
            {
                // The button of an edit-button cell sits at the cell's right edge.
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || Grid.Rows[e.RowIndex].IsNewRow) return;
                var cell = CellFor(Grid.Rows[e.RowIndex].Cells[e.ColumnIndex]);
                if (cell == null || !HasEditButton(cell)) return;
                var bounds = Grid.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
                if (e.X >= bounds.Width - EditButtonWidth(bounds)) ClickCellButton?.Invoke(this, new CellEventArgs(cell));
            };
        }

        internal void WithoutEvents(Action action)
        {
            bool was = binding;
            binding = true;
            try { action(); } finally { binding = was; }
        }

        private void BeginInvokeIfCreated(Action action)
        {
            if (IsHandleCreated) BeginInvoke(action); else action();
        }

        // A handler that changes a cell of the row it initializes does not start InitializeRow again.
        private bool initializingRow;
        private string lastSort;
        private void RaiseInitializeRow(UltraGridRow row)
        {
            if (initializingRow || InitializeRow == null) return;
            initializingRow = true;
            try { InitializeRow(this, new InitializeRowEventArgs(row)); }
            finally { initializingRow = false; }
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (binding) return;
            if (e.ListChangedType == ListChangedType.Reset)
            {
                // A new sort order shows the same rows, which are not initialized again.
                string sort = (boundList as DataView)?.Sort;
                if (sort != lastSort) { lastSort = sort; return; }
                BeginInvokeIfCreated(() => { foreach (UltraGridRow row in Rows) RaiseInitializeRow(row); });
                return;
            }
            if ((e.ListChangedType == ListChangedType.ItemAdded || e.ListChangedType == ListChangedType.ItemChanged)
                && e.NewIndex >= 0 && e.NewIndex < Grid.Rows.Count && !Grid.Rows[e.NewIndex].IsNewRow)
                RaiseInitializeRow(RowFor(Grid.Rows[e.NewIndex]));
        }

        // Appearances (grid override, column, row, cell) apply when a cell is drawn.
        private void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var gridRow = Grid.Rows[e.RowIndex];
            var o = DisplayLayout.Override;
            Apply(e.CellStyle, o.RowAppearance);
            Apply(e.CellStyle, o.CellAppearance);
            var column = DisplayLayout.Bands[0].Columns.List.Find(c => c.GridColumn == Grid.Columns[e.ColumnIndex]);
            if (column != null)
            {
                Apply(e.CellStyle, column.CellAppearance);
                var list = column.ValueList;
                if (list != null && e.Value != null)
                {
                    string text = list.GetText(e.Value);
                    if (text != null) { e.Value = text; e.FormattingApplied = true; }
                }
            }
            if (gridRow.IsNewRow) { Apply(e.CellStyle, o.TemplateAddRowAppearance); return; }
            var row = RowFor(gridRow);
            Apply(e.CellStyle, row.Appearance);
            if (column != null) Apply(e.CellStyle, row.CellFor(column).Appearance);
            if (Grid.CurrentCell != null && Grid.CurrentCell.RowIndex == e.RowIndex) Apply(e.CellStyle, o.ActiveRowAppearance);
            if (!o.SelectedRowAppearance.BackColor.IsEmpty) e.CellStyle.SelectionBackColor = o.SelectedRowAppearance.BackColor;
            if (!o.SelectedRowAppearance.ForeColor.IsEmpty) e.CellStyle.SelectionForeColor = o.SelectedRowAppearance.ForeColor;
            else if (!o.SelectedRowAppearance.BackColor.IsEmpty) e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor;
        }

        private static void Apply(DataGridViewCellStyle style, Appearance a)
        {
            if (a == null) return;
            if (!a.BackColor.IsEmpty) style.BackColor = a.BackColor;
            if (!a.ForeColor.IsEmpty) style.ForeColor = a.ForeColor;
            if (a.TextHAlign == HAlign.Left) style.Alignment = DataGridViewContentAlignment.MiddleLeft;
            else if (a.TextHAlign == HAlign.Center) style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            else if (a.TextHAlign == HAlign.Right) style.Alignment = DataGridViewContentAlignment.MiddleRight;
            var font = a.MakeFont(style.Font ?? SystemFonts.DefaultFont);
            if (font != null) style.Font = font;
        }

        private static bool HasEditButton(UltraGridCell cell) =>
            cell.Style == ColumnStyle.EditButton || (cell.Style == ColumnStyle.Default && cell.Column.Style == ColumnStyle.EditButton);
        private static int EditButtonWidth(Rectangle bounds) => Math.Min(18, bounds.Height);

        // A cell whose appearance carries an image shows it at the cell's left; an edit-button cell
        // shows its button (with the override's button image) at the right.
        private void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || Grid.Rows[e.RowIndex].IsNewRow) return;
            var column = DisplayLayout.Bands[0].Columns.List.Find(c => c.GridColumn == Grid.Columns[e.ColumnIndex]);
            if (column == null) return;
            var cell = RowFor(Grid.Rows[e.RowIndex]).CellFor(column);
            var image = cell.Appearance.Image as Image ?? column.CellAppearance.Image as Image;
            bool button = HasEditButton(cell);
            if (image == null && !button) return;
            e.Paint(e.CellBounds, DataGridViewPaintParts.All);
            if (image != null)
            {
                int size = Math.Min(image.Height, e.CellBounds.Height - 2);
                e.Graphics.DrawImage(image, e.CellBounds.Left + 2, e.CellBounds.Top + (e.CellBounds.Height - size) / 2, size * image.Width / Math.Max(1, image.Height), size);
            }
            if (button)
            {
                int w = EditButtonWidth(e.CellBounds);
                var r = new Rectangle(e.CellBounds.Right - w - 1, e.CellBounds.Top + 1, w, e.CellBounds.Height - 3);
                ControlPaint.DrawButton(e.Graphics, r, ButtonState.Normal);
                if (DisplayLayout.Override.CellButtonAppearance.Image is Image icon)
                    e.Graphics.DrawImage(icon, r.Left + (r.Width - Math.Min(icon.Width, r.Width)) / 2, r.Top + (r.Height - Math.Min(icon.Height, r.Height)) / 2, Math.Min(icon.Width, r.Width), Math.Min(icon.Height, r.Height));
                else
                    TextRenderer.DrawText(e.Graphics, "...", Grid.Font, r, SystemColors.ControlText);
            }
            e.Handled = true;
        }

        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); Grid.Font = Font; }

        // The DataGridView inside the grid; mapped keys go to the grid's actions before the DataGridView sees them.
        internal class InnerGrid : DataGridView
        {
            private readonly UltraGrid owner;
            public InnerGrid(UltraGrid owner) { this.owner = owner; }
            private bool addingRow;

            // Mono's DataGridView adds the row again while it moves onto the row it adds: one row is added.
            // The row the user typed in is committed before the DataGridView adds the next one.
            protected override void OnUserAddedRow(DataGridViewRowEventArgs e)
            {
                if (addingRow || owner.holdingAdd || !owner.CommitAddedRow() || e.Row.DataGridView != this) return;
                addingRow = true;
                try { base.OnUserAddedRow(e); } finally { addingRow = false; }
            }

            protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
            {
                if (owner.ProcessMappedKey(keyData)) return true;
                return base.ProcessCmdKey(ref msg, keyData);
            }
        }
    }
}
