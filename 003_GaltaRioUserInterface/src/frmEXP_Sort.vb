''' <summary>
''' Lets the user choose the columns, and the direction of each, used to sort an export, and keeps
''' the result in AppGeneral.gsEXP_Sort. On first load, Getsort fills the Available list from a
''' fixed option string. Items reach the Selected list through the select buttons, a double-click,
''' the Enter key or drag and drop, and every path goes through AddSort, which skips duplicates.
''' After each add, remove, reorder or ASC/DESC toggle, the global string is rebuilt from the
''' Selected list in display order as comma-separated "field order" pairs, such as "TimePeriod
''' ASC,Area_Name DESC". The navigation bar moves between the forms listed in
''' AppGeneral.garrEXPForms.
''' </summary>
Public Class frmEXP_Sort
    Inherits RTLForm

    Private mbChangeRequired As Boolean
    Private oToolTip As System.Windows.Forms.ToolTip
    Public Event sort(ByVal str As String)

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        pnlMain.Mirrored = AppGeneral.gbRTL
        If AppGeneral.gbRTL = True Then
            ' Turning each arrow image by 180 degrees makes the select and remove arrows point the
            ' other way once the layout is mirrored for right-to-left.
            btnSortRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSortRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSortSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSortSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

        ' The inner panels, lists and splitter are mirrored only in right-to-left mode; in
        ' left-to-right mode they keep their designer setting.
        If AppGeneral.gbRTL = True Then
            pnlSortAvl.Mirrored = AppGeneral.gbRTL
            pnlSortSel.Mirrored = AppGeneral.gbRTL
            pnlSortAvlTop.Mirrored = AppGeneral.gbRTL
            pnlSortSelTop.Mirrored = AppGeneral.gbRTL
            lstSortAvl.Mirrored = AppGeneral.gbRTL
            lstSortSel.Mirrored = AppGeneral.gbRTL
            spltSort.Mirrored = AppGeneral.gbRTL
        End If
    End Sub


    Private Sub frmEXP_Sort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language text and toolbar state come first. The Selected list gets the main form's image
        ' list before Getsort, so the ASC/DESC icon indexes 6 and 7 set by AddSort can be drawn.
        ApplyUserPreferences()
        EnableDisableToolBar()
        lstSortSel.SmallImageList = AppGeneral.gfrmMain.imgIUS

        Getsort()
        Refresh()
    End Sub

    Private Sub frmEXP_Sort_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so the Previous button is disabled each time, and the
        ' navigation bar marks this form by its Name.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_SelectedItem = Name
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm finds the form after this one in the EXP form list, and its name is
        ' passed to FindAndDisplayThisAppForm.
        AppGeneral.FindAndDisplayThisAppForm("EXP", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrEXPForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim eResult As DI5_MessageBox.frmMessage.Msg_Buttons

        ' Nothing changes unless the user confirms with Yes. Yes removes the main form's currently
        ' selected tab.
        eResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If eResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("EXP", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrEXPForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("EXP", sFormName)
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the import and export buttons that do not apply to this step.
    ''' diMet_LoadToolBarButtons is called only after all the flags are set.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnImportDataDuplicates, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnImportDataNew, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnImportDataFolder, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnImportDataFiles, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnLibraryDocImport, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportDataMultipleThemes, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportDataNoneSelected, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportDataAllCountries, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportPresOptions, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportPresStatistics, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportTextEntry, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnExportLibraryMeta, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

#Region "Sort Screen Methods"

    ''' <summary>
    ''' When the user highlights available list items and clicks the Select items button copy the highlighted 
    ''' items from the Available listbox to the Selected listbox.
    ''' </summary>
    Private Sub lstSortAvl_SelectItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortSelect.Click, lstSortAvl.DoubleClick
        ' Covers the button click, a double-click and, through Keyboard_Shortcuts_sort, the Enter
        ' key with both arguments Nothing. Duplicates are dropped inside AddSort because p_Loading
        ' is False.
        Dim item As ListViewItem
        For Each item In lstSortAvl.SelectedItems
            ' SubItems(1) holds the order text, which is "ASC" for every option Getsort loads.
            AddSort(True, item.Tag.ToString, item.Text, False, item.SubItems(1).Text)
        Next
        ' The sort string and the header counts are refreshed once, after the whole selection has
        ' been added.
        UpdateSortString()
        ShowSortCount()
        item = Nothing
    End Sub


    ''' <summary>
    '''  Copy all items in the Available list to the Selected list.
    ''' </summary>
    Private Sub lstsortAvl_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortSelectAll.Click
        Dim item As ListViewItem
        For Each item In lstSortAvl.Items
            AddSort(True, item.Tag.ToString, item.Text, False, item.SubItems(1).Text)
        Next
        UpdateSortString()
        ShowSortCount()
        item = Nothing
    End Sub

    ''' <summary>
    ''' Removes one or more items from the Selected listbox. Update the counter on the heading.
    ''' Re-create the current Sort string
    ''' </summary>
    Private Sub lstsortSel_RemoveItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortRemove.Click, lstSortSel.DoubleClick
        Dim item As ListViewItem
        Dim p As Point = Cursor.Position
        ' In left-to-right layout a mouse Remove acts only when the screen cursor X is at least the
        ' Available panel width plus the splitter width plus 16, e.g. 328 + 4 + 16 = 348. The Enter
        ' and Delete keys call this handler with no sender, so the cursor test does not apply to them.
        If sender IsNot Nothing AndAlso AppGeneral.gbRTL = False AndAlso p.X < pnlSortAvl.Width + spltSort.Width + 16 Then Exit Sub
        ' Items are removed first, and the sort string is then rebuilt from what is left. Doing it
        ' the other way round would keep the removed fields in gsEXP_Sort.
        For Each item In lstSortSel.SelectedItems
            item.Remove()
        Next
        AppGeneral.gsEXP_Sort = ""
        For Each item In lstSortSel.Items
            If AppGeneral.gsEXP_Sort.Length > 0 Then AppGeneral.gsEXP_Sort = AppGeneral.gsEXP_Sort & ","
            AppGeneral.gsEXP_Sort = AppGeneral.gsEXP_Sort & item.Tag.ToString & " " & item.SubItems(1).Text
        Next
        ShowSortCount()
        item = Nothing
    End Sub

    ''' <summary>
    ''' Remove all options from Selected options. Update counter.
    ''' </summary>
    Private Sub lstsortSel_RemoveAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortRemoveAll.Click
        ' Clearing the list and setting the string to "" gives the same result as rebuilding from
        ' an empty list.
        lstSortSel.Items.Clear()
        AppGeneral.gsEXP_Sort = ""
        ShowSortCount()
    End Sub

    ''' <summary>
    ''' Catch all the keyboard shortcuts press and translate it it Menu events
    ''' </summary>
    Private Sub Keyboard_Shortcuts_sort(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSortAvl.KeyUp, lstSortSel.KeyUp
        ' The list is identified by its lower-cased control Name, so renaming a list breaks these
        ' shortcuts. ShowSortCount runs after every key release, including keys not handled here.
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter in the Available list adds its selection, and Enter in the Selected list
                ' removes its selection.
                If CType(sender, ListView).Name.ToLower = "lstsortavl" Then
                    lstSortAvl_SelectItems(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsortsel" Then
                    lstsortSel_RemoveItems(Nothing, Nothing)
                End If
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsortsel" Then
                    lstsortSel_RemoveItems(Nothing, Nothing)
                End If
            Case Keys.A
                ' Only Ctrl+A selects every item, in whichever list raised the event. A plain A
                ' exits before the count refresh.
                If e.Control = False Then Exit Sub
                Dim lstSort As ListView = CType(sender, ListView)
                Dim i As Integer
                For i = 0 To lstSort.Items.Count - 1
                    lstSort.Items(i).Selected = True
                Next
        End Select
        ShowSortCount()
    End Sub

    ''' <summary>
    ''' Toggle ASC and DESC
    ''' </summary>
    Private Sub lstSortSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSortSel.MouseUp
        Try
            ' A toggle happens only when the click falls within 16 pixels of the left edge of the
            ' first selected item, which is its icon area. For example, with Bounds.X = 0, a click
            ' at X = 12 toggles and a click at X = 20 does nothing. With no selection,
            ' SelectedItems(0) throws, and the empty Catch turns that into no action.
            If e.X > lstSortSel.SelectedItems(0).Bounds.X + 16 Then Exit Sub
            ' Icon 7 goes with DESC and icon 6 with ASC, matching the indexes AddSort assigns. The
            ' icon and the text are switched together, so they stay in step.
            If lstSortSel.SelectedItems(0).ImageIndex = 7 Then
                lstSortSel.SelectedItems(0).ImageIndex = 6
                lstSortSel.SelectedItems(0).SubItems(1).Text = "ASC"
            Else
                lstSortSel.SelectedItems(0).ImageIndex = 7
                lstSortSel.SelectedItems(0).SubItems(1).Text = "DESC"
            End If
            ' The string is rebuilt in place, because a toggle changes only the order text of an
            ' item already in the list.
            AppGeneral.gsEXP_Sort = ""
            For Each item As ListViewItem In lstSortSel.Items
                If AppGeneral.gsEXP_Sort.Length > 0 Then AppGeneral.gsEXP_Sort = AppGeneral.gsEXP_Sort & ","
                AppGeneral.gsEXP_Sort = AppGeneral.gsEXP_Sort & item.Tag.ToString & " " & item.SubItems(1).Text
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Move selected item up in Selected items.
    ''' </summary>
    Private Sub btnSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortUp.Click
        Dim item As ListViewItem
        Dim iSelectedItem As Integer = 0
        Dim iItemIndex As Integer = 0

        For Each item In lstSortSel.SelectedItems
            iItemIndex = lstSortSel.Items.IndexOf(item)
            If iItemIndex > 0 Then
                ' A clone is inserted one row above and selected, and then the original, now
                ' pushed to iItemIndex + 1, is removed. For example, with A,B,C and C selected,
                ' the list becomes A,C',B,C and then A,C',B. An item already at index 0 stays
                ' where it is.
                lstSortSel.Items.Insert(iItemIndex - 1, CType(lstSortSel.Items(iItemIndex).Clone(), ListViewItem)).Selected = True
                lstSortSel.Items.RemoveAt(iItemIndex + 1)
            End If
        Next
        ' The count does not change when items are reordered, so only the sort string is rebuilt.
        UpdateSortString()
        item = Nothing
        iItemIndex = Nothing
        iSelectedItem = Nothing

    End Sub

    ''' <summary>
    ''' Move selected item down in Selected items.
    ''' </summary>
    Private Sub btnSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortDown.Click
        Dim item As ListViewItem
        Dim iSelectedItem As Integer = 0
        Dim iItemIndex As Integer = 0

        ' Bottom-up; an item at the bottom, or just above a selected item left in place, stays.
        Dim iLimit As Integer = lstSortSel.Items.Count - 1
        ' The selection is copied to an array, so the loop does not walk the live SelectedItems
        ' collection while it changes. With nothing selected, the array is empty and the loop does
        ' not run.
        Dim arrSelected(lstSortSel.SelectedItems.Count - 1) As ListViewItem
        lstSortSel.SelectedItems.CopyTo(arrSelected, 0)
        For iSelectedItem = arrSelected.Length - 1 To 0 Step -1
            item = arrSelected(iSelectedItem)
            iItemIndex = lstSortSel.Items.IndexOf(item)
            ' When a selected item cannot move, the limit drops to the row above it, so a selected
            ' item directly above is blocked too and the two never swap. For example, with A,B,C,D
            ' and C,D selected, D at 3 sets the limit to 2, and C at 2 then stays.
            If iItemIndex >= iLimit Then
                iLimit = iItemIndex - 1
            Else
                ' The insert goes two rows down because the original still sits at iItemIndex.
                ' After RemoveAt, the clone ends up one row lower. For example, A,B,C,D with B
                ' selected becomes A,B,C,B',D and then A,C,B',D.
                lstSortSel.Items.Insert(iItemIndex + 2, CType(lstSortSel.Items(iItemIndex).Clone(), ListViewItem)).Selected = True
                lstSortSel.Items.RemoveAt(iItemIndex)
            End If
        Next
        UpdateSortString()
        item = Nothing
        iItemIndex = Nothing
        iSelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Provides the count of the items in Selected and Available listboxes as 
    ''' part of the headings of these listboxes. If an listbox is empty, do not 
    ''' display the count in the heading.
    ''' </summary>
    Private Sub ShowSortCount()
        Dim doc As System.Xml.XmlDocument
        doc = AppGeneral2.GetLanguageFile("")
        ' A count is passed only for a list that has items. An empty list gets "" so that no
        ' number appears in its heading.
        If lstSortAvl.Items.Count > 0 Then
            DE_Module.SetLabelPanel(lblSortAvlHeader, "AVAILABLE", CStr(lstSortAvl.Items.Count))
        Else
            DE_Module.SetLabelPanel(lblSortAvlHeader, "AVAILABLE", "")
        End If

        If lstSortSel.Items.Count > 0 Then
            DE_Module.SetLabelPanel(lblSortSelHeader, "SELECTED", CStr(lstSortSel.Items.Count))
        Else
            DE_Module.SetLabelPanel(lblSortSelHeader, "SELECTED", "")
        End If
        doc = Nothing
    End Sub

    ''' <summary>
    ''' Load images from ImagesList16X16
    ''' </summary>
    Private Sub LoadImages()
        ' Images 0 and 1 of the main form's 16x16 list become the up and down arrows.
        btnSortUp.Image = AppGeneral.gfrmMain.imgList16X16.Images(0)
        btnSortDown.Image = AppGeneral.gfrmMain.imgList16X16.Images(1)
    End Sub

    ''' <summary>
    ''' Set the gradient effects on Choose page screen
    ''' </summary>
    Private Sub SetPageLayout()
        DE_Module.SetControlGradientEffect(pnlSortAvlTop, DE_Module.GRAD_EffectFor.BACKGROUND, Nothing)
        DE_Module.SetControlGradientEffect(pnlAvlGrad1, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        DE_Module.SetControlGradientEffect(pnlAvlGrad2, DE_Module.GRAD_EffectFor.BOTTOM_LINE2, Nothing)
        DE_Module.SetControlGradientEffect(pnlSortSelTop, DE_Module.GRAD_EffectFor.BACKGROUND, Nothing)
        DE_Module.SetControlGradientEffect(pnlSelGrad1, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        DE_Module.SetControlGradientEffect(pnlSelGrad2, DE_Module.GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        ' The header buttons are laid out from the right edge leftward: Down 5 pixels from the
        ' edge, then Up, the separator and Remove All at 2-pixel gaps, and Remove 5 pixels further
        ' left. For example, with a 300-pixel panel and a 20-pixel Down button, Down.Left is 275,
        ' and a 20-pixel Up button gets Left 253.
        btnSortDown.Left = pnlSortSelTop.Width - btnSortDown.Width - 5
        btnSortUp.Left = btnSortDown.Left - btnSortUp.Width - 2
        lblSortSep.Left = btnSortUp.Left - lblSortSep.Width - 2
        btnSortRemoveAll.Left = lblSortSep.Left - btnSortRemoveAll.Width - 2
        btnSortRemove.Left = btnSortRemoveAll.Left - btnSortRemove.Width - 5

        ' The positions use the panel widths at the time of the call. This class calls
        ' SetPageLayout only from Getsort's first fill.
        btnSortSelectAll.Left = pnlSortAvlTop.Width - btnSortSelectAll.Width - 5
        btnSortSelect.Left = btnSortSelectAll.Left - btnSortSelect.Width - 5

    End Sub

    ''' <summary>
    ''' Changes the language and caption font according to the user preferences
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim doc As System.Xml.XmlDocument
        ' Applies the font and localized text for the caption, toolbar and navigation bar, and
        ' gives the navigation bar the EXP form list that Next and Previous use.
        AppGeneral2.ApplyFont(Me)
        doc = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(doc, "EXP_STEP_4")

        AppGeneral.SetToolBarText(doc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrEXPForms
        AppGeneral.SetNavigationBarText(doc, uc_DI5_NavigationBar1)

        ' One ToolTip is created and reused. On later calls, RemoveAll clears the old text before
        ' the localized tips are set again, so the tips are replaced rather than added twice.
        If oToolTip Is Nothing Then
            oToolTip = New System.Windows.Forms.ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(btnSortDown, AppGeneral2.GetLngStringValue(doc, "MOVEDOWN"))
        oToolTip.SetToolTip(btnSortUp, AppGeneral2.GetLngStringValue(doc, "MOVEUP"))
        oToolTip.SetToolTip(btnSortRemove, AppGeneral2.GetLngStringValue(doc, "REMOVEHIGHLIGHTED"))
        oToolTip.SetToolTip(btnSortRemoveAll, AppGeneral2.GetLngStringValue(doc, "REMOVEALL"))
        oToolTip.SetToolTip(btnSortSelect, AppGeneral2.GetLngStringValue(doc, "SELECTHIGHLIGHTED"))
        oToolTip.SetToolTip(btnSortSelectAll, AppGeneral2.GetLngStringValue(doc, "SELECTALL"))

        doc = Nothing
    End Sub

    ''' <summary>
    ''' The string is built from the Selected list in display order, as Tag, a space and the order
    ''' text, with a comma only before the second and later entries. For example, TimePeriod ASC
    ''' followed by Area_Name DESC gives "TimePeriod ASC,Area_Name DESC". An empty list gives "".
    ''' </summary>
    Private Sub UpdateSortString()
        AppGeneral.gsEXP_Sort = ""
        For Each item As ListViewItem In lstSortSel.Items
            If AppGeneral.gsEXP_Sort.Length > 0 Then AppGeneral.gsEXP_Sort = AppGeneral.gsEXP_Sort & ","
            AppGeneral.gsEXP_Sort = AppGeneral.gsEXP_Sort & item.Tag.ToString & " " & item.SubItems(1).Text
        Next
    End Sub

    ''' <summary>
    ''' Adds an option to either the Available or Selected listbox.
    ''' </summary>
    ''' <param name="p_SelectedList">Flag to determine if an option is to be appended 
    ''' to Selected listbox. If it is False, this indicates that the option is to added 
    ''' to Available listbox.</param>
    Private Sub AddSort(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_OptionName As String, ByVal p_Loading As Boolean, Optional ByVal sOrder As String = "ASC")

        'checks whether an item already exists in the selected list
        Dim p_Add As Boolean = True
        Dim i As Integer
        Dim item As ListViewItem
        ' The upper bound is Count, so the array has Count + 1 slots. Every current Tag of the
        ' Selected list is copied in, and the last slot stays Nothing.
        Dim sSortArray(lstSortSel.Items.Count) As String
        For i = 0 To lstSortSel.Items.Count - 1
            sSortArray(i) = lstSortSel.Items(i).Tag.ToString
        Next
        ' The duplicate test applies only to adds to the Selected list outside loading. A Tag
        ' already there is silently skipped, so selecting the same field twice keeps one entry and
        ' its existing order. Adds to the Available list are never checked.
        If p_SelectedList = True AndAlso p_Loading = False Then
            If Array.IndexOf(sSortArray, p_ID) > -1 Then p_Add = False
        End If

        If p_Add = True Then
            item = New ListViewItem
            item.Tag = p_ID
            item.Text = p_OptionName

            ' The order text always goes into SubItems(1), which is where every caller and the
            ' sort string builders read it.
            item.SubItems.Add(sOrder)
            If p_SelectedList = True Then
                ' Exactly "ASC" gets icon 6, and any other order text gets icon 7. Available items
                ' always get icon 8.
                item.ImageIndex = CInt(IIf(sOrder = "ASC", 6, 7))
                lstSortSel.Items.Add(item)
            Else
                item.ImageIndex = 8
                lstSortAvl.Items.Add(item)
            End If
            item = Nothing
        End If
        p_Add = False
        item = Nothing
        sSortArray = Nothing
    End Sub

    ''' <summary>
    ''' Drag the selected items in the Available listbox and drop them into the Selected 
    ''' listbox. 
    ''' </summary>
    Private Sub lstsortSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSortSel.DragDrop
        Dim item As ListViewItem
        ' Takes the first format offered and expects the SelectedListViewItemCollection passed by
        ' lstsortAvl_ItemDrag. Other dropped data will not have that type and is ignored.
        Dim col As ListView.SelectedListViewItemCollection = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If col Is Nothing Then Exit Sub
        ' Dropped items pass through AddSort with p_Loading False, so fields already selected are
        ' skipped as with the buttons.
        For Each item In col
            AddSort(True, item.Tag.ToString, item.Text, False, item.SubItems(1).Text)
        Next
        UpdateSortString()
        ShowSortCount()
        col = Nothing
        item = Nothing
    End Sub

    ''' <summary>
    ''' Provide visual feedback of where an item dropped in the Selected list will end like.
    ''' </summary>
    Private Sub lstsortSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSortSel.DragEnter
        ' Text data gets Copy while KeyState is 1, the left mouse button alone, and Move
        ' otherwise. Any other data, including the item collection passed by lstsortAvl_ItemDrag,
        ' gets All, which lets the drop through to lstsortSel_DragDrop.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' initialize the drag operation
    ''' </summary>
    Private Sub lstsortAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstSortAvl.ItemDrag
        ' The Available list's SelectedItems collection is passed as the drag data, and
        ' lstsortSel_DragDrop reads the items back from it.
        lstSortAvl.DoDragDrop(lstSortAvl.SelectedItems, DragDropEffects.All)
    End Sub

    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Draws the BARS gradient on the sender, using the graphics of this paint event.
        DE_Module.SetControlGradientEffect(CType(sender, Control), DE_Module.GRAD_EffectFor.BARS, e)
    End Sub


    Public Sub Getsort()

        ' Once the Available list has items, later calls return at once. This keeps the columns
        ' and options from being added again and runs the layout and image setup only on the first
        ' fill.
        If lstSortAvl.Items.Count > 0 Then Exit Sub

        SetPageLayout()
        LoadImages()

        ' Each comma-separated entry holds a language key, the field name and a default order. The
        ' entry "Source IC_Name ASC " ends in a space, so it splits into four parts with an empty
        ' fourth, but index 2 is still "ASC".
        Dim sAvlSort As String = "TimePeriod TimePeriod ASC,AreaID Area_ID ASC,AreaName Area_Name ASC,Subgroup Subgroup_Val ASC,Source IC_Name ASC ,DataValue Data_Value ASC"
        Dim sarrSortOptions As String() = Split(sAvlSort, ",")
        Dim i As Integer
        Dim doc As System.Xml.XmlDocument
        doc = AppGeneral2.GetLanguageFile("")
        ' Only the first column is visible, at 95 percent of the list width. The two zero-width
        ' columns hold the subitems, such as the order text in SubItems(1), without showing them.
        lstSortAvl.Columns.Add(AppGeneral2.GetLngStringValue(doc, "SORT"), CInt(lstSortAvl.Width * 0.95), HorizontalAlignment.Left)
        lstSortAvl.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortAvl.Columns.Add("", 0, HorizontalAlignment.Left)
        Dim sarrsort_Options As String()
        For i = 0 To sarrSortOptions.Length - 1
            sarrsort_Options = Split(sarrSortOptions(i), " ")
            ' For example, "AreaID Area_ID ASC" gives display text looked up under "AREAID", Tag
            ' "Area_ID" and order "ASC".
            AddSort(False, sarrsort_Options(1), AppGeneral2.GetLngStringValue(doc, sarrsort_Options(0).ToUpper), True, sarrsort_Options(2))
        Next

        ShowSortCount()
        doc = Nothing
    End Sub

    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltSort.Paint
        ' The splitter is painted with the same BARS gradient, using this paint event's graphics.
        DE_Module.SetControlGradientEffect(CType(sender, Control), DE_Module.GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub pnlMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlMain.Paint
    End Sub
#End Region

End Class
