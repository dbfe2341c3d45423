' Implements the first step of the map wizard, where the user chooses a folder and a single
' template file (".tpl") to work on. The constructor and the Activated handler prepare the
' controls. The folder combo box, the browse button and the selection list keep the chosen folder
' and file in step. The Next button and navigation-bar jumps both go through ConnectDatabase.
' ConnectDatabase validates the chosen file, copies it to a fixed temp path and opens goMap_DB on
' that copy, recording both paths in shared globals that the later wizard forms rely on.
Imports DI5_DB
Imports system.io
Imports DI5_MessageBox.frmMessage

Public Class frmMap_Select
    Inherits RTLForm
    ''' <summary>
    ''' Folder-plus-file prefix that ConnectDatabase prepends to the selected item; it is rebuilt on
    ''' each combo change and stays empty if the combo text is blank.
    ''' </summary>
    Private mFilePath As String = ""
    ''' <summary>
    ''' While False, DINav_FormSelection_Changed ignores navigation events, so selections raised
    ''' during setup or during a revert do not start a connection.
    ''' </summary>
    Private mbFormLoad As Boolean

    Public Sub New()
        InitializeComponent()
        ' Mirrors the form, toolbar, navigation bar, caption bar, selection list and path panel
        ' only when the global right-to-left flag is set.
        If gbRTL Then
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Me.DI5_SelectionList.diprop_RTL = gbRTL
            SetRightToLeft(Me.DI5_SelectionList)

            PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)
        End If
    End Sub

    ''' <summary>
    ''' Runs on every activation, not only on first show, so preferences, toolbar state and
    ''' navigation buttons are reapplied each time the user returns to this step.
    ''' </summary>
    Private Sub frmMap_Select_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        mbFormLoad = False

        ApplyUserPreferences()
        Me.DI5_SelectionList.diprop_MultiSelect = False
        Me.DI5_SelectionList.diprop_Extension = ".tpl"

        ' The template MRU list is loaded only while no source file has been chosen, so returning
        ' to this step after connecting leaves the combo as it is.
        If gsMap_SrcDatabasePath Is Nothing OrElse gsMap_SrcDatabasePath = "" Then
            Call GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFilePath)
        End If

        SetDEToolBar(DI5_ToolBar1)
        EnableDisableToolBar()
        setselection()

        ' This is the first step, so Finish and Previous stay disabled and only Next, Cancel and
        ' direct form selection can move on.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False

        mbFormLoad = True
    End Sub
    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        ' Any exception below is swallowed; because mFilePath is cleared first, a failure before
        ' the assignment leaves it empty.
        mFilePath = ""
        Try
            SetMRU(MRU_KEY.MRU_TEMPLATES, cmbFilePath.Text, cmbFilePath, False)
            If cmbFilePath.Text <> "" Then
                Me.DI5_SelectionList.diprop_Address = cmbFilePath.Text
                mFilePath = cmbFilePath.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        With FolderBrowserDialog
            ' The dialog starts in the default database folder, falling back to the main form's
            ' template save directory.
            .SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
            If .ShowDialog() = DialogResult.OK Then
                ' Passing True adds the picked folder to the MRU combo, and the list is then
                ' pointed at the combo's resulting text.
                SetMRU(MRU_KEY.MRU_TEMPLATES, .SelectedPath, cmbFilePath, True)
                Me.DI5_SelectionList.diprop_Address = cmbFilePath.Text
            End If
        End With
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' A blank or whitespace-only folder path makes Next do nothing.
        If Len(Trim(cmbFilePath.Text)) = 0 Then Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        If ConnectDatabase() Then
            'gsMap_SrcDatabasePath stores path of original user selected file
            'gsMap_TempDatabasePath stores path of Temp file
            gsMap_CurrentFile = System.IO.Path.GetFileName(gsMap_SrcDatabasePath)
            SetMainFormText()
            ' Moves to the form that follows this one in garrMAPForms.
            FindAndDisplayThisAppForm("MAP", GetNavigationForm(garrMAPForms, Me.Name, "NEXT"))
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then
            CancelApplication()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If mbFormLoad Then
            If ConnectDatabase() Then
                'gsMap_SrcDatabasePath stores path of original user selected file
                'gsMap_TempDatabasePath stores path of Temp file
                gsMap_CurrentFile = System.IO.Path.GetFileName(gsMap_SrcDatabasePath)
                SetMainFormText()
                FindAndDisplayThisAppForm("MAP", sFormName)
            Else
                ' Connection failed, so the navigation bar is set back to this form with
                ' mbFormLoad off; otherwise that change would re-enter this handler and try to
                ' connect again.
                mbFormLoad = False
                uc_DI5_NavigationBar1.diprop_SelectedItem = "frmMap_Select"
                mbFormLoad = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches off the listed toolbar buttons, which do not apply on a file-selection step, and
    ''' calls the loader only after every flag is set.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.OrderUDC, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.FillTable, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SelectLayer, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomOut, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.dibtn_ZoomIn, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.EditCopyMapSetting, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)
        ' Always opens the temp copy as an MS Access database, so the original file chosen by the
        ' user is never opened directly.
        goMap_DB = New DI5_DB.DataBase(DBServerType.MsAccess, gsMap_TempDatabasePath, "DB_PASSWORD_PLACEHOLDER", "", "")
    End Sub

    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        btnOpen.Width = 25
        btnOpen.Height = 21
        Dim xmlDoc As Xml.XmlDocument
        ' One language document drives the toolbar, navigation bar, caption and selection-list
        ' texts, and it is released when they are done.
        xmlDoc = GetLanguageFile("")
        SetToolBarText(xmlDoc, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = garrMAPForms
        SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "MAP_STEP_1")
        SetSelectionList(xmlDoc, Me.DI5_SelectionList)
        xmlDoc = Nothing
    End Sub
    Private Sub setselection()
        Me.DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        Me.DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
    End Sub
    ''' <summary>
    ''' Returns True only after the file is validated, copied and opened, or when it is already the
    ''' connected source. It returns False with a message for an empty selection, an invalid file or
    ''' a copy error, and in those cases it leaves gsMap_SrcDatabasePath empty or unchanged.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean

        ' Only the explicit early returns give False; every path whose copy step succeeds
        ' returns True.
        ConnectDatabase = True

        'If no database is selected then exit
        If Me.DI5_SelectionList.diprop_GetSelectedItems() = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing)
            Return False
        End If

        '> Already Connected....
        If Not IsNothing(gsMap_SrcDatabasePath) Then
            If gsMap_SrcDatabasePath <> "" Then
                ' Reselecting the connected file skips the copy, so edits already made in the temp
                ' copy are kept.
                If gsMap_SrcDatabasePath = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems Then
                    Return True
                End If
            End If
        End If

        '> set source database path
        gsMap_SrcDatabasePath = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems  'Store path of user selected File
        ' The temp name is fixed, so each new connection overwrites the previous working copy.
        gsMap_TempDatabasePath = gsFldrTemp & "/Map_Temp.tpl"

        'Check if selected file is of proper database type -DIV5.0
        If IsGaltaRio5Database(gsMap_SrcDatabasePath) = False Then
            ' The source path is cleared so that the next attempt is not treated as already
            ' connected.
            ShowMsg(MessageStrings.Invalid_file_format, Msg_IconType.Question, Msg_ButtonType.OK, True, Nothing)
            gsMap_SrcDatabasePath = ""
            Return False
        End If

        'Copy The file to temp folder so as to replace & delete existing file
        '> If the file is read only replace the file
        Try
            ' The current map connection is dropped first, because the temp copy it uses is about
            ' to be deleted and replaced.
            Map_Removeconnection()
            gsMap_SrcDatabasePath = mFilePath & Me.DI5_SelectionList.diprop_GetSelectedItems

            If File.Exists(gsMap_TempDatabasePath) Then
                ' Clearing attributes lets File.Delete succeed even when an earlier copy kept a
                ' read-only flag from its source.
                File.SetAttributes(gsMap_TempDatabasePath, FileAttributes.Normal)
                File.Delete(gsMap_TempDatabasePath)
                File.Copy(gsMap_SrcDatabasePath, gsMap_TempDatabasePath)
            Else
                'Copy The file to temp folder
                File.Copy(gsMap_SrcDatabasePath, gsMap_TempDatabasePath)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
            ' The connection is already removed, so no source stays chosen.
            gsMap_SrcDatabasePath = ""
            Return False
        End Try

        'connect database
        ChangeDatabase(DBLocation.offline, Trim(gsMap_TempDatabasePath))
    End Function
    ''' <summary>
    ''' Closes this wizard's tab, drops the map connection and resets geMapLink so no map session
    ''' stays active.
    ''' </summary>
    Private Sub CancelApplication()
        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        Map_Removeconnection()
        geMapLink = MapLink.NoneType
    End Sub
End Class
