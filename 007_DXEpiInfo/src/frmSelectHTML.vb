''' <summary>
''' Lets the user choose an existing .htm file and passes that choice to the rest of the app. A
''' folder comes from the MRU combo or a folder browser and becomes both the selection list's
''' address and AppGeneral.gsHTML_Filepath. getHtmlFile joins that folder and the selected list item
''' into AppGeneral.gsHTML_Filename. Next and form-selection navigation go on only when that file
''' exists. Because state lives in AppGeneral globals, a folder must be set before getHtmlFile can
''' succeed.
''' </summary>
Public Class frmSelectHTML
    ''' <summary>
    ''' Last item clicked in the selection list; while it is empty the information toolbar button
    ''' does nothing.
    ''' </summary>
    Private mSelectedAVL As String = ""


    Private Sub frmSelectHTML_Load(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles MyBase.Load

        ' The Finish handler below is empty, so the button is disabled and Next is the way
        ' forward.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        ucDI5SelectionList.diprop_Extension = ".htm"

        ' When the MRU fill leaves text in the combo, the list is pointed at that folder straight
        ' away.
        AppGeneral.GetMRU(AppGeneral.MRU_KEY.MRU_HTML, cmbFile, True)
        If cmbFile.Text <> "" Then
            ucDI5SelectionList.diprop_Address = cmbFile.Text
        End If

    End Sub

    Private Sub frmSelectHTML_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Or evaluates both sides; toolbar, caption and navigation combo are rebuilt on activation
        ' while no file is chosen or while gbSpssFilechanged is False.
        If AppGeneral.gsHTML_Filename = "" Or AppGeneral.gbSpssFilechanged = False Then
            ApplyUserPreferences()
        End If
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        ' Only a valid file advances; for folder C:\x and item report.htm the title becomes
        ' "CYLEREL App EpiInfo-report.htm".
        If getHtmlFile() = True Then
            AppGeneral.gFrmMain.Text = "CYLEREL App EpiInfo" + "-" + System.IO.Path.GetFileName(AppGeneral.gsHTML_Filename)
            ' The next form is looked up in sSPSFormsArray relative to this form's name.
            AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.sSPSFormsArray, Me.Name, "NEXT"), Me)
        End If

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked

        AppGeneral.ClearObjects(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.sSPSFormsArray, Me.Name, "PREV"), Me)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        ' Picking another form leaves only when a valid file is set, and the target is then
        ' frmDefault, not the form picked. In every case the combo is reset to this form's name.
        If sFormName.ToUpper() <> Me.Name.ToUpper() Then
            If getHtmlFile() = True Then
                sFormName = "frmDefault"
                AppGeneral.FindAndDisplayThisAppForm(sFormName, Me)
            Else
                Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            End If
            ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        End If

    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged


        ucDI5SelectionList.diprop_Extension = ".htm"

        ' Stores the combo text as the folder that getHtmlFile prefixes to the selected item.
        AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_HTML, cmbFile.Text, cmbFile, False, True)
        AppGeneral.gsHTML_Filepath = cmbFile.Text

        If cmbFile.Text <> "" Then
            ucDI5SelectionList.diprop_Address = cmbFile.Text
        Else
            ucDI5SelectionList.diprop_Address = ""
        End If
    End Sub

    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        With AppGeneral.folderBrwDialog1

            ' The browser opens at the SPSS data folder only when that folder exists.
            If System.IO.Directory.Exists(AppGeneral.gsSPSSDataFldrpath) Then

                .SelectedPath = AppGeneral.gsSPSSDataFldrpath
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                AppGeneral.gsHTML_Filepath = .SelectedPath

                ucDI5SelectionList.diprop_Extension = ".htm"

                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_HTML, .SelectedPath, cmbFile, True, True)
                ' The stored path is read back from the combo after SetMRU has updated it, not
                ' taken from SelectedPath.
                AppGeneral.gsHTML_Filepath = cmbFile.Text

            End If
        End With

    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' Button location 5 shows the information dialog for the clicked item, using the combo
            ' text as its folder; the dialog is disposed once it closes.
            Case 5
                If mSelectedAVL.Length = 0 Then Exit Sub
                Dim oFrmMessage As New frmInformation
                oFrmMessage.diprop_FilePath = cmbFile.Text
                oFrmMessage.diprop_FileName = mSelectedAVL
                oFrmMessage.ShowDialog()
                oFrmMessage.Dispose()

        End Select
    End Sub

    Private Sub DI5_SelectionList2_ClickAVL(ByVal selValue As String) Handles ucDI5SelectionList.ClickAVL
        mSelectedAVL = selValue
    End Sub

    Public Sub ApplyUserPreferences()

        ' The caption comes from element (0, 1) of the forms array.
        ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.sSPSFormsArray(0, 1)

        AppGeneral.disableAllToolBarButtons(ucDI5ToolBar)


        SetToolBar(ucDI5ToolBar)
        ucDI5SelectionList.diprop_MultiSelect = False


        ' SetSelectionList receives Nothing as its XML document.
        Dim xmlDoc As System.Xml.XmlDocument = Nothing
        AppGeneral.SetSelectionList(xmlDoc, ucDI5SelectionList)


        AppGeneral.makeNavigationCombo(ucDI5NavigationBar)
    End Sub

    Public Sub SetToolBar(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    
    ''' <summary>
    ''' On failure it warns, clears gsHTML_Filename and resets the main title, so the next call
    ''' checks the disk again.
    ''' </summary>
    Private Function getHtmlFile() As Boolean

        ' The existence check runs only when the folder plus selected item differs from the stored
        ' filename, so an unchanged choice returns True without touching the disk. An empty
        ' selection yields a path ending in "/", which File.Exists rejects.
        If AppGeneral.gsHTML_Filename <> AppGeneral.gsHTML_Filepath & "/" & ucDI5SelectionList.diprop_GetSelectedItems Then


            AppGeneral.gsHTML_Filename = AppGeneral.gsHTML_Filepath & "/" & ucDI5SelectionList.diprop_GetSelectedItems

            If System.IO.File.Exists(AppGeneral.gsHTML_Filename) = False Then
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                AppGeneral.gsHTML_Filename = ""
                AppGeneral.gFrmMain.Text = "CYLEREL App EpiInfo"
                Return False
            End If
        End If
        Return True
    End Function

End Class
