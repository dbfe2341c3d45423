' Lets the user group questionnaire questions into numbered pages: a tree lists the pages and a
' checked list holds the questions, and each page's ticks are stored in its "Pages" row. Activated
' reloads the shared gdtsDSetQuestions when needed, rebuilds both controls and selects the "Pages"
' root. Leaving a page node, losing the focus or pressing Finish writes the page's ticks back, and
' selecting a page ticks its stored questions. msLastPageNo links the two steps, with "-1" meaning
' no page is on show.
Imports System.Windows.Forms
Imports System.Data
Imports DevInfo

Public Class frmMultipleQuestions



    Private Const PAGE_TEXT As String = "Page "
    ''' <summary>
    ''' Tag of the page whose ticks the list shows. "-1" stands for the root node or a freshly
    ''' filled list, and then nothing is saved.
    ''' </summary>
    Private msLastPageNo As String = "-1"
    ''' <summary>
    ''' Grows by one element for every ticked item that savePageInfo writes, and Activated resets it
    ''' to a single element.
    ''' </summary>
    Private msPreviousSelectedQuestionArray(0) As String
    Private mbReloadDataSet As Boolean = False
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Runs on every activation, so the list and tree are rebuilt from the dataset each time the
    ''' step comes back into view.
    ''' </summary>
    Private Sub frmMultipleQuestions_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        applyUserPrefrences()
        Call fillNavigationCombo(uc_DI5_NavigationBar1)
        Try

            ' A reload is forced when no dataset exists yet or either reload flag is set. The old
            ' dataset is disposed and cleared before ProcessXMLDataset runs.
            If IsNothing(gdtsDSetQuestions) Or mbReloadDataSet Or [Global].gbReloadDataset Then
                If IsNothing(gdtsDSetQuestions) = False Then
                    gdtsDSetQuestions.Dispose()
                    gdtsDSetQuestions = Nothing
                End If
                Call ProcessXMLDataset()
                mbReloadDataSet = False
            End If
            ' SNo is taken from the key of question rows. For example, Key "Q15" gives SNo "15",
            ' while keys not starting with "Q" keep their SNo.
            For i As Integer = 0 To gdtsDSetQuestions.Tables("Question").Rows.Count - 1
                If gdtsDSetQuestions.Tables("Question").Rows(i).Item("Key").ToString.IndexOf("Q") = 0 Then
                    gdtsDSetQuestions.Tables("Question").Rows(i).Item("SNo") = Replace(gdtsDSetQuestions.Tables("Question").Rows(i).Item("Key"), "Q", "")
                End If
            Next
            fillQuestionsListView()
            fillTreeView()
            ' Selecting the root does not save, because both fills set msLastPageNo to "-1". It
            ' does not load either, because the root tag is "-1". The blank list therefore never
            ' overwrites a page.
            TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
            ReDim msPreviousSelectedQuestionArray(0)

        Catch ex As Exception
            showErrorMessage(ex)
        End Try

    End Sub
    Private Sub frmMultipleQuestions_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Activated refills the list unticked, so the ticks of the page on show are kept when the
        ' step loses the focus (to a message box or another step).
        If msLastPageNo <> "-1" Then savePageInfo(msLastPageNo)
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        ' The root node carries tag "-1" and has no ticks to show.
        If e.Node.Tag.ToString <> "-1" Then
            getPageInfo(e.Node.Tag)
        End If
        msLastPageNo = e.Node.Tag.ToString
    End Sub

    ''' <summary>
    ''' Fires before the selection moves, so the ticks still belong to the page being left.
    ''' </summary>
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        If msLastPageNo <> "-1" Then
            savePageInfo(msLastPageNo)
        End If
    End Sub
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Button 1 adds a page and button 4 removes the last one. Buttons 2 and 3 do nothing here.
        ' Both changing actions clear the global gbSaved and gbEdit flags first.
        Select Case iButtonLocation
            Case 1  'New page 
                gbSaved = False
                gbEdit = False
                createPageNode()

            Case 2
            Case 3
            Case 4
                Me.Cursor = Cursors.WaitCursor
                gbSaved = False
                gbEdit = False
                deleteLastPageInfo()
                Me.Cursor = Cursors.Default

        End Select
    End Sub

    ''' <summary>
    ''' Event raised when user clicks on the Next button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
    End Sub

    ''' <summary>
    ''' Event rasied when user clicks on the 'Cancel' button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        clearObjects(True)

    End Sub

    ''' <summary>
    ''' Displays the previous form on the click of Previous button on Navigation bar.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Passes this form's name and "PREVIOUS" to getNavigationForm and shows the form whose
        ' name it returns.
        findAndDisplayThisAppForm(getNavigationForm(oFormsArray, Me.Name, "PREVIOUS"), Me)
    End Sub

    ''' <summary>
    ''' Saves the file on the click of Finish button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' The ticks of the page on show are kept, as leaving it in the tree keeps them.
        If msLastPageNo <> "-1" Then savePageInfo(msLastPageNo)
        ' Runs after the save above, so the file includes the ticks of the page on show.
        saveFile(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        ' Picking this form's own entry does not redisplay it.
        If sFormName <> Me.Name Then
            findAndDisplayThisAppForm(sFormName, Me)
        End If
    End Sub

    ''' <summary>
    ''' applys user preferences.Sets title form,sets toolbar.
    ''' </summary>
    ''' <remarks></remarks>
    Sub applyUserPrefrences()
        Dim xmlLngDoc As New System.Xml.XmlDocument
        ' Load language xml 
        xmlLngDoc = GetLanguageFile()

        uc_DI5_CaptionBar.diprop_CaptionLeft = gsForms(5, 1)
        Me.Text = "DX App Form Generator"


        'Apply Toolbar Icon texts from language xml file
        SetToolBarText(xmlLngDoc, DI5_ToolBar1)

        'Disable All Toolbar Buttons
        disableAllToolBarButtons(DI5_ToolBar1)

        ' Runs after disableAllToolBarButtons, so only New and Delete end up enabled. In the
        ' reverse order the disable call would switch them off again.
        enableDisableToolBarButtons(DI5_ToolBar1)

        ' The Go To button stays disabled on this step.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False

        'Apply language
        Call ApplyLangugageSettings(xmlLngDoc)

    End Sub

    Private Sub enableDisableToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    Private Sub createPageNode()
        Dim iMaxNo As Integer = 0
        Dim tn As New TreeNode

        Dim dr As DataRow
        Try
            ' The new page number is one past the current child count. For example, pages 1 to 3
            ' give page 4, with an empty question list.
            iMaxNo = TreeView1.Nodes(0).Nodes.Count + 1
            tn.Text = PAGE_TEXT & iMaxNo
            tn.Tag = iMaxNo
            TreeView1.Nodes(0).Nodes.Add(tn)
            TreeView1.Nodes(0).ExpandAll()
            dr = gdtsDSetQuestions.Tables("Pages").NewRow
            dr.Item("Page_No") = iMaxNo
            dr.Item("Questions") = String.Empty
            gdtsDSetQuestions.Tables("Pages").Rows.Add(dr)
            ' Commits the new row so that it is not left as a pending change.
            gdtsDSetQuestions.Tables("Pages").AcceptChanges()

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub deleteLastPageInfo()
        Dim iMaxNo As Integer = 0

        Try

                Dim tnParent As TreeNode = TreeView1.Nodes(0)
                iMaxNo = tnParent.Nodes.Count
                ' Only the highest-numbered page node and its Pages row are removed; with no pages
                ' nothing happens.
                If iMaxNo > 0 Then
                    ' Matches on the tag of the last child node, which is the highest number when
                    ' pages were created in order.
                    For Each dr As DataRow In gdtsDSetQuestions.Tables("Pages").Select("Page_No ='" & tnParent.Nodes(iMaxNo - 1).Tag.ToString & "'")
                        gdtsDSetQuestions.Tables("Pages").Rows.Remove(dr)
                    Next
                    tnParent.Nodes(iMaxNo - 1).Remove()
                    tnParent.ExpandAll()
                End If
                tnParent = Nothing

        Catch ex As Exception
            ' Restores the cursor here because the toolbar handler's reset is skipped when the
            ' exception is caught.
            Me.Cursor = Cursors.Default
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub fillQuestionsListView()
        Dim lvitem As ListViewItem
        Dim dv As New DataView
        Try
            lvwQuestions.Items.Clear()
            ' The list comes back unticked, so the page marker is cleared to stop a later save
            ' from storing the empty ticks.
            msLastPageNo = "-1"

            dv = gdtsDSetQuestions.Tables("Question").DefaultView
            dv.RowFilter = ""
            ' Lists only rows whose key starts with "Q", leaving out aggregate and calculated
            ' answer types. Each item's tag is the SNo that page strings refer to.
            dv.RowFilter = "AnsType <>'AGGREGATE' AND AnsType <>'CALCULATE' AND Key like 'Q%'"
            dv.Sort = "SNO"

            For Each drvRow As DataRowView In dv
                lvitem = New ListViewItem

                lvitem.Text = drvRow.Item("SNO").ToString & " - " & drvRow.Item("IUS").ToString
                lvitem.Tag = drvRow.Item("SNO").ToString
                lvwQuestions.Items.Add(lvitem)
            Next
            ' The filter is cleared because the table's DefaultView is shared with other readers
            ' of the dataset.
            dv.RowFilter = ""

        Catch ex As Exception
            dv.RowFilter = ""
            showErrorMessage(ex)
        End Try

    End Sub

    Private Sub fillTreeView()
        Dim dv As New DataView
        Dim tnCurrent As TreeNode
        Dim TempNode As TreeNode

        Try
            msLastPageNo = "-1"
            ' Removes the existing root with all its page nodes so that the tree is rebuilt from
            ' the Pages table alone.
            TreeView1.Nodes(0).Remove()

            tnCurrent = New TreeNode
            tnCurrent.Tag = "-1"
            tnCurrent.Text = "Pages"
            TreeView1.Nodes.Add(tnCurrent)

            dv = gdtsDSetQuestions.Tables("Pages").DefaultView

            dv.Sort = "Page_No"

            For Each drvRow As DataRowView In dv
                TempNode = New TreeNode
                ' Each child's tag is its Page_No as text, which the save and load steps use to
                ' find the matching row.
                TempNode.Text = PAGE_TEXT & drvRow.Item("Page_No").ToString
                TempNode.Tag = drvRow.Item("Page_No").ToString
                TreeView1.Nodes(0).Nodes.Add(TempNode)
                TempNode = Nothing
            Next
            dv.RowFilter = ""
            TreeView1.Nodes(0).ExpandAll()
        Catch ex As Exception
            dv.RowFilter = ""
            showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clears every tick first, so a page with no row or an empty Questions value shows nothing
    ''' ticked.
    ''' </summary>
    Private Sub getPageInfo(ByVal pageNo As Integer)

        Dim drPageRows() As DataRow
        Dim sQuestionsArray() As String
        Dim lviQuestions As ListViewItem

        Try
            uncheckedQuestions()
            drPageRows = gdtsDSetQuestions.Tables("Pages").Select("Page_No ='" & pageNo & "'")
            If drPageRows.Length > 0 AndAlso drPageRows(0).Item("Questions").ToString.Length > 0 Then
                sQuestionsArray = Split(drPageRows(0).Item("Questions").ToString, ",")
                For Each lviQuestions In lvwQuestions.Items
                    ' The stored value is a comma list of "Q" plus SNo. For example, "Q3,Q7" ticks
                    ' the items tagged "3" and "7".
                    If Array.IndexOf(sQuestionsArray, "Q" & lviQuestions.Tag.ToString) <> -1 Then
                        lviQuestions.Checked = True
                        lviQuestions.BackColor = Color.White
                    End If
                Next
            End If

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub uncheckedQuestions()
        Dim lviQuestions As ListViewItem
        Try
            If lvwQuestions.Items.Count > 0 Then
                For Each lviQuestions In lvwQuestions.Items
                    lviQuestions.Checked = False
                    lviQuestions.BackColor = Color.White
                Next
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub savePageInfo(ByVal pageNo As Integer)
        Dim drPageRows() As DataRow
        Dim sQuestions As String = String.Empty
        Dim lviQuestions As ListViewItem
        Try
            ' An empty list means there is nothing to save, and returning here keeps the page's
            ' stored questions from being wiped.
            If lvwQuestions.Items.Count = 0 Then Exit Sub
            drPageRows = gdtsDSetQuestions.Tables("Pages").Select("Page_No ='" & pageNo & "'")
            ' Has no effect when no Pages row carries this number.
            If drPageRows.Length > 0 Then
                sQuestions = String.Empty
                For Each lviQuestions In lvwQuestions.CheckedItems
                    If sQuestions.Length > 0 Then
                        sQuestions = sQuestions & ","
                    End If
                    ' Builds the stored list in list order. For example, ticked items tagged 3 and
                    ' 7 give "Q3,Q7", which getPageInfo reads back.
                    sQuestions = sQuestions & "Q" & lviQuestions.Tag.ToString
                    ' ReDim Preserve to the current length raises the upper bound by one, keeping
                    ' earlier entries.
                    ReDim Preserve msPreviousSelectedQuestionArray(msPreviousSelectedQuestionArray.Length)
                    msPreviousSelectedQuestionArray(msPreviousSelectedQuestionArray.Length - 1) = lviQuestions.Tag.ToString
                Next
                drPageRows(0).Item("Questions") = sQuestions
                ' Commits the edited row straight away, in the same way as page creation does.
                gdtsDSetQuestions.Tables("Pages").AcceptChanges()
            End If

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
    Private Sub ApplyLangugageSettings(ByRef xmlLngFile As System.Xml.XmlDocument)
        Dim oToolTip As ToolTip = New ToolTip

        ' Only the question column header and the navigation tooltips are localised here.
        colQuestions.Text = GetLngString(xmlLngFile, "DX_FG_QUESTIONS")

        'Set the Tooltip for Navigation bar buttons 
        SetNavigationToolTip(xmlLngFile, uc_DI5_NavigationBar1)

    End Sub

    Private Sub lvwQuestions_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwQuestions.ItemChecked

    End Sub

End Class
