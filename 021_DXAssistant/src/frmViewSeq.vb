' Lets the user reorder the assistant views of the current topic in a list and writes that order
' back to the database for every default language. On activation it reads the topic and file
' chosen on other forms through shared globals, reapplies the language text and reloads the list
' from the current language's Assistant table in Assistant_Order order. The up and down buttons
' move the selected row by inserting a clone at its new slot and removing the old row. Finish
' stores the list order, updates the original file and clears objects, while Previous, Next and
' form selection leave this form without writing the sequence.
Imports DI5_MessageBox
Imports DI5_DB
Imports DI5_ToolBar
Imports System.Xml
Imports DI5_ToolBar.DI5_ToolBar
Imports DI5_CaptionBar
Imports DI5_NavigationBar

Public Class frmViewSeq
    ''' <summary>
    ''' Holds the last file seen by this form, so activation can tell when gsLastSelectedFile has
    ''' changed.
    ''' </summary>
    Dim msLastFilePath As String = ""
    Dim miTopicNid As Integer
    Dim msTopic As String = String.Empty
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        ' The local topic id is refreshed only when a different file has been chosen, but FillList
        ' and SaveSequences read giTopicNid directly.
        If gsLastSelectedFile <> msLastFilePath Then
            miTopicNid = giTopicNid

            msLastFilePath = gsLastSelectedFile
        End If


        ApplyUserPreferences()
        ' Runs on every activation and clears the list, so any reordering not saved with Finish is
        ' lost.
        FillList()
        lblTopic.Text = gsTopicName
    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        ApplyUserPreferences()
        ' On this form Cancel is disabled and Finish is enabled.
        Me.ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False
        Me.ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        DisableAllToolBarButtons(Me.ucDI5ToolBar)
    End Sub

    Private Sub ucDI5NavigationBar_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        SaveSequences()
        UpdateOriginalFile()

        ClearObjects(False)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        SaveSelectedValue()
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        SaveSelectedValue()
        UpdateOriginalFile()

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            SaveSelectedValue()
            UpdateOriginalFile()
            FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub

    Public Sub SaveSequences()
        Dim lDbView As DataView
        lDbView = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
        Dim liSortOrder As Integer


        ' Each default language has its own table, named from the prefix, "Assistant_" and the
        ' language code, and each table gets the same order.
        For Each drowv As DataRowView In lDbView

            Dim lsInsertSql As String = ""
            ' Resets for each language so every table is numbered from 1; for rows A, B and C the
            ' values are 1, 2 and 3 in each table.
            liSortOrder = 0
            lsInsertSql = gsTblPrefix & "Assistant_" & drowv("Language_Code").ToString

            For Each lListViewitemSel As ListViewItem In lstSel.Items
                liSortOrder = liSortOrder + 1
                ' The row's Tag, its raw Assistant_Type, identifies the record that gets this
                ' position.
                goDE_DB.ExecuteNonQuery(goDE_Queries.UpdateViewSequence(lsInsertSql, liSortOrder, CStr(giTopicNid), CStr(lListViewitemSel.Tag)))

            Next

        Next
        ' Blocks the UI thread for one second after all updates.
        System.Threading.Thread.Sleep(1000)
    End Sub
    Public Sub ApplyUserPreferences()
        Dim lXd As XmlDocument = GetLanguageFile("")

        Me.ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(5, 1)
        MakeNavigationCombo(Me.ucDI5NavigationBar)
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Dim tooltip1 As New ToolTip()
        ' Sets the fixed column header that FillList uses.
        msTopic = "Topic"
        SetNavigationBarText(lXd, Me.ucDI5NavigationBar)
        SetToolBarText(lXd, Me.ucDI5ToolBar)


        lXd = Nothing

    End Sub
    Public Sub mnuClearHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSel.DoubleClick

    End Sub

    Private Sub frmViewSeq_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub SaveSelectedValue()
        If IsNothing(lstSel.Items) Then Return
        If lstSel.Items.Count <= 0 Then Return


    End Sub

    Private Sub FillList()
        Me.Cursor = Cursors.WaitCursor
        Me.lstSel.SuspendLayout()


        lstSel.Columns.Clear()
        lstSel.Items.Clear()

        Me.lstSel.FullRowSelect = True
        Me.lstSel.HideSelection = False
        Me.lstSel.MultiSelect = False

        ' Adds a single column as wide as the list.
        lstSel.Columns.Add(msTopic, Me.lstSel.Width, HorizontalAlignment.Left)


        Dim loDbView As DataView
        Dim loAssistantTable As DataTable = New DataTable
        ' Reads from the current language's table only and filters by giTopicNid, with ascending
        ' order so the list shows the saved sequence.
        loAssistantTable = goDE_DB.ExecuteDataset(goDE_Queries.GetALLTopics(gsTblPrefix & "Assistant" & goDE_Queries.Language, " Where Topic_Nid=" & giTopicNid & " Order by Assistant_Order asc")).Tables(0)


        loDbView = loAssistantTable.DefaultView
        Dim lListViewitem As ListViewItem
        For Each drowv As DataRowView In loDbView
            lListViewitem = New ListViewItem

            lListViewitem.Text = GetViewName(CStr(drowv("Assistant_Type")))
            ' Text shows the display name, and Tag keeps the raw type that SaveSequences writes
            ' back.
            lListViewitem.Tag = drowv("Assistant_Type")
            lstSel.Items.Add(lListViewitem)
            lListViewitem = Nothing
        Next


        Me.lstSel.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub


    Public Sub ShowCount()

        If lstSel.Items.Count <= 0 Then Return


    End Sub


    Private Sub btnDVUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDVUp.Click
        Dim lIndex As Integer
        Dim selE As ListViewItem
        Dim llistViewSortedCol As Integer
        For Each selE In lstSel.SelectedItems
            lIndex = lstSel.Items.IndexOf(selE)
            ' The first row cannot move up and is left in place.
            If lIndex > 0 Then
                ' For a row at index 2, the clone goes in at 1 and the original shifts to 3, which
                ' RemoveAt then removes; the clone is selected so the selection follows the move.
                lstSel.Items.Insert(lIndex - 1, DirectCast(lstSel.Items(lIndex).Clone, ListViewItem)).Selected = True
                lstSel.Items.RemoveAt(lIndex + 1)
            End If
        Next

        selE = Nothing
        lIndex = Nothing
        llistViewSortedCol = Nothing
    End Sub

    Private Sub btnDvdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDvdown.Click
        Dim lIndex As Integer
        Dim selE As ListViewItem
        Dim lListViewSortedCol As Integer
        For Each selE In lstSel.SelectedItems
            lIndex = lstSel.Items.IndexOf(selE)
            ' The last row cannot move down.
            If lIndex < lstSel.Items.Count - 1 Then
                ' For a row at index 1 of 4, the clone goes in at 3, just after the next row;
                ' removing the original at 1 then shifts the clone to index 2.
                lstSel.Items.Insert(lIndex + 2, DirectCast(lstSel.Items(lIndex).Clone, ListViewItem)).Selected = True
                lstSel.Items.RemoveAt(lIndex)
            End If
        Next
        selE = Nothing
        lIndex = Nothing
        lListViewSortedCol = Nothing
    End Sub

End Class
