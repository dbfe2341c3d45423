''' <summary>
''' Lets the user map unmatched indicator/unit/subgroup combinations from the import source onto
''' combinations already in the target database. Each time the form is activated with gbIMP_Process
''' set, it loads the unmatched rows into LstIUSSelected and the target rows into LstLinking. Apply
''' saves the mapping for the two selected rows through goIMP_ConnectionTarget, adds the pair to
''' LstLinkList, reloads the unmatched list and refreshes the counts. gbExcelorMDB decides which
''' queries run and whether the source key comes from the separator-joined Tag ids or from the
''' displayed names. The navigation bar moves between the import steps held in garrIMPForms.
''' </summary>
Public Class frmIMP_IUSMatch

    ''' <summary>
    ''' Activated fires every time the form regains focus, so both lists are rebuilt from the
    ''' database whenever the user returns to this step.
    ''' </summary>
    Private Sub frmIMP_IUSMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor

        ApplyUserPreferences()

        ' The Finish handler below is empty, so the button is kept disabled on this step.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False 'disable finish button

        ' When no import is in progress, the lists keep their current contents and nothing is
        ' reloaded.
        If gbIMP_Process Then
            'Disable toolbar buttons
            AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
            'Fill Combo
            FillCombo()
            ' With nothing left unmatched, clearing LstLinking stops stale targets from showing.
            ' The cursor must be reset here because the early exit skips the reset at the end.
            If LstIUSSelected.Items.Count = 0 Then
                LstLinking.Items.Clear()
                setCount()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            FormatList()
            FillList()
            setCount()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm looks up the form that follows Me.Name in garrIMPForms. "PREV" below
        ' uses the same lookup for the step before it.
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        'Initialize nResult
        Dim nResult As Integer = 999
        nResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        ' The tab closes only on Yes; any other answer leaves the form open.
        If nResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then _
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("IMP", sFormName)
    End Sub

    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        ' arr(2) gives three slots (0 to 2), one each for indicator, unit and subgroup. Split
        ' below replaces this array.
        Dim arr(2) As String

        ' Both lists need a selection. Only the first selected item of each is used.
        If LstIUSSelected.SelectedItems.Count = 0 Then Exit Sub
        If LstLinking.SelectedItems.Count = 0 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        If gbExcelorMDB Then
            ' The Tag was built in FillCombo as three ids joined by seprator, so the split gives
            ' arr(0)=indicator, arr(1)=unit and arr(2)=subgroup id. The target IUSNId comes from
            ' the LstLinking Tag set in FillList.
            arr = Split(LstIUSSelected.SelectedItems(0).Tag, seprator)
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_IUS_Unmatched(arr(0), arr(1), arr(2), LstLinking.SelectedItems(0).Tag))
        Else
            ' This branch stores no Tag, so the key is the displayed indicator, unit and subgroup
            ' names with quotes removed.
            arr(0) = RemoveQuotes(LstIUSSelected.SelectedItems(0).Text)
            arr(1) = RemoveQuotes(LstIUSSelected.SelectedItems(0).SubItems(1).Text)
            arr(2) = RemoveQuotes(LstIUSSelected.SelectedItems(0).SubItems(2).Text)
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIusMMAP(arr(0), arr(1), arr(2), LstLinking.SelectedItems(0).Tag))
            FillIUSinData()
        End If

        ' FillLinkList reads the current selection in LstIUSSelected, so it must run before
        ' FillCombo clears that list.
        FillLinkList()
        FillCombo()

        setCount()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick, LstIUSSelected.ColumnClick
        ' Both lists share this handler; sorting uses the clicked column index.
        ApplyColumnSort(sender, e.Column)
    End Sub

    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub

    Private Sub frmIMP_IUSMatch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    Public Sub ApplyUserPreferences()

        ' Loads the language file and applies localized captions for the step title, toolbar,
        ' navigation bar, column headers and tooltip.
        ApplyFont(Me)

        Dim xDoc As System.Xml.XmlDocument
        xDoc = AppGeneral2.GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xDoc, "IMP_STEP_6")

        AppGeneral.SetToolBarText(xDoc, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = garrIMPForms
        AppGeneral.SetNavigationBarText(xDoc, uc_DI5_NavigationBar1)

        LstIUSSelected.Columns(0).Text = AppGeneral2.GetLngStringValue(xDoc, "INDICATOR")
        LstIUSSelected.Columns(1).Text = AppGeneral2.GetLngStringValue(xDoc, "UNIT")
        LstIUSSelected.Columns(2).Text = AppGeneral2.GetLngStringValue(xDoc, "SUBGROUP")

        LstLinking.Columns(0).Text = AppGeneral2.GetLngStringValue(xDoc, "INDICATOR")
        LstLinking.Columns(1).Text = AppGeneral2.GetLngStringValue(xDoc, "UNIT")
        LstLinking.Columns(2).Text = AppGeneral2.GetLngStringValue(xDoc, "SUBGROUP")

        LstLinkList.Columns(1).Text = AppGeneral2.GetLngStringValue(xDoc, "MAP_TO")

        ' A Static local is created once and then reused on every activation, so each call only
        ' resets the tooltip text instead of creating a new ToolTip.
        Static ToolTip1 As New ToolTip
        ToolTip1.SetToolTip(BtnApply, AppGeneral2.GetLngStringValue(xDoc, "APPLY"))

        ' Apply is usable only while an import is in progress.
        Me.BtnApply.Enabled = gbIMP_Process

        xDoc = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds LstIUSSelected with the unmatched combinations, one row per reader record: the
    ''' indicator is the item text and the unit and subgroup are sub-items.
    ''' </summary>
    Private Sub FillCombo()

        LstIUSSelected.Items.Clear()

        If gbExcelorMDB Then
            Dim sSQL As String
            Dim dr As OleDb.OleDbDataReader
            Dim oListItem As ListViewItem
            Dim oItem As ListViewItem

            sSQL = goIMP_QueriesTarget.IMP_GetIUSfromDB

            dr = goIMP_ConnectionTarget.ExecuteReader(sSQL, CommandBehavior.Default)
            If dr.HasRows = True Then
                While dr.Read
                    oListItem = New ListViewItem
                    ' The three ids joined by seprator are split back apart in BtnApply_Click.
                    oListItem.Tag = dr("S_I_Gid") & seprator & dr("S_U_Gid") & seprator & dr("S_SG_Gid")
                    oListItem.Text = dr("S_I_N")
                    oItem = LstIUSSelected.Items.Add(oListItem)
                    LstIUSSelected.Items(oItem.Index).SubItems.Add(dr("S_U_N"))
                    LstIUSSelected.Items(oItem.Index).SubItems.Add(dr("S_SG_N"))

                    oItem = Nothing
                End While
            End If
            dr.Close()
        Else
            Dim sSQL As String
            Dim dr As OleDb.OleDbDataReader
            Dim oListItem As ListViewItem
            Dim oItem As ListViewItem
            sSQL = goIMP_QueriesTarget.IMP_GetIUSfromExcel()
            dr = goIMP_ConnectionTarget.ExecuteReader(sSQL, CommandBehavior.Default)
            If dr.HasRows = True Then
                While dr.Read
                    oListItem = New ListViewItem
                    ' Columns are read by position (0 indicator, 1 unit, 2 subgroup), and no Tag
                    ' is set in this branch.
                    oListItem.Text = dr(0)
                    oItem = LstIUSSelected.Items.Add(oListItem)
                    LstIUSSelected.Items(oItem.Index).SubItems.Add(dr(1))
                    LstIUSSelected.Items(oItem.Index).SubItems.Add(dr(2))
                    oItem = Nothing
                End While
            End If
            dr.Close()
        End If


    End Sub

    Private Sub FillList()

        Dim drIUSDesc As OleDb.OleDbDataReader
        Dim oListItem As ListViewItem
        Dim oItem As ListViewItem
        LstLinking.Items.Clear()

        ' Loads every target combination. Each row's Tag holds IUSNId, which BtnApply_Click passes
        ' as the mapping target.
        drIUSDesc = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", "Indicator_Name"), CommandBehavior.Default)
        With drIUSDesc
            If drIUSDesc.HasRows = True Then
                While drIUSDesc.Read

                    oListItem = New ListViewItem
                    oListItem.Tag = drIUSDesc("IUSNId")
                    oListItem.Text = drIUSDesc("Indicator_Name")
                    oItem = LstLinking.Items.Add(oListItem)
                    LstLinking.Items(oItem.Index).SubItems.Add(drIUSDesc("Unit_Name"))
                    LstLinking.Items(oItem.Index).SubItems.Add(drIUSDesc("Subgroup_Val"))
                    oItem = Nothing
                End While
            End If

            .Close()
        End With
        drIUSDesc = Nothing
    End Sub

    Private Sub FillLinkList()
        Dim dr As OleDb.OleDbDataReader
        Dim i As Integer = 0
        Dim i1 As Integer = 0
        Dim dt As New DataTable
        Dim oItem As ListViewItem

        If gbExcelorMDB Then
            ' Appends one history row: "indicator/unit/subgroup" of the source, then the same
            ' pattern for the chosen target.
            oItem = LstLinkList.Items.Add(LstIUSSelected.SelectedItems(0).Text & "/" & LstIUSSelected.SelectedItems(0).SubItems(1).Text & "/" & LstIUSSelected.SelectedItems(0).SubItems(2).Text)
            LstLinkList.Items(oItem.Index).SubItems.Add(LstLinking.SelectedItems(0).Text & "/" & LstLinking.SelectedItems(0).SubItems(1).Text & "/" & LstLinking.SelectedItems(0).SubItems(2).Text)
            oItem = Nothing
        Else
            If gbXmlFile = False Then
                Dim oitm As ListViewItem

                oitm = LstLinkList.Items.Add(LstIUSSelected.SelectedItems(0).Text & "/" & LstIUSSelected.SelectedItems(0).SubItems(1).Text & "/" & LstIUSSelected.SelectedItems(0).SubItems(2).Text)
                LstLinkList.Items(oitm.Index).SubItems.Add(LstLinking.SelectedItems(0).Text & "/" & LstLinking.SelectedItems(0).SubItems(1).Text & "/" & LstLinking.SelectedItems(0).SubItems(2).Text)

                oitm = Nothing

            Else
                ' For XML input, an empty unit or subgroup drops its slash, e.g. indicator "Pop",
                ' unit "" and subgroup "Male" give "Pop/Male" rather than "Pop//Male".
                LstLinkList.Items.Add(LstIUSSelected.SelectedItems(0).Text & IIf(LstIUSSelected.SelectedItems(0).SubItems(1).Text.Length = 0, "", "/" & LstIUSSelected.SelectedItems(0).SubItems(1).Text) & IIf(LstIUSSelected.SelectedItems(0).SubItems(2).Text.Length = 0, "", "/" & LstIUSSelected.SelectedItems(0).SubItems(2).Text))
                LstLinkList.Items(LstLinkList.Items.Count - 1).SubItems.Add(LstLinking.SelectedItems(0).Text & "/" & LstLinking.SelectedItems(0).SubItems(1).Text & "/" & LstLinking.SelectedItems(0).SubItems(2).Text)
            End If
        End If

    End Sub

    Private Sub FillIUSinData()
        Dim dr As DataRow
        Dim dt As DataTable

        ' Reads the rows that are now mapped and inserts each one through Import_Save_Data. The
        ' first three columns are passed with quotes removed, the fourth goes in the last
        ' argument, and the unused numeric and text arguments are -1 and "".
        dt = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.IUSMapped(True)).Tables(0)

        For Each dr In dt.Rows
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Import_Save_Data(DI5_DAQuery.Queries.QueryType.Insert, RemoveQuotes(dr(0)), RemoveQuotes(dr(1)), RemoveQuotes(dr(2)), -1, -1, -1, "", "", "", "", "", "", "", "", "", CStr(dr(3))))
        Next

    End Sub

    Private Sub FormatList()
        If LstLinking.Columns.Count > 0 Then
            ' The first two columns each take a third of the panel width and the third is 10 px
            ' narrower than the second, e.g. a 600 px panel gives 200, 200 and 190.
            LstLinking.Columns(0).Width = CInt(pnlList.Width / 3)
            LstLinking.Columns(1).Width = CInt(pnlList.Width / 3)
            LstLinking.Columns(2).Width = LstLinking.Columns(1).Width - 10
        End If

        If LstIUSSelected.Columns.Count > 0 Then
            LstIUSSelected.Columns(0).Width = CInt(pnlSelectIUS.Width / 3)
            LstIUSSelected.Columns(1).Width = CInt(pnlSelectIUS.Width / 3)
            LstIUSSelected.Columns(2).Width = LstIUSSelected.Columns(1).Width - 10
        End If

        If LstLinkList.Columns.Count > 0 Then
            ' The mapped-to column is 10 px narrower than the source column.
            LstLinkList.Columns(1).Width = LstLinkList.Columns(0).Width - 10
        End If

    End Sub

    Private Sub setCount()
        Dim xDoc As Xml.XmlDocument

        xDoc = GetLanguageFile("")

        ' Labels show the localized caption plus the row count, e.g. "(12)". LstLinkList's header
        ' counts the mappings applied so far.
        lblIUS.Text = GetLngStringValue(xDoc, "UNMATCHED_IUS") & " (" & LstIUSSelected.Items.Count & ")"
        lblIUSList.Text = GetLngStringValue(xDoc, "MAP_TO") & " (" & LstLinking.Items.Count & ")"
        LstLinkList.Columns(0).Text = GetLngStringValue(xDoc, "UNMATCHED_IUS") & " (" & LstLinkList.Items.Count & ")"

        xDoc = Nothing
    End Sub

    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        ' The height left below LstLinking.Top, minus the button and a 10 px margin, is split
        ' between the two lists. Example: panel 500, button 30, top 20 gives nTmp 440, so each
        ' list is 220, the button top is 242 and LstLinkList starts at 274.
        Dim nTmp As Integer = pnlList.Height - BtnApply.Height - LstLinking.Top - 10
        LstLinking.Height = CInt(nTmp / 2)
        BtnApply.Top = LstLinking.Height + LstLinking.Top + 2
        LstLinkList.Height = CInt(nTmp / 2)
        LstLinkList.Top = BtnApply.Top + BtnApply.Height + 2

        ' Only LstLinkList is anchored to the bottom, so any later stretching of the panel goes to
        ' the history list.
        LstLinking.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        LstLinkList.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right

    End Sub

End Class
