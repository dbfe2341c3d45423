/*
 * Runs the wizard step where the user links cells of a chosen Excel workbook to indicator, unit,
 * subgroup, area, time period and source values. Choosing a file in cmbFile opens it in
 * ExcelControl1 and rebuilds ExcelDataSource from the workbook's "DI LINK" sheet. Double-click,
 * copy-and-paste, paste-special, find-and-replace and clear-all events from the control change
 * ExcelDataSource and shade or unshade cells. UpdateDILinkSheet then writes every mapping back to
 * "DI LINK" and saves the workbook. Wizard next, finish, save and form-switch events also call it,
 * so the workbook on disk holds the current links when the user leaves this step.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using GaltaRio.Lib.DI_LibWizForm;
using GaltaRio.UC.DI_UCExcel;
using GaltaRio.Lib.DI_LibRTL;
using DX_Import_Free_Format_XLS.BussinessLogic;
using MappingType = DX_Import_Free_Format_XLS.BussinessLogic.MappingType;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.Forms
{
    public class frmLinkingStep : WizForm
    {
        /// <summary>
        /// Mappings for the file selected in cmbFile, keyed by cell address, plus the default
        /// values offered in the linking window. A file change replaces it with a fresh instance,
        /// so links from the previous file are dropped.
        /// </summary>
        private DataSource ExcelDataSource = new DataSource();
        /// <summary>
        /// Modeless window that edits one cell's mapping. SetEventHandlers replaces this instance
        /// with the one whose MappedValues and FormCloseEvent are wired, so only that instance
        /// reports back.
        /// </summary>
        private LinkingWindow LinkingWindowForm = new LinkingWindow();
        private bool IsDILinkSheetUpdated = false;
        /// <summary>
        /// Set when the linking window is shown and cleared by its close event; it keeps a second
        /// double-click from retargeting CellAddress while the window is still open.
        /// </summary>
        private bool IsLinkingWindowOpened = false;
        /// <summary>
        /// Backing field for CellAddress, the cell whose mapping the open linking window is
        /// editing.
        /// </summary>
        private string _CellAddress;

        private System.ComponentModel.IContainer components;
        internal RTLPanel PCombo;
        internal ComboBox cmbFile;
        private ExcelControl ExcelControl1;

        public frmLinkingStep()
        {
            // SetEventHandlers must run after InitializeComponent, because it subscribes to
            // ExcelControl1, which InitializeComponent creates.
            InitializeComponent();
            SetEventHandlers();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            PCombo = new RTLPanel();
            cmbFile = new ComboBox();
            ExcelControl1 = new ExcelControl();
            PCombo.SuspendLayout();
            this.SuspendLayout();
            //
            // ucDI5_ToolBar
            //
            ucDI5_ToolBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5;
            ucDI5_ToolBar.diprop_BigToolBar = true;
            ucDI5_ToolBar.diprop_HorizontalSpacing = 12;
            ucDI5_ToolBar.Size = new System.Drawing.Size(639, 44);
            //
            // PCombo
            //
            PCombo.Controls.Add(cmbFile);
            PCombo.Dock = DockStyle.Top;
            PCombo.Location = new System.Drawing.Point(0, 72);
            PCombo.Name = "PCombo";
            PCombo.Size = new System.Drawing.Size(639, 39);
            PCombo.TabIndex = 40;
            //
            // cmbFile
            //
            cmbFile.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            cmbFile.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbFile.Location = new System.Drawing.Point(4, 10);
            cmbFile.Name = "cmbFile";
            cmbFile.Size = new System.Drawing.Size(632, 21);
            cmbFile.TabIndex = 34;
            cmbFile.SelectedIndexChanged += new EventHandler(cmbFile_SelectedIndexChanged);
            //
            // ExcelControl1
            //
            ExcelControl1.CurrentColumnIndex = 0;
            ExcelControl1.CurrentRowIndex = 0;
            ExcelControl1.Dock = DockStyle.Fill;
            ExcelControl1.EnableEventsOnSheet = 0;
            ExcelControl1.ExcelFileName = null;
            ExcelControl1.IsReadOnly = false;
            ExcelControl1.Location = new System.Drawing.Point(0, 111);
            ExcelControl1.Name = "ExcelControl1";
            ExcelControl1.Size = new System.Drawing.Size(639, 260);
            ExcelControl1.TabIndex = 41;
            ExcelControl1.CellDoubleClicked += new ExcelControlCell_DoubleClicked(excelControl1_CellDoubleClicked);
            ExcelControl1.PasteSpecialEvent += new ExcelControl_PasteSpecialClicked(ExcelControl1_PasteSpecialEvent);
            ExcelControl1.FindAndReplace += new ExcelControl_FindAndReplace(excelControl1_FindAndReplace);
            ExcelControl1.SheetSelectionChanged += new ExcelControl_SheetSelectionChanged(ExcelControl1_SheetSelectionChanged);
            ExcelControl1.ClearAllLinkInfo += new ExcelControl_ClearAllMenuClicked(ExcelControl1_ClearAllLinkInfo);
            ExcelControl1.CopyNPasteEvent += new ExcelControl_CopyNPaste(ExcelControl1_CopyNPasteEvent);
            //
            // frmLinkingStep
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(639, 419);
            this.Controls.Add(ExcelControl1);
            this.Controls.Add(PCombo);
            this.Name = "frmLinkingStep";
            this.Text = "Form3";
            this.Load += new EventHandler(frmLinkingStep_Load);
            this.DAFormCancelClicked += new WizForm.DAFormCancelClickedEventHandler(frmLinkingStep_DAFormCancelClicked);
            this.Activated += new EventHandler(frmLinkingStep_Activated);
            this.DAFormSaveButtonClicked += new WizForm.DAFormSaveButtonClickedEventHandler(frmLinkingStep_DAFormSaveButtonClicked);
            this.DAFormFinishClicked += new WizForm.DAFormFinishClickedEventHandler(frmLinkingStep_DAFormFinishClicked);
            this.DAFormNextClicked += new WizForm.DAFormNextClickedEventHandler(frmLinkingStep_DAFormNextClicked);
            this.DAFormFormSelectionChanged += new WizForm.DAFormFormSelectionChangedEventHandler(frmLinkingStep_DAFormFormSelectionChanged);
            this.Controls.SetChildIndex(PCombo, 0);
            this.Controls.SetChildIndex(ExcelControl1, 0);
            PCombo.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        void frmLinkingStep_Load(object sender, EventArgs e)
        {
            ucDI5_ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, true);
            ucDI5_ToolBar.diMet_LoadToolBarButtons();
        }

        /// <summary>
        /// Runs on every activation, so returning to this step reloads the file list from
        /// Utility.SourceFiles. Items.Clear drops the current selection, so setting index 0 raises
        /// SelectedIndexChanged and reopens the first file, discarding unsaved in-memory mappings.
        /// </summary>
        private void frmLinkingStep_Activated(object sender, EventArgs e)
        {
            FillCombo();
            if (cmbFile.Items.Count > 0)
            {
                cmbFile.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Order matters. The data source is reset before the workbook opens, and the workbook must
        /// be open before GetAndFillMappingInfo reads its "DI LINK" sheet. Cell shading is not
        /// reapplied here; only the sheet-0 selection handler and the mapping handlers color cells.
        /// </summary>
        private void cmbFile_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExcelDataSource = new DataSource();
            SetExcelControlsProperties();
            GetAndFillMappingInfo();
        }

        private void SetEventHandlers()
        {
            ExcelControl1.CellSelectionChanged += new ExcelControl_CellSelectionChanged(CellSelectionChanged);
            // The handlers below are attached to this new instance. Any window shown later must be
            // this same object, or mapped values and the close notification would be lost.
            LinkingWindowForm = new LinkingWindow();
            LinkingWindowForm.MappedValues += new MappingDelegate(MappedValues);
            LinkingWindowForm.FormCloseEvent += new FormCloseDelegate(LinkingForm_FormCloseEvent);
        }

        /// <summary>
        /// Blanks four fixed cells of the "DI LINK" sheet after a table load has written it. When
        /// the sheet does not exist, GetSheetIndex gives -1 and nothing is changed.
        /// </summary>
        private void ResetDILinkColumnNames()
        {
            int sheetIndex = ExcelControl1.GetSheetIndex("DI LINK");
            if (sheetIndex != -1)
            {
                ExcelControl1.SetCellValue(sheetIndex, "$A$1", string.Empty);
                ExcelControl1.SetCellValue(sheetIndex, "$O$1", string.Empty);
                ExcelControl1.SetCellValue(sheetIndex, "$R$1", string.Empty);
                ExcelControl1.SetCellValue(sheetIndex, "$Q$1", string.Empty);
            }
        }

        private void FillCombo()
        {
            cmbFile.Items.Clear();
            foreach (string value in Utility.SourceFiles)
            {
                cmbFile.Items.Add(value);
            }
        }

        /// <summary>
        /// Returns the stored mapping for the address or, when none exists, a new empty mapping for
        /// it. The new mapping is not added to ExcelDataSource, so only a later AddMapping stores
        /// it.
        /// </summary>
        private DICellMapping GetLinkingInfo(string address)
        {
            DICellMapping CellMap = ExcelDataSource.GetMappingInfo(address);
            if (CellMap == null)
            {
                CellMap = new DICellMapping(address, "");
            }
            return CellMap;
        }

        private void SetExcelControlsProperties()
        {
            // The workbook opens read-only, and mappings leave it only through UpdateDILinkSheet's
            // Save calls. Activating sheet 0 matters because ExcelControl1_SheetSelectionChanged
            // reloads and recolors mappings only when index 0 is selected.
            ExcelControl1.IsReadOnly = true;
            ExcelControl1.ExcelFileName = cmbFile.Text;
            ExcelControl1.ActivateSheet = 0;
            ExcelControl1.EnableEventsOnSheet = 0;
            ExcelControl1.XmlLanguageFile = Utility.DXLangaugeFileNameWithPath;
        }

        /// <summary>
        /// Turns each "DI LINK" row into a DICellMapping keyed by the address in Column1. It adds
        /// to the current ExcelDataSource without clearing it first, so callers reset or clear it
        /// beforehand.
        /// </summary>
        private void GetAndFillMappingInfo()
        {
            string CellAddress = string.Empty;
            DataTable DILinkingInfoDataTable = ExcelControl1.GetDataTableFromSheet("DI LINK");
            foreach (DataRow r in DILinkingInfoDataTable.Rows)
            {
                CellAddress = r["Column1"].ToString();
                // Reading stops at the first row with an empty address, so any rows below a blank
                // one are ignored.
                if (string.IsNullOrEmpty(CellAddress))
                {
                    break;
                }
                DICellMapping CellMap = new DICellMapping(CellAddress, "");
                CellMap.CellAddress = CellAddress;
                CellMap.CellMap.IndicatorName = r["Indicator Name"].ToString();
                CellMap.CellMap.IndicatorGID = r["Ind GID"].ToString();
                CellMap.CellMap.UnitName = r["Unit"].ToString();
                CellMap.CellMap.UnitGID = r["Unit GID"].ToString();
                CellMap.CellMap.SubgroupVal = r["Subgroup"].ToString();
                CellMap.CellMap.SubgroupValGID = r["Subgroup GID"].ToString();
                CellMap.CellMap.Area = r["Area Name"].ToString();
                CellMap.CellMap.AreaID = r["AreaID"].ToString();
                // Time is read only when TimeType holds a value, which must parse as an integer
                // that is cast to MappingType. A row with a blank TimeType keeps the mapping's
                // default time fields, even when its Time column is filled. SourceType below
                // follows the same rule.
                if (!string.IsNullOrEmpty(r["TimeType"].ToString()))
                {
                    CellMap.CellMap.Timeperiod = r["Time"].ToString();
                    CellMap.CellMap.TimeperiodType = (MappingType)Convert.ToInt32(r["TimeType"]);
                }

                if (!string.IsNullOrEmpty(r["SourceType"].ToString()))
                {
                    CellMap.CellMap.Source = r["Source"].ToString();
                    CellMap.CellMap.SourceType = (MappingType)Convert.ToInt32(r["SourceType"]);
                }

                ExcelDataSource.AddMapping(CellMap.CellAddress, CellMap);
            }
            //assign default mappings 
            if (DILinkingInfoDataTable.Rows.Count > 0)
            {
                GetDefaultCellMapInfoFromExcel(DILinkingInfoDataTable);
            }
        }

        private void GetDefaultCellMapInfoFromExcel(DataTable DILinkingInfoDataTable)
        {
            // Defaults are read only when both Column3 and Column4 exist. Column3 holds each
            // default's value and Column4 its GID, or for time and source its MappingType number.
            // Each row index must exist in the table, or Rows[...] throws.
            if (DILinkingInfoDataTable.Columns.Contains("Column3") && DILinkingInfoDataTable.Columns.Contains("Column4"))
            {
                ExcelDataSource.DefaultCellMap.IndicatorName = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.IndicatorRow]["Column3"].ToString();
                ExcelDataSource.DefaultCellMap.IndicatorGID = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.IndicatorRow]["Column4"].ToString();
                ExcelDataSource.DefaultCellMap.UnitName = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.UnitRow]["Column3"].ToString();
                ExcelDataSource.DefaultCellMap.UnitGID = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.UnitRow]["Column4"].ToString();
                ExcelDataSource.DefaultCellMap.Area = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.AreaRow]["Column3"].ToString();
                ExcelDataSource.DefaultCellMap.AreaID = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.AreaRow]["Column4"].ToString();
                ExcelDataSource.DefaultCellMap.SubgroupVal = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.SubgroupValRow]["Column3"].ToString();
                ExcelDataSource.DefaultCellMap.SubgroupValGID = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.SubgroupValRow]["Column4"].ToString();
                ExcelDataSource.DefaultCellMap.Timeperiod = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.TimeRow]["Column3"].ToString();
                ExcelDataSource.DefaultCellMap.TimeperiodType = (MappingType)Convert.ToInt32(DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.TimeRow]["Column4"].ToString());
                ExcelDataSource.DefaultCellMap.Source = DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.SourceRow]["Column3"].ToString();
                ExcelDataSource.DefaultCellMap.SourceType = (MappingType)Convert.ToInt32(DILinkingInfoDataTable.Rows[DILinkDefaultValuesRows.SourceRow]["Column4"].ToString());
            }
        }

        /// <summary>
        /// Builds the full "DI LINK" table from the in-memory mappings, replaces the sheet with it,
        /// and blanks the four fixed cells only after the load, because the load would otherwise
        /// refill them. It then saves the workbook, so every caller persists all mappings, not only
        /// the one it changed.
        /// </summary>
        private void UpdateDILinkSheet()
        {
            DataTable DILinkTable = ExcelDataSource.GetDILinkDataTable();
            ExcelControl1.LoadDataTableIntoSheet( DILinkTable, "DI LINK");
            ResetDILinkColumnNames();
            ExcelControl1.Save();
        }

        /// <summary>
        /// Only a switch to the first sheet triggers this. Because the sheet is re-read from "DI
        /// LINK", edits the user made there take effect.
        /// </summary>
        private void ExcelControl1_SheetSelectionChanged(string sheetName, int sheetIndex)
        {
            if (sheetIndex == 0)
            {
                // The current gray cells are whitened before ClearAllMappingInfo, since they come
                // from the mapping list being cleared. After the reload only cells still mapped
                // turn gray again, so a link removed in the sheet loses its shading.
                ExcelControl1.Save();
                foreach (string address in ExcelDataSource.MappedCellAddresses)
                {
                    ExcelControl1.SetCellColor(address, System.Drawing.Color.White);
                }
                ExcelDataSource.ClearAllMappingInfo();
                GetAndFillMappingInfo();
                foreach (string address in ExcelDataSource.MappedCellAddresses)
                {
                    ExcelControl1.SetCellColor(address, System.Drawing.Color.LightGray);
                }
            }
        }

        private void frmLinkingStep_DAFormCancelClicked(ref NavigateArgs e)
        {
            Utility.CloseApplication(true);            
        }

        private void frmLinkingStep_DAFormNextClicked(ref NavigateArgs e)
        {
            // Next, switching to another wizard form, Finish and Save all write the sheet first,
            // so leaving this step never loses links made here.
            UpdateDILinkSheet();
        }

        private void frmLinkingStep_DAFormFormSelectionChanged(ref string formName, NavigateArgs e)
        {
            // Picking this same form again does nothing, and no save happens.
            if (formName != this.Name)
            {
                UpdateDILinkSheet();                
            }
        }

        private void frmLinkingStep_DAFormFinishClicked(ref NavigateArgs e)
        {
            UpdateDILinkSheet();
            Utility.CloseApplication(true);
        }

        private void frmLinkingStep_DAFormSaveButtonClicked()
        {
            UpdateDILinkSheet();
            // Each change to the links marks the process as not completed. Clear-all, paste,
            // find-and-replace reload and the linking window do the same.
            Utility.IsProcessCompleted = false;
        }

        /// <summary>
        /// Fills the linking window with the shared defaults, the time period and source
        /// collections and the cell's current or blank mapping, then shows it modelessly.
        /// CellAddress keeps the clicked cell so MappedValues knows where to store the result after
        /// the user leaves that cell.
        /// </summary>
        private void excelControl1_CellDoubleClicked(string address)
        {
            if (!IsLinkingWindowOpened)
            {
                CellAddress = address;
                LinkingWindowForm.DefaultCellMap = ExcelDataSource.DefaultCellMap;
                LinkingWindowForm.TimeperiodCollection = ExcelDataSource.TimePeriods;
                LinkingWindowForm.CurrentCellMapping = GetLinkingInfo(address);
                LinkingWindowForm.SourceCollection = ExcelDataSource.Source;
                LinkingWindowForm.Show();
                IsLinkingWindowOpened = true;
            }
        }

        void LinkingForm_FormCloseEvent()
        {
            IsLinkingWindowOpened = false;            
        }

        /// <summary>
        /// While the linking window is open, the user can still select other cells. Each new
        /// address is passed to the window, but the mapping still goes to CellAddress.
        /// </summary>
        private void CellSelectionChanged(string cellAddress)
        {
            LinkingWindowForm.SelectedCellAddress = cellAddress;
        }

        /// <summary>
        /// The sheet is written and saved first, so the find-and-replace form, which gets the file
        /// path, works from the current links. That form is modeless; when it raises
        /// SaveDILinkSheet, FindAndReplace_SaveDILinkSheet rebuilds the in-memory mappings from the
        /// workbook.
        /// </summary>
        void excelControl1_FindAndReplace(string[] selectedCells, string address, int rowNumber, int columnNumber)
        {
            UpdateDILinkSheet();
            DataTable DILinkTable = ExcelDataSource.GetDILinkDataTable();
            DataSet dsAllElement=ExcelDataSource.GetAllElementsTableFromDILinkTable(DILinkTable);
            frmFindAndReplace F = new frmFindAndReplace();
            F.SaveDILinkSheet += new FindAndReplaceDelegate(FindAndReplace_SaveDILinkSheet);
            F.DILinkDataSet = dsAllElement;
            F.CurrentExcelFileNameWPath = cmbFile.Text;
            // rowNumber is shifted by one before use, so a rowNumber of 4 gives "$5".
            F.CurrentColumnAddress =GetColumnAddress( address);
            F.CurrentRowAddress ="$" + (rowNumber + 1);
            F.TimeperiodCollection = ExcelDataSource.TimePeriods;
            F.SourceCollection = ExcelDataSource.Source;
            F.SelectedCells = String.Join(",", selectedCells);
            F.Show();
        }

        void excelControl1_CopySelectedCell(string address)
        {

        }

        /// <summary>
        /// Whitens every given cell, even unmapped ones. For mapped cells it also removes the
        /// mapping's time period and source values from the collections offered in the linking
        /// window. The sheet is then rewritten once for the whole batch.
        /// </summary>
        void ExcelControl1_ClearAllLinkInfo(string[] Cells)
        {
            foreach (string Cell in Cells)
            {
                ExcelControl1.SetCellColor(Cell, System.Drawing.Color.White);
                DICellMapping CellMap = ExcelDataSource.GetMappingInfo(Cell);
                if (CellMap != null)
                {
                    ExcelDataSource.RemoveMapping(Cell);

                    ExcelDataSource.TimePeriods.Remove(CellMap.CellMap.Timeperiod);
                    ExcelDataSource.Source.Remove(CellMap.CellMap.Source);
                }
            }
            UpdateDILinkSheet();
            Utility.IsProcessCompleted = false;
        }

        void ExcelControl1_CopyNPasteEvent(string SourceCellAddress, string[] TargetCells)
        {
            // A plain paste copies all six parts of the source cell's mapping to every target.
            DoCopyNPaste(SourceCellAddress, TargetCells, true, true, true, true, true, true);
        }

        /// <summary>
        /// Shows the source cell's current values in a modal dialog. The dialog raises
        /// PasteSpecialEvent with one flag per part to copy, which leads to DoCopyNPaste. When the
        /// source cell is unmapped, the blank mapping from GetLinkingInfo is shown, but
        /// DoCopyNPaste then copies nothing.
        /// </summary>
        void ExcelControl1_PasteSpecialEvent(string SourceCellAddress, string[] TargetCells)
        {
            frmPasteSpecial frm = new frmPasteSpecial();
            frm.PasteSpecialEvent += new PasteSpecialDelegate(PasteSpecialEvent);
            DICellMapping CurrentCellMap = GetLinkingInfo(SourceCellAddress);
            frm.Time = CurrentCellMap.CellMap.Timeperiod;
            frm.Indicator = CurrentCellMap.CellMap.IndicatorName;
            frm.Unit = CurrentCellMap.CellMap.UnitName;
            frm.Subgroup = CurrentCellMap.CellMap.SubgroupVal;
            frm.Area = CurrentCellMap.CellMap.Area;
            frm.Source = CurrentCellMap.CellMap.Source;
            frm.SourceCellAddress = SourceCellAddress;
            frm.TargetCellsAddress = TargetCells;
            frm.ShowDialog();
        }

        private void PasteSpecialEvent(string sourceCellAddress, string[] targetCellsAddress, bool copyTime, bool copyIndicator, bool copyUnit, bool copySubgroup, bool copyArea, bool copySource)
        {
            DoCopyNPaste(sourceCellAddress, targetCellsAddress, copyTime, copyIndicator, copyUnit, copySubgroup, copyArea, copySource);
            
        }

        public void FindAndReplace_SaveDILinkSheet()
        {
            // Reuses the file-change handler, which ignores its arguments, to reopen the workbook
            // and rebuild ExcelDataSource from the "DI LINK" sheet the find-and-replace form
            // saved.
            cmbFile_SelectedIndexChanged(this, null);
            Utility.IsProcessCompleted =false;
        }

        /// <summary>
        /// Called by the linking window. The window's defaults replace the shared defaults, and the
        /// mapping is stored under CellAddress, the cell double-clicked, not the cell selected now.
        /// </summary>
        private void MappedValues(Mapping defaultCellMap, DICellMapping currentCellMapping)
        {
            ExcelDataSource.DefaultCellMap = defaultCellMap;
            ExcelControl1.SetCellColor(CellAddress, System.Drawing.Color.LightGray);
            ExcelDataSource.AddMapping(CellAddress, currentCellMapping);
            UpdateDILinkSheet();
            Utility.IsProcessCompleted = false;
        }

        /// <summary>
        /// Copies the chosen parts of the source cell's mapping into each target, creating target
        /// mappings where none exist, then shades the targets and saves once. When the source cell
        /// has no mapping, nothing changes and nothing is saved.
        /// </summary>
        private void DoCopyNPaste(string SourceCellAddress, string[] TargetCells, bool copyTime, bool copyIndicator, bool copyUnit, bool copySubgroup, bool copyArea, bool copySource)
        {
            string sourceAlphaPart = string.Empty;
            string sourceNumericPart = string.Empty;
            string soucrceReferenceCellAlphaPart = string.Empty;
            string sourceReferenceCellNumericPart = string.Empty;
            string targetAlphaPart = string.Empty;
            string targetNumericPart = string.Empty;
            DICellMapping CurrentCellMap = ExcelDataSource.GetMappingInfo(SourceCellAddress);
            if (CurrentCellMap != null)
            {
                // The copied cell's own address is split only when its time or source is a dynamic
                // address of type Reference. These parts are later compared with each target's
                // parts to shift the referenced address.
                if ((DataSource.IsAddressDynamic(CurrentCellMap.CellMap.Source) && (CurrentCellMap.CellMap.SourceType == MappingType.Reference))
                    || (DataSource.IsAddressDynamic(CurrentCellMap.CellMap.Timeperiod) && (CurrentCellMap.CellMap.TimeperiodType == MappingType.Reference)))
                {
                    soucrceReferenceCellAlphaPart = DataSource.GetAlphaPart(SourceCellAddress);
                    sourceReferenceCellNumericPart = DataSource.GetNumericPart(SourceCellAddress);
                }
                foreach (string CellAddress in TargetCells)
                {
                    DICellMapping TargetCellMap = ExcelDataSource.GetMappingInfo(CellAddress);
                    if (TargetCellMap == null)
                    {
                        TargetCellMap = new DICellMapping(CellAddress, "");
                    }
                    if (copyArea)
                    {
                        TargetCellMap.CellMap.Area = CurrentCellMap.CellMap.Area;
                        TargetCellMap.CellMap.AreaID = CurrentCellMap.CellMap.AreaID;
                    }
                    if (copyIndicator)
                    {
                        TargetCellMap.CellMap.IndicatorGID = CurrentCellMap.CellMap.IndicatorGID;
                        TargetCellMap.CellMap.IndicatorName = CurrentCellMap.CellMap.IndicatorName;
                    }
                    if (copySource)
                    {
                        TargetCellMap.CellMap.Source = CurrentCellMap.CellMap.Source;
                        TargetCellMap.CellMap.SourceType = CurrentCellMap.CellMap.SourceType;
                    }
                    if (copySubgroup)
                    {
                        TargetCellMap.CellMap.SubgroupVal = CurrentCellMap.CellMap.SubgroupVal;
                        TargetCellMap.CellMap.SubgroupValGID = CurrentCellMap.CellMap.SubgroupValGID;
                    }
                    if (copyTime)
                    {
                        TargetCellMap.CellMap.Timeperiod = CurrentCellMap.CellMap.Timeperiod;
                        TargetCellMap.CellMap.TimeperiodType = CurrentCellMap.CellMap.TimeperiodType;
                    }
                    if (copyUnit)
                    {
                        TargetCellMap.CellMap.UnitGID = CurrentCellMap.CellMap.UnitGID;
                        TargetCellMap.CellMap.UnitName = CurrentCellMap.CellMap.UnitName;
                    }

                    // Target parts are computed only when the source split above happened. They
                    // stay set across iterations, but each loop recomputes them from the current
                    // target.
                    if (!string.IsNullOrEmpty(soucrceReferenceCellAlphaPart))
                    {
                        targetAlphaPart = DataSource.GetAlphaPart(CellAddress);
                        targetNumericPart = DataSource.GetNumericPart(CellAddress);
                    }
                    
                    // A copied reference-type time address is rebuilt for the target rather than
                    // copied as is; source below gets the same treatment. The call passes the
                    // referenced address first and the copied cell's parts second.
                    if (copyTime && (DataSource.IsAddressDynamic(CurrentCellMap.CellMap.Timeperiod)) && (CurrentCellMap.CellMap.TimeperiodType == MappingType.Reference))
                    {
                        sourceAlphaPart = DataSource.GetAlphaPart(CurrentCellMap.CellMap.Timeperiod);
                        sourceNumericPart = DataSource.GetNumericPart(CurrentCellMap.CellMap.Timeperiod);
                        TargetCellMap.CellMap.Timeperiod = GetReferenceCellAddress(sourceAlphaPart, sourceNumericPart, soucrceReferenceCellAlphaPart, sourceReferenceCellNumericPart, targetAlphaPart, targetNumericPart);
                    }
                    if (copySource && (DataSource.IsAddressDynamic(CurrentCellMap.CellMap.Source)) && (CurrentCellMap.CellMap.SourceType == MappingType.Reference))
                    {
                        sourceAlphaPart = DataSource.GetAlphaPart(CurrentCellMap.CellMap.Source);
                        sourceNumericPart = DataSource.GetNumericPart(CurrentCellMap.CellMap.Source);
                        TargetCellMap.CellMap.Source = GetReferenceCellAddress(sourceAlphaPart, sourceNumericPart, soucrceReferenceCellAlphaPart, sourceReferenceCellNumericPart, targetAlphaPart, targetNumericPart);
                    }
                    ExcelDataSource.AddMapping(CellAddress, TargetCellMap);
                    ExcelControl1.SetCellColor(CellAddress, System.Drawing.Color.LightGray);
                }
                UpdateDILinkSheet();
                Utility.IsProcessCompleted = false;
            }
        }

        /// <summary>
        /// Expects an absolute address with a leading "$" and a second "$", and returns the column
        /// between them. For example "$C$5" becomes "C$5", then "C", then "$C$". An address without
        /// a second "$" makes IndexOf return -1, and Substring throws.
        /// </summary>
        private string GetColumnAddress(string cellAddress)
        {
            string ColumnAddress = string.Empty;
            ColumnAddress = cellAddress.Substring(1);
            ColumnAddress = ColumnAddress.Substring(0, ColumnAddress.IndexOf("$"));
            ColumnAddress = "$" + ColumnAddress + "$";
            return ColumnAddress;
        }

        /// <summary>
        /// Keeps the referenced column when the copied cell and the target share a column,
        /// otherwise takes the target's column; rows follow the same rule. For example, with a
        /// referenced address "A"+"5", a copied cell "C"+"5" and a target "C"+"9", the columns
        /// match, giving "A", and the rows differ, giving "9", so the result is "A9".
        /// </summary>
        private string GetReferenceCellAddress(string ReferenceAlphaPart, string ReferenceNumericPart, string sourceAlphaPart, string sourceNumericPart, string targetAlphaPart, string targetNumericPart)
        {
            string cellAddress = string.Empty;
            if (sourceAlphaPart == targetAlphaPart)
            {
                cellAddress = ReferenceAlphaPart;
            }
            else
            {
                cellAddress = targetAlphaPart;
            }
            if (sourceNumericPart == targetNumericPart)
            {
                cellAddress += ReferenceNumericPart;
            }
            else
            {
                cellAddress += targetNumericPart;
            }
            return cellAddress;
        }

        /// <summary>
        /// Set only by the double-click handler and read by MappedValues, so it names the cell the
        /// open linking window is editing.
        /// </summary>
        public string CellAddress
        {
            get { return _CellAddress; }
            set { _CellAddress = value; }
        }
    }
}
