' Lets the user build an ordered list of sort columns, each ascending or descending, by moving
' fields from an "available" list view to a "selected" one. Each list item stores the database
' column name in Tag and the direction in subitem 1. In the selected list the direction is also
' shown by image index 6 for ASC and 7 for DESC. Getsort must be called first, because it builds
' the columns, layout, images, language text and both lists from a fixed field table and
' goUserSelection.Sort. Every edit rebuilds msSort, and OK raises the sort event with it and sets
' ChangeRequired.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.RelationshipViewer
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Structure

Public Class FrmDE_Sort
    Inherits RTLForm

    ''' <summary>
    ''' Comma-separated "Column Direction" pairs in the selected list's order, for example "Area_ID
    ''' ASC,Data DESC"; this is what the sort event sends.
    ''' </summary>
    Private msSort As String = ""
    ''' <summary>
    ''' Set only by OK, so it stays False when the form is closed with Cancel or the close box.
    ''' </summary>
    Private mbChangeRequired As Boolean
    Dim oToolTip As ToolTip
    ''' <summary>
    ''' Raised from OK with the final sort string, before the form closes.
    ''' </summary>
    Public Event sort(ByVal str As String)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The form, its panels and both list views follow the global right-to-left flag so the
        ' layout mirrors for RTL languages.
        Me.Mirrored = gbRTL
        If gbRTL Then
            pnlSort.Mirrored = True
            pnlSortAvl.Mirrored = True
            pnlSortAvlTop.Mirrored = True
            pnlSortSel.Mirrored = True
            pnlSortSelTop.Mirrored = True
            lstSortAvl.Mirrored = True
            lstSortSel.Mirrored = True
        End If

        spltSort.Mirrored = gbRTL
    End Sub

    Public ReadOnly Property ChangeRequired() As Boolean
        Get
            Return mbChangeRequired
        End Get
    End Property

    Private Sub lstSortAvl_SelectItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortSelect.Click, lstSortAvl.DoubleClick
        Dim lvItem As ListViewItem

        'loops for each item selected in available list view
        For Each lvItem In lstSortAvl.SelectedItems
            ' Subitem 1 of an available item is always "ASC", so newly selected fields start
            ' ascending; AddSort skips any field whose column is already selected.
            AddSort(True, lvItem.Tag.ToString, lvItem.Text, False, lvItem.SubItems(1).Text)
        Next lvItem

        UpdateSortString()
        ShowSortCount()
        lvItem = Nothing
    End Sub

    Private Sub lstsortAvl_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortSelectAll.Click
        Dim lvItem As ListViewItem

        'loops for each item in available list view
        For Each lvItem In lstSortAvl.Items
            ' Adds every available field in table order; fields already selected are skipped, so
            ' the existing selection keeps its order.
            AddSort(True, lvItem.Tag.ToString, lvItem.Text, False, lvItem.SubItems(1).Text)
        Next lvItem
        UpdateSortString()
        ShowSortCount()
        lvItem = Nothing
    End Sub

    Private Sub lstsortSel_RemoveItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortRemove.Click, lstSortSel.DoubleClick
        Dim lvItem As ListViewItem
        Dim orectListView As Point

        orectListView = Me.PointToClient(Cursor.Position)
        ' Removal only goes ahead when the pointer's form X is at least the available panel
        ' width plus the splitter plus 16. Keyboard calls read Cursor.Position too, so they are
        ' also held to this check.
        If orectListView.X < (pnlSortAvl.Width + spltSort.Width + 16) Then Exit Sub

        'loops for each selected item in selected indicators list view
        For Each lvItem In lstSortSel.SelectedItems
            ' Removing items shifts the later ones down; msSort is then rebuilt from what remains,
            ' just as UpdateSortString does.
            lvItem.Remove()
        Next lvItem

        msSort = ""

        For Each lvItem In lstSortSel.Items
            If msSort.Length > 0 Then msSort = msSort & ","
            msSort = msSort & lvItem.Tag.ToString + " " + lvItem.SubItems(1).Text
        Next lvItem

        ShowSortCount()
        lvItem = Nothing
    End Sub

    Private Sub lstsortSel_RemoveAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortRemoveAll.Click

        lstSortSel.Items.Clear()
        msSort = ""
        ShowSortCount()
    End Sub

    ''' <summary>
    ''' Handles key-up on both lists, and the sender's name decides the action. Enter adds from the
    ''' available list or removes from the selected list; Delete removes; Ctrl+A selects every item
    ''' in the list that raised the event.
    ''' </summary>
    Private Sub Keyboard_Shortcuts_sort(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSortAvl.KeyUp, lstSortSel.KeyUp
        Dim i As Integer
        Dim objList As ListView

        Select Case e.KeyCode
            Case Keys.Enter
                ' Passing Nothing is enough because the handlers ignore sender and e, although
                ' removal still checks the cursor position.
                If CType(sender, ListView).Name.ToLower = "lstsortavl" Then lstSortAvl_SelectItems(Nothing, Nothing)
                If CType(sender, ListView).Name.ToLower = "lstsortsel" Then lstsortSel_RemoveItems(Nothing, Nothing)
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsortsel" Then lstsortSel_RemoveItems(Nothing, Nothing)
            Case Keys.A
                If e.Control = False Then Exit Sub
                objList = CType(sender, ListView)
                For i = 0 To objList.Items.Count - 1
                    objList.Items(i).Selected = True
                Next
        End Select
        ' Runs after any key, so the header counts stay current even when the key did nothing.
        ShowSortCount()
    End Sub

    Private Sub lstSortSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSortSel.MouseUp
        Dim lvItem As ListViewItem
        Dim ex As Exception

        Try
            ' A click counts as a direction toggle only when it lands within 16 pixels of the
            ' selected item's left edge, where the ASC/DESC icon is drawn. With nothing selected,
            ' SelectedItems(0) throws and the empty Catch ends the handler without a change.
            If e.X <= (lstSortSel.SelectedItems(0).Bounds.X + 16) Then

                If lstSortSel.SelectedItems(0).ImageIndex = 7 Then
                    lstSortSel.SelectedItems(0).ImageIndex = 6
                    lstSortSel.SelectedItems(0).SubItems(1).Text = "ASC"
                Else
                    lstSortSel.SelectedItems(0).ImageIndex = 7
                    lstSortSel.SelectedItems(0).SubItems(1).Text = "DESC"
                End If
                ' The direction has changed in place, so only the sort string is rebuilt; the
                ' counts stay the same.
                msSort = ""

                For Each lvItem In lstSortSel.Items
                    If msSort.Length > 0 Then msSort = msSort & ","
                    msSort = msSort & lvItem.Tag.ToString + " " + lvItem.SubItems(1).Text
                Next lvItem
            End If

        Catch ex

        End Try
    End Sub

    ''' <summary>
    ''' Moves each selected item up one place by inserting a selected clone above it and removing
    ''' the original, which the insert has pushed to nIndex + 1. For example, with A,B,C and B
    ''' selected, the clone goes to 0 (B',A,B,C), then index 2 is removed, giving B',A,C. An item
    ''' already at index 0 stays where it is.
    ''' </summary>
    Private Sub btnSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortUp.Click
        Dim lvItem As ListViewItem
        Dim nIndex As Integer
        Dim i As Integer

        For Each lvItem In lstSortSel.SelectedItems
            nIndex = lstSortSel.Items.IndexOf(lvItem)
            If nIndex > 0 Then
                lstSortSel.Items.Insert(nIndex - 1, CType(lstSortSel.Items(nIndex).Clone, ListViewItem)).Selected = True
                lstSortSel.Items.RemoveAt(nIndex + 1)
            End If
        Next
        UpdateSortString()
        lvItem = Nothing
        nIndex = 0
        i = 0
    End Sub

    Private Sub btnSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortDown.Click
        Dim lvItem As ListViewItem
        Dim nIndex As Integer
        Dim i As Integer

        ' The selection is copied first because each move replaces items. Walking it from last to
        ' first moves the lowest item before the ones above it.
        Dim aSelItems(lstSortSel.SelectedItems.Count - 1) As ListViewItem
        lstSortSel.SelectedItems.CopyTo(aSelItems, 0)
        For i = aSelItems.Length - 1 To 0 Step -1
            lvItem = aSelItems(i)

            nIndex = lstSortSel.Items.IndexOf(lvItem)

            If nIndex < lstSortSel.Items.Count - 1 Then
                ' The clone goes two places down, because the original still sits above it, and
                ' then the original is removed. For example, with A,B,C and A selected, insert at
                ' 2 gives A,B,A',C, and removing index 0 leaves B,A',C. The last item cannot move
                ' down.
                lstSortSel.Items.Insert(nIndex + 2, CType(lstSortSel.Items(nIndex).Clone, ListViewItem)).Selected = True
                lstSortSel.Items.RemoveAt(nIndex)
            End If
        Next
        UpdateSortString()
        lvItem = Nothing
        nIndex = 0
        i = 0
    End Sub

    Private Sub ShowSortCount()
        Dim xd As XmlDocument

        xd = GetLanguageFile("")

        ' An empty list shows the header with a blank count instead of zero.
        If lstSortAvl.Items.Count > 0 Then DE_Module.SetLabelPanel(lblSortAvlHeader, "AVAILABLE", lstSortAvl.Items.Count) Else DE_Module.SetLabelPanel(lblSortAvlHeader, "AVAILABLE", "")
        If lstSortSel.Items.Count > 0 Then DE_Module.SetLabelPanel(lblSortSelHeader, "SELECTED", lstSortSel.Items.Count) Else DE_Module.SetLabelPanel(lblSortSelHeader, "SELECTED", "")

        xd = Nothing
    End Sub

    Private Sub LoadImages()

        btnSortDown.Image = gfrmMain.imgList16X16.Images.Item(1)
        btnSortUp.Image = gfrmMain.imgList16X16.Images.Item(0)
    End Sub

    ''' <summary>
    ''' Recomputes positions from the current form width and is called from Getsort and on every
    ''' resize. The available panel takes half of what the splitter leaves. OK/Cancel and the
    ''' toolbar buttons are chained leftward from each panel's right edge with fixed gaps.
    ''' </summary>
    Private Sub SetPageLayout()

        pnlSort.Width = Me.Width
        pnlSortAvl.Width = (Me.Width - spltSort.Width) / 2

        btnCancel.Left = Me.Width - btnCancel.Width - 20
        btnOk.Left = btnCancel.Left - btnOk.Width - 6

        DE_Module.SetControlGradientEffect(pnlSortAvlTop, DE_Module.GRAD_EffectFor.BACKGROUND)
        DE_Module.SetControlGradientEffect(pnlAvlGrad1, DE_Module.GRAD_EffectFor.BOTTOM_LINE1)
        DE_Module.SetControlGradientEffect(pnlAvlGrad2, DE_Module.GRAD_EffectFor.BOTTOM_LINE2)

        DE_Module.SetControlGradientEffect(pnlSortSelTop, DE_Module.GRAD_EffectFor.BACKGROUND)
        DE_Module.SetControlGradientEffect(pnlSelGrad1, DE_Module.GRAD_EffectFor.BOTTOM_LINE1)
        DE_Module.SetControlGradientEffect(pnlSelGrad2, DE_Module.GRAD_EffectFor.BOTTOM_LINE2)

        btnSortDown.Left = pnlSortSelTop.Width - btnSortDown.Width - 5
        btnSortUp.Left = btnSortDown.Left - btnSortUp.Width - 2
        lblSortSep.Left = btnSortUp.Left - lblSortSep.Width - 2
        btnSortRemoveAll.Left = lblSortSep.Left - btnSortRemoveAll.Width - 2
        btnSortRemove.Left = btnSortRemoveAll.Left - btnSortRemove.Width - 5

        btnSortSelectAll.Left = pnlSortAvlTop.Width - btnSortSelectAll.Width - 5
        btnSortSelect.Left = btnSortSelectAll.Left - btnSortSelect.Width - 5


    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xd As XmlDocument

        xd = GetLanguageFile("")

        pnlSort.Mirrored = gbRTL
        pnlClose.Mirrored = gbRTL

        pnlSortAvl.Mirrored = gbRTL
        pnlSortAvlTop.Mirrored = gbRTL
        pnlSortSel.Mirrored = gbRTL
        pnlSortSelTop.Mirrored = gbRTL


        ' In VB, CInt(True) is -1, so Math.Abs gives 1 (RightToLeft.Yes) for RTL and 0 (No)
        ' otherwise.
        spltSort.RightToLeft = Math.Abs(CInt(gbRTL))

        Me.Text = GetLngStringValue(xd, "SORT")

        ' The one ToolTip is reused; clearing it before re-adding keeps repeated calls from
        ' stacking old tooltip text.
        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(btnOk, GetLngStringValue(xd, "OK"))
        oToolTip.SetToolTip(btnSortDown, GetLngStringValue(xd, "MOVEDOWN"))
        oToolTip.SetToolTip(btnSortUp, GetLngStringValue(xd, "MOVEUP"))
        oToolTip.SetToolTip(btnSortRemove, GetLngStringValue(xd, "REMOVEHIGHLIGHTED"))
        oToolTip.SetToolTip(btnSortRemoveAll, GetLngStringValue(xd, "REMOVEALL"))
        oToolTip.SetToolTip(btnSortSelect, GetLngStringValue(xd, "SELECTHIGHLIGHTED"))
        oToolTip.SetToolTip(btnSortSelectAll, GetLngStringValue(xd, "SELECTALL"))
        oToolTip.SetToolTip(btnCancel, GetLngStringValue(xd, "CANCEL"))

        xd = Nothing
    End Sub


    ''' <summary>
    ''' Rebuilds msSort from scratch in the selected list's current order. Any handler that adds,
    ''' reorders or re-directs items must call this or repeat it.
    ''' </summary>
    Private Sub UpdateSortString()

        msSort = ""

        Dim lvItem As ListViewItem
        For Each lvItem In lstSortSel.Items
            If msSort.Length > 0 Then msSort = msSort & ","
            msSort = msSort & lvItem.Tag.ToString + " " + lvItem.SubItems(1).Text
        Next lvItem
    End Sub
    Public Sub Getsort()

        ' Both lists are emptied, so the count check below never exits, and the method rebuilds
        ' everything each time it is called.
        lstSortAvl.Items.Clear()
        lstSortSel.Items.Clear()
        If lstSortAvl.Items.Count > 0 Then Exit Sub

        SetPageLayout()
        LoadImages()
        ApplyLanguageSettings()

        Dim drvSortOrder As DataRowView
        Dim sSort() As String
        Dim sSortl() As String
        Dim sSortOrder() As String
        Dim saSortOrder() As String
        Dim i As Integer
        Dim j As Integer
        Dim xdSortlng As XmlDocument
        ' Each entry is "LanguageKey Column Direction": the key gives the display text from the
        ' language file, the column becomes the item's Tag, and the direction becomes subitem 1.
        sSortOrder = Split("TimePeriod TimePeriod ASC,AreaID Area_ID ASC,AreaName Area_Name ASC,Indicator Indicator_Name ASC,Unit Unit_Name ASC,Subgroup Subgroup_Val ASC,Source IC_Name ASC ,DataValue Data ASC", ",")
        ' The saved sort uses the same "Column Direction" comma format that msSort produces.
        saSortOrder = Split(goUserSelection.Sort, ",")

        xdSortlng = GetLanguageFile("")

        ' Only the first column is visible at 95% of the list width. The two zero-width columns
        ' keep subitems, including the direction, out of view.
        lstSortAvl.Columns.Add(GetLngStringValue(xdSortlng, "SORT"), CInt(lstSortAvl.Width * 0.95), HorizontalAlignment.Left)
        lstSortAvl.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortAvl.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortAvl.SmallImageList = gfrmMain.imgIUS

        For i = 0 To sSortOrder.Length - 1
            sSort = Split(sSortOrder(i), " ")


            AddSort(False, sSort(1), GetLngStringValue(xdSortlng, sSort(0)), True, sSort(2))
        Next

        '/// to get selected items

        lstSortSel.Columns.Add(GetLngStringValue(xdSortlng, "SORT"), CInt(lstSortSel.Width * 0.95), HorizontalAlignment.Left)
        lstSortSel.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortSel.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortSel.SmallImageList = gfrmMain.imgIUS
        For i = 0 To saSortOrder.Length - 1
            For j = 0 To sSortOrder.Length - 1
                ' A saved entry with no direction, such as "Area_ID", is padded to "Area_ID ASC".
                sSort = Split(saSortOrder(i), " ")
                If sSort.Length = 1 Then
                    ReDim Preserve sSort(1)
                    sSort(1) = "ASC"
                End If
                ' The saved column is matched as a substring of a whole table entry, so "Area_ID"
                ' finds "AreaID Area_ID ASC". Any entry containing it is added, with the saved
                ' direction, and empty entries are skipped.
                If sSort(0).Length > 0 AndAlso sSortOrder(j).IndexOf(sSort(0)) > -1 Then

                    sSortl = Split(sSortOrder(j), " ")
                    ' p_Loading is True here, so AddSort does not check for duplicates while
                    ' restoring the saved order.
                    AddSort(True, sSortl(1), GetLngStringValue(xdSortlng, sSortl(0)), True, sSort(1))
                End If
            Next
        Next
        UpdateSortString()
        ShowSortCount()
        drvSortOrder = Nothing
        xdSortlng = Nothing
    End Sub

    ''' <summary>
    ''' Adds one field to the selected list when p_SelectedList is True, or to the available list
    ''' otherwise. Only additions to the selected list that are not part of loading are checked
    ''' against existing Tags and silently dropped on a match.
    ''' </summary>
    Private Sub AddSort(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_OptionName As String, ByVal p_Loading As Boolean, Optional ByVal sOrder As String = "ASC")

        Dim bAdd As Boolean = True
        Dim i As Integer
        Dim lvItem As ListViewItem
        Dim sIndicatorId() As String

        ' The array has one more slot than there are items; the extra slot stays Nothing and
        ' matches no column ID.
        ReDim sIndicatorId(lstSortSel.Items.Count)
        For i = 0 To lstSortSel.Items.Count - 1
            sIndicatorId(i) = lstSortSel.Items.Item(i).Tag.ToString
        Next i

        ' If new item is to be added to selected indicators listview,
        'check for duplicates, if(not loading user selection) & (new item already exists in resp. listview then do not add that item
        If p_SelectedList = True Then
            If p_Loading = False Then
                If Array.IndexOf(sIndicatorId, p_ID) > -1 Then
                    bAdd = False
                End If
            End If
        End If

        'if required to be added then add it to respective list view
        If bAdd = True Then

            lvItem = New ListViewItem
            lvItem.Tag = p_ID
            lvItem.Text = p_OptionName
            lvItem.SubItems.Add(sOrder)
            If p_SelectedList = True Then
                ' Any direction other than exactly "ASC" gets the descending icon.
                lvItem.ImageIndex = IIf(sOrder = "ASC", 6, 7)
                lstSortSel.Items.Add(lvItem)
            Else
                ' Available items always show the ascending icon, whatever sOrder is passed.
                lvItem.ImageIndex = 6
                lstSortAvl.Items.Add(lvItem)
            End If
            lvItem = Nothing
        End If
        bAdd = False
        lvItem = Nothing
        sIndicatorId = Nothing
    End Sub

    Private Sub lstsortSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSortSel.DragDrop

        Dim sIData As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Dim selitems As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Dim lvItem As ListViewItem

        ' The drag started by lstsortAvl_ItemDrag carries the available list's SelectedItems
        ' collection. Data in any other format fails the TryCast and the drop does nothing.
        sIData = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), System.Windows.Forms.ListView.SelectedListViewItemCollection)
        If sIData Is Nothing Then Exit Sub
        selitems = sIData
        'loops for each item selected in available list view

        For Each lvItem In selitems
            ' Dropped items go through the same duplicate check as the Select button.
            AddSort(True, lvItem.Tag.ToString, lvItem.Text, False, lvItem.SubItems(1).Text)
        Next lvItem
        UpdateSortString()
        ShowSortCount()
        sIData = Nothing
        selitems = Nothing
        lvItem = Nothing
    End Sub

    Private Sub lstsortSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSortSel.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' KeyState 1 means only the left mouse button is down, which gives a copy effect.
            ' Non-text data, such as the dragged item collection, is accepted with every effect so
            ' the drop can reach DragDrop.
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstsortAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstSortAvl.ItemDrag
        ' The whole current selection is dragged, not just the item under the pointer.
        lstSortAvl.DoDragDrop(lstSortAvl.SelectedItems, DragDropEffects.All)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Listeners get the sort string before ChangeRequired is set and before the form closes.
        RaiseEvent sort(msSort)
        mbChangeRequired = True
        Me.Close()

    End Sub

    Private Sub spltSort_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltSort.Paint
        ' The splitter bar is painted with the shared gradient on each paint, using the event's
        ' graphics.
        DE_Module.SetControlGradientEffect(CType(sender, Control), DE_Module.GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub FrmDE_Sort_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Layout is suspended while SetPageLayout moves many controls, so the form lays out once
        ' afterward.
        Me.SuspendLayout()
        SetPageLayout()
        Me.ResumeLayout()
    End Sub
End Class
