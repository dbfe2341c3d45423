Option Strict Off
Option Explicit On 
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibRTL
Imports Microsoft.VisualBasic
Imports System.Xml
Public Class frmSelectTemplate
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Mirrors chkRegistry.Checked; set only in its CheckedChanged handler.
    ''' </summary>
    Dim mbUseReg As Boolean = False
    Dim msExtenstion As String
    Dim msDBFilename As String = "" 'To check the file getting changed or not

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub Frm_SelectSPSS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        AppGeneral.goFrmMain.Cursor = Cursors.Default
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' Preferences are reapplied on activation only when the main file has changed; otherwise
        ' the form keeps its current state.
        If Not AppGeneral.gbMainDBChanged Then
            Exit Sub
        Else
            ApplyUserPreferences()
        End If
    End Sub

    Private Sub Frm_SelectTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False

        'Default selection
        rbnDatabase.Checked = True
        ' The radio handlers are bound to Click, not CheckedChanged, so setting Checked in code
        ' does not run them; this call is what sets msExtenstion to ".mdb" at start.
        RdDatabase_CheckedChanged(Nothing, Nothing)

        Try
            ' MRU folders are loaded only when gsDAAppPath is set; otherwise the combo starts
            ' empty.
            If AppGeneral.gsDAAppPath.Length > 0 Then
                'Fill combobox with the file names in the selected folder
                If rbnTemplate.Checked Then
                    ucDI5SelectionList.diprop_Extension = ".tpl"
                    Call AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_TEMPLATES, cmbFile, False)
                ElseIf rbnDatabase.Checked Then
                    ucDI5SelectionList.diprop_Extension = ".mdb"
                    Call AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, cmbFile, False)
                Else
                    Exit Sub
                End If
                If Not cmbFile.Text = "" Then
                    ucDI5SelectionList.diprop_Address = cmbFile.Text
                End If
            End If
        Catch ex As Exception
            ' Any error while loading is shown, and the form stays open with whatever was filled
            ' so far.
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        'Check for the presence of the file selected and try to save the values.
        'If the Save and check file name is true then fetch the default value
        If SaveAndCheckFilename(True) Then

            ' Runs before navigation so the modal default values dialog is answered before the
            ' next form appears.
            GetDefaultValueForMultipleFiles() 'This method decides wheher the new Default value form is to be displayed or not.
            'If no new file is selected (if the previous file itself is selected again), then the default form should not be 
            'shown again and again.
            Dim stText As String
            stText = AppGeneral.GetNavigationForm(AppGeneral.gsSPSFormsArray, Me.Name, "NEXT")
            AppGeneral.FindAndDisplayThisAppForm(stText)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        Dim stText As String
        stText = AppGeneral.GetNavigationForm(AppGeneral.gsSPSFormsArray, Me.Name, "PREV")
        AppGeneral.FindAndDisplayThisAppForm(stText)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        Dim bDirectGoto As Boolean 'True- DirectGoto, false- gotocombo.
        If Not sFormName = Me.Name Then
            'If goto is selected, turn on the flag
            If Not sFormName.ToUpper = "FRMSELECTSPSS" Then
                bDirectGoto = True
            End If
            'Checks for the file name selection.
            If SaveAndCheckFilename(bDirectGoto) Then
                GetDefaultValueForMultipleFiles()
                AppGeneral.FindAndDisplayThisAppForm(sFormName)
            Else
                'Direct goto should be enabled if you are not selecting any file
                If bDirectGoto Then
                    ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
                    ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Else
                    AppGeneral.FindAndDisplayThisAppForm(sFormName)
                End If
            End If
        End If
    End Sub

    Private Sub chkRegistry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged
        If chkRegistry.Checked Then
            'Clear the file or folders
            AppGeneral.gsMainDatabaseFile = ""
            ucDI5SelectionList.diprop_Address = ""
            ucDI5SelectionList.diprop_ClearSelectedItems = True
            'Disable all the control if this flag is true
            cmbFile.Enabled = False
            btnDB.Enabled = False
            ucDI5SelectionList.Enabled = False
            mbUseReg = True
        Else
            mbUseReg = False
            cmbFile.Enabled = True
            btnDB.Enabled = True
            ucDI5SelectionList.Enabled = True
            If rbnTemplate.Checked Then
                ucDI5SelectionList.diprop_Extension = ".tpl"
                Call AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_TEMPLATES, cmbFile, False)
            ElseIf rbnDatabase.Checked Then
                ucDI5SelectionList.diprop_Extension = ".mdb"
                Call AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, cmbFile, False)
            End If
            If Not cmbFile.Text = "" Then
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
            ' The combo text alone never equals folder & "/" & item, so the next
            ' SaveAndCheckFilename with the box unchecked counts as a change.
            AppGeneral.gsMainDatabaseFile = cmbFile.Text
        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        'Fill the list with the selected file names if the folder change
        If IO.Directory.Exists(cmbFile.Text) And Not chkRegistry.Checked Then
            If rbnTemplate.Checked Then
                ucDI5SelectionList.diprop_Extension = ".tpl"
                Call AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_TEMPLATES, cmbFile.Text, cmbFile, False, False)
            ElseIf rbnDatabase.Checked Then
                ucDI5SelectionList.diprop_Extension = ".mdb"
                Call AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False, False)
            End If
            If Not cmbFile.Text = "" Then
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
        End If

    End Sub

    Private Sub cmd_DB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDB.Click
        With dlgfld
            ' The dialog opens at gsDataFldrpath when one is set.
            If AppGeneral.gsDataFldrpath.Length > 0 Then .SelectedPath = AppGeneral.gsDataFldrpath
            If .ShowDialog() = DialogResult.OK Then
                If AppGeneral.gsDAAppPath.Length > 0 Then
                    'Make the Combo of MRU
                    If rbnTemplate.Checked Then
                        ucDI5SelectionList.diprop_Extension = ".tpl"
                        Call AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_TEMPLATES, .SelectedPath, cmbFile, True, False)
                    ElseIf rbnDatabase.Checked Then
                        ucDI5SelectionList.diprop_Extension = ".mdb"
                        Call AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True, False)
                    End If
                    If Not cmbFile.Text = "" Then
                        ucDI5SelectionList.diprop_Address = cmbFile.Text
                    End If
                Else
                    ' Without gsDAAppPath no MRU is kept, so the folder goes straight into the
                    ' combo.
                    cmbFile.Items.Add(.SelectedPath)
                    ' On a DropDownList combo, setting Text selects the matching item, which
                    ' raises SelectedIndexChanged and loads that folder into the list. Items.Add
                    ' does not skip a folder already in the combo.
                    cmbFile.Text = .SelectedPath
                End If
            End If
        End With
    End Sub


    Private Sub RdDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnDatabase.Click, rbnTemplate.Click
        'Change the default extension here. 
        If IO.Directory.Exists(cmbFile.Text) And Not chkRegistry.Checked Then
            If rbnTemplate.Checked Then
                ucDI5SelectionList.diprop_Extension = ".tpl"
                Call AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_TEMPLATES, cmbFile, False)
            ElseIf rbnDatabase.Checked Then
                ucDI5SelectionList.diprop_Extension = ".mdb"
                Call AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_DATABASES, cmbFile, False)
            End If
            If Not cmbFile.Text = "" Then
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
        End If
        If rbnDatabase.Checked Then
            msExtenstion = ".mdb"
        ElseIf rbnTemplate.Checked Then
            msExtenstion = ".tpl"
        End If

    End Sub

    Public Sub ApplyUserPreferences()
        Dim o As XmlDocument = AppGeneral.GetLanguageFile

        'Caption bar is the same for all screens. Therefore, retreive it from  first screen in SPSForms
        ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.gsSPSFormsArray(1, 1)

        AppGeneral.SetToolBarText(o, ucDI5ToolBar)
        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        'Generic selection list control
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        ucDI5SelectionList.diprop_MultiSelect = False
        AppGeneral.SetSelectionList(o, ucDI5SelectionList)

        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' The registry option stays unavailable when no registry path is known.
        If AppGeneral.gsRegPath.Length = 0 Then
            chkRegistry.Enabled = False
        End If

        Static oToolTip As New ToolTip
        oToolTip.SetToolTip(btnDB, "Browse")

        Call ApplylanguageSettings(o)

    End Sub

    ''' <summary>
    ''' Branch order matters: the registry branches come first, so with the box checked the list
    ''' selection is never looked at. The file path is folder &amp; "/" &amp; item, e.g. "/data"
    ''' and "a.mdb" give "/data/a.mdb". Any path that reaches End Function returns False.
    ''' </summary>
    Private Function SaveAndCheckFilename(ByVal bShowMsg As Boolean) As Boolean
        'Concat folder path and database name.
        'If exists then change the global variable
        If IO.File.Exists(AppGeneral.gsRegPath) And chkRegistry.Checked And AppGeneral.gsMainDatabaseFile.Length = 0 Then
            AppGeneral.gsMainDatabaseFile = AppGeneral.gsRegPath
            AppGeneral.gbMainDBChanged = True
            Return True
        ElseIf AppGeneral.gsMainDatabaseFile.Length > 0 And chkRegistry.Checked Then
            Return True
        ElseIf ucDI5SelectionList.diprop_GetSelectedItems = "" Then

            If bShowMsg Then AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTER_FILENAME, CType(1, DI5_MessageBox.frmMessage.Msg_IconType), CType(1, DI5_MessageBox.frmMessage.Msg_ButtonType), True, Nothing)
            AppGeneral.gbMainDBChanged = True
            AppGeneral.gsMainDatabaseFile = ""
            Return False
        ElseIf Not AppGeneral.gsMainDatabaseFile = cmbFile.Text & "/" & ucDI5SelectionList.diprop_GetSelectedItems Then
            AppGeneral.gbMainDBChanged = True

            If mbUseReg Then
                AppGeneral.gsMainDatabaseFile = AppGeneral.gsRegPath
            Else
                'If no database (data or template) file is 
                'selected, user should be able to Goto to next form
                If Not mbUseReg Or "" <> ucDI5SelectionList.diprop_GetSelectedItems Then
                    AppGeneral.gsMainDatabaseFile = cmbFile.Text & "/" & ucDI5SelectionList.diprop_GetSelectedItems
                    Return True
                Else
                    If bShowMsg Then AppGeneral.ShowMsg(AppGeneral.geMessageStrings.ENTER_FILENAME, CType(1, DI5_MessageBox.frmMessage.Msg_IconType), CType(1, DI5_MessageBox.frmMessage.Msg_ButtonType), True, Nothing)
                    AppGeneral.gsMainDatabaseFile = ""

                    AppGeneral.gbMainDBChanged = True
                    Return False
                End If
            End If
        Else
            ' Same file as last time: no change is flagged, and it passes only if the file still
            ' exists on disk.
            AppGeneral.gbMainDBChanged = False
            If IO.File.Exists(AppGeneral.gsMainDatabaseFile) Then
                Return True
            Else
            End If
        End If
    End Function

    ''' <summary>
    ''' Shows the default values dialog only in multiple-files mode.
    ''' </summary>
    Private Sub GetDefaultValueForMultipleFiles()
        'Check for the Multiple files flag. If multiple files is true then ,
        If AppGeneral.gbMultipleFiles Then

            'If file is changed or the file name is different,
            If AppGeneral.gbFileChanged Or Not (msDBFilename = AppGeneral.gsMainDatabaseFile) Then
                'Store the file name to the varibale for checking later
                msDBFilename = AppGeneral.gsMainDatabaseFile
                Dim ofrmDefaultValue As New frmDefaultValues()
                ofrmDefaultValue.prp_ResetDefaultValues = True
                ofrmDefaultValue.ShowDialog()
                ofrmDefaultValue.Dispose()
                ofrmDefaultValue = Nothing

            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub ApplylanguageSettings(ByRef xmlLngFile As XmlDocument)
        Static oToolTip As New ToolTip()
        Call AppGeneral.SetNavigationBarText(xmlLngFile, Me.ucDI5NavigationBar)

        oToolTip.SetToolTip(Me.btnDB, AppGeneral.GetLngStringValue(xmlLngFile, "BROWSE"))
        chkRegistry.Text = AppGeneral.GetLngStringValue(xmlLngFile, "USEREGISTRY")

        rbnDatabase.Text = AppGeneral.GetLngStringValue(xmlLngFile, "DATABASE")
        rbnTemplate.Text = AppGeneral.GetLngStringValue(xmlLngFile, "TEMPLATE")

        ' Only these four controls are switched here; pnlCombo is mirrored in the designer.
        If AppGeneral.RTL Then
            cmbFile.RightToLeft = RightToLeft.Yes
            rbnDatabase.RightToLeft = RightToLeft.Yes
            rbnTemplate.RightToLeft = RightToLeft.Yes
            lblUseRegistry.RightToLeft = RightToLeft.Yes
        End If
    End Sub

End Class
