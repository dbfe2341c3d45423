''' <summary>
''' Lets the user pick an Access database, lists the assistant entries it holds, and copies the
''' checked ones into the application's current database. Browsing validates the file, opens it into
''' mo_SelectedDB, resolves its table prefix and a language, and fills the check-box list. Each
''' item's Tag carries the fields that the import later splits apart again. Importing resolves each
''' item's indicator, unit and subgroup GIDs to IDs in goDE_DB, confirms that the combination exists
''' there, adds a missing topic, saves the content through the frmContent form, and then raises
''' EVT_ReloadTopics. ApplyUserPreferences must run before SetListView, because the column headings
''' come from fields it fills.
''' </summary>
Public Class frmImport

    ''' <summary>
    ''' Connection to the file the user browsed to. It is replaced on each new selection and
    ''' disposed when the form closes.
    ''' </summary>
    Private mo_SelectedDB As DI5_DB.DataBase
    Private moDA_Queries As New DI5_DAQuery.Queries
    Private msPrefix, msLng As String
    Private mImportText As String = ""
    Private mChkText As String = ""

    ''' <summary>
    ''' Column heading captions. ApplyUserPreferences fills them from the language file, and
    ''' SetListView reads them afterwards, so that order matters.
    ''' </summary>
    Private mLstTopicHeadingText As String = ""
    Private mLstIndHeadingText As String = ""
    Private mLstUnitHeadingText As String = ""
    Private mLstSubHeadingText As String = ""
    Private mLstTypeHeadingText As String = ""

    ''' <summary>
    ''' Raised once after every import pass, even when no item was saved, so listeners can refresh
    ''' their topic display.
    ''' </summary>
    Public Event EVT_ReloadTopics()
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim nRight As Integer = 0
        ' A value of 1 maps to RightToLeft.Yes and 0 to RightToLeft.No.
        If gbRTL = True Then nRight = 1
        Me.Mirrored = gbRTL
        Me.RightToLeft = nRight

    End Sub

#Region "Forms Events"

    Private Sub frmImport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Apply is re-derived on every activation, so it is enabled only while at least one list
        ' item is checked.
        Me.cmdApply.Enabled = False
        If Not IsNothing(lstImportIUS) AndAlso lstImportIUS.CheckedItems.Count > 0 Then Me.cmdApply.Enabled = True
        Me.Refresh()
    End Sub

    Private Sub frmImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the source database connection; GetData also does this before opening another
        ' file.
        If Not IsNothing(mo_SelectedDB) Then
            mo_SelectedDB.Dispose()
            mo_SelectedDB = Nothing
        End If
        If Not IsNothing(moDA_Queries) Then
            moDA_Queries = Nothing
        End If
    End Sub

    Private Sub frmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The headings must be loaded before SetListView creates the columns, otherwise the
        ' columns would get empty captions.
        Call Me.ApplyUserPreferences()
        Call SetListView()
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
    End Sub

    Private Sub lstImportIUS_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstImportIUS.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    Private Sub lstImportIUS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstImportIUS.KeyPress
        ' Character 1 is what Ctrl+A produces in a KeyPress, so this checks every item and keeps
        ' the Select All box in step.
        If e.KeyChar = ChrW(1) And lstImportIUS.Items.Count > 0 Then
            CtrlACheck(CType(sender, ListView))
            chkSelectAll.Checked = True
        End If
    End Sub

    Private Sub lstImportIUS_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstImportIUS.ItemChecked

        If lstImportIUS.CheckedItems.Count > 0 Then
            Me.cmdApply.Enabled = True
        Else
            Me.cmdApply.Enabled = False
        End If

    End Sub

    Private Sub txtDBSelection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDBSelection.KeyDown
        ' Keystrokes are swallowed in both handlers, so the path box changes only through the
        ' browse button.
        e.Handled = True
    End Sub

    Private Sub txtDBSelection_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDBSelection.KeyPress
        e.Handled = True
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim DR As System.Windows.Forms.DialogResult
        Dim sTempFile As String

        DB_Open_Dialog.Filter = "Microsoft Access(*.mdb)|*.mdb"

        DR = DB_Open_Dialog.ShowDialog

        If DR = DialogResult.OK Then
            ' Resets the previous selection before the new file is validated and loaded.
            Me.chkSelectAll.Checked = False
            sTempFile = DB_Open_Dialog.FileName
            Me.txtDBSelection.Text = sTempFile
            Me.lstImportIUS.Items.Clear()

            Me.cmdApply.Enabled = False
            ' An invalid file leaves the list cleared and disabled, and Apply stays off until a
            ' valid file is loaded.
            If Not IsDevInfo5Database(sTempFile) Then
                ShowMsg(geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Me.chkSelectAll.Enabled = False
                Me.lstImportIUS.Enabled = False
                Exit Sub
            End If


            ' The list is filled only when the file passes this table check; otherwise it stays
            ' empty and disabled without a message.
            If IsAssistantTblExists(sTempFile, False) Then
                Me.lstImportIUS.Enabled = True
                Me.chkSelectAll.Enabled = True
                GetData(sTempFile)
            Else
                Me.chkSelectAll.Enabled = False
                Me.lstImportIUS.Enabled = False
            End If
            ' GetData switches to the wait cursor, so it is restored here on both branches.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            Me.txtDBSelection.Text = ""
            Exit Sub
        End If


    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        With Me.lstImportIUS
            If .Items.Count > 0 Then
                ' Setting each Checked value raises ItemChecked once per item, and Apply is
                ' settled again below after the loop.
                For nItem As Integer = 0 To .Items.Count - 1
                    .Items(nItem).Checked = Me.chkSelectAll.Checked
                Next
            End If
        End With
        If lstImportIUS.CheckedItems.Count > 0 Then
            Me.cmdApply.Enabled = True
        Else
            Me.cmdApply.Enabled = False
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

#Region "Command button"

    Private Sub cmdActions(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click, cmdApply.Click, cmdCancel.Click
        ' OK imports and then closes only when there is something to apply; otherwise it just
        ' closes. Apply imports but keeps the form open and turns itself off until another item is
        ' checked.
        If CType(sender, Button).Name = "cmdOK" Then
            If cmdApply.Enabled Then
                GetSelectedItemListView()
            Else
                Me.Close()
            End If
        ElseIf CType(sender, Button).Name = "cmdCancel" Then
            Me.Close()
        ElseIf CType(sender, Button).Name = "cmdApply" Then
            GetSelectedItemListView(False)
            cmdApply.Enabled = False
        End If
    End Sub

#End Region

#Region "methods"

    Private Sub GetData(ByVal sTempFile As String)

        Dim dv As DataView

        ' Disposes any earlier connection first so that choosing a second file does not leave the
        ' first one open.
        If Not IsNothing(mo_SelectedDB) Then
            mo_SelectedDB.Dispose()
            mo_SelectedDB = Nothing
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        mo_SelectedDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sTempFile, "<DATABASE_PASSWORD>", "", "")

        ' The table prefix is read from the source file itself, and the language query expects it
        ' with a trailing underscore.
        msPrefix = mo_SelectedDB.ExecuteScalar(moDA_Queries.Import_Prefix)
        dv = mo_SelectedDB.ExecuteDataset(moDA_Queries.GetDefaultLanguages(msPrefix & "_", True)).Tables(0).DefaultView
        ' Uses the application's language when the source file has it, otherwise falls back to the
        ' row flagged as default. If neither matches, msLng keeps its earlier value.
        If dv.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
            Dim rowDef() As DataRow
            rowDef = dv.Table.Select("Language_Default = true")
            If rowDef.Length > 0 Then msLng = rowDef(0)("Language_Code")
        Else
            msLng = gsAppLngCode
        End If
        ' These two settings must be in place before fillListView and GetValue, since every query
        ' built from moDA_Queries uses them.
        moDA_Queries.Language = msLng
        moDA_Queries.TablePrefix = msPrefix

        fillListView()

    End Sub

    ''' <summary>
    ''' When bHide is True, the form closes after the pass. Each checked item is handled in its own
    ''' Try, so one failure is reported and the loop continues with the next item.
    ''' </summary>
    Private Sub GetSelectedItemListView(Optional ByVal bHide As Boolean = True)

        Dim dv As DataView
        Dim arr() As String
        Dim sTopicID As String = ""
        Dim sInd, sUnit, sSub, sType As String
        Dim sINDID As String = ""
        sSub = ""
        sType = ""
        sTopicID = ""
        sUnit = ""
        sInd = ""
        sSub = ""
        Dim sIUSName As String = ""

        Dim bInvalidData As Boolean = False

        Dim sIUSNames As String = ""

        For Each ItemData As ListViewItem In lstImportIUS.Items
            Try
                If ItemData.Checked Then
                    bInvalidData = False
                    ' The Tag built in fillListView is "Nid || Topic_Name || Type ||
                    ' Indicator_GID". Indicator_GID itself holds up to three " || " parts, so "12
                    ' || Health || T || I1 || U1 || S1" splits into six fields, with the three
                    ' GIDs in slots 3 to 5.
                    arr = Split(ItemData.Tag, " || ")
                    If arr.Length > 0 Then
                        sTopicID = arr(0)
                        ' The second Tag field, which fillListView fills from Topic_Name, is used
                        ' as the topic key for the lookup, the insert and the save.
                        sINDID = arr(1)
                        sType = arr(2)

                        sInd = ""
                        sSub = ""
                        sUnit = ""
                        sIUSNames = ""

                        ' Each GID present is resolved to an ID in goDE_DB. Any GID without a
                        ' match marks the item invalid, and the item is then skipped silently.
                        If arr.Length > 3 AndAlso arr(3).Trim.Length > 0 Then
                            ' sIUSNames rebuilds the GID string as it was stored, for example "I1
                            ' || U1 || S1".
                            sIUSNames = arr(3)
                            sInd = GetValue(arr(3), meQueryType.Indicator, True)
                            If sInd.Length = 0 Then bInvalidData = True
                        End If
                        If arr.Length > 4 Then
                            sIUSNames = sIUSNames & " || " & arr(4)
                            sUnit = GetValue(arr(4), meQueryType.Unit, True)
                            If sUnit.Length = 0 Then bInvalidData = True
                        End If
                        If arr.Length > 5 Then
                            sIUSNames = sIUSNames & " || " & arr(5)
                            sSub = GetValue(arr(5), meQueryType.Subgroup_val, True)
                            If sSub.Length = 0 Then bInvalidData = True
                        End If

                        If Not bInvalidData Then

                            ' The existence check runs only when all three IDs were resolved. An
                            ' item with only an indicator GID skips it and goes straight to
                            ' import.
                            If sInd.Length > 0 And sSub.Length > 0 And sUnit.Length > 0 Then
                                Try
                                    dv = goDE_DB.ExtractDataView(goDE_Queries.Get_IUS_Ids_IUS(sInd, sUnit, sSub))
                                    ' An item is skipped unless the indicator, unit and subgroup
                                    ' combination already exists in the target database. An empty
                                    ' result and a query error both count as missing.
                                    If dv.Count = 0 Then bInvalidData = True
                                Catch ex As Exception
                                    bInvalidData = True
                                Finally
                                    If Not IsNothing(dv) Then
                                        dv.Dispose()
                                        dv = Nothing
                                    End If
                                End Try
                            End If

                            If Not bInvalidData Then
                                Try
                                    ' Re-reads the assistant row from the source file by its
                                    ' numeric ID to get the content and topic introduction.
                                    dv = mo_SelectedDB.ExtractDataView(moDA_Queries.GetAssistantWTopicInfo(moDA_Queries.TablePrefix, moDA_Queries.Language, " where A.Assistant_Nid= " & sTopicID))

                                    If dv.Count > 0 Then
                                        ' A result of -1 means that the topic is not yet in the
                                        ' target, so it is created before the content is saved
                                        ' against it.
                                        If GetTopicNid(sINDID) = -1 Then
                                            InsertTopicInDB(sINDID, sIUSNames, dv(0)("Topic_Intro").ToString)
                                        End If
                                        ' Slot 4 of goFormsArray must hold a frmContent. Any other
                                        ' form there throws, the Catch below reports it, and the
                                        ' loop moves on to the next item.
                                        CType(goFormsArray(4), frmContent).SaveAssistantContent(sINDID, sIUSNames, sType, dv(0)("Assistant"), True)
                                    End If
                                Catch ex As Exception
                                    ShowErrorMessage(ex)
                                Finally
                                    If Not IsNothing(dv) Then
                                        dv.Dispose()
                                        dv = Nothing
                                    End If
                                End Try
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        Next
        RaiseEvent EVT_ReloadTopics()
        If bHide Then Me.Close()
    End Sub

    Public Sub ApplyUserPreferences()
        Dim tTips As System.Windows.Forms.ToolTip
        ' The empty argument is passed as-is; every caption and tooltip below is read from the
        ' returned document.
        Dim xDoc As Xml.XmlDocument = GetLanguageFile("")
        'Set the labels
        mImportText = GetLngStringValue(xDoc, "IMPORT")
        Me.lblImportFile.Text = mImportText
        Me.lblUseRegistry.Text = GetLngStringValue(xDoc, "USEREGISTRY")

        Me.Text = GetLngStringValue(xDoc, "IMPORT")
        Me.chkSelectAll.Text = GetLngStringValue(xDoc, "SELECTALL")

        'Set Control Tooltips
        tTips = New System.Windows.Forms.ToolTip()
        tTips.SetToolTip(Me.cmdOK, GetLngStringValue(xDoc, "Ok"))
        tTips.SetToolTip(Me.cmdCancel, GetLngStringValue(xDoc, "CANCEL"))
        tTips.SetToolTip(Me.cmdApply, GetLngStringValue(xDoc, "Apply"))
        tTips.SetToolTip(btnImport, GetLngStringValue(xDoc, "BROWSE"))

        ' This caption is stored in mChkText, but no control in this form reads it.
        mChkText = GetLngStringValue(xDoc, "RETRIEVEUNITSUBPOP")

        mLstTopicHeadingText = GetLngStringValue(xDoc, "DXA_TOPICS")
        mLstTypeHeadingText = GetLngStringValue(xDoc, "DXA_ASSISTANT_TYPE")
        mLstIndHeadingText = GetLngStringValue(xDoc, "INDICATOR")
        mLstSubHeadingText = GetLngStringValue(xDoc, "SUBGROUP")
        mLstUnitHeadingText = GetLngStringValue(xDoc, "UNIT")
        xDoc = Nothing

        SetRTL(Me, False)

    End Sub

    Private Sub SetListView()

        SetListProperties(lstImportIUS)
        ' Each of the five columns gets a fifth of the list width. For example, a width of 603
        ' gives 120.6, which CInt rounds to 121.
        Dim nColWidth As Integer = CInt(lstImportIUS.Width / 5)
        lstImportIUS.Columns.Add(mLstTopicHeadingText, nColWidth, HorizontalAlignment.Left)
        lstImportIUS.Columns.Add(mLstTypeHeadingText, nColWidth, HorizontalAlignment.Left)
        lstImportIUS.Columns.Add(mLstIndHeadingText, nColWidth, HorizontalAlignment.Left)
        lstImportIUS.Columns.Add(mLstUnitHeadingText, nColWidth, HorizontalAlignment.Left)
        lstImportIUS.Columns.Add(mLstSubHeadingText, nColWidth, HorizontalAlignment.Left)

        lstImportIUS.Refresh()
    End Sub

    Private Sub fillListView()

        Dim dv As DataView
        Dim li As ListViewItem
        Dim arr() As String
        Dim sType As String
        ' Only assistant rows whose Assistant_Type is not empty are listed.
        Dim sSQl As String = moDA_Queries.GetAssistantWTopicInfo(moDA_Queries.TablePrefix, moDA_Queries.Language, " where A.Assistant_Type <>''")
        sType = ""
        Dim sUnit As String = ""
        Dim sSub As String = ""

        ' Items are appended without clearing, so callers clear the list first, as btnImport_Click
        ' does.
        If IsNothing(mo_SelectedDB) Then Exit Sub

        Try
            dv = mo_SelectedDB.ExtractDataView(sSQl)

            For Each dr As Data.DataRowView In dv
                li = New ListViewItem
                li.Text = dr("Topic_Name").ToString
                ' The Tag keeps the raw IDs that GetSelectedItemListView needs, while the visible
                ' cells show names.
                li.Tag = dr("Assistant_Nid").ToString & " || " & dr("Topic_Name").ToString & " || " & dr("Assistant_Type").ToString & " || " & dr("Indicator_GID").ToString
                ' The subitems are added in column order: type, indicator, unit, then subgroup,
                ' with the topic name as the item text.
                li.SubItems.Add(GetViewName(dr("Assistant_Type").ToString))

                sType = ""
                sUnit = ""
                sSub = ""

                If dr("Indicator_GID").ToString.Length > 0 Then
                    arr = Split(dr("Indicator_GID"), " || ")
                    If arr.Length > 0 Then
                        ' sType holds the indicator name here. The names come from the source file
                        ' because GetValue is called without bForNID.
                        sType = GetValue(arr(0), meQueryType.Indicator)
                    End If
                    If arr.Length > 1 Then sUnit = GetValue(arr(1), meQueryType.Unit)
                    If arr.Length > 2 Then sSub = GetValue(arr(2), meQueryType.Subgroup_val)
                End If
                li.SubItems.Add(sType)
                li.SubItems.Add(sUnit)
                li.SubItems.Add(sSub)
                Me.lstImportIUS.Items.Add(li)
                li = Nothing
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Looks up one GID and returns the first row's name from the source file, or, when bForNID is
    ''' True, the first row's ID from goDE_DB. It returns an empty string when nothing matches or
    ''' when the query fails, and callers treat that as not found.
    ''' </summary>
    Private Function GetValue(ByVal sGID As String, ByVal eQueryType As meQueryType, Optional ByVal bForNID As Boolean = False) As String
        Dim dv As DataView
        Dim sSql As String = ""
        Dim sRetVal As String = ""
        Dim sColName As String = ""
        ' Single quotes are doubled and the value is wrapped in quotes, so O'Neil becomes
        ' 'O''Neil' inside the SQL text.
        sGID = "'" & Replace(sGID, "'", "''") & "'"

        If bForNID = False Then
            Select Case eQueryType
                Case meQueryType.Indicator
                    sSql = moDA_Queries.Get_IndicatorInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId, "", False)
                    sColName = "Indicator_Name"
                Case meQueryType.Unit
                    sSql = moDA_Queries.Get_UnitInfo_IDs(sGID, DI5_DAQuery.Queries.IDType.GId)
                    sColName = "Unit_Name"
                Case meQueryType.Subgroup_val
                    sSql = moDA_Queries.Get_SubgroupValInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId)
                    sColName = "Subgroup_Val"
            End Select
        Else
            Select Case eQueryType
                Case meQueryType.Indicator
                    sSql = goDE_Queries.Get_IndicatorInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId, "", False)
                    sColName = "Indicator_NID"
                Case meQueryType.Unit
                    sSql = goDE_Queries.Get_UnitInfo_IDs(sGID, DI5_DAQuery.Queries.IDType.GId)
                    sColName = "Unit_NID"
                Case meQueryType.Subgroup_val
                    sSql = goDE_Queries.Get_SubgroupValInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId)
                    sColName = "Subgroup_Val_NID"
            End Select
        End If

        Try
            ' The table searched has to match the query builder chosen above: goDE_Queries with
            ' goDE_DB, and moDA_Queries with the source file.
            If bForNID Then
                dv = goDE_DB.ExtractDataView(sSql)
            Else
                dv = mo_SelectedDB.ExtractDataView(sSql)
            End If

            If dv.Count > 0 Then
                sRetVal = dv(0).Item(sColName).ToString
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dv) Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try
        Return sRetVal
    End Function

    Public Sub SetListProperties(ByVal lstVw As Windows.Forms.ListView)
        With lstVw
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            ' Check boxes must be on, since ItemChecked and CheckedItems drive the Apply button
            ' and the import.
            .CheckBoxes = True
            .FullRowSelect = True
            .GridLines = False
            ' Ascending sorting orders items by their text, which is the topic name.
            .Sorting = SortOrder.Ascending
            .HideSelection = False
            .Alignment = ListViewAlignment.Left
            ' Clearing items and columns here lets SetListView rebuild the list from scratch.
            .Items.Clear()
            .Columns.Clear()
        End With
    End Sub

#End Region

End Class
