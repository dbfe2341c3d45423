' Drives the indicator-matching step of an import wizard: unmatched indicators go into a combo
' box, target indicators into LstLinking, and a two-column list into LstLinkList, each filled by a
' reader query from AppGeneral.goIMP_QueriesTarget run on goIMP_ConnectionTarget. Apply links the
' chosen combo entry to the selected LstLinking entry through a chain of update statements whose
' shape depends on AppGeneral.gbExcelorMDB. When AppGeneral.gbPiSP2 is set, each link is also
' recorded through clsImpMapping, written to the mapping file before moving to another step, and
' replayed on load by ImportINDMapping. Each change ends by re-reading the combo and link list and
' refreshing the count labels.
Option Explicit On 

Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Data

Public Class frmIMP_IndMatch
    Inherits RTLForm

    ''' <summary>
    ''' Created on the first ApplyUserPreferences call and reused on later activations.
    ''' </summary>
    Private oTooltip As System.Windows.Forms.ToolTip
    Dim mdtbMappedValues As DataTable
    ''' <summary>
    ''' FillCombo overwrites this for every row it reads, so after a fill it reflects only the last
    ''' row.
    ''' </summary>
    Dim mbGidAvailable As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' RightToLeft is given an Integer, and 1 corresponds to RightToLeft.Yes. Because this
        ' block runs only when gbRTL is True, i is always 1 when it is used.
        If AppGeneral.gbRTL = True Then
            pnlMain.Mirrored = AppGeneral.gbRTL
            Dim i As Integer
            If AppGeneral.gbRTL = True Then i = 1
            lblIndicator.RightToLeft = i
            cmbAvalablelist.RightToLeft = i
            lblMatchIndicator.RightToLeft = i
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            PnlCombo.Mirrored = AppGeneral.gbRTL
            LstLinking.Mirrored = AppGeneral.gbRTL
            LstLinkList.Mirrored = AppGeneral.gbRTL
        End If
    End Sub

#Region "Form Handling Methods & Event Procedures"

    Private Sub frmIMP_IndMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so fonts, captions and the Apply button's enabled state are
        ' re-read each time the user returns to this tab.
        ApplyUserPreferences()
    End Sub

    Private Sub frmIMP_IndMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        ' The combo must be filled first, because its item count decides whether the lists and
        ' saved mappings are loaded below.
        FillCombo()

        If AppGeneral.gbPiSP2 = True Then
            ' Ensures the mapping file exists before mappings are recorded or replayed in this
            ' step.
            clsImpMapping.CheckAndCreateImpMappedFile(AppGeneral.gsIMPMappingFile)
        End If

        ' With no unmatched indicators, both lists stay empty and only the count labels are set.
        If cmbAvalablelist.Items.Count > 0 Then
            FillList()
            FillLinkList()

            If AppGeneral.gbPiSP2 = True Then
                ' Must come after FillList, which rebuilds clsImpMapping.mdvAvailIND under the
                ' same gbPiSP2 condition; ImportINDMapping filters that view to find target NIds.
                ImportINDMapping()
            End If
        End If

        setCount()
        ' Finish stays disabled, so this step is left through Next, Previous, form selection or
        ' Cancel.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>
    ''' Links the combo entry to the first selected LstLinking item. Nothing is written unless the
    ''' combo has text and at least one list item is selected.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        If cmbAvalablelist.Text.Length = 0 Then
            Exit Sub
        End If

        If LstLinking.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        '-----------------------------FOR MDB

        Dim bUpdateValue As Boolean

        ' In this branch the combo ItemData is passed with only its prefix letter removed: "G12"
        ' becomes "12", and "NRate" becomes "Rate".
        If AppGeneral.gbExcelorMDB = True Then
            '---------------------------MDB
            If AppGeneral.gbPiSP2 = True Then

                clsImpMapping.InsertRecordInINDMapping(AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
            End If

            ' UpdateStatus always receives True here. The other branch passes a flag taken from
            ' the ItemData prefix.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("IND", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), True))

            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpadateIUS("IND", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text)))


            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MAP_IUS())

        Else
            '----------------------------FOR EXCEL 

            Dim sIndicatorGid As String = CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1)
            ' FillCombo writes only the "G" and "N" prefixes, so exactly one of these lines sets
            ' the flag. For example, "G12" gives True and "NRate" gives False.
            If sIndicatorGid = "N" Then bUpdateValue = False
            If sIndicatorGid = "G" Then bUpdateValue = True

            If AppGeneral.gbPiSP2 = True Then

                ' When the selected item has no GId, the mapping is saved with an empty GId
                ' and only the name.
                If bUpdateValue = True Then
                    clsImpMapping.InsertRecordInINDMapping(AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
                Else
                    clsImpMapping.InsertRecordInINDMapping(AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, "", cmbAvalablelist.Text)
                End If
            End If

            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("IND", AppGeneral2.RemoveQuotes(CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), LstLinking.SelectedItems(0).Text, bUpdateValue))

            ' LinkIndicator receives the combo's display text and the list item's Tag.
            ' ImportINDMapping passes Indicator_NID in the same position.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.LinkIndicator("IND", AppGeneral2.RemoveQuotes(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).Text), LstLinking.SelectedItems(0).Tag, False))

            ' UpdateIUSUM runs twice, differing only in its last flag, and is followed by
            ' UpdateIUSUM_IUSNID for both flag values. ImportINDMapping repeats this same
            ' sequence.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), LstLinking.SelectedItems(0).Tag, 0, True, False))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), LstLinking.SelectedItems(0).Tag, 0, True, True))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))

        End If

        ' The combo and link list are re-queried so they reflect the statements just run.
        ' LstLinking is not reloaded here.
        FillCombo()
        FillLinkList()
        setCount()

    End Sub

#Region "DI5 Navigation Control click events"

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' The current mappings are written to the XML file before moving forward. Previous does
        ' not write them.
        If AppGeneral.gbPiSP2 = True Then
            clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        End If

        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The wizard tab is removed only when the user answers Yes.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then

            AppGeneral.gfrmMain.RemoveTabPage((AppGeneral.gfrmMain.TabControlMain.SelectedTab))

        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    ''' <summary>
    ''' Jumping to another step through the selector saves the mappings just as Next does.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If AppGeneral.gbPiSP2 = True Then
            clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        End If

        AppGeneral.FindAndDisplayThisAppForm("IMP", sFormName)
    End Sub

#End Region

#End Region

#Region "Other Event Procedures"

    ''' <summary>
    ''' Both panels share FormatList, so resizing either one re-sizes the columns of both lists.
    ''' </summary>
    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        FormatList()
    End Sub
    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlLnkList.Resize
        FormatList()
    End Sub

    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub

    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub

#End Region

#Region " Methods"
    ''' <summary>
    ''' Uses getUnlinkedTargetCombo with 1, while the combo uses 0. The first column becomes the
    ''' item text and the second becomes its subitem, which fills the two columns that FormatList
    ''' sizes.
    ''' </summary>
    Private Sub FillLinkList()
        LstLinkList.Items.Clear()

        Dim sSQL As String = ""
        Dim oRs As OleDbDataReader
        sSQL = AppGeneral.goIMP_QueriesTarget.getUnlinkedTargetCombo("IND", 1)
        oRs = AppGeneral.goIMP_ConnectionTarget.ExecuteReader(sSQL, CommandBehavior.Default)

        If oRs.HasRows = True Then
            While oRs.Read
                LstLinkList.Items.Add(oRs(0)).SubItems.Add(oRs(1))
            End While
        End If

        ' The reader is closed whether or not it returned rows.
        oRs.Close()

    End Sub

    Private Sub FillList()

        LstLinking.Items.Clear()

        'delete mdv 
        If AppGeneral.gbPiSP2 = True Then
            ' The previous view is disposed before it is replaced. It lives in a shared
            ' clsImpMapping field that ImportINDMapping filters.
            If Not IsNothing(clsImpMapping.mdvAvailIND) Then
                clsImpMapping.mdvAvailIND.Dispose()
                clsImpMapping.mdvAvailIND = Nothing
            End If

            ' Built from the same getUnlinkedTarget query as the reader below, so the view and
            ' LstLinking list the same rows.
            clsImpMapping.mdvAvailIND = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(AppGeneral.goIMP_QueriesTarget.getUnlinkedTarget("IND"))
        End If

        Dim sSQL As String

        Dim oRS As OleDbDataReader
        Dim lstItem As ListViewItem

        sSQL = AppGeneral.goIMP_QueriesTarget.getUnlinkedTarget("IND")
        oRS = AppGeneral.goIMP_ConnectionTarget.ExecuteReader(sSQL, CommandBehavior.Default)

        With oRS
            If .HasRows = True Then
                Do While .Read
                    lstItem = New ListViewItem
                    ' Apply passes the Tag from column 3 to LinkIndicator and UpdateIUSUM, and it
                    ' passes the Text from column 4 to UpdateStatus.
                    lstItem.Tag = .Item(3)
                    lstItem.Text = .Item(4)
                    LstLinking.Items.Add(lstItem)
                Loop
            End If
            .Close()
        End With
    End Sub

    Private Sub FillCombo()
        cmbAvalablelist.Items.Clear()
        Dim sSQL As String
        Dim oRS As OleDbDataReader
        sSQL = AppGeneral.goIMP_QueriesTarget.getUnlinkedTargetCombo("IND", 0)
        oRS = AppGeneral.goIMP_ConnectionTarget.ExecuteReader(sSQL, CommandBehavior.Default)

        With oRS
            If .HasRows = True Then
                Do While (.Read)

                    ' The prefix letter records whether a GId exists. "G" + GId is used when it
                    ' does, and "N" + name when it does not, so Substring(1) yields either the GId
                    ' or the name.
                    If (IsDBNull(.Item("Indicator_GId")) = False) Then
                        mbGidAvailable = True
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair(.Item("Indicator_Name"), "G" & .Item("Indicator_GId")))
                    Else
                        mbGidAvailable = False
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair(.Item("Indicator_Name"), "N" & .Item("Indicator_Name")))
                    End If
                Loop
            End If
            .Close()
        End With


    End Sub

    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        ' The language file is reloaded on each call and used for every caption set below.
        Dim oLanguageFile As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLanguageFile, "IMP_STEP_3")

        AppGeneral.SetToolBarText(oLanguageFile, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrIMPForms
        AppGeneral.SetNavigationBarText(oLanguageFile, uc_DI5_NavigationBar1)
        LstLinkList.Columns.Item(1).Text = AppGeneral2.GetLngStringValue(oLanguageFile, "MAP_TO")
        LstLinking.Columns.Item(0).Text = AppGeneral2.GetLngStringValue(oLanguageFile, "INDICATOR")

        ' Apply is enabled only while AppGeneral.gbIMP_Process is True.
        BtnApply.Enabled = AppGeneral.gbIMP_Process

        If oTooltip Is Nothing Then oTooltip = New ToolTip
        oTooltip.SetToolTip(BtnApply, AppGeneral2.GetLngStringValue(oLanguageFile, "APPLY"))
        
        oLanguageFile = Nothing

    End Sub
#End Region

    ''' <summary>
    ''' Counts are read at call time, so this must follow any refill. For example, 3 combo items
    ''' give the unmatched-indicators caption followed by "(3)".
    ''' </summary>
    Private Sub setCount()
        Dim oLanguageFile As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        Me.lblMatchIndicator.Text = AppGeneral2.GetLngStringValue(oLanguageFile, "MAP_TO") & " (" & Me.LstLinking.Items.Count & ")"
        Me.lblIndicator.Text = AppGeneral2.GetLngStringValue(oLanguageFile, "UNMATCHED_INDICATORS") & " (" & Me.cmbAvalablelist.Items.Count & ")"
        Me.LstLinkList.Columns.Item(0).Text = AppGeneral2.GetLngStringValue(oLanguageFile, "UNMATCHED_INDICATORS") & " (" & Me.LstLinkList.Items.Count & ")"
        oLanguageFile = Nothing
    End Sub

    Private Sub FormatList()

        If LstLinking.Columns.Count > 0 Then
            ' The column spans the panel less 22 pixels. For example, a 400-pixel panel gives a
            ' 378-pixel column.
            LstLinking.Columns(0).Width = pnlList.Width - 22
        End If

        If LstLinkList.Columns.Count > 0 Then

            ' The division yields a Double, which is converted to Integer with banker's rounding.
            ' For example, a 401-pixel panel gives 200.5, stored as 200, and column 1 copies that
            ' width.
            LstLinkList.Columns(0).Width = pnlLnkList.Width / 2
            LstLinkList.Columns(1).Width = LstLinkList.Columns(0).Width
        End If

    End Sub

    Private Sub updateIUSUM()
        ' Runs only the False variant of UpdateIUSUM_IUSNID.
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
    End Sub


    'Pi SP2 functionality
    Private Sub ImportINDMapping()
        ' Replays saved mappings. Each combo item is looked up in clsImpMapping.mdtbMappedIND, and
        ' on a hit the target is found in mdvAvailIND and the same statements as Apply are run
        ' against it.
        Try
            Const cUnmappedIndGId As String = "Unmatched_Indicator_GID"
            Const cUnmappedInd As String = "Unmatched_Indicator"

            Dim sIndGIdColName As String = cUnmappedIndGId
            Dim sIndColName As String = cUnmappedInd
            Dim bWithIndGId As Boolean = True

            For iMappedRowNum As Integer = 0 To cmbAvalablelist.Items.Count - 1

                ' Each item is selected in turn because the statements below read SelectedItem and
                ' cmbAvalablelist.Text rather than the loop variable.
                cmbAvalablelist.SelectedIndex = iMappedRowNum

                ' For an "N" item this holds the name, not a GId, because FillCombo stores the
                ' name after the prefix.
                Dim sMapedIndGId As String = CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)
                Dim sMapedInd As String = cmbAvalablelist.SelectedItem.Text
                Dim dr() As DataRow
                Dim bItemHasGid As Boolean = (CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1) = "G")

                ' GId items are matched by GId first, then by name if that finds no row. Items
                ' without a GId are matched by name only. Values pass through RemoveQuotes before
                ' being placed between the filter's single quotes.
                If bItemHasGid = True Then
                    bWithIndGId = True
                    dr = clsImpMapping.mdtbMappedIND.Select(sIndGIdColName & " ='" & AppGeneral2.RemoveQuotes(sMapedIndGId) & "'")
                    If dr.Length = 0 Then
                        bWithIndGId = False
                        dr = clsImpMapping.mdtbMappedIND.Select(sIndColName & " ='" & AppGeneral2.RemoveQuotes(sMapedInd) & "'")
                    End If
                Else
                    bWithIndGId = False
                    dr = clsImpMapping.mdtbMappedIND.Select(sIndColName & " ='" & AppGeneral2.RemoveQuotes(sMapedInd) & "'")
                End If


                ' Only the first matching row is used, even if several rows match.
                If dr.Length > 0 Then

                    Dim sIND_NId As String = ""
                    Dim sIndGid As String = dr(0).Item("Indicator_GID").ToString
                    Dim sInd As String = dr(0).Item("Indicator").ToString

                    clsImpMapping.mdvAvailIND.RowFilter = ""
                    ' The saved row's Indicator_GID selects the target. If the target is no longer
                    ' in the view, the mapping is skipped.
                    clsImpMapping.mdvAvailIND.RowFilter = "Indicator_GId='" & sIndGid & "'"

                    If clsImpMapping.mdvAvailIND.Count > 0 Then

                        'Get Indicator NId
                        sIND_NId = clsImpMapping.mdvAvailIND.Item(0).Item("Indicator_NID")

                        If AppGeneral.gbExcelorMDB = True Then

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("IND", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(sInd), bItemHasGid))

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpadateIUS("IND", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(sInd)))

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MAP_IUS())

                        Else

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("IND", AppGeneral2.RemoveQuotes(CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), AppGeneral2.RemoveQuotes(sInd), bItemHasGid))


                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.LinkIndicator("IND", AppGeneral2.RemoveQuotes(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).Text), AppGeneral2.RemoveQuotes(sIND_NId), False))

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), AppGeneral2.RemoveQuotes(sIND_NId), 0, True, False))

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), AppGeneral2.RemoveQuotes(sIND_NId), 0, True, True))

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
                        End If

                    End If
                End If

            Next

            ' Clears the filter so later users of the shared view see every row.
            clsImpMapping.mdvAvailIND.RowFilter = ""

        Catch oEx As Exception
            ' An exception ends the whole loop. The refresh below still runs because it sits after
            ' the Try block.
            AppGeneral.ShowErrorMessage(oEx)
        Finally
        End Try

        FillCombo()
        FillLinkList()
        setCount()

    End Sub

End Class
