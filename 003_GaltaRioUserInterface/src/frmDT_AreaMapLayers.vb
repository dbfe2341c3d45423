' Lets the user browse the area map layers stored in the database, see the areas that belong to a
' chosen layer, rename that layer and preview its shapes. Each time the form is activated it
' rereads the map colours from the settings XML, builds a fresh map with one theme, loads
' localized captions, sets up both list views and refills the layer list. Selecting a layer calls
' FillAreaList, copies the layer name into the text box and calls ShowMap, in that order. ShowMap
' extracts the layer's shape file and sets mbShowMap, which the picMap paint handler checks before
' drawing. The navigation bar moves between the forms listed in garrDTForms.
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL

Public Class frmDT_AreaMapLayers
    ''' <summary>
    ''' Created once and reused; ApplyUserPreferences clears its old text before setting it again.
    ''' </summary>
    Dim oToolTip As ToolTip
    ''' <summary>
    ''' Localized captions loaded by ApplyUserPreferences and used as list column headers and
    ''' labels.
    ''' </summary>
    Dim msArea As String
    Dim msAreaName As String
    Dim msLayerName As String
    Dim msAreaId As String
    Dim msShapeFileName As String
    Dim miMaxLevels As Integer
    Dim mLevelText As String = ""
    Dim miSelLevel As Integer

    ''' <summary>
    ''' Map drawn into picMap. It is replaced on every activation and rebuilt by ShowMap for each
    ''' selected layer.
    ''' </summary>
    Dim moMap As GaltaRio.UserInterface.Mapping.Map
    ''' <summary>
    ''' Set only after ShowMap finds a shape file, so picMap_Paint draws nothing until a layer has
    ''' loaded.
    ''' </summary>
    Dim mbShowMap As Boolean = False
    ''' <summary>
    ''' Colours read from the settings XML on activation and applied to the map in ShowMap.
    ''' </summary>
    Dim moMapCanvasClr As Color
    Dim moMapFillClr As Color
    Dim moMapBorderClr As Color
    Dim moMapSelClr As Color

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If gbRTL Then
            ' Mirrors the form and its custom bars and splitters when the application runs right
            ' to left.
            SetRTL(Me, True)
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL

            Dim RTL As Integer = 0
            If gbRTL Then
                RTL = 1
            End If

            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Me.Splitter1.Mirrored = gbRTL
            Me.Splitter2.Mirrored = gbRTL
        End If
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so the colours, map, captions and lists
    ''' are all rebuilt each time.
    ''' </summary>
    Private Sub frmDT_AreaMapLayers_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Dim oINI As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")
        With oINI
            ' ColorTranslator.FromHtml parses HTML colour strings, such as "#RRGGBB" or named
            ' colours, stored under the graphics section.
            moMapCanvasClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_canvas_clr"))
            moMapFillClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_fill_clr"))
            moMapBorderClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_border_clr"))
            moMapSelClr = ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_select_clr"))

        End With
        ' Hides any earlier map until a layer is selected again.
        mbShowMap = False
        moMap = New GaltaRio.UserInterface.Mapping.Map
        Dim oTheme As New GaltaRio.UserInterface.Mapping.Theme
        moMap.Themes.Add(oTheme)
        oINI = Nothing

        ' Must run before SetListView and SetListViewLayers, because their column headers come
        ' from captions this call loads.
        ApplyUserPreferences()
        SetListView(lstVWAreas)
        SetListViewLayers(lvwMapLayers)

        With DI5_ToolBar1
            ' Disable the other buttons
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.tlbBack, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Forward, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.OpenDIDB, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpExcel, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpHTML, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpWord, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpMIFMID, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpCSV, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, True)

            .diMet_LoadToolBarButtons()
        End With


        ' Cleared first because Activated can fire many times, and FillMapLayers only appends
        ' rows.
        lvwMapLayers.Items.Clear()
        Call FillMapLayers()

        '---bottom panel gradient 
        DE_Module.SetControlGradientEffect(pnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        AppGeneral2.SetSplitters(Me)
    End Sub

    Private Sub lvwMapLayers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwMapLayers.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so the count check avoids
        ' indexing an empty collection.
        If Not lvwMapLayers.SelectedItems Is Nothing AndAlso lvwMapLayers.SelectedItems.Count > 0 Then
            ' Tag holds the Layer_NId stored by FillMapLayers.
            Call FillAreaList(CInt(lvwMapLayers.SelectedItems(0).Tag))
            txtLayerName.Text = lvwMapLayers.SelectedItems(0).Text
            Call ShowMap(CInt(lvwMapLayers.SelectedItems(0).Tag))
        End If
    End Sub

    ''' <summary>
    ''' Shared by both list views; the sender tells ApplyColumnSort which list to sort.
    ''' </summary>
    Private Sub lstVWAreas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstVWAreas.ColumnClick, lvwMapLayers.ColumnClick
        AppGeneral.ApplyColumnSort(CType(sender, ListView), e.Column)

    End Sub

    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Splitter1.Paint, Splitter2.Paint
        Call SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub Splitter2_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles Splitter2.SplitterMoved
        ' Keeps the area columns proportional after the panels change size.
        SetListColumnWidth()

    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles Splitter1.SplitterMoved
        SetListColumnWidth()

    End Sub

    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        ' The paint handler runs for every repaint, so both guards are needed before a map exists.
        If Not mbShowMap Then Exit Sub
        If moMap Is Nothing Then Exit Sub
        Try
            With moMap
                .DrawMap("", e.Graphics)
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub cmdAddUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddUpdate.Click
        ' An empty name or no selected layer does nothing. Otherwise both the list text and the
        ' database row are updated.
        If txtLayerName.Text.Length > 0 AndAlso _
            (Not lvwMapLayers.SelectedItems Is Nothing) AndAlso (lvwMapLayers.SelectedItems.Count > 0) Then
            lvwMapLayers.SelectedItems(0).Text = txtLayerName.Text
            goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Update_Area_Map_Metadata(CInt(lvwMapLayers.SelectedItems(0).Tag), RemoveQuotes(txtLayerName.Text)))
        End If
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Only toolbar position 3 acts, saving through gfrmMain.SaveDTApp(False). Every other
        ' position is ignored.
        Select Case iButtonLocation
            Case 1
            Case 2
            Case 3
                gfrmMain.SaveDTApp(False)
            Case 4
            Case 5
            Case 6
            Case 8
            Case 9
            Case 10
            Case 11
        End Select
    End Sub


#Region " Form Navigation Bar"
    'goto setup form
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The tab is removed only when the user answers Yes. No and Cancel keep the form open.
        If ShowMsg(MessageStrings.Confirm_to_exit, _
                        DI5_MessageBox.frmMessage.Msg_IconType.Question, _
                        DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub
#End Region

#Region "User Function Now"

    Sub ApplyUserPreferences()
        ' Sets the font, captions, toolbar text and navigation forms from the current language
        ' file.
        ApplyFont(Me)

        Dim xmlLangInfo As XmlDocument = GetLanguageFile("")
        Me.Text = "Manage Area Map Layers"
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlLangInfo, "DT_STEP_14")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""

        AppGeneral.SetToolBarText(xmlLangInfo, DI5_ToolBar1)
        Call SetToolBar()

        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        AppGeneral.SetNavigationBarText(xmlLangInfo, uc_DI5_NavigationBar1)

        msArea = GetLngStringValue(xmlLangInfo, "Area")
        msAreaName = GetLngStringValue(xmlLangInfo, "AREANAME")
        msLayerName = GetLngStringValue(xmlLangInfo, "LAYERNAME")
        msAreaId = GetLngStringValue(xmlLangInfo, "AREAID")
        msShapeFileName = GetLngStringValue(xmlLangInfo, "SHAPE_FILE")
        mLevelText = GetLngStringValue(xmlLangInfo, "LEVEL")

        lblLayerName.Text = msLayerName

        ' Because this method runs on every activation, the tooltip is reused and its old entries
        ' are removed instead of a new ToolTip being added.
        If oToolTip Is Nothing Then
            oToolTip = New ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(Me.cmdAddUpdate, GetLngStringValue(xmlLangInfo, "UPDATE"))
        xmlLangInfo = Nothing
    End Sub


    Private Sub ClearTextBoxes()
        txtLayerName.Text = ""
    End Sub

    ''' <summary>
    ''' Widths are 50, 35 and 10 percent of the list width. A 400-pixel list gives 200, 140 and 40,
    ''' leaving 5 percent as slack.
    ''' </summary>
    Private Sub SetListView(ByVal lst As ListView)
        SetListProperties(lst, 0)
        With lst
            .CheckBoxes = False
            .Items.Clear()
            .Columns.Clear()

            .Columns.Add(msAreaName, CInt(.Width * 0.5), HorizontalAlignment.Left)
            .Columns.Add(msAreaId, CInt(.Width * 0.35), HorizontalAlignment.Left)
            .Columns.Add(mLevelText, CInt(.Width * 0.1), HorizontalAlignment.Left)

        End With
    End Sub

    ''' <summary>
    ''' A single column as wide as the list.
    ''' </summary>
    Private Sub SetListViewLayers(ByVal lst As ListView)
        SetListProperties(lst, 0)
        With lst
            .CheckBoxes = False
            .Items.Clear()
            .Columns.Clear()

            .Columns.Add(msLayerName, .Width, HorizontalAlignment.Left)

        End With
    End Sub

    Private Sub SetListColumnWidth()

        ' Columns(0) to Columns(2) would throw before SetListView has created the columns.
        If lstVWAreas.Columns.Count = 0 Then Exit Sub

        Dim iListWidth As Integer = lstVWAreas.Width

        ' Takes the vertical scroll bar out of the width. A 417-pixel list with a 17-pixel bar
        ' gives widths of 200, 140 and 40.
        If IsScrollBarVisible(lstVWAreas) Then
            iListWidth = iListWidth - SystemInformation.VerticalScrollBarWidth
        End If

        With lstVWAreas
            .Columns(0).Width = CInt(iListWidth * 0.5)
            .Columns(1).Width = CInt(iListWidth * 0.35)
            .Columns(2).Width = CInt(iListWidth * 0.1)
        End With

    End Sub

    ''' <summary>
    ''' Called from ApplyUserPreferences. Activated later sets its own button states and reloads the
    ''' buttons.
    ''' </summary>
    Private Sub SetToolBar()
        With DI5_ToolBar1
            ' Disable the other buttons
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.tlbBack, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Forward, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpCSV, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpHTML, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpExcel, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExpMIFMID, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub
    Private Sub FillMapLayers()

        Dim oDataView As DataView
        Dim oDataRecordRowView As DataRowView
        Dim oItem As ListViewItem

        oDataView = goDT_DB.ExtractDataView(goDA_Queries.Get_Area_Map_LayerNames(""))

        For Each oDataRecordRowView In oDataView

            ' Rows with a null or empty Layer_Name are skipped, so they never become selectable.
            If Not IsDBNull(oDataRecordRowView("Layer_Name")) AndAlso CStr(oDataRecordRowView("Layer_Name")).Length > 0 Then
                oItem = New ListViewItem()
                oItem.Text = CStr(oDataRecordRowView("Layer_Name"))
                ' The layer id kept in Tag is what selection, rename and ShowMap read back.
                oItem.Tag = oDataRecordRowView("Layer_NId")

                lvwMapLayers.Items.Add(oItem)
            End If
        Next

        oDataView.Dispose()
        oDataView = Nothing

    End Sub

    ''' <summary>
    ''' Clears the area list and refills it with the areas linked to the given layer id.
    ''' </summary>
    Private Sub FillAreaList(ByVal iLayerNId As Integer)
        lstVWAreas.Items.Clear()

        Dim oDataView As DataView
        Dim oDataRecordRowView As DataRowView
        Dim oItem As ListViewItem

        oDataView = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaNameLayerInfo_IDs(CStr(iLayerNId), DI5_DAQuery.Queries.IDType.Layer))

        For Each oDataRecordRowView In oDataView
            oItem = New ListViewItem()
            oItem.Text = CStr(oDataRecordRowView("Area_Name"))
            oItem.Tag = oDataRecordRowView("Area_NId")

            ' Items.Add returns the added item, and the sub-items are attached to it.
            oItem = lstVWAreas.Items.Add(oItem)

            ' Sub-items follow the column order from SetListView: name, then id, then level.
            oItem.SubItems.Add(oDataRecordRowView("Area_ID"))
            oItem.SubItems.Add(oDataRecordRowView("Area_Level"))
        Next

    End Sub

    Private Sub ShowMap(Optional ByVal iLayerNId As Integer = -1)

        ' Clears the old layers and repaints straight away, so the previous layer's map vanishes
        ' even when extraction then fails.
        If Not moMap Is Nothing Then moMap.Layers.Clear()
        mbShowMap = False
        picMap.Refresh()

        Dim sShapeDir As String = ""
        ' The result is treated as a full file path. An empty result leaves the map blank and
        ' mbShowMap False.
        sShapeDir = ExtractShapeFile(-1, iLayerNId)
        If sShapeDir.Length = 0 Then Exit Sub
        mbShowMap = True

        ' Covers the case where no map exists yet. Activated normally creates one.
        If moMap Is Nothing Then moMap = New GaltaRio.UserInterface.Mapping.Map
        moMap.Layers.Clear()

        ' Sizes the map to the picture box it is painted into.
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        ' The shape file is loaded by directory and base name, with the extension dropped.
        moMap.Layers.AddShapeFile(Path.GetDirectoryName(sShapeDir), Path.GetFileNameWithoutExtension(sShapeDir))
        ' The newly added shape file is Layers(0), because the layer list was cleared just above.
        With moMap.Layers(0)
            .FillStyle = GaltaRio.UserInterface.Mapping.FillStyle.Solid
            .LayerType = GaltaRio.UserInterface.Mapping.ShapeType.Polygon
            .LabelVisible = True
            .LabelMultirow = False
            .LabelField = "1"
            .FillColor = moMapFillClr
            .BorderColor = moMapBorderClr
        End With

        moMap.SetFullExtent()
        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr

        ' This repaint runs with mbShowMap True, so picMap_Paint now draws the map.
        picMap.Refresh()

    End Sub

#End Region

#Region " Public Methods "
    Public Sub UpdateFormRecords()

    End Sub
#End Region

End Class
