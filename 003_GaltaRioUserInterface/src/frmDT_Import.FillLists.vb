' Lists records from a chosen source database or metadata file in lstImportIUS, and lets the user
' check entries and hand them back through OK or Apply. The calling form's name in mCallingForm
' decides which Fill routine FillListView runs. FillIUS and FillIndicator switch to the
' sector-grouped rows of Fill_Ind_Sector when chkSectors is visible and checked. Each Fill routine
' here queries mo_SelectedDB through moDA_Queries, stores the record's NId in the item Tag, and
' starts each item with chkSelectAll's check state. After a refill, EnableDisableApplyBtn enables
' cmdApply only while at least one item is checked.
#Region " Imports "
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI.Utility
Imports GaltaRio.Lib.DI5_DataAdmin
#End Region

Partial Public Class frmDT_Import
    Inherits RTLForm

#Region " Private Methods "

    ''' <summary>
    ''' Runs one of two import paths, chosen by the calling form. Indicator, unit and subgroup-value
    ''' callers import a temporary database and reload from it. The metadata caller reads a single
    ''' XML or RTF file into msMetadataInfo and hides the form. Any other caller does nothing here.
    ''' </summary>
    Private Sub cmdImportDES_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImportDES.Click
        Dim _frmImp_des As New frmImport_DES
        Dim sDBPath As String = ""
        If mCallingForm = "frmDT_Indicator" Or mCallingForm = "frmDT_Unit" Or mCallingForm = "frmDT_SG_Val" Then

            ' IUS mode makes the dialog produce a temporary database, whose path GetTempDatabase
            ' returns.
            _frmImp_des.FileType = frmImport_DES.InformationType.IUS
            _frmImp_des.ShowDialog()
            sDBPath = _frmImp_des.GetTempDatabase
            ' Nothing means the dialog gave no database, so the current selection is kept
            ' unchanged.
            If sDBPath Is Nothing Then Exit Sub
            mLastSelDB = sDBPath

            ' An empty path clears the selection box and resets mLastSelDB to Nothing instead of
            ' loading.
            If mLastSelDB.Length = 0 Then
                txtDBSelection.Text = ""
                mLastSelDB = Nothing
                Exit Sub
            End If
            ' The sector grouping is switched off and locked for an imported database, so the
            ' refill that follows uses the flat layout.
            chkSectors.Checked = False
            chkSectors.Enabled = False

            chkRegistry.Checked = False
            chkSelectAll.Checked = False

            mLastSelDB = _frmImp_des.GetTempDatabase
            ' The file type is recorded as XLS for this imported-database path.
            meFilType = FileType.XLS

            Me.Cursor = Cursors.WaitCursor
            GetData()
            Me.Cursor = Cursors.Default

        ElseIf mCallingForm = "frmMDO_Metadata" Then
            ' Source and the indicator and map metadata options import XML; every other option
            ' imports RTF. meFilType and the dialog's file type are set together so they agree.
            Select Case mCallingFormOption
                Case ForType.Source, ForType.MD_Ind, ForType.MD_Map
                    meFilType = FileType.XML
                    _frmImp_des.FileType = frmImport_DES.InformationType.MD_XML

                Case Else
                    meFilType = FileType.RTF
                    _frmImp_des.FileType = frmImport_DES.InformationType.MD_RTF
            End Select

            _frmImp_des.ShowDialog()

            ' If no existing file was browsed, msMetadataInfo becomes empty and the form still
            ' hides, so the caller sees an empty result rather than old text.
            If System.IO.File.Exists(_frmImp_des.BrowsedFile) Then
                Dim _streamRead As IO.StreamReader
                _streamRead = New IO.StreamReader(_frmImp_des.BrowsedFile)
                Try
                    msMetadataInfo = _streamRead.ReadToEnd
                    ' Drops the last character of the file. An empty file is left
                    ' as it is.
                    If msMetadataInfo.Length > 0 Then
                        msMetadataInfo = msMetadataInfo.Substring(0, msMetadataInfo.Length - 1)
                    End If
                Finally
                    ' Closing in Finally releases the file even when ReadToEnd throws.
                    _streamRead.Close()
                    _streamRead.Dispose()
                End Try
                _streamRead = Nothing
                ' ApplySelItems runs only after msMetadataInfo holds the file text.
                ApplySelItems()
                Me.Hide()
            Else
                msMetadataInfo = ""
                Me.Hide()
            End If

            ''' change cursor to hour glass
            Me.Cursor = Cursors.WaitCursor
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' For the indicator caller, the button toggles between indicator-only and full IUS listing.
    ''' The current mode is kept in the button's Tag ("IND" or "IUS"), which FillListView reads
    ''' later. For every caller the list is then rebuilt.
    ''' </summary>
    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        Select Case mCallingForm
            Case "frmDT_Indicator"
                mSelectedFor = "IND"
                Dim oldImage As Image = btnIUS.Image
                ' Tag "IND" switches to "IUS" with the pressed image. Any other Tag, including an
                ' unset one, switches to "IND" with the normal image.
                If CType(btnIUS, Control).Tag = "IND" Then
                    mSelectedFor = "IUS"
                    CType(btnIUS, Control).Tag = "IUS"
                    btnIUS.Image = Image.FromFile(AppGeneral.gsFldrImages & "IUS_down.png")
                Else
                    mSelectedFor = "IND"
                    CType(btnIUS, Control).Tag = "IND"
                    btnIUS.Image = Image.FromFile(AppGeneral.gsFldrImages & "IUS_normal.png")
                End If
                ' The replaced image came from Image.FromFile, so disposing it frees its handle
                ' and file lock once the button shows the new one.
                If oldImage IsNot Nothing Then oldImage.Dispose()
        End Select


        FillListView("")
    End Sub

    ''' <summary>
    ''' Sets every row's check mark to match the Select All box, then updates Apply. With an empty
    ''' list only the button state changes.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Me.Cursor = Cursors.WaitCursor
        Dim i As Integer
        With lstImportIUS
            If .Items.Count > 0 Then
                For i = 0 To .Items.Count - 1
                    .Items(i).Checked = chkSelectAll.Checked
                Next
            End If
        End With

        EnableDisableApplyBtn()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Enables Apply only when at least one row is checked. A Nothing collection or any exception
    ''' leaves it disabled.
    ''' </summary>
    Private Sub EnableDisableApplyBtn()
        Try
            If Not IsNothing(lstImportIUS.CheckedItems) Then
                If lstImportIUS.CheckedItems.Count > 0 Then
                    cmdApply.Enabled = True
                Else
                    cmdApply.Enabled = False
                End If
            Else
                cmdApply.Enabled = False
            End If
        Catch ex As Exception
            cmdApply.Enabled = False
        End Try
    End Sub

    Private Sub txtSearchIndicator_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchIndicator.KeyDown
        If e.KeyCode = Keys.Down Then
            lstImportIUS.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Refills the list in the grouped or flat layout to match the new checkbox state, then updates
    ''' Apply with the same rule as EnableDisableApplyBtn.
    ''' </summary>
    Private Sub chkSectors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSectors.CheckedChanged
        FillListView("")

        Try
            If Not IsNothing(lstImportIUS.CheckedItems) Then
                If lstImportIUS.CheckedItems.Count > 0 Then
                    cmdApply.Enabled = True
                Else
                    cmdApply.Enabled = False
                End If
            Else
                cmdApply.Enabled = False
            End If
        Catch ex As Exception
            cmdApply.Enabled = False
        End Try

    End Sub

    ''' <summary>
    ''' One handler for OK, Apply and Cancel, told apart by the sender's Name. mbSectors is set
    ''' before any branch, so every button records whether the sector layout was active.
    ''' </summary>
    Private Sub cmdActions(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click, cmdApply.Click, cmdCancel.Click
        mbSectors = IIf(chkSectors.Visible And chkSectors.Checked = True, True, False)
        If CType(sender, Button).Name = "cmdOK" Then
            ' An enabled Apply means some rows are checked. OK then collects them with True;
            ' otherwise it just hides the form.
            If cmdApply.Enabled = True Then
                GetSelectedItemListView(True)
            Else
                Me.Hide()
            End If
        ElseIf CType(sender, Button).Name = "cmdCancel" Then
            ' Cancel sets the selected count to zero before hiding, so the caller sees no
            ' selection.
            mSelectedValuesCount = 0
            Me.Hide()
        ElseIf CType(sender, Button).Name = "cmdApply" Then
            ' Apply collects the checked rows with False and disables itself. It is enabled again
            ' when EnableDisableApplyBtn or chkSectors_CheckedChanged re-evaluates the checked
            ' rows.
            GetSelectedItemListView(False)
            cmdApply.Enabled = False
        End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Clears the list, then rebuilds its columns and rows for the calling form. sSearch is passed
    ''' on to the chosen Fill routine. With no database path in txtDBSelection the list stays empty,
    ''' and the cursor and Apply button are left as they were.
    ''' </summary>
    Private Function FillListView(Optional ByVal sSearch As String = "")
        ' The sorter is removed before clearing so that rows are added in query order and not
        ' re-sorted on each insert.
        lstImportIUS.ListViewItemSorter = Nothing
        lstImportIUS.Items.Clear()
        lstImportIUS.Columns.Clear()

        If txtDBSelection.Text.Length = 0 Then
            Exit Function
        End If

        Me.Cursor = Cursors.WaitCursor
        Select Case mCallingForm
            Case "frmDT_Indicator"
                ' For the indicator caller, the btnIUS Tag set in btnIUS_Click chooses between IUS
                ' rows and indicator-only rows.
                If CType(btnIUS, Control).Tag = "IUS" Then
                    FillIUS(sSearch)
                Else
                    FillIndicator(sSearch)
                End If
            Case "frmDT_Unit"
                FillUnit(sSearch)
            ' The sex, location, age and other subgroup forms map to type codes 1 to 4.
            ' FillSubGroup uses the code both for the column layout and for the query.
            Case "frmDT_SG_Sex"
                FillSubGroup(1, sSearch)
            Case "frmDT_SG_Location"
                FillSubGroup(2, sSearch)
            Case "frmDT_SG_Age"
                FillSubGroup(3, sSearch)
            Case "frmDT_SG_Others"
                FillSubGroup(4, sSearch)
            Case "frmDT_SG_Val"
                FillSubGroupValues(sSearch)
            Case "frmDT_IUS"
                FillIUS(sSearch)
            Case "frmDT_IndClassifications"
                FillIC(sSearch)
            Case "frmDT_Area"
                FillAreas(sSearch)
            ' Area, area-name and map-name callers all share FillAreas.
            Case "frmDT_AreaNames" 'Area Names
                FillAreas(sSearch)
            Case "frmDT_AreaMaps" 'Map names
                FillAreas(sSearch)
            Case "frmMDO_Metadata"
                FillMetaData(sSearch)
        End Select

        EnableDisableApplyBtn()
        Me.Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' Lists the metadata targets for mCallingFormOption: indicators, map layers, or one
    ''' classification type. Only the query and the names of the name, NId and global columns change
    ''' between cases. The rest of the loop is the same.
    ''' </summary>
    Private Function FillMetaData(Optional ByVal sSearch As String = "")
        Dim dtTable As DataTable
        Dim lstItem As ListViewItem
        Dim i As Integer
        Dim sNameColumn As String = ""
        Dim sGlobalColumn As String
        Dim sNIdColumn As String = ""
        sGlobalColumn = ""
        SetLisView("MD")
        Dim eICType As DI5_DAQuery.Queries.ClassificationType
        Select Case mCallingFormOption
            Case ForType.MD_Ind
                dtTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0).Copy
                sNameColumn = "Indicator_Name"
                sNIdColumn = "Indicator_NId"
                sGlobalColumn = "Indicator_Global"
            ' Map layers have no global column, so sGlobalColumn stays empty and no layer row is
            ' coloured.
            Case ForType.MD_Map
                dtTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_Area_Map_LayerNames("")).Tables(0).Copy
                sNameColumn = "Layer_Name"
                sNIdColumn = "Layer_Nid"
                sGlobalColumn = ""
            Case Else
                ' Every remaining option is a classification. The option is mapped onto the
                ' matching ClassificationType, and all of them are read with the same IC query.
                Select Case mCallingFormOption
                    Case ForType.Sector
                        eICType = DI5_DAQuery.Queries.ClassificationType.Sector
                    Case ForType.Goal
                        eICType = DI5_DAQuery.Queries.ClassificationType.Goal
                    Case ForType.CF
                        eICType = DI5_DAQuery.Queries.ClassificationType.CF
                    Case ForType.Theme
                        eICType = DI5_DAQuery.Queries.ClassificationType.Theme
                    Case ForType.Source
                        eICType = DI5_DAQuery.Queries.ClassificationType.Source
                    Case ForType.Institution
                        eICType = DI5_DAQuery.Queries.ClassificationType.Institution
                    Case ForType.Convention
                        eICType = DI5_DAQuery.Queries.ClassificationType.Convention
                End Select
                dtTable = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_IC_Info_Type(eICType, "", "")).Tables(0).Copy
                sNameColumn = "IC_Name"
                sNIdColumn = "IC_NId"
                sGlobalColumn = ""
        End Select

        For i = 0 To dtTable.Rows.Count - 1
            lstItem = New ListViewItem
            lstItem.UseItemStyleForSubItems = False
            lstImportIUS.SmallImageList = AppGeneral.gfrmMain.imgIUS
            With lstItem
                .Tag = dtTable.Rows(i)(sNIdColumn)
                .Checked = chkSelectAll.Checked
                .Text = CStr(dtTable.Rows(i)(sNameColumn))
                .ImageIndex = 0
                ' The global test runs only when a global column was named. AndAlso keeps CBool
                ' from reading a column that the map query does not have.
                If sGlobalColumn.Length > 0 AndAlso CBool(dtTable.Rows(i)(sGlobalColumn)) Then
                    .SubItems(0).ForeColor = AppGeneral.goGlobalColor
                End If
            End With
            lstImportIUS.Items.Add(lstItem)
        Next
    End Function

    ''' <summary>
    ''' Lists indicator-unit-subgroup combinations with one column each. When the sector layout is
    ''' on, the work is handed to Fill_Ind_Sector with bIUS True.
    ''' </summary>
    Private Function FillIUS(Optional ByVal sSearch As String = "")
        SetLisView("IUS")
        If chkSectors.Visible And chkSectors.Checked Then
            Fill_Ind_Sector(sSearch, lstImportIUS, True)
        Else
            Dim dtIUS As DataTable
            ' A non-empty search has its quotes removed by RemoveQuotes before it goes into the
            ' query. An empty search returns all IUS rows.
            If sSearch.Length > 0 Then
                dtIUS = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Heavy, AppGeneral2.RemoveQuotes(sSearch), "")).Tables(0).Copy
            Else
                dtIUS = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Heavy, "", "")).Tables(0).Copy
            End If

            Dim lstItem As ListViewItem
            Dim i As Integer
            For i = 0 To dtIUS.Rows.Count - 1
                lstItem = New ListViewItem
                ' Turning off the item style lets each sub-item keep its own colour. This lets
                ' indicator, unit and subgroup each be marked global on their own.
                lstItem.UseItemStyleForSubItems = False
                lstImportIUS.SmallImageList = AppGeneral.gfrmMain.imgIUS
                With lstItem
                    .Tag = dtIUS.Rows(i)("IUSNId")
                    .Checked = chkSelectAll.Checked
                    .Text = dtIUS.Rows(i)("Indicator_Name").ToString
                    .ImageIndex = 0
                    If dtIUS.Rows(i)("Indicator_Global") Then
                        .SubItems(0).ForeColor = AppGeneral.goGlobalColor
                    End If
                    .SubItems.Add(dtIUS.Rows(i)("Unit_Name").ToString)
                    If dtIUS.Rows(i)("Unit_Global") Then
                        .SubItems(1).ForeColor = AppGeneral.goGlobalColor
                    End If
                    .SubItems.Add(dtIUS.Rows(i)("Subgroup_Val").ToString)
                    If dtIUS.Rows(i)("Subgroup_Val_Global") Then
                        .SubItems(2).ForeColor = AppGeneral.goGlobalColor
                    End If
                End With
                lstImportIUS.Items.Add(lstItem)
            Next
        End If
    End Function

    ''' <summary>
    ''' Lists indicators only, one column per row. The sector layout goes through Fill_Ind_Sector
    ''' with bIUS False. A search uses the Search ID type; otherwise rows are fetched by NId.
    ''' </summary>
    Private Function FillIndicator(Optional ByVal sSearch As String = "")
        SetLisView("IND")
        If chkSectors.Visible And chkSectors.Checked Then
            Fill_Ind_Sector(sSearch, lstImportIUS, False)
        Else
            Dim dtIndicator As DataTable
            If sSearch.Length > 0 Then
                dtIndicator = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_IndicatorInfo_Ids(AppGeneral2.RemoveQuotes(sSearch), DI5_DAQuery.Queries.IDType.Search, "", True)).Tables(0).Copy
            Else
                dtIndicator = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0).Copy
            End If

            Dim lstItem As ListViewItem
            Dim i As Integer
            For i = 0 To dtIndicator.Rows.Count - 1
                lstItem = New ListViewItem
                lstItem.UseItemStyleForSubItems = False
                With lstItem
                    .Checked = chkSelectAll.Checked
                    .Tag = dtIndicator.Rows(i)("Indicator_Nid")
                    .Text = dtIndicator.Rows(i)("Indicator_Name").ToString
                    .ImageIndex = 0
                    If dtIndicator.Rows(i)("Indicator_Global") Then
                        .ForeColor = AppGeneral.goGlobalColor
                    End If
                End With
                lstImportIUS.Items.Add(lstItem)
            Next
        End If
    End Function

    ''' <summary>
    ''' Lists units with image index 1. As with indicators, a search uses the Search ID type and no
    ''' search uses NId.
    ''' </summary>
    Private Function FillUnit(Optional ByVal sSearch As String = "")
        SetLisView("UNIT")
        Dim dtUnit As DataTable
        If sSearch.Length > 0 Then
            dtUnit = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_UnitInfo_IDs(AppGeneral2.RemoveQuotes(sSearch), DI5_DAQuery.Queries.IDType.Search)).Tables(0).Copy
        Else
            dtUnit = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_UnitInfo_IDs("", DI5_DAQuery.Queries.IDType.NId)).Tables(0).Copy
        End If

        Dim lstItem As ListViewItem
        Dim i As Integer
        For i = 0 To dtUnit.Rows.Count - 1
            lstItem = New ListViewItem
            lstItem.UseItemStyleForSubItems = False
            With lstItem
                .Checked = chkSelectAll.Checked
                .Tag = dtUnit.Rows(i)("Unit_Nid")
                .ImageIndex = 1
                .Text = CStr(dtUnit.Rows(i)("Unit_Name"))
                If dtUnit.Rows(i)("Unit_Global") Then
                    .ForeColor = AppGeneral.goGlobalColor
                End If
            End With
            lstImportIUS.Items.Add(lstItem)
        Next
    End Function

    ''' <summary>
    ''' iSG_Type picks the column layout and is also passed as text to the subgroup query. For
    ''' example, 3 gives the SG_AGE layout and queries subgroup type "3". With no search, all
    ''' subgroups of that type are fetched.
    ''' </summary>
    Private Function FillSubGroup(ByVal iSG_Type As Integer, Optional ByVal sSearch As String = "")
        Select Case iSG_Type
            Case 1
                SetLisView("SG_SEX")
            Case 2
                SetLisView("SG_LOCATION")
            Case 3
                SetLisView("SG_AGE")
            Case 4
                SetLisView("SG_OTHERS")
        End Select

        Dim dtSubgroup As DataTable
        If sSearch.Length > 0 Then
            dtSubgroup = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_SubgroupInfo_Ids(CStr(iSG_Type), DI5_DAQuery.Queries.IDType.Search, AppGeneral2.RemoveQuotes(sSearch), True)).Tables(0).Copy
        Else
            dtSubgroup = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_SubgroupInfo_Ids(CStr(iSG_Type), DI5_DAQuery.Queries.IDType.All, "", True)).Tables(0).Copy
        End If

        Dim lstItem As ListViewItem
        Dim i As Integer
        For i = 0 To dtSubgroup.Rows.Count - 1
            lstItem = New ListViewItem
            lstItem.UseItemStyleForSubItems = False
            With lstItem
                .Checked = chkSelectAll.Checked
                .Tag = dtSubgroup.Rows(i)("Subgroup_NId")
                .ImageIndex = 2
                .Text = CStr(dtSubgroup.Rows(i)("Subgroup_Name"))
                If dtSubgroup.Rows(i)("Subgroup_Global") Then
                    .ForeColor = AppGeneral.goGlobalColor
                End If
            End With
            lstImportIUS.Items.Add(lstItem)
        Next
    End Function

    ''' <summary>
    ''' Lists subgroup values with image index 2, colouring global ones. It uses the same
    ''' search-or-NId rule as units.
    ''' </summary>
    Private Function FillSubGroupValues(Optional ByVal sSearch As String = "")
        SetLisView("SG_VALUES")
        Dim dtSubgroupVal As DataTable
        If sSearch.Length > 0 Then
            dtSubgroupVal = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_SubgroupValInfo_Ids(AppGeneral2.RemoveQuotes(sSearch), DI5_DAQuery.Queries.IDType.Search)).Tables(0).Copy
        Else
            dtSubgroupVal = mo_SelectedDB.ExecuteDataset(moDA_Queries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.NId)).Tables(0).Copy
        End If

        Dim lstItem As ListViewItem
        Dim i As Integer
        For i = 0 To dtSubgroupVal.Rows.Count - 1
            lstItem = New ListViewItem
            lstItem.UseItemStyleForSubItems = False
            With lstItem
                .Checked = chkSelectAll.Checked
                .Tag = dtSubgroupVal.Rows(i)("Subgroup_Val_NId")
                .ImageIndex = 2
                .Text = CStr(dtSubgroupVal.Rows(i)("Subgroup_Val"))
                If dtSubgroupVal.Rows(i)("Subgroup_Val_Global") Then
                    .ForeColor = AppGeneral.goGlobalColor
                End If
            End With
            lstImportIUS.Items.Add(lstItem)
        Next
    End Function

    ''' <summary>
    ''' Builds the sector classification tree in a DataTable, then adds one list row for each
    ''' indicator (or IUS when bIUS is True) under each deepest-level sector. The sector path fills
    ''' the leading columns and the indicator, unit and subgroup fill the rest.
    ''' </summary>
    Private Function Fill_Ind_Sector(ByVal sSearchString As String, ByVal lstIUS As ListView, Optional ByVal bIUS As Boolean = True)
        Dim SourceTable As New DataTable

        Dim adParentColumns(0) As DataColumn
        Dim sParentHierarchy() As String
        Dim MaxColumn As Integer
        ' Create a Data Table in which create a Tree
        With SourceTable
            ' ID is the unique primary key, so each sector appears once and the parent lookup
            ' below finds at most one row.
            adParentColumns(0) = .Columns.Add("ID", GetType(Integer))
            adParentColumns(0).Unique = True
            .PrimaryKey = adParentColumns
            .Columns.Add("Parent_ID", GetType(Integer))
            .Columns.Add("LABEL", GetType(String))
            .Columns.Add("ACT_LABEL", GetType(String))
        End With
        Dim oNewRow As DataRow
        Dim oParentRow() As DataRow
        Dim oRow As OleDb.OleDbDataReader

        oRow = mo_SelectedDB.ExecuteReader(moDA_Queries.Get_IC_Info_Type(DI5_DAQuery.Queries.ClassificationType.Sector, "", ""), CommandBehavior.Default)

        Do While oRow.Read
            oNewRow = SourceTable.NewRow
            ' The parent is found among rows already added. A sector whose parent has not been
            ' read yet is treated as a top-level sector.
            oParentRow = SourceTable.Select("ID=" & oRow("IC_Parent_NID").ToString)

            oNewRow("ID") = oRow("IC_Nid")
            oNewRow("Parent_ID") = oRow("IC_Parent_NID")
            oNewRow("ACT_LABEL") = oRow("IC_Name").ToString
            If oParentRow.Length > 0 Then
                ' here i am maintaining the parent_hierarchy as my parent lable in my new datatable
                ' And concatinating the lable name of subsequent child
                ' I have maintain the maximum of the string length of the Lable's
                ' In above line I have make a entry of Label of the child node with the parent's Label
                sParentHierarchy = Split(oParentRow(0)("LABEL").ToString, "{[~-~]}")
                ' MaxColumn ends as the largest segment count of any parent label. A row with
                ' MaxColumn + 1 segments therefore lies at the deepest level.
                If MaxColumn < sParentHierarchy.Length Then
                    MaxColumn = sParentHierarchy.Length
                End If
                ' The label extends the parent's path with the "{[~-~]}" delimiter. Each segment
                ' begins with "1" for global or "0", followed by the name. For example, global
                ' "Health" with non-global child "Nutrition" gives "1Health{[~-~]}0Nutrition".
                oNewRow("LABEL") = oParentRow(0)("LABEL").ToString & "{[~-~]}" & IIf(oRow("IC_Global").ToString = True, "1", "0") & oRow("IC_Name").ToString
            Else
                oNewRow("LABEL") = IIf(oRow("IC_Global").ToString = True, "1", "0") & oRow("IC_Name").ToString
            End If

            SourceTable.Rows.Add(oNewRow)
        Loop
        SourceTable.AcceptChanges()
        oRow.Close()
        oRow = Nothing
        Erase sParentHierarchy

        Dim iColumnCount As Integer

        ' this variable is used to give the one extra length of Column
        iColumnCount = 1 + MaxColumn + 3

        Dim myRow As ListViewItem
        Dim sLableCode() As String
        Dim dtIUS As DataView
        Dim drView As DataRowView
        Dim u As Integer
        Dim s As Integer
        Dim q As Integer = 0

        Dim sICQuery As String
        ' Only rows whose segment count reaches the deepest level get list rows. In the two-level
        ' example, "Nutrition" (UBound 1 = MaxColumn 1) is listed and "Health" is not. If no
        ' sector has a parent, MaxColumn stays 0 and every top-level sector qualifies.
        For u = 0 To SourceTable.Rows.Count - 1
            sLableCode = Split(SourceTable.Rows(u)("LABEL").ToString, "{[~-~]}")
            If UBound(sLableCode) = MaxColumn Then
                ' if UBound length is equal to MaxColumn than  => it is a last lead node
                Try
                    sICQuery = moDA_Queries.EXP_FindChild_ICNID(CInt(SourceTable.Rows(u)("ID")), bIUS, sSearchString)

                    dtIUS = mo_SelectedDB.ExtractDataView(sICQuery)
                Catch excp As Exception
                    MsgBox(excp.Message)
                    Continue For
                End Try
                If dtIUS.Count > 0 Then

                    For Each drView In dtIUS

                        myRow = New ListViewItem
                        myRow.UseItemStyleForSubItems = False
                        lstImportIUS.SmallImageList = AppGeneral.gfrmMain.imgIUS
                        With myRow
                            .Checked = chkSelectAll.Checked
                            ' Mid from position 2 drops the flag character, leaving the name, and
                            ' the flag alone decides the colour.
                            .Text = Mid(sLableCode(0), 2)

                            If Mid(sLableCode(0), 1, 1) = "1" Then
                                .SubItems(0).ForeColor = AppGeneral.goGlobalColor
                            End If
                            ' Each further path segment becomes its own sub-item, coloured by its
                            ' own flag.
                            For s = 1 To UBound(sLableCode)
                                .SubItems.Add(Mid(sLableCode(s), 2))
                                If Mid(sLableCode(s), 1, 1) = "1" Then
                                    .SubItems(s).ForeColor = AppGeneral.goGlobalColor
                                End If
                            Next
                            .SubItems.Add(drView("Indicator_Name").ToString)
                            ' After the loop, s is one past UBound, which is the index of the
                            ' indicator sub-item just added. For a two-segment path, s is 2.
                            If drView("Indicator_Global") Then .SubItems(s).ForeColor = AppGeneral.goGlobalColor
                            s += 1
                            ' The Tag holds the indicator NId. In IUS mode it is replaced below by
                            ' the IUS NId, so the Tag always names what the row represents.
                            .Tag = drView("Indicator_NId")

                            If bIUS = True Then
                                ' Unit and subgroup value follow the indicator. s moves forward
                                ' after each one so its index points at the next sub-item to
                                ' colour.
                                .SubItems.Add(drView("Unit_Name").ToString)
                                If drView("Unit_Global") Then .SubItems(s).ForeColor = AppGeneral.goGlobalColor
                                s += 1
                                .SubItems.Add(drView("Subgroup_val").ToString)
                                If drView("Subgroup_Val_Global") Then .SubItems(s).ForeColor = AppGeneral.goGlobalColor
                                s += 1
                                .Tag = drView("IUSNId")

                            End If
                            .ImageIndex = 0
                        End With
                        lstImportIUS.Items.Add(myRow)
                    Next
                End If
                ' Each per-sector view is disposed once its rows are added.
                dtIUS.Dispose()
            End If
        Next

        drView = Nothing

        SourceTable.Dispose()
        SourceTable = Nothing

    End Function

#End Region

End Class
