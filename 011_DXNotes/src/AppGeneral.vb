' Starts the application, holds its shared global state and provides the helpers that the four
' wizard forms call. main allows only one running copy. It then reads the system file and
' preference file from the data-admin folder and settles the interface language. Next it builds
' the step forms into oFrmArray, with their names and captions in garrDEForms, and runs the main
' form. Localised text flows through GetLanguageFile and GetLngStringValue into showMsg, the
' toolbar and the label helpers. Preference XML files, read and written through DI5_IniFileReader,
' hold MRU lists and the database selection, and pass that selection to an external viewer that
' LoadDevInfoUserInterface starts and ClearObjects closes on exit.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Xml
Imports DI5_DB
Imports DI5_DAQuery
Imports DI5_MessageBox
Imports DI5_NavigationBar
Imports DI5_ToolBar
Imports DI5_CaptionBar
Imports DI5_DBConnectOnline
Imports DI5_SelectionList
Imports System.Drawing
Imports DI5_LabelPanel
Imports System.Diagnostics
Imports DI5_INIFile
Imports DI5_XPControls
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports DI5_RegistryUpdate

Module AppGeneral
    Public Const APP_NAME As String = "DX Comments"
    ' The About box reads the program's name here.
    Public gsAppName As String = APP_NAME

    ''' <summary>
    ''' Separator string kept with the other constants; nothing in this module uses it.
    ''' </summary>
    Public Const GID_DELIMITER As String = " || "
    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    Public Const XML_XML As String = "XML Files (*.xml)|*.xml"
    ''' <summary>
    ''' Password passed when opening a database file with the MsAccess server type, in
    ''' IsDevInfo5Database, Droptables and IsNotesTblExists.
    ''' </summary>
    Public Const DB_PASSWORD As String = "<DB_PASSWORD>"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    Public Const DX_TEMP_FILE As String = ""
    ''' <summary>
    ''' Shared connection, used directly by the online branches and by TruncateTransactionLog.
    ''' Init_DE_Objects disposes it and sets it to Nothing, and DE_bCheckDatabase reports that state
    ''' to the user.
    ''' </summary>
    Public goDE_DB As DataBase
    Public giUser_Nid As Integer
    Public geDBLocation As DBLocation
    Public geUserAccess As AccessTo

    ''' <summary>
    ''' Shared query builder, used in place of a fresh Queries object when the online database is
    ''' being checked.
    ''' </summary>
    Public goDE_Queries As Queries

    Public geServerType As DBServerType
    Public gsUserName As String
    Public gsPassword As String
    Private oXMLReader As DI5_IniFileReader

    Public gsDBFilepath As String
    Public goFrmMain As frmMain
    Public goDI5UIProc As Process
    Public gbde_Selectionchange As Boolean = False
    ''' <summary>
    ''' Table prefix used for online checks in Droptables and IsNotesTblExists, and written as
    ''' dataprefix for offline saves in SavePrefrences(sPath).
    ''' </summary>
    Public gsTblPrefix As String = ""
    Public gsDBLngCode As String = ""

    Public gsConnectionName As String = ""
    Public gsDBSource As String = ""
    Public gsOnlineDataPrefix As String = ""

    Public gbUserIsAdmin As Boolean = True

    Public gsSelectedDbName As String = ""

    ''' <summary>
    ''' Grows to 4 rows by 2 columns in SetFormsCollection. Column 0 holds the form name that
    ''' FindAndDisplayThisAppForm and GetNavigationForm compare against, and column 1 holds the step
    ''' caption shown by the navigation bar.
    ''' </summary>
    Public garrDEForms(0, 1) As String
    ''' <summary>The places of the wizard steps in oFrmArray.</summary>
    Public Enum FORM_INDEX
        FORM_DX_SELECTDATABASE = 0
        FORM_DX_PROFILES = 1
        FORM_DX_CLASSIFICATIONS = 2
        FORM_DX_NOTES = 3
    End Enum
    ''' <summary>
    ''' Shared DataSet that no routine in this module fills or reads.
    ''' </summary>
    Public dsLanguage As DataSet

    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "da.xml"

    Public goGlobalColor As Color
    Public gsAppFontName As String
    Public giAppFontStyle As Integer
    Public giAppFontSize As Integer

    Public gsAppLng As String
    Public gsAppLngCode As String

    Public gsButtonFont As String
    Public giButtonFontSize As Integer
    Public giButtonFontStyle As Integer

    ''' <summary>
    ''' Matches the four entries of FORM_INDEX and the four rows built in SetFormsCollection.
    ''' </summary>
    Public Const DE_TOTAL_STEPS As Integer = 4

    ''' <summary>
    ''' Module fields initialise in declaration order, so the temp, template and temp-database paths
    ''' below are built from this value once, at start-up.
    ''' </summary>
    Public gsAppPath As String = System.Windows.Forms.Application.StartupPath & "/bin"
    Public gsTempFldrPath As String = gsAppPath & "/temp/"
    Public gsTemplateFldrPath As String = gsAppPath & "/template/"
    ''' <summary>
    ''' Takes gsDBFilepath's value at start-up, when it has not yet been set; later changes to
    ''' gsDBFilepath do not update this path, yet ClearObjects deletes whatever file it names.
    ''' </summary>
    Public gsTempDBFilepath As String = gsTempFldrPath & gsDBFilepath
    Public goStatusBar As New ProgressStatus
    Public goDlgopen As New OpenFileDialog
    Public goDlgsave As New SaveFileDialog
    Public goDlgfld As New FolderBrowserDialog
    Public gsLastSelectedFile As String = ""
    Public gbMainDBChanged As Boolean = True
    Public gsDI5Path As String = ""
    ''' <summary>
    ''' Identifier of the chosen profile; an empty value blocks FindAndDisplayThisAppForm from
    ''' moving to the classification and comments steps.
    ''' </summary>
    Public gsProfileNId As String = ""
    ''' <summary>
    ''' Position in oFrmArray of the step that is on screen; FindAndDisplayThisAppForm changes it
    ''' and shows that form.
    ''' </summary>
    Dim iCurrentFormIndex As Integer = 0
    Public gsFldrLanguages As String = "C:\DevInfo\DevInfo 5.0 Data Admin\Language\"
    Public giWidth As Integer = 0
    Public giHeight As Integer = 0
    ''' <summary>
    ''' Once true, LoadDevInfoUserInterface returns at once without starting another viewer.
    ''' </summary>
    Public mbDI5UILoaded As Boolean = False
    Public IsDBChanged As Boolean = False
    Public LocationX As Integer = -1
    Public LocationY As Integer = -1

    '================================================================================================================================
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer

    ''' <summary>
    ''' Win32 show-window command values; several names share a value, for example SW_NORMAL and
    ''' SW_SHOWNORMAL are both 1.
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
    '================================================================================================================================

    Public Enum geMessageStrings
        ''' <summary>
        ''' showMsg treats this value alone as an exception report and shows the exception's source,
        ''' message and stack trace instead of localised text.
        ''' </summary>
        APPLICATION_ERROR = -1
        ''' <summary>
        ''' For the values from here on, showMsg looks up the language key "MSG_" followed by the
        ''' number, so CONFIRM_TO_EXIT reads the entry MSG_1.
        ''' </summary>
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
        DUPLICATE_EMAIL_ADDRESS = 31
        FILE_IN_USE = 32
    End Enum

#Region "Enumerations"

    Public Enum NOTES_TYPE
        DATA_VIEW = 41251
        DATA_NID = 41252
        FILTERCONDITION = 41253
        NOTDATA_VIEW = 41254
        DATA_VIEWSTART = 41255
        ENDED = 41256
        DEACTIVATE = 41257
        ACTIVATE = 41258
        CLEAR_FILTER = 41259
        NOTE_INSERTED = 41260
        RESET_VIEW = 41261
    End Enum

    Public Enum geQueryType
        INDICATOR = 0
        UNIT = 1
        SUBGROUP = 2
    End Enum

    Public Enum geSubgroupType
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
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
    End Enum

    Public Enum AccessTo
        All = 0
        Time = 1
        Data = 3
    End Enum

    Public Enum DBLocation
        online = 1
        offline = 2
    End Enum

    ''' <summary>
    ''' findMRUString turns each key into the section name used in the preference files, for example
    ''' MRU_DX_LANGUAGE into "mru_dx_language".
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
        MRU_NOTES_DATA = 9
    End Enum
#End Region
    Public gsDAAppPath As String = ""
    Public gsDataFldrpath As String = ""
    Public gbRTL As Boolean = False
    ''' <summary>
    ''' Four slots, 0 to 3, filled by SetFormsCollection at the FORM_INDEX positions.
    ''' </summary>
    Public oFrmArray(3) As System.Windows.Forms.Form
    ''' <summary>
    ''' Reads dx_language from DX_Pref.xml, in the section named by MRU_DX_LANGUAGE, into gsAppLng.
    ''' If reading throws, it writes the current gsAppLng back to the file. A missing file changes
    ''' nothing.
    ''' </summary>
    Public Sub GetOrSetDxLanguage()
        '--------------------------------------------------------------------
        ' PURPOSE: Update the DX language value if not value not found
        '--------------------------------------------------------------------
        Dim sKey As String = findMRUString(MRU_KEY.MRU_DX_LANGUAGE)
        Dim oRegIni As DI5_IniFileReader
        Dim sFilePath As String = gsAppPath & "/DX_Pref.xml"

        Dim bValue As Boolean = True

        ' No preference file means no stored override, so gsAppLng keeps the value the caller set.
        If Not File.Exists(sFilePath) Then Exit Sub

        oRegIni = New DI5_IniFileReader(sFilePath)

        With oRegIni
            Try
                'with DX language also
                If .GetIniValue(sKey, "dx_language").Length > 0 Then

                    gsAppLng = .GetIniValue(sKey, "dx_language")
                End If
            Catch ex As Exception
                ' Reading failed, so the value already in memory is saved to the file on the next
                ' step.
                bValue = False
            End Try

            Try
                If Not bValue Then
                    .SetIniValue(sKey, "dx_language", gsAppLng)
                    .OutputFilename = sFilePath
                    .Save()
                End If
            Catch ex As Exception

            End Try

        End With
        oRegIni = Nothing

    End Sub
    ''' <summary>
    ''' Runs at start-up. The steps, in order, are: single-instance check, path lookup, system and
    ''' preference files, language, working folders, wizard forms, and finally the message loop on
    ''' the main form. Everything that needs gFrmMain comes after the form is created.
    ''' </summary>
    Public Sub main()
        '--------------------------------------------------------------------
        ' PURPOSE: Entry point of the program
        '--------------------------------------------------------------------

        Dim oProcesses() As Process

        ' Cleared so that an empty language after loading means no preference was found, which
        ' brings in the English default below.
        gsAppLng = ""
        gsAppLngCode = ""
        gsDAAppPath = ""

        ' If the process is already runnning 
        If Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1 Then
            '=========================================================================================================
            oProcesses = Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName)
            'minimize the running window first...
            ShowWindowAsync(oProcesses(0).MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)

            '...then restore it, which brings it in focus
            ShowWindowAsync(oProcesses(0).MainWindowHandle, geShowWindowConstants.SW_RESTORE)
            '=========================================================================================================
            Application.ExitThread()

            Application.Exit()
        Else
            ' Created before anything that shows a message, because showMsg reads gFrmMain's font.
            gFrmMain = New frmMain
            gsDI5Path = UtilityComp.DevInfo.GetDevInfoUserInterfacePath()
            Try
                If gsDAAppPath = "" Then gsDAAppPath = UtilityComp.DevInfo.GetDevInfoDataAdminPath()


                ' Both install paths are needed: the data-admin path for the system, preference
                ' and language files, and the viewer path for the pref file shared with the
                ' viewer.
                If gsDAAppPath = "" Or gsDI5Path = "" Then
                    showMsg(geMessageStrings.INVALID_VALUE, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK)
                    Return
                End If
                If Not Directory.Exists(gsDAAppPath) Then
                    gsDAAppPath = ""
                Else
                    ' LoadSystemFile runs first. It clears gsDAAppPath when da.xml is missing, and
                    ' the empty-path test below then shows INVALID_USER and exits.
                    LoadSystemFile()
                    LoadPrefrences()
                    If gsAppLng Is Nothing Then
                        gsAppLng = ""
                        gsAppLngCode = ""
                    End If
                    ' Pulls the code out of the bracket at the end of the name. For "DI_English
                    ' [en]", the Substring gives "[en]", and removing the brackets and spaces
                    ' leaves "en".
                    If gsAppLng.Length > 0 Then
                        gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                        gsAppLngCode = gsAppLngCode.Replace("[", "")
                        gsAppLngCode = gsAppLngCode.Replace("]", "")
                        gsAppLngCode = gsAppLngCode.Replace(" ", "")
                    End If
                End If

                If gsDAAppPath.Trim.Length = 0 Then
                    showMsg(geMessageStrings.INVALID_USER, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK)
                    Application.Exit()
                End If

                ' The language folder always sits under the data-admin path, so every language
                ' lookup depends on this line having run.
                gsFldrLanguages = gsDAAppPath & "/Language/"
            Catch ex As Exception
                gsDAAppPath = ""
            End Try


            If gsAppLng Is Nothing Then
                gsAppLng = ""
                gsAppLngCode = ""
            End If

            ' If no language was found, English is the default. A value stored in DX_Pref.xml may
            ' replace it, and the code is then taken again from the brackets.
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

            ' Creates the application's own bin folder and its temp subfolder when they are
            ' missing; the second test covers a bin folder that exists without temp.
            If Directory.Exists(gsAppPath) = False Then
                Directory.CreateDirectory(gsAppPath)
                Directory.CreateDirectory(gsTempFldrPath)

            End If

            If Directory.Exists(gsTempFldrPath) = False Then
                Directory.CreateDirectory(gsTempFldrPath)
            End If

            ' Builds the forms and their captions after the language is known, so step captions
            ' come from the chosen language file.
            SetFormsCollection()

            Application.Run(gFrmMain)

        End If
    End Sub

    ''' <summary>
    ''' Thin wrapper that disposes the shared connection and reports any error in the message box
    ''' instead of letting it escape to the exit path.
    ''' </summary>
    Public Sub CloseObjects()
        '--------------------------------------------------------------------
        ' PURPOSE: Close the connection and dispose of it
        '--------------------------------------------------------------------

        Try
            Init_DE_Objects()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the form itself when bFormAlso is set. Among the controls, only direct children that
    ''' are RTLListView or RTLPanel change; nested controls are left alone. The property calls on
    ''' oCtrl are late-bound.
    ''' </summary>
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)

        Dim oCtrl As Object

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
        Next oCtrl

    End Sub

    ''' <summary>
    ''' Late-bound, so any control passed in must expose a RightToLeft property; it is set to Yes or
    ''' No from gbRTL.
    ''' </summary>
    Public Sub SetRightToLeft(ByVal oCtrl As Object)
        If gbRTL Then
            oCtrl.RightToLeft = RightToLeft.Yes
        Else
            oCtrl.RightToLeft = RightToLeft.No
        End If

    End Sub

    ''' <summary>
    ''' Loads gsFldrLanguages plus the given code (or gsAppLng when none is given) plus ".xml". If
    ''' the load fails, the error is shown and an empty document is returned, so later lookups give
    ''' empty strings instead of throwing.
    ''' </summary>
    Friend Function GetLanguageFile(Optional ByVal sLngCode As String = "") As XmlDocument

        '--------------------------------------------------------------------
        ' PURPOSE: Get language file
        ' PARAMETERS: sLngCode
        '--------------------------------------------------------------------

        Dim oXML As New XmlDocument
        Try
            If sLngCode.Length > 0 Then
                oXML.Load(gsFldrLanguages & sLngCode & ".xml")
            Else

                oXML.Load(gsFldrLanguages & gsAppLng & ".xml")
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Return oXML

    End Function

    ''' <summary>
    ''' Looks up an element by ID with the key upper-cased, so "New" and "NEW" find the same entry,
    ''' and returns its value attribute. GetElementById finds only attributes the document declares
    ''' as IDs. With a missing key the result is an empty string; with a Nothing document, Exit
    ''' Function returns Nothing.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String

        '--------------------------------------------------------------------
        ' PURPOSE: Get the language value
        ' PARAMETERS: oxmlLngFile, p_Key
        '--------------------------------------------------------------------

        Dim oNode As XmlElement

        Dim sString As String = ""
        If oxmlLngFile Is Nothing Then Exit Function

        oNode = oxmlLngFile.GetElementById(p_Key.ToUpper)
        If Not oNode Is Nothing Then
            sString = oNode.Attributes("value").Value
        End If

        '======================================================================================================================

        Return sString

    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s.
    ''' </summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        '--------------------------------------------------------------------
        ' PURPOSE: Replace quotes in the string by doubles quotes
        ' PARAMETERS: sItem
        '--------------------------------------------------------------------

        Return sItem.Replace("'", "''")

    End Function

    ''' <summary>
    ''' Reads the data-admin pref.xml into the language, font and global-colour globals. A missing
    ''' file only sets the colour to black. An error from CInt or FromHtml is swallowed, and the
    ''' values read before it are kept.
    ''' </summary>
    Public Sub LoadPrefrences()

        '--------------------------------------------------------------------
        ' PURPOSE: Load application prerences and registry information
        '--------------------------------------------------------------------
        Dim oRegIni As DI5_IniFileReader

        Try
            If Not File.Exists(gsDAAppPath & "/pref.xml") Then
                goGlobalColor = Color.Black
                Return
            End If
            oRegIni = New DI5_IniFileReader(gsDAAppPath & "/pref.xml")

            With oRegIni
                ' Read first, so a font or colour entry that fails to convert later still leaves
                ' the language in place for main.
                gsAppLng = .GetIniValue("language", "app_lng")
                gsAppFontName = .GetIniValue("language", "fontname")
                giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
                giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
                goGlobalColor = ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))
            End With

            oRegIni = Nothing

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the configured data folder when it exists, otherwise a fixed root folder when that
    ''' exists, otherwise sInitDir unchanged. The return type is not declared, so the result comes
    ''' back as Object.
    ''' </summary>
    Public Function GetDefaultFolders(ByVal sInitDir As String)
        '--------------------------------------------------------------------
        ' PURPOSE: Get the default data folder
        ' PARAMETERS: sInitDir
        '--------------------------------------------------------------------

        Dim sFolder As String = sInitDir

        If Directory.Exists(gsDataFldrpath) Then
            
            sFolder = gsDataFldrpath
        Else
            If Directory.Exists("C:\DevInfo") Then
                sFolder = "C:\DevInfo"
            End If
        End If

        Return sFolder

    End Function

    ''' <summary>
    ''' Sets the bar's layout and disables twelve button types before reloading the buttons, so the
    ''' new enabled states take effect.
    ''' </summary>
    Public Sub DisableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)

        '--------------------------------------------------------------------
        ' PURPOSE: Disable all ToolBar buttons
        ' PARAMETERS: oCtrl
        '--------------------------------------------------------------------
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
            .diMet_ButtonsEnable(clsButton.ButtonTypes.CLEARSORT, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.SearchDelete, False)
            .diMet_LoadToolBarButtons()
        End With

    End Sub
    ''' <summary>
    ''' Enables New, Edit, Delete and Import. Save is enabled only when the database is offline.
    ''' Other buttons keep whatever state they had, and the final call redraws the bar.
    ''' </summary>
    Public Sub EnableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)

        '--------------------------------------------------------------------
        ' PURPOSE: Enable all ToolBar buttons
        ' PARAMETERS: oCtrl
        '--------------------------------------------------------------------
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, True)
            If geDBLocation = DBLocation.online Then
                .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            Else
                .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, True)
            End If

            .diMet_ButtonsEnable(clsButton.ButtonTypes.Edit_button, True)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, True)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Import_button, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    ''' <summary>
    ''' Shows the search button and gives every button its localised caption. Keys are
    ''' case-insensitive because GetLngStringValue upper-cases them; a missing key leaves an empty
    ''' caption.
    ''' </summary>
    Public Sub SetToolBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5_ToolBar As DI5_ToolBar.DI5_ToolBar)
        '--------------------------------------------------------------------
        ' PURPOSE: Set text of toolbar buttons
        ' PARAMETERS: oXML, oUC_DI5_ToolBar
        '--------------------------------------------------------------------
        With oUC_DI5_ToolBar

            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            'TO BE SHOWN ON FRM_MAIN'
            .diMet_ButtonsShow(clsButton.ButtonTypes.SearchDelete, True)
            .diMet_ButtonsText(clsButton.ButtonTypes.New_button, GetLngStringValue(oXML, "New"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"))

            .diMet_ButtonsText(clsButton.ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Information_button, GetLngStringValue(oXML, "Information"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Sort_button, GetLngStringValue(oXML, "Sort"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Print_button, GetLngStringValue(oXML, "Print"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"))
            .diMet_ButtonsText(clsButton.ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"))
            .diMet_ButtonsText(clsButton.ButtonTypes.SearchDelete, GetLngStringValue(oXML, "SEARCH"))
            .diMet_ButtonsText(clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(oXML, "DOCKHORIZONTALLY"))

            .diprop_ShowToolTips = True
            .diprop_BigToolBar = True
            ' Button changes take effect only when the buttons are reloaded, so this call stays
            ' last.
            .diMet_LoadToolBarButtons()
        End With

    End Sub
    ''' <summary>
    ''' Runs on exit. The viewer's pref files are always updated first. With no prompt it closes and
    ''' exits at once; otherwise only a Yes answer exits, and No or Cancel return False so the
    ''' caller can keep the application open.
    ''' </summary>
    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean

        '--------------------------------------------------------------------
        ' PURPOSE: Dispose of all the objects
        ' PARAMETERS: bAskToSave
        '--------------------------------------------------------------------
        SetPrefFile()


        If Not bAskToSave Then
            gFrmMain.Cursor = Cursors.WaitCursor
            CloseObjects()
            If File.Exists(gsTempDBFilepath) Then
                File.Delete(gsTempDBFilepath)
            End If

            Application.Exit()
            Return True
        Else

            ' Closes the external viewer first if it is still running, and records that it was
            ' closed so the offline database name can be written back into its pref file after
            ' cleanup.
            If showMsg(geMessageStrings.CONFIRM_TO_EXIT, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.YesNoCancel) = frmMessage.Msg_Buttons.Yes Then
                Dim bDIClosed As Boolean = False
                'CLOSE THE USER INTERFACE IF IT IS RUNNING
                Try
                    If Not IsNothing(goDI5UIProc) Then
                        If Not goDI5UIProc.HasExited Then
                            gFrmMain.ExitUI()
                            bDIClosed = True
                            goDI5UIProc = Nothing
                        End If
                    End If
                Catch ex As Exception

                End Try

                gFrmMain.Cursor = Cursors.WaitCursor
                CloseObjects()
                If File.Exists(gsTempDBFilepath) Then
                    File.Delete(gsTempDBFilepath)
                End If

                If bDIClosed Then
                    ' Written only when this run closed the viewer, so the viewer's pref file
                    ' again names the database the user selected.
                    SetOrigibaldbName()
                End If


                Application.Exit()
                goDI5UIProc = Nothing
                Return True
            Else
                Return False


            End If
        End If


    End Function
    ''' <summary>
    ''' Fills garrDEForms with form names and step captions, then creates one form per FORM_INDEX
    ''' slot. When a language key is missing, the caption falls back to text starting with "#".
    ''' Every form becomes a borderless MDI child that fills gFrmMain, so gFrmMain must already
    ''' exist.
    ''' </summary>
    Public Sub SetFormsCollection()

        '--------------------------------------------------------------------
        ' PURPOSE: Set the forms collection
        '--------------------------------------------------------------------
        Dim xmlDocument As XmlDocument
        xmlDocument = GetLanguageFile()
        ReDim garrDEForms(3, 1)

        garrDEForms(0, 0) = "Frm_DX_SelectDatabase"
        If GetLngStringValue(xmlDocument, "DE_STEP_1B").Length = 0 Then
            garrDEForms(0, 1) = "#Step 1 - Select Database"
        Else
            garrDEForms(0, 1) = GetLngStringValue(xmlDocument, "DE_STEP_1B")
        End If

        garrDEForms(1, 0) = "Frm_DX_Profiles"
        If GetLngStringValue(xmlDocument, "NOTES_STEP_2").Length = 0 Then
            garrDEForms(1, 1) = "#Step 2 - Select Profile"
        Else
            garrDEForms(1, 1) = GetLngStringValue(xmlDocument, "NOTES_STEP_2")
        End If

        garrDEForms(2, 0) = "Frm_DX_Classifications"
        If GetLngStringValue(xmlDocument, "NOTES_STEP_3").Length = 0 Then
            garrDEForms(2, 1) = "#Step 3 - Comments Type"
        Else
            garrDEForms(2, 1) = GetLngStringValue(xmlDocument, "NOTES_STEP_3")
        End If

        garrDEForms(3, 0) = "Frm_DX_Notes"
        If GetLngStringValue(xmlDocument, "NOTES_STEP_4").Length = 0 Then
            garrDEForms(3, 1) = "#Step 4 - Manage Comments"
        Else
            garrDEForms(3, 1) = GetLngStringValue(xmlDocument, "NOTES_STEP_4")
        End If


        ' The names placed in column 0 above must match the Case labels in
        ' FindAndDisplayThisAppForm; comparisons elsewhere ignore case.
        oFrmArray(FORM_INDEX.FORM_DX_SELECTDATABASE) = New Frm_dx_SelectDatabase
        oFrmArray(FORM_INDEX.FORM_DX_PROFILES) = New Frm_DX_Profiles
        oFrmArray(FORM_INDEX.FORM_DX_CLASSIFICATIONS) = New Frm_DX_Classifications
        oFrmArray(FORM_INDEX.FORM_DX_NOTES) = New Frm_DX_Notes


        For i As Integer = 0 To UBound(oFrmArray)
            oFrmArray(i).MdiParent = gFrmMain
            oFrmArray(i).Dock = System.Windows.Forms.DockStyle.Fill
            oFrmArray(i).FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Next
        xmlDocument = Nothing
    End Sub
    ''' <summary>
    ''' Removes brackets, dots, slashes and other characters not allowed in file names, and keeps
    ''' spaces. For example, "Data [v1.2]/x" becomes "Data v12x".
    ''' </summary>
    Public Function MakeValidFileName(ByVal sFileName As String) As String

        '--------------------------------------------------------------------
        ' PURPOSE: Make valid file name
        ' PARAMETERS: sFileName
        '--------------------------------------------------------------------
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
    ''' Fetches a localised caption for sText and adds any extra text in brackets. For example, a
    ''' caption "Profiles" with extra text "3" shows "Profiles (3)". If the caption is missing, only
    ''' the extra text is shown.
    ''' </summary>
    Public Sub SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "")
        '--------------------------------------------------------------------
        ' PURPOSE: Set the label panel text
        ' PARAMETERS: oLblPanelCtrl, sText, sExtraText
        '--------------------------------------------------------------------

        Dim nFontSize As Integer = 100
        Dim sLngText As String = ""

        If sText.Length > 0 Then
            ' Loads the language file again on every call, so changes to the file appear without a
            ' restart.
            sLngText = GetLngStringValue(GetLanguageFile(), sText.ToUpper)

        End If

        If sExtraText.Length > 0 Then
            If sLngText.Length > 0 Then
                oLblPanelCtrl.dimet_SetText(sLngText & " (" & sExtraText & ")", gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, nFontSize)
            Else
                oLblPanelCtrl.dimet_SetText(sExtraText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, nFontSize)
            End If
        Else
            oLblPanelCtrl.dimet_SetText(sLngText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, nFontSize)
        End If

    End Sub
    ''' <summary>
    ''' Writes the current connection settings to the database section of the data-admin pref.xml,
    ''' reading the values from the module globals; the overload that takes a path writes to another
    ''' folder.
    ''' </summary>
    Friend Sub SavePrefrences()
        '--------------------------------------------------------------------
        ' PURPOSE: Save the preferences in the registry
        '--------------------------------------------------------------------

        'Write DB info to the [Database] section, not to [selections]

        Dim oRegIni As DI5_IniFileReader
        Dim sSectionName As String

        oRegIni = New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)

        sSectionName = "database"
        oRegIni.SetIniValue(sSectionName, "servertype", CInt(geServerType).ToString)
        oRegIni.SetIniValue(sSectionName, "location", CInt(geDBLocation).ToString)
        oRegIni.SetIniValue(sSectionName, "dbsource", gsDBSource)
        oRegIni.SetIniValue(sSectionName, "selecteddbname", gsDBFilepath)
        oRegIni.SetIniValue(sSectionName, "username", gsUserName)
        oRegIni.SetIniValue(sSectionName, "dataprefix", gsOnlineDataPrefix)

        oRegIni.OutputFilename = gsDAAppPath & "/" & DA_APP_PREF_FILE
        oRegIni.Save()

        oRegIni = Nothing
    End Sub
    ''' <summary>
    ''' Maps the integer server type to a DBServerType. Any value other than SqlServer, Oracle,
    ''' MySql or Sybase leaves oDb as Nothing, and the function returns Nothing.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, _
                               ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        '--------------------------------------------------------------------
        ' PURPOSE: Connect to the database
        ' PARAMETERS: iSelDBType, sServer, sDBName, sUID, sPWD, sPort
        '--------------------------------------------------------------------

        Dim oDb As DataBase

        Try
            Select Case iSelDBType

                Case CInt(DBServerType.SqlServer)
                    oDb = New DataBase(DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)

                Case CInt(DBServerType.Oracle)
                    oDb = New DataBase(DBServerType.Oracle, sDBName, sPWD, sServer, sUID)

                Case CInt(DBServerType.MySql)
                    oDb = New DataBase(DBServerType.MySql, sDBName, sPWD, sServer, sUID)

                Case CInt(DBServerType.Sybase)
                    oDb = New DataBase(DBServerType.Sybase, sDBName, sPWD, sServer, sUID)

            End Select

            If oDb Is Nothing Then Return Nothing
            Return oDb

        Catch ex As System.Exception

            Return Nothing

        Finally
            If Not oDb Is Nothing Then oDb.Dispose()
            oDb = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Treats the database as valid when a count query on DB_Available_Databases succeeds with a
    ''' non-Nothing result. Offline it opens the file with DB_PASSWORD; online it reuses goDE_DB and
    ''' never disposes it. Any exception gives False.
    ''' </summary>
    Public Function IsDevInfo5Database(ByVal sSrcFile As String, Optional ByVal bOnlineDB As Boolean = False) As Boolean
        '--------------------------------------------------------------------
        ' PURPOSE:   Check if it is devinfo database or not
        ' PARAMETERS: sSrcFile, bOnlineDB
        '--------------------------------------------------------------------
        Dim bDI5Database As Boolean
        Dim sTable As String = ""

        bDI5Database = True
        Try
            Dim oDb As DataBase
            If bOnlineDB Then
                oDb = goDE_DB
            Else
                oDb = New DataBase(DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")
            End If
            ' Offline, the prefix query itself must succeed, otherwise the outer Catch returns
            ' False before the table probe runs.
            Dim sPrefix As Object = oDb.ExecuteScalar((New Queries).Import_Prefix()) & "_"

            sTable = "DB_Available_Databases"


            Try
                If oDb.ExecuteScalar("SELECT count(*) FROM " & sTable & " WHERE 1=1") Is Nothing Then
                    bDI5Database = False
                    Exit Function
                End If
            Catch ex As Exception
                bDI5Database = False
                Exit Function
            End Try

            If Not bOnlineDB Then
                oDb.Dispose()
                oDb = Nothing
            End If

            bDI5Database = True


        Catch ex As Exception
            bDI5Database = False

        End Try

        IsDevInfo5Database = bDI5Database

    End Function
    ''' <summary>
    ''' Drops the notes tables in four passes. Pass 0 drops prefix plus "Notes_" plus each language
    ''' code, and pass 1 drops the classification table per language. Passes 2 and 3 drop the shared
    ''' profile and data tables. Each pass has its own Try, so a failed drop skips the rest of that
    ''' pass and only that pass.
    ''' </summary>
    Private Sub Droptables(ByVal sSrcFile As String, ByVal bForOnlineDB As Boolean)
        '--------------------------------------------------------------------
        ' PURPOSE: Drop the notes tables in the database
        ' PARAMETERS: sSrcFile, bForOnlineDB
        '--------------------------------------------------------------------
        Dim sTable As String = ""
        Dim oQ As Queries
        Dim oDb As DataBase
        Dim dvLanguage As DataView
        Dim sPrefix As Object
        Try

            If bForOnlineDB Then
                oDb = goDE_DB
            Else
                oDb = New DataBase(DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")

            End If

            sPrefix = ""
            If bForOnlineDB Then
                sPrefix = gsTblPrefix 'OBTAIN THE PREFIX FOR THE SELECTED USER (FOR ONLINE ONLY)
                oQ = goDE_Queries
            Else
                oQ = New Queries
                ' Offline databases store their own prefix, which gets "_" appended. With a stored
                ' prefix P and languages en and fr, pass 0 drops P_Notes_en and then P_Notes_fr.
                sPrefix = oDb.ExecuteScalar(oQ.Import_Prefix()) & "_"
            End If

            dvLanguage = oDb.ExtractDataView(oQ.GetDefaultLanguages(sPrefix, False))
            Dim iloop As Integer = 0
            Do
                Try

                    If dvLanguage.Count > 0 Then
                        For jLoop As Integer = 0 To dvLanguage.Count - 1
                            If iloop = 0 Then
                                sTable = sPrefix & "Notes_" & dvLanguage.Item(jLoop).Item("Language_Code").ToString()


                            ElseIf iloop = 1 Then
                                sTable = sPrefix & "Notes_Classification_" & dvLanguage.Item(jLoop).Item("Language_Code").ToString()

                            ElseIf iloop = 2 Then
                                ' The shared tables have no language suffix, so with several
                                ' languages the same drop runs once per language; only the first
                                ' can succeed, and its failure ends the pass.
                                sTable = sPrefix & "Notes_Profile"

                            ElseIf iloop = 3 Then
                                sTable = sPrefix & "Notes_Data"

                            End If

                            oDb.ExecuteScalar("drop table " & sTable)

                        Next
                    End If
                Catch ex As Exception

                End Try

                iloop = iloop + 1
            Loop Until iloop = 4


            If Not bForOnlineDB Then
                oDb.Dispose()
                oDb = Nothing
            End If
        Catch ex As Exception


        End Try

    End Sub
    ''' <summary>
    ''' Checks the four notes tables using the first default language only. If any probe fails, it
    ''' returns False and calls Droptables, so a partial set of notes tables is removed. With no
    ''' default languages no probe runs and the result stays True.
    ''' </summary>
    Public Function IsNotesTblExists(ByVal sSrcFile As String, Optional ByVal bForOnlineDB As Boolean = False) As Boolean
        '--------------------------------------------------------------------
        ' PURPOSE: Check if Notes tables exists
        ' PARAMETERS: sSrcFile, bForOnlineDB
        '--------------------------------------------------------------------
        Dim bNotesTblFound As Boolean
        Dim sTable As String = ""
        bNotesTblFound = True
        Try


            Dim oQ As Queries
            Dim oDb As DataBase


            If bForOnlineDB Then
                oDb = goDE_DB
            Else
                oDb = New DataBase(DBServerType.MsAccess, sSrcFile, DB_PASSWORD, "", "")

            End If

            Dim dvLanguage As DataView
            Dim sPrefix As Object

            sPrefix = ""
            If bForOnlineDB Then
                sPrefix = gsTblPrefix 'OBTAIN THE PREFIX FOR THE SELECTED USER (FOR ONLINE ONLY)
                oQ = goDE_Queries
            Else
                oQ = New Queries
                sPrefix = oDb.ExecuteScalar(oQ.Import_Prefix()) & "_"
            End If

            dvLanguage = oDb.ExtractDataView(oQ.GetDefaultLanguages(sPrefix, False))
            If dvLanguage.Count > 0 Then
                ' Probes tables in the same order that Droptables drops them: notes,
                ' classification, profile and data.
                For i As Integer = 0 To 3
                    If i = 0 Then
                        sTable = sPrefix & "Notes_" & dvLanguage.Item(0).Item("Language_Code").ToString()

                    ElseIf i = 1 Then
                        sTable = sPrefix & "Notes_Classification_" & dvLanguage.Item(0).Item("Language_Code").ToString()

                    ElseIf i = 2 Then
                        sTable = sPrefix & "Notes_Profile"

                    ElseIf i = 3 Then
                        sTable = sPrefix & "Notes_Data"

                    End If

                    Try
                        If oDb.ExecuteScalar("SELECT count(*) FROM " & sTable & " WHERE 1=1") Is Nothing Then
                            bNotesTblFound = False
                            Exit For
                        End If

                    Catch ex As Exception
                        bNotesTblFound = False
                        Exit For
                    End Try
                Next
                If bNotesTblFound Then
                    If Not bForOnlineDB Then
                        oDb.Dispose()
                        oDb = Nothing
                    End If

                    bNotesTblFound = True
                End If

            End If

        Catch ex As Exception
            bNotesTblFound = False

        End Try

        ' Runs after the outer Try, so a failure while connecting or reading the prefix also leads
        ' to a drop attempt on the same source.
        If Not bNotesTblFound Then
            Droptables(sSrcFile, bForOnlineDB)
        End If

        IsNotesTblExists = bNotesTblFound

    End Function
    ''' <summary>
    ''' Returns False after telling the user to select a database when no shared connection exists;
    ''' callers check this before running queries.
    ''' </summary>
    Public Function DE_bCheckDatabase() As Boolean
        '--------------------------------------------------------------------
        ' PURPOSE: Check if database is connected
        '--------------------------------------------------------------------

        Dim bValue As Boolean = True

        If goDE_DB Is Nothing Then showMsg(geMessageStrings.SELECT_DATABASE, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK) : Return False
        Return bValue
    End Function
    ''' <summary>
    ''' Disposes the shared connection and clears the query object. By default it then waits one
    ''' second before returning, which gives the release of the connection time to finish.
    ''' </summary>
    Public Sub Init_DE_Objects(Optional ByVal bSleep As Boolean = True)
        '--------------------------------------------------------------------
        ' PURPOSE: Init the DE objects
        ' PARAMETERS: bSleep
        '--------------------------------------------------------------------
        If Not goDE_DB Is Nothing Then
            goDE_DB.Dispose()

            goDE_DB = Nothing
        End If


        If Not goDE_Queries Is Nothing Then goDE_Queries = Nothing

        If bSleep Then Threading.Thread.Sleep(1000)

    End Sub

    ''' <summary>
    ''' Only online databases that are not MySql are handled. The statement uses the database name
    ''' from the connection, which must be an OleDbConnection for the cast to work, and any failure
    ''' is shown to the user.
    ''' </summary>
    Public Sub TruncateTransactionLog()

        '--------------------------------------------------------------------
        ' PURPOSE: Truncate transaction log
        '--------------------------------------------------------------------
        If geDBLocation <> DBLocation.online Then Exit Sub
        Dim sSQL As String = ""
        If geServerType = DBServerType.MySql Then Exit Sub

        sSQL = " backup log [" & CType(goDE_DB.GetConnection, OleDbConnection).Database & "] with Truncate_Only"
        Try
            goDE_DB.ExecuteNonQuery(sSQL)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Hands the whole name and caption table to the navigation bar, so SetFormsCollection must
    ''' have filled it first.
    ''' </summary>
    Public Sub MakeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        '--------------------------------------------------------------------
        ' PURPOSE: Make the navigation combo
        ' PARAMETERS: obj
        '--------------------------------------------------------------------

        With obj

            .diprop_SetForms = garrDEForms

        End With

    End Sub
    ''' <summary>
    ''' Walks the rows in order. The row after a match becomes the next form, and the last row
    ''' before the match becomes the previous one. For "Frm_DX_Profiles", NEXT gives
    ''' "Frm_DX_Classifications" and any other order gives "Frm_DX_SelectDatabase". The last step
    ''' returns itself for NEXT, and the first step returns an empty string otherwise.
    ''' </summary>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        '--------------------------------------------------------------------
        ' PURPOSE: Get the next form from the collection
        ' PARAMETERS: arrForms, sCurtFrmName, sOrder
        '--------------------------------------------------------------------

        Dim i As Integer
        Dim bFound As Boolean
        Dim sNewFrm As String = ""
        Dim sPrevFrmName As String = ""

        For i = 0 To UBound(arrForms)
            sNewFrm = arrForms(i, 0)
            If bFound Then Exit For
            If arrForms(i, 0).ToLower() = sCurtFrmName.ToLower() Then
                bFound = True
            Else
                sPrevFrmName = arrForms(i, 0)
            End If
        Next

        If sOrder = "NEXT" Then
            Return sNewFrm
        Else
            Return sPrevFrmName
        End If

    End Function
    ''' <summary>
    ''' Chooses the step to show and then shows it and brings it to the front. The steps after
    ''' Profiles check what is needed first, and when a check fails the user goes back to the step
    ''' that is missing it. An unknown name shows the current step again.
    ''' </summary>
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)
        '--------------------------------------------------------------------
        ' PURPOSE: Find and display the form
        ' PARAMETERS: sFrmName
        '--------------------------------------------------------------------

        Dim iPrevFormIndex As Integer = iCurrentFormIndex


        Select Case sFrmName

            Case "Frm_DX_SelectDatabase"
                frmMain.ResetMDIForm()
                iCurrentFormIndex = FORM_INDEX.FORM_DX_SELECTDATABASE

            Case "Frm_DX_Profiles"
                frmMain.ResetMDIForm()
                iCurrentFormIndex = FORM_INDEX.FORM_DX_PROFILES

            Case "Frm_DX_Classifications"
                ' The classification step needs a chosen profile; without one the profile step is
                ' shown again together with a message.
                If gsProfileNId = "" Then
                    showMsg(geMessageStrings.INVALID_USER, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK)
                    iCurrentFormIndex = FORM_INDEX.FORM_DX_PROFILES
                Else
                    frmMain.ResetMDIForm()
                    iCurrentFormIndex = FORM_INDEX.FORM_DX_CLASSIFICATIONS
                End If

            Case "Frm_DX_Notes"
                ' Reloads the classification grid before the check, so the row count below
                ' reflects the current data.
                CType(oFrmArray(FORM_INDEX.FORM_DX_CLASSIFICATIONS), Frm_DX_Classifications).GetClassifications("")
                If gsProfileNId = "" Then
                    showMsg(geMessageStrings.INVALID_USER, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK)
                    iCurrentFormIndex = FORM_INDEX.FORM_DX_PROFILES
                ElseIf CType(oFrmArray(FORM_INDEX.FORM_DX_CLASSIFICATIONS), Frm_DX_Classifications).UltraGridInd.Rows.Count < 1 Then
                    showMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK)
                    iCurrentFormIndex = FORM_INDEX.FORM_DX_CLASSIFICATIONS
                Else
                    frmMain.SetToRight()
                    iCurrentFormIndex = FORM_INDEX.FORM_DX_NOTES

                    ' Runs only when both checks pass, so the comments form is set up with empty
                    ' values each time it is entered.
                    CType(oFrmArray(iCurrentFormIndex), Frm_DX_Notes).SetUCTProperties("", "")

                End If

        End Select

        oFrmArray(iCurrentFormIndex).Show()
        oFrmArray(iCurrentFormIndex).BringToFront()

    End Sub

#Region "Registry and prefernces Settings"


    ''' <summary>
    ''' Reads da.xml from the data-admin folder into the data folder, button font and gradient
    ''' colour globals. If the file is missing, gsDAAppPath is cleared, which main treats as an
    ''' installation it cannot use. A reading error is shown, and the values read before it are
    ''' kept.
    ''' </summary>
    Public Sub LoadSystemFile()

        '--------------------------------------------------------------------
        ' PURPOSE: Load the application system file called DA.xml
        '--------------------------------------------------------------------
        Dim sIniPath As String
        Dim oSysIni As DI5_IniFileReader

        Try


            If Not File.Exists(gsDAAppPath & "/da.xml") Then
                gsDAAppPath = ""
                Exit Sub
            End If

            sIniPath = gsDAAppPath & "/da.xml"

            oSysIni = New DI5_IniFileReader(sIniPath)

            Try
                With oSysIni
                    gsDataFldrpath = .GetIniValue("locations", "def_data_folder")
                    gsButtonFont = .GetIniValue("command_buttons", "font")
                    giButtonFontSize = CInt(.GetIniValue("command_buttons", "size"))
                    giButtonFontStyle = CInt(.GetIniValue("command_buttons", "style"))

                    goGradColor_bg = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_bg"))
                    goGradColor_1 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_1"))
                    goGradColor_2 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_2"))
                    goGradColor_TLB_1 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_tlb_1"))
                    goGradColor_TLB_2 = ColorTranslator.FromHtml(.GetIniValue("graphics", "gradcolor_tlb_2"))

                End With
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                oSysIni = Nothing
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Localises the captions of the list control using a language file it loads itself. Two
    ''' captions fall back to "#" text when their keys are missing, and the final call lays the
    ''' lists out again with the new captions.
    ''' </summary>
    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        '--------------------------------------------------------------------
        ' PURPOSE: Set the selection list
        ' PARAMETERS: oXML, oUC_DI5SelectionList
        '--------------------------------------------------------------------
        Dim oLngXML As XmlDocument = GetLanguageFile()

        With oUC_DI5SelectionList
            'SET THE CAPTIONS
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, GetLngStringValue(oLngXML, "Available"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, GetLngStringValue(oLngXML, "Selected"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, GetLngStringValue(oLngXML, "Files"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, GetLngStringValue(oLngXML, "Remove all"))
            If GetLngStringValue(oLngXML, "REMOVEHIGHLIGHTED").Length = 0 Then
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, "#Remove highlighted")
            Else
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, GetLngStringValue(oLngXML, "REMOVEHIGHLIGHTED"))
            End If
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, GetLngStringValue(oLngXML, "Select all"))
            If GetLngStringValue(oLngXML, "SELECTHIGHLIGHTED").Length = 0 Then
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, "#Select highlighted")
            Else
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, GetLngStringValue(oLngXML, "SELECTHIGHLIGHTED"))
            End If


            .SetListsLayout()

        End With
    End Sub

    ''' <summary>
    ''' Shows the shared status bar's progress bar and sets its range; callers then move the value
    ''' within iMinVal to iMaxVal.
    ''' </summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)

        '--------------------------------------------------------------------
        ' PURPOSE: Set the progress bar
        ' PARAMETERS: iMinVal, iMaxVal
        '--------------------------------------------------------------------
        With goStatusBar.mProgressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub


    ''' <summary>
    ''' Passes the exception to showMsg as an application error, which leads to a report with an
    ''' EMAIL action button.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        '--------------------------------------------------------------------
        ' PURPOSE: Show the error message to the user
        ' PARAMETERS: ex 
        '--------------------------------------------------------------------
        showMsg(geMessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False, ex)

    End Sub
    ''' <summary>
    ''' Builds the text from the message kind. Application errors show exception details.
    ''' Non-language messages show the enum number as text, and all others show the language entry
    ''' "MSG_" plus the number. Button captions are looked up again on every call, and the button
    ''' the user pressed is returned.
    ''' </summary>
    Public Function showMsg(ByVal eMessageString As geMessageStrings, _
                        Optional ByVal eIconType As frmMessage.Msg_IconType = 1, _
                        Optional ByVal eButtonType As frmMessage.Msg_ButtonType = 3, _
                        Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As frmMessage.Msg_Buttons
        '--------------------------------------------------------------------
        ' PURPOSE: Show the message to the user 
        ' PARAMETERS: eMessageString
        '--------------------------------------------------------------------
        Dim oMsg As New frmMessage
        Dim bEmailRqrd As Boolean = False
        Dim sActionBtn As String = ""
        Dim oXML As XmlDocument = GetLanguageFile()
        Dim eResult As frmMessage.Msg_Buttons
        Dim sMessage As String

        oMsg.StartPosition = FormStartPosition.CenterScreen
        oMsg.Text = APP_NAME

        ' The test for APPLICATION_ERROR comes first, so an error message never goes through the
        ' language lookup, even when bLngBased is True.
        If Not bLngBased Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
            If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                sMessage = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bEmailRqrd = True
                sActionBtn = "EMAIL"
            Else
                sMessage = CStr(eMessageString)
            End If
        Else
            sMessage = GetLngStringValue(oXML, "MSG_" & CStr(eMessageString))
        End If

        ' Uses the main form's font name and size, so gFrmMain must exist before any message is
        ' shown.
        eResult = oMsg.dimet_ShowMessageBox(sMessage, eIconType, eButtonType, gFrmMain.Font.Name, CInt(gFrmMain.Font.Size), FontStyle.Regular, bLngBased, GetLngStringValue(oXML, "OK"), _
                   GetLngStringValue(oXML, "CANCEL"), GetLngStringValue(oXML, "APPLY"), GetLngStringValue(oXML, "DONE"), GetLngStringValue(oXML, "YES"), GetLngStringValue(oXML, "NO"), _
                   GetLngStringValue(oXML, "RETRY"), sActionBtn, "YES_TO_ALL", bEmailRqrd)

        oMsg.Dispose()
        oMsg = Nothing

        Return eResult

    End Function
    ''' <summary>
    ''' Returns the preference-file section name for a key; a key without a Case gives an empty
    ''' string.
    ''' </summary>
    Public Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        '--------------------------------------------------------------------
        ' PURPOSE: Find the MRU string
        ' PARAMETERS: eMruKey
        '--------------------------------------------------------------------
        Dim sKey As String = ""

        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sKey = "mru_databases"

            Case MRU_KEY.MRU_DI4_DATABASES
                sKey = "mru_di4_databases"

            Case MRU_KEY.MRU_LANGUAGE
                sKey = "mru_language"

            Case MRU_KEY.MRU_REPORTS
                sKey = "mru_reports"

            Case MRU_KEY.MRU_SPREADSHEETS
                sKey = "mru_spreadsheets"

            Case MRU_KEY.MRU_TEMPLATES
                sKey = "mru_templates"

            Case MRU_KEY.MRU_SPS
                sKey = "mru_spss_sps"

            Case MRU_KEY.MRU_SPO
                sKey = "mru_spss_spo"

            Case MRU_KEY.MRU_DX_LANGUAGE
                sKey = "mru_dx_language"

            Case MRU_KEY.MRU_NOTES_DATA
                sKey = "mru_notes_data"

        End Select

        Return sKey


    End Function
    ''' <summary>
    ''' Fills the combo from entries mru1 to mru4 in the chosen file. It keeps only paths that are
    ''' existing folders and clears stale entries in the file, saving at once. The first entry kept
    ''' becomes the combo's text, and a missing file leaves the combo untouched.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As Windows.Forms.ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        '--------------------------------------------------------------------
        ' PURPOSE: Get the MRU 
        ' PARAMETERS: eMruKey, oCtrl, bUseExchangePrefFile
        '--------------------------------------------------------------------
        Dim i As Integer
        Dim sKey As String = findMRUString(eMruKey)

        Dim oRegIni As DI5_IniFileReader
        Dim sFilePath As String = ""

        If Not bUseExchangePrefFile Then
            sFilePath = gsDAAppPath & "/pref.xml"
        Else
            sFilePath = gsAppPath & "/DX_Pref.xml"
        End If


        If Not File.Exists(sFilePath) Then Exit Sub

        oRegIni = New DI5_IniFileReader(sFilePath)

        oCtrl.Items.Clear()

        With oRegIni
            Try
                For i = 1 To 4
                    If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                        If System.IO.Directory.Exists(.GetIniValue(sKey, "mru" & i)) Then
                            oCtrl.Items.Add(.GetIniValue(sKey, "mru" & i))
                        Else
                            .SetIniValue(sKey, "mru" & i, "")
                            .OutputFilename = sFilePath
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End With
        oRegIni = Nothing


        If oCtrl.Items.Count > 0 Then oCtrl.Text = oCtrl.Items(0).ToString


    End Sub

    ''' <summary>
    ''' Returns the first non-empty entry among mru1 to mru4 read from the application's own
    ''' pref.xml. Each empty entry met before it is written blank into the data-admin pref.xml. When
    ''' every entry is empty, the function returns Nothing.
    ''' </summary>
    Public Function get_MRU(ByVal eMruKey As MRU_KEY) As String
        '--------------------------------------------------------------------
        ' PURPOSE: Get MRU
        ' PARAMETERS: eMruKey
        '--------------------------------------------------------------------
        Dim i As Integer
        Dim sKey As String = findMRUString(eMruKey)

        Dim oRegIni As DI5_IniFileReader

        oRegIni = New DI5_IniFileReader(gsAppPath & "/pref.xml")

        With oRegIni
            Try
                For i = 1 To 4
                    If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                        Return .GetIniValue(sKey, "mru" & i)
                    Else
                        .SetIniValue(sKey, "mru" & i, "")
                        .OutputFilename = gsDAAppPath & "/pref.xml"
                        .Save()
                    End If
                Next
            Catch ex As Exception

            End Try
        End With
        oRegIni = Nothing

    End Function

    ''' <summary>
    ''' Moves sPath to the top of the four-entry list, comparing without regard to case. A new path
    ''' shifts mru1 to mru3 down one place, so the old mru4 is lost. A path already listed swaps
    ''' with mru1. For example, with A, B, C listed, C gives C, B, A.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As Windows.Forms.ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        '--------------------------------------------------------------------
        ' PURPOSE: Set the MRU
        ' PARAMETERS: eMruKey, sPath, oCtrl, bSetvalue, bUseExchangePrefFile
        '--------------------------------------------------------------------
        Dim i As Integer
        Dim sKey As String = findMRUString(eMruKey)
        Dim bFound As Boolean = False


        Dim oRegIni As DI5_IniFileReader
        Dim sFilePath As String = ""

        If Not bUseExchangePrefFile Then
            sFilePath = gsDAAppPath & "/pref.xml"
        Else
            sFilePath = gsAppPath & "/DX_Pref.xml"
        End If


        If Not File.Exists(sFilePath) Then Exit Sub

        oRegIni = New DI5_IniFileReader(sFilePath)


        Try
            With oRegIni
                For i = 1 To 4
                    If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                        ' The comparison ignores case, so a path differing only in case counts as
                        ' the same entry and is not added twice.
                        If .GetIniValue(sKey, "mru" & i).ToUpper = sPath.ToUpper Then
                            bFound = True
                            Exit For
                        End If
                    End If
                Next
            End With
        Catch ex As Exception

        End Try

        Try
            With oRegIni
                If Not bFound Then
                    For i = 4 To 2 Step -1
                        .SetIniValue(sKey, "mru" & i, .GetIniValue(sKey, "mru" & i - 1))
                    Next
                    .SetIniValue(sKey, "mru1", sPath)

                Else
                    For i = 1 To 4
                        If .GetIniValue(sKey, "mru" & i).Length > 0 Then
                            If .GetIniValue(sKey, "mru" & i).ToUpper = sPath.ToUpper Then

                                Dim sTemp As String = .GetIniValue(sKey, "mru1")
                                .SetIniValue(sKey, "mru1", sPath)
                                .SetIniValue(sKey, "mru" & i, sTemp)


                                Exit For
                            End If
                        End If
                    Next


                End If
                .OutputFilename = sFilePath
                .Save()
            End With

            ' Reloads the combo from the file just saved, which also removes entries that are no
            ' longer existing folders.
            If bSetvalue Then GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)

        Catch ex As Exception

        End Try

        oRegIni = Nothing
    End Sub

    ''' <summary>
    ''' For offline use only, writes the selected database path as dbname into the viewer's
    ''' pref.xml, in the folder found by removing "/a" from gsDI5Path.
    ''' </summary>
    Public Sub SetOrigibaldbName()
        '--------------------------------------------------------------------
        ' PURPOSE: Set the original database name in the pref file
        '--------------------------------------------------------------------

        Dim sFldr As String = ""
        If geDBLocation <> DBLocation.offline Then

            Exit Sub
        End If


        sFldr = gsDI5Path.Replace("/a", "")
        Dim oRegIni As New DI5_IniFileReader(sFldr & "/pref.xml")
        Dim sSectionName As String = "database"

        oRegIni.SetIniValue(sSectionName, "dbname", gsSelectedDatabasePath)

        oRegIni.OutputFilename = sFldr & "/pref.xml"
        oRegIni.Save()
        oRegIni = Nothing
    End Sub
    ''' <summary>
    ''' Offline, the [selections] entries are cleared only when the stored dbname differs from
    ''' gsSelectedDatabasePath. Online, they are cleared only when dbname, dbsource and
    ''' selecteddbname all differ, because the three tests are joined with And. An offline call also
    ''' sets the global geServerType to MSAccess, and a Sybase server type is stored as "0".
    ''' </summary>
    Friend Sub SavePrefrences(ByVal sPath As String)
        '--------------------------------------------------------------------
        ' PURPOSE: Save the preferences
        ' PARAMETERS: sPath
        '--------------------------------------------------------------------
        'Writes to [Database] instead of [selections]
        'Also writes separate DB name for online and offline data
        '--------------------------------------------------------------------

        Dim oRegIni As New DI5_IniFileReader(sPath & "/pref.xml")
        Dim sSectionName As String
         
        'If the same database is connected then not clearing the matrix, only when the selected database has been changed
        If geDBLocation = DBLocation.offline Then
            ' Offline, the stored dbname is compared with the selected path; a different database
            ' means the saved selections are cleared.
            If oRegIni.GetIniValue("database", "dbname") <> gsSelectedDatabasePath Then
                sSectionName = "selections"
                oRegIni.SetIniValue(sSectionName, "indicator", "")
                oRegIni.SetIniValue(sSectionName, "time", "")
                oRegIni.SetIniValue(sSectionName, "area", "")
            End If
        Else
            If oRegIni.GetIniValue("database", "dbname") <> gsConnectionName And _
            oRegIni.GetIniValue("database", "dbsource") <> gsDBSource And _
            oRegIni.GetIniValue("database", "selecteddbname") <> gsDBFilepath Then
                sSectionName = "selections"
                oRegIni.SetIniValue(sSectionName, "indicator", "")
                oRegIni.SetIniValue(sSectionName, "time", "")
                oRegIni.SetIniValue(sSectionName, "area", "")
            End If
        End If
        


        sSectionName = "database"

        ' Offline databases are always saved with the MsAccess server type, and the global is
        ' changed as well.
        If geDBLocation = DBLocation.offline Then geServerType = DBServerType.MsAccess

        If geServerType = DBServerType.Sybase Then

            oRegIni.SetIniValue(sSectionName, "servertype", "0")
        Else
            oRegIni.SetIniValue(sSectionName, "servertype", CInt(geServerType).ToString)

        End If

        oRegIni.SetIniValue(sSectionName, "location", CInt(geDBLocation).ToString)
        oRegIni.SetIniValue(sSectionName, "dbsource", gsDBSource)
        ' Offline saves store the temporary database path as dbname, and only the file name of the
        ' selected database as selecteddbname.
        If geDBLocation = DBLocation.offline Then
            oRegIni.SetIniValue(sSectionName, "dbname", gsTempDBFilepath)
        Else
            oRegIni.SetIniValue(sSectionName, "dbname", gsConnectionName)
        End If
        If geDBLocation = DBLocation.offline Then
            oRegIni.SetIniValue(sSectionName, "selecteddbname", IO.Path.GetFileName(gsSelectedDatabasePath))
        Else
            oRegIni.SetIniValue(sSectionName, "selecteddbname", gsSelectedDbName)

        End If


        oRegIni.SetIniValue(sSectionName, "username", gsUserName)
        oRegIni.SetIniValue(sSectionName, "pwd", gsPassword)
        If geDBLocation = DBLocation.offline Then
            oRegIni.SetIniValue(sSectionName, "dataprefix", gsTblPrefix)
        Else
            oRegIni.SetIniValue(sSectionName, "dataprefix", gsOnlineDataPrefix)
        End If

        oRegIni.OutputFilename = sPath & "/pref.xml"
        oRegIni.Save()
        oRegIni = Nothing
    End Sub

    ''' <summary>
    ''' Copies the application language into both language entries of the viewer's pref.xml, so the
    ''' viewer opens in the same language.
    ''' </summary>
    Private Sub SaveDI5UIProperties()
        '--------------------------------------------------------------------
        ' PURPOSE: Save the properties of user interface in the pref file
        '--------------------------------------------------------------------

        Dim sFldr As String = gsDI5Path.Replace("/a", "")
        Dim oRegIni As New DI5_IniFileReader(sFldr & "/pref.xml")
        Dim sSectionName As String = "language"

        oRegIni.SetIniValue(sSectionName, "languagename", gsAppLng)
        oRegIni.SetIniValue(sSectionName, "dblanguagename", gsAppLng)




        oRegIni.OutputFilename = sFldr & "/pref.xml"
        oRegIni.Save()
        oRegIni = Nothing
    End Sub

    ''' <summary>
    ''' Starts the viewer unless one is already loaded or tracked. The viewer's language file must
    ''' exist first; otherwise the Next button on the comments step is enabled again and nothing
    ''' starts. The database and language preferences are written before launch so the viewer reads
    ''' them at start-up.
    ''' </summary>
    Public Sub LoadDevInfoUserInterface()
        '--------------------------------------------------------------------
        ' PURPOSE: Load the DevInfo user interface
        '--------------------------------------------------------------------
        Dim sFldr As String = gsDI5Path.Replace("/a", "")

        If mbDI5UILoaded Then Exit Sub
        If Not IsNothing(goDI5UIProc) Then Exit Sub
        If Not File.Exists(sFldr & "/Language/" & gsAppLng & ".xml") Then
            showMsg(geMessageStrings.LANGUAGE_FILE_NOT_FOUND, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK)
            CType(oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = True
            Exit Sub
        End If


        ' Preferences are saved into the viewer's folder, which is gsDI5Path without "/a", because
        ' the viewer reads its settings from there.
        SavePrefrences(gsDI5Path.Replace("/a", ""))
        SaveDI5UIProperties()


        goDI5UIProc = New Process
        Dim args As String = "/t DXN"
        goDI5UIProc.StartInfo.FileName = "C:\DevInfo\DI5UI.exe"
        ' The viewer path comes first, then the "/t DXN" switch.
        goDI5UIProc.StartInfo.Arguments = gsDI5Path & " " & args
        goDI5UIProc.StartInfo.UseShellExecute = False
        Try
            goDI5UIProc.Start()
        Catch ex As Exception
            ' No viewer was started: the step stays open without it.
            goDI5UIProc = Nothing
            ShowErrorMessage(ex)
            Exit Sub
        End Try
        ' Enabled only after a successful start, so the process raises its Exited event when the
        ' viewer closes.
        goDI5UIProc.EnableRaisingEvents = True

    End Sub

    ''' <summary>
    ''' Has two independent parts, each with its own Try. Offline, it writes the selected database
    ''' path and file name into the viewer's pref.xml. It then resets the notes selections in the
    ''' exchange DX_Pref.xml to their starting values, so the next run begins with no data row,
    ''' classification, note or profile chosen.
    ''' </summary>
    Public Sub SetPrefFile()

        '--------------------------------------------------------------------
        ' PURPOSE: TO SET THE OFFLINE DB PATH IN PREF FILE IN DI5UI.
        '--------------------------------------------------------------------
        Try
            If geDBLocation = DBLocation.offline Then
                Dim strDI5UiPath As String = gsDI5Path.Replace("/a", "")
                Dim oRegIni As New DI5_IniFileReader(strDI5UiPath & "/pref.xml")

                Dim sSectionName As String = "database"
                oRegIni.SetIniValue(sSectionName, "dbname", gsSelectedDatabasePath)
                oRegIni.SetIniValue(sSectionName, "selecteddbname", System.IO.Path.GetFileName(gsSelectedDatabasePath))
                oRegIni.OutputFilename = strDI5UiPath & "/pref.xml"
                oRegIni.Save()
                oRegIni = Nothing
            End If
        Catch ex As Exception

        End Try

        'RESET THE NOTES DATA SELECTIONS IN THE EXCHANGE PREF FILE
        Try
            Dim strDataAdminPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath()
            Dim strexchngFolderPath As String = ""

            Dim oRdaIni As New DI5_IniFileReader(strDataAdminPath & "/" & DA_APP_SYS_FILE)
            strexchngFolderPath = oRdaIni.GetIniValue("locations", "exchange_folder")

            Const DX_APP_PREF_File As String = "DX_Pref.xml"

            ' Joined without separators, so the exchange_folder value from da.xml must carry its
            ' own slashes for the path to resolve.
            Dim strDXPrefPath As String = strDataAdminPath & strexchngFolderPath & "bin/" & DX_APP_PREF_File
            Dim sNotesNid As String = findMRUString(MRU_KEY.MRU_NOTES_DATA)

            If File.Exists(strDXPrefPath) = False Then
                Exit Sub
            Else
                Dim IniPref As New DI5_IniFileReader(strDXPrefPath)

                With IniPref

                    Try
                        .SetIniValue(sNotesNid, "datanid", "")
                        .SetIniValue(sNotesNid, "DVdatanid", "")
                        .SetIniValue(sNotesNid, "isdataview", "True")
                        .SetIniValue(sNotesNid, "withcomments", "False")
                        .SetIniValue(sNotesNid, "filtercondition", "0")
                        .SetIniValue(sNotesNid, "classificationnid", "-1")
                        .SetIniValue(sNotesNid, "notesnid", "-1")
                        .SetIniValue(sNotesNid, "profile", "-1")
                        .OutputFilename = strDXPrefPath
                        .Save()
                    Catch ex As Exception

                    End Try

                End With
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "General Settings"
    ''' <summary>
    ''' Matches the control name without regard to case against three combo names; ApplyFont and
    ''' ApplyFontChild keep those controls' own font face and change only size and style.
    ''' </summary>
    Private Function SpecialControl(ByVal oControl As Control) As Boolean
        '--------------------------------------------------------------------
        ' PURPOSE: Check if the control keeps its own font name
        '  PARAMETERS: oControl
        '--------------------------------------------------------------------

        Dim sCtrlName As String = oControl.Name
        Dim bFound As Boolean

        Select Case sCtrlName.ToLower
            Case "cmblanguages", "cmbfontname", "cmbsound"
                'case the control is a combobox, don't change the font
                bFound = True

        End Select
        Return bFound
    End Function

    ''' <summary>
    ''' Applies the same rules as ApplyFont to nested controls and recurses through every level.
    ''' Unlike ApplyFont, it does not skip controls named pnlrtf.
    ''' </summary>
    Public Sub ApplyFontChild(ByVal oControl As Control)
        '--------------------------------------------------------------------
        ' PURPOSE: Apply the application font to the child controls
        '  PARAMETERS: oControl
        '--------------------------------------------------------------------

        Dim iCtrl As Integer
        With oControl
            For iCtrl = 0 To .Controls.Count - 1
                If Not TypeOf (.Controls(iCtrl)) Is System.Windows.Forms.Button Then
                    If Not SpecialControl(.Controls(iCtrl)) Then
                        'case the control is not a combobox

                        .Controls(iCtrl).Font = New Font(gsAppFontName _
                        , giAppFontSize, CType(giAppFontStyle, FontStyle))
                    Else
                        'case the control is a combobox, don't change the font
                        .Controls(iCtrl).Font = New Font(.Controls(iCtrl).Font.Name, giAppFontSize, CType(giAppFontStyle, FontStyle))
                    End If
                Else
                    ' Every button is set to a fixed size of 75 by 21 and given the button font
                    ' from da.xml, in place of the application font.
                    .Controls(iCtrl).Size = New System.Drawing.Size(75, 21)
                    .Controls(iCtrl).Font = New Font(gsButtonFont, giButtonFontSize, CType(giButtonFontStyle, FontStyle))
                End If
                If .Controls(iCtrl).Controls.Count > 0 Then ApplyFontChild(.Controls(iCtrl))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Sets the application font on each top-level control except pnlrtf, gives buttons their fixed
    ''' size and button font, and passes containers to ApplyFontChild for their nested controls.
    ''' </summary>
    Public Sub ApplyFont(ByVal oForm As System.Windows.Forms.Form)
        '--------------------------------------------------------------------
        ' PURPOSE: Apply the application font to the form's controls
        '  PARAMETERS: oForm
        '--------------------------------------------------------------------

        Dim iCtrl As Integer
        With oForm
            For iCtrl = 0 To .Controls.Count - 1
                ' A control named pnlrtf is skipped together with all its children, so it keeps
                ' its own fonts.
                If .Controls(iCtrl).Name.ToLower <> "pnlrtf" Then 'chk the name not so important . this is for the format toolbar'
                    If Not TypeOf (.Controls(iCtrl)) Is System.Windows.Forms.Button Then
                        If Not SpecialControl(.Controls(iCtrl)) Then
                            'case the control is not a combobox
                            .Controls(iCtrl).Font = New Font(gsAppFontName _
                            , giAppFontSize, CType(giAppFontStyle, FontStyle))
                        Else
                            'case the control is a combobox, don't change the font
                            .Controls(iCtrl).Font = New Font(.Controls(iCtrl).Font.Name, giAppFontSize, CType(giAppFontStyle, FontStyle))
                        End If
                    Else
                        .Controls(iCtrl).Size = New System.Drawing.Size(75, 21)
                        .Controls(iCtrl).Font = New Font(gsButtonFont, giButtonFontSize, CType(giButtonFontStyle, FontStyle))
                    End If
                    If .Controls(iCtrl).Controls.Count > 0 Then ApplyFontChild(.Controls(iCtrl))
                End If

            Next iCtrl
        End With
    End Sub


#End Region

End Module
