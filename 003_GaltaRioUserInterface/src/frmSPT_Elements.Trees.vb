' Fills the tree panel of the element selection form and moves auto-selected rows into the
' selection list. The autoselect handler picks an area or indicator query by tab and by which
' button was pressed, then turns each returned row into a list entry by meCurrentTab. Clicking a
' classification label builds that classification's view through CreateTreeView and then fills it.
' Each classification other than CF gets one RTLTreeView, kept in m_TvwArray at the index of its
' ClassificationType. CF shows a single AddFlow flowchart loaded from XML. Trees load lazily: a
' node's children are fetched only while it has none.
Imports System.IO

Imports Lassalle.Flow
Imports Lassalle.XMLFlow
Imports System.Drawing.Drawing2D
Imports System.Xml


Partial Public Class frmSPT_Elements
	Inherits RTLForm

	'Flag variable added to check whether Classification selected is "CF" or other

	'demonstrates Autoselection on Area Tree
	Private Sub btnavlautoselect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTrAutoselect.Click
		' The branch is chosen by comparing the sender's lower-cased Name, so the tree and
		' available-list buttons are told apart case-insensitively; every path that reaches the
		' loop below has filled lrs.
		Dim dr As DataRowView
		Dim lrs As DataView    'recordset to hold the result
		Dim lsID As String
		Dim blnstartfromroot As Boolean
		Dim bArea As Boolean
		Dim bTime As Boolean
		Dim bIUS As Boolean
		Dim bContinue As Boolean = True 'remove recursion for selected nodes
		Dim GBLFlag As Boolean

		GBLFlag = False

		' For the available-list button, an empty list ends the handler before any dialog appears.
		If CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower = "btnAvlAutoSelect".ToLower _
			 AndAlso Me.lstAvl.Items.Count = 0 Then
			Exit Sub
		End If

		blnstartfromroot = False
		bArea = True
		'for time based autoselect
		bTime = True
		bIUS = False

		' When autoselect is on and areas or time are already selected, the dialog's Area and Time
		' answers replace the defaults of bArea True and bTime True. If Continue comes back False,
		' the dialog is disposed and nothing is selected.
		If gbUseAutoselect = True Then
			If goUserSelection_SPT.Areas.Length > 0 Or goUserSelection_SPT.Time.Length > 0 Then
				Dim oFrm As New frmDE_Autoselect
				oFrm.AutoSelect = Me.Name
				oFrm.ShowDialog()

				bArea = oFrm.Area
				bTime = oFrm.Time
				If oFrm.Continue = True Then
					oFrm.Dispose()
				Else
					oFrm.Dispose()
					Exit Sub
				End If
			End If
		End If

		' On the area tab, the tree button starts from the selected node, or from the root if none
		' is selected. The level passed is the number of FullPath parts minus one;
		' "Area\Asia\India" splits into 3 parts, giving 2.
		If tbElements.SelectedTab Is tpArea Then
			Dim strName As String = CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
			If strName = "btnTrAutoSelect".ToLower Then
				If trvArea.SelectedNode Is Nothing Then
					trvArea.SelectedNode = trvArea.Nodes(0)
				End If
				lrs = ExecuteMethod_SPT("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, 0, _
				True, blnstartfromroot, bContinue, bTime, "")
				' The selection list is cleared before results are added, so the tree autoselect
				' replaces the earlier selection rather than appending to it.
				lstSel.Items.Clear()
				UpdateUserSelectionsForElement(False)
				GBLFlag = True
			ElseIf strName = "btnAvlAutoSelect".ToLower Then
				'Block added to check whether search is On
				If (lstAvl.Items.Count = 0) Then
					Exit Sub
				End If
				' With search active, the query is not tied to a node: node id and levels are 0
				' and the toolbar's search text is passed instead.
				If mbSearchOn = True Then
					lrs = ExecuteMethod_SPT("Area_GetAutoSelect", 0, 0, 0, True, _
						blnstartfromroot, bContinue, bTime, DI5_ToolBar1.diprop_SearchValue)
				Else

					' Passes the node's level and the next level; for the three-part path above
					' that is 2 and 3.
					lrs = ExecuteMethod_SPT("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), _
					Split(trvArea.SelectedNode.FullPath, "\").Length - 1, _
					Split(trvArea.SelectedNode.FullPath, "\").Length, True, blnstartfromroot, bContinue, bTime, "")
				End If
				GBLFlag = False
			End If
		Else
			' Off the area tab, the indicator query is used. The tree button passes -1 as the node
			' id and clears the selection first. The available-list button needs a selected node
			' in the current classification tree m_tvw.
			Dim sButtonName As String = CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
			Select Case sButtonName
				Case "btnTrAutoselect".ToLower
					lrs = ExecuteMethod_SPT("Indicator_GetAutoSelect", -1, bTime, bArea, "")
					lstSel.Items.Clear()
					UpdateUserSelectionsForElement(False)
					bIUS = True

				Case "btnAvlAutoSelect".ToLower
					If IsNothing(m_tvw.SelectedNode) Then Exit Sub
					'Block added to check whether search is On
					If mbSearchOn = True Then
						lrs = ExecuteMethod_SPT("Indicator_GetAutoSelect", CInt(m_tvw.SelectedNode.Tag), bTime, bArea, DI5_ToolBar1.diprop_SearchValue)
					Else
						lrs = ExecuteMethod_SPT("Indicator_GetAutoSelect", CInt(m_tvw.SelectedNode.Tag), bTime, bArea, "")
					End If
					bIUS = False
			End Select
		End If
		' The progress bar ranges from 0 to the row count and moves up by one for each row added.
		iLoadingPos = ShowLoading(False)
		SetProgressbar(0, lrs.Count)
		Me.Cursor = Cursors.WaitCursor
		Me.Refresh()
		Dim iCount As Integer = 0
		For Each dr In lrs
			Dim sItemStr As String
			Dim sValStr As String
			' Multi-column entries join their values with "{}" so each part lands in the matching
			' column set up by SetListCaption. The time tab has no global column, so "False" is
			' used, and the area tab repeats Area_Global once per column.
			Select Case meCurrentTab
				Case Tabselected.TAB_IND
					If goUserSelection_SPT.ShowIUS Then
						sItemStr = dr("Indicator_Name") & "{}" & _
							dr("Unit_Name").ToString & "{}" & _
							dr("Subgroup_Val").ToString()

						sValStr = dr("Indicator_Global") & "{}" & _
							dr("Unit_Global").ToString & "{}" & _
							dr("Subgroup_Val_Global").ToString()

						lsID = dr("IUSNID").ToString()
					Else
						sItemStr = dr("Indicator_Name")
						sValStr = dr("Indicator_Global")
						lsID = dr("Indicator_NId").ToString

					End If
				Case Tabselected.TAB_UNIT
					sItemStr = dr("Unit_Name")
					sValStr = dr("Unit_Global")
					lsID = dr("Unit_NId").ToString
				Case Tabselected.TAB_SG
					sItemStr = dr("Subgroup_Val")
					sValStr = dr("Subgroup_Val_Global")
					lsID = dr("Subgroup_Val_NID").ToString
				Case Tabselected.TAB_TIME
					sItemStr = dr("TimePeriod")
					sValStr = "False"
					lsID = dr("TimePeriod_NId").ToString
				Case Tabselected.TAB_AREA
					sItemStr = dr("Area_Name") & "{}" & _
						dr("Area_Id").ToString & "{}" & _
						dr("Area_Level").ToString

					sValStr = dr("Area_Global") & "{}" & _
					dr("Area_Global").ToString & "{}" & _
						dr("Area_Global").ToString

					lsID = dr("Area_NID").ToString
			End Select


			' Each row is added with its id, display text and global text, in query order.
			AddToList(True, lsID, sItemStr, sValStr, True)
			iCount += 1
			goStatusBar.progressBar.Value = iCount
		Next
		Me.Cursor = Cursors.Default
		goStatusBar.progressBar.Visible = False
		ShowCount(False)

	End Sub

	''' <summary>
	''' Resets all seven classification labels to the normal colour and clears the available list.
	''' The label's Tag holds the ClassificationType value that picks which view is shown.
	''' </summary>
	Public Sub Classification_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles lblSector.Click, lblGoal.Click, lblCF.Click, lblTheme.Click, lblInstitution.Click,
		lblSource.Click, lblConvention.Click

		lblSector.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
		lblGoal.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
		lblCF.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
		lblTheme.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
		lblConvention.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
		lblInstitution.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
		lblSource.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

		lstAvl.Items.Clear()
		ShowCount(False)
		Dim oLabel As Label = CType(sender, Label)

		' The enum name serves as the panel heading, and the view is created before it is filled
		' below.
		SetLabelPanel((lblPanTreeHeader), CType(CInt(oLabel.Tag), ClassificationType).ToString, "")
		CreateTreeView(CType(CInt(oLabel.Tag), ClassificationType))
		' The chosen classification name is stored both in the global last-tab setting and in
		' msLastClassification.
		Select Case oLabel.Tag
			Case ClassificationType.SECTOR
				gsSPT_lastTabSelected = "Sector"
				msLastClassification = "Sector"
			Case ClassificationType.GOAL
				gsSPT_lastTabSelected = "Goal"
				msLastClassification = "Goal"
			Case ClassificationType.CF
				gsSPT_lastTabSelected = "CF"
				msLastClassification = "CF"
			Case ClassificationType.Theme
				gsSPT_lastTabSelected = "Theme"
				msLastClassification = "Theme"
			Case ClassificationType.Source
				gsSPT_lastTabSelected = "Source"
				msLastClassification = "Source"
			Case ClassificationType.Institution
				gsSPT_lastTabSelected = "Institution"
				msLastClassification = "Institution"
			Case ClassificationType.CONVENTION
				gsSPT_lastTabSelected = "Convention"
				msLastClassification = "Convention"
		End Select

		'Code Added to check whether the Classification selected is "CF" or other.
		If CInt(oLabel.Tag) = ClassificationType.CF Then
			'Added mbCFSelected flag variable to true
			mbCFSelected = True
			' CF is shown as a flowchart and reloaded from the database on every click;
			' FillClassification relies on the AddFlow that CreateTreeView has just set up.
			FillClassification()
		Else
			'mbCFSelected flag variable set to false
			mbCFSelected = False
			' Other classifications reuse the tree stored at their enum index. It is filled only
			' while it has no nodes; after that it is just brought to the front with its loaded
			' nodes kept.
			m_tvw = m_TvwArray(CInt(oLabel.Tag))

			If m_tvw.Nodes.Count = 0 Then
				FillTree(m_tvw)
			Else
				m_tvw.BringToFront()
			End If
		End If
		oLabel = Nothing
		' The clicked label is highlighted last, after the reset above.
		CType(sender, Label).ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)

	End Sub

	Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _
		SpltSel.Paint, SpltTree.Paint

		' Both splitters are painted with the same bar gradient.
		SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)

	End Sub

	Private Sub CreateTreeView(ByVal p_Classification As ClassificationType)
		If p_Classification = ClassificationType.CF Then
			' create this only once and then make it visible wherever required
			If moAddFlow Is Nothing Then
				' The AddFlow control is created once and reused, but it is re-added to the panel
				' and reconfigured as a read-only, zoomable view on each call.
				moAddFlow = New AddFlow
			End If
			With moAddFlow
				pnlTree.Controls.Add(moAddFlow)
				.Dock = DockStyle.Fill
				.Cursor = Cursors.Hand

				.SelectionHandleSize = HandleSize.Small
				.MouseAction = MouseAction.Selection
				.CanMoveNode = False
				.CanLabelEdit = False
				.CanDrawNode = False
				.CanDrawLink = False
				.CanChangeOrg = False
				.CanChangeDst = False
				.CanSizeNode = False
				.CanStretchLink = False
				.Grid.Draw = False
				.BackColor = Color.White

				' Removing the handlers before adding them keeps repeat CF clicks from subscribing
				' twice, which would run each mouse handler more than once.
				RemoveHandler moAddFlow.MouseDown, AddressOf addFlow_CF_MouseDown
				RemoveHandler moAddFlow.MouseMove, AddressOf addFlow_CF_MouseMove
				AddHandler moAddFlow.MouseDown, AddressOf addFlow_CF_MouseDown
				AddHandler moAddFlow.MouseMove, AddressOf addFlow_CF_MouseMove


				.CursorSetting = CursorSetting.Zoom
				.DefLinkProp.DashStyle = DashStyle.DashDot
				.Visible = True
				.BringToFront()
			End With
		Else

			' Function to create TreeView at run time
			Dim blnexist As Boolean = False
			Dim sAlias As String = "tvw" & p_Classification.ToString
			Dim i As Integer
			Dim oTvw As RTLTreeView
			' Searches slots 0 to 6 for a tree named "tvw" plus the classification. On a match, i
			' keeps the slot index used by the Else branch.
			For i = 0 To 6
				If IsNothing(m_TvwArray(i)) = False AndAlso m_TvwArray(i).Name = sAlias Then
					blnexist = True
					Exit For
				End If
			Next

			If blnexist = False Then
				'create the treeview
				oTvw = New RTLTreeView
				pnlTree.Controls.Add(oTvw)
				oTvw.Name = sAlias
				oTvw.Mirrored = gbRTL
				oTvw.BorderStyle = BorderStyle.None
				oTvw.Scrollable = False
				oTvw.Dock = DockStyle.Fill
				oTvw.Cursor = Cursors.Hand
				oTvw.Visible = True
				oTvw.BringToFront()

				oTvw.HideSelection = False
				' The tree is stored at the enum's index; FillTree reverses this with
				' Array.IndexOf to recover the classification.
				m_TvwArray(p_Classification) = oTvw
				AddHandler oTvw.AfterSelect, AddressOf tvw_AfterSelect
			Else
				' treenode object already exists hence set editable property and visibility
				m_TvwArray(i).Mirrored = gbRTL
				m_TvwArray(i).BringToFront()
			End If
		End If
	End Sub

	Private Sub FormatListViews()
		' Both lists get the main form's context menus and lose their old columns and items before
		' the layout is set.
		lstAvl.ContextMenu = gfrmMain.mnu_CtxAvl
		lstSel.ContextMenu = gfrmMain.mnu_CtxSel
		lstAvl.Columns.Clear()
		lstSel.Columns.Clear()
		lstAvl.Items.Clear()
		lstSel.Items.Clear()
		lstAvl.LabelWrap = True
		lstSel.LabelWrap = True
		lstAvl.Cursor = Cursors.Hand
		lstSel.Cursor = Cursors.Hand


		lstSel.BackColor = ColorTranslator.FromHtml(gsSelListBGColor)

		' Horizontal docking stacks the available panel above the selection panel, sized to the
		' screen's working width minus the tree panel and splitter. Vertical docking gives it 35%
		' of the form width, so 350 for a 1000-pixel form.
		If gbDockHorizontally = True Then
			SpltSel.Dock = DockStyle.Top
			pnlAvl.Dock = DockStyle.Top
			pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltTree.Width
			pnlSel.Width = pnlAvl.Width
			DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button) = True
		Else
			SpltSel.Dock = DockStyle.Left
			pnlAvl.Dock = DockStyle.Left
			pnlAvl.Width = 0.35 * Me.Width
			pnlSel.Width = pnlAvl.Width
		End If

		' Headings are built after the widths are set because SetListCaption divides lstAvl's
		' width among the columns.
		SetListCaption()

		ResizeColumnWidths()
	End Sub

	Private Sub SetListCaption()

		Dim sArr() As String
		Dim sHeading As String
		' Heading text comes from the language file, so column titles follow the current language.
		Dim xmlDoc As XmlDocument = GetLanguageFile("")
		Dim i As Integer

		' for ius enclose unit & sg inside {}
		Select Case meCurrentTab
			Case Tabselected.TAB_IND
				If goUserSelection_SPT.ShowIUS Then
					sHeading = GetLngStringValue(xmlDoc, "INDICATOR") & "{}" & _
						GetLngStringValue(xmlDoc, "UNIT") & "{}" & _
							GetLngStringValue(xmlDoc, "SUBGROUP")
				Else
					sHeading = GetLngStringValue(xmlDoc, "INDICATOR")
				End If
			Case Tabselected.TAB_UNIT
				sHeading = GetLngStringValue(xmlDoc, "UNIT")
			Case Tabselected.TAB_SOURCE
				sHeading = GetLngStringValue(xmlDoc, "SOURCE")
			Case Tabselected.TAB_CF
				sHeading = GetLngStringValue(xmlDoc, "CF")
			Case Tabselected.TAB_CONVENTION
				sHeading = GetLngStringValue(xmlDoc, "CONVENTION")
			Case Tabselected.TAB_SECTOR
				sHeading = GetLngStringValue(xmlDoc, "SECTOR")
			Case Tabselected.TAB_GOAL
				sHeading = GetLngStringValue(xmlDoc, "GOAL")
			Case Tabselected.TAB_THEME
				sHeading = GetLngStringValue(xmlDoc, "THEME")
			Case Tabselected.TAB_INSTITUTION
				sHeading = GetLngStringValue(xmlDoc, "INSTITUTION")
			Case Tabselected.TAB_SG
				sHeading = GetLngStringValue(xmlDoc, "SUBGROUP")
			Case Tabselected.TAB_TIME
				sHeading = GetLngStringValue(xmlDoc, "TIME")
			Case Tabselected.TAB_AREA
				sHeading = GetLngStringValue(xmlDoc, "AREANAME") & "{}" & _
					GetLngStringValue(xmlDoc, "AREAID") & "{}" & _
						GetLngStringValue(xmlDoc, "LEVEL")
		End Select

		' One column per "{}" part, each an equal share of lstAvl's width; the three area headings
		' on a 600-pixel list get 200 each. The LEVEL column is right-aligned, and both lists get
		' identical columns so entries line up.
		sArr = Split(sHeading, "{}")
		Dim iWidth As Integer = CInt(lstAvl.Width / (UBound(sArr) + 1))
		For i = 0 To UBound(sArr)
			If sArr(i) = GetLngStringValue(xmlDoc, "LEVEL") Then
				lstAvl.Columns.Add(sArr(i), iWidth, HorizontalAlignment.Right)
				lstSel.Columns.Add(sArr(i), iWidth, HorizontalAlignment.Right)
			Else
				lstAvl.Columns.Add(sArr(i), iWidth, HorizontalAlignment.Left)
				lstSel.Columns.Add(sArr(i), iWidth, HorizontalAlignment.Left)
			End If
		Next

		lstSel.BackColor = System.Drawing.ColorTranslator.FromHtml(AppGeneral.gsSelListBGColor)
		xmlDoc = Nothing
	End Sub


	Private Sub ResizeColumnWidths()
	End Sub

	Private Sub FillAreaTree(Optional ByVal oParentNode As TreeNode = Nothing)
		Dim dr As DataRowView
		Dim lrs As DataView
		Dim oTNode As TreeNode	' tree node object
		' for top level nodes irrespective of hierarchy

		If IsNothing(oParentNode) Then
			' With no parent, a root labelled with the localized "AREA" text is created with Tag
			' -1, which serves as the parent id for the top-level query.
			oTNode = New TreeNode
			oTNode.Text = GetLngStringValue(GetLanguageFile(""), "AREA")
			oTNode.Tag = -1
			oTNode.ImageIndex = 1
			trvArea.Nodes.Add(oTNode)
			oParentNode = oTNode
			oTNode = Nothing
		End If
		' A parent that already has children is only expanded, so each node's children are fetched
		' once.
		If oParentNode.GetNodeCount(True) > 0 Then
			oParentNode.Expand()
			Exit Sub
		End If
		' Tag holds Area_NID as text; CInt converts it back when the node later becomes a parent.
		lrs = ExecuteMethod_SPT("Area_GetTreeNodes", CInt(oParentNode.Tag))

		For Each dr In lrs

			oTNode = New TreeNode
			oTNode.Text = dr("Area_Name").ToString
			oTNode.Tag = dr("Area_NID").ToString
			oTNode.ImageIndex = 0
			oTNode.SelectedImageIndex = 1

			' The Area_GLOBAL text must convert with CBool; global areas take goGlobalColor.
			If CBool(dr("Area_GLOBAL").ToString) Then
				oTNode.ForeColor = goGlobalColor
			End If

			oParentNode.Nodes.Add(oTNode)
			oTNode = Nothing
		Next

		trvArea.ExpandAll()
		ShowCount(False)
	End Sub

	Private Sub FillTree(ByVal sender As TreeView, Optional ByVal p_ParentNode As TreeNode = Nothing)
		Dim p_Classification As ClassificationType
		' The tree's slot in m_TvwArray gives its classification, matching the slot CreateTreeView
		' assigned, and the tree becomes the current m_tvw.
		Dim IAl As Integer = Array.IndexOf(m_TvwArray, sender)
		p_Classification = CType(IAl, ClassificationType)
		m_tvw = sender
		' should load data for relevant nodes only
		'if it is node expansion which will be on mouse click on + key then 
		'expand only selected node
		'if it is treeview creation colpase all nodes
		Dim dr As DataRowView
		Dim lrs As DataView
		Dim oTNode As TreeNode	' tree node object

		If IsNothing(p_ParentNode) Then 'INITIALLY
			' The first call creates a root with the localized classification name and Tag -1.
			' Later calls for a node that already has children just expand it.
			oTNode = New TreeNode
			oTNode.Text = GetLngStringValue(GetLanguageFile(""), p_Classification.ToString)
			oTNode.Tag = -1
			m_tvw.Nodes.Add(oTNode)
			p_ParentNode = oTNode
			oTNode = Nothing

		Else
			If p_ParentNode.GetNodeCount(True) > 0 Then
				p_ParentNode.Expand()
				Exit Sub
			End If
		End If

		' Children come from the classification and the parent's IC_NID, or -1 for the root.
		lrs = ExecuteMethod_SPT("Indicator_GetTreeNodes", p_Classification, CInt(p_ParentNode.Tag))

		For Each dr In lrs
			oTNode = New TreeNode
			oTNode.Text = dr("IC_Name").ToString
			oTNode.Tag = dr("IC_NID").ToString
			oTNode.ImageIndex = 0
			oTNode.SelectedImageIndex = 1

			' Unlike the area tree, global colouring here also requires gbShowGlobalColor.
			If CBool(dr("IC_GLOBAL").ToString) AndAlso gbShowGlobalColor Then
				oTNode.ForeColor = goGlobalColor
			End If

			p_ParentNode.Nodes.Add(oTNode)
			oTNode = Nothing
		Next
	End Sub

	Private Sub FillClassification()

		Dim dr As DataRowView
		Dim lrs As DataView
		Dim sXml As String = ""
		' The flowchart XML goes through a temporary file; any leftover copy is deleted first.
		Dim sPath As String = gsFldrTemp & "/CF.xml"

		If File.Exists(sPath) Then
			File.Delete(sPath)
		End If


		lrs = ExecuteMethod_SPT("Get_IC_CF")

		'lrs contain only 1 row
		For Each dr In lrs
			' The loop keeps the last row's CF_FlowChart, and a DBNull value becomes an empty
			' string.
			sXml = CType(IIf(IsDBNull(dr("CF_FlowChart")) = True, "", dr("CF_FlowChart").ToString), String)
		Next

		' With no XML the flowchart is left as it was; otherwise the XML is written out, reopened
		' and loaded into the cleared AddFlow.
		If sXml.Length > 0 Then
			Dim ostream As New IO.FileStream(sPath, IO.FileMode.Create)

			Dim srw As New IO.StreamWriter(ostream)
			srw.Write(sXml)
			srw.Close()
			ostream.Close()

			ostream = New IO.FileStream(sPath, IO.FileMode.Open)

			Dim sr As New XmlTextReader(ostream)
			Dim iTempID As Integer
			Dim sTempText As String

			moAddFlow.Nodes.Clear()
			Serial.XMLToFlow(sr, moAddFlow)

			srw.Close()
			ostream.Close()

			' After loading, node captions are refreshed from the database: each CF row's IC_NID
			' is matched against node Url values, and the first match takes IC_Name. Nodes with no
			' matching row keep their XML text.
			lrs = ExecuteMethod_SPT("Indicator_GetTreeNodes", ClassificationType.CF, -1) 'e_Classification As Integer, P_ParentNodeID As Integer
			For Each dr In lrs
				iTempID = CInt(dr("IC_NID"))
				sTempText = CStr(dr("IC_Name"))

				For Each l_Node As Node In moAddFlow.Nodes
					If l_Node.Url = iTempID Then
						l_Node.Text = sTempText
						Exit For
					End If
				Next

			Next
		End If
	End Sub
End Class
