' Lets the user browse source classifications in a tree, list the sources under a chosen node in
' the available list, and move them into the selected list, whose item ids are mirrored as a
' comma-separated string in goUserSelection.Source. Each activation applies preferences, then
' ActivateForm rebuilds the tree and both lists through InitializeDataControls, FillTree and
' AddSelections and sets the toolbar state. Toolbar clicks are dispatched by button position to
' the edit, delete, save, print, docking, look-in and export actions. Tree nodes are added or
' renamed through events raised by the add-source dialog, and ApplyImportValues feeds imported
' rows through the same path via FillTNode. AddToList appends ids to the shared selection string,
' while RemoveFromSelected and UpdateUserSelectionsForIndicator clear it or rebuild it from the
' selected list.
Imports System.IO

Public Class FrmDE_source
    Inherits RTLForm
    ''----------------------------------------------------------------------------------
    ''Purpose :         User interface to process Source Entery form 
    ''***********************************************************************************
    Private iLoadingPos As Integer
    ''' <summary>
    ''' Returned by ShowCount when it is called with bReturn True.
    ''' </summary>
    Private miAvlLstCount As Integer
    ''' <summary>
    ''' Set by EnableDisableToolBar from the user-management setting for this form's Name; it
    ''' enables the New, Delete and Look-in buttons, and toolbar Delete exits at once when it is
    ''' False.
    ''' </summary>
    Private mbUserManagment As Boolean
    ''' <summary>
    ''' Passed to CreateTreeView, which renames the tree control to "tvwSource"; ShowInformation
    ''' recognises the tree by that lowercased name.
    ''' </summary>
    Private mClassifactionType As AppGeneral.ClassificationType = AppGeneral.ClassificationType.Source
    ''' <summary>
    ''' Declared WithEvents so the dialog's add_Source_apply and Update_Node_Text events reach the
    ''' handlers that change tree nodes.
    ''' </summary>
    Private WithEvents frm_addSource As FrmDE_AddSource
    ''' <summary>
    ''' True while ActivateForm runs; a user-driven AfterSelect that arrives while it is set is
    ''' ignored once and clears the flag.
    ''' </summary>
    Private bProcessing As Boolean = False
    ''' <summary>
    ''' These four panel flags are reset to False on every activation.
    ''' </summary>
    Private bpnlTreeTop As Boolean
    Private bpnlAvlTop As Boolean
    Private bpnlSelTop As Boolean
    Private bpnlGroups As Boolean
    ''' <summary>
    ''' Image list for tree icons: slot 0 holds a default icon copied from the main form, and each
    ''' loaded node icon is appended, so its index is the count minus one right after Add.
    ''' </summary>
    Dim imgList As New ImageList
    ''' <summary>
    ''' Created lazily by ApplyLanguageSettings, so later calls reuse the same tooltip object.
    ''' </summary>
    Dim moToolTip As ToolTip
    ''' <summary>
    ''' In right-to-left mode the containers are mirrored and each arrow button image is rotated 180
    ''' degrees so the arrows point the other way.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        If gbRTL = True Then
            Me.Mirrored = gbRTL
            pnlAvlTop.Mirrored = gbRTL
            pnlSelTop.Mirrored = gbRTL
            pnlTreeTop.Mirrored = gbRTL
            lstAvl.Mirrored = gbRTL
            lstSel.Mirrored = gbRTL

            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            m_tvw.Mirrored = gbRTL
            SpltSel.Mirrored = gbRTL
            SpltTree.Mirrored = gbRTL

            ' RotateFlip changes the Image object in place, and it happens only in the
            ' constructor.
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnavlautoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnselremoveall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnTrAutoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

        End If

    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on every Activated event, so preferences, toolbar state,
    ''' tree and lists are rebuilt each time the form regains focus.
    ''' </summary>
    Public Sub frmsource_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If goDE_DB Is Nothing Then 'if attribute is not created (after successful deletion) then DB object is not created... we can use this fact to stop running code... this is not the best way to handle this scenario
            Exit Sub
        End If
        ' Reset the panel flags before the screen is rebuilt.
        bpnlTreeTop = False
        bpnlAvlTop = False
        bpnlSelTop = False
        bpnlGroups = False

        ' Order matters: preferences and font first, then data and toolbar through ActivateForm,
        ' then gradients and splitters on the finished layout.
        ApplyUserPreferences()
        ActivateForm()
        CustomizeScreen()


    End Sub

    '' <summary>
    ''Purpose : Called from frmMain.vb, Allowing databinding controls. Called only once when user clicks
    ''          Data Entry icon from frmMain. Removes form and child controls if the database changes
    ''Pass parameters : None
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)

        ' Query settings are derived only while the table prefix is still unset. The prefix is
        ' DataPrefix up to its first underscore, and the language is DefaultLanguage without its
        ' first character; for example "UT_" gives "UT" and "_en" gives "en". DataPrefix must
        ' contain an underscore, because IndexOf returns -1 otherwise and Substring(0, -1) throws.
        If goDE_Queries.TablePrefix = "" Then
            goDE_Queries.TablePrefix = goUserSelection.DataPrefix.Substring(0, goUserSelection.DataPrefix.IndexOf("_"))
            goDE_Queries.Language = goUserSelection.DefaultLanguage.Substring(1)
        End If

        ' Raised for the whole rebuild so that a user tree selection arriving meanwhile does not
        ' start a second list fill.
        bProcessing = True
        ApplyLanguageSettings()

        'Create and Initialise the data elements (or change in database)
        If bChangeData Then
            ' Rebuild lists and tree, open the root so its first level shows, and reset the tree
            ' header caption.
            InitializeDataControls()
            ExpandRootNode(Nothing)
            SetLabelPanel(lblPanTreeHeader, "Source", "")
        End If

        ' The toolbar is bound and its enable states are applied on every activation, even when
        ' bChangeData is False.
        SetDEToolBar(DI5_ToolBar1)
        EnableDisableToolBar()

        ' The Previous button is disabled on this form.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Sets each toolbar button's enabled flag and then calls diMet_LoadToolBarButtons, which must
    ''' run last so the flags set above take effect. Permission-gated buttons follow
    ''' mbUserManagment, Open is enabled only for an offline database, and Help, Map and Chart stay
    ''' disabled.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        Dim oToolbarCls As DI5_ToolBar.DI5_ToolBar
        mbUserManagment = DE_Usermanagement_setting(Name)
        oToolbarCls = DI5_ToolBar1
        With oToolbarCls
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, mbUserManagment)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, mbUserManagment)
            ' Open is enabled only when the data-entry database is offline.
            If DE_Module.geDBLocation = DBLocation.offline Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, True)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            End If

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, mbUserManagment)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, True)


            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.LOOKIN, mbUserManagment)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Map, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Chart, False)

            .diMet_LoadToolBarButtons()
        End With
        oToolbarCls = Nothing

    End Sub


    ''' <summary>
    ''' Splits the width by fixed ratios: the tree gets 30 percent, and in side-by-side docking each
    ''' list panel gets 35 percent. For example, a width of 1000 gives a 300-pixel tree and two
    ''' 350-pixel panels. Any layout error is swallowed.
    ''' </summary>
    Private Sub frmsource_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' A minimized form reports zero width, and the ratios would then shrink every panel to
        ' nothing.
        If Me.Width <= 0 Then Exit Sub
        Try
            pnlTree.Width = 0.3 * Me.Width

            ' When docking is horizontal the list panels keep the widths set by DockingViews.
            If gbDockHorizontally Then
                '
            Else
                pnlSel.Width = 0.35 * Me.Width
                pnlAvl.Width = 0.35 * Me.Width
            End If
            ' Column widths follow the new panel widths.
            ResizeColumnWidths()
        Catch ex As Exception
        End Try
    End Sub

    ''<summary>
    ''Purpose : Called from frmMain.vb when user chages classification setting
    ''           from Settings -> Classification ->.... 
    ''Pass parameters : None
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Public Sub classifaction_click()
        ' Clears the available list and resets the tree caption after a classification setting
        ' change; the tree itself is only brought to the front.
        lstAvl.Items.Clear()
        SetLabelPanel(lblPanTreeHeader, "Source", "")
        m_tvw.BringToFront()
    End Sub

    ''' <summary>
    ''' Only mouse and keyboard selections are handled. The selected node's children are loaded
    ''' lazily, the node is expanded, and the available list is refilled through FillListSaving.
    ''' </summary>
    Private Sub tvw_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles m_tvw.AfterSelect
        If e.Action <> TreeViewAction.ByMouse AndAlso e.Action <> TreeViewAction.ByKeyboard Then Exit Sub
        If bProcessing Then
            bProcessing = False
            Exit Sub
        End If
        Dim oTvw As TreeView = sender

        ' FillTree queries only when the node has no descendants yet, so each node is loaded once.
        FillTree(e.Node)            'need to fill the child nodes of parent clicked in list
        oTvw.Scrollable = True
        e.Node.Expand()
        lstAvl.Items.Clear()
        ' FillListSaving returns True only after it has filled the list and called ShowCount
        ' itself. For the root and for deeper nodes it returns False, so the count is refreshed
        ' here instead.
        If FillListSaving(oTvw, e.Node) = True Then Exit Sub
        ShowCount()
    End Sub

    ''' <summary>
    ''' The Remove All button clears both the selected list and the selection string.
    ''' </summary>
    Public Sub mnuClearAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnselremoveall.Click '(Context Menu) btnSelRemoveAll_Click
        RemoveFromSelected(False)
    End Sub

    ''' <summary>
    ''' Removes only the highlighted selected items; double-clicking the selected list does the
    ''' same.
    ''' </summary>
    Public Sub mnuClearHighlighted_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveFromSelected()
    End Sub


    ''' <summary>
    ''' Copies every available item into the selected list. An item counts as global when its fore
    ''' colour equals goGlobalColor, and AddToList skips ids already in the selection string.
    ''' </summary>
    Public Sub Add_All(ByVal sender As Object, ByVal e As EventArgs) Handles btnAvlSelAll.Click
        Dim oLstItem As ListViewItem
        For Each oLstItem In lstAvl.Items

            AddToList(True, oLstItem.Tag.ToString, oLstItem.Text, IIf(oLstItem.ForeColor.Equals(goGlobalColor), True, False))
        Next
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    ''' <summary>
    ''' Same as Add_All but limited to the highlighted available items; double-clicking the
    ''' available list also lands here.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As EventArgs) Handles btnAvlSelHighlighted.Click, lstAvl.DoubleClick
        Dim oLstItem As ListViewItem
        For Each oLstItem In lstAvl.SelectedItems

            AddToList(True, oLstItem.Tag.ToString, oLstItem.Text, IIf(oLstItem.ForeColor.Equals(goGlobalColor), True, False))
        Next
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    ''' <summary>
    ''' Both splitters share the bar gradient painter.
    ''' </summary>
    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles SpltTree.Paint, SpltSel.Paint
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    ''<summary>
    ''Purpose : Hangs on the Column Click event of all the listviews
    ''          coded to reorder columns
    ''Pass parameters : sender and eventArgs of the listview
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Private Sub lstColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
        Handles lstSel.ColumnClick, lstAvl.ColumnClick
        ' Sorts whichever list raised the event by the clicked column.
        ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts shared by both lists, identified by control name. Enter moves highlighted
    ''' items between lists. Delete on the available list runs the toolbar delete (position 4),
    ''' which asks for confirmation and deletes from the database, while on the selected list it
    ''' only removes items. Ctrl+A highlights every item. Counts are refreshed after any key.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles lstAvl.KeyUp, lstSel.KeyUp
        Dim i As Integer
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then Add_Highlighted(Nothing, Nothing)
                If CType(sender, ListView).Name.ToLower = "lstsel" Then mnuClearHighlighted_Click(Nothing, Nothing)
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstavl" Then DI5_ToolBar1_DI_ToolBar_Button_Clicked(4)
                If CType(sender, ListView).Name.ToLower = "lstsel" Then mnuClearHighlighted_Click(Nothing, Nothing)
            Case Keys.A
                ' A plain A key without Ctrl is ignored and leaves before the count refresh.
                If Not e.Control Then Exit Sub
                Dim oLVw As ListView = CType(sender, ListView)
                For i = 0 To oLVw.Items.Count - 1
                    oLVw.Items(i).Selected = True
                Next i

        End Select
        ShowCount()
    End Sub


    ''' <summary>
    ''' Puts every source in the database into the selected list, regardless of the tree position.
    ''' </summary>
    Private Sub btnTrSelAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTrSelAll.Click
        FillAllList(True)
        ShowCount()
    End Sub

    ''' <summary>
    ''' Shared by the tree and the available-list autoselect buttons; the sender's name decides
    ''' whether the query covers the whole tree (-1) or only the selected tree node.
    ''' </summary>
    Private Sub btnTrAutoselect_Click(ByVal sender As Object, ByVal e As EventArgs) _
            Handles btnTrAutoselect.Click, btnavlautoselect.Click
        Dim oDv As DataView = Nothing
        Dim bArea As Boolean = True
        ' No dialog option sets the measure flag, so it is always passed as True.
        Dim bMeasure As Boolean = True
        Dim bTime As Boolean = True

        ' The area/time dialog appears only when autoselect is enabled and the user already has
        ' areas or time periods chosen. If the user does not continue, the method leaves before
        ' anything is cleared.
        If gbUseAutoselect Then
            If (goUserSelection.Areas.Length > 0 OrElse goUserSelection.Time.Length > 0) Then
                Dim AS_Form As New frmDE_Autoselect
                AS_Form.AutoSelect = "frmde_indicator"
                AS_Form.ShowDialog()
                bArea = AS_Form.Area
                'if there is no time data in the DB, then bTime should be forced to false
                bTime = AS_Form.Time
                AS_Form.Dispose()
                If Not AS_Form.Continue Then Exit Sub
            End If
        End If

        ' The current selection is discarded before the autoselect results are added, and the
        ' selection string is reset to empty.
        lstSel.Items.Clear()
        RemoveFromSelected(False)

        Dim oAutoSelectData As DataRowView
        ' The sender must be a hover gradient button, since its Name picks the query scope.
        Dim sButtonName As String = CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
        If sButtonName = "btnTrAutoselect".ToLower Then
            oDv = ExecuteMethod("Source_GetAutoSelect", bArea, bMeasure, bTime, -1)
            lstSel.Items.Clear()
        ElseIf sButtonName = "btnAvlAutoSelect".ToLower Then
            ' The available-list variant needs a selected tree node; its Tag is the parent id
            ' passed to the query.
            If IsNothing(m_tvw.SelectedNode) Then Exit Sub
            Dim i As Integer = m_tvw.SelectedNode.Tag
            oDv = ExecuteMethod("Source_GetAutoSelect", bArea, bMeasure, bTime, i)
        End If


        ' Every returned row is added as non-global; AddToList skips ids that are already
        ' selected.
        For Each oAutoSelectData In oDv
            AddToList(True, oAutoSelectData("IC_NID").ToString, oAutoSelectData("IC_Name").ToString, False)
        Next

        ShowCount()
    End Sub

    ''' <summary>
    ''' Dispatches toolbar clicks by button position: 1 new, 2 edit, 3 open/save, 4 delete, 5
    ''' information, 7 docking, 8 print, 9 look-in, 10 export.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 1 'New
                ' Any new, edit or delete marks the data as unsaved.
                gbDE_AppSaved = False
                ' The new dialog adds its tree node through the add_Source_apply event handled
                ' below.
                frm_addSource = New FrmDE_AddSource
                frm_addSource.ShowDialog()

            Case 2 'Add
                ' Edits the first highlighted available item. The dialog gets the text after the
                ' first underscore, so "X_Name" becomes "Name"; a text with no underscore gets
                ' IndexOf -1, plus 1 gives 0, and the whole text is used. The parent id is read
                ' with a scalar query on the item's id.
                If lstAvl.SelectedItems.Count > 0 Then
                    Dim id As Integer
                    id = 0
                    gbDE_AppSaved = False
                    frm_addSource = New FrmDE_AddSource
                    frm_addSource.CurrentData = lstAvl.SelectedItems(0).Text.Substring(lstAvl.SelectedItems(0).Text.IndexOf("_") + 1)
                    id = lstAvl.SelectedItems(0).Tag
                    frm_addSource.CurrentTag = lstAvl.SelectedItems(0).Tag
                    frm_addSource.CurrentParentTag = goDE_DB.ExecuteScalar(goDE_Queries.getParentId(lstAvl.SelectedItems(0).Tag))

                    frm_addSource.ShowDialog()
                    ' The selected list is rebuilt from the selection string so that edited names
                    ' appear there. The selection is flagged as changed only if the edited id is
                    ' among the selected items.
                    lstSel.Items.Clear()
                    AddSelections()

                    ShowCount()
                    Try

                        If lstSel.Items.Count > 0 AndAlso id <> -1 Then
                            For Each item As ListViewItem In lstSel.Items
                                If (item.Tag = id) Then gbde_Selectionchange = True
                            Next
                        End If

                    Catch ex As Exception
                    End Try
                End If

            Case 3 'Open
                ' For a new database, a save dialog is offered with the database name up to its
                ' first dot as the default file name; after saving, the operation switches to
                ' OPEN. For an already opened database with unsaved changes, DE_SaveData is called
                ' without a new file name.
                If gsCurrentDE_Operation.ToUpper = "NEW" Then

                    gfrmMain.savetplFile.InitialDirectory = GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
                    gfrmMain.savetplFile.FileName = goUserSelection.SelectedDbName.Substring(0, goUserSelection.SelectedDbName.IndexOf("."))
                    gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
                    If gfrmMain.savetplFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If gfrmMain.savetplFile.FileName = "" Then Exit Sub
                        gsCurrentDE_Operation = "OPEN"
                        DE_SaveData(gfrmMain.savetplFile.FileName, False)
                    End If
                ElseIf gsCurrentDE_Operation.ToUpper = "OPEN" And gbDE_AppSaved = False Then
                    DE_SaveData("", False)
                End If

            Case 4 'Delete
                Dim oDEmsg As DI5_MessageBox.frmMessage.Msg_Buttons

                Dim si As Integer
                Dim orcheck As String
                Dim parentID As Integer
                Dim iSelect As Integer

                ' Deletion requires user-management permission and at least one highlighted
                ' available item, and the user can cancel at the confirmation prompt.
                If Not mbUserManagment Then Exit Sub

                Dim dic As New Dictionary(Of String, String)


                If lstAvl.SelectedItems.Count > 0 Then
                    gbDE_AppSaved = False
                    oDEmsg = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
                    If oDEmsg = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then Exit Sub
                    Me.Cursor = Cursors.WaitCursor

                    Dim delarray() As String = Nothing
                    ' Each entry from the split language-table information becomes a table suffix
                    ' after an underscore, and every delete below runs once per suffix.
                    Dim telement As String = LanguageTblInformationForDE()
                    If telement <> "" Then delarray = Split(telement, "[{~~}]")
                    Dim attributeid As Object = ""
                    Dim delete As String = ""

                    For iSelect = 0 To lstAvl.SelectedItems.Count - 1
                        ' The dictionary maps each deleted id to its uppercase text so that the
                        ' matching tree nodes can be removed after the database work.
                        dic.Add(lstAvl.SelectedItems(iSelect).Tag, lstAvl.SelectedItems(iSelect).Text.ToUpper)
                        ' Looks up the item's parent id, then runs the parent check query on that
                        ' id; its first cell decides whether the parent record is deleted too.
                        orcheck = goDE_Queries.getParentId(CInt(lstAvl.SelectedItems(iSelect).Tag))
                        attributeid = goDE_DB.ExecuteDataset(orcheck).Tables(0).Rows(0).Item(0)
                        orcheck = goDE_Queries.CheckParentisvalid(CInt(attributeid))
                        delete = goDE_DB.ExecuteDataset(orcheck).Tables(0).Rows(0).Item(0)
                        parentID = CInt(delete)

                        ' When the check returns 1, the parent's rows are deleted from every
                        ' language table, together with its IUS_IC links, before the item itself.
                        If parentID = 1 Then
                            For si = 0 To delarray.Length - 1
                                If gbPiSP2 Then DeleteImage(attributeid)  'Calling of image for atteributes
                                ' Delete attribute Ids from IAS_IA table
                                orcheck = goDE_Queries.Delete_Source(attributeid, "_" & delarray(si))
                                goDE_DB.ExecuteNonQuery(orcheck)
                                ' Delete Indsrc from Indicator indsrc
                                orcheck = goDE_Queries.DB_DELETE_IUS_IC("-1", attributeid)
                                goDE_DB.ExecuteNonQuery(orcheck)
                                TruncateTransactionLog()
                            Next
                        End If

                        ' The item's own rows and its IUS_IC links are deleted from every language
                        ' table. With the icon feature on, its icon is deleted as well.
                        For si = 0 To delarray.Length - 1
                            If gbPiSP2 Then DeleteImage(lstAvl.SelectedItems(iSelect).Tag)  'Calling of image for atteributes
                            ' Delete attribute Ids from IAS_IA table
                            orcheck = goDE_Queries.Delete_Source(lstAvl.SelectedItems(iSelect).Tag, "_" & delarray(si))
                            goDE_DB.ExecuteNonQuery(orcheck)
                            ' Delete Indsrc from Indicator indsrc
                            orcheck = goDE_Queries.DB_DELETE_IUS_IC("-1", lstAvl.SelectedItems(iSelect).Tag)
                            goDE_DB.ExecuteNonQuery(orcheck)
                            TruncateTransactionLog()
                        Next

                    Next

                    ' Tree nodes are matched by text rather than id, so a node whose text equals a
                    ' deleted item's text is removed.
                    For Each key As String In dic.Keys
                        DeleteTreeNodes(key, dic(key), m_tvw.Nodes(0))
                    Next

                    ' Highlighted items are removed from the available list only after all
                    ' database deletes have finished.
                    For Each item As ListViewItem In lstAvl.SelectedItems
                        item.Remove()
                    Next
                    'Remove the item from the list
                    lstSel.Items.Clear()
                    Threading.Thread.Sleep(1000)

                    ' The selected list was just cleared, so rebuilding the selection string from
                    ' it leaves the string empty.
                    UpdateUserSelectionsForIndicator()
                    Me.Cursor = Cursors.Default
                    ShowCount()

                End If

            Case 5 'Information
                ShowInformation()

            Case 7 'Docking
                ' Toggles horizontal docking and relays out the panels.
                If gbDockHorizontally = False Then
                    gbDockHorizontally = True
                Else
                    gbDockHorizontally = False
                End If
                DockingViews()

            Case 8 'Print
                ' Print exports the selected list as PDF and does nothing when the list is empty.
                If lstSel.Items.Count > 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    ExportDataValues(lstSel, DI5ExportType.PDF, "", True, Nothing, "", -1, "")
                    Me.Cursor = Cursors.Default
                End If

            Case 9 'Lookin
                ' Look-in is told which form called it before it opens modally.
                gfrmDELookin.SetCallingForm = "frmde_source"
                gfrmDELookin.ShowDialog(Me)
                Me.Refresh()

            Case 10 'Export
                ' Export needs at least one selected item; the XML format also gets a DataTable
                ' built from the selected list.
                If lstSel.Items.Count = 0 Then Exit Sub
                Dim exp As New frmExportOptions
                exp.ShowDialog()
                Me.Refresh()
                If Not exp.IsCanceled Then
                    Me.Cursor = Cursors.WaitCursor
                    If exp.GetExportOption = DI5ExportType.XML Then
                        ExportDataValues(lstSel, exp.GetExportOption, "", True, GetDTFromList(lstSel), "", -1, "")
                    Else
                        ExportDataValues(lstSel, exp.GetExportOption, "", True, Nothing, "", -1, "")

                    End If
                    Me.Cursor = Cursors.Default
                End If
                exp.Dispose()

        End Select
    End Sub

    ''' <summary>
    ''' Depth-first search for the first node whose text matches case-insensitively. A match that is
    ''' the only child of its parent removes the parent node as well. The search stops once bFound
    ''' is set.
    ''' </summary>
    Private Function DeleteTreeNodes(ByVal Nid As String, ByVal text As String, ByVal parentNode As TreeNode) As Boolean
        Dim bFound As Boolean = False
        For Each node As TreeNode In parentNode.Nodes
            If node.Text.ToUpper() = text.ToUpper Then
                ' Example: a parent holding only "A" disappears completely when "A" is deleted,
                ' while a parent with two children keeps the other one.
                If Not IsNothing(node.Parent) AndAlso node.Parent.Nodes.Count = 1 Then
                    node.Parent.Remove()
                    bFound = True
                Else
                    bFound = True
                    node.Remove()
                End If
            End If
            ' Children are searched recursively, and the recursive result replaces bFound for this
            ' level.
            If node.Nodes.Count > 0 Then
                bFound = DeleteTreeNodes(Nid, text, node)
            End If
            If bFound Then Exit For
        Next
        Return bFound
    End Function
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Moves to the next form in the data-entry sequence stored in garrDEForms.
        FindAndDisplayThisAppForm("DE", GetNavigationForm(garrDEForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Cancel closes this data-entry tab only after the user confirms with OK.
        Dim oDEmsg As DI5_MessageBox.frmMessage.Msg_Buttons
        oDEmsg = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
        If oDEmsg = DI5_MessageBox.frmMessage.Msg_Buttons.OK Then gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Moves to the previous form in the same sequence.
        FindAndDisplayThisAppForm("DE", GetNavigationForm(garrDEForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Jumps directly to the form picked in the navigation bar.
        FindAndDisplayThisAppForm("DE", sFormName)
    End Sub

    ''' <summary>
    ''' Applies the font, window title, step caption ("DE_STEP_5" from the language file) and the
    ''' navigation form list and texts.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        Me.Text = "Data Entry - Source Entery"
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "DE_STEP_5")
        uc_DI5_NavigationBar1.diprop_SetForms = garrDEForms
        SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)
        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Sets the tree to 35 percent of the width. Horizontal docking stacks the lists and sizes them
    ''' from the primary screen's working area. Side-by-side docking splits the remaining width
    ''' evenly; for example, width 1000 with a 350 tree and two 4-pixel splitters gives (1000 - 350
    ''' - 4 - 4) / 2 = 321 for each list.
    ''' </summary>
    Private Sub DockingViews()
        pnlTree.Width = Me.Width * 0.35
        If gbDockHorizontally Then

            SpltSel.Dock = DockStyle.Top
            pnlAvl.Dock = DockStyle.Top
            pnlAvl.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltSel.Width
            pnlSel.Width = pnlAvl.Width

        Else
            SpltSel.Dock = DockStyle.Left
            pnlAvl.Dock = DockStyle.Left
            pnlAvl.Width = (Me.Width - pnlTree.Width - SpltSel.Width - SpltTree.Width) / 2
            pnlSel.Width = pnlAvl.Width
        End If

        ' Context menus, full-row selection and visible selection are reapplied, then the captions
        ' and column widths are recomputed for the new widths.
        lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl
        lstSel.ContextMenu = gfrmMain.mnu_CtxSel
        lstAvl.FullRowSelect = True
        lstSel.FullRowSelect = True
        lstAvl.HideSelection = False
        lstSel.HideSelection = False
        SetlistCaption()
        ResizeColumnWidths()
    End Sub

    Private Sub CustomizeScreen()
        ' The bottom toolbar line gets its gradient, and the splitters are styled.
        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetSplitters(Me)
    End Sub

    ''' <summary>
    ''' Sets the list panel captions and the localized tooltips of the arrow buttons; any failure
    ''' while reading language strings is swallowed.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        Try
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
            SetLabelPanel(lblPanSel, "SELECTED", "")
            If moToolTip Is Nothing Then moToolTip = New ToolTip
            With moToolTip
                .SetToolTip(btnTrSelAll, GetLngStringValue(xmlDoc, "SELECTALL"))
                .SetToolTip(btnTrAutoselect, GetLngStringValue(xmlDoc, "AUTOSELECT"))
                .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnAvlSelAll, GetLngStringValue(xmlDoc, "SELECTALL"))
                .SetToolTip(btnavlautoselect, GetLngStringValue(xmlDoc, "AUTOSELECT"))
                .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnselremoveall, GetLngStringValue(xmlDoc, "REMOVEALL"))
            End With

        Catch ex As Exception
        End Try
        xmlDoc = Nothing
    End Sub

    ''<summary>
    ''Purpose : Purpose of this procedure is to fill All the Source list.
    ''        
    ''Pass parameters : bSelected  for selected list
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Private Sub FillAllList(ByVal bSelected As Boolean)
        Dim varRow As DataRowView = Nothing
        Dim classifaction As AppGeneral.ClassificationType
        Dim i As Integer = -1
        classifaction = AppGeneral.ClassificationType.Source

        For Each varRow In ExecuteMethod("SelectAllSource")
            AddToList(bSelected, varRow("IC_NId").ToString(), varRow("IC_Name").ToString, True)
        Next
        gbde_Selectionchange = True
        lstAvl.ResumeLayout()
    End Sub

    ''<summary>
    ''Purpose : Purpose of this procedure is to fill the tree for source classification
    ''        Source fill tree functions are different due to different table for reporting unit
    ''        table in ti.db
    ''Pass parameters : None
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Private Sub FillTreeNodes(ByVal id As Integer, ByVal tag As Integer, _
                              Optional ByVal sChildText As String = Nothing, _
                              Optional ByVal bEdit As Boolean = False)
        ' Adds, replaces or removes one tree node for the dialog and import events. The target
        ' parent is the root for tag -1, or otherwise a direct child of the root with that tag. An
        ' empty child text means removal, and bEdit removes the old node with the same id before
        ' the new one is added.
        Dim ctr As Integer
        Dim trn As New TreeNode
        Dim classifaction As AppGeneral.ClassificationType
        Dim ctrFlag As Boolean

        classifaction = AppGeneral.ClassificationType.Source
        Dim child As TreeNode
        Try
            ' Only the root's direct children are searched, so parent tags deeper than the first
            ' level are not matched.
            If tag = -1 Then
                trn = If(m_tvw.Nodes.Count > 0, m_tvw.Nodes(0), Nothing)
            Else
                For ctr = 0 To m_tvw.Nodes(0).GetNodeCount(False) - 1
                    If m_tvw.Nodes(0).Nodes(ctr).Tag = tag Then
                        trn = m_tvw.Nodes(0).Nodes(ctr)
                        Exit For
                    End If
                Next ctr
            End If
            ' An omitted sChildText is Nothing, which equals "" in Visual Basic string comparison,
            ' so the default call also takes this removal branch.
            If sChildText = "" Then
                ' GetNodeCount(True) counts all descendants. With more than one, only the child
                ' whose Tag equals id is removed; with one or none, the parent node itself is
                ' removed.
                If trn.GetNodeCount(True) > 1 Then
                    For ctr = 0 To trn.GetNodeCount(False) - 1
                        If trn.Nodes(ctr).Tag = id Then
                            trn = trn.Nodes(ctr)
                            trn.Remove()
                            Return
                        End If
                    Next ctr
                    Return
                Else
                    trn.Remove()
                    Return
                End If
            End If
            ' When the tree has no root yet, a localized root tagged -1 is created so the new node
            ' has a parent.
            If IsNothing(trn) Then
                child = New TreeNode
                child.Text = GetLngStringValue(GetLanguageFile(""), classifaction.ToString())
                child.Tag = -1
                m_tvw.Nodes.Add(child)
                trn = child
                child = Nothing
            End If
            ctrFlag = False


            ' During an edit the old node is dropped first, so the renamed node is added at the
            ' end of its parent's children.
            If bEdit = True Then
                For ctr = 0 To trn.GetNodeCount(False) - 1
                    If trn.Nodes(ctr).Tag = id Then
                        trn.Nodes(ctr).Remove()
                        ctrFlag = True
                        Exit For
                    End If
                Next
            End If

            child = New TreeNode
            child.Text = sChildText
            child.Tag = id.ToString
            '<pisp2>
            If gbPiSP2 = True Then
                Dim img1 As Image = LoadImage(id)
                If Not img1 Is Nothing Then
                    imgList.Images.Add(img1)
                    child.ImageIndex = imgList.Images.Count - 1
                    child.SelectedImageIndex = imgList.Images.Count - 1
                Else
                    child.ImageIndex = 0
                    child.SelectedImageIndex = 0
                End If
            End If
            '</pisp2>
            trn.Nodes.Add(child)
            child = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without a parent, creates the root tagged -1 with the localized classification name and
    ''' loads the top level under it. With a parent that already has descendants, it only expands
    ''' the parent. Children come from Indicator_GetTreeNodes for the Source classification, keyed
    ''' by the parent's Tag.
    ''' </summary>
    Public Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing)
        Dim varRow As DataRowView
        Dim oRootNode As TreeNode
        Dim oChildNode As TreeNode
        Dim oDv As DataView
        Dim classifaction As AppGeneral.ClassificationType = AppGeneral.ClassificationType.Source

        'Put the Classifcation as the main root node
        If IsNothing(p_ParentNode) Then
            oRootNode = New TreeNode
            oRootNode.Text = GetLngStringValue(GetLanguageFile(""), classifaction.ToString())
            oRootNode.Tag = -1
            m_tvw.Nodes.Add(oRootNode)
            p_ParentNode = oRootNode
            oRootNode = Nothing
        Else
            ' A parent with any existing descendant is treated as already loaded, so no new query
            ' is made.
            If p_ParentNode.GetNodeCount(True) > 0 Then
                'Parent already expanded and children available
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If
        '<pisp2>
        If gbPiSP2 = True Then
            ' The default icon is copied into slot 0 only once, when the image list is still
            ' empty, and then the tree is given the image list.
            If imgList.Images.Count <= 0 Then
                imgList.Images.Add(gfrmMain.imgList16X16.Images(14))
                m_tvw.ImageList = imgList
            End If
        End If
        '</pisp2>
        Threading.Thread.Sleep(1000)

        ' The parent's Tag may be an Integer (-1 for the root) or an id string, so it is cast to
        ' Integer for the query.
        oDv = ExecuteMethod("Indicator_GetTreeNodes", classifaction, CType(p_ParentNode.Tag, Integer))
        For Each varRow In oDv
            oChildNode = New TreeNode
            oChildNode.Text = varRow.Item("IC_Name").ToString()
            oChildNode.Tag = varRow.Item("IC_NID").ToString()

            '<pisp2>
            If gbPiSP2 = True Then
                ' Each child's icon is loaded by its id; a missing icon falls back to slot 0.
                Dim img1 As Image = LoadImage(varRow.Item("IC_NID"))
                If Not img1 Is Nothing Then
                    imgList.Images.Add(img1)
                    oChildNode.ImageIndex = imgList.Images.Count - 1
                    oChildNode.SelectedImageIndex = imgList.Images.Count - 1
                Else
                    oChildNode.ImageIndex = 0
                    oChildNode.SelectedImageIndex = 0
                End If
            End If
            '</pisp2>
            p_ParentNode.Nodes.Add(oChildNode)
            oChildNode = Nothing
        Next


    End Sub

    ''' <summary>
    ''' Fills the available list for the selected tree node. The root (Tag -1) lists every source
    ''' and returns False. A node whose parent is not the root returns False without adding
    ''' anything. A first-level node lists its children and returns True after refreshing the counts
    ''' itself.
    ''' </summary>
    Private Function FillListSaving(ByVal sender As TreeView, Optional ByVal p_ParentNode As TreeNode = Nothing) As Boolean
        Dim varRow As DataRowView
        Dim iCurrentNodeId As Integer
        Dim bFoundFilled As Boolean

        If m_tvw.SelectedNode.Tag = -1 Then
            FillAllList(False)
            Return False
        End If
        If m_tvw.SelectedNode.Parent.Tag <> -1 Then Return False
        If IsNothing(m_tvw.SelectedNode) Then Exit Function
        iCurrentNodeId = m_tvw.SelectedNode.Tag
        lstAvl.SuspendLayout()

        ' Rows are read for p_ParentNode, which the AfterSelect handler passes as the selected
        ' node itself.
        For Each varRow In ExecuteMethod("Indicator_GetTreeNodes", AppGeneral.ClassificationType.Source, CType(p_ParentNode.Tag, Integer))
            ' IC_Global is read as text and converted with CBool, so it must hold a Boolean or
            ' numeric value.
            AddToList(False, varRow("IC_NId").ToString, varRow("IC_Name").ToString, CBool(varRow("IC_Global").ToString))
        Next
        bFoundFilled = True
        ShowCount()
        lstAvl.ResumeLayout()
        Return bFoundFilled

    End Function

    ''<summary>
    ''Purpose :Purpose of this procedure is to add items to any list control.
    ''          Allows saving of selections in UserSelections variables and strings.
    ''Pass parameters : Columns of those tables from which listview are to be filled
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Private Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_SourceName As String, ByVal p_IndicatorGlobal As Boolean, Optional ByVal p_NewSelections As Boolean = True)

        ' Duplicates are checked only for the selected list when p_NewSelections is True: an id
        ' already in the comma-split selection string is skipped. For example, with Source "3,7",
        ' adding "7" is skipped and adding "5" gives "3,7,5". AddSelections passes False because
        ' those ids are already in the string.
        Dim itm As ListViewItem
        Dim bUnique As Boolean = True
        Dim ar() As String = Split(goUserSelection.Source, ",")
        If p_SelectedList Then
            If Array.IndexOf(ar, p_ID) > -1 Then
                If p_NewSelections Then    'avoid duplicate indicator in list
                    bUnique = False
                End If
            End If
        End If

        If bUnique = True Then
            itm = New ListViewItem
            itm.Tag = p_ID
            itm.ImageIndex = 0
            itm.Text = p_SourceName
            If p_SelectedList Then
                lstSel.Items.Add(itm)
            Else
                lstAvl.Items.Add(itm)
            End If
            itm = Nothing
            ' Any added item marks the data view as changed.
            gbChangeDataview = True
            If p_SelectedList Then
                If p_NewSelections Then

                    ' A comma is inserted only between ids, so the string never starts with a
                    ' comma.
                    If goUserSelection.Source.Length > 0 Then
                        goUserSelection.Source = goUserSelection.Source & ","
                    End If
                    goUserSelection.Source = goUserSelection.Source & p_ID
                End If
            End If
        End If
        ar = Nothing

    End Sub

    ''<summary>
    ''Purpose : Purpose of this procedure is to add already fetched item to selected list
    ''        from saved selections.
    ''Pass parameters : None
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Private Sub AddSelections()
        ' Rebuilds the selected list from the saved selection string. Nothing happens when the
        ' string is empty, and the string itself is not changed because AddToList is called with
        ' p_NewSelections False.
        If goUserSelection.Source.Length = 0 Then Exit Sub
        Dim oDv As DataView
        Dim varRow As DataRowView = Nothing
        Dim arr() As String = Split(goUserSelection.Source, ",")

        oDv = ExecuteMethod("Source_GetSelection", goUserSelection.Source)

        For Each varRow In oDv
            AddToList(True, varRow("IC_NID").ToString(), varRow("IC_Name").ToString, False, False)
        Next
        oDv.Dispose()
        oDv = Nothing
        varRow = Nothing
        arr = Nothing
        ShowCount()
    End Sub

    ''' <summary>
    ''' Reads the identity of the most recent insert on the database connection and raises the same
    ''' handler the add dialog uses, so the node is added under parentid. It must be called right
    ''' after the insert whose id it needs.
    ''' </summary>
    Private Sub FillTNode(ByVal parentid As Integer, ByVal sValue As String)
        Dim id As Integer
        id = goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
        If parentid = -1 Then
            frm_addSource_add_Source_apply(id, parentid, sValue, False)
        Else
            frm_addSource_add_Source_apply(id, parentid, sValue, False)
        End If
    End Sub

    ''' <summary>
    ''' Renames the tree control to "tvw" plus the classification name; for Source this is
    ''' "tvwSource", which ShowInformation matches after lowercasing.
    ''' </summary>
    Private Sub CreateTreeView(ByVal p_Classification As AppGeneral.ClassificationType)
        Dim p_bAssignImageList As Boolean = False

        Dim p_treeView As String = "tvw" + p_Classification.ToString()
        Me.m_tvw.Name = p_treeView
    End Sub

    ''' <summary>
    ''' Clears both lists' columns and items, sets the selected list's background colour and applies
    ''' the saved docking layout. Horizontal docking also shows the dock button as checked.
    ''' </summary>
    Private Sub FormatListViews()
        lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl
        lstSel.ContextMenu = gfrmMain.mnu_CtxSel
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()
        lstSel.Columns.Clear()
        lstSel.Items.Clear()
        lstAvl.LabelWrap = True
        lstSel.LabelWrap = True
        lstAvl.Cursor = Cursors.Hand
        lstSel.Cursor = Cursors.Hand
        lstSel.BackColor = ColorTranslator.FromHtml(gsSelListBGColor)
        If gbDockHorizontally = True Then
            SpltSel.Dock = DockStyle.Top
            pnlAvl.Dock = DockStyle.Top
            pnlAvl.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltTree.Width
            pnlSel.Width = pnlAvl.Width
            DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button) = True
        Else
            SpltSel.Dock = DockStyle.Left
            pnlAvl.Dock = DockStyle.Left
            pnlAvl.Width = 0.35 * Me.Width
            pnlSel.Width = pnlAvl.Width
        End If

        SetlistCaption()
        ResizeColumnWidths()

    End Sub
    ''' <summary>
    ''' Recreates a single localized column in each list at 95 percent of its panel width. For
    ''' example, a 350-pixel panel gives CInt(332.5), which is 332 because CInt rounds halves to
    ''' even.
    ''' </summary>
    Private Sub SetlistCaption()
        Dim xMlDoc As Xml.XmlDocument = GetLanguageFile("")
        With lstAvl

            .Columns.Clear()
            lstSel.Columns.Clear()
            .Columns.Add(GetLngStringValue(xMlDoc, "SOURCECOMMON"), CInt(pnlAvl.Width * 0.95), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(xMlDoc, "SOURCECOMMON"), CInt(pnlSel.Width * 0.95), HorizontalAlignment.Left)

        End With
        xMlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Stretches each list's only column to the full panel width when the column exists; errors are
    ''' ignored.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Dim iFactor As Integer = 0
        Try
            If lstAvl.Columns.Count > 0 Then
                iFactor = 0
                If lstAvl.Items.Count > 0 Then iFactor = SystemInformation.VerticalScrollBarWidth
                lstAvl.Columns(0).Width = pnlAvl.Width
            End If

            If lstSel.Columns.Count > 0 Then
                iFactor = 0
                If lstSel.Items.Count > 0 Then iFactor = SystemInformation.VerticalScrollBarWidth
                lstSel.Columns(0).Width = pnlSel.Width
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the available column as wide as its panel whenever the panel is resized.
    ''' </summary>
    Private Sub pnlAvl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAvl.Resize
        If lstAvl.Columns.Count > 0 Then
            lstAvl.Columns(0).Width = pnlAvl.Width
        End If
    End Sub
    ''' <summary>
    ''' Keeps the selected column as wide as its panel whenever the panel is resized.
    ''' </summary>
    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        If lstSel.Columns.Count > 0 Then
            lstSel.Columns(0).Width = pnlSel.Width
        End If
    End Sub

#Region "Importing parameters"
    ''' <summary>
    ''' Imports the sources chosen in the look-in dialog. Its values are split into parallel arrays
    ''' indexed by the same counter: parent names, source ids, source names, metadata and XSLT data
    ''' and files. For each source, the parent is found or created, the source is inserted for every
    ''' language table and added to the tree, and it is linked to an XSLT record. Icons and metadata
    ''' are copied when the icon feature is on.
    ''' </summary>
    Public Sub ApplyImportValues()

        'Arguments
        Dim sParentArr() As String
        Dim sNidArr() As String
        Dim sOptionsArr() As String
        Dim sMetaDataArr() As String
        Dim sXSLTDataArr() As String
        Dim sXSLTFileArr() As String

        Dim sQuery As String
        Dim sAttrNId As String
        Dim iCtr As Integer
        Dim ctr1 As Integer
        Dim element() As String = Nothing
        Dim icnid As String
        Dim structrefid As String
        Dim outXmlConentTable As String = String.Empty
        Dim dicCorNidMetaData As New Dictionary(Of String, String)
        Dim dicIconElement As New Dictionary(Of String, String)

        Try

            ' A selection count of -1 is accepted as well as any positive count.
            If gfrmDELookin.GetSelectionsCount > 0 Or gfrmDELookin.GetSelectionsCount = -1 Then
                Me.Cursor = Cursors.WaitCursor
                Dim str As String
                'Divide Selections into Arrays
                sParentArr = gfrmDELookin.GetSelectionParentName.Split(",")
                sNidArr = Split(gfrmDELookin.SelectedNids, ",")
                sOptionsArr = gfrmDELookin.GetSelections.Split(",")
                sMetaDataArr = Split(gfrmDELookin.GetSelectionMetaData, "{{~}}")
                sXSLTDataArr = Split(gfrmDELookin.GetSelectionXSLTData, "{{~}}")
                sXSLTFileArr = Split(gfrmDELookin.GetSelectionXSLTFile, "{{~}}")
                str = LanguageTblInformationForDE()
                If str <> "" Then element = Split(str, "[{~~}]")
                ' The progress bar runs from 0 to the last index of the source array.
                SetProgressbar(0, sOptionsArr.Length - 1)
                For iCtr = 0 To sOptionsArr.Length - 1
                    goStatusBar.progressBar.Value = iCtr
                    sAttrNId = ""
                    sQuery = goDE_Queries.CheckParentName(sParentArr(iCtr))
                    Dim dtParentID As DataTable = goDE_DB.ExecuteDataset(sQuery).Tables(0)

                    ' When the parent already exists and a source with the same name sits under
                    ' it, that source is skipped.
                    If dtParentID.Rows.Count > 0 Then

                        'Parrent Found
                        sAttrNId = dtParentID.Rows(0)(0)
                        sQuery = goDE_Queries.DB_SelectISO(CInt(sAttrNId), sOptionsArr(iCtr))
                        If goDE_DB.ExecuteDataset(sQuery).Tables(0).Rows.Count <> 0 Then Continue For

                    Else

                        'New Parrent
                        For ctr1 = 0 To element.Length - 1
                            sQuery = goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sParentArr(iCtr), sOptionsArr(iCtr), "", GetGUID().ToUpper(), 0, -1, "_" + element(ctr1))
                            goDE_DB.ExecuteNonQuery(sQuery)
                        Next
                        sAttrNId = goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                        TruncateTransactionLog()
                        'Add to GUI
                        FillTNode(-1, sParentArr(iCtr))
                    End If
                    dtParentID = Nothing

                    ' The source itself is inserted once per language table under the parent id,
                    ' with quotes removed from its metadata.
                    For ctr1 = 0 To element.Length - 1
                        sQuery = goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sParentArr(iCtr), sOptionsArr(iCtr), RemoveQuotes(sMetaDataArr(iCtr)), GetGUID().ToUpper(), CInt(sAttrNId), -1, "_" + element(ctr1))
                        goDE_DB.ExecuteNonQuery(sQuery)
                    Next
                    icnid = goDE_DB.ExecuteScalar("Select @@Identity")
                    TruncateTransactionLog()
                    'This is for source Name as Parent
                    FillTNode(CInt(sAttrNId), sOptionsArr(iCtr))
                    icnid = goDE_DB.ExecuteScalar("Select @@Identity")
                    ' An existing XSLT reference for the new source is reused; otherwise the
                    ' look-in XSLT text and file are inserted and the new identity is taken.
                    Dim dtinformationxslt As DataTable = goDE_DB.ExecuteDataset(goDE_Queries.DB_InformationCheckXSLT(icnid, False)).Tables(0)

                    If dtinformationxslt.Rows.Count > 0 Then
                        structrefid = dtinformationxslt.Rows(0)("XSLT_NId")
                    Else

                        goDE_DB.ExecuteNonQuery(goDE_Queries.DB_InsertXSLT(RemoveQuotes(sXSLTDataArr(iCtr)), sXSLTFileArr(iCtr), True))

                        structrefid = goDE_DB.ExecuteScalar("Select @@Identity")

                        TruncateTransactionLog()
                    End If
                    dtinformationxslt = Nothing
                    If gbPiSP2 Then
                        ' Icon import needs a positive id for the newly inserted source.
                        If icnid.Length > 0 AndAlso CInt(icnid) > 0 Then
                            ' ImportElement returns a map from icon names in the source database to
                            ' those in this one ("Icon_NId.Icon_Type"); RenameIcons puts the new names
                            ' into the metadata text before it is saved.
                            dicIconElement = GaltaRio.UserInterface.TALMENEX.clsIcons.ImportElement(CInt(sNidArr(iCtr)), CInt(icnid), GaltaRio.UserInterface.TALMENEX.clsIcons.ElementTypes.Classification, gfrmDELookin.SourceQueries, gfrmDELookin.SourceDatabase, goDE_Queries, goDE_DB)
                            dicCorNidMetaData = GaltaRio.UserInterface.TALMENEX.clsIcons.ImportElement(CInt(sNidArr(iCtr)), CInt(icnid), GaltaRio.UserInterface.TALMENEX.clsIcons.ElementTypes.MetadataSource, gfrmDELookin.SourceQueries, gfrmDELookin.SourceDatabase, goDE_Queries, goDE_DB)
                            outXmlConentTable = GaltaRio.UserInterface.TALMENEX.clsIcons.RenameIcons(RemoveQuotes(sMetaDataArr(iCtr)), dicCorNidMetaData)
                            UpdateSourceInfo(outXmlConentTable, "", CInt(icnid))
                        End If
                    End If
                    ' Links the new source to the XSLT record found or created above.
                    goDE_DB.ExecuteNonQuery(goDE_Queries.DB_InsertXSLT(icnid, structrefid, False))
                    TruncateTransactionLog()
                Next

            End If
        Catch ex As Exception
            ' Any failure stops the remaining imports and shows the error; the cursor and progress
            ' bar are always restored.
            ShowErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
            goStatusBar.progressBar.Visible = False
        End Try
        Threading.Thread.Sleep(1000)
    End Sub

    ''<summary>
    ''Purpose : Update Indicator Information to the database. Updating can be done for IC_Info or 
    ''           indicator metadata (OtherInfo)
    ''Pass parameters : Info to be updated, Indicator name and ID to update
    ''</summary>
    ''<Remarks>
    ''</Remarks>
    Public Function UpdateSourceInfo(ByVal sInfo As String, Optional ByVal sSrcName As String = "", Optional ByVal iSrcNId As Integer = -1) As Integer

        If sSrcName.Length > 0 Then
            '-- update IC_Info in Indicator
            goDE_DB.ExecuteNonQuery(goDE_Queries.DB_Update_IC_Info(RemoveQuotes(sInfo), sSrcName, DI5_DAQuery.Queries.IDType.Name))
        Else
            '-- update only the IC_Info
            goDE_DB.ExecuteNonQuery(goDE_Queries.DB_Update_IC_Info(RemoveQuotes(sInfo), CStr(iSrcNId), DI5_DAQuery.Queries.IDType.NId))
        End If

    End Function

#End Region

    ''' <summary>
    ''' Forwards the dialog's node data to FillTreeNodes. An edit also renames the first highlighted
    ''' available item, so an edit event needs an available selection.
    ''' </summary>
    Private Sub frm_addSource_add_Source_apply(ByVal ID As Integer, ByVal p_iParentNode As Integer, ByVal sChildText As String, ByVal bEdit As Boolean) Handles frm_addSource.add_Source_apply
        FillTreeNodes(ID, p_iParentNode, sChildText, bEdit)
        If bEdit = True Then
            lstAvl.SelectedItems(0).Text = sChildText
        End If
    End Sub
    ''' <summary>
    ''' Builds a table of the selected list's ids and names, with the id column as a unique primary
    ''' key, so a repeated tag would make Rows.Add throw. Global is always False. The table is
    ''' returned from inside a new DataSet.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim oDt As New DataTable
        Dim ar(0) As DataColumn
        With oDt
            ar(0) = .Columns.Add("Indicator_NId", GetType(Integer))
            ar(0).Unique = True
            .PrimaryKey = ar
            .Columns.Add("Indicator_Name", GetType(String))
            .Columns.Add("Indicator_Global", GetType(Boolean))
        End With

        For Row As Integer = 0 To lstSel.Items.Count - 1
            Dim oNewRow As DataRow = oDt.NewRow()
            oNewRow("Indicator_NId") = lstSel.Items(Row).Tag
            oNewRow("Indicator_Name") = lstSel.Items(Row).Text
            oNewRow("Indicator_Global") = False

            oDt.Rows.Add(oNewRow)
        Next
        oDt.AcceptChanges()
        Dim oDs As New DataSet
        oDs.Tables.Add(oDt)
        Return oDs.Tables(0)

    End Function
    ''' <summary>
    ''' With bHighlighted, removes the highlighted selected items and rebuilds the selection string
    ''' from what remains. Otherwise it empties both the string and the list. Either way the counts
    ''' are refreshed and both change flags are set.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim oLstItem As ListViewItem

        If bHighlighted Then
            For Each oLstItem In lstSel.SelectedItems
                oLstItem.Remove()
            Next
            UpdateUserSelectionsForIndicator()
        Else
            goUserSelection.Source = ""
            lstSel.Items.Clear()
        End If

        ShowCount()

        gbChangeDataview = True
        gbde_Selectionchange = True
    End Sub


    ''<summary>
    ''Purpose :   Contructs User Selection varibles for Indicator when concepts are removed (through both
    ''          individual delete and delete all)
    ''Pass Parameters :    None, the selected list tag in UserSelections variables is created
    ''</summary>
    ''<Remarks> 
    ''</Remarks>
    Private Sub UpdateUserSelectionsForIndicator()
        goUserSelection.Source = ""
        Dim oLstItem As ListViewItem

        For Each oLstItem In lstSel.Items

            If goUserSelection.Source.Length > 0 Then
                goUserSelection.Source = goUserSelection.Source & ","
            End If
            goUserSelection.Source = goUserSelection.Source & oLstItem.Tag.ToString
        Next

    End Sub

    ''' <summary>
    ''' With bReturn, returns the stored count. Otherwise it writes the item count of each list into
    ''' its panel caption, leaving the number off when a list is empty, and returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer
        If bReturn Then
            ShowCount = miAvlLstCount
        Else
            If lstAvl.Items.Count > 0 Then
                SetLabelPanel(lblPanAvl, "AVAILABLE", CStr(lstAvl.Items.Count))
            Else
                SetLabelPanel(lblPanAvl, "AVAILABLE", "")
            End If
            If lstSel.Items.Count > 0 Then
                SetLabelPanel(lblPanSel, "SELECTED", CStr(lstSel.Items.Count))
            Else
                SetLabelPanel(lblPanSel, "SELECTED", "")
            End If
        End If

    End Function
    ''' <summary>
    ''' Opens the source metadata sheet for whichever control has focus: the tree's selected node
    ''' (the root is excluded), or the first highlighted item of either list. Nothing opens when
    ''' there is no selection.
    ''' </summary>
    Public Sub ShowInformation()
        Dim frmInfo As frmDE_Information = Nothing
        Dim child As TreeView
        Dim ctrlName As String = Me.ActiveControl.Name.ToLower
        If ctrlName = "tvwsource" Then
            child = CType(Me.ActiveControl, TreeView)
            If IsNothing(child.SelectedNode) Then Exit Sub
            If child.SelectedNode.Tag = -1 Then Exit Sub
            frmInfo = New frmDE_Information
            frmInfo.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.SourceMetadata, -1, -1, child.SelectedNode.Tag, -1, True)

        ElseIf ctrlName = "lstavl" Then
            If lstAvl.SelectedItems.Count = 0 Then Exit Sub
            frmInfo = New frmDE_Information
            frmInfo.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.SourceMetadata, -1, -1, lstAvl.SelectedItems(0).Tag, -1, True)
        ElseIf ctrlName = "lstsel" Then
            If lstSel.SelectedItems.Count = 0 Then Exit Sub
            frmInfo = New frmDE_Information
            frmInfo.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.SourceMetadata, -1, -1, lstSel.SelectedItems(0).Tag, -1, True)
        End If
        If frmInfo Is Nothing Then Exit Sub
        frmInfo.ShowDialog()
        frmInfo = Nothing


    End Sub

    ''' <summary>
    ''' With no node, expands the root node in seven passes of the loop. With a node, expands each
    ''' ancestor recursively up to the root.
    ''' </summary>
    Private Sub ExpandRootNode(ByVal oNode As TreeNode)
        Dim i As Integer = 0
        If IsNothing(oNode) Then
            Do
                If Not IsNothing(m_tvw) Then
                    If m_tvw.Nodes.Count > 0 Then
                        m_tvw.Nodes(0).Expand()
                    End If
                End If
                i = i + 1
            Loop Until i > 6
        Else
            If Not IsNothing(oNode.Parent) Then
                oNode.Parent.Expand()
                ExpandRootNode(oNode.Parent)
            End If
        End If

    End Sub

    ''<summary>
    ''Purpose :         Initializes and fills the treeview and listviews (selection and available).
    ''                  Applies gradient caption bar.
    ''                  Called from activateform(true), that is only once when form is activated.
    ''                  Also activated when database changes (to update the grids and list controls)
    ''Pass Parameters : None
    ''</summary>
    ''<Remarks> 
    ''</Remarks>
    Public Sub InitializeDataControls()
        Dim ctr As Integer
        FormatListViews()

        AddSelections()
        CreateTreeView(mClassifactionType)
        m_tvw.Nodes.Clear()

        FillTree()
        For ctr = 0 To m_tvw.TopNode.GetNodeCount(False) - 1
            FillTree(m_tvw.TopNode.Nodes(ctr))
        Next

        ShowCount()


    End Sub

    ''' <summary>
    ''' Accepts the selected-items collection dragged from the available list, read by the first
    ''' data format offered. Each item is added to the selected list, and duplicates are skipped by
    ''' AddToList.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim oSelLstItemCol As ListView.SelectedListViewItemCollection
        oSelLstItemCol = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oSelLstItemCol Is Nothing Then Exit Sub

        Dim itm As ListViewItem
        Dim bGlobal As Boolean = False
        Dim sTag As String = ""
        Dim bInsertedAt As Boolean = False
        Dim sIndex As String = ""
        Dim bGlobalDragging As Boolean = False

        For Each itm In oSelLstItemCol

            ' Global status is read from the first sub-item's fore colour.
            If itm.SubItems(0).ForeColor.Equals(goGlobalColor) = True Then
                bGlobal = True
            End If


            AddToList(True, itm.Tag.ToString, itm.SubItems(0).Text, bGlobal)

        Next

        ShowCount()

    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        ' Text data is copied when only the left mouse button is held (KeyState 1) and moved
        ' otherwise; any other data allows all effects.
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

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' The drag carries the available list's SelectedItems collection, which lstSel_DragDrop
        ' casts back.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)

        gbde_Selectionchange = True
    End Sub

    ''' <summary>
    ''' Renames the first direct child of the root whose Tag equals NodeId; deeper nodes are not
    ''' searched.
    ''' </summary>
    Private Sub frm_addSource_Update_Node_Text(ByVal NodeId As Integer, ByVal NodeText As String) Handles frm_addSource.Update_Node_Text
        Dim child As New TreeNode
        child = m_tvw.Nodes(0)
        Dim ctr As Integer
        For ctr = 0 To child.GetNodeCount(False) - 1
            If child.Nodes(ctr).Tag = NodeId Then
                child.Nodes(ctr).Text = NodeText
                Exit Sub

            End If
        Next
    End Sub
    ''<code>DeleteImage used to delete icon.</code>
    ''<value>image id source name</value>
    Private Sub DeleteImage(ByVal iSrcNId As Integer)
        ' Runs the icon query built with mode 3 for this source id; any error is ignored.
        Try
            Dim existCount As Integer
            existCount = goDE_DB.ExecuteNonQuery(goDE_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "C", iSrcNId.ToString()))
            If existCount = 1 Then
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Loads the first column of the first row returned by the icon query (mode 4) as image bytes.
    ''' It returns Nothing when there is no table, no row or any error, and the adapter and data set
    ''' are disposed either way.
    ''' </summary>
    Private Function LoadImage(ByVal iSrcNId As Integer) As Image
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim ds As DataSet = Nothing
        Try
            da = New OleDb.OleDbDataAdapter(goDE_Queries.FetchAndUpdateIcons(4, "Icons", "", 0, 0, "C", iSrcNId.ToString()), CType(goDE_DB.GetConnection, OleDb.OleDbConnection))
            ds = New DataSet
            da.Fill(ds)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The memory stream is left open because an image from Image.FromStream needs
                    ' its stream for as long as the image exists.
                    Dim ms1 As New MemoryStream(CType(ds.Tables(0).Rows(0).Item(0), Byte()))
                    Return Image.FromStream(ms1)  'Returning Image values
                Else
                    Return Nothing
                End If

            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            If Not IsNothing(da) Then da.Dispose() : da = Nothing
            If Not IsNothing(ds) Then ds.Dispose() : ds = Nothing
        End Try
    End Function

End Class
