' Hosts the notes editor control as one step of a multi-form wizard, routing toolbar buttons,
' navigation bar buttons and the control's own events to actions. The notes view's filter settings
' live in a DX_Pref.xml file, under a section named by the notes MRU string. Its path is built
' from the data-admin path plus an exchange folder read from da.xml. Several handlers copy the
' control's state into that file and then have gFrmMain send a message. Load pushes captions,
' fonts, connection and language into the control and disables it. Finish copies the offline
' working database back, deletes the temporary copy and exits the application.
Imports Microsoft.Office.Interop
Imports System.Xml
Imports DI5_INIFile

Partial Public Class Frm_DX_Notes

    Dim moDA_Type As OleDb.OleDbDataAdapter
    Dim moDS_Type As DataSet


    Dim mClassificationText As String = ""
    Dim mInfoText As String = ""
    Dim yDelta As String
    Dim mInfo_Indicator_Name As String
    Dim _gbError As Boolean
    Private bFlag As Boolean = False
    ''' <summary>
    ''' Starts True and is cleared only by ToolDelete when the delete confirmation returns 1.
    ''' </summary>
    Private mbShowConfMsg As Boolean = True

    Dim miGridSelctedNID As String = ""

    ''' <summary>
    ''' The RTL calls come after InitializeComponent because the toolbar, navigation bar and caption
    ''' bar exist only once it has run; each bar takes the global gbRTL flag.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AppGeneral.SetRTL(Me, True)
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
    End Sub

    ''' <summary>
    ''' Runs each time the form regains focus, so language, captions and toolbar state are reapplied
    ''' whenever the user returns from another wizard form. Because SetToolBar runs here, the Save
    ''' button comes back in offline mode after Load disabled every button.
    ''' </summary>
    Private Sub Frm_DX_Notes_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.ApplyUserPreferences()
        Me.Refresh()
        Me.Refresh()
        SetToolBar()

        AppGeneral2.SetControlGradientEffect(Me.pnlbottombar, AppGeneral2.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        uctNotes1.di_prp_Language = AppGeneral.gsAppLngCode

    End Sub
    ''' <summary>
    ''' gbDE_AppSaved is cleared before the Select, so any click marks the application unsaved,
    ''' including buttons 5 to 8, 10 and 11, which have empty cases. Buttons 1, 2 and 4 only set the
    ''' control's action property; the control carries out the refresh, delete or save.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        AppGeneral2.gbDE_AppSaved = False
        Select Case iButtonLocation

            Case 1
                uctNotes1.di_prp_Action = DI5_Notes.uctNotes1.geActionType.dictRefresh

            Case 2 'Delete
                uctNotes1.di_prp_Action = DI5_Notes.uctNotes1.geActionType.dictDelete

            Case 3

                Try
                    ' This is the same offline copy-back that Finish does, and a failure here is
                    ' reported the same way. In online mode the button does nothing.
                    If AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
                        System.IO.File.Copy(AppGeneral.gsTempDBFilepath, AppGeneral2.gsSelectedDatabasePath, True)
                    End If
                Catch ex As Exception
                    showMsg(AppGeneral.geMessageStrings.FILE_IN_USE, 3, 1, True, Nothing)
                End Try


            Case 4 'Save
                uctNotes1.di_prp_Action = DI5_Notes.uctNotes1.geActionType.dictSave

            Case 5
            Case 6
            Case 7
            Case 8

            Case 9
                ' The import dialog is modal, so Refresh and Dispose run only after the user
                ' closes it; di_prp_Paranet is set to "N" before showing.
                Dim frmobj As New Frm_DX_Import
                frmobj.di_prp_Paranet = "N"
                frmobj.ShowDialog()
                Me.Refresh()
                frmobj.Dispose()


            Case 10
            Case 11

        End Select
    End Sub
    ''' <summary>
    ''' Shows the delete confirmation; only a result of 1 changes state, by turning off
    ''' mbShowConfMsg.
    ''' </summary>
    Private Sub ToolDelete()
        Dim iMsg As DI5_MessageBox.frmMessage.Msg_Buttons
        iMsg = showMsg(AppGeneral.geMessageStrings.CONFIRM_TO_DELETE, 2, 3, True, Nothing)
        If iMsg = 1 Then
            mbShowConfMsg = False
        End If

    End Sub
    ''' <summary>
    ''' Localized text comes from the language file; a key that yields an empty string gets a
    ''' hard-coded English caption instead.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        AppGeneral.ApplyFont(Me)

        Dim oXMLDoc As XmlDocument
        oXMLDoc = AppGeneral.GetLanguageFile("")
        If AppGeneral.GetLngStringValue(oXMLDoc, "NOTES_STEP_4").Length = 0 Then
            uc_DI5_CaptionBar.diprop_CaptionLeft = "#Step 4 - Manage Notes"
        Else
            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral.GetLngStringValue(oXMLDoc, "NOTES_STEP_4")
        End If


        AppGeneral.SetToolBarText(oXMLDoc, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDEForms

        AppGeneral2.SetNavigationBarText(oXMLDoc, uc_DI5_NavigationBar1)


        oXMLDoc = Nothing

        ' The control is reloaded from the preference file only while a goDI5UIProc process object
        ' exists; otherwise it keeps the properties set at Load.
        If Not IsNothing(AppGeneral.goDI5UIProc) Then
            Call ResetUCTProperties()

        End If

        ' Set after ApplyFont, so the caption bar always uses bold Arial 9 whatever the user font
        ' preference is.
        uc_DI5_CaptionBar.Font = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

    End Sub
    ''' <summary>
    ''' Save is enabled only for an offline database, where saving means copying the temporary
    ''' database file back. New, Delete, Cut, Copy and Import are always disabled.
    ''' </summary>
    Public Sub SetToolBar()


        With DI5_ToolBar1

            If AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            End If

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.NewInfo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)

        End With

    End Sub
    ''' <summary>
    ''' Each caption re-fetches the language file for its key. Captions, font settings and the
    ''' connection are assigned before the path and NIds that the control filters on.
    ''' </summary>
    Public Sub SetUCTProperties(ByVal sNIDs As String, ByVal sDVNIDspath As String)
        Dim oXMLDoc As XmlDocument
        oXMLDoc = AppGeneral.GetLanguageFile("")

        uctNotes1.di_prp_Captions.All = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "ALL")
        uctNotes1.di_prp_Captions.Dataview = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "DATAVIEW_COMMON")
        uctNotes1.di_prp_Captions.Database = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "DATABASE")
        uctNotes1.di_prp_Captions.WithComments = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_WITH_COMMENT")
        uctNotes1.di_prp_Captions.Apply = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "APPLY")
        uctNotes1.di_prp_Captions.Reset = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_RESET_VIEW")

        uctNotes1.di_prp_Captions.Author = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_EXPERT")
        uctNotes1.di_prp_Captions.Created = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_CREATED")
        uctNotes1.di_prp_Captions.CommentType = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_CLASSIFICATION")
        uctNotes1.di_prp_Captions.Commnets = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_NOTES")
        uctNotes1.di_prp_Captions.Approved = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "APPROVED")
        uctNotes1.di_prp_Captions.ShowRelatedDetails = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_SHOWRELATEDDETAILS")

        uctNotes1.di_prp_Captions.UserName = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "USERNAME")
        uctNotes1.di_prp_Captions.Organization = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "ORGANIZATION")
        uctNotes1.di_prp_Captions.OrganizationType = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_ORGANIZATIONTYPE")
        uctNotes1.di_prp_Captions.Country = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_COUNTRY")
        uctNotes1.di_prp_Captions.EMailAddress = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_EMAIL")

        uctNotes1.di_prp_Captions.ProfileDetails = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_PROFILEDETAILS")
        uctNotes1.di_prp_Captions.OK = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "OK")
        uctNotes1.di_prp_Captions.Cancel = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "CANCEL")
        uctNotes1.di_prp_Captions.ConfirmToDelete = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "MSG_2")
        uctNotes1.di_prp_Captions.Warning = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), "NOTES_WARNING")
        uctNotes1.di_prp_giAppFontSize = AppGeneral.giAppFontSize
        uctNotes1.di_prp_giAppFontStyle = AppGeneral.giAppFontStyle
        uctNotes1.di_prp_giButtonFontSize = AppGeneral.giButtonFontSize
        uctNotes1.di_prp_giButtonFontStyle = AppGeneral.giButtonFontStyle
        uctNotes1.di_prp_gsAppFontName = AppGeneral.gsAppFontName
        uctNotes1.di_prp_gsButtonFont = AppGeneral.gsAppFontName
        uctNotes1.di_prp_Connection = AppGeneral.goDE_DB

        ' Language and table prefix are pushed only when no path is given, which is the Load call
        ' with ("", ""). ResetUCTProperties passes the temp_Notes.xml path, so it leaves both
        ' unchanged.
        If sDVNIDspath.Length = 0 Then
            uctNotes1.di_prp_Language = AppGeneral.gsAppLngCode
            uctNotes1.di_prp_TablePrefix = AppGeneral.gsTblPrefix
        End If

        ' The control is always set left-to-right, whatever gbRTL holds.
        uctNotes1.di_prp_RTL = False
        uctNotes1.di_prp_LastProfileNId = AppGeneral.gsProfileNId
        uctNotes1.di_prp_DVNIdspath = sDVNIDspath
        uctNotes1.di_prp_NIds = sNIDs
        uctNotes1.di_prp_UserIsAdmin = AppGeneral.gbUserIsAdmin

    End Sub
    ''' <summary>
    ''' Finds the form that follows this one in garrDEForms, matched by Me.Name, and displays it.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked()


        FindAndDisplayThisAppForm(GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        ClearObjects(True)
    End Sub

    ''' <summary>
    ''' Same lookup as Next, but for the form before this one in garrDEForms.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "PREV"))

    End Sub

    ''' <summary>
    ''' Order matters. Preferences are saved first, then a running UI process is ended and the
    ''' offline database is copied back. If the copy fails, FILE_IN_USE is shown and the method
    ''' returns before the temporary database is deleted, so the unsaved working copy survives and
    ''' the application stays open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        Dim bExit As Boolean = False
        AppGeneral.SetPrefFile()

        ' Any error while checking or ending the UI process is ignored so shutdown can go on;
        ' bExit stays False in that case.
        Try
            If Not IsNothing(AppGeneral.goDI5UIProc) Then
                If Not AppGeneral.goDI5UIProc.HasExited Then
                    AppGeneral2.gFrmMain.ExitUI()
                    bExit = True
                    AppGeneral.goDI5UIProc = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
        If AppGeneral.geDBLocation = AppGeneral.DBLocation.offline Then
            Try
                System.IO.File.Copy(AppGeneral.gsTempDBFilepath, AppGeneral2.gsSelectedDatabasePath, True)
            Catch ex As Exception
                showMsg(AppGeneral.geMessageStrings.FILE_IN_USE, 3, 1, True, Nothing)

                Exit Sub
            End Try
        End If


        gFrmMain.Cursor = Cursors.WaitCursor

        Call CloseObjects()
        'delete offline db if exists
        Try
            If IO.File.Exists(AppGeneral.gsTempDBFilepath) Then
                IO.File.Delete(AppGeneral.gsTempDBFilepath)
            End If
        Catch ex As Exception

        End Try

        ' The original database name is restored only when this handler itself ended a running UI
        ' process.
        If bExit = True Then
            AppGeneral.SetOrigibaldbName()
        End If


        Application.Exit()
    End Sub

    ''' <summary>
    ''' After another form is shown, this bar's selection is set back to this form's name, so
    ''' returning here does not show a stale selection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            FindAndDisplayThisAppForm(sFormName)
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub
    ''' <summary>
    ''' Writes the control's six filter values into this application's section of DX_Pref.xml, then
    ''' has gFrmMain send its message. The path is plain concatenation with no separators added. For
    ''' example, a data-admin path "D:\DA" and exchange_folder "\x\" give "D:\DA\x\bin/DX_Pref.xml".
    ''' </summary>
    Private Sub uctNotes1_ShwRelatedDetails() Handles uctNotes1.uctNotes1_ShwRelatedDetails

        Dim sApplicationName As String = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        Dim sDevInfoDataAdminPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath()
        Dim sDaXmlLoc As String = ""
        Dim oDAReader As DI5_INIFile.DI5_IniFileReader

        oDAReader = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
        sDaXmlLoc = oDAReader.GetIniValue("locations", "exchange_folder")

        Dim sPrefFilePath As String = sDevInfoDataAdminPath & sDaXmlLoc & "bin/DX_Pref.xml"
        Dim oPrefReader As DI5_INIFile.DI5_IniFileReader
        oPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath, True)

        'Save value in pref.xml
        oPrefReader.SetIniValue(sApplicationName, "filtercondition", CStr(uctNotes1.di_prp_FilterCondition))
        oPrefReader.SetIniValue(sApplicationName, "isdataview", CStr(uctNotes1.di_prp_IsDataview))
        oPrefReader.SetIniValue(sApplicationName, "withcomments", CStr(uctNotes1.di_prp_WithComments))
        oPrefReader.SetIniValue(sApplicationName, "classificationnid", CStr(uctNotes1.di_prp_ClassificationNId))
        oPrefReader.SetIniValue(sApplicationName, "notesnid", CStr(uctNotes1.di_prp_NoteNId))
        oPrefReader.SetIniValue(sApplicationName, "profile", CStr(uctNotes1.di_prp_ProfileNId))
        ' OutputFilename is set to the file that was read, so Save writes the updated values back
        ' to the same file.
        oPrefReader.OutputFilename = sPrefFilePath
        oPrefReader.Save()
        oDAReader = Nothing
        oPrefReader = Nothing
        gFrmMain.SendMsg()

    End Sub

    ''' <summary>
    ''' After a delete, the file's filter is reset to dataview view without comments, and then the
    ''' plain message is sent.
    ''' </summary>
    Public Sub uctNotes1_DeleteNote() Handles uctNotes1.uctNotes1_DeleteNote

        SetDataviewPrefFile()

        gFrmMain.SendMsg()

    End Sub

    ''' <summary>
    ''' ClearFilter runs first, so SetDataviewPrefFile reads filter condition 0 and the file and
    ''' control agree. The insert message is sent, not the plain one used after a delete.
    ''' </summary>
    Private Sub uctNotes1_UpdateNote() Handles uctNotes1.uctNotes1_UpdateNote

        'sets the display settings in the app specific dx_pref.xml
        ClearFilter()
        SetDataviewPrefFile()

        gFrmMain.SendInsertMsg()

    End Sub

    ''' <summary>
    ''' Writes the same six keys as the related-details handler, so both leave the file matching
    ''' what the control currently shows.
    ''' </summary>
    Private Sub uctNotes1_btnApply_Click() Handles uctNotes1.uctNotes1_btnApply_Click

        Dim sApplicationName As String = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        Dim sDevInfoDataAdminPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath()
        Dim sDaXmlLoc As String = ""
        Dim oDAReader As DI5_INIFile.DI5_IniFileReader

        oDAReader = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
        sDaXmlLoc = oDAReader.GetIniValue("locations", "exchange_folder")

        Dim sPrefFilePath As String = sDevInfoDataAdminPath & sDaXmlLoc & "bin/DX_Pref.xml"
        Dim oPrefReader As DI5_INIFile.DI5_IniFileReader
        oPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath, True)

        'Save value in pref.xml
        oPrefReader.SetIniValue(sApplicationName, "filtercondition", CStr(uctNotes1.di_prp_FilterCondition))
        oPrefReader.SetIniValue(sApplicationName, "isdataview", CStr(uctNotes1.di_prp_IsDataview))
        oPrefReader.SetIniValue(sApplicationName, "withcomments", CStr(uctNotes1.di_prp_WithComments))
        oPrefReader.SetIniValue(sApplicationName, "classificationnid", CStr(uctNotes1.di_prp_ClassificationNId))
        oPrefReader.SetIniValue(sApplicationName, "notesnid", CStr(uctNotes1.di_prp_NoteNId))
        oPrefReader.SetIniValue(sApplicationName, "profile", CStr(uctNotes1.di_prp_ProfileNId))
        oPrefReader.OutputFilename = sPrefFilePath
        oPrefReader.Save()
        oDAReader = Nothing
        oPrefReader = Nothing
        gFrmMain.SendMsg()

    End Sub

    ''' <summary>
    ''' Only sends the reset message. Neither the preference file nor the control filter is changed
    ''' here.
    ''' </summary>
    Private Sub uctNotes1_uctNotes1_btnReset_Click() Handles uctNotes1.uctNotes1_btnReset_Click

        gFrmMain.SendResetViewMsg()

    End Sub

    ''' <summary>
    ''' SetToolBar runs and is then overridden by DisableAllToolBarButtons, so the form opens with
    ''' every toolbar button, the notes control and the Cancel, Previous and Finish buttons
    ''' disabled. Activated calls SetToolBar again afterwards.
    ''' </summary>
    Private Sub Frm_DX_Notes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ApplyUserPreferences()
        Me.Refresh()
        AppGeneral.ApplyFont(Me)
        Me.Refresh()
        Call SetUCTProperties("", "")
        Call SetToolBar()
        AppGeneral2.SetControlGradientEffect(Me.pnlbottombar, AppGeneral2.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        AppGeneral.DisableAllToolBarButtons(Me.DI5_ToolBar1)
        uctNotes1.Enabled = False
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        gFrmMain.ControlBox = False

    End Sub
    ''' <summary>
    ''' Same as an update from the grid, but without clearing the control's filter first. The
    ''' current filter condition is stored if it is 0 or 1.
    ''' </summary>
    Public Sub SaveImport()

        SetDataviewPrefFile()
        gFrmMain.SendInsertMsg()

    End Sub
    ''' <summary>
    ''' The control is pointed at temp_Notes.xml in the exchange bin folder, and its NIds come from
    ''' the "datanid" key of this application's section. Because the path is non-empty,
    ''' SetUCTProperties keeps the current language and table prefix.
    ''' </summary>
    Public Sub ResetUCTProperties()

        Dim sApplicationName As String = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        Dim sDevInfoDataAdminPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath()
        Dim sDaXmlLoc As String = ""
        Dim oDAReader As DI5_INIFile.DI5_IniFileReader

        oDAReader = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
        sDaXmlLoc = oDAReader.GetIniValue("locations", "exchange_folder")

        Dim sPrefFilePath As String = sDevInfoDataAdminPath & sDaXmlLoc & "bin/DX_Pref.xml"
        Dim sTempFilePath As String = sDevInfoDataAdminPath & sDaXmlLoc & "bin/temp_Notes.xml"


        Dim sSelectedMRUKey As String = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        Dim oPrefReader As DI5_INIFile.DI5_IniFileReader
        oPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath, True)

        Call SetUCTProperties(oPrefReader.GetIniValue(sApplicationName, "datanid"), sTempFilePath)

        oPrefReader = Nothing
        oDAReader = Nothing

    End Sub

    ''' <summary>
    ''' Writes default values: filter 0, dataview view, no comments, and -1 for classification, note
    ''' and profile. These are the values ClearFilter puts into the control, but this touches only
    ''' the file.
    ''' </summary>
    Public Sub ResetPrefFile()

        Dim sApplicationName As String = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        Dim sDevInfoDataAdminPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath()
        Dim sDaXmlLoc As String = ""
        Dim oDAReader As DI5_INIFile.DI5_IniFileReader

        oDAReader = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
        sDaXmlLoc = oDAReader.GetIniValue("locations", "exchange_folder")

        Dim sPrefFilePath As String = sDevInfoDataAdminPath & sDaXmlLoc & "bin/DX_Pref.xml"

        Dim oPrefReader As DI5_INIFile.DI5_IniFileReader
        oPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath, True)

        'Save value in pref.xml
        oPrefReader.SetIniValue(sApplicationName, "filtercondition", "0")
        oPrefReader.SetIniValue(sApplicationName, "isdataview", "True")
        oPrefReader.SetIniValue(sApplicationName, "withcomments", "False")
        oPrefReader.SetIniValue(sApplicationName, "classificationnid", "-1")
        oPrefReader.SetIniValue(sApplicationName, "notesnid", "-1")
        oPrefReader.SetIniValue(sApplicationName, "profile", "-1")
        oPrefReader.OutputFilename = sPrefFilePath
        oPrefReader.Save()
        oDAReader = Nothing
        oPrefReader = Nothing
    End Sub
    ''' <summary>
    ''' Only the filter condition, isdataview and withcomments are written. The classification, note
    ''' and profile NIds already in the file stay as they are.
    ''' </summary>
    Public Sub SetDataviewPrefFile()
        'called before update from screen grid and after delete

        Dim sApplicationName As String = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        Dim sDevInfoDataAdminPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath()
        Dim sDaXmlLoc As String = ""
        Dim oDAReader As DI5_INIFile.DI5_IniFileReader

        oDAReader = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
        sDaXmlLoc = oDAReader.GetIniValue("locations", "exchange_folder")

        Dim sPrefFilePath As String = sDevInfoDataAdminPath & sDaXmlLoc & "bin/DX_Pref.xml"

        Dim oPrefReader As DI5_INIFile.DI5_IniFileReader
        oPrefReader = New DI5_INIFile.DI5_IniFileReader(sPrefFilePath, True)

        'Save value in pref.xml
        If uctNotes1.di_prp_FilterCondition = 0 Or uctNotes1.di_prp_FilterCondition = 1 Then
            oPrefReader.SetIniValue(sApplicationName, "filtercondition", CStr(uctNotes1.di_prp_FilterCondition))
        Else
            oPrefReader.SetIniValue(sApplicationName, "filtercondition", "0")
        End If

        oPrefReader.SetIniValue(sApplicationName, "isdataview", "True")

        oPrefReader.SetIniValue(sApplicationName, "withcomments", "False")
        ' The control is set to dataview view too, so it matches the file. WithComments is written
        ' as False but the control's own value is left alone.
        uctNotes1.di_prp_IsDataview = True

        oPrefReader.OutputFilename = sPrefFilePath
        oPrefReader.Save()
        oDAReader = Nothing
        oPrefReader = Nothing
    End Sub

    ''' <summary>
    ''' Resets only the control's in-memory filter to the defaults ResetPrefFile writes, with "-1"
    ''' meaning no classification, profile or note is selected. The preference file is not touched.
    ''' </summary>
    Public Sub ClearFilter()
        'For a Profile/DVN tab 
        uctNotes1.di_prp_Language = AppGeneral.gsAppLngCode
        uctNotes1.di_prp_FilterCondition = 0
        uctNotes1.di_prp_ClassificationNId = "-1"
        uctNotes1.di_prp_ProfileNId = "-1"
        uctNotes1.di_prp_NoteNId = "-1"
        uctNotes1.di_prp_IsDataview = True
        uctNotes1.di_prp_WithComments = False
    End Sub
End Class
