Option Strict Off
Option Explicit On

Imports System.IO
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The mapping step's construction, event wiring and the members its other pieces call: the
''' default tab's dialogs, the denominator menu, importing a .dxs and showing one cell's mapping.
''' </summary>
Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Each dialog is held in a WithEvents field so its events reach this form's handlers. The
    ''' import options dialog sets mbDefault, mbRows and mbCols through selected_ImportOptions, and
    ''' ImportDXS reads them once the dialog closes.
    ''' </summary>
    Private WithEvents moFrmImportOptions As frmImpOption
    Private WithEvents moFrmArea As frmArea
    Private WithEvents moFrmSource As frmAddSource
    Private WithEvents moFrmTime As frmAddTime
    ''' <summary>
    ''' The denominator dialog reports back through evt_SetDenominator and
    ''' evt_RemoveDenominatorInfo, which are handled in the Denominators region.
    ''' </summary>
    Private WithEvents moFrmDenominator As frmDenominator

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Mirrored = AppGeneral.RTL
        moExcel = New clsExcel
        ' ShowMappedInfo joins each value and its GID with msDelimiter and splits them again on
        ' the same delimiter.
        msDelimiter = GID_DELIMITER
        ' The per-table arrays hold one empty slot until the first output is read.
        ReDim mdtbCols(0), mdtbRows(0), mdtbMappedCols(0), mdtbMappedRows(0), mdtbMapTypeCols(0), mdtbMapTypeRows(0)
        ' With a single Nothing slot at index 0, SetDefaultValue's IsNothing check makes edits on
        ' the default tab do nothing until an output has been read.
        ReDim mdtbValue(0), mdtbSPOTable(0), mdtbDefaultDT(0), mdtbDenominator(0), mdtbTableCaption(0)
        ' The output grid's context menu offers mnuSetDeno and mnuRemoveDeno, and both act on the
        ' grid's active cell.
        dgSPO.ContextMenuStrip = ctxMenu
        ' These handlers are attached here instead of through Handles clauses. The two checkboxes
        ' decide in ReadFromTables whether the second grids show the mapped tables or their bound
        ' copies.
        AddHandler dgCol1.DoubleClickHeader, AddressOf dgCol1_DoubleClickHeader
        AddHandler dgRow1.DoubleClickRow, AddressOf dgRow1_DoubleClickRow
        AddHandler dgCol2.InitializeRow, AddressOf moUGrid_Col2_InitializeRow
        AddHandler dgRow2.InitializeRow, AddressOf moUGrid_Row2_InitializeRow
        AddHandler dgSPO.InitializeRow, AddressOf moUGrid_SPO_InitializeRow
        AddHandler dgSPO.KeyDown, AddressOf dgSPO_KeyDown
        AddHandler chkColGid.CheckedChanged, AddressOf chk_ColGid_CheckedChanged
        AddHandler chkMpped.CheckedChanged, AddressOf chk_rowGid_CheckedChanged
        AddHandler ucDI5ToolBar.DI_ToolBar_Button_Clicked, AddressOf DI5ToolBar1_DI_ToolBar_Button_Clicked
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Navigation"

    Private Sub frmMapping_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The output is read again only after step 1 ran SPSS again or the database changed, so
        ' the mappings survive the activations that follow each dialog.
        If IsNothing(mdtbDT) OrElse gbSpssFilechanged OrElse msDBFilename <> gsMainDatabaseFile Then
            ReloadControlsAndFillValues()
            gbSpssFilechanged = False
        End If
        ApplyUserPreferences()
        LoadToolBarButtons(tab.SelectedTab Is tbSPO)
        goFrmMain.Cursor = Cursors.Default
    End Sub

    Private Sub ucDI5NavigationBar_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        ' The target form is looked up in gsSPSFormsArray relative to this form's Name, using the
        ' "PREV" direction.
        FindAndDisplayThisAppForm(GetNavigationForm(gsSPSFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub ucDI5NavigationBar_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub ucDI5NavigationBar_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        ' gbMultipleFiles chooses between the batch path, with one workbook per input and a shared
        ' log, and a single workbook.
        If gbMultipleFiles Then
            GenerateMultipleDES()
        Else
            GenerateDES()
        End If
    End Sub

    ''' <summary>
    ''' Several input files: each one's output (the temp .spo made in step 1) is read, its .dxs
    ''' applied with the shared defaults, and its workbook written as Data_&lt;name&gt;.xls; one
    ''' log lists what stayed unmapped, and is opened at the end.
    ''' </summary>
    Private Sub GenerateMultipleDES()
        ' WriteLogFileHeader opens mOutput, which every later Write call in the loop writes to.
        ' WriteClosingTags closes it, so it must run after the loop and before showLogFile.
        WriteLogFileHeader()
        For Each oEntry As DictionaryEntry In ghtDXSFileNames
            ' The entry's Value is the output path and its Key is the .dxs path. Reloading must
            ' come before ImportDXS, because the import matches saved headers against the tables
            ' just read.
            goSpssOutputDoc = goSpssApp.OpenOutputDoc(oEntry.Value.ToString)
            ReloadControlsAndFillValues()
            WriteDXSFileNameInLog(oEntry.Key.ToString)
            ' Passing True skips the options dialog, applies every part, and first writes the
            ' global defaults into the .dxs file.
            ImportDXS(oEntry.Key.ToString, True)
            ' The workbook name comes from the .dxs key, e.g. a key ending in Survey.dxs gives
            ' Data_Survey.xls.
            GenerateDES("Data_" & Path.GetFileNameWithoutExtension(oEntry.Key.ToString) & ".xls", True, False)
        Next
        WriteClosingTags()
        showLogFile()
        ClearObjects(False)
    End Sub

    Private Sub ucDI5NavigationBar_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Choosing this same form in the navigation list does nothing.
        If Not sFormName = Me.Name Then FindAndDisplayThisAppForm(sFormName)
    End Sub

    Private Sub cmbTables_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTables.SelectedValueChanged
        ' Only an Integer is taken as a table index; Nothing or a value of any other type returns
        ' without reading anything.
        If IsNothing(cmbTables.SelectedValue) OrElse Not TypeOf cmbTables.SelectedValue Is Integer Then Exit Sub
        ReadSPOFile(CInt(cmbTables.SelectedValue))
        ' This runs after ReadSPOFile so that the default tab shows the defaults stored at
        ' miTableIndex.
        SetDefaultTabValues(mdtbDefaultDT(miTableIndex))
    End Sub

    Private Sub tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab.SelectedIndexChanged
        ' The cell information button is offered on the output tab only.
        LoadToolBarButtons(tab.SelectedTab Is tbSPO)
    End Sub

    Private Sub ApplyLangugeSettings()
        Dim oLanguageFile As Xml.XmlDocument = GetLanguageFile()
        SetToolBarText(oLanguageFile, ucDI5ToolBar)
        SetNavigationBarText(oLanguageFile, ucDI5NavigationBar)
        tbSPO.Text = GetLngStringValue(oLanguageFile, "VIEW")
        tbColumns.Text = GetLngStringValue(oLanguageFile, "COLUMNS")
        tbtable.Text = GetLngStringValue(oLanguageFile, "DEFAULT")
        tbRows.Text = GetLngStringValue(oLanguageFile, "ROWS")
        ucDI5CaptionBar.diprop_RTL = RTL
    End Sub

#End Region

#Region "Default tab"

    ''' <summary>Stores one element of the current table's defaults.</summary>
    Private Sub SetDefaultValue(ByVal sElement As String, ByVal sValue As String, ByVal sGID As String)
        ' This also drops the selection events that the combos raise before any table exists.
        If IsNothing(mdtbDefaultDT(miTableIndex)) Then Exit Sub
        ' Select(...)(0) throws if the defaults table has no row for sElement. The element name
        ' goes into the filter unescaped, and the callers pass fixed names.
        Dim drow As DataRow = mdtbDefaultDT(miTableIndex).Select("Element='" & sElement & "'")(0)
        drow("Value") = sValue.Trim
        ' A blank value also clears the GID, so clearing an element leaves no stale ID behind.
        drow("GID") = If(sValue.Trim.Length > 0, sGID, "")
        mdtbDefaultDT(miTableIndex).AcceptChanges()
    End Sub

    Private Sub cmbIndicator_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbIndicator.SelectedValueChanged
        ' Concatenating with "" turns a Nothing SelectedValue into an empty GID instead of failing
        ' in CStr.
        SetDefaultValue("Indicator", cmbIndicator.Text, CStr(cmbIndicator.SelectedValue & ""))
    End Sub

    Private Sub cmbUnit_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnit.SelectedValueChanged
        SetDefaultValue("Unit", cmbUnit.Text, CStr(cmbUnit.SelectedValue & ""))
    End Sub

    Private Sub cmbSubgroup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSubgroup.SelectedValueChanged
        SetDefaultValue("Subgroup", cmbSubgroup.Text, CStr(cmbSubgroup.SelectedValue & ""))
    End Sub

    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        ' The source is stored both as the global default and in the current table's defaults,
        ' always with an empty GID.
        gsDefaultSource = cmbSource.Text
        SetDefaultValue("Source", cmbSource.Text, "")
    End Sub

    Private Sub nudDecimal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudDecimal.ValueChanged
        SetDefaultValue("Decimals", nudDecimal.Value.ToString, "")
    End Sub

    Private Sub btnSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSource.Click
        ' A new dialog is made on each click, and assigning it to the WithEvents field rewires its
        ' events to that instance. The result arrives through the handlers below while ShowDialog
        ' is blocking.
        moFrmSource = New frmAddSource
        moFrmSource.ShowDialog()
    End Sub

    Private Sub btnTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTime.Click
        moFrmTime = New frmAddTime
        moFrmTime.ShowDialog()
    End Sub

    Private Sub btnArea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArea.Click
        moFrmArea = New frmArea
        moFrmArea.TablePrefix = msTablePrefix
        moFrmArea.LanguageCode = msLngCode
        moFrmArea.ShowDialog()
    End Sub

    Private Sub moFrmSource_SourceSelected(ByVal sValue As String) Handles moFrmSource.SourceSelected
        ' Contains keeps a chosen source from being listed twice.
        If Not cmbSource.Items.Contains(sValue) Then cmbSource.Items.Add(sValue)
        cmbSource.Text = sValue
        gsDefaultSource = sValue
        SetDefaultValue("Source", sValue, "")
    End Sub

    Private Sub moFrmArea_SetArea(ByVal sAreaName As String, ByVal sAreaId As String) Handles moFrmArea.SetArea
        txtArea.Text = sAreaName
        txtAreaId.Text = sAreaId
        ' The global default keeps the name and the ID in one string joined by GID_DELIMITER,
        ' while the table default stores them in separate Value and GID cells.
        gsDefaultArea = sAreaName & GID_DELIMITER & sAreaId
        SetDefaultValue("Area", sAreaName, sAreaId)
    End Sub

    Private Sub moFrmTime_AddTime(ByVal sTime As String) Handles moFrmTime.AddTime
        txtTime.Text = sTime
        gsDefaultTime = sTime
        SetDefaultValue("Timeperiod", sTime, "")
    End Sub

#End Region

#Region "Denominators"

    ''' <summary>
    ''' Makes an empty denominator table for iTableIndex, and for every lower index that has none.
    ''' </summary>
    Private Sub createDenominatorTable(ByVal iTableIndex As Integer)
        ' The slot at iTableIndex is always replaced, which discards its pairs, while lower slots
        ' are filled only if they are Nothing. E.g. for index 2 with slots 0 and 1 empty, all
        ' three are created. The array must already be longer than iTableIndex.
        For i As Integer = 0 To iTableIndex
            If i = iTableIndex OrElse IsNothing(mdtbDenominator(i)) Then
                ' Tables are named DenominatorTable plus the index, e.g. DenominatorTable2.
                ' importColumns looks up a saved .dxs table by the same name.
                mdtbDenominator(i) = New DataTable(DENOMINATOR_TBLNAME & CStr(i))
                ' Both columns are strings, so every Select filter on them compares quoted text
                ' such as '3'.
                mdtbDenominator(i).Columns.Add("DenominatorCol", GetType(String))
                mdtbDenominator(i).Columns.Add("AppliedCol", GetType(String))
            End If
        Next
    End Sub

    ''' <summary>Records that data column iAppliedCol takes its denominator from column iDenominatorCol.</summary>
    Private Sub SetDenominatorCol(ByVal iDenominatorCol As Integer, ByVal iAppliedCol As Integer, ByVal iTableIndex As Integer)
        ' An identical pair is added only once.
        If mdtbDenominator(iTableIndex).Select("DenominatorCol='" & iDenominatorCol & "' and AppliedCol='" & iAppliedCol & "'").Length = 0 Then
            mdtbDenominator(iTableIndex).Rows.Add(New String() {CStr(iDenominatorCol), CStr(iAppliedCol)})
            mdtbDenominator(iTableIndex).AcceptChanges()
        End If
        ' The output grid is rebuilt only for the table on screen. importColumns also calls this
        ' method for other tables during a batch import.
        If iTableIndex = miTableIndex Then CreateSPOTable(True, iTableIndex)
    End Sub

    ''' <summary>The data column (without the row-label columns) of the active output cell; -1 outside the data.</summary>
    Private Function ActiveDataColumn() As Integer
        If IsNothing(dgSPO.ActiveCell) Then Return -1
        ' E.g. with two row-label columns, an active cell in grid column 5 gives data column 3. A
        ' cell in a label column gives a negative number.
        Return dgSPO.ActiveCell.Column.Index - mdtbRows(miTableIndex).Columns.Count
    End Function

    Private Sub mnuSetDeno_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSetDeno.Click
        ' Until a table's column headers exist, neither menu item does anything.
        If IsNothing(mdtbCols(miTableIndex)) Then Exit Sub
        moFrmDenominator = New frmDenominator
        moFrmDenominator.prp_SetDenominatorColumn = ActiveDataColumn()
        moFrmDenominator.prp_SetCurTbl = mdtbCols(miTableIndex)
        ' The dialog receives the same DataTable object that is stored in the array, not a copy.
        moFrmDenominator.prp_SetDenominatorTbl = mdtbDenominator(miTableIndex)
        moFrmDenominator.ShowDialog()
    End Sub

    Private Sub mnuRemoveDeno_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveDeno.Click
        If IsNothing(mdtbCols(miTableIndex)) Then Exit Sub
        ' Only pairs whose denominator is the active column are removed. Pairs where that column
        ' is merely the applied column stay.
        For Each drow As DataRow In mdtbDenominator(miTableIndex).Select("DenominatorCol='" & ActiveDataColumn() & "'")
            drow.Delete()
        Next
        mdtbDenominator(miTableIndex).AcceptChanges()
        CreateSPOTable(True, miTableIndex)
    End Sub

    Private Sub moFrmDenominator_evt_RemoveDenominatorInfo() Handles moFrmDenominator.evt_RemoveDenominatorInfo
        ' This clears every pair of the current table without rebuilding the output grid, unlike
        ' mnuRemoveDeno.
        mdtbDenominator(miTableIndex).Rows.Clear()
        mdtbDenominator(miTableIndex).AcceptChanges()
    End Sub

    Private Sub moFrmDenominator_evt_SetDenominator(ByVal sDenominatorCol As String, ByVal iDenominatorColNum As Integer, ByVal iAppliedColNum As Integer) Handles moFrmDenominator.evt_SetDenominator
        SetDenominatorCol(iDenominatorColNum, iAppliedColNum, miTableIndex)
    End Sub

#End Region

#Region "Mapping file and cell information"

    ''' <summary>
    ''' Reads a .dxs and applies the parts chosen in frmImpOption (defaults, rows, columns) to the
    ''' tables whose headers match by text. With bForMultipleFiles the file is taken as given and
    ''' every part is applied without asking.
    ''' </summary>
    Private Sub ImportDXS(ByVal sFilename As String, ByVal bForMultipleFiles As Boolean)
        Dim dts As DataSet
        ' An empty name opens the file dialog in gsDXSFldr, and cancelling it returns without
        ' changes.
        If sFilename.Length = 0 Then
            With goDlgopen
                .InitialDirectory = gsDXSFldr
                .Filter = DXS_FILTER
                .FileName = ""
                If .ShowDialog() <> DialogResult.OK Then Exit Sub
                sFilename = .FileName
            End With
            ' Repaints the form after the dialog closes and before the long read starts.
            Refresh()
        End If
        If Not File.Exists(sFilename) Then Exit Sub

        If bForMultipleFiles Then
            mbDefault = True : mbRows = True : mbCols = True
        Else
            moFrmImportOptions = New frmImpOption
            moFrmImportOptions.ShowDialog()
            ' If no part was chosen, the file is not read at all.
            If Not (mbDefault Or mbRows Or mbCols) Then Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        dts = New DataSet("DXS")
        Try
            Using oXmlReader As New Xml.XmlTextReader(sFilename)
                ' With DTD processing prohibited and no resolver, the reader neither processes a
                ' DTD nor fetches external resources.
                oXmlReader.DtdProcessing = Xml.DtdProcessing.Prohibit
                oXmlReader.XmlResolver = Nothing
                ' ReadSchema restores the saved column types together with the data.
                dts.ReadXml(oXmlReader, XmlReadMode.ReadSchema)
            End Using
            ' In batch mode the defaults in the file are overwritten and saved before the tables
            ' are applied, so the copies made below already carry the shared area, source and time
            ' period.
            If bForMultipleFiles Then UpdateDXMS_DefVals(dts, sFilename)
            ' A saved table is applied only to the table at the same index. Saved tables beyond
            ' the current table count are ignored.
            For i As Integer = 0 To mdtbDT.Rows.Count - 1
                If dts.Tables.Contains(ORGCOL_TBL_NAME & i) Then
                    If bForMultipleFiles Then WriteTableInfo(mdtbTableCaption(i).Rows(0)(0).ToString)
                    ImportTable(dts, i, i)
                    If mbDefault AndAlso dts.Tables.Contains(DEFAULT_TBLNAME & i) Then
                        ' A copy is kept because dts is disposed in Finally, and a DataTable
                        ' cannot belong to two DataSets.
                        mdtbDefaultDT(i) = dts.Tables(DEFAULT_TBLNAME & i).Copy
                    End If
                End If
            Next
            If mbDefault Then SetDefaultTabValues(mdtbDefaultDT(miTableIndex))
            ReadFromTables()
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            dts.Dispose()
        End Try
        ' This is reached both after success and after a handled error, so the wait cursor never
        ' stays on.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>Binds the current table's header grids and output grid to the (imported) tables again.</summary>
    Private Sub ReadFromTables()
        ' The bind tables are renamed copies of the mapped tables. The header grids show them only
        ' when the matching checkbox is cleared.
        mdtbBindCols = mdtbMappedCols(miTableIndex).Copy()
        mdtbBindCols.TableName = BINDCOL_TBLNAME
        mdtbBindRows = mdtbMappedRows(miTableIndex).Copy()
        mdtbBindRows.TableName = BINDROW_TBLNAME
        dgCol1.DataSource = mdtbCols(miTableIndex)
        dgRow1.DataSource = mdtbRows(miTableIndex)
        dgCol2.DataSource = If(chkColGid.Checked, mdtbMappedCols(miTableIndex), mdtbBindCols)
        dgRow2.DataSource = If(chkMpped.Checked, mdtbMappedRows(miTableIndex), mdtbBindRows)
        If Not chkColGid.Checked Then dgCol2 = UpdateRows(dgCol2)
        If Not chkMpped.Checked Then dgRow2 = UpdateRows(dgRow2)
        CreateSPOTable(True, miTableIndex)
    End Sub

    ''' <summary>
    ''' Shows what one data cell resolves to: each element from the row mapping, else the column
    ''' mapping, else the table's default, with the cell's raw value.
    ''' </summary>
    Private Sub ShowMappedInfo(ByVal iRowNum As Integer, ByVal iColNum As Integer)
        Dim dtb As New DataTable
        Dim htValues As New Hashtable
        Dim ofrmMappedData As frmMappedData

        dtb.Columns.Add("Element", GetType(String))
        dtb.Columns.Add("Value", GetType(String))
        dtb.Columns.Add("Gid", GetType(String))

        ' Defaults are keyed by upper-cased element name and stored as value, delimiter, GID.
        For Each drow As DataRow In mdtbDefaultDT(miTableIndex).Rows
            If drow("Value").ToString.Length > 0 Then htValues(drow("Element").ToString.ToUpper) = drow("Value").ToString & msDelimiter & drow("GID").ToString
        Next
        ' The column mapping overrides the defaults and the row mapping overrides both.
        For iLevel As Integer = 0 To mdtbMapTypeCols(miTableIndex).Rows.Count - 1
            ' In the column tables each row is one header level of column iColNum. In the row
            ' tables below, each column is one level of row iRowNum.
            AddMappedValues(htValues, mdtbMapTypeCols(miTableIndex).Rows(iLevel)(iColNum).ToString, mdtbMappedCols(miTableIndex).Rows(iLevel)(iColNum).ToString)
        Next
        For iLevel As Integer = 0 To mdtbMapTypeRows(miTableIndex).Columns.Count - 1
            AddMappedValues(htValues, mdtbMapTypeRows(miTableIndex).Rows(iRowNum)(iLevel).ToString, mdtbMappedRows(miTableIndex).Rows(iRowNum)(iLevel).ToString)
        Next

        ' The fixed list sets the display order. Keys added by AddMappedValues are trimmed but not
        ' upper-cased, so only element types already in upper case match these names.
        For Each sElement As String In New String() {"INDICATOR", "UNIT", "SUBGROUP", "SEX", "LOCATION", "AGE", "OTHERS", "AREA", "TIMEPERIOD", "SOURCE"}
            If htValues.ContainsKey(sElement) Then
                ' E.g. "Female" joined to "G12" by the delimiter gives value Female and GID G12,
                ' while a value without the delimiter gets an empty GID.
                Dim sParts() As String = Split(htValues(sElement).ToString, msDelimiter)
                dtb.Rows.Add(New String() {sElement, sParts(0), If(sParts.Length > 1, sParts(1), "")})
            End If
        Next

        ofrmMappedData = New frmMappedData
        ofrmMappedData.diprop_setData = dtb
        ' iColNum indexes data columns in mdtbValue, just as it does in the mapped column tables.
        ofrmMappedData.diprop_setDataValue = mdtbValue(miTableIndex).Rows(iRowNum)(iColNum).ToString
        ofrmMappedData.ShowDialog()
    End Sub

    ''' <summary>Pairs the element types of one mapped header cell with its values, line by line.</summary>
    Private Sub AddMappedValues(ByVal htValues As Hashtable, ByVal sMapTypes As String, ByVal sMapped As String)
        ' E.g. types "SEX" and "AGE" on two lines, with values "Female" and "15-19", set SEX and
        ' AGE. Lines beyond the shorter list and blank types are skipped, and later calls
        ' overwrite earlier keys.
        Dim saTypes() As String = Split(sMapTypes, vbCrLf)
        Dim saValues() As String = Split(sMapped, vbCrLf)
        For i As Integer = 0 To Math.Min(saTypes.Length, saValues.Length) - 1
            If saTypes(i).Trim.Length > 0 Then htValues(saTypes(i).Trim) = saValues(i)
        Next
    End Sub

#End Region

End Class
