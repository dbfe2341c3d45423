' First step of an import wizard: the user chooses spreadsheet (.xls) or database (.mdb) mode,
' picks a folder from the recent-folder combo or a folder browser, then selects files in the
' selection list. Each mode switch reconfigures the list's text format and extension, reloads the
' combo from the matching MRU key and points the list at the combo's text. Selections are written
' into shared AppGeneral fields, chiefly gsExcelfilePath, gsExcelfilenames, gbExcelorMDB and
' gbIMP_Fileselected. The navigation handlers refuse to leave this step while gsExcelfilePath is
' empty, and most later forms also need goIMP_ConnectionTarget to be set.
Imports DI5_ToolBar
Imports DI5_LabelPanel
Imports DI5_SelectionList
Imports DI5_NavigationBar
Imports DI5_MessageBox
Imports DI5_CaptionBar

Public Class frmIMP_SelectFile

    Dim mFilePath As String = ""
    ''' <summary>
    ''' One ToolTip is kept for the form's life, so each call to ApplyUserPreferences replaces
    ''' Bopen's tip text on it rather than creating another ToolTip.
    ''' </summary>
    Dim mToolTip As New ToolTip

    ''' <summary>
    ''' Runs on every Activated event, so captions, toolbar, navigation and list texts are reloaded
    ''' from the language file each time the form regains focus.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim lngXML As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(lngXML, "IMP_STEP_1")
        AppGeneral.SetToolBarText(lngXML, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.ArrayFormsName
        AppGeneral.SetNavigationBarText(lngXML, uc_DI5_NavigationBar1)
        Dim tp As ToolTip = mToolTip
        With tp
            .SetToolTip(Bopen, AppGeneral2.GetLngStringValue(lngXML, "BROWSE"))
        End With

        AppGeneral.SetSelectionList(lngXML, DI5_SelectionList1)

        Bopen.Size = New Drawing.Size(25, 21)
        RdDatabase.Text = AppGeneral2.GetLngStringValue(lngXML, "DATABASE")
        RdSpreadsheet.Text = AppGeneral2.GetLngStringValue(lngXML, "SPREADSHEET")
        RdXml.Text = AppGeneral2.GetLngStringValue(lngXML, "XML")
        ' Disabled on every call, so XML mode cannot be picked from the form even though
        ' RdXml_Click handles it.
        RdXml.Enabled = False
        Dim g As Drawing.Graphics = RdSpreadsheet.CreateGraphics()
        ' Places the database option after the spreadsheet caption's measured width plus 100
        ' pixels; with Left 10 and a 80-pixel caption, RdDatabase.Left becomes 190.
        RdDatabase.Left = RdSpreadsheet.Left + g.MeasureString(RdSpreadsheet.Text, RdSpreadsheet.Font).Width + 100
        ' The Graphics came from CreateGraphics, so it is disposed here once the measurement is
        ' done.
        g.Dispose()
        g = Nothing
        lngXML = Nothing
        ' Multi-select lets DoubleClickAVL return several files, which it later splits apart.
        DI5_SelectionList1.diprop_MultiSelect = True
    End Sub

    Private Sub frmIMP_SelectFile_Activated(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' Clears the import globals so a freshly loaded form starts with no file chosen and
    ''' spreadsheet mode as the default.
    ''' </summary>
    Private Sub frmIMP_SelectFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AppGeneral.gbIMP_Fileselected = False
        AppGeneral.gsExcelfilePath = ""

        RdSpreadsheet.Checked = True
        AppGeneral.gbExcelorMDB = False
        AppGeneral.gbXmlFile = False
        DI5_SelectionList1.diprop_ClearListOnAddressChange = False
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        AppGeneral.gsTemp_Path = AppGeneral.TempFolderPath & "/Imp_To.mdb"
        ' Spreadsheet was checked just above, so at load this first branch is the one taken.
        If RdSpreadsheet.Checked = True Then
            DI5_SelectionList1.diprop_SetTextFormat = "Data_"
            DI5_SelectionList1.diprop_Extension = ".xls"
            AppGeneral.GetMRU(AppGeneral.MRU_KEY.XLS_KEY, cmbFile)
            AppGeneral.gbExcelorMDB = False
        ElseIf RdDatabase.Checked = True Then
            DI5_SelectionList1.diprop_SetTextFormat = "mdb"
            DI5_SelectionList1.diprop_Extension = ".mdb"
            AppGeneral.GetMRU(AppGeneral.MRU_KEY.MDB_KEY, cmbFile)
            AppGeneral.gbExcelorMDB = True
            AppGeneral.gbXmlFile = False
        End If
        ' Finish stays off; this step is only left through Next, Previous, Cancel or the form
        ' selector.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub


    ''' <summary>
    ''' Points the list at the chosen folder and records it again under the MRU key of the current
    ''' mode; any exception on the way is reported as an invalid file selection.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged

        Try
            DI5_SelectionList1.diprop_Address = cmbFile.Text
            If RdSpreadsheet.Checked = True Then
                DI5_SelectionList1.diprop_SetTextFormat = "Data_"
                DI5_SelectionList1.diprop_Extension = ".xls"
                AppGeneral.gbExcelorMDB = False
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.XLS_KEY, cmbFile.Text, cmbFile, False)
            ElseIf RdDatabase.Checked = True Then
                DI5_SelectionList1.diprop_SetTextFormat = "mdb"
                DI5_SelectionList1.diprop_Extension = ".mdb"
                AppGeneral.gbExcelorMDB = True
                AppGeneral.SetMRU(AppGeneral.MRU_KEY.MDB_KEY, cmbFile.Text, cmbFile, False)
            End If
        Catch ex As Exception
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops any open target connection and its queries so a new one must be made for the new file,
    ''' then records the path; unlike DoubleClickAVL it does no validation and does not set
    ''' gbIMP_Fileselected.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickSEL() Handles DI5_SelectionList1.DoubleClickSEL
        Me.Cursor = Cursors.WaitCursor
        If Not AppGeneral.goIMP_ConnectionTarget Is Nothing Then
            AppGeneral.goIMP_ConnectionTarget.Dispose()
            AppGeneral.goIMP_ConnectionTarget = Nothing
            AppGeneral.goIMP_QueriesTarget = Nothing
        End If
        AppGeneral2.GarbageCollector()
        AppGeneral.gsIMP_Filename = ""
        AppGeneral.gsExcelfilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        Me.Cursor = Cursors.WaitCursor
        If Not AppGeneral.goIMP_ConnectionTarget Is Nothing Then
            AppGeneral.goIMP_ConnectionTarget.Dispose()
            AppGeneral.goIMP_ConnectionTarget = Nothing
            AppGeneral.goIMP_QueriesTarget = Nothing
        End If
        AppGeneral2.GarbageCollector()
        AppGeneral.gsIMP_Filename = ""
        AppGeneral.gsExcelfilenames = DI5_SelectionList1.diprop_GetSelectedItems
        AppGeneral.gsExcelfilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
        Dim i As Integer
        ' Several selected files come back joined by "{[~]}"; "a.mdb{[~]}b.mdb" splits into two
        ' entries, each checked below.
        Dim gsArray() As String = Split(AppGeneral.gsExcelfilePath, "{[~]}")
        If RdDatabase.Checked = True Then
            For i = 0 To gsArray.Length - 1

                    ' Each database must pass IsGaltaRio5Database; the first failure clears the
                    ' selection, empties gsExcelfilePath so Next will refuse, restores the cursor
                    ' and exits before the selection flags are set.
                    If AppGeneral2.IsGaltaRio5Database(gsArray(i)) = False Then
                        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                        DI5_SelectionList1.diprop_ClearSelectedItems = True
                        AppGeneral.gsExcelfilePath = ""
                        Me.Cursor = Cursors.Default
                        AppGeneral.gbExcelorMDB = True
                        Exit Sub
                    Else
                        AppGeneral.gbExcelorMDB = True
                    End If

            Next
        End If
        ' Spreadsheet files are taken as selected with no content check.
        If RdSpreadsheet.Checked = True Then
            AppGeneral.gsExcelfilenames = DI5_SelectionList1.diprop_GetSelectedItems
            AppGeneral.gbExcelorMDB = False
        End If
        ' Reached only when every file passed, so these flags mark a usable selection.
        AppGeneral.gbIMP_Fileselected = True
        AppGeneral.gbIMP_Process = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the browser at the default folder for the current mode, also passing the main form's
    ''' save dialog initial directory; on OK the folder is stored under the mode's MRU key.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bopen.Click
        With FolderBrowserDialog
            If RdSpreadsheet.Checked Then
                .SelectedPath = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, AppGeneral.goFrmMain.savetplFile.InitialDirectory)
            Else
                .SelectedPath = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.goFrmMain.savetplFile.InitialDirectory)
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If RdSpreadsheet.Checked = True Then
                    DI5_SelectionList1.diprop_SetTextFormat = "Data_"
                    DI5_SelectionList1.diprop_Extension = ".xls"
                    AppGeneral.SetMRU(AppGeneral.MRU_KEY.XLS_KEY, .SelectedPath, cmbFile, True)
                    AppGeneral.gbExcelorMDB = False
                ElseIf RdDatabase.Checked = True Then
                    DI5_SelectionList1.diprop_SetTextFormat = "mdb"
                    DI5_SelectionList1.diprop_Extension = ".mdb"
                    AppGeneral.SetMRU(AppGeneral.MRU_KEY.MDB_KEY, .SelectedPath, cmbFile, True)
                    AppGeneral.gbExcelorMDB = True
                    AppGeneral.gbXmlFile = False
                End If
                ' The list is pointed at the combo's text, not SelectedPath, so it shows whatever
                ' SetMRU left in the combo.
                DI5_SelectionList1.diprop_Address = cmbFile.Text
            End If
        End With

    End Sub

    ''' <summary>
    ''' Switching mode clears the list's selection and reloads the combo from the database MRU
    ''' before pointing the list at it.
    ''' </summary>
    Private Sub RdDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdDatabase.Click
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        AppGeneral.gbExcelorMDB = True
        AppGeneral.gbXmlFile = False
        DI5_SelectionList1.diprop_SetTextFormat = "mdb"
        DI5_SelectionList1.diprop_Extension = ".mdb"
        AppGeneral.GetMRU(AppGeneral.MRU_KEY.MDB_KEY, cmbFile)
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    Private Sub RdSpreadsheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdSpreadsheet.Click
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        AppGeneral.gbExcelorMDB = False
        AppGeneral.gbXmlFile = False
        DI5_SelectionList1.diprop_SetTextFormat = "Data_"
        DI5_SelectionList1.diprop_Extension = ".xls"

        AppGeneral.GetMRU(AppGeneral.MRU_KEY.XLS_KEY, cmbFile)
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub


    ''' <summary>
    ''' XML mode loads no MRU list; the list keeps the combo's current text as its address.
    ''' </summary>
    Private Sub RdXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdXml.Click
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        AppGeneral.gbExcelorMDB = False
        AppGeneral.gbXmlFile = True
        DI5_SelectionList1.diprop_SetTextFormat = "xml"
        DI5_SelectionList1.diprop_Extension = ".xml"
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' With no file path recorded, a warning is shown, the selection is cleared and the form
        ' stays put.
        If AppGeneral.gsExcelfilePath.Length = 0 Then
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            DI5_SelectionList1.diprop_ClearSelectedItems = True
            Exit Sub
        Else
            ' GetNavigationForm with "NEXT" picks the form after this one in ArrayFormsName.
            AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "NEXT"))
        End If

    End Sub



    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only Yes ends the application; No and Cancel both leave the wizard open.
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
            AppGeneral.CancelApplication()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.ArrayFormsName, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' Finish is disabled at load, so nothing is handled here.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Checks run in order: this form's own name is ignored, so resetting the bar to this form
    ''' below leads nowhere; an empty path sends the bar back here; the select-database form is
    ''' allowed once a path exists; any other form also needs a target connection, else the user is
    ''' sent to select a database.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Lower-casing makes the name comparison ignore case.
        If sFormName.ToLower() = "frmimp_selectfile" Then
            Exit Sub
        Else
            If AppGeneral.gsExcelfilePath.Length = 0 Then
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                uc_DI5_NavigationBar1.diprop_SelectedItem = "frmimp_selectfile"
                Exit Sub
            ElseIf sFormName.ToLower() = "frmimp_selectdatabase" Then
                AppGeneral.FindAndDisplayThisAppForm(sFormName)
            ElseIf AppGeneral.goIMP_ConnectionTarget Is Nothing Then
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Select_Database, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                AppGeneral.FindAndDisplayThisAppForm("frmIMP_SelectDataBase")
            Else
                AppGeneral.FindAndDisplayThisAppForm(sFormName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Right-to-left layout is applied once, after InitializeComponent has created the controls it
    ''' mirrors.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        If AppGeneral.gbRTL Then
            AppGeneral2.SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            DI5_SelectionList1.diprop_RTL = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList1)
            PCombo.Mirrored = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(PCombo)
        End If

    End Sub

End Class
