' Lets the user choose indicators for data entry. A row of classification labels picks the tree
' shown on the left, or, for tag 2, an AddFlow diagram. Clicking a tree node or diagram node fills
' the Available list. Rows reach the Selected list through buttons, double-click, the Enter key,
' drag-and-drop or auto-select. AddToList, UpdateUserSelectionsForIndicator and RemoveFromSelected
' keep the Selected list in step with the comma-separated goUserSelection.Indicators string, and
' AddSelections rebuilds the list from that string. The IUS toggle switches rows between one
' column keyed by indicator id and three columns keyed by IUS id. Trees are built on demand in
' m_TvwArray and filled one level at a time. The pages of the Available list are driven by
' cmbPages.
Imports System.Xml
Imports Lassalle.Flow

Partial Public Class frmDE_Indicator

#Region "Global variables"

    ''' <summary>
    ''' The tree whose selected node drives FillList and the Available auto-select. FillTree
    ''' reassigns it to whichever tree it fills.
    ''' </summary>
    Dim m_tvw As TreeView
    ''' <summary>
    ''' Seven slots, 0 to 6, each indexed by classification number. CreateTreeView stores a tree at
    ''' CInt(classification), and FillTree and FillList map back with Array.IndexOf. CreateTreeView
    ''' returns early for CF, so the CF slot is never filled.
    ''' </summary>
    Dim m_TvwArray(6) As RTLTreeView
    Dim iLoadingPos As Integer
    ''' <summary>
    ''' Total shown in the Available header by ShowCount. It is taken from giRecordCount after a
    ''' tree or IUS refill, and counted up row by row during a keyword search.
    ''' </summary>
    Dim miAvlLstCount As Integer
    ''' <summary>
    ''' Created once by CreateTreeView and reused each time the CF classification is shown.
    ''' </summary>
    Dim moAddFlow As Lassalle.Flow.AddFlow
    Dim moToolTip As ToolTip
    ''' <summary>
    ''' When true, FillList takes the classification id from miCFSelected (the Url of the clicked
    ''' diagram node) instead of from m_tvw.SelectedNode.
    ''' </summary>
    Dim mbCFSelected As Boolean = False
    Dim miCFSelected As Integer
    ''' <summary>
    ''' Diagram nodes drawn with DrawWidth 2, one for the click and one for the hover. A node is set
    ''' back to 1 when it is replaced.
    ''' </summary>
    Dim moAddFlowNode_Selected, moAddFlowNode_LastHover As Lassalle.Flow.Node
    ''' <summary>
    ''' Set by ActivateForm while it reloads. tvw_AfterSelect consumes it, resetting it and ignoring
    ''' that one mouse or keyboard selection.
    ''' </summary>
    Dim bProcessing As Boolean = False
    Dim bpnlTreeTop, bpnlAvlTop, bpnlSelTop, bpnlGroups As Boolean
    ''' <summary>
    ''' Translated words cached by ApplyUserPreferences and joined by FillList into the "page n of
    ''' m" label.
    ''' </summary>
    Dim sPAGETranslation, sOFTranslation As String
    ''' <summary>
    ''' True after a keyword search. While set, the Available auto-select passes the search text
    ''' along with the node id. Any tree selection clears it.
    ''' </summary>
    Dim mbSearchOn As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Runs the designer initialisation first, then, only in right-to-left mode, mirrors the form,
    ''' its panels and bars, and flips the arrow images.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If AppGeneral.gbRTL Then

            Me.Mirrored = AppGeneral.gbRTL
            Panel1.Mirrored = AppGeneral.gbRTL
            pnlPageCount.Mirrored = AppGeneral.gbRTL

            ' Inside this branch gbRTL is true, so itemp always ends as RightToLeft.Yes before it
            ' is applied to the page combo.
            Dim itemp As Integer = CInt(System.Windows.Forms.RightToLeft.No)
            If AppGeneral.gbRTL Then itemp = CInt(System.Windows.Forms.RightToLeft.Yes)
            cmbPages.RightToLeft = CType(itemp, System.Windows.Forms.RightToLeft)

            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            SpltSel.Mirrored = AppGeneral.gbRTL
            SpltTree.Mirrored = AppGeneral.gbRTL

            ' RotateFlip changes the Image object in place. Turning each arrow 180 degrees makes
            ' first/previous/next/last and the add/remove buttons point the other way for
            ' right-to-left reading.
            imgFirst.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgPrevious.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgNext.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgLast.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnTrAutoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnavlautoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnselremoveall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
    End Sub
#End Region

#Region "Form Level Functions & Subs"

#Region "Form Event Procedures"

    ''' <summary>
    ''' Runs every time the form gains focus. ApplyUserPreferences ends in ActivateForm with data
    ''' reload on, so each activation rebuilds both lists and reloads the default tree from
    ''' goUserSelection.Indicators.
    ''' </summary>
    Private Sub frmDE_Indicator_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' The panel flags are cleared before ApplyUserPreferences, which also performs the first data
    ''' load through ActivateForm. Styling follows in CustomizeScreen.
    ''' </summary>
    Private Sub frmIndicator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Refresh()
        Me.bpnlTreeTop = False
        Me.bpnlAvlTop = False
        Me.bpnlSelTop = False
        Me.bpnlGroups = False
        ApplyUserPreferences()
        CustomizeScreen()
        Me.ResumeLayout()
    End Sub

    Private Sub frmindicator_resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A width of 0 or less, for example while minimised, would give zero-width panels, so the
        ' resize is skipped.
        If Me.Width <= 0 Then Exit Sub
        Try
            ' Each panel gets a third of the form width; for example, a width of 900 gives 300. In
            ' horizontal docking only the tree panel is sized here. Any exception from controls
            ' during the rearrangement is ignored.
            pnlTree.Width = Me.Width / 3
            If gbDockHorizontally Then
            Else
                pnlAvl.Width = Me.Width / 3
                pnlSel.Width = Me.Width / 3
            End If
            ResizeColumnWidths()
        Catch ex As Exception
            'Some control is creating problem while rearranging sizes on resize
        End Try
    End Sub

    ''' <summary>
    ''' One handler for all seven classification labels. It resets every label colour, empties the
    ''' Available list and hides paging, shows the chosen view, and finally colours the clicked
    ''' label as selected.
    ''' </summary>
    Sub Classification_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSector.Click, lblGoal.Click, lblCF.Click, lblTheme.Click, lblSource.Click, lblInstitution.Click, lblConvention.Click
        lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)

        pnlPaging.Visible = False
        lstAvl.Items.Clear()
        ShowCount()

        ' The label's Tag holds the classification number. Casting it to the enum makes ToString
        ' yield the member name, which SetLabelPanel uses as the header key.
        Dim LblTree As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
        SetLabelPanel(Me.lblPanTreeHeader, CType(CInt(LblTree.Tag), AppGeneral.ClassificationType).ToString, "")

        CreateTreeView(CType(CInt(LblTree.Tag), AppGeneral.ClassificationType))

        ' Tag 2 is the CF classification. It is shown as the AddFlow diagram and is reloaded on
        ' every click. Other classifications fill their tree only the first time (no nodes yet)
        ' and afterwards just bring it to the front.
        If CType(LblTree.Tag, Integer) = 2 Then
            mbCFSelected = True
            FillClassification()
        Else
            mbCFSelected = False
            m_tvw = m_TvwArray(CType(LblTree.Tag, Integer))

            If m_tvw.Nodes.Count = 0 Then
                FillTree(m_tvw, Nothing)
            Else
                m_tvw.BringToFront()
            End If
        End If
        LblTree = Nothing

        CType(sender, System.Windows.Forms.Label).ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
    End Sub

    ''' <summary>
    ''' Only diagram nodes with a non-empty Url react. The previous selected and hover highlights
    ''' are reset, the clicked node is drawn thicker, its Url is kept as the classification id, and
    ''' the Available list is refilled.
    ''' </summary>
    Private Sub addFlow_CF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not moAddFlow.SelectedItem Is Nothing Then
            If TypeOf moAddFlow.SelectedItem Is Lassalle.Flow.Node AndAlso moAddFlow.SelectedItem.Url.Length > 0 Then
                If Not moAddFlowNode_Selected Is Nothing Then
                    moAddFlowNode_Selected.DrawWidth = 1
                End If
                If Not moAddFlowNode_LastHover Is Nothing Then
                    moAddFlowNode_LastHover.DrawWidth = 1
                End If
                moAddFlowNode_LastHover = Nothing

                moAddFlowNode_Selected = CType(moAddFlow.SelectedItem, Lassalle.Flow.Node)
                moAddFlowNode_Selected.DrawWidth = 2
                mbCFSelected = True
                ' The Url is read as a number; for example, Url "12" makes miCFSelected 12, which
                ' FillList then passes as the classification id.
                miCFSelected = CInt(moAddFlow.SelectedItem.Url)

                lstAvl.Items.Clear()
                FillList(True)
            End If
            ' The library's own selection is cleared every time, so only the DrawWidth highlight
            ' marks the chosen node.
            moAddFlow.SelectedItem.Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Hover highlight for diagram nodes. Nodes are compared by Url, so moving within the same
    ''' node, or over the clicked node, changes nothing and the clicked node keeps its width 2.
    ''' </summary>
    Private Sub addFlow_CF_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If moAddFlow.PointedItem Is Nothing Then Exit Sub

        If TypeOf moAddFlow.PointedItem Is Lassalle.Flow.Node Then
            Dim oAddFlowNode_Hover As Lassalle.Flow.Node = CType(moAddFlow.PointedItem, Lassalle.Flow.Node)
            If Not moAddFlowNode_LastHover Is Nothing AndAlso moAddFlowNode_LastHover.Url = oAddFlowNode_Hover.Url Then
                Exit Sub
            End If
            If Not moAddFlowNode_Selected Is Nothing AndAlso moAddFlowNode_Selected.Url = oAddFlowNode_Hover.Url Then
                Exit Sub
            End If
            If Not moAddFlowNode_LastHover Is Nothing Then
                moAddFlowNode_LastHover.DrawWidth = 1
            End If
            oAddFlowNode_Hover.DrawWidth = 2
            moAddFlowNode_LastHover = oAddFlowNode_Hover
        End If
    End Sub

    ''' <summary>
    ''' Handler attached to every tree by CreateTreeView. The search state is cleared first, even
    ''' for selections the rest of the method ignores.
    ''' </summary>
    Private Sub tvw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        DI5_ToolBar1.diprop_SearchValue = ""
        mbSearchOn = False
        ' Selections made by code, for example while trees are reloaded, do not load anything;
        ' only mouse or keyboard selections pass.
        If e.Action <> TreeViewAction.ByMouse AndAlso e.Action <> TreeViewAction.ByKeyboard Then
            Exit Sub
        End If


        If bProcessing = True Then
            bProcessing = False
            Exit Sub
        End If

        ' With True, ShowLoading clears the Available list.
        iLoadingPos = ShowLoading(True)

        Dim oTree As TreeView = CType(sender, TreeView)
        ' Loads the node's children the first time it is selected. For a node that already has
        ' children, FillTree only expands it.
        FillTree(oTree, e.Node)

        ' Trees are created with Scrollable False, and the first user selection turns scrolling
        ' on.
        oTree.Scrollable = True

        e.Node.Expand()


        pnlPaging.Visible = False
        ' The combo is emptied so that FillList rebuilds the page numbers for this node, because
        ' FillList only fills the combo when it is empty.
        cmbPages.Items.Clear()
        FillList()
        ' FillList has already run ShowCount with the old total, so the count is updated here and
        ' the header is refreshed again.
        miAvlLstCount = giRecordCount
        ShowCount(False)
    End Sub

    Sub mnuClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
    End Sub

    Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveFromSelected(True)
    End Sub

    ''' <summary>
    ''' Copies every Available row into the Selected list. The global flag of each cell is recovered
    ''' from whether its text colour equals goGlobalColor. AddToList skips ids already in
    ''' goUserSelection.Indicators, so repeated clicks add no duplicates.
    ''' </summary>
    Sub Add_All(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAvlSelAll.Click
        iLoadingPos = ShowLoading(False)
        For Each LviAll As ListViewItem In lstAvl.Items
            If goUserSelection.ShowIUS Then
                Me.AddToList(True, LviAll.Tag.ToString, LviAll.Text, _
                    IIf(LviAll.ForeColor.Equals(goGlobalColor) = True, True, False), LviAll.SubItems(1).Text, _
                    IIf(LviAll.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False), _
                    LviAll.SubItems(2).Text, _
                    IIf(LviAll.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False), True, False)
            Else
                Me.AddToList(True, LviAll.Tag.ToString, LviAll.Text, IIf(LviAll.ForeColor.Equals(goGlobalColor) = True, True, False), "", False, "", False)
            End If
        Next
        gbde_Selectionchange = True
        ShowCount(False)
    End Sub

    ''' <summary>
    ''' Same copy as Add_All, but only for the highlighted rows. It also runs on double-click and
    ''' when lstAvl_KeyUp calls it with Nothing arguments.
    ''' </summary>
    Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelHighlighted.Click, lstAvl.DoubleClick
        For Each LviSelect As ListViewItem In lstAvl.SelectedItems
            If goUserSelection.ShowIUS Then
                Me.AddToList(True, LviSelect.Tag.ToString, LviSelect.Text, _
                    IIf(LviSelect.ForeColor.Equals(goGlobalColor) = True, True, False), LviSelect.SubItems(1).Text, _
                    IIf(LviSelect.SubItems(1).ForeColor.Equals(goGlobalColor) = True, True, False), _
                    LviSelect.SubItems(2).Text, _
                    IIf(LviSelect.SubItems(2).ForeColor.Equals(goGlobalColor) = True, True, False), True, False)
            Else
                Me.AddToList(True, LviSelect.Tag.ToString, LviSelect.Text, IIf(LviSelect.ForeColor.Equals(goGlobalColor) = True, True, False), "", False, "", False)
            End If
        Next
        gbde_Selectionchange = True
        ShowCount(False)
    End Sub

    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SpltTree.Paint, SpltSel.Paint
        SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub lstColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' Enter in Available adds the highlighted rows, and Enter or Delete in Selected removes them.
    ''' Ctrl+A highlights every row of whichever list has focus. The counts are refreshed after any
    ''' key.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
        Dim i As Integer
        Dim oListView As ListView

        Select Case e.KeyCode
            Case Keys.Enter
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
                If Not e.Control Then Exit Sub
                oListView = CType(sender, ListView)
                For i = 0 To oListView.Items.Count - 1
                    oListView.Items.Item(i).Selected = True
                Next
        End Select
        ShowCount()
    End Sub

    ''' <summary>
    ''' Passes Nothing instead of the paint arguments to the gradient helper.
    ''' </summary>
    Private Sub pnlAvlPagingSeperator_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlAvlPagingSeperator.Paint
        SetControlGradientEffect(pnlAvlPagingSeperator, GRAD_EffectFor.BARS, Nothing)
    End Sub

    Private Sub btnselremoveall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
    End Sub

    Private Sub btnSelRemoveHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click
        RemoveFromSelected()
    End Sub

    ''' <summary>
    ''' Switching mode changes what a selection key means (indicator id or IUS id), so the stored
    ''' selection is emptied and saved. FormatListViews then rebuilds the columns and clears both
    ''' lists before the Available list is refilled for the current node.
    ''' </summary>
    Private Sub btnIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        If Not goUserSelection.ShowIUS Then
            goUserSelection.ShowIUS = True
            btnIUS.Image = Image.FromFile(gsFldrImages + "IUS_down.png")
        Else
            goUserSelection.ShowIUS = False
            btnIUS.Image = Image.FromFile(gsFldrImages + "IUS_normal.png")
        End If

        goUserSelection.Indicators = "" : SavePrefrences() : Me.FormatListViews()
        pnlPaging.Visible = False
        cmbPages.Items.Clear()
        FillList()
        miAvlLstCount = giRecordCount
        ShowCount()
    End Sub

    ''' <summary>
    ''' FillList(False) uses id -1 with paging suppressed and sends the rows into the Selected list;
    ''' rows already selected are skipped by AddToList.
    ''' </summary>
    Private Sub btnTrSelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTrSelAll.Click
        iLoadingPos = ShowLoading(False)
        FillList(False)
        gbde_Selectionchange = True
        ShowCount(False)
    End Sub

    ''' <summary>
    ''' Shared by both auto-select buttons, told apart by the lower-cased control name. The
    ''' Available button does nothing while the Available list is empty.
    ''' </summary>
    Private Sub btnavlautoselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnavlautoselect.Click, btnTrAutoselect.Click

        If CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower = "btnAvlAutoSelect".ToLower Then
            If lstAvl.Items.Count = 0 Then Exit Sub
        End If

        Dim oDvIndAutoSelect As DataView
        ' Area and Time default to True. They are only replaced when the auto-select dialog is
        ' shown, which needs the option on and at least one area or time in the user selection.
        Dim Area As Boolean = True
        Dim Time As Boolean = True
        Dim oAutoselect As frmDE_Autoselect
        Dim oRowView As DataRowView
        Dim sInd As String
        Dim sIUSNID As String
        Dim bTreeAutoselect As Boolean = False

        If gbUseAutoselect Then
            If goUserSelection.Areas.Length > 0 OrElse goUserSelection.Time.Length > 0 Then
                oAutoselect = New frmDE_Autoselect
                oAutoselect.AutoSelect = Name
                oAutoselect.ShowDialog()

                Area = oAutoselect.Area
                Time = oAutoselect.Time

                ' Cancelling the dialog stops the auto-select; the dialog is disposed on both
                ' paths.
                If Not oAutoselect.Continue Then
                    oAutoselect.Dispose()
                    Exit Sub
                Else
                    oAutoselect.Dispose()
                End If
            End If
        End If
        Select Case CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
            ' The tree button uses id -1 and no search text, and it replaces the selection: the
            ' Selected list and the stored ids are cleared first.
            Case "btnTrAutoselect".ToLower
                oDvIndAutoSelect = ExecuteMethod("Indicator_GetAutoSelect", New Object() {-1, Time, Area, ""})
                lstSel.Items.Clear() : goUserSelection.Indicators = ""
                bTreeAutoselect = True

            Case "btnAvlAutoSelect".ToLower
                ' The Available button needs a selected node in m_tvw. It adds the search text
                ' only while a keyword search is active.
                If IsNothing(m_tvw.SelectedNode) Then Exit Sub
                If mbSearchOn Then
                    oDvIndAutoSelect = ExecuteMethod("Indicator_GetAutoSelect", New Object() {CInt(m_tvw.SelectedNode.Tag), Time, Area, DI5_ToolBar1.diprop_SearchValue})
                Else
                    oDvIndAutoSelect = ExecuteMethod("Indicator_GetAutoSelect", New Object() {CInt(m_tvw.SelectedNode.Tag), Time, Area, ""})
                End If
                bTreeAutoselect = False
        End Select
        ' With False, ShowLoading clears nothing and only returns the current Selected count.
        iLoadingPos = ShowLoading(False)
        ' The progress bar maximum is the row count and rises by one per row added; for example,
        ' 40 rows end at 40 before the bar is hidden.
        SetProgressbar(0, oDvIndAutoSelect.Count)
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        Dim iCount As Integer = 0
        For Each oRowView In oDvIndAutoSelect
            If goUserSelection.ShowIUS Then
                sIUSNID = oRowView.Item("IUSNID").ToString
                AddToList(True, sIUSNID, oRowView.Item("Indicator_Name").ToString, CBool(oRowView.Item("Indicator_Global").ToString), _
                oRowView.Item("Unit_Name").ToString, CBool(oRowView.Item("Unit_Global").ToString), _
                oRowView.Item("Subgroup_Val").ToString, CBool(oRowView.Item("Subgroup_Val_Global").ToString), True, False)
            Else
                sInd = oRowView.Item("Indicator_NID").ToString
                AddToList(True, sInd, oRowView.Item("Indicator_Name").ToString, CBool(oRowView.Item("Indicator_Global").ToString), "", False, "", False)
            End If
            iCount += 1
            goStatusBar.progressBar.Value = iCount
        Next
        gbde_Selectionchange = True
        Me.Cursor = Cursors.Default
        goStatusBar.progressBar.Visible = False
        ShowCount(False)
    End Sub

    ''' <summary>
    ''' Routes the toolbar button clicks by button type: save, information, layout switch, print,
    ''' export and keyword search.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                ' For a new database the user picks an .mdb path. The default name is the database
                ' name cut at its first dot; for example, "survey.v2.mdb" becomes "survey". After
                ' saving, the operation becomes OPEN, and later saves pass an empty path to
                ' DE_SaveData.
                If gsCurrentDE_Operation.ToUpper = "NEW" Then
                    gfrmMain.savetplFile.InitialDirectory = CStr(AppGeneral2.GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory))
                    gfrmMain.savetplFile.FileName = goUserSelection.SelectedDbName.Substring _
                    (0, goUserSelection.SelectedDbName.IndexOf(".")) : gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
                    If gfrmMain.savetplFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If gfrmMain.savetplFile.FileName = "" Then Exit Sub
                        gsCurrentDE_Operation = "OPEN" : DE_SaveData(gfrmMain.savetplFile.FileName, False)
                    End If
                ElseIf gsCurrentDE_Operation.ToUpper = "OPEN" Then
                    DE_SaveData("", False)
                End If
            Case DI5_ToolBar.clsButton.ButtonTypes.Information_button
                ShowInformation()
            Case DI5_ToolBar.clsButton.ButtonTypes.TbChangelayout
                ' Toggles between Available stacked above Selected (docked Top, spanning the
                ' screen width beside the tree) and the two side by side at 35 percent of the form
                ' width each; for example, a form 1000 wide gives 350 each. The choice is saved
                ' and the column widths follow.
                If Not gbDockHorizontally Then
                    SpltSel.Dock = System.Windows.Forms.DockStyle.Top : pnlAvl.Dock = System.Windows.Forms.DockStyle.Top
                    pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltTree.Width
                    pnlSel.Width = pnlAvl.Width
                    DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.TbChangelayout) = True
                    gbDockHorizontally = True
                Else
                    SpltSel.Dock = System.Windows.Forms.DockStyle.Left : pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
                    pnlAvl.Width = 0.35 * Me.Width : pnlSel.Width = pnlAvl.Width
                    DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.TbChangelayout) = False : gbDockHorizontally = False
                End If
                SavePrefrences() : SpltSel.Refresh() : Me.ResizeColumnWidths()
            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                ' Exports the Selected list as PDF, and only when it has rows.
                If lstSel.Items.Count > 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    ExportData.ExportDataValues(lstSel, ExportData.DI5ExportType.PDF, "", True)
                    Me.Cursor = Cursors.Default
                End If
            Case DI5_ToolBar.clsButton.ButtonTypes.TbExporttoDIsql
                If lstSel.Items.Count = 0 Then Exit Sub
                Dim oDlgExportOptions As New frmExportOptions
                oDlgExportOptions.ShowDialog()
                Refresh()
                If Not oDlgExportOptions.IsCanceled Then
                    Me.Cursor = Cursors.WaitCursor
                    'IUSNId needs to be converted to IndicatorNId
                    If oDlgExportOptions.GetExportOption = ExportData.DI5ExportType.XML Then
                        ExportData.ExportDataValues(lstSel, oDlgExportOptions.GetExportOption, "", True, GetDTFromList(lstSel))
                    Else
                        ExportData.ExportDataValues(lstSel, oDlgExportOptions.GetExportOption, "", True)
                    End If

                    Me.Cursor = Cursors.Default
                End If
                oDlgExportOptions.Dispose()
            Case DI5_ToolBar.clsButton.ButtonTypes.TbFindNext, DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record
                ' Keyword search. The Available list and paging are reset, and the search text is
                ' normalised and written back to the toolbar. Text that is empty after removing
                ' "[" and trimming ends search mode and blanks the count.
                lstAvl.Items.Clear()

                mbSearchOn = True
                pnlPaging.Visible = False
                cmbPages.Items.Clear()
                miAvlLstCount = 0
                DI5_ToolBar1.diprop_SearchValue = DI5_ToolBar1.diprop_SearchValue.Replace("[", "")
                DI5_ToolBar1.diprop_SearchValue = Trim(DI5_ToolBar1.diprop_SearchValue)
                If DI5_ToolBar1.diprop_SearchValue.Length = 0 Then
                    mbSearchOn = False
                    ShowCount()
                    Exit Sub
                End If

                Dim oDRV As DataRowView
                ' Search results go to the Available list, where AddToList never filters them.
                ' Paging is not used here, so miAvlLstCount counts the rows one by one for
                ' ShowCount.
                For Each oDRV In ExecuteMethod("Indicator_GetKeySearch", New Object() {RemoveQuotes(DI5_ToolBar1.diprop_SearchValue), True})
                    If goUserSelection.ShowIUS Then
                        AddToList(False, oDRV.Item("IUSNID").ToString, oDRV.Item("Indicator_Name").ToString, CBool(oDRV.Item("Indicator_Global")), oDRV.Item("Unit_Name").ToString, _
                        CBool(oDRV.Item("Unit_Global")), oDRV.Item("Subgroup_Val").ToString, _
                        CBool(oDRV.Item("Subgroup_Val_Global")), True, False)
                    Else
                        AddToList(False, oDRV.Item("Indicator_NId").ToString, oDRV.Item("Indicator_Name").ToString, CBool(oDRV.Item("Indicator_Global")), "", False, "", False)
                    End If
                    miAvlLstCount += 1
                Next
                ShowCount()
        End Select
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Moves to the neighbouring data-entry form found by GetNavigationForm in garrDEForms,
        ' relative to this form's name.
        FindAndDisplayThisAppForm("DE", CStr(GetNavigationForm(garrDEForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Closes the current tab only when the confirmation dialog returns 1.
        Dim oRetVal As DI5_MessageBox.frmMessage.Msg_Buttons
        oRetVal = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If CInt(oRetVal) = 1 Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DE", CStr(GetNavigationForm(garrDEForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DE", sFormName)
    End Sub
#End Region 'Form Event Procedures

#Region "Language function"

    ''' <summary>
    ''' Applies the font and translated texts. It creates the tooltip once, before ActivateForm,
    ''' whose ApplyLanguageSettings needs moToolTip. It caches the page words used by FillList, and
    ''' finally calls ActivateForm, so every call also reloads the data. Errors are shown to the
    ''' user.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Try
            Call ApplyFont(Me)
            Dim XmlDOc As XmlDocument = GetLanguageFile("")
            Me.Text = "Data Entry - Select Indicator"
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(XmlDOc, "DE_STEP_2")

            ' Populate Navigation Bar
            uc_DI5_NavigationBar1.diprop_SetForms = CType(garrDEForms, System.Array)
            If moToolTip Is Nothing Then moToolTip = New ToolTip
            With moToolTip
                .SetToolTip(imgFirst, GetLngStringValue(XmlDOc, "FIRST"))
                .SetToolTip(imgPrevious, GetLngStringValue(XmlDOc, "PREVIOUS"))
                .SetToolTip(imgNext, GetLngStringValue(XmlDOc, "NEXT"))
                .SetToolTip(imgLast, GetLngStringValue(XmlDOc, "LAST"))
            End With

            Call SetNavigationBarText(XmlDOc, Me.uc_DI5_NavigationBar1)
            sOFTranslation = GetLngStringValue(XmlDOc, "OF")
            sPAGETranslation = GetLngStringValue(XmlDOc, "PAGE")

            XmlDOc = Nothing
            ActivateForm()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region 'Language function

#Region "Indicator Form Handling"

    ''' <summary>
    ''' Sizes the tree panel to 35 percent of the form. In vertical docking the remaining width is
    ''' split equally; for example, form 1200, tree 420 and two 4-pixel splitters give (1200 - 420 -
    ''' 8) / 2 = 386 for each list panel.
    ''' </summary>
    Private Sub DockingViews()

        pnlTree.Width = Me.Width * 0.35
        If gbDockHorizontally Then
            SpltSel.Dock = System.Windows.Forms.DockStyle.Top : pnlAvl.Dock = System.Windows.Forms.DockStyle.Top
            pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltSel.Width
            pnlSel.Width = pnlAvl.Width
        Else
            SpltSel.Dock = System.Windows.Forms.DockStyle.Left : pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
            pnlAvl.Width = (Me.Width - pnlTree.Width - SpltSel.Width - SpltTree.Width) / 2
            pnlSel.Width = pnlAvl.Width
        End If
        lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl : lstSel.ContextMenu = gfrmMain.mnu_CtxSel

        lstAvl.FullRowSelect = True : lstSel.FullRowSelect = True
        lstAvl.HideSelection = False : lstSel.HideSelection = False

        ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' Styles the classification strip, resets all label colours and applies the splitter settings.
    ''' </summary>
    Private Sub CustomizeScreen()
        SetControlGradientEffect(pnlClassification, GRAD_EffectFor.BACKGROUND, Nothing)
        lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)

        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        SetSplitters(Me)
    End Sub

    ''' <summary>
    ''' Reloads languages and the visible classifications. With bChangeData, it also rebuilds lists
    ''' and trees, expands each tree root and sets the header to the default classification, before
    ''' the toolbars are configured. bProcessing is raised for the duration of the call and cleared
    ''' at its end.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        Try
            bProcessing = True
            ApplyLanguageSettings()
            ShowClassifications()
            If bChangeData Then
                Call InitializeDataControls()
                pnlPaging.Visible = False
                ExpandRootNode(Nothing)
                SetLabelPanel(lblPanTreeHeader, CType(geDefaultTree, AppGeneral.ClassificationType).ToString)
            End If
            SetDEToolBar(Me.DI5_ToolBar1)
            EnableDisableToolBar()
            Me.uc_DI5_NavigationBar1.diprop_EnableButton(4) = False
            bProcessing = False

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Cut and Copy are always off, and Save is only enabled for an offline database.
    ''' diMet_LoadToolBarButtons must run last so that the enable states take effect.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            If geDBLocation = DBLocation.offline Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            End If

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SaveAs_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.TbChangelayout, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.TbExporttoDIsql, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.TbFindNext, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.TbSearchOption, True)

            .diMet_LoadToolBarButtons()
        End With
    End Sub
    ''' <summary>
    ''' Mirrors every tree created so far and the panels and lists, then sets the translated texts.
    ''' Any failure, including moToolTip not yet created, is swallowed by the empty Catch.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()

        Dim XmlDOc As XmlDocument = GetLanguageFile("")
        Try
            'Mirroring the Current form of DE's section
            For i As Integer = 0 To m_TvwArray.Length - 1
                If Not IsNothing(m_TvwArray(i)) Then
                    m_TvwArray(i).Mirrored = gbRTL
                End If
            Next
            pnlAvl.Mirrored = gbRTL
            Me.pnlAvlTop.Mirrored = gbRTL
            pnlClassification.Mirrored = gbRTL
            Me.pnlAvl.Mirrored = gbRTL
            Me.pnlPageStatus.Mirrored = gbRTL
            Me.pnlPaging.Mirrored = gbRTL
            Me.pnlSel.Mirrored = gbRTL
            Me.pnlSelTop.Mirrored = gbRTL
            Me.pnlTree.Mirrored = gbRTL
            Me.pnlTreeTop.Mirrored = gbRTL

            Me.lstAvl.Mirrored = gbRTL

            Me.lstSel.Mirrored = gbRTL

            lblSector.Text = GetLngStringValue(XmlDOc, "SECTOR")
            lblGoal.Text = GetLngStringValue(XmlDOc, "GOAL")
            lblCF.Text = GetLngStringValue(XmlDOc, "CF")
            lblTheme.Text = GetLngStringValue(XmlDOc, "THEME")
            lblInstitution.Text = GetLngStringValue(XmlDOc, "INSTITUTION")

            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
            SetLabelPanel(lblPanSel, "SELECTED", "")

            lblConvention.Text = GetLngStringValue(XmlDOc, "CONVENTION")
            lblSource.Text = GetLngStringValue(XmlDOc, "SOURCE")

            'Setting the Separator(s) Text
            lblsepTheme.Text = "    " : lblsepCF.Text = "    " : lblsepConvention.Text = "    "
            lblsepGoal.Text = "    " : lblsepInstitution.Text = "    " : lblsepSource.Text = "    "
            With moToolTip
                .SetToolTip(btnIUS, GetLngStringValue(XmlDOc, "SHOW_IUS"))

                .SetToolTip(btnTrSelAll, GetLngStringValue(XmlDOc, "SELECTALL"))
                .SetToolTip(btnTrAutoselect, GetLngStringValue(XmlDOc, "AUTOSELECT"))


                .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(XmlDOc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnAvlSelAll, GetLngStringValue(XmlDOc, "SELECTALL"))
                .SetToolTip(btnavlautoselect, GetLngStringValue(XmlDOc, "AUTOSELECT"))

                .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(XmlDOc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnselremoveall, GetLngStringValue(XmlDOc, "REMOVEALL"))

            End With
        Catch exp As Exception

        End Try
        XmlDOc = Nothing
    End Sub

#End Region 'Indicator Form Handling

#Region "Classification Functions"

    ''' <summary>
    ''' Maps the tree back to its classification by its slot in m_TvwArray. Without a parent, it
    ''' adds a translated root with Tag -1 and loads the top level under id -1. With a parent, it
    ''' loads that node's children once.
    ''' </summary>
    Private Sub FillTree(ByVal sender As System.Windows.Forms.TreeView, Optional ByVal p_ParentNode As TreeNode = Nothing)
        Dim enumClassification As AppGeneral.ClassificationType
        enumClassification = CType(Array.IndexOf(m_TvwArray, sender), AppGeneral.ClassificationType)
        m_tvw = sender
        If IsNothing(p_ParentNode) Then
            Dim rootNode As New TreeNode
            With rootNode
                .Text = GetLngStringValue(GetLanguageFile(""), enumClassification.ToString)
                .Tag = -1
                m_tvw.Nodes.Add(rootNode)
                p_ParentNode = rootNode
            End With
            rootNode = Nothing

        Else
            ' GetNodeCount(True) counts all descendants. Any existing child means this node was
            ' loaded before, so it is only expanded.
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        Dim oRowView As DataRowView
        Dim tmpNode As TreeNode
        ' Child Tags hold IC_NID as text, while the root Tag is the integer -1. CInt accepts both
        ' forms when a node is later passed as parent or read by FillList.
        For Each oRowView In ExecuteMethod("Indicator_GetTreeNodes", New Object() {enumClassification, CInt(p_ParentNode.Tag)})

            tmpNode = New TreeNode
            With tmpNode
                .Text = oRowView.Item("IC_Name").ToString
                .Tag = oRowView.Item("IC_NID").ToString
                .ImageIndex = 0
                .SelectedImageIndex = 1

                If CBool(oRowView.Item("IC_GLOBAL").ToString) AndAlso gbShowGlobalColor Then
                    .ForeColor = goGlobalColor
                End If

                p_ParentNode.Nodes.Add(tmpNode)
                tmpNode = Nothing
            End With
        Next

        cmbPages.Items.Clear()

    End Sub

#End Region 'Classification Functions

#Region "Update Selection functions"

    ''' <summary>
    ''' Takes the CF_FlowChart text of the last row returned by Get_IC_CF (DBNull counts as empty),
    ''' writes it to CF.xml in the temp folder, and loads that file into the diagram. Diagram labels
    ''' are then replaced with the current classification names.
    ''' </summary>
    Private Sub FillClassification()

        Dim oRowView As DataRowView
        Dim sCFFilePath As String = gsFldrTemp + "/CF.xml"
        Dim sContent As String = ""

        ' An old file is deleted first. If the new content is empty, no file is written and the
        ' diagram keeps its previous nodes.
        If System.IO.File.Exists(sCFFilePath) Then System.IO.File.Delete(sCFFilePath)
        For Each oRowView In ExecuteMethod("Get_IC_CF", New Object() {})
            sContent = CType(IIf(IsDBNull(oRowView("CF_FlowChart")), "", oRowView("CF_FlowChart").ToString), String)
        Next

        If sContent.Length > 0 Then
            Dim fs As New System.IO.FileStream(sCFFilePath, System.IO.FileMode.Create)
            Dim sw As New System.IO.StreamWriter(fs)
            sw.Write(sContent)
            sw.Close() : fs.Close()

            fs = New System.IO.FileStream(sCFFilePath, System.IO.FileMode.Open)
            Dim xtr As New System.Xml.XmlTextReader(fs)
            ' With XmlResolver set to Nothing, the reader resolves no external resources
            ' referenced by the XML.
            xtr.XmlResolver = Nothing
            moAddFlow.Nodes.Clear()

            Try
                Lassalle.XMLFlow.Serial.XMLToFlow(xtr, moAddFlow)
            Finally
                sw.Close() : xtr.Close() : fs.Close()
            End Try

            Dim iIDCode As Integer
            Dim sDescription As String
            Dim oAddFlowNode As Lassalle.Flow.Node
            ' Each diagram node's Url is matched numerically against IC_NID; for example, Url "7"
            ' and a row with IC_NID 7 and name "Health" give that node the text "Health".
            For Each oRowView In ExecuteMethod("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.CF, -1})
                iIDCode = CInt(oRowView("IC_NID")) : sDescription = CStr(oRowView("IC_Name"))
                For Each oAddFlowNode In moAddFlow.Nodes
                    If CDbl(oAddFlowNode.Url) = iIDCode Then
                        oAddFlowNode.Text = sDescription : Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Loads indicators for one classification node. With bAvailable, rows go to the Available list
    ''' using the CF or tree-node id and the global paging setting. Otherwise, rows go to the
    ''' Selected list using id -1 with paging suppressed. It exits early when a tree is in use but
    ''' no node is selected.
    ''' </summary>
    Private Sub FillList(Optional ByVal bAvailable As Boolean = True, Optional ByVal p_PageNumber As Integer = 1)
        Dim enumClassification As AppGeneral.ClassificationType
        Dim oRowView As DataRowView
        Dim iIC_NID As Integer
        Dim bSupressPaging As Boolean

        If bAvailable Then
            If mbCFSelected Then
                iIC_NID = miCFSelected
            Else
                If IsNothing(m_tvw.SelectedNode) Then
                    Exit Sub
                Else
                    iIC_NID = CInt(m_tvw.SelectedNode.Tag)
                    ' Layout is suspended only on this branch, while the ResumeLayout at the end
                    ' runs on every path that gets there.
                    lstAvl.SuspendLayout()
                End If
            End If
            bSupressPaging = gbSupressPaging
        Else
            iIC_NID = -1
            bSupressPaging = True
        End If

        'Attach the current page no.
        goUserSelection.PageNumber = p_PageNumber
        goUserSelection.PageNumber = p_PageNumber
        If mbCFSelected Then
            enumClassification = AppGeneral.ClassificationType.CF
        Else
            enumClassification = CType(Array.IndexOf(m_TvwArray, m_tvw), AppGeneral.ClassificationType)
        End If
        ' AddToList receives Not bAvailable, so the bAvailable flag decides which list the rows
        ' enter.
        For Each oRowView In ExecuteMethod("Indicator_GetAvailable", New Object() {iIC_NID, bSupressPaging, CInt(enumClassification)})
            If goUserSelection.ShowIUS Then
                AddToList(Not bAvailable, oRowView.Item("IUSNID").ToString, oRowView.Item("Indicator_Name").ToString, CBool(oRowView.Item("Indicator_Global").ToString), _
                oRowView.Item("Unit_Name").ToString, CBool(oRowView.Item("Unit_Global").ToString), _
                oRowView.Item("Subgroup_Val").ToString, CBool(oRowView.Item("Subgroup_Val_Global").ToString))
            Else
                AddToList(Not bAvailable, oRowView.Item("Indicator_NId").ToString, oRowView.Item("Indicator_Name").ToString, CBool( _
                oRowView.Item("Indicator_Global").ToString), "", False, "", False)
            End If

        Next

        ' The page bar is shown only for the Available list when paging is required and the total
        ' is not one page. The combo is filled with pages 1 to giTotalPages only while it is
        ' empty.
        If gbPagingRequired AndAlso bAvailable = True Then
            If Not IsNothing(giTotalPages) AndAlso giTotalPages <> 1 Then
                pnlPaging.Visible = True
                Dim i As Integer
                If cmbPages.Items.Count = 0 Then
                    For i = 1 To giTotalPages
                        cmbPages.Items.Add(i)
                    Next
                    ' Pages are 1-based and combo indexes 0-based, so page 1 is index 0. Setting
                    ' the selection fires cmbPages_SelectedIndexChanged, which clears the list and
                    ' reloads the same page. The combo is already filled by then, so that nested
                    ' call skips this block.
                    cmbPages.SelectedItem = cmbPages.Items(goUserSelection.PageNumber - 1)
                End If
                ' For example, page 2 of 5 gives the translated words for "Page 2 of 5" followed
                ' by two spaces.
                lblPagecount.Text = sPAGETranslation + " " + goUserSelection.PageNumber.ToString + " " + sOFTranslation + _
                " " + giTotalPages.ToString + "  "
            Else
                pnlPaging.Visible = False ' Show only one page and the total no. of pages be one does not make sense
            End If
        Else
            pnlPaging.Visible = False
        End If

        ShowCount()
        lstAvl.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Adds one row to either list. For the Selected list with p_NewSelections, an id already in
    ''' goUserSelection.Indicators is skipped, and a new id is appended. With bAllIndNew, the
    ''' duplicate check is bypassed entirely.
    ''' </summary>
    Private Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_IndicatorName As String, _
        ByVal p_IndicatorGlobal As Boolean, ByVal p_UnitName As String, ByVal p_UnitGlobal As Boolean, _
        ByVal p_SPName As String, ByVal p_SPGlobal As Boolean, Optional ByVal p_NewSelections As Boolean = True, _
        Optional ByVal bAllIndNew As Boolean = False)

        Dim liActual As ListViewItem
        Dim bAddToListFlag As Boolean = True

        'bALLIndNew True indicates that this is the first time the Indicator List is showing and no indicator
        'is in the Selected List, hence no need to check whether the record is already in the Sel or not
        If Not (bAllIndNew) Then
            ' Matching is by exact text; for example, with Indicators "4,9,12", adding "9" is
            ' skipped. An empty string splits into one empty entry, which no id matches.
            Dim IndNIDs As String() = Split(goUserSelection.Indicators, ",")
            If p_SelectedList Then
                If Array.IndexOf(IndNIDs, p_ID) > -1 Then
                    ' With p_NewSelections False, as AddSelections passes, the row is added even
                    ' if its id is listed, because the id is already stored.
                    If p_NewSelections Then bAddToListFlag = False
                End If
            End If
            IndNIDs = Nothing
        End If

        If bAddToListFlag Then
            liActual = New ListViewItem
            With liActual
                ' Must be False for the per-cell global colours below to show; otherwise the item
                ' style would override the cells.
                .UseItemStyleForSubItems = False
                .Tag = p_ID : .ImageIndex = 0 : .Text = p_IndicatorName
                If p_IndicatorGlobal AndAlso gbShowGlobalColor Then
                    .SubItems(0).ForeColor = goGlobalColor
                End If
                If goUserSelection.ShowIUS Then
                    ' In IUS mode, unit and subgroup become cells 1 and 2. Add_All, GetDTFromList
                    ' and the drag-drop handler read them back by those indexes.
                    .SubItems.Add(p_UnitName)
                    If p_UnitGlobal AndAlso gbShowGlobalColor Then
                        .SubItems(1).ForeColor = goGlobalColor
                    End If
                    .SubItems.Add(p_SPName)
                    If p_SPGlobal AndAlso gbShowGlobalColor Then
                        .SubItems(2).ForeColor = goGlobalColor
                    End If
                End If
                If p_SelectedList Then
                    lstSel.Items.Add(liActual)
                Else
                    lstAvl.Items.Add(liActual)
                End If
            End With
            liActual = Nothing
            gbChangeDataview = True

            'Update the current selected indicator to temporary selected user selection

            If p_SelectedList Then
                If p_NewSelections Then
                    If goUserSelection.Indicators.Length > 0 Then
                        ' For example, "4,9" plus id 12 becomes "4,9,12"; the first id is added
                        ' without a comma.
                        goUserSelection.Indicators += ","
                    End If
                    goUserSelection.Indicators += p_ID
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the Selected list from the stored ids with one Indicator_GetSelections query.
    ''' Passing p_NewSelections False keeps the ids from being appended again. It does nothing when
    ''' no ids are stored.
    ''' </summary>
    Private Sub AddSelections()
        If goUserSelection.Indicators.Length = 0 Then Exit Sub

        Try
            Dim oRowView As DataRowView
            Dim dv As DataView = ExecuteMethod("Indicator_GetSelections", _
                    New Object() {goUserSelection.Indicators, True})

            Dim IndNIDs As String() = Split(goUserSelection.Indicators, ",")
            For Each oRowView In dv
                If goUserSelection.ShowIUS Then
                    AddToList(True, oRowView.Item("IUSNID").ToString, oRowView.Item("Indicator_Name").ToString, CBool(oRowView.Item("Indicator_Global").ToString), _
                    oRowView.Item("Unit_Name").ToString, CBool(oRowView.Item("Unit_Global").ToString), _
                    oRowView.Item("Subgroup_Val").ToString, CBool(oRowView.Item("Subgroup_Val_Global").ToString), _
                    False, False)
                Else
                    AddToList(True, oRowView.Item("Indicator_NId").ToString, oRowView.Item("Indicator_Name").ToString, CBool(oRowView.Item("Indicator_Global").ToString), "", False, "", False, False, False)
                End If
            Next
            IndNIDs = Nothing
            ' Update Counts
            ShowCount()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region 'Update Selection function

#Region "Format List Views"

    ''' <summary>
    ''' For CF, it sets up the shared AddFlow control as a read-only viewer and returns. For any
    ''' other classification, it brings the existing tree forward or creates one and stores it in
    ''' that classification's slot.
    ''' </summary>
    Private Sub CreateTreeView(ByVal p_Classification As AppGeneral.ClassificationType)
        If p_Classification = AppGeneral.ClassificationType.CF Then
            If IsNothing(moAddFlow) Then
                moAddFlow = New Lassalle.Flow.AddFlow
            End If
            With moAddFlow
                pnlTree.Controls.Add(moAddFlow)
                .Dock = System.Windows.Forms.DockStyle.Fill
                .Cursor = System.Windows.Forms.Cursors.Hand
                .SelectionHandleSize = Lassalle.Flow.HandleSize.None
                .MouseAction = Lassalle.Flow.MouseAction.Selection
                .CanMoveNode = False : .CanLabelEdit = False : .CanDrawNode = False
                .CanDrawLink = False : .CanChangeOrg = False : .CanChangeDst = False
                .CanSizeNode = False : .CanStretchLink = False : .Grid.Draw = False
                .BackColor = System.Drawing.Color.White
                ' Handlers are removed before being added, so repeated calls keep exactly one
                ' subscription each; removing a handler that is not attached does nothing.
                RemoveHandler moAddFlow.MouseDown, AddressOf addFlow_CF_MouseDown
                RemoveHandler moAddFlow.MouseMove, AddressOf addFlow_CF_MouseMove
                AddHandler moAddFlow.MouseDown, AddressOf addFlow_CF_MouseDown
                AddHandler moAddFlow.MouseMove, AddressOf addFlow_CF_MouseMove
                .CursorSetting = Lassalle.Flow.CursorSetting.Custom
                .DefLinkProp.DashStyle = Drawing2D.DashStyle.DashDot
                .Visible = True : .BringToFront()
            End With
            Exit Sub
        End If

        Dim bTvwExist As Boolean = False
        ' The tree name is "tvw" plus the enum member name. ShowInformation later matches this
        ' name in lower case to pick the metadata sheet.
        Dim strTvwName As String = "tvw" + CType(p_Classification, AppGeneral.ClassificationType).ToString
        For i As Integer = 0 To 6
            If Not IsNothing(m_TvwArray(i)) Then
                If m_TvwArray(i).Name = strTvwName Then
                    bTvwExist = True : Exit For
                End If
            End If
        Next
        If bTvwExist Then m_TvwArray(CInt(p_Classification)).BringToFront()
        ' A new tree starts non-scrollable until the first user selection. HideSelection False
        ' keeps the selected node visible when the tree loses focus. AfterSelect is wired only
        ' here, once per tree.
        If Not bTvwExist Then
            Dim tvw As RTLTreeView = New RTLTreeView
            pnlTree.Controls.Add(tvw)
            tvw.Name = strTvwName
            tvw.Mirrored = gbRTL
            tvw.BorderStyle = System.Windows.Forms.BorderStyle.None
            tvw.Scrollable = False
            tvw.Dock = System.Windows.Forms.DockStyle.Fill
            tvw.Cursor = System.Windows.Forms.Cursors.Hand
            tvw.Visible = True
            tvw.BringToFront()
            tvw.HideSelection = False
            m_TvwArray(CInt(p_Classification)) = tvw
            AddHandler tvw.AfterSelect, AddressOf tvw_AfterSelect
        End If
    End Sub

    ''' <summary>
    ''' Clears columns and items of both lists and reapplies the layout, so callers must repopulate
    ''' afterwards. InitializeDataControls follows it with AddSelections, and btnIUS_Click clears
    ''' the stored ids before calling it.
    ''' </summary>
    Private Sub FormatListViews()
        lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl : lstSel.ContextMenu = gfrmMain.mnu_CtxSel
        lstAvl.Columns.Clear() : lstSel.Columns.Clear()
        lstAvl.Items.Clear() : lstSel.Items.Clear()

        lstAvl.LabelWrap = True : lstSel.LabelWrap = True
        lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        lstSel.BackColor = System.Drawing.ColorTranslator.FromHtml(gsSelListBGColor)

        If gbDockHorizontally Then
            SpltSel.Dock = System.Windows.Forms.DockStyle.Top : pnlAvl.Dock = System.Windows.Forms.DockStyle.Top
            pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltTree.Width
            pnlSel.Width = pnlAvl.Width
            DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.TbChangelayout) = True
        Else
            SpltSel.Dock = System.Windows.Forms.DockStyle.Left : pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
            pnlAvl.Width = 0.35 * Me.Width : pnlSel.Width = pnlAvl.Width
            DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.TbChangelayout) = False
        End If
        SetListCaption() : ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' In IUS mode, it adds three columns at 50, 24 and 24 percent of the panel width (a panel of
    ''' 400 gives 200, 96 and 96). Otherwise, it adds one column at 95 percent. The IUS button image
    ''' reflects the mode.
    ''' </summary>
    Private Sub SetListCaption()
        Dim LngDoc As XmlDocument = GetLanguageFile("")
        If goUserSelection.ShowIUS Then
            btnIUS.Image = Image.FromFile(gsFldrImages + "IUS_down.png")
            lstAvl.Columns.Add(GetLngStringValue(LngDoc, "INDICATOR"), CInt(pnlAvl.Width * 0.5), HorizontalAlignment.Left)
            lstAvl.Columns.Add(GetLngStringValue(LngDoc, "UNIT"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)
            lstAvl.Columns.Add(GetLngStringValue(LngDoc, "SUBGROUP"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)

            lstSel.Columns.Add(GetLngStringValue(LngDoc, "INDICATOR"), CInt(pnlSel.Width * 0.5), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(LngDoc, "UNIT"), CInt(pnlSel.Width * 0.24), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(LngDoc, "SUBGROUP"), CInt(pnlSel.Width * 0.24), HorizontalAlignment.Left)
        Else
            btnIUS.Image = Image.FromFile(gsFldrImages + "IUS_normal.png")
            lstAvl.Columns.Add(GetLngStringValue(LngDoc, "INDICATOR"), CInt(pnlAvl.Width * 0.95), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(LngDoc, "INDICATOR"), CInt(pnlSel.Width * 0.95), HorizontalAlignment.Left)
        End If
        LngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Columns use 50/25/25 percent of the panel, or the whole width for a single column. When a
    ''' list has rows, the vertical scrollbar width is taken from the last column; for example,
    ''' panel 400 with a 17-pixel bar gives 200, 100 and 83. Errors, such as fewer columns than the
    ''' mode expects, are ignored.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Dim iWidth As Integer = 0
        Try
            If goUserSelection.ShowIUS Then
                If lstAvl.Columns.Count > 0 Then
                    If lstAvl.Items.Count > 0 Then iWidth = SystemInformation.VerticalScrollBarWidth
                    lstAvl.Columns(0).Width = CInt(pnlAvl.Width * 0.5)
                    lstAvl.Columns(1).Width = CInt(pnlAvl.Width * 0.25)
                    lstAvl.Columns(2).Width = CInt(pnlAvl.Width * 0.25) - iWidth
                End If
                If lstSel.Columns.Count > 0 Then
                    iWidth = 0
                    If lstSel.Items.Count > 0 Then iWidth = SystemInformation.VerticalScrollBarWidth
                    lstSel.Columns(0).Width = CInt(pnlSel.Width * 0.5)
                    lstSel.Columns(1).Width = CInt(pnlSel.Width * 0.25)
                    lstSel.Columns(2).Width = CInt(pnlSel.Width * 0.25) - iWidth
                End If
            Else
                If lstAvl.Columns.Count > 0 Then
                    iWidth = 0
                    If lstAvl.Items.Count > 0 Then
                        iWidth = SystemInformation.VerticalScrollBarWidth
                    End If
                    lstAvl.Columns(0).Width = pnlAvl.Width - iWidth
                End If
                If lstSel.Columns.Count > 0 Then
                    iWidth = 0
                    If lstSel.Items.Count > 0 Then iWidth = SystemInformation.VerticalScrollBarWidth
                    lstSel.Columns(0).Width = pnlSel.Width - iWidth
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a table from the Selected rows for the XML export. The id column, IUS or indicator
    ''' depending on mode, is an Int32 primary key, and the global flags are recovered from the cell
    ''' colours.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As System.Windows.Forms.ListView) As System.Data.DataTable
        Dim DT As DataTable = New DataTable
        Dim keys(0) As DataColumn
        With DT
            If goUserSelection.ShowIUS Then
                keys(0) = .Columns.Add("IUSNId", GetType(Int32)) : keys(0).Unique = True
                .PrimaryKey = keys
                .Columns.Add("Indicator_Name", GetType(String))
                .Columns.Add("Indicator_Global", GetType(Boolean))
                .Columns.Add("Unit_Name", GetType(String))
                .Columns.Add("Unit_Global", GetType(Boolean))
                .Columns.Add("Subgroup_Val", GetType(String))
                .Columns.Add("Subgroup_Val_Global", GetType(Boolean))
            Else
                keys(0) = .Columns.Add("Indicator_NId", GetType(Int32)) : keys(0).Unique = True
                .PrimaryKey = keys
                .Columns.Add("Indicator_Name", GetType(String))
                .Columns.Add("Indicator_Global", GetType(Boolean))
            End If
        End With
        Dim oRow As DataRow
        Dim i As Integer
        ' Rows are read from lstSel. Each text Tag is converted to Int32 on assignment, and a
        ' repeated id would break the unique key.
        For i = 0 To lstSel.Items.Count - 1
            oRow = DT.NewRow
            If goUserSelection.ShowIUS Then
                oRow("IUSNId") = lstSel.Items(i).Tag
                oRow("Indicator_Name") = lstSel.Items(i).Text
                oRow("Indicator_Global") = IIf(lstSel.Items(i).ForeColor.Equals(goGlobalColor), True, False)
                oRow("Unit_Name") = lstSel.Items(i).SubItems(1).Text
                oRow("Unit_Global") = IIf(lstSel.Items(i).SubItems(1).ForeColor.Equals(goGlobalColor), True, False)
                oRow("Subgroup_Val") = lstSel.Items(i).SubItems(2).Text
                oRow("Subgroup_Val_Global") = IIf(lstSel.Items(i).SubItems(2).ForeColor.Equals(goGlobalColor), True, False)
            Else
                oRow("Indicator_NId") = lstSel.Items(i).Tag
                oRow("Indicator_Name") = lstSel.Items(i).Text
                oRow("Indicator_Global") = IIf(lstSel.Items(i).ForeColor.Equals(goGlobalColor), True, False)
            End If
            DT.Rows.Add(oRow)
        Next
        ' AcceptChanges leaves the rows as Unchanged. The table is placed in a DataSet before it
        ' is returned.
        DT.AcceptChanges()
        Dim ds1 As DataSet = New DataSet
        ds1.Tables.Add(DT)
        Return ds1.Tables(0)
    End Function

#End Region 'Format List Views

#Region "Remove from Selected List"

    ''' <summary>
    ''' With bHighlighted, the selected rows are removed and the stored ids are rebuilt from what
    ''' remains. Otherwise, the ids and the list are both emptied. Counts and change flags are
    ''' updated either way.
    ''' </summary>
    Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        If bHighlighted Then
            Dim oLstItem As ListViewItem
            For Each oLstItem In lstSel.SelectedItems
                oLstItem.Remove()
            Next
            UpdateUserSelectionsForIndicator()
        Else
            goUserSelection.Indicators = ""
            lstSel.Items.Clear()
        End If
        ShowCount()
        gbChangeDataview = True : gbde_Selectionchange = True
    End Sub

    ''' <summary>
    ''' Rebuilds the comma-separated ids from the Selected rows in list order; for example, rows
    ''' tagged 4 and 12 give "4,12".
    ''' </summary>
    Private Sub UpdateUserSelectionsForIndicator()

        goUserSelection.Indicators = ""
        Dim oItem As ListViewItem
        For Each oItem In lstSel.Items
            If goUserSelection.Indicators.Length > 0 Then goUserSelection.Indicators += ","
            goUserSelection.Indicators += oItem.Tag.ToString
        Next
    End Sub

#End Region 'Update Selection functions

#Region "Show Information"

    ''' <summary>
    ''' With bReturn, it only returns miAvlLstCount. Otherwise, it updates both headers: the
    ''' Available header shows miAvlLstCount rather than the row count, and the Selected header
    ''' shows its row count. Either header is left blank when its list is empty. The update path
    ''' returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer
        If bReturn Then
            Return miAvlLstCount
        Else
            If lstAvl.Items.Count > 0 Then
                SetLabelPanel(Me.lblPanAvl, "AVAILABLE", CStr(miAvlLstCount))
            Else
                SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")
            End If
            If lstSel.Items.Count > 0 Then
                SetLabelPanel(lblPanSel, "SELECTED", CStr(lstSel.Items.Count))

            Else
                SetLabelPanel(lblPanSel, "SELECTED", "")
            End If
        End If
    End Function

    ''' <summary>
    ''' Chooses the metadata sheet from the focused control's name. The classification trees show
    ''' indicator metadata for the node id. The source tree passes its id in a different parameter
    ''' position for source metadata. The two lists show metadata for their first highlighted row.
    ''' </summary>
    Public Sub ShowInformation()
        Dim oInfo As GaltaRio.UserInterface.frmDE_Information

        ' For controls named like a tree, it stops when there is no selected node. Cast failures
        ' in these checks are ignored.
        If Me.ActiveControl.Name.ToLower.StartsWith("tvw") Then
            Try
                If TypeOf Me.ActiveControl Is GaltaRio.UserInterface.RTLListView Then
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
            Try
                If IsNothing(CType(Me.ActiveControl, TreeView).SelectedNode) Then
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If


        Select Case Me.ActiveControl.Name.ToLower
            Case Is = "tvwsector"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                ' A root node (Tag -1) has no metadata, so nothing opens.
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.IndicatorMetadata, CInt(oTvw.SelectedNode.Tag), -1, -1, -1, True)

            Case Is = "tvwgoal"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.IndicatorMetadata, CInt(oTvw.SelectedNode.Tag), -1, -1, -1, True)

            Case Is = "tvwtheme"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.IndicatorMetadata, CInt(oTvw.SelectedNode.Tag), -1, -1, -1, True)

            Case Is = "tvwinstitution"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.IndicatorMetadata, CInt(oTvw.SelectedNode.Tag), -1, -1, -1, True)

            Case Is = "tvwconvention"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.IndicatorMetadata, CInt(oTvw.SelectedNode.Tag), -1, -1, -1, True)

            Case Is = "tvwframework"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.IndicatorMetadata, CInt(oTvw.SelectedNode.Tag), -1, -1, -1, True)

            Case Is = "tvwsource"
                Dim oTvw As TreeView = CType(Me.ActiveControl, TreeView)
                If oTvw.SelectedNode.Tag = -1 Then Exit Sub
                oInfo = New GaltaRio.UserInterface.frmDE_Information
                oInfo.SetParams(Queries.InformationSheets.SourceMetadata, -1, -1, CInt(oTvw.SelectedNode.Tag), -1, True)

            Case Is = "lstavl"
                If lstAvl.SelectedItems.Count > 0 Then ShowIndicatorMetaData(CInt(lstAvl.SelectedItems(0).Tag))

            Case Is = "lstsel"
                If lstSel.SelectedItems.Count > 0 Then ShowIndicatorMetaData(CInt(lstSel.SelectedItems(0).Tag))

            Case Else
                Exit Sub
        End Select
        If Not oInfo Is Nothing Then
            oInfo.ShowDialog() : oInfo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' In IUS mode, the row Tag is an IUS id and is first converted to its indicator id. Otherwise,
    ''' the Tag already is the indicator id.
    ''' </summary>
    Private Sub ShowIndicatorMetaData(ByVal IUSNId As Integer)
        Dim oDB_Info As New frmDT_Information
        Try
            oDB_Info.DBConnection = goDE_DB
            oDB_Info.DBQuery = goDE_Queries
            If goUserSelection.ShowIUS Then
                oDB_Info.SetParams(Queries.InformationSheets.Indicator, GetIndicatorNid(IUSNId), -1, -1, -1, False)
            Else
                oDB_Info.SetParams(Queries.InformationSheets.Indicator, IUSNId, -1, -1, -1, False)
            End If
            oDB_Info.ShowDialog() : oDB_Info = Nothing

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the IUS row and returns its Indicator_Nid. It returns 0 when no row is found or the
    ''' query fails; failures are shown to the user.
    ''' </summary>
    Private Function GetIndicatorNid(ByVal IUSNid As Integer) As Integer
        Dim dvIndicator As DataView
        Dim iIndicatorNID As Integer = 0
        Dim sSQL As String = String.Empty
        Try
            sSQL = goDE_Queries.Get_IUSInfo_Ids(CStr(IUSNid), DI5_DAQuery.Queries.LightHeavy.Heavy, "", "")
            dvIndicator = goDE_DB.ExtractDataView(sSQL)
            If dvIndicator.Count > 0 Then
                iIndicatorNID = CInt(dvIndicator(0)("Indicator_Nid"))
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Return iIndicatorNID
    End Function
    ''' <summary>
    ''' With bAvlList, it clears the Available list and returns 0. Otherwise, it changes nothing and
    ''' returns the current Selected count.
    ''' </summary>
    Private Function ShowLoading(ByVal bAvlList As Boolean) As Integer
        Dim iPos As Integer
        If bAvlList Then
            iPos = 0 : lstAvl.Items.Clear()
        Else
            iPos = lstSel.Items.Count
        End If
        Return iPos
    End Function

    ''' <summary>
    ''' Hides every label and separator, then shows those flagged "1" in gsVisibleTrees, read in the
    ''' order Sector, Goal, CF, Theme, Source, Institution, Convention. Each shown label is placed
    ''' right after the previous shown one, behind its separator.
    ''' </summary>
    Friend Sub ShowClassifications()
        Me.SuspendLayout()
        Dim bAddLeft As Boolean = True
        lblSector.Visible = False : lblGoal.Visible = False
        lblsepGoal.Visible = False : lblCF.Visible = False
        lblsepCF.Visible = False : lblTheme.Visible = False
        lblsepTheme.Visible = False : lblInstitution.Visible = False
        lblsepInstitution.Visible = False : lblConvention.Visible = False
        lblsepConvention.Visible = False : lblSource.Visible = False
        lblsepSource.Visible = False

        Dim sArr() As String = Split(gsVisibleTrees, ",")


        Try
            If sArr(0) = "1" Then
                lblSector.Visible = True
            End If

            ' Sector stays at its designer position and is the starting point even when hidden.
            ' For example, "1,0,1,1,0,0,0" lays out Sector, CF, Theme. A string with fewer than
            ' seven entries throws, which the Catch absorbs, leaving the later labels hidden.
            Dim lblLast As System.Windows.Forms.Label = lblSector
            If sArr(1) = "1" Then
                lblsepGoal.Visible = True : lblsepGoal.Left = lblLast.Left + lblLast.Width
                lblGoal.Visible = True : lblGoal.Left = lblsepGoal.Left + lblsepGoal.Width
                lblLast = lblGoal
            End If
            If sArr(2) = "1" Then
                lblsepCF.Visible = True : lblsepCF.Left = lblLast.Left + lblLast.Width
                lblCF.Visible = True : lblCF.Left = lblsepCF.Left + lblsepCF.Width
                lblLast = lblCF
            End If
            If sArr(3) = "1" Then
                lblsepTheme.Visible = True : lblsepTheme.Left = lblLast.Left + lblLast.Width
                lblTheme.Visible = True : lblTheme.Left = lblsepTheme.Left + lblsepTheme.Width
                lblLast = lblTheme
            End If
            If sArr(4) = "1" Then
                lblsepSource.Visible = True : lblsepSource.Left = lblLast.Left + lblLast.Width
                lblSource.Visible = True : lblSource.Left = lblsepSource.Left + lblsepSource.Width
                lblLast = lblSource
            End If
            If sArr(5) = "1" Then
                lblsepInstitution.Visible = True : lblsepInstitution.Left = lblLast.Left + lblLast.Width
                lblInstitution.Visible = True : lblInstitution.Left = lblsepInstitution.Left + lblsepInstitution.Width
                lblLast = lblInstitution
            End If
            If sArr(6) = "1" Then
                lblsepConvention.Visible = True : lblsepConvention.Left = lblLast.Left + lblLast.Width
                lblConvention.Visible = True : lblConvention.Left = lblsepConvention.Left + lblsepConvention.Width
                lblLast = lblConvention
            End If
        Catch ex As Exception
        End Try

        Me.ResumeLayout()

    End Sub

#End Region 'Show Information

#Region "Expand Root Node"

    ''' <summary>
    ''' With Nothing, it expands the root of every tree created so far. With a node, it expands each
    ''' ancestor, recursing upward until it reaches the root.
    ''' </summary>
    Private Sub ExpandRootNode(ByVal oNode As TreeNode)
        Dim i As Integer = 0
        If IsNothing(oNode) Then
            For i = 0 To 6
                If Not IsNothing(m_TvwArray(i)) Then
                    If m_TvwArray(i).Nodes.Count > 0 Then
                        m_TvwArray(i).Nodes(0).Expand()
                    End If
                End If
            Next
        Else
            If Not IsNothing(oNode.Parent) Then
                oNode.Parent.Expand()
                ExpandRootNode(oNode.Parent)
            End If
        End If
    End Sub

#End Region 'Expand Root Node

#Region "Initialize data controls"

    ''' <summary>
    ''' The order matters. The lists are cleared and formatted before AddSelections refills Selected
    ''' from the stored ids. The default view is created before it is filled; a tree is cleared
    ''' first so it reloads fresh data. The default label is then highlighted.
    ''' </summary>
    Public Sub InitializeDataControls()
        FormatListViews() : AddSelections()
        Call CreateTreeView(geDefaultTree)
        If geDefaultTree = AppGeneral.ClassificationType.CF Then
            Call FillClassification()
        Else
            m_TvwArray(CInt(geDefaultTree)).Nodes.Clear()
            FillTree(m_TvwArray(CInt(geDefaultTree)), Nothing)
        End If
        Call HighlightClassification(CInt(geDefaultTree))

    End Sub

#End Region ' Initialize data controls

#Region "Highlight Classification"
    ''' <summary>
    ''' The tag numbers are the label Tag values, the classification enum values and the positions
    ''' in gsVisibleTrees: 0 Sector, 1 Goal, 2 CF, 3 Theme, 4 Source, 5 Institution, 6 Convention.
    ''' </summary>
    Public Sub HighlightClassification(ByVal iTag As Integer)

        Select Case iTag
            Case 0
                lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 1
                lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 2
                lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 3
                lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 4
                lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 5
                lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 6
                lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)

        End Select

    End Sub
#End Region 'Highlight Classification

#Region "Drag-Drop functions"

    ''' <summary>
    ''' The dropped data is read under its first format as the item collection started by
    ''' lstAvl_ItemDrag. Each item's global flags come from its cell colours, with unit and subgroup
    ''' read only in IUS mode. AddToList skips items already selected.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim LvItmSelcol As Windows.Forms.ListView.SelectedListViewItemCollection = CType(e.Data.GetData( _
            e.Data.GetFormats()(0), True), Windows.Forms.ListView.SelectedListViewItemCollection)

        Dim bIndAdd As Boolean = False
        Dim sUnit As String = "" : Dim bUnitAdd As Boolean = False
        Dim sSP As String = "" : Dim bSPAdd As Boolean = False
        ' Get the enumerator for the list view item collection.
        Dim LvwEnmrtr As System.Collections.IEnumerator = LvItmSelcol.GetEnumerator()

        ' Enumerate the list view items, adding each item to the list view.
        While LvwEnmrtr.MoveNext()
            Dim LvwCurItm As ListViewItem = CType(LvwEnmrtr.Current, ListViewItem)
            bIndAdd = False : bUnitAdd = False : bSPAdd = False
            If LvwCurItm.SubItems(0).ForeColor.Equals(goGlobalColor) Then
                bIndAdd = True
            End If
            If goUserSelection.ShowIUS Then
                sUnit = LvwCurItm.SubItems(1).Text
                If LvwCurItm.SubItems(1).ForeColor.Equals(goGlobalColor) Then
                    bUnitAdd = True
                End If
                sSP = LvwCurItm.SubItems(2).Text
                If LvwCurItm.SubItems(2).ForeColor.Equals(goGlobalColor) Then
                    bSPAdd = True
                End If
            End If
            gbde_Selectionchange = True
            Me.AddToList(True, LvwCurItm.Tag.ToString, LvwCurItm.SubItems(0).Text, bIndAdd, sUnit, bUnitAdd, sSP, bSPAdd)
        End While
        ShowCount()
    End Sub

    ''' <summary>
    ''' Text data is copied when KeyState is 1 and moved otherwise. Any other data, such as the
    ''' dragged item collection, is allowed every effect.
    ''' </summary>
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = System.Windows.Forms.DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Starts dragging the whole current selection of the Available list.
    ''' </summary>
    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        gbde_Selectionchange = True
        lstAvl.DoDragDrop(lstAvl.SelectedItems, System.Windows.Forms.DragDropEffects.All)
    End Sub

#End Region 'Drag-Drop functions

#Region "Pagings Functions"

    ''' <summary>
    ''' The paging buttons only move cmbPages.SelectedIndex. The resulting SelectedIndexChanged
    ''' event loads the page, and the next and previous buttons stop at the ends.
    ''' </summary>
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        If cmbPages.SelectedIndex = cmbPages.Items.Count - 1 Then Exit Sub
        cmbPages.SelectedIndex += 1
    End Sub

    Private Sub imgLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgLast.Click
        cmbPages.SelectedIndex = cmbPages.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Converts the 0-based combo index to a 1-based page number and reloads the Available list. It
    ''' also fires when FillList sets the combo's initial selection.
    ''' </summary>
    Private Sub cmbPages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPages.SelectedIndexChanged
        lstAvl.Items.Clear()
        FillList(True, cmbPages.SelectedIndex + 1)
    End Sub

    Private Sub imgFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgFirst.Click
        cmbPages.SelectedIndex = 0
    End Sub

    Private Sub imgPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgPrevious.Click
        If cmbPages.SelectedIndex - 1 < 0 Then Exit Sub
        cmbPages.SelectedIndex -= 1
    End Sub

#End Region 'Pagings Functions

#End Region

End Class
