Imports System.Xml

''' <summary>
''' Step 1 of the wizard: the DevInfo 4 database to convert. A file that is a DevInfo 4 database
''' becomes g_SourceDb, and a new choice marks the source as changed so that step 2 converts again.
''' </summary>
Public Class frmDBCon_SelectSrcDB

    Private Sub frmDBCon_SelectSrcDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call disableAllToolBarButtons(ucDI5ToolBar1)
        ucDI5NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
        ucDI5NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    Private Sub frmDBCon_SelectSrcDB_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ucDI5CaptionBar.diprop_CaptionLeft = gsSPSFormsArray(0, 1)
        makeNavigationCombo(ucDI5NavigationBar1)
        Call ApplyLanguageSettings()
    End Sub

    Private Sub btnSourceDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSourceDB.Click
        With gofrmMain.dlgOpenTplFile
            .FileName = ""
            .Filter = MS_ACCESS_MDB
            .InitialDirectory = GetDefaultFolders(DefaultFolders.DATABASE, .InitialDirectory)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtSourceDB.Text = .FileName
            End If
        End With
    End Sub

    ''' <summary>
    ''' Takes the chosen file as the source database when it is a DevInfo 4 database; otherwise
    ''' tells the user and keeps the step.
    ''' </summary>
    Private Function SetSourceDatabase() As Boolean
        If Not System.IO.File.Exists(txtSourceDB.Text) OrElse Not IsDevInfo4_Database(txtSourceDB.Text) Then
            ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
        If g_SourceDb.FileNameWPath <> txtSourceDB.Text Then
            g_SourceDb.FileNameWPath = txtSourceDB.Text
            gsFldrDefData = System.IO.Path.GetDirectoryName(txtSourceDB.Text)
            gbDBCSrcFileChanged = True
        End If
        Return True
    End Function

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar1.DINav_Next_Clicked
        If SetSourceDatabase() Then
            FindAndDisplayThisAppForm(GetNavigationForm(gsSPSFormsArray, Me.Name, "NEXT"), Me)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar1.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar1.DINav_FormSelection_Changed
        ' The later steps work on the source database, so they open only once it is set.
        If SetSourceDatabase() Then
            FindAndDisplayThisAppForm(sFormName, Me)
        Else
            ucDI5NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim contoolTip As New ToolTip()
        Dim xmlDoc As XmlDocument = GetLanguageFile()

        SetNavigationToolTip(xmlDoc, Me.ucDI5NavigationBar1)
        SetToolBarText(xmlDoc, Me.ucDI5ToolBar1)
        contoolTip.SetToolTip(Me.btnSourceDB, GetLngStringValue(xmlDoc, "BROWSE"))
        Me.lblSourceDB.Text = GetLngStringValue(xmlDoc, "DBC_SOURCE_DB")
        If AppGeneral.RTL = True Then
            txtSourceDB.RightToLeft = RightToLeft.Yes
        End If
    End Sub

End Class
