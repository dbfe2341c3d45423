' Lets the user link unmatched subgroups of the target database to the subgroups they should map
' to, as one step of an import wizard. The combo box holds the unmatched subgroups, LstLinking
' holds the subgroups to map to, and LstLinkList shows the resulting pairs. On load the combo is
' filled first, because only a non-empty combo causes LstLinking to be filled and, when
' AppGeneral.gbPiSP2 is set, causes ImportSubgroupMapping to replay stored mappings from
' clsImpMapping. The Apply button and the replay run the same kinds of target update queries
' through AppGeneral.goIMP_ConnectionTarget, then reload the controls and their count captions.
' Moving forward, or jumping to another form, writes the mapping XML file when gbPiSP2 is set.
#Region "Imports"
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Xml
#End Region

''' <summary>
''' Each combo item carries an ItemData string whose first character is a prefix, G or N, and whose
''' remainder is the key passed to the update queries; BtnApply_Click and ImportSubgroupMapping both
''' rely on this shape.
''' </summary>
Public Class frmIMP_SGMatch
    Inherits RTLForm

#Region "Variable Declaration"
    ' Indicates whether the unmatched subgroups carry a GID
    Dim mbGidAvailable As Boolean = True
    ' Tooltip of the Apply button, created once for the form
    Dim mTooltipApply As ToolTip
#End Region

#Region "Language Translation"
    ' Function to set the  user preferences
    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)

        Dim xmlTransDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlTransDoc, "IMP_STEP_5")

        ' Calling the procedure for setting the Tool bar name
        AppGeneral.SetToolBarText(xmlTransDoc, DI5_ToolBar1)

        ' calling the procedure for setting the Navigation bar name
        'Arrange the are Navigation bar names
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.ArrayFormsName

        AppGeneral.SetNavigationBarText(xmlTransDoc, uc_DI5_NavigationBar1)

        Me.LstLinkList.Columns(1).Text = AppGeneral2.GetLngStringValue(xmlTransDoc, "MAP_TO")
        Me.LstLinking.Columns(0).Text = AppGeneral2.GetLngStringValue(xmlTransDoc, "SUBGROUP")
        ' Apply is enabled only while AppGeneral.gbIMP_Process is set, and this runs on each
        ' activation, so a change to that flag takes effect the next time the form becomes active.
        Me.BtnApply.Enabled = AppGeneral.gbIMP_Process

        If mTooltipApply Is Nothing Then mTooltipApply = New ToolTip()
        Dim tooltipApply As ToolTip = mTooltipApply
        tooltipApply.SetToolTip(Me.BtnApply, AppGeneral2.GetLngStringValue(xmlTransDoc, "APPLY"))
        xmlTransDoc = Nothing
    End Sub
#End Region

#Region "User Events"
    ' Form Activated Event
    Private Sub frmIMP_SGMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form becomes active, so preferences are applied again,
        ' reusing the same ToolTip every time.
        ApplyUserPreferences()
    End Sub

    ' Form Load Event
    Private Sub frmIMP_SGMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Refresh()
        'Disable Tool bar buttons
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)

        ' Fill the available Subgroup combo with Data
        FillCombo()

        ' The mapping file is checked here, before ImportSubgroupMapping reads
        ' clsImpMapping.mdtbMappedSubgroup.
        If (AppGeneral.gbPiSP2) Then
            'Check and create Imp mapping xml file
            clsImpMapping.CheckAndCreateImpMappedFile(AppGeneral.gsIMPMappingFile)
        End If

        ' With no unmatched subgroups, LstLinking is not filled and no stored mapping is replayed.
        ' FillList must come before ImportSubgroupMapping because it rebuilds
        ' clsImpMapping.mdvAvailSubgroup, which the replay filters.
        If cmbAvalablelist.Items.Count > 0 Then
            FillList()
            If (AppGeneral.gbPiSP2) Then
                ImportSubgroupMapping()
            End If
        End If

        ' Fill the list with all subgroups avialable in the TImeSeries table of the database
        FillLinkList()

        ' The captions show counts read from the filled controls, so setCount has to follow all
        ' the fills.
        setCount()
        FormatList()

        'Some how disable the save as button. [using tool bar seems to enable it by default!]
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub

#Region "Navigaionbar events"
    ''' <summary>
    ''' Writes the mapping XML file before moving to the next form; the Previous button does not
    ''' write it.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        'Check and create Imp mapping xml file
        If (AppGeneral.gbPiSP2) Then
            clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        End If

        'Call the function to populate the Navigation screen
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "NEXT"))

    End Sub
    ''' <summary>
    ''' Any answer other than Yes leaves the form open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' ask to confirm cancel 
        Select Case AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit)
            Case DI5_MessageBox.frmMessage.Msg_Buttons.Yes
                'yes so exit
                CancelApplication()
        End Select
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        'Call the function to populate the Navigation screen
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "PREV"))
    End Sub
    ''' <summary>
    ''' Finish does nothing here, and the load handler also disables its button.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub
    ''' <summary>
    ''' Does the same file write as the Next button, then shows the chosen form by name.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        'Check and create Imp mapping xml file
        If (AppGeneral.gbPiSP2) Then
            clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        End If

        'Call the function to populate the change form 
        AppGeneral.FindAndDisplayThisAppForm(sFormName)
    End Sub
#End Region

#Region "Apply Button click Event"
    ' Event: Apply Matching/Link button
    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        'Join the combo value with the selected item from the list

        If cmbAvalablelist.Text.Length = 0 Then
            ' Nothing is linked unless the combo shows a subgroup and a list item is selected;
            ' only the first selected item is used below.
            Exit Sub
        End If
        If LstLinking.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim mbChkImp As Boolean
        ' There are two query paths. When gbExcelorMDB is set, UpdateStatus always receives True;
        ' otherwise the prefix letter of the combo key decides.
        If (AppGeneral.gbExcelorMDB) Then
            If (AppGeneral.gbPiSP2) Then
                ' The arguments are the list text without quotes, the list Tag, the combo key with
                ' its prefix letter stripped, and the combo text.
                clsImpMapping.InsertSubgroup_Mapping(AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), CStr(LstLinking.SelectedItems(0).Tag), CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
            End If

            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("SUB", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), True))

            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpadateIUS("SG", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text)))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MAP_IUS())
        Else
            ' The first character is the prefix set in FillCombo. For ItemData "GAB1", tVariant is
            ' "G" and mbChkImp becomes True; for "NTotal" it is "N" and mbChkImp becomes False.
            ' Any other letter leaves mbChkImp at its default of False.
            Dim tVariant As String = CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(0, 1)
            Select Case tVariant
                Case "N"
                    mbChkImp = False
                Case "G"
                    mbChkImp = True
            End Select

            If AppGeneral.gbPiSP2 Then
                If mbChkImp Then
                    clsImpMapping.InsertSubgroup_Mapping(AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), CStr(LstLinking.SelectedItems(0).Tag), CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), cmbAvalablelist.Text)
                Else
                    ' Without a GID, an empty string takes the place of the combo key.
                    clsImpMapping.InsertSubgroup_Mapping(AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), CStr(LstLinking.SelectedItems(0).Tag), "", cmbAvalablelist.Text)
                End If
            End If

            ' mbChkImp is passed as the last argument, carrying the G or N choice into the status
            ' update.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("SUB", AppGeneral2.RemoveQuotes(CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), AppGeneral2.RemoveQuotes(LstLinking.SelectedItems(0).Text), mbChkImp))

            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.LinkIndicator("SUB", AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), CStr(LstLinking.SelectedItems(0).Tag), False))
            ' UpdateIUSUM runs twice, with the last flag False and then True, and
            ' UpdateIUSUM_IUSNID follows the same pattern. CInt expects the list Tag to hold the
            ' NID read in FillList.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems(0).Tag), 2, True, False))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), CInt(LstLinking.SelectedItems(0).Tag), 2, True, True))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
        End If
        ' All three controls and their captions are reloaded, so they show the database state
        ' after the updates.
        FillCombo()
        FillList()
        FillLinkList()
        setCount()
    End Sub
#End Region

#Region "Resize Code Events"
    ''' <summary>
    ''' A resize of either panel reapplies the column widths computed in FormatList.
    ''' </summary>
    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        FormatList()
    End Sub

    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnnLnkList.Resize
        FormatList()
    End Sub
#End Region

#Region "Column click Events for sorting the listview"
    ' Linking listbox first column clicked
    ' Event: Clicking the Tobe Matched GeoUnit list box column heading
    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick
        ' Sorting is delegated to a shared helper, which gets the clicked column index; the same
        ' helper serves both lists.
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub

    '  Linking list 
    ' Event: Clicking the linked GeoUnit list box column heading
    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub
#End Region

#End Region

#Region "User Functions"
    ' Procedure to import subgroup mapping of the imported database
    Private Sub ImportSubgroupMapping()
        ' Replays stored mappings. For each combo entry, it looks up a row in
        ' clsImpMapping.mdtbMappedSubgroup, finds that subgroup in clsImpMapping.mdvAvailSubgroup,
        ' and runs the same update queries as BtnApply_Click, taking the NID from the view instead
        ' of from a list Tag.
        Dim sUnmatchLinkGID As String
        Dim sUnmatchLink As String
        Dim MatchInd As Boolean
        Dim RowColl() As DataRow
        Dim sSubgroupValNId As String
        Dim sSubgroupValGId As String
        Dim sSubgroupVal As String
        Dim tempSubgroupval As String
        Dim strLinkType As String

        Try
            sUnmatchLinkGID = "Unmatched_Subgroup_GID"
            sUnmatchLink = "Unmatched_Subgroup"

            MatchInd = True

            For lCountVariable As Integer = 0 To cmbAvalablelist.Items.Count - 1
                ' Selecting each index moves the combo's visible selection, so SelectedItem and
                ' Text below refer to the entry being processed; FillCombo at the end rebuilds the
                ' combo.
                cmbAvalablelist.SelectedIndex = lCountVariable

                tempSubgroupval = CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)

                strLinkType = cmbAvalablelist.SelectedItem.Text

                ' With a GID, the lookup uses Unmatched_Subgroup_GID first and falls back to the
                ' Unmatched_Subgroup text; without one, only the text is used. For ItemData "GAB1"
                ' shown as "Male", the first filter is Unmatched_Subgroup_GID ='AB1', then
                ' Unmatched_Subgroup ='Male' if that finds nothing.
                If mbGidAvailable Then
                    MatchInd = True
                    RowColl = clsImpMapping.mdtbMappedSubgroup.Select(sUnmatchLinkGID & " ='" & AppGeneral2.RemoveQuotes(tempSubgroupval) & "'")
                    If RowColl.Length = 0 Then
                        MatchInd = False
                        RowColl = clsImpMapping.mdtbMappedSubgroup.Select(sUnmatchLink & " ='" & AppGeneral2.RemoveQuotes(strLinkType) & "'")
                    End If
                Else
                    MatchInd = False
                    RowColl = clsImpMapping.mdtbMappedSubgroup.Select(sUnmatchLink & " ='" & AppGeneral2.RemoveQuotes(strLinkType) & "'")
                End If

                ' Only the first matched row is used; any further matching rows are ignored.
                If RowColl.Length > 0 Then
                    sSubgroupValNId = ""
                    sSubgroupValGId = RowColl(0).Item("Subgroup_GID").ToString
                    sSubgroupVal = RowColl(0).Item("Subgroup").ToString

                    clsImpMapping.mdvAvailSubgroup.RowFilter = ""
                    ' The stored Subgroup_GID selects the subgroup in the view. If the view has no
                    ' such row, this combo entry is left unlinked.
                    clsImpMapping.mdvAvailSubgroup.RowFilter = "Subgroup_Val_GId='" & sSubgroupValGId & "'"
                    If clsImpMapping.mdvAvailSubgroup.Count > 0 Then
                        sSubgroupValNId = CStr(clsImpMapping.mdvAvailSubgroup(0).Item("Subgroup_VAl_NID"))

                        If AppGeneral.gbExcelorMDB Then
                            ' This path passes True to UpdateStatus, while the other path passes
                            ' the form-level mbGidAvailable.
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("SUB", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(sSubgroupVal), True))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpadateIUS("SG", CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1), AppGeneral2.RemoveQuotes(sSubgroupVal)))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MAP_IUS())
                        Else
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateStatus("SUB", AppGeneral2.RemoveQuotes(CStr(CType(cmbAvalablelist.SelectedItem, ValueDescriptionPair).ItemData).Substring(1)), AppGeneral2.RemoveQuotes(sSubgroupVal), mbGidAvailable))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.LinkIndicator("SUB", AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), sSubgroupValNId, False))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), CInt(sSubgroupValNId), 2, True, False))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM(AppGeneral2.RemoveQuotes(cmbAvalablelist.Text), CInt(sSubgroupValNId), 2, True, True))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(False))
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateIUSUM_IUSNID(True))
                        End If

                    End If
                End If
            Next
            ' The view's filter is cleared once every entry has been processed.
            clsImpMapping.mdvAvailSubgroup.RowFilter = ""
        Catch ex As Exception
            ' An error stops the loop at the failing entry, but the controls below are still
            ' reloaded.
            AppGeneral.ShowErrorMessage(ex)
        Finally

        End Try
        ' LstLinking is not refilled here; the load handler fills it before calling this method.
        FillCombo()
        FillLinkList()
        setCount()
    End Sub

    ' Procedure to set the linking list column width
    Private Sub FormatList()
        If Me.LstLinking.Columns.Count > 0 Then
            ' Column 0 of LstLinking takes the panel width less the scroll-bar allowance.
            Me.LstLinking.Columns(0).Width = Me.pnlList.Width - 22 ' The 22 is reduced to accomodate the scroll-bar
        End If

        If Me.LstLinkList.Columns.Count > 0 Then
            ' The linked list splits the panel width evenly, so a 400-pixel panel gives two
            ' 200-pixel columns. Width / 2 yields a Double that is rounded on assignment: 401
            ' gives 200.5, which rounds to 200.
            Me.LstLinkList.Columns(0).Width = Me.pnnLnkList.Width / 2
            Me.LstLinkList.Columns(1).Width = Me.LstLinkList.Columns(0).Width

        End If
    End Sub

    ' Procedure to fill the linking listbox with all TO BE MATCHED SubGroups
    Private Sub FillList()
        ' Rebuilds the to-be-matched list from getUnlinkedTarget("SUB"). When gbPiSP2 is set, the
        ' same query also fills clsImpMapping.mdvAvailSubgroup, so the view and the list start
        ' from the same rows.
        Me.LstLinking.Items.Clear()
        Dim readerSub As OleDbDataReader
        Dim lstvileitem As ListViewItem
        If AppGeneral.gbPiSP2 Then
            'Get the unmatched subgroups of the target and keep them in memory
            ' in mdvAvailSubgroup, which is used to look up the mapped records
            If IsNothing(clsImpMapping.mdvAvailSubgroup) = False Then
                ' The previous view is disposed before it is replaced, since each call builds a
                ' new one.
                clsImpMapping.mdvAvailSubgroup.Dispose()
                clsImpMapping.mdvAvailSubgroup = Nothing
            End If
            clsImpMapping.mdvAvailSubgroup = AppGeneral.goIMP_ConnectionTarget.ExtractDataView( _
            AppGeneral.goIMP_QueriesTarget.getUnlinkedTarget("SUB"))

        End If
        ' Columns are read by position, so this relies on the query returning the NID at index 3
        ' and the value at index 4.
        readerSub = CType(AppGeneral.goIMP_ConnectionTarget.ExecuteReader(AppGeneral.goIMP_QueriesTarget.getUnlinkedTarget("SUB"), CommandBehavior.Default), OleDbDataReader)

        '' Fill all linking subgroups
        With readerSub
            If .HasRows Then
                While .Read
                    lstvileitem = New ListViewItem
                    lstvileitem.Tag = .Item(3) 'SUBG_VAL_NID
                    lstvileitem.Text = .Item(4) 'SUBG_VAL
                    Me.LstLinking.Items.Add(lstvileitem)
                End While
            End If
            .Close()
        End With
        readerSub = Nothing
    End Sub

    ' Procedure to fill the combo with all unmatched subgroups of the target database
    Private Sub FillCombo()
        Dim sSqlIUS As String
        Dim readerTargetSubGroups As OleDbDataReader

        ' The combo is cleared and rebuilt from getUnlinkedTargetCombo("SUB", 0), and each entry
        ' pairs the subgroup text with a prefixed key.
        Me.cmbAvalablelist.Items.Clear()
        ''' This code will populate the combo with Unmatched record from target database
        sSqlIUS = AppGeneral.goIMP_QueriesTarget.getUnlinkedTargetCombo("SUB", 0)

        readerTargetSubGroups = CType(AppGeneral.goIMP_ConnectionTarget.ExecuteReader(sSqlIUS, CommandBehavior.Default), OleDbDataReader)

        With readerTargetSubGroups
            If .HasRows Then

                While .Read
                    ' A row with a GID gets the key "G" plus the GID. A row without one gets "N"
                    ' plus its own text, so the value Total with no GID gets the key NTotal, and
                    ' Substring(1) later yields Total.
                    If Not IsDBNull(.Item("Subgroup_val_Gid")) Then
                        ' mbGidAvailable is overwritten on every row, so after the loop it
                        ' reflects only the last row read; if there are no rows, it keeps its
                        ' previous value.
                        mbGidAvailable = True
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair(.Item("Subgroup_val"), "G" & .Item("Subgroup_val_Gid")))
                    Else
                        mbGidAvailable = False
                        cmbAvalablelist.Items.Add(New ValueDescriptionPair(.Item("Subgroup_val"), "N" & .Item("Subgroup_val")))
                    End If
                End While
            End If

            .Close()

        End With

    End Sub
    ' Procedure to fill the linked listbox with the subgroups and their mapping
    Private Sub FillLinkList()
        Me.LstLinkList.Items.Clear()
        Dim readerLink As OleDbDataReader

        ' Argument 1 selects the pair listing. Column 0 becomes the item text and column 1 its
        ' sub-item, matching the two columns of LstLinkList.
        readerLink = CType(AppGeneral.goIMP_ConnectionTarget.ExecuteReader(AppGeneral.goIMP_QueriesTarget.getUnlinkedTargetCombo("SUB", 1), CommandBehavior.Default), OleDbDataReader)

        With readerLink
            If .HasRows Then
                While .Read
                    Dim lstItem As Object = Me.LstLinkList.Items.Add(.Item(0))
                    ' The returned item is held as an Object, and its index is looked up
                    ' late-bound to add the sub-item.
                    Me.LstLinkList.Items(lstItem.index).SubItems.Add(readerLink.Item(1))
                    lstItem = Nothing
                End While
            End If
            .Close()
        End With
        readerLink = Nothing

    End Sub

    ' Routine for setting the Titles
    Private Sub setCount()
        ' Each caption gets its count in brackets; for example, 5 combo entries give the
        ' unmatched-subgroup text followed by " (5)". The language file is reloaded on every call.
        Dim xmlTransDoc As XmlDocument = AppGeneral2.GetLanguageFile("")

        lblSubgroup.Text = AppGeneral2.GetLngStringValue(xmlTransDoc, "UNMATCHED_SUBGROUP") & " (" & Me.cmbAvalablelist.Items.Count & ")"
        lblSGList.Text = AppGeneral2.GetLngStringValue(xmlTransDoc, "MAP_TO") & " (" & Me.LstLinking.Items.Count & ")"
        ' The first column header of LstLinkList also carries a count, so FillLinkList must run
        ' before this.
        LstLinkList.Columns(0).Text = AppGeneral2.GetLngStringValue(xmlTransDoc, "UNMATCHED_SUBGROUP") & " (" & Me.LstLinkList.Items.Count & ")"
        xmlTransDoc = Nothing


    End Sub

    ' Procedure to cancel the import process
    Private Sub CancelApplication()
        ' Exits the whole application, not just this form.
        Application.Exit()

    End Sub
#End Region

#Region "Constructor"
    ' Class constructor
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim rtl_Constants As Integer
        ' This control supports RTL so set the following propertties
        If AppGeneral.gbRTL = True Then
            ' Right-to-left layout is set only when gbRTL is True; otherwise the designer settings
            ' stay.
            Me.pnlMain.Mirrored = AppGeneral.gbRTL
            If AppGeneral.gbRTL = True Then
                ' The value 1 assigned to RightToLeft below is RightToLeft.Yes in the Windows
                ' Forms enum.
                rtl_Constants = 1
            End If
            Me.lblSubgroup.RightToLeft = rtl_Constants
            Me.lblSGList.RightToLeft = rtl_Constants
            Me.cmbAvalablelist.RightToLeft = rtl_Constants
            Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            Me.PnlCombo.Mirrored = AppGeneral.gbRTL
            Me.LstLinking.Mirrored = AppGeneral.gbRTL
            Me.LstLinkList.Mirrored = AppGeneral.gbRTL


        End If

    End Sub

#End Region

End Class
