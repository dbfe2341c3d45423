' Provides the shared state and helpers for a desktop wizard that drives SPSS through its
' automation objects and reads lookup tables from an Access database over ODBC. main lets only one
' instance run. It takes the data-admin path and language from the command line, reads the system
' and preference INI files, then builds the main form and the three wizard step forms and runs the
' message loop. Most members communicate through public module fields such as paths, the SPSS
' objects, the language folder and file name, and the form arrays. LoadSystemFile and
' LoadPrefrences must run before anything that reads the language file, because they set
' LanguageFolder and LanguageFileName. The SQL builders return plain text that GetTable runs, and
' the MRU helpers keep four-entry lists in an INI preferences file.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic
Imports spsswin
Imports DI_LibRTL
Imports System.Xml.XPath
Imports System.Xml


Module AppGeneral

#Region "Constants"
    Public Const gbInsertGID = False
    ''' <summary>
    ''' Text placed between parts of a combined GID value.
    ''' </summary>
    Public Const GID_DELIMITER As String = " || "
    Public Const PASSWORD As String = "YOUR_DB_PASSWORD"
    Public Const APP_NAME As String = "DX App SPSS"
    Public Const DXS_EXP_PREFIX As String = "DX App SPSS"
    Public Const XL_FILTER As String = "Excel file (*.xls)|*.xls"
    Public Const DXS_FILTER As String = "DX App SPSS File (*.dxs)|*.dxs"
    Public Const SPSS_EXP_EXT As String = ".dxs"
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    Public Const TEMP_SPO_FILENAME As String = "DX App SPSS_Temp"
#End Region

#Region "Enumerations"

    Public Enum MRU_KEY
        MRU_DATABASES
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_SPS
        MRU_SPO
    End Enum

    Public Enum geSubgroupType
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum

    Public Enum geQueryType
        INDICATOR = 0
        UNIT = 1
        SUBGROUP = 2
    End Enum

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
        SW_MAX = 11
    End Enum

    Public Enum geElementType
        NONE = -1
        AREA = 0
        INDICATOR = 1
        SOURCE = 2
        UNIT = 3
        SUBGROUP = 4
        TIMEPERIOD = 5
        SEX = 6
        LOCATION = 7
        AGE = 8
        OTHERS = 9
        SYSTEM = 10
    End Enum
    ''' <summary>
    ''' Types of messages which can be used in message box withen the application. 
    ''' These string can be translated in the DevInfo Language by the following way
    ''' In the ShowMsg function insert one element in switch case statemnt of ItemIndex.
    ''' MSG_(ItemIndex) is the String to be inserted in the Language file.    
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum geMessageStrings
        ''' <summary>
        ''' Every member without an explicit value counts up from the one before it, so
        ''' CONFIRM_TO_DELETE is 2 and SELECT_SOURCE is 29, giving the language key MSG_29.
        ''' Inserting a member in the middle renumbers every later one and breaks the language keys
        ''' already stored for them. The last three members are pinned to 40, 41 and 42.
        ''' </summary>
        APPLICATION_ERROR = -1
        CONFIRM_TO_EXIT = 1
        CONFIRM_TO_DELETE
        ENTRY_ALREADY_EXISTS
        INVALID_FILE_FORMAT
        NO_RECORDS_FOUND
        SELECT_DATABASE
        CONNECTION_FAILED
        CONNECTION_SUCCESS
        SELECT_ROWS
        ENTER_FILENAME
        RESTART_APPLICATION
        ENTRY_CANNOT_BE_BLANK
        INVALID_VALUE
        OVERWRITE
        SAVEFILE
        SELECT_LANGUAGE
        INVALID_FILE_SELECTION
        INVALID_SELECTIONS
        OVERWRITE_DESTINATION_FILE
        DATABASE_TRANSFORMED_SUCESSFULLY
        FILE_ALREADY_EXISTS_WANTTO_OVERWRITE
        SELECT_WHERE_DATA_EXISTS
        LANGUAGE_FILE_NOT_FOUND
        INVALID_USER
        REGISTRY_UPDATED
        SELECT_INDICATOR
        SELECT_TIME
        SELECT_AREA
        SELECT_SOURCE
        PATH_NOT_FOUND = 40
        CREATE_DATABASE = 41
        REVIEW_MAPPINGS = 42
    End Enum
#End Region

#Region " Member Variables and Constants"
    ''' <summary>
    ''' Module fields initialise in declaration order, so each path must be declared after the ones
    ''' it builds on. With the program in /app, gsTempFldrPath is /app/bin/temp/ and
    ''' gsTempSpreadsheetFldr is /app/bin/temp/SPSS/.
    ''' </summary>
    Public gsAppPath As String = System.Windows.Forms.Application.StartupPath
    ''' <summary>
    ''' Both gsTempFldrPath and gsTempSPSFile start as this folder, and main creates it if it does
    ''' not exist. gsTempSpreadsheetFldr below is not created by this module.
    ''' </summary>
    Public gsTempFldrPath As String = gsAppPath & "/bin/temp/"
    Public gsDXSFldr As String = gsAppPath & "/bin/SPSS/"
    Public gbMultipleFiles As Boolean = False
    Public gsTempSpreadsheetFldr As String = gsTempFldrPath & "SPSS/"

    ''' <summary>
    ''' Separator text for joining several file names into one string.
    ''' </summary>
    Public Const FILE_DELIMITER As String = "{[~]}"

    ''' <summary>
    ''' This file is deleted by ClearObjects when the application closes.
    ''' </summary>
    Public gsSPO_Filepath As String = gsTempFldrPath & "DX App SPSS_Temp.spo"
    Public gsSPS_Filepath As String
    Public gsSPS_Filename As String
    Public gsTempSPSFile As String = gsTempFldrPath
    Public gsMainDatabaseFile As String = ""
    Public gsLastSelectedFile As String = ""
    ''' <summary>
    ''' Holds generated file paths as values, and clearTempFiles deletes each one on exit. When the
    ''' list is Nothing, that cleanup is skipped.
    ''' </summary>
    Public ghtDXSFileNames As SortedList
    Public gsAppLng As String = String.Empty
    Public gsAppLngCode As String = String.Empty
    Public gbFileChanged As Boolean = False
    Public gsDAAppPath As String = ""
    Public gsCountryISoCode_Filename As String = ""
    Public gsISOFldrpath As String = ""
    Public gsDataFldrpath As String = ""
    Public gsSPSSDataFldrpath As String = "C:\Program Files\SPSSEVAL\"
    Public gsSpreadsheetFldrpath As String = ""
    Public gsRegPath As String = ""

    Public gsDefaultIndicator As String = ""
    Public gsDefaultUnit As String = ""
    Public gsDefaultSubgroup As String = ""
    Public gsDefaultArea As String = ""
    Public gsDefaultTime As String = ""
    Public gsDefaultSource As String = ""

    Public goGlobalColor As System.Drawing.Color
    Public goSpssApp As ISpssApp
    Public goSpssOutputDoc As ISpssOutputDoc
    Public goSyntaxDoc As ISpssSyntaxDoc
    ''' <summary>
    ''' Starts at -1. ClearObjects sets it to 1 after a confirmed exit and does not call
    ''' Application.Exit while it is 0.
    ''' </summary>
    Public giStopProcess As Integer = -1
    Public gsMultiple_AreaID As String = ""
    Public gsMultiple_AreaName As String = ""
    Public gsMultiple_Timeperiod As String = ""
    Public gsMultiple_DefaultSource As String = ""

    Public goDlgopen As New OpenFileDialog()
    Public goDlgsave As New SaveFileDialog()
    Public goDlgfld As FolderBrowserDialog = New FolderBrowserDialog()

    Public goFrmMain As frmMain
    Public gbMainDBChanged As Boolean = True
    Public gbSpssFilechanged As Boolean = False

    Public goDenominatorColsColor As Color = Color.WhiteSmoke
    Public goStatusBar As New ProgressStatus()

    Public Const SPO = "SPO"
    Public Const SPSS = "SPSS"
    Public Const ITOTALFORMS As Integer = 2

    Public ghtSavFiles As New Hashtable

    Public LanguageFolder As String = String.Empty
    Public LanguageFileName As String = String.Empty
    Public RTL As Boolean = False

    ''' <summary>
    ''' Has three rows, indices 0 to ITOTALFORMS. Column 0 holds a form's class name and column 1
    ''' its translated step caption. Row order is the wizard order that GetNavigationForm walks.
    ''' </summary>
    Public gsSPSFormsArray(ITOTALFORMS, 1) As String
    ''' <summary>
    ''' Holds one instance of each wizard step, in the same row order as gsSPSFormsArray.
    ''' FindAndDisplayThisAppForm indexes into it.
    ''' </summary>
    Public goFormsArray(ITOTALFORMS) As Windows.Forms.Form
    Public giCurrentFormIndex As Integer = 0
#End Region

#Region "API Declararion"
    ''' <summary>
    ''' Called by main with the showing constants from geShowWindowConstants, which match the Win32
    ''' SW_ values.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Int32) As Int32
#End Region

#Region "Private Functions"

    '''<exclude/>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        ' Turns an MRU key into the INI section name used in the preferences file. A key with no
        ' case would return an empty section name.
        Dim sMru As String = ""
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sMru = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sMru = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sMru = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sMru = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sMru = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sMru = "mru_templates"
            Case MRU_KEY.MRU_SPS
                sMru = "mru_spss_sps"
            Case MRU_KEY.MRU_SPO
                sMru = "mru_spss_spo"

        End Select
        Return sMru
    End Function

    Friend Function GetLanguageFile() As XmlDocument
        Dim xmlFileName As New XmlDocument
        Try

            ' Any load failure is swallowed, so callers receive an empty document. Lookups against
            ' an empty document then return empty strings.
            xmlFileName.Load(System.IO.Path.Combine(LanguageFolder, LanguageFileName))

        Catch ex As Exception
        End Try
        Return xmlFileName
    End Function

    Friend Function GetLngStringValue(ByVal xmlFileName As XmlDocument, ByVal Key As String) As String
        Dim strret As String = String.Empty
        Try
            ' The key is upper-cased before lookup, so "Cancel" and "CANCEL" find the same entry.
            ' GetElementById only finds elements whose attribute is declared as an ID type. A
            ' missing element or missing "value" attribute yields an empty string.
            If xmlFileName.GetElementById(Key.ToUpper) IsNot Nothing Then
                strret = xmlFileName.GetElementById(Key.ToUpper).Attributes("value").Value
            End If
        Catch ex As Exception

        End Try
        Return strret
    End Function

#End Region
#Region "Public Functions"
    <STAThread()> _
    Public Sub main()
        Dim command As String() = UtilityComp.DevInfo.GetDACommandLineArgs(Environment.CommandLine)
        Dim ToRepeatNTimes As Char = CChar("*")

        gsAppLng = ""
        gsAppLngCode = ""
        Dim thisPr() As Process

        ' Finds the process with the same name that is not this one, checking only the first two
        ' entries. It shows that window, then ends this instance without building any forms.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then ' app. is running
            thisPr = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName())
            Dim oOtherPr As Process = thisPr(0)
            If oOtherPr.Id = Process.GetCurrentProcess.Id Then oOtherPr = thisPr(1)
            ' Minimize, then restore the window to bring it to front.
            ShowWindowAsync(oOtherPr.MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(oOtherPr.MainWindowHandle, geShowWindowConstants.SW_RESTORE)
            ' Exit this instance
            Application.ExitThread()
            Application.Exit()
        Else

            ' Arguments 0 to 2 are the data-admin path, the language name and the language code.
            ' An empty argument leaves the field's current value unchanged.
            If Not IsNothing(command) Then

                If command(0).Length > 0 Then gsDAAppPath = command(0)
                If command(1).Length > 0 Then gsAppLng = command(1)
                If command(2).Length > 0 Then gsAppLngCode = command(2)
            End If
            Try
                ' When no path was supplied, a fixed default folder is tried. If that folder does
                ' not exist, gsDAAppPath is cleared, and the MRU and preference helpers then look
                ' for their files relative to an empty path.
                If gsDAAppPath.Trim.Length = 0 Then
                    gsDAAppPath = "C:\devinfo\DevInfo 5.0 Data Admin"
                End If
                If Directory.Exists(gsDAAppPath) Then
                    ' Order matters here. LoadSystemFile sets LanguageFolder, and LoadPrefrences
                    ' sets LanguageFileName and the language code, both of which LoadForms and
                    ' SetRtl read below.
                    LoadSystemFile()
                    LoadPrefrences()
                Else
                    gsDAAppPath = ""
                End If
            Catch ex As Exception
                gsDAAppPath = ""
            End Try
            goFrmMain = New frmMain
            ' Replaces whatever colour LoadPrefrences stored with the main form's foreground
            ' colour.
            goGlobalColor = goFrmMain.ForeColor
            ' Must follow goFrmMain's creation, because each step form is attached to it as an MDI
            ' child.
            LoadForms()
            SetRtl()
            ' The second check covers a bin folder that exists without its temp subfolder.
            If Not Directory.Exists(gsAppPath & "/bin") Then
                Directory.CreateDirectory(gsAppPath & "/bin")
                Directory.CreateDirectory(gsTempFldrPath)
            End If

            If Not Directory.Exists(gsTempFldrPath) Then
                Directory.CreateDirectory(gsTempFldrPath)
            End If
            Application.Run(goFrmMain)
        End If

    End Sub


#Region "SPSS Functions"

    Public Sub closeSPOObject()
        Try
            ' Errors while closing are swallowed so that shutdown can continue.
            If Not IsNothing(goSpssApp) Then
                goSpssOutputDoc.Close()

            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "User Interface functions"

    '''<summary>
    ''' this method used to disable all buttons 
    ''' inside any DI5_Toolbar control.
    '''</summary>
    Public Sub DisableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        ' Sets the bar's appearance, then disables each listed button. The buttons are loaded only
        ' after every flag has been set.
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SortList, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SelectAll, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False) ' Disable search button by default.
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean
        Dim iRetS As DI5_MessageBox.frmMessage.Msg_Buttons
        ' Without a prompt, this closes SPSS output documents, quits SPSS, deletes the generated
        ' files and the temporary .spo file, exits the application and returns True.
        If Not bAskToSave Then
            goFrmMain.Cursor = Cursors.WaitCursor
            CloseSPSS()
            Try
                If Not IsNothing(goSpssApp) Then
                    goSpssApp.Quit() ' close Spss Application
                End If
            Catch ex As Exception

            End Try
            clearTempFiles()
            Try
                If File.Exists(gsSPO_Filepath) Then
                    File.Delete(gsSPO_Filepath)
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            Application.Exit()
            Return True
        Else
            ' When the user answers No, nothing is cleaned up and the function returns False, the
            ' default value of a Boolean function.
            iRetS = ShowMsg(geMessageStrings.CONFIRM_TO_EXIT, DI5_MessageBox.frmMessage.Msg_IconType.Question, _
                    DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
            If iRetS = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                goFrmMain.Cursor = Cursors.WaitCursor
                CloseSPSS()
                Try
                    If Not IsNothing(goSpssApp) Then
                        goSpssApp.Quit() ' close Spss Application

                    End If
                Catch ex As Exception

                End Try
                clearTempFiles()
                Try
                    If File.Exists(gsSPO_Filepath) Then
                        File.Delete(gsSPO_Filepath)
                    End If
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                If Not giStopProcess = 0 Then
                    Application.Exit()
                End If
                giStopProcess = 1
                Return True
            Else

            End If

        End If
    End Function

    Private Sub clearTempFiles()

        ' Deletes each path stored as a value, ignoring any file that cannot be removed. The list
        ' itself is left unchanged.
        If IsNothing(ghtDXSFileNames) Then Exit Sub
        Dim oHTEnumerator As System.Collections.IDictionaryEnumerator
        Dim oEntry As System.Collections.DictionaryEntry
        oHTEnumerator = ghtDXSFileNames.GetEnumerator
        While oHTEnumerator.MoveNext
            oEntry = oHTEnumerator.Current
            Try
                File.Delete(oEntry.Value.ToString)
            Catch ex As Exception
            End Try
        End While

    End Sub
    '''<exclude/>
    Public Sub CloseSPSS()
        Dim i As Integer
        If Not IsNothing(goSpssApp) Then
            Try
                If Not IsNothing(goSpssApp) Then
                    ' The upper bound is evaluated once, before the loop starts, and each pass
                    ' closes whatever output document is first at that moment. With three
                    ' documents open, the first slot is closed three times.
                    For i = 0 To goSpssApp.Documents.OutputDocCount - 1
                        goSpssApp.Documents.GetOutputDoc(0).Close()
                    Next
                End If
            Catch ex As Exception
            End Try

        End If
    End Sub


#Region "Database detail Functions"

    Public Function GetRecords(ByVal sFilename As String, ByVal sTablePrefix As String, _
        ByVal sLngCode As String, Optional ByVal meElementType As geElementType = geElementType.NONE, _
        Optional ByVal bForSubgroup As Boolean = False, Optional ByVal sGID As String = "", _
        Optional ByVal sSearchString As String = "%") As DataTable
        ' Single quotes are doubled before the text is spliced into SQL, so "O'Neil" becomes
        ' "O''Neil". GetSqlStringElements does not escape its own search argument.
        sSearchString = RemoveQuotes(sSearchString)
        Dim sSQLString As String
        Dim sConString As String = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & sFilename & _
                                   ";Uid=Admin;Pwd=" & PASSWORD & ";"
        ' A subgroup GID lookup takes priority over meElementType. Without it, NONE returns
        ' Nothing rather than an empty table.
        If bForSubgroup Then
            sSQLString = GetSubgroupSqlString(sTablePrefix, sLngCode, sGID)

        Else
            If meElementType = geElementType.NONE Then Return Nothing
            sSQLString = GetSqlStringElements(sTablePrefix, sLngCode, meElementType, sSearchString)
        End If


        Return GetTable(sSQLString, sConString)
    End Function

    Public Function GetTable(ByVal sSqlString As String, ByVal sConstring As String) As DataTable
        Dim odataSet As New DataSet
        Dim odataAdapter As Odbc.OdbcDataAdapter
        Try
            ' Any ODBC failure is reported through ShowErrorMessage instead of being thrown. The
            ' caller then receives an empty DataTable.
            odataAdapter = New Odbc.OdbcDataAdapter(sSqlString, sConstring)
            odataAdapter.Fill(odataSet)
            odataAdapter.Dispose()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        If odataSet.Tables.Count = 0 Then Return New DataTable
        ' Returns a copy of the first result table, detached from the local DataSet.
        Return odataSet.Tables(0).Copy()
    End Function

    Function GetSqlStringElements(ByVal sTablePrefix As String, ByVal sLngCode As String, _
                                  Optional ByVal meElementType As geElementType = geElementType.NONE, _
                                  Optional ByVal sSearchString As String = "%") As String
        Dim sSqlstring As String = ""
        ' A prefix of "UT_" and a language code of "_en" with AREA and the default "%" produce a
        ' query over [UT_Area_en] ordered by Area_ID. A search of "Kar" adds a LIKE '%Kar%' filter
        ' on Area_Name. Types with no case, such as NONE and SYSTEM, return an empty string.
        Select Case meElementType
            Case geElementType.AREA
                sSqlstring = "SELECT A.Area_NId, A.Area_Parent_NId, A.Area_ID, A.Area_Name, A.Area_GId, A.Area_Level, A.Area_Map, A.Area_Block, A.Area_Global "

                sSqlstring = sSqlstring & " FROM [" & sTablePrefix & "Area" & sLngCode & "] A "
                If sSearchString <> "%" Then

                    sSqlstring &= " where A.Area_Name like  '%" & sSearchString & "%'"
                End If

                sSqlstring = sSqlstring & " ORDER BY A.Area_ID "
            Case geElementType.INDICATOR
                sSqlstring = "SELECT I.Indicator_NId, I.Indicator_Name, I.Indicator_GId "

                sSqlstring &= ", I.Indicator_Global FROM [" & sTablePrefix & "Indicator" & sLngCode & "] I"
                If sSearchString <> "%" Then
                    sSqlstring &= " where  I.Indicator_Name like  '%" & sSearchString & "%'"
                End If
                sSqlstring = sSqlstring & " ORDER BY I.Indicator_Name"
            Case geElementType.SOURCE
                ' Source rows are the classification rows whose IC_Type is 'SR'. Any search term
                ' is therefore joined with "and".
                sSqlstring = "SELECT IC_NID, IC_Parent_NId, IC_GId, IC_Name, IC_Global, IC_Info, IC_Type " & _
                " FROM " & sTablePrefix & "Indicator_Classifications" & sLngCode & "  WHERE IC_Type='SR'"
                If sSearchString <> "%" Then
                    sSqlstring &= " and IC_Name like  '%" & sSearchString & "%'"

                End If
                sSqlstring = sSqlstring & " ORDER BY IC_Parent_NId, IC_Name"
            Case geElementType.SUBGROUP
                ' The subgroup-value query and the four subgroup-dimension queries below have no
                ' ORDER BY, so rows come back in whatever order the database returns them.
                sSqlstring = "SELECT SGV.Subgroup_Val_NId, SGV.Subgroup_Val, SGV.Subgroup_Val_GId, SGV.Subgroup_Val_Global, " & _
                "SGV.Subgroup_val_Sex, SGV.Subgroup_Val_Age, SGV.Subgroup_Val_Location, " & _
                "SGV.Subgroup_Val_Others FROM [" & sTablePrefix & "Subgroup_Vals" & sLngCode & "] SGV "
                If sSearchString <> "%" Then
                    sSqlstring &= " where  SGV.Subgroup_Val like  '%" & sSearchString & "%'"
                End If
            Case geElementType.SEX
                ' The enum's number is concatenated, so SEX gives "Subgroup_Type = 1". Table names
                ' in these queries are not bracketed.
                sSqlstring = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global From " & _
                sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = " & geSubgroupType.SEX
                If sSearchString <> "%" Then
                    sSqlstring &= " and  Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case geElementType.LOCATION
                sSqlstring = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global From " & _
                sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = " & geSubgroupType.LOCATION
                If sSearchString <> "%" Then
                    sSqlstring &= " and  Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case geElementType.AGE
                sSqlstring = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global  From " & _
                sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = " & geSubgroupType.AGE
                If sSearchString <> "%" Then
                    sSqlstring &= " and Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case geElementType.OTHERS
                sSqlstring = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global  From " & _
                sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = " & geSubgroupType.OTHERS
                If sSearchString <> "%" Then
                    sSqlstring &= " and Subgroup_Name like  '%" & sSearchString & "%'"
                End If
            Case geElementType.UNIT
                sSqlstring = "SELECT  U.Unit_NId, U.Unit_Name, U.Unit_Global, U.Unit_GId " & _
                " FROM [" & sTablePrefix & "Unit" & sLngCode & "] U "

                If sSearchString <> "%" Then
                    sSqlstring &= " where  U.Unit_Name like  '%" & sSearchString & "%'"

                End If
                sSqlstring &= " ORDER BY U.Unit_Name"
            Case geElementType.TIMEPERIOD
                ' The time-period table has no language suffix. Only the prefix applies.
                sSqlstring = "SELECT  T.Timeperiod_NID, T.Timeperiod " & _
                " FROM [" & sTablePrefix & "Timeperiod] T "
                If sSearchString <> "%" Then
                    sSqlstring &= " where T.Timeperiod  like  '%" & sSearchString & "%'"
                End If
                sSqlstring &= " ORDER BY T.Timeperiod"

        End Select
        Return sSqlstring

    End Function


    Function GetSubgroupSqlString(ByVal sTablePrefix As String, ByVal sLngCode As String, ByVal sGid As String) As String
        ' The GID has its quotes doubled. The query returns the numeric ID of each subgroup with
        ' that GID.
        Return "Select Subgroup_Nid From " & sTablePrefix & "Subgroup" & sLngCode & " Where  subgroup_gid  ='" & RemoveQuotes(sGid) & "'"


    End Function

    Public Function GetMatchingSubgroup_VAls(ByVal sFilename As String, ByVal sTablePrefix As String, ByVal sLngCode As String, ByVal iSexNId As Integer, ByVal iLocationNid As Integer, ByVal iAgeNid As Integer, ByVal iOthersNid As Integer) As DataTable
        Dim sSQLString As String
        Dim sConString As String = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & sFilename & _
                                   ";Uid=Admin;Pwd=" & PASSWORD & ";"


        sSQLString = "Select Subgroup_Val,Subgroup_Val_Gid from " & sTablePrefix & "Subgroup_Vals" & sLngCode & " where "
        ' Each dimension column treats null as 0, so passing 0 matches rows with no value for that
        ' dimension. For example, sex 2 with 0 for the rest returns subgroup values that have sex
        ' 2 and no location, age or other dimension.
        sSQLString &= " iif(subgroup_val_location is null , 0,subgroup_Val_location)  =" & iLocationNid & "  and "
        sSQLString &= " iif(subgroup_val_sex is null , 0,subgroup_Val_sex)  =" & iSexNId & "  and "
        sSQLString &= " iif(subgroup_val_age is null , 0,subgroup_Val_age)  =" & iAgeNid & "  and "
        sSQLString &= " iif(subgroup_val_others is null , 0,subgroup_Val_others)  =" & iOthersNid

        Return GetTable(sSQLString, sConString)
    End Function

#End Region

#End Region

#End Region

#Region "Navigation Bar Functions"
    Public Sub MakeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        ' Hands the navigation bar the shared name and caption table, so its steps follow the row
        ' order built by LoadForms.
        obj.diprop_SetForms = gsSPSFormsArray
    End Sub

    Private Sub LoadForms()
        Dim i As Integer
        Dim ocls As New XmlDocument

        ocls = GetLanguageFile()
        ' Each row pairs a form name with its caption, looked up from the language file.
        ' FindAndDisplayThisAppForm's case list and goFormsArray must stay in this same order.
        gsSPSFormsArray(0, 0) = "frmSelectSPSS"
        gsSPSFormsArray(0, 1) = GetLngStringValue(ocls, "DSR_STEP_1")
        gsSPSFormsArray(1, 0) = "frmSelectTemplate"
        gsSPSFormsArray(1, 1) = GetLngStringValue(ocls, "IMP_STEP_2")
        gsSPSFormsArray(2, 0) = "frmMapping"
        gsSPSFormsArray(2, 1) = GetLngStringValue(ocls, "DX_SPSS_STEP3")
        goFormsArray(0) = New frmSelectSPSS
        goFormsArray(1) = New frmSelectTemplate
        goFormsArray(2) = New frmMapping
        For i = 0 To goFormsArray.GetUpperBound(0)
            goFormsArray(i).MdiParent = goFrmMain
            ' Each step fills the main window without a border, so only the one brought to the
            ' front is visible.
            goFormsArray(i).Dock = DockStyle.Fill
            goFormsArray(i).FormBorderStyle = FormBorderStyle.None
        Next
    End Sub

    '''<summary>
    ''' Give the name of Current Form it return According to order 
    ''' String Value which easy to assigned as a Navigational Form Name
    ''' into Navigational bar.
    '''</summary>
    '''<param name="sCurtFrmName">Name of current Form</param>
    '''<param name="sOrder">Text,Next or Previous</param>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        Dim i As Integer
        Dim sPrevform As String
        Dim sRet As String
        Dim bValueFound As Boolean
        ' Walks the rows, remembering the last non-matching name as the previous form and stopping
        ' one row after the match. Steps: current "frmSelectTemplate" gives "frmMapping" for NEXT
        ' and "frmSelectSPSS" otherwise. The last form returns itself for NEXT, the first form has
        ' no previous and returns Nothing, and an unknown name returns the last row either way.
        ' The sOrder test is case-sensitive, and any value other than "NEXT" means previous.
        For i = 0 To arrForms.GetUpperBound(0)
            sRet = arrForms(i, 0)
            If bValueFound = True Then
                Exit For
            Else
                If arrForms(i, 0).ToLower = sCurtFrmName.ToLower Then
                    bValueFound = True
                Else
                    sPrevform = arrForms(i, 0)
                End If
            End If
        Next
        If sOrder = "NEXT" Then
            Return sRet
        Else
            Return sPrevform
        End If
    End Function

    '''<summary>
    ''' In this function first check wether sFrmName is 
    ''' valid Application form or not if it not valid 
    ''' application form return without doing any operation.
    ''' After this if it is valid Application form show it to user.
    '''</summary>
    '''<param name="sFrmName">Name of DX SPSS Application Form</param>
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)
        ' An unrecognised name leaves giCurrentFormIndex unchanged, so the current form is shown
        ' again.
        Select Case sFrmName
            Case "frmSelectSPSS"
                giCurrentFormIndex = 0
            Case "frmSelectTemplate"
                giCurrentFormIndex = 1
            Case "frmMapping"
                giCurrentFormIndex = 2

        End Select
        goFormsArray(giCurrentFormIndex).Show()
        goFormsArray(giCurrentFormIndex).BringToFront()
    End Sub
#End Region

#Region " General Functions "

    Public Sub LoadSystemFile()
        Dim oFileDalReader As DI5_INIFile.DI5_IniFileReader

        ' A missing system file clears gsDAAppPath, so later preference reads find no file and
        ' fall back to their defaults.
        If Not (File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE)) Then
            gsDAAppPath = ""
            Exit Sub

        End If
        oFileDalReader = New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)
        With oFileDalReader
            Try
                ' Every path is read from the "locations" section. Template, registry and language
                ' locations are taken as relative to gsDAAppPath, while the data and spreadsheet
                ' folders are used as stored. Any read error is shown to the user, and the fields
                ' set before it keep their values.
                gsISOFldrpath = gsDAAppPath & "/" & .GetIniValue("locations", "templates")
                gsCountryISoCode_Filename = gsISOFldrpath & "/" & .GetIniValue("locations", "iso_code_filename")
                gsRegPath = gsDAAppPath & "/" & .GetIniValue("locations", "registry") & "/" & .GetIniValue("locations", "registry_filename")
                gsDataFldrpath = .GetIniValue("locations", "def_data_folder")
                gsSpreadsheetFldrpath = .GetIniValue("locations", "def_spreadsheet_folder")
                ' Set LanguageFolder
                LanguageFolder = gsDAAppPath + "/" + .GetIniValue("locations", "language") + "/"
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End With
    End Sub

#Region "MRU Handling"
    '''<exclude/>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)

        Dim i As Integer
        Dim sKey As String = findMRUString(eMruKey)
        Dim obj As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""
        ' The exchange flag switches from the data-admin preferences file to this application's
        ' own file under bin.
        If Not bUseExchangePrefFile Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        ' If the file is missing, the combo is left untouched. Otherwise it is cleared and
        ' refilled.
        If (Not (File.Exists(sPrefFile))) Then Exit Sub
        obj = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        oCtrl.Items.Clear()
        With obj
            Try
                For i = 1 To 4
                    If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                        ' Only entries that name an existing directory are listed. Any other entry
                        ' is blanked and the file is saved immediately, so the stored list
                        ' shrinks.
                        If Directory.Exists(.GetIniValue(sKey, "mru" & i)) Then
                            oCtrl.Items.Add(.GetIniValue(sKey, "mru" & i))
                        Else
                            .SetIniValue(sKey, "mru" & i, "")
                            .OutputFilename = sPrefFile
                            .Save()
                        End If

                    End If
                Next
            Catch ex As Exception
            End Try
        End With
        obj = Nothing
        ' The first surviving entry becomes the combo's text.
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If
    End Sub
    '''<exclude/>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, _
    Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)

        Dim i As Integer
        Dim sKey As String = findMRUString(eMruKey)
        Dim bIsInMRU As Boolean = False
        Dim oIniFileReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""
        Dim sStoredValue As String
        If Not bUseExchangePrefFile Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        If (Not (File.Exists(sPrefFile))) Then Exit Sub
        oIniFileReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)

        'Check whether value is in current MRU list
        With oIniFileReader
            Try
                ' The match ignores case, so "C:\Data" and "c:\data" count as the same entry.
                For i = 1 To 4
                    If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                        If .GetIniValue(sKey, "mru" & i).ToUpper = sPath.ToUpper Then
                            bIsInMRU = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try

        End With

        ' Move existing MRU down list.
        '  If in MRU, only move items up to the clicked item, else toss the 4th item.
        With oIniFileReader
            Try
                ' A new path shifts entries down one slot and drops mru4. For example, A,B,C,D
                ' plus E becomes E,A,B,C.
                If Not bIsInMRU Then
                    ' if not already in list Then
                    ' Move MRUs down, toss 4th item if MRU was already 4 long.
                    For i = 4 To 2 Step -1
                        .SetIniValue(sKey, "mru" & i, .GetIniValue(sKey, "mru" & (i - 1)))
                    Next i
                    .SetIniValue(sKey, "mru1", sPath)
                Else
                    ' If it was already in list, bubble it up to the top.
                    For i = 1 To 4
                        If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                            If .GetIniValue(sKey, "mru" & i).ToUpper = sPath.ToUpper Then
                                sStoredValue = .GetIniValue(sKey, "mru1")
                                .SetIniValue(sKey, "mru1", sPath)
                                .SetIniValue(sKey, "mru" & i, sStoredValue)
                                Exit For
                            End If
                        End If
                    Next i
                End If
                .OutputFilename = sPrefFile
                .Save()
                ' The combo is refilled from the saved file only when bSetvalue is set. Any error
                ' in the update is swallowed.
                If bSetvalue Then
                    GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
                End If
            Catch ex As Exception
            End Try

        End With
    End Sub
#End Region

#Region " toolbars functions "

    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            ' Each caption key is looked up after being upper-cased. A missing key leaves that
            ' caption empty.
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, GetLngStringValue(oXML, "Available"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, GetLngStringValue(oXML, "Selected"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, GetLngStringValue(oXML, "Files"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, GetLngStringValue(oXML, "Remove all"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, GetLngStringValue(oXML, "Remove highlighted"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, GetLngStringValue(oXML, "Select all"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, GetLngStringValue(oXML, "Select highlighted"))

            .SetListsLayout()
        End With
    End Sub

    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With

    End Sub

#End Region

#Region "New Message Box Functions"


    '''<exclude/>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ' Always shows an error icon with an OK button and the email option, built from the
        ' exception's source, message and stack trace.
        ShowMsg(geMessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub

    '''<exclude/>
    Public Function ShowMsg(ByVal eMessageString As geMessageStrings, _
                            Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                            Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, _
                            Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As _
                            DI5_MessageBox.frmMessage.Msg_Buttons
        Dim ofrmMessageBox As New DI5_MessageBox.frmMessage
        Dim sMsgText As String
        Dim bShowEmailButton As Boolean = False
        Dim sDefTitle As String = ""
        Dim sTitle As String = ""
        Dim oXmlDoc As XmlDocument = GetLanguageFile()

        ofrmMessageBox.StartPosition = FormStartPosition.CenterScreen
        ofrmMessageBox.Text = APP_NAME

        ' An application error builds its text from ex, which must not be Nothing. A message that
        ' is not language-based shows the enum's number as text, for example "13" for
        ' INVALID_VALUE.
        If Not bLngBased Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
            If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                sMsgText = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bShowEmailButton = True
                sDefTitle = "EMAIL"
            Else
                sMsgText = eMessageString
            End If
        Else
            Select Case eMessageString
                Case geMessageStrings.ENTER_FILENAME
                    sTitle = "Enter file name"
                Case geMessageStrings.CONFIRM_TO_EXIT
                    sTitle = "Confirm to exit"
                Case geMessageStrings.ENTRY_CANNOT_BE_BLANK
                    sTitle = "Entry cannot be blank"
                Case geMessageStrings.SELECT_DATABASE
                    sTitle = "Select database or template in step 2"
                Case geMessageStrings.INVALID_FILE_FORMAT
                    sTitle = "Invaild file Format"
                Case geMessageStrings.PATH_NOT_FOUND
                    sTitle = "Path Not Found"
                Case geMessageStrings.INVALID_VALUE
                    sTitle = "Invalid Value"
                Case geMessageStrings.INVALID_FILE_SELECTION
                    sTitle = "Invalid File Selection"
                Case geMessageStrings.CREATE_DATABASE
                    sTitle = "Create Database ?"
                Case geMessageStrings.REVIEW_MAPPINGS
                    sTitle = "Review Mappings"
            End Select

            ' Language-based text comes from the key "MSG_" plus the enum number, so
            ' CONFIRM_TO_EXIT reads "MSG_1".
            sMsgText = GetLngStringValue(oXmlDoc, "MSG_" & eMessageString)
        End If
        ' Button captions are also read from the language file, and the user's choice is returned
        ' after the dialog is disposed.
        Dim iRetS As DI5_MessageBox.frmMessage.Msg_Buttons = ofrmMessageBox.dimet_ShowMessageBox(sMsgText, eIconType, eButtonType, _
                                                                                                 goFrmMain.Font.Name, goFrmMain.Font.Size, _
                                                                                                 FontStyle.Regular, bLngBased, _
                                                                                              GetLngStringValue(oXmlDoc, "OK"), _
                                                                                              GetLngStringValue(oXmlDoc, "CANCEL"), _
                                                                                              GetLngStringValue(oXmlDoc, "APPLY"), _
                                                                                              GetLngStringValue(oXmlDoc, "DONE"), _
                                                                                              GetLngStringValue(oXmlDoc, "YES"), _
                                                                                              GetLngStringValue(oXmlDoc, "NO"), _
                                                                                              GetLngStringValue(oXmlDoc, "RETRY"), _
                                                                                              sDefTitle, _
                                                                                              GetLngStringValue(oXmlDoc, "YES_TO_ALL"), _
                                                                                              bShowEmailButton)
        ofrmMessageBox.Dispose()
        ofrmMessageBox = Nothing
        Return iRetS

    End Function
#End Region

    Public Function RemoveQuotes(ByVal sItem As String) As String
        ' Doubles single quotes so that a value can sit inside a SQL string literal.
        Return sItem.Replace("'", "''")
    End Function

    Public Sub LoadPrefrences()

        ' Without a preferences file the global colour becomes black, and LanguageFileName keeps
        ' its previous value, empty at startup.
        If Not (File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE)) Then
            goGlobalColor = Color.Black
            Exit Sub

        End If

        Dim obj As DI5_INIFile.DI5_IniFileReader = New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)
        With obj
            goGlobalColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))
            gsAppLng = .GetIniValue("language", "app_lng")
            ' Keeps the text from "[" on, then strips brackets and ".xml". A value of "English
            ' [en]" gives the code "en".
            gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "["))
            gsAppLngCode = gsAppLngCode.Replace("[", "")
            gsAppLngCode = gsAppLngCode.Replace("]", "")
            gsAppLngCode = gsAppLngCode.Replace(".xml", "")
            gsAppLngCode = gsAppLngCode
        End With
        ' The file name is the whole stored value plus ".xml", for example "English [en].xml",
        ' which GetLanguageFile opens inside LanguageFolder.
        LanguageFileName = obj.GetIniValue("language", "app_lng") & ".xml"
        obj = Nothing
    End Sub

    Public Sub SetNavigationBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)
        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            ' Navigation captions use the same upper-cased key lookup, so "Cancel" reads the
            ' CANCEL entry.
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")
        End With
    End Sub
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)
        With oUC_DI5_ToolBar
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, GetLngStringValue(oXML, "New"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Identify, GetLngStringValue(oXML, "IDENTIFY"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SortList, GetLngStringValue(oXML, "Sort"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, GetLngStringValue(oXML, "Print"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, GetLngStringValue(oXML, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))
            .diprop_ShowToolTips = True
            ' The RTL flag is copied at call time, so a toolbar labelled before SetRtl runs keeps
            ' the earlier value.
            .diprop_RTL = AppGeneral.RTL
        End With
    End Sub

    Public Sub SetRtl()
        Dim oXmlDoc As XmlDocument
        oXmlDoc = GetLanguageFile()
        ' The direction value is compared case-insensitively with "rtl". A missing key or language
        ' file leaves RTL False.
        If GetLngStringValue(oXmlDoc, "PAGEDIRECTION").ToLower = "rtl" Then
            RTL = True
        Else
            RTL = False
        End If
    End Sub

#End Region

End Module
