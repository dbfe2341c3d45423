' Manages the subgroup age list shown in UltraGridAge: it loads subgroup rows into the "AGE" table
' of a DataSet through an OleDb adapter, lets the user add or rename an age built from four input
' controls, and deletes, exports, searches and imports entries. Each reload through GetAge
' replaces both moDS_Age and moDA_Age, so UpdateFormRecords must push pending grid edits through
' the current adapter before any step that reloads or leaves the form. cmdSaveUpdate.Tag selects
' add (0) or update mode. mbShowConfMsg keeps the delete prompt from appearing twice when several
' delete paths run in turn.
Option Explicit On
Imports System.Xml
Imports System.ComponentModel
Public Class frmDT_SG_Age

    Private moDA_SrcQueries As DI5_DAQuery.Queries   'use to fetch data required for import
    Private moDS_Age As DataSet
    Private moDA_Age As OleDb.OleDbDataAdapter
    Private cmd_Age As OleDb.OleDbCommandBuilder
    Private msSGAgeText As String = ""
    Private msID As String = ""
    ''' <summary>
    ''' Key characters that the grid's KeyPress handler handles itself: code 3 is produced by Ctrl+C
    ''' and code 22 by Ctrl+V.
    ''' </summary>
    Private Const COPY = 3
    Private Const PASTE = 22
    Private Const DATA_SET_TBL_NAME As String = "AGE"
    Private Const TOTAL_COLS As Integer = 5
    ''' <summary>
    ''' Column positions in the grid's first band. They assume the subgroup query returns its
    ''' columns in the order NID, name, type, global, GID.
    ''' </summary>
    Private Const COL_NID As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_Type As Integer = 2
    Private Const COL_GLOBAL As Integer = 3
    Private Const COL_GID As Integer = 4

    Private sAddText As String = " "
    Private sUpdateText As String = " "
    ''' <summary>
    ''' Together with mbGlobal, this is the GID sent with an update when the Save/Update button is
    ''' not in add mode.
    ''' </summary>
    Private msSelGID As String = ""
    Private sArrayPart4() As String
    ''' <summary>
    ''' Cleared while a delete already confirmed by the user is running, so that BeforeRowsDeleted
    ''' skips its own prompt. Each delete path sets it back to True when it finishes.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True
    Private mobglobal As Boolean = False
    Private mbGlobal As Boolean = False
    Private oToolTip As ToolTip

#Region " Constructor "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        AppGeneral2.SetRTL(Me, True)
        InitializeComponent()
        AppGeneral2.SetRTL(Me, True)

        'Set RTL Property for DI5_Toolbar
        Me.DI5_ToolBar1.diprop_RTL = gbRTL
        Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL

        Me.UltraGridAge.Mirrored = gbRTL

        Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub

#End Region

#Region " Form Overrides "

    ''' <summary>
    ''' Runs on every activation. It flushes pending edits, reloads the grid and dropdowns, and
    ''' resets both numeric inputs to -1, the value that cmdSaveUpdate treats as "no number
    ''' entered".
    ''' </summary>
    Private Sub frmDT_SG_Age_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ApplyUserPreferences()
        ' moDS_Age is still Nothing on the first activation, so there is nothing to flush yet.
        If Not IsNothing(moDS_Age) Then
            UpdateFormRecords()
        End If
        GetAge("")
        fillDropDown()
        SetToolBar()
        nump1.Value = -1
        nump3.Value = -1
        nump1.Text = -1
        nump3.Text = -1

    End Sub

#End Region

#Region " Private Sub Routines "
    ''' <summary>
    ''' Fills cmbPart2 with a blank placeholder and four operators. It fills cmbPart4 with a blank
    ''' placeholder and four localized period names. Index 0 of each combo is the blank entry, which
    ''' cmdSaveUpdate converts to "no selection".
    ''' </summary>
    Private Sub fillDropDown()
        Dim oSubValDT As DataTable
        Dim oSubValDR As DataRow
        Dim iCount As Integer
        Dim oLangStreamPart4 As XmlDocument
        With Me.cmbPart2
            .Items.Clear()
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.Add(" ")
            .Items.Add("+")
            .Items.Add("<")
            .Items.Add(">")
            .Items.Add("-")
        End With

        oSubValDT = goDT_DB.ExecuteDataset(goDA_Queries.Get_SubVal_AgePeriod()).Tables(0)
        ' A blank row is appended to the age-period table. DefaultView.Sort only orders the view,
        ' not Rows, so the loop below still meets that blank row last and skips it.
        oSubValDR = oSubValDT.NewRow()
        oSubValDR("ageperiod") = " "
        oSubValDT.Rows.Add(oSubValDR)
        oSubValDT.DefaultView.Sort = "ageperiod asc"
        For iCount = 0 To oSubValDT.Rows.Count - 1
            If oSubValDT.Rows(iCount).Item(0) <> " " Then
                ' The array is sized from the row index, so a skipped row would leave an empty
                ' slot at that position.
                ReDim Preserve sArrayPart4(iCount)
                sArrayPart4(iCount) = oSubValDT.Rows(iCount).Item(0)
            End If
        Next
        With Me.cmbPart4
            .DropDownStyle = ComboBoxStyle.DropDownList
            oLangStreamPart4 = AppGeneral2.GetLanguageFile("")
            .Items.Clear()
            .Items.Add(" ")
            .Items.Add(AppGeneral2.GetLngStringValue(oLangStreamPart4, "AGE_YR"))
            .Items.Add(AppGeneral2.GetLngStringValue(oLangStreamPart4, "AGE_MO"))
            .Items.Add(AppGeneral2.GetLngStringValue(oLangStreamPart4, "AGE_WK"))
            .Items.Add(AppGeneral2.GetLngStringValue(oLangStreamPart4, "AGE_DY"))
            oLangStreamPart4 = Nothing
        End With
        oSubValDT = Nothing
    End Sub

#End Region

#Region " Base Form Events "

    ''' <summary>
    ''' Releases the adapter and dataset created by the last GetAge call. The Nothing checks cover a
    ''' form that closes before any load.
    ''' </summary>
    Private Sub frmDT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(moDA_Age) Then
            moDA_Age.Dispose()
            moDA_Age = Nothing
        End If

        If Not IsNothing(moDS_Age) Then
            moDS_Age.Dispose()
            moDS_Age = Nothing
        End If

    End Sub

#End Region

#Region " Navigation Control Events "

    ''' <summary>
    ''' Edits are written back before switching forms, because the next activation reloads the grid
    ''' through GetAge and would discard them.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        UpdateFormRecords()
        clearInputs(1)

        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "NEXT")))

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only Yes closes the tab. Any other answer keeps the form open.
        If (ShowMsg(MessageStrings.Confirm_to_exit, 2, 3, True, Nothing) = vbYes) Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

        End If

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        UpdateFormRecords()
        clearInputs(1)

        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "PREV")))

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        UpdateFormRecords()
        gfrmMain.SaveDTApp(True)

    End Sub
    ''' <summary>
    ''' The dataset can still be Nothing if the selection changes before the form's first
    ''' activation.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If Not IsNothing(moDS_Age) Then
            UpdateFormRecords()
        End If
        clearInputs(1)

        FindAndDisplayThisAppForm("DT", sFormName)

    End Sub

#End Region

#Region " General Control Events "

    Private Sub UltraGridage_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridAge.AfterRowsDeleted

    End Sub
    ''' <summary>
    ''' Any committed row edit marks the whole application as unsaved.
    ''' </summary>
    Private Sub UltraGridage_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridAge.AfterRowUpdate
        gbDT_AppSaved = False
    End Sub

    ''' <summary>
    ''' Replaces the grid's built-in delete prompt with the application's own. Whole selected rows
    ''' go through DeleteRow, and selected cells go through DeleteRowCell. The grid is then rebound
    ''' from the database instead of the old dataset. When the flag is already False, a delete
    ''' confirmed elsewhere is in progress, so this handler skips the prompt and only marks the
    ''' application unsaved.
    ''' </summary>
    Private Sub UltraGridage_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridAge.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        If mbShowConfMsg = True Then
            If ShowMsg(MessageStrings.Confirm_to_delete, 2, 7, True, Nothing) = vbYes Then
                If UltraGridAge.Selected.Rows.Count > 0 Then
                    ' The flag is cleared before DeleteRow so that if the deletion raises this
                    ' event again, the user is not asked a second time.
                    mbShowConfMsg = False
                    DeleteRow(UltraGridAge, moDS_Age, DATA_SET_TBL_NAME, "SG", True)
                ElseIf UltraGridAge.Selected.Cells.Count > 0 Then
                    DeleteRowCell()
                    Me.UpdateFormRecords()
                End If
                If Not IsNothing(moDS_Age) Then
                    moDS_Age.Dispose()
                End If
                'force the grid to completely fill up with correct value rather than rely on moDs_Age
                If Not IsNothing(UltraGridAge.DataSource) Then
                    ' The DataSource is unbound before GetAge, so the grid binds to the new table
                    ' instead of the disposed dataset.
                    UltraGridAge.DataSource = Nothing
                End If

                GetAge("")
                clearInputs(1)
                mbShowConfMsg = True
            Else
                e.Cancel = True 'THIS STEP PREVENTS IG FROM HANDLING THE EVENT FURTHER.
                Exit Sub
            End If
        End If
        gbDT_AppSaved = False
    End Sub

    ''' <summary>
    ''' Runs for each row as it is bound. SetGridGlobalItem receives the row's global column. The
    ''' name cell is disabled so the name cannot be edited in place and changes go through the input
    ''' panel.
    ''' </summary>
    Private Sub UltraGridage_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridAge.InitializeRow

        SetGridGlobalItem(UltraGridAge, e.Row.Index, COL_GLOBAL, 1)
        With UltraGridAge.Rows(e.Row.Index)
            .Cells(COL_NAME).Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        End With
    End Sub
    ''' <summary>
    ''' Every key press marks the application unsaved, even keys that change nothing. Copy and paste
    ''' are handled here and flagged as handled, so the grid does not process them itself.
    ''' </summary>
    Private Sub UltraGridAge_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridAge.KeyPress
        gbDT_AppSaved = False
        With UltraGridAge
            Select Case AscW(e.KeyChar)
                Case COPY
                    e.Handled = True
                    AppGeneral2.CopyGridCells(UltraGridAge)
                Case PASTE
                    ' The paste is written into the dataset's AGE table, using the name and GID
                    ' column names given here.
                    AppGeneral2.PasteGridCell(UltraGridAge, moDS_Age, DATA_SET_TBL_NAME, "Subgroup_NAME", "Subgroup_GID", 2)
                    e.Handled = True
            End Select
        End With
    End Sub

    Private Sub UltraGridAge_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridAge.AfterCellActivate
        With UltraGridAge
            If IsDBNull(.ActiveRow.Cells.Item(1).Value) Then
                Exit Sub
            End If
        End With
    End Sub

#End Region

#Region " ToolBar Events "

    ''' <summary>
    ''' Dispatches toolbar buttons by position. Positions 2 and 5 to 7 do nothing on this form.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            Case 1      'Add New
                clearInputs(1)
            Case 2      'Save As
            Case 3      'Save
                ' Pending edits are flushed before the application save, and the grid is then
                ' reloaded from the saved data.
                UpdateFormRecords()
                gfrmMain.SaveDTApp(False)
                GetAge("")
            Case 4      'Delete
                ' The toolbar Delete repeats the grid's delete logic. Clearing mbShowConfMsg stops
                ' BeforeRowsDeleted from prompting again when DeleteRow removes the rows.
                If UltraGridAge.Selected.Rows.Count > 0 Then
                    'Delete Record
                    'Ask the user for the deletion...
                    If ShowMsg(MessageStrings.Confirm_to_delete, 2, 7, True, Nothing) = vbYes Then
                        mbShowConfMsg = False
                        DeleteRow(UltraGridAge, moDS_Age, DATA_SET_TBL_NAME, "SG", True)
                    End If
                ElseIf UltraGridAge.Selected.Cells.Count > 0 Then
                    DeleteRowCell()
                    Me.UpdateFormRecords()
                End If

                GetAge("")
                clearInputs(1)
                mbShowConfMsg = True
            Case 5
            Case 6
            Case 7
            Case 8      'Export
                If UltraGridAge.Rows.Count > 0 Then
                    ' Export runs only if the first row has a visible name, so an empty grid or
                    ' one with a blank first row is not exported.
                    If Not UltraGridAge.Rows(0).Cells(COL_NAME).Text = "" Then
                        Me.Cursor = Windows.Forms.Cursors.WaitCursor
                        ExportDataValues(UltraGridAge, ExportData.DI5ExportType.PDF, "Subgroup_Name-Subgroup_Global", True, Nothing, "", -1, "")
                        Me.Cursor = Windows.Forms.Cursors.Default
                    End If
                End If
            Case 9      'Import
                ' Edits are saved before the modal import dialog opens. The dialog is told which
                ' form called it, so the import can come back to this form.
                UpdateFormRecords()
                gfrmDTImport.SetCallingForm = Me.Name
                gfrmDTImport.ShowDialog()
                Me.Refresh()
            Case 10     'Export with options
                If UltraGridAge.Rows.Count = 0 Then Exit Sub
                Dim oExportDialog As New frmExportOptions
                oExportDialog.ShowDialog()
                Me.Refresh()
                ' Cancelling skips the export. The dialog is disposed in both cases.
                If Not oExportDialog.IsCanceled Then
                    Me.Cursor = Windows.Forms.Cursors.WaitCursor
                    ExportDataValues(UltraGridAge, oExportDialog.GetExportOption, "Subgroup_Name-Subgroup_Global", True, Nothing, "", -1, "")
                    Me.Cursor = Windows.Forms.Cursors.Default
                End If
                oExportDialog.Dispose()
            Case 11     'Search
                UpdateFormRecords()
                ' "[" characters and quotes are stripped from the search text before it is passed
                ' to the search query. An empty result reloads the full list, because GetAge
                ' treats a zero-length text as "all".
                GetAge(AppGeneral2.RemoveQuotes(DI5_ToolBar1.diprop_SearchValue.Replace("[", "")))

        End Select

    End Sub

#End Region

#Region "Application - General Functions & Methods "

    ''' <summary>
    ''' Loads language strings for the captions, toolbar and navigation bar. It also stores the grid
    ''' header text and the add/apply tooltip texts that GetAge, clearInputs and SetToolTip use
    ''' later.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)
        Dim oLangStream As XmlDocument
        oLangStream = AppGeneral2.GetLanguageFile("")
        Me.Text = "Template - Manage SubGroup-Age"
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLangStream, "DT_STEP_5")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""
        AppGeneral.SetToolBarText(oLangStream, Me.DI5_ToolBar1)

        'Sets the NavBar Text and Highlights the selected node.
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        AppGeneral.SetNavigationBarText(oLangStream, uc_DI5_NavigationBar1)
        msSGAgeText = AppGeneral2.GetLngStringValue(oLangStream, "Age")

        sAddText = AppGeneral2.GetLngStringValue(oLangStream, "ADD")
        sUpdateText = AppGeneral2.GetLngStringValue(oLangStream, "APPLY")

        SetToolTip(sAddText)
        oLangStream = Nothing

        'clear all memory
        oLangStream = Nothing

        'Setting Linear gradian Brush to bottom labels in panel bottombar
        SetControlGradientEffect(Me.pnlbottombar, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)

    End Sub

    ''' <summary>
    ''' Reuses one ToolTip instance and clears the old text first, so switching between add and
    ''' apply text leaves a single tooltip on the button.
    ''' </summary>
    Private Sub SetToolTip(ByVal sAddUpdateToolTip As String)
        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(cmdSaveUpdate, sAddUpdateToolTip)
    End Sub
#End Region

#Region "Private Sub Routines "

    ''' <summary>
    ''' Rebuilds moDS_Age and moDA_Age on every call, so any changes not yet written through
    ''' UpdateFormRecords are lost. A non-empty search text filters the rows; otherwise all rows of
    ''' the same subgroup type code used by insert and import (3) are loaded. Any error is shown to
    ''' the user instead of thrown, which can leave the grid empty.
    ''' </summary>
    Private Sub GetAge(Optional ByVal sSearchText As String = "")
        Try
            moDS_Age = New DataSet

            If sSearchText.Length > 0 Then

                moDA_Age = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(3, DI5_DAQuery.Queries.IDType.Search, sSearchText, True), goDT_DB.GetConnection)
            Else
                moDA_Age = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupInfo_Ids(3, DI5_DAQuery.Queries.IDType.All, "", True), goDT_DB.GetConnection)
            End If
            moDA_Age.Fill(moDS_Age, DATA_SET_TBL_NAME)

            ' Gives the adapter update and delete commands for the subgroup table, so
            ' UpdateRecords can write grid edits back through it.
            AppGeneral2.SetUpdateAndDeleteCommand(moDA_Age, moDS_Age, goDT_DB.GetConnection, "SUBVAL", goDA_Queries.TablePrefix, goDA_Queries.Language)
            With moDS_Age
                UltraGridAge.DataSource = .Tables(DATA_SET_TBL_NAME)
            End With

            'Hide the NID column.
            With UltraGridAge
                ' Only the name column stays visible.
                .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_Type).Hidden = True
                ' The name column takes 90% of the grid width. For example, a 400-pixel grid gives
                ' a 360-pixel column.
                .DisplayLayout.Bands(0).Columns(COL_NAME).Width = .Width * 90 / 100
                .DisplayLayout.Bands(0).Columns(COL_NAME).MaxLength = MAX_LENGTH_SG
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Caption = "      " & msSGAgeText
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            End With

            ' The first row's name cell is activated so a row is current. The global-item check is
            ' also applied to the loaded rows.
            If UltraGridAge.Rows.Count > 0 Then
                mobglobal = True
                UltraGridAge.Rows(0).Cells(COL_NAME).Activated = True
                CheckGlobalItemSelected(UltraGridAge)
            End If
            Call SetUltraGrid(UltraGridAge, False)
            AfterFillReaddOnlyGrid(UltraGridAge)
        Catch Exc As Exception
            ShowErrorMessage(Exc)
        End Try


    End Sub

#End Region

#Region " Frame3 controls events "

    ''' <summary>
    ''' Builds an age text from the two numbers and two combos, then inserts it (Tag 0) or updates
    ''' the current subgroup. Pending edits are flushed first so the duplicate check runs against
    ''' current data. Example: nump1 = 5, "+" selected, nump3 = -1, and the first period selected
    ''' gives "5+" plus a space and that period's localized text. The final Trim removes the leading
    ''' space when only a period is chosen.
    ''' </summary>
    Private Sub cmdSaveUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveUpdate.Click
        UpdateFormRecords()
        Dim drAge() As DataRow
        Dim sGlobalAge As String = ""
        gbDT_AppSaved = False
        ' An empty numeric box is treated the same as the -1 "no value" setting.
        If nump1.Text = "" Then
            nump1.Text = -1
        End If
        If nump3.Text = "" Then
            nump3.Text = -1
        End If

        If cmbPart2.SelectedIndex = 0 Then
            cmbPart2.SelectedIndex = -1
        End If

        If cmbPart4.SelectedIndex = 0 Then
            cmbPart4.SelectedIndex = -1
        End If
        ' Two numbers need an operator between them. For example, 5 and 10 with no operator would
        ' join into "510", so the save is refused.
        If Not nump1.Text = -1 And Not nump3.Text = -1 And cmbPart2.SelectedIndex = -1 Then
            ShowMsg(MessageStrings.Invalid_Value, 3, 1, True, Nothing)
            Exit Sub
        End If

        sGlobalAge = IIf(Not nump1.Text = -1, nump1.Text.Trim, "") & _
            IIf(Not cmbPart2.SelectedIndex = -1, cmbPart2.SelectedItem, "") & _
            IIf(Not nump3.Text = -1, nump3.Text.Trim, "") & _
            IIf(Not cmbPart4.SelectedIndex = -1, " " & cmbPart4.Text, "")
        ' All four inputs were left empty, so there is no age to save.
        If sGlobalAge = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, 1, 1, True, Nothing)
            Exit Sub
        End If
        sGlobalAge = Trim(sGlobalAge)

        With moDS_Age.Tables(DATA_SET_TBL_NAME)
            If cmdSaveUpdate.Tag = 0 Then

                ' Checks the loaded rows for an exact name match before asking the database. A
                ' match reloads the grid and reports the duplicate without inserting.
                drAge = moDS_Age.Tables(DATA_SET_TBL_NAME).Select("Subgroup_Name='" & sGlobalAge & "'")
                If drAge.Length = 0 Then
                    Try
                        If Not isSubgroupExists(sGlobalAge) Then
                            ' New entries get a fresh GUID and a global flag of False.
                            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroup(DI5_DAQuery.Queries.QueryType.Insert, _
                                                sGlobalAge, AppGeneral2.GetGUID(), False, 3, "", ""))
                        End If
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Else
                    GetAge("")
                    ShowMsg(MessageStrings.Entry_already_exists, 1, 1, True, Nothing)
                    Exit Sub
                End If
            Else
                Try

                    sGlobalAge = Trim(sGlobalAge)
                    ' In update mode, the row whose NID equals msID is excluded, so saving a name
                    ' unchanged is not reported as a duplicate of itself.
                    drAge = .Select("Subgroup_Name='" & sGlobalAge & "' and Subgroup_NID <>'" & msID & "'")
                    If drAge.Length = 0 Then
                        Try
                            If Not isSubgroupExists(sGlobalAge) Then
                                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroup(DI5_DAQuery.Queries.QueryType.Update, _
                                                   sGlobalAge, msSelGID, mbGlobal, 3, "", ""))

                                ' The grid cell is updated directly so it shows the new name
                                ' before the reload below.
                                UltraGridAge.ActiveRow.Cells(COL_NAME).Value = sGlobalAge
                            End If
                        Catch Exc As Exception
                            ShowErrorMessage(Exc)
                        End Try
                    Else
                        GetAge("")
                        ShowMsg(MessageStrings.Entry_already_exists, 1, 1, True, Nothing)
                        Exit Sub

                    End If
                Catch Exc As Exception
                    ShowErrorMessage(Exc)
                    Exit Sub
                End Try
            End If
        End With

        GetAge("")
        clearInputs(1)
    End Sub
    ''' <summary>
    ''' Asks the database whether a subgroup with this exact name exists. Single quotes are doubled
    ''' and the name is wrapped in quotes for the name query. A failed query counts as "exists",
    ''' which blocks the insert or update. In that case, and for a real match, this function shows
    ''' the duplicate message itself.
    ''' </summary>
    Private Function isSubgroupExists(ByVal subgroup As String) As Boolean
        Dim drAge As DataView
        isSubgroupExists = True
        Try
            drAge = goDT_DB.ExtractDataView(goDA_Queries.Get_SubgroupInfo_Ids("'" & subgroup.Replace("'", "''") & "'", DI5_DAQuery.Queries.IDType.Name, "", True))
            If drAge.Count = 0 Then
                isSubgroupExists = False
                Exit Function
            Else
                isSubgroupExists = True
            End If

        Catch ex As Exception
            isSubgroupExists = True
        End Try
        If isSubgroupExists Then
            ShowMsg(MessageStrings.Entry_already_exists, 1, 1, True, Nothing)
        End If
        Return isSubgroupExists
    End Function

    ''' <summary>
    ''' Resets the inputs to the "no value" state. When iChange is 1, it also puts the button back
    ''' into add mode (Tag 0) with the add tooltip.
    ''' </summary>
    Private Sub clearInputs(Optional ByVal iChange As Integer = 0)
        nump1.Text = "-1"
        nump3.Text = "-1"
        cmbPart2.SelectedIndex = -1
        cmbPart4.SelectedIndex = -1
        If iChange = 1 Then 'only do this if adding new subgroup-age - not if changing the selection in grid
            With cmdSaveUpdate

                .Text = "Add"
                .Tag = 0
                SetToolTip(sAddText)
                .Enabled = True
            End With

        End If
    End Sub


#End Region

#Region "Toolbar Buttons State Property for This Form ..."
    ''' <summary>
    ''' Sets which buttons this form allows, then reloads the toolbar buttons so those settings take
    ''' effect.
    ''' </summary>
    Private Sub SetToolBar()

        'Sets toolbar status for this form.
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnEditCopy, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnEditSaveAs, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnUserPermissions, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnPrintPreview, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
#End Region

#Region " Delete Rows From Level Dataset "
    ''' <summary>
    ''' Deletes the rows of all selected cells after its own confirmation. For each row, it first
    ''' removes the row's dependent subgroup values in the database (using the table prefix without
    ''' underscores) and then deletes the grid row. The outer loop repeats until no cell remains
    ''' selected, because deleting rows during the For Each can leave cells still selected. The
    ''' confirmation flag is left False here, and the callers set it back to True.
    ''' </summary>
    Private Sub DeleteRowCell()
        mbShowConfMsg = False
        If ShowMsg(MessageStrings.Confirm_to_delete, 1, 7, True, Nothing) = vbYes Then
            Dim UgrdCell As Infragistics.Win.UltraWinGrid.UltraGridCell
            While UltraGridAge.Selected.Cells.Count > 0
                For Each UgrdCell In UltraGridAge.Selected.Cells
                    Try
                        DeleteSubgroupValsForAge(UgrdCell.Row.Cells("Subgroup_NID").Value.ToString(), goDT_DB, Replace(goDA_Queries.TablePrefix, "_", ""))
                    Catch Exc As Exception
                        ShowErrorMessage(Exc)
                        Exit Sub
                    End Try
                    UgrdCell.Row.Delete()
                Next
            End While
        End If
    End Sub
#End Region

#Region " Update Form Records "

    ''' <summary>
    ''' Writes inserts, edits and deletes in the AGE table back through the adapter from the last
    ''' GetAge call. Callers run it before any reload, navigation, save, search or import.
    ''' </summary>
    Public Sub UpdateFormRecords()
        UpdateRecords(moDA_Age, moDS_Age, DATA_SET_TBL_NAME)
    End Sub

#End Region

#Region " Import Functionality "
    ''' <summary>
    ''' A selection count of -1 means everything in the source was selected, so it is treated like a
    ''' positive count. The grid is reloaded afterwards to show the imported rows.
    ''' </summary>
    Public Sub ApplyImportValues()
        If (gfrmDTImport.GetSelectionsCount > 0) Or (gfrmDTImport.GetSelectionsCount = -1) Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, _
                                gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, _
                                gfrmDTImport.GetDataSetPrefix)
            GetAge("")

            Me.Cursor = Windows.Forms.Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens the chosen Access source database and uses a separate Queries object with the source
    ''' table prefix and the application language, so the queries read the source tables and not the
    ''' current ones. Only the "SG_AGE" selection is handled; any other value imports nothing. Each
    ''' source row is created here with its name, GID, global flag and type. The progress bar runs
    ''' from 0 to the row count and is hidden when the loop ends.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, _
                                    ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, _
                                    ByVal sDGPrefix As String)
        Dim iCount As Integer, iRetval As Integer
        Dim oSrcDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "<DB_PASSWORD>", "", "")
        Dim oDT As DataTable

        moDA_SrcQueries = New DI5_DAQuery.Queries 'Create another Query Object with import tbl prefix....
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode

        'Subgroup (Val) Import
        Select Case sSelectionFor
            Case "SG_AGE"
                Try
                    If iSelectionCount = -1 Then    'All Indicators were selected, so, import ALL...
                        oDT = oSrcDB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(3, DI5_DAQuery.Queries.IDType.All, "", True)).Tables(0)

                    Else            'Individual importing...
                        ' For a partial import, only the subgroups whose NIDs are in the selection
                        ' string are fetched.
                        oDT = oSrcDB.ExecuteDataset(moDA_SrcQueries.Get_SubgroupInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0)

                    End If

                    With oDT.Rows
                        SetProgressbar(0, .Count)
                        For iCount = 0 To .Count - 1
                            iRetval = Import_LookIn.CreateSubgroup(.Item(iCount)("Subgroup_Name").ToString(), _
                                                                    .Item(iCount)("Subgroup_GId").ToString(), _
                                                                    CBool(.Item(iCount)("Subgroup_Global")), _
                                                                    CInt(.Item(iCount)("Subgroup_Type").ToString()), _
                                                                    Nothing, Nothing)
                            goStatusBar.progressBar.Value = iCount
                        Next
                        goStatusBar.progressBar.Visible = False
                    End With
                    oDT.Dispose()

                Catch Exc As Exception
                    ShowErrorMessage(Exc)
                End Try
        End Select

        ' The source connection and the extra query object are released whether or not the import
        ' succeeded.
        oSrcDB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub
#End Region

End Class
