' Lets the user pick areas for data entry from a lazily loaded area tree, an available list and a
' selected list, with an optional shapefile map where areas can be picked by clicking. Clicking a
' tree node fills lstAvl from the database. Buttons, double-clicks, keys, drag and drop,
' auto-select queries and map clicks all funnel through AddToList into lstSel. The shared string
' goUserSelection.Areas holds the selected area Nids joined by commas and follows lstSel, either
' by appending in AddToList or by rebuilding in UpdateUserSelectionsForArea. ActivateForm runs on
' load and on each activation and rebuilds the tree, both lists and the map toolbar from that
' string.
Imports GaltaRio.UserInterface.Commands
Imports GaltaRio.UserInterface.Mapping
Imports DI5_INIFile
Imports DI5_MessageBox.frmMessage
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports DI5_XPControls.Forms.Controls

Partial Public Class FrmDE_Area

#Region "Declarations"
    ''' <summary>
    ''' Deepest area level, read from Area_GetMaxLevel on load; it bounds the level choices offered
    ''' in CmbLevel.
    ''' </summary>
    Private m_MaxLevel As Integer = 0
    Private m_DeletePressed As Boolean = False

    ''' <summary>
    ''' Current mouse tool on the map. The mouse handlers act only on ZoomInRect, ZoomIn, ZoomOut,
    ''' Pan and MapSelect, so under Select_Default a click on the map does nothing.
    ''' </summary>
    Private Enum MapFunction
        Select_Default = -1
        FullExtent = 1
        ZoomInRect = 2
        ZoomIn = 3
        ZoomOut = 4
        Pan = 5
        MapSelect = 6
    End Enum

    Private moLoadItm As ListViewItem

    ''' <summary>
    ''' Re-entrancy guard for ActivateForm, which runs from Load and from every Activated event.
    ''' </summary>
    Private bProcessing As Boolean

    ''' <summary>
    ''' True while the name list is shown in place of the map panel. While it is set, painting, map
    ''' selection sync and map loading on tree clicks are skipped.
    ''' </summary>
    Private mbByName As Boolean
    Private moMap As Map
    ''' <summary>
    ''' Pixel where the mouse was pressed on picMap; it is the start corner for rectangle zoom and
    ''' the start point for a pan.
    ''' </summary>
    Private mi_MouseX As Integer
    Private mi_MouseY As Integer
    ''' <summary>
    ''' Set while a zoom rectangle is being dragged. picMap then shows a bitmap snapshot, and Paint
    ''' skips redrawing so the rubber band panel sits over a still image.
    ''' </summary>
    Private mbDrawMapRect As Boolean
    Private sMapImg As String = ""
    ''' <summary>
    ''' Remembers the label toggle so that a layer loaded later by ShowMapOfSelectedArea gets the
    ''' same label visibility.
    ''' </summary>
    Private mbShowMapLabel As Boolean = False
    ''' <summary>
    ''' True when lstAvl holds keyword search results instead of the areas of the selected tree
    ''' node. The auto-select from the available list then queries by the search text.
    ''' </summary>
    Private mbSearchOn As Boolean
    ''' <summary>
    ''' Map colours, read on load as HTML colour strings from the graphics section of da.xml and
    ''' applied each time a layer is loaded.
    ''' </summary>
    Private moMapCanvasClr As System.Drawing.Color
    Private moMapFillClr As System.Drawing.Color
    Private moMapBorderClr As System.Drawing.Color
    Private moMapSelClr As System.Drawing.Color
    Private eMapFunction As FrmDE_Area.MapFunction
    ''' <summary>
    ''' Created once in ApplyLanguageSettings and reused, so repeated activations only reset the
    ''' texts and add no new ToolTip objects.
    ''' </summary>
    Private moToolTip As ToolTip
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' For right-to-left languages the panels, lists and bars are mirrored. The arrow images on
        ' the move buttons are rotated 180 degrees in place so they point toward the other side.
        If gbRTL Then
            pnlClassification.Mirrored = gbRTL
            pnlBottom.Mirrored = gbRTL
            trvArea.Mirrored = gbRTL
            lstAvl.Mirrored = gbRTL
            lstSel.Mirrored = gbRTL
            pnlSelTop.Mirrored = gbRTL
            pnlAvlTop.Mirrored = gbRTL
            pnlTreeTop.Mirrored = gbRTL
            CmbLevel.RightToLeft = RightToLeft.Yes

            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL

            splAvl.Mirrored = gbRTL
            splTrv.Mirrored = gbRTL

            btnAvlAutoSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btntrautoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
    End Sub

#Region "Form & Controls- Events"

    ''' <summary>
    ''' Applies the font, the caption and the navigation texts from the current language file;
    ''' Activated calls it after ActivateForm.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)

        Dim oLng As Xml.XmlDocument
        oLng = AppGeneral2.GetLanguageFile()

        Me.Text = "Data Entry - Area Entry"

        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLng, "DE_STEP_4")
        ' The navigation bar lists the data entry forms in garrDEForms. Next and Previous below
        ' look up this form's neighbour by its name in that same array.
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDEForms
        AppGeneral.SetNavigationBarText(oLng, uc_DI5_NavigationBar1)

        oLng = Nothing

    End Sub
    ''' <summary>
    ''' Opens the form that follows this one in garrDEForms.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        AppGeneral.FindAndDisplayThisAppForm("DE", AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        Dim enuResult As DI5_MessageBox.frmMessage.Msg_Buttons
        ' Only a Yes answer closes the main form's current tab, which hosts this form; any other
        ' answer leaves it open.
        enuResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo)
        If enuResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    ''' <summary>
    ''' Opens the form that precedes this one in garrDEForms.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        AppGeneral.FindAndDisplayThisAppForm("DE", AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "PREV"))

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Jumps straight to the form the user picked in the navigation bar.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        AppGeneral.FindAndDisplayThisAppForm("DE", sFormName)

    End Sub

    ''' <summary>
    ''' Each activation rebuilds the form from the shared selection, so changes made on other data
    ''' entry steps show up here.
    ''' </summary>
    Private Sub FrmDE_Area_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ActivateForm()
        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' Reads the maximum level, styles and fills the form, and starts in list mode. It then creates
    ''' the map with one empty theme sized to picMap. The map colours are read last, but they are
    ''' still in place before the user can first switch to map mode and load a layer.
    ''' </summary>
    Private Sub frmArea_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim dvLevel As DataView
        dvLevel = DE_Module.ExecuteMethod("Area_GetMaxLevel")
        If dvLevel.Count <> 0 Then
            ' The first cell of the first row is the maximum level. With no rows m_MaxLevel stays
            ' 0, and CmbLevel offers only "-".
            m_MaxLevel = dvLevel.Item(0).Row.ItemArray(0).ToString
        End If
        dvLevel = Nothing
        CustomizeScreen()
        ActivateForm()
        ' Simulates a click on the name label, so the list view is docked in front and mbByName is
        ' set.
        lblName_Click(lblName, Nothing)
        mbByName = True
        moMap = New GaltaRio.UserInterface.Mapping.Map
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        Dim dt As New GaltaRio.UserInterface.Mapping.Theme
        moMap.Themes.Add(dt)

        Dim refINI As New DI5_IniFileReader(gsAppPath & "/da.xml")
        With refINI
            moMapCanvasClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_canvas_clr"))

            moMapFillClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_fill_clr"))
            moMapBorderClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_border_clr"))
            moMapSelClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_select_clr"))

        End With

    End Sub

    ''' <summary>
    ''' Splits the form width into three equal panels. Each list's first column gets two thirds of
    ''' the list width, and the second gets one third less a scrollbar width; for example, a 900
    ''' pixel form gives 300 pixel panels. Errors during resizing are swallowed.
    ''' </summary>
    Private Sub frmArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.Width <= 0 Then Exit Sub
        Try
            pnlTreeView.Width = Me.Width / 3
            pnlAvl.Width = Me.Width / 3
            pnlSel.Width = Me.Width / 3

            If lstAvl.Columns.Count > 0 Then
                lstAvl.Columns(0).Width = lstAvl.Width / 3 * 2
                lstAvl.Columns(1).Width = (lstAvl.Width / 3) - SystemInformation.VerticalScrollBarWidth
            End If

            If lstSel.Columns.Count > 0 Then
                lstSel.Columns(0).Width = lstSel.Width / 3 * 2
                lstSel.Columns(1).Width = (lstSel.Width / 3) - SystemInformation.VerticalScrollBarWidth
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' In following situations tree selection event should not occur
    ' a. Focus not on tree
    ' b. Data came from svd to be populated on load
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvArea.AfterSelect

        Dim dvDataStore As DataRowView

        ' Acts only on mouse clicks. Setting SelectedNode from code, as the tree auto-select does,
        ' therefore does not reload the available list.
        If e.Action <> TreeViewAction.ByMouse Then Exit Sub

        ' A tree click ends any keyword search, and lstAvl goes back to showing the node's areas.
        DI5_ToolBar1.diprop_SearchValue = ""
        mbSearchOn = False

        ' Children are fetched lazily, the first time a childless node is clicked.
        If e.Node.GetNodeCount(True) = 0 Then
            FillTree(e.Node)
        End If

        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("-")

        Dim iLvlGot As Integer
        ' Depth of the clicked node counted from the root: the root gives 1 and its child 2. For a
        ' node at "Area\Country\Region" the depth is 3, so CmbLevel offers "-", 3, 4 and so on up
        ' to m_MaxLevel.
        iLvlGot = Split(e.Node.FullPath, "\").Length

        For iCount As Integer = iLvlGot To m_MaxLevel
            CmbLevel.Items.Add(iCount)
        Next iCount
        CmbLevel.SelectedIndex = 0

        lstAvl.Items.Clear()

        ' Rows go to the available list, and adding to that list never touches
        ' goUserSelection.Areas.
        For Each dvDataStore In DE_Module.ExecuteMethod("Area_GetAvailable", CInt(trvArea.SelectedNode.Tag))

            AddToList(False, dvDataStore("Area_Nid").ToString, dvDataStore("Area_Name").ToString, _
                        CBool(dvDataStore("Area_Global").ToString), dvDataStore("Area_ID").ToString, dvDataStore("Area_Level"), True)

        Next

        ShowCount()

        ' In map mode the clicked node's map is loaded as well.
        If Not mbByName Then ShowMapOfSelectedArea()

    End Sub
    ''' <summary>
    ''' Asks the database for the areas under the selected node and adds all of them to the selected
    ''' list. With no node it uses -1 and depth 0, and a "-" in CmbLevel is sent as level 0.
    ''' AddToList skips Nids already in goUserSelection.Areas, and the string is then rebuilt from
    ''' lstSel.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click

        Dim dvAutoSelect As DataView
        Dim dvDataStore As DataRowView
        If trvArea.SelectedNode Is Nothing Then
            dvAutoSelect = DE_Module.ExecuteMethod("Area_GetAutoSelect", -1, 0, CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), _
                                                    False, False, False, False, "")
        Else
            dvAutoSelect = DE_Module.ExecuteMethod("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), _
                                                    Split(trvArea.SelectedNode.FullPath, "\").Length - 1, _
                                                    CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), _
                                                    False, False, False, False, "")
        End If


        For Each dvDataStore In dvAutoSelect

            AddToList(True, dvDataStore("Area_Nid").ToString, dvDataStore("Area_Name").ToString, _
                        CBool(dvDataStore("Area_Global").ToString), dvDataStore("Area_ID").ToString, _
                        dvDataStore("Area_Level"), True)

        Next dvDataStore

        ' Raises the shared flag that tells other code the area selection changed.
        gbde_Selectionchange = True

        UpdateUserSelectionsForArea()

        ShowCount()

    End Sub
    ''' <summary>
    ''' Serves both auto-select buttons and tells them apart by the sender's name. The tree button
    ''' replaces the whole selection with the query result; the available-list button adds its
    ''' result to the current selection.
    ''' </summary>
    Private Sub btnTrAutoSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAvlAutoSelect.Click, btntrautoselect.Click
        Dim dvDataStore As DataRowView
        Dim dvAutoSelect As DataView

        ' if not tree selected
        If CType(sender, Control).Name.ToLower = "btnAvlAutoSelect".ToLower Then
            If lstAvl.Items.Count = 0 Then Exit Sub
        End If

        Dim bShowIndicator As Boolean = True
        Dim bShowTime As Boolean = True
        Dim bDirect As Boolean = False
        Dim sSearchVal As String = ""
        Dim frmAutoselect As frmDE_Autoselect

        ' When autoselect is enabled and the user already picked indicators or time periods, a
        ' dialog asks which of them should filter the query. Cancelling that dialog aborts the
        ' whole operation.
        If gbUseAutoselect Then
            If goUserSelection.Indicators.Length > 0 OrElse goUserSelection.Time.Length > 0 Then
                frmAutoselect = New frmDE_Autoselect
                frmAutoselect.AutoSelect = Me.Name
                frmAutoselect.ShowDialog()
                bShowIndicator = frmAutoselect.Indicator
                bShowTime = frmAutoselect.Time
                If Not frmAutoselect.Continue Then
                    Me.Cursor = Cursors.Default
                    frmAutoselect.Dispose()
                    Exit Sub
                End If
                frmAutoselect.Dispose()
            End If
        End If

        Select Case CType(sender, Control).Name.ToLower
            Case "btnTrAutoSelect".ToLower
                ' With no node chosen the root node is used. This selection from code does not
                ' raise the mouse-only tree handler.
                If trvArea.SelectedNode Is Nothing Then
                    trvArea.SelectedNode = trvArea.Nodes(0)
                End If

                dvAutoSelect = DE_Module.ExecuteMethod("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, _
                                                                CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), _
                                                                True, bDirect, bShowIndicator, bShowTime, "")

                ' The tree auto-select discards the previous selection, both the list and the
                ' shared Areas string, before the new rows are added.
                lstSel.Items.Clear()
                DE_Module.goUserSelection.Areas = ""
                bDirect = True
            Case "btnAvlAutoSelect".ToLower
                If lstAvl.Items.Count = 0 Then Exit Sub
                ' When lstAvl holds search results, the query is driven by the search text, with
                ' zero for the node, the depth and the level.
                If mbSearchOn Then
                    dvAutoSelect = DE_Module.ExecuteMethod("Area_GetAutoSelect", 0, 0, 0, True, _
                                                           False, bShowIndicator, bShowTime, DI5_ToolBar1.diprop_SearchValue)
                Else
                    ' Otherwise it passes the node, its depth minus one, and the depth itself as
                    ' the level.
                    dvAutoSelect = DE_Module.ExecuteMethod("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, _
                                                                    Split(trvArea.SelectedNode.FullPath, "\").Length, True, _
                                                                    False, bShowIndicator, bShowTime, "")
                End If
                bDirect = False
        End Select

        ' AddToList skips each Nid already present in goUserSelection.Areas and appends the others
        ' to it, so that string needs no rebuild here.
        For Each dvDataStore In dvAutoSelect
            AddToList(True, dvDataStore("Area_Nid").ToString, dvDataStore("Area_Name").ToString, _
                        CBool(dvDataStore("Area_Global").ToString), dvDataStore("Area_ID").ToString, dvDataStore("Area_Level"), True)
        Next

        ShowCount()
        gbde_Selectionchange = True
        dvAutoSelect.Dispose()
        dvAutoSelect = Nothing
    End Sub
    ''' <summary>
    ''' Shared by both lists; the captions are reapplied after the sort call.
    ''' </summary>
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick

        AppGeneral.ApplyColumnSort(sender, e.Column)
        SetlistCaption()

    End Sub

    ''' <summary>
    ''' Copies every row of the available list to the selected list. The global flag is recovered
    ''' from the row's colour, so a row shown without the global colour is passed on as not global.
    ''' </summary>
    Sub Add_All(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnavltopselectall.Click
        Me.Cursor = Cursors.WaitCursor

        Dim sAreaNames As String = ""

        For Each itmList As ListViewItem In lstAvl.Items
            With itmList
                If sAreaNames.Length = 0 Then
                    sAreaNames = .SubItems(1).Text
                Else
                    sAreaNames = sAreaNames & "," & .SubItems(1).Text
                End If
                ' A list row carries the Nid in Tag, the name in the first column, the area ID in
                ' the second and the level in the third. AddToList takes them in that order.
                AddToList(True, .Tag.ToString, .SubItems(0).Text, _
                            IIf(.ForeColor.Equals(goGlobalColor), True, False), _
                            .SubItems(1).Text, _
                            .SubItems(2).Text, True)
            End With
        Next

        gbde_Selectionchange = True

        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Works like Add_All but only for the highlighted rows of lstAvl.
    ''' </summary>
    Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAvlTopSelectHighLighted.Click
        Me.Cursor = Cursors.WaitCursor

        For Each moitem As ListViewItem In lstAvl.SelectedItems
            With moitem
                AddToList(True, .Tag.ToString, _
                            .SubItems(0).Text, IIf(.ForeColor.Equals(goGlobalColor), True, False), _
                            .SubItems(1).Text, _
                            .SubItems(2).Text, True)
            End With
        Next moitem
        gbde_Selectionchange = True

        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' Empties the selected list, the shared string and the map selection.
    ''' </summary>
    Sub SelClearAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        RemoveFromSelected(False)
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearHighlighted.Click
        RemoveFromSelected(True)
    End Sub

    ''' <summary>
    ''' On lstAvl, adds the first highlighted row to the selection; on lstSel, removes the
    ''' highlighted rows. Map_Select_UnSelect also calls this with lstSel to remove one area after
    ''' making it the only highlighted row.
    ''' </summary>
    Private Sub list_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, lstSel.DoubleClick
        Dim oListView As ListView
        Dim sToolTip, sAreaID As String
        Dim iLevel As Integer
        Dim bGlobal As Boolean
        Dim sAreaNid As String

        oListView = CType(sender, ListView)
        If oListView.Name = "lstAvl" Then
            sAreaNid = oListView.SelectedItems(0).Tag.ToString
            sToolTip = oListView.SelectedItems(0).SubItems(0).Text
            bGlobal = IIf(oListView.SelectedItems(0).ForeColor.Equals(goGlobalColor), True, False)
            sAreaID = oListView.SelectedItems(0).SubItems(1).Text
            iLevel = CInt(oListView.SelectedItems(0).SubItems(2).Text)

            AddToList(True, sAreaNid, sToolTip, bGlobal, sAreaID, iLevel)
        Else

            ' Removes the highlighted rows, then rebuilds goUserSelection.Areas from the rows that
            ' remain.
            RemoveFromSelected()

            UpdateUserSelectionsForArea()

        End If
        oListView = Nothing
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    ''' <summary>
    ''' Enter adds highlighted available rows or removes highlighted selected rows. Delete removes
    ''' rows from the selected list only, and Ctrl+A highlights every row of the list that has
    ''' focus.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then Add_Highlighted(Nothing, Nothing)
                If CType(sender, ListView).Name.ToLower = "lstsel" Then SelClearHighlighted(Nothing, Nothing)
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then SelClearHighlighted(Nothing, Nothing)
            Case Keys.A
                If e.Control Then
                    Dim i As Integer
                    Dim oListView As ListView
                    oListView = CType(sender, ListView)
                    For i = 0 To oListView.Items.Count - 1
                        oListView.Items(i).Selected = True
                    Next
                End If
        End Select
    End Sub
#End Region

#Region "Map Events"

    ''' <summary>
    ''' Switches the map to click-to-select mode and shows only the highlighter button as checked.
    ''' </summary>
    Private Sub SetMapHighlighter()
        eMapFunction = MapFunction.MapSelect '- 1
        UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter)
        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = True
        picMap.Cursor = New Cursor(gsFldrImages & "/Select_to_highlight.CUR")
    End Sub

    ''' <summary>
    ''' Handles the map toolbar by button position. When a tool button ends up checked, its mode
    ''' becomes current and the other tools are unchecked. When it ends up unchecked, the mode falls
    ''' back to Select_Default with the highlighter shown as checked. Nothing happens before a map
    ''' layer is loaded.
    ''' </summary>
    Private Sub DI5_ToolBar2_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar2.DI_ToolBar_Button_Clicked
        If moMap.Layers.Count = 0 Then Exit Sub

        Select Case iButtonLocation
            Case 1 'highlighter
                SetMapHighlighter()
            Case 2 ' full extent
                ' Full extent acts at once instead of becoming a mouse mode.
                moMap.SetFullExtent()
                picMap.Refresh()
            Case 3 'Zoom in Rect
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect) Then
                    eMapFunction = MapFunction.ZoomInRect
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect)
                    picMap.Cursor = New Cursor(gsFldrImages & "Zoom_rubber.CUR")
                Else
                    eMapFunction = MapFunction.Select_Default
                    DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = True
                    picMap.Cursor = Cursors.Default
                End If
            Case 4 'Zoom in
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn) Then
                    eMapFunction = MapFunction.ZoomIn
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn)
                    picMap.Cursor = New Cursor(gsFldrImages & "Zoom_in.CUR")
                Else
                    eMapFunction = MapFunction.Select_Default
                    DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = True
                    picMap.Cursor = Cursors.Default
                End If
            Case 5 'Zoomout
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut) Then
                    eMapFunction = MapFunction.ZoomOut
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut)
                    picMap.Cursor = New Cursor(gsFldrImages & "Zoom_out.CUR")
                Else
                    eMapFunction = MapFunction.Select_Default
                    DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = True
                    picMap.Cursor = Cursors.Default
                End If
            Case 6 'pan
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan) Then
                    eMapFunction = MapFunction.Pan
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan)
                    picMap.Cursor = New Cursor(gsFldrImages & "pan_up.cur")
                Else
                    eMapFunction = MapFunction.Select_Default
                    DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = True
                    picMap.Cursor = Cursors.Default
                End If
            Case 8
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.HighlightIndicator) Then
                    eMapFunction = MapFunction.MapSelect
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.HighlightIndicator)
                    picMap.Cursor = New Cursor(gsFldrImages & "Select_to_highlight.CUR")
                Else
                    eMapFunction = MapFunction.Select_Default
                    DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = True
                    picMap.Cursor = Cursors.Default
                End If
            Case 11
                ' The label toggle affects the loaded layer right away and is remembered in
                ' mbShowMapLabel for layers loaded later.
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Trail) Then
                    moMap.Layers(0).LabelVisible = True
                    mbShowMapLabel = True
                Else
                    moMap.Layers(0).LabelVisible = False
                    mbShowMapLabel = False
                End If
                picMap.Refresh()
        End Select

    End Sub

    ''' <summary>
    ''' Draws the map only in map mode and only for a real area node; the root node carries Tag -1
    ''' and has no map.
    ''' </summary>
    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        ' During a rectangle drag the snapshot held in picMap.Image is shown instead.
        If mbDrawMapRect Then Exit Sub

        If Not mbByName Then
            If trvArea.SelectedNode Is Nothing Then Exit Sub
            If trvArea.SelectedNode.Tag = -1 Then Exit Sub

            moMap.DrawMap("", e.Graphics)
        End If
    End Sub

    ''' <summary>
    ''' Records the press point. In rectangle zoom mode the current map is frozen into picMap.Image,
    ''' and the rubber band panel is placed over picMap as a 1 by 1 box at that point.
    ''' </summary>
    Private Sub picMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown
        If trvArea.SelectedNode Is Nothing Then Exit Sub
        If trvArea.SelectedNode.Tag = -1 Then Exit Sub

        mi_MouseX = e.X
        mi_MouseY = e.Y

        If eMapFunction = MapFunction.ZoomInRect Then

            mbDrawMapRect = True
            PanelRB.Visible = False
            SetMapImage()
            PanelRB.Parent = picMap
            PanelRB.Width = 1
            PanelRB.Height = 1
            PanelRB.Top = mi_MouseY
            PanelRB.Left = mi_MouseX
            PanelRB.Visible = True
            PanelRB.BringToFront()
        ElseIf eMapFunction = MapFunction.Pan Then
            ' The pan cursor changes while the button is held and is set back on release.
            picMap.Cursor = New Cursor(gsFldrImages & "pan_down.cur")
        End If
    End Sub

    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize

        If trvArea.SelectedNode Is Nothing Then Exit Sub
        If trvArea.SelectedNode.Tag = -1 Then Exit Sub

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Grows the rubber band from the press point. When the mouse is left of or above that point,
    ''' the panel's Left or Top moves to the mouse. For example, pressed at (100, 80) and now at
    ''' (60, 120) gives Left 60, Width 40, Top 80 and Height 40.
    ''' </summary>
    Private Sub picMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove

        If eMapFunction = MapFunction.ZoomInRect Then
            If e.X > mi_MouseX Then
                PanelRB.Width = e.X - mi_MouseX
            Else
                PanelRB.Width = mi_MouseX - e.X
                PanelRB.Left = e.X
            End If

            If e.Y > mi_MouseY Then
                PanelRB.Height = e.Y - mi_MouseY
            Else
                PanelRB.Height = mi_MouseY - e.Y
                PanelRB.Top = e.Y
            End If
        End If

        Dim points As PointF
        points = moMap.PointToClient(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Applies the current tool on release. Zoom in and zoom out call the map zoom with factors 1.2
    ''' and 0.75. Rectangle zoom uses the press and release corners, pan moves from the press point
    ''' to the release point, and select mode toggles the clicked area.
    ''' </summary>
    Private Sub picMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        If eMapFunction = MapFunction.ZoomOut Then
            moMap.zoom(0.75, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomIn Then
            moMap.zoom(1.2, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomInRect Then

            moMap.zoom(mi_MouseX, mi_MouseY, e.X, e.Y)
            ' The snapshot is released and cleared before mbDrawMapRect goes false, so the next
            ' Paint draws the zoomed map itself.
            Dim oSnapshot As System.Drawing.Image = picMap.Image
            picMap.Image = Nothing
            If oSnapshot IsNot Nothing Then oSnapshot.Dispose()
            PanelRB.Visible = False
            mbDrawMapRect = False
            picMap.Image = Nothing
            picMap.Refresh()

        ElseIf eMapFunction = MapFunction.Pan Then

            moMap.Pan(mi_MouseX, mi_MouseY, e.X, e.Y)
            picMap.Cursor = New Cursor(gsFldrImages & "/pan_up.cur")
            picMap.Refresh()

        ElseIf eMapFunction = MapFunction.MapSelect Then
            Map_Select_UnSelect(e)

        End If

    End Sub

    ''' <summary>
    ''' Toggles the map selection at the clicked pixel, then brings lstSel into line with it. The
    ''' area row comes from Area_GetByAreaId for the second element that GetArea returns. With
    ''' several rows the last one wins; with none, sAreaName stays empty and the list is left alone.
    ''' </summary>
    Private Sub Map_Select_UnSelect(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim dvTheme As DataRowView
        If moMap.Layers.Count = 0 Then Exit Sub

        Dim Area() As String = New String(2) {}
        Dim eventColl As Collections.Specialized.StringCollection = New Collections.Specialized.StringCollection
        Dim sAreaName As String = ""
        moMap.SetSelection(e.X, e.Y)

        Area = moMap.GetArea(e.X, e.Y)
        Dim sColorCode As String = Area(1)
        Dim sAreaIDs() As String = Split(goUserSelection.Areas, ",")
        Dim iAreaNid, iLevel As Integer
        Dim bGlobal As Boolean

        For Each dvTheme In DE_Module.ExecuteMethod("Area_GetByAreaId", Area(1))
            iAreaNid = CInt(dvTheme("Area_NId"))
            sAreaName = CStr(dvTheme("Area_Name"))
            bGlobal = CBool(dvTheme("Area_Global"))
            iLevel = CInt(dvTheme("Area_Level"))
        Next
        dvTheme = Nothing

        ' SetSelection has already toggled the area, so membership in SelectedArea tells whether
        ' this click selected or unselected it.
        eventColl = moMap.Layers(0).SelectedArea
        If eventColl.IndexOf(Area(1)) > -1 Then
            If sAreaName.Length > 0 Then
                AddToList(True, iAreaNid, sAreaName, bGlobal, sColorCode, iLevel)
            End If
        Else
            If sAreaName.Length > 0 Then
                ' The row is found by its Nid in Tag, made the only highlighted row, and removed
                ' through the lstSel double-click path, which also rebuilds goUserSelection.Areas.
                For iCount As Integer = 0 To lstSel.Items.Count - 1
                    If lstSel.Items.Item(iCount).Tag = iAreaNid Then
                        lstSel.SelectedItems.Clear()
                        lstSel.Items(iCount).Selected = True
                        list_DoubleClick(lstSel, Nothing)
                        Exit For
                    End If
                Next
            End If
        End If
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Switches between the name list and the map panel and brings the chosen one to the front.
    ''' Both labels are reset to the normal colour first, then the clicked one gets the selected
    ''' colour. Choosing the map loads the selected node's map.
    ''' </summary>
    Private Sub lblName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.Click, lblMap.Click

        lblName.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblMap.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

        If CType(sender, Label).Name.ToLower = "lblName".ToLower Then
            lstAvl.Dock = DockStyle.Fill
            lstAvl.BringToFront()
            mbByName = True
        Else
            pnlMapper.Dock = DockStyle.Fill
            pnlMapper.BringToFront()
            mbByName = False
            ShowMapOfSelectedArea()
        End If
        CType(sender, Label).ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
    End Sub
#End Region

#Region "Toolbar Events Clicked"

    ''' <summary>
    ''' Handles the main toolbar by button position: save, information, docking toggle, PDF export,
    ''' export with options, and keyword search.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 3 '  ==============================    Save
                ' A new entry is first saved under a file the user picks, named by default after
                ' the selected database up to its first dot, and the operation switches to OPEN.
                ' Later saves go to the opened file.
                If gsCurrentDE_Operation.ToUpper = "NEW" Then
                    gfrmMain.savetplFile.InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
                    gfrmMain.savetplFile.FileName = goUserSelection.SelectedDbName.Substring(0, goUserSelection.SelectedDbName.IndexOf("."))
                    gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
                    If gfrmMain.savetplFile.ShowDialog = DialogResult.OK Then
                        If gfrmMain.savetplFile.FileName = "" Then Exit Sub
                        gsCurrentDE_Operation = "OPEN"
                        DE_SaveData(gfrmMain.savetplFile.FileName)
                    End If
                ElseIf gsCurrentDE_Operation.ToUpper = "OPEN" Then
                    DE_SaveData()
                End If
            Case 5
                ShowInformation()

            Case 7 '   ==============================================   forms Docking
                ' Flips between stacking the two lists vertically and placing them side by side.
                gbDockHorizontally = IIf(Not gbDockHorizontally, True, False)
                FormatListViews()

            Case 8 ' export pdf
                If lstSel.Items.Count > 0 Then

                    Me.Cursor = Cursors.WaitCursor
                    ExportData.ExportDataValues(lstSel, ExportData.DI5ExportType.PDF)
                    Me.Cursor = Cursors.Default
                End If
            Case 10 '============== export values
                If lstSel.Items.Count = 0 Then Exit Sub
                Dim oExportOptions As New frmExportOptions
                oExportOptions.ShowDialog()
                Me.Refresh()
                If Not oExportOptions.IsCanceled Then
                    Me.Cursor = Cursors.WaitCursor
                    ' XML export also receives a table built from the selected list.
                    If oExportOptions.GetExportOption = ExportData.DI5ExportType.XML Then
                        ExportData.ExportDataValues(lstSel, oExportOptions.GetExportOption, , True, GetDTFromList(lstSel))
                    Else
                        ExportData.ExportDataValues(lstSel, oExportOptions.GetExportOption)
                    End If
                    Me.Cursor = Cursors.Default
                End If
                oExportOptions.Dispose()
            Case 11, 12 '  ==============================    simple search 
                Dim dvDataStore As DataRowView

                ' Keyword search replaces the available list with the Area_GetKeySearch results.
                ' Square brackets are stripped and blanks trimmed; an empty search string ends
                ' search mode and leaves lstAvl empty.
                lstAvl.Items.Clear()
                mbSearchOn = True
                DI5_ToolBar1.diprop_SearchValue = DI5_ToolBar1.diprop_SearchValue.Replace("[", "")
                DI5_ToolBar1.diprop_SearchValue = Trim(DI5_ToolBar1.diprop_SearchValue)
                DI5_ToolBar1.diprop_SearchValue = Trim(DI5_ToolBar1.diprop_SearchValue)
                If DI5_ToolBar1.diprop_SearchValue.Length = 0 Then
                    mbSearchOn = False
                    ShowCount()
                    Exit Sub
                End If
                For Each dvDataStore In DE_Module.ExecuteMethod("Area_GetKeySearch", DI5_ToolBar1.diprop_SearchValue)

                    ' Results go to the available list with p_NewSelections False, so the shared
                    ' string is untouched.
                    AddToList(False, dvDataStore("Area_Nid").ToString, dvDataStore("Area_Name").ToString, _
                                CBool(dvDataStore("Area_Global").ToString), dvDataStore("Area_ID").ToString, CInt(dvDataStore("Area_Level").ToString), False)
                Next

                ShowCount()
        End Select
    End Sub
#End Region

#Region "Private Methods"

    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles splTrv.Paint, splAvl.Paint
        DE_Module.SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)

    End Sub

    ''' <summary>
    ''' Applies the gradient backgrounds, line effects and label colours; only Load calls this.
    ''' </summary>
    Private Sub CustomizeScreen()
        DE_Module.SetControlGradientEffect(pnlClassification, GRAD_EffectFor.BACKGROUND)
        lblName.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblMap.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        DE_Module.SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1)
        AppGeneral2.SetSplitters(Me)

        DE_Module.SetControlGradientEffect(pnlTreeTop, GRAD_EffectFor.BACKGROUND)
        DE_Module.SetControlGradientEffect(pnlTreeGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        DE_Module.SetControlGradientEffect(pnlTreeGrad2, GRAD_EffectFor.BOTTOM_LINE2)

        DE_Module.SetControlGradientEffect(pnlAvlTop, GRAD_EffectFor.BACKGROUND)
        DE_Module.SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        DE_Module.SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2)

        DE_Module.SetControlGradientEffect(pnlSelTop, GRAD_EffectFor.BACKGROUND)
        DE_Module.SetControlGradientEffect(pnlSelGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        DE_Module.SetControlGradientEffect(pnlSelGrad2, GRAD_EffectFor.BOTTOM_LINE2)

    End Sub
    ''' <summary>
    ''' Rebuilds the form from the shared selection. With bChangeData set, the selected list is
    ''' restored from goUserSelection.Areas and the tree is reloaded from the root. The level combo
    ''' and the map toolbar are reset on every call, and the bProcessing flag makes nested calls
    ''' return at once.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)

        Dim iLevel As Integer
        If bProcessing = True Then Exit Sub
        bProcessing = True

        trvArea.ExpandAll()
        ApplyLanguageSettings()
        If bChangeData Then
            FormatListViews()
            ' Rows added here are cleared again below; the selected list that remains is the one
            ' LoadAreas rebuilds.
            If Len(goUserSelection.Areas) > 0 Then AddSelections()
        End If
        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("-")
        For iLevel = 1 To m_MaxLevel
            CmbLevel.Items.Add(iLevel)
        Next
        ' Going through -1 makes the move to index 0 a real change of selection.
        CmbLevel.SelectedIndex = -1
        CmbLevel.SelectedIndex = 0
        If bChangeData Then
            trvArea.Nodes.Clear()
            FillTree()
            lstAvl.Items.Clear()
            lstSel.Items.Clear()
            ' Selected rows are rebuilt from goUserSelection.Areas without appending to that
            ' string again.
            LoadAreas()
        End If
        ShowCount()
        DE_Module.SetDEToolBar(DI5_ToolBar1)
        EnableDisableToolBar()
        Dim oLng As Xml.XmlDocument = AppGeneral2.GetLanguageFile

        With DI5_ToolBar2
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_BackColor = Color.White
            .diprop_BigToolBar = False
            .diprop_ShowToolTips = True
            ' The numbers are toolbar button identifiers; the trailing remarks name the hidden
            ' tools.
            .diMet_ButtonsShow(26, False) 'e
            .diMet_ButtonsShow(18, False) 'moving extent tool
            .diMet_ButtonsShow(30, False) 'measuredistance
            .diMet_ButtonsShow(19, False) ' right click
            .diMet_ButtonsShow(25, False) 'Zoomback
            .diMet_ButtonsShow(32, False) 'zoom next
            .diMet_ButtonsShow(24, False) 'scale bar tool
            .diMet_ButtonsShow(31, False) 'pan left
            .diMet_ButtonsShow(29, False) 'pan up
            .diMet_ButtonsShow(22, False) 'Arrow ruler
            .diMet_ButtonsShow(21, False) 'Arrow north
            .diMet_ButtonsShow(34, False) 'Select Eye
            .diMet_ButtonsShow(33, False) 'Save Map as
            .diMet_ButtonsShow(36, False) 'maximize zoom in
            .diMet_ButtonsText(28, AppGeneral2.GetLngStringValue(oLng, "SELECT"))
            .diMet_ButtonsText(14, AppGeneral2.GetLngStringValue(oLng, "EXTENT"))
            .diMet_ButtonsText(16, AppGeneral2.GetLngStringValue(oLng, "ZOOMINRUB"))
            .diMet_ButtonsText(15, AppGeneral2.GetLngStringValue(oLng, "ZOOMIN"))
            .diMet_ButtonsText(17, AppGeneral2.GetLngStringValue(oLng, "ZOOMOUT"))
            .diMet_ButtonsText(27, AppGeneral2.GetLngStringValue(oLng, "PAN"))
            .diMet_ButtonsText(20, AppGeneral2.GetLngStringValue(oLng, "SELECTTOHIGHLIGHT"))
            .diMet_ButtonsText(23, AppGeneral2.GetLngStringValue(oLng, "LABELS"))

            .diMet_LoadToolBarButtons()
        End With

        ' Next stays disabled on this step.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False

        oLng = Nothing
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Enables the main toolbar buttons by position. Save is enabled only when the database
    ''' location is offline.
    ''' </summary>
    Private Sub EnableDisableToolBar()

        With DI5_ToolBar1
            .diMet_ButtonsEnable(1, False)
            .diMet_ButtonsEnable(2, False)

            If DE_Module.geDBLocation = DE_Module.DBLocation.offline Then
                .diMet_ButtonsEnable(3, True)  'Save
            Else
                .diMet_ButtonsEnable(3, False)
            End If

            .diMet_ButtonsEnable(4, False)
            .diMet_ButtonsEnable(5, True)
            .diMet_ButtonsEnable(6, False)
            .diMet_ButtonsEnable(7, True) ' form related
            .diMet_ButtonsEnable(8, True) ' form related
            .diMet_ButtonsEnable(10, True) 'export values
            .diMet_ButtonsEnable(9, False)
            .diMet_ButtonsEnable(12, False) ' advance search related
            .diMet_ButtonsEnable(13, True)
            .diMet_LoadToolBarButtons()
        End With

    End Sub
    ''' <summary>
    ''' Loads the labels and tooltips from the language file and lines up the name and map labels.
    ''' The separator starts 3 pixels right of the name label, and the map label starts 3 pixels
    ''' right of the separator.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()

        Dim oLng As Xml.XmlDocument
        oLng = AppGeneral2.GetLanguageFile()

        AppGeneral2.ApplyFont(Me)

        lblName.Text = AppGeneral2.GetLngStringValue(oLng, "NAME")
        lblMap.Text = AppGeneral2.GetLngStringValue(oLng, "MAP")
        lblSepArea.Left = lblName.Left + lblName.Width + 3
        lblSepArea.Text = "  |  "
        lblMap.Left = lblSepArea.Left + lblSepArea.Width + 3

        SetLabelPanel(lblPanTreeHeader, "AREA")
        SetLabelPanel(lblPanAvl, "AVAILABLE")
        SetLabelPanel(lblPanSel, "SELECTED")

        If moToolTip Is Nothing Then moToolTip = New ToolTip()
        Dim toolTip1 As ToolTip = moToolTip

        toolTip1.SetToolTip(cmdSelectAll, AppGeneral2.GetLngStringValue(oLng, "SELECTALL"))
        toolTip1.SetToolTip(btntrautoselect, AppGeneral2.GetLngStringValue(oLng, "AUTOSELECT"))
        toolTip1.SetToolTip(btnAvlTopSelectHighLighted, AppGeneral2.GetLngStringValue(oLng, "SELECTHIGHLIGHTED"))
        toolTip1.SetToolTip(btnavltopselectall, AppGeneral2.GetLngStringValue(oLng, "SELECTALL"))
        toolTip1.SetToolTip(btnAvlAutoSelect, AppGeneral2.GetLngStringValue(oLng, "AUTOSELECT"))
        toolTip1.SetToolTip(btnClearHighlighted, AppGeneral2.GetLngStringValue(oLng, "REMOVEHIGHLIGHTED"))
        toolTip1.SetToolTip(btnClearAll, AppGeneral2.GetLngStringValue(oLng, "REMOVEALL"))
        oLng = Nothing
    End Sub

#Region "Original Methods"
    ''' <summary>
    ''' Fills the selected list from goUserSelection.Areas without changing that string, since
    ''' p_NewSelections is False.
    ''' </summary>
    Private Sub LoadAreas()

        If Len(goUserSelection.Areas) <= 0 Then Exit Sub

        Dim dvDataStore As DataRowView

        For Each dvDataStore In DE_Module.ExecuteMethod("Area_GetSelections", goUserSelection.Areas)
            AddToList(True, dvDataStore("Area_Nid").ToString, dvDataStore("Area_Name").ToString, _
                        CBool(dvDataStore("Area_Global").ToString), dvDataStore("Area_ID").ToString, CInt(dvDataStore("Area_Level").ToString), False)
        Next

        ShowCount()
    End Sub

    'Gets area info from database
    Private Sub FillTree(Optional ByVal oParentNode As TreeNode = Nothing)
        ' With no parent, creates the root node with Tag -1 and loads its children. A parent that
        ' already has children is only expanded. New child nodes carry their Nid as a string in
        ' Tag, and get the global colour when the row is flagged global.
        Dim objDataView As DataView
        Dim objDataStore As DataRowView
        Dim objNode As TreeNode
        If IsNothing(oParentNode) Then
            objNode = New TreeNode

            objNode.Text = AppGeneral2.GetLngStringValue(AppGeneral2.GetLanguageFile, "AREA")
            objNode.Tag = -1
            objNode.ImageIndex = 1
            trvArea.Nodes.Add(objNode)

            oParentNode = objNode
            objNode = Nothing
        End If
        If oParentNode.GetNodeCount(True) > 0 Then
            oParentNode.Expand()
            Exit Sub
        End If

        objDataView = DE_Module.ExecuteMethod("Area_GetTreeNodes", CInt(oParentNode.Tag))
        For Each objDataStore In objDataView
            objNode = New TreeNode

            objNode.Text = objDataStore("Area_Name").ToString
            objNode.Tag = objDataStore("Area_NID").ToString
            objNode.ImageIndex = 0
            objNode.SelectedImageIndex = 1
            If CBool(objDataStore("Area_GLOBAL").ToString) Then objNode.ForeColor = goGlobalColor
            oParentNode.Nodes.Add(objNode)


            objNode = Nothing
        Next objDataStore

        trvArea.ExpandAll()
        ShowCount()
    End Sub

    ''' <summary>
    ''' Adds one area row to lstSel when p_SelectedList is set, otherwise to lstAvl. For the
    ''' selected list with p_NewSelections True, a Nid already in goUserSelection.Areas is skipped
    ''' and a new one is appended. For example, with Areas "12,15", Nid 15 is skipped and Nid 7
    ''' makes it "12,15,7". With p_NewSelections False the row is added unchecked and the string is
    ''' left as is.
    ''' </summary>
    Private Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_AreaName As String, ByVal p_AreaGlobal As Boolean, _
                            ByVal p_AreaID As String, ByVal p_AreaLevel As Integer, Optional ByVal p_NewSelections As Boolean = True)
        Dim itmList As ListViewItem
        Dim blnAddItem As Boolean = True
        ' The duplicate test is an exact string match against the comma-separated Nids.
        Dim aCollection() As String = Split(goUserSelection.Areas, ",")

        ' accessing user selection arrays
        If p_SelectedList AndAlso Array.IndexOf(aCollection, p_ID) > -1 Then
            If p_NewSelections Then
                blnAddItem = False
            End If
        End If

        If blnAddItem Then

            itmList = New ListViewItem
            ' Needed so the area ID column can carry its own colour.
            itmList.UseItemStyleForSubItems = False
            If p_AreaGlobal AndAlso gbShowGlobalColor Then
                itmList.ForeColor = goGlobalColor
            End If
            itmList.Tag = p_ID
            itmList.Text = p_AreaName
            itmList.ImageIndex = 0
            itmList.SubItems.Add(p_AreaID)
            If p_AreaGlobal AndAlso gbShowGlobalColor Then
                itmList.SubItems(1).ForeColor = goGlobalColor
            End If
            itmList.SubItems.Add(p_AreaLevel)
            If p_SelectedList Then
                lstSel.Items.Add(itmList)
            Else
                lstAvl.Items.Add(itmList)
            End If

            itmList = Nothing

            gbChangeDataview = True

            If p_SelectedList Then
                If p_NewSelections Then
                    ' updating user selection arrays
                    If goUserSelection.Areas.Length > 0 Then
                        goUserSelection.Areas &= ","
                    End If
                    goUserSelection.Areas &= p_ID
                End If
            End If
        End If
        ShowCount()
        aCollection = Nothing
    End Sub

    ''' <summary>
    ''' Adds selected rows for the Nids in goUserSelection.Areas with p_NewSelections True, so
    ''' AddToList skips any row whose Nid is already in that string.
    ''' </summary>
    Private Sub AddSelections()
        Dim dvDataStore As DataRowView
        If Len(goUserSelection.Areas) = 0 Then
            Exit Sub
        End If
        Dim aCollection() As String = Split(goUserSelection.Areas, ",")
        For Each dvDataStore In DE_Module.ExecuteMethod("Area_GetSelections", goUserSelection.Areas)

            AddToList(True, dvDataStore("Area_Nid").ToString, dvDataStore("Area_Name").ToString, _
                        CBool(dvDataStore("Area_Global").ToString), dvDataStore("Area_ID").ToString, _
                        dvDataStore("Area_Level"), True)

        Next
        aCollection = Nothing
        ShowCount()
    End Sub

    ''' <summary>
    ''' Sizes the panels, giving the tree 35% of the form width. Stacked mode docks the available
    ''' list on top and widens both lists to the screen working area minus the tree and the
    ''' splitter. Side-by-side mode splits the rest in two: a 1000 pixel form with 350 for the tree
    ''' and 4 pixel splitters gives (1000-350-4-4)/2 = 321 each.
    ''' </summary>
    Private Sub FormatListViews()
        pnlTreeView.Width = Me.Width * 0.35
        If gbDockHorizontally Then
            splAvl.Dock = DockStyle.Top
            pnlAvl.Dock = DockStyle.Top
            pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTreeView.Width - splTrv.Width
            pnlSel.Width = pnlAvl.Width
        Else
            splAvl.Dock = DockStyle.Left
            pnlAvl.Dock = DockStyle.Left
            pnlAvl.Width = (Me.Width - pnlTreeView.Width - splAvl.Width - splTrv.Width) / 2
            pnlSel.Width = pnlAvl.Width
        End If

        lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl
        lstSel.ContextMenu = gfrmMain.mnu_CtxSel
        lstAvl.FullRowSelect = True
        lstSel.FullRowSelect = True
        lstAvl.HideSelection = False
        lstSel.HideSelection = False

        SetlistCaption()

        ResizeColumnWidths()

    End Sub

    ''' <summary>
    ''' Sets the column captions of both lists from the language file, and the background colour of
    ''' the selected list.
    ''' </summary>
    Private Sub SetlistCaption()

        Dim oLng As Xml.XmlDocument
        oLng = AppGeneral2.GetLanguageFile()

        lstAvl.Columns(0).Text = AppGeneral2.GetLngStringValue(oLng, "AREANAME")
        lstSel.Columns(0).Text = AppGeneral2.GetLngStringValue(oLng, "AREANAME")
        lstAvl.Columns(1).Text = AppGeneral2.GetLngStringValue(oLng, "AREAID")
        lstSel.Columns(1).Text = AppGeneral2.GetLngStringValue(oLng, "AREAID")
        lstAvl.Columns(2).Text = AppGeneral2.GetLngStringValue(oLng, "LEVEL")
        lstSel.Columns(2).Text = AppGeneral2.GetLngStringValue(oLng, "LEVEL")

        lstSel.BackColor = ColorTranslator.FromHtml(gsSelListBGColor)
        oLng = Nothing
    End Sub

    ''' <summary>
    ''' Column widths are half minus 20, a quarter plus 30, and a quarter minus 10 minus the
    ''' scrollbar width when the list has rows. They add up to about the panel width less the
    ''' scrollbar. For example, a 400 pixel panel with rows and a 17 pixel scrollbar gives 180, 130
    ''' and 73.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Dim iScroll As Integer = 0
        Try
            If lstAvl.Columns.Count > 0 Then
                iScroll = 0
                If lstAvl.Items.Count > 0 Then
                    iScroll = SystemInformation.VerticalScrollBarWidth
                End If
                lstAvl.Columns(0).Width = CInt(pnlAvl.Width / 2) - 20
                lstAvl.Columns(1).Width = CInt(pnlAvl.Width / 4) + 30
                lstAvl.Columns(2).Width = CInt(pnlAvl.Width / 4) - 10 - iScroll
            End If

            If lstSel.Columns.Count > 0 Then
                iScroll = 0
                If lstSel.Items.Count > 0 Then
                    iScroll = SystemInformation.VerticalScrollBarWidth
                End If
                lstSel.Columns(0).Width = CInt(pnlSel.Width / 2) - 20
                ' These two use pnlAvl's width; FormatListViews gives pnlSel the same width.
                lstSel.Columns(1).Width = CInt(pnlAvl.Width / 4) + 30
                lstSel.Columns(2).Width = CInt(pnlAvl.Width / 4) - 10 - iScroll
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On any resize of a list, its three columns get equal thirds of its panel width, replacing
    ''' the proportional widths from ResizeColumnWidths.
    ''' </summary>
    Private Sub lstAvl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.Resize
        If lstAvl.Columns.Count > 0 Then
            lstAvl.Columns(0).Width = pnlAvl.Width / 3
            lstAvl.Columns(1).Width = pnlAvl.Width / 3
            lstAvl.Columns(2).Width = pnlAvl.Width / 3
        End If
    End Sub

    Private Sub lstSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSel.Resize

        If lstSel.Columns.Count > 0 Then
            lstSel.Columns(0).Width = pnlSel.Width / 3
            lstSel.Columns(1).Width = pnlSel.Width / 3
            lstSel.Columns(2).Width = pnlSel.Width / 3
        End If
    End Sub

    ''' <summary>
    ''' Unchecks every listed map tool button except the given one, so at most one tool of this set
    ''' shows as checked.
    ''' </summary>
    Private Sub UncheckAllBut(ByVal eButtonType As DI5_ToolBar.clsButton.ButtonTypes)
        With DI5_ToolBar2
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.Trail Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Trail) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SetHighlighter) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.HighlightIndicator Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.HighlightIndicator) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.measureDistance Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.measureDistance) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut) = False
        End With
    End Sub

    ''' <summary>
    ''' Renders the current map into a bitmap and puts a copy in picMap.Image as a still backdrop
    ''' for rectangle zoom.
    ''' </summary>
    Private Sub SetMapImage()
        Dim MemStream As New IO.MemoryStream
        Dim newBitmap As New Bitmap(picMap.Width, picMap.Height)
        Dim mGraphics As Graphics = Graphics.FromImage(newBitmap)
        moMap.DrawMap("", mGraphics)
        newBitmap.Save(MemStream, System.Drawing.Imaging.ImageFormat.Png)
        ' Image.FromStream needs its stream to stay open for as long as the image lives, so the
        ' stream is only dropped and never closed.
        picMap.Image = System.Drawing.Image.FromStream(MemStream)
        newBitmap.Dispose()
        mGraphics.Dispose()
        MemStream = Nothing
    End Sub
    ''' <summary>
    ''' Loads the shapefile for the selected node into the single map layer, styles it, zooms to
    ''' full extent and marks the areas of lstSel. Area_GetMap receives the node Nid and the
    ''' SpatialMaps folder and returns the file path in its first cell. No row, or a null path,
    ''' leaves the map unchanged.
    ''' </summary>
    Private Sub ShowMapOfSelectedArea()
        Dim dvTheme As DataView
        Dim sFileName, sSelectedAreas As String

        If trvArea.SelectedNode Is Nothing Then Exit Sub
        If trvArea.SelectedNode.Tag = -1 Then Exit Sub

        ' The folder is created before its path is handed to Area_GetMap.
        If Directory.Exists(gsFldrStock & "Map/SpatialMaps") = False Then
            Directory.CreateDirectory(gsFldrStock & "Map/SpatialMaps")
        End If

        dvTheme = DE_Module.ExecuteMethod("Area_GetMap", CInt(trvArea.SelectedNode.Tag), gsFldrStock & "Map/SpatialMaps")

        If dvTheme.Count = 0 Then Exit Sub
        If IsDBNull(dvTheme.Item(0).Item(0)) Then Exit Sub

        sFileName = dvTheme.Item(0).Item(0)
        dvTheme.Dispose()

        moMap.Layers.Clear()
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        ' The layer is added by folder and base name, so the extension of the returned path is
        ' dropped.
        moMap.Layers.AddShapeFile(Path.GetDirectoryName(sFileName), Path.GetFileNameWithoutExtension(sFileName))
        With moMap.Layers.Item(0)
            .FillStyle = FillStyle.Solid
            .LayerType = ShapeType.Polygon
            .LabelVisible = mbShowMapLabel ' true or false
            .LabelMultirow = False ' true or false
            .LabelField = "1"

            .FillColor = moMapFillClr
            .BorderColor = moMapBorderClr

        End With

        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr
        sSelectedAreas = ""
        ' The area IDs from the second column of lstSel, joined by commas, become the map
        ' selection.
        For iCount As Integer = 0 To lstSel.Items.Count - 1
            If sSelectedAreas.Length = 0 Then
                sSelectedAreas = lstSel.Items(iCount).SubItems(1).Text
            Else
                sSelectedAreas = sSelectedAreas & "," & lstSel.Items(iCount).SubItems(1).Text
            End If
        Next
        ' Full extent is set before the selection, so the whole map is in view when the marked
        ' areas are drawn.
        moMap.SetFullExtent()
        If sSelectedAreas.Length > 0 Then
            SetMapSelections(sSelectedAreas)
        Else
            picMap.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Marks or unmarks map areas on the first layer by comma-separated area IDs. The call is
    ''' ignored in name mode and when no layer is loaded, and removing with an empty string clears
    ''' the whole selection.
    ''' </summary>
    Private Sub SetMapSelections(ByVal sAreaIDs As String, Optional ByVal bRemove As Boolean = False)
        If mbByName = True Then Exit Sub
        ' A nonzero layer count converts to True.
        If moMap.Layers.Count Then
            If bRemove Then
                If sAreaIDs.Length = 0 Then
                    moMap.ClearSelection()
                    picMap.Refresh()
                    Exit Sub
                End If
                moMap.SetSelection(moMap.Layers(0).ID, sAreaIDs, False)
            Else
                moMap.SetSelection(moMap.Layers(0).ID, sAreaIDs)
            End If
            picMap.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Builds a table of the selected rows, with the Nid as primary key, for XML export. Rows are
    ''' read from lstSel, and a repeated Nid would make Rows.Add throw because the key column is
    ''' unique. Cell text is converted to the column types on assignment, and the table is attached
    ''' to a new DataSet before it is returned.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim oDt As New DataTable
        Dim oPCol(0) As DataColumn

        With oDt
            'Adding cols
            oPCol(0) = .Columns.Add("Area_NId", GetType(Integer))
            oPCol(0).Unique = True
            .PrimaryKey = oPCol
            .Columns.Add("Area_Name", GetType(String))
            .Columns.Add("Area_ID", GetType(String))
            .Columns.Add("Area_Level", GetType(Integer))
        End With

        ''Adding Rows

        Dim i As Integer
        For i = 0 To lstSel.Items.Count - 1
            Dim drNew As DataRow
            drNew = oDt.NewRow()
            drNew("Area_NId") = (lstSel.Items(i).Tag)
            drNew("Area_Name") = (lstSel.Items(i).Text)
            drNew("Area_ID") = (lstSel.Items(i).SubItems(1).Text)
            drNew("Area_Level") = (lstSel.Items(i).SubItems(2).Text)
            oDt.Rows.Add(drNew)
        Next

        oDt.AcceptChanges()
        Dim oDs As New DataSet
        oDs.Tables.Add(oDt)
        Return oDs.Tables(0)

    End Function

    Public Sub ShowInformation()

        Dim frmInfo As frmDE_Information

        ' Opens the information sheet for the first highlighted row of whichever list has focus;
        ' with any other control focused, no sheet is opened.
        Select Case Me.ActiveControl.Name.ToLower
            Case "lstavl"
                If lstAvl.SelectedItems.Count > 0 Then
                    ShowAreaInformation(CInt(lstAvl.SelectedItems(0).Tag))
                End If
            Case "lstsel"
                If lstSel.SelectedItems.Count > 0 Then
                    ShowAreaInformation(CInt(lstSel.SelectedItems(0).Tag))
                End If
        End Select

        If frmInfo Is Nothing Then Exit Sub

        frmInfo.ShowDialog()
        frmInfo = Nothing
    End Sub

    ''' <summary>
    ''' Shows the area information sheet for a Nid using the data entry database and queries; any
    ''' error goes to the standard error message.
    ''' </summary>
    Private Sub ShowAreaInformation(ByVal AreaNid As Integer)
        Dim frmInfo As New frmDT_Information
        Try
            frmInfo.DBConnection = goDE_DB
            frmInfo.DBQuery = goDE_Queries
            frmInfo.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.Area, -1, AreaNid, -1, -1, True)
            frmInfo.ShowDialog()
            frmInfo = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' With bReturn set, only returns the number of available rows. Otherwise updates both header
    ''' labels with their row counts, leaving the count blank for an empty list, and returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer

        If bReturn Then
            Return lstAvl.Items.Count
        End If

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

    End Function

    ''' <summary>
    ''' Rebuilds goUserSelection.Areas from the lstSel Tags in list order. For example, rows with
    ''' Nids 4 and 9 give "4,9", and an empty list gives an empty string.
    ''' </summary>
    Private Sub UpdateUserSelectionsForArea()
        goUserSelection.Areas = ""
        For Each moitem As ListViewItem In lstSel.Items
            If goUserSelection.Areas.Length > 0 Then
                goUserSelection.Areas &= ","
            End If
            goUserSelection.Areas &= moitem.Tag.ToString
        Next moitem

    End Sub

    ''' <summary>
    ''' With bHighlighted set, removes the highlighted rows, rebuilds the shared string and unmarks
    ''' their area IDs on the map. Otherwise empties the list, the string and the whole map
    ''' selection. Both paths raise the selection-change flags.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim sAreaIDs As String = ""

        If bHighlighted Then
            For Each moitem As ListViewItem In lstSel.SelectedItems
                If sAreaIDs.Length = 0 Then
                    sAreaIDs = moitem.SubItems(1).Text
                Else
                    sAreaIDs = sAreaIDs & "," & moitem.SubItems(1).Text
                End If
                moitem.Remove()
            Next
            UpdateUserSelectionsForArea()
            If sAreaIDs.Length > 0 Then SetMapSelections(sAreaIDs, True)
        Else
            goUserSelection.Areas = ""
            lstSel.Items.Clear()
            SetMapSelections("", True)
        End If

        ShowCount()
        gbde_Selectionchange = True
        gbChangeDataview = True
    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop

        ' batch selection of areas from the list view
        Dim myListViewItem As System.Windows.Forms.ListView.SelectedListViewItemCollection = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), System.Windows.Forms.ListView.SelectedListViewItemCollection)
        ' Data dragged from lstAvl is its SelectedItems collection; anything else casts to Nothing
        ' and is ignored.
        If myListViewItem Is Nothing Then Exit Sub

        'Loop through all items in myListViewItem
        For Each lvi As ListViewItem In myListViewItem
            'For each item add new item to the List View
            With lvi
                Dim sID As String
                sID = lvi.Tag.ToString
                ' Each dropped row becomes a new selection, and AddToList skips duplicates.
                AddToList(True, .Tag.ToString, .SubItems(0).Text, _
                            IIf(.ForeColor.Equals(goGlobalColor), True, False), _
                            .SubItems(1).Text, _
                            .SubItems(2).Text)
            End With
        Next lvi

        ShowCount()

    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        ' A drag from lstAvl carries a ListView collection, not text, so it reaches the last
        ' branch and allows every effect. For text, a plain left button (KeyState 1) means copy
        ' and anything else means move.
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
        ' DoDragDrop returns only when the drag ends, so the change flag is set after either a
        ' drop or a cancel.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
        gbde_Selectionchange = True
    End Sub

#End Region

#End Region

End Class
