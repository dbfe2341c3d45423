' Lets the user pick a folder, from a recent-folders combo or a folder dialog, and one .htm file
' in a selection list, and stores the result in the shared globals gsHTML_Filepath and
' gsHTML_Filename. Both Next and jumping to another form first call getHtmlFile, so navigation
' goes ahead only when the combined path names an existing file. Load restores the last folder
' from the MRU list. Activated may reapply language, RTL and toolbar settings. The toolbar's
' information button uses the item last clicked in the list, kept in mSelectedAVL.
Imports System.IO

Public Class frmSelectHTML
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Set by the list's ClickAVL event; while it is empty the information button does nothing.
    ''' </summary>
    Private mSelectedAVL As String = ""

    ''' <summary>
    ''' Kept so that each ApplyUserPreferences call disposes the previous tooltip instead of piling
    ''' up new ones.
    ''' </summary>
    Private mToolTip As System.Windows.Forms.ToolTip

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSelectHTML_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me.ucDI5NavigationBar
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
        End With
        With Me.ucDI5SelectionList
            .diprop_Extension = ".htm"
        End With

        ' Fills the combo with recent HTML folders. If that leaves text in the combo, the folder
        ' is passed to the list right away.
        Call GetMRU(MRU_KEY.MRU_HTML, Me.cmbFile, True)
        If Me.cmbFile.Text <> "" Then
            With Me.ucDI5SelectionList
                .diprop_Address = Me.cmbFile.Text
            End With
        End If
    End Sub

    Private Sub frmSelectHTML_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Settings are reapplied unless a file name is already set and the data-file-changed flag
        ' is True. Or does not short-circuit, so both sides are always evaluated.
        If gsHTML_Filename = "" Or gbSpssFilechanged = False Then
            Call ApplyUserPreferences()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If getHtmlFile() = True Then
            ' The title shows the file name only after validation succeeds; on failure getHtmlFile
            ' resets the title itself.
            gFrmMain.Text = "CYLEREL App CSPRO-" & Path.GetFileName(gsHTML_Filename)
            Call FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"), Me)

        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        Call FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' The case-insensitive match means choosing this same form does nothing.
        If sFormName.ToUpper <> Me.Name.ToUpper Then
            If getHtmlFile() = True Then
                ' With a valid file, any other chosen form is replaced by frmDefault. In both
                ' branches the bar's selection is then set back to this form.
                sFormName = "frmDefault"
                Call FindAndDisplayThisAppForm(sFormName, Me)
            Else
                With ucDI5NavigationBar
                    .diprop_SelectedItem = Me.Name
                End With
            End If
            With ucDI5NavigationBar
                .diprop_SelectedItem = Me.Name
            End With

        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        With ucDI5SelectionList
            .diprop_Extension = ".htm"

        End With
        ' Re-records the chosen folder in the MRU list and makes it the current folder path; empty
        ' text clears the list address.
        Call SetMRU(MRU_KEY.MRU_HTML, Me.cmbFile.Text, Me.cmbFile, False, True)
        gsHTML_Filepath = Me.cmbFile.Text
        If Me.cmbFile.Text <> "" Then
            With Me.ucDI5SelectionList
                .diprop_Address = Me.cmbFile.Text
            End With
        Else
            With Me.ucDI5SelectionList
                .diprop_Address = ""
            End With
        End If
    End Sub

    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        With folderBrwDialog1
            ' The dialog starts in the SPSS data folder only if that folder exists.
            If Directory.Exists(gsSPSSDataFldrpath) Then
                .SelectedPath = gsSPSSDataFldrpath
            End If

            If .ShowDialog = DialogResult.OK Then
                gsHTML_Filepath = .SelectedPath
                With ucDI5SelectionList
                    .diprop_Extension = ".htm"

                End With
                ' After SetMRU the path is read back from the combo text, not from the dialog, so
                ' it matches what the combo shows.
                Call SetMRU(MRU_KEY.MRU_HTML, .SelectedPath, Me.cmbFile, True, True)
                gsHTML_Filepath = Me.cmbFile.Text

            End If
        End With

    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' Location 5 is the only handled button; any other location is ignored.
            Case 5
                If Me.mSelectedAVL.Length = 0 Then
                    Exit Sub
                Else
                    Dim objInfo As New frmInformation
                    objInfo.diprop_FilePath = Me.cmbFile.Text
                    objInfo.diprop_FileName = mSelectedAVL
                    objInfo.ShowDialog()
                    ' ShowDialog does not dispose a modal form, so it is disposed here.
                    objInfo.Dispose()
                End If


        End Select
    End Sub

    Private Sub DI5_SelectionList2_ClickAVL(ByVal selValue As String) Handles ucDI5SelectionList.ClickAVL
        Me.mSelectedAVL = selValue
    End Sub

    Public Sub ApplyUserPreferences()
        Dim objLang As Xml.XmlDocument = GetLanguageFile()
        If mToolTip IsNot Nothing Then mToolTip.Dispose()
        mToolTip = New System.Windows.Forms.ToolTip()
        Dim objToolTip As System.Windows.Forms.ToolTip = mToolTip

        Me.ucDI5CaptionBar.diprop_CaptionLeft = sSPSFormsArray(0, 1)
        Me.ucDI5CaptionBar.diprop_RTL = AppGeneral.RTL
        ' Every button is disabled first, and SetToolBar then enables only the information button.
        AppGeneral.disableAllToolBarButtons(Me.ucDI5ToolBar)
        SetToolBar(Me.ucDI5ToolBar)
        ' Single selection because getHtmlFile appends the selected items to the folder as one
        ' file name.
        Me.ucDI5SelectionList.diprop_MultiSelect = False
        SetSelectionList(objLang, Me.ucDI5SelectionList)
        makeNavigationCombo(Me.ucDI5NavigationBar)
        SetNavigationBarText(objLang, Me.ucDI5NavigationBar)
        objToolTip.SetToolTip(Me.cmdBrowse, GetLngStringValue(objLang, "BROWSE"))
        Me.pnlFile.Mirrored = AppGeneral.RTL
        If AppGeneral.RTL Then
            Me.cmbFile.RightToLeft = RightToLeft.Yes
        Else
            Me.cmbFile.RightToLeft = RightToLeft.No
        End If
        objLang = Nothing

    End Sub

    Public Sub SetToolBar(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        Dim objLang As Xml.XmlDocument = GetLanguageFile()
        SetToolBarText(objLang, oCtrl)
        With oCtrl
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_LoadToolBarButtons()
        End With
        objLang = Nothing
    End Sub

    ''' <summary>
    ''' Existence is checked only when the combined path differs from the stored name, so a name
    ''' that passed once is not checked again. With no selection the name ends in "/", names no
    ''' file, and fails the check.
    ''' </summary>
    Private Function getHtmlFile() As Boolean

        ' With folder C:\Data and item a.htm the candidate is "C:\Data/a.htm". If it equals the
        ' stored name, the function returns True with no file check.
        If gsHTML_Filename <> gsHTML_Filepath & "/" & ucDI5SelectionList.diprop_GetSelectedItems Then
            gsHTML_Filename = gsHTML_Filepath & "/" & ucDI5SelectionList.diprop_GetSelectedItems
            If System.IO.File.Exists(gsHTML_Filename) = False Then
                ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ' Clearing the name makes the next call build the path again and repeat the
                ' existence check.
                gsHTML_Filename = ""
                gFrmMain.Text = "CYLEREL App CSPRO"
                Return False
            End If
        End If
        Return True
    End Function


End Class
