Option Strict On
Option Explicit On 

''' <summary>
''' Wizard step for choosing a folder and one or more .xls files of development indicator data. The
''' two fields below keep the last accepted choice so a change can be detected.
''' </summary>
Public Class frmSelectWDI
    'R#684 - need to store these to look for a changed selection
    'these are necessary because other REMs are clearing WDIFiles
    'to clear selection in reopen
    Dim msLastSelectedFiles As String = ""
    Dim msLastSelectedFldr As String = ""
    'tooltip for the browse button, created once and reused on each activation
    Dim moBrowseTip As New ToolTip

    Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'just to make sure it's disabled since we (potentially) arrive here from REM 9 forms 
        'which allow FINISH
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        DisableAllToolBarButtons(ucDI5ToolBar)

        ucDI5SelectionList.diprop_MultiSelect = True
        ucDI5SelectionList.diprop_Extension = ".xls"
        GetMRU(MRU_KEY.MRU_WDI, cmbFile, True)
        ' The address is only set when the recent-folder list gave a non-empty folder.
        If cmbFile.Text <> "" Then
            ucDI5SelectionList.diprop_Address = cmbFile.Text
        End If
    End Sub

    Private Sub Frm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so language texts and the navigation combo are rebuilt each
        ' time the step is shown.
        ApplyUserPreferences()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If IsValidSelection() Then
            FindAndDisplayThisAppForm(GetNavigationForm(gsarrFormsName, Name, "NEXT"))
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(gsarrFormsName, Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Picking this same form does nothing and skips validation.
        If sFormName = Name Then
            Exit Sub
        End If
        If IsValidSelection() Then
            ' The template form may always be opened. Other forms need a main database file,
            ' otherwise the user is sent to frmSelectTemplate.
            If sFormName.ToUpper = "FRMSELECTTEMPLATE" Then
                FindAndDisplayThisAppForm(sFormName)
            ElseIf gsMainDatabaseFile.ToString.Length > 0 Then
                'R#684 'if a different file has been chosen return to series form (for frmCombineFiles)
                'just to make sure it handles the new file
                If gbFileChanged Then
                    ' A changed file overrides whatever form the user picked, sending them to
                    ' series mapping so the new file gets handled there.
                    sFormName = "frmSeriesMapping"
                End If
                FindAndDisplayThisAppForm(sFormName)
            Else
                FindAndDisplayThisAppForm("frmSelectTemplate")
            End If
        End If
    End Sub

    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged

        If cmbFile.Text <> "" Then
            ucDI5SelectionList.diprop_Address = cmbFile.Text
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With goDlgfld
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                SetMRU(MRU_KEY.MRU_WDI, .SelectedPath, cmbFile, True, True)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns False with a message when no file is selected. Otherwise it stores the choice in
    ''' gsWDIFiles and gsWDIFldrPath.
    ''' </summary>
    Private Function IsValidSelection() As Boolean
        'R#540 - display msg and exit sub to redisplay msg if combo is empty or no file is selected
        '	R#647 may 27 2009 The message R#308 states incorrectly that no folder is selected
        '   Implemented - 
        'Such condition will never arise as the combo box default is set to ""
        'so if no folder is set this isn't even an issue. Say No folder in combo and no file selected then the Text in combo is "" and it shows no file selected.
        'Earlier the message was implemented as already selected so not clearing the selected files
        'with no folder in combo also and allowed to proceed.  (problem as user wasn't sure what happened to his files he selected.
        'So now , if the user hasn't typed a folder name in combo or selected a file , it shows enter a filename.
        '	R#627  gsWDIFiles was not being changed after 1 file was selected,then user
        '   changes and selects 2 or more and then goes back and selected 1 file.
        ' can just put it after the if both clause
        If ucDI5SelectionList.diprop_GetSelectedItems.Length = 0 Then
            ShowMsg(geMessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                              DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            ' Puts the navigation combo back on this form, since the move was refused.
            ucDI5NavigationBar.diprop_SelectedItem = Name
            Return False
        Else
            gsWDIFiles = ucDI5SelectionList.diprop_GetSelectedItems
            gsWDIFldrPath = cmbFile.Text
            ' Both the file list and the folder must match the last accepted choice to count as
            ' unchanged. The fields start as "", so the first non-empty selection always sets
            ' gbFileChanged. This method only ever sets the flag to True, never back to False.
            If (msLastSelectedFiles = gsWDIFiles) And (msLastSelectedFldr = gsWDIFldrPath) Then
                'nop
            Else
                msLastSelectedFiles = gsWDIFiles
                msLastSelectedFldr = gsWDIFldrPath
                gbFileChanged = True
            End If
        End If
        Return True
    End Function


    Public Sub ApplyUserPreferences()
        ucDI5CaptionBar.diprop_CaptionLeft = gsarrFormsName(0, 1)
        ucDI5SelectionList.diprop_MultiSelect = True
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = gsarrFormsName(0, 1)
        Dim xmlLangFile As Xml.XmlDocument = GetLanguageFile("")

        moBrowseTip.SetToolTip(btnBrowse, GetLngStringValue(xmlLangFile, "BROWSE"))

        SetNavigationBarText(xmlLangFile, ucDI5NavigationBar)
        SetSelectionList(xmlLangFile, ucDI5SelectionList)
        SetToolBarText(xmlLangFile, ucDI5ToolBar)
        xmlLangFile = Nothing

    End Sub

    Private Sub CreateCSVFile()
        Dim ds As New Data.DataSet
        Try
            ds.ReadXml(gsWDI_XMLFilepath, Data.XmlReadMode.ReadSchema)
        Catch ex As Exception

        End Try
    End Sub

End Class
