' Startup and shared helpers for a wizard-style Windows Forms application. Main lets only one
' instance run. It then works out the data folder from the command line or a fixed default, loads
' settings from XML files in that folder, builds the main form and seven step forms, and starts
' the message loop. The module-level globals set here are read by the MRU and message helpers, so
' Main must run first. GetMRU and SetMRU keep a four-slot recently-used list per key in a
' preferences file. ShowMsg turns a MessageStrings value into text for a shared message box.
Imports DI5_MessageBox
Imports DI5_INIFile
Imports DI5_ToolBar
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32
Module AppGeneral


    ''' <summary>
    ''' Win32 call that sets a window's show state without waiting for the owning thread. Main uses
    ''' it to bring an already-running instance forward.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer

    ''' <summary>
    ''' Global Variables used within the project
    ''' </summary>
    ''' <remarks></remarks>
    Friend goTooltip As ToolTip
    ''' <summary>
    ''' Created by DXCris.Load in Main, after all seven step forms exist.
    ''' </summary>
    Friend goProcess As DXCris
    ''' <summary>
    ''' ShowMsg reads this form's font, so messages can only be shown once Main has assigned it.
    ''' </summary>
    Friend gofrmMain As frmMain
    Friend gsAppPath As String = Application.StartupPath
    ''' <summary>
    ''' Data folder taken from the command line or a fixed default. It is reset to an empty string
    ''' when the folder or da.xml is missing, and the MRU, preference and temp paths are all built
    ''' from it.
    ''' </summary>
    Friend gsDAAppPath As String
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "da.xml"

    Friend gsTemplateFile As String
    ''' <summary>
    ''' Read from gsAppPath/bin, not from the data folder, when the MRU helpers are asked to use
    ''' this file.
    ''' </summary>
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml" 'Preferences file for the Data Admin application
    Friend gsAppTemplate As String = Application.StartupPath + "/bin/template"
    Friend gsAppName As String = "DX CRIS"
    Friend gsTempPath As String 'c:\temp
    ''' <summary>
    ''' Seven slots, indices 0 to 6, one per wizard step, all filled in Main before DXCris.Load
    ''' runs.
    ''' </summary>
    Friend gArrForms(6) As frmBase
    ''' <summary>
    ''' Starts as the main form's fore colour and is replaced by LoadPrefrences: black when pref.xml
    ''' is missing, otherwise the colour stored in the file.
    ''' </summary>
    Friend goGlobalColor As Color

#Region "Main Procedure"

    ''' <summary>
    ''' Start function for the project. 
    ''' For Data Admin Path is provided as command line argument by Data Exchange
    ''' In case of DA is executed individually it will ask for the path(from Preference file)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Main()
        ' Environment.CommandLine is the whole command line, including the executable path, so the
        ' folder is cut out of it below rather than read from an argument array.
        Dim sCommandLine As String = Environment.CommandLine 'Command line arguments
        Dim cSeparator As Char = "*"

        'Collect all the running instances of application i.e., Data Admin
        Dim processArray() As Process
        ' More than one process with this name means another instance is already running. That
        ' instance is brought forward and this one quits before any form is created.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            processArray = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName) 'Current process name of Data Admin
            'Brings the running instance back on screen
            Dim hRunning As IntPtr = IntPtr.Zero
            ' Takes the main window of the first process that is not this one. If none is found
            ' the handle stays zero.
            For Each oProc As Process In processArray
                If oProc.Id <> Process.GetCurrentProcess.Id Then
                    hRunning = oProc.MainWindowHandle
                    Exit For
                End If
            Next
            ' Minimising then restoring makes a minimised or hidden window come back in its normal
            ' state.
            ShowWindowAsync(hRunning, geShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(hRunning, geShowWindowConstants.SW_RESTORE)
            Application.ExitThread() 'Exits the current thread of application
            Application.Exit() 'Exit the application

            ' Exit Sub keeps the rest of startup from running, since Application.Exit does not end
            ' this method by itself.
            Exit Sub
        End If

        'Main Form of Data Admin
        gofrmMain = New frmMain
        ' Default colour, kept if the data folder turns out to be missing and LoadPrefrences is
        ' skipped.
        goGlobalColor = gofrmMain.ForeColor
        gsDAAppPath = ""

        'To load preference file variables and any other file details to be loaded.
        If sCommandLine.Trim() <> "" Then
            Try
                'path to be parsed from the command line
                'replace "/a" with blank for the windows executable
                sCommandLine = sCommandLine.Replace("/a ", cSeparator)
                ' The folder is whatever follows "/a ". Example: the line `app.exe /a D:\Data\`
                ' becomes `app.exe *D:\Data\`, and element 1 is `D:\Data\`. Without "/a " there is
                ' no element 1, and the exception is caught below.
                gsDAAppPath = sCommandLine.Split(cSeparator)(1)

                ' Drops one trailing slash, so `D:\Data\` becomes `D:\Data` and the "/"-joined
                ' paths built later don't get doubled separators.
                If Right(gsDAAppPath, 1) = "\" Or Right(gsDAAppPath, 1) = "/" Then
                    gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                End If

            Catch ex As Exception
                gsDAAppPath = ""
            End Try
        End If

        Try
            ' An empty result, from a missing or failed parse, falls back to the fixed default
            ' folder.
            If gsDAAppPath.Trim().Length = 0 Then
                gsDAAppPath = "C:\DevInfo\DevInfo 5.0 Data Admin"
            End If
            If Directory.Exists(gsDAAppPath) Then
                ' Order matters. LoadSystemFile clears gsDAAppPath when da.xml is absent, and
                ' LoadPrefrences then looks for pref.xml under that cleared path.
                LoadSystemFile() 'To load da.xml that contains info of backup and Time Series file variables
                LoadPrefrences()
            Else
                gsDAAppPath = ""
            End If
        Catch ex As Exception 'If the file doesnt exist or wrong file is given
            gsDAAppPath = ""
        End Try
        ' The folder name comes from the current time with separators removed by
        ' MakeValidFileName. If gsDAAppPath is empty the path starts at "/temp/".
        gsTempPath = gsDAAppPath & "/temp/" + MakeValidFileName(DateTime.Now.ToString)
        If (Directory.Exists(gsTempPath)) Then
            Directory.Delete(gsTempPath)
        End If

        gsTemplateFile = gsDAAppPath & "/bin/templates/DataEntry.xls"
        ''create object of all the form classes
        gArrForms(0) = New frmStep1
        gArrForms(1) = New frmStep2
        gArrForms(2) = New frmStep3
        gArrForms(3) = New frmStep4
        gArrForms(4) = New frmStep5
        gArrForms(5) = New frmStep6
        gArrForms(6) = New frmStep7

        goProcess = DXCris.Load(True)
        'Main Form of Data Admin
        Application.Run(gofrmMain)

    End Sub
#End Region

    ''' <summary>
    ''' disable all the toolbar buttons
    ''' </summary>
    ''' <param name="oCtrl"></param>
    ''' <remarks></remarks>
    Friend Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        ' The display properties and every disabled button state are set before
        ' diMet_LoadToolBarButtons, which runs last.
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Close_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnhelp, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnPrintPreview, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnPrefrences, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_LoadToolBarButtons()
        End With

    End Sub

    ''' <summary>
    ''' Function to replace ' by '' for SQL command
    ''' </summary>
    ''' <param name="sExpression"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function RemoveQuotes(ByVal sExpression As String) As String
        ' Doubles each single quote so the text can sit inside a quoted SQL literal. Example: it's
        ' becomes it''s.
        RemoveQuotes = Replace(sExpression, "'", "''")
    End Function

    ''' <summary>
    ''' used for file creation to replace special characters
    ''' </summary>
    ''' <param name="sFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeValidFileName(ByVal sFileName As String) As String
        ' Deletes the listed characters rather than replacing them. Example: "a/b:c.d" becomes
        ' "abcd", which is why a time string can be used as a folder name.
        sFileName = Replace(sFileName, "[", "")
        sFileName = Replace(sFileName, "]", "")
        sFileName = Replace(sFileName, ".", "")
        sFileName = Replace(sFileName, "\", "")
        sFileName = Replace(sFileName, "/", "")
        sFileName = Replace(sFileName, "*", "")
        sFileName = Replace(sFileName, """", "")
        sFileName = Replace(sFileName, "?", "")
        sFileName = Replace(sFileName, "|", "")
        sFileName = Replace(sFileName, "<", "")
        sFileName = Replace(sFileName, ">", "")
        sFileName = Replace(sFileName, ":", "")
        sFileName = Replace(sFileName, "#", "")

        Return sFileName
    End Function

    ''' <summary>
    ''' Maps an MRU key to the preferences section that holds its four entries. A key with no case
    ''' returns an empty section name.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim sRegString As String = ""
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sRegString = "mru_databases"

            Case MRU_KEY.MRU_DI4_DATABASES
                sRegString = "mru_di4_databases"

            Case MRU_KEY.MRU_LANGUAGE
                sRegString = "mru_language"

            Case MRU_KEY.MRU_REPORTS
                sRegString = "mru_reports"

            Case MRU_KEY.MRU_SPREADSHEETS
                sRegString = "mru_spreadsheets"

            Case MRU_KEY.MRU_TEMPLATES
                sRegString = "mru_templates"

            Case MRU_KEY.MRU_SPS
                sRegString = "mru_spss_sps"

            Case MRU_KEY.MRU_SPO
                sRegString = "mru_spss_spo"

            Case MRU_KEY.MRU_CRIS
                sRegString = "mru_cris"
        End Select
        Return sRegString
    End Function
    ''' <summary>
    ''' Fills the combo from entries mru1 to mru4 of the key's section. The list is left untouched
    ''' when the preferences file is missing.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As System.Windows.Forms.ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim oINI As DI5_IniFileReader
        Dim sRegString As String = findMRUString(eMruKey)
        Dim sFile As String = ""
        Dim i As Integer
        ' The default is pref.xml in the data folder. bUseExchangePrefFile switches to DX_Pref.xml
        ' under the application's bin folder, and SetMRU must be called with the same choice so
        ' both work on one file.
        If Not bUseExchangePrefFile Then
            sFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If
        If Not File.Exists(sFile) Then
            Return
        End If

        oINI = New DI5_IniFileReader(sFile)

        oCtrl.Items.Clear()
        With oINI
            Try
                ' Slots are read in order from mru1 to mru4, so the combo lists entries from most
                ' to least recent. Empty slots are skipped.
                For i = 1 To 4
                    If .GetIniValue(sRegString, "mru" & i).Length > 0 Then

                        ' An entry that no longer exists as a directory is blanked and the file
                        ' saved at once, so it won't appear next time either.
                        If Not Directory.Exists(.GetIniValue(sRegString, "mru" & i)) Then
                            .SetIniValue(sRegString, "mru" & i, "")
                            .OutputFilename = sFile
                            .Save()
                        Else
                            oCtrl.Items.Add(.GetIniValue(sRegString, "mru" & i))
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

        End With
        oINI = Nothing
        'Select the most recent entry
        If oCtrl.Items.Count > 0 Then
            ' Shows the first item, the most recent surviving entry, as the combo's text.
            oCtrl.Text = oCtrl.Items(0).ToString()
        End If
    End Sub
    ''' <summary>
    ''' Records sPath as the most recent entry for the key, saves the file, and when bSetvalue is
    ''' true reloads the combo through GetMRU. Errors while updating or saving are swallowed.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As System.Windows.Forms.ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim oINI As DI5_IniFileReader
        Dim sRegString As String = findMRUString(eMruKey)
        Dim i As Integer
        Dim bFound As Boolean = False
        Dim sTemp As String
        Dim sFile As String = ""

        If Not bUseExchangePrefFile Then
            sFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If
        If Not File.Exists(sFile) Then
            Return
        End If
        oINI = New DI5_IniFileReader(sFile)

        With oINI
            Try
                ' Compares case-insensitively, so paths that differ only in letter case count as
                ' the same entry.
                For i = 1 To 4
                    If .GetIniValue(sRegString, "mru" & i).Length > 0 Then
                        If .GetIniValue(sRegString, "mru" & i).ToUpper() = sPath.ToUpper() Then
                            bFound = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
        Try
            With oINI
                If Not bFound Then
                    'shuffle the mrus
                    For i = 4 To 2 Step -1
                        .SetIniValue(sRegString, "mru" & i, .GetIniValue(sRegString, "mru" & i - 1))
                    Next
                    .SetIniValue(sRegString, "mru1", sPath)
                Else
                    ' A path already in the list swaps places with mru1 and the other slots keep
                    ' their order. Example: [A,B,C,D] with C becomes [C,B,A,D].
                    For i = 1 To 4
                        If .GetIniValue(sRegString, "mru" & i).Length > 0 Then
                            If .GetIniValue(sRegString, "mru" & i).ToUpper() = sPath.ToUpper() Then
                                sTemp = .GetIniValue(sRegString, "mru1")
                                .SetIniValue(sRegString, "mru1", sPath)
                                .SetIniValue(sRegString, "mru" & i, sTemp)
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' The reader saves to OutputFilename, so it is pointed back at the same file to
                ' write changes in place.
                .OutputFilename = sFile
                .Save()
            End With
            If bSetvalue Then

                GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)

            End If
        Catch ex As Exception
        End Try
        oINI = Nothing
    End Sub

    ''' <summary>
    ''' To read da.xml
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadSystemFile()
        ' A missing da.xml clears the data folder path, and the later paths Main builds from it
        ' change too.
        If Not System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) Then
            gsDAAppPath = ""
            Exit Sub
        End If

        Dim oINI As DI5_IniFileReader
        oINI = New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)
        With oINI

        End With
        oINI = Nothing
    End Sub

    ''' <summary>
    ''' to read Pref.xml
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadPrefrences()
        ' Without pref.xml the global colour is set to black rather than keeping the form's
        ' colour.
        If Not System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) Then
            goGlobalColor = Color.Black
            Exit Sub
        End If
        Dim oINI As DI5_IniFileReader
        oINI = New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)
        ' The stored value is parsed as an HTML colour, such as a name or a #RRGGBB value.
        goGlobalColor = ColorTranslator.FromHtml(oINI.GetIniValue("general", "global_color"))

        oINI = Nothing
    End Sub

    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ' Shown with bLngBased False and the exception, so ShowMsg builds a body from the
        ' exception and turns on the mail option.
        ShowMsg(MessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub
    ''' <summary>
    ''' Shows frmMessge calling dimet_ShowMessageBox with the values in enum
    ''' </summary>
    ''' <param name="eMessageString">label id for the messgae to be shown</param>
    ''' <param name="eIconType">Type of the icon info, error, warning etc</param>
    ''' <param name="eButtonType">Type of the button to be shown</param>
    ''' <param name="bLngBased">Label is ot from language xml</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShowMsg(ByVal eMessageString As MessageStrings, Optional ByVal eIconType As frmMessage.Msg_IconType = frmMessage.Msg_IconType.Information, Optional ByVal eButtonType As frmMessage.Msg_ButtonType = frmMessage.Msg_ButtonType.OKCancel, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As frmMessage.Msg_Buttons
        ' Returns the button the user pressed, as reported by dimet_ShowMessageBox, after building
        ' the message text from the enum.
        Dim oForm As DI5_MessageBox.frmMessage
        Dim bIsMail As Boolean
        Dim sMailBody As String
        Dim sMailId As String = ""
        oForm = New DI5_MessageBox.frmMessage
        bIsMail = False
        oForm.StartPosition = FormStartPosition.CenterScreen
        oForm.Text = gsAppName
        'Msgbox other than language xml

        'Assign label id from enum list

        If Not bLngBased Or eMessageString = MessageStrings.APPLICATION_ERROR Then

            If eMessageString = MessageStrings.APPLICATION_ERROR Then
                ' Body is the exception's source, message and stack trace, each separated by a
                ' carriage return. The "EMAIL" id and bIsMail turn on the message box's mail
                ' option.
                sMailBody = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bIsMail = True
                sMailId = "EMAIL"
            Else

                ' Non-language messages show the enum member's name itself. Example:
                ' Path_Not_Found appears as "Path_Not_Found".
                sMailBody = eMessageString.ToString
            End If
        Else

            Dim strlabel As String = ""
            ' Fixed English labels for some members. Members with an empty case, and members with
            ' no case at all such as Confirm_to_delete, leave the body empty.
            Select Case eMessageString
                Case MessageStrings.Enter_FileName
                    strlabel = "Enter file name"
                Case MessageStrings.Confirm_to_exit
                    strlabel = "Confirm to exit"
                Case MessageStrings.Entry_cannot_be_blank
                    strlabel = "Entry cannot be blank"
                Case MessageStrings.Select_Database
                    strlabel = "Select Valid Database"
                Case MessageStrings.Invalid_file_format
                    strlabel = "Invaild file Format"
                Case MessageStrings.Path_Not_Found
                    strlabel = "Path Not Found"
                Case MessageStrings.Invalid_Value
                    strlabel = "Invalid Value"
                Case MessageStrings.Invalid_File_Selection
                    strlabel = "Invalid File Selection"
                Case MessageStrings.Database_Transformed_Sucessfully
                    strlabel = "Conversion Completed"
                Case MessageStrings.APPLICATION_ERROR

                Case MessageStrings.Entry_already_exists
                    strlabel = "Enrty Already Exist"
                Case MessageStrings.No_records_found
                    strlabel = "No more indicator to process." & vbCrLf & "Kindly click finish to end process."
                Case MessageStrings.Connection_Failed

                Case MessageStrings.Connection_Success

                Case MessageStrings.Select_Rows

                Case MessageStrings.Restart_Application

                Case MessageStrings.Overwrite

                Case MessageStrings.SaveFile
                    strlabel = "Data entry spreadsheet generated"
                Case MessageStrings.Select_Language

                Case MessageStrings.Invalid_Selections
                    strlabel = "Invalid Selection"
                Case MessageStrings.Overwrite_Destination_File

                Case MessageStrings.File_Already_Exists_WantTo_Overwrite

                Case MessageStrings.Select_Where_Data_Exists

                Case MessageStrings.Language_file_not_found

                Case MessageStrings.Invalid_User

                Case MessageStrings.Registry_Updated

                Case MessageStrings.Select_Indicator
                    strlabel = "Select Valid Cris Xml File"
                Case MessageStrings.Select_Time
                    strlabel = "Select Valid DevInfo 5.0 Template"
                Case MessageStrings.Select_Area

                Case MessageStrings.Select_Source
                    strlabel = "Invalid Source Information"

            End Select
            sMailBody = strlabel
        End If
        ' Font name and size come from the main form, with the size converted to an integer. The
        ' fixed strings are passed as the button captions.
        ShowMsg = oForm.dimet_ShowMessageBox(sMailBody, eIconType,
                                             eButtonType,
                                             gofrmMain.Font.Name,
                                             CInt(gofrmMain.Font.Size),
                                             FontStyle.Regular,
                                             bLngBased,
                                             "OK",
                                             "CANCEL",
                                             "APPLY",
                                             "DONE",
                                              "YES",
                                             "NO",
                                              "RETRY", sMailId, "YES_TO_ALL", bIsMail)
        ' The form is disposed after it closes, so each call builds a fresh message box.
        oForm.Dispose()
        oForm = Nothing
    End Function

End Module

    ''' <summary>
    ''' Enum for writing in the preferences.xml for mru databases
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MRU_KEY
        ''' <summary>
        ''' Each member is turned into a preferences section name by findMRUString, so a new member
        ''' needs a case there too.
        ''' </summary>
        MRU_DATABASES
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_SPS
        MRU_SPO
        MRU_CRIS
    End Enum

    ''' <summary>
    ''' Messages shown through ShowMsg
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MessageStrings
        ''' <summary>
        ''' -1 marks the exception message, which ShowMsg handles apart from the label table and the
        ''' language file.
        ''' </summary>
        APPLICATION_ERROR = -1
        Confirm_to_exit = 1
        Confirm_to_delete = 2
        Entry_already_exists = 3
        Invalid_file_format = 4
        No_records_found = 5
        Select_Database = 6
        Connection_Failed = 7
        Connection_Success = 8
        Select_Rows = 9
        Enter_FileName = 10
        Restart_Application = 11
        Entry_cannot_be_blank = 12
        Invalid_Value = 13
        Overwrite = 14
        SaveFile = 15
        Select_Language = 16
        Invalid_File_Selection = 17
        Invalid_Selections = 18
        Overwrite_Destination_File = 19
        Database_Transformed_Sucessfully = 20
        File_Already_Exists_WantTo_Overwrite = 21
        Select_Where_Data_Exists = 22
        Language_file_not_found = 23
        Invalid_User = 24
        Registry_Updated = 25
        Select_Indicator = 26
        Select_Time = 27
        Select_Area = 28
        Select_Source = 29
        Path_Not_Found = 30
    End Enum

    ''' <summary>
    ''' These values match the Win32 ShowWindow show-state codes and are passed straight to
    ''' ShowWindowAsync. Several names share a value, for example SW_SHOWNORMAL and SW_NORMAL are
    ''' both 1.
    ''' </summary>
    Public Enum geShowWindowConstants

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
        ''' <summary>
        ''' Same value as SW_FORCEMINIMIZE, the highest code listed here.
        ''' </summary>
        SW_MAX = 11
    End Enum
