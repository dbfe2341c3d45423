''' <summary>The texts that dimet_SetCaptions sets.</summary>
Public Enum DI5_SelListCaptionFor
    AvailableList
    SelectedList
    ''' <summary>
    ''' FileList sets the title label above both lists. It is not the caption of a list.
    ''' </summary>
    FileList
    SelectHighlighted
    SelectAllButton
    RemoveHighlighted
    RemoveAllButton
End Enum

''' <summary>
''' Two lists side by side: the available items (the files of one extension in diprop_Address, or
''' the keys of a hash table) and the selected ones, with buttons that move highlighted or all items
''' between them. Each move by the user (button, double-click, drag) raises DoubleClickAVL when items
''' go to the selected list and DoubleClickSEL when they go back: the callers read the selection there.
''' Several selected items are returned joined with "{[~]}".
''' </summary>
Public Class DI5_SelectionList
    Inherits UserControl

    ''' <summary>
    ''' The getters join with this sequence and diprop_SetSelectedItems splits on it. An item text
    ''' that contains the sequence therefore comes back as two names.
    ''' </summary>
    Public Const ITEM_SEPARATOR As String = "{[~]}"

    ''' <summary>
    ''' Raised by UserMove after items have entered the selected list, whatever the trigger was. It
    ''' carries no items, so handlers read diprop_GetSelectedItems or diprop_GetFilenameWithPath.
    ''' </summary>
    Public Event DoubleClickAVL()
    Public Event DoubleClickSEL()
    ''' <summary>
    ''' Carries the text of the first highlighted row of the available list. No item moves on a
    ''' single click.
    ''' </summary>
    Public Event ClickAVL(ByVal selValue As String)

    ''' <summary>
    ''' MoveItems moves the same ListViewItem objects back and forth between these two lists, so
    ''' each item belongs to exactly one of them at a time.
    ''' </summary>
    Private WithEvents lstAvl As New ListView
    Private WithEvents lstSel As New ListView
    Private lblTitle As New Label
    Private lblAvl As New Label
    Private lblSel As New Label
    Private WithEvents btnSelHighlighted As New Button
    Private WithEvents btnSelAll As New Button
    Private WithEvents btnRemHighlighted As New Button
    Private WithEvents btnRemAll As New Button

    ''' <summary>
    ''' The setters turn Nothing into "", so FillAvailable can read Length without a null check.
    ''' </summary>
    Private msAddress As String = ""
    Private msExtension As String = ""
    Private msFileFilter As String = ""
    Private msTextFormat As String = ""
    Private mbMultiSelect As Boolean = True
    Private mbIsHashTable As Boolean
    Private moHashTable As Hashtable
    ''' <summary>
    ''' When this is False, selected names survive a folder change. diprop_GetFilenameWithPath then
    ''' joins them to the new folder.
    ''' </summary>
    Private mbClearListOnAddressChange As Boolean = True
    Private mbRTL As Boolean
    Private mbDragDrop As Boolean
    Private moGradColor1 As Color = Color.White
    Private moGradColor2 As Color = Color.White
    Private moGradColorBg As Color = Color.White

    Public Sub New()
        lstAvl.Name = "lstAvl"
        lstSel.Name = "lstSel"
        For Each lst As ListView In New ListView() {lstAvl, lstSel}
            lst.View = View.Details
            lst.HeaderStyle = ColumnHeaderStyle.None
            lst.Columns.Add("", 200)
            lst.FullRowSelect = True
            ' Keeps the highlighted rows shown while a move button holds the focus.
            lst.HideSelection = False
            ' Sorted lists place a moved item by its text. Both the display order and the order of
            ' the joined result are therefore alphabetical, not the order of the moves.
            lst.Sorting = SortOrder.Ascending
        Next
        lblTitle.Text = "Files"
        lblAvl.Text = "Available"
        lblSel.Text = "Selected"
        btnSelHighlighted.Text = "Select Highlighted"
        btnSelAll.Text = "Select All"
        btnRemHighlighted.Text = "Remove Highlighted"
        btnRemAll.Text = "Remove All"
        For Each lbl As Label In New Label() {lblTitle, lblAvl, lblSel}
            ' Sizes come from SetListsLayout, not from the text.
            lbl.AutoSize = False
            lbl.BackColor = Color.Transparent
        Next
        Me.Controls.AddRange(New Control() {lblTitle, lblAvl, lblSel, lstAvl, lstSel, btnSelHighlighted, btnSelAll, btnRemHighlighted, btnRemAll})
        Me.Size = New Size(420, 240)
        SetListsLayout()
    End Sub

#Region " Properties "
    ''' <summary>The folder whose files of diprop_Extension fill the available list.</summary>
    Public Property diprop_Address() As String
        Get
            Return msAddress
        End Get
        Set(ByVal value As String)
            msAddress = If(value, "")
            ' The selected list is cleared before the refill, because FillAvailable leaves out
            ' names still selected. Example: "a.mdb" is kept selected with clearing off, and the
            ' new folder holds a.mdb and b.mdb, so only b.mdb is shown as available.
            If mbClearListOnAddressChange Then lstSel.Items.Clear()
            FillAvailable()
        End Set
    End Property

    ''' <summary>The file extension listed, such as ".mdb".</summary>
    Public Property diprop_Extension() As String
        Get
            Return msExtension
        End Get
        Set(ByVal value As String)
            ' The extension changes the listing but keeps the selected list.
            msExtension = If(value, "")
            FillAvailable()
        End Set
    End Property

    ''' <summary>A wildcard pattern for the listed file names; empty lists all of the extension.</summary>
    Public Property diprop_FileFilter() As String
        Get
            Return msFileFilter
        End Get
        Set(ByVal value As String)
            msFileFilter = If(value, "")
            FillAvailable()
        End Set
    End Property

    Public Property diprop_SetTextFormat() As String
        Get
            Return msTextFormat
        End Get
        Set(ByVal value As String)
            msTextFormat = value
        End Set
    End Property

    ''' <summary>False keeps at most one item in the selected list.</summary>
    Public Property diprop_MultiSelect() As Boolean
        Get
            Return mbMultiSelect
        End Get
        Set(ByVal value As Boolean)
            mbMultiSelect = value
            ' Turning this off leaves any items already in the selected list in place. Only the
            ' next move into that list cuts it down to one.
            lstAvl.MultiSelect = value
            lstSel.MultiSelect = value
            btnSelAll.Enabled = value
        End Set
    End Property

    ''' <summary>True lists the keys of diprop_HashTableName instead of files.</summary>
    Public Property diprop_isHashTable() As Boolean
        Get
            Return mbIsHashTable
        End Get
        Set(ByVal value As Boolean)
            mbIsHashTable = value
            FillAvailable()
        End Set
    End Property

    Public Property diprop_HashTableName() As Hashtable
        Get
            Return moHashTable
        End Get
        Set(ByVal value As Hashtable)
            moHashTable = value
            ' A new table empties the selected list before its keys are listed, so no key of the
            ' old table stays selected.
            lstSel.Items.Clear()
            FillAvailable()
        End Set
    End Property

    Public Property diprop_ClearListOnAddressChange() As Boolean
        Get
            Return mbClearListOnAddressChange
        End Get
        Set(ByVal value As Boolean)
            mbClearListOnAddressChange = value
        End Set
    End Property

    ''' <summary>The selected items, joined with "{[~]}"; empty when none.</summary>
    Public ReadOnly Property diprop_GetSelectedItems() As String
        Get
            Dim sItems As New List(Of String)
            For Each oItem As ListViewItem In lstSel.Items
                sItems.Add(oItem.Text)
            Next
            ' No items gives an empty string. Items "a" and "b" give "a{[~]}b".
            Return String.Join(ITEM_SEPARATOR, sItems.ToArray())
        End Get
    End Property

    ''' <summary>The selected files with the folder in front, joined with "{[~]}".</summary>
    Public ReadOnly Property diprop_GetFilenameWithPath() As String
        Get
            Dim sItems As New List(Of String)
            For Each oItem As ListViewItem In lstSel.Items
                ' msAddress is read now, not when the item was chosen. Keys in hash-table mode are
                ' combined with it too, and an empty address leaves just the name.
                sItems.Add(IO.Path.Combine(msAddress, oItem.Text))
            Next
            Return String.Join(ITEM_SEPARATOR, sItems.ToArray())
        End Get
    End Property

    ''' <summary>Moves the named items (joined with "{[~]}") from the available to the selected list.</summary>
    Public WriteOnly Property diprop_SetSelectedItems() As String
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then Exit Property
            ' The match ignores case and takes the first available item. A name that is already
            ' selected or absent is skipped. MoveItems raises no event here. Without MultiSelect,
            ' each later name sends the earlier one back: "a{[~]}b" leaves only b selected.
            For Each sItem As String In value.Split(New String() {ITEM_SEPARATOR}, StringSplitOptions.RemoveEmptyEntries)
                For Each oItem As ListViewItem In lstAvl.Items
                    If String.Compare(oItem.Text, sItem, True) = 0 Then
                        MoveItems(New ListViewItem() {oItem}, lstAvl, lstSel)
                        Exit For
                    End If
                Next
            Next
        End Set
    End Property

    ''' <summary>True moves every selected item back to the available list.</summary>
    Public WriteOnly Property diprop_ClearSelectedItems() As Boolean
        Set(ByVal value As Boolean)
            ' False does nothing. No event is raised.
            If value Then MoveItems(AllItems(lstSel), lstSel, lstAvl)
        End Set
    End Property

    Public Property diprop_RTL() As Boolean
        Get
            Return mbRTL
        End Get
        Set(ByVal value As Boolean)
            mbRTL = value
            Me.RightToLeft = If(value, RightToLeft.Yes, RightToLeft.No)
            SetListsLayout()
        End Set
    End Property

    Public Property diprop_Font() As Font
        Get
            Return lstAvl.Font
        End Get
        Set(ByVal value As Font)
            ' Only the children get the font. SetListsLayout takes the label height from the
            ' control's own Font, but it remeasures the button texts with the new font.
            For Each c As Control In Me.Controls
                c.Font = value
            Next
            SetListsLayout()
        End Set
    End Property

    ''' <summary>Lets items be dragged from one list to the other.</summary>
    Public Property diprop_EnableDisableDragDrop() As Boolean
        Get
            Return mbDragDrop
        End Get
        Set(ByVal value As Boolean)
            mbDragDrop = value
            ' ItemDrag also checks mbDragDrop, so both the drag start and the drop are gated.
            lstAvl.AllowDrop = value
            lstSel.AllowDrop = value
        End Set
    End Property

    Public Property diprop_ShowBtnAvlSelHighlighted() As Boolean
        Get
            Return btnSelHighlighted.Visible
        End Get
        Set(ByVal value As Boolean)
            btnSelHighlighted.Visible = value
        End Set
    End Property

    Public Property diprop_ShowBtnSelRemoveHighlighted() As Boolean
        Get
            Return btnRemHighlighted.Visible
        End Get
        Set(ByVal value As Boolean)
            btnRemHighlighted.Visible = value
        End Set
    End Property

    ''' <summary>The background is a vertical gradient from diprop_gradColor_1 to diprop_gradColor_2.</summary>
    Public Property diprop_gradColor_1() As Color
        Get
            Return moGradColor1
        End Get
        Set(ByVal value As Color)
            moGradColor1 = value
            ' Repaint runs OnPaintBackground with the new colours.
            Invalidate()
        End Set
    End Property

    Public Property diprop_gradColor_2() As Color
        Get
            Return moGradColor2
        End Get
        Set(ByVal value As Color)
            moGradColor2 = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The back colour of the two lists.</summary>
    Public Property diprop_gradColor_bg() As Color
        Get
            Return moGradColorBg
        End Get
        Set(ByVal value As Color)
            moGradColorBg = value
            lstAvl.BackColor = value
            lstSel.BackColor = value
        End Set
    End Property
#End Region

#Region " Methods "
    ''' <summary>An empty caption (a key the language file lacks) keeps the default text.</summary>
    Public Sub dimet_SetCaptions(ByVal eCaption As DI5_SelListCaptionFor, ByVal sCaption As String)
        ' Button widths are measured in SetListsLayout. A longer button text is fitted only at the
        ' next layout, triggered by a resize, diprop_RTL, diprop_Font or a direct call.
        If String.IsNullOrEmpty(sCaption) Then Exit Sub
        ' A value outside the enum changes nothing.
        Select Case eCaption
            Case DI5_SelListCaptionFor.AvailableList : lblAvl.Text = sCaption
            Case DI5_SelListCaptionFor.SelectedList : lblSel.Text = sCaption
            Case DI5_SelListCaptionFor.FileList : lblTitle.Text = sCaption
            Case DI5_SelListCaptionFor.SelectHighlighted : btnSelHighlighted.Text = sCaption
            Case DI5_SelListCaptionFor.SelectAllButton : btnSelAll.Text = sCaption
            Case DI5_SelListCaptionFor.RemoveHighlighted : btnRemHighlighted.Text = sCaption
            Case DI5_SelListCaptionFor.RemoveAllButton : btnRemAll.Text = sCaption
        End Select
    End Sub

    ''' <summary>
    ''' Places the title on top, the two lists side by side under their captions and the four move
    ''' buttons in a column between them (mirrored when RTL).
    ''' </summary>
    Public Sub SetListsLayout()
        Const iGap As Integer = 4
        Dim iLabelHeight As Integer = Me.Font.Height + 4
        Dim iButtonWidth As Integer = 32
        For Each btn As Button In New Button() {btnSelHighlighted, btnSelAll, btnRemHighlighted, btnRemAll}
            ' The column is as wide as the widest button text plus 12, and never narrower than 32.
            iButtonWidth = Math.Max(iButtonWidth, TextRenderer.MeasureText(btn.Text, btn.Font).Width + 12)
        Next
        ' Four gaps sit across the width: the left edge, either side of the buttons, and the right
        ' edge. Example: width 420 and buttons 130 wide give (420-130-16)\2 = 137. The floor of 40
        ' lets the lists run past a very narrow control.
        Dim iListWidth As Integer = Math.Max(40, (Me.ClientSize.Width - iButtonWidth - 4 * iGap) \ 2)
        Dim iListTop As Integer = iGap + 2 * iLabelHeight
        ' Example: a label height of 17 puts the lists at 4+34 = 38, and a client height of 240
        ' makes them 240-38-4 = 198 tall.
        Dim iListHeight As Integer = Math.Max(40, Me.ClientSize.Height - iListTop - iGap)
        lblTitle.SetBounds(iGap, iGap, Me.ClientSize.Width - 2 * iGap, iLabelHeight)
        lblAvl.SetBounds(iGap, iGap + iLabelHeight, iListWidth, iLabelHeight)
        lstAvl.SetBounds(iGap, iListTop, iListWidth, iListHeight)
        Dim iButtonLeft As Integer = lstAvl.Right + iGap
        ' Each button takes 28 pixels (24 high plus 4 apart), so the block is 112 tall and is
        ' centred beside the lists. With the example, y starts at 38+(198-112)\2 = 81. A list
        ' shorter than 112 starts the buttons at its top.
        Dim y As Integer = iListTop + Math.Max(0, (iListHeight - 4 * 28) \ 2)
        For Each btn As Button In New Button() {btnSelHighlighted, btnSelAll, btnRemHighlighted, btnRemAll}
            btn.SetBounds(iButtonLeft, y, iButtonWidth, 24)
            y += 28
        Next
        lblSel.SetBounds(iButtonLeft + iButtonWidth + iGap, iGap + iLabelHeight, iListWidth, iLabelHeight)
        lstSel.SetBounds(iButtonLeft + iButtonWidth + iGap, iListTop, iListWidth, iListHeight)
        lstAvl.Columns(0).Width = iListWidth - 24
        lstSel.Columns(0).Width = iListWidth - 24
        If mbRTL Then
            For Each c As Control In Me.Controls
                ' Each control is mirrored about the width. Example: lstAvl spanning 4 to 141 in a
                ' width of 420 moves to Left 279, so the available list ends up on the right.
                c.Left = Me.ClientSize.Width - c.Right
            Next
        End If
    End Sub
#End Region

    ''' <summary>Lists the hash table's keys or the folder's files, leaving out those already selected.</summary>
    Private Sub FillAvailable()
        Dim sItems As New List(Of String)
        If mbIsHashTable Then
            If moHashTable IsNot Nothing Then
                For Each oKey As Object In moHashTable.Keys
                    ' Keys come out in the table's own order, but the sorted list reorders them.
                    sItems.Add(CStr(oKey))
                Next
            End If
        ElseIf msAddress.Length > 0 AndAlso IO.Directory.Exists(msAddress) Then
            ' Example: extension ".mdb" without a filter searches "*.mdb". A filter replaces the
            ' pattern, but the extension test below still applies to its results.
            Dim sPattern As String = If(msFileFilter.Length > 0, msFileFilter, "*" & msExtension)
            For Each sFile As String In IO.Directory.GetFiles(msAddress, sPattern)
                ' A three-letter extension pattern can also match longer extensions such as
                ' ".mdbx". Comparing the whole extension, ignoring case, keeps only exact ones. An
                ' empty extension keeps every match.
                If msExtension.Length = 0 OrElse String.Compare(IO.Path.GetExtension(sFile), msExtension, True) = 0 Then
                    sItems.Add(IO.Path.GetFileName(sFile))
                End If
            Next
        End If
        ' Ignores case, so a selected "A.MDB" hides an available "a.mdb".
        Dim sSelected As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each oItem As ListViewItem In lstSel.Items
            sSelected.Add(oItem.Text)
        Next
        lstAvl.BeginUpdate()
        ' The list is rebuilt from scratch, so any highlighting in it is lost.
        lstAvl.Items.Clear()
        For Each sItem As String In sItems
            If Not sSelected.Contains(sItem) Then lstAvl.Items.Add(sItem)
        Next
        lstAvl.EndUpdate()
    End Sub

    Private Shared Function AllItems(ByVal lst As ListView) As ListViewItem()
        ' An empty list gives oItems(-1), an array of length zero, which callers test with Length.
        ' The copy lets callers remove items while looping over it.
        Dim oItems(lst.Items.Count - 1) As ListViewItem
        lst.Items.CopyTo(oItems, 0)
        Return oItems
    End Function

    Private Shared Function HighlightedItems(ByVal lst As ListView) As ListViewItem()
        ' SelectedItems changes as items leave the list, so its contents are copied first.
        Dim oItems(lst.SelectedItems.Count - 1) As ListViewItem
        lst.SelectedItems.CopyTo(oItems, 0)
        Return oItems
    End Function

    ''' <summary>
    ''' Moves items between the lists. Without MultiSelect, an item moved to the selected list first
    ''' sends the one already there back.
    ''' </summary>
    Private Sub MoveItems(ByVal oItems() As ListViewItem, ByVal lstFrom As ListView, ByVal lstTo As ListView)
        ' An empty move returns before the single-select step, so the current single selection
        ' survives.
        If oItems.Length = 0 Then Exit Sub
        ' Without MultiSelect, a move into the selected list first sends everything there back and
        ' then keeps only the first item. Example: "a" is selected and "c" and "d" are
        ' highlighted, so a returns and only c moves. The inner call goes to lstAvl, so it does
        ' not recurse further.
        If lstTo Is lstSel AndAlso Not mbMultiSelect Then
            MoveItems(AllItems(lstSel), lstSel, lstAvl)
            ReDim Preserve oItems(0)
        End If
        For Each oItem As ListViewItem In oItems
            ' An item can belong to only one ListView at a time. Adding it to lstTo before
            ' removing it from lstFrom would throw.
            lstFrom.Items.Remove(oItem)
            lstTo.Items.Add(oItem)
        Next
    End Sub

    ''' <summary>A move by the user: the items move, then the form is told which way they went.</summary>
    Private Sub UserMove(ByVal oItems() As ListViewItem, ByVal lstFrom As ListView, ByVal lstTo As ListView)
        ' Nothing highlighted means no move and no event.
        If oItems.Length = 0 Then Exit Sub
        MoveItems(oItems, lstFrom, lstTo)
        ' The event follows the move, so handlers see the updated lists.
        If lstTo Is lstSel Then RaiseEvent DoubleClickAVL() Else RaiseEvent DoubleClickSEL()
    End Sub

    Private Sub btnSelHighlighted_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelHighlighted.Click
        UserMove(HighlightedItems(lstAvl), lstAvl, lstSel)
    End Sub

    ''' <summary>
    ''' Called directly with MultiSelect off, it moves only the first available item, which is
    ''' alphabetically first because the list is sorted.
    ''' </summary>
    Public Sub btnTrSelAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelAll.Click
        UserMove(AllItems(lstAvl), lstAvl, lstSel)
    End Sub

    Private Sub btnRemHighlighted_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemHighlighted.Click
        UserMove(HighlightedItems(lstSel), lstSel, lstAvl)
    End Sub

    Private Sub btnRemAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemAll.Click
        UserMove(AllItems(lstSel), lstSel, lstAvl)
    End Sub

    Private Sub lstAvl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstAvl.DoubleClick
        ' Moves every highlighted row, not only the one double-clicked.
        UserMove(HighlightedItems(lstAvl), lstAvl, lstSel)
    End Sub

    Private Sub lstSel_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstSel.DoubleClick
        UserMove(HighlightedItems(lstSel), lstSel, lstAvl)
    End Sub

    Private Sub lstAvl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstAvl.Click
        If lstAvl.SelectedItems.Count > 0 Then RaiseEvent ClickAVL(lstAvl.SelectedItems(0).Text)
    End Sub

    Private Sub List_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles lstAvl.ItemDrag, lstSel.ItemDrag
        ' The payload holds the source list and a copy of its highlighted items, so the drop knows
        ' where they came from.
        If mbDragDrop Then DoDragDrop(New Object() {sender, HighlightedItems(CType(sender, ListView))}, DragDropEffects.Move)
    End Sub

    Private Sub List_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles lstAvl.DragEnter, lstSel.DragEnter
        ' Offers Move only when the payload is an Object array, as ItemDrag builds it.
        e.Effect = If(e.Data.GetDataPresent(GetType(Object())), DragDropEffects.Move, DragDropEffects.None)
    End Sub

    Private Sub List_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles lstAvl.DragDrop, lstSel.DragDrop
        Dim oData() As Object = CType(e.Data.GetData(GetType(Object())), Object())
        ' A drop back onto the source list is ignored. Otherwise UserMove picks the event from the
        ' target list.
        If oData(0) IsNot sender Then UserMove(CType(oData(1), ListViewItem()), CType(oData(0), ListView), CType(sender, ListView))
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        SetListsLayout()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' A gradient brush cannot be built over an empty rectangle, for example while the control
        ' is minimised or has zero size.
        If Me.ClientRectangle.Width = 0 OrElse Me.ClientRectangle.Height = 0 Then Exit Sub
        ' The base background is not painted. The gradient runs from diprop_gradColor_1 at the top
        ' to diprop_gradColor_2 at the bottom.
        Using oBrush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, moGradColor1, moGradColor2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        End Using
    End Sub
End Class
