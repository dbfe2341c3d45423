' Holds the wizard's shared state and start-up logic: main allows a single running instance, reads
' the Data Admin folder from the command line, loads the three step forms into the parent window
' and then runs it. The step forms are shown through FindAndDisplayThisAppForm and ordered through
' GetNavigationForm, both of which rely on the name/caption table that LoadForms fills. Helpers
' connect to a database, show messages, drive the shared progress bar and save or load the mapping
' table as a binary file under the bin folder. main must create goFrmMain before LoadForms runs,
' because each step form is parented to it.
Option Explicit On 

Imports DI5_DB
Imports DI5_INIFile
Imports DI5_MessageBox

''' <summary>
''' Message identifiers: APPLICATION_ERROR is -1 and the rest count up from Confirm_to_exit = 1, so
''' Path_Not_Found is 30 and no member has the value 0.
''' </summary>
Public Enum MessageStrings
    APPLICATION_ERROR = -1
    Confirm_to_exit = 1
    Confirm_to_delete
    Entry_already_exists
    Invalid_file_format
    No_records_found
    Select_Database
    Connection_Failed
    Connection_Success
    Select_Rows
    Enter_FileName
    Restart_Application
    Entry_cannot_be_blank
    Invalid_Value
    Overwrite
    SaveFile
    Select_Language
    Invalid_File_Selection
    Invalid_Selections
    Overwrite_Destination_File
    Database_Transformed_Sucessfully
    File_Already_Exists_WantTo_Overwrite
    Select_Where_Data_Exists
    Language_file_not_found
    Invalid_User
    Registry_Updated
    Select_Indicator
    Select_Time
    Select_Area
    Select_Source
    Path_Not_Found
End Enum

Module ModMain

    ''' <summary>
    ''' Win32 call used by main to minimise and then restore the window of an already running
    ''' instance, which brings that window to the front.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Int32) As Int32
    ''' <summary>
    ''' Several names share one value (SW_NORMAL and SW_SHOWNORMAL are both 1, SW_MAX equals
    ''' SW_FORCEMINIMIZE at 11), so a value cannot be mapped back to a single name.
    ''' </summary>
    Enum ShowWindowConstants
        SW_SHOWNORMAL = 1
        SW_NORMAL = 1
        SW_SHOWMINIMIZED = 2
        SW_SHOWMAXIMIZED = 3
        SW_MAXIMIZE = 3
        SW_SHOWNOACTIVATE = 4
        SW_SHOW = 5
        SW_MINIMIZE = 6
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_RESTORE = 9
        SW_SHOWDEFAULT = 10
        SW_FORCEMINIMIZE = 11
        SW_MAX = 11
    End Enum

    Friend gsAppName As String = "DX NORREDEX 3W" ' application's caption and Language File.
    Friend goApplication As New NORREDEX3W
    Public goStatusBar As New ProgressStatus
    ''' <summary>
    ''' The mapping file is read from and written to this folder by GetMappingInfo and
    ''' SetMappingInfo.
    ''' </summary>
    Friend gsAppBinPath As String = Application.StartupPath & "/bin/"

    Public goHtMapping As New Hashtable
    Public gsFldrMap As String = ""
    Public gsDatabasePath As String = ""

    ''' <summary>
    ''' This is the upper bound of the step arrays, not a count, so there are three steps, indexed 0
    ''' to 2.
    ''' </summary>
    Public Const iTotalForms As Integer = 2    'Total Steps

    ''' <summary>
    ''' Each row holds a step form's name in column 0 and its caption in column 1; LoadForms fills
    ''' it and the navigation bar receives it whole.
    ''' </summary>
    Public sSPSFormsArray(iTotalForms, 1) As String

    Public oFormsArray(iTotalForms) As Form
    ''' <summary>
    ''' Index into oFormsArray of the step on screen; FindAndDisplayThisAppForm keeps it in step
    ''' with the form it shows.
    ''' </summary>
    Public iCurrentFormIndex As Integer = 0

    Public goFrmMain As frmParent
    Public gbIncludeWhereUnit As Boolean

    Friend goGlobalColor As System.Drawing.Color        ' Global Color

#Region "Constants"
    Public Const APP_NAME As String = "DX NORREDEX 3W"
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    Public Const DBC_CONVERSION_FILE As String = "NORREDEX 3W DI.mdb"  ' GALTARIO conversion file
    Public Const DT_TEMPLATE_FILE As String = "New Template.tpl"    'template file in galtario file
    Public Const DX_3W_MAPPING_FILE As String = "NORREDEX 3W MAPPING.dif" 'mapping file 
#End Region

    Friend gsDAAppPath As String            'GaltaRio Data Admin path

    Public Sub main()
        'To start only one instance of the application, e.g. running GaltaRio...
        Dim cSeparator As Char
        Dim sCmdLine As String
        Dim oProcesses() As Process
        ' Another process with the same name means an instance is already running, so that
        ' instance is brought forward and this one quits without showing a window.
        If Diagnostics.Process.GetProcessesByName( _
                        Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            oProcesses = Diagnostics.Process.GetProcessesByName( _
                        Diagnostics.Process.GetCurrentProcess.ProcessName)
            Dim iExisting As Integer = 0
            ' The array can list the current process first; in that case the other instance is at
            ' index 1, otherwise index 0 is used.
            If oProcesses.Length > 1 AndAlso oProcesses(0).Id = Diagnostics.Process.GetCurrentProcess.Id Then iExisting = 1
            ShowWindowAsync(oProcesses(iExisting).MainWindowHandle, ShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(oProcesses(iExisting).MainWindowHandle, ShowWindowConstants.SW_RESTORE)
            Application.ExitThread()
            Application.Exit()
        Else
            'To Check command line, if -DAPath specified...
            sCmdLine = System.Environment.CommandLine()
            cSeparator = "*"
            goFrmMain = New frmParent()
            goGlobalColor = goFrmMain.ForeColor

            loadForms()

            If sCmdLine.Trim <> "" Then
                Try
                    ' The text after "/a " becomes the Data Admin path. For example, `app.exe /a
                    ' D:\DA\` becomes `app.exe *D:\DA\`, and element 1 of the split is `D:\DA\`,
                    ' which then loses its trailing backslash. With no "/a " the split has one
                    ' element, so indexing throws and the catch leaves the path blank.
                    sCmdLine = sCmdLine.Replace("/a ", cSeparator)
                    gsDAAppPath = sCmdLine.Split(CChar(cSeparator))(1)
                    If Right(gsDAAppPath, 1) = "\" Or Right(gsDAAppPath, 1) = "/" Then
                        gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                    End If
                Catch Ex As Exception
                    gsDAAppPath = ""
                End Try
            End If

            Try
                ' A blank path, whether none was given or parsing failed, falls back to a fixed
                ' default install folder before the existence check.
                If gsDAAppPath.Trim.Length = 0 Then
                    gsDAAppPath = "C:\GaltaRio\GaltaRio 5.0 Data Admin"
                End If

                If IO.Directory.Exists(gsDAAppPath) Then    'if exists.....
                    ' The system file is loaded first because it can blank gsDAAppPath when its
                    ' file is missing.
                    LoadSystemFile()    ' to load system file 
                    LoadPrefrences()    ' to load user preferences file
                Else
                    gsDAAppPath = ""        'set to blank.so a folder browse dialog will popup.    
                End If
            Catch ex As Exception
                gsDAAppPath = ""        'set to blank.so a folder browse dialog will popup.
            End Try

            'Start Application
            Application.Run(goFrmMain)
        End If
    End Sub


    ''' <summary>
    ''' Sets the toolbar style and switches off the file, edit, print, delete, properties and backup
    ''' buttons; diMet_LoadToolBarButtons runs only after every flag is set.
    ''' </summary>
    Public Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnFileOpen, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnFileSave, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnFileClose, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnEditCut, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnEditCopy, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnEditPaste, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnFilePrint, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnFilePrintSetup, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnFilePrintPreview, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnEditDelete, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnToolProperties, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnToolBackup, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' goFrmMain must already exist, since each form is made an MDI child of it. Each child is
    ''' docked to fill and has no border, so each step fills the parent's client area.
    ''' </summary>
    Private Sub LoadForms()
        sSPSFormsArray(0, 0) = "frmMain"
        sSPSFormsArray(0, 1) = "Step 1 - Select 3W Database"

        sSPSFormsArray(1, 0) = "frmArea"
        sSPSFormsArray(1, 1) = "Step 2 - Associate Map"

        sSPSFormsArray(2, 0) = "frmFinal"
        sSPSFormsArray(2, 1) = "Step 3 - Process"

        oFormsArray(0) = New frmMain
        oFormsArray(1) = New frmArea
        oFormsArray(2) = New frmFinal

        For iIndex As Integer = 0 To UBound(oFormsArray)
            oFormsArray(iIndex).MdiParent = goFrmMain
            oFormsArray(iIndex).Dock = DockStyle.Fill
            oFormsArray(iIndex).FormBorderStyle = FormBorderStyle.None
        Next
    End Sub

    ''' <summary>
    ''' Looks up the entry after or before sCurtFrmName in column 0, comparing case-insensitively.
    ''' For frmArea in the default table, the loop sets sNextFrmCaption to frmFinal on the iteration
    ''' after the match and stops, and sPrevFrmCaption stays frmMain. Any sOrder other than exactly
    ''' "NEXT" returns the previous entry.
    ''' </summary>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        Dim isFound As Boolean
        Dim iCount As Integer
        Dim sNextFrmCaption As String
        Dim sPrevFrmCaption As String

        For iCount = 0 To UBound(arrForms)
            sNextFrmCaption = arrForms(iCount, 0)

            ' For the last entry nothing follows, so the next result is that form itself. For the
            ' first entry the previous result stays Nothing. An unmatched name returns the last
            ' entry in both directions.
            If isFound = True Then Exit For

            If arrForms(iCount, 0).ToLower() = sCurtFrmName.ToLower() Then
                isFound = True
            Else
                sPrevFrmCaption = arrForms(iCount, 0)
            End If
        Next

        If sOrder = "NEXT" Then
            Return sNextFrmCaption
        Else
            Return sPrevFrmCaption
        End If
    End Function

    Public Function FindAndDisplayThisAppForm(ByVal sFrmName As String, ByVal oHideForm As Object) As Boolean
        Dim isOpen As Boolean

        Dim iOpnFrmIndTmp As Integer

        iOpnFrmIndTmp = ModMain.iCurrentFormIndex

        ' A name outside the three known forms leaves iCurrentFormIndex unchanged, so the current
        ' step is simply shown again.
        Select Case sFrmName
            Case "frmMain"
                ModMain.iCurrentFormIndex = 0
            Case "frmArea"
                ModMain.iCurrentFormIndex = 1
            Case "frmFinal"
                ModMain.iCurrentFormIndex = 2
        End Select

        oFormsArray(iCurrentFormIndex).Show()
        oFormsArray(iCurrentFormIndex).BringToFront()

        Return isOpen
    End Function

#Region " Load DA File, Get Colors from Pref.xml "

    Public Sub LoadSystemFile()
        Dim objIniReader As DI5_IniFileReader

        ' When da.xml is missing the path is blanked, and main carries that blank path on;
        ' otherwise this routine changes no state.
        If System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) = False Then
            gsDAAppPath = ""
        Else
            objIniReader = New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)

            With objIniReader
            End With

            objIniReader = Nothing
        End If
    End Sub

    Public Sub LoadPrefrences()
        Dim objIniReader As DI5_IniFileReader

        If System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) = False Then
            ' Black is used when the Data Admin folder exists but has no preference file, or its colour cannot be read.
            goGlobalColor = Color.Black
        Else
            objIniReader = New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)

            Try
                ' The colour is read as an HTML colour string from the global_color key of the
                ' general section; for example "#FF0000" gives red.
                goGlobalColor = System.Drawing.ColorTranslator.FromHtml(objIniReader.GetIniValue("general", "global_color"))
            Catch ex As Exception
                goGlobalColor = Color.Black
            End Try

            objIniReader = Nothing
        End If
    End Sub

#End Region

#Region " Connect to Database "

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, so it's becomes
    ''' it''s. Nothing is treated as an empty string.
    ''' </summary>
    Friend Function RemoveQuotes(ByVal sValue As String) As String
        If IsNothing(sValue) Then sValue = ""
        Return Replace(sValue, "'", "''")
    End Function

#End Region

#Region " ConnectDB Function......"
    ''' <summary>Server types of a saved connection (DX_Pref.xml data_type); frmRemote offers MySQL only.</summary>
    Public Enum dbType
        SQL = 0
        ACCESS = 1
        ORACLE = 2
        MySQL = 3
    End Enum

    ''' <summary>
    ''' iSelDBType is matched against dbType. A value outside the enum leaves oDB as Nothing and
    ''' returns Nothing, as does any exception raised while building the connection.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Dim oDB As DataBase
        Try
            Select Case iSelDBType
                Case dbType.ACCESS
                    oDB = New DataBase(DBServerType.MsAccess, sDBName, sPWD, sServer, sUID)
                Case dbType.SQL
                    oDB = New DataBase(DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)
                Case dbType.MySQL
                    ' For MySQL the port is appended to the server as "server:port"; with the
                    ' default empty port this gives "server:".
                    oDB = New DataBase(DBServerType.MySql, sDBName, sPWD, sServer & ":" & sPort, sUID)
                Case dbType.ORACLE
                    oDB = New DataBase(DBServerType.Oracle, sDBName, sPWD, sServer, sUID)
            End Select

            If IsNothing(oDB) Then Return Nothing
            Return oDB
        Catch ex As Exception
            Return Nothing
        Finally
            If Not IsNothing(oDB) Then
                oDB.Dispose()
            End If

            oDB = Nothing
        End Try

    End Function

#End Region

#Region " Clear memory objects "

    ''' <summary>
    ''' Both branches run the same shutdown: wait cursor, dispose goApplication, then exit. The
    ''' prompted branch does this only when the user answers Yes.
    ''' </summary>
    Public Sub ClearObjects(Optional ByVal bAskToSave As Boolean = True)
        If bAskToSave = False Then
            goFrmMain.Cursor = Cursors.WaitCursor
            If Not IsNothing(goApplication) Then goApplication.Dispose()

            Application.Exit()
        Else
            If ShowMsg("Confirm to exit", DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                goFrmMain.Cursor = Cursors.WaitCursor
                If Not IsNothing(goApplication) Then goApplication.Dispose()

                Application.Exit()
            End If
        End If
    End Sub

#End Region

#Region " Make Navigation Bar "

    Public Sub makeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)

        ' The whole step table is handed over, so the bar lists the same names and captions that
        ' LoadForms stored.
        obj.diprop_SetForms = sSPSFormsArray
    End Sub

#End Region

#Region " Set Progress Bar "
    ''' <summary>
    ''' Makes the shared status-bar progress bar visible and sets its range; callers still set the
    ''' current value themselves.
    ''' </summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub
#End Region

#Region " Show Message Function...."
    Public Function ShowMsg(ByVal sMessage As String, Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = DI5_MessageBox.frmMessage.Msg_IconType.None, Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = DI5_MessageBox.frmMessage.Msg_ButtonType.OK, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As DI5_MessageBox.frmMessage.Msg_Buttons
        ' The message box is centred on screen, titled with APP_NAME and drawn in the main form's
        ' font, with the size rounded to a whole number. It is disposed after its answer is read,
        ' and the "don't ask again" flag it receives is not read afterwards.
        Dim frmMsg As DI5_MessageBox.frmMessage = New DI5_MessageBox.frmMessage
        Dim bDontAskMeAgain As Boolean = False
        Dim MsgBoxResult As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim sCaption As String = ""

        frmMsg.StartPosition = FormStartPosition.CenterScreen
        frmMsg.Text = ModMain.APP_NAME

        MsgBoxResult = frmMsg.dimet_ShowMessageBox(sMessage, eIconType, eButtonType, goFrmMain.Font.Name, CInt(goFrmMain.Font.Size), FontStyle.Regular, bLngBased, "Ok", "Cancel", "Apply", "Done", "Yes", "No", "Retry", "", "YES_TO_ALL", bDontAskMeAgain)
        frmMsg.Dispose()
        frmMsg = Nothing

        Return MsgBoxResult
    End Function
#End Region

#Region " Set/Get Mapping Hash table"

    ''' <summary>
    ''' Serialise mapping info
    ''' </summary> 
    Public Sub SetMappingInfo(ByVal htMapping As Hashtable)
        Dim bnFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        ' OpenOrCreate alone would keep any old bytes beyond the new data, so the length is reset
        ' to zero before serialising.
        Dim stream As New System.IO.FileStream(gsAppBinPath & DX_3W_MAPPING_FILE, IO.FileMode.OpenOrCreate)
        stream.SetLength(0)     ' overwrite existing file
        bnFormatter.Serialize(stream, htMapping)
        stream.Close()
    End Sub

    ''' <summary>
    ''' Deserialise mapping info
    ''' </summary>
    Public Function GetMappingInfo() As Hashtable
        Dim htMapping As Hashtable

        ' A missing mapping file yields an empty table rather than Nothing. A file that cannot be
        ' deserialised still throws, but only after the stream has been closed.
        If System.IO.File.Exists(gsAppBinPath & DX_3W_MAPPING_FILE) = True Then
            Dim bnFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim stream As New System.IO.FileStream(gsAppBinPath & DX_3W_MAPPING_FILE, IO.FileMode.Open)
            Try
                htMapping = CType(bnFormatter.Deserialize(stream), Hashtable)
            Finally
                stream.Close()
            End Try
        Else
            htMapping = New Hashtable
        End If

        Return htMapping
    End Function

#End Region

End Module
