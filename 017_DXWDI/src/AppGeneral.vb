' Holds the shared state and start-up logic for a Windows Forms wizard that works on a temporary
' copy of an Access database through five docked child forms and then saves the copy under a name
' the user picks. main refuses to start a second copy, resolves the host install folder, language
' and preferences, creates the bin and temp folders, builds the child forms and runs frmMain. The
' module-level globals (paths, language codes, RTL flag, database and query objects, form arrays)
' are written here and read by the forms and helpers. ChangeDatabase must run before anything uses
' goDE_DB or goDE_Queries. Language strings come from one XML file per language, looked up by
' element ID, and MRU lists live in INI-style preference files with four slots per key.
Imports System.IO
Imports System.Xml
Imports UtilityComp
Friend Module AppGeneral


    ' MY_MESSAGES
    Public Const APP_NAME = "DX Convert WDI to DI50"
    Public Const GID_DELIMITER As String = " || "
    Public Const FILE_DELIMITER As String = "{[~]}"
    Public Const XL_FILTER As String = "Excel file (*.xls)|*.xls"
    ''' <summary>
    ''' Passed as the password each time this module opens a DI5_DB.DataBase, in IsDevInfo5Database
    ''' and in ChangeDatabase.
    ''' </summary>
    Public Const DB_PASSWORD As String = "DB_PASSWORD_PLACEHOLDER"


    'Used in obtaining language etc info
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"

    Public Const XLS_EXTENSION As String = ".xls"
    Public Const MDB_EXTENSION As String = ".mdb"
    Public Const TPL_EXTENSION As String = ".tpl"
    Public Const WDI_XMLFILE As String = "WDI_Mapping.xml"



    ''' <summary>
    ''' ShowMsg builds a language key from the numeric value of these members, so
    ''' Entry_already_exists becomes "MSG_3". APPLICATION_ERROR (-1) is never looked up. For it,
    ''' ShowMsg shows the exception text instead.
    ''' </summary>
    Public Enum geMessageStrings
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

    Public Enum geQueryType

        INDICATOR = 0
        UNIT = 1
        SUBGROUP = 2

    End Enum
    ''' <summary>
    ''' NONE is -1, so AREA is 0 and the rest count up to OTHERS = 9. This differs from
    ''' geSubgroupType, where SEX is 1, so values of one enum cannot be cast to the other.
    ''' </summary>
    Public Enum geElementType
        NONE = -1
        AREA
        INDICATOR
        SOURCE
        UNIT
        SUBGROUP
        TIMEPERIOD
        SEX
        LOCATION
        AGE
        OTHERS
    End Enum

    Public Enum geSubgroupType
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum

#Region "Windows API declarations"
    ''' <summary>
    ''' Several names share a value, for example SW_NORMAL and SW_SHOWNORMAL are both 1. main uses
    ''' SW_SHOWMINIMIZED followed by SW_RESTORE.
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
        SW_MAX = 11
    End Enum
    ''' <summary>
    ''' The plain SendMessage overload passes lParam as an Integer and serves LVM_GETHEADER and
    ''' HDM_SETIMAGELIST. The Auto overload below takes an LVCOLUMN ByRef, so the structure is
    ''' marshalled by pointer for LVM_SETCOLUMN.
    ''' </summary>
    Public Declare Function SendMessage Lib "User32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer
#End Region


#Region " Custom structure and constants that interact with the listview  "
    '(based on Microsoft's Knowledgebase article, see ComCtl.bas)
    Public Declare Auto Function SendMessage Lib "User32" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As IntPtr
    ''' <summary>
    ''' The message codes are offsets from the list-view base (&amp;H1000) and the header base
    ''' (&amp;H1200) message ranges of the Win32 common controls.
    ''' </summary>
    Public Const LVM_GETHEADER = &H1000 + 31
    Public Const HDM_SETIMAGELIST = &H1200 + 8
    Public Const LVM_SETCOLUMN = &H1000 + 26
    Public Const LVCF_FMT = &H1
    Public Const LVCF_IMAGE = &H10
    Public Const LVCFMT_IMAGE = &H800

    ''' <summary>
    ''' Field order and types must match the native column structure, because it is marshalled by
    ''' reference. ApplyColumnSort sets the mask to LVCF_FMT Or LVCF_IMAGE, so the control reads
    ''' only fmt and iImage.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=8, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Public Structure LVCOLUMN
        Dim mask As Integer
        Dim fmt As Integer
        Dim cx As Integer
        Dim pszText As IntPtr
        Dim cchTextMax As Integer
        Dim iSubItem As Integer
        Dim iImage As Integer
        Dim iOrder As Integer
    End Structure

#End Region


    ''' <summary>
    ''' Created in main before the child forms. ApplyColumnSort takes its image list from here, and
    ''' LoadForms makes it the MDI parent.
    ''' </summary>
    Public goFrmMain As frmMain
    Public goStatusBar As New ProgressStatus
    ''' <summary>
    ''' Used as the upper bound when the form arrays are declared, so they hold indexes 0 to 4, one
    ''' slot for each of the five forms that LoadForms creates.
    ''' </summary>
    Public Const ITOTALFORMS As Integer = 4   ' The number of child forms

#Region " File Path related variables"

    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "da.xml"
#End Region
#Region " DevInfo Variables"
    'Lib variables
    Public goDE_DB As DI5_DB.DataBase
    Public goDE_Queries As DI5_DAQuery.Queries
#End Region

    ''' <summary>
    ''' Evaluated when the module is first used. Temp and WDI folder paths are built from it with
    ''' forward slashes, which Windows file APIs accept.
    ''' </summary>
    Public gsAppPath As String = Application.StartupPath
    Public gsTempFldrPath As String = gsAppPath & "/bin/temp/"

#Region " DX_WDI Variables"


#Region " Path Variables"
    Public gsWDI_XMLFldrpath As String = gsAppPath & "/bin/WDI"
    Public gsWDI_XMLFilepath As String = ""
#End Region

#Region " Flags"
    Public gbFileChanged As Boolean = True
    Public gbMainDBChanged As Boolean = True

#End Region

#Region " Database Control"
    ''' <summary>
    ''' gsMainDatabaseFile is the source file chosen by the user. ChangeDatabase points
    ''' gsTempDatabaseFile at a working copy, and CreateDatabaseFile copies that working copy back
    ''' out.
    ''' </summary>
    Public gsMainDatabaseFile As String = ""
    Public gsTempDatabaseFile As String = ""

#End Region

#Region " WDI Variables"
    Public gsWDIFiles As String = ""
    Public gsWDIFldrPath As String = ""
    Public gbLoadArea As Boolean = True
#End Region


#Region " ISoCode Variables"
    Public gsCountryISoCode_Filename As String = ""
    Public gsISOFldrpath As String = ""

#End Region

#Region " Common dialog windows "

    Public goDlgopen As New OpenFileDialog()
    Public goDlgsave As New SaveFileDialog()
    Public goDlgfld As New FolderBrowserDialog()
#End Region

#Region " Current form handling - Naivgation used "
    'To switch between forms, we need to keep a track of the current form among the child forms
    Public gsarrFormsName(ITOTALFORMS, 1) As String 'Array holding all the child form names
    ''' <summary>
    ''' Index i here matches row i of gsarrFormsName and the index chosen in
    ''' FindAndDisplayThisAppForm, so all three must be kept in the same order.
    ''' </summary>
    Public goarrForms(ITOTALFORMS) As Form ' Array holding all the child form objects
    Public giCurrentFormIndex As Integer = 0   ' Array holder for the current form index
#End Region

#End Region


    '------------------------------------------------------------------------------
    'Real editable Strings, used for DI Language related routines
    '------------------------------------------------------------------------------
    Public gsDAAppPath As String = ""   ' Gets assigned during Main
    ''' <summary>
    ''' Filled by LoadSystemFile from the def_data_folder key. GetDefaultFolders and the save dialog
    ''' in CreateDatabaseFile use it as their start folder.
    ''' </summary>
    Public gsDataFldrpath As String = ""    ' Gets the default data folder location from the DA_System Preference file
    ''' <summary>
    ''' Set by SetDbLanguage to the language code the query object uses against the open database.
    ''' </summary>
    Public gsDBLngCode As String = ""
    Public gsTblPrefix As String = ""
    ''' <summary>
    ''' Set only by GetRTL. SetRTL and SetRightToLeft read it to mirror forms and controls.
    ''' </summary>
    Public gbRTL As Boolean = False


#Region " Prefrence Variables "
    Public goGlobalColor As Color
    Public gsAppFontName As String
    Public giAppFontStyle As Integer
    Public giAppFontSize As Integer
    Public gsFldrLanguages As String
    Public gsAppLng As String
    Public gsAppLngCode As String

#End Region


    Public Sub main()
        ' Index 0 holds the host folder, 1 the language name and 2 the language code. When the
        ' result is not Nothing, all three elements are read without a length check.
        Dim sDAArguments() As String = DevInfo.GetDACommandLineArgs(Environment.CommandLine)
        gsAppLng = ""
        gsAppLngCode = ""
        goFrmMain = New frmMain
        ' This is a default only. LoadPrefrences replaces it with black or with the global_color
        ' preference.
        goGlobalColor = goFrmMain.ForeColor

        Dim sTestString As String = Environment.CommandLine
        Dim [char] As Char = "*"c

        ' Another process with the same name means a copy is already running. Minimising and then
        ' restoring its main window brings that window forward before this instance quits.
        If (Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1) Then
            ' Try to activate any other process (spawned in same app) before ending

            Dim oOtherProcess As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)(0)

            ShowWindowAsync(oOtherProcess.MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(oOtherProcess.MainWindowHandle, geShowWindowConstants.SW_RESTORE)

            ' Returns before any folder, form or language work, so a second instance leaves
            ' nothing behind.
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        Else
            If Not IsNothing(sDAArguments) Then

                If sDAArguments(0).Length > 0 Then
                    gsDAAppPath = sDAArguments(0)
                End If
                If sDAArguments(1).Length > 0 Then
                    ' this is not being set by DA
                    gsAppLng = sDAArguments(1)
                End If
                If sDAArguments(2).Length > 0 Then
                    ' this is not being set by DA
                    gsAppLngCode = sDAArguments(2)
                End If
            End If
        End If
        Try


            ' The host folder is resolved in order: the command-line argument, then the helper's
            ' lookup, then the fixed default folder.
            If gsDAAppPath = "" Then
                gsDAAppPath = DevInfo.GetDevInfoDataAdminPath
            End If
            'in safe mode, the user won't get the registry key path. So this is just a security code to sort this out
            If gsDAAppPath.Trim.Length = 0 Then
                gsDAAppPath = "C:\devinfo\DevInfo 5.0 Data Admin"
            End If
            'exit gracefully if Dev info folder not found
            If gsDAAppPath = "" Then

                Exit Sub

            Else
                ' Without a language argument, English is the default, and GetOrSetDxLanguage may
                ' replace it from DX_Pref.xml. The code is whatever sits in brackets: "DI_English
                ' [en]" gives "[en]", then "en". A name with no "[" makes Substring throw, which
                ' the Catch below handles.
                If gsAppLng.Length = 0 Then
                    gsAppLngCode = "en"
                    gsAppLng = "DI_English [en]"
                    GetOrSetDxLanguage()
                    If gsAppLng.Length > 0 Then
                        gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                        gsAppLngCode = gsAppLngCode.Replace("[", "")
                        gsAppLngCode = gsAppLngCode.Replace("]", "")
                        gsAppLngCode = gsAppLngCode.Replace(" ", "")

                    End If
                End If

                gsFldrLanguages = gsDAAppPath & "/" & "Language/"
                '...In case the DevInfo path is not found then the language directory doesnt exist -
                'in this case exit the application.
                If Directory.Exists(gsDAAppPath) = True Then
                    LoadSystemFile()
                    LoadPrefrences()
                Else
                    gsDAAppPath = ""

                End If

            End If
        Catch ex As Exception
            ' Any failure while resolving language or preferences clears the host folder path, but
            ' start-up still goes on to create folders and forms.
            gsDAAppPath = ""
        End Try

        'Start AppGeneral code

        'if bin dir is not found, create it
        If Directory.Exists(gsAppPath & "/bin") = False Then
            ' CreateDirectory builds every missing parent, so the temp folder is made as well.
            Directory.CreateDirectory(gsAppPath & "/bin")
            Directory.CreateDirectory(gsTempFldrPath)
        Else
            If Directory.Exists(gsTempFldrPath) = False Then
                Directory.CreateDirectory(gsTempFldrPath)
            End If
        End If

        'Load all the forms at start-up
        LoadForms()

        'End AppGeneral code

        Application.Run(goFrmMain)

        ' Moved LoadString code inot the form itself so that the user can change language at run time.


    End Sub
    ''' <summary>
    ''' Only controls directly in oFrm.Controls are visited, so an RTLListView or RTLPanel nested
    ''' inside another container is not changed. oCtrl is late-bound, and its Mirrored and
    ''' RightToLeft members are resolved at run time.
    ''' </summary>
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)
        Dim oCtrl
        If bFormAlso Then
            oFrm.Mirrored = gbRTL
        End If
        For Each oCtrl In oFrm.Controls
            If TypeOf oCtrl Is RTLListView Or TypeOf oCtrl Is RTLPanel Then
                oCtrl.Mirrored = gbRTL
                If gbRTL Then
                    oCtrl.RightToLeft = RightToLeft.Yes
                Else
                    oCtrl.RightToLeft = RightToLeft.No
                End If

            End If

        Next
    End Sub
    ' Routine to change Library object properties, that dont set the RTL
    Public Sub SetRightToLeft(ByVal oCtrl)
        ' oCtrl is late-bound, so passing any object without a RightToLeft property fails at run
        ' time.
        If gbRTL Then
            oCtrl.RightToLeft = RightToLeft.Yes
        Else

            oCtrl.RightToLeft = RightToLeft.No
        End If

    End Sub
    ''' <summary>
    ''' The path is the language folder plus the code (or gsAppLng) plus ".xml", for example
    ''' ".../Language/DI_English [en].xml". A load failure is passed to ShowErrorMessage, and the
    ''' document is returned as it stands.
    ''' </summary>
    Friend Function GetLanguageFile(Optional ByVal sLngCode As String = "") As XmlDocument
        Dim oxmlLngFile As New XmlDocument
        Try
            If sLngCode.Length > 0 Then
                oxmlLngFile.Load(gsFldrLanguages & sLngCode & ".xml")
            Else
                oxmlLngFile.Load(gsFldrLanguages & gsAppLng & ".xml")
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Return oxmlLngFile
    End Function
    ''' <summary>
    ''' The key is upper-cased before lookup. XmlDocument.GetElementById only matches attributes
    ''' declared as type ID, so the language file has to declare them. When the document is Nothing,
    ''' the function returns Nothing instead of an empty string.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String
        If oxmlLngFile Is Nothing Then
            Exit Function
        End If
        Dim oElem1 As XmlElement
        Dim sLngValue As String = ""
        oElem1 = oxmlLngFile.GetElementById(p_Key.ToUpper)

        If Not oElem1 Is Nothing Then
            ' A matched element must carry a value attribute. When no element matches, the result
            ' stays "".
            sLngValue = oElem1.Attributes("value").Value

        End If

        Return sLngValue
    End Function

    ''' <summary>
    ''' Despite the name, this escapes quotes by doubling them for use inside a quoted literal:
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        Return sItem.Replace("'", "''")
    End Function

    ''' <summary>
    ''' When pref.xml is missing, only the colour is set, and the font name, style and size keep
    ''' their defaults. The file is read through INI-style sections and keys even though it has an
    ''' .xml extension.
    ''' </summary>
    Public Sub LoadPrefrences()
        If IO.File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) = False Then

            goGlobalColor = Color.Black
        Else

            Dim oDI5IniFileReader As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)


            With oDI5IniFileReader
                gsAppFontName = .GetIniValue("language", "fontname")
                giAppFontStyle = .GetIniValue("language", "fontstyle")
                giAppFontSize = .GetIniValue("language", "fontsize")
                gsAppLng = .GetIniValue("language", "app_lng")
                ' The code is the bracketed part with any ".xml" removed: "DI_English [en].xml"
                ' gives "[en].xml", which becomes "en".
                gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "["))
                gsAppLngCode = gsAppLngCode.Replace("[", "")
                gsAppLngCode = gsAppLngCode.Replace("]", "")
                gsAppLngCode = gsAppLngCode.Replace(".xml", "")

                ' Must come after gsAppLng is updated, because GetRTL loads the language file that
                ' gsAppLng names.
                GetRTL()

                gsAppFontName = .GetIniValue("language", "fontname")
                giAppFontStyle = .GetIniValue("language", "fontstyle")
                giAppFontSize = .GetIniValue("language", "fontsize")
                ' ColorTranslator.FromHtml accepts forms such as "#000080" or a known colour name.
                goGlobalColor = ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))

            End With
            oDI5IniFileReader = Nothing
        End If

    End Sub

    'Extract the folder path
    Public Function GetDefaultFolders(ByVal sInitDir As String)
        ' Prefers the configured data folder, then the fixed root folder, and falls back to
        ' sInitDir only when neither exists. There is no As clause, so the result is typed Object.
        Dim sTmpInit As String = sInitDir

        If Directory.Exists(gsDataFldrpath) = True Then
            sTmpInit = gsDataFldrpath
        ElseIf Directory.Exists("C:\DevInfo") Then
            sTmpInit = "C:\DevInfo"
        End If

        Return sTmpInit

    End Function

    ''' <summary>
    ''' Only a PAGEDIRECTION value of "RTL", in any letter case, turns right-to-left on. Any other
    ''' value, or a missing key, leaves it off.
    ''' </summary>
    Public Sub GetRTL()
        Dim oXml As XmlDocument

        oXml = GetLanguageFile()
        gbRTL = False
        If GetLngStringValue(oXml, "PAGEDIRECTION").ToString.ToUpper = "RTL" Then
            gbRTL = True
        End If
        oXml = Nothing

    End Sub
    ''' <summary>
    ''' Marks every item in the given list view as checked.
    ''' </summary>
    Public Sub CtrlACheck(ByVal osender As ListView)
        Dim oItem As New ListViewItem
        For Each oItem In osender.Items
            oItem.Checked = True
        Next
    End Sub

#Region " ODSS related  "
    ''' <summary>
    ''' Toggles the sort order. A list that is not yet sorted (SortOrder.None) goes to ascending.
    ''' Images 3 and 4 are indexes into goFrmMain.imgIUS, so that list must hold the up and down
    ''' arrows at those positions.
    ''' </summary>
    Public Sub ApplyColumnSort(ByVal lst As ListView, ByVal ColNum As Int32)
        Dim hRet As IntPtr
        Dim iImage As Int32
        With lst
            If .Sorting = SortOrder.Ascending Then
                .Sorting = SortOrder.Descending
                iImage = 4   ' value of intex of down image
            Else
                .Sorting = SortOrder.Ascending
                iImage = 3  ' value of intex of up image
            End If
            .ListViewItemSorter = New ColumnSorter(.Sorting, ColNum)
            .Sort()
        End With
        ' The header is a separate child window, so the image list is attached to the header
        ' handle, not to the list view.
        Dim hWndListView As IntPtr = SendMessage(lst.Handle, LVM_GETHEADER, 0, 0)
        hRet = SendMessage(hWndListView, HDM_SETIMAGELIST, 0, goFrmMain.imgIUS.Handle.ToInt32) ' attach image list
        For iColumnIndex As Int32 = 0 To lst.Columns.Count - 1
            Dim lvc As LVCOLUMN
            lvc.mask = LVCF_FMT Or LVCF_IMAGE
            lvc.fmt = LVCFMT_IMAGE
            ' Every column gets the image format, but only the sorted column gets a real image.
            ' For example, with three columns, ColNum 1 and a descending sort, column 1 gets image
            ' 4 and columns 0 and 2 get -1, meaning no image.
            If iColumnIndex = ColNum Then
                lvc.iImage = iImage
            Else
                lvc.iImage = -1
            End If
            lvc.cchTextMax = 0
            lvc.cx = 0
            lvc.iOrder = 0
            lvc.iSubItem = 0
            lvc.pszText = 0
            hRet = SendMessage(lst.Handle, LVM_SETCOLUMN, iColumnIndex, lvc)
        Next


    End Sub

#End Region

#Region " ODSS2 related Toolbar routines "


    ''' <summary>
    ''' Sets the large DI5 layout and tooltips, disables each listed button type, and only then
    ''' calls diMet_LoadToolBarButtons, so the flags are in place when the buttons are built.
    ''' </summary>
    Public Sub DisableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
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
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.dibtnSwitch, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.dibtnLanguage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_LoadToolBarButtons()
        End With

    End Sub

#End Region


    ''' <summary>
    ''' With bAskToSave False, it disposes and exits straight away. Otherwise only a Yes to
    ''' Confirm_to_exit disposes and exits. Application.Exit only asks the forms to close, so this
    ''' returns True to the caller, and returns False when the user says No.
    ''' </summary>
    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean
        If Not bAskToSave Then
            goFrmMain.Cursor = Cursors.WaitCursor
            DisposeDBObjects()
            Application.Exit()
            Return True
        End If
        If ShowMsg(geMessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            goFrmMain.Cursor = Cursors.WaitCursor
            DisposeDBObjects()
            Application.Exit()

            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Clears the two shared data views in clsMapping first, then drops the query object, and last
    ''' disposes the database. Each step is skipped when its object is already Nothing, so calling
    ''' this twice is harmless.
    ''' </summary>
    Private Sub DisposeDBObjects()

        '############## trap WDI mapping DB objects ########################
        If Not IsNothing(clsMapping.mdvAvailIUS) Then
            clsMapping.mdvAvailIUS.Dispose()
            clsMapping.mdvAvailIUS = Nothing

        End If
        If Not IsNothing(clsMapping.mdvAvailArea) Then
            clsMapping.mdvAvailArea.Dispose()
            clsMapping.mdvAvailArea = Nothing
        End If

        If Not IsNothing(goDE_Queries) Then
            goDE_Queries = Nothing
        End If
        ' Dispose DataBase
        If Not IsNothing(goDE_DB) Then
            goDE_DB.Dispose()
            goDE_DB = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Opens the file as an Access database and returns True only if both the prefix query and a
    ''' row count on DB_Available_Databases succeed. Any exception, including from opening the file
    ''' or reading the prefix, makes it return False.
    ''' </summary>
    Public Function IsDevInfo5Database(ByVal sSrcFile As String) As Boolean
        Dim Ret As Boolean = True
        Dim sChk As String = ""
        Try

            Dim oCheckDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")
            Dim sPrefix As Object = oCheckDB.ExecuteScalar((New DI5_DAQuery.Queries).Import_Prefix()) & "_"
            sChk = "DB_Available_Databases"
            Try
                'Try to get data from DB_Available_Databases
                If oCheckDB.ExecuteScalar("SELECT count(*) FROM " & sChk & " WHERE 1=1") Is Nothing Then
                    Ret = False
                    Return Ret
                End If
            Catch ex As Exception
                Ret = False
                Return Ret
            End Try

            oCheckDB.Dispose()
            oCheckDB = Nothing

            Ret = True


        Catch ex As Exception
            Ret = False
        End Try
        Return Ret
    End Function


    ''' <summary>
    ''' Drops the current objects and copies the main file over any old temp WDI.mdb. It opens the
    ''' copy, reads the table prefix and sets the language. All edits go to the copy, and the main
    ''' file is left alone.
    ''' </summary>
    Public Sub ChangeDatabase()
        Dim odvw As DataView
        Dim sSrc As String = ""
        Try
            If Not IsNothing(goDE_Queries) Then
                goDE_Queries = Nothing
            End If
            If Not IsNothing(goDE_DB) Then
                goDE_DB.Dispose()
                goDE_DB = Nothing

            End If
            goDE_Queries = New DI5_DAQuery.Queries
            gsTempDatabaseFile = gsTempFldrPath & "/" & "WDI.mdb"
            Try
                If File.Exists(gsTempDatabaseFile) Then
                    File.Delete(gsTempDatabaseFile)
                End If

                System.IO.File.Copy(gsMainDatabaseFile, gsTempDatabaseFile)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

            goDE_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gsTempDatabaseFile, DB_PASSWORD, "", "")

            Dim oDR As DataRow
            odvw = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase).Tables(0).DefaultView
            With odvw
                ' The DE_GetDatabase query must return at least one row. The first row's
                ' AvlDB_Prefix becomes the prefix for every later query.
                oDR = .Table.Rows(0)

                goDE_Queries.TablePrefix = oDR("AvlDB_Prefix").ToString
            End With

            ' Must follow the TablePrefix assignment, because SetDbLanguage copies that prefix
            ' into gsTblPrefix and uses it in its query.
            SetDbLanguage()

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(odvw) Then
                odvw.Dispose()
                odvw = Nothing
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Suggests the main file's base name with .mdb in the data folder, so "C:\data\survey.mdb" is
    ''' offered as "survey.mdb". A failed copy shows File_In_Use and clears SuccessReturn, which
    ''' stops the exit at the end.
    ''' </summary>
    Public Function CreateDatabaseFile() As Boolean
        Dim SuccessReturn As Boolean = True
        Try
            Dim sSaveDlg As New SaveFileDialog
            With sSaveDlg
                .InitialDirectory = gsDataFldrpath
                .FileName = System.IO.Path.GetFileNameWithoutExtension(gsMainDatabaseFile) & MDB_EXTENSION
                .DefaultExt = MDB_EXTENSION
                .Filter = "Microsoft Access(*.mdb)|*.mdb"

                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    Try
                        ' File.Copy without its overwrite argument throws when the target exists,
                        ' so an existing file is deleted first.
                        If File.Exists(.FileName) Then
                            File.Delete(.FileName)
                        End If
                        System.IO.File.Copy(gsTempDatabaseFile, .FileName)

                    Catch ex As Exception
                        SuccessReturn = False
                        ShowMsg(geMessageStrings.File_In_Use, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True)

                    End Try
                End If

            End With

        Catch ex As Exception
            SuccessReturn = False
            ShowErrorMessage(ex)
        End Try
        ' On success the objects are disposed and the application exits without asking.
        If SuccessReturn = True Then
            ClearObjects(False)
        End If

    End Function

    ''' <summary>
    ''' If a Language_Name row equals gsAppLng, for example "DI_English [en]", the app code ("en")
    ''' is used. Otherwise the row flagged Language_Default is used. If neither exists, the language
    ''' stays unchanged. Exceptions are swallowed.
    ''' </summary>
    Private Sub SetDbLanguage()
        Dim odvw As DataView
        Try
            gsTblPrefix = goDE_Queries.TablePrefix
            If Not goDE_DB Is Nothing Then
                'Get language codes
                odvw = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
                ' The filter puts the name inside single quotes, so RemoveQuotes keeps a quote in
                ' the name from breaking the expression.
                If odvw.Table.Select("Language_Name = '" & RemoveQuotes(gsAppLng) & "'").Length = 0 Then
                    Dim oDRs() As DataRow = odvw.Table.Select("Language_Default = true")
                    If oDRs.Length > 0 Then
                        goDE_Queries.Language = oDRs(0)("Language_Code")
                        gsDBLngCode = goDE_Queries.Language
                    End If
                Else
                    goDE_Queries.Language = gsAppLngCode
                    gsDBLngCode = goDE_Queries.Language
                End If
            End If
        Catch ex As Exception
        Finally
            If Not IsNothing(odvw) Then

                odvw.Dispose()
                odvw = Nothing
            End If


        End Try

    End Sub

    ''' <summary>
    ''' Reads dx_language from the mru_dx_language section of bin/DX_Pref.xml, and a non-empty value
    ''' replaces gsAppLng. An empty value changes nothing. Only an exception while reading causes
    ''' the current gsAppLng to be written back and saved. A missing file is left missing.
    ''' </summary>
    Public Sub GetOrSetDxLanguage()
        Dim sRegInfoType, sPrefFile As String

        Dim oIniRead As DI5_INIFile.DI5_IniFileReader
        Dim bFound As Boolean
        sRegInfoType = findMRUString(MRU_KEY.MRU_DX_LANGUAGE)
        sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        bFound = True
        Dim bFile As Boolean = File.Exists(sPrefFile)
        If bFile = False Then

        Else
            oIniRead = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            With oIniRead
                'get settings and output to form
                Try
                    If .GetIniValue(sRegInfoType, "dx_language").Length > 0 Then
                        gsAppLng = .GetIniValue(sRegInfoType, "dx_language")
                    End If

                Catch ex As Exception
                    bFound = False
                End Try
                'if there are no existing settings, enter a blank value
                Try
                    If Not bFound Then

                        .SetIniValue(sRegInfoType, "dx_language", gsAppLng)
                        .OutputFilename = sPrefFile
                        .Save()

                    End If

                Catch ex As Exception
                End Try
            End With
            oIniRead = Nothing

        End If
    End Sub


    ''' <summary>
    ''' Column 0 of each row holds the form class name and column 1 its localised caption. For
    ''' example, row 0 is the STEP1 text, " - ", then the SELECTFILE text. Setting MdiParent
    ''' requires goFrmMain to be an MDI container. The docked, borderless children fill its client
    ''' area like pages.
    ''' </summary>
    Private Sub LoadForms()
        Dim i As Integer
        Dim oxmlLocal As System.Xml.XmlDocument
        oxmlLocal = GetLanguageFile()


        gsarrFormsName(0, 0) = "frmSelectWDI"
        gsarrFormsName(0, 1) = GetLngStringValue(oxmlLocal, "STEP1") & " - " & GetLngStringValue(oxmlLocal, "SELECTFILE")
        gsarrFormsName(1, 0) = "frmSelectTemplate"
        gsarrFormsName(1, 1) = GetLngStringValue(oxmlLocal, "IMP_STEP_2")
        gsarrFormsName(2, 0) = "frmSeriesMapping"
        gsarrFormsName(2, 1) = GetLngStringValue(oxmlLocal, "DX_WDI_STEP_3")
        gsarrFormsName(3, 0) = "frmAreaMapping"
        gsarrFormsName(3, 1) = GetLngStringValue(oxmlLocal, "DX_WDI_STEP_4")
        gsarrFormsName(4, 0) = "frmSource"
        gsarrFormsName(4, 1) = GetLngStringValue(oxmlLocal, "STEP5") & " - " & GetLngStringValue(oxmlLocal, "SOURCE")
        goarrForms(0) = New frmSelectWDI
        goarrForms(1) = New frmSelectTemplate
        goarrForms(2) = New frmSeriesMapping
        goarrForms(3) = New frmAreaMapping
        goarrForms(4) = New frmSource
        'setting MDIParent
        For i = 0 To UBound(goarrForms)
            goarrForms(i).MdiParent = goFrmMain
            goarrForms(i).Dock = DockStyle.Fill
            goarrForms(i).FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Next i
    End Sub

    Public Sub MakeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)

        ' Hands the name and caption array to the navigation bar, so LoadForms must have run
        ' first.
        obj.diprop_SetForms = gsarrFormsName
    End Sub
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        ' Function will return the next form's name based on the current form name 
        ' Search all the array forms for the currentform's index and return the Next form index or the previous

        Dim i As Integer
        ' The name at index i is stored before the flag is checked, so the loop exits one step
        ' after the match, holding the next name. For current "frmSeriesMapping": the previous
        ' form is "frmSelectTemplate" and the next is "frmAreaMapping". For the last form, NEXT
        ' returns that same form. For the first form, the previous is Nothing.
        Dim sTobeReturned As String
        Dim bCurFormReached As Boolean
        Dim sPreviousForm As String

        For i = 0 To UBound(arrForms)
            ' based on the type of order return the next or the previous form's name
            sTobeReturned = arrForms(i, 0)
            ' all forms between the current form and the next has been traversed
            If bCurFormReached = True Then Exit For
            'check if the form in the loop is the currentform. If yes set the flag. 
            'We can exit the loop and return the array form name that follows the current one in the array

            If arrForms(i, 0).ToLower = sCurtFrmName.ToLower Then
                bCurFormReached = True

            Else
                'other wise keep traversing and setting the previousform
                sPreviousForm = arrForms(i, 0)
            End If

        Next i

        ' The match on form names ignores case, but sOrder must be exactly "NEXT". Any other value
        ' returns the previous form.
        If sOrder = "NEXT" Then
            ' returns the next form
            Return sTobeReturned
        Else
            'returns the previous
            Return sPreviousForm
        End If

    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive. An unknown name leaves giCurrentFormIndex unchanged
    ''' and shows the current form again. BringToFront puts the form above the other docked
    ''' children.
    ''' </summary>
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)
        Select Case sFrmName
            Case "frmSelectWDI"
                giCurrentFormIndex = 0
            Case "frmSelectTemplate"
                giCurrentFormIndex = 1
            Case "frmSeriesMapping"
                giCurrentFormIndex = 2
            Case "frmAreaMapping"
                giCurrentFormIndex = 3
            Case "frmSource"
                giCurrentFormIndex = 4


        End Select
        goarrForms(giCurrentFormIndex).Show()
        goarrForms(giCurrentFormIndex).BringToFront()

    End Sub
    Public Sub LoadSystemFile()
        ' A missing da.xml clears gsDAAppPath. Later pref.xml paths built from it then point at
        ' the root of the drive.
        If IO.File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) = False Then
            gsDAAppPath = ""
            Exit Sub
        End If
        Dim oDI5IniFileReader As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)

        Try
            With oDI5IniFileReader
                gsDataFldrpath = .GetIniValue("locations", "def_data_folder")

            End With

        Catch ex As Exception
            'If an error occurs while reading the file, then set the file name of the library
            ShowErrorMessage(ex)
        Finally
            oDI5IniFileReader = Nothing
        End Try

    End Sub

    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)

        ' Only shows the bar and sets its range. Callers set Value themselves.
        With goStatusBar.mProgressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With

    End Sub

    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ' Routes any exception through ShowMsg as APPLICATION_ERROR, which shows source, message
        ' and stack trace with a report option.
        ShowMsg(geMessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub
    Public Function ShowMsg(ByVal eMessageString As geMessageStrings, _
                    Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                    Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, _
                    Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As DI5_MessageBox.frmMessage.Msg_Buttons
        'Display the dialog box
        Dim oDlg As New DI5_MessageBox.frmMessage
        ' The report flag and the "EMAIL" button are set only for APPLICATION_ERROR.
        Dim bShowReport As Boolean = False
        Dim oxmlLocal As XmlDocument

        Dim showEmailbutton As String = ""
        Dim ret As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim sText As String = ""

        oDlg.StartPosition = FormStartPosition.CenterScreen

        'Get the XML Language file
        oxmlLocal = GetLanguageFile()


        oDlg.Text = APP_NAME
        ' APPLICATION_ERROR needs a non-Nothing ex, because its text is read directly. With
        ' bLngBased False and any other code, the text shown is just the enum's number, for
        ' example "21".
        If bLngBased = False Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
            If eMessageString = geMessageStrings.APPLICATION_ERROR Then

                sText = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bShowReport = True
                showEmailbutton = "EMAIL"
            Else
                sText = eMessageString
            End If
        Else
            ' Builds the key from the number: File_In_Use (32) becomes "MSG_32". Button captions
            ' also come from the language file, so every dialog follows the current language.
            sText = GetLngStringValue(oxmlLocal, "MSG_" & CStr(eMessageString))
        End If

        ret = oDlg.dimet_ShowMessageBox(sText, eIconType, eButtonType, gsAppFontName, giAppFontSize, giAppFontStyle, bLngBased, GetLngStringValue(oxmlLocal, "OK"), GetLngStringValue(oxmlLocal, "CANCEL"), GetLngStringValue(oxmlLocal, "APPLY"), GetLngStringValue(oxmlLocal, "DONE"), GetLngStringValue(oxmlLocal, "YES"), GetLngStringValue(oxmlLocal, "NO"), GetLngStringValue(oxmlLocal, "RETRY"), showEmailbutton, GetLngStringValue(oxmlLocal, "YES_TO_ALL"), bShowReport)
        oDlg.Dispose()
        oDlg = Nothing
        Return ret

    End Function

    ' ------------------------------------------------------------
    ' The Mru code is calles several time at every form load.
    ' reduced every access to HD to the minimum possible
    ' this will accelerate the app even on slow HD / net access to files

    ' now calling: GetMru(), SetMru() whith your MRU key

    Public Enum MRU_KEY As Integer
        ''' <summary>
        ''' Members count from 0 in this order. findMRUString maps each to the section name used in
        ''' the preference files.
        ''' </summary>
        MRU_DATABASES
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_SPS 'SPSS Syntax
        MRU_SPO 'SPSS Output
        MRU_DX_LANGUAGE
        MRU_WDI
    End Enum

    ' We need to centralize the actual strings, since the reads and writes to the registry should match
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        ' Reads and writes must use the same section string, so every caller goes through this
        ' mapping. An unmatched key yields "".
        Dim sMruValue As String = ""
        Select Case eMruKey

            Case AppGeneral.MRU_KEY.MRU_DATABASES
                sMruValue = "mru_databases"
            Case AppGeneral.MRU_KEY.MRU_DI4_DATABASES
                sMruValue = "mru_di4_databases"
            Case AppGeneral.MRU_KEY.MRU_LANGUAGE
                sMruValue = "mru_language"
            Case AppGeneral.MRU_KEY.MRU_REPORTS
                sMruValue = "mru_reports"
            Case AppGeneral.MRU_KEY.MRU_SPREADSHEETS
                sMruValue = "mru_spreadsheets"
            Case AppGeneral.MRU_KEY.MRU_TEMPLATES
                sMruValue = "mru_templates"
            Case AppGeneral.MRU_KEY.MRU_SPS
                sMruValue = "mru_spss_sps"
            Case AppGeneral.MRU_KEY.MRU_SPO
                sMruValue = "mru_spss_spo"
            Case AppGeneral.MRU_KEY.MRU_DX_LANGUAGE
                sMruValue = "mru_dx_language"
            Case AppGeneral.MRU_KEY.MRU_WDI
                sMruValue = "mru_dx_wdi"
        End Select
        Return sMruValue
    End Function

    ' the exchange preference file is "DX_Pref.xml" under the bin of the DX directory
    ' this is where the language for exchange should be stored, not in pref.xml for DA.


    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)


        ' Reads mru1 to mru4 from pref.xml in the host folder, or from bin/DX_Pref.xml when asked.
        ' Only entries for which Directory.Exists is true are added. Any other non-empty entry is
        ' blanked and the file saved at once. The combo is cleared only when the file exists.
        Dim sMruValue, sRegInfoType, sPrefFile As String

        Dim oIniRead As DI5_INIFile.DI5_IniFileReader
        sRegInfoType = findMRUString(eMruKey)
        Dim i As Integer
        sPrefFile = ""
        If Not bUseExchangePrefFile Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File

        End If

        Dim bFile As Boolean = File.Exists(sPrefFile)
        If bFile = False Then

        Else
            oIniRead = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            oCtrl.Items.Clear()

            With oIniRead
                'get settings and output to form
                Try
                    ' An exception in this loop ends reading silently, so the entries added before
                    ' it stay in the combo.
                    For i = 1 To 4
                        sMruValue = .GetIniValue(sRegInfoType, "mru" & CStr(i))

                        'To check if the MRU file entries exist
                        If sMruValue.Length > 0 Then

                            If Directory.Exists(sMruValue) Then
                                oCtrl.Items.Add(sMruValue)
                            Else
                                .SetIniValue(sRegInfoType, "mru" & CStr(i), "")
                                .OutputFilename = sPrefFile
                                .Save()
                            End If
                        End If
                    Next i
                Catch ex As Exception
                End Try
            End With
            oIniRead = Nothing
        End If
        ' The first remaining entry, which is the most recent, becomes the combo text.
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If

    End Sub
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, _
            ByVal sPath As String,
            ByRef oCtrl As ComboBox,
            Optional ByVal bSetvalue As Boolean = True, _
            Optional ByVal bUseExchangePrefFile As Boolean = False)


        ' Keeps slot 1 the most recent. A new path shifts slots down and drops mru4: [A,B,C,D]
        ' plus E gives [E,A,B,C]. A path already present, compared case-insensitively, swaps with
        ' slot 1: [A,B,C,D] with C gives [C,B,A,D]. No file is created when it is missing.
        Dim sFirstMRUValue, sMruValue, sRegInfoType, sPrefFile As String
        Dim bFound As Boolean

        Dim oIniRead As DI5_INIFile.DI5_IniFileReader
        Dim i As Integer
        sRegInfoType = findMRUString(eMruKey)
        sPrefFile = ""
        If Not bUseExchangePrefFile Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If
        bFound = False

        Dim bFile As Boolean = File.Exists(sPrefFile)
        If bFile = False Then

        Else
            oIniRead = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            With oIniRead
                'get settings and output to form
                Try

                    For i = 1 To 4

                        If .GetIniValue(sRegInfoType, "mru" & CStr(i)).Length > 0 Then
                            If .GetIniValue(sRegInfoType, "mru" & CStr(i)).ToUpper = sPath.ToUpper Then
                                bFound = True
                                Exit For
                            End If
                        End If
                    Next i
                Catch ex As Exception

                End Try
                Try
                    If bFound = False Then
                        'Perform shift up

                        For i = 4 To 2 Step -1
                            ' Walking from slot 4 down copies each slot before it is overwritten,
                            ' so the old slot 1 ends up in slot 2.
                            .SetIniValue(sRegInfoType, "mru" & CStr(i), .GetIniValue(sRegInfoType, "mru" & CStr(i - 1)))
                        Next i
                        .SetIniValue(sRegInfoType, "mru1", sPath)
                    Else
                        For i = 1 To 4

                            If .GetIniValue(sRegInfoType, "mru" & CStr(i)).Length > 0 Then
                                If .GetIniValue(sRegInfoType, "mru" & CStr(i)).ToUpper = sPath.ToUpper Then

                                    ' An existing entry is swapped with slot 1, not shifted, so
                                    ' the other slots keep their places.
                                    Dim stmp As String = .GetIniValue(sRegInfoType, "mru1")
                                    .SetIniValue(sRegInfoType, "mru1", sPath)

                                    .SetIniValue(sRegInfoType, "mru" & CStr(i), stmp)
                                    Exit For
                                End If
                            End If
                        Next i
                    End If

                    .OutputFilename = sPrefFile
                    .Save()
                    ' GetMRU re-reads the saved file, so the combo also loses entries whose
                    ' folders no longer exist.
                    If bSetvalue Then
                        GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
                    End If
                Catch ex As Exception

                End Try

            End With
            oIniRead = Nothing
        End If

    End Sub

    'Getlanguage strings and update the navigation bar accordingly
    Public Sub SetNavigationBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)
        With oUC_DI5NavigationBar

            ' GetLngStringValue upper-cases each key, so "Cancel" looks up CANCEL.
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")

        End With
    End Sub

    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            ' The stored style number is cast to FontStyle flags, for example 1 is Bold and 3 is
            ' Bold with Italic. SetListsLayout runs after the captions are set.
            .diprop_Font = New Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle))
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
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)
        With oUC_DI5_ToolBar
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            ' Makes the Search button visible and sets each caption. diMet_LoadToolBarButtons is
            ' called last, after the type, tooltip and size settings.
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Search_button, True)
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
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.dibtnSwitch, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))
            .diprop_ShowToolTips = True
            .diprop_BigToolBar = True

            .diMet_LoadToolBarButtons()
        End With
    End Sub

End Module
