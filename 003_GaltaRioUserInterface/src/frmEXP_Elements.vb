' Lets the user choose export elements tab by tab (indicators, units, subgroups, time, areas and
' sources), showing candidates in lstAvl and choices in lstSel, while the chosen IDs persist as
' comma-separated strings on AppGeneral.goUserSelection_EXP. On the indicator tab, a
' classification tree from m_TvwArray or an AddFlow chart picks the branch that FillList queries
' through ExecuteMethod_Exp. Every row then passes through AddToList, which splits {}-joined text
' and global flags into columns and appends new IDs to the tab's string. Tab changes must run
' FormatListViews, FillList and AddSelections in that order, and removals rebuild the string from
' lstSel.
Imports System.IO
Imports System.Xml
Imports System.Collections
Imports System.Windows.Forms ' Class gets overriden in Lassalle.DLLS

Imports Lassalle.Flow
Imports Lassalle.XMLFlow
Public Class frmEXP_Elements
    Inherits RTLForm

#Region " I N I T I A L I Z E   F U N C T I O N S    "

    ''' <summary>
    ''' When True, the available-list auto-select passes the toolbar search text into its query;
    ''' both tree AfterSelect handlers reset it to False.
    ''' </summary>
    Private mbSearchOn As Boolean
    ''' <summary>
    ''' The classification tree currently in use, set by FillTree and Classification_Click;
    ''' FillList's indicator branch exits while it is Nothing and finds the classification type from
    ''' this tree's slot in m_TvwArray.
    ''' </summary>
    Private m_tvw As Windows.Forms.TreeView  '' Instance; loaded from an array
    ''' <summary>
    ''' Slots are indexed by CInt of the ClassificationType, as CreateTreeView stores them, so
    ''' Array.IndexOf on a tree gives back its classification; the search loops in this class read
    ''' only slots 0 to 6.
    ''' </summary>
    Private m_TvwArray(7) As RTLTreeView
    ''' <summary>
    ''' Receives ShowLoading's result: 0 after the available list was cleared, or the selected
    ''' list's item count.
    ''' </summary>
    Private iLoadingPos As Int32
    ''' <summary>
    ''' Copy of giRecordCount taken after the available list is reloaded from a tree selection or an
    ''' IUS toggle.
    ''' </summary>
    Private miAvlLstCount As Integer
    ''' <summary>
    ''' AddFlow chart shown instead of a tree for the CF classification; CreateTreeView creates it
    ''' once and reuses it afterwards.
    ''' </summary>
    Dim moAddFlow As AddFlow
    ''' <summary>
    ''' Decides which tab drives the list queries and which selection string AddToList,
    ''' AddSelections and UpdateUserSelectionsForElement read and write; the values count up from 1
    ''' except TAB_SOURCE, which is 9.
    ''' </summary>
    Private Enum Tabselected
        TAB_IND = 1
        TAB_UNIT
        TAB_SG
        TAB_TIME
        TAB_AREA
        TAB_SOURCE = 9
    End Enum

#End Region

#Region " C L A S S   L E V E L   D E C L A R A T I O N S "

    ''' <summary>
    ''' When True, FillList takes the class ID from miCFSelected, the clicked chart node's Url,
    ''' instead of the selected tree node's Tag.
    ''' </summary>
    Private mbCFSelected As Boolean = False
    ' When Conceptual Frameworks are being selected, this stores the selected value
    Private miCFSelected As Integer
    ' Holds a copy of the selected/highlighted CF node, where applicable
    'Add Flow
    Private moAddFlowNode_Selected As Node
    ''' <summary>
    ''' Chart node thickened by mouse hover; it goes back to width 1 when another node is hovered or
    ''' any node is clicked, and it is not set to a node whose Url matches the selected one.
    ''' </summary>
    Private moAddFlowNode_LastHover As Node
    ''' <summary>
    ''' Set True for the duration of Activated's setup; if tvw_AfterSelect sees a mouse or keyboard
    ''' selection while it is set, it clears the flag and skips loading that one time.
    ''' </summary>
    Private bProcessing As Boolean = False
    Private bpnlTreeTop As Boolean
    Private bpnlAvlTop As Boolean
    Private bpnlSelTop As Boolean
    Private bpnlGroups As Boolean
    ''' <summary>
    ''' Starts on the indicator tab; Activated resets it there each time, and
    ''' tbElements_SelectedIndexChanged updates it from the tab page name.
    ''' </summary>
    Private meCurrentTab As Tabselected = Tabselected.TAB_IND
#End Region

    ''' <summary>
    ''' Mirrors the main panels, lists, splitters and custom bars when AppGeneral.gbRTL is set, so
    ''' the whole layout flips for right-to-left languages.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        pnlMain.Mirrored = AppGeneral.gbRTL
        tbElements.Mirrored = AppGeneral.gbRTL
        pnlClassification.Mirrored = AppGeneral.gbRTL
        lstAvl.Mirrored = AppGeneral.gbRTL
        lstSel.Mirrored = AppGeneral.gbRTL
        pnlAvlTop.Mirrored = AppGeneral.gbRTL
        pnlTreeTop.Mirrored = AppGeneral.gbRTL
        pnlSelTop.Mirrored = AppGeneral.gbRTL
        trvArea.Mirrored = AppGeneral.gbRTL
        If AppGeneral.gbRTL Then
            ' RotateFlip turns each arrow bitmap 180 degrees in place, so the add and remove
            ' arrows point the opposite way in the mirrored layout.
            btnAvlSelAll.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnselremoveall.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnTrAutoselect.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnTrSelAll.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
        End If
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        SpltSel.Mirrored = AppGeneral.gbRTL
        SpltTree.Mirrored = AppGeneral.gbRTL
    End Sub

#Region " F O R M S   E V E N T S "

    ''' <summary>
    ''' Clears the other-spreadsheets value and raises gbEXP_StartProcess; the selection handlers
    ''' below raise the same flag again whenever the chosen elements change.
    ''' </summary>
    Private Sub frmEXP_Elements_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AppGeneral.gsExp_OtherSpreadsheets = ""
        AppGeneral.gbEXP_StartProcess = True
    End Sub


    ''' <summary>
    ''' Runs on every activation, so returning to this step rebuilds captions, lists, trees and the
    ''' area tree from the stored selections rather than keeping the earlier control state.
    ''' </summary>
    Private Sub frmEXP_Elements_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Guards tvw_AfterSelect during setup; the flag is cleared again before the focus and key
        ' send at the end.
        bProcessing = True
        ' The Time and Source tabs are enabled only while gbEXP_SelectedDatabase is True: their
        ' selections only narrow the data export, which a template has not.
        If AppGeneral.gbEXP_SelectedDatabase = True Then
            tpTime.Enabled = True
            tbSource.Enabled = True
        Else
            tpTime.Enabled = False
            tbSource.Enabled = False
        End If

        ' Captions and label colors must be set first: HighlightClassification, called later
        ' through InitializeDataControls, only colors the default label and does not reset the
        ' others.
        ApplyUserPreferences()
        '-----------------------------------------
        EnableDisableToolBar()
        ' Forces the indicator tab; if that tab was already selected, no SelectedIndexChanged
        ' fires, so the panel visibility is also set here directly.
        meCurrentTab = Tabselected.TAB_IND
        pnlClassification.Visible = True
        trvArea.Visible = False
        ShowHideTreePane(True)
        Me.tbElements.SelectedTab = tpInd
        '-----------------------------------------
        Me.ShowClassifications()
        Me.InitializeDataControls()
        Me.ResumeLayout()
        ' A Nothing argument expands the first root node in every tree slot that exists.
        ExpandRootNode(Nothing)
        '-----------------------------------------
        DE_Module.SetLabelPanel(lblPanTreeHeader, DE_Module.geDefaultTree.ToString(), "")
        '-----------------------------------------
        trvArea.Visible = False
        ' Clearing first matters: FillAreaTree with no parent adds a fresh root node each time, so
        ' repeated activations would otherwise stack roots.
        trvArea.Nodes.Clear()
        FillAreaTree()
        bProcessing = False
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False

        ' Focuses the tree in slot 0 and sends a Down key, so the keyboard moves the selection and
        ' raises tvw_AfterSelect with a keyboard action; bProcessing is already False by then, so
        ' that handler loads the list for the newly selected node.
        If Not IsNothing(m_TvwArray(0)) Then
            m_TvwArray(0).Focus()
            System.Windows.Forms.SendKeys.Send("{DOWN}")
        End If
        Me.Refresh()
    End Sub

#End Region

#Region "U C _ N A V B A R 1 "

    ''' <summary>
    ''' GetNavigationForm finds the form listed after this one's Name in garrEXPForms, and
    ''' FindAndDisplayThisAppForm shows it under the EXP wizard.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("EXP", CStr(GetNavigationForm(garrEXPForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer clears gbEXP_StartProcess and closes the main tab that hosts this
        ' step.
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gbEXP_StartProcess = False
            gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Next, but for the form before this one in garrEXPForms.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("EXP", CStr(GetNavigationForm(garrEXPForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        '---- This event is not required for Export classifications 
    End Sub

    ''' <summary>
    ''' Jumps straight to the form picked in the navigation bar's list.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("EXP", sFormName)
    End Sub

#End Region

#Region "T B _ E l e m e n t s "

    ''' <summary>
    ''' Switches the lists to the new tab: clears the available list, sets panel visibility and
    ''' meCurrentTab, then rebuilds the columns, the available items and the selected items for that
    ''' tab.
    ''' </summary>
    Private Sub tbElements_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbElements.SelectedIndexChanged

        ' Without a selected database, the pages at indexes 3 and 5 are not allowed; they are
        ' matched by caption and the selection moves to the page at index 2. Reassigning
        ' SelectedTab raises this handler again for that page, and this run then continues with
        ' the same page.
        If gbEXP_SelectedDatabase = False Then
            If tbElements.SelectedTab.Text = tbElements.TabPages(3).Text Or tbElements.SelectedTab.Text = tbElements.TabPages(5).Text Then
                tbElements.SelectedTab = tbElements.TabPages(2)
            End If
        End If
        
        ' Cleared before the Select, so the header count shows empty while the new tab's data
        ' loads.
        lstAvl.Items.Clear()
        ShowCount()

        ' The cases match the tab page Name, not its caption, so they stay valid across languages.
        Select Case Me.tbElements.SelectedTab.Name
            Case "tpInd"
                pnlClassification.Visible = True
                trvArea.Visible = False
                ShowHideTreePane(True)
                meCurrentTab = Tabselected.TAB_IND
            Case "tpUnit"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_UNIT
            Case "tpSG"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_SG
            Case "tbSource"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_SOURCE
            Case "tpTime"
                pnlClassification.Visible = False
                ShowHideTreePane(False)
                meCurrentTab = Tabselected.TAB_TIME
            ' The area tab reuses the tree pane, but shows trvArea in front of it instead of the
            ' classification panel.
            Case "tpArea"
                pnlClassification.Visible = False
                trvArea.Visible = True
                trvArea.BringToFront()
                ShowHideTreePane(True)
                meCurrentTab = Tabselected.TAB_AREA
        End Select
        ' Order matters: FormatListViews clears both lists and builds columns from meCurrentTab,
        ' so it must follow the Select; FillList(True) then loads the candidates, and
        ' AddSelections refills lstSel from the tab's stored ID string.
        FormatListViews()
        FillList(True)
        AddSelections()
    End Sub

#End Region

#Region "A D D   F L O W   E V E N T S "

    ' This event causes a node to be selected when you click on it.
    Private Sub addFlow_CF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Ensures that the flow chart is actually selected (otherwise Selected could result in a crash.)
        If Not IsNothing(moAddFlow.SelectedItem) Then
            ' Only nodes carrying a Url count as chart classes; the Url holds the integer class ID
            ' that FillList later queries with.
            If TypeOf moAddFlow.SelectedItem Is Node Then
                If moAddFlow.SelectedItem.Url.Length > 0 Then
                    ' Both the old selection and any hover highlight go back to width 1, so only
                    ' the clicked node is drawn thick.
                    If Not IsNothing(moAddFlowNode_Selected) Then
                        moAddFlowNode_Selected.DrawWidth = 1
                    End If
                    If Not IsNothing(moAddFlowNode_LastHover) Then
                        moAddFlowNode_LastHover.DrawWidth = 1
                    End If
                    moAddFlowNode_LastHover = Nothing
                    moAddFlowNode_Selected = CType(moAddFlow.SelectedItem, Node)
                    moAddFlowNode_Selected.DrawWidth = 2
                    mbCFSelected = True
                    ' CType to Integer fails if the Url text is not numeric.
                    miCFSelected = CType(moAddFlow.SelectedItem.Url, Integer)
                    'LoadList Available CF
                    lstAvl.Items.Clear()
                    ' Reloads the available list for the clicked class, using miCFSelected because
                    ' mbCFSelected is now True.
                    FillList(True)
                End If
            End If
            ' The chart's own selection is cleared after every click, whether or not the item was
            ' used; the highlight is kept only through DrawWidth.
            moAddFlow.SelectedItem.Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Hover highlight for chart nodes, compared by Url. Hovering the current hover node or the
    ''' selected node exits early and leaves their widths alone; otherwise the previous hover node
    ''' goes back to width 1 and the pointed node becomes width 2.
    ''' </summary>
    Private Sub addFlow_CF_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not IsNothing(moAddFlow.PointedItem) Then
            If TypeOf moAddFlow.PointedItem Is Node Then
                Dim oNode As Node = CType(moAddFlow.PointedItem, Node)
                If Not IsNothing(moAddFlowNode_LastHover) Then
                    If moAddFlowNode_LastHover.Url = oNode.Url Then
                        Exit Sub
                    End If
                End If
                If Not IsNothing(moAddFlowNode_Selected) Then
                    If moAddFlowNode_Selected.Url = oNode.Url Then
                        Exit Sub
                    End If
                End If
                If Not IsNothing(moAddFlowNode_LastHover) Then
                    moAddFlowNode_LastHover.DrawWidth = 1
                End If
                oNode.DrawWidth = 2
                moAddFlowNode_LastHover = oNode
            End If
        End If
    End Sub

#End Region

#Region "T R E E V I E W   E V E N T S "

    ''' <summary>
    ''' Attached to every classification tree by CreateTreeView. Only mouse and keyboard selections
    ''' load data; selections made in code are ignored.
    ''' </summary>
    Private Sub tvw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' A new branch drops any search text, so auto-select on the available list no longer
        ' filters by it.
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        If e.Action = TreeViewAction.ByMouse Or e.Action = TreeViewAction.ByKeyboard Then
            If bProcessing = True Then
                bProcessing = False
            Else
                mbSearchOn = False
                ' ShowLoading(True) clears lstAvl and returns 0, so FillList starts with an empty
                ' available list.
                iLoadingPos = ShowLoading(True)
                Dim tv As System.Windows.Forms.TreeView = CType(sender, Windows.Forms.TreeView)
                ' FillTree loads the node's children only when it has none yet; a node that is
                ' already loaded is just expanded.
                FillTree(tv, e.Node)
                ' Trees are created with scrolling off in CreateTreeView; scrolling is switched on
                ' once the user starts opening nodes.
                tv.Scrollable = True
                e.Node.Expand()
                FillList(True)
                miAvlLstCount = giRecordCount
                ShowCount()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Area tree handler: only mouse clicks load, so moving through trvArea with the keyboard does
    ''' not refresh the list.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvArea.AfterSelect
        If e.Action <> TreeViewAction.ByMouse Then Exit Sub
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        mbSearchOn = False
        ' GetNodeCount(True) counts all descendants. A node with none is queried for children, and
        ' a node whose query returns nothing is queried again on later clicks.
        If e.Node.GetNodeCount(True) = 0 Then FillAreaTree(e.Node)
        lstAvl.Items.Clear()
        FillList(True)

    End Sub

#End Region

#Region "mnuCtxAvl.m n u C l e a r A l l P a g e  E v e n t s "

    ''' <summary>
    ''' Clears lstSel and the current tab's whole ID string, then marks the export as needing to
    ''' start again.
    ''' </summary>
    Public Sub mnuClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
        gbEXP_StartProcess = True
    End Sub

#End Region

#Region "mnuCtxAvl.m n u C l e a r H i g h l i g h t e d P a g e  E v e n t s "

    ''' <summary>
    ''' Removes only the highlighted selected items. This is also reached by double-clicking lstSel,
    ''' and by Enter or Delete in lstSel through lstAvl_KeyUp.
    ''' </summary>
    Public Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveFromSelected(True)
        gbEXP_StartProcess = True
    End Sub

#End Region

#Region ": : A D D   A L L   M e t h o d "

    ''' <summary>
    ''' Copies every item in the available list to the selected list. AddToList skips IDs already in
    ''' the tab's stored string, so repeated clicks do not add an item twice.
    ''' </summary>
    Public Sub Add_All(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelAll.Click


        ' With False, ShowLoading only returns the selected count and leaves both lists untouched.
        iLoadingPos = ShowLoading(False)

        Dim sID As String
        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim sIDGlobal As String, sText As String

        For Each lvItem In lstAvl.Items
            sID = lvItem.Tag.ToString
            sText = lvItem.Text
            ' The global flag is read back from the item's color; with gbShowGlobalColor off no
            ' item is colored, so every flag comes out False. IIf gives a Boolean that becomes the
            ' text True or False in this String.
            sIDGlobal = IIf(lvItem.ForeColor.Equals(AppGeneral.goGlobalColor) = True, True, False)


            Select Case Me.meCurrentTab
                Case Tabselected.TAB_IND
                    If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
                        ' With IUS columns shown, the text and flags are rebuilt as three
                        ' {}-joined parts; for example, a colored indicator with a plain unit and
                        ' subgroup gives the flags True{}False{}False, which AddToList splits back
                        ' into columns.
                        sText = lvItem.Text & "{}" & lvItem.SubItems(1).Text & "{}" & lvItem.SubItems(2).Text
                        sIDGlobal = IIf(lvItem.ForeColor.Equals(AppGeneral.goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)
                    End If
                Case Tabselected.TAB_AREA
                    sText = lvItem.Text & "{}" & lvItem.SubItems(1).Text & "{}" & lvItem.SubItems(2).Text
                    sIDGlobal = IIf(lvItem.ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)
            End Select

            AddToList(True, sID, sText, sIDGlobal)
        Next
        ' Add_All raises gbde_Selectionchange here, while the other add and remove handlers raise
        ' gbEXP_StartProcess.
        gbde_Selectionchange = True
        ShowCount()
    End Sub

#End Region

#Region "U S E R   S E L E C T I O N   U P D A T E S  : :  Add_Highlighted "

    ''' <summary>
    ''' Same per-item rebuilding as Add_All, but over lstAvl.SelectedItems only; it also runs on
    ''' double-click, on a drag-drop onto lstSel and on Enter in lstAvl.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelHighlighted.Click, lstAvl.DoubleClick

        Dim sID As String
        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim sIDGlobal As String, sText As String
        For Each lvItem In lstAvl.SelectedItems
            sID = lvItem.Tag.ToString
            sText = lvItem.Text
            sIDGlobal = IIf(lvItem.ForeColor.Equals(AppGeneral.goGlobalColor) = True, True, False)

            Select Case Me.meCurrentTab
                Case Tabselected.TAB_IND
                    If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
                        sText = lvItem.Text & "{}" & lvItem.SubItems(1).Text & "{}" & lvItem.SubItems(2).Text
                        sIDGlobal = IIf(lvItem.ForeColor.Equals(AppGeneral.goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False)
                    End If
                Case Tabselected.TAB_AREA
                    sText = lvItem.Text & "{}" & lvItem.SubItems(1).Text & "{}" & lvItem.SubItems(2).Text
                    sIDGlobal = IIf(lvItem.ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False) & "{}" & IIf(lvItem.SubItems(2).ForeColor.Equals(AppGeneral.goGlobalColor) = True, True, False)
            End Select

            AddToList(True, sID, sText, sIDGlobal)
        Next

        ShowCount()
        gbEXP_StartProcess = True
    End Sub

#End Region

#Region "L S T S O R T S E L "

    ''' <summary>
    ''' The dropped data is not read; a drag started by lstAvl_ItemDrag carries lstAvl's selection,
    ''' which is added directly here.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Add_Highlighted(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' KeyState 1 is the left mouse button alone and gives Copy, while any other state gives Move.
    ''' Data that is not text, such as the ListView selection sent by lstAvl_ItemDrag, is accepted
    ''' with All.
    ''' </summary>
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Else
                e.Effect = System.Windows.Forms.DragDropEffects.Move
            End If
        Else
            e.Effect = System.Windows.Forms.DragDropEffects.All
        End If
    End Sub

#End Region

#Region "lstSortAvl "

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' Copy the selected items to the destination(selected) listview.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, System.Windows.Forms.DragDropEffects.All)
    End Sub

#End Region

#Region "lstColumnClick "

    ''' <summary>
    ''' Both lists sort through the shared ApplyColumnSort, using the clicked column's index.
    ''' </summary>
    Private Sub lstColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        AppGeneral.ApplyColumnSort(CType(sender, System.Windows.Forms.ListView), e.Column)
    End Sub

#End Region

#Region "lstAvl "

    ''' <summary>
    ''' Enter adds highlighted items from lstAvl or removes them from lstSel, Delete removes from
    ''' lstSel, and Ctrl+A highlights every item in the list that raised the event. A plain A key
    ''' exits before the count refresh.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
        ' Ability to move items using Enter key
        ' Control-A selects all items 

        Dim idx As Integer

        Select Case e.KeyCode
            Case Keys.Enter
                ' The two lists share this handler and are told apart by their lowercased Name.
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
                If e.Control = True Then
                    Dim oLstview As ListView
                    oLstview = CType(sender, ListView)
                    For idx = 0 To oLstview.Items.Count - 1
                        oLstview.Items(idx).Selected = True
                    Next
                Else
                    Exit Sub
                End If
        End Select

        ShowCount()
    End Sub

#End Region

#Region "bottom "

    ''' <summary>
    ''' Same action as mnuClearAll_Click: empties lstSel and the current tab's ID string.
    ''' </summary>
    Private Sub btnselremoveall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        '=== Remove all items to the destination(selected) listview.
        RemoveFromSelected(False)
        gbEXP_StartProcess = True
    End Sub

    ''' <summary>
    ''' Removes the highlighted items from lstSel and rebuilds the tab's ID string from what
    ''' remains.
    ''' </summary>
    Private Sub btnSelRemoveHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click

        '=== Remove the items from the destination(selected) listview.
        RemoveFromSelected(True)
        gbEXP_StartProcess = True
    End Sub

    ''' <summary>
    ''' Toggles between indicator-only rows and three-column IUS rows, swapping the button image to
    ''' show the state.
    ''' </summary>
    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
            AppGeneral.goUserSelection_EXP.ShowIUS = False
            btnIUS.Image = Image.FromFile(AppGeneral.gsFldrImages & "IUS_normal.png")

        Else
            AppGeneral.goUserSelection_EXP.ShowIUS = True
            btnIUS.Image = Image.FromFile(AppGeneral.gsFldrImages & "IUS_down.png")
        End If

        ' The stored indicator IDs change meaning with the mode (IUSNID rows versus Indicator_NId
        ' rows in FillList), so the old indicator selection is dropped whichever tab is open.
        AppGeneral.goUserSelection_EXP.Indicators = ""

        ' The new mode is saved before the lists are rebuilt.
        SavePrefrences()

        ' FormatListViews clears both lists and rebuilds the columns, which must now be three or
        ' one for the indicator tab.
        FormatListViews()
        FillList(True)
        miAvlLstCount = giRecordCount
        ShowCount()
    End Sub

    ''' <summary>
    ''' Moves everything for the tab into the selected list: FillList(False) queries without a class
    ''' filter (class -1 for indicators, the auto-select query for areas) and sends the rows to
    ''' lstSel, skipping IDs already stored.
    ''' </summary>
    Private Sub btnTrSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrSelAll.Click


        iLoadingPos = ShowLoading(False)

        FillList(False)

        ShowCount()


        gbEXP_StartProcess = True

    End Sub

    ''' <summary>
    ''' Shared by the tree-pane and available-list auto-select buttons, which are told apart by the
    ''' sender's lowercased Name.
    ''' </summary>
    Private Sub btnavlautoselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrAutoselect.Click, btnavlautoselect.Click


        ' The available-list button does nothing while that list is empty.
        If LCase(CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name) = LCase("btnAvlAutoSelect") Then
            If lstAvl.Items.Count = 0 Then Exit Sub
        End If


        ' Lists all items in a tree that have not been included if the Autoselect flag = false.
        Dim oDrv As DataRowView
        Dim oDV As DataView
        Dim sID As String
        ' Both filters default to on; the dialog below can turn off the area filter (bTree) and
        ' the time filter (bTrans).
        Dim bTree As Boolean = True, bTrans As Boolean = True
        Dim bShowSubmits As Boolean = False, bShowTree As Boolean
        Dim sID_Global As String, sText As String

        ' The dialog is shown only when gbUseAutoselect is set and some areas or time periods are
        ' already selected; a Continue of False cancels the whole action.
        If gbUseAutoselect = True Then

            If AppGeneral.goUserSelection_EXP.Areas.Length > 0 Or AppGeneral.goUserSelection_EXP.Time.Length > 0 Then
                Dim FrmAutoselect As New frmDE_Autoselect
                FrmAutoselect.AutoSelect = Me.Name
                FrmAutoselect.ShowDialog()
                bTree = FrmAutoselect.Area
                bTrans = FrmAutoselect.Time
                If FrmAutoselect.Continue = False Then
                    Exit Sub
                End If
                FrmAutoselect.Dispose()
            End If
        End If

        Select Case LCase(CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name)

            ' Tree-pane button: queries over all classes with -1 and clears lstSel. Because lstSel
            ' is now empty, UpdateUserSelectionsForElement leaves the tab's ID string empty, so
            ' the results replace the earlier selection.
            Case LCase("btnTrAutoselect")
                '' Lists all items in datagrid that have not been selected if the 
                '' Autoselect criteria is true.
                oDV = ExecuteMethod_Exp("Indicator_GetAutoSelect", -1, bTrans, bTree, "")
                lstSel.Items.Clear()
                UpdateUserSelectionsForElement()
                bShowSubmits = True

            ' Available-list button: the query is limited to the selected branch of m_tvw, and
            ' also to the toolbar search text while mbSearchOn is set; nothing happens without a
            ' selected node.
            Case LCase("btnAvlAutoSelect")
                If IsNothing(m_tvw.SelectedNode) Then Exit Sub
                ' Lists all items in available listview that have not been selected
                ' under the selected branch.

                If mbSearchOn = True Then
                    oDV = ExecuteMethod_Exp("Indicator_GetAutoSelect", CType(m_tvw.SelectedNode.Tag, Integer), bTrans, bTree, Me.DI5_ToolBar1.diprop_SearchValue)
                Else
                    oDV = ExecuteMethod_Exp("Indicator_GetAutoSelect", CType(m_tvw.SelectedNode.Tag, Integer), bTrans, bTree, "")
                End If
                bShowSubmits = False

        End Select

        iLoadingPos = ShowLoading(False)
        ' The progress bar runs from 0 to the row count and advances one step per row; it is
        ' hidden again when the loop ends.
        AppGeneral.SetProgressbar(0, oDV.Count)
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Me.Refresh()
        Dim iCount As Integer = 0

        ' Each row is mapped to an ID, display text and global flags the same way FillList does
        ' for its tab, then sent to lstSel; AddToList drops IDs already stored.
        For Each oDrv In oDV
            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
                        sText = oDrv.Item("Indicator_Name") & "{}" & oDrv.Item("Unit_Name").ToString & "{}" & oDrv.Item("Subgroup_Val").ToString
                        sID_Global = oDrv.Item("Indicator_Global") & "{}" & oDrv.Item("Unit_Global").ToString & "{}" & oDrv.Item("Subgroup_Val_Global").ToString
                        sID = oDrv.Item("IUSNID").ToString
                    Else
                        sText = oDrv.Item("Indicator_Name")
                        sID_Global = oDrv.Item("Indicator_Global")
                        sID = oDrv.Item("Indicator_NId").ToString
                    End If
                Case Tabselected.TAB_UNIT
                    sText = oDrv.Item("Unit_Name")
                    sID_Global = oDrv.Item("Unit_Global")
                    sID = oDrv.Item("Unit_NId").ToString
                Case Tabselected.TAB_SG
                    sText = oDrv.Item("Subgroup_Val")
                    sID_Global = oDrv.Item("Subgroup_Val_Global")
                    sID = oDrv.Item("Subgroup_Val_NID").ToString
                Case Tabselected.TAB_TIME
                    sText = oDrv.Item("TimePeriod")
                    ' Time rows carry no global column, so their flag is the text False.
                    sID_Global = "False"
                    sID = oDrv.Item("TimePeriod_NId").ToString
                Case Tabselected.TAB_AREA
                    sText = oDrv.Item("Area_Name") & "{}" & oDrv.Item("Area_Id").ToString & "{}" & oDrv.Item("Area_Level").ToString
                    ' Areas have one global column, repeated for each of the three display columns
                    ' so the flags line up with the name, ID and level parts.
                    sID_Global = oDrv.Item("Area_Global") & "{}" & oDrv.Item("Area_Global").ToString & "{}" & oDrv.Item("Area_Global").ToString
                    sID = oDrv.Item("IUSNID").ToString
            End Select
            
            AddToList(True, sID, sText, sID_Global)
            iCount = iCount + 1
            AppGeneral.goStatusBar.progressBar.Value = iCount
        Next

        Me.Cursor = Windows.Forms.Cursors.Default
        AppGeneral.goStatusBar.progressBar.Visible = False
        ShowCount()

        gbEXP_StartProcess = True
    End Sub

#End Region


#Region "CLASSIFICATION: C l a s s i f i c a t i o n    "

    ''' <summary>
    ''' Switches the indicator tab to another classification. All seven labels go back to the normal
    ''' color, the available list is emptied, and the clicked label's Tag, a ClassificationType
    ''' value, picks the tree or chart to show.
    ''' </summary>
    Public Sub Classification_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSector.Click, lblGoal.Click, lblCF.Click, lblTheme.Click, lblSource.Click, lblInstitution.Click, lblConvention.Click
        Dim xControl As Label

        lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)

        lstAvl.Items.Clear()
        ShowCount()


        xControl = CType(sender, Label)

        ' The header shows the classification's enum name; CreateTreeView then creates or surfaces
        ' the matching tree, or the AddFlow chart for CF.
        DE_Module.SetLabelPanel(lblPanTreeHeader, CType(CInt(xControl.Tag), ClassificationType).ToString, "")
        CreateTreeView(CType(CInt(xControl.Tag), ClassificationType))

        ' For CF, the chart is reloaded from the database on every click; miCFSelected keeps its
        ' last value until a chart node is clicked.
        If CInt(xControl.Tag) = ClassificationType.CF Then
            mbCFSelected = True
            FillClassification()
        Else
            mbCFSelected = False

            ' Other classifications take their tree from the slot matching the Tag. An empty tree
            ' gets its root and first level, while a loaded tree is only brought to the front, so
            ' branches the user opened stay open.
            m_tvw = m_TvwArray(CInt(xControl.Tag))
            If m_tvw.Nodes.Count = 0 Then
                FillTree(m_tvw, Nothing)
            Else
                m_tvw.BringToFront()
            End If

        End If
        xControl = Nothing
        ' The clicked label is colored last, after all labels were reset above.
        CType(sender, Label).ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
    End Sub

    ''' <summary>
    ''' Both splitters are painted with the shared bar gradient.
    ''' </summary>
    Private Sub Splitter1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SpltTree.Paint, SpltSel.Paint
        DE_Module.SetControlGradientEffect(CType(sender, Control), DE_Module.GRAD_EffectFor.BARS, e)
    End Sub

#End Region

#Region "F U N C T I O N S "

    ''' <summary>
    ''' Puts the control for a classification into pnlTree. CF uses the single AddFlow instance, set
    ''' up read-only (no moving, drawing, sizing or editing) in pan mode with the two mouse
    ''' handlers. Other types get an RTLTreeView named tvw plus the enum name, created once and
    ''' stored in m_TvwArray at the enum's index.
    ''' </summary>
    Private Sub CreateTreeView(ByVal p_Classification As ClassificationType)

        If p_Classification = ClassificationType.CF Then
            ' Called in Classification_Click and method to create friendly name 'Conceptual Frameworks'
            If IsNothing(moAddFlow) Then
                moAddFlow = New Lassalle.Flow.AddFlow
            End If

            With moAddFlow
                ' The chart fills the tree pane and is brought in front of any trees already
                ' there.
                Me.pnlTree.Controls.Add(moAddFlow)
                .Dock = DockStyle.Fill
                .Cursor = Cursors.Hand
                .SelectionHandleSize = Lassalle.Flow.HandleSize.Smallest
                .MouseAction = Lassalle.Flow.MouseAction.Pan
                .CanMoveNode = False
                .CanLabelEdit = False
                .CanDrawNode = False
                .CanDrawLink = False
                .CanChangeOrg = False
                .CanChangeDst = False
                .CanSizeNode = False
                .CanStretchLink = False
                .Grid.Draw = False
                .BackColor = System.Drawing.Color.White

                ' MouseDown picks a class and MouseMove draws the hover outline; they read
                ' moAddFlow's SelectedItem and PointedItem respectively.
                AddHandler moAddFlow.MouseDown, AddressOf addFlow_CF_MouseDown
                AddHandler moAddFlow.MouseMove, AddressOf addFlow_CF_MouseMove

                .CursorSetting = Lassalle.Flow.CursorSetting.PointAlways
                .DefLinkProp.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                .Visible = True
                .BringToFront()
            End With

        Else
            'Check if already has
            Dim hasNode As Boolean = False
            ' Existing trees are found by Name, which is tvw followed by the enum name; for
            ' example, ClassificationType.Sector gives tvwSector.
            Dim sTxtBox As String = "tvw" & p_Classification.ToString()
            Dim indx As Integer
            ' Exit For leaves indx on the matching slot, which the Else branch below uses.
            For indx = 0 To 6
                If Not IsNothing(m_TvwArray(indx)) Then
                    If m_TvwArray(indx).Name = sTxtBox Then
                        hasNode = True
                        Exit For
                    End If
                End If
            Next

            If hasNode = False Then
                Dim addtvw As New RTLTreeView

                With addtvw
                    pnlTree.Controls.Add(addtvw)
                    .Name = sTxtBox
                    .Mirrored = gbRTL
                    .BorderStyle = BorderStyle.None
                    ' Scrolling starts off; tvw_AfterSelect turns it on after the first user
                    ' selection.
                    .Scrollable = False
                    .Dock = DockStyle.Fill
                    .Cursor = Cursors.Hand
                    .Visible = True
                    .BringToFront()
                    ' HideSelection False keeps the chosen branch highlighted while the focus is
                    ' in the lists.
                    .HideSelection = False
                End With

                ' The slot index equals the classification value; FillTree and FillList rely on
                ' this to recover the type with Array.IndexOf.
                m_TvwArray(CInt(p_Classification)) = addtvw


                AddHandler addtvw.AfterSelect, AddressOf tvw_AfterSelect
            Else
                m_TvwArray(indx).Mirrored = gbRTL
                m_TvwArray(indx).BringToFront()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Resets both lists for the current tab: context menus from the main form, no columns or
    ''' items, and the panel layout chosen by gbDockHorizontally. Because it empties lstSel too,
    ''' callers reload the selections afterwards.
    ''' </summary>
    Private Sub FormatListViews()
        lstAvl.ContextMenu = AppGeneral.gfrmMain.mnu_CtxAvl

        lstSel.ContextMenu = AppGeneral.gfrmMain.mnu_CtxSel
        lstAvl.Columns.Clear()
        lstSel.Columns.Clear()
        lstAvl.Items.Clear()
        lstSel.Items.Clear()

        lstAvl.LabelWrap = True
        lstSel.LabelWrap = True

        lstAvl.Cursor = Cursors.Hand
        lstSel.Cursor = Cursors.Hand
        lstSel.BackColor = Drawing.ColorTranslator.FromHtml(AppGeneral.gsSelListBGColor)

        ' Horizontal mode stacks the lists; the available pane takes the screen's working width
        ' less the tree pane and its splitter.
        If gbDockHorizontally = True Then
            SpltSel.Dock = DockStyle.Top

            pnlAvl.Dock = DockStyle.Top
            pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltTree.Width
            pnlSel.Width = pnlAvl.Width
            DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.btnOrientation) = True
        Else

            SpltSel.Dock = DockStyle.Left
            pnlAvl.Dock = DockStyle.Left
            ' Side-by-side mode gives each list pane 35 percent of the form width; for example,
            ' 350 pixels on a 1000-pixel form.
            pnlAvl.Width = CInt(0.35 * Me.Width)
            pnlSel.Width = pnlAvl.Width
        End If

        '-----------------------------------------------
        Me.SetListCaption()
        '------------------------------------------------

        Me.ResizeColumnWidths()

    End Sub

    ''' <summary>
    ''' Builds the column headers from language-file captions joined by {} for the current tab,
    ''' splits them into columns, and adds the same columns to both lists so they match the SubItems
    ''' that AddToList creates.
    ''' </summary>
    Private Sub SetListCaption()
        Dim xDoc As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        Dim sCaption As String
        If meCurrentTab = Tabselected.TAB_IND Then
            If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
                sCaption = AppGeneral2.GetLngStringValue(xDoc, "INDICATOR") & "{}" & AppGeneral2.GetLngStringValue(xDoc, "UNIT") & "{}" & AppGeneral2.GetLngStringValue(xDoc, "SUBGROUP")
            Else
                sCaption = AppGeneral2.GetLngStringValue(xDoc, "INDICATOR")
            End If
        ElseIf meCurrentTab = Tabselected.TAB_UNIT Then
            sCaption = AppGeneral2.GetLngStringValue(xDoc, "UNIT")
        ElseIf meCurrentTab = Tabselected.TAB_SG Then
            sCaption = AppGeneral2.GetLngStringValue(xDoc, "SUBGROUP")
        ElseIf meCurrentTab = Tabselected.TAB_TIME Then
            sCaption = AppGeneral2.GetLngStringValue(xDoc, "TIME")
        ElseIf meCurrentTab = Tabselected.TAB_AREA Then
            ' The source tab matches no branch, so sCaption stays Nothing; Split then returns one
            ' empty part, and each list gets a single untitled column.
            sCaption = AppGeneral2.GetLngStringValue(xDoc, "AREANAME") & "{}" & AppGeneral2.GetLngStringValue(xDoc, "AREAID") & "{}" & AppGeneral2.GetLngStringValue(xDoc, "LEVEL")
        End If

        Dim oData() As String
        Dim iWidth As Integer = 0
        oData = Split(sCaption, "{}")
        ' The columns share the available list's width equally; for example, 600 pixels and three
        ' captions give 200 each.
        iWidth = CInt(lstAvl.Width / (UBound(oData) + 1))
        For i As Integer = 0 To UBound(oData)
            ' The level column is found by its localized caption and right-aligned.
            If oData(i) = AppGeneral2.GetLngStringValue(xDoc, "LEVEL") Then
                lstAvl.Columns.Add(oData(i), iWidth, HorizontalAlignment.Right)
                lstSel.Columns.Add(oData(i), iWidth, HorizontalAlignment.Right)
            Else
                lstAvl.Columns.Add(oData(i), iWidth, HorizontalAlignment.Left)
                lstSel.Columns.Add(oData(i), iWidth, HorizontalAlignment.Left)
            End If
        Next

        lstSel.BackColor = Drawing.ColorTranslator.FromHtml(AppGeneral.gsSelListBGColor)
        xDoc = Nothing

    End Sub

    Private Sub ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' Loads trvArea one level at a time. With no parent, it adds a root captioned from the
    ''' language file with Tag -1, then loads the top level under it. With a parent that already has
    ''' children, it only expands that parent.
    ''' </summary>
    Private Sub FillAreaTree(Optional ByVal oParentNode As TreeNode = Nothing)

        Dim oDrv As DataRowView
        Dim oDataView As DataView
        Dim sID As String, sText As String
        Dim oNode As TreeNode

        If IsNothing(oParentNode) Then
            oNode = New TreeNode
            oNode.Text = AppGeneral2.GetLngStringValue(AppGeneral2.GetLanguageFile(""), "AREA")
            oNode.Tag = -1
            oNode.ImageIndex = 1
            trvArea.Nodes.Add(oNode)
            oParentNode = oNode
            oNode = Nothing
        End If


        If oParentNode.GetNodeCount(True) > 0 Then
            oParentNode.Expand()
            Exit Sub
        End If
        '' Get list of areas from sgrp table 
        oDataView = ExecuteMethod_Exp("Area_GetTreeNodes", CInt(oParentNode.Tag))

        For Each oDrv In oDataView

            oNode = New TreeNode
            sID = oDrv.Item("Area_NID").ToString
            sText = oDrv.Item("Area_Name").ToString
            oNode.Text = sText
            ' The Tag holds Area_NID as text; TreeView_AfterSelect and FillList turn it back into
            ' an integer with CInt.
            oNode.Tag = sID
            oNode.ImageIndex = 0
            oNode.SelectedImageIndex = 1
            ' Global areas are colored here regardless of gbShowGlobalColor, unlike in FillTree,
            ' which also checks that flag.
            If CBool(oDrv.Item("Area_GLOBAL").ToString) Then
                oNode.ForeColor = goGlobalColor
            End If

            oParentNode.Nodes.Add(oNode)
            oNode = Nothing
        Next


        ' ExpandAll opens every loaded node in the tree, not just the new branch.
        trvArea.ExpandAll()
        ShowCount()

    End Sub

    ''' <summary>
    ''' Loads one level of a classification tree. The classification type is the sender's slot in
    ''' m_TvwArray, and the sender becomes m_tvw. A Nothing parent adds a new root tagged -1 and
    ''' captioned from the language file, then loads the top level; a parent that already has
    ''' children is only expanded.
    ''' </summary>
    Private Sub FillTree(ByVal sender As System.Windows.Forms.TreeView, Optional ByVal p_ParentNode As TreeNode = Nothing)
        Dim oDrv As DataRowView
        Dim oDataView As DataView
        Dim iTreeType As Integer
        Dim sText As String, sID As String
        Dim oNode As TreeNode

        ' IndexOf returns -1 for a tree that is not in the array.
        iTreeType = CInt(Array.IndexOf(m_TvwArray, CType(sender, RTLTreeView)).ToString)
        m_tvw = sender

        ' Because a Nothing parent adds a root rather than reusing one, InitializeDataControls
        ' clears the default tree before calling this.
        If IsNothing(p_ParentNode) Then
            oNode = New TreeNode
            oNode.Text = AppGeneral2.GetLngStringValue(AppGeneral2.GetLanguageFile(""), (CType(iTreeType, ClassificationType).ToString))
            oNode.Tag = -1
            m_tvw.Nodes.Add(oNode)
            p_ParentNode = oNode
            oNode = Nothing
        Else
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        '' Get list of indicators from sgrp table 
        oDataView = ExecuteMethod_Exp("Indicator_GetTreeNodes", CType(iTreeType, ClassificationType), CInt(p_ParentNode.Tag))

        For Each oDrv In oDataView
            oNode = New TreeNode
            sID = oDrv.Item("IC_NID").ToString
            sText = oDrv.Item("IC_Name").ToString
            '' ---------------------------------

            oNode.Text = sText
            oNode.Tag = sID
            oNode.ImageIndex = 0
            oNode.SelectedImageIndex = 1
            ' Global classes are colored only when gbShowGlobalColor is set.
            If CBool(oDrv.Item("IC_GLOBAL").ToString) Then
                If gbShowGlobalColor = True Then
                    oNode.ForeColor = goGlobalColor
                End If
            End If

            p_ParentNode.Nodes.Add(oNode)
            oNode = Nothing
        Next

    End Sub

    '--------------------------------------------------------------------------------
    '----- Add Flow Charts 
    Private Sub FillClassification()

        ' Loads the CF chart. The stored CF_FlowChart XML is written to CF.xml in gsFldrTemp and
        ' read back into moAddFlow; then each chart node whose Url equals a class IC_NID gets that
        ' class's current IC_Name as its label.
        Dim oDrv As DataRowView, oDV As DataView
        Dim sCFXML As String = ""
        'Get record from Ind_classifications
        Dim sTxtBox As String

        sTxtBox = gsFldrTemp & "/CF.xml"
        ' Any older copy is deleted first, so the file holds only this load's XML.
        If File.Exists(sTxtBox) Then
            File.Delete(sTxtBox)
        End If

        oDV = ExecuteMethod_Exp("Get_IC_CF")
        ' If several rows come back, the last row's chart is kept; a DBNull chart counts as empty
        ' and skips the loading below.
        For Each oDrv In oDV
            sCFXML = IIf(IsDBNull(oDrv.Item("CF_FlowChart")) = True, "", oDrv.Item("CF_FlowChart").ToString)
        Next
        If sCFXML.Length > 0 Then
            Dim iCFID As Integer
            Dim sCFText As String
            Dim moStream As FileStream = New FileStream(sTxtBox, FileMode.Create)
            Dim msWriter As StreamWriter = New StreamWriter(moStream)

            msWriter.Write(sCFXML)
            msWriter.Close()
            moStream.Close()


            moStream = New FileStream(sTxtBox, FileMode.Open)
            Dim oReader As XmlTextReader = New XmlTextReader(moStream)
            ' With no resolver set, the reader does not fetch external resources referenced by the
            ' XML.
            oReader.XmlResolver = Nothing
            ' Existing chart nodes are cleared before XMLToFlow adds the saved ones.
            Me.moAddFlow.Nodes.Clear()
            Lassalle.XMLFlow.Serial.XMLToFlow(oReader, Me.moAddFlow)
            msWriter.Close()
            moStream.Close()

            oDV = ExecuteMethod_Exp("Indicator_GetTreeNodes", ClassificationType.CF, -1)

            ' The chart text is overwritten with database names, so the labels follow the names in
            ' the class table rather than the text stored in the chart.
            For Each oDrv In oDV
                iCFID = CInt(oDrv.Item("IC_NID"))
                sCFText = CStr(oDrv.Item("IC_Name"))
                '' take this value and update Moveflow's text label 
                For Each oNode As Node In Me.moAddFlow.Nodes
                    ' The Url is compared as a number, so a Url of 007, for example, still matches
                    ' class 7.
                    If CDbl(oNode.Url) = iCFID Then
                        oNode.Text = sCFText
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Queries rows for the current tab and sends each one to AddToList. With bAvailable True, the
    ''' rows fill lstAvl, limited to the selected tree node or chart class for indicators and to the
    ''' selected area node for areas. With False, they go to lstSel unfiltered, skipping IDs already
    ''' stored.
    ''' </summary>
    Private Sub FillList(Optional ByVal bAvailable As Boolean = True, Optional ByVal p_PageNumber As Integer = 1)

        Dim oDr As DataRowView
        Dim oDV As DataView
        Dim sID As String
        Dim sIDGlobal As String
        Dim sText As String
        Dim iClassID As Int32
        Dim bAddSubmissions As Boolean

        Select Case meCurrentTab
            Case Tabselected.TAB_IND

                ' Exits when no classification tree has been created, whatever the value of
                ' bAvailable.
                If m_tvw Is Nothing Then Exit Sub

                If bAvailable = True Then
                    If mbCFSelected = True Then
                        ' A clicked chart class replaces the tree node as the filter.
                        iClassID = miCFSelected
                    Else
                        If IsNothing(m_tvw.SelectedNode) Then Exit Sub
                        iClassID = CInt(m_tvw.SelectedNode.Tag)
                        lstAvl.SuspendLayout()
                    End If
                    bAddSubmissions = True
                Else
                    iClassID = -1
                    bAddSubmissions = True
                End If

                Dim iList As ClassificationType
                ' The classification type sent to the query is m_tvw's slot in m_TvwArray,
                ' following CreateTreeView's indexing.
                Dim iIndex As Integer = Array.IndexOf(m_TvwArray, CType(m_tvw, RTLTreeView))
                iList = CType(iIndex, ClassificationType)

                oDV = ExecuteMethod_Exp("Indicator_GetAvailable", iClassID, bAddSubmissions, CInt(iList))

            Case Tabselected.TAB_UNIT
                oDV = ExecuteMethod_Exp("Unit_Get", "")
            Case Tabselected.TAB_SG
                oDV = ExecuteMethod_Exp("SG_Get", "")
            Case Tabselected.TAB_SOURCE
                oDV = ExecuteMethod_Exp("IC_GetDistinct", ClassificationType.Source)
            Case Tabselected.TAB_TIME
                oDV = ExecuteMethod_Exp("Time_Get")


            Case Tabselected.TAB_AREA
                If bAvailable = True Then
                    ' Area candidates need a selected node in trvArea; its Tag is the parent area
                    ' ID.
                    If trvArea.SelectedNode Is Nothing Then Exit Sub
                    iClassID = CInt(trvArea.SelectedNode.Tag)
                    lstAvl.SuspendLayout()
                    oDV = ExecuteMethod_Exp("Area_GetAvailable", iClassID)
                Else
                    iClassID = -1
                    oDV = ExecuteMethod_Exp("Area_GetAutoSelect", -1, 0, 0, False, False, False, False, "")
                End If
        End Select

        ' Add to list
        For Each oDr In oDV
            ' Each tab maps its own columns to an ID, display text and global flag; tabs with
            ' several columns join the parts with {} for AddToList to split.
            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
                        ' IUS mode uses IUSNID as the ID and plain mode uses Indicator_NId, which
                        ' is why btnIUS_Click drops the stored indicator string.
                        sText = oDr.Item("Indicator_Name") & "{}" & oDr.Item("Unit_Name").ToString & "{}" & oDr.Item("Subgroup_Val").ToString
                        sIDGlobal = oDr.Item("Indicator_Global") & "{}" & oDr.Item("Unit_Global").ToString & "{}" & oDr.Item("Subgroup_Val_Global").ToString
                        sID = oDr.Item("IUSNID").ToString
                    Else
                        sText = oDr.Item("Indicator_Name")
                        sIDGlobal = oDr.Item("Indicator_Global")
                        sID = oDr.Item("Indicator_NId").ToString
                    End If
                Case Tabselected.TAB_UNIT
                    sText = oDr.Item("Unit_Name")
                    sIDGlobal = oDr.Item("Unit_Global")
                    sID = oDr.Item("Unit_NId").ToString
                Case Tabselected.TAB_SG
                    sText = oDr.Item("Subgroup_Val")
                    sIDGlobal = oDr.Item("Subgroup_Val_Global")
                    sID = oDr.Item("Subgroup_Val_NID").ToString
                Case Tabselected.TAB_SOURCE
                    sText = oDr.Item("IC_Name")
                    sIDGlobal = oDr.Item("IC_Global")
                    sID = oDr.Item("IC_NID").ToString
                Case Tabselected.TAB_TIME
                    sText = oDr.Item("TimePeriod")
                    sIDGlobal = "False"
                    sID = oDr.Item("TimePeriod_NId").ToString
                Case Tabselected.TAB_AREA
                    sText = oDr.Item("Area_Name") & "{}" & oDr.Item("Area_Id").ToString & "{}" & oDr.Item("Area_Level").ToString
                    sIDGlobal = oDr.Item("Area_Global") & "{}" & oDr.Item("Area_Global").ToString & "{}" & oDr.Item("Area_Global").ToString
                    sID = oDr.Item("Area_NID").ToString
            End Select

            ' Not bAvailable picks the target list: available rows are added without a duplicate
            ' check, while selected rows are checked against the stored string.
            AddToList(Not bAvailable, sID, sText, sIDGlobal)
        Next

        oDV.Dispose()
        oDV = Nothing
        ShowCount()

        lstAvl.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Adds one row to lstAvl or lstSel. For lstSel with p_NewSelections True, it skips IDs already
    ''' in the tab's comma string and appends new ones; for example, with Indicators 12,40, ID 40 is
    ''' skipped, while ID 7 is added and the string becomes 12,40,7. AddSelections passes False to
    ''' display stored IDs without appending them again.
    ''' </summary>
    Private Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_Text As String, ByVal p_Globals As String, Optional ByVal p_NewSelections As Boolean = True)
        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim bAdd As Boolean = True '' Assume that item has to be added
        Dim oIUS As String()
        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                oIUS = Split(AppGeneral.goUserSelection_EXP.Indicators, ",")
            Case Tabselected.TAB_UNIT
                oIUS = Split(AppGeneral.goUserSelection_EXP.Unit_Exp, ",")
            Case Tabselected.TAB_SG
                oIUS = Split(AppGeneral.goUserSelection_EXP.SG_Exp, ",")
            Case Tabselected.TAB_TIME
                oIUS = Split(AppGeneral.goUserSelection_EXP.Time, ",")
            Case Tabselected.TAB_SOURCE
                oIUS = Split(AppGeneral.goUserSelection_EXP.Source, ",")
            Case Tabselected.TAB_AREA
                oIUS = Split(AppGeneral.goUserSelection_EXP.Areas, ",")
        End Select

        ' Duplicates are found by exact string comparison of IDs, after splitting the stored
        ' string on commas.
        If p_SelectedList = True AndAlso Array.IndexOf(oIUS, p_ID) > -1 Then
            If p_NewSelections Then
                bAdd = False
            End If
        End If

        If bAdd Then
            lvItem = New System.Windows.Forms.ListViewItem
            lvItem.Tag = p_ID
            '' Colored the Global Sectoral Classification's Text light gray
            lvItem.UseItemStyleForSubItems = False


            ' Text and flags are split on {}, and each text part needs a matching flag; for
            ' example, Pop{}Number{}Total with True{}False{}False colors only the first column
            ' when gbShowGlobalColor is set.
            Dim Globals() As String, Text() As String
            Text = Split(p_Text, "{}")
            Globals = Split(p_Globals, "{}")

            ' The first part becomes the item text, and with UseItemStyleForSubItems off, each
            ' column keeps its own color.
            lvItem.Text = Text(0)

            If CBool(Globals(0)) = True Then
                If gbShowGlobalColor = True Then
                    lvItem.SubItems(0).ForeColor = goGlobalColor
                End If
            End If

            For i As Integer = 1 To UBound(Text)
                lvItem.SubItems.Add(Text(i))
                If CBool(Globals(i)) = True Then
                    If gbShowGlobalColor = True Then
                        lvItem.SubItems(i).ForeColor = goGlobalColor
                    End If
                End If
            Next

            If p_SelectedList Then
                lstSel.Items.Add(lvItem)
            Else
                lstAvl.Items.Add(lvItem)
            End If

            lvItem = Nothing

            ' Any added row, in either list, raises gbChangeDataview.
            gbChangeDataview = True
            If p_SelectedList Then
                If p_NewSelections Then
                    Select Case meCurrentTab
                        Case Tabselected.TAB_IND
                            ' A comma is added only when the string already has content, so the
                            ' first ID has none in front of it.
                            If AppGeneral.goUserSelection_EXP.Indicators.Length > 0 Then AppGeneral.goUserSelection_EXP.Indicators = AppGeneral.goUserSelection_EXP.Indicators & ","
                            AppGeneral.goUserSelection_EXP.Indicators = AppGeneral.goUserSelection_EXP.Indicators & p_ID
                        Case Tabselected.TAB_UNIT
                            If AppGeneral.goUserSelection_EXP.Unit_Exp.Length > 0 Then AppGeneral.goUserSelection_EXP.Unit_Exp = AppGeneral.goUserSelection_EXP.Unit_Exp & ","
                            AppGeneral.goUserSelection_EXP.Unit_Exp = AppGeneral.goUserSelection_EXP.Unit_Exp & p_ID
                        Case Tabselected.TAB_SG
                            If AppGeneral.goUserSelection_EXP.SG_Exp.Length > 0 Then AppGeneral.goUserSelection_EXP.SG_Exp = AppGeneral.goUserSelection_EXP.SG_Exp & ","
                            AppGeneral.goUserSelection_EXP.SG_Exp = AppGeneral.goUserSelection_EXP.SG_Exp & p_ID
                        Case Tabselected.TAB_TIME
                            If AppGeneral.goUserSelection_EXP.Time.Length > 0 Then AppGeneral.goUserSelection_EXP.Time = AppGeneral.goUserSelection_EXP.Time & ","
                            AppGeneral.goUserSelection_EXP.Time = AppGeneral.goUserSelection_EXP.Time & p_ID
                        Case Tabselected.TAB_SOURCE
                            If AppGeneral.goUserSelection_EXP.Source.Length > 0 Then AppGeneral.goUserSelection_EXP.Source = AppGeneral.goUserSelection_EXP.Source & ","
                            AppGeneral.goUserSelection_EXP.Source = AppGeneral.goUserSelection_EXP.Source & p_ID
                        Case Tabselected.TAB_AREA
                            If AppGeneral.goUserSelection_EXP.Areas.Length > 0 Then AppGeneral.goUserSelection_EXP.Areas = AppGeneral.goUserSelection_EXP.Areas & ","
                            AppGeneral.goUserSelection_EXP.Areas = AppGeneral.goUserSelection_EXP.Areas & p_ID
                    End Select
                End If
            End If
        End If
        oIUS = Nothing
    End Sub

    ''' <summary>
    ''' Refills lstSel for the current tab from its stored ID string. Nothing is queried when the
    ''' string is Nothing or empty, which leaves lstSel as FormatListViews left it. Rows go through
    ''' AddToList with p_NewSelections False, so the string itself is not changed.
    ''' </summary>
    Private Sub AddSelections()
        Dim oDR As DataRowView
        Dim oDv As DataView
        Dim sID As String
        Dim sIDGlobal As String
        Dim sText As String
        Dim oIUS As String()
        Dim sType As String

        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                sType = AppGeneral.goUserSelection_EXP.Indicators
            Case Tabselected.TAB_UNIT
                sType = AppGeneral.goUserSelection_EXP.Unit_Exp
            Case Tabselected.TAB_SG
                sType = AppGeneral.goUserSelection_EXP.SG_Exp
            Case Tabselected.TAB_SOURCE
                sType = AppGeneral.goUserSelection_EXP.Source
            Case Tabselected.TAB_TIME
                sType = AppGeneral.goUserSelection_EXP.Time
            Case Tabselected.TAB_AREA
                sType = AppGeneral.goUserSelection_EXP.Areas
        End Select

        If sType Is Nothing Then Exit Sub
        If sType.Length = 0 Then Exit Sub

        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                ' Each tab has its own selection query, which receives the whole comma string of
                ' IDs.
                oDv = ExecuteMethod_Exp("Indicator_GetSelections", AppGeneral.goUserSelection_EXP.Indicators, True)
            Case Tabselected.TAB_UNIT
                oDv = ExecuteMethod_Exp("Unit_Get", AppGeneral.goUserSelection_EXP.Unit_Exp)
            Case Tabselected.TAB_SG
                oDv = ExecuteMethod_Exp("SG_Get", AppGeneral.goUserSelection_EXP.SG_Exp)
            Case Tabselected.TAB_SOURCE
                oDv = ExecuteMethod_Exp("Source_GetSelection", AppGeneral.goUserSelection_EXP.Source)
            Case Tabselected.TAB_TIME
                oDv = ExecuteMethod_Exp("Time_GetSelections", AppGeneral.goUserSelection_EXP.Time)
            Case Tabselected.TAB_AREA
                oDv = ExecuteMethod_Exp("Area_GetSelections", AppGeneral.goUserSelection_EXP.Areas)
        End Select

        oIUS = Split(sType, ",")

        '----- Loop thru's the group selections and add to list
        For Each oDR In oDv

            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    If AppGeneral.goUserSelection_EXP.ShowIUS = True Then
                        sText = oDR.Item("Indicator_Name") & "{}" & oDR.Item("Unit_Name").ToString & "{}" & oDR.Item("Subgroup_Val").ToString
                        sIDGlobal = oDR.Item("Indicator_Global") & "{}" & oDR.Item("Unit_Global").ToString & "{}" & oDR.Item("Subgroup_Val_Global").ToString
                        sID = oDR.Item("IUSNID").ToString
                    Else
                        sText = oDR.Item("Indicator_Name")
                        sIDGlobal = oDR.Item("Indicator_Global")
                        sID = oDR.Item("Indicator_NId").ToString
                    End If
                Case Tabselected.TAB_UNIT
                    sText = oDR.Item("Unit_Name")
                    sIDGlobal = oDR.Item("Unit_Global")
                    sID = oDR.Item("Unit_NId").ToString
                Case Tabselected.TAB_SG
                    sText = oDR.Item("Subgroup_Val")
                    sIDGlobal = oDR.Item("Subgroup_Val_Global")
                    sID = oDR.Item("Subgroup_Val_NID").ToString
                ' Time and source rows are shown with the global flag False.
                Case Tabselected.TAB_TIME
                    sText = oDR.Item("TimePeriod")
                    sIDGlobal = "False"
                    sID = oDR.Item("TimePeriod_NId").ToString
                Case Tabselected.TAB_SOURCE
                    sText = oDR.Item("IC_Name")
                    sIDGlobal = "False"
                    sID = oDR.Item("IC_NID").ToString
                Case Tabselected.TAB_AREA
                    sText = oDR.Item("Area_Name") & "{}" & oDR.Item("Area_Id").ToString & "{}" & oDR.Item("Area_Level").ToString
                    sIDGlobal = oDR.Item("Area_Global") & "{}" & oDR.Item("Area_Global").ToString & "{}" & oDR.Item("Area_Global").ToString
                    sID = oDR.Item("Area_NID").ToString
            End Select
            AddToList(True, sID, sText, sIDGlobal, False)
        Next

        oIUS = Nothing

        Call ShowCount()

    End Sub

    ''' <summary>
    ''' True removes the highlighted items from lstSel and rebuilds the tab's ID string from the
    ''' rest; False clears both lstSel and the string entirely.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim lvItem As System.Windows.Forms.ListViewItem
        If bHighlighted Then
            For Each lvItem In lstSel.SelectedItems
                lvItem.Remove()
            Next

            UpdateUserSelectionsForElement()

        Else
            UpdateUserSelectionsForElement(True)

        End If

        Call ShowCount()

    End Sub

    ''' <summary>
    ''' Empties the current tab's ID string, then, unless bClearAll is set, rebuilds it from the
    ''' Tags of the items left in lstSel in their list order; for example, remaining tags 12 and 7
    ''' give 12,7.
    ''' </summary>
    Private Sub UpdateUserSelectionsForElement(Optional ByVal bClearAll As Boolean = False)
        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim iID As Int32

        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                AppGeneral.goUserSelection_EXP.Indicators = ""
            Case Tabselected.TAB_UNIT
                AppGeneral.goUserSelection_EXP.Unit_Exp = ""
            Case Tabselected.TAB_SG
                AppGeneral.goUserSelection_EXP.SG_Exp = ""
            Case Tabselected.TAB_TIME
                AppGeneral.goUserSelection_EXP.Time = ""
            Case Tabselected.TAB_SOURCE
                AppGeneral.goUserSelection_EXP.Source = ""
            Case Tabselected.TAB_AREA
                AppGeneral.goUserSelection_EXP.Areas = ""
        End Select

        If bClearAll Then
            lstSel.Items.Clear()
        Else
            For Each lvItem In lstSel.Items
                ' Because the Tag goes through CInt, each selected item's ID must be numeric.
                iID = CInt(lvItem.Tag)
                Select Case meCurrentTab
                    Case Tabselected.TAB_IND
                        If AppGeneral.goUserSelection_EXP.Indicators.Length > 0 Then AppGeneral.goUserSelection_EXP.Indicators = AppGeneral.goUserSelection_EXP.Indicators & ","
                        AppGeneral.goUserSelection_EXP.Indicators = AppGeneral.goUserSelection_EXP.Indicators & CStr(iID)
                    Case Tabselected.TAB_UNIT
                        If AppGeneral.goUserSelection_EXP.Unit_Exp.Length > 0 Then AppGeneral.goUserSelection_EXP.Unit_Exp = AppGeneral.goUserSelection_EXP.Unit_Exp & ","
                        AppGeneral.goUserSelection_EXP.Unit_Exp = AppGeneral.goUserSelection_EXP.Unit_Exp & CStr(iID)
                    Case Tabselected.TAB_SG
                        If AppGeneral.goUserSelection_EXP.SG_Exp.Length > 0 Then AppGeneral.goUserSelection_EXP.SG_Exp = AppGeneral.goUserSelection_EXP.SG_Exp & ","
                        AppGeneral.goUserSelection_EXP.SG_Exp = AppGeneral.goUserSelection_EXP.SG_Exp & CStr(iID)
                    Case Tabselected.TAB_TIME
                        If AppGeneral.goUserSelection_EXP.Time.Length > 0 Then AppGeneral.goUserSelection_EXP.Time = AppGeneral.goUserSelection_EXP.Time & ","
                        AppGeneral.goUserSelection_EXP.Time = AppGeneral.goUserSelection_EXP.Time & CStr(iID)
                    Case Tabselected.TAB_SOURCE
                        If AppGeneral.goUserSelection_EXP.Source.Length > 0 Then AppGeneral.goUserSelection_EXP.Source = AppGeneral.goUserSelection_EXP.Source & ","
                        AppGeneral.goUserSelection_EXP.Source = AppGeneral.goUserSelection_EXP.Source & CStr(iID)
                    Case Tabselected.TAB_AREA
                        If AppGeneral.goUserSelection_EXP.Areas.Length > 0 Then AppGeneral.goUserSelection_EXP.Areas = AppGeneral.goUserSelection_EXP.Areas & ","
                        AppGeneral.goUserSelection_EXP.Areas = AppGeneral.goUserSelection_EXP.Areas & CStr(iID)
                End Select

            Next
        End If
    End Sub

    ''' <summary>
    ''' Updates the Available and Selected header panels with each list's item count, showing an
    ''' empty count when a list has no items.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer

        ' setting of pnls for header starts here

        If lstAvl.Items.Count > 0 Then
            DE_Module.SetLabelPanel(lblPanAvl, "AVAILABLE", CStr(lstAvl.Items.Count))
        Else
            DE_Module.SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If

        If lstSel.Items.Count > 0 Then
            DE_Module.SetLabelPanel(lblPanSel, "SELECTED", CStr(lstSel.Items.Count))
        Else
            DE_Module.SetLabelPanel(lblPanSel, "SELECTED", "")
        End If
    End Function

#End Region

#Region "INIT "

    ''' <summary>
    ''' Disables the toolbar buttons this step does not use, then calls diMet_LoadToolBarButtons
    ''' after all the enable states are set.
    ''' </summary>
    Private Sub EnableDisableToolBar()

        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnAddFromClipBoard, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnCutCopyElements, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnDeleteFromClipboard, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapAPI, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnGroups, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnScripts, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.toolbtnZoom, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnUpdateRelations, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.dibtnLanguage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnTimePeriod, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Applies the font and the language file's captions to the step, toolbar, navigation bar,
    ''' classification labels, tabs and tooltips; it also resets the label colors and sets the
    ''' gradients and splitters.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim oToolTip As System.Windows.Forms.ToolTip
        Dim xDoc As System.Xml.XmlDocument

        xDoc = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xDoc, "EXP_STEP_2")

        '  SetLanguage
        SetToolBarText(xDoc, DI5_ToolBar1)
        ' The navigation bar lists the forms of garrEXPForms, the same array used by the Next and
        ' Previous handlers.
        uc_DI5_NavigationBar1.diprop_SetForms = CType(AppGeneral.garrEXPForms, Array)
        SetNavigationBarText(xDoc, Me.uc_DI5_NavigationBar1)

        Me.lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        Me.lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        Me.lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        Me.lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        Me.lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        Me.lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)
        Me.lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelColor)

        Me.lblSector.Text = AppGeneral2.GetLngStringValue(xDoc, "SECTOR")
        Me.lblGoal.Text = AppGeneral2.GetLngStringValue(xDoc, "GOAL")
        Me.lblCF.Text = AppGeneral2.GetLngStringValue(xDoc, "CF")
        Me.lblTheme.Text = AppGeneral2.GetLngStringValue(xDoc, "THEME")

        Me.lblInstitution.Text = AppGeneral2.GetLngStringValue(xDoc, "INSTITUTION")
        '--------------------------------------------------------------

        DE_Module.SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        DE_Module.SetLabelPanel(lblPanSel, "SELECTED", "")
        '---------------------------------------------
        Me.lblConvention.Text = AppGeneral2.GetLngStringValue(xDoc, "CONVENTION")
        Me.lblSource.Text = AppGeneral2.GetLngStringValue(xDoc, "SOURCE")
        ' The separator labels hold four spaces; ShowClassifications uses their widths to space
        ' the visible classification labels.
        Me.lblsepTheme.Text = "    "
        Me.lblsepCF.Text = "    "
        Me.lblsepConvention.Text = "    "
        Me.lblsepGoal.Text = "    "
        Me.lblsepInstitution.Text = "    "
        Me.lblsepSource.Text = "    "
        '-----------------------------------

        Me.tpInd.Text = AppGeneral2.GetLngStringValue(xDoc, "INDICATOR")
        Me.tpSG.Text = AppGeneral2.GetLngStringValue(xDoc, "SUBGROUP")
        Me.tpArea.Text = AppGeneral2.GetLngStringValue(xDoc, "AREA")
        Me.tpTime.Text = AppGeneral2.GetLngStringValue(xDoc, "TIME")
        Me.tpUnit.Text = AppGeneral2.GetLngStringValue(xDoc, "UNIT")
        Me.tbSource.Text = AppGeneral2.GetLngStringValue(xDoc, "SOURCE")
        ''---------------------------------------------------------------
        oToolTip = New System.Windows.Forms.ToolTip
        With oToolTip
            .SetToolTip(btnIUS, AppGeneral2.GetLngStringValue(xDoc, "SHOW_IUS"))
            .SetToolTip(btnTrSelAll, AppGeneral2.GetLngStringValue(xDoc, "SELECTALL"))
            .SetToolTip(btnTrAutoselect, AppGeneral2.GetLngStringValue(xDoc, "AUTOSELECT"))
            .SetToolTip(btnAvlSelHighlighted, AppGeneral2.GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnAvlSelAll, AppGeneral2.GetLngStringValue(xDoc, "SELECTALL"))
            .SetToolTip(btnavlautoselect, AppGeneral2.GetLngStringValue(xDoc, "AUTOSELECT"))
            .SetToolTip(btnSelRemoveHighlighted, AppGeneral2.GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnselremoveall, AppGeneral2.GetLngStringValue(xDoc, "REMOVEALL"))
        End With

        DE_Module.SetControlGradientEffect(pnlbottombar, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        '----- Set all splitters 
        AppGeneral2.SetSplitters(Me)
        '-----

        DE_Module.SetControlGradientEffect(Me.pnlClassification, DE_Module.GRAD_EffectFor.BACKGROUND, Nothing)
        xDoc = Nothing

    End Sub

    ''' <summary>
    ''' Shows or hides the tree pane and its splitter, and gives lstSel half the remaining width of
    ''' pnlMain; for example, 1000 pixels with a 250-pixel tree gives 375, or 500 with the tree
    ''' hidden.
    ''' </summary>
    Private Sub ShowHideTreePane(ByVal bMode As Boolean)
        pnlTree.Visible = bMode
        SpltTree.Visible = bMode
        Dim iWidth As Integer = pnlMain.Width
        If bMode = True Then
            iWidth = iWidth - pnlTree.Width
        End If
        pnlSel.Width = CInt(iWidth / 2)
    End Sub

    ''' <summary>
    ''' Shows the classification labels flagged 1 in the comma list gsVisibleTrees, in the order
    ''' Sector, Goal, CF, Theme, Source, Institution, Convention, placing each one with its
    ''' separator just right of the previous visible label.
    ''' </summary>
    Friend Sub ShowClassifications()
        Me.SuspendLayout()

        Dim bTopLine As Boolean = True
        lblSector.Visible = False
        lblGoal.Visible = False
        lblsepGoal.Visible = False
        lblCF.Visible = False
        lblsepCF.Visible = False
        lblTheme.Visible = False
        lblsepTheme.Visible = False
        lblInstitution.Visible = False
        lblsepInstitution.Visible = False
        lblConvention.Visible = False
        lblsepConvention.Visible = False
        lblSource.Visible = False
        lblsepSource.Visible = False

        Dim sTree() As String

        sTree = Split(gsVisibleTrees, ",") 'split visible trees string.

        ' With fewer than seven flags, indexing past the end throws, the Catch swallows the
        ' exception, and the remaining labels stay hidden.
        Try
            If sTree(0) = "1" Then
                lblSector.Visible = True
            End If

            ' Placement starts after lblSector even when it is hidden, so for flags 0,1 the Goal
            ' separator still starts at lblSector's right edge.
            Dim oPrevLabel As System.Windows.Forms.Label = lblSector
            If sTree(1) = "1" Then
                lblsepGoal.Visible = True
                lblsepGoal.Left = oPrevLabel.Left + oPrevLabel.Width
                lblGoal.Visible = True
                lblGoal.Left = lblsepGoal.Left + lblsepGoal.Width
                oPrevLabel = lblGoal
            End If
            If sTree(2) = "1" Then
                lblsepCF.Visible = True
                lblsepCF.Left = oPrevLabel.Left + oPrevLabel.Width
                lblCF.Visible = True
                lblCF.Left = lblsepCF.Left + lblsepCF.Width
                oPrevLabel = lblCF
            End If

            If sTree(3) = "1" Then
                lblsepTheme.Visible = True
                lblsepTheme.Left = oPrevLabel.Left + oPrevLabel.Width
                lblTheme.Visible = True
                lblTheme.Left = lblsepTheme.Left + lblsepTheme.Width
                oPrevLabel = lblTheme
            End If

            If sTree(4) = "1" Then
                lblsepSource.Visible = True
                lblsepSource.Left = oPrevLabel.Left + oPrevLabel.Width
                lblSource.Visible = True
                lblSource.Left = lblsepSource.Left + lblsepSource.Width
                oPrevLabel = lblSource
            End If

            If sTree(5) = "1" Then
                lblsepInstitution.Visible = True
                lblsepInstitution.Left = oPrevLabel.Left + oPrevLabel.Width
                lblInstitution.Visible = True
                lblInstitution.Left = lblsepInstitution.Left + lblsepInstitution.Width
                oPrevLabel = lblInstitution
            End If

            If sTree(6) = "1" Then
                lblsepConvention.Visible = True
                lblsepConvention.Left = oPrevLabel.Left + oPrevLabel.Width
                lblConvention.Visible = True
                lblConvention.Left = lblsepConvention.Left + lblsepConvention.Width
                oPrevLabel = lblConvention
            End If

        Catch ex As Exception


        End Try
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' True clears lstAvl and returns 0; False leaves the lists alone and returns lstSel's item
    ''' count.
    ''' </summary>
    Private Function ShowLoading(ByVal bAvlList As Boolean) As Int32
        Dim sLoading As String
        Dim xDoc As System.Xml.XmlDocument

        xDoc = AppGeneral2.GetLanguageFile("")
        sLoading = AppGeneral2.GetLngStringValue(xDoc, "LOADING")

        If bAvlList = True Then
            ShowLoading = 0
            lstAvl.Items.Clear()
        Else
            ShowLoading = lstSel.Items.Count
        End If

    End Function


    ''' <summary>
    ''' Order matters: FormatListViews empties both lists, AddSelections refills lstSel from the
    ''' stored string, and then the default classification's tree is created, emptied and loaded, or
    ''' the chart is loaded for CF.
    ''' </summary>
    Public Sub InitializeDataControls()
        FormatListViews()
        AddSelections()
        '-------------------------------------------------

        CreateTreeView(DE_Module.geDefaultTree)

        ' For CF the slot stays Nothing, because CreateTreeView's chart branch stores nothing in
        ' the array, and the Catch absorbs the resulting exception.
        Try
            m_TvwArray(CInt(DE_Module.geDefaultTree)).Nodes.Clear()
        Catch ex As Exception
        End Try

        If DE_Module.geDefaultTree = ClassificationType.CF Then
            FillClassification()

        Else
            FillTree(m_TvwArray(CInt(DE_Module.geDefaultTree)), Nothing)
        End If

        ' Colors only the default label; the others keep the normal color set by
        ' ApplyUserPreferences.
        HighlightClassification(CInt(geDefaultTree))

    End Sub


    ''' <summary>
    ''' Gives the selected color to the label for the classification value iTag; values outside the
    ''' seven cases change nothing.
    ''' </summary>
    Public Sub HighlightClassification(ByVal iTag As Integer)
        Select Case iTag

            Case ClassificationType.Sector
                lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
            Case ClassificationType.Goal
                lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
            Case ClassificationType.CF
                lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
            Case ClassificationType.Theme
                lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
            Case ClassificationType.Source
                lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
            Case ClassificationType.Institution
                lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
            Case ClassificationType.Convention
                lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsLabelSelColor)
        End Select
    End Sub

    ''' <summary>
    ''' With Nothing, expands the first root node of every tree in slots 0 to 6. With a node,
    ''' expands its parent and recurses upward until it reaches a node without a parent.
    ''' </summary>
    Private Sub ExpandRootNode(ByVal oNode As TreeNode)
        Dim i As Integer
        If IsNothing(oNode) Then
            For i = 0 To 6
                If IsNothing(m_TvwArray(i)) = False Then
                    If m_TvwArray(i).Nodes.Count > 0 Then
                        m_TvwArray(i).Nodes(0).Expand()
                    End If
                End If
            Next
        ElseIf IsNothing(oNode.Parent) = False Then
            oNode.Parent.Expand()
            ExpandRootNode(oNode.Parent)
        End If
    End Sub
    ''' <summary>
    ''' In horizontal docking, splits the two list panes' combined height evenly; for example, 300
    ''' and 500 become 400 each, and since CInt rounds halves to even, 801 gives 400 each.
    ''' </summary>
    Private Sub pnlMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMain.Resize
        If gbDockHorizontally Then
            Dim iHeight As Integer = pnlSel.Height + pnlAvl.Height
            pnlSel.Height = CInt(iHeight / 2)
            pnlAvl.Height = CInt(iHeight / 2)
        End If
    End Sub


#End Region


End Class
