#Region "Namespaces"
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
#End Region

''' <summary>
''' Form for managing rows that pair an indicator with a unit and a subgroup value. The grid lists
''' those rows plus indicator-only rows, and the two checked lists offer every unit and every
''' subgroup value. Apply writes the cross product of selected indicators, checked units and checked
''' subgroup values to goDT_DB. Grid edits are pushed with UpdateFormRecords before navigation, save
''' or search replaces the dataset.
''' </summary>
Public Class frmDT_IUS
    Inherits GaltaRio.UserInterface.RTLForm

#Region "Declarations"

#Region "Module Level Variables"

    ''' <summary>
    ''' Edit-mode marker, raised together with mbeditflag by the toolbar New button. cmdApply_Click
    ''' uses it to decide whether to copy the indicator's rows into temp tables first and whether to
    ''' relink classification rows afterwards. Only that relink step lowers it again.
    ''' </summary>
    Private mbEditMode As Boolean = False

    Private mo_SelectedDB As DI5_DB.DataBase

    Private moDA_Queries As New DI5_DAQuery.Queries

    ''' <summary>
    ''' Query builder for the database being imported from. InsertImportValues creates it with the
    ''' source table prefix and the application language, and sets it back to Nothing when done.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' The dataset and the adapter are rebuilt by every Getgridsubval call, so the current pair is
    ''' what UpdateFormRecords saves through. Both are released when the form closes.
    ''' </summary>
    Private moDS_IUS As DataSet
    Private moDA_IUS As OleDb.OleDbDataAdapter
    Private _dv As DataView

    Private _SQLString As String
    ''' <summary>
    ''' Name of the grid's table inside moDS_IUS. It is also matched as the sSelectionFor value that
    ''' selects the full-row branch in InsertImportValues.
    ''' </summary>
    Private Const DATA_SET_TBL_NAME As String = "IUS"
    ''' <summary>
    ''' Localized captions loaded in ApplyUserPreferences. They become the list view headers and the
    ''' grid captions, so they must be set before SetListView and Getgridsubval run.
    ''' </summary>
    Private moIndHeadText As String = ""
    Private moUnitText As String = ""
    Private moIndicatorText As String = ""
    Private moSubText As String = ""
    Private moIUSINDNID As Integer
    Private sOrder As String = ""
    Private sSelectedReturn As String
    ''' <summary>
    ''' Indicator NId of the grid row being activated, read from the hidden COL_IND_NID cell in
    ''' BeforeRowActivate. The Information button, selectionIUS and the edit branch of Apply all
    ''' work from it.
    ''' </summary>
    Private miGridSelctedNID As Integer
    Private lstvwSelect_Type As Integer
    Private _UpdateCaseIUSNID As Integer
    Private _UpdateCaseSUBNID As Integer
    Private iDVCntForDeletion As Integer
    ''' <summary>
    ''' While True, a deletion started inside the grid is cancelled and rerouted through
    ''' DeleteRowOption. The toolbar Delete clears it around its own direct DeleteRowOption call and
    ''' restores it afterwards.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True
    ''' <summary>
    ''' True means the next Apply replaces the selected indicator's existing rows instead of adding
    ''' to them. It is set by New, cleared by a grid click, and cleared at the end of every Apply
    ''' that reaches the insert loop.
    ''' </summary>
    Private mbeditflag As Boolean = False

#End Region


#End Region

    Private oToolTip As System.Windows.Forms.ToolTip

#Region "Grid Columns constants"

    Private Const TOTAL_COLS As Integer = 14

    ''' <summary>
    ''' Column positions in the table returned by Get_IUSInfo_Ids. Getgridsubval hides, sizes and
    ''' captions columns by these indexes, and it also reads the indicator NId by position 2. The
    ''' query's column order must stay in step with them.
    ''' </summary>
    Private Const COL_IUSNID As Integer = 0
    Private Const COL_IND_NAME As Integer = 1
    Private Const COL_IND_NID As Integer = 2
    Private Const COL_IND_GLOBAL As Integer = 3
    Private Const COL_UNIT_NAME As Integer = 4
    Private Const COL_UNIT_GLOBAL As Integer = 5
    Private Const COL_SUBGROUP_NAME As Integer = 6
    Private Const COL_SUBGROUP_GLOBAL As Integer = 7
    Private Const COL_MIN_VAL As Integer = 8
    Private Const COL_MAX_VAL As Integer = 9
    Private Const COL_UNIT_NID As Integer = 10
    Private Const COL_SUBGROUP_VAL_NID As Integer = 11
    Private Const COL_INDICATOR_GID As Integer = 12
    Private Const COL_INDICATOR_INFO As Integer = 13

#End Region

#Region "Form Load Event"
    Public Sub New()
        MyBase.New()
        '
        ' The Windows Form Designer requires this call.
        '
        InitializeComponent()
        Panel1.Mirrored = AppGeneral.gbRTL
        ' Mirror is 1 when gbRTL is True and 0 otherwise, so CBool(Mirror) gives back the same
        ' Boolean that gbRTL already assigned to the grid.
        Dim Mirror As Integer = 0
        If AppGeneral.gbRTL Then
            Mirror = 1
        End If
        'Suppose this control exist on panel then, pnl.Mirrored=gbrtl case wil work like as a charm.
        lstvw_SubVal.Mirrored = AppGeneral.gbRTL
        lstvw_Unit.Mirrored = AppGeneral.gbRTL
        UltraGridIUS.Mirrored = AppGeneral.gbRTL
        'Below code is required as mentioned above.
        UltraGridIUS.Mirrored = CBool(Mirror)
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        Splitter1.Mirrored = AppGeneral.gbRTL
    End Sub
    ''' <summary>
    ''' Runs on every activation, not just the first, so texts, both lists and the grid are reloaded
    ''' each time the user returns to this tab. ApplyUserPreferences must come first because it
    ''' loads the captions that the list headers and grid headers use.
    ''' </summary>
    Private Sub frmDT_IUS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        'Get all the Text for Current Form
        Me.ApplyUserPreferences()
        ' SetForm replaces the window text that ApplyUserPreferences has just set.
        SetForm()

        SetListView(lstvw_Unit)
        SetListView(lstvw_SubVal)
        FillUnitList()
        FillSubGroupValues()
        Getgridsubval()
        SetControlGradientEffect(pnlbottombar, grad_EffectFor.BOTTOM_LINE1, Nothing)
        ' Selecting the first cell after the reload gives the toolbar New and Delete buttons
        ' something to act on, since both check for selected rows or cells.
        If UltraGridIUS.Rows.Count > 0 Then
            UltraGridIUS.Rows(0).Cells(0).Selected = True
        End If

    End Sub


    Private Sub frmDT_IUS_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Half of the subgroup panel's width, less 6 pixels of gap. For a 406-pixel panel the unit
        ' list becomes (406 - 6) / 2 = 200 pixels wide. Only the unit list is resized here.
        Dim width As Integer = CInt((panelSubVal.Width - 6 - 0 - 0) / 2)
        lstvw_Unit.Width = width
        Dim iScrollWidth As Integer = SystemInformation.VerticalScrollBarWidth
        If (lstvw_Unit.Columns.Count > 0) Then
            lstvw_Unit.Columns(0).Width = lstvw_Unit.Width - 1
        End If

        If (lstvw_SubVal.Columns.Count > 0) Then
            ' The subgroup column leaves room for a vertical scroll bar. With a 200-pixel list and
            ' a 17-pixel bar, the column is 200 - 17 - 1 = 182 pixels.
            lstvw_SubVal.Columns(0).Width = lstvw_SubVal.Width - iScrollWidth - 1
        End If

    End Sub
    Private Sub frmDT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(moDA_IUS) Then
            moDA_IUS.Dispose()
            moDA_IUS = Nothing
        End If
        If Not IsNothing(moDS_IUS) Then
            moDS_IUS.Dispose()
            moDS_IUS = Nothing
        End If
    End Sub

#End Region

#Region "Toolbar and Bottom Navigation Bar- Events"

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Dim sSortExpr() As String = {moIndicatorText & "-Indicator_Name", moUnitText & "-Unit_Name", moSubText & "-Subgroup_Val"}

        ' Any toolbar click marks the template unsaved, including Sort and Table, which do nothing
        ' here.
        gbDT_AppSaved = False
        Dim sSearchExpr As String = ""
        Select Case iButtonLocation

            Case DI5_ToolBar.clsButton.ButtonTypes.Sort_button

            Case DI5_ToolBar.clsButton.ButtonTypes.New_button

                ' Flags the next Apply as an edit and pre-checks the units and subgroup values
                ' already tied to the selected indicator. The user then adjusts the existing set
                ' rather than starting from nothing.
                If UltraGridIUS.Selected.Rows.Count > 0 OrElse UltraGridIUS.Selected.Cells.Count > 0 Then
                    mbeditflag = True
                    mbEditMode = True
                    selectionIUS()
                End If


            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                ' Pending grid edits are pushed through the adapter before SaveDTApp, so the saved
                ' template includes them.
                UpdateFormRecords()
                gfrmMain.SaveDTApp(False)

            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button
                If UltraGridIUS.Selected.Rows.Count > 0 OrElse UltraGridIUS.Selected.Cells.Count > 0 Then
                    ' DeleteRowOption asks for confirmation itself, so the flag only stops
                    ' BeforeRowsDeleted from starting a second delete pass. The flag is restored
                    ' whether or not anything was selected.
                    mbShowConfMsg = False
                    DeleteRowOption()
                End If
                mbShowConfMsg = True


            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                ' The import dialog is told which form opened it. This handler only repaints and
                ' resets the cursor once the modal dialog returns.
                AppGeneral.gfrmDTImport.SetCallingForm = Me.Name
                AppGeneral.gfrmDTImport.ShowDialog()
                Me.Refresh()
                Me.Cursor = Cursors.Default

            Case DI5_ToolBar.clsButton.ButtonTypes.Information_button
                ' A zero or -1 NId means no row has been activated yet, so no information sheet is
                ' opened.
                If miGridSelctedNID <> -1 And miGridSelctedNID <> 0 And UltraGridIUS.Rows.Count > 0 Then
                    Dim oInfromationSheet As New frmDT_Information
                    oInfromationSheet.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.IUS, miGridSelctedNID, -1, -1, -1, False)


                    If oInfromationSheet Is Nothing Then
                        Exit Sub
                    Else
                        oInfromationSheet.ShowDialog()
                        oInfromationSheet = Nothing
                    End If
                End If


            Case DI5_ToolBar.clsButton.ButtonTypes.Table

            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                If UltraGridIUS.Rows.Count > 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    ' The hyphen-separated list names the grid columns written to the PDF; the NId
                    ' columns are not in it.
                    ExportData.ExportDataValues(UltraGridIUS, ExportData.DI5ExportType.PDF, "Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global", True, Nothing, "", ExportData.TranslationType.None, "")
                    Me.Cursor = Cursors.Default
                End If
            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button 'Export to SDMX
                If UltraGridIUS.Rows.Count = 0 Then Exit Sub


                ' Only SDMX and XLS are offered. The export runs only when the dialog was not
                ' cancelled, and the dialog is disposed either way.
                Dim oExportOptions As New frmExportOptions
                oExportOptions.EnableDisableOption(ExportData.DI5ExportType.SDMX) = True
                oExportOptions.EnableDisableOption(ExportData.DI5ExportType.XLS) = True
                oExportOptions.ShowDialog()
                Me.Refresh()
                If oExportOptions.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor
                    ExportData.ExportDataValues(UltraGridIUS, oExportOptions.GetExportOption, "Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global", True, Nothing, "", ExportData.TranslationType.None, "")
                    Me.Cursor = Cursors.Default
                End If
                oExportOptions.Dispose()



            Case DI5_ToolBar.clsButton.ButtonTypes.Search_button
                ' Pending edits are saved first because Getgridsubval replaces both the dataset
                ' and the adapter. The search text has its "[" characters stripped and its quotes
                ' removed by RemoveQuotes before it reaches the queries.
                UpdateFormRecords()
                Getgridsubval(RemoveQuotes(DI5_ToolBar1.diprop_SearchValue.Replace("[", "")), "")
        End Select

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Grid edits are saved before moving, because the next form is looked up by name in
        ' garrDTForms and shown in place of this one.
        UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The current tab is removed from the main form only after the user answers Yes.
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Same as Save, but True is passed to SaveDTApp after the grid edits are pushed.
        UpdateFormRecords()
        gfrmMain.SaveDTApp(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub

#End Region


#Region "Apply Button Click"

    ''' <summary>
    ''' Writes one row per combination of selected indicator, checked unit and checked subgroup
    ''' value through Import_LookIn.CreateSubgroupValues. In edit mode it first copies the
    ''' indicator's rows and classification links into temp tables and deletes the rows. Afterwards
    ''' it relinks those classification rows and drops the temp tables.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim sSlectedIndNID As String = ""

        Dim iCount As Integer = 0
        gbDT_AppSaved = False
        Dim oChkUnit As System.Windows.Forms.ListViewItem
        Dim oChkSubVal As System.Windows.Forms.ListViewItem

        ' Copied before the Finally below clears mbeditflag, so the relink step can still tell
        ' that this Apply was an edit.
        Dim bUpdateCase As Boolean = mbeditflag
        If mbeditflag = True Then
            ' The first column of each row returned for the activated indicator is joined into a
            ' comma list. Rows 12, 15 and 18 give "12,15,18", which feeds both the temp tables and
            ' the deletes.
            Dim IndNid_IUSNID As System.Data.OleDb.OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IUS_Ids_IUS(CStr(miGridSelctedNID), "", ""), CommandBehavior.Default)
            With IndNid_IUSNID
                While .Read
                    If sSlectedIndNID.Length > 0 Then
                        sSlectedIndNID &= ","
                    End If
                    sSlectedIndNID &= .Item(0)
                End While
                .Close()
            End With

            If mbEditMode Then
                ' The temp copies must exist before the deletes below, because the relink step
                ' reads them. A failure here is reported, but Apply continues.
                Try
                    goDT_DB.ExecuteNonQuery(goDA_Queries.Create_TempTBL_IUS(sSlectedIndNID))
                    goDT_DB.ExecuteNonQuery(goDA_Queries.Create_TempTBL_Indicator_Classification_IUS(sSlectedIndNID))
                Catch ex As Exception
                    Call ShowErrorMessage(ex)
                End Try
            End If

            ' An empty list means the indicator had no rows, so nothing is deleted.
            If sSlectedIndNID.Length > 0 Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_DeleteIUSSubGroup(sSlectedIndNID))
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_IUS(sSlectedIndNID))
            End If

        End If

        Dim iCountCnt As Integer = 0
        Dim sSlectedInd() As String
        ' Whole-row selection wins. Otherwise each selected cell contributes its row's indicator
        ' NId, so two cells of one row add that NId twice and the loop below calls
        ' CreateSubgroupValues twice for each pair. The array grows by one entry per step through
        ' ReDim Preserve.
        If UltraGridIUS.Selected.Rows.Count > 0 Then
            Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            For Each oRow In UltraGridIUS.Selected.Rows
                ReDim Preserve sSlectedInd(iCountCnt)
                sSlectedInd(iCountCnt) = oRow.Cells(COL_IND_NID).Text
                iCountCnt = iCountCnt + 1
            Next
        ElseIf UltraGridIUS.Selected.Cells.Count > 0 Then
            Dim oCell As Infragistics.Win.UltraWinGrid.UltraGridCell
            For Each oCell In UltraGridIUS.Selected.Cells
                ReDim Preserve sSlectedInd(iCountCnt)
                sSlectedInd(iCountCnt) = oCell.Row.Cells(COL_IND_NID).Text
                iCountCnt = iCountCnt + 1
            Next
        End If

        ' sSlectedInd stays Nothing when the grid has no selection. In edit mode the old rows are
        ' already deleted at this point, so applying with nothing checked leaves the indicator
        ' without rows. Only the refresh and the temp-table drop then happen.
        If IsNothing(sSlectedInd) = True OrElse lstvw_Unit.CheckedItems.Count = 0 OrElse lstvw_SubVal.CheckedItems.Count = 0 Then
            If mbeditflag = True Then
                refrehctrl()
                Try
                    goDT_DB.ExecuteNonQuery(goDA_Queries.dropTempIUS)
                    goDT_DB.ExecuteNonQuery(goDA_Queries.dropTempIC_IUS())
                Catch ex As Exception

                End Try
                Exit Sub
            Else
                ShowMsg(MessageStrings.No_records_found, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If

        End If
        Me.Cursor = Cursors.WaitCursor
        Try

            For iCountCnt = 0 To sSlectedInd.Length - 1
                For Each oChkUnit In lstvw_Unit.CheckedItems
                    For Each oChkSubVal In lstvw_SubVal.CheckedItems
                        ' GarbageCollector runs before every 21st call. For example, 2 indicators
                        ' with 3 units and 4 subgroup values make 24 calls and one collection,
                        ' just before the 21st call.
                        If iCount = 20 Then
                            iCount = 0
                            GarbageCollector()
                        End If

                        Import_LookIn.CreateSubgroupValues(sSlectedInd(iCountCnt), oChkUnit.Tag, oChkSubVal.Tag, Nothing, Nothing)
                        iCount += 1

                    Next
                Next
            Next

            refrehctrl()

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
            ' Reset in Finally, so a failed insert loop still ends the edit for the next Apply.
            mbeditflag = False
        End Try

        ' Each row of Get_Match_IUSNID_frmTemp is used in two ways. Its first column fetches
        ' classification NIds from the temp copy. Its second column is passed, with each of those
        ' NIds, to update_ICNIDAndIUSNid.
        If mbEditMode = True And bUpdateCase = True Then
            Try
                Dim oView As System.Data.DataView
                oView = goDT_DB.ExtractDataView(goDA_Queries.Get_Match_IUSNID_frmTemp)

                Dim IC_View As System.Data.DataView
                Dim Row As DataRowView
                Dim row1 As DataRowView

                For Each Row In oView

                    IC_View = goDT_DB.ExtractDataView(goDA_Queries.Get_ICNID_FrmTemp(CStr(Row(0))))

                    For Each row1 In IC_View
                        goDT_DB.ExecuteNonQuery(goDA_Queries.update_ICNIDAndIUSNid(CStr(Row(1)), CStr(row1(0))))
                    Next
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            bUpdateCase = False
            mbEditMode = False
            Call refrehctrl()
        End If
        ' Runs after every Apply that gets this far. Any error from dropping is ignored, including
        ' when no temp tables were created because the Apply was not an edit.
        Try
            goDT_DB.ExecuteNonQuery(goDA_Queries.dropTempIUS)

            goDT_DB.ExecuteNonQuery(goDA_Queries.dropTempIC_IUS())
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid from the database and unchecks both lists, leaving the form ready for the
    ''' next selection.
    ''' </summary>
    Private Sub refrehctrl()
        Getgridsubval()
        ClearlstViewSelection(lstvw_Unit)
        ClearlstViewSelection(lstvw_SubVal)

    End Sub

#End Region

#Region "ListView Method"

    Private Sub SetListView(ByVal lstvw As ListView)
        ' The header text comes from moUnitText or moSubText, so ApplyUserPreferences must already
        ' have run. The list is matched by control name without regard to case.
        SetListProperties(lstvw, 0)

        With lstvw
            .ContextMenu = gfrmMain.mnuCTX

            Select Case .Name.ToLower
                Case "lstvw_Unit".ToLower
                    .Columns.Add(moUnitText, CInt(.Width - 2), HorizontalAlignment.Left)
                Case "lstvw_subval".ToLower
                    .Columns.Add(moSubText, CInt(.Width - 2), HorizontalAlignment.Left)
            End Select

        End With

    End Sub

    Private Sub FillUnitList(Optional ByVal ChkUnit As String = "")
        ' The list is cleared and refilled each time, so items and checks from a previous fill are
        ' lost. Tag keeps Unit_NId, which Apply and CheckUnitSubval read back.
        lstvw_Unit.Items.Clear()

        Dim sDispText As String
        Dim bCheck As Boolean
        Dim oListItem As System.Windows.Forms.ListViewItem
        'Fill List
        Dim oDR As Object = goDT_DB.ExecuteReader(goDA_Queries.Get_UnitInfo_IDs("", DI5_DAQuery.Queries.IDType.NId), CommandBehavior.Default)
        Try
            While oDR.Read
                oListItem = New ListViewItem
                oListItem.Tag = oDR("Unit_NId")
                ' A null name is shown as a single space, so the item still has text.
                oListItem.Text = IIf(IsDBNull(oDR("Unit_Name")), " ", oDR("Unit_Name"))

                ' Global items get goGlobalColor. A DBNull flag cannot convert to Boolean, so it
                ' lands in the Catch, and the list keeps only the items added before it.
                If oDR("Unit_Global") Then
                    oListItem.ForeColor = goGlobalColor
                End If

                Me.lstvw_Unit.Items.Add(oListItem)
            End While

            ' The reader is closed on both the normal path and the error path.
            If (oDR.IsClosed = False) Then
                oDR.close()
            End If

            Me.lstvw_Unit.Refresh()
        Catch ex As Exception
            If (oDR.IsClosed = False) Then
                oDR.close()
            End If
            ShowErrorMessage(ex)
        End Try
        oDR = Nothing


    End Sub

    Private Sub FillSubGroupValues(Optional ByVal ChkSubval As String = "")
        ' Same fill pattern as FillUnitList, for subgroup values. Subgroup_Val_NId goes into Tag,
        ' and global items are colored.
        lstvw_SubVal.Items.Clear()

        Dim sDispText As String
        Dim bCheck As Boolean
        Dim oListItem As System.Windows.Forms.ListViewItem

        'Fill List
        Dim oDR As Object = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.NId), CommandBehavior.Default)
        Try
            While oDR.Read
                oListItem = New ListViewItem
                oListItem.Tag = oDR("Subgroup_Val_NId")
                oListItem.Text = IIf(IsDBNull(oDR("Subgroup_Val")), " ", oDR("Subgroup_Val"))

                If oDR("Subgroup_Val_Global") Then
                    oListItem.ForeColor = goGlobalColor
                End If

                Me.lstvw_SubVal.Items.Add(oListItem)
            End While

            oDR.close()

            Me.lstvw_SubVal.Refresh()
        Catch ex As Exception
            If (oDR.IsClosed = False) Then
                oDR.close()
            End If
            ShowErrorMessage(ex)
        End Try
        oDR = Nothing
    End Sub

    ''' <summary>
    ''' Ctrl+A arrives as character code 1, and empty lists are ignored.
    ''' </summary>
    Private Sub lstgrp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstvw_Unit.KeyPress, lstvw_SubVal.KeyPress
        'Ctrl+A- Select all
        If e.KeyChar = Chr(1) And CType(sender, System.Windows.Forms.ListView).Items.Count > 0 Then
            CtrlACheck(sender)
        End If
    End Sub

    Private Sub lstImportIUS_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstvw_Unit.ColumnClick, lstvw_SubVal.ColumnClick
        ' Clicking a header sorts that list by the clicked column.
        ApplyColumnSort(DirectCast(sender, ListView), e.Column)
    End Sub

#End Region
#Region "Methods"

#Region "Set Grid"
    ''' <summary>
    ''' Loads the grid in two passes into the same table. The first pass takes the rows from
    ''' Get_IUSInfo_Ids. The second takes the rows that Get_IndicatorInfo_Ids returns when given the
    ''' list of indicator NIds already loaded, with a NOTIN id type. For the first query a sort
    ''' expression takes precedence over a search text, while the second query still uses the search
    ''' text if one was given.
    ''' </summary>
    Private Sub Getgridsubval(Optional ByVal sSearch As String = "", Optional ByVal sItmSort As String = "")

        Dim sTemp As String = ""

        Try
            Me.SuspendLayout()
            moDS_IUS = New DataSet()
            If sItmSort.Length > 0 Then
                moDA_IUS = New OleDb.OleDbDataAdapter(goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", sItmSort), goDT_DB.GetConnection)
            ElseIf sSearch.Length > 0 Then
                moDA_IUS = New OleDb.OleDbDataAdapter(goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, sSearch, ""), goDT_DB.GetConnection)
            Else
                moDA_IUS = New OleDb.OleDbDataAdapter(goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", ""), goDT_DB.GetConnection)
            End If

            ' Update right after Fill has nothing to send, because filled rows are marked
            ' unchanged.
            moDA_IUS.Fill(moDS_IUS, DATA_SET_TBL_NAME)
            moDA_IUS.Update(moDS_IUS, DATA_SET_TBL_NAME)

            ' Later UpdateRecords calls through this adapter keep going past a row that fails
            ' instead of stopping at it.
            moDA_IUS.ContinueUpdateOnError = True

            Dim orow As DataRow
            ' Column 2 holds the indicator NId. Three rows for indicators 4, 4 and 7 give "4,4,7".
            For Each orow In moDS_IUS.Tables(DATA_SET_TBL_NAME).Rows
                If sTemp.Length <> 0 Then
                    sTemp = sTemp & ","
                End If
                sTemp = sTemp & orow(2).ToString

            Next
            ' This second adapter is local, so UpdateFormRecords saves only through moDA_IUS.
            Dim moDA_IUSDummy As OleDb.OleDbDataAdapter
            If sSearch.Length > 0 Then
                moDA_IUSDummy = New OleDb.OleDbDataAdapter(goDA_Queries.Get_IndicatorInfo_Ids(sSearch, DI5_DAQuery.Queries.IDType.SEARCH_NOTIN, sTemp, True), goDT_DB.GetConnection)
            Else
                moDA_IUSDummy = New OleDb.OleDbDataAdapter(goDA_Queries.Get_IndicatorInfo_Ids(sTemp, DI5_DAQuery.Queries.IDType.FILTER_NOTIN, "", True), goDT_DB.GetConnection)
            End If
            moDA_IUSDummy.Fill(moDS_IUS, DATA_SET_TBL_NAME)
            moDA_IUSDummy.Update(moDS_IUS, DATA_SET_TBL_NAME)

            moDA_IUSDummy.ContinueUpdateOnError = True


            '7) Fill Grid
            UltraGridIUS.DataSource = moDS_IUS.Tables(DATA_SET_TBL_NAME)
            With UltraGridIUS
                ' Only the three name columns are shown. The NId, global-flag, min, max, GId and
                ' info columns stay in the table for the code that reads them by index.
                .DisplayLayout.Bands(0).Columns(COL_IUSNID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_IND_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_IND_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_IND_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_UNIT_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_UNIT_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBGROUP_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_SUBGROUP_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_UNIT_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBGROUP_VAL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_INDICATOR_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_INDICATOR_INFO).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_MAX_VAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_MIN_VAL).Hidden = True
                ' Widths are split 50/25/25 of the grid, so an 800-pixel grid gives 400, 200 and
                ' 200 pixels.
                .DisplayLayout.Bands(0).Columns(COL_IND_NAME).Width = CInt((Me.UltraGridIUS.Width * 50 / 100))
                .DisplayLayout.Bands(0).Columns(COL_UNIT_NAME).Width = CInt((Me.UltraGridIUS.Width * 25 / 100))
                .DisplayLayout.Bands(0).Columns(COL_SUBGROUP_NAME).Width = CInt((Me.UltraGridIUS.Width * 25 / 100))

                .DisplayLayout.Bands(0).Columns(COL_IND_NAME).Header.Caption = "      " + moIndHeadText
                .DisplayLayout.Bands(0).Columns(COL_UNIT_NAME).Header.Caption = moUnitText
                .DisplayLayout.Bands(0).Columns(COL_SUBGROUP_NAME).Header.Caption = moSubText

                .DisplayLayout.Bands(0).Columns(COL_IND_NAME).Header.Appearance.FontData.Bold = DefaultableBoolean.True
                .DisplayLayout.Bands(0).Columns(COL_UNIT_NAME).Header.Appearance.FontData.Bold = DefaultableBoolean.True
                .DisplayLayout.Bands(0).Columns(COL_SUBGROUP_NAME).Header.Appearance.FontData.Bold = DefaultableBoolean.True

                ' Activating the first row refreshes the global-item state through
                ' CheckGlobalItemSelected.
                If .Rows.Count > 0 Then
                    .Rows(0).Cells(COL_IND_NAME).Activated = True
                    Call CheckGlobalItemSelected(UltraGridIUS)
                End If

            End With
            SetUltraGrid(UltraGridIUS, False)
            AfterFillReaddOnlyGrid(UltraGridIUS)

            ' Indicator names cannot be edited in this grid.
            UltraGridIUS.DisplayLayout.Bands(0).Columns(COL_IND_NAME).CellActivation = Activation.Disabled
        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            Me.ResumeLayout()
        End Try
    End Sub
#End Region

    Private Sub UltraGridIUS_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridIUS.AfterRowUpdate
        ' Any grid edit or delete marks the template unsaved.
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridIUS_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridIUS.AfterRowsDeleted
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridIUS_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridIUS.BeforeRowsDeleted
        ' The grid's own prompt is suppressed. While mbShowConfMsg is True, the grid deletion is
        ' cancelled, and DeleteRowOption deletes in the database and reloads instead.
        e.DisplayPromptMsg = False
        If mbShowConfMsg Then
            e.Cancel = True
            DeleteRowOption()
        End If
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridIUS_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridIUS.InitializeRow
        ' Called once per row as it is bound. Each name column is styled according to its matching
        ' global-flag column.
        SetGridGlobalItem(UltraGridIUS, e.Row.Index, COL_IND_GLOBAL, COL_IND_NAME)
        SetGridGlobalItem(UltraGridIUS, e.Row.Index, COL_UNIT_GLOBAL, COL_UNIT_NAME)
        SetGridGlobalItem(UltraGridIUS, e.Row.Index, COL_SUBGROUP_GLOBAL, COL_SUBGROUP_NAME)
    End Sub

    Private Sub UltraGridIUS_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridIUS.AfterCellActivate
        CheckGlobalItemSelected(UltraGridIUS)

    End Sub

    Private Sub UltraGridIUS_BeforeRowActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridIUS.BeforeRowActivate
        ' Captured before the row becomes active, so the value is the NId of the row the user is
        ' moving to.
        miGridSelctedNID = CInt(e.Row.Cells(COL_IND_NID).Text)
    End Sub

    Private Sub UltraGridIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridIUS.Click
        ' Clicking the grid unchecks both lists and drops the edit flag, so a plain Apply after a
        ' click adds rows rather than replacing them.
        If lstvw_Unit.Items.Count > 0 Then
            ClearlstViewSelection(lstvw_Unit)
            lstvw_Unit.SelectedItems.Clear()
            lstvw_Unit.EnsureVisible(0)

        End If
        If lstvw_SubVal.Items.Count > 0 Then
            ClearlstViewSelection(lstvw_SubVal)
            lstvw_SubVal.SelectedItems.Clear()
            lstvw_SubVal.EnsureVisible(0)

        End If
        mbeditflag = False
    End Sub

    Private Sub UltraGridIUS_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles UltraGridIUS.Error
        ' Grid data errors are shown as raw text in a message box.
        MsgBox(e.ErrorText)
    End Sub

    ''' <summary>
    ''' Deletes the rows chosen in the grid by their COL_IUSNID values. Rows with an empty value
    ''' there are skipped, and several cells in one row add the same NId more than once. The grid is
    ''' reloaded whether or not the user confirms.
    ''' </summary>
    Private Sub DeleteRowOption()
        Try
            Dim sSelectedIndSub As String = ""
            If UltraGridIUS.Selected.Rows.Count > 0 Then
                Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
                For Each oRow In UltraGridIUS.Selected.Rows

                    If oRow.Cells(COL_IUSNID).Text <> "" Then
                        If sSelectedIndSub.Length > 0 Then sSelectedIndSub &= ","
                        sSelectedIndSub &= oRow.Cells(COL_IUSNID).Text
                    End If

                Next
            ElseIf UltraGridIUS.Selected.Cells.Count > 0 Then
                Dim oCell As Infragistics.Win.UltraWinGrid.UltraGridCell
                For Each oCell In UltraGridIUS.Selected.Cells

                    If oCell.Row.Cells(COL_IUSNID).Text <> "" Then
                        If sSelectedIndSub.Length > 0 Then sSelectedIndSub &= ","
                        sSelectedIndSub &= oCell.Row.Cells(COL_IUSNID).Text
                    End If

                Next
            End If

            ' AndAlso keeps the confirmation dialog from appearing when no selected row has a
            ' value to delete. Only DB_DeleteIUSSubGroup runs here.
            If sSelectedIndSub.Length > 0 AndAlso ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.DeleteCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Delete Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_DeleteIUSSubGroup(sSelectedIndSub))
            End If

            Getgridsubval()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads each unit and subgroup value pair linked to miGridSelctedNID and checks them in the
    ''' lists. Values are joined with "[~~]", so rows (3, 10) and (3, 11) give "3[~~]3" and
    ''' "10[~~]11".
    ''' </summary>
    Private Sub selectionIUS()

        Dim sUnitIDs As String = ""
        Dim SubvalNids As String = ""

        Dim oDR As Object = goDT_DB.ExecuteReader(goDA_Queries.Check_Unit_Subgroup_NID(miGridSelctedNID), CommandBehavior.Default)
        While oDR.Read
            If sUnitIDs.Length <> 0 Then
                sUnitIDs = sUnitIDs & "[~~]"
            End If
            sUnitIDs = sUnitIDs & oDR("UNIT_NID")


            If SubvalNids.Length <> 0 Then
                SubvalNids = SubvalNids & "[~~]"
            End If
            SubvalNids = SubvalNids & oDR("SUBGROUP_VAL_NID")

        End While
        oDR.close()
        oDR = Nothing

        CheckUnitSubval(sUnitIDs, SubvalNids)

    End Sub

    ''' <summary>
    ''' Splits each "[~~]" list, then checks, selects and focuses every list item whose Tag equals
    ''' one of the pieces. Tag holds the NId object from the fill and is compared with the string
    ''' piece through late-bound equality.
    ''' </summary>
    Private Sub CheckUnitSubval(ByVal sUnitID As String, ByVal sSubvalNID As String)

        Dim iCnt As Integer
        Dim bCheck As Boolean = False
        Dim sSplitCHKUnit() As String
        If sUnitID.Length > 0 Then
            sSplitCHKUnit = Split(sUnitID, "[~~]")
        End If

        If Not IsNothing(sSplitCHKUnit) Then
            For Each oLstItem As ListViewItem In lstvw_Unit.Items

                For iCnt = 0 To sSplitCHKUnit.Length - 1
                    If oLstItem.Tag = sSplitCHKUnit(iCnt) Then
                        oLstItem.Checked = True
                        oLstItem.Selected = True
                        oLstItem.Focused = True

                        ' Only the first match in each list is scrolled into view.
                        If Not bCheck Then
                            lstvw_Unit.EnsureVisible(oLstItem.Index)
                            bCheck = True
                        End If
                    End If
                Next
            Next
            Array.Clear(sSplitCHKUnit, 0, sSplitCHKUnit.Length - 1)
        End If

        '-------------------------------


        bCheck = False
        If sSubvalNID.Length > 0 Then
            sSplitCHKUnit = Split(sSubvalNID, "[~~]")
        End If

        If Not IsNothing(sSplitCHKUnit) Then
            For Each oLstItem As ListViewItem In lstvw_SubVal.Items

                For iCnt = 0 To sSplitCHKUnit.Length - 1
                    If oLstItem.Tag = sSplitCHKUnit(iCnt) Then
                        oLstItem.Checked = True
                        oLstItem.Selected = True
                        oLstItem.Focused = True

                        If Not bCheck Then
                            lstvw_SubVal.EnsureVisible(oLstItem.Index)
                            bCheck = True
                        End If
                    End If
                Next
            Next
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Both splitters share this handler and get the same bar gradient.
    ''' </summary>
    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint, Splitter2.Paint
        SetControlGradientEffect(sender, grad_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Places oLst directly to the right of oRefLst, or at the left edge when no reference list is
    ''' given, and gives it the requested width.
    ''' </summary>
    Private Sub SetThisList(ByVal oLst As ListView, ByVal iWidth As Integer, ByVal oRefLst As ListView)
        Dim iLeft As Integer = 0

        If Not oRefLst Is Nothing Then
            iLeft = oRefLst.Left + oRefLst.Width
        End If

        With oLst
            .Width = iWidth
            .Left = iLeft
        End With
    End Sub

#Region "Apply Language"

    ''' <summary>
    ''' Set the culture and text of the form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ApplyUserPreferences()
        Dim oXMLDoc As Xml.XmlDocument

        ApplyFont(Me)

        ' All localized texts below come from this one document.
        oXMLDoc = GetLanguageFile("")

        ' SetForm later replaces this caption on activation.
        Me.Text = "Template - Manage Indicators"


        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXMLDoc, "DT_STEP_8")
        SetToolBarText(oXMLDoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        SetNavigationBarText(oXMLDoc, uc_DI5_NavigationBar1)

        moIndHeadText = GetLngStringValue(oXMLDoc, "INDICATORNAME")
        moIndicatorText = GetLngStringValue(oXMLDoc, "INDICATOR")
        moUnitText = GetLngStringValue(oXMLDoc, "UNIT")
        moSubText = GetLngStringValue(oXMLDoc, "SUBGROUP")
        ' The tooltip object is kept across calls, and RemoveAll clears earlier texts before the
        ' Apply button's tooltip is set again.
        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If

        oToolTip.SetToolTip(Me.cmdApply, GetLngStringValue(oXMLDoc, "APPLY"))

        With DI5_ToolBar1
            ' Button states are set before diMet_LoadToolBarButtons builds the buttons. New is
            ' disabled here, although the toolbar handler still has a branch for it.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Table, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DocumentNew, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_LoadToolBarButtons()
        End With
        oXMLDoc = Nothing

        ' Same list sizing as the Resize handler, so the lists fit before the first resize.
        Dim width As Integer = CInt((panelSubVal.Width - 6 - 0 - 0) / 2)
        lstvw_Unit.Width = width
        Dim iScrollWidth As Integer = SystemInformation.VerticalScrollBarWidth
        If (lstvw_Unit.Columns.Count > 0) Then
            lstvw_Unit.Columns(0).Width = lstvw_Unit.Width - 1
        End If

        If (lstvw_SubVal.Columns.Count > 0) Then
            lstvw_SubVal.Columns(0).Width = lstvw_SubVal.Width - iScrollWidth - 1
        End If

    End Sub
    Private Sub SetForm()

        Me.Text = "Template - Manage IUS"
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
    End Sub

#End Region


    ''' <summary>
    ''' Pushes pending grid changes through the current adapter. Call it before anything that
    ''' rebuilds moDS_IUS, as the save, navigation and search paths do.
    ''' </summary>
    Public Sub UpdateFormRecords()
        UpdateRecords(moDA_IUS, moDS_IUS, DATA_SET_TBL_NAME)

    End Sub
    ''' <summary>
    ''' A count of -1 makes InsertImportValues query the source without the selected NId list. After
    ''' inserting, the grid and both lists are reloaded so the new items show.
    ''' </summary>
    Public Sub ApplyImportValues()
        'Need to apply the imported values.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            Getgridsubval()
            FillUnitList()
            FillSubGroupValues()
            Me.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Opens the chosen source database as MS Access and copies into goDT_DB either indicators
    ''' ("IND") or full rows of indicator, unit and subgroup value (DATA_SET_TBL_NAME). Any other
    ''' sSelectionFor value only opens and disposes the source.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)

        Dim oDt_SrcDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")
        moDA_SrcQueries = New DI5_DAQuery.Queries
        ' Queries against the source use the source's own table prefix and the application
        ' language.
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode

        Dim i As Integer
        Dim dtEle As DataTable
        Dim oRowsInfo As DataRowCollection
        Dim iCntTabs As Integer
        Select Case sSelectionFor
            Case "IND"
                ' The whole IND loop shares one Try, so the first failing row ends the import of
                ' the rest. The full-row branch instead catches errors per row.
                Try
                    Dim oVal As DataView
                    Dim sGetElementTranslation As String
                    Dim sPrefix As String
                    If iSelectionCount = -1 Then
                        dtEle = oDt_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                    Else
                        dtEle = oDt_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IndicatorInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                    End If
                    oRowsInfo = dtEle.Rows
                    SetProgressbar(0, oRowsInfo.Count)
                    For i = 0 To oRowsInfo.Count - 1
                        Dim iIndNId As Integer
                        ' NId 0 and no source database are passed here, unlike in the full-row
                        ' branch. A null Indicator_Info becomes a single space.
                        iIndNId = Import_LookIn.CreateIndicator(oRowsInfo(i)("Indicator_Name").ToString, oRowsInfo(i)("Indicator_GId").ToString, IIf(IsDBNull(oRowsInfo(i)("Indicator_Info")), " ", oRowsInfo(i)("Indicator_Info").ToString), oRowsInfo(i)("Indicator_Global"), Nothing, Nothing, 0, Nothing, Nothing)
                        'Transfer the Transform information.
                        sPrefix = moDA_SrcQueries.TablePrefix
                        ' The first transform linked to this indicator in the source, if any, is
                        ' copied to the newly created indicator.
                        sGetElementTranslation = "SELECT  El.Element_NId, xl.XSLT_Text, xl.XSLT_File" & " FROM " & sPrefix & "Element_XSLT AS El INNER JOIN " & sPrefix & "XSLT AS xl ON El.XSLT_NId = xl.XSLT_NId" & " WHERE (El.Element_Type='I') and EL.Element_NId in (" & CInt(oRowsInfo(i)("Indicator_Nid")) & ")"
                        oVal = oDt_SrcDB.ExtractDataView(sGetElementTranslation)
                        If oVal.Count > 0 Then
                            Import_LookIn.CreateIndicatorTransformInfo(oVal(0)("XSLT_Text").ToString, oVal(0)("XSLT_File").ToString, iIndNId, "I")
                        End If
                        ' The progress bar shows the index of the row just handled, and memory is
                        ' collected after each row.
                        goStatusBar.progressBar.Value = i
                        GarbageCollector()
                    Next
                    goStatusBar.progressBar.Visible = False 'Hiding the Progressbar
                    oRowsInfo = Nothing
                    dtEle.Dispose()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            Case DATA_SET_TBL_NAME
                Dim iIndNId As Integer
                Dim iUnitNId As Integer
                Dim iSubGroupNId As Integer

                Dim sPrefix As String
                Dim sTransLang As String
                Dim sGetElementTranslation As String
                Dim sIndInfo As String


                Dim sGetIUSTranslation As String
                Dim sIUSIndInfo As String
                Dim sGetIUS_Translanguage As String

                Dim sPrefix_IUS As String
                Dim sTransLang_IUS As String

                If iSelectionCount = -1 Then
                    dtEle = oDt_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Heavy, "", "")).Tables(0)
                Else
                    dtEle = oDt_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IUSInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.LightHeavy.Heavy, "", "")).Tables(0)
                End If
                oRowsInfo = dtEle.Rows
                SetProgressbar(0, oRowsInfo.Count)
                For i = 0 To oRowsInfo.Count - 1
                    Try

                        Dim oChildView As DataView
                        ' Source NIds are read first and passed on. Each Create call then returns
                        ' the NId in the target database, which replaces the source value before
                        ' CreateSubgroupValues links the three.
                        iIndNId = oRowsInfo(i)("Indicator_Nid")
                        iUnitNId = oRowsInfo(i)("unit_nid")
                        iSubGroupNId = oRowsInfo(i)("Subgroup_Val_Nid")
                        iIndNId = Import_LookIn.CreateIndicator(oRowsInfo(i)("Indicator_Name").ToString, oRowsInfo(i)("Indicator_GId").ToString, IIf(IsDBNull(oRowsInfo(i)("Indicator_Info")), " ", oRowsInfo(i)("Indicator_Info").ToString), oRowsInfo(i)("Indicator_Global"), Nothing, Nothing, iIndNId, oDt_SrcDB, moDA_SrcQueries)
                        iUnitNId = Import_LookIn.CreateUnit(oRowsInfo(i)("Unit_Name").ToString, oRowsInfo(i)("Unit_GId").ToString, oRowsInfo(i)("Unit_Global"), Nothing, Nothing, iUnitNId, oDt_SrcDB, moDA_SrcQueries)
                        ' Null age, sex, location or other dimensions become -1 before the lookup
                        ' in CreateSubgroupVals.
                        iSubGroupNId = CreateSubgroupVals(oRowsInfo(i)("Subgroup_Val").ToString, oRowsInfo(i)("Subgroup_Val_GId").ToString, oRowsInfo(i)("Subgroup_Val_Global"), IIf(IsDBNull(oRowsInfo(i)("Subgroup_Val_Age")), -1, oRowsInfo(i)("Subgroup_Val_Age")), IIf(IsDBNull(oRowsInfo(i)("Subgroup_Val_Sex")), -1, oRowsInfo(i)("Subgroup_Val_Sex")), IIf(IsDBNull(oRowsInfo(i)("Subgroup_Val_Location")), -1, oRowsInfo(i)("Subgroup_Val_Location")), IIf(IsDBNull(oRowsInfo(i)("Subgroup_Val_Others")), -1, oRowsInfo(i)("Subgroup_Val_Others")), oDt_SrcDB, moDA_SrcQueries, iSubGroupNId, oDt_SrcDB, moDA_SrcQueries)

                        Import_LookIn.CreateSubgroupValues(iIndNId, iUnitNId, iSubGroupNId, Nothing, Nothing)

                        sPrefix = moDA_SrcQueries.TablePrefix
                        sTransLang = moDA_SrcQueries.Language

                        sPrefix_IUS = goDA_Queries.TablePrefix
                        sTransLang_IUS = goDA_Queries.Language

                        ' The info text is read from the source's indicator table for the source
                        ' language. When it is not empty, it is written into the target's table
                        ' for the target language with quotes removed. The transform copy below
                        ' also happens only when the info is not empty.
                        sGetElementTranslation = "select Indicator_Info from " & sPrefix & "Indicator" & sTransLang
                        sGetElementTranslation = sGetElementTranslation & " where Indicator_Nid in (" & CInt(oRowsInfo(i)("Indicator_Nid")) & ")"
                        sIndInfo = oDt_SrcDB.ExecuteScalar(sGetElementTranslation).ToString

                        If sIndInfo.Length > 0 Then

                            sGetElementTranslation = "update " & sPrefix_IUS & "Indicator" & sTransLang_IUS
                            sGetElementTranslation = sGetElementTranslation & " set Indicator_Info='" & RemoveQuotes(sIndInfo) & "'" & " where Indicator_Nid in(" & iIndNId & ")"
                            goDT_DB.ExecuteNonQuery(sGetElementTranslation)

                            '---------For sSelectionFor IS
                            'Transfer the Transform information.

                            sGetElementTranslation = "SELECT  El.Element_NId, xl.XSLT_Text, xl.XSLT_File" & " FROM " & sPrefix & "Element_XSLT AS El INNER JOIN " & sPrefix & "XSLT AS xl ON El.XSLT_NId = xl.XSLT_NId" & " WHERE (El.Element_Type='I') and EL.Element_NId in (" & CInt(oRowsInfo(i)("Indicator_Nid")) & ")"
                            oChildView = oDt_SrcDB.ExtractDataView(sGetElementTranslation)
                            If oChildView.Count > 0 Then
                                Import_LookIn.CreateIndicatorTransformInfo(oChildView(0)("XSLT_Text").ToString, oChildView(0)("XSLT_File").ToString, iIndNId, "I")
                            End If
                            oChildView.Dispose()
                        End If
                        goStatusBar.progressBar.Value = i
                        GarbageCollector()

                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next
                goStatusBar.progressBar.Visible = False 'Hiding the Progressbar
                oRowsInfo = Nothing
                dtEle.Dispose()
        End Select
        ' The source database and its query builder are released after either branch.
        oDt_SrcDB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub

    ''' <summary>
    ''' Creates or updates a subgroup value in goDT_DB and returns its NId there. The four dimension
    ''' NIds arrive as source NIds. Each source subgroup is created through
    ''' Import_LookIn.CreateSubgroup, and the returned target NIds replace them. The subgroup value
    ''' itself is then updated, left alone or inserted, depending on the global flags.
    ''' </summary>
    Public Function CreateSubgroupVals(ByVal sSGVName As String, ByVal sSGVGID As String, ByVal bGlobal As Boolean, ByVal iSubgroup_Val_Age As Integer, ByVal iSubgroup_Val_Sex As Integer, ByVal iSubgroup_Val_Location As Integer, ByVal iSubgroup_Val_Others As Integer, ByRef oDt_SrcDb As DI5_DB.DataBase, ByRef moDA_SrcQueries As DI5_DAQuery.Queries, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim Reader As OleDb.OleDbDataReader
        Dim newNid As Integer
        Dim bGlobalState As Boolean
        bGlobalState = False

        sSGVName = RemoveQuotes(sSGVName)
        Dim bSGVExists As Boolean
        ' Looks the value up by name in the target and, if it is found, keeps its global flag and
        ' NId. If the lookup throws, bSGVExists stays False and the value is inserted.
        Try
            '---- Code to find out existing and get Nid(if exist) - Start ---
            Dim oDR_MainClass As OleDb.OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupValInfo_Ids("'" & sSGVName & "'", DI5_DAQuery.Queries.IDType.Name), CommandBehavior.Default)
            bSGVExists = False
            If oDR_MainClass.Read Then
                bGlobalState = oDR_MainClass.Item("Subgroup_Val_Global") 'If local substate exist in db then take its global state
                bSGVExists = True
                newNid = oDR_MainClass.Item("Subgroup_Val_NId")
            End If
            oDR_MainClass.Close()
        Catch Ex As Exception
            ShowErrorMessage(Ex)
            bGlobalState = True 'Take global entry
        End Try

        '---- Code to find out existing and get Nid(if exist)) - End ---

        Reader = oDt_SrcDb.ExecuteReader(moDA_SrcQueries.Get_SubgroupInfo_Ids(iSubgroup_Val_Age & "," & iSubgroup_Val_Sex & "," & iSubgroup_Val_Location & "," & iSubgroup_Val_Others, DI5_DAQuery.Queries.IDType.NId, "", True), CommandBehavior.Default)
        ' The four dimension NIds go in as one comma list, such as "-1,5,-1,-1". A dimension with
        ' no returned subgroup keeps its incoming value.
        With Reader
            While .Read
                Dim iSGNID As Integer
                iSGNID = Import_LookIn.CreateSubgroup(.Item("Subgroup_Name"), .Item("Subgroup_GId").ToString, .Item("Subgroup_Global"), .Item("Subgroup_Type"), Nothing, Nothing)

                ' Subgroup_Type picks the dimension: 1 is sex, 2 is location, 3 is age and 4 is
                ' others.
                If .Item("Subgroup_Type") = 1 Then
                    iSubgroup_Val_Sex = iSGNID
                End If
                If .Item("Subgroup_Type") = 2 Then
                    iSubgroup_Val_Location = iSGNID
                End If
                If .Item("Subgroup_Type") = 3 Then
                    iSubgroup_Val_Age = iSGNID
                End If
                If .Item("Subgroup_Type") = 4 Then
                    iSubgroup_Val_Others = iSGNID
                End If
            End While
            .Close()
        End With
        Reader = Nothing

        ' An existing local value, or an incoming global value, is updated. An existing global
        ' value met by an incoming local value is left untouched, and its existing NId is
        ' returned. A value not yet in the target is inserted. For example, a global "Total" in
        ' the target meeting a local "Total" from the source causes no write.
        If bSGVExists And (bGlobalState = False Or bGlobal = True) Then
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Update, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
        ElseIf bSGVExists And bGlobalState = True And bGlobal = False Then
        ElseIf Not bSGVExists Then 'INSERT Operation
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Insert, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
            ' @@IDENTITY reads the AutoNumber generated by the insert just executed.
            newNid = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
        End If

        ' When gbPiSP2 is on and both the target and source NIds are positive, both are passed to
        ' TALMENEX.clsIcons.ImportElement for the subgroup value element type.
        If gbPiSP2 AndAlso (newNid > 0 And Not IsNothing(SourceDB) And NidInSourceDB > 0) Then
            TALMENEX.clsIcons.ImportElement(NidInSourceDB, newNid, TALMENEX.clsIcons.ElementTypes.SubgroupVals, SourceQuery, SourceDB, goDA_Queries, goDT_DB)
        End If

        Return newNid
    End Function


End Class
