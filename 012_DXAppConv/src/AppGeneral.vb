' Starts the application and holds the shared state and helpers that its wizard forms use. main
' allows only one running instance and reads an optional "/a" folder from the command line. From
' that folder it loads the system and preference files, which set LanguageFolder, LanguageFileName
' and the color. It then builds the three wizard forms as MDI children of FrmMain and runs the
' message loop. Captions, messages and page direction come from the language XML through
' GetLanguageFile and GetLngStringValue, so the two load calls must run before loadForms and
' SetRtl. The other helpers handle recent-item lists in the preference file, Jet linked tables,
' database compaction and message boxes.
#Region "Namespace Imports"

Imports DI5_SelectionList
Imports DI5_DB
Imports DI5_ToolBar
Imports DI5_NavigationBar
Imports DI5_CaptionBar

Imports System
Imports System.Xml
Imports System.Data
Imports System.Diagnostics
Imports System.Data.OleDb
Imports JRO

#End Region

#Region "Namespace Notes"
'Provides general functionality and data structures for application. 
#End Region

Module AppGeneral

#Region "Private Structures"
#End Region

#Region "Public enums"

    ''' <summary>
    ''' Tells GetDefaultFolders which configured folder global, gsFldrDefData or
    ''' gsFldrDefSpreadsheets, to test first.
    ''' </summary>
    Enum DefaultFolders
        DATABASE = 1
        SPREADSHEETS = 2
    End Enum

    ''' <summary>
    ''' These are the Win32 ShowWindow command values, passed as the swCommand argument of
    ''' ShowWindowAsync.
    ''' </summary>
    Enum geShowWindowConstants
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

    ''' <summary>
    ''' Each numeric value becomes a language-file key: the &amp; operator turns the enum into its
    ''' number, so ShowMsg looks up Confirm_to_exit as "MSG_1" and Path_Not_Found as "MSG_40".
    ''' APPLICATION_ERROR never reaches that lookup.
    ''' </summary>
    Public Enum MessageStrings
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
        Path_Not_Found = 40
    End Enum

    ''' <summary>
    ''' findMRUString maps each value to a section name in the preference file, which holds that
    ''' list's slots mru1 to mru4.
    ''' </summary>
    Public Enum MRU_KEY
        MRU_DATABASES = 0
        MRU_TEMPLATES = 1
        MRU_SPREADSHEETS = 2
        MRU_DI4_DATABASES = 3
        MRU_LANGUAGE = 4
        MRU_REPORTS = 5
    End Enum
#End Region

#Region "Constants"

    ''' <summary>
    ''' File dialog filter strings in "description|pattern" form.
    ''' </summary>
    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    Public Const MS_EXCEL_XLS As String = "Microsoft Excel Files(*.xls)|*.xls"
    Public Const MS_TEMPLATE_TPL As String = "Microsoft Template(*.tpl)|*.tpl"

    ''' <summary>
    ''' Every Jet connection string in this module uses this constant: the link target and its link
    ''' provider string, the database check, and both sides of compaction.
    ''' </summary>
    Public Const DB_PASSWORD As String = "YOUR_DB_PASSWORD"
    ''' <summary>
    ''' The system and preference file names are always joined to gsDAAppPath with "/".
    ''' </summary>
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DBC_CONVERSION_FILE As String = "NEW_CONVERTED_DB.mdb"
    Public Const DT_TEMPLATE_FILE As String = "New Template.tpl"
    ''' <summary>
    ''' VB array declarations take an upper bound, so this value 2 gives three slots (0 to 2), one
    ''' per wizard step.
    ''' </summary>
    Public Const I_TOTAL_FORMS As Integer = 2

#End Region

#Region "Global Variables and Objects" 'Declare your global Objects and variables needed globally here

    ''' <summary>
    ''' Used as the title of every message box built by ShowMsg.
    ''' </summary>
    Public gsAppName As String = "DX Convert DIv40 to DIv50"
    ''' <summary>
    ''' The folder fields below are initialised from this value, in declaration order, when the
    ''' module first loads.
    ''' </summary>
    Public gsAppPath As String = Application.StartupPath
    ''' <summary>
    ''' main sets this field, and it is left empty when no usable settings folder is found.
    ''' LoadSystemFile also clears it when the system file is missing.
    ''' </summary>
    Public gsDAAppPath As String
    Public goStatusBar As New ProgressStatus()
    ''' <summary>
    ''' GetDefaultFolders uses these folder fields only when they name folders that exist.
    ''' </summary>
    Public gsFldrDefData As String = "" 'Gets DevInfo 4.0 db folder path
    Public gsFldrDefSpreadsheets As String = ""
    ''' <summary>
    ''' main creates this folder if it is missing. CompactDataBase writes its default output here.
    ''' </summary>
    Public gsFldrTemp As String = gsAppPath & "/bin/temp/"
    ''' <summary>
    ''' main replaces this value with a path built from gsDAAppPath.
    ''' </summary>
    Public gsFldrTemplates As String = gsAppPath & "/bin/Templates/" 'set templates folder path
    Public gsFldrLog As String = gsAppPath & "/bin/Log/"

    ''' <summary>
    ''' MDI parent of the wizard forms; ShowMsg also takes its font for the message box.
    ''' </summary>
    Public gofrmMain As FrmMain
    Public goDBCSrcDB As DataBase
    Public gbDBCSrcFileChanged As Boolean
    Public goDBTranform As DBTranform

    'Global color object 
    Public goGlobalColor As Color

    ''' <summary>
    ''' Row i holds the form's class name in column 0 and its translated step caption in column 1.
    ''' It is handed to the navigation bar and walked by GetNavigationForm.
    ''' </summary>
    Public gsSPSFormsArray(I_TOTAL_FORMS, 1) As String
    ''' <summary>
    ''' Same index order as gsSPSFormsArray; FindAndDisplayThisAppForm picks a slot from it by name.
    ''' </summary>
    Public goFormsArray(I_TOTAL_FORMS) As Windows.Forms.Form
    ''' <summary>
    ''' Index of the form shown last; FindAndDisplayThisAppForm updates it.
    ''' </summary>
    Public giCurrentFormIndex As Integer = 0

    ''' <summary>
    ''' GetLanguageFile joins these two fields with Path.Combine. Both stay empty until
    ''' LoadSystemFile and LoadPrefrences fill them.
    ''' </summary>
    Public LanguageFolder As String = String.Empty
    Public LanguageFileName As String = String.Empty
    ''' <summary>
    ''' Set by SetRtl from the language file's PAGEDIRECTION entry; SetToolBarText then copies it to
    ''' the toolbar.
    ''' </summary>
    Public RTL As Boolean = False
#End Region

#Region "Show Window Functions"

    ''' <summary>
    ''' User32 import; the call only posts the command and does not wait for the other window to act
    ''' on it.
    ''' </summary>
    Declare Function ShowWindowAsync Lib "User32.dll" ( _
    ByVal hWnd As IntPtr, _
    ByVal swCommand As Integer) As Integer

#End Region

#Region "Main Function --Application starts from this Sub"

    ''' <summary>
    ''' Windows Forms and the COM libraries used here (ADOX, JRO) need a single-threaded apartment
    ''' on the main thread.
    ''' </summary>
    <STAThread()> _
    Public Sub main()
        ' The full command line, with the executable path and all its arguments.
        Dim sCommandLine As String = Environment.CommandLine
        Dim cEvalChar As Char

        ' "*" cannot appear in a Windows path, so splitting on it cannot cut the folder path
        ' itself.
        cEvalChar = "*"

        ' More than one process with this executable's name means another copy is already running.
        Dim processInfo() As Process
        'If Process is already running 
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then

            'Get details of all processes which has this name 
            processInfo = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            'Show running process 
            ShowWindowAsync(processInfo(0).MainWindowHandle, _
                geShowWindowConstants.SW_SHOWMINIMIZED)

            ' Minimizing first and then restoring brings the existing window back up from any
            ' state.
            ShowWindowAsync(processInfo(0).MainWindowHandle, _
                geShowWindowConstants.SW_RESTORE)

            'Exit this instance 
            Application.ExitThread()
            ' This instance leaves before Application.Run, so it never starts a message loop.
            Application.Exit()
            Exit Sub
        End If

        'set DA path for getting setting files
        gsDAAppPath = ""
        ' Example: `app.exe /a C:\Data\` becomes `app.exe *C:\Data\`. Element 1 is then
        ' "C:\Data\", and the trailing slash is trimmed to give "C:\Data". With no "/a ", the
        ' split returns one element, index 1 throws, and the catch leaves the path empty.
        If Not sCommandLine.Trim = "" Then
            Try
                sCommandLine = sCommandLine.Replace("/a ", cEvalChar)
                gsDAAppPath = sCommandLine.Split(cEvalChar)(1)

                If Right(gsDAAppPath, 1) = "\" Or (Right(gsDAAppPath, 1) = "/") Then
                    gsDAAppPath = Mid(gsDAAppPath, 1, gsDAAppPath.Length - 1)
                End If
            Catch ex As Exception
                'DA path not specified     
                gsDAAppPath = ""
            End Try
        End If

        Try
            ' With no folder given, a fixed default install folder is tried.
            If gsDAAppPath.Trim.Length = 0 Then
                gsDAAppPath = "C:\DevInfo\DevInfo 5.0 Data Admin"
            End If

            ' The settings files are read only when the folder exists. LoadSystemFile can still
            ' clear gsDAAppPath if its file is missing.
            If System.IO.Directory.Exists(gsDAAppPath) Then
                Call LoadSystemFile()
                Call LoadPrefrences()
            Else
                gsDAAppPath = ""
            End If

        Catch ex As Exception
            gsDAAppPath = ""
        End Try

        ' If gsDAAppPath ended up empty, this becomes the relative "/bin/Templates/".
        gsFldrTemplates = gsDAAppPath & "/bin/Templates/" 'set templates folder path


        ' The main form must exist before loadForms, because each wizard form sets it as its
        ' MdiParent.
        gofrmMain = New FrmMain()

        'set global color from selection in dapref
        goGlobalColor = gofrmMain.ForeColor

        ' loadForms reads step captions from the language file, so it must come after
        ' LoadPrefrences has set LanguageFileName.
        Call loadForms()

        SetRtl() 'set page direction

        ' The temp check below also covers the case where bin exists but temp does not.
        If Not IO.Directory.Exists(gsAppPath & "/bin") Then
            IO.Directory.CreateDirectory(gsAppPath & "/bin")
            IO.Directory.CreateDirectory(gsFldrTemp)
        End If
        If Not IO.Directory.Exists(gsFldrTemp) Then
            IO.Directory.CreateDirectory(gsFldrTemp)
        End If
        ' Blocks until the main form closes; Application.Exit elsewhere ends this call.
        Application.Run(gofrmMain)
    End Sub

#End Region

#Region "Release all Objects on Exit"

    'clears all objects
    Public Sub ClearObjects(Optional ByVal bAskToSave As Boolean = True)

        ' With no prompt the application exits at once. Otherwise it exits only when the integer
        ' ShowMsg returns equals MsgBoxResult.Yes.
        If bAskToSave = False Then
            gofrmMain.Cursor = Cursors.WaitCursor
            Application.Exit()
        Else
            'ask user if he wants to save before exit
            Dim eButton As Integer = ShowMsg(MessageStrings.Confirm_to_exit, 2, 7)

            If eButton = MsgBoxResult.Yes Then
                gofrmMain.Cursor = Cursors.WaitCursor
                Application.Exit()
            End If

        End If

    End Sub

#End Region

#Region "Creates Link Table"

    ''' <summary>
    ''' Creates sTargetTable in the target Jet database as a link to sSourceTable in the source
    ''' database, replacing any table of that name. It then reopens the target through DataBase
    ''' until the link shows up in the schema. The open DataBase is handed back only when the caller
    ''' passed a non-Nothing reference.
    ''' </summary>
    Public Sub CreateLinkTable(ByVal sTargetDatabase As String, _
                                ByVal sSourceDatabase As String, _
                                ByVal sTargetTable As String, _
                                ByVal sSourceTable As String, _
                                Optional ByRef oDI5DB As DataBase = Nothing)

        Dim dtTables As DataTable
        Dim catCatl As New ADOX.Catalog()
        Dim tblData As ADOX.Table
        Dim sTableName As String = ""
        Dim oCn As ADODB.Connection = New ADODB.Connection()
        ' Jet 4.0 OLE DB connection; the target must open with DB_PASSWORD.
        oCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                            "Data Source=" & sTargetDatabase & _
                                            ";Jet OLEDB:database password=" & DB_PASSWORD

        oCn.Open()

        Try
            ' Brackets quote the name, and any "]" is doubled so it cannot end the quoting. The
            ' drop fails harmlessly when no such table exists.
            oCn.Execute("Drop table [" & sTargetTable.Replace("]", "]]") & "]")
        Catch ex As Exception
        End Try
        'Assign the Connection object to the catalog."
        catCatl.ActiveConnection = oCn
        tblData = New ADOX.TableClass()
        'Create the table."
        tblData.ParentCatalog = catCatl
        tblData.Name = sTargetTable
        ' These Jet provider properties set the linked file, its connect string with password, and
        ' the remote table name. "Create Link" makes the append create a link rather than a local
        ' table.
        tblData.Properties("Jet OLEDB:Link Datasource").Value = sSourceDatabase
        tblData.Properties("Jet OLEDB:Link Provider String").Value = "MS Access;Pwd=" + DB_PASSWORD
        tblData.Properties("Jet OLEDB:Remote Table Name").Value = sSourceTable
        tblData.Properties("Jet OLEDB:Create Link").Value = True

        ' Appending to the catalog is the step that actually writes the link into the target
        ' database.
        catCatl.Tables.Append(tblData)
        'Show the tables and columns that were added."
        For Each tblData In catCatl.Tables
            Dim tableName As String = tblData.Name & "    " & _
            CStr(tblData.Columns.Count)
        Next
        'Release the Connection object."
        catCatl = Nothing
        oCn.Close()
        oCn = Nothing
        ' The target is reopened each pass, and its schema rows are searched for the table name,
        ' ignoring case. The loop repeats until the new link is listed, and the COUNT(*) query
        ' makes Jet open the linked source once before returning.
        While (True)

            Dim oDB As DataBase = New DataBase(DBServerType.MsAccess, sTargetDatabase, DB_PASSWORD, "", "")

            'Create connection object to access database
            dtTables = CType(oDB.GetConnection, OleDbConnection).GetOleDbSchemaTable(OleDbSchemaGuid.Tables_Info, Nothing)
            Dim I As Integer
            For I = 0 To dtTables.Rows.Count - 1
                sTableName = dtTables.Rows(I).Item("TABLE_NAME").ToString
                If sTableName.ToLower = sTargetTable.ToLower Then
                    oDB.ExecuteScalar("SELECT Count(*) FROM [" & sTargetTable.Replace("]", "]]") & "]")
                    dtTables.Dispose()
                    dtTables = Nothing

                    If Not oDI5DB Is Nothing Then
                        oDI5DB = oDB
                    End If
                    Exit While
                End If
            Next
            dtTables.Dispose()
            dtTables = Nothing
            oDB.Dispose()
            oDB = Nothing
        End While


    End Sub

#End Region

#Region "Loads Forms on main Panel"
    ''' <summary>
    ''' Loads Forms on Main Panel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub loadForms()
        Dim xmlDoc As XmlDocument = GetLanguageFile()
        ' Each row pairs a form class name with its caption key. These names must match the Select
        ' Case strings in FindAndDisplayThisAppForm exactly, including case.
        gsSPSFormsArray(0, 0) = "frmDBCon_SelectSrcDB"
        gsSPSFormsArray(0, 1) = GetLngStringValue(xmlDoc, "DBC_STEP_1")

        gsSPSFormsArray(1, 0) = "FrmDBCon_SelectFiles"
        gsSPSFormsArray(1, 1) = GetLngStringValue(xmlDoc, "DBC_STEP_2")

        gsSPSFormsArray(2, 0) = "FrmDBCon_Subgroup"
        gsSPSFormsArray(2, 1) = GetLngStringValue(xmlDoc, "DBC_STEP_3")

        goFormsArray(0) = New frmDBCon_SelectSrcDB()
        goFormsArray(1) = New FrmDBCon_SelectFiles()
        goFormsArray(2) = New FrmDBCon_Subgroup()

        Dim I As Integer
        ' Every form becomes a borderless MDI child that fills the main form, so the steps appear
        ' as pages in one window.
        For I = 0 To UBound(goFormsArray)
            goFormsArray(I).MdiParent = gofrmMain
            goFormsArray(I).Dock = DockStyle.Fill
            goFormsArray(I).FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Next

    End Sub
#End Region

#Region "Get Form In Index"
    ''' <summary>
    ''' Returns Name of Form in array index 0
    ''' </summary>
    ''' <param name="arrForms">String Array</param>
    ''' <param name="sCurtFrmName">Current Form Name</param>
    ''' <param name="sOrder">NEXT = NEXT INDEX, PREVIOUS = PREVIOUS INDEX</param>
    ''' <returns>NAME OF FORM</returns>
    ''' <remarks></remarks>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, _
                                       ByVal sCurtFrmName As String, _
                                       Optional ByVal sOrder As String = "NEXT") As String
        ' Walks column 0 of the array. Example with rows A, B, C and current B: A becomes the
        ' previous name, the match sets bFound, and the next pass stores C before exiting. So NEXT
        ' gives C and any other sOrder gives A. For the last row, NEXT returns that same row. For
        ' the first row, the previous name stays Nothing. Names are compared without case, but
        ' sOrder must be exactly "NEXT".
        Dim bFound As Boolean
        Dim I As Integer
        Dim sNextFrm As String
        Dim sPrevFrm As String

        For I = 0 To UBound(arrForms)
            sNextFrm = arrForms(I, 0)
            If bFound Then
                Exit For
            End If
            If arrForms(I, 0).ToLower = sCurtFrmName.ToLower Then
                bFound = True
            Else
                sPrevFrm = arrForms(I, 0)
            End If
        Next

        If sOrder = "NEXT" Then
            Return sNextFrm
        Else
            Return sPrevFrm
        End If
    End Function
#End Region

#Region "Find and show form"
    ''' <summary>
    ''' find and show form
    ''' </summary>
    ''' <param name="sFrmName">Name of Form</param>
    ''' <param name="oHideForm">Form or Array to hide</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Function FindAndDisplayThisAppForm(ByVal sFrmName As String, ByVal oHideForm As Object) As Boolean
        ' The name must match one of the three cases exactly. Any other name leaves
        ' giCurrentFormIndex as it was, and the current form is shown again.
        Dim I As Integer = giCurrentFormIndex

        Select Case sFrmName
            Case "frmDBCon_SelectSrcDB"
                giCurrentFormIndex = 0
            Case "FrmDBCon_SelectFiles"
                giCurrentFormIndex = 1
            Case "FrmDBCon_Subgroup"
                giCurrentFormIndex = 2
        End Select

        goFormsArray(giCurrentFormIndex).Show()
        goFormsArray(giCurrentFormIndex).BringToFront()

    End Function
#End Region

#Region "Creates navigation bar combobox "
    ''' <summary>
    ''' Sets Forms Array
    ''' </summary>
    ''' <param name="obj">Navigation bar object</param>
    ''' <remarks></remarks>
    Public Sub makeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        ' Gives the navigation bar the whole name/caption table built by loadForms.
        obj.diprop_SetForms = gsSPSFormsArray
    End Sub
#End Region

#Region "Read and Load Language file property"
    Public Sub LoadSystemFile()

        ' Without the system file, the settings folder is treated as absent by clearing
        ' gsDAAppPath.
        If Not System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) Then
            gsDAAppPath = ""
            Exit Sub
        End If


        ' Reads the language subfolder name from the "language" key of the "locations" section.
        Dim INI4DA As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)

        With INI4DA
            ' The folder ends with "/" and is joined to LanguageFileName with Path.Combine.
            LanguageFolder = gsDAAppPath & "/" & .GetIniValue("locations", "language") & "/"
        End With

        INI4DA = Nothing

    End Sub

    Public Sub LoadPrefrences()
        ' With no preference file the color defaults to black. LanguageFileName then stays empty,
        ' so later language lookups return empty strings.
        If Not System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) Then
            ' No preference file so default all settings
            goGlobalColor = Color.Black
            Exit Sub
        End If

        Dim INI4Pref As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)

        ' global color
        goGlobalColor = ColorTranslator.FromHtml(INI4Pref.GetIniValue("general", "global_color"))

        ' The "app_lng" value is used as the file name stem, so "en" gives "en.xml" inside
        ' LanguageFolder.
        LanguageFileName = INI4Pref.GetIniValue("language", "app_lng") & ".xml"

        INI4Pref = Nothing
    End Sub
#End Region

#Region "Set Selection list captions"
    'sets select source
    Public Sub SetSelectionList(ByRef oXML As XmlDocument, _
                                ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)


        ' Each key is uppercased by GetLngStringValue, so "Remove all" is looked up as "REMOVE
        ' ALL". The layout is refreshed after all captions are set.
        With oUC_DI5SelectionList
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
#End Region

    'Generate DateTime Stamp.
    Public Function GetDateTimeStamp() As String
        ' Builds 14 zero-padded digits in month, day, four-digit year, 24-hour hour, minute and
        ' second order, with no separators.
        Dim dt As DateTime
        dt = DateTime.Now()
        Dim Datearray(5) As String

        Datearray(0) = dt.Month().ToString("00")
        Datearray(1) = dt.Day().ToString("00")
        Datearray(2) = dt.Year().ToString("0000")
        Datearray(3) = dt.Hour().ToString("00")
        Datearray(4) = dt.Minute().ToString("00")
        Datearray(5) = dt.Second().ToString("00")

        Return String.Concat(Datearray)
    End Function

#Region "Compacts Database"
    ''' <summary>
    ''' Returns True only when the JRO compaction finishes. The source is first copied to
    ''' ConvertedDB.mdb in its own folder, and that copy is compacted, so the JRO call never opens
    ''' the caller's file. Any exception shows an error message and returns False.
    ''' </summary>
    Public Function CompactDataBase(ByVal sSourceDB As String, Optional ByVal sDestFile As String = "") As Boolean
        Try
            Dim oJRo As JRO.JetEngine
            Dim sTargetFile As String
            If (sDestFile.Length > 0) Then
                sTargetFile = sDestFile
            Else
                ' The default target sits in the temp folder, with the timestamp added to the
                ' source name so each run gets a new file name.
                sTargetFile = gsFldrTemp & "/" & System.IO.Path.GetFileNameWithoutExtension(sSourceDB) & GetDateTimeStamp() & "." & System.IO.Path.GetExtension(sSourceDB)
            End If

            ' JRO compaction will not write over an existing file, so any old target is removed
            ' first.
            If System.IO.File.Exists(sTargetFile) Then
                System.IO.File.Delete(sTargetFile)
            End If
            ' If copying fails, the error is shown, sSourceDB keeps the original path, and the
            ' original is compacted instead.
            Try
                If System.IO.File.Exists(System.IO.Path.GetDirectoryName(sSourceDB) + "/ConvertedDB.mdb") Then
                    System.IO.File.Delete(System.IO.Path.GetDirectoryName(sSourceDB) + "/ConvertedDB.mdb")
                End If
                System.IO.File.Copy(sSourceDB, System.IO.Path.GetDirectoryName(sSourceDB) + "/ConvertedDB.mdb")
                sSourceDB = System.IO.Path.GetDirectoryName(sSourceDB) + "/ConvertedDB.mdb"

            Catch ex As Exception
                MsgBox("File ")
                ShowErrorMessage(ex)
            Finally

            End Try

            oJRo = New JRO.JetEngine()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            CompactDataBase = True
            ' Both the source and destination connection strings carry DB_PASSWORD, so the
            ' compacted file keeps the same password.
            oJRo.CompactDatabase("Data Source=" & sSourceDB & ";Jet OLEDB:Database Password=" & DB_PASSWORD, _
                                         "Data Source=" & sTargetFile & ";Jet OLEDB:Database Password=" & DB_PASSWORD)
            oJRo = Nothing
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CompactDataBase = False
            ShowErrorMessage(ex)
        End Try

        CompactDataBase = False

    End Function
#End Region

#Region "Excel: Make Valid File name"
    ''' <summary>
    ''' replaces keywords from filename before using it as tablename
    ''' </summary>
    ''' <param name="sFileName">file name</param>
    ''' <returns>valid file name</returns>
    ''' <remarks></remarks>
    Public Function MakeValidFileName(ByVal sFileName As String) As String
        ' Characters are only removed, never replaced, so "data.v2[1]" becomes "datav21". A name
        ' made only of these characters comes back empty.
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
#End Region

#Region "replace ' with '' when it is in string"
    ''' <summary>
    ''' replaces ' with '' so as to insert a string containing ' in database insert cmd.
    ''' </summary>
    ''' <param name="sItem">original string in which ' is present</param>
    ''' <returns>string containing ''</returns>
    ''' <remarks></remarks>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        ' Doubles each single quote for use inside a quoted SQL literal, e.g. it's becomes it''s.
        Return sItem.Replace("'", "''")
    End Function
#End Region

#Region "Generate Unique ids"
    'Generate unique GUIDs
    Public Function GetGUID() As String
        ' Returns the hyphenated 36-character form of a new GUID.
        GetGUID = System.Guid.NewGuid.ToString()
    End Function
#End Region

    ''' <summary>
    ''' Gets Default Data and Spreadsheet folder path
    ''' </summary>
    ''' <param name="eDefFolderName">Default Folders</param>
    ''' <param name="sInitDir">IndexPath</param>
    ''' <returns>Folder path string</returns>
    ''' <remarks></remarks>
    Public Function GetDefaultFolders(ByVal eDefFolderName As AppGeneral.DefaultFolders, _
                                    ByVal sInitDir As String) As String

        ' Tries the configured folder first, then a fixed folder on C:, and falls back to
        ' sInitDir. An enum value outside both cases returns Nothing.
        Select Case eDefFolderName
            Case DefaultFolders.DATABASE
                GetDefaultFolders = sInitDir
                If System.IO.Directory.Exists(gsFldrDefData) Then
                    GetDefaultFolders = gsFldrDefData
                ElseIf System.IO.Directory.Exists("C:\DevInfo") Then
                    GetDefaultFolders = "C:\DevInfo"
                End If

            Case DefaultFolders.SPREADSHEETS
                GetDefaultFolders = sInitDir
                If System.IO.Directory.Exists(gsFldrDefSpreadsheets) Then
                    GetDefaultFolders = gsFldrDefSpreadsheets
                ElseIf System.IO.Directory.Exists("C:\DevInfo") Then
                    GetDefaultFolders = "C:\DevInfo"
                End If

        End Select

    End Function
#Region "IsDevInfo4_Database"
    ''' <summary>
    ''' Counts a file as the expected source format when a table named GUId can be queried in it. A
    ''' failed open or query gives False.
    ''' </summary>
    Public Function IsDevInfo4_Database(ByVal sSrcFile As String) As Boolean
        Dim bRet As Boolean = True
        Try
            Dim oDI5DB As DI5_DB.DataBase
            oDI5DB = New DI5_DB.DataBase(DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")
            Try

                ' ExecuteScalar returning Nothing also counts as failure.
                If oDI5DB.ExecuteScalar("SELECT Count(*) AS cc FROM [GUId] WHERE 1=1") Is Nothing Then
                    bRet = False
                    Return bRet
                End If
            Catch ex As Exception
                bRet = False

                Return bRet
            End Try
            oDI5DB.Dispose()
            oDI5DB = Nothing
            bRet = True


        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function
#End Region

#Region "Get string value from Lng file"
    'gets specified element value from selected xml file
    Friend Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, _
                                        ByVal p_Key As String) As String
        ' A Nothing document is replaced by a fresh load of the language file. The key is
        ' uppercased before lookup.
        Dim oxnodeLanguageType As XmlElement

        Dim sPattern As String = ""

        If oxmlLngFile Is Nothing Then
            oxmlLngFile = GetLanguageFile()
        End If


        ' GetElementById finds only attributes declared as ID in the document's DTD. A file
        ' without that declaration returns Nothing for every key, which gives "".
        oxnodeLanguageType = oxmlLngFile.GetElementById(p_Key.ToUpper)

        If (oxnodeLanguageType IsNot Nothing) Then
            sPattern = oxnodeLanguageType.Attributes("value").Value
        End If

        GetLngStringValue = sPattern
        oxmlLngFile = Nothing

    End Function
#End Region

#Region "Disable all toolbar buttons"
    'sets property to disable all toolbar buttons
    Public Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)

        ' Sets the toolbar style and turns off twelve button types. diMet_LoadToolBarButtons runs
        ' last, so it sees all these settings.
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnhelp, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_LoadToolBarButtons()

        End With

    End Sub
#End Region

#Region "Set Progress bar"
    ''' <summary>
    ''' Sets only visibility and range; the current Value is left for the caller.
    ''' </summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub
#End Region

#Region "Catched Error to Log and MessageBox"
    ''' <summary>
    ''' Handles all Known errors and opens email instance
    ''' </summary>
    ''' <param name="ex">Handles Exception</param>
    ''' <remarks></remarks>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ' Sends the exception text through ShowMsg with bLngBased False, so no language key is
        ' looked up for the body.
        ShowMsg(MessageStrings.APPLICATION_ERROR, 3, 1, False, ex)

    End Sub
#End Region

#Region "Select string enum and call message function"
    Public Function ShowMsg(ByVal eMessageString As MessageStrings, _
                            Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = 1, _
                            Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = 3, _
                            Optional ByVal bLngBased As Boolean = True, _
                            Optional ByVal ex As Exception = Nothing) As DI5_MessageBox.frmMessage.Msg_Buttons
        ' The icon and button types are passed through unchanged to DI5_MessageBox, and the answer
        ' it returns is passed back to the caller.
        Dim obj As DI5_MessageBox.frmMessage = New DI5_MessageBox.frmMessage()
        Dim bAttachEmail As Boolean = False
        Dim sSource As String = ""
        Dim sMessageString As String = ""
        Dim sTemp As String = ""
        obj.StartPosition = FormStartPosition.CenterScreen 'sets to centre screen

        Dim xmlDoc As XmlDocument = GetLanguageFile()
        obj.Text = gsAppName

        ' For APPLICATION_ERROR, ex must be supplied. Its source, message and stack trace are
        ' joined with carriage returns, and the box is flagged for email. With bLngBased False for
        ' any other value, the enum name itself is shown, e.g. "Confirm_to_exit".
        If bLngBased = False Or eMessageString = MessageStrings.APPLICATION_ERROR Then
            If eMessageString = MessageStrings.APPLICATION_ERROR Then
                sTemp = ex.Source & vbCr & _
                       ex.Message & vbCr & _
                       ex.StackTrace
                bAttachEmail = True
                sSource = "EMAIL"
            Else
                sTemp = eMessageString.ToString
            End If
        Else
            sMessageString = ""
            Select Case eMessageString
                Case MessageStrings.Enter_FileName
                    sMessageString = "Enter file name"

                Case MessageStrings.Confirm_to_exit
                    sMessageString = "Confirm to exit"

                Case MessageStrings.Entry_cannot_be_blank
                    sMessageString = "Entry cannot be blank"

                Case MessageStrings.Select_Database
                    sMessageString = "Select database or template in step 2"

                Case MessageStrings.Invalid_file_format
                    sMessageString = "Invaild file Format"

                Case MessageStrings.Path_Not_Found
                    sMessageString = "Path Not Found"
                Case MessageStrings.Invalid_Value
                    sMessageString = "Invalid Value"
                Case MessageStrings.Invalid_File_Selection
                    sMessageString = "Invalid File Selection"
                Case MessageStrings.Database_Transformed_Sucessfully
                    sMessageString = "Conversion Completed"
            End Select
            ' The displayed text comes from this lookup, e.g. "MSG_1"; a missing key gives an
            ' empty message.
            sTemp = GetLngStringValue(xmlDoc, "MSG_" & eMessageString)
        End If

        Dim oButtons As DI5_MessageBox.frmMessage.Msg_Buttons

        ' Button captions are all read from the language file, and the main form's font size is
        ' rounded to an integer.
        oButtons = obj.dimet_ShowMessageBox(sTemp, eIconType, eButtonType, gofrmMain.Font.Name, CInt(gofrmMain.Font.Size), FontStyle.Regular, _
                                        bLngBased, _
                                        GetLngStringValue(xmlDoc, "OK"), _
                                        GetLngStringValue(xmlDoc, "CANCEL"), _
                                        GetLngStringValue(xmlDoc, "APPLY"), _
                                        GetLngStringValue(xmlDoc, "DONE"), _
                                        GetLngStringValue(xmlDoc, "YES"), _
                                        GetLngStringValue(xmlDoc, "NO"), _
                                        GetLngStringValue(xmlDoc, "RETRY"), _
                                        sSource, _
                                        GetLngStringValue(xmlDoc, "YES_TO_ALL"), _
                                        bAttachEmail _
                                        )
        obj.Dispose()
        obj = Nothing
        Return oButtons
    End Function
#End Region

#Region "Prepares registry file keys"
    ''' <summary>
    ''' Matches enum constant with registry file sub keys
    ''' </summary>
    ''' <param name="eMruKey">MRU_KEY, enum constant</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String

        ' An unknown key returns "", which would then name an empty section.
        findMRUString = ""
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                findMRUString = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                findMRUString = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                findMRUString = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                findMRUString = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                findMRUString = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                findMRUString = "mru_templates"
        End Select

    End Function
#End Region

#Region "Loads MRU registry key"
    ''' <summary>
    ''' Gets recent files/folders from registry
    ''' </summary>
    ''' <param name="eMruKey">MRU_KEY, enum constant</param>
    ''' <remarks></remarks>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox)


        ' If the preference file is missing, the method returns before the combo box is cleared,
        ' so its old items remain.
        Dim iLoop As Integer
        Dim sMruKey As String = findMRUString(eMruKey)

        If Not System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) Then
            Exit Sub
        End If

        Dim INI4Pref As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)
        oCtrl.Items.Clear()

        With INI4Pref
            Try
                ' Each of slots mru1 to mru4 is kept only when Directory.Exists is true for its
                ' value. Otherwise the slot is blanked and the preference file is saved at once.
                For iLoop = 1 To 4

                    If .GetIniValue(sMruKey, "mru" & iLoop).Length > 0 Then
                        If System.IO.Directory.Exists(.GetIniValue(sMruKey, "mru" & iLoop)) Then
                            oCtrl.Items.Add(.GetIniValue(sMruKey, "mru" & iLoop))

                        Else
                            .SetIniValue(sMruKey, "mru" & iLoop, "")
                            .OutputFilename = gsDAAppPath & "/" & DA_APP_PREF_FILE
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With

        INI4Pref = Nothing

        ' The first remaining entry becomes the visible text.
        If (oCtrl.Items.Count > 0) Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If

    End Sub
#End Region

#Region "Sets Recent values"
    ''' <summary>
    ''' Sets MRU vairables
    ''' </summary>
    ''' <param name="eMruKey">MRU_KEY, enum constant</param>
    ''' <param name="sPath">string path to system file or folder</param>
    ''' <param name="oCtrl">Combobox object</param>
    ''' <param name="bSetvalue">to set control value to latest mru or not</param>
    ''' <remarks></remarks>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, _
                        ByVal sPath As String, _
                        ByRef oCtrl As ComboBox, _
                        Optional ByVal bSetvalue As Boolean = True)

        ' Updates the four-slot list for sPath in the preference file, then reloads the combo box
        ' when bSetvalue is True.
        Dim iLoop As Integer
        Dim sMruKey As String = findMRUString(eMruKey)
        Dim bInList As Boolean = False

        If Not System.IO.File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) Then
            Exit Sub
        End If

        Dim INI4Pref As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)

        With INI4Pref
            Try
                ' Matching ignores case, so "C:\A" and "c:\a" count as the same entry.
                For iLoop = 1 To 4
                    If .GetIniValue(sMruKey, "mru" & iLoop).Length > 0 Then

                        If .GetIniValue(sMruKey, "mru" & iLoop).ToUpper = sPath.ToUpper Then

                            bInList = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With

        With INI4Pref
            Try
                If bInList = False Then
                    ' For a new path the slots shift down, so [A,B,C,D] becomes [E,A,B,C] and D is
                    ' dropped.
                    For iLoop = 4 To 2 Step -1
                        .SetIniValue(sMruKey, "mru" & iLoop, .GetIniValue(sMruKey, "mru" & iLoop - 1))

                    Next
                    .SetIniValue(sMruKey, "mru1", sPath)

                Else
                    ' For a path already listed it swaps places with mru1, so choosing C in
                    ' [A,B,C,D] gives [C,B,A,D].
                    For iLoop = 1 To 4
                        Dim sTemp As String
                        If .GetIniValue(sMruKey, "mru" & iLoop).Length > 0 Then
                            If .GetIniValue(sMruKey, "mru" & iLoop).ToUpper = sPath.ToUpper Then
                                sTemp = .GetIniValue(sMruKey, "mru1")
                                .SetIniValue(sMruKey, "mru1", sPath)
                                .SetIniValue(sMruKey, "mru" & iLoop, sTemp)
                                Exit For
                            End If
                        End If
                    Next
                End If
                .OutputFilename = gsDAAppPath & "/" & DA_APP_PREF_FILE
                .Save()

                If bSetvalue = True Then
                    GetMRU(eMruKey, oCtrl)
                End If
            Catch ex As Exception
            End Try
        End With

        INI4Pref = Nothing

    End Sub
#End Region

#Region "Get language file object"
    Friend Function GetLanguageFile() As XmlDocument
        Dim xmlDocLanguageFile As XmlDocument = New XmlDocument

        Try
            ' Any failure, such as an empty or missing file or bad XML, is swallowed. An empty
            ' document is returned, so lookups on it give "". Each call loads the file from disk
            ' again.
            xmlDocLanguageFile.Load(System.IO.Path.Combine(LanguageFolder, LanguageFileName))
        Catch ex As Exception

        End Try

        GetLanguageFile = xmlDocLanguageFile
    End Function
#End Region

#Region "Sets right to left property setting"
    Friend Sub SetRtl()
        Dim xmlDoc As XmlDocument = GetLanguageFile()

        ' Only the value "rtl", in any case, turns right-to-left on.
        If GetLngStringValue(xmlDoc, "PAGEDIRECTION").ToLower = "rtl" Then
            RTL = True
        Else
            RTL = False
        End If
    End Sub
#End Region

#Region "Sets Navigation tooltip"
    'sets tooltips of navigation bar from selected xml file
    Public Sub SetNavigationToolTip(ByRef oXML As XmlDocument, _
                                    ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)

        ' oXML is ByRef, so a document loaded here is also handed back to the caller for reuse.
        If IsNothing(oXML) Then oXML = GetLanguageFile()

        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")
        End With

    End Sub
#End Region

#Region "Sets toolbar text"
    'sets toolbar button text from selected xml file
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, _
                                    ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)

        If IsNothing(oXML) Then oXML = GetLanguageFile()

        With oUC_DI5_ToolBar
            ' RTL must already be set by SetRtl, which main calls after loadForms.
            .diprop_RTL = RTL
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, GetLngStringValue(oXML, "New"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information_button, GetLngStringValue(oXML, "Information"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, GetLngStringValue(oXML, "Sort"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, GetLngStringValue(oXML, "Print"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, GetLngStringValue(oXML, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))
            .diprop_ShowToolTips = True

        End With

    End Sub
#End Region

End Module
