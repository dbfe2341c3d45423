' Checks a chosen Access database and exports the findings to an Excel workbook, which is then
' opened. The user picks a folder and a database or template file with the radio buttons, the
' combo of recent folders and the selection list, and the full path is kept in the shared
' gsVLD_TemplateFile. On Finish the file is copied to a temp working copy, tables are created in
' the original, and ExportValidateData builds eleven sheets. For most sheets it links registry
' tables into the working copy per language and runs the checks the query builder produces. The
' field moVLD_SrcDB is disposed and reopened by each step, so the helpers must run in the order
' ExportValidateData calls them.
Imports DI5_CaptionBar.DI5_CaptionBar
Imports System.Xml
Imports DI5_SelectionList.DI5_SelectionList
Imports Microsoft.Office.Interop
Imports DI5_MessageBox.frmMessage
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UTILITY
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Queries
Imports System.Threading
Imports System.Diagnostics
Imports System.Globalization

''' <summary>
''' One step of the VALID form sequence held in garrVALIDForms; the navigation bar moves between the
''' steps by form name.
''' </summary>
Public Class frmDT_selectDB_Validate : Inherits RTLForm
    ''' <summary>
    ''' Working copy of the chosen database. Every validation query runs against it, and registry
    ''' tables are linked into it for the duration of a check.
    ''' </summary>
    Private msFilename As String = AppGeneral.gsFldrTemp & "/Validate_Template.mdb"
    ''' <summary>
    ''' Output workbook. It is deleted before each export and opened with the shell once the export
    ''' is saved.
    ''' </summary>
    Private msXlsFile As String = AppGeneral.gsFldrTemp & "/ExportValidate.xls"
    Private moToolTip As ToolTip

    'Database Connection variables
    Private moVLD_SrcDB As DI5_DB.DataBase
    ''' <summary>
    ''' Query builder created in ExportValidateData and released at its end. GetLanguages and every
    ''' helper need it set first.
    ''' </summary>
    Private moDA_Queries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Table prefix read from the working copy in GetLanguages and kept with a trailing "_" so
    ''' table names can be built by plain concatenation.
    ''' </summary>
    Private msTablePrefix As String
    ''' <summary>
    ''' Set by getLocation from da.xml and not read elsewhere in this class.
    ''' </summary>
    Private msRegistryFileName As String
    ''' <summary>
    ''' Registry folder relative to gsAppPath, filled by getLocation and used to build the registry
    ''' file path in ExportValidateData.
    ''' </summary>
    Private msRegistryLocation As String

    ''' <summary>
    ''' When the application runs right-to-left, the toolbar, navigation bar, caption bar, selection
    ''' list and file combo panel are mirrored after the designer layout is built.
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()
        If AppGeneral.gbRTL Then
            AppGeneral2.SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            DI5_SelectionList1.diprop_RTL = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList1)
            PCombo.Mirrored = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(PCombo)
        End If
    End Sub

    ''' <summary>
    ''' Disables the toolbar, clears any earlier selection and starts in database mode with the
    ''' recent database folders loaded into cmbFile.
    ''' </summary>
    Private Sub frmDT_validate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        disableAllToolBarButtons(DI5_ToolBar1)
        ' Clearing the shared path means Finish refuses to export until a file is picked again in
        ' this form.
        gsVLD_TemplateFile = ""

        RdDatabase.Checked = True
        If RdDatabase.Checked Then
            GetMRU(MRU_KEY.MRU_DATABASES, cmbFile)
        Else
            GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFile)
        End If
    End Sub

    ''' <summary>
    ''' Preferences are applied on every activation, not only on load, so font and language changes
    ''' made while the tab was hidden take effect when it comes back.
    ''' </summary>
    Private Sub frmDT_Validate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        DE_Module.SetControlGradientEffect(Me.PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' GetNavigationForm finds the form after this one in garrVALIDForms, and
    ''' FindAndDisplayThisAppForm shows it.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("VALID", GetNavigationForm(garrVALIDForms, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' The tab is closed only when the user confirms with OK. Cancel leaves the form as it was.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim nResp As Integer
        nResp = ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.OKCancel, True, Nothing)
        If nResp = Msg_Buttons.OK Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("VALID", GetNavigationForm(garrVALIDForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' An empty list selection voids any path left over from a combo change, so Finish cannot
        ' export a folder path with no file name.
        If DI5_SelectionList1.diprop_GetSelectedItems.Length = 0 Then gsVLD_TemplateFile = ""
        If gsVLD_TemplateFile = "" Then
            ShowMsg(MessageStrings.Enter_FileName, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        Else
            Me.Cursor = Cursors.WaitCursor
            ' copyToTemp must run first, because the export reads msFilename.
            ' CreateTblsForTALMENEX opens the selected file itself, not the copy.
            copyToTemp()
            ' Runs after copyToTemp but opens the file chosen in the list, so its tables land in
            ' the original file and not in the working copy.
            CreateTblsForTALMENEX()
            ExportValidateData("")
            Me.Cursor = Cursors.Default
            ' The form's tab is closed only after the export has returned.
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("VALID", sFormName)
    End Sub

    ''' <summary>
    ''' Loads the language file for captions, tooltips and the selection list, and lays out the
    ''' browse button beside the file combo. Any failure is shown as an error and the rest of the
    ''' layout in the Try is skipped.
    ''' </summary>
    Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xmlLngDoc As XmlDocument = GetLanguageFile("")

        Try
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlLngDoc, "VALID_STEP_1")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            uc_DI5_NavigationBar1.diprop_SetForms = garrVALIDForms

            SetNavigationBarText(xmlLngDoc, uc_DI5_NavigationBar1)
            Bopen.Size = New System.Drawing.Size(25, 21)
            ' The combo fills the panel minus the button and a gap. For example, a PCombo width of
            ' 300 gives a combo width of 300 - 25 - 6 = 269, and the button starts 3 pixels after
            ' the combo's right edge.
            cmbFile.Width = PCombo.Width - Bopen.Width - 6
            cmbFile.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            Bopen.Left = cmbFile.Left + cmbFile.Width + 3
            Bopen.Anchor = AnchorStyles.Top Or AnchorStyles.Right

            lbl_Database.Text = GetLngStringValue(xmlLngDoc, "DATABASE")
            lbl_Template.Text = GetLngStringValue(xmlLngDoc, "TEMPLATE")
            ' The database radio button is placed 100 pixels past the template label, and its
            ' label follows 3 pixels after the button.
            RdDatabase.Left = lbl_Template.Left + lbl_Template.Width + 100
            lbl_Database.Left = RdDatabase.Left + RdDatabase.Width + 3

            ' If tooltip is already loaded clear it first
            If moToolTip Is Nothing Then
                moToolTip = New ToolTip
            Else
                moToolTip.RemoveAll()
            End If

            ' The browse tooltip is attached through this local ToolTip instance.
            Dim tooltip1 As New ToolTip
            With tooltip1
                .SetToolTip(Bopen, GetLngStringValue(xmlLngDoc, "BROWSE"))
            End With
            SetSelectionList(xmlLngDoc, DI5_SelectionList1)
            ' Single selection keeps diprop_GetSelectedItems to one file name, which the path
            ' concatenations in this form rely on.
            DI5_SelectionList1.diprop_MultiSelect = False
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            xmlLngDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Picking a folder in the combo resets the path, sets the list's extension filter for the
    ''' current mode, records the folder in that mode's recent list and lists its files.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        gsVLD_TemplateFile = ""

        If Rdtemplate.Checked Then
            DI5_SelectionList1.diprop_Extension = ".tpl"
            SetMRU(MRU_KEY.MRU_TEMPLATES, cmbFile.Text, cmbFile, False)
        ElseIf RdDatabase.Checked Then
            DI5_SelectionList1.diprop_Extension = ".mdb"
            SetMRU(MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False)
        Else
            ' With neither radio button checked, the list and the path are left untouched.
            Exit Sub
        End If
        Try
            DI5_SelectionList1.diprop_Address = cmbFile.Text
            ' Builds folder + "/" + file. When nothing is selected the result ends in "/", and
            ' Finish then clears it because the selection is empty.
            gsVLD_TemplateFile = cmbFile.Text + "/" + DI5_SelectionList1.diprop_GetSelectedItems
        Catch ex As Exception
            ' An unreadable folder shows an invalid-selection message instead of raising the
            ' error.
            ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to database mode. It sets the shared gbIMP_SelectedDatabase flag, filters the list
    ''' to .mdb and reloads the recent database folders into the combo.
    ''' </summary>
    Private Sub RdDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdDatabase.Click
        gbIMP_SelectedDatabase = True
        DI5_SelectionList1.diprop_Extension = ".mdb"
        Try
            GetMRU(MRU_KEY.MRU_DATABASES, cmbFile)
            DI5_SelectionList1.diprop_Address = cmbFile.Text
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Template mode mirrors database mode, with the .tpl filter, the template recent list and the
    ''' flag set to False.
    ''' </summary>
    Private Sub RdTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdtemplate.Click
        gbIMP_SelectedDatabase = False
        DI5_SelectionList1.diprop_Extension = ".tpl"
        Try
            GetMRU(MRU_KEY.MRU_TEMPLATES, cmbFile)
            DI5_SelectionList1.diprop_Address = cmbFile.Text
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user browse for a folder, starting at the default database folder. The chosen
    ''' folder is recorded in the current mode's recent list and its files are listed.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bopen.Click
        Dim oFldrBrwse As FolderBrowserDialog = gfrmMain.FldrBrwDlg
        oFldrBrwse.SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
        If oFldrBrwse.ShowDialog() = DialogResult.OK Then
            If RdDatabase.Checked Then
                SetMRU(MRU_KEY.MRU_DATABASES, oFldrBrwse.SelectedPath, cmbFile, True)
            Else
                SetMRU(MRU_KEY.MRU_TEMPLATES, oFldrBrwse.SelectedPath, cmbFile, True)
            End If
            ' The first combo entry is used as the folder to list, which is where this code
            ' expects the newly recorded path to be.
            cmbFile.Text = cmbFile.Items(0)
            Try
                DI5_SelectionList1.diprop_Address = cmbFile.Text
            Catch ex As Exception
                ShowMsg(MessageStrings.Invalid_File_Selection, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            End Try
        End If
        oFldrBrwse = Nothing
    End Sub

    ''' <summary>
    ''' A double-clicked entry is kept only if it passes IsGaltaRio5Database; otherwise both the
    ''' selection and the path are cleared.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        ' A double-click with nothing selected changes nothing.
        If DI5_SelectionList1.diprop_GetSelectedItems <> "" Then
            gsVLD_TemplateFile = cmbFile.Text + "/" + DI5_SelectionList1.diprop_GetSelectedItems
            If IsGaltaRio5Database(gsVLD_TemplateFile) = False Then
                DI5_SelectionList1.diprop_ClearSelectedItems = True
                gsVLD_TemplateFile = ""
                ShowMsg(MessageStrings.Invalid_file_format, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces any earlier working copy with a fresh copy of the chosen file and points the shared
    ''' path at the copy. If the chosen file does not exist, nothing is copied and the path is left
    ''' as it was.
    ''' </summary>
    Private Sub copyToTemp()
        If IO.File.Exists(gsVLD_TemplateFile) Then
            Try
                ' File.Copy without overwrite fails if the target exists, so an earlier working
                ' copy is deleted first.
                If IO.File.Exists(msFilename) Then IO.File.Delete(msFilename)
                IO.File.Copy(gsVLD_TemplateFile, msFilename)
                ' Resetting the attributes to Normal clears a read-only flag copied from the
                ' source, so the link tables and temp tables created later can be written.
                IO.File.SetAttributes(msFilename, IO.FileAttributes.Normal)
                gsVLD_TemplateFile = msFilename
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the registry file name and the registry folder from the "locations" section of da.xml
    ''' in the application folder.
    ''' </summary>
    Private Sub getLocation()
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")
        msRegistryFileName = oIni.GetIniValue("locations", "registry_filename")
        msRegistryLocation = oIni.GetIniValue("locations", "registry")
        oIni = Nothing
    End Sub

    ''' <summary>
    ''' Precondition: moVLD_SrcDB is open on the working copy and moDA_Queries exists. It reads the
    ''' table prefix, then returns languages as alternating name and code joined by "{~}". For
    ''' example, rows English/en and French/fr give "English{~}en{~}French{~}fr". On any error the
    ''' message is shown and whatever was built so far is returned.
    ''' </summary>
    Friend Function GetLanguages() As String
        Dim sSQL As String
        Dim objDataView As DataView
        Dim objRowView As DataRowView
        Dim sLang As String = ""

        Try
            sSQL = moDA_Queries.Import_Prefix()
            ' The prefix is the first column of the first row of the prefix query. The query
            ' builder gets it bare, and the stored field gets it with "_" appended.
            msTablePrefix = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0).Rows(0).Item(0)
            moDA_Queries.TablePrefix = msTablePrefix
            msTablePrefix += "_"

            sSQL = moDA_Queries.GetDefaultLanguages("", False)
            objDataView = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0).DefaultView
            For Each objRowView In objDataView
                ' The separator is added only between pairs, so the string neither starts nor ends
                ' with "{~}".
                If sLang.Length > 0 Then
                    sLang += "{~}" + objRowView("Language_Name").ToString + "{~}" + objRowView("Language_Code").ToString
                Else
                    sLang += objRowView("Language_Name").ToString + "{~}" + objRowView("Language_Code").ToString
                End If
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(objDataView) Then objDataView.Dispose()
            objDataView = Nothing
        End Try
        Return sLang
    End Function

    ''' <summary>
    ''' Builds the validation workbook. It opens the working copy to read the prefix and languages,
    ''' reads the registry prefix, then fills eleven sheets in order: INDICATOR to SOURCE, plus
    ''' METADATA. Sheets 3, 5, 8 and 10 are filled by their own helpers; the others run a list of
    ''' checks for each language. Afterwards it saves, quits Excel, restores the thread culture and
    ''' opens the file. The argument is not read in the code shown.
    ''' </summary>
    Public Sub ExportValidateData(ByVal sTrgFilePath As String)
        Dim sSQL, sRegTblPrefix As String
        Dim objValidateReport, objValidateWorkBooks As Object
        Dim objWorkSheet As Object
        Dim objDT As DataTable

        Me.Cursor = Cursors.WaitCursor
        ' A three-step bar covers the setup stages, values 0 to 2 below.
        SetProgressbar(0, 3)
        goStatusBar.progressBar.Value = 0
        Try
            ' If the old export cannot be deleted, for example because it is still open, the
            ' method stops before Excel is started.
            If IO.File.Exists(msXlsFile) Then IO.File.Delete(msXlsFile)
        Catch exp As Exception
            ShowErrorMessage(exp)
            Exit Sub
        End Try
        Dim currentThread As Threading.Thread = System.Threading.Thread.CurrentThread
        ' The culture is saved so the Finally block can restore it whatever happens inside.
        Dim formerUICulture As CultureInfo = currentThread.CurrentCulture
        Try
            'IMPORTANT: set current thread culture to English - US to avoid regional settings and date format settings
            currentThread.CurrentCulture = New CultureInfo("en-US")

            ' Excel is driven late-bound through COM. The first three sheets are taken by index
            ' from the new workbook and the rest are added, so the workbook is expected to start
            ' with at least three sheets.
            objValidateReport = CreateObject("Excel.Application")
            objValidateWorkBooks = objValidateReport.Workbooks.Add

            Dim iExcelSheetNo, iSheetNo, iSheetmaxNo As Integer, iRecLenCal As Integer
            Dim iRowNo As String
            Dim asHeaders As String()

            ' Eleven titles whose index is the sheet number. Each gives the sheet's name and the
            ' title in cell A1, and most also give the table name stem.
            Dim HeaderString(10) As String

            HeaderString(0) = "INDICATOR"
            HeaderString(1) = "UNIT"
            HeaderString(2) = "SUBGROUP"
            HeaderString(3) = "IUS"
            HeaderString(4) = "INDICATOR CLASSIFICATIONS"
            HeaderString(5) = "TIMEPERIOD"
            HeaderString(6) = "AREA"
            HeaderString(7) = "SOURCE"
            HeaderString(8) = "DATA"
            HeaderString(9) = "METADATA"
            HeaderString(10) = "TOTAL"

            goStatusBar.progressBar.Value = 1
            Try
                ' The working copy and a new query builder must exist before GetLanguages, which
                ' reads through both.
                moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "DB_PASSWORD_PLACEHOLDER", "", "")
                moDA_Queries = New DI5_DAQuery.Queries
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            goStatusBar.progressBar.Value = 2
            Dim asLanguages() As String
            ' Splitting gives name, code, name, code, and the language loops below read it two
            ' entries at a time.
            asLanguages = Split(GetLanguages, "{~}")
            Dim sDI71regtable As String = "DevInfoRegistry.mdb"
            Dim sLinkFile As String = ""

            getLocation()

            ' Registry path is application folder + configured location + registry file name.
            sLinkFile = gsAppPath + "/" + msRegistryLocation + "/" + sDI71regtable

            Try
                ' moVLD_SrcDB is briefly reused for the registry to read its prefix. It is
                ' disposed in Finally, so every later step opens its own connection.
                moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sLinkFile, "DB_PASSWORD_PLACEHOLDER", "", "")
                sRegTblPrefix = moVLD_SrcDB.ExecuteDataset(moDA_Queries.Import_Prefix).Tables(0).Rows(0).Item(0)
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                moVLD_SrcDB.Dispose()
                moVLD_SrcDB = Nothing
            End Try


            goStatusBar.progressBar.Visible = False
            Try
                ' One pass per sheet, 0 to 10, matching HeaderString.
                For iSheetNo = 0 To 10
                    iRecLenCal = 0
                    iExcelSheetNo = iSheetNo + 1
                    If iSheetNo > 2 Then
                        ' Sheets after the first three are added after the previous sheet, so the
                        ' tabs stay in HeaderString order.
                        objWorkSheet = objValidateWorkBooks.Worksheets.Add(, objWorkSheet, )
                    Else
                        objWorkSheet = CType(objValidateWorkBooks.Worksheets.Item(iExcelSheetNo), Excel.Worksheet)
                    End If

                    ' Row 1 holds the title and row 2 is left empty. Each language block then
                    ' starts at row 4, because the counter is incremented before the first write.
                    iRowNo = 3
                    objWorkSheet.Cells(1, 1) = HeaderString(iSheetNo)
                    objWorkSheet.Range(objWorkSheet.Cells(1, 1), objWorkSheet.Cells(1, 1)).Font.Size = 15
                    objWorkSheet.Range(objWorkSheet.Cells(1, 1), objWorkSheet.Cells(1, 1)).Font.Bold = True

                    objWorkSheet.Name = HeaderString(iSheetNo)

                    ' For the check-based sheets this sets the row titles. Each asHeaders index
                    ' names the query stored at the same arrValidate index, and iSheetmaxNo is the
                    ' last index.
                    Select Case iSheetNo
                        Case 0
                            iSheetmaxNo = 5
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "Indicator_GId + Indicator_Name not in Registry while Indicator_Global .T."
                            asHeaders(1) = "Indicator_Name exists in Registry while Indicator_Global .F."
                            asHeaders(2) = "Where Indicator_Name is blank"
                            asHeaders(3) = "Where Indicator_GId  is duplicate"
                            asHeaders(4) = "Where Indicator_Name  is duplicate"
                            asHeaders(5) = "Where Indicator_Nid is NOT in Indicator_Unit_Subgroup"
                        Case 1
                            iSheetmaxNo = 5
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "Unit_GId + Unit_Name not in Registry while Unit_Global .T."
                            asHeaders(1) = "Unit_Name exists in Registry while Unit_Global .F."
                            asHeaders(2) = "Where Unit_Name is blank"
                            asHeaders(3) = "Where Unit_GId  is duplicate"
                            asHeaders(4) = "Where Indicator_Name  is duplicate"
                            asHeaders(5) = "Where Unit_Nid is NOT in ndicator_Unit_Subgroup"
                        Case 2
                            iSheetmaxNo = 6
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "Subgroup_Val_GId + Subgroup_Val_Name not in Registry while Subgroup_Val_Global .T."
                            asHeaders(1) = "Subgroup_Val_Name exists in Registry while Subgroup_Val_Global .F."
                            asHeaders(2) = "Where Subgroup_Val_Name is blank"
                            asHeaders(3) = "Where Subgroup_Val_GId  is duplicate"
                            asHeaders(4) = "Where Subgroup_Val_Name is duplicate"
                            asHeaders(5) = "Where Subgroup_Val_Nid is NOT in Indicator_Unit_Subgroup"
                            asHeaders(6) = "Where Subgroup_val_Age + Subgroup_Val_Sex +" & vbTab & "Subgroup_Val_Location +    " & _
                                        "Subgroup_Val_Others = 0"
                        Case 3
                            ' The IUS sheet needs the language list and the registry file, because
                            ' it links several registry tables itself.
                            ValidateIUS(objWorkSheet, asLanguages, sLinkFile, sRegTblPrefix)

                        Case 4
                            iSheetmaxNo = 5
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "IC_GId + IC_Name not in Registry while IC_Global .T."
                            asHeaders(1) = "IC_Name exists in Registry while IC_Global .F."
                            asHeaders(2) = "Where IC_Name is blank"
                            asHeaders(3) = "Where IC_GId  is duplicate"
                            asHeaders(4) = "Where IC_Name is duplicate"
                            asHeaders(5) = "IUS which are not classified by at least one method of classification"

                        Case 5
                            validateTimeperiod(objWorkSheet)

                        Case 6
                            iSheetmaxNo = 5
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "Area_GId + Area_Name not in Registry while Area_Global .T."
                            asHeaders(1) = "Area_Name exists in Registry while Area_Global .F."
                            asHeaders(2) = "Where Area_Name is blank"
                            asHeaders(3) = "Where Area_GId  is duplicate"
                            asHeaders(4) = "Where Area_level_Name is blank"
                            asHeaders(5) = "Where there is no map in Area_Map_Layer"

                        Case 7
                            iSheetmaxNo = 1
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "LIst all sources not in valid format (with publisher followed by ""_"")"
                            asHeaders(1) = "List all sources not referenced in Data"

                        Case 8
                            validateData(objWorkSheet)

                        Case 9
                            iSheetmaxNo = 2
                            ReDim asHeaders(iSheetmaxNo)
                            asHeaders(0) = "All metadata references which are missing style sheets"
                            asHeaders(1) = ""
                            asHeaders(2) = ""
                        Case 10
                            DisplayTotalRecords(objWorkSheet, asLanguages)
                    End Select
                    ' The helper-filled sheets skip the generic loop, so their asHeaders and
                    ' iSheetmaxNo from the previous sheet are never read.
                    If iSheetNo = 3 Or iSheetNo = 5 Or iSheetNo = 8 Or iSheetNo = 10 Then
                        'These sheets are filled by their own routines
                    Else
                        ' asLanguages holds two entries per language. For example, two languages
                        ' and sheet 0 give 5 * 4 = 20 as the bar's maximum.
                        iRecLenCal = iSheetmaxNo * asLanguages.Length
                        SetProgressbar(0, iRecLenCal)
                        goStatusBar.progressBar.Value = 0
                        ' iCode is advanced once inside the body and once by For, so each pass
                        ' reads one name/code pair. For ("English","en","French","fr") the passes
                        ' read indexes 0-1 and then 2-3.
                        For iCode = LBound(asLanguages) To UBound(asLanguages)
                            Dim sValFromTbl, sValFromMdb, sRegTblName, sName, sNid, sId, sGlobal, sCriteria As String
                            Dim bIsClassified As Boolean
                            Dim sItem As String
                            Dim arrValidate() As String

                            Dim sLangName, sLangCd As String

                            sLangName = asLanguages(iCode)
                            iCode = iCode + 1
                            sLangCd = asLanguages(iCode)

                            ' The table stem is the sheet title, except SUBGROUP and INDICATOR
                            ' CLASSIFICATIONS, whose tables are named SUBGROUP_VALS and
                            ' Indicator_Classifications.
                            sItem = HeaderString(iSheetNo)

                            If iSheetNo = 2 Then
                                sItem = "SUBGROUP_VALS"
                            End If
                            If iSheetNo = 4 Then
                                sItem = "Indicator_Classifications"
                            End If

                            ' This holds for every sheet that reaches the language loop: 0, 1, 2,
                            ' 4, 6, 7 and 9.
                            If ((iSheetNo < 3) Or iSheetNo = 4 Or iSheetNo = 6 Or iSheetNo = 7 Or iSheetNo = 9) Then

                                sLangCd = "_" + sLangCd

                                ' With a local prefix "UT_", a registry prefix "RG", stem
                                ' INDICATOR and code "_en", this builds local "UT_INDICATOR_en",
                                ' registry "RG_INDICATOR_en" and link "Reg_INDICATOR_en".
                                sValFromTbl = msTablePrefix + sItem + sLangCd
                                sValFromMdb = sRegTblPrefix + "_" + sItem + sLangCd

                                sRegTblName = "Reg_" + sItem + sLangCd

                                ' Column names follow the stem by default. Subgroup values and
                                ' classifications use their own column names, and classifications
                                ' also set bIsClassified for the query builder.
                                sName = sItem & "_Name"
                                sNid = sItem & "_Nid"
                                sId = sItem & "_Gid"
                                sGlobal = sItem & "_Global"

                                bIsClassified = False
                                If iSheetNo = 2 Then
                                    sName = "Subgroup_Val"
                                    sNid = "Subgroup_Val_Nid"
                                    sId = "Subgroup_Val_Gid"
                                    sGlobal = "Subgroup_Val_Global"

                                ElseIf iSheetNo = 4 Then
                                    sName = "IC_Name"
                                    sNid = "IC_Nid"
                                    sId = "IC_Gid"
                                    sGlobal = "IC_Global"
                                    bIsClassified = True
                                End If

                                ' Sources and metadata are checked only inside the working copy,
                                ' so no registry table is linked for sheets 7 and 9.
                                If iSheetNo <> 7 And iSheetNo <> 9 Then
                                    If Not IsNothing(moVLD_SrcDB) Then
                                        moVLD_SrcDB.Dispose()
                                        moVLD_SrcDB = Nothing
                                    End If
                                    moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sLinkFile, "DB_PASSWORD_PLACEHOLDER", "", "")
                                    Try
                                        ' Probes the registry table for this language. If it is
                                        ' missing or the count returns nothing, the language is
                                        ' skipped through SkipCode, which still advances the bar.
                                        If moVLD_SrcDB.ExecuteScalar("select count(*) as cc from " & sValFromMdb & " where 1=1") Is Nothing Then
                                            GoTo SkipCode
                                        End If
                                    Catch ex As Exception
                                        GoTo SkipCode
                                    Finally
                                        If Not IsNothing(moVLD_SrcDB) Then
                                            moVLD_SrcDB.Dispose()
                                            moVLD_SrcDB = Nothing
                                        End If
                                    End Try
                                    ' The registry table is linked into the working copy under the
                                    ' Reg_ name, so each check can join local and registry rows in
                                    ' one database.
                                    CreateLinkTable(msFilename, sLinkFile, sRegTblName, sValFromMdb, Nothing)
                                End If
                                If Not IsNothing(moVLD_SrcDB) Then
                                    moVLD_SrcDB.Dispose()
                                    moVLD_SrcDB = Nothing
                                End If
                                ' Every query for this language runs on a fresh connection to the
                                ' working copy, which now contains the link.
                                moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "DB_PASSWORD_PLACEHOLDER", "", "")
                                iRowNo = iRowNo + 1
                                ' Each language block starts with a bold name row followed by one
                                ' empty row.
                                objWorkSheet.Cells(iRowNo, 1) = "Language Name"
                                objWorkSheet.Cells(iRowNo, 2) = sLangName
                                objWorkSheet.Range(objWorkSheet.Cells(iRowNo, 1), objWorkSheet.Cells(iRowNo, 2)).Font.Bold = True

                                iRowNo = iRowNo + 2

                                ' Resized to match asHeaders. For each sheet in this loop, every
                                ' slot up to iSheetmaxNo is assigned by the generic checks or the
                                ' sheet-specific cases below.
                                ReDim arrValidate(iSheetmaxNo)
                                If Not (iSheetNo = 3 Or iSheetNo = 7 Or iSheetNo = 9) Then
                                    ' The first checks compare with the registry. Slot 0 covers
                                    ' global items missing from it, slot 1 covers non-global names
                                    ' found in it, then blank names, duplicate GIds and, except
                                    ' for areas, duplicate names.
                                    sCriteria = sName & " ," & sId & "," & sGlobal
                                    arrValidate(0) = moDA_Queries.Validate_checkWithReg(sValFromTbl, sRegTblName, sNid, sName, sId, sGlobal, sCriteria, bIsClassified)

                                    sCriteria = "src." & sName & " , src." & sId & ", src." & sGlobal
                                    arrValidate(1) = moDA_Queries.Validate_checkWithRegGlobalFalse(sValFromTbl, sRegTblName, sName, sGlobal, sCriteria, bIsClassified)

                                    sCriteria = sName & " ," & sId & "," & sGlobal
                                    arrValidate(2) = moDA_Queries.Validate_findRecords_BlankName(sValFromTbl, sName, sCriteria, bIsClassified)
                                    arrValidate(3) = moDA_Queries.Validate_findDupli_Gid(sValFromTbl, sId)
                                    If iSheetNo <> 6 Then
                                        arrValidate(4) = moDA_Queries.Validate_findDupli_Name(sValFromTbl, sName)
                                    End If
                                End If
                                ' Indicators, units and subgroup values must each be used in the
                                ' local indicator_unit_subgroup table. Slot 5 lists the ones that
                                ' are not.
                                If iSheetNo < 3 Then
                                    sCriteria = sNid & " ," & sName
                                    arrValidate(5) = moDA_Queries.Validate_findUnusedRecords(sValFromTbl, _
                                                        msTablePrefix & "indicator_unit_subgroup", sNid, sCriteria)
                                End If
                                ' Sheet-specific queries fill the remaining slots or replace
                                ' generic ones. Areas use slot 4 for blank level names, and
                                ' sources and metadata get only their own queries.
                                Select Case iSheetNo
                                    Case 2
                                        arrValidate(6) = moDA_Queries.Validate_findUnusedSubgroup_Val(sValFromTbl)
                                    Case 4
                                        arrValidate(5) = moDA_Queries.Validate_findUnMatchedIUS(msTablePrefix, sLangCd)
                                    Case 6
                                        arrValidate(4) = moDA_Queries.validate_findBlankArealvl(msTablePrefix, sLangCd)
                                        arrValidate(5) = moDA_Queries.validate_FindAreaNotAssWMap(msTablePrefix, sLangCd)
                                    Case 7
                                        arrValidate(0) = moDA_Queries.validate_NotValidSource(msTablePrefix, sLangCd)
                                        arrValidate(1) = moDA_Queries.Validate_SourceNotInData(msTablePrefix, sLangCd)
                                    Case 9
                                        arrValidate(0) = moDA_Queries.Validate_IndicatorMetadata(msTablePrefix, sLangCd)
                                        arrValidate(1) = moDA_Queries.Validate_SourceMetadata(msTablePrefix, sLangCd)
                                        arrValidate(2) = moDA_Queries.Validate_AreaMetadata(msTablePrefix, sLangCd)
                                End Select
                                If iSheetNo = 4 Then
                                    ' Rows with a null IC_Name are removed from the linked
                                    ' registry table before any queued query runs, so they take no
                                    ' part in the classification checks.
                                    sSQL = "delete from  Reg_Indicator_classifications" & sLangCd & "  reg " & _
                                           "      where (reg.IC_Name Is null)"
                                    Try
                                        moVLD_SrcDB.ExecuteNonQuery(sSQL)
                                    Catch ex As Exception
                                        ShowErrorMessage(ex)
                                    End Try
                                End If
                                ' Runs each query and writes its rows under the matching title.
                                ' fillXLSSheet moves iRowNo past each block.
                                For iRowLp = LBound(arrValidate) To UBound(arrValidate)
                                    sSQL = arrValidate(iRowLp)

                                    Try
                                        If Not IsNothing(objDT) Then
                                            objDT.Dispose()
                                            objDT = Nothing
                                        End If
                                        objDT = New DataTable
                                        ' If the query fails, the error is shown and objDT stays
                                        ' as the empty table created just before, so only the
                                        ' title is written.
                                        objDT = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0)
                                    Catch ex As Exception
                                        ShowErrorMessage(ex)
                                    End Try
                                    fillXLSSheet(objWorkSheet, objDT, iRowNo, asHeaders(iRowLp))
                                    If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
                                Next
                                If iSheetNo <> 7 And iSheetNo <> 9 Then
                                    Try
                                        ' The link is dropped after each language so the same Reg_
                                        ' name can be linked again for the next language or sheet.
                                        moVLD_SrcDB.ExecuteNonQuery("Drop table " + sRegTblName)
                                    Catch ex As Exception
                                        ShowErrorMessage(ex)
                                    End Try
                                End If
                            End If
' Reached after a normal pass or a skipped language, and both advance the bar once.
SkipCode:
                            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
                        Next
                    End If
                    goStatusBar.progressBar.Visible = False
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            Try
                ' The workbook is saved in shared access mode to the fixed export path before the
                ' workbook is closed and Excel quits.
                objValidateWorkBooks.SaveAs(msXlsFile, , , , , , Excel.XlSaveAsAccessMode.xlShared)
                objValidateWorkBooks.Close()
                objValidateReport.Quit()

                objWorkSheet = Nothing
                objValidateWorkBooks = Nothing
                objValidateReport = Nothing
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            ' Waiting for finalizers gives the released COM references a chance to let the Excel
            ' process exit.
            System.GC.WaitForPendingFinalizers()
        Finally
            ' The original culture is restored even when the export fails.
            currentThread.CurrentCulture = formerUICulture
        End Try
        ' Any connection left open by the last helper is closed before the workbook is opened.
        moDA_Queries = Nothing
        If Not IsNothing(moVLD_SrcDB) Then
            moVLD_SrcDB.Dispose()
            moVLD_SrcDB = Nothing
        End If
        ' Define process start info with the exported workbook
        Dim excelFileProcessInfo As ProcessStartInfo = New ProcessStartInfo(msXlsFile)
        ' Show the window normally
        excelFileProcessInfo.WindowStyle = ProcessWindowStyle.Normal
        ' Define process and assign start information to it
        Dim excelFileStartProcess As Process = Process.Start(excelFileProcessInfo)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills the IUS sheet. Lnk_IUS is linked once for all languages. For each language the
    ''' registry indicator, unit and subgroup tables are linked under fixed names, an _IUS temp
    ''' table is built and updated, and the rows from Validate_IUS are written. Then the
    ''' per-language links and _IUS are dropped.
    ''' </summary>
    Private Sub ValidateIUS(ByRef xlWorkSheet As Object, ByVal lngCodes As String(), ByVal regFilename As String, _
                            ByVal sRegTblPrefix As String)
        Dim sSQL As String
        Dim objDT As DataTable
        Dim iRecLenCal As Integer

        Dim tblLnkINd As String = "Lnk_INd"
        Dim tblLnkSG As String = "LNK_SG"
        Dim tblLnkUnit As String = "LNK_Unit"
        Dim tblLnk, tblValid, sLangCd, sLangname As String
        Dim iRowNo As String = 3

        ' Restores the prefix without its trailing "_", which is the form the query builder was
        ' given in GetLanguages.
        moDA_Queries.TablePrefix = msTablePrefix.Substring(0, msTablePrefix.Length - 1)
        ' For example, one language gives two entries and a maximum of 12.
        iRecLenCal = 6 * lngCodes.Length
        SetProgressbar(0, iRecLenCal)
        goStatusBar.progressBar.Value = 0


        If Not IsNothing(moVLD_SrcDB) Then
            moVLD_SrcDB.Dispose()
            moVLD_SrcDB = Nothing
        End If

        tblLnk = "Lnk_IUS"
        sRegTblPrefix = sRegTblPrefix & "_"
        tblValid = sRegTblPrefix & "Indicator_Unit_Subgroup"
        ' Lnk_IUS is shared by every language and is dropped only after the loop.
        CreateLinkTable(msFilename, regFilename, tblLnk, tblValid, Nothing)
        For iCode = LBound(lngCodes) To UBound(lngCodes)
            'Lnks =========================================================

            sLangCd = lngCodes(iCode)
            ' Steps through the pairs as the main loop does. The first entry of a pair is written
            ' as the language label, and the second becomes the query language and table suffix.
            iCode = iCode + 1
            sLangname = lngCodes(iCode)

            moDA_Queries.Language = sLangname
            sLangname = "_" + sLangname

            If Not IsNothing(moVLD_SrcDB) Then
                moVLD_SrcDB.Dispose()
                moVLD_SrcDB = Nothing
            End If

            tblValid = sRegTblPrefix & "Indicator" + sLangname

            moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, regFilename, "DB_PASSWORD_PLACEHOLDER", "", "")
            Try
                ' A missing or empty registry indicator table for this language skips the
                ' language, and nothing is linked or built for it.
                If moVLD_SrcDB.ExecuteScalar("select count(*) as cc from " & tblValid & " where 1=1") Is Nothing Then
                    GoTo SkipCode
                End If
            Catch ex As Exception
                GoTo SkipCode
            Finally
                If Not IsNothing(moVLD_SrcDB) Then
                    moVLD_SrcDB.Dispose()
                    moVLD_SrcDB = Nothing
                End If
            End Try

            tblValid = sRegTblPrefix & "Indicator" + sLangname
            ' The three links use fixed names, so they must be dropped at the end of each language
            ' before the next one links them again.
            CreateLinkTable(msFilename, regFilename, tblLnkINd, tblValid, Nothing)

            tblValid = sRegTblPrefix & "Unit" + sLangname
            CreateLinkTable(msFilename, regFilename, tblLnkUnit, tblValid, Nothing)

            tblValid = sRegTblPrefix & "Subgroup_vals" + sLangname
            CreateLinkTable(msFilename, regFilename, tblLnkSG, tblValid, Nothing)

            'Create Link ========================================================

            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
            iRowNo = iRowNo + 1
            xlWorkSheet.Cells(iRowNo, 1) = "Language Name"
            xlWorkSheet.Cells(iRowNo, 2) = sLangCd
            xlWorkSheet.Range(xlWorkSheet.Cells(iRowNo, 1), xlWorkSheet.Cells(iRowNo, 2)).Font.Bold = True

            iRowNo = iRowNo + 2
            moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "DB_PASSWORD_PLACEHOLDER", "", "")

            'FindNew/deleted/duplicate IUS. Don't delete Lnk_IUS

            sSQL = moDA_Queries.Create_TempTableIUS(True, True)
            Try
                moVLD_SrcDB.ExecuteNonQuery(sSQL)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
            sSQL = moDA_Queries.IMP_InsertUnmatch_DB("IUS", "", "", False, "", False)
            Try
                moVLD_SrcDB.ExecuteNonQuery(sSQL)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1

            sSQL = moDA_Queries.IMP_UpdateMatch_DB("IUS", "", False)
            Try
                moVLD_SrcDB.ExecuteNonQuery(sSQL)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1

            ' Selects the outcome from the working copy. A failure leaves an empty table, so only
            ' the column block is attempted.
            sSQL = moDA_Queries.Validate_IUS(msTablePrefix, sLangname)
            Try
                objDT = New DataTable
                objDT = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            fillXLSSheet(xlWorkSheet, objDT, iRowNo, "")
            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
            objDT.Dispose()
            objDT = Nothing

            Try
                ' The links and _IUS are dropped in one Try, so a failure on one drop skips the
                ' ones after it.
                moVLD_SrcDB.ExecuteNonQuery("Drop table " & tblLnkINd)
                moVLD_SrcDB.ExecuteNonQuery("Drop table " & tblLnkUnit)
                moVLD_SrcDB.ExecuteNonQuery("Drop table " & tblLnkSG)
                moVLD_SrcDB.ExecuteNonQuery("Drop table _IUS")
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
SkipCode:
            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
        Next

        Try
            ' Errors here are ignored, for example when no language reached the point that opens a
            ' connection.
            moVLD_SrcDB.ExecuteNonQuery("Drop table Lnk_IUS")
        Catch ex As Exception
        End Try
        goStatusBar.progressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Writes row counts, first for three language-independent tables and then for five
    ''' per-language tables under each language. For example, the first table counts fill rows 5 to
    ''' 7. The first language name then goes on row 9, its header on row 12 and its counts on rows
    ''' 13 to 17, and the next language name on row 20.
    ''' </summary>
    Private Sub DisplayTotalRecords(ByRef xlWorkSheet As Object, ByVal lngCodes As String())
        Dim iRecLenCal As Integer
        Dim sTblName As String
        Dim tblItemArr As String() = {"Data", "Indicator_Unit_Subgroup", "TimePeriod", "Indicator_Classifications", _
                                "Indicator", "Unit", "Subgroup", "Area"}
        Dim sSql As String
        Dim iRowNo As String
        ' Eight steps per entry of the language list, so two languages, which make four entries,
        ' give 32.
        iRecLenCal = 8 * lngCodes.Length
        SetProgressbar(0, iRecLenCal)
        goStatusBar.progressBar.Value = 0
        iRowNo = 4

        If Not IsNothing(moVLD_SrcDB) Then
            moVLD_SrcDB.Dispose()
            moVLD_SrcDB = Nothing
        End If
        moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "DB_PASSWORD_PLACEHOLDER", "", "")

        xlWorkSheet.Cells(iRowNo, 1) = "Table Name"
        xlWorkSheet.Cells(iRowNo, 2) = "Total Number of Records "
        xlWorkSheet.Range(xlWorkSheet.Cells(iRowNo, 1), xlWorkSheet.Cells(iRowNo, 2)).Font.Bold = True
        xlWorkSheet.Range(xlWorkSheet.Cells(iRowNo, 1), xlWorkSheet.Cells(iRowNo, 2)).ColumnWidth = 30
        xlWorkSheet.Range(xlWorkSheet.Cells(iRowNo, 1), xlWorkSheet.Cells(iRowNo, 2)).Interior.Color = RGB(Drawing.Color.LightGray.R, Drawing.Color.LightGray.G, Drawing.Color.LightGray.B)
        iRowNo = iRowNo + 1


        ' Items 0 to 2 (Data, Indicator_Unit_Subgroup and TimePeriod) have no language suffix.
        For iTblLpCount = 0 To 2
            sTblName = msTablePrefix + tblItemArr(iTblLpCount)
            sSql = moDA_Queries.Validate_TotalRecords(sTblName)
            Dim iResults As Integer = 0

            Try
                ' A failed count is shown and written as 0.
                iResults = moVLD_SrcDB.ExecuteDataset(sSql).Tables(0).Rows(0).Item(0)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

            xlWorkSheet.Cells(iRowNo, 1) = sTblName.ToString
            xlWorkSheet.Cells(iRowNo, 2) = iResults
            iRowNo = iRowNo + 1
            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
        Next

        For iCode = LBound(lngCodes) To UBound(lngCodes)

            Dim sLangName, sLangCd As String

            sLangName = lngCodes(iCode)
            iCode = iCode + 1
            sLangCd = lngCodes(iCode)
            sLangCd = "_" + sLangCd
            iRowNo = iRowNo + 1
            xlWorkSheet.Cells(iRowNo, 1) = "Language Name"
            xlWorkSheet.Cells(iRowNo, 2) = sLangName
            iRowNo = iRowNo + 1
            xlWorkSheet.Cells(iRowNo, 1) = ""
            xlWorkSheet.Cells(iRowNo, 2) = ""
            iRowNo = iRowNo + 2

            xlWorkSheet.Cells(iRowNo, 1) = "Table Name"
            xlWorkSheet.Cells(iRowNo, 2) = "Total Number of Records "
            ' The range runs four rows up, so the language name row and the table header are both
            ' made bold, and the two rows ending at the header are shaded grey.
            xlWorkSheet.Range(xlWorkSheet.Cells(iRowNo - 4, 1), xlWorkSheet.Cells(iRowNo, 2)).Font.Bold = True
            xlWorkSheet.Range(xlWorkSheet.Cells(iRowNo - 1, 1), xlWorkSheet.Cells(iRowNo, 2)).Interior.Color = RGB(Drawing.Color.LightGray.R, Drawing.Color.LightGray.G, Drawing.Color.LightGray.B)
            iRowNo = iRowNo + 1

            ' Items 3 to 7 are per-language tables, for example prefix + "Area" + "_en".
            For iTblLpCount = 3 To 7
                Dim sTblNameCode As String
                sTblNameCode = msTablePrefix + tblItemArr(iTblLpCount) + sLangCd

                sSql = moDA_Queries.Validate_TotalRecords(sTblNameCode)
                Dim iResults As Integer = 0

                Try
                    iResults = moVLD_SrcDB.ExecuteDataset(sSql).Tables(0).Rows(0).Item(0)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

                xlWorkSheet.Cells(iRowNo, 1) = sTblNameCode.ToString
                xlWorkSheet.Cells(iRowNo, 2) = iResults
                iRowNo = iRowNo + 1
                If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
            Next

            iRowNo = iRowNo + 1

            If goStatusBar.progressBar.Value < iRecLenCal Then goStatusBar.progressBar.Value += 1
        Next

        goStatusBar.progressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the DATA sheet. A statement from the query builder runs first, the default language
    ''' code is read, and the rows from validate_displayRecMatchTOTempdata are written under a fixed
    ''' title. The tempData table is then dropped.
    ''' </summary>
    Private Sub validateData(ByRef xlWorkSheet As Excel.Worksheet)
        Dim tableName As String
        Dim sSQL As String
        Dim objDT As DataTable

        Dim sLangCode As String
        Dim iRowNo As String = 4
        Dim iRecLenCal As Integer

        ' 1. List all possible duplicate rows in Data (excluding Data_value

        iRecLenCal = 3
        SetProgressbar(0, iRecLenCal)
        goStatusBar.progressBar.Value = 0
        If Not IsNothing(moVLD_SrcDB) Then
            moVLD_SrcDB.Dispose()
            moVLD_SrcDB = Nothing
        End If
        moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "DB_PASSWORD_PLACEHOLDER", "", "")

        tableName = "List duplicate rows in Data (excluding Data_value)"
        sSQL = moDA_Queries.Validate_findDuplicateData(msTablePrefix)
        Try
            ' Runs as a statement, not a select. Its result is read back by the query at the next
            ' select step.
            moVLD_SrcDB.ExecuteNonQuery(sSQL)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        goStatusBar.progressBar.Value = 1

        sSQL = moDA_Queries.Validate_FindDefaultLngCode(msTablePrefix)
        Try
            ' The default language code gets the same "_" prefix that the other table suffixes
            ' use.
            sLangCode = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0).Rows(0).Item(0).ToString
            sLangCode = "_" + sLangCode
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        sSQL = moDA_Queries.validate_displayRecMatchTOTempdata(msTablePrefix, sLangCode)
        Try
            objDT = New DataTable
            objDT = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        goStatusBar.progressBar.Value = 2

        fillXLSSheet(xlWorkSheet, objDT, iRowNo, tableName)
        Try
            ' tempData is dropped so the next export can create it again in the same working copy.
            moVLD_SrcDB.ExecuteNonQuery("Drop table tempData")
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        goStatusBar.progressBar.Value = 3
        goStatusBar.progressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the TIMEPERIOD sheet with a single query on the working copy, starting below the sheet
    ''' title.
    ''' </summary>
    Private Sub validateTimeperiod(ByRef xlWorkSheet As Excel.Worksheet)
        Dim tableName As String
        Dim sSQL As String
        Dim objDT As DataTable
        Dim iRowNo As String = 4

        If Not IsNothing(moVLD_SrcDB) Then
            moVLD_SrcDB.Dispose()
            moVLD_SrcDB = Nothing
        End If
        moVLD_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msFilename, "DB_PASSWORD_PLACEHOLDER", "", "")

        ' 2. LIst all time periods that are not referenced in Data
        sSQL = moDA_Queries.Validate_TimePeriodNotInData(msTablePrefix)
        tableName = "LIst all time periods that are not referenced in Data"
        SetProgressbar(0, 3)
        goStatusBar.progressBar.Value = 0
        Try
            objDT = New DataTable
            objDT = moVLD_SrcDB.ExecuteDataset(sSQL).Tables(0)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        goStatusBar.progressBar.Value = 1

        fillXLSSheet(xlWorkSheet, objDT, iRowNo, tableName)
        goStatusBar.progressBar.Value = 2
        goStatusBar.progressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Writes a DataTable as one block: an optional bold title row, a grey column-name row, then
    ''' the data rows with DBNull written as "". startRowNum is ByRef and leaves two empty rows
    ''' after the block. For example, a title at row 6 and two data rows give a block on rows 7 to 9
    ''' and a next start of 12.
    ''' </summary>
    Private Sub fillXLSSheet(ByRef xlWorksheet As Object, ByRef DT As DataTable, ByRef startRowNum As Integer, ByVal displayString As String)
        Dim ObjDV As DataView
        Dim objDVIndex As Object
        Dim iRowIndex As Integer = 0
        Dim iNoOfFields As Integer
        Dim asArray(,) As String
        Dim iFieldCt As Integer
        Dim objRowView As DataRowView
        Dim iFieldNo As Integer
        Dim cell As Object
        If displayString.Length > 0 Then
            xlWorksheet.Cells(startRowNum, 1) = displayString
            xlWorksheet.Range(xlWorksheet.Cells(startRowNum, 1), xlWorksheet.Cells(startRowNum, 1)).Font.Bold = True
            startRowNum += 1
        End If

        Try
            ObjDV = DT.DefaultView
            objDVIndex = ObjDV.Count
            iNoOfFields = ObjDV.Table.Columns.Count - 1
            ' VB array bounds are inclusive, so this gives one row more than the data, which holds
            ' the column names at index 0.
            ReDim asArray(ObjDV.Count, iNoOfFields)
            For iFieldCt = 0 To iNoOfFields
                asArray(iRowIndex, iFieldCt) = ObjDV.Table.Columns(iFieldCt).ColumnName.ToString.ToUpper
            Next

            xlWorksheet.Range(xlWorksheet.Cells(startRowNum, 1), xlWorksheet.Cells(startRowNum, iNoOfFields + 1)).ColumnWidth = 20
            xlWorksheet.Range(xlWorksheet.Cells(startRowNum, 1), xlWorksheet.Cells(startRowNum, iNoOfFields + 1)).Interior.Color = RGB(Drawing.Color.LightGray.R, Drawing.Color.LightGray.G, Drawing.Color.LightGray.B)

            If ObjDV.Count > 0 Then
                iRowIndex += 1
                For Each objRowView In ObjDV  ' for each row
                    For iFieldNo = 0 To iNoOfFields
                        If Not IsDBNull(objRowView.Item(iFieldNo)) Then
                            asArray(iRowIndex, iFieldNo) = objRowView.Item(iFieldNo).ToString
                        Else
                            asArray(iRowIndex, iFieldNo) = ""
                        End If
                    Next
                    iRowIndex = iRowIndex + 1
                    If goStatusBar.progressBar.Value < objDVIndex - 3 Then
                    End If
                Next
                iRowIndex = iRowIndex - 1
            End If

            ' The whole array is written in one Range.Value assignment, so Excel is called once
            ' per block instead of once per cell.
            cell = xlWorksheet.Range(xlWorksheet.Cells(startRowNum, 1), xlWorksheet.Cells(startRowNum + iRowIndex, iNoOfFields + 1))
            cell.Value = asArray

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ObjDV.Dispose()
            ObjDV = Nothing
        End Try
        ' With no data rows iRowIndex is 0, so only the header row is used and the next block
        ' starts three rows below it.
        startRowNum = startRowNum + iRowIndex + 3

    End Sub

    Private Sub copyFile()

    End Sub

    ''' <summary>
    ''' Opens the file chosen in the list, not the temp copy, and creates TALMENEX's tables in it
    ''' with the prefix read from that file.
    ''' </summary>
    Private Sub CreateTblsForTALMENEX()
        Dim oDb As DI5_DB.DataBase
        Dim oDa As DI5_DAQuery.Queries
        Try
            Dim sFileName As String = cmbFile.Text + "/" + DI5_SelectionList1.diprop_GetSelectedItems
            oDb = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sFileName, "DB_PASSWORD_PLACEHOLDER", "", "")
            oDa = New DI5_DAQuery.Queries
            ' The query builder takes the prefix that SetTablePrefix reads from the opened file,
            ' and CreateTables then builds the tables under that prefix.
            oDa.TablePrefix = GaltaRio.UserInterface.TALMENEX.Database.SetTablePrefix(oDb)
            GaltaRio.UserInterface.TALMENEX.clsTALMENEX.CreateTables(oDb, oDa, False)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' The connection is disposed whether or not table creation failed.
            If Not IsNothing(oDb) Then
                oDb.Dispose()
                oDb = Nothing
            End If
            If Not IsNothing(oDa) Then
                oDa = Nothing
            End If
        End Try
    End Sub
End Class
