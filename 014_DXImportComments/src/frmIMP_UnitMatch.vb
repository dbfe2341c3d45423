' Drives one step of an import wizard where each unit left unmatched by the import is linked to a
' target unit, and every link is written through the target connection's queries. On load the
' combo of unmatched units is filled first. When gbPiSP2 is set, the mapping file is prepared and
' previously saved mappings are replayed automatically before the lists are shown. The Apply
' button links the combo's current item to the unit selected in LstLinking, then rebuilds the
' combo, the linked list and the counts. The code shares mbGidAvailable (written by FillCombo,
' read by ImportUnitMapping) and clsImpMapping's mdvAvailUnit view (built by FillList, read by
' ImportUnitMapping), so that call order matters.
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Windows.Forms.Application
Imports DI5_NavigationBar
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Xml

Public Class frmIMP_UnitMatch

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Rtlenum is only read inside the gbRTL block, where it is always set to Yes; with gbRTL
		' off no control is touched and the designer defaults stay.
		Dim Rtlenum As RightToLeft
		If gbRTL = True Then
			pnlMain.Mirrored = True
			pnlList.Mirrored = True
			If gbRTL = True Then Rtlenum = RightToLeft.Yes
			lblUnit.RightToLeft = Rtlenum
			lblUnitList.RightToLeft = Rtlenum
			cmbAvalablelist.RightToLeft = Rtlenum
			DI5_ToolBar1.diprop_RTL = gbRTL
			uc_DI5_NavigationBar1.diprop_RTL = gbRTL
			uc_DI5_CaptionBar.diprop_RTL = gbRTL
			PnlCombo.Mirrored = True
			LstLinking.Mirrored = True
			LstLinkList.Mirrored = True
		End If
		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Runs on every activation, so texts are re-read from the language file and the ToolTip
	''' text is set each time.
	''' </summary>
	Public Sub ApplyUserPreferences()
		ApplyFont(Me)
		Dim mMsgDoc As XmlDocument = GetLanguageFile("")
		uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(mMsgDoc, "IMP_STEP_4")

		SetToolBarText(mMsgDoc, DI5_ToolBar1)
		uc_DI5_NavigationBar1.diprop_SetForms = ArrayFormsName
		SetNavigationBarText(mMsgDoc, uc_DI5_NavigationBar1)
		LstLinkList.Columns.Item(1).Text = GetLngStringValue(mMsgDoc, "MAP_TO")
		LstLinking.Columns.Item(0).Text = GetLngStringValue(mMsgDoc, "UNIT")
		' Apply is usable only while gbIMP_Process is true; this is re-evaluated on each
		' activation.
		BtnApply.Enabled = gbIMP_Process
		' A Static local in an instance method lives per form instance, so one ToolTip is reused
		' across activations instead of a new one being created each time.
		Static objToolTip As New ToolTip
		objToolTip.SetToolTip(Me.BtnApply, GetLngStringValue(mMsgDoc, "APPLY"))
		mMsgDoc = Nothing
	End Sub

	Private Sub frmIMP_UnitMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		ApplyUserPreferences()
	End Sub

#End Region

	''' <summary>
	''' Overwritten for every row FillCombo reads, so it ends up describing only the last unmatched
	''' unit loaded, not each item.
	''' </summary>
	Dim mbGidAvailable As Boolean = True
	Private Sub frmIMP_UnitMatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Refresh()
		disableAllToolBarButtons(DI5_ToolBar1)
		' The combo is filled before the count check below, because auto-matching and FillList
		' only run when there is at least one unmatched unit.
		FillCombo()
		If gbPiSP2 Then
			' The mapping file has to exist before ImportUnitMapping reads clsImpMapping's tables.
			clsImpMapping.CheckAndCreateImpMappedFile(gsIMPMappingFile)
		End If
		If cmbAvalablelist.Items.Count > 0 Then
			' FillList must come before ImportUnitMapping, since it rebuilds mdvAvailUnit, which
			' the auto-match filters by GID.
			FillList()
			If gbPiSP2 Then
				ImportUnitMapping()
			End If
		End If
		FillLinkList()
		FormatList()
		setCount()
		' This step never finishes the wizard, so Finish stays disabled.
		uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
		If gbPiSP2 Then
			' Mappings collected on this step are saved to the mapping file before moving on.
			clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
		End If

		FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "NEXT"))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

		If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
			CancelApplication()
		End If

	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
		FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "PREV"))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
		If gbPiSP2 Then
			' Saves the mapping file the same way as Next before jumping to the chosen form.
			clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
		End If
		FindAndDisplayThisAppForm(sFormName)
	End Sub

	Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
		Dim gid_Flag As Boolean
		' Needs a combo text and a selected target; only the first selected item in LstLinking is
		' used.
		If cmbAvalablelist.Text.Length = 0 Then
			Exit Sub
		End If
		If LstLinking.SelectedItems.Count = 0 Then
			Exit Sub
		End If
		' ItemData carries a one-letter prefix followed by a key, e.g. "G42" gives Substring(1) =
		' "42"; in the Excel/MDB branch the key is used whatever the prefix, and the status flag
		' is always True.
		If gbExcelorMDB = True Then
			If gbPiSP2 Then
				clsImpMapping.InsertUNIT_Mapping(RemoveQuotes(LstLinking.SelectedItems.Item(0).Text), _
				 CStr(LstLinking.SelectedItems.Item(0).Tag), CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
			End If
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(LstLinking.SelectedItems.Item(0).Text), True))
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpadateIUS("UNIT", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(LstLinking.SelectedItems.Item(0).Text)))
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())
		Else
			' "G" items carry a GID and set the flag; "N" items carry the unit name and leave it
			' False, as does any other prefix.
			Select Case CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1)
				Case "N"
					gid_Flag = False
				Case "G"
					gid_Flag = True
			End Select


			If gbPiSP2 Then
				If gid_Flag Then
					clsImpMapping.InsertUNIT_Mapping(RemoveQuotes(LstLinking.SelectedItems.Item(0).Text), _
					 CStr(LstLinking.SelectedItems.Item(0).Tag), CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
				Else
					' Units without a GID are recorded in the mapping with an empty GID.
					clsImpMapping.InsertUNIT_Mapping(RemoveQuotes(LstLinking.SelectedItems.Item(0).Text), _
				CStr(LstLinking.SelectedItems.Item(0).Tag), "", cmbAvalablelist.Text)
				End If

			End If
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", RemoveQuotes(CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(LstLinking.SelectedItems.Item(0).Text), gid_Flag))
			' The selected item's Tag holds the target NID that FillList read from column 3, hence
			' the CInt conversions here and below.
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("UNIT", RemoveQuotes(cmbAvalablelist.Text), CStr(LstLinking.SelectedItems.Item(0).Tag), False))
			' UpdateIUSUM and UpdateIUSUM_IUSNID each run twice, first with the last flag False
			' and then True, in that order.
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems.Item(0).Tag), 1, True, False))
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems.Item(0).Tag), 1, True, True))
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
			goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
		End If
		' LstLinking is not reloaded here; only the combo, the linked list and the counts are
		' rebuilt from the target data.
		FillCombo()
		FillLinkList()
		setCount()

	End Sub

	Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
		' The space left below LstLinking's top, minus the button and a 10-pixel margin, is split
		' between the two lists; e.g. a height of 400, a button 24 high and LstLinking.Top 30 give
		' 336, so each list is 168, the button top is 200 and LstLinkList starts at 226.
		Dim iHeight As Integer = pnlList.Height - ((BtnApply.Height + LstLinking.Top) + 10)
		LstLinking.Height = iHeight / 2
		BtnApply.Top = (LstLinking.Height + LstLinking.Top) + 2
		LstLinkList.Height = iHeight / 2
		LstLinkList.Top = (BtnApply.Top + BtnApply.Height) + 2

		LstLinking.Anchor = AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Top
		LstLinkList.Anchor = AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom

		FormatList()
	End Sub

	Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
		FormatList()
	End Sub

	Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick
		ApplyColumnSort(sender, e.Column)
	End Sub

	Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
		ApplyColumnSort(sender, e.Column)
	End Sub
	''' <summary>
	''' Replays saved mappings by selecting each combo item in turn, so SelectedItem and Text refer
	''' to the current row. Any exception stops the loop and is shown, but the refresh after the Try
	''' still runs.
	''' </summary>
	Private Sub ImportUnitMapping()
		Try
			Dim sUnmmatched_Unit_Gid As String = "Unmatched_Unit_GID"
			Dim sUnmmatched_Unit_Name As String = "Unmatched_Unit"
			Dim drFound() As DataRow
			Dim sAvailUnmatchedDesignation As String
			Dim sUnitGid As String
			Dim sUnitFormUNID As String
			Dim sDescription As String
			Dim AvailIMUS_UNID As String
			Dim bCheck_GidFlag As Boolean = True
			For iRowCount As Integer = 0 To cmbAvalablelist.Items.Count - 1
				cmbAvalablelist.SelectedIndex = iRowCount
				sDescription = CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)
				sUnitFormUNID = cmbAvalablelist.SelectedItem.Text
				' When mbGidAvailable is set, the saved mapping is looked up by the GID column
				' first and then by name; otherwise only by name.
				If mbGidAvailable Then
					bCheck_GidFlag = True
					drFound = clsImpMapping.mdtbMappedUnit.Select(sUnmmatched_Unit_Gid & " ='" & RemoveQuotes(sDescription) & "'")
					''Search with the Description ie with ID Unmatched_unit_gid
					If drFound.Length = 0 Then ''If not found try with the Name ie with ID Unmatched_unit
						bCheck_GidFlag = False
						drFound = clsImpMapping.mdtbMappedUnit.Select(sUnmmatched_Unit_Name & " ='" & RemoveQuotes(sUnitFormUNID) & "'")
					End If
				Else
					bCheck_GidFlag = False
					drFound = clsImpMapping.mdtbMappedUnit.Select(sUnmmatched_Unit_Name & " ='" & RemoveQuotes(sUnitFormUNID) & "'")
				End If

				' Only the first saved row is used. The link is applied only when that row's GID
				' is still among the available target units.
				If drFound.Length > 0 Then
					AvailIMUS_UNID = ""
					sUnitGid = drFound(0)("Unit_GID").ToString
					sAvailUnmatchedDesignation = drFound(0)("Unit").ToString
					clsImpMapping.mdvAvailUnit.RowFilter = ""
					' The filter is cleared and then reset for each item; its first row's Unit_NID
					' becomes the target NID.
					clsImpMapping.mdvAvailUnit.RowFilter = "Unit_GId='" & sUnitGid & "'"
					If clsImpMapping.mdvAvailUnit.Count > 0 Then
						AvailIMUS_UNID = CStr(clsImpMapping.mdvAvailUnit.Item(0)("Unit_NID"))

						If gbExcelorMDB = True Then
							' Same queries as the Apply button, except that the status flag comes
							' from mbGidAvailable and the target is the saved designation.
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(sAvailUnmatchedDesignation), mbGidAvailable))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpadateIUS("UNIT", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(sAvailUnmatchedDesignation)))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())
						Else
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", RemoveQuotes(CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(sAvailUnmatchedDesignation), mbGidAvailable))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("UNIT", RemoveQuotes(cmbAvalablelist.Text), CInt(AvailIMUS_UNID), False))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(AvailIMUS_UNID), 1, True, False))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(AvailIMUS_UNID), 1, True, True))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
							goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
						End If
					End If
				End If

			Next
			' The filter is removed so later users of mdvAvailUnit see every available unit.
			clsImpMapping.mdvAvailUnit.RowFilter = ""
		Catch ex As Exception
			ShowErrorMessage(ex)
		Finally
		End Try

		FillCombo()
		FillLinkList()
		setCount()
	End Sub

	''' <summary>
	''' Loads the already-linked pairs (query variant 1): the first column becomes the item text and
	''' the second column its sub-item.
	''' </summary>
	Private Sub FillLinkList()
		LstLinkList.Items.Clear()
		Dim drUnitTarget As OleDb.OleDbDataReader
		Dim strUnLinkedSurveySource As String
		strUnLinkedSurveySource = goIMP_QueriesTarget.getUnlinkedTargetCombo("UNIT", 1)
		drUnitTarget = goIMP_ConnectionTarget.ExecuteReader(strUnLinkedSurveySource, CommandBehavior.Default)
		With drUnitTarget
			If .HasRows Then
				While .Read
					LstLinkList.Items.Item(LstLinkList.Items.Add(.Item(0)).index).SubItems.Add(.Item(1))
				End While
			End If
		End With
		drUnitTarget.Close()
		drUnitTarget = Nothing
	End Sub

	Private Sub FormatList()
		' LstLinking's single column spans the panel less 22 pixels. LstLinkList's two columns
		' share its width equally; e.g. a width of 404 gives 200 each.
		If LstLinking.Columns.Count > 0 Then LstLinking.Columns.Item(0).Width = (pnlList.Width - 22)
		If LstLinkList.Columns.Count > 0 Then
			LstLinkList.Columns.Item(0).Width = (LstLinkList.Width - 4) / 2
			LstLinkList.Columns.Item(1).Width = LstLinkList.Columns.Item(0).Width
		End If
	End Sub

	Private Sub FillList()
		LstLinking.Items.Clear()
		If gbPiSP2 Then
			' The previous view is disposed before the same unlinked-target query is extracted
			' again, so mdvAvailUnit matches the list loaded below.
			If Not IsNothing(clsImpMapping.mdvAvailUnit) Then
				clsImpMapping.mdvAvailUnit.Dispose()
				clsImpMapping.mdvAvailUnit = Nothing
			End If
			clsImpMapping.mdvAvailUnit = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("UNIT"))
		End If


		Dim drsource As OleDb.OleDbDataReader
		Dim objitem As ListViewItem
		Dim strSQL As String
		strSQL = goIMP_QueriesTarget.getUnlinkedTarget("UNIT")
		drsource = goIMP_ConnectionTarget.ExecuteReader(strSQL, CommandBehavior.Default)
		With drsource
			If .HasRows Then
				While .Read
					objitem = New ListViewItem
					' Column 3 is kept as the Tag, later used as the target NID, and column 4 is
					' shown as the text.
					objitem.Tag = .Item(3)
					objitem.Text = .Item(4)
					LstLinking.Items.Add(objitem)
				End While
			End If
		End With
		drsource.Close()
		drsource = Nothing
	End Sub

	Private Sub FillCombo()
		' Query variant 0 lists the unmatched units. Each item's ItemData is "G" plus the GID when
		' one exists, otherwise "N" plus the unit name, which is the prefix BtnApply_Click and
		' ImportUnitMapping strip.
		cmbAvalablelist.Items.Clear()
		Dim drtarget As OleDb.OleDbDataReader
		Dim strUnlinkedSurveyTargetcombo As String
		strUnlinkedSurveyTargetcombo = goIMP_QueriesTarget.getUnlinkedTargetCombo("UNIT", 0)
		drtarget = goIMP_ConnectionTarget.ExecuteReader(strUnlinkedSurveyTargetcombo, CommandBehavior.Default)
		With drtarget
			If .HasRows Then
				While .Read
					If Not IsDBNull(.Item("Unit_Gid")) Then
						mbGidAvailable = True
						cmbAvalablelist.Items.Add(New ValueDescriptionPair(CStr(.Item("Unit_Name")), "G" & .Item("Unit_Gid")))
					Else
						mbGidAvailable = False
						cmbAvalablelist.Items.Add(New ValueDescriptionPair(CStr(.Item("Unit_Name")), "N" & .Item("Unit_Name")))
					End If
				End While
			End If
		End With
		drtarget.Close()
		drtarget = Nothing
	End Sub

	Private Sub setCount()
		Dim mMsgDoc As XmlDocument = GetLanguageFile("")
		' Each caption gets its list's current count appended, e.g. a combo of five items gives "…
		' (5)"; it is called after every refill so the numbers stay in step.
		lblUnit.Text = GetLngStringValue(mMsgDoc, "UNMATCHED_UNIT") & " (" & cmbAvalablelist.Items.Count & ")"
		lblUnitList.Text = GetLngStringValue(mMsgDoc, "MAP_TO") & " (" & LstLinking.Items.Count & ")"
		LstLinkList.Columns.Item(0).Text = GetLngStringValue(mMsgDoc, "UNMATCHED_UNIT") & " (" & LstLinkList.Items.Count & ")"
		mMsgDoc = Nothing
	End Sub

End Class
