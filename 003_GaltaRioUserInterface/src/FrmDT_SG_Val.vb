'------------------------------------------------------------------------------
'   Name:               frmDT_SG_Val
' 
'   Description:        To make entries for SubGroup Vals
'------------------------------------------------------------------------------

Imports GaltaRio.Lib.DI_LibBAL.UTILITY
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid


''' <summary>
''' Windows form where the user builds subgroup value names by checking items in the total,
''' location, sex, age and other lists, or imports them from another database. The results appear in
''' a grid bound to a DataSet, and the grid can optionally keep an icon per row. The Activated
''' handler reloads everything from goDT_DB. UpdateFormRecords writes the grid rows and then the
''' icons back to the database. Import goes through ApplyImportValues, then InsertImportValues, then
''' CreateSubgroupVals.
''' </summary>
Public Class frmDT_SG_Val
    Inherits RTLForm

#Region "Constants"

    'TO COPY SELECTED CELL VALS TO CLIPBOARD.
    'WHICH WILL LATER USED TO PASTE MULTIPLE CELLS
    Const COPY = 3
    'TO PASTE COPIED CELL VALS TO SELECTED CELLS RANGE.
    Const PASTE = 22
    ''' <summary>
    ''' Name of the DataSet table shared by the fill, update, delete and paste helpers; all of them
    ''' must use the same name to reach the grid's rows.
    ''' </summary>
    Const DATA_SET_TBL_NAME As String = "Subval"
    Const TOTAL_COLS As Integer = 7

    ''' <summary>
    ''' These column indexes assume the subgroup value query returns its columns in this order: NID,
    ''' name, GID, global flag, then the sex, age, location and others NIDs. Getgridsubval hides
    ''' every column except the name.
    ''' </summary>
    Private Const COL_SUBVAL_NID As Integer = 0
    Private Const COL_SUBVAL_NAME As Integer = 1
    Private Const COL_SUBVAL_GID As Integer = 2
    Private Const COL_SUBVAL_GLOBAL As Integer = 3
    Private Const COL_SUBVAL_SEX As Integer = 4
    Private Const COL_SUBVAL_AGE As Integer = 5
    Private Const COL_SUBVAL_LOC As Integer = 6
    Private Const COL_SUBVAL_OTHER As Integer = 7
#End Region

#Region "Private Variables"


    ''' <summary>
    ''' Query builder for the source database. InsertImportValues creates it for each import, sets
    ''' its table prefix and language, and clears it when the import ends.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Replaced on every Getgridsubval call. UpdateFormRecords writes grid edits back through this
    ''' adapter and the DataSet below, and both are disposed when the form closes.
    ''' </summary>
    Private moDA_subval As OleDb.OleDbDataAdapter
    Private moDS_subval As DataSet
    ''' <summary>
    ''' Set to False while the toolbar Delete path runs, so that BeforeRowsDeleted skips its own
    ''' confirmation instead of asking a second time.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True
    ''' <summary>
    ''' Header texts read from the language file in ApplyUserPreferences. They must be loaded before
    ''' SetListView adds the list columns.
    ''' </summary>
    Private moSexText As String = ""
    Private moLocationText As String = ""
    Private moAgeText As String = ""
    Private moOthersText As String = ""
    ''' <summary>
    ''' Caption for the grid's name column, set in Getgridsubval.
    ''' </summary>
    Private moSubGrpValues As String
    ''' <summary>
    ''' Text of the only item in the total list and of that list's header. When that item is checked
    ''' it becomes the first word of every name built by Apply.
    ''' </summary>
    Private mototal As String

    Private mocmdApplyTTip As String = ""
    Private mocmdClearTTip As String = ""
    Private sSexTag() As String
    Private sSexText() As String
    Private oToolTip As ToolTip
    ''' <summary>
    ''' Index of the grid row whose IMAGE cell was double-clicked. OpenFileDialog1_FileOk reads it;
    ''' it stays -1 until the first double-click.
    ''' </summary>
    Private miRownum As Integer = -1
    ''' <summary>
    ''' Holds the cell image while UpdateImages serialises it to bytes.
    ''' </summary>
    Private imgTmp As System.Drawing.Image

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Creates the designer controls, then mirrors the panel, the five lists, the splitter, the
    ''' toolbar, the navigation bar and the caption bar according to the global gbRTL.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Call InitializeComponent() ' to initiIalize controls
        '  To apply the RTL settings for respective controls
        panelListViews.Mirrored = gbRTL
        Dim index As Integer = 0
        If gbRTL = True Then index = 1
        lstvw_Sex.Mirrored = gbRTL
        lstvw_age.Mirrored = gbRTL
        lstvw_loc.Mirrored = gbRTL
        lstvw_other.Mirrored = gbRTL
        DI5_ToolBar1.diprop_RTL = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL
        Splitter1.Mirrored = gbRTL
        lstvwtotal.Mirrored = gbRTL

    End Sub

#End Region

#Region "Form Functions and Events"

    ''' <summary>
    ''' Runs on every activation, so the language texts, list contents and grid are reloaded each
    ''' time the form comes forward. ApplyUserPreferences must run first because SetListView and
    ''' FillViewtotal use the texts it loads.
    ''' </summary>
    Private Sub frmDT_SG_Val_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Call ApplyUserPreferences()

        SetListView(lstvw_Sex)
        SetListView(lstvw_age)
        SetListView(lstvw_loc)
        SetListView(lstvw_other)
        SetListView(lstvwtotal)


        ' An empty search text loads every subgroup value.
        Call Getgridsubval("")
        Call FillSexlstView()
        Call FilllocationlstView()
        Call FillAgelstView()
        Call FillOtherslstView()
        Call FillViewtotal()
        SetControlGradientEffect(Me.pnlbottombar, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetSplitters(Me)

    End Sub

    Private Sub frmDT_SG_Val_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Splits the panel into five equal widths, using the value of PASTE (22) as a margin on
        ' each side. For example, a panel width of 1000 gives (1000-22-22)/5 = 191.2, stored as
        ' 191. The lists then start at 22, 213, 404, 595 and 786, from total to other.
        Dim lWidth As Integer = (panelListViews.Width - PASTE - PASTE) / 5

        'Get the List widths and set their left border

        Call SetThisList(lstvwtotal, lWidth, Nothing)
        ' Call order matters: each list is placed against the one set just before it.
        Call SetThisList(lstvw_loc, lWidth, lstvwtotal)
        Call SetThisList(lstvw_Sex, lWidth, lstvw_loc)
        Call SetThisList(lstvw_age, lWidth, lstvw_Sex)
        Call SetThisList(lstvw_other, lWidth, lstvw_age)
    End Sub

    ''' <summary>
    ''' Gives oLst the width and places it just right of oRefLst. When there is no reference list,
    ''' it goes to the left margin.
    ''' </summary>
    Private Sub SetThisList(ByVal oLst As System.Windows.Forms.ListView, ByVal iWidth As Integer, ByVal oRefLst As System.Windows.Forms.ListView)
        Dim iLeft = PASTE
        If Not (oRefLst Is Nothing) Then
            iLeft = oRefLst.Left + oRefLst.Width
        End If
        With oLst
            .Width = iWidth
            .Left = iLeft
        End With
    End Sub

    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
        ' Paints the splitter with the shared bar gradient.
        SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Releases the grid's adapter and DataSet when the form closes.
    ''' </summary>
    Private Sub frmDT_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If Not IsNothing(moDA_subval) Then
            moDA_subval.Dispose()
            moDA_subval = Nothing
        End If
        If Not IsNothing(moDS_subval) Then
            moDS_subval.Dispose()
            moDS_subval = Nothing
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' Next, Previous and Finish all save pending grid and icon changes before leaving the
        ' form. Picking a form from the bar's list switches without saving.
        Call UpdateFormRecords()
        Call FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' After OK, closes the selected tab without calling UpdateFormRecords, so unsaved grid
        ' edits are not written.
        If (ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.OK) Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        Call UpdateFormRecords()
        Call FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        Call UpdateFormRecords()
        ' Finish saves the template with True; the toolbar Save button passes False.
        gfrmMain.SaveDTApp(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        Call FindAndDisplayThisAppForm("DT", sFormName)

    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        ' Every toolbar click marks the template unsaved, even Print and Export.
        gbDT_AppSaved = False

        Select Case iButtonLocation

            ' New, Clone, Cut, Copy and Reference do nothing here; ApplyUserPreferences also
            ' disables them.
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button, DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CLONE

            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button

                Call UpdateFormRecords()
                gfrmMain.SaveDTApp(False)

            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button

                ' Delete works only on a selection of whole rows or of cells.
                If ultragridsubval.Selected.Rows.Count > 0 OrElse ultragridsubval.Selected.Cells.Count > 0 Then 'Allow delete on selected rows only

                    If (ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes) Then
                        ' Stops BeforeRowsDeleted from prompting again while DeleteRowoption
                        ' removes rows.
                        mbShowConfMsg = False
                        If gbPiSP2 Then
                            ' Icons are removed before the rows, because DeleteImage reads the NID
                            ' from the still-selected rows.
                            Call DeleteImage()
                        End If
                        Call DeleteRowoption()

                    End If
                    ' Runs whether the answer was Yes or No, pushing any pending grid changes to
                    ' the database.
                    Call UpdateFormRecords()
                End If
                ' Reset even when nothing was selected, so deletions started from the grid itself
                ' prompt again.
                mbShowConfMsg = True

            Case DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT
            Case DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY
            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                ' Print exports the grid to PDF, and only when it has rows.
                If ultragridsubval.Rows.Count > 0 Then 'start export if data table has some rows

                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                    Call ExportData.ExportDataValues(ultragridsubval, ExportData.DI5ExportType.PDF, "Subgroup_Vals-SubGroup_Val_Global")
                    Me.Cursor = System.Windows.Forms.Cursors.Default

                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_REFERENCE

            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                Try
                    ' Tells the import dialog which form called it. ApplyImportValues later reads
                    ' the dialog's selections.
                    gfrmDTImport.SetCallingForm() = Me.Name
                    gfrmDTImport.ShowDialog(Me)
                    Me.Refresh()

                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button

                ' Export offers SDMX and XLS in the options dialog and writes the grid in the
                ' chosen format unless the dialog is cancelled.
                If ultragridsubval.Rows.Count() = 0 Then Exit Sub

                Dim ofrmExportOpt As New frmExportOptions

                With ofrmExportOpt
                    ofrmExportOpt.EnableDisableOption(ExportData.DI5ExportType.SDMX) = True
                    ofrmExportOpt.EnableDisableOption(ExportData.DI5ExportType.XLS) = True
                    .ShowDialog()
                    Me.Refresh()
                    If Not .IsCanceled Then

                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


                        Call ExportData.ExportDataValues(ultragridsubval, ofrmExportOpt.GetExportOption(), "Subgroup_Vals-SubGroup_Val_Global")

                        Me.Cursor = System.Windows.Forms.Cursors.Default

                    End If
                    ' The options dialog is disposed whether or not it was cancelled.
                    .Dispose()
                    ofrmExportOpt = Nothing
                End With
            Case DI5_ToolBar.clsButton.ButtonTypes.Search_button

                ' Saves first because Getgridsubval replaces the adapter and DataSet, which would
                ' drop unsaved edits. The search text loses its quotes and every "[" before it is
                ' passed on.
                Call UpdateFormRecords()
                Call GetSubVAl(RemoveQuotes(DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))

        End Select

    End Sub

    Private Sub lstvw_Sex_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstvw_age.ColumnClick, lstvw_loc.ColumnClick, lstvw_other.ColumnClick, lstvw_Sex.ColumnClick

        ' Sorts the clicked column; only the four subgroup lists are wired here, not the total
        ' list.
        Call ApplyColumnSort(CType(sender, System.Windows.Forms.ListView), e.Column)

    End Sub

    Private Sub lstgrp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstvw_Sex.KeyPress, lstvw_other.KeyPress, lstvw_loc.KeyPress, lstvw_age.KeyPress

        ' A key character with code 1, on a list that has items, is handed to CtrlACheck.
        If AscW(e.KeyChar) = 1 And CType(sender, System.Windows.Forms.ListView).Items.Count > 0 Then
            CtrlACheck(CType(sender, System.Windows.Forms.ListView))
        End If

    End Sub

    Private Sub ultragridsubval_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ultragridsubval.AfterRowInsert
        ' A newly inserted row gets the same "..." placeholder with no picture that LoadImages
        ' gives rows without an icon.
        If ultragridsubval.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then

            e.Row.Cells("IMAGE").Appearance.Image = Nothing
            e.Row.Cells("IMAGE").Value = "..."

        End If

    End Sub

    Private Sub UltraGridsubval_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles ultragridsubval.BeforeRowsDeleted

        ' The grid's built-in prompt is always suppressed. When mbShowConfMsg is False the toolbar
        ' path has already asked, so this handler only marks the template unsaved.
        e.DisplayPromptMsg = False

        If mbShowConfMsg Then

            Select Case ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) 'DeleteMsg from Message.xml

                Case DI5_MessageBox.frmMessage.Msg_Buttons.No, DI5_MessageBox.frmMessage.Msg_Buttons.Cancel
                    ' On No or Cancel, DeleteRow is still called before the grid's deletion is
                    ' cancelled. Exit Sub then skips marking the template unsaved.
                    DeleteRow(ultragridsubval, moDS_subval, DATA_SET_TBL_NAME, "SUBVAL", False)
                    e.Cancel = True
                    Exit Sub

                Case Else

                    ' On any other answer, icons are removed first, while the rows are still
                    ' selected.
                    If gbPiSP2 Then
                        Call DeleteImage()
                    End If
                    Call DeleteRow(ultragridsubval, moDS_subval, DATA_SET_TBL_NAME, "SUBVAL", False)
            End Select
        End If


        gbDT_AppSaved = False

    End Sub

    Private Sub UltraGridsubval_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ultragridsubval.AfterRowUpdate

        ' Any committed row edit or deletion marks the template unsaved.
        gbDT_AppSaved = False

    End Sub

    Private Sub UltraGridsubval_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ultragridsubval.AfterRowsDeleted

        gbDT_AppSaved = False

    End Sub

    Private Sub UltraGridsubval_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ultragridsubval.InitializeRow

        ' Runs as the grid initialises each row. It passes the global flag column so
        ' SetGridGlobalItem can treat that row.
        SetGridGlobalItem(ultragridsubval, e.Row.Index, COL_SUBVAL_GLOBAL, 1) 'column 3 of ultragridsubval

    End Sub
    Private Sub ultragridsubval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ultragridsubval.KeyPress


        ' Every keystroke in the grid marks the template unsaved, even ones that change nothing.
        gbDT_AppSaved = False
        With ultragridsubval

            Select Case AscW(e.KeyChar)
                ' COPY and PASTE are compared with the typed character code. Setting Handled stops
                ' the grid from processing those characters itself.
                Case COPY
                    e.Handled = True

                    Call CopyGridCells(ultragridsubval)

                Case PASTE
                    'To paste copied cell values to selected cells range
                    PasteGridCell(ultragridsubval, moDS_subval, DATA_SET_TBL_NAME, "Subgroup_Val", "Subgroup_Val_GId", COL_SUBVAL_NID)
                    e.Handled = True

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Builds one name for every combination of the checked location, sex, age and other items,
    ''' with the checked total text in front. Each of GetSexSubGroups, GetAgeSubGroups,
    ''' GetOthSubGroups and InsertSubValues adds one level. Example with total "Total", location
    ''' "Urban", sex "Female", age "0-4" and no other: sloc " Total" becomes " Total Urban", then "
    ''' Total Urban Female". After trimming, "Total Urban Female 0-4" is inserted with the NIDs of
    ''' those three items and -1 for others.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click

        gbDT_AppSaved = False
        Dim sloc As String = ""
        Dim bloc As Boolean

        ' Goes ahead only when at least one list has a checked item.
        If (lstvw_Sex.CheckedItems.Count = 0 AndAlso lstvw_age.CheckedItems.Count = 0 AndAlso lstvw_loc.CheckedItems.Count = 0 AndAlso lstvw_other.CheckedItems.Count = 0 AndAlso lstvw_Sex.CheckedItems.Count = 0 AndAlso lstvwtotal.CheckedItems.Count = 0) Then

            'Since none is selected, so throw a message and exit

            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        Else 'Else proceed for operation depending upon the condition

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            bloc = False
            Dim liloc As ListViewItem
            ' Only the first checked total item is used. The leading space it brings is trimmed in
            ' GetAgeSubGroups.
            If lstvwtotal.CheckedItems.Count > 0 Then
                sloc = sloc & " " & lstvwtotal.CheckedItems.Item(0).Text
            End If
            ' Each checked location starts its own branch, carrying its Tag as the location NID.
            For Each liloc In lstvw_loc.CheckedItems
                Call GetSexSubGroups(IIf(sloc.Length > 0, sloc & " " & liloc.Text, liloc.Text), liloc.Tag)
                bloc = True
            Next
            ' With no location checked, one branch runs with location NID -1. Its prefix is the
            ' total text, or empty when total is unchecked.
            If bloc = False Then
                Call GetSexSubGroups(IIf(sloc.Length > 0, sloc & "", ""), -1)
            End If
            ' Clears the checks and reloads the grid. FillViewtotal rebuilds the total item, which
            ' also drops its check, because ClearAllSelections leaves that list alone.
            Call ClearAllSelections()

            Call Getgridsubval("")

            Call FillViewtotal()

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub

    ' a function to add the subvals for all sex type
    Private Sub GetSexSubGroups(ByVal sloc As String, ByVal iloc As Integer)
        ' Second level: appends each checked sex text and passes its Tag on as the sex NID. With
        ' none checked, the prefix goes on unchanged with sex NID -1.
        Dim bsex As Boolean = False
        Dim lisex As ListViewItem
        For Each lisex In lstvw_Sex.CheckedItems
            Call GetAgeSubGroups(sloc & " " & lisex.Text, lisex.Tag, iloc)
            bsex = True
        Next
        If bsex = False Then
            Call GetAgeSubGroups(sloc & "", -1, iloc)
        End If
    End Sub
    ' to addd different age subgrops
    Private Sub GetAgeSubGroups(ByVal sPrevSG As String, ByVal iSex As Integer, ByVal iLoc As Integer)
        ' Third level: trims the prefix, which drops the leading space, then does the same for age
        ' as GetSexSubGroups does for sex, using the age NID or -1.
        Dim sAgeSG As String
        Dim oListView As ListViewItem
        sPrevSG = Trim(sPrevSG)
        Dim bage As Boolean = False

        For Each oListView In lstvw_age.CheckedItems
            Call GetOthSubGroups(sPrevSG & " " & oListView.Text, iSex, iLoc, oListView.Tag)
            bage = True
        Next
        If bage = False Then
            sAgeSG = sPrevSG & ""
            Call GetOthSubGroups(sAgeSG, iSex, iLoc, -1)
        End If
    End Sub
    Private Sub GetOthSubGroups(ByVal sPrevSG As String, ByVal iSex As Integer, ByVal iLoc As Integer, ByVal iAge As Integer)
        ' Last level: quotes are removed from the prefix and from each other text, because
        ' InsertSubValues wraps the name in single quotes for its lookup. One value is inserted
        ' per checked other, or a single one with others NID -1.
        Dim bothlst As Boolean = False
        Dim OtherSG As String
        Dim loothers As ListViewItem


        sPrevSG = RemoveQuotes(sPrevSG)

        For Each loothers In lstvw_other.CheckedItems
            OtherSG = sPrevSG & " " & RemoveQuotes(loothers.Text)

            Call InsertSubValues(OtherSG, iSex, iLoc, iAge, loothers.Tag)
            bothlst = True
        Next
        If bothlst = False Then
            OtherSG = sPrevSG & ""

            Call InsertSubValues(OtherSG, iSex, iLoc, iAge, -1)
        End If

    End Sub
    ''' <summary>
    ''' Skips an empty name and trims the rest. It looks the name up first and returns when an NID
    ''' above 0 already exists, so repeating Apply never adds the same name twice. Otherwise it
    ''' inserts the name with a new GUID, global False and the dimension NIDs, passed in the order
    ''' age, sex, location, others.
    ''' </summary>
    Private Sub InsertSubValues(ByVal sSubValCon As String, ByVal iSexNID As Integer, ByVal iLocationNid As Integer, ByVal iAgeNid As Integer, ByVal iOthersNid As Integer)

        If sSubValCon.Length = 0 Then Exit Sub   'if subval contains nothing 
        sSubValCon = Trim(sSubValCon) 'to tirm the add text

        Dim iEachSubGrpVal As Object

        'Check that value is already entered else loop
        iEachSubGrpVal = goDT_DB.ExecuteScalar(goDA_Queries.Get_SubgroupValInfo_Ids("'" & sSubValCon & "'", DI5_DAQuery.Queries.IDType.Name))
        If Not IsNothing(iEachSubGrpVal) Then
            If CInt(iEachSubGrpVal) > 0 Then
                Exit Sub
            End If
        End If

        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Insert, sSubValCon, GetGUID(), False, _
            iAgeNid, iSexNID, iLocationNid, iOthersNid, "", ""))
    End Sub

    Private Sub cmdGrpAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearAll.Click

        ' Clears the checks in the four subgroup lists; the total list keeps its state.
        Call ClearAllSelections()

    End Sub

    Private Sub ClearAllSelections()

        ClearlstViewSelection(lstvw_Sex)
        ClearlstViewSelection(lstvw_loc)
        ClearlstViewSelection(lstvw_age)
        ClearlstViewSelection(lstvw_other)

    End Sub

    ''' <summary>
    ''' Applies the shared list settings and the main context menu. It then adds one column whose
    ''' header is the language text for that list and whose width is the list width minus 2. The
    ''' list is chosen by its lower-cased control name.
    ''' </summary>
    Private Sub SetListView(ByVal lst As System.Windows.Forms.ListView)

        Call SetListProperties(lst, 0)

        With lst
            .ContextMenu = gfrmMain.mnuCTX

            Select Case .Name.ToLower

                Case ("lstvw_Age").ToLower

                    .Columns.Add(moAgeText, lstvw_age.Width - 2, HorizontalAlignment.Left)

                Case ("lstvw_Sex").ToLower

                    .Columns.Add(moSexText, lstvw_Sex.Width - 2, HorizontalAlignment.Left)

                Case ("lstvw_Loc").ToLower

                    .Columns.Add(moLocationText, lstvw_loc.Width - 2, HorizontalAlignment.Left)

                Case ("lstvw_Other").ToLower

                    .Columns.Add(moOthersText, lstvw_other.Width - 2, HorizontalAlignment.Left)

                Case ("lstvwtotal").ToLower
                    .Columns.Add(mototal, lstvwtotal.Width - 2, HorizontalAlignment.Left)

                Case Else
            End Select

        End With

    End Sub

    Private Sub FillSexlstView()
        'PURPOSE: TO FILL SEX SUBGROUPS IN THE RESPECTIVE LIST VIEW
        'PARAMETER :NONE
        'DATE:20 JANUARY 05

        Dim oSEXLst As ListViewItem

        ' Reads the subgroups of type argument 1. CreateSubgroupVals maps Subgroup_Type 1 to the
        ' sex NID in the same way.
        lstvw_Sex.Items.Clear()

        Dim lOleDbDataReader As Object = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupInfo_Ids(1, DI5_DAQuery.Queries.IDType.All, "", True), CommandBehavior.Default)

        Do While lOleDbDataReader.Read

            oSEXLst = New ListViewItem
            ' Apply later reads this Tag as the sex NID of each value it builds.
            oSEXLst.Tag = lOleDbDataReader.Item("Subgroup_NID") 'assign nid to tags of the list box
            ' A null name is shown as a single space, so the item is not blank; Apply still adds
            ' that space to the name.
            oSEXLst.Text = IIf(IsDBNull(lOleDbDataReader.Item("Subgroup_Name")), " ", lOleDbDataReader.Item("Subgroup_Name"))
            ' SubGroup_Global is treated as a Boolean; global subgroups are drawn in
            ' goGlobalColor.
            If lOleDbDataReader.Item("SubGroup_Global") Then
                oSEXLst.ForeColor = goGlobalColor
            End If
            lstvw_Sex.Items.Add(oSEXLst)
        Loop
        ' The reader is closed after the last row.
        lOleDbDataReader.Close()
        lOleDbDataReader = Nothing

        lstvw_Sex.Refresh()
    End Sub


    Private Sub FilllocationlstView()


        Dim oSgViewLst As ListViewItem
        lstvw_loc.Items.Clear()

        ' Fills the location list from type argument 2, using the same per-row rules as
        ' FillSexlstView.
        Dim lOleDbDataReader As Object = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupInfo_Ids(2, DI5_DAQuery.Queries.IDType.All, "", True), CommandBehavior.Default)

        Do While lOleDbDataReader.Read

            oSgViewLst = New ListViewItem
            oSgViewLst.Tag = lOleDbDataReader.Item("Subgroup_NID") 'assign nid to tags of the list box
            oSgViewLst.Text = IIf(IsDBNull(lOleDbDataReader.Item("Subgroup_Name")), " ", lOleDbDataReader.Item("Subgroup_Name"))
            If lOleDbDataReader.Item("SubGroup_Global") Then
                oSgViewLst.ForeColor = goGlobalColor
            End If

            lstvw_loc.Items.Add(oSgViewLst)
        Loop
        lOleDbDataReader.Close()
        lOleDbDataReader = Nothing

        lstvw_loc.Refresh()
    End Sub


    Private Sub FillAgelstView()

        'PURPOSE: TO FILL AGE SUBGROUPS IN THE RESPECTIVE LIST VIEW
        Dim oAgeLst As ListViewItem
        lstvw_age.Items.Clear()
        ' Fills the age list from type argument 3, using the same per-row rules as FillSexlstView.
        Dim lOleDbDataReader As Object = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupInfo_Ids(3, DI5_DAQuery.Queries.IDType.All, "", True), CommandBehavior.Default)

        Do While lOleDbDataReader.Read

            oAgeLst = New ListViewItem
            oAgeLst.Tag = lOleDbDataReader.Item("Subgroup_NID") 'assign nid to tags of the list box
            oAgeLst.Text = IIf(IsDBNull(lOleDbDataReader.Item("Subgroup_Name")), " ", lOleDbDataReader.Item("Subgroup_Name"))
            If lOleDbDataReader.Item("SubGroup_Global") Then
                oAgeLst.ForeColor = goGlobalColor
            End If

            lstvw_age.Items.Add(oAgeLst)
        Loop
        lOleDbDataReader.Close()
        lOleDbDataReader = Nothing

        lstvw_age.Refresh()
    End Sub

    Private Sub FillOtherslstView()

        'PURPOSE: TO FILL OTHER SUBGROUPS IN THE RESPECTIVE LIST VIEW


        Dim oOtherssgLst As ListViewItem
        lstvw_other.Items.Clear()
        ' Fills the other list from type argument 4, using the same per-row rules as
        ' FillSexlstView.
        Dim lOleDbDataReader As Object = goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupInfo_Ids(4, DI5_DAQuery.Queries.IDType.All, "", True), CommandBehavior.Default)

        Do While lOleDbDataReader.Read

            oOtherssgLst = New ListViewItem
            oOtherssgLst.Tag = lOleDbDataReader.Item("Subgroup_NID") 'assign nid to tags of the list box
            oOtherssgLst.Text = IIf(IsDBNull(lOleDbDataReader.Item("Subgroup_Name")), " ", lOleDbDataReader.Item("Subgroup_Name"))
            If lOleDbDataReader.Item("SubGroup_Global") Then
                oOtherssgLst.ForeColor = goGlobalColor
            End If

            lstvw_other.Items.Add(oOtherssgLst)
        Loop
        lOleDbDataReader.Close()
        lOleDbDataReader = Nothing

        lstvw_other.Refresh()
    End Sub
    Private Sub FillViewtotal()
        ' The total list always holds exactly one item, whose text is mototal.
        Call lstvwtotal.Items.Clear()

        lstvwtotal.Items.Add(mototal)

        lstvwtotal.Refresh()
    End Sub

    ''' <summary>
    ''' Public. It applies fonts and reads the language file to set the caption, toolbar, navigation
    ''' bar, list header texts, grid caption and button tooltips.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        ' 7th-Mar-06
        ApplyFont(Me)
        Dim thisXMLFile As System.Xml.XmlDocument
        thisXMLFile = GetLanguageFile("")

        Me.Text = "Template - Manage Subgroups"
        'Get the language File

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(thisXMLFile, "DT_STEP_7")

        'Fill the Toolbar Text
        Call SetToolBarText(thisXMLFile, DI5_ToolBar1)

        With DI5_ToolBar1

            ' These five buttons are disabled before the toolbar loads its buttons; their handlers
            ' do nothing.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CLONE, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_REFERENCE, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_LoadToolBarButtons()
        End With


        'Fill the Navigation Bar Text
        uc_DI5_NavigationBar1.diprop_SetForms = CType(garrDTForms, Array) 'Fill the control with array of sheets
        ' The navigation bar receives the global form list before its texts are set.
        Call SetNavigationBarText(thisXMLFile, uc_DI5_NavigationBar1)

        ' Set the language value for the lstview_columns
        moSexText = GetLngStringValue(thisXMLFile, "SEX")
        moLocationText = GetLngStringValue(thisXMLFile, "LOCATION")
        moAgeText = GetLngStringValue(thisXMLFile, "AGE")
        moOthersText = GetLngStringValue(thisXMLFile, "OTHERS")
        moSubGrpValues = GetLngStringValue(thisXMLFile, "SUBGROUP")
        mototal = GetLngStringValue(thisXMLFile, "TOTAL")

        ' The Activated handler calls this every time, so one ToolTip is reused and cleared rather
        ' than a new one being made on each call.
        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If

        oToolTip.SetToolTip(cmdApply, GetLngStringValue(thisXMLFile, "APPLY"))
        oToolTip.SetToolTip(cmdClearAll, GetLngStringValue(thisXMLFile, "CLEARALL"))

        thisXMLFile = Nothing
    End Sub
    'get subvals in grid acc to searh value
    Private Sub GetSubVAl(Optional ByVal sSearchText As String = "")
        ' Wraps Getgridsubval, which also catches and shows its own errors.
        Try
            Call Getgridsubval(sSearchText)

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub
    'Purpose:get subgroup values in the grid
    Private Sub Getgridsubval(Optional ByVal sSearchText As String = "")
        ' Captures only a failure while removing the image columns; it is kept and not rethrown.
        Dim oDE As Exception
        Try

            Me.SuspendLayout()

            ' Each call builds a fresh DataSet and adapter. The search query is used when text is
            ' given; otherwise every value is loaded.
            moDS_subval = New DataSet

            If sSearchText.Length > 0 Then

                moDA_subval = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupValInfo_Ids(sSearchText, DI5_DAQuery.Queries.IDType.Search), goDT_DB.GetConnection)

            Else
                moDA_subval = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.All), goDT_DB.GetConnection)

            End If

            ' Update runs straight after Fill. ContinueUpdateOnError lets later updates through
            ' this adapter go past a failing row.
            moDA_subval.Fill(moDS_subval, DATA_SET_TBL_NAME) 'populate dataset
            moDA_subval.Update(moDS_subval, DATA_SET_TBL_NAME) 'this line was added to load the new columns data
            moDA_subval.ContinueUpdateOnError = True

            ' The unbound IMAGE, WIDTH and HEIGHT columns are removed before rebinding. They are
            ' added again only after the layout is applied, so they are not duplicated.
            If gbPiSP2 = True Then
                'This code is required during update in grid by clicking rows foolishly

                Try
                    If Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Exists("IMAGE") Then
                        Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Remove("IMAGE")
                        Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Remove("WIDTH")
                        Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Remove("HEIGHT")
                    End If
                Catch ex As Exception
                    oDE = ex

                End Try

            End If

            ' Binding replaces any rows shown before, so unsaved edits from the old DataSet are
            ' lost unless UpdateFormRecords ran first.
            ultragridsubval.DataSource = moDS_subval.Tables(DATA_SET_TBL_NAME) ' populate grid

            'set style of the grid
            ultragridsubval = ApplyUltraGridLayout(ultragridsubval)

            ' The image columns are added again after the layout is applied, and LoadImages then
            ' fills them from the database.
            If gbPiSP2 = True Then
                If ultragridsubval.DisplayLayout.Bands(0).Columns.Exists("IMAGE") = False Then
                    Call Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Add("IMAGE")
                    Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Add("WIDTH")
                    Me.ultragridsubval.DisplayLayout.Bands(0).Columns.Add("HEIGHT")
                End If

            End If

            If gbPiSP2 = True Then
                LoadImages()
            End If

            With ultragridsubval
                .DisplayLayout.Scrollbars = Scrollbars.Default

                ' Subgroup_Val_Id not visible
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_NID).Hidden = True
                ' Only the name column stays visible. This relies on the column order listed at
                ' COL_SUBVAL_NID.
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_NAME).Hidden = False
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_GID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_GLOBAL).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_SEX).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_AGE).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_LOC).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_OTHER).Hidden = True
                ' Widths are percentages of the grid width: for a 600-pixel grid, the name column
                ' gets 540 and the IMAGE column 18.
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_NAME).Width = (Me.ultragridsubval.Width * 90) / 100
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_NAME).Header.Caption = "      " & moSubGrpValues
                .DisplayLayout.Bands(0).Columns(COL_SUBVAL_NAME).Header.Appearance.FontData.Bold = DefaultableBoolean.True
                If gbPiSP2 Then
                    .DisplayLayout.Bands(0).Columns("IMAGE").TabStop = False
                    .DisplayLayout.Bands(0).Columns("IMAGE").Width = (Me.ultragridsubval.Width * 3) / 100
                    .DisplayLayout.Bands(0).Columns("IMAGE").CellActivation = Activation.ActivateOnly 'Infragistics.Win.UltraWinGrid.Activation.NoEdit
                    .DisplayLayout.Bands(0).Columns("IMAGE").Header.Caption = ""
                    .DisplayLayout.Override.CellButtonAppearance.Image = gfrmMain.imgList16X16.Images(13)
                    .DisplayLayout.Bands(0).Columns("IMAGE").CellAppearance.FontData.Bold = DefaultableBoolean.True
                    .DisplayLayout.Bands(0).Columns("WIDTH").Hidden = True
                    .DisplayLayout.Bands(0).Columns("HEIGHT").Hidden = True
                End If
            End With

            'select 1st col by default
            If Me.ultragridsubval.Rows.Count > 0 Then
                ' Activates the first row's name cell and runs the global-item check only when the
                ' grid has rows.
                Me.ultragridsubval.Rows(0).Cells(COL_SUBVAL_NAME).Activated = True

                'Check Global item (double indemnity) ;-)
                Call CheckGlobalItemSelected(ultragridsubval)
            End If

            ' The shared grid setup helpers run last, after the columns are in place.
            Call SetUltraGrid(Me.ultragridsubval, False)
            Call AfterFillReaddOnlyGrid(Me.ultragridsubval)

            ' Disable scroll bars
            Me.ultragridsubval.DisplayLayout.MaxColScrollRegions = 1
            ' Allows one column region and one row region, so the grid cannot be split into
            ' several scroll panes.
            Me.ultragridsubval.DisplayLayout.MaxRowScrollRegions = 1

            ' The name column can be activated but not edited here; names come
            ' only from Apply or import.
            Me.ultragridsubval.DisplayLayout.Bands(0).Columns(COL_SUBVAL_NAME).CellActivation = Activation.ActivateOnly
            Me.ultragridsubval.DisplayLayout.Scrollbars = Scrollbars.Both
            Me.ultragridsubval.DisplayLayout.ScrollStyle = ScrollStyle.Deferred

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' ResumeLayout is in Finally, so the form's layout is resumed even when loading fails.
            Me.ResumeLayout()
        End Try


    End Sub
    'Purpose:To delete selected subgrpup values in grid
    Private Sub DeleteRowoption()
        Dim cel As UltraWinGrid.UltraGridCell
        Dim msg As String = ""
        Try

            ' Selected whole rows go to DeleteRow. A cell-only selection instead deletes each
            ' selected cell's row.
            If Me.ultragridsubval.Selected.Rows.Count > 0 Then

                Call DeleteRow(ultragridsubval, moDS_subval, DATA_SET_TBL_NAME, "SUBVAL", True)

            ElseIf Me.ultragridsubval.Selected.Cells.Count > 0 Then

                Dim collselction As UltraWinGrid.SelectedCellsCollection

                collselction = Me.ultragridsubval.Selected.Cells

                ' Each pass deletes rows while enumerating, so the outer loop starts a new
                ' enumeration until no selected cell remains. Each deleted row's NID is added to
                ' msg, for example "12,15".
                While collselction.Count > 0

                    Dim next_enumnator As UltraWinGrid.CellEnumerator = Me.ultragridsubval.Selected.Cells.GetEnumerator

                    While next_enumnator.MoveNext

                        cel = next_enumnator.Current

                        If msg.Length > 0 Then
                            msg = msg & ","
                        End If

                        msg = msg & cel.Row.Cells(COL_SUBVAL_NID).Text

                        Call cel.Row.Delete()

                    End While

                End While

                'Delete Icons 
                If msg.Length > 0 Then
                    ' The comma-separated NIDs, with "SUBVAL", are passed to DeleteIUSElement.
                    Call DeleteIUSElement(msg, "SUBVAL")

                End If

                collselction = Nothing
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)

        End Try

    End Sub

    'Purpose: To allow updation of all the form's grid
    Public Sub UpdateFormRecords()
        'Purpose:This Funcion Update Subval table when we press save button  
        'Updates records of all controls on the form

        Call UpdateRecords(moDA_subval, moDS_subval, DATA_SET_TBL_NAME)

        ' Icons are written after the grid rows because UpdateImages matches grid rows, by name,
        ' against rows read back from the database.
        If gbPiSP2 Then
            Call UpdateImages()
        End If
    End Sub

    Public Sub ApplyImportValues()
        ' A count of -1 from the import dialog means all values. InsertImportValues then queries
        ' them all instead of a list of NIDs.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount() = -1 Then

            Me.Cursor = Cursors.WaitCursor

            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)

            ' The lists and grid are reloaded, since the import can create both subgroups and
            ' values.
            Call FillSexlstView()
            Call FilllocationlstView()
            Call FillAgelstView()
            Call FillOtherslstView()
            Call Getgridsubval("")
            Me.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Opens the source Access database and builds a query object with the source table prefix and
    ''' the app language. It then copies the selected or all subgroup values into the current
    ''' database, one row at a time, with a progress bar.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)

        Dim iEachsgv As Integer, ilooprow As Integer, oSrc_Dt_SubGroupVal As DataTable
        Dim iSrcNid As Integer
        Dim oDb_SrcDb As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")

        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode

        '*******************Temp Change
        Select Case sSelectionFor

            ' Only "SG_VAL" selections are handled; any other value only disposes the source
            ' connection.
            Case "SG_VAL"

                If iSelectionCount = -1 Then
                    oSrc_Dt_SubGroupVal = oDb_SrcDb.ExecuteDataset(moDA_SrcQueries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.All)).Tables(0)
                Else

                    oSrc_Dt_SubGroupVal = oDb_SrcDb.ExecuteDataset(moDA_SrcQueries.Get_SubgroupValInfo_Ids(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                End If

                With oSrc_Dt_SubGroupVal.Rows
                    ' The progress bar runs from 0 to the number of source rows and is hidden when
                    ' the loop ends.
                    SetProgressbar(0, .Count)

                    For iEachsgv = 0 To .Count - 1
                        iSrcNid = .Item(iEachsgv).Item("Subgroup_Val_Nid")
                        ' A null dimension NID is sent as -1. The source database and query are
                        ' passed twice so that CreateSubgroupVals can also import each value's
                        ' icon.
                        ilooprow = CreateSubgroupVals(.Item(iEachsgv).Item("Subgroup_Val").ToString(), .Item(iEachsgv).Item("Subgroup_Val_GId").ToString(), .Item(iEachsgv).Item("Subgroup_Val_Global"), IIf(IsDBNull(.Item(iEachsgv).Item("Subgroup_Val_Age")), -1, .Item(iEachsgv).Item("Subgroup_Val_Age")), IIf(IsDBNull(.Item(iEachsgv).Item("Subgroup_Val_Sex")), -1, .Item(iEachsgv).Item("Subgroup_Val_Sex")), IIf(IsDBNull(.Item(iEachsgv).Item("Subgroup_Val_Location")), -1, .Item(iEachsgv).Item("Subgroup_Val_Location")), IIf(IsDBNull(.Item(iEachsgv).Item("Subgroup_Val_Others")), -1, .Item(iEachsgv).Item("Subgroup_Val_Others")), oDb_SrcDb, moDA_SrcQueries, iSrcNid, oDb_SrcDb, moDA_SrcQueries)
                        ' Called after every imported row.
                        GarbageCollector()
                        goStatusBar.progressBar.Value = iEachsgv
                    Next
                    goStatusBar.progressBar.Visible = False
                End With
                oSrc_Dt_SubGroupVal.Dispose()

        End Select
        ' The source connection and query object are released after the import.
        oDb_SrcDb.Dispose()
        moDA_SrcQueries = Nothing
    End Sub

    ''' <summary>
    ''' Imports one subgroup value and returns its destination NID. It first finds the value by name
    ''' in the current database, then copies its four subgroups and remaps their NIDs. Finally it
    ''' updates, keeps or inserts the value according to the global flags, and copies its icon when
    ''' icons are in use.
    ''' </summary>
    Function CreateSubgroupVals(ByVal sSGVName As String, ByVal sSGVGID As String, _
                                ByVal bGlobal As Boolean, ByVal iSubgroup_Val_Age As Integer, _
                                ByVal iSubgroup_Val_Sex As Integer, ByVal iSubgroup_Val_Location As Integer, _
                                ByVal iSubgroup_Val_Others As Integer, ByRef oDt_SrcDb As DI5_DB.DataBase, _
                                ByRef moDA_SrcQueries As DI5_DAQuery.Queries, _
                                Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, _
                                Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer

        Dim loRs As OleDb.OleDbDataReader
        Dim bDestglobal As Boolean = False
        Dim bVarExists As Boolean
        Dim iDestElementNid As Integer


        Try

            ' Looks up the destination value by its quoted name, with quotes removed from inside
            ' the name.
            loRs = CType(goDT_DB.ExecuteReader(goDA_Queries.Get_SubgroupValInfo_Ids("'" & RemoveQuotes(sSGVName) & "'", DI5_DAQuery.Queries.IDType.Name), CommandBehavior.Default), OleDb.OleDbDataReader)

            bVarExists = False
            If loRs.Read Then
                bDestglobal = loRs.Item("Subgroup_Val_Global")
                bVarExists = True
                iDestElementNid = loRs.Item("Subgroup_Val_NId")
            End If
            loRs.Close()

        Catch ex As Exception
            ' If the lookup fails, the error is shown and the destination is treated as global.
            ' bVarExists stays False, so the insert branch below still runs.
            ShowErrorMessage(ex)
            bDestglobal = True
        End Try


        ' Reads the source subgroups whose NIDs appear in a list ordered age, sex, location,
        ' others, for example "3,1,7,-1".
        loRs = CType(oDt_SrcDb.ExecuteReader(moDA_SrcQueries.Get_SubgroupInfo_Ids(iSubgroup_Val_Age & "," & iSubgroup_Val_Sex & "," & iSubgroup_Val_Location & "," & iSubgroup_Val_Others, DI5_DAQuery.Queries.IDType.NId, "", True), CommandBehavior.Default), OleDb.OleDbDataReader)

        With loRs
            Do While .Read

                ' CreateSubgroup returns the subgroup's NID in the current database. It replaces
                ' the source NID of the matching type, so the value points at destination
                ' subgroups.
                Dim iReturnVal As Integer = Import_LookIn.CreateSubgroup(.Item("Subgroup_Name"), .Item("Subgroup_GId").ToString(), .Item("Subgroup_Global"), .Item("Subgroup_Type"), Nothing, Nothing)
                If .Item("Subgroup_Type") = 1 Then iSubgroup_Val_Sex = iReturnVal
                If .Item("Subgroup_Type") = 2 Then iSubgroup_Val_Location = iReturnVal
                If .Item("Subgroup_Type") = 3 Then iSubgroup_Val_Age = iReturnVal
                If .Item("Subgroup_Type") = 4 Then iSubgroup_Val_Others = iReturnVal


            Loop
            .Close()
        End With
        loRs = Nothing


        ' The decision uses both global flags. An existing non-global value is updated, and an
        ' existing global value is updated only by a global source. An existing global value with
        ' a non-global source is kept as is. A missing value is inserted.
        If bVarExists And (bDestglobal = False Or bGlobal = True) Then
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Update, RemoveQuotes(sSGVName), sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
        ElseIf bVarExists And bDestglobal = True And bGlobal = False Then
            'Do nothing
        ElseIf bVarExists = False Then

            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Insert, RemoveQuotes(sSGVName), sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))

            ' After an insert, the new NID is read with SELECT @@IDENTITY.
            iDestElementNid = CInt(goDT_DB.ExecuteScalar("SELECT @@IDENTITY"))
        End If

        'Add Image for created Element
        If gbPiSP2 Then
            ' The icon is copied only when both NIDs are known and a source database was given.
            If iDestElementNid > 0 And Not IsNothing(SourceDB) And NidInSourceDB > 0 Then
                TALMENEX.clsIcons.ImportElement(NidInSourceDB, iDestElementNid, TALMENEX.clsIcons.ElementTypes.SubgroupVals, SourceQuery, SourceDB, goDA_Queries, goDT_DB)
            End If
        End If
        Return iDestElementNid
    End Function

    Private Sub ultragridsubval_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ultragridsubval.ClickCellButton

        Try
            ' Clicking the IMAGE button clears the picture and restores the "..." placeholder. The
            ' next UpdateImages then takes the branch for rows without an image.
            If e.Cell.Column.Key = "IMAGE" Then
                ultragridsubval.Rows(e.Cell.Row.Index).Cells("IMAGE").Appearance.Image = Nothing
                ultragridsubval.Rows(e.Cell.Row.Index).Cells("IMAGE").Value = "..."
                ultragridsubval.Rows(e.Cell.Row.Index).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.Default
            End If


        Catch ex As Exception
            ShowErrorMessage(ex)

        End Try
    End Sub

    Private Sub ultragridsubval_DoubleClickCell(ByVal sender As Object, _
                                        ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles ultragridsubval.DoubleClickCell
        Try
            If e.Cell.Column.Key = "IMAGE" Then 'To display open file dialog box
                ' The file dialog opens only from the IMAGE column, and only for a cell that has a
                ' picture or non-empty text.
                If e.Cell.Appearance.Image IsNot Nothing Or Not e.Cell.Value = "" Then
                    ' Stored for OpenFileDialog1_FileOk, which has no other way to know the row.
                    miRownum = e.Cell.Row.Index
                    OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png|Icon Files(*.ico)|*.ico"
                    OpenFileDialog1.ShowDialog()

                End If
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

        Try
            ' Clearing the text removes the "..." placeholder before the picture is set.
            ultragridsubval.Rows(miRownum).Cells("IMAGE").Value = ""

            ' The icon is shown at most 16 pixels per side, e.g. 32×24 becomes 16×16 and 10×40
            ' becomes 10×16.
            ' GetImage disposes the picture it is given, so its size is read first.
            Dim oSrcImg As System.Drawing.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(OpenFileDialog1.FileName)))
            Dim iWidth As Integer = oSrcImg.Width, iHeight As Integer = oSrcImg.Height
            ultragridsubval.Rows(miRownum).Cells("IMAGE").Appearance.Image = GetImage(oSrcImg, Math.Min(16, iWidth), Math.Min(16, iHeight))

            ultragridsubval.Rows(miRownum).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.EditButton

            ' The file path in Tag supplies the file type that UpdateImages stores. WIDTH and
            ' HEIGHT keep the original size rather than the 16-pixel display size.
            ultragridsubval.Rows(miRownum).Cells("IMAGE").Tag = OpenFileDialog1.FileName
            ultragridsubval.Rows(miRownum).Cells("WIDTH").Value = iWidth
            ultragridsubval.Rows(miRownum).Cells("HEIGHT").Value = iHeight
            ' The chosen icon is written to the database straight away, without waiting for Save.
            Call UpdateImages()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    'Load Images in the grid cells
    Private Sub LoadImages()
        ' Queries each grid row's icon by its NID. A returned row becomes the cell picture with an
        ' edit button; rows without a result get the "..." placeholder.
        Dim oEachCommand As OleDb.OleDbDataAdapter
        Dim loRs As DataSet
        Try

            Dim iCol As Integer
            ' iCol is a row index, not a column index.
            For iCol = 0 To ultragridsubval.Rows.Count - 1
                Try

                    ' The first column of the first result
                    ' row is read as the icon bytes.
                    oEachCommand = New OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(4, "Icons", "", , , "S", CStr(ultragridsubval.Rows(iCol).Cells(COL_SUBVAL_NID).Value)), goDT_DB.GetConnection())
                    loRs = New DataSet
                    oEachCommand.Fill(loRs)

                    If loRs.Tables.Count > 0 Then
                        If loRs.Tables(0).Rows.Count > 0 Then
                            Dim Arr() As Byte = loRs.Tables(0).Rows(0).Item(0)
                            Dim mstream As New IO.MemoryStream(Arr)

                            ' Setting the picture together with the EditButton style is what later
                            ' calls check to see whether a row has an icon.
                            ultragridsubval.Rows(iCol).Cells("IMAGE").Value = ""
                            ultragridsubval.Rows(iCol).Cells("IMAGE").Appearance.Image = System.Drawing.Image.FromStream(mstream)
                            ultragridsubval.Rows(iCol).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.EditButton
                            ' The stream stays open for the life of the image, which reads from it when saved.

                        Else
                            ' With no icon row, or no table returned, the cell gets the
                            ' placeholder.
                            ultragridsubval.Rows(iCol).Cells("IMAGE").Appearance.Image = Nothing
                            ultragridsubval.Rows(iCol).Cells("IMAGE").Value = "..."
                            ultragridsubval.Rows(iCol).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.Default
                        End If
                    Else
                        ultragridsubval.Rows(iCol).Cells("IMAGE").Appearance.Image = Nothing
                        ultragridsubval.Rows(iCol).Cells("IMAGE").Value = "..."
                        ultragridsubval.Rows(iCol).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.Default

                    End If
                    oEachCommand.Dispose()
                    loRs.Dispose()

                Catch ex As Exception
                    ' A failure on one row only resets that row to the placeholder; the loop goes
                    ' on to the next.
                    ultragridsubval.Rows(iCol).Cells("IMAGE").Appearance.Image = Nothing
                    ultragridsubval.Rows(iCol).Cells("IMAGE").Value = "..."
                    ultragridsubval.Rows(iCol).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.Default

                Finally
                    If Not IsNothing(oEachCommand) Then
                        oEachCommand.Dispose()
                        oEachCommand = Nothing
                    End If

                    If Not IsNothing(loRs) Then
                        loRs.Dispose()
                        loRs = Nothing
                    End If
                End Try

                ' Commits the cell changes made to this row.
                ultragridsubval.Rows(iCol).Update()
            Next
        Catch ex As Exception
            ' A failure outside the per-row handling resets only the first row.
            ultragridsubval.Rows(0).Cells("IMAGE").Appearance.Image = Nothing
            ultragridsubval.Rows(0).Cells("IMAGE").Value = "..."
            ultragridsubval.Rows(0).Cells("IMAGE").Style = UltraWinGrid.ColumnStyle.Default

            ultragridsubval.Rows(0).Update()

        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Issues the icon call with first argument 3 for each selected row's NID and clears that row's
    ''' Tag. Each row's errors are ignored, so one failure does not stop the rest.
    ''' </summary>
    Private Sub DeleteImage()

        Try

            For iCol As Integer = 0 To ultragridsubval.Selected.Rows.Count - 1
                Try
                    goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "S", ultragridsubval.Selected.Rows(iCol).Cells(COL_SUBVAL_NID).Value.ToString()))
                    ultragridsubval.Selected.Rows(iCol).Cells("IMAGE").Tag = Nothing

                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub


    'Purpose to update images
    Private Sub UpdateImages()
        ' Re-reads all subgroup values from the database and pairs each one with grid rows of the
        ' same name. A row with a picture has its bytes written through a parameterised command.
        ' For a row without a picture, the same call with 3 that DeleteImage uses is issued.
        Dim oEachCommand As OleDb.OleDbDataAdapter
        Dim loRs As DataSet
        Dim iRow As Integer, iUlRow As Integer, oCmd As OleDb.OleDbCommand
        Dim loRs1 As DataSet
        Dim oEachCommand1 As OleDb.OleDbDataAdapter
        Try
            Dim iheight, iwidth As Integer
            Dim sicontype, sfiletype As String
            Dim mstream As System.IO.MemoryStream
            Dim Arr() As Byte, lparam As OleDb.OleDbParameter


            loRs = New DataSet
            ' Rows come from the database rather than the grid, so every value must already be
            ' saved to be matched.
            oEachCommand = New OleDb.OleDbDataAdapter(goDA_Queries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.All), goDT_DB.GetConnection)
            oEachCommand.Fill(loRs, DATA_SET_TBL_NAME)

            For iRow = 0 To loRs.Tables(DATA_SET_TBL_NAME).Rows.Count - 1

                Try

                    For iUlRow = 0 To ultragridsubval.Rows.Count - 1

                        ' Column 1 of the database row is compared with the grid's name text.
                        If loRs.Tables(DATA_SET_TBL_NAME).Rows(iRow).Item(1).ToString() = ultragridsubval.Rows(iUlRow).Cells(COL_SUBVAL_NAME).Text Then
                            If Not ultragridsubval.Rows(iUlRow).Cells("IMAGE").Appearance.Image Is Nothing Then
                                mstream = New System.IO.MemoryStream
                                sfiletype = ""
                                sicontype = ""
                                If Not ultragridsubval.Rows(iUlRow).Cells("IMAGE").Tag Is Nothing Then
                                    ' The file type is the Tag path's extension without the dot:
                                    ' "flag.png" gives "png". It stays empty for icons loaded from
                                    ' the database, which have no Tag.
                                    sfiletype = System.IO.Path.GetExtension(ultragridsubval.Rows(iUlRow).Cells("IMAGE").Tag.ToString()).Substring(1)
                                End If
                                imgTmp = ultragridsubval.Rows(iUlRow).Cells("IMAGE").Appearance.Image

                                iwidth = ultragridsubval.Rows(iUlRow).Cells("WIDTH").Value
                                iheight = ultragridsubval.Rows(iUlRow).Cells("HEIGHT").Value

                                ' The picture is saved in its own raw format, and the stream is
                                ' rewound before its bytes are copied into Arr.
                                imgTmp.Save(mstream, imgTmp.RawFormat)

                                ReDim Arr(mstream.Length - 1)

                                mstream.Position = 0
                                mstream.Read(Arr, 0, mstream.Length)
                                Try

                                    ' A query built with 5 is read first. If it returns a row, the
                                    ' command is built with 2; otherwise it is built with 1.
                                    oEachCommand1 = New OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(5, "Icons", , , , "S", loRs.Tables(DATA_SET_TBL_NAME).Rows(iRow).Item(0).ToString()), goDT_DB.GetConnection())
                                    loRs1 = New DataSet
                                    oEachCommand1.Fill(loRs1)

                                    If loRs1.Tables.Count > 0 Then
                                        If loRs1.Tables(0).Rows.Count > 0 Then
                                            oCmd = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(2, "Icons", sfiletype, iwidth, iheight, "S", loRs.Tables(DATA_SET_TBL_NAME).Rows(iRow).Item(0).ToString()), goDT_DB.GetConnection())
                                        Else
                                            oCmd = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", sfiletype, iwidth, iheight, "S", loRs.Tables(DATA_SET_TBL_NAME).Rows(iRow).Item(0).ToString()), goDT_DB.GetConnection())
                                        End If
                                    Else
                                        oCmd = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", sfiletype, iwidth, iheight, "S", loRs.Tables(DATA_SET_TBL_NAME).Rows(iRow).Item(0).ToString()), goDT_DB.GetConnection())
                                    End If
                                    oCmd.CommandType = CommandType.Text

                                    ' The icon bytes go in a binary parameter named @Element_Icon
                                    ' rather than in the SQL text.
                                    lparam = New OleDb.OleDbParameter

                                    With lparam
                                        .ParameterName = "@Element_Icon"
                                        .OleDbType = OleDb.OleDbType.Binary
                                        .Value = Arr
                                    End With


                                    oCmd.Parameters.Add(lparam)

                                    oCmd.ExecuteNonQuery()

                                Catch ex As Exception
                                    ' A failed write is shown. Finally then disposes the command,
                                    ' adapter and DataSet, and the loop goes on.
                                    ShowErrorMessage(ex)
                                Finally
                                    If Not IsNothing(oCmd) Then
                                        oCmd.Dispose()
                                        oCmd = Nothing
                                    End If

                                    If Not IsNothing(oEachCommand1) Then
                                        oEachCommand1.Dispose()
                                        oEachCommand1 = Nothing
                                    End If

                                    If Not IsNothing(loRs1) Then
                                        loRs1.Dispose()
                                        loRs1 = Nothing
                                    End If

                                End Try


                            Else

                                Try
                                    ' Rows without a picture issue the call with 3, and errors are
                                    ' ignored.
                                    goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", , , "S", loRs.Tables(DATA_SET_TBL_NAME).Rows(iRow).Item(0).ToString()))

                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next

                Catch ex As Exception
                    ' An error while handling one database row is shown, and the loop moves on to
                    ' the next row.
                    ShowErrorMessage(ex)
                End Try

            Next

        Catch ex As Exception

        Finally
            ' The database copy of the values and its adapter are released whether or not the loop
            ' failed.
            If Not IsNothing(loRs) Then
                loRs.Dispose()
                loRs = Nothing
            End If

            If Not IsNothing(oEachCommand) Then
                oEachCommand.Dispose()
                oEachCommand = Nothing
            End If
        End Try
    End Sub

#End Region

End Class
