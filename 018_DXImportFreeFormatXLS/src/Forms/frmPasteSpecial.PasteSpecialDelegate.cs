/*
 * Declares a delegate taking a source cell address, target cell addresses and a copy flag for each
 * field.
 */
namespace DX_Import_Free_Format_XLS.Forms
{
    public delegate void PasteSpecialDelegate(string sourceCellAddress, string[] targerCellsAddress, bool copyTime, bool copyIndicator, bool copyUnit, bool copySubgroup, bool copyArea, bool copySource);
}
