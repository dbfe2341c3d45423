''' <summary>
''' Lets the user pick a folder, lists the .shp files in it, and converts the database before the
''' wizard moves on. The browse button writes the chosen path into a text box that ignores typing;
''' its TextChanged handler refreshes the list and stores the folder in g_MapFolder.
''' gbDBCSrcFileChanged records that a new folder was picked and a conversion is due. On Next, or
''' when the navigation combo jumps to FrmDBCon_Subgroup, checkValues points g_DestinationDb at a
''' fixed temp database, and ConvertDatabase then runs the DBTranform import. The import's events
''' drive the shared status-bar progress bar.
''' </summary>
Public Class FrmDBCon_SelectFiles
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds an instance only while ConvertDatabase runs, so the import's events reach this form
    ''' only during that call.
    ''' </summary>
    Private WithEvents moDBTranform As DBTranform


    Private Sub FrmDBCon_SelectFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call disableAllToolBarButtons(ucDI5ToolBar1)
        ' With the destination cleared, Activated blanks the folder box and checkValues deletes
        ' any old temp database.
        g_DestinationDb.FileNameWPath = ""
        ' Finish stays disabled, so this step can only be left with Next, Previous or the combo.
        ucDI5NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub


    Private Sub FrmDBCon_SelectFiles_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
        Call ApplyUserPreferences()

        ' Blanking the text also empties the list through TextChanged.
        If g_DestinationDb.FileNameWPath = "" Then txtMapFile.Text = ""
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub txtMapFile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMapFile.KeyPress
        ' Every keypress is discarded, so the text only comes from the browse dialog or from code.
        e.Handled = True
    End Sub

    Private Sub txtMapFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMapFile.TextChanged
        If txtMapFile.Text = "" Then
            lstVew.Items.Clear()
        Else
            displayShp_Files(txtMapFile.Text)
        End If
    End Sub


    Private Sub btnMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMap.Click

        With gofrmMain.dlgFld1
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtMapFile.Text = .SelectedPath
                g_MapFolder = .SelectedPath
                ' Tells checkValues to discard the old temp database and tells ConvertDatabase to
                ' import again.
                gbDBCSrcFileChanged = True
            End If
        End With
    End Sub


    Private Sub PnlMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMain.Resize

        ' Fits the single column to the panel, less the width of a vertical scroll bar and 3
        ' pixels.
        col1.Width = Me.pnlMain.Width - SystemInformation.VerticalScrollBarWidth - 3
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar1.DINav_Next_Clicked

        ' checkValues is false only when a folder was chosen and no longer exists.
        If checkValues() Then
            ConvertDatabase()
            FindAndDisplayThisAppForm(GetNavigationForm(gsSPSFormsArray, Me.Name, "NEXT"), Me)
        Else
            ShowMsg(MessageStrings.Select_Database, 4, 1, True, Nothing)
        End If
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar1.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(gsSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar1.DINav_FormSelection_Changed
        If sFormName = "FrmDBCon_Subgroup" Then
            If checkValues() Then
                ConvertDatabase()
                FindAndDisplayThisAppForm(sFormName, Me)
            Else
                ' Puts the combo back on this form, because validation failed and the wizard stays
                ' here.
                ucDI5NavigationBar1.diprop_SelectedItem = Me.Name
                ShowMsg(MessageStrings.Select_Database, 4, 1, True, Nothing)
            End If
        Else
            FindAndDisplayThisAppForm(sFormName, Me)
        End If
    End Sub

    Public Sub ApplyUserPreferences()
        Dim oLngDoc As System.Xml.XmlDocument
        Try
            Dim sLabel As String = "Browse"
            Dim ttToolTip As New ToolTip
            btnMap.Size = New Size(25, 21)

            ' The box starts 7 pixels after the label and ends 15 pixels before the button. For
            ' example, a label at left 10 with width 60 gives left 77; with the button at 300, the
            ' width is 208.
            txtMapFile.Left = lblMapFolder.Left + lblMapFolder.Width + 7
            txtMapFile.Width = btnMap.Left - txtMapFile.Left - 15
            txtMapFile.Anchor = AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Top
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            oLngDoc = Nothing
        End Try

        ucDI5CaptionBar.diprop_CaptionLeft = gsSPSFormsArray(1, 1)
        makeNavigationCombo(ucDI5NavigationBar1)
        ApplyLanguageSettings()
    End Sub


    Private Sub displayShp_Files(ByVal sFldrname As String)
        Dim dirInfo As System.IO.DirectoryInfo
        Dim fileInfo As System.IO.FileInfo

        g_MapFolder = sFldrname
        lstVew.Items.Clear()
        Try
            dirInfo = New System.IO.DirectoryInfo(sFldrname)
            For Each fileInfo In dirInfo.GetFiles
                ' Lower-casing the extension makes ".SHP" match as well. A missing or unreadable
                ' folder is reported and leaves the list empty.
                If fileInfo.Extension.ToLower = ".shp" Then
                    lstVew.Items.Add(fileInfo.Name)
                End If
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Function checkValues() As Boolean
        Dim bblnReturn As Boolean
        Dim sNewConvertedNewDBPath As String
        sNewConvertedNewDBPath = gsFldrTemp & "/" & "NEW_CONVERTED_DB.mdb"

        ' An existing temp database is deleted only when the folder changed or no destination is
        ' set. goDBCSrcDB is disposed before the delete.
        If gbDBCSrcFileChanged Or g_DestinationDb.FileNameWPath = "" Then
            If System.IO.File.Exists(sNewConvertedNewDBPath) Then
                If Not IsNothing(goDBCSrcDB) Then
                    goDBCSrcDB.Dispose()
                    goDBCSrcDB = Nothing
                End If
                Call System.IO.File.Delete(sNewConvertedNewDBPath)
            End If
        End If
        ' The destination is set even when validation fails below.
        g_DestinationDb.FileNameWPath = sNewConvertedNewDBPath
        bblnReturn = True
        ' An empty g_MapFolder passes; only a non-empty path that does not exist fails.
        If g_MapFolder <> "" And System.IO.Directory.Exists(g_MapFolder) = False Then
            bblnReturn = False
        End If

        Return bblnReturn
    End Function


    Private Sub ConvertDatabase()
        ' Nothing is imported again when the folder has not changed, so returning to this step is
        ' cheap.
        If gbDBCSrcFileChanged Then
            Me.Cursor = Cursors.WaitCursor
            Dim sFQN As String = gsFldrTemplates & "/" & "New Template.tpl"
            moDBTranform = New DBTranform(sFQN)
            Try
                ' Starts the bar at 0 to 12; the InitProgresbar event may set another maximum
                ' during the import.
                SetProgressbar(0, 12)
                moDBTranform.StartImport()
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                moDBTranform = Nothing
                goStatusBar.progressBar.Visible = False
            End Try
            ' Cleared even when the import threw, so a failed import is not retried until another
            ' folder is picked.
            gbDBCSrcFileChanged = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub moDBTranform_InitProgresbar(ByVal Max As Integer) Handles moDBTranform.InitProgresbar

        SetProgressbar(0, Max)

    End Sub
    Private Sub moDBTranform_State(ByVal value As Integer) Handles moDBTranform.State

        Select Case value
            Case 0

            Case 1
                ' Only state 1 is handled: it reports success and hides the bar. Other states are
                ' ignored.
                ShowMsg(MessageStrings.Database_Transformed_Sucessfully, 4, 1, True, Nothing)
                goStatusBar.progressBar.Visible = False
            Case Else

        End Select
    End Sub
    Private Sub moDBTranform_Progress(ByVal MainText As String, ByVal CurrentText As String, ByVal MainNumber As Integer, ByVal SecondNumber As Integer) Handles moDBTranform.Progress

        Try
            ' A value outside the bar's range throws; the error is discarded so that progress
            ' updates never stop the import.
            goStatusBar.progressBar.Value = SecondNumber
        Catch ex As Exception

        End Try

    End Sub
    Private Sub moDBTranform_Abort() Handles moDBTranform.Abort

    End Sub

    Private Sub ApplyLanguageSettings()
        ' Static keeps one ToolTip for this form across repeated calls from Activated.
        Static ttToolTip As New ToolTip
        Dim oLngDoc As New System.Xml.XmlDocument

        oLngDoc = GetLanguageFile()
        SetNavigationToolTip(oLngDoc, ucDI5NavigationBar1)
        lblMapFolder.Text = GetLngStringValue(oLngDoc, "MAP_FOLDER")
        col1.Text = GetLngStringValue(oLngDoc, "SHAPE_FILE")
        ttToolTip.SetToolTip(btnMap, GetLngStringValue(oLngDoc, "BROWSE"))
        ' RTL only switches right-to-left on; the setting is never turned back off here.
        If RTL = True Then
            txtMapFile.RightToLeft = RightToLeft.Yes
        End If
    End Sub


End Class
