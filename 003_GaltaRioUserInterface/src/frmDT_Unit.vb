' Manages the list of units in a grid bound to a DataSet that an OleDb adapter fills from the
' shared template database, with an extra per-unit icon column when gbPiSP2 is set. Each
' activation applies language and font settings, reloads the grid through GetUnits and then sets
' up the toolbar; ApplyUserPreferences must run first because GetUnits uses the unit caption it
' reads. Grid edits stay in moDS_Unit until UpdateFormRecords writes them back through moDA_Unit
' and, with icons on, stores or clears each unit's icon; the save, search, next, previous, finish
' and import paths call it before reloading or leaving. Toolbar deletes and grid deletes share one
' confirmation through mbShowConfMsg, and grid events clear gbDT_AppSaved to mark unsaved work.
Imports Infragistics.Win.UltraWinGrid


Public Class frmDT_Unit

#Region "Internal constants"

    ''' <summary>
    ''' Character codes the grid's KeyPress reports for Ctrl+C (3) and Ctrl+V (22); both are handled
    ''' in UltraGridUnit_KeyPress instead of the grid's default handling.
    ''' </summary>
    Private Const COPY As Integer = 3
    Private Const PASTE As Integer = 22

    ''' <summary>
    ''' Table name used when filling the DataSet and when updating, deleting and pasting;
    ''' ApplyUserPreferences also uses it as the language-file key for the name column caption.
    ''' </summary>
    Private Const DATA_SET_TBL_NAME As String = "Unit"

    Private Const TOTAL_COLS As Integer = 4

    ''' <summary>
    ''' Positions of the bound columns as the unit query returns them: hidden NId at 0, visible name
    ''' at 1, hidden global flag at 2, hidden GID at 3. GetUnits, the grid events, the delete checks
    ''' and the icon code index cells by these numbers, so they must follow the column order of
    ''' Get_UnitInfo_IDs.
    ''' </summary>
    Private Const COL_NID As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_GLOBAL As Integer = 2
    Private Const COL_GID As Integer = 3

#End Region

#Region "Private objects"

    '*** Data adapters
    Private moDS_Unit As System.Data.DataSet
    ''' <summary>
    ''' The adapter and its DataSet are both replaced on every GetUnits call; UpdateFormRecords,
    ''' delete and paste act on whichever pair the latest load created, and FormClosing disposes
    ''' both.
    ''' </summary>
    Private moDA_Unit As System.Data.OleDb.OleDbDataAdapter
    Private cmd_unit As System.Data.OleDb.OleDbCommandBuilder
    ''' <summary>
    ''' Query object for the source database of an import; InsertImportValues creates it at its
    ''' start and sets it to Nothing at its end.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Stays True except from a confirmed toolbar delete until the end of the toolbar handler;
    ''' while False, BeforeRowsDeleted does not prompt a second time.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True
    ''' <summary>
    ''' Localised unit caption read in ApplyUserPreferences and shown, after leading spaces, as the
    ''' name column header in GetUnits.
    ''' </summary>
    Private mUnitText As String = ""
    Private bFlag As Boolean = False
    Private iCurCol As Integer
    'To store the index of the selected column before right clicking on cell
    ' Used in TB_ShowFactoid
    Private miRownum As Integer = -1
    ''' <summary>
    ''' Holds a reference to the cell image being turned into bytes inside UpdateImages.
    ''' </summary>
    Private imgTmp As System.Drawing.Image 'Tmp Image object
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetRTL(Me, True)
        'This ensures rtl sensitive components are shown appropriately for the current setting in language file

        DI5_ToolBar1.diprop_RTL = gbRTL
        ' The grid and both bars follow gbRTL so right-to-left languages mirror the whole form,
        ' set after InitializeComponent because the controls must exist first.
        UltraGridUnit.Mirrored = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub

#Region "*** Form events ***"

    ''' <summary>
    ''' Runs on every activation, including a return from a dialog or another tab, so the grid is
    ''' rebuilt from the database each time; ApplyUserPreferences comes before GetUnits because the
    ''' header caption comes from mUnitText.
    ''' </summary>
    Private Sub frmDT_Unit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ApplyUserPreferences()

        GetUnits()

        SetToolBar()
    End Sub
    ''' <summary>
    ''' After disposal both references are set to Nothing, which is the state FormSelection_Changed
    ''' tests before writing records back.
    ''' </summary>
    Private Sub frmDT_FormClosing(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not IsNothing(moDA_Unit) Then
            moDA_Unit.Dispose()
            moDA_Unit = Nothing
        End If

        If Not IsNothing(moDS_Unit) Then
            moDS_Unit.Dispose()
            moDS_Unit = Nothing
        End If

    End Sub
#End Region

#Region "Navigation Bar events"
    ''' <summary>
    ''' Edits are written back before switching so the next form reads current data; the target form
    ''' is found in garrDTForms relative to this form's name.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        UpdateFormRecords()

        'Call to show the selected Form
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))


    End Sub

    ''' <summary>
    ''' OK removes the current tab without calling UpdateFormRecords, so unwritten grid edits are
    ''' not stored; any other answer keeps the form open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim doResult As DI5_MessageBox.frmMessage.Msg_Buttons

        doResult = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)

        If doResult = DI5_MessageBox.frmMessage.Msg_Buttons.OK Then
            'Close current tab page 
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        UpdateFormRecords()

        'Call to show the selected Form
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "PREV"))

    End Sub

    ''' <summary>
    ''' Writes grid edits and icons, then calls SaveDTApp with True, while the toolbar Save passes
    ''' False.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        UpdateFormRecords()

        gfrmMain.SaveDTApp(True)
    End Sub

    ''' <summary>
    ''' moDS_Unit is Nothing before the first load and after FormClosing, so the write-back is
    ''' skipped then while the form switch still happens.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        If Not IsNothing(moDS_Unit) Then
            UpdateFormRecords()
        End If

        FindAndDisplayThisAppForm("DT", sFormName)

    End Sub
#End Region

#Region "*** Toolbar button events***"

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Dim inum As Integer

        With UltraGridUnit

            Select Case iButtonLocation

                ' Clears selection and activation, then activates the first cell of row 0 when
                ' rows exist before appending; AfterRowInsert then gives the appended row a GUID
                ' and an empty icon cell.
                Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                    If .Selected.Rows.Count > 0 Then .Selected.Rows(0).Activated = False
                    If .Selected.Rows.Count > 0 Then .Selected.Rows(0).Selected = False

                    If .Rows.Count > 0 Then .Rows(0).Cells(0).Activated = True
                    .PerformAction(UltraGridAction.AppendRow)
                    .PerformAction(UltraGridAction.ExitEditMode)

                ' inum takes the index of the first selected row; the second Selected check
                ' catches the case where deactivating that row also dropped it from the selection,
                ' and then inum becomes -1 so no cell is activated. Example: row 3 selected and
                ' still selected after deactivation gives inum = 3 and row 3's first cell is
                ' activated before AboveRow runs.
                Case DI5_ToolBar.clsButton.ButtonTypes.InsertRecord

                    If .Selected.Rows.Count > 0 Then
                        inum = .Selected.Rows(0).Index

                        .Selected.Rows(0).Activated = False

                        If .Selected.Rows.Count > 0 Then
                            .Selected.Rows(0).Selected = False
                        Else
                            inum = -1
                        End If

                    Else
                        inum = -1
                    End If

                    If Not inum = -1 And .Rows.Count > 0 Then .Rows(inum).Cells(0).Activated = True

                    .PerformAction(UltraGridAction.AboveRow)
                    .PerformAction(UltraGridAction.ExitEditMode)

                ' Writes edits and icons, runs SaveDTApp(False), then reloads so the grid shows
                ' what was written.
                Case DI5_ToolBar.clsButton.ButtonTypes.Save_button

                    UpdateFormRecords()

                    'Update marked as complete field if required.
                    gfrmMain.SaveDTApp(False)

                    GetUnits()

                ' Deletes only with a selected row, at least one DataSet row, and either a named
                ' first row or more than one grid row; a grid with one row whose name is empty is
                ' left alone. The flag is set back to True whether or not ToolDelete ran.
                Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button

                    If .Selected.Rows.Count > 0 Then
                        If moDS_Unit.Tables(0).Rows.Count > 0 Then
                            If .Rows(0).Cells(COL_NAME).Text <> "" OrElse .Rows.Count <> 1 Then
                                ToolDelete()
                            End If
                        End If
                    End If

                    mbShowConfMsg = True

                Case DI5_ToolBar.clsButton.ButtonTypes.RecordNavigation

                Case DI5_ToolBar.clsButton.ButtonTypes.Sort_button

                ' This branch writes a PDF export of the grid, only when the first row has a name,
                ' with a wait cursor for the duration.
                Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                    If .Rows.Count > 0 Then
                        If .Rows(0).Cells(COL_NAME).Text <> "" Then
                            Me.Cursor = Cursors.WaitCursor
                            ExportData.ExportDataValues(Me.UltraGridUnit, ExportData.DI5ExportType.PDF, "Unit_Name-Unit_Global", True, Nothing, "", ExportData.TranslationType.None, "")
                            Me.Cursor = Cursors.Default
                        End If
                    End If

                ' This branch writes pending edits and then shows the shared import dialog modally
                ' with this form's name as the caller; errors go to ShowErrorMessage.
                Case DI5_ToolBar.clsButton.ButtonTypes.Export_button
                    UpdateFormRecords()

                    Try
                        gfrmDTImport.SetCallingForm = Me.Name
                        'Start the import process for selected elements

                        gfrmDTImport.ShowDialog(Me)
                        Me.Refresh()

                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try

                ' An empty grid exits at once; otherwise the options dialog offers SDMX and XLS,
                ' the export runs only when it was not cancelled, and the dialog is disposed
                ' either way.
                Case DI5_ToolBar.clsButton.ButtonTypes.ExportEx

                    If Me.UltraGridUnit.Rows.Count = 0 Then
                        Exit Sub
                    End If

                    Dim exportFrmOption As New frmExportOptions
                    exportFrmOption.EnableDisableOption(ExportData.DI5ExportType.SDMX) = True
                    exportFrmOption.EnableDisableOption(ExportData.DI5ExportType.XLS) = True

                    exportFrmOption.ShowDialog()
                    Me.Refresh()
                    If Not exportFrmOption.IsCanceled Then
                        Me.Cursor = Cursors.WaitCursor

                        ExportData.ExportDataValues(Me.UltraGridUnit, exportFrmOption.GetExportOption, "Unit_Name-Unit_Global", True, Nothing, "", ExportData.TranslationType.None, "")

                        Me.Cursor = Cursors.Default
                    End If
                    exportFrmOption.Dispose()

                ' Edits are written before the reload replaces the DataSet. The search text goes
                ' through RemoveQuotes and then loses every "[", so "[kg]" becomes "kg]"; text
                ' that ends up empty makes GetUnits load every unit.
                Case DI5_ToolBar.clsButton.ButtonTypes.Search_button
                    UpdateFormRecords()

                    GetUnits(RemoveQuotes(Me.DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Confirmation path for the toolbar Delete button; a Yes answer clears the icons of the
    ''' selected rows and then deletes those rows with the True argument, while any other answer
    ''' changes nothing.
    ''' </summary>
    Private Sub ToolDelete()

        Dim doResult As DI5_MessageBox.frmMessage.Msg_Buttons

        doResult = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If doResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then

            'Set show confirmation variable to false, as it will be set to true
            'by code invoked by "Delete" ULTRACLICK button (DeleteRecord).
            'However, user has already confirmed on the Delete and so don't display confirmation message again.
            mbShowConfMsg = False

            ' DeleteImage runs before DeleteRow because it reads each NId from the rows that are
            ' still selected.
            If gbPiSP2 Then
                DeleteImage()
            End If
            DeleteRow(UltraGridUnit, moDS_Unit, DATA_SET_TBL_NAME, "UNIT", True)
        End If

    End Sub

#End Region

#Region "*** Ultra Grid events***"

    ''' <summary>
    ''' Each inserted row gets a new GUID in the GID column; with icons on, its icon cell starts
    ''' with no image and the "..." placeholder that DoubleClickCell accepts.
    ''' </summary>
    Private Sub UltraGridUnit_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridUnit.AfterRowInsert

        GenerateNewGUID(UltraGridUnit, e.Row.Index, COL_GID)

        If UltraGridUnit.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then
            e.Row.Cells("IMAGE").Appearance.Image = Nothing
            e.Row.Cells("IMAGE").Value = "..."
        End If


    End Sub

    ''' <summary>
    ''' Any committed row edit marks the template as unsaved.
    ''' </summary>
    Private Sub UltraGridUnit_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridUnit.AfterRowUpdate

        gbDT_AppSaved = False

    End Sub

    ''' <summary>
    ''' The row is checked against the DataSet on column 1, the name; only when CheckGridduplicacy
    ''' returns True is the template marked unsaved.
    ''' </summary>
    Private Sub UltraGridUnit_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles UltraGridUnit.BeforeRowUpdate

        If CheckGridduplicacy(moDS_Unit, e, 1, UltraGridUnit) = True Then

            gbDT_AppSaved = False

        End If

    End Sub

    ''' <summary>
    ''' Any completed grid delete marks the template as unsaved.
    ''' </summary>
    Private Sub UltraGridUnit_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridUnit.AfterRowsDeleted

        gbDT_AppSaved = False

    End Sub

    ''' <summary>
    ''' Runs for each row the grid initialises, passing the global and name column positions so
    ''' SetGridGlobalItem can treat the row by its global flag.
    ''' </summary>
    Private Sub UltraGridUnit_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridUnit.InitializeRow

        SetGridGlobalItem(UltraGridUnit, e.Row.Index, COL_GLOBAL, COL_NAME)

    End Sub

    ''' <summary>
    ''' Re-evaluated on each cell activation so CheckGlobalItemSelected always sees the current row.
    ''' </summary>
    Private Sub UltraGridunit_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridUnit.AfterCellActivate

        CheckGlobalItemSelected(UltraGridUnit)

    End Sub

    ''' <summary>
    ''' The grid's own prompt is off. With mbShowConfMsg True (a delete started in the grid itself),
    ''' BeforeDelete asks and deletes when the first row has a name; a No cancels. When the first
    ''' row's name is empty, no prompt appears and e.Cancel is left as it was. With the flag False
    ''' the toolbar has already confirmed and deleted.
    ''' </summary>
    Private Sub UltraGridunit_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridUnit.BeforeRowsDeleted

        e.DisplayPromptMsg = False


        If mbShowConfMsg Then

            If UltraGridUnit.Selected.Rows.Count > 0 AndAlso UltraGridUnit.Rows(0).Cells(COL_NAME).Text <> "" AndAlso UltraGridUnit.Rows.Count <> 1 Then
                If Not BeforeDelete() Then
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                'If no contents in grid, don't delete, but no confirmation message is displayed.
                'So set cancel to true. 
                If UltraGridUnit.Rows.Count > 0 Then
                    If UltraGridUnit.Rows(0).Cells(COL_NAME).Text <> "" Then
                        If Not BeforeDelete() Then
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                End If

            End If

        End If

        gbDT_AppSaved = False

    End Sub

    ''' <summary>
    ''' Returns False on No or Cancel; any other answer clears the icons of the selected rows,
    ''' deletes them with the False argument and returns True so the grid delete goes on.
    ''' </summary>
    Private Function BeforeDelete() As Boolean

        Dim doResult As DI5_MessageBox.frmMessage.Msg_Buttons

        doResult = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If doResult = DI5_MessageBox.frmMessage.Msg_Buttons.No Or doResult = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
            Return False
        Else
            If gbPiSP2 Then
                DeleteImage()
            End If
            DeleteRow(UltraGridUnit, moDS_Unit, DATA_SET_TBL_NAME, "UNIT", False)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Every key press marks the template unsaved, copy keys included. Copy is marked handled
    ''' before copying; paste hands the DataSet, table name and the name and GID column names to
    ''' PasteGridCell.
    ''' </summary>
    Private Sub UltraGridUnit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridUnit.KeyPress

        gbDT_AppSaved = False

        ' Sets whether the key press from the user is Copy or Paste
        Select Case AscW(e.KeyChar)
            Case COPY

                e.Handled = True
                CopyGridCells(UltraGridUnit)

            Case PASTE

                PasteGridCell(UltraGridUnit, moDS_Unit, DATA_SET_TBL_NAME, "Unit_Name", "Unit_GID", 0)
                e.Handled = True

            ' Opens find-and-replace through the main form's context menu item.
            Case 6
                gfrmMain.mnuCTX_FindReplace.PerformClick()

        End Select

    End Sub

#End Region

#Region "*** Procedures / Functions ***"

    ''' <summary>
    ''' Enable states are set before diMet_LoadToolBarButtons so the loaded buttons reflect them:
    ''' New and Insert on, Sort, Filter and record navigation off.
    ''' </summary>
    Private Sub SetToolBar()
        '--------------------------------------------------------------------------------------------------------------------
        ' Purpose:      To control which buttons are to be shown and available or disabled.
        '--------------------------------------------------------------------------------------------------------------------
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.InsertRecord, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RecordNavigation, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Fonts come first so the texts set below use the user's chosen font. The caption bar, toolbar
    ''' and navigation bar texts all come from the one language document loaded here.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        ApplyFont(Me)
        'This ensures all the text in languages are shown in the selected font as set by user pereferences

        Dim oLngDoc As System.Xml.XmlDocument


        '*** Get current loaded language file
        oLngDoc = GetLanguageFile("")

        'SET Title form text
        Me.Text = "Template - Manage Units"

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLngDoc, "DT_STEP_2")

        uc_DI5_CaptionBar.diprop_CaptionRight = ""

        SetToolBarText(oLngDoc, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms

        SetNavigationBarText(oLngDoc, uc_DI5_NavigationBar1)

        ' Gets a commonly used string value
        mUnitText = GetLngStringValue(oLngDoc, DATA_SET_TBL_NAME)

        SetControlGradientEffect(pnlbottombar, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        oLngDoc = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database each time, optionally filtered by search text; any edits
    ''' not yet written by UpdateFormRecords are lost, because a new DataSet replaces the old one.
    ''' Layout is suspended and always resumed in Finally, even after an error.
    ''' </summary>
    Private Sub GetUnits(Optional ByVal sSearchText As String = "")
        '----------------------------------------------------------------------------------
        ' Purpose: Get all of the Units from the database
        '----------------------------------------------------------------------------------
        Dim ods As System.Data.DataSet
        Try
            Me.SuspendLayout()


            ' ods refers to the same new DataSet and is used only to bind the grid.
            moDS_Unit = New System.Data.DataSet
            ods = moDS_Unit

            ' Constraint stored in OleDbDataAdapter
            If sSearchText.Length > 0 Then
                moDA_Unit = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.Get_UnitInfo_IDs(sSearchText, DI5_DAQuery.Queries.IDType.Search), _
                                                goDT_DB.GetConnection)

            Else
                moDA_Unit = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.Get_UnitInfo_IDs("", DI5_DAQuery.Queries.IDType.NId), _
                                                goDT_DB.GetConnection)
            End If

            moDA_Unit.Fill(moDS_Unit, DATA_SET_TBL_NAME)
            ' Builds the update and delete commands on the adapter for this table.
            ' ContinueUpdateOnError makes later adapter updates carry on past rows that fail
            ' instead of stopping at the first one.
            SetUpdateAndDeleteCommand(moDA_Unit, moDS_Unit, goDT_DB.GetConnection, DATA_SET_TBL_NAME, goDA_Queries.TablePrefix, goDA_Queries.Language)
            moDA_Unit.Update(moDS_Unit, DATA_SET_TBL_NAME)
            moDA_Unit.ContinueUpdateOnError = True

            SetUltraGrid(UltraGridUnit, False)
            setScrollbarsInGrid(UltraGridUnit, True, False)
            gfrmMain.setSpellContextMnu(UltraGridUnit)

            If gbPiSP2 Then
                ' The unbound IMAGE, WIDTH and HEIGHT columns are removed before rebinding; errors
                ' here are ignored so the load goes on.
                Try
                    If UltraGridUnit.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then
                        UltraGridUnit.DisplayLayout.Bands(0).Columns.Remove("IMAGE")
                        UltraGridUnit.DisplayLayout.Bands(0).Columns.Remove("WIDTH")
                        UltraGridUnit.DisplayLayout.Bands(0).Columns.Remove("HEIGHT")
                    End If
                Catch ex As Exception

                End Try
            End If

            ' ApplyUltraGridLayout returns the grid, which is assigned back to the field.
            UltraGridUnit.DataSource = ods.Tables(DATA_SET_TBL_NAME)
            UltraGridUnit = ApplyUltraGridLayout(UltraGridUnit)



            ' Adding the icon columns after binding keeps positions 0 to 3 for the bound columns
            ' that the COL_ constants address.
            If gbPiSP2 AndAlso Not UltraGridUnit.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then

                UltraGridUnit.DisplayLayout.Bands(0).Columns.Add("IMAGE")
                UltraGridUnit.DisplayLayout.Bands(0).Columns.Add("WIDTH")
                UltraGridUnit.DisplayLayout.Bands(0).Columns.Add("HEIGHT")

            End If

            ods = Nothing

            With UltraGridUnit.DisplayLayout
                .Scrollbars = Scrollbars.Automatic

                ' Set columns
                .Bands(0).Columns(COL_NID).Hidden = True

                .Bands(0).Columns(COL_NAME).Hidden = False
                .Bands(0).Columns(COL_GID).Hidden = True
                .Bands(0).Columns(COL_GLOBAL).Hidden = True


                ' Sizes are shares of the grid width: an 800-pixel grid gives a 720-pixel name
                ' column and, with icons, a 24-pixel IMAGE column.
                .Bands(0).Columns(COL_NAME).Width = CInt(UltraGridUnit.Width * 90 / 100)
                .Bands(0).Columns(COL_NAME).Header.Caption = "      " & mUnitText
                .Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                .Bands(0).Columns(COL_NAME).MaxLength = MAX_LENGTH_UNIT

                If gbPiSP2 Then

                    .Bands(0).Columns("IMAGE").TabStop = False
                    .Bands(0).Columns("IMAGE").Width = CInt(UltraGridUnit.Width * 3 / (100))
                    .Bands(0).Columns("IMAGE").CellActivation = Activation.NoEdit
                    .Bands(0).Columns("IMAGE").Header.Caption = ""

                    ' The button image set on Override applies to every cell button in the layout,
                    ' which here means icon cells in EditButton style.
                    .Override.CellButtonAppearance.Image = gfrmMain.imgList16X16.Images(13)

                    .Bands(0).Columns("IMAGE").CellAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                    .Bands(0).Columns("WIDTH").Hidden = True
                    .Bands(0).Columns("HEIGHT").Hidden = True
                End If

            End With

            ' LoadImages needs the IMAGE, WIDTH and HEIGHT columns, so it runs only after they
            ' have been added and set up.
            If gbPiSP2 Then
                LoadImages()
            End If

            ' Activates the first name cell so CheckGlobalItemSelected has a current row right
            ' after loading.
            If UltraGridUnit.Rows.Count > 0 Then
                UltraGridUnit.Rows(0).Cells(COL_NAME).Activated = True
                CheckGlobalItemSelected(UltraGridUnit)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Writes DataSet changes through the current adapter first and only then icons, because
    ''' UpdateImages matches grid rows to units by the names stored in the database.
    ''' </summary>
    Public Sub UpdateFormRecords()
        UpdateRecords(moDA_Unit, moDS_Unit, DATA_SET_TBL_NAME)
        If gbPiSP2 Then
            UpdateImages()
        End If
    End Sub

    ''' <summary>
    ''' A count of -1 means all units, as InsertImportValues reads it; a count of 0 does nothing.
    ''' After inserting, the grid reloads to show the new units.
    ''' </summary>
    Public Sub ApplyImportValues()

        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then

            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, _
                              gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            GetUnits()
            Me.Cursor = Cursors.Default


        End If

    End Sub

    ''' <summary>
    ''' Copies units from another MS Access database into the current one, reading them with queries
    ''' built for the source table prefix and the application language.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, _
                                    ByVal sSelectionFor As String, ByVal sDGPrefix As String)

        Dim iCnt, iNewNID As Integer

        Dim oSrcDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")
        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode

        Select Case sSelectionFor

            Case "UNIT"

                Dim odt As DataTable
                Try
                    ' -1 loads every unit in the source; any other count passes sSelectionNIDs as
                    ' the NId list for the query.
                    If iSelectionCount = -1 Then
                        'Get ALL Units
                        odt = oSrcDB.ExecuteDataset(moDA_SrcQueries.Get_UnitInfo_IDs("", DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                    Else
                        'Get selected Units
                        odt = oSrcDB.ExecuteDataset(moDA_SrcQueries.Get_UnitInfo_IDs(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                    End If

                    With odt.Rows

                        'Set progress bar
                        SetProgressbar(0, .Count)

                        ' For each source row CreateUnit gets its name, GID, global flag and
                        ' source NId together with the source database and its queries. The
                        ' progress bar runs from 0 and ends at Count - 1 before being hidden.
                        For iCnt = 0 To .Count - 1
                            iNewNID = Import_LookIn.CreateUnit(.Item(iCnt).Item("Unit_Name").ToString, _
                                                    .Item(iCnt).Item("Unit_GId").ToString, CBool(.Item(iCnt).Item("unit_Global")), _
                                                    Nothing, Nothing, CInt(.Item(iCnt).Item("Unit_Nid")), _
                                                    oSrcDB, moDA_SrcQueries)

                            goStatusBar.progressBar.Value = iCnt

                        Next

                        'Hide progress bar
                        goStatusBar.progressBar.Visible = False

                    End With
                    odt.Dispose()

                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

        End Select

        ' The source database is disposed for every selection type, and the query object is
        ' cleared so it exists only during an import.
        oSrcDB.Dispose()
        moDA_SrcQueries = Nothing

    End Sub
    ''' <summary>
    ''' Fills the IMAGE cell of each grid row from the icon stored for its NId; a row whose fetch
    ''' finds nothing or fails gets the "..." placeholder, and the loop goes on to the next row.
    ''' </summary>
    Private Sub LoadImages()

        Dim imgDa As System.Data.OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim i As Integer
        Dim s As String

        Try
            For i = 0 To UltraGridUnit.Rows.Count - 1
                Try

                    ' The first column of the first returned row holds the icon bytes.
                    imgDa = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(4, "Icons", "", 0, 0, "U", CType(UltraGridUnit.Rows(i).Cells(COL_NID).Value, String)), goDT_DB.GetConnection)
                    ds = New DataSet
                    ' fill the dataset (calling the adapter's Fill method with the dataset)
                    imgDa.Fill(ds)

                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then

                            'Add the image bytes to byte array
                            Dim byteIcon() As Byte = ds.Tables(0).Rows(0).Item(0)
                            'Create the memory stream to hold the bytes
                            Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream(byteIcon)
                            ' An empty Value leaves only the picture visible, and EditButton style
                            ' shows the cell button that ClickCellButton uses to remove it.
                            UltraGridUnit.Rows(i).Cells("IMAGE").Value = ""
                            UltraGridUnit.Rows(i).Cells("IMAGE").Appearance.Image = System.Drawing.Image.FromStream(ms)
                            UltraGridUnit.Rows(i).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                            ' The stream stays open for as long as the image uses it.

                        Else
                            ' No stored icon: the "..." text and default style mark a cell that
                            ' DoubleClickCell will let the user fill.
                            UltraGridUnit.Rows(i).Cells("IMAGE").Appearance.Image = Nothing
                            UltraGridUnit.Rows(i).Cells("IMAGE").Value = "..."
                            UltraGridUnit.Rows(i).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default

                        End If
                    Else
                        UltraGridUnit.Rows(i).Cells("IMAGE").Appearance.Image = Nothing
                        UltraGridUnit.Rows(i).Cells("IMAGE").Value = "..."
                        UltraGridUnit.Rows(i).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default

                    End If
                Catch ex As Exception
                    UltraGridUnit.Rows(i).Cells("IMAGE").Appearance.Image = Nothing
                    UltraGridUnit.Rows(i).Cells("IMAGE").Value = "..."
                    UltraGridUnit.Rows(i).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default


                Finally

                    ' The adapter and DataSet are declared outside the loop, so after disposal
                    ' they are set to Nothing; otherwise a later iteration that fails before
                    ' reassigning them would dispose them again.
                    If Not IsNothing(imgDa) Then
                        imgDa.Dispose()
                        imgDa = Nothing
                    End If

                    If Not IsNothing(ds) Then
                        ds.Dispose()
                        ds = Nothing
                    End If

                End Try
                ' Commits the row's cell changes to the grid's data source.
                UltraGridUnit.Rows(i).Update()
            Next
        Catch ex As Exception
            ' An error outside the per-row handling resets only row 0's icon cell.
            UltraGridUnit.Rows(0).Cells("IMAGE").Appearance.Image = Nothing
            UltraGridUnit.Rows(0).Cells("IMAGE").Value = "..."
            UltraGridUnit.Rows(0).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default
            UltraGridUnit.Rows(0).Update()
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Stores grid icons for every unit: units are reread from the database and matched to grid
    ''' rows by name. A row with a picture has it saved as bytes along with the chosen file's
    ''' extension and the original size from WIDTH and HEIGHT; a row without one has its stored icon
    ''' cleared. Each unit is handled in its own Try, so one failure shows an error and the rest go
    ''' on.
    ''' </summary>
    Private Sub UpdateImages()

        Dim imgDa As System.Data.OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim i, j As Integer
        Dim iTmpwidth, iTmpheight As Integer
        Dim s, sTmpext As String

        Dim objCmd As System.Data.OleDb.OleDbCommand
        Dim objCmd1 As System.Data.OleDb.OleDbCommand
        Dim objDA1 As System.Data.OleDb.OleDbDataAdapter
        Dim objDS1 As DataSet

        Try
            ds = New DataSet
            imgDa = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.Get_UnitInfo_IDs("", DI5_DAQuery.Queries.IDType.NId), goDT_DB.GetConnection)
            imgDa.Fill(ds, DATA_SET_TBL_NAME)

            For i = 0 To ds.Tables(DATA_SET_TBL_NAME).Rows.Count - 1
                Try
                    For j = 0 To UltraGridUnit.Rows.Count - 1
                        ' Column 1 of the reread table is the unit name; UpdateFormRecords writes
                        ' names before calling this, so stored names match the grid text.
                        If ds.Tables(DATA_SET_TBL_NAME).Rows(i).Item(1).ToString = UltraGridUnit.Rows(j).Cells(COL_NAME).Text Then
                            If Not UltraGridUnit.Rows(j).Cells("IMAGE").Appearance.Image Is Nothing Then

                                Dim ms1 As System.IO.MemoryStream = New System.IO.MemoryStream()
                                s = ""
                                sTmpext = ""
                                If Not UltraGridUnit.Rows(j).Cells("IMAGE").Tag Is Nothing Then
                                    ' The extension comes from the path kept in Tag without its
                                    ' dot, so "flag.png" gives "png"; icons loaded from the
                                    ' database carry no Tag and give "".
                                    sTmpext = System.IO.Path.GetExtension(UltraGridUnit.Rows(j).Cells("IMAGE").Tag.ToString()).Substring(1)
                                End If
                                imgTmp = UltraGridUnit.Rows(j).Cells("IMAGE").Appearance.Image
                                iTmpwidth = UltraGridUnit.Rows(j).Cells("WIDTH").Value
                                iTmpheight = UltraGridUnit.Rows(j).Cells("HEIGHT").Value

                                ' The picture is written in its own raw format, and the byte array
                                ' is sized to the stream length, so a 1,200-byte stream fills
                                ' indexes 0 to 1199.
                                imgTmp.Save(ms1, imgTmp.RawFormat)
                                Dim bytes1(ms1.Length - 1) As Byte
                                ms1.Position = 0
                                ms1.Read(bytes1, 0, ms1.Length)

                                Try

                                    ' A fetch by the unit's NId checks for a stored icon: a
                                    ' returned row selects mode 2 of FetchAndUpdateIcons; no row
                                    ' or no table selects mode 1.
                                    objDA1 = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(5, "Icons", "", 0, 0, "U", ds.Tables(DATA_SET_TBL_NAME).Rows(i).Item(0).ToString), goDT_DB.GetConnection)
                                    objDS1 = New DataSet
                                    ' fill the dataset (calling the adapter's Fill method with the dataset)
                                    objDA1.Fill(objDS1)

                                    If objDS1.Tables.Count > 0 Then
                                        If objDS1.Tables(0).Rows.Count > 0 Then
                                            objCmd = New System.Data.OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(2, "Icons", sTmpext, iTmpwidth, iTmpheight, "U", ds.Tables(DATA_SET_TBL_NAME).Rows(i).Item(0).ToString), goDT_DB.GetConnection)

                                        Else
                                            objCmd = New System.Data.OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", sTmpext, iTmpwidth, iTmpheight, "U", ds.Tables(DATA_SET_TBL_NAME).Rows(i).Item(0).ToString), goDT_DB.GetConnection)

                                        End If
                                    Else
                                        objCmd = New System.Data.OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", sTmpext, iTmpwidth, iTmpheight, "U", ds.Tables(DATA_SET_TBL_NAME).Rows(i).Item(0).ToString), goDT_DB.GetConnection)

                                    End If
                                    objCmd.CommandType = CommandType.Text

                                    ' The icon bytes go into the command as a binary parameter
                                    ' instead of into the query text.
                                    Dim pPara2 As New System.Data.OleDb.OleDbParameter

                                    With pPara2
                                        .ParameterName = "@Element_Icon"
                                        .OleDbType = OleDb.OleDbType.Binary
                                        .Value = bytes1

                                    End With
                                    objCmd.Parameters.Add(pPara2)
                                    objCmd.ExecuteNonQuery()

                                Catch ex As Exception
                                    ShowErrorMessage(ex)

                                Finally
                                    ' Each command, adapter and DataSet is disposed and set to
                                    ' Nothing in turn, so the next matched row starts clean.
                                    If Not IsNothing(objCmd) Then
                                        objCmd.Dispose()
                                        objCmd = Nothing
                                    End If

                                    If Not IsNothing(objDA1) Then
                                        objDA1.Dispose()
                                        objDA1 = Nothing
                                    End If

                                    If Not IsNothing(objDS1) Then
                                        objDS1.Dispose()
                                        objDS1 = Nothing
                                    End If

                                End Try

                            Else
                                ' A matched row without a picture clears that unit's stored icon;
                                ' errors here are ignored.
                                Try

                                    goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "U", ds.Tables(DATA_SET_TBL_NAME).Rows(i).Item(0).ToString))

                                Catch ex As Exception

                                End Try

                            End If
                        End If
                    Next
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            Next

        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            If Not IsNothing(ds) Then
                ds.Dispose()
                ds = Nothing
            End If
            If Not IsNothing(imgDa) Then
                imgDa.Dispose()
                imgDa = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the stored icon and the picked file path of each selected row; each row has its own
    ''' Try, so a failure on one row does not stop the others.
    ''' </summary>
    Private Sub DeleteImage()

        Dim Ix As Integer

        Try

            For Ix = 0 To UltraGridUnit.Selected.Rows.Count - 1

                Try

                    goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "U", UltraGridUnit.Selected.Rows(Ix).Cells(COL_NID).Value.ToString()))
                    UltraGridUnit.Selected.Rows(Ix).Cells("IMAGE").Tag = Nothing

                Catch ex As Exception

                End Try

            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The cell button appears only on cells that show a picture; clicking it puts back the "..."
    ''' placeholder, so the next UpdateImages clears the stored icon for that unit.
    ''' </summary>
    Private Sub UltraGridUnit_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridUnit.ClickCellButton

        Try

            If e.Cell.Column.Key = "IMAGE" Then

                UltraGridUnit.Rows(e.Cell.Row.Index).Cells("IMAGE").Appearance.Image = Nothing
                UltraGridUnit.Rows(e.Cell.Row.Index).Cells("IMAGE").Value = "..."
                UltraGridUnit.Rows(e.Cell.Row.Index).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only an icon cell that holds a picture or non-empty text opens the picker; the row index is
    ''' kept in miRownum for OpenFileDialog1_FileOk, and the filter allows gif, jpg, png and ico
    ''' files.
    ''' </summary>
    Private Sub UltraGridUnit_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles UltraGridUnit.DoubleClickCell

        Try


            If e.Cell.Column.Key = "IMAGE" Then
                If Not e.Cell.Appearance.Image Is Nothing Or Not e.Cell.Value = "" Then

                    miRownum = e.Cell.Row.Index

                    OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png|Icon Files(*.ico)|*.ico"
                    OpenFileDialog1.ShowDialog()

                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The cell shows a picture of at most 16 by 16, while WIDTH and HEIGHT keep the file's full
    ''' size for UpdateImages: a 32 by 24 file is shown at 16 by 16 and stores 32 and 24, and a 10
    ''' by 12 file stays 10 by 12. Tag keeps the path so UpdateImages can read the extension.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Try
            UltraGridUnit.Rows(miRownum).Cells("IMAGE").Value = ""
            ' GetImage disposes the picture it is given, so its size is read first.
            Dim oSrcImg As System.Drawing.Image = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
            Dim iWidth As Integer = oSrcImg.Width, iHeight As Integer = oSrcImg.Height
            UltraGridUnit.Rows(miRownum).Cells("IMAGE").Appearance.Image = GetImage(oSrcImg, System.Math.Min(16, iWidth), System.Math.Min(16, iHeight))
            UltraGridUnit.Rows(miRownum).Cells("IMAGE").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
            UltraGridUnit.Rows(miRownum).Cells("IMAGE").Tag = OpenFileDialog1.FileName
            UltraGridUnit.Rows(miRownum).Cells("WIDTH").Value = iWidth
            UltraGridUnit.Rows(miRownum).Cells("HEIGHT").Value = iHeight


        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

End Class
