' Lets the user map unmatched areas from the imported XML file to existing target areas in the
' selected database. Each time the form is activated and the XML file or database path has
' changed, it clears its three lists, reloads the unmatched source areas and, if there are any,
' the unlinked target areas. Apply links the selected pair in the database, records the pair in
' the shared gMappedAreas list, adds a row to the link list and reloads both source lists so the
' linked entries drop out. Navigation-bar events move between the wizard's forms.
Imports System.Data.Odbc

Public Class Frm_DX_AreaMapping
    ''' <summary>
    ''' Holds the XML file and database the lists were last built for, so reactivating the form
    ''' without a change keeps the current lists and recorded mappings.
    ''' </summary>
    Private msSelectedXmlFile As String = String.Empty
    Private msSelectedDatabase As String = String.Empty
    Private Sub Frm_DX_AreaMapping_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        ' A rebuild happens when either path differs from its cached value.
        If msSelectedXmlFile <> gsXMLfilePath Or gsSelectedDatabasePath <> msSelectedDatabase Then
            Try
                msSelectedXmlFile = gsXMLfilePath
                msSelectedDatabase = gsSelectedDatabasePath
                applyUserPrefrences()
                disableAllToolBarButtons(DI5_ToolBar1)

                lvwLinking.Items.Clear()
                lvwLinkList.Items.Clear()
                lvwUnmatchedArea.Items.Clear()

                ' A new SortedList discards mappings recorded for the previous file or database.
                gMappedAreas = New SortedList
                fillUnmatchedList()
                ' Targets are loaded only when there is something to map; otherwise the Map To
                ' list stays empty.
                If lvwUnmatchedArea.Items.Count > 0 Then fillList()
                formatList()
                setCount()
            Catch exp As Exception
                showErrorMessage(exp)
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' An unmatched area and a target must both be selected; only the first selected item of
        ' each list is used.
        If lvwUnmatchedArea.SelectedItems.Count = 0 Then Exit Sub
        If lvwLinking.SelectedItems.Count = 0 Then Exit Sub
        Try
            ' The link uses the unmatched item's name and the target's Tag (Area_NId); the status
            ' update uses the unmatched Area_Id (subitem 1) and the target's name. If either query
            ' throws, the error is shown and nothing on the form changes.
            gDBConnection.executeNonQuery(gQuery.linkIndicator("AREA", removeQuotes(lvwUnmatchedArea.SelectedItems(0).Text), CStr(lvwLinking.SelectedItems(0).Tag), False))
            gDBConnection.executeNonQuery(gQuery.updateStatus("AREA", removeQuotes(lvwUnmatchedArea.SelectedItems(0).SubItems(1).Text), removeQuotes(lvwLinking.SelectedItems(0).Text), False))
        Catch exp As Exception
            showErrorMessage(exp)
            Exit Sub
        End Try
        ' These three calls read the current selections, so they must run before the lists are
        ' reloaded, which clears them.
        insertMappedAreaInfo(lvwUnmatchedArea.SelectedItems(0).SubItems(1).Text, lvwLinking.SelectedItems(0).SubItems(1).Text)
        fillAreainData()
        fillLinkList()
        fillUnmatchedList()
        fillList()
        setCount()
    End Sub

    Private Sub lvwLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwUnmatchedArea.ColumnClick, lvwLinkList.ColumnClick, lvwLinking.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

#Region "Drop Down Bar Selected Items"
#Region "Navigation BAR Next"

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        findAndDisplayThisAppForm(getNavigationForm(sFormNameArray, Me.Name, "NEXT"), Me)
    End Sub
#End Region
#Region "Navigation BAR Cancel"

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        removeForms(True)
    End Sub
#End Region
#Region "Navigation BAR Previous"

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        findAndDisplayThisAppForm(getNavigationForm(sFormNameArray, Me.Name, "PREV"), Me)
    End Sub
#End Region
#Region "Navigation BAR Finish"

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub
#End Region
#Region "Navigation BAR selection changed"

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName = Me.Name Then Exit Sub
        findAndDisplayThisAppForm(sFormName, Me)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Keyed by the source Area_Id; a later mapping for an id already present is ignored, so the
    ''' first mapping is kept.
    ''' </summary>
    Private Sub insertMappedAreaInfo(ByVal oldAreaId As String, ByVal mappedAreaId As String)
        Try
            If gMappedAreas.ContainsKey(oldAreaId) = False Then
                gMappedAreas.Add(oldAreaId, mappedAreaId)
            End If
        Catch exp As Exception
            showErrorMessage(exp)
        End Try
    End Sub

    Public Sub applyUserPrefrences()
        uc_DI5_CaptionBar.diprop_CaptionLeft = sFormNameArray(3, 1)
        disableAllToolBarButtons(DI5_ToolBar1)
        makeNavigationCombo(uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False
    End Sub

    Private Sub fillList()
        Dim dataReader As OdbcDataReader = Nothing
        Try
            lvwLinking.Items.Clear()

            ' The reader is closed inside the With block on success, and in Finally when an
            ' exception left it open.
            dataReader = gDBConnection.ExecuteReader(gQuery.getUnlinkedTarget("AREA"), CommandBehavior.Default)

            With dataReader
                If .HasRows Then
                    Do While .Read = True
                        Dim lsViewItm As New ListViewItem

                        ' The Tag keeps Area_NId, which Apply passes to the link and data updates;
                        ' subitems 1 and 2 hold Area_Id and Area_Level, matching the three columns
                        ' sized in formatList.
                        lsViewItm.Tag = .Item("Area_NId")
                        lsViewItm.Text = CStr(.Item("Area_Name"))
                        With lvwLinking.Items.Add(lsViewItm)
                            lvwLinking.Items(.Index).SubItems.Add(CStr(dataReader.Item("Area_Id")))
                            lvwLinking.Items(.Index).SubItems.Add(CStr(dataReader.Item("Area_Level")))
                        End With
                    Loop
                End If
                .Close()
            End With
        Catch exp As Exception
            showErrorMessage(exp)
        Finally
            If dataReader IsNot Nothing AndAlso Not dataReader.IsClosed Then dataReader.Close()
        End Try
    End Sub

    Private Sub fillUnmatchedList()
        Dim dataReader As OdbcDataReader = Nothing
        Try
            lvwUnmatchedArea.Items.Clear()

            dataReader = gDBConnection.ExecuteReader(gQuery.getUnlinkedTargetCombo("AREA", 0), CommandBehavior.Default)

            With dataReader
                If .HasRows Then
                    Do While .Read = True
                        Dim lsViewItm As New ListViewItem

                        ' Area_Id and Area_Level can be null here; they are shown as blank text
                        ' because CStr on a DBNull value would throw.
                        lsViewItm.Tag = .Item("Area_GId")
                        lsViewItm.Text = CStr(.Item("Area_Name"))
                        With lvwUnmatchedArea.Items.Add(lsViewItm)
                            lvwUnmatchedArea.Items(.Index).SubItems.Add(CStr(IIf(IsDBNull(dataReader.Item("Area_Id")), "", dataReader.Item("Area_Id"))))
                            lvwUnmatchedArea.Items(.Index).SubItems.Add(CStr(IIf(IsDBNull(dataReader.Item("Area_Level")), "", dataReader.Item("Area_Level"))))
                        End With
                    Loop
                End If
                .Close()
            End With
        Catch exp As Exception
            showErrorMessage(exp)
        Finally
            If dataReader IsNot Nothing AndAlso Not dataReader.IsClosed Then dataReader.Close()
        End Try
    End Sub

    Private Sub fillLinkList()
        Try
            ' Adds one row per link, with the source as "Name / Id / Level" in the first column
            ' and the target in the same form in the second.
            lvwLinkList.Items.Add(lvwUnmatchedArea.SelectedItems(0).Text & " / " & lvwUnmatchedArea.SelectedItems(0).SubItems(1).Text & " / " & lvwUnmatchedArea.SelectedItems(0).SubItems(2).Text)
            lvwLinkList.Items(lvwLinkList.Items.Count - 1).SubItems.Add(lvwLinking.SelectedItems(0).Text & " / " & lvwLinking.SelectedItems(0).SubItems(1).Text & " / " & lvwLinking.SelectedItems(0).SubItems(2).Text)
        Catch exp As Exception
            showErrorMessage(exp)
        End Try
    End Sub

    Private Sub fillAreainData()
        Try
            ' Passes the unmatched Area_Id and the target's Area_NId, the same values the link
            ' step used.
            gDBConnection.executeNonQuery(gQuery.UpdateDataArea(removeQuotes(lvwUnmatchedArea.SelectedItems(0).SubItems(1).Text), CStr(lvwLinking.SelectedItems(0).Tag)))
        Catch exp As Exception
            showErrorMessage(exp)
        End Try
    End Sub


    Private Sub setCount()
        ' Counts are read after the lists are refilled, so the labels show the current number of
        ' items.
        lblArea.Text = "Unmatched Area (" & lvwUnmatchedArea.Items.Count & ")"
        lblAreaList.Text = "Map To (" & lvwLinking.Items.Count & ")"
        lvwLinkList.Columns(0).Text = "Unmatched Area (" & lvwLinkList.Items.Count & ")"
    End Sub

    Private Sub formatList()
        If lvwLinking.Columns.Count > 0 Then
            ' Each of the first two columns gets a third of the panel and the last is 5 px
            ' narrower, e.g. panel 600 gives 200, 200, 195; the link list gets halves, 300 and
            ' 295.
            lvwLinking.Columns(0).Width = CInt(pnlList.Width / 3)
            lvwLinking.Columns(1).Width = CInt(pnlList.Width / 3)
            lvwLinking.Columns(2).Width = lvwLinking.Columns(1).Width - 5
        End If
        If lvwLinkList.Columns.Count > 0 Then
            lvwLinkList.Columns(0).Width = CInt(pnnLnkList.Width / 2)
            lvwLinkList.Columns(1).Width = lvwLinkList.Columns(0).Width - 5
        End If
        If lvwUnmatchedArea.Columns.Count > 0 Then
            lvwUnmatchedArea.Columns(0).Width = CInt(pnlUnmatchedArea.Width / 3)
            lvwUnmatchedArea.Columns(1).Width = CInt(pnlUnmatchedArea.Width / 3)
            lvwUnmatchedArea.Columns(2).Width = lvwUnmatchedArea.Columns(1).Width - 5
        End If
    End Sub

End Class
