''' <summary>
''' Starts the application. If another copy is already running, it brings that copy's window forward
''' and exits. Otherwise it loads settings and copies a one-shot module value from the DAMOD file
''' into pref.xml. It then fills the shared table-name arrays and the query builder, creates the
''' main forms, and runs the message loop on frmMain. All these steps share state through AppGeneral
''' globals, so their order matters: the paths are set before any file is read, and goDA_Queries
''' exists before the forms are constructed.
''' </summary>
Friend Module subMain
    ''' <summary>
    ''' Show-window command values passed to ShowWindowAsync; some names share a value.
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
    'Avoid running second Instance
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As System.IntPtr, ByVal swCommand As Integer) As Integer

    Sub Main()
        If System.Diagnostics.Process.GetProcessesByName( _
system.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Dim myProcs() As Process = system.Diagnostics.Process.GetProcessesByName( _
            system.Diagnostics.Process.GetCurrentProcess.ProcessName)
            Dim iOther As Integer = 0
            ' GetProcessesByName includes this process. If this process is first in the array,
            ' index 1 is the other copy; otherwise index 0 is. For example, [this, other] gives 1
            ' and [other, this] gives 0.
            If myProcs(0).Id = system.Diagnostics.Process.GetCurrentProcess.Id AndAlso myProcs.Length > 1 Then iOther = 1
            ' Minimizing and then restoring the other copy's main window brings it back to its
            ' normal state.
            Call ShowWindowAsync(myProcs(iOther).MainWindowHandle, ShowWindowConstants.SW_SHOWMINIMIZED)
            call ShowWindowAsync(myProcs(iOther).MainWindowHandle, ShowWindowConstants.SW_RESTORE)
            ' The process exits here, before any global paths or settings are set.
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        End If
        AppGeneral.gsAppPath = Application.StartupPath
        AppGeneral.gsFldrLanguages = AppGeneral.gsAppPath & "/Language/"

        AppGeneral2.CheckUpdateCall()

        ''Load the Module Settings
        AppGeneral.LoadSystemFile()

        'Check & Update DAMOD file
        If System.IO.File.Exists(AppGeneral.gsAppPath & "/" & AppGeneral.gsDAModFile) Then
            Dim oIniRdr As DI5_INIFile.DI5_IniFileReader

            Dim sDA As String
            Dim objStreamReader As System.IO.StreamReader

            'Load the Module Settings
            objStreamReader = System.IO.File.OpenText(AppGeneral.gsAppPath & "/" & AppGeneral.gsDAModFile)

            'Now, read the INI file 
            sDA = If(objStreamReader.ReadLine(), "")
            'to remove the carriage return
            sDA = sDA.Replace(Chr(34), "") 'to remove "" 
            ' For example, a first line DA="x1" becomes da=x1 after the quotes go and the text is
            ' lowercased, then =x1, then x1. Every occurrence of "da" in the line is removed, and
            ' an empty file gives an empty value.
            sDA = sDA.ToLower().Replace("da", "")
            sDA = sDA.ToLower().Replace("=", "")
            sDA = sDA.Replace("\n", "")
            sDA = sDA.Replace(vbCrLf, "")
            sDA = Trim(sDA)
            objStreamReader.Close()
            objStreamReader = Nothing

            oIniRdr = New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/pref.xml")

            'Update the value in xml DA file
            oIniRdr.SetIniValue("module", "mod_avl", sDA)

            ' The output path is the same pref.xml, so Save overwrites it. The DAMOD file is then
            ' deleted, so its value is applied only once.
            oIniRdr.OutputFilename = AppGeneral.gsAppPath & "/pref.xml"

            'Save xml file
            oIniRdr.Save()
            oIniRdr = Nothing

            'Delete the DAMOD file
            System.IO.File.Delete(AppGeneral.gsAppPath & "/" & AppGeneral.gsDAModFile)
        End If

        ' Preferences load after the pref.xml update above has been saved to disk.
        AppGeneral.LoadPrefrences()

        If AppGeneral.gbPiSP2 Then
            ' ReDim without Preserve allocates a fresh array: 16 slots (indices 0 to 15) with SP2,
            ' 11 otherwise, matching the indices filled below.
            ReDim AppGeneral.gArrDI5Tables_Lng(15)
        Else
            ReDim AppGeneral.gArrDI5Tables_Lng(10)
        End If
        'added code for the table addference part
        AppGeneral.gArrDI5Tables_Lng(0) = "AgePeriod_en"
        AppGeneral.gArrDI5Tables_Lng(1) = "Area_en"
        AppGeneral.gArrDI5Tables_Lng(2) = "Area_Feature_Type_en"
        AppGeneral.gArrDI5Tables_Lng(3) = "Area_Level_en"
        AppGeneral.gArrDI5Tables_Lng(4) = "Area_Map_Metadata_en"
        AppGeneral.gArrDI5Tables_Lng(5) = "FootNote_en"
        AppGeneral.gArrDI5Tables_Lng(6) = "Indicator_Classifications_en"
        AppGeneral.gArrDI5Tables_Lng(7) = "Indicator_en"
        AppGeneral.gArrDI5Tables_Lng(8) = "Subgroup_en"
        AppGeneral.gArrDI5Tables_Lng(9) = "Subgroup_Vals_en"
        AppGeneral.gArrDI5Tables_Lng(10) = "Unit_en"
        If AppGeneral.gbPiSP2 Then
            AppGeneral.gArrDI5Tables_Lng(11) = "Assistant_en"
            AppGeneral.gArrDI5Tables_Lng(12) = "Assistant_eBook_en"
            AppGeneral.gArrDI5Tables_Lng(13) = "Notes_Classification_en"
            AppGeneral.gArrDI5Tables_Lng(14) = "Notes_en"
            AppGeneral.gArrDI5Tables_Lng(15) = "Assistant_Topic_en"
        End If


        ' gArrDI5Tables is not resized here, so it must already hold indices 0 to 10.
        AppGeneral.gArrDI5Tables(0) = "DB_Available_Databases"
        AppGeneral.gArrDI5Tables(1) = "Area_Map"
        AppGeneral.gArrDI5Tables(2) = "Area_Map_Layer"
        AppGeneral.gArrDI5Tables(3) = "CF_FlowChart"
        AppGeneral.gArrDI5Tables(4) = "Data"
        AppGeneral.gArrDI5Tables(5) = "Database_Log"
        AppGeneral.gArrDI5Tables(6) = "Indicator_Classifications_IUS"
        AppGeneral.gArrDI5Tables(7) = "Indicator_Unit_Subgroup"
        AppGeneral.gArrDI5Tables(8) = "Language"
        AppGeneral.gArrDI5Tables(9) = "Template_Log"
        AppGeneral.gArrDI5Tables(10) = "TimePeriod"

        AppGeneral.goDA_Queries = New DI5_DAQuery.Queries

        AppGeneral.goDA_Queries.Language = "_en"
        ' The _en language and the empty prefix apply to every query built through this shared
        ' object, including the XSLT table names in Import_LookIn.
        AppGeneral.goDA_Queries.TablePrefix = ""

        'Set the forms collection
        AppGeneral.SetFormsCollection()

        AppGeneral.gsCurrentDT_Operation = "" 'This is used to check what is currently running in tool
        AppGeneral.gfrmDELookin = New frmDE_LookIn
        AppGeneral.gfrmDTImport = New frmDT_Import
        AppGeneral.gfrmSort = New frmSort
        AppGeneral.gfrmMain = New frmMain
        ' Application.Run blocks until frmMain closes; the other forms are created beforehand and
        ' kept in AppGeneral for later use.
        Application.Run(AppGeneral.gfrmMain)
        Application.Exit()

    End Sub


End Module
