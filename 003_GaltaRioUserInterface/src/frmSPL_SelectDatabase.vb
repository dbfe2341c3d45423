' Lets the user pick a source file for the SPL wizard's first step, choosing either a database
' (.mdb) or a template (.tpl) from a folder. The radio buttons set the file extension and which
' recently-used folder list (0 or 1) fills cmbFile. The chosen folder feeds DI5_SelectionList1,
' which lists the matching files. On Next, or on jumping to another step, copyToTemp copies the
' selected file to a fixed temp path and records its path in AppGeneral.gsSPL_TemplateFile. Later
' steps share that path, goSPL_SrcDB and the gbSPL_* flags through AppGeneral; navigation
' continues only while gsSPL_TemplateFile is non-empty.
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports System.Windows.Forms.Form
Imports System.Xml

Public Class frmSPL_SelectDatabase
    Inherits RTLForm

    ''' <summary>
    ''' Fixed working copy of the chosen source file; every copy that copyToTemp makes deletes and
    ''' overwrites it.
    ''' </summary>
    Private msFilename As String = AppGeneral.gsFldrTemp & "/SPL_Template.mdb"

    ''' <summary>
    ''' In right-to-left mode the form and each custom control are mirrored, and the selection list
    ''' and combo panel are also switched to right-to-left.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        If AppGeneral.gbRTL = True Then
            Call AppGeneral2.SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            Me.DI5_SelectionList1.diprop_RTL = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList1)
            Me.PCombo.Mirrored = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(PCombo)
        End If
    End Sub

    ''' <summary>
    ''' Starts every visit with no recorded file, so the first Next always copies, and with the
    ''' database option and its recent-folder list (index 0).
    ''' </summary>
    Private Sub frmSPL_load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        AppGeneral.gsSPL_TemplateFile = ""
        RdDatabase.Checked = True
        AppGeneral.gbSPL_DatabaseChanged = True
        If Me.RdDatabase.Checked Then
            AppGeneral2.GetMRU(0, cmbFile)
        Else
            AppGeneral2.GetMRU(1, cmbFile)
        End If

        ' This is the first step of the wizard, so Previous is turned off, and so is Finish.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>
    ''' Runs on each activation, so font, language texts and layout are applied again whenever the
    ''' user returns to this tab; the wait cursor covers that work.
    ''' </summary>
    Private Sub frmSPL_SelectDatabase_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.WaitCursor


        '-----Apply language settings and language resource file 
        Call Me.ApplyUserPreferences()
        Call SetControlGradientEffect(PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' copyToTemp clears gsSPL_TemplateFile when the copy fails, so the empty check keeps the user
    ''' on this step after an error.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If DI5_SelectionList1.diprop_GetSelectedItems.Length > 0 Then
            copyToTemp()
            If AppGeneral.gsSPL_TemplateFile <> "" Then
                AppGeneral.FindAndDisplayThisAppForm("SPL", AppGeneral.GetNavigationForm(AppGeneral.garrSPLForms, Me.Name, "NEXT"))
            End If
        Else
            'No selection => File Name is not entered, then give always error message of file is not selected
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Selecting this same form does nothing; for another form, a missing selection or a failed
    ''' copy sets the navigation bar back to this form, so it never shows a step that was not
    ''' opened.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName.ToLower <> Me.Name.ToLower Then
            If Me.DI5_SelectionList1.diprop_GetSelectedItems.Length > 0 Then
                copyToTemp()
                If AppGeneral.gsSPL_TemplateFile <> "" Then
                    AppGeneral.FindAndDisplayThisAppForm("SPL", sFormName)
                Else
                    uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
                End If
            Else
                'No selection => File Name is not entered then give only error message if file name is not selected
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only an OK answer closes anything: it removes whichever main tab is selected.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim oMsgBtn As DI5_MessageBox.frmMessage.Msg_Buttons

        oMsgBtn = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
        If oMsgBtn = DI5_MessageBox.frmMessage.Msg_Buttons.OK Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Language strings come from the XML file returned by GetLanguageFile; any lookup or layout
    ''' error inside the Try is shown and the rest of the settings are skipped.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oXmlDoc As XmlDocument

        '-----Apply Font
        Call AppGeneral2.ApplyFont(Me)
        oXmlDoc = AppGeneral2.GetLanguageFile("")
        Try
            '-----Apply Caption texts
            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oXmlDoc, "DSR_STEP_1")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            '-----Apply Navigation Bar Settings
            uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrSPLForms

            Call AppGeneral.SetNavigationBarText(oXmlDoc, uc_DI5_NavigationBar1)

            '-----Apply Selection List
            'Code for changing the Combo Size
            Bopen.Size = New Size(25, 21)
            ' Fits the combo and browse button into PCombo, e.g. PCombo width 300 gives cmbFile
            ' 300 - 25 - 6 = 269, and the button starts 3 pixels after it, leaving 3 pixels spare
            ' at the right.
            Me.cmbFile.Width = Me.PCombo.Width - Me.Bopen.Width - 6
            Me.cmbFile.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            Me.Bopen.Left = Me.cmbFile.Left + cmbFile.Width + 3
            Me.Bopen.Anchor = AnchorStyles.Right Or AnchorStyles.Top


            lbl_Database.Text = AppGeneral2.GetLngStringValue(oXmlDoc, "DATABASE")
            lbl_Template.Text = AppGeneral2.GetLngStringValue(oXmlDoc, "TEMPLATE")

            ' Places the database radio button 100 pixels right of the template label, with its
            ' label 3 pixels further on.
            Me.RdDatabase.Left = Me.lbl_Template.Left + Me.lbl_Template.Width + 100
            Me.lbl_Database.Left = Me.RdDatabase.Left + Me.RdDatabase.Width + 3
            ' Static keeps one ToolTip per form instance, so repeated activations reuse it instead
            ' of creating a new one each time.
            Static ToolTip1 As New ToolTip()
            With ToolTip1
                .SetToolTip(Bopen, AppGeneral2.GetLngStringValue(oXmlDoc, "BROWSE"))
            End With

            AppGeneral.SetSelectionList(oXmlDoc, DI5_SelectionList1)

            ' Only one file can be picked, so diprop_GetSelectedItems gives a single name that can
            ' be joined to the folder path.
            DI5_SelectionList1.diprop_MultiSelect = False

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            oXmlDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A folder chosen from the combo is saved to the recent list matching the checked option, and
    ''' the selection list is pointed at it; with neither option checked nothing changes.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        AppGeneral.gsVLD_TemplateFile = ""
        If Me.Rdtemplate.Checked Then
            DI5_SelectionList1.diprop_Extension = ".tpl"
            AppGeneral2.SetMRU(1, cmbFile.Text, cmbFile, False)

        ElseIf Me.RdDatabase.Checked Then
            DI5_SelectionList1.diprop_Extension = ".mdb"
            AppGeneral2.SetMRU(0, cmbFile.Text, cmbFile, False)
        Else
            Exit Sub
        End If
        Try
            DI5_SelectionList1.diprop_Address = cmbFile.Text
            ' Builds folder and file with "/", e.g. folder C:/Data and file a.mdb give
            ' C:/Data/a.mdb.
            AppGeneral.gsVLD_TemplateFile = cmbFile.Text & "/" & DI5_SelectionList1.diprop_GetSelectedItems

        Catch ex As Exception
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Switching option reloads the combo from that option's recent list and lists that folder's
    ''' .mdb files.
    ''' </summary>
    Private Sub RdDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdDatabase.Click
        AppGeneral.gbIMP_SelectedDatabase = True
        DI5_SelectionList1.diprop_Extension = ".mdb"
        Try
            AppGeneral2.GetMRU(0, cmbFile)
            DI5_SelectionList1.diprop_Address = cmbFile.Text
        Catch ex As Exception
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    Private Sub RdTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdtemplate.Click
        DI5_SelectionList1.diprop_Extension = ".tpl"
        Try
            AppGeneral2.GetMRU(1, cmbFile)
            DI5_SelectionList1.diprop_Address = cmbFile.Text
        Catch ex As Exception
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The browse dialog starts in the default database folder, with the main form's template save
    ''' dialog's initial directory passed in as well.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bopen.Click
        With AppGeneral.gfrmMain.FldrBrwDlg
            .SelectedPath = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.gfrmMain.savetplFile.InitialDirectory)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If Me.RdDatabase.Checked Then
                    AppGeneral2.SetMRU(0, .SelectedPath, cmbFile, True)
                Else
                    AppGeneral2.SetMRU(1, .SelectedPath, cmbFile, True)
                End If

                ' The first item of the refreshed recent list becomes the folder shown and listed.
                cmbFile.Text = cmbFile.Items(0)

                Try
                    DI5_SelectionList1.diprop_Address = cmbFile.Text
                Catch ex As Exception
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking checks that the file is in the expected database format; a failed check
    ''' clears the selection, so Next then asks for a file name.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        If DI5_SelectionList1.diprop_GetSelectedItems <> "" Then
            If Not AppGeneral2.IsGaltaRio5Database(cmbFile.Text & "/" & DI5_SelectionList1.diprop_GetSelectedItems) Then
                DI5_SelectionList1.diprop_ClearSelectedItems = True
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies only when the chosen folder/file path differs, ignoring case, from the recorded one;
    ''' choosing the same file again keeps the existing copy and the current flags.
    ''' </summary>
    Private Sub copyToTemp()
        If AppGeneral.gsSPL_TemplateFile.ToLower = (cmbFile.Text & "/" & DI5_SelectionList1.diprop_GetSelectedItems).ToLower Then
        Else
            ' Recorded before the copy, and cleared again if the copy throws so a later call
            ' with the same path copies again.
            AppGeneral.gsSPL_TemplateFile = cmbFile.Text & "/" & DI5_SelectionList1.diprop_GetSelectedItems

            If System.IO.File.Exists(AppGeneral.gsSPL_TemplateFile) Then
                Try
                    ' The open source database is disposed first, since the temp copy it may be
                    ' using is deleted and replaced next.
                    If Not IsNothing(AppGeneral.goSPL_SrcDB) Then
                        AppGeneral.goSPL_SrcDB.Dispose()
                        AppGeneral.goSPL_SrcDB = Nothing
                    End If
                    If System.IO.File.Exists(msFilename) Then
                        System.IO.File.Delete(msFilename)
                    End If
                    System.IO.File.Copy(AppGeneral.gsSPL_TemplateFile, msFilename)
                    ' Resets the copy's attributes to Normal, so a read-only source still yields a
                    ' writable working copy.
                    Call System.IO.File.SetAttributes(msFilename, IO.FileAttributes.Normal)

                Catch ex As Exception
                    AppGeneral.gsSPL_TemplateFile = ""
                    AppGeneral.ShowErrorMessage(ex)
                End Try
            End If

            ' Both flags are set after any new selection, even when no file exists at that path,
            ' so later steps reload from the new file.
            AppGeneral.gbSPL_DatabaseChanged = True
            AppGeneral.gbSPL_StartSpellCheck = True

        End If
       
    End Sub

End Class
