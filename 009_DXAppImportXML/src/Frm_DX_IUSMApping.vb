''' <summary>
''' Lets the user map IUS rows from the import table that found no match onto IUS entries of the
''' base database. The two fields remember the XML file and database paths last loaded, so the lists
''' are rebuilt only when either global path changes. Apply saves the selected pair through an
''' update query, pushes the mapped rows back into the import data, logs the pair in the link list
''' and reloads the unmatched list. Navigation bar events move between wizard forms by name.
''' </summary>
Public Class Frm_DX_IUSMApping
    Dim msSelectedXmlFile As String = String.Empty
    Dim msSelectedDatabase As String = String.Empty


#Region " Form Events "
#Region "Form Load Event"
    ''' <summary>
    ''' Despite its name this handles Activated, so it runs each time the form gains focus;
    ''' preferences are reapplied every time, but the lists reload only on a path change. If both
    ''' global paths are still empty on first activation they equal the empty fields and nothing
    ''' loads.
    ''' </summary>
    Private Sub Frm_DX_IUSMApping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        applyUserPrefrences()
        If msSelectedXmlFile <> AppGeneral.gsXMLfilePath Or AppGeneral.gsSelectedDatabasePath <> msSelectedDatabase Then
            msSelectedXmlFile = AppGeneral.gsXMLfilePath
            msSelectedDatabase = AppGeneral.gsSelectedDatabasePath
            'get all IUS from the import table that are unmatched
            Call fillUnmatchedList()
            ' With nothing left to map, the candidate list is emptied instead of loaded and the
            ' counts are refreshed before leaving.
            If lvwUnmatchedIUS.Items.Count = 0 Then
                lvwLinking.Items.Clear()
                Call setCount()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            'get all IUS from base db
            Call fillList()
            Call setCount()
        End If
        Me.Cursor = Cursors.Default
        ' Finish stays disabled on this step; applyUserPrefrences also disables it, which covers
        ' the early exit above.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub
#End Region


#Region " DI_NavBar Events "
    'based on the user's action we perform the appropriate events
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() _
Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        Dim sFormName As String
        'depending on what form we are ,and what direction user has chosen to move, 
        'we extract the form name that needs to be loaded
        sFormName = getNavigationForm(sFormNameArray, Me.Name, "NEXT")
        'display this form
        findAndDisplayThisAppForm(sFormName, Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        removeForms(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        Dim sFormName As String
        sFormName = getNavigationForm(sFormNameArray, Me.Name, "PREV")
        'display this form
        findAndDisplayThisAppForm(sFormName, Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) _
                                          Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        'display this form
        If sFormName <> Me.Name Then findAndDisplayThisAppForm(sFormName, Me)
    End Sub
#End Region

#Region "Lnk_IUS_Click"
    ''' <summary>
    ''' Needs a selection in both lists: the unmatched row's three columns (quotes stripped) and the
    ''' candidate's Tag, which holds the IUSNId set in fillList, make up the mapping update.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        ' Bound 2 gives three elements, indexes 0 to 2.
        Dim sArray(2) As String
        If lvwUnmatchedIUS.SelectedItems.Count = 0 Then Exit Sub
        If lvwLinking.SelectedItems.Count = 0 Then Exit Sub
        sArray(0) = removeQuotes(lvwUnmatchedIUS.SelectedItems(0).Text)
        sArray(1) = removeQuotes(lvwUnmatchedIUS.SelectedItems(0).SubItems(1).Text)
        sArray(2) = removeQuotes(lvwUnmatchedIUS.SelectedItems(0).SubItems(2).Text)
        Try
            gDBConnection.executeNonQuery( _
            gQuery.updateIUSMmap(sArray(0), _
                                 sArray(1), _
                                 sArray(2), _
                                 CStr(lvwLinking.SelectedItems(0).Tag)))
        Catch ex As Exception
            ' On a failed update nothing below runs, so lists and counts keep their current state.
            showErrorMessage(ex)
            Exit Sub
        End Try
        ' fillLinkList must run before fillUnmatchedList, because it reads the selected unmatched
        ' item, and fillUnmatchedList clears that list and its selection.
        fillIUSinData()
        fillLinkList()
        fillUnmatchedList()
        setCount()
    End Sub
#End Region

#Region "Frm_DX_IUSMApping_Resize"
    Private Sub Frm_DX_IUSMApping_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Call formatList()
    End Sub
#End Region

#Region "lvwLinking_ColumnClick"
    Private Sub lvwLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
        Handles lvwLinking.ColumnClick, lvwUnmatchedIUS.ColumnClick, lvwLinkList.ColumnClick
        ' One handler serves all three lists; the sender tells which list to sort.
        Call ApplyColumnSort(DirectCast(sender, ListView), e.Column)
    End Sub
#End Region
#End Region

#Region " Custom Methods "
#Region "applyUserPrefrences"
    ''' <summary>
    ''' The caption comes from element (2, 1) of the wizard's form name table.
    ''' </summary>
    Public Sub applyUserPrefrences()
        'set the caption of this form
        uc_DI5_CaptionBar.diprop_CaptionLeft = sFormNameArray(2, 1)
        'disable all tool bar's buttons
        disableAllToolBarButtons(DI5_ToolBar1)
        'make the navigation bar combo for this form
        makeNavigationCombo(uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub
#End Region

#Region "fillUnmatchedList"
    ''' <summary>
    ''' Each reader row becomes one item: column 0 as the item text and columns 1 and 2 as sub
    ''' items, matching the order BtnApply reads them back.
    ''' </summary>
    Private Sub fillUnmatchedList()
        Dim dataReader As Odbc.OdbcDataReader = Nothing
        Dim newItem As ListViewItem
        Try
            lvwUnmatchedIUS.Items.Clear()
            dataReader = gDBConnection.ExecuteReader(gQuery.getImpIUSfromExcel, CommandBehavior.Default)
            With dataReader
                If .HasRows Then
                    While .Read
                        newItem = New ListViewItem
                        newItem.Text = CType(.Item(0), String)
                        With lvwUnmatchedIUS.Items
                            ' Add returns the new item, and its index fetches it again so the sub
                            ' items can be attached.
                            With .Item(.Add(newItem).Index)
                                .SubItems.Add(CType(dataReader.Item(1), String))
                                .SubItems.Add(CType(dataReader.Item(2), String))
                            End With
                        End With
                    End While
                End If
                .Close()
            End With
        Catch ex As Exception
            showErrorMessage(ex)
        Finally
            ' Closes the reader only if an exception skipped the Close inside the block; the
            ' IsClosed test avoids a second close.
            If dataReader IsNot Nothing AndAlso Not dataReader.IsClosed Then dataReader.Close()
        End Try
    End Sub
#End Region

#Region "Fill_List"
    ''' <remarks>
    ''' 1/15/2011 Filled the list with just lite information (refactoring)
    ''' </remarks>
    Private Sub fillList()
        Dim datareader As Odbc.OdbcDataReader = Nothing
        Dim item As ListViewItem
        Try
            lvwLinking.Items.Clear()
            ' Requests the Lite form of the IUS data, with Indicator_Name passed to the query.
            datareader = gDBConnection.ExecuteReader(gQuery.getIUSInfoIds("", Query.eLightHeavy.Lite, "", "Indicator_Name"), CommandBehavior.Default)
            With datareader
                If .HasRows Then
                    While .Read
                        item = New ListViewItem
                        ' The IUSNId kept in Tag is the key BtnApply sends to the mapping update.
                        item.Tag = .Item("IUSNId")
                        item.Text = CType(.Item("Indicator_Name"), String)
                        With lvwLinking.Items
                            With .Item(.Add(item).Index)
                                .SubItems.Add(CType(datareader.Item("Unit_Name"), String))
                                .SubItems.Add(CType(datareader.Item("Subgroup_Val"), String))
                            End With
                        End With
                    End While
                End If
                .Close()
            End With
        Catch ex As Exception
            showErrorMessage(ex)
        Finally
            If datareader IsNot Nothing AndAlso Not datareader.IsClosed Then datareader.Close()
        End Try
    End Sub
#End Region

#Region "fillLinkList"
    ''' <summary>
    ''' Empty unit or subgroup parts are dropped from the unmatched side, e.g. "A", "", "S" gives
    ''' "A/S". The base side always joins all three parts with "/".
    ''' </summary>
    Private Sub fillLinkList()
        Try
            lvwLinkList.Items.Add(lvwUnmatchedIUS.SelectedItems(0).Text & _
                                  IIf(lvwUnmatchedIUS.SelectedItems(0).SubItems(1).Text.Length = 0, "", "/" & _
                                  lvwUnmatchedIUS.SelectedItems(0).SubItems(1).Text) & _
                                  IIf(lvwUnmatchedIUS.SelectedItems(0).SubItems(2).Text.Length = 0, "", "/" & _
                                   lvwUnmatchedIUS.SelectedItems(0).SubItems(2).Text))
            ' Count - 1 is the item just added above, so the mapped IUS lands in its second
            ' column.
            lvwLinkList.Items(lvwLinkList.Items.Count - 1).SubItems.Add(lvwLinking.SelectedItems(0).Text & _
                                  "/" & lvwLinking.SelectedItems(0).SubItems(1).Text & _
                                  "/" & lvwLinking.SelectedItems(0).SubItems(2).Text)

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
#End Region

#Region "fillIUSinData"
    ''' <summary>
    ''' Each row of the mapped IUS result issues one Update through Import_Save_Data. The first
    ''' three columns are passed with quotes stripped and the fourth as the last argument; the -1
    ''' and empty string arguments fill the remaining parameters.
    ''' </summary>
    Private Sub fillIUSinData()
        Dim oRow As DataRow
        Dim oExcelData As DataTable
        Try
            ' An error on any row stops the loop, so rows after it are not updated.
            oExcelData = gDBConnection.ExecuteDataset(gQuery.mappedIUS(True)).Tables(0)
            For Each oRow In oExcelData.Rows
                gDBConnection.executeNonQuery( _
                gQuery.Import_Save_Data(Query.eQueryType.Update, _
                                        removeQuotes(CType(oRow.Item(0), String)), _
                                        removeQuotes(CType(oRow.Item(1), String)), _
                                        removeQuotes(CType(oRow.Item(2), String)), _
                                        -1, -1, -1, "", "", "", "", "", "", "", "", "", _
                                        CType(oRow.Item(3), String)))
            Next
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
#End Region

#Region "formatList"
    ''' <summary>
    ''' The Count &gt; 0 guard skips a list that has no columns yet. Each three-column list gives a
    ''' third of its panel to the first two columns and 10 less to the third, e.g. a 600 wide panel
    ''' gives 200, 200 and 190.
    ''' </summary>
    Private Sub formatList()
        If lvwLinking.Columns.Count > 0 Then
            lvwLinking.Columns(0).Width = CType(pnlList.Width / 3, Integer)
            lvwLinking.Columns(1).Width = CType(pnlList.Width / 3, Integer)
            lvwLinking.Columns(2).Width = lvwLinking.Columns(1).Width - 10
        End If
        If lvwUnmatchedIUS.Columns.Count > 0 Then
            lvwUnmatchedIUS.Columns(0).Width = CType(pnlSelectIUS.Width / 3, Integer)
            lvwUnmatchedIUS.Columns(1).Width = CType(pnlSelectIUS.Width / 3, Integer)
            lvwUnmatchedIUS.Columns(2).Width = lvwUnmatchedIUS.Columns(1).Width - 10
        End If
        If lvwLinkList.Columns.Count > 0 Then
            ' The link list splits its panel in two, e.g. 600 gives 300 and 290.
            lvwLinkList.Columns(0).Width = CType(pnlLnkList.Width / 2, Integer)
            lvwLinkList.Columns(1).Width = lvwLinkList.Columns(0).Width - 10
        End If
    End Sub
#End Region

#Region "setCount"
    ''' <summary>
    ''' Called after every reload so the labels and the link list header show the current item
    ''' counts.
    ''' </summary>
    Private Sub setCount()
        lblIUS.Text = "Unmatched IUS (" & CStr(lvwUnmatchedIUS.Items.Count) & ")"
        lblIUSList.Text = "Map To (" & CStr(lvwLinking.Items.Count) & ")"
        lvwLinkList.Columns(0).Text = "Unmatched IUS (" & CStr(lvwLinkList.Items.Count) & ")"
    End Sub
#End Region
#End Region

End Class
