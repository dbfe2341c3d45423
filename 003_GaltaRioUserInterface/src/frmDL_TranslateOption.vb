' First step of the DL translation wizard: the user chooses to translate interface strings (.xml),
' a template (.tpl) or a database (.mdb), picks a folder and a file, and the chosen file is copied
' into the temp folder before moving on. The option-button handlers set
' AppGeneral.gDL_TranslationType, the file filter and the MRU list, and clear the shared
' AppGeneral path and language globals when the type changes. Next, or choosing a form on the
' navigation bar, runs set_values, which validates the selection and calls get_file, which then
' calls copy_file. Navigation proceeds only if set_values returns True. A NEW interface-string
' operation needs no source file, so the file controls are disabled and nothing is copied.
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.Utility


Public Class frmDL_TranslateOption

    ''' <summary>
    ''' Full source path (folder, "/", file name) built by get_file and read by copy_file, so
    ''' get_file must run before copy_file.
    ''' </summary>
    Private mSelectedFilePath As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' In right-to-left mode the toolbar, navigation bar, panel and selection list are mirrored
        ' as soon as the designer has built the controls; ApplyUserPreferences repeats this on
        ' every activation.
        If AppGeneral.gbRTL Then
            AppGeneral2.SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            Pnl1.Mirrored = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(Me.Pnl1)
            AppGeneral2.SetRightToLeft(Me.DI5_SelectionList)
        End If

    End Sub

#Region " Enumeration "
    '------------------
    Enum TranslationType
        ''' <summary>
        ''' These numeric values are what is stored in AppGeneral.gDL_TranslationType and compared
        ''' by the handlers on this form.
        ''' </summary>
        InterfaceString = 0
        Template = 1
        Database = 2
    End Enum
    '------------------

#End Region

#Region " Form Common Events "

    Private Sub frmDL_TranslateOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call AppGeneral.disableAllToolBarButtons(Me.DI5_ToolBar1)
        AppGeneral.Init_DL_Objects()
        ' Checking this option fires optInterfaceString_CheckedChanged, which sets the .xml
        ' filter; globals are cleared there only if the stored type was different, so an earlier
        ' interface-string selection survives the reload.
        optInterfaceString.Checked = True
        ' Finish stays disabled because its handler does nothing on this step.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub

    Private Sub frmDL_TranslateOption_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' DoEvents lets pending paint messages run before the wait cursor is shown and preferences
        ' are reapplied.
        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        ' A NEW interface-string operation has no source file, so only the new language name is
        ' set; otherwise the folder combobox is refilled from the MRU list, but only while
        ' gdL_selectedFile is Nothing.
        If Not (AppGeneral.gDL_TranslationType = TranslationType.InterfaceString And AppGeneral.gsCurrentDL_Operation = "NEW") Then
            If AppGeneral.gdL_selectedFile Is Nothing And AppGeneral.gdL_selectedFile = "" Then
                AppGeneral2.GetMRU(Me.findMruKey, Me.cmbFile)
            End If
        ElseIf AppGeneral.gDL_TranslationType = TranslationType.InterfaceString And AppGeneral.gsCurrentDL_Operation = "NEW" Then
            AppGeneral.gdl_NewLanguage = "New Language"
        End If

        Me.DI5_SelectionList.diprop_MultiSelect = False
        Me.DI5_SelectionList.diprop_gradColor_1 = DE_Module.goGradColor_1
        Me.DI5_SelectionList.diprop_gradColor_2 = DE_Module.goGradColor_2
        Me.DI5_SelectionList.diprop_gradColor_bg = DE_Module.goGradColor_bg
        DE_Module.SetControlGradientEffect(Me.PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        ' On failure the user stays on this form and only the main form caption is refreshed; on
        ' success the next form is taken from the garrDLForms order.
        If Me.set_values() Then
            AppGeneral.FindAndDisplayThisAppForm("DL", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDLForms, Me.Name, "NEXT")))
        Else
            AppGeneral2.SetMainFormText()
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        Dim nReply As DI5_MessageBox.frmMessage.Msg_Buttons

        ' Yes closes the whole wizard by removing its tab from the main form; No leaves everything
        ' unchanged.
        nReply = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If nReply = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then

            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)

        Else

            Exit Sub

        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        'Do nothing
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        'Do nothing
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Choosing this same form needs no validation. If validation fails, the navigation bar
        ' selection is set back to this form so it matches what is shown.
        If sFormName <> "frmDL_TranslateOption" Then
            If Me.set_values() Then
                AppGeneral.FindAndDisplayThisAppForm("DL", sFormName)
            Else
                AppGeneral2.SetMainFormText()
                uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDL_TranslateOption"
            End If
        End If
    End Sub

    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim loXmlDoc As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        Try
            If AppGeneral.gbRTL Then
                Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
                Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
                Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
                Me.Pnl1.Mirrored = AppGeneral.gbRTL
                AppGeneral2.SetRightToLeft(Me.Pnl1)
                Me.DI5_SelectionList.diprop_RTL = AppGeneral.gbRTL
                AppGeneral2.SetRightToLeft(Me.DI5_SelectionList)
            End If

            'Change Form Name
            Me.Text = "Template - Manage Indicators"

            ' Set left Caption
            Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(loXmlDoc, "DL_STEP_1")
            Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""


            'Set Navigationbar
            Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDLForms
            AppGeneral.SetNavigationBarText(loXmlDoc, Me.uc_DI5_NavigationBar1)

            'Changing Lable's text
            Me.lbl_Template.Text = AppGeneral2.GetLngStringValue(loXmlDoc, "TEMPLATE")
            Me.lbl_InterfaceString.Text = AppGeneral2.GetLngStringValue(loXmlDoc, "INTERFACESTRING")
            Me.lbl_Database.Text = AppGeneral2.GetLngStringValue(loXmlDoc, "DATABASE")
            Me.lblFile.Text = AppGeneral2.GetLngStringValue(loXmlDoc, "SELECTFILE")

            ' Set combobox and Button Width and Heigth

            Me.cmdFile.Width = 25
            Me.cmdFile.Height = 21
            ' The combobox starts 7 pixels right of its label and ends 15 pixels before the browse
            ' button, e.g. a label at Left 10 with Width 80 and the button at 400 give Left 97 and
            ' Width 288; the right anchor lets it grow with the form.
            Me.cmbFile.Left = Me.lblFile.Left + lblFile.Width + 7
            Me.cmbFile.Width = Me.cmdFile.Left - Me.cmbFile.Left - 15
            Me.cmbFile.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right

            ' Aligning option buttons and labels
            Me.lbl_InterfaceString.Left = Me.optInterfaceString.Left + Me.optInterfaceString.Width + 2
            ' Each label sits 2 pixels after its option button and the next option button 100
            ' pixels after the previous label, so longer translated captions push the later
            ' options to the right.
            Me.optTemplate.Left = Me.lbl_InterfaceString.Left + Me.lbl_InterfaceString.Width + 100
            Me.lbl_Template.Left = Me.optTemplate.Left + Me.optTemplate.Width + 2
            Me.optDatabase.Left = Me.lbl_Template.Left + Me.lbl_Template.Width + 100
            Me.lbl_Database.Left = Me.optDatabase.Left + Me.optDatabase.Width + 2

            Me.lblFile.Font = New Font(Me.lblFile.Font.FontFamily, Me.lblFile.Font.Size, FontStyle.Bold)

            'DI5_SelectionList Properties
            AppGeneral.SetSelectionList(loXmlDoc, Me.DI5_SelectionList)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' Drops the language document reference whether or not applying the strings failed.
            loXmlDoc = Nothing
        End Try
    End Sub

#End Region

#Region " Radio Button Selection "

    Private Sub optInterfaceString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInterfaceString.CheckedChanged
        ' CheckedChanged also fires when a button is unchecked, so work is done only for the newly
        ' checked one.
        If optInterfaceString.Checked Then

            Me.DI5_SelectionList.diprop_Extension = ".xml"

            ' The type is compared before gDL_TranslationType is updated, so the combobox and
            ' globals are cleared only on a real change of type; re-checking the same type keeps
            ' the earlier selection.
            If AppGeneral.gDL_TranslationType <> TranslationType.InterfaceString Then
                cmbFile.Items.Clear()
                Call clearGlobalVairable()
                If AppGeneral.gsCurrentDL_Operation <> "NEW" Then
                    AppGeneral.gDL_xmlLanguage_file = ""
                End If
            End If

            AppGeneral.gDL_TranslationType = TranslationType.InterfaceString

            ' A NEW interface-string operation builds a language from scratch, so every
            ' file-selection control is disabled and the list address is emptied.
            If AppGeneral.gsCurrentDL_Operation = "NEW" Then

                Me.lblFile.Enabled = False
                Me.cmbFile.Enabled = False
                Me.cmdFile.Enabled = False
                Me.DI5_SelectionList.Enabled = False
                Me.DI5_SelectionList.diprop_Address = ""

            Else

                Call make_control_visible()

            End If

        End If

        Me.DI5_SelectionList.diprop_Extension = ".xml"

    End Sub

    Private Sub optTemplate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTemplate.CheckedChanged
        If optTemplate.Checked Then
            ' Same rule as for interface strings: switching from another type discards the folder
            ' list and the copied-file globals.
            If AppGeneral.gDL_TranslationType <> TranslationType.Template Then
                cmbFile.Items.Clear()
                Call clearGlobalVairable()
            End If
            ' Only .tpl files are listed, and findMruKey now yields MRU_TEMPLATES for the
            ' combobox.
            Me.DI5_SelectionList.diprop_Extension = ".tpl"
            AppGeneral.gDL_TranslationType = TranslationType.Template

            Call make_control_visible()

        End If
    End Sub

    Private Sub optDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDatabase.CheckedChanged

        If optDatabase.Checked Then

            If AppGeneral.gDL_TranslationType <> TranslationType.Database Then
                cmbFile.Items.Clear()
                Call clearGlobalVairable()
            End If


            ' Only .mdb files are listed; make_control_visible then reloads the database MRU
            ' folders.
            Me.DI5_SelectionList.diprop_Extension = ".mdb"

            AppGeneral.gDL_TranslationType = TranslationType.Database

            Call make_control_visible()

        End If

    End Sub

#End Region

#Region " Main Form Controls Events "

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged

        ' gdL_lastSelectedPath holds the folder accepted by the last successful set_values, so
        ' reselecting that folder keeps the copied file and language globals; any other folder
        ' discards them.
        If Me.cmbFile.Text = AppGeneral.gdL_lastSelectedPath Then Exit Sub
        Call clearGlobalVairable()
        AppGeneral.gdL_lastSelectedPath = ""
        AppGeneral.gdL_selectedFile = ""


        Try

            ' Setting the address lists the folder's files; a path that throws is reported as an
            ' invalid selection. The folder is also stored in the MRU list for the current type.
            Me.DI5_SelectionList.diprop_Address = cmbFile.Text
            AppGeneral2.SetMRU(Me.findMruKey(), Me.cmbFile.Text, Me.cmbFile, False)

        Catch ex As Exception
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try

    End Sub

    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        ' Any source database object from an earlier selection is disposed before a new folder is
        ' chosen.
        If Not AppGeneral.gDL_SrcDB Is Nothing Then
            AppGeneral.gDL_SrcDB.Dispose()
        End If

        With FolderBrowserDialog1
            ' The dialog opens at the default database folder.
            .SelectedPath = CStr(AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, .SelectedPath))
            If .ShowDialog() = DialogResult.OK Then
                ' After the folder is recorded in the MRU list, the list address is taken from
                ' cmbFile.Text rather than from the dialog.
                AppGeneral2.SetMRU(Me.findMruKey(), .SelectedPath, Me.cmbFile, True)
                Try

                    Me.DI5_SelectionList.diprop_Address = cmbFile.Text

                Catch ex As Exception
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try

            End If
        End With

    End Sub

    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        ' Only template and database files are checked on double-click, using folder & "/" & file.
        ' A file that IsGaltaRio5Database rejects is deselected, so a following Next reports a
        ' missing file name.
        If Not AppGeneral.gDL_TranslationType = TranslationType.InterfaceString AndAlso Not Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
            If Not AppGeneral2.IsGaltaRio5Database(Me.cmbFile.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems) Then
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Me.DI5_SelectionList.diprop_ClearSelectedItems = True
            End If
        End If
    End Sub

#End Region

#Region " Private Functions "


    ''' <summary>
    ''' Returns True when the wizard may leave this form. It rejects an empty selection unless the
    ''' operation is a NEW interface-string one, copies the file only when nothing has been copied
    ''' yet or the selection differs from gdL_selectedFile, and records the accepted folder.
    ''' </summary>
    Private Function set_values() As Boolean

        ' Cleared first so that a failed validation leaves no accepted folder for
        ' cmbFile_SelectedIndexChanged to compare against.
        AppGeneral.gdL_lastSelectedPath = ""

        If Not (AppGeneral.gDL_TranslationType = TranslationType.InterfaceString And AppGeneral.gsCurrentDL_Operation = "NEW") And Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
            If AppGeneral.gDL_TranslationType = TranslationType.InterfaceString Then
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Else
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
            Return False
        End If

        If AppGeneral.gDL_TranslationType <> TranslationType.InterfaceString Then
            ' copy_file empties gDL_newCopiedFile when copying fails, so the check after get_file
            ' is how a failed copy stops navigation.
            If AppGeneral.gDL_newCopiedFile = "" Or (AppGeneral.gdL_selectedFile <> Me.DI5_SelectionList.diprop_GetSelectedItems) Then
                Call clearGlobalVairable()
                Call get_file(Me.cmbFile.Text)
                If AppGeneral.gDL_newCopiedFile = "" Then Return False
            End If

            AppGeneral.gdL_lastSelectedPath = Me.cmbFile.Text

        Else    ' ISString and operation <> "NEW"

            If AppGeneral.gsCurrentDL_Operation <> "NEW" Then

                ' Interface-string files must also pass the file-name check; their copy's path is
                ' then held in gDL_xmlLanguage_file.
                Dim oDIFilename As New DI5_FileNameCheck.DI5_FileNameCheck
                oDIFilename.FileName = Me.DI5_SelectionList.diprop_GetSelectedItems
                If oDIFilename.IsFileNameValid Then

                    If AppGeneral.gDL_xmlLanguage_file = "" Or AppGeneral.gDL_xmlLanguage_file Is Nothing Or (AppGeneral.gdL_selectedFile <> Me.DI5_SelectionList.diprop_GetSelectedItems) Then
                        Call clearGlobalVairable()
                        Call get_file(Me.cmbFile.Text)
                        If AppGeneral.gDL_xmlLanguage_file = "" Then Return False
                    End If
                Else
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
                oDIFilename = Nothing

                AppGeneral.gdL_lastSelectedPath = Me.cmbFile.Text
            End If
        End If
        ' Reached for a NEW interface-string operation without any copy, as nothing has to be
        ' selected there.
        AppGeneral2.SetMainFormText()
        Return True
    End Function

    ''' <summary>
    ''' Clears the language pair, records the selected name, builds mSelectedFilePath and calls
    ''' copy_file while advancing the status-bar progress bar. Example: folder C:\Lang and file
    ''' Strings.xml give C:\Lang/Strings.xml.
    ''' </summary>
    Private Sub get_file(ByVal filepath As String)

        AppGeneral.gDL_trglng = ""
        AppGeneral.gDL_srclng = ""

        Dim IsValid As Boolean = True

        AppGeneral.SetProgressbar(0, 4)

        Me.Cursor = Cursors.WaitCursor


        If AppGeneral.gDL_TranslationType = TranslationType.InterfaceString Then
            Dim oDIFilename As New DI5_FileNameCheck.DI5_FileNameCheck
            oDIFilename.FileName = Me.DI5_SelectionList.diprop_GetSelectedItems
            IsValid = oDIFilename.IsFileNameValid
        End If
        ' gdL_selectedFile is what set_values compares the list selection against to decide
        ' whether a fresh copy is needed.
        AppGeneral.gdL_selectedFile = Me.DI5_SelectionList.diprop_GetSelectedItems
        mSelectedFilePath = filepath & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
        AppGeneral.goStatusBar.progressBar.Value = 2
        Call copy_file()
        AppGeneral.goStatusBar.progressBar.Value = 3
        ' The progress bar is hidden once the copy step is over, whether the copy succeeded or
        ' not.
        AppGeneral.goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub copy_file()

        Dim fi As New FileInfo(mSelectedFilePath)

        Dim FinalPath As String
        ' Interface-string files keep their own name, so .../Strings.xml becomes
        ' gsFldrTemp/Strings.xml; databases and templates go to the fixed names Language_Temp.mdb
        ' or Language_Temp.tpl, each new copy replacing the last. Only one of the two path globals
        ' is filled; the other is cleared.
        If AppGeneral.gDL_TranslationType = TranslationType.InterfaceString Then
            AppGeneral.gDL_xmlLanguage_file = AppGeneral.gsFldrTemp & "/" & fi.Name
            AppGeneral.gDL_newCopiedFile = ""
            FinalPath = AppGeneral.gDL_xmlLanguage_file
        Else

            AppGeneral.gDL_xmlLanguage_file = ""
            AppGeneral.gDL_bDatabaseChange = False  'set to false if any new file is selected
            If AppGeneral.gDL_TranslationType = TranslationType.Database Then
                AppGeneral.gDL_newCopiedFile = AppGeneral.gsFldrTemp & "/" & "Language_Temp.mdb"
            Else
                AppGeneral.gDL_newCopiedFile = AppGeneral.gsFldrTemp & "/" & "Language_Temp.tpl"
            End If

            FinalPath = AppGeneral.gDL_newCopiedFile
        End If

        fi = Nothing

        Try

            ' An existing target is set to Normal first because File.Copy will not overwrite a
            ' read-only file.
            If File.Exists(FinalPath) Then
                File.SetAttributes(FinalPath, FileAttributes.Normal)
                File.Copy(mSelectedFilePath, FinalPath, True)
            Else
                File.Copy(mSelectedFilePath, FinalPath)
            End If

            ' The copy carries the source file's attributes, so it is set to Normal again to leave
            ' a writable working file.
            File.SetAttributes(FinalPath, FileAttributes.Normal)

        Catch ex As Exception
            ' Emptying both paths is how set_values learns that the copy failed.
            AppGeneral.gDL_newCopiedFile = ""
            AppGeneral.gDL_xmlLanguage_file = ""
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the file controls, drops any interface-string file path, empties the list and
    ''' reloads the combobox with the MRU folders for the current type.
    ''' </summary>
    Private Sub make_control_visible()
        Me.lblFile.Enabled = True
        Me.cmbFile.Enabled = True
        Me.cmdFile.Enabled = True
        AppGeneral.gDL_xmlLanguage_file = ""
        Me.DI5_SelectionList.Enabled = True
        Me.DI5_SelectionList.diprop_Address = ""
        AppGeneral2.GetMRU(Me.findMruKey(), Me.cmbFile)
    End Sub

    ''' <summary>
    ''' Resets the copied-file paths, language pair and new language name held in AppGeneral; called
    ''' when the type, folder or selected file changes so values from an earlier selection are not
    ''' passed on.
    ''' </summary>
    Private Sub clearGlobalVairable()
        AppGeneral.gDL_xmlLanguage_file = ""
        AppGeneral.gDL_newCopiedFile = ""

        AppGeneral.gDL_srclng = ""
        AppGeneral.gDL_trglng = ""
        AppGeneral.gdL_NewLanguage = ""
    End Sub

    ''' <summary>
    ''' Maps the checked option to an MRU list: database to MRU_DATABASES, template to
    ''' MRU_TEMPLATES, and interface strings, the fallback, to MRU_SPREADSHEETS.
    ''' </summary>
    Private Function findMruKey() As AppGeneral2.MRU_KEY
        If optDatabase.Checked Then
            Return AppGeneral2.MRU_KEY.MRU_DATABASES
        ElseIf optTemplate.Checked Then
            Return AppGeneral2.MRU_KEY.MRU_TEMPLATES
        Else
            Return AppGeneral2.MRU_KEY.MRU_SPREADSHEETS
        End If
    End Function
#End Region

End Class
