' Lets the user link area records that the import could not match to areas already in the target
' database, and links some of them automatically. On load, FillCombo fills the unmatched list and
' FillList fills the list of free target areas. ImportAreaByID then links items whose ID equals a
' target's Area_ID, and when gbPiSP2 is set, ImportAreaMapping replays links saved in
' clsImpMapping. BtnApply links one selected pair by hand and adds it to LstLinkList. Each link
' runs different statements on goIMP_ConnectionTarget depending on gbExcelorMDB, and moving on
' writes the saved links to the mapping file first.
Option Strict Off
Option Explicit On
Imports System.Xml

Public Class frmIMP_AreaMatch

    ''' <summary>
    ''' After the designer setup, mirrors the panels, lists and bars only when gbRTL is set;
    ''' otherwise the designer layout is kept.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If AppGeneral.gbRTL Then
            pnlMain.Mirrored = AppGeneral.gbRTL
            ' Inside this block gbRTL is True, so IIf always yields 1, which is RightToLeft.Yes.
            lblArea.RightToLeft = IIf(AppGeneral.gbRTL = True, 1, 0)
            lblAreaList.RightToLeft = IIf(AppGeneral.gbRTL = True, 1, 0)
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            PnlCombo.Mirrored = AppGeneral.gbRTL
            LstLinking.Mirrored = AppGeneral.gbRTL
            LstLinkList.Mirrored = AppGeneral.gbRTL
            LstUnmatchedArea.Mirrored = AppGeneral.gbRTL
        End If
    End Sub

#Region "Declarations"
    ''' <summary>
    ''' Created the first time ApplyUserPreferences runs and reused on later activations, so
    ''' repeated activation does not create new tooltips.
    ''' </summary>
    Private toolTip1 As ToolTip
#End Region

#Region "Form & UI"

    ''' <summary>
    ''' Runs on every activation, so captions and BtnApply's state pick up changes to the language
    ''' or to gbIMP_Process made while another form was shown.
    ''' </summary>
    Private Sub frmIMP_AreaMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' Order matters here. FillCombo must fill LstUnmatchedArea before the count check, and
    ''' FillList must build clsImpMapping.mdvAvailArea before ImportAreaMapping disposes and
    ''' rebuilds it. ImportAreaByID runs before the saved mappings are replayed. When nothing is
    ''' unmatched, the target list stays empty.
    ''' </summary>
    Private Sub frmIMP_AreaMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor

        ' This step offers no toolbar actions, so every toolbar button is disabled.
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        FillCombo()
        If AppGeneral.gbPiSP2 Then
            clsImpMapping.CheckAndCreateImpMappedFile(AppGeneral.gsIMPMappingFile)
        End If
        If LstUnmatchedArea.Items.Count > 0 Then
            FillList()
            ImportAreaByID()
            If AppGeneral.gbPiSP2 Then
                ImportAreaMapping()
            End If
        End If
        FormatList()
        setCount()

        Me.Cursor = Cursors.Default
        ' Finish stays disabled on this step, and its handler does nothing.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>
    ''' The saved links are written to the mapping file before leaving, so links made on this step
    ''' are kept when moving forward.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If AppGeneral.gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        End If
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Only a Yes answer closes the tab; No or Cancel keeps the wizard open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Next and the form selector, going back does not write the mapping file.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' did Nothing
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If AppGeneral.gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        End If
        AppGeneral.FindAndDisplayThisAppForm("IMP", sFormName)
    End Sub

    ''' <summary>
    ''' Only the first selected item of each list is used. FillLinkList must run before FillCombo,
    ''' because FillCombo clears LstUnmatchedArea and with it the selection that FillLinkList reads.
    ''' LstLinking is not refilled here, so the linked target stays listed.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        If LstUnmatchedArea.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If LstLinking.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        If AppGeneral.gbExcelorMDB Then
            If AppGeneral.gbPiSP2 Then
                Dim strlinkArea As String
                Dim strLinkArea_Nid As String
                Dim strUnmappedArea As String
                Dim strUnmappedArea_Nid As String
                Dim strArea As String
                ' In this branch the unmatched Nid passed to the mapping is the item's Tag
                ' (Area_GId from FillCombo), while the other branch passes an empty string.
                strlinkArea_Nid = RemoveQuotes(LstLinking.SelectedItems(0).SubItems(1).Text)
                strlinkArea = RemoveQuotes(LstLinking.SelectedItems(0).Text)
                strUnmappedArea = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text)
                strUnmappedArea_Nid = LstUnmatchedArea.SelectedItems(0).Tag
                strArea = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).Text)

                clsImpMapping.InsertArea_Mapping(strlinkArea, strlinkArea_Nid, strUnmappedArea, strArea, strUnmappedArea_Nid)
            End If
            ' Excel or MDB sources are linked by a single status update, keyed on the unmatched
            ' area ID and the target's Area_NId (the Tag set in FillList).
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text), LstLinking.SelectedItems(0).Tag, False))
        Else
            If AppGeneral.gbPiSP2 Then
                Dim strlinkArea As String
                Dim strLinkArea_Nid As String
                Dim strUnmappedArea As String
                Dim strUnmappedArea_Nid As String
                Dim strArea As String
                strlinkArea_Nid = RemoveQuotes(LstLinking.SelectedItems(0).SubItems(1).Text)
                strlinkArea = RemoveQuotes(LstLinking.SelectedItems(0).Text)
                strUnmappedArea = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text)
                strUnmappedArea_Nid = ""
                strArea = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).Text)
                clsImpMapping.InsertArea_Mapping(strlinkArea, strlinkArea_Nid, strUnmappedArea, strArea, strUnmappedArea_Nid)
            End If
            ' Other sources take three statements. The link is made by the unmatched area's name,
            ' the status update uses the target's name rather than its Nid, and FillAreainData
            ' then points the data rows at the target Nid.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("AREA", RemoveQuotes(LstUnmatchedArea.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text), RemoveQuotes(LstLinking.SelectedItems(0).Text), False))
            FillAreainData()
        End If

        FillLinkList()
        FillCombo()
        setCount()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        FormatList()
    End Sub

    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnnLnkList.Resize
        FormatList()
    End Sub

    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick, LstUnmatchedArea.ColumnClick, LstLinkList.ColumnClick
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' The link list and the button keep their heights, and the rest is split: half goes to
    ''' PnlCombo, and the remainder, less the label and a 10-pixel gap, goes to the unmatched panel.
    ''' Example, if the panels take the heights set: pnlMain 600, pnnLnkList 200 and BtnApply 24
    ''' leave 366, so PnlCombo gets 183. With a 20-pixel label, PnlUnmatchedArea gets 153 and
    ''' pnlList gets 157.
    ''' </summary>
    Private Sub frmIMP_AreaMatch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim iTotalHt As Integer
        iTotalHt = pnlMain.Height - (pnnLnkList.Height + BtnApply.Height + 10)
        PnlCombo.Height = iTotalHt / 2
        iTotalHt = iTotalHt - PnlCombo.Height - lblAreaList.Height - 10
        PnlUnmatchedArea.Height = iTotalHt
        pnlList.Height = iTotalHt + 4   'Added 4 for border
    End Sub

    Public Sub ApplyUserPreferences()
        Dim xmlDoc As XmlDocument
        ApplyFont(Me)

        xmlDoc = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "IMP_STEP_7")
        SetToolBarText(xmlDoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrIMPForms
        SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)
        LstUnmatchedArea.Columns(0).Text = GetLngStringValue(xmlDoc, "AREA")
        LstUnmatchedArea.Columns(1).Text = GetLngStringValue(xmlDoc, "AREA_ID")
        LstUnmatchedArea.Columns(2).Text = GetLngStringValue(xmlDoc, "LEVEL")

        LstLinking.Columns(0).Text = GetLngStringValue(xmlDoc, "AREA")
        LstLinking.Columns(1).Text = GetLngStringValue(xmlDoc, "AREA_ID")
        LstLinking.Columns(2).Text = GetLngStringValue(xmlDoc, "LEVEL")
        LstLinkList.Columns(1).Text = GetLngStringValue(xmlDoc, "MAP_TO")
        ' Apply is usable only while gbIMP_Process is set.
        BtnApply.Enabled = gbIMP_Process
        If toolTip1 Is Nothing Then toolTip1 = New ToolTip
        toolTip1.SetToolTip(BtnApply, GetLngStringValue(xmlDoc, "APPLY"))
        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Appends the current item counts to the localized captions, for example "(5)" when five areas
    ''' remain unmatched. It is called after every change to the lists so the numbers stay current.
    ''' </summary>
    Private Sub setCount()
        Dim xlDic As XmlDocument

        xlDic = GetLanguageFile("")
        lblArea.Text = GetLngStringValue(xlDic, "UNMATCHED_AREA") & " (" & LstUnmatchedArea.Items.Count & ")"
        lblAreaList.Text = GetLngStringValue(xlDic, "MAP_TO") & " (" & LstLinking.Items.Count & ")"
        LstLinkList.Columns(0).Text = GetLngStringValue(xlDic, "UNMATCHED_AREA") & " (" & LstLinkList.Items.Count & ")"
        xlDic = Nothing
    End Sub

#End Region

#Region "List"
    ''' <summary>
    ''' Splits each list's width across its columns and trims the last column by 5 pixels. Example:
    ''' a pnlList 300 wide gives LstLinking columns of 100, 100 and 95, and a pnnLnkList 400 wide
    ''' gives LstLinkList columns of 200 and 195. The Columns.Count checks skip lists that have no
    ''' columns yet.
    ''' </summary>
    Private Sub FormatList()
        If LstLinking.Columns.Count > 0 Then
            LstLinking.Columns(0).Width = pnlList.Width / 3
            LstLinking.Columns(1).Width = pnlList.Width / 3
            LstLinking.Columns(2).Width = LstLinking.Columns(1).Width - 5
        End If

        If LstLinkList.Columns.Count > 0 Then
            LstLinkList.Columns(0).Width = pnnLnkList.Width / 2
            LstLinkList.Columns(1).Width = LstLinkList.Columns(0).Width - 5
        End If

        If LstUnmatchedArea.Columns.Count > 0 Then
            LstUnmatchedArea.Columns(0).Width = PnlUnmatchedArea.Width / 3
            LstUnmatchedArea.Columns(1).Width = PnlUnmatchedArea.Width / 3
            LstUnmatchedArea.Columns(2).Width = LstUnmatchedArea.Columns(1).Width - 5
        End If
    End Sub

    ''' <summary>
    ''' Sets the localized captions of the first column of LstLinking and LstLinkList, only when
    ''' LstLinking has columns. setCount later replaces LstLinkList's first caption with its count
    ''' text.
    ''' </summary>
    Private Sub SetlistCaption()
        Dim xlDoc As XmlDocument
        If LstLinking.Columns.Count > 0 Then
            xlDoc = GetLanguageFile("")
            LstLinking.Columns(0).Text = GetLngStringValue(xlDoc, "AREA")
            LstLinkList.Columns(0).Text = GetLngStringValue(xlDoc, "LINKEDLIST")
            xlDoc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds LstLinking from the unlinked-target query. Each item's Tag holds Area_NId, which
    ''' the link statements use as the target key.
    ''' </summary>
    Private Sub FillList()
        LstLinking.Items.Clear()

        Dim itm As ListViewItem
        If AppGeneral.gbPiSP2 Then
            ' When gbPiSP2 is set, the previous view is disposed and replaced by a fresh view from
            ' the same query, which ImportAreaMapping relies on.
            If Not IsNothing(clsImpMapping.mdvAvailArea) Then
                clsImpMapping.mdvAvailArea.Dispose()
                clsImpMapping.mdvAvailArea = Nothing
            End If

            clsImpMapping.mdvAvailArea = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("AREA"))
        End If

        Dim drTrg As OleDb.OleDbDataReader
        drTrg = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTarget("AREA"), CommandBehavior.Default)
        With drTrg
            If .HasRows Then
                While .Read
                    itm = New ListViewItem
                    itm.Tag = .Item("Area_NId")
                    itm.Text = .Item("Area_Name")
                    With LstLinking.Items.Add(itm)
                        LstLinking.Items(.Index).SubItems.Add(drTrg.Item("Area_Id"))
                        LstLinking.Items(.Index).SubItems.Add(drTrg.Item("Area_Level"))
                    End With
                End While
            End If
            ' The reader is closed after all rows are read, so the connection is free for the next
            ' command.
            .Close()
        End With

        drTrg = Nothing
    End Sub

    ''' <summary>
    ''' Reloads LstUnmatchedArea from the unlinked-target combo query with argument 0. Each item's
    ''' Tag holds Area_GId, with ID and level as subitems. Clearing the list first drops any
    ''' selection, so callers must read the selection before calling it.
    ''' </summary>
    Private Sub FillCombo()

        LstUnmatchedArea.Items.Clear()

        Dim itm As ListViewItem

        Dim drTrg As OleDb.OleDbDataReader
        Dim strQuery As String
        strQuery = goIMP_QueriesTarget.getUnlinkedTargetCombo("AREA", 0)


        drTrg = goIMP_ConnectionTarget.ExecuteReader(strQuery, CommandBehavior.Default)
        With drTrg
            If .HasRows Then
                While .Read
                    itm = New ListViewItem
                    itm.Tag = .Item("Area_GId")
                    itm.Text = .Item("Area_Name")
                    With LstUnmatchedArea.Items.Add(itm)
                        ' A null Area_Id or Area_Level becomes an empty subitem, so each row keeps
                        ' the three columns that FillLinkList and the import loops index.
                        LstUnmatchedArea.Items(.Index).SubItems.Add(IIf(IsDBNull(drTrg.Item("Area_Id")), "", drTrg.Item("Area_Id")))
                        LstUnmatchedArea.Items(.Index).SubItems.Add(IIf(IsDBNull(drTrg.Item("Area_Level")), "", drTrg.Item("Area_Level")))
                    End With
                End While
            End If
            .Close()
        End With

        drTrg = Nothing
    End Sub


    ''' <summary>
    ''' Appends one row pairing the selected unmatched area with the selected target, each shown as
    ''' "name / ID / level", for example "North / 12 / 2" against "North / 12 / 2". Both branches
    ''' build the same row. A selection is needed in both lists.
    ''' </summary>
    Private Sub FillLinkList()
        If AppGeneral.gbExcelorMDB Then
            With LstLinkList.Items.Add(LstUnmatchedArea.SelectedItems(0).Text & " / " & LstUnmatchedArea.SelectedItems(0).SubItems(1).Text & " / " & LstUnmatchedArea.SelectedItems(0).SubItems(2).Text)
                LstLinkList.Items(.Index).SubItems.Add(LstLinking.SelectedItems(0).Text & " / " & LstLinking.SelectedItems(0).SubItems(1).Text & " / " & LstLinking.SelectedItems(0).SubItems(2).Text)
            End With
        Else
            With LstLinkList.Items.Add(LstUnmatchedArea.SelectedItems(0).Text & " / " & LstUnmatchedArea.SelectedItems(0).SubItems(1).Text & " / " & LstUnmatchedArea.SelectedItems(0).SubItems(2).Text)
                LstLinkList.Items(.Index).SubItems.Add(LstLinking.SelectedItems(0).Text & " / " & LstLinking.SelectedItems(0).SubItems(1).Text & " / " & LstLinking.SelectedItems(0).SubItems(2).Text)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Used only for sources that are not Excel or MDB: points the data rows of the unmatched area
    ''' ID at the selected target's Area_NId.
    ''' </summary>
    Private Sub FillAreainData()
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateDataArea(RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text), LstLinking.SelectedItems(0).Tag))
    End Sub

    ''' <summary>
    ''' Replays saved links. For each unmatched item it looks up clsImpMapping.mdtbMappedArea by the
    ''' item's ID subitem, then looks for a free target with the saved Area_ID and links it the same
    ''' way BtnApply does.
    ''' </summary>
    Private Sub ImportAreaMapping()
        Dim strUnmatchedArea As String = "Unmatched_Area_ID"
        Try
            Dim strAreaName As String = ""
            Dim strAreaID As String = ""
            Dim strAreaUID As String = ""
            Dim strAreaLevel As String
            Dim drRows() As DataRow
            For Each LstItem As ListViewItem In LstUnmatchedArea.Items
                Dim strUnMatchedAreaNid As String = RemoveQuotes(LstItem.SubItems(1).Text)
                Dim varUnmatchedAreaID As String = LstItem.Tag.ToString()
                Dim strUnmatchedAreaName As String = RemoveQuotes(LstItem.Text)
                Dim strUnmatchedAreaLevel As String = LstItem.SubItems(2).Text

                ' Only the first saved row for an ID is used.
                drRows = clsImpMapping.mdtbMappedArea.Select(strUnmatchedArea & " ='" & RemoveQuotes(strUnMatchedAreaNid) & "'")

                If drRows.Length > 0 Then
                    Dim strAreaNId As String = ""
                    strAreaID = drRows(0).Item("Area_ID").ToString()
                    strAreaUID = drRows(0).Item("Area_GID").ToString()

                    ' The view is rebuilt for each matched item, so every lookup reads the current
                    ' result of the unlinked-target query rather than rows taken before the loop.
                    ' Dispose needs mdvAvailArea to be set, which FillList does when gbPiSP2 is
                    ' set.
                    clsImpMapping.mdvAvailArea.Dispose()
                    clsImpMapping.mdvAvailArea = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("AREA"))
                    clsImpMapping.mdvAvailArea.RowFilter = ""
                    clsImpMapping.mdvAvailArea.RowFilter = "Area_ID='" & strAreaID & "'"
                    ' If the saved target is no longer among the free targets, the item stays
                    ' unmatched and no row is added.
                    If clsImpMapping.mdvAvailArea.Count > 0 Then
                        strAreaNId = clsImpMapping.mdvAvailArea(0).Item("Area_NID")
                        strAreaName = clsImpMapping.mdvAvailArea(0).Item("Area_Name")
                        strAreaLevel = clsImpMapping.mdvAvailArea(0).Item("Area_Level")

                        With LstLinkList.Items.Add(strUnmatchedAreaName & " / " & strUnMatchedAreaNid & " / " & strUnmatchedAreaLevel)
                            LstLinkList.Items(.Index).SubItems.Add(strAreaName & " / " & strAreaID & " / " & strAreaLevel)
                        End With
                        If AppGeneral.gbExcelorMDB Then
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(strUnMatchedAreaNid), strAreaNId, False))
                        Else
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("AREA", RemoveQuotes(strUnmatchedAreaName), strAreaNId, False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(strUnMatchedAreaNid), RemoveQuotes(strAreaName), False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateDataArea(RemoveQuotes(strUnMatchedAreaNid), strAreaNId))
                        End If
                    End If
                End If
            Next
            clsImpMapping.mdvAvailArea.RowFilter = ""
        Catch ex As Exception
            ' Any exception ends the loop and is shown to the user. Links made before it are kept,
            ' and the lists are still refreshed below.
            AppGeneral.ShowErrorMessage(ex)
        Finally

        End Try
        ' The reload drops the items linked above from the unmatched list.
        FillCombo()
        setCount()
    End Sub

    ''' <summary>
    ''' Links each unmatched area to the first free target whose Area_ID equals the unmatched area
    ''' ID, the same way as a manual link.
    ''' </summary>
    Private Sub ImportAreaByID()
        ' The view is taken once before the loop, so links made during the loop do not change its
        ' rows; each item only sets the view's filter.
        Dim dvAreaID As DataView
        Dim strUnmatchedArea As String = "Unmatched_Area_ID"
        Try
            dvAreaID = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("AREA"))
            Dim strAreaNId As String
            For Each LstItem As ListViewItem In LstUnmatchedArea.Items
                Dim strUnMatchedAreaNId As String = RemoveQuotes(LstItem.SubItems(1).Text)
                Dim varUnmatchedAreaID As String = LstItem.Tag.ToString()
                Dim strUnmatchedAreaName As String = RemoveQuotes(LstItem.Text)
                Dim strUnmatchedAreaLevel As String = LstItem.SubItems(2).Text

                dvAreaID.RowFilter = ""
                dvAreaID.RowFilter = "Area_ID='" & strUnMatchedAreaNId & "'"
                ' When several targets share the ID, the first row of the filtered view is linked.
                If dvAreaID.Count > 0 Then
                    strAreaNId = dvAreaID(0).Item("Area_NID")
                    If AppGeneral.gbExcelorMDB Then
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(strUnMatchedAreaNId), strAreaNId, False))
                    Else
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("AREA", RemoveQuotes(strUnmatchedAreaName), strAreaNId, False))
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(strUnMatchedAreaNId), RemoveQuotes(dvAreaID(0).Item("Area_Name")), False))
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateDataArea(RemoveQuotes(strUnMatchedAreaNId), strAreaNId))
                    End If
                End If
            Next
            dvAreaID.RowFilter = ""
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' The view is disposed whether or not the loop failed.
            If Not IsNothing(dvAreaID) Then
                dvAreaID.Dispose()
                dvAreaID = Nothing
            End If
        End Try

        FillCombo()
        ' When nothing is left to match, the target list is emptied as well.
        If LstUnmatchedArea.Items.Count = 0 Then
            LstLinking.Items.Clear()
        End If
        setCount()

    End Sub
#End Region

End Class
