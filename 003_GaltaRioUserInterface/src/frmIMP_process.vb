' Runs the last step of an import wizard. It moves staged or linked source data into the target
' database behind AppGeneral.goIMP_ConnectionTarget, then on Finish writes an HTML log, drops the
' staging tables, registers the saved .mdb name and compacts the file. When activated after an
' earlier step sets AppGeneral.gbIMP_Process, the form runs Savedata once. For each source Access
' file, Savedata links the source tables under fixed lnk_ names, runs the staging queries from
' AppGeneral.goIMP_QueriesTarget, records duplicates, and can import notes and assistant topics.
' The duplicate tables held on the form are filled during activation and Savedata and read later
' by CreateLog.
Imports DI5_DAQuery
Imports System.IO
Imports DI5_DB
Imports System.Text

Public Class frmIMP_Process

    ''' <summary>
    ''' Separates the fields of one skipped-entry record (file path, row index and, for missing
    ''' areas, the area ID); CreateLog splits each record on this after splitting the whole string
    ''' on sepratorNode.
    ''' </summary>
    Private Const sepratorFile As String = "{{~}}"
    ''' <summary>
    ''' Separates whole records in the AppGeneral skip strings; those strings end with this
    ''' separator, so splitting leaves one empty trailing element.
    ''' </summary>
    Private Const sepratorNode As String = "{{*}}"
    ''' <summary>
    ''' Holds one table of duplicate records per source database, named "t0", "t1" and so on, in
    ''' processing order; filled by Savedata's database branch and read by CreateLog.
    ''' </summary>
    Private DSet_DuplicateRec As New DataSet
    ''' <summary>
    ''' Snapshot of the duplicate log read on activation; CreateLog receives it only for imports
    ''' that are not from databases.
    ''' </summary>
    Private DTable_DuplicateRec As New DataTable
    ''' <summary>
    ''' Chooses which GId lookup GetValue runs and which NId column it reads from the result.
    ''' </summary>
    Enum meQueryType
        Indicator = 1
        Unit = 2
        Subgroup_val = 3
    End Enum

    ''' <summary>
    ''' Applies the application's right-to-left setting to the form, file list, toolbar, navigation
    ''' bar and caption bar, after the designer has created them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Mirrored = AppGeneral.gbRTL
        lstFile.Mirrored = AppGeneral.gbRTL
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

    End Sub

    ''' <summary>
    ''' Runs on every activation, so language, toolbar and border are reapplied each time the tab is
    ''' shown. The import itself runs only while gbIMP_Process is set, and the flag is cleared once
    ''' Savedata returns, so switching tabs does not import again.
    ''' </summary>
    Private Sub frmIMP_Process_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        Me.FormBorderStyle = FormBorderStyle.None
        setToolBarButtons(DI5_ToolBar1)
        Me.Refresh()
        ' Set by an earlier wizard step to ask for one run of the import.
        If AppGeneral.gbIMP_Process Then
            Me.Cursor = Cursors.WaitCursor
            ' Read before Savedata so the duplicates staged by earlier wizard steps are kept.
            ' CreateLog uses this table for non-database imports.
            DTable_DuplicateRec = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DuplicateValues).Tables(0)
            Savedata()
            ' Cleared after Savedata so a later activation skips the import.
            AppGeneral.gbIMP_Process = False
        End If
        Me.Cursor = Cursors.Default
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Handles only the toolbar button at location 10, which saves a copy of the mapping file. The
    ''' copy overwrites an existing file at the chosen path, and any error is shown to the user
    ''' without being rethrown.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 10
                Dim oSave As New SaveFileDialog
                oSave.Filter = "XML Files(*.xml)|*.xml"
                If oSave.ShowDialog() = DialogResult.OK Then
                    Try
                        'copy mapping file 
                        File.Copy(AppGeneral.gsIMPMappingFile, oSave.FileName, True)
                    Catch oEx As System.Exception
                        AppGeneral.ShowErrorMessage(oEx)
                    End Try
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Asks AppGeneral for the form after this one in garrIMPForms, found by this form's Name, and
    ''' shows it in the import module.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "NEXT"))
    End Sub
    ''' <summary>
    ''' Closes the selected tab only when the user confirms with Yes; any other answer leaves the
    ''' wizard open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("IMP", AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "PREV"))
    End Sub
    ''' <summary>
    ''' Finish asks for the output .mdb path and clears any existing file there. It then writes the
    ''' log, drops the staging tables, registers the file name, closes this tab and compacts the
    ''' database. Leaving the dialog without OK does nothing.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        AppGeneral.gfrmMain.savetplFile.InitialDirectory = GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.gfrmMain.savetplFile.InitialDirectory)
        AppGeneral.gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
        ' Suggests the input file name up to its first dot: "survey.final.xls" gives "survey".
        AppGeneral.gfrmMain.savetplFile.FileName = Split(AppGeneral.gsIMP_Filename, ".")(0)
        AppGeneral.gfrmMain.savetplFile.DefaultExt = ".mdb"
        Dim sdatabase As String
        If AppGeneral.gfrmMain.savetplFile.ShowDialog() = DialogResult.OK Then
            Try
                If File.Exists(AppGeneral.gfrmMain.savetplFile.FileName) Then
                    ' Resets the attributes to Normal first so a read-only file can still be
                    ' deleted.
                    File.SetAttributes(AppGeneral.gfrmMain.savetplFile.FileName, FileAttributes.Normal)
                    File.Delete(AppGeneral.gfrmMain.savetplFile.FileName)
                End If
            Catch ex As Exception
                ' A delete failure is treated as the file being in use: the cursor is restored, a
                ' message is shown and Finish stops before any log or table changes.
                Me.Cursor = Cursors.Default
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.File_In_Use, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End Try

            Me.Refresh()
            ' Stops with the normal cursor when no file name came back from the dialog.
            If AppGeneral.gfrmMain.savetplFile.FileName = "" Then Me.Cursor = Cursors.Default : Exit Sub

            Me.Cursor = Cursors.WaitCursor
            ' A database import passes Nothing: CreateLog lists its duplicates from DSet_DuplicateRec.
            If AppGeneral.gbExcelorMDB Then
                CreateLog(AppGeneral.gfrmMain.savetplFile.FileName, Nothing)
            Else
                CreateLog(AppGeneral.gfrmMain.savetplFile.FileName, DTable_DuplicateRec)
            End If
            ' The log is written first, and only then are the staging tables removed.
            DropTable()
            ' Registers only the file name, without its folder, through SPT_Insert_newDBName.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.SPT_Insert_newDBName(Path.GetFileName(AppGeneral.gfrmMain.savetplFile.FileName)))
            ' Sent through ExecuteNonQuery, so any rows the select returns are discarded.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Select * From DB_Available_Databases")
            ' The chosen path is kept in a local before the tab is removed, so compaction still
            ' targets the file the user picked.
            sdatabase = AppGeneral.gfrmMain.savetplFile.FileName
            'close current tabpage
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
            GarbageCollector()
            ' Compacts the new database, using the application's temp folder as a working
            ' location.
            CompactDataBase(AppGeneral.gsTemp_Path, sdatabase)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("IMP", sFormName)
    End Sub
    ''' <summary>
    ''' Applies the font and the chosen language's strings to the caption, list column, toolbar and
    ''' navigation bar; the language document is dropped once the texts are set.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        'This procedure applies user preferences of the form.It applies the language chosen by the user on the form
        ApplyFont(Me)
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "IMP_STEP_8")

        lstFile.Columns(0).Text = GetLngStringValue(xmlDoc, "IMPORT")
        'Toolbar text
        Call AppGeneral.SetToolBarText(xmlDoc, DI5_ToolBar1)
        ' Gives the navigation bar the wizard's list of forms, the same list the Next and Previous
        ' handlers search.
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrIMPForms
        Call AppGeneral.SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

        col_location.Text = GetLngStringValue(xmlDoc, "File")
        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Turns on the large DI5 toolbar with tooltips and enables Save; diMet_LoadToolBarButtons runs
    ''' last so the buttons are built from these settings.
    ''' </summary>
    Public Sub setToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Imports the chosen sources. For database imports, each source file is opened, linked into
    ''' the target under fixed lnk_ names, pushed through the staging and bulk queries with progress
    ''' updates, and has its IUS-source links completed. Notes and assistant data are also imported
    ''' when gbPiSP2 is set. For other imports the files are only listed, and the bulk queries run
    ''' on data staged by earlier steps.
    ''' </summary>
    Private Sub Savedata()
        Dim oRow As DataRow
        Dim iCheck As Object
        Dim iCounter As Int32
        Dim sCheck As String = ""
        Dim DT_ST As DataTable

        iCheck = 0
        iCounter = 0
        lstFile.Items.Clear()

        ' gbExcelorMDB selects the Access-database path; the Else branch serves the other import
        ' types.
        If AppGeneral.gbExcelorMDB Then
            Dim sTblPrefix As String = "UT_"
            Dim DT_DB As DataBase
            Dim sSrcDB As String = ""

            ' Source paths arrive as one string joined by "{[~]}": "a.mdb{[~]}b.mdb" gives two
            ' sources, handled in that order.
            Dim sArr() As String = Split(AppGeneral.gsExcelfilePath, "{[~]}")
            ' Seeded from the first path; each pass of the loop assigns it again.
            Dim sSrcDBName As String = sArr(iCounter)
            ' Declared outside the loop, so a source with neither the application language nor a
            ' default language keeps the previous source's code, or Nothing on the first source.
            Dim sLngCode As String
            Me.Cursor = Cursors.WaitCursor
            Try

                ' One pass per source; the table names and link names below are rebuilt on each
                ' pass.
                For iCounter = 0 To sArr.Length - 1
                    ' Resets the status bar progress to the 0 to 100 range; the steps below move
                    ' it forward to 100.
                    AppGeneral.SetProgressbar(0, 100)
                    If Not AppGeneral.goIMP_QueriesSource Is Nothing Then
                        AppGeneral.goIMP_QueriesSource = Nothing
                    End If
                    ' A fresh query builder is made for each source, because ImpNotes and
                    ' ImportAssistant set its TablePrefix and Language, and those values must not
                    ' carry into the next source.
                    AppGeneral.goIMP_QueriesSource = New DI5_DAQuery.Queries()
                    sSrcDBName = sArr(iCounter)
                    lstFile.Items.Add(sSrcDBName)
                    lstFile.Refresh()

                    DT_DB = New DataBase(DBServerType.MsAccess, sSrcDBName, "<password>", "", "")

                    ' The source's prefix plus "_" names its tables: a prefix "UT" gives "UT_Data"
                    ' and "UT_Indicator_en".
                    sTblPrefix = DT_DB.ExecuteScalar(AppGeneral.goIMP_QueriesSource.Import_Prefix()) & "_"

                    DT_ST = DT_DB.ExecuteDataset(AppGeneral.goIMP_QueriesSource.GetDefaultLanguages(sTblPrefix, True)).Tables(0)

                    ' Uses the application language when the source lists it. Otherwise it takes
                    ' the row flagged as the source's default: if "fr" is not present but "en" is
                    ' the default, the tables linked are "UT_Indicator_en" and so on.
                    If DT_ST.DefaultView.Table.Select("Language_Code = '" & AppGeneral.gsAppLngCode & "'").Length = 0 Then
                        Dim ors() As DataRow = DT_ST.DefaultView.Table.Select("Language_Default = true")
                        If ors.Length > 0 Then
                            sLngCode = CStr(ors(0)("Language_Code"))
                        End If
                    Else
                        sLngCode = AppGeneral.gsAppLngCode
                    End If
                    ' The source connection is closed before linking; the links are created
                    ' through the target connection and the temp path.
                    DT_DB.Dispose()

                    ' The links always use the same lnk_ names whatever the source prefix or
                    ' language. That lets the shared target queries refer to them, and they are
                    ' dropped at the end of each pass so the next source can create them again.
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_Data", sTblPrefix & "Data", AppGeneral.goIMP_ConnectionTarget)
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_Ind", sTblPrefix & "Indicator_" & sLngCode, AppGeneral.goIMP_ConnectionTarget)
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_Unit", sTblPrefix & "Unit_" & sLngCode, AppGeneral.goIMP_ConnectionTarget)
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_SG", sTblPrefix & "Subgroup_Vals_" & sLngCode, AppGeneral.goIMP_ConnectionTarget)
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_Area", sTblPrefix & "Area_" & sLngCode, AppGeneral.goIMP_ConnectionTarget)
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_IUS", sTblPrefix & "Indicator_Unit_Subgroup", AppGeneral.goIMP_ConnectionTarget)

                    ' The classification-IUS table keeps its name in a variable because the count
                    ' below uses it.
                    Dim tableName As String = sTblPrefix & "Indicator_Classifications_IUS"
                    CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDBName, "lnk_IC_IUS", tableName, AppGeneral.goIMP_ConnectionTarget)

                    Dim countIC As Integer = 0
                    ' The count runs through the target connection using the source-prefixed table
                    ' name.
                    countIC = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & tableName)
                    AppGeneral.goStatusBar.progressBar.Value = 10

                    ' Removes the previous _Data table so IMP_CreateData_DB can rebuild it from
                    ' lnk_Data.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table _Data")
                    ' Staging steps run in a fixed order: data, time, source, area and area
                    ' mapping, then the two IUS updates; the progress values only mark that order.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("DATA", "lnk_Data", ""))
                    AppGeneral.goStatusBar.progressBar.Value = 20

                    ' The time and source steps get the source file path instead of a link table
                    ' name.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("TIME", "", sArr(iCounter)))
                    AppGeneral.goStatusBar.progressBar.Value = 30
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("SRC", "", sArr(iCounter)))
                    AppGeneral.goStatusBar.progressBar.Value = 40
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("AREA", "lnk_Area", ""))
                    AppGeneral.goStatusBar.progressBar.Value = 45
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("AREAUM", "lnk_Area", ""))
                    AppGeneral.goStatusBar.progressBar.Value = 50
                    ' The IUS update runs twice, once with each flag value, before the
                    ' classification table is built.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_IUS_Data(True))
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_IUS_Data(False))
                    ' Builds TEMP_IC_IUS for this source; it is dropped again after the source
                    ' links are finished.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.CreateTempICIusTable(sArr(iCounter)))
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("DIUS"))
                    AppGeneral.goStatusBar.progressBar.Value = 65

                    'duplicate rec------------------------------------------------
                    Dim DT_duplicaterec As New DataTable

                    ' Duplicates are read after the IUS and area staging and before the footnote
                    ' and data-delete steps. The result is copied, because a DataTable that
                    ' already belongs to a DataSet cannot be added to another one.
                    DT_duplicaterec = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DuplicateValues).Tables(0)
                    DSet_DuplicateRec.Tables.Add(DT_duplicaterec.Copy)
                    ' Indexing by iCounter works because exactly one table is added per source, as
                    ' long as the set held no tables when the loop began.
                    DSet_DuplicateRec.Tables(iCounter).TableName = "t" & iCounter

                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("FOOTNOTE", "", sArr(iCounter)))
                    AppGeneral.goStatusBar.progressBar.Value = 70

                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateData_DB("DATA_DEL", "", sArr(iCounter)))
                    AppGeneral.goStatusBar.progressBar.Value = 80

                    ' The two bulk updates come before the bulk insert into the database tables.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Bulk_Update)
                    AppGeneral.goStatusBar.progressBar.Value = 85

                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Bulk_Update_Data)
                    AppGeneral.goStatusBar.progressBar.Value = 90

                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.BulkInsert_DataBase)
                    AppGeneral.goStatusBar.progressBar.Value = 95

                    Dim tmpsrcNID As String = String.Empty
                    Dim tmpSrcValue As String = String.Empty
                    Dim tmpIUS As String = String.Empty

                    ' For each row from Getvaluesfromdatatable, makes sure the IUS is linked both
                    ' to its source and to that source's parent classification. For example,
                    ' IUSNId 12 with Source_NId 40 and parent 7 ensures links (12,40) and (12,7).
                    For Each oRow In AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.Getvaluesfromdatatable).Tables(0).Rows
                        tmpSrcValue = CStr(oRow("Source_NId"))
                        tmpIUS = CStr(oRow("IUSNId"))
                        ' CheckIUSExistance_IUS returns Nothing when the pair is not linked yet;
                        ' only then is it inserted, which keeps reruns from adding duplicate
                        ' links.
                        sCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.CheckIUSExistance_IUS(CInt(oRow("IUSNId")), CInt(oRow("Source_NId"))))
                        If sCheck Is Nothing Then

                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertSourceIUS_IUS(CInt((oRow("IUSNId"))), CInt((oRow("Source_NId")))))
                        End If

                        ' Looks up the parent classification NId of the source; it is converted
                        ' with CInt below, so it must be numeric.
                        tmpsrcNID = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(tmpSrcValue))

                        sCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.CheckIUSExistance_IUS(CInt(tmpIUS), CInt(tmpsrcNID)))

                        If sCheck Is Nothing Then
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertSourceIUS_IUS(CInt((tmpIUS)), CInt((tmpsrcNID))))
                        End If
                    Next

                    ' Updates the recommended source only after all IUS-source links for this
                    ' source exist.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateRecommendedSource)
                    ' Temporary classification tables for this source are removed before the next
                    ' source recreates them.
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table TEMP_IC_IUS")
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_IC_IUS")
                    ' Notes are imported only when gbPiSP2 is set, over a new source connection
                    ' because the earlier one was disposed.
                    If AppGeneral.gbPiSP2 Then
                        DT_DB = New DataBase(DBServerType.MsAccess, sSrcDBName, "<password>", "", "")
                        ' ImpNotes receives DT_DB by reference and may close or replace it, so the
                        ' check below looks at whatever object remains.
                        If IsNotesTblExists(DT_DB, AppGeneral.goIMP_QueriesSource) Then
                            ImpNotes(sSrcDBName, sTblPrefix, DT_DB, AppGeneral.goIMP_QueriesSource)
                        End If
                        If Not IsNothing(DT_DB) Then
                            DT_DB.Dispose()
                            DT_DB = Nothing
                        End If
                    End If

                    ' sTblPrefix is reused here to hold each link name being dropped; it is set
                    ' again from the next source's prefix at the top of the loop.
                    sTblPrefix = "lnk_Ind"
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sTblPrefix)
                    sTblPrefix = "lnk_Unit"
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sTblPrefix)
                    sTblPrefix = "lnk_SG"
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sTblPrefix)
                    sTblPrefix = "lnk_Area"
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sTblPrefix)
                    sTblPrefix = "lnk_IUS"
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sTblPrefix)
                    sTblPrefix = "lnk_Data"
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sTblPrefix)
                    AppGeneral.goStatusBar.progressBar.Value = 100

                    GarbageCollector()
                    ' Adds this source's count from GetIMP_Log_DataValues(False) to the running
                    ' total that CreateLog reports.
                    AppGeneral.giIMP_Log_Data += AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DataValues(False))
                    AppGeneral.goStatusBar.progressBar.Refresh()

                    ' Assistant tables are imported under the same flag, again over a fresh
                    ' connection.
                    If AppGeneral.gbPiSP2 Then
                        DT_DB = New DataBase(DBServerType.MsAccess, sSrcDBName, "<password>", "", "")

                        If IsAssistantTblExists(DT_DB) Then
                            ImportAssistant(DT_DB, AppGeneral.goIMP_QueriesSource)
                        End If
                        DT_DB.Dispose()
                    End If

                Next

            Catch ex As System.Exception
                ' An exception stops all remaining sources; the message is shown and the Finally
                ' block restores the cursor and hides the progress bar.
                AppGeneral.ShowErrorMessage(ex)
            Finally
                ' Disposes the last connection object held in DT_DB once more as the import ends.
                DT_DB.Dispose()
                Me.Cursor = Cursors.Default
                AppGeneral.goStatusBar.progressBar.Visible = False
            End Try
        Else 'XML file is Selected

            ' Data from other import types was staged by earlier steps; here the files are only
            ' listed before the bulk queries run.
            Dim sArr() As String = Split(AppGeneral.gsExcelfilePath, "{[~]}")
            For iCounter = 0 To sArr.Length - 1
                Dim sSrcDBName As String = sArr(iCounter)

                lstFile.Items.Add(sSrcDBName)
                lstFile.Refresh()
            Next

            ' Same update, update-data and insert sequence as the database branch, without link
            ' tables, duplicate capture, notes or assistant import.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Bulk_Update)
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Bulk_Update_Data)

            Dim tmpsrcNID As String = String.Empty
            Dim tmpSrcValue As String = String.Empty
            Dim tmpIUS As String = String.Empty
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.BulkInsert_DataBase)

            ' Completes the IUS links to each source and to its parent classification, exactly as
            ' in the database branch.
            For Each oRow In AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.Getvaluesfromdatatable).Tables(0).Rows
                tmpSrcValue = CStr(oRow("Source_NId"))
                tmpIUS = CStr(oRow("IUSNId"))
                sCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.CheckIUSExistance_IUS(CInt(oRow("IUSNId")), CInt(oRow("Source_NId"))))
                If sCheck Is Nothing Then
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertSourceIUS_IUS(CInt((oRow("IUSNId"))), CInt((oRow("Source_NId")))))
                End If

                tmpsrcNID = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(tmpSrcValue))

                sCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.CheckIUSExistance_IUS(CInt(tmpIUS), CInt(tmpsrcNID)))

                If sCheck Is Nothing Then
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertSourceIUS_IUS(CInt((tmpIUS)), CInt((tmpsrcNID))))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Saves one data value keyed by IUS, time, area and source. If a row already exists, it builds
    ''' an update that uses that row's first column as the key; otherwise it builds an insert.
    ''' sFootnote goes through CInt, so an empty value raises an error, which is shown without
    ''' saving.
    ''' </summary>
    Private Sub SaveQuery(Optional ByVal sIUSid As String = "", Optional ByVal sTimeId As String = "", Optional ByVal sSourceId As String = "", Optional ByVal sAreaID As String = "", Optional ByVal sDenominator As String = "", Optional ByVal sData As String = "", Optional ByVal sFootnote As String = "")
        Try
            Dim oDT_row As DataRow
            Dim tmpQuery As String
            ' The existence query runs twice when a match is found: once to count rows and once to
            ' fetch the first row.
            If AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.Check_Existance(sIUSid, sTimeId, sAreaID, sSourceId)).Tables(0).Rows.Count > 0 Then
                oDT_row = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.Check_Existance(sIUSid, sTimeId, sAreaID, sSourceId)).Tables(0).Rows(0)
                tmpQuery = AppGeneral.goIMP_QueriesTarget.Save_Data(DI5_DAQuery.Queries.QueryType.Update, sIUSid, sTimeId, sAreaID, sSourceId, sData, "", "", CStr(IIf(IsDBNull(sDenominator), "", sDenominator)), CInt(sFootnote), CStr(oDT_row(0)))
            Else
                tmpQuery = AppGeneral.goIMP_QueriesTarget.Save_Data(DI5_DAQuery.Queries.QueryType.Insert, sIUSid, sTimeId, sAreaID, sSourceId, sData, "", "", CStr(IIf(IsDBNull(sDenominator), "", sDenominator)), CInt(sFootnote), "")
            End If
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(tmpQuery)
        Catch ex As System.Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Drops the staging tables used by the import, one Droptable key at a time. IUSUM is dropped
    ''' only for imports that are not from databases.
    ''' </summary>
    Private Sub DropTable()
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("IND"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("UNIT"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("SUB"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("AREA"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("IUS"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("INDUM"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("UNITUM"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("SUBUM"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("AREAUM"))
        If Not AppGeneral.gbExcelorMDB Then
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("IUSUM"))
        End If
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("DATA"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("FN"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("TIME"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Droptable("SOURCE"))

    End Sub

    ''' <summary>
    ''' Imports notes from one source for each target language that the source also has. It first
    ''' updates an existing target notes data table. The first language then sets up shared
    ''' Notes_Data and Notes_profile links and a temp profile table. Each language links its own
    ''' notes tables, matches rows and remaps NIds into the target, then drops its links. When the
    ''' target had no notes table, CreateNotesTableForAllLngs handles every language at once.
    ''' </summary>
    Private Sub ImpNotes(ByVal sSrcDB As String, ByVal sSrcDB_Prefix As String, ByRef oDT_DB As DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim TRGLngCode As String = ""
        Dim TRGSrcLangCode As String = ""
        Dim bAlreadyExistsNotesDataTbl As Boolean = False
        Dim sSql As String = ""
        Dim oDV_OtherLngs As DataView
        Dim bAlreadyExistsNotesTbl As Boolean = False
        Dim sTRGTblPrefix As String = ""
        Dim bLnkCreated As Boolean = False

        Try
            ' The source query builder gets the bare prefix, while the target prefix below gets
            ' "_" added for building table names.
            oDA_Queries.TablePrefix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix())
            sTRGTblPrefix = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.Import_Prefix()) & "_"

            ' Target languages drive the loop; a language is processed only when the source also
            ' has it.
            oDV_OtherLngs = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(AppGeneral.goIMP_QueriesTarget.GetDefaultLanguages(sTRGTblPrefix, False))

            ' Decides between updating existing target notes tables and creating them for all
            ' languages.
            bAlreadyExistsNotesTbl = IsNotesDataTblExists(sTRGTblPrefix, AppGeneral.goIMP_ConnectionTarget)

            If bAlreadyExistsNotesTbl Then
                sSql = AppGeneral.goIMP_QueriesTarget.IMP_Update_UTNotesData(sTRGTblPrefix)
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
            End If
            For Each DR As DataRowView In oDV_OtherLngs
                TRGLngCode = DR("Language_Code").ToString
                ' Reopens the source connection only if the previous pass disposed it.
                CreateSrcConnection(oDT_DB, sSrcDB)
                ' check_language_exists returns a count; greater than zero means the source has
                ' this language.
                If oDT_DB.ExecuteScalar(oDA_Queries.check_language_exists(TRGLngCode, "", False)) > 0 Then
                    Try

                        ' The shared Notes_Data and Notes_profile links and the temp profile table
                        ' are created once per call, on the first matching language.
                        If bLnkCreated = False Then
                            ' The source connection is closed while linking and reopened right
                            ' after; because the parameter is ByRef, the caller gets the new
                            ' object too.
                            oDT_DB.Dispose()
                            'Created link table in template database for NOtes_Data and Notes_profile 
                            CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDB, "lnk_Notes_Data", sSrcDB_Prefix & "Notes_Data", AppGeneral.goIMP_ConnectionTarget)
                            CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDB, "lnk_Notes_profile", sSrcDB_Prefix & "Notes_profile", AppGeneral.goIMP_ConnectionTarget)
                            'Temp notes profile table for keeping Notes profile assciated with AP_NID
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateTemp_Notes_Profile)
                            bLnkCreated = True
                            oDT_DB = New DataBase(DBServerType.MsAccess, sSrcDB, "<password>", "", "")
                        End If

                        sSql = AppGeneral.goIMP_QueriesTarget.IMP_Create_NotesTbl
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)

                        sSql = AppGeneral.goIMP_QueriesTarget.IMP_Update_Notes(sTRGTblPrefix)
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)

                        sSql = AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnMatchedNotes
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)

                        ' When the target had no notes table, CreateNotesTableForAllLngs builds
                        ' the notes for every language, so the per-language loop ends here.
                        If bAlreadyExistsNotesTbl = False Then
                            CreateNotesTableForAllLngs(sSrcDB, sTRGTblPrefix, sSrcDB_Prefix, oDT_DB, oDA_Queries)
                            Exit For
                        End If

                        ' Closes the source connection before the language-specific links;
                        ' CreateSrcConnection reopens it on the next pass.
                        DisposeSrcConnection(oDT_DB)

                        ' The language code gets a leading underscore to form table suffixes: "en"
                        ' becomes "_en", so the source table linked is "UT_Notes_en".
                        TRGLngCode = "_" & TRGLngCode
                        CreateNotesLinkTables(sSrcDB, sSrcDB_Prefix, TRGLngCode)
                        CreateTempNotesTables()

                        sSql = AppGeneral.goIMP_QueriesTarget.IMP_Update_AlreadyExistsNotes(sTRGTblPrefix, TRGLngCode)
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)

                        sSql = AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnMatchedNotes
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)

                        'for deleting recpords from Temp_notes tables for which NId is matched. hence already migrated
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnMatchedFrm_Temp_Notes)

                        'Update AP_USR_NId and AP_USR_Date
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdatedMatchedNotes(sTRGTblPrefix, TRGLngCode))

                        'deleting those records whose NID is already matched
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteMatchedFrmTempNotes)

                        'Insert notes_profile temp values into Target notes_profile
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertNotesProfile(sTRGTblPrefix))

                        ' Classifications are inserted and their new NIds written back to the temp
                        ' notes before profiles and notes are inserted, so the inserted notes
                        ' point at target NIds.
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertNotesClassification(sTRGTblPrefix, TRGLngCode))
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateNewNId_NotesClassification(sTRGTblPrefix, TRGLngCode))
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateNewClassificationNid_TempNotes)

                        ' Profile NIds are remapped the same way before the notes themselves are
                        ' inserted.
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateNewNId_NotesProfile(sTRGTblPrefix))
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateNewProfileNid_TempNotes)

                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertInNotes(sTRGTblPrefix, TRGLngCode))
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_NewNotesNid(sTRGTblPrefix, TRGLngCode, ""))

                        'Insert into Notes table
                        'DA DEpends on this notes_data table for importing DA Data
                        If bAlreadyExistsNotesDataTbl = False Then
                            ' Notes data for DA is inserted once per call, after the first
                            ' language processed; the flag stops later languages from repeating
                            ' it.
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertInNotesDataForDA(sTRGTblPrefix))
                            bAlreadyExistsNotesDataTbl = True
                        End If

                        'Drop notes link and temp_notes table for current language
                        DropTbls()
                    Catch ex As Exception
                        ' A failure in one language is shown and the loop moves to the next
                        ' language.
                        AppGeneral.ShowErrorMessage(ex)
                    End Try

                End If
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' Releases the language view whether or not the loop finished.
            If Not IsNothing(oDV_OtherLngs) Then
                oDV_OtherLngs.Dispose()
                oDV_OtherLngs = Nothing
            End If
        End Try

        ' Errors from these drops are ignored, since the shared tables exist only if at least one
        ' language reached the link step.
        Try
            'drop Temp_Notes_profile,Notes_Data and Notes_profile link table
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_Data")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_profile")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes_profile")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table _Notes")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the source Access connection only when the reference is Nothing, so a live connection
    ''' is reused; ByRef lets the caller see the new object.
    ''' </summary>
    Private Sub CreateSrcConnection(ByRef odt_db As DataBase, ByVal sSrcDB As String)
        If IsNothing(odt_db) Then
            odt_db = New DataBase(DBServerType.MsAccess, sSrcDB, "<password>", "", "")
        End If
    End Sub
    ''' <summary>
    ''' Disposes and clears the reference, which is what makes the next CreateSrcConnection open a
    ''' new connection.
    ''' </summary>
    Private Sub DisposeSrcConnection(ByRef oDT_DB As DataBase)
        If Not IsNothing(oDT_DB) Then
            oDT_DB.Dispose()
            oDT_DB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Used when the target had no notes tables. It creates target Notes_Data and Notes_profile,
    ''' then for each target language the source also has, links the source notes tables, creates
    ''' the language's Notes and Notes_Classification tables, removes unmatched notes and drops the
    ''' links. Errors end the work silently.
    ''' </summary>
    Private Sub CreateNotesTableForAllLngs(ByVal sSrcDB As String, ByVal sTRGTblPrefix As String, ByVal sSrcDB_Prefix As String, ByRef oDT_DB As DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim oDv As DataView
        Dim sLngCode As String = ""
        Try

            'if Destination notes_data and notes_profile exists then for one language only the table is created
            'So, create notes_data and notes_profile for all languages if exists in templatedata
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Create_Notes_Data(sTRGTblPrefix))
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Create_Notes_profile(sTRGTblPrefix))

            oDv = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(AppGeneral.goIMP_QueriesTarget.GetDefaultLanguages(sTRGTblPrefix, False))

            ' The source connection is reopened before each language check and closed again before
            ' linking.
            For Each oDr As DataRowView In oDv
                sLngCode = oDr("Language_Code").ToString

                CreateSrcConnection(oDT_DB, sSrcDB)
                If oDT_DB.ExecuteScalar(oDA_Queries.check_language_exists(sLngCode, "", False)) > 0 Then
                    ' Adds the underscore suffix used in table names, "_en" for "en".
                    sLngCode = "_" & sLngCode
                    DisposeSrcConnection(oDT_DB)

                    CreateNotesLinkTables(sSrcDB, sSrcDB_Prefix, sLngCode)
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Create_Notes(sTRGTblPrefix, sLngCode))
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Create_Notes_Classification(sTRGTblPrefix, sLngCode))
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnMatchedFrm_Notes(sTRGTblPrefix, sLngCode))
                    DropLngBasedNotesLinkTbl()
                End If
            Next

            ' _Notes is dropped here because ImpNotes leaves the loop right after this call.
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table _Notes")
        Catch ex As Exception
        Finally
            If Not IsNothing(oDv) Then
                oDv.Dispose()
                oDv = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Links the language's source notes and notes-classification tables under fixed names; with
    ''' prefix "UT_" and suffix "_en" the source tables are "UT_Notes_en" and
    ''' "UT_Notes_Classification_en".
    ''' </summary>
    Private Sub CreateNotesLinkTables(ByVal sSrcDB As String, ByVal sSrcDB_Prefix As String, ByVal sLngCode As String)
        Try
            CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDB, "lnk_Notes", sSrcDB_Prefix & "Notes" & sLngCode, AppGeneral.goIMP_ConnectionTarget)
            'create link tables in target DB pointing source database notes_classification tables
            CreateLinkTable(AppGeneral.gsTemp_Path, sSrcDB, "lnk_Notes_Classification", sSrcDB_Prefix & "Notes_Classification" & sLngCode, AppGeneral.goIMP_ConnectionTarget)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the temp notes and temp classification tables that the matching queries in ImpNotes
    ''' fill and read.
    ''' </summary>
    Private Sub CreateTempNotesTables()
        Try
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateTemp_Notes)
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CreateTemp_Notes_Classification)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Drops the per-language links and temp tables inside one Try, so when one drop fails the
    ''' drops after it are skipped and no error is raised.
    ''' </summary>
    Private Sub DropTbls()
        Try
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_Classification")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes_Classification")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Drops only the per-language temp notes tables, ignoring errors.
    ''' </summary>
    Private Sub DropLngBasedTempNotesTbl()
        Try
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes_Classification")

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Drops only the per-language notes link tables, ignoring errors.
    ''' </summary>
    Private Sub DropLngBasedNotesLinkTbl()

        Try
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes")
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_Classification")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Probes the notes table for the source's first listed language with a count query; a missing
    ''' table makes the query fail and returns False. When the language list is empty, the result
    ''' stays True from the initial assignment.
    ''' </summary>
    Function IsNotesTblExists(ByRef oDT_DB As DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries) As Boolean
        Dim _isExists As Boolean = False
        Dim oObj As Object
        Dim sNotesTbl As String = ""
        Dim oDV_OtherLngs As DataView
        Dim sTblPrefix As String = ""

        _isExists = True

        Try
            sTblPrefix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix()) & "_"
            oDV_OtherLngs = oDT_DB.ExtractDataView(oDA_Queries.GetDefaultLanguages(sTblPrefix, False))
            If oDV_OtherLngs.Count > 0 Then
                sNotesTbl = sTblPrefix & "Notes_" & oDV_OtherLngs(0)("Language_Code").ToString
                Try
                    ' A count with "WHERE 1=1" serves only as a probe of whether the table exists;
                    ' the count itself is ignored.
                    oObj = oDT_DB.ExecuteScalar("SELECT count(*) FROM " & sNotesTbl & " WHERE 1=1")
                    If oObj Is Nothing Then
                        _isExists = False
                        Exit Function
                    End If
                Catch ex As Exception
                    _isExists = False
                    Exit Function
                End Try

                _isExists = True
            End If

        Catch
            _isExists = False
        End Try
        Return _isExists
    End Function

    ''' <summary>
    ''' Probes the assistant table for the source's first listed language. It returns True only when
    ''' the count query returns a value; an empty language list or any failure returns False. A new
    ''' query builder is used so the caller's prefix is left alone.
    ''' </summary>
    Function IsAssistantTblExists(ByRef oDT_DB As DataBase) As Boolean
        Dim oObj As Object
        Dim sAssistantTbl As String = ""
        Dim oDV_OtherLngs As DataView
        Dim sTblPrefix As String = ""

        Try
            Dim oDA_Queries As New DI5_DAQuery.Queries
            sTblPrefix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix()) & "_"
            oDV_OtherLngs = oDT_DB.ExtractDataView(oDA_Queries.GetDefaultLanguages(Convert.ToString(sTblPrefix), False))
            If oDV_OtherLngs.Count > 0 Then
                sAssistantTbl = sTblPrefix & "Assistant_" & oDV_OtherLngs(0)("Language_Code").ToString
                Try
                    oObj = oDT_DB.ExecuteScalar("SELECT count(*) FROM " & sAssistantTbl & " WHERE 1=1")
                    If Not (oObj Is Nothing) Then
                        IsAssistantTblExists = True
                        Exit Function
                    End If
                Catch ex As Exception
                    IsAssistantTblExists = False
                    Exit Function
                End Try
            End If
        Catch
        Finally
            If Not IsNothing(oDV_OtherLngs) Then
                oDV_OtherLngs.Dispose()
                oDV_OtherLngs = Nothing
            End If
        End Try


        ' Reached when no probe succeeded.
        Return False

    End Function

    ''' <summary>
    ''' Copies assistant content for each target language the source also has. It ensures the target
    ''' tables, replaces the eBook, and then merges topics by name; topics whose indicator GId is
    ''' not found in the target are set aside. Assistant entries are then merged by topic name and
    ''' type, skipping set-aside topics, with updates for matches and inserts under the target topic
    ''' NId otherwise.
    ''' </summary>
    Private Sub ImportAssistant(ByRef oDT_DB As DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim oDV_OtherLngs As DataView

        Dim AssistntNid As String = "Assistant_Nid"
        Dim AssistntType As String = "Assistant_Type"

        Dim TRGLngCode As String = ""
        Dim sTRGTblPrefix As String = ""
        ' Maps set-aside topic names to their GIds; it is declared outside the language loop, so a
        ' topic skipped in one language is also skipped in later ones.
        Dim hTable As New Hashtable()
        Dim sTopic As String = "Topic_Nid"
        Dim sTopicValue As String = "Topic_Name"
        Dim sIntroValue As String = "Topic_Intro"
        Dim sGidValue As String = "Indicator_Gid"
        Dim sAssistant As String = "Assistant"
        Dim sAssistantTblName As String = "ASSISTANT"
        Dim sAssistantTopicTblName As String = "Assistant_Topic"
        Dim sTargetTable As String = ""
        Dim oTargetDV As DataView
        Try
            ' Source table names below are built from this prefix, the table base name and the
            ' language suffix.
            oDA_Queries.TablePrefix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix())
            sTRGTblPrefix = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.Import_Prefix()) & "_"

            oDV_OtherLngs = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(AppGeneral.goIMP_QueriesTarget.GetDefaultLanguages(sTRGTblPrefix, False))

            For Each DR As DataRowView In oDV_OtherLngs
                TRGLngCode = DR("Language_Code").ToString
                If oDT_DB.ExecuteScalar(oDA_Queries.check_language_exists(TRGLngCode, "", False)) > 0 Then
                    Try

                        ' The query builder gets the bare language code before the underscore is
                        ' added for table suffixes.
                        oDA_Queries.Language = TRGLngCode
                        TRGLngCode = "_" & TRGLngCode
                        sTargetTable = sTRGTblPrefix & sAssistantTblName & TRGLngCode
                        ' Target tables must exist before ImportEBook and the topic merge write
                        ' into them.
                        CheckAndCreateAssistantTbl(sTRGTblPrefix, TRGLngCode)

                        ImportEBook(oDT_DB, oDA_Queries, TRGLngCode)
                        Dim DVData As DataView
                        Dim sTargetImportdata As String

                        Try
                            'Get all topics which status='inprogress
                            DVData = oDT_DB.ExtractDataView(oDA_Queries.GetALLTopics(oDA_Queries.TablePrefix & sAssistantTopicTblName & TRGLngCode, ""))
                            For Each drTopic As DataRowView In DVData
                                Try
                                    sTargetTable = sTRGTblPrefix & sAssistantTopicTblName & TRGLngCode
                                    ' Looks for a target topic with the same name; the name passes
                                    ' through RemoveQuotes before it goes into the where clause.
                                    oTargetDV = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(AppGeneral.goIMP_QueriesTarget.GetALLTopics(sTargetTable, " where Topic_Name='" & RemoveQuotes(drTopic(sTopicValue).ToString()) & "' "))

                                    ' Topics are written only when their GId resolves in the
                                    ' target; an existing topic gets its intro updated, a new one
                                    ' is inserted.
                                    If isIndicatorGidExistsForAssistant(drTopic(sGidValue)) = True Then
                                        If oTargetDV.Count > 0 Then
                                            sTargetImportdata = AppGeneral.goIMP_QueriesTarget.UpdateTopicIntro(sTargetTable, RemoveQuotes(drTopic(sIntroValue)), RemoveQuotes(oTargetDV(0)(sTopicValue)), RemoveQuotes(drTopic(sGidValue)), "")
                                        Else
                                            sTargetImportdata = AppGeneral.goIMP_QueriesTarget.InsertTopicInfo(sTargetTable, RemoveQuotes(drTopic(sTopicValue)), drTopic(sGidValue), RemoveQuotes(drTopic(sIntroValue)))
                                        End If
                                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sTargetImportdata)
                                    Else
                                        ' Records the topic once so the assistant pass below skips
                                        ' its entries.
                                        If hTable.ContainsKey(drTopic(sTopicValue).ToString) = False Then
                                            hTable.Add(drTopic(sTopicValue).ToString, drTopic(sGidValue).ToString)
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' A failure on one topic is shown and its view released, and
                                    ' the loop goes on to the next topic.
                                    AppGeneral.ShowErrorMessage(ex)
                                    ' The view is released here on failure; on success it is
                                    ' replaced by the next topic's query.
                                    If Not IsNothing(oTargetDV) Then
                                        oTargetDV.Dispose()
                                        oTargetDV = Nothing
                                    End If
                                End Try
                            Next
                        Catch exp As Exception
                            AppGeneral.ShowErrorMessage(exp)
                        Finally
                            If Not IsNothing(DVData) Then
                                DVData.Dispose()
                                DVData = Nothing
                            End If
                        End Try
                        Try
                            ' Second pass: assistant entries joined with topic information from
                            ' the source.
                            DVData = oDT_DB.ExtractDataView(oDA_Queries.GetAssistantWTopicInfo(oDA_Queries.TablePrefix, TRGLngCode, ""))
                            sTargetTable = sTRGTblPrefix & sAssistant & TRGLngCode
                            For Each drAssistant As DataRowView In DVData
                                Try
                                    ' Entries whose topic was set aside in the first pass are not
                                    ' imported.
                                    If hTable.ContainsKey(drAssistant(sTopicValue).ToString) = False Then
                                        sTargetImportdata = AppGeneral.goIMP_QueriesTarget.GetAssistantWTopicInfo(sTRGTblPrefix, TRGLngCode, " where T.Topic_Name='" & RemoveQuotes(drAssistant(sTopicValue).ToString()) & "' and A.Assistant_Type='" & RemoveQuotes(drAssistant(AssistntType).ToString()) & "' ")

                                        oTargetDV = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(sTargetImportdata)
                                        ' A DBNull assistant text is replaced with an empty string
                                        ' before it is used to build the query.
                                        If IsDBNull(drAssistant(sAssistant)) = True Then
                                            drAssistant(sAssistant) = ""
                                        End If
                                        ' A matching target entry (same topic name and type) is
                                        ' updated through its Assistant_Nid; otherwise the entry
                                        ' is created under the target topic's NId.
                                        If oTargetDV.Count > 0 Then
                                            sTargetImportdata = AppGeneral.goIMP_QueriesTarget.UpdateBlankTopicRecord(sTargetTable, RemoveQuotes(drAssistant(sAssistant).ToString), drAssistant(AssistntType), oTargetDV(0)(AssistntNid))

                                        Else
                                            sTargetImportdata = AppGeneral.goIMP_QueriesTarget.GetALLTopics(sTRGTblPrefix & sAssistantTopicTblName & TRGLngCode, " where Topic_Name ='" & RemoveQuotes(drAssistant(sTopicValue).ToString()) & "' ")
                                            ' Takes the NId of the first target topic with that
                                            ' name; if none exists, the indexing fails and the
                                            ' error is shown for this entry only.
                                            Dim list As String = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(sTargetImportdata)(0)(sTopic).ToString
                                            sTargetImportdata = AppGeneral.goIMP_QueriesTarget.CreateNewAssistantInfo(sTargetTable, CInt(list), drAssistant(AssistntType), RemoveQuotes(drAssistant(sAssistant).ToString), drAssistant("Assistant_Order"))
                                        End If

                                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sTargetImportdata)
                                    End If

                                Catch exp As Exception
                                    AppGeneral.ShowErrorMessage(exp)
                                Finally
                                    If Not IsNothing(oTargetDV) Then
                                        oTargetDV.Dispose()
                                        oTargetDV = Nothing
                                    End If
                                End Try

                            Next
                        Catch exp As Exception
                            AppGeneral.ShowErrorMessage(exp)
                        Finally
                            If Not IsNothing(DVData) Then
                                DVData.Dispose()
                                DVData = Nothing
                            End If
                        End Try

                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try
                End If
            Next
        Catch
        Finally
            If Not IsNothing(oDV_OtherLngs) Then
                oDV_OtherLngs.Dispose()
                oDV_OtherLngs = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Checks a GId of the form "indicator || unit || subgroup" against the target. An empty GId
    ''' counts as found. "I1 || U1 || S1" is found only when all three NIds resolve. With a blank
    ''' indicator part, only unit and subgroup decide. Exactly two parts fail on the missing third
    ''' part and return False.
    ''' </summary>
    Private Function isIndicatorGidExistsForAssistant(ByVal sGid As String) As Boolean
        Dim retVal As Boolean = False
        Dim ArrGid() As String
        Dim sSpratorSplitText As String = " || "
        Dim sIndID, sUnitID, sSubGID As String
        sIndID = ""
        sUnitID = ""
        sSubGID = ""
        Try
            If sGid.Length = 0 Then
                retVal = True
                Return retVal
            End If

            ArrGid = Split(sGid, sSpratorSplitText)
            ' A non-blank indicator part must resolve to an NId.
            If ArrGid.Length > 0 AndAlso ArrGid(0).Trim.Length > 0 Then
                retVal = True
                sIndID = GetValue(ArrGid(0), meQueryType.Indicator)
                If sIndID.Length = 0 Then retVal = False
            End If

            If ArrGid.Length > 1 Then
                ' With a blank indicator part, the result starts from True so unit and subgroup
                ' alone decide it.
                If ArrGid(0).Trim.Length = 0 Then retVal = True
                sUnitID = GetValue(ArrGid(1), meQueryType.Unit)
                If sUnitID.Length = 0 Then retVal = False

                sSubGID = GetValue(ArrGid(2), meQueryType.Subgroup_val)
                If sSubGID.Length = 0 Then retVal = False
            End If
        Catch ex As Exception
            retVal = False
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Looks up the NId for one GId of the given kind and returns it as text, or "" when there is
    ''' no match or the query fails. Single quotes are doubled before the value is embedded: A'B
    ''' becomes 'A''B'.
    ''' </summary>
    Private Function GetValue(ByVal sGID As String, ByVal eQueryType As meQueryType) As String
        Dim oDV As DataView
        Dim sSQL As String
        Dim sRetVal As String = ""
        Dim sFieldName As String = ""
        sSQL = ""
        sFieldName = ""
        sGID = "'" & Replace(sGID, "'", "''") & "'"
        Select Case eQueryType
            Case meQueryType.Indicator
                ' Each kind has its own query and NId column; the value read comes from the first
                ' row only.
                sSQL = AppGeneral.goIMP_QueriesTarget.Get_IndicatorInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId, "", False)
                sFieldName = "Indicator_NID"
            Case meQueryType.Unit
                sSQL = AppGeneral.goIMP_QueriesTarget.Get_UnitInfo_IDs(sGID, DI5_DAQuery.Queries.IDType.GId)
                sFieldName = "Unit_NID"
            Case meQueryType.Subgroup_val
                sSQL = AppGeneral.goIMP_QueriesTarget.Get_SubgroupValInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId)
                sFieldName = "Subgroup_Val_NID"
        End Select

        Try
            oDV = AppGeneral.goIMP_ConnectionTarget.ExtractDataView(sSQL)

            If oDV.Count > 0 Then
                sRetVal = oDV.Item(0).Item(sFieldName).ToString
            End If
        Catch exp As Exception
            AppGeneral.ShowErrorMessage(exp)
        Finally
            If Not IsNothing(oDV) Then
                oDV.Dispose()
                oDV = Nothing
            End If
        End Try
        Return sRetVal
    End Function

    ''' <summary>
    ''' Replaces the target eBook for one language. It deletes the existing rows, then copies the
    ''' EBook value of the first source row through a data adapter whose command builder generates
    ''' the insert from the select. Nothing is inserted when the source has no rows.
    ''' </summary>
    Private Sub ImportEBook(ByRef oDT_DB As DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries, ByVal sLngCode As String)
        Dim sTargetImportdata As String = ""
        Dim sTargetTable As String = ""
        Dim sSourceTable As String = ""
        Dim DvEbook As DataView
        ' Target and source table names come from the TablePrefix of each query builder plus
        ' "Assistant_eBook" and the language suffix.
        sTargetTable = AppGeneral.goIMP_QueriesTarget.TablePrefix
        sSourceTable = oDA_Queries.TablePrefix
        Try

            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DeleteFrmEBook(sTargetTable, sLngCode))

            DvEbook = oDT_DB.ExtractDataView(oDA_Queries.GetALLTopics(sSourceTable & "Assistant_eBook" & sLngCode, ""))
            If DvEbook.Count > 0 Then
                Dim databaseCommand As New System.Data.OleDb.OleDbCommand
                databaseCommand.Connection = AppGeneral.goIMP_ConnectionTarget.GetConnection()
                Dim sqlDataAdapter As _
                New System.Data.OleDb.OleDbDataAdapter _
                       ("Select * from  " & sTargetTable & "Assistant_eBook" & sLngCode, AppGeneral.goIMP_ConnectionTarget.GetConnection())

                ' The command builder derives the INSERT from the adapter's select, so Update can
                ' write the new row.
                Dim sqlCommandBuilder As New System.Data.OleDb.OleDbCommandBuilder(sqlDataAdapter)
                Dim dataSet As DataSet
                Dim datarow As DataRow

                dataSet = New DataSet(sTargetTable & "Assistant_eBook" & sLngCode)
                ' Loads key information with the schema so the table has the target's columns and
                ' keys for the generated commands.
                sqlDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                sqlDataAdapter.Fill(dataSet, sTargetTable & "Assistant_eBook" & sLngCode)
                datarow = dataSet.Tables(0).NewRow()
                Try
                    ' Only the first source row's EBook value is copied.
                    datarow("EBook") = DvEbook(0)("EBook")
                    dataSet.Tables(0).Rows.Add(datarow)
                    sqlDataAdapter.Update(dataSet, sTargetTable & "Assistant_eBook" & sLngCode)
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
                If Not IsNothing(sqlCommandBuilder) Then
                    sqlCommandBuilder.Dispose()
                    sqlCommandBuilder = Nothing
                End If
                If Not IsNothing(databaseCommand) Then
                    databaseCommand.Dispose()
                    databaseCommand = Nothing
                End If
                If Not IsNothing(sqlDataAdapter) Then
                    sqlDataAdapter.Dispose()
                    sqlDataAdapter = Nothing
                End If
            End If
        Catch exp As Exception
            AppGeneral.ShowErrorMessage(exp)
        Finally
            If Not IsNothing(DvEbook) Then
                DvEbook.Dispose()
                DvEbook = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates the eBook, Assistant and topic tables for a language when the Assistant table cannot
    ''' be counted; the other two tables are not probed on their own.
    ''' </summary>
    Private Sub CheckAndCreateAssistantTbl(ByVal sTablePrefix As String, ByVal sLngCode As String)
        Dim bAssistantExists As Boolean = False
        Dim sEBook As String
        Dim sAssistant As String = sTablePrefix & "Assistant" & sLngCode
        sEBook = sTablePrefix & "Assistant_eBook" & sLngCode
        Dim sAssistantTopic As String = sTablePrefix & "Assistant_Topic" & sLngCode
        Dim oObj As Object

        Try
            oObj = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sAssistant & " WHERE 1=1")
            If Not (oObj Is Nothing) Then bAssistantExists = True
        Catch
            bAssistantExists = False
        End Try

        If bAssistantExists = False Then
            Try
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.CreateAssistantEBookTbl(sEBook, False))
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.CreateAssistantTbl(sAssistant, False))
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.CreateAssistantTopicTbl(sAssistantTopic, False))
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Writes the HTML import log and opens it. It picks a folder and a time-stamped file name by
    ''' import type, then writes a header with sources, times and counts. It goes on with unmatched
    ''' indicators, units, subgroups and areas, then duplicate records, skipped IUS combinations,
    ''' the skipped entries listed in the AppGeneral skip strings and the processed files.
    ''' </summary>
    Private Sub CreateLog(ByVal sDatabase As String, ByVal DT_DuplicateRec As DataTable)
        Dim _filename As String
        Dim isql As Integer
        Dim iRecCount As Integer
        Dim oLogFile As StreamWriter
        Dim strLogDescription As String
        Dim arrFiles() As String
        Dim arrTmp() As String
        Dim sTmp As String
        Dim sSheet As String = ""
        Dim sModuleName As String = ""

        ' If neither folder exists, _filename stays Nothing and the log name is a bare file name,
        ' relative to the current directory.
        If Directory.Exists(AppGeneral.gsFldrDefSpreadsheets) Then
            _filename = AppGeneral.gsFldrDefSpreadsheets
        ElseIf Directory.Exists("C:\DevInfo") Then
            _filename = "C:\DevInfo\"
        End If
        If AppGeneral.gbExcelorMDB Then
            sModuleName = "Database"
            ' The time part is the second space-separated token of the current date-time text,
            ' with colons made into dots so it can go in a file name: "14:05:09" becomes
            ' "14.05.09".
            _filename = _filename & "Log_ImportDB -" _
                & Date.Today.ToLongDateString() & "-" & _
                Replace(Date.Now.ToString.Split(" ")(1), ":", ".") & ".html"
        ElseIf AppGeneral.gbXmlFile Then
            sModuleName = "XML"
            _filename = _filename & "Log_ImportXML -" _
              & Date.Today.ToLongDateString() & "-" & _
              Replace(Date.Now.ToString.Split(" ")(1), ":", ".") & ".html"
        Else
            sModuleName = "Spreadsheet"
            _filename = _filename & "Log_Import -" _
                 & Date.Today.ToLongDateString() & "-" & _
                 Replace(Date.Now.ToString.Split(" ")(1), ":", ".") & ".html"
        End If

        isql = 0

        ' An earlier log with the same name is replaced.
        If File.Exists(_filename) Then File.Delete(_filename)
        strLogDescription = "<font style=""FONT-FAMILY:" & AppGeneral.gsAppFontName & ">"
        ' Written as UTF-8 so names in any language show correctly.
        oLogFile = New StreamWriter(_filename, False, Encoding.UTF8)
        Dim strDir As String = "ltr"
        If AppGeneral.gbRTL Then strDir = "rtl"
        oLogFile.Write("<HTML dir='" & strDir & "'><HEAD><TITLE> Log </TITLE></BR>")
        oLogFile.Write("<Font face='Arial'>")

        oLogFile.Write("<a name='Top'></a>")
        oLogFile.Write("<H1>Database Administration Log </H1></Head><BR>")

        oLogFile.Write("<Body><B>Module</B> : Import " & sModuleName & " <br>")
        oLogFile.Write("<B>Destination Database</B> : " & sDatabase & "<br>")
        ' The record count is the sum of the two GetIMP_Log_DataValues results, with flag True and
        ' flag False.
        iRecCount = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DataValues(True))
        iRecCount = iRecCount + AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.GetIMP_Log_DataValues(False))
        sTmp = ""
        arrFiles = Split(AppGeneral.gsExcelfilePath, "{[~]}")
        ' Sorting puts files from the same folder next to each other, so each folder is printed
        ' once. For example, A\x.xls, B\y.xls and A\z.xls sort to A, A, B and print A then B.
        Array.Sort(arrFiles)

        If sModuleName.ToLower() = "spreadsheet" Then
            oLogFile.Write("<B>Spreadsheet Folder</B> :")
            For isql = 0 To arrFiles.Length - 1
                If sSheet.Length = 0 Then
                    sSheet = Path.GetDirectoryName(arrFiles(isql))
                    oLogFile.Write(sSheet & "<br>")
                Else
                    If sSheet <> Path.GetDirectoryName(arrFiles(isql)) Then
                        sSheet = Path.GetDirectoryName(arrFiles(isql))
                        oLogFile.Write(sSheet & "<br>")
                    End If
                End If
            Next
            ' Spreadsheet imports add the count to the running total, XML imports replace the
            ' total, and database imports keep the total built up in Savedata.
            AppGeneral.giIMP_Log_Data += iRecCount
        Else
            oLogFile.Write("<B>Source Database</B> : ")
            For isql = 0 To arrFiles.Length - 1
                oLogFile.Write(arrFiles(isql) & "<br>")
            Next
            If sModuleName.ToLower() = "xml" Then
                AppGeneral.giIMP_Log_Data = iRecCount
            End If
        End If

        oLogFile.Write("<B>Date</B> : " & CStr(Date.Today) & "<br>")
        ' Takes the second space-separated token of the stored start time, which is the time of
        ' day in the same format as the end time.
        oLogFile.Write("<B>Start Time</B> : " & AppGeneral.gsIMP_StartTime.Split(" ")(1) & "<BR>")
        oLogFile.Write("<B>End Time</B> : " & Date.Now.ToString.Split(" ")(1) & "<BR>")
        ' Labels the target as a template or a database according to the earlier wizard choice.
        If AppGeneral.gbIMP_SelectedDatabase = False Then
            oLogFile.Write("<B>Template</B> :" & AppGeneral.gsIMP_Path & " <BR>")
        Else
            oLogFile.Write("<B>Database</B> :" & AppGeneral.gsIMP_Path & " <BR>")
        End If
        oLogFile.Write("<Table width=20% Border=0 Cellspacing=0 Cellpadding=0>")
        ' Arguments 0, 1 and 2 give the time, source and data counts for the summary table.
        oLogFile.Write("<tr><td>Time</td><td>" & AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(0)) & "</td></tr>")
        oLogFile.Write("<tr><td>Source</td><td>" & AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(1)) & "</td></tr>")
        oLogFile.Write("<tr><td>Data</td><td>" & AppGeneral.goIMP_ConnectionTarget.ExecuteScalar(AppGeneral.goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(2)) & "</td></tr></Table>")
        oLogFile.Write("<h3><a href=#IUS_Log>Indicator-Unit-Subpop and Area Log</a><br>")
        oLogFile.Write("<a href=#Gen_Log>General Log</a><br>")
        oLogFile.Write("<a href=#IUSSkipped>Indicator-Unit-Subpop Skipped</a><br>")
        oLogFile.Write("<a href=#Spr_Log>Spreadsheets</a><br></h3><hr>")

        oLogFile.Write("<br><h3><a name='IUS_Log'></a>Indicator-Unit-Subpop and Area Log</h3>")
        oLogFile.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oLogFile.Write("<tr><td><b>Unmatched Indicators</b></td><td><a href=#Top>Back to Top</a></td></tr>")
        oLogFile.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModuleName & " Indicator</b></td><td bgcolor=E0E0E0><b>Template Indicator</b></td></tr>")
        Dim dtImpLog_IND As DataTable
        ' Each unmatched section lists the import name next to its MMapTO mapping; empty results
        ' leave only the headings.
        dtImpLog_IND = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("IND", False)).Tables(0)
        If dtImpLog_IND.Rows.Count > 0 Then
            For isql = 0 To dtImpLog_IND.Rows.Count - 1
                oLogFile.Write("<tr><td>" & dtImpLog_IND.Rows(isql)("Indicator_Name") & "</td><td>" & dtImpLog_IND.Rows(isql)("MMapTO") & "</td></tr>")
            Next
        End If
        dtImpLog_IND = Nothing
        oLogFile.Write("</Table>")

        oLogFile.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oLogFile.Write("<br><tr><td><b>Unmatched Units</b></td><td><a href=#Top>Back to Top</a></td></tr>")
        oLogFile.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModuleName & " Units</b></td><td bgcolor=E0E0E0><b>Template Units</b></td></tr>")
        Dim dtImpLog_UNIT As DataTable
        dtImpLog_UNIT = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("UNIT", False)).Tables(0)

        If dtImpLog_UNIT.Rows.Count > 0 Then
            For isql = 0 To dtImpLog_UNIT.Rows.Count - 1
                oLogFile.Write("<tr><td>" & dtImpLog_UNIT.Rows(isql)("Unit_Name") & "</td><td> " & dtImpLog_UNIT.Rows(isql)("MMapto") & "</td></tr>")
            Next
        End If
        dtImpLog_UNIT = Nothing
        oLogFile.Write("</table>")

        oLogFile.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oLogFile.Write("<br><tr><td><b>Unmatched Subpop</b></td><td><a href=#Top>Back to Top</A></td></tr>")
        oLogFile.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModuleName & " Subpops</b></td><td bgcolor=E0E0E0><b>Template Subpops</b></td></tr>")
        Dim dtImpLog_SG As DataTable
        dtImpLog_SG = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("SG", False)).Tables(0)

        If dtImpLog_SG.Rows.Count > 0 Then
            For isql = 0 To dtImpLog_SG.Rows.Count - 1
                oLogFile.Write("<tr><td>" & dtImpLog_SG.Rows(isql)("Subgroup_Val") & "</td><td> " & dtImpLog_SG.Rows(isql)("MMapto") & "</td></tr>")
            Next
        End If
        dtImpLog_SG = Nothing
        oLogFile.Write("</Table><br>")

        oLogFile.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oLogFile.Write("<tr><td><b>Unmatched Area</b></td><td><a href=#Top>Back to Top</A></td></tr>")
        oLogFile.Write("<tr><td bgcolor=E0E0E0 ><b>" & sModuleName & " Areas</b></td><td bgcolor=E0E0E0><b>Template Areas</b></td></tr>")
        Dim dtImpLog_AREA As DataTable
        dtImpLog_AREA = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("AREA", False)).Tables(0)
        If dtImpLog_AREA.Rows.Count > 0 Then
            For isql = 0 To dtImpLog_AREA.Rows.Count - 1
                oLogFile.Write("<tr><td>" & dtImpLog_AREA.Rows(isql)("Area_Name") & "</td><td> " & dtImpLog_AREA.Rows(isql)("MMapto") & "</td></tr>")
            Next
        End If
        dtImpLog_AREA = Nothing
        oLogFile.Write("</Table><br><hr>")

        oLogFile.Write("<h3><a name='Gen_Log'>General Log</h3>")
        oLogFile.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oLogFile.Write("<tr><td><b>Duplicate Records</b><br><br></td></tr>")
        oLogFile.Write("<tr><td bgcolor=E0E0E0><b>Indicator</b></td><td bgcolor=E0E0E0><b>Unit</b></td><td bgcolor=E0E0E0><b>Subpop</b></td><td bgcolor=E0E0E0><b>Time</b></td><td bgcolor=E0E0E0><b>AreaID</b></td><td bgcolor=E0E0E0><b>Source</b></td></tr><tr><td>&nbsp</td></tr>")

        ' Database imports list the duplicates from every per-source table in DSet_DuplicateRec;
        ' other imports use the table passed in. When that table is Nothing, no duplicate rows are
        ' written.
        If AppGeneral.gbExcelorMDB Then
            Dim _DTable As DataTable
            For ddd As Integer = 0 To DSet_DuplicateRec.Tables.Count - 1
                _DTable = DSet_DuplicateRec.Tables(ddd)
                If _DTable.Rows.Count > 0 Then
                    For k As Integer = 0 To _DTable.Rows.Count - 1
                        oLogFile.Write("<tr><td>" & _DTable.Rows(k)("Indicator_Name") _
                                & "</td><td> " & _DTable.Rows(k)("Unit_Name") _
                                & "</td><td>" & _DTable.Rows(k)("Subgroup_Val") _
                                & "</td><td>" & _DTable.Rows(k)("TimePeriod") _
                                & " </td><td>" & _DTable.Rows(k)("Area_ID") _
                                & "</td><td>" & _DTable.Rows(k)("IC_Name") & "</td></tr>")
                    Next
                End If
                _DTable = Nothing
            Next
            oLogFile.Write("</Table><br><hr>")
        Else
            If Not DT_DuplicateRec Is Nothing Then
                Dim _DTable As DataTable
                _DTable = DT_DuplicateRec
                If _DTable.Rows.Count > 0 Then
                    For k As Integer = 0 To _DTable.Rows.Count - 1
                        oLogFile.Write("<tr><td>" & _DTable.Rows(k)("Indicator_Name") _
                                & "</td><td> " & _DTable.Rows(k)("Unit_Name") _
                                & "</td><td>" & _DTable.Rows(k)("Subgroup_Val") _
                                & "</td><td>" & _DTable.Rows(k)("TimePeriod") _
                                & " </td><td>" & _DTable.Rows(k)("Area_ID") _
                                & "</td><td>" & _DTable.Rows(k)("IC_Name") & "</td></tr>")
                    Next
                End If
                _DTable = Nothing
                oLogFile.Write("</Table><br><hr>")
            End If
        End If

        oLogFile.Write("<h3><a name='IUSSkipped'></a>Indicator-Unit-Subpop Skipped</h3><br>")
        oLogFile.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0><tr><td bgcolor=E0E0E0><b>Indicator</b></td><td bgcolor=E0E0E0><b>Unit</b></td><td bgcolor=E0E0E0><b>Subpop</b></td><td bgcolor=E0E0E0><b>FileName</b></td></tr><tr><td><b>&nbsp</b></td></tr>")
        ' The skipped-IUS query takes True for database imports and False for the others; the
        ' columns read are the same.
        If AppGeneral.gbExcelorMDB Then
            Dim DT_IUS As DataTable
            DT_IUS = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("IUS", True)).Tables(0)

            If DT_IUS.Rows.Count > 0 Then
                For isql = 0 To DT_IUS.Rows.Count - 1
                    oLogFile.Write("<tr><td>" & DT_IUS.Rows(isql)("MIndName") & "</td><td> " & DT_IUS.Rows(isql)("MUnitName") & "</td><td> " & DT_IUS.Rows(isql)("MSGName") & "</td><td>" & DT_IUS.Rows(isql)("SrcDBName") & "</td></tr>")
                Next
            End If
            DT_IUS = Nothing
        Else
            Dim DT_IUS As DataTable
            DT_IUS = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetIMP_LogInfotmation("IUS", False)).Tables(0)

            If DT_IUS.Rows.Count > 0 Then
                For isql = 0 To DT_IUS.Rows.Count - 1
                    oLogFile.Write("<tr><td>" & DT_IUS.Rows(isql)("MIndName") & "</td><td> " & DT_IUS.Rows(isql)("MUnitName") & "</td><td> " & DT_IUS.Rows(isql)("MSGName") & "</td><td>" & DT_IUS.Rows(isql)("SrcDBName") & "</td></tr>")
                Next
            End If
            DT_IUS = Nothing
        End If
        oLogFile.Write("</Table><br>")

        ' Each skip string is split into records, and because it ends with sepratorNode the last
        ' element is empty. A length of 1 therefore means nothing was skipped, and the loop stops
        ' at Length - 2. "f.xls{{~}}5{{*}}" gives one item "f.xls [$B$15]", the stored row plus
        ' 10.
        arrTmp = Split(AppGeneral.gsAreaskiped, sepratorNode)
        If arrTmp.Length <> 1 Then
            oLogFile.Write("<hr><h3> Area Skipped </h3><ol>")
            For isql = 0 To arrTmp.Length - 2
                arrFiles = Split(arrTmp(isql), sepratorFile)
                oLogFile.Write("<li>" & Path.GetFileName(arrFiles(0)) & "  [$B$" & CInt(arrFiles(1)) + 10 & "]")
            Next
            oLogFile.Write("</ol>")

        End If
        arrTmp = Split(AppGeneral.gsAreaNotfound, sepratorNode)
        If arrTmp.Length <> 1 Then
            oLogFile.Write("<hr><h3> AreaID not found </h3><ol>")
            For isql = 0 To arrTmp.Length - 2
                arrFiles = Split(arrTmp(isql), sepratorFile)
                ' Area-not-found records carry a third field, the area ID that was missing.
                oLogFile.Write("<li>" & Path.GetFileName(arrFiles(0)) & "  [$B$" & CInt(arrFiles(1)) + 10 & "] Area ID [" & arrFiles(2) & "]. Not found in Template")

            Next
            oLogFile.Write("</ol>")
        End If

        arrTmp = Split(AppGeneral.gsSubskiped, sepratorNode)
        If arrTmp.Length <> 1 Then
            oLogFile.Write("<hr><h3> Subgroup Skipped </h3><ol>")
            For isql = 0 To arrTmp.Length - 2
                arrFiles = Split(arrTmp(isql), sepratorFile)
                ' Each skip type prints its own column letter (B, E, A, F or D) with the same row
                ' offset.
                oLogFile.Write("<li>" & Path.GetFileName(arrFiles(0)) & "  [$E$" & CInt(arrFiles(1)) + 10 & "]")
            Next
            oLogFile.Write("</ol>")

        End If
        arrTmp = Split(AppGeneral.gsTimeskiped, sepratorNode)
        If arrTmp.Length <> 1 Then
            oLogFile.Write("<hr><h3> Time Skipped </h3><ol>")
            For isql = 0 To arrTmp.Length - 2
                arrFiles = Split(arrTmp(isql), sepratorFile)
                oLogFile.Write("<li>" & Path.GetFileName(arrFiles(0)) & "  [$A$" & CInt(arrFiles(1)) + 10 & "]")
            Next
            oLogFile.Write("</ol>")
        End If
        arrTmp = Split(AppGeneral.gsSourceskiped, sepratorNode)
        If arrTmp.Length <> 1 Then
            oLogFile.Write("<hr><h3> Source Skipped </h3><ol>")
            For isql = 0 To arrTmp.Length - 2
                arrFiles = Split(arrTmp(isql), sepratorFile)
                oLogFile.Write("<li>" & Path.GetFileName(arrFiles(0)) & "  [$F$" & CInt(arrFiles(1)) + 10 & "]")
            Next
            oLogFile.Write("</ol>")
        End If

        arrTmp = Split(AppGeneral.gsDatakiped, sepratorNode)
        If arrTmp.Length <> 1 Then
            oLogFile.Write("<hr><h3> Data Skipped </h3><ol>")
            For isql = 0 To arrTmp.Length - 2
                arrFiles = Split(arrTmp(isql), sepratorFile)
                oLogFile.Write("<li>" & Path.GetFileName(arrFiles(0)) & "  [$D$" & CInt(arrFiles(1)) + 10 & "]")
            Next
            oLogFile.Write("</ol><hr>")
        End If
        ' Processed file names are joined by the same "{[~]}" separator as the paths.
        arrTmp = Split(AppGeneral.gsExcelfilenames, "{[~]}")

        oLogFile.Write("<h3><a name='Spr_Log'></a>" & sModuleName & " Processed</h3><ol>")
        For isql = 0 To arrTmp.Length - 1
            oLogFile.Write("<Li>" & arrTmp(isql) & "<br>")
        Next
        oLogFile.Write("</ol></Body></HTML>")
        ' The writer is closed before the log is opened so the viewer reads the complete file.
        oLogFile.Close()
        Try
            ' Starting a process on the file path opens the log in the program registered for
            ' .html files; a failure is only shown to the user.
            Dim psi As New System.Diagnostics.ProcessStartInfo(_filename)
            psi.WindowStyle = ProcessWindowStyle.Normal
            Dim p As Diagnostics.Process = System.Diagnostics.Process.Start(psi)
        Catch ex As System.Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

End Class
