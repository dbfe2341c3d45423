' Shared module that starts the assistant, holds its global state and supplies helpers used by the
' six wizard step forms. main reads the command line and preference files, resolves the
' application language, loads the step forms and runs the main form. Most helpers read the global
' fields set during start-up (language, font, RTL flag, table prefix, database objects), so those
' fields must be filled before any form uses them. Captions are looked up in a per-language XML
' file through GetLanguageFile and GetLngStringValue. The MRU and preference routines read and
' write XML INI-style files through DI5_IniFileReader.
Imports DI5_MessageBox.frmMessage
Imports DI5_SelectionList.DI5_SelectionList
Imports DI5_ToolBar.clsButton
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports UtilityComp
Imports UtilityComp.DevInfo

Module AppGeneral
#Region "Registry Cotanst for Caption Color"
    Public Const APP_NAME As String = "DX Assistant"
    Public Const GID_DELIMITER As String = " || "
    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    Public Const DB_PASSWORD As String = "<DB_PASSWORD>"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    Public Const DX_TEMP_FILE As String = "DE_Temp.mdb"


#End Region

#Region "Hide/Restore Application Constants"
    ''' <summary>
    ''' Values match the Win32 ShowWindow command numbers and are passed to ShowWindowAsync in main
    ''' to bring an already running instance forward.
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
    ''' Win32 SendMessage with an integer lParam; CloseDI5UI uses it to post a custom message number
    ''' to another process's window. The ByRef LVCOLUMN overload further down is a separate
    ''' declaration used for list view headers.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("User32.dll")> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr

    End Function

#End Region

#Region "New Age Constants"

    Public Const COL_SECTION_NAME As String = "Section_Name"
    Public Const COL_SECTION_TYPE As String = "Section_Type"

    ''' <summary>
    ''' NONE is -1 so it can never collide with a real element index, which starts at 0.
    ''' </summary>
    Public Enum geElementType As Integer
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
    ''' Subgroup kinds start at 1, so their numbers differ from the same names in geElementType (SEX
    ''' is 6 there and 1 here); do not cast one enum to the other.
    ''' </summary>
    Public Enum geSubgroupType As Integer
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum

    ''' <summary>
    ''' Two query-type enums exist with different bases: geQueryType counts from 0 and meQueryType
    ''' from 1, so INDICATOR is 0 in one and 1 in the other.
    ''' </summary>
    Public Enum geQueryType As Integer
        INDICATOR = 0
        UNIT = 1
        SUBGROUP = 2
    End Enum

    Public Enum meQueryType As Integer
        Indicator = 1
        Unit = 2
        Subgroup_val = 3
    End Enum

    ''' <summary>
    ''' These numbers double as window message identifiers: CloseDI5UI sends ENDED (41266) as the
    ''' Msg argument of SendMessage. GetTopicType and GetTopicName map every member except RESIZE
    ''' and ENDED.
    ''' </summary>
    Public Enum ASSISTANT_TYPE As Integer
        INDICATOR = 42000
        TIMEPERIOD = 42001
        AREA = 42002
        DATA_VIEW = 42003
        DATA_VIEW_UNIT = 42004
        DATA_VIEW_SOURCE = 42005
        DATA_VIEW_SUBGROUP = 42006
        TW1 = 42007
        TW2 = 42008
        TW3 = 41251
        TW4 = 41252
        TW5 = 41253
        TW6 = 41254
        TW7 = 41255
        GW1 = 41256
        GW2 = 41257
        GW3 = 41258
        GW4 = 41259
        MW1 = 41260
        MW2 = 41261
        MW3 = 41262
        MW4 = 41263
        MW5 = 41264
        RESIZE = 41265
        ENDED = 41266
    End Enum

    Public Enum AccessTo As Integer
        All = 0
        Time = 1
        Data = 3
    End Enum

    Public Enum DBLocation As Integer
        online = 1
        offline = 2
    End Enum

    ''' <summary>
    ''' Each key maps to a section name in findMRUString; a key added here also needs a case there,
    ''' or the section name comes back empty.
    ''' </summary>
    Public Enum MRU_KEY As Integer
        MRU_DATABASES = 0
        MRU_TEMPLATES = 1
        MRU_SPREADSHEETS = 2
        MRU_DI4_DATABASES = 3
        MRU_LANGUAGE = 4
        MRU_REPORTS = 5
        MRU_SPS = 6
        MRU_SPO = 7
        MRU_DX_LANGUAGE = 8
        DADEDBPATH = 9
    End Enum

    ''' <summary>
    ''' Short codes stored as assistant types; GetTopicType turns an ASSISTANT_TYPE into one of
    ''' these and GetViewName turns one of these back into a localised name, so the three lists must
    ''' stay in step.
    ''' </summary>
    Public Const INDICATOR_TYPE As String = "I"
    Public Const TIMEPERIOD_TYPE As String = "T"
    Public Const AREA_TYPE As String = "A"
    Public Const DATA_VIEW_TYPE As String = "DV"
    Public Const DATA_VIEW_UNIT_TYPE As String = "DVU"
    Public Const DATA_VIEW_SOURCE_TYPE As String = "DVS"
    Public Const DATA_VIEW_SUBGROUP_TYPE As String = "DVG"


    Public Const TW1_TYPE As String = "TW1"
    Public Const TW2_TYPE As String = "TW2"
    Public Const TW3_TYPE As String = "TW3"
    Public Const TW4_TYPE As String = "TW4"
    Public Const TW5_TYPE As String = "TW5"
    Public Const TW6_TYPE As String = "TW6"
    Public Const TW7_TYPE As String = "TW7"
    Public Const GW1_TYPE As String = "GW1"
    Public Const GW2_TYPE As String = "GW2"
    Public Const GW3_TYPE As String = "GW3"
    Public Const GW4_TYPE As String = "GW4"
    Public Const MW1_TYPE As String = "MW1"
    Public Const MW2_TYPE As String = "MW2"
    Public Const MW3_TYPE As String = "MW3"
    Public Const MW4_TYPE As String = "MW4"
    Public Const MW5_TYPE As String = "MW5"

    ''' <summary>
    ''' Current database connection and query builder; Init_DE_Objects disposes and clears them, and
    ''' DE_bCheckDatabase reports when no database is open.
    ''' </summary>
    Public goDE_DB As DI5_DB.DataBase
    Public geDBLocation As DBLocation
    Public goDE_Queries As DI5_DAQuery.Queries
    Public gsCURFRM As String
    Public gdtbTopicSection As System.Data.DataTable
    Public giUser_Nid As Integer
    Public geUserAccess As AccessTo
    Public geServerType As DI5_DB.DBServerType
    Public gsUserName As String
    Public gsPassword As String
    Public giWidth As Integer
    Public giHeight As Integer
    Public goDI5UIProc As Process

#End Region

#Region "DE Menu Constants"

    Private oXMLReader As DI5_INIFile.DI5_IniFileReader
    ''' <summary>
    ''' Holds a reference to DataAdmin application's main form
    ''' </summary>
    ''' <remarks></remarks>
    Public goFrmMain As frmMain

#End Region

    Public gdtbTempTopic As DataTable
    Public DXA_Width As Integer

#Region "Application Settings"

    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public Const ITOTALFORMS As Integer = 4

    ''' <summary>
    ''' Font, colour and language fields below are filled by LoadPrefrences and main and are read by
    ''' every caption, label and message helper.
    ''' </summary>
    Public goGlobalColor As Color
    Public gsAppFontName As String
    Public giAppFontStyle As Integer
    Public giAppFontSize As Integer
    Public gsFldrLanguages As String
    Public gsAppLng As String
    Public gsAppLngCode As String

    Public gsTopicName As String = ""
    Public gsIndicatorOrIUS As String = ""
    Public gsIndicatorOrIUSGID As String = ""
    Public gsCurModule As String = ""
    Public gbde_Selectionchange As Boolean = False
    Public gsTblPrefix As String = ""
    Public gsDBLngCode As String = ""
    Public gsConnectionName As String = ""
    Public gsDBSource As String = ""
    Public gsOnlineDataPrefix As String = ""
    Public goStatusBar As New ProgressStatus
    Public goDlgopen As New OpenFileDialog
    Public goDlgsave As New SaveFileDialog
    Public goDlgfld As New FolderBrowserDialog
    ''' <summary>
    ''' Folder the executable started from; the bin and temp folders and the assistant's own
    ''' preference file are all placed under it.
    ''' </summary>
    Public gsAppPath As String = Application.StartupPath
    Public gsTempFldrPath As String = gsAppPath & "/bin/temp/"
    Public gsDBFilepath As String = ""
    ''' <summary>
    ''' Computed once when the module initialises from the values of the two fields above at that
    ''' moment; assigning gsDBFilepath later does not change this field.
    ''' </summary>
    Public gsTempDBFilepath As String = gsTempFldrPath & gsDBFilepath
    Public gsLastSelectedFile As String = ""
    Public gbMainDBChanged As Boolean = True
    Public gsDI5Path As String = ""
    Public gbSaveDatabase As Boolean = False
    Public giTopicNid As Integer = -1
    Public ghtAssistantOrder As New Hashtable
    Public gsDAAppPath As String = ""
    Public gsDataFldrpath As String = ""
    Public gbRTL As Boolean = False
    ''' <summary>
    ''' There are six wizard steps, indices 0 to 5. Column 0 holds the form name and column 1 holds
    ''' its localised caption.
    ''' </summary>
    Public gsFormsArray(5, 1) As String
    ''' <summary>
    ''' One form per row of gsFormsArray, in the same index order; LoadForms fills both and
    ''' FindAndDisplayThisAppForm shows a form by that index.
    ''' </summary>
    Public goFormsArray(5) As Form
    ''' <summary>
    ''' Index into goFormsArray of the step on screen; FindAndDisplayThisAppForm sets it and leaves
    ''' it unchanged for an unknown form name.
    ''' </summary>
    Public giCurrentFormIndex As Integer = 0

#End Region

    ''' <summary>
    ''' ShowMsg builds the language key as "MSG_" plus this number, so CONFIRM_TO_EXIT looks up
    ''' "MSG_1"; APPLICATION_ERROR (-1) is never looked up and shows exception details instead.
    ''' </summary>
    Public Enum geMessageStrings As Integer
        APPLICATION_ERROR = -1
        CONFIRM_TO_EXIT = 1
        CONFIRM_TO_DELETE = 2
        ENTRY_ALREADY_EXISTS = 3
        INVALID_FILE_FORMAT = 4
        NO_RECORDS_FOUND = 5
        SELECT_DATABASE = 6
        CONNECTION_FAILED = 7
        CONNECTION_SUCCESS = 8
        SELECT_ROWS = 9
        ENTER_FILENAME = 10
        RESTART_APPLICATION = 11
        ENTRY_CANNOT_BE_BLANK = 12
        INVALID_VALUE = 13
        OVERWRITE = 14
        SAVEFILE = 15
        SELECT_LANGUAGE = 16
        INVALID_FILE_SELECTION = 17
        INVALID_SELECTIONS = 18
        OVERWRITE_DESTINATION_FILE = 19
        DATABASE_TRANSFORMED_SUCESSFULLY = 20
        FILE_ALREADY_EXISTS_WANTTO_OVERWRITE = 21
        SELECT_WHERE_DATA_EXISTS = 22
        LANGUAGE_FILE_NOT_FOUND = 23
        INVALID_USER = 24
        REGISTRY_UPDATED = 25
        SELECT_INDICATOR = 26
        SELECT_TIME = 27
        SELECT_AREA = 28
        SELECT_SOURCE = 29
        PATH_NOT_FOUND = 30
    End Enum
    Public APP_TITLE As String = "DX Assistant"
    ''' <summary>
    ''' Entry point: gathers paths and language, prepares folders, loads the step forms and runs
    ''' goFrmMain. Several exits leave early without running the message loop, such as a second
    ''' instance or a missing install path.
    ''' </summary>
    Public Sub main()
        Dim oBuffer As XmlDocument
        ' Elements 0, 1 and 2 are read below as the data admin path, language name and language
        ' code.
        Dim sDA_DXArguments() As String = GetDACommandLineArgs(Environment.CommandLine)
        gsAppLng = ""
        gsAppLngCode = ""

        ' The main form is created before the single-instance check so its fore colour can seed
        ' goGlobalColor; LoadPrefrences may overwrite that colour later.
        goFrmMain = New frmMain
        goGlobalColor = goFrmMain.ForeColor

        'restrict user to open only one instance of application
        If (Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1) Then
            ' When another process with the same name exists, its window is first minimised and
            ' then restored, which brings it to the front, and this process ends without showing
            ' anything.
            Dim arrPr As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            ShowWindowAsync(arrPr(0).MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)

            ShowWindowAsync(arrPr(0).MainWindowHandle, geShowWindowConstants.SW_RESTORE)
            Application.ExitThread()
            Application.Exit()
            Exit Sub
        End If

        ' Each argument only overrides its global when non-empty, so an empty language argument
        ' leads to the default language handling below.
        If Not IsNothing(sDA_DXArguments) Then

            If sDA_DXArguments(0).Length > 0 Then
                gsDAAppPath = sDA_DXArguments(0)
            End If

            If sDA_DXArguments(1).Length > 0 Then
                gsAppLng = sDA_DXArguments(1)
            End If
            If sDA_DXArguments(2).Length > 0 Then
                gsAppLngCode = sDA_DXArguments(2)
            End If

        End If


        ' Any exception in this block clears gsDAAppPath but does not stop start-up; the folders,
        ' language file and forms are still prepared afterwards.
        Try

            gsDI5Path = GetDevInfoUserInterfacePath()
            If gsDAAppPath = "" Then
                gsDAAppPath = GetDevInfoDataAdminPath()
            End If

            ' Both install paths are required; without either one the user sees PATH_NOT_FOUND and
            ' the application ends before any form is loaded.
            If gsDAAppPath = "" Or gsDI5Path = "" Then
                ShowMsg(geMessageStrings.PATH_NOT_FOUND, Msg_IconType.Information, Msg_ButtonType.OK)
                Exit Sub
            End If

            ' With no language from the command line, English is the default and
            ' GetOrSetDxLanguage may replace it from the assistant's own preference file.
            If gsAppLng.Length = 0 Then
                gsAppLngCode = "en"
                gsAppLng = "DI_English [en]"
                GetOrSetDxLanguage()

                If gsAppLng.Length > 0 Then
                    ' The code is taken from the bracketed part of the name: "DI_English [en]"
                    ' gives "[en]" after Substring and "en" after the three Replace calls. A name
                    ' without "[" makes IndexOf return -1 and Substring throw, which the Catch
                    ' turns into an empty gsDAAppPath.
                    gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                    gsAppLngCode = gsAppLngCode.Replace("[", "")
                    gsAppLngCode = gsAppLngCode.Replace("]", "")
                    gsAppLngCode = gsAppLngCode.Replace(" ", "")
                End If
            End If

            ' Only a path of blanks can reach this default, because an empty path already left at
            ' the PATH_NOT_FOUND check.
            If gsDAAppPath.Trim.Length = 0 Then
                gsDAAppPath = "C:\devinfo\DevInfo 5.0 Data Admin"
            End If

            ' LoadSystemFile runs first and clears gsDAAppPath when the system file is missing;
            ' LoadPrefrences then reads fonts, language, RTL and colour from the preference file.
            gsFldrLanguages = gsDAAppPath & "/Language/"
            If Directory.Exists(gsDAAppPath) Then
                LoadSystemFile()
                LoadPrefrences()
            Else
                gsDAAppPath = ""
            End If

        Catch ex As Exception
            gsDAAppPath = ""
        End Try

        ' Both folders are created when bin is missing; the second check covers a bin folder that
        ' exists without its temp subfolder.
        If Not Directory.Exists(gsAppPath & "/bin") Then
            Directory.CreateDirectory(gsAppPath & "/bin")
            Directory.CreateDirectory(gsTempFldrPath)
        End If

        If Not Directory.Exists(gsTempFldrPath) Then
            Directory.CreateDirectory(gsTempFldrPath)
        End If

        ' The document is discarded; the effect of loading it here is that a missing or unreadable
        ' language file is reported through ShowErrorMessage before the forms appear.
        oBuffer = GetLanguageFile()
        oBuffer = Nothing

        ' Forms must be created and parented to goFrmMain before Application.Run starts the
        ' message loop on it.
        LoadForms()
        Application.Run(goFrmMain)

    End Sub

    ''' <summary>
    ''' Disposes the open database and resets shared state through Init_DE_Objects, which sleeps one
    ''' second by default; errors are shown rather than thrown.
    ''' </summary>
    Public Sub CloseObjects()
        Try
            Init_DE_Objects()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Mirrors the form and sets RightToLeft only on its direct child controls that are RTLListView
    ''' or RTLPanel; controls nested inside panels are not visited. The control is typed Object, so
    ''' Mirrored and RightToLeft are resolved at run time.
    ''' </summary>
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)

        If bFormAlso Then
            oFrm.Mirrored = gbRTL
        End If

        Dim oCtrl As Object
        For Each oCtrl In oFrm.Controls
            If TypeOf (oCtrl) Is RTLListView Or _
                        TypeOf (oCtrl) Is RTLPanel Then
                oCtrl.Mirrored = gbRTL

                If gbRTL Then
                    oCtrl.RightToLeft = RightToLeft.Yes
                Else
                    oCtrl.RightToLeft = RightToLeft.No
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Late-bound helper: the argument must expose a RightToLeft property or the assignment fails
    ''' at run time.
    ''' </summary>
    Public Sub SetRightToLeft(ByVal oCtrl As Object)

        If gbRTL Then
            oCtrl.RightToLeft = RightToLeft.Yes
        Else
            oCtrl.RightToLeft = RightToLeft.No
        End If

    End Sub

    ''' <summary>
    ''' Loads "&lt;language folder&gt;&lt;code&gt;.xml", using gsAppLng when no code is given. On
    ''' failure the error is shown and an empty XmlDocument is returned, so callers get a document
    ''' in which every lookup finds nothing.
    ''' </summary>
    Friend Function GetLanguageFile(Optional ByVal sLngCode As String = "") As XmlDocument

        Dim xmlLng As New XmlDocument

        Try
            If sLngCode.Length > 0 Then
                xmlLng.Load(gsFldrLanguages & sLngCode & ".xml")
            Else
                xmlLng.Load(gsFldrLanguages & gsAppLng & ".xml")
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Return xmlLng
    End Function


    ''' <summary>
    ''' Returns Nothing when the document is Nothing, an empty string when the key has no element,
    ''' and otherwise the element's value attribute.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String

        Dim oElement As XmlElement
        Dim sValue As String = ""

        If oxmlLngFile Is Nothing Then
            Return Nothing
        End If

        ' The key is upper-cased, so "Cancel" and "CANCEL" find the same entry.
        ' XmlDocument.GetElementById only matches attributes declared as IDs in the document's
        ' DTD, so the language file must declare its key attribute that way.
        oElement = oxmlLngFile.GetElementById(p_Key.ToUpper)

        If Not oElement Is Nothing Then
            sValue = oElement.Attributes("value").Value
        End If

        Return sValue

    End Function

    ''' <summary>
    ''' to remove single quotes from the topic 
    ''' </summary>
    ''' <param name="sItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveQuotes(ByVal sItem As String) As String

        ' Doubles each single quote so the text can sit inside a single-quoted SQL literal:
        ' O'Brien becomes O''Brien. InsertTopicInDB and GetTopicNid rely on this before building
        ' queries.
        Return sItem.Replace("'", "''")

    End Function

    ''' <summary>
    ''' Without the preference file only the colour is reset to black; font and language fields keep
    ''' whatever they held.
    ''' </summary>
    Public Sub LoadPrefrences()

        Dim oXMLPrefFileReader As DI5_INIFile.DI5_IniFileReader
        If (File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) = False) Then
            goGlobalColor = Color.Black
            Exit Sub
        End If

        oXMLPrefFileReader = New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)
        With oXMLPrefFileReader

            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))


            gsAppLng = .GetIniValue("language", "app_lng")
            ' Mid takes everything from the first "[" onward, and the replaces strip brackets and
            ' a ".xml" suffix: "DI_English [en].xml" ends as "en". A name without "[" makes InStr
            ' return 0, which Mid rejects with an exception.
            gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "[", CompareMethod.Binary))
            gsAppLngCode = gsAppLngCode.Replace("[", "")
            gsAppLngCode = gsAppLngCode.Replace("]", "")
            gsAppLngCode = gsAppLngCode.Replace(".xml", "")

            gsAppLngCode = gsAppLngCode
            ' GetRTL loads the language file named by gsAppLng, so it has to follow the assignment
            ' of gsAppLng above.
            GetRTL()

            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
            ' The colour is stored as an HTML colour string, such as "#000000" or a named colour,
            ' and converted with ColorTranslator.
            goGlobalColor = ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))

        End With

        oXMLPrefFileReader = Nothing
    End Sub
    ''' <summary>
    ''' Picks a starting folder for dialogs: the configured data folder if it exists, else the fixed
    ''' root folder if it exists, else the caller's folder. It has no declared return type, so it
    ''' returns Object.
    ''' </summary>
    Public Function GetDefaultFolders(ByVal sInitDir As String)

        Dim sDir As String = sInitDir

        If Directory.Exists(gsDataFldrpath) Then
            sDir = gsDataFldrpath
        ElseIf Directory.Exists("C:\DevInfo") Then
            sDir = "C:\DevInfo"
        End If
        Return sDir
    End Function

    ''' <summary>
    ''' Right-to-left is on only when the language file's PAGEDIRECTION value is "RTL" in any letter
    ''' case; every other value, including an empty one, leaves it off.
    ''' </summary>
    Public Sub GetRTL()

        Dim xmlLng As XmlDocument
        xmlLng = GetLanguageFile()
        gbRTL = False


        If (GetLngStringValue(xmlLng, "PAGEDIRECTION").ToString.ToUpper = "RTL") Then
            gbRTL = True
        End If
        xmlLng = Nothing

    End Sub
    ''' <summary>
    ''' Sets the four navigation button captions from the given language document; missing keys give
    ''' empty captions.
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
    ''' Applies the application font and localised captions, then calls SetListsLayout last so the
    ''' layout is computed with the final font and captions.
    ''' </summary>
    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)

        With oUC_DI5SelectionList

            .diprop_Font = New Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle))
            'set the captions of the selection list in the user's language
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, GetLngStringValue(oXML, "AVAILABLE"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, GetLngStringValue(oXML, "SELECTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, GetLngStringValue(oXML, "FILES"))

            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, _
                                GetLngStringValue(oXML, "REMOVEALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, _
                                GetLngStringValue(oXML, "REMOVEHIGHLIGHTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, _
                                GetLngStringValue(oXML, "SELECTALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, _
                                GetLngStringValue(oXML, "SELECTHIGHLIGHTED"))
            .SetListsLayout()
        End With

    End Sub

    ''' <summary>
    ''' Makes the Search button visible, sets each button's localised text and the display flags,
    ''' and calls diMet_LoadToolBarButtons last, after all of them are set.
    ''' </summary>
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)

        With oUC_DI5_ToolBar

            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5

            .diMet_ButtonsShow(ButtonTypes.Search_button, True)

            .diMet_ButtonsText(ButtonTypes.New_button, GetLngStringValue(oXML, "New"))
            .diMet_ButtonsText(ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"))
            .diMet_ButtonsText(ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"))
            .diMet_ButtonsText(ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(ButtonTypes.tlbTBhelp, GetLngStringValue(oXML, "Information"))
            .diMet_ButtonsText(ButtonTypes.tlbTBMove, GetLngStringValue(oXML, "Sort"))
            .diMet_ButtonsText(ButtonTypes.tlbTBprint, GetLngStringValue(oXML, "Print"))
            .diMet_ButtonsText(ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"))
            .diMet_ButtonsText(ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"))
            .diMet_ButtonsText(ButtonTypes.Search_button, GetLngStringValue(oXML, "SEARCH"))
            .diMet_ButtonsText(ButtonTypes.tlbTBShift, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))

            .diprop_ShowToolTips = True

            .diprop_BigToolBar = True
            .diMet_LoadToolBarButtons()
        End With

    End Sub


    ''' <summary>
    ''' Checks every item in the list view, for use as a select-all action.
    ''' </summary>
    Public Sub CtrlACheck(ByVal osender As ListView)

        Dim itmTp As New ListViewItem

        For Each itmTp In osender.Items
            itmTp.Checked = True
        Next

    End Sub

    'this code is from Microsoft
    ' msdn.microsoft.com/visualbasic/using/gettingstarted/sorting/

#Region "Used For Sorting Column wise"

#Region "Constants"

    ''' <summary>
    ''' Win32 list view and header message numbers; LVM_SETCOLUMN is LVM_FIRST (&amp;H1000) plus 26.
    ''' </summary>
    Public Const LVM_GETHEADER As Integer = &H101F
    Public Const HDM_SETIMAGELIST As Integer = &H1208

    Public Const LVM_SETCOLUMN As Integer = &H1000 + 26
    Public Const LVCF_FMT As Integer = &H1
    Public Const LVCF_IMAGE As Integer = &H10
    Public Const LVCFMT_IMAGE As Integer = &H800

#End Region

#Region "Test function"
    ''' <summary>
    ''' Laid out to match the Win32 LVCOLUMN structure so it can be passed by reference to
    ''' SendMessage with LVM_SETCOLUMN.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=8, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Public Structure LVCOLUMN
        Dim mask As Int32
        Dim fmt As Int32
        Dim cx As Int32
        Dim pszText As IntPtr
        Dim cchTextMax As Int32
        Dim iSubItem As Int32
        Dim iImage As Int32
        Dim iOrder As Int32
    End Structure

#End Region

#Region "DllImport Declarations"

    ''' <summary>
    ''' Same Win32 function as the integer overload above, but passing an LVCOLUMN by reference for
    ''' LVM_SETCOLUMN.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "User32" _
            Alias "SendMessage" (ByVal hWnd As IntPtr, _
                                    ByVal msg As Int32, _
                                    ByVal wParam As Int32, _
                                    ByRef lParam As LVCOLUMN) As IntPtr

    ''' <summary>
    ''' Asynchronous Win32 ShowWindow; main uses it to minimise and restore another instance's
    ''' window without waiting on that process.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("User32.dll")> _
    Public Function ShowWindowAsync(ByVal hWnd As IntPtr, ByVal swCommand As Int32) As Int32

    End Function

#End Region

    ''' <summary>
    ''' Toggles the list's sort order, sorts by the clicked column through ColumnSorter, then sets
    ''' each header's image so only the clicked column shows one.
    ''' </summary>
    Sub ApplyColumnSort(ByVal lst As ListView, ByVal ColNum As Integer)

        Dim lRet As IntPtr
        Dim i As Integer
        Dim TheOrder As Integer
        Dim lResult As IntPtr
        Dim lstCol As LVCOLUMN

        With lst
            ' Each click flips the order: Ascending becomes Descending with header image index 4,
            ' anything else becomes Ascending with image index 3. These indexes refer to the image
            ' list set on the header below.
            If (.Sorting = SortOrder.Ascending) Then
                .Sorting = SortOrder.Descending
                TheOrder = 4
            Else
                .Sorting = SortOrder.Ascending
                TheOrder = 3
            End If

            ' The sorter takes the new order and column, so it has to be created after Sorting is
            ' changed.
            .ListViewItemSorter = New ColumnSorter(.Sorting, ColNum)
            .Sort()

        End With

        'Get the column header handle.
        lRet = SendMessage(lst.Handle, LVM_GETHEADER, 0, 0)
        'Set the column header sort indicator image.
        lResult = SendMessage(lRet, HDM_SETIMAGELIST, 0, goFrmMain.imgIUS.Handle.ToInt32)

        ' Every column is updated each time so the image moves off the previously sorted column.
        For i = 0 To lst.Columns.Count - 1

            'Ensure that LVCF_FMT is set.
            lstCol.mask = LVCF_IMAGE Or LVCF_FMT
            'Ensure the header will display an image.
            lstCol.fmt = LVCFMT_IMAGE
            'Determine the sort order image.
            If i = ColNum Then
                ' For example, clicking column 2 while Ascending gives column 2 image 4 and every
                ' other column -1, which means no image.
                lstCol.iImage = TheOrder
            Else
                lstCol.iImage = -1
            End If
            'Remaining properties are not required.
            lstCol.cchTextMax = 0
            lstCol.cx = 0
            lstCol.iOrder = 0
            lstCol.iSubItem = 0
            lstCol.pszText = CType(0, IntPtr)
            ' The column index is passed as wParam and the structure by reference, selecting the
            ' LVCOLUMN overload of SendMessage.
            lResult = SendMessage(lst.Handle, LVM_SETCOLUMN, i, lstCol)
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Sets the toolbar style and disables every button except Save, which is enabled, then reloads
    ''' the buttons.
    ''' </summary>
    Public Sub DisableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(ButtonTypes.Save_button, True)
            .diMet_ButtonsEnable(ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(ButtonTypes.tlbTBhelp, False)
            .diMet_ButtonsEnable(ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(ButtonTypes.tlbTBprint, False)
            .diMet_ButtonsEnable(ButtonTypes.tlbTBMove, False)
            .diMet_ButtonsEnable(ButtonTypes.tlbTBShift, False)
            .diMet_ButtonsEnable(ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(ButtonTypes.btnReport, False)
            .diMet_ButtonsEnable(ButtonTypes.Search_button, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    'please do not change 
    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean

        ' With bAskToSave False the application closes at once; otherwise the user must confirm.
        ' In both paths the other process is closed, CloseObjects disposes the database object,
        ' and only then is the temporary database file deleted.
        If bAskToSave = False Then
            goFrmMain.Cursor = Cursors.WaitCursor
            CloseDI5UI()
            CloseObjects()

            If File.Exists(gsTempDBFilepath) Then
                File.Delete(gsTempDBFilepath)
            End If

            Application.Exit()
            Return True
        End If


        ' When the user answers No the function ends without a Return, so it yields False.
        If ShowMsg(geMessageStrings.CONFIRM_TO_EXIT, Msg_IconType.Question, Msg_ButtonType.YesNo) = Msg_Buttons.Yes Then

            goFrmMain.Cursor = Cursors.WaitCursor
            CloseDI5UI()
            CloseObjects()
            'to delete file while closing application. 
            If File.Exists(gsTempDBFilepath) Then
                File.Delete(gsTempDBFilepath)
            End If

            Application.Exit()
            Return True
        End If

    End Function

    ''' <summary>
    ''' Asks the other process to end by sending ENDED to its main window; if sending throws, the
    ''' process is killed instead. Nothing happens when no process was started or it has already
    ''' exited.
    ''' </summary>
    Public Sub CloseDI5UI()
        If IsNothing(goDI5UIProc) = False Then
            If (goDI5UIProc.HasExited = False) Then

                Try
                    SendMessage(goDI5UIProc.MainWindowHandle, ASSISTANT_TYPE.ENDED, CInt(IntPtr.Zero), CInt(IntPtr.Zero))
                Catch ex As Exception
                    goDI5UIProc.Kill()
                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only for offline databases: the working temp copy is copied over the file the user selected,
    ''' replacing it. Errors are shown, not thrown.
    ''' </summary>
    Public Sub UpdateOriginalFile()

        If File.Exists(gsTempDBFilepath) And _
        geDBLocation = DBLocation.offline Then
            Try
                File.Copy(gsTempDBFilepath, gsLastSelectedFile, True)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Inserts the topic into one Assistant_Topic table per default language, with the intro and
    ''' indicator GID, escaping quotes in the topic and intro.
    ''' </summary>
    Public Sub InsertTopicInDB(ByVal sTopic As String, Optional ByVal sIndicatorGid As String = "", Optional ByVal sTopicIntro As String = "")
        Dim oDataView As System.Data.DataView = Nothing
        Dim sDBTopic As String
        Dim sTopicN As String = ""

        Try
            oDataView = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))
            Dim ODVRow As System.Data.DataRowView
            For Each ODVRow In oDataView
                ' For example, with prefix "UT_" and language code "fr" the table is
                ' "UT_Assistant_Topic_fr".
                sDBTopic = gsTblPrefix & "Assistant_Topic_" & ODVRow.Item("Language_Code").ToString

                ' gsDBLngCode carries a leading underscore, so "_" is prefixed before comparing.
                ' With gsDBLngCode "_en", the en table gets "Health" while every other language
                ' table gets "# Health".
                If "_" & ODVRow.Item("Language_Code").ToString = gsDBLngCode Then
                    sTopicN = sTopic
                Else
                    sTopicN = "# " & sTopic
                End If

                Try
                    ' An error for one language is shown and the loop goes on with the next
                    ' language.
                    goDE_DB.ExecuteNonQuery(goDE_Queries.InsertTopicInfo(sDBTopic, RemoveQuotes(sTopicN), sIndicatorGid, RemoveQuotes(sTopicIntro)))
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally


            If IsNothing(oDataView) = False Then
                oDataView.Dispose()
                oDataView = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the short code for an assistant type; RESIZE, ENDED and any value not listed return
    ''' an empty string.
    ''' </summary>
    Public Function GetTopicType(ByVal eType As ASSISTANT_TYPE) As String
        Dim sType As String = ""
        Select Case eType
            Case ASSISTANT_TYPE.INDICATOR
                sType = INDICATOR_TYPE
            Case ASSISTANT_TYPE.AREA
                sType = AREA_TYPE
            Case ASSISTANT_TYPE.TIMEPERIOD
                sType = TIMEPERIOD_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW
                sType = DATA_VIEW_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW_SOURCE
                sType = DATA_VIEW_SOURCE_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW_SUBGROUP
                sType = DATA_VIEW_SUBGROUP_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW_UNIT
                sType = DATA_VIEW_UNIT_TYPE
            Case ASSISTANT_TYPE.GW1
                sType = GW1_TYPE
            Case ASSISTANT_TYPE.GW2
                sType = GW2_TYPE
            Case ASSISTANT_TYPE.GW3
                sType = GW3_TYPE
            Case ASSISTANT_TYPE.GW4
                sType = GW4_TYPE
            Case ASSISTANT_TYPE.MW1
                sType = MW1_TYPE
            Case ASSISTANT_TYPE.MW2
                sType = MW2_TYPE
            Case ASSISTANT_TYPE.MW3
                sType = MW3_TYPE
            Case ASSISTANT_TYPE.MW4
                sType = MW4_TYPE
            Case ASSISTANT_TYPE.MW5
                sType = MW5_TYPE
            Case ASSISTANT_TYPE.TW1
                sType = TW1_TYPE
            Case ASSISTANT_TYPE.TW2
                sType = TW2_TYPE
            Case ASSISTANT_TYPE.TW3
                sType = TW3_TYPE
            Case ASSISTANT_TYPE.TW4
                sType = TW4_TYPE
            Case ASSISTANT_TYPE.TW5
                sType = TW5_TYPE
            Case ASSISTANT_TYPE.TW6
                sType = TW6_TYPE
            Case ASSISTANT_TYPE.TW7
                sType = TW7_TYPE
        End Select
        Return sType
    End Function

    ''' <summary>
    ''' Builds the localised name for an assistant type, combining the wizard name with the step
    ''' caption, for example TW3 gives the TABLEWIZARD value, " - ", then the STEP3 value. It loads
    ''' the language file on every call.
    ''' </summary>
    Public Function GetTopicName(ByVal eType As ASSISTANT_TYPE) As String
        Dim xmlLng As XmlDocument
        xmlLng = GetLanguageFile()

        Dim sName As String = ""
        Select Case eType
            Case ASSISTANT_TYPE.INDICATOR
                sName = GetLngStringValue(xmlLng, "INDICATOR")
            Case ASSISTANT_TYPE.AREA
                sName = GetLngStringValue(xmlLng, "AREA")
            Case ASSISTANT_TYPE.TIMEPERIOD
                sName = GetLngStringValue(xmlLng, "TIMEPERIOD")
            Case ASSISTANT_TYPE.DATA_VIEW
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON")
            Case ASSISTANT_TYPE.DATA_VIEW_SOURCE
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLng, "SOURCECOMMON")
            Case ASSISTANT_TYPE.DATA_VIEW_SUBGROUP
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLng, "SUBGROUP")
            Case ASSISTANT_TYPE.DATA_VIEW_UNIT
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLng, "UNIT")
            Case ASSISTANT_TYPE.GW1
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP1")
            Case ASSISTANT_TYPE.GW2
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP2")
            Case ASSISTANT_TYPE.GW3
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP3")
            Case ASSISTANT_TYPE.GW4
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP4")
            Case ASSISTANT_TYPE.MW1
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP1")
            Case ASSISTANT_TYPE.MW2
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP2")
            Case ASSISTANT_TYPE.MW3
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP3")
            Case ASSISTANT_TYPE.MW4
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP4")
            Case ASSISTANT_TYPE.MW5
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP5")
            Case ASSISTANT_TYPE.TW1
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP1")
            Case ASSISTANT_TYPE.TW2
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP2")
            Case ASSISTANT_TYPE.TW3
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP3")
            Case ASSISTANT_TYPE.TW4
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP4")
            Case ASSISTANT_TYPE.TW5
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP5")
            Case ASSISTANT_TYPE.TW6
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP6")
            Case ASSISTANT_TYPE.TW7
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP7")

        End Select

        Return sName
    End Function

    ''' <summary>
    ''' Same names as GetTopicName but keyed by the short code string; an unknown code returns an
    ''' empty string.
    ''' </summary>
    Public Function GetViewName(ByVal sAssistantType As String) As String
        Dim xmlLng As XmlDocument
        xmlLng = GetLanguageFile()
        Dim sName As String = ""
        Select Case sAssistantType
            Case INDICATOR_TYPE
                sName = GetLngStringValue(xmlLng, "INDICATOR")
            Case AREA_TYPE
                sName = GetLngStringValue(xmlLng, "AREA")
            Case TIMEPERIOD_TYPE
                sName = GetLngStringValue(xmlLng, "TIMEPERIOD")
            Case DATA_VIEW_TYPE
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON")
            Case DATA_VIEW_SOURCE_TYPE
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLng, "SOURCECOMMON")
            Case DATA_VIEW_SUBGROUP_TYPE
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLng, "SUBGROUP")
            Case DATA_VIEW_UNIT_TYPE
                sName = GetLngStringValue(xmlLng, "DATAVIEW_COMMON") & " - " & GetLngStringValue(xmlLng, "UNIT")
            Case GW1_TYPE
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP1")
            Case GW2_TYPE
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP2")
            Case GW3_TYPE
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP3")
            Case GW4_TYPE
                sName = GetLngStringValue(xmlLng, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP4")
            Case MW1_TYPE
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP1")
            Case MW2_TYPE
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP2")
            Case MW3_TYPE
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP3")
            Case MW4_TYPE
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP4")
            Case MW5_TYPE
                sName = GetLngStringValue(xmlLng, "MAPWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP5")
            Case TW1_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP1")
            Case TW2_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP2")
            Case TW3_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP3")
            Case TW4_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP4")
            Case TW5_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP5")
            Case TW6_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP6")
            Case TW7_TYPE
                sName = GetLngStringValue(xmlLng, "TABLEWIZARD") & " - " & GetLngStringValue(xmlLng, "STEP7")
        End Select
        Return sName
    End Function

    ''' <summary>
    ''' Strips characters that are not allowed in file names, and also "[", "]", "." and "#". For
    ''' example "Health [en].v2" becomes "Health env2".
    ''' </summary>
    Public Function MakeValidFileName(ByVal sFileName As String) As String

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
    ''' Looks up sText as an upper-cased language key and shows it on the panel with the application
    ''' font, RTL setting and a fixed top position of 100.
    ''' </summary>
    Public Sub SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "")

        Dim iTopPos As Integer = 100
        Dim sLabel As String = ""


        If sText.Length > 0 Then
            sLabel = GetLngStringValue(GetLanguageFile(), sText.ToUpper)
        End If

        ' With extra text, the label becomes "Label (extra)", or the extra text alone when the key
        ' gave nothing.
        If sExtraText.Length > 0 Then
            If sLabel.Length > 0 Then
                oLblPanelCtrl.dimet_SetText(sLabel & " (" & sExtraText & ")", gsAppFontName, giAppFontSize, _
                                                  CType(giAppFontStyle, FontStyle), gbRTL, iTopPos)
            Else
                oLblPanelCtrl.dimet_SetText(sExtraText, gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle), gbRTL, iTopPos)
            End If
        Else
            oLblPanelCtrl.dimet_SetText(sLabel, gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle), gbRTL, iTopPos)
        End If

    End Sub

    ''' <summary>
    ''' Writes the current database choice into the database section of the preference file under
    ''' sPath; the reader is built on that file and saved back to the same name.
    ''' </summary>
    Friend Sub SavePrefrences(ByVal sPath As String)

        Dim oXMLPrefFileReader As New DI5_INIFile.DI5_IniFileReader(sPath & "/" & DA_APP_PREF_FILE)
        Dim sSection As String = "database"

        ' An offline database is always recorded as MsAccess, whatever geServerType held before.
        If geDBLocation = DBLocation.offline Then
            geServerType = DI5_DB.DBServerType.MsAccess
        End If

        ' SqlExpress is stored as "0", the same number ConnectDB treats as SqlServer; other types
        ' are stored as their enum number.
        If geServerType = DI5_DB.DBServerType.SqlExpress Then
            oXMLPrefFileReader.SetIniValue(sSection, "servertype", "0")
        Else
            oXMLPrefFileReader.SetIniValue(sSection, "servertype", CInt(geServerType).ToString)
        End If

        oXMLPrefFileReader.SetIniValue(sSection, "location", CInt(geDBLocation).ToString)
        oXMLPrefFileReader.SetIniValue(sSection, "dbsource", gsDBSource)

        ' Offline entries store the full file path as dbname and only the file name as
        ' selecteddbname; online entries store the connection name and gsDBFilepath.
        If geDBLocation = DBLocation.offline Then
            oXMLPrefFileReader.SetIniValue(sSection, "dbname", gsLastSelectedFile)
        Else
            oXMLPrefFileReader.SetIniValue(sSection, "dbname", gsConnectionName)
        End If

        If geDBLocation = DBLocation.offline Then
            oXMLPrefFileReader.SetIniValue(sSection, "selecteddbname", Path.GetFileName(gsLastSelectedFile))
        Else
            oXMLPrefFileReader.SetIniValue(sSection, "selecteddbname", gsDBFilepath)
        End If

        oXMLPrefFileReader.SetIniValue(sSection, "username", gsUserName)
        oXMLPrefFileReader.SetIniValue(sSection, "pwd", gsPassword)
        oXMLPrefFileReader.SetIniValue(sSection, "dataprefix", goDE_Queries.TablePrefix)
        oXMLPrefFileReader.OutputFilename = sPath & "/" & DA_APP_PREF_FILE
        oXMLPrefFileReader.Save()

        oXMLPrefFileReader = Nothing
    End Sub

    ''' <summary>
    ''' Maps a numeric server choice to a database type: 0 SqlServer, 2 Oracle, 3 MySql, 4
    ''' SqlExpress. Any other number, or an exception, returns Nothing.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object

        Dim oDB As DI5_DB.DataBase = Nothing

        Try
            Select Case iSelDBType
                Case 0
                    oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)
                Case 2
                    oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.Oracle, sDBName, sPWD, sServer, sUID)
                Case 3
                    oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, sDBName, sPWD, sServer, sUID)
                Case 4
                    oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlExpress, sDBName, sPWD, sServer, sUID)
            End Select

            If oDB Is Nothing Then
                Return Nothing
            End If
            Return oDB
        Catch ex As Exception
            Return Nothing
        Finally
            If oDB IsNot Nothing Then
                oDB.Dispose()
            End If
            oDB = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the Topic_Nid of the first topic with this name in the current language's topic
    ''' table, or -1 when none matches. On an exception the error is shown and 0 is returned, since
    ''' iTopicNid is never set in that path.
    ''' </summary>
    Public Function GetTopicNid(ByVal sTopicName As String) As Integer

        Dim oDataView As System.Data.DataView = Nothing
        Dim iTopicNid As Integer
        Dim sQuery As String = ""

        Try
            If goDE_Queries Is Nothing Then
                goDE_Queries = New DI5_DAQuery.Queries
            End If

            ' The table name uses gsDBLngCode with its leading underscore, matching the names
            ' InsertTopicInDB builds.
            sQuery = goDE_Queries.GetALLTopics(gsTblPrefix & "Assistant_Topic" & gsDBLngCode, " Where Topic_Name ='" & RemoveQuotes(sTopicName) & "'")
            oDataView = goDE_DB.ExtractDataView(sQuery)

            If oDataView.Count > 0 Then
                iTopicNid = CInt(oDataView(0)("Topic_Nid"))
            Else
                iTopicNid = -1
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If IsNothing(oDataView) = False Then
                oDataView.Dispose()
                oDataView = Nothing
            End If
        End Try

        Return iTopicNid
    End Function

    ''' <summary>
    ''' Opens the file as an .mdb database with the fixed password and treats it as valid only when
    ''' the DB_Available_Databases table can be counted; an open or query failure returns False.
    ''' </summary>
    Public Function IsDevInfo5Database(ByVal sSrcFile As String) As Boolean

        Dim bRetVal As Boolean
        Dim sTableName As String = ""
        bRetVal = True

        Try
            Dim oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")
            Dim oPrefix As Object = oDB.ExecuteScalar(New DI5_DAQuery.Queries().Import_Prefix()) & "_"
            sTableName = "DB_Available_Databases"

            Try
                ' ExecuteScalar returning Nothing also counts as an invalid database.
                If oDB.ExecuteScalar("SELECT count(*) FROM " & sTableName & " WHERE 1=1") Is Nothing Then
                    bRetVal = False
                    Return bRetVal
                End If
            Catch ex As Exception
                bRetVal = False
                Return bRetVal
            End Try

            oDB.Dispose()
            oDB = Nothing
            bRetVal = True
        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal
    End Function

    ''' <summary>
    ''' Checks that the Assistant table for the first default language exists. Online mode reuses
    ''' the open connection and global prefix; offline mode opens the file and reads its prefix.
    ''' </summary>
    Public Function IsAssistantTblExists(ByVal sSrcFile As String, Optional ByVal bForOnlineDB As Boolean = False) As Boolean

        Dim bRetVal As Boolean
        Dim sTableName As String = ""
        bRetVal = True

        Try
            Dim oQueries As DI5_DAQuery.Queries
            Dim oDB As DI5_DB.DataBase

            ' The online connection is shared and is left open; only a connection opened here for
            ' a file is disposed below.
            If bForOnlineDB Then
                oDB = goDE_DB
            Else
                oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")
            End If

            Dim oDataView As System.Data.DataView
            Dim oPrefix As Object = ""

            If bForOnlineDB Then
                oPrefix = gsTblPrefix
                oQueries = goDE_Queries
            Else
                oQueries = New DI5_DAQuery.Queries
                oPrefix = oDB.ExecuteScalar(oQueries.Import_Prefix()) & "_"
            End If

            oDataView = oDB.ExtractDataView(oQueries.GetDefaultLanguages(CStr(oPrefix), False))

            ' When no default language row is found the table is not checked and the result stays
            ' True.
            If oDataView.Count > 0 Then
                sTableName = CStr(oPrefix & "Assistant_" & oDataView(0)("Language_Code").ToString)

                Try
                    If oDB.ExecuteScalar("SELECT count(*) FROM " & sTableName & " WHERE 1=1") Is Nothing Then
                        bRetVal = False
                        Return bRetVal
                    End If
                Catch ex As Exception
                    bRetVal = False
                    Return bRetVal
                End Try

                If Not bForOnlineDB Then
                    oDB.Dispose()
                    oDB = Nothing
                End If
                bRetVal = True
            End If
        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal
    End Function

    ''' <summary>
    ''' Shows SELECT_DATABASE and returns False when no database is open; otherwise returns True.
    ''' </summary>
    Public Function DE_bCheckDatabase() As Boolean
        Dim bRetVal As Boolean = True

        If goDE_DB Is Nothing Then
            ShowMsg(geMessageStrings.SELECT_DATABASE, Msg_IconType.Information, Msg_ButtonType.OK)
            Return False
        End If

        Return bRetVal
    End Function

    ''' <summary>
    ''' Releases the database objects and resets every per-session field so the next database
    ''' selection starts clean; by default it then sleeps one second.
    ''' </summary>
    Public Sub Init_DE_Objects(Optional ByVal bsleep As Boolean = True)

        If goDE_DB IsNot Nothing Then
            goDE_DB.Dispose()
            goDE_DB = Nothing
        End If

        If goDE_Queries IsNot Nothing Then
            goDE_Queries = Nothing
        End If

        gsDBFilepath = ""
        gsLastSelectedFile = ""
        gbMainDBChanged = True
        gsTopicName = ""
        gsIndicatorOrIUS = ""
        gsIndicatorOrIUSGID = ""
        gsCURFRM = ""

        If bsleep Then
            System.Threading.Thread.Sleep(1000)
        End If

    End Sub

    ''' <summary>
    ''' Runs only for online databases, using the database name of the current connection; errors
    ''' are shown, not thrown.
    ''' </summary>
    Public Sub TruncateTransactionLog()

        If geDBLocation = DBLocation.online Then
            ' This is SQL Server syntax; another server reports it as an error.
            Dim sQuery As String = " backup log [" & CType(goDE_DB.GetConnection, System.Data.Common.DbConnection).Database & "] with Truncate_Only"
            Try
                goDE_DB.ExecuteNonQuery(sQuery)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Gives the navigation bar the form names and captions so it can list the steps.
    ''' </summary>
    Public Sub MakeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        obj.diprop_SetForms = gsFormsArray
    End Sub

    ''' <summary>
    ''' Fills the step table with form names and localised captions and creates the matching forms
    ''' in the same order.
    ''' </summary>
    Private Sub LoadForms()

        Dim iCount As Integer
        Dim xmlLng As XmlDocument = GetLanguageFile()

        gsFormsArray(0, 0) = "frmSelectDatabase"
        gsFormsArray(0, 1) = GetLngStringValue(xmlLng, "DE_STEP_1B")
        gsFormsArray(1, 0) = "frmTopics"
        gsFormsArray(1, 1) = GetLngStringValue(xmlLng, "DXA_STEP_2")
        gsFormsArray(2, 0) = "frmTopicIntro"
        gsFormsArray(2, 1) = GetLngStringValue(xmlLng, "DXA_STEP_3")
        gsFormsArray(3, 0) = "frmIndicator"
        gsFormsArray(3, 1) = GetLngStringValue(xmlLng, "INDICATOR")
        gsFormsArray(4, 0) = "frmContent"
        gsFormsArray(4, 1) = GetLngStringValue(xmlLng, "DXA_STEP_4")
        gsFormsArray(5, 0) = "frmViewSeq"
        gsFormsArray(5, 1) = GetLngStringValue(xmlLng, "DXA_STEP_5")
        xmlLng = Nothing

        ' The order here must match gsFormsArray rows and the indexes in
        ' FindAndDisplayThisAppForm, since all three refer to steps by position.
        goFormsArray(0) = New frmSelectDatabase
        goFormsArray(1) = New frmTopics
        goFormsArray(2) = New frmTopicIntro
        goFormsArray(3) = New frmIndicator
        goFormsArray(4) = New frmContent
        goFormsArray(5) = New frmViewSeq

        ' Each step is an MDI child of goFrmMain with no border, so it appears inside the main
        ' window rather than as its own window.
        For iCount = 0 To UBound(goFormsArray, 1)
            goFormsArray(iCount).MdiParent = goFrmMain
            ' Mono's MDI holds a maximised child (as the steps make themselves on Load) at its maximised
            ' bounds while the dock layout sets it to the client area, each undoing the other without
            ' end; so under Mono the steps are not docked.
            If Type.GetType("Mono.Runtime") Is Nothing Then goFormsArray(iCount).Dock = DockStyle.Fill
            goFormsArray(iCount).FormBorderStyle = FormBorderStyle.None
        Next

    End Sub

    ''' <summary>
    ''' Returns the step after or before the given one in arrForms, comparing names without regard
    ''' to case; any sOrder other than "NEXT" returns the previous step.
    ''' </summary>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String

        Dim bFound As Boolean
        Dim iCount As Integer
        Dim sNextForm As String = ""
        Dim sPrevForm As String = ""

        ' When the current form is at index i, the loop reads i+1 into sNextForm and then stops,
        ' and sPrevForm holds index i-1. For example, with "frmTopicIntro", NEXT gives
        ' "frmIndicator" and PREV gives "frmTopics". For the first form PREV gives "". For the last
        ' form, or a name not in the list, NEXT gives the last form's own name.
        For iCount = 0 To UBound(arrForms, 1)
            sNextForm = arrForms(iCount, 0)
            If bFound Then
                Exit For
            End If

            If arrForms(iCount, 0).ToLower = sCurtFrmName.ToLower Then
                bFound = True
            Else
                sPrevForm = arrForms(iCount, 0)
            End If
        Next

        If sOrder = "NEXT" Then
            Return sNextForm
        End If
        Return sPrevForm
    End Function

    ''' <summary>
    ''' Sets the current index from the form name and shows that form on top. An unknown name keeps
    ''' the previous index, so the step already current is shown again.
    ''' </summary>
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)

        Select Case sFrmName
            Case "frmSelectDatabase"
                giCurrentFormIndex = 0
                goFrmMain.Text = APP_TITLE
            Case "frmTopics"
                giCurrentFormIndex = 1
                goFrmMain.Text = APP_TITLE
            Case "frmTopicIntro"
                giCurrentFormIndex = 2
                goFrmMain.Text = APP_TITLE
            Case "frmIndicator"
                giCurrentFormIndex = 3
                goFrmMain.Text = APP_TITLE
            Case "frmContent"
                giCurrentFormIndex = 4
                goFrmMain.Text = APP_TITLE
            Case "frmViewSeq"
                giCurrentFormIndex = 5
                goFrmMain.Text = APP_TITLE
        End Select

        goFormsArray(giCurrentFormIndex).Show()
        goFormsArray(giCurrentFormIndex).BringToFront()

    End Sub

    ''' <summary>
    ''' A missing system file clears gsDAAppPath, which main then treats as no install path;
    ''' otherwise the default data folder used by GetDefaultFolders is read.
    ''' </summary>
    Public Sub LoadSystemFile()

        If Not File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) Then
            gsDAAppPath = ""
            Exit Sub
        End If

        Dim oXMLSysFileReader As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)

        Try
            With oXMLSysFileReader
                gsDataFldrpath = .GetIniValue("locations", "def_data_folder")
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            oXMLSysFileReader = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Makes the shared progress bar visible and sets its range; callers update its value
    ''' separately.
    ''' </summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.mProgressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub

    ''' <summary>
    ''' Shows the exception's source, message and stack trace with an error icon, an OK button and
    ''' an email button.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ShowMsg(geMessageStrings.APPLICATION_ERROR, Msg_IconType.Error, Msg_ButtonType.OK, False, ex)
    End Sub

    ''' <summary>
    ''' Builds the message text, shows it in a DI5 message box with localised button captions and
    ''' the application font, and returns the button pressed. The language file is loaded on every
    ''' call.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As geMessageStrings, Optional ByVal eIconType As Msg_IconType = Msg_IconType.Information, Optional ByVal eButtonType As Msg_ButtonType = Msg_ButtonType.YesNo, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As Msg_Buttons

        Dim bShowEmail As Boolean
        Dim oMsgBox As New DI5_MessageBox.frmMessage
        bShowEmail = False
        Dim xmlLng As XmlDocument
        Dim sEmailText As String = ""
        Dim eResult As Msg_Buttons
        Dim sTemp As String = ""

        oMsgBox.StartPosition = FormStartPosition.CenterScreen
        xmlLng = GetLanguageFile()
        oMsgBox.Text = APP_NAME

        Dim sMessage As String
        ' APPLICATION_ERROR needs a non-null ex, because its text is built from the exception's
        ' fields.
        If Not bLngBased Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
            If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                sMessage = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bShowEmail = True
                sEmailText = "EMAIL"
            Else
                sMessage = CStr(CInt(eMessageString))
            End If
        Else
            ' For example INVALID_USER (24) shows the language value stored under "MSG_24".
            sMessage = GetLngStringValue(xmlLng, "MSG_" & CStr(CInt(eMessageString)))
        End If

        eResult = oMsgBox.dimet_ShowMessageBox(sMessage, eIconType, eButtonType, gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle), bLngBased, _
                                               GetLngStringValue(xmlLng, "OK"), GetLngStringValue(xmlLng, "CANCEL"), GetLngStringValue(xmlLng, "APPLY"), _
                                               GetLngStringValue(xmlLng, "DONE"), GetLngStringValue(xmlLng, "YES"), GetLngStringValue(xmlLng, "NO"), _
                                               GetLngStringValue(xmlLng, "RETRY"), sEmailText, GetLngStringValue(xmlLng, "YES_TO_ALL"), bShowEmail)
        oMsgBox.Dispose()
        oMsgBox = Nothing

        Return eResult
    End Function

    ''' <summary>
    ''' Returns the preference file section for an MRU key, or an empty string for a key with no
    ''' case.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim sSection As String = ""
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sSection = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sSection = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sSection = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sSection = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sSection = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sSection = "mru_templates"
            Case MRU_KEY.MRU_SPS
                sSection = "mru_spss_sps"
            Case MRU_KEY.MRU_SPO
                sSection = "mru_spss_spo"
            Case MRU_KEY.MRU_DX_LANGUAGE
                sSection = "mru_dx_language"
            Case MRU_KEY.DADEDBPATH
                sSection = "mru_dadedbpath"
        End Select
        Return sSection
    End Function

    ''' <summary>
    ''' Reads the assistant language from its own preference file into gsAppLng. If reading fails,
    ''' the current gsAppLng (the default set in main) is written back so the file then holds a
    ''' value. With no file at all nothing changes.
    ''' </summary>
    Public Sub GetOrSetDxLanguage()

        Dim bFound As Boolean
        Dim sSection As String = findMRUString(MRU_KEY.MRU_DX_LANGUAGE)
        Dim oXMLPrefFileReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = gsAppPath & "/bin/" & DX_APP_PREF_File
        bFound = True

        If Not File.Exists(sPrefFile) Then
            Exit Sub
        End If

        oXMLPrefFileReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)

        With oXMLPrefFileReader
            Try
                ' An empty stored value leaves the default language in place.
                If .GetIniValue(sSection, "dx_language").Length > 0 Then
                    gsAppLng = .GetIniValue(sSection, "dx_language")
                End If
            Catch ex As Exception
                bFound = False
            End Try

            Try
                ' Write errors are ignored, so a read-only file leaves the language at its
                ' in-memory value.
                If Not bFound Then
                    .SetIniValue(sSection, "dx_language", gsAppLng)
                    .OutputFilename = sPrefFile
                    .Save()
                End If
            Catch ex As Exception
            End Try
        End With

        oXMLPrefFileReader = Nothing
    End Sub

    ''' <summary>
    ''' Fills the combo box with up to four remembered folder paths from the chosen preference file,
    ''' mru1 first, and selects the first one.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)

        Dim iCount As Integer
        Dim sSection As String = findMRUString(eMruKey)
        Dim oXMLPrefFileReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""

        ' The data admin preference file is used unless bUseExchangePrefFile asks for the
        ' assistant's own file under bin.
        If Not bUseExchangePrefFile Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        If Not File.Exists(sPrefFile) Then
            Exit Sub
        End If

        oXMLPrefFileReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
        oCtrl.Items.Clear()

        With oXMLPrefFileReader
            Try
                ' Only entries naming an existing folder are shown; an entry whose folder is gone
                ' is blanked and the file is saved straight away, so later lists drop it.
                For iCount = 1 To 4
                    If .GetIniValue(sSection, "mru" & iCount).Length > 0 Then
                        If Directory.Exists(.GetIniValue(sSection, "mru" & iCount)) Then
                            oCtrl.Items.Add(.GetIniValue(sSection, "mru" & iCount))
                        Else
                            .SetIniValue(sSection, "mru" & iCount, "")
                            .OutputFilename = sPrefFile
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With

        oXMLPrefFileReader = Nothing

        ' Items keep file order, so the most recent valid entry becomes the combo box text.
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If

    End Sub

    ''' <summary>
    ''' Moves sPath to the front of the four-entry MRU list, compared without regard to case, saves
    ''' the file and, when bSetvalue is True, reloads the combo box through GetMRU. Errors are
    ''' ignored.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)

        Dim bFound As Boolean
        Dim iCount As Integer
        Dim sSection As String = findMRUString(eMruKey)
        bFound = False
        Dim oXMLPrefFileReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""

        If Not bUseExchangePrefFile Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        If Not File.Exists(sPrefFile) Then
            Exit Sub
        End If

        oXMLPrefFileReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)

        Dim sTemp As String

        With oXMLPrefFileReader
            Try
                For iCount = 1 To 4
                    ' Exit Try leaves both the loop and the Try as soon as a match is found.
                    If .GetIniValue(sSection, "mru" & iCount).Length > 0 AndAlso .GetIniValue(sSection, "mru" & iCount).ToUpper = sPath.ToUpper Then
                        bFound = True
                        Exit Try
                    End If
                Next
            Catch ex As Exception
            End Try
        End With

        Try
            With oXMLPrefFileReader
                If Not bFound Then
                    ' A new path shifts mru1 to mru3 down by one slot and drops mru4: with A, B,
                    ' C, D, adding E gives E, A, B, C.
                    For iCount = 4 To 2 Step -1
                        .SetIniValue(sSection, "mru" & iCount, .GetIniValue(sSection, "mru" & (iCount - 1)))
                    Next
                    .SetIniValue(sSection, "mru1", sPath)
                Else
                    ' An existing path swaps places with mru1: with A, B, C, choosing C gives C,
                    ' B, A.
                    For iCount = 1 To 4
                        If .GetIniValue(sSection, "mru" & iCount).Length > 0 AndAlso .GetIniValue(sSection, "mru" & iCount).ToUpper = sPath.ToUpper Then
                            sTemp = .GetIniValue(sSection, "mru1")
                            .SetIniValue(sSection, "mru1", sPath)
                            .SetIniValue(sSection, "mru" & iCount, sTemp)
                            Exit For
                        End If
                    Next
                End If
                .OutputFilename = sPrefFile
                .Save()
            End With

            ' GetMRU re-reads the saved file, so entries for missing folders are also removed from
            ' the list at this point.
            If bSetvalue Then
                GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
            End If
        Catch ex As Exception
        End Try

        oXMLPrefFileReader = Nothing
    End Sub

    ''' <summary>
    ''' Sets the assistant's text editor to simple view mode, with the button bar and status bar
    ''' shown and the ruler bar hidden.
    ''' </summary>
    Public Sub FormatTextControl(ByRef oCtrlTX As DI5_Assistant.DI5_Assistant)
        With oCtrlTX
            .txtCtrl.ViewMode = TXTextControl.ViewMode.SimpleControl
            .prp_ShowButtonBar = True
            .prp_ShowRulerBar = False
            .prp_ShowStatusBar = True
        End With
    End Sub

End Module
