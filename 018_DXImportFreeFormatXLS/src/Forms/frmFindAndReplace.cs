/*
 * Builds a grid dialog that rewrites Time, Indicator, Unit, Subgroup, Area and Source entries in
 * the "DI LINK" sheet of one or all source workbooks. On load it creates six fixed grid rows, one
 * per element, and fills a dropdown list for each element from the tables of the DILink data set.
 * The user picks a Find value from the dropdown, and gets the replacement from a linking form
 * opened by the row's button; that form reports back through an event, which stores the new key
 * and value in RowsInfo. On OK, each ticked row is applied to the chosen workbooks and scope, each
 * sheet is written back and saved, and SaveDILinkSheet is raised. The DILink data set must be
 * assigned before the form loads; the other properties are read only when buttons or OK are used.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using MappingType = DX_Import_Free_Format_XLS.BussinessLogic.MappingType;
using GaltaRio.UC.DI_UCExcel;
using DX_Import_Free_Format_XLS.Common;
namespace DX_Import_Free_Format_XLS.Forms
{
    public partial class frmFindAndReplace : Form
    {
        /// <summary>
        /// Holds the selected cell references already quoted for a DataTable "in (...)" filter, as
        /// built by the setter below.
        /// </summary>
        string _SelectedCells;
        /// <summary>
        /// Turns a comma-separated list into a quoted list: "A1,B2" becomes "'A1','B2'", which
        /// ProcessForSelectedCells places inside "in (...)". Null or empty input is stored
        /// unchanged.
        /// </summary>
        public string SelectedCells
        {
            get { return _SelectedCells; }
            set
            {
                _SelectedCells = value;
                if (!string.IsNullOrEmpty(_SelectedCells))
                {
                    _SelectedCells = _SelectedCells.Replace(",", "','");
                    _SelectedCells = "'" + _SelectedCells + "'";
                }
            }
        }
        /// <summary>
        /// One dropdown list per element row. The grid's Find column has a single ValueList, so
        /// ultraGrid1_BeforeCellActivate swaps in the entry for the row being activated.
        /// </summary>
        Dictionary<FindAndReplaceRows, Infragistics.Win.ValueList> ElementsValueList = new Dictionary<FindAndReplaceRows, Infragistics.Win.ValueList>();
        /// <summary>
        /// Per element row, the replacement key and value chosen in a linking form, plus the DI
        /// LINK column names that DoProcessing writes them into.
        /// </summary>
        Dictionary<FindAndReplaceRows, FindNReplaceRowInfo> RowsInfo = new Dictionary<FindAndReplaceRows, FindNReplaceRowInfo>();
        /// <summary>
        /// Loaded when the form is constructed; every localized caption and tooltip in this form is
        /// looked up in it.
        /// </summary>
        System.Xml.XmlDocument XmlLanguageFile = Utility.GetLanguageFile();
        /// <summary>
        /// Linking forms created in SetEventHandlers and reused for every button click until the
        /// form is loaded again.
        /// </summary>
        frmIUS IUSForm;
        frmTimePeriod TimeForm;
        frmArea AreaForm;
        Source SourceForm;
        frmLinkingStep LinkingStepForm;
        #region "Public"
        /// <summary>
        /// Raised after DoFindAndReplace has saved the workbooks, and only when the OK path passes
        /// validation.
        /// </summary>
        public event FindAndReplaceDelegate SaveDILinkSheet;
        #endregion
        #region "Private Members"
        /// <summary>
        /// Must contain tables "Time", "Indicator", "Unit", "Subgroup", "Area", "Source" and
        /// "DILink"; these are read when the form loads and whenever a Unit or Subgroup cell is
        /// activated.
        /// </summary>
        DataSet _DILinkDataSet;
        string _CurrentExcelFileNameWPath;
        /// <summary>
        /// Row part of the current cell reference; ProcessForCurrentRow matches DI LINK cell
        /// references that end with it.
        /// </summary>
        string _CurrentRowAddress;
        /// <summary>
        /// Column part of the current cell reference; ProcessForCurrentColumns matches DI LINK cell
        /// references that start with it.
        /// </summary>
        string _CurrentColumnAddress;
        TimePeriodsFormatCollection _TimeperiodCollection;
        List<string> _SourceCollection;
        #endregion
        #region "Public Properties"
        /// <summary>
        /// Write-only, like the other properties below; the form only consumes these values and
        /// never hands them back.
        /// </summary>
        public DataSet DILinkDataSet
        {
            set
            {
                _DILinkDataSet = value;
            }
        }
        public string CurrentExcelFileNameWPath
        {
            set
            {
                _CurrentExcelFileNameWPath = value;
            }
        }
        public string CurrentRowAddress
        {
            set
            {
                _CurrentRowAddress = value;
            }
        }
        public string CurrentColumnAddress
        {
            set
            {
                _CurrentColumnAddress = value;
            }
        }
        public TimePeriodsFormatCollection TimeperiodCollection
        {
            set
            {
                _TimeperiodCollection = value;
            }
        }
        public List<string> SourceCollection
        {
            set
            {
                _SourceCollection = value;
            }
        }
        #endregion
        #region "Public Methods"
        public frmFindAndReplace()
        {
            InitializeComponent();
        }
        #endregion
        #region "Event Handler"
        /// <summary>
        /// The order matters: RowsInfo must exist before a linking form can report back, value
        /// lists must exist before any cell is activated, and the grid must be bound before
        /// SetUltraGridLayout looks up its columns by key.
        /// </summary>
        private void frmFindAndReplace_Load(object sender, EventArgs e)
        {
            AddRowsInfo();
            SetEventHandlers();
            CreateValueLists();
            ultraGrid1.DataSource = GetDataTable();
            SetUltraGridLayout();
            ApplyUserPrefrences();
        }
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Sets the localized window title and button tooltips; a new ToolTip is created on each
        /// call.
        /// </summary>
        private void ApplyUserPrefrences()
        {
            ToolTip toolTip1 = new ToolTip();
            this.Text=Utility.GetLngStringValue(XmlLanguageFile,"FIND_AND_REPLACE");
            toolTip1.SetToolTip(this.btnOk, Utility.GetLngStringValue(XmlLanguageFile, "OK"));
            toolTip1.SetToolTip(this.btnCancel, Utility.GetLngStringValue(XmlLanguageFile, "CANCEL"));
        }
        /// <summary>
        /// Adds one item per row with the text of the given column, in table order; duplicate texts
        /// become duplicate items, and an empty table gives an empty list.
        /// </summary>
        private Infragistics.Win.ValueList CreateValueList(DataTable dataTable,string textColumn)
        {
            Infragistics.Win.ValueList valueList = new Infragistics.Win.ValueList();
            foreach (DataRow dr in dataTable.Rows)
            {
                valueList.ValueListItems.Add(dr[textColumn].ToString());
            }
            return valueList;
        }
        /// <summary>
        /// Throws if any of the six tables is missing from the data set, so DILinkDataSet has to be
        /// set before the form loads.
        /// </summary>
        private void CreateValueLists()
        {
            this.ElementsValueList.Add(FindAndReplaceRows.Time, CreateValueList(_DILinkDataSet.Tables["Time"], "Time"));
            this.ElementsValueList.Add(FindAndReplaceRows.Indicator, CreateValueList(_DILinkDataSet.Tables["Indicator"], "Indicator Name"));
            this.ElementsValueList.Add(FindAndReplaceRows.Unit, CreateValueList(_DILinkDataSet.Tables["Unit"],"Unit"));
            this.ElementsValueList.Add(FindAndReplaceRows.SubgroupVal, CreateValueList(_DILinkDataSet.Tables["Subgroup"],"Subgroup"));
            this.ElementsValueList.Add(FindAndReplaceRows.Area, CreateValueList(_DILinkDataSet.Tables["Area"],"Area Name"));
            this.ElementsValueList.Add(FindAndReplaceRows.Source, CreateValueList(_DILinkDataSet.Tables["Source"],"Source"));
        }
        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted filter literal: "Men's" becomes
        /// "Men''s". Null is passed back as null.
        /// </summary>
        private static string EscapeFilterValue(string value)
        {
            return value == null ? value : value.Replace("'", "''");
        }
        /// <summary>
        /// Rebuilds the Unit dropdown from the distinct Unit/Unit GID pairs of DILink rows for the
        /// given indicator; with no indicator the filter is cleared and every unit in DILink is
        /// offered. The filter is reset first because it stays on the shared DefaultView between
        /// calls.
        /// </summary>
        private void UpdateUnitValueLists(string indicatorName)
        {
            DataTable valuelistTable = new DataTable("Unit");
            _DILinkDataSet.Tables["DILink"].DefaultView.RowFilter = "";
            if (!string.IsNullOrEmpty(indicatorName))
            {
                _DILinkDataSet.Tables["DILink"].DefaultView.RowFilter = "[Indicator Name]='" + EscapeFilterValue(indicatorName) + "'";
            }
            valuelistTable = _DILinkDataSet.Tables["DILink"].DefaultView.ToTable(true, "Unit", "Unit GID");
            ElementsValueList.Remove(FindAndReplaceRows.Unit);
            ElementsValueList[FindAndReplaceRows.Unit] = CreateValueList(valuelistTable, "Unit");
        }
        /// <summary>
        /// Same as UpdateUnitValueLists but for subgroups; the indicator-and-unit filter applies
        /// only when both names are given, otherwise all distinct subgroups in DILink are listed.
        /// </summary>
        private void UpdateSubgroupValueLists(string indicatorName,string unitName)
        {
            DataTable valuelistTable = new DataTable("Subgroup");
            _DILinkDataSet.Tables["DILink"].DefaultView.RowFilter = "";
            if (!string.IsNullOrEmpty(indicatorName) & !string.IsNullOrEmpty(unitName))
            {
                _DILinkDataSet.Tables["DILink"].DefaultView.RowFilter = "[Indicator Name]='" + EscapeFilterValue(indicatorName) + "' and [Unit] ='" + EscapeFilterValue(unitName) + "'";
            }
            valuelistTable = _DILinkDataSet.Tables["DILink"].DefaultView.ToTable(true, "Subgroup", "Subgroup GID");
            ElementsValueList.Remove(FindAndReplaceRows.SubgroupVal);
            ElementsValueList[FindAndReplaceRows.SubgroupVal] = CreateValueList(valuelistTable, "Subgroup");
        }
        /// <summary>
        /// Wires each linking form's selection event to the matching Selected* handler, and every
        /// form's close event to LinkingForm_FormCloseEvent so this form shows again.
        /// </summary>
        private void SetEventHandlers()
        {
            TimeForm = new frmTimePeriod();
            TimeForm.SelectedTimePeriod += new TimePeriodDelegate(SelectedTimePeriod);
            TimeForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

            AreaForm = new frmArea();
            AreaForm.SelectedArea += new AreaDelegate(SelectedArea);
            AreaForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

            IUSForm = new frmIUS();
            IUSForm.SelectedIUS += new IUSDelegate(SelectedIUS);
            IUSForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);

            SourceForm = new Source();
            SourceForm.SelectedSource += new SourceDelegate(SelectedSource);
            SourceForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);
        }
        /// <summary>
        /// Re-shows this form, which the Show* methods hid while a linking form was open.
        /// </summary>
        void LinkingForm_FormCloseEvent()
        {
            this.Visible = true;
        }
        /// <summary>
        /// Marks the Time row as a plain value before opening the form and passes the period
        /// currently stored for the row, so the form starts from the last choice.
        /// </summary>
        private void ShowTimeForm()
        {
            RowsInfo[FindAndReplaceRows.Time].Type = MappingType.Value;
            TimeForm.TimePeriodCollection = _TimeperiodCollection;
            TimeForm.TimePeriodType = MappingType.Value;
            TimeForm.TimePeriod = RowsInfo[FindAndReplaceRows.Time].Value;
            TimeForm.Show();
            this.Hide();
        }
        /// <summary>
        /// Passes the stored area ID of the Area row; empty until an area has been chosen.
        /// </summary>
        private void ShowAreaForm()
        {
            AreaForm.AreaID = RowsInfo[FindAndReplaceRows.Area].Key;
            AreaForm.Show();
            this.Hide();
        }
        /// <summary>
        /// Passes the three stored GIDs of the Indicator, Unit and Subgroup rows; one form serves
        /// all three rows.
        /// </summary>
        private void ShowIUSForm()
        {
            IUSForm.IndicatorGID = RowsInfo[FindAndReplaceRows.Indicator].Key;
            IUSForm.UnitGID = RowsInfo[FindAndReplaceRows.Unit].Key;
            IUSForm.SubgroupGID = RowsInfo[FindAndReplaceRows.SubgroupVal].Key;
            IUSForm.Show();
            this.Hide();
        }
        /// <summary>
        /// Clears publisher, title and year first, then, if a source has been stored, splits it at
        /// underscores: "P_T_2010" gives Publisher "P", Title "T", Year "2010". The split takes the
        /// first two underscores, so anything after the second one stays in Year.
        /// </summary>
        private void ShowSourceForm()
        {
            string source = string.Empty;
            SourceForm.SourceCollection = _SourceCollection;
            SourceForm.Publisher = string.Empty;
            SourceForm.Title = string.Empty;
            SourceForm.Year = string.Empty;
            SourceForm.SourceType = MappingType.Value;
            source = RowsInfo[FindAndReplaceRows.Source].Value;
            if (!string.IsNullOrEmpty(source))
            {
                SourceForm.Publisher = source.Substring(0, source.IndexOf("_"));
                source = source.Substring(source.IndexOf("_") + 1);

                SourceForm.Title = source.Substring(0, source.IndexOf("_"));
                SourceForm.Year = source.Substring(source.IndexOf("_") + 1);
                SourceForm.CellReference = string.Empty;
            }
            else
            {
                SourceForm.CellReference = string.Empty;
                SourceForm.Publisher = string.Empty;
                SourceForm.Title = string.Empty;
                SourceForm.Year = string.Empty;
            }
            SourceForm.Show();
            this.Hide();
        }
        /// <summary>
        /// Stores the chosen area ID and name for the Area row and shows the name in the row's cell
        /// at index 3; DoProcessing later writes the stored pair, not the cell text.
        /// </summary>
        private void SelectedArea(string areaID, string areaName)
        {
            RowsInfo[FindAndReplaceRows.Area].Key = areaID;
            RowsInfo[FindAndReplaceRows.Area].Value = areaName;
            ultraGrid1.Rows[(int)FindAndReplaceRows.Area].Cells[3].Value = areaName;
        }
        /// <summary>
        /// A time period has no separate ID, so the same text is stored as both key and value, with
        /// the type the form reported.
        /// </summary>
        private void SelectedTimePeriod(string timeperiod, MappingType timeperiodType)
        {
            RowsInfo[FindAndReplaceRows.Time].Key = timeperiod;
            RowsInfo[FindAndReplaceRows.Time].Value = timeperiod;
            RowsInfo[FindAndReplaceRows.Time].Type = timeperiodType;
            ultraGrid1.Rows[(int)FindAndReplaceRows.Time].Cells[3].Value = timeperiod;
        }
        /// <summary>
        /// Indicator, unit and subgroup are always chosen together, so all three rows get their GID
        /// as key and their name as value in one call.
        /// </summary>
        private void SelectedIUS(string indicator, string unit, string subgroup, string indicator_GID, string unit_GID, string subgroup_GID)
        {
            RowsInfo[FindAndReplaceRows.Indicator].Key = indicator_GID;
            RowsInfo[FindAndReplaceRows.Indicator].Value = indicator;

            RowsInfo[FindAndReplaceRows.Unit].Key = unit_GID;
            RowsInfo[FindAndReplaceRows.Unit].Value = unit;

            RowsInfo[FindAndReplaceRows.SubgroupVal].Key = subgroup_GID;
            RowsInfo[FindAndReplaceRows.SubgroupVal].Value = subgroup;

            ultraGrid1.Rows[(int)FindAndReplaceRows.Indicator].Cells[3].Value = indicator;
            ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[3].Value = unit;
            ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[3].Value = subgroup;
        }
        /// <summary>
        /// Like time, a source is stored as both key and value; the reported source type is not
        /// used here.
        /// </summary>
        private void SelectedSource(string source, MappingType sourceType)
        {
            RowsInfo[FindAndReplaceRows.Source].Key = source;
            RowsInfo[FindAndReplaceRows.Source].Value = source;

            ultraGrid1.Rows[(int)FindAndReplaceRows.Source].Cells[3].Value = source;
        }
        #endregion
        #region "UltraGrid"
        #region "Private Methods"
        /// <summary>
        /// Builds ten columns: FR1 and FR6–FR10 are booleans defaulting to false, FR2–FR5 are text.
        /// Rows are added in the fixed order Time, Indicator, Unit, Subgroup, Area, Source, and
        /// every cast of a row index to FindAndReplaceRows in this form relies on that order.
        /// </summary>
        private DataTable GetDataTable()
        {
            DataTable dTable = new DataTable();
            DataColumnCollection dTableColumns = dTable.Columns;
            dTableColumns.Add(CreateBooleanColumn("FR1"));
            dTableColumns.Add(CreateTextColumn("FR2"));
            dTableColumns.Add(CreateTextColumn("FR3"));
            dTableColumns.Add(CreateTextColumn("FR4"));
            dTableColumns.Add(CreateTextColumn("FR5"));
            dTableColumns.Add(CreateBooleanColumn("FR6"));
            dTableColumns.Add(CreateBooleanColumn("FR7"));
            dTableColumns.Add(CreateBooleanColumn("FR8"));
            dTableColumns.Add(CreateBooleanColumn("FR9"));
            dTableColumns.Add(CreateBooleanColumn("FR10"));

            dTable.Rows.Add(CreateRow("Time"));
            dTable.Rows.Add(CreateRow("Indicator"));
            dTable.Rows.Add(CreateRow("Unit"));
            dTable.Rows.Add(CreateRow("Subgroup"));
            dTable.Rows.Add(CreateRow("Area"));
            dTable.Rows.Add(CreateRow("Source"));
            return dTable;
        }
        /// <summary>
        /// The false default means new rows start unticked, and the (bool) casts on these cells
        /// elsewhere expect a boolean rather than DBNull.
        /// </summary>
        private DataColumn CreateBooleanColumn(string columnName)
        {
            DataColumn dColumn = new DataColumn(columnName, Type.GetType("System.Boolean"));
            dColumn.DefaultValue = false;
            return dColumn;
        }
        private DataColumn CreateTextColumn(string columnName)
        {
            return new DataColumn(columnName);
        }
        /// <summary>
        /// Row layout: include box unchecked, localized element label looked up with the
        /// upper-cased name ("Time" becomes "TIME"), two empty texts, the "..." caption for the
        /// button column, then five unchecked scope boxes. The array's order must match the columns
        /// of GetDataTable.
        /// </summary>
        private Object[] CreateRow(string RowName)
        {
            return new Object[] { false,Utility.GetLngStringValue(XmlLanguageFile,RowName.ToUpper()), "", "", "...", false, false, false, false, false };
        }
        private void SetUltraGridLayout()
        {
            SetColumnsLayout();
        }
        /// <summary>
        /// Column lookups here use FindNReplaceColumns keys, so those keys must name columns of the
        /// bound table. The element-name column is read-only, and the button column is fixed at 20
        /// pixels with its button shown on mouse enter.
        /// </summary>
        private void SetColumnsLayout()
        {
            this.ultraGrid1.DisplayLayout.GroupByBox.Hidden = true;
            this.ultraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None;
            this.ultraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;   
            this.ultraGrid1.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell;
            this.ultraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.ultraGrid1.DisplayLayout.Override.SelectedCellAppearance.ForeColor = Color.Black;
            this.ultraGrid1.DisplayLayout.Override.SelectedCellAppearance.BackColor = Color.WhiteSmoke;
            this.ultraGrid1.DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.WhiteSmoke;

            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.Column1].Header.Caption = string.Empty;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ElementName].Header.Caption = string.Empty;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ElementName].CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit;

            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.Find].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "FIND");
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.Replace].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "REPLACE");

            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ShowForms].Header.Caption = string.Empty;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ShowForms].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ShowForms].Width = 20;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ShowForms].LockedWidth = true;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.ShowForms].ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.OnMouseEnter;
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.AllFiles].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "ALL_FILES");
            // With a single source file, "all files" would only repeat the current file, so that
            // column is disabled.
            if (Utility.SourceFiles.Count == 1)
            {
                ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.AllFiles].CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            }
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.AllCells].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "ALL_CELLS");
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.CurrentRow].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "CURRENT_ROW");
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.CurrentColumn].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "CURRENT_COL");

            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.SelectedCells].Header.Caption = Utility.GetLngStringValue(XmlLanguageFile, "SEL_CELLS");
            this.ultraGrid1.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
        }
        #endregion
        /// <summary>
        /// Runs on every cell edit. A non-empty edit ticks the row's include box; for any of the
        /// three IUS rows all three boxes are ticked together, since IsValidIUS requires them to
        /// match. It then checks that the Find values of indicator, unit and subgroup still form a
        /// combination in DILink, and fills a blank unit or subgroup with the first one found.
        /// </summary>
        private void ultraGrid1_CellChange(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
        {
            string findIndicator = string.Empty;
            string findUnit = string.Empty;
            string findSubgroup = string.Empty;
            bool verifyIUS =false;
            if (!string.IsNullOrEmpty(e.Cell.Text))
            {
                if (e.Cell.Row.Index == (int)FindAndReplaceRows.Indicator || e.Cell.Row.Index == (int)FindAndReplaceRows.Unit ||
                    e.Cell.Row.Index == (int)FindAndReplaceRows.SubgroupVal)
                {
                    SetIUSCheckboxes(true);
                }
                else
                {
                    e.Cell.Row.Cells[FindNReplaceColumns.Column1].Value = true;
                }
            }
            // Reads the Find text of the edited row, so this is the indicator only when the
            // Indicator row was edited; unit and subgroup are always read from their own rows.
            findIndicator = e.Cell.Row.Cells[FindNReplaceColumns.Find].Text;
            findUnit = ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Text;
            findSubgroup = ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Find].Text;
            // When the indicator Find changes and the current unit does not appear with it in
            // DILink, the unit is cleared so DisplayFirstIUSCombination can pick one that does.
            if(e.Cell.Row.Index==(int)FindAndReplaceRows.Indicator & e.Cell.Column.Key == FindNReplaceColumns.Find)
            {
                if (!string.IsNullOrEmpty(findIndicator))
                {
                    if (_DILinkDataSet.Tables["DILink"].Select("[Indicator Name]='" + EscapeFilterValue(findIndicator) + "' and [Unit] ='" + EscapeFilterValue(findUnit) + "'").Length == 0)
                    {
                        ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Value = string.Empty;
                    }
                }
                verifyIUS = true;
            }
            if (e.Cell.Row.Index == (int)FindAndReplaceRows.Indicator)
            {
                verifyIUS = true;
            }
            // Clears the subgroup when the indicator, unit and subgroup triple has no row in
            // DILink; for example, switching to an indicator that lacks the current subgroup
            // blanks it.
            if (verifyIUS && !string.IsNullOrEmpty(findIndicator))
            {
                if (_DILinkDataSet.Tables["DILink"].Select("[Indicator Name]='" + EscapeFilterValue(findIndicator) + "' and [Unit] ='" + EscapeFilterValue(findUnit) + "'" + "and [Subgroup] ='" + EscapeFilterValue(findSubgroup) + "'").Length == 0)
                {
                    ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Find].Value = string.Empty;
                }
            }
            DisplayFirstIUSCombination(findIndicator);

            // Toggling the include box on any of the three IUS rows sets all three to the same
            // state.
            if (e.Cell.Column.Key == FindNReplaceColumns.Column1)
            {
                if (e.Cell.Row.Index == (int)FindAndReplaceRows.Indicator || 
                   e.Cell.Row.Index == (int)FindAndReplaceRows.Unit ||
                    e.Cell.Row.Index == (int)FindAndReplaceRows.SubgroupVal)
                {
                    if (e.Cell.Text.ToUpper() == "TRUE")
                    {
                        SetIUSCheckboxes(true);
                    }
                    else
                    {
                        SetIUSCheckboxes(false);
                    }
                }
            }
            // Runs for any edit in the row: ticking "all cells" clears and disables "current row"
            // and "current column", since all cells already covers them; unticking re-enables
            // both.
            if (e.Cell.Row.Cells[FindNReplaceColumns.AllCells].Text == "False")
            {
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentColumn].Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit;
            }
            else
            {
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Value = false;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentColumn].Value = false;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentColumn].Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            }

            if (e.Cell.Column.Key == FindNReplaceColumns.SelectedCells)
            {
                SelectedCellCondition(e);
            }
        }
        /// <summary>
        /// Ticking "selected cells" clears and disables "current row", "current column" and "all
        /// cells", so only the selected-cell scope remains; unticking re-enables them. The cell's
        /// Text is "False" or "True" for these boolean columns.
        /// </summary>
        private static void SelectedCellCondition(Infragistics.Win.UltraWinGrid.CellEventArgs e)
        {
            if (e.Cell.Row.Cells[FindNReplaceColumns.SelectedCells].Text == "False")
            {
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentColumn].Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit;
                e.Cell.Row.Cells[FindNReplaceColumns.AllCells].Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit;
            }
            else
            {
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Value = false;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentColumn].Value = false;
                e.Cell.Row.Cells[FindNReplaceColumns.AllCells].Value = false;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentColumn].Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
                e.Cell.Row.Cells[FindNReplaceColumns.AllCells].Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
                e.Cell.Row.Cells[FindNReplaceColumns.CurrentRow].Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            }
        }

        /// <summary>
        /// Suppresses every key press in the grid, so cell values can only come from dropdowns,
        /// checkboxes and linking forms.
        /// </summary>
        private void ultraGrid1_KeyDown(object sender, KeyEventArgs e)
        {
            e.SuppressKeyPress = true;
        }

        private void ultraGrid1_InitializeRow(object sender, Infragistics.Win.UltraWinGrid.InitializeRowEventArgs e)
        {
        }
        /// <summary>
        /// Before a cell takes focus, the Unit and Subgroup lists are rebuilt from the indicator
        /// (and unit) currently in the Find column, then the Find column's shared list is switched
        /// to the list of the row being entered. Every row index has an entry because
        /// CreateValueLists covers all six rows.
        /// </summary>
        private void ultraGrid1_BeforeCellActivate(object sender, Infragistics.Win.UltraWinGrid.CancelableCellEventArgs e)
        {
            FindAndReplaceRows findAndReplaceRows = ((FindAndReplaceRows)e.Cell.Row.Index);
            if (findAndReplaceRows == FindAndReplaceRows.Unit)
            {
                UpdateUnitValueLists(ultraGrid1.Rows[(int)FindAndReplaceRows.Indicator].Cells[FindNReplaceColumns.Find].Value.ToString());    
            }
            if (findAndReplaceRows == FindAndReplaceRows.SubgroupVal)
            {
                UpdateSubgroupValueLists(ultraGrid1.Rows[(int)FindAndReplaceRows.Indicator].Cells[FindNReplaceColumns.Find].Value.ToString(), ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Value.ToString());
            }
            ultraGrid1.DisplayLayout.Bands[0].Columns[FindNReplaceColumns.Find].ValueList = ElementsValueList[findAndReplaceRows];

        }
        /// <summary>
        /// Routes a click on a row's "..." button to the linking form for that row; the Indicator,
        /// Unit and Subgroup rows share the IUS form.
        /// </summary>
        private void ultraGrid1_ClickCellButton(object sender, Infragistics.Win.UltraWinGrid.CellEventArgs e)
        {
            switch (((FindAndReplaceRows)e.Cell.Row.Index))
            {
                case FindAndReplaceRows.Indicator:
                case FindAndReplaceRows.Unit:
                case FindAndReplaceRows.SubgroupVal:
                    ShowIUSForm();
                    break;
                case FindAndReplaceRows.Time:
                    ShowTimeForm();
                    break;
                case FindAndReplaceRows.Area:
                    ShowAreaForm();
                    break;
                case FindAndReplaceRows.Source:
                    ShowSourceForm();
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Nothing is written unless IsValidIUS passes; after replacing, the SaveDILinkSheet event
        /// is raised and the form closes. On failure a warning is shown and the form stays open.
        /// </summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            if (IsValidIUS())
            {
                DoFindAndReplace();
                if (this.SaveDILinkSheet != null)
                {
                    this.SaveDILinkSheet();
                }
                this.Close();
            }
            else
            {
                DIMessageBox.ShowMsg(DIMessageBox.DIMessage.INVALID_SELECTIONS, global::DI5_MessageBox.frmMessage.Msg_IconType.Warning, global::DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
            }
        }
        /// <summary>
        /// Pins the height at 205 so only the width can change when the user resizes.
        /// </summary>
        private void frmFindAndReplace_Resize(object sender, EventArgs e)
        {
            this.Height=205;
        }
        private void SetIUSCheckboxes(bool value)
        {
            ultraGrid1.Rows[(int)FindAndReplaceRows.Indicator].Cells[FindNReplaceColumns.Column1].Value = value;
            ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Column1].Value = value;
            ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Column1].Value = value;
        }
        /// <summary>
        /// Fills a blank unit with the unit of the first DILink row for the indicator, then a blank
        /// subgroup with the subgroup of the first row for that indicator and unit. For indicator
        /// "X" with both blank, the first "X" row gives the unit, then the first row matching "X"
        /// and that unit gives the subgroup. Values already present are left alone.
        /// </summary>
        private void DisplayFirstIUSCombination(string indicator)
        {
            string unit = string.Empty;
            string subgroup = string.Empty;
            unit = ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Text;
            subgroup = ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Find].Text;
            if (string.IsNullOrEmpty(unit))
            {
                DataRow[] rows = _DILinkDataSet.Tables["DILink"].Select("[Indicator Name] ='" + EscapeFilterValue(indicator) + "'");
                if (rows.Length > 0)
                {
                    ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Value = rows[0]["Unit"].ToString();
                    unit = ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Text;
                }
            }
            if (string.IsNullOrEmpty(subgroup))
            {
                DataRow[] rows = _DILinkDataSet.Tables["DILink"].Select("[Indicator Name] ='" + EscapeFilterValue(indicator) + "' and [Unit] ='"+ EscapeFilterValue(unit) +"'");
                if (rows.Length > 0)
                {
                    ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Find].Value = rows[0]["Subgroup"].ToString();
                }
            }

        }
        /// <summary>
        /// If none of the three IUS rows is ticked the result is true. If any is ticked, all three
        /// must be ticked and all three Find values non-empty; ticking only Indicator, or leaving
        /// the subgroup blank, gives false.
        /// </summary>
        private bool IsValidIUS()
        {
            bool isValidIUS =true;
            bool chkIndicator = (bool)ultraGrid1.Rows[(int)FindAndReplaceRows.Indicator].Cells[FindNReplaceColumns.Column1].Value;
            bool chkUnit = (bool)ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Column1].Value;
            bool chkSubgroup = (bool)ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Column1].Value;
            if (chkIndicator || chkUnit || chkSubgroup)
            {
                if (!(chkIndicator & chkUnit & chkSubgroup))
                {
                    isValidIUS = false;
                }
                if (string.IsNullOrEmpty(ultraGrid1.Rows[(int)FindAndReplaceRows.Indicator].Cells[FindNReplaceColumns.Find].Value.ToString()) ||
                    string.IsNullOrEmpty(ultraGrid1.Rows[(int)FindAndReplaceRows.Unit].Cells[FindNReplaceColumns.Find].Value.ToString()) ||
                    string.IsNullOrEmpty(ultraGrid1.Rows[(int)FindAndReplaceRows.SubgroupVal].Cells[FindNReplaceColumns.Find].Value.ToString()))
                {
                    isValidIUS = false;
                }
            }
            return isValidIUS;
        }
        #endregion
        #region "IUS References"
        /// <summary>
        /// Starts every row with an empty key and value, paired with the DI LINK column names its
        /// key and value are written to, such as "Ind GID" and "Indicator Name" for the Indicator
        /// row.
        /// </summary>
        private void AddRowsInfo()
        {
            this.RowsInfo.Add(FindAndReplaceRows.Area, new FindNReplaceRowInfo(string.Empty, string.Empty, "AreaID", "Area Name"));
            this.RowsInfo.Add(FindAndReplaceRows.Time, new FindNReplaceRowInfo(string.Empty, string.Empty, "Time", "Time"));
            this.RowsInfo.Add(FindAndReplaceRows.Indicator, new FindNReplaceRowInfo(string.Empty, string.Empty, "Ind GID", "Indicator Name"));
            this.RowsInfo.Add(FindAndReplaceRows.Unit, new FindNReplaceRowInfo(string.Empty, string.Empty, "Unit GID", "Unit"));
            this.RowsInfo.Add(FindAndReplaceRows.Source, new FindNReplaceRowInfo(string.Empty, string.Empty, "Source", "Source"));
            this.RowsInfo.Add(FindAndReplaceRows.SubgroupVal, new FindNReplaceRowInfo(string.Empty, string.Empty, "Subgroup GID", "Subgroup"));
        }
        private bool IsForAllFiles(Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            return (bool)row.Cells[FindNReplaceColumns.AllFiles].Value;
        }
        private bool IsForAllCells(Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            return (bool)row.Cells[FindNReplaceColumns.AllCells].Value;
        }
        private bool IsForCurrentRow(Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            return (bool)row.Cells[FindNReplaceColumns.CurrentRow].Value;
        }
        private bool IsForCurrentColumn(Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            return (bool)row.Cells[FindNReplaceColumns.CurrentColumn].Value;
        }
        private bool IsForSlectedCells(Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            return (bool)row.Cells[FindNReplaceColumns.SelectedCells].Value;
        }
        /// <summary>
        /// "All files" only counts when paired with "all cells", "current row" or "current column";
        /// "selected cells" alone does not qualify, and such a row is skipped.
        /// </summary>
        private bool IsConditionValidForAllFiles(Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            bool isValid = false;
            if ((bool)row.Cells[FindNReplaceColumns.AllFiles].Value == true &
                ((bool)row.Cells[FindNReplaceColumns.CurrentColumn].Value == true ||
                (bool)row.Cells[FindNReplaceColumns.CurrentRow].Value == true ||
                (bool)row.Cells[FindNReplaceColumns.AllCells].Value == true))
            {
                isValid = true;
            }
            return isValid;
        }
        /// <summary>
        /// Processes only rows whose include box is ticked. A row with "all files" ticked goes
        /// through every source file if IsConditionValidForAllFiles agrees and is otherwise
        /// skipped; any other ticked row applies to the current workbook only.
        /// </summary>
        private void DoFindAndReplace()
        {
            foreach (Infragistics.Win.UltraWinGrid.UltraGridRow row in ultraGrid1.Rows)
            {
                if ((bool)row.Cells[FindNReplaceColumns.Column1].Value == true)
                {
                    if (IsForAllFiles(row))
                    {
                        if (IsConditionValidForAllFiles(row))
                        {
                            ProcessForAllFiles(row);
                        }
                    }
                    else
                    {
                        ProcessCurrentFile(row);
                    }
                }
            }
        }
        private void ProcessCurrentFile(Infragistics.Win.UltraWinGrid.UltraGridRow Row)
        {
            DoProcessing(_CurrentExcelFileNameWPath, Row);
        }
        private void ProcessForAllFiles(Infragistics.Win.UltraWinGrid.UltraGridRow Row)
        {
            foreach (string excelFileNameWPath in Utility.SourceFiles)
            {
                DoProcessing(excelFileNameWPath, Row);
            }
        }
        /// <summary>
        /// Each element row is applied on its own, using its Find text as the search value and its
        /// stored key and value as the replacement. A blank Find text opens no workbook. The scopes
        /// are tried in the order all cells, current column, current row, selected cells, and only
        /// the first ticked one is used; if none is ticked, nothing is replaced, but the sheet is
        /// still written back and saved.
        /// </summary>
        private void DoProcessing(string excelFileNameWPath, Infragistics.Win.UltraWinGrid.UltraGridRow row)
        {
            string searchString = string.Empty;
            string newKey = string.Empty;
            string newValue = string.Empty;
            string keyColumnName = string.Empty;
            string valueColumnName = string.Empty;
            searchString = row.Cells[FindNReplaceColumns.Find].Value.ToString();
            newKey = this.RowsInfo[(FindAndReplaceRows)row.Index].Key;
            newValue = this.RowsInfo[(FindAndReplaceRows)row.Index].Value;
            keyColumnName = this.RowsInfo[(FindAndReplaceRows)row.Index].KeyColumnName;
            valueColumnName = this.RowsInfo[(FindAndReplaceRows)row.Index].ValueColumnName;

            if (!string.IsNullOrEmpty(searchString))
            {
                DIExcel excelManager = new DIExcel(excelFileNameWPath);
                DataTable DILinkDataTable = excelManager.GetDataTableFromSheet("DI LINK");
                // A DI LINK sheet with no rows is left untouched and the workbook is not saved.
                if (DILinkDataTable.Rows.Count > 0)
                {
                    if (IsForAllCells(row))
                    {
                        ProcessForAllCells(DILinkDataTable, keyColumnName, valueColumnName, searchString, newKey, newValue);
                    }
                    else if (IsForCurrentColumn(row))
                    {
                        ProcessForCurrentColumns(DILinkDataTable, keyColumnName, valueColumnName, searchString, newKey, newValue);
                    }
                    else if (IsForCurrentRow(row))
                    {
                        ProcessForCurrentRow(DILinkDataTable, keyColumnName, valueColumnName, searchString, newKey, newValue);
                    }
                    else if (IsForSlectedCells(row))
                    {
                        ProcessForSelectedCells(DILinkDataTable, keyColumnName, valueColumnName, searchString, newKey, newValue);
                    }
                    excelManager.LoadDataTableIntoSheet(DILinkDataTable, "DI LINK");
                    excelManager.Save();
                    excelManager.Close();
                }
            }
        }
        /// <summary>
        /// Matches every DI LINK row whose value column equals the search text exactly, regardless
        /// of the cell it came from.
        /// </summary>
        private void ProcessForAllCells(DataTable DILinkDataTable, string keyColumnName, string valueColumnName, string searchString, string newKey, string newValue)
        {
            DataRow[] rows = DILinkDataTable.Select(" [" + valueColumnName + "] ='" + EscapeFilterValue(searchString) + "'");
            ReplaceRowsInDataTable(DILinkDataTable, rows, keyColumnName, valueColumnName, searchString, newKey, newValue);
        }
        /// <summary>
        /// "Column1" holds the cell reference of each DI LINK row; the pattern keeps references
        /// ending with the current row address, e.g. "C12" for row "12".
        /// </summary>
        private void ProcessForCurrentRow(DataTable DILinkDataTable, string keyColumnName, string valueColumnName, string searchString, string newKey, string newValue)
        {
            string sourceColumn = "Column1";
            DataRow[] rows = DILinkDataTable.Select(" [" + valueColumnName + "] ='" + EscapeFilterValue(searchString) + "' and [" + sourceColumn + "] like '%"+_CurrentRowAddress+"'");
            ReplaceRowsInDataTable(DILinkDataTable, rows, keyColumnName, valueColumnName, searchString, newKey, newValue);
        }
        /// <summary>
        /// Keeps references starting with the current column address, e.g. "C5" and "C12" for
        /// column "C".
        /// </summary>
        private void ProcessForCurrentColumns(DataTable DILinkDataTable, string keyColumnName, string valueColumnName, string searchString, string newKey, string newValue)
        {
            string sourceColumn = "Column1";
            DataRow[] rows = DILinkDataTable.Select(" [" + valueColumnName + "] ='" + EscapeFilterValue(searchString) + "' and [" + sourceColumn + "] like '" + _CurrentColumnAddress + "%'");
            ReplaceRowsInDataTable(DILinkDataTable, rows, keyColumnName, valueColumnName, searchString, newKey, newValue);
        }
        /// <summary>
        /// Relies on SelectedCells having been set in its quoted form, e.g. "'A1','B2'", to build
        /// the "in (...)" list.
        /// </summary>
        private void ProcessForSelectedCells(DataTable DILinkDataTable, string keyColumnName, string valueColumnName, string searchString, string newKey, string newValue)
        {
            string sourceColumn = "Column1";
            DataRow[] rows = DILinkDataTable.Select(" [" + valueColumnName + "] ='" + EscapeFilterValue(searchString) + "' and [" + sourceColumn + "] in (" + _SelectedCells+")");
            ReplaceRowsInDataTable(DILinkDataTable, rows, keyColumnName, valueColumnName, searchString, newKey, newValue);
        }
        /// <summary>
        /// Writes both the key and the value column of each matched row, so IDs and names stay
        /// paired. AcceptChanges then marks the edits as committed before the table is loaded back
        /// into the sheet.
        /// </summary>
        private void ReplaceRowsInDataTable(DataTable DILinkDataTable, DataRow[] rows, string keyColumnName, string valueColumnName, string searchString, string newKey, string newValue)
        {
            foreach (DataRow dr in rows)
            {
                dr[keyColumnName] = newKey;
                dr[valueColumnName] = newValue;
            }
            DILinkDataTable.AcceptChanges();
        }
        #endregion
    }
}
