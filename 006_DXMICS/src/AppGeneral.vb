' Shared startup code and helpers for a four-step wizard that reads an HTML table export and
' queries an Access database over ODBC. main allows only one running instance and takes the
' data-admin folder from a "/a" command-line argument. It loads settings from da.xml and pref.xml,
' builds frmMain and the step forms, and then runs the message loop. The step forms move between
' each other through oFormsArray, sSPSFormsArray, GetNavigationForm and FindAndDisplayThisAppForm.
' SetDataTable cleans an HTML export into XML and splits it into column-header, row-header and
' data tables held in module fields. The language, message, font and recent-path helpers all read
' the paths and names that main's startup order fills in first.
Imports DI5_ToolBar
Imports DI5_ToolBar.clsButton
Imports DI5_MessageBox
Imports DI5_MessageBox.frmMessage
Imports DI5_SelectionList
Imports DI5_NavigationBar
Imports System.IO
Imports System.Data.Odbc
Imports System.Xml
Imports Microsoft.Win32

''' <summary>
''' All members are application-wide state and helpers; main fills the path, language and font
''' fields before any form reads them.
''' </summary>
Module AppGeneral


#Region "Function Enum Declarations"
	'' these enum declarations should go with their shared routines

    Enum geQueryType
        Indicator = 0
        Unit = 1
        Subgroup = 2
    End Enum

    ''' <summary>
    ''' Values match the Subgroup_Type numbers that getSqlString_Elements filters on for SEX,
    ''' LOCATION, AGE and OTHERS.
    ''' </summary>
    Enum geSubgroupType
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum

    ''' <summary>
    ''' Indices into oFormsArray of the screens frmMain opens; the first screen is step 1.
    ''' </summary>
    Enum enumScreen
        scrInformation = 0
    End Enum

    ''' <summary>
    ''' Chooses the query getSqlString_Elements builds; NONE (-1) makes getRecords return Nothing
    ''' without a query unless a subgroup lookup is requested.
    ''' </summary>
    Enum mElementType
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
    End Enum

    ''' <summary>
    ''' Each key maps through findMRUString to an INI section that holds up to four recent paths,
    ''' mru1 to mru4.
    ''' </summary>
    Enum MRU_KEY
        MRU_DATABASES = 0
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_HTML
    End Enum

    ''' <summary>
    ''' ShowMsg turns a value into the language key "MSG_" plus its number, so the implicit
    ''' numbering matters: Confirm_to_exit is 1, Entry_cannot_be_blank 12, Select_Source 29, and
    ''' Path_Not_Found jumps to 40. Inserting a member shifts every later number and the text it
    ''' shows. APPLICATION_ERROR (-1) is never looked up and shows exception details instead.
    ''' </summary>
    Enum MessageStrings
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
        Path_Not_Found = 40
    End Enum
    
#End Region

#Region " Enum declarations "

    ' Constants for the Win32 ShowWindow API call
    Public Enum ShowWindowConstants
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

#End Region

    ''' <summary>
    ''' Created in main before loadForms, which makes it the MDI parent of every step form;
    ''' ClearObjects also sets its cursor.
    ''' </summary>
    Public gFrmMain As frmMain

#Region " Private constants "
	' application information

    Public Const gsAppName As String = "DX App CSPRO"
	' data import codes
    Public Const giHtmlSrcType As Integer = 1

	' data export (DXS) codes
    Public Const gsDXS_EXP_PREFIX As String = "DX App CSPRO "

	' file filters
    Public Const sGID_Delimiter As String = " || "
    ''' <summary>
    ''' Each filter is a description and a pattern separated by a pipe, the format OpenFileDialog
    ''' and SaveFileDialog expect.
    ''' </summary>
    Public Const XL_FILTER As String = "Excel file (*.xls)|*.xls"
    Public Const DXS_FILTER As String = "DX App CSPRO File (*.dxc)|*.dxc"

	' file extensions
    Public Const SPSS_EXP_EXT As String = ".dxc"

    ' pref.xml
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    ' da.xml
    Public Const DA_APP_SYS_FILE As String = "da.xml"

    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    Public gsHTML_Filepath As String
    Public gsHTML_Filename As String

	''' <summary>
	''' Filled by SetDataTable with the column-header rows, the row-header cells and the data cells
	''' of the parsed HTML table. Each call disposes and replaces all three.
	''' </summary>
	Public goDT_OriginalRowsValue As DataTable
	Public goDT_OriginalColsValue As DataTable
	Public goDT_OriginalDataValues As DataTable

	Public giRowHeader_cols As Integer
	Public giRowHeader_rows As Integer
	Public giColHeader_rows As Integer
	Public giColHeader_cols As Integer
#End Region
    Public Const gsPassword As String = "<DB_PASSWORD>"
    Public goGlobalColor As System.Drawing.Color

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="ShowWindowAsync")> _
    Public Function ShowWindowAsync(ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer
    End Function


#Region " Public Variables "
    ''' <summary>
    ''' SetProgressbar shows this status bar's progress bar and sets its range.
    ''' </summary>
    Public goStatusBar As New ProgressStatus
	' Application database and ini file paths
	Public gsAppPath As String = System.Windows.Forms.Application.StartupPath
	''' <summary>
	''' StartupPath has no trailing separator, so the folder is joined with explicit slashes. main
	''' creates bin and this temp folder when they are missing, and SetDataTable writes its cleaned
	''' copy of the HTML here.
	''' </summary>
	Public gsTempFldrPath As String = gsAppPath & "/bin/temp/"
	Public gsTempSPSFile As String = gsTempFldrPath

    Public gsMainDatabaseFile As String = ""
    ''' <summary>
    ''' Data-admin folder from the /a argument or the default. It is set to empty whenever the
    ''' folder or its da.xml is missing, and the settings readers then skip it.
    ''' </summary>
    Public gsDAAppPath As String = ""
    Public gsCountryISoCode_Filename As String = ""
    Public gsISOFldrpath As String = ""
    Public gsDataFldrpath As String = ""
    Public gsSPSSDataFldrpath As String = ""
    Public gsSpreadsheetFldrpath As String = ""
    Public gsRegPath As String = ""
    Public gsDefault_Indicator As String = ""
    Public gsDefault_Unit As String = ""
    Public gsDefault_Subgroup As String = ""
    Public gsDefault_Area As String = ""
    Public gsDefault_Time As String = ""
    Public gsDefault_Source As String = ""
    ''' <summary>
    ''' This is the highest index, not a count: VB array bounds are inclusive, so the form arrays
    ''' below hold four forms, 0 to 3.
    ''' </summary>
    Public Const iTotalForms As Integer = 3

    ' common dialog boxes
    Public openFileDialog1 As New OpenFileDialog()
    Public saveFileDialog1 As New SaveFileDialog()
    Public folderBrwDialog1 As New FolderBrowserDialog
    ' info for other forms
    Public gbMainDBChanged As Boolean = True
    Public gbSpssFilechanged As Boolean = False
    ''' <summary>
    ''' SetDataTable replaces this with the text of the first div in the HTML file, when the file
    ''' has one.
    ''' </summary>
    Public gsTableHeader As String = "Table Title"

    'reg value
    Public LanguageFolder As String = String.Empty
    ''' <summary>
    ''' GetLanguageFile combines this with LanguageFolder; LoadPrefrences sets it, so language
    ''' lookups return empty text until then.
    ''' </summary>
    Public LanguageFileName As String = String.Empty

    'font details
    Public AppFontName As String = String.Empty
	Public AppFontSize As Integer
    Public AppFontStyle As Integer
	Public ButtonFont As String
	Public ButtonFontSize As Integer
	Public ButtonFontStyle As Integer

    ' RTL
    Public RTL As Boolean = False

    'Form index mapping
    Public sSPSFormsArray(iTotalForms, 1) As String
    ''' <summary>
    ''' Parallel to sSPSFormsArray: row i of that array describes the form stored here at index i,
    ''' with the form name in column 0 and its localized step caption in column 1.
    ''' </summary>
    Public oFormsArray(iTotalForms) As Form
    ''' <summary>
    ''' Index of the form last shown by FindAndDisplayThisAppForm.
    ''' </summary>
    Public iCurrentFormIndex As Integer = 0

#End Region

    ''' <summary>
    ''' Startup order matters. It runs the single-instance check, reads the folder argument, then
    ''' reads da.xml and pref.xml. Next it creates frmMain, then the step forms and the RTL flag,
    ''' then the temp folders, and only then starts the message loop.
    ''' </summary>
    <STAThread()> _
    Public Sub main()
		Dim sCommandLine As String

		Dim cSeparator As Char

		'--------------Make sure only one instance of the app at a time is running----


		If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then


			' The first process found with this name has its window minimized and then restored,
			' so that window is shown again before this instance exits without creating any form.
			Dim p As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)
			ShowWindowAsync(p(0).MainWindowHandle, ShowWindowConstants.SW_SHOWMINIMIZED)    ' minimizes the window
			ShowWindowAsync(p(0).MainWindowHandle, ShowWindowConstants.SW_RESTORE)   ' restores the window
			System.Windows.Forms.Application.ExitThread()
			System.Windows.Forms.Application.Exit()
		Else

            ' setup command line arguements
            sCommandLine = Environment.CommandLine

			' define the command-line separator
			cSeparator = "*"

			If Not sCommandLine.Trim = "" Then

                Try
                    ' Everything after the first "/a " becomes the folder path. For example, a
                    ' command line ending in /a D:\DA\ gives D:\DA once the trailing slash is
                    ' trimmed. Without "/a " the split has only one element, indexing it throws,
                    ' and the catch leaves the path empty.
                    sCommandLine = sCommandLine.Replace("/a ", cSeparator)
                    gsDAAppPath = sCommandLine.Split(CChar(cSeparator))(1)
                    If Microsoft.VisualBasic.Right(gsDAAppPath, 1) = "\" Or Microsoft.VisualBasic.Right(gsDAAppPath, 1) = "/" Then
                        gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                    End If
                Catch ex As Exception
                    gsDAAppPath = ""
                End Try


            End If

            Try
                ' An empty path falls back to a fixed default install folder.
                If Not gsDAAppPath.Trim.Length = 0 Then
                Else
                    gsDAAppPath = "C:\GaltaRio\GaltaRio 5.0 Data Admin"
                End If

                ' Settings are read only from an existing folder. Any exception while reading
                ' them, such as a non-numeric font size in da.xml, sets gsDAAppPath to empty.
                If Directory.Exists(gsDAAppPath) Then
                    LoadSystemFile()
                    LoadPrefrences()
                Else
                    gsDAAppPath = ""
                End If
            Catch ex As Exception
                gsDAAppPath = ""
            End Try

            ' The main form must exist before loadForms assigns it as MDI parent. loadForms and
            ' SetRtl need the language folder and file names that were read above.
            gFrmMain = New frmMain

			goGlobalColor = gFrmMain.ForeColor
			loadForms()

			SetRtl()

			' Creating bin also creates temp here; the second check covers a bin folder that
			' already exists without temp.
			If Not Directory.Exists(gsAppPath & "/bin") Then
				Directory.CreateDirectory(gsAppPath & "/bin")
				Directory.CreateDirectory(gsTempFldrPath)
            End If
            If Not Directory.Exists(gsTempFldrPath) Then
                Directory.CreateDirectory(gsTempFldrPath)
            End If
            Application.Run(gFrmMain)
        End If

    End Sub

#Region "Toolbar Procedures"

    ' make all buttons on the passed tool bar disabled
    Public Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        ' Switches the toolbar to the large DI5 layout with tooltips, turns off each listed
        ' button, and then asks the control to load its buttons with these settings.
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Information_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, False)

            .diMet_ButtonsEnable(clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Import_button, False)

            .diMet_ButtonsEnable(clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.FilterText, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

#End Region

	''' <summary>
	''' Shuts the application down. With bAskToSave False it exits at once. Otherwise it exits only
	''' when the user answers Yes to the localized exit question; any other answer leaves the
	''' application running.
	''' </summary>
	Public Sub ClearObjects(Optional ByVal bAskToSave As Boolean = True)

		If bAskToSave = False Then
            gFrmMain.Cursor = Cursors.WaitCursor
            closeSPSS()
			System.Windows.Forms.Application.Exit()

		ElseIf ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gFrmMain.Cursor = Cursors.WaitCursor
            closeSPSS()
			System.Windows.Forms.Application.Exit()

        End If


    End Sub


    Public Sub closeSPSS()

    End Sub

#Region "Common Methods"

	''' <summary>
	''' Builds an ODBC connection string for the Access file and runs one query. bForSubgroup takes
	''' precedence and looks up subgroup NIds by GID. Otherwise NONE returns Nothing with no query,
	''' and any other type uses getSqlString_Elements. The prefix and language code are spliced into
	''' table names, so prefix "UT_" with code "_en" reads [UT_Indicator_en].
	''' </summary>
	Public Function getRecords(ByVal sFilename As String, ByVal sTablePrefix As String, ByVal sLngCode As String, Optional ByVal meElementType As mElementType = mElementType.NONE, Optional ByVal bForSubgroup As Boolean = False, Optional ByVal sGID As String = "", Optional ByVal sSearchString As String = "%") As DataTable

		Dim sSqlString As String
		Dim sConnstring As String
		sConnstring = "Driver=Microsoft Access Driver (*.mdb);Dbq=" + sFilename + ";Uid=Admin;Pwd=" & gsPassword & ";"

		If bForSubgroup Then
			sSqlString = getSubgroupSqlString(sTablePrefix, sLngCode, sGID)
		ElseIf meElementType = mElementType.NONE Then
			' nothing to query
			Exit Function
		Else
			sSqlString = getSqlString_Elements(sTablePrefix, sLngCode, meElementType, sSearchString)

		End If

		Return getTable(sSqlString, sConnstring)
	End Function

	''' <summary>
	''' Fills a new DataSet from the query and returns a copy of its first table. A connection or
	''' query failure is reported through ShowErrorMessage before that table is read.
	''' </summary>
	Public Function getTable(ByVal sqlString As String, ByVal sConstring As String) As DataTable
        Dim oDataSet As New DataSet
        Dim oDataAdapter As OdbcDataAdapter
        Dim oConn As OdbcConnection

        Try

            oConn = New Odbc.OdbcConnection(sConstring)
            oDataAdapter = New Odbc.OdbcDataAdapter(sqlString, oConn)
            oDataAdapter.Fill(oDataSet)
            oDataAdapter.Dispose()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Return oDataSet.Tables(0).Copy


    End Function

	''' <summary>
	''' Returns the SELECT for one element type, or an empty string for NONE. A search of "%" means
	''' no filter. Any other text has its quotes doubled and is wrapped as LIKE '%text%', so O'Neil
	''' becomes like '%O''Neil%'. Nothing counts as empty text and gives like '%%'.
	''' </summary>
	Public Function getSqlString_Elements(ByVal sTablePrefix As String, ByVal sLngCode As String, Optional ByVal meElementType As mElementType = mElementType.NONE, Optional ByVal sSearchString As String = "%") As String
		Dim sSqlString As String = ""
		Dim sSearchText As String = RemoveQuotes(If(sSearchString, ""))

        Select Case meElementType

            Case mElementType.AREA
                sSqlString = "SELECT A.Area_NId, A.Area_Parent_NId, A.Area_ID, A.Area_Name, A.Area_GId, A.Area_Level, A.Area_Map, A.Area_Block, A.Area_Global "
                sSqlString += " FROM [" & sTablePrefix & "Area" & sLngCode & "] A "
                If sSearchString <> "%" Then
                    sSqlString += " where A.Area_Name like  '%" & sSearchText & "%'"
                End If
                sSqlString += " ORDER BY A.Area_ID "

            Case mElementType.INDICATOR
                sSqlString = "SELECT I.Indicator_NId, I.Indicator_Name, I.Indicator_GId "
                sSqlString += ", I.Indicator_Global FROM [" & sTablePrefix & "Indicator" & sLngCode & "] I"
                If sSearchString <> "%" Then
                    sSqlString += " where  I.Indicator_Name like  '%" & sSearchText & "%'"
                End If
                sSqlString += " ORDER BY I.Indicator_Name"

            Case mElementType.SOURCE
                ' Sources are the classification rows of type 'SR', so a search is joined to that
                ' WHERE with AND rather than starting its own.
                sSqlString = "SELECT IC_NID, IC_Parent_NId, IC_GId, IC_Name, IC_Global, IC_Info, IC_Type " & " FROM " & sTablePrefix & "Indicator_Classifications" & sLngCode & "  WHERE IC_Type='SR'"
                If sSearchString <> "%" Then
                    sSqlString += " and IC_Name like  '%" & sSearchText & "%'"
                End If
                sSqlString += " ORDER BY IC_Parent_NId, IC_Name"

            Case mElementType.SUBGROUP
                ' Subgroup values carry their sex, age, location and others NIds. Unlike most
                ' types here, no ORDER BY is added.
                sSqlString = "SELECT SGV.Subgroup_Val_NId, SGV.Subgroup_Val, SGV.Subgroup_Val_GId, SGV.Subgroup_Val_Global, SGV.Subgroup_val_Sex, SGV.Subgroup_Val_Age, SGV.Subgroup_Val_Location, SGV.Subgroup_Val_Others" & " FROM [" & sTablePrefix & "Subgroup_Vals" & sLngCode & "] SGV "
                If sSearchString <> "%" Then
                    sSqlString += " where  SGV.Subgroup_Val like  '%" & sSearchText & "%'"
                End If

            Case mElementType.SEX
                ' Subgroup_Type 1 to 4 selects sex, location, age and others, matching
                ' geSubgroupType; a search again extends the WHERE with AND.
                sSqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 1"
                If sSearchString <> "%" Then
                    sSqlString += " and  Subgroup_Name like  '%" & sSearchText & "%'"
                End If

            Case mElementType.LOCATION
                sSqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 2"
                If sSearchString <> "%" Then
                    sSqlString += " and  Subgroup_Name like  '%" & sSearchText & "%'"
                End If

            Case mElementType.AGE
                sSqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global  From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 3"
                If sSearchString <> "%" Then
                    sSqlString += " and Subgroup_Name like  '%" & sSearchText & "%'"
                End If

            Case mElementType.OTHERS
                sSqlString = "Select Subgroup_Name,SubGroup_Gid,Subgroup_Global  From " & sTablePrefix & "Subgroup" & sLngCode & " Where Subgroup_Type = 4"
                If sSearchString <> "%" Then
                    sSqlString += " and Subgroup_Name like  '%" & sSearchText & "%'"
                End If

            Case mElementType.UNIT
                sSqlString = "SELECT  U.Unit_NId, U.Unit_Name, U.Unit_Global, U.Unit_GId " & " FROM [" & sTablePrefix & "Unit" & sLngCode & "] U "
                If sSearchString <> "%" Then
                    sSqlString += " where  U.Unit_Name like  '%" & sSearchText & "%'"
                End If
                sSqlString += " ORDER BY U.Unit_Name"

            Case mElementType.TIMEPERIOD
                ' The time period table takes the prefix but no language code.
                sSqlString = "SELECT  T.Timeperiod_NID, T.Timeperiod " & " FROM [" & sTablePrefix & "Timeperiod] T "
                If sSearchString <> "%" Then
                    sSqlString += " where T.Timeperiod  like  '%" & sSearchText & "%'"
                End If
                sSqlString += " ORDER BY T.Timeperiod"
        End Select
		getSqlString_Elements = sSqlString
	End Function
	''' <summary>
	''' Returns Subgroup_Nid for rows whose GID equals sGid exactly; Nothing counts as empty text.
	''' </summary>
	Public Function getSubgroupSqlString(ByVal sTablePrefix As String, ByVal sLngCode As String, ByVal sGid As String) As String
		Return "Select Subgroup_Nid From " & sTablePrefix & "Subgroup" & sLngCode & " Where  subgroup_gid  ='" & RemoveQuotes(If(sGid, "")) & "'"
	End Function
	''' <summary>
	''' Finds subgroup values built from exactly this combination of dimension NIds. Null dimension
	''' columns count as 0, so pass 0 for a dimension that must be unset. For example, sex 1 with
	''' the rest 0 matches only values that have sex NId 1 and no location, age or others.
	''' </summary>
	Public Function getMatchingSubgroup_VAls(ByVal sFilename As String, ByVal sTablePrefix As String, ByVal sLngCode As String, ByVal iSexNId As Integer, ByVal iLocationNid As Integer, ByVal iAgeNid As Integer, ByVal iOthersNid As Integer) As DataTable
		Dim ssqlString As String
		Dim sConnstring As String = "Driver=Microsoft Access Driver (*.mdb);Dbq=" + sFilename + ";Uid=Admin;Pwd=" & gsPassword & ";"

		ssqlString = "Select Subgroup_Val,Subgroup_Val_Gid from " & sTablePrefix & "Subgroup_Vals" & sLngCode & " where "
		ssqlString += " iif(subgroup_val_location is null , 0,subgroup_Val_location)  =" & iLocationNid & "  and "
		ssqlString += " iif(subgroup_val_sex is null , 0,subgroup_Val_sex)  =" & iSexNId & "  and "
		ssqlString += " iif(subgroup_val_age is null , 0,subgroup_Val_age)  =" & iAgeNid & "  and "
		ssqlString += " iif(subgroup_val_others is null , 0,subgroup_Val_others)  =" & iOthersNid

		Return getTable(ssqlString, sConnstring)
	End Function

	''' <summary>
	''' Hands the form-name and caption array that loadForms fills to the navigation bar, so this
	''' must run after loadForms.
	''' </summary>
	Public Sub makeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
		obj.diprop_SetForms = sSPSFormsArray

	End Sub

	''' <summary>
	''' Fills both form arrays in the same order and hosts each step form as a borderless MDI child
	''' that fills frmMain. Captions come from the language file, so a missing key gives an empty
	''' caption. It needs gFrmMain, which main creates first.
	''' </summary>
	Private Sub loadForms()
		Dim oXML As XmlDocument = GetLanguageFile()
		sSPSFormsArray(0, 0) = "frmSelectHTML"
		sSPSFormsArray(0, 1) = GetLngStringValue(oXML, "DSR_STEP_1")

		sSPSFormsArray(1, 0) = "frmDefault"
		sSPSFormsArray(1, 1) = GetLngStringValue(oXML, "DX_CSPRO_STEP2")

		sSPSFormsArray(2, 0) = "frmSelectTemplate"
        sSPSFormsArray(2, 1) = GetLngStringValue(oXML, "DX_CSPRO_STEP3")

        sSPSFormsArray(3, 0) = "frmMapping"
        sSPSFormsArray(3, 1) = GetLngStringValue(oXML, "DX_CSPRO_STEP4")


		oFormsArray(0) = New frmSelectHTML
        oFormsArray(1) = New frmDefault
        oFormsArray(2) = New frmSelectTemplate
        oFormsArray(3) = New frmMapping

        For i As Integer = 0 To UBound(oFormsArray)
            oFormsArray(i).MdiParent = gFrmMain
            oFormsArray(i).Dock = DockStyle.Fill
            oFormsArray(i).FormBorderStyle = FormBorderStyle.None
        Next


        oXML = Nothing

	End Sub

	''' <summary>
	''' Scans column 0 for sCurtFrmName, ignoring case. The loop runs one step past the match before
	''' it exits, so form holds the next name, while prvform keeps the last name before the match.
	''' With A,B,C,D and current B, NEXT gives C and any other sOrder gives A. A match in the last
	''' row gives that same name for NEXT, and a match in the first row gives Nothing as previous.
	''' </summary>
	Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
		Dim form As String
		Dim prvform As String
		Dim bMatchFound As Boolean

		For Index As Integer = 0 To UBound(arrForms)
			form = arrForms(Index, 0)
			If bMatchFound Then
				Exit For
			ElseIf arrForms(Index, 0).ToLower = sCurtFrmName.ToLower Then
				bMatchFound = True
			Else
				prvform = arrForms(Index, 0)
			End If
        Next

        If sOrder = "NEXT" Then
            Return form
        Else
            Return prvform
        End If

	End Function

	''' <summary>
	''' Maps a form name to its index in oFormsArray, stores the index in iCurrentFormIndex, and
	''' shows that form on top. The names must match loadForms exactly, because the Select is
	''' case-sensitive. An unknown name leaves the index unchanged and shows the current form again.
	''' </summary>
	Public Function FindAndDisplayThisAppForm(ByVal sFrmName As String, ByVal oHideForm As Object) As Boolean

    
        'Find the form index
        Dim iFormIndex As Integer = iCurrentFormIndex
        Select Case sFrmName
            Case "frmSelectHTML"
                iCurrentFormIndex = 0
            Case "frmDefault"
                iCurrentFormIndex = 1
            Case "frmSelectTemplate"
                iCurrentFormIndex = 2
            Case "frmMapping"
                iCurrentFormIndex = 3

        End Select

        oFormsArray(iCurrentFormIndex).Show()
        oFormsArray(iCurrentFormIndex).BringToFront()

    End Function

#End Region


#Region "Database INI files methods"

    ''' <summary>
    ''' Reads da.xml in the data-admin folder as an INI file. Template, registry and language
    ''' locations are stored relative to gsDAAppPath and joined with "/", while the default data and
    ''' spreadsheet folders are kept as read. Button size and style are converted from text on
    ''' assignment, so a non-numeric value throws to the caller. A missing da.xml sets gsDAAppPath
    ''' to empty instead.
    ''' </summary>
    Public Sub LoadSystemFile()
        If File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) = False Then
            gsDAAppPath = ""
            Exit Sub
        Else
            Dim oINI As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)
            With oINI

                gsISOFldrpath = gsDAAppPath & "/" & .GetIniValue("locations", "templates")
                gsCountryISoCode_Filename = gsISOFldrpath & "/" & .GetIniValue("locations", "iso_code_filename")

                gsRegPath = gsDAAppPath & "/" & .GetIniValue("locations", "registry") & "/" & .GetIniValue("locations", "registry_filename")
                gsDataFldrpath = .GetIniValue("locations", "def_data_folder")
                gsSpreadsheetFldrpath = .GetIniValue("locations", "def_spreadsheet_folder")


                LanguageFolder = gsDAAppPath & "/" & .GetIniValue("locations", "language") & "/"

                ButtonFont = .GetIniValue("command_buttons", "font")
                ButtonFontSize = .GetIniValue("command_buttons", "size")
                ButtonFontStyle = .GetIniValue("command_buttons", "style")

            End With
            oINI = Nothing

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sets every caption of the selection list from the language file, then calls SetListsLayout
    ''' once all captions are in place.
    ''' </summary>
    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, GetLngStringValue(oXML, "AVAILABLE"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, GetLngStringValue(oXML, "SELECTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, GetLngStringValue(oXML, "FILES"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, GetLngStringValue(oXML, "REMOVEALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, GetLngStringValue(oXML, "REMOVEHIGHLIGHTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, GetLngStringValue(oXML, "SELECTALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, GetLngStringValue(oXML, "SELECTHIGHLIGHTED"))

            .SetListsLayout()
        End With
    End Sub

	''' <summary>
	''' Shows the status bar's progress bar and sets its minimum and maximum.
	''' </summary>
	Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
		With goStatusBar.progressBar
			.Visible = True
			.Minimum = iMinVal
			.Maximum = iMaxVal

		End With
    End Sub
#Region "Show messages methods"


    ''' <summary>
    ''' Shows an exception through ShowMsg as an application error, with an OK button; ShowMsg adds
    ''' the source, message, stack trace, email key and logged flag.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ShowMsg(MessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub

    ''' <summary>
    ''' Builds a centered message box titled with gsAppName and returns the button pressed.
    ''' Language-based messages read the key "MSG_" plus the enum's number, so Confirm_to_exit reads
    ''' MSG_1. APPLICATION_ERROR needs ex and shows its details instead. The language file is loaded
    ''' once per call and supplies every button caption.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As MessageStrings, _
      Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = frmMessage.Msg_IconType.Information, Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = frmMessage.Msg_ButtonType.Done, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As frmMessage.Msg_Buttons
        Dim msg As New DI5_MessageBox.frmMessage
        Dim sMsg As String
        Dim bLogdExcption As Boolean = False
        Dim sEmailKey As String = ""

        msg.StartPosition = FormStartPosition.CenterScreen
        Dim oXMl As XmlDocument = GetLanguageFile()

        msg.Text = gsAppName
        If bLngBased = False Or eMessageString = MessageStrings.APPLICATION_ERROR Then
            If eMessageString = MessageStrings.APPLICATION_ERROR Then
                sMsg = ex.Source & ControlChars.Cr & _
                 ex.Message & ControlChars.Cr & _
                 ex.StackTrace()
                bLogdExcption = True
                sEmailKey = "EMAIL"
            Else
                ' With bLngBased False, the text shown is the enum's number converted to a string.
                sMsg = eMessageString
            End If

        Else
            Dim sKey As String = ""
            Select Case eMessageString
                Case MessageStrings.Enter_FileName : sKey = "Enter file name"
                Case MessageStrings.Confirm_to_exit : sKey = "Confirm to exit"
                Case MessageStrings.Entry_cannot_be_blank : sKey = "Entry cannot be blank"
                Case MessageStrings.Select_Database : sKey = "Select database or template in step 2"
                Case MessageStrings.Invalid_file_format : sKey = "Invaild file Format"
                Case MessageStrings.Path_Not_Found : sKey = "Path Not Found"
                Case MessageStrings.Invalid_Value : sKey = "Invalid Value"
            End Select
            sMsg = GetLngStringValue(oXMl, "MSG_" & eMessageString)
        End If

        ' The box is disposed as soon as it closes, and the button it returned becomes this
        ' function's result.
        ShowMsg = msg.dimet_ShowMessageBox(sMsg, eIconType, eButtonType, AppFontName, AppFontSize, CType(AppFontStyle, System.Drawing.FontStyle), bLngBased, GetLngStringValue(oXMl, "OK"), GetLngStringValue(oXMl, "CANCEL"), GetLngStringValue(oXMl, "APPLY"), GetLngStringValue(oXMl, "DONE"), GetLngStringValue(oXMl, "YES"), GetLngStringValue(oXMl, "NO"), GetLngStringValue(oXMl, "RETRY"), sEmailKey, GetLngStringValue(oXMl, "YES_TO_ALL"), bLogdExcption)
        msg.Dispose()
        msg = Nothing
        oXMl = Nothing

    End Function


#End Region


    ''' <summary>
    ''' Turns an HTML table export into the three goDT_ tables. It reads the whole file, takes the
    ''' first div as the title, cuts out the first TABLE element and strips attributes so the markup
    ''' parses as XML. It writes that text to the temp folder and parses the copy with XPath.
    ''' iColHeaderCount is the number of leading TR rows that are column headers, and
    ''' iRowHeaderCount the number of leading cells per data row that are row labels.
    ''' </summary>
    Public Sub SetDataTable(ByVal sHtmlFilePath As String, ByVal iRowHeaderCount As Integer, ByVal iColHeaderCount As Integer)
        Dim j As Integer
        Dim totalCols As Integer
        Dim rowOffset As Integer
        Dim colOffset As Integer
        Dim colNo As Integer
		Dim drRowsValue As DataRow
		Dim drColValue As DataRow
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim sSource As String
        Dim sLastRowHeaderCell As String

        Dim objReader As StreamReader = File.OpenText(sHtmlFilePath)

        sSource = objReader.ReadToEnd()
        objReader.Close()

		' Title example: <div class=t>Births</div> becomes <div>Births</div> after RemoveAttrib.
		' Substring(5, length - 11) then drops the 5-character opening tag and the 6-character
		' closing tag, leaving Births.
		iStart = sSource.IndexOf("<div")
		If iStart <> -1 Then

            iEnd = sSource.IndexOf("</div>", iStart)
			gsTableHeader = sSource.Substring(iStart, iEnd - iStart + 6)
            RemoveAttrib(gsTableHeader, "<div>")
            gsTableHeader = gsTableHeader.Substring(5, gsTableHeader.Length - 11)
        End If

		iStart = sSource.IndexOf("<TABLE")
		iEnd = sSource.IndexOf("</TABLE>", iStart)

		' The + 8 keeps the closing </TABLE> tag in the cut text.
		Dim strToWrite As String = sSource.Substring(iStart, iEnd - iStart + 8)

        ' Attributes are removed so the text parses as XML; TD and TH keep only colspan and
        ' rowspan, rewritten with quotes. FONT attributes are stripped first so the plain <FONT>
        ' replace below removes every opening font tag.
        RemoveAttrib(strToWrite, "<TABLE>")

		RemoveAttrib(strToWrite, "<TR>")
		RemoveAttrib(strToWrite, "<TD>", "colspan,rowspan")
		RemoveAttrib(strToWrite, "<TH>", "colspan,rowspan")
		RemoveAttrib(strToWrite, "<FONT>")
		' "&nbsp;" is removed before bare ampersands are escaped. In the other order it would
		' already read "&amp;nbsp;" and would stay in the text. The escape is needed because the
		' cleaned text is parsed as XML below, and a bare "&" stops that load.
		strToWrite = strToWrite.Replace("&nbsp;", "")
		strToWrite = strToWrite.Replace("<FONT>", "")
		strToWrite = strToWrite.Replace("</FONT>", "")
		strToWrite = strToWrite.Replace("&", "&amp;")
        strToWrite = strToWrite.Replace("</TD></TD>", "</TD>")
        ' The cleaned copy is named CSP plus the source file name and replaces any earlier copy,
        ' so report.htm becomes CSPreport.htm in the temp folder.
        Dim sFilePath As String = gsTempFldrPath & "CSP" & System.IO.Path.GetFileName(sHtmlFilePath)
        If File.Exists(sFilePath) Then
            File.Delete(sFilePath)
        End If


		' Create an instance of StreamWriter to write text to a file.
		Dim sw As StreamWriter = New StreamWriter(sFilePath)

		sw.Write(strToWrite)

		sw.Close()

		rowOffset = 1
		colOffset = 1

		' All three tables are replaced on every call, so earlier results are gone even when
		' parsing fails below.
		If Not IsNothing(goDT_OriginalColsValue) Then goDT_OriginalColsValue.Dispose()
		goDT_OriginalColsValue = Nothing
		goDT_OriginalColsValue = New DataTable

		If Not IsNothing(goDT_OriginalRowsValue) Then goDT_OriginalRowsValue.Dispose()
		goDT_OriginalRowsValue = Nothing
		goDT_OriginalRowsValue = New DataTable

		If Not IsNothing(goDT_OriginalDataValues) Then goDT_OriginalDataValues.Dispose()
		goDT_OriginalDataValues = Nothing
		goDT_OriginalDataValues = New DataTable
		Dim sAttribValue As String
        'load the HTML file
        Try

			Dim doc As XPath.XPathDocument
			Try
				' A parse failure is shown to the user and leaves the three new tables empty.
				doc = New XPath.XPathDocument(sFilePath)
			Catch ex As Exception
				MessageBox.Show(ex.Message, gsDXS_EXP_PREFIX)
				Return
			End Try


			Dim xpnav As XPath.XPathNavigator
			Dim nodeIter As XPath.XPathNodeIterator

			xpnav = doc.CreateNavigator()
			nodeIter = xpnav.Select("/TABLE/TR")

			' Moving iColHeaderCount + 1 times lands on the first data row, and its cell count
			' sizes the tables. With 2 header rows, 1 row-header cell and 5 cells in that row, the
			' rows table gets 1 column and the column and data tables 4 each.
			For ij As Integer = 1 To iColHeaderCount + 1
				nodeIter.MoveNext()
			Next
			Dim nodeIterCopy As XPath.XPathNodeIterator = nodeIter.Current.SelectChildren(XPath.XPathNodeType.Element)
			CreateDataTable(goDT_OriginalRowsValue, iRowHeaderCount)
			CreateDataTable(goDT_OriginalColsValue, nodeIterCopy.Count - iRowHeaderCount)
			CreateDataTable(goDT_OriginalDataValues, nodeIterCopy.Count - iRowHeaderCount)

            ' rowOffset counts TR rows from 1. Header rows go into goDT_OriginalColsValue. Every
            ' later row adds one row to goDT_OriginalRowsValue and one to goDT_OriginalDataValues,
            ' which keeps those two aligned by position.
            nodeIter = xpnav.Select("/TABLE/TR")
            While nodeIter.MoveNext()
                nodeIterCopy = nodeIter.Current.SelectChildren(XPath.XPathNodeType.Element)
                If (rowOffset <= iColHeaderCount) Then
                    drColValue = goDT_OriginalColsValue.NewRow()
                Else

                    drColValue = goDT_OriginalDataValues.NewRow()
                    drRowsValue = goDT_OriginalRowsValue.NewRow()
                End If

                colOffset = 1
                colNo = 0
                sLastRowHeaderCell = ""
                While nodeIterCopy.MoveNext()
                    'FOR COL HEADERS
					If (rowOffset < iColHeaderCount) Then
                        If nodeIterCopy.Current.HasAttributes Then
                            sAttribValue = GetAttributeValue(nodeIterCopy, "colspan")
                            If sAttribValue <> "" Then
                                totalCols = CInt(sAttribValue)

                                If colOffset = iRowHeaderCount + 1 Then
                                    For j = 0 To totalCols - 1
                                        drColValue(j) = nodeIterCopy.Current.Value
									Next
                                    colNo = totalCols

                                ElseIf (colOffset > iRowHeaderCount + 1) Then

									For j = colNo To colNo + totalCols - 1
                                        drColValue(j) = nodeIterCopy.Current.Value
									Next
                                    colNo += totalCols

                                End If

                            End If
                        Else
                            ' Cells without attributes past the row-header cells go to column
                            ' colOffset - iRowHeaderCount - 1, and an empty cell repeats the last
                            ' non-empty cell seen in that row.
                            If colOffset > iRowHeaderCount Then
                                If nodeIterCopy.Current.Value = "" Then
                                    drColValue(colOffset - iRowHeaderCount - 1) = sLastRowHeaderCell
                                Else
                                    drColValue(colOffset - iRowHeaderCount - 1) = nodeIterCopy.Current.Value
                                    sLastRowHeaderCell = nodeIterCopy.Current.Value
                                End If
                            End If
                        End If
                        'DATAROW VALUES
                    ElseIf (rowOffset = iColHeaderCount) Then
                        ' The last header row is written from column 0 by cell position, without
                        ' skipping any row-header cells.
                        drColValue(colOffset - 1) = nodeIterCopy.Current.Value
                    ElseIf colOffset <= iRowHeaderCount Then
                        ' In data rows the first iRowHeaderCount cells are row labels and the rest
                        ' are values; with 2 row-header cells, the third cell goes to data column
                        ' 0.
                        drRowsValue(colOffset - 1) = nodeIterCopy.Current.Value
                    Else

                        drColValue(colOffset - iRowHeaderCount - 1) = nodeIterCopy.Current.Value
                    End If
                    colOffset += 1
                End While

                If (rowOffset <= iColHeaderCount) Then
                    goDT_OriginalColsValue.Rows.Add(drColValue)
                Else
                    goDT_OriginalRowsValue.Rows.Add(drRowsValue)
                    goDT_OriginalDataValues.Rows.Add(drColValue)
                End If
				rowOffset += 1
            End While

        Catch ex As Exception

            ' Errors while filling rows are only written to the console, so the tables keep
            ' whatever rows were added before the error.
            Console.Write(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Returns a cell's colspan value, or empty text. The first attribute is compared with
    ''' AttribName and each later one with "colspan". SetDataTable only asks for colspan, so both
    ''' tests look for the same name, and the last match wins. A clone is used so the caller's
    ''' iterator position is not moved.
    ''' </summary>
    Private Function GetAttributeValue(ByRef ni As XPath.XPathNodeIterator, ByVal AttribName As String) As String

        GetAttributeValue = ""
        Dim nodeCopy As XPath.XPathNavigator = ni.Current.Clone()
        nodeCopy.MoveToFirstAttribute()
        If nodeCopy.Name = AttribName Then
            GetAttributeValue = nodeCopy.Value
        End If

        While nodeCopy.MoveToNextAttribute()
            If nodeCopy.Name = "colspan" Then
                GetAttributeValue = nodeCopy.Value
            End If
        End While
        Exit Function

    End Function

    ''' <summary>
    ''' Strips attributes from every tag that starts with sElementType minus its closing bracket,
    ''' such as "&lt;TD" for "&lt;TD&gt;", editing sSrcHtml in place. The match is case-sensitive
    ''' and also hits longer tag names with that prefix. Names listed comma-separated in
    ''' sPreserveAttribute are put back with quoted values when they appear in the removed text.
    ''' </summary>
    Private Sub RemoveAttrib(ByRef sSrcHtml As String, ByVal sElementType As String, Optional ByVal sPreserveAttribute As String = "")
        Dim iStart As Integer
        Dim iEnd As Integer

        Dim attribArray() As String
        Dim iAttribs As Integer
        Dim sAttribName As String
        Dim foundAttribpos As Integer
        Dim modifiedString As String
        Dim attribAndValue As String
        Dim sElementTypeWithoutClose As String

        sElementTypeWithoutClose = sElementType.Substring(0, sElementType.Length - 1)
        Dim bFound As Boolean = True
        If sPreserveAttribute <> "" Then
            attribArray = sPreserveAttribute.Split(CChar(","))

        End If

        While bFound

            ' Each pass searches from just after the previous tag, so rewritten tags are not
            ' visited again; the loop ends when no further tag is found.
            iStart = sSrcHtml.IndexOf(sElementTypeWithoutClose, iStart)
            If iStart = -1 Then
                bFound = False
                Continue While
            End If

            iEnd = sSrcHtml.IndexOf(">", iStart)
            modifiedString = ""

            If sPreserveAttribute <> "" Then
                ' The attribute text is everything between the tag name and the next >, and "= "
                ' is joined to "=" so the value sits right after the sign.
                attribAndValue = sSrcHtml.Substring(iStart + sElementType.Length - 1, iEnd - iStart - sElementType.Length + 1)

                attribAndValue = attribAndValue.Replace("= ", "=")
                For iAttribs = 0 To attribArray.Length - 1

                    sAttribName = attribArray(iAttribs)
                    foundAttribpos = attribAndValue.IndexOf(sAttribName)

                    If foundAttribpos > -1 Then
                        Dim sAttrWithVal As String
                        ' Keeps the name plus two characters, trims, then quotes the value, so
                        ' colspan=3 becomes colspan='3'.
                        sAttrWithVal = attribAndValue.Substring(foundAttribpos, sAttribName.Length + 2)
                        sAttrWithVal = sAttrWithVal.Trim()
                        sAttrWithVal = sAttrWithVal.Insert(sAttribName.Length + 1, "'")
                        sAttrWithVal += "'"
                        modifiedString = " " & modifiedString & sAttrWithVal
                    End If
                Next
            End If
            ' Removes the attribute text and inserts any preserved attributes at the same spot,
            ' leaving for example <TD colspan='3'>.
            sSrcHtml = sSrcHtml.Remove(iStart + sElementType.Length - 1, iEnd - iStart - sElementType.Length + 1)
            If modifiedString = "" Then
                iStart = iStart + sElementType.Length
            Else
                sSrcHtml = sSrcHtml.Insert(iStart + sElementType.Length - 1, modifiedString)
                iStart = iStart + sElementType.Length + modifiedString.Length
            End If

		End While


    End Sub

    ''' <summary>
    ''' Adds iCols string columns named Column1, Column2 and so on; a count of zero or less adds
    ''' none.
    ''' </summary>
    Private Sub CreateDataTable(ByRef oDataTable As DataTable, ByVal iCols As Integer)
        For i As Integer = 0 To iCols - 1
            oDataTable.Columns.Add(New DataColumn("Column" & (i + 1), GetType(String)))
        Next

    End Sub

#Region "MRU Methods"

    ''' <summary>
    ''' Maps a key to its INI section name; a value with no case gives empty text.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim sVal As String = ""
        Select Case eMruKey
            Case AppGeneral.MRU_KEY.MRU_DATABASES
                sVal = "mru_databases"
            Case AppGeneral.MRU_KEY.MRU_DI4_DATABASES
                sVal = "mru_di4_databases"
            Case AppGeneral.MRU_KEY.MRU_LANGUAGE
                sVal = "mru_language"
            Case AppGeneral.MRU_KEY.MRU_REPORTS
                sVal = "mru_reports"
            Case AppGeneral.MRU_KEY.MRU_SPREADSHEETS
                sVal = "mru_spreadsheets"
            Case AppGeneral.MRU_KEY.MRU_TEMPLATES
                sVal = "mru_templates"
            Case AppGeneral.MRU_KEY.MRU_HTML
                sVal = "mru_cspro"
        End Select
        findMRUString = sVal
    End Function

    ''' <summary>
    ''' Fills the combo from entries mru1 to mru4 of the key's section, in that order. Only entries
    ''' that are existing directories are listed; any other non-empty entry is blanked and the file
    ''' saved at once. bUseExchangePrefFile picks DX_Pref.xml under bin instead of the data-admin
    ''' pref.xml. If the chosen file is missing, the combo is left untouched, and otherwise its text
    ''' shows the first listed entry.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim i As Integer
        Dim sMRUstring As String = findMRUString(eMruKey)

		Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Dim sFileToLoad As String = ""

        If bUseExchangePrefFile = False Then
            sFileToLoad = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sFileToLoad = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        If File.Exists(sFileToLoad) = False Then Exit Sub
        oIniReader = New DI5_INIFile.DI5_IniFileReader(sFileToLoad)

        oCtrl.Items.Clear()


		With oIniReader
			Try
				For i = 1 To 4
					If .GetIniValue(sMRUstring, "mru" & i).Length > 0 Then
						If Directory.Exists(.GetIniValue(sMRUstring, "mru" & i)) Then
							oCtrl.Items.Add(.GetIniValue(sMRUstring, "mru" & i))
						Else
							.SetIniValue(sMRUstring, "mru" & i, "")
							.OutputFilename = sFileToLoad
							.Save()
						End If
					End If
				Next
			Catch ex As Exception

			End Try

		End With
		oIniReader = Nothing

		If oCtrl.Items.Count > 0 Then oCtrl.Text = oCtrl.Items(0).ToString
	End Sub


    ''' <summary>
    ''' Moves sPath to mru1 of the key's section. A path already listed, compared
    ''' case-insensitively, swaps places with mru1; a new path pushes mru1 to mru3 down one slot and
    ''' drops mru4. For A,B,C,D, adding E gives E,A,B,C and adding C gives C,B,A,D. The file is then
    ''' saved, and the combo is reloaded through GetMRU when bSetvalue is True.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim i As Integer
        Dim sMRUstring As String = findMRUString(eMruKey)
        Dim bCanDel As Boolean = False
        Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Dim sMRUValue As String
        Dim sFileToLoad As String = ""

        If bUseExchangePrefFile = False Then
            sFileToLoad = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sFileToLoad = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        If File.Exists(sFileToLoad) = False Then Exit Sub
        oIniReader = New DI5_INIFile.DI5_IniFileReader(sFileToLoad)

        With oIniReader
            Try
                For i = 1 To 4
                    If .GetIniValue(sMRUstring, "mru" & i).Length > 0 _
                      AndAlso .GetIniValue(sMRUstring, "mru" & i).ToUpper = sPath.ToUpper Then
                        bCanDel = True

                        Exit For

                    End If
                Next

            Catch ex As Exception

            End Try
        End With

		Try
			With oIniReader
				If bCanDel = False Then
					' Shifting from the bottom up copies each entry before it is overwritten.
					For i = 4 To 2 Step -1
						.SetIniValue(sMRUstring, "mru" & i, .GetIniValue(sMRUstring, "mru" & (i - 1)))
					Next
					.SetIniValue(sMRUstring, "mru1", sPath)
				Else
					For i = 1 To 4
						If .GetIniValue(sMRUstring, "mru" & i).Length > 0 _
						AndAlso .GetIniValue(sMRUstring, "mru" & i).ToUpper = sPath.ToUpper Then
							sMRUValue = .GetIniValue(sMRUstring, "mru1")
							.SetIniValue(sMRUstring, "mru1", sPath)
							.SetIniValue(sMRUstring, "mru" & i, sMRUValue)

							Exit For
						End If
					Next
				End If

				.OutputFilename = sFileToLoad
				.Save()

            End With

            If bSetvalue = True Then
                GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
            End If

        Catch ex As Exception

        End Try
        oIniReader = Nothing

    End Sub
#End Region

#Region "Remove Quotes"

    ''' <summary>
    ''' Doubles single quotes so text can sit inside a SQL string literal, so O'Neil becomes
    ''' O''Neil. Callers pass If(x, "") because a Nothing argument would throw here.
    ''' </summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String

        RemoveQuotes = sItem.Replace("'", "''")

    End Function

#End Region

#Region "Language and Font Related functions"

    ''' <summary>
    ''' Reads pref.xml as an INI file for the global color, the language file name (app_lng plus
    ''' .xml) and the app font. Font style and size are converted from text on assignment. A missing
    ''' file only sets the color to black and leaves the language and font fields as they were.
    ''' </summary>
    Public Sub LoadPrefrences()
        If File.Exists(gsDAAppPath & "/pref.xml") = False Then
            goGlobalColor = Color.Black
            Exit Sub
        Else
            Dim oINI As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/pref.xml")
            With oINI
                goGlobalColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))

            End With
            LanguageFileName = oINI.GetIniValue("language", "app_lng") & ".xml"
            AppFontName = oINI.GetIniValue("language", "fontname")
            AppFontStyle = oINI.GetIniValue("language", "fontstyle")
            AppFontSize = oINI.GetIniValue("language", "fontsize")
            oINI = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Loads the file named by LanguageFolder and LanguageFileName. Any load failure returns an
    ''' empty document, so every later lookup returns empty text.
    ''' </summary>
    Friend Function GetLanguageFile() As XmlDocument
        Dim xmlFileName As XmlDocument = New XmlDocument
        Try

            xmlFileName.Load(Path.Combine(LanguageFolder, LanguageFileName))
        Catch ex As Exception

        End Try

        Return xmlFileName
    End Function


    ''' <summary>
    ''' Looks up the element whose ID is the upper-cased key and returns its value attribute, so
    ''' "Cancel" and "CANCEL" find the same entry. A missing element or any error gives empty text.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal xmlFileName As XmlDocument, ByVal Key As String) As String

        GetLngStringValue = String.Empty
        Try
            If xmlFileName.GetElementById(Key.ToUpper) Is Nothing = False Then

                GetLngStringValue = xmlFileName.GetElementById(Key.ToUpper).Attributes("value").Value
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Sets the four navigation captions from the language file and turns tooltips on.
    ''' </summary>
    Public Sub SetNavigationBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)

        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")

        End With

    End Sub

    ''' <summary>
    ''' Sets the label of each listed toolbar button from the language file; buttons not listed keep
    ''' their text.
    ''' </summary>
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)

        With oUC_DI5_ToolBar
            .diMet_ButtonsText(clsButton.ButtonTypes.New_button, GetLngStringValue(oXML, "New"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"))

            .diMet_ButtonsText(clsButton.ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Information_button, GetLngStringValue(oXML, "Information"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Sort_button, GetLngStringValue(oXML, "Sort"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Print_button, GetLngStringValue(oXML, "Print"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"))
            .diMet_ButtonsText(clsButton.ButtonTypes.FilterText, GetLngStringValue(oXML, "SEARCH"))
            .diMet_ButtonsText(clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))
            .diprop_ShowToolTips = True
        End With

    End Sub

    ''' <summary>
    ''' Applies the app font to each top-level control except one named pnlrtf, which is skipped
    ''' along with its children. Buttons get the button font and a fixed 75 by 21 size. Controls
    ''' picked by SpecialControl keep their font face and take only the app size and style. Nested
    ''' controls go through ApplyFontChild.
    ''' </summary>
    Public Sub ApplyFont(ByVal oForm As Form)
        For Index As Integer = 0 To oForm.Controls.Count - 1
            If oForm.Controls(Index).Name.ToLower <> "pnlrtf" Then
                If TypeOf (oForm.Controls(Index)) Is Button = False Then
                    If SpecialControl(oForm.Controls(Index)) = False Then
                        oForm.Controls(Index).Font = New Font(AppFontName, AppFontSize, CType(AppFontStyle, System.Drawing.FontStyle))
                    Else
                        oForm.Controls(Index).Font = New Font(oForm.Controls(Index).Font.Name, AppFontSize, CType(AppFontStyle, System.Drawing.FontStyle))
                    End If

                Else
                    oForm.Controls(Index).Size = New Size(75, 21)

                    oForm.Controls(Index).Font = New Font(ButtonFont, ButtonFontSize, CType(ButtonFontStyle, System.Drawing.FontStyle))
                End If
                If oForm.Controls(Index).Controls.Count > 0 Then
                    ApplyFontChild(oForm.Controls(Index))

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursively walks all nested controls with the same rules as ApplyFont, except that no
    ''' control name is excluded at these levels.
    ''' </summary>
    Public Sub ApplyFontChild(ByVal oControl As Control)
        For Index As Integer = 0 To oControl.Controls.Count - 1
            If TypeOf (oControl.Controls(Index)) Is Button = False Then
                If SpecialControl(oControl.Controls(Index)) = False Then
                    oControl.Controls(Index).Font = New Font(AppFontName, AppFontSize, CType(AppFontStyle, System.Drawing.FontStyle))
                Else
                    oControl.Controls(Index).Font = New Font(oControl.Controls(Index).Font.Name, AppFontSize, CType(AppFontStyle, System.Drawing.FontStyle))
                End If

            Else
                oControl.Controls(Index).Size = New Size(75, 21)
                oControl.Controls(Index).Font = New Font(ButtonFont, ButtonFontSize, CType(ButtonFontStyle, System.Drawing.FontStyle))

            End If
            If oControl.Controls(Index).Controls.Count > 0 Then
                ApplyFontChild(oControl.Controls(Index))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Names are compared in lower case; these controls keep their own font face when fonts are
    ''' applied.
    ''' </summary>
    Private Function SpecialControl(ByVal oControl As Control) As Boolean
		Dim bSpecialCtrl As Boolean
		Select Case oControl.Name.ToLower
            Case "cmblanguages", "cmbfontname", "cmbsound"
                bSpecialCtrl = True
        End Select
        SpecialControl = bSpecialCtrl
    End Function


    ''' <summary>
    ''' Sets RTL when the language file's PAGEDIRECTION value is rtl in any letter case; a missing
    ''' key gives left-to-right.
    ''' </summary>
    Public Sub SetRtl()
        Dim oXml As XmlDocument = GetLanguageFile()
        If GetLngStringValue(oXml, "PAGEDIRECTION").ToLower = "rtl" Then
            RTL = True
        Else
            RTL = False
        End If

    End Sub

#End Region

End Module
