' Holds the program-wide state and helpers of the Windows Forms front end, and builds two ways
' depending on DX_IMPORT_COMMENTS. With it defined, Sub main settles the settings folder and the
' language, empties the temp folder and runs goFrmMain. The nine import steps live in ArrayForms
' and ArrayFormsName and are shown by name through FindAndDisplayThisAppForm and
' GetNavigationForm. Without it, LoadSystemFile and LoadPrefrences read da.xml and pref.xml beside
' the program, and SetFormsCollection fills one step array per module code; forms become MDI
' children of gfrmMain, tagged with that code, and are shown, hidden and closed by tag. Both
' builds share the list-view, grid, toolbar and message-box helpers, which take their captions
' from the language file, and the delete and update helpers, which build SQL with goDA_Queries and
' run it on goDT_DB.
Imports System
Imports System.Xml
Imports System.Data
Imports System.IO

Imports DI5_DB
Imports DI5_DAQuery
Imports DI5_MessageBox
Imports DI5_MessageBox.frmMessage
Imports DI5_INIFile
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports UtilityComp
Imports DI5_SelectionList
Imports System.Data.OleDb
Imports DI5_ToolBar
Imports DI5_NavigationBar

Module AppGeneral


#Region "API "

    ''' <summary>
    ''' One of two SendMessage overloads for the same user32 call: this one passes both message
    ''' parameters as plain integers, and ApplyColumnSort uses it for its first message to the list.
    ''' </summary>
    <DllImport("User32.dll")> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr

    End Function

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order for the native side. ApplyColumnSort
    ''' fills one of these per column and sends it by reference through the overload below.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
      Public Structure LVCOLUMN
        Public mask As Integer
        Public fmt As Integer
        Public cx As Integer
        Public pszText As IntPtr
        Public cchTextMax As Integer
        Public iSubItem As Integer
        Public iImage As Integer
        Public iOrder As Integer
    End Structure

    ''' <summary>
    ''' Same entry point as above, with lParam declared ByRef LVCOLUMN, so overload resolution picks
    ''' this one whenever an LVCOLUMN is passed and the structure is marshalled to the call.
    ''' </summary>
    <DllImport("User32", CharSet:=CharSet.Auto)> Public Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As IntPtr
    End Function
#End Region

#Region "Declarations"

#Region "Constants"
    ''' <summary>
    ''' An upper bound, not a count: ArrayFormsName and ArrayForms both run from 0 to 8, nine steps,
    ''' and loops that go to ITOTALFORMS or UBound include the last slot.
    ''' </summary>
    Public Const ITOTALFORMS As Integer = 8
    ''' <summary>
    ''' Row i holds step i, with the form class name in column 0 and its caption in column 1.
    ''' LoadForms fills it, and GetNavigationForm walks column 0 to find the next or previous step.
    ''' </summary>
    Public ArrayFormsName(ITOTALFORMS, 1) As String
    ''' <summary>
    ''' Slot of the step last shown. FindAndDisplayThisAppForm sets it from the form name and leaves
    ''' it unchanged for a name it does not know.
    ''' </summary>
    Public CurrentFormIndex As Integer = 0
    ''' <summary>
    ''' Form objects in the same slots as ArrayFormsName. FindAndDisplayThisAppForm recreates slots
    ''' 2 to 8 when the target form has been disposed.
    ''' </summary>
    Public ArrayForms(ITOTALFORMS) As Form

    ''' <summary>
    ''' Startup folder, read at module load. The MRU lists' pref.xml, bin/DX_Pref.xml and the temp
    ''' folder are all located under it.
    ''' </summary>
    Public gsAppPath As String = Application.StartupPath
    ''' <summary>
    ''' Empty until main sets it, and empty again whenever main or LoadSystemFile decides that the
    ''' folder or its da.xml is not there.
    ''' </summary>
    Public DAApplicationPath As String = String.Empty
    Public DataFolderPath As String = String.Empty
    ''' <summary>
    ''' Fixed at module load from gsAppPath. main empties it at start, and CheckTemperoryFolder
    ''' recreates it when it is missing.
    ''' </summary>
    Public TempFolderPath As String = gsAppPath & "/bin/temp"
    Public SrcDataBasePrefix As String = "UT_"

#End Region

#Region "Enums"
#If DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' findMRUString turns these keys into pref.xml section names. GetMRU, SetMRU and
    ''' GetOrSetDxLanguage only ever pass a key, never a section name.
    ''' </summary>
    Public Enum MRU_KEY
        MRU_DATABASES = 0
        MRU_TEMPLATES = 1
        MRU_SPREADSHEETS = 2
        MRU_DI4_DATABASES = 3
        MRU_LANGUAGE = 4
        MRU_REPORTS = 5
        MRU_SPS = 6
        MRU_SPO = 7
        MRU_DX_LANGUAGE = 8
        MRU_WDI = 9
        ' Step 1 of 014 names its two folder lists by these keys: the same sections as the
        ' spreadsheet and database lists.
        XLS_KEY = MRU_SPREADSHEETS
        MDB_KEY = MRU_DATABASES
    End Enum
#End If

    Public Enum DefaultFolders
        DATABASE = 1
        SPREADSHEETS = 2
    End Enum

    ''' <summary>
    ''' selectImageFile picks its file-dialog filter from this value.
    ''' </summary>
    Public Enum ImageFileType
        Icon = 0
        GIF = 1
        JPG = 2
        PNG = 3
    End Enum
    Public Enum ClassificationType
        Sector = 0
        Goal = 1
        CF = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
    End Enum


#End Region

    ''' <summary>
    ''' ShowMsg turns each value n into the language key 'MSG_n'. APPLICATION_ERROR is never looked
    ''' up that way; it shows the exception's own text instead.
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
        Sum_of_Weights_100 = 30
        Too_Many_Selections = 31
        File_In_Use = 32
    End Enum

#Region "Variables"

#Region "Common ADO Objects"

    Public IMPDataset As DataSet
    Public goIMP_QueriesSource As DI5_DAQuery.Queries
    Public goIMP_QueriesTarget As DI5_DAQuery.Queries
    ''' <summary>
    ''' Init_IMP_Objects disposes and clears both import connections.
    ''' LanguageTblInformationForImport reads the target connection.
    ''' </summary>
    Public goIMP_ConnectionTarget As DataBase
    Public goIMP_ConnectionSource As DataBase

#End Region

#Region "IMPORT Variables"
    Public gbIMP_Process As Boolean
    Public gbIMP_ChangeSelectionFile As Boolean
    Public gsIMP_Path As String
    Public gsTemp_Path As String
    Public gsIMP_Filename As String
    Public gsExcelfilePath As String
    Public gsExcelfilenames As String
    Public gbExcelorMDB As Boolean
    Public gbXmlFile As Boolean
    Public gbIMP_SelectedDatabase As Boolean
    Public gbIMP_Fileselected As Boolean
    Public giIMP_Log_Time As Integer
    Public giIMP_Log_Source As Integer
    Public giIMP_Log_Data As Integer
    Public gsAreaskiped As String
    Public gsAreaNotfound As String
    Public gsSubskiped As String
    Public gsTimeskiped As String
    Public gsDatakiped As String
    Public gsSourceskiped As String
    Public ImpDataTable As New DataTable()
    Public ImpNotesTable As New DataTable()
    Public ImpDataTableName As Object = "DataViewTable"
    Public ImpNotesTableName As Object = "NotesTable"
    Public IsTableStructureNeedsChange As Boolean = False
    Public DSet_DuplicateRec As New DataSet
    Public DTable_DuplicateRec As New DataTable
    Public schangedDataNIds As String = String.Empty
    Public gsIMP_StartTime As String
    Public GlobalFileIndex As Integer = 0
#End Region

#Region "COMMON Boolean & Value Type Variables"
    Public gsNoFileSelected As String
    Public gsCurrentApp As String
    Public gbDT_AppSaved As Boolean
    Public gbDL_AppSaved As Boolean
    Public gbDC_AppSaved As Boolean
    Public gbDE_AppSaved As Boolean
    Public gbMAP_AppSaved As Boolean

    Public gsCurrentDT_DB_File As String
    Public gsDTOpenFileLoc As String
    Public gsFldrSysFiles As String

#End Region

#Region "COMMON Folder Paths"

    Public gsFldrAdaptation As String ' Adaptation folder path of the Data Admin application
    Public gsFldrEditAdaptation As String ' Adaptation folder path of the Edit Adaptation application
    Public gsFldrImages As String ' Path of the images located in the adaptation folder
    Public gsFldrStock As String
    Public gsFldrGall As String
    Public gsFldrTemplates As String
    Public gsFldrLanguages As String
    Public gsFldrReports As String
    Public gsFldrDefData As String
    Public gsFldrExchange As String
    Public gsFldrDefSpreadsheets As String
    Public gsFldrContent As String
    Public gsIMPMappingFile As String

    Public gsDAModFile As String
    Public isImportProcessed As Boolean = False
    Public gbChangeDataview As Boolean = True


#End Region

#Region "COMMON Color Variables"

    Public gsLabelColor As String
    Public gsLabelSelColor As String
    Public gsSelListBGColor As String
    Public gsSeperatorColor As String

    Public goGridHdClr As Drawing.Color
    Public goGridForeClr As Drawing.Color
    Public goGridTxtBgClr As Drawing.Color

    Public gsButtonFont As String
    Public giButtonFontSize As Integer
    Public giButtonFontStyle As FontStyle

#End Region

#Region "COMMON Objects"
    ''' <summary>
    ''' Created in main before LoadForms, which makes every step form its MDI child. ClearObjects
    ''' sets its cursor while the program ends.
    ''' </summary>
    Public goFrmMain As frmMain


#End Region

#Region "COMMON DataBase objects"

    ''' <summary>
    ''' Most delete and update helpers below build their SQL with goDA_Queries and run it on
    ''' goDT_DB, so both must be set up before those helpers are called.
    ''' </summary>
    Public goDT_DB As DataBase ' Dev info database creation
    Public goDA_Queries As DI5_DAQuery.Queries ' Dev info database queries generation

    Public goDE_DB As DataBase ' Dev info language database creation
    Public goDE_Queries As DI5_DAQuery.Queries ' Dev info language database queries generation

    Public goDRC_queies As DI5_DAQuery.Queries ' Data Review And Correction queries generation
#End Region

#Region "Current Operation Variables"

    Public gsCurrentDE_Operation As String = ""
    Public gsCurrentDC_Operation As String = ""
    Public gsCurrentDT_Operation As String = ""
    Public gsCurrentDL_Operation As String = ""

#End Region

#Region "DT Variables"

    Public gsDT_LastActiveForm As String = "" ' To store last open form incase of database creation

#End Region

#Region "Mnu_Control Variables"

    Public gsMnu_CurrentControl As String = ""

#End Region

#Region "Form Navigation variable "

    Public gsDE_LastActiveForm As String = ""
    Public gsDL_LastActiveForm As String = ""
    Public gsDC_LastActiveForm As String = ""
    Public gsDSR_LastActiveForm As String = ""
    Public gsDBC_LastActiveForm As String = ""

    Public gsDU_LastActiveForm As String = ""


    Public gsMAP_LastActiveForm As String = ""
    Public gsMDU_LastActiveForm As String = ""
    Public gsMDO_LastActiveForm As String = ""

#End Region

#Region "Preferences"

    Public gsAppVer As String
    Public gsAppLng As String
    Public gsAppLngCode As String
    Public gsAppFontName As String
    Public giAppFontStyle As FontStyle
    Public giAppFontSize As Integer
    Public goGlobalColor As Drawing.Color
    Public gbGlobalColorShow As Boolean
    Public gsDG_LastActiveForm As String = "" ' Stores the last active form in Dynamic Grid
    Public gsREG_LastActiveForm As String = "" ' Stores the last active form in Region
    Public gsREC_SRC_LastActiveForm As String = ""
    Public gsDCR_LastActiveForm As String = ""
    Public gsEXP_LastActiveForm As String = "" ' Stores the last active form in Export
    Public gsSPT_LastActiveForm As String = "" ' Stores the last active form in sp templates
    Public gsIMP_LastActiveForm As String = "" ' Stores the last active form in Import
    Public gsUPLD_LastActiveForm As String = ""
    Public gsSPL_LastActiveForm As String = ""
    Public gsOG_LastActiveForm As String = "" ' Stores the last active form in Online gallery
    Public gsVALID_LastActiveForm As String = ""
    Public gsDRC_LastActiveForm As String = ""
    ''' <summary>
    ''' gArrDI5Tables_Lng has sixteen slots (0 to 15). TransformTemplateTables skips the slots that
    ''' are left Nothing.
    ''' </summary>
    Public gArrDI5Tables(10) As String
    Public gArrDI5Tables_Lng(15) As String

#End Region

#Region "COMMON Prog Filesp and path"

    ' Declare path and file string
    Public gbPiSpellChecker As Boolean
    Public gbPiFindAndReplace As Boolean
    Public gbPiOnlineGallery As Boolean

    Public gbSDMX As Boolean
    Public gbBigToolBar As Boolean

#End Region

#End Region

#Region "Variables For Template Manager"
    Public giTemplateTempFileIndex As Integer = 1
    ''' <summary>
    ''' Starts True. LoadPrefrences keeps that value when pref.xml's pisp2 entry is empty.
    ''' </summary>
    Public gbPiSP2 As Boolean = True ' variable to enable or disable data administration
#End Region

#Region "Variables For Dx DB Viewer "
    ''' <summary>
    ''' Passed to every message box through diprop_SetRTL, and to each new tab's Mirrored setting.
    ''' </summary>
    Public gbRTL As Boolean = False

#End Region

#If DX_IMPORT_COMMENTS Then
    Public gsAppName As String = "DX Import Comments"
    ' Step 2 is 003's frmIMP_SelectDataBase, which names the step array, the temp folder and the
    ' main window as 003 does: here they are 014's ArrayFormsName, TempFolderPath and goFrmMain.
    Public garrIMPForms As String(,) = ArrayFormsName
    Public gsFldrTemp As String = TempFolderPath
    Public ReadOnly Property gfrmMain As frmMain
        Get
            Return goFrmMain
        End Get
    End Property
#Else
    Public gsAppName As String
#End If

#Region " Subs and Functions"

#If DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Entry point of the import build. It settles DAApplicationPath and the language, reads da.xml
    ''' and pref.xml, resets the temp folder, builds the step forms and runs goFrmMain, in that
    ''' order.
    ''' </summary>
    <STAThread()> _
    Sub main()
        Dim sArgAppString() As String
        Dim lstrEnvCmdLine As String
        Dim lcharQuoteChar As Char

        sArgAppString = DevInfo.GetDACommandLineArgs(System.Environment.CommandLine)
        gsAppLng = ""
        gsAppLngCode = ""

        ' goFrmMain is created before anything reads it. goGlobalColor starts as its ForeColor and
        ' is replaced later if pref.xml is read.
        goFrmMain = New frmMain
        gsCurrentApp = "IMP"
        goDA_Queries = New DI5_DAQuery.Queries
        goGlobalColor = goFrmMain.ForeColor
        ' Find the path of data administrator from the registry

        lstrEnvCmdLine = Environment.CommandLine
        lcharQuoteChar = CChar("*")


        ' Single instance: when another process with this executable's name is running, this one
        ' exits before the main window is run.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Dim p As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        End If
        ' Positions 0, 1 and 2 of the parsed arguments are DAApplicationPath, the language name
        ' and the language code, and an empty entry keeps the default. When the helper returns an
        ' array, it must hold at least three entries, because all three are indexed.
        If Not IsNothing(sArgAppString) Then
            If sArgAppString(0).Length > 0 Then
                DAApplicationPath = sArgAppString(0)
            End If
            If sArgAppString(1).Length > 0 Then
                gsAppLng = sArgAppString(1)
            End If

            If sArgAppString(2).Length > 0 Then
                gsAppLngCode = sArgAppString(2)
            End If
        End If
        Try
            ' DAApplicationPath is taken from the command line first, then from the lookup helper,
            ' then from a fixed default folder. Whatever results is checked below with
            ' Directory.Exists and cleared when the folder is not there.
            If DAApplicationPath = "" Then
                DAApplicationPath = DevInfo.GetDevInfoDataAdminPath
            End If

            If DAApplicationPath.Trim.Length = 0 Then
                DAApplicationPath = "C:\devinfo\DevInfo 5.0 Data Admin"
            End If

            If DAApplicationPath = "" Then Exit Sub

            ' Without a language argument, the defaults are the English name and the code 'en'.
            ' GetOrSetDxLanguage may replace gsAppLng from bin/DX_Pref.xml, and the code is then
            ' rebuilt from the new name.
            If gsAppLng.Length = 0 Then
                gsAppLngCode = "en"
                gsAppLng = "DI_English [en]"

                GetOrSetDxLanguage()
                If gsAppLng.Length > 0 Then
                    ' The code is the bracketed part of the name: 'DI_English [en]' gives '[en]',
                    ' and removing the brackets and spaces leaves 'en'. A name with no '[' makes
                    ' Substring throw, and the Catch below then clears DAApplicationPath.
                    gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                    gsAppLngCode = gsAppLngCode.Replace("[", "")
                    gsAppLngCode = gsAppLngCode.Replace("]", "")
                    gsAppLngCode = gsAppLngCode.Replace(" ", "")
                End If
            End If
            gsFldrLanguages = DAApplicationPath & "/Language/"

            ' LoadPrefrences runs after LoadSystemFile and overwrites gsAppLng with pref.xml's
            ' app_lng. It has no handler of its own, so a font value that CInt rejects lands in
            ' the Catch below and clears DAApplicationPath.
            If Directory.Exists(DAApplicationPath) Then
                LoadSystemFile()
                LoadPrefrences()
            Else
                DAApplicationPath = ""
            End If
        Catch ex As Exception
            DAApplicationPath = ""
        End Try

        ' Leftovers from an earlier run are deleted file by file, then the folder itself.
        ' Directory.Delete is not recursive here, so a subfolder makes it throw; that error is
        ' swallowed and the folder stays.
        If Directory.Exists(TempFolderPath) Then
            Try
                Dim oTempFolder As New IO.DirectoryInfo(TempFolderPath)
                Dim oFileN As IO.FileInfo
                For Each oFileN In oTempFolder.GetFiles
                    oFileN.Delete()
                Next
                Directory.Delete(TempFolderPath)
            Catch ex As Exception
            End Try

        End If

        ' CreateDirectory does nothing when the folder survived the cleanup, so TempFolderPath
        ' exists from this point on either way.
        Directory.CreateDirectory(TempFolderPath)

        ' The forms are built after goFrmMain exists, because LoadForms makes each one an MDI
        ' child of it. They are also built after the language is settled, because their captions
        ' come from the language file.
        LoadForms()

        ' Runs the message loop on goFrmMain until it closes. LoadForms shows none of the step
        ' forms itself.
        Application.Run(goFrmMain)

    End Sub
#End If

    ''' <summary>
    ''' Creates TempFolderPath only when it is missing, so a caller can run this before writing temp
    ''' files without losing files already there.
    ''' </summary>
    Public Sub CheckTemperoryFolder()
        If Not Directory.Exists(TempFolderPath) Then
            Directory.CreateDirectory(TempFolderPath)
        End If
    End Sub

#If DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Maps a key to its section name. Keys with no Case here (MRU_SPS, MRU_SPO, MRU_DX_LANGUAGE,
    ''' MRU_WDI) return the initial empty string. XLS_KEY and MDB_KEY equal the spreadsheet and
    ''' database values, so they share those sections.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As AppGeneral.MRU_KEY) As String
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

    ''' <summary>
    ''' Fills oCtrl from slots mru1 to mru4 of the key's section in pref.xml under gsAppPath, which
    ''' is the program folder, not DAApplicationPath. Only entries that name an existing directory
    ''' are listed, in slot order. An exception stops the loop and keeps what was already added.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox)

        Dim sRegValue As String
        Dim iCount As Integer
        sRegValue = findMRUString(eMruKey)

        Dim oIniFile As DI5_IniFileReader
        oIniFile = New DI5_IniFileReader(gsAppPath & "/pref.xml")
        oCtrl.Items.Clear()
        With oIniFile
            Try
                For iCount = 1 To 4
                    If .GetIniValue(sRegValue, "mru" & iCount).Length > 0 Then
                        If IO.Directory.Exists(.GetIniValue(sRegValue, "mru" & iCount)) Then
                            oCtrl.Items.Add(.GetIniValue(sRegValue, "mru" & iCount))
                        Else
                            ' A stale entry is blanked and pref.xml is written at once, one save
                            ' per stale slot, so the file loses the same entries the combo leaves
                            ' out.
                            .SetIniValue(sRegValue, "mru" & iCount, "")
                            .OutputFilename = gsAppPath & "/pref.xml"
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End With
        oIniFile = Nothing

        ' The first listed entry becomes the combo text. With no valid entry, the text stays as it
        ' was.
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = CStr(oCtrl.Items(0))
        End If
    End Sub

    ''' <summary>
    ''' Records sPath as the most recent entry of the key's four-slot list in pref.xml, then
    ''' refreshes oCtrl through GetMRU unless bSetvalue is False. Existing entries are matched
    ''' without regard to case, and sPath is stored in the case it was given.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True)
        Dim bIsValAlreadyInMRU As Boolean = False
        Dim sRegValue As String
        Dim iCount As Integer

        sRegValue = findMRUString(eMruKey)
        bIsValAlreadyInMRU = False

        Dim oIniFile As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")

        With oIniFile
            Try
                ' This first pass only finds out whether sPath is already listed. Errors from the
                ' reader leave bIsValAlreadyInMRU False, so the path is then treated as new.
                For iCount = 1 To 4
                    If .GetIniValue(sRegValue, "mru" & iCount).Length > 0 AndAlso _
                        .GetIniValue(sRegValue, "mru" & iCount).ToUpper = sPath.ToUpper Then
                        bIsValAlreadyInMRU = True
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
        End With

        Try
            With oIniFile

                If Not bIsValAlreadyInMRU Then
                    'Bottom to top shift
                    For iCount = 4 To 2 Step -1
                        ' Walks from slot 4 down so each slot is read before it is overwritten:
                        ' [A,B,C,D] plus E gives [E,A,B,C], and D is dropped. Blanks shift along
                        ' too, so [A,B,,] plus E gives [E,A,B,].
                        .SetIniValue(sRegValue, "mru" & iCount, _
                         .GetIniValue(sRegValue, "mru" & iCount - 1))
                    Next
                    .SetIniValue(sRegValue, "mru1", sPath)
                Else
                    ' An entry already in the list swaps places with slot 1 rather than moving up:
                    ' [A,B,C,D] with C gives [C,B,A,D]. When the entry is already in slot 1, the
                    ' swap writes the same values back.
                    For iCount = 1 To 4
                        If .GetIniValue(sRegValue, "mru" & iCount).Length > 0 AndAlso _
                        .GetIniValue(sRegValue, "mru" & iCount).ToUpper = sPath.ToUpper Then
                            Dim sTmp As String = .GetIniValue(sRegValue, "mru1")
                            .SetIniValue(sRegValue, "mru1", sPath)
                            .SetIniValue(sRegValue, "mru" & iCount, sTmp)
                            Exit For
                        End If
                    Next
                End If

                .OutputFilename = gsAppPath & "/pref.xml"
                .Save()
            End With
            ' GetMRU reopens the file just saved and blanks entries that are not existing
            ' directories. A path to a file is therefore stored here and then removed by the
            ' refresh.
            If bSetvalue Then
                GetMRU(eMruKey, oCtrl)
            End If

        Catch ex As Exception
        End Try
        oIniFile = Nothing

    End Sub
#End If

#End Region

#If DX_IMPORT_COMMENTS Then
#Region "GetOrSetDxLanguage"

    ''' <summary>
    ''' Reads the saved language name from bin/DX_Pref.xml under gsAppPath into gsAppLng. With no
    ''' file, or an empty stored value, gsAppLng keeps what main set. When the read throws, bExit
    ''' turns False and the current gsAppLng is written back to the file.
    ''' </summary>
    Public Sub GetOrSetDxLanguage()
        Dim bExit As Boolean
        Dim sRegValue As String
        Dim sPrefFile As String
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader
        sRegValue = findMRUString(MRU_KEY.MRU_DX_LANGUAGE)

        sPrefFile = gsAppPath & "/bin/DX_Pref.xml"

        bExit = True

        If Not IO.File.Exists(sPrefFile) Then
            Exit Sub
        Else
            oIniFile = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        End If

        With oIniFile
            Try
                If .GetIniValue(sRegValue, "dx_language").Length > 0 Then
                    gsAppLng = .GetIniValue(sRegValue, "dx_language")
                End If
            Catch ex As Exception
                bExit = False
            End Try


            Try
                If Not bExit Then
                    .SetIniValue(sRegValue, "dx_language", gsAppLng)
                    .OutputFilename = sPrefFile
                    .Save()
                End If

            Catch ex As Exception

            End Try
        End With
        oIniFile = Nothing
    End Sub

#End Region
#End If


#Region "For Dx Form "

#If DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Pairs each of the nine slots with its form class name and caption, then creates every form
    ''' as a borderless MDI child of goFrmMain that fills its client area. The first seven captions
    ''' come from the keys IMP_STEP_1 to IMP_STEP_7; the last two are fixed English text.
    ''' </summary>
    Private Sub LoadForms()
        Dim iCount As Integer
        Dim xmlLngDoc As XmlDocument = GetLanguageFile("")
        ArrayFormsName(0, 0) = "frmIMP_SelectFile" : ArrayFormsName(0, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_1")
        ArrayFormsName(1, 0) = "frmIMP_SelectDataBase" : ArrayFormsName(1, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_2")
        ArrayFormsName(2, 0) = "frmIMP_IndMatch" : ArrayFormsName(2, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_3")
        ArrayFormsName(3, 0) = "frmIMP_UnitMatch" : ArrayFormsName(3, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_4")
        ArrayFormsName(4, 0) = "frmIMP_SGMatch" : ArrayFormsName(4, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_5")
        ArrayFormsName(5, 0) = "frmIMP_IUSMatch" : ArrayFormsName(5, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_6")
        ArrayFormsName(6, 0) = "frmIMP_AreaMatch" : ArrayFormsName(6, 1) = GetLngStringValue(xmlLngDoc, "IMP_STEP_7")
        ArrayFormsName(7, 0) = "frmIMP_NotesPrefrence" : ArrayFormsName(7, 1) = "Step 8 - Notes Selection"
        ArrayFormsName(8, 0) = "frmIMP_Process" : ArrayFormsName(8, 1) = "Step 9 - Process"


        ArrayForms(0) = New frmIMP_SelectFile()
        ArrayForms(1) = New frmIMP_SelectDataBase()
        ArrayForms(2) = New frmIMP_IndMatch()
        ArrayForms(3) = New frmIMP_UnitMatch()
        ArrayForms(4) = New frmIMP_SGMatch()
        ArrayForms(5) = New frmIMP_IUSMatch()
        ArrayForms(6) = New frmIMP_AreaMatch()
        ArrayForms(7) = New frmIMP_NotesPrefrence()
        ArrayForms(8) = New frmIMP_Process()
        ' UBound(ArrayForms) equals ITOTALFORMS, so all nine forms get the same MDI setup. None of
        ' them is shown here.
        For iCount = 0 To UBound(ArrayForms)
            ArrayForms(iCount).MdiParent = goFrmMain
            ArrayForms(iCount).Dock = DockStyle.Fill
            ArrayForms(iCount).FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Next
    End Sub
#End If

    ''' <summary>
    ''' Finds sCurtFrmName in column 0 of arrForms, ignoring case, and returns a neighbour's name:
    ''' the next one when sOrder is 'NEXT', and the previous one for any other sOrder.
    ''' </summary>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        Dim sFrmName As String = String.Empty
        Dim sPrevName As String = String.Empty
        Dim IsFound As Boolean
        Dim iCount As Integer
        ' Trace with steps A, B, C. Current B gives C for NEXT and A for the previous step.
        ' Current A gives '' for the previous step. Current C gives C itself for NEXT, because the
        ' loop ends with no later row. A name that is not in the list gives the last name in both
        ' directions.
        For iCount = 0 To UBound(arrForms)
            sFrmName = arrForms(iCount, 0)

            If IsFound Then
                Exit For
            ElseIf arrForms(iCount, 0).ToLower = sCurtFrmName.ToLower Then
                IsFound = True
            Else
                sPrevName = arrForms(iCount, 0)
            End If
        Next

        If sOrder = "NEXT" Then
            Return sFrmName
        Else
            Return sPrevName
        End If
    End Function

#If DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Maps a step form name, in exact case, to its slot, then shows that form and brings it to the
    ''' front. A name that is not in the list leaves CurrentFormIndex unchanged, so the current step
    ''' is shown again.
    ''' </summary>
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)
        Dim iCount As Integer
        Select Case sFrmName
            Case "frmIMP_SelectFile"
                CurrentFormIndex = 0
            Case "frmIMP_SelectDataBase"
                CurrentFormIndex = 1
            Case "frmIMP_IndMatch"
                CurrentFormIndex = 2
            Case "frmIMP_UnitMatch"
                CurrentFormIndex = 3
            Case "frmIMP_SGMatch"
                CurrentFormIndex = 4
            Case "frmIMP_IUSMatch"
                CurrentFormIndex = 5
            Case "frmIMP_AreaMatch"
                CurrentFormIndex = 6
            Case "frmIMP_NotesPrefrence"
                CurrentFormIndex = 7
            Case "frmIMP_Process"
                CurrentFormIndex = 8
        End Select
        ' Closing a shown form disposes it. When the target is disposed, slots 2 to 8 are all
        ' recreated with the same MDI setup as LoadForms, while slots 0 and 1 keep their forms and
        ' whatever those forms hold.
        If ArrayForms(CurrentFormIndex).IsDisposed Then
            ArrayForms(2) = New frmIMP_IndMatch()
            ArrayForms(3) = New frmIMP_UnitMatch()
            ArrayForms(4) = New frmIMP_SGMatch()
            ArrayForms(5) = New frmIMP_IUSMatch()
            ArrayForms(6) = New frmIMP_AreaMatch()
            ArrayForms(7) = New frmIMP_NotesPrefrence()
            ArrayForms(8) = New frmIMP_Process()
            For iCount = 2 To UBound(ArrayForms)
                ArrayForms(iCount).MdiParent = goFrmMain
                ArrayForms(iCount).Dock = DockStyle.Fill
                ArrayForms(iCount).FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Next
        End If
        ArrayForms(CurrentFormIndex).Show()
        ArrayForms(CurrentFormIndex).BringToFront()
    End Sub

    ''' <summary>
    ''' 003's call form (module code, form name in any case), used by the shared step 2: 014 has
    ''' one module, the import, so the form is looked up by name in its step array.
    ''' </summary>
    Public Sub FindAndDisplayThisAppForm(ByVal sAppName As String, ByVal sFrmName As String)
        Dim iCount As Integer
        ' sAppName is not read. A case-insensitive match is replaced by the stored spelling, so
        ' 'frmimp_areamatch' becomes 'frmIMP_AreaMatch' before the exact-case Select Case runs.
        For iCount = 0 To ITOTALFORMS
            If String.Compare(ArrayFormsName(iCount, 0), sFrmName, True) = 0 Then sFrmName = ArrayFormsName(iCount, 0)
        Next
        FindAndDisplayThisAppForm(sFrmName)
    End Sub
#End If

#End Region

#If DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Ends the application. With bAskToSave False it exits at once. Otherwise it asks
    ''' Confirm_to_exit with Yes and No buttons and exits only when ShowMsg returns 6; any other
    ''' answer falls through to the Boolean default, False, and the caller keeps running.
    ''' </summary>
    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean
        If Not bAskToSave Then
            goFrmMain.Cursor = Windows.Forms.Cursors.WaitCursor
            Application.Exit()
            Return True
        End If

        If ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True) = 6 Then

            goFrmMain.Cursor = Windows.Forms.Cursors.WaitCursor
            Application.Exit()
            Return True
        End If
    End Function
#End If

#Region "Load Pref & System File"
#If DX_IMPORT_COMMENTS Then

    ''' <summary>
    ''' Reads da.xml in DAApplicationPath and joins the folder and file values onto that path with
    ''' '/'. For example, a templates value T gives DAApplicationPath &amp; '/T/'. A missing file
    ''' clears DAApplicationPath, and main then treats the folder as not found.
    ''' </summary>
    Public Sub LoadSystemFile()
        Dim oIniFile As DI5_IniFileReader

        If Not IO.File.Exists(DAApplicationPath & "/da.xml") Then
            DAApplicationPath = "" ' Data admin is nolonger existing any more
            Exit Sub
        End If


        oIniFile = New DI5_IniFileReader(DAApplicationPath & "/da.xml")

        With oIniFile
            Try
                DataFolderPath = .GetIniValue("locations", "def_data_folder")
                ' 014 reads these three but its first copy never set them: the Data Admin's
                ' template folder, spreadsheet folder (import logs) and import mapping file.
                gsFldrTemplates = DAApplicationPath & "/" & .GetIniValue("locations", "templates") & "/"
                gsFldrDefSpreadsheets = DAApplicationPath & "/" & .GetIniValue("locations", "def_spreadsheet_folder") & "/"
                gsIMPMappingFile = DAApplicationPath & "/" & .GetIniValue("locations", "system") & "/" & .GetIniValue("file_names", "imp_mapping_file")
                gsButtonFont = .GetIniValue("command_buttons", "font")
                ' CInt throws on an empty or non-numeric size or style. The Catch shows that
                ' error, and the values after the failing one stay unset.
                giButtonFontSize = CInt(.GetIniValue("command_buttons", "size"))
                giButtonFontStyle = CInt(.GetIniValue("command_buttons", "style"))
            Catch ex As System.Exception
                ShowErrorMessage(ex)
            Finally
                oIniFile = Nothing
            End Try
        End With
    End Sub

    ''' <summary>
    ''' When pref.xml is absent, only the global colour is set, to black. The font name, size and
    ''' style stay unset, and SetSelectionList then keeps the list's own font.
    ''' </summary>
    Public Sub LoadPrefrences()
        Dim sPrefFile As String
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader

        ' pref.xml is read from DAApplicationPath here, while the MRU lists use the pref.xml in
        ' gsAppPath. There is no handler, so a fontstyle or fontsize that CInt cannot convert
        ' throws to the caller.
        sPrefFile = DAApplicationPath & "/pref.xml"
        If Not IO.File.Exists(sPrefFile) Then
            goGlobalColor = Color.Black
            Exit Sub
        Else
            oIniFile = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        End If

        With oIniFile
            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
            gsAppLng = .GetIniValue("language", "app_lng")
            ' InStr gives the 1-based position of '[' to Mid: 'DI_English [en].xml' gives
            ' '[en].xml', which the next lines reduce to 'en'. When there is no '[', InStr returns
            ' 0 and Mid throws on a start of 0.
            gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "["))
            gsAppLngCode = gsAppLngCode.Replace("[", "")
            gsAppLngCode = gsAppLngCode.Replace("]", "")
            gsAppLngCode = gsAppLngCode.Replace(".xml", "")
            gsAppLngCode = gsAppLngCode
            ' GetRTL runs once gsAppLng and gsAppLngCode hold the language from the file.
            GetRTL()
            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
            ' FromHtml accepts forms such as '#FF0000' or a colour name. SetGridGlobalItem and
            ' CheckGlobalItemSelected paint global cells with this colour.
            goGlobalColor = ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))

        End With
        oIniFile = Nothing
    End Sub

#Else
    ' Part 003 reads its settings in LoadSystemFile and LoadPrefrences further down.
#End If

#End Region

#Region "ListView Drag and Drop"
    ''' <summary>
    ''' Drop handler: the dragged data is read in the first format it offers and cast to a list-view
    ''' item collection, and AddSel adds each item to the target list using its Tag and first-column
    ''' text. A cast or item failure is swallowed, so nothing further is added from that point on.
    ''' </summary>
    Public Sub lstDragDrop(ByVal oObject As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim olistItem As ListViewItem
        Dim lstDragitemcol As ListView.ListViewItemCollection
        Dim lstAvlble As ListView
        Try
            lstAvlble = CType(oObject, System.Windows.Forms.ListView)
            lstDragitemcol = CType(e.Data.GetData(e.Data.GetFormats()(0), True), System.Windows.Forms.ListView.ListViewItemCollection)
            For Each olistItem In lstDragitemcol
                AddSel(olistItem.Tag.ToString, olistItem.SubItems(0).Text, lstAvlble)
            Next
        Catch ex As System.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Adds one row unless an item with the same Tag is already in lstvw. The row's own text is a
    ''' single space with image 6, and sSubItem goes into the second column, so the first column
    ''' shows only the image.
    ''' </summary>
    Public Sub AddSel(ByVal sTag As String, ByVal sSubItem As String, ByVal lstvw As ListView)
        Dim oLstItem As New ListViewItem()

        If CheckDuplicate(sTag, lstvw) Then
        Else
            oLstItem.ImageIndex = 6
            oLstItem.SubItems.Add(sSubItem)
            oLstItem.Tag = sTag
            oLstItem.Text = " "
            lstvw.Items.Add(oLstItem)
        End If
        lstvw.Refresh()
    End Sub

    ''' <summary>
    ''' Starts a drag from a list with its selected items as the data, and allows every drop effect.
    ''' </summary>
    Public Sub lstDragDropGrid(ByVal oObject As Object)
        Dim lstsel As ListView
        lstsel = CType(oObject, System.Windows.Forms.ListView)
        lstsel.DoDragDrop(lstsel.SelectedItems, DragDropEffects.All)
    End Sub

    ''' <summary>
    ''' Text data gets Copy when KeyState is 1 and Move otherwise. Any other data gets All, so drops
    ''' from other lists are accepted.
    ''' </summary>
    Public Sub lstDragEnter(ByVal oObje As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' True when some item's Tag equals oTag. The Tags are compared with late-bound '=', so the
    ''' string '5' matches another item's string '5'. No match returns Nothing, which is False for a
    ''' Boolean.
    ''' </summary>
    Public Function CheckDuplicate(ByVal oTag As Object, ByVal lstsel As ListView) As Boolean
        Dim oLstItem As ListViewItem
        For Each oLstItem In lstsel.Items
            If oLstItem.Tag = oTag Then Return True
        Next
        Return Nothing
    End Function

#End Region

#Region "ListView Properties"
    ''' <summary>
    ''' Resets a list to an empty details view with no columns, so callers add their columns afresh.
    ''' Check boxes are turned on only when icheckbox is 0; any other value leaves CheckBoxes as it
    ''' was rather than turning them off.
    ''' </summary>
    Public Sub SetListProperties(ByVal lstVw As ListView, Optional ByVal icheckbox As Integer = 0)
        With lstVw
            .View = System.Windows.Forms.View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            If icheckbox = 0 Then .CheckBoxes = True
            .FullRowSelect = True
            .GridLines = False
            .Sorting = SortOrder.Ascending
            .HideSelection = False
            .Alignment = ListViewAlignment.Left
            .Items.Clear()
            .Columns.Clear()

        End With
    End Sub

#End Region

#Region "ctrl+A Functionality in ListView"
    ''' <summary>
    ''' Checks every item in the list, as a Ctrl+A handler does.
    ''' </summary>
    Public Sub CtrlACheck(ByVal osender As ListView)
        Dim lstItem As New ListViewItem
        For Each lstItem In osender.Items
            lstItem.Checked = True
        Next
    End Sub
#End Region

#Region "Apply ColumnHeader sorting"
    ''' <summary>
    ''' Flips the list between ascending and descending on every call, whatever column is clicked,
    ''' and sorts by ColNum through ColumnSorter. It then sets the header images: 4 on the sorted
    ''' column after a switch to descending, 3 after a switch to ascending, and -1 on every other
    ''' column. For example, an ascending list clicked on column 2 becomes descending, and column 2
    ''' gets image 4.
    ''' </summary>
    Public Sub ApplyColumnSort(ByVal lst As ListView, ByVal ColNum As Integer)
        Dim Result As IntPtr
        Dim i As Integer
        Dim ArrowDirection As Int32
        Dim Result2 As IntPtr
        Dim lvc As LVCOLUMN
        With lst
            If .Sorting = SortOrder.Ascending Then
                .Sorting = SortOrder.Descending
                ArrowDirection = 4
            Else
                .Sorting = SortOrder.Ascending
                ArrowDirection = 3
            End If
            .ListViewItemSorter = New ColumnSorter(.Sorting, ColNum)
            .Sort()
        End With
        ' The first message goes to the list with zero arguments. The loop then sends one LVCOLUMN
        ' per column index, by reference.
        Result = SendMessage(lst.Handle, 4127, 0, 0)
        For i = 0 To lst.Columns.Count - 1
            ' Every column gets the same mask and format, and its width, text and order fields are
            ' zeroed; only iImage differs from one column to the next.
            lvc.mask = &H1 Or &H10
            lvc.fmt = &H800
            If i = ColNum Then
                lvc.iImage = ArrowDirection
            Else
                lvc.iImage = -1
            End If
            lvc.cchTextMax = 0
            lvc.cx = 0
            lvc.iOrder = 0
            lvc.iSubItem = 0
            lvc.pszText = IntPtr.Zero
            Result2 = SendMessage(lst.Handle, 4122, i, lvc)
        Next

    End Sub
#End Region

#Region "ClearLstviewSelection"
    ''' <summary>
    ''' Unchecks each checked item and leaves unchecked items untouched.
    ''' </summary>
    Public Sub ClearlstViewSelection(ByVal lstChkSel As ListView)
        Dim lstItem As ListViewItem
        For Each lstItem In lstChkSel.CheckedItems
            lstItem.Checked = False
        Next
    End Sub


#End Region

#Region "Status bar Progress"
    Public goStatusBar As New ProgressStatus
    ''' <summary>
    ''' Shows the shared status-bar progress bar with the given range; its Value is not changed
    ''' here.
    ''' </summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub
#End Region

#Region "Navigation Bar"
    ''' <summary>
    ''' Captions the navigation bar's four buttons from the language keys Cancel, Back, Next and
    ''' Finish, and turns tooltips on.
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
#End Region

#Region "Selection List"
    ''' <summary>
    ''' Sets the list font only when giAppFontSize is above zero, then sets the seven captions from
    ''' the language file. SetListsLayout runs last, after every caption is in place.
    ''' </summary>
    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            If giAppFontSize > 0 Then
                .diprop_Font = New Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle))
            End If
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
#End Region

#Region "TollBar"
    ''' <summary>
    ''' Includes procedure for Setting the ToolButtons Tool Tip text
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)
        With oUC_DI5_ToolBar
            ' The bar is always set to big here, whatever gbBigToolBar holds. Search is shown, and
            ' diMet_LoadToolBarButtons runs only after every text and flag has been set.
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Search_button, True)

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, GetLngStringValue(oXML, "New"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ID_BTN_TB_DETAILS, GetLngStringValue(oXML, "Information"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, GetLngStringValue(oXML, "Sort"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, GetLngStringValue(oXML, "Print"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, GetLngStringValue(oXML, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))

            .diprop_ShowToolTips = True
            .diprop_BigToolBar = True
            .diMet_LoadToolBarButtons()
        End With
    End Sub
#End Region

#Region "Grid Procedures"

#Region "Check whether the grid cell is blank"
    ''' <summary>
    ''' True when the cell's Text is Nothing or empty; iRow indexes the grid's top-level Rows.
    ''' Otherwise the function returns Nothing, which is False.
    ''' </summary>
    Public Function IsGridCellBlank(ByVal oUltraGrid As UltraGrid, ByVal iRow As Integer, ByVal iCol As Integer) As Boolean
        Dim sValue As String
        sValue = oUltraGrid.Rows(iRow).Cells(iCol).Text
        If IsNothing(sValue) OrElse sValue = "" Then Return True Else Return Nothing
    End Function

#End Region

#Region "Generate New GUID to selected grid cell if it is blank"
    ''' <summary>
    ''' Puts GetGUID's value into the cell only when IsGridCellBlank reports it empty, so an id
    ''' already in the cell is kept.
    ''' </summary>
    Public Function GenerateNewGUID(ByVal oUltraGrid As UltraGrid, ByVal iRow As Integer, ByVal iCol As Integer) As Boolean
        If IsGridCellBlank(oUltraGrid, iRow, iCol) Then
            oUltraGrid.Rows(iRow).Cells(iCol).Value = GetGUID()
        End If
    End Function
#End Region

#Region "Set Grid Global Item"
    ''' <summary>
    ''' When the row's flag cell in iGlobalItemCol is true (DBNull counts as false), the cell in
    ''' iGlobalAffectedCol gets goGlobalColor and becomes ActivateOnly, which lets it be focused but
    ''' not edited. IgnoreRowColActivation makes that cell setting win over any row or column
    ''' activation. Rows that are not flagged are left as they are, not reset.
    ''' </summary>
    Public Function SetGridGlobalItem(ByVal oUltraGrid As UltraGrid, ByVal iRow As Integer, ByVal iGlobalItemCol As Integer, ByVal iGlobalAffectedCol As Integer) As Boolean
        Dim oUltraGridRow As UltraGridRow
        oUltraGridRow = oUltraGrid.Rows(iRow)

        If Not IsDBNull(oUltraGridRow.Cells(iGlobalItemCol).Value) AndAlso CBool(oUltraGridRow.Cells(iGlobalItemCol).Value) Then
            oUltraGridRow.Cells(iGlobalAffectedCol).Appearance.ForeColor = goGlobalColor
            oUltraGridRow.Cells(iGlobalAffectedCol).Activation = Activation.ActivateOnly
            oUltraGridRow.Cells(iGlobalAffectedCol).IgnoreRowColActivation = True
        End If

        oUltraGridRow = Nothing

    End Function
#End Region

#Region "Check whether the Global Item is selected"
    ''' <summary>
    ''' Grid checks whether the global item is selected or not
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckGlobalItemSelected(ByVal oUltraGrid As UltraGrid)
        ' A global cell is recognised by its activation. ActivateOnly, as SetGridGlobalItem sets
        ' it, gives the active-cell text goGlobalColor, and anything else gives black. This
        ' changes the grid-wide active-cell appearance, so it must run again whenever the active
        ' cell moves.
        If oUltraGrid.ActiveCell.Activation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly Then
            oUltraGrid.DisplayLayout.Override.ActiveCellAppearance.ForeColor = goGlobalColor
        Else
            oUltraGrid.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.Black
        End If
    End Sub
#End Region

#Region "Delete Selected Row "
    ''' <summary>
    ''' Delete the row from grid and also from the dataset
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteRow(ByVal oUltraGrid As UltraGrid, ByVal oDS As DataSet, ByVal sDT_Name As String, Optional ByVal sType As String = "", Optional ByVal bDeleteFromGrid As Boolean = True)
        ' Builds a comma list of the column-0 values of the selected rows, skipping blank cells;
        ' rows with 5 and 9 give '5,9'. Nothing is collected when sType is empty. Rows are then
        ' removed from the grid unless bDeleteFromGrid is False, and DeleteIUSElement cleans the
        ' database for the list either way.
        Dim sNIDValue As String = ""
        Dim i As Integer = 0
        Try
            If oUltraGrid.Selected.Rows.Count > 0 Then
                With oUltraGrid.Selected.Rows
                    For i = 0 To .Count - 1
                        ' 'And' evaluates both sides, so IsGridCellBlank runs for every row even
                        ' when sType is empty. .Item(i).Index is passed to IsGridCellBlank, which
                        ' indexes the grid's top-level Rows.
                        If Not sType = "" And Not IsGridCellBlank(oUltraGrid, .Item(i).Index, 0) Then
                            If sNIDValue.Length > 0 Then
                                sNIDValue = sNIDValue & ","
                            End If
                            sNIDValue = sNIDValue & .Item(i).Cells(0).Text
                        End If
                    Next
                    ' Delete(False) removes a row without the grid's confirmation prompt. A
                    ' deleted row leaves the Selected collection, so deleting item 0 until the
                    ' count reaches zero clears them all.
                    If bDeleteFromGrid Then
                        While .Count > 0
                            .Item(0).Delete(False)
                        End While
                    End If
                End With
            End If

            If sNIDValue.Length > 0 Then
                DeleteIUSElement(sNIDValue, sType)
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub
#End Region

#Region "Delete IUS Elements"
    ''' <summary>
    ''' Cleanup all the values associated with this ius element for all the 
    ''' language tables for selected data
    ''' </summary>
    ''' <param name="sNID"></param>
    ''' <remarks></remarks>
    Public Sub DeleteIUSElement(ByVal sNID As String, ByVal sType As String)
        ' Runs Delete_Lng_Values once per language code, with sNID in the indicator, unit or
        ' subgroup-value position chosen by sType. It then reads the ids from Get_IUS_Ids_IUS for
        ' the same position and passes them, joined by commas, to delete_IUS_Class. Any other
        ' sType only fetches the language list. Errors are shown, and deletes that already ran
        ' stay done.
        Dim oReader As OleDbDataReader
        Dim sLngCode As String
        Dim sArrLng() As String
        Dim i As Integer

        Dim j As Integer
        Dim k As Integer
        Dim n As Integer
        Dim sIC_NId As String
        Dim sIUS_IC As String
        Try
            sIUS_IC = ""
            ' True includes the current language, so every language code is covered. An empty
            ' result ends the sub before any delete runs.
            sLngCode = LanguageTblInformation(True)
            If sLngCode = "" Then
                Exit Sub
            End If
            ' Split treats the whole '[{~~}]' as one delimiter: 'en[{~~}]fr' gives 'en' and 'fr'.
            sArrLng = Split(sLngCode, "[{~~}]")

            Select Case sType

                Case "IND"
                    For i = 0 To sArrLng.Length - 1
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Delete_Lng_Values(sArrLng(i), sNID, "", ""))
                    Next
                    sIUS_IC = ""
                    ' The ids are joined with commas, for example '3,7,12'. The reader is closed
                    ' before delete_IUS_Class runs its commands on goDT_DB.
                    oReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IUS_Ids_IUS(sNID, "", ""), CommandBehavior.Default)
                    With oReader
                        Do While (.Read())
                            If sIUS_IC.Length > 0 Then
                                sIUS_IC = sIUS_IC & ","
                            End If
                            sIUS_IC = sIUS_IC & .Item(0)
                        Loop
                        .Close()
                    End With
                    If sIUS_IC.Length > 0 Then

                        delete_IUS_Class(sIUS_IC)
                    End If

                ' Same sequence as the IND case, with sNID in the second position of both queries.
                Case "UNIT"
                    For j = 0 To sArrLng.Length - 1
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Delete_Lng_Values(sArrLng(j), "", sNID, ""))

                    Next
                    sIUS_IC = ""
                    oReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IUS_Ids_IUS("", sNID, ""), CommandBehavior.Default)
                    With oReader
                        Do While (.Read())
                            If sIUS_IC.Length > 0 Then
                                sIUS_IC = sIUS_IC & ","
                            End If
                            sIUS_IC = sIUS_IC & .Item(0)
                        Loop
                        .Close()
                    End With
                    If sIUS_IC.Length > 0 Then

                        delete_IUS_Class(sIUS_IC)
                    End If
                ' Same sequence again, with sNID in the third position of both queries.
                Case "SUBVAL"
                    For k = 0 To sArrLng.Length - 1
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Delete_Lng_Values(sArrLng(k), "", "", sNID))

                    Next
                    sIUS_IC = ""
                    oReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IUS_Ids_IUS("", "", sNID), CommandBehavior.Default)
                    With oReader
                        Do While (.Read())
                            If sIUS_IC.Length > 0 Then
                                sIUS_IC = sIUS_IC & ","
                            End If
                            sIUS_IC = sIUS_IC & .Item(0)
                        Loop
                        .Close()
                    End With
                    If sIUS_IC.Length > 0 Then
                        delete_IUS_Class(sIUS_IC)
                    End If
                Case "SG"
                    For n = 0 To sArrLng.Length - 1
                        ' Delete_Lng_Subgroup is given the code with a leading underscore, such as
                        ' '_fr', while Delete_Lng_Values is given the bare code.
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Delete_Lng_Subgroup("_" & sArrLng(n), sNID))
                    Next
                    sIC_NId = ""
                    ' The subgroup values built on the subgroup are read next. When there are any,
                    ' their comma-joined ids take the place of sNID and go through the same steps
                    ' as the SUBVAL case.
                    oReader = goDT_DB.ExecuteReader(goDA_Queries.GetSubgroupValNID(sNID), CommandBehavior.Default)
                    With oReader
                        Do While (.Read())
                            If sIC_NId.Length > 0 Then
                                sIC_NId = sIC_NId & ","
                            End If
                            sIC_NId = sIC_NId & .Item(0)
                        Loop
                        .Close()
                    End With
                    If sIC_NId.Length > 0 Then
                        For k = 0 To sArrLng.Length - 1
                            goDT_DB.ExecuteNonQuery(goDA_Queries.Delete_Lng_Values(sArrLng(k), "", "", sIC_NId))
                        Next
                        sIUS_IC = ""
                        oReader = goDT_DB.ExecuteReader(goDA_Queries.Get_IUS_Ids_IUS("", "", sIC_NId), CommandBehavior.Default)
                        With oReader
                            Do While (.Read())
                                If sIUS_IC.Length > 0 Then
                                    sIUS_IC = sIUS_IC & ","
                                End If
                                sIUS_IC = sIUS_IC & .Item(0)
                            Loop
                            .Close()
                        End With
                        If sIUS_IC.Length > 0 Then
                            delete_IUS_Class(sIUS_IC)
                        End If
                    End If
            End Select

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs DB_DeleteIUSSubGroup before DB_Delete_IUS for the same comma-separated ids, both on
    ''' goDT_DB.
    ''' </summary>
    Private Sub delete_IUS_Class(ByVal sIC_IUS As String)
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_DeleteIUSSubGroup(sIC_IUS))
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_IUS(sIC_IUS))

    End Sub
#End Region

#Region "Get language code information "
    ''' <summary>
    ''' Gets the language code  for selected data
    ''' </summary>
    ''' <remarks></remarks>
    Public Function LanguageTblInformation(Optional ByVal bIncludeCurrentLng As Boolean = False) As String
        ' Joins the Language_Code values of the default-languages query with '[{~~}]'. Unless
        ' bIncludeCurrentLng is True, the code whose '_' form equals goDA_Queries.Language is left
        ' out. With Language '_en' and codes en and fr, False gives 'fr' and True gives
        ' 'en[{~~}]fr'; no rows give ''.
        Dim oReader As OleDbDataReader
        oReader = goDT_DB.ExecuteReader(goDA_Queries.GetDefaultLanguages("", True), CommandBehavior.Default)
        LanguageTblInformation = ""
        With oReader
            Do While (.Read())
                If bIncludeCurrentLng Or goDA_Queries.Language <> "_" & .Item("Language_Code") Then
                    If LanguageTblInformation.Length > 0 Then
                        LanguageTblInformation = LanguageTblInformation & "[{~~}]"
                    End If
                    LanguageTblInformation = LanguageTblInformation & .Item("Language_Code")
                End If

            Loop
        End With
        oReader.Close()
    End Function


    ''' <summary>
    ''' Same join over goDE_DB using goDE_Queries, keeping every code. Both objects must be open
    ''' before the call.
    ''' </summary>
    Public Function LanguageTblInformationForDE() As String
        Dim oReader As System.Data.Common.DbDataReader
        oReader = goDE_DB.ExecuteReader(goDE_Queries.GetDefaultLanguages("", True), CommandBehavior.Default)
        LanguageTblInformationForDE = ""
        With oReader
            Do While (.Read())
                If LanguageTblInformationForDE.Length > 0 Then
                    LanguageTblInformationForDE = LanguageTblInformationForDE & "[{~~}]"
                End If
                LanguageTblInformationForDE = LanguageTblInformationForDE & .Item("Language_Code")
            Loop
        End With
        oReader.Close()
    End Function

    ''' <summary>
    ''' Same join over the import's target database, keeping every code. goIMP_ConnectionTarget and
    ''' goIMP_QueriesTarget must be set, and Init_IMP_Objects disposes the connection.
    ''' </summary>
    Public Function LanguageTblInformationForImport() As String
        Dim oReader As System.Data.Common.DbDataReader
        oReader = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.GetDefaultLanguages("", True), CommandBehavior.Default)
        LanguageTblInformationForImport = ""
        With oReader
            Do While (.Read())
                If LanguageTblInformationForImport.Length > 0 Then
                    LanguageTblInformationForImport = LanguageTblInformationForImport & "[{~~}]"
                End If
                LanguageTblInformationForImport = LanguageTblInformationForImport & .Item("Language_Code")
            Loop
        End With
        oReader.Close()
    End Function
#End Region

    ''' <summary>
    ''' The command builder must be attached to oDA before Update so the adapter gets its insert,
    ''' update and delete commands. Brackets quote table and column names. When there are no
    ''' changes, nothing is sent. A concurrency error is shown, and so are other errors.
    ''' </summary>
    Public Sub UpdateRecords(ByRef oDA As OleDbDataAdapter, ByRef oDS As DataSet, ByVal sDT_Name As String)
        Dim oBld As New OleDbCommandBuilder
        Try
            With oDS
                If .HasChanges Then
                    oBld = New OleDbCommandBuilder(oDA)
                    oBld.QuotePrefix = "["
                    oBld.QuoteSuffix = "]"
                    oDA.Update(oDS, sDT_Name)
                    ' Set after Update, so it affects later Fill calls on oDA rather than this
                    ' update.
                    oDA.AcceptChangesDuringFill = True
                    ' gbDT_AppSaved is set to False after every successful Update, whichever
                    ' module made the call.
                    gbDT_AppSaved = False
                End If
            End With
        Catch exception As DBConcurrencyException

            ShowErrorMessage(exception)
        Catch exception2 As Exception
            ShowErrorMessage(exception2)
        Finally
            If Not IsNothing(oBld) Then
                oBld.Dispose()
                oBld = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For each subgroup-value row that uses one of the subgroups in sSubgroup_Nid (a comma list),
    ''' rebuilds the row's text from the current names of its location, sex, age and others parts
    ''' and writes it back. The row keeps its GId and global flag. A 'Total' prefix is kept only
    ''' when the stored text equals the text built with sOldValue in the sType part and 'Total' in
    ''' front.
    ''' </summary>
    Public Sub UpdateSubgroupVals(ByVal sSubgroup_Nid As String, ByVal sOldValue As String, ByVal sType As String)
        Dim oDTable As DataTable
        Dim oDRow As DataRow
        Dim iSex As Integer
        Dim iAge As Integer
        Dim iOthers As Integer
        Dim iLocation As Integer
        Dim oDRows() As DataRow
        Dim sSex As String = ""
        Dim sAge As String = ""
        Dim sOthers As String = ""
        Dim sLocation As String = ""
        Dim sFirstText As String = ""

        ' Nothing or an empty list ends the sub before any query, because the value is pasted into
        ' the filter below.
        If sSubgroup_Nid Is Nothing OrElse sSubgroup_Nid.Length = 0 Then
            Exit Sub
        End If


        Try

            'to get the sgvals information for subgroup
            oDTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_SubgroupValInfo_Ids("", DI5_DAQuery.Queries.IDType.NId)).Tables(0)
            With oDTable
                ' sSubgroup_Nid goes into each IN list as given, so '4,9' matches the rows where
                ' any of the four part columns holds 4 or 9.
                oDRows = .Select(" Subgroup_Val_Sex in (" & sSubgroup_Nid & ") or Subgroup_Val_Age in (" & sSubgroup_Nid & ") " & _
                                 " or Subgroup_Val_Others in (" & sSubgroup_Nid & ") or Subgroup_Val_Location in (" & sSubgroup_Nid & ") ")
                For Each oDRow In oDRows
                    iSex = CInt(oDRow.Item("Subgroup_Val_Sex").ToString)
                    iAge = CInt(oDRow.Item("Subgroup_Val_Age").ToString)
                    iOthers = CInt(oDRow.Item("Subgroup_Val_Others").ToString)
                    iLocation = CInt(oDRow.Item("Subgroup_Val_Location").ToString)
                    sSex = ""
                    sAge = ""
                    sOthers = ""
                    sLocation = ""
                    ' A part id of 0 or less leaves that part's name empty. A positive id is
                    ' looked up, and the first row's Subgroup_Name is taken.
                    If iSex > 0 Then
                        sSex = goDT_DB.ExecuteDataset(goDA_Queries.Get_SubgroupInfo_Ids(CStr(iSex), DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0).Rows(0).Item("Subgroup_Name").ToString
                    End If
                    If iAge > 0 Then
                        sAge = goDT_DB.ExecuteDataset(goDA_Queries.Get_SubgroupInfo_Ids(CStr(iAge), DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0).Rows(0).Item("Subgroup_Name").ToString
                    End If
                    If iLocation > 0 Then
                        sLocation = goDT_DB.ExecuteDataset(goDA_Queries.Get_SubgroupInfo_Ids(CStr(iLocation), DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0).Rows(0).Item("Subgroup_Name").ToString
                    End If
                    If iOthers > 0 Then
                        sOthers = goDT_DB.ExecuteDataset(goDA_Queries.Get_SubgroupInfo_Ids(CStr(iOthers), DI5_DAQuery.Queries.IDType.NId, "", True)).Tables(0).Rows(0).Item("Subgroup_Name").ToString
                    End If
                    Dim oXmlDoc As XmlDocument
                    sFirstText = ""
                    Try

                        ' For the '_en' table the word is the literal 'Total'. Otherwise it comes
                        ' from the language file's Total key, and falls back to 'Total' after any
                        ' error is shown.
                        If goDA_Queries.Language <> "_en" Then
                            oXmlDoc = GetLanguageFile("")
                            sFirstText = GetLngStringValue(oXmlDoc, "Total")

                        Else
                            sFirstText = "Total"
                        End If
                    Catch ex As Exception

                        ShowErrorMessage(ex)
                        sFirstText = "Total"
                    Finally
                        oXmlDoc = Nothing
                    End Try

                    Dim sFinalText As String
                    Dim sQuery As String
                    Dim sSGVals As String
                    sSGVals = oDRow.Item("Subgroup_Val").ToString

                    'get the new suggestion for subgroup text
                    sFinalText = createSubgroupValsText(sSex, sOthers, sLocation, sAge, sType, sOldValue)
                    ' sFinalText is the text the row would hold before the rename: the first text,
                    ' then the parts with sOldValue in the slot named by sType.
                    If sFinalText.Length = 0 Then
                        sFinalText = sFirstText
                    Else
                        sFinalText = sFirstText & " " & sFinalText
                    End If

                    Dim sSqText As String
                    sSqText = ""
                    sSqText = createSubgroupValsText(sSex, sOthers, sLocation, sAge, "", "")
                    ' Trace: renaming sex 'Male' to 'Men' (sType 'SEX', sOldValue 'Male', database
                    ' already 'Men') with location 'Urban' gives sFinalText 'Total Urban Male'. A
                    ' stored 'Total Urban Male' matches, so 'Total Urban Men' is written. A stored
                    ' 'Urban Male' does not match, so 'Urban Men' is written.
                    If sSGVals.ToUpper = sFinalText.ToUpper Then
                        sSqText = sFirstText & " " & sSqText
                    End If
                    sSqText = LTrim(sSqText)
                    sSqText = RTrim(sSqText)
                    'Update the query
                    sQuery = goDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Update, RemoveQuotes(sSqText), oDRow.Item("Subgroup_Val_GId").ToString, CBool(oDRow.Item("Subgroup_Val_Global")), -1, -1, -1, -1, "Subgroup_Val_NId", oDRow.Item("Subgroup_Val_NId").ToString)
                    ' Each row is updated as soon as its text is built, so an error stops the loop
                    ' with the earlier rows already changed.
                    goDT_DB.ExecuteNonQuery(sQuery)

                Next

            End With

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the non-empty parts with single spaces in the order location, sex, age, others, and
    ''' puts sOldValue in place of the part whose name matches sType in any case. An empty part is
    ''' left out even when sType names it. For example, location 'Urban' and sex 'Men' with sType
    ''' 'SEX' and sOldValue 'Male' give 'Urban Male'.
    ''' </summary>
    Private Function createSubgroupValsText(ByVal sSex As String, ByVal sOthers As String, ByVal sLocation As String, ByVal sAge As String, ByVal sType As String, ByVal sOldValue As String) As String
        createSubgroupValsText = ""
        If sLocation.Length > 0 Then
            If sType.ToUpper = "LOCATION" Then
                createSubgroupValsText = addValue(createSubgroupValsText, sOldValue)
            Else
                createSubgroupValsText = addValue(createSubgroupValsText, sLocation)
            End If
        End If
        If sSex.Length > 0 Then
            If sType.ToUpper = "SEX" Then
                createSubgroupValsText = addValue(createSubgroupValsText, sOldValue)
            Else
                createSubgroupValsText = addValue(createSubgroupValsText, sSex)
            End If
        End If
        If sAge.Length > 0 Then
            If sType.ToUpper = "AGE" Then
                createSubgroupValsText = addValue(createSubgroupValsText, sOldValue)
            Else
                createSubgroupValsText = addValue(createSubgroupValsText, sAge)
            End If
        End If
        If sOthers.Length > 0 Then
            If sType.ToUpper = "OTHERS" Then
                createSubgroupValsText = addValue(createSubgroupValsText, sOldValue)
            Else
                createSubgroupValsText = addValue(createSubgroupValsText, sOthers)
            End If
        End If
    End Function

    ''' <summary>
    ''' '' plus 'A' gives 'A', and 'A' plus 'B' gives 'A B', so the result never starts with a
    ''' space.
    ''' </summary>
    Private Function addValue(ByVal sOldValue As String, ByVal sConcatenateValue As String)
        If sOldValue.Length = 0 Then
            sOldValue = sConcatenateValue
        Else
            sOldValue = sOldValue & " " & sConcatenateValue
        End If
        Return sOldValue
    End Function

#Region "Set UltraGrid"
    ''' <summary>
    ''' Applies the common grid look and key handling. Tab mappings are copied onto Enter unless
    ''' bEnterKey is True, so Enter moves like Tab. Up and Down then get extra mappings to the first
    ''' and last row.
    ''' </summary>
    Public Sub SetUltraGrid(ByVal oGrid As UltraGrid, Optional ByVal bEnterKey As Boolean = False)
        With oGrid
            .DisplayLayout.Override.BorderStyleRowSelector = UIElementBorderStyle.Etched
            .DisplayLayout.Appearance.BorderColor = Color.LightGray
            .DisplayLayout.Override.HeaderStyle = HeaderStyle.Standard
            .DisplayLayout.GroupByBox.Hidden = True
            .DisplayLayout.Override.CellMultiLine = DefaultableBoolean.True
            .DisplayLayout.Override.RowSizing = RowSizing.AutoFree
            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.Override.RowSelectors = DefaultableBoolean.True
            .DisplayLayout.Override.RowSelectorAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.RowSelectorStyle = HeaderStyle.XPThemed
            .DisplayLayout.Override.AllowAddNew = AllowAddNew.FixedAddRowWithButtons
            .UpdateMode = UpdateMode.OnCellChange
            .DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti
            ' This second ActiveRowAppearance.BackColor replaces the LightGray set above, so
            ' active rows show this colour.
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.ColorTranslator.FromHtml("#F1EFE2")
        End With
        ' Each copy keeps the Tab mapping's action, state conditions and special-key conditions
        ' and changes only the key to Enter; the Tab mappings stay in place.
        If Not bEnterKey Then
            Dim ActionMapEnumerator As Infragistics.Win.UltraWinGrid.GridKeyActionMappings.GridKeyActionMappingEnumerator = _
            oGrid.KeyActionMappings.GetEnumerator()
            Dim oActionMap As GridKeyActionMapping
            While ActionMapEnumerator.MoveNext()
                oActionMap = ActionMapEnumerator.Current()
                If oActionMap.KeyCode = Keys.Tab Then
                    Dim oActionMapNew As GridKeyActionMapping = New GridKeyActionMapping(Keys.Enter, oActionMap.ActionCode, oActionMap.StateDisallowed, oActionMap.StateRequired, oActionMap.SpecialKeysDisallowed, oActionMap.SpecialKeysRequired)
                    oGrid.KeyActionMappings.Add(oActionMapNew)
                End If
            End While
        End If

        ' Plain Down, with every special key disallowed and none required, maps to
        ' LastRowFirstCell under the two grid-state conditions given. Up mirrors it with
        ' FirstRowFirstCell. Both are added after any Enter copies.
        Dim oDownKeyMapping As GridKeyActionMapping = New GridKeyActionMapping(Keys.Down, UltraGridAction.LastRowFirstCell, UltraGridState.AddRowUIElementIsNotAvailable, UltraGridState.CellEditModeIsNotActive, SpecialKeys.All, SpecialKeys.None)
        oGrid.KeyActionMappings.Add(oDownKeyMapping)

        Dim oUpKeyMapping As GridKeyActionMapping = New GridKeyActionMapping(Keys.Up, UltraGridAction.FirstRowFirstCell, UltraGridState.AddRowUIElementIsNotAvailable, UltraGridState.CellEditModeIsNotActive, SpecialKeys.All, SpecialKeys.None)
        oGrid.KeyActionMappings.Add(oUpKeyMapping)
    End Sub
    ''' <summary>
    ''' The vertical and horizontal flags map onto Both, Vertical, Horizontal or None, and any error
    ''' from the grid is ignored.
    ''' </summary>
    Public Sub setScrollbarsInGrid(ByRef grid As UltraGrid, ByVal vertical As Boolean, ByVal Horizontal As Boolean)
        Try
            If vertical And Horizontal Then
                grid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
            ElseIf vertical Then
                grid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
            ElseIf Horizontal Then
                grid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Horizontal
            Else
                grid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Meant for grids that only display results; calling it after SetUltraGrid lets these settings
    ''' win. It turns off the add row and edits, shows the group-by box again and left-aligns the
    ''' headers.
    ''' </summary>
    Public Sub AfterFillReaddOnlyGrid(ByVal oGrid As UltraGrid)
        With oGrid.DisplayLayout
            .GroupByBox.Hidden = False
            .Override.AllowAddNew = AllowAddNew.No
            .Override.AllowUpdate = DefaultableBoolean.False
            .Override.HeaderAppearance.TextHAlign = HAlign.Left
            .Appearance.BackColor = Color.White
        End With
    End Sub
#End Region

#End Region

#Region "Error Handler"
    ''' <summary>
    ''' Every error message goes through ShowMsg as APPLICATION_ERROR, with an error icon and an OK
    ''' button, and passes ex along for the text.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal ex As System.Exception)
        ShowMsg(MessageStrings.APPLICATION_ERROR, Msg_IconType.Error, Msg_ButtonType.OK, False, ex)
    End Sub
#End Region

#Region "Information Message Box String"
    ''' <summary>
    ''' Shows a frmMessage centred on screen, with gsAppName as its title, gbRTL and the app font,
    ''' and returns the button pressed. The language file is loaded on every call for the text and
    ''' the button captions.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As MessageStrings, Optional ByVal eIconType As Msg_IconType = Msg_IconType.Information, Optional ByVal eButtonType As Msg_ButtonType = Msg_ButtonType.Done, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As System.Exception = Nothing) As Msg_Buttons
        Dim oForm As New frmMessage()
        Dim bIsExceptionHandlerReport As Boolean = False
        Dim obtnResult As Msg_Buttons
        Dim xmlLngDoc As XmlDocument
        Dim sEmailAddress As String = ""
        oForm.StartPosition = FormStartPosition.CenterScreen
        xmlLngDoc = GetLanguageFile("")
        oForm.diprop_SetRTL = gbRTL

        'To set application name
        oForm.Text = gsAppName
        Dim sMessageString As String

        ' APPLICATION_ERROR needs ex. Its Source, Message and StackTrace, one per line, become the
        ' text, together with the language file's EMAIL value and the exception-report flag.
        If Not bLngBased Or eMessageString = MessageStrings.APPLICATION_ERROR Then
            If eMessageString = MessageStrings.APPLICATION_ERROR Then
                sMessageString = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bIsExceptionHandlerReport = True
                sEmailAddress = GetLngStringValue(xmlLngDoc, "EMAIL")
            Else
                ' With bLngBased False, the text is just the number, so Select_Rows shows '9'.
                sMessageString = CStr(eMessageString)
            End If
        Else
            ' Language keys are 'MSG_' followed by the number, so Confirm_to_delete looks up
            ' 'MSG_2'.
            sMessageString = GetLngStringValue(xmlLngDoc, "MSG_" & CStr(eMessageString))
        End If

        ' Show message box
        obtnResult = oForm.dimet_ShowMessageBox(sMessageString, eIconType, eButtonType, gsAppFontName, giAppFontSize, giAppFontStyle, bLngBased, GetLngStringValue(xmlLngDoc, "OK"), GetLngStringValue(xmlLngDoc, "CANCEL"), GetLngStringValue(xmlLngDoc, "APPLY"), GetLngStringValue(xmlLngDoc, "DONE"), GetLngStringValue(xmlLngDoc, "YES"), GetLngStringValue(xmlLngDoc, "NO"), GetLngStringValue(xmlLngDoc, "RETRY"), sEmailAddress, GetLngStringValue(xmlLngDoc, "YES_TO_ALL"), bIsExceptionHandlerReport)
        ' dimet_ShowMessageBox returns once the user answers, so the form is disposed before the
        ' result is handed back.
        oForm.Dispose()
        oForm = Nothing
        Return obtnResult

    End Function

#End Region

#Region "Initiate Impor tObjects"
    ''' <summary>
    ''' Disposes and clears both import connections and the file name. goIMP_QueriesSource and
    ''' goIMP_QueriesTarget are left as they are.
    ''' </summary>
    Public Sub Init_IMP_Objects()
        If goIMP_ConnectionSource IsNot Nothing Then
            goIMP_ConnectionSource.Dispose()
            goIMP_ConnectionSource = Nothing
        End If

        If goIMP_ConnectionTarget IsNot Nothing Then
            goIMP_ConnectionTarget.Dispose()
            goIMP_ConnectionTarget = Nothing
        End If

        gsIMP_Filename = ""

    End Sub
#End Region

#Region "Disable All Buttons in Toolbar"
    ''' <summary>
    ''' Sets the bar up like SetToolBarText (big, DI5 type, tooltips on) but disables its buttons,
    ''' and loads the buttons only after every flag has been set.
    ''' </summary>
    Public Sub disableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.ID_BTN_TB_DETAILS, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.ID_BTN_CLASSIC_PUBLISH, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Search_button, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
#End Region


    ''' <summary>
    ''' Returns a new copy, passed through PNG encoding, scaled to iWidth by iHeight on a transparent background. The
    ''' image passed in is disposed, so the caller must not use it afterwards. Nothing in gives
    ''' Nothing out.
    ''' </summary>
    Public Function GetImage(ByVal img As Image, ByVal iWidth As Integer, ByVal iHeight As Integer) As Image
        If img Is Nothing Then Return Nothing

        Dim bmp As New Bitmap(iWidth, iHeight)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim stream As New IO.MemoryStream()
        GetImage = Nothing

        g.Clear(Color.Transparent)
        g.DrawImage(img, 0, 0, iWidth, iHeight)
        bmp.Save(stream, Imaging.ImageFormat.Png)
        ' The result is copied into a new Bitmap inside the Using block, so it survives oTmpImage
        ' being disposed. DrawImage stretches the source without keeping its proportions: a 400 by
        ' 300 image asked for at 32 by 32 comes back 32 by 32.
        Using oTmpImage As Image = Image.FromStream(stream)
            GetImage = New Bitmap(oTmpImage)
        End Using

        bmp.Dispose()
        bmp = Nothing
        g.Dispose()
        g = Nothing
        ' The copy returned does not read from the stream.
        stream = Nothing
        img.Dispose()
        img = Nothing
    End Function
    ''' <summary>
    ''' Exits without the confirmation that ClearObjects asks for.
    ''' </summary>
    Public Sub CancelApplication()
        Application.Exit()
    End Sub
#End Region

#If Not DX_IMPORT_COMMENTS Then
#Region "Data Admin (part 003)"

#Region "Enums"
    Public Enum MetadataType
        Indicator = 0
        Map = 1
        Source = 2
        Sector = 3
        Goal = 4
        CF = 5
        Theme = 6
        Institution = 7
        Convention = 8
    End Enum

    ''' <summary>Which kind of area link the Mapping module edits (Mapping task box links).</summary>
    Public Enum MapLink
        NoneType = 0
        Area = 1
        Features = 2
        Blocks = 3
    End Enum

    ''' <summary>The kind of source a language translation reads, compared with gDL_TranslationType
    ''' (the interface strings are an XML file, a template is saved as a .tpl, a database as a .mdb).</summary>
    Public Enum enumDL_Type
        XML = 0
        SPREADSHEET = 1
        MDB = 2
    End Enum
#End Region

#Region "Global forms and folders"
    ''' <summary>
    ''' gfrmMain is the MDI parent that IsFormLoaded, AddThisChildForm and the show and hide helpers
    ''' walk. While it is Nothing, IsFormLoaded finds nothing.
    ''' </summary>
    Public gfrmMain As frmMain
    Public gfrmDTImport As frmDT_Import
    Public gfrmDELookin As frmDE_LookIn
    Public gfrmDEFootnote As Object
    Public gfrmSort As frmSort

    ''' <summary>
    ''' Set by LoadSystemFile under gsAppPath with no trailing separator. DC_WorkFolder and
    ''' ExtractShapeFile build their paths on it.
    ''' </summary>
    Public gsFldrTemp As String
#End Region

#Region "Module step arrays (form name, caption)"
    ''' <summary>
    ''' Each array pairs form names in column 0 with captions in column 1. All of them stay Nothing
    ''' until SetFormsCollection runs, and FormsOfApp hands them out by module code.
    ''' </summary>
    Public garrDTForms(,) As String
    Public garrDEForms(,) As String
    Public garrDLForms(,) As String
    Public garrDCForms(,) As String
    Public garrDGForms(,) As String
    Public garrDUForms(,) As String
    Public garrDSRForms(,) As String
    Public garrDRCForms(,) As String
    Public garrDCRForms(,) As String
    Public garrEXPForms(,) As String
    Public garrIMPForms(,) As String
    Public garrMAPForms(,) As String
    Public garrMDOForms(,) As String
    Public garrOGForms(,) As String
    Public garrREGForms(,) As String
    Public garrSdmxREGForm(,) As String
    Public garrREC_SRCForms(,) As String
    Public garrSPLForms(,) As String
    Public garrSPTForms(,) As String
    Public garrVALIDForms(,) As String
#End Region

#Region "Module variables"
    ' Data Entry
    Public gDE_TempDatabasePath As String
    Public gDE_TempFileIndex As Integer = 1
    Public gsDE_Filename As String
    Public gbde_Selectionchange As Boolean
    Public giUser_Nid As Integer
    Public gdv_AvailableDatabases As DataView

    ' Language
    Public gDL_SrcDB As DataBase
    Public gDL_TranslationType As Integer
    Public gDL_newCopiedFile As String
    Public gDL_srclng As String
    Public gDL_trglng As String
    Public gDL_xmlLanguage_file As String
    Public gDL_bDatabaseChange As Boolean
    Public gdL_DataTable As DataTable
    Public gdL_SelectedTblName As String = ""
    Public gdL_selectedFile As String
    Public gdL_lastSelectedPath As String
    Public gdl_NewLanguage As String

    ' Customization
    Public gsDC_NewCustomization As String
    Public gsDC_DefaultDBFileWPath As String
    Public gsDC_ProductName As String
    Public gsDC_ProductVersion As String
    Public gbDC_ClassicVewAval As Boolean

    ' Export
    Public goUserSelection_EXP As New Queries.UserSelections
    Public goDBConnection_EXP As Queries.QueryBase
    Public gbEXP_SelectedDatabase As Boolean
    Public gbEXP_StartProcess As Boolean
    Public gbEXP_ShowGUID As Boolean
    Public gbExportData As Boolean
    Public gbExportBlankDSE As Boolean
    Public gbExp_OneWorkbook As Boolean
    Public gsEXP_Sort As String = ""
    Public gsExp_OtherSpreadsheets As String = ""
    Public gsEXP_SaveFldrPath As String
    Public gsEXP_StartTime As String
    Public gsExp_Filename As String

    ' Split
    Public goUserSelection_SPT As New Queries.UserSelections
    Public goDBConnection_SPT As Queries.QueryBase
    Public goSPT_SrcDB As DataBase
    Public goDataView_SPT As DataView
    Public gbSPT_SeparateDatabase As Boolean
    Public gbSPT_StartSplitProcess As Boolean
    Public giSPT_Area_Level As Integer
    Public gsSPT_DbFldrPath As String
    Public gsSPT_LastselectedPath As String
    Public gsSPT_SaveFldrPath As String
    Public gsSPT_SelectedValues As String
    Public gsSPT_StartTime As String
    Public gsSPT_TableSelected As String
    Public gsSPT_lastTabSelected As String

    ' Recommended sources, comparison and range check reports
    Public goUserSelection_REC_SRC As New Queries.UserSelections
    Public goDBConnection_REC_SRC As Queries.QueryBase
    Public goREC_SRC_Queries As DI5_DAQuery.Queries
    Public gREC_SrcDB As DataBase
    Public gREC_SRC_TempDatabasePath As String
    Public gREC_SRC_TempFileIndex As Integer = 1
    Public geDBLocation_REC_SRC As DE_Module.DBLocation
    Public gsOrgDatabase As String
    Public goUserSelection_DCR As New Queries.UserSelections
    Public goDBConnection_DCR As Queries.QueryBase
    Public goDCR_Queries As DI5_DAQuery.Queries
    Public gDCR_DB As DataBase
    Public gDCR_TempDatabasePath As String
    Public geDBLocation_DCR As DE_Module.DBLocation
    Public goUserSelection_DRC As New Queries.UserSelections
    Public goDBConnection_DRC As Queries.QueryBase
    Public gsDSR_Filename As String

    ' Spell checker, validation, find and replace
    Public goSPL_SrcDB As DataBase
    Public gsSPL_Tables As String = ""
    Public gsSPL_TemplateFile As String
    Public gbSPL_DatabaseChanged As Boolean
    Public gbSPL_StartSpellCheck As Boolean
    Public gsVLD_TemplateFile As String
    Public gsarrFindStrings() As String
    Public gsarrReplaceStrings() As String

    ' Mapping and metadata
    Public geMapLink As MapLink = MapLink.NoneType
    Public goMap_DB As DataBase
    Public gsMap_CurrentFile As String
    Public gsMap_SrcDatabasePath As String
    Public gsMap_TempDatabasePath As String
    Public goMD_DB As DataBase
    Public gsMD_CurrentFile As String
    Public gMD_SrcDatabasePath As String
    Public gMD_TempDatabasePath As String

    ' Online gallery
    Public goOnlineGallery As OnlineGallery
    Public gbOGMainAppClosing As Boolean
#End Region

#Region "Start: system file and preferences"
    ''' <summary>
    ''' Reads da.xml beside the program: the application name and version, the folders (names under
    ''' the program folder; the paths end with a separator), the command-button font and the
    ''' gradient colours of the panels and toolbars.
    ''' </summary>
    Public Sub LoadSystemFile()
        ' Nothing is set when da.xml is missing. A value that fails, such as a size CInt rejects
        ' or a colour FromHtml rejects, is shown and stops the reading, so every later value stays
        ' unset.
        Dim oIniFile As DI5_IniFileReader
        If Not IO.File.Exists(gsAppPath & "/da.xml") Then Exit Sub
        oIniFile = New DI5_IniFileReader(gsAppPath & "/da.xml")
        With oIniFile
            Try
                gsAppName = .GetIniValue("application", "app_name")
                gsAppVer = .GetIniValue("application", "app_version")
                gsFldrTemplates = FolderOf(.GetIniValue("locations", "templates"))
                gsFldrImages = FolderOf(.GetIniValue("locations", "images"))
                gsFldrStock = FolderOf(.GetIniValue("locations", "stock"))
                gsFldrGall = FolderOf(.GetIniValue("locations", "gallery"))
                gsFldrReports = FolderOf(.GetIniValue("locations", "reports"))
                gsFldrDefData = FolderOf(.GetIniValue("locations", "def_data_folder"))
                gsFldrDefSpreadsheets = FolderOf(.GetIniValue("locations", "def_spreadsheet_folder"))
                gsFldrExchange = FolderOf(.GetIniValue("locations", "exchange"))
                gsFldrContent = FolderOf(.GetIniValue("locations", "content"))
                gsFldrAdaptation = FolderOf(.GetIniValue("locations", "adaptation"))
                gsFldrSysFiles = FolderOf(.GetIniValue("locations", "system"))
                ' Unlike the FolderOf paths, gsFldrTemp has no trailing separator; DC_WorkFolder
                ' adds one.
                gsFldrTemp = gsAppPath & "/" & .GetIniValue("locations", "temp")
                gsDAModFile = .GetIniValue("file_names", "damod_file")
                ' Built after gsFldrSysFiles, which already ends with a separator, so the file
                ' name is appended directly.
                gsIMPMappingFile = gsFldrSysFiles & .GetIniValue("file_names", "imp_mapping_file")
                gsButtonFont = .GetIniValue("command_buttons", "font")
                giButtonFontSize = CInt(.GetIniValue("command_buttons", "size"))
                giButtonFontStyle = CInt(.GetIniValue("command_buttons", "style"))
                DE_Module.goGradColor_bg = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_bg"))
                DE_Module.goGradColor_1 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_1"))
                DE_Module.goGradColor_2 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_2"))
                DE_Module.goGradColor_TLB_1 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_tlb_1"))
                DE_Module.goGradColor_TLB_2 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_tlb_2"))
                ' The temp folder is created only when it is missing, and only if every value
                ' above was read.
                If Not Directory.Exists(gsFldrTemp) Then Directory.CreateDirectory(gsFldrTemp)
            Catch ex As System.Exception
                ShowErrorMessage(ex)
            Finally
                oIniFile = Nothing
            End Try
        End With
    End Sub

    ''' <summary>A folder named in da.xml: under the program folder, ending with a separator.</summary>
    Private Function FolderOf(ByVal sName As String) As String
        ' The trailing '/' lets callers append a file name directly: 'templates' gives gsAppPath &
        ' '/templates/'.
        Return gsAppPath & "/" & sName & "/"
    End Function

    ''' <summary>
    ''' Reads pref.xml: the product switches [pi], the module switches [module] mod_avl, and the
    ''' general, language, indicator and dataview settings into AppGeneral and DE_Module; then the
    ''' right-to-left setting of the language file.
    ''' </summary>
    Public Sub LoadPrefrences()
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = gsAppPath & "/pref.xml"

        ' goUserSelection is created before the file check, so later code finds it even when
        ' pref.xml does not exist.
        If DE_Module.goUserSelection Is Nothing Then DE_Module.goUserSelection = New Queries.UserSelections
        If Not IO.File.Exists(sPrefFile) Then
            goGlobalColor = Color.Black
            Exit Sub
        End If
        oIniFile = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        With oIniFile
            Try
                ' Each switch keeps its current value when pref.xml leaves it empty, so gbPiSP2
                ' starts True and stays True for an empty pisp2.
                gbPiSP2 = PrefFlag(.GetIniValue("pi", "pisp2"), gbPiSP2)
                gbPiSpellChecker = PrefFlag(.GetIniValue("pi", "pispellchecker"), gbPiSpellChecker)
                gbPiFindAndReplace = PrefFlag(.GetIniValue("pi", "pifindandreplace"), gbPiFindAndReplace)
                gbPiOnlineGallery = PrefFlag(.GetIniValue("pi", "pionlinegallery"), gbPiOnlineGallery)
                gbSDMX = PrefFlag(.GetIniValue("pi", "pisdmx"), gbSDMX)
                ' gsAvlMod is replaced only by a non-empty mod_avl value.
                If .GetIniValue("module", "mod_avl").Length > 0 Then DE_Module.gsAvlMod = .GetIniValue("module", "mod_avl")

                DE_Module.gbUseAutoselect = PrefFlag(.GetIniValue("general", "use_autoselect"), False)
                DE_Module.goUserSelection.SortByAreaID = PrefFlag(.GetIniValue("general", "areatreebyareaid"), False)
                gbGlobalColorShow = PrefFlag(.GetIniValue("general", "show_global_color"), False)
                DE_Module.gbShowGlobalColor = gbGlobalColorShow
                goGlobalColor = ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))
                DE_Module.gbSupressPaging = PrefFlag(.GetIniValue("general", "supress_paging"), False)
                gbBigToolBar = PrefFlag(.GetIniValue("general", "big_toolbar"), False)
                DE_Module.gbClassicView = PrefFlag(.GetIniValue("general", "classic_view"), False)
                ' These numeric settings change only when IsNumeric accepts the text, so a blank
                ' or malformed page_size keeps the current PageSize.
                If IsNumeric(.GetIniValue("general", "page_size")) Then DE_Module.goUserSelection.PageSize = CInt(.GetIniValue("general", "page_size"))
                If IsNumeric(.GetIniValue("general", "presentation_mode")) Then DE_Module.gePresentationMode = CInt(.GetIniValue("general", "presentation_mode"))

                gsAppLng = .GetIniValue("language", "app_lng")
                ' "DI_English [en]" gives the code "en".
                gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "["))
                gsAppLngCode = gsAppLngCode.Replace("[", "").Replace("]", "").Replace(".xml", "")
                gsAppFontName = .GetIniValue("language", "fontname")
                ' fontstyle and fontsize have no guard. An empty value makes CInt throw, the Catch
                ' shows the error, and the indicator and dataview settings below are not read.
                giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
                giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
                DE_Module.gsLngName = gsAppLng

                If IsNumeric(.GetIniValue("indicator", "default_tree")) Then DE_Module.geDefaultTree = CInt(.GetIniValue("indicator", "default_tree"))
                DE_Module.gsVisibleTrees = .GetIniValue("indicator", "treeviews")
                DE_Module.goUserSelection.ShowIUS = PrefFlag(.GetIniValue("indicator", "showIUS"), False)

                DE_Module.gsDataViewCols = .GetIniValue("dataview", "dataview_cols")
                DE_Module.gbDataViewShowAltColor = PrefFlag(.GetIniValue("dataview", "dataview_showaltclr"), False)
                DE_Module.goDataViewAltColor = ColorTranslator.FromHtml(.GetIniValue("dataview", "dataview_altclr"))
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End With
        oIniFile = Nothing
        ' GetRTL runs after the reader is released, even when the reading above failed part way.
        GetRTL()
    End Sub

    ''' <summary>A pref.xml True/False value; an empty or missing one keeps bDefault.</summary>
    Private Function PrefFlag(ByVal sValue As String, ByVal bDefault As Boolean) As Boolean
        ' CBool accepts 'True', 'false' and numeric text, with '0' giving False; any other text
        ' throws to the caller's Catch. ('', True) gives True, and ('False', True) gives False.
        If sValue Is Nothing OrElse sValue.Length = 0 Then Return bDefault
        Return CBool(sValue)
    End Function
#End Region

#Region "Module forms and tabs"
    ''' <summary>
    ''' Fills each module's step array: the form names in the order of the module's wizard and the
    ''' step captions from the language file.
    ''' </summary>
    Public Sub SetFormsCollection()
        ' Each list gives the module's steps in the order they run. The captions are read from the
        ' language file once, here, so the arrays keep them until this runs again.
        Dim oXml As XmlDocument = GetLanguageFile()
        garrDTForms = Steps(oXml, "frmDT_Indicator", "DT_STEP_1", "frmDT_Unit", "DT_STEP_2", "frmDT_SG_Sex", "DT_STEP_3", _
            "frmDT_SG_Location", "DT_STEP_4", "frmDT_SG_Age", "DT_STEP_5", "frmDT_SG_Others", "DT_STEP_6", "FrmDT_SG_Val", "DT_STEP_7", _
            "frmDT_IUS", "DT_STEP_8", "frmDT_IUS_MinMax", "DT_STEP_9", "frmDT_IndClassifications", "DT_STEP_10", _
            "frmDT_AreaNames", "DT_STEP_11", "frmDT_AreaMaps", "DT_STEP_12", "frmDT_AreaLevels", "DT_STEP_13", "frmDT_AreaMapLayers", "DT_STEP_14")
        garrDEForms = Steps(oXml, "frmDE_Select", "DE_STEP_1a", "frmDE_Indicator", "DE_STEP_2", "frmDE_Time", "DE_STEP_3", _
            "FrmDE_Area", "DE_STEP_4", "FrmDE_source", "DE_STEP_5", "FrmDE_DataEntry", "DE_STEP_6")
        garrDLForms = Steps(oXml, "frmDL_TranslateOption", "DL_STEP_1", "frmDL_SelectLanguage", "DL_STEP_2", _
            "frmDL_TransferTo", "DL_STEP_3", "frmDL_TranslateLanguage", "DL_STEP_4")
        garrDCForms = Steps(oXml, "frmDC_ProductInfo", "DC_STEP_1", "frmDC_HomePage", "DC_STEP_2", "frmDC_HomePage2", "DC_STEP_3", _
            "frmDC_HomeFlash", "DC_STEP_4", "frmDC_HomePageDevInfo", "DC_STEP_5", "frmDC_HomeFlash_New", "DC_STEP_6", _
            "frmDC_Language", "DC_STEP_7", "frmDC_Indicator", "DC_STEP_8", "frmDC_Misc", "DC_STEP_9", "frmDC_Contents", "DC_STEP_10", _
            "frmDC_Preview", "DC_STEP_11")
        garrDGForms = Steps(oXml, "frmDG_NewGallery", "DG_STEP_1")
        garrDUForms = Steps(oXml, "frmDE_UM_Select", "DE_STEP_1B", "frmDE_UM_Manage", "DU_STEP_2")
        garrDSRForms = Steps(oXml, "frmDSR_DataSummaryReport", "DSR_STEP_1")
        garrDRCForms = Steps(oXml, "frmDRC_RangeCheckReport", "DRC_STEP_1")
        garrDCRForms = Steps(oXml, "frmDCR_ReferenceDB", "DCR_STEP_1", "frmDCR_TargetDB", "DCR_STEP_2")
        garrEXPForms = Steps(oXml, "frmEXP_SelectDB", "EXP_STEP_1", "frmEXP_Elements", "EXP_STEP_2", "frmEXP_Options", "EXP_STEP_3", _
            "frmEXP_Sort", "EXP_STEP_4", "frmEXP_Process", "EXP_STEP_5")
        garrIMPForms = Steps(oXml, "frmIMP_SelectFile", "IMP_STEP_1", "frmIMP_SelectDataBase", "IMP_STEP_2", "frmIMP_IndMatch", "IMP_STEP_3", _
            "frmIMP_UnitMatch", "IMP_STEP_4", "frmIMP_SGMatch", "IMP_STEP_5", "frmIMP_IUSMatch", "IMP_STEP_6", _
            "frmIMP_AreaMatch", "IMP_STEP_7", "frmIMP_process", "IMP_STEP_8")
        garrMAPForms = Steps(oXml, "frmMap_Select", "MAP_STEP_1", "frmMap_Area", "MAP_STEP_2A")
        garrMDOForms = Steps(oXml, "frmMDO_Select", "MDO_STEP_1", "frmMDO_Metadata", "MDO_STEP_2")
        garrOGForms = Steps(oXml, "frmOG_Select", "OG_STEP_1", "frmOG_Keywords", "OG_STEP_2", "frmOG_Destination", "OG_STEP_3", _
            "frmOG_Publish", "OG_STEP_4")
        garrREGForms = Steps(oXml, "frmDT_UpdateRegistry", "REG_STEP_1")
        garrSdmxREGForm = Steps(oXml, "frmSDMXRegistryMaster", "REG_STEP_1", "frmSDMXRegistryUpdate", "REG_STEP_2")
        garrREC_SRCForms = Steps(oXml, "frmREC_SRC_SelectDB", "DE_STEP_1b", "frmREC_SRC_Change", "REC_SRC_STEP_2")
        garrSPLForms = Steps(oXml, "frmSPL_SelectDatabase", "DSR_STEP_1", "frmSPL_SelectTables", "SPL_STEP2", _
            "frmSPL_CheckSpelling", "SPL_STEP3")
        garrSPTForms = Steps(oXml, "frmSPT_SelectDB", "SPT_STEP_1", "frmSPT_Elements", "EXP_STEP_2", "frmSPT_Options", "SPT_STEP_3", _
            "frmSPT_Process", "SPT_STEP_4")
        garrVALIDForms = Steps(oXml, "frmDT_selectDB_Validate", "VALID_STEP_1", "frmDT_ValidateIndicator", "VALID_STEP_2", _
            "frmDT_ValidateLanguage", "VALID_STEP_3")
    End Sub

    ''' <summary>Pairs of (form name, caption key) to a step array of (form name, caption).</summary>
    Private Function Steps(ByVal oXml As XmlDocument, ByVal ParamArray sPairs() As String) As String(,)
        ' n pairs give rows 0 to n-1, and an odd trailing entry is dropped by the integer
        ' division, so five strings give two rows. ('frmA','K1','frmB','K2') gives (frmA, caption
        ' of K1) and (frmB, caption of K2).
        Dim arr(sPairs.Length \ 2 - 1, 1) As String
        Dim i As Integer
        For i = 0 To sPairs.Length \ 2 - 1
            arr(i, 0) = sPairs(2 * i)
            arr(i, 1) = GetLngStringValue(oXml, sPairs(2 * i + 1))
        Next
        Return arr
    End Function

    ''' <summary>The step array of a module code (the Tag of its tab).</summary>
    Private Function FormsOfApp(ByVal sAppName As String) As String(,)
        ' Codes not listed here, such as MDU and UPLOAD, return Nothing. So does any code asked
        ' for before SetFormsCollection has run.
        Select Case sAppName
            Case "DT" : Return garrDTForms
            Case "DE" : Return garrDEForms
            Case "DL" : Return garrDLForms
            Case "DC" : Return garrDCForms
            Case "DG" : Return garrDGForms
            Case "DU" : Return garrDUForms
            Case "DSR" : Return garrDSRForms
            Case "DRC" : Return garrDRCForms
            Case "DCR" : Return garrDCRForms
            Case "EXP" : Return garrEXPForms
            Case "IMP" : Return garrIMPForms
            Case "MAP" : Return garrMAPForms
            Case "MDO" : Return garrMDOForms
            Case "OG" : Return garrOGForms
            ' REG has two step arrays, and gbSDMX from pref.xml picks the registry-master one.
            Case "REG" : If gbSDMX Then Return garrSdmxREGForm Else Return garrREGForms
            Case "REC_SRC" : Return garrREC_SRCForms
            Case "SPL" : Return garrSPLForms
            Case "SPT" : Return garrSPTForms
            Case "VALID" : Return garrVALIDForms
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The module's last shown form (gs[code]_LastActiveForm); "" when the module has shown none.
    ''' </summary>
    Public Function GetCurrentFormForThisApp(ByVal sAppName As String) As String
        ' Reads the module's LastActiveForm variable, which SetCurrentFormForThisApp writes. An
        ' unknown code also gives ''.
        Dim sName As String = ""
        Select Case sAppName
            Case "DT" : sName = gsDT_LastActiveForm
            Case "DE" : sName = gsDE_LastActiveForm
            Case "DL" : sName = gsDL_LastActiveForm
            Case "DC" : sName = gsDC_LastActiveForm
            Case "DG" : sName = gsDG_LastActiveForm
            Case "DU" : sName = gsDU_LastActiveForm
            Case "DSR" : sName = gsDSR_LastActiveForm
            Case "DRC" : sName = gsDRC_LastActiveForm
            Case "DCR" : sName = gsDCR_LastActiveForm
            Case "EXP" : sName = gsEXP_LastActiveForm
            Case "IMP" : sName = gsIMP_LastActiveForm
            Case "MAP" : sName = gsMAP_LastActiveForm
            Case "MDU" : sName = gsMDU_LastActiveForm
            Case "MDO" : sName = gsMDO_LastActiveForm
            Case "OG" : sName = gsOG_LastActiveForm
            Case "REG" : sName = gsREG_LastActiveForm
            Case "REC_SRC" : sName = gsREC_SRC_LastActiveForm
            Case "SPL" : sName = gsSPL_LastActiveForm
            Case "SPT" : sName = gsSPT_LastActiveForm
            Case "UPLOAD" : sName = gsUPLD_LastActiveForm
            Case "VALID" : sName = gsVALID_LastActiveForm
        End Select
        If sName Is Nothing Then sName = ""
        Return sName
    End Function

    ''' <summary>
    ''' Records sFrmName as the module's current form. A code not in the list is ignored.
    ''' </summary>
    Private Sub SetCurrentFormForThisApp(ByVal sAppName As String, ByVal sFrmName As String)
        Select Case sAppName
            Case "DT" : gsDT_LastActiveForm = sFrmName
            Case "DE" : gsDE_LastActiveForm = sFrmName
            Case "DL" : gsDL_LastActiveForm = sFrmName
            Case "DC" : gsDC_LastActiveForm = sFrmName
            Case "DG" : gsDG_LastActiveForm = sFrmName
            Case "DU" : gsDU_LastActiveForm = sFrmName
            Case "DSR" : gsDSR_LastActiveForm = sFrmName
            Case "DRC" : gsDRC_LastActiveForm = sFrmName
            Case "DCR" : gsDCR_LastActiveForm = sFrmName
            Case "EXP" : gsEXP_LastActiveForm = sFrmName
            Case "IMP" : gsIMP_LastActiveForm = sFrmName
            Case "MAP" : gsMAP_LastActiveForm = sFrmName
            Case "MDU" : gsMDU_LastActiveForm = sFrmName
            Case "MDO" : gsMDO_LastActiveForm = sFrmName
            Case "OG" : gsOG_LastActiveForm = sFrmName
            Case "REG" : gsREG_LastActiveForm = sFrmName
            Case "REC_SRC" : gsREC_SRC_LastActiveForm = sFrmName
            Case "SPL" : gsSPL_LastActiveForm = sFrmName
            Case "SPT" : gsSPT_LastActiveForm = sFrmName
            Case "UPLOAD" : gsUPLD_LastActiveForm = sFrmName
            Case "VALID" : gsVALID_LastActiveForm = sFrmName
        End Select
    End Sub

    ''' <summary>The first form of a module: the first of its step array.</summary>
    Public Function GetFirstFormForThisApp(ByVal sAppName As String) As String
        ' Gives '' for a code with no step array, and otherwise the form name in row 0.
        Dim arr(,) As String = FormsOfApp(sAppName)
        If arr Is Nothing Then Return ""
        Return arr(0, 0)
    End Function

    ''' <summary>The open MDI child of the main window with this name (any case), or Nothing.</summary>
    Public Function IsFormLoaded(ByVal sFrmName As String) As Form
        ' Forms are matched by their Name property, so a form is found only when its Name equals
        ' the step's form name.
        Dim oForm As Form
        If gfrmMain Is Nothing Then Return Nothing
        For Each oForm In gfrmMain.MdiChildren
            If String.Compare(oForm.Name, sFrmName, True) = 0 Then Return oForm
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens a tab for the module code, captioned from the language file, and selects it.
    ''' </summary>
    Public Sub AddNewTabFor(ByVal sAppName As String)
        ' Each module code looks up its own language key, and a code not listed is used as its own
        ' key. An empty caption falls back to the code itself, so 'UPLOAD' shows 'UPLOAD' when the
        ' file lacks that key.
        Dim oTabPage As New RTLTabPage
        Dim sKey As String = sAppName
        Select Case sAppName
            Case "DT" : sKey = "TEMPLATE"
            Case "DE" : sKey = "DATAENTRY"
            Case "DL" : sKey = "LANGUAGE"
            Case "DC" : sKey = "CUSTOMIZE"
            Case "DU" : sKey = "MANAGEUSER"
            Case "DG" : sKey = "GAL_STD"
            Case "OG" : sKey = "GAL_ADV"
            Case "DSR" : sKey = "SUMMARY_REPORT"
            Case "DRC" : sKey = "RANGECHECKREPORT"
            Case "DCR" : sKey = "COMPARISONREPORT"
            Case "VALID" : sKey = "VALIDATE"
            Case "EXP" : sKey = "EXPORT"
            Case "SPT" : sKey = "SPLIT"
            Case "IMP" : sKey = "IMPORT"
            Case "UPLOAD" : sKey = "UPLOAD"
            Case "REC_SRC" : sKey = "RECOMMENDED_SOURCES"
            Case "SPL" : sKey = "SPELLING"
            Case "MAP" : sKey = "MAPPING"
            Case "MDO", "MDU" : sKey = "META_DATA"
            Case "REG" : sKey = "UPDATE_REGISTRY"
        End Select
        oTabPage.Text = GetLngStringValue(GetLanguageFile(), sKey)
        If oTabPage.Text.Length = 0 Then oTabPage.Text = sAppName
        ' The Tag holds the module code, which ties the tab to the forms tagged with the same
        ' code.
        oTabPage.Tag = sAppName
        oTabPage.Mirrored = gbRTL
        ' New Font needs giAppFontSize above zero, so LoadPrefrences must have read a font size
        ' before any tab is added.
        oTabPage.Font = New Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle))
        gfrmMain.AddTabPage(oTabPage)
    End Sub

    ''' <summary>
    ''' Puts a form inside the main window for the current module (its Tag), filling the client
    ''' area without a border. With bShow it is shown and becomes the module's current form;
    ''' without, it is loaded and stays hidden until the module's steps reach it.
    ''' </summary>
    Public Sub AddThisChildForm(ByVal oForm As Form, ByVal bShow As Boolean)
        If oForm Is Nothing Then Exit Sub
        ' The form's Tag is gsCurrentApp, so that variable must hold the module's code before the
        ' call. HideAppForms and CloseThisApp pick forms by this tag.
        oForm.Tag = gsCurrentApp
        oForm.MdiParent = gfrmMain
        oForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        oForm.Dock = DockStyle.Fill
        If bShow Then
            SetCurrentFormForThisApp(gsCurrentApp, oForm.Name)
            oForm.Show()
            oForm.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Shows a module's form by name: the loaded one if there is one, else a new one. It becomes
    ''' the module's current form, and the module's other forms are hidden.
    ''' </summary>
    Public Function FindAndDisplayThisAppForm(ByVal sAppName As String, ByVal sFrmName As String) As Boolean
        Dim oForm As Form
        If sFrmName Is Nothing OrElse sFrmName.Length = 0 Then Return False
        ' gsCurrentApp is set before a new form is added, so AddThisChildForm tags that form with
        ' sAppName.
        gsCurrentApp = sAppName
        ' A loaded form is reused whichever module tagged it, and only a new form gets sAppName as
        ' its tag.
        oForm = IsFormLoaded(sFrmName)
        If oForm Is Nothing Then
            oForm = NewAppForm(sFrmName)
            If oForm Is Nothing Then Return False
            AddThisChildForm(oForm, False)
        End If
        ' Only this module's other forms are hidden; forms of other modules stay as they are.
        HideAppForms(sAppName, oForm)
        SetCurrentFormForThisApp(sAppName, oForm.Name)
        oForm.Show()
        ' Under Mono, Show puts the form first in the MDI list before its window is mapped, unraised;
        ' moved back and then to the front, it comes over the form that hiding the others raised.
        oForm.SendToBack()
        oForm.BringToFront()
        Return True
    End Function

    ''' <summary>
    ''' A new form of the program by its class name (any case), as the module steps name them;
    ''' Nothing when no such form is in the build.
    ''' </summary>
    Public Function NewAppForm(ByVal sFrmName As String) As Form
        ' The class is looked up under the namespace prefix in the string, ignoring case, so
        ' 'frmimp_process' finds frmIMP_Process. The class needs a constructor with no parameters,
        ' and a type that is not a Form makes CType throw.
        Dim oType As Type = GetType(AppGeneral).Assembly.GetType("GaltaRio.UserInterface." & sFrmName, False, True)
        If oType Is Nothing Then Return Nothing
        Return CType(Activator.CreateInstance(oType), Form)
    End Function

    ''' <summary>Gives a command button of a form the colours of the toolbar buttons.</summary>
    Public Sub SetThisToolBarButton(ByVal oButton As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton)
        ' The toolbar gradient colours come from da.xml, so LoadSystemFile must run before this.
        oButton.BackColor1 = DE_Module.goGradColor_TLB_1
        oButton.BackColor2 = DE_Module.goGradColor_TLB_2
        oButton.BorderHover = True
    End Sub

    ''' <summary>Shows a loaded form by name (switching tabs), hiding the other modules' forms.</summary>
    Public Sub ShowThisChildForm(ByVal sFrmName As String)
        ' A module closed from a worker thread (Update Registry's download) selects the next tab there;
        ' the step is shown on the main window's thread, where Mono waits for its window to be mapped.
        If gfrmMain.InvokeRequired Then
            gfrmMain.Invoke(New Action(Of String)(AddressOf ShowThisChildForm), sFrmName)
            Exit Sub
        End If
        Dim oForm As Form = IsFormLoaded(sFrmName)
        Dim oChild As Form
        If oForm Is Nothing Then Exit Sub
        ' Every MDI child except the target and frmHome is hidden, across all modules, unlike
        ' HideAppForms, which hides only one module's forms.
        For Each oChild In gfrmMain.MdiChildren
            If oChild IsNot oForm AndAlso oChild.Name <> "frmHome" Then oChild.Hide()
        Next
        oForm.Show()
        ' Moved back and then to the front, as in FindAndDisplayThisAppForm, so that Mono stacks it.
        oForm.SendToBack()
        oForm.BringToFront()
    End Sub

    ''' <summary>
    ''' Hides the MDI children tagged sAppName except oKeep. CStr of an empty Tag gives '', so
    ''' untagged forms never match a module code.
    ''' </summary>
    Private Sub HideAppForms(ByVal sAppName As String, ByVal oKeep As Form)
        Dim oChild As Form
        For Each oChild In gfrmMain.MdiChildren
            If oChild IsNot oKeep AndAlso CStr(oChild.Tag) = sAppName Then oChild.Hide()
        Next
    End Sub

    ''' <summary>Closes every form of a module (those tagged with its code).</summary>
    Public Sub CloseThisApp(ByVal sAppName As String)
        ' MdiChildren returns an array, so closing forms inside the loop does not disturb the
        ' iteration.
        Dim oChild As Form
        For Each oChild In gfrmMain.MdiChildren
            If CStr(oChild.Tag) = sAppName Then oChild.Close()
        Next
        ' gsCurrentApp is cleared only when the closed module was the current one, so another
        ' current module stays current.
        If gsCurrentApp = sAppName Then gsCurrentApp = ""
    End Sub
#End Region

#Region "Module objects and saving"
    ''' <summary>Disposes a module's database or queries object, if it has one, and clears it.</summary>
    Private Sub Release(Of T As {Class, IDisposable})(ByRef oObject As T)
        ' ByRef lets Release set the caller's own variable to Nothing. T must be a class that
        ' implements IDisposable, and the DataBase and QueryBase objects passed here meet that.
        If oObject IsNot Nothing Then oObject.Dispose()
        oObject = Nothing
    End Sub

    ''' <summary>
    ''' Each Init_ routine resets one module's objects before that module starts again: it releases
    ''' the database objects and, in most of them, makes new selection or query objects.
    ''' </summary>
    Public Sub Init_DT_Objects()
        Release(goDT_DB)
        gbDT_AppSaved = False
    End Sub

    Public Sub Init_DE_Objects()
        Release(goDE_DB)
        goDE_Queries = New DI5_DAQuery.Queries
        gbDE_AppSaved = False
    End Sub

    Public Sub Init_DL_Objects()
        Release(gDL_SrcDB)
        gdL_DataTable = Nothing
        gbDL_AppSaved = False
    End Sub

    Public Sub Init_DRC_Objects()
        Release(goDBConnection_DRC)
        goUserSelection_DRC = New Queries.UserSelections
        goDRC_queies = New DI5_DAQuery.Queries
    End Sub

    Public Sub Init_DCR_Objects()
        Release(gDCR_DB)
        Release(goDBConnection_DCR)
        goUserSelection_DCR = New Queries.UserSelections
        goDCR_Queries = New DI5_DAQuery.Queries
    End Sub

    Public Sub Init_MD_Objects()
        MD_Removeconnection()
    End Sub

    Public Sub Init_REC_SRC_Objects()
        Release(gREC_SrcDB)
        Release(goDBConnection_REC_SRC)
        goUserSelection_REC_SRC = New Queries.UserSelections
        goREC_SRC_Queries = New DI5_DAQuery.Queries
    End Sub

    Public Sub Init_SPT_Objects()
        Release(goSPT_SrcDB)
        Release(goDBConnection_SPT)
    End Sub

    ''' <summary>
    ''' Renames the language tables of a template (the gArrDI5Tables_Lng names under the template's
    ''' prefix) from sSrcLng to sTrgLng and gives its Language row the new code.
    ''' </summary>
    Public Sub TransformTemplateTables(ByVal oDB As DataBase, ByVal sSrcLng As String, ByVal sTrgLng As String)
        ' For each non-empty entry of gArrDI5Tables_Lng, the last three characters are cut and the
        ' prefix is put in front. The source-language table is then copied into one named with the
        ' target code, and the source is dropped. An entry 'Area_xx' with prefix 'P_' and codes en
        ' to fr copies P_Area_en into P_Area_fr and drops P_Area_en. Equal codes do nothing.
        Dim sTable As String
        Dim sPrefix As String = goDA_Queries.TablePrefix
        If sSrcLng = sTrgLng Then Exit Sub
        For Each sTable In gArrDI5Tables_Lng
            If sTable Is Nothing Then Continue For
            sTable = sPrefix & sTable.Substring(0, sTable.Length - 3)
            oDB.ExecuteNonQuery("SELECT * INTO " & sTable & "_" & sTrgLng & " FROM " & sTable & "_" & sSrcLng)
            oDB.ExecuteNonQuery("DROP TABLE " & sTable & "_" & sSrcLng)
        Next
        ' OleDb parameters are positional, so @trg is added first for the SET placeholder and @src
        ' second for the WHERE one.
        Using oCmd As New OleDbCommand("UPDATE " & sPrefix & "Language SET Language_Code = ? WHERE Language_Code = ?", CType(oDB.GetConnection, OleDbConnection))
            oCmd.Parameters.AddWithValue("@trg", sTrgLng)
            oCmd.Parameters.AddWithValue("@src", sSrcLng)
            oCmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Writes the Data Entry working copy back: to sFileName when given (Save As, which then
    ''' becomes the database of the module), else to the database it was opened from. True when saved.
    ''' </summary>
    Public Function DE_SaveData(Optional ByVal sFileName As String = "", Optional ByVal bSaveAs As Boolean = False) As Boolean
        Dim sDest As String = sFileName
        Try
            ' Without sFileName, the destination is DBSource followed by SelectedDbName, so
            ' DBSource must end with a separator, as a Save As sets it.
            If sDest.Length = 0 Then sDest = DE_Module.goUserSelection.DBSource & DE_Module.goUserSelection.SelectedDbName
            ' The working copy's connection is disposed before File.Copy and reopened on the
            ' working copy afterwards, so no connection is open on it during the copy. A failed
            ' copy leaves goDE_DB disposed rather than reopened.
            If goDE_DB IsNot Nothing Then goDE_DB.Dispose()
            File.Copy(gDE_TempDatabasePath, sDest, True)
            goDE_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDE_TempDatabasePath, "<db-password>", "", "")
            ' Only a Save As moves the module onto the new file: DBSource, SelectedDbName and
            ' gsDE_Filename follow it.
            If sFileName.Length > 0 Then
                DE_Module.goUserSelection.DBSource = Path.GetDirectoryName(sDest) & Path.DirectorySeparatorChar
                DE_Module.goUserSelection.SelectedDbName = Path.GetFileName(sDest)
                gsDE_Filename = Path.GetFileName(sDest)
            End If
            gbDE_AppSaved = True
            Return True
        Catch ex As Exception
            ShowErrorMessage(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves a customization: the files of the working folder (temp\customization) go to the Info
    ''' folder of the opened customization, or of a new one named gsDC_NewCustomization in the
    ''' adaptation folder.
    ''' </summary>
    Public Function DC_SaveValues() As Boolean
        Dim sWork As String = DC_WorkFolder()
        Dim sDest As String
        Dim sFile As String
        Try
            ' An opened customization is written back to gsFldrEditAdaptation. A new one, or an
            ' open with no edit folder, goes to gsFldrAdaptation & name & '/Info/';
            ' gsFldrAdaptation already ends with a separator from FolderOf.
            If gsCurrentDC_Operation = "OPEN" AndAlso Not String.IsNullOrEmpty(gsFldrEditAdaptation) Then
                sDest = gsFldrEditAdaptation
            Else
                sDest = gsFldrAdaptation & gsDC_NewCustomization & "/Info/"
            End If
            Directory.CreateDirectory(sDest)
            ' Open copies the whole Info folder back (images and languages included), so all of it is saved.
            For Each sFile In Directory.GetFiles(sWork, "*", SearchOption.AllDirectories)
                ' Each file keeps its path below the working folder, so
                ' '.../customization/images/a.png' goes to sDest & 'images/a.png', with its folder
                ' created first. Existing files are overwritten, and files found only in the
                ' destination stay.
                Directory.CreateDirectory(Path.GetDirectoryName(sDest & sFile.Substring(sWork.Length)))
                File.Copy(sFile, sDest & sFile.Substring(sWork.Length), True)
            Next
            gbDC_AppSaved = True
            Return True
        Catch ex As Exception
            ShowErrorMessage(ex)
            Return False
        End Try
    End Function

    ''' <summary>Writes the Mapping working copy back to the database it was opened from.</summary>
    Public Sub MAP_SaveData()
        Try
            ' Same order as DE_SaveData: the connection is released, the working copy is copied
            ' over the source, and a connection is opened on the working copy again.
            MAP_Removeconnection()
            File.Copy(gsMap_TempDatabasePath, gsMap_SrcDatabasePath, True)
            goMap_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gsMap_TempDatabasePath, "<db-password>", "", "")
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Public Sub MAP_Removeconnection()
        Release(goMap_DB)
    End Sub

    ''' <summary>Writes the Metadata working copy back to the database it was opened from.</summary>
    Public Function MD_SaveData() As Boolean
        Try
            ' Same release, copy and reopen as MAP_SaveData, returning True only when all three
            ' steps succeed.
            MD_Removeconnection()
            File.Copy(gMD_TempDatabasePath, gMD_SrcDatabasePath, True)
            goMD_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gMD_TempDatabasePath, "<db-password>", "", "")
            Return True
        Catch ex As Exception
            ShowErrorMessage(ex)
            Return False
        End Try
    End Function

    Public Sub MD_Removeconnection()
        Release(goMD_DB)
    End Sub

    ''' <summary>Closes the online gallery's Excel and its workbooks.</summary>
    Public Sub RemoveExcel()
        ' There is nothing to close when no gallery object exists.
        If goOnlineGallery Is Nothing Then Exit Sub
        Try
            goOnlineGallery.ExcelApp.Close()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
#End Region


#Region "Template module: subgroup types, area maps and deletes"
    ''' <summary>The Subgroup_Type values of the subgroup table.</summary>
    Public Enum SubGroup_Types
        Sex = 1
        Location = 2
        Age = 3
        Others = 4
    End Enum

    ''' <summary>
    ''' Stores the shapefile named by sFile as a new Area_Map_Layer row and returns its Layer_NId,
    ''' or -1 when sFile is Nothing or blank or any step fails. The .shp, .shx and .dbf files are
    ''' read from sFile's folder under its name without extension, so the extension of sFile itself
    ''' does not matter.
    ''' </summary>
    Public Function CreateLayer(ByVal sFile As String) As Integer
        Dim iLayerNId As Integer = -1

        If (sFile Is Nothing) Then
        ElseIf (sFile.Trim().Length = 0) Then
        Else
            Dim cmd As New OleDbCommand
            Dim oShapeInfo As Mapping.ShapeInfo
            Dim oDa As OleDbDataAdapter
            Dim oDaCmdBuild As OleDbCommandBuilder

            cmd.Connection = goDT_DB.GetConnection
            oDa = New OleDbDataAdapter(goDA_Queries.Get_Area_Map_Layer(""), goDT_DB.GetConnection)
            oDaCmdBuild = New OleDbCommandBuilder(oDa)

            Dim ds As New DataSet(goDA_Queries.TablePrefix + "Area_Map_Layer")
            Dim dr As DataRow

            ' Fill with AddWithKey gives the table its primary key and column constraints before
            ' the new row is made from it.
            oDa.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
            oDa.Fill(ds, goDA_Queries.TablePrefix + "Area_Map_Layer")

            dr = ds.Tables(0).NewRow

            Dim oShpReader As New Mapping.ShapeFileReader
            Dim sDir As String = Path.GetDirectoryName(sFile)
            Dim sFilNam As String = Path.GetFileNameWithoutExtension(sFile)

            Try
                oShapeInfo = Mapping.ShapeFileReader.GetShapeInfo(sDir, sFilNam)

                oShapeInfo.SourceType = Mapping.SourceType.File

                Try
                    If Not IsNothing(oShapeInfo) Then

                        ' Each file is read whole into a byte array sized from the file's length.
                        ' A missing .shx or .dbf throws, which leads to -1.
                        Dim fsShp As New System.IO.FileStream(Path.Combine(sDir, sFilNam) & ".shp", System.IO.FileMode.Open)
                        Dim bMap(CInt(fsShp.Length - 1)) As Byte
                        fsShp.Read(bMap, 0, CInt(fsShp.Length))
                        fsShp.Close()
                        dr("Layer_Shp") = bMap

                        Dim fsShx As New System.IO.FileStream(Path.Combine(sDir, sFilNam) & ".shx", System.IO.FileMode.Open)
                        Dim bMapx(CInt(fsShx.Length - 1)) As Byte
                        fsShx.Read(bMapx, 0, CInt(fsShx.Length))
                        fsShx.Close()
                        dr("Layer_Shx") = bMapx

                        Dim fsDbf As New System.IO.FileStream(Path.Combine(sDir, sFilNam) & ".dbf", System.IO.FileMode.Open)
                        Dim bMapD(CInt(fsDbf.Length - 1)) As Byte
                        fsDbf.Read(bMapD, 0, CInt(fsDbf.Length))
                        fsDbf.Close()
                        dr("Layer_Dbf") = bMapD

                        ' Layer_Size records the three byte counts in shp, shx, dbf order, for
                        ' example '10240,356,2048'.
                        dr("Layer_Size") = bMap.Length & "," & bMapx.Length & "," & bMapD.Length
                        dr("Layer_Type") = oShapeInfo.ShapeType

                        ' The extent is stored as minimum X and Y, with Right and Bottom as the
                        ' maxima.
                        dr("MinX") = oShapeInfo.Extent.X
                        dr("MinY") = oShapeInfo.Extent.Y
                        dr("MaxX") = oShapeInfo.Extent.Right
                        dr("MaxY") = oShapeInfo.Extent.Bottom

                        'retrieve TimeStamp
                        dr("Update_TimeStamp") = Date.Now

                        ds.Tables(0).Rows.Add(dr)
                        oDa.Update(ds, goDA_Queries.TablePrefix + "Area_Map_Layer")

                        ' @@IDENTITY is read on goDT_DB's connection right after the insert, so it
                        ' gives the autonumber of the row just added.
                        iLayerNId = CInt(goDT_DB.ExecuteScalar("SELECT @@IDENTITY"))
                    Else
                        iLayerNId = -1
                    End If
                Catch oE As Exception
                    ShowErrorMessage(oE)
                    iLayerNId = -1
                End Try
            Catch e As Exception
                ShowErrorMessage(e)
                iLayerNId = -1
            End Try
        End If

        Return iLayerNId
    End Function

    ''' <summary>
    ''' Adds one Area_Map row linking an area to a layer. bFeatureLayer marks it as a feature row,
    ''' which RemoveAreaMapAssociations and ExtractShapeFile both pass over.
    ''' </summary>
    Public Sub AddAreaMap(ByVal iAreaNId As Integer, ByVal bFeatureLayer As Boolean,
                                ByVal iFeatureTypeNId As Integer, ByVal iLayerNId As Integer)
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Insert_Area_Map(iAreaNId, bFeatureLayer, iFeatureTypeNId, iLayerNId))
    End Sub

    ''' <summary>
    ''' The metadata defaults to empty and is passed to the query builder first, before the layer id
    ''' and name.
    ''' </summary>
    Public Sub AddAreaMapMetadata(ByVal iLayerNId As Integer, ByVal sLayerName As String, Optional ByVal sMetadata As String = "")
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Insert_Area_Map_Metadata(sMetadata, iLayerNId, sLayerName))
    End Sub

    ''' <summary>
    ''' Removes an area's map rows (not its feature rows). A layer that no other area uses is
    ''' deleted with its metadata, unless bKeepLayer is set.
    ''' </summary>
    Public Sub RemoveAreaMapAssociations(ByVal iAreaNId As Integer, ByVal bKeepLayer As Boolean)
        Dim oDt As DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(iAreaNId), DI5_DAQuery.Queries.IDType.NId, "")).Tables(0)
        Dim oRow As DataRow
        For Each oRow In oDt.Rows
            If Not CBool(oRow("Feature_Layer")) Then
                ' The link is deleted before the usage check, so the count below sees only other
                ' areas' rows for the layer.
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map(iAreaNId, CInt(oRow("Layer_NId"))))
                If Not bKeepLayer AndAlso goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(oRow("Layer_NId")), DI5_DAQuery.Queries.IDType.Layer, "")).Tables(0).Rows.Count = 0 Then
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.TABLE_LAYERS, CStr(oRow("Layer_NId")), -1))
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.MapMetaData, CStr(oRow("Layer_NId")), -1))
                End If
            End If
        Next
        oDt.Dispose()
    End Sub

    ''' <summary>
    ''' Writes a layer's shp, shx and dbf into gsFldrTemp and returns the .Shp path, or "" when
    ''' there is none. With iLayerNId -1 the layer is the area's own (not a feature) map.
    ''' </summary>
    Public Function ExtractShapeFile(ByVal iAreaNId As Integer, ByVal iLayerNId As Integer) As String
        Dim sFileName As String
        ' With -1, the area's first non-feature row supplies the layer, and an area with none
        ' returns '' without writing any files.
        If iLayerNId = -1 Then
            Dim oDt As DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaMapInfo_IDs(CStr(iAreaNId), DI5_DAQuery.Queries.IDType.NId, "")).Tables(0)
            Dim oRow As DataRow
            For Each oRow In oDt.Rows
                If Not CBool(oRow("Feature_Layer")) Then iLayerNId = CInt(oRow("Layer_NId")) : Exit For
            Next
            oDt.Dispose()
            If iLayerNId = -1 Then Return ""
        End If
        ' Files are named after the layer id, so layer 12 gives DT_Layer12 in gsFldrTemp, and a
        ' later extract of the same layer writes to the same names.
        sFileName = "DT_Layer" & iLayerNId
        ExtractMapFile(goDT_DB, goDA_Queries.TablePrefix, iLayerNId, gsFldrTemp, sFileName)
        If File.Exists(Path.Combine(gsFldrTemp, sFileName & ".Shp")) Then Return Path.Combine(gsFldrTemp, sFileName & ".Shp")
        Return ""
    End Function

    ''' <summary>Deletes an area with the areas under it and their map rows.</summary>
    Public Sub DeleteAreas(ByVal iAreaNId As Integer)
        ' Children are found by Parent_NId and deleted first, depth first, so an area's own rows
        ' go only after everything under it. Layers that no other area uses are removed along the
        ' way.
        Dim oDt As DataTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(CStr(iAreaNId), DI5_DAQuery.Queries.IDType.Parent_NId)).Tables(0)
        Dim oRow As DataRow
        For Each oRow In oDt.Rows
            DeleteAreas(CInt(oRow("Area_NId")))
        Next
        oDt.Dispose()
        RemoveAreaMapAssociations(iAreaNId, False)
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area_Map_Layer(DI5_DAQuery.Queries.TableType.AREA_MAP, CStr(iAreaNId), -1))
        goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Delete_Area(iAreaNId, ""))
    End Sub

    ''' <summary>Deletes the subgroup values (of every language table of the prefix) built on an age subgroup.</summary>
    Public Sub DeleteSubgroupValsForAge(ByVal sAgeNId As String, ByVal oDB As DI5_DB.DataBase, ByVal sPrefix As String)
        ' Every table whose name starts with sPrefix & '_Subgroup_Vals_', in any case, gets the
        ' delete, so prefix 'X' covers X_Subgroup_Vals_en and X_Subgroup_Vals_fr. sAgeNId must be
        ' numeric, because CInt converts it.
        Dim oTables As DataTable = oDB.GetConnection.GetSchema("Tables")
        Dim oRow As DataRow
        For Each oRow In oTables.Rows
            If CStr(oRow("TABLE_NAME")).StartsWith(sPrefix & "_Subgroup_Vals_", StringComparison.OrdinalIgnoreCase) Then
                Using oCmd As System.Data.Common.DbCommand = Queries.QueryBase.NewCommand(oDB, "DELETE FROM " & CStr(oRow("TABLE_NAME")) & " WHERE Subgroup_Val_Age = {0}", CInt(sAgeNId))
                    oCmd.ExecuteNonQuery()
                End Using
            End If
        Next
    End Sub

    ''' <summary>Shows a tool button as chosen (its selected border) or not.</summary>
    Public Sub ToggleButton(ByVal oButton As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton, ByVal bSelected As Boolean)
        ' When selected, the selected border colour is copied into the normal border; otherwise
        ' the normal border is made transparent.
        oButton.BorderNormalColor = If(bSelected, oButton.BorderSelectedColor, Color.Transparent)
    End Sub
#End Region


#Region "Images and file lists of the customization steps"
    ''' <summary>Shows an image file in a picture box, without keeping the file open; no file, no image.</summary>
    Public Sub loadImage(ByVal oPictureBox As PictureBox, ByVal sFile As String)
        If Not File.Exists(sFile) Then
            oPictureBox.Image = Nothing
            Exit Sub
        End If
        Dim oBytes() As Byte = File.ReadAllBytes(sFile)
        ' The MemoryStream stays open because an image from FromStream needs its stream for as
        ' long as the image lives. The file itself is closed once ReadAllBytes returns.
        oPictureBox.Image = Image.FromStream(New MemoryStream(oBytes))
    End Sub

    ''' <summary>Copies a picked image to its place in the working folder and shows it.</summary>
    Public Sub loadImageAndCopyToTemp(ByVal oPictureBox As PictureBox, ByVal sSrcFile As String, ByVal sDestFile As String)
        ' The destination folder is created and any existing file overwritten, and then the copy,
        ' not the original, is shown.
        Directory.CreateDirectory(Path.GetDirectoryName(sDestFile))
        File.Copy(sSrcFile, sDestFile, True)
        loadImage(oPictureBox, sDestFile)
    End Sub

    ''' <summary>Removes an image file of the working folder and its picture from the box.</summary>
    Public Sub deleteFileAndClearImage(ByVal oPictureBox As PictureBox, ByVal sFile As String)
        ' The picture is cleared before the delete. The picture box may be Nothing, and a missing
        ' file is skipped.
        If oPictureBox IsNot Nothing Then oPictureBox.Image = Nothing
        If File.Exists(sFile) Then File.Delete(sFile)
    End Sub

    ''' <summary>
    ''' Asks for an image file of the given kind, sTempName suggested as its name; "" when the
    ''' user cancels.
    ''' </summary>
    Public Function selectImageFile(ByVal eFileType As ImageFileType, ByVal sTempName As String) As String
        Dim oDialog As New OpenFileDialog
        ' An ImageFileType not listed leaves the filter empty, so the dialog shows every file.
        Select Case eFileType
            Case ImageFileType.Icon : oDialog.Filter = "Icon (*.ico)|*.ico"
            Case ImageFileType.GIF : oDialog.Filter = "GIF (*.gif)|*.gif"
            Case ImageFileType.JPG : oDialog.Filter = "JPEG (*.jpg)|*.jpg"
            Case ImageFileType.PNG : oDialog.Filter = "PNG (*.png)|*.png"
        End Select
        oDialog.FileName = sTempName
        If oDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then Return oDialog.FileName
        Return ""
    End Function

    ''' <summary>
    ''' Lists the files of a folder (only those with sExtension when it is given), each item
    ''' holding the file name, with its extension only when bShowExtension is set (the language
    ''' step names its files without ".xml").
    ''' </summary>
    Public Sub displayLangFiles(ByVal oListView As ListView, ByVal sFolder As String, ByVal bShowExtension As Boolean, ByVal sExtension As String)
        oListView.Items.Clear()
        If Not Directory.Exists(sFolder) Then Exit Sub
        For Each sFile As String In Directory.GetFiles(sFolder)
            ' sExtension is compared with Path.GetExtension, which includes the dot, so it must be
            ' given as '.xml'; an empty sExtension lists every file. Each item's Tag holds the
            ' full path.
            If sExtension.Length = 0 OrElse String.Compare(Path.GetExtension(sFile), sExtension, True) = 0 Then
                oListView.Items.Add(If(bShowExtension, Path.GetFileName(sFile), Path.GetFileNameWithoutExtension(sFile))).Tag = sFile
            End If
        Next
    End Sub
#End Region

#Region "Customization settings files (DC_ steps)"
    ''' <summary>The customization's working folder, filled by frmDC_ProductInfo.</summary>
    Private Function DC_WorkFolder() As String
        Return gsFldrTemp & "/customization/"
    End Function

    ''' <summary>Writes one value of the customization's DI5UI.xml.</summary>
    Public Sub updateDI5UIFile(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        ' Each call opens DI5UI.xml in the working folder, sets one value and saves, so several
        ' updates mean several writes of the file.
        Dim oIniFile As New DI5_INIFile.DI5_IniFileReader(DC_WorkFolder() & "DI5UI.xml")
        oIniFile.SetIniValue(sSection, sKey, sValue)
        oIniFile.Save()
    End Sub

    ''' <summary>Reads one value of the customization's DI5UI.xml ("" when it is missing).</summary>
    Public Function getValueFrmDI5UI(ByVal sSection As String, ByVal sKey As String) As String
        Return New DI5_INIFile.DI5_IniFileReader(DC_WorkFolder() & "DI5UI.xml").GetIniValue(sSection, sKey)
    End Function

    ''' <summary>Writes one value of the customization's Pref.xml; bFlag goes to the reader as the callers pass it.</summary>
    Public Sub UpdatePrefFile(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, ByVal bFlag As Boolean)
        ' Works like updateDI5UIFile: Pref.xml is opened, one value is set and the file is saved
        ' on each call.
        Dim oIniFile As New DI5_INIFile.DI5_IniFileReader(DC_WorkFolder() & "Pref.xml", bFlag)
        oIniFile.SetIniValue(sSection, sKey, sValue)
        oIniFile.Save()
    End Sub

    ' Moved from frmDC_Misc, where it was private.
    Public Function browseColor(ByVal LastSelColor As System.Drawing.Color) As System.Drawing.Color
        ' On Cancel the dialog keeps the colour set here, so LastSelColor comes back unchanged; on
        ' OK the picked colour is returned.
        With gfrmMain.ColorDialog
            .Color = LastSelColor
        End With
        gfrmMain.ColorDialog.ShowDialog()
        Return gfrmMain.ColorDialog.Color
    End Function
#End Region

#End Region
#End If

End Module
