' Runs the indicator matching step of an import wizard, pairing unmatched source indicators with
' target indicators and writing each pairing to the target database. On load, FillCombo fills the
' combo with unmatched target indicators. FillList fills LstLinking and refreshes the shared
' DataView in clsImpMapping. FillLinkList fills a two-column list from the database. When gbPiSP2
' is set, ImportINDMapping replays saved mappings from clsImpMapping.mdtbMappedIND through the
' same update queries that BtnApply_Click runs for one manual pairing. Every match path ends by
' reloading the combo and link list and refreshing the counts through setCount.
Imports ADODB
Imports System.Xml
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibRTL
Imports DI5_MessageBox.frmMessage
''' <summary>
''' Wizard form whose data sits in the target database reached through goIMP_ConnectionTarget. Every
''' SQL statement it runs comes from goIMP_QueriesTarget.
''' </summary>
Public Class frmIMP_IndMatch
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
    ''' <summary>
    ''' Created on first use in ApplyUserPreferences and then reused, so repeated activations do not
    ''' build new ToolTip objects.
    ''' </summary>
    Private oTooltip As ToolTip
    Dim mdtbMappedValues As DataTable
    ''' <summary>
    ''' Each row read by FillCombo overwrites this flag, so it ends up holding the GID state of the
    ''' last row read. It stays at its previous value when the query returns no rows.
    ''' ImportINDMapping uses it to choose GID or name matching for every item.
    ''' </summary>
    Private mbGidAvailable As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' iRTL starts at 0, which converts to RightToLeft.No.
        Dim iRTL As Int32
        ' Inside this block gbRTL is True, so iRTL becomes RightToLeft.Yes. The labels and combo
        ' are flipped through RightToLeft, while the panels and list views are mirrored instead.
        If (AppGeneral.gbRTL) Then
            Me.pnlMain.Mirrored = AppGeneral.gbRTL
            If (AppGeneral.gbRTL = True) Then
                iRTL = RightToLeft.Yes
            End If
            Me.lblIndicator.RightToLeft = CType(iRTL, RightToLeft)
            Me.cmbAvalablelist.RightToLeft = CType(iRTL, RightToLeft)
            Me.lblMatchIndicator.RightToLeft = CType(iRTL, RightToLeft)
            Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            Me.PnlCombo.Mirrored = AppGeneral.gbRTL
            Me.LstLinking.Mirrored = AppGeneral.gbRTL
            Me.LstLinkList.Mirrored = AppGeneral.gbRTL
        End If
    End Sub

    Private Sub frmIMP_IndMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so the language texts, the Apply button state and the
        ' ToolTip are applied each time the form comes forward.
        ApplyUserPreferences()
    End Sub
    ''' <summary>
    ''' Order matters here. FillCombo runs first because the lists are filled only when the combo
    ''' has items. FillList must run before ImportINDMapping, because it rebuilds
    ''' clsImpMapping.mdvAvailIND, which ImportINDMapping filters.
    ''' </summary>
    Private Sub frmIMP_IndMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' All toolbar buttons are disabled, and Finish is disabled at the end, so this step can be
        ' left only with Next, Previous, Cancel or the form selector.
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        FillCombo()
        If gbPiSP2 Then
            clsImpMapping.CheckAndCreateImpMappedFile(gsIMPMappingFile)
        End If
        ' With an empty combo neither list is filled, but setCount still runs and shows zero
        ' counts.
        If Me.cmbAvalablelist.Items.Count > 0 Then
            FillList()
            FillLinkList()
            If gbPiSP2 Then
                ImportINDMapping()
            End If
        End If
        setCount()
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub
    ''' <summary>
    ''' Links the combo's indicator to the first selected item in LstLinking. It leaves without
    ''' doing anything when the combo text is empty or nothing is selected.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        If Me.cmbAvalablelist.Text.Length = 0 Then
            Exit Sub
        End If
        If Me.LstLinking.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' The Excel/MDB branch always passes True as the GID flag to UpdateStatus. The other
        ' branch works the flag out from the prefix of the item's ItemData.
        If gbExcelorMDB = True Then
            If gbPiSP2 Then
                ' ItemData carries a one-letter prefix added by FillCombo, and Substring(1)
                ' removes it. For example, "GABC" becomes "ABC", and "NPopulation" becomes
                ' "Population".
                clsImpMapping.InsertRecordInINDMapping(RemoveQuotes(Me.LstLinking.SelectedItems(0).Text), Me.LstLinking.SelectedItems(0).Tag, CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), Me.cmbAvalablelist.Text)

            End If
            ' Status, IUS and MAP_IUS updates run in this order, each as its own non-query.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("IND", CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(Me.LstLinking.SelectedItems(0).Text), True))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpadateIUS("IND", CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(Me.LstLinking.SelectedItems(0).Text)))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())

        Else
            Dim bGIDAvailable As Boolean
            ' The prefix chooses the case: "G" means the value after it is a GID, and "N" means it
            ' is the indicator name. Any other prefix would leave bGIDAvailable False.
            Select Case CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1)
                Case "N"
                    bGIDAvailable = False
                Case "G"
                    bGIDAvailable = True
            End Select
            If gbPiSP2 Then
                If bGIDAvailable Then
                    ' When the chosen indicator has no GID, the mapping is saved with an empty GID
                    ' and only the name.
                    clsImpMapping.InsertRecordInINDMapping(RemoveQuotes(Me.LstLinking.SelectedItems(0).Text), Me.LstLinking.SelectedItems(0).Tag, CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), Me.cmbAvalablelist.Text)
                Else
                    clsImpMapping.InsertRecordInINDMapping(RemoveQuotes(Me.LstLinking.SelectedItems(0).Text), Me.LstLinking.SelectedItems(0).Tag, "", Me.cmbAvalablelist.Text)
                End If
            End If
            'Update status for indicator table
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("IND", RemoveQuotes(CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), Me.LstLinking.SelectedItems(0).Text, bGIDAvailable))
            'Matching by Name
            ' Merge with Lookup table
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("IND", RemoveQuotes(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).Text), Me.LstLinking.SelectedItems(0).Tag, False))

            ' Both UpdateIUSUM calls pass the selected item's Tag (field 3 from FillList) as the
            ' indicator key, and they differ only in the final flag, False and then True. The two
            ' UpdateIUSUM_IUSNID calls below follow the same False-then-True order.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(Me.cmbAvalablelist.Text), Me.LstLinking.SelectedItems(0).Tag, 0, True, False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(Me.cmbAvalablelist.Text), Me.LstLinking.SelectedItems(0).Tag, 0, True, True))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
        End If

        ' The combo, link list and counts are reloaded from the database so they reflect the
        ' updates just run. LstLinking keeps its current items.
        FillCombo()
        FillLinkList()
        setCount()
    End Sub
    ''' <summary>
    ''' When gbPiSP2 is set, the in-memory mappings are written to gsIMPMappingFile before the next
    ''' form is shown. Moving through the form selector does the same.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        'NOTE: Any post data code goes here.
        If gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "NEXT"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The application is cancelled only when the user answers Yes to the exit confirmation.
        If AppGeneral.ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then
            AppGeneral.CancelApplication()
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        'NOTE: Any post data code goes here.
        If gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If
        AppGeneral.FindAndDisplayThisAppForm(sFormName)
    End Sub

    ''' <summary>
    ''' Both panel resize handlers share FormatList, so either panel resizing refits the columns of
    ''' both lists.
    ''' </summary>
    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        FormatList()
    End Sub
    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlLnkList.Resize
        FormatList()
    End Sub
    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick
        AppGeneral.ApplyColumnSort(CType(sender, System.Windows.Forms.ListView), e.Column)
    End Sub
    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        AppGeneral.ApplyColumnSort(CType(sender, System.Windows.Forms.ListView), e.Column)
    End Sub
    ''' <summary>
    ''' Each row becomes one item: field 0 is the item text and field 1 is its second column. The
    ''' new item's Index locates it for adding the subitem.
    ''' </summary>
    Private Sub FillLinkList()
        Dim dr As OleDb.OleDbDataReader
        LstLinkList.Items.Clear()
        dr = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTargetCombo("IND", 1), CommandBehavior.Default)
        If dr.HasRows Then
            Do While dr.Read()
                With Me.LstLinkList.Items.Add(dr(0))
                    Me.LstLinkList.Items(.index).SubItems.Add(dr(1))
                End With
            Loop
        End If

        dr.Close()
    End Sub
    ''' <summary>
    ''' When gbPiSP2 is set, the shared DataView is disposed and rebuilt from the same query that
    ''' fills the list, so ImportINDMapping filters current data.
    ''' </summary>
    Private Sub FillList()
        Dim drTarget As OleDb.OleDbDataReader
        Dim lv As ListViewItem
        LstLinking.Items.Clear()
        If gbPiSP2 Then

            If Not IsNothing(clsImpMapping.mdvAvailIND) Then
                clsImpMapping.mdvAvailIND.Dispose()
                clsImpMapping.mdvAvailIND = Nothing
            End If
            clsImpMapping.mdvAvailIND = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("IND"))
        End If
        drTarget = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTarget("IND"), CommandBehavior.Default)

        With drTarget
            If .HasRows Then
                Do While .Read
                    lv = New ListViewItem
                    ' The Tag keeps field 3, which BtnApply_Click passes on as the indicator key.
                    ' The visible text is field 4.
                    lv.Tag = drTarget(3)
                    lv.Text = drTarget(4)
                    Me.LstLinking.Items.Add(lv)
                Loop
            End If
            .Close()
        End With
    End Sub
    ''' <summary>
    ''' Both the display text and the ItemData of each combo entry come from the same reader row.
    ''' The "G" or "N" prefix on ItemData is what BtnApply_Click and ImportINDMapping later strip or
    ''' test.
    ''' </summary>
    Private Sub FillCombo()
        Dim sSQL As String
        Dim dr As OleDb.OleDbDataReader
        Me.cmbAvalablelist.Items.Clear()
        sSQL = goIMP_QueriesTarget.getUnlinkedTargetCombo("IND", 0)
        dr = goIMP_ConnectionTarget.ExecuteReader(sSQL, CommandBehavior.Default)
        With dr
            If .HasRows Then
                Do While .Read()
                    ' A row with a null Indicator_GId stores its name after the "N" prefix, so
                    ' Substring(1) on that entry yields the name rather than a GID.
                    If Not IsDBNull(.Item("Indicator_GId")) Then
                        mbGidAvailable = True
                        Me.cmbAvalablelist.Items.Add(New ValueDescriptionPair(CStr(.Item("Indicator_Name")), "G" & .Item("Indicator_GId")))
                    Else
                        mbGidAvailable = False
                        Me.cmbAvalablelist.Items.Add(New ValueDescriptionPair(CStr(.Item("Indicator_Name")), "N" & .Item("Indicator_Name")))
                    End If
                Loop
            End If
            .Close()
        End With
    End Sub
    ''' <summary>
    ''' Public, and called on every activation. It reloads the language file and sets the caption,
    ''' toolbar, navigation texts, column headers, the Apply button state from gbIMP_Process, and
    ''' the tooltip.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim oXMLDoc As XmlDocument
        oXMLDoc = GetLanguageFile("")
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXMLDoc, "IMP_STEP_3")
        Call AppGeneral.SetToolBarText(oXMLDoc, Me.DI5_ToolBar1)
        Me.uc_DI5_NavigationBar1.diprop_SetForms = CType(AppGeneral.ArrayFormsName, Array)
        AppGeneral.SetNavigationBarText(oXMLDoc, Me.uc_DI5_NavigationBar1)
        ' Column 0 of LstLinkList is not set here, because setCount titles it together with its
        ' item count.
        Me.LstLinkList.Columns.Item(1).Text = GetLngStringValue(oXMLDoc, "MAP_TO")
        Me.LstLinking.Columns.Item(0).Text = AppGeneral2.GetLngStringValue(oXMLDoc, "INDICATOR")
        Me.BtnApply.Enabled = gbIMP_Process
        If oTooltip Is Nothing Then oTooltip = New System.Windows.Forms.ToolTip()
        oTooltip.SetToolTip(Me.BtnApply, GetLngStringValue(oXMLDoc, "APPLY"))
        oXMLDoc = Nothing
    End Sub
    Private Sub setCount()
        Dim oXMLDoc As XmlDocument
        oXMLDoc = GetLanguageFile("")
        ' Each caption gets its count appended in brackets. For example, five items in LstLinking
        ' give the MAP_TO text followed by " (5)".
        Me.lblMatchIndicator.Text = GetLngStringValue(oXMLDoc, "MAP_TO") & " (" & Me.LstLinking.Items.Count & ")"
        Me.lblIndicator.Text = GetLngStringValue(oXMLDoc, "UNMATCHED_INDICATORS") & " (" & Me.cmbAvalablelist.Items.Count & ")"
        Me.LstLinkList.Columns.Item(0).Text = GetLngStringValue(oXMLDoc, "UNMATCHED_INDICATORS") & " (" & Me.LstLinkList.Items.Count & ")"
        oXMLDoc = Nothing
    End Sub
    ''' <summary>
    ''' LstLinking gets one column 22 pixels narrower than its panel, so 300 gives 278. LstLinkList
    ''' gets two equal halves: a width of 301 gives CInt(150.5), which VB rounds to even, so 150.
    ''' </summary>
    Private Sub FormatList()
        If Me.LstLinking.Columns.Count > 0 Then
            Me.LstLinking.Columns.Item(0).Width = Me.pnlList.Width - 22
        End If
        If Me.LstLinkList.Columns.Count > 0 Then
            Me.LstLinkList.Columns.Item(0).Width = CInt(Me.pnlLnkList.Width / 2)
            Me.LstLinkList.Columns.Item(1).Width = Me.LstLinkList.Columns.Item(0).Width
        End If
    End Sub
    ''' <summary>
    ''' Runs only the False variant of UpdateIUSUM_IUSNID, while the match paths run False and then
    ''' True.
    ''' </summary>
    Private Sub updateIUSUM()
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
    End Sub
    ''' <summary>
    ''' Replays saved mappings for every combo entry. Each entry is first looked up in mdtbMappedIND
    ''' by GID, falling back to name. The mapped Indicator_GID is then found in mdvAvailIND to get
    ''' its Indicator_NID, and the same updates as a manual Apply are run for it.
    ''' </summary>
    Private Sub ImportINDMapping()
        Try
            Dim sIndNid As String
            Dim drIndMast() As DataRow
            Dim sKeyFieldGId As String
            Dim bGIDAvailable As Boolean
            sKeyFieldGId = "Unmatched_Indicator_GID"
            Dim sKeyFieldNid As String = "Unmatched_Indicator"
            bGIDAvailable = True
            Dim iCount As Integer
            For iCount = 0 To Me.cmbAvalablelist.Items.Count() - 1
                ' Selecting each index makes SelectedItem and Text refer to the current entry,
                ' which the update calls below read.
                Me.cmbAvalablelist.SelectedIndex = iCount
                Dim sIndValueGID As String = CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)
                Dim sIndValueNID As String = Me.cmbAvalablelist.SelectedItem.Text
                ' mbGidAvailable reflects the last row FillCombo read, not the current entry. When
                ' it is False, every entry is matched by name only.
                If mbGidAvailable Then

                    bGIDAvailable = True
                    'Match by GID
                    drIndMast = clsImpMapping.mdtbMappedIND.Select(sKeyFieldGId & " ='" & RemoveQuotes(sIndValueGID) & "'")
                    ' If no saved row matches the GID, the name is tried as a fallback.
                    If drIndMast.Length = 0 Then
                        'Match by Name
                        bGIDAvailable = False
                        drIndMast = clsImpMapping.mdtbMappedIND.Select(sKeyFieldNid & " ='" & RemoveQuotes(sIndValueNID) & "'")
                    End If
                Else
                    'Match by Name
                    bGIDAvailable = False
                    drIndMast = clsImpMapping.mdtbMappedIND.Select(sKeyFieldNid & " ='" & RemoveQuotes(sIndValueNID) & "'")
                End If

                ' Only the first matching saved row is used. An entry with no saved mapping is
                ' skipped.
                If drIndMast.Length > 0 Then
                    Dim sStagSelectedValGID As String, sStagSelectedValNID As String
                    sIndNid = ""
                    sStagSelectedValGID = drIndMast(0)("Indicator_GID").ToString()
                    sStagSelectedValNID = drIndMast(0)("Indicator").ToString()

                    clsImpMapping.mdvAvailIND.RowFilter = ""

                    ' Change the filter on target table
                    clsImpMapping.mdvAvailIND.RowFilter = "Indicator_GId='" & sStagSelectedValGID & "'"
                    If clsImpMapping.mdvAvailIND.Count > 0 Then

                        sIndNid = CStr(clsImpMapping.mdvAvailIND.Item(0)("Indicator_NID"))

                        ' These branches mirror the two branches of BtnApply_Click, except that
                        ' the NID comes from the DataView and the GID flag is mbGidAvailable.
                        If gbExcelorMDB Then
                            ' Update status for indicator table
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("IND", CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(sStagSelectedValNID), mbGidAvailable))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpadateIUS("IND", CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(sStagSelectedValNID)))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())
                        Else
                            ' Update status for indicator table
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("IND", RemoveQuotes(CStr(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(sStagSelectedValNID), mbGidAvailable))
                            'Matching by Name
                            ' Merge with Lookup table
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("IND", RemoveQuotes(CType(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).Text), RemoveQuotes(sIndNid), False))

                            ' CInt turns the NID text from the view into the integer that
                            ' UpdateIUSUM takes. A non-numeric value would throw and be caught
                            ' below.
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(Me.cmbAvalablelist.Text), CInt(RemoveQuotes(sIndNid)), 0, True, False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(Me.cmbAvalablelist.Text), CInt(RemoveQuotes(sIndNid)), 0, True, True))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
                        End If

                    End If
                End If
            Next
            ' The view's filter is cleared so later users of mdvAvailIND see all rows. An
            ' exception skips this line.
            clsImpMapping.mdvAvailIND.RowFilter = ""
        Catch ex As Exception
            ' Any exception stops the loop, so entries after the failing one are not processed,
            ' but the refresh below still runs.
            ShowErrorMessage(ex)
        End Try

        ' The combo is reloaded only after the loop, so the indices it walked stayed valid while
        ' the updates ran.
        FillCombo()
        FillLinkList()
        setCount()
    End Sub
End Class
