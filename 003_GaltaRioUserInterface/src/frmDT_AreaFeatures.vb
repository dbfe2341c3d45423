' Lets the user pick an area from a lazily loaded tree, see the feature types linked to it, and
' add, re-link or delete a feature type together with a shapefile layer, previewing that layer on
' an embedded map. Activating the form reads map colours, builds a fresh map, applies language
' strings and reloads the tree from the root, so ApplyUserPreferences must run before FillTree and
' SetListView, which use the strings it loads. Selecting an area fills the feature list and resets
' to add mode; selecting a feature switches to update mode and draws its stored layer, which
' ShowMap writes from the database to temporary files. mePgOperation and the file box's Tag, which
' holds the chosen file's full path, together decide what AddUpdateFeatures and
' RemoveFeatLayerAssociation write or delete. A second toolbar sets eMapFunction, which the map's
' mouse handlers read to zoom, pan or draw a rubber-band rectangle.
Option Explicit On


Imports System.Text
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Drawing.Graphics
Imports System.Drawing.Bitmap


Public Class frmDT_AreaFeatures

#Region "Declarations"
    ''' <summary>
    ''' Starts in ADD; SetNewMode and SetUpdateMode switch it, and cmdAddUpdate_Click,
    ''' AddUpdateFeatures and RemoveFeatLayerAssociation branch on it.
    ''' </summary>
    Private mePgOperation As PgOperation = PgOperation.ADD
    Private eMapFunction As MapFunction
    Private oToolTip As ToolTip

    Public Enum PgOperation As Integer
        ADD = 1
        UPDATE
        ANY
    End Enum

    ''' <summary>
    ''' Set from the node's Tag whenever FillTree loads or expands a node, and by SetNewMode when it
    ''' selects the first root node.
    ''' </summary>
    Private miSelNodeId As Integer = -1     'store id fo selected node
    Private msArea As String
    Private msName As String
    ''' <summary>
    ''' Name and id of the feature type last loaded by SetFeatInformation; in update mode
    ''' AddUpdateFeatures uses the id to find and unlink the feature being replaced.
    ''' </summary>
    Private msSelFeatType As String = ""
    Private miSelFeatNId As Integer = -1

    'Mapping Declarations
    Private moMapCanvasClr As System.Drawing.Color      'Background Color of Map
    Private moMapFillClr As System.Drawing.Color        'Fill Color of Map
    Private moMapBorderClr As System.Drawing.Color      'Border Color of Map
    Private moMapSelClr As System.Drawing.Color         'Selection Color of Map
    Private moMapPtFillClr As System.Drawing.Color      'Fill Color for Point layers
    Private moMapLnFillClr As System.Drawing.Color      'Fill Color for Line Layers
    ''' <summary>
    ''' Recreated on every activation with a single theme; its size is copied from picMap before
    ''' each layer load and on each picMap resize.
    ''' </summary>
    Private moMap As Mapping.Map
    ''' <summary>
    ''' picMap_Paint draws the map only while this is True, so setting it False and refreshing
    ''' blanks the picture box.
    ''' </summary>
    Private mbShowMap As Boolean
    ''' <summary>
    ''' Kept across layer loads so a newly loaded layer takes the current state of the Labels
    ''' toolbar button.
    ''' </summary>
    Private mbShowMapLabel As Boolean = False
    Private mbDrawMapRect As Boolean
    ''' <summary>
    ''' Anchor of the last mouse press on picMap, in picMap client pixels: the fixed corner of the
    ''' zoom rectangle and the start point of a pan.
    ''' </summary>
    Private mi_MouseX As Integer
    Private mi_MouseY As Integer

    ''' <summary>
    ''' Current map tool chosen on DI5_ToolBar2; the picMap mouse handlers read it to decide whether
    ''' a press and release zooms, pans or draws a rectangle.
    ''' </summary>
    Private Enum MapFunction
        Select_Default = -1
        FullExtent = 1
        ZoomInRect = 2
        ZoomIn = 3
        ZoomOut = 4
        Pan = 5
        MapSelect = 6
        MapClearAll = 7
    End Enum

#End Region

    ''' <summary>
    ''' Besides the designer setup, mirrors the toolbar, list, tree, bars and splitters for
    ''' right-to-left layout when the global gbRTL flag is set; otherwise the controls keep their
    ''' designer settings.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If gbRTL Then
            SetRTL(Me, True)

            DI5_ToolBar1.diprop_RTL = gbRTL

            Dim i_RightToLeft As Integer = CInt(If(gbRTL, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No))

            lstFeatures.Mirrored = gbRTL
            lstFeatures.RightToLeft = i_RightToLeft

            trvAreas.Mirrored = gbRTL
            trvAreas.RightToLeft = i_RightToLeft

            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL

            Splitter1.Mirrored = gbRTL
            Splitter2.Mirrored = gbRTL
        End If
    End Sub

#Region "UI Controls event functions"

    ''' <summary>
    ''' Runs on every activation, not only the first, so each return to the form rebuilds the map
    ''' object, reloads toolbar and language settings, clears the tree back to its root and refills
    ''' the feature names; any earlier area or feature selection is lost. Colours come from the
    ''' graphics section of da.xml as HTML colour strings.
    ''' </summary>
    Private Sub frmDT_AreaFeatures_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader

        oIniFile = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")

        With oIniFile
            moMapCanvasClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_canvas_clr"))
            moMapFillClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_fill_clr"))
            moMapBorderClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_border_clr"))
            moMapSelClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_select_clr"))
            moMapPtFillClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_point_fill_clr"))
            moMapLnFillClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_line_fill_clr"))
        End With

        ' The previous map and its layers are dropped here; a layer reappears only after
        ' ImportShapeFile or ShowMap.
        moMap = New Mapping.Map()

        Dim oTheme As New Mapping.Theme
        moMap.Themes.Add(oTheme)
        oIniFile = Nothing
        ' Must come before SetListView and FillTree: it sets msName, the list's column header, and
        ' msArea, the text of the root tree node.
        ApplyUserPreferences()
        SetListView(lstFeatures)

        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ImportAll, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportAll, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DeletePartial, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ImportSelected, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportSelected, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DeleteAll, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, True)
            .diMet_LoadToolBarButtons()
        End With
        ' FillTree with no argument adds a root node tagged -1 and loads its children, so the tree
        ' is cleared first to avoid a second root.
        trvAreas.Nodes.Clear()
        FillTree()
        FillFeatures()

        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        SetSplitters(Me)
    End Sub

    ''' <summary>
    ''' Loads the node's children on its first selection, shows the features linked to that area id,
    ''' and returns the form to add mode with the map hidden.
    ''' </summary>
    Private Sub trvAreas_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvAreas.AfterSelect
        Me.Cursor = Cursors.WaitCursor
        FillTree(e.Node)
        FillFeatListView(CInt(e.Node.Tag))
        SetNewMode()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Also fires when the selection is cleared on the way to a new selection; SetUpdateMode then
    ''' falls back to add mode until the new item is selected.
    ''' </summary>
    Private Sub lstFeatures_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFeatures.SelectedIndexChanged
        SetUpdateMode()
    End Sub

    Private Sub lstFeatures_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstFeatures.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' Keeps the single Name column as wide as the list; the guard covers resizes that happen
    ''' before SetListView has added the column.
    ''' </summary>
    Private Sub lstFeatures_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFeatures.Resize
        If lstFeatures.Columns.Count = 0 Then Exit Sub

        lstFeatures.Columns(0).Width = lstFeatures.Width

    End Sub

    ''' <summary>
    ''' Toolbar positions map to actions: 1 add mode, 2 update mode for the selected item, 3 save
    ''' through the main form, 4 delete the selected link, 9 the shared import dialog, told this
    ''' form's name first, followed by a repaint.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 1
                SetNewMode()
            Case 2
                SetUpdateMode()
            Case 3
                gfrmMain.SaveDTApp(False)
            Case 4
                SetDelete()
            Case 5
            Case 6
            Case 8
            Case 9
                Try
                    gfrmDTImport.SetCallingForm = Me.Name
                    gfrmDTImport.ShowDialog()
                    Refresh()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' GetNavigationForm finds the neighbour of this form's name in garrDTForms, and that form is
    ''' shown.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The main form's currently selected tab is closed only when the user answers Yes.
        If (ShowMsg(MessageStrings.Confirm_to_exit, _
                    DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                    DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes) Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub

    ''' <summary>
    ''' Uses the main form's shared open dialog limited to .shp files; ShowDialog returns a
    ''' DialogResult, so 1 is OK and 2 is Cancel. The full path goes in txtFeatFile.Tag and the bare
    ''' name in its Text: AddUpdateFeatures tests the Tag to see whether a new file was chosen and
    ''' stores the Text as metadata. The file is loaded onto the map at once for preview, before
    ''' anything is saved.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim iResult As Integer

        gfrmMain.opentplFile.FileName = ""

        gfrmMain.opentplFile.Filter = "Shape Files(*.shp)|*.shp"
        iResult = gfrmMain.opentplFile.ShowDialog()
        Select Case iResult
            Case 1
                Dim sFileWithPath As String = gfrmMain.opentplFile.FileName
                txtFeatFile.Tag = sFileWithPath
                txtFeatFile.Text = Path.GetFileNameWithoutExtension(sFileWithPath)
                Me.Cursor = Cursors.WaitCursor
                ImportShapeFile(sFileWithPath)
                Me.Cursor = Cursors.Default
            Case 2
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Refuses to save without a selected area, a feature name and, in add mode, a browsed file; in
    ''' update mode an empty file box keeps the layer already linked.
    ''' </summary>
    Private Sub cmdAddUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddUpdate.Click
        If (trvAreas.SelectedNode Is Nothing) Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        If cmbFeatName.Text.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

        If CStr(txtFeatFile.Tag).Length = 0 And mePgOperation = PgOperation.ADD Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

        AddUpdateFeatures(cmbFeatName.Text, txtFeatFile.Text)

        ' Refilled because AddUpdateFeatures may have inserted a new feature type name.
        FillFeatures()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Pins the browse button at 25 pixels wide, 5 pixels to the right of the file box, whatever
    ''' the panel width.
    ''' </summary>
    Private Sub pnlFeats_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFeats.Resize
        cmdBrowse.Width = 25
        cmdBrowse.Left = txtFeatFile.Left + txtFeatFile.Width + 5
    End Sub

#End Region

#Region "Splitters Events"
    ''' <summary>
    ''' These three handlers repeat lstFeatures_Resize so the Name column follows the splitter.
    ''' </summary>
    Private Sub Splitter2_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoving
        If lstFeatures.Columns.Count = 0 Then Exit Sub

        lstFeatures.Columns(0).Width = lstFeatures.Width
    End Sub

    Private Sub Splitter2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Splitter2.SizeChanged
        If lstFeatures.Columns.Count = 0 Then Exit Sub

        lstFeatures.Columns(0).Width = lstFeatures.Width
    End Sub

    Private Sub Splitter2_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoved
        If lstFeatures.Columns.Count = 0 Then Exit Sub

        lstFeatures.Columns(0).Width = lstFeatures.Width
    End Sub

    ''' <summary>
    ''' Shared by both splitters; paints them in the application's gradient bar style.
    ''' </summary>
    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint, Splitter2.Paint
        SetControlGradientEffect(DirectCast(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

#End Region

#Region "Map Code"

#Region "Mapping Variables"
    ''' <summary>
    ''' Renders the current map into a bitmap the size of picMap, passes it through a PNG memory
    ''' stream and sets it as picMap.Image, giving a still picture under the rubber-band panel while
    ''' a zoom rectangle is dragged; picMap_MouseUp clears the Image afterwards. The stream is not
    ''' disposed, since an Image created by Image.FromStream needs its stream for the image's
    ''' lifetime.
    ''' </summary>
    Private Sub SetMapImage()

        ' Create an output memory stream.
        Dim outStream As New System.IO.MemoryStream

        With picMap
            ' Create a bitmap.
            Dim MapBMP As New Bitmap(.Width, .Height)

            ' Create a grapahices object using the bmp.
            Dim g As Graphics = Graphics.FromImage(MapBMP)

            moMap.DrawMap("", g)

            ' Save the graphic to the output stream.
            MapBMP.Save(outStream, ImageFormat.Png)

            ' Release the resources.
            .Image = Image.FromStream(outStream)
            MapBMP.Dispose()
            g.Dispose()
        End With
        outStream = Nothing
    End Sub


#End Region

    ''' <summary>
    ''' Makes the map tools behave as one exclusive group: each of the eight listed toggle buttons
    ''' other than the given one is unchecked, and the given button's own state is left for the
    ''' caller to set.
    ''' </summary>
    Private Sub UncheckAllBut(ByVal eButtonType As DI5_ToolBar.clsButton.ButtonTypes)

        With DI5_ToolBar2
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.ClearAll Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ClearAll) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.CopyDBToMap Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.CopyDBToMap) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut) = False
        End With

    End Sub

    ''' <summary>
    ''' Returns to the plain select tool; the mouse handlers apply no zoom or pan while eMapFunction
    ''' is Select_Default.
    ''' </summary>
    Private Sub SetMapDefaut()
        eMapFunction = MapFunction.Select_Default

        UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight)

        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight) = True

        picMap.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Positions 3 to 6 are toggles: when the clicked button now reads as checked, its tool becomes
    ''' eMapFunction, the others are unchecked and a matching cursor is loaded from gsFldrImages;
    ''' when it reads as unchecked, the form falls back to the select tool. Position 11 turns labels
    ''' on layer 0 on or off and keeps the choice in mbShowMapLabel for later loads.
    ''' </summary>
    Private Sub DI5_ToolBar2_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar2.DI_ToolBar_Button_Clicked
        Select Case (iButtonLocation)
            Case 1
                SetMapDefaut()
            Case 2
                moMap.SetFullExtent()
                picMap.Refresh()
            Case 3
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect) Then
                    eMapFunction = MapFunction.ZoomInRect
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Zoom_rubber.CUR")
                Else
                    SetMapDefaut()
                End If
            Case 4
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn) Then
                    eMapFunction = MapFunction.ZoomIn
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Zoom_in.CUR")
                Else
                    SetMapDefaut()
                End If
            Case 5
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut) Then
                    eMapFunction = MapFunction.ZoomOut
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Zoom_out.CUR")
                Else
                    SetMapDefaut()
                End If
            Case 6
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan) Then
                    eMapFunction = MapFunction.Pan
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/pan_up.cur")
                Else
                    SetMapDefaut()
                End If
            Case 11
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Labels) Then
                    moMap.Layers.Item(0).LabelVisible = True
                    mbShowMapLabel = True
                Else
                    moMap.Layers.Item(0).LabelVisible = False
                    mbShowMapLabel = False
                End If
                picMap.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' Nothing is drawn until a layer has been loaded and mbShowMap set to True.
    ''' </summary>
    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        If mbShowMap Then moMap.DrawMap("", e.Graphics)
    End Sub

    ''' <summary>
    ''' Ignored when no area, or the root node tagged -1, is selected. For the rectangle tool it
    ''' snapshots the map with SetMapImage, then places PanelRB inside picMap as a 1 by 1 pixel box
    ''' at the press point for picMap_MouseMove to grow. For pan only the cursor changes; the move
    ''' happens on release.
    ''' </summary>
    Private Sub picMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown

        If (trvAreas.SelectedNode Is Nothing) Then Exit Sub
        If trvAreas.SelectedNode.Tag = -1 Then Exit Sub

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
            picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/pan_down.cur")
        End If

    End Sub

    ''' <summary>
    ''' Keeps the map's drawing size equal to the picture box; skipped when no real area is selected
    ''' or before the map exists.
    ''' </summary>
    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize

        If (trvAreas.SelectedNode Is Nothing) Then Exit Sub
        If trvAreas.SelectedNode.Tag = -1 Then Exit Sub

        If moMap Is Nothing Then Exit Sub

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Stretches the rubber-band panel from the fixed anchor to the pointer in any direction.
    ''' Pressing at (100, 50) and moving to (60, 80) gives Width 40 and Left 60, because the pointer
    ''' is left of the anchor, and Height 30 with Top still 50. Only the rectangle tool changes the
    ''' panel.
    ''' </summary>
    Private Sub picMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove

        If eMapFunction = MapFunction.ZoomInRect Then
            If (e.X > mi_MouseX) Then
                PanelRB.Width = e.X - mi_MouseX
            Else
                PanelRB.Width = mi_MouseX - e.X
                PanelRB.Left = e.X
            End If
            If (e.Y > mi_MouseY) Then
                PanelRB.Height = e.Y - mi_MouseY
            Else
                PanelRB.Height = mi_MouseY - e.Y
                PanelRB.Top = e.Y
            End If
        End If
        If moMap Is Nothing Then Exit Sub
        Dim pt As PointF = moMap.PointToClient(e.X, e.Y)

    End Sub

    ''' <summary>
    ''' Acts on release: zoom out and zoom in use fixed factors 0.75 and 1.2 without passing the
    ''' pointer position; the rectangle tool zooms to the box between the press and release points
    ''' and then removes the snapshot and the panel; pan shifts the view by the distance from press
    ''' to release and restores the pan_up cursor.
    ''' </summary>
    Private Sub picMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        If moMap Is Nothing Then Exit Sub

        If eMapFunction = MapFunction.ZoomOut Then
            moMap.Zoom(0.75, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomIn Then
            moMap.Zoom(1.2, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomInRect Then
            moMap.Zoom(mi_MouseX, mi_MouseY, e.X, e.Y)
            picMap.Image = Nothing
            PanelRB.Visible = False
            mbDrawMapRect = False
            picMap.Image = Nothing
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.Pan Then
            moMap.Pan(mi_MouseX, mi_MouseY, e.X, e.Y)

            picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/pan_up.cur")

            picMap.Refresh()
        End If

    End Sub

#End Region 'Map Code

#Region "Methods"
    ''' <summary>
    ''' Sets the caption, toolbar and navigation texts from the language file and loads msArea and
    ''' msName, which the tree root and list header depend on; the window title is a fixed English
    ''' string. On repeat calls the one ToolTip is reused with its entries cleared rather than a
    ''' second one being created.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xnINI As XmlDocument = GetLanguageFile("")

        Me.Text = "Manage Area Features"

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xnINI, "DT_STEP_11")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""

        SetToolBarText(xnINI, DI5_ToolBar1)
        SetMappingToolBar()
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        SetNavigationBarText(xnINI, uc_DI5_NavigationBar1)
        msArea = GetLngStringValue(xnINI, "Area")
        msName = GetLngStringValue(xnINI, "NAME")
        lblFeatName.Text = GetLngStringValue(xnINI, "FEATURENAME")
        lblFeatFile.Text = GetLngStringValue(xnINI, "MAP")

        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(cmdBrowse, GetLngStringValue(xnINI, "BROWSE"))
        oToolTip.SetToolTip(cmdAddUpdate, GetLngStringValue(xnINI, "ADD"))

        xnINI = Nothing
    End Sub

    ''' <summary>
    ''' Saves the link between the selected area and a feature type, with an optional layer; the
    ''' values are read from the controls. CreateFeature finds or inserts the type named in the
    ''' combo box. The layer id comes from CreateLayer when a file was browsed or, in update mode
    ''' without one, from the layer already linked to the previously selected feature in this area.
    ''' The old link is removed before AddAreaMap writes the new one, then the list item is added or
    ''' renamed. Returns 0 in every case.
    ''' </summary>
    Private Function AddUpdateFeatures(ByVal sFeatType As String, ByVal sAreaShpFile As String) As Integer
        Dim iLayerNId As Integer

        Dim iAreaNId As Integer = CType(trvAreas.SelectedNode.Tag, Integer)
        Dim iFeatureNId As Integer = CreateFeature(cmbFeatName.Text)

        If (iFeatureNId <> -1) Then
            Me.Cursor = Cursors.WaitCursor
            If CStr(txtFeatFile.Tag).Length > 0 Then
                iLayerNId = CreateLayer(CStr(txtFeatFile.Tag))
            ElseIf mePgOperation = PgOperation.UPDATE Then
                ' iLayerNId stays 0 when the old feature has no row for this area.
                Dim oDt As System.Data.DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(miSelFeatNId), DI5_DAQuery.Queries.IDType.MapFeature_NId, CStr(iAreaNId))).Tables(0)
                If (oDt.Rows.Count > 0) Then _
                    iLayerNId = CType(oDt.Rows(0)("Layer_NId"), Integer)
                oDt.Dispose()
            End If

            'create layer if required
            If ((Not iLayerNId = -1) Or mePgOperation = PgOperation.UPDATE) Then
                'Remove any previous existing association for this Feature Type and Area
                'Layer will be created only if file data is specified
                'If existing layer is not associated with any area then it will be deleted 
                If mePgOperation = PgOperation.UPDATE Then
                    ' In update mode the link being replaced belongs to the old feature, so that
                    ' id is unlinked rather than the new one; in add mode any existing link of the
                    ' same feature to this area is replaced.
                    RemoveFeatLayerAssociation(iAreaNId, miSelFeatNId)
                Else
                    RemoveFeatLayerAssociation(iAreaNId, iFeatureNId)
                End If
                AddAreaMap(iAreaNId, True, iFeatureNId, iLayerNId)

                ' Metadata is written only for a layer created from a file in this call; an update
                ' that keeps the stored layer writes none.
                If mePgOperation = PgOperation.ADD Or (mePgOperation = PgOperation.UPDATE And (Not CStr(txtFeatFile.Tag).Length = 0)) Then
                    AddAreaMapMetadata(iLayerNId, txtFeatFile.Text)
                End If
            End If

            If mePgOperation = PgOperation.ADD Then
                Dim oListItem As New ListViewItem

                oListItem.Text = cmbFeatName.Text
                oListItem.Tag = iFeatureNId
                lstFeatures.Items.Add(oListItem)
                SetNewMode()
            Else
                ' The update query is given both the old id from the list item's Tag and the new
                ' id; the item then takes the new name and id so later selections load the new
                ' feature.
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Update_Area_Map_Feature(iAreaNId, CInt(lstFeatures.SelectedItems(0).Tag), iFeatureNId))
                lstFeatures.SelectedItems(0).Text = cmbFeatName.Text
                lstFeatures.SelectedItems(0).Tag = iFeatureNId
            End If
            lstFeatures.Refresh()
            ' Marks the DT application as having unsaved changes.
            gbDT_AppSaved = False
            Me.Cursor = Cursors.Default
        End If

        Return 0
    End Function

    Private Function CreateFeature(ByVal sFeatType As String) As Integer
        Dim iFeatNId As Integer
        Dim bKeyChanged As Boolean = False

        sFeatType = RemoveQuotes(sFeatType)

        Try
            Dim DBRead As OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaFeat_IDs("'" + sFeatType + "'", DI5_DAQuery.Queries.IDType.Feature_Type), CommandBehavior.Default)

            If DBRead.Read Then
                iFeatNId = CInt(DBRead.Item("Feature_Type_NId"))
                DBRead.Close()
            Else
                DBRead.Close()

                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Insert_Area_Map_Feature(sFeatType))

                ' select @@IDENTITY
                iFeatNId = CInt(goDT_DB.ExecuteScalar("SELECT @@IDENTITY"))
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Return iFeatNId

    End Function

    'Set the mode to Update when a item is selected
    Private Sub SetUpdateMode()
        ' Switches to update mode for the selected list item: SetFeatInformation loads its name
        ' and id and draws its stored layer, then the file box is emptied so saving without
        ' browsing keeps that layer. With nothing selected it falls back to add mode.
        If (trvAreas.SelectedNode Is Nothing) Then Exit Sub
        If lstFeatures.SelectedItems.Count = 0 Then
            SetNewMode()
            Exit Sub
        End If

        SetFeatInformation(CInt(lstFeatures.SelectedItems.Item(0).Tag))
        mePgOperation = PgOperation.UPDATE
        cmbFeatName.Text = msSelFeatType
        cmdAddUpdate.Text = "# Update"
        txtFeatFile.Text = ""
        txtFeatFile.Tag = ""
    End Sub

    ''' <summary>
    ''' When no area is selected, selects the first root node; assigning SelectedNode raises
    ''' AfterSelect, which loads that node's children and features. The inputs are then cleared and
    ''' the map hidden by clearing mbShowMap before repainting.
    ''' </summary>
    Private Sub SetNewMode()
        If (trvAreas.SelectedNode Is Nothing) Then
            trvAreas.SelectedNode = trvAreas.Nodes(0)
            miSelNodeId = CInt(trvAreas.SelectedNode.Tag)
        End If
        mePgOperation = PgOperation.ADD
        ClearTextBoxes()
        mbShowMap = False
        picMap.Refresh()

        trvAreas.SelectedNode.Expand()

        cmdAddUpdate.Text = "Add"
        cmbFeatName.Focus()

    End Sub

    ''' <summary>
    ''' After confirmation, removes the database link for the selected area and feature. Selecting
    ''' the item put the form in update mode with an empty file Tag, so RemoveFeatLayerAssociation
    ''' keeps the layer rows unless a file was browsed after the selection.
    ''' </summary>
    Private Sub SetDelete()
        If (trvAreas.SelectedNode Is Nothing) Then Exit Sub
        If lstFeatures.SelectedItems.Count = 0 Then Exit Sub

        If (ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes) Then
            RemoveFeatLayerAssociation(CType(trvAreas.SelectedNode.Tag, Integer), CInt(lstFeatures.SelectedItems(0).Tag))

            lstFeatures.Items.Remove(lstFeatures.SelectedItems(0))
            SetNewMode()
        End If
    End Sub

    ''' <summary>
    ''' The Tag is reset too, since cmdAddUpdate_Click and AddUpdateFeatures treat a non-empty Tag
    ''' as a newly chosen file.
    ''' </summary>
    Private Sub ClearTextBoxes()
        'Drop Down box
        cmbFeatName.Text = ""
        txtFeatFile.Text = ""
        txtFeatFile.Tag = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the list as a single-select view with one column headed msName and as wide as the
    ''' list; all items are removed, which is why FillFeatListView calls it before adding rows.
    ''' </summary>
    Private Sub SetListView(ByVal lst As ListView)
        ' Set ListView properties
        SetListProperties(lst, 1)
        lst.MultiSelect = False

        With lst
            .SmallImageList = gfrmMain.imgIUS

            .Items.Clear()
            .Columns.Clear()
            .Columns.Add(msName, .Width, HorizontalAlignment.Left)
        End With
    End Sub

    ''' <summary>
    ''' Configures DI5_ToolBar2 as a map toolbar, hides the tools this form does not use and sets
    ''' language texts for the rest; the identify and clear buttons get texts but are then hidden.
    ''' diMet_LoadToolBarButtons runs after all these settings are made.
    ''' </summary>
    Private Sub SetMappingToolBar()
        Dim xnINI As XmlDocument = GetLanguageFile("")

        With DI5_ToolBar2
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI_MAP
            .diprop_BackColor = System.Drawing.Color.White
            .diprop_BigToolBar = False
            .diprop_ShowToolTips = True

            'Turn off all invalid buttons
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Legend, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.InsertLayer, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ExportMap, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.MapData, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.btnPrintPreview, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.PrintMap, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.CreateMap, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ExportMapData, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ImportMapData, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.CopyDBToMap, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.MapApp, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.MapLayer, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.TemporalFilter, False)

            'Change text to specific language
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight, GetLngStringValue(xnINI, "SELECT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_FullExtent, GetLngStringValue(xnINI, "EXTENT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomInbyRect, GetLngStringValue(xnINI, "ZOOMINRUB"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn, GetLngStringValue(xnINI, "ZOOMIN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut, GetLngStringValue(xnINI, "ZOOMOUT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan, GetLngStringValue(xnINI, "PAN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify, GetLngStringValue(xnINI, "SELECTTOHIGHLIGHT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ClearAll, GetLngStringValue(xnINI, "CLEAR_HIGHLIGHTED"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Labels, GetLngStringValue(xnINI, "LABELS"))

            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ClearAll, False)


            .diMet_LoadToolBarButtons()
        End With

        xnINI = Nothing
    End Sub

#End Region

#Region "Database Querries"
    ''' <summary>
    ''' Loads children lazily. With no node it adds the root, tagged -1 and labelled msArea, and
    ''' queries areas whose parent id is -1. With a node it records its id in miSelNodeId and, if
    ''' the node already has descendants, only expands it; otherwise it queries children by the
    ''' node's id. A node whose query returns nothing is queried again on each selection, since it
    ''' still has no children.
    ''' </summary>
    Private Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing)
        Dim oDV As DataView

        If (IsNothing(p_ParentNode)) Then
            ' nothing selected. First-time populate with global Node
            p_ParentNode = AddNode(msArea, -1, False, Nothing)
        Else
            miSelNodeId = CInt(p_ParentNode.Tag)

            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        ' CStr(CInt(...)) turns the Object Tag into the id string that the query builder takes.
        oDV = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaInfo_IDs(CStr(CInt(p_ParentNode.Tag)), DI5_DAQuery.Queries.IDType.Parent_NId, False))
        For Each drv As DataRowView In oDV
            AddNode(drv("Area_Name").ToString, CInt(drv("Area_NID").ToString), CBool(drv("Area_GLOBAL")), p_ParentNode)
        Next

        p_ParentNode.Expand()
    End Sub

    ''' <summary>
    ''' Fills the feature name drop-down with each Feature_Type returned by the NId query given an
    ''' empty id; cleared first so repeated calls do not duplicate names.
    ''' </summary>
    Private Sub FillFeatures()
        Dim oDV As DataView
        Dim drv As DataRowView
        cmbFeatName.Items.Clear()
        oDV = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaFeat_IDs("", DI5_DAQuery.Queries.IDType.NId))
        For Each drv In oDV
            cmbFeatName.Items.Add(drv("Feature_Type"))
        Next

        drv = Nothing
        oDV.Dispose()

    End Sub

    ''' <summary>
    ''' The Tag holds the area id, read back by the selection, map and save code; image 0 shows
    ''' normally and image 1 when selected. Global areas get goGlobalColor only when
    ''' gbGlobalColorShow is set, and a Nothing parent adds the node at the top level.
    ''' </summary>
    Private Function AddNode(ByVal sAreaName As String, ByVal iAreaNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As TreeNode) As TreeNode
        Dim oTreeNode As New TreeNode

        oTreeNode.Text = sAreaName
        oTreeNode.Tag = iAreaNId
        oTreeNode.ImageIndex = 0
        oTreeNode.SelectedImageIndex = 1
        If bGlobal AndAlso gbGlobalColorShow Then oTreeNode.ForeColor = goGlobalColor

        If (IsNothing(p_ParentNode)) Then
            trvAreas.Nodes.Add(oTreeNode)
        Else
            p_ParentNode.Nodes.Add(oTreeNode)
        End If

        Return oTreeNode

    End Function

    ''' <summary>
    ''' Rebuilds the list from the features linked to the area; each item's Tag is the
    ''' Feature_Type_NId that SetUpdateMode, SetDelete and AddUpdateFeatures read.
    ''' </summary>
    Private Sub FillFeatListView(ByVal iAreaNId As Integer, Optional ByVal sSearch As String = "")
        SetListView(lstFeatures)
        Dim oDV As DataView

        oDV = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaFeat_IDs(CStr(iAreaNId), DI5_DAQuery.Queries.IDType.Area))

        For Each drv As DataRowView In oDV
            Dim oListItem As New ListViewItem

            oListItem.Text = CStr(drv("Feature_Type"))
            oListItem.Tag = drv("Feature_Type_NId")

            lstFeatures.Items.Add(oListItem)
        Next

    End Sub

#End Region 'Database Querries

#Region "Database Changes"

    ''' <summary>
    ''' Reads the linked layer id first (0 when there is none), then drops the Area_Map rows linking
    ''' the area to the feature. The layer and its metadata rows are deleted only when a layer was
    ''' found, the mode is add or is update with a newly browsed file, and no Area_Map row still
    ''' refers to that layer. The outcome therefore depends on mePgOperation and txtFeatFile.Tag at
    ''' call time, not only on the arguments.
    ''' </summary>
    Private Sub RemoveFeatLayerAssociation(ByVal iAreaNId As Integer, ByVal iFeatNId As Integer)
        Dim iLayerNId As Integer = 0
        Dim oDt As DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(iFeatNId), DI5_DAQuery.Queries.IDType.MapFeature_NId, CStr(iAreaNId))).Tables(0)

        If (oDt.Rows.Count > 0) Then _
                iLayerNId = CType(oDt.Rows(0)("Layer_NId"), Integer)

        oDt.Dispose()

        'Remove all reference from the Area_Map table
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.AREA_MAP, CStr(iAreaNId), iFeatNId))

        'If Layer is existing then only remove the layer associated with Metadata and Layer tables.
        If (Not (iLayerNId = 0) And (((mePgOperation = PgOperation.UPDATE) And Not (CStr(txtFeatFile.Tag).Length = 0)) Or (mePgOperation = PgOperation.ADD))) Then
            ' Check if this Layer is associated with any other Area then Don't delete it
            oDt = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(iLayerNId), DI5_DAQuery.Queries.IDType.Layer, "")).Tables(0)
            ' A row here means another area still uses the layer, so it is kept.
            If (oDt.Rows.Count <= 0) Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.TABLE_LAYERS, CStr(iLayerNId), -1))
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.MapMetaData, CStr(iLayerNId), -1))
            End If
        End If
    End Sub

#End Region 'Database Changes

#Region "Shape File Details"
    ''' <summary>
    ''' Loads a browsed shapefile for preview only; nothing is written to the database. The map is
    ''' hidden while its layers are replaced, sized to picMap, given the file by folder and base
    ''' name, styled by shape type with the colours read on activation, zoomed to full extent and
    ''' then shown.
    ''' </summary>
    Private Sub ImportShapeFile(ByVal sFileName As String)
        If Not moMap Is Nothing Then moMap.Layers.Clear()
        mbShowMap = False
        picMap.Refresh()

        Dim sFileDir As String = Path.GetDirectoryName(sFileName)
        Dim sFilenameNoExt As String = Path.GetFileNameWithoutExtension(sFileName)

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height


        Dim lyr As Mapping.Layer = moMap.Layers.AddShapeFile(sFileDir, sFilenameNoExt)

        With moMap.Layers.Item(0)
            .FillStyle = Mapping.FillStyle.Solid
            .LabelVisible = mbShowMapLabel
            .LabelMultirow = False
            .LabelField = "1"

            Select Case .LayerType
                Case Mapping.ShapeType.Point
                    .FillColor = moMapPtFillClr
                Case Mapping.ShapeType.Polyline
                    .FillColor = moMapLnFillClr
                Case Else  '.clsPolygon
                    .FillColor = moMapFillClr
            End Select
            .BorderColor = moMapBorderClr
        End With
        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr
        moMap.SetFullExtent()

        mbShowMap = True
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Shows a layer stored in the database. Without a layer id it looks one up from the feature
    ''' and area, and returns with the map hidden when there is no link. Each layer row is written
    ''' as a shapefile set named after its Layer_NId in gsFldrTemp, then the last file written is
    ''' loaded and styled as in ImportShapeFile, except that line layers take moMapLnFillClr as
    ''' their border colour and get no fill colour.
    ''' </summary>
    Private Sub ShowMap(Optional ByVal iFeatNId As Integer = -1, Optional ByVal iAreaNID As Integer = -1, Optional ByVal iLayerNId As Integer = -1)
        If Not moMap Is Nothing Then moMap.Layers.Clear()
        mbShowMap = False
        picMap.Refresh()

        Dim oDBRead As OleDbDataReader
        Dim sFile As String
        Dim oDt As DataTable

        If iLayerNId = -1 Then
            oDt = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(iFeatNId), DI5_DAQuery.Queries.IDType.MapFeature_NId, CStr(iAreaNID))).Tables(0)
            If (oDt.Rows.Count > 0) Then
                iLayerNId = CType(oDt.Rows(0)("Layer_NId"), Integer)
            Else
                oDt.Dispose()
                Exit Sub
            End If
            oDt.Dispose()
        End If

        sFile = ""
        oDBRead = goDT_DB.ExecuteReader(goDA_Queries.Get_Area_Map_Layer(CStr(iLayerNId)), CommandBehavior.Default)

        With oDBRead
            While .Read
                'Set the map filename and make sure it doesn't exist already
                sFile = gsFldrTemp & "/" & .Item("Layer_NId").ToString & ".Shp"
                If File.Exists(sFile) Then File.Delete(sFile)
                If File.Exists(Path.GetFileNameWithoutExtension(sFile) & ".shx") Then File.Delete(Path.GetFileNameWithoutExtension(sFile) & ".shx")
                If File.Exists(Path.GetFileNameWithoutExtension(sFile) & ".dbf") Then File.Delete(Path.GetFileNameWithoutExtension(sFile) & ".dbf")

                Dim fsShp As System.IO.FileStream
                Dim bwShp As System.IO.BinaryWriter
                Dim bMap() As Byte

                ' Column 1 holds three comma-separated byte counts for the .shp, .shx and .dbf
                ' parts, which are stored in columns 2, 3 and 4. For "1000,108,250" the buffers
                ' are 1000, 108 and 250 bytes, and each GetBytes call copies that many bytes from
                ' the start of its column.
                Dim sLayerSizes() As String = .GetString(1).Split(CType(",", Char))
                ReDim bMap(CInt(sLayerSizes(0)) - 1)

                ' FileMode.Create overwrites any earlier copy of the same file.
                fsShp = New System.IO.FileStream(gsFldrTemp & "/" & .Item("Layer_NId").ToString & ".Shp", System.IO.FileMode.Create)
                bwShp = New System.IO.BinaryWriter(fsShp)

                .GetBytes(2, 0, bMap, 0, CInt(sLayerSizes(0)))
                bwShp.Write(bMap)
                bwShp.Flush()
                bwShp.Close()
                fsShp.Close()

                Dim fsShx As System.IO.FileStream
                Dim bwShx As System.IO.BinaryWriter
                Dim bMapx() As Byte

                ReDim bMapx(CInt(sLayerSizes(1)) - 1)

                fsShx = New System.IO.FileStream(gsFldrTemp & "/" & .Item("Layer_NId").ToString & ".Shx", System.IO.FileMode.Create)
                bwShx = New System.IO.BinaryWriter(fsShx)

                .GetBytes(3, 0, bMapx, 0, CInt(sLayerSizes(1)))
                bwShx.Write(bMapx)
                bwShx.Flush()
                bwShx.Close()
                fsShx.Close()

                Dim fsDbf As System.IO.FileStream
                Dim bwDbf As System.IO.BinaryWriter
                Dim bMapD() As Byte

                ReDim bMapD(CInt(sLayerSizes(2)) - 1)

                fsDbf = New System.IO.FileStream(gsFldrTemp & "/" & .Item("Layer_NId").ToString & ".Dbf", System.IO.FileMode.Create)
                bwDbf = New System.IO.BinaryWriter(fsDbf)

                .GetBytes(4, 0, bMapD, 0, CInt(sLayerSizes(2)))
                bwDbf.Write(bMapD)
                bwDbf.Flush()
                bwDbf.Close()
                fsDbf.Close()
            End While
        End With
        oDBRead.Close()


        mbShowMap = True

        moMap.Layers.Clear()

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        moMap.Layers.AddShapeFile(System.IO.Path.GetDirectoryName(sFile), System.IO.Path.GetFileNameWithoutExtension(sFile))

        With moMap.Layers.Item(0)
            .FillStyle = Mapping.FillStyle.Solid

            .LabelVisible = mbShowMapLabel        ' Need to Think.
            .LabelMultirow = False
            .LabelField = "1"
            .BorderColor = moMapBorderClr

            Select Case .LayerType
                Case Mapping.ShapeType.Point
                    .FillColor = moMapPtFillClr
                Case Mapping.ShapeType.Polyline
                    .BorderColor = moMapLnFillClr
                Case Else  'Mapping.clsPolygon
                    .FillColor = moMapFillClr
            End Select
        End With

        moMap.SetFullExtent()
        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr

        picMap.Refresh()
    End Sub

    ''' <summary>
    ''' Loads the feature's name and id into msSelFeatType and miSelFeatNId, leaving the id
    ''' unchanged when no row matches, then calls ShowMap for that feature and the selected area.
    ''' Returns Nothing in every case.
    ''' </summary>
    Private Function SetFeatInformation(ByVal iFeatNId As Integer) As String

        Dim oDBRead As OleDbDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaFeat_IDs(CStr(iFeatNId), DI5_DAQuery.Queries.IDType.NId), CommandBehavior.Default)
        msSelFeatType = ""
        If oDBRead.Read Then
            msSelFeatType = CStr(oDBRead.Item("Feature_Type"))
            miSelFeatNId = CType(oDBRead.Item("Feature_Type_NId"), Integer)
        End If
        oDBRead.Close()
        oDBRead = Nothing
        ShowMap(iFeatNId, CType(trvAreas.SelectedNode.Tag, Integer))
        Return Nothing
    End Function

#End Region

#Region "Public Functions for controlling from Main Calling Form"
    Public Sub UpdateFormRecords()
    End Sub

#End Region

End Class
