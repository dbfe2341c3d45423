' Runs one wizard step of the DCR flow, where the user picks a folder, chooses a database file
' from the selection list and opens it as the reference database. Choosing a folder in the combo
' stores that folder plus a slash in mFilePath. A double-click checks the file, ConnectDatabase
' appends the file name to that prefix, and ChangeDatabase reads the table prefix and fills the
' shared goUserSelection_DCR object. isDatabaseAvailable then settles the data language and always
' disposes the shared DCR connection. The mbProcessing flag stops the form's own changes to the
' navigation bar from running ChangeView again.
Imports GaltaRio.Lib.DI_LibBAL
Public Class frmDCR_ReferenceDB

    Dim bCombofilled As Boolean
    ''' <summary>
    ''' While True, FormSelection_Changed returns at once, so selecting this form in code does not
    ''' start navigation.
    ''' </summary>
    Dim mbProcessing As Boolean
    ''' <summary>
    ''' Folder prefix with a trailing slash, set only when the combo selection changes and emptied
    ''' when that fails.
    ''' </summary>
    Dim mFilePath As String = ""
    Dim tblDatasets As New Hashtable

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mirrors the form, bars, selection list and path panel for right-to-left languages.
        If gbRTL Then
            Me.Mirrored = gbRTL

            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            Me.PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(Me.PnlSelectPath)

        End If

    End Sub

    Private Sub ChangeView()

        If geDBLocation_DCR = DBLocation.offline Then
            ' A nonzero trimmed length counts as True, so going forward needs both a folder path
            ' and at least one selected item.
            If Len(Trim(cmbFilePath.Text)) AndAlso DI5_SelectionList.diprop_GetSelectedItems.Length > 0 Then
                Me.SuspendLayout()
                Call FindAndDisplayThisAppForm("DCR", GetNavigationForm(garrDCRForms, Me.Name, "NEXT"))
            Else
                mbProcessing = True
                ' Puts the navigation bar back on this form under the guard so the handler does
                ' not call ChangeView again.
                uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDCR_ReferenceDB"
                mbProcessing = False
                ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
        Else
            SavePrefrences()
            ' The online branch sets the second status bar panel to the online image, closes this
            ' form and moves on through the garrDEForms list, not garrDCRForms.
            goStatusBar.Panels.Item(1).Icon = System.Drawing.Icon.FromHandle(CType(System.Drawing.Image.FromFile(gsFldrImages & "online.png"), System.Drawing.Bitmap).GetHicon)
            Me.Close()
            FindAndDisplayThisAppForm("DCR", GetNavigationForm(garrDEForms, Me.Name, "NEXT"))
        End If
        ' Restores the cursor after either branch.
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        Call ChangeView()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim iRetVal As DI5_MessageBox.frmMessage.Msg_Buttons
        iRetVal = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If iRetVal = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' On Yes, the currently selected main tab, which holds this wizard, is removed.
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Ignores selection changes made by this form's own code.
        If mbProcessing Then Exit Sub
        ChangeView()
    End Sub

    Private Sub frmDCR_ReferenceDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.mbProcessing = True
        ' Each load starts in offline mode, which is the only mode the double-click path sets.
        geDBLocation_DCR = DBLocation.offline
        ApplyUserPreferences()
        ' Fills the combo with recent database folders.
        Call GetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath)
        Call ApplyLanguageSettings()
        SetDEToolBar(DI5_ToolBar1)
        Me.EnableDisableToolBar()
        setselection()
        bCombofilled = True
        btnopen.Size = New Drawing.Size(25, 21)
        ' Sizes the combo from the browse button's Left value, e.g. a button at Left 400 gives a
        ' combo width of 385.
        Me.cmbFilePath.Width = btnopen.Left - 15
        ' Keeps Finish disabled on this step, so Next is the only way forward.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        Me.mbProcessing = False

    End Sub

    Private Sub frmDCR_ReferenceDB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.mbProcessing = True
        ' Re-selects this form in the navigation bar each time it regains focus, under the guard.
        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDCR_ReferenceDB"
        Me.mbProcessing = False
    End Sub

    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            Call SetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath.Text, cmbFilePath, False)
            ' With no item selected this ends in a slash, e.g. "/data" gives "/data/".
            mFilePath = cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems

        Catch ex As Exception
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        With FolderBrowserDialog
            ' Starts the dialog in the default database folder, with the main form's save-dialog
            ' folder passed as the fallback argument.
            .SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Call SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFilePath, True)
                Try
                    ' Reads the path back from the combo text that SetMRU has just updated.
                    DI5_SelectionList.diprop_Address = cmbFilePath.Text
                Catch ex As Exception
                    Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try
            End If
        End With
    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        ' Builds the full path with a slash and connects only if the file passes
        ' IsGaltaRio5Database; otherwise it clears the selection and warns.
        If IsGaltaRio5Database(cmbFilePath.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems) Then
            Me.Cursor = Cursors.WaitCursor
            geDBLocation_DCR = DBLocation.offline
            ConnectDatabase()
            Me.Cursor = Cursors.Default
        Else
            DI5_SelectionList.diprop_ClearSelectedItems = True
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Disables twelve toolbar buttons, none of which apply to this step.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.NewReference, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SavePage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.LockUnlockPage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.EmailPage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GoTo_Renamed, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CheckSpelling, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CustomizeCells, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.EntityRefresh, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportToThesaurus, False)
        End With
    End Sub

#Region "User Interface Settings"
    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)
        Dim oDR As DataRow
        Dim oDV As DataView
        With AppGeneral.goUserSelection_DCR
            .InitializeValues()
            .ResetData()
            goDCR_Queries = New DI5_DAQuery.Queries
            AppGeneral.goDBConnection_DCR = Nothing

            If eLocation = DBLocation.offline Then
                ' Opens the chosen Access file with fixed credentials; the Finally block disposes
                ' it even if the query throws.
                gDCR_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sDBName, "YOUR_DB_PASSWORD", "", "")
                Try
                    oDV = gDCR_DB.ExecuteDataset(AppGeneral.goDCR_Queries.DE_GetDatabase()).Tables(0).DefaultView
                Finally
                    gDCR_DB.Dispose()
                End Try
                ' Needs at least one row in the query result; its prefix column becomes the data
                ' prefix, e.g. "AB" becomes "AB_".
                oDR = oDV.Table.Rows(0)
                geDBLocation_DCR = DE_Module.DBLocation.offline
                .DataPrefix = oDR("AvlDB_Prefix").ToString + "_"
                .PageSize = 30
                .DbName = sDBName
                .SelectedDbName = DI5_SelectionList.diprop_GetSelectedItems
                .DBSource = mFilePath
                .UserName = "admin"
                .ServerType = DI5_DB.DBServerType.MsAccess
                .Password = "YOUR_DB_PASSWORD"
                ' On False the Sub exits early, so DE_Module.goDBConnection is not reset on that
                ' path.
                If Me.isDatabaseAvailable() = False Then Exit Sub
            End If
            ' For a location other than offline, only the reset values and this cleared connection
            ' remain.
            DE_Module.goDBConnection = Nothing

        End With
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oLang As Xml.XmlDocument
        oLang = GetLanguageFile("")
        oLang = Nothing
    End Sub

    Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim oLang As Xml.XmlDocument

        oLang = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLang, "DCR_STEP_1")
        uc_DI5_NavigationBar1.diprop_SetForms = garrDCRForms
        SetNavigationBarText(oLang, uc_DI5_NavigationBar1)
        Dim ToolTip1 As New System.Windows.Forms.ToolTip
        With ToolTip1
            .SetToolTip(Me.btnopen, GetLngStringValue(oLang, "BROWSE"))
        End With
        SetSelectionList(oLang, DI5_SelectionList)
        SetSelectionList(oLang, DI5_SelectionList)

        oLang = Nothing
    End Sub
    Private Sub setselection()
        DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
    End Sub
#End Region

#Region "Connect to Database"

    ''' <summary>
    ''' Returns False, the default, when nothing is selected; otherwise it always returns True,
    ''' whatever ChangeDatabase finds.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim bConnect As Boolean = True
        Dim strDBpath As String = ""
        If DI5_SelectionList.diprop_GetSelectedItems = "" Then
            Exit Function
        End If
        ' Joins with no separator, so mFilePath must already end in a slash: "/data/" and
        ' "ref.mdb" give "/data/ref.mdb".
        strDBpath = mFilePath & DI5_SelectionList.diprop_GetSelectedItems
        ' Keeps the full path in the global gsOrgDatabase before the database is opened.
        gsOrgDatabase = strDBpath
        Call ChangeDatabase(DBLocation.offline, Trim(strDBpath))

        Return bConnect
    End Function
#End Region

#Region "Check DBAvailability"
    Private Function isDatabaseAvailable() As Boolean

        Dim dv As DataView
        Dim dr() As DataRow
        Dim oQueryBase As Queries.QueryBase
        Try
            ' Counts the database as available only when a selected name exists and DbName is not
            ' empty.
            If goUserSelection_DCR.SelectedDbName IsNot Nothing AndAlso goUserSelection_DCR.DbName.Length > 0 Then
                dv = ExecuteMethod_DCR("GetLanguageName", New Object() {False})


                'To check if Selected Language is available in selected database
                If dv.Table.Select("Language_Name = '" & DE_Module.gsDBLngName & "'").Length = 0 Then
                    ' Falls back to the row marked as default, storing its name and its code with
                    ' an underscore, e.g. "en" becomes "_en"; with no default row both values stay
                    ' unchanged.
                    dr = dv.Table.Select("Language_Default = true")
                    If dr.Length > 0 Then
                        DE_Module.gsDBLngName = CStr(dr(0).Item("Language_Name"))
                        goUserSelection_DCR.DefaultLanguage = CStr("_" & dr(0).Item("Language_Code"))
                    End If
                Else
                    ' The current language exists in this database, so the application's own
                    ' language code is used.
                    goUserSelection_DCR.DefaultLanguage = "_" & AppGeneral.gsAppLngCode
                End If

                isDatabaseAvailable = True
            Else
                isDatabaseAvailable = False
            End If
        Catch ex As Exception
            isDatabaseAvailable = False
            ' Any failure while querying languages reports the file as invalid and returns False.
            Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        Finally
            oQueryBase = Nothing
            'To dispose any open connection
            AppGeneral.goDBConnection_DCR.Dispose()
            AppGeneral.goDBConnection_DCR = Nothing
            dv = Nothing
        End Try

    End Function
#End Region

End Class
