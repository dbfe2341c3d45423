' A wizard step that picks the main database (.mdb) or template (.tpl) file from a folder, or uses
' the registry path instead, before moving on. The radio buttons set the file extension and which
' recent-files (MRU) list fills the folder combo. The combo or the folder browser gives the
' selection list the folder it lists files from. Next and form-selection changes call
' saveAndCheckFilename first, which sets the shared globals gsMainDatabaseFile and gbMainDBChanged
' and lets navigation go ahead only when it returns True. ApplyUserPreferences runs on both Load
' and Activated, so the language text and right-to-left layout are applied each time the form
' comes forward.
Imports System.IO
Public Class frmSelectTemplate

    Public Sub New()
        MyBase.New()

        Me.Mirrored = AppGeneral.RTL
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Follows chkRegistry's checked state and is set only in chkRegistry_CheckedChanged;
    ''' saveAndCheckFilename reads it to choose between the registry path and the selected file.
    ''' </summary>
    Private bUseReg As Boolean = False
    ''' <summary>
    ''' Holds ".mdb" or ".tpl" depending on the radio button, and is handed to the selection list as
    ''' its filter when the folder is refreshed.
    ''' </summary>
    Private msExtenstion As String

    Private Sub frmSelectTemplate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()
        If gbMainDBChanged Then
        End If
    End Sub

    Private Sub frmSelectTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()

        'Disable Next Button
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        ' Setting Checked in code does not raise Click, and the handler is wired only to Click, so
        ' it is called directly to set the ".mdb" extension.
        rbnDatabase.Checked = True
        RdDatabase_CheckedChanged(Nothing, Nothing)
        ucDI5SelectionList.diprop_MultiSelect = False
        Try
            If gsDAAppPath.Length > 0 Then
                ' The MRU list is loaded only when gsDAAppPath is set; since rbnDatabase was just
                ' checked, GetMruKey gives the databases list here.
                GetMRU(GetMruKey, cmbFile, False)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the MRU list from the radio buttons; if neither is checked, no branch returns and the
    ''' result is the enum's default value.
    ''' </summary>
    Private Function GetMruKey() As MRU_KEY
        If rbnDatabase.Checked = True Then
            Return MRU_KEY.MRU_DATABASES
        ElseIf rbnTemplate.Checked = True Then
            Return MRU_KEY.MRU_TEMPLATES
        End If
    End Function

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' Moving forward happens only when the selection is valid and has been stored in the
        ' globals.
        If saveAndCheckFilename() Then
            FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"), Me)
        End If
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' The compare ignores case, and choosing this same form does nothing; leaving it goes
        ' through the same check as Next.
        If sFormName.ToUpper <> Me.Name.ToUpper Then
            If Me.saveAndCheckFilename = True Then
                FindAndDisplayThisAppForm(sFormName, Me)
            Else
                ' When the check fails, the navigation bar button at index 2 is disabled and the
                ' form stays put.
                ucDI5NavigationBar.diprop_EnableButton(2) = False
            End If
        End If
    End Sub

    Private Sub chkRegistry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged
        'if the Registry option is selected clear the list of selected items.
        ' the Registry option is only applicable to the main database.
        If chkRegistry.Checked = True Then
            'force clear the databases list
            gsMainDatabaseFile = ""

            ' Registry mode: the folder and selection are cleared and the file controls are
            ' disabled, so saveAndCheckFilename can only take the registry branch.
            ucDI5SelectionList.diprop_Address = ""
            ucDI5SelectionList.diprop_ClearSelectedItems = True
            cmbFile.Enabled = False
            btnDB.Enabled = False
            ucDI5SelectionList.Enabled = False
            bUseReg = True
        Else
            bUseReg = False
            cmbFile.Enabled = True
            btnDB.Enabled = True
            ucDI5SelectionList.Enabled = True
            ' Leaving registry mode puts the combo text back as the main file, then reruns the
            ' combo handler to refill the list.
            gsMainDatabaseFile = cmbFile.Text
            cmbFile_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        ' Acts only for a folder that exists while registry mode is off; a typed path that does
        ' not exist leaves the list unchanged.
        If System.IO.Directory.Exists(cmbFile.Text) = True And chkRegistry.Checked = False Then
            ucDI5SelectionList.diprop_Extension = msExtenstion
            SetMRU(GetMruKey, cmbFile.Text, cmbFile, False, False)
            If cmbFile.Text = "" Then Exit Sub
            'Set the folder in which the files are stored
            ucDI5SelectionList.diprop_Address = cmbFile.Text
        End If
    End Sub

    Private Sub btnDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDB.Click
        With folderBrwDialog1
            ' The browser opens at the data folder when one is known.
            If gsDataFldrpath.Length > 0 Then
                .SelectedPath = gsDataFldrpath
            End If

            If .ShowDialog = DialogResult.OK Then
                ' Without an application path, the MRU store is skipped and the folder is just
                ' added to the combo directly.
                If gsDAAppPath.Length > 0 Then
                    SetMRU(GetMruKey(), .SelectedPath, cmbFile, True, False)
                Else
                    cmbFile.Items.Add(.SelectedPath)
                    cmbFile.Text = .SelectedPath
                End If

                'assign to selection list
                If cmbFile.Text = "" Then Exit Sub
                'Set the folder in which the files are stored
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
        End With
    End Sub
    ''' <summary>
    ''' Handles Click for both radio buttons: it changes the extension, then refreshes the list so
    ''' it shows only files of that type.
    ''' </summary>
    Private Sub RdDatabase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnDatabase.Click, rbnTemplate.Click

        If rbnDatabase.Checked Then
            msExtenstion = ".mdb"
        ElseIf rbnTemplate.Checked Then
            msExtenstion = ".tpl"
        End If
        cmbFile_SelectedIndexChanged(Nothing, Nothing)
    End Sub
#Region "Public Functions"
    Public Sub ApplyUserPreferences()
        Dim xmlDoc As System.Xml.XmlDocument = GetLanguageFile()
        ' Static keeps a single ToolTip for the form, so repeated calls from Activated reuse it
        ' rather than creating a new one each time.
        Static btn_ToolTip As New ToolTip

        ucDI5CaptionBar.diprop_CaptionLeft = sSPSFormsArray(2, 1)
        SetToolBarText(xmlDoc, ucDI5ToolBar)
        disableAllToolBarButtons(Me.ucDI5ToolBar)

        ucDI5SelectionList.diprop_MultiSelect = False
        SetSelectionList(xmlDoc, ucDI5SelectionList)
        makeNavigationCombo(ucDI5NavigationBar)
        SetNavigationBarText(xmlDoc, ucDI5NavigationBar)
        btn_ToolTip.SetToolTip(btnDB, GetLngStringValue(xmlDoc, "BROWSE"))

        chkRegistry.Text = GetLngStringValue(xmlDoc, "USEREGISTRY")
        rbnDatabase.Text = GetLngStringValue(xmlDoc, "DATABASE")
        rbnTemplate.Text = GetLngStringValue(xmlDoc, "TEMPLATE")

        pnlMain.Mirrored = RTL
        pnlSelectedFile.Mirrored = RTL
        pnlTop.Mirrored = RTL
        pnlCombo.Mirrored = RTL

        If RTL Then
            cmbFile.RightToLeft = Windows.Forms.RightToLeft.Yes
            rbnDatabase.RightToLeft = Windows.Forms.RightToLeft.Yes
            rbnTemplate.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblUseRegistry.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            cmbFile.RightToLeft = Windows.Forms.RightToLeft.No
            rbnDatabase.RightToLeft = Windows.Forms.RightToLeft.No
            rbnTemplate.RightToLeft = Windows.Forms.RightToLeft.No
            lblUseRegistry.RightToLeft = Windows.Forms.RightToLeft.No
        End If

        ' With no registry path, the registry option stays disabled; nothing in this method
        ' enables it again.
        If gsRegPath.Length = 0 Then
            chkRegistry.Enabled = False
        End If

        xmlDoc = Nothing
    End Sub
#End Region
#Region "Private Function saveAndCheckFilename()"
    ''' <summary>
    ''' The checks run in order: registry use first, then a required selection, then whether the
    ''' folder plus file differs from the stored main file. Reaching the end without a Return gives
    ''' False, Boolean's default.
    ''' </summary>
    Private Function saveAndCheckFilename() As Boolean
        'if the selected database is the same then skip the rest of the save
        If File.Exists(gsRegPath) And chkRegistry.Checked And gsMainDatabaseFile.Length = 0 Then
            gsMainDatabaseFile = gsRegPath
            gbMainDBChanged = True
            Return True
        End If

        ' In registry mode a main file is already set, so it is accepted as it is and the change
        ' flag is left alone.
        If gsMainDatabaseFile.Length > 0 And chkRegistry.Checked Then
            Return True
        End If

        'check that the file name has been specified
        If ucDI5SelectionList.diprop_GetSelectedItems = "" Then
            'ask the user to enter a file name
            ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True)
            Return False
        End If

        'check if main database has changed.
        If gsMainDatabaseFile <> cmbFile.Text & "/" & ucDI5SelectionList.diprop_GetSelectedItems Then
            'the user has selected another database
            'set a global variable to indicate change
            gbMainDBChanged = True
            If bUseReg = True Then
                'the value has been cleared from the user text box and need to be replaced again
                gsMainDatabaseFile = gsRegPath
            Else
                'make sure the "Registry indicator" is off.
                If bUseReg = True And ucDI5SelectionList.diprop_GetSelectedItems = "" Then
                    ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True)
                    Return False
                Else
                    ' The path is the folder plus the selected item, e.g. "/data" and "a.mdb"
                    ' give "/data/a.mdb".
                    gsMainDatabaseFile = cmbFile.Text & "/" & ucDI5SelectionList.diprop_GetSelectedItems
                    Return True
                End If

            End If
        Else
            ' The same file was picked again, so the change flag is cleared; True comes back only
            ' if the file exists, otherwise the function falls through to False.
            gbMainDBChanged = False
            If System.IO.File.Exists(gsMainDatabaseFile) Then
                Return True
            End If
        End If
    End Function
#End Region
End Class
