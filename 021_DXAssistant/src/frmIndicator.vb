Imports DI5_NavigationBar.DI5_NavigationBar
Imports System.Xml
Imports DI5_DAQuery.Queries
Imports Utility

Public Class frmIndicator
#Region "Variables"
    Private msIndicator As String = ""
    Private msUnit As String = ""
    Private msSubgroup As String = ""
    Private mbShowIUS As Boolean = False
    Private msLastFilePath As String = ""
    Private msIndicatorGID As String = ""
#End Region

#Region "Form Events"
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'make sure that every form has control over setting the focused form and final completion form.
        goFrmMain.ResetMDIForm()

        'always show the current formname on the navigation bar whenever the form is active
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' The lists are rebuilt only when the selected file differs from the last one loaded.
        ' msLastFilePath starts empty, so the first fill depends on gsLastSelectedFile being set.
        If gsLastSelectedFile <> msLastFilePath Then
            ApplyUserPreferences()
            FillList()
            msLastFilePath = gsLastSelectedFile
        End If

        'Get indicator id of selected topicname
        GetIndicatorGIDFrmTopicTbl()

        ' The selection is rebuilt from the topic table on every activation, so anything picked
        ' but not saved is replaced here.
        SelectIndicator()
    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()

        'Since we are activating this form, we can enable the finish button through the diprop_enable property
        'The finish button will signal the mdi form to start examining the finalcompletion property
        'to see if the last form for the wizard has been completed. If it has, it will close the entire wizard
        'All other buttons ought to be disabled through the diprop_enable property
        ucDI5NavigationBar.diprop_EnableButton(ButtonType.FINISH_BUTTON) = True

        'All toolbar buttons should be disabled
        DisableAllToolBarButtons(Me.ucDI5ToolBar)
    End Sub

    Private Sub ucDI5NavigationBar_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        'Saving all current form settings into memory objects and/or savefile
        SaveSelectedValue()
        ' The pick is saved before the original file is updated, and objects are cleared last with
        ' False.
        UpdateOriginalFile()
        ClearObjects(False)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        'Saving all current form settings into memory objects and/or savefile
        SaveSelectedValue()

        'Controling logic for form presentation flow due to navigation button
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Cancel clears objects with True and does not save, so a pick made on this step is not
    ''' written to the topic tables.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        'Clearing all the contents of memory objects
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        'Saving all current form settings into memory objects and/or savefile
        SaveSelectedValue()

        'Controling logic for form presentation flow due to navigation button
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        'Function for reacting to user selection on the comboBox of the Navigation Bar
        'sFormname returned is the name of the form's Name Property

        If sFormName <> Me.Name Then
            'Saving all current form settings into memory objects and/or savefile
            SaveSelectedValue()

            'Controling logic for form presentation flow due to navigation button
            FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub
#End Region

#Region "Public Voids/Functions"
    Public Sub ApplyUserPreferences()
        Dim oLngDoc As XmlDocument = GetLanguageFile("")

        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(3, 1)

        'Populating the Navigation Comboboxes
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        'Set tooltip
        Dim oToolTip As New ToolTip
        oToolTip.SetToolTip(Me.btnIUS, GetLngStringValue(oLngDoc, "SHOW_IUS"))

        oToolTip.SetToolTip(Me.btnAvlSelHighlighted, GetLngStringValue(oLngDoc, "SELECTHIGHLIGHTED"))
        oToolTip.SetToolTip(Me.btnSelRemoveHighlighted, GetLngStringValue(oLngDoc, "REMOVEHIGHLIGHTED"))

        'Set listheader text
        msIndicator = GetLngStringValue(oLngDoc, "INDICATOR")
        msUnit = GetLngStringValue(oLngDoc, "UNIT")
        msSubgroup = GetLngStringValue(oLngDoc, "SUBGROUP")

        SetNavigationBarText(oLngDoc, ucDI5NavigationBar)
        SetToolBarText(oLngDoc, ucDI5ToolBar)

        oLngDoc = Nothing
    End Sub

    Private Sub btnIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        'Filling avl and sel listview with combination of unit and subgroup
        If Not mbShowIUS Then
            mbShowIUS = True
        Else
            mbShowIUS = False
        End If

        FillList()
    End Sub

    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAvlSelHighlighted.Click, lstAvl.DoubleClick
        Dim oLstView As ListViewItem

        'Loop thru selected available selection, and add to selected listview
        For Each oLstView In lstAvl.SelectedItems
            lstSel.SuspendLayout()
            ' Clearing before each add keeps at most one item in the selected list, so a new pick
            ' replaces the old one.
            lstSel.Items.Clear()
            lstSel.Items.Add(oLstView.Clone)
        Next

        'Setting gbde_Selectionchange to true so selection button will enable
        gbde_Selectionchange = True

        ShowCount()
    End Sub

    Public Sub mnuClearHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        Dim loListItem As ListViewItem

        'Remove alll the highlighted selection from the selected listview
        For Each loListItem In lstSel.SelectedItems
            loListItem.Remove()
        Next

        ShowCount()

        'setting selected change as true so that Selection button could be enable
        gbde_Selectionchange = True
    End Sub

    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Keep the available panel at half the form width
        pnlAvl.Width = CInt((Me.Width / 2) - 3)
    End Sub

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' Toolbar button 3 saves and updates the original file but, unlike Finish, does not
            ' clear objects.
            Case 3
                'Saving all current form settings into memory objects and/or savefile
                SaveSelectedValue()
                UpdateOriginalFile()
        End Select
    End Sub

    Private Sub SaveSelectedValue()
        Dim oSelectedListView As ListViewItem

        'Clearing old gsIndicatorOrIUS value if any
        'Populating new gsIndicatorOrIUS value by gettting selected listview
        If Not IsNothing(lstSel.Items) Then
            ' Only the first selected item is used; the selected list never holds more than one
            ' item.
            If lstSel.Items.Count > 0 Then
                If mbShowIUS Then
                    'Get the first item of the selected listview
                    oSelectedListView = lstSel.Items(0)

                    'Using two spaces to split into indicator, unit and subgroup
                    gsIndicatorOrIUS = oSelectedListView.SubItems(0).Text & "  " & oSelectedListView.SubItems(1).Text & "  " & oSelectedListView.SubItems(2).Text
                    ' In combination mode the tag holds the joined GID triple, not only the
                    ' indicator GID.
                    gsIndicatorOrIUSGID = CStr(oSelectedListView.Tag)

                    oSelectedListView = Nothing
                Else
                    'Get the first item of the selected listview
                    gsIndicatorOrIUS = lstSel.Items.Item(0).Text
                    gsIndicatorOrIUSGID = CStr(lstSel.Items.Item(0).Tag)
                End If
            Else
                gsIndicatorOrIUS = ""
                gsIndicatorOrIUSGID = ""
            End If
        Else
            gsIndicatorOrIUS = ""
            gsIndicatorOrIUSGID = ""
        End If

        'Update GID in topic tbl
        UpdateIndicatorGIDInTopicTbl()
    End Sub

    Private Sub UpdateIndicatorGIDInTopicTbl()
        Dim oDataViewLang As DataView
        Dim sTempValue As String = ""

        Try
            oDataViewLang = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))

            For Each omRowViewLang As DataRowView In oDataViewLang
                ' For example, prefix "UT_" and language code "en" give table
                ' "UT_Assistant_Topic_en".
                sTempValue = gsTblPrefix & "Assistant_Topic_" & omRowViewLang("Language_Code").ToString

                Try
                    ' The inner Try lets the other language tables still be updated when one
                    ' fails, and each failure shows its own message. An empty selection writes an
                    ' empty GID to every language.
                    goDE_DB.ExecuteNonQuery(goDE_Queries.UpdateIndicatorGIDInfo(sTempValue, gsIndicatorOrIUSGID, RemoveQuotes(gsTopicName)))
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(oDataViewLang) Then
                oDataViewLang.Dispose()
                oDataViewLang = Nothing
            End If
        End Try
    End Sub

    Private Sub GetIndicatorGIDFrmTopicTbl()
        Dim oDataViewLang As DataView
        Dim sTempValue As String = ""

        Try
            ' Only the current language's topic table is read, while saving writes to every
            ' language's table.
            sTempValue = gsTblPrefix & "Assistant_Topic" & goDE_Queries.Language
            Dim oDTBLtmp As DataTable = goDE_DB.ExecuteDataset(goDE_Queries.GetTopicInfo(sTempValue, True, RemoveQuotes(gsTopicName), False, False)).Tables(0)

            ' With no matching topic row, msIndicatorGID keeps the value it had before; only a
            ' failure resets it to empty.
            If oDTBLtmp.Rows.Count > 0 Then
                msIndicatorGID = oDTBLtmp.Rows(0)("Indicator_GID").ToString
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
            msIndicatorGID = ""
        Finally
            If Not IsNothing(oDataViewLang) Then
                oDataViewLang.Dispose()
                oDataViewLang = Nothing
            End If
        End Try
    End Sub

    Private Sub SelectIndicator()
        Dim oListView As ListViewItem

        ' With no stored GID, the selected list and both globals are cleared so that a later save
        ' writes an empty GID.
        If msIndicatorGID.Length = 0 Then
            'Clearing the list
            lstSel.Items.Clear()
            ShowCount()
            gsIndicatorOrIUS = ""
            gsIndicatorOrIUSGID = ""
            gbde_Selectionchange = True
            Exit Sub
        ElseIf Split(msIndicatorGID, " || ").Length = 1 Then
            'If chosen value is indicator, then list just need indicator
            If mbShowIUS Then
                ' btnIUS_Click flips the mode and calls FillList, which clears both lists, so the
                ' saved pick has to be re-added by the loop below.
                btnIUS_Click(Me, Nothing)
            End If
        Else
            'If chosen value is iUS, then list need indicator, unit and subgroup
            If Not mbShowIUS Then
                btnIUS_Click(Me, Nothing)
            End If
        End If

        'Putting the row selector on the row with the value
        For Each oListView In lstAvl.Items
            ' The tag must equal the stored GID exactly, including the " || " separators in
            ' combination mode, or nothing is selected.
            If oListView.Tag = msIndicatorGID Then
                oListView.Selected = True

                'Placing that item on the list
                Add_Highlighted(Me, Nothing)
                Exit For
            End If
        Next
    End Sub

    Private Sub FillList()
        'Filling both avl and sel listview with indicator
        Dim loRowView As DataRowView
        Dim loListItem As ListViewItem

        Me.Cursor = Cursors.WaitCursor

        'Avl listview
        lstAvl.SuspendLayout()
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()

        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        ' With single selection, Add_Highlighted copies at most one item per click.
        lstAvl.MultiSelect = False

        'Sel listview
        lstSel.SuspendLayout()
        lstSel.Columns.Clear()
        lstSel.Items.Clear()

        lstSel.FullRowSelect = True
        lstSel.HideSelection = False
        lstSel.MultiSelect = False

        'Avl and Sel listview width
        If Not mbShowIUS Then 'Indicator
            'Listview is showing indicator
            'Adding column
            lstSel.Columns.Add(msIndicator, lstSel.Width - 3, HorizontalAlignment.Left)
            lstAvl.Columns.Add(msIndicator, lstAvl.Width - 3, HorizontalAlignment.Left)

            'Add item into listview 
            For Each loRowView In goDE_DB.ExtractDataView(goDE_Queries.Get_IndicatorInfo_Ids("", DI5_DAQuery.Queries.IDType.NId, "", True))
                loListItem = New ListViewItem
                loListItem.Text = loRowView.Item("Indicator_Name").ToString 'Set listview text

                'Set indicator GID as tag
                loListItem.Tag = loRowView.Item("Indicator_GId").ToString

                'Coloring global rows
                If loRowView.Item("Indicator_Global") = True Then
                    loListItem.ForeColor = goGlobalColor
                End If

                lstAvl.Items.Add(loListItem) 'Add listview item into listview
                loListItem = Nothing

            Next
        Else 'IUS
            'Listview is showing IUS
            'Adding column
            lstAvl.Columns.Add(msIndicator, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
            lstAvl.Columns.Add(msUnit, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
            lstAvl.Columns.Add(msSubgroup, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)

            lstSel.Columns.Add(msIndicator, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
            lstSel.Columns.Add(msUnit, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
            lstSel.Columns.Add(msSubgroup, CInt(lstSel.Width / 3), HorizontalAlignment.Left)

            'Add item into listview 
            For Each loRowView In goDE_DB.ExtractDataView(goDE_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", ""))
                loListItem = New ListViewItem
                loListItem.Text = loRowView.Item("Indicator_Name").ToString 'Set listview text

                'Set indicator, unit and subgroup GIDs as tag
                loListItem.Tag = loRowView.Item("Indicator_GId").ToString & " || " & loRowView.Item("Unit_GId").ToString & " || " & loRowView.Item("Subgroup_Val_GId").ToString

                'Coloring global rows
                If loRowView.Item("Indicator_Global") = True Then
                    ' SubItems(0) is the item text itself, so this colours only the indicator cell
                    ' and leaves the unit and subgroup cells separate.
                    loListItem.SubItems(0).ForeColor = goGlobalColor
                End If

                loListItem.SubItems.Add(loRowView.Item("Unit_Name").ToString)
                If loRowView.Item("Unit_Global") = True Then
                    loListItem.SubItems(1).ForeColor = goGlobalColor
                End If

                loListItem.SubItems.Add(loRowView.Item("Subgroup_Val").ToString)
                If loRowView.Item("Subgroup_Val_Global") = True Then
                    loListItem.SubItems(2).ForeColor = goGlobalColor
                End If

                lstAvl.Items.Add(loListItem) 'Add listview item into listview
                loListItem = Nothing

            Next
        End If

        ShowCount()
        lstSel.ResumeLayout()
        lstAvl.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub ShowCount()
        If lstAvl.Items.Count > 0 Then
            ' An empty list shows a blank count rather than "0".
            SetLabelPanel(lblPanAvl, "AVAILABLE", CStr(lstAvl.Items.Count))
        Else
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If
        If lstSel.Items.Count > 0 Then
            SetLabelPanel(lblPanSel, "SELECTED", CStr(lstSel.Items.Count))
        Else
            SetLabelPanel(lblPanSel, "SELECTED", "")
        End If
    End Sub

#End Region

End Class
