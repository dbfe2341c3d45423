' Prepares and edits per-language translation tables in the working database copy named by
' AppGeneral.gDL_newCopiedFile. check_tbl_exists either creates the target language's tables,
' indexes and seed rows, or hands off to checkNidExists to add rows that are still missing.
' fill_table loads one table into mDataTable and binds it to the grid, update_temp_tbl and
' update_TblMdb_Data write the edited text back, and import_data brings in translations from a
' chosen file. Each method opens its own connection in the shared AppGeneral.gDL_SrcDB and
' disposes it in Finally. Every method parses the target code from the bracketed part of
' AppGeneral.gDL_trglng and builds its SQL through a DI5_DAQuery.Queries object that needs the
' table prefix.
Imports DI5_DB
Imports System.IO
Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm
#Region " Variables "
#End Region

#Region " Form Functions "
    ''' <summary>
    ''' Limits typing in grid column 2 to the database column's size minus one, so a ColumnSize of
    ''' 255 gives a MaxLength of 254. The selected table name picks which DbColumnInfoFactory entry
    ''' to read. Tables not listed in the Select pick no mapped name, and the limit changes only if
    ''' DbColumnInfoFactory.DbColumns holds the resulting key. Any exception is swallowed and the
    ''' grid is returned unchanged.
    ''' </summary>
    Private Function SetColumnsMaxLength(ByVal ultraGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As Infragistics.Win.UltraWinGrid.UltraGrid
        Dim tblName As String = String.Empty
        Try
            Select Case AppGeneral.gdL_SelectedTblName.ToUpper
                Case "INDICATOR"
                    tblName = "Indicator_Name"
                Case "UNIT"
                    tblName = "Unit_Name"
                Case "SUBGROUP_VALS"
                    tblName = "Subgroup_Val"
                Case "SUBGROUP"
                    tblName = "Subgroup_Name"
                Case "AREA"
                    tblName = "Area_Name"
                Case "ASSISTANT_TOPIC"
                    tblName = "Topic_Name"
                Case "NOTES_CLASSIFICATION"
                    tblName = "Classification_Name"
                Case Else
            End Select
            If DbColumnInfoFactory.DbColumns.ContainsKey(tblName) Then
                ultraGrid.DisplayLayout.Bands(0).Columns(2).MaxLength = CInt(DbColumnInfoFactory.DbColumns.Item(tblName).ColumnSize) - 1
            End If
            Return ultraGrid
        Catch ex As Exception
            Return ultraGrid
        End Try
    End Function
    ''' <summary>
    ''' For each translatable table, finds the NIDs that have no row yet in the target language
    ''' table. For each one it inserts a row with that NID, then a row with empty text, so every
    ''' record has a cell to translate. The list has 11 tables, or 15 when gbPiSP2 is set.
    ''' </summary>
    Private Sub checkNidExists()
        Dim tbl_tobe_checked(10) As String
        Dim tbl_name As String
        Dim tbl_nid_col As String
        Dim col_name As String
        Dim sqlstring As String
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim lang_code As String
        Dim dt_tbl_not_exists As DataTable
        Dim dr_check As DataRow
        Dim nid As Integer
        ' ReDim without Preserve is safe here because the slots are only filled after this point.
        If AppGeneral.gbPiSP2 Then
            ReDim tbl_tobe_checked(14)
        End If
        tbl_tobe_checked(0) = "AgePeriod"
        tbl_tobe_checked(1) = "Indicator_Classifications"
        tbl_tobe_checked(2) = "Indicator"
        tbl_tobe_checked(3) = "Unit"
        tbl_tobe_checked(4) = "Subgroup_Vals"
        tbl_tobe_checked(5) = "Subgroup"
        tbl_tobe_checked(6) = "Area"
        tbl_tobe_checked(7) = "Area_Map_Metadata"
        tbl_tobe_checked(8) = "Area_Level"
        tbl_tobe_checked(9) = "Area_Feature_Type"
        tbl_tobe_checked(10) = "FootNote"
        If AppGeneral.gbPiSP2 Then
            tbl_tobe_checked(11) = "Notes"
            tbl_tobe_checked(12) = "NOTES_CLASSIFICATION"
            tbl_tobe_checked(13) = "Assistant_Topic"
            tbl_tobe_checked(14) = "Assistant"
        End If
        For Each tbl_name In tbl_tobe_checked
            ' Only the NID column name returned here is used for the missing-row query.
            Call findColName(tbl_name, tbl_nid_col, col_name)
            moDA_SrcQueries = New DI5_DAQuery.Queries
            moDA_SrcQueries.TablePrefix = mTablePrefix
            moDA_SrcQueries.Language = AppGeneral.gDL_srclng
            ' InStr is 1-based and IndexOf is 0-based, so the substring starts just after "[" and
            ' stops before "]". For "French [fr]", pos1 is 8 and pos2 is 10, and Substring(8, 2)
            ' gives "fr". The name must contain "[" before "]", or Substring raises outside the
            ' Try.
            pos1 = InStr(AppGeneral.gDL_trglng, "[")
            pos2 = AppGeneral.gDL_trglng.ToUpper.IndexOf("]")
            lang_code = AppGeneral.gDL_trglng.Substring(pos1, pos2 - pos1)
            dt_tbl_not_exists = New DataTable

            Try
                If Not IsNothing(AppGeneral.gDL_SrcDB) Then
                    AppGeneral.gDL_SrcDB.Dispose()
                End If
                ' The connection is rebuilt for every table and disposed in Finally. A failure on
                ' one table is reported, and the loop moves on to the next.
                AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")

                sqlstring = moDA_SrcQueries.getNotExitsRecord_SrcTbl(tbl_name, tbl_nid_col, lang_code)
                dt_tbl_not_exists = AppGeneral.gDL_SrcDB.ExecuteDataset(sqlstring).Tables(0)
                For Each dr_check In dt_tbl_not_exists.Rows
                    nid = CInt(dr_check(0))
                    ' The NID row is inserted first, and the text row for the same NID follows, so
                    ' both statements target the same record.
                    sqlstring = moDA_SrcQueries.insertFoundNID(tbl_name, lang_code, tbl_nid_col, nid)
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    sqlstring = moDA_SrcQueries.insert_text_col(tbl_name, lang_code, CStr(nid), "", True)
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)

                Next
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            Finally
                If Not AppGeneral.gDL_SrcDB Is Nothing Then
                    AppGeneral.gDL_SrcDB.Dispose()
                End If
                dt_tbl_not_exists = Nothing
            End Try
        Next
        moDA_SrcQueries = Nothing
    End Sub
    ''' <summary>
    ''' Returns, through ByRef, the NID column and text column for a table name, ignoring case.
    ''' Tables not listed fall back to the table name plus "_NID" and "_NAME", so "Unit" gives
    ''' "Unit_NID" and "Unit_NAME".
    ''' </summary>
    Private Sub findColName(ByVal tbl_name As String, ByRef tbl_nid_col As String, ByRef col_name As String)
        Select Case tbl_name.ToUpper
            Case "INDICATOR_CLASSIFICATIONS"
                tbl_nid_col = "IC_NID"
                col_name = "IC_NAME"
            Case "AGEPERIOD"
                tbl_nid_col = "AGEPERIOD_NID"
                col_name = "AGEPERIOD"
            Case "FOOTNOTE"
                tbl_nid_col = "FootNote_NID"
                col_name = "FootNote"
            Case "AREA_LEVEL"
                tbl_nid_col = "LEVEL_NID"
                col_name = "Area_Level_Name"
            Case "AREA_FEATURE_TYPE"
                tbl_nid_col = "FEATURE_TYPE_NID"
                col_name = "FEATURE_TYPE"
            Case "SUBGROUP_VALS"
                tbl_nid_col = "SUBGROUP_VAL_NID"
                col_name = "SUBGROUP_VAL"
            Case "SUBGROUP"
                tbl_nid_col = "SUBGROUP_NID"
                col_name = "SUBGROUP_NAME"
            Case "AREA_MAP_METADATA"
                tbl_nid_col = "METADATA_NID"
                col_name = "LAYER_NAME"
            Case "NOTES_CLASSIFICATION"
                tbl_nid_col = "CLASSIFICATION_NID"
                col_name = "CLASSIFICATION_NAME"
            Case "NOTES"
                tbl_nid_col = "NOTES_NID"
                col_name = "NOTES"
            Case "ASSISTANT_TOPIC"
                tbl_nid_col = "Topic_NID"
                col_name = "Topic_NAME"
            Case "ASSISTANT"
                tbl_nid_col = "Assistant_NID"
                col_name = "Assistant"
            Case Else
                tbl_nid_col = tbl_name + "_NID"
                col_name = tbl_name + "_NAME"
        End Select
    End Sub
    ''' <summary>
    ''' Runs sql_string against the working copy and binds the result to the grid. Both mDataTable
    ''' and AppGeneral.gdL_DataTable end up pointing at the same table, which update_TblMdb_Data
    ''' later reads. The optional flags add a "Metadata" or "Topic_Intro" string column whose cells
    ''' default to "...".
    ''' </summary>
    Private Sub fill_table(ByVal sql_string As String, ByVal tbl_name As String, Optional ByVal bCreateEllipse As Boolean = False, Optional ByVal bcreateTopicIntro As Boolean = False)
        If Not mDataTable Is Nothing Then
            mDataTable = Nothing
        End If
        If Not AppGeneral.gdL_DataTable Is Nothing Then
            AppGeneral.gdL_DataTable = Nothing
        End If
        ' Fresh tables are created first, so an exception in the Try still leaves both references
        ' non-null, named by the target plus source language.
        mDataTable = New DataTable(AppGeneral.gDL_trglng & AppGeneral.gDL_srclng)
        AppGeneral.gdL_DataTable = New DataTable(AppGeneral.gDL_trglng & AppGeneral.gDL_srclng)
        Try
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")
            mDataTable = AppGeneral.gDL_SrcDB.ExecuteDataset(sql_string).Tables(0)

            mDataTable.TableName = AppGeneral.gDL_trglng & AppGeneral.gDL_srclng
            ' Column 2 holds the target-language text, the value that update_temp_tbl writes back.
            mDataTable.Columns(2).DefaultValue = Nothing
            ' The grid view may only edit existing rows, so the row set always matches the
            ' database rows loaded here.
            mDataTable.DefaultView.AllowNew = False
            mDataTable.DefaultView.AllowDelete = False
            Dim primkeys(1) As DataColumn
            ' Column 0 holds the NID that the update methods pass to insert_text_col.
            primkeys(0) = mDataTable.Columns(0)
            mDataTable.PrimaryKey = primkeys
            If bCreateEllipse = True Then
                Dim metadataColumn As New DataColumn("Metadata")
                metadataColumn.DataType = GetType(System.String)
                metadataColumn.DefaultValue = "..."
                mDataTable.Columns.Add(metadataColumn)
            End If
            If bcreateTopicIntro = True Then
                Dim Topic_IntroColumn As New DataColumn("Topic_Intro")
                Topic_IntroColumn.DataType = GetType(System.String)
                Topic_IntroColumn.DefaultValue = "..."
                mDataTable.Columns.Add(Topic_IntroColumn)
            End If

            AppGeneral.gdL_DataTable = mDataTable
            moDL_UltraGrid.SetDataBinding(mDataTable, Nothing)

            ' Moves the status bar progress to a fixed step once loading succeeds.
            AppGeneral.goStatusBar.progressBar.Value = 3
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not AppGeneral.gDL_SrcDB Is Nothing Then
                AppGeneral.gDL_SrcDB.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Makes sure the working copy has tables for the target language. The check query returns 0
    ''' when the language is absent. In that case it builds the assistant tables when gbPiSP2 is
    ''' set, then a table and index for each listed name, then seed rows, and finally registers the
    ''' language name and code. Any other result goes to checkNidExists to add rows that are still
    ''' missing.
    ''' </summary>
    Private Sub check_tbl_exists()
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim lang_code As String
        Dim check_table As Integer
        pos1 = InStr(AppGeneral.gDL_trglng, "[")
        pos2 = AppGeneral.gDL_trglng.ToUpper.IndexOf("]")
        lang_code = AppGeneral.gDL_trglng.Substring(pos1, pos2 - pos1)
        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.Language = AppGeneral.gDL_srclng
        moDA_SrcQueries.TablePrefix = mTablePrefix
        Dim sqlstring As String
        Dim i As Integer
        Dim tbl_tobe_checked(10) As String
        ' The Else branch resizes to the declared size again, so the array holds 11 names without
        ' gbPiSP2 and 15 with it.
        If AppGeneral.gbPiSP2 Then
            ReDim tbl_tobe_checked(14)
        Else
            ReDim tbl_tobe_checked(10)
        End If

        tbl_tobe_checked(0) = "AgePeriod"
        tbl_tobe_checked(1) = "Indicator_Classifications"
        tbl_tobe_checked(2) = "Indicator"
        tbl_tobe_checked(3) = "Unit"
        tbl_tobe_checked(4) = "Subgroup_Vals"
        tbl_tobe_checked(5) = "Subgroup"
        tbl_tobe_checked(6) = "Area"
        tbl_tobe_checked(7) = "Area_Map_Metadata"
        tbl_tobe_checked(8) = "Area_Level"
        tbl_tobe_checked(9) = "Area_Feature_Type"
        tbl_tobe_checked(10) = "FootNote"
        If AppGeneral.gbPiSP2 Then
            tbl_tobe_checked(11) = "NOTES"
            tbl_tobe_checked(12) = "NOTES_CLASSIFICATION"
            tbl_tobe_checked(13) = "Assistant_Topic"
            tbl_tobe_checked(14) = "Assistant"
        End If

        Try
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")

            sqlstring = moDA_SrcQueries.check_language_exists(lang_code, "", False)
            check_table = CInt(AppGeneral.gDL_SrcDB.ExecuteScalar(sqlstring))
            If check_table = 0 Then
                sqlstring = ""
                If (AppGeneral.gbPiSP2) Then
                    CreateAssistantTbl(moDA_SrcQueries.Language, "_" & lang_code, moDA_SrcQueries)
                End If
                For i = 0 To tbl_tobe_checked.Length - 1
                    ' Each table gets its own Try, so a failed create or index statement is shown
                    ' and the remaining tables are still processed.
                    Try
                        sqlstring = moDA_SrcQueries.make_newlanguage_table(tbl_tobe_checked(i), lang_code)
                        AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                        sqlstring = moDA_SrcQueries.createIndex(tbl_tobe_checked(i), lang_code)
                        AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try
                Next
                ' Seeds the new language tables with an empty NID and empty text in insert mode
                ' (True). This runs only after all tables exist.
                sqlstring = moDA_SrcQueries.insert_text_col("Indicator_Classifications", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Indicator", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Unit", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Subgroup_Vals", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Subgroup", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Area", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Area_Map_Metadata", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Area_Level", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("Area_Feature_Type", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                sqlstring = moDA_SrcQueries.insert_text_col("FootNote", lang_code, "", "", True)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)

                If (AppGeneral.gbPiSP2) Then
                    sqlstring = moDA_SrcQueries.insert_text_col("NOTES", lang_code, "", "", True)
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    sqlstring = moDA_SrcQueries.insert_text_col("NOTES_CLASSIFICATION", lang_code, "", "", True)
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    sqlstring = moDA_SrcQueries.insert_text_col("Assistant_Topic", lang_code, "", "", True)
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    sqlstring = moDA_SrcQueries.insert_text_col("Assistant", lang_code, "", "", True)
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                End If

                ' Registering the language comes last, so a later run's check only finds the
                ' language after its tables and seed rows have been attempted.
                sqlstring = moDA_SrcQueries.insert_newLang_NameCode(AppGeneral.gDL_trglng, lang_code)
                AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
            Else
                ' checkNidExists opens and disposes its own connections in AppGeneral.gDL_SrcDB.
                ' The Finally below then disposes whichever instance is current.
                checkNidExists()
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not AppGeneral.gDL_SrcDB Is Nothing Then
                AppGeneral.gDL_SrcDB.Dispose()
            End If
            moDA_SrcQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes every row of mDataTable back to the target-language table of
    ''' AppGeneral.gdL_SelectedTblName, using column 0 as the NID and column 2 as the text. It only
    ''' runs after findTblName has set mSaveValues. It clears the flag in Finally, so a second call
    ''' does nothing until a table is selected again.
    ''' </summary>
    Private Sub update_temp_tbl()
        ' Skipping here avoids writing rows when no table was selected through findTblName.
        If mSaveValues = False Then
            Exit Sub
        End If
        If mDataTable Is Nothing Then
            Exit Sub
        Else
            Dim i As Integer = 1
            AppGeneral.SetProgressbar(0, mDataTable.Rows.Count)
            moDA_SrcQueries = New DI5_DAQuery.Queries
            Dim pos1 As Integer
            Dim pos2 As Integer
            Dim lang_code As String
            moDA_SrcQueries.TablePrefix = mTablePrefix
            pos1 = InStr(AppGeneral.gDL_trglng, "[")
            pos2 = AppGeneral.gDL_trglng.ToUpper.IndexOf("]")
            lang_code = AppGeneral.gDL_trglng.Substring(pos1, pos2 - pos1)
            Dim sqlstring As String
            Dim dr As DataRow
            Dim updated_title As String
            ' The connection opens before the Try, so an open failure propagates to the caller
            ' instead of being shown here.
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")
            Try
                For Each dr In mDataTable.Rows
                    ' A null cell is written as empty text rather than skipped. Non-null text goes
                    ' through AppGeneral2.RemoveQuotes before the SQL is built, and the False
                    ' argument selects update mode.
                    If Not IsDBNull(dr(2)) Then
                        updated_title = AppGeneral2.RemoveQuotes(dr(2).ToString)
                        sqlstring = moDA_SrcQueries.insert_text_col(AppGeneral.gdL_SelectedTblName, lang_code, CStr(dr(0)), updated_title, False)
                    Else
                        sqlstring = moDA_SrcQueries.insert_text_col(AppGeneral.gdL_SelectedTblName, lang_code, CStr(dr(0)), "", False)
                    End If
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    ' The counter starts at 1 and stops at the row count. With 3 rows the bar is
                    ' set to 2, then 3, and is not raised again for the last row.
                    If i < mDataTable.Rows.Count Then
                        i = i + 1
                        AppGeneral.goStatusBar.progressBar.Value = i
                    End If
                Next
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            Finally
                AppGeneral.goStatusBar.progressBar.Visible = False
                If Not AppGeneral.gDL_SrcDB Is Nothing Then
                    AppGeneral.gDL_SrcDB.Dispose()
                End If
                mSaveValues = False
                moDA_SrcQueries = Nothing
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Does the same write-back as update_temp_tbl, but reads AppGeneral.gdL_DataTable and ignores
    ''' mSaveValues. It reloads mTablePrefix from the database first, so the statements use the
    ''' current prefix.
    ''' </summary>
    Private Sub update_TblMdb_Data()
        Dim DA_Queries As New DI5_DAQuery.Queries
        If AppGeneral.gdL_DataTable Is Nothing Then
            Exit Sub
        Else
            Dim i As Integer = 1
            AppGeneral.SetProgressbar(0, AppGeneral.gdL_DataTable.Rows.Count)
            Dim pos1 As Integer
            Dim pos2 As Integer
            Dim lang_code As String
            ' getAndSet_Prefix opens and disposes its own connection before the one below is
            ' created.
            Call getAndSet_Prefix()
            DA_Queries.TablePrefix = mTablePrefix
            pos1 = InStr(AppGeneral.gDL_trglng, "[")
            pos2 = AppGeneral.gDL_trglng.ToUpper.IndexOf("]")
            lang_code = AppGeneral.gDL_trglng.Substring(pos1, pos2 - pos1)
            Dim sqlstring As String
            Dim dr As DataRow
            Dim updated_title As String
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")
            Try
                For Each dr In AppGeneral.gdL_DataTable.Rows
                    If Not IsDBNull(dr(2)) Then
                        updated_title = AppGeneral2.RemoveQuotes(dr(2).ToString)
                        sqlstring = DA_Queries.insert_text_col(AppGeneral.gdL_SelectedTblName, lang_code, CStr(dr(0)), updated_title, False)
                    Else
                        sqlstring = DA_Queries.insert_text_col(AppGeneral.gdL_SelectedTblName, lang_code, CStr(dr(0)), "", False)
                    End If
                    AppGeneral.gDL_SrcDB.ExecuteNonQuery(sqlstring)
                    If i < AppGeneral.gdL_DataTable.Rows.Count Then
                        i = i + 1
                        AppGeneral.goStatusBar.progressBar.Value = i
                    End If
                Next
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            Finally
                AppGeneral.goStatusBar.progressBar.Visible = False
                If Not AppGeneral.gDL_SrcDB Is Nothing Then
                    AppGeneral.gDL_SrcDB.Dispose()
                End If
                mSaveValues = False
                DA_Queries = Nothing
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Reads the table prefix from the first cell of the Import_Prefix query into mTablePrefix. If
    ''' the query fails or returns no rows, the error is shown and mTablePrefix keeps its previous
    ''' value.
    ''' </summary>
    Private Sub getAndSet_Prefix()
        ' Added for Prefix in tables names
        Dim sqlstring As String
        Dim DA_Queries As New DI5_DAQuery.Queries
        Try
            sqlstring = DA_Queries.Import_Prefix
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")
            mTablePrefix = CStr(AppGeneral.gDL_SrcDB.ExecuteDataset(sqlstring).Tables(0).Rows(0)(0))

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not AppGeneral.gDL_SrcDB Is Nothing Then
                AppGeneral.gDL_SrcDB.Dispose()
            End If
            DA_Queries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Asks for an import file and routes it to the importer for its extension and translation
    ''' type. Type 0 accepts only .xml and .xls. Other types also accept .mdb and .tpl, and first
    ''' resolve the selected table through findTblName. Nothing is imported unless the grid is
    ''' already bound to data.
    ''' </summary>
    Private Sub import_data()
        Dim selectedNode As TreeNode = trview.SelectedNode
        ' A tree node must be selected, except for translation type 0, which does not depend on a
        ' table selection.
        If Not IsNothing(selectedNode) Or AppGeneral.gDL_TranslationType = 0 Then
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.InitialDirectory = AppGeneral.gsAppPath & "/Language"
            Dim filter As String = "XML Files(*.xml)|*.xml|" _
            & "Microsoft Excel Files(*.xls)|*.xls"

            If AppGeneral.gDL_TranslationType <> 0 Then
                filter &= "|Microsoft Access(*.mdb)|*.mdb|Microsoft Template(*.tpl)|*.tpl"
            End If

            OpenFileDialog1.Filter = filter

            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                ' Grid selections are cleared before importing, so highlighted cells do not carry
                ' over onto the imported values.
                If moDL_UltraGrid.Selected.Cells.Count > 0 Then
                    moDL_UltraGrid.Selected.Cells.Clear()
                End If
                If moDL_UltraGrid.Selected.Rows.Count > 0 Then
                    moDL_UltraGrid.Selected.Rows.Clear()
                End If
                Call change_cellSelectionColor()
                Me.Refresh()
                Me.Cursor = Cursors.WaitCursor
                Dim filename As String = OpenFileDialog1.FileName
                ' Sets AppGeneral.gdL_SelectedTblName and mSaveValues before any importer reads
                ' them.
                If AppGeneral.gDL_TranslationType <> 0 Then
                    Call findTblName()
                End If

                ' GetExtension keeps the dot, and the value is lowered before matching, so ".XLS"
                ' and ".xls" are treated alike.
                Dim fileType As String = Path.GetExtension(OpenFileDialog1.FileName)

                If Not moDL_UltraGrid.DataSource Is Nothing Then
                    moDL_UltraGrid.DisplayLayout.Bands(0).Columns(1).Header.Caption = mSrcLngName
                    moDL_UltraGrid.DisplayLayout.Bands(0).Columns(2).Header.Caption = AppGeneral.gDL_trglng
                    If AppGeneral.gDL_TranslationType = 0 Then
                        Select Case fileType.ToLower
                            Case ".xls"
                                Call importDataValues_XLS(filename, False)
                            Case ".xml"
                                Call importDataValues_XML(filename)
                        End Select
                    Else
                        Select Case fileType.ToLower
                            Case ".xls"
                                ' The second argument differs from type 0, so the XLS importer
                                ' knows which translation mode it is serving.
                                Call importDataValues_XLS(filename, True)
                            Case ".xml"
                                Call importData_XML_MDB_or_TPL(filename)
                            Case ".tpl"
                                Call importDataValues_MDB_TPL_File(filename)
                            Case ".mdb"
                                Call importDataValues_MDB_TPL_File(filename)
                        End Select
                    End If

                    Call cellSelectionColor_Normal()
                    moDL_UltraGrid.Refresh()
                End If
            End If
        End If
        ' The cursor is reset on every path, including a cancelled dialog.
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Turns the selected tree node into a table name and marks the values for saving. A node
    ''' directly under the "ParentNode" root uses its own tag. Nodes under the
    ''' "Indicator_Classifications" branch, and any other nested node, map to
    ''' INDICATOR_CLASSIFICATIONS. Selecting a root-level "ParentNode" node changes nothing.
    ''' </summary>
    Private Sub findTblName()
        Dim selectedNode As TreeNode = trview.SelectedNode
        If Not IsNothing(selectedNode) Then
            If selectedNode.Tag <> "ParentNode" Then
                If selectedNode.Parent.Tag = "Indicator_Classifications" Then
                    AppGeneral.gdL_SelectedTblName = "INDICATOR_CLASSIFICATIONS"
                ElseIf selectedNode.Parent.Tag = "ParentNode" Then
                    AppGeneral.gdL_SelectedTblName = selectedNode.Tag
                Else
                    AppGeneral.gdL_SelectedTblName = "INDICATOR_CLASSIFICATIONS"
                End If
                mSaveValues = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs sql_string against the chosen import file rather than the working copy and returns the
    ''' default view of the first result table. If an error occurs it is shown and the function
    ''' returns Nothing. The shared AppGeneral.gDL_SrcDB is reassigned here, so callers dispose
    ''' their own connection first.
    ''' </summary>
    Private Function fill_ImportTbl(ByVal sql_string As String, ByVal import_filename As String) As DataView
        Try
            Dim importTable As DataTable
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, import_filename, "<DB_PASSWORD>", "", "")
            importTable = AppGeneral.gDL_SrcDB.ExecuteDataset(sql_string).Tables(0)
            Return importTable.DefaultView
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not AppGeneral.gDL_SrcDB Is Nothing Then
                AppGeneral.gDL_SrcDB.Dispose()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Imports translations from another database or template file. The prefix and language check
    ''' come from the working copy, and the records come from the import file through
    ''' fill_ImportTbl. The fetched view then goes to replace_value_importingMDB_TPL.
    ''' </summary>
    Private Sub importDataValues_MDB_TPL_File(ByVal filename As String)
        Me.Cursor = Cursors.WaitCursor
        Dim fillTable As DataView
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim lang_code As String

        pos1 = InStr(AppGeneral.gDL_trglng, "[")
        pos2 = AppGeneral.gDL_trglng.ToUpper.IndexOf("]")
        lang_code = AppGeneral.gDL_trglng.Substring(pos1, pos2 - pos1)

        ' Added for Prefix in tables names
        Dim prefix_sqlstring As String
        Dim prefix_value As String
        Dim check_table As Integer
        moDA_SrcQueries = New DI5_DAQuery.Queries
        moDA_SrcQueries.Language = AppGeneral.gDL_srclng
        Try

            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(DBServerType.MsAccess, AppGeneral.gDL_newCopiedFile, "<DB_PASSWORD>", "", "")

            prefix_sqlstring = moDA_SrcQueries.Import_Prefix
            ' The prefix is read from the working copy and applied to the query builder before any
            ' table-based SQL is generated.
            prefix_value = CStr(AppGeneral.gDL_SrcDB.ExecuteDataset(prefix_sqlstring).Tables(0).Rows(0)(0))
            moDA_SrcQueries.TablePrefix = prefix_value

            Dim sqlstring As String
            sqlstring = moDA_SrcQueries.check_language_exists(AppGeneral.gDL_srclng, lang_code, False)
            check_table = CInt(AppGeneral.gDL_SrcDB.ExecuteScalar(sqlstring))
            ' Importing continues only when the check scalar is exactly 2. Any other count, such
            ' as 0 or 1, skips the import quietly.
            If check_table = 2 Then
                sqlstring = ""
                sqlstring = fetch_records_table(AppGeneral.gdL_SelectedTblName, "", 0, True, prefix_value, False, False)
                ' The working-copy connection is closed before fill_ImportTbl reuses
                ' AppGeneral.gDL_SrcDB for the import file.
                AppGeneral.gDL_SrcDB.Dispose()
                fillTable = fill_ImportTbl(sqlstring, filename)
                Call replace_value_importingMDB_TPL(fillTable)
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            fillTable = Nothing
            If Not AppGeneral.gDL_SrcDB Is Nothing Then
                AppGeneral.gDL_SrcDB.Dispose()
            End If
            moDA_SrcQueries = Nothing
        End Try

        ' This runs outside the Try and expects mDataTable to be loaded already. The grid is laid
        ' out again only when it has rows.
        If mDataTable.Rows.Count > 0 Then
            SetGrid(AppGeneral.gdL_SelectedTblName)
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region
End Class
