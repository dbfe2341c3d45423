Option Strict Off
Option Explicit On
Imports DI5_ToolBar

''' <summary>
''' Form for one step of the DT sequence that builds the area hierarchy stored in goDT_DB. It has a
''' tree of areas that loads on demand, a list of the selected node's child areas, and an editor
''' that adds or updates an area either by typed name and ID or by picking shapes on a map. It can
''' also import areas, blocks and map layers from another database. The map lives in moMap and is
''' drawn into picMap. The editor's current mode is held in mePgOperation, and the active map tool
''' in eMapFunction.
''' </summary>
Public Class frmDT_Area
    ''' <summary>
    ''' InitializeComponent must run before any child control is touched, because the toolbars,
    ''' lists, tree and splitters set below for right-to-left only exist after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        If gbRTL = True Then
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            ' prop is the integer form of the right-to-left flag, which the list and tree
            ' RightToLeft properties take. Inside this block gbRTL is already True, so prop is
            ' always 1 here.
            Dim prop As Integer 'Alignment
            If (gbRTL = True) Then prop = 1 Else prop = 0

            lstVWAreas.Mirrored = gbRTL
            lstVWAreas.RightToLeft = prop
            trvAreas.Mirrored = gbRTL
            trvAreas.RightToLeft = prop
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Splitter1.Mirrored = gbRTL
            Splitter2.Mirrored = gbRTL
            Splitter3.Mirrored = gbRTL
        End If
    End Sub

#Region "Form Level declarations"
    ''' <summary>
    ''' PgOperation is the editor's mode in mePgOperation, and it also tells CreateArea how to
    ''' handle a duplicate name. ADD and UPDATE refuse a duplicate and return -1. ANY, used by the
    ''' import, updates the existing row and reuses its NId instead of inserting.
    ''' </summary>
    Public Enum PgOperation
        ADD = 1
        UPDATE = 2
        ANY = 3
    End Enum
    ''' <summary>
    ''' AreaBy chooses the editor panel in SetAreaCreation and SetMappingToolBar. NAME shows typed
    ''' name, ID and map fields. MAP shows a shape-file picker whose map can be clicked to collect
    ''' areas.
    ''' </summary>
    Public Enum AreaBy
        NAME = 1
        MAP = 2
        ANY = 3
    End Enum
    ''' <summary>
    ''' MapFunction is the pointer tool that DI5_ToolBar2 clicks select and that the picMap mouse
    ''' handlers read. With Select_Default, no branch of picMap_MouseUp acts on a click.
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
    Private eMapFunction As MapFunction
    Private moToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' NEW_ITEM_NID is the NId handed to CreateArea for an area that has no database row yet. It is
    ''' also the Tag that RemoveNewItems looks for on tree nodes.
    ''' </summary>
    Private Const NEW_ITEM_NID As Integer = -99
    Private mePgOperation As PgOperation = PgOperation.ADD
    Private meAreaBy As AreaBy = AreaBy.NAME
    Private oToolTip As ToolTip
    ''' <summary>
    ''' miSelNodeId holds the Tag of the node FillTree last visited, or of the root when SetNewMode
    ''' selects it, where -1 is the root "Area" node. AddUpdateAreas uses it as the parent in ADD
    ''' mode and as the target in UPDATE mode.
    ''' </summary>
    Private miSelNodeId As Integer = -1
    ''' <summary>
    ''' The msSel fields cache the selected area's row as read by SetAreaInformation. An UPDATE can
    ''' then write back the GId, block and global flag, which the editor never shows, together with
    ''' the edited name, ID and map.
    ''' </summary>
    Private msSelAreaId As String = ""
    Private msSelMap As String = ""
    Private msSelBlock As String = ""
    Private msSelGId As String = ""
    Private msSelGlobal As String = ""
    Private mbGettingClasIUS As Boolean = False
    Private msArea As String
    Private msAreaId As String
    Private msAreaName As String
    Private msShapeFileName As String
    Private mLevelText As String = ""
    Private miMaxLevels As Integer
    Private miLayerNID As Integer

    ''' <summary>
    ''' These four colours are read from the graphics section of da.xml when the form loads.
    ''' ImportShapeFile and ShowMap apply them to every layer they load.
    ''' </summary>
    Private moMapCanvasClr As System.Drawing.Color
    Private moMapFillClr As System.Drawing.Color
    Private moMapBorderClr As System.Drawing.Color
    Private moMapSelClr As System.Drawing.Color
    Private moMap As GaltaRio.UserInterface.Mapping.Map
    ''' <summary>
    ''' mbShowMap is cleared whenever the map's layers are cleared, and set again once a shape file
    ''' has been added.
    ''' </summary>
    Private mbShowMap As Boolean
    ''' <summary>
    ''' mbShowMapLabel remembers the Labels button state, so that a layer loaded later by
    ''' ImportShapeFile or ShowMap gets the same label visibility.
    ''' </summary>
    Private mbShowMapLabel As Boolean = False
    ''' <summary>
    ''' mbDrawMapRect is True while a zoom rectangle is being dragged. picMap_Paint skips drawing
    ''' then, so the snapshot placed by SetMapImage stays under the rubber-band panel.
    ''' </summary>
    Private mbDrawMapRect As Boolean
    ''' <summary>
    ''' mi_MouseX and mi_MouseY keep the mouse-down point. It is the fixed corner of a zoom
    ''' rectangle and the start point of a pan.
    ''' </summary>
    Private mi_MouseX As Integer
    Private mi_MouseY As Integer
    ''' <summary>
    ''' moDA_SrcQueries is built only inside InsertImportValues, with the source database's table
    ''' prefix, and is set to Nothing at its end. CreateAreaChainFromExtDB and CreateBlockAreas read
    ''' this field, so they work only while an import is running.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ' Set while the step stays shown, so that only a return from another step loads it again.
    Private mbLoaded As Boolean = False
#End Region
#Region "Form Level Methods Added/Updated manually"
    ''' <summary>
    ''' Hiding the form clears mbLoaded. The next Activated after the form is shown again then
    ''' reloads everything, while activations during the same showing are ignored.
    ''' </summary>
    Private Sub frmDT_Area_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then mbLoaded = False
    End Sub
    ''' <summary>
    ''' Runs the full load once per showing. It reads the map colours, creates a new map with one
    ''' theme, sets up the toolbars and list, rebuilds the tree from the root and switches the
    ''' editor to by-name mode. The mbLoaded guard stops a return from a dialog, such as the import
    ''' window, from rebuilding the tree.
    ''' </summary>
    Private Sub frmDT_Area_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If mbLoaded Then Exit Sub
        mbLoaded = True
        Dim oINIFile As DI5_INIFile.DI5_IniFileReader
        ' The settings are read from da.xml through the INI reader's GetIniValue by section and
        ' key. ColorTranslator.FromHtml then turns each value, such as "#FF0000" or a colour name,
        ' into a Color.
        oINIFile = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")
        With oINIFile
            moMapCanvasClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_canvas_clr"))
            moMapFillClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_fill_clr"))
            moMapBorderClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_border_clr"))
            moMapSelClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_select_clr"))
        End With

        ''Initialize Map
        moMap = New GaltaRio.UserInterface.Mapping.Map
        Dim theme As New GaltaRio.UserInterface.Mapping.Theme
        moMap.Themes.Add(theme)
        oINIFile = Nothing

        picMap.BackColor = System.Drawing.Color.White
        ' ApplyUserPreferences must run before SetListView. It fills msAreaName, msAreaId,
        ' msShapeFileName and mLevelText, which SetListView uses as column captions, so swapping
        ' the two calls would give blank headers.
        ApplyUserPreferences()
        SetListView(lstVWAreas)
        mePgOperation = PgOperation.ADD
        ' Save, Delete and XML export start disabled and Refresh is shown.
        ' diMet_LoadToolBarButtons is called after these settings so the bar is built with them.
        With DI5_ToolBar1
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.dibtn_ExportXML, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.RefreshRecord_Button, True)
            .diMet_LoadToolBarButtons()
        End With
        ' The tree is cleared first because FillTree with no argument always adds a new root node,
        ' so without the clear each load would add another root.
        trvAreas.Nodes.Clear()
        FillTree()

        ' The editor starts in by-name mode. The map-name box is not typed into; it is filled by
        ' Browse, by the same-map combo or from the selected area. The combo stays disabled until
        ' chkSameShape is ticked.
        SetAreaCreation(AreaBy.NAME)
        txtShpFile.Enabled = False
        cmbAreas.Enabled = False

        'Draw Gradient effect with image selected from language file
        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlAreaOptionBar, GRAD_EffectFor.BOTTOM_LINE1)
        SetSplitters(Me)

    End Sub
    ''' <summary>
    ''' Keeps both browse buttons 26 pixels wide and 2 pixels right of their text boxes, then refits
    ''' the list columns. For example, txtShpFile at Left 100 with Width 200 puts cmdBrowse at Left
    ''' 302.
    ''' </summary>
    Private Sub frmDT_Area_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        cmdBrowse.Width = 26
        cmdBrowse.Left = txtShpFile.Left + txtShpFile.Width + 2

        cmdBrowseShapeFileByMap.Width = 26
        cmdBrowseShapeFileByMap.Left = txtShapeFileByMap.Left + txtShapeFileByMap.Width + 2

        SetListColumnWidth(lstVWAreas)
        SetListColumnWidth(lstSelMapAreas)
    End Sub
    ''' <summary>
    ''' Renders the current map into a bitmap the size of picMap and shows it as picMap.Image. It is
    ''' used when a zoom-rectangle drag starts, so the map stays visible while Paint skips drawing.
    ''' The PNG round trip through the MemoryStream gives picMap an image decoded from the stream
    ''' rather than bm itself, which is why bm can be disposed right after.
    ''' </summary>
    Private Sub SetMapImage()
        Dim msRTLFilePath As String = ""
        Dim ms As New System.IO.MemoryStream
        Dim bm As New Bitmap(picMap.Width, picMap.Height)
        Dim grc As Graphics = Graphics.FromImage(bm)
        moMap.DrawMap(msRTLFilePath, grc)
        bm.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        picMap.Image = Image.FromStream(ms)

        bm.Dispose()
        grc.Dispose()
        ms = Nothing
    End Sub
    ''' <summary>
    ''' Unchecks every map-tool toggle on DI5_ToolBar2 except the one passed in, so the tool buttons
    ''' act as one radio group. The Labels toggle is not in this list, so switching tools leaves
    ''' label visibility as it is.
    ''' </summary>
    Private Sub UncheckAllBut(ByVal eButtonType As clsButton.ButtonTypes)
        With DI5_ToolBar2
            If eButtonType <> clsButton.ButtonTypes.dibtn_PointerMode Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_PointerMode) = False
            End If

            If eButtonType <> clsButton.ButtonTypes.dibtn_Pan Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_Pan) = False
            End If
            If eButtonType <> clsButton.ButtonTypes.dibtn_Identify Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_Identify) = False
            End If
            If eButtonType <> clsButton.ButtonTypes.dibtn_SelectToHighlight Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_SelectToHighlight) = False
            End If
            If eButtonType <> clsButton.ButtonTypes.dibtn_ClearSelect Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_ClearSelect) = False
            End If
            If eButtonType <> clsButton.ButtonTypes.dibtn_ZoomInbyRect Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_ZoomInbyRect) = False
            End If
            If eButtonType <> clsButton.ButtonTypes.dibtn_ZoomIn Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_ZoomIn) = False
            End If
            If eButtonType <> clsButton.ButtonTypes.dibtn_ZoomOut Then
                .diprop_Checked(clsButton.ButtonTypes.dibtn_ZoomOut) = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns to the pointer tool. It resets eMapFunction, the toggles and the cursor together, so
    ''' the checked button and the cursor always match the active tool.
    ''' </summary>
    Private Sub SetMapDefaut()
        eMapFunction = MapFunction.Select_Default
        UncheckAllBut(clsButton.ButtonTypes.dibtn_PointerMode)
        DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_PointerMode) = True
        picMap.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The handler reads each tool button's checked state after the click. A checked button selects
    ''' that tool and loads its cursor from gsFldrImages. An unchecked one, such as a second click
    ''' on the active tool, falls back to the pointer.
    ''' </summary>
    Private Sub DI5_ToolBar2_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar2.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Pointer
                SetMapDefaut()
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_FullExtent
                ' Full extent refits the view to the loaded layer and repaints, without changing
                ' the current tool.
                moMap.SetFullExtent()
                picMap.Refresh()
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_ZoomInbyRect
                If DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_ZoomInbyRect) = True Then
                    eMapFunction = MapFunction.ZoomInRect
                    UncheckAllBut(clsButton.ButtonTypes.dibtn_ZoomInbyRect)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Zoom_rubber.CUR")
                Else
                    SetMapDefaut()
                End If
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_ZoomIn
                If DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_ZoomIn) = True Then
                    eMapFunction = MapFunction.ZoomIn
                    UncheckAllBut(clsButton.ButtonTypes.dibtn_ZoomIn)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Zoom_in.CUR")
                Else
                    SetMapDefaut()
                End If
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_ZoomOut
                If DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_ZoomOut) = True Then
                    eMapFunction = MapFunction.ZoomOut
                    UncheckAllBut(clsButton.ButtonTypes.dibtn_ZoomOut)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Zoom_out.CUR")
                Else
                    SetMapDefaut()
                End If
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Pan
                If DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_Pan) = True Then
                    eMapFunction = MapFunction.Pan
                    UncheckAllBut(clsButton.ButtonTypes.dibtn_Pan)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/pan_up.cur")
                Else
                    SetMapDefaut()
                End If
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_SelectToHighlight
                If DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_SelectToHighlight) Then
                    eMapFunction = MapFunction.MapSelect
                    UncheckAllBut(clsButton.ButtonTypes.dibtn_SelectToHighlight)
                    picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/Select_to_highlight.CUR")
                Else
                    SetMapDefaut()
                End If
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_ClearSelection
                'Deselect all
                If moMap.Layers.Count > 0 Then
                    ' Clears both the map's selection and the selected-areas list, so the two stay
                    ' in step. The whole step is skipped when no layer is loaded.
                    moMap.ClearSelection()
                    lstSelMapAreas.Items.Clear()
                End If
                SetMapDefaut()
                picMap.Refresh()

            ' Labels apply only to layer 0, the only layer this form loads. The flag is kept so
            ' that a layer loaded later gets the same setting.
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Labels
                If DI5_ToolBar2.diprop_Checked(clsButton.ButtonTypes.dibtn_Labels) Then
                    If moMap.Layers.Count > 0 Then moMap.Layers(0).LabelVisible = True
                    mbShowMapLabel = True
                Else
                    If moMap.Layers.Count > 0 Then moMap.Layers(0).LabelVisible = False
                    mbShowMapLabel = False
                End If
                picMap.Refresh()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Draws the map straight onto picMap. It does nothing during a zoom-rectangle drag, when no
    ''' tree node is selected, or before the map exists. Drawing errors are shown rather than
    ''' thrown, because Paint runs on every redraw.
    ''' </summary>
    Private Sub picMap_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        If mbDrawMapRect = True Then Exit Sub
        If trvAreas.SelectedNode Is Nothing Then Exit Sub
        If moMap Is Nothing Then Exit Sub
        Try
            moMap.DrawMap("", eventArgs.Graphics)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Records the anchor point for the tool. Nothing happens when no node is selected or the root
    ''' node (Tag -1) is selected.
    ''' </summary>
    Private Sub picMap_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown
        If trvAreas.SelectedNode Is Nothing Then Exit Sub
        If trvAreas.SelectedNode.Tag = -1 Then Exit Sub
        mi_MouseX = eventArgs.X
        mi_MouseY = eventArgs.Y
        ' For a zoom rectangle, the current map is frozen into picMap.Image and the 1 by 1 panel
        ' PanelRB is parented to picMap at the anchor point. MouseMove then stretches the panel.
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
    ''' Keeps the map's drawing size equal to picMap, so the extent and the click hit-testing match
    ''' the control after a resize.
    ''' </summary>
    Private Sub picMap_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picMap.Resize
        If trvAreas.SelectedNode Is Nothing Then Exit Sub
        If trvAreas.SelectedNode.Tag = -1 Then Exit Sub
        If moMap Is Nothing Then Exit Sub
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        picMap.Refresh()
    End Sub
    ''' <summary>
    ''' Grows PanelRB from the anchor toward the pointer. When the pointer is left of or above the
    ''' anchor, the panel's Left or Top moves to the pointer and the size becomes the distance back.
    ''' For example, anchor (100,80) and pointer (60,120) give Left 60, Width 40, Top 80 and Height
    ''' 40.
    ''' </summary>
    Private Sub picMap_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove
        If eMapFunction = MapFunction.ZoomInRect Then
            If eventArgs.X > mi_MouseX Then
                PanelRB.Width = eventArgs.X - mi_MouseX
            Else
                PanelRB.Width = mi_MouseX - eventArgs.X
                PanelRB.Left = eventArgs.X
            End If
            If eventArgs.Y > mi_MouseY Then
                PanelRB.Height = eventArgs.Y - mi_MouseY
            Else
                PanelRB.Height = mi_MouseY - eventArgs.Y
                PanelRB.Top = eventArgs.Y
            End If
        End If
        If moMap Is Nothing Then Exit Sub
        Dim pt As PointF = moMap.PointToClient(eventArgs.X, eventArgs.Y)
    End Sub

    ''' <summary>
    ''' Applies the active tool on release. ZoomIn and ZoomOut scale by 1.2 and 0.75 with zero
    ''' offsets, whatever the click position. ZoomInRect zooms to the box from the anchor to the
    ''' release point, then drops the snapshot image, hides PanelRB and clears mbDrawMapRect so
    ''' Paint draws the map again.
    ''' </summary>
    Private Sub picMap_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        If moMap Is Nothing Then Exit Sub
        If eMapFunction = MapFunction.ZoomOut Then
            moMap.zoom(0.75, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomIn Then
            moMap.zoom(1.2, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomInRect Then
            moMap.zoom(mi_MouseX, mi_MouseY, eventArgs.X, eventArgs.Y)
            picMap.Image = Nothing
            PanelRB.Visible = False
            mbDrawMapRect = False
            picMap.Image = Nothing
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.Pan Then
            ' Pan moves the view by the drag vector from the anchor to the release point.
            moMap.Pan(mi_MouseX, mi_MouseY, eventArgs.X, eventArgs.Y)
            picMap.Cursor = New System.Windows.Forms.Cursor(gsFldrImages & "/pan_up.cur")
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.MapSelect Then
            Map_Select_UnSelect(eventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Adds or removes a clicked shape in lstSelMapAreas. The code reads slot 1 of GetArea's result
    ''' as the shape's area ID, which becomes the list row's Tag, and slot 2 as its description,
    ''' which becomes the row's name. A click that yields no ID leaves everything unchanged.
    ''' </summary>
    Private Sub Map_Select_UnSelect(ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        If moMap.Layers.Count = 0 Then Exit Sub
        Dim sSelectedFids As System.Collections.Specialized.StringCollection
        Dim sFIDPos(2) As String
        sSelectedFids = New System.Collections.Specialized.StringCollection
        Dim sCurGId As String
        Dim sDescription As String = ""
        ' SetSelection is applied at the click point before SelectedArea is read. Membership
        ' afterwards therefore decides the direction: present means add a row, absent means remove
        ' the matching row.
        moMap.SetSelection(eventArgs.X, eventArgs.Y)
        sFIDPos = moMap.GetArea(eventArgs.X, eventArgs.Y)
        sCurGId = sFIDPos(1)
        sDescription = sFIDPos(2)
        If sCurGId Is Nothing Then
            'Nothing to select
            Exit Sub
        End If
        sSelectedFids = moMap.Layers(0).SelectedArea()
        ' A shape with an empty description is not added or removed from the list, although
        ' SetSelection has already run for it.
        If sSelectedFids.IndexOf(sFIDPos(1)) > -1 Then
            '-----one or all selected ones is clicked on the screen------
            '1. remove from the list of selected areas (lstSelMapAreas)
            '2. the list (lstSelMapAreas) will set the selected areas on the map
            If sDescription.Length > 0 Then
                AddToList_AreabyMap(sDescription, sCurGId, txtShapeFileByMap.Text)
            End If
        Else
            'Check if the area id exists in the list(lstSelMapAreas).
            'if exists then set sel = true ---> this will call the list double click event
            'that will do the remofal from list item & set all selections in the list
            If sDescription.Length > 0 Then
                ' Removal goes through lstSelMapAreas_DoubleClick, which removes SelectedItems(0)
                ' and reapplies the remaining Tags as the map selection. The row must be selected
                ' first because that handler reads the selection, not an argument.
                Dim i As Integer
                For i = 0 To lstSelMapAreas.Items.Count - 1
                    If lstSelMapAreas.Items.Item(i).Tag = sCurGId Then
                        lstSelMapAreas.Items.Item(i).Selected = True '这会触发Select的事件
                        lstSelMapAreas_DoubleClick(lstSelMapAreas, Nothing)
                        Exit For
                    End If
                Next
            End If
        End If
        picMap.Refresh()
    End Sub
    ''' <summary>
    ''' Both radio buttons share this handler. Whichever one is checked decides the panel, so the
    ''' events from the button being cleared and the one being checked both settle on the same mode.
    ''' </summary>
    Private Sub radByName_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles radByMap.CheckedChanged, radByName.CheckedChanged
        If radByName.Checked Then
            SetAreaCreation(AreaBy.NAME)
        Else
            SetAreaCreation(AreaBy.MAP)
        End If
    End Sub
    ''' <summary>
    ''' Turns each row of lstSelMapAreas into a child of the selected node. For each row it fills
    ''' the editor fields, cuts a shape file holding just that area from the source file into
    ''' gsFldrTemp, and saves the row through cmdAddUpdate_Click. The txtShpFile Tag and Text are
    ''' restored after each row, so every row is cut from the same source file.
    ''' </summary>
    Private Sub cmdCreateMapAreas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateMapAreas.Click
        If trvAreas.SelectedNode Is Nothing Then Exit Sub
        Dim i As Integer
        Dim sStartShapeFile As String = "" 'If it has Shape Files already
        Dim sStartShapeFileName As String = ""
        Dim sNewShapeFileName As String = ""
        For i = 0 To lstSelMapAreas.Items.Count - 1
            ' Forces ADD mode on every row, so each row is inserted as a new child of the selected
            ' node whatever mode the editor was in.
            mePgOperation = PgOperation.ADD
            txtAreaName.Text = lstSelMapAreas.Items.Item(i).Text
            txtAreaID.Text = lstSelMapAreas.Items.Item(i).SubItems(1).Text
            txtShpFile.Text = lstSelMapAreas.Items.Item(i).SubItems(2).Text
            sStartShapeFile = CStr(txtShpFile.Tag)
            sStartShapeFileName = txtShpFile.Text
            sNewShapeFileName = MakeValidFileName(txtAreaName.Text)
            ' CreateShapeFile takes the area ID, then the source folder and base name, then the
            ' target folder and new base name, which comes from the area name.
            GaltaRio.UserInterface.Mapping.ShapeFileReader.CreateShapeFile(txtAreaID.Text, System.IO.Path.GetDirectoryName(sStartShapeFile), System.IO.Path.GetFileNameWithoutExtension(sStartShapeFile), gsFldrTemp, sNewShapeFileName)
            ' The Tag carries the full path, which AddUpdateAreas passes to CreateLayer. The Text
            ' carries only the base name, which is stored as the area's map name.
            txtShpFile.Tag = gsFldrTemp & "/" & sNewShapeFileName & ".shp"
            txtShpFile.Text = sNewShapeFileName

            cmdAddUpdate_Click(Nothing, Nothing)
            txtShpFile.Tag = sStartShapeFile
            txtShpFile.Text = sStartShapeFileName
        Next
    End Sub
    ''' <summary>
    ''' Serves as both the button handler and the per-row worker of cmdCreateMapAreas, which calls
    ''' it with Nothing arguments. After saving, it reloads the same-map combo with the maps used by
    ''' the siblings of the area just written. In UPDATE mode these are the children of the selected
    ''' node's parent; in ADD mode they are the children of the selected node, because new areas go
    ''' under it.
    ''' </summary>
    Private Sub cmdAddUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddUpdate.Click
        If trvAreas.SelectedNode Is Nothing Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.None)
            Exit Sub
        End If

        AddUpdateAreas(txtAreaName.Text, txtAreaID.Text, txtShpFile.Text)
        If mePgOperation = PgOperation.UPDATE Then
            FillAreaCombo(trvAreas.SelectedNode.Parent.Tag)
        ElseIf mePgOperation = PgOperation.ADD Then
            FillAreaCombo(trvAreas.SelectedNode.Tag)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Pressing Enter in any of the three text boxes saves like the button does, but without
    ''' reloading the same-map combo or resetting the cursor.
    ''' </summary>
    Private Sub txtAreaID_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtShpFile.KeyDown, txtAreaName.KeyDown, txtAreaID.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            AddUpdateAreas(txtAreaName.Text, txtAreaID.Text, txtShpFile.Text)
        End If
    End Sub

    ''' <summary>
    ''' Shared by both browse buttons. The chosen file fills the by-name and by-map fields alike,
    ''' with the full path in Tag and the base name in Text, and is then loaded into the map.
    ''' chkSameShape is cleared so that AddUpdateAreas creates a layer from this file instead of
    ''' reusing a combo layer.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click, cmdBrowseShapeFileByMap.Click
        Dim iRet As Integer
        Dim sFileName As String
        ' Uses the main form's shared open dialog. FileName is cleared before showing it, so no
        ' earlier pick is preselected.
        gfrmMain.opentplFile.FileName = ""
        gfrmMain.opentplFile.Filter = "Shape Files(*.shp)|*.shp"
        iRet = gfrmMain.opentplFile.ShowDialog

        Me.Refresh()
        If iRet = Windows.Forms.DialogResult.OK Then
            sFileName = gfrmMain.opentplFile.FileName
            txtShpFile.Tag = sFileName
            txtShpFile.Text = System.IO.Path.GetFileNameWithoutExtension(sFileName)
            txtShapeFileByMap.Tag = sFileName
            txtShapeFileByMap.Text = System.IO.Path.GetFileNameWithoutExtension(sFileName)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ImportShapeFile(sFileName)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            chkSameShape.Checked = False
        ElseIf iRet = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Combo item data has the form "LayerNId{}MapName", as built by FillAreaCombo. For example,
    ''' "12{}district" shows layer 12 and puts "district" in txtShpFile. Ticking chkSameShape
    ''' afterwards makes AddUpdateAreas link the area to that existing layer.
    ''' </summary>
    Private Sub cmbAreas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAreas.SelectedIndexChanged
        mbShowMap = False
        If Not cmbAreas.SelectedItem Is Nothing Then
            Dim hold As Object = Split(CStr(CType(cmbAreas.SelectedItem, ValueDescriptionPair).ItemData), "{}")
            txtShpFile.Text = hold(1)
            ShowMap(-1, hold(0))
            chkSameShape.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Ticking the box only enables the combo. Clearing it in UPDATE mode puts back the area's own
    ''' stored map name, msSelMap.
    ''' </summary>
    Private Sub chkSameShape_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSameShape.Click
        If chkSameShape.Checked Then
            cmbAreas.Enabled = True
        Else
            cmbAreas.Enabled = False
            If mePgOperation = PgOperation.UPDATE Then
                txtShpFile.Text = msSelMap
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the first selected row and rebuilds the map selection from the Tags of the rows
    ''' left, joined by commas. For example, rows tagged A1 and A3 give "A1,A3". bRemove is not
    ''' passed, so the string goes straight to the map's SetSelection.
    ''' </summary>
    Private Sub lstSelMapAreas_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSelMapAreas.DoubleClick
        Dim lvItem As ListViewItem = lstSelMapAreas.SelectedItems(0)
        lstSelMapAreas.Items.Remove(lvItem)

        Dim sMapAreas As String = ""
        Dim i As Integer
        For i = 0 To lstSelMapAreas.Items.Count - 1
            If sMapAreas.Length = 0 Then
                sMapAreas = CStr(lstSelMapAreas.Items.Item(i).Tag)
            Else
                sMapAreas = sMapAreas & "," & lstSelMapAreas.Items.Item(i).Tag
            End If
        Next
        SetMapSelections(sMapAreas)
    End Sub
    ''' <summary>
    ''' Selecting a node removes unsaved placeholder nodes, loads the node's children once through
    ''' FillTree (which also records it in miSelNodeId), lists its children, loads it into the
    ''' editor in UPDATE mode and empties the by-map list. The wait cursor covers these database
    ''' reads.
    ''' </summary>
    Private Sub trvAreas_AfterSelect(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles trvAreas.AfterSelect

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        'Remove all previously shown New node added for adding area 
        RemoveNewItems()
        FillTree(eventArgs.Node)
        FillAreaListView(eventArgs.Node.Tag)
        SetUpdateMode()
        If Not (trvAreas.SelectedNode Is Nothing) Then
            lblParentAreaName.Text = trvAreas.SelectedNode.Text
        End If
        SetListForAreaByMap()

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Delete removes the selected area after confirmation. F2 reloads it into the editor for
    ''' update.
    ''' </summary>
    Private Sub trvAreas_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles trvAreas.KeyDown

        If eventArgs.KeyCode = Keys.Delete Then
            SetDelete()
        End If
        If eventArgs.KeyCode = Keys.F2 Then
            SetUpdateMode()
        End If
    End Sub
    ''' <summary>
    ''' Main toolbar. New opens the editor in ADD mode under the selected node, and Find_Edit opens
    ''' it on the selected area for update; both show the create panel. Find and FindAdv have no
    ''' action here. Refresh lists the top-level areas (parent NId -1) whose names contain the
    ''' toolbar's search text.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_New
                SetNewMode()
                panelCreateArea.Visible = True
                Splitter2.Visible = True
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Find_Edit
                SetUpdateMode()
                panelCreateArea.Visible = True
                Splitter2.Visible = True
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Save
                'Moved the save code to frmMain so that it can be called from each form.
                gfrmMain.SaveDTApp(False)
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Delete
                SetDelete()
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Find
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_FindAdv
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_PrintPDF
                'Print Report
                If lstVWAreas.Items.Count = 0 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ' The PDF export is built from the list view as currently shown, including any
                ' search filter and column sort.
                ExportData.ExportDataValues(lstVWAreas, ExportData.DI5ExportType.PDF)
                Me.Cursor = Cursors.Default
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Import
                Try
                    gfrmDTImport.SetCallingForm = Me.Name
                    gfrmDTImport.ShowDialog()
                    Me.Refresh()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_ExportXML
                If lstVWAreas.Items.Count = 0 Then Exit Sub
                Dim frmExport As New frmExportOptions
                frmExport.ShowDialog()
                Me.Refresh()
                If Not (frmExport.IsCanceled) Then
                    Me.Cursor = Cursors.WaitCursor
                    If frmExport.GetExportOption = ExportData.DI5ExportType.XML Then
                        ' For XML, the full area rows under the selected node are also passed,
                        ' read from goDT_DB with the parent-NId query. The other export formats
                        ' receive the list view only.
                        ExportData.ExportDataValues(lstVWAreas, frmExport.GetExportOption, , , goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(CStr(trvAreas.SelectedNode.Tag), DI5_DAQuery.Queries.IDType.Parent_NId)).Tables(0))
                    Else
                        ExportData.ExportDataValues(lstVWAreas, frmExport.GetExportOption)
                    End If
                    Me.Cursor = Cursors.Default
                End If
                frmExport.Dispose()

            Case DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_Refresh
                FillAreaListView(-1, DI5_ToolBar1.diprop_SearchValue)
        End Select
    End Sub
    ''' <summary>
    ''' One sort handler serves both list views, keyed by the clicked column.
    ''' </summary>
    Private Sub lstSelMapAreas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstVWAreas.ColumnClick, lstSelMapAreas.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub
    ''' <summary>
    ''' Next, Previous and direct selection all go through FindAndDisplayThisAppForm with the "DT"
    ''' set. GetNavigationForm picks the target from garrDTForms using this form's name and the
    ''' direction.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' The tab is closed only on Yes; No and Cancel leave the form open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim ret As DI5_MessageBox.frmMessage.Msg_Buttons
        ret = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel)
        If ret = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' Finish has no action on this step.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub
    ''' <summary>
    ''' All three splitters paint their gradient through this one handler, using the sender as the
    ''' control.
    ''' </summary>
    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint, Splitter2.Paint, Splitter3.Paint
        SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Splitter2 changes the width of both lists, so both get new column widths. Splitter1 changes
    ''' only the main list's width.
    ''' </summary>
    Private Sub Splitter2_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoved
        SetListColumnWidth(lstVWAreas)
        SetListColumnWidth(lstSelMapAreas)
    End Sub
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        SetListColumnWidth(lstVWAreas)
    End Sub

#End Region
#Region "Form Level Methods Added manually"
    ''' <summary>
    ''' Sets captions from the language file and lays out the by-name and by-map option labels in a
    ''' row. lblByName goes 1 pixel right of radByName, radByMap 5 pixels right of lblByName, and
    ''' lblByMap 1 pixel right of radByMap. For example, radByName at Left 10 with Width 15 puts
    ''' lblByName at 26, so a longer translation pushes the map option right.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        ' This runs after ApplyFont, so this label keeps Arial 9 bold whatever font the user
        ' chose.
        lblParentAreaName.Font = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        Dim oLangDom As System.Xml.XmlDocument = GetLanguageFile()

        ' The window title is fixed English text, unlike the language-file captions set here.
        Me.Text = "Manage Indicator Classifications"
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLangDom, "DT_STEP_10")
        SetToolBarText(oLangDom, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        SetNavigationBarText(oLangDom, uc_DI5_NavigationBar1)

        msArea = GetLngStringValue(oLangDom, "Area")
        msAreaId = GetLngStringValue(oLangDom, "AREAID")
        msAreaName = GetLngStringValue(oLangDom, "AREANAME")
        msShapeFileName = GetLngStringValue(oLangDom, "SHAPE_FILE")
        mLevelText = GetLngStringValue(oLangDom, "LEVEL")
        lblAreaId.Text = msAreaId
        lblCreateAreaUnder.Text = GetLngStringValue(oLangDom, "CreateAreasUnder")
        lblShapeFile.Text = GetLngStringValue(oLangDom, "MAP")
        lblShapeFileByMap.Text = GetLngStringValue(oLangDom, "MAP")
        lblAreaName.Text = msAreaName
        chkSameShape.Text = GetLngStringValue(oLangDom, "USEMAP")

        lblByName.Left = radByName.Left + radByName.Width + 1
        lblByName.Text = GetLngStringValue(oLangDom, "NAME")

        radByMap.Left = lblByName.Left + lblByName.Width + 5
        lblByMap.Left = radByMap.Left + radByMap.Width + 1
        lblByMap.Text = GetLngStringValue(oLangDom, "MAP")


        SetMappingToolBar(AreaBy.NAME)
        ' The tooltip object is created once and cleared on later calls, so applying preferences
        ' again replaces the tips instead of stacking them.
        If moToolTip Is Nothing Then
            moToolTip = New System.Windows.Forms.ToolTip()
        Else
            moToolTip.RemoveAll()
        End If
        moToolTip.SetToolTip(cmdBrowse, GetLngStringValue(oLangDom, "BROWSE"))
        moToolTip.SetToolTip(cmdBrowseShapeFileByMap, GetLngStringValue(oLangDom, "BROWSE"))
        moToolTip.SetToolTip(cmdAddUpdate, GetLngStringValue(oLangDom, "ADD"))
        moToolTip.SetToolTip(cmdCreateMapAreas, GetLngStringValue(oLangDom, "Create"))

        oLangDom = Nothing
    End Sub
    ''' <summary>
    ''' Saves the editor contents as an area. In ADD mode the parent is miSelNodeId and a new GId is
    ''' made; in UPDATE mode the target is miSelNodeId, its tree parent stays the parent, and the
    ''' cached GId, block and global flag are kept. A -1 from CreateArea (duplicate or failure) ends
    ''' the save. Otherwise the area is linked to a map layer, either the combo's existing layer or
    ''' a new one from txtShpFile.Tag. Last, the tree gets a new node or the renamed one.
    ''' </summary>
    Private Function AddUpdateAreas(ByVal sAreaName As String, ByVal sAreaId As String, ByVal sAreaShpFile As String) As Integer
        'If you are here in ADD mode and by using default options in the form,Then,
        '   Default Name and Id should be entered.
        '   'Create' from Create by Map, and Save from toolbar
        'You should then return.

        If meAreaBy = AreaBy.NAME Then
            ' Blank checks apply only in by-name mode.
            If Len(sAreaName) = 0 Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.None)
                txtAreaName.Focus()
                Exit Function
            End If
            If Len(sAreaId) = 0 Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.None)
                txtAreaID.Focus()
                Exit Function
            End If
        End If

        Dim bGlobal As Boolean = False 'by default we save as Local
        Dim bUseSameMap As Boolean = False 'using same map
        Dim iSelMapNId As Integer
        Dim iParentNId As Integer
        Dim iSelNId As Integer
        If mePgOperation = PgOperation.ADD Then
            iParentNId = miSelNodeId
            iSelNId = NEW_ITEM_NID
        Else
            ' UPDATE needs a real area. miSelNodeId -1 means the root, which has no row to update.
            If miSelNodeId = -1 Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.None)
                Exit Function
            End If
            iParentNId = trvAreas.SelectedNode.Parent.Tag
            iSelNId = miSelNodeId
        End If

        'If adding a root level, then reset the variables 
        If mePgOperation = PgOperation.ADD Or iSelNId = NEW_ITEM_NID Then
            ' The level is the tree depth from GetLevelNumber. A new area is inserted with an
            ' empty block and as local (bGlobal False). An UPDATE on a placeholder node whose NId
            ' is NEW_ITEM_NID also takes this branch, because it has no row yet.
            iSelNId = CreateArea(PgOperation.ADD, NEW_ITEM_NID, iParentNId, sAreaId, sAreaName, GetGUID(), GetLevelNumber(), sAreaShpFile, "", bGlobal)
        Else
            iSelNId = CreateArea(PgOperation.UPDATE, iSelNId, iParentNId, sAreaId, sAreaName, msSelGId, GetLevelNumber(), sAreaShpFile, msSelBlock, msSelGlobal)
        End If

        If iSelNId = -1 Then
            Exit Function
        End If
        Me.Cursor = Cursors.WaitCursor

        ' The same-map path applies only while the checkbox is both ticked and shown.
        ' FillAreaCombo hides it when no sibling has a map. Otherwise a new layer is created only
        ' when txtShpFile.Tag holds a path, which SetUpdateMode resets before loading an area.
        If chkSameShape.Checked And chkSameShape.Visible = True Then
            If Not cmbAreas.SelectedItem Is Nothing Then
                Dim hold As Object = Split(CStr(CType(cmbAreas.SelectedItem, ValueDescriptionPair).ItemData), "{}", -1)
                iSelMapNId = hold(0)
                bUseSameMap = True
            Else
                iSelMapNId = -1 'Special Case on going ahead and using the previous file split for mapid and fld
            End If
        Else
            iSelMapNId = -1
            If (txtShpFile.Tag.length > 0) Then
                iSelMapNId = CreateLayer(txtShpFile.Tag)
            End If
        End If
        ' With a layer in hand, the area's earlier map links are removed and then the new link is
        ' added. Map metadata with the map name is written only for a newly created layer, not for
        ' a reused one.
        If iSelMapNId <> -1 Then
            If mePgOperation = PgOperation.UPDATE Then
                RemoveAreaMapAssociations(iSelNId, False)
            Else
                RemoveAreaMapAssociations(iSelNId, True)
            End If
            AddAreaMap(iSelNId, False, -1, iSelMapNId)
            If bUseSameMap = False Then
                AddAreaMapMetadata(iSelMapNId, txtShpFile.Text)
            End If
        End If
        'Save the area information 
        If mePgOperation = PgOperation.ADD Then
            ' The new node goes under the selected node, and SetNewMode then clears the editor for
            ' the next entry while staying in ADD mode.
            AddNode(sAreaName, iSelNId, bGlobal, trvAreas.SelectedNode)
            SetNewMode()
        Else
            ' UPDATE refreshes only the node text and the cached ID and map; the list view is not
            ' reloaded here.
            trvAreas.SelectedNode.Text = sAreaName
            msSelAreaId = sAreaId
            msSelMap = sAreaShpFile
        End If
        ' Clearing gbDT_AppSaved marks the data as having unsaved changes.
        gbDT_AppSaved = False
        Me.Cursor = Cursors.Default
    End Function
    ''' <summary>
    ''' Walks the tree from the root, or from the node given, and removes child nodes tagged
    ''' NEW_ITEM_NID. Each child is then searched recursively.
    ''' </summary>
    Private Sub RemoveNewItems(Optional ByVal oNode As System.Windows.Forms.TreeNode = Nothing)
        If oNode Is Nothing Then
            oNode = trvAreas.Nodes.Item(0)
        End If
        Dim oChildNode As TreeNode
        For Each oChildNode In oNode.Nodes
            If oChildNode.Tag = NEW_ITEM_NID Then
                ' A placeholder is kept when its index among its siblings equals the selected
                ' node's index among its own siblings.
                If trvAreas.SelectedNode.Index <> oChildNode.Index Then
                    Try
                        oChildNode.Remove()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                End If
            End If
            RemoveNewItems(oChildNode)
        Next
    End Sub

    ''' <summary>
    ''' Builds a node whose Tag is the area NId, showing image 0 normally and image 1 when selected.
    ''' Global areas are coloured only while gbGlobalColorShow is on. With no parent the node
    ''' becomes a top-level node, as FillTree does for the root "Area" node with Tag -1.
    ''' </summary>
    Private Function AddNode(ByVal sAreaName As String, ByVal iAreaNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As System.Windows.Forms.TreeNode) As System.Windows.Forms.TreeNode
        Dim o_TreeNode As TreeNode = New TreeNode
        o_TreeNode.Text = sAreaName
        o_TreeNode.Tag = iAreaNId
        o_TreeNode.ImageIndex = 0
        o_TreeNode.SelectedImageIndex = 1
        If bGlobal = True And gbGlobalColorShow = True Then
            o_TreeNode.ForeColor = goGlobalColor
        End If
        If IsNothing(p_ParentNode) Then
            trvAreas.Nodes.Add(o_TreeNode)
        Else
            p_ParentNode.Nodes.Add(o_TreeNode)
        End If

        Return o_TreeNode
    End Function
    ''' <summary>
    ''' Loads the selected area into the editor in UPDATE mode. SetAreaInformation caches its row
    ''' and shows its map, the fields are filled from the cache and the node text, the by-name panel
    ''' is shown, and the combo is filled from the parent's children. On the root (Tag -1) it clears
    ''' the fields and falls back to ADD through SetNewMode.
    ''' </summary>
    Private Sub SetUpdateMode()
        Dim oLangDom As System.Xml.XmlDocument = GetLanguageFile()

        If Not trvAreas.SelectedNode Is Nothing Then
            If Not trvAreas.SelectedNode.Tag = -1 Then
                ' The Tags are cleared before loading, so a file path left from another area is
                ' not turned into a layer on save. ShowMap sets them again when this area has a
                ' map.
                txtShpFile.Tag = ""
                txtShapeFileByMap.Tag = ""
                SetAreaInformation(trvAreas.SelectedNode.Tag)
                mePgOperation = PgOperation.UPDATE

                txtAreaID.Text = msSelAreaId
                txtAreaName.Text = trvAreas.SelectedNode.Text
                txtShpFile.Text = msSelMap
                txtShapeFileByMap.Text = msSelMap
                ' Updates are edited in the by-name panel, so the by-map panel is left.
                If meAreaBy = AreaBy.MAP Then
                    SetAreaCreation(AreaBy.NAME)
                End If
                txtAreaID.SelectAll()
                cmdAddUpdate.Text = "Update"
                moToolTip.SetToolTip(cmdAddUpdate, GetLngStringValue(oLangDom, "UPDATE"))
                chkSameShape.Checked = False
                FillAreaCombo(trvAreas.SelectedNode.Parent.Tag)
            Else
                txtAreaID.Text = ""
                txtAreaName.Text = ""
                txtShpFile.Text = ""
                txtShpFile.Tag = ""
                SetNewMode()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts the selected node's depth including the root: the root gives 1 and its children give
    ''' 2. ADD returns the depth itself, because a new area sits one level below the selected node
    ''' and the root adds one too. UPDATE subtracts one for the root. For example, with a top-level
    ''' area selected (depth 2), an add gives level 2 and an update gives level 1.
    ''' </summary>
    Private Function GetLevelNumber() As Integer
        Dim oSelectednode As System.Windows.Forms.TreeNode
        Dim iLevel As Integer = 0
        If Not trvAreas.SelectedNode Is Nothing Then
            oSelectednode = trvAreas.SelectedNode
            While Not oSelectednode Is Nothing
                oSelectednode = oSelectednode.Parent
                iLevel = iLevel + 1
            End While
        Else
            iLevel = 1
        End If
        If (mePgOperation = PgOperation.ADD) Then
            Return iLevel
        Else
            Return iLevel - 1 '(Raised one extra for root)
        End If
    End Function
    ''' <summary>
    ''' Puts the editor in ADD mode under the selected node. It clears the text fields and the map,
    ''' sets the button to Add, fills the combo with the maps used by the node's children, and
    ''' expands the node so its existing children show.
    ''' </summary>
    Private Sub SetNewMode()
        Dim oLangDom As System.Xml.XmlDocument = GetLanguageFile()

        If trvAreas.SelectedNode Is Nothing Then
            ' With nothing selected, the root is selected and its Tag, -1, becomes miSelNodeId, so
            ' new areas are added at the top level.
            trvAreas.SelectedNode = trvAreas.Nodes.Item(0)
            miSelNodeId = trvAreas.SelectedNode.Tag
        End If
        mePgOperation = PgOperation.ADD

        ClearTextBoxes()
        'We are covering the case where the user is trying to add a new area (event though he/she atted to add add via toolbar)
        mbShowMap = False

        'Remove and hide the existing map if any
        If Not moMap Is Nothing Then
            moMap.Layers.Clear()
        End If
        picMap.Refresh()

        cmdAddUpdate.Text = "Add"
        moToolTip.SetToolTip(cmdAddUpdate, GetLngStringValue(oLangDom, "ADD"))
        chkSameShape.Checked = False
        FillAreaCombo(trvAreas.SelectedNode.Tag)

        trvAreas.SelectedNode.Expand()

        If meAreaBy = AreaBy.NAME Then
            txtAreaName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the area through DeleteAreas and removes its node. The
    ''' root and an empty selection are ignored.
    ''' </summary>
    Private Sub SetDelete()
        If trvAreas.SelectedNode Is Nothing Then Exit Sub
        If trvAreas.SelectedNode.Tag = -1 Then Exit Sub
        Dim retmsgbox As DI5_MessageBox.frmMessage.Msg_Buttons
        retmsgbox = ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.None, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo)

        If retmsgbox = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            DeleteAreas(trvAreas.SelectedNode.Tag)
            trvAreas.Nodes.Remove(trvAreas.SelectedNode)
        End If
    End Sub
    ''' <summary>
    ''' Loads a browsed shape file as the map's only layer. The layers are cleared and the map
    ''' repainted blank first. The file is then added by folder and base name, styled hollow with
    ''' the configured colours and current label setting, and fitted to full extent. The map object
    ''' is created if missing.
    ''' </summary>
    Private Sub ImportShapeFile(ByVal sFileName As String)
        'We need to remove an existing map first
        'An Existing map would have come up when we selected chknotsameshape
        'in this case we will remove/clear that existing map 
        If Not moMap Is Nothing Then
            moMap.Layers.Clear()
        End If
        mbShowMap = False

        picMap.Refresh()

        Dim sPath, sFldName As String
        ' AddShapeFile takes the folder and base name separately. For example, "C:/maps/x.shp"
        ' gives "C:/maps" and "x".
        sPath = System.IO.Path.GetDirectoryName(sFileName)
        sFldName = System.IO.Path.GetFileNameWithoutExtension(sFileName)

        ''Initialize Map
        If moMap Is Nothing Then
            moMap = New GaltaRio.UserInterface.Mapping.Map
        End If

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        Dim o As GaltaRio.UserInterface.Mapping.Layer
        o = moMap.Layers.AddShapeFile(sPath, sFldName)

        With moMap.Layers(0)
            .FillStyle = Mapping.FillStyle.Hollow
            .LabelVisible = mbShowMapLabel
            .LabelMultirow = False
            .LabelField = "1"
            .FillColor = moMapFillClr
            .BorderColor = moMapBorderClr
        End With

        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr
        moMap.SetFullExtent()
        mbShowMap = True
        picMap.Refresh()

    End Sub
    'If you already have the map set the file path in txtShpFile.tag and call this function with aid/-1
    'if you have layer id use -1/layerid 
    Private Sub ShowMap(Optional ByVal iAreaNId As Integer = -1, Optional ByVal iLayerNId As Integer = -1)
        'We need to remove an existing map first
        'An Existing map would have come up when we selected chknotsameshape
        'in this case we will remove/clear that existing map 
        If Not moMap Is Nothing Then
            ' Fetches a shape file through ExtractShapeFile, by area NId or by layer NId, and
            ' shows it as the only layer, typed as polygon. The layers are cleared before the
            ' fetch, so a failed fetch (empty path) leaves a blank map with the Tags unchanged.
            moMap.Layers.Clear()
        End If
        mbShowMap = False

        Dim sTempMapShapeFile As String = ""
        picMap.Refresh()
        sTempMapShapeFile = ExtractShapeFile(iAreaNId, iLayerNId)
        If sTempMapShapeFile.Length = 0 Then
            Exit Sub
        End If
        ' The path is stored in both Tags, so a later save without a new browse creates a layer
        ' from this file in CreateLayer.
        txtShapeFileByMap.Tag = sTempMapShapeFile
        txtShpFile.Tag = sTempMapShapeFile

        mbShowMap = True
        'Initialize Map
        If moMap Is Nothing Then
            moMap = New GaltaRio.UserInterface.Mapping.Map
        End If
        moMap.Layers.Clear()
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        moMap.Layers.AddShapeFile(System.IO.Path.GetDirectoryName(sTempMapShapeFile), System.IO.Path.GetFileNameWithoutExtension(sTempMapShapeFile))
        With moMap.Layers(0)
            .FillStyle = Mapping.FillStyle.Hollow
            .LayerType = Mapping.ShapeType.Polygon
            .LabelVisible = mbShowMapLabel
            .LabelMultirow = False
            .LabelField = "1"
            .FillColor = moMapFillClr
            .BorderColor = moMapBorderClr
        End With

        ' Call the Draw MEthod
        moMap.SetFullExtent()
        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr
        picMap.Refresh()
    End Sub
    ''' <summary>
    ''' Clears only the text. The Tag paths are left as they are, and a save that does not use the
    ''' same-map combo turns a remaining path into a layer.
    ''' </summary>
    Private Sub ClearTextBoxes()
        txtAreaID.Text = ""
        txtAreaName.Text = ""
        txtShpFile.Text = ""
    End Sub

    ''' <summary>
    ''' Builds the main list's four columns (name, ID, map, level) with the captions loaded in
    ''' ApplyUserPreferences. The quarter widths are only a start until SetListColumnWidth applies
    ''' its percentages.
    ''' </summary>
    Private Sub SetListView(ByVal lst As System.Windows.Forms.ListView)
        Dim iType As Integer = 1 'Of the 4 types available
        SetListProperties(lst, iType)
        With lst
            .SmallImageList = gfrmMain.imgIUS
            .Items.Clear()
            .Columns.Clear()
            .Columns.Add(msAreaName, .Width \ 4, HorizontalAlignment.Left)
            .Columns.Add(msAreaId, .Width \ 4, HorizontalAlignment.Left)
            .Columns.Add(msShapeFileName, .Width \ 4, HorizontalAlignment.Left)
            .Columns.Add(mLevelText, .Width \ 4, HorizontalAlignment.Left)
            SetListColumnWidth(lstSelMapAreas)
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the by-map list empty on every tree selection, so areas picked under one node do
    ''' not carry over to another.
    ''' </summary>
    Private Sub SetListForAreaByMap()
        Dim iType As Integer = 0 'Of the 4 types available
        SetListProperties(lstSelMapAreas, iType)
        With lstSelMapAreas
            .SmallImageList = gfrmMain.imgIUS
            .Items.Clear()
            .Columns.Clear()
            .Columns.Add(msAreaName, .Width \ 4, HorizontalAlignment.Left)
            .Columns.Add(msAreaId, .Width \ 4, HorizontalAlignment.Left)
            .Columns.Add(msShapeFileName, .Width \ 4, HorizontalAlignment.Left)
            .Columns.Add(mLevelText, .Width \ 4, HorizontalAlignment.Left)
        End With
        SetListColumnWidth(lstSelMapAreas)
    End Sub
    ''' <summary>
    ''' Splits the width 50/25/10/15 percent, less the scrollbar when it shows, and needs all four
    ''' columns. For example, 400 pixels with a 17-pixel scrollbar leave 383, which gives 192, 96,
    ''' 38 and 57 after Integer rounding of 191.5, 95.75, 38.3 and 57.45.
    ''' </summary>
    Private Sub SetListColumnWidth(ByVal lst As System.Windows.Forms.ListView)
        If lst.Columns.Count = 0 Then Exit Sub
        Dim widthMinusBorders As Integer = lst.Width
        If IsScrollBarVisible(lst) Then
            widthMinusBorders = widthMinusBorders - SystemInformation.VerticalScrollBarWidth
        End If

        With lst
            .Columns.Item(0).Width = widthMinusBorders * 0.5 '50%
            .Columns.Item(1).Width = widthMinusBorders * 0.25 '25%
            .Columns.Item(2).Width = widthMinusBorders * 0.1 '10%
            .Columns.Item(3).Width = widthMinusBorders * 0.15 '15%
        End With
    End Sub

    ''' <summary>
    ''' Sets DI5_ToolBar2 up as a map bar, hides buttons that do not apply to this step and sets the
    ''' captions from the language file.
    ''' </summary>
    Private Sub SetMappingToolBar(ByVal eBy As AreaBy)
        Dim oLangDom As System.Xml.XmlDocument = GetLanguageFile()
        With DI5_ToolBar2
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI_MAP
            .diprop_BackColor = Color.White
            .diprop_BigToolBar = False
            .diprop_ShowToolTips = True
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_Addpgesall, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_AddSource, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_CtrlCopy, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_Options, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_CtrlPaste, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_CtrlTextCapture, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_CtrlImageCapture, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_CtrlTextImageCapture, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_Image, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_ControlSave, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_SwitchReport, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_AutoSynch, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_ControlSettings, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_ControlHelp, False)
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_SelectToHighlight, GetLngStringValue(oLangDom, "SELECT"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_FullExtent, GetLngStringValue(oLangDom, "EXTENT"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_ZoomInbyRect, GetLngStringValue(oLangDom, "ZOOMINRUB"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_ZoomIn, GetLngStringValue(oLangDom, "ZOOMIN"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_ZoomOut, GetLngStringValue(oLangDom, "ZOOMOUT"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_Pan, GetLngStringValue(oLangDom, "PAN"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_SelectToHighlight, GetLngStringValue(oLangDom, "SELECTTOHIGHLIGHT"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_ClearSelect, GetLngStringValue(oLangDom, "CLEAR_HIGHLIGHTED"))
            .diMet_ButtonsText(clsButton.ButtonTypes.dibtn_Labels, GetLngStringValue(oLangDom, "LABELS"))

            ' Select and Clear appear only in by-map mode, where map clicks collect areas into
            ' lstSelMapAreas.
            If eBy = AreaBy.NAME Then
                .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_SelectToHighlight, False)
                .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_ClearSelect, False)
            Else
                .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_SelectToHighlight, True)
                .diMet_ButtonsShow(clsButton.ButtonTypes.dibtn_ClearSelect, True)
            End If
            .diMet_LoadToolBarButtons()
        End With
        oLangDom = Nothing
    End Sub
    ''' <summary>
    ''' Shows one editor panel and moves the shared map panel, panelMapper, into it. In by-name mode
    ''' the map docks at the bottom under the Add button. In by-map mode it fills the space between
    ''' the file picker at the top and the area list at the bottom.
    ''' </summary>
    Private Sub SetAreaCreation(ByVal eAreaBy As AreaBy)
        If eAreaBy = AreaBy.NAME Then
            panelAreaByMap.Visible = False
            panelAreaByName.Dock = System.Windows.Forms.DockStyle.Fill
            panelAreaByName.Visible = True
            pnlSelectMapFile.Visible = False
            pnlAreasFromMap.Visible = False

            panelMapper.Parent = panelAreaByName
            panelMapper.Dock = System.Windows.Forms.DockStyle.Bottom

            ' The map takes the height left below the button plus a 2-pixel gap. For example, a
            ' 300-pixel panel with the button at Top 40 and Height 23 gives 300 - 65 = 235.
            panelMapper.Height = panelAreaByName.Height - (cmdAddUpdate.Top + cmdAddUpdate.Height + 2)

            SetMappingToolBar(AreaBy.NAME)
        ElseIf eAreaBy = AreaBy.MAP Then
            panelAreaByName.Visible = False
            panelAreaByMap.Dock = System.Windows.Forms.DockStyle.Fill
            panelAreaByMap.Visible = True
            pnlSelectMapFile.Visible = True

            pnlSelectMapFile.Dock = System.Windows.Forms.DockStyle.Top
            pnlAreasFromMap.Visible = True
            pnlAreasFromMap.Dock = System.Windows.Forms.DockStyle.Bottom

            panelMapper.Parent = panelAreaByMap
            panelMapper.Dock = System.Windows.Forms.DockStyle.Fill

            SetMappingToolBar(AreaBy.MAP)
        End If
    End Sub
    ''' <summary>
    ''' Without a node, it adds the root "Area" node (Tag -1) and loads the top-level areas under
    ''' it. With a node, it records the node's NId in miSelNodeId and loads its children, unless the
    ''' node already has any. Each node is therefore read from the database once, on its first
    ''' selection.
    ''' </summary>
    Private Sub FillTree(Optional ByVal p_ParentNode As System.Windows.Forms.TreeNode = Nothing)
        If IsNothing(p_ParentNode) Then
            p_ParentNode = AddNode(msArea, -1, False, Nothing)
        Else
            miSelNodeId = p_ParentNode.Tag

            ' A node that already has children is only expanded, so repeated selections do not add
            ' duplicate children.
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        Dim oChildAreaDataView As DataView
        Dim oDataRowView As DataRowView
        oChildAreaDataView = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaInfo_IDs(CInt(p_ParentNode.Tag), DI5_DAQuery.Queries.IDType.Parent_NId))

        For Each oDataRowView In oChildAreaDataView
            AddNode(oDataRowView("Area_Name").ToString(), oDataRowView("Area_NID").ToString(), oDataRowView("Area_GLOBAL"), p_ParentNode)

        Next
        p_ParentNode.Expand()
    End Sub

    ''' <summary>
    ''' Lists the children of iAreaNId, skipping rows whose name does not contain sSearch. The match
    ''' ignores case because of CompareMethod.Text. A null map or level is shown as a single space,
    ''' and global areas get goGlobalColor.
    ''' </summary>
    Private Sub FillAreaListView(ByVal iAreaNId As Integer, Optional ByVal sSearch As String = "")
        With lstVWAreas
            .Items.Clear()
            .ContextMenu = gfrmMain.mnuCTX
            .FullRowSelect = True
        End With
        Dim drDataReader As OleDb.OleDbDataReader
        drDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.Parent_NId), CommandBehavior.Default)

        While drDataReader.Read
            ' InStr returns the 1-based position of the match, or 0 when there is none, so only
            ' non-matching rows reach Continue While.
            If InStr(drDataReader.Item("Area_Name").ToString(), sSearch, CompareMethod.Text) = 0 Then Continue While
            Dim objListItem As New ListViewItem

            objListItem.Text = drDataReader.Item("Area_Name")
            objListItem.Tag = drDataReader.Item("Area_NId")
            If drDataReader.Item("Area_Global") Then
                objListItem.ForeColor = goGlobalColor
            End If
            objListItem.SubItems.Add(drDataReader.Item("Area_ID"))
            objListItem.SubItems.Add(IIf(IsDBNull(drDataReader.Item("Area_Map")), " ", drDataReader.Item("Area_Map")))
            objListItem.SubItems.Add(IIf(IsDBNull(drDataReader.Item("Area_Level")), " ", drDataReader.Item("Area_Level")))
            lstVWAreas.Items.Add(objListItem)
        End While

        drDataReader.Close()
        drDataReader = Nothing

        SetListColumnWidth(lstVWAreas)
    End Sub

    ''' <summary>
    ''' Fills the combo with those children of iParentNId whose Area_Map is not null or empty. Each
    ''' item shows the area name and carries "LayerNId{}MapName". For example, a row with Layer_NId
    ''' 12 and Area_Map "district" gives "12{}district".
    ''' </summary>
    Private Sub FillAreaCombo(ByVal iParentNId As Integer)
        cmbAreas.Items.Clear()
        Dim iCount As Integer
        Dim odatatable As DataTable
        odatatable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(iParentNId, DI5_DAQuery.Queries.IDType.Parent_NId, True)).Tables(0)
        With odatatable.Rows
            For iCount = 0 To .Count - 1
                If IsDBNull(.Item(iCount)("Area_Map")) = False Then
                    If (.Item(iCount)("Area_Map").ToString.Length <> 0) Then
                        cmbAreas.Items.Add(New ValueDescriptionPair(.Item(iCount)("Area_Name"), .Item(iCount)("Layer_NId") & "{}" & .Item(iCount)("Area_Map")))
                    End If
                End If
            Next
        End With
        odatatable.Dispose()

        ' With no candidates, the checkbox and combo are hidden. AddUpdateAreas checks
        ' chkSameShape.Visible, so this also shuts off the same-map path.
        If cmbAreas.Items.Count = 0 Then
            chkSameShape.Visible = False
            cmbAreas.Visible = False
        Else
            chkSameShape.Visible = True
            cmbAreas.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Adds one area picked on the map. The level column counts the selected node's depth including
    ''' the root, like GetLevelNumber in ADD mode. For example, with a top-level area selected the
    ''' row shows level 2.
    ''' </summary>
    Private Sub AddToList_AreabyMap(ByVal sAreaName As String, ByVal sAreaId As String, ByVal sShapeFile As String)
        With lstSelMapAreas
            Dim objListItem As New ListViewItem
            objListItem.Text = sAreaName
            objListItem.SubItems.Add(sAreaId)
            objListItem.SubItems.Add(sShapeFile)
            Dim iLevelNumber As Integer = 0

            Dim oSelectednode As System.Windows.Forms.TreeNode
            If Not trvAreas.SelectedNode Is Nothing Then
                oSelectednode = trvAreas.SelectedNode
                While Not oSelectednode Is Nothing
                    oSelectednode = oSelectednode.Parent
                    iLevelNumber = iLevelNumber + 1
                End While
            Else
                iLevelNumber = 1
            End If
            objListItem.SubItems.Add(iLevelNumber)
            ' The Tag is the area ID, the same value the map reports for the shape.
            ' Map_Select_UnSelect matches rows by it, and lstSelMapAreas_DoubleClick rebuilds the
            ' selection from it.
            objListItem.Tag = sAreaId
            objListItem.BackColor = .BackColor
            .Items.Add(objListItem)
            .Refresh()
        End With
    End Sub
    ''' <summary>
    ''' Reads one area by NId into the msSel cache and then shows its map. When no row matches, the
    ''' cached fields keep their earlier values, while ShowMap still runs.
    ''' </summary>
    Private Function SetAreaInformation(ByVal iAreaNId As Integer) As String
        Dim drDataReader As OleDb.OleDbDataReader
        drDataReader = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.NId, False), CommandBehavior.Default)
        If drDataReader.Read Then
            msSelGId = drDataReader.Item("Area_GId")
            msSelGlobal = drDataReader.Item("Area_Global")
            msSelMap = IIf(IsDBNull(drDataReader.Item("Area_Map")), "", drDataReader.Item("Area_Map"))
            msSelBlock = IIf(IsDBNull(drDataReader.Item("Area_Block")), "", drDataReader.Item("Area_Block"))
            msSelAreaId = drDataReader.Item("Area_ID")
        End If

        drDataReader.Close()
        drDataReader = Nothing
        ShowMap(iAreaNId)
    End Function

    ''' <summary>
    ''' Applies a comma-separated ID list to the selection of layer 0. With bRemove, an empty list
    ''' clears the whole selection; otherwise False is passed as SetSelection's third argument.
    ''' Nothing happens while no layer is loaded.
    ''' </summary>
    Private Sub SetMapSelections(ByVal sAreaIDs As String, Optional ByVal bRemove As Boolean = False)
        If moMap.Layers.Count > 0 Then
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
#End Region
#Region "Interface Functions - To be definitely preserved"
    ''' <summary>
    ''' Has no work to do on this step.
    ''' </summary>
    Public Sub UpdateFormRecords()
        ''Add / Update / Import Settings Here
    End Sub
    ''' <summary>
    ''' Runs after the import dialog. A count of -1 makes InsertImportValues query every source
    ''' area, and a count of 0 skips the import. The tree is then rebuilt from the root, so imported
    ''' areas appear.
    ''' </summary>
    Public Sub ApplyImportValues()
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            trvAreas.Nodes.Clear()
            FillTree()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
#End Region
#Region "Import Functions - To be definitely preserved"
    ''' <summary>
    ''' Imports in three passes over the source database. First, each selected area is created with
    ''' its chain of ancestors, so parents exist before children. Second, block lists are translated
    ''' from source NIds to this database's NIds by way of GIds. Third, area-layer links are copied:
    ''' each layer row is copied once, feature types and metadata are mapped, and every area is
    ''' linked again. GIds connect the two databases because NIds differ between them.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim oDT_SrcDB As DI5_DB.DataBase
        Dim oDataTable As System.Data.DataTable
        Dim oDataTableLayer As System.Data.DataTable

        Dim i As Integer

        Dim bNewLayer As Boolean
        Dim bIsAreaFeature As Boolean
        Dim iAreaNId_New As Integer
        Dim iNewAreaFeatureId As Integer
        Dim iNewMapLayerId As Integer

        Dim sTypeIds As String
        Dim iLastLayerNId As Integer
        ' Areas whose earlier map links this import has already removed.
        Dim oClearedAreaNIds As New List(Of Integer)
        Dim sLayerName As String
        Dim odtareaid As DataTable

        '	First Select all the Area Information available in the external DB
        '	Using the Area_NId create the Entire Area hierarchy
        '	Now with the Area Information Iterate again and create Block Areas if required

        Dim iMetadataNid As Integer
        Dim sMetadata As String


        ' The source is opened as an Access database from the file chosen in the import dialog.
        oDT_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "<DB_PASSWORD>")

        ' The source query object gets the source's table prefix and the app language, so its
        ' queries name the source tables.
        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = gsAppLngCode

        Try

            ' -1 selects every source area. Otherwise sSelectionNIDs is a list of source NIds.
            If iSelectionCount = -1 Then
                oDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs("", DI5_DAQuery.Queries.IDType.NId)).Tables(0)
            Else
                oDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId)).Tables(0)
            End If

            With oDataTable.Rows
                SetProgressbar(0, .Count)

                For i = 0 To .Count - 1

                    ' Null Area_Map and Area_Block values are passed as a single space. The new
                    ' NId returned by the chain builder is not used here.
                    CreateAreaChainFromExtDB(.Item(i).Item("Area_NId"), .Item(i).Item("Area_Parent_NId"),
                    .Item(i).Item("Area_ID").ToString, .Item(i).Item("Area_Name").ToString, .Item(i).Item("Area_GId").ToString,
                    .Item(i).Item("Area_Level"),
                    IIf(IsDBNull(.Item(i).Item("Area_Map")), " ", .Item(i).Item("Area_Map").ToString),
                    IIf(IsDBNull(.Item(i).Item("Area_Block")), " ", .Item(i).Item("Area_Block").ToString),
                    .Item(i).Item("Area_Global"), moDA_SrcQueries, oDT_SrcDB)
                    'Update progress bar
                    goStatusBar.progressBar.Value = i
                Next
                goStatusBar.progressBar.Visible = False
                'Blocks Areas are(if present) child areas of normal areas as indicated by block attribute

                SetProgressbar(0, .Count)

                ' Blocks are mapped in a second pass because a block list names other areas by
                ' NId, and those map to local NIds only once every area exists here.
                For i = 0 To .Count - 1
                    CreateBlockAreas(.Item(i).Item("Area_GId").ToString, IIf(IsDBNull(.Item(i).Item("Area_Block")), " ", .Item(i).Item("Area_Block").ToString), oDT_SrcDB)
                    'Update progress bar
                    goStatusBar.progressBar.Value = i

                Next
                goStatusBar.progressBar.Visible = False
            End With


            'Get the Layer Information, Layer Fields 
            'And finally, the Area-Map-Layer Info

            oDataTable.Dispose()

            iLastLayerNId = -1
            sLayerName = ""
            sMetadata = ""
            bNewLayer = True
            bIsAreaFeature = False
            iNewAreaFeatureId = -1
            sTypeIds = ""

            ' The layer query is by area when a selection is given, otherwise it covers all areas.
            If iSelectionCount = -1 Then
                oDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaMapLayerInfo_IDs("", DI5_DAQuery.Queries.IDType.NId, DI5_DAQuery.Queries.IDType.MapLayer, DI5_DAQuery.Queries.LightHeavy.Light)).Tables(0)
            Else
                oDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaMapLayerInfo_IDs(sSelectionNIDs, DI5_DAQuery.Queries.IDType.Area, DI5_DAQuery.Queries.IDType.MapLayer, DI5_DAQuery.Queries.LightHeavy.Light)).Tables(0)
            End If

            With oDataTable.Rows
                SetProgressbar(0, .Count)
                Me.Refresh()
                For i = 0 To .Count - 1
                    ' bNewLayer is False on the first row of each new Layer_NId and True on rows
                    ' that repeat the previous one. The layer is copied only when it is False, so
                    ' repeat rows reuse iNewMapLayerId. For example, Layer_NIds 5, 5, 7 copy,
                    ' reuse, copy. This grouping works only when rows of the same layer are
                    ' adjacent.
                    If iLastLayerNId <> .Item(i).Item("Layer_NId") Then
                        iLastLayerNId = .Item(i).Item("Layer_NId")
                        bNewLayer = False
                    Else
                        bNewLayer = True
                    End If
                    'Get the NID corresponding to the current GId
                    odtareaid = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs("'" & RemoveQuotes(.Item(i).Item("Area_GId")) & "'", DI5_DAQuery.Queries.IDType.GId)).Tables(0)
                    If odtareaid.Rows.Count > 0 Then
                        iAreaNId_New = odtareaid.Rows(0)("Area_NId")
                    Else
                        iAreaNId_New = -1
                    End If
                    odtareaid.Dispose()
                    If iAreaNId_New <> -1 Then
                        'Remove Area-Map-layer associations if any, once, so that the links this
                        ' import adds for the area's earlier layers stay
                        If Not oClearedAreaNIds.Contains(iAreaNId_New) Then
                            RemoveAreaMapAssociations(iAreaNId_New, False)
                            oClearedAreaNIds.Add(iAreaNId_New)
                        End If
                        'Add Map-Layer information for the first row only
                        If bNewLayer = False Then
                            'Create a new Map Layer with New Cool Feature ID
                            Dim objCmd As New OleDb.OleDbCommand
                            objCmd.Connection = goDT_DB.GetConnection
                            ' The adapter is filled with AddWithKey so the table has its key,
                            ' which lets OleDbCommandBuilder generate the INSERT that Update runs.
                            ' SELECT @@IDENTITY then reads the NId of the new layer.
                            Dim objDataAdapter1 As New OleDb.OleDbDataAdapter(goDA_Queries.Get_Area_Map_Layer(""), goDT_DB.GetConnection)
                            Dim objCommandBuilder1 As New OleDb.OleDbCommandBuilder(objDataAdapter1)
                            Dim odsLayer As New DataSet(goDA_Queries.TablePrefix & "Area_Map_Layer")
                            Dim odrLayer As DataRow
                            objDataAdapter1.MissingSchemaAction = MissingSchemaAction.AddWithKey
                            objDataAdapter1.Fill(odsLayer, goDA_Queries.TablePrefix & "Area_Map_Layer")
                            odrLayer = odsLayer.Tables(0).NewRow()

                            Try
                                sLayerName = .Item(i).Item("Layer_Name")
                                odrLayer.Item("Layer_Size") = .Item(i).Item("Layer_Size")
                                odrLayer.Item("Layer_Shp") = .Item(i).Item("Layer_Shp")
                                odrLayer.Item("Layer_Shx") = .Item(i).Item("Layer_Shx")
                                odrLayer.Item("Layer_dbf") = .Item(i).Item("Layer_dbf")

                                odrLayer.Item("Layer_Type") = .Item(i).Item("Layer_Type")


                                odrLayer.Item("MinX") = .Item(i).Item("MinX")
                                odrLayer.Item("MinY") = .Item(i).Item("MinY")
                                odrLayer.Item("MaxX") = .Item(i).Item("MaxX")
                                odrLayer.Item("MaxY") = .Item(i).Item("MaxY")

                                odrLayer.Item("Start_Date") = .Item(i).Item("Start_Date")
                                odrLayer.Item("End_Date") = .Item(i).Item("End_Date")
                                odrLayer.Item("Update_TimeStamp") = .Item(i).Item("Update_Timestamp")

                                odsLayer.Tables(0).Rows.Add(odrLayer)
                                objDataAdapter1.Update(odsLayer, goDA_Queries.TablePrefix & "Area_Map_Layer")

                                ' On failure iNewMapLayerId becomes -1, so the metadata and links
                                ' are skipped for this row and for the repeat rows of the same
                                ' layer that follow.
                                iNewMapLayerId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                            Catch Ex As Exception
                                ShowErrorMessage(Ex)
                                iNewMapLayerId = -1
                            End Try
                            ' For a feature layer, the source feature type NId is turned into its
                            ' type name and then into this database's NId. An existing link
                            ' between this area and that feature is deleted first. A type name
                            ' that is not present yet is inserted and its new NId read.
                            bIsAreaFeature = .Item(i).Item("Feature_Layer")
                            If bIsAreaFeature = True Then
                                oDataTableLayer = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaFeat_IDs(.Item(i).Item("Feature_Type_NId"), DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                                If oDataTableLayer.Rows.Count > 0 Then
                                    sTypeIds = oDataTableLayer.Rows(0)("Feature_Type")
                                    oDataTableLayer.Dispose()
                                    oDataTableLayer = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaFeat_IDs("'" & RemoveQuotes(sTypeIds) & "'", DI5_DAQuery.Queries.IDType.Feature_Type)).Tables(0)
                                    If oDataTableLayer.Rows.Count > 0 Then
                                        iNewAreaFeatureId = oDataTableLayer.Rows(0)("Feature_Type_NId")
                                        oDataTableLayer = goDT_DB.ExecuteDataset(goDA_Queries.Get_Area_Feat_Duplicate(iAreaNId_New, iNewAreaFeatureId)).Tables(0)
                                        If oDataTableLayer.Rows.Count > 0 Then
                                            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.AREA_MAP, iAreaNId_New, iNewAreaFeatureId))
                                        End If
                                    Else
                                        'Add new area feature 
                                        sTypeIds = RemoveQuotes(sTypeIds)
                                        goDT_DB.ExecuteScalar(goDA_Queries.DB_Insert_Area_Map_Feature(sTypeIds))
                                        iNewAreaFeatureId = goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                                    End If

                                    oDataTableLayer.Dispose()
                                    oDataTableLayer = Nothing
                                End If
                            End If

                            ' Metadata is written once per copied layer, with an empty text when
                            ' the source has none.
                            iMetadataNid = -1
                            sMetadata = ""

                            If IsDBNull(.Item(i).Item("Metadata_Text")) = False Then
                                If (.Item(i).Item("Metadata_Text").ToString.Length <> 0) Then
                                    sMetadata = .Item(i).Item("Metadata_Text").ToString
                                End If
                            End If
                            If iNewMapLayerId <> -1 Then goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Insert_Area_Map_Metadata(RemoveQuotes(sMetadata), iNewMapLayerId, sLayerName))
                        End If
                        ' The link is added on every row whose area and layer resolved, including
                        ' repeat rows. bIsAreaFeature and iNewAreaFeatureId carry over from the
                        ' layer's first row.
                        If iNewMapLayerId <> -1 Then AddAreaMap(iAreaNId_New, bIsAreaFeature, iNewAreaFeatureId, iNewMapLayerId)
                    End If
                    goStatusBar.progressBar.Value = i
                Next
                goStatusBar.progressBar.Visible = False
            End With
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try
        ' The source database is disposed and the query object released after success or failure
        ' alike, because the Catch above only shows the error.
        oDT_SrcDB.Dispose()
        moDA_SrcQueries = Nothing
        'Import Complete
    End Sub

    ''' <summary>
    ''' Builds ancestors first. A source area with parent -1 is created directly; otherwise its
    ''' parent's row is read from the source, the parent's chain is built recursively, and this area
    ''' is created under the parent's new NId. For example, with C under B under root-level A, the
    ''' call for C reaches A, creates A, then B under A, then C under B. ANY mode reuses a same-name
    ''' row, so a parent shared by many imported areas is created once.
    ''' </summary>
    Function CreateAreaChainFromExtDB(ByVal iSrcAreaNId As Integer, ByVal iSrcParentNId As Integer, ByVal sSrcAreaID As String,
                                      ByVal sSrcAreaName As String, ByVal sSrcAreaGId As String,
                                      ByVal sSrcAreaLevel As String, ByVal sSrcAreaMap As String,
                                      ByVal sSrcAreaBlock As String, ByVal bGlobal As Boolean,
                                      ByVal oDA_SrcQueries As DI5_DAQuery.Queries, ByVal oDT_SrcDB As DI5_DB.DataBase) As Integer

        Dim iParentNId As Integer 'int
        Dim iSrcTempPrId As Integer
        Dim oChildAreaDataTable As System.Data.DataTable
        Try
            If (iSrcParentNId = -1) Then
                iParentNId = CreateArea(PgOperation.ANY, iSrcAreaNId, iSrcParentNId, sSrcAreaID, sSrcAreaName, sSrcAreaGId,
                                        sSrcAreaLevel, sSrcAreaMap, sSrcAreaBlock, bGlobal)
            Else
                oChildAreaDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs(iSrcParentNId, DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                With oChildAreaDataTable.Rows
                    iSrcTempPrId = CreateAreaChainFromExtDB(.Item(0).Item("Area_NId"), .Item(0).Item("Area_Parent_NId"),
                                  .Item(0).Item("Area_ID").ToString, .Item(0).Item("Area_Name").ToString, .Item(0).Item("Area_GId").ToString,
                                  .Item(0).Item("Area_Level"),
                                  IIf(IsDBNull(.Item(0).Item("Area_Map")), " ", .Item(0).Item("Area_Map").ToString),
                                  IIf(IsDBNull(.Item(0).Item("Area_Block")), " ", .Item(0).Item("Area_Block").ToString),
                                  .Item(0).Item("Area_Global"), moDA_SrcQueries, oDT_SrcDB)
                End With
                iParentNId = CreateArea(PgOperation.ANY, iSrcAreaNId, iSrcTempPrId, sSrcAreaID, sSrcAreaName, sSrcAreaGId, sSrcAreaLevel, sSrcAreaMap, sSrcAreaBlock, bGlobal)
            End If
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try
        Return iParentNId

    End Function
    ''' <summary>
    ''' Translates a source block list into local NIds and writes it to the area with sSrcAreaGId.
    ''' The source NIds become GIds in the source, and the GIds become NIds here. For example, block
    ''' "4,9" maps to GIds 'g4','g9' and then to local NIds 21 and 30, stored as '21,30'. Block
    ''' areas missing here drop out of the list.
    ''' </summary>
    Private Function CreateBlockAreas(ByVal sSrcAreaGId As String, ByVal sSrcAreaBlock As String, ByVal oDT_SrcDB As DI5_DB.DataBase)
        ''Create Block as an Area
        Dim oDataTable As System.Data.DataTable
        Dim i As Integer

        ' Len serves as the condition, so any non-zero length counts as True. The single-space
        ' placeholder from the callers trims to nothing and skips the whole block step.
        If Len(sSrcAreaBlock.Trim) Then
            Dim oDataReader As OleDb.OleDbDataReader
            Dim sTmpBlock As String = ""
            oDataTable = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs(sSrcAreaBlock, DI5_DAQuery.Queries.IDType.NId)).Tables(0)

            With oDataTable.Rows
                sTmpBlock = ""
                For i = 0 To .Count - 1
                    If i = 0 Then
                        sTmpBlock = ("'" & RemoveQuotes(.Item(i).Item("Area_GId")) & "'")
                    Else
                        sTmpBlock = sTmpBlock & ",'" & RemoveQuotes(.Item(i).Item("Area_GId")) & "'"
                    End If
                Next
            End With
            If sTmpBlock.Length > 0 Then
                oDataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(sTmpBlock, DI5_DAQuery.Queries.IDType.GId)).Tables(0)
                sTmpBlock = ""
                With oDataTable.Rows
                    For i = 0 To .Count - 1
                        If i = 0 Then
                            sTmpBlock = RemoveQuotes(.Item(i).Item("Area_NId"))
                        Else
                            sTmpBlock = sTmpBlock & "," & .Item(i).Item("Area_NId")
                        End If
                    Next
                End With
                If sTmpBlock.Length > 0 Then
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Update_Area_Blocks("Area_Block", "'" & sTmpBlock & "'", "Area_GId", "'" & RemoveQuotes(sSrcAreaGId) & "'"))
                End If
            End If
            oDataReader = Nothing
            oDataTable.Dispose()
        End If
    End Function

    Private Function CreateArea(ByVal eOperation As PgOperation, ByVal iAreaNId As Integer, ByVal iParentNId As Integer, ByVal sAreaID As String,
                                ByVal sAreaName As String, ByVal sAreaGid As String, ByVal iAreaLevel As Integer,
                                ByVal sShpFileName As String, ByVal sAreaBlock As String, ByVal bGlobal As Boolean) As Integer 'int
        Dim bDupExists As Boolean
        Dim drdupcheck As OleDb.OleDbDataReader
        Try
            sAreaName = RemoveQuotes(sAreaName)
            sAreaID = RemoveQuotes(sAreaID)
            sAreaGid = RemoveQuotes(sAreaGid)
            sShpFileName = RemoveQuotes(sShpFileName)
            sAreaBlock = RemoveQuotes(sAreaBlock)
            Try
                If eOperation = PgOperation.ANY Then
                    drdupcheck = goDT_DB.ExecuteReader(goDA_Queries.Get_Area_Duplicate_Name(sAreaName, iAreaNId, iParentNId, False, True), CommandBehavior.Default)
                Else
                    drdupcheck = goDT_DB.ExecuteReader(goDA_Queries.Get_Area_Duplicate_Name(sAreaName, iAreaNId, iParentNId, True, True), CommandBehavior.Default)
                End If
                bDupExists = False
                ' When a duplicate is found, iAreaNId becomes that row's NId, so ANY updates and
                ' returns the existing row rather than the NId passed in.
                If drdupcheck.Read() Then
                    iAreaNId = drdupcheck("Area_NID")
                    bDupExists = True
                End If
                drdupcheck.Close()
            Catch ex As Exception
                ' If the duplicate check fails, bDupExists stays False, so the write goes ahead as
                ' if no duplicate were found.
                ShowErrorMessage(ex)
            End Try
            ' In ANY mode the insert and update write the same fields. Only the duplicate check
            ' chooses which of the two runs.
            If eOperation = PgOperation.ANY Then
                If bDupExists = True Then
                    'Do Update
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal))
                    Return iAreaNId 'Update Complete
                Else
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal))
                    Return goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                End If
            ElseIf eOperation = PgOperation.ADD Then
                If bDupExists = True Then
                    'Warn here
                    ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.None)
                    Return -1 'Operation Failed
                Else
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal))
                    Return goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                End If
            ElseIf eOperation = PgOperation.UPDATE Then
                If bDupExists = True Then
                    'Warn here
                    ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.None)
                    Return -1 'Operation Failed
                Else
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal))
                    Return iAreaNId
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
            Return -1
        End Try
    End Function
#End Region

End Class
