namespace GaltaRio.UC.DI_UCExcel
{
    /// <summary>
    /// The events of ExcelControl. Cell addresses are absolute ("$C$5"); several cells come as
    /// one address each.
    /// </summary>
    public delegate void ExcelControlCell_DoubleClicked(string cellAddress);
    public delegate void ExcelControl_FindAndReplace(string[] selectedCells, string cellAddress, int rowIndex, int columnIndex);
    public delegate void ExcelControl_CopyNPaste(string sourceCellAddress, string[] targetCellsAddress);
    public delegate void ExcelControl_PasteSpecialClicked(string sourceCellAddress, string[] targetCellsAddress);
    public delegate void ExcelControl_ClearAllMenuClicked(string[] selectedCells);
    public delegate void ExcelControl_CellSelectionChanged(string cellAddress);
    public delegate void ExcelControl_SheetSelectionChanged(string sheetName, int sheetIndex);
}
