' Lets the user pick a source database (.mdb) or template (.tpl) for the MDO steps and opens a
' working copy of it. The two radio buttons set the file extension shown in DI5_SelectionList and
' choose which MRU list fills cmbFilePath. Choosing a folder, from the combo or the browse button,
' points the list at that folder. When the user moves on with Next or the navigation combo,
' ConnectDatabase checks the chosen file and copies it to MD_Temp.tpl in the temp folder, and
' ChangeDatabase opens goMD_DB on that copy. The chosen path is kept in the shared
' gMD_SrcDatabasePath, so asking again for the same file skips the copy.
Option Strict Off
Option Explicit On

Imports DI_LibBAL
Imports DI5_MessageBox.frmMessage
Imports System.Xml

Public Class frmMDO_Select
    Inherits RTLForm

    'flag to indicate whether changing the combo box value 
    'is by form load
    Dim mbFormLoad As Boolean
    ''' <summary>
    ''' Holds the combo folder, a "/" and the list's selection. It is cleared on every combo change.
    ''' </summary>
    Dim mFilePath As String = ""

#Region "Form Events"
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mirrors the form and each custom control for right-to-left languages, setting each
        ' control's own diprop_RTL flag alongside AppGeneral2's layout calls.
        If gbRTL = True Then

            AppGeneral2.SetRTL(Me, True)
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList)
            PnlSelectPath.Mirrored = gbRTL
            AppGeneral2.SetRightToLeft(PnlSelectPath)
        End If

    End Sub

    ''' <summary>
    ''' Runs on every activation, so preferences, toolbar state and navigation buttons are applied
    ''' again each time the form comes back to the front. mbFormLoad stays False while this runs, so
    ''' navigation-bar changes caused by the setup do not try to connect, and it becomes True at the
    ''' end.
    ''' </summary>
    Private Sub frmMDO_Select_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        'set flag is form is loading.
        'This would determine whether or not to connect database
        mbFormLoad = False

        ApplyUserPreferences()

        'allow selection of single database only
        DI5_SelectionList.diprop_MultiSelect = False

        ' The MRU list is loaded only when no source database has been chosen yet. Once a path is
        ' set, the combo keeps its current contents.
        If (Not gMD_SrcDatabasePath Is Nothing) AndAlso gMD_SrcDatabasePath <> "" Then
            'added for linking
        Else
            'Retrieve MRU
            AppGeneral2.GetMRU(GetMruKey(), cmbFilePath)
        End If

        SetDEToolBar(Me.DI5_ToolBar1)   'set the tool bar for all DataEntry related forms

        Call EnableDisableToolBar()

        'for MDU no need to select the database again so next,prev,goto are disabled
        Call SetSelection()

        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False

        mbFormLoad = True

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' Nothing happens when the folder combo is empty or holds only spaces. On success the
        ' caption shows only the file name of the source path, and the form after this one in
        ' garrMDOForms is displayed. The cursor is restored whether or not the connection worked.
        If Len(Trim(cmbFilePath.Text)) <> 0 Then
            Me.Cursor = Cursors.WaitCursor
            geDBLocation = DBLocation.offline


            If ConnectDatabase() Then
                gsMD_CurrentFile = System.IO.Path.GetFileName(gMD_SrcDatabasePath)
                AppGeneral2.SetMainFormText()
                FindAndDisplayThisAppForm("MDO", GetNavigationForm(garrMDOForms, Me.Name, "NEXT"))
            End If

            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer closes the wizard.
        If ShowMsg(MessageStrings.Confirm_to_exit, _
                   Msg_IconType.Warning, _
                   Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then

            'Close the application without saving.
            CancelApplication()
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Acts only after Activated has finished. When the connection fails, the combo is put back
        ' on this form. mbFormLoad is dropped around that assignment so the change event it raises
        ' is ignored and does not try to connect again.
        If mbFormLoad = True Then
            'If no selection has been made and the user tries to traverse using the combo then
            'give a message and change back to the current selection ( "frmDT_Indicator").
            If ConnectDatabase() Then
                FindAndDisplayThisAppForm("MDO", sFormName)
            Else
                mbFormLoad = False
                Me.uc_DI5_NavigationBar1.diprop_SelectedItem = "frmMDO_Select"
                mbFormLoad = True
            End If
        End If
    End Sub

    Private Sub rbnDatabase_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnDatabase.CheckedChanged
        ' Fires both when the button becomes checked and when it becomes unchecked. Any exception
        ' from setting the list address is discarded rather than raised from the event.
        DI5_SelectionList.diprop_Extension = ".mdb"

        'retrieve MRU
        AppGeneral2.GetMRU(GetMruKey(), cmbFilePath)

        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
        Catch ex As Exception
        End Try

    End Sub

    Private Sub rbnTemplate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbnTemplate.CheckedChanged
        ' Same as the database handler but for templates, with its own MRU list.
        DI5_SelectionList.diprop_Extension = ".tpl"

        'retrieve MRU
        AppGeneral2.GetMRU(GetMruKey(), cmbFilePath)

        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cmbFilePath_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        ' mFilePath is reset first, so an empty combo or a failure further down leaves it blank
        ' rather than holding the previous folder.
        mFilePath = ""
        Try
            AppGeneral2.SetMRU(GetMruKey(), cmbFilePath.Text, cmbFilePath, False)

            If cmbFilePath.Text = "" Then Exit Sub
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            ' For example, folder "C:\Data" with "a.mdb" selected gives "C:\Data/a.mdb".
            mFilePath = cmbFilePath.Text + "/" + DI5_SelectionList.diprop_GetSelectedItems
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOpen.Click
        With Me.FolderBrowserDialog
            ' The dialog starts in the folder returned by GetDefaultFolders for databases, with
            ' the main form's template save folder passed in.
            .SelectedPath = CStr(AppGeneral2.GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory))
            ' On OK, the chosen folder goes into the MRU list for the current radio button and
            ' into the combo, and the list then shows whatever the combo now holds.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                'mRU
                AppGeneral2.SetMRU(GetMruKey(), .SelectedPath, cmbFilePath, True)

                DI5_SelectionList.diprop_Address = cmbFilePath.Text
            End If
        End With
    End Sub

#End Region

#Region "Mehtods"

    ''' <summary>
    ''' Picks the MRU list from the radio buttons. If neither is checked, the function ends without
    ''' Return and yields the enum's default value.
    ''' </summary>
    Private Function GetMruKey() As AppGeneral2.MRU_KEY
        If rbnDatabase.Checked = True Then
            Return AppGeneral2.MRU_KEY.MRU_DATABASES
        ElseIf rbnTemplate.Checked = True Then
            Return AppGeneral2.MRU_KEY.MRU_TEMPLATES
        End If
    End Function

    Private Sub EnableDisableToolBar()

        With Me.DI5_ToolBar1

            ' All button flags are set before diMet_LoadToolBarButtons, which is called once,
            ' after them.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnContentClassDetails, False) 'Disabled
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnContentClassSummary, False)  'Disabled
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnContentList, False)  'Disabled
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnhelp, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnRedo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_LoadToolBarButtons()

        End With

    End Sub

    ''' <summary>
    ''' Replaces goMD_DB with an Access connection on gMD_TempDatabasePath, which ConnectDatabase
    ''' sets before calling here.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)

        Dim oQuery As New DI5_DAQuery.Queries

        goMD_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gMD_TempDatabasePath, "<DB_PASSWORD>", "", "")

    End Sub

    Public Sub ApplyUserPreferences()
        Dim oLangDoc As XmlDocument
        AppGeneral2.ApplyFont(Me) 'apply font

        btnOpen.Width = 25
        btnOpen.Height = 21

        oLangDoc = AppGeneral2.GetLanguageFile("")
        Me.rbnTemplate.Text = AppGeneral2.GetLngStringValue(oLangDoc, "TEMPLATE")
        Me.rbnDatabase.Text = AppGeneral2.GetLngStringValue(oLangDoc, "DATABASE")

        Dim oToolTip As ToolTip = New ToolTip()
        oToolTip.SetToolTip(btnOpen, AppGeneral2.GetLngStringValue(oLangDoc, "BROWSE"))
        Dim g As Graphics = Me.rbnTemplate.CreateGraphics
        ' Places rbnDatabase 100 pixels past the measured width of the template caption. For
        ' example, Left 10 and a text width of 60 give 170, so a longer translation does not
        ' overlap. The Graphics object from CreateGraphics is disposed right after measuring.
        Me.rbnDatabase.Left = CInt(Me.rbnTemplate.Left + g.MeasureString(Me.rbnTemplate.Text, Me.rbnTemplate.Font).Width + 100)
        g.Dispose()
        g = Nothing

        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLangDoc, "MDO_STEP_1")

        'set toolbar button tooltips as well as text in menu items (View Menu)
        Call AppGeneral.SetToolBarText(oLangDoc, Me.DI5_ToolBar1)

        ' This is the same form list that the Next handler walks through.
        Me.uc_DI5_NavigationBar1.diprop_SetForms = garrMDOForms

        Call AppGeneral.SetNavigationBarText(oLangDoc, Me.uc_DI5_NavigationBar1)

        Call AppGeneral.SetSelectionList(oLangDoc, DI5_SelectionList)

        oLangDoc = Nothing
    End Sub
    Private Sub SetSelection()
        Me.DI5_SelectionList.diprop_gradColor_bg = DE_Module.goGradColor_bg
        Me.DI5_SelectionList.diprop_gradColor_1 = DE_Module.goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = DE_Module.goGradColor_2
    End Sub
    ''' <summary>
    ''' Returns True when goMD_DB is open on a copy of the selected file, or when that file is
    ''' already the source. Every failure returns False. The format and copy failures also blank
    ''' gMD_SrcDatabasePath, so the next attempt is not mistaken for an already opened file.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean


        Dim bretval As Boolean

        bretval = True

        ' An empty selection is refused before any shared state changes.
        If DI5_SelectionList.diprop_GetSelectedItems = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, Msg_IconType.Warning, Msg_ButtonType.YesNo, True, Nothing)
            Return False
        End If

        If Not IsNothing(gMD_SrcDatabasePath) Then
            If gMD_SrcDatabasePath <> "" Then
                ' Same file as the current source, so no copy is made and no new connection is
                ' opened.
                If gMD_SrcDatabasePath = (mFilePath + DI5_SelectionList.diprop_GetSelectedItems) Then
                    Return True
                End If
            End If
        End If

        gMD_SrcDatabasePath = (mFilePath + DI5_SelectionList.diprop_GetSelectedItems) 'define source of database path

        ' The working copy always has this fixed name, so each new selection replaces the previous
        ' copy.
        gMD_TempDatabasePath = gsFldrTemp + "/MD_Temp.tpl"

        ' The path is stored before the format check. On failure it is blanked so the early return
        ' above cannot match it.
        If Not AppGeneral2.IsGaltaRio5Database(gMD_SrcDatabasePath) Then
            ShowMsg(MessageStrings.Invalid_file_format, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
            gMD_SrcDatabasePath = ""
            Return False
        End If

        Try
            Init_MD_Objects()

            'if temp database exists
            If System.IO.File.Exists(gMD_TempDatabasePath) = True Then
                'delete temp database
                System.IO.File.SetAttributes(gMD_TempDatabasePath, IO.FileAttributes.Normal) 'file attribute selected check
                ' Attributes are reset first because File.Delete refuses a read-only file. The old
                ' copy is deleted because File.Copy without overwrite throws when the target
                ' exists.
                System.IO.File.Delete(gMD_TempDatabasePath) 'file deleted
                System.IO.File.Copy(gMD_SrcDatabasePath, gMD_TempDatabasePath)
            Else
                'temp database not exists then add file temp databse from saved database
                System.IO.File.Copy(gMD_SrcDatabasePath, gMD_TempDatabasePath)
            End If

        Catch ex As Exception
            ' A copy error is shown, and as the connection is already removed, no source stays
            ' chosen.
            MsgBox(ex.Message)
            gMD_SrcDatabasePath = ""
            Return False
        End Try

        ' Reached only after a successful copy.
        ChangeDatabase(DBLocation.offline, Trim(gMD_TempDatabasePath))
        Return bretval
    End Function

    ''' <summary>
    ''' Closes the main form's selected tab and then releases the MD connection, without asking
    ''' again; the confirmation happens in the Cancel handler.
    ''' </summary>
    Private Sub CancelApplication()

        gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        MD_Removeconnection()

    End Sub

#End Region

End Class
