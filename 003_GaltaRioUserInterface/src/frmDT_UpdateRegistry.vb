Imports GaltaRio.Lib.DI_LibBAL

''' <summary>
''' Single-step wizard tab that downloads a registry file over FTP. On load it fills the FTP fields
''' from pref.xml and reads the registry folder from da.xml. Finish logs in on the UI thread and
''' then downloads on a worker thread. A completion event closes the tab.
''' </summary>
Public Class frmDT_UpdateRegistry
    Inherits RTLForm

#Region "Private variables"
    ''' <summary>
    ''' Shared by DownloadFile, which creates it on each Finish, and StartDownload, which uses it on
    ''' the worker thread. FTPDownloadComplete clears it.
    ''' </summary>
    Private objFTP As DI5_FTP.FTPClient
    ''' <summary>
    ''' Set in DownloadFile so the Cancel handler can abort a running download. FTPDownloadComplete
    ''' clears it.
    ''' </summary>
    Private DownloadThread As Threading.Thread
    ''' <summary>
    ''' Subfolder under gsAppPath, read from da.xml, that receives the downloaded file.
    ''' </summary>
    Private msRegistryLocation As String
    Private msRegistryFileName As String
    ''' <summary>
    ''' Fixed port 21, the standard FTP control port; ReadFTPSettings never overrides it.
    ''' </summary>
    Private miPortNumber As Int32 = 21

#End Region

#Region "Form level"

#Region "Constructor"
    ''' <summary>
    ''' Constructor for form
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If gbRTL = True Then
            ' Mirrors the form, then passes the same right-to-left flag to the toolbar, navigation
            ' bar and caption bar.
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL

        End If

    End Sub

#End Region

#Region "Read File transfer related settings from file"
    ''' <summary>
    ''' Read File transfer related settings from file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadFTPSettings()

        ' FTP details live in pref.xml and can be rewritten by UpdatePrefFile; da.xml only
        ' supplies locations and is never written here.
        Dim objpref As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/" & "pref.xml")
        Dim objda As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/" & "da.xml")

        ' Pre-fills the fields with the last saved values. UpdatePrefFile writes them back under
        ' the same section and keys.
        txtServerName.Text = objpref.GetIniValue("ftp_details", "server_name")
        txtUserName.Text = objpref.GetIniValue("ftp_details", "user_name")
        txtPassword.Text = objpref.GetIniValue("ftp_details", "password")
        txtFileName.Text = objpref.GetIniValue("ftp_details", "ftp_filename")
        txtDirectoryName.Text = objpref.GetIniValue("ftp_details", "ftp_directory")

        msRegistryFileName = objda.GetIniValue("locations", "registry_filename")
        msRegistryLocation = objda.GetIniValue("locations", "registry")

        objpref = Nothing
        objda = Nothing

    End Sub
#End Region

#Region "Download registry from address"
    Private Sub DownloadFile()

        ' A new client is built on each Finish click, so edits to the fields since the last
        ' attempt take effect.
        objFTP = New DI5_FTP.FTPClient()

        objFTP.UserName = txtUserName.Text
        objFTP.Password = txtPassword.Text
        objFTP.RemotePort = miPortNumber
        objFTP.RemotePath = txtDirectoryName.Text
        objFTP.RemoteHost = txtServerName.Text

        Dim xmlDocLang As Xml.XmlDocument
        xmlDocLang = GetLanguageFile("")

        ' The progress caption is localized with the same language file lookup the labels use.
        objFTP.Progress_Caption = GetLngStringValue(xmlDocLang, "UPDATE_REGISTRY")

        ' A login exception shows the connection message and re-enables Finish, which the Finish
        ' handler disabled, so the user can correct the fields and retry.
        Try
            objFTP.Login()
        Catch ex As Exception
            ShowMsg(MessageStrings.Connection_Failed, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
            Exit Sub

        End Try
        ' Login can return without throwing and still leave the client logged out; that case is
        ' handled like the exception.
        If objFTP.isLoggedin Then
            ' The handler is attached before the thread starts, so a completion raised by the
            ' download reaches FTPDownloadComplete.
            AddHandler objFTP.ProcessComplete, AddressOf FTPDownloadComplete
            DownloadThread = New System.Threading.Thread(AddressOf StartDownload)
            DownloadThread.Start()
            ' Runs right after the thread starts, without waiting for the download, so the
            ' settings are saved whenever login succeeds.
            UpdatePrefFile()
        Else
            ShowMsg(MessageStrings.Connection_Failed, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        End If

    End Sub

#End Region

#Region "Start Downloading"
    ''' <summary>
    ''' Download registry
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartDownload()

        ' Guards against the client having been cleared by FTPDownloadComplete.
        If IsNothing(objFTP) Then
            Exit Sub
        End If
        Try

            If objFTP.isLoggedin Then
                ' The same file name is used remotely and locally. With gsAppPath "C:\App",
                ' location "reg" and file "r.xml", the target is "C:\App/reg/r.xml".
                objFTP.Download(txtFileName.Text, gsAppPath & "/" & msRegistryLocation & "/" & txtFileName.Text, True)
            End If
        Catch ex As System.IO.IOException
            ShowMsg(MessageStrings.Connection_Failed, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        Catch ex As System.Net.Sockets.SocketException
            ShowMsg(MessageStrings.Connection_Failed, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)

            uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        Catch ex As System.Threading.ThreadAbortException
            uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
        Catch ex As Exception
            ' Any other failure shows the general error with the exception attached; Finish is
            ' left as it was.
            ShowMsg(MessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, ex)
        End Try


    End Sub

#End Region

#Region "Callback event on complete download"
    ''' <summary>
    ''' Callback event on complete download
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FTPDownloadComplete()
        ' Handles the client's ProcessComplete event. It reports success, drops both references
        ' and closes the form by removing the main window's selected tab.
        ShowMsg(MessageStrings.Registry_Updated, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        DownloadThread = Nothing
        objFTP = Nothing
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

    End Sub
#End Region

#Region "Update Preference file with ftp information"
    ''' <summary>
    ''' Update Preference file with ftp information
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePrefFile()

        ' Saves the field values that led to a successful login. The next time ReadFTPSettings
        ' runs, it shows them.
        Dim objpref As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/" & "pref.xml")

        objpref.SetIniValue("ftp_details", "server_name", txtServerName.Text)
        objpref.SetIniValue("ftp_details", "user_name", txtUserName.Text)
        objpref.SetIniValue("ftp_details", "password", txtPassword.Text)
        objpref.SetIniValue("ftp_details", "ftp_directory", txtDirectoryName.Text)
        objpref.SetIniValue("ftp_details", "ftp_filename", txtFileName.Text)

        ' The output path is set to the file that was read, so Save overwrites pref.xml in place.
        objpref.OutputFilename = gsAppPath & "/" & "pref.xml"
        objpref.Save()

        objpref = Nothing
    End Sub

#End Region

#End Region

#Region "Presentation layer"
#Region "Apply user preferences(Fonts/language)"
    ''' <summary>
    ''' Apply user preferences
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyUserPrefrences()
        Dim xmlDocLang As Xml.XmlDocument

        xmlDocLang = GetLanguageFile("")

        ' Fonts are applied first, then the navigation bar gets the registry form list and every
        ' label gets its language text.
        ApplyFont(Me)
        uc_DI5_NavigationBar1.diprop_SetForms = garrREGForms
        SetNavigationBarText(xmlDocLang, uc_DI5_NavigationBar1)
        lblDirectoryName.Text = GetLngStringValue(xmlDocLang, "DIRECTORY")
        lblFileName.Text = GetLngStringValue(xmlDocLang, "FILENAME")
        lblPassword.Text = GetLngStringValue(xmlDocLang, "PASSWORD")
        lblServerName.Text = GetLngStringValue(xmlDocLang, "SERVERNAME")
        lblUserName.Text = GetLngStringValue(xmlDocLang, "USERNAME")
        ' The caption shows the text for this step of the registry wizard.
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDocLang, "REG_STEP_1")
        xmlDocLang = Nothing

    End Sub
#End Region

#Region "Set toolbar according to this form"
    Private Sub SetToolBar()
        With DI5_ToolBar1
            ' The form has nothing to create, open, save, print, delete, search or format, so each
            ' of these buttons is disabled before the toolbar is loaded.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PROPERTIES_TEXT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BOLD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ITALIC, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.UNDERLINE, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

#End Region

#Region "Navigation event"
    ''' <summary>
    ''' Clicking on cancel button form Navigation bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' A YesNoCancel prompt is shown; only Yes closes the form, while No and Cancel leave it
        ' open.
        Dim iReply As DI5_MessageBox.frmMessage.Msg_Buttons
        iReply = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)

        If iReply = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' A running download is aborted before the tab is removed; the worker's
            ' ThreadAbortException handler then re-enables Finish.
            If IsNothing(DownloadThread) = False Then
                If DownloadThread.IsAlive Then
                    DownloadThread.Abort()

                End If
            End If

            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Click Finish button for Update Registry form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Finish is disabled during the attempt to block repeat clicks. Each failure path in
        ' DownloadFile and StartDownload that reports a connection failure turns it back on.
        Me.Cursor = Cursors.WaitCursor
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        DownloadFile()

        ' DownloadFile returns as soon as the worker starts, so the wait cursor only covers the
        ' login, not the download.
        Me.Cursor = Cursors.Default
    End Sub


#End Region

#End Region

#Region "Load form"
    ''' <summary>
    ''' Labels are localized first. Next and Previous are disabled because the form has a single
    ''' step. The saved settings fill the fields, then the toolbar gets its text and button states.
    ''' </summary>
    Private Sub frmDT_UpdateRegistry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPrefrences()
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        ReadFTPSettings()
        Dim xmlDocLang As Xml.XmlDocument

        xmlDocLang = AppGeneral2.GetLanguageFile("")
        AppGeneral.SetToolBarText(xmlDocLang, DI5_ToolBar1)
        'Set ToolBar
        SetToolBar()
    End Sub
#End Region

End Class
