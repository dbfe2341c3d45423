#Region " Imports "
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading
Imports GaltaRio.UserInterface.TALMENEX
Imports Infragistics.Win.UltraWinGrid


#End Region
''' <summary>
''' Form that shows the rows returned by Get_IUSInfo_Ids in an UltraGrid and lets the user type a
''' minimum and maximum value for each row, which are written to the database as soon as a row is
''' committed. It also handles the toolbar actions (edit, save, delete, import, information, export,
''' search) and the wizard navigation bar. The row-activation events keep miLastIndex and moIUSNid
''' current, and the toolbar handlers read them.
''' </summary>
Public Class frmDT_IUS_MinMax
    Inherits RTLForm
#Region " Private Member Variables "
    Private mo_SelectedDB As DI5_DB.DataBase
    Private moDA_Queries As New DI5_DAQuery.Queries
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' DataSet behind the grid, holding one table named DATA_SET_TBL_NAME. Every Getgridsubval call
    ''' creates a new one, and it is disposed when the form closes.
    ''' </summary>
    Private moDS_IUS As DataSet
    ''' <summary>
    ''' Adapter that filled moDS_IUS. UpdateFormRecords passes it to AppGeneral.UpdateRecords
    ''' together with the dataset, so both must come from the same Getgridsubval call.
    ''' </summary>
    Private moDA_IUS As OleDbDataAdapter
    Private _dv As DataView
    Private _SQLString As String
    ''' <summary>
    ''' Header captions loaded from the language file in ApplyUserPreferences and read by
    ''' Getgridsubval. The Activated handler calls ApplyUserPreferences first, so the captions are
    ''' filled before the grid is built.
    ''' </summary>
    Private moIndHeadText As String = ""
    Private moUnitText As String = ""
    Private moIndicatorText As String = ""
    Private moMinText As String = ""
    Private moMaxText As String = ""
    Private moSubText As String = ""
    Private moIUSINDNID As Integer
    Private sOrder As String = ""
    Private sSelectedReturn As String
    Private moIUSNid As String
    Private lstvwSelect_Type As Integer
    Private _UpdateCaseIUSNID As Integer
    Private _UpdateCaseSUBNID As Integer
    Private iDVCntForDeletion As Integer
    Private miGridSelctedNID As Integer
    ''' <summary>
    ''' Index of the last activated grid row, set in BeforeRowActivate and -1 until a row is
    ''' activated. Enter-key navigation and the information button use it.
    ''' </summary>
    Private miLastIndex As Integer = -1
    ''' <summary>
    ''' When True, a row deletion started in the grid is cancelled and handled by DeleteRowOption.
    ''' The Delete toolbar button sets it to False while it calls DeleteRowOption itself, then sets
    ''' it back to True.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True
    Private mbeditflag As Boolean = False
    Private c_cellBadCell As UltraGridCell
    Private oToolTip As ToolTip
#End Region
#Region " Private Constant "
    ''' <summary>
    ''' Name of the DataTable inside moDS_IUS. The grid binds to this table and UpdateRecords uses
    ''' the same name.
    ''' </summary>
    Private Const DATA_SET_TBL_NAME As String = "IUS"
    Private Const TOTAL_COLS As Integer = 12

    ''' <summary>
    ''' Column ordinals of grid band 0. They index the columns of the table filled from
    ''' Get_IUSInfo_Ids, so they must follow that query's column order.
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

#End Region

    ''' <summary>
    ''' Decimal separator of the current culture when the form is created. KeyPress accepts it once
    ''' per cell, and AfterRowUpdate replaces it with "." before building the update query; for
    ''' example, with a "," separator "2,5" becomes "2.5".
    ''' </summary>
    Private sNumberSeparator As String = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Builds the designer controls, then mirrors the grid, the form, the toolbar, the navigation
    ''' bar and the caption bar according to AppGeneral.gbRTL. iRTLTempValue holds the same flag as
    ''' 1 or 0 for the properties that are set with a number.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Mirror the controls
        Dim iRTLTempValue As Integer = 0
        If AppGeneral.gbRTL Then iRTLTempValue = 1

        UltraGridIUS.Mirrored = AppGeneral.gbRTL
        UltraGridIUS.Mirrored = iRTLTempValue

        Me.Mirrored = AppGeneral.gbRTL
        Me.RightToLeft = iRTLTempValue
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

    End Sub
    ''' <summary>
    ''' Runs on every activation, not only the first. It reloads the language texts, resets the
    ''' title, rebuilds the grid from the database with a new dataset and repaints the bottom bar
    ''' gradient. SetForm runs after ApplyUserPreferences, so its title "Template - Manage IUS" is
    ''' the one that stays.
    ''' </summary>
    Private Sub frmDT_IUS_MinMax_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
        SetForm()
        Getgridsubval()
        SetControlGradientEffect(pnlbottombar, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
    End Sub

    ''' <summary>
    ''' Disposes the adapter and the dataset and sets both to Nothing, so any later
    ''' UpdateFormRecords call would pass Nothing to UpdateRecords.
    ''' </summary>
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

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Builds captions by joining each language text with a column name, for example
        ' "Indicator" becomes "Indicator-Indicator_Name".
        Dim sButtonText() As String = {moIndicatorText & "-Indicator_Name", moUnitText & "-Unit_Name", moSubText & "-Subgroup_Val"}
        Dim frm_DTDbInfco As frmDT_Information
        Dim sKeyField As String
        ' Every toolbar click marks the application as unsaved before the button is handled,
        ' including clicks that only view or export.
        AppGeneral.gbDT_AppSaved = False
        sKeyField = ""

        Select Case iButtonLocation
            Case 1
            Case 2
                ' Edit runs only when at least one row or cell is selected. It sets mbeditflag,
                ' which a grid click clears again.
                If UltraGridIUS.Selected.Rows.Count > 0 OrElse UltraGridIUS.Selected.Cells.Count > 0 Then
                    mbeditflag = True
                    selectionIUS()
                End If
            Case 3
                'Save Template
                Call UpdateFormRecords()
                AppGeneral.gfrmMain.SaveDTApp(False)
            Case 4
                If UltraGridIUS.Selected.Rows.Count > 0 OrElse UltraGridIUS.Selected.Cells.Count > 0 Then
                    ' Turns off the rerouting in BeforeRowsDeleted while DeleteRowOption runs. The
                    ' flag is set back to True even when nothing was selected.
                    mbShowConfMsg = False
                    DeleteRowOption()
                End If
                mbShowConfMsg = True
            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                ' Records this form's name as the calling form on the shared import dialog before
                ' showing it modally.
                AppGeneral.gfrmDTImport.SetCallingForm = Me.Name
                AppGeneral.gfrmDTImport.ShowDialog()
                Me.Refresh()
                Me.Cursor = Cursors.Default
            Case 5
                'My Information
                Dim sInfoFormNID As String = ""
                ' The information sheet opens for the indicator NID of the row last activated.
                ' When the grid is empty, or the NID text is empty, no dialog is shown.
                If UltraGridIUS.Rows.Count > 0 Then sInfoFormNID = UltraGridIUS.Rows(miLastIndex).Cells(COL_IND_NID).Text
                If sInfoFormNID.Length > 0 Then
                    frm_DTDbInfco = New frmDT_Information
                    frm_DTDbInfco.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.Indicator, sInfoFormNID, -1, -1, -1, False)
                    If frm_DTDbInfco Is Nothing Then Exit Sub
                    frm_DTDbInfco.ShowDialog()
                    frm_DTDbInfco = Nothing
                End If
            Case 6
                'Global Info
            Case 8
                If UltraGridIUS.Rows.Count > 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    ' PDF export of the whole grid, run only when it has rows. The wait cursor is
                    ' shown during the export and reset afterwards.
                    ExportDataValues(UltraGridIUS, ExportData.DI5ExportType.PDF, "Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global", True, Nothing, "", CType(-1, ExportData.TranslationType), "")
                    Me.Cursor = Cursors.Default
                End If
            Case 10

                ' The export-options dialog is skipped for an empty grid. The export runs only
                ' when the dialog was not cancelled, and the dialog is disposed in either case.
                If UltraGridIUS.Rows.Count = 0 Then Exit Sub
                Dim frmTemp As frmExportOptions
                frmTemp = New frmExportOptions()
                frmTemp.ShowDialog()
                Me.Refresh()

                If frmTemp.IsCanceled = False Then
                    'frmTemp.GetExportOption holds the export option selected by the user
                    'true argument for applying formatting as the Indicator names are long strings
                    Me.Cursor = Cursors.WaitCursor
                    ExportDataValues(UltraGridIUS, frmTemp.GetExportOption, "Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global", True, Nothing, "", CType(-1, ExportData.TranslationType), "")
                    Me.Cursor = Cursors.Default
                End If
                frmTemp.Dispose()
            Case 11
                ' Search first commits pending dataset changes, then reloads the grid filtered by
                ' the toolbar search text. Every "[" is removed and RemoveQuotes is applied; for
                ' example, "[abc" is passed on as "abc".
                Call UpdateFormRecords()
                Getgridsubval(RemoveQuotes(DI5_ToolBar1.diprop_SearchValue.Replace("[", "")), "")

        End Select
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Next and Previous commit pending dataset changes before moving to the neighbouring form
        ' in AppGeneral.garrDTForms.
        Call UpdateFormRecords()
        Call AppGeneral.FindAndDisplayThisAppForm("DT", AppGeneral.GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "NEXT"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The tab is removed only when the user answers Yes. Nothing is committed or saved on this
        ' path.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        Call UpdateFormRecords()
        Call AppGeneral.FindAndDisplayThisAppForm("DT", AppGeneral.GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Commits pending dataset changes, then saves the application with True. The toolbar Save
        ' passes False.
        UpdateFormRecords()
        AppGeneral.gfrmMain.SaveDTApp(True)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' A direct jump to another form does not call UpdateFormRecords, unlike Next and Previous.
        AppGeneral.FindAndDisplayThisAppForm("DT", sFormName)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from a fresh query. A non-empty sItmSort wins over sSearch; for example,
    ''' sort "x" with search "y" uses only the sort, and two empty values load every row. After
    ''' binding it hides the ID and global columns, sizes and captions the visible columns and makes
    ''' only MIN and MAX editable.
    ''' </summary>
    Private Sub Getgridsubval(Optional ByVal sSearch As String = "", Optional ByVal sItmSort As String = "")
        Dim sFilter As String = ""
        Try
            ' Layout is suspended while the grid is rebound. The Finally block resumes it even
            ' when the query fails.
            Me.SuspendLayout()
            moDS_IUS = New DataSet()
            If sItmSort.Length > 0 Then
                moDA_IUS = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", sItmSort), AppGeneral.goDT_DB.GetConnection)
            ElseIf sSearch.Length > 0 Then
                moDA_IUS = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, sSearch, ""), AppGeneral.goDT_DB.GetConnection)
            Else
                moDA_IUS = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", ""), AppGeneral.goDT_DB.GetConnection)
            End If
            moDA_IUS.Fill(moDS_IUS, DATA_SET_TBL_NAME)
       
            moDA_IUS.Update(moDS_IUS, DATA_SET_TBL_NAME)
            ' Set after the Update call on this line's neighbour, so it affects only later updates
            ' through this adapter, such as UpdateFormRecords.
            moDA_IUS.ContinueUpdateOnError = True

            ' Clears the old binding and refreshes before binding the new table.
            If Not IsNothing(UltraGridIUS.DataSource) = True Then
                UltraGridIUS.DataSource = Nothing
                UltraGridIUS.Refresh()
            End If
            UltraGridIUS.DataSource = moDS_IUS.Tables(DATA_SET_TBL_NAME)
            'Set the Properties of Column headers a/c to DDL
            With UltraGridIUS.DisplayLayout.Bands(0)
                .Columns(COL_IUSNID).Hidden = True ' in col Ind_Id 
                .Columns(COL_IND_NAME).Hidden = False
                .Columns(COL_IND_GLOBAL).Hidden = True
                .Columns(COL_UNIT_NAME).Hidden = False
                .Columns(COL_UNIT_GLOBAL).Hidden = True
                .Columns(COL_SUBGROUP_NAME).Hidden = False
                .Columns(COL_SUBGROUP_GLOBAL).Hidden = True
                .Columns(COL_IND_NID).Hidden = True
                .Columns(COL_UNIT_NID).Hidden = True
                .Columns(COL_SUBGROUP_VAL_NID).Hidden = True
                .Columns(COL_MAX_VAL).Hidden = False
                .Columns(COL_MIN_VAL).Hidden = False
                'Col width set a/c to screen res.
                .Columns(COL_IND_NAME).Width = UltraGridIUS.Width * 48 / 100
                .Columns(COL_UNIT_NAME).Width = UltraGridIUS.Width * 20 / 100
                .Columns(COL_SUBGROUP_NAME).Width = UltraGridIUS.Width * 20 / 100
                .Columns(COL_MAX_VAL).Width = UltraGridIUS.Width * 5 / 100
                .Columns(COL_MIN_VAL).Width = UltraGridIUS.Width * 5 / 100
                .Columns(COL_IND_NAME).Header.Caption = "      " + moIndHeadText
                .Columns(COL_UNIT_NAME).Header.Caption = moUnitText
                .Columns(COL_SUBGROUP_NAME).Header.Caption = moSubText
                .Columns(COL_MAX_VAL).Header.Caption = moMaxText
                .Columns(COL_MIN_VAL).Header.Caption = moMinText
                .Columns(COL_IND_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                .Columns(COL_UNIT_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                .Columns(COL_SUBGROUP_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                .Columns(COL_MAX_VAL).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                .Columns(COL_MIN_VAL).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                ' Activates the first indicator cell and checks its global state only when the
                ' query returned rows.
                If Not UltraGridIUS.Rows.Count = 0 Then
                    UltraGridIUS.Rows(0).Cells(COL_IND_NAME).Activated = True
                    CheckGlobalItemSelected(UltraGridIUS)
                End If
                ' The per-column header alignment and edit settings come after SetUltraGrid, so
                ' they are the last ones applied here. Only MIN and MAX can be edited.
                SetUltraGrid(UltraGridIUS, True)
                .Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .Columns(COL_IND_NAME).CellActivation = Activation.NoEdit
                .Columns(COL_UNIT_NAME).CellActivation = Activation.NoEdit
                .Columns(COL_SUBGROUP_NAME).CellActivation = Activation.NoEdit
                .Columns(COL_MAX_VAL).CellActivation = Activation.AllowEdit
                .Columns(COL_MIN_VAL).CellActivation = Activation.AllowEdit
            End With
            With UltraGridIUS.DisplayLayout
                .Appearance.BackColor = Color.White
                .GroupByBox.Hidden = False
                ' The group-by box is shown and adding new rows is allowed at the layout level.
                .Override.AllowAddNew = AllowAddNew.Yes
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the committed row's MIN and MAX straight to the database by its IUSNID, with
    ''' Update_MaxMin_Values, separate from the dataset and adapter. The values are normalised to
    ''' invariant numbers first. For example, with a "," separator "1,5" becomes "1.5", then 1.5,
    ''' then "1.5", and an empty cell stays empty. The row always marks the application as unsaved.
    ''' </summary>
    Private Sub UltraGridIUS_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridIUS.AfterRowUpdate
        With UltraGridIUS
            Dim iRowIndex As Integer = e.Row.Index
            Try
                Dim sMax As String = e.Row.Cells(COL_MAX_VAL).Text
                Dim sMin As String = e.Row.Cells(COL_MIN_VAL).Text
                'for query only
                sMax = sMax.Replace(sNumberSeparator, ".")
                sMin = sMin.Replace(sNumberSeparator, ".")
                ' A cell holding only "-" makes Double.Parse throw. The outer Catch shows the
                ' error and no update query runs.
                sMax = ToQueryNumber(sMax)
                sMin = ToQueryNumber(sMin)
                Dim objCurrent As Thread = Thread.CurrentThread
                Dim objCultureInfo As CultureInfo = objCurrent.CurrentCulture
                Try
                    ' The thread culture is en-US while the query is built and run. The Finally
                    ' block restores the user's culture so the rest of the application is
                    ' unaffected.
                    objCurrent.CurrentCulture = New CultureInfo("en-US")
                    AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.Update_MaxMin_Values(e.Row.Cells(COL_IUSNID).Text, sMax, sMin))
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                Finally
                    objCurrent.CurrentCulture = objCultureInfo
                End Try
                
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End With
        AppGeneral.gbDT_AppSaved = False
    End Sub

    ''' <summary>
    ''' Turns user-typed text into an invariant number string. Blank or whitespace-only text is
    ''' returned unchanged. Otherwise it is parsed with NumberStyles.Float and written with the
    ''' round-trip "R" format, so "007.50" becomes "7.5" and " 1e3 " becomes "1000". Text that does
    ''' not parse throws FormatException to the caller.
    ''' </summary>
    Private Function ToQueryNumber(ByVal sValue As String) As String
        If sValue.Trim().Length = 0 Then Return sValue
        Return Double.Parse(sValue, NumberStyles.Float, CultureInfo.InvariantCulture).ToString("R", CultureInfo.InvariantCulture)
    End Function

    Private Sub UltraGridIUS_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGridIUS.KeyUp
        Try
            With UltraGridIUS
                'ENTER key is pressed    
                If e.KeyCode = Keys.Enter Then
                    Dim dataRowIndex As Integer = miLastIndex
                    If (UltraGridIUS.Rows.Count - 1 > miLastIndex) Then
                        UltraGridIUS.Rows(dataRowIndex + 1).Cells(COL_MIN_VAL).Activated = True
                        UltraGridIUS.Rows(dataRowIndex + 1).Cells(COL_MIN_VAL).Selected = True

                        Me.UltraGridIUS.PerformAction(UltraGridAction.EnterEditMode)
                    End If
                End If
            End With
      
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub
    Private Sub UltraGridIUS_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridIUS.AfterRowsDeleted
        AppGeneral.gbDT_AppSaved = False
    End Sub
    ''' <summary>
    ''' Hides the grid's own delete prompt. While mbShowConfMsg is True the grid deletion is
    ''' cancelled and DeleteRowOption runs instead; it deletes in the database and reloads, so the
    ''' grid never removes these rows itself.
    ''' </summary>
    Private Sub UltraGridIUS_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridIUS.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        If mbShowConfMsg Then
            e.Cancel = True
            DeleteRowOption()              
        End If
        AppGeneral.gbDT_AppSaved = False
    End Sub
    ''' <summary>
    ''' Filters typing in the MIN and MAX cells only. Backspace always passes, and the decimal
    ''' separator is rejected if the cell text already has one. "-" is accepted at any position and
    ''' any number of times, and every other non-digit character is blocked. For example, typing "."
    ''' into "2.5" under a "." culture is ignored.
    ''' </summary>
    Private Sub UltraGridIUS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridIUS.KeyPress
        If UltraGridIUS.ActiveCell Is Nothing Then
            Exit Sub
        End If
        Select Case UltraGridIUS.ActiveCell.Column.Index
            Case COL_MIN_VAL, COL_MAX_VAL
                If Not Asc(e.KeyChar) = System.Windows.Forms.Keys.Back Then

                    If e.KeyChar = sNumberSeparator Then

                        If UltraGridIUS.ActiveCell.Text.IndexOf(sNumberSeparator) <> -1 Then
                            e.Handled = True
                        End If
                    ElseIf e.KeyChar = "-" Then
                        Exit Sub
                    ElseIf Not IsNumeric(e.KeyChar) Then
                        e.Handled = True
                    End If
                End If

        End Select

    End Sub

    
    ''' <summary>
    ''' Marks the global items of the indicator, unit and subgroup columns for each row. A row where
    ''' both MIN and MAX are non-null and both 0 has them set to DBNull and the row committed, so
    ''' 0/0 shows as blank while 0/5 is kept.
    ''' </summary>
    Private Sub UltraGridIUS_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridIUS.InitializeRow

        SetGridGlobalItem(UltraGridIUS, e.Row.Index, COL_IND_GLOBAL, COL_IND_NAME)
        SetGridGlobalItem(UltraGridIUS, e.Row.Index, COL_UNIT_GLOBAL, COL_UNIT_NAME)
        SetGridGlobalItem(UltraGridIUS, e.Row.Index, COL_SUBGROUP_GLOBAL, COL_SUBGROUP_NAME)
        'check if the cell value is null i.e dbnull
        If Not IsNothing(e.Row.Cells(COL_MIN_VAL)) And Not IsNothing(e.Row.Cells(COL_MAX_VAL)) Then
            If Not e.Row.Cells(COL_MIN_VAL).Value Is System.DBNull.Value And Not e.Row.Cells(COL_MAX_VAL).Value Is System.DBNull.Value Then
                If e.Row.Cells(COL_MIN_VAL).Value = 0 And e.Row.Cells(COL_MAX_VAL).Value = 0 Then
                    e.Row.Cells(COL_MIN_VAL).Value = DBNull.Value
                    e.Row.Cells(COL_MAX_VAL).Value = DBNull.Value
                    e.Row.Update()
                End If
            End If
        End If

    End Sub
    Private Sub UltraGridIUS_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridIUS.AfterCellActivate
        ' Checks the global state again each time a cell is activated.
        CheckGlobalItemSelected(UltraGridIUS)

    End Sub

    Private Sub UltraGridIUS_BeforeRowActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridIUS.BeforeRowActivate
        ' Records the row index and IUSNID before the row becomes active. Enter-key navigation and
        ' the information button read these values.
        miLastIndex = e.Row.Index
        moIUSNid = e.Row.Cells(COL_IUSNID).Text
        
    End Sub

    Private Sub UltraGridIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridIUS.Click
        mbeditflag = False
    End Sub
    Private Sub UltraGridIUS_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles UltraGridIUS.Error
        ' Cancelling stops the grid from showing its default error dialog.
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Collects the IUSNIDs of the selected rows, or of the rows of the selected cells when no
    ''' whole row is selected, joined with commas and skipping blank IDs. For example, IDs 4, blank
    ''' and 9 give "4,9", and two selected cells in row 4 give "4,4". One delete query runs only on
    ''' Yes; No and Cancel both skip it. The grid is reloaded afterwards in every case.
    ''' </summary>
    Private Sub DeleteRowOption()
        Dim dataCell As UltraGridCell
        Dim dataRow As UltraGridRow
        Dim sCellValue As String
        Try
            sCellValue = ""

            If UltraGridIUS.Selected.Rows.Count > 0 Then
                For Each dataRow In UltraGridIUS.Selected.Rows
                    If dataRow.Cells(COL_IUSNID).Text <> "" Then
                        If sCellValue.Length > 0 Then sCellValue = sCellValue + ","
                        sCellValue = sCellValue + dataRow.Cells(COL_IUSNID).Text
                    End If
                Next
            ElseIf UltraGridIUS.Selected.Cells.Count > 0 Then
                For Each dataCell In UltraGridIUS.Selected.Cells
                    If dataCell.Row.Cells(COL_IUSNID).Text <> "" Then
                        If sCellValue.Length > 0 Then sCellValue = sCellValue + ","
                        sCellValue = sCellValue + dataCell.Row.Cells(COL_IUSNID).Text
                    End If
                Next
            End If
            If sCellValue.Length > 0 Then
                If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                    AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.DB_DeleteIUSSubGroup(sCellValue))
                End If
            End If
            Getgridsubval()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the unit and subgroup-value NIDs linked to miGridSelctedNID and joins each list with
    ''' "[~~]". For example, reader rows (1,7) and (2,8) give "1[~~]2" and "7[~~]8".
    ''' </summary>
    Private Sub selectionIUS()
        Dim sUnitNIDS As String = ""
        Dim sSubgroupValNIDS As String = ""
        Dim dr As Object
        dr = AppGeneral.goDT_DB.ExecuteReader(AppGeneral.goDA_Queries.Check_Unit_Subgroup_NID(miGridSelctedNID), CommandBehavior.Default)
        While dr.Read()
            If sUnitNIDS.Length <> 0 Then
                sUnitNIDS += "[~~]"
            End If
            sUnitNIDS &= dr.Item("UNIT_NID")
            If sSubgroupValNIDS.Length <> 0 Then
                sSubgroupValNIDS += "[~~]"
            End If
            sSubgroupValNIDS &= dr.Item("SUBGROUP_VAL_NID")
        End While
        dr.Close()
        dr = Nothing

    End Sub
    ''' <summary>
    ''' Sets oLst to iWidth and places it just right of oRefLst, or at Left 0 when there is no
    ''' reference list. A reference at Left 10 with Width 200 puts oLst at 210.
    ''' </summary>
    Private Sub SetThisList(ByVal oLst As ListView, ByVal iWidth As Integer, ByVal oRefLst As ListView)
        Dim iLeft As Integer = 0
        If Not oRefLst Is Nothing Then iLeft = oRefLst.Left + oRefLst.Width
        With oLst
            .Width = iWidth
            .Left = iLeft
        End With
    End Sub
    ' Purpose : Set the userinterface according to Language selected
    '**************************************************************
    Public Sub ApplyUserPreferences()
        ' Set Theme for the form
        AppGeneral2.ApplyFont(Me)
        ' Open the Language resource file
        Dim oDoc As Xml.XmlDocument

        ' Language file loaded with an empty argument. The title set on the next line is replaced
        ' by SetForm on every activation.
        oDoc = AppGeneral2.GetLanguageFile("")
        Me.Text = "Template - Manage Indicators"
        'Set the controls according to the language selected
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oDoc, "DT_STEP_9")
             
        AppGeneral.SetToolBarText(oDoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDTForms
        AppGeneral.SetNavigationBarText(oDoc, uc_DI5_NavigationBar1)

        ' Captions cached here are used as grid headers and toolbar captions when the grid is
        ' built.
        moIndHeadText = AppGeneral2.GetLngStringValue(oDoc, "INDICATORNAME")
        moIndicatorText = AppGeneral2.GetLngStringValue(oDoc, "INDICATOR")
        moUnitText = AppGeneral2.GetLngStringValue(oDoc, "UNIT")
        moSubText = AppGeneral2.GetLngStringValue(oDoc, "SUBGROUP")
        moMaxText = AppGeneral2.GetLngStringValue(oDoc, "MAX")
        moMinText = AppGeneral2.GetLngStringValue(oDoc, "MIN")

    
        ' Enable Buttons that are necessary
        With DI5_ToolBar1
            ' Disables New, Edit, Save, Delete and Import and enables btnLink, all before
            ' diMet_LoadToolBarButtons is called.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnLink, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_LoadToolBarButtons()
        End With
        ' Reclaim Memory
        oDoc = Nothing
    End Sub
    ''*****************************************************
    ' Purpose : Set Form specific items. 
    ''*****************************************************
    Private Sub SetForm()
        Me.Text = "Template - Manage IUS"
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDTForms

    End Sub
    ''*****************************************************
    ' Purpose : Check to see if changes have been committed. 
    ''*****************************************************
    Public Sub UpdateFormRecords()
        ' Commits the dataset through AppGeneral.UpdateRecords. It runs before Save, Finish, Next,
        ' Previous and search, so pending changes are pushed before the grid is reloaded or the
        ' form is left.
        AppGeneral.UpdateRecords(moDA_IUS, moDS_IUS, DATA_SET_TBL_NAME)
    End Sub

    ''*****************************************************
    ' Purpose : Show the import data
    ''*****************************************************
    Public Sub ApplyImportValues()
        ' Runs the import when the dialog reports a positive selection count, or -1, which
        ' InsertImportValues treats as "all records". A count of 0 does nothing, and the grid is
        ' reloaded after the import.
        If AppGeneral.gfrmDTImport.GetSelectionsCount > 0 Or AppGeneral.gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(AppGeneral.gfrmDTImport.GetLastSelectedDb, AppGeneral.gfrmDTImport.GetSelections, AppGeneral.gfrmDTImport.GetSelectionsCount, AppGeneral.gfrmDTImport.GetSelectionsFor, AppGeneral.gfrmDTImport.GetDataSetPrefix)
            Call Getgridsubval()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens the chosen Access source database with a query object set to the dataset prefix and
    ''' the application language. "IND" imports indicators only. "IUS" imports, for each source row,
    ''' the indicator, unit and subgroup value and then links the three. Any other sSelectionFor
    ''' imports nothing. The status-bar progress bar moves once per row and is hidden at the end.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim oDt_SrcDb As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")
        Dim i As Integer, j As Integer, k As Integer, l As Integer
        Dim iIndicator_NId As Integer
        Dim iUnit_NId As Integer
        Dim iSubgroup_Val_NId As Integer

        moDA_SrcQueries = New DI5_DAQuery.Queries()

        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = AppGeneral.gsAppLngCode

        ' Initialize Variables
        Dim odt As DataTable
        With oDt_SrcDb
            Select Case sSelectionFor
              
                Case "IND"
                    ' One Try covers the whole indicator loop, so the first failing row stops the
                    ' rest. The IUS branch has a Try for each row instead.
                    Try
                        If iSelectionCount = -1 Then
                            odt = .ExecuteDataset(moDA_SrcQueries.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                        Else
                            odt = .ExecuteDataset(moDA_SrcQueries.Get_IndicatorInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)
                        End If

                        With odt.Rows
                            Call SetProgressbar(0, .Count)
                            For i = 0 To .Count - 1
                                ' Passes 0 and Nothing where the IUS branch passes the source NID,
                                ' database and queries.
                                j = Import_LookIn.CreateIndicator(.Item(i)("Indicator_Name").ToString, .Item(i)("Indicator_GId").ToString, IIf(IsDBNull(.Item(i)("Indicator_Info")) = True, " ", .Item(i)("Indicator_Info").ToString), CBool(.Item(i)("Indicator_Global")), Nothing, Nothing, 0, Nothing, Nothing)

                                ' The progress value is the zero-based row index, so it ends at
                                ' Count-1 before the bar is hidden.
                                AppGeneral.goStatusBar.progressBar.Value = i
                                GarbageCollector()
                            Next
                            AppGeneral.goStatusBar.progressBar.Visible = False
                        End With
                        odt.Dispose()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
            
                Case "IUS"
                    If iSelectionCount = -1 Then
                        odt = .ExecuteDataset(moDA_SrcQueries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Heavy, "", "")).Tables(0)
                    Else
                        odt = .ExecuteDataset(moDA_SrcQueries.Get_IUSInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.LightHeavy.Heavy, "", "")).Tables(0)
                    End If

                    With odt.Rows
                        Call SetProgressbar(0, .Count)
                        For i = 0 To .Count - 1
                            ' A failing row shows its error and the loop continues with the next
                            ' row.
                            Try
                                'Indicators 
                                iIndicator_NId = .Item(i)("Indicator_Nid")
                                'Unit Info 
                                iUnit_NId = .Item(i)("unit_nid")

                                'SubGroup Value

                                iSubgroup_Val_NId = .Item(i)("Subgroup_Val_Nid")

                                j = Import_LookIn.CreateIndicator(.Item(i)("Indicator_Name").ToString, .Item(i)("Indicator_GId").ToString, IIf(IsDBNull(.Item(i)("Indicator_Info")) = True, " ", .Item(i)("Indicator_Info").ToString), CBool(.Item(i)("Indicator_Global")), Nothing, Nothing, iIndicator_NId, oDt_SrcDb, moDA_SrcQueries)
                                k = Import_LookIn.CreateUnit(.Item(i)("Unit_Name").ToString, .Item(i)("Unit_GId").ToString, CBool(.Item(i)("Unit_Global")), Nothing, Nothing, iUnit_NId, oDt_SrcDb, moDA_SrcQueries)
                                ' DBNull subgroup dimension NIDs are passed as -1. The source
                                ' database and queries are passed twice: once as the ByRef source
                                ' pair used for subgroup lookup and once as SourceDB and
                                ' SourceQuery for the companion import.
                                l = CreateSubgroupVals(.Item(i)("Subgroup_Val").ToString, .Item(i)("Subgroup_Val_GId").ToString, CBool(.Item(i)("Subgroup_Val_Global")), _
                                IIf(IsDBNull(.Item(i)("Subgroup_Val_Age")) = True, -1, .Item(i)("Subgroup_Val_Age")), IIf(IsDBNull(.Item(i)("Subgroup_Val_Sex")) = True, -1, .Item(i)("Subgroup_Val_Sex")), _
                                IIf(IsDBNull(.Item(i)("Subgroup_Val_Location")) = True, -1, .Item(i)("Subgroup_Val_Location")), IIf(IsDBNull(.Item(i)("Subgroup_Val_Others")) = True, -1, .Item(i)("Subgroup_Val_Others")), oDt_SrcDb, moDA_SrcQueries, iSubgroup_Val_NId, oDt_SrcDb, moDA_SrcQueries)
                                ' Links the indicator (j), unit (k) and subgroup value (l) created
                                ' in this row.
                                Import_LookIn.CreateSubgroupValues(j, k, l, Nothing, Nothing)
                                AppGeneral.goStatusBar.progressBar.Value = i
                                GarbageCollector()
                            Catch ex As Exception
                                ShowErrorMessage(ex)
                            End Try
                        Next
                        AppGeneral.goStatusBar.progressBar.Visible = False
                    End With
                    odt.Dispose()
            End Select
            .Dispose()
        End With
        moDA_SrcQueries = Nothing
    End Sub

    ''' <summary>
    ''' Finds a destination subgroup value by its name after RemoveQuotes. It copies the four source
    ''' subgroups into the destination and replaces each dimension NID with the new ID by
    ''' Subgroup_Type: 1 Sex, 2 Location, 3 Age, 4 Others. This happens before the insert or update,
    ''' so the stored values use destination NIDs. It returns the existing or new NID, or 0 when no
    ''' record was found and none was inserted.
    ''' </summary>
    Public Function CreateSubgroupVals(ByVal sSGVName As String, ByVal sSGVGID As String, ByVal bGlobal As Boolean, ByVal iSubgroup_Val_Age As Integer, ByVal iSubgroup_Val_Sex As Integer, ByVal iSubgroup_Val_Location As Integer, ByVal iSubgroup_Val_Others As Integer, _
        ByRef oDt_SrcDb As DI5_DB.DataBase, ByRef moDA_SrcQueries As DI5_DAQuery.Queries, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bExist As Boolean, bSGVGlobal As Boolean, iSubgroup_Val_NId As Integer, id As Integer, oDr_Addn As OleDbDataReader

        sSGVName = RemoveQuotes(sSGVName)

        Try
            ' Check if a subgroup value with the same name exists in DFIDDB
            With AppGeneral.goDT_DB.ExecuteReader(AppGeneral.goDA_Queries.Get_SubgroupValInfo_Ids("'" & sSGVName & "'", DI5_DAQuery.Queries.IDType.Name), CommandBehavior.Default)
                bExist = False
                ' *** Record Exists (Check for Pi) ***
                If .Read = True Then
                    ' -- Load record's Global value --
                    bSGVGlobal = .Item("Subgroup_Val_Global")
                    bExist = True
                    iSubgroup_Val_NId = .Item("Subgroup_Val_NId")
                End If
                .Close()
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
            ' If the lookup fails, bSGVGlobal is set to True while bExist stays False, so the
            ' insert branch below still runs.
            bSGVGlobal = True
        End Try

        ' The four dimension NIDs are joined as a comma list; for example, Age 3, Sex -1, Location
        ' 5, Others -1 gives "3,-1,5,-1".
        oDr_Addn = oDt_SrcDb.ExecuteReader(moDA_SrcQueries.Get_SubgroupInfo_Ids(iSubgroup_Val_Age & "," & iSubgroup_Val_Sex & "," & iSubgroup_Val_Location & "," & iSubgroup_Val_Others, DI5_DAQuery.Queries.IDType.NId, "", True), CommandBehavior.Default)
        With oDr_Addn
            While .Read
                id = Import_LookIn.CreateSubgroup(.Item("Subgroup_Name"), .Item("Subgroup_GId").ToString, .Item("Subgroup_Global"), .Item("Subgroup_Type"), Nothing, Nothing)
                If (.Item("Subgroup_Type") = 1) Then iSubgroup_Val_Sex = id
                If (.Item("Subgroup_Type") = 2) Then iSubgroup_Val_Location = id
                If (.Item("Subgroup_Type") = 3) Then iSubgroup_Val_Age = id
                If (.Item("Subgroup_Type") = 4) Then iSubgroup_Val_Others = id
            End While
            .Close()
        End With
        oDr_Addn = Nothing

        ' If the Data Code and GId combination entered in the source DB exists in the destination DB
        If bExist = True And (bSGVGlobal = False Or bGlobal = True) Then

            AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Update, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))

        ElseIf bExist = True And bSGVGlobal = True And bGlobal = False Then
            ' No action
        ElseIf bExist = False Then

            AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Insert, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
            ' Reads @@IDENTITY on the same database object right after the insert to get the new
            ' NID.
            iSubgroup_Val_NId = AppGeneral.goDT_DB.ExecuteScalar("SELECT @@IDENTITY")

        End If

        'Import values from TALMENEX Companion dB
        If AppGeneral.gbPiSP2 AndAlso (iSubgroup_Val_NId > 0 And Not IsNothing(SourceDB) And NidInSourceDB > 0) Then
            clsIcons.ImportElement(NidInSourceDB, iSubgroup_Val_NId, clsIcons.ElementTypes.SubgroupVals, SourceQuery, _
                                  SourceDB, AppGeneral.goDA_Queries, AppGeneral.goDT_DB)
        End If


        Return iSubgroup_Val_NId

    End Function

End Class
