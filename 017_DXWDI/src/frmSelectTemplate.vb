''' <summary>
''' Lets the user pick a folder and one database (.mdb) or template (.tpl) file inside it, as one
''' step of a multi-form wizard driven by a shared navigation bar. The two radio buttons decide
''' which extension the selection list filters on and which most-recently-used list fills the folder
''' combo. Browsing, picking a combo entry or clicking a radio button pushes the chosen folder into
''' the selection list. On leaving the form, SaveAndCheckFilename stores the folder and selected
''' file in the shared gsMainDatabaseFile and sets gbMainDBChanged when that path changes or is
''' cleared; Activated re-applies preferences while that flag is set.
''' </summary>
Public Class frmSelectTemplate

#Region "Global Variables"
    ''' <summary>
    ''' Set to ".mdb" or ".tpl" on each radio-button click; nothing shown here reads it.
    ''' </summary>
    Private msExtenstion As String
    ''' <summary>
    ''' Owned by this form and released in the Disposed handler.
    ''' </summary>
    Private fldtooltip As New System.Windows.Forms.ToolTip()
#End Region

#Region "Form's Events"
    Private Sub frmSelectTemplate_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The navigation bar is shared across the wizard, so this form's entry is reselected each
        ' time it regains focus.
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        If gbMainDBChanged Then
            ApplyUserPreferences()
        End If
    End Sub
    Private Sub Frm_SelectTemplate_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fldtooltip.Dispose()
    End Sub
    Private Sub frmSelectTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()
        ' Finish stays disabled on this step.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
        rbnDatabase.Checked = True
        ' Setting Checked in code does not raise Click, the only event that handler is wired to,
        ' so it is called directly to refresh the combo and set msExtenstion.
        RdDatabase_CheckedChanged(Nothing, Nothing)
        Try
            ' MRU lists are read only when gsDAAppPath is non-empty; otherwise the combo keeps its
            ' designed contents.
            If gsDAAppPath.Length > 0 Then
                If rbnTemplate.Checked Then
                    ucDI5SelectionList.diprop_Extension = ".tpl"
                    GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFile, False)
                ElseIf rbnDatabase.Checked Then
                    ucDI5SelectionList.diprop_Extension = ".mdb"
                    GetMRU(MRU_KEY.MRU_DATABASES, cmbFile, False)
                Else
                    Exit Sub
                End If
                ' The selection list is pointed at a folder only when the MRU supplied one.
                If cmbFile.Text <> "" Then
                    ucDI5SelectionList.diprop_Address = cmbFile.Text
                End If
            End If
        Catch Expt As Exception
            ' Any failure while reading the MRU is reported as the full exception text instead of
            ' aborting the load.
            MsgBox(Expt.ToString)
        End Try
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' Advances only when a file is selected; otherwise SaveAndCheckFilename shows a warning
        ' and the form stays.
        If SaveAndCheckFilename(True) = True Then
            FindAndDisplayThisAppForm(GetNavigationForm(gsarrFormsName, Me.Name, "NEXT"))
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(gsarrFormsName, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        Dim bShowMsg As Boolean
        ' For the target FRMSELECTWDI no warning is shown and navigation goes ahead even with no
        ' file selected, though the stored path is still cleared. For any other target with no
        ' selection, the warning shows, Finish is disabled and the bar snaps back to this form.
        If sFormName <> Me.Name Then
            If sFormName.ToUpper <> "FRMSELECTWDI" Then
                bShowMsg = True
            End If
            If SaveAndCheckFilename(bShowMsg) = True Then
                FindAndDisplayThisAppForm(sFormName)
            Else
                If bShowMsg Then
                    ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
                    ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Else
                    FindAndDisplayThisAppForm(sFormName)
                End If
            End If
        End If
    End Sub
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        ' Only an existing folder is taken; it is saved to the MRU list matching the current radio
        ' button.
        If IO.Directory.Exists(cmbFile.Text) Then
            If rbnTemplate.Checked = True Then
                ucDI5SelectionList.diprop_Extension = ".tpl"
                SetMRU(MRU_KEY.MRU_TEMPLATES, cmbFile.Text, cmbFile, False, False)
            ElseIf rbnDatabase.Checked = True Then
                ucDI5SelectionList.diprop_Extension = ".mdb"
                SetMRU(MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False, False)
            End If
            If cmbFile.Text <> "" Then
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
        End If
    End Sub
    Private Sub btnDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDB.Click
        With dlgfld
            ' The browse dialog starts at gsDataFldrpath when that is set.
            If gsDataFldrpath.Length > 0 Then
                .SelectedPath = gsDataFldrpath
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' With an app path the folder goes through SetMRU and reaches the selection list;
                ' without one it is only appended to the combo and shown, leaving the list's
                ' address unchanged.
                If gsDAAppPath.Length > 0 Then
                    If rbnTemplate.Checked = True Then
                        ucDI5SelectionList.diprop_Extension = ".tpl"
                        SetMRU(MRU_KEY.MRU_TEMPLATES, .SelectedPath, cmbFile, True, False)
                    ElseIf rbnDatabase.Checked = True Then
                        ucDI5SelectionList.diprop_Extension = ".mdb"
                        SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True, False)
                    End If
                    If cmbFile.Text <> "" Then
                        ucDI5SelectionList.diprop_Address = cmbFile.Text
                    End If
                Else
                    cmbFile.Items.Add(.SelectedPath)
                    cmbFile.Text = .SelectedPath
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs on a click of either radio button and once from Load. The combo is refilled from the
    ''' matching MRU only when its current text is an existing folder; msExtenstion is updated
    ''' either way.
    ''' </summary>
    Private Sub RdDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnTemplate.Click, rbnDatabase.Click
        If IO.Directory.Exists(cmbFile.Text) Then
            If rbnTemplate.Checked Then
                ucDI5SelectionList.diprop_Extension = ".tpl"
                GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFile, False)
            ElseIf rbnDatabase.Checked Then
                ucDI5SelectionList.diprop_Extension = ".mdb"
                GetMRU(MRU_KEY.MRU_DATABASES, cmbFile, False)
            End If
            If cmbFile.Text <> "" Then
                ucDI5SelectionList.diprop_Address = cmbFile.Text
            End If
        End If
        If rbnDatabase.Checked Then
            msExtenstion = ".mdb"
        ElseIf rbnTemplate.Checked Then
            msExtenstion = ".tpl"
        End If
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Called on Load and on Activated while gbMainDBChanged is set, rebuilding captions, the
    ''' navigation combo and all language-dependent text.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oNodeList As System.Xml.XmlDocument
        With Me
            .ucDI5CaptionBar.diprop_CaptionLeft = gsarrFormsName(1, 1)
            Call DisableAllToolBarButtons(ucDI5ToolBar)
            .ucDI5SelectionList.diprop_MultiSelect = False
            MakeNavigationCombo(.ucDI5NavigationBar)
            .ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            oNodeList = GetLanguageFile("")

            'Language Labels
            fldtooltip.SetToolTip(btnDB, GetLngStringValue(oNodeList, "BROWSE"))
            rbnDatabase.Text = GetLngStringValue(oNodeList, "DATABASE")
            rbnTemplate.Text = GetLngStringValue(oNodeList, "Template")
            Dim g As Graphics = rbnTemplate.CreateGraphics()
            ' Places the database button 100 pixels past the measured template label so translated
            ' text cannot overlap; e.g. template at Left 10 with text 60 wide puts database at
            ' 170.
            rbnDatabase.Left = rbnTemplate.Left + g.MeasureString(rbnTemplate.Text, rbnTemplate.Font).Width + 100
            g.Dispose()
            g = Nothing

            Call SetNavigationBarText(oNodeList, ucDI5NavigationBar)
            Call SetSelectionList(oNodeList, ucDI5SelectionList)
            Call SetToolBarText(oNodeList, ucDI5ToolBar)
            oNodeList = Nothing
        End With
    End Sub
    ''' <summary>
    ''' With no selection it clears gsMainDatabaseFile, sets gbMainDBChanged and returns False,
    ''' warning only when bShowMsg is True. Otherwise it joins folder and file with "/", e.g.
    ''' "C:\Data" and "main.mdb" give "C:\Data/main.mdb". The flag is set only when that differs
    ''' from the stored path, and the result is True in both cases.
    ''' </summary>
    Private Function SaveAndCheckFilename(ByVal bShowMsg As Boolean) As Boolean
        With Me
            If .ucDI5SelectionList.diprop_GetSelectedItems = "" Then
                If bShowMsg Then
                    ShowMsg(geMessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End If
                gbMainDBChanged = True
                gsMainDatabaseFile = ""
                Return False
            Else
                If gsMainDatabaseFile <> cmbFile.Text & "/" & .ucDI5SelectionList.diprop_GetSelectedItems Then
                    gbMainDBChanged = True
                    gsMainDatabaseFile = cmbFile.Text & "/" & .ucDI5SelectionList.diprop_GetSelectedItems
                    Return True
                Else
                    Return True
                End If
            End If
        End With
    End Function
#End Region

End Class
