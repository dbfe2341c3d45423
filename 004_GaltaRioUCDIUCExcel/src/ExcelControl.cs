/*
 * Hosts a SpreadsheetGear workbook view in a user control: it loads a workbook from a file and
 * raises events so the host can act on cell selection, double-click, copy and paste, find and
 * replace, and clearing link info. Editing limits, the context menu and most events apply only
 * while the active sheet's index equals EnableEventsOnSheet. Copy and paste are tracked in fields:
 * copying records the current cell as the source, and a later paste gathers the selected cells as
 * targets, raises an event and clears the state. The public data methods lock the view, hand the
 * active workbook to ExcelHelper and release the lock in finally.
 */
using System;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using SpreadsheetGear;
using SpreadsheetGear.Windows.Forms;
using System.Xml;

namespace GaltaRio.UC.DI_UCExcel
{
    public partial class ExcelControl : UserControl
    {
        /// <summary>
        /// Joins cell addresses into one string and splits them back into arrays for the event
        /// handlers, so copy, paste, find and clear all rely on this one separator.
        /// </summary>
        public const string CellAddressSeparator = ",";

        #region Private variables
        #region Delegates
        public event ExcelControlCell_DoubleClicked CellDoubleClicked;
        public event ExcelControlCell_DoubleClicked CopySelectedCell;
        public event ExcelControl_FindAndReplace FindAndReplace;
        public event ExcelControl_CopyNPaste CopyNPasteEvent;
        public event ExcelControl_PasteSpecialClicked PasteSpecialEvent;
        public event ExcelControl_ClearAllMenuClicked ClearAllLinkInfo;
        public event ExcelControl_CellSelectionChanged CellSelectionChanged;
        public event ExcelControl_SheetSelectionChanged SheetSelectionChanged;
        #endregion

        /// <summary>
        /// Starts empty, so a double-click or Open before any selection on the events sheet passes
        /// an empty address.
        /// </summary>
        private string _CurrentCellAddress = string.Empty;
        private int _CurrentRowIndex;
        private int _CurrentColumnIndex;
        private ContextMenu _ExcelContextMenu;
        private bool _IsReadOnly;
        private string _ExcelFileName;
        /// <summary>
        /// Kept only to record the last requested sheet; the setter applies it straight away.
        /// </summary>
        private int _ActivateSheet;
        /// <summary>
        /// Index of the only sheet whose edits, menu and events are honoured; the default 0 selects
        /// the sheet at index 0.
        /// </summary>
        private int _EnableEventsOnSheet;
        private string _XmlLanguageFile;
        /// <summary>
        /// Source address from the last copy; it is not cleared after a paste, but a paste also
        /// needs IsCopyProcessStarted, which is.
        /// </summary>
        private string SourceCellForCopyNPaste = string.Empty;
        /// <summary>
        /// Comma-joined target addresses, built during a paste and emptied again right after.
        /// </summary>
        private string TargetCellsForCopyNPaste = string.Empty;
        private bool IsCopyProcessStarted = false;
        #endregion

        #region Properties
        public string CurrentCellAddress
        {
            get { return _CurrentCellAddress; }
        }
        public int CurrentRowIndex
        {
            get { return _CurrentRowIndex; }
            set { _CurrentRowIndex = value; }
        }

        public int CurrentColumnIndex
        {
            get { return _CurrentColumnIndex; }
            set { _CurrentColumnIndex = value; }
        }

        /// <summary>
        /// Setting this also attaches the menu to the view, so the constructor and the tab-change
        /// handler use it to restore the default menu.
        /// </summary>
        public ContextMenu ExcelContextMenu
        {
            set
            {
                _ExcelContextMenu = value;
                Workbook.ContextMenu = _ExcelContextMenu;
            }
        }        

        public bool IsReadOnly
        {
            get { return _IsReadOnly; }
            set { _IsReadOnly = value; }
        }

        /// <summary>
        /// Setting a non-empty name loads that workbook into the view at once. A null or empty name
        /// is stored but leaves the current workbook loaded.
        /// </summary>
        public string ExcelFileName
        {
            get { return _ExcelFileName; }
            set
            {
                _ExcelFileName = value;
                if (!string.IsNullOrEmpty(_ExcelFileName))
                {
                    SetActiveWorkbook(_ExcelFileName);
                }
            }
        }

        /// <summary>
        /// Any failure, such as an index outside the worksheet collection, is swallowed, so the
        /// active sheet then stays as it was.
        /// </summary>
        public int ActivateSheet
        {
            set
            {
                _ActivateSheet = value;
                try
                {
                    Workbook.ActiveWorksheet = Workbook.ActiveWorkbook.Worksheets[_ActivateSheet];
                }
                catch (Exception)
                {
                }
            }
        }

        public int EnableEventsOnSheet
        {
            get { return _EnableEventsOnSheet; }
            set { _EnableEventsOnSheet = value; }
        }

        /// <summary>
        /// Menu texts are replaced as soon as this is set, so it must be set after construction to
        /// have any effect.
        /// </summary>
        public string XmlLanguageFile
        {
            set
            {
                _XmlLanguageFile = value;
                ApplyLanguageSetting(value);
            }
        }
        #endregion

        #region Constructor
        public ExcelControl()
        {
            // Must run first: SetDefaultProperties uses DefaultContextMenu and the view, which
            // InitializeComponent creates.
            InitializeComponent();
            SetDefaultProperties();
        }
        #endregion

        #region Private methods
        /// <summary>
        /// Compares the active sheet's index with _EnableEventsOnSheet; every handler uses this as
        /// its gate.
        /// </summary>
        private bool ValidSheetForEvents()
        {
            bool result = false;
            if (Workbook.ActiveWorkbook.ActiveWorksheet.Index == _EnableEventsOnSheet)
            {
                result = true;
            }
            return result;
        }
        #endregion

        #region EventHandler Methods
        /// <summary>
        /// The stored address, column and row change only on the events sheet, so after moving to
        /// another sheet they keep the last values from the events sheet.
        /// </summary>
        private void workbook_RangeSelectionChanged(object sender, SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs e)
        {
            if (ValidSheetForEvents())
            {
                _CurrentCellAddress = Workbook.ActiveCell.Address;
                _CurrentColumnIndex = Workbook.ActiveCell.Column;
                _CurrentRowIndex = Workbook.ActiveCell.Row;
                if (CellSelectionChanged != null)
                {
                    CellSelectionChanged(Workbook.ActiveCell.Address);
                }
            }
        }

        /// <summary>
        /// Reports the stored address from the last selection change, not the cell under the mouse.
        /// </summary>
        private void workbook_DoubleClick(object sender, EventArgs e)
        {
            if (ValidSheetForEvents())
            {
                if (CellDoubleClicked != null)
                {
                    CellDoubleClicked(_CurrentCellAddress);
                }
            }
        }

        private void SetActiveWorkbook(string excelFileName)
        {
            // Holds the view's lock while the workbook is replaced; the finally block releases it
            // even if loading the file throws.
            Workbook.GetLock();
            try
            {
                Workbook.ActiveWorkbook = SpreadsheetGear.Factory.GetWorkbook(excelFileName);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
        }

        /// <summary>
        /// Read-only mode blocks editing only on the events sheet; cells on other sheets stay
        /// editable.
        /// </summary>
        private void workbook_CellBeginEdit(object sender, CellBeginEditEventArgs e)
        {            
            if (ValidSheetForEvents())
            {
                e.Cancel = _IsReadOnly;
            }
        }

        private void Workbook_KeyDown(object sender, KeyEventArgs e)
        {
            if (ValidSheetForEvents())
            {
                // Ctrl+C and Ctrl+V are marked handled so the view does not run its own clipboard
                // copy or paste; the control's copy and paste tracking runs instead.
                if (e.Control && e.KeyCode == Keys.C)
                {
                    e.Handled = true;
                    StartCopyCellProcess();
                }
                else if (e.Control && e.KeyCode == Keys.V)
                {
                    e.Handled = true;
                    PasteCells(false);
                }
            }
            // F1 to F24 are swallowed on every sheet, not just the events sheet, so the view never
            // acts on a function key.
            if (e.KeyCode >= Keys.F1 && e.KeyCode <= Keys.F24)
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// The default menu is attached only on the events sheet. Both menu kinds are removed on
        /// other sheets, so no context menu shows there. SheetSelectionChanged still fires for
        /// every sheet.
        /// </summary>
        private void Workbook_ActiveTabChanged(object sender, SpreadsheetGear.Windows.Forms.ActiveTabChangedEventArgs e)
        {
            if (ValidSheetForEvents())
            {
                ExcelContextMenu = DefaultContextMenu;
            }
            else
            {
                Workbook.ContextMenu = null;
                Workbook.ContextMenuStrip =null;
            }
            if (SheetSelectionChanged != null)
            {
                SheetSelectionChanged(Workbook.ActiveSheet.Name,Workbook.ActiveSheet.Index);
            }
        }
        #endregion

        #region Menu Settings
        /// <summary>
        /// Does the same as a double-click. Like the other menu handlers, it swallows any exception
        /// raised by the gate or by the host's handler.
        /// </summary>
        private void mnuOpen_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (ValidSheetForEvents())
                {
                    if (CellDoubleClicked != null)
                    {
                        CellDoubleClicked(_CurrentCellAddress);
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        private void mnuClearAllLinkInfo_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (ValidSheetForEvents())
                {
                    if (ClearAllLinkInfo != null)
                    {
                        // The host gets one address for each selected cell, not one range address.
                        ClearAllLinkInfo(GetAllSelectedCellsAddress().Split(CellAddressSeparator.ToCharArray()));
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        private void mnuCopy_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (ValidSheetForEvents())
                {
                    StartCopyCellProcess();
                }
            }
            catch (Exception)
            {
            }
        }

        private void mnuPaste_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (ValidSheetForEvents())
                {
                    PasteCells(false);
                }
            }
            catch (Exception)
            {
            }
        }

        private void mnuPasteSpecial_Click1(object sender, EventArgs e)
        {
            try
            {
                if (ValidSheetForEvents())
                {
                    PasteCells(true);
                }
            }
            catch (Exception)
            {
            }
        }

        private void mnuFindAndReplace_Click_1(object sender, EventArgs e)
        {
            try
            {
                if (ValidSheetForEvents())
                {
                    if (FindAndReplace != null)
                    {
                        // Passes the selected cell addresses along with the stored current
                        // address, row and column from the last selection change.
                        FindAndReplace(GetAllSelectedCellsAddress().Split(CellAddressSeparator.ToCharArray()), CurrentCellAddress, _CurrentRowIndex, _CurrentColumnIndex);
                    }
                }
            }
            catch (Exception)
            {
            }
        }
        #endregion        

        #region Other Routines
        /// <summary>
        /// Leaves SourceCellForCopyNPaste as it is; clearing the flag alone is enough to stop a
        /// later paste from raising an event.
        /// </summary>
        private void ResetValuesForCopyNPaste()
        {
            IsCopyProcessStarted = false;
            TargetCellsForCopyNPaste = string.Empty;
        }

        /// <summary>
        /// Resets first, so a second copy before pasting simply replaces the source with the
        /// current cell.
        /// </summary>
        private void StartCopyCellProcess()
        {
            ResetValuesForCopyNPaste();
            IsCopyProcessStarted = true;
            SourceCellForCopyNPaste = _CurrentCellAddress;
        }

        /// <summary>
        /// Collects every selected cell, so with source S and selected cells X and Y the host
        /// receives S and the array {X, Y}. With no copy started, nothing is raised, but the state
        /// is still reset.
        /// </summary>
        private void PasteCells(bool forPasteSpecial)
        {
            foreach (IRange selectedCell in Workbook.ActiveWorksheetWindowInfo.RangeSelection.Cells)
            {
                if (string.IsNullOrEmpty(TargetCellsForCopyNPaste))
                {
                    TargetCellsForCopyNPaste = selectedCell.Address;
                }
                else
                {
                    TargetCellsForCopyNPaste = TargetCellsForCopyNPaste + CellAddressSeparator + selectedCell.Address;
                }


            }


            if (forPasteSpecial)
            {
                if (PasteSpecialEvent != null && IsCopyProcessStarted)
                {
                    PasteSpecialEvent(SourceCellForCopyNPaste, TargetCellsForCopyNPaste.Split(CellAddressSeparator.ToCharArray()));
                }
            }
            else
            {
                if (CopyNPasteEvent != null && IsCopyProcessStarted)
                {
                    CopyNPasteEvent(SourceCellForCopyNPaste, TargetCellsForCopyNPaste.Split(CellAddressSeparator.ToCharArray()));                    
                }
            }
            // Clears the copy flag after every paste, so each paste needs a fresh copy before it
            // raises an event again.
            ResetValuesForCopyNPaste();
        }

        private void SetDefaultProperties()
        {
            ExcelContextMenu = DefaultContextMenu;
        }


        /// <summary>
        /// Builds the same comma-joined list as PasteCells, but in a local string, so the copy and
        /// paste state is left alone.
        /// </summary>
        private string GetAllSelectedCellsAddress()
        {
            string cellAddress = string.Empty;

            foreach (IRange selectedCell in Workbook.ActiveWorksheetWindowInfo.RangeSelection.Cells)
            {
                if (string.IsNullOrEmpty(cellAddress))
                {
                    cellAddress = selectedCell.Address;
                }
                else
                {
                    cellAddress = cellAddress + CellAddressSeparator + selectedCell.Address;
                }
            }

            return cellAddress;
        }

        #region Language Setting Methods
        /// <summary>
        /// Any failure leaves the menu texts as they were when the exception occurred; texts set
        /// before it are kept.
        /// </summary>
        private void ApplyLanguageSetting(string xmlLanguageFile)
        {
            try
            {
                XmlDocument XMLDoc = GetLanguageFile(xmlLanguageFile);

                mnuOpen.Text = GetLngStringValue(XMLDoc, "OPEN_LINK");
                mnuCopy.Text = GetLngStringValue(XMLDoc, "COPY_LINK");
                mnuPaste.Text = GetLngStringValue(XMLDoc, "PASTE_LINK");
                mnuClearAllLinkInfo.Text = GetLngStringValue(XMLDoc, "CLEAR_LINK");
                mnuFindAndReplace.Text = GetLngStringValue(XMLDoc, "FIND_AND_REPLACE");
                mnuPasteSpecial.Text = GetLngStringValue(XMLDoc, "PASTE_SPECIAL");
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Open Language xml file
        /// </summary>
        private XmlDocument GetLanguageFile(string xmlLanguageFile)
        {
            // If loading fails, the empty document is returned. Every later lookup then finds
            // nothing, and each menu text becomes empty.
            XmlDocument XMLDoc = new XmlDocument();
            try
            {
                XMLDoc.Load(xmlLanguageFile);
            }
            catch (Exception)
            {
            }
            return XMLDoc;
        }

        // Retrieves the string by referring to the ID mentioned
        private string GetLngStringValue(XmlDocument XMLDoc, String key)
        {
            // An empty string stays the result when no element has this ID, so a missing key
            // blanks that menu item.
            string value = string.Empty;
            try
            {
                // Keys are upper-cased, so a lookup of open_link and one of OPEN_LINK match the
                // same element.
                key = key.ToUpper();
                // XmlDocument.GetElementById finds only elements whose attribute is declared as an
                // ID type, for example in a DTD; without that, it returns null and the text stays
                // empty.
                XmlElement keyElement = XMLDoc.GetElementById(key);
                if (keyElement != null)
                {
                    value = keyElement.Attributes["value"].Value;
                }
            }
            catch (Exception)
            {
                // An element without a value attribute throws here, and the menu then shows "#"
                // plus the key, for example "#COPY_LINK".
                value = "#"+key;
            }
            return MakeString(value);
        }

        private string MakeString(string value)
        {
            // Doubling & stops a menu from reading it as an access-key marker, so "Find & Replace"
            // becomes "Find && Replace", the same form the designer uses.
            string retVal = value;
            // Transform & to &&
            retVal = retVal.Replace("&", "&&");
            // Transofrm ' to ''
            retVal = retVal.Replace("\'", "\'\'");
            return retVal;
        }
        #endregion
        #endregion

        public void AddComment(string cellAddress, string comment, bool clearOldComments)
        {
            // Each public workbook method follows this pattern: lock the view, call ExcelHelper on
            // the active workbook, pass any exception to ExceptionFacade.ThrowException, and
            // release the lock in finally.
            Workbook.GetLock();
            try
            {
                ExcelHelper.AddComment(Workbook.ActiveWorkbook, cellAddress, comment, clearOldComments);
            }
            catch (Exception ex)
            {
                ExceptionFacade.ThrowException(ex);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
        }

        /// <summary>
        /// Unlike AddComment and SetCellColor, this takes a sheet index, so it can write to any
        /// sheet and not only the one addressed by ExcelHelper's default.
        /// </summary>
        public void SetCellValue(int sheetIndex, string cellAddress, object value)
        {
            Workbook.GetLock();
            try
            {
                ExcelHelper.SetCellValue(Workbook.ActiveWorkbook, sheetIndex, cellAddress, value);
            }
            catch (Exception ex)
            {
                ExceptionFacade.ThrowException(ex);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
        }

        public void SetCellColor(string cellAddress, Color cellColor)
        {
            Workbook.GetLock();
            try
            {
                ExcelHelper.SetCellColor(Workbook.ActiveWorkbook, cellAddress, cellColor);
            }
            catch (Exception ex)
            {
                ExceptionFacade.ThrowException(ex);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
        }

        public void LoadDataTableIntoSheet(DataTable worksheetDataTable, string sheetName)
        {
            Workbook.GetLock();
            try
            {
                ExcelHelper.LoadDataTableIntoSheet(Workbook.ActiveWorkbook, worksheetDataTable, sheetName);
            }
            catch (Exception ex)
            {
                ExceptionFacade.ThrowException(ex);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
        }

        /// <summary>
        /// Also passes the stored ExcelFileName to the helper, so a workbook set by other means may
        /// leave it null or stale.
        /// </summary>
        public DataTable GetDataTableFromSheet(string sheetName)
        {
            DataTable dataTable = new DataTable();
            Workbook.GetLock();
            try
            {
                dataTable = ExcelHelper.GetDataTableFromSheet(Workbook.ActiveWorkbook, ExcelFileName, sheetName);
            }
            catch (Exception ex)
            {
                ExceptionFacade.ThrowException(ex);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
            return dataTable;
        }

        public int GetSheetIndex(string sheetName)
        {
            // -1 is returned only if the helper call throws and ExceptionFacade.ThrowException
            // returns normally.
            int sheetIndex = -1;
            Workbook.GetLock();
            try
            {
                sheetIndex = ExcelHelper.GetSheetIndex(Workbook.ActiveWorkbook, sheetName);
            }
            catch (Exception ex)
            {
                ExceptionFacade.ThrowException(ex);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
            return sheetIndex;
        }

        /// <summary>
        /// Has no catch block, so any exception from saving reaches the caller directly instead of
        /// going through ExceptionFacade; the lock is still released.
        /// </summary>
        public void Save()
        {
            Workbook.GetLock();
            try
            {
                ExcelHelper.Save(Workbook.ActiveWorkbook);
            }
            finally
            {
                Workbook.ReleaseLock();
            }
        }
    }
}
