' Maintains the list of assistant topics. Topic names are read from the current language's topic
' table into a hashtable, which is bound to a selection list; toolbar buttons add, rename, delete
' and import topics. Each time the selected file changes, activation reapplies language texts,
' makes sure the assistant tables exist, reloads topics and rebuilds an empty temporary table.
' Before any navigation, SaveSelectedTopic writes that temporary table's rows into the assistant
' tables under the current topic id and records the chosen topic name in shared state. The handler
' then refreshes the shared topic id for the next form.
Option Strict Off
Imports System.Data
Public Class frmTopics
    Private mbUseReg As Boolean = False

    Private msExtenstion As String
    Private WithEvents moFrmCreateTopic As frmCreateTopics
    ''' <summary>
    ''' Topic names as both key and value, rebuilt by loadTopics and handed to the selection list;
    ''' add, edit and delete check keys here, using the Hashtable's default case-sensitive
    ''' comparison.
    ''' </summary>
    Private mhtTopics As Hashtable
    ''' <summary>
    ''' Value last clicked in the selection list, set only by ClickAVL; Edit and Delete act on it,
    ''' and it stays empty until a click.
    ''' </summary>
    Private msSelectedValue As String = ""
    Private WithEvents mofrmImp As frmImport
    ''' <summary>
    ''' File path seen at the last activation; comparing it with the shared path makes the setup in
    ''' Frm_Activated run only when the selected file changes.
    ''' </summary>
    Private msLastFilePath As String = ""


#Region "Events"

    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        AppGeneral.goFrmMain.ResetMDIForm()

        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' Order matters here: texts first, then table creation (which also loads topics), then the
        ' path is recorded, and CreateTempTopic runs last because its schema query needs the
        ' assistant table to exist.
        If Not AppGeneral.gsLastSelectedFile = msLastFilePath Then
            ApplyUserPreferences()
            checkAndCreateAssistantTBL()
            msLastFilePath = AppGeneral.gsLastSelectedFile
            CreateTempTopic()
        End If
    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Normal
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True
        ' All buttons are disabled first, so only the five enabled in SetToolBarButtons are
        ' active.
        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        Me.SetToolBarButtons()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.WindowState = FormWindowState.Maximized
        Me.Icon = Nothing


    End Sub


#Region "Navigation Bar Custom Events"

    ''' <summary>
    ''' Unlike Next, Finish does not require a selection; it flushes pending rows, writes back to
    ''' the original file and then clears the shared objects.
    ''' </summary>
    Private Sub ucDI5NavigationBar_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        Me.SaveSelectedTopic()
        AppGeneral.UpdateOriginalFile()
        AppGeneral.ClearObjects(False)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        ' Pending rows are saved before giTopicNid is refreshed, so they go to the topic that was
        ' current; the new id is then looked up from the name SaveSelectedTopic just stored.
        SaveSelectedTopic()
        AppGeneral.giTopicNid = AppGeneral.GetTopicNid(AppGeneral.gsTopicName)

        ' The save above has already run, so pending rows are written even when navigation is
        ' refused for lack of a selection.
        If ucDI5SelectionList.diprop_GetSelectedItems.Length = 0 Then
            AppGeneral.ShowMsg(AppGeneral.geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return
        End If
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        SaveSelectedTopic()
        AppGeneral.giTopicNid = AppGeneral.GetTopicNid(AppGeneral.gsTopicName)
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If Not (sFormName = Me.Name) Then
            SaveSelectedTopic()
            AppGeneral.giTopicNid = AppGeneral.GetTopicNid(AppGeneral.gsTopicName)
            ' The database selection form can be reached without a chosen topic; any other target
            ' needs one, and on refusal the navigation combo is set back to this form.
            If sFormName.ToUpper = "FRMSELECTDATABASE" Then
                AppGeneral.FindAndDisplayThisAppForm(sFormName)
            Else
                If ucDI5SelectionList.diprop_GetSelectedItems.Length = 0 Then
                    AppGeneral.ShowMsg(AppGeneral.geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                    Return
                End If
                AppGeneral.FindAndDisplayThisAppForm(sFormName)
            End If
        End If

    End Sub


    ''' <summary>
    ''' The import dialog raises this event so that topics it added show up in the list.
    ''' </summary>
    Private Sub mofrmImp_EVT_ReloadTopics() Handles mofrmImp.EVT_ReloadTopics
        loadTopics()
    End Sub

#End Region

#Region "ToolBar Events"

    ''' <summary>
    ''' The case number is the clicked button's location; only locations 1, 2, 3, 4 and 9 do
    ''' anything.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Dim loDlgopen As OpenFileDialog
        Select Case iButtonLocation

            Case 1
                ' A new dialog is created each time; because the field is declared WithEvents, its
                ' evt_TopicAdded reaches moFrmCreateTopic_evt_TopicAdded.
                moFrmCreateTopic = New frmCreateTopics
                moFrmCreateTopic.ShowDialog()
            Case 2
                ' Editing needs the last clicked value to still be a loaded topic name; otherwise
                ' the button does nothing.
                If Not mhtTopics.ContainsKey(msSelectedValue) Then Exit Sub
                moFrmCreateTopic = New frmCreateTopics
                ' Presetting the name opens the dialog for editing, which it reports through the
                ' bForEdit flag of evt_TopicAdded.
                moFrmCreateTopic.prp_SetTopicName = msSelectedValue
                moFrmCreateTopic.ShowDialog()
            Case 3
                Me.SaveSelectedTopic()
                AppGeneral.UpdateOriginalFile()

            Case 4
                DeleteTopic()
            Case 9
                loDlgopen = AppGeneral.goDlgopen

                mofrmImp = New frmImport()
                mofrmImp.ShowDialog()

                loDlgopen = Nothing

        End Select
    End Sub

    ''' <summary>
    ''' bForEdit picks rename (EditTopic, which renames msSelectedValue) or insert (addTopic).
    ''' </summary>
    Private Sub moFrmCreateTopic_evt_TopicAdded(ByVal sTopic As String, ByVal bForEdit As Boolean) Handles moFrmCreateTopic.evt_TopicAdded
        If bForEdit = False Then
            addTopic(sTopic)
        Else
            EditTopic(sTopic)
        End If
    End Sub

    ''' <summary>
    ''' Renames the topic held in msSelectedValue to sTopic in the current language's topic table.
    ''' For example, with topics A and B loaded and A selected, renaming to B shows the
    ''' already-exists message, while renaming to C runs the update and reloads the list.
    ''' </summary>
    Private Sub EditTopic(ByVal sTopic As String)
        Dim lsSQL As String, lsTableName As String

        If Not (mhtTopics.ContainsKey(sTopic)) Then
            Try
                lsTableName = gsTblPrefix & "Assistant_Topic" & AppGeneral.gsDBLngCode
                ' Quotes are stripped from both the new and the old name before they are passed to
                ' the query builder.
                lsSQL = goDE_Queries.UpdateTopicInfo(lsTableName, AppGeneral.RemoveQuotes(sTopic), AppGeneral.RemoveQuotes(msSelectedValue))
                goDE_DB.ExecuteNonQuery(lsSQL)
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
            ' The list is reloaded even when the update failed, so it always reflects what is in
            ' the table.
            loadTopics()
        Else
            AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTRY_ALREADY_EXISTS, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Adds a topic only if no loaded topic has exactly this name; the insert gets empty strings
    ''' for its two other arguments, and the list is reloaded afterwards.
    ''' </summary>
    Private Sub addTopic(ByVal sTopic As String)
        Dim lsSql As String = ""

        If Not mhtTopics.ContainsKey(sTopic) Then
            'Insert Topic
            AppGeneral.InsertTopicInDB(sTopic, "", "")
            loadTopics()
        Else
            AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTRY_ALREADY_EXISTS, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub


#End Region

#Region "Selection List Events"

    Private Sub ucDI5SelectionList_ClickAVL(ByVal selValue As String) Handles ucDI5SelectionList.ClickAVL
        msSelectedValue = selValue
    End Sub

    Private Sub ucDI5SelectionList_DoubleClickSEL() Handles ucDI5SelectionList.DoubleClickSEL
        ' A double-click commits pending rows and the selected topic name at once, without leaving
        ' the form.
        SaveSelectedTopic()
    End Sub

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Flushes the temporary rows to the assistant tables, then empties the temporary table and
    ''' accepts changes, so the next flush starts from no rows. It finally stores the chosen topic's
    ''' name in shared state, or an empty name when nothing is selected.
    ''' </summary>
    Private Sub SaveSelectedTopic()
        If Not (IsNothing(AppGeneral.gdtbTempTopic)) Then
            updateTempDatabase()
            AppGeneral.gdtbTempTopic.Rows.Clear()
            AppGeneral.gdtbTempTopic.AcceptChanges()
        End If

        If ucDI5SelectionList.diprop_GetSelectedItems.Length = 0 Then
            AppGeneral.gsTopicName = ""
            Return
        End If
        ' The selection list's selected items are the key into mhtTopics; the list is set to
        ' single selection in ApplyUserPreferences.
        AppGeneral.gsTopicName = mhtTopics(ucDI5SelectionList.diprop_GetSelectedItems).ToString
    End Sub


    ''' <summary>
    ''' For each row in the temporary table, checks whether the current topic id already has an
    ''' assistant row of the same Assistant_Type. If it does, that row's content is updated in the
    ''' current language's table; if not, a new row goes into every default language's table. For
    ''' example, two rows of types X and Y where only X exists with two default languages give one
    ''' update and two inserts.
    ''' </summary>
    Public Sub updateTempDatabase()
        Dim ldvData As DataView
        Dim ldrNew As DataRow
        Dim lsSQL As String = "", lsTableName As String = ""
        Dim lbRecCount As Boolean
        Dim lsTopicName As String = "", lsAssistantType As String = ""
        Me.Cursor = Cursors.WaitCursor
        lbRecCount = True
        For Each ldrNew In gdtbTempTopic.Rows
            ' The Assistant column holds the content, with quotes removed before it goes into a
            ' query.
            lsTopicName = AppGeneral.RemoveQuotes(ldrNew.Item("Assistant").ToString)
            lsAssistantType = ldrNew.Item("Assistant_Type").ToString
            ' Single quotes in the type are doubled so the value stays inside its SQL string
            ' literal; giTopicNid is concatenated as a number.
            lsSQL = goDE_Queries.GetAssistantWTopicInfo(AppGeneral.gsTblPrefix, AppGeneral.gsDBLngCode, " where A.Topic_Nid =" & giTopicNid & " and  A.Assistant_Type='" & lsAssistantType.Replace("'", "''") & "' ")
            Try
                If goDE_DB.ExtractDataView(lsSQL).Count > 0 Then
                    lbRecCount = True
                Else
                    lbRecCount = False
                End If

                If lbRecCount = True Then
                    'Update topic
                    lsTableName = AppGeneral.gsTblPrefix & "Assistant" & AppGeneral.gsDBLngCode
                    lsSQL = goDE_Queries.UpdateAssistantContent(lsTableName, lsTopicName, AppGeneral.giTopicNid, lsAssistantType)
                    ' An exception from the update is caught without a message, and the loop goes
                    ' on to the next row.
                    Try
                        goDE_DB.ExecuteNonQuery(lsSQL)
                    Catch ex As Exception

                    End Try
                Else
                    'Create topic
                    Try
                        ' Inserts go to every default language's table so that each language has a
                        ' row for this topic and type; the last argument is passed as 0.
                        ldvData = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                        For Each ldrDataRow As DataRowView In ldvData
                            lsTableName = AppGeneral.gsTblPrefix & "Assistant_" & ldrDataRow("Language_Code").ToString
                            lsSQL = goDE_Queries.CreateNewAssistantInfo(lsTableName, AppGeneral.giTopicNid, lsAssistantType, lsTopicName, 0)
                            goDE_DB.ExecuteNonQuery(lsSQL)
                        Next
                    Catch ex As Exception

                    Finally
                        If Not IsNothing(ldvData) Then
                            ldvData.Dispose()
                            ldvData = Nothing
                        End If
                    End Try
                End If
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        Next

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Enables exactly the five toolbar buttons this form uses and then builds the toolbar.
    ''' </summary>
    Public Sub SetToolBarButtons()
        With ucDI5ToolBar
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, True)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Applies captions and texts from the language file to the caption bar, selection list,
    ''' navigation bar and toolbar, and rebuilds the navigation combo with this form selected.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim loXML As System.Xml.XmlDocument
        loXML = AppGeneral.GetLanguageFile("")
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(1, 1)
        ' Single selection keeps at most one topic chosen, and that topic is what
        ' SaveSelectedTopic records.
        ucDI5SelectionList.diprop_MultiSelect() = False

        AppGeneral.SetSelectionList(loXML, ucDI5SelectionList)
        AppGeneral.SetNavigationBarText(loXML, ucDI5NavigationBar)
        AppGeneral.SetToolBarText(loXML, ucDI5ToolBar)


        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        loXML = Nothing
    End Sub

    ''' <summary>
    ''' Replaces the shared temporary table with an empty one that has the assistant table's
    ''' columns, such as Assistant and Assistant_Type, which updateTempDatabase reads.
    ''' </summary>
    Private Sub CreateTempTopic()

        If Not IsNothing(gdtbTempTopic) Then
            gdtbTempTopic.Dispose()
            gdtbTempTopic = Nothing
        End If
        gdtbTempTopic = New DataTable

        Try
            ' The condition 1=2 matches no rows, so the query returns only the table's schema.
            gdtbTempTopic = goDE_DB.ExecuteDataset(goDE_Queries.GetALLTopics(AppGeneral.gsTblPrefix & "Assistant" & AppGeneral.gsDBLngCode, " where 1=2")).Tables(0)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            ' On failure the shared table is left as Nothing, and SaveSelectedTopic then skips the
            ' flush.
            If Not IsNothing(gdtbTempTopic) Then
                gdtbTempTopic.Dispose()
                gdtbTempTopic = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' After a Yes confirmation, deletes the selected topic's assistant rows and the topic row
    ''' itself from every default language's tables, then reloads the list.
    ''' </summary>
    Private Sub DeleteTopic()
        Dim ldvData As DataView
        Dim liTopicId As Integer
        Dim lsTableName As String = ""
        ' The id list starts with 0 so it is never empty; assistant ids 5 and 7 give "0,5,7".
        Dim lsAssistNids As String = "0"

        If (msSelectedValue.Length > 0) And _
            mhtTopics.ContainsKey(msSelectedValue) Then
            If AppGeneral.ShowMsg(AppGeneral.geMessageStrings.CONFIRM_TO_DELETE, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then

                'GetSelected Topic in  Topic    
                Try
                    liTopicId = AppGeneral.GetTopicNid(msSelectedValue.ToString)

                    ' A result of -1 means the name has no topic id, so nothing is deleted, but
                    ' the list is still reloaded.
                    If Not liTopicId = -1 Then
                        'GET all the assistant_nid from assistant table for selected topic nid
                        lsTableName = AppGeneral.gsTblPrefix & "Assistant" & AppGeneral.gsDBLngCode
                        ' Assistant ids are read from the current language's table only, and the
                        ' same list is then used to delete in every language's table.
                        ldvData = goDE_DB.ExtractDataView(goDE_Queries.GetAssistantNid(lsTableName, liTopicId, ""))
                        For Each ldrDataRow As DataRowView In ldvData
                            lsAssistNids = lsAssistNids & "," & ldrDataRow("Assistant_Nid").ToString
                        Next
                        ldvData.Dispose()

                        ldvData = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                        For Each ldrDataRow As DataRowView In ldvData
                            'DELETE TOPIC BASED ON ASSISTANT NID 
                            lsTableName = AppGeneral.gsTblPrefix & "Assistant_" & ldrDataRow("Language_Code").ToString
                            ' Each delete has its own handler, so a failure in one language's
                            ' table does not stop the deletes in the others.
                            Try
                                goDE_DB.ExecuteNonQuery(goDE_Queries.DeleteTopicFrmAssistant(lsTableName, lsAssistNids))
                            Catch ex As Exception
                                AppGeneral.ShowErrorMessage(ex)
                            End Try

                            lsTableName = AppGeneral.gsTblPrefix & "Assistant_Topic_" & ldrDataRow("Language_Code").ToString
                            Try
                                goDE_DB.ExecuteNonQuery(goDE_Queries.DeleteAssistantTopic(lsTableName, liTopicId.ToString))
                            Catch ex As Exception
                                AppGeneral.ShowErrorMessage(ex)
                            End Try
                        Next
                    End If
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                Finally
                    If Not IsNothing(ldvData) Then
                        ldvData.Dispose()
                        ldvData = Nothing
                    End If
                End Try
                loadTopics()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds mhtTopics from the current language's topic table and rebinds the selection list to
    ''' it, clearing its selection.
    ''' </summary>
    Private Sub loadTopics()
        Dim ldvData As DataView
        If Not (IsNothing(mhtTopics)) Then
            mhtTopics = Nothing
        End If


        mhtTopics = New Hashtable

        Try
            ldvData = goDE_DB.ExtractDataView(goDE_Queries.GetTopicInfo(gsTblPrefix & "Assistant_Topic" & AppGeneral.gsDBLngCode, False, "", False, False))
            For Each ldrDataRow As DataRowView In ldvData
                ' Hashtable.Add throws on a duplicate key, so a repeated Topic_Name ends the loop
                ' in the Catch block, keeping only the names read before it.
                mhtTopics.Add(ldrDataRow("Topic_Name").ToString, ldrDataRow("Topic_Name").ToString)
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not IsNothing(ldvData) Then
                ldvData.Dispose()
                ldvData = Nothing
            End If
        End Try

        ' Clearing the selection leaves msSelectedValue unchanged; it keeps the last clicked name
        ' until the next click.
        ucDI5SelectionList.diprop_ClearSelectedItems = True
        ucDI5SelectionList.diprop_Address = ""
        ucDI5SelectionList.diprop_isHashTable = True
        ucDI5SelectionList.diprop_HashTableName = mhtTopics

    End Sub

    '***************************************************************************************
    'Procedure : checkAndCreateAssistantTBL
    'Purpose   : This function check if assistant table exist or not if not then create table
    '****************************************************************************************
    Private Sub checkAndCreateAssistantTBL()

        ' Without a database object, neither tables nor topics are loaded, and mhtTopics keeps its
        ' previous value.
        If AppGeneral.goDE_DB Is Nothing Then
            Return
        End If
        Dim lsEBookTable As String
        Dim lsAssistantTblName As String
        Dim lsTopicTable As String
        Dim ldvData As DataView

        'offline mode
        If AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
            If AppGeneral.IsAssistantTblExists(AppGeneral.gsDBFilepath, False) = False Then

                'CREATE TABLES WITH DEFAULT LANGUAGE
                Try
                    ldvData = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                    ' Three tables are created for each default language: eBook, assistant and
                    ' topic, each named with the prefix and the language code.
                    For Each lodrWrRow As DataRowView In ldvData
                        lsAssistantTblName = AppGeneral.gsTblPrefix & "Assistant_" & lodrWrRow("Language_Code").ToString
                        lsEBookTable = AppGeneral.gsTblPrefix & "Assistant_eBook_" & lodrWrRow("Language_Code").ToString
                        lsTopicTable = AppGeneral.gsTblPrefix & "Assistant_Topic_" & lodrWrRow("Language_Code").ToString
                        ' Each language's three creates share one handler, so a failure skips the
                        ' rest of that language's creates but not other languages.
                        Try
                            goDE_DB.ExecuteNonQuery(goDE_Queries.CreateAssistantEBookTbl(lsEBookTable, False))
                            goDE_DB.ExecuteNonQuery(goDE_Queries.CreateAssistantTbl(lsAssistantTblName, False))
                            goDE_DB.ExecuteNonQuery(goDE_Queries.CreateAssistantTopicTbl(lsTopicTable, False))
                        Catch ex As Exception
                            AppGeneral.ShowErrorMessage(ex)
                        End Try
                    Next
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                Finally
                    If Not IsNothing(ldvData) Then
                        ldvData.Dispose()
                        ldvData = Nothing
                    End If
                End Try
            End If
            ' Topics are loaded whether or not any tables had to be created.
            loadTopics()
        Else
            ' Same creation steps as the offline branch, but for a server database, so the queries
            ' receive the server type.
            If AppGeneral.IsAssistantTblExists(AppGeneral.gsDBFilepath, True) = False Then

                'CREATE TABLES WITH DEFAULT LANGUAGE
                Try
                    ldvData = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                    For Each lodrWrRow As DataRowView In ldvData
                        lsAssistantTblName = AppGeneral.gsTblPrefix & "Assistant_" & lodrWrRow("Language_Code").ToString
                        lsEBookTable = AppGeneral.gsTblPrefix & "Assistant_eBook_" & lodrWrRow("Language_Code").ToString
                        lsTopicTable = AppGeneral.gsTblPrefix & "Assistant_Topic_" & lodrWrRow("Language_Code").ToString
                        Try
                            goDE_DB.ExecuteNonQuery(goDE_Queries.CreateAssistantEBookTbl(lsEBookTable, True, AppGeneral.geServerType))
                            goDE_DB.ExecuteNonQuery(goDE_Queries.CreateAssistantTbl(lsAssistantTblName, True, AppGeneral.geServerType))
                            goDE_DB.ExecuteNonQuery(goDE_Queries.CreateAssistantTopicTbl(lsTopicTable, True, AppGeneral.geServerType))
                        Catch ex As Exception
                            AppGeneral.ShowErrorMessage(ex)
                        End Try

                    Next
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                Finally
                    If Not IsNothing(ldvData) Then
                        ldvData.Dispose()
                        ldvData = Nothing
                    End If
                End Try
            End If

            loadTopics()
        End If
    End Sub
#End Region
End Class
