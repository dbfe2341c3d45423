' Edits the list of indicators in a grid bound to a DataSet, which an OleDb adapter fills from the
' application's current database. Each activation reloads preferences, refills the grid through
' GetIndicators and sets up the toolbar. Edits, deletes and key presses clear the shared
' gbDT_AppSaved flag, and UpdateFormRecords writes the DataSet back before navigation, saving,
' importing or searching. When gbPiSP2 is set, three unbound columns (IMAGE, WIDTH, HEIGHT) carry
' a per-row icon that LoadImages reads from an icons table and UpdateImages writes back. Importing
' copies indicators, or IUS rows with their unit and subgroup values, from another database picked
' in the import dialog, and can optionally rebuild their sector classification chains.
Imports DI5_DAQuery.Queries
Imports DI5_ToolBar.clsButton
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports DI5_MessageBox.frmMessage
Imports System.IO
Imports System.ComponentModel


''' <summary>
''' The form keeps one DataSet and one adapter for the grid at a time; both are replaced on every
''' reload and released when the form closes.
''' </summary>
Public Class frmDT_Indicator

    ''' <summary>
    ''' Created anew by each GetIndicators call, which gives it update and delete commands;
    ''' UpdateFormRecords passes it to UpdateRecords to write grid edits back.
    ''' </summary>
    Private moDA_Ind As System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' The DataSet bound to the grid. It is Nothing until the first load, which the form-selection
    ''' handler checks before writing records.
    ''' </summary>
    Private moDS_Ind As System.Data.DataSet
    ''' <summary>
    ''' Query builder for the import source database. It is created for each import with the source
    ''' table prefix and the application language, and cleared when the import ends.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries

    'Variables/Constants for DataSet Table Name, Column Indexes
    Private Const DATA_SET_TBL_NAME As String = "Ind"

    ''' <summary>
    ''' These are compared with AscW(e.KeyChar) in KeyPress. With Ctrl held, a letter arrives as its
    ''' control character, so Ctrl+C is 3, Ctrl+V is 22 (&amp;H16) and Ctrl+F is 6.
    ''' </summary>
    Const COPY As Integer = &H3 ' Ctrl+C
    Const PASTE As Integer = &H16 ' Ctrl+V
    ''' <summary>
    ''' Filled from the language file in ApplyUserPreferences and used as the caption of the name
    ''' column when the grid is built.
    ''' </summary>
    Private mIndicatorText As String = ""
    Private mInfoText As String = ""
    Private yDelta As String
    Private mInfo_Indicator_Name As String
    Private _gbError As Boolean
    Private bFlag As Boolean = False
    Private Const TOTAL_COLS As Integer = 5
    ''' <summary>
    ''' Band column positions of the bound data: the NId and GId columns are hidden, the name is the
    ''' only visible bound column, and the GId column receives a new GUID for each inserted row.
    ''' </summary>
    Private Const COL_NID As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_GID As Integer = 2
    ''' <summary>
    ''' ToolDelete sets this to False after its own prompt, so BeforeRowsDeleted does not ask a
    ''' second time. The toolbar Delete case sets it back to True afterwards, so deletes started
    ''' from the keyboard still ask.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True
    ''' <summary>
    ''' NId text of the row last activated; the Help button passes it to the information sheet, and
    ''' an empty value becomes "0" there.
    ''' </summary>
    Private msGridSelectedNID As String = ""
    ''' <summary>
    ''' Index of the row whose IMAGE cell was double-clicked; FileOk writes the chosen picture into
    ''' this row.
    ''' </summary>
    Private miRownum As Integer = -1
    ''' <summary>
    ''' Holds the cell image while UpdateImages saves it into a byte stream.
    ''' </summary>
    Private imgTmp As Image
    Private Const COL_GLOBAL As Integer = 3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'set RTL
        Call SetRTL(Me, True)

        ' Each custom control takes the same gbRTL value, so its layout mirrors along with the
        ' form that SetRTL has just set.
        DI5_ToolBar1.diprop_RTL = gbRTL
        UltraGridInd.Mirrored = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub

    ''' <summary>
    ''' Runs on every activation, so the grid is rebuilt from the database whenever the form comes
    ''' to the front. Grid changes reach the database only through UpdateFormRecords.
    ''' </summary>
    Private Sub frmDT_Indicator_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Preferences must load first because GetIndicators uses mIndicatorText for the name
        ' column header.
        Call ApplyUserPreferences()
        Refresh()

        'Get the values to the panel
        Call GetIndicators()

        Refresh()

        Call SetToolBar()

        DE_Module.SetControlGradientEffect(pnlbottombar, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the grid's changes first, then asks GetNavigationForm for the form that follows this
    ''' one's name in garrDTForms and shows it.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        'update the data before moving to Next form 
        UpdateFormRecords()

        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The tab is removed only on Yes. Nothing is written to the database on this path.
        If (ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Information, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes) Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Records and icons are written before SaveDTApp is called with True, so the save includes
        ' the latest grid edits.
        UpdateFormRecords()
        gfrmMain.SaveDTApp(True)
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' The selection can change before this form has ever loaded its DataSet; in that case
        ' nothing is written.
        If Not moDS_Ind Is Nothing Then UpdateFormRecords()
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub

    Private Sub UltraGridInd_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridInd.AfterRowInsert
        ' The new row gets a fresh GUID in its GId column. Its IMAGE cell is set to the "..."
        ' placeholder, which DoubleClickCell requires before it will open the picture dialog.
        Call GenerateNewGUID(UltraGridInd, e.Row.Index, COL_GID)
        If UltraGridInd.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then
            e.Row.Cells("IMAGE").Appearance.Image = Nothing
            e.Row.Cells("IMAGE").Value = "..."
        End If
    End Sub

    Private Sub UltraGridInd_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridInd.AfterRowUpdate
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridInd_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles UltraGridInd.BeforeRowUpdate
        ' Column 1 is the name column. The saved flag is cleared only when CheckGridduplicacy
        ' returns True.
        If CheckGridduplicacy(moDS_Ind, e, 1, UltraGridInd) = True Then
            gbDT_AppSaved = False
        End If
    End Sub

    Private Sub UltraGridInd_AfterRowsDeleted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraGridInd.AfterRowsDeleted
        gbDT_AppSaved = False
    End Sub

    Private Sub UltraGridInd_BeforeRowsDeleted(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridInd.BeforeRowsDeleted
        ' The grid's own prompt is always turned off; this handler and BeforeDelete ask instead.
        e.DisplayPromptMsg = False
        If mbShowConfMsg = True Then
            ' The first branch needs a selection, a non-empty first name and more than one row.
            ' Otherwise any grid with a named first row still asks. Example: one row named "X"
            ' fails the first test on the row count but passes the second, so the prompt is shown.
            ' A single blank row passes neither, so the delete goes ahead without a prompt.
            If UltraGridInd.Selected.Rows.Count > 0 AndAlso Not UltraGridInd.Rows(0).Cells(COL_NAME).Text = "" AndAlso UltraGridInd.Rows.Count <> 1 Then
                If BeforeDelete() = False Then
                    e.Cancel = True
                    Return
                End If
            ElseIf UltraGridInd.Rows.Count > 0 AndAlso Not UltraGridInd.Rows(0).Cells(COL_NAME).Text = "" Then
                If BeforeDelete() = False Then
                    e.Cancel = True
                    Return
                End If
            End If
        End If
        ' Reached by every deletion that was not cancelled, including the unprompted ones.
        gbDT_AppSaved = False
    End Sub

    ''' <summary>
    ''' Returns False on No or Cancel, which makes the caller cancel the grid deletion. On Yes it
    ''' removes icons and rows itself.
    ''' </summary>
    Private Function BeforeDelete() As Boolean
        Dim opt As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_delete, Msg_IconType.Information, Msg_ButtonType.YesNoCancel, True, Nothing)
        If opt = Msg_Buttons.No Or opt = Msg_Buttons.Cancel Then Return False
        ' DeleteImage reads NIds from the selected rows, so it must run before DeleteRow removes
        ' those rows.
        If gbPiSP2 = True Then
            Call DeleteImage()
        End If
        DeleteRow(UltraGridInd, moDS_Ind, DATA_SET_TBL_NAME, "IND", False)
        Return True
    End Function

    Private Sub UltraGridInd_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGridInd.InitializeRow
        ' Runs for each row as it is loaded or added, marking global items from the column at
        ' COL_GLOBAL.
        SetGridGlobalItem(UltraGridInd, e.Row.Index, COL_GLOBAL, 1)
    End Sub

    Private Sub UltraGridInd_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridInd.AfterCellActivate

    End Sub

    Private Sub UltraGridInd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGridInd.KeyPress
        ' Any key press at all clears the saved flag, before the key is even looked at.
        gbDT_AppSaved = False
        With UltraGridInd
            Select Case AscW(e.KeyChar)
                Case COPY
                    ' Marking the key handled keeps the grid from beeping at the control
                    ' character.
                    e.Handled = True 'Stops the beeps
                    CopyGridCells(UltraGridInd)
                Case PASTE
                    ' The paste receives the table and the name and GId column names, so pasted
                    ' rows can be written into the DataSet.
                    PasteGridCell(UltraGridInd, moDS_Ind, DATA_SET_TBL_NAME, "Indicator_NAME", "Indicator_GID", 0)
                    'stop beeping noise when ctrl +v is pressed
                    e.Handled = True
                ' Ctrl+F opens the main form's Find/Replace through its context-menu item; the key
                ' is not marked handled.
                Case 6 ' CTRL+F
                    gfrmMain.mnuCTX_FindReplace.PerformClick()
            End Select

        End With
    End Sub

    Private Sub UltraGridInd_BeforeRowActivate(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridInd.BeforeRowActivate
        ' Records the NId before the row becomes active; the Help case reads it.
        msGridSelectedNID = e.Row.Cells(COL_NID).Text
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        ' iButtonLocation is the toolbar position. Every button press clears the saved flag,
        ' including Help and the exports.
        gbDT_AppSaved = False
        Select Case iButtonLocation
            Case 1 'ADD
                'remove the earlier selection from grid
                With UltraGridInd
                    'if a row is selected then deselect that row 
                    If .Selected.Rows.Count > 0 Then .Selected.Rows(0).Activated = False
                    ' Clears any existing selection, activates the first row's NId cell, then
                    ' moves to the first cell and one row above it.
                    If .Selected.Rows.Count > 0 Then .Selected.Rows(0).Selected = False
                    If .Rows.Count > 0 Then .Rows(0).Cells(COL_NID).Activated = True
                    .PerformAction(UltraWinGrid.UltraGridAction.FirstCellInRow)
                    .PerformAction(UltraWinGrid.UltraGridAction.AboveCell)
                End With

            Case 2 'COPY
                Dim iSelectedIndex As Integer

                'added to get selected rows from grid to copy
                With UltraGridInd
                    'if a row is selected then deselect that row 
                    If .Selected.Rows.Count > 0 Then

                        ' Keeps the index of the selected row and deactivates it. That row's NId
                        ' cell is then activated and the active cell moves up one row and to the
                        ' first cell; with row 4 selected, row 4 is activated and focus moves
                        ' toward row 3.
                        iSelectedIndex = .Selected.Rows(0).Index
                        .Selected.Rows(0).Activated = False
                        If .Selected.Rows.Count > 0 Then
                            .Selected.Rows(0).Selected = False
                        Else
                            iSelectedIndex = -1
                        End If

                    Else
                        iSelectedIndex = -1
                    End If
                    If iSelectedIndex <> -1 And .Rows.Count > 0 Then
                        .Rows(iSelectedIndex).Cells(COL_NID).Activated = True
                    End If
                    .PerformAction(UltraWinGrid.UltraGridAction.AboveCell)
                    .PerformAction(UltraWinGrid.UltraGridAction.FirstCellInRow)
                End With

            Case 3 'save
                ' Writes, saves the application, then reloads so the grid shows what was stored.
                UpdateFormRecords()
                gfrmMain.SaveDTApp(False)
                GetIndicators()

            Case 4 'DELETE
                ' Runs only when a row is selected and the table has data, and the first row is
                ' named or there is more than one row. ToolDelete asks and turns off the grid
                ' prompt for the delete that follows.
                If UltraGridInd.Selected.Rows.Count > 0 Then
                    If moDS_Ind.Tables(0).Rows.Count > 0 Then
                        If Not UltraGridInd.Rows(0).Cells(COL_NAME).Text = "" OrElse UltraGridInd.Rows.Count <> 1 Then
                            ToolDelete()
                        End If
                    End If
                End If
                ' Restored after every Delete button press, so keyboard deletes prompt again.
                mbShowConfMsg = True
            Case 5 'HELP
                'show the help file
                Dim frmInfo As frmDT_Information
                If UltraGridInd.Rows.Count > 0 Then
                    frmInfo = New frmDT_Information
                    ' An empty NId becomes "0" through implicit conversion, so the CInt below gets
                    ' a number.
                    If msGridSelectedNID.Length = 0 Then
                        msGridSelectedNID = 0
                    End If
                    If UltraGridInd.Selected.Rows.Count > 0 Then
                        frmInfo.DisplayText = UltraGridInd.Selected.Rows(0).Cells(COL_NAME).Value.ToString()
                    End If
                    ' The sheet opens only when a selected row supplied a non-empty name.
                    If frmInfo.DisplayText.Length = 0 Then
                        frmInfo = Nothing
                        Exit Sub
                    End If
                    ' The information sheet type is Indicator and the id is the last activated
                    ' row's NId.
                    frmInfo.SetParams(Queries.InformationSheets.Indicator, CInt(msGridSelectedNID))

                    If frmInfo Is Nothing Then Exit Sub

                    frmInfo.ShowDialog()
                    frmInfo = Nothing
                End If
            Case 6 ' Translation
            Case 7 'Sort
            Case 8 'Export PDF
                ' Exports only when the first row has a name. The column spec string names the
                ' name and global columns to export.
                If UltraGridInd.Rows.Count > 0 AndAlso UltraGridInd.Rows(0).Cells(COL_NAME).Text <> "" Then
                    Me.Cursor = Cursors.WaitCursor

                    ExportData.ExportDataValues(UltraGridInd, ExportData.DI5ExportType.PDF, "Indicator_Name-Indicator_Global")
                    Me.Cursor = Cursors.Default
                End If
            Case 9 'Import


                ' Records are written before the import dialog opens, so the dialog works against
                ' the current data. SetCallingForm tells it which form started it.
                Call UpdateFormRecords()
                Try
                    gfrmDTImport.SetCallingForm = Me.Name
                    gfrmDTImport.ShowDialog(Me)
                    Me.Refresh()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try


            Case 10
                If UltraGridInd.Rows.Count = 0 Then Exit Sub

                ' Only the SDMX and XLS options are enabled in the export dialog. The export runs
                ' only if the dialog was not cancelled, and the dialog is disposed either way.
                Dim oObj As New frmExportOptions
                oObj.EnableDisableOption(ExportData.DI5ExportType.SDMX) = True
                oObj.EnableDisableOption(ExportData.DI5ExportType.XLS) = True

                oObj.ShowDialog()
                Me.Refresh()
                If oObj.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor
                    ExportData.ExportDataValues(UltraGridInd, oObj.GetExportOption, "Indicator_Name-Indicator_Global")
                    Me.Cursor = Cursors.Default
                End If
                oObj.Dispose()
            Case 11 ' Search
                'update the data before doing search
                Call UpdateFormRecords()
                'Now get fresh data
                Call GetIndicators(RemoveQuotes(DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))
        End Select

    End Sub

    ''' <summary>
    ''' Asks once and, on Yes, turns off the grid's prompt via mbShowConfMsg, removes icons while
    ''' the rows are still selected, then deletes through DeleteRow.
    ''' </summary>
    Private Sub ToolDelete()
        If ShowMsg(MessageStrings.Confirm_to_delete, Msg_IconType.Information, Msg_ButtonType.YesNoCancel, True, Nothing) = Msg_Buttons.Yes Then
            mbShowConfMsg = False
            If gbPiSP2 = True Then
                Call DeleteImage()
            End If
            DeleteRow(UltraGridInd, moDS_Ind, DATA_SET_TBL_NAME, "IND", True)
        End If
    End Sub

    ''' <summary>
    ''' Public, so other forms can reapply font and language. The two cached strings must be set
    ''' before GetIndicators builds the header.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Call ApplyFont(Me)

        Dim oLanguageDoc As System.Xml.XmlDocument = GetLanguageFile("")

        '# Set Caption
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLanguageDoc, "DT_STEP_1")

        'set toolbar text
        Call SetToolBarText(oLanguageDoc, DI5_ToolBar1)

        ' Populate Navigation Bar
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        Call SetNavigationBarText(oLanguageDoc, uc_DI5_NavigationBar1)
        ' Cached here for use as grid caption text.
        mIndicatorText = GetLngStringValue(oLanguageDoc, "INDICATOR")
        mInfoText = GetLngStringValue(oLanguageDoc, "INFORMATION")
        oLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the DataSet and grid from the database. A non-empty sSearchText selects the search
    ''' query, and an empty one selects the full list by NId.
    ''' </summary>
    Private Sub GetIndicators(Optional ByVal sSearchText As String = "")
        Try
            Me.SuspendLayout()

            moDS_Ind = New System.Data.DataSet
            If sSearchText.Length > 0 Then
                moDA_Ind = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.Get_IndicatorInfo_Ids(sSearchText, IDType.Search, "", False), goDT_DB.GetConnection)
            Else
                moDA_Ind = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.Get_IndicatorInfo_Ids("", IDType.NId, "", False), goDT_DB.GetConnection)
            End If

            ' The table is always named by DATA_SET_TBL_NAME, which UpdateRecords and UpdateImages
            ' rely on.
            moDA_Ind.Fill(moDS_Ind, DATA_SET_TBL_NAME)

            ' Gives the adapter update and delete commands for the current table prefix and
            ' language, so later UpdateRecords calls can write edits back.
            Call SetUpdateAndDeleteCommand(moDA_Ind, moDS_Ind, goDT_DB.GetConnection, DATA_SET_TBL_NAME, goDA_Queries.TablePrefix, goDA_Queries.Language)
            moDA_Ind.Update(moDS_Ind, DATA_SET_TBL_NAME)
            ' With ContinueUpdateOnError, a later Update records a failing row's error on that row
            ' and goes on with the rest instead of throwing.
            moDA_Ind.ContinueUpdateOnError = True


            SetUltraGrid(UltraGridInd, False)
            gfrmMain.setSpellContextMnu(UltraGridInd)

            'if pisp 2 then add icon column
            If gbPiSP2 = True Then
                Try
                    ' Errors while removing the columns are ignored, since they are re-added below
                    ' anyway.
                    If UltraGridInd.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then
                        UltraGridInd.DisplayLayout.Bands(0).Columns.Remove("IMAGE")
                        UltraGridInd.DisplayLayout.Bands(0).Columns.Remove("WIDTH")
                        UltraGridInd.DisplayLayout.Bands(0).Columns.Remove("HEIGHT")
                    End If
                Catch ex As Exception
                End Try
            End If


            UltraGridInd.DataSource = moDS_Ind.Tables(DATA_SET_TBL_NAME)
            ' ApplyUltraGridLayout returns the grid, which is assigned back to the field.
            UltraGridInd = ApplyUltraGridLayout(UltraGridInd)
            If gbPiSP2 = True Then
                If Not UltraGridInd.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then
                    UltraGridInd.DisplayLayout.Bands(0).Columns.Add("IMAGE")
                    UltraGridInd.DisplayLayout.Bands(0).Columns.Add("WIDTH")
                    UltraGridInd.DisplayLayout.Bands(0).Columns.Add("HEIGHT")
                End If
            End If

            UltraGridInd.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
            With UltraGridInd
                'Formating
                .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_GLOBAL).Hidden = True
                ' The width comes from the grid's current width; a 600-pixel grid gives a
                ' 540-pixel name column and an 18-pixel IMAGE column.
                .DisplayLayout.Bands(0).Columns(COL_NAME).Width = .Width * 90 / 100
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Caption = "      " & mIndicatorText 'translate
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = DefaultableBoolean.True
                ' MaxLength limits how many characters a name cell accepts while editing.
                .DisplayLayout.Bands(0).Columns(COL_NAME).MaxLength = MAX_LENGTH_IND

                If gbPiSP2 = True Then 'gbPISP2
                    ' The IMAGE column is skipped by Tab and cannot be edited as text; pictures
                    ' are set only through the double-click dialog.
                    .DisplayLayout.Bands(0).Columns("IMAGE").TabStop = False
                    .DisplayLayout.Bands(0).Columns("IMAGE").Width = .Width * 3 / 100
                    .DisplayLayout.Bands(0).Columns("IMAGE").CellActivation = Activation.NoEdit
                    .DisplayLayout.Bands(0).Columns("IMAGE").Header.Caption = ""
                    ' This appearance belongs to the layout's Override, so it applies to every
                    ' cell button in the grid.
                    .DisplayLayout.Override.CellButtonAppearance.Image = gfrmMain.imgList16X16.Images(13)
                    .DisplayLayout.Bands(0).Columns("IMAGE").CellAppearance.FontData.Bold = DefaultableBoolean.True
                    .DisplayLayout.Bands(0).Columns("WIDTH").Hidden = True
                    .DisplayLayout.Bands(0).Columns("HEIGHT").Hidden = True
                End If

            End With

            ' Icons load only after the IMAGE column exists and rows are bound.
            If gbPiSP2 = True Then
                Call LoadImages()
            End If
            If UltraGridInd.Rows.Count > 0 Then
                ' Activating the first row's name cell gives the grid a current row before
                ' CheckGlobalItemSelected runs.
                UltraGridInd.Rows(0).Cells(COL_NAME).Activated = True
                Call CheckGlobalItemSelected(UltraGridInd)
            End If
        Catch ex As System.Exception
            ShowErrorMessage(ex)
        Finally
            ' ResumeLayout sits in Finally, so layout resumes even when loading fails.
            Me.ResumeLayout()
        End Try

    End Sub

    Private Sub SetToolBar()
        With DI5_ToolBar1
            ' Delete and translation start disabled. The settings take effect only when
            ' diMet_LoadToolBarButtons runs last.
            .diMet_ButtonsEnable(ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(ButtonTypes.GA_BUTTON_COPY, True)
            .diMet_ButtonsEnable(ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(ButtonTypes.translation, False)

            .diMet_ButtonsEnable(ButtonTypes.Button_Help, True)
            .diMet_ButtonsShow(ButtonTypes.Freeze, True)

            .diMet_LoadToolBarButtons()
        End With
    End Sub


    ''' <summary>
    ''' Public, so callers outside this form can flush the grid as well. Records are written before
    ''' icons, and icons are written only when gbPiSP2 is set.
    ''' </summary>
    Public Sub UpdateFormRecords()
        UpdateRecords(moDA_Ind, moDS_Ind, DATA_SET_TBL_NAME)
        If gbPiSP2 Then
            Call UpdateImages()
        End If
    End Sub

    Public Sub ApplyImportValues()
        ' A count of -1 means "everything", which InsertImportValues handles by querying with an
        ' empty selection. A count of 0 does nothing.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix, gfrmDTImport.mbSectors)
            Call GetIndicators()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens the source as an Access database and builds a query builder with the source prefix and
    ''' the app language. It then copies either indicators ("IND") or IUS rows ("IUS"); any other
    ''' sSelectionFor only opens and closes the source.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String, ByVal bGetSectors As Boolean)
        Dim dtInd_Src As System.Data.DataTable


        Dim dv_src_IcIus_sc As DataView
        Dim dw_xslt_info As DataView
        Dim lCread_NIDIC, lCreated_NIDIUS, lICIUSNId, lCreatedNid_Sgv As Integer

        Dim strSQL As String
        Dim lCreatedNid_Ind, lCreatedNid_Unt As Integer
        Dim oDT_SrcDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "<db-password>", "", "")
        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode
        Select Case sSelectionFor
            Case "IND"
                Try
                    ' A count of -1 fetches every source indicator; otherwise sSelectionNIDs
                    ' limits the query.
                    If iSelectionCount = -1 Then
                        dtInd_Src = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IndicatorInfo_Ids("", IDType.NId, "", True)).Tables(0)
                    Else
                        dtInd_Src = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IndicatorInfo_Ids(sSelectionNIDs, IDType.NId, "", True)).Tables(0)
                    End If
                    With dtInd_Src.Rows


                        ' The bar runs from 0 to the row count. With 3 rows it shows 0, 1 and 2
                        ' and is then hidden.
                        SetProgressbar(0, .Count)

                        For i As Integer = 0 To .Count - 1
                            ' In this branch this holds the source indicator NId, used for its
                            ' sector lookup and its XSLT rows.
                            lICIUSNId = .Item(i)("Indicator_NId")
                            ' CreateIndicator returns the indicator's NId in the current database.
                            ' A null Info becomes a single space.
                            lCread_NIDIC = CreateIndicator(.Item(i)("Indicator_Name").ToString, .Item(i)("Indicator_GId").ToString, IIf(IsDBNull(.Item(i)("Indicator_Info")), " ", .Item(i)("Indicator_Info").ToString), .Item(i)("Indicator_Global"), Nothing, Nothing, lICIUSNId, oDT_SrcDB, moDA_SrcQueries)
                            If bGetSectors Then
                                Try

                                    ' Only the first sector row from the source is copied. Passing
                                    ' -1 as the last argument means no IUS link is written.
                                    dv_src_IcIus_sc = oDT_SrcDB.ExtractDataView(moDA_SrcQueries.GetIC_IUS(lICIUSNId, "SC", False))

                                    If dv_src_IcIus_sc.Count > 0 Then
                                        CreateClassificationChainFromExtDB(dv_src_IcIus_sc.Item(0)("IC_NID"), dv_src_IcIus_sc.Item(0)("IC_Parent_NId"), dv_src_IcIus_sc.Item(0)("IC_GId").ToString(), dv_src_IcIus_sc.Item(0)("IC_Name").ToString(), dv_src_IcIus_sc.Item(0)("IC_Type").ToString(), IIf(IsDBNull(dv_src_IcIus_sc.Item(0)("IC_Info")), " ", dv_src_IcIus_sc.Item(0)("IC_Info").ToString), dv_src_IcIus_sc.Item(0)("IC_Global"), moDA_SrcQueries, oDT_SrcDB, -1)
                                    End If
                                Catch ex As Exception
                                    ShowErrorMessage(ex)
                                Finally
                                    If Not IsNothing(dv_src_IcIus_sc) Then
                                        dv_src_IcIus_sc.Dispose()
                                    End If
                                End Try
                            End If
                            Dim strPrefix_SRC As String = moDA_SrcQueries.TablePrefix
                            ' Looks up transform rows of element type "I" for the source indicator
                            ' NId, using the source table prefix.
                            Dim strsql_xslt As String = "SELECT  El.Element_NId, xl." & "XSLT_Text, xl." & "XSLT_File FROM " + strPrefix_SRC + "Element_XSLT AS El INNER JOIN " & (strPrefix_SRC) & "XSLT AS xl ON El.XSLT_NId = xl.XSLT_NId" & " WHERE (El.Element_Type='" & "I" & "') and EL.Element_NId in (" & CStr(lICIUSNId) & ")"
                            Try
                                dw_xslt_info = oDT_SrcDB.ExtractDataView(strsql_xslt)
                            Catch ex As Exception
                                ShowErrorMessage(ex)
                                ' A failed lookup is reported and treated as "no transform", so
                                ' the indicator itself is still kept.
                                dw_xslt_info = Nothing
                            End Try
                            If Not IsNothing(dw_xslt_info) AndAlso dw_xslt_info.Count > 0 Then
                                ' Only the first transform row is copied, attached to the
                                ' indicator's NId in the current database.
                                CreateIndicatorTransformInfo(dw_xslt_info(0)("XSLT_Text").ToString(), dw_xslt_info(0)("XSLT_File").ToString(), lCread_NIDIC, "I") 'Insert Element_Xslt, Xslt table info
                            End If

                            goStatusBar.progressBar.Value = i

                            ' GarbageCollector runs once per imported row.
                            Call GarbageCollector()
                        Next
                        goStatusBar.progressBar.Visible = False


                    End With

                    ' The whole IND loop sits in one Try, so an exception in any row ends the IND
                    ' import at that point. The IUS branch below catches errors per row instead.
                    dtInd_Src.Dispose()


                Catch ex As Exception
                    ShowErrorMessage(ex)

                End Try

            Case "IUS"
                ' A count of -1 fetches every source IUS row; otherwise sSelectionNIDs limits the
                ' query.
                If iSelectionCount = -1 Then
                    dtInd_Src = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IUSInfo_Ids("", LightHeavy.Heavy, "", "")).Tables(0)
                Else
                    dtInd_Src = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IUSInfo_Ids(sSelectionNIDs, LightHeavy.Heavy, "", "")).Tables(0)
                End If

                With dtInd_Src.Rows
                    SetProgressbar(0, .Count)
                    Dim lCreate_UnitNId As Integer
                    For i As Integer = 0 To .Count - 1
                        ' Each row has its own Try, so a failing row shows an error and the loop
                        ' goes on to the next.
                        Try

                            lCreatedNid_Ind = .Item(i)("Indicator_Nid")
                            lCreatedNid_Unt = .Item(i)("unit_nid")
                            lCreatedNid_Sgv = .Item(i)("Subgroup_Val_Nid")



                            lICIUSNId = .Item(i)("IUSNId")

                            ' The indicator, unit and subgroup value are created or found in the
                            ' current database first. Their new NIds are then combined by
                            ' CreateSubgroupValues, whose result lCreated_NIDIUS keys the sector
                            ' link.
                            lCread_NIDIC = CreateIndicator(.Item(i)("Indicator_Name").ToString, .Item(i)("Indicator_GId").ToString, IIf(IsDBNull(.Item(i)("Indicator_Info")), " ", .Item(i)("Indicator_Info").ToString), .Item(i)("Indicator_Global"), Nothing, Nothing, lCreatedNid_Ind, oDT_SrcDB, moDA_SrcQueries)
                            lCreate_UnitNId = CreateUnit(.Item(i)("Unit_Name").ToString, .Item(i)("Unit_GId").ToString, .Item(i)("Unit_Global"), Nothing, Nothing, lCreatedNid_Unt, oDT_SrcDB, moDA_SrcQueries)
                            ' Null subgroup dimension ids from the source become -1 before they
                            ' are passed on.
                            lCreatedNid_Sgv = CreateSubgroupVals(.Item(i)("Subgroup_Val").ToString, .Item(i)("Subgroup_Val_GId").ToString, .Item(i)("Subgroup_Val_Global"), IIf(IsDBNull(.Item(i)("Subgroup_Val_Age")), -1, .Item(i)("Subgroup_Val_Age")), IIf(IsDBNull(.Item(i)("Subgroup_Val_Sex")), -1, .Item(i)("Subgroup_Val_Sex")), IIf(IsDBNull(.Item(i)("Subgroup_Val_Location")), -1, .Item(i)("Subgroup_Val_Location")), IIf(IsDBNull(.Item(i)("Subgroup_Val_Others")), -1, .Item(i)("Subgroup_Val_Others")), oDT_SrcDB, moDA_SrcQueries, lCreatedNid_Sgv, oDT_SrcDB, moDA_SrcQueries)
                            lCreated_NIDIUS = CreateSubgroupValues(lCread_NIDIC, lCreate_UnitNId, lCreatedNid_Sgv, Nothing, Nothing)

                            If bGetSectors Then 'imports the Sectors
                                Try
                                    ' Unlike the IND branch, the sector chain here is linked to
                                    ' the newly created lCreated_NIDIUS.
                                    dv_src_IcIus_sc = oDT_SrcDB.ExtractDataView(moDA_SrcQueries.GetIC_IUS(lICIUSNId, "SC", True))
                                    If dv_src_IcIus_sc.Count > 0 Then
                                        'step 1: Create parent IC if does not exists
                                        'step 2: Create IC (normal then)
                                        'Step 3: Insert ICs Ius to current database
                                        CreateClassificationChainFromExtDB(dv_src_IcIus_sc.Item(0)("IC_NID"), dv_src_IcIus_sc.Item(0)("IC_Parent_NId"), dv_src_IcIus_sc.Item(0)("IC_GId").ToString(), dv_src_IcIus_sc.Item(0)("IC_Name").ToString(), dv_src_IcIus_sc.Item(0)("IC_Type").ToString(), IIf(IsDBNull(dv_src_IcIus_sc.Item(0)("IC_Info")), " ", dv_src_IcIus_sc.Item(0)("IC_Info").ToString), dv_src_IcIus_sc.Item(0)("IC_Global"), moDA_SrcQueries, oDT_SrcDB, lCreated_NIDIUS)
                                    End If

                                Catch ex As Exception
                                    ShowErrorMessage(ex)
                                Finally
                                    If Not IsNothing(dv_src_IcIus_sc) Then
                                        dv_src_IcIus_sc.Dispose()
                                    End If
                                End Try
                            End If

                            ' Indicator tables are named prefix + "Indicator" + language, so both
                            ' databases' prefixes and languages are needed.
                            Dim strPrefix_SRC As String = moDA_SrcQueries.TablePrefix
                            Dim strLng_SRC As String = moDA_SrcQueries.Language

                            Dim strPrefix_DEST As String = goDA_Queries.TablePrefix
                            Dim strLng_DEST As String = goDA_Queries.Language


                            '##################xslt###########################

                            strSQL = "select Indicator_Info from " + strPrefix_SRC + "Indicator" + strLng_SRC
                            strSQL += " where Indicator_Nid in (" & CStr(lCreatedNid_Ind) & ")"

                            ' Info is read again from the source. When it is empty, neither the
                            ' Info update nor the transform copy below happens for this row.
                            Dim strIndInfo As String = oDT_SrcDB.ExecuteScalar(strSQL).ToString

                            If strIndInfo.Length > 0 Then

                                strSQL = "update " & strPrefix_DEST & "Indicator" & strLng_DEST
                                strSQL += " set Indicator_Info=? where Indicator_Nid in("

                                strSQL += CStr(lCread_NIDIC)
                                strSQL += ")"

                                ' OleDb binds "?" placeholders by position, so the one parameter
                                ' fills the single "?" whatever its name. The long text goes in as
                                ' LongVarWChar.
                                Using oCmd_UpdateInfo As New System.Data.OleDb.OleDbCommand(strSQL, goDT_DB.GetConnection)
                                    oCmd_UpdateInfo.Parameters.Add("@Indicator_Info", System.Data.OleDb.OleDbType.LongVarWChar).Value = strIndInfo
                                    oCmd_UpdateInfo.ExecuteNonQuery()
                                End Using

                                ' The same transform lookup as in the IND branch, keyed by the
                                ' source indicator NId.
                                strSQL = "SELECT  El.Element_NId, xl." & "XSLT_Text, xl." & "XSLT_File FROM " + strPrefix_SRC + "Element_XSLT AS El INNER JOIN " & (strPrefix_SRC) & "XSLT AS xl ON El.XSLT_NId = xl.XSLT_NId" & " WHERE (El.Element_Type='" & "I" & "') and EL.Element_NId in (" & CStr(lCreatedNid_Ind) & ")"
                                Dim TransDataView As DataView = oDT_SrcDB.ExtractDataView(strSQL)
                                If (TransDataView.Count > 0) Then
                                    CreateIndicatorTransformInfo(TransDataView(0)("XSLT_Text").ToString(), TransDataView(0)("XSLT_File").ToString(), lCread_NIDIC, "I")
                                End If

                            End If

                            goStatusBar.progressBar.Value = i
                            Call GarbageCollector()
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try
                    Next
                    goStatusBar.progressBar.Visible = False
                End With

                dtInd_Src.Dispose()


        End Select


        ' Runs after either branch ends, releasing the source database and its query builder.
        oDT_SrcDB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds an IC and all of its ancestors in the current database, parents first, and returns
    ''' the new NId of the IC passed in. Example: source chain A (parent -1) under B under C; the
    ''' call for C recurses to B and then A. A is created under -1, B under A's new NId, C under
    ''' B's, and C's NId is returned.
    ''' </summary>
    Public Function CreateClassificationChainFromExtDB(ByVal iSrcICNId As Integer, ByVal iSrcParentNId As Integer, ByVal sSrcICGid As String, ByVal sSrcICName As String, ByVal sSrcICType As String, ByVal sSrcICInfo As String, ByVal bGlobal As Boolean, ByVal oDA_SrcQueries As DI5_DAQuery.Queries, ByVal oDT_SrcDB As DI5_DB.DataBase, ByVal iIUSNId As Integer) As Integer

        Dim lCreatedNid_ParentIC As Integer
        Dim lCreatedNid_IC As Integer
        ' A parent NId of -1 marks a root, which ends the recursion.
        If iSrcParentNId = -1 Then
            'There is no parent of this IC so create it normally

            lCreatedNid_IC = CreateClassification(-99, iSrcParentNId, sSrcICGid, sSrcICName, sSrcICInfo, bGlobal, iSrcICNId, oDT_SrcDB, oDA_SrcQueries)

        Else


            Dim dv_src_IC As DataTable

            ' The parent's own row is read from the source so that its parent, name and other
            ' fields can go into the recursive call.
            dv_src_IC = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IC_Info_NId(iSrcParentNId)).Tables(0)

            With dv_src_IC.Rows
                lCreatedNid_ParentIC = CreateClassificationChainFromExtDB(iSrcParentNId, .Item(0)("IC_Parent_NId"), .Item(0)("IC_GId").ToString, .Item(0)("IC_Name").ToString, .Item(0)("IC_Type").ToString, IIf(IsDBNull(.Item(0)("IC_Info")), " ", .Item(0)("IC_Info").ToString), .Item(0)("IC_Global"), moDA_SrcQueries, oDT_SrcDB, iIUSNId)
            End With
            dv_src_IC.Dispose()
            lCreatedNid_IC = CreateClassification(-99, lCreatedNid_ParentIC, sSrcICGid, sSrcICName, sSrcICInfo, bGlobal, iSrcICNId, oDT_SrcDB, oDA_SrcQueries)
        End If
        ' The same iIUSNId is passed down the recursion, so every IC in the chain gets linked. The
        ' old link is deleted before it is inserted again, so a repeat import does not leave a
        ' duplicate.
        If iIUSNId <> -1 Then
            goDT_DB.ExecuteScalar(goDA_Queries.DB_DELETE_IUS_IC(iIUSNId, lCreatedNid_IC))
            goDT_DB.ExecuteScalar(goDA_Queries.DB_Insert_IUS_IC(iIUSNId, lCreatedNid_IC))
        End If

        Return lCreatedNid_IC
    End Function

    'Gets information on a particular classification, creates a corresponding one in target database and returns the newly created ICNId
    Private Function CreateClassification(ByVal iICNId As Integer, ByVal iParentNId As Integer, ByVal sICGid As String, ByVal sICName As String, ByVal sICInfo As String, ByVal bGlobal As Boolean, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer

        ' Quotes are removed before the name and info go into the query text. An empty info
        ' becomes a single space.
        sICName = RemoveQuotes(sICName)
        sICInfo = RemoveQuotes(sICInfo)
        If sICInfo.Length = 0 Then sICInfo = " "
        Dim bFlag As Boolean
        Dim iRetNId As Integer
        Try

            Dim drdr_Checking_IC As System.Data.OleDb.OleDbDataReader
            ' Looks for a sector IC with the same name under the same parent. If this lookup
            ' throws, the error is shown and bFlag stays False, so a new row is inserted.
            drdr_Checking_IC = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_Duplicate_Name(sICName, iICNId, iParentNId, ClassificationType.Sector), CommandBehavior.Default)
            bFlag = False
            If drdr_Checking_IC.Read Then
                iICNId = drdr_Checking_IC.Item("IC_NID")
                bFlag = True
            End If
            drdr_Checking_IC.Close()

        Catch ex As System.Exception
            ShowErrorMessage(ex)
        End Try

        If bFlag = True Then
            ' An existing match is updated in place and its NId is returned, so repeat imports
            ' reuse the row.
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(QueryType.Update, sICName, sICInfo, sICGid, iICNId, iParentNId, bGlobal, ClassificationType.Sector))
            iRetNId = iICNId
        Else
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(QueryType.Insert, sICName, sICInfo, sICGid, iICNId, iParentNId, bGlobal, ClassificationType.Sector))

            ' @@IDENTITY gives the last identity value created on this connection, here the row
            ' just inserted.
            iICNId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
            iRetNId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
        End If

        ' The icon is copied only when gbPiSP2 is set, the NId is positive and a source database
        ' was given.
        If gbPiSP2 = True AndAlso iICNId > 0 AndAlso Not IsNothing(SourceDB) Then
            TALMENEX.clsIcons.ImportElement(NidInSourceDB, iICNId, TALMENEX.clsIcons.ElementTypes.Classification, SourceQuery, SourceDB, goDA_Queries, goDT_DB)
        End If

        Return iRetNId
    End Function

    ''' <summary>
    ''' Finds or creates a subgroup value by name in the current database and returns its NId. First
    ''' the source's subgroups for the four dimension ids are recreated here, and the dimension ids
    ''' are replaced with their new NIds.
    ''' </summary>
    Public Function CreateSubgroupVals(ByVal sSGVName As String, ByVal sSGVGID As String, ByVal bGlobal As Boolean, ByVal iSubgroup_Val_Age As Integer, ByVal iSubgroup_Val_Sex As Integer, ByVal iSubgroup_Val_Location As Integer, ByVal iSubgroup_Val_Others As Integer, ByRef oDt_SrcDb As DI5_DB.DataBase, ByRef moDA_SrcQueries As DI5_DAQuery.Queries, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer

        Dim bFlag As Boolean
        Dim lSGVNId As Integer
        Dim bVarGlobal As Boolean = False
        Dim drdr_Src_Subgroup As System.Data.OleDb.OleDbDataReader
        sSGVName = RemoveQuotes(sSGVName)
        Try

            Dim drdr_Existing_SGV As System.Data.OleDb.OleDbDataReader
            ' The name is wrapped in single quotes because the lookup takes it as a quoted id
            ' list.
            drdr_Existing_SGV = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupValInfo_Ids("'" & sSGVName & "'", IDType.Name), CommandBehavior.Default)
            bFlag = False
            If drdr_Existing_SGV.Read Then
                bVarGlobal = drdr_Existing_SGV.Item("Subgroup_Val_Global")
                bFlag = True
                lSGVNId = drdr_Existing_SGV.Item("Subgroup_Val_NId")
            End If
            drdr_Existing_SGV.Close()

        Catch ex As System.Exception
            ShowErrorMessage(ex)
            bVarGlobal = True 'Block Modification to Local Items
        End Try

        ' The four dimension ids are joined with commas. Age 3, sex 7, location -1 and others -1
        ' give "3,7,-1,-1".
        drdr_Src_Subgroup = oDt_SrcDb.ExecuteReader(moDA_SrcQueries.Get_SubgroupInfo_Ids(iSubgroup_Val_Age & "," & iSubgroup_Val_Sex & "," & iSubgroup_Val_Location & "," & iSubgroup_Val_Others, IDType.NId, "", True), CommandBehavior.Default)
        Dim iNewNid As Integer
        With drdr_Src_Subgroup
            While .Read
                'Ref: Need to get the Nids of correct Types in Sub group table            
                iNewNid = CreateSubgroup(.Item("Subgroup_Name"), .Item("Subgroup_GId").ToString, .Item("Subgroup_Global"), .Item("Subgroup_Type"), Nothing, Nothing)
                If .Item("Subgroup_Type") = SubGroup_Types.Sex Then
                    iSubgroup_Val_Sex = iNewNid
                End If
                If .Item("Subgroup_Type") = SubGroup_Types.Location Then
                    iSubgroup_Val_Location = iNewNid
                End If

                If .Item("Subgroup_Type") = SubGroup_Types.Age Then
                    iSubgroup_Val_Age = iNewNid
                End If

                If .Item("Subgroup_Type") = SubGroup_Types.Others Then
                    iSubgroup_Val_Others = iNewNid
                End If

            End While

            .Close()

        End With
        drdr_Src_Subgroup = Nothing
        ' An existing value is updated unless it is global here and the incoming one is not.
        ' Example: existing global, incoming local gives no write, and the existing NId is
        ' returned. Existing local, incoming local gives an update.
        If bFlag = True And ((bVarGlobal = False) Or bGlobal = True) Then
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(QueryType.Update, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
        ElseIf bFlag = True And bVarGlobal = True And bGlobal = False Then
            'do nothing in this condition as the classification is global in original db and not global in current display db
        ElseIf bFlag = False Then
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(QueryType.Insert, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))

            ' A new row's NId is read from @@IDENTITY. An updated or skipped row keeps the NId
            ' found by the name lookup.
            lSGVNId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
        End If
        If gbPiSP2 = True Then

            ' Icons are copied only for a positive target NId, a source database and a positive
            ' source NId.
            If lSGVNId > 0 And Not (SourceDB Is Nothing) And NidInSourceDB > 0 Then
                TALMENEX.clsIcons.ImportElement(NidInSourceDB, lSGVNId, TALMENEX.clsIcons.ElementTypes.SubgroupVals, SourceQuery, SourceDB, goDA_Queries, goDT_DB)
            End If

        End If

        Return lSGVNId
    End Function

    ''' <summary>
    ''' Removing a picture only clears the cell. The stored icon is deleted on the next
    ''' UpdateImages, because a row without an image takes the delete path there.
    ''' </summary>
    Private Sub UltraGridInd_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridInd.ClickCellButton
        Try
            If e.Cell.Column.Key = "IMAGE" Then

                UltraGridInd.Rows(e.Cell.Row.Index).Cells("IMAGE").Appearance.Image = Nothing
                UltraGridInd.Rows(e.Cell.Row.Index).Cells("IMAGE").Value = "..."
                UltraGridInd.Rows(e.Cell.Row.Index).Cells("IMAGE").Style = ColumnStyle.Default

            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub UltraGridInd_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles UltraGridInd.DoubleClickCell
        Try
            ' The dialog opens only for IMAGE cells holding an image or the "..." placeholder.
            If e.Cell.Column.Key = "IMAGE" AndAlso (Not e.Cell.Appearance.Image Is Nothing Or Not e.Cell.Value = "") Then

                miRownum = e.Cell.Row.Index
                ' The filter lists GIF, JPEG, PNG and ICO files; FileOk handles the chosen file.
                OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png|Icon Files(*.ico)|*.ico"
                OpenFileDialog1.ShowDialog()
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Try

            ' The placeholder text is cleared so only the picture shows in the cell.
            UltraGridInd.Rows(miRownum).Cells("IMAGE").Value = ""

            ' The picture is shrunk to at most 16 by 16: 32x24 becomes 16x16 and 10x12 stays as it
            ' is.
            ' GetImage disposes the picture it is given, so its size is read first.
            Dim oSrcImg As Image = Image.FromFile(OpenFileDialog1.FileName)
            Dim iWidth As Integer = oSrcImg.Width, iHeight As Integer = oSrcImg.Height
            UltraGridInd.Rows(miRownum).Cells("IMAGE").Appearance.Image = GetImage(oSrcImg, Math.Min(16, iWidth), Math.Min(16, iHeight))
            UltraGridInd.Rows(miRownum).Cells("IMAGE").Style = ColumnStyle.EditButton
            ' The full path is kept in Tag; UpdateImages takes the file extension from it.
            UltraGridInd.Rows(miRownum).Cells("IMAGE").Tag = OpenFileDialog1.FileName

            ' The hidden cells keep the file's original size, not the shrunk one, and UpdateImages
            ' stores that size with the icon.
            UltraGridInd.Rows(miRownum).Cells("WIDTH").Value = iWidth
            UltraGridInd.Rows(miRownum).Cells("HEIGHT").Value = iHeight

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each selected row, issues the icon request with code 3 and type "I" for that row's NId,
    ''' the same code UpdateImages uses to remove an icon. Errors for a single row are ignored.
    ''' </summary>
    Private Sub DeleteImage()
        Try
            For i As Integer = 0 To UltraGridInd.Selected.Rows.Count - 1
                Try

                    goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "I", UltraGridInd.Selected.Rows(i).Cells(COL_NID).Value.ToString))
                    UltraGridInd.Selected.Rows(i).Cells("IMAGE").Tag = Nothing
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For each grid row, requests code 4 by NId and reads the first column of the first result row
    ''' as image bytes. A found image is shown with button style and an empty value. No row, no
    ''' table or an error gives the "..." placeholder with edit style.
    ''' </summary>
    Private Sub LoadImages()

        Try
            Dim oDataAdapter As System.Data.OleDb.OleDbDataAdapter
            Dim oDataSet As DataSet
            Dim imgData As Byte()
            Dim Stream As MemoryStream

            For i As Integer = 0 To UltraGridInd.Rows.Count - 1
                Try
                    oDataAdapter = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(4, "Icons", , , , "I", UltraGridInd.Rows(i).Cells(COL_NID).Value.ToString), goDT_DB.GetConnection)
                    oDataSet = New DataSet
                    oDataAdapter.Fill(oDataSet)

                    If (oDataSet.Tables.Count > 0) Then
                        If (oDataSet.Tables(0).Rows.Count > 0) Then
                            imgData = oDataSet.Tables(0).Rows(0)(0)
                            Stream = New System.IO.MemoryStream(imgData)
                            UltraGridInd.Rows(i).Cells("IMAGE").Value = ""
                            UltraGridInd.Rows(i).Cells("IMAGE").Appearance.Image = Image.FromStream(Stream)
                            UltraGridInd.Rows(i).Cells("IMAGE").Style = ColumnStyle.Button
                            ' The stream stays open for as long as the image uses it.
                        Else
                            UltraGridInd.Rows(i).Cells("IMAGE").Appearance.Image = Nothing
                            UltraGridInd.Rows(i).Cells("IMAGE").Value = "..."
                            UltraGridInd.Rows(i).Cells("IMAGE").Style = ColumnStyle.Edit
                        End If
                    Else
                        UltraGridInd.Rows(i).Cells("IMAGE").Appearance.Image = Nothing
                        UltraGridInd.Rows(i).Cells("IMAGE").Value = "..."
                        UltraGridInd.Rows(i).Cells("IMAGE").Style = ColumnStyle.Edit
                    End If

                Catch ex As Exception
                    UltraGridInd.Rows(i).Cells("IMAGE").Appearance.Image = Nothing
                    UltraGridInd.Rows(i).Cells("IMAGE").Value = "..."
                    UltraGridInd.Rows(i).Cells("IMAGE").Style = ColumnStyle.Edit
                Finally
                    If Not IsNothing(oDataAdapter) Then
                        oDataAdapter.Dispose()
                        oDataAdapter = Nothing
                    End If

                    If Not IsNothing(oDataSet) Then
                        oDataSet.Dispose()
                        oDataSet = Nothing
                    End If
                End Try
                ' Update commits the cell changes of each row before moving on.
                UltraGridInd.Rows(i).Update()
            Next
        Catch ex As Exception
            ' If the loop itself fails, only the first row is reset to the placeholder.
            UltraGridInd.Rows(0).Cells("IMAGE").Appearance.Image = Nothing
            UltraGridInd.Rows(0).Cells("IMAGE").Value = "..."
            UltraGridInd.Rows(0).Cells("IMAGE").Style = ColumnStyle.Edit
            UltraGridInd.Rows(0).Update()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Writes grid icons back by matching each database indicator to grid rows by name text. A row
    ''' with an image is saved as update (code 2) if code 5 finds an existing icon, and as insert
    ''' (code 1) otherwise. A row without an image triggers delete (code 3).
    ''' </summary>
    Private Sub UpdateImages()
        Dim oDA_Icons As System.Data.OleDb.OleDbDataAdapter
        Dim oDS_Icons As DataSet
        Try

            Dim oDA_Insert_Icons As System.Data.OleDb.OleDbCommand
            Dim oDA_Check_presence As System.Data.OleDb.OleDbDataAdapter
            Dim oDS_Check_presence As DataSet

            oDS_Icons = New DataSet
            ' All indicators are re-read from the database, so the NId sent with each icon comes
            ' from the database row, not from the grid.
            oDA_Icons = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.Get_IndicatorInfo_Ids, goDT_DB.GetConnection)
            oDA_Icons.Fill(oDS_Icons, DATA_SET_TBL_NAME)
            For j As Integer = 0 To oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows.Count - 1
                Try

                    For i As Integer = 0 To UltraGridInd.Rows.Count - 1
                        ' The match uses the database row's column 1 against the grid's name text,
                        ' so a grid row gets its icon written only if its name is found in the
                        ' database.
                        If oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows(j)(1).ToString = UltraGridInd.Rows(i).Cells(COL_NAME).Text Then
                            If Not IsNothing(UltraGridInd.Rows(i).Cells("IMAGE").Appearance.Image) Then
                                Dim imgData As Byte()
                                Dim Stream As MemoryStream
                                Stream = New MemoryStream
                                Dim strExtension As String = ""
                                If Not UltraGridInd.Rows(i).Cells("IMAGE").Tag Is Nothing Then
                                    ' Substring(1) drops the dot: a Tag of "C:\pics\flag.png"
                                    ' gives "png". Without a Tag the extension stays empty.
                                    strExtension = (Path.GetExtension(UltraGridInd.Rows(i).Cells("IMAGE").Tag.ToString)).Substring(1)
                                End If


                                imgTmp = UltraGridInd.Rows(i).Cells("IMAGE").Appearance.Image

                                Dim iWidth As Integer = UltraGridInd.Rows(i).Cells("WIDTH").Value
                                Dim iheight As Integer = UltraGridInd.Rows(i).Cells("HEIGHT").Value
                                ' The image is saved in its own RawFormat. A picture loaded from
                                ' the database keeps the format it was stored in.
                                imgTmp.Save(Stream, imgTmp.RawFormat)
                                ' The buffer is exactly the stream length; a 1,150-byte stream
                                ' fills indices 0 to 1149.
                                ReDim imgData(Stream.Length - 1)
                                Stream.Position = 0
                                Stream.Read(imgData, 0, Stream.Length)
                                Try
                                    oDA_Check_presence = New System.Data.OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(5, "Icons", , , , "I", oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows(j)(0).ToString), goDT_DB.GetConnection)
                                    oDS_Check_presence = New DataSet
                                    oDA_Check_presence.Fill(oDS_Check_presence)

                                    If (oDS_Check_presence.Tables.Count > 0) Then
                                        If (oDS_Check_presence.Tables(0).Rows.Count > 0) Then
                                            oDA_Insert_Icons = New System.Data.OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(2, "Icons", strExtension, iWidth, iheight, "I", oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows(j)(0).ToString), goDT_DB.GetConnection)
                                        Else
                                            oDA_Insert_Icons = New System.Data.OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", strExtension, iWidth, iheight, "I", oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows(j)(0).ToString), goDT_DB.GetConnection)

                                        End If
                                    Else
                                        oDA_Insert_Icons = New System.Data.OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", strExtension, iWidth, iheight, "I", oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows(j)(0).ToString), goDT_DB.GetConnection)

                                    End If


                                    ' 1 is CommandType.Text: the icon SQL is sent as plain text.
                                    oDA_Insert_Icons.CommandType = 1
                                    Dim param As System.Data.OleDb.OleDbParameter
                                    param = New System.Data.OleDb.OleDbParameter
                                    With param
                                        .ParameterName = "@Element_Icon"
                                        .OleDbType = 128 'System.Data.OleDb.OleDbType.Binary
                                        .Value = imgData
                                    End With
                                    oDA_Insert_Icons.Parameters.Add(param)
                                    oDA_Insert_Icons.ExecuteNonQuery()
                                Catch ex As Exception
                                    ShowErrorMessage(ex)
                                Finally
                                    If Not IsNothing(oDA_Insert_Icons) Then
                                        oDA_Insert_Icons.Dispose()
                                        oDA_Insert_Icons = Nothing
                                    End If

                                    If Not IsNothing(oDA_Check_presence) Then
                                        oDA_Check_presence.Dispose()
                                        oDA_Check_presence = Nothing
                                    End If

                                    If Not IsNothing(oDS_Check_presence) Then
                                        oDS_Check_presence.Dispose()
                                        oDS_Check_presence = Nothing
                                    End If
                                End Try
                            Else
                                Try

                                    ' Errors while deleting an icon are ignored.
                                    goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", , , , "I", oDS_Icons.Tables(DATA_SET_TBL_NAME).Rows(j)(0).ToString))
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' An error for one database row is shown, and the loop goes on to the next
                    ' row.
                    ShowErrorMessage(ex)
                End Try
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            ' The temporary adapter and DataSet are released even when loading fails.
            If Not IsNothing(oDS_Icons) Then
                oDS_Icons.Dispose()
                oDS_Icons = Nothing
            End If

            If Not IsNothing(oDA_Icons) Then
                oDA_Icons.Dispose()
                oDA_Icons = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Releases the grid's adapter and DataSet when the form closes; the next activation builds new
    ''' ones through GetIndicators.
    ''' </summary>
    Private Sub frmDT_Indicator_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(moDA_Ind) Then
            moDA_Ind.Dispose()
            moDA_Ind = Nothing
        End If

        If Not IsNothing(moDS_Ind) Then
            moDS_Ind.Dispose()
            moDS_Ind = Nothing
        End If

    End Sub
End Class
