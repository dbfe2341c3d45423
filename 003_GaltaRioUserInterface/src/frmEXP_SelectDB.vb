' First step of the export wizard: the user picks template or database mode, a folder and a file,
' and that file is opened as the export source. The radio buttons set the extension filter and the
' recent-folder list; the folder combo and browse button fill the selection list; a double-click
' on a file runs ConnectDatabase, which leads to ChangeDatabase and CheckDatabaseAvailable.
' Results go into shared AppGeneral flags and goUserSelection_EXP, which later export forms read.
' The Next and form-selection handlers refuse to leave this step until a file is selected.
#Region "imports"
Imports GaltaRio.Lib.DI_LibBAL.Utility.DICommon
Imports GaltaRio.Lib.DI_LibBAL
Imports System.IO
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL.UI.DevInfoCommon.DIMessagebox
#End Region
'''****************************************************************************
''' ClassName     : frmEXP_SelectDB "For Getting the Database path from user"
''' ****************************************************************************
''' <summary>
''' First export step: chooses template or database mode, a folder and a file, and opens the file.
''' </summary>
Public Class frmEXP_SelectDB
    Inherits RTLForm


#Region "Local Variables"
    ''' <summary>
    ''' Holds the combo folder, a "/" and the selected item at the moment the combo selection
    ''' changed; it is reset to empty first, so it stays empty if setting the list address throws.
    ''' ConnectDatabase and ChangeDatabase read it as the file's source location.
    ''' </summary>
    Dim mFilePath As String = ""
#End Region

#Region "Constructor"
    Sub New()
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Right-to-left layout is applied only when the global RTL flag is set; each custom
        ' control gets its own RTL property, and the list and folder panel are also mirrored.
        If AppGeneral.gbRTL = True Then
            SetRTL(Me, AppGeneral.gbRTL)
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList)
            pnlFolderBrowse.Mirrored = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(pnlFolderBrowse)
        End If
    End Sub
#End Region

    Private Sub frmEXP_SelectDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets the shared export state each time the form loads, so a new export run does not
        ' inherit the save folder or start time of an earlier run.
        AppGeneral.gsEXP_SaveFldrPath = ""
        AppGeneral.gbEXP_StartProcess = True
        AppGeneral.gsEXP_StartTime = ""

        ApplyUserPreferences() 'Get and set User defined font

        ' Setting Checked in code does not raise Click, so the handler is called directly to apply
        ' the template extension and load the template recent folders.
        Rdtemplate.Checked = True
        Rdtemplate_Click(Nothing, Nothing)
        If RdDatabase.Checked Then
            GetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath)
        Else
            GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFilePath)
        End If

        setselection()
        EnableDisableToolBar()
        DI5_SelectionList.diprop_MultiSelect = False
        Me.Refresh()
    End Sub

    Private Sub frmEXP_SelectDB_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the browse button at a fixed 25 by 21 pixels whatever size the form takes.
        btnopen.Size = New Size(25, 21)
    End Sub

#Region "Events : NevigationBar"

    Private Sub frmEXP_SelectDB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This is the first wizard step, so Finish stays disabled and the bar marks this form as
        ' current each time it is activated.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Moving on requires a selected file; without one, a message is shown and the wizard stays
        ' on this step.
        If Not DI5_SelectionList.diprop_GetSelectedItems = "" Then
            SetMainFormText()
            Dim sFormToLoad As String = CStr(AppGeneral.GetNavigationForm(AppGeneral.garrEXPForms, Me.Name, "NEXT"))
            Call AppGeneral.FindAndDisplayThisAppForm("EXP", sFormToLoad)
        Else
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only a Yes answer stops the export: the start flag is cleared and the tab holding the wizard
    ''' is removed from the main form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim ResultToClose As DI5_MessageBox.frmMessage.Msg_Buttons
        ResultToClose = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If ResultToClose = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gbEXP_StartProcess = False
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        'Declare Variable for PreviousForm
        Dim sFormToLoad As String = CStr(AppGeneral.GetNavigationForm(AppGeneral.garrEXPForms, Me.Name, "PREV"))

        'Show Previous Form
        Call AppGeneral.FindAndDisplayThisAppForm("EXP", sFormToLoad)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        'Not applicable for this method

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        ' Picking this same form just redisplays it. Any other step requires a selected file; if
        ' there is none, the selection is cleared and the bar is pointed back at this form so it
        ' does not show a step that was not opened.
        If sFormName <> "frmEXP_SelectDB" Then
            SetMainFormText()
            If Not DI5_SelectionList.diprop_GetSelectedItems = "" Then
                AppGeneral.FindAndDisplayThisAppForm("EXP", sFormName)
            Else
                Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Me.DI5_SelectionList.diprop_ClearSelectedItems = True
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
                Exit Sub
            End If
        Else
            AppGeneral.FindAndDisplayThisAppForm("EXP", sFormName)
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Setting the list address can throw for a bad path; the catch shows a message and skips the
    ''' recent-folder update. A valid folder is saved to the recent list of the current mode.
    ''' </summary>
    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            mFilePath = cmbFilePath.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
            If RdDatabase.Checked = True Then
                SetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath.Text, cmbFilePath, False)
            ElseIf Rdtemplate.Checked = True Then
                SetMRU(MRU_KEY.MRU_TEMPLATES, cmbFilePath.Text, cmbFilePath, False)
            End If
        Catch ex As Exception
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End Try

    End Sub

    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        With gfrmMain.FldrBrwDlg
            ' The dialog starts at the default database folder, with the template save dialog's
            ' initial directory passed to GetDefaultFolders.
            .SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
            If .ShowDialog = DialogResult.OK Then

                If RdDatabase.Checked = True Then
                    ' The chosen folder goes to the recent list of the current mode, with True as
                    ' the last argument where the combo handler passes False; the list then reads
                    ' the combo text.
                    SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFilePath, True)
                Else
                    SetMRU(MRU_KEY.MRU_TEMPLATES, .SelectedPath, cmbFilePath, True)
                End If
                Try
                    DI5_SelectionList.diprop_Address = cmbFilePath.Text
                Catch ex As Exception
                    Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Exit Sub
                End Try

            End If
        End With
    End Sub

    ''' <summary>
    ''' A double-click is the only way this form opens a file: the location is set to offline, which
    ''' is the only case ChangeDatabase handles, and the wait cursor is shown during the connect.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        Me.Cursor = Cursors.WaitCursor
        DE_Module.geDBLocation = DE_Module.DBLocation.offline
        ConnectDatabase()
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Handles clicks on both radio buttons. Template mode filters the list to ".tpl" and database
    ''' mode to ".mdb", and the shared gbEXP_SelectedDatabase flag records which mode later steps
    ''' should expect.
    ''' </summary>
    Private Sub Rdtemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdtemplate.Click, RdDatabase.Click
        If Rdtemplate.Checked Then
            AppGeneral.gbEXP_SelectedDatabase = False
            GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFilePath)
            DI5_SelectionList.diprop_Extension = ".tpl"
        ElseIf RdDatabase.Checked Then
            AppGeneral.gbEXP_SelectedDatabase = True
            GetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath)
            DI5_SelectionList.diprop_Extension = ".mdb"
        End If
        AppGeneral.gbEXP_StartProcess = True
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
        Catch ex As Exception
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Public so that the font and language texts can be applied again; all captions come from the
    ''' current language file.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me) ' Apply user defined font
        Dim xmlFun As XmlDocument = GetLanguageFile("") ' Read current language file
        ' Set value for various control
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlFun, "EXP_STEP_1")
        SetToolBarText(xmlFun, DI5_ToolBar1)
        ' The navigation bar receives the list of export forms before its button texts are set.
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrEXPForms
        SetNavigationBarText(xmlFun, uc_DI5_NavigationBar1)

        Dim tool_Tip As New ToolTip
        With tool_Tip
            .SetToolTip(btnopen, GetLngStringValue(xmlFun, "BROWSE"))
        End With

        SetSelectionList(xmlFun, DI5_SelectionList)

        lbl_Database.Text = GetLngStringValue(xmlFun, "DATABASE")
        lbl_Template.Text = GetLngStringValue(xmlFun, "TEMPLATE")
        ' Lays the database option out after the template label: with the label at Left 40 and
        ' Width 60, RdDatabase.Left becomes 200, and with a radio width of 15 the database label
        ' starts at 218.
        RdDatabase.Left = lbl_Template.Left + lbl_Template.Width + 100
        lbl_Database.Left = RdDatabase.Left + RdDatabase.Width + 3
        btnopen.Size = New Size(25, 21)

        xmlFun = Nothing
    End Sub
#Region "Private Function"
    Private Sub setselection()
        DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        DI5_SelectionList.diprop_gradColor_2 = goGradColor_2

    End Sub

    ''' <summary>
    ''' Disables all twelve toolbar buttons, as none applies to this step; the enable flags must be
    ''' set before diMet_LoadToolBarButtons builds the buttons.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Map, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub


    ''' <summary>
    ''' Returns False when no file is selected, because Exit Function leaves the default value;
    ''' otherwise it returns True whether or not the file opened.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim gbDoInProcessDisConnect As Boolean = True
        Dim sDatabaseName As String = ""

        'Check File Selected or Not
        If DI5_SelectionList.diprop_GetSelectedItems = "" Then Exit Function

        sDatabaseName = mFilePath & DI5_SelectionList.diprop_GetSelectedItems
        gsExp_Filename = Path.GetFileName(sDatabaseName)
        ' Only files that pass the GaltaRio5 database check are opened; any other file gets a
        ' message and the selection is cleared.
        If AppGeneral2.IsGaltaRio5Database(sDatabaseName) Then
            ChangeDatabase(DE_Module.DBLocation.offline, Trim(sDatabaseName))
        Else
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Me.DI5_SelectionList.diprop_ClearSelectedItems = True
        End If

        Return gbDoInProcessDisConnect
    End Function

    ''' <summary>
    ''' Clears the shared export selection, then reads the file's prefix row and stores the
    ''' connection details in goUserSelection_EXP for later steps. It does nothing for any location
    ''' other than offline.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As DE_Module.DBLocation, ByVal sDBName As String)
        Dim UserSel As GaltaRio.UserInterface.Queries.UserSelections = goUserSelection_EXP
        Dim oDB As DI5_DB.DataBase
        Dim queries As Object

        'Reset Selected Entry
        goUserSelection_EXP.InitializeValues()
        goUserSelection_EXP.ResetData()

        queries = New DI5_DAQuery.Queries
        goDBConnection_EXP = Nothing

        If eLocation = DE_Module.DBLocation.offline Then
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sDBName, "<database-password>", "", "")
            ' Only the first row of the first table is read; if the query returns no rows, Rows(0)
            ' throws, and nothing here catches it.
            Dim oDataView As DataView = oDB.ExecuteDataset(queries.DE_GetDatabase).Tables(0).DefaultView
            Dim drow As DataRow = oDataView.Table.Rows(0)

            ' The stored prefix gets an underscore, so a prefix "UT" becomes "UT_" for later table
            ' names.
            goUserSelection_EXP.DataPrefix = drow.Item("AvlDB_Prefix").ToString & "_"
            goUserSelection_EXP.PageSize = 30
            goUserSelection_EXP.DbName = sDBName
            goUserSelection_EXP.SelectedDbName = Me.DI5_SelectionList.diprop_GetSelectedItems
            goUserSelection_EXP.DBSource = mFilePath
            goUserSelection_EXP.UserName = "admin"
            goUserSelection_EXP.ServerType = DI5_DB.DBServerType.MsAccess
            goUserSelection_EXP.Password = "<database-password>"

            ' The connection is released once its row has been read; CheckDatabaseAvailable runs
            ' afterwards on the values just stored.
            oDB.Dispose()
            oDB = Nothing

            If CheckDatabaseAvailable() = False Then
                Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Me.DI5_SelectionList.diprop_ClearSelectedItems = True
                Exit Sub
            End If
        End If
        goDBConnection_EXP = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when a selected name is set, DbName is not empty and the language query
    ''' succeeds; any exception, including a missing DbName, gives False.
    ''' </summary>
    Public Function CheckDatabaseAvailable() As Boolean
        Dim oDataView As DataView
        Dim row() As DataRow

        Try
            If Not goUserSelection_EXP.SelectedDbName Is Nothing AndAlso goUserSelection_EXP.DbName.Length > 0 Then
                oDataView = ExecuteMethod_Exp("GetLanguageName", False)

                ' Quotes in the app language name are doubled so the DataTable filter string stays
                ' valid. If the name is not listed, the row marked Language_Default is used; if
                ' there is no such row, DefaultLanguage is left unchanged.
                If oDataView.Table.Select("Language_Name = '" & Replace(gsAppLng, "'", "''") & "'").Length() = 0 Then
                    row = oDataView.Table.Select("Language_Default = true")
                    If row.Length > 0 Then
                        ' The code gets a leading underscore, so a default code "en" is stored as
                        ' "_en".
                        goUserSelection_EXP.DefaultLanguage = "_" & row(0)("Language_Code")
                    End If
                Else
                    ' When the app language exists in the file, its code is used the same way,
                    ' such as "_fr".
                    goUserSelection_EXP.DefaultLanguage = "_" & gsAppLngCode
                End If

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            'Database open is Failed
            Return False
        Finally
            oDataView = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates the TALMENEX tables in the database named by goUserSelection_EXP.DbName. Errors are
    ''' shown, not rethrown.
    ''' </summary>
    Private Sub CreateTblsForTALMENEX()
        ' Runs only when a shared export selection exists, and opens the Access file named by its
        ' DbName.
        If Not IsNothing(goUserSelection_EXP) Then
            Dim sDatabase As String
            Dim oDB As DI5_DB.DataBase
            Dim queries As DI5_DAQuery.Queries
            Try
                sDatabase = goUserSelection_EXP.DbName
                oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sDatabase, "<database-password>", "", "")
                queries = New DI5_DAQuery.Queries
                ' The table prefix is read from the opened database before the tables are created,
                ' so the new tables use that database's prefix.
                queries.TablePrefix = GaltaRio.UserInterface.TALMENEX.Database.SetTablePrefix(oDB)

                GaltaRio.UserInterface.TALMENEX.clsTALMENEX.CreateTables(oDB, queries, False)

            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                ' Cleanup runs in Finally, so the connection is released even if the table
                ' creation fails; the Nothing check covers a constructor that failed before oDB
                ' was assigned.
                If Not IsNothing(oDB) Then
                    oDB.Dispose()
                    oDB = Nothing
                End If
                If Not IsNothing(queries) Then
                    queries = Nothing
                End If
            End Try
        End If
    End Sub
#End Region


End Class
