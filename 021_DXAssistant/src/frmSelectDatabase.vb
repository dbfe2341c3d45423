' Lets the user pick the database for the data-entry steps, either an Access .mdb file from a
' folder (offline tab) or a saved server connection with a user name and password (online tab).
' Leaving the form by Next or by the navigation list runs one path. An offline choice is copied to
' a temp file and opened through ChangeDatabase. An online choice is opened through ChangeDatabase
' and then authenticated by UserCheck. The chosen database lives in shared globals such as
' goDE_DB, goDE_Queries, gsDBFilepath and geDBLocation, which the other forms read afterwards. The
' tab selection and the list events set geDBLocation, which decides the branch taken on leaving.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_DB
Imports DI5_DAQuery
Public Class frmSelectDatabase
    ''' <summary>
    ''' Localized caption for the online tab, filled in ApplyLanguageSettings.
    ''' </summary>
    Dim msOnlineCap As String
    Dim bCombofilled As Boolean
    ''' <summary>
    ''' Folder and file of the offline database that is currently open, as "folder/file". An empty
    ''' value makes the next Next click reopen the selection, because it can never equal a built
    ''' path.
    ''' </summary>
    Dim mFilePath As String = ""
    Dim tblDatasets As Hashtable = New Hashtable
    ''' <summary>
    ''' The name, connection key and tag of the online database, stored when the user picks an entry
    ''' in the online list.
    ''' </summary>
    Dim SelectedOnlineDb As String = String.Empty
    Dim SelectedOnlineConn As String = String.Empty
    Dim SelectedOnlineDbTag As String = String.Empty
    ''' <summary>
    ''' Credentials typed in the online panel. ResetOnlineDBObjects refuses to go on if either one
    ''' is empty.
    ''' </summary>
    Dim UserNameInPanel As String = String.Empty
    Dim PwdInPanel As String = String.Empty

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Mirrors the form and its child controls when the application runs right-to-left.
        If (gbRTL) Then
            SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Me.DI5_SelectionList.diprop_RTL = gbRTL
            SetRightToLeft(Me.DI5_SelectionList)
            PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)
            tabDE.Mirrored = gbRTL
        End If
    End Sub

    Private Sub frmSelectDatabase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so captions and navigation items are rebuilt whenever the user
        ' returns to this form.
        goFrmMain.ResetMDIForm()
        ApplyUserPreferences()
        ApplyLanguageSettings()
    End Sub

    Private Sub frmSelectDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        DisableAllToolBarButtons(ucDI5ToolBar)
        ' Limits the file list to Access databases and fills the path combo from the
        ' most-recently-used folders.
        DI5_SelectionList.diprop_Extension = ".mdb"
        GetMRU(MRU_KEY.DADEDBPATH, cmbFilePath, False)
        Me.initializeControlDBOnline()
        Me.FillOnlineCombo()
        ' The offline tab is the default until the user switches tabs or picks an online entry.
        geDBLocation = DBLocation.offline
        bCombofilled = True
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        Dim Proceed As Boolean = True
        Me.Cursor = Cursors.WaitCursor
        ' Offline is reopened only when nothing is selected or the selection differs from
        ' mFilePath. For example, with mFilePath "C:/data/a.mdb" and "b.mdb" now selected in
        ' "C:/data", the old objects are closed and the temp copy is deleted before "b.mdb" is
        ' opened. With no selection, ResetOfflineDBObjects shows the select-database message and
        ' returns False.
        If geDBLocation = DBLocation.offline Then
            If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Or Not mFilePath = (cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems) Then
                CloseObjects()
                If System.IO.File.Exists(gsTempDBFilepath) Then
                    System.IO.File.Delete(gsTempDBFilepath)
                End If
                CloseDI5UI()
                Proceed = Me.ResetOfflineDBObjects
                mFilePath = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
                gsLastSelectedFile = mFilePath
            End If
        Else
            ' Online is checked again on every Next, because ResetOnlineDBObjects always runs
            ' UserCheck.
            Proceed = Me.ResetOnlineDBObjects
            gsLastSelectedFile = gsDBFilepath
            mFilePath = ""
        End If
        ' The next form is shown only when opening and, for online, authentication succeeded.
        ' Otherwise the user stays here.
        If Proceed = True Then
            FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Same open logic as Next, but the target is the form picked in the navigation list. Names are
    ''' compared case-insensitively, so picking this form does nothing.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        Dim Proceed As Boolean = True
        If sFormName.ToLower() <> Me.Name.ToLower() Then
            Me.Cursor = Cursors.WaitCursor
            If geDBLocation = DBLocation.offline Then
                If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Or Not mFilePath = (cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems) Then
                    CloseObjects()
                    If System.IO.File.Exists(gsTempDBFilepath) Then
                        System.IO.File.Delete(gsTempDBFilepath)
                    End If
                    CloseDI5UI()
                    Proceed = Me.ResetOfflineDBObjects
                    mFilePath = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
                    gsLastSelectedFile = mFilePath
                End If
            Else
                Proceed = Me.ResetOnlineDBObjects
                gsLastSelectedFile = gsDBFilepath
                mFilePath = ""
            End If

            ' On failure the navigation list is set back to this form, so it does not show a form
            ' that was never opened.
            If Proceed = False Then
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            Else
                ' Until a topic is chosen, any target other than frmTopics is redirected to
                ' frmTopics.
                If sFormName.ToUpper <> "FRMTOPICS" And gsTopicName.Length = 0 Then
                    sFormName = "frmTopics"
                End If
                Call FindAndDisplayThisAppForm(sFormName)
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        ' Cleared first, so that if loading the folder throws, mFilePath stays empty and the next
        ' Next click reopens the database.
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            SetMRU(MRU_KEY.DADEDBPATH, cmbFilePath.Text, cmbFilePath, False, False)
            mFilePath = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
        Catch ex As Exception
            ShowMsg(geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub
    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        ' Starts the folder browser at the default folder derived from the open dialog's initial
        ' directory. A chosen folder is stored in the MRU combo, and the combo text is then used
        ' as the list address.
        Dim fBrowser As System.Windows.Forms.FolderBrowserDialog = Me.FolderBrowserDialog
        fBrowser.SelectedPath = GetDefaultFolders(goDlgopen.InitialDirectory)
        If fBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DI5_SelectionList.diprop_Extension = ".mdb"
            SetMRU(MRU_KEY.DADEDBPATH, fBrowser.SelectedPath, cmbFilePath, True, False)
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
        End If
        fBrowser = Nothing
    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        geDBLocation = DBLocation.offline
        ' Acts only when the double-clicked file differs from the last opened one. Unsaved changes
        ' are then offered for saving before the data-entry objects are reset.
        If Not cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems = gsLastSelectedFile Then
            If gbSaveDatabase Then
                ' Only Yes saves through the content form at goFormsArray(4). No and Cancel both
                ' go on with the switch.
                Select Case ShowMsg(geMessageStrings.SAVEFILE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)
                    Case DI5_MessageBox.frmMessage.Msg_Buttons.Yes
                        DirectCast(goFormsArray(4), frmContent).SaveTempChanges()
                        DirectCast(goFormsArray(4), frmContent).UpdateOriginalFile()
                        DirectCast(goFormsArray(4), frmContent).saveChanges(False)
                End Select
            End If
            gbSaveDatabase = False
            Init_DE_Objects(True)
            ' Clearing the last file means the following comparison is made against an empty path.
            gsLastSelectedFile = ""
            If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
                DI5_SelectionList.diprop_ClearSelectedItems = True
                gbMainDBChanged = True
                Exit Sub
            End If
            ' A file that fails the DevInfo database check is rejected and the selection is
            ' cleared, so Next then reports that no database is selected.
            If IsDevInfo5Database(cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems) = False Then
                ShowMsg(geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                DI5_SelectionList.diprop_ClearSelectedItems = True
                gbMainDBChanged = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the global database, topic and indicator state and closes the data-entry UI, so later
    ''' forms start with nothing selected.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickSEL() Handles DI5_SelectionList.DoubleClickSEL
        gsDBFilepath = ""
        mFilePath = ""
        gbMainDBChanged = True
        gsTopicName = ""
        gsIndicatorOrIUS = ""
        gsIndicatorOrIUSGID = ""
        gsCURFRM = ""
        CloseDI5UI()
    End Sub
    Private Sub tabDE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDE.SelectedIndexChanged
        ' Tab 0 is offline. Any other tab index means online.
        If tabDE.SelectedIndex = 0 Then
            geDBLocation = DBLocation.offline
        Else
            geDBLocation = DBLocation.online
        End If
    End Sub

    Private Function UserCheck(ByVal sUserName As String, ByVal sPassward As String) As Boolean
        ' The tag is passed with underscores removed. Column 0 of the result is an access code and
        ' column 1 is the user id. An access code other than D, A or T leaves geUserAccess
        ' unchanged.
        Dim loReader As System.Data.Common.DbDataReader = goDE_DB.ExecuteReader(goDE_Queries.User_Authenticate(sUserName, sPassward, SelectedOnlineDbTag.Replace("_", "")), CommandBehavior.Default)
        Using (loReader)
            With loReader
                If .HasRows Then
                    .Read()
                    giUser_Nid = CInt(.Item(1))
                    Select Case .Item(0).ToString.ToUpper
                        Case "D"
                            geUserAccess = AccessTo.Data
                        Case "A"
                            geUserAccess = AccessTo.All
                        Case "T"
                            geUserAccess = AccessTo.Time
                    End Select
                    ' The reader is closed before the session-time, log-status and logout updates
                    ' run on the same database object, so no reader stays open while they execute.
                    .Close()
                    goDE_DB.ExecuteNonQuery(goDE_Queries.User_UpdateSessionTime(giUser_Nid, SelectedOnlineDbTag.Replace("_", ""), True))
                    goDE_DB.ExecuteNonQuery(goDE_Queries.User_LogStatus(giUser_Nid, True))
                    goDE_DB.ExecuteNonQuery(goDE_Queries.User_ClearLogoutTime(giUser_Nid, SelectedOnlineDbTag.Replace("_", "")))
                    Return True
                Else
                    ShowMsg(geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    .Close()
                    Return False
                End If

            End With
        End Using
    End Function

    ''' <summary>
    ''' Fails with a message when the path or the file selection is empty. Otherwise it connects
    ''' through Process and validates the result with DE_bCheckDatabase.
    ''' </summary>
    Private Function ResetOfflineDBObjects() As Boolean
        'If offline databse is selected in database selection form
        '.Message box should be shown if database is not selected in database selection form

        If (Len(Trim(cmbFilePath.Text)) <> 0) And DI5_SelectionList.diprop_GetSelectedItems.Length > 0 Then
            Me.Refresh()
            Process()
            If DE_bCheckDatabase() = False Then
                ApplyUserPreferences()
                Return False
            End If
            gbMainDBChanged = True
            Return True
        Else
            ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
    End Function

    Private Function ResetOnlineDBObjects() As Boolean
        ' Exit Function in a Boolean function returns False, so the missing-credential and
        ' missing-connection cases both block navigation.
        If UserNameInPanel.Length = 0 OrElse PwdInPanel.Length = 0 Then
            ShowMsg(geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Function
        End If
        If SelectedOnlineConn.Length <= 0 Then
            ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Function
        End If
        ' A different online database than the one open in gsDBFilepath is switched to first.
        ' Authentication follows, then preferences are saved and the transaction log is truncated.
        ' If UserCheck fails here, control falls through to End Function and False is returned.
        If (SelectedOnlineDb.ToLower <> gsDBFilepath.ToLower) Then
            'code for free the db object, when user select online db after select offline db, and do not select or change 
            'tpic or form on the basis of db 
            CloseObjects()
            If System.IO.File.Exists(gsTempDBFilepath) Then
                System.IO.File.Delete(gsTempDBFilepath)
            End If
            CloseDI5UI()

            Me.ChangeDatabase(DBLocation.online, SelectedOnlineDb)
            If UserCheck(UserNameInPanel, PwdInPanel) Then
                SavePrefrences(gsDAAppPath)
                TruncateTransactionLog()
                gbMainDBChanged = True
                Return True
            End If
        Else
            ' Same database already open: only the credentials are checked again.
            If UserCheck(UserNameInPanel, PwdInPanel) = False Then
                Return False
            Else
                gbMainDBChanged = True
                Return True
            End If
        End If
    End Function
    Private Sub Process()
        '**** Connect database
        Me.Cursor = Cursors.WaitCursor
        ' Connects only when no database object exists yet. An existing goDE_DB is kept as it is.
        If Not goDE_DB Is Nothing Then
            Exit Sub
        End If
        If Not ConnectDatabase() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FillOnlineCombo()
        ' Setting the path lists the saved connections again.
        DI5_DBConnectOnline1.ApplicationPath = gsDAAppPath
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' The connection list is refreshed only when the new-connection dialog was not cancelled.
        Dim locForm As New frmSelectDBOnline
        locForm.ShowDialog()
        If Not locForm.mbCanceled Then Me.FillOnlineCombo()
    End Sub

    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)
        ' change databse based location of database 
        'if eLocation is online then connect on online database otherwise connect offline
        Dim dv As DataView
        ' Kept so the previous connection can be restored if the new database turns out to be
        ' unavailable.
        Dim oldDatabase As DataBase = goDE_DB
        goDE_Queries = New Queries
        Dim dbPath As String = ""
        If eLocation = DBLocation.offline Then
            geDBLocation = DBLocation.offline
            goDE_DB = New DataBase(DBServerType.MsAccess, gsTempDBFilepath, "YOUR_DB_PASSWORD", "", "")

            dbPath = gsTempDBFilepath
            gsDBSource = ""
            gsUserName = "admin"
            gsPassword = "YOUR_DB_PASSWORD"
        Else
            geDBLocation = DBLocation.online
            ' Online settings come from the "onlinedb" section of pref.xml. Each key is built from
            ' the connection key: for example, key "2" reads "db2.name", "db2.data_source",
            ' "db2.data_type", "db2.uid" and "db2.pwd".
            Dim oPreference As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/pref.xml")
            gsConnectionName = oPreference.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".name")
            gsDBSource = oPreference.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".data_source")
            gsOnlineDataPrefix = SelectedOnlineDbTag
            dbPath = sDBName
            geServerType = CInt(oPreference.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".data_type"))
            gsUserName = oPreference.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".uid")
            gsPassword = oPreference.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".pwd")
            goDE_DB = New DataBase(geServerType, gsConnectionName, gsPassword, gsDBSource, gsUserName)
        End If
        Try
            ' The first row of the database-info query supplies the table prefix. Offline it comes
            ' from AvlDB_Prefix; online it comes from the tag without underscores, so a tag of
            ' "DI_" gives "DI". An empty result throws and lands in the Catch block.
            dv = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase).Tables(0).DefaultView
            Dim row As DataRow = dv.Table.Rows.Item(0)
            If eLocation = DBLocation.offline Then
                goDE_Queries.TablePrefix = row("AvlDB_Prefix").ToString
            Else
                goDE_Queries.TablePrefix = gsOnlineDataPrefix.Replace("_", "")
            End If
            If isDatabaseAvailable() = False Then
                goDE_DB = oldDatabase

            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If dv IsNot Nothing Then
                dv.Dispose()
            End If
            dv = Nothing
        End Try
        ' Set even when the query above threw or the old connection was restored.
        gsDBFilepath = dbPath
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As System.Xml.XmlDocument
        ' Loads the current language file once and uses it for the tooltip, tab captions, button
        ' text, navigation bar and selection list.
        xmlDoc = GetLanguageFile("")

        Dim tt As New System.Windows.Forms.ToolTip
        With tt
            .SetToolTip(Me.btnopen, GetLngStringValue(xmlDoc, "BROWSE"))
        End With
        tbPgOffline.Text = GetLngStringValue(xmlDoc, "OFFLINE")
        tbPgOnline.Text = GetLngStringValue(xmlDoc, "ONLINE")
        btnNew.Text = GetLngStringValue(xmlDoc, "NEWCONNECTION")
        msOnlineCap = GetLngStringValue(xmlDoc, "ONLINE")
        Call SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)
        Call SetSelectionList(xmlDoc, Me.DI5_SelectionList)
        xmlDoc = Nothing

    End Sub


    Public Sub ApplyUserPreferences()
        Dim xmlDoc As System.Xml.XmlDocument
        xmlDoc = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = gsFormsArray(0, 1)
        ' Adds the online tab back when only one page is present.
        If tabDE.TabPages.Count = 1 Then
            tabDE.TabPages.Add(tbPgOnline)
        End If

        MakeNavigationCombo(Me.uc_DI5_NavigationBar1)
        ' The selected navigation item ends up as this form, because the second assignment
        ' overrides the first.
        uc_DI5_NavigationBar1.diprop_SelectedItem = gsFormsArray(0, 1)
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        DI5_SelectionList.diprop_MultiSelect = False
        btnopen.Size = New System.Drawing.Size(25, 21)
        xmlDoc = Nothing
    End Sub
    ''' <summary>
    ''' Returns False only when no file is selected. Otherwise it copies the chosen .mdb to
    ''' DE_Temp.mdb in the temp folder and opens that copy as the offline database.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim sourcefile As String
        Dim bcontinue As Boolean = True
        If DI5_SelectionList.diprop_GetSelectedItems = "" Then Return False
        sourcefile = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
        Me.Cursor = Cursors.WaitCursor
        gsTempDBFilepath = gsTempFldrPath & "/DE_Temp.mdb"
        Try
            If System.IO.File.Exists(gsTempDBFilepath) Then
                ' Attributes are reset to Normal so that a read-only temp copy can still be
                ' deleted.
                System.IO.File.SetAttributes(gsTempDBFilepath, IO.FileAttributes.Normal)
                System.IO.File.Delete(gsTempDBFilepath)
                System.IO.File.Copy(sourcefile, gsTempDBFilepath)

            Else


                System.IO.File.Copy(sourcefile, gsTempDBFilepath)

            End If

        Catch ex As Exception
            ' After any error in the delete-or-copy step, the copy is retried with overwrite. An
            ' error raised here is not caught.
            System.IO.File.Copy(sourcefile, gsTempDBFilepath, True)
            ' Continue without confirmation in case of copy 


        End Try


        ChangeDatabase(DBLocation.offline, Trim(gsTempDBFilepath))
        Return bcontinue
    End Function
    ''' <summary>
    ''' Sets the working language on goDE_Queries. If the application language name appears in the
    ''' database's language list, its code is used. Otherwise the row flagged Language_Default is
    ''' used, and if none is flagged the language is left unchanged. Returns True whenever a
    ''' database object exists and no exception occurs.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean
        Dim dv As DataView
        Try
            gsTblPrefix = goDE_Queries.TablePrefix

            If Not goDE_DB Is Nothing Then
                dv = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                Dim sLng() As DataRow = dv.Table.Select("Language_Name = '" & gsAppLng & "'")
                If sLng.Length = 0 Then
                    Dim dt As DataTable = dv.Table
                    Dim drarr() As DataRow = dt.Select("Language_Default = true")
                    If drarr.Length > 0 Then
                        goDE_Queries.Language = drarr(0).Item("Language_Code")
                        gsDBLngCode = goDE_Queries.Language
                    End If

                Else
                    goDE_Queries.Language = gsAppLngCode
                    gsDBLngCode = goDE_Queries.Language
                End If
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False

        Finally
            If dv IsNot Nothing Then
                dv.Dispose()
            End If
            dv = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Pressing Enter in the online panel acts as a click on Next.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_EnterKeyPressed() Handles DI5_DBConnectOnline1.EnterKeyPressed
        'CALL WHEN USER PRESSED ENTER KEY 
        uc_DI5_NavigationBar1.Focus()

        uc_DI5_NavigationBar1_DINav_Next_Clicked()
    End Sub

    ''' <summary>
    ''' Stores the chosen online entry and resets the data-entry objects, so the next Next click
    ''' opens this database.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
        SelectedOnlineDb = sdBName
        SelectedOnlineConn = sServerValue
        SelectedOnlineDbTag = sTag
        geDBLocation = DBLocation.online
        Init_DE_Objects(True)
    End Sub

    Private Sub initializeControlDBOnline()
        DI5_DBConnectOnline1.LanguageFileNameWPath = gsFldrLanguages & gsAppLng & ".xml"
        DI5_DBConnectOnline1.ApplicationPath = gsDAAppPath
        DI5_DBConnectOnline1.DisplayUserIdPassword = True
        DI5_DBConnectOnline1.IsDA_Module = True
    End Sub

    Private Sub DI5_DBConnectOnline1_UserNamePwdInfo(ByVal UserName As String, ByVal Pwd As String) Handles DI5_DBConnectOnline1.UserNamePwdInfo
        UserNameInPanel = UserName
        PwdInPanel = Pwd
    End Sub
End Class
