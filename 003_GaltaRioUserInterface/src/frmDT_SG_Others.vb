' Shows the subgroups of the "Others" type in an editable grid and writes changes back to the
' template database. The grid is bound to a DataSet table named OTHER, which an OleDb adapter
' fills on the shared connection; both live in form fields, so Getother must run before anything
' that saves, deletes or resets. Each activation reloads language texts, refetches the rows and
' rebuilds the toolbar. Grid events record which row was committed and its name before the edit,
' so the subgroup values can be updated after the row is written. Navigation, save, search and
' import all call UpdateFormRecords before they leave or reload, and import copies subgroups from
' another Access database and then refetches the grid.
Imports DI5_DAQuery
Imports DI5_DAQuery.Queries
Imports DI5_DB
Imports System.Xml
Partial Public Class frmDT_SG_Others
    Inherits RTLForm

    ''' <summary>
    ''' Query builder for the import source database; InsertImportValues creates it with the
    ''' source's table prefix and sets it to Nothing when it finishes.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Bound to the grid; Getother replaces it with a new DataSet on every call, while
    ''' resetSubgroupGrid clears and refills its existing OTHER table.
    ''' </summary>
    Private moDS_other As DataSet
    Private moDA_other As OleDb.OleDbDataAdapter
    Private cmd_other As OleDb.OleDbCommandBuilder
    ''' <summary>
    ''' Index of the row that passed the duplicate check in BeforeRowUpdate and still waits for
    ''' AfterRowUpdate; -1 means no commit is pending.
    ''' </summary>
    Private miLastUpdatedRow As Integer = -1
    ''' <summary>
    ''' Name cell text captured by InitializeRow while no commit is pending; AfterRowUpdate passes
    ''' it to UpdateSubgroupVals as the old value.
    ''' </summary>
    Private msValueBeforeUpdation As String = ""
    ''' <summary>
    ''' Localized header text for the name column; ApplyUserPreferences sets it before Getother
    ''' builds the layout.
    ''' </summary>
    Private msSGOtherText As String = ""

    Private iCurCol As Integer
    Public numCols As Integer
    Private bFlag As Boolean

    ''' <summary>
    ''' KeyPress compares against these character codes, which are the control characters produced
    ''' by Ctrl+C (3) and Ctrl+V (22).
    ''' </summary>
    Private Const Copy As Integer = 3
    Private Const PASTE As Integer = 22
    ''' <summary>
    ''' DataSet table name shared by fill, binding, update, delete and paste calls.
    ''' </summary>
    Private Const DATA_SET_TBL_NAME As String = "OTHER"

    'constants for column indexes
    Private Const TOTAL_COLS As Integer = 5
    ''' <summary>
    ''' Column positions in grid band 0, following the column order of the subgroup query; Getother
    ''' hides every column except COL_NAME.
    ''' </summary>
    Private Const COL_NID As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_Type As Integer = 2
    Private Const COL_GLOBAL As Integer = 3
    Private Const COL_GID As Integer = 4
    ''' <summary>
    ''' When False, BeforeRowsDeleted skips its own confirmation; ToolDelete clears it after the
    ''' user says Yes, and the Undo toolbar case sets it back to True.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True

    ''' <summary>
    ''' Runs the designer setup first, then mirrors the toolbar, grid, navigation bar and caption
    ''' bar according to the global gbRTL flag.
    ''' </summary>
    Public Sub New()
        'Call the desinger code
        InitializeComponent()
        'Set RTL or LTR 
        AppGeneral2.SetRTL(Me, True)
        Me.DI5_ToolBar1.diprop_RTL = gbRTL
        UltraGridOthers.Mirrored = gbRTL
        Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub
    ''' <summary>
    ''' Runs on every activation, so the grid is refetched each time the form comes to the front;
    ''' preferences load first so the header text exists when Getother builds the layout.
    ''' </summary>
    Private Sub frmDT_SG_Others_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()
        Getother()
        SetToolBar()
        SetControlGradientEffect(Me.pnlbottombar, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
    End Sub
    ''' <summary>
    ''' Both fields stay Nothing if the form never activated or Getother failed early, so each is
    ''' checked before disposal.
    ''' </summary>
    Private Sub frmDT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If IsNothing(Me.moDA_other) = False Then
            Me.moDA_other.Dispose()
            Me.moDA_other = Nothing
        End If

        If IsNothing(Me.moDS_other) = False Then
            Me.moDS_other.Dispose()
            Me.moDS_other = Nothing
        End If
    End Sub
    Private Sub UltraGridOthers_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridOthers.AfterRowInsert
        Me.UltraGridOthers.Rows(e.Row.Index).Cells(COL_Type).Value = Me.COL_GID
        ' The new row gets a generated GID in column 4, which is COL_GID.
        GenerateNewGUID(Me.UltraGridOthers, e.Row.Index, 4)
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the AfterRowUpdate event of the UltraGrid1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="Infragistics.Win.UltraWinGrid.RowEventArgs" /> instance containing the event data.</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub UltraGridOthers_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridOthers.AfterRowUpdate
        ' BeforeRowUpdate clears gbDT_AppSaved when the duplicate check passes, so this path runs
        ' after an accepted edit: the dataset is written first, then subgroup values are updated
        ' with the row's NID and its pre-edit name.
        If gbDT_AppSaved = False Then
            UpdateFormRecords()
            ' The bounds check stops a stale index from failing when rows were removed between the
            ' two events.
            If miLastUpdatedRow <> -1 AndAlso UltraGridOthers.Rows.Count > miLastUpdatedRow Then
                UpdateSubgroupVals(Me.UltraGridOthers.Rows(miLastUpdatedRow).Cells(COL_NID).Text, msValueBeforeUpdation, "OTHERS")
                Try
                    ' An empty NID means the committed row is shown without a stored id, so the
                    ' table is refilled from the database; any error here is ignored so the
                    ' pending marker still clears.
                    If Me.UltraGridOthers.Rows(miLastUpdatedRow).Cells(COL_NID).Text.Length = 0 Then
                        resetSubgroupGrid()
                    End If
                Catch ex As Exception

                End Try
                ' Clearing the marker lets InitializeRow capture pre-edit names again.
                miLastUpdatedRow = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike Getother, this keeps the existing DataSet and grid layout and only refills the OTHER
    ''' table, passing False as the last query argument; it needs moDS_other to exist already, and
    ''' any failure is shown as an error.
    ''' </summary>
    Private Sub resetSubgroupGrid(Optional ByVal sSearchText As String = "")
        Try
            If sSearchText.Length > 0 Then
                moDA_other = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(SubGroup_Types.Others, IDType.Search, sSearchText, False), goDT_DB.GetConnection)
            Else
                moDA_other = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(SubGroup_Types.Others, IDType.All, "", False), goDT_DB.GetConnection)
            End If
            moDS_other.Tables(DATA_SET_TBL_NAME).Clear()
            moDA_other.Fill(moDS_other.Tables(DATA_SET_TBL_NAME))
            ' The adapter was just replaced, so its update and delete commands must be rebuilt or
            ' later UpdateRecords calls would use an adapter without them.
            Call SetUpdateAndDeleteCommand(moDA_other, moDS_other, goDT_DB.GetConnection, "SUBVAL", goDA_Queries.TablePrefix, goDA_Queries.Language)
            UltraGridOthers.DataSource = moDS_other.Tables(DATA_SET_TBL_NAME)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    Private Sub UltraGridothers_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles UltraGridOthers.BeforeRowUpdate
        ' The duplicate check looks at column 1, the name; only when it returns True is the form
        ' marked unsaved and the active row remembered for AfterRowUpdate.
        If CheckGridduplicacy(Me.moDS_other, e, 1, UltraGridOthers) = True Then
            gbDT_AppSaved = False
            miLastUpdatedRow = -1
            If IsNothing(UltraGridOthers.ActiveRow) = False Then
                miLastUpdatedRow = UltraGridOthers.ActiveRow.Index
            End If
        End If
    End Sub

    Private Sub UltraGridOthers_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridOthers.AfterRowsDeleted
        'delete data
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridOthers_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridOthers.BeforeRowsDeleted

        ' The grid's built-in prompt is turned off because BeforeDelete shows its own and performs
        ' the deletion itself.
        e.DisplayPromptMsg = False
        If mbShowConfMsg = True Then

            ' Both branches prompt only when the first row has a name. Example: a single row named
            ' "A" with no selection fails the first test because the count is 1, passes the
            ' second, and still prompts. A single blank row gets no prompt.
            If UltraGridOthers.Selected.Rows.Count > 0 AndAlso UltraGridOthers.Rows(0).Cells(COL_NAME).Text <> "" AndAlso UltraGridOthers.Rows.Count <> 1 Then
                If BeforeDelete() = False Then
                    e.Cancel = True
                    Exit Sub
                End If
            ElseIf UltraGridOthers.Rows.Count > 0 AndAlso UltraGridOthers.Rows(0).Cells(COL_NAME).Text <> "" Then
                If BeforeDelete() = False Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        ' Reached when the user confirmed or no prompt was needed; a cancelled prompt exits above
        ' and leaves the form's saved flag alone.
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridOthers_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridOthers.InitializeRow
        ' The name is captured only while no commit is pending, so refreshing the committed row
        ' does not overwrite its old value before AfterRowUpdate uses it.
        If miLastUpdatedRow = -1 Then
            msValueBeforeUpdation = e.Row.Cells(COL_NAME).Text
        End If
        ' Applies the global-item display to column 3 of each row as it is initialized.
        SetGridGlobalItem(UltraGridOthers, e.Row.Index, COL_GLOBAL, 1)
    End Sub

    Private Sub UltraGridothers_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridOthers.AfterCellActivate
        CheckGlobalItemSelected(UltraGridOthers)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' The Function checks wether the delete Msgbox
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function BeforeDelete() As Boolean

        'delete data
        Dim imsgBtnClicked As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)

        ' Both No and Cancel abort; only Yes proceeds.
        If imsgBtnClicked = DI5_MessageBox.frmMessage.Msg_Buttons.No Or imsgBtnClicked = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
            'If any of the two is true then we should not proceed with move
            Return False
        End If
        ' The database removal is done by DeleteRow. AcceptChanges then drops the deleted rows
        ' from the table, so a later UpdateRecords sends no DELETE for them.
        AppGeneral.DeleteRow(UltraGridOthers, moDS_other, DATA_SET_TBL_NAME, "SG", False)
        moDS_other.Tables(0).AcceptChanges()
        Return True

    End Function

    Private Sub UltraGridOthers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridOthers.KeyPress
        ' Any key press, including navigation keys, marks the template as unsaved.
        gbDT_AppSaved = False
        Select Case Asc(e.KeyChar)
            Case Copy  'to handle copy (ctrl+c)
                e.Handled = True
                CopyGridCells(Me.UltraGridOthers)
            Case PASTE  'to handle paste (ctrl+v)
                ' Paste passes the name and GID column names and index 4, so pasted rows can get
                ' their own GID like rows inserted by hand.
                PasteGridCell(Me.UltraGridOthers, moDS_other, DATA_SET_TBL_NAME, "Subgroup_Name", "Subgroup_GID", 4)
                e.Handled = True
            ' Code 6 is Ctrl+F; it is routed to the main form's Find/Replace menu and e.Handled is
            ' left unset.
            Case 6  'to handle Find and Replace (ctrl+F)
                gfrmMain.mnuCTX_FindReplace.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' Pending edits are written before the next form in garrDTForms is opened by name.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "NEXT")))

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim iMsgBtnClicked As DI5_MessageBox.frmMessage.Msg_Buttons
        ' Yes closes the current tab without calling UpdateFormRecords, so grid edits that were
        ' not yet written are not saved by this path.
        iMsgBtnClicked = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If iMsgBtnClicked = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Writes this form's edits, then saves the whole template through the main form with True.
        Me.UpdateFormRecords()
        gfrmMain.SaveDTApp(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        'Update only if you have already getdata in dataset
        If IsNothing(moDS_other) = False Then
            ' UpdateRecords would get a Nothing dataset if the form has never loaded its data.
            UpdateFormRecords()
        End If

        'Search & display the entred name form 
        FindAndDisplayThisAppForm("DT", sFormName)

    End Sub

    ''' <summary>
    ''' This Will Display the Toolbars According to the Buttons selection
    ''' </summary>
    ''' <param name="iButtonLocation"></param>
    ''' <remarks></remarks>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked


        ' Every toolbar button marks the template unsaved, including export and search.
        gbDT_AppSaved = False
        With Me
            Select Case iButtonLocation
                Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                    With UltraGridOthers
                        ' Clears the current selection and activates the first row so AppendRow
                        ' adds a blank row at the end; AfterRowInsert then fills its type and GID.
                        If .Selected.Rows.Count > 0 Then
                            .Selected.Rows.Item(0).Activated = False
                        End If
                        If .Selected.Rows.Count > 0 Then
                            .Selected.Rows.Item(0).Selected = False
                        End If
                        If .Rows.Count > 0 Then
                            .Rows(0).Cells(COL_NID).Activated = True
                        End If

                        .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.AppendRow)
                        .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
                    End With

                Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button
                    With UltraGridOthers
                        ' Stays -1 when no row is selected, or when deactivating the row also
                        ' clears the selection; in both cases no cell is reactivated before
                        ' DeleteRows.
                        Dim iInsertedRowIndx As Integer = 0
                        If .Selected.Rows.Count > 0 Then
                            iInsertedRowIndx = .Selected.Rows.Item(0).Index
                            .Selected.Rows.Item(0).Activated = False
                            If .Selected.Rows.Count > 0 Then
                                .Selected.Rows.Item(0).Selected = False
                            Else
                                iInsertedRowIndx = -1
                            End If
                        Else
                            iInsertedRowIndx = -1
                        End If
                        'new line  inserted above  should be highlighted and made active
                        If iInsertedRowIndx <> -1 And .Rows.Count > 0 Then
                            .Rows(iInsertedRowIndx).Cells(COL_NID).Activated = True
                        End If

                        ' DeleteRows raises BeforeRowsDeleted, which shows the confirmation and
                        ' does the actual removal.
                        .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.DeleteRows)
                        .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)

                    End With

                Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                    ' Saves, then refetches so the grid shows the stored rows.
                    UpdateFormRecords()
                    gfrmMain.SaveDTApp(False)
                    Getother()

                Case DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo
                    ' Deletes through ToolDelete only with a selection and at least one data row,
                    ' and not when the grid holds a single blank row; the flag is reset afterward
                    ' so the grid's own delete prompts again.
                    If UltraGridOthers.Selected.Rows.Count > 0 AndAlso CType(moDS_other.Tables(0).Rows.Count, Integer) > 0 Then
                        If UltraGridOthers.Rows(0).Cells(COL_NAME).Text <> "" OrElse UltraGridOthers.Rows.Count <> 1 Then
                            ToolDelete()
                        End If
                    End If
                    mbShowConfMsg = True
                ' No action is taken for this button, which SetToolBar disables.
                Case DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD

                Case DI5_ToolBar.clsButton.ButtonTypes.Export_button
                    ' The PDF export runs only when the first row has a name; the column list
                    ' string names the columns to export.
                    If UltraGridOthers.Rows.Count > 0 AndAlso UltraGridOthers.Rows(0).Cells(COL_NAME).Text <> "" Then
                        Me.Cursor = Cursors.WaitCursor
                        ExportData.ExportDataValues(UltraGridOthers, ExportData.DI5ExportType.PDF, "Subgroup_Name-Subgroup_Global", True, Nothing, "", , "")
                        Me.Cursor = Cursors.Default
                    End If
                Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                    ' Edits are written before the import dialog opens, because importing
                    ' refetches the grid.
                    UpdateFormRecords()
                    Dim ex As Exception
                    Try
                        gfrmDTImport.SetCallingForm = Me.Name
                        gfrmDTImport.ShowDialog(Me)
                        Me.Refresh()
                    Catch ex
                        ShowErrorMessage(ex)
                    End Try

                Case DI5_ToolBar.clsButton.ButtonTypes.NewExport
                    ' Nothing is exported from an empty grid, and the options dialog is not
                    ' created.
                    If UltraGridOthers.Rows.Count = 0 Then 'The grid is empty
                        Exit Sub
                    End If
                    Dim ofrmExportOptions As New frmExportOptions
                    ofrmExportOptions.ShowDialog()
                    Me.Refresh()
                    ' Export runs only if the user did not cancel; the dialog is disposed either
                    ' way.
                    If ofrmExportOptions.IsCanceled = False Then
                        Me.Cursor = Cursors.WaitCursor
                        ExportData.ExportDataValues(UltraGridOthers, ofrmExportOptions.GetExportOption, "Subgroup_Name-Subgroup_Global", True, Nothing, "", , "")
                        Me.Cursor = Cursors.Default
                    End If
                    ofrmExportOptions.Dispose()
                Case DI5_ToolBar.clsButton.ButtonTypes.Search_button
                    ' Writes edits, then refetches using the toolbar search text with quotes
                    ' removed and "[" characters stripped.
                    UpdateFormRecords()
                    'code is mde for search removing the poosible character 
                    Me.Getother(RemoveQuotes(Me.DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))


            End Select
        End With
    End Sub

    Private Sub ToolDelete()
        Dim imsgBtnClicked As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)
        If imsgBtnClicked = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' Cleared before DeleteRow so BeforeRowsDeleted does not ask a second time; the Undo
            ' case restores it.
            mbShowConfMsg = False
            DeleteRow(Me.UltraGridOthers, moDS_other, DATA_SET_TBL_NAME, "SG", True)
            moDS_other.Tables(0).AcceptChanges()
        End If
    End Sub


    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        ' Loads the language file once for the caption, toolbar, navigation bar and column header
        ' texts.
        Dim xmlDoc As XmlDocument = GetLanguageFile("")

        ' The window title is a fixed English string and does not come from the language file.
        Me.Text = "Template - Manage SubGroup-Others"
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "DT_STEP_6")
        SetToolBarText(xmlDoc, DI5_ToolBar1)


        ''Set the text to be displayed in the navigation bar 
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

        msSGOtherText = GetLngStringValue(xmlDoc, "Others")
        xmlDoc = Nothing

    End Sub

    'Because of Fill grid, before update we have to suspend layout
    'So we are not able to filter data we have to take different grid
    Private Sub Getother(Optional ByVal sSearchText As String = "")
        Try
            ' Layout stays suspended while the data source and columns are rebuilt; Finally
            ' resumes it even when loading fails.
            Me.SuspendLayout()
            moDS_other = New DataSet
            If sSearchText.Length > 0 Then
                moDA_other = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(SubGroup_Types.Others, IDType.Search, sSearchText, True), goDT_DB.GetConnection)
            Else
                moDA_other = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(SubGroup_Types.Others, IDType.All, "", True), goDT_DB.GetConnection)
            End If
            ' Fill creates the OTHER table in the new DataSet with the query's columns.
            moDA_other.Fill(moDS_other, DATA_SET_TBL_NAME)

            ' Update and delete commands must be attached to each new adapter before
            ' UpdateFormRecords can write edits back.
            Call SetUpdateAndDeleteCommand(moDA_other, moDS_other, goDT_DB.GetConnection, "SUBVAL", goDA_Queries.TablePrefix, goDA_Queries.Language)

            moDA_other.Update(moDS_other, DATA_SET_TBL_NAME)
            ' Later Update calls keep going past rows that fail and record the error on those rows
            ' instead of throwing.
            moDA_other.ContinueUpdateOnError = True
            SetUltraGrid(UltraGridOthers, False)

            gfrmMain.setSpellContextMnu(UltraGridOthers)
            UltraGridOthers.DataSource = moDS_other.Tables(DATA_SET_TBL_NAME)
            ' The helper returns the grid, which is assigned back to the field.
            UltraGridOthers = ApplyUltraGridLayout(UltraGridOthers)
            With Me.UltraGridOthers
                .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_Type).Hidden = True
                ' The name column takes 90 percent of the grid width, for example 450 pixels for a
                ' 500-pixel grid.
                .DisplayLayout.Bands(0).Columns(COL_NAME).Width = CType(CType((.Width * 90) / 100, Double), Integer)
                .DisplayLayout.Bands(0).Columns(COL_NAME).MaxLength = MAX_LENGTH_SG
                ' The localized header is padded with six leading spaces.
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Caption = "      " + msSGOtherText
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End With
            ' Activating the first name cell lets the global-item check run against a real row.
            If UltraGridOthers.Rows.Count > 0 Then
                UltraGridOthers.Rows(0).Cells(COL_NAME).Activated = True
                CheckGlobalItemSelected(UltraGridOthers)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            Me.ResumeLayout()
        End Try

    End Sub
    ''' <summary>
    ''' Buttons are enabled or disabled before diMet_LoadToolBarButtons, which rebuilds the toolbar
    ''' from those settings.
    ''' </summary>
    Private Sub SetToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PastePendingVals, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    Public Sub UpdateFormRecords()
        ' Writes the OTHER table through the current adapter; every path that leaves, saves,
        ' searches or imports calls this first.
        UpdateRecords(moDA_other, moDS_other, DATA_SET_TBL_NAME)
    End Sub

    Public Sub ApplyImportValues()
        ' A count of -1 means import every Others subgroup, matching the IDType.All branch in
        ' InsertImportValues; 0 skips the import.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, CInt(gfrmDTImport.GetSelectionsCount), gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            Getother()
            Me.Cursor = Cursors.Default
        End If


    End Sub


    ''' <summary>
    ''' This Function Inserts the Values 
    ''' </summary>
    ''' <param name="sSrc_DBName"></param>
    ''' <remarks></remarks>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)

        Dim i As Integer
        Dim iSubgroup As Integer

        ' Opens the Access database chosen in the import dialog as the source.
        Dim oLocalDB As New DataBase(DBServerType.MsAccess, sSrc_DBName, "<DB_PASSWORD>", "", "")

        moDA_SrcQueries = New DI5_DAQuery.Queries
        ' The source's own table prefix and the app language make the queries target the source
        ' tables, not the open template.
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode

        Dim oDataTable As DataTable
        ' Only the "SG_OTHERS" selection is handled; for any other value the source is simply
        ' closed.
        Select Case sSelectionFor
            Case "SG_OTHERS"
                Try
                    ' -1 fetches all Others subgroups; otherwise sSelectionNIDs selects rows by
                    ' their NIDs.
                    If iSelectionCount = -1 Then
                        oDataTable = oLocalDB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(SubGroup_Types.Others, IDType.All, "", True)).Tables(0)
                    Else
                        oDataTable = oLocalDB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(sSelectionNIDs, IDType.NId, "", True)).Tables(0)
                    End If

                    With oDataTable.Rows
                        ' The progress bar range is 0 to the row count and each row sets its
                        ' index, so three rows show 0, 1 and 2 before the bar is hidden.
                        SetProgressbar(0, .Count)
                        For i = 0 To .Count - 1
                            ' Each source row supplies the name, GId, global flag and type; a
                            ' value that CBool or CInt cannot convert raises an exception that
                            ' ends the loop and is shown, and subgroups already created remain.
                            iSubgroup = CreateSubgroup(.Item(i).Item("Subgroup_Name").ToString, .Item(i).Item("Subgroup_GId").ToString, CBool(.Item(i).Item("Subgroup_Global")), CInt(.Item(i).Item("Subgroup_Type").ToString), Nothing, Nothing)
                            goStatusBar.progressBar.Value = i
                        Next
                        goStatusBar.progressBar.Visible = False
                    End With
                    oDataTable.Dispose()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

        End Select
        ' The source database and its query builder are released whether or not the import
        ' succeeded, since the catch above handles errors.
        oLocalDB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub

End Class
