// Stands in for Infragistics NetAdvantage: the grid's layout (bands, columns, headers, override settings), applied to the inner DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridLayout
    {
        private readonly UltraGrid grid;
        private AutoFitStyle autoFitStyle;
        private Scrollbars scrollbars;
        private UIElementBorderStyle borderStyle;

        internal UltraGridLayout(UltraGrid grid)
        {
            this.grid = grid;
            Bands = new BandsCollection(this);
            Override = new UltraGridOverride(this);
            Appearance.Changed += (s, e) => Apply();
        }

        internal UltraGrid Grid => grid;
        public BandsCollection Bands { get; }
        public BandsCollection BandsSerializer => Bands;
        public UltraGridOverride Override { get; }
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public ValueListsCollection ValueLists { get; } = new ValueListsCollection();
        private Appearance appearance = new Appearance();
        public Appearance Appearance
        {
            get => appearance;
            set { appearance = value ?? new Appearance(); appearance.Changed += (s, e) => Apply(); Apply(); }
        }
        public UltraGridRow ActiveRow { get => grid?.ActiveRow; set { if (grid != null) grid.ActiveRow = value; } }
        /// <summary>
        /// These scroll, view and navigation settings are only stored; unlike Infragistics, setting
        /// them changes nothing in the grid.
        /// </summary>
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public TabNavigation TabNavigation { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public UIElementBorderStyle BorderStyle
        {
            get => borderStyle;
            // Every style but None becomes FixedSingle, so the raised, inset and other
            // Infragistics border styles all look alike.
            set { borderStyle = value; if (grid != null) grid.Grid.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public AutoFitStyle AutoFitStyle { get => autoFitStyle; set { autoFitStyle = value; grid?.ApplyColumnFit(); } }
        public Scrollbars Scrollbars
        {
            get => scrollbars;
            set
            {
                scrollbars = value;
                if (grid == null) return;
                switch (value)
                {
                    case Scrollbars.None: grid.Grid.ScrollBars = ScrollBars.None; break;
                    case Scrollbars.Horizontal: grid.Grid.ScrollBars = ScrollBars.Horizontal; break;
                    case Scrollbars.Vertical: grid.Grid.ScrollBars = ScrollBars.Vertical; break;
                    default: grid.Grid.ScrollBars = ScrollBars.Both; break;
                }
            }
        }

        internal void Apply()
        {
            if (grid == null) return;
            // Of the layout appearance, only BackColor reaches the grid, and only when it is set.
            if (!appearance.BackColor.IsEmpty) grid.Grid.BackgroundColor = appearance.BackColor;
            grid.Grid.Invalidate();
        }
    }

    /// <summary>
    /// The group-by box is never drawn; its settings are only stored, unlike Infragistics, which
    /// shows it when Hidden is false.
    /// </summary>
    public class GroupByBox
    {
        public bool Hidden { get; set; } = true;
        public string Prompt { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
    }

    public class UltraGridOverride
    {
        private readonly UltraGridLayout layout;
        private AllowAddNew allowAddNew;
        private DefaultableBoolean allowUpdate, allowDelete, rowSelectors, cellMultiLine;
        private CellClickAction cellClickAction;
        private HeaderClickAction headerClickAction;

        public UltraGridOverride() { }
        internal UltraGridOverride(UltraGridLayout layout) { this.layout = layout; }
        private UltraGrid Grid => layout?.Grid;

        public AllowAddNew AllowAddNew { get => allowAddNew; set { allowAddNew = value; Grid?.ApplyOverride(); } }
        public DefaultableBoolean AllowUpdate { get => allowUpdate; set { allowUpdate = value; Grid?.ApplyOverride(); } }
        public DefaultableBoolean AllowDelete { get => allowDelete; set { allowDelete = value; Grid?.ApplyOverride(); } }
        public DefaultableBoolean RowSelectors { get => rowSelectors; set { rowSelectors = value; Grid?.ApplyOverride(); } }
        public DefaultableBoolean CellMultiLine { get => cellMultiLine; set { cellMultiLine = value; Grid?.ApplyOverride(); } }
        public CellClickAction CellClickAction { get => cellClickAction; set { cellClickAction = value; Grid?.ApplyOverride(); } }
        public HeaderClickAction HeaderClickAction { get => headerClickAction; set { headerClickAction = value; Grid?.ApplySortModes(); } }
        /// <summary>
        /// From here down the settings are only stored; the Infragistics grid would change
        /// grouping, sizing, borders, selection and colors with them.
        /// </summary>
        public DefaultableBoolean AllowGroupBy { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowColSizing AllowColSizing { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public AllowGroupMoving AllowGroupMoving { get; set; }
        public AllowGroupSwapping AllowGroupSwapping { get; set; }
        public int CellPadding { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRowSelector { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public HeaderStyle RowSelectorStyle { get; set; }
        public RowSelectorNumberStyle RowSelectorNumberStyle { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public RowSizing RowSizing { get; set; }
        public RowSizingArea RowSizingArea { get; set; }
        public ColumnSizingArea ColumnSizingArea { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public SortComparisonType SortComparisonType { get; set; }
        public GroupByRowInitialExpansionState GroupByRowInitialExpansionState { get; set; }
        public string NullText { get; set; }
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance SelectedRowAppearance { get; set; } = new Appearance();
        public Appearance SelectedCellAppearance { get; set; } = new Appearance();
        public Appearance RowSelectorAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellButtonAppearance { get; set; } = new Appearance();
    }

    public class BandsCollection : IEnumerable
    {
        private readonly List<UltraGridBand> bands = new List<UltraGridBand>();
        private readonly UltraGridLayout layout;

        internal BandsCollection(UltraGridLayout layout)
        {
            this.layout = layout;
            bands.Add(new UltraGridBand(layout, "", -1));
        }

        public int Count => bands.Count;
        public UltraGridBand this[int index]
        {
            get
            {
                // Band 0 always exists; deeper bands appear when the data has child relations.
                while (index >= bands.Count) bands.Add(new UltraGridBand(layout, "", bands.Count - 1));
                return bands[index];
            }
        }
        public UltraGridBand this[string key] => bands.Find(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase));

        // A band that a designer built: its settings are taken over by the band with the same index.
        public void Add(UltraGridBand band)
        {
            int index = Math.Max(0, band.ParentIndex + 1);
            this[index].TakeSettings(band);
        }

        internal void Trim(int count) { if (bands.Count > count) bands.RemoveRange(count, bands.Count - count); }
        public IEnumerator GetEnumerator() => bands.GetEnumerator();
    }

    public class UltraGridBand
    {
        private readonly UltraGridLayout layout;
        private bool colHeadersVisible = true;

        public UltraGridBand(string key, int parentIndex) : this(null, key, parentIndex) { }
        internal UltraGridBand(UltraGridLayout layout, string key, int parentIndex)
        {
            this.layout = layout;
            Key = key;
            ParentIndex = parentIndex;
            columns = new ColumnsCollection(this);
            Override = new UltraGridOverride(layout);
            SortedColumns = new SortedColumnsCollection(this);
        }

        internal UltraGridLayout Layout => layout;
        internal UltraGrid Grid => layout?.Grid;
        internal int ParentIndex { get; }
        /// <summary>
        /// Only band 0 of a grid counts as shown, so the columns and settings of deeper bands never
        /// reach the screen, while Infragistics draws child bands under their parent rows.
        /// </summary>
        internal bool IsShown => Grid != null && Index == 0;
        public string Key { get; set; }
        public int Index => layout == null ? 0 : Math.Max(0, ParentIndex + 1);
        private readonly ColumnsCollection columns;
        public ColumnsCollection Columns { get { if (IsShown) Grid.EnsureColumns(); return columns; } }
        public UltraGridOverride Override { get; }
        public SortedColumnsCollection SortedColumns { get; }
        public int ColHeaderLines { get; set; } = 1;
        public bool HeaderVisible { get; set; }
        public bool Hidden { get; set; }
        public bool ColHeadersVisible
        {
            get => colHeadersVisible;
            set { colHeadersVisible = value; if (IsShown) Grid.Grid.ColumnHeadersVisible = value; }
        }

        internal void TakeSettings(UltraGridBand other)
        {
            Key = other.Key;
            foreach (UltraGridColumn c in other.Columns)
                Columns.Adopt(c);
            // Only these six override settings come over from the designer band; its appearances
            // and other overrides are dropped.
            Override.AllowAddNew = other.Override.AllowAddNew;
            Override.AllowDelete = other.Override.AllowDelete;
            Override.AllowUpdate = other.Override.AllowUpdate;
            Override.CellClickAction = other.Override.CellClickAction;
            Override.HeaderClickAction = other.Override.HeaderClickAction;
            Override.RowSelectors = other.Override.RowSelectors;
        }
    }

    public class SortedColumnsCollection : IEnumerable
    {
        private readonly UltraGridBand band;
        private readonly List<UltraGridColumn> columns = new List<UltraGridColumn>();
        internal SortedColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count => columns.Count;
        public UltraGridColumn this[int index] => columns[index];
        public int Add(string key, bool descending) => Add(band.Columns[key], descending);
        public int Add(UltraGridColumn column, bool descending)
        {
            columns.Remove(column);
            columns.Add(column);
            column.SortIndicator = descending ? SortIndicator.Descending : SortIndicator.Ascending;
            return columns.Count - 1;
        }
        // Group-by rows are not drawn over DataGridView: a group-by column sorts like any other.
        public int Add(UltraGridColumn column, bool descending, bool groupBy) => Add(column, descending);
        public void Clear() => columns.Clear();
        public IEnumerator GetEnumerator() => columns.GetEnumerator();
    }

    public class ColumnsCollection : IEnumerable
    {
        private readonly UltraGridBand band;
        private readonly List<UltraGridColumn> columns = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }

        public int Count => columns.Count;
        public UltraGridColumn this[int index] => columns[index];
        public UltraGridColumn this[string key]
        {
            get
            {
                var c = Find(key);
                if (c == null) throw new ArgumentException("Key not found: " + key, nameof(key));
                return c;
            }
        }
        public UltraGridColumn this[UltraGridColumn column] => column;
        public bool Exists(string key) => Find(key) != null;

        // An unbound column; on the shown band it gets a DataGridView column of its own.
        public UltraGridColumn Add(string key) => Add(key, key);
        public UltraGridColumn Add(string key, string caption)
        {
            var column = new UltraGridColumn(key) { Band = band };
            column.Header.Caption = caption;
            columns.Add(column);
            if (band.IsShown) band.Grid.AttachUnbound(column);
            return column;
        }
        public void Remove(string key) { var c = Find(key); if (c != null) Remove(c); }
        public void Remove(int index) => Remove(columns[index]);
        public void Remove(UltraGridColumn column)
        {
            columns.Remove(column);
            if (column.GridColumn != null && column.GridColumn.DataGridView != null && string.IsNullOrEmpty(column.GridColumn.DataPropertyName))
                column.GridColumn.DataGridView.Columns.Remove(column.GridColumn);
            column.GridColumn = null;
        }
        public IEnumerator GetEnumerator() => columns.GetEnumerator();

        internal UltraGridColumn Find(string key) => columns.Find(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        internal void Adopt(UltraGridColumn column)
        {
            column.Band = band;
            var old = Find(column.Key);
            if (old != null) columns[columns.IndexOf(old)] = column; else columns.Add(column);
        }
        internal List<UltraGridColumn> List => columns;
    }

    public class ColumnHeader
    {
        private readonly UltraGridColumn column;
        private string caption;
        private int visiblePosition = -1;
        internal ColumnHeader(UltraGridColumn column)
        {
            this.column = column;
            Appearance.Changed += (s, e) => column.ApplyHeaderStyle();
        }
        public UltraGridColumn Column => column;
        public string Caption { get => caption ?? column.Key; set { caption = value; column.Apply(); } }
        public int VisiblePosition { get => visiblePosition < 0 ? column.Index : visiblePosition; set { visiblePosition = value; column.Apply(); } }
        internal int SetPosition => visiblePosition;
        /// <summary>
        /// Stored only: unlike Infragistics, a fixed header does not keep its column in place while
        /// scrolling.
        /// </summary>
        public bool Fixed { get; set; }
        public Appearance Appearance { get; } = new Appearance();
    }

    public class UltraGridColumn
    {
        private bool hidden;
        private int width;
        private Activation cellActivation;
        private SortIndicator sortIndicator;
        private int maxLength;
        private ColumnStyle style;
        private ValueList valueList;
        private string format, nullText;

        public UltraGridColumn(string key)
        {
            Key = key;
            Header = new ColumnHeader(this);
            CellAppearance.Changed += (s, e) => GridColumn?.DataGridView?.InvalidateColumn(GridColumn.Index);
        }

        internal DataGridViewColumn GridColumn { get; set; }
        internal bool IsBound => GridColumn != null && !string.IsNullOrEmpty(GridColumn.DataPropertyName);
        internal UltraGrid Grid => Band?.IsShown == true ? Band.Grid : null;

        public string Key { get; set; }
        public UltraGridBand Band { get; internal set; }
        public int Index => Band == null ? -1 : Band.Columns.List.IndexOf(this);
        public ColumnHeader Header { get; }
        private Appearance cellAppearance = new Appearance();
        public Appearance CellAppearance
        {
            get => cellAppearance;
            set
            {
                cellAppearance = value ?? new Appearance();
                cellAppearance.Changed += (s, e) => GridColumn?.DataGridView?.InvalidateColumn(GridColumn.Index);
                GridColumn?.DataGridView?.InvalidateColumn(GridColumn.Index);
            }
        }
        public Type DataType => GridColumn?.ValueType ?? typeof(string);
        public bool Hidden { get => hidden; set { hidden = value; Apply(); Grid?.ApplyColumnFit(); } }
        public int Width { get => GridColumn?.Width ?? width; set { width = value; Apply(); } }
        public Activation CellActivation { get => cellActivation; set { cellActivation = value; Apply(); } }
        public SortIndicator SortIndicator { get => sortIndicator; set { sortIndicator = value; Grid?.ApplySort(this); } }
        public int MaxLength { get => maxLength; set { maxLength = value; Apply(); } }
        public ColumnStyle Style { get => style; set { style = value; Grid?.ReplaceColumnKind(this); } }
        public ValueList ValueList { get => valueList; set { valueList = value; Grid?.ReplaceColumnKind(this); } }
        public string Format { get => format; set { format = value; Apply(); } }
        public string NullText { get => nullText; set { nullText = value; Apply(); } }
        /// <summary>
        /// These settings are only stored; MaxValue, for one, is not checked on edit as
        /// Infragistics checks it.
        /// </summary>
        public DefaultableBoolean CellMultiLine { get; set; }
        public bool IsVisibleInLayout => !hidden;
        public bool TabStop { get; set; } = true;
        public bool LockedWidth { get; set; }
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public object MaxValue { get; set; }
        public object Tag { get; set; }
        public override string ToString() => Key;

        // Copies the stored settings onto the DataGridView column.
        internal void Apply()
        {
            var c = GridColumn;
            if (c == null) return;
            c.HeaderText = Header.Caption;
            c.Visible = !hidden;
            if (width > 0) c.Width = width;
            // ActivateOnly, NoEdit and Disabled all just make the column read-only here; Disabled
            // also grays the text, but unlike Infragistics its cells can still be activated.
            c.ReadOnly = cellActivation != Activation.AllowEdit;
            if (cellActivation == Activation.Disabled) c.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.GrayText;
            if (c is DataGridViewTextBoxColumn tb && maxLength > 0) tb.MaxInputLength = maxLength;
            if (format != null) c.DefaultCellStyle.Format = format;
            if (nullText != null) c.DefaultCellStyle.NullValue = nullText;
            int pos = Header.SetPosition;
            if (c.DataGridView != null && pos >= 0 && pos < c.DataGridView.Columns.Count) c.DisplayIndex = pos;
            ApplyHeaderStyle();
        }

        internal void ApplyHeaderStyle()
        {
            var c = GridColumn;
            if (c?.DataGridView == null) return;
            var font = Header.Appearance.MakeFont(c.DataGridView.ColumnHeadersDefaultCellStyle.Font ?? c.DataGridView.Font);
            if (font != null) c.HeaderCell.Style.Font = font;
        }
    }
}
