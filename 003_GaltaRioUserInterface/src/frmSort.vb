' Lets the user build a multi-column sort specification by moving entries from an available list
' into an ordered selected list and marking each one as ascending or descending. The caller fills
' Available_List with "text-tag" strings and sets SetCallingFormOption. On each activation the
' form loads language captions, then rebuilds both lists only when the calling form name differs
' from the last one. Entries reach lstSel by double-click, context menu or drag, are reordered
' with the Up and Down buttons, and switch between icons 6 and 7 when their first column is
' clicked. OK or Enter turns lstSel, top to bottom, into "tag ASC"/"tag DESC" strings in
' Selected_List with Sel_Count, while Cancel sets Sel_Count to -1; both hide the form so the
' caller can read the results.
Option Explicit On
Imports GaltaRio.Lib.DI_LibBAL

Public Class frmSort
    Inherits RTLForm

    ''' <summary>
    ''' Column header captions loaded from the language file in ApplyUserPreferences and used later
    ''' by SetListView, which is why preferences must be applied before SetForm.
    ''' </summary>
    Private mLstAvlText As String
    Private mLstSelText As String
    Private oToolTip As ToolTip
    ''' <summary>
    ''' Raw "text-tag" entries supplied by the caller; filllstAvl splits each one.
    ''' </summary>
    Private m_AvlList() As String
    ''' <summary>
    ''' Output of GetFinalSelSortOrder: one "tag ASC " or "tag DESC " string per selected entry, in
    ''' list order.
    ''' </summary>
    Private m_SelList() As String
    ''' <summary>
    ''' Number of valid entries in m_SelList after OK or Enter, or -1 after Cancel.
    ''' </summary>
    Private m_SelCount As Integer

    ''' <summary>
    ''' Both names start empty, so SetForm skips the list setup until a caller sets a calling form
    ''' name that differs from the last one.
    ''' </summary>
    Private m_CallingForm As String = ""
    Private m_LastCallingForm As String = ""


    Public Sub New()

        MyBase.New()

        Me.InitializeComponent()

        Dim rtlCount As Integer = 0

        ' RightToLeft takes the enum value, where 1 is Yes and 0 is No, so the flag is turned into
        ' that number for both lists.
        If AppGeneral.gbRTL = True Then
            rtlCount = 1
        End If
        lstAvl.Mirrored = AppGeneral.gbRTL
        lstAvl.RightToLeft = rtlCount
        lstSel.Mirrored = AppGeneral.gbRTL
        lstSel.RightToLeft = rtlCount

    End Sub

    Public Property SetLastCallingForm() As String
        Get
            Return m_LastCallingForm
        End Get
        Set(ByVal Value As String)
            m_LastCallingForm = Value
        End Set
    End Property

    Public Property SetCallingFormOption() As String
        Get
            Return m_CallingForm
        End Get
        Set(ByVal Value As String)
            m_CallingForm = Value
        End Set
    End Property

    ''' <summary>
    ''' Each set resizes the array to index + 1 elements and keeps existing values, so entries must
    ''' be set in ascending order. Setting 0, 1 and 2 gives three entries, but setting 0 again
    ''' afterwards shrinks the array back to one.
    ''' </summary>
    Default Public Property Available_List(ByVal index As Integer) As String
        Get
            Return m_AvlList(index)
        End Get
        Set(ByVal Value As String)
            ReDim Preserve m_AvlList(index)
            m_AvlList(index) = Value
        End Set

    End Property

    ''' <summary>
    ''' Read by the caller after OK; it follows the same resize rule as Available_List and is
    ''' overwritten by GetFinalSelSortOrder.
    ''' </summary>
    Public Property Selected_List(ByVal index As Integer) As String
        Get
            Return m_SelList(index)
        End Get
        Set(ByVal Value As String)
            ReDim Preserve m_SelList(index)
            m_SelList(index) = Value
        End Set

    End Property

    Public Property Sel_Count() As Integer
        Get
            Return m_SelCount
        End Get
        Set(ByVal Value As Integer)
            m_SelCount = Value
        End Set
    End Property


    ''' <summary>
    ''' Runs on every activation; preferences come first because the column headers built in SetForm
    ''' use the captions they load.
    ''' </summary>
    Private Sub frmSort_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
        SetForm()
    End Sub

    Public Sub SetForm()

        ' The comparison ignores case, and when the same caller reopens the form, both lists keep
        ' the user's earlier choices.
        If m_LastCallingForm.ToLower <> m_CallingForm.ToLower Then
            SetListView(Me.lstAvl)
            SetListView(Me.lstSel)

            filllstAvl()
        End If

        m_LastCallingForm = m_CallingForm

    End Sub

    Private Sub btnGrp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click, cmdCancel.Click, cmdDown.Click, cmdUP.Click

        ' Buttons are told apart by their Tag value, not by which control raised the event.
        Select Case CInt(CType(sender, Windows.Forms.Button).Tag)

            Case 0
                GetFinalSelSortOrder()

                ' The form is hidden rather than closed, so the instance and its results stay
                ' available to the caller.
                Me.Hide()
            Case 2
                ' The value -1 lets the caller tell a cancel apart from a confirmed empty
                ' selection, which yields 0.
                m_SelCount = -1

                Me.Hide()
            Case 3

                DownSelectedItem()
            Case 4

                'Move the item UP
                UpSelectedItem()

        End Select

    End Sub

    ''' <summary>
    ''' Requires at least one Available_List entry, since an unset array has no Length. Each entry
    ''' is split on hyphens: the first part is shown and the second becomes the Tag, so "Customer
    ''' Name-CUST_NAME" shows Customer Name with Tag CUST_NAME. An entry without a hyphen has no
    ''' second part and throws, and any parts after a second hyphen are dropped.
    ''' </summary>
    Private Sub filllstAvl()

        Dim lstitm As ListViewItem
        Dim arrAvlItems() As String
        With Me.lstAvl
            .Items.Clear()
            For i As Integer = 0 To m_AvlList.Length - 1
                lstitm = New ListViewItem
                arrAvlItems = m_AvlList(i).Split(CChar("-"))
                lstitm.Tag = arrAvlItems(1)
                lstitm.Text = arrAvlItems(0)
                ' Image 5 of the main form's image list marks an available entry; images 6 and 7
                ' are used in lstSel.
                lstitm.ImageIndex = 5
                .Items.Add(lstitm)
            Next i
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' The order of lstSel is the priority order of the sort. For items tagged A with icon 6 and B
    ''' with icon 7, the result is "A ASC " and "B DESC " with a count of 2. If lstSel is empty, the
    ''' count becomes 0 and m_SelList keeps its old entries.
    ''' </summary>
    Private Sub GetFinalSelSortOrder()

        Dim lsttxt As String
        Dim lstitm As ListViewItem
        Dim SelCnt As Integer = 0
        For Each lstitm In lstSel.Items

            ' Icon 7 means descending; any other icon, including the default 6, means ascending.
            If lstitm.ImageIndex = 7 Then
                lsttxt = " DESC "
            Else
                lsttxt = " ASC "
            End If

            ReDim Preserve m_SelList(SelCnt)
            m_SelList(SelCnt) = lstitm.Tag.ToString & lsttxt
            SelCnt = SelCnt + 1
        Next lstitm

        m_SelCount = SelCnt

    End Sub

    ''' <summary>
    ''' Each selected item is removed and reinserted one place higher, which swaps it with its upper
    ''' neighbour: with A, B, C and B selected, the list becomes B, A, C. An item already at the top
    ''' stays where it is.
    ''' </summary>
    Private Sub UpSelectedItem()

        Dim iIndex As Integer
        With lstSel
            For Each itm As ListViewItem In lstSel.SelectedItems
                iIndex = lstSel.Items.IndexOf(itm)

                If iIndex > 0 Then
                    Dim itm2 As ListViewItem = lstSel.Items.Item(iIndex)
                    lstSel.Items.RemoveAt(iIndex)
                    lstSel.Items.Insert(iIndex - 1, itm2)
                    ' The item is selected again so it stays highlighted for the next move.
                    lstSel.Items.Item(iIndex - 1).Selected = True

                End If
            Next itm
            .Refresh()
        End With
    End Sub

    Private Sub DownSelectedItem()

        Dim iIndex As Integer
        ' Items are handled bottom-up so that a selected block moves down together.
        Dim iLimit As Integer = lstSel.Items.Count - 1
        ' The selection is copied first, because the loop changes lstSel.Items while it runs.
        Dim selItems(lstSel.SelectedItems.Count - 1) As ListViewItem
        lstSel.SelectedItems.CopyTo(selItems, 0)
        Array.Reverse(selItems)
        For Each itm As ListViewItem In selItems
            iIndex = lstSel.Items.IndexOf(itm)
            ' An item already at the bottom, or just above a selected item left in place, is left
            ' in place.
            If iIndex < iLimit Then
                Dim itm2 As ListViewItem = lstSel.Items.Item(iIndex)
                lstSel.Items.RemoveAt(iIndex)
                lstSel.Items.Insert(iIndex + 1, itm2)
                lstSel.Items.Item(iIndex + 1).Selected = True
            Else
                ' Example: with A, B, C and both B and C selected, C cannot move and the limit
                ' drops to 1, so B stays too. With A and B selected, B moves to the end and then A
                ' moves to the middle, giving C, A, B.
                iLimit = iIndex - 1
            End If
        Next itm
        lstAvl.Refresh()
        lstSel.Refresh()
    End Sub

    Private Sub lstGroup_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, lstSel.DoubleClick

        Dim lstvw As Windows.Forms.ListView = CType(sender, Windows.Forms.ListView)
        ' The list is identified by its name: a double-click in lstAvl adds its highlighted
        ' entries, and one in lstSel removes them.
        Select Case lstvw.Name.ToLower
            Case "lstavl"
                FillLstHighlighted(lstvw)
            Case "lstsel"
                RemoveHighilighted(lstvw)
        End Select

    End Sub
    ''' <summary>
    ''' Copies the highlighted entries of lstvw into lstSel, skipping any whose Tag
    ''' AppGeneral.CheckDuplicate reports as already present. Each copy starts as ascending (icon
    ''' 6), keeps the Tag and moves the text into the second column, leaving the first column for
    ''' the icon.
    ''' </summary>
    Private Function FillLstHighlighted(ByVal lstvw As Windows.Forms.ListView)

        Dim objItem As ListViewItem
        Dim lstItem As New ListViewItem

        For Each objItem In lstvw.SelectedItems
            If AppGeneral.CheckDuplicate(objItem.Tag, Me.lstSel) Then
                'Do nothing,Duplicate
            Else
                lstItem = New ListViewItem
                lstItem.Text = objItem.Text
                lstItem.ImageIndex = 6
                lstItem.SubItems.Add(lstItem.Text)
                lstItem.Text = ""
                lstitem.Tag = objItem.Tag
                lstSel.Items.Add(lstItem)
            End If
        Next objItem
        lstSel.Refresh()
    End Function

    ''' <summary>
    ''' Works like FillLstHighlighted but copies every entry of lstvw; the add menu's position 0
    ''' uses it.
    ''' </summary>
    Private Function FillLstSelected(ByVal lstvw As Windows.Forms.ListView)

        Dim objItem As ListViewItem
        Dim lstItem As ListViewItem

        For Each objItem In lstvw.Items
            If AppGeneral.CheckDuplicate(objItem.Tag, Me.lstSel) Then
                'Do nothing,Duplicate
            Else
                lstItem = New ListViewItem
                With lstItem
                    .Text = " "
                    .Tag = objItem.Tag
                    .ImageIndex = 6
                    .SubItems.Add(objItem.Text)
                End With
                lstSel.Items.Add(lstItem)
            End If
        Next objItem
        lstSel.Refresh()
    End Function


    ''' <summary>
    ''' Removes the highlighted entries from the given list, then refreshes lstSel.
    ''' </summary>
    Private Sub RemoveHighilighted(ByVal lstvw As Windows.Forms.ListView)

        Dim objItem As ListViewItem

        For Each objItem In lstvw.SelectedItems
            lstvw.Items.Remove(objItem)
        Next objItem
        lstSel.Refresh()
    End Sub

    Private Sub lstSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSel.MouseUp
        Dim objItem As ListViewItem
        ' A release between 3 and 19 pixels from the left edge falls inside the 25-pixel icon
        ' column set up in SetListView. There it flips every selected entry between ascending (6)
        ' and descending (7).
        If e.X > 2 And e.X < 20 Then
            For Each objItem In lstSel.SelectedItems
                If objItem.ImageIndex = 6 Then
                    objItem.ImageIndex = 7
                Else
                    objItem.ImageIndex = 6
                End If
            Next objItem
        End If
    End Sub

    Private Sub lstSel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp

        If e.KeyCode = Keys.Enter Then
            ' Same as OK: build the sort order and hide, so the instance survives for the next call.
            GetFinalSelSortOrder()
            Me.Hide()
        End If

    End Sub
    Private Sub lstSorting_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstAvl.KeyPress, lstSel.KeyPress
        ' Ctrl+A arrives as character code 1, and it is handled only when the list has entries.
        If e.KeyChar = ChrW(1) And CType(sender, ListView).Items.Count > 0 Then
            AppGeneral.CtrlACheck(CType(sender, ListView))

        End If

    End Sub

    ''' <summary>
    ''' Each header click reverses the list's sort order and sorts by the clicked column. Sorting
    ''' lstSel also changes the sort priority that OK reads from its item order.
    ''' </summary>
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSel.ColumnClick, lstAvl.ColumnClick
        Dim lstvw As Windows.Forms.ListView = CType(sender, Windows.Forms.ListView)

        If lstvw.Sorting = SortOrder.Ascending Then
            lstvw.Sorting = SortOrder.Descending
        Else
            lstvw.Sorting = SortOrder.Ascending
        End If

        lstvw.ListViewItemSorter = New ColumnSorter(lstvw.Sorting, e.Column)
        lstvw.Sort()
        lstvw = Nothing

    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        AppGeneral.lstDragDrop(sender, e)
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        AppGeneral.lstDragEnter(sender, e)
    End Sub

    Private Sub lstAvl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAvl.MouseDown

        ' The second press of a double-click is ignored, so the DoubleClick handler adds the entry
        ' instead of a drag starting.
        If e.Clicks = 2 Then
            Exit Sub
        End If
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' The whole Items collection is the drag data; lstSel's DragDrop handler passes it on
            ' to AppGeneral.lstDragDrop.
            Me.DoDragDrop(lstAvl.Items, System.Windows.Forms.DragDropEffects.All)
        End If

    End Sub

    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)
        ' The up and down buttons are given a fixed size each time preferences are applied.
        Me.cmdUP.Size = New Size(24, 21)
        Me.cmdDown.Size = New Size(24, 21)

        Dim xmlDoc As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")


        Me.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SORT")

        ' Activated runs this method every time, so the tooltip object is created once and cleared
        ' before it is refilled.
        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(cmdOk, AppGeneral2.GetLngStringValue(xmlDoc, "OK"))
        oToolTip.SetToolTip(cmdCancel, AppGeneral2.GetLngStringValue(xmlDoc, "CANCEL"))
        oToolTip.SetToolTip(cmdUP, AppGeneral2.GetLngStringValue(xmlDoc, "UP"))
        oToolTip.SetToolTip(cmdDown, AppGeneral2.GetLngStringValue(xmlDoc, "DOWN"))

        Me.mLstAvlText = AppGeneral2.GetLngStringValue(xmlDoc, "AVAILABLE")
        Me.mLstSelText = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTED")

        xmlDoc = Nothing

    End Sub

    Private Sub mnuCTXADD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd_All.Click, mnuAdd_Highlighted.Click

        ' The clicked item's menu knows which control opened it, so one handler serves any list
        ' that uses this menu.
        Dim cMenu As ContextMenu = CType(CType(sender, MenuItem).Parent, ContextMenu)
        Dim Ctrl As Object = cMenu.SourceControl
        If TypeOf Ctrl Is ListView Then
            Dim lstvw As ListView = CType(Ctrl, ListView)
            ' The late-bound index is the item's position in the menu: 0 adds every entry, and 1
            ' adds only the highlighted ones.
            Select Case sender.index
                Case 0
                    FillLstSelected(lstvw)
                Case 1
                    FillLstHighlighted(lstvw)
            End Select
        End If
    End Sub

    Private Sub mnuCTXRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemove_All.Click, mnuRemove_Highlighted.Click

        Dim cMenu As ContextMenu = CType(CType(sender, MenuItem).Parent, ContextMenu)
        Dim Ctrl As Object = cMenu.SourceControl
        If TypeOf Ctrl Is ListView Then
            Dim lstvw As ListView = CType(Ctrl, ListView)
            ' Position 0 clears the whole list, and position 1 removes only the highlighted
            ' entries.
            Select Case sender.index
                Case 0
                    lstvw.Items.Clear()
                Case 1
                    RemoveHighilighted(lstvw)
            End Select
        End If

        lstSel.Refresh()
    End Sub

    ''' <summary>
    ''' Image indices 5, 6 and 7 used elsewhere in the form refer to the main form's imgIUS list
    ''' assigned here.
    ''' </summary>
    Private Sub SetListView(ByVal lst As ListView)

        AppGeneral.SetListProperties(lst, 0)
        With lst
            .SmallImageList = AppGeneral.gfrmMain.imgIUS
            Select Case .Name.ToLower
                Case "lstavl"
                    .Columns.Add(Me.mLstAvlText, .Width, HorizontalAlignment.Left)
                    .ContextMenu = mnuCTXADD
                Case "lstsel"

                    ' The narrow first column holds the ascending or descending icon that
                    ' lstSel_MouseUp toggles; the caption column fills the remaining width.
                    .Columns.Add(" ", 25, HorizontalAlignment.Left)
                    .Columns.Add(Me.mLstSelText, .Width - 25, HorizontalAlignment.Left)
                    lstSel.ContextMenu = mnuCTXRemove
                    ' Only lstSel accepts drops; lstAvl is the drag source.
                    .AllowDrop = True
            End Select

        End With
    End Sub

End Class
