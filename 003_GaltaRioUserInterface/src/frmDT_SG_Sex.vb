' Loads the subgroup records that use type value 1 into a DataSet table named SEX through an OleDb
' adapter, binds that table to a grid where only the name column is shown, and writes edits back
' through UpdateFormRecords. Each activation runs ApplyUserPreferences and then GetSex, so the
' header text is loaded before the grid is built. BeforeRowUpdate records the edited row index,
' InitializeRow keeps the name from before the edit, and AfterRowUpdate saves the table and passes
' both values to UpdateSubgroupVals. Rows are deleted either from the toolbar through ToolDelete
' or by the grid itself through BeforeDelete, and the shared flag mbShowConfMsg keeps the user
' from being asked twice. Navigation, save, search and import all write pending records before
' they reload or leave the form.
Imports System.Data.OleDb

Partial Public Class frmDT_SG_Sex
    Inherits RTLForm

#Region "Constants"

    ''' <summary>
    ''' These are compared with the KeyChar code in KeyPress; 3 and 22 are the control characters
    ''' that Ctrl+C and Ctrl+V produce.
    ''' </summary>
    Private Const COPY As Integer = 3
    Private Const PASTE As Integer = 22
    ''' <summary>
    ''' The same name is used for Fill, for the grid's DataSource and for DeleteRow and
    ''' UpdateRecords, so all of them must match.
    ''' </summary>
    Private Const DATA_SET_TBL_NAME As String = "SEX"

    ''' <summary>
    ''' Cells are addressed by position, so these indexes follow the column order of the query
    ''' result that GetSex binds to the grid.
    ''' </summary>
    Private Const TOTAL_COLS As Integer = 5
    Private Const COL_NID As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_Type As Integer = 2
    Private Const COL_GLOBAL As Integer = 3
    Private Const COL_GID As Integer = 4

#End Region

#Region "Private variables"

    Private moDS_Sex As System.Data.DataSet
    Private moDA_Sex As System.Data.OleDb.OleDbDataAdapter
    Private cmd_Sex As System.Data.OleDb.OleDbCommandBuilder
    Private moDA_SrcQueries As DI5_DAQuery.Queries

    ''' <summary>
    ''' A value of -1 means no edit is pending. BeforeRowUpdate sets it, AfterRowUpdate uses it and
    ''' resets it, and while it is -1 InitializeRow keeps refreshing msValueBeforeUpdation.
    ''' </summary>
    Private miLastUpdatedRow As Integer = -1        ' Last updated row Index
    Private msValueBeforeUpdation As String = ""    ' Store Gender value before updating

    ''' <summary>
    ''' This is filled from the language file in ApplyUserPreferences and used by GetSex as the
    ''' caption of the name column.
    ''' </summary>
    Private msSGSexText As String = ""

#End Region

    Public numCols As Integer
    Private iCurCol As Integer      ' to hold the index of current column

    Private bFlag As Boolean = False

    'To handle grid's deleted rows
    Private mbShowConfMsg As Boolean = True

    ''' <summary>
    ''' Every child control takes its right-to-left setting from gbRTL, as the form does.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        SetRTL(Me, True)
    
        DI5_ToolBar1.diprop_RTL = gbRTL
        Me.UltraGridSex.Mirrored = gbRTL

        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub

#Region " Activate, Dispose and Closing Events "

    ''' <summary>
    ''' This handler runs on every activation, so the grid is rebuilt from the database each time
    ''' the form becomes active. The order matters, because GetSex reads msSGSexText, which
    ''' ApplyUserPreferences sets.
    ''' </summary>
    Private Sub frmDT_SG_Sex_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ApplyUserPreferences()
        GetSex()

        SetControlGradientEffect(Me.pnlbottombar, GRAD_EffectFor.BOTTOM_LINE1)

        SetToolBar()

    End Sub

    ''' <summary>
    ''' Both fields are set to Nothing after disposal, so the IsNothing check in
    ''' FormSelection_Changed skips saving once the data is gone.
    ''' </summary>
    Private Sub frmDT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not IsNothing(moDA_Sex) Then
            moDA_Sex.Dispose()
            moDA_Sex = Nothing
        End If

        If Not IsNothing(moDS_Sex) Then
            moDS_Sex.Dispose()
            moDS_Sex = Nothing
        End If

    End Sub

#End Region

#Region "NavigationBar Events"

    ''' <summary>
    ''' Pending grid edits are written before another form is shown, so they are not lost when this
    ''' tab's data is rebuilt later.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "NEXT")))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.OK Then
            ' Remove this tab
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "PREV")))

    End Sub

    ''' <summary>
    ''' Finish calls SaveDTApp with True, while the toolbar's Save button passes False and then
    ''' reloads the grid.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        UpdateFormRecords()
        gfrmMain.SaveDTApp(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        ' The dataset is Nothing before GetSex has run or after the form has closed, and
        ' UpdateFormRecords would then have nothing to write.
        If Not (IsNothing(moDS_Sex)) Then UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", sFormName)

    End Sub

#End Region  ' NavigationBar Events

#Region " Grid Events "

    ''' <summary>
    ''' New rows get the same type value, 1, that GetSex queries on, and a fresh GID, so they show
    ''' up again after a reload.
    ''' </summary>
    Private Sub UltraGridsex_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridSex.AfterRowInsert

        'set subgroup type
        Me.UltraGridSex.Rows(e.Row.Index).Cells(COL_Type).Value = 1
        GenerateNewGUID(UltraGridSex, e.Row.Index, COL_GID)

    End Sub

    Private Sub UltraGridsex_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridSex.AfterRowUpdate
        ' Update moDs_Sex, check either this temp line
        If Not (gbDT_AppSaved = True) Then
            '   did we updated something
            UpdateFormRecords()

            ' Dont try to access the row if it has been deleted.
            If miLastUpdatedRow <> -1 AndAlso Me.UltraGridSex.Rows.Count > miLastUpdatedRow Then
                ' This passes the row's NID together with the name captured by InitializeRow
                ' before the edit.
                UpdateSubgroupVals(Me.UltraGridSex.Rows(miLastUpdatedRow).Cells(COL_NID).Text, msValueBeforeUpdation, DATA_SET_TBL_NAME)
                ' If this was a new row then we get NID only after it is saved to the databse
                Try
                    ' A new row has no NID until it has been saved. An empty NID causes a reload
                    ' through resetSubgroupGrid so the grid shows the stored values, and any
                    ' exception raised while doing this is ignored.
                    If Me.UltraGridSex.Rows(miLastUpdatedRow).Cells(COL_NID).Text.Length = 0 Then
                        resetSubgroupGrid()
                    End If
                Catch ex As Exception
                End Try
                ' Resetting the index lets InitializeRow capture the "before" name for the next
                ' edit.
                miLastUpdatedRow = -1
            End If

        End If
    End Sub

    ''' <summary>
    ''' The existing table is refilled in place instead of a new DataSet being built, so the grid
    ''' binding and the column layout set in GetSex are kept. The no-search query is run with
    ''' sorting off.
    ''' </summary>
    Private Sub resetSubgroupGrid(Optional ByVal sSearchText As String = "")
        ' Update moDs_Sex, check either this temp line

        Try

            If sSearchText.Length > 0 Then
                moDA_Sex = New OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(1, DI5_DAQuery.Queries.IDType.Search, sSearchText, False), goDT_DB.GetConnection)
            Else
                moDA_Sex = New OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(1, , , False), goDT_DB.GetConnection)
            End If

            ' Without Clear, Fill would add the reloaded rows to the old ones and leave duplicates
            ' in the grid.
            moDS_Sex.Tables(DATA_SET_TBL_NAME).Clear()
            moDA_Sex.Fill(moDS_Sex.Tables(DATA_SET_TBL_NAME))
            ' The adapter was just replaced, and UpdateFormRecords uses moDA_Sex, so the update
            ' and delete commands must be attached to the new adapter.
            SetUpdateAndDeleteCommand(moDA_Sex, moDS_Sex, goDT_DB.GetConnection, "SUBVAL", goDA_Queries.TablePrefix, goDA_Queries.Language)

            UltraGridSex.DataSource = moDS_Sex.Tables(DATA_SET_TBL_NAME)
          
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub UltraGridsex_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles UltraGridSex.BeforeRowUpdate

        ' The edit is marked as unsaved and its row recorded only when CheckGridduplicacy returns
        ' True.
        If CheckGridduplicacy(moDS_Sex, e, COL_NAME, UltraGridSex) = True Then
            gbDT_AppSaved = False
            miLastUpdatedRow = -1   ' No row selected for update
            ' With no active row the index stays -1, and AfterRowUpdate then skips
            ' UpdateSubgroupVals.
            If Not IsNothing(Me.UltraGridSex.ActiveRow) Then miLastUpdatedRow = Me.UltraGridSex.ActiveRow.Index
        End If

    End Sub

    Private Sub UltraGridsex_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridSex.AfterRowsDeleted

        'to control show dialog(Delete record in gender sex ....
        gbDT_AppSaved = False

    End Sub

    ''' <summary>
    ''' The grid's built-in prompt is turned off, so BeforeDelete asks instead. When ToolDelete has
    ''' already asked, mbShowConfMsg is False and no second question is shown.
    ''' </summary>
    Private Sub UltraGridsex_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridSex.BeforeRowsDeleted

        'To handle grid's deleted rows
        e.DisplayPromptMsg = False

        If mbShowConfMsg Then
            ' Example: a single row whose name is blank fails both branches, so it is deleted
            ' without a prompt. A single named row fails the first branch because the count is 1,
            ' but the second branch asks.
            If Me.UltraGridSex.Selected.Rows.Count > 0 AndAlso _
                    Me.UltraGridSex.Rows(0).Cells(COL_NAME).Text <> "" AndAlso _
                    Me.UltraGridSex.Rows().Count <> 1 Then
                If BeforeDelete() = False Then
                    e.Cancel = True
                    Return
                End If
            ElseIf Me.UltraGridSex.Rows.Count > 0 AndAlso Me.UltraGridSex.Rows(0).Cells(COL_NAME).Text <> "" Then
                If BeforeDelete() = False Then
                    e.Cancel = True
                    Return
                End If
            End If

        End If

        gbDT_AppSaved = False

    End Sub

    ''' <summary>
    ''' Returns False on No or Cancel, and the grid event then cancels the deletion. Otherwise it
    ''' deletes through DeleteRow with its last argument False.
    ''' </summary>
    Private Function BeforeDelete() As Boolean

        Dim iRes As DI5_MessageBox.frmMessage.Msg_Buttons
        iRes = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If iRes = DI5_MessageBox.frmMessage.Msg_Buttons.No Or iRes = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then

            Return False
        End If

        ' Delete the row 
        DeleteRow(Me.UltraGridSex, moDS_Sex, DATA_SET_TBL_NAME, "SG", False)
        ' AcceptChanges leaves no pending changes in the table, so a later UpdateFormRecords sends
        ' nothing for these rows or for any other edits still pending in it.
        moDS_Sex.Tables(0).AcceptChanges()

        Return True
    End Function

    ''' <summary>
    ''' This fires as rows are bound or created. Skipping the capture while an edit is pending keeps
    ''' the name from before that edit.
    ''' </summary>
    Private Sub UltraGridsex_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridSex.InitializeRow

        ' Keep the text of the row before updation, if this is a new row
        If miLastUpdatedRow = -1 Then
            ' This value is what UpdateSubgroupVals later
            ' receives as the name before the edit.
            msValueBeforeUpdation = e.Row.Cells(COL_NAME).Text
        End If

        ' Marks the row's global state from COL_GLOBAL, using the value 1.
        SetGridGlobalItem(UltraGridSex, e.Row.Index, COL_GLOBAL, 1)

    End Sub

    Private Sub UltraGridsex_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridSex.AfterCellActivate
        CheckGlobalItemSelected(UltraGridSex)
    End Sub

#End Region

#Region "UltraGrid KeyPress Event"

    ''' <summary>
    ''' Any key press marks the application as unsaved, including keys that change nothing.
    ''' </summary>
    Private Sub UltraGridSex_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridSex.KeyPress
        gbDT_AppSaved = False

        With UltraGridSex
            Select Case AscW(e.KeyChar)
                Case COPY
                    e.Handled = True
                    CopyGridCells(UltraGridSex)

                Case PASTE
                    ' Paste text into cells from clipboard.
                    PasteGridCell(UltraGridSex, moDS_Sex, DATA_SET_TBL_NAME, "Subgroup_Name", "Subgroup_GID", 1)
                    e.Handled = True

                ' Character code 6, which Ctrl+F produces, opens the main form's find and replace
                ' command.
                Case 6
                    gfrmMain.mnuCTX_FindReplace.PerformClick()
            End Select
        End With
    End Sub

#End Region

    ''' <summary>
    ''' The handler dispatches on the toolbar button position. Every button, including those that do
    ''' nothing here, marks the application as unsaved.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        gbDT_AppSaved = False
        Dim liRow As Integer
        If iButtonLocation = 1 Then
            'Insert Entry
            With UltraGridSex
                ' The selected row is deactivated and unselected, and the first cell is made
                ' active, before the grid actions below run.
                If .Selected.Rows.Count > 0 Then .Selected.Rows(0).Activated = False
                If .Selected.Rows.Count > 0 Then .Selected.Rows(0).Selected = False
                If .Rows.Count > 0 Then .Rows(0).Cells(0).Activated = True

                .PerformAction(CType(29, Infragistics.Win.UltraWinGrid.UltraGridAction))
                .PerformAction(CType(24, Infragistics.Win.UltraWinGrid.UltraGridAction))
            End With

        ElseIf iButtonLocation = 2 Then
            'Insert Multiple Entries
            With UltraGridSex
                If .Selected.Rows.Count > 0 Then
                    liRow = .Selected.Rows(0).Index
                    .Selected.Rows(0).Activated = False
                    If .Selected.Rows.Count > 0 Then
                        .Selected.Rows(0).Selected = False
                    Else
                        liRow = -1
                    End If
                Else
                    liRow = -1
                End If
                ' Activates the first cell of the row that was selected, or no cell when nothing
                ' was selected.
                If liRow <> -1 And .Rows.Count > 0 Then .Rows(liRow).Cells(0).Activated = True

                .PerformAction(CType(7, Infragistics.Win.UltraWinGrid.UltraGridAction))
                .PerformAction(CType(24, Infragistics.Win.UltraWinGrid.UltraGridAction))
            End With
        ElseIf iButtonLocation = 3 Then 'Save Entry
            ' Edits are written, the application is saved, and the grid is reloaded from the
            ' database.
            UpdateFormRecords()
            gfrmMain.SaveDTApp(False)
            GetSex()
        ElseIf iButtonLocation = 4 Then

            ' A delete needs selected rows and rows in the dataset, and it is skipped when the
            ' only row has a blank name.
            If Me.UltraGridSex.Selected.Rows.Count > 0 AndAlso moDS_Sex.Tables(0).Rows.Count > 0 Then
                If Me.UltraGridSex.Rows(0).Cells(COL_NAME).Text <> "" OrElse Me.UltraGridSex.Rows.Count <> 1 Then
                    ToolDelete()
                End If
            End If
            'To handle grid's deleted rows
            mbShowConfMsg = True
        ElseIf iButtonLocation = 5 Then 'Finish Entry
        ElseIf iButtonLocation = 6 Then 'SearchEntry
        ElseIf iButtonLocation = 8 Then 'Export To PDF
            ' Export to PDF runs only when the first row has a name, which rules out an empty
            ' grid.
            If Me.UltraGridSex.Rows.Count > 0 AndAlso Me.UltraGridSex.Rows(0).Cells(COL_NAME).Text <> "" Then
                Me.Cursor = Cursors.WaitCursor
                ExportData.ExportDataValues(UltraGridSex, ExportData.DI5ExportType.PDF, "Subgroup_Name-Subgroup_Global", True, Nothing, "", ExportData.TranslationType.None, "")
                Me.Cursor = Cursors.Default
            End If

        ElseIf iButtonLocation = 9 Then 'Import

            ' Pending edits are written before the import dialog opens, because ApplyImportValues
            ' reloads the grid afterwards and would otherwise discard them.
            UpdateFormRecords()

            Try

                gfrmDTImport.SetCallingForm = Me.Name
                gfrmDTImport.ShowDialog(Me)
                Me.Refresh()

            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try


        ElseIf iButtonLocation = 10 Then 'Export

            ' There is nothing to export from an empty grid. The options dialog is disposed
            ' whether or not it was canceled.
            If UltraGridSex.Rows.Count = 0 Then Exit Sub

            Dim frmExp As frmExportOptions = New frmExportOptions
            frmExp.ShowDialog()
            Me.Refresh()

            If frmExp.IsCanceled Then
                'Cancel clicked 
            Else
                Me.Cursor = Cursors.WaitCursor

                ExportData.ExportDataValues(UltraGridSex, frmExp.GetExportOption, "Subgroup_Name-Subgroup_Global", True, Nothing, "", ExportData.TranslationType.None, "")

                Me.Cursor = Cursors.Default
            End If
            frmExp.Dispose()


        ElseIf iButtonLocation = 11 Then 'Search
            UpdateFormRecords()
            ' Quotes and '[' characters are taken out of the search text before it goes to the
            ' query that GetSex builds.
            GetSex(RemoveQuotes(DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))
        End If


    End Sub


    ''' <summary>
    ''' On Yes, mbShowConfMsg is cleared first, so BeforeRowsDeleted does not ask again if the grid
    ''' deletion raises it. The toolbar handler sets the flag back to True afterwards.
    ''' </summary>
    Private Sub ToolDelete()

        If ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            'To handle grid's deleted rows
            mbShowConfMsg = False

            DeleteRow(Me.UltraGridSex, moDS_Sex, DATA_SET_TBL_NAME, "SG", True)
            moDS_Sex.Tables(0).AcceptChanges()
        End If


    End Sub

    ' -------------------------------------------------------------------
    ' For Form settings
    ' -------------------------------------------------------------------
    Sub ApplyUserPreferences()
        Dim oXMLLang As Xml.XmlDocument

        ApplyFont(Me)
        ' One language document supplies the caption bar, the toolbar, the navigation bar and the
        ' column header text.
        oXMLLang = GetLanguageFile("")

        'Form caption and Captionbar
        Me.Text = "Template - Manage SubGroup-SEX"
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXMLLang, "DT_STEP_3")

        SetToolBarText(oXMLLang, DI5_ToolBar1)

        ' Navigation bar settings
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms

        SetNavigationBarText(oXMLLang, uc_DI5_NavigationBar1)


        ' for headers
        msSGSexText = GetLngStringValue(oXMLLang, "sex")


        ' Release objects
        oXMLLang = Nothing

    End Sub


    ''' <summary>
    ''' Builds a new DataSet on every call. A search query is always sorted, while the plain query
    ''' follows doSorting.
    ''' </summary>
    Private Sub GetSex(Optional ByVal sSearchText As String = "", Optional ByVal doSorting As Boolean = True)
        Try
            Me.SuspendLayout()

            moDS_Sex = New DataSet
            If sSearchText.Length > 0 Then
                moDA_Sex = New OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(1, DI5_DAQuery.Queries.IDType.Search, sSearchText, True), goDT_DB.GetConnection)
            Else
                moDA_Sex = New OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(1, , , doSorting), goDT_DB.GetConnection)
            End If
            moDA_Sex.Fill(moDS_Sex, DATA_SET_TBL_NAME)
            SetUpdateAndDeleteCommand(moDA_Sex, moDS_Sex, goDT_DB.GetConnection, "SUBVAL", goDA_Queries.TablePrefix, goDA_Queries.Language)

            ' Fill leaves the rows unchanged, so this Update has nothing pending to write.
            moDA_Sex.Update(moDS_Sex, DATA_SET_TBL_NAME)
            ' Later Update calls on this adapter carry on past rows that fail instead of throwing,
            ' and record the error on each failing row.
            moDA_Sex.ContinueUpdateOnError = True

            SetUltraGrid(UltraGridSex, False)

            gfrmMain.setSpellContextMnu(UltraGridSex)

            UltraGridSex.DataSource = moDS_Sex.Tables(DATA_SET_TBL_NAME)

            'Modify grid
            UltraGridSex = DirectCast(ApplyUltraGridLayout(UltraGridSex), Xml_Editor.RTLGrid)

            With UltraGridSex
                ' Only the name column is left visible. NID, GID, global and type stay bound, but
                ' the user cannot see them.
                .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_Type).Hidden = True

                .DisplayLayout.Bands(0).Columns(COL_NAME).MaxLength = MAX_LENGTH_SG
                ' The caption is padded with six leading spaces before the language text.
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Caption = "      " & msSGSexText
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            End With

            ' With doSorting True, the first name cell is activated so the global-item check runs
            ' for that row.
            If doSorting AndAlso UltraGridSex.Rows.Count > 0 Then
                UltraGridSex.Rows(0).Cells(COL_NAME).Activated = True
                CheckGlobalItemSelected(UltraGridSex)
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' Layout resumes in Finally, so an error during loading does not leave the form
            ' suspended.
            Me.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' The insert buttons are enabled and search, finish and import are disabled before the toolbar
    ''' loads its buttons.
    ''' </summary>
    Private Sub SetToolBar()
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.InsertEntry, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.InsertMultipleEntry, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SearchEntry, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.FinishEntry, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)

            .diMet_LoadToolBarButtons()
        End With
        
    End Sub

    ''' <summary>
    ''' Called before navigation, save, search and import, and after each row update, so the adapter
    ''' must hold valid update commands whenever it runs.
    ''' </summary>
    Public Sub UpdateFormRecords()
        UpdateRecords(moDA_Sex, moDS_Sex, DATA_SET_TBL_NAME)        
    End Sub
    Sub ApplyImportValues()
        ' A count of -1 means every record of this type, as InsertImportValues shows, while a
        ' positive count means only the selected NIDs.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            'this function will get Global Records 
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)

            ' The grid is reloaded so rows that CreateSubgroup inserted appear.
            GetSex()

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Reads subgroup rows from another database, using its table prefix and the application
    ''' language, and creates each one here through CreateSubgroup. Only the selection kind "SG_SEX"
    ''' is handled, and any other value imports nothing.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim lo_Src_DB As DI5_DB.DataBase
        Dim moDT_SrcSelection As DataTable
        Dim liLoopExcel As Integer
        Dim liImportedID As Integer

        lo_Src_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")
        moDA_SrcQueries = New DI5_DAQuery.Queries()
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode


        Select Case sSelectionFor
            Case "SG_SEX"
                Try
                    ' With -1, all records of type 1 are fetched, sorted. Otherwise the query
                    ' filters on the NID list passed in sSelectionNIDs.
                    If iSelectionCount = -1 Then
                        moDT_SrcSelection = (lo_Src_DB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(1, , , True))).Tables(0)
                    Else
                        moDT_SrcSelection = (lo_Src_DB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, , True))).Tables(0)
                    End If

                    With moDT_SrcSelection.Rows
                        'Set the Progress bar to show the process for each row
                        SetProgressbar(0, .Count)
                        For liLoopExcel = 0 To .Count - 1
                            liImportedID = CreateSubgroup(.Item(liLoopExcel)("Subgroup_Name").ToString, .Item(liLoopExcel)("Subgroup_GId").ToString, CBool(.Item(liLoopExcel)("Subgroup_Global")), CInt(.Item(liLoopExcel)("Subgroup_Type").ToString), Nothing, Nothing)

                            goStatusBar.progressBar.Value = liLoopExcel
                        Next
                    End With
                    goStatusBar.progressBar.Visible = False

                    moDT_SrcSelection.Dispose()

                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
        End Select


        ' The source database is disposed after the Select, so this also happens when the import
        ' failed and the error was shown.
        lo_Src_DB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub


End Class
