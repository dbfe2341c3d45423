' A wizard step that pairs series names from cmbSeriesName with indicator, unit and subgroup rows
' listed in lvwIUS, collecting the pairs in lvwMapped. Activation reloads everything only when
' gbFileChanged or gbMainDBChanged is set, or when the mapping file path has changed. The reload
' switches the database, fills the IUS list, imports the spreadsheet, fills the series combo and
' checks the mapping file. Apply and Remove edit lvwMapped through updateMappedSeriesInfo and
' ReinsertInTempSeries. Next writes the mapping file before moving to the following form.
Imports DI5_MessageBox
Imports DI5_MessageBox.frmMessage


Partial Class frmSeriesMapping
    Inherits System.Windows.Forms.Form

    Private msDBFilename As String = ""
    ''' <summary>
    ''' Created on the first ApplyUserPreferences call and reused on later reloads.
    ''' </summary>
    Private ToolTip1 As ToolTip


    ''' <summary>
    ''' Runs each time the form gains focus, and btnBrowse_Click also calls it directly; the costly
    ''' reload is gated so that revisiting the form only refreshes the counts.
    ''' </summary>
    Private Sub frmSeriesMapping_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated


        Me.FormBorderStyle = FormBorderStyle.None
        Me.Refresh()
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor


        ' A folder picked with Browse makes txtPath differ from the shared path, and marking the
        ' database as changed forces the reload below.
        If gsWDI_XMLFilepath <> txtPath.Text Then
            'File path has changed
            gsWDI_XMLFilepath = txtPath.Text
            'refresh the mapping form
            gbMainDBChanged = True
        End If

        ' fillIUS reads mdvAvailIUS, so it runs after ChangeDatabase and GetIUSAndAreaFrmDatabase;
        ' the mapped list is cleared first so pairs from the previous source do not survive.
        If gbFileChanged Or gbMainDBChanged Then
            ApplyUserPreferences()
            lvwMapped.Items.Clear()
            Refresh()
            ChangeDatabase()
            Call GetIUSAndAreaFrmDatabase()
            fillIUS()
            Call Import_XLS()

            fillSeriesName(Me.cmbSeriesName)

            Refresh()

            Call CheckAndCreateWDIFile(gsWDI_XMLFilepath)
            ' Clearing both flags makes later activations skip the reload until some code sets
            ' them again.
            gbFileChanged = False

            gbMainDBChanged = False

            gbLoadArea = True

        End If

        CountRecords()
        AppGeneral.goFrmMain.Cursor = Cursors.Default

    End Sub

    Private Sub frmSeriesMapping_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResetControls()

    End Sub

    Private Sub frmSeriesMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        ' Only fills the text box; Activated then copies this value into gsWDI_XMLFilepath.
        txtPath.Text = gsWDI_XMLFldrpath & "/WDI_Mapping.xml"


    End Sub


#Region "NavigationBar "

    ''' <summary>
    ''' Writes the mapping file before navigating, so the next form sees the current pairs.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        Call UpdateWDIMappingFile(gsWDI_XMLFilepath)
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(gsarrFormsName, Me.Name, "NEXT"))
    End Sub

    Private Sub ucDI5NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub ucDI5NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(gsarrFormsName, Me.Name, "PREV"))
    End Sub

    Private Sub ucDI5NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked

    End Sub
    ''' <summary>
    ''' Choosing this same form in the navigation combo does nothing.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If (sFormName <> Me.Name) Then
            AppGeneral.FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
#End Region


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim Dialog1 As System.Windows.Forms.FolderBrowserDialog = goDlgfld
        If Dialog1.ShowDialog = DialogResult.OK Then
            txtPath.Text = Dialog1.SelectedPath & "/WDI_Mapping.xml"
            ' The path text now differs from gsWDI_XMLFilepath, so the direct Activated call below
            ' performs a full reload.
            gsWDI_XMLFldrpath = Dialog1.SelectedPath
            frmSeriesMapping_Activated(Me, Nothing)
        End If
        Dialog1 = Nothing
    End Sub

    ''' <summary>
    ''' Swallowing keys here and in KeyPress stops typing in the path box, so only Browse can change
    ''' the path.
    ''' </summary>
    Private Sub txtPath_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPath.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtPath_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPath.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Needs non-empty series text and a selected IUS row, and uses only the first selected row.
    ''' For example, series "S" with row A / B / C adds the mapped row S, A, B, C.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        If cmbSeriesName.Text.Length > 0 Then
            If lvwIUS.Items.Count > 0 Then
                If lvwIUS.SelectedItems.Count > 0 Then
                    Dim lviSeriesName As ListViewItem
                    Dim lviMapped As ListViewItem
                    Dim iTmpSeriesID As Integer
                    lviSeriesName = lvwIUS.SelectedItems.Item(0)
                    lviMapped = New ListViewItem
                    lviMapped.Text = cmbSeriesName.Text
                    ' The IUS row's tag (its IUSNId and GIds joined by " || ") goes to
                    ' updateMappedSeriesInfo, and the integer it returns becomes the mapped row's
                    ' tag, which Remove later hands back.
                    iTmpSeriesID = updateMappedSeriesInfo(lviSeriesName.Tag, cmbSeriesName.SelectedValue, cmbSeriesName.Text)
                    lviMapped.Tag = iTmpSeriesID
                    lviMapped.SubItems.Add(lviSeriesName.Text)
                    lviMapped.SubItems.Add(lviSeriesName.SubItems(1).Text)
                    lviMapped.SubItems.Add(lviSeriesName.SubItems(2).Text)
                    Me.lvwMapped.Items.Add(lviMapped)

                    lviMapped = Nothing
                End If
            End If
            ' Counts are refreshed even when nothing was added.
            cmbSeriesName.Refresh()
            CountRecords()
        End If
    End Sub


    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim lItem As Integer
        Dim lCount As Integer

        ' Every checked tag is passed on first. Rows are then removed by always taking
        ' CheckedItems(0), because each removal shrinks the collection. The loop bound is fixed at
        ' the start, so three checked rows give three passes.
        If lvwMapped.Items.Count > 0 Then
            For lItem = 0 To lvwMapped.CheckedItems.Count - 1
                ReinsertInTempSeries(lvwMapped.CheckedItems(lItem).Tag)
            Next
            For lCount = 0 To lvwMapped.CheckedItems.Count - 1
                lvwMapped.CheckedItems(0).Remove()
            Next
        End If
        CountRecords()
    End Sub
    ''' <summary>
    ''' Shows the series combo's item count as unmatched and the mapped list's count as mapped, e.g.
    ''' "(12)".
    ''' </summary>
    Private Sub CountRecords()
        Dim iItemCount As Integer
        Dim iMappedCount As Integer

        iItemCount = Me.cmbSeriesName.Items.Count
        iMappedCount = Me.lvwMapped.Items.Count

        Me.lblUnmatchedSeries.Text = "(" & iItemCount & ")"
        Me.lblTotalMapped.Text = "(" & iMappedCount & ")"
    End Sub
    Public Sub ApplyUserPreferences()

        ' Caption comes from row 2, column 1 of the shared forms-name table.
        Me.ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.gsarrFormsName(2, 1)

        Call DisableAllToolBarButtons(Me.ucDI5ToolBar)

        Call MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        Dim xml_doc As Xml.XmlDocument = GetLanguageFile("")

        If ToolTip1 Is Nothing Then ToolTip1 = New ToolTip()

        'Set Tooltip and column 
        lvwIUS.Columns.Item(0).Text = GetLngStringValue(xml_doc, "Indicator")
        lvwIUS.Columns.Item(1).Text = GetLngStringValue(xml_doc, "Unit")
        lvwIUS.Columns.Item(2).Text = GetLngStringValue(xml_doc, "Subgroup")
        ' Mapped column 0 holds the series name and keeps its header; columns 1 to 3 mirror the
        ' three IUS columns.
        lvwMapped.Columns.Item(1).Text = GetLngStringValue(xml_doc, "Indicator")
        lvwMapped.Columns.Item(2).Text = GetLngStringValue(xml_doc, "Unit")
        lvwMapped.Columns.Item(3).Text = GetLngStringValue(xml_doc, "Subgroup")

        ' Keeps the count label one pixel to the right of the series label.
        lblUnmatchedSeries.Left = lblSeriesName.Left + lblSeriesName.Width + 1

        With ToolTip1
            .SetToolTip(btnApply, GetLngStringValue(xml_doc, "Apply"))
            .SetToolTip(btnBrowse, GetLngStringValue(xml_doc, "BROWSE"))
            .SetToolTip(btnRemove, GetLngStringValue(xml_doc, "Remove"))

        End With
        lblSeriesName.Text = GetLngStringValue(xml_doc, "DX_WDI_SERIES_NAME")

        SetNavigationBarText(xml_doc, ucDI5NavigationBar)
        SetToolBarText(xml_doc, Me.ucDI5ToolBar)

        xml_doc = Nothing


    End Sub
    ''' <summary>
    ''' Divides each list's width, less 6 pixels and the scrollbar width, evenly among its columns.
    ''' For a 600-pixel lvwIUS with a 17-pixel scrollbar, 577 / 3 = 192.33 is stored as 192 in the
    ''' Integer.
    ''' </summary>
    Private Sub ResetControls()
        Dim iColumnWidth As Integer

        iColumnWidth = (Me.lvwIUS.Width - 6 - SystemInformation.VerticalScrollBarWidth) / 3
        Me.lvwIUS.Columns(0).Width = iColumnWidth
        Me.lvwIUS.Columns(1).Width = iColumnWidth
        Me.lvwIUS.Columns(2).Width = iColumnWidth

        iColumnWidth = (Me.lvwMapped.Width - 6 - SystemInformation.VerticalScrollBarWidth) / 4
        Me.lvwMapped.Columns(0).Width = iColumnWidth
        Me.lvwMapped.Columns(1).Width = iColumnWidth
        Me.lvwMapped.Columns(2).Width = iColumnWidth
        Me.lvwMapped.Columns(3).Width = iColumnWidth
    End Sub

    Private Sub fillIUS()
        Dim lviItem As ListViewItem
        Dim drv As DataRowView
        Dim iComboIndex As Integer

        Me.Cursor = Cursors.WaitCursor
        iComboIndex = 1
        lvwIUS.Items.Clear()
        ' The maximum is the row count plus one, so the value, which runs from 1 to the count,
        ' stays in range; the bar is hidden when the loop ends.
        SetProgressbar(0, mdvAvailIUS.Count + 1)

        For Each drv In mdvAvailIUS
            lviItem = New ListViewItem()
            lviItem.Text = drv("Indicator_Name").ToString
            ' btnApply_Click hands this joined key on to updateMappedSeriesInfo.
            lviItem.Tag = drv("IUSNId").ToString & " || " & drv("Indicator_GId").ToString & " || " & drv("Unit_GId").ToString & " || " & drv("Subgroup_Val_GId").ToString

            ' Each Global flag colours only its own column's text with goGlobalColor.
            If drv("Indicator_Global") Then
                lviItem.SubItems.Item(0).ForeColor = goGlobalColor
            End If

            lviItem.SubItems.Add(drv("Unit_Name").ToString)

            If drv("Unit_Global") Then
                lviItem.SubItems.Item(1).ForeColor = goGlobalColor
            End If

            lviItem.SubItems.Add(drv("Subgroup_Val").ToString)

            If drv("Subgroup_Val_Global") Then
                lviItem.SubItems.Item(2).ForeColor = goGlobalColor
            End If


            Me.lvwIUS.Items.Add(lviItem)
            lviItem = Nothing

            goStatusBar.mProgressBar.Value = iComboIndex
            iComboIndex = iComboIndex + 1

        Next
        goStatusBar.mProgressBar.Visible = False
        Me.Cursor = Cursors.Default
    End Sub
End Class
