' Lets the user choose a folder and one .htm file as the DAD file, and only leaves this wizard
' step once that file exists. The folder comes from the recent-folder combo or the folder browser
' and is kept in gsDADFilePath. The selection list is pointed at that folder with an .htm
' extension. On Next or a jump from the navigation bar, ValidateDADSelection joins the folder and
' the selected name into gsDADFileName, and the main window title then shows that file's name.
' Clicks in the list are stored in mSelectedAVL, which the Information toolbar button uses to open
' an info dialog.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports DI5_MessageBox.frmMessage

Public Class frmSelectDAD

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Variable Declerations"
    ''' <summary>
    ''' Last value reported by ClickAVL. It stays empty until an item is clicked, which keeps the
    ''' Information button from opening anything.
    ''' </summary>
    Private mSelectedAVL As String = ""
#End Region

#Region "Form Events"

    Private Sub frmSelectDAD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Finish is switched off on this step; its click handler below does nothing.
        ucDI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        ucDI5_SelectionList.diprop_Extension = ".htm"
        ' If filling the combo from the HTML recent list leaves text in it, the selection list
        ' opens on that folder at once.
        GetMRU(MRU_KEY.MRU_HTML, cmbFile, True)
        If cmbFile.Text <> "" Then
            ucDI5_SelectionList.diprop_Address = cmbFile.Text
        End If
    End Sub

    Private Sub frmSelectDAD_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Preferences are reapplied when no DAD file is chosen yet or gbSpssFilechanged is False.
        ' Or evaluates both sides, unlike OrElse.
        If gsDADFileName = "" Or Not gbSpssFilechanged Then
            ApplyUserPreferences()
        End If
        ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5_NavigationBar1.DINav_Next_Clicked
        If ValidateDADSelection() Then
            goFrmMain.Text = "DX DAD-" & System.IO.Path.GetFileName(gsDADFileName)
            FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"), Me)
        Else
            ' Resets the navigation bar to this form, so it does not show a step that was never
            ' opened.
            ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5_NavigationBar1.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName = Me.Name Then
            Exit Sub
        End If
        ' Choosing this same form again is ignored above. Any other target must first pass file
        ' validation.
        If ValidateDADSelection() Then
            If sFormName = "frmDefault" Then
                ' Going to frmDefault also requires the template form held at oFormsArray(1) to
                ' save and accept its file name; otherwise a warning shows and the user stays
                ' here.
                If Not CType(oFormsArray(1), frmSelectTemplate).SaveAndCheckFilename(False) Then
                    ShowMsg(MessageStrings.Select_Database, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                    ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name
                    Exit Sub
                End If
            End If
            goFrmMain.Text = "DX DAD-" & System.IO.Path.GetFileName(gsDADFileName)
            FindAndDisplayThisAppForm(sFormName, Me)
        Else
            ucDI5_NavigationBar1.diprop_SelectedItem = Me.Name
            Exit Sub
        End If
    End Sub
    Private Function ValidateDADSelection() As Boolean
        ' Re-checks only when the folder plus selected name differs from the stored file. An
        ' unchanged name passes without a new File.Exists test. With nothing selected, the path
        ' ends in "/", which File.Exists reports as missing.
        If gsDADFileName <> (gsDADFilePath & "/" & ucDI5_SelectionList.diprop_GetSelectedItems) Then
            gsDADFileName = gsDADFilePath & "/" & ucDI5_SelectionList.diprop_GetSelectedItems
            If Not File.Exists(gsDADFileName) Then
                ShowMsg(MessageStrings.Enter_FileName, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                ' Clearing the name means the next call compares against an empty string, which
                ' always differs, so the file is tested again.
                gsDADFileName = ""
                goFrmMain.Text = "DX DAD"
                ValidateDADSelection = False
            Else
                ValidateDADSelection = True
            End If
        Else
            ValidateDADSelection = True
        End If
    End Function
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        ucDI5_SelectionList.diprop_Extension = ".htm"
        SetMRU(MRU_KEY.MRU_HTML, cmbFile.Text, cmbFile, False, True)
        ' This folder is what ValidateDADSelection and the Information button build their paths
        ' from.
        gsDADFilePath = cmbFile.Text
        If cmbFile.Text <> "" Then
            ucDI5_SelectionList.diprop_Address = cmbFile.Text
        Else
            ucDI5_SelectionList.diprop_Address = ""
        End If
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With folderBrwDialog1
            ' The dialog starts in gsDADDataFldrpath only when that folder exists.
            If IO.Directory.Exists(gsDADDataFldrpath) Then
                .SelectedPath = gsDADDataFldrpath
            End If
            If .ShowDialog() = DialogResult.OK Then
                gsDADFilePath = .SelectedPath
                ucDI5_SelectionList.diprop_Extension = ".htm"
                SetMRU(MRU_KEY.MRU_HTML, .SelectedPath, cmbFile, True, True)
            End If
        End With
    End Sub
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5_ToolBar1.DI_ToolBar_Button_Clicked
        Dim sFileNme As String
        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.Information_button
                sFileNme = gsDADFilePath & "/" & mSelectedAVL
                ' Under Option Strict Off, a nonzero Length counts as True. For example, with
                ' folder C:\Data and nothing clicked, the path is "C:\Data/" and Length is 0, so
                ' no dialog opens.
                If File.Exists(sFileNme) AndAlso mSelectedAVL.Length Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim frmInfo As New frmInfo
                    frmInfo.DADFile = sFileNme
                    frmInfo.ShowDialog()
                    ' The cursor is restored only after the modal dialog closes.
                    Me.Cursor = Cursors.Default
                End If
        End Select
    End Sub
    Private Sub DI5_SelectionList_ClickAVL(ByVal selValue As String) Handles ucDI5_SelectionList.ClickAVL
        mSelectedAVL = selValue
    End Sub
#End Region

#Region "Support Procedures"

    Sub ApplyUserPreferences()
        ucDI5_CaptionBar.diprop_CaptionLeft = sSPSFormsArray(0, 1)
        ' disable all toolbars 
        disableAllToolBarButtons(ucDI5_ToolBar1)
        ' After everything is disabled, only the Information button is turned back on before the
        ' buttons are loaded.
        SetToolBar(ucDI5_ToolBar1)
        ' Single selection matches ValidateDADSelection, which joins exactly one selected name
        ' onto the folder path.
        ucDI5_SelectionList.diprop_MultiSelect = False
        SetSelectionList(Nothing, ucDI5_SelectionList)
        makeNavigationCombo(ucDI5_NavigationBar1)
    End Sub
    Sub SetToolBar(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub


#End Region

End Class
