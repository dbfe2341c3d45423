Imports System.IO
Imports System.IO.File
Imports GaltaRio.Lib.DI_LibRTL

Public Class frmIMP_NotesPrefrence
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm


#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Runs InitializeComponent first so that the panels and bars exist before any right-to-left
    ''' setting is applied to them. When gbRTL is False, nothing is changed and the designer's
    ''' layout stays as it is.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        If gbRTL Then
            ' Mirroring and the diprop_RTL properties are set only inside this branch. A form
            ' built while gbRTL is True stays mirrored even if the flag changes later, because
            ' this code runs only at construction.
            pnlMain.Mirrored = gbRTL
            pnlList.Mirrored = gbRTL
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Chooses which lookup GetValue runs. Indicator uses the indicator query and reads
    ''' Indicator_NID, Unit reads Unit_NID, and Subgroup_val reads Subgroup_Val_NID. The numbers 1
    ''' to 3 are only tags; nothing in this class depends on their values.
    ''' </summary>
    Enum meQueryType
        Indicator = 1
        Unit = 2
        Subgroup_val = 3
    End Enum

    ''' <summary>
    ''' Activated fires each time the form gains focus, so preferences are reapplied and toolbar
    ''' buttons are disabled on every activation. The import work below runs only while
    ''' gbIMP_Process is True. That flag is cleared right after Savedata, so later activations do
    ''' not rebuild the grid or re-import the data.
    ''' </summary>
    Private Sub frmIMP_NotesPrefrence_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
        Try
            disableAllToolBarButtons(DI5_ToolBar1)
            If gbIMP_Process Then
                Me.Cursor = Cursors.WaitCursor
                ChkBoxSelectAll.Checked = False
                ' The duplicate-record table is read from the target before Savedata runs its bulk
                ' queries against that same target, so it reflects the state before this pass's
                ' import.
                DTable_DuplicateRec = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_Log_DuplicateValues).Tables(0)
                ' Savedata catches its own exceptions and shows them, so a failed import still
                ' lets this handler go on to clear the flag and load the grid from whatever the
                ' target holds.
                Savedata()
                gbIMP_Process = False
                Dim CountryCode As String = String.Empty
                ' The language suffix is built as an underscore plus the application language
                ' code, for example "en" becomes "_en". The query builders append it to
                ' per-language table names.
                CountryCode = "_" & gsAppLngCode

                ImpDataTable = New DataTable
                ' ExtractDataView returns a view, and ToTable copies it into a standalone
                ' DataTable. That copy replaces the empty table created on the line above.
                ImpDataTable = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.IMP_GetDataView(SrcDataBasePrefix, CountryCode)).ToTable
                ImpDataTable.TableName = CType(ImpDataTableName, String)

                ImpNotesTable = New DataTable
                ' In database mode the notes are read as they are. In the other mode the notes
                ' data table may first need its structure changed before the same notes query
                ' runs.
                If gbExcelorMDB Then
                    ImpNotesTable = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.IMP_GetNotes(SrcDataBasePrefix, CountryCode)).ToTable
                Else
                    ' IsTableStructureNeedsChange is shared with ImpNotes. Whichever runs first
                    ' restores the structure, changes the notes data table and clears the flag, so
                    ' the change is applied only once per import. Any error from the restore step
                    ' is ignored, and the change still runs.
                    If IsTableStructureNeedsChange Then
                        Try
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_RestoreDatabaseStructure(SrcDataBasePrefix))
                        Catch ex As Exception
                        End Try
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_ChangeNotesDataTable)
                        IsTableStructureNeedsChange = False
                    End If
                    ImpNotesTable = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.IMP_GetNotes(SrcDataBasePrefix, CountryCode)).ToTable
                End If
                ImpNotesTable.TableName = CType(ImpNotesTableName, String)

                ' A new DataSet is built on every import pass. A DataTable can belong to only one
                ' DataSet, and both tables are also freshly created above, so the two Add calls do
                ' not clash with a previous pass.
                IMPDataset = New DataSet
                IMPDataset.Tables.Add(ImpDataTable)
                IMPDataset.Tables.Add(ImpNotesTable)
                IMPDataset.Relations.Add("RelationDataNotes", IMPDataset.Tables("DataViewTable").Columns("Data_NId"), IMPDataset.Tables("NotesTable").Columns("Data_NID"))

                ' Binding the DataSet that holds the relation gives the grid band 0 for data rows
                ' and band 1 for the related notes. ApplyGridStyle relies on that band order.
                UltraGrid1.DataSource = IMPDataset
                ApplyGridStyle()
            End If
        Catch ex As Exception
            ' Any failure while loading the grid is only reported. The grid keeps whatever data
            ' source it had before.
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exits only on an explicit Yes. No and Cancel both leave the form open with nothing changed.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            CancelApplication()
        End If
    End Sub

    ''' <summary>
    ''' Jumping to another form through the navigation list skips the processing in the Next
    ''' handler. Unaccepted notes are therefore not deleted when the user leaves this way.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm(sFormName)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If Not isImportProcessed Then
            Try
                Dim odatarow As DataRow
                Dim odt As DataTable
                Dim sCountryCode As String

                Dim odtrow As DataRow
                ' Picks the notes the user left unchecked in the grid. For a Boolean Accept
                ' column, ADO.NET compares 0 as False, so only rows with Accept False are
                ' rejected.
                Dim drFiltered() As DataRow = IMPDataset.Tables("NotesTable").Select("Accept=0")

                For Each odatarow In drFiltered
                    ' The second column of each rejected row is appended with a leading comma.
                    ' schangedDataNIds is a form-level field and is not reset here, so values from
                    ' an earlier failed attempt stay in it. For example, starting empty with ids 5
                    ' and 9 gives ",5,9".
                    schangedDataNIds = schangedDataNIds & "," & odatarow.Item(1).ToString
                Next

                ' Trim removes only leading and trailing commas, so ",5,9" becomes "5,9". Inner
                ' separators are left alone.
                schangedDataNIds = schangedDataNIds.Trim(","c)

                ' When every note is accepted, the list is empty and nothing is deleted. In that
                ' case isImportProcessed stays False, so each later Next click checks the grid
                ' again.
                If Trim(schangedDataNIds).Length > 0 Then
                    goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_DeleteFromNotesData(SrcDataBasePrefix, schangedDataNIds))

                    odt = New DataTable
                    ' After the first delete, the distinct Notes_NID values are appended to the
                    ' same list. For example, "5,9" plus a Notes_NID of 3 gives "5,9,3", and that
                    ' combined list is what is passed to the per-language delete.
                    odt = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.IMP_GetDistinctNotes_NID(SrcDataBasePrefix)).ToTable
                    For Each odtrow In odt.Rows
                        schangedDataNIds = schangedDataNIds & "," & odtrow("Notes_NID").ToString
                    Next

                    schangedDataNIds = schangedDataNIds.Trim(","c)
                    ' The same variable is reused to hold the language list. An empty prefix is
                    ' passed to GetDefaultLanguages, unlike the prefixed calls elsewhere in this
                    ' class.
                    odt = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.GetDefaultLanguages("", False)).ToTable

                    sCountryCode = String.Empty
                    For Each odtrow In odt.Rows
                        ' Each language gives a suffix such as "_fr" for the per-language notes
                        ' table. ExecuteScalar is used to run the delete, and its result is
                        ' ignored.
                        sCountryCode = "_" & odtrow("Language_code").ToString
                        goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.IMP_DeleteFromNOtes(SrcDataBasePrefix, sCountryCode, schangedDataNIds))
                    Next
                    goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_RestoreDatabaseStructure(SrcDataBasePrefix))

                    ' Set only when every step above succeeds. An exception leaves it False, so
                    ' the next Next click repeats the deletes with the accumulated id list.
                    isImportProcessed = True
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
        ' GetNavigationForm picks the form that follows this one in ArrayFormsName. This line runs
        ' whether or not the processing above succeeded.
        FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Going back does no database work. Accept flags stay in ImpNotesTable until the form is
        ' activated again with gbIMP_Process set.
        FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "PREV"))
    End Sub

    ' To Apply the grid style
    Private Sub ApplyGridStyle()
        ' Everything is inside one Try with an empty Catch. A column key the grid lacks stops the
        ' styling silently at that point, and the remaining columns keep their default look.
        Try
            Dim xmlLngFile As Xml.XmlDocument
            xmlLngFile = GetLanguageFile("")
            Dim ScreenWidth As Integer
            Dim TableName As String
            Dim col As DataColumn
            ' The base width is the primary screen's working-area width minus 46 pixels. For
            ' example, a working area of 1366 gives 1320, so a 25 percent column is CInt(1320 × 25
            ' / 100) = 330 pixels wide.
            ScreenWidth = (Screen.PrimaryScreen.WorkingArea.Width) - 30 - 16
            With UltraGrid1
                .DisplayLayout.GroupByBox.Hidden = True
                .Cursor = System.Windows.Forms.Cursors.Hand
                TableName = String.Empty
                ' Band 0 shows the data rows. Each known column is made visible and read-only,
                ' with a width that is a share of the base width and a caption from the language
                ' file. Every other column of DataViewTable is hidden.
                With .DisplayLayout.Bands(0)
                    For Each col In IMPDataset.Tables("DataViewTable").Columns
                        TableName = col.ColumnName.ToLower
                        Select Case TableName.ToLower
                            Case "indicator_name"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 25 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "INDICATOR")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "subgroup_val"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 10 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "SUBGROUP")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "timeperiod"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 10 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "TIMEPERIOD")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "area_id"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 10 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "AREAID")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "area_name"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 15 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "AREANAME")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "data_value"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 5 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "DATAVALUE")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "unit_name"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 10 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "UNIT")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "ic_name"
                                .Columns(TableName).Hidden = False
                                .Columns(TableName).Width = CInt(ScreenWidth * 26 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "SOURCECOMMON")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case Else
                                .Columns(TableName).Hidden = True
                        End Select
                    Next
                End With
                ' Band 1 shows the notes. The profile columns only get a width and read-only
                ' cells; their Hidden state is not touched. Unknown columns are hidden.
                With .DisplayLayout.Bands(1)
                    For Each col In IMPDataset.Tables("NotesTable").Columns
                        TableName = col.ColumnName.ToLower
                        Select Case TableName.ToLower
                            Case "notes"
                                .Columns(TableName).Width = CInt(ScreenWidth * 25 / 100)
                                .Columns(TableName).Header.Caption = GetLngStringValue(xmlLngFile, "NOTES_NOTES")
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "profile_name"
                                .Columns(TableName).Width = CInt(ScreenWidth * 15 / 100)
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "profile_email"
                                .Columns(TableName).Width = CInt(ScreenWidth * 15 / 100)
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "profile_country"
                                .Columns(TableName).Width = CInt(ScreenWidth * 10 / 100)
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "profile_org"
                                .Columns(TableName).Width = CInt(ScreenWidth * 10 / 100)
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "profile_org_type"
                                ' Unlike the other columns, this one gets a fixed width of 12
                                ' pixels instead of a share of the screen width.
                                .Columns(TableName).Width = 12
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case "databasename"
                                ' This branch uses the upper-case key DATABASENAME and a fixed
                                ' English caption instead of a language-file lookup.
                                .Columns("DATABASENAME").Hidden = False
                                .Columns("DATABASENAME").Width = CInt(ScreenWidth * 14 / 100)
                                .Columns("DATABASENAME").Header.Caption = "Database Name"
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                            Case Else
                                .Columns(TableName).Hidden = True
                                .Columns(TableName).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                        End Select
                        ' These settings sit inside the column loop, so they are reapplied once
                        ' for every notes column. Accept is the only editable cell in either band,
                        ' and its value is what the Next handler reads to find rejected notes.
                        .Columns("Accept").Hidden = False
                        .Columns("Accept").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                        .Columns("Notes_Approved").Hidden = False
                        .Columns("Notes_approved").Header.Caption = "Approved"
                        .Columns("Notes_approved").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                    Next
                End With
                xmlLngFile = Nothing
                ScreenWidth = Nothing
            End With
            xmlLngFile = Nothing
            ScreenWidth = Nothing
            ' Empty DATABASENAME cells display the import file name. This changes only what the
            ' grid shows; the underlying values stay null.
            UltraGrid1.DisplayLayout.Bands(1).Columns("DATABASENAME").NullText = gsIMP_Filename
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies notes from a source database into the target for each target language that the source
    ''' also has. The first matching language sets up shared link and temp tables. After that, the
    ''' code either builds the notes tables from scratch or merges into the ones that already exist.
    ''' Shared link and temp tables are dropped at the end.
    ''' </summary>
    Private Sub ImpNotes(ByVal sSrcDB As String, ByVal sSrcDB_Prefix As String, ByRef oDT_DB As DI5_DB.DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim sTRGTblPrefix As String = ""
        Dim odataview As New DataView
        Dim row As DataRowView
        Dim sLngCode As String = ""
        Dim sQuery As String = ""
        Dim bcheckdone As Boolean = False
        Dim sDeleteTbl As String = ""
        Dim bnotesdatanIdsAdded As Boolean = False
        Dim bNotesTblExists As Boolean = False

        Try
            ' The source query object takes the source's import prefix, while the target prefix
            ' gets an underscore added. For example, "UT" becomes "UT_", which is then put in
            ' front of the target table names.
            oDA_Queries.TablePrefix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix)
            sTRGTblPrefix = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.Import_Prefix) & "_"

            odataview = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.GetDefaultLanguages(sTRGTblPrefix, False))
            ' Checked once, before the loop. The same branch (create or merge) is then taken for
            ' every language.
            bNotesTblExists = IsNotesDataTblExists(sTRGTblPrefix, goIMP_ConnectionTarget)

            If bNotesTblExists Then
                ' When the target already has the notes data table, it is updated once before any
                ' language is processed.
                sDeleteTbl = goIMP_QueriesTarget.IMP_Update_UTNotesData(sTRGTblPrefix)
                goIMP_ConnectionTarget.ExecuteNonQuery(sDeleteTbl)
            End If

            For Each row In odataview 'Updating the Notes
                sLngCode = row("Language_Code").ToString
                If oDT_DB.ExecuteScalar(oDA_Queries.check_language_exists(sLngCode, "", False)) > 0 Then
                    Try
                        ' Setup runs once, on the first matching language. The source connection
                        ' is closed, the source notes tables are linked into the target as
                        ' lnk_Notes_Data and lnk_Notes_profile, and the temp profile table is
                        ' created. The source is then reopened and the _Notes table is created.
                        If Not bcheckdone Then

                            oDT_DB.Dispose()

                            CreateLinkTable(gsTemp_Path, sSrcDB, "lnk_Notes_Data", sSrcDB_Prefix & "Notes_Data", goIMP_ConnectionTarget)
                            CreateLinkTable(gsTemp_Path, sSrcDB, "lnk_Notes_profile", sSrcDB_Prefix & "Notes_profile", goIMP_ConnectionTarget)
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateTemp_Notes_Profile())

                            bcheckdone = True
                            oDT_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcDB, "<db-password>", "", "")
                            sDeleteTbl = goIMP_QueriesTarget.IMP_Create_NotesTbl
                            goIMP_ConnectionTarget.ExecuteNonQuery(sDeleteTbl)
                        End If

                        ' The notes update and the removal of unmatched notes run for every
                        ' matching language, in both branches below.
                        sDeleteTbl = goIMP_QueriesTarget.IMP_Update_Notes(sTRGTblPrefix)
                        goIMP_ConnectionTarget.ExecuteNonQuery(sDeleteTbl)

                        sDeleteTbl = goIMP_QueriesTarget.IMP_DeleteUnMatchedNotes
                        goIMP_ConnectionTarget.ExecuteNonQuery(sDeleteTbl)

                        If Not bNotesTblExists Then
                            ' CreateNotesTableForAllLngs loops over every language by itself, yet
                            ' it is called here once for each matching language. It closes the
                            ' caller's source connection and sets it to Nothing.
                            CreateNotesTableForAllLngs(sSrcDB, sTRGTblPrefix, sSrcDB_Prefix, oDT_DB, oDA_Queries)
                        Else
                            DisposeSrcConnection(oDT_DB)
                            sLngCode = "_" & sLngCode

                            ' if notes table exists then run here
                            CreateNotesLinkTables(sSrcDB, sSrcDB_Prefix, sLngCode)
                            CreateTempNotesTables()

                            ' Order matters in the steps that follow. Already-existing notes are
                            ' updated, and unmatched and already-matched rows are removed from the
                            ' temp data, before any profile, classification or note rows are
                            ' inserted.
                            sDeleteTbl = goIMP_QueriesTarget.IMP_Update_AlreadyExistsNotes(sTRGTblPrefix, sLngCode)
                            goIMP_ConnectionTarget.ExecuteNonQuery(sDeleteTbl)
                            ' A failure of this second unmatched-notes delete is ignored, so the
                            ' merge goes on with the temp table clean-up.
                            Try
                                sDeleteTbl = goIMP_QueriesTarget.IMP_DeleteUnMatchedNotes
                                goIMP_ConnectionTarget.ExecuteNonQuery(sDeleteTbl)
                            Catch ex As Exception
                            End Try
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_DeleteUnMatchedFrm_Temp_Notes)

                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpdatedMatchedNotes(sTRGTblPrefix, sLngCode))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_DeleteMatchedFrmTempNotes)

                            'Handling TempNotes_Profile
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_InsertNotesProfile(sTRGTblPrefix))

                            ' Classifications are inserted and their new NIds written back into
                            ' the temp tables before IMP_InsertInNotes runs. The inserted notes
                            ' can then refer to target ids.
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_InsertNotesClassification(sTRGTblPrefix, sLngCode))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpdateNewNId_NotesClassification(sTRGTblPrefix, sLngCode))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpdateNewClassificationNid_TempNotes)

                            ' handling Notes_profile
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpdateNewNId_NotesProfile(sTRGTblPrefix))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_UpdateNewProfileNid_TempNotes)

                            ' Same one-time structure change as in the Activated handler, but here
                            ' the restore is given the source prefix. The shared flag means
                            ' whichever path runs first does the change.
                            If IsTableStructureNeedsChange Then
                                Try
                                    goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_RestoreDatabaseStructure(sSrcDB_Prefix))
                                Catch ex As Exception
                                End Try
                                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_ChangeNotesDataTable)
                                IsTableStructureNeedsChange = False
                            End If

                            ' The temp notes table is changed just before its rows are copied into
                            ' the target notes.
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_ChangeTempNotesTable)

                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_InsertInNotes(sTRGTblPrefix, sLngCode))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_NewNotesNid(sTRGTblPrefix, sLngCode, sSrcDB))

                            ' The notes data insert runs only for the first language that reaches
                            ' this point. Later languages skip it because bnotesdatanIdsAdded
                            ' stays True for the rest of the call.
                            If Not bnotesdatanIdsAdded Then
                                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_InsertInNotesData(sTRGTblPrefix))
                                bnotesdatanIdsAdded = True
                            End If

                            ' Drops the per-language temp and link tables so the next language can
                            ' create them again under the same names.
                            DropTbls()
                        End If

                    Catch ex As Exception
                        ' A failure for one language is shown, and the loop goes on with the next
                        ' language.
                        ShowErrorMessage(ex)
                    End Try
                End If
                ' A new source connection is created at the end of every iteration, so the next
                ' language check always has a connection, even after the branches above set the
                ' variable to Nothing.
                oDT_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcDB, "<db-password>", "", "")
            Next
        Catch ex As Exception
        Finally
            ' Disposes the language view whether the loop ends normally or through the empty outer
            ' Catch.
            If Not IsNothing(odataview) Then
                odataview.Dispose()
                odataview = Nothing
            End If
        End Try

        ' Cleans up the shared link and temp tables from the one-time setup. All four drops share
        ' one Try, so the first drop that fails skips the rest.
        Try
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_Data")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_profile")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes_profile")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table _Notes")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens a connection only when the caller's variable is Nothing. It is meant to pair with
    ''' DisposeSrcConnection, which sets that same ByRef variable to Nothing.
    ''' </summary>
    Private Sub CreateSrcConnection(ByRef odt_db As DI5_DB.DataBase, ByVal sSrcDB As String)
        If IsNothing(odt_db) Then
            odt_db = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcDB, "<db-password>", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Disposes the connection and clears the caller's reference, so a later CreateSrcConnection on
    ''' the same variable opens a new one.
    ''' </summary>
    Private Sub DisposeSrcConnection(ByRef oDT_DB As DI5_DB.DataBase)
        If Not IsNothing(oDT_DB) Then
            oDT_DB.Dispose()
            oDT_DB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Builds the target notes tables from nothing. It first creates the notes data and profile
    ''' tables. Then, for each language the source also has, it links that language's source tables,
    ''' creates the target notes and classification tables, removes unmatched rows and drops the
    ''' links. Errors end the method silently through the empty Catch.
    ''' </summary>
    Private Sub CreateNotesTableForAllLngs(ByVal sSrcDB As String, ByVal sTRGTblPrefix As String, ByVal sSrcDB_Prefix As String, ByRef oDT_DB As DI5_DB.DataBase, _
                                           ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim odv As New DataView
        Dim sCntryCode As String = ""
        Try
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Create_Notes_Data(sTRGTblPrefix))
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Create_Notes_profile(sTRGTblPrefix))
            odv = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.GetDefaultLanguages(sTRGTblPrefix, False))
            For Each row As DataRowView In odv
                sCntryCode = row("Language_Code").ToString
                CreateSrcConnection(oDT_DB, sSrcDB)
                If oDT_DB.ExecuteScalar(oDA_Queries.check_language_exists(sCntryCode, "", False)) > 0 Then
                    ' For example, "en" becomes "_en". That suffix picks both the source tables to
                    ' link and the target tables to create.
                    sCntryCode = "_" & sCntryCode
                    DisposeSrcConnection(oDT_DB)
                    CreateNotesLinkTables(sSrcDB, sSrcDB_Prefix, sCntryCode)
                    goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Create_Notes(sTRGTblPrefix, sCntryCode))
                    goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Create_Notes_Classification(sTRGTblPrefix, sCntryCode))
                    goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_DeleteUnMatchedFrm_Notes(sTRGTblPrefix, sCntryCode))
                    ' The link names are fixed, so they are dropped here before the next language
                    ' links its own tables under the same names.
                    DropLngBasedNotesLinkTbl()
                End If
            Next
            ' Runs only after the loop. If the loop throws, the table is left for the final
            ' clean-up in ImpNotes.
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table _Notes")

        Catch ex As Exception
        Finally
            If Not IsNothing(odv) Then
                odv.Dispose()
                odv = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Links the source tables for one language under fixed names. For example, prefix "SRC_" and
    ''' suffix "_en" link the source table "SRC_Notes_en" as lnk_Notes, and
    ''' "SRC_Notes_Classification_en" as lnk_Notes_Classification.
    ''' </summary>
    Private Sub CreateNotesLinkTables(ByVal sSrcDB As String, ByVal sSrcDB_Prefix As String, ByVal sLngCode As String)
        Try
            CreateLinkTable(gsTemp_Path, sSrcDB, "lnk_Notes", sSrcDB_Prefix & "Notes" & sLngCode, goIMP_ConnectionTarget)
            CreateLinkTable(gsTemp_Path, sSrcDB, "lnk_Notes_Classification", sSrcDB_Prefix & "Notes_Classification" & sLngCode, goIMP_ConnectionTarget)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the temp notes and temp classification tables that the merge in ImpNotes fills and
    ''' then reads.
    ''' </summary>
    Private Sub CreateTempNotesTables()
        Try
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateTemp_Notes)
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateTemp_Notes_Classification)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' All four drops share one Try, so a missing table stops the remaining drops.
    ''' </summary>
    Private Sub DropTbls()
        Try
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes_Classification")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_Classification")

            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Drops only the two temp tables; the link tables are left in place.
    ''' </summary>
    Private Sub DropLngBasedTempNotesTbl()
        Try
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table Temp_Notes_Classification")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Drops only the two per-language link tables. CreateNotesTableForAllLngs calls it after each
    ''' language.
    ''' </summary>
    Private Sub DropLngBasedNotesLinkTbl()
        Try
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes")
            goIMP_ConnectionTarget.ExecuteNonQuery("Drop table lnk_Notes_Classification")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Probes only the first language's notes table, such as "UT_Notes_en". The result starts as
    ''' True, so a source with an empty language list reports True without probing. A probe that
    ''' returns Nothing or throws reports False.
    ''' </summary>
    Public Function IsNotesTblExists(ByRef oDT_DB As DI5_DB.DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries) As Boolean
        Dim bNotesTblExists As Boolean = True
        Dim sTableName As String = ""
        Dim odataview As DataView

        Try
            sTableName = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix) & "_"
            odataview = oDT_DB.ExtractDataView(oDA_Queries.GetDefaultLanguages(sTableName, False))
            If odataview.Count > 0 Then
                sTableName = sTableName & "Notes_" & odataview.Item(0).Item("Language_Code").ToString
                Try
                    ' A count query on a missing table either returns Nothing or throws, and both
                    ' cases mean the table is absent.
                    If oDT_DB.ExecuteScalar("SELECT count(*) FROM " & sTableName & " WHERE 1=1") Is Nothing Then
                        bNotesTblExists = False
                        Exit Function
                    End If
                Catch ex As Exception
                    bNotesTblExists = False
                    Exit Function
                End Try
                bNotesTblExists = True
            End If

        Catch ex As Exception
            bNotesTblExists = False
        End Try

        Return bNotesTblExists
    End Function

    ''' <summary>
    ''' Works like IsNotesTblExists but probes the first language's Assistant table, such as
    ''' "UT_Assistant_en". It defaults to False, so an empty language list or any error reports that
    ''' the table is absent.
    ''' </summary>
    Public Function IsAssistantTblExists(ByRef oDT_DB As DI5_DB.DataBase) As Boolean
        Dim stableprefix As String = ""
        Dim sCode As Object = ""
        Dim odv As New DataView

        Try
            ' Builds its own query object instead of taking one from the caller, so the caller's
            ' TablePrefix and Language settings are not used or changed.
            Dim oDAQueries As New DI5_DAQuery.Queries
            sCode = oDT_DB.ExecuteScalar(oDAQueries.Import_Prefix) & "_"
            odv = oDT_DB.ExtractDataView(oDAQueries.GetDefaultLanguages(sCode, False))

            If odv.Count > 0 Then

                stableprefix = sCode & "Assistant_" & odv.Item(0).Item("Language_Code").ToString
                Try
                    If oDT_DB.ExecuteScalar("SELECT count(*) FROM " & stableprefix & " WHERE 1=1") Is Nothing Then
                    Else
                        Return True
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End If
        Catch ex As Exception
        Finally
            If Not IsNothing(odv) Then
                odv.Dispose()
                odv = Nothing
            End If
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Copies assistant content for each target language that the source also has. It makes sure
    ''' the target tables exist, copies the eBook, then topics, then assistant rows. oHsAssistantID
    ''' lives for the whole call, so a topic name rejected for one language also blocks that topic's
    ''' assistant rows in every later language.
    ''' </summary>
    Private Sub ImportAssistant(ByRef oDT_DB As DI5_DB.DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries)
        Const sTopicNid As String = "Topic_Nid"
        Const sTopicName As String = "Topic_Name"
        Const sTopicIntro As String = "Topic_Intro"
        Const sIndicatorGid As String = "Indicator_Gid"
        Const sAssistantNId As String = "Assistant_Nid"
        Const sAssistant As String = "Assistant"
        Const sAssistantType As String = "Assistant_Type"
        Const sASSISTANT_TABLE As String = "ASSISTANT"
        Const sASSISTANT_TOPIC As String = "Assistant_Topic"
        Dim sTRGTblPrefix As String = ""
        Dim odataview As New DataView
        Dim odvSource As New DataView
        Dim oHsAssistantID As Hashtable
        Dim sasssitantrowquery As String = ""
        Dim sQuery As String = ""
        Dim sLngCode As String = ""

        Try
            oHsAssistantID = New Hashtable
            ' Sets the source prefix used by GetALLTopics and GetAssistantWTopicInfo, which are
            ' called against the source below.
            oDA_Queries.TablePrefix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix)
            sTRGTblPrefix = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.Import_Prefix) & "_"

            odataview = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.GetDefaultLanguages(sTRGTblPrefix, False))

            For Each row As DataRowView In odataview
                sLngCode = row("Language_Code").ToString
                If oDT_DB.ExecuteScalar(oDA_Queries.check_language_exists(sLngCode, "", False)) > 0 Then

                    Try
                        ' Sets the language on the source query object before the suffix is
                        ' formed. For example, "en" is stored as the language and then becomes
                        ' "_en" for table names.
                        oDA_Queries.Language = sLngCode
                        sLngCode = "_" & sLngCode
                        sQuery = sTRGTblPrefix & sASSISTANT_TABLE & sLngCode 'checking tablestructure
                        CheckAndCreateAssistantTbl(sTRGTblPrefix, sLngCode)
                        ImportEBook(oDT_DB, oDA_Queries, sLngCode)

                        Try    'importing assistant_topic
                            ' First pass: reads every source topic from the per-language topic
                            ' table built from the source prefix.
                            odvSource = oDT_DB.ExtractDataView(oDA_Queries.GetALLTopics(oDA_Queries.TablePrefix & sASSISTANT_TOPIC & sLngCode, ""))

                            For Each row1 As DataRowView In odvSource
                                Dim odv As New DataView
                                Try
                                    sQuery = sTRGTblPrefix & sASSISTANT_TOPIC & sLngCode 'checking tablestructure
                                    ' The target topic is looked up by name. RemoveQuotes is
                                    ' applied before the name is placed inside the single-quoted
                                    ' filter.
                                    odv = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.GetALLTopics(sQuery, " where Topic_Name='" & RemoveQuotes(row1(sTopicName).ToString) & "' "))
                                    ' Topics whose indicator GID resolves in the target, or that
                                    ' have no GID, are written at once. An existing topic of that
                                    ' name gets its intro updated; otherwise a new topic is
                                    ' inserted. Continue For then moves on to the next topic.
                                    If isIndicatorGidExistsForAssistant(row1(sIndicatorGid)) = True Then

                                        If odv.Count > 0 Then
                                            sasssitantrowquery = goIMP_QueriesTarget.UpdateTopicIntro(sQuery, RemoveQuotes(row1(sTopicIntro)), RemoveQuotes(odv.Item(0)(sTopicName)), RemoveQuotes(row1(sIndicatorGid)), "")
                                        Else
                                            sasssitantrowquery = goIMP_QueriesTarget.InsertTopicInfo(sQuery, RemoveQuotes(row1(sTopicName)), row1(sIndicatorGid), RemoveQuotes(row1(sTopicIntro)))
                                        End If
                                        goIMP_ConnectionTarget.ExecuteNonQuery(sasssitantrowquery)
                                        Continue For
                                    Else
                                        ' A topic whose GID does not resolve is recorded by name.
                                        ' If the same name appears again, the first GID is kept
                                        ' and later ones are ignored.
                                        If Not oHsAssistantID.ContainsKey(row1(sTopicName).ToString) Then
                                            oHsAssistantID.Add(row1(sTopicName).ToString, row1(sIndicatorGid).ToString)
                                        End If
                                    End If
                                Catch ex As Exception
                                    If Not IsNothing(odv) Then
                                        odv.Dispose()
                                        odv = Nothing
                                    End If
                                End Try
                            Next

                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        Finally
                            If Not IsNothing(odvSource) Then
                                odvSource.Dispose()
                                odvSource = Nothing
                            End If
                        End Try

                        Try
                            ' Second pass: reads source assistant rows joined with their topic
                            ' information.
                            odvSource = oDT_DB.ExtractDataView(oDA_Queries.GetAssistantWTopicInfo(oDA_Queries.TablePrefix, sLngCode, ""))
                            sQuery = sTRGTblPrefix & sAssistant & sLngCode 'checking tablestructure
                            For Each row1 As DataRowView In odvSource

                                Dim odvTarget As New DataView

                                Try
                                    ' Rows whose topic was recorded in the first pass, for this or
                                    ' an earlier language, are skipped entirely.
                                    If Not oHsAssistantID.ContainsKey(row1(sTopicName).ToString) Then

                                        sasssitantrowquery = goIMP_QueriesTarget.GetAssistantWTopicInfo(sTRGTblPrefix, sLngCode, " where T.Topic_Name='" & RemoveQuotes(row1(sTopicName).ToString) & "' and A.Assistant_Type='" & RemoveQuotes(row1(sAssistantType).ToString) & "' ")
                                        odvTarget = goIMP_ConnectionTarget.ExtractDataView(sasssitantrowquery)


                                        ' A DBNull assistant text is replaced with an empty string
                                        ' in the source view row. ToString and RemoveQuotes then
                                        ' get a plain string on both branches below.
                                        If IsDBNull(row1(sAssistant)) Then
                                            row1(sAssistant) = ""
                                        End If
                                        ' A target match needs both the same topic name and the
                                        ' same assistant type. Only the first match's
                                        ' Assistant_Nid is updated.
                                        If odvTarget.Count > 0 Then   'there are records in destination for those topic name, so update
                                            sasssitantrowquery = goIMP_QueriesTarget.UpdateBlankTopicRecord(sQuery, RemoveQuotes(row1(sAssistant).ToString), row1(sAssistantType), odvTarget.Item(0)(sAssistantNId))
                                        Else    'else there are no records for that topic, so Insert with new topic No.
                                            sasssitantrowquery = goIMP_QueriesTarget.GetALLTopics(sTRGTblPrefix & sASSISTANT_TOPIC & sLngCode, " where Topic_Name ='" & RemoveQuotes(row1(sTopicName).ToString) & "' ")
                                            Dim stopic_nid As String = goIMP_ConnectionTarget.ExtractDataView(sasssitantrowquery).Item(0)(sTopicNid).ToString
                                            sasssitantrowquery = goIMP_QueriesTarget.CreateNewAssistantInfo(sQuery, stopic_nid, row1(sAssistantType), RemoveQuotes(row1(sAssistant).ToString), row1("Assistant_Order"))
                                        End If
                                        goIMP_ConnectionTarget.ExecuteNonQuery(sasssitantrowquery)
                                    End If
                                Catch ex As Exception
                                    ShowErrorMessage(ex)
                                Finally
                                    If Not IsNothing(odvTarget) Then
                                        odvTarget.Dispose()
                                        odvTarget = Nothing
                                    End If
                                End Try

                            Next
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        Finally
                            If Not IsNothing(odvSource) Then
                                odvSource.Dispose()
                                odvSource = Nothing
                            End If
                        End Try

                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                End If
            Next
        Catch ex As Exception
        Finally
            If Not IsNothing(odataview) Then
                odataview.Dispose()
                odataview = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Splits the GID on " || " into indicator, unit and subgroup parts and resolves each one
    ''' through GetValue. An empty GID counts as existing. For example, "I1 || U1 || S1" gives three
    ''' parts and three lookups, and an empty result from any lookup sets the result to False. A
    ''' single part "I1" checks only the indicator.
    ''' </summary>
    Private Function isIndicatorGidExistsForAssistant(ByVal sGid As String) As Boolean
        Dim sSplit As String = " || "
        Dim bDoesTopicExists As Boolean = False
        Dim saryIndGid() As String
        Dim sInd As String = String.Empty
        Dim sUnit As String = String.Empty
        Dim sSG As String = String.Empty
        Try
            If sGid.ToString.Length = 0 Then
                bDoesTopicExists = True
                Exit Try
            End If

            saryIndGid = Split(sGid, sSplit)
            ' For the indicator part to be checked, the first part must contain more than spaces
            ' after trimming.
            If saryIndGid.Length > 0 AndAlso saryIndGid(0).Trim().Length > 0 Then
                bDoesTopicExists = True
                sInd = GetValue(saryIndGid(0), meQueryType.Indicator)
                If sInd.Length = 0 Then
                    bDoesTopicExists = False
                End If
            End If
            If saryIndGid.Length > 1 Then
                bDoesTopicExists = True
                sUnit = GetValue(saryIndGid(1), meQueryType.Unit)
                If sUnit.Length = 0 Then
                    bDoesTopicExists = False
                End If
                sSG = GetValue(saryIndGid(2), meQueryType.Subgroup_val)
                If sSG.Length = 0 Then
                    bDoesTopicExists = False
                End If
            End If

        Catch ex As Exception
            bDoesTopicExists = False
        End Try

        Return bDoesTopicExists
    End Function

    ''' <summary>
    ''' Quotes the GID for SQL by doubling any single quotes and wrapping the value. For example,
    ''' O'Neil becomes 'O''Neil'. It returns the first matching row's NID as a string, or an empty
    ''' string when nothing matches or the query fails.
    ''' </summary>
    Private Function GetValue(ByVal sGID As String, ByVal eQueryType As meQueryType) As String
        Dim odv As New DataView
        Dim sIndNid As String = ""
        Dim sScript As String = ""
        Dim sCol As String = ""

        ' The GID is quoted here, before the query is built, so each query builder receives a
        ' ready-made literal.
        sGID = "'" & Strings.Replace(sGID, "'", "''") & "'"

        Select Case eQueryType
            Case meQueryType.Indicator
                sScript = goIMP_QueriesTarget.Get_IndicatorInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId, "", False)
                sCol = "Indicator_NID"

            Case meQueryType.Unit
                sScript = goIMP_QueriesTarget.Get_UnitInfo_IDs(sGID, DI5_DAQuery.Queries.IDType.GId)

                sCol = "Unit_NID"

            Case meQueryType.Subgroup_val
                sScript = goIMP_QueriesTarget.Get_SubgroupValInfo_Ids(sGID, DI5_DAQuery.Queries.IDType.GId)

                sCol = "Subgroup_Val_NID"

        End Select
        Try
            odv = goIMP_ConnectionTarget.ExtractDataView(sScript)
            If odv.Count > 0 Then
                ' Only the first row is used. When several rows match the GID, the others are
                ' ignored.
                sIndNid = odv.Item(0)(sCol).ToString
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(odv) Then
                odv.Dispose()
                odv = Nothing
            End If
        End Try

        Return sIndNid
    End Function

    ''' <summary>
    ''' Replaces the target eBook for one language. The target rows are deleted, the source eBook
    ''' rows are read, and if any exist the EBook value of the first source row is inserted through
    ''' a DataAdapter. Other source rows are not copied.
    ''' </summary>
    Private Sub ImportEBook(ByRef oDT_DB As DI5_DB.DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries, ByVal sLngCode As String)
        Dim sQuery As String = "" 'checking tablestructure
        Dim sTargetTblPrefix As String = goIMP_QueriesTarget.TablePrefix
        Dim stablePrefix As String = oDA_Queries.TablePrefix
        Dim ds As New DataSet
        Dim da As OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim ocb As OleDb.OleDbCommandBuilder
        Dim ocmd As OleDb.OleDbCommand
        Dim odv As New DataView
        Try


            ' The delete runs before the source is read, so the target is left without an eBook
            ' when the source has none.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.DeleteFrmEBook(sTargetTblPrefix, sLngCode))
            odv = oDT_DB.ExtractDataView(oDA_Queries.GetALLTopics(stablePrefix & "Assistant_eBook" & sLngCode, ""))

            If odv.Count > 0 Then
                ocmd = New OleDb.OleDbCommand
                ocmd.Connection = goIMP_ConnectionTarget.GetConnection
                ' The adapter selects the whole target table, and the command builder generates
                ' the INSERT that Update uses.
                da = New OleDb.OleDbDataAdapter("Select * from  " & sTargetTblPrefix & "Assistant_eBook" & sLngCode, goIMP_ConnectionTarget.GetConnection())
                ocb = New OleDb.OleDbCommandBuilder(da)
                ds = New DataSet(sTargetTblPrefix & "Assistant_eBook" & sLngCode)
                ' AddWithKey also loads the primary key into the schema of the filled table.
                da.MissingSchemaAction = MissingSchemaAction.AddWithKey
                da.Fill(ds, sTargetTblPrefix & "Assistant_eBook" & sLngCode)
                dr = ds.Tables(0).NewRow
                Try
                    dr("EBook") = odv.Item(0)("EBook")
                    ds.Tables(0).Rows.Add(dr)
                    ' Update sends the single added row to the target as an INSERT. A failure is
                    ' shown, and the adapter objects are still disposed afterwards.
                    da.Update(ds, sTargetTblPrefix & "Assistant_eBook" & sLngCode)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                If Not IsNothing(ocb) Then
                    ocb.Dispose()
                    ocb = Nothing
                End If
                If Not IsNothing(ocmd) Then
                    ocmd.Dispose()
                    ocmd = Nothing
                End If
                If Not IsNothing(da) Then
                    da.Dispose()
                    da = Nothing
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(odv) Then
                odv.Dispose()
                odv = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Probes only the Assistant table. If it is missing, the eBook, Assistant and Topic tables are
    ''' all created. For example, prefix "UT_" and suffix "_en" give UT_Assistant_en,
    ''' UT_Assistant_eBook_en and UT_Assistant_Topic_en.
    ''' </summary>
    Private Sub CheckAndCreateAssistantTbl(ByVal sTablePrefix As String, ByVal sLngCode As String)
        Dim bExists As Boolean = False
        Dim spattern As String = sLngCode
        Dim sEbookName As String = sTablePrefix & "Assistant_eBook" & spattern
        Dim sTopicName As String = sTablePrefix & "Assistant_Topic" & spattern
        Dim sAssistantName As String = sTablePrefix & "Assistant" & spattern

        Try
            ' A count that returns Nothing, or that throws, is taken to mean the table does not
            ' exist.
            If Not goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sAssistantName & " WHERE 1=1") Is Nothing Then
                bExists = True
            End If
        Catch ex As Exception
            bExists = False
        End Try
        If bExists = False Then
            Try
                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.CreateAssistantEBookTbl(sEbookName, False))
                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.CreateAssistantTbl(sAssistantName, False))
                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.CreateAssistantTopicTbl(sTopicName, False))
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string. HtmlEncode then escapes
    ''' characters such as &lt; and &amp;, so database values appear as text in the log.
    ''' </summary>
    Private Shared Function HtmlText(ByVal oValue As Object) As String
        Return System.Net.WebUtility.HtmlEncode(Convert.ToString(oValue))
    End Function

    ''' <summary>
    ''' Writes an HTML import log and opens it with the associated program. The log has a header,
    ''' counts, unmatched indicators, units, subgroups and areas, duplicate records, skipped IUS
    ''' rows, lists of skipped areas, times, sources and data, and the processed file names.
    ''' </summary>
    Private Sub CreateLog(ByVal sDatabase As String, ByVal dT_DuplicateRec As DataTable)
        Dim sFileName As String = ""
        Dim iCount As Integer
        Dim oStreamWriter As StreamWriter
        Dim sDefaultFontSection As String
        Dim iDataCount As Integer
        Dim str() As String
        Dim sDirectDirection As String
        Dim sPath As String = ""
        Dim sarycountry() As String
        Dim j As Integer
        Dim oProcStartInfo As ProcessStartInfo
        Dim oProc As Process
        Dim sType As String
        Dim srcpath() As String

        sPath = String.Empty

        ' The log goes to gsFldrDefSpreadsheets if that folder exists, otherwise to the fixed
        ' fallback folder. If neither exists, sPath stays empty and the file name is relative to
        ' the current directory.
        If Directory.Exists(gsFldrDefSpreadsheets) Then
            sPath = gsFldrDefSpreadsheets
        ElseIf Directory.Exists("C:\DevInfo") Then
            sPath = "C:\DevInfo\"
        End If

        If gbExcelorMDB Then
            sType = "Database"
            ' The name joins a type-specific prefix, the long date, and the time part of Now with
            ' colons turned into dots. For example, "14:05:09" becomes "14.05.09". Split on a
            ' space assumes the current culture writes the date first and then the time.
            sFileName = sPath & "Log_ImportDB -" & Date.Today.ToLongDateString & "-" & Strings.Replace(DateTime.Now.ToString.Split(" "c)(1), ":", ".") & ".html"
        ElseIf gbXmlFile Then
            sType = "XML"
            sFileName = sPath & "Log_ImportXML -" & Date.Today.ToLongDateString & "-" & Strings.Replace(DateTime.Now.ToString.Split(" "c)(1), ":", ".") & ".html"
        Else
            sType = "Spreadsheet"
            sFileName = sPath & "Log_Import -" & Date.Today.ToLongDateString & "-" & Strings.Replace(DateTime.Now.ToString.Split(" "c)(1), ":", ".") & ".html"
        End If

        iCount = 0

        ' Any existing log with the same name is deleted. The StreamWriter with append set to
        ' False would also overwrite it.
        If Exists(sFileName) Then
            File.Delete(sFileName)
        End If

        ' sDefaultFontSection is built here but is not written anywhere below.
        sDefaultFontSection = "<font style=""FONT-FAMILY:" & gsAppFontName & ">"

        oStreamWriter = New StreamWriter(sFileName, False, System.Text.Encoding.UTF8)


        sDirectDirection = "ltr"

        If gbRTL Then
            sDirectDirection = "rtl"
        End If

        oStreamWriter.Write("<HTML dir='" & sDirectDirection & "'><HEAD><TITLE> Log </TITLE></BR>")
        oStreamWriter.Write("<Font face='Arial'>")
        oStreamWriter.Write("<a name='Top'></a>")
        oStreamWriter.Write("<H1>Database Administration Log </H1></Head><BR>")
        oStreamWriter.Write("<Body><B>Module</B> : Import " & sType & " <br>")
        oStreamWriter.Write("<B>Destination Database</B> : " & HtmlText(sDatabase) & "<br>")
        ' Adds together the two log data counts, one for True and one for False, read from the
        ' target.
        iDataCount = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.GetIMP_Log_DataValues(True))
        iDataCount = iDataCount + goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.GetIMP_Log_DataValues(False))
        Dim sDirectoryName As String = ""
        ' The file paths are split on "{[~]}" and sorted, so files in the same folder end up next
        ' to each other.
        sarycountry = Split(gsExcelfilePath, "{[~]}")
        Array.Sort(sarycountry)

        If sType.ToLower = "spreadsheet" Then
            oStreamWriter.Write("<B>Spreadsheet Folder</B> :")
            For iCount = 0 To sarycountry.Length - 1
                ' Writes a folder only when it differs from the previous one. For example, sorted
                ' paths A\1.xls, A\2.xls, B\3.xls write A and then B.
                If sDirectoryName.Length = 0 Then
                    sDirectoryName = Path.GetDirectoryName(sarycountry(iCount))
                    oStreamWriter.Write(HtmlText(sDirectoryName) & "<br>")
                Else
                    If Not sDirectoryName = Path.GetDirectoryName(sarycountry(iCount)) Then
                        sDirectoryName = Path.GetDirectoryName(sarycountry(iCount))
                        oStreamWriter.Write(HtmlText(sDirectoryName) & "<br>")
                    End If
                End If
            Next
            ' Spreadsheet mode adds to the global log total, XML mode replaces it, and database
            ' mode leaves it unchanged here.
            giIMP_Log_Data += iDataCount
        Else
            oStreamWriter.Write("<B>Source Database</B> : ")
            For iCount = 0 To sarycountry.Length - 1
                oStreamWriter.Write(HtmlText(sarycountry(iCount)) & "<br>")
            Next
            If sType.ToLower = "xml" Then
                giIMP_Log_Data = iDataCount
            End If
        End If

        oStreamWriter.Write("<B>Date</B> : " & Date.Today & "<br>")
        ' gsIMP_StartTime must contain a space, because the part after the first space is taken as
        ' the start time.
        oStreamWriter.Write("<B>Start Time</B> : " & gsIMP_StartTime.Split(" "c)(1) & "<BR>")
        oStreamWriter.Write("<B>End Time</B> : " & DateTime.Now.ToString.Split(" "c)(1) & "<BR>")
        If Not gbIMP_SelectedDatabase Then
            oStreamWriter.Write("<B>Template</B> :" & HtmlText(gsIMP_Path) & " <BR>")
        Else
            oStreamWriter.Write("<B>Database</B> :" & HtmlText(gsIMP_Path) & " <BR>")
        End If

        oStreamWriter.Write("<Table width=20% Border=0 Cellspacing=0 Cellpadding=0>")
        ' The arguments 0, 1 and 2 select the time, source and data counts for the three rows of
        ' this table.
        oStreamWriter.Write("<tr><td>Time</td><td>" & goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(0)) & "</td></tr>")
        oStreamWriter.Write("<tr><td>Source</td><td>" & goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(1)) & "</td></tr>")
        oStreamWriter.Write("<tr><td>Data</td><td>" & goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.IMP_Log_GetTimeSourceCount(2)) & "</td></tr></Table>")
        oStreamWriter.Write("<h3><a href=#IUS_Log>Indicator-Unit-Subpop and Area Log</a><br>")
        oStreamWriter.Write("<a href=#Gen_Log>General Log</a><br>")
        oStreamWriter.Write("<a href=#IUSSkipped>Indicator-Unit-Subpop Skipped</a><br>")
        oStreamWriter.Write("<a href=#Spr_Log>Spreadsheets</a><br></h3><hr>")
        oStreamWriter.Write("<br><h3><a name='IUS_Log'></a>Indicator-Unit-Subpop and Area Log</h3>")
        oStreamWriter.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oStreamWriter.Write("<tr><td><b>Unmatched Indicators</b></td><td><a href=#Top>Back to Top</a></td></tr>")
        oStreamWriter.Write("<tr><td bgcolor=E0E0E0 ><b>" & sType & " Indicator</b></td><td bgcolor=E0E0E0><b>Template Indicator</b></td></tr>")

        Dim dtInd As DataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_LogInfotmation("IND", False)).Tables(0)
        If dtInd.Rows.Count > 0 Then
            For iCount = 0 To dtInd.Rows.Count - 1
                oStreamWriter.Write("<tr><td>" & HtmlText(dtInd.Rows(iCount)("Indicator_Name")) & "</td><td>" & HtmlText(dtInd.Rows(iCount)("MMapTO")) & "</td></tr>")
            Next
        End If
        dtInd = Nothing

        oStreamWriter.Write("</Table>")
        oStreamWriter.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oStreamWriter.Write("<br><tr><td><b>Unmatched Units</b></td><td><a href=#Top>Back to Top</a></td></tr>")
        oStreamWriter.Write("<tr><td bgcolor=E0E0E0 ><b>" & sType & " Units</b></td><td bgcolor=E0E0E0><b>Template Units</b></td></tr>")

        Dim dtUnit As DataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_LogInfotmation("UNIT", False)).Tables(0)
        If dtUnit.Rows.Count > 0 Then
            For iCount = 0 To dtUnit.Rows.Count - 1
                oStreamWriter.Write("<tr><td>" & HtmlText(dtUnit.Rows(iCount)("Unit_Name")) & "</td><td> " & HtmlText(dtUnit.Rows(iCount)("MMapto")) & "</td></tr>")
            Next
        End If
        dtUnit = Nothing

        oStreamWriter.Write("</table>")
        oStreamWriter.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oStreamWriter.Write("<br><tr><td><b>Unmatched Subpop</b></td><td><a href=#Top>Back to Top</A></td></tr>")
        oStreamWriter.Write("<tr><td bgcolor=E0E0E0 ><b>" & sType & " Subpops</b></td><td bgcolor=E0E0E0><b>Template Subpops</b></td></tr>")

        Dim dtSG As DataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_LogInfotmation("SG", False)).Tables(0)
        If dtSG.Rows.Count > 0 Then
            For iCount = 0 To dtSG.Rows.Count - 1
                oStreamWriter.Write("<tr><td>" & HtmlText(dtSG.Rows(iCount)("Subgroup_Val")) & "</td><td> " & HtmlText(dtSG.Rows(iCount)("MMapto")) & "</td></tr>")
            Next
        End If
        dtSG = Nothing

        oStreamWriter.Write("</Table><br>")
        oStreamWriter.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oStreamWriter.Write("<tr><td><b>Unmatched Area</b></td><td><a href=#Top>Back to Top</A></td></tr>")
        oStreamWriter.Write("<tr><td bgcolor=E0E0E0 ><b>" & sType & " Areas</b></td><td bgcolor=E0E0E0><b>Template Areas</b></td></tr>")

        Dim dtarea As DataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_LogInfotmation("AREA", False)).Tables(0)
        If dtarea.Rows.Count > 0 Then
            For iCount = 0 To dtarea.Rows.Count - 1
                oStreamWriter.Write("<tr><td>" & HtmlText(dtarea.Rows(iCount)("Area_Name")) & "</td><td> " & HtmlText(dtarea.Rows(iCount)("MMapto")) & "</td></tr>")
            Next
        End If
        dtarea = Nothing

        oStreamWriter.Write("</Table><br><hr>")
        oStreamWriter.Write("<h3><a name='Gen_Log'>General Log</h3>")

        oStreamWriter.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0>")
        oStreamWriter.Write("<tr><td><b>Duplicate Records</b><br><br></td></tr>")
        oStreamWriter.Write("<tr><td bgcolor=E0E0E0><b>Indicator</b></td><td bgcolor=E0E0E0><b>Unit</b></td><td bgcolor=E0E0E0><b>Subpop</b></td><td bgcolor=E0E0E0><b>Time</b></td><td bgcolor=E0E0E0><b>AreaID</b></td><td bgcolor=E0E0E0><b>Source</b></td></tr><tr><td>&nbsp</td></tr>")

        ' Database mode lists the duplicates from every table in DSet_DuplicateRec. The other
        ' modes use the table passed in, and write nothing when it is Nothing.
        If gbExcelorMDB Then
            For j = 0 To DSet_DuplicateRec.Tables.Count - 1
                Dim dtduplicate As DataTable
                dtduplicate = DSet_DuplicateRec.Tables(j)

                If dtduplicate.Rows.Count > 0 Then
                    For iCount = 0 To dtduplicate.Rows.Count - 1
                        oStreamWriter.Write("<tr><td>" & HtmlText(dtduplicate.Rows(iCount)("Indicator_Name")) & "</td><td> " & HtmlText(dtduplicate.Rows(iCount)("Unit_Name")) & "</td><td>" & HtmlText(dtduplicate.Rows(iCount)("Subgroup_Val")) & "</td><td>" & HtmlText(dtduplicate.Rows(iCount)("TimePeriod")) & " </td><td>" & HtmlText(dtduplicate.Rows(iCount)("Area_ID")) & "</td><td>" & HtmlText(dtduplicate.Rows(iCount)("IC_Name")) & "</td></tr>")
                    Next
                End If
                dtduplicate = Nothing
            Next
            oStreamWriter.Write("</Table><br><hr>")
        Else
            If Not dT_DuplicateRec Is Nothing Then
                Dim dtduplicate As DataTable
                dtduplicate = dT_DuplicateRec
                If dtduplicate.Rows.Count > 0 Then
                    For iCount = 0 To dtduplicate.Rows.Count - 1
                        oStreamWriter.Write("<tr><td>" & HtmlText(dtduplicate.Rows(iCount)("Indicator_Name")) & "</td><td> " & HtmlText(dtduplicate.Rows(iCount)("Unit_Name")) & "</td><td>" & HtmlText(dtduplicate.Rows(iCount)("Subgroup_Val")) & "</td><td>" & HtmlText(dtduplicate.Rows(iCount)("TimePeriod")) & " </td><td>" & HtmlText(dtduplicate.Rows(iCount)("Area_ID")) & "</td><td>" & HtmlText(dtduplicate.Rows(iCount)("IC_Name")) & "</td></tr>")
                    Next
                End If
                dtduplicate = Nothing
                oStreamWriter.Write("</Table><br><hr>")
            End If
        End If

        oStreamWriter.Write("<h3><a name='IUSSkipped'></a>Indicator-Unit-Subpop Skipped</h3><br>")
        oStreamWriter.Write("<Table width=100% Border=0 Cellspacing=0 Cellpadding=0><tr><td bgcolor=E0E0E0><b>Indicator</b></td><td bgcolor=E0E0E0><b>Unit</b></td><td bgcolor=E0E0E0><b>Subpop</b></td><td bgcolor=E0E0E0><b>FileName</b></td></tr><tr><td><b>&nbsp</b></td></tr>")

        If gbExcelorMDB Then
            ' The IUS skip query takes True in database mode and False otherwise. Both branches
            ' then write the same four columns.
            Dim dtIUS As DataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_LogInfotmation("IUS", True)).Tables(0)
            If dtIUS.Rows.Count > 0 Then
                For iCount = 0 To dtIUS.Rows.Count - 1
                    oStreamWriter.Write("<tr><td>" & HtmlText(dtIUS.Rows(iCount)("MIndName")) & "</td><td> " & HtmlText(dtIUS.Rows(iCount)("MUnitName")) & "</td><td> " & HtmlText(dtIUS.Rows(iCount)("MSGName")) & "</td><td>" & HtmlText(dtIUS.Rows(iCount)("SrcDBName")) & "</td></tr>")
                Next
            End If
            dtIUS = Nothing
        Else
            Dim dtIUS As DataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.GetIMP_LogInfotmation("IUS", False)).Tables(0)
            If dtIUS.Rows.Count > 0 Then
                For iCount = 0 To dtIUS.Rows.Count - 1
                    oStreamWriter.Write("<tr><td>" & HtmlText(dtIUS.Rows(iCount)("MIndName")) & "</td><td> " & HtmlText(dtIUS.Rows(iCount)("MUnitName")) & "</td><td> " & HtmlText(dtIUS.Rows(iCount)("MSGName")) & "</td><td>" & HtmlText(dtIUS.Rows(iCount)("SrcDBName")) & "</td></tr>")
                Next
            End If
            dtIUS = Nothing

        End If

        oStreamWriter.Write("</Table><br>")
        ' Each skip list is a string of entries, each ending in "{{*}}", so splitting leaves an
        ' empty last element. The loop therefore stops at Length - 2. A length of 1 means there
        ' was no separator, so the section is left out.
        str = Split(gsAreaskiped, "{{*}}")
        If str.Length <> 1 Then
            oStreamWriter.Write("<hr><h3> Area Skipped </h3><ol>")
            For iCount = 0 To str.Length - 2
                srcpath = Split(str(iCount), "{{~}}")
                ' Entry fields are separated by "{{~}}": the file path, then a row offset. The
                ' offset plus 10 is shown as a cell reference; for example, "7" gives $B$17. Each
                ' section uses its own column letter.
                oStreamWriter.Write("<li>" & HtmlText(Path.GetFileName(srcpath(0))) & "  [$B$" & (CInt(srcpath(1)) + 10) & "]")
            Next
            oStreamWriter.Write("</ol>")
        End If
        str = Split(gsAreaNotfound, "{{*}}")
        If str.Length <> 1 Then
            oStreamWriter.Write("<hr><h3> AreaID not found </h3><ol>")
            For iCount = 0 To str.Length - 2
                srcpath = Split(str(iCount), "{{~}}")
                ' Area-not-found entries have a third field holding the area ID, which is added to
                ' the message.
                oStreamWriter.Write("<li>" & HtmlText(Path.GetFileName(srcpath(0))) & "  [$B$" & (CInt(srcpath(1)) + 10) & "] Area ID [" & HtmlText(srcpath(2)) & "]. Not found in Template")
            Next
            oStreamWriter.Write("</ol>")
        End If
        str = Split(gsSubskiped, "{{*}}")
        If str.Length <> 1 Then
            oStreamWriter.Write("<hr><h3> Subgroup Skipped </h3><ol>")
            For iCount = 0 To str.Length - 2
                srcpath = Split(str(iCount), "{{~}}")
                oStreamWriter.Write("<li>" & HtmlText(Path.GetFileName(srcpath(0))) & "  [$E$" & (CInt(srcpath(1)) + 10) & "]")
            Next
            oStreamWriter.Write("</ol>")
        End If
        str = Split(gsTimeskiped, "{{*}}")
        If str.Length <> 1 Then
            oStreamWriter.Write("<hr><h3> Time Skipped </h3><ol>")
            For iCount = 0 To str.Length - 2
                srcpath = Split(str(iCount), "{{~}}")
                oStreamWriter.Write("<li>" & HtmlText(Path.GetFileName(srcpath(0))) & "  [$A$" & (CInt(srcpath(1)) + 10) & "]")
            Next
            oStreamWriter.Write("</ol>")
        End If
        str = Split(gsSourceskiped, "{{*}}")
        If str.Length <> 1 Then
            oStreamWriter.Write("<hr><h3> Source Skipped </h3><ol>")
            For iCount = 0 To str.Length - 2
                srcpath = Split(str(iCount), "{{~}}")
                oStreamWriter.Write("<li>" & HtmlText(Path.GetFileName(srcpath(0))) & "  [$F$" & (CInt(srcpath(1)) + 10) & "]")
            Next
            oStreamWriter.Write("</ol>")
        End If

        str = Split(gsDatakiped, "{{*}}")
        If str.Length <> 1 Then
            oStreamWriter.Write("<hr><h3> Data Skipped </h3><ol>")
            For iCount = 0 To str.Length - 2
                srcpath = Split(str(iCount), "{{~}}")
                oStreamWriter.Write("<li>" & HtmlText(Path.GetFileName(srcpath(0))) & "  [$D$" & (CInt(srcpath(1)) + 10) & "]")
            Next
            oStreamWriter.Write("</ol><hr>")
        End If

        ' Lists every processed file name in the order it is stored in gsExcelfilenames.
        str = Split(gsExcelfilenames, "{[~]}")
        oStreamWriter.Write("<h3><a name='Spr_Log'></a>" & sType & " Processed</h3><ol>")
        For iCount = 0 To str.Length - 1
            oStreamWriter.Write("<Li>" & HtmlText(str(iCount)) & "<br>")
        Next
        oStreamWriter.Write("</ol></Body></HTML>")
        ' The writer is closed before the file is launched, so all content is flushed when the
        ' viewer opens it.
        oStreamWriter.Close()

        Try
            ' Opens the HTML file through its associated program. A failure to launch is only
            ' shown; the log file stays on disk.
            oProcStartInfo = New ProcessStartInfo(sFileName)
            oProcStartInfo.WindowStyle = ProcessWindowStyle.Normal
            oProc = System.Diagnostics.Process.Start(oProcStartInfo)
        Catch ex1 As Exception
            ShowErrorMessage(ex1)
        End Try
    End Sub

    ''' <summary>
    ''' In database mode, each source file is imported one after another through linked tables and
    ''' staged target queries, and notes and assistant content are imported when gbPiSP2 is set. In
    ''' the other mode, only the bulk update and insert queries and the IUS-source linking run on
    ''' data that is already staged.
    ''' </summary>
    Private Sub Savedata()
        Dim sCheck As String = ""
        Dim rRow As DataRow
        Dim sNodeName As String
        Dim iLineNo As Integer
        Dim iLanguageCount As Integer = 0
        Dim ConnectionSource As DI5_DB.DataBase = Nothing
        Dim drFiltered() As DataRow
        Dim LngDt As DataView
        Dim sUnitSrcGid As String
        Dim sUnitSrcNid As String
        Dim sSourceSrcNid As String
        Dim Unitparent As String
        Dim sParentSrcNid As String

        Try
            If gbExcelorMDB Then
                Dim sarrFilePaths() As String
                Dim s As String
                sNodeName = "UT_"
                Dim TableName As String = ""
                Dim srclngcode As String = ""
                Dim LngCode As String = ""
                Dim TemplateLng As String = String.Empty

                ' Source file paths are separated by "{[~]}". Each one is opened and imported in
                ' turn.
                sarrFilePaths = Split(gsExcelfilePath, "{[~]}")
                s = sarrFilePaths(iLineNo)
                Me.Cursor = Cursors.WaitCursor
                Try
                    For iLineNo = 0 To sarrFilePaths.Length - 1

                        SetProgressbar(0, 100)

                        If Not goIMP_QueriesSource Is Nothing Then
                            goIMP_QueriesSource = Nothing
                        End If
                        ' A new query object is created for each file, so the prefix and language
                        ' set by ImpNotes or ImportAssistant for one file do not carry over to the
                        ' next.
                        goIMP_QueriesSource = New DI5_DAQuery.Queries

                        s = sarrFilePaths(iLineNo)
                        ConnectionSource = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, s, "<db-password>", "", "")
                        ' The source prefix gets an underscore, for example "UT" becomes "UT_".
                        ' The source's table names are built from it.
                        sNodeName = ConnectionSource.ExecuteScalar(goIMP_QueriesSource.Import_Prefix) & "_"
                        LngDt = ConnectionSource.ExecuteDataset(goIMP_QueriesSource.GetDefaultLanguages(sNodeName, True)).Tables(0).DefaultView
                        ' The application language is used when the source has it; otherwise the
                        ' source's default language is used. TemplateLng is declared outside the
                        ' loop, so if a source has neither, the previous file's language (or an
                        ' empty string) is used.
                        If LngDt.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
                            drFiltered = LngDt.Table.Select("Language_Default = true")
                            If drFiltered.Length > 0 Then
                                TemplateLng = drFiltered(0)("Language_Code")
                            End If
                        Else
                            TemplateLng = gsAppLngCode
                        End If

                        ' The source connection is closed before its tables are linked into the
                        ' target.
                        ConnectionSource.Dispose()

                        CreateLinkTable(gsTemp_Path, s, "lnk_Data", sNodeName & "Data", goIMP_ConnectionTarget)
                        CreateLinkTable(gsTemp_Path, s, "lnk_Ind", sNodeName & "Indicator_" & TemplateLng, goIMP_ConnectionTarget)
                        CreateLinkTable(gsTemp_Path, s, "lnk_Unit", sNodeName & "Unit_" & TemplateLng, goIMP_ConnectionTarget)
                        CreateLinkTable(gsTemp_Path, s, "lnk_SG", sNodeName & "Subgroup_Vals_" & TemplateLng, goIMP_ConnectionTarget)
                        CreateLinkTable(gsTemp_Path, s, "lnk_Area", sNodeName & "Area_" & TemplateLng, goIMP_ConnectionTarget)
                        CreateLinkTable(gsTemp_Path, s, "lnk_IUS", sNodeName & "Indicator_Unit_Subgroup", goIMP_ConnectionTarget)

                        ' The progress values mark fixed stages from 10 up to 100. They show which
                        ' step was reached, not a measured fraction of the work.
                        goStatusBar.progressBar.Value = 10

                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table _Data")
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("DATA", "lnk_Data", ""))

                        goStatusBar.progressBar.Value = 20

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("TIME", "", sarrFilePaths(iLineNo)))

                        goStatusBar.progressBar.Value = 30

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("SRC", "", sarrFilePaths(iLineNo)))

                        goStatusBar.progressBar.Value = 40

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("AREA", "lnk_Area", ""))

                        goStatusBar.progressBar.Value = 45

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("AREAUM", "lnk_Area", ""))

                        goStatusBar.progressBar.Value = 50

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_IUS_Data(True))
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_IUS_Data(False))

                        ' The DIUS staging table is dropped once the two IUS data updates have
                        ' run.
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("DIUS"))

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("FOOTNOTE", "", sarrFilePaths(iLineNo)))

                        goStatusBar.progressBar.Value = 70

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_CreateData_DB("DATA_DEL", "", sarrFilePaths(iLineNo)))

                        goStatusBar.progressBar.Value = 80

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Bulk_Update())

                        goStatusBar.progressBar.Value = 85

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Bulk_Update_Data())

                        goStatusBar.progressBar.Value = 90

                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.BulkInsert_DataBase)

                        goStatusBar.progressBar.Value = 95

                        Dim rRow1 As DataRow
                        Unitparent = String.Empty
                        sSourceSrcNid = String.Empty
                        sParentSrcNid = String.Empty
                        ' For every row returned, an IUS-source link is inserted only if it does
                        ' not exist yet. The same is done for the IUS paired with the parent
                        ' classification of that source, so repeated rows do not create
                        ' duplicates.
                        For Each rRow In goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.Getvaluesfromdatatable).Tables(0).Rows
                            rRow1 = rRow
                            sSourceSrcNid = rRow1("Source_NId")
                            sParentSrcNid = rRow1("IUSNId")
                            sCheck = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.CheckIUSExistance_IUS(rRow1("IUSNId"), rRow1("Source_NId")))
                            If sCheck Is Nothing Then
                                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.InsertSourceIUS_IUS(rRow1("IUSNId"), rRow1("Source_NId")))
                            End If
                            Unitparent = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(sSourceSrcNid))
                            sCheck = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.CheckIUSExistance_IUS(sParentSrcNid, Unitparent))
                            If sCheck Is Nothing Then
                                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.InsertSourceIUS_IUS(sParentSrcNid, Unitparent))
                            End If
                            rRow1 = Nothing
                        Next

                        ' Notes are imported only when the source has a notes table for its first
                        ' language. A new source connection is opened and disposed around this
                        ' step.
                        If gbPiSP2 Then
                            ConnectionSource = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, s, "<db-password>", "", "")
                            If IsNotesTblExists(ConnectionSource, goIMP_QueriesSource) Then
                                ImpNotes(s, sNodeName, ConnectionSource, goIMP_QueriesSource)
                            End If
                            If Not IsNothing(ConnectionSource) Then
                                ConnectionSource.Dispose()
                                ConnectionSource = Nothing
                            End If
                        End If

                        ' The link tables are dropped for each file, so the next file can link its
                        ' own tables under the same names.
                        TableName = "lnk_Ind"
                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & TableName)
                        TableName = "lnk_Unit"
                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & TableName)
                        TableName = "lnk_SG"
                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & TableName)
                        TableName = "lnk_Area"
                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & TableName)
                        TableName = "lnk_IUS"
                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & TableName)
                        TableName = "lnk_Data"
                        goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & TableName)

                        goStatusBar.progressBar.Value = 100
                        GarbageCollector()

                        ' Adds this file's data count to the running log total.
                        giIMP_Log_Data = CInt(giIMP_Log_Data + goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.GetIMP_Log_DataValues(False)))
                        goStatusBar.progressBar.Refresh()
                        ' Assistant content is imported after the notes, over yet another new
                        ' source connection.
                        If gbPiSP2 Then
                            ConnectionSource = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, s, "<db-password>", "", "")
                            If IsAssistantTblExists(ConnectionSource) Then
                                ImportAssistant(ConnectionSource, goIMP_QueriesSource)
                            End If
                            ConnectionSource.Dispose()
                        End If
                    Next
                Catch ex As Exception
                    ShowErrorMessage(ex)
                Finally
                    ' Runs even when a file fails. It disposes the last source connection,
                    ' restores the cursor and hides the progress bar. Files after the failing one
                    ' are not imported.
                    If Not IsNothing(ConnectionSource) Then
                        ConnectionSource.Dispose()
                    End If
                    Me.Cursor = Cursors.Default
                    goStatusBar.progressBar.Visible = False
                End Try
            Else
                ' The loop only assigns each path in turn. The queries below run once, no matter
                ' how many paths there are.
                Dim sSourcepath As String
                Dim str() As String
                str = Split(gsExcelfilePath, "{[~]}")
                For iLineNo = 0 To str.Length - 1
                    sSourcepath = str(iLineNo)
                Next

                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Bulk_Update())
                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Bulk_Update_Data())
                Dim rRow1 As DataRow
                sSourceSrcNid = String.Empty
                sUnitSrcNid = String.Empty
                sUnitSrcGid = String.Empty
                goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.BulkInsert_DataBase)
                ' Same IUS-source linking as in database mode: each pair, and each pair with the
                ' source's parent classification, is inserted only when the existence check
                ' returns Nothing.
                For Each rRow In goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.Getvaluesfromdatatable).Tables(0).Rows
                    rRow1 = rRow
                    sSourceSrcNid = rRow1("Source_NId")
                    sUnitSrcNid = rRow1("IUSNId")
                    sCheck = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.CheckIUSExistance_IUS(rRow1("IUSNId"), rRow1("Source_NId")))
                    If sCheck Is Nothing Then
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.InsertSourceIUS_IUS(rRow1("IUSNId"), rRow1("Source_NId")))
                    End If
                    Unitparent = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(sSourceSrcNid))
                    sCheck = goIMP_ConnectionTarget.ExecuteScalar(goIMP_QueriesTarget.CheckIUSExistance_IUS(sUnitSrcNid, Unitparent))
                    If sCheck Is Nothing Then
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.InsertSourceIUS_IUS(sUnitSrcNid, Unitparent))
                    End If
                    rRow1 = Nothing
                Next

            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Writes one data value. If a row matches the IUS, time, area and source, it is updated using
    ''' the first column of the first match as the key; otherwise a new row is inserted. The
    ''' existence query runs twice when a match is found.
    ''' </summary>
    Private Sub SaveQuery(Optional ByVal sIUSid As String = "", Optional ByVal sTimeId As String = "", Optional ByVal sSourceId As String = "", Optional ByVal sAreaID As String = "", Optional ByVal sDenominator As String = "", Optional ByVal sData As String = "", Optional ByVal sFootnote As String = "")
        Dim rRow As DataRow
        Dim strQuery As String
        Try
            If goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.Check_Existance(sIUSid, sTimeId, sAreaID, sSourceId)).Tables(0).Rows.Count > 0 Then
                rRow = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.Check_Existance(sIUSid, sTimeId, sAreaID, sSourceId)).Tables(0).Rows(0)
                strQuery = goIMP_QueriesTarget.Save_Data(DI5_DAQuery.Queries.QueryType.Update, sIUSid, sTimeId, sAreaID, sSourceId, sData, "", "", IIf(IsDBNull(sDenominator), "", sDenominator), sFootnote, rRow(0))
            Else
                strQuery = goIMP_QueriesTarget.Save_Data(DI5_DAQuery.Queries.QueryType.Insert, sIUSid, sTimeId, sAreaID, sSourceId, sData, "", "", IIf(IsDBNull(sDenominator), "", sDenominator), sFootnote, "")
            End If
            goIMP_ConnectionTarget.ExecuteNonQuery(strQuery)

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the staging tables by their keys. IUSUM is dropped only outside database mode. There
    ''' is no Try, so the first drop that throws stops the rest.
    ''' </summary>
    Private Sub DropTable()
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("IND"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("UNIT"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("SUB"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("AREA"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("IUS"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("INDUM"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("UNITUM"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("SUBUM"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("AREAUM"))
        If gbExcelorMDB = False Then
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("IUSUM"))
        End If
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("DATA"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("FN"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("TIME"))
        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Droptable("SOURCE"))
    End Sub

    ''' <summary>
    ''' Reapplied on every activation. It sets the fonts, toolbar and navigation texts from the
    ''' language file, and a fixed caption. It also disables the Finish button, so the user can
    ''' leave this step only by Next, Previous, list selection or Cancel.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim xmlLngFile As Xml.XmlDocument
        ApplyFont(Me)
        xmlLngFile = GetLanguageFile()
        'sets the text of UI controls
        uc_DI5_CaptionBar.diprop_CaptionLeft = "Step 8 - Notes Matching"

        SetToolBarText(xmlLngFile, DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = ArrayFormsName
        SetNavigationBarText(xmlLngFile, uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        uc_DI5_NavigationBar1.diprop_SetForms = ArrayFormsName

        xmlLngFile = Nothing
    End Sub


    Private Sub ChkBoxSelectAll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChkBoxSelectAll.MouseUp
        Dim blnChecked As Boolean
        If ChkBoxSelectAll.Checked Then
            blnChecked = True
        Else
            blnChecked = False
        End If
        Dim odtrow As DataRow
        ' Writes directly to ImpNotesTable, the same table bound through IMPDataset. The Next
        ' handler's Accept filter sees these values.
        For Each odtrow In ImpNotesTable.Rows
            odtrow("Accept") = blnChecked
        Next
        UltraGrid1.Refresh()
    End Sub

End Class
