''' <summary>
''' Step 3: saves the map links of step 2, converts sectors, themes, masters and projects into the
''' temp DevInfo database and copies it to gsDatabasePath.
''' </summary>
Public Class frmFinal

    Private Sub frmFinal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        disableAllToolBarButtons(Me.uc_ToolBar)
    End Sub

    Private Sub frmFinal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        With Me.uc_NavigationBar
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = True
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
            .diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
            makeNavigationCombo(Me.uc_NavigationBar)
            .diprop_SelectedItem = Me.Name
        End With
    End Sub

#Region " Navigation Bar "

    Private Sub uc_NavigationBar_DINav_Cancel_Clicked() Handles uc_NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_NavigationBar_DINav_Previous_Clicked() Handles uc_NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_NavigationBar_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then FindAndDisplayThisAppForm(sFormName, Me)
    End Sub

    Private Sub uc_NavigationBar_DINav_Finish_Clicked() Handles uc_NavigationBar.DINav_Finish_Clicked
        ProcessImport()
    End Sub

#End Region

    ''' <summary>
    ''' Runs the conversion in the order NORREDEX3W needs: sectors before themes, masters and
    ''' indicators. Each step ticks a line in the list and moves the status bar's progress bar.
    ''' </summary>
    Friend Sub ProcessImport()
        Me.uc_NavigationBar.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        lstProcess.Items.Clear()
        SetProgressbar(0, 5)
        Try
            ' Step 1 gave countries without a code their name as Area Id; the list says so, unticked.
            If Not goApplication.isCountryCodeValid Then lstProcess.Items.Add("Country codes missing: country names used as Area Ids", False)

            lstProcess.Items.Add("Importing Maps", True)
            CType(oFormsArray(1), frmArea).ImportShapeFile()
            SetMappingInfo(goHtMapping)
            SaveMapFolder()
            goStatusBar.progressBar.Value = 1

            lstProcess.Items.Add("Importing Sectors", True)
            goApplication.ImportSectors()
            goStatusBar.progressBar.Value = 2

            lstProcess.Items.Add("Importing Themes", True)
            goApplication.ImportThemes()
            goStatusBar.progressBar.Value = 3

            goApplication.PrepareMasters(lstProcess)
            goStatusBar.progressBar.Value = 4

            lstProcess.Items.Add("Importing Projects", True)
            goApplication.ImportIndicators(lstProcess)

            goApplication.EndImport(gsDatabasePath)
            goStatusBar.progressBar.Value = 5
            ShowMsg("Database Transformed Sucessfully", DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        Catch ex As Exception
            ShowMsg(ex.Message, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        Finally
            goStatusBar.progressBar.Visible = False
            Me.Cursor = Cursors.Default
            Me.uc_NavigationBar.Enabled = True
        End Try
    End Sub

    ''' <summary>Keeps the map folder in bin/DX_Pref.xml, where step 1 reads it back (dx_norredex_map/mapfolder).</summary>
    Private Sub SaveMapFolder()
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppBinPath & DX_APP_PREF_File)
        oIni.SetIniValue("dx_norredex_map", "mapfolder", gsFldrMap)
        oIni.OutputFilename = gsAppBinPath & DX_APP_PREF_File
        oIni.Save()
    End Sub
End Class
