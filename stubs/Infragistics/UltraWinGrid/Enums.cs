// Stands in for Infragistics NetAdvantage: the enums of Infragistics.Win.UltraWinGrid that the parts set or read.
namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom, TemplateOnTop, TemplateOnTopWithTabRepeat, FixedAddRowOnTop, FixedAddRowOnBottom, FixedAddRowWithButtons }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowColSizing { Default, None, Free, Synchronized }
    public enum AllowColSwapping { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowGroupMoving { Default, NotAllowed, WithinBand }
    public enum AllowGroupSwapping { Default, NotAllowed, WithinBand }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum ButtonDisplayStyle { Always, OnMouseEnter, OnCellActivate, OnRowActivate }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, SiblingRowsOnly, AllRowsInBand }
    public enum ColumnSizingArea { Default, HeadersOnly, EntireColumn, CellsOnly }
    public enum ColumnStyle { Default, Edit, EditButton, CheckBox, DropDown, DropDownList, DropDownValidate, Button, DropDownCalendar, Date, Integer, Double, Currency, URL }
    public enum GroupByRowInitialExpansionState { Default, Collapsed, Expanded }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum RowSelectorNumberStyle { Default, None, RowIndex, VisibleIndex, ListIndex }
    public enum RowSizing { Default, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum RowSizingArea { Default, RowSelectorsOnly, RowBordersOnly, EntireRow }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum Scrollbars { Default, None, Horizontal, Vertical, Both, Automatic }
    public enum ScrollStyle { Deferred, Immediate }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum SortIndicator { Default, None, Ascending, Descending, Disabled }
    public enum SortComparisonType { Default, CaseSensitive, CaseInsensitive }
    public enum TabNavigation { NextCell, NextControl, NextControlOnLastCell }
    public enum UpdateMode { OnRowChange, OnCellChange, OnUpdate, OnRowChangeOrLostFocus, OnCellChangeOrLostFocus }
    public enum ViewStyle { MultiBand, SingleBand }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }
    public enum RowArea { Cell, RowSelector, Other }
    public enum SiblingRow { First, Last, Next, Previous }

    public enum UltraGridAction
    {
        None, NextCell, PrevCell, NextCellByTab, PrevCellByTab, AboveCell, BelowCell, NextRow, PrevRow, FirstCellInRow,
        LastCellInRow, FirstRowInGrid, LastRowInGrid, FirstRowFirstCell, LastRowFirstCell, EnterEditMode, ExitEditMode,
        UndoCell, UndoRow, DeleteRows, AppendRow, CommitRow, CommitRowUpdate, ToggleCheckbox, ToggleCellSel, ActivateCell,
        AboveRow, BelowRow, BelowFirstRowInCol
    }

    [System.Flags]
    public enum UltraGridState
    {
        Cell = 1, Row = 2, InEdit = 4, IsCheckbox = 8, CellFirst = 16, CellLast = 32, RowFirst = 64, RowLast = 128,
        AddRow = 256, EditorInEditMode = 512, InternalOption = 1024,
        AddRowUIElementIsNotAvailable = 2048, CellEditModeIsNotActive = 4096
    }
}
