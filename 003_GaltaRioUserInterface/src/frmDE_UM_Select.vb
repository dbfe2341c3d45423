Imports GaltaRio.UserInterface
Imports GaltaRio.UserInterface.DI_ENUMS
Imports DI5_INIFile
Imports DI5_MessageBox

''' <summary>
''' Lets the user pick an online database in the embedded connect control, sign in, and move to the
''' next form of the navigation sequence. The control's events store the chosen database name,
''' connection index, tag, user name and password in fields. Next, the Enter key or a navigation-bar
''' selection then runs ValidateUser, which repoints the global database objects through
''' ChangeDatabase, authenticates through UserCheck, saves preferences and opens the following form.
''' mbProcessing is raised whenever the form sets the bar's selected item itself, so the change
''' event that follows is ignored.
''' </summary>
Public Class frmDE_UM_Select

    ''' <summary>
    ''' Caption text read from the language file under the ONLINE key.
    ''' </summary>
    Dim msOnlineCap As String
    Dim bCombofilled As Boolean
    Dim mFilePath As String = ""
    Dim tblDatasets As New Hashtable
    ''' <summary>
    ''' True while the form sets the navigation bar itself, so FormSelection_Changed returns at once
    ''' instead of validating again.
    ''' </summary>
    Private mbProcessing As Boolean

    ''' <summary>
    ''' Filled by DI5_DBConnectOnline1's selection event; an empty name makes ValidateUser do
    ''' nothing.
    ''' </summary>
    Dim SelectedOnlineDb As String = String.Empty
    Dim SelectedOnlineConn As Object = String.Empty
    Dim SelectedOnlineDbTag As Object = String.Empty
    ''' <summary>
    ''' Filled by the control's UserNamePwdInfo event; both must be non-empty before any database
    ''' switch is tried.
    ''' </summary>
    Dim UserNameInPanel As String = String.Empty
    Dim PwdInPanel As String = String.Empty

    ''' <summary>
    ''' Applies right-to-left layout to the form, then copies the application-wide RTL flag onto
    ''' both bars.
    ''' </summary>
    Sub New()
        InitializeComponent()
        SetRTL(Me, True)
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
    End Sub

#Region " user Definded Functions "


    ''' <summary>
    ''' Returns True only when both credentials are filled, an online database is chosen and
    ''' UserCheck succeeds; Exit Function after a failed check returns the default False. With no
    ''' database chosen it returns False without a message.
    ''' </summary>
    Private Function ValidateUser() As Boolean
        Dim bRet As Boolean = False
        Dim objBitmap As System.Drawing.Bitmap
        If UserNameInPanel.Length = 0 OrElse PwdInPanel.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
        ElseIf SelectedOnlineDb.Length <> 0 Then
            ChangeDatabase(DE_Module.DBLocation.online, SelectedOnlineDb)
            If Not UserCheck(UserNameInPanel, PwdInPanel) Then Exit Function
            SavePrefrences()
            With goStatusBar.Panels(1)
                ' Marks the second status-bar panel with the online icon once the login has
                ' succeeded.
                objBitmap = Image.FromFile(gsFldrImages & "online.png")
                .Icon = System.Drawing.Icon.FromHandle(objBitmap.GetHicon())
            End With
            If gbPiSP2 Then
                Try
                    ' When no table prefix is set, it is taken from DataPrefix minus its last
                    ' character, e.g. "ABC_" gives "ABC". An empty DataPrefix makes Substring
                    ' throw, and the Catch shows that error.
                    If IsNothing(goDE_Queries.TablePrefix) OrElse goDE_Queries.TablePrefix.Length = 0 Then
                        goDE_Queries.TablePrefix = goUserSelection.DataPrefix.Substring(0, goUserSelection.DataPrefix.Length - 1)
                    End If
                    GaltaRio.UserInterface.TALMENEX.clsTALMENEX.CreateTables(goDE_DB, goDE_Queries, True)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            End If
            ' Opens the form that follows this one in garrDUForms.
            FindAndDisplayThisAppForm("DU", CStr(GetNavigationForm(garrDUForms, Me.Name, "NEXT")))

            bRet = True
        End If
        Return bRet

    End Function

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Publishes the control's database list globally before validating; the result of ValidateUser
    ''' is not used here.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        Me.Cursor = Cursors.WaitCursor
        gdv_AvailableDatabases = DI5_DBConnectOnline1.AvailabledDatabasesDataView
        ValidateUser()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim msgResult As frmMessage.Msg_Buttons
        ' The current tab is closed only after the user confirms with OK.
        msgResult = ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
        If msgResult = frmMessage.Msg_Buttons.OK Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub
    ''' <summary>
    ''' A failed validation puts the bar's selection back on this form, with mbProcessing set so
    ''' that this handler ignores the change it triggers.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If mbProcessing = True Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        gdv_AvailableDatabases = DI5_DBConnectOnline1.AvailabledDatabasesDataView
        If Not ValidateUser() Then
            mbProcessing = True
            uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDE_UM_Select"
            mbProcessing = False
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Preferences are applied before the toolbar is set up, and Finish stays disabled on this
    ''' step.
    ''' </summary>
    Private Sub frmDE_UM_Select_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()
        ApplyLanguageSettings()
        SetDEToolBar(DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub
    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#End Region

#Region " Basic Function "

    ''' <summary>
    ''' Needs goDE_DB to be set; otherwise the user is rejected at once.
    ''' </summary>
    Private Function UserCheck(ByVal sUserName As String, ByVal sPassword As String) As Boolean
        If IsNothing(goDE_DB) Then
            ShowMsg(MessageStrings.Invalid_User, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If

        Dim dr As Common.DbDataReader
        ' Quotes are stripped from both values and the password is trimmed before the
        ' authentication query is built.
        dr = goDE_DB.ExecuteReader(goDE_Queries.UserMgmt_Authenticate(RemoveQuotes(sUserName), RemoveQuotes(sPassword.Trim())), CommandBehavior.Default)
        With dr
            If Not IsNothing(dr) AndAlso .HasRows Then
                .Read()
                ' The first column of the first matching row is taken as the user id.
                giUser_Nid = CInt(dr(0))
                ' The reader is closed before the log truncation and the logged-in status update
                ' run on the same database object.
                .Close()
                TruncateTransactionLog()
                goDE_DB.ExecuteNonQuery(goDE_Queries.User_LogStatus(giUser_Nid, True))
                Return True
            Else
                ShowMsg(MessageStrings.Invalid_User, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                .Close()
                Return False
            End If
        End With
    End Function

    Private Sub ApplyLanguageSettings()
        Dim docLanguage As Xml.XmlDocument
        ' Only the ONLINE caption is taken from the language file.
        docLanguage = GetLanguageFile("")
        Dim ToolTip1 As New ToolTip()
        With ToolTip1
        End With
        msOnlineCap = GetLngStringValue(docLanguage, "ONLINE")
        docLanguage = Nothing
    End Sub

    ''' <summary>
    ''' Resets the shared user selection and queries, then points goDE_DB at either the temporary
    ''' Access database or the online connection chosen in the control.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As DE_Module.DBLocation, ByVal sDBName As String)
        Dim prevUserSelection As GaltaRio.UserInterface.Queries.UserSelections = goUserSelection
        Dim dv As DataView
        Dim dr As DataRow

        goUserSelection.InitializeValues()
        goUserSelection.ResetData()

        'Create new Queries object
        goDE_Queries = New DI5_DAQuery.Queries

        goDBConnection = Nothing

        If eLocation = DE_Module.DBLocation.offline Then
            goDE_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDE_TempDatabasePath, "<database-password>", "", "")

            'Get the first record, 
            dv = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase).Tables(0).DefaultView
            ' Assumes the database list has at least one row; its AvlDB_Prefix plus "_" becomes
            ' the data prefix.
            dr = dv.Table.Rows(0)
            geDBLocation = DE_Module.DBLocation.offline
            goUserSelection.DataPrefix = dr.Item("AvlDB_Prefix").ToString & "_"
            goUserSelection.PageSize = 30
            goUserSelection.DbName = sDBName
            goUserSelection.DBSource = mFilePath
            goUserSelection.UserName = "admin"
            goUserSelection.ServerType = DI5_DB.DBServerType.MsAccess
            goUserSelection.Password = "<database-password>"

            If Not DatabaseAvailable() Then
                Exit Sub
            End If
        Else
            ' Online settings come from pref.xml section "onlinedb", keyed "db<n>.<field>"; with
            ' SelectedOnlineConn "2" the name is read from "db2.name".
            Dim DIrf As DI5_INIFile.DI5_IniFileReader
            DIrf = New DI5_IniFileReader(gsAppPath & "/pref.xml")
            geDBLocation = DE_Module.DBLocation.online
            goUserSelection.DbName = DIrf.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".name")
            goUserSelection.DBSource = DIrf.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".data_source")
            goUserSelection.DataPrefix = SelectedOnlineDbTag
            goUserSelection.SelectedDbName = sDBName
            goUserSelection.ServerType = CType(DIrf.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".data_type"), DI5_DB.DBServerType)

            If goUserSelection.ServerType = DI5_DB.DBServerType.Oracle Then
                Dim sPort As String
                sPort = DIrf.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".port")

                If sPort <> "" Then
                    ' For Oracle, a configured port is appended to the source, giving "host:port".
                    goUserSelection.DBSource = goUserSelection.DBSource & ":" & sPort
                End If
            End If

            goUserSelection.UserName = DIrf.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".uid")
            goUserSelection.Password = DIrf.GetIniValue("onlinedb", "db" & SelectedOnlineConn & ".pwd")

            ' goDE_DB is replaced only when the database can be reached; otherwise the earlier
            ' selection object is restored.
            If Not DatabaseAvailable() Then
                goUserSelection = prevUserSelection
            Else
                goDE_DB = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
            End If

        End If

        goDBConnection = Nothing
    End Sub

    Public Sub ApplyUserPreferences()
        Dim docLanguage As Xml.XmlDocument

        ApplyFont(Me)
        docLanguage = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(docLanguage, "DE_STEP_1B")

        mbProcessing = True
        uc_DI5_NavigationBar1.diprop_SetForms = garrDUForms
        mbProcessing = False
        SetNavigationBarText(docLanguage, uc_DI5_NavigationBar1)
        docLanguage = Nothing
    End Sub


    ''' <summary>
    ''' Builds an ID/DisplayText table with one row per configured connection, assuming seven keys
    ''' per connection: 14 keys give rows 1 and 2. CInt rounds, so 10 keys give one row.
    ''' </summary>
    Private Sub FillOnlineCombo1()
        Dim dt As New DataTable
        dt.Columns.Add("ID")
        dt.Columns.Add("DisplayText")
        dt.Rows.Clear()
        Dim DIrf As DI5_INIFile.DI5_IniFileReader
        DIrf = New DI5_IniFileReader(gsAppPath & "/pref.xml")
        If IsNothing(DIrf.AllKeysInSection("onlinedb")) = False Then
            Dim i As Integer
            For i = 1 To CInt(DIrf.AllKeysInSection("onlinedb").Count / 7)
                dt.Rows.Add(i, DIrf.GetIniValue("onlinedb", "db" & i & ".connection_name"))
            Next
        End If
        DIrf = Nothing

    End Sub


    Private Sub frmDE_UM_Select_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Re-selects this form on the bar whenever the form is activated, guarded so that no
        ' validation runs.
        mbProcessing = True
        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDE_UM_Select"
        mbProcessing = False
    End Sub

    ''' <summary>
    ''' Enter in the connect control acts the same as clicking Next.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_EnterKeyPressed() Handles DI5_DBConnectOnline1.EnterKeyPressed
        uc_DI5_NavigationBar1.Focus()
        uc_DI5_NavigationBar1_DINav_Next_Clicked()
    End Sub

    ''' <summary>
    ''' Stores the chosen database, connection index and tag for ChangeDatabase, and marks the
    ''' location as online before the data-entry objects are initialised.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
        SelectedOnlineDb = sdBName
        SelectedOnlineConn = sServerValue
        SelectedOnlineDbTag = sTag
        geDBLocation = DBLocation.online
        Init_DE_Objects()
    End Sub

    ''' <summary>
    ''' Gives the control the language file for the current application language and the application
    ''' path, and makes it show the user id and password fields.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles DI5_DBConnectOnline1.Load
        DI5_DBConnectOnline1.LanguageFileNameWPath = gsFldrLanguages & gsAppLng & ".xml"
        DI5_DBConnectOnline1.ApplicationPath = gsAppPath
        DI5_DBConnectOnline1.DisplayUserIdPassword = True
        DI5_DBConnectOnline1.IsDA_Module = True
    End Sub

    ''' <summary>
    ''' Keeps the latest credentials typed in the control; ValidateUser reads them.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_UserNamePwdInfo(ByVal UserName As String, ByVal Pwd As String) Handles DI5_DBConnectOnline1.UserNamePwdInfo
        UserNameInPanel = UserName
        PwdInPanel = Pwd
    End Sub
#End Region

End Class
