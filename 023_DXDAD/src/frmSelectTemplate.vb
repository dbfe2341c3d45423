' A wizard page where the user picks the main database: a .mdb database or .tpl template chosen
' from a folder, or the file at gsRegPath when the registry box is ticked. The radio buttons set
' the file extension and the MRU list. The folder combo and the browse button feed the selection
' list's address, and chkRegistry turns those folder controls off. SaveAndCheckFilename turns the
' choice into gsMainDatabaseFile and gbMainDBChanged, and moving Next or to frmDefault happens
' only when it returns True.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing.Printing

Public Class frmSelectTemplate
    Inherits System.Windows.Forms.Form

#Region "Constructor and Load event"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

    ''' <summary>
    ''' Mirrors chkRegistry and is set only in its CheckedChanged handler; SaveAndCheckFilename
    ''' reads it to choose between gsRegPath and a folder path.
    ''' </summary>
    Private bUseReg As Boolean = False
    ''' <summary>
    ''' Extension filter for the selection list, ".mdb" or ".tpl"; it stays Nothing until
    ''' RdDatabase_CheckedChanged runs, which Load forces.
    ''' </summary>
    Private msExtenstion As String

    Private Sub frmSelectTemplate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation so the navigation bar shows this form, and preferences are
        ' reapplied only when the main database has changed.
        ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name

        If gbMainDBChanged Then
            Me.ApplyUserPreferences()
        End If

    End Sub

    Private Sub Frm_SelectTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyUserPreferences()

        ucDI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        ' Setting Checked in code does not raise Click, which is the only event the radio handler
        ' listens to, so the handler is called directly to set msExtenstion.
        rbnDatabase.Checked = True
        RdDatabase_CheckedChanged(Nothing, Nothing)
        Try
            Me.ucDI5_SelectionList2.diprop_MultiSelect = False
            ' The MRU list is loaded only when an application path is known; rbnDatabase was just
            ' checked, so the database key is used here.
            If gsDAAppPath.Length > 0 Then
                GetMRU(GetMruKey, Me.cmbFile, False)
            End If
        Catch Ex As Exception
            MsgBox(Ex.ToString)
        End Try

    End Sub

#Region "     User-Defined Methods"
    ''' <summary>
    ''' Returns the correct MRU key based on what is selected
    ''' </summary>
    Private Function GetMruKey() As MRU_KEY
        ' If neither radio button is checked, the function ends with no Return and yields the
        ' enum's default value.
        If Me.rbnDatabase.Checked = True Then
            Return MRU_KEY.MRU_DATABASES

        ElseIf Me.rbnTemplate.Checked = True Then
            Return MRU_KEY.MRU_TEMPLATES

        End If

    End Function
#End Region

#Region "     Navigation Bar's - EventHandlers"

    '    The following four signals are routines are used to handle all serious form navigation
    '    Also, the "Cancel" event is handled locally here.  That is, to clean up memory space.
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5_NavigationBar1.DINav_Next_Clicked
        ' Next moves on only after the current choice is accepted and stored in
        ' gsMainDatabaseFile.
        If SaveAndCheckFilename() Then
            FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"), Me)
        End If
    End Sub
    'What happens when the cancel button is clicked?
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5_NavigationBar1.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub
    'What happens when the previous button is clicked?
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5_NavigationBar1.DINav_Previous_Clicked
        ' Previous moves back without validating the selection.
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub
    'What happens when the Finish button is clicked?
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5_NavigationBar1.DINav_Finish_Clicked

    End Sub
    'What happens when selections are changed
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5_NavigationBar1.DINav_FormSelection_Changed
        ' Choosing the current form does nothing. Only frmDefault needs a valid file first; if the
        ' file is not valid, Finish stays disabled.
        If sFormName <> Me.Name Then
            If sFormName = "frmDefault" Then

                If SaveAndCheckFilename() Then
                    FindAndDisplayThisAppForm(sFormName, Me)
                Else
                    ucDI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
                End If
            Else
                FindAndDisplayThisAppForm(sFormName, Me)
            End If
        End If
    End Sub
#End Region

#Region "     Other Control - Event Handlers"
    Private Sub chkRegistry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRegistry.CheckedChanged
        If Me.chkRegistry.Checked Then
            ' Clearing the main file makes SaveAndCheckFilename's first branch pick gsRegPath.
            gsMainDatabaseFile = ""
            ucDI5_SelectionList2.diprop_Address = ""
            ucDI5_SelectionList2.diprop_ClearSelectedItems = True
            cmbFile.Enabled = False
            btnDBBrowse.Enabled = False
            ucDI5_SelectionList2.Enabled = False
            bUseReg = True
        Else
            bUseReg = False
            cmbFile.Enabled = True
            btnDBBrowse.Enabled = True
            Me.ucDI5_SelectionList2.Enabled = True
            ' Holds only the folder path until SaveAndCheckFilename appends the selected item.
            gsMainDatabaseFile = cmbFile.Text
        End If
    End Sub
    'What happens when selections are changed
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        ' Only an existing folder in non-registry mode updates the list. The extension is set
        ' first so the list filters by the current file type, and the folder is recorded under
        ' that type's MRU key.
        If System.IO.Directory.Exists(Me.cmbFile.Text) And Me.chkRegistry.Checked = False Then
            ucDI5_SelectionList2.diprop_Extension = msExtenstion
            SetMRU(GetMruKey, Me.cmbFile.Text, Me.cmbFile, False, False)
            If Me.cmbFile.Text <> "" Then
                ucDI5_SelectionList2.diprop_Address = Me.cmbFile.Text
            End If
        End If
    End Sub
    'Used to select a path not defined in the dropdown
    Private Sub btnDBBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBBrowse.Click
        ' Starts the dialog at the stored data folder when there is one.
        If gsDataFldrpath.Length > 0 Then 'use the value in the registry
            folderBrwDialog1.SelectedPath = gsDataFldrpath
        End If

        If folderBrwDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Without an application path, no MRU is kept, so the folder is added to the combo by
            ' hand.
            If gsDAAppPath.Length > 0 Then
                SetMRU(Me.GetMruKey, folderBrwDialog1.SelectedPath, Me.cmbFile, True, False)
            Else
                cmbFile.Items.Add(folderBrwDialog1.SelectedPath)
                cmbFile.Text = folderBrwDialog1.SelectedPath
            End If

            If Me.cmbFile.Text <> "" Then
                ucDI5_SelectionList2.diprop_Address = Me.cmbFile.Text
            End If

        End If
    End Sub

    ''' <summary>
    ''' Bound to Click on both radio buttons rather than CheckedChanged, so it runs on user clicks
    ''' and on Load's direct call.
    ''' </summary>
    Private Sub RdDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnDatabase.Click, rbnTemplate.Click

        If Me.rbnDatabase.Checked = True Then
            msExtenstion = ".mdb"
        ElseIf Me.rbnTemplate.Checked = True Then
            msExtenstion = ".tpl"
        End If
        ' Reruns the combo handler so the list is refiltered with the new extension and the folder
        ' is stored under the new MRU key.
        Me.cmbFile_SelectedIndexChanged(Nothing, Nothing)

    End Sub

    Sub ApplyUserPreferences()
        ucDI5_CaptionBar.diprop_CaptionLeft = sSPSFormsArray(1, 1)
        disableAllToolBarButtons(Me.ucDI5_ToolBar1)

        Me.ucDI5_SelectionList2.diprop_MultiSelect = False

        SetSelectionList(Nothing, ucDI5_SelectionList2)


        makeNavigationCombo(ucDI5_NavigationBar1)
        ' With no registry path there is nothing to fall back on, so the registry option is
        ' disabled.
        If gsRegPath.Length = 0 Then
            Me.chkRegistry.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the selected database or template file as the main database file
    ''' </summary>
    Public Function SaveAndCheckFilename(Optional ByVal bShowMsg As Boolean = True) As Boolean
        'If the registry file exists, use it.
        If File.Exists(gsRegPath) And chkRegistry.Checked And (gsMainDatabaseFile.Length = 0) Then
            ' Reached when the registry box is ticked, the registry file exists and no main file
            ' is set yet, for example right after chkRegistry was checked.
            gsMainDatabaseFile = gsRegPath
            gbMainDBChanged = True
            Return True
        ElseIf gsMainDatabaseFile.Length > 0 And chkRegistry.Checked = True Then
            ' In registry mode an already set main file is accepted without checking that it
            ' exists.
            Return True
        ElseIf Me.ucDI5_SelectionList2.diprop_GetSelectedItems = "" Then
            ' Passing bShowMsg False makes the check silent, for callers that only want the
            ' result.
            If bShowMsg Then
                ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
            Return False
        End If

            'Otherwise, use a new MDB or tpl.
        If gsMainDatabaseFile <> cmbFile.Text & "/" & ucDI5_SelectionList2.diprop_GetSelectedItems Then

            'If dataBase or template filename changed, Set the new DAdatabase filename.
            gbMainDBChanged = True
                'Create file path
                If bUseReg Then
                    gsMainDatabaseFile = gsRegPath
                Else
                    If (Not bUseReg) Or (Me.ucDI5_SelectionList2.diprop_GetSelectedItems <> "") Then
                        ' The path is built with a forward slash, so folder "C:\Data" and item
                        ' "a.mdb" give "C:\Data/a.mdb", which is then compared on later calls.
                        gsMainDatabaseFile = cmbFile.Text & "/" & ucDI5_SelectionList2.diprop_GetSelectedItems
                        Return True
                    Else
                        If bShowMsg Then
                            ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        End If
                        Return False
                    End If
                End If
        Else
            ' An unchanged choice clears the flag so Activated does not reapply preferences. The
            ' result is True only when the file is present; otherwise the function ends with its
            ' default False.
            gbMainDBChanged = False
            'Check if the file exists
            If File.Exists(gsMainDatabaseFile) Then
                Return True
            End If
        End If

    End Function

#End Region

End Class
