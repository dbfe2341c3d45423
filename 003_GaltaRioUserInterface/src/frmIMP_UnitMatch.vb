' Runs the unit-matching step of the import wizard. The combo holds unmatched units, LstLinking
' holds units they can be mapped to, and LstLinkList is a two-column list filled from the combo's
' query. FillCombo, FillList and FillLinkList each reload one control from a query on
' goIMP_ConnectionTarget, and setCount writes their item counts into the labels. A link is made
' either by hand through BtnApply or by replaying stored mappings in ImportUnitMapping. Both paths
' run the same status and IUS update statements, with a shorter set when gbExcelorMDB is set, and
' then reload the combo and link list. When gbPiSP2 is set, mappings are also kept through
' clsImpMapping and written to gsIMPMappingFile before the wizard moves on.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports DI5_MessageBox

Public Class frmIMP_UnitMatch
    ''' <summary>
    ''' FillCombo overwrites this for every row it reads, so afterwards it only tells whether the
    ''' last unmatched unit read had a Gid.
    ''' </summary>
    Private mbGidAvailable As Boolean = True
    ''' <summary>
    ''' Created on first use in ApplyUserPreferences, which runs on every activation, so one ToolTip
    ''' instance is reused instead of a new one being made each time.
    ''' </summary>
    Private Tolltip1 As System.Windows.Forms.ToolTip

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Mirroring and right-to-left alignment are applied only when gbRTL is on; otherwise the
        ' designer layout is left as it is.
        If gbRTL Then
            pnlMain.Mirrored = gbRTL
            pnlList.Mirrored = gbRTL
            Dim iAlign As Integer
            ' 1 is the value of RightToLeft.Yes, and Option Strict Off lets this Integer be
            ' assigned to the RightToLeft properties below.
            If gbRTL Then iAlign = 1
            lblUnit.RightToLeft = iAlign
            lblUnitList.RightToLeft = iAlign
            cmbAvalablelist.RightToLeft = iAlign
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            PnlCombo.Mirrored = gbRTL
            LstLinking.Mirrored = gbRTL
            LstLinkList.Mirrored = gbRTL
        End If
    End Sub

#Region "Form Events"
    Private Sub frmIMP_UnitMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, not only on load, so font, captions and the Apply button state
        ' are applied again each time the form regains focus.
        ApplyUserPreferences()
    End Sub

#Region "Form Load"
    Private Sub frmIMP_UnitMatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        disableAllToolBarButtons(DI5_ToolBar1)
        ' The combo is filled first because FillList is only called when it has items and
        ' ImportUnitMapping walks those items.
        FillCombo()
        ' Makes sure the mapping file exists before any mapping is replayed here or written on
        ' Next.
        If gbPiSP2 Then clsImpMapping.CheckAndCreateImpMappedFile(gsIMPMappingFile)
        If cmbAvalablelist.Items.Count > 0 Then
            FillList()
            ' Must follow FillList, which reloads clsImpMapping.mdvAvailUnit under gbPiSP2;
            ' ImportUnitMapping filters that view to find each mapped unit's NID.
            If gbPiSP2 Then ImportUnitMapping()
        End If
        FillLinkList()
        FormatList()
        setCount()
        ' Finish is disabled, so this step can only be left through Next, Previous, Cancel or the
        ' form selector.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

#End Region
#Region "Navigation Bar Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Mappings gathered so far are written to the XML file when leaving by Next or by form
        ' selection; Previous leaves without writing it.
        If gbPiSP2 Then clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        FindAndDisplayThisAppForm("IMP", GetNavigationForm(gArrIMPForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer closes the wizard by removing its tab; any other answer keeps the form
        ' open.
        If ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("IMP", GetNavigationForm(gArrIMPForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If gbPiSP2 Then clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        FindAndDisplayThisAppForm("IMP", sFormName)
    End Sub
#End Region

#Region "Link command successful"
    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        Dim bGidAvailable As Boolean
        ' Both an unmatched unit in the combo and a selected unit in LstLinking are needed; if
        ' several are selected, only the first is used.
        If Me.cmbAvalablelist.Text.Length = 0 Then Exit Sub
        If Me.LstLinking.SelectedItems.Count = 0 Then Exit Sub
        ' Excel/MDB imports run three statements, and the status is marked with True whatever the
        ' ItemData prefix is.
        If gbExcelorMDB Then
            If gbPiSP2 Then
                ' Substring(1) drops the one-letter G/N prefix that FillCombo put on ItemData.
                clsImpMapping.InsertUNIT_Mapping(RemoveQuotes(LstLinking.SelectedItems(0).Text), CStr(LstLinking.SelectedItems(0).Tag), CStr(DirectCast(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), Me.cmbAvalablelist.Text)
            End If
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", CStr(DirectCast(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(LstLinking.SelectedItems(0).Text), True))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpadateIUS("UNIT", CStr(DirectCast(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(LstLinking.SelectedItems(0).Text)))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())
        Else
            Dim strIndicator As String
            ' The prefix set in FillCombo is "G" when the unmatched unit had a Gid and "N" when it
            ' is keyed by name; any other value leaves bGidAvailable at False.
            strIndicator = CStr(DirectCast(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1)
            If strIndicator = "N" Then
                bGidAvailable = False
            ElseIf strIndicator = "G" Then
                bGidAvailable = True
            End If
            If gbPiSP2 Then
                If bGidAvailable = True Then
                    clsImpMapping.InsertUNIT_Mapping(RemoveQuotes(LstLinking.SelectedItems(0).Text), CStr(LstLinking.SelectedItems(0).Tag), CStr(DirectCast(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), Me.cmbAvalablelist.Text)
                Else
                    ' Without a Gid, the mapping is saved with an empty Gid and only the unit
                    ' name.
                    clsImpMapping.InsertUNIT_Mapping(RemoveQuotes(LstLinking.SelectedItems(0).Text), CStr(LstLinking.SelectedItems(0).Tag), "", Me.cmbAvalablelist.Text)
                End If
            End If
            ' For an "N" item, stripping the prefix yields the unit name, not a Gid.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", RemoveQuotes(CStr(DirectCast(Me.cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(LstLinking.SelectedItems(0).Text), bGidAvailable))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("UNIT", RemoveQuotes(cmbAvalablelist.Text), CStr(LstLinking.SelectedItems(0).Tag), False))
            ' Each of UpdateIUSUM and UpdateIUSUM_IUSNID runs once for each value of its last
            ' flag. The Tag set in FillList is passed here where ImportUnitMapping passes
            ' Unit_NID.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems(0).Tag), 1, True, False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems(0).Tag), 1, True, True))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
        End If
        ' Only the combo, the link list and the labels are reloaded; LstLinking keeps its current
        ' items.
        FillCombo()
        FillLinkList()
        setCount()
    End Sub
#End Region

#Region "Other Form Level Events"

    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        Dim iHgt As Integer
        ' The height left after the button, the list's top offset and a 10 pixel margin is split
        ' between the two lists. For example, a height of 400 with a button of 24 and a top of 6
        ' gives 360, so each list is 180 high, BtnApply.Top is 188 and LstLinkList.Top is 214.
        iHgt = pnlList.Height - BtnApply.Height - LstLinking.Top - 10
        LstLinking.Height = iHgt / 2
        BtnApply.Top = LstLinking.Height + LstLinking.Top + 2
        LstLinkList.Height = iHgt / 2
        LstLinkList.Top = BtnApply.Top + BtnApply.Height + 2
        LstLinking.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Top
        LstLinkList.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom
        ' Column widths depend on the new list and panel widths, so they are recomputed after the
        ' layout.
        FormatList()
    End Sub
#End Region


    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        FormatList()
    End Sub

#End Region

#Region "Local Functions/Sub Routine"

#Region "List Events"
    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub

    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub
#End Region

#Region "Apply User preference"

    Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xmlLngDoc As Xml.XmlDocument
        xmlLngDoc = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlLngDoc, "IMP_STEP_4")

        SetToolBarText(xmlLngDoc, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = gArrIMPForms
        SetNavigationBarText(xmlLngDoc, uc_DI5_NavigationBar1)

        ' LstLinkList column 0 is not set here, because setCount gives it a header that includes a
        ' count.
        Me.LstLinkList.Columns.Item(1).Text = GetLngStringValue(xmlLngDoc, "MAP_TO")
        Me.LstLinking.Columns.Item(0).Text = GetLngStringValue(xmlLngDoc, "UNIT")
        ' Apply is enabled only while gbIMP_Process is set, and this is checked again on each
        ' activation.
        Me.BtnApply.Enabled = gbIMP_Process
        If Tolltip1 Is Nothing Then Tolltip1 = New System.Windows.Forms.ToolTip()
        Tolltip1.SetToolTip(Me.BtnApply, GetLngStringValue(xmlLngDoc, "APPLY"))
        xmlLngDoc = Nothing
    End Sub
#End Region

#Region "Fill List"

    Private Sub FillLinkList()
        LstLinkList.Items.Clear()
        ' Uses the same query as FillCombo but with 1 instead of 0. The first two columns become
        ' the item text and its single subitem.
        Dim oRdr As OleDbDataReader = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTargetCombo("UNIT", 1), CommandBehavior.Default)
        With oRdr
            If .HasRows = True Then
                While .Read = True
                    LstLinkList.Items.Add(CStr(oRdr(0))).SubItems.Add(CStr(oRdr(1)))
                End While
            End If
        End With
        oRdr.Close()
        oRdr = Nothing

    End Sub

    Private Sub FormatList()
        If LstLinking.Columns.Count > 0 Then
            ' LstLinking has a single column, which is stretched to the panel width less 22
            ' pixels.
            LstLinking.Columns(0).Width = pnlList.Width - 22
        End If
        If LstLinkList.Columns.Count > 0 Then
            ' The two columns share the list width equally; a width of 300 gives (300 - 4) / 2 =
            ' 148 each. This expects a second column whenever there is a first.
            LstLinkList.Columns(0).Width = (LstLinkList.Width - 4) / 2
            LstLinkList.Columns(1).Width = LstLinkList.Columns(0).Width
        End If
    End Sub

    Private Sub FillList()
        LstLinking.Items.Clear()
        ' The old DataView is disposed and replaced by one built from the same query as the reader
        ' below, so ImportUnitMapping searches the current available units.
        If gbPiSP2 Then
            If Not IsNothing(clsImpMapping.mdvAvailUnit) Then
                clsImpMapping.mdvAvailUnit.Dispose()
                clsImpMapping.mdvAvailUnit = Nothing
            End If
            clsImpMapping.mdvAvailUnit = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("UNIT"))
        End If

        Dim oRdr As OleDbDataReader = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTarget("UNIT"), CommandBehavior.Default)
        Dim alistitem As System.Windows.Forms.ListViewItem
        With oRdr
            If .HasRows = True Then
                While .Read = True
                    alistitem = New ListViewItem
                    ' Column 3 goes into Tag and is used by BtnApply as the unit's NID; column 4
                    ' is the displayed name.
                    alistitem.Tag = oRdr(3)
                    alistitem.Text = CStr(oRdr(4))
                    LstLinking.Items.Add(alistitem)
                End While
            End If
        End With
        oRdr.Close()
        oRdr = Nothing
    End Sub
    Private Sub FillCombo()
        cmbAvalablelist.Items.Clear()
        Dim oRdr As OleDbDataReader
        Dim strSql As String
        strSql = goIMP_QueriesTarget.getUnlinkedTargetCombo("UNIT", 0)
        oRdr = goIMP_ConnectionTarget.ExecuteReader(strSql, CommandBehavior.Default)
        With oRdr
            If .HasRows = True Then
                While .Read = True
                    ' ItemData carries a prefix and a key. A row named "Percent" with Gid "X1"
                    ' gives "GX1", while the same row without a Gid gives "NPercent", so stripping
                    ' the prefix yields either the Gid or the name.
                    If Not IsDBNull(oRdr.Item("Unit_Gid")) Then
                        mbGidAvailable = True
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair((CStr(oRdr.Item("Unit_Name"))), "G" & (oRdr.Item("Unit_Gid"))))
                    Else
                        mbGidAvailable = False
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair((CStr(oRdr.Item("Unit_Name"))), "N" & (oRdr.Item("Unit_Name"))))
                    End If
                End While
            End If
        End With
        oRdr.Close()
        oRdr = Nothing
    End Sub

    ''' <summary>
    ''' Call this after the lists are refilled, since the labels and LstLinkList's first header show
    ''' current item counts.
    ''' </summary>
    Private Sub setCount()

        Dim xmlLngDoc As Xml.XmlDocument
        xmlLngDoc = GetLanguageFile("")
        Me.lblUnit.Text = GetLngStringValue(xmlLngDoc, "UNMATCHED_UNIT") & " (" & cmbAvalablelist.Items.Count & ")"
        Me.lblUnitList.Text = GetLngStringValue(xmlLngDoc, "MAP_TO") & " (" & Me.LstLinking.Items.Count & ")"
        Me.LstLinkList.Columns(0).Text = GetLngStringValue(xmlLngDoc, "UNMATCHED_UNIT") & " (" & LstLinkList.Items.Count & ")"
        xmlLngDoc = Nothing
    End Sub
#End Region

    Private Sub ImportUnitMapping()
        ''===========================================================================
        'This will take care of Unit
        ''===========================================================================
        Try
            Dim IMPFromName, IMPFromGID As String
            IMPFromGID = "Unmatched_Unit_GID"
            IMPFromName = "Unmatched_Unit"
            Dim strUnitGID, strUnitNid, strUnitName, strMappedUnitGID, strMappedUnitName As String
            Dim drMatchedUnit() As DataRow
            Dim bGidAvailable As Boolean = True
            ' Each item is selected in turn because the statements below read SelectedItem and
            ' cmbAvalablelist.Text. The combo is only refilled after the loop, so the indexes stay
            ' valid throughout.
            For iCnt As Integer = 0 To cmbAvalablelist.Items.Count - 1
                cmbAvalablelist.SelectedIndex = iCnt
                strMappedUnitGID = CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)
                strMappedUnitName = CStr(cmbAvalablelist.SelectedItem.Text)
                ' This flag comes from the current item's ItemData prefix.
                Dim bItemHasGid As Boolean = CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).StartsWith("G")
                ' For an item with a Gid, stored mappings are searched by Gid first and then by
                ' name if nothing matches. Items without a Gid are searched by name only.
                If bItemHasGid = True Then
                    bGidAvailable = True
                    drMatchedUnit = clsImpMapping.mdtbMappedUnit.Select(IMPFromGID & " ='" & RemoveQuotes(strMappedUnitGID) & "'")
                    If drMatchedUnit.Length = 0 Then
                        bGidAvailable = False
                        drMatchedUnit = clsImpMapping.mdtbMappedUnit.Select(IMPFromName & " ='" & RemoveQuotes(strMappedUnitName) & "'")
                    End If
                Else
                    bGidAvailable = False
                    drMatchedUnit = clsImpMapping.mdtbMappedUnit.Select(IMPFromName & " ='" & RemoveQuotes(strMappedUnitName) & "'")
                End If

                ' Items with no stored mapping are skipped, and only the first matching mapping
                ' row is used.
                If drMatchedUnit.Length > 0 Then
                    strUnitNid = ""
                    strUnitGID = drMatchedUnit(0)("Unit_GID").ToString
                    strUnitName = drMatchedUnit(0)("Unit").ToString

                    clsImpMapping.mdvAvailUnit.RowFilter = ""
                    ' Looks up the mapped unit among the currently available units by Gid. If it
                    ' is no longer listed there, the item is left unlinked.
                    clsImpMapping.mdvAvailUnit.RowFilter = "Unit_GId='" & strUnitGID & "'"
                    If clsImpMapping.mdvAvailUnit.Count > 0 Then
                        strUnitNid = clsImpMapping.mdvAvailUnit(0)("Unit_NID")
                        ' Runs the same statements as BtnApply, but with the stored unit name
                        ' instead of a list selection and the NID from the view. No new mapping is
                        ' inserted, because this one came from the stored mappings.
                        If gbExcelorMDB Then
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(strUnitName), bItemHasGid))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpadateIUS("UNIT", CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), RemoveQuotes(strUnitName)))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())
                        Else
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("UNIT", RemoveQuotes(CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(strUnitName), bItemHasGid))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("UNIT", RemoveQuotes(cmbAvalablelist.Text), CInt(strUnitNid), False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(strUnitNid), 1, True, False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(strUnitNid), 1, True, True))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
                        End If
                    End If
                End If
            Next iCnt
            ' Clears the filter so that later lookups see the whole view again.
            clsImpMapping.mdvAvailUnit.RowFilter = ""
        Catch ex As Exception
            ' Any exception ends the loop early. The reload below still runs, so the controls show
            ' the links made before the failure.
            ShowErrorMessage(ex)
        Finally
        End Try
        FillCombo()
        FillLinkList()
        setCount()

    End Sub
#End Region
End Class
