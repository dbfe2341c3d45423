' Shows areas as a lazily loaded tree, lists the child areas of the selected node with their map
' layers, and imports area map layers from another database into the current one. On each
' activation the form reloads its language strings, rebuilds the list columns from them, resets
' the toolbar and rebuilds the tree from a root node whose Tag is -1. Selecting a node loads its
' children once and refills the list through FillAreaListView. Tree nodes and list items carry
' area NIds in their Tag, and the info sheet and export actions read those back. ApplyImportValues
' takes the selections of the shared import dialog, runs InsertImportValues against the source
' database and then rebuilds the tree; every database step goes through the shared AppGeneral
' connection and query objects.
Imports System.io
Imports System.Xml
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.Windows.Forms.TreeView
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.threading
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.DBAccess
Imports GaltaRio.Lib.DI_LibDAL

Public Class frmDT_AreaMaps
    Inherits RTLForm


#Region " Global Variables "
    Dim moToolTip As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Set by FillTree to the Tag (area NId) of the node passed to it on selection; stays -1 until
    ''' a node has been selected.
    ''' </summary>
    Private miSelNodeId As Integer = -1
    Private msSelAreaId As String = ""
    Private msSelMap As String = ""
    Private msSelBlock As String = ""
    Private msSelGId As String = ""
    Private miSelAreaMapNId As Integer
    Private msSelGlobal As String = ""

    ''' <summary>
    ''' Language strings filled by ApplyUserPreferences. msArea labels the tree root, and the others
    ''' head the list columns, so they must be loaded before SetListView runs.
    ''' </summary>
    Private msArea As String
    Private msAreaId As String
    Private msAreaName As String
    Private msShapeFileName As String = ""
    Private msMapFileName As String = ""
    Private msStartDate As String = ""
    Private msEndDate As String = ""
    Private mLevelText As String = ""
    Private mLevelName As String = ""
    Private miMaxLevels As Integer
    Private miLayerNID As Integer

    ''' <summary>
    ''' Query builder for the source database of an import. InsertImportValues creates it with the
    ''' source table prefix and the application language and sets it back to Nothing at the end, so
    ''' it only holds a value during an import.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
#End Region

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The mirroring properties are set only in right-to-left mode; otherwise the designer
        ' defaults stay as they are.
        If AppGeneral.gbRTL = True Then
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL

            Dim align As Integer = HorizontalAlignment.Left
            If AppGeneral.gbRTL = True Then
                align = HorizontalAlignment.Right
            End If

            panelMain.Mirrored = AppGeneral.gbRTL
            lstVWAreas.Mirrored = AppGeneral.gbRTL
            trvAreas.Mirrored = AppGeneral.gbRTL

            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            Splitter1.Mirrored = AppGeneral.gbRTL
        End If

    End Sub
#End Region

#Region " Form Events "

    ''' <summary>
    ''' Runs on every activation, not only the first one, so each return to this form reloads the
    ''' strings, clears the list, resets the toolbar and rebuilds the tree, which drops the previous
    ''' selection.
    ''' </summary>
    Private Sub frmDT_AreaMaps_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        AppGeneral2.CreateDefaultAreaLevels()

        ApplyUserPreferences()

        ' Must follow ApplyUserPreferences, because the column header texts come from the fields
        ' that call fills.
        SetListView(Me.lstVWAreas)

        ' New, Edit, Export, Delete, copy, map and search start disabled, and the search box is
        ' shown. diMet_LoadToolBarButtons is called last so that it applies these settings.
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btn_GoogleMap, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)

            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Search_button, True)

            .diMet_LoadToolBarButtons()
        End With

        ' Clearing first matters because FillTree with no argument always adds a new root node;
        ' without the clear, each activation would add another root.
        trvAreas.Nodes.Clear()
        FillTree()

        DE_Module.SetControlGradientEffect(pnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        AppGeneral2.SetSplitters(Me)
    End Sub


    Private Sub frmDT_AreaMaps_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetListColumnWidth(Me.lstVWAreas)
    End Sub


#End Region

#Region " Tree View Events "
    ''' <summary>
    ''' FillTree(e.Node) loads the children of the node only the first time it is selected.
    ''' FillAreaListView then lists the areas whose parent is the node's Tag; for the root that Tag
    ''' is -1.
    ''' </summary>
    Private Sub trvAreas_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvAreas.AfterSelect
        Me.Cursor = Cursors.WaitCursor
        FillTree(e.Node)
        FillAreaListView(e.Node.Tag)
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Toolbar Events "
    ''' <summary>
    ''' iButtonLocation is compared with the toolbar button type values, so each Case matches one
    ''' button.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button

            Case DI5_ToolBar.clsButton.ButtonTypes.Edit_button

            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                AppGeneral.gfrmMain.SaveDTApp(False)
            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button

            Case DI5_ToolBar.clsButton.ButtonTypes.btn_InfoSheet
                ' The info sheet is opened for the area NId stored in the Tag of the first
                ' selected list row, which FillAreaListView sets to that row's area.
                If lstVWAreas.SelectedItems.Count > 0 Then
                    Dim frmDT_Info As frmDT_Information = New frmDT_Information
                    frmDT_Info.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.Areas, -1, Me.lstVWAreas.SelectedItems(0).Tag, -1, -1, True)
                    If frmDT_Info Is Nothing Then Exit Sub
                    frmDT_Info.ShowDialog()
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.btn_GoogleMap

            Case DI5_ToolBar.clsButton.ButtonTypes.btn_PrintPDF

                ' PDF export writes the rows currently in the list view, so a search or a node
                ' selection decides what is exported.
                If Me.lstVWAreas.Items.Count = 0 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ExportData.ExportDataValues(Me.lstVWAreas, ExportData.DI5ExportType.PDF, "", True, Nothing, "", ExportData.TranslationType.None, "")
                Me.Cursor = Cursors.Default

            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                Try
                    ' The shared import dialog is given this form's Name before it is shown
                    ' modally.
                    AppGeneral.gfrmDTImport.SetCallingForm = Me.Name
                    AppGeneral.gfrmDTImport.ShowDialog()
                    Me.Refresh()
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try

            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button
                If Me.lstVWAreas.Items.Count = 0 Then Exit Sub
                Dim frmExportOptions As New frmExportOptions()

                frmExportOptions.ShowDialog()
                Me.Refresh()
                If frmExportOptions.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor

                    ' XML export also receives a table of the areas whose parent is the selected
                    ' tree node's NId. All other formats get only the list view contents.
                    If frmExportOptions.GetExportOption = ExportData.DI5ExportType.XML Then
                        ExportData.ExportDataValues(Me.lstVWAreas, frmExportOptions.GetExportOption, "", True, AppGeneral.goDT_DB.ExecuteDataset(AppGeneral.goDA_Queries.Get_AreaInfo_IDs(trvAreas.SelectedNode.Tag, DI5_DAQuery.Queries.IDType.Parent_NId, False)).Tables(0), "", ExportData.TranslationType.None, "")

                    Else
                        ExportData.ExportDataValues(Me.lstVWAreas, frmExportOptions.GetExportOption, "", True, Nothing, "", ExportData.TranslationType.None, "")
                    End If

                    Me.Cursor = Cursors.Default
                    frmExportOptions.Dispose()
                End If
            Case DI5_ToolBar.clsButton.ButtonTypes.btn_SearchDatabase_TextChanged
                ' A search lists the rows returned for parent NId -1 whose names contain the text,
                ' not the children of the selected node.
                FillAreaListView(-1, DI5_ToolBar1.diprop_SearchValue)
        End Select
    End Sub
#End Region


#Region "ListView Column Sort "
    Private Sub lstVWAreas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstVWAreas.ColumnClick
        ' Sorting is delegated to the shared helper with the clicked column index.
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub

#End Region

#Region "Navigation Bar"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Next and Previous look up the neighbouring form name in the shared garrDTForms list and
        ' display that form.
        AppGeneral.FindAndDisplayThisAppForm("DT", AppGeneral.GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The tab currently selected in the main form is removed only after the user confirms with
        ' Yes.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("DT", AppGeneral.GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Called before SaveDTApp(True), the call that differs from the toolbar Save, which passes
        ' False.
        UpdateFormRecords()
        AppGeneral.gfrmMain.SaveDTApp(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("DT", sFormName)
    End Sub

#End Region

#Region "Splitter Events"
    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
        ' The splitter is painted with the shared bar gradient on each Paint event.
        DE_Module.SetControlGradientEffect(CType(sender, Control), DE_Module.GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' Column widths are fractions of the list width, so they are recalculated whenever the
        ' splitter changes that width.
        SetListColumnWidth(Me.lstVWAreas)
    End Sub
#End Region

#Region " Form-Specific Functions/Subs "

    Public Sub ApplyUserPreferences()

        ' The window title below is a fixed string, while the caption, toolbar, navigation bar and
        ' column labels come from the language file.
        AppGeneral2.ApplyFont(Me)

        Dim oLanguageDoc As XmlDocument = AppGeneral2.GetLanguageFile("")

        Me.Text = "Manage Indicator Classifications"
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLanguageDoc, "DT_STEP_12")
        AppGeneral.SetToolBarText(oLanguageDoc, Me.DI5_ToolBar1)
        Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDTForms
        AppGeneral.SetNavigationBarText(oLanguageDoc, Me.uc_DI5_NavigationBar1)

        ' These keys feed the tree root text and the list headers. msShapeFileName is loaded here,
        ' but SetListView adds no column for it.
        msArea = AppGeneral2.GetLngStringValue(oLanguageDoc, "Area")
        msAreaId = AppGeneral2.GetLngStringValue(oLanguageDoc, "AREAID")
        msAreaName = AppGeneral2.GetLngStringValue(oLanguageDoc, "AREANAME")
        msShapeFileName = AppGeneral2.GetLngStringValue(oLanguageDoc, "SHAPE_FILE")
        msMapFileName = AppGeneral2.GetLngStringValue(oLanguageDoc, "LAYERNAME")
        mLevelText = AppGeneral2.GetLngStringValue(oLanguageDoc, "LEVEL")
        mLevelName = AppGeneral2.GetLngStringValue(oLanguageDoc, "LEVEL_NAME")
        msStartDate = AppGeneral2.GetLngStringValue(oLanguageDoc, "STARTDATE")
        msEndDate = AppGeneral2.GetLngStringValue(oLanguageDoc, "ENDDATE")
        ' Releases the reference to the language document once every string has been copied into
        ' fields.
        oLanguageDoc = Nothing
    End Sub

#Region " ListView "
    ''' <summary>
    ''' Mode 1 is passed to the shared list setup. The seven columns added below must keep this
    ''' order, because FillAreaListView adds subitems in the same order and SetListColumnWidth
    ''' addresses columns 0 to 6 by index.
    ''' </summary>
    Private Sub SetListView(ByVal lst As ListView)
        Dim iMode As Integer
        ' in this mode all commmands disabled
        iMode = 1
        AppGeneral.SetListProperties(lst, iMode)

        With lst
            .Items.Clear()
            .Columns.Clear()

            ' Each column starts at a quarter of the width; SetListColumnWidth later replaces
            ' these with proportional widths.
            .Columns.Add(msAreaId, CInt(.Width / 4), HorizontalAlignment.Left)
            .Columns.Add(msAreaName, CInt(.Width / 4), HorizontalAlignment.Left)
            .Columns.Add(mLevelText, CInt(.Width / 4), HorizontalAlignment.Left)
            .Columns.Add(mLevelName, CInt(.Width / 4), HorizontalAlignment.Left)

            .Columns.Add(msMapFileName, CInt(.Width / 4), HorizontalAlignment.Left)
            .Columns.Add(msStartDate, CInt(.Width / 4), HorizontalAlignment.Left)
            .Columns.Add(msEndDate, CInt(.Width / 4), HorizontalAlignment.Left)
        End With


    End Sub

    ''' <summary>
    ''' Does nothing until columns exist. Otherwise it splits the usable width 15/25/10/10/20/10/10
    ''' percent across the seven columns, which sums to 100 percent, and it relies on the seven
    ''' columns that SetListView adds.
    ''' </summary>
    Private Sub SetListColumnWidth(ByVal lst As ListView)
        If lst.Columns.Count = 0 Then Exit Sub
        Dim w As Integer = lst.Width

        ' The width taken by a visible vertical scroll bar is subtracted so that the columns fit
        ' without a horizontal scroll bar.
        If DE_Module.IsScrollBarVisible(lst) Then w -= SystemInformation.VerticalScrollBarWidth

        With lst
            ' Example: an 800-pixel list with a 17-pixel scroll bar gives w = 783, so column 0
            ' gets 783 * 0.15 = 117.45, which is stored as 117, and column 1 gets 195.75, which is
            ' stored as 196.
            .Columns(0).Width = w * 0.15
            .Columns(1).Width = w * 0.25
            .Columns(2).Width = w * 0.1
            .Columns(3).Width = w * 0.1
            .Columns(4).Width = w * 0.2
            .Columns(5).Width = w * 0.1
            .Columns(6).Width = w * 0.1
        End With
    End Sub

    ''' <summary>
    ''' With no argument it creates a root labelled msArea with Tag -1 and loads the areas under
    ''' parent NId -1. With a node, it loads only that node's direct children, so grandchildren wait
    ''' until a child is selected.
    ''' </summary>
    Private Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing)

        If IsNothing(p_ParentNode) Then
            p_ParentNode = AddNode(msArea, -1, False, Nothing)

        Else
            miSelNodeId = p_ParentNode.Tag
            ' If the node already has any child nodes it was loaded before, so it is only
            ' expanded. A node whose query returned no children is queried again on each
            ' selection.
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        Dim oDR As DataRowView
        ' The parent's Tag is the area NId, and -1 for the root, which the query uses as the
        ' parent filter.
        Dim oDV As DataView = AppGeneral.goDT_DB.ExtractDataView(AppGeneral.goDA_Queries.Get_AreaInfo_IDs(CInt(p_ParentNode.Tag), DI5_DAQuery.Queries.IDType.Parent_NId, False))
        For Each oDR In oDV
            ' Area_NID is passed as text and converted to the Integer parameter when AddNode is
            ' called; the area's global flag decides the node colour.
            AddNode(oDR.Item("Area_Name").ToString(), oDR.Item("Area_NID").ToString(), CBool(oDR.Item("Area_GLOBAL")), p_ParentNode)
        Next

        p_ParentNode.Expand()
    End Sub

    ''' <summary>
    ''' Builds one tree node whose Tag holds the area NId, with image 0 normally and image 1 when
    ''' selected. Without a parent, the node is added at the top level of the tree.
    ''' </summary>
    Private Function AddNode(ByVal sAreaName As String, ByVal iAreaNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As TreeNode) As TreeNode
        Dim oNode As New TreeNode
        oNode.Text = sAreaName
        oNode.Tag = iAreaNId

        oNode.ImageIndex = 0
        oNode.SelectedImageIndex = 1

        ' Global areas are coloured only when global colouring is switched on in the application
        ' settings.
        If bGlobal Then
            If AppGeneral.gbGlobalColorShow = True Then
                oNode.ForeColor = AppGeneral.goGlobalColor
            End If
        End If

        If IsNothing(p_ParentNode) Then
            trvAreas.Nodes.Add(oNode)
        Else
            p_ParentNode.Nodes.Add(oNode)
        End If

        Return oNode
    End Function

    Private Sub FillAreaListView(ByVal iAreaNId As Integer, Optional ByVal sSearch As String = "")
        Dim j, iLevel As Integer
        Dim oEachDataRowView As DataRowView
        Dim oEachMapLayerRowView As DataRowView
        Dim bGlobal As Boolean

        Dim sAreaId, sAreaName, sLevelName As String
        Dim sTempArr() As String
        Dim sArr() As String

        With lstVWAreas
            ' Old rows are cleared first, so each call replaces the list instead of appending to
            ' it.
            .Items.Clear()
            .ContextMenu = AppGeneral.gfrmMain.mnuCTX 'Set the popupmenu on listview
            .FullRowSelect = True
        End With

        ' Each area under iAreaNId (when searching, only those whose name holds sSearch in any
        ' case) becomes one list row per map layer, or one row with blank layer columns when it has none.
        Dim dvAreaLevels As DataView = AppGeneral.goDT_DB.ExtractDataView(AppGeneral.goDA_Queries.Get_AreaInfoLevels_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.Parent_NId))
        For Each oEachDataRowView In dvAreaLevels
            If sSearch.Length > 0 AndAlso InStr(CStr(oEachDataRowView("Area_Name")), sSearch, CompareMethod.Text) = 0 Then Continue For
            ' The ByVal parameter is reused for the current row's area NId. This is safe because
            ' the parent NId was already used in the query above.
            iAreaNId = CInt(oEachDataRowView("Area_NId"))
            sAreaName = CStr(oEachDataRowView("Area_Name"))
            sAreaId = CStr(oEachDataRowView("Area_Id"))
            iLevel = CInt(oEachDataRowView("Area_Level"))
            sLevelName = CStr(oEachDataRowView("Area_Level_Name"))
            bGlobal = CBool(oEachDataRowView("Area_Global"))

            ' sTempArr holds one "{}"-joined string per output row and starts with the four area
            ' fields only.
            ReDim sTempArr(0)

            ' "{}" joins the fields so that Split below can turn each string back into columns:
            ' four fields for an area with no layer, seven with one.
            Dim sItem As String = sAreaId & "{}" & sAreaName & "{}" & iLevel & "{}" & sLevelName
            sTempArr(0) = sItem

            Dim dvAreaMapLayer As DataView
            dvAreaMapLayer = AppGeneral.goDT_DB.ExtractDataView(AppGeneral.goDA_Queries.Get_AreaMapLayerInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.Area, DI5_DAQuery.Queries.IDType.MapLayer, DI5_DAQuery.Queries.LightHeavy.Heavy))

            Dim bIs_MapLayer_Exists As Boolean = False

            ' Each layer appends its name and dates to the last element, then adds a fresh copy of
            ' the area fields as the new last element. With layers L1 and L2 this gives [area+L1,
            ' area+L2, area], and the trailing copy is removed below.
            For Each oEachMapLayerRowView In dvAreaMapLayer
                bIs_MapLayer_Exists = True
                ' A DBNull start or end date is shown as a single space, so the date columns are
                ' never empty strings.
                sTempArr(UBound(sTempArr)) &= "{}" & oEachMapLayerRowView("Layer_Name") & "{}" & IIf(IsDBNull(oEachMapLayerRowView("Start_Date")), " ", oEachMapLayerRowView("Start_Date")) & "{}" & IIf(IsDBNull(oEachMapLayerRowView("End_Date")), " ", oEachMapLayerRowView("End_Date"))
                ReDim Preserve sTempArr(UBound(sTempArr) + 1)
                sTempArr(UBound(sTempArr)) = sItem
            Next oEachMapLayerRowView

            dvAreaMapLayer.Dispose()

            If bIs_MapLayer_Exists Then
                ' Drops the unused area-only copy left after the last layer. When there are no
                ' layers, the single area-only element stays and becomes one row.
                ReDim Preserve sTempArr(UBound(sTempArr) - 1)
            End If

            For j = 0 To UBound(sTempArr)
                sArr = Split(sTempArr(j), "{}")
                Dim lvItem As New ListViewItem
                ' With this False, the item ForeColor set below colours only the first column (the
                ' area ID) and not the other subitems.
                lvItem.UseItemStyleForSubItems = False
                lvItem.Text = sArr(0)
                ' Every row of an area carries the same area NId, which the info sheet action
                ' reads back.
                lvItem.Tag = iAreaNId
                If bGlobal Then
                    lvItem.ForeColor = AppGeneral.goGlobalColor
                End If
                lvItem.SubItems.Add(sArr(1))
                lvItem.SubItems.Add(sArr(2))
                lvItem.SubItems.Add(sArr(3))

                If bIs_MapLayer_Exists Then
                    If Not sArr(4) Is Nothing Then
                        lvItem.SubItems.Add(sArr(4))
                    Else
                        lvItem.SubItems.Add(" ")
                    End If

                    If Not sArr(5) Is Nothing Then
                        lvItem.SubItems.Add(sArr(5))
                    Else
                        lvItem.SubItems.Add(" ")
                    End If

                    If Not sArr(6) Is Nothing Then
                        lvItem.SubItems.Add(sArr(6))
                    Else
                        lvItem.SubItems.Add(" ")
                    End If

                Else
                    ' Areas without layers still get three subitems, so every row has all seven
                    ' columns.
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(" ")
                End If

                lstVWAreas.Items.Add(lvItem)
            Next j
        Next
        dvAreaLevels.Dispose()
        ' Widths are applied after filling, because adding rows can make the scroll bar appear.
        SetListColumnWidth(lstVWAreas)
    End Sub
#End Region

    ''' <summary>
    ''' Called by the Finish handler just before the application is saved.
    ''' </summary>
    Public Sub UpdateFormRecords()
    End Sub

#Region "Import in Area Maps"
    Public Sub ApplyImportValues()
        ' -1 is treated as "everything" and passed through, and InsertImportValues then queries
        ' all source layers instead of the selected areas.
        If AppGeneral.gfrmDTImport.GetSelectionsCount() > 0 Or AppGeneral.gfrmDTImport.GetSelectionsCount() = -1 Then

            Me.Cursor = Cursors.WaitCursor

            InsertImportValues(AppGeneral.gfrmDTImport.GetLastSelectedDb(), AppGeneral.gfrmDTImport.GetSelections(), AppGeneral.gfrmDTImport.GetSelectionsCount(), AppGeneral.gfrmDTImport.GetSelectionsFor(), AppGeneral.gfrmDTImport.GetDataSetPrefix())
            ' The tree is rebuilt from the root after the import, as Activated does.
            trvAreas.Nodes.Clear()
            FillTree()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Copies map layers from the source database into the current one. Areas are matched by
    ''' Area_Id, each layer is inserted once, and feature types, metadata and transforms are
    ''' attached to the new layer NId.
    ''' </summary>
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim oSrc_DB As DI5_DB.DataBase
        Dim lArea_Map_Layer_NId As Integer
        oSrc_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "<DB_PASSWORD>", "", "")


        ' The source database has its own table prefix, so a separate query builder is used for
        ' every query that reads the source.
        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = AppGeneral.gsAppLngCode

        Try
            Dim iLayerNId As Integer = -1
            Dim sFileName As String = ""
            Dim sMeta As String = ""
            Dim bLayerNIdDup As Boolean = True
            Dim bIsFeatureLayer As Boolean = False
            Dim lFeature_Type_NId As Integer = -1
            Dim sFeature_Type As String = ""
            ' Areas whose earlier map links this import has already removed.
            Dim oClearedAreaNIds As New List(Of Integer)

            Dim i As Integer
            Dim oDTFeaturelayer As DataTable

            Dim oDT_FL As DataTable
            Dim oDT_MetaData As New DataTable
            Try
                ' -1 reads the layer links and layer data of every source area. Otherwise only the
                ' areas listed in sSelectionNIDs are read.
                If iSelectionCount = -1 Then
                    oDT_FL = oSrc_DB.ExecuteDataset(moDA_SrcQueries.DT_GetAreaMapLayerInfo("", DI5_DAQuery.Queries.IDType.NId, DI5_DAQuery.Queries.IDType.MapLayer, DI5_DAQuery.Queries.LightHeavy.Light)).Tables(0)
                    oDT_MetaData = oSrc_DB.ExecuteDataset(moDA_SrcQueries.DT_GetLayerInfo("", DI5_DAQuery.Queries.IDType.NId, DI5_DAQuery.Queries.IDType.MapLayer)).Tables(0)
                Else
                    oDT_FL = oSrc_DB.ExecuteDataset(moDA_SrcQueries.DT_GetAreaMapLayerInfo(sSelectionNIDs, DI5_DAQuery.Queries.IDType.Area, DI5_DAQuery.Queries.IDType.MapLayer, DI5_DAQuery.Queries.LightHeavy.Light)).Tables(0)
                    oDT_MetaData = oSrc_DB.ExecuteDataset(moDA_SrcQueries.DT_GetLayerInfo(sSelectionNIDs, DI5_DAQuery.Queries.IDType.Area, DI5_DAQuery.Queries.IDType.MapLayer)).Tables(0)
                End If
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

            With oDT_FL.Rows
                ' The progress bar runs from 0 to the row count, and its Value is set to the row
                ' index after each row.
                AppGeneral.SetProgressbar(0, .Count)
                Me.Refresh()
                For i = 0 To .Count - 1
                    ' Source rows are assumed to be grouped by Layer_NId. Only the first row of
                    ' each run whose area is found inserts the layer; later rows of the same run
                    ' (bLayerNIdDup = True) reuse the lArea_Map_Layer_NId kept from that row.
                    ' iLayerNId starts at -1, so the first row always counts as new.
                    If iLayerNId <> .Item(i)("Layer_NId") Then
                        iLayerNId = .Item(i)("Layer_NId")
                        bLayerNIdDup = False
                    Else
                        bLayerNIdDup = True
                    End If

                    Dim oDT As DataTable
                    ' The source area is matched in the current database by its Area_Id text, with
                    ' single quotes doubled for the SQL literal, because NIds need not be the same
                    ' in the two databases; -1 means no matching area.
                    oDT = AppGeneral.goDT_DB.ExecuteDataset(AppGeneral.goDA_Queries.Get_AreaInfo_IDs("'" & Replace(.Item(i)("Area_Id").ToString(), "'", "''") & "'", DI5_DAQuery.Queries.IDType.Area_ID, False)).Tables(0)

                    Dim lAreaIDNID As Integer
                    If oDT.Rows.Count > 0 Then
                        lAreaIDNID = oDT.Rows(0)("Area_NId")
                    Else
                        lAreaIDNID = -1
                    End If
                    oDT.Dispose()

                    If lAreaIDNID <> -1 Then
                        'Delete existing Area - Map association, once, so that the links this
                        ' import adds for the area's earlier layers stay
                        If Not oClearedAreaNIds.Contains(lAreaIDNID) Then
                            ' Called once per matched area, before any new link is added for it.
                            AppGeneral.RemoveAreaMapAssociations(lAreaIDNID, False)
                            oClearedAreaNIds.Add(lAreaIDNID)
                        End If

                        If bLayerNIdDup = False Then

                            'Insert into Area - Map Layer 
                            Dim oDA As OleDbDataAdapter
                            ' The adapter loads the Area_Map_Layer table so that a new row can be
                            ' built with its schema, and the command builder generates the INSERT
                            ' that Update runs.
                            Dim oCB As OleDbCommandBuilder
                            Dim oCmd As OleDbCommand
                            Dim oDR As DataRow
                            Dim oDS As DataSet
                            oCmd = New OleDbCommand
                            oCmd.Connection = AppGeneral.goDT_DB.GetConnection

                            oDA = New OleDbDataAdapter(AppGeneral.goDA_Queries.Get_Area_Map_Layer(""), AppGeneral.goDT_DB.GetConnection)
                            oCB = New OleDbCommandBuilder(oDA)
                            oDS = New DataSet(AppGeneral.goDA_Queries.TablePrefix & "Area_Map_Layer")

                            ' AddWithKey brings the table's key information into the schema of the
                            ' filled table.
                            oDA.MissingSchemaAction = MissingSchemaAction.AddWithKey
                            oDA.Fill(oDS, AppGeneral.goDA_Queries.TablePrefix & "Area_Map_Layer")

                            oDR = oDS.Tables(0).NewRow

                            Try
                                ' Layer data is looked up by the source Layer_Nid. If no metadata
                                ' row matches, oDR_L(0) throws, the error is shown,
                                ' lArea_Map_Layer_NId becomes -1 and the rows of this layer are
                                ' skipped.
                                Dim oDR_L() As DataRow = oDT_MetaData.Select("Layer_Nid = " & .Item(i)("Layer_Nid"))
                                sFileName = .Item(i)("Layer_Name").ToString

                                oDR("Layer_Size") = oDR_L(0)("Layer_Size")
                                oDR("Layer_Shp") = oDR_L(0)("Layer_Shp")
                                oDR("Layer_Shx") = oDR_L(0)("Layer_Shx")
                                oDR("Layer_dbf") = oDR_L(0)("Layer_dbf")
                                oDR("Layer_Type") = oDR_L(0)("Layer_Type")
                                oDR("MinX") = oDR_L(0)("MinX")
                                oDR("MinY") = oDR_L(0)("MinY")
                                oDR("MaxX") = oDR_L(0)("MaxX")
                                oDR("MaxY") = oDR_L(0)("MaxY")
                                oDR("Start_Date") = oDR_L(0)("Start_Date")
                                oDR("End_Date") = oDR_L(0)("End_Date")
                                oDR("Update_TimeStamp") = oDR_L(0)("Update_Timestamp")

                                oDS.Tables(0).Rows.Add(oDR)
                                oDA.Update(oDS, AppGeneral.goDA_Queries.TablePrefix & "Area_Map_Layer")

                                ' SELECT @@IDENTITY on the same connection returns the key
                                ' generated by the Update just above. It must run before any other
                                ' insert on that connection, or it would return that insert's key.
                                lArea_Map_Layer_NId = AppGeneral.goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                            Catch ex As Exception
                                AppGeneral.ShowErrorMessage(ex)
                                lArea_Map_Layer_NId = -1
                                Continue For
                            End Try
                            'Done with area map layer

                            bIsFeatureLayer = .Item(i)("Feature_Layer")

                            ' For a feature layer, the source feature type NId is turned into its
                            ' text, and the same text is looked up in the current database. A
                            ' match reuses its NId after deleting this area's existing link with
                            ' that feature type; no match inserts the type and takes its new
                            ' identity.
                            If bIsFeatureLayer = True Then
                                'Check For Duplication of FeatureLayer
                                oDTFeaturelayer = oSrc_DB.ExecuteDataset(moDA_SrcQueries.Get_AreaFeat_IDs(.Item(i)("Feature_Type_NId"), DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                                ' If the source has no such feature type, lFeature_Type_NId keeps
                                ' the value an earlier row left, which is -1 at the start.
                                If oDTFeaturelayer.Rows.Count > 0 Then
                                    sFeature_Type = oDTFeaturelayer.Rows(0)("Feature_Type")
                                    oDTFeaturelayer.Dispose()

                                    oDTFeaturelayer = AppGeneral.goDT_DB.ExecuteDataset(AppGeneral.goDA_Queries.Get_AreaFeat_IDs("'" & Replace(sFeature_Type, "'", "''") & "'", DI5_DAQuery.Queries.IDType.Feature_Type)).Tables(0)
                                    'This code will have to put in to consideration while importing layer in Language case
                                    If oDTFeaturelayer.Rows.Count > 0 Then
                                        '' It means there is duplication 
                                        lFeature_Type_NId = oDTFeaturelayer.Rows(0)("Feature_Type_NId")

                                        ' A row here means this area is already linked to that
                                        ' feature type, so the old link is deleted before
                                        ' AddAreaMap adds the new one.
                                        oDTFeaturelayer = AppGeneral.goDT_DB.ExecuteDataset(AppGeneral.goDA_Queries.Get_Area_Feat_Duplicate(lAreaIDNID, lFeature_Type_NId)).Tables(0)

                                        If oDTFeaturelayer.Rows.Count > 0 Then
                                            'delete 
                                            AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.AREA_MAP, lAreaIDNID, lFeature_Type_NId))
                                        End If
                                    Else
                                        'doesn't exist add now
                                        sFeature_Type = AppGeneral2.RemoveQuotes(sFeature_Type)
                                        AppGeneral.goDT_DB.ExecuteScalar(AppGeneral.goDA_Queries.DB_Insert_Area_Map_Feature(sFeature_Type))
                                        ' The identity of the feature type just inserted becomes
                                        ' the NId passed to AddAreaMap.
                                        lFeature_Type_NId = AppGeneral.goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                                    End If
                                    oDTFeaturelayer.Dispose()
                                    oDTFeaturelayer = Nothing
                                End If
                            End If


                            Dim lMeta_ID As Integer = -1


                            ' sMeta is reset for each layer and stays empty when the source
                            ' metadata is DBNull or empty. It is then stored against the new layer
                            ' NId, with the layer name as the file name.
                            sMeta = ""
                            If Not IsDBNull(.Item(i)("Metadata_Text")) Then
                                If Not .Item(i)("Metadata_Text").ToString.Length = 0 Then
                                    sMeta = .Item(i)("Metadata_Text").ToString
                                End If
                            End If

                            'Map field is File, Text field has the doc in proper RTF format.
                            AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.DB_Insert_Area_Map_Metadata(AppGeneral2.RemoveQuotes(sMeta), lArea_Map_Layer_NId, AppGeneral2.RemoveQuotes(sFileName)))

                            ' Links the matched area to the newly inserted layer and, for feature
                            ' layers, to the resolved feature type.
                            AppGeneral.AddAreaMap(lAreaIDNID,
                                            bIsFeatureLayer,
                                             lFeature_Type_NId,
                                             lArea_Map_Layer_NId)


                            Dim sLayerName As String = moDA_SrcQueries.TablePrefix
                            ' Reads the transform attached to the source layer: element type 'A'
                            ' with Element_NId equal to the source Layer_NId, from the source's
                            ' own prefixed tables.
                            Dim sXsltQuery As String = "SELECT  El.Element_NId, xl.XSLT_Text, xl.XSLT_File FROM " & sLayerName & "Element_XSLT AS El INNER JOIN " & sLayerName & "XSLT AS xl ON El.XSLT_NId = xl.XSLT_NId WHERE (El.Element_Type='A') and EL.Element_NId in (" & iLayerNId & ")"
                            Dim dvFL As DataView
                            Try
                                dvFL = oSrc_DB.ExtractDataView(sXsltQuery)
                            Catch ex As Exception
                                AppGeneral.ShowErrorMessage(ex)
                            End Try
                            If dvFL.Count > 0 Then
                                ' Only the first matching transform is copied, and it is re-keyed
                                ' to the new layer NId.
                                Import_LookIn.CreateIndicatorTransformInfo(dvFL(0)("XSLT_Text").ToString(), dvFL(0)("XSLT_File").ToString(), lArea_Map_Layer_NId, "A")
                            End If

                            ' The adapter, command builder and command are disposed once per
                            ' inserted layer.
                            If Not IsNothing(oCmd) Then oCmd.Dispose()
                            If Not IsNothing(oDA) Then oDA.Dispose()
                            If Not IsNothing(oCB) Then oCB.Dispose()

                        ElseIf lArea_Map_Layer_NId <> -1 Then
                            ' A later row of a layer that is already inserted: no second copy of
                            ' the layer and no metadata or transform. Only the feature type is
                            ' resolved, and this area is linked to the layer NId kept from the
                            ' first row.
                            bIsFeatureLayer = .Item(i)("Feature_Layer")

                            'Check For Duplication of FeatureLayer
                            oDTFeaturelayer = oSrc_DB.ExecuteDataset(moDA_SrcQueries.Get_AreaFeat_IDs(.Item(i)("Feature_Type_NId"), DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                            If oDTFeaturelayer.Rows.Count > 0 Then
                                sFeature_Type = oDTFeaturelayer.Rows(0)("Feature_Type")
                                oDTFeaturelayer.Dispose()

                                oDTFeaturelayer = AppGeneral.goDT_DB.ExecuteDataset(AppGeneral.goDA_Queries.Get_AreaFeat_IDs("'" & Replace(sFeature_Type, "'", "''") & "'", DI5_DAQuery.Queries.IDType.Feature_Type)).Tables(0)
                                'This code will have to put in to consideration while importing layer in Language case
                                If oDTFeaturelayer.Rows.Count > 0 Then
                                    '' It means there is duplication 
                                    lFeature_Type_NId = oDTFeaturelayer.Rows(0)("Feature_Type_NId")

                                    oDTFeaturelayer = AppGeneral.goDT_DB.ExecuteDataset(AppGeneral.goDA_Queries.Get_Area_Feat_Duplicate(lAreaIDNID, lFeature_Type_NId)).Tables(0)

                                    If oDTFeaturelayer.Rows.Count > 0 Then
                                        'delete 
                                        AppGeneral.goDT_DB.ExecuteNonQuery(AppGeneral.goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.AREA_MAP, lAreaIDNID, lFeature_Type_NId))
                                    End If
                                Else
                                    'doesn't exist add now
                                    sFeature_Type = AppGeneral2.RemoveQuotes(sFeature_Type)
                                    AppGeneral.goDT_DB.ExecuteScalar(AppGeneral.goDA_Queries.DB_Insert_Area_Map_Feature(sFeature_Type))
                                    lFeature_Type_NId = AppGeneral.goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
                                End If
                                oDTFeaturelayer.Dispose()
                                oDTFeaturelayer = Nothing
                            End If

                            ' Links this further area to the same layer row that was inserted for
                            ' the first area of the run.
                            AppGeneral.AddAreaMap(lAreaIDNID,
                                            bIsFeatureLayer,
                                             lFeature_Type_NId,
                                             lArea_Map_Layer_NId)
                        End If
                    ElseIf Not bLayerNIdDup Then
                        ' No layer was inserted for this row, so the next row of its layer inserts it.
                        iLayerNId = -1
                    End If

                    ' The progress value follows the row index, so the bar reaches Count - 1
                    ' before it is hidden.
                    AppGeneral.goStatusBar.progressBar.Value = i


                Next

                ' The bar is hidden only when the loop finishes; an exception jumps to the outer
                ' handler first.
                AppGeneral.goStatusBar.progressBar.Visible = False
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        ' The source database is disposed after the outer handler, so this also runs when an error
        ' was caught there.
        oSrc_DB.Dispose()

        ' Clears the source query builder so it is not reused outside an import.
        moDA_SrcQueries = Nothing

    End Sub

#End Region


#End Region

End Class
