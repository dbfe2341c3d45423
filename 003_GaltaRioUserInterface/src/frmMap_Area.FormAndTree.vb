' Runs the area-mapping step of a map-import wizard. On load it fills the date combo boxes. On
' each activation it rebuilds the toolbars, the query language, both grids, the area tree and a
' layout chosen by geMapLink (Area, Blocks or Features). Selecting a tree node loads that area's
' children on demand through FillTree and AddNode and then refreshes the map-file grid. In Blocks
' mode, activating a grid row calls ExtractShapeFile, which writes the layer's shp, shx and dbf
' bytes from the database into the temp folder so LoadLayer can draw them. moQueries is recreated
' on every activation and released by CancelApplication, which both Cancel and Finish reach.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibBAL.UICtrls
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL.UTILITY
Imports GaltaRio.Lib.DI_LibBAL.UTILITY
Imports System.IO


Partial Public Class frmMap_Area
    Inherits RTLForm

    ''' <summary>
    ''' Created on first use in ApplyUserPreferences and reused afterwards, so repeated activations
    ''' re-label the same ToolTip instead of stacking new ones.
    ''' </summary>
    Private moToolTip As ToolTip

#Region "All Form Releted Events"
    ''' <summary>
    ''' Runs once per form load. Days get 1..31, months 1..12 and years 1800..2200. Start selections
    ''' take index 0 and end selections the last index, so the default range is 1/1/1800 to
    ''' 31/12/2200 and covers every listed year.
    ''' </summary>
    Private Sub frmMap_Area_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 1 To 31
            cboStartDay.Items.Add(i)
            cboEndDay.Items.Add(i)
        Next
        For i As Integer = 1 To 12
            cboStartMonth.Items.Add(i)
            cboEndMonth.Items.Add(i)
        Next
        For i As Integer = 1800 To 2200
            cboStartYear.Items.Add(i)
            cboEndYear.Items.Add(i)
        Next
        cboStartDay.SelectedIndex = 0
        cboStartMonth.SelectedIndex = 0
        cboStartYear.SelectedIndex = 0
        cboEndDay.SelectedIndex = cboEndDay.Items.Count - 1
        cboEndMonth.SelectedIndex = cboEndMonth.Items.Count - 1
        cboEndYear.SelectedIndex = cboEndYear.Items.Count - 1

        ' The first item of each grid context menu is shown here. Whether a menu is actually
        ' attached to a grid is decided on each activation from gbPiFindAndReplace.
        ContextMenu1.MenuItems(0).Visible = True
        ContextMenu2.MenuItems(0).Visible = True

    End Sub

    ''' <summary>
    ''' Fires every time the form regains focus, so each return to this wizard step rebuilds the
    ''' toolbar state, moQueries, the tree and the geMapLink layout. ApplyUserPreferences must run
    ''' first because it sets msArea, msAreaId and msAreaName, which FillTree, the Blocks label and
    ''' the list view columns read further down.
    ''' </summary>
    Private Sub frmMap_Area_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()
        DE_Module.SetDEToolBar(Me.DI5_ToolBar1)

        EnableDisableToolBar()
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        ' A fresh query builder replaces any previous one. Its Language starts as the application
        ' language and may be overridden below.
        moQueries = New DI5_DAQuery.Queries()
        moQueries.Language = gsAppLngCode
        ' Any exception from here on ends this activation's setup at that point and is shown.
        Try
            ' The table prefix read from the map database has to be set before
            ' GetDefaultLanguages, which takes it as an argument.
            moQueries.TablePrefix = goMap_DB.ExecuteScalar(moQueries.Import_Prefix())
            Dim dvLangauges As DataView = goMap_DB.ExecuteDataset(moQueries.GetDefaultLanguages(moQueries.TablePrefix, True)).Tables(0).DefaultView
            ' If the application language code is missing from the database languages, the row
            ' flagged Language_Default is used instead; for example, app code "fr" with only a
            ' default "en" present gives "en". If no default row exists either, Language keeps
            ' gsAppLngCode.
            If dvLangauges.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
                Dim drLangauge As DataRow() = dvLangauges.Table.Select("Language_Default = true")
                If drLangauge.Length > 0 Then
                    moQueries.Language = drLangauge(0)("Language_Code")
                End If
            Else
                moQueries.Language = gsAppLngCode
            End If

            ' Both grids get the same setup: SetUltraGrid with False, no new rows, a white
            ' background and no border. The find-and-replace context menu is attached only when
            ' gbPiFindAndReplace is set and detached otherwise, so the setting is re-applied on
            ' each activation.
            SetUltraGrid(Me.ugMapFile, False)
            ugMapFile.DisplayLayout.Override.AllowAddNew = AllowAddNew.No

            If (gbPiFindAndReplace) Then
                Me.ugMapFile.ContextMenu = ContextMenu1
            Else
                Me.ugMapFile.ContextMenu = Nothing
            End If

            ' by default Ultra Grid is set to Read only state so reset following values
            ugMapFile.DataSource = Nothing
            ugMapFile.DisplayLayout.Appearance.BackColor = System.Drawing.Color.White
            ugMapFile.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None

            SetUltraGrid(Me.ugMapArea, False)
            ugMapArea.DisplayLayout.Override.AllowAddNew = AllowAddNew.No
            If gbPiFindAndReplace Then
                Me.ugMapArea.ContextMenu = ContextMenu2
            Else
                Me.ugMapArea.ContextMenu = Nothing
            End If


            ugMapArea.DisplayLayout.Appearance.BackColor = System.Drawing.Color.White
            ugMapArea.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None

            ' The tree is rebuilt from scratch. FillTree with no node creates the root and loads
            ' its first level of areas.
            tvArea.Nodes.Clear()
            FillTree()

            SetMappingToolBar()
            ' In Blocks mode the body only runs while txtShapeFile is still visible. It hides that
            ' box, so the control moves happen on the first activation only and later activations
            ' do not shift the controls again.
            Select Case geMapLink
                Case MapLink.Area
                    lblBlockName.Visible = False
                    txtBlockName.Visible = False
                    txtLevelName.Width = Me.txtMapName.Width
                    txtLevelName.MaxLength = 255

                Case MapLink.Blocks
                    If txtShapeFile.Visible Then
                        lblShapeFile.Visible = False
                        txtShapeFile.Visible = False
                        cmdShapeBrowse.Visible = False
                        lblBlockName.Visible = True
                        txtBlockName.Visible = True
                        txtBlockName.MaxLength = 60
                        chkSplit.Visible = False
                        ' The level fields take the map name's old position before the map name
                        ' moves into the shape file's position. Reversing this order would read an
                        ' already-moved location and stack both labels in one place.
                        lblLevelName.Location = lblMapName.Location
                        txtLevelName.Location = txtMapName.Location
                        txtLevelName.MaxLength = 255
                        lblMapName.Location = lblShapeFile.Location
                        txtMapName.Location = txtShapeFile.Location
                        lblLevelName.Text = msAreaId
                    End If
                ' Features mode hides the level, block, date and selection controls, shrinks the
                ' shape-file panel to 120 and moves cmdApply up to 95. The tab control and its
                ' parent then fill the space that is freed.
                Case MapLink.Features
                    lblBlockName.Visible = False
                    txtBlockName.Visible = False
                    lblLevelName.Visible = False
                    txtLevelName.Visible = False
                    lblStartDate.Visible = False
                    lblEndDate.Visible = False
                    dtpStart.Visible = False
                    dtpEnd.Visible = False
                    cboStartDay.Visible = False
                    cboStartMonth.Visible = False
                    cboStartYear.Visible = False
                    cboEndDay.Visible = False
                    cboEndMonth.Visible = False
                    cboEndYear.Visible = False
                    chkSplit.Visible = False
                    lvSel.Visible = False
                    Splitter4.Visible = False
                    btnSelAll.Visible = False
                    btnClearAll.Visible = False
                    cmdApply.Top = 95
                    pnlShapeFile.Height = 120
                    tcMapArea.Parent.Dock = DockStyle.Fill
                    tcMapArea.Dock = DockStyle.Fill
            End Select

            'set the listview properites
            lvSel.View = View.Details
            lvSel.FullRowSelect = True
            lvSel.Columns.Clear()
            ' Integer division splits the list width between the two columns, with the second 10
            ' pixels narrower; a 300-pixel list gives columns of 150 and 140.
            lvSel.Columns.Add(msAreaId, lvSel.Width \ 2, HorizontalAlignment.Left)
            lvSel.Columns.Add(msAreaName, lvSel.Width \ 2 - 10, HorizontalAlignment.Left)

            SetSplitters(Me)

            ' When the source database path has changed since the last activation, the map layers,
            ' the map text fields, the area grid and the selection list are all cleared so nothing
            ' from the previous database stays shown. msMap_SrcDatabasePath keeps the new path for
            ' the next comparison.
            If msMap_SrcDatabasePath <> gsMap_SrcDatabasePath Then
                msMap_SrcDatabasePath = gsMap_SrcDatabasePath
                'clear map
                If Not IsNothing(moMap) Then
                    moMap.Layers.Clear()
                End If
                Me.picMap.Refresh()

                ' To clean map fields( on the form ) if database is changed.

                Me.txtShapeFile.Text = ""
                Me.txtMapName.Text = ""
                Me.txtLevelName.Text = ""
                Me.txtBlockName.Text = ""
                ugMapArea.DataSource = Nothing

                lvSel.Items.Clear()

            End If

        Catch ex As Exception
            ' Any failure above skips the rest of the setup for this activation and is only
            ' reported.
            ShowErrorMessage(ex)
        End Try
    End Sub

#Region "Splitter Sections"
    ''' <summary>
    ''' All four splitters share one handler that paints the bar gradient.
    ''' </summary>
    Private Sub Splitter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint, Splitter3.Paint, Splitter4.Paint, Splitter2.Paint
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub
#End Region

#Region "Tool Bar"
    ''' <summary>
    ''' Sets the enabled state of each button on the main toolbar. diMet_LoadToolBarButtons comes
    ''' last so it applies all of these states.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.NextButtons, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PrevButtons, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExactMatch, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.HideFields, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SortIndicators, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.AlphaSearch, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ValidValues, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.NotesChanged, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    ''' <summary>
    ''' Empties, zero-sizes and hides lblDrag, then places it on picMap. It then configures the map
    ''' toolbar: it hides the unused map tools and sets localized captions. The select and
    ''' clear-highlight tools are shown only outside Features mode, and loading the buttons comes
    ''' last so every setting is applied.
    ''' </summary>
    Private Sub SetMappingToolBar()
        Me.lblDrag.Text = ""
        Me.lblDrag.Width = 0
        Me.lblDrag.Height = 0
        Me.lblDrag.Visible = False
        Me.picMap.Controls.Add(Me.lblDrag)

        Dim lngDoc As System.Xml.XmlDocument = GetLanguageFile("")
        With DI5_ToolBar2
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_BackColor = System.Drawing.Color.White
            .diprop_BigToolBar = False
            .diprop_ShowToolTips = True
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ZoomCancel, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ZoomToSelection, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.PrintYourMap, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ExportMapAsGIF, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Query_Builder, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Map_Labels, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.SelectRegion_Button, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.SelectFeaturesCircle, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.SelectFeaturesRectangle, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.ClearRegionSelection, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Map_Legend, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Map_Scale, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Map_NorthArrow, False)

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_SelectToHighlight, GetLngStringValue(lngDoc, "SELECT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ZoomToThemeExtent, GetLngStringValue(lngDoc, "EXTENT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn, GetLngStringValue(lngDoc, "ZOOMINRUB"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Zoomin_Range, GetLngStringValue(lngDoc, "ZOOMIN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut, GetLngStringValue(lngDoc, "ZOOMOUT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Pan, GetLngStringValue(lngDoc, "PAN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SelectFeatures_Button, GetLngStringValue(lngDoc, "SELECTTOHIGHLIGHT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ClearSelect, GetLngStringValue(lngDoc, "CLEAR_HIGHLIGHTED"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.AddText, GetLngStringValue(lngDoc, "LABELS"))

            If geMapLink = MapLink.Features Then
                .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.SelectFeatures_Button, False)
                .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ClearSelect, False)
            Else
                .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.SelectFeatures_Button, True)
                .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ClearSelect, True)
            End If
            .diMet_LoadToolBarButtons()

        End With
        lngDoc = Nothing

    End Sub
#End Region

    ''' <summary>
    ''' Reads the localized strings into fields that other methods use later. msArea names the tree
    ''' root, msAreaId and msAreaName become the list view columns, and msLevelText feeds the level
    ''' label in tvArea_AfterSelect. The caption key depends on geMapLink: MAP_STEP_2A for Area, 2B
    ''' for Features and 2C for Blocks.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim lngDoc As System.Xml.XmlDocument = GetLanguageFile("")
        ApplyFont(Me)
        SetToolBarText(lngDoc, Me.DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrMAPForms
        SetNavigationBarText(lngDoc, uc_DI5_NavigationBar1)
        Select Case geMapLink
            Case MapLink.Area
                uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(lngDoc, "MAP_STEP_2A")
            Case MapLink.Features
                uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(lngDoc, "MAP_STEP_2B")
            Case MapLink.Blocks
                uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(lngDoc, "MAP_STEP_2C")
        End Select

        msArea = GetLngStringValue(lngDoc, "Area")
        msAreaId = GetLngStringValue(lngDoc, "AREAID")
        msAreaName = GetLngStringValue(lngDoc, "AREANAME")
        msShapeFileName = GetLngStringValue(lngDoc, "SHAPE_FILE")
        msMapFileName = GetLngStringValue(lngDoc, "LAYERNAME")
        msLevelText = GetLngStringValue(lngDoc, "LEVEL")
        msLevelName = GetLngStringValue(lngDoc, "LEVEL_NAME")

        msStartDate = GetLngStringValue(lngDoc, "STARTDATE")
        msEndDate = GetLngStringValue(lngDoc, "ENDDATE")

        MenuItem1.Text = GetLngStringValue(lngDoc, "FIND_AND_REPLACE")
        MenuItem2.Text = GetLngStringValue(lngDoc, "FIND_AND_REPLACE")

        ugMapFile.Text = msShapeFileName
        lblShapeFile.Text = msShapeFileName
        lblMapName.Text = msMapFileName
        ' In Blocks mode the level label shows the area ID caption, which matches the Blocks
        ' layout applied in Activated.
        If geMapLink = MapLink.Blocks Then
            lblLevelName.Text = msAreaId
        Else
            lblLevelName.Text = msLevelText
        End If

        lblBlockName.Text = msAreaName
        lblStartDate.Text = msStartDate
        lblEndDate.Text = msEndDate

        chkSplit.Text = GetLngStringValue(lngDoc, "SPLIT_POLYGON")
        tcMapArea.TabPages(0).Text = GetLngStringValue(lngDoc, "MAP")
        tcMapArea.TabPages(1).Text = GetLngStringValue(lngDoc, "NAME")

        'new tooltips added
        If moToolTip Is Nothing Then
            moToolTip = New ToolTip
        End If
        ' The tooltip calls go through an Object variable and are resolved at run time, which
        ' Option Strict Off allows.
        Dim tt As Object = moToolTip
        tt.SetToolTip(cmdApply, GetLngStringValue(lngDoc, "APPLY"))
        tt.SetToolTip(cmdShapeBrowse, GetLngStringValue(lngDoc, "BROWSE"))
        tt.SetToolTip(btnSelAll, GetLngStringValue(lngDoc, "SELECTALL"))
        tt.SetToolTip(btnClearAll, GetLngStringValue(lngDoc, "REMOVEALL"))
        lngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Drops moQueries, removes the map connection, closes the main form's selected tab and resets
    ''' geMapLink to 0, so the next run of the wizard starts with no mode chosen.
    ''' </summary>
    Private Sub CancelApplication()
        If Not moQueries Is Nothing Then
            moQueries = Nothing
        End If

        MAP_Removeconnection()
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        geMapLink = 0
    End Sub
#End Region

#Region "Navigation Bar"

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
    End Sub

    ''' <summary>
    ''' The wizard is torn down only when the user answers Yes to the exit prompt.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, _
                    DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            CancelApplication()
        End If
    End Sub

    ''' <summary>
    ''' Moves to the form before this one in the garrMAPForms sequence, located by this form's name.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("MAP", GetNavigationForm(garrMAPForms, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' The data is saved before CancelApplication runs, because the save has to happen while
    ''' moQueries and the map connection are still in place.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        MAP_SaveData()
        CancelApplication()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("MAP", sFormName)
    End Sub

#End Region

#Region "Fill Area Information in Treeview and Ultra grid "
    ''' <summary>
    ''' Block nodes carry moBlockColor and no Tag, so selecting one does nothing. For any other
    ''' node, its children are loaded, its level is recorded in miParentLevel, and the map-file grid
    ''' is filled for its Tag; the root's Tag is -1. At the root outside Blocks mode, the level
    ''' label resets to the level caption followed by " : 0" and the level name is cleared.
    ''' </summary>
    Private Sub tvArea_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvArea.AfterSelect
        If e.Node.BackColor = moBlockColor Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        FillTree(e.Node)
        miParentLevel = e.Node.Level

        If miParentLevel = 0 And geMapLink <> MapLink.Blocks Then
            lblLevelName.Text = msLevelText & " : 0"
            txtLevelName.Text = ""
        End If
        FillMapFileDatagrid(e.Node.Tag, "")
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Acts only in Blocks mode when the grid has rows. The second cell of the active row holds the
    ''' layer NId. If the extracted shape file exists, it is loaded and all its shapes are selected;
    ''' otherwise the map layers and the area grid are cleared.
    ''' </summary>
    Private Sub ugMapFile_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugMapFile.AfterRowActivate
        If geMapLink = MapLink.Blocks And ugMapFile.Rows.Count > 0 Then
            Dim iLayerNId As Integer = ugMapFile.ActiveRow.Cells(1).Value

            'now initate the shape file eperation
            Dim strsFileName As String = ExtractShapeFile(iLayerNId)
            If File.Exists(strsFileName) Then
                LoadLayer(strsFileName)
                SelectAllShape()
                picMap.Refresh()
            Else
                'clear map
                If Not IsNothing(moMap) Then
                    moMap.Layers.Clear()
                End If
                Me.picMap.Refresh()
                ugMapArea.DataSource = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads the rows for one layer. For each row, column 1 holds the shp, shx and dbf byte lengths
    ''' separated by commas, and columns 2, 3 and 4 hold those bytes. Each row is written to
    ''' gsFldrTemp as Layer_NId with the .Shp, .Shx and .Dbf extensions. The returned value is the
    ''' .Shp path of the last row written, or the initial empty value if no row was written.
    ''' </summary>
    Public Function ExtractShapeFile(ByVal iLayerNID As Integer) As String

        Dim strsFileName As String = ""
        Dim sLayerNId As String = ""
        Dim slayerName As String = ""

        Dim sFileName As String = ""
        Dim srdMAP_Layer As System.Data.OleDb.OleDbDataReader


        'retrieve the shape file
        srdMAP_Layer = goMap_DB.ExecuteReader(moQueries.Get_Area_Map_Layer(iLayerNID), System.Data.CommandBehavior.Default)

        With srdMAP_Layer
            While .Read
                ' In Blocks mode only Layer_Type 4 or 5 is accepted. Any other type shows a
                ' message and stops reading, so the function returns the path from an earlier row,
                ' if there was one.
                If geMapLink = MapLink.Blocks Then
                    If .Item("Layer_Type") = 4 Or .Item("Layer_Type") = 5 Then
                        'that is valid so proceed normaly
                    Else
                        'message for invalid data map shape file in selection
                        ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Exit While
                    End If
                End If

                'make FileName to given name of MAP fiel gathered from database
                slayerName = .Item("Layer_NId").ToString

                ' For example, with gsFldrTemp "C:\Temp" and Layer_NId 12 the path is
                ' "C:\Temp/12.Shp".
                sFileName = gsFldrTemp & "/" & slayerName & ".Shp"
                Dim binShpFile As Byte()
                Dim binShxFile As Byte()
                Dim binDbfFile As Byte()

                'Need to Check if File Name already exists in folder otherwise directly creating that file will lead to run time error

                If File.Exists(gsFldrTemp & "/" & slayerName & ".shp") Then
                    File.Delete(gsFldrTemp & "/" & slayerName & ".shp")
                End If
                'in above similar as the shp file preapre shx
                If File.Exists(gsFldrTemp & "/" & slayerName & ".shx") Then
                    File.Delete(gsFldrTemp & "/" & slayerName & ".shx")
                End If
                If File.Exists(gsFldrTemp & "/" & slayerName & ".dbf") Then
                    File.Delete(gsFldrTemp & "/" & slayerName & ".dbf")
                End If

                'the second column holds the lengths of the shp, shx and dbf contents separated by ","
                Dim strSpilted As String() = .GetString(1).Split(",")

                'shp file contents are in column 2
                ReDim binShpFile(CInt(strSpilted(0)) - 1)
                Dim fsShpFile As New FileStream(gsFldrTemp & "/" & slayerName & ".Shp", FileMode.Create)
                Dim bwShpFile As New BinaryWriter(fsShpFile)
                ' With lengths "1000,108,250", 1000 bytes are copied from column 2 into an array
                ' with indexes 0..999, which is why the ReDim bound is the length minus 1. Column
                ' 3 then receives 108 bytes and column 4 receives 250.
                .GetBytes(2, 0, binShpFile, 0, CInt(strSpilted(0)))
                bwShpFile.Write(binShpFile)
                bwShpFile.Flush()

                ' Each file is flushed and closed inside the loop, so all three are complete on
                ' disk before LoadLayer opens them.
                bwShpFile.Close()
                fsShpFile.Close()

                'shx file contents are in column 3
                ReDim binShxFile(CInt(strSpilted(1)) - 1)

                Dim fsShxFile As New FileStream(gsFldrTemp & "/" & slayerName & ".Shx", FileMode.Create)

                Dim bwShxFile As New BinaryWriter(fsShxFile)
                .GetBytes(3, 0, binShxFile, 0, CInt(strSpilted(1)))
                bwShxFile.Write(binShxFile)
                bwShxFile.Flush()
                bwShxFile.Close()
                fsShxFile.Close()
                'dbf file contents are in column 4
                ReDim binDbfFile(CInt(strSpilted(2)) - 1)

                Dim fsDbfFile As New FileStream(gsFldrTemp & "/" & slayerName & ".Dbf", FileMode.Create)

                Dim bwDbfFile As New BinaryWriter(fsDbfFile)
                .GetBytes(4, 0, binDbfFile, 0, CInt(strSpilted(2)))
                bwDbfFile.Write(binDbfFile)
                bwDbfFile.Flush()
                bwDbfFile.Close()
                fsDbfFile.Close()

            End While

        End With

        ' The reader is closed after the loop whether it ended normally or through Exit While.
        srdMAP_Layer.Close()
        srdMAP_Layer = Nothing

        Return sFileName

    End Function

    ''' <summary>
    ''' Without a node, it creates the root from msArea with Tag -1 and loads its children. With a
    ''' node, it records the node's Tag in miSelNodeId; bRefresh clears the node's children before
    ''' reloading. Without bRefresh, a node that already has a non-block child is only expanded, so
    ''' each node's areas are fetched from the database once. For each child area with a non-empty
    ''' Area_Block value, the areas it refers to are added beneath it as block nodes.
    ''' </summary>
    Private Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing, Optional ByVal bRefresh As Boolean = False)
        If IsNothing(p_ParentNode) Then
            p_ParentNode = AddNode(msArea, -1, False, Nothing)
        Else
            miSelNodeId = CInt(p_ParentNode.Tag)
            If bRefresh Then
                p_ParentNode.Nodes.Clear()
            Else
                ' Block nodes do not count as loaded. A node whose only children are block nodes
                ' still gets its real child areas fetched, and those are appended after the
                ' existing block nodes, which stay in place.
                Dim bLoaded As Boolean = False
                For Each tvChild As TreeNode In p_ParentNode.Nodes
                    If tvChild.BackColor <> moBlockColor Then
                        bLoaded = True
                    End If
                Next
                If bLoaded Then
                    p_ParentNode.Expand()
                    Exit Sub
                End If
            End If
        End If


        Dim dvParentNodes As DataView = _
                    goMap_DB.ExtractDataView(moQueries.Get_AreaInfo_IDs(CInt(p_ParentNode.Tag), DI5_DAQuery.Queries.IDType.Parent_NId, False))
        ' Without SortByAreaID the areas are sorted by Area_Name; with it, the query's own order
        ' is kept. The same rule applies to the block children below.
        If Not goUserSelection.SortByAreaID Then
            dvParentNodes.Sort = "Area_Name"
        End If

        Dim drvParentNodes As DataRowView, drvChildNodes As DataRowView
        Dim tvNode As TreeNode, sAreaBlock As String = ""

        '   Iterate through Parent Nodes
        For Each drvParentNodes In dvParentNodes
            '   Add ParentNode to TreeView
            tvNode = AddNode(drvParentNodes("Area_Name").ToString(), CInt(drvParentNodes("Area_NID").ToString()), CBool(drvParentNodes("Area_GLOBAL")), p_ParentNode)

            '   Extract child Nodes
            sAreaBlock = drvParentNodes("Area_Block").ToString().Trim()

            '   Iterate through Child Nodes
            If sAreaBlock <> "" Then
                Dim dvChildNodes As DataView = _
                            goMap_DB.ExtractDataView(moQueries.Get_AreaInfo_IDs(sAreaBlock, DI5_DAQuery.Queries.IDType.NId, False))
                If Not goUserSelection.SortByAreaID Then
                    dvChildNodes.Sort = "Area_Name"
                End If

                For Each drvChildNodes In dvChildNodes
                    '   Add ChildNodes to TreeView
                    AddNode(drvChildNodes("Area_Name").ToString(), CInt(drvChildNodes("Area_NID").ToString()), CBool(drvChildNodes("Area_GLOBAL")), tvNode, True)
                Next
            End If
        Next

        p_ParentNode.Expand()
    End Sub

    ''' <summary>
    ''' Regular nodes get the area NId as their Tag. Block nodes instead get moBlockColor and no
    ''' Tag, which is how tvArea_AfterSelect and FillTree tell the two apart. Global areas take
    ''' goGlobalColor only when gbGlobalColorShow is set. A node with no parent is added to the tree
    ''' as a root. If an exception occurs, the function returns Nothing.
    ''' </summary>
    Private Function AddNode(ByVal sAreaName As String, ByVal iAreaNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As TreeNode, Optional ByVal bBlock As Boolean = False) As TreeNode
        Try
            Dim tvNode As New TreeNode
            tvNode.Text = sAreaName
            If bBlock Then
                tvNode.BackColor = moBlockColor
            Else
                tvNode.Tag = iAreaNId
            End If
            tvNode.ImageIndex = 0
            tvNode.SelectedImageIndex = 1

            If bGlobal AndAlso gbGlobalColorShow Then
                tvNode.ForeColor = goGlobalColor
            End If

            If IsNothing(p_ParentNode) Then
                tvArea.Nodes.Add(tvNode)
            Else
                p_ParentNode.Nodes.Add(tvNode)
            End If
            AddNode = tvNode
        Catch ex As Exception

        End Try
    End Function
#End Region

End Class
