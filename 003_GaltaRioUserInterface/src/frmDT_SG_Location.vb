' Manages the location subgroup list in a grid. The rows are loaded through an OleDb adapter into
' a DataSet table named "LOC", and edits are written back through UpdateFormRecords. Each
' activation reloads the grid. Toolbar and navigation-bar clicks flush pending edits before they
' save, import, refresh or switch forms. Row edits go through a duplicate check in
' BeforeRowUpdate, which records the row index for AfterRowUpdate. AfterRowUpdate then passes the
' name the row had before the edit to UpdateSubgroupVals. Deletes can be confirmed either by the
' toolbar or by the grid, and the flag mbShowConfMsg keeps the user from being asked twice.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports DI5_MessageBox

Public Class frmDT_SG_Location
    Inherits RTLForm

    ''' <summary>
    ''' Holds the "LOC" table bound to the grid. GetLocation replaces it on every load, and
    ''' FormClosing disposes it and sets it to Nothing.
    ''' </summary>
    Private moDS_Loc As DataSet
    ''' <summary>
    ''' Adapter for the current load. Its update and delete commands come from
    ''' SetUpdateAndDeleteCommand, and UpdateFormRecords writes through it.
    ''' </summary>
    Private moDA_Loc As OleDbDataAdapter
    Private cmd_Loc As OleDbCommandBuilder
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' -1 means no edited row is pending. BeforeRowUpdate sets it only when the duplicate check
    ''' returns True. AfterRowUpdate uses it and resets it, and InitializeRow only takes a snapshot
    ''' of the name while it is -1.
    ''' </summary>
    Private miLastUpdatedRow As Integer = -1
    ''' <summary>
    ''' The name text taken in InitializeRow before an edit. AfterRowUpdate passes it as the old
    ''' value to UpdateSubgroupVals.
    ''' </summary>
    Private msValueBeforeUpdation As String = ""
    ''' <summary>
    ''' Header caption from the language file. ApplyUserPreferences must fill it before GetLocation
    ''' writes it into the grid header.
    ''' </summary>
    Dim msSGLocationText As String = ""
    Private iCurCol As Integer
    Dim bFlag As Boolean

    ''' <summary>
    ''' When False, BeforeRowsDeleted does not ask again. ToolDelete clears it after the user
    ''' confirms, and the toolbar delete case sets it back to True afterwards.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True

    ''' <summary>
    ''' Character codes compared with AscW(e.KeyChar) in the grid KeyPress handler.
    ''' </summary>
    Private Const COPY As Integer = 3
    Private Const PASTE As Integer = 22

    Private Const DATA_SET_TBL_NAME As String = "LOC"
    Private Const TOTAL_COLS As Integer = 5

    ''' <summary>
    ''' Band columns and row cells are reached by these positions, so the column order of the loaded
    ''' table must match them.
    ''' </summary>
    Private Const COL_NID As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_Type As Integer = 2
    Private Const COL_GLOBAL As Integer = 3
    Private Const COL_GID As Integer = 4

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mirroring is applied after InitializeComponent because the toolbar, navigation bar, grid
        ' and caption bar must already exist.
        AppGeneral2.SetRTL(Me, True)

        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        UltraGridLoc.Mirrored = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
    End Sub


    ''' <summary>
    ''' Runs on every activation. Preferences come first so the caption text is ready, then the grid
    ''' is rebuilt from the database, then the toolbar is set.
    ''' </summary>
    Private Sub frmDT_SG_Location_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()
        GetLocation()
        SetToolBar()
    End Sub
    ''' <summary>
    ''' The fields are set to Nothing as well as disposed. The form-selection handler tests moDS_Loc
    ''' for Nothing before it flushes.
    ''' </summary>
    Private Sub frmDT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(moDA_Loc) Then moDA_Loc.Dispose() : moDA_Loc = Nothing
        If Not IsNothing(moDS_Loc) Then moDS_Loc.Dispose() : moDS_Loc = Nothing
    End Sub

    ''' <summary>
    ''' Pending grid edits are written before the next form in garrDTForms is shown, so switching
    ''' forms does not drop them.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        UpdateFormRecords()

        AppGeneral.FindAndDisplayThisAppForm("DT", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "NEXT")))
    End Sub
    ''' <summary>
    ''' The tab is removed only when the user answers OK to the exit prompt.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = frmMessage.Msg_Buttons.OK Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        UpdateFormRecords()
        AppGeneral.FindAndDisplayThisAppForm("DT", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "PREV")))
    End Sub
    ''' <summary>
    ''' Flushes this form's rows, then saves the whole application by calling SaveDTApp with True.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        UpdateFormRecords()
        AppGeneral.gfrmMain.SaveDTApp(True)
    End Sub
    ''' <summary>
    ''' The guard skips the flush when no dataset exists, for example after FormClosing has cleared
    ''' it.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If Not IsNothing(moDS_Loc) Then
            UpdateFormRecords()
        End If
        AppGeneral.FindAndDisplayThisAppForm("DT", sFormName)
    End Sub

    ''' <summary>
    ''' A new row gets the value 2 in the type cell, the same value the load queries pass, and a
    ''' fresh GUID in the GID cell before it is committed.
    ''' </summary>
    Private Sub UltraGridloc_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridLoc.AfterRowInsert
        UltraGridLoc.Rows(e.Row.Index).Cells(COL_Type).Value = 2
        AppGeneral.GenerateNewGUID(UltraGridLoc, e.Row.Index, COL_GID)
    End Sub

    ''' <summary>
    ''' Works only while the application is marked unsaved. It first writes the row to the database.
    ''' If BeforeRowUpdate recorded a row still inside the grid, the rename is passed on with the
    ''' row's NId and old name. An NId that is still empty after the write reloads the table through
    ''' resetLocation. Errors in that check are ignored, and the marker always goes back to -1.
    ''' </summary>
    Private Sub UltraGridloc_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridLoc.AfterRowUpdate
        If AppGeneral.gbDT_AppSaved = False Then
            UpdateFormRecords()

            If miLastUpdatedRow <> -1 Then
                If UltraGridLoc.Rows.Count > miLastUpdatedRow Then
                    AppGeneral.UpdateSubgroupVals(UltraGridLoc.Rows(miLastUpdatedRow).Cells(COL_NID).Text, msValueBeforeUpdation, "LOCATION")
                    Try
                        If UltraGridLoc.Rows(miLastUpdatedRow).Cells(COL_NID).Text.Length = 0 Then
                            resetLocation()
                        End If

                    Catch ex As Exception

                    End Try

                    miLastUpdatedRow = -1
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike GetLocation, this clears and refills the existing "LOC" table in place and rebinds
    ''' it, passing False as the last query argument. Column visibility, width and caption are left
    ''' alone. It needs moDS_Loc to exist, and any failure is shown as an error message.
    ''' </summary>
    Private Sub resetLocation(Optional ByVal sSearchText As String = "")
        Try
            If sSearchText.Length > 0 Then
                moDA_Loc = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_SubgroupInfo_Ids(CStr(2), DI5_DAQuery.Queries.IDType.Search, sSearchText, False), AppGeneral.goDT_DB.GetConnection)
            Else
                moDA_Loc = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_SubgroupInfo_Ids(CStr(2), DI5_DAQuery.Queries.IDType.All, "", False), AppGeneral.goDT_DB.GetConnection)
            End If

            moDS_Loc.Tables(DATA_SET_TBL_NAME).Clear()
            moDA_Loc.Fill(moDS_Loc.Tables(DATA_SET_TBL_NAME))
            AppGeneral2.SetUpdateAndDeleteCommand(moDA_Loc, moDS_Loc, AppGeneral.goDT_DB.GetConnection, "SUBVAL", AppGeneral.goDA_Queries.TablePrefix, AppGeneral.goDA_Queries.Language)
            UltraGridLoc.DataSource = moDS_Loc.Tables(DATA_SET_TBL_NAME)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The marker is cleared first, so a failed duplicate check leaves it at -1 and AfterRowUpdate
    ''' skips the rename step. It is set to the active row only when the check returns True.
    ''' </summary>
    Private Sub UltraGridloc_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles UltraGridLoc.BeforeRowUpdate
        miLastUpdatedRow = -1
        'test for dulicate entry check
        If AppGeneral2.CheckGridduplicacy(moDS_Loc, e, COL_NAME, UltraGridLoc) = True Then
            AppGeneral.gbDT_AppSaved = False
            miLastUpdatedRow = -1

            If IsNothing(UltraGridLoc.ActiveRow) = False Then
                miLastUpdatedRow = UltraGridLoc.ActiveRow.Index
            End If
        End If
    End Sub

    Private Sub UltraGridloc_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridLoc.AfterRowsDeleted
        AppGeneral.gbDT_AppSaved = False
    End Sub

    ''' <summary>
    ''' Takes the name while nothing is pending, so the value from before the edit lasts until
    ''' AfterRowUpdate. Every initialized row also gets its global flag set through
    ''' SetGridGlobalItem.
    ''' </summary>
    Private Sub UltraGridloc_InitializeRow(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridLoc.InitializeRow
        If miLastUpdatedRow = -1 Then
            msValueBeforeUpdation = e.Row.Cells(COL_NAME).Text
        End If
        'Set Global Flag
        AppGeneral.SetGridGlobalItem(UltraGridLoc, e.Row.Index, COL_GLOBAL, 1)
    End Sub
    Private Sub UltraGridloc_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridLoc.AfterCellActivate
        AppGeneral.CheckGlobalItemSelected(UltraGridLoc)
    End Sub
    ''' <summary>
    ''' The grid's own prompt is turned off. When this form must ask, BeforeDelete both asks and
    ''' deletes. There are two routes. With rows selected and more than one row, it asks if the
    ''' first name is non-empty. Otherwise, for example a single named row, the second branch asks.
    ''' If the first row's name is empty, nothing is asked and the delete goes ahead. A cancel exits
    ''' before the application is marked unsaved.
    ''' </summary>
    Private Sub UltraGridloc_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridLoc.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        If mbShowConfMsg = True Then
            If UltraGridLoc.Selected.Rows.Count > 0 AndAlso UltraGridLoc.Rows(0).Cells(COL_NAME).Text <> "" AndAlso UltraGridLoc.Rows.Count <> 1 Then
                If BeforeDelete() = False Then e.Cancel = True : Exit Sub
            ElseIf UltraGridLoc.Rows.Count > 0 AndAlso UltraGridLoc.Rows(0).Cells(COL_NAME).Text <> "" AndAlso BeforeDelete() = False Then
                e.Cancel = True : Exit Sub
            End If
        End If
        AppGeneral.gbDT_AppSaved = False

    End Sub
    ''' <summary>
    ''' Yes deletes the selected rows through DeleteRow with False as its last argument, then
    ''' accepts the changes on table 0 and returns True. No or Cancel returns False, so the caller
    ''' cancels the grid delete.
    ''' </summary>
    Private Function BeforeDelete() As Boolean
        Dim eResult As frmMessage.Msg_Buttons
        eResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_delete, frmMessage.Msg_IconType.Warning, _
                                      frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If eResult = frmMessage.Msg_Buttons.No Or eResult = frmMessage.Msg_Buttons.Cancel Then
            Return False
        Else
            AppGeneral.DeleteRow(UltraGridLoc, moDS_Loc, DATA_SET_TBL_NAME, "SG", False)
            moDS_Loc.Tables(0).AcceptChanges()
            Return True
        End If
    End Function
    ''' <summary>
    ''' Every key press marks the application unsaved, not only edits.
    ''' </summary>
    Private Sub UltraGridLoc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridLoc.KeyPress
        AppGeneral.gbDT_AppSaved = False
        With UltraGridLoc
            Select Case AscW(e.KeyChar)
                Case COPY
                    e.Handled = True
                    AppGeneral2.CopyGridCells(UltraGridLoc)
                Case PASTE
                    ' Paste passes the name and GID column names and the type column index, so
                    ' pasted rows are matched on those columns.
                    AppGeneral2.PasteGridCell(UltraGridLoc, moDS_Loc, DATA_SET_TBL_NAME, "Subgroup_Name", "Subgroup_GID", COL_Type)
                    e.Handled = True
                Case 6
                    AppGeneral.gfrmMain.mnuCTX_FindReplace.PerformClick()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Every toolbar click marks the application unsaved, including print and export.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        AppGeneral.gbDT_AppSaved = False
        Select Case iButtonLocation
            ' Selection is cleared and the first row's first cell is activated, so leaving edit
            ' mode and moving AboveCell always start from the top row.
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                With UltraGridLoc
                    If .Selected.Rows.Count > 0 Then
                        .Selected.Rows(0).Activated = False
                    End If
                    If .Selected.Rows.Count > 0 Then
                        .Selected.Rows(0).Selected = False
                    End If
                    If .Rows.Count > 0 Then
                        .Rows(0).Cells(0).Activated = True
                    End If
                    .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
                    .PerformAction(UltraGridAction.AboveCell)
                End With
            ' Keeps the index of the first selected row, or -1 if there is none. It checks the
            ' selection again after deactivating, because deactivating can empty it. It
            ' reactivates that row's first cell, commits the row and then moves AboveCell.
            Case DI5_ToolBar.clsButton.ButtonTypes.InsertRecord
                With UltraGridLoc
                    Dim iRow As Integer
                    If .Selected.Rows.Count > 0 Then
                        iRow = .Selected.Rows(0).Index
                        .Selected.Rows(0).Activated = False
                        If .Selected.Rows.Count > 0 Then
                            .Selected.Rows(0).Selected = False
                        Else
                            iRow = -1
                        End If
                    Else
                        iRow = -1
                    End If
                    If iRow <> -1 And .Rows.Count > 0 Then
                        .Rows(iRow).Cells(0).Activated = True
                    End If
                    .PerformAction(UltraGridAction.CommitRow)
                    .PerformAction(UltraGridAction.AboveCell)
                End With
            ' After the save, the grid is reloaded so it shows the stored rows.
            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                UpdateFormRecords()
                AppGeneral.gfrmMain.SaveDTApp(False)
                GetLocation()
            ' Deletes only when rows are selected and the table is not empty, and either the first
            ' row has a name or there is more than one row. ToolDelete turns off the grid's second
            ' prompt, and the flag is set back to True whatever the user answered.
            Case DI5_ToolBar.clsButton.ButtonTypes.Cmddelete
                If UltraGridLoc.Selected.Rows.Count > 0 Then
                    If moDS_Loc.Tables(0).Rows.Count > 0 Then
                        If UltraGridLoc.Rows(0).Cells(COL_NAME).Text <> "" OrElse UltraGridLoc.Rows.Count <> 1 Then
                            ToolDelete()
                        End If
                    End If
                End If
                mbShowConfMsg = True
            Case DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT
            Case DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY
            ' Prints by exporting the name and global columns as PDF, but only when the first row
            ' has a name.
            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                If UltraGridLoc.Rows.Count > 0 Then
                    If UltraGridLoc.Rows(0).Cells(COL_NAME).Text <> "" Then
                        Me.Cursor = Cursors.WaitCursor
                        ExportData.ExportDataValues(UltraGridLoc, ExportData.DI5ExportType.PDF, "Subgroup_Name-Subgroup_Global", True, Nothing, "", ExportData.TranslationType.None, "")
                        Me.Cursor = Cursors.Default
                    End If
                End If
            ' Writes pending edits and records this form's name on the import dialog before
            ' showing it modally over this form.
            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                UpdateFormRecords()
                Try
                    AppGeneral.gfrmDTImport.SetCallingForm = Me.Name
                    AppGeneral.gfrmDTImport.ShowDialog(Me)
                    Me.Refresh()
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
            ' An empty grid exits at once. Otherwise the chosen export format is used unless the
            ' dialog was cancelled, and the options form is always disposed.
            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button
                If UltraGridLoc.Rows.Count = 0 Then Exit Sub

                Dim objfrmExportOptions As frmExportOptions = New frmExportOptions
                objfrmExportOptions.ShowDialog()
                Me.Refresh()

                If objfrmExportOptions.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor
                    ExportData.ExportDataValues(UltraGridLoc, objfrmExportOptions.GetExportOption, "Subgroup_Name-Subgroup_Global", True, Nothing, "", ExportData.TranslationType.None, "")
                    Me.Cursor = Cursors.Default

                End If

                objfrmExportOptions.Dispose()

            ' Writes pending edits, then strips "[" and quotes from the toolbar search text. A
            ' non-empty result loads only matching rows, and an empty one loads everything.
            Case DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button

                UpdateFormRecords()
                GetLocation(AppGeneral2.RemoveQuotes(DI5_ToolBar1.diprop_SearchValue.Replace("[", "")))

        End Select
    End Sub
    ''' <summary>
    ''' Unlike BeforeDelete, only an explicit Yes deletes. DeleteRow is called with True, and
    ''' mbShowConfMsg is cleared so the grid event it triggers does not ask again.
    ''' </summary>
    Private Sub ToolDelete()
        Dim eResult As frmMessage.Msg_Buttons
        eResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_delete, frmMessage.Msg_IconType.Warning, _
                                     frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If eResult = frmMessage.Msg_Buttons.Yes Then
            mbShowConfMsg = False
            AppGeneral.DeleteRow(UltraGridLoc, moDS_Loc, DATA_SET_TBL_NAME, "SG", True)
            moDS_Loc.Tables(0).AcceptChanges()
        End If
    End Sub
    ''' <summary>
    ''' Builds a new dataset on every call. With search text the adapter uses a Search query,
    ''' otherwise an All query, both with True as the last argument. The grid is prepared, then
    ''' filled, and the adapter gets its commands and runs Update on the new table.
    ''' ContinueUpdateOnError makes later row failures be recorded on the rows instead of thrown.
    ''' </summary>
    Private Sub GetLocation(Optional ByVal sSearchText As String = "")
        Try
            moDS_Loc = New DataSet
            If sSearchText.Length > 0 Then
                moDA_Loc = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_SubgroupInfo_Ids(CStr(2), DI5_DAQuery.Queries.IDType.Search, sSearchText, True), AppGeneral.goDT_DB.GetConnection)
            Else
                moDA_Loc = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_SubgroupInfo_Ids(CStr(2), DI5_DAQuery.Queries.IDType.All, "", True), AppGeneral.goDT_DB.GetConnection)
            End If

            AppGeneral.SetUltraGrid(UltraGridLoc, False)
            AppGeneral.gfrmMain.setSpellContextMnu(UltraGridLoc)
            moDA_Loc.Fill(moDS_Loc, DATA_SET_TBL_NAME)
            AppGeneral2.SetUpdateAndDeleteCommand(moDA_Loc, moDS_Loc, AppGeneral.goDT_DB.GetConnection, "SUBVAL", AppGeneral.goDA_Queries.TablePrefix, AppGeneral.goDA_Queries.Language)
            moDA_Loc.Update(moDS_Loc, DATA_SET_TBL_NAME)
            moDA_Loc.ContinueUpdateOnError = True

            UltraGridLoc.DataSource = moDS_Loc.Tables(DATA_SET_TBL_NAME)

            ' ApplyUltraGridLayout returns the grid, which is assigned back, so the column
            ' settings below are applied after the saved layout.
            UltraGridLoc = CType(AppGeneral2.ApplyUltraGridLayout(UltraGridLoc), Xml_Editor.RTLGrid)

            With UltraGridLoc
                ' Only the name column stays visible. Its width is 90 percent of the grid, so a
                ' grid 500 wide gives 450, and its header is the language caption after six
                ' spaces.
                .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_Type).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Width = CType(.Width * 90 / 100, Integer)
                .DisplayLayout.Bands(0).Columns(COL_NAME).MaxLength = MAX_LENGTH_SG

                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Caption = Space(6) & msSGLocationText
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End With

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the font, then loads the language file once and uses it for the caption bar,
    ''' toolbar, navigation bar and the location title. The window title is fixed text that does not
    ''' come from the language file.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim xmldoc As Xml.XmlDocument
        AppGeneral2.ApplyFont(Me)
        xmldoc = AppGeneral2.GetLanguageFile("")
        Me.Text = "Template - Manage SubGroup-Location"
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmldoc, "DT_STEP_4")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""
        AppGeneral.SetToolBarText(xmldoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDTForms
        AppGeneral.SetNavigationBarText(xmldoc, uc_DI5_NavigationBar1)

        ' Titles
        msSGLocationText = AppGeneral2.GetLngStringValue(xmldoc, "Location")

        ' Set background gradient effect for bottom line in pnlbottombar panel    
        DE_Module.SetControlGradientEffect(pnlbottombar, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        xmldoc = Nothing
    End Sub

    ''' <summary>
    ''' Turns New and Insert on and Copy, Paste and Cut off. The enable calls come before
    ''' diMet_LoadToolBarButtons, which is called last.
    ''' </summary>
    Private Sub SetToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.InsertRecord, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    ''' <summary>
    ''' The single write path for grid edits. Navigation, save, import, refresh and AfterRowUpdate
    ''' all call it first.
    ''' </summary>
    Public Sub UpdateFormRecords()
        AppGeneral.UpdateRecords(moDA_Loc, moDS_Loc, DATA_SET_TBL_NAME)
    End Sub
    ''' <summary>
    ''' A count of -1 means all rows from the source, and a positive count means the selected NIds.
    ''' With either, the rows are imported and the grid is reloaded; any other count does nothing.
    ''' </summary>
    Public Sub ApplyImportValues()
        If AppGeneral.gfrmDTImport.GetSelectionsCount > 0 Or AppGeneral.gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(AppGeneral.gfrmDTImport.GetLastSelectedDb, AppGeneral.gfrmDTImport.GetSelections, AppGeneral.gfrmDTImport.GetSelectionsCount, AppGeneral.gfrmDTImport.GetSelectionsFor, AppGeneral.gfrmDTImport.GetDataSetPrefix)
            GetLocation()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Opens the chosen source Access database and uses its table prefix and the application
    ''' language for queries. Only "SG_LOCATION" is handled. Each source row is created here through
    ''' CreateSubgroup with its name, GID, global flag and type. The source database is disposed
    ''' after the Select whether or not an error was shown.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim iCount As Integer
        Dim iImported As Integer
        Dim moSrcDB As DI5_DB.DataBase
        moSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "<db-password>", "", "")

        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = AppGeneral.gsAppLngCode

        Select Case sSelectionFor
            Case "SG_LOCATION"
                Dim dt As DataTable
                Try
                    If iSelectionCount = -1 Then
                        dt = moSrcDB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(CStr(2), DI5_DAQuery.Queries.IDType.All, "", True)).Tables(0)
                    Else
                        dt = moSrcDB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                    End If
                    With dt.Rows
                        ' The bar runs from 0 to the row count and is set to each row's index.
                        ' With 3 rows it shows 0, 1 and 2 and is then hidden.
                        AppGeneral.SetProgressbar(0, .Count)
                        For iCount = 0 To .Count - 1
                            iImported = Import_LookIn.CreateSubgroup(.Item(iCount).Item("Subgroup_Name").ToString, .Item(iCount).Item("Subgroup_GId").ToString, CBool(.Item(iCount).Item("Subgroup_Global")), CInt(.Item(iCount).Item("Subgroup_Type").ToString), Nothing, Nothing)
                            AppGeneral.goStatusBar.progressBar.Value = iCount
                        Next
                        AppGeneral.goStatusBar.progressBar.Visible = False
                    End With
                    dt.Dispose()
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
        End Select
        moSrcDB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub

End Class
