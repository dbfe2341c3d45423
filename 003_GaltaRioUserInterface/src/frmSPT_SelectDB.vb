' A wizard step that lets the user pick a database for the SPT process. The user chooses a folder
' from the MRU combo or the shared folder browser, and the selection list shows what that folder
' holds. Double-clicking an entry checks that it is a GaltaRio 5 database, opens it, and enables
' Next. Next, Cancel and step jumps read and write shared globals: gsSPT_DbFldrPath,
' gsSPT_SelectedValues, goUserSelection_SPT and goDBConnection_SPT. A later step can be reached
' only after a double-click has set a non-empty gsSPT_DbFldrPath.
Imports DI5_MessageBox

Public Class frmSPT_SelectDB

    ''' <summary>
    ''' Built when the combo selection changes and put in front of the selected item name to form
    ''' the database path in the double-click handler and in ConnectDatabase.
    ''' </summary>
    Private mFilePath As String = ""
    Private mbSetCombo As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Mirroring runs after InitializeComponent because the child controls must already exist.
        If gbRTL = True Then
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            SetRightToLeft(Me.DI5_SelectionList)
            pnlFolderBrowse.Mirrored = gbRTL
            SetRightToLeft(Me.pnlFolderBrowse)
        End If

    End Sub

    Private Sub frmSPT_SelectDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load resets the shared SPT wizard state so that every run of this form starts clean; the
        ' "0" default has length 1, which the step-jump check treats as no valid selection.
        gsSPT_LastselectedPath = ""
        gsSPT_DbFldrPath = ""
        giSPT_Area_Level = 0
        gsSPT_SelectedValues = "0"
        gsSPT_TableSelected = ""
        gbSPT_SeparateDatabase = True
        gsSPT_lastTabSelected = ""
        GetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath)
        setselection()
        Call EnableDisableToolBar()
        Me.Refresh()

        ' Next starts disabled until a database is picked (double-clicked and opened).
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False

    End Sub

    ''' <summary>
    ''' Runs each time the form gains focus, so font and language changes take effect when the user
    ''' returns to this step; multi-select is turned off because only one database can be opened.
    ''' </summary>
    Private Sub frmSPT_SelectDB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ApplyUserPreferences()
        Me.DI5_SelectionList.diprop_MultiSelect = False
        Me.Refresh()
    End Sub

    Private Sub frmSPT_SelectDB_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Keeps the browse button at the same fixed size that ApplyUserPreferences sets.
        Me.btnopen.Size = New System.Drawing.Size(25, 21)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' With nothing selected, the path is cleared so that a path left from an earlier
        ' double-click cannot let the user move on.
        If Me.DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
            gsSPT_DbFldrPath = ""
        End If

        SetMainFormText()
        If gsSPT_DbFldrPath.Length > 0 Then
            FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "NEXT"))
        Else
            ShowMsg(MessageStrings.Enter_FileName, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' On Yes, the split flag and selections are cleared and the wizard's tab is closed.
        If ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
            gbSPT_StartSplitProcess = False
            gsSPT_SelectedValues = Nothing
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("SPT", GetNavigationForm(garrSPTForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Nothing here
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        ' Choosing this same form in the navigation bar does nothing.
        If sFormName = "frmSPT_SelectDB" Then Exit Sub
        If Me.DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
            gsSPT_DbFldrPath = ""
        End If

        SetMainFormText()
        If gsSPT_DbFldrPath.Length > 0 Then

            ' Any step other than Elements needs gsSPT_SelectedValues longer than one character.
            ' After Load it is "0" (length 1), so jumping straight to a later step shows an error
            ' and goes to Elements instead.
            If sFormName.ToUpper <> "FRMSPT_ELEMENTS" And gsSPT_SelectedValues.Length <= 1 Then
                ShowMsg(MessageStrings.Invalid_Selections, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                sFormName = "frmSPT_Elements"
            End If

            FindAndDisplayThisAppForm("SPT", sFormName)
        Else

            ShowMsg(MessageStrings.Enter_FileName, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            ' Puts the navigation bar highlight back on this form, because the requested step was
            ' not shown.
            uc_DI5_NavigationBar1.diprop_SelectedItem = "frmSPT_SelectDB"

        End If

    End Sub

    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        ' Cleared first, so if setting the address throws, mFilePath stays empty.
        mFilePath = ""

        Try
            ' Points the selection list at the folder typed or chosen; an invalid path raises and
            ' is reported in the Catch.
            Me.DI5_SelectionList.diprop_Address = Me.cmbFilePath.Text

            SetMRU(MRU_KEY.MRU_DATABASES, Me.cmbFilePath.Text, Me.cmbFilePath, False)

            mFilePath = Me.cmbFilePath.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    Private Sub btnopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnopen.Click

        Dim dlg As System.Windows.Forms.FolderBrowserDialog
        ' Reuses the main form's folder dialog instead of making a new one, starting from the
        ' default database folder.
        dlg = gfrmMain.FldrBrwDlg
        dlg.SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)

        If dlg.ShowDialog() = DialogResult.OK Then

            SetMRU(MRU_KEY.MRU_DATABASES, dlg.SelectedPath, Me.cmbFilePath, True)

            Try
                ' The list address is read from the combo text, not from dlg.SelectedPath, so it
                ' depends on SetMRU having updated the combo.
                Me.DI5_SelectionList.diprop_Address = Me.cmbFilePath.Text
            Catch ex As Exception
                ShowMsg(MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try
        End If
        ' Only the local reference is dropped; the dialog still belongs to the main form.
        dlg = Nothing

    End Sub

    ''' <summary>
    ''' The only place that checks and opens a database and enables Next.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        If Me.DI5_SelectionList.diprop_GetSelectedItems <> "" Then
            gsSPT_DbFldrPath = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems

        Else
            gsSPT_DbFldrPath = ""
        End If
        Me.Cursor = Cursors.WaitCursor
        If IsGaltaRio5Database(gsSPT_DbFldrPath) Then

            geDBLocation = DBLocation.offline
            ' The Boolean from ConnectDatabase is not checked; Next is enabled once the database
            ' check passes.
            Call ConnectDatabase()
            uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = True

        Else
            ' On a failed check, the path and the list selection are both cleared, so the Next and
            ' step-jump checks reject it.
            gsSPT_DbFldrPath = ""
            ShowMsg(MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Me.DI5_SelectionList.diprop_ClearSelectedItems = True
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Public and called on each activation; it reloads the language file and reapplies captions,
    ''' toolbar, navigation and list text.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        'Change language is called here
        Dim oXMLDoc As System.Xml.XmlDocument
        ApplyFont(Me)
        oXMLDoc = GetLanguageFile("")
        ' Static, so one ToolTip is created per form instance and reused, rather than a new one on
        ' every activation.
        Static ToolTip1 As ToolTip
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXMLDoc, "SPT_STEP_1")
        SetToolBarText(oXMLDoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrSPTForms

        SetNavigationBarText(oXMLDoc, uc_DI5_NavigationBar1)
        SetSelectionList(oXMLDoc, DI5_SelectionList)
        Me.btnopen.Width = 25
        Me.btnopen.Height = 21
        If ToolTip1 Is Nothing Then ToolTip1 = New ToolTip
        With ToolTip1
            .SetToolTip(Me.btnopen, GetLngStringValue(oXMLDoc, "BROWSE"))
        End With

        ' Stretches the combo to stop 3 pixels before the browse button, and the anchor keeps it
        ' stretching when the form is resized.
        Me.cmbFilePath.Width = Me.btnopen.Left - Me.cmbFilePath.Left - 3
        Me.cmbFilePath.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        oXMLDoc = Nothing
    End Sub

    Private Sub setselection()

        Me.DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        Me.DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
    End Sub

    ''' <summary>
    ''' All twelve toolbar buttons are disabled; this step is driven only by the navigation bar and
    ''' the browse button.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Connect, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_More, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Reports, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_About, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_PaperLess, False)
        End With


    End Sub

    ''' <summary>
    ''' Returns False only when no item is selected; otherwise it returns True after ChangeDatabase,
    ''' whatever happened there.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim bSuccess As Boolean = True

        Dim sDBName As String = ""
        If Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then Return False

        sDBName = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems
        Call ChangeDatabase(DBLocation.offline, Trim(sDBName))

        Return bSuccess
    End Function

    ''' <summary>
    ''' Resets the shared SPT selection and query object, then for an offline location opens the
    ''' Access file, reads its prefix, stores the connection settings in goUserSelection_SPT, and
    ''' runs the language check.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As DE_Module.DBLocation, ByVal sDBName As String)
        Dim odrDBRow As DataRow
        Dim oDB As DI5_DB.DataBase
        Dim oViewDBInfo As System.Data.DataView

        Dim oUserSelection As GaltaRio.UserInterface.Queries.UserSelections = goUserSelection_SPT

        goUserSelection_SPT.InitializeValues()
        goUserSelection_SPT.ResetData()
        goDE_Queries = New DI5_DAQuery.Queries

        ' The previous connection is disposed before the settings are replaced, so it does not
        ' stay open against the old database.
        If Not goDBConnection_SPT Is Nothing Then goDBConnection_SPT.Dispose()
        goDBConnection_SPT = Nothing

        If eLocation = DBLocation.offline Then
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sDBName, "DB_PASSWORD_PLACEHOLDER", "", "")
            oViewDBInfo = oDB.ExecuteDataset(goDE_Queries.DE_GetDatabase()).Tables(0).DefaultView
            ' The database-info query must return at least one row, or Rows(0) throws.
            odrDBRow = oViewDBInfo.Table.Rows(0)
            ' Example: a prefix value of XY becomes the DataPrefix "XY_".
            goUserSelection_SPT.DataPrefix = odrDBRow.Item("AvlDB_Prefix").ToString + "_"

            goUserSelection_SPT.PageSize = 30
            goUserSelection_SPT.DbName = sDBName
            goUserSelection_SPT.SelectedDbName = Me.DI5_SelectionList.diprop_GetSelectedItems
            goUserSelection_SPT.DBSource = mFilePath
            goUserSelection_SPT.UserName = "admin"
            goUserSelection_SPT.ServerType = DI5_DB.DBServerType.MsAccess
            goUserSelection_SPT.Password = "DB_PASSWORD_PLACEHOLDER"
            oDB.Dispose()
            oDB = Nothing

            ' The result only decides whether to return early; both paths end with
            ' goDBConnection_SPT set to Nothing.
            If isDatabaseAvailable() = False Then Return
        End If

        goDBConnection_SPT = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when a database name is set and the language query succeeds. It changes
    ''' DefaultLanguage only when the app language is missing and a default language row exists. The
    ''' disposal after the Try block runs only on the False paths, because the True path returns
    ''' from inside the Try.
    ''' </summary>
    Public Function CheckDatabaseAvailable() As Boolean
        Dim bflag As Boolean
        Dim oDTLangViewDBTable As System.Data.DataView
        Dim bAvailableFlag As Boolean
        Dim odrLngRow() As DataRow
        Try
            If Not goUserSelection_SPT.SelectedDbName Is Nothing AndAlso goUserSelection_SPT.DbName.Length > 0 Then
                oDTLangViewDBTable = ExecuteMethod_SPT("GetLanguageName", New Object() {False})
                ' Checks whether the current application language appears in the database's
                ' language table.
                bAvailableFlag = oDTLangViewDBTable.Table.Select("Language_Name = '" & gsAppLng & "'").Length <> 0
                If bAvailableFlag = False Then
                    odrLngRow = oDTLangViewDBTable.Table.Select("Language_Default = true")
                    If odrLngRow.Length > 0 Then
                        goUserSelection_SPT.DefaultLanguage = "_" & odrLngRow(0).Item("Language_Code")
                    End If
                End If
                bflag = True
                Return bflag
            Else
                bflag = False
            End If
        Catch ex As Exception
            bflag = False
        Finally
            oDTLangViewDBTable = Nothing
        End Try

        If Not goDBConnection_SPT Is Nothing Then goDBConnection_SPT.Dispose()
        Return bflag
    End Function

    ''' <summary>
    ''' Same check as CheckDatabaseAvailable, but it also sets gsDBLngName and, when the app
    ''' language is present, uses the app language code. Any exception gives False. The Finally
    ''' block always disposes and clears goDBConnection_SPT, so each call leaves it Nothing.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean

        Dim oDTLangViewDBTable As System.Data.DataView
        Dim bAvailableFlag As Boolean
        Dim odrLngRow() As DataRow
        Dim oQuerybase As GaltaRio.UserInterface.Queries.QueryBase

        Try


            If Not goUserSelection_SPT.SelectedDbName Is Nothing AndAlso goUserSelection_SPT.DbName.Length > 0 Then
                oDTLangViewDBTable = ExecuteMethod_SPT("GetLanguageName", New Object() {False})
                bAvailableFlag = oDTLangViewDBTable.Table.Select("Language_Name = '" & gsAppLng & "'").Length <> 0
                If bAvailableFlag = False Then
                    ' When the app language is not found, the language flagged as default is used;
                    ' if there is none, DefaultLanguage is left as it is.
                    odrLngRow = oDTLangViewDBTable.Table.Select("Language_Default = true")
                    If odrLngRow.Length > 0 Then
                        gsDBLngName = odrLngRow(0).Item("Language_Name")
                        goUserSelection_SPT.DefaultLanguage = "_" & odrLngRow(0).Item("Language_Code")
                    End If
                Else
                    ' Example: with the app language present and a language code of EN,
                    ' DefaultLanguage becomes "_EN".
                    goUserSelection_SPT.DefaultLanguage = "_" & gsAppLngCode
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            oQuerybase = Nothing
            If Not goDBConnection_SPT Is Nothing Then goDBConnection_SPT.Dispose()
            goDBConnection_SPT = Nothing
            oDTLangViewDBTable = Nothing
        End Try
    End Function


End Class
