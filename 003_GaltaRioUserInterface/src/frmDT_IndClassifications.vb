' Maintains indicator classifications of six kinds (Sector, Goal, CF, Theme, Institution,
' Convention) through goDT_DB and the query builder goDA_Queries. For the tree kinds,
' trvClassification is filled one level at a time by FillTree. Label edits go through
' AddUpdateClassifications to CreateClassification, and DeleteClassification removes a node
' together with its descendants. For CF, the flow diagram AddFlow1 takes the tree's place, and
' SaveNodes serializes and stores the whole diagram after each change. The IUS list lstvwIUS holds
' every IUS row, and checking one writes or removes IUS links for the selected node and its
' ancestors; the flag mbGettingClasIUS mutes that handler while the code sets the check boxes
' itself. Import copies classifications, with their parent chains and IUS links, from another
' database, and export flattens the tree into a table.
#Region " Imports "
Imports System.IO

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI.Forms
Imports GaltaRio.UserInterface.TALMENEX.Icons
Imports GaltaRio.UserInterface.TALMENEX.clsIcons

#End Region

Public Class frmDT_IndClassifications
    Inherits RTLForm

#Region " Codes "

    ''' <summary>
    ''' Short code for the chosen classification link, set only by lnkGroup_LinkClicked; the export
    ''' case reads it to choose the FillIC arguments. It starts at "SC" to match the Sector view
    ''' that activation selects.
    ''' </summary>
    Private msTreeSelected As String = "SC"
    ''' <summary>
    ''' The values equal the CLSF_* constants below, so FillIC can take this enum while the rest of
    ''' the form passes the integers; SelectClassification tests for the literal 2, which is
    ''' CLSF_CF.
    ''' </summary>
    Private Enum ICType 'Classification Type
        Sector = 0
        Goal = 1
        CF = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
    End Enum

    Const CLSF_SECTOR As Integer = 0
    Const CLSF_GOAL As Integer = 1
    Const CLSF_CF As Integer = 2
    Const CLSF_THEME As Integer = 3
    Const CLSF_SOURCE As Integer = 4
    Const CLSF_INST As Integer = 5
    Const CLSF_CONVENT As Integer = 6

    ''' <summary>
    ''' Tag of tree nodes not yet saved. RemoveNewItems deletes nodes that carry it, AfterLabelEdit
    ''' uses it to tell a new node from an existing one, and CreateClassification returns it when a
    ''' duplicate name blocks an add or an update.
    ''' </summary>
    Const NEW_ITEM_NID As Integer = -99
    ''' <summary>
    ''' These two texts go into the first list column together with each item's Checked state, so
    ''' column 0 has text to sort on in GetClasfIUS. ITEM_NOT_CHECKED also serves as the blank Info
    ''' value in CreateClassification and CreateNewUpdateCF.
    ''' </summary>
    Const ITEM_CHECKED As String = ""
    Const ITEM_NOT_CHECKED As String = " "
#End Region

#Region " Enums "
    ''' <summary>
    ''' Current classification type, one of the CLSF_* values; nearly every query takes it, so the
    ''' tree or diagram must be reloaded whenever it changes. Only SelectClassification assigns it.
    ''' </summary>
    Public miSelClsf As Integer = CLSF_SECTOR

    ''' <summary>
    ''' ADD and UPDATE follow the tree label edits. ANY is used only by import, where
    ''' CreateClassification updates an existing item of the same name instead of refusing it.
    ''' </summary>
    Public Enum PgOperation
        ADD = 1
        UPDATE = 2
        ANY = 3
    End Enum

    ''' <summary>
    ''' Decides whether AfterLabelEdit and AddUpdateClassifications create a new classification or
    ''' rename the selected one. SetNewMode sets ADD, SetUpdateMode sets UPDATE, and activation
    ''' resets it to ADD.
    ''' </summary>
    Private mePgOperation As PgOperation = PgOperation.ADD
#End Region

#Region " Variables "
    Private oToolTip As ToolTip
    ''' <summary>
    ''' -1 means no node, or the header root. msSelGlobal holds IC_Global as text.
    ''' </summary>
    Private miSelNodeId As Integer = -1, msSelGId As String = "", msSelGlobal As String = ""
    ''' <summary>
    ''' True while the code itself sets list check boxes (FillIUS, GetClasfIUS, link switch), so
    ''' lstvwius_itemcheck writes nothing to the database for those changes.
    ''' </summary>
    Private mbGettingClasIUS As Boolean = False
    ''' <summary>
    ''' Re-entry guard for lstvwius_itemcheck: while it is set, a nested ItemCheck clears it and
    ''' returns without touching the database.
    ''' </summary>
    Private mbHandlingLVWClick As Boolean = False
    ''' <summary>
    ''' Set by lstvwIUS_ColumnClick around GetClasfIUS so the refresh does not sort on column 0
    ''' again and undo the column the user just chose.
    ''' </summary>
    Private mbAfterSort As Boolean = False
    ''' <summary>
    ''' Set when AfterLabelEdit opens the next new node on its own; the next empty-label edit then
    ''' skips RemoveNewItems once, so that freshly added node is not swept away at once.
    ''' </summary>
    Private mbAfterAutoNodeAdd As Boolean = False
    ''' <summary>
    ''' Diagram node that was last added, clicked or stretched. Its Url holds the classification NId
    ''' used by IUS checking, renaming through txtCFName and deletion.
    ''' </summary>
    Private moCurrentCFItem As Lassalle.Flow.Item
    ''' <summary>
    ''' True after a link is added or something other than a node is clicked in the diagram; while
    ''' it is true in CF mode, every IUS check is forced back to unchecked.
    ''' </summary>
    Private mbLinkSelected As Boolean = False
    ''' <summary>
    ''' Makes the Activated setup run once per showing; VisibleChanged clears it when the form is
    ''' hidden.
    ''' </summary>
    Private mbFormActivated As Boolean = False

    ''' <summary>
    ''' Default captions. ApplyUserPreferences replaces them from the language file, and
    ''' GetNodeHeaderText uses them as the tree's root text.
    ''' </summary>
    Dim sLngSector As String = "Sector"
    Dim sLngGoal As String = "Goal"
    Dim sLngCF As String = "CF"
    Dim sLngTheme As String = "Theme"
    Dim sLngInst As String = "Institution"
    Dim sLngConvent As String = "Convention"
    Private msIndicatorText As String = "Indicator"
    Private msUnitText As String = "Unit"
    Private msSubText As String = "Subgroup"
    Private msNewItemText As String = "<New Item>"
#End Region

    ''' <summary>
    ''' Tree images, used only when gbPiSP2 is set. Index 0 is the shared default icon added by
    ''' FillTree, and each stored node icon is appended, so the indexes only grow while the form
    ''' lives.
    ''' </summary>
    Private imgList As New ImageList()
    ''' <summary>
    ''' Query builder for the import source, with that source's table prefix. It is set only during
    ''' InsertImportValues and cleared at its end; CreateClassificationChainFromExtDB reads this
    ''' field for its queries.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mirroring is applied only in right-to-left mode; otherwise the controls keep their
        ' designer settings.
        If gbRTL Then
            Me.DI5_ToolBar1.diprop_RTL = gbRTL

            Dim iRTL As Integer
            If gbRTL = True Then iRTL = 1
            pnllnkclassification.Mirrored = gbRTL
            panelTreeList.Mirrored = gbRTL
            lstvwIUS.Mirrored = gbRTL

            trvClassification.Mirrored = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Splitter1.Mirrored = gbRTL
        End If
        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs when the step is shown, not again while it stays shown, setting the view to Sector
    ''' and loading the IUS list.
    ''' </summary>
    Private Sub frmDT_IndClassifications_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If mbFormActivated Then Exit Sub
        mbFormActivated = True

        Me.ApplyUserPreferences()

        ' Sets miSelClsf and builds the Sector tree before any later step queries with the type.
        Me.SelectClassification(CLSF_SECTOR)

        ' SetListView clears the list and creates its four columns, so it must come before FillIUS
        ' adds rows with three sub items.
        Me.SetListView(Me.lstvwIUS)

        'no selections initially obvioulsy no IUS DisplayListview
        Me.FillIUS()

        Me.SetClassificationLink()

        SetControlGradientEffect(Me.pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(Me.pnltopheader, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        ' ADD is the starting mode, so a label edit begun through New is saved as a new
        ' classification.
        mePgOperation = PgOperation.ADD

        ' Enable and show settings only take effect when diMet_LoadToolBarButtons runs; later
        ' changes need another load, as lnkGroup_LinkClicked does.
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportvalueIC, True)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.MsgNext, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.MsgPrevious, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Maximize, True)

            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ImportvalueIndUS, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Maximize, True)
            .diMet_LoadToolBarButtons()
        End With

        SetFrameworkToolBar()

        ' The line-style button is hidden and each colour button moves up one slot. Each location
        ' is read before it is overwritten: fill 176 to 141, border 199 to 176 and fore 223 to
        ' 199. Once moved, the fill button stands in the line-style button's place.
        If gbPiSP2 AndAlso cmdFillColor.Location <> cmdLineStyles.Location Then

            cmdLineStyles.Visible = False
            cmdForeColor.Location = cmdBorderColor.Location
            cmdBorderColor.Location = cmdFillColor.Location
            cmdFillColor.Location = cmdLineStyles.Location
        End If
    End Sub

    Private Sub frmDT_IndClassifications_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Hiding clears the flag, so the next Activated repeats the whole setup, including the
        ' switch back to Sector.
        If Not Visible Then mbFormActivated = False
    End Sub

    ''' <summary>
    ''' Order matters: unsaved new nodes are dropped, the selected node's children are loaded
    ''' (FillTree also stores its NId in miSelNodeId for a later ADD), and then the IUS linked to
    ''' that node are checked.
    ''' </summary>
    Private Sub trvClassification_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvClassification.AfterSelect


        RemoveNewItems()

        'Load the sub tree of the selected item.
        FillTree(e.Node)

        'Load IUS by Classification
        GetClasfIUS(e.Node.Tag)

    End Sub

    'Add or Update according to op
    Private Sub trvClassification_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trvClassification.AfterLabelEdit
        ' e.Label is Nothing when the user cancels the edit or leaves the text unchanged, so an
        ' empty or blank label counts as no edit. An existing node then returns to its old text,
        ' while a new node keeps its placeholder.
        Try

            If e.Label Is Nothing OrElse e.Label.Trim.Length = 0 Then

                'if same node is in edit mode but another node in chooserd then remove old edit node
                If mbAfterAutoNodeAdd = False Then RemoveNewItems()
                mbAfterAutoNodeAdd = False

                If IsNothing(e.Node) Then
                    Exit Sub
                End If

                'Node label edit is aborted; an existing item gets back its original label
                If e.Node.Tag <> NEW_ITEM_NID Then
                    e.CancelEdit = True   'back to original label
                    Exit Sub
                End If

            Else

                'Add or Update according to op
                AddUpdateClassifications(e.Label, e.Node)

                'If 1. in ADD op. 2. TreeNode is being added first time. 3. only one node is present so means it is first node then add IUS 
                'because if sub node is added then there is no need to add IUS because if sub node is added then it throws cannot be leaf node.
                If mePgOperation = PgOperation.ADD And e.Node.Tag <> NEW_ITEM_NID And e.Node.Parent.Nodes.Count = 1 And e.Node.Parent.Tag <> -1 Then
                    'Add IUS to My Classification also
                    Dim rowIUS As DataView = goDT_DB.ExtractDataView(goDA_Queries.Get_IC_IUS_NIDs(e.Node.Parent.Tag, miSelClsf))
                    ' A first child inherits its parent's IUS links, because a node with children
                    ' no longer accepts IUS directly. The test requires ADD mode, a saved node
                    ' (Tag not NEW_ITEM_NID), an only child and a parent other than the root
                    ' header; for example, parent 12 linked to IUS 3 and 7 gives new child 40 the
                    ' links (3,40) and (7,40).
                    For iCount As Integer = 0 To rowIUS.Count - 1
                        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Insert_IUS_IC(rowIUS.Item(iCount).Item("IUSNId"), e.Node.Tag))
                    Next
                    rowIUS.Dispose()
                    rowIUS = Nothing
                End If

                ' When the add was refused, the Tag is still NEW_ITEM_NID: the typed text is kept
                ' and editing reopens on the same node so the user can choose another name.
                If e.Node.Tag = NEW_ITEM_NID And mePgOperation = PgOperation.ADD Then
                    ' Cancelling stops the tree from applying the label itself; the text is then
                    ' set by hand.
                    e.CancelEdit = True
                    e.Node.Text = e.Label.ToString()

                    trvClassification.Refresh()
                    e.Node.BeginEdit()
                Else
                    'Stop the Edit mode of the node.
                    e.CancelEdit = True

                    'Set the text according to edit mode.
                    If mePgOperation <> PgOperation.UPDATE Then e.Node.Text = e.Label.ToString()
                    'End edit mode
                    trvClassification.LabelEdit = False

                    'Refresh the treeview
                    trvClassification.Refresh()

                    'In ADD mode after finishing ADD, add another node for the new entry.
                    If mePgOperation = PgOperation.ADD Then
                        ' Pressing New in code adds another placeholder child under the node that
                        ' is still selected, so the user can type one sibling after another.
                        mbAfterAutoNodeAdd = True
                        DI5_ToolBar1_DI_ToolBar_Button_Clicked(DI5_ToolBar.clsButton.ButtonTypes.New_button)
                    End If

                End If

            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Delete removes the selected classification and F2 starts a rename; the root header (Tag -1)
    ''' turns off label editing and does nothing else.
    ''' </summary>
    Private Sub trvClassification_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvClassification.KeyDown

        'If no items is selected then return from here
        If IsNothing(trvClassification.SelectedNode) Then Exit Sub

        'If invalid item is selected then return from here
        If trvClassification.SelectedNode.Tag = -1 Then
            trvClassification.LabelEdit = False
            Exit Sub
        End If

        'Set Delete Mode
        If e.KeyCode = Keys.Delete Then
            SetDelete()
        End If

        'Set Edit Mode with F2
        If e.KeyCode = Keys.F2 Then
            SetUpdateMode()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches toolbar clicks by button type. MsgNext, MsgPrevious and any unlisted button do
    ''' nothing here.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                SetNewMode()
            Case DI5_ToolBar.clsButton.ButtonTypes.UPDATE_RECORD
                If trvClassification.SelectedNode Is Nothing Then Exit Sub

                'If no items or invalid item is selected then return from here
                If trvClassification.SelectedNode.Tag = -1 Then
                    trvClassification.LabelEdit = False
                    Exit Sub
                End If

                ' In CF mode a rename goes through txtCFName, whose TextChanged writes each
                ' change, so the button only focuses and selects that box.
                If miSelClsf = CLSF_CF Then
                    If moCurrentCFItem Is Nothing Then Exit Sub
                    If AddFlow1.SelectedItems.Count = 0 Then Exit Sub
                    Me.txtCFName.Focus()
                    Me.txtCFName.SelectAll()
                Else
                    If trvClassification.SelectedNode IsNot Nothing AndAlso Not trvClassification.SelectedNode.Tag = -1 Then
                        SetUpdateMode()
                    End If
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                gfrmMain.SaveDTApp(False)
            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button
                If miSelClsf = CLSF_CF Then
                    DeleteSelectedCF()
                Else
                    SetDelete()
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.Information_button
                'Show current record information
                ShowInformation()

            Case DI5_ToolBar.clsButton.ButtonTypes.MsgNext
            Case DI5_ToolBar.clsButton.ButtonTypes.Maximize

                ' Toggles the Maximize state, then docks the tree panel on top at 150 high while
                ' checked, or on the left at 192 wide while unchecked, with the IUS list filling
                ' the rest.
                If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Maximize) Then
                    DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Maximize) = False
                Else
                    DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Maximize) = True
                End If
                DI5_ToolBar1.diMet_LoadToolBarButtons()

                'Maximize and resotre view of the IUS List view
                If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Maximize) = True Then
                    panelLeft.Dock = DockStyle.Top : panelLeft.Height = 150
                    Splitter1.Dock = DockStyle.Top
                    lstvwIUS.Dock = DockStyle.Fill
                Else
                    panelLeft.Dock = DockStyle.Left : panelLeft.Width = 192
                    Splitter1.Dock = DockStyle.Left
                    lstvwIUS.Dock = DockStyle.Fill
                End If
                Splitter1.Enabled = True
                ' The diagram is refreshed after the layout change so its scroll area follows the
                ' new size.
                If miSelClsf = CLSF_CF Then
                    AddFlow1.Refresh()
                    AddFlow1.AutoScroll = True
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.MsgPrevious
            Case DI5_ToolBar.clsButton.ButtonTypes.ImportvalueIC
                Try
                    ' Tells the import dialog which form and classification type it serves before
                    ' it opens.
                    gfrmDTImport.SetCallingForm = Me.Name
                    gfrmDTImport.CallingFormOption = miSelClsf
                    gfrmDTImport.ShowDialog()
                    Me.Refresh()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            Case DI5_ToolBar.clsButton.ButtonTypes.ExportvalueIC

                Dim oExportOption As New frmExportOptions
                oExportOption.ShowDialog()
                Me.Refresh()
                If oExportOption.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim oDataTable As DataTable
                    ' msTreeSelected chooses the type and the text that FillIC writes into the
                    ' first column of every exported row.
                    Select Case msTreeSelected
                        Case "SC" : oDataTable = FillIC(ICType.Sector, "Sector")
                        Case "GL" : oDataTable = FillIC(ICType.Goal, "Goal")
                        Case "CF" : oDataTable = FillIC(ICType.CF, "FrameWork")
                        Case "INST" : oDataTable = FillIC(ICType.Institution, "Institution")
                        Case "TH" : oDataTable = FillIC(ICType.Theme, "Theme")
                        Case "CONV" : oDataTable = FillIC(ICType.Convention, "Convention")
                    End Select

                    ' An empty table means there is nothing to export; the cursor is reset before
                    ' leaving.
                    If oDataTable.Rows.Count = 0 Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If

                    ExportData.ExportDataValues(oDataTable, oExportOption.GetExportOption, "", True, Nothing, "", ExportData.TranslationType.None, "")
                    Me.Cursor = Cursors.Default

                End If
                oExportOption.Dispose()

            Case DI5_ToolBar.clsButton.ButtonTypes.Search_button
                ' Quotes and "[" are stripped from the search text before FillIUS reloads the
                ' list. The reload clears every check, and they come back only when a node is
                ' selected again.
                FillIUS(RemoveQuotes(Me.DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))

            Case Else

        End Select

    End Sub

    'On Save/Exit button select from NavBar proceed
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' UpdateFormRecords has no body, so Finish only saves through SaveDTApp(True).
        UpdateFormRecords()
        gfrmMain.SaveDTApp(True)
    End Sub
    'Form ctrl events

#Region "IUS"

    'Check/UnCheck IUS
    Private Sub lstvwius_itemcheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstvwIUS.ItemCheck
        Dim iClassficationNI As Integer
        Dim sNewParentNIds As String
        Dim i As Integer, iCurNodeTag As Integer
        Dim bAlsoParentChkd As Boolean

        ' Early exits, in order: in CF mode with a link selected, the check is forced off; while
        ' the code is setting checks, nothing is written; and a nested event clears the re-entry
        ' guard and returns.
        If mbLinkSelected And miSelClsf = CLSF_CF Then e.NewValue = CheckState.Unchecked : Exit Sub
        If mbGettingClasIUS Then Exit Sub
        If mbHandlingLVWClick Then mbHandlingLVWClick = False : Exit Sub
        bAlsoParentChkd = False
        mbHandlingLVWClick = True

        ' With no real target (no node, the root header, or no current CF item), the new value is
        ' flipped back so the box does not change.
        If miSelClsf <> CLSF_CF Then
            If trvClassification.SelectedNode Is Nothing Then
                e.NewValue = IIf(e.NewValue = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
                mbHandlingLVWClick = False
                Exit Sub
            Else
                If trvClassification.SelectedNode.Tag = -1 Then
                    e.NewValue = IIf(e.NewValue = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
                    mbHandlingLVWClick = False
                    Exit Sub
                End If
            End If
        Else
            If moCurrentCFItem Is Nothing Then
                e.NewValue = IIf(e.NewValue = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
                mbHandlingLVWClick = False
                Exit Sub
            End If
        End If

        If miSelClsf <> CLSF_CF Then

            ' Only leaf nodes take IUS directly: on a node with children the check is reverted.
            ' The selected node's children are already loaded, because AfterSelect runs FillTree.
            If trvClassification.SelectedNode IsNot Nothing AndAlso trvClassification.SelectedNode.Nodes.Count > 0 And Not miSelClsf = CLSF_CF Then
                e.NewValue = IIf(e.NewValue = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
                mbHandlingLVWClick = False
                Exit Sub
            End If
        End If

        ' The first column text follows the new state so column 0 can be sorted.
        If e.NewValue = CheckState.Checked Then

            lstvwIUS.Items(e.Index).SubItems(0).Text = ITEM_CHECKED
        Else


            lstvwIUS.Items(e.Index).SubItems(0).Text = ITEM_NOT_CHECKED
        End If
        mbHandlingLVWClick = False

        If miSelClsf <> CLSF_CF Then

            iCurNodeTag = CInt(trvClassification.SelectedNode.Tag)
            bAlsoParentChkd = False

            Dim nd As TreeNode = Nothing

            ' Walks from the selected node up to the root header, writing the link at each level;
            ' checking IUS 5 on C, under B under A, writes (5,C), (5,B) and (5,A) and stops at the
            ' root's Tag -1.
            Do
                'Get the parent of the selected node
                If nd Is Nothing Then
                    nd = trvClassification.SelectedNode
                Else
                    nd = nd.Parent
                End If

                iCurNodeTag = nd.Tag

                'Means reached at top so stop searching
                If iCurNodeTag = -1 Then Exit Do

                ' On uncheck, a comma list of the current node's siblings is built and the
                ' database is asked whether this IUS is still linked to any of them. The link at
                ' the current level is removed either way, but if a sibling still holds it the
                ' walk stops, so the ancestors keep theirs.
                If e.NewValue = CheckState.Unchecked Then

                    'Get the parent NID
                    iClassficationNI = CInt(nd.Parent.Tag)
                    sNewParentNIds = ITEM_CHECKED
                    For i = 0 To nd.Parent.Nodes.Count - 1
                        If Not nd.Parent.Nodes(i).Tag = iCurNodeTag Then
                            sNewParentNIds &= "," & nd.Parent.Nodes(i).Tag
                        End If
                    Next
                    If sNewParentNIds.Length > 0 Then
                        sNewParentNIds = Microsoft.VisualBasic.Mid(sNewParentNIds, 2)

                        'Now if there are still IUSs for than parent thenn we can remove the IUSs that has only that level and not below than level
                        If goDT_DB.ExecuteScalar(goDA_Queries.Get_IC_IUS_NIDsCount(lstvwIUS.Items(e.Index).Tag, sNewParentNIds)) > 0 Then
                            bAlsoParentChkd = True
                        Else
                            bAlsoParentChkd = False
                        End If
                    End If
                End If

                'Add the IUS relation
                AddUpdate_IC_IUS(lstvwIUS.Items(e.Index).Tag, iCurNodeTag, e.NewValue)

                ' For example, IUS 5 linked to C and to its sibling D under B: unchecking on C
                ' deletes (5,C), finds (5,D), and stops, so B and A stay linked.
                If bAlsoParentChkd Then Exit Do

            Loop
            bAlsoParentChkd = False

        Else
            If Not moCurrentCFItem Is Nothing Then
                ' CF items have no hierarchy, so only the current diagram node's NId (its Url)
                ' gets the link.
                AddUpdate_IC_IUS(lstvwIUS.Items(e.Index).Tag, CInt(moCurrentCFItem.Url), e.NewValue)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The CheckState argument converts to Boolean: Unchecked gives False, while Checked and
    ''' Indeterminate give True. Checking deletes before inserting, so the pair exists once after
    ''' the call even if it was already there.
    ''' </summary>
    Private Sub AddUpdate_IC_IUS(ByVal iIUSNId As Integer, ByVal iClasfNId As Integer, ByVal bCheked As Boolean)


        If Not bCheked Then
            goDT_DB.ExecuteScalar(goDA_Queries.DB_DELETE_IUS_IC(iIUSNId, iClasfNId))
        ElseIf bCheked Then


            goDT_DB.ExecuteScalar(goDA_Queries.DB_DELETE_IUS_IC(iIUSNId, iClasfNId))
            goDT_DB.ExecuteScalar(goDA_Queries.DB_Insert_IUS_IC(iIUSNId, iClasfNId))
        End If
    End Sub

#End Region

#Region "Link Events"
    ''' <summary>
    ''' One handler serves all six links. It records the type code, disables New for CF (no tree to
    ''' add to), switches the view, and clears list checks for the new type.
    ''' </summary>
    Private Sub lnkGroup_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSector.LinkClicked, lnkGoal.LinkClicked, lnkCF.LinkClicked, lnkTheme.LinkClicked, lnkInstitution.LinkClicked, lnkConvention.LinkClicked

        Me.DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
        Me.DI5_ToolBar1.diMet_LoadToolBarButtons()
        Dim oICTypeVDPair As Object
        Select Case CType(sender, LinkLabel).Name.ToLower
            Case "lnksector"
                msTreeSelected = "SC"
                oICTypeVDPair = New ValueDescriptionPair("Sector", CLSF_SECTOR)
                'SECTOR
            Case "lnkgoal"
                msTreeSelected = "GL"
                oICTypeVDPair = New ValueDescriptionPair("Goal", CLSF_GOAL)
                'Goal
            Case "lnkcf"
                msTreeSelected = "CF"
                oICTypeVDPair = New ValueDescriptionPair("CF", CLSF_CF)
                Me.DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
                Me.DI5_ToolBar1.diMet_LoadToolBarButtons()
                'Framework
            Case "lnktheme"
                msTreeSelected = "TH"
                oICTypeVDPair = New ValueDescriptionPair("Theme", CLSF_THEME)
                'Theme
            Case "lnkinstitution"
                msTreeSelected = "INST"
                oICTypeVDPair = New ValueDescriptionPair("Institution", CLSF_INST)
            Case "lnkconvention"
                msTreeSelected = "CONV"
                oICTypeVDPair = New ValueDescriptionPair("Convention", CLSF_CONVENT)
        End Select
        Me.SelectClassification(DirectCast(oICTypeVDPair, ValueDescriptionPair).ItemData)

        'To avoid actions when clicked on one classification display items and clicked on other classification
        miSelNodeId = -1

        'Uncheck all IUS when new classification is selected
        mbGettingClasIUS = True
        ' The checks are cleared under mbGettingClasIUS so lstvwius_itemcheck does not delete the
        ' previous classification's links.
        For i As Integer = 0 To lstvwIUS.Items.Count - 1
            lstvwIUS.Items(i).Checked = False
            lstvwIUS.Items(i).SubItems(0).Text = ITEM_NOT_CHECKED
        Next
        mbGettingClasIUS = False
    End Sub
#End Region

#Region "Form/Toolbar Buttons Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Next and Previous find the neighbouring form name in garrDTForms relative to this form's
        ' name.
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The tab is closed only after the user confirms with Yes.
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "PREV"))

    End Sub
    
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub
#End Region

#Region "Classification of CF"
    ' Add new link
    Private Sub AddFlow1_AfterAddLink(ByVal sender As Object, ByVal e As Lassalle.Flow.AfterAddLinkEventArgs) Handles AddFlow1.AfterAddLink
        ' A new link blocks IUS checking in CF until a node is clicked or added again.
        mbLinkSelected = True

    End Sub

    Private Sub AddFlow1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AddFlow1.KeyUp
        Try
            ' The Delete key in the diagram goes through the same confirmed delete as the toolbar
            ' button; errors are dropped.
            If e.KeyCode = Keys.Delete Then
                DeleteSelectedCF()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, the row named by the current item's Url is deleted, the selected items
    ''' are removed from the diagram, and SaveNodes stores the diagram so the stored XML no longer
    ''' holds them. It needs a current item and a selection.
    ''' </summary>
    Private Sub DeleteSelectedCF()
        Try
            If moCurrentCFItem Is Nothing Then Exit Sub
            If AddFlow1.SelectedItems.Count = 0 Then Exit Sub

            If ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_IC(CInt(moCurrentCFItem.Url)))
                AddFlow1.DeleteSel()
                SaveNodes()
                txtCFName.Text = ""

            End If

        Catch ex As Exception

        End Try
    End Sub
    ' Add new Node in to CF 
    Private Sub AddFlow1_AfterAddNode(ByVal sender As Object, ByVal e As Lassalle.Flow.AfterAddNodeEventArgs) Handles AddFlow1.AfterAddNode
        Try

            ' A new node gets the text "CF - " plus its index (index 3 gives "CF - 3").
            ' CreateNewUpdateCF inserts its row, the returned NId goes into Url to tie node and
            ' row together across saves, and the diagram is saved at once.
            If TypeOf e.Node Is Lassalle.Flow.Node Then
                moCurrentCFItem = CType(e.Node, Lassalle.Flow.Node)
                moCurrentCFItem.Text = "CF - " & e.Node.Index

                Dim iCFNId As Integer = CreateNewUpdateCF(moCurrentCFItem.Text, PgOperation.ADD)

                moCurrentCFItem.Url = iCFNId
                e.Node.Url = iCFNId

                txtCFName.Text = moCurrentCFItem.Text
                SaveNodes()

                mbLinkSelected = False

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0, the Integer default, when there is no current item, when the text is empty, or
    ''' after a swallowed error. An insert passes NEW_ITEM_NID and parent -1 and returns the new
    ''' NId; an update keeps the row's existing GId, or a fresh GUID if the row is not found.
    ''' </summary>
    Private Function CreateNewUpdateCF(ByVal sCFText As String, Optional ByVal ePgOperation As PgOperation = PgOperation.ADD) As Integer

        Try

            If moCurrentCFItem Is Nothing Then
                ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Function
            End If

            If sCFText.Length = 0 Then
                Exit Function
            End If

            If ePgOperation = PgOperation.ADD Then

                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Insert, RemoveQuotes(sCFText), ITEM_NOT_CHECKED, GetGUID, NEW_ITEM_NID, -1, False, DI5_DAQuery.Queries.ClassificationType.CF))
                ' @@IDENTITY is read straight after the insert on the same database object;
                ' another insert in between would change the value returned.
                Return goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
            ElseIf ePgOperation = PgOperation.UPDATE Then
                Dim sCFGId As String = GetGUID
                Dim oRsCF As OleDb.OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_Info_NId(CInt(moCurrentCFItem.Url)), CommandBehavior.Default)
                If oRsCF.Read() Then sCFGId = oRsCF.Item("IC_GId").ToString
                oRsCF.Close()
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Update, RemoveQuotes(sCFText), ITEM_NOT_CHECKED, sCFGId, CInt(moCurrentCFItem.Url), -1, False, DI5_DAQuery.Queries.ClassificationType.CF))
                Return CInt(moCurrentCFItem.Url)
            End If

        Catch ex As Exception
        End Try

    End Function
    ' display lable
    Private Sub AddFlow1_AfterEdit(ByVal sender As Object, ByVal e As Lassalle.Flow.AfterEditEventArgs) Handles AddFlow1.AfterEdit
        Try
            ' Label edits in the diagram are saved by storing the whole diagram again.
            SaveNodes()
        Catch ex As Exception
        End Try
    End Sub
    ' resize 
    Private Sub AddFlow1_AfterStretch(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddFlow1.AfterStretch
        Try
            ' A stretched node becomes the current item before the diagram is saved.
            If AddFlow1.SelectedItem Is Nothing Then Exit Sub
            moCurrentCFItem = AddFlow1.SelectedItem
            SaveNodes()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resize, focus loss and validation all save the diagram, so changes that no other handler
    ''' covers still reach the database.
    ''' </summary>
    Private Sub AddFlow1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddFlow1.AfterResize, AddFlow1.LostFocus, AddFlow1.Validated
        Try

            SaveNodes()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddFlow1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AddFlow1.MouseDown
        Try
            ' A click on a node makes it current, shows its name and loads its IUS checks; a click
            ' anywhere else marks a link as selected, which blocks IUS checking.
            If TypeOf AddFlow1.PointedItem Is Lassalle.Flow.Node Then

                mbLinkSelected = False
                moCurrentCFItem = AddFlow1.PointedItem

                If moCurrentCFItem Is Nothing Then Exit Sub

                txtCFName.Text = moCurrentCFItem.Text

                ' In CF mode GetClasfIUS reads moCurrentCFItem.Url itself, whatever NId it is
                ' given.
                GetClasfIUS(moCurrentCFItem.Url)
            Else

                mbLinkSelected = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The shape is set on DefNodeProp, so only nodes added afterwards take it; existing nodes keep
    ''' theirs. RemoveBordersAll clears every shape button first so that only the clicked one stays
    ''' toggled.
    ''' </summary>
    Private Sub Shapes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shpRect.Click, shpRoundRect.Click, shpCircle.Click, shpcard.Click, shpTriangle.Click, shpDiamond.Click
        Try

            ' Save the current default node appearance
            Dim np As New Lassalle.Flow.Node()

            ' Set the default node appearance
            Me.RemoveBordersAll()

            ' Both sides are lower-cased, so mixed-case literals such as "shpTriangle" still match
            ' the button names.
            Select Case CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
                Case "shpcircle".ToLower
                    AddFlow1.DefNodeProp.Shape.Style = Lassalle.Flow.ShapeStyle.Ellipse : Exit Select
                Case "shprect".ToLower
                    AddFlow1.DefNodeProp.Shape.Style = Lassalle.Flow.ShapeStyle.Rectangle : Exit Select
                Case "shproundrect".ToLower
                    AddFlow1.DefNodeProp.Shape.Style = Lassalle.Flow.ShapeStyle.RoundRectangle : Exit Select
                Case "shpcard".ToLower
                    AddFlow1.DefNodeProp.Shape.Style = Lassalle.Flow.ShapeStyle.Card : Exit Select
                Case "shpTriangle".ToLower
                    AddFlow1.DefNodeProp.Shape.Style = Lassalle.Flow.ShapeStyle.Triangle : Exit Select
                Case "shpDiamond".ToLower
                    AddFlow1.DefNodeProp.Shape.Style = Lassalle.Flow.ShapeStyle.Diamond : Exit Select
            End Select
            ToggleButton(CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton), True)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub cmdLineStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLineStyles.Click
        Try

            ' The link property dialog edits AddFlow1 directly; its changes are stored by later
            ' SaveNodes events such as LostFocus.
            Dim oDlgFlow1 As New Lassalle.DlgFlow.DlgFlow
            oDlgFlow1.LinkPropertyPage(AddFlow1, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves three buttons, told apart by the sender's Name: fill colour (nodes only,
    ''' hence the cast), border colour or text colour of the selected item. The diagram is stored
    ''' afterwards.
    ''' </summary>
    Private Sub cmdFillColor_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFillColor.Click, cmdBorderColor.Click, cmdForeColor.Click
        Try

            If AddFlow1.SelectedItem Is Nothing Then Exit Sub

            Dim oColorDiagStyle As New System.Windows.Forms.ColorDialog()
            oColorDiagStyle.ShowDialog()

            Select Case CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name
                Case "cmdFillColor" : CType(AddFlow1.SelectedItem, Lassalle.Flow.Node).FillColor = oColorDiagStyle.Color
                Case "cmdBorderColor" : AddFlow1.SelectedItem.DrawColor = oColorDiagStyle.Color
                Case "cmdForeColor" : AddFlow1.SelectedItem.TextColor = oColorDiagStyle.Color
            End Select
            oColorDiagStyle.Dispose()

            SaveNodes()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each keystroke renames the selected node, updates its row and stores the diagram. The
    ''' equality test skips this when MouseDown copies a node's text into the box, because the texts
    ''' are then already equal.
    ''' </summary>
    Private Sub txtCFName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCFName.TextChanged
        Try
            If AddFlow1.SelectedItem Is Nothing Then Exit Sub

            If TypeOf AddFlow1.SelectedItem Is Lassalle.Flow.Node Then
                If Not AddFlow1.SelectedItem.Text = txtCFName.Text Then

                    AddFlow1.SelectedItem.Text = RemoveQuotes(txtCFName.Text)
                    CreateNewUpdateCF(txtCFName.Text, PgOperation.UPDATE)
                    SaveNodes()

                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region


#Region " Import values classification systems from other data source databases Functions "
    '{ ********** IMPORT VALUES *************
    Public Sub ApplyImportValues() 'Control for Import Process
        ' A count of -1 means everything of the current type is imported, and InsertImportValues
        ' then queries by type instead of by NIds. Afterwards the tree is cleared and rebuilt from
        ' the root.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            'Create Wait Window
            Me.Cursor = Cursors.WaitCursor

            'Now create the list for clicked IUS 
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            trvClassification.Nodes.Clear()

            FillTree()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Opens the source database and reads its rows, either all of the current type or the selected
    ''' NIds, then builds each one in the target through CreateClassificationChainFromExtDB while
    ''' the status bar progress advances. A null Info becomes a single space.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim ilen As Integer
        Dim oDT_SrcDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "<SOURCE_DB_PASSWORD>", "", "")

        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode
        Dim rowDAM As DataTable

        Try
            If iSelectionCount = -1 Then
                rowDAM = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IC_Info_Type(miSelClsf, "", "")).Tables(0)
            Else
                rowDAM = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IC_Info_NId(sSelectionNIDs)).Tables(0)
            End If

            With rowDAM.Rows
                SetProgressbar(0, .Count)
                For ilen = 0 To .Count - 1

                    CreateClassificationChainFromExtDB(.Item(ilen)("IC_NID"), .Item(ilen)("IC_Parent_NId"), .Item(ilen)("IC_GId").ToString, _
                                                        .Item(ilen)("IC_Name").ToString, .Item(ilen)("IC_Type").ToString, _
                                                        IIf(IsDBNull(.Item(ilen)("IC_Info")), " ", .Item(ilen)("IC_Info").ToString), _
                                                        CBool(.Item(ilen)("IC_Global")), moDA_SrcQueries, oDT_SrcDB)
                    'increment value
                    goStatusBar.progressBar.Value = ilen
                    GarbageCollector()
                Next
                goStatusBar.progressBar.Visible = False
            End With
            rowDAM.Dispose()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' These steps come after the Try block, so the source database is disposed and the query
        ' builder cleared even after an error.
        oDT_SrcDB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub ' InsertImportValues
    ''' <summary>
    ''' Recursive copy of one source item. A root-level item (parent -1) is created directly;
    ''' otherwise the parent's source row is read and this function runs for it first, so the whole
    ''' ancestor chain exists before the item. For C under B under A: the call for C recurses for B,
    ''' then for A; A is created, say as 101, B under 101 as 102, and C under 102. Ancestors are
    ''' recursed with NEW_ITEM_NID as their source NId. Returns the target NId.
    ''' </summary>
    Public Function CreateClassificationChainFromExtDB(ByVal iSrcICNId As Integer, ByVal iSrcParentNId As Integer, ByVal sSrcICGid As String, ByVal sSrcICName As String, ByVal sSrcICType As String, _
                ByVal sSrcICInfo As String, ByVal bGlobal As Boolean, ByVal oDA_SrcQueries As DI5_DAQuery.Queries, ByVal oDT_SrcDB As DI5_DB.DataBase) As Integer

        Dim iICNId As Integer, iNewParent As Integer, iNewNid As Integer, iCurICNId As Integer, rowIUS As DataTable, r As Integer
        Dim sICName As String, sSubgroupName As String, sUnitName As String
        Dim oDataView As DataView = Nothing

        GarbageCollector()
        If iSrcParentNId = -1 Then

            ' ANY reuses a same-name item at the same level, so importing the same chain again
            ' updates those items instead of duplicating them.
            iNewNid = CreateClassification(PgOperation.ANY, NEW_ITEM_NID, iSrcParentNId, sSrcICGid, sSrcICName, miSelClsf, sSrcICInfo, bGlobal, iSrcICNId, oDT_SrcDB, oDA_SrcQueries)
        Else

            Dim oDataTable As DataTable
            'Select the item
            oDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IC_Info_NId(iSrcParentNId)).Tables(0)

            With oDataTable.Rows
                iNewParent = CreateClassificationChainFromExtDB(NEW_ITEM_NID, .Item(0).Item("IC_Parent_NId"), .Item(0).Item("IC_GId").ToString, .Item(0).Item("IC_Name").ToString, .Item(0).Item("IC_Type").ToString, _
                                                               IIf(IsDBNull(.Item(0).Item("IC_Info")), " ", .Item(0).Item("IC_Info").ToString), CBool(.Item(0).Item("IC_Global")), moDA_SrcQueries, oDT_SrcDB)
            End With


            iNewNid = CreateClassification(PgOperation.ANY, NEW_ITEM_NID, iNewParent, sSrcICGid, sSrcICName, miSelClsf, sSrcICInfo, bGlobal, iSrcICNId, oDT_SrcDB, oDA_SrcQueries)

        End If

        ' The source item's IUS come with their names; each is matched in the target by indicator,
        ' unit and subgroup name, and the first match is used.
        rowIUS = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_IC_IUS(iSrcICNId, DI5_DAQuery.Queries.LightHeavy.Headings)).Tables(0)
        With rowIUS.Rows
            For r = 0 To .Count - 1
                Try
                    sICName = RemoveQuotes(.Item(r).Item("Indicator_Name"))
                    sUnitName = RemoveQuotes(.Item(r).Item("Unit_Name"))
                    sSubgroupName = RemoveQuotes(.Item(r).Item("Subgroup_val"))

                    Dim oRs As OleDb.OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_OnlyIUS_Names(sICName, sUnitName, sSubgroupName, DI5_DAQuery.Queries.IDType.Name), CommandBehavior.Default)
                    If oRs.HasRows Then
                        oRs.Read()

                        iICNId = CInt(oRs("IUSNId"))
                        oRs.Close()
                    Else
                        oRs.Close()
                        ' An IUS with no match in the target is skipped by jumping to L1.
                        GoTo L1
                    End If

                    Try
                        iCurICNId = iNewNid
                        ' Links the IUS to the new item and then to each ancestor, reading every
                        ' parent from the target database, until parent -1 or a missing row; this
                        ' is the same upward spread that checking does in the list.
                        Do
                            'Add IUS to My Classification 
                            AddUpdate_IC_IUS(iICNId, iCurICNId, True)

                            'Now get the parent Classification NId
                            Try
                                oDataView = goDT_DB.ExtractDataView(goDA_Queries.Get_IC_Info_NId(iCurICNId))

                                If oDataView.Count > 0 Then
                                    iCurICNId = CInt(oDataView.Item(0).Item("IC_Parent_NId").ToString)
                                Else
                                    iCurICNId = -1
                                End If

                            Catch ex As Exception
                                ShowErrorMessage(ex)
                                Exit Do
                            Finally
                                If Not IsNothing(oDataView) Then oDataView.Dispose() : oDataView = Nothing
                            End Try
                            If iCurICNId = -1 Then Exit Do

                        Loop
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                L1:
                    GarbageCollector()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            Next
        End With
        rowIUS.Dispose()

        GarbageCollector()

        Return iNewNid
    End Function
    '}
#End Region

#Region " Functions "

    ''' <summary>
    ''' First looks for an item with the same name under the same parent and type. ANY updates that
    ''' item or inserts a new one; ADD and UPDATE refuse a duplicate with a message and return
    ''' NEW_ITEM_NID. Otherwise it returns the new or updated NId. If the duplicate check fails, the
    ''' error is shown and the item is treated as new.
    ''' </summary>
    Private Function CreateClassification(ByVal eOperation As PgOperation, ByVal iICNId As Integer, _
                                            ByVal iParentNId As Integer, ByVal sICGid As String, ByVal sICName As String, ByVal sICType As String, _
                                                ByVal sICInfo As String, ByVal bGlobal As Boolean, Optional ByVal NidInSourceDB As Integer = 0, _
                                                        Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bAlreadyExist As Boolean, iNewNid As Integer
        sICName = RemoveQuotes(sICName)
        sICInfo = RemoveQuotes(sICInfo)
        ' An empty Info is stored as ITEM_NOT_CHECKED instead.
        If sICInfo.Length = 0 Then sICInfo = ITEM_NOT_CHECKED

        Try
            'Check item is exist in same level or not
            Dim oRs As OleDb.OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_Duplicate_Name(sICName, iICNId, iParentNId, miSelClsf), CommandBehavior.Default)
            bAlreadyExist = False
            If oRs.Read() Then
                ' For ANY, the found item's NId replaces the one given, so the update below
                ' targets the existing row.
                iICNId = oRs.Item("IC_NID")
                bAlreadyExist = True
            End If
            oRs.Close()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        If eOperation = PgOperation.ANY Then
            If bAlreadyExist Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Update, sICName, sICInfo, sICGid, iICNId, iParentNId, bGlobal, miSelClsf))
                iNewNid = iICNId
            Else
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Insert, sICName, sICInfo, sICGid, iICNId, iParentNId, bGlobal, miSelClsf))
                ' Both variables receive the insert's identity; reading @@IDENTITY twice gives the
                ' same value as long as no insert runs between the reads.
                iICNId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                iNewNid = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
            End If

        ElseIf eOperation = PgOperation.ADD Then
            If bAlreadyExist Then
                ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return NEW_ITEM_NID
            End If
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Insert, sICName, sICInfo, sICGid, iICNId, iParentNId, bGlobal, miSelClsf))
            iICNId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
            iNewNid = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
        ElseIf eOperation = PgOperation.UPDATE Then
            If bAlreadyExist Then
                ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return NEW_ITEM_NID
            End If
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_IC(DI5_DAQuery.Queries.QueryType.Update, sICName, sICInfo, sICGid, iICNId, iParentNId, bGlobal, miSelClsf))
            iNewNid = iICNId
        End If

        ' With gbPiSP2 set, a positive target NId and a source database, ImportElement receives
        ' the source NId and the new target NId together with both query builders and databases.
        If gbPiSP2 AndAlso iICNId > 0 AndAlso Not IsNothing(SourceDB) Then ImportElement(NidInSourceDB, iICNId, ElementTypes.Classification, SourceQuery, SourceDB, goDA_Queries, goDT_DB)

        Return iNewNid

    End Function

    ''' <summary>
    ''' Loads translated captions; a menu text is replaced only when its language string is not
    ''' empty. The links are then laid out from x = 5, each starting at the previous one's Left plus
    ''' Width, so a Sector link 60 wide puts Goal at 65 and longer translations push later links
    ''' right.
    ''' </summary>
    Public Sub ApplyUserPreferences() 'Add any initialization after the InitializeComponent() call

        'Apply font to all controls on the Form
        ApplyFont(Me)

        Dim oRoot As Xml.XmlDocument = GetLanguageFile("")
        Me.Text = "Manage Indicator Classifications"

        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oRoot, "DT_STEP_10")

        SetToolBarText(oRoot, Me.DI5_ToolBar1)
        Me.uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        SetNavigationBarText(oRoot, Me.uc_DI5_NavigationBar1)
        If GetLngStringValue(oRoot, "EDIT_ICON").Length <> 0 Then mnuCtx.Items(0).Text = GetLngStringValue(oRoot, "EDIT_ICON")
        If GetLngStringValue(oRoot, "ADD_ICON").Length <> 0 Then mnuAddCtx.Items(0).Text = GetLngStringValue(oRoot, "ADD_ICON")
        If GetLngStringValue(oRoot, "DELETE_ICON").Length <> 0 Then mnuCtx.Items(1).Text = GetLngStringValue(oRoot, "DELETE_ICON")
        msIndicatorText = GetLngStringValue(oRoot, "INDICATOR")
        msUnitText = GetLngStringValue(oRoot, "UNIT")
        msSubText = GetLngStringValue(oRoot, "SUBGROUP")

        sLngSector = GetLngStringValue(oRoot, "SECTOR")
        sLngGoal = GetLngStringValue(oRoot, "GOAL")
        sLngCF = GetLngStringValue(oRoot, "CF")
        sLngTheme = GetLngStringValue(oRoot, "THEME")
        sLngInst = GetLngStringValue(oRoot, "INSTITUTION")
        sLngConvent = GetLngStringValue(oRoot, "CONVENTION")
        msNewItemText = GetLngStringValue(oRoot, "NEW_ITEM_TEXT")
        lnkSector.Text = sLngSector & "  | "
        lnkGoal.Text = sLngGoal & "  | "
        lnkCF.Text = sLngCF & "  | "
        lnkTheme.Text = sLngTheme & "  | "
        lnkInstitution.Text = sLngInst & "  | "
        lnkConvention.Text = sLngConvent

        lnkSector.Left = 5
        lnkGoal.Left = lnkSector.Width + lnkSector.Left
        lnkCF.Left = lnkGoal.Left + lnkGoal.Width
        lnkTheme.Left = lnkCF.Left + lnkCF.Width
        lnkInstitution.Left = lnkTheme.Left + lnkTheme.Width
        lnkConvention.Left = lnkInstitution.Left + lnkInstitution.Width
        oRoot = Nothing
        gfrmMain.setSpellContextMnu(trvClassification)

    End Sub

    ''' <summary>
    ''' Styles the diagram's colour, shape and line-style buttons as toolbar buttons.
    ''' </summary>
    Private Sub SetFrameworkToolBar()

        SetThisToolBarButton(cmdBorderColor)
        SetThisToolBarButton(cmdFillColor)
        SetThisToolBarButton(cmdForeColor)
        SetThisToolBarButton(shpRect)
        SetThisToolBarButton(shpRoundRect)
        SetThisToolBarButton(shpCircle)
        SetThisToolBarButton(shpcard)
        SetThisToolBarButton(shpTriangle)
        SetThisToolBarButton(shpDiamond)

        SetThisToolBarButton(cmdLineStyles)
    End Sub
    ''' <summary>
    ''' Untoggles all six shape buttons so that Shapes_Click can toggle just the chosen one.
    ''' </summary>
    Private Sub RemoveBordersAll()
        ToggleButton(shpRect, False)
        ToggleButton(shpRoundRect, False)
        ToggleButton(shpCircle, False)
        ToggleButton(shpcard, False)
        ToggleButton(shpTriangle, False)
        ToggleButton(shpDiamond, False)
    End Sub
    ''' <summary>
    ''' In ADD mode the parent is miSelNodeId (the node whose children were last loaded), and the
    ''' new NId, or NEW_ITEM_NID if refused, goes into the edited node's Tag for AfterLabelEdit to
    ''' test. Otherwise the selected node is renamed under its parent node's NId using the GId and
    ''' Global values that SetUpdateMode loaded. Either way the application is marked unsaved.
    ''' </summary>
    Private Sub AddUpdateClassifications(ByVal sLabel As String, ByRef CurEditNode As TreeNode)
        Dim sICName As String = sLabel
        Dim iParentNid As Integer, iCurNid As Integer
        Dim bLoclaLogicalError As Boolean
        Dim sICInfo As String = ITEM_NOT_CHECKED


        If mePgOperation = PgOperation.ADD Then

            iParentNid = miSelNodeId
            iCurNid = NEW_ITEM_NID
        Else

            ' An update needs a selected classification; with miSelNodeId at -1 a message is shown
            ' and nothing is written.
            If miSelNodeId = -1 Then

                ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)

                Exit Sub
            End If
            iParentNid = trvClassification.SelectedNode.Parent.Tag
            iCurNid = miSelNodeId

        End If


        If mePgOperation = PgOperation.ADD Or iCurNid = NEW_ITEM_NID Then
            'Add New Classification
            CurEditNode.Tag = CreateClassification(PgOperation.ADD, NEW_ITEM_NID, iParentNid, GetGUID, sICName, miSelClsf, sICInfo, bLoclaLogicalError)

        Else
            'Update/Copy the Classification
            Dim iNewNid As Integer = CreateClassification(PgOperation.UPDATE, iCurNid, iParentNid, msSelGId, sICName, miSelClsf, sICInfo, msSelGlobal)
            ' The node text changes only when the rename was not refused as a duplicate.
            If iNewNid <> NEW_ITEM_NID Then trvClassification.SelectedNode.Text = sICName
        End If
        gbDT_AppSaved = False
    End Sub

    ''' <summary>
    ''' Starting from the first root node, it descends recursively and removes every node tagged
    ''' NEW_ITEM_NID at any depth; errors on a single removal are ignored.
    ''' </summary>
    Private Sub RemoveNewItems(Optional ByVal oNode As TreeNode = Nothing)

        'When new node are expanded first time then oChildNode gives error 
        Dim oChildNode As TreeNode
        Try
            'If TreeView has no node then nothing to do
            If trvClassification.Nodes.Count = 0 Then Exit Sub

            'Cheks all top node
            If oNode Is Nothing Then oNode = Me.trvClassification.Nodes.Item(0)
            'recursive process to remove un-worted nodes
            For Each oChildNode In oNode.Nodes
                'Remove if the Label is <New>
                If oChildNode.Tag = NEW_ITEM_NID Then
                    'Remove only single <Temporarr> added nodes, this maybe wrong if user edits treeview manually
                    Try : oChildNode.Remove() : Catch ex As Exception : End Try
                End If
                'recursive process to remove un-worted nodes
                RemoveNewItems(oChildNode)
            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


    End Sub

    ''' <summary>
    ''' All six links are drawn black and never underlined in every state, so they look like plain
    ''' labels.
    ''' </summary>
    Private Sub SetClassificationLink()

        Me.lnkSector.ForeColor = Color.Black
        Me.lnkGoal.ForeColor = Color.Black
        Me.lnkCF.ForeColor = Color.Black
        Me.lnkTheme.ForeColor = Color.Black
        Me.lnkInstitution.ForeColor = Color.Black
        Me.lnkConvention.ForeColor = Color.Black

        Me.lnkSector.ActiveLinkColor = Color.Black
        Me.lnkGoal.ActiveLinkColor = Color.Black
        Me.lnkCF.ActiveLinkColor = Color.Black
        Me.lnkTheme.ActiveLinkColor = Color.Black
        Me.lnkInstitution.ActiveLinkColor = Color.Black
        Me.lnkConvention.ActiveLinkColor = Color.Black

        Me.lnkSector.LinkColor = Color.Black
        Me.lnkGoal.LinkColor = Color.Black
        Me.lnkCF.LinkColor = Color.Black
        Me.lnkTheme.LinkColor = Color.Black
        Me.lnkInstitution.LinkColor = Color.Black
        Me.lnkConvention.LinkColor = Color.Black

        Me.lnkSector.LinkBehavior = LinkBehavior.NeverUnderline
        Me.lnkGoal.LinkBehavior = LinkBehavior.NeverUnderline
        Me.lnkCF.LinkBehavior = LinkBehavior.NeverUnderline
        Me.lnkTheme.LinkBehavior = LinkBehavior.NeverUnderline
        Me.lnkInstitution.LinkBehavior = LinkBehavior.NeverUnderline
        Me.lnkConvention.LinkBehavior = LinkBehavior.NeverUnderline

    End Sub
    ''' <summary>
    ''' For CF, the tree is hidden and the diagram panel shown. The stored diagram XML (the first
    ''' column read from Get_IC_CF) is written to CF.xml in the temp folder and loaded into
    ''' AddFlow1, and then each node whose Url equals a CF row's NId takes that row's current name.
    ''' Any other type shows the tree and rebuilds it from the root.
    ''' </summary>
    Private Sub SelectClassification(ByVal iClassificationType As Integer)

        miSelClsf = iClassificationType
        If miSelClsf = 2 Then
            Me.trvClassification.Visible = False
            Me.trvClassification.Dock = DockStyle.None

            Me.DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)

            Me.DI5_ToolBar1.diMet_LoadToolBarButtons()

            panelCF.Visible = True
            panelCF.Dock = DockStyle.Fill
            Dim sXmlFile As String = gsFldrTemp & "/CF.xml"

            ' Any earlier CF.xml is removed before the stored diagram is written out.
            If File.Exists(sXmlFile) Then File.Delete(sXmlFile)

            Dim orsCF As OleDb.OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_CF(), CommandBehavior.Default)
            orsCF.Read()
            Dim sCF As String = IIf(IsDBNull(orsCF(0)), "", orsCF(0))
            orsCF.Close()

            ' Undo is switched off while the old nodes are cleared so the clearing cannot be
            ' undone, then switched back on.
            AddFlow1.CanUndoRedo = False
            AddFlow1.Nodes.Clear()
            AddFlow1.CanUndoRedo = True
            AddFlow1.SetChangedFlag(False)
            AddFlow1.CanLabelEdit = False
            AddFlow1.Grid.Draw = True
            AddFlow1.AutoScroll = True
            If sCF.Length > 0 Then
                Dim fs As New FileStream(sXmlFile, FileMode.Create)
                Dim wr As New StreamWriter(fs)
                wr.Write(sCF)
                wr.Close()
                fs.Close()
                fs = New FileStream(sXmlFile, FileMode.Open)

                Dim oXMLText As New Xml.XmlTextReader(fs)
                Lassalle.XMLFlow.Serial.XMLToFlow(oXMLText, AddFlow1)
                wr.Close()
                fs.Close()

                Dim rowCF As DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_IC_Info_Type(DI5_DAQuery.Queries.ClassificationType.CF, "", "")).Tables(0)
                Dim iCount As Integer, iNid As Integer, sICNme As String
                For iCount = 0 To rowCF.Rows.Count - 1
                    iNid = rowCF.Rows(iCount).Item("IC_NID")
                    sICNme = rowCF.Rows(iCount).Item("IC_Name")
                    ' For each CF row, the first diagram node whose Url equals its NId takes the
                    ' name from the database.
                    For Each oNode As Lassalle.Flow.Node In AddFlow1.Nodes
                        If oNode.Url = iNid Then
                            oNode.Text = sICNme : Exit For
                        End If
                    Next
                Next

            End If
        Else
            panelCF.Dock = DockStyle.None
            panelCF.Visible = False
            Me.DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)

            Me.DI5_ToolBar1.diMet_LoadToolBarButtons()
            trvClassification.Visible = True

            Me.trvClassification.Dock = DockStyle.Fill
            trvClassification.Nodes.Clear()
            'Fillthe top node
            FillTree()

        End If

    End Sub
    ' Fill Tree
    Public Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing)
        ' Without a parent, a root header node with Tag -1 is added and the top-level items are
        ' loaded under it. With a parent, its NId goes into miSelNodeId; if children are already
        ' loaded it only expands, so each node with children is queried once, while a leaf is
        ' queried again each time it is selected.
        If IsNothing(p_ParentNode) Then
            p_ParentNode = AddNode(GetNodeHeaderText(miSelClsf), -1, False, Nothing)
        Else
            miSelNodeId = p_ParentNode.Tag
            ''Check if tree has already filled or not
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        ' The default icon is added once, as index 0, the first time it is needed.
        If gbPiSP2 AndAlso imgList.Images.Count <= 0 Then
            imgList.Images.Add(gfrmMain.imgList16X16.Images(14))
            trvClassification.ImageList = imgList
        End If

        Dim odataView As DataView, oDataRowView As DataRowView
        ' Loads one level: the items of the current type whose parent is this node's Tag.
        odataView = goDT_DB.ExtractDataView(goDA_Queries.Indicator_GetTreeNodes(miSelClsf, p_ParentNode.Tag))

        For Each oDataRowView In odataView
            AddNode(oDataRowView.Item("IC_Name").ToString, _
                               oDataRowView.Item("IC_NID").ToString, _
           CBool(oDataRowView.Item("IC_GLOBAL")), p_ParentNode)
        Next oDataRowView

        p_ParentNode.Expand()
    End Sub

    ''' <summary>
    ''' The Tag holds the NId. With gbPiSP2 and a real NId the node gets the add-icon menu; if an
    ''' icon is stored, it is appended to imgList and used, and the node switches to mnuCtx (edit or
    ''' delete icon). The root header gets no menu.
    ''' </summary>
    Private Function AddNode(ByVal sICName As String, ByVal iICNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As TreeNode) As TreeNode
        Dim oNode As New TreeNode
        oNode.Text = sICName
        oNode.Tag = iICNId
        oNode.ImageIndex = 0 'assuning whole tree is just a single bigger icon
        oNode.SelectedImageIndex = 0 'assuning whole tree is just a single bigger icon
        If gbPiSP2 AndAlso iICNId <> -1 Then
            oNode.ContextMenuStrip = mnuAddCtx

            Dim newImg As Image = LoadImage(iICNId)
            If Not newImg Is Nothing Then
                imgList.Images.Add(newImg)
                oNode.ImageIndex = imgList.Images.Count - 1
                oNode.SelectedImageIndex = imgList.Images.Count - 1
                oNode.ContextMenuStrip = mnuCtx
            End If
        End If

        ' The colour only marks global nodes. SetUpdateMode reads IC_Global to refuse renaming
        ' them.
        If bGlobal AndAlso gbGlobalColorShow Then oNode.ForeColor = goGlobalColor
        If IsNothing(p_ParentNode) Then
            trvClassification.Nodes.Add(oNode)
        Else
            p_ParentNode.Nodes.Add(oNode)
        End If
        Return oNode
    End Function

    Private Function GetNodeHeaderText(ByVal iSelClsf As Integer) As String

        ' CF has no tree and so no case; any other value returns Nothing.
        Select Case iSelClsf
            Case CLSF_SECTOR
                Return sLngSector
            Case CLSF_GOAL
                Return sLngGoal
            Case CLSF_THEME
                Return sLngTheme
            Case CLSF_INST
                Return sLngInst
            Case CLSF_CONVENT
                Return sLngConvent
        End Select

    End Function
    ' Update Mode
    Private Sub SetUpdateMode()
        'Remove all new items which are only in edit mode
        RemoveNewItems()

        'Fill all global variables according to the address from Treeview node
        SetClasfInformation(trvClassification.SelectedNode.Tag)

        'If the Node of Global data then do not process.
        If msSelGlobal.Length > 0 AndAlso CBool(msSelGlobal) Then Exit Sub

        'SET edit MODE
        mePgOperation = PgOperation.UPDATE
        'Set the LabelEdit property according to the Pg operation.
        trvClassification.LabelEdit = True
        ' When editing ends, AfterLabelEdit sees UPDATE and renames through
        ' AddUpdateClassifications with the GId and Global values just loaded.
        trvClassification.SelectedNode.BeginEdit()

    End Sub
    ' Add 
    Private Sub SetNewMode()
        ' A selected node is required as the parent. EndEdit(True) below cancels any edit in
        ' progress on it rather than committing it.
        If trvClassification.SelectedNode Is Nothing Then Exit Sub

        'Accept my editing first
        trvClassification.SelectedNode.EndEdit(True)


        'NEW MODE
        mePgOperation = PgOperation.ADD

        'Add a new child node
        Dim oNode As TreeNode = AddNode(msNewItemText, NEW_ITEM_NID, False, trvClassification.SelectedNode)
        ' The placeholder child is tagged NEW_ITEM_NID and opened for editing; AfterLabelEdit
        ' creates its row once a label is committed.
        oNode.EnsureVisible()

        'Set the LabelEdit property according to the Pg operation.
        trvClassification.LabelEdit = True
        oNode.BeginEdit()


    End Sub
    'Delete Classification
    Private Sub SetDelete()

        ' The root header cannot be deleted. The database delete comes before the node leaves the
        ' tree because DeleteClassification, through RemoveIUSRelationForParent, works from the
        ' tree's selected node.
        If trvClassification.SelectedNode Is Nothing Then Exit Sub

        'If no items or invalid item is selected then return from here
        If trvClassification.SelectedNode.Tag = -1 Then Exit Sub

        'Change DeleteMode
        If ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            DeleteClassification(trvClassification.SelectedNode.Tag)
            'Remove from the treeview control
            trvClassification.Nodes.Remove(trvClassification.SelectedNode)
        End If


    End Sub


#Region " Set of ListView "


    ''' <summary>
    ''' For lstvwIUS the columns are: the check text column at 30, the indicator at half the width
    ''' minus 50, and unit and subgroup at a quarter each; a width of 600 gives 30, 250, 150 and
    ''' 150.
    ''' </summary>
    Private Sub SetListView(ByVal lst As ListView)

        'Set Global Properties
        SetListProperties(lst, 0)

        With lst

            .Items.Clear()
            .Columns.Clear()

            .SmallImageList = gfrmMain.imgIUS
            .ContextMenu = gfrmMain.mnuCTX

            Select Case .Name.ToLower
                Case "lstvwius"
                    .Columns.Add(" ", 30, HorizontalAlignment.Center)
                    .Columns.Add(msIndicatorText, CInt(.Width / 2 - 50), HorizontalAlignment.Left)
                    .Columns.Add(msUnitText, CInt(.Width / 4), HorizontalAlignment.Left)
                    .Columns.Add(msSubText, CInt(.Width / 4), HorizontalAlignment.Left)
            End Select
        End With

    End Sub

#End Region

#End Region

#Region "Load Database"

    ''' <summary>
    ''' Reloads every IUS, filtered by the search text if one is given, with all boxes unchecked,
    ''' under mbGettingClasIUS. Each item's Tag is its IUSNID, which checking, GetClasfIUS and
    ''' ShowInformation read. Global names get goGlobalColor, and null names show as a single space.
    ''' </summary>
    Private Sub FillIUS(Optional ByVal sSearch As String = "")
        Dim oLvwItem As ListViewItem, oRsInfo As OleDb.OleDbDataReader = Nothing
        Dim smIN_NIDs As String = ""
        lstvwIUS.Items.Clear()
        Try
            mbGettingClasIUS = True
            If sSearch.Length > 0 Then
                oRsInfo = goDT_DB.ExecuteReader(goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Heavy, sSearch, ""), CommandBehavior.Default)
            Else
                oRsInfo = goDT_DB.ExecuteReader(goDA_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Heavy, "", ""), CommandBehavior.Default)
            End If

            With oRsInfo
                While .Read()
                    lstvwIUS.CheckBoxes = True


                    ' CheckBoxes is set inside the loop, so an empty result leaves the setting as
                    ' it was.
                    oLvwItem = lstvwIUS.Items.Add(" ")
                    oLvwItem.UseItemStyleForSubItems = False
                    oLvwItem.Text = ITEM_NOT_CHECKED ' " "

                    oLvwItem.SubItems.Add(IIf(IsDBNull(.Item("Indicator_Name")), " ", .Item("Indicator_Name")))
                    If CBool(.Item("Indicator_Global")) Then oLvwItem.SubItems(1).ForeColor = goGlobalColor

                    oLvwItem.SubItems.Add(IIf(IsDBNull(.Item("Unit_Name")), " ", .Item("Unit_Name")))
                    If CBool(.Item("Unit_Global")) Then oLvwItem.SubItems(2).ForeColor = goGlobalColor

                    oLvwItem.SubItems.Add(IIf(IsDBNull(.Item("Subgroup_Val")), " ", .Item("Subgroup_Val")))
                    If CBool(.Item("Subgroup_Val_Global")) Then oLvwItem.SubItems(3).ForeColor = goGlobalColor

                    oLvwItem.Tag = .Item("IUSNID")
                End While
                'call close only if it is failed because of some thing then if call is made by default on top it gives error
                .Close()
            End With
            mbGettingClasIUS = False
            Exit Sub
        Catch ex As Exception
            ' The error path closes the reader only if it is still open.
            If Not oRsInfo.IsClosed Then oRsInfo.Close()
            ShowErrorMessage(ex)
        Finally
            mbGettingClasIUS = False
        End Try

    End Sub
    ''' <summary>
    ''' Builds a string of linked IUS NIds such as ",3,12," and tests each list item for ",id,", so
    ''' item 1 is not matched by 12. Checks and texts are set under mbGettingClasIUS; unless a
    ''' column click caused the call, the list is then sorted descending on column 0.
    ''' </summary>
    Private Sub GetClasfIUS(ByVal iClasfNId As Integer)
        Dim oRs As OleDb.OleDbDataReader
        Dim iCount As Integer, iIUSNId As Integer, sAllCheckedIUSName As String = ","
        Try
            mbGettingClasIUS = True

            If miSelClsf = CLSF_CF Then
                iClasfNId = CType(moCurrentCFItem.Url, Integer)
            End If

            oRs = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_IUS_NIDs(iClasfNId, miSelClsf), CommandBehavior.Default)

            With oRs
                While .Read
                    sAllCheckedIUSName = sAllCheckedIUSName & (.Item("IUSNId")) & ","
                End While
                .Close()
            End With

            For iCount = 0 To lstvwIUS.Items.Count - 1
                iIUSNId = lstvwIUS.Items(iCount).Tag

                If InStr(1, sAllCheckedIUSName, "," & iIUSNId & ",") > 0 Then
                    lstvwIUS.Items(iCount).Checked = True
                    lstvwIUS.Items(iCount).SubItems(0).Text = ITEM_CHECKED
                Else
                    lstvwIUS.Items(iCount).Checked = False
                    lstvwIUS.Items(iCount).SubItems(0).Text = ITEM_NOT_CHECKED
                End If
            Next
            If Not mbAfterSort Then
                lstvwIUS.Sorting = Windows.Forms.SortOrder.Descending
                ApplyColumnSort(lstvwIUS, 0)
            End If
            mbGettingClasIUS = False
            Exit Sub
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            mbGettingClasIUS = False
        End Try

    End Sub

    ''' <summary>
    ''' Fills msSelGId and msSelGlobal for a following UPDATE. If the row is missing, the previous
    ''' values stay. No value is returned.
    ''' </summary>
    Private Function SetClasfInformation(ByVal iClassNId As Integer) As String
        Dim oRsInfo As OleDb.OleDbDataReader
        oRsInfo = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_Info_NId(iClassNId), CommandBehavior.Default)

        If oRsInfo.Read() Then
            msSelGId = oRsInfo.Item("IC_GId")
            msSelGlobal = oRsInfo.Item("IC_Global")
        End If
        oRsInfo.Close()
    End Function
    ''' <summary>
    ''' Deletes the item's icon (with gbPiSP2), its row, its entries in each language table named by
    ''' LanguageTblInformation (split on "[{~~}]"), and all its IUS links (-1 for the IUS). It then
    ''' trims ancestor links through RemoveIUSRelationForParent and recurses into each child row.
    ''' Nothing is returned.
    ''' </summary>
    Private Function DeleteClassification(ByVal iICNId As Integer) As Object
        Dim iCount As Integer, sTblName As String = ""

        sTblName = LanguageTblInformation(False)
        If gbPiSP2 Then DeleteImage(iICNId)

        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_IC(iICNId))

        If Not sTblName = "" Then
            Dim sTblNArr() As String = Split(sTblName, "[{~~}]", -1)


            For iCount = 0 To sTblNArr.Length - 1
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_DeleteIndicator_classificationTBLs(sTblNArr(iCount), iICNId))
            Next
        End If
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_DELETE_IUS_IC(-1, iICNId))
        RemoveIUSRelationForParent(iICNId)

        Dim oDataTable As DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_IC_ChildInfo_NId(iICNId)).Tables(0)
        With oDataTable.Rows
            For iCount = 0 To .Count - 1

                If gbPiSP2 Then DeleteImage(.Item(iCount).Item("IC_NID"))
                DeleteClassification(.Item(iCount).Item("IC_NID"))
            Next
        End With
        oDataTable.Dispose()
        oDataTable = Nothing
    End Function
    ''' <summary>
    ''' The candidates are the IUS checked in the list. It walks up from the selected node, and at
    ''' each level candidates still linked through the current node's siblings are dropped, while
    ''' the rest are deleted from the parent. Top-level nodes, whose parent is the root header,
    ''' change nothing.
    ''' </summary>
    Private Sub RemoveIUSRelationForParent(ByVal iICNId As Integer)
        Dim i As Integer, iIMNID As Integer
        Dim bAlsoParentChkd As Boolean = False

        Dim oCurNode As TreeNode = trvClassification.SelectedNode

        If Not oCurNode.Parent.Tag = -1 Then
            Dim oCItems As ListView.CheckedListViewItemCollection = lstvwIUS.CheckedItems

            Dim sNewParentNIds As String
            Dim sLevelNIds As String
            Dim sRemoveNIDS As String = "",
                sStrLevelNIDs As String

            ' The candidates become ",4,9" for checked IUS 4 and 9; the plain list "4,9" goes to
            ' the query, and a trailing comma gives ",4,9," so each id can be matched as ",id,".
            For i = 0 To oCItems.Count - 1
                sRemoveNIDS &= "," & oCItems(i).Tag
            Next

            If sRemoveNIDS.Length > 0 Then
                sNewParentNIds = Microsoft.VisualBasic.Mid(sRemoveNIDS, 2)
                sRemoveNIDS &= ","

                bAlsoParentChkd = False
                oCurNode = Nothing

                Do
                    Dim oDataView As DataView

                    If oCurNode Is Nothing Then
                        oCurNode = trvClassification.SelectedNode
                    Else
                        oCurNode = oCurNode.Parent
                    End If

                    iICNId = oCurNode.Tag

                    If iICNId = -1 Then
                        Exit Do
                    End If

                    ' The walk stops once the parent is the root header, since the root has no
                    ' links.
                    iIMNID = oCurNode.Parent.Tag
                    If iIMNID = -1 Then
                        Exit Do
                    End If

                    sLevelNIds = ""


                    For i = 0 To oCurNode.Parent.Nodes.Count - 1
                        If Not oCurNode.Parent.Nodes.Item(i).Tag = iICNId Then
                            sLevelNIds &= "," & oCurNode.Parent.Nodes.Item(i).Tag
                        End If
                    Next


                    Try
                        sStrLevelNIDs = sRemoveNIDS.Trim(","c)


                        ' With no siblings at this level, nothing more is spared, and the
                        ' candidates still left are removed from the parent.
                        If sLevelNIds.Length > 0 Then
                            sLevelNIds = Microsoft.VisualBasic.Mid(sLevelNIds, 2)

                            ' Every NId the query returns for the original candidates and these
                            ' siblings is dropped from the candidates; the list only shrinks, so a
                            ' candidate dropped at one level is not deleted further up either.
                            oDataView = goDT_DB.ExtractDataView(goDA_Queries.Get_IC_NOT_IUS_NIDs(sNewParentNIds, sLevelNIds))

                            If oDataView.Count > 0 Then
                                For i = 0 To oDataView.Count - 1
                                    If InStr(sRemoveNIDS, "," & oDataView.Item(i).Item(0) & ",") > 0 Then
                                        sRemoveNIDS = sRemoveNIDS.Replace("," & oDataView.Item(i).Item(0) & ",", ",")
                                    End If
                                Next
                                sStrLevelNIDs = sRemoveNIDS.Trim(","c)

                            End If
                        End If

                        If sStrLevelNIDs.Length > 0 Then
                            goDT_DB.ExecuteScalar(goDA_Queries.DB_DELETE_IUS_IC(sStrLevelNIDs, iIMNID))
                        End If


                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Loop
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The diagram is serialized to CF.xml, the changed flag cleared, and the stream rewound and
    ''' read whole so the XML text can be stored with DB_InsertUpdate_CF. Errors are swallowed.
    ''' </summary>
    Private Sub SaveNodes()
        Try
            Dim sXmlFile As String = gsFldrTemp & "/CF.xml"

            If File.Exists(sXmlFile) Then File.Delete(sXmlFile)

            Dim fs As New FileStream(sXmlFile, FileMode.Create)
            Dim oXMLText As New System.Xml.XmlTextWriter(fs, Nothing)
            Lassalle.XMLFlow.Serial.FlowToXML(oXMLText, AddFlow1)
            AddFlow1.SetChangedFlag(False)

            fs.Position = 0
            Dim sr As New StreamReader(fs)
            Dim sCode As String = sr.ReadToEnd
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_CF(sCode))

            sr.Close()
            sr = Nothing

            fs.Close()
            fs = Nothing

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sorts by the clicked column, then reapplies the checks for the selected node with
    ''' mbAfterSort set, so GetClasfIUS keeps that column order.
    ''' </summary>
    Private Sub lstvwIUS_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstvwIUS.ColumnClick
        ApplyColumnSort(sender, e.Column)
        If Not trvClassification.SelectedNode Is Nothing Then
            mbAfterSort = True
            GetClasfIUS(trvClassification.SelectedNode.Tag)
            mbAfterSort = False
        End If
    End Sub

    ''' <summary>
    ''' Has no body; Finish calls it before saving.
    ''' </summary>
    Public Sub UpdateFormRecords()

    End Sub


    ''' <summary>
    ''' Uses the active control. For the tree, it shows the classification sheet for the selected
    ''' NId (the root header is skipped). For the list, it looks up the first selected IUS's
    ''' Indicator_NID, shows the sheet inside that branch and clears the variable, so the final show
    ''' is skipped.
    ''' </summary>
    Public Sub ShowInformation()
        Dim oFrmDTInfo As frmDT_Information = Nothing, sIndicatorNId As String, oActiveControl As TreeView
        Select Case Me.ActiveControl.Name.ToLower
            Case "trvclassification"

                oActiveControl = ActiveControl

                If IsNothing(oActiveControl.SelectedNode) Then Exit Sub
                If oActiveControl.SelectedNode.Tag = -1 Then Exit Sub

                oFrmDTInfo = New frmDT_Information
                oFrmDTInfo.SetParams(Queries.InformationSheets.IndicatorClassifications, oActiveControl.SelectedNode.Tag, -1, -1, -1, True)

            Case "lstvwius"

                sIndicatorNId = ""
                If lstvwIUS.SelectedItems.Count <> 0 Then sIndicatorNId = goDT_DB.ExtractDataView(goDA_Queries.Get_IUSInfo_Ids(lstvwIUS.SelectedItems(0).Tag.ToString, DI5_DAQuery.Queries.LightHeavy.Headings, "", ""))(0).Item("Indicator_NID").ToString

                If sIndicatorNId.Length > 0 Then

                    oFrmDTInfo = New frmDT_Information
                    oFrmDTInfo.SetParams(Queries.InformationSheets.IndicatorClassifications, sIndicatorNId, -1, -1, -1, False)
                    If oFrmDTInfo Is Nothing Then Exit Sub

                    oFrmDTInfo.ShowDialog()
                    oFrmDTInfo = Nothing

                End If

        End Select

        If oFrmDTInfo Is Nothing Then Exit Sub
        oFrmDTInfo.ShowDialog()
        oFrmDTInfo = Nothing
    End Sub

    ''' <summary>
    ''' Flattens one classification type for export. The first pass builds each item's name path,
    ''' joined with "{[~-~]}", from its parent row already in the table, so a parent must be read
    ''' before its children or the child counts as top-level. The second pass writes only the
    ''' deepest items, one row per linked IUS.
    ''' </summary>
    Private Function FillIC(ByVal eICType As ICType, ByVal sSectedTree As String) As DataTable
        Dim oFullDataTable As DataTable = New DataTable
        Dim eCols(0) As DataColumn
        With oFullDataTable
            eCols(0) = .Columns.Add("ID", GetType(System.Int32))
            eCols(0).Unique = True
            .PrimaryKey = eCols
            .Columns.Add("Parent_ID", GetType(System.Int32))
            .Columns.Add("LABEL", GetType(System.String))
            .Columns.Add("ACT_LABEL", GetType(System.String))
        End With

        Dim oDR_Chld As System.Data.OleDb.OleDbDataReader
        oDR_Chld = goDT_DB.ExecuteReader(goDA_Queries.Get_IC_Info_Type(eICType, "", ""), CommandBehavior.Default)

        Dim odrNew As System.Data.DataRow, odrParent() As System.Data.DataRow, sSplit() As String, iMaxCol As Integer = 0
        While oDR_Chld.Read
            odrNew = oFullDataTable.NewRow

            odrParent = oFullDataTable.Select("ID=" & oDR_Chld("IC_Parent_NID").ToString)

            odrNew("ID") = oDR_Chld("IC_Nid")
            odrNew("Parent_ID") = oDR_Chld("IC_Parent_NID")
            odrNew("ACT_LABEL") = oDR_Chld("IC_Name").ToString
            If odrParent.Length > 0 Then
                sSplit = Split(odrParent(0)("LABEL").ToString, "{[~-~]}")

                ' iMaxCol ends as the part count of the longest parent path, for example 2 when
                ' the deepest item is A > B > C.
                If iMaxCol < sSplit.Length Then iMaxCol = sSplit.Length

                odrNew("LABEL") = odrParent(0)("LABEL").ToString & "{[~-~]}" & oDR_Chld("IC_Name").ToString
            Else
                odrNew("LABEL") = oDR_Chld("IC_Name")
            End If
            oFullDataTable.Rows.Add(odrNew)
        End While
        oFullDataTable.AcceptChanges()
        oDR_Chld.Close()
        oDR_Chld = Nothing
        sSplit = Nothing

        Dim aUpperBound As Integer = iMaxCol + 4 'for Ind, unit, subgroup, name
        Dim iLevelNo As Integer = 0
        Dim colLevels As New Collection

        Dim iCount As Integer, iCount2 As Integer, oRs As DataView, odrCLASSFICATION As DataRowView
        Dim odtUpdatable As DataTable = New DataTable
        Dim sSQL As String
        ' That gives iMaxCol + 2 label columns, then indicator, unit and subgroup; for A > B > C
        ' the row is the tree text, "A", "B", "C", indicator, unit and subgroup.
        For iCount = 0 To iMaxCol + 1
            odtUpdatable.Columns.Add("Label " & iCount + 1, GetType(System.String))
        Next
        'Add Ind, unit, subgroup col
        odtUpdatable.Columns.Add("Indicator Name", GetType(System.String))
        odtUpdatable.Columns.Add("Unit Name", GetType(System.String))
        odtUpdatable.Columns.Add("Subgroup val", GetType(System.String))

        odtUpdatable.AcceptChanges()
        Dim odrNewTemp As DataRow
        For iCount = 0 To oFullDataTable.Rows.Count - 1
            sSplit = Split(oFullDataTable.Rows(iCount).Item("LABEL").ToString, "{[~-~]}")
            ' Only items whose path has iMaxCol + 1 parts, the deepest level, are exported; if
            ' every item is top-level, iMaxCol is 0 and all of them qualify.
            If UBound(sSplit) = iMaxCol Then

                Try
                    sSQL = goDA_Queries.EXP_FindChild_ICNID(oFullDataTable.Rows(iCount).Item("ID"), True, "")
                    oRs = goDT_DB.ExtractDataView(sSQL)
                    If oRs.Count > 0 Then
                        For Each odrCLASSFICATION In oRs
                            odrNewTemp = odtUpdatable.NewRow
                            odrNewTemp(0) = sSectedTree
                            For iCount2 = 0 To UBound(sSplit)
                                odrNewTemp(iCount2 + 1) = sSplit(iCount2)
                            Next

                            'insert ind, unit, subgroup

                            odrNewTemp(iCount2 + 1) = odrCLASSFICATION("Indicator_Name").ToString

                            odrNewTemp(iCount2 + 2) = odrCLASSFICATION("Unit_Name").ToString

                            odrNewTemp(iCount2 + 3) = odrCLASSFICATION("Subgroup_val").ToString

                            odtUpdatable.Rows.Add(odrNewTemp)
                            odtUpdatable.AcceptChanges()
                        Next
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Next
        Return odtUpdatable
    End Function
    ''' <summary>
    ''' Sets the image filter and opens the file dialog; OpenFileDialog1_FileOk does the storing.
    ''' </summary>
    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png|Icon Files(*.ico)|*.ico"
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub trvClassification_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvClassification.NodeMouseClick
        ' A right-click selects the node first, so its context menu acts on that node.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then trvClassification.SelectedNode = e.Node
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        ' After the stored icon is deleted, it is loaded again; if none remains, the node returns
        ' to default icon 0 and the add-icon menu.
        If trvClassification.SelectedNode.Tag <> -1 Then
            DeleteImage(trvClassification.SelectedNode.Tag)

            Dim newImg As Image = LoadImage(trvClassification.SelectedNode.Tag)

            If newImg Is Nothing Then
                trvClassification.SelectedNode.ImageIndex = 0
                trvClassification.SelectedNode.SelectedImageIndex = 0
                trvClassification.SelectedNode.ContextMenuStrip = mnuAddCtx
            End If
        End If
    End Sub


    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' Stores the chosen file as the selected node's icon, reloads it from the database and
        ' appends it to imgList; the image that was shown before stays in the list unused.
        If trvClassification.SelectedNode.Tag <> -1 Then
            UpdateImages(trvClassification.SelectedNode.Tag, OpenFileDialog1.FileName)

            Dim newImg As Image = LoadImage(trvClassification.SelectedNode.Tag)

            If Not newImg Is Nothing Then
                imgList.Images.Add(newImg)
                trvClassification.SelectedNode.ImageIndex = imgList.Images.Count - 1
                trvClassification.SelectedNode.SelectedImageIndex = imgList.Images.Count - 1
                trvClassification.SelectedNode.ContextMenuStrip = mnuCtx
            End If
        End If
    End Sub

    Private Sub mnuAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd1.Click
        OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png|Icon Files(*.ico)|*.ico"
        OpenFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs the icon query built with these arguments for element type "C" and the NId; its result
    ''' and any error are ignored.
    ''' </summary>
    Private Sub DeleteImage(ByVal iICNId As Integer)
        Try
            'DeleteImage of the classification
            If goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "C", iICNId.ToString)) = 1 Then

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The first column of the first row is read as bytes and turned into an Image. Nothing is
    ''' returned when there is no table or row, or on any error, such as a null value that cannot be
    ''' cast.
    ''' </summary>
    Private Function LoadImage(ByVal iICNId As Integer) As Image

        Dim DA As OleDb.OleDbDataAdapter = Nothing
        Dim ds As DataSet = Nothing
        Try


            DA = New OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(4, "Icons", "", 0, 0, "C", iICNId.ToString), goDT_DB.GetConnection)
            ds = New DataSet
            DA.Fill(ds)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then

                    Dim arrfile() As Byte = ds.Tables(0).Rows(0).Item(0)
                    ' Create a memorystream using the Byte array.
                    Dim produceImage As New MemoryStream(arrfile)
                    ' Retrieve the Image from the stream
                    Return Image.FromStream(produceImage)
                Else

                    Return Nothing

                End If
            Else

                Return Nothing

            End If


        Catch ex As Exception
            Return Nothing
        Finally

            If Not IsNothing(DA) Then : DA.Dispose() : DA = Nothing : End If
            If Not IsNothing(ds) Then : ds.Dispose() : ds = Nothing : End If

        End Try

    End Function

    ''' <summary>
    ''' Stores a classification icon. The image is shrunk to at most 16 by 16, but the original
    ''' width and height are saved. 32x24 becomes 16x16 and 10x40 becomes 10x16. Errors are
    ''' reported.
    ''' </summary>
    Private Sub UpdateImages(ByVal iICNId As Integer, ByVal sPath As String)
        Dim buf As Byte()

        Try
            Dim produceImage As New MemoryStream()
            'store image info to Database
            Dim sAction As String = ""
            Dim sImgExt As String = ""

            'get icon file extension
            sImgExt = IO.Path.GetExtension(sPath).Substring(1)
            '' Declare a new Bitmap type to store the image 
            Dim nImage As Image = Image.FromFile(sPath)
            Dim oSrcImage As Image = nImage
            Dim elmWidth As Integer = nImage.Width
            Dim elmHeight As Integer = nImage.Height

            ' now save image in memorystream
            nImage = GetImage(nImage, Math.Min(16, nImage.Width), Math.Min(16, nImage.Height))
            nImage.Save(produceImage, nImage.RawFormat)
            If Not oSrcImage Is nImage Then oSrcImage.Dispose()
            nImage.Dispose()

            ' Declare a new byte array to store the image. The array is the same size as the stream we are retrieving data from.
            buf = New Byte(produceImage.Length - 1) {}
            ' The stream is rewound before its bytes are copied into a buffer of the same length.
            produceImage.Position = 0
            produceImage.Read(buf, 0, produceImage.Length)

            ' Once we have the byte array we insert it into the database using an OleDbCommand object.
            Dim DA As OleDb.OleDbDataAdapter = Nothing
            Dim DS As DataSet = Nothing
            Dim olecomm As OleDb.OleDbCommand = Nothing
            Try
                ' If this lookup returns a row, the command built with code 2 is used; otherwise
                ' the one built with code 1.
                DA = New OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(5, "Icons", "", 0, 0, "C", iICNId.ToString), goDT_DB.GetConnection)
                DS = New DataSet
                DA.Fill(DS)

                If DS.Tables.Count > 0 Then
                    If DS.Tables(0).Rows.Count > 0 Then
                        olecomm = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(2, "Icons", sImgExt, elmWidth, elmHeight, "C", iICNId.ToString), goDT_DB.GetConnection)
                    Else
                        olecomm = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", sImgExt, elmWidth, elmHeight, "C", iICNId.ToString), goDT_DB.GetConnection)
                    End If
                Else
                    olecomm = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", sImgExt, elmWidth, elmHeight, "C", iICNId.ToString), goDT_DB.GetConnection)
                End If

                olecomm.CommandType = CommandType.Text

                ' Create the parameter.
                Dim pr As New OleDb.OleDbParameter
                With pr
                    ' The image bytes go in as a binary parameter rather than inside the SQL text.
                    .ParameterName = "@Element_Icon"
                    .OleDbType = OleDb.OleDbType.Binary
                    .Value = buf
                End With

                ' Add the parameter to the OleDbCommand object.
                olecomm.Parameters.Add(pr)

                ' Insert row containing the image.
                olecomm.ExecuteNonQuery()

            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                If Not IsNothing(olecomm) Then : olecomm.Dispose() : olecomm = Nothing : End If
                If Not IsNothing(DA) Then : DA.Dispose() : DA = Nothing : End If
                If Not IsNothing(DS) Then : DS.Dispose() : DS = Nothing : End If
            End Try

            Exit Sub
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


    End Sub

End Class
