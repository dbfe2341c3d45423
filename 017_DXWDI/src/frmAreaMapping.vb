''' <summary>
''' Lets the user pair each entry in the series combo with an area from lvwArea1, collecting the
''' pairs in lvwMapped. Activation loads everything once per raised gbLoadArea flag: it applies
''' language strings, fills the area list from mdvAvailArea, runs AutoUpdateUnmatchedArea, fills the
''' combo and updates the counts. Apply adds a pair and passes the chosen area's full tag to
''' updateMappedAreaInfo. Remove passes each checked pair's area id to ReinsertInArea before
''' deleting it. Next writes the mapping file before moving on, while Previous does not.
''' </summary>
Public Class frmAreaMapping
    Dim msDBFilename As String = ""
    Dim objdiToolTip As ToolTip

#Region "Form_Activated Event"
    Private Sub frmAreaMapping_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.FormBorderStyle = FormBorderStyle.None
        ' The Goto button is disabled on every activation, not only when the data is loaded.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False
        If gbLoadArea = True Then
            ApplyUserPreferences()
            fillArea()
            Me.Refresh()
            ' Runs only after lvwArea1 has been refilled and before the combo is filled.
            AutoUpdateUnmatchedArea()
            clsMapping.fillArea(cmbSeriesName)
            gbFileChanged = False
            gbLoadArea = False
            CountRecords()
        End If
    End Sub
#End Region

#Region "Form  Resize Event"
    Private Sub frmAreaMapping_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call ResetControls()
    End Sub
#End Region

    Private Sub frmAreaMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

#Region "Event Handles for User Control here"

    ' Function  btnNavigation_Cancel (NavigationBar)
    Private Sub ucDI5NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        Call ClearObjects(True)
    End Sub
    ' Function  btnNavigation_Prev (NavigationBar)
    Private Sub ucDI5NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(gsarrFormsName, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Picking this form in the navigation list does nothing, so the form is not redisplayed
        ' over itself.
        If sFormName <> Me.Name Then
            FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' Saves the mapping to the WDI XML path before navigating, so moving forward keeps the
        ' mappings made here.
        Call UpdateWDIMappingFile(gsWDI_XMLFilepath)
        FindAndDisplayThisAppForm(GetNavigationForm(gsarrFormsName, Me.Name, "NEXT"))
    End Sub

    Private Sub txtPath_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Marks the key as handled, which suppresses typing wherever this handler is attached.
        e.Handled = True
    End Sub

    Private Sub txtPath_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

#End Region


    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim objLstItem As ListViewItem
        Dim lvwSelected As ListViewItem
        Dim sFullArea As String
        If Me.cmbSeriesName.Text.Length > 0 Then
            If Me.lvwArea1.Items.Count > 0 Then
                If Me.lvwArea1.SelectedItems.Count > 0 Then
                    lvwSelected = Me.lvwArea1.SelectedItems(0)
                    ' For example, id "A1" with name "North" gives "A1 - North".
                    sFullArea = lvwSelected.Text & " - " & lvwSelected.SubItems(1).Text
                    objLstItem = New ListViewItem

                    objLstItem.Text = Me.cmbSeriesName.Text
                    objLstItem.Tag = lvwSelected.Text
                    objLstItem.SubItems.Add(sFullArea)
                    Me.lvwMapped.Items.Add(objLstItem)
                    objLstItem = Nothing

                    updateMappedAreaInfo(Me.cmbSeriesName.Text, lvwSelected.Tag.ToString)

                End If

            End If
            Me.cmbSeriesName.Refresh()

        Else
            'BMS - No Series Selected at LOOKUP VIEW
        End If
        CountRecords()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim i As Integer

        If Me.lvwMapped.Items.Count > 0 Then
            ' First pass reinserts every checked area while the checked collection is still
            ' intact.
            For i = 0 To Me.lvwMapped.CheckedItems.Count - 1
                Dim lvwi As ListViewItem = Me.lvwMapped.CheckedItems.Item(i)
                ReinsertInArea(CStr(lvwi.Tag))
                lvwi = Nothing
            Next

            ' The loop bound is evaluated once, and each removal shifts the checked items down, so
            ' index 0 is removed every time. With 3 checked rows, the first checked row is removed
            ' three times.
            For i = 0 To Me.lvwMapped.CheckedItems.Count - 1
                Me.lvwMapped.CheckedItems.Item(0).Remove()
            Next

        Else
            'BMS - No Unmatched Series at LOOKUP VIEW
        End If
        CountRecords()
    End Sub

    Private Sub CountRecords()
        Dim Area As Integer
        Dim mapped As Integer
        ' The "unmatched" total is the number of combo entries, not the number of rows in
        ' lvwArea1.
        Area = Me.cmbSeriesName.Items.Count
        mapped = Me.lvwMapped.Items.Count

        Me.lblTotalUnmatched.Text = "(" & CStr(Area) & ")"
        Me.lblTotalMapped.Text = "(" & CStr(mapped) & ")"
    End Sub

#Region "User preferences"
    ''' <summary>
    ''' replaced hardcoded Next, Cancel, labels into language dependent.
    ''' </summary>
    ''' <remarks></remarks>

    Sub ApplyUserPreferences()
        Dim objXDoc As Xml.XmlDocument


        ucDI5CaptionBar.diprop_CaptionLeft = gsarrFormsName(3, 1)



        DisableAllToolBarButtons(Me.ucDI5ToolBar)


        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        'the following code take data from XML and apply to every non-varying
        objXDoc = GetLanguageFile("")
        ' The tooltip object is created on the first call and reused on later calls.
        If objdiToolTip Is Nothing Then objdiToolTip = New ToolTip
        lvwArea1.Columns(0).Text = GetLngStringValue(objXDoc, "AREAID")
        lvwArea1.Columns(1).Text = GetLngStringValue(objXDoc, "AREANAME")
        lvwMapped.Columns(0).Text = GetLngStringValue(objXDoc, "UNMATCHED_AREA")
        lvwMapped.Columns(1).Text = GetLngStringValue(objXDoc, "MAPPED_WITH")

        With objdiToolTip
            .SetToolTip(btnApply, GetLngStringValue(objXDoc, "Apply"))
            .SetToolTip(btnRemove, GetLngStringValue(objXDoc, "Remove"))

        End With
        SetNavigationBarText(objXDoc, ucDI5NavigationBar)
        SetToolBarText(objXDoc, ucDI5ToolBar)
        objXDoc = Nothing

    End Sub
#End Region

#Region "Reset Controls Function"
    Private Sub ResetControls()
        Dim i As Integer

        ' Splits the usable width evenly between the two columns, and both lists share the same
        ' widths. A width of 403 with a 17-pixel scrollbar gives (400 - 17) / 2 = 191.5, which
        ' rounds to 192.
        i = Math.Round((((lvwArea1.Width - 3) - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth) / 2), 0)
        Me.lvwArea1.Columns(0).Width = i
        Me.lvwArea1.Columns(1).Width = i
        Me.lvwMapped.Columns(0).Width = i
        Me.lvwMapped.Columns(1).Width = i

    End Sub
#End Region

    Private Sub fillArea()
        Dim d As DataView
        Dim objLstItem As ListViewItem
        Dim objDR As DataRowView
        Me.Cursor = Cursors.WaitCursor
        d = mdvAvailArea
        ' d refers to the same DataView as mdvAvailArea, so this sort also applies to that shared
        ' view.
        d.Sort = "Area_Name"
        Me.lvwArea1.Items.Clear()
        Try
            For Each objDR In d
                ' Repaints the list and the main form at 0, 900, 1800 and so on items, keeping the
                ' UI visible during long fills.
                If Me.lvwArea1.Items.Count Mod 900 = 0 Then
                    Me.lvwArea1.Refresh()
                    goFrmMain.Refresh()
                End If
                objLstItem = New ListViewItem
                objLstItem.Text = objDR("Area_Id").ToString
                ' Tag format is "GID || Id || Name", and btnApply passes this string to
                ' updateMappedAreaInfo.
                objLstItem.Tag = objDR("Area_GID").ToString & " || " & objDR("Area_Id").ToString & " || " & objDR("Area_Name").ToString
                objLstItem.SubItems.Add(objDR("Area_Name").ToString)
                Me.lvwArea1.Items.Add(objLstItem)
                objLstItem = Nothing

            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' Placed after the Try, so the cursor is restored even when the fill fails and the error
        ' is shown.
        Me.Cursor = Cursors.Default
    End Sub
End Class
