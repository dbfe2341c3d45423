' Lets the user define area blocks: named groups of sibling areas saved as a new area, whose map
' is a polygon shapefile merged from the members' shapefiles. The tree is loaded one level at a
' time from the database, and selecting a node fills the list with candidate areas. For an
' ordinary node the form is in add mode; for a block node it is in update mode, with the block's
' members checked. Block nodes and list items carry a tag of the form "NId_list", where list is
' the comma list of member NIds; ordinary ones carry the plain NId. Add/Update saves the area row,
' builds the merged shapefile, registers it as a layer and links it to the area.
Imports System.Data.OleDb
Imports System.IO
Imports DI5_DAQuery
Imports GaltaRio.UserInterface.Mapping
Imports GaltaRio.UserInterface.Mapping.ShapeFileReader
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms.DockStyle
Imports DI5_MessageBox.frmMessage

Public Class frmDT_AreaBlocks
#Region "General Declarations"

	''' <summary>
	''' Sentinel NId for a row that is not yet in the database. AddUpdateAreas treats it as an
	''' insert even while in update mode.
	''' </summary>
	Const NEW_ITEM_NID As Integer = -99

	''' <summary>
	''' ADD and UPDATE follow the add/update button. ANY is handled only in CreateArea, where a
	''' duplicate name turns into an update instead of a rejection.
	''' </summary>
	Enum PgOperation
		ADD = 1
		UPDATE = 2
		ANY = 3
	End Enum

	''' <summary>
	''' SetNewMode sets this to ADD and SetUpdateMode sets it to UPDATE. AddUpdateAreas reads it to
	''' choose the parent NId, the insert or update path, and how the tree is changed afterwards.
	''' </summary>
	Private mePgOperation As PgOperation = PgOperation.ADD
	Private oToolTip As ToolTip
	''' <summary>
	''' NId of the node last handled by FillTree. It is -1 for the root "Area" node, which has no
	''' database row.
	''' </summary>
	Private miSelNodeId As Integer = -1
	''' <summary>
	''' These localised captions are filled by ApplyUserPreferences. They must be loaded before
	''' SetListView builds the column headers and before FillTree creates the root node text.
	''' </summary>
	Private msArea As String
	Private msAreaId As String
	Private msAreaName As String
	Private msShapeFileName As String
	Private miMaxLevels As Integer

	Private mLevelText As String = ""
	''' <summary>
	''' Level stored with the area being added or updated. In add mode SetNewMode sets it to the
	''' count of the selected node and its ancestors; in update mode SetAreaInformation copies it
	''' from the row.
	''' </summary>
	Private miSelLevel As Integer
	''' <summary>
	''' The msSel fields are cached by SetAreaInformation for the selected block. On update, the GId
	''' and global flag are passed back unchanged so the row keeps its identity.
	''' </summary>
	Private msSelAreaId As String = ""
	Private msSelMap As String = ""
	Private msSelBlock As String = ""
	Private msSelGId As String = ""
	Private msSelGlobal As String = ""
	''' <summary>
	''' True when the selected node's tag holds "_", meaning it is a block. SetDelete acts only
	''' while this is set.
	''' </summary>
	Private mbBlockSelected As Boolean = False

	Private moDI5Map As Map 'The DI Maping map control to show a particular area map
	Private moDI5MapAvl As Map  'The DI Maping map control to show a particular area available for selecting in listview
	''' <summary>
	''' Read by the paint and resize handlers. While false, the picture box draws nothing from its
	''' map; ShowMap sets the flag for the box it draws into.
	''' </summary>
	Private mbShowMap As Boolean
	Private mbShowAvlMap As Boolean
	''' <summary>
	''' Colours parsed from da.xml in Activated and applied to layers and canvas by ShowMap.
	''' </summary>
	Private moMapCanvasClr As Color
	Private moMapFillClr As Color
	Private moMapBorderClr As Color
	Private moMapSelClr As Color
	' Set while the step stays shown, so that only a return from another step loads it again.
	Private mbLoaded As Boolean = False

#End Region

#Region "Form Methods"
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Mirrors the form and its child controls for right-to-left languages.
		If AppGeneral.gbRTL = True Then
			AppGeneral2.SetRTL(Me, True)
			Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
			Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL

			' The list and tree controls take RightToLeft as an integer (0 or 1). Inside this
			' branch the inner check always yields 1.
			Dim lRTL As Integer = 0
			If AppGeneral.gbRTL = True Then
				lRTL = 1
			End If

			lstVWAreas.RightToLeft = lRTL
			lstVWAreas.Mirrored = AppGeneral.gbRTL
			trvAreas.RightToLeft = lRTL
			trvAreas.Mirrored = AppGeneral.gbRTL

			Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
			Me.Splitter1.Mirrored = AppGeneral.gbRTL
			Me.Splitter2.Mirrored = AppGeneral.gbRTL
			Me.Splitter3.Mirrored = AppGeneral.gbRTL


		End If
	End Sub

	Private Sub frmDT_AreaBlocks_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
		' Clearing the flag when the step is hidden makes the next Activated reload it; this works
		' with the guard on the flag in Activated.
		If Not Visible Then mbLoaded = False
	End Sub

	''' <summary>
	''' Runs on the first activation after the step is shown, not when a message box closes.
	''' Colours and both map controls are rebuilt, and the tree is cleared and reloaded, so any
	''' tree selection is lost then.
	''' </summary>
	Private Sub frmDT_AreaBlocks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		If mbLoaded Then Exit Sub
		mbLoaded = True
		'Initialise the Ini File Reader
		Dim oReadINI As DI5_INIFile.DI5_IniFileReader
		' The colour keys hold HTML colour strings, such as "#ff0000", which FromHtml turns into
		' Color values.
		oReadINI = New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/da.xml")
		With oReadINI
			moMapCanvasClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_canvas_clr"))
			moMapFillClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_fill_clr"))
			moMapBorderClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_border_clr"))
			moMapSelClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_select_clr"))
		End With
		'Instantiate moDI5Map object
		moDI5Map = New Map
		Dim newMapTheme As Theme = New Theme
		moDI5Map.Themes.Add(newMapTheme)

		'Available Area map
		newMapTheme = New Theme
		moDI5MapAvl = New Map
		moDI5MapAvl.Themes.Add(newMapTheme)
		oReadINI = Nothing

		' This must run before SetListView, because the column headers use the captions it loads.
		ApplyUserPreferences()
		'Set columns and column width
		SetListView(Me.lstVWAreas)
		'Enable/disable toolbar buttons
		With DI5_ToolBar1
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ButtonAddCopy, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False) 'Not handling printing in the first version
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ButtonUseCopy, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ButtonHTMLExport, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ButtonRTFExport, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ButtonPDFExport, False)
			.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ButtonDBSummary, False)
			.diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Button_GotoDBCreator, True)

			.diMet_LoadToolBarButtons()
		End With
		' The preview panel stays hidden until a list item with a shapefile is selected.
		Me.Splitter3.Visible = False
		Me.picMapAvl.Visible = False
		Me.trvAreas.Nodes.Clear()
		' An unusual separator keeps area names that contain a backslash from splitting the tree's
		' node paths. The same token joins block entries in AddUpdateAreas.
		Me.trvAreas.PathSeparator = "{[~]}"
		' With no argument, FillTree adds the root node and loads the top-level areas under it.
		FillTree()
		SetControlGradientEffect(Me.pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
		SetSplitters(Me)
	End Sub
#End Region

	''' <summary>
	''' Loads the node's children on first selection (FillTree only expands a node that already has
	''' children). It then refills the list, which also switches between add and update mode. The
	''' preview is hidden because the list's selection has been reset.
	''' </summary>
	Private Sub trvAreas_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvAreas.AfterSelect
		Me.Cursor = Cursors.WaitCursor
		FillTree(e.Node)
		' The tag is either an NId or "NId_list". FillAreaListView tells a block from an ordinary
		' area by the underscore.
		FillAreaListView(e.Node.Tag)
		Me.Splitter3.Visible = False
		Me.picMapAvl.Visible = False
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub lstVWAreas_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstVWAreas.SelectedIndexChanged
		' Previews the first selected item's shapefile. GetSelAreaNId drops a block item's member
		' list from its tag. When no shapefile can be extracted, the preview and its splitter are
		' hidden.
		If lstVWAreas.SelectedItems.Count > 0 Then
			'> Show the map for Available Areas
			Dim bShowMapAvl As Boolean = ShowMap(moDI5MapAvl, Me.picMapAvl, GetSelAreaNId(lstVWAreas.SelectedItems(0).Tag), -1)
			If bShowMapAvl Then
				Me.Splitter3.Visible = True
				Me.picMapAvl.Visible = True
				Me.picMapAvl.Refresh()
			Else
				Me.Splitter3.Visible = False
				Me.picMapAvl.Visible = False
			End If
		End If
	End Sub

	Private Sub lstVWAreas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstVWAreas.Resize
		SetListColumnWidth()
	End Sub

	Private Sub lstVWAreas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstVWAreas.ColumnClick
		ApplyColumnSort(CType(sender, ListView), e.Column)
	End Sub

	Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
		' Buttons are identified by position. Only 3 (save), 4 (delete) and 8 (export) have any
		' effect here.
		Select Case iButtonLocation
			Case 1
				'New button

			Case 2

			Case 3
				'Save button
				gfrmMain.SaveDTApp(False)

			Case 4
				'delete button
				SetDelete()
			Case 5
				'copy button

			Case 6
				'use copy

			Case 8
				'export
				If lstVWAreas.Items.Count = 0 Then
					Exit Sub
				End If

				Me.Cursor = Cursors.WaitCursor
				ExportDataValues(lstVWAreas, DI5ExportType.PDF, "", True, Nothing, "", TranslationType.None, "")
				Me.Cursor = Cursors.Default
			Case 9
				'print view
			Case 10
				'Database Summary Button
			Case 11
		End Select
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
		' Next and Previous pick the neighbouring step from the order in garrDTForms, relative to
		' this form's name.
		AppGeneral.FindAndDisplayThisAppForm("DT", GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "NEXT"))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
		Dim response As frmMessage.Msg_Buttons
		' Closes the tab hosting this step only after a Yes answer.
		response = ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing)
		If response = frmMessage.Msg_Buttons.Yes Then
			gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
		End If
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
		AppGeneral.FindAndDisplayThisAppForm("DT", GetNavigationForm(AppGeneral.garrDTForms, Me.Name, "PREV"))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
		AppGeneral.FindAndDisplayThisAppForm("DT", sFormName)
	End Sub

#Region "Map Specific Routines"
	Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
		' Draws only after ShowMap has loaded a layer; otherwise the picture box shows only its
		' own background.
		If mbShowMap = True Then
			moDI5Map.DrawMap("", e.Graphics)
		End If
	End Sub

	Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize
		' Keeps the map's drawing size equal to the picture box and repaints at the new size.
		If mbShowMap = True Then
			moDI5Map.Width = CSng(picMap.Width)
			moDI5Map.Height = CSng(picMap.Height)
			Me.picMap.Refresh()
		End If
	End Sub

	Private Sub picMapAvl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMapAvl.Paint
		If mbShowAvlMap = True Then
			moDI5MapAvl.DrawMap("", e.Graphics)
		End If
	End Sub

	Private Sub picMapAvl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMapAvl.Resize
		If mbShowAvlMap = True Then
			moDI5MapAvl.Width = CSng(Me.picMapAvl.Width)
			moDI5MapAvl.Height = CSng(Me.picMapAvl.Height)
			Me.picMapAvl.Refresh()
		End If
	End Sub
#End Region
	'End of Map Specific Routines

	Private Sub cmdAddUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddUpdate.Click
		' The checks require a selected tree node, an area ID and a name. AddUpdateAreas also
		' rejects an empty set of checked areas and shows its own message.
		Dim iAdd As Integer

		If trvAreas.SelectedNode Is Nothing Then
			ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Exit Sub
		End If
		If txtAreaID.Text.Length = 0 Then
			ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Exit Sub
		End If

		If Me.txtAreaName.Text.Length = 0 Then
			ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Exit Sub
		End If
		iAdd = AddUpdateAreas(txtAreaName.Text, txtAreaID.Text)
		' Restores the cursor, which AddUpdateAreas switches to a wait cursor while it builds the
		' shapefile.
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub Splitter2_SplitterMoving(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoving
		' Column widths are recomputed while the splitter is dragged, after it moves, and when it
		' is resized.
		SetListColumnWidth()
	End Sub

	Private Sub Splitter2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Splitter2.SizeChanged
		SetListColumnWidth()
	End Sub

	Private Sub Splitter2_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoved
		SetListColumnWidth()
	End Sub

	Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint, Splitter2.Paint, Splitter3.Paint
		' This one handler paints all three splitters with the gradient bar effect.
		SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
	End Sub

#Region " Apply user environment "

	''' <summary>
	''' Loads the language file and sets the captions and tooltip. On a repeat call the existing
	''' ToolTip is emptied and reused instead of a second one being made.
	''' </summary>
	Public Sub ApplyUserPreferences()
		Dim docXMLDoc As Xml.XmlDocument

		ApplyFont(Me)
		'Get the language XML File
		docXMLDoc = GetLanguageFile("")

		Me.Text = "Manage Area Blocks"
		Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(docXMLDoc, "DT_STEP_12")
		Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""

		'Navigation toolbar text
		SetToolBarText(docXMLDoc, Me.DI5_ToolBar1)
		Me.uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
		SetNavigationBarText(docXMLDoc, Me.uc_DI5_NavigationBar1)

		'Labels
		msArea = GetLngStringValue(docXMLDoc, "Area")
		msAreaId = GetLngStringValue(docXMLDoc, "AREAID")
		msAreaName = GetLngStringValue(docXMLDoc, "AREANAME")
		msShapeFileName = GetLngStringValue(docXMLDoc, "SHAPE_FILE")
		mLevelText = GetLngStringValue(docXMLDoc, "LEVEL")
		Me.lblAreaName.Text = GetLngStringValue(docXMLDoc, "AREABLOCKNAME")
		Me.lblAreaId.Text = GetLngStringValue(docXMLDoc, "AREAID")

		'Tool tips & texts
		If oToolTip Is Nothing Then
			oToolTip = New ToolTip
		Else
			oToolTip.RemoveAll()
		End If
		'set tooltip for add_update button
		oToolTip.SetToolTip(Me.cmdAddUpdate, GetLngStringValue(docXMLDoc, "Add"))
		docXMLDoc = Nothing
	End Sub

#End Region

	''' <summary>
	''' Joins the checked list items into two strings. Example: checked items with tags 12 and
	''' "15_3,4" and IDs "A01" and "A02" give "12,15" and "12_A01{[~]}15_A02". The function then
	''' saves the area row, builds and links the merged map, and updates the tree. A -1 from the
	''' empty-selection check or from CreateArea leaves everything else untouched.
	''' </summary>
	Private Function AddUpdateAreas(ByVal sAreaName As String, ByVal sAreaId As String) As Integer
		Dim sAreaNIdCheckedList As String = "", sAreaBlockString As String = "", sShapeFileName As String
		Dim iParentNId As Integer, lItem As Integer, iNewAreaNId As Integer
		Dim oNode As TreeNode, bGlobal As Boolean = False

		With Me.lstVWAreas
			For lItem = 0 To .Items.Count - 1
				If .Items(lItem).Checked Then
					' GetSelAreaNId strips a block item's member list, so only the item's own NId
					' is joined.
					sAreaNIdCheckedList &= "," & GetSelAreaNId(.Items(lItem).Tag)
					' SubItems(1) is the Area ID column. Each entry later becomes the key for that
					' area's extracted shapefile.
					sAreaBlockString &= "{[~]}" & GetSelAreaNId(.Items(lItem).Tag) & "_" & .Items(lItem).SubItems(1).Text

				End If
			Next
		End With
		If sAreaNIdCheckedList.Length > 0 Then
			' Mid from 2 drops the leading comma. Mid from 6 drops the leading five-character
			' "{[~]}" separator.
			sAreaNIdCheckedList = Mid(sAreaNIdCheckedList, 2)
			sAreaBlockString = Mid(sAreaBlockString, 6)
		End If

		If sAreaNIdCheckedList.Length = 0 Then
			'No Areas selected from the Available list on added to the Block
			ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Return -1
		End If
		If mePgOperation = PgOperation.ADD Then
			' In add mode the new block becomes a child of the selected node. In update mode the
			' selected node is the block itself, so its parent's tag gives the parent NId.
			iParentNId = Me.miSelNodeId
			iNewAreaNId = NEW_ITEM_NID
		Else
			If miSelNodeId = -1 Then
				ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
				Exit Function
			End If
			' This needs the selected block to have a parent node. Blocks are only added beneath
			' an existing node, so this holds for block nodes.
			iParentNId = GetSelAreaNId(Me.trvAreas.SelectedNode.Parent.Tag)
			iNewAreaNId = miSelNodeId
		End If

		If mePgOperation = PgOperation.ADD Or iNewAreaNId = NEW_ITEM_NID Then
			'New area block record
			iNewAreaNId = CreateArea(PgOperation.ADD, NEW_ITEM_NID, iParentNId, sAreaId, sAreaName, GetGUID(), miSelLevel, "", sAreaNIdCheckedList, bGlobal)
		Else
			' An update reuses the GId and global value that SetAreaInformation cached for this
			' block.
			iNewAreaNId = CreateArea(PgOperation.UPDATE, iNewAreaNId, iParentNId, sAreaId, sAreaName, msSelGId, miSelLevel, "", sAreaNIdCheckedList, msSelGlobal)

		End If

		' -1 means a duplicate name was rejected or the save failed. The map and tree are then
		' left untouched.
		If iNewAreaNId <> -1 Then
			'Create shapefile for the new block
			sShapeFileName = ""
			' An empty result means extraction or merging failed and the error was already shown.
			' The area row is then saved without any map.
			sShapeFileName = CreateShapeFileForBlock(sAreaBlockString)
			If sShapeFileName.Length > 0 Then
				'Create a common layer for the block
				Me.Cursor = Cursors.WaitCursor
				' CreateLayer returns -1 on failure. In that case no area-map link or metadata is
				' stored, but the map is still drawn.
				Dim iLayerNId As Integer = CreateLayer(sShapeFileName)
				If iLayerNId <> -1 Then
					If mePgOperation = PgOperation.UPDATE Then
						' On update the old map links are removed first, so the block ends up
						' linked only to the new layer.
						RemoveAreaMapAssociations(iNewAreaNId, False)
					End If
					AddAreaMap(iNewAreaNId, False, -1, iLayerNId)
					AddAreaMapMetadata(iLayerNId, Path.GetFileNameWithoutExtension(sShapeFileName), "")
				End If

				'Show the map for the Block
				ShowMap(moDI5Map, Me.picMap, iNewAreaNId, -1)
			End If

			'add the node or change its text
			If mePgOperation = PgOperation.ADD Then 'New mode, add a node
				' The new node goes under the selected node. The tag "NId_list" is what later
				' marks it as a block on selection. SetNewMode then clears the form for the next
				' block.
				oNode = AddNode(sAreaName, iNewAreaNId, bGlobal, trvAreas.SelectedNode)
				SetBlockNode(oNode)
				oNode.Tag = iNewAreaNId & "_" & sAreaNIdCheckedList
				SetNewMode()
			Else  'Update Mode, change the node's text
				' In update mode the node keeps its place and only its text, tag and the cached ID
				' change.
				trvAreas.SelectedNode.Text = sAreaName
				msSelAreaId = sAreaId
				msSelMap = ""   'make it string empty from msSelMap
				trvAreas.SelectedNode.Tag = iNewAreaNId & "_" & sAreaNIdCheckedList
			End If
			' Flags the application as having unsaved changes for the save logic elsewhere.
			gbDT_AppSaved = False

			Me.Cursor = Cursors.Default
		End If
	End Function

	''' <summary>
	''' Splits the joined string into "NId_AreaID" entries. Each area's shapefile is extracted to
	''' the temp folder, keyed by Area ID, and all of them are merged into one polygon shapefile
	''' named after the block. Hashtable.Add throws on a repeated key, so two checked areas with the
	''' same Area ID end in the error message and an empty result.
	''' </summary>
	Private Function CreateShapeFileForBlock(ByVal sAreaNId_IDs As String) As String
		Dim sArray() As String, sAreaNId_GIDs() As String, sShapeFileName As String, iCount As Integer

		Dim hsShapeFiles As New Hashtable
		Try
			'Extract shape file & copy in the temp folder
			If sAreaNId_IDs.Length > 0 Then
				'Split the string on the basis of "{[~]}" as it separates the shapefiles from one another
				sArray = Split(sAreaNId_IDs, "{[~]}", -1)
				For iCount = 0 To UBound(sArray)
					'Split each different shapefile information on the first "_" as it separates AreaNId and Gid (which may itself hold "_")
					sAreaNId_GIDs = Split(sArray(iCount), "_", 2)
					'Extract the shapefile to the Temp folder
					hsShapeFiles.Add(sAreaNId_GIDs(1), ExtractShapeFile(sAreaNId_GIDs(0), -1))
				Next
			End If
			' The returned path must be built from the same folder and name passed to
			' CreateShapeFile, because callers load the file by this path.
			sShapeFileName = gsFldrTemp & "/" & MakeValidFileName(Me.txtAreaName.Text) & ".shp"
			CreateShapeFile(hsShapeFiles, gsFldrTemp, MakeValidFileName(Me.txtAreaName.Text), ShapeType.Polygon)
			Return sShapeFileName
		Catch ex As Exception
			ShowErrorMessage(ex)
			Return ""
		End Try
	End Function

	''' <summary>
	''' Styles a tree node or list item as a block: maroon italic text on white. Any object that is
	''' not a TreeNode is cast to ListViewItem.
	''' </summary>
	Private Sub SetBlockNode(ByVal oNode As Object)
		Dim sBackColor As String, sForeColor As String, oListItem As ListViewItem, oTreeNode As TreeNode
		sBackColor = "#ffffff" 'color for white background
		sForeColor = "#800000" 'color for marron text
		If TypeOf (oNode) Is TreeNode Then
			oTreeNode = CType(oNode, TreeNode)
			With oTreeNode
				.ForeColor = System.Drawing.ColorTranslator.FromHtml(sForeColor)
				.NodeFont = New Font(gsAppFontName, giAppFontSize, FontStyle.Italic)
				.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			End With

		Else
			oListItem = CType(oNode, ListViewItem)
			With oListItem
				.ForeColor = System.Drawing.ColorTranslator.FromHtml(sForeColor)
				.Font = New Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, System.Drawing.FontStyle.Italic)
				.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			End With
		End If
	End Sub

	''' <summary>
	''' Inserts or updates one area row after a duplicate-name lookup. Returns the saved NId, or
	''' -1 when ADD or UPDATE finds a duplicate or the save fails.
	''' </summary>
	Private Function CreateArea(ByVal eOperation As PgOperation, ByVal iAreaNId As Integer, ByVal iParentNId As Integer, ByVal sAreaID As String, ByVal sAreaName As String, ByVal sAreaGid As String, ByVal iAreaLevel As Integer, ByVal sShpFileName As String, ByVal sAreaBlock As String, ByVal bGlobal As Boolean) As Integer
		Dim oDR As OleDbDataReader, bDuplicate As Boolean

		Try
			'Replace the ' single quote as it fails when inserting into English version of DevInfo database
			sAreaName = RemoveQuotes(sAreaName)

			Try
				' ANY builds the duplicate lookup with False as its fourth argument; ADD and
				' UPDATE pass True.
				If eOperation = PgOperation.ANY Then
					oDR = goDT_DB.ExecuteReader(goDA_Queries.Get_Area_Duplicate_Name(sAreaName, iAreaNId, iParentNId, False, True), CommandBehavior.Default)
				Else
					oDR = goDT_DB.ExecuteReader(goDA_Queries.Get_Area_Duplicate_Name(sAreaName, iAreaNId, iParentNId, True, True), CommandBehavior.Default)
				End If
				bDuplicate = False
				' A matching row replaces iAreaNId with that row's NId. For ANY, that row is the
				' one then updated.
				If oDR.Read Then
					iAreaNId = oDR("Area_NID")
					bDuplicate = True
				End If
				oDR.Close()
			Catch ex As Exception
				ShowErrorMessage(ex)
			End Try

			If eOperation = PgOperation.ANY Then
				If bDuplicate Then
					goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
					Return iAreaNId
				Else
					goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
					' The new row's NId is read back with @@IDENTITY right after the insert.
					Return goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
				End If
			ElseIf eOperation = PgOperation.ADD Then
				If bDuplicate Then
					ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
					Return -1
				Else
					goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
					Return goDT_DB.ExecuteScalar("SELECT @@IDENTITY")
				End If

			ElseIf eOperation = PgOperation.UPDATE Then
				If bDuplicate Then
					ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
					Return -1
				Else
					goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
					Return iAreaNId
				End If
			End If
		Catch ex As Exception
			ShowErrorMessage(ex)
			Return -1
		End Try
	End Function

	''' <summary>
	''' Switches to update mode for the selected block. SetAreaInformation must run first, because
	''' txtAreaID is filled from the msSelAreaId value it caches, and it also draws the block's map.
	''' A node with NId -1 falls back to add mode.
	''' </summary>
	Private Sub SetUpdateMode()
		Dim docXMLDoc As Xml.XmlDocument

		If trvAreas.SelectedNode Is Nothing Then
			Exit Sub
		End If
		docXMLDoc = GetLanguageFile("")
		If Me.miSelNodeId <> -1 Then
			SetAreaInformation(Me.miSelNodeId)

			mePgOperation = PgOperation.UPDATE
			Me.txtAreaID.Text = Me.msSelAreaId
			Me.txtAreaName.Text = Me.trvAreas.SelectedNode.Text
			Me.txtAreaID.SelectAll()
			Me.cmdAddUpdate.Text = "Update"
			'set tooltip for add_update button
			If oToolTip Is Nothing Then
				oToolTip = New ToolTip
			Else
				oToolTip.RemoveAll()
			End If
			oToolTip.SetToolTip(Me.cmdAddUpdate, GetLngStringValue(docXMLDoc, "UPDATE"))
		Else
			Me.txtAreaID.Text = ""
			Me.txtAreaName.Text = ""
			Me.miSelLevel = 0
			SetNewMode()
		End If
		docXMLDoc = Nothing
	End Sub

	''' <summary>
	''' Puts the form in add mode under the selected node and hides both maps. If nothing is
	''' selected it first selects Nodes(0), the root added by FillTree, so the tree must already be
	''' filled.
	''' </summary>
	Private Sub SetNewMode()
		Dim oParentNode As TreeNode, docXMLDoc As Xml.XmlDocument

		docXMLDoc = GetLanguageFile("")
		If Me.trvAreas.SelectedNode Is Nothing Then
			Me.trvAreas.SelectedNode = Me.trvAreas.Nodes(0)
			Me.miSelNodeId = GetSelAreaNId(Me.trvAreas.SelectedNode.Tag)
		End If
		Me.mePgOperation = PgOperation.ADD
		Me.ClearTextBoxes()

		mbShowMap = False
		Me.picMap.Refresh()

		mbShowAvlMap = False
		Me.picMapAvl.Refresh()

		Me.miSelLevel = 0
		If Not Me.trvAreas.SelectedNode Is Nothing Then
			oParentNode = (Me.trvAreas.SelectedNode)
			' Counts the selected node and each ancestor. The root alone gives 1; a node two
			' levels below the root gives 3, which becomes the level of a block added under it.
			Do Until oParentNode Is Nothing
				oParentNode = oParentNode.Parent
				Me.miSelLevel = Me.miSelLevel + 1
			Loop
		Else
			miSelLevel = 1
		End If
		'set tooltip for add_update button
		If oToolTip Is Nothing Then
			oToolTip = New ToolTip
		Else
			oToolTip.RemoveAll()
		End If
		Me.cmdAddUpdate.Text = "Add"
		oToolTip.SetToolTip(Me.cmdAddUpdate, GetLngStringValue(docXMLDoc, "ADD"))

		' SelectedNode is not Nothing here, because the code above selects the root when nothing
		' was selected.
		Me.trvAreas.SelectedNode.Expand()
		Me.txtAreaName.Focus()
	End Sub

	''' <summary>
	''' Only block nodes are deleted. DeleteAreas removes the database rows for miSelNodeId, the
	''' node leaves the tree, and SetNewMode resets the form, falling back to the root if no node is
	''' left selected.
	''' </summary>
	Private Sub SetDelete()
		If trvAreas.SelectedNode Is Nothing Then
			Exit Sub
		End If
		If mbBlockSelected = False Then
			Exit Sub
		End If
		' The dialog offers only OK, so closing it any other way cancels the delete.
		If ShowMsg(MessageStrings.Confirm_to_delete, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.OK, True, Nothing) = frmMessage.Msg_Buttons.OK Then
			DeleteAreas(Me.miSelNodeId)
			Me.trvAreas.Nodes.Remove(Me.trvAreas.SelectedNode)
			Me.SetNewMode()
		End If
	End Sub


	Private Sub ClearTextBoxes()
		Me.txtAreaID.Text = ""
		Me.txtAreaName.Text = ""
	End Sub

	''' <summary>
	''' Clears the list and rebuilds its four columns at 50, 25, 10 and 15 percent of the width. For
	''' example, a 400-pixel list gives 200, 100, 40 and 60.
	''' </summary>
	Private Sub SetListView(ByVal lst As ListView)
		SetListProperties(lst, 0)
		With lst
			.Items.Clear()
			.Columns.Clear()
			.Columns.Add(msAreaName, CInt(0.5 * .Width), HorizontalAlignment.Left)
			.Columns.Add(msAreaId, CInt(0.25 * .Width), HorizontalAlignment.Left)
			'Level column should be made available when the listview lists available areas from different levels
			.Columns.Add(mLevelText, CInt(0.1 * .Width), HorizontalAlignment.Left)
			.Columns.Add(msShapeFileName, CInt(0.15 * .Width), HorizontalAlignment.Left)
		End With

	End Sub


	''' <summary>
	''' Resizes the first three columns from the usable width; the shapefile column keeps its width.
	''' For example, a 417-pixel list with a 17-pixel scrollbar gives 400, then 200, 100 and 40.
	''' </summary>
	Private Sub SetListColumnWidth()
		Dim iColumnWidth As Integer
		If lstVWAreas.Columns.Count = 0 Then
			Exit Sub
		End If
		iColumnWidth = lstVWAreas.Width
		If IsScrollBarVisible(Me.lstVWAreas) Then
			iColumnWidth -= SystemInformation.VerticalScrollBarWidth
		End If
		With Me.lstVWAreas

			.Columns(0).Width = CInt(0.5 * iColumnWidth)
			.Columns(1).Width = CInt(0.25 * iColumnWidth)
			.Columns(2).Width = CInt(0.1 * iColumnWidth)
		End With
	End Sub

#Region " Fill Tree View "

	''' <summary>
	''' With no argument, adds the root node with NId -1 and loads the areas for -1. With a node,
	''' loads that node's children only once. miSelNodeId is set in both cases.
	''' </summary>
	Private Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing)
		If IsNothing(p_ParentNode) Then
			p_ParentNode = AddNode(msArea, -1, False, Nothing)
			miSelNodeId = -1
		Else
			miSelNodeId = GetSelAreaNId(p_ParentNode.Tag)
			' A node whose query returned no children is queried again each time it is selected.
			If p_ParentNode.GetNodeCount(True) > 0 Then
				'When the node already has child nodes
				p_ParentNode.Expand()
				Exit Sub
			End If
		End If
		Dim oDrv As DataView = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaInfo_IDs(miSelNodeId, DI5_DAQuery.Queries.IDType.SameLevelAreas, False))

		Dim oRowView As DataRowView, oNode As TreeNode
		For Each oRowView In oDrv
			oNode = AddNode(oRowView("Area_Name").ToString, CInt(oRowView("Area_NID").ToString), CBool(oRowView("Area_GLOBAL")), p_ParentNode)
			' Rows with a non-blank Area_Block are blocks. They are styled and tagged "NId_block",
			' where the block value is the comma list that AddUpdateAreas saves.
			If Not IsDBNull(oRowView("Area_Block")) Then
				If oRowView("Area_Block").ToString.Trim.Length > 0 Then
					SetBlockNode(oNode)
					oNode.Tag = oRowView("Area_NId") & "_" & oRowView("Area_Block")
				End If
			End If
		Next
		p_ParentNode.Expand()
	End Sub

	''' <summary>
	''' Creates a node tagged with the plain NId, using image 0 normally and image 1 when selected.
	''' Global areas are coloured only when gbGlobalColorShow is set. A Nothing parent adds the node
	''' at the top level.
	''' </summary>
	Private Function AddNode(ByVal sAreaName As String, ByVal iAreaNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As TreeNode) As TreeNode
		Dim oTreeNode As New TreeNode

		oTreeNode.Text = sAreaName
		oTreeNode.Tag = iAreaNId
		oTreeNode.ImageIndex = 0
		oTreeNode.SelectedImageIndex = 1
		If bGlobal AndAlso gbGlobalColorShow Then
			oTreeNode.ForeColor = goGlobalColor
		End If

		If IsNothing(p_ParentNode) Then
			trvAreas.Nodes.Add(oTreeNode)
		Else
			p_ParentNode.Nodes.Add(oTreeNode)
		End If
		Return oTreeNode
	End Function

#End Region

	''' <summary>
	''' For a block tag, switches to update mode and lists the block's siblings (the children of its
	''' parent), checking its members. For a plain tag, switches to add mode and lists the node's
	''' children. Each item is tagged like a tree node, with the NId or "NId_block".
	''' </summary>
	Private Sub FillAreaListView(ByVal sAreaNIds As String, Optional ByVal sSearch As String = "")
		Dim oDR As OleDbDataReader, iAreaNId As Integer, sAreaBlocks As Object, oItem As ListViewItem, sAreaBlock As String = ""

		SetListView(lstVWAreas)
		'the if condition checks that if a block has been selected
		If InStr(1, sAreaNIds, "_", CompareMethod.Binary) > 0 Then
			' The member list is a comma list with no underscore, so index 1 holds the whole list.
			sAreaBlocks = Split(sAreaNIds, "_", -1)
			sAreaBlock = sAreaBlocks(1) 'obtain the selected area blocks fromt the node tag if a block is selected
			SetUpdateMode()
			oDR = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(GetSelAreaNId(trvAreas.SelectedNode.Parent.Tag), DI5_DAQuery.Queries.IDType.SameLevelAreas, False), CommandBehavior.Default)
			mbBlockSelected = True
		Else
			oDR = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(sAreaNIds, DI5_DAQuery.Queries.IDType.SameLevelAreas, False), CommandBehavior.Default)
			mbBlockSelected = False
			SetNewMode()
		End If

		Do While oDR.Read 'While the records are present in the data reader
			oItem = New ListViewItem
			oItem.Text = oDR("Area_Name").ToString
			oItem.SubItems.Add(oDR("Area_ID").ToString)
			'add to the level column
			oItem.SubItems.Add(oDR("Area_Level").ToString)
			oItem.SubItems.Add(oDR("Area_Map").ToString)
			iAreaNId = oDR("Area_NId")
			oItem.Tag = iAreaNId
			lstVWAreas.Items.Add(oItem)
			If Not IsDBNull(oDR("Area_Block")) Then
				If oDR("Area_Block").ToString.Trim.Length > 0 Then
					SetBlockNode(oItem)
					oItem.Tag = iAreaNId & "_" & oDR("Area_Block")
				End If
			End If

			If mbBlockSelected Then
				'check for the area NId in the area block that has been selected and exists in the sAreaNIds
				If sAreaBlock.Length > 0 Then   'mark checked if the area NIds exist in the selected area block
					' Wrapping the list in commas makes only whole NIds match. For example,
					' ",3,12,15," contains ",12," but not ",2,".
					sAreaBlock = "," & sAreaBlock & ","
					If InStr(1, sAreaBlock, "," & iAreaNId & ",", CompareMethod.Binary) > 0 Then
						oItem.Checked = True
					End If
				End If

				' The block appears among its own siblings, since it shares their parent. Removing
				' it keeps a block from listing itself as a candidate member.
				If iAreaNId = miSelNodeId Then  'remove if the item is the area itself(this condition is written for the max level node which also has block association)
					lstVWAreas.Items.Remove(oItem)
				End If
			End If
		Loop
		oDR.Close()
		oDR = Nothing
	End Sub

	''' <summary>
	''' Unlinks every map from the area. If no other area still uses the first linked layer, the
	''' layer and its metadata are deleted too. A layer NId of 0 means no link was found, and the
	''' layer checks are skipped.
	''' </summary>
	Private Sub RemoveBlockLayerAssociation(ByVal iAreaNId As Integer)
		Dim iLayerNId As Integer, oDT As DataTable

		iLayerNId = 0
		oDT = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.Area, "")).Tables(0)
		If oDT.Rows.Count > 0 Then
			iLayerNId = oDT.Rows(0)("Layer_NId")
		End If
		oDT.Dispose()
		goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.AREA_MAP, iAreaNId, -1))
		If iLayerNId Then
			'Check if Layer_NId is still there in Area_Map table
			oDT = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(iLayerNId, DI5_DAQuery.Queries.IDType.Layer, "")).Tables(0)
			If oDT.Rows.Count <= 0 Then
				goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.TABLE_LAYERS, iLayerNId, -1))
				goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.MapMetaData, iLayerNId, -1))
			End If
		End If
	End Sub

	''' <summary>
	''' Replaces the block map with a fresh Map holding one polygon layer loaded from the given
	''' file, zoomed to its full extent.
	''' </summary>
	Private Sub ImportShapeFile(ByVal sFileName As String)
		Dim sFolder As String, sName As String

		If moDI5Map Is Nothing = False Then
			moDI5Map = Nothing
		End If
		mbShowMap = False
		Me.picMap.Refresh()

		sFolder = Path.GetDirectoryName(sFileName) : sName = Path.GetFileNameWithoutExtension(sFileName)

		If moDI5Map Is Nothing Then
			moDI5Map = New Map
		End If
		moDI5Map.Width = CSng(Me.picMap.Width)
		moDI5Map.Height = CSng(Me.picMap.Height)
		Dim oLayer As Layer = moDI5Map.Layers.AddShapeFile(sFolder, sName)
		oLayer.LayerType = Mapping.ShapeType.Polygon
		moDI5Map.SetFullExtent()
		mbShowMap = True
		Me.picMap.Refresh()

	End Sub

	''' <summary>
	''' Clears the target map and blanks its picture box, then extracts the area's shapefile. An
	''' empty path returns False and leaves the box blank. Otherwise the file is loaded as layer 0,
	''' styled with the configured colours and labelled from field "1". Which show flag is set
	''' depends on comparing the picture box's name with picMap's.
	''' </summary>
	Private Overloads Function ShowMap(ByRef oDI5Map As Map, ByVal oPicBox As PictureBox, Optional ByVal iAreaNID As Integer = -1, Optional ByVal iLayerNId As Integer = -1) As Boolean
		Dim sShpFileName As String = ""

		If oDI5Map Is Nothing = False Then
			oDI5Map.Layers.Clear()
		End If

		If oPicBox.Name = Me.picMap.Name Then
			Me.mbShowMap = False
		Else
			Me.mbShowAvlMap = False
		End If
		oPicBox.Refresh()

		sShpFileName = ExtractShapeFile(iAreaNID, -1)
		If sShpFileName.Length = 0 Then
			Return False
		End If

		If oPicBox.Name = Me.picMap.Name Then
			Me.mbShowMap = True
		Else
			Me.mbShowAvlMap = True
		End If

		oDI5Map.Layers.Clear()
		oDI5Map.Width = oPicBox.Width
		oDI5Map.Height = oPicBox.Height

		oDI5Map.Layers.AddShapeFile(Path.GetDirectoryName(sShpFileName), Path.GetFileNameWithoutExtension(sShpFileName))

		With oDI5Map.Layers.Item(0)
			.FillStyle = FillStyle.Solid
			.LabelVisible = True
			.LabelMultirow = False
			.LabelField = "1"
			.FillColor = moMapFillClr
			.BorderColor = moMapBorderClr
		End With
		'Move to Extents
		oDI5Map.SetFullExtent()
		oDI5Map.CanvasColor = moMapCanvasClr
		oDI5Map.SelectionColor = moMapSelClr

		' The flag was set before the layer loaded, so this repaint is the first one that draws
		' the map.
		oPicBox.Refresh()

		Return True
	End Function

	''' <summary>
	''' Caches the area row's GId, global flag, level, map, block and ID. DBNull map and block
	''' values become "". It then draws that area's map in the main picture box.
	''' </summary>
	Private Function SetAreaInformation(ByVal iAreaNId As Integer) As String
		Dim oDR As OleDbDataReader

		oDR = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.NId, False), CommandBehavior.Default)
		If oDR.Read Then
			msSelGId = oDR("Area_GId")
			msSelGlobal = oDR("Area_Global")
			miSelLevel = oDR("Area_Level")
			msSelMap = IIf(IsDBNull(oDR("Area_Map")), "", oDR("Area_Map"))
			msSelBlock = IIf(IsDBNull(oDR("Area_Block")), "", oDR("Area_Block"))
			msSelAreaId = oDR("Area_ID")
		End If
		oDR.Close()
		oDR = Nothing
		ShowMap(Me.moDI5Map, Me.picMap, iAreaNId, -1)

	End Function

	''' <summary>
	''' Returns the part before the first underscore, or the whole tag. For example, "15_3,4" gives
	''' 15, "12" gives 12 and the root's -1 gives -1.
	''' </summary>
	Private Function GetSelAreaNId(ByVal sAreaTagValue As String) As Integer
		Dim sArray As Object
		If InStr(1, sAreaTagValue, "_", CompareMethod.Binary) > 0 Then
			sArray = Split(sAreaTagValue, "_", -1)
			Return sArray(0)
		Else
			Return sAreaTagValue
		End If
	End Function

	'May be not required
	Public Sub UpdateFormRecords()
	End Sub

End Class
