// Stand-in for SpreadsheetGear's WorkbookView control (SpreadsheetGear.Windows.Forms): a DataGridView over the NPOI sheet with one tab per worksheet.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using NPOI.SS.Util;

namespace SpreadsheetGear.Windows.Forms
{
    public class RangeSelectionChangedEventArgs : EventArgs
    {
        public RangeSelectionChangedEventArgs(IRange rangeSelection) { RangeSelection = rangeSelection; }
        public IRange RangeSelection { get; private set; }
    }

    public class ActiveTabChangedEventArgs : EventArgs
    {
    }

    public class CellBeginEditEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }

    public delegate void RangeSelectionChangedEventHandler(object sender, RangeSelectionChangedEventArgs e);
    public delegate void ActiveTabChangedEventHandler(object sender, ActiveTabChangedEventArgs e);
    public delegate void CellBeginEditEventHandler(object sender, CellBeginEditEventArgs e);

    /// <summary>The view's state of the shown worksheet.</summary>
    public class WorksheetWindowInfo
    {
        private readonly WorkbookView _view;
        internal WorksheetWindowInfo(WorkbookView view) { _view = view; }

        /// <summary>The selected cells.</summary>
        public IRange RangeSelection { get { return _view.Selection(); } }
    }

    /// <summary>
    /// Shows a workbook: the active worksheet in a grid with lettered columns and numbered rows, the sheets as
    /// tabs below. Edits typed into the grid are written to the workbook.
    /// </summary>
    public class WorkbookView : UserControl
    {
        private readonly DataGridView _grid = new DataGridView();
        private readonly TabControl _tabs = new TabControl();
        private readonly object _lock = new object();
        private IWorkbook _workbook;
        private bool _showing;

        public event RangeSelectionChangedEventHandler RangeSelectionChanged;
        public event ActiveTabChangedEventHandler ActiveTabChanged;
        public event CellBeginEditEventHandler CellBeginEdit;

        public WorkbookView()
        {
            _grid.Dock = DockStyle.Fill;
            _grid.VirtualMode = true;
            _grid.AllowUserToAddRows = false;
            _grid.AllowUserToDeleteRows = false;
            _grid.AllowUserToResizeRows = false;
            _grid.SelectionMode = DataGridViewSelectionMode.CellSelect;
            _grid.RowHeadersWidth = 50;
            _grid.BackgroundColor = SystemColors.Window;
            _grid.CellValueNeeded += (s, e) => e.Value = Cell(e.RowIndex, e.ColumnIndex).Text;
            _grid.CellValuePushed += (s, e) => Pushed(e.RowIndex, e.ColumnIndex, e.Value);
            _grid.CellFormatting += (s, e) =>
            {
                Color fill = ((Range)Cell(e.RowIndex, e.ColumnIndex)).FillColor;
                if (!fill.IsEmpty) e.CellStyle.BackColor = fill;
            };
            _grid.CellBeginEdit += (s, e) =>
            {
                CellBeginEditEventArgs args = new CellBeginEditEventArgs();
                if (CellBeginEdit != null) CellBeginEdit(this, args);
                e.Cancel = args.Cancel;
            };
            _grid.SelectionChanged += (s, e) =>
            {
                if (!_showing && RangeSelectionChanged != null) RangeSelectionChanged(this, new RangeSelectionChangedEventArgs(Selection()));
            };
            _grid.DoubleClick += (s, e) => OnDoubleClick(e);
            _grid.KeyDown += (s, e) => OnKeyDown(e);
            _tabs.Dock = DockStyle.Bottom;
            _tabs.Height = 24;
            _tabs.Alignment = TabAlignment.Bottom;
            _tabs.SelectedIndexChanged += (s, e) =>
            {
                if (_showing || _workbook == null || _tabs.SelectedIndex < 0) return;
                ShowSheet(_workbook.Worksheets[_tabs.SelectedIndex]);
                if (ActiveTabChanged != null) ActiveTabChanged(this, new ActiveTabChangedEventArgs());
            };
            Controls.Add(_grid);
            Controls.Add(_tabs);
            ContextMenuChanged += (s, e) => _grid.ContextMenu = ContextMenu;
            ContextMenuStripChanged += (s, e) => _grid.ContextMenuStrip = ContextMenuStrip;
        }

        /// <summary>Saved view settings; the grid keeps none.</summary>
        public string WorkbookSetState { get; set; }

        public IWorkbook ActiveWorkbook
        {
            get { return _workbook; }
            set
            {
                _workbook = value;
                _showing = true;
                _tabs.TabPages.Clear();
                if (value != null) foreach (IWorksheet sheet in value.Worksheets) _tabs.TabPages.Add(sheet.Name);
                _showing = false;
                if (value != null) ShowSheet(value.ActiveWorksheet);
            }
        }

        public IWorksheet ActiveWorksheet
        {
            get { return _workbook == null ? null : _workbook.ActiveWorksheet; }
            set { ShowSheet(value); }
        }

        public ISheet ActiveSheet { get { return ActiveWorksheet; } }

        /// <summary>The cell with the focus.</summary>
        public IRange ActiveCell
        {
            get
            {
                DataGridViewCell current = _grid.CurrentCell;
                return current == null ? Cell(0, 0) : Cell(current.RowIndex, current.ColumnIndex);
            }
        }

        public WorksheetWindowInfo ActiveWorksheetWindowInfo { get { return new WorksheetWindowInfo(this); } }

        /// <summary>Holds the workbook set against other threads until ReleaseLock.</summary>
        public void GetLock() { Monitor.Enter(_lock); }

        /// <summary>Ends the hold; the grid then shows what was written meanwhile.</summary>
        public void ReleaseLock()
        {
            // The grid's own cell reads and writes never take this lock, so the lock holds back
            // only other callers of GetLock. SpreadsheetGear's view waits for the workbook set
            // lock itself before it touches the workbook.
            Monitor.Exit(_lock);
            _grid.Invalidate();
        }

        private IRange Cell(int row, int column) { return ActiveWorksheet.Cells[row, column]; }

        private void Pushed(int row, int column, object value)
        {
            string text = Convert.ToString(value);
            double number;
            if (double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out number)) Cell(row, column).Value = number;
            else Cell(row, column).Formula = text;
        }

        private void ShowSheet(IWorksheet sheet)
        {
            if (_workbook == null || sheet == null) return;
            _workbook.ActiveWorksheet = sheet;
            IRange used = sheet.UsedRange;
            _showing = true;
            _grid.RowCount = 0;
            // The grid gets only the used range plus 5 columns (at least 26, A to Z) and plus 20
            // rows (at least 100). Cells beyond that cannot be reached here, unlike in
            // SpreadsheetGear's view, which scrolls over the whole sheet. For example, a used
            // range of A1:C10 gives 0+3+5=8, raised to 26 columns, and 0+10+20=30, raised to 100
            // rows.
            _grid.ColumnCount = Math.Max(used.Column + used.ColumnCount + 5, 26);
            for (int c = 0; c < _grid.ColumnCount; c++)
            {
                _grid.Columns[c].HeaderText = CellReference.ConvertNumToColString(c);
                _grid.Columns[c].SortMode = DataGridViewColumnSortMode.NotSortable;
                _grid.Columns[c].Width = 80;
            }
            _grid.RowCount = Math.Max(used.Row + used.RowCount + 20, 100);
            for (int r = 0; r < _grid.RowCount; r++) _grid.Rows[r].HeaderCell.Value = (r + 1).ToString(CultureInfo.InvariantCulture);
            if (_tabs.SelectedIndex != sheet.Index && sheet.Index < _tabs.TabCount) _tabs.SelectedIndex = sheet.Index;
            _showing = false;
            _grid.Invalidate();
        }

        /// <summary>The selected cells, as one block when they form one.</summary>
        internal IRange Selection()
        {
            List<int[]> cells = new List<int[]>();
            foreach (DataGridViewCell cell in _grid.SelectedCells) cells.Add(new[] { cell.RowIndex, cell.ColumnIndex });
            if (cells.Count == 0) return ActiveCell;
            cells.Sort((a, b) => a[0] != b[0] ? a[0].CompareTo(b[0]) : a[1].CompareTo(b[1]));
            int[] first = cells[0], last = cells[cells.Count - 1];
            int top = first[0], bottom = last[0], left = int.MaxValue, right = -1;
            foreach (int[] c in cells) { left = Math.Min(left, c[1]); right = Math.Max(right, c[1]); }
            Worksheet sheet = (Worksheet)ActiveWorksheet;
            if ((bottom - top + 1) * (right - left + 1) == cells.Count) return new Range(sheet, top, left, bottom, right);
            return new Range(sheet, cells);
        }
    }
}
