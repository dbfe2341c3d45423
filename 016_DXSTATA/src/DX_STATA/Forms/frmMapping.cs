/*
 * Drives the mapping step of the import wizard. When the form is activated after the source file
 * has changed, it builds a reader for the SAS or STATA file, parses the file into a table shown on
 * the Source Data tab, and lists the file's unused column headers. Each header is paired either
 * with a data element through Add, as a column mapping, or, when the header carries a value, with
 * a full value mapping from a child dialog, as a row mapping. Both kinds go into the DataSource
 * and into a local grid table. Finish processes the parsed rows into a database file.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Xml;

using DX_STATA.Classes;
using DX_STATA.Classes.ExceptionHandler;
using Infragistics.Win.UltraWinGrid;
using System.IO;


namespace DX_STATA.Forms
{
    /// <summary>
    /// This is the front end form for the import tool. This is where the
    /// mapping of data elements to columns takes place before processing.
    /// The process is started from the Finish button on the navigation bar.
    /// </summary>
    public partial class frmMapping : BaseForm
    {
      

        #region Private Variables

        /// <summary>
        /// Shared captions and column keys; the grid table's column names and the combo defaults
        /// all come from here, so the table builder, the caption code and the delete handler stay
        /// consistent.
        /// </summary>
        private Constants constants = Constants.Default;
        /// <summary>
        /// Replaced by ResetMappingTab, which also subscribes the progress handler; this first
        /// instance has no progress subscriber.
        /// </summary>
        private DataSource dataSource = new DataSource();

        /// <summary>
        /// Will store source data keval for combo boxes in Mapping tab 
        /// </summary>
        public DataValueMappingComboData ComboData = new DataValueMappingComboData();

        #endregion

        #region Constructor

        /// <summary>
        /// Builds the controls only; no data is loaded until the form is activated with a changed
        /// file.
        /// </summary>
        public frmMapping()
        {
            InitializeComponent();
        }

        #endregion

        #region Form Events

        /// <summary>
        /// Runs once per form instance, so the default caption is put at the head of each combo
        /// list once, before any value-mapping dialog reads the lists.
        /// </summary>
        private void frmMapping_Load(object sender, EventArgs e)
        {
            Utility.goFrmMain.Cursor = Cursors.WaitCursor;
            Utility.DisableAllToolBarButtons(ucDI5ToolBar);
            Utility.goFrmMain.Cursor = Cursors.Default;

            // Initialize the list of combo items: i.e. those caters to another form's output, let suppose frmDataValueMapping
            ComboData.Indicators.Add(constants.DefaultCaption);
            // The Units and SubgroupVals lists get the same leading default entry as the
            // Indicators list.
            ComboData.Units.Add(constants.DefaultCaption);
            ComboData.SubgroupVals.Add(constants.DefaultCaption);
        }

        /// <summary>
        /// Activated fires every time the form regains focus, so preferences are reapplied each
        /// time, while the mapping data is rebuilt only when the source file has been flagged as
        /// changed; otherwise earlier mappings survive navigation away and back.
        /// </summary>
        private void frmMapping_Activated(object sender, EventArgs e)
        {
            Utility.goFrmMain.Cursor = Cursors.WaitCursor;

            // ApplyUserPreferences sets the selected item again right after this, from the forms
            // name array.
            ucDI5NavigationBar.diprop_SelectedItem = this.Name;
            ApplyUserPreferences();

            if (Utility.gbFileChanged)
            {
                ResetMappingTab();
            }

            Utility.goFrmMain.Cursor = Cursors.Default;
        }

        /// <summary>
        /// The child dialog reports its choice through the SourceSelected event, which lands in
        /// AddSource and fills the read-only source box.
        /// </summary>
        private void btnSource_Click(object sender, EventArgs e)
        {
            try
            {
                frmAddSource child = new frmAddSource();
                child.SourceSelected += new SourceEventHandler(AddSource);
                child.ShowDialog();
            }
            catch (Exception eX)
            {
                ExceptionFacade.LogException(eX);
            }
        }
         /// <summary>
         /// Same pattern as the source button: the dialog raises AddTime and the handler writes the
         /// chosen period into the time box.
         /// </summary>
         private void btnTime_Click(object sender, EventArgs e)
        {
            try
            {
                frmAddTime child = new frmAddTime();
                child.AddTime += new TimeEventHandler(AddTime);
                child.ShowDialog();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>This method is to disable
        /// the user to enter any value in text box</summary>
         private void txtSource_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Marking every key press as handled discards typed characters; the designer also
            // attaches this handler to the time box, so both boxes get their text from the
            // AddSource and AddTime callbacks.
            e.Handled = true;
        }
        
        /// <summary>
        /// The same ComboData object is handed over through the constructor and again through the
        /// property; the callback later stores whatever ComboData the dialog passes back, so items
        /// added in the dialog are seen on its next opening.
        /// </summary>
        private void btnBrowse_Click(object sender, EventArgs e)
        {
            try
            {
                frmDataValueMapping child = new frmDataValueMapping(this.ComboData);

                // Pass the loaded keval object back again to SPO
                child.ComboData = ComboData;
                child.AfterInsertingDataValueMapping += new DataValueEventHandler(AfterInsertingDataValueMapping);
                child.ShowDialog();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Toggling the checkbox switches the tab between column mapping (Add) and value mapping
        /// (Browse).
        /// </summary>
        private void chkHasValue_CheckedChanged(object sender, EventArgs e)
        {
            ResetMappingTabButtons();
        }

        /// <summary>
        /// Column mapping: with a header selected, the chosen element is stored as a Column mapping
        /// with an empty Mapping, and its grid row records HasValue as False.
        /// </summary>
        private void btnApply_Click(object sender, EventArgs e)
        {
            // Add the element mappings to the data source
            if (cmbColumnHeaders.Text.ToString().Length > 0)
            {
                string  columnHeader = cmbColumnHeaders.Text;
                string diElement = cmbDIElement.Text;
                int AreaLevel = 1;
                DIElementMappings diElementMap = new DIElementMappings(columnHeader, diElement, DataProcessingTypes.Column);
                diElementMap.ElementMap = new Mapping("", "", "", "", "", "", "", "", "", "", "", 0);
                if (cmbDIElement.Text == constants.Area)
                {
                    // Only the Area element uses the level box. Example: "2" gives AreaLevel 2;
                    // "abc" shows an error and returns before anything is stored; an empty box or
                    // "0" skips parsing, so the map keeps the level its constructor set.
                    if ((txtAreaLevel.Text.Length > 0) && (txtAreaLevel.Text != "0"))
                    {
                        if (!int.TryParse(txtAreaLevel.Text, out AreaLevel))
                        {
                            Utility.ShowMsg(MessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                            return;
                        }
                        diElementMap.ElementMap.AreaLevel = AreaLevel;
                    }
                }
                // The header is stored in the DataSource first, then echoed in the grid, then
                // marked used, and the header combo is rebound so its list matches the reader's
                // available headers again.
                dataSource.AddMapping(columnHeader, diElementMap);
                AddValuesToMappedDataTable(columnHeader, diElement, false, diElementMap.ElementMap);
                fileReader.AddToUsedHeaders(columnHeader);
                cmbColumnHeaders.DataSource = fileReader.AvailableHeaders;
            }
        }

        /// <summary>
        /// The method deletes the column mapping as well as row mapping record 
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            // Select() returns an array of rows, so rows can be marked deleted inside the loop
            // without disturbing the enumeration; AcceptChanges afterwards removes them from the
            // table.
            try
            {
                string columnHeader;
                bool processingrow;

                foreach (DataRow MappedDataTableRow in MappedDataTable.Select())
                {
                    if ((bool)MappedDataTableRow[constants.DeleteRowCaption])
                    {
                        // Positions follow CreateMappedDataTableColumnHeaders: index 1 is the SAS
                        // or STATA label column holding the header, index 3 is HasValue.
                        columnHeader = MappedDataTableRow[1].ToString();
                        // HasValue was stored as bool.ToString(), i.e. "True" or "False";
                        // upper-casing turns "True" into "TRUE". True rows came from the
                        // value-mapping dialog and were added as Row mappings, false rows from Add
                        // as Column mappings, so the matching type is removed.
                        processingrow = (MappedDataTableRow[3].ToString().ToUpper() == "TRUE");

                        if (processingrow == true)
                        {
                            dataSource.RemoveMapping(columnHeader, DataProcessingTypes.Row);
                        }
                        else
                        {
                            dataSource.RemoveMapping(columnHeader, DataProcessingTypes.Column);
                        }

                        // Frees the header so it appears in the header combo again after the
                        // rebind below.
                        fileReader.RemoveFromUsedHeaders(columnHeader);
                        MappedDataTableRow.Delete();
                    }
                }
                MappedDataTable.AcceptChanges();
                cmbColumnHeaders.DataSource = fileReader.AvailableHeaders;
            }
            catch (Exception eX)
            {
                ExceptionFacade.LogException(eX);
            }
        }
       
        /// <summary>
        /// Any element change resets the level to 1, and the box is editable only for Area, which
        /// is the only element btnApply reads a level for.
        /// </summary>
        private void cmbDIElement_SelectedIndexChanged(object sender, EventArgs e)
        {
            txtAreaLevel.Text = "1";
            if (cmbDIElement.Text == constants.Area)
            {
                txtAreaLevel.Enabled = true;
            }
            else
            {
                txtAreaLevel.Enabled = false;
            }
        }

        #endregion

        #region Import

        private void ucDI5NavigationBar_DINav_Finish_Clicked()
        {
            try
            {
                // Processing writes into a temp copy of the template. The user's chosen file is
                // written only after ProcessData succeeds, so a failure leaves it untouched.
                string destinationFileName = Utility.gsTempFldrPath + "temp" + Utility.APP_NAME + ".mdb";
                string strFileName = string.Empty;
                int AreaLevel = 1;
                // The template database copied for every run; processing never writes into it
                // directly.
                string templateFile = Utility.gsDefaultDbFileName;

                Utility.goDlgsave.Filter = "Access files (*.mdb)|*.mdb";
                // Cancelling the save dialog leaves everything unchanged and only hides the
                // progress bar.
                if (Utility.goDlgsave.ShowDialog() == DialogResult.OK)
                {
                    strFileName = Utility.goDlgsave.FileName;

                    Utility.goFrmMain.Cursor = Cursors.WaitCursor;

                    try
                    {
                        // A failure to delete a stale temp file is reported but not fatal here; if
                        // the file still exists, the File.Copy below throws because it does not
                        // overwrite, and the outer catch reports that.
                        if (File.Exists(destinationFileName))
                        {
                            File.Delete(destinationFileName);
                        }
                    }
                    catch (Exception eX)
                    {
                        Utility.ShowErrorMessage(eX);
                    }

                    File.Copy(templateFile, destinationFileName);

                    // Defaults typed on the Default tab go into a single Mapping passed to
                    // ProcessData, with the level fixed at the value of AreaLevel above, 1.
                    Mapping mapMapping = new Mapping(txtIndicator.Text, txtUnit.Text, "", "", "", "", txtSubgroup.Text, txtArea.Text, txtAreaId.Text, txtTime.Text, txtSource.Text, AreaLevel);
                    mapMapping.UseSubgroupVal = true;
                    
                    // The bar's maximum must be set before ProcessData runs, because processing
                    // raises incrementProgressBar events against it.
                    setupProgressBar();
                    if (!dataSource.ProcessData(sourceDataTable, mapMapping, destinationFileName))
                    {
                        throw new InvalidOperationException("The data could not be imported.");
                    }

                    // Overwrite is allowed, so picking an existing file in the save dialog
                    // replaces it.
                    File.Copy(destinationFileName, strFileName, true);

                    Utility.goFrmMain.Cursor = Cursors.Default;
                    Utility.ClearObjects(true);
                }
            }
            catch (Exception eX)
            {
                // On any failure the cursor and progress bar are restored and the error is shown;
                // the user's chosen file has not been written at that point.
                Utility.goStatusBar.mProgressBar.Hide();
                Utility.goFrmMain.Cursor = Cursors.Default;
                Utility.ShowErrorMessage(eX);
            }
            Utility.goStatusBar.mProgressBar.Hide();
        }

        #endregion

        #region UC's Events
        /// <summary>
        /// Cancel discards the wizard's state through the shared utility.
        /// </summary>
        private void uc_DI5_NavigationBar1_DINav_Cancel_Clicked()
        {
            Utility.ClearObjects(true);
        }
        /// <summary>
        /// Moves to the form listed before this one in the shared forms name array.
        /// </summary>
        private void uc_DI5_NavigationBar1_DINav_Previous_Clicked()
        {
            Utility.FindAndDisplayThisAppForm(Utility.GetNavigationForm(Utility.gsFormsNameArray, this.Name, "PREV"));
        }
        /// <summary>
        /// Choosing this same form in the navigation combo is ignored, so the form is not shown
        /// again over itself.
        /// </summary>
        private void uc_DI5_NavigationBar1_DINav_FormSelection_Changed(string sFormName)
        {
            if (sFormName != this.Name)
            {
                Utility.FindAndDisplayThisAppForm(sFormName);
            }
        }
        #endregion

        #region User-defined Functions

        void AddSource(string sSource)
        {
            txtSource.Text = sSource;
        }

        void AddTime(string sTime)
        {

            txtTime.Text = sTime;

        }

        /// <summary>
        /// Rereads the language file on every activation and refreshes the navigation bar's form
        /// list before applying the language texts.
        /// </summary>
        private void ApplyUserPreferences()
        {
            XmlDocument xmlLanguage = new XmlDocument();
            xmlLanguage = Utility.GetLngFileWithPath();

            ucDI5NavigationBar.diprop_RTL = Utility.RTL;
            ucDI5CaptionBar.diprop_CaptionLeft = Utility.gsFormsNameArray[1, 1];
            Utility.MakeNavigationCombo(ref	ucDI5NavigationBar);
            ucDI5NavigationBar.diprop_SelectedItem = Utility.gsFormsNameArray[1, 0];
            
            ApplyLanguageSettings(xmlLanguage);
        }
        
        /// <summary>
        /// Rebuilds all mapping state for a new source file. Order matters: the reader must exist
        /// before the header list and the parse, the table must be bound to the grid before its
        /// columns can be captioned or formatted by key, and the changed flag is cleared last so
        /// later activations keep the mappings.
        /// </summary>
        private void ResetMappingTab()
        {
            dataSource = new DataSource();
            // The new DataSource needs this subscription; without it the status bar does not
            // advance during Finish.
            dataSource.incrementProgressBar += new dataSourceEventHandler(incrementProgressBar);
            chkHasValue.Checked = false;
            ResetMappingTabButtons();
            fileReader = GetFileReader(Utility.sourceFileType);
            
            cmbColumnHeaders.DataSource = fileReader.AvailableHeaders;
            sourceDataTable = fileReader.ParseData();
            MappedDataTable = CreateMappedDataTableColumnHeaders();

            dgSource.DataSource = sourceDataTable;
            // The element list from the DataSource replaces the items set in the designer.
            cmbDIElement.DataSource = dataSource.DIElements;
            dgMapDetails.DataSource = MappedDataTable;

            GetLngBasedGridColHeader(ref dgMapDetails);

            setGridAppearance(ref dgSource, false, false);
            setGridAppearance(ref dgMapDetails, true, true);
            FormatGridColumns(dgMapDetails);

            Utility.gbFileChanged = false; 
        }

        /// <summary>
        /// Only SasFile selects the SAS reader; every other source type gets the STATA reader, both
        /// reading the file named in Utility.gsSourceFileName.
        /// </summary>
        private DataFileReader GetFileReader(SourceType sourceFileType)
        {
            DataFileReader reader;
            if (sourceFileType == SourceType.SasFile)
                reader = DataFileReaderFactory.CreateDataFileReader("SAS", Utility.gsSourceFileName);
            else
                reader = DataFileReaderFactory.CreateDataFileReader("STATA", Utility.gsSourceFileName);

            return reader;
        }

        /// <summary>
        /// Cell clicks enter edit mode, but every column starts disabled and only the delete
        /// checkbox column is re-enabled, so users can tick rows for deletion without editing
        /// mapping values.
        /// </summary>
        private void FormatGridColumns(UltraGrid mapDetailsGrid)
        {
            // formatting the grid
            mapDetailsGrid.DisplayLayout.Bands[0].Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit;
            mapDetailsGrid.DisplayLayout.Bands[0].Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
                        
            //Set all columns to non editable to start
            for (int i = 0; i <= mapDetailsGrid.DisplayLayout.Bands[0].Columns.Count - 1; i++)
            {
                mapDetailsGrid.DisplayLayout.Bands[0].Columns[i].CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            }

            // Make the 'Delete Row' column editable
            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.DeleteRowCaption].CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit;
        }

         /// <summary>
         /// The maximum is derived by the DataSource from the row count of the parsed source table;
         /// failures are logged and processing still continues.
         /// </summary>
         private void setupProgressBar()
        {
            int maxNumberOfRecords = 0;

            try
            {
                maxNumberOfRecords = dataSource.MaxProgressbarValue(sourceDataTable.Rows.Count);

                Utility.SetProgressbar(0, maxNumberOfRecords);
                Utility.goStatusBar.mProgressBar.Width = Utility.goStatusBar.Panels[0].Width;
            }
            catch (Exception eX)
            {
                ExceptionFacade.LogException(eX);
            }
        }

        /// <summary>
        /// Values at or above the maximum are ignored. Every 30th value (0, 30, 60 …) repaints the
        /// main form and pumps messages so the window stays responsive during a long import; for
        /// example 61 only moves the bar.
        /// </summary>
        private void incrementProgressBar(int value)
        {
            try
            {
                if (value < Utility.goStatusBar.mProgressBar.Maximum)
                {
                    if (value % 30 == 0)
                    {
                        Utility.goFrmMain.Refresh();
                        Application.DoEvents();
                    }
                    Utility.goStatusBar.mProgressBar.Width = Utility.goStatusBar.Panels[0].Width;
                    Utility.goStatusBar.mProgressBar.Value = value;
                }
            }
            catch (Exception eX)
            {
                ExceptionFacade.LogException(eX);
            }
        }
	
        /// <summary>
        /// Builds the eleven-column table behind the mapped grid. Column order is relied on by
        /// index in AddValuesToMappedDataTable and btnDelete_Click, so a new column must be added
        /// after the existing ones or those indexes updated.
        /// </summary>
        private DataTable CreateMappedDataTableColumnHeaders()
        {
            DataTable mappedTable = new DataTable();

            string sasStataLabel = string.Empty;

            // The label column's name depends on the application name; GetLngBasedGridColHeader
            // makes the same test to find that column, so the two must stay in sync.
            if (Utility.APP_NAME == "DX STATA")
                sasStataLabel = constants.StataLabelCaption;
            else
                sasStataLabel = constants.SasLabelCaption;            

            mappedTable.Columns.Add(constants.DeleteRowCaption, typeof(Boolean));
            mappedTable.Columns.Add(sasStataLabel);
            mappedTable.Columns.Add(constants.DiElements);
            mappedTable.Columns.Add(constants.HasValue);
            mappedTable.Columns.Add(constants.Indicator);
            mappedTable.Columns.Add(constants.Unit);
            mappedTable.Columns.Add(constants.SubgroupVals);
            mappedTable.Columns.Add(constants.Age);
            mappedTable.Columns.Add(constants.Sex);
            mappedTable.Columns.Add(constants.Location);
            mappedTable.Columns.Add(constants.Others);

            return mappedTable;
        }

        /// <summary>
        /// Adds value to the grid.
        /// </summary>
        /// <param name="columnHeader"></param>
        /// <param name="diElement"></param>
        /// <param name="hasValue"></param>
        /// <param name="elementMap"></param>
        private void AddValuesToMappedDataTable(string columnHeader, string diElement, bool hasValue, Mapping elementMap)
        {
            // Fills the row by position in the order CreateMappedDataTableColumnHeaders defines;
            // the delete flag starts false and HasValue is stored as the text "True" or "False".
            DataRow newRow = MappedDataTable.NewRow();

            newRow[constants.DeleteRowCaption] = false;
            newRow[1] = columnHeader;
            newRow[2] = diElement;
            newRow[3] = hasValue.ToString();
            newRow[4] = elementMap.Indicator;
            newRow[5] = elementMap.Unit;
            newRow[6] = elementMap.SubgroupVal;
            newRow[7] = elementMap.SubgroupAge;
            newRow[8] = elementMap.SubgroupSex;
            newRow[9] = elementMap.SubgroupLocation;
            newRow[10] = elementMap.SubgroupOther;

            MappedDataTable.Rows.Add(newRow);
            // Accepting at once keeps new rows in the Unchanged state, matching the rows that
            // btnDelete_Click removes and then accepts.
            MappedDataTable.AcceptChanges();
        }

 

        /// <summary>
        /// Populate the input combo from the keval object loaded in frmDataValueMapping
        /// </summary>
        /// <param name="elementMap"></param>
        /// <param name="comboData"></param>
        private void AfterInsertingDataValueMapping(Mapping elementMap,DataValueMappingComboData comboData)
        {
            // Callback from the value-mapping dialog: the returned combo data replaces the form's
            // copy, and the mapping is stored as a Row mapping for the selected header, with
            // HasValue True in the grid.
            try
            {
                ComboData = comboData;
                string columnHeader = cmbColumnHeaders.Text;
                string diElement = cmbDIElement.Text;

                DIElementMappings diElementMap = new DIElementMappings(columnHeader, diElement, DataProcessingTypes.Row);
                diElementMap.ElementMap = elementMap;

                dataSource.AddMapping(columnHeader, diElementMap);
                AddValuesToMappedDataTable(columnHeader, diElement, true, diElementMap.ElementMap);
                fileReader.AddToUsedHeaders(columnHeader);
                cmbColumnHeaders.DataSource = fileReader.AvailableHeaders;

            }
            catch (Exception)
            { 
            }
        }

        /// <summary>
        /// Changes the state of the buttons on the Columns tab.
        /// </summary>
        private void ResetMappingTabButtons()
        {
            // When the header has a value, Browse opens the value-mapping dialog and the element
            // is forced to the data value caption; otherwise Add is used and the element selection
            // is cleared.
            bool hasValue = chkHasValue.Checked;

            btnBrowse.Enabled = hasValue;
            btnAdd.Enabled = !hasValue;
            cmbDIElement.Enabled = !hasValue;
            
            if (hasValue)
                cmbDIElement.Text = constants.DataValue;
            else
                cmbDIElement.SelectedIndex = -1;
        }

        /// <summary>
        /// Sets mirroring on the panels and tab from the RTL flag and loads each label, tab caption
        /// and tooltip text by key from the language file. A new ToolTip is created on each call;
        /// the right-to-left block only turns right-to-left on.
        /// </summary>
        private void ApplyLanguageSettings(XmlDocument XMLFile)
        {
            ToolTip toolTip1 = new System.Windows.Forms.ToolTip();
            
            ucDI5CaptionBar.diprop_RTL = Utility.RTL;

            //navigation bar
            Utility.SetNavigationBarText(XMLFile, ucDI5NavigationBar);

            //tool  bar
            Utility.SetToolBarText(ref XMLFile, ucDI5ToolBar);

            // control
            pnlMain.Mirrored = Utility.RTL;
            pnlTable.Mirrored = Utility.RTL;
            pnlTop1.Mirrored= Utility.RTL; 
            pnlTopBarBottom.Mirrored = Utility.RTL;
            pnlTop.Mirrored = Utility.RTL; 
            pnlSPO.Mirrored = Utility.RTL;
            pnlColMain.Mirrored = Utility.RTL;
            pnlCol2.Mirrored = Utility.RTL;
            pnlColHeader2.Mirrored = Utility.RTL;
            pnlCol1.Mirrored = Utility.RTL;
            tab.Mirrored = Utility.RTL;

            lblColumnHeaders.Text = Utility.GetLngStringValue(XMLFile,"DX_STATA_COL_HEADERS");
            lblDIElements.Text = Utility.GetLngStringValue(XMLFile,"DX_STATA_DI_ELEMENTS");
            chkHasValue.Text = Utility.GetLngStringValue(XMLFile,"DX_STATA_COL_HAS_VALUE");
            tbSource.Text = Utility.GetLngStringValue(XMLFile,"DX_STATA_SOURCE_DATA"); // source data
            tbColumns.Text = Utility.GetLngStringValue(XMLFile,"MAPPING"); 
            tbtable.Text = Utility.GetLngStringValue(XMLFile,"DEFAULT");
            lblMapped.Text = Utility.GetLngStringValue(XMLFile,"DX_STATA_MAPPED");

            lblArea.Text = Utility.GetLngStringValue(XMLFile, "AREA");// "Area";
            lblAreaId.Text = Utility.GetLngStringValue(XMLFile, "AREAID");// "Area Id";
            lblIndicator.Text = Utility.GetLngStringValue(XMLFile, "INDICATOR");// "Indicator";
            lblSource.Text = Utility.GetLngStringValue(XMLFile, "SOURCE");// "Source";
            lblSubgroup.Text = Utility.GetLngStringValue(XMLFile, "SUBGROUP");// "Subgroup";
            lblTime.Text = Utility.GetLngStringValue(XMLFile, "TIME");// "Time";
            lblUnit.Text = Utility.GetLngStringValue(XMLFile, "UNIT"); //"Unit";

            toolTip1.SetToolTip(btnBrowse, Utility.GetLngStringValue(XMLFile, "Browse"));
            toolTip1.SetToolTip(btnAdd, Utility.GetLngStringValue(XMLFile, "ADD"));
            toolTip1.SetToolTip(btnDelete, Utility.GetLngStringValue(XMLFile, "DELETE"));
            if (Utility.RTL )
            {
                tab.RightToLeft = RightToLeft.Yes;
                tbSource.RightToLeft = RightToLeft.Yes;
                tbColumns.RightToLeft = RightToLeft.Yes;
                tbtable.RightToLeft = RightToLeft.Yes;

                txtArea.RightToLeft = RightToLeft.Yes;
                txtAreaId.RightToLeft = RightToLeft.Yes;
                txtIndicator.RightToLeft = RightToLeft.Yes;
                txtSource.RightToLeft = RightToLeft.Yes;
                txtSubgroup.RightToLeft = RightToLeft.Yes;
                txtTime.RightToLeft = RightToLeft.Yes;
                txtUnit.RightToLeft = RightToLeft.Yes;
                txtAreaLevel.RightToLeft = RightToLeft.Yes;

                chkHasValue.RightToLeft = RightToLeft.Yes;
                cmbColumnHeaders.RightToLeft = RightToLeft.Yes;
                cmbDIElement.RightToLeft = RightToLeft.Yes;
            }
        }

        /// <summary>
        /// Header captions can only be set after the table has been bound to the grid, because the
        /// columns are looked up by their keys in the grid's first band.
        /// </summary>
        private void GetLngBasedGridColHeader(ref UltraGrid mapDetailsGrid)
        {
            XmlDocument xmlLanguage = new XmlDocument();
            xmlLanguage = Utility.GetLngFileWithPath();

            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.DiElements].Header.Caption = Utility.GetLngStringValue(xmlLanguage,"DX_STATA_DI_ELEMENTS"); 
            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.HasValue].Header.Caption = Utility.GetLngStringValue(xmlLanguage,"DX_STATA_HAS_VALUE");// "Has Value";
            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.Age].Header.Caption = Utility.GetLngStringValue(xmlLanguage,"AGE");// "Age";
            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.Sex].Header.Caption = Utility.GetLngStringValue(xmlLanguage,"SEX"); // "Sex";
            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.Location].Header.Caption = Utility.GetLngStringValue(xmlLanguage,"LOCATION");// "Location";
            mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.Others].Header.Caption = Utility.GetLngStringValue(xmlLanguage,"OTHERS");// "Others";
            if (Utility.APP_NAME == "DX STATA")
            {
                mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.StataLabelCaption].Header.Caption = "STATA " + Utility.GetLngStringValue(xmlLanguage, "LABEL");
            }
            else
            {
                mapDetailsGrid.DisplayLayout.Bands[0].Columns[constants.SasLabelCaption].Header.Caption = "SAS " + Utility.GetLngStringValue(xmlLanguage, "LABEL");
            }

            // Second pass: any caption that is itself a key in the language file is replaced by
            // its translation; captions with no entry, where the lookup returns empty, are left
            // unchanged.
            for (int iTblCounter = 0; iTblCounter <= mapDetailsGrid.DisplayLayout.Bands[0].Columns.Count - 1; iTblCounter++)
            {
                if (Utility.GetLngStringValue(xmlLanguage, mapDetailsGrid.DisplayLayout.Bands[0].Columns[iTblCounter].Header.Caption) != "")
                {
                    mapDetailsGrid.DisplayLayout.Bands[0].Columns[iTblCounter].Header.Caption = Utility.GetLngStringValue(xmlLanguage, mapDetailsGrid.DisplayLayout.Bands[0].Columns[iTblCounter].Header.Caption);
                }   
            }
        }

        #endregion

         /// <summary>
         /// Parsed source rows, shown on the Source Data tab and passed to ProcessData; null until
         /// ResetMappingTab first runs.
         /// </summary>
         private DataTable sourceDataTable;
         /// <summary>
         /// Tracks which headers are used; its AvailableHeaders list feeds the header combo after
         /// every add or delete.
         /// </summary>
         private DataFileReader fileReader;
         /// <summary>
         /// Backing table for the mapped grid, recreated on each reset, so grid rows always mirror
         /// the DataSource mappings added since then.
         /// </summary>
         private DataTable MappedDataTable;
    
    }
}
