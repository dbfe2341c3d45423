' Lets the user link each unmatched subgroup, listed in cmbAvalablelist, to a target subgroup
' listed in LstLinking, and shows the pairs already linked in LstLinkList. Each link is written to
' the target database through goIMP_QueriesTarget and goIMP_ConnectionTarget. Each combo item
' carries an ItemData of "G" plus the GID, or "N" plus the value when no GID exists, and every
' write path strips that first character to get the key. On load, when gbPiSP2 is set, saved
' mappings in clsImpMapping are replayed, and the mapping XML file is written before moving to
' another step. After every write the combo, lists and count labels are refilled from the
' database.
Imports System.Data.OleDb
Imports System.Xml
Imports GaltaRio.Library.ImportExportGeneral
Imports DI5_MessageBox

Public Class frmIMP_SGMatch
#Region " Declarations "
    ''' <summary>
    ''' Overwritten by FillCombo for each row read, so it reflects only the last combo row loaded.
    ''' </summary>
    Dim mbGidAvailable As Boolean = True
    ''' <summary>
    ''' Created once on first activation and reused, so repeated activations do not build a new
    ''' ToolTip each time.
    ''' </summary>
    Dim mToolTip As ToolTip
#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        If gbRTL = True Then

            pnlMain.Mirrored = gbRTL

            ' 1 is the value of RightToLeft.Yes; it is left at 0 (RightToLeft.No) otherwise,
            ' though this block only runs when gbRTL is true.
            Dim iHorizAlign As Integer
            If (gbRTL) Then
                iHorizAlign = 1
            End If
            Me.lblSubgroup.RightToLeft = iHorizAlign
            Me.lblSGList.RightToLeft = iHorizAlign
            Me.cmbAvalablelist.RightToLeft = iHorizAlign
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Me.PnlCombo.Mirrored = gbRTL

            Me.LstLinking.Mirrored = gbRTL
            Me.LstLinkList.Mirrored = gbRTL
        End If
    End Sub
#End Region

#Region " Form Load, Activated and user preferences related events "
    ''' <summary>
    ''' Runs on every activation, so the font, captions, tooltip and Apply button state are re-read
    ''' each time the form regains focus.
    ''' </summary>
    Private Sub frmIMP_SGMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' FillCombo must run before FillList and ImportSubgroupMapping: the replay walks the combo
    ''' items and filters the mdvAvailSubgroup view that FillList builds. When the combo is empty,
    ''' FillList and the replay are skipped and LstLinking stays empty.
    ''' </summary>
    Private Sub frmIMP_SGMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        disableAllToolBarButtons(Me.DI5_ToolBar1)

        FillCombo()

        ' Makes sure the mapping file exists before ImportSubgroupMapping reads
        ' clsImpMapping.mdtbMappedSubgroup.
        If (gbPiSP2 = True) Then
            clsImpMapping.CheckAndCreateImpMappedFile(gsIMPMappingFile)
        End If
        If cmbAvalablelist.Items.Count > 0 Then
            FillList()
            If (gbPiSP2) Then
                ImportSubgroupMapping()
            End If
        End If
        FillLinkList()
        setCount() : FormatList()
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
    End Sub

#End Region

#Region " User Interface Events "
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked


        ' Saves the mappings made on this step before navigating; the form-selection handler does
        ' the same.
        If (gbPiSP2 = True) Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If

        FindAndDisplayThisAppForm("IMP", GetNavigationForm(garrIMPForms, MyBase.Name, "NEXT"))


    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If (ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes) Then
            CancelApplication()
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("IMP", GetNavigationForm(garrIMPForms, MyBase.Name, "PREV"))

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If (gbPiSP2 = True) Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If
        FindAndDisplayThisAppForm("IMP", sFormName)
    End Sub


    ''' <summary>
    ''' Links the current combo item to the first selected LstLinking item. The Excel/MDB path
    ''' always uses the key after the prefix with a status of True. The other path reads the prefix:
    ''' "G123" gives key "123" with bGidAvailable True, while "NUrban" gives key "Urban" with False,
    ''' and the saved mapping then gets an empty GID.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        ' Stays False if the prefix is neither "G" nor "N".
        Dim bGidAvailable As Boolean


        ' Nothing is written unless both a combo value and a target item are chosen.
        If cmbAvalablelist.Text.Length = 0 Then Return
        If LstLinking.SelectedItems.Count = 0 Then Return
        If gbExcelorMDB Then
            If (gbPiSP2 = True) Then
                clsImpMapping.InsertSubgroup_Mapping(RemoveQuotes(LstLinking.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
            End If

            goIMP_ConnectionTarget.ExecuteNonQuery(
                goIMP_QueriesTarget.UpdateStatus(
                "SUB", CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1),
                    RemoveQuotes(LstLinking.SelectedItems(0).Text), True))

            goIMP_ConnectionTarget.ExecuteNonQuery(
            goIMP_QueriesTarget.IMP_UpadateIUS("SG", CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1),
                RemoveQuotes(LstLinking.SelectedItems(0).Text)))

            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())

        Else
            Dim sCombo As String = CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1)
            If sCombo = "N" Then
                bGidAvailable = False
            ElseIf sCombo = "G" Then
                bGidAvailable = True
            End If
            If (gbPiSP2 = True) Then
                If bGidAvailable Then
                    clsImpMapping.InsertSubgroup_Mapping(RemoveQuotes(LstLinking.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
                Else
                    clsImpMapping.InsertSubgroup_Mapping(RemoveQuotes(LstLinking.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, "", cmbAvalablelist.Text)

                End If
            End If

            ' The LstLinking item's Tag, taken from column 3 of the unlinked-target query, is the
            ' integer passed as the target identifier to LinkIndicator and UpdateIUSUM below.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("SUB", RemoveQuotes(CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(LstLinking.SelectedItems(0).Text), bGidAvailable))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("SUB", RemoveQuotes(cmbAvalablelist.Text), LstLinking.SelectedItems(0).Tag, False))
            ' Both UpdateIUSUM variants run, differing only in the final flag, and they run before
            ' the two UpdateIUSUM_IUSNID calls.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems(0).Tag), 2, True, False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems(0).Tag), 2, True, True))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
        End If


        ' Refilling removes the linked pair from the combo and LstLinking, adds it to LstLinkList,
        ' and then updates the counts.
        FillCombo()
        FillList()
        FillLinkList()
        setCount()
    End Sub

    ''' <summary>
    ''' Column widths follow the panel sizes, so they are recomputed on every resize.
    ''' </summary>
    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        FormatList()
    End Sub

    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnnLnkList.Resize
        FormatList()
    End Sub

    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub
    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub
#End Region

#Region " User Interface Events "
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xmlLangDoc As XmlDocument : xmlLangDoc = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlLangDoc, "IMP_STEP_5")
        SetToolBarText(xmlLangDoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrIMPForms
        SetNavigationBarText(xmlLangDoc, uc_DI5_NavigationBar1)
        LstLinkList.Columns(1).Text = GetLngStringValue(xmlLangDoc, "MAP_TO")
        LstLinking.Columns(0).Text = GetLngStringValue(xmlLangDoc, "SUBGROUP")

        ' Apply is usable only while gbIMP_Process is true.
        BtnApply.Enabled = gbIMP_Process

        If mToolTip Is Nothing Then mToolTip = New ToolTip()
        Dim TT As ToolTip = mToolTip
        TT.SetToolTip(BtnApply, GetLngStringValue(xmlLangDoc, "APPLY"))

        xmlLangDoc = Nothing
    End Sub
    Private Sub FormatList()

        If (LstLinking.Columns.Count > 0) Then

            ' The single column is sized to the panel width less 22 pixels.
            LstLinking.Columns(0).Width = pnlList.Width - 22
        End If

        If (LstLinkList.Columns.Count > 0) Then
            ' Splits the panel evenly between the two columns. For a width of 401, 401/2 = 200.5,
            ' which converts to 200 under banker's rounding, so both columns are 200.
            LstLinkList.Columns(0).Width = pnnLnkList.Width / 2
            LstLinkList.Columns(1).Width = LstLinkList.Columns(0).Width
        End If
    End Sub
#End Region

#Region " Fill List and Combo "
    ''' <summary>
    ''' Rebuilds the target list from the unlinked-target query. In SP2 mode it also replaces
    ''' clsImpMapping.mdvAvailSubgroup with a fresh view of the same query, disposing the old one.
    ''' </summary>
    Private Sub FillList()
        LstLinking.Items.Clear()

        If gbPiSP2 Then
            If Not IsNothing(clsImpMapping.mdvAvailSubgroup) Then
                clsImpMapping.mdvAvailSubgroup.Dispose()
                clsImpMapping.mdvAvailSubgroup = Nothing
            End If
            clsImpMapping.mdvAvailSubgroup = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("SUB"))
        End If

        Dim lstem As ListViewItem
        Dim dr As OleDbDataReader = CType(goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTarget("SUB"), CommandBehavior.Default), OleDbDataReader)
        With dr
            If .HasRows Then
                While .Read
                    lstem = New ListViewItem
                    ' Column 3 becomes the Tag, which later serves as the target identifier;
                    ' column 4 is the displayed name.
                    lstem.Tag = .Item(3)
                    lstem.Text = .Item(4)
                    LstLinking.Items.Add(lstem)
                End While
            End If

            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Loads the unlinked subgroups in mode 0. A row with Subgroup_val_Gid "123" becomes ItemData
    ''' "G123"; a row with a null GID and value "Urban" becomes "NUrban".
    ''' </summary>
    Private Sub FillCombo()
        cmbAvalablelist.Items.Clear()
        Dim strSql As String
        strSql = goIMP_QueriesTarget.getUnlinkedTargetCombo("SUB", 0)
        Dim dr As OleDbDataReader = CType(goIMP_ConnectionTarget.ExecuteReader(strSql, CommandBehavior.Default), OleDbDataReader)
        With dr
            If .HasRows Then
                While .Read
                    If Not IsDBNull(.Item("Subgroup_val_Gid")) Then
                        mbGidAvailable = True
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair(CStr(.Item("Subgroup_val")), "G" & .Item("Subgroup_val_Gid")))
                    Else
                        mbGidAvailable = False
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair(CStr(.Item("Subgroup_val")), "N" & .Item("Subgroup_val")))
                    End If


                End While
            End If
            .Close()
        End With


    End Sub

    ''' <summary>
    ''' Mode 1 of the same query returns the linked pairs: column 0 is shown as the item and column
    ''' 1 as its subitem.
    ''' </summary>
    Private Sub FillLinkList()
        LstLinkList.Items.Clear()
        Dim dr As OleDbDataReader = CType(goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTargetCombo("SUB", 1), CommandBehavior.Default), OleDbDataReader)
        With dr
            If .HasRows Then
                While .Read
                    ' Items.Add returns the new item, and its index is used to attach the second
                    ' column.
                    With LstLinkList.Items.Add(.Item(0))
                        LstLinkList.Items(.index).SubItems.Add(dr.Item(1))
                    End With
                End While
            End If

            .Close()
        End With
    End Sub
#End Region

#Region " setCount and CancelApplication "
    ''' <summary>
    ''' Appends live counts to the captions, so it must run after the lists are refilled. It
    ''' replaces LstLinkList column 0's header, while ApplyUserPreferences sets column 1's.
    ''' </summary>
    Private Sub setCount()
        Dim xmlLangDoc As XmlDocument : xmlLangDoc = GetLanguageFile("")
        lblSubgroup.Text = GetLngStringValue(xmlLangDoc, "UNMATCHED_SUBGROUP") & " (" & cmbAvalablelist.Items.Count & ")"
        lblSGList.Text = GetLngStringValue(xmlLangDoc, "MAP_TO") & " (" & LstLinking.Items.Count & ")"
        LstLinkList.Columns(0).Text = GetLngStringValue(xmlLangDoc, "UNMATCHED_SUBGROUP") & " (" & LstLinkList.Items.Count & ")"
        xmlLangDoc = Nothing
    End Sub

    ''' <summary>
    ''' Closes the wizard by removing the tab currently selected in gfrmMain.
    ''' </summary>
    Private Sub CancelApplication()
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub
#End Region

#Region " Code added for SP2 "
    ''' <summary>
    ''' Replays saved mappings for each combo item, issuing the same writes as BtnApply. The target
    ''' identifier comes from mdvAvailSubgroup rather than from a list item's Tag. Any exception
    ''' stops the loop and is shown to the user, but the refills after the Try block still run.
    ''' </summary>
    Private Sub ImportSubgroupMapping()
        Try

            Dim sMMdIDNid As String
            Dim sVal As String

            Dim arDataRows() As DataRow
            Dim sUnMatcheSubgroupGid As String = "Unmatched_Subgroup_GID"
            Dim sUnMatcheSubgroup As String = "Unmatched_Subgroup"

            Dim i As Integer
            Dim sNid As String
            Dim sGid As String
            Dim bGidFlag As Boolean
            bGidFlag = True
            For i = 0 To cmbAvalablelist.Items.Count - 1
                ' Selecting each item is needed because the write calls below read
                ' cmbAvalablelist.SelectedItem and Text.
                cmbAvalablelist.SelectedIndex = i
                sNid = CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)
                ' Later replaced by the saved row's Subgroup value, so the Excel/MDB branch passes
                ' the mapped target name.
                sVal = cmbAvalablelist.SelectedItem.Text
                Dim bItemHasGid As Boolean = (CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1) = "G")
                If bItemHasGid Then
                    bGidFlag = True
                    ' Saved mappings are matched by GID first. When no row matches, or the
                    ' item has no GID, they are matched by subgroup name.
                    arDataRows = clsImpMapping.mdtbMappedSubgroup.Select(sUnMatcheSubgroupGid & " ='" & RemoveQuotes(sNid) & "'")
                    If arDataRows.Length = 0 Then
                        bGidFlag = False
                        arDataRows = clsImpMapping.mdtbMappedSubgroup.Select(sUnMatcheSubgroup & " ='" & RemoveQuotes(sVal) & "'")
                    End If
                Else
                    bGidFlag = False
                    arDataRows = clsImpMapping.mdtbMappedSubgroup.Select(sUnMatcheSubgroup & " ='" & RemoveQuotes(sVal) & "'")
                End If
                ' Only the first matching saved row is used.
                If arDataRows.Length > 0 Then
                    sMMdIDNid = ""
                    sGid = arDataRows(0)("Subgroup_GID").ToString()
                    sVal = arDataRows(0)("Subgroup").ToString()

                    clsImpMapping.mdvAvailSubgroup.RowFilter = ""
                    ' Looks up the saved GID among the targets that are still unlinked.
                    clsImpMapping.mdvAvailSubgroup.RowFilter = "Subgroup_Val_GId='" & sGid & "'"
                    ' If that target is no longer unlinked, the item is left unmatched.
                    If clsImpMapping.mdvAvailSubgroup.Count > 0 Then
                        sMMdIDNid = CStr(clsImpMapping.mdvAvailSubgroup.Item(0)("Subgroup_VAl_NID"))
                        If gbExcelorMDB Then
                            goIMP_ConnectionTarget.ExecuteNonQuery(
                                goIMP_QueriesTarget.UpdateStatus(
                                "SUB", CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1),
                                    RemoveQuotes(sVal), True))

                            goIMP_ConnectionTarget.ExecuteNonQuery(
                                goIMP_QueriesTarget.IMP_UpadateIUS("SG", CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1),
                                    RemoveQuotes(sVal)))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_MAP_IUS())
                        Else

                            ' The item's own GID flag is passed, as bGidAvailable is in BtnApply.
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateStatus("SUB", RemoveQuotes(CStr(DirectCast(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), RemoveQuotes(sVal), bItemHasGid))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("SUB", RemoveQuotes(cmbAvalablelist.Text), sMMdIDNid, False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(sMMdIDNid), 2, True, False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM(RemoveQuotes(cmbAvalablelist.Text), CInt(sMMdIDNid), 2, True, True))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))

                        End If

                    End If

                End If
            Next
            ' Clears the filter so the view is not left narrowed to the last GID looked up.
            clsImpMapping.mdvAvailSubgroup.RowFilter = ""

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally

        End Try
        FillCombo()
        FillLinkList()
        setCount()
    End Sub
#End Region

End Class
