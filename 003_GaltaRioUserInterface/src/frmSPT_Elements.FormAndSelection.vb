' Drives the element-selection step of the "SPT" wizard, in which the user moves indicators,
' units, subgroups, time periods, sources, classifications or areas from the available list
' (lstAvl) into the selected list (lstSel). A tab change sets the shared globals
' gsSPT_TableSelected, gsSPT_lastTabSelected and meCurrentTab, and FillList and AddToList then
' read these to load and add the right records. The classification tree, the area tree and the CF
' flow diagram narrow the available list, and each pick in them reloads it with FillList.
' Activated rebuilds everything only when the database folder has changed since the last build.
' The Next button and jumps to later forms go ahead only when getSelectedValues() returns True.
Partial Public Class frmSPT_Elements
    Inherits RTLForm

#Region "Form Event"

    Private Sub frmSPT_Elements_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load starts on the Indicator table, remembers Sector as the last classification and
        ' clears any earlier selection string.
        gsSPT_TableSelected = "Indicator"
        msLastClassification = "Sector"
        gsSPT_SelectedValues = ""
        ' The test always holds right after the assignment above, so gsSPT_lastTabSelected starts
        ' as "Sector".
        If gsSPT_TableSelected.ToUpper = "Indicator".ToUpper Then
            gsSPT_lastTabSelected = "Sector"
        End If

        '' set enabled state of Finish button.
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        ' Sets the toolbar state for this step; the Finish button was disabled just before.
        EnableDisableToolBar()
        ' Stays True until Activated completes a rebuild; while it is True, tvw_AfterSelect
        ' swallows the next mouse or keyboard selection and only clears the flag.
        bProcessing = True
    End Sub

    Private Sub frmSPT_Elements_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The form is rebuilt only when the database folder differs from the one last loaded, so
        ' returning to this form in the wizard keeps the user's lists; the folder is recorded at
        ' the end so the next activation skips the rebuild.
        If gsSPT_LastselectedPath <> gsSPT_DbFldrPath Then
            ApplyUserPreferences()


            ' Resets to the Indicator tab state before the classification tree and data controls
            ' are filled and the root node is expanded.
            meCurrentTab = Tabselected.TAB_IND
            ShowClassifications()
            InitializeDataControls()
            ExpandRootNode(Nothing)
            SetLabelPanel(lblPanTreeHeader, geDefaultTree.ToString, "")

            'Clear Area tree
            trvArea.Visible = False
            ' The area tree is emptied and refilled from the root (Nothing) while hidden; it
            ' becomes visible only when the Area tab is chosen.
            trvArea.Nodes.Clear()
            FillAreaTree(Nothing)

            ' Clearing the guard here lets the first user selection in the tree reload the list.
            bProcessing = False
            gsSPT_LastselectedPath = gsSPT_DbFldrPath
        End If

        Me.Refresh()
    End Sub

#End Region

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' getSelectedValues validates and gathers the current choice; the next form is found from
        ' garrSPTForms relative to this form's name, and the move happens only on True.
        If getSelectedValues() = True Then
            FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "NEXT"))
        Else
            ' need to show warning since the validation failed
            ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' On Yes, the split-process flag and selected values are cleared and the wizard's tab page
        ' is closed; on No nothing changes.
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gbSPT_StartSplitProcess = False
            gsSPT_SelectedValues = Nothing
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Going back needs no validation, so unfinished selections do not block the previous form.
        FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' The database-selection form can always be opened without validation, and choosing this
        ' same form does nothing; any other target needs valid selections.
        If sFormName = "frmSPT_SelectDB" Then
            FindAndDisplayThisAppForm("SPT", sFormName)
        ElseIf sFormName = "frmSPT_Elements" Then
            Exit Sub
        ElseIf getSelectedValues() = True Then
            FindAndDisplayThisAppForm("SPT", sFormName)
        Else
            ' need to show warning since the validation failed
            ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            ' On failed validation the navigation bar is set back to this form, so it does not
            ' show a form that was never opened.
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If


    End Sub


#Region " TabSelection Event Sub "

    Private Sub tbElements_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbElements.SelectedIndexChanged
        lstAvl.Items.Clear()
        ShowCount(False)

        ' Each tab maps to a table name; Sector, CF, Theme, Institution, Convention and Goal all
        ' use "indicator_classification" and differ only in meCurrentTab, while Source has its own
        ' table. Only the Indicator and Area tabs show the tree pane.
        Select Case tbElements.SelectedTab.Name
            Case "tpInd"
                gsSPT_TableSelected = "Indicator"
                pnlClassification.Visible = True
                trvArea.Visible = False
                ShowHideTreePane(True)
                meCurrentTab = Tabselected.TAB_IND
            Case "tpUnit"
                gsSPT_TableSelected = "Unit"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_UNIT
            Case "tpSG"
                gsSPT_TableSelected = "Subgroup_Vals"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_SG
            Case "tpTime"
                gsSPT_TableSelected = "Time_Period"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_TIME
            Case "tbSource"
                gsSPT_TableSelected = "indicator_classification_SR"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_SOURCE
            Case "tbSector"
                gsSPT_TableSelected = "indicator_classification"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_SECTOR
            Case "tbCF"
                gsSPT_TableSelected = "indicator_classification"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_CF
            Case "tbTheme"
                gsSPT_TableSelected = "indicator_classification"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_THEME
            Case "tbInstitution"
                gsSPT_TableSelected = "indicator_classification"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_INSTITUTION
            Case "tbConvention"
                gsSPT_TableSelected = "indicator_classification"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_CONVENTION
            Case "tbGoal"
                gsSPT_TableSelected = "indicator_classification"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_GOAL
            Case "tpArea"
                gsSPT_TableSelected = "Area"
                pnlClassification.Visible = False
                trvArea.Visible = True
                trvArea.BringToFront()
                ShowHideTreePane(True)
                meCurrentTab = Tabselected.TAB_AREA
        End Select

        ''gsSPT_TableSelected was changing after changing the the tabs because of which Hyperlink selections were giving exception
        ''now keeping another variable to store the last tab seleted so that it doesn not change
        gsSPT_lastTabSelected = gsSPT_TableSelected

        ' An empty table name falls back to the Indicator table with Sector as the remembered
        ' classification.
        If gsSPT_TableSelected.Length = 0 Then
            gsSPT_TableSelected = "Indicator"
            gsSPT_lastTabSelected = "Sector"
            msLastClassification = "Sector"
        End If
        ' On the Indicator tab the last-tab value holds the remembered classification, for example
        ' "Sector", rather than "Indicator".
        If gsSPT_TableSelected.ToUpper = "INDICATOR" Then
            gsSPT_lastTabSelected = msLastClassification
        End If

        ' Columns are reformatted for the new tab before the available list is refilled, and then
        ' the current selections are added back with AddSelections.
        FormatListViews()
        FillList(True, 1)
        AddSelections()

    End Sub

    ' Event Module for Cf flow
    Private Sub addFlow_CF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Only flow nodes with a non-empty Url react to a click; the Url must be numeric text,
        ' because CInt turns it into the CF id kept in miCFSelected.
        If moAddFlow.SelectedItem Is Nothing = False Then
            If TypeOf (moAddFlow.SelectedItem) Is Lassalle.Flow.Node AndAlso moAddFlow.SelectedItem.Url.Length > 0 Then

                ' Border width 2 marks the highlighted node and 1 a normal one; the earlier
                ' selected and hovered nodes are reset so only the clicked node stays thick.
                If moAddFlowNode_Selected Is Nothing = False Then
                    moAddFlowNode_Selected.DrawWidth = 1
                End If

                If moAddFlowNode_LastHover Is Nothing = False Then
                    moAddFlowNode_LastHover.DrawWidth = 1
                End If
                moAddFlowNode_LastHover = Nothing
                moAddFlowNode_Selected = CType(moAddFlow.SelectedItem, Lassalle.Flow.Node)
                moAddFlowNode_Selected.DrawWidth = 2
                mbCFSelected = True
                miCFSelected = CInt(moAddFlow.SelectedItem.Url)
                lstAvl.Items.Clear()
                FillList(True, 1)
            End If
            ' The flow control's own selection is always cleared, so the thick border is the only
            ' selection marker.
            moAddFlow.SelectedItem.Selected = False
        End If
    End Sub

    Private Sub addFlow_CF_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Hovering thickens the node under the pointer; nothing changes while the pointer stays on
        ' the last hovered node or on the selected node (compared by Url), so hovering never thins
        ' the selected node.
        If moAddFlow.PointedItem Is Nothing = True Then Exit Sub

        If TypeOf (moAddFlow.PointedItem) Is Lassalle.Flow.Node Then
            Dim oNode As Lassalle.Flow.Node
            oNode = CType(moAddFlow.PointedItem, Lassalle.Flow.Node)
            If (moAddFlowNode_LastHover Is Nothing = False) AndAlso moAddFlowNode_LastHover.Url = oNode.Url Then Exit Sub

            If (moAddFlowNode_Selected Is Nothing = False) AndAlso moAddFlowNode_Selected.Url = oNode.Url Then Exit Sub

            If moAddFlowNode_LastHover Is Nothing = False Then
                moAddFlowNode_LastHover.DrawWidth = 1
            End If
            oNode.DrawWidth = 2
            moAddFlowNode_LastHover = oNode
        End If
    End Sub

#End Region

#Region "TreeviewRegion"

    ''' <summary>
    ''' AfterSelect event populates the right list with associated records
    ''' based on treeview selection
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub tvw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        'reset the search value to empty;
        DI5_ToolBar1.diprop_SearchValue = ""

        ' Selections made in code, for example while the tree is filled or expanded, are ignored;
        ' only mouse and keyboard picks reload the list.
        If e.Action <> TreeViewAction.ByMouse AndAlso e.Action <> TreeViewAction.ByKeyboard Then Exit Sub

        ' One-shot guard set in Load: the first user selection after it is consumed and only
        ' clears the flag.
        If bProcessing = True Then
            bProcessing = False
            Exit Sub
        End If

        mbSearchOn = False

        'iLoadingPos Is used to draw the marque.
        iLoadingPos = ShowLoading(True)

        Dim tvNode As System.Windows.Forms.TreeView

        tvNode = CType(sender, System.Windows.Forms.TreeView)

        'Pass the Refernece to the selected node in the Tree
        FillTree(tvNode, e.Node)

        ' The tree is made scrollable after FillTree has added the children of the selected node.
        tvNode.Scrollable = True

        'Expand the selected node
        e.Node.Expand()

        'Fill the list at the Right pane of the selection form
        FillList(True, 1)

        'set the Global var as the record count
        miAvlLstCount = giRecordCount

        ' Refreshes the count labels after the reload, with miAvlLstCount taken from giRecordCount
        ' just above.
        ShowCount(False)
    End Sub
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvArea.AfterSelect
        ' The area tree reacts only to mouse picks, while tvw_AfterSelect also accepts keyboard
        ' picks.
        If e.Action <> TreeViewAction.ByMouse Then Return

        'reset the search value to empty;
        DI5_ToolBar1.diprop_SearchValue = ""
        mbSearchOn = False

        ' Children load lazily: FillAreaTree runs for a node only while it has no descendants.
        If e.Node.GetNodeCount(True) = 0 Then FillAreaTree(e.Node)

        lstAvl.Items.Clear()
        FillList(True, 1)

    End Sub

#End Region


#Region "Menu Command - Add to Client"

    Public Sub mnuClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
    End Sub

    Public Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSel.DoubleClick, btnSelRemoveHighlighted.Click
        RemoveFromSelected(True)
    End Sub

    Public Sub Add_All(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelAll.Click
        Dim sVal As String
        Dim sDesc As String
        Dim sColor As String
        Dim itm As ListViewItem

        iLoadingPos = ShowLoading(False)

        ' Every available row is sent to AddToList, with its value taken from Tag, so each row
        ' must carry a Tag.
        For Each itm In lstAvl.Items

            sVal = itm.Tag.ToString
            sDesc = itm.Text
            ' The colour flag records whether the cell is drawn in goGlobalColor.
            sColor = IIf(itm.ForeColor.Equals(goGlobalColor) = True, True, False)

            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    If goUserSelection_SPT.ShowIUS Then
                        ' In IUS mode the text and colour flags of the first three columns are
                        ' joined with "{}", for example "A{}B{}C" with flags "True{}False{}False".
                        sDesc = itm.Text & "{}" & itm.SubItems(1).Text & "{}" & itm.SubItems(2).Text
                        sColor = IIf(itm.ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)
                    End If

                ' Area rows are always joined over three columns in the same "{}" format.
                Case Tabselected.TAB_AREA
                    sDesc = itm.Text & "{}" & itm.SubItems(1).Text & "{}" & itm.SubItems(2).Text
                    sColor = IIf(itm.ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)

            End Select

            AddToList(True, sVal, sDesc, sColor, True)
        Next

        ' Only the add-all path sets gbde_Selectionchange here.
        gbde_Selectionchange = True

        ShowCount(False)

    End Sub

    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, btnAvlSelHighlighted.Click

        Dim sVal As String
        Dim sDesc As String
        Dim sColor As String
        Dim itm As ListViewItem

        ' Uses the same "{}" format as Add_All but takes only the highlighted rows and shows no
        ' loading marquee.
        For Each itm In Me.lstAvl.SelectedItems

            sVal = itm.Tag.ToString
            sDesc = itm.Text
            sColor = IIf(itm.ForeColor.Equals(goGlobalColor) = True, True, False)

            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    If goUserSelection_SPT.ShowIUS Then
                        sDesc = itm.Text & "{}" & itm.SubItems(1).Text & "{}" & itm.SubItems(2).Text
                        sColor = IIf(itm.ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)
                    End If

                Case Tabselected.TAB_AREA
                    sDesc = itm.Text & "{}" & itm.SubItems(1).Text & "{}" & itm.SubItems(2).Text
                    sColor = IIf(itm.ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)

            End Select

            '' Programatic selection change event does not work, so calling directly.
            AddToList(True, sVal, sDesc, sColor, True)
        Next

        ShowCount(False)

    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        ' A drop adds the items still highlighted in lstAvl; the dragged data itself is not read.
        Add_Highlighted(Nothing, Nothing)
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        ' A KeyState of 1 (the left mouse button alone) makes a copy; a drag with any other key
        ' state shows as a move.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If (e.KeyState = 1) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' The drag starts with the highlighted item collection as its data.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)

    End Sub

    Private Sub lstColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSel.ColumnClick, lstAvl.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ' Important....this is required for keyboard selections
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        ' Enter on lstAvl adds the highlighted rows; Enter or Delete on lstSel removes them.
        ' Ctrl+A selects every row of the list that has focus, while a plain A leaves without
        ' recounting; any other key only refreshes the count.
        Select Case e.KeyCode
            Case Keys.Return
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If

                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    mnuClearHighlighted_Click(Nothing, Nothing)
                End If

            Case Keys.Delete

                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    mnuClearHighlighted_Click(Nothing, Nothing)
                End If

            Case Keys.A
                If e.Control Then
                    Dim i As Integer
                    Dim ofrm As ListView
                    ofrm = CType(sender, ListView)
                    For i = 0 To ofrm.Items.Count - 1
                        ofrm.Items(i).Selected = True
                    Next
                Else
                    Exit Sub
                End If
        End Select
        ShowCount(False)
    End Sub

#End Region

#Region "Toolbar Trees"

    Private Sub btnselremoveall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
    End Sub

    Private Sub btnSelRemoveHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click
        RemoveFromSelected(True)
    End Sub

    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        ' Toggles IUS mode and swaps the button image loaded from gsFldrImages.
        If goUserSelection_SPT.ShowIUS Then
            goUserSelection_SPT.ShowIUS = False
            btnIUS.Image = Image.FromFile(gsFldrImages & "IUS_normal.png")
        Else
            goUserSelection_SPT.ShowIUS = True
            btnIUS.Image = Image.FromFile(gsFldrImages & "IUS_down.png")
        End If

        ' Indicator selections stored in preferences are cleared and saved, and the columns are
        ' rebuilt before reloading, because IUS mode changes how many columns an indicator row
        ' has.
        goUserSelection_SPT.Indicators = ""
        SavePrefrences()
        FormatListViews()
        FillList(True, 1)

        'set the Global var as the record count
        miAvlLstCount = giRecordCount
        ShowCount(False)
    End Sub

    Private Sub btnTrSelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTrSelAll.Click
        iLoadingPos = ShowLoading(False)

        ' Reloads with False as the first argument, while the tab and tree handlers pass True.
        FillList(False, 1)

        ShowCount(False)
    End Sub

#End Region

End Class
