''' <summary>
''' Step 5: the questions of the form. The toolbar's New opens the question dialog (FrmSelectIUS)
''' for a new question, Edit for the selected one, Delete removes it; every apply of the dialog
''' comes back through PassValues and becomes a Question row. Finish saves the form definition.
''' </summary>
Public Class FrmQuestions
    Inherits frmWizardStep

    Friend WithEvents lvwQuestions As ListView
    Private WithEvents moFrmSelectIUS As FrmSelectIUS

    Public Sub New()
        MyBase.New()
        miStep = 4
        lvwQuestions = New ListView
        lvwQuestions.Dock = DockStyle.Fill
        lvwQuestions.View = View.Details
        lvwQuestions.FullRowSelect = True
        ' HideSelection off keeps the chosen row highlighted while focus is on the toolbar.
        lvwQuestions.HideSelection = False
        ' Single selection lets Edit, Delete and double-click act on SelectedItems(0) alone.
        lvwQuestions.MultiSelect = False
        lvwQuestions.Columns.Add("Key", 60)
        lvwQuestions.Columns.Add("Question", 420)
        lvwQuestions.Columns.Add("Type", 120)
        lvwQuestions.Columns.Add("Required", 80)
        PnlMain.Controls.Add(lvwQuestions)
    End Sub

    Private Sub FrmQuestions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetToolBarText(Nothing, DI5_ToolBar1)
        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, True)
        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
        DI5_ToolBar1.diMet_LoadToolBarButtons()
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, so the list is rebuilt from
    ''' gdtsDSetQuestions after any change made while another window was active.
    ''' </summary>
    Private Sub FrmQuestions_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        loadDataSet()
        fillQuestions()
    End Sub

    ''' <summary>The Q rows in question order (SNo, the key's number).</summary>
    Friend Sub fillQuestions()
        Dim dvQuestions As DataView
        Dim lvItem As ListViewItem
        ' SNo is recomputed from each Q key before sorting, so "Q12" gives "12"; Replace strips
        ' every Q in the key.
        For Each drRow As DataRow In gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key like 'Q%'")
            drRow("SNo") = Replace(drRow("Key").ToString, "Q", "")
        Next
        ' AND binds tighter than OR, so this keeps Q rows whose Grid_ID is '-1' plus every row
        ' whose AnsType is 'Grid Type', whatever its key. Rows that belong to a grid are hidden.
        dvQuestions = New DataView(gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME), "Key like 'Q%' AND Grid_ID = '-1' OR AnsType = 'Grid Type'", "SNo", DataViewRowState.CurrentRows)
        lvwQuestions.Items.Clear()
        For Each drv As DataRowView In dvQuestions
            lvItem = lvwQuestions.Items.Add(drv("Key").ToString)
            lvItem.SubItems.Add(drv("IUS").ToString)
            lvItem.SubItems.Add(drv("AnsType").ToString)
            lvItem.SubItems.Add(drv("Required").ToString)
            ' The Tag carries the key that openQuestion and deleteQuestion receive.
            lvItem.Tag = drv("Key").ToString
        Next
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                openQuestion("")
            Case DI5_ToolBar.clsButton.ButtonTypes.Edit_button
                ' With nothing selected, Edit does nothing.
                If lvwQuestions.SelectedItems.Count > 0 Then openQuestion(lvwQuestions.SelectedItems(0).Tag.ToString)
            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button
                If lvwQuestions.SelectedItems.Count > 0 AndAlso _
                        showMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                    deleteQuestion(lvwQuestions.SelectedItems(0).Tag.ToString)
                End If
        End Select
    End Sub

    Private Sub lvwQuestions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwQuestions.DoubleClick
        If lvwQuestions.SelectedItems.Count > 0 Then openQuestion(lvwQuestions.SelectedItems(0).Tag.ToString)
    End Sub

    ''' <summary>An empty key opens the dialog for new questions (with Apply); a key edits that question.</summary>
    Private Sub openQuestion(ByVal sKey As String)
        ' A fresh dialog is assigned to the WithEvents field so that its PassValues events reach
        ' moFrmSelectIUS_PassValues while it is open.
        moFrmSelectIUS = New FrmSelectIUS
        If sKey.Length > 0 Then
            moFrmSelectIUS.prp_id = sKey
            ' When editing, Apply is hidden. Only a new question keeps Apply, where each apply
            ' sends an empty QNumber and adds another row.
            moFrmSelectIUS.prp_showApplyButton = False
        End If
        moFrmSelectIUS.ShowDialog()
        ' Clearing the field unhooks the dialog's events once it closes.
        moFrmSelectIUS = Nothing
        fillQuestions()
    End Sub

    Friend Sub deleteQuestion(ByVal sKey As String)
        For Each drRow As DataRow In gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).Select("Key = '" & sKey & "'")
            drRow.Delete()
        Next
        ' AcceptChanges removes the deleted rows from the table outright. Other keys are not
        ' renumbered.
        gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME).AcceptChanges()
        ' gbSaved is cleared on every change so that the form counts as unsaved.
        gbSaved = False
        fillQuestions()
    End Sub

    ''' <summary>
    ''' One apply of the question dialog. QNumber is the key being edited, or "" for a new question,
    ''' which gets the next Q key. Option questions keep their subgroups on the options (str_ID), so
    ''' only the others store a question subgroup.
    ''' </summary>
    Friend Sub moFrmSelectIUS_PassValues(ByVal IndicatorName As String, ByVal IndicatorGid As String, ByVal UnitName As String, _
            ByVal UnitGid As String, ByVal SubgroupName As String, ByVal Subgroupgid As String, ByVal HeaderText As String, _
            ByVal QuestionText As String, ByVal Type As String, ByVal bMultiTypeQuestion As Boolean, ByVal iheaderID As Integer, _
            ByVal sQuestionNo As String, ByVal str_ID As String, ByVal QNumber As String, ByVal sDataValue As String, _
            ByVal bRequired As Boolean, ByVal sMaxValue As String, ByVal sMinValue As String, ByVal sDefaultValue As String, _
            ByVal sGrid_ID As String) Handles moFrmSelectIUS.PassValues
        Dim dtQuestions As DataTable = gdtsDSetQuestions.Tables(QUESTION_TABLE_NAME)
        Dim dRow As DataRow
        Try
            If QNumber.Length = 0 Then
                dRow = dtQuestions.NewRow
                ' The new key is the count of existing Q rows plus one. For example, two Q rows
                ' give "Q3".
                dRow("Key") = "Q" & (dtQuestions.Select("Key like 'Q%'").Length + 1)
            Else
                ' A key with no matching row throws at (0), and the Catch below reports it.
                dRow = dtQuestions.Select("Key = '" & QNumber & "'")(0)
            End If
            dRow("IUS") = QuestionText
            dRow("I_Gid") = IndicatorGid
            dRow("U_Gid") = UnitGid
            ' Multi-type questions get an empty S_Gid because their subgroups travel in str_ID.
            dRow("S_Gid") = IIf(bMultiTypeQuestion, "", Subgroupgid)
            dRow("AnsType") = Type
            dRow("Str_ID") = str_ID
            dRow(GRID_ID_COLUMN_NAME) = sGrid_ID
            dRow("Default_Value") = sDefaultValue
            dRow("DATA_VALUE") = sDataValue
            ' A question number of "4" is stored as "Q4". An empty number is stored as "".
            dRow("Q_Txt") = IIf(sQuestionNo.Length = 0, "", "Q" & sQuestionNo)
            ' A header ID of 0 means no header and is stored as "".
            dRow("Q_Header") = IIf(iheaderID = 0, "", iheaderID)
            dRow("Required") = bRequired
            dRow("Min") = sMinValue
            dRow("Max") = sMaxValue
            dRow("SNo") = Replace(dRow("Key").ToString, "Q", "")
            ' Only a new row is still Detached. An edited row is already in the table, so it is
            ' never added twice.
            If dRow.RowState = DataRowState.Detached Then dtQuestions.Rows.Add(dRow)
            ' All rows are marked Unchanged, so row state does not record what was edited.
            dtQuestions.AcceptChanges()
            gbSaved = False
            ' The list is refreshed after every apply, so rows added while the dialog stays open
            ' appear at once.
            fillQuestions()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Finish is enabled in the Load handler.
        saveFile(True)
    End Sub
End Class
