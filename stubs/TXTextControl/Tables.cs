// Stands in for TX Text Control's tables (TXTextControl.Table, TableCell): a grid of cells written into the text as tab-separated lines.
using System.Collections;
using System.Collections.Generic;
using System.Text;

namespace TXTextControl
{
    public class TableCollection
    {
        private readonly TextControl moText;
        private readonly Dictionary<int, Table> moTables = new Dictionary<int, Table>();

        internal TableCollection(TextControl oText)
        {
            moText = oText;
        }

        /// <summary>
        /// Inserts an empty table at the caret under the given id. Returns False, and inserts
        /// nothing, when the id is taken.
        /// </summary>
        public bool Add(int rows, int columns, int id)
        {
            if (moTables.ContainsKey(id) || rows < 1 || columns < 1) return false;
            var oTable = new Table(moText, moText.SelectionStart, rows, columns);
            moTables.Add(id, oTable);
            oTable.Render(0);
            return true;
        }

        public Table GetItem(int id)
        {
            Table oTable;
            return moTables.TryGetValue(id, out oTable) ? oTable : null;
        }
    }

    public class Table
    {
        private readonly TextControl moText;
        private readonly int miStart;
        private readonly List<TableCell> moCells = new List<TableCell>();
        private readonly List<TableColumn> moColumns = new List<TableColumn>();
        private int miLength;

        internal Table(TextControl oText, int iStart, int iRows, int iColumns)
        {
            moText = oText;
            miStart = iStart;
            for (int c = 1; c <= iColumns; c++) moColumns.Add(new TableColumn(this));
            for (int r = 1; r <= iRows; r++)
                for (int c = 1; c <= iColumns; c++) moCells.Add(new TableCell(this, c));
        }

        public TableColumnCollection Columns
        {
            get { return new TableColumnCollection(moColumns); }
        }

        /// <summary>The cells row by row.</summary>
        public IEnumerable<TableCell> Cells
        {
            get { return moCells; }
        }

        /// <summary>Writes the table's lines in place of what it showed before, with a tab stop after each column.</summary>
        internal void Render(int iOldLength)
        {
            var oLines = new StringBuilder();
            int iColumns = moColumns.Count;
            for (int i = 0; i < moCells.Count; i++)
            {
                oLines.Append(moCells[i].Text);
                oLines.Append((i + 1) % iColumns == 0 ? "\n" : "\t");
            }
            moText.Select(miStart, iOldLength);
            moText.SelectedText = oLines.ToString();
            miLength = oLines.Length;
            var oTabs = new List<int>();
            int iTab = 0;
            foreach (TableColumn oColumn in moColumns)
            {
                iTab += oColumn.Width / 15;
                oTabs.Add(iTab);
            }
            moText.Select(miStart, miLength);
            moText.SelectionTabs = oTabs.ToArray();
            moText.Select(miStart + miLength, 0);
        }

        internal void Refresh()
        {
            Render(miLength);
        }
    }

    public class TableColumnCollection
    {
        private readonly List<TableColumn> moColumns;

        internal TableColumnCollection(List<TableColumn> oColumns)
        {
            moColumns = oColumns;
        }

        /// <summary>The column by its number, counted from 1.</summary>
        public TableColumn GetItem(int column)
        {
            return moColumns[column - 1];
        }
    }

    public class TableColumn
    {
        private readonly Table moTable;
        private int miWidth = 2000;

        internal TableColumn(Table oTable)
        {
            moTable = oTable;
        }

        /// <summary>The column width in twips.</summary>
        public int Width
        {
            get { return miWidth; }
            set { miWidth = value; moTable.Refresh(); }
        }
    }

    public class TableCell
    {
        private readonly Table moTable;
        private string msText = "";

        internal TableCell(Table oTable, int iColumn)
        {
            moTable = oTable;
            Position = iColumn;
            CellFormat = new TableCellFormat();
        }

        /// <summary>The cell's column, counted from 1.</summary>
        public int Position { get; private set; }

        public TableCellFormat CellFormat { get; private set; }

        public string Text
        {
            get { return msText; }
            set { msText = (value ?? "").Replace("\t", " ").Replace("\n", " "); moTable.Refresh(); }
        }
    }

    public class TableCellFormat
    {
        /// <summary>Space between the cell's text and its right edge, in twips.</summary>
        public int RightTextDistance { get; set; }
    }
}
