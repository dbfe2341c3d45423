' Exports eleven translation tables to one Excel workbook and imports translated text back from
' such a workbook into the copied Access database. Export queries each table, writes one sheet per
' table through Excel automation, saves to a temp file, then copies it to the chosen path and
' opens it. Import walks the workbook's sheets and matches each to a table name. It checks that
' the first row carries the current source and target language names, puts column-two text into a
' freshly queried table, and then writes that text into the target language column. Both
' directions clear the grid and its tables first, and run Excel work under the en-US culture,
' restoring the old culture in Finally.
Imports System.IO
Imports DI_LibBAL
Imports GaltaRio.Lib.DI_LibSPINDEX
Imports System.Threading
Imports System.Globalization
Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

#Region " private mTableStructure values "
#End Region

#Region "Export"

    ''' <summary>
    ''' Outcome of reading one sheet. ImportAllTable imports the sheet on IMPORTED_SUCCESSFULLY,
    ''' stops processing all remaining sheets on SRC_TRG_LNG_NOT_MATCHED and moves on to the next
    ''' sheet on SHEETNAME_NOT_MATCHED.
    ''' </summary>
    Public Enum ImportResult
        SHEETNAME_NOT_MATCHED = 0
        SRC_TRG_LNG_NOT_MATCHED = 1
        IMPORTED_SUCCESSFULLY = 2
    End Enum
    Public Enum TranslationType
        InterfaceString = 0
        Template = 1
        Database = 2
    End Enum

#Region "Export to Excel file"
    ''' <summary>
    ''' Builds the workbook at a fixed temp path and copies it to sTrgFilePath only after Excel has
    ''' been closed. The progress bar runs from 0 to 12: it is set to 1 at the start, then to 1 to
    ''' 11 as the tables are processed, and finally to 12.
    ''' </summary>
    Public Sub ExportAllTable_XLS(ByVal sTrgFilePath As String)

        Dim oApp, xlWB, xlItem As Object
        Cursor = Cursors.WaitCursor
        SetProgressbar(0, 12)
        ' The cached tables and the grid source are cleared, and the grid is refreshed, so it
        ' shows nothing while the export runs.
        If Not mDataTable Is Nothing Then
            mDataTable = Nothing
        End If
        If Not gdL_DataTable Is Nothing Then
            gdL_DataTable = Nothing
        End If
        If Not moDL_UltraGrid.DataSource Is Nothing Then
            moDL_UltraGrid.DataSource = Nothing
        End If
        moDL_UltraGrid.Refresh()
        Dim sTargetFileName As String
        sTargetFileName = gsFldrTemp & "/Export_All_Table.xls"

        ' An old temp workbook is removed so that SaveAs does not meet an existing file. If it
        ' cannot be deleted, the export stops before Excel is started.
        Try
            If File.Exists(sTargetFileName) Then
                File.Delete(sTargetFileName)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
            Exit Sub
        End Try
        Dim oDataTable As DataTable
        Dim sSQL As String
        Dim asArr() As String
        Dim iCount As Integer
        Dim iSheet As Integer
        Dim oExcel As New clsExcel(True)
        Dim currentCulture As Thread
        Dim currentCultureInfo As CultureInfo
        currentCulture = Thread.CurrentThread
        currentCultureInfo = currentCulture.CurrentCulture
        ' Excel automation runs under en-US. The original culture is kept in currentCultureInfo
        ' and restored in Finally.
        currentCulture.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try
            oExcel.LoadExcel()
            oApp = oExcel.ExcelApp
            xlWB = oApp.Workbooks.Add()
            ' Sheet order follows this array, so index 0 becomes the first sheet of the workbook.
            asArr = New String(10) {}
            asArr(0) = "INDICATOR_CLASSIFICATIONS"
            asArr(1) = "SUBGROUP_VALS"
            asArr(2) = "INDICATOR"
            asArr(3) = "SUBGROUP"
            asArr(4) = "UNIT"
            asArr(5) = "FOOTNOTE"
            asArr(6) = "AREA"
            asArr(7) = "AREA_LEVEL"
            asArr(8) = "AREA_FEATURE_TYPE"
            asArr(9) = "AREA_MAP_METADATA"
            asArr(10) = "AGEPERIOD"

            goStatusBar.progressBar.Value = 1
            Try
                For iCount = 0 To 10
                    iSheet = iCount + 1
                    sSQL = fetch_records_table(asArr(iCount), "", 0, True, "", False, False)
                    oDataTable = fillTableExport(sSQL, asArr(iCount), True)
                    ' The first three tables reuse worksheets 1 to 3 of the new workbook. From
                    ' index 3 on, each table gets a new sheet added after the previous one (the
                    ' second Add argument), which keeps the sheets in array order. For example,
                    ' iCount 3 adds a sheet after the one filled for INDICATOR.
                    If iCount > 2 Then
                        xlItem = xlWB.Worksheets.Add(, xlItem, )
                    Else
                        xlItem = CType(xlWB.Worksheets.Item(iSheet), Excel.Worksheet)
                    End If
                    fillXLSSheet(xlItem, xlWB, oDataTable, asArr(iCount))
                    goStatusBar.progressBar.Value = iCount + 1
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            xlWB.SaveAs(sTargetFileName, , , , , , Excel.XlSaveAsAccessMode.xlShared)
            xlWB.Close()
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            'release the objects (no workbooks when Excel could not be loaded)
            If oApp IsNot Nothing Then
                ' Any workbook still open is saved and closed before Excel itself is closed.
                For Each oWb In oApp.Workbooks
                    oWb.Save()
                    oWb.Close(True)
                Next
            End If

            oExcel.Close()
            currentCulture.CurrentCulture = currentCultureInfo
        End Try
        System.GC.WaitForPendingFinalizers()
        Dim str As String
        str = Path.GetDirectoryName(sTrgFilePath) & "/" & MakeValidFileName(Path.GetFileNameWithoutExtension(sTrgFilePath)) & ".xls"
        Try
            ' If deleting or copying fails, the error is shown. A file that is still at
            ' sTrgFilePath is opened below either way.
            If File.Exists(sTrgFilePath) Then
                File.Delete(sTrgFilePath)
            End If
            File.Copy(sTargetFileName, sTrgFilePath)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        goStatusBar.progressBar.Value = 12
        ' The copied workbook, if the copy was made, is opened with whatever program is
        ' associated with its extension.
        If File.Exists(sTrgFilePath) Then
            Dim loProcessStartInfo As New ProcessStartInfo(sTrgFilePath)
            loProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            Dim loProcess As Process = Process.Start(loProcessStartInfo)
        End If
        goStatusBar.progressBar.Visible = False
        Cursor = Cursors.Default
    End Sub

#End Region

#End Region

#Region "Import"

    ''' <summary>
    ''' Writes each row's column 2 text into the target language column of sTableName in the Access
    ''' copy, keyed by column 0. A DBNull text is written as an empty string.
    ''' </summary>
    Private Sub updateImportedTable(ByRef oDT As DataTable, ByVal sTableName As String)
        Dim iCount As Integer
        If Not IsNothing(oDT) Then
            iCount = 1
            SetProgressbar(0, oDT.Rows.Count)
            moDA_SrcQueries = New DI5_DAQuery.Queries()
            moDA_SrcQueries.TablePrefix = mTablePrefix
            Dim sSQL As String
            Dim sText As String
            Dim iLen, lnIndx As Integer
            Dim sTrgLng As String
            ' The language code is the text between the square brackets of gDL_trglng. InStr
            ' returns the 1-based position of '[', which equals the 0-based index of the character
            ' after it. For example, 'Lang [xx]' gives lnIndx 6 and iLen 8, so Substring(6, 2)
            ' returns 'xx'.
            lnIndx = InStr(gDL_trglng, "[")
            iLen = gDL_trglng.ToUpper.IndexOf("]")

            sTrgLng = gDL_trglng.Substring(lnIndx, iLen - lnIndx)
            Try
                ' A new connection is opened for each call and disposed in Finally, so each table
                ' import uses its own connection.
                gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, _
                "<database-password>", "", "")
                ' One statement runs per row. A failing statement ends the loop, and the rows
                ' before it stay written.
                For Each row As DataRow In oDT.Rows
                    If Not IsDBNull(row(2)) Then
                        sText = row(2).ToString
                        sText = RemoveQuotes(sText)
                        sSQL = moDA_SrcQueries.insert_text_col(sTableName, sTrgLng, CStr(row(0)), sText, False)
                    Else
                        sSQL = moDA_SrcQueries.insert_text_col(sTableName, sTrgLng, CStr(row(0)), "", False)
                    End If
                    gDL_SrcDB.ExecuteNonQuery(sSQL)
                    ' The bar starts at 1 and is capped at the row count that SetProgressbar set
                    ' as its maximum.
                    If iCount < oDT.Rows.Count Then
                        iCount = iCount + 1
                        goStatusBar.progressBar.Value = iCount
                    End If
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                goStatusBar.progressBar.Visible = False
                moDA_SrcQueries = Nothing
                If Not gDL_SrcDB Is Nothing Then
                    gDL_SrcDB.Dispose()
                End If
                gDL_SrcDB = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' sfilename arrives as Object and is cast to String. Nothing happens if no file exists at that
    ''' path.
    ''' </summary>
    Private Sub ImportAllTable(ByVal sfilename As Object)
        Dim oApp, xlWB As Object
        Dim oDataTable As DataTable
        If File.Exists(CType(sfilename, String)) Then
            Cursor = Cursors.WaitCursor
            If Not mDataTable Is Nothing Then
                mDataTable = Nothing
            End If
            If Not gdL_DataTable Is Nothing Then
                gdL_DataTable = Nothing
            End If
            If Not moDL_UltraGrid.DataSource Is Nothing Then
                moDL_UltraGrid.DataSource = Nothing
            End If
            moDL_UltraGrid.Refresh()
            Dim oExcel As New clsExcel(True)
            Dim currentCulture As Thread
            Dim currentCultureInfo As CultureInfo
            currentCulture = Thread.CurrentThread
            currentCultureInfo = currentCulture.CurrentCulture
            Dim asArr() As String
            Dim sSQL As String
            Dim bFound As Boolean
            Dim tabCount As Integer
            Dim tname As String
            Dim counter As Integer
            Dim sNewTableName As String
            Dim eImportResult As ImportResult

            Try
                currentCulture.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                oExcel.LoadExcel()
                oApp = oExcel.ExcelApp
                xlWB = oApp.Workbooks.Open(sfilename)
                asArr = New String(10) {}
                asArr(0) = "INDICATOR_CLASSIFICATIONS"
                asArr(1) = "SUBGROUP_VALS"
                asArr(2) = "INDICATOR"
                asArr(3) = "SUBGROUP"
                asArr(4) = "UNIT"
                asArr(5) = "FOOTNOTE"
                asArr(6) = "AREA"
                asArr(7) = "AREA_LEVEL"
                asArr(8) = "AREA_FEATURE_TYPE"
                asArr(9) = "AREA_MAP_METADATA"
                asArr(10) = "AGEPERIOD"
                ' Each sheet name is compared case-insensitively with the metadata display name
                ' and with the eleven table names. A match on the display name is mapped to
                ' AREA_MAP_METADATA, so the database query uses the table name.
                For tabCount = 1 To xlWB.Worksheets.Count
                    tname = CType(xlWB.Worksheets(tabCount), Excel.Worksheet).Name.ToUpper
                    bFound = False
                    For counter = 0 To 10
                        If tname.ToUpper = msAreaMapMetadata_DisplayName.ToUpper Then
                            tname = "AREA_MAP_METADATA"
                            bFound = True
                            Exit For
                        ElseIf tname.ToUpper = asArr(counter).ToUpper Then
                            bFound = True
                            Exit For
                        End If
                    Next
                    tname = tname.ToUpper
                    If bFound Then
                        If Not IsNothing(oDataTable) Then
                            oDataTable.Dispose()
                            oDataTable = Nothing
                        End If
                        ' The current table is queried again for each sheet. Its rows are the ones
                        ' whose column 2 the sheet's text will fill.
                        sSQL = fetch_records_table(tname, "", 0, True, "", False, False)
                        oDataTable = fillTableExport(sSQL, tname, False)
                        Try
                            sNewTableName = tname
                            ' For the metadata table, the sheet is looked up under its display
                            ' name, because that is the name fetchRecordsFrmExcel compares the
                            ' sheet name with.
                            If sNewTableName = "AREA_MAP_METADATA" Then
                                sNewTableName = msAreaMapMetadata_DisplayName
                            End If
                            eImportResult = fetchRecordsFrmExcel(xlWB.Worksheets(sNewTableName), oDataTable, sNewTableName)
                            ' A language mismatch exits the sheet loop, so no further sheet is
                            ' imported. A sheet name mismatch moves on to the next sheet.
                            Select Case eImportResult
                                Case ImportResult.IMPORTED_SUCCESSFULLY

                                    updateImportedTable(oDataTable, tname)

                                Case ImportResult.SRC_TRG_LNG_NOT_MATCHED
                                    Exit For
                                Case ImportResult.SHEETNAME_NOT_MATCHED
                            End Select
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try
                    End If
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                'release the objects
                For Each oWb In oApp.Workbooks
                    oWb.Close(False)
                Next
                oExcel.Close()
                currentCulture.CurrentCulture = currentCultureInfo
            End Try
            Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Reads source/target pairs from the sheet and writes each target into column 2 of every oDT
    ''' row whose column 1 equals the source. oDT is changed in place.
    ''' </summary>
    Private Function fetchRecordsFrmExcel(ByRef xlworksheet As Excel.Worksheet, ByRef oDT As DataTable, ByVal sTableName As String) As ImportResult
        Dim colSource(0) As String
        Dim colTarget(0) As String
        Dim iRecNo As Integer
        iRecNo = 0
        Dim iCount As Integer
        Dim iLen As Object
        Dim maxProgBar As Object
        iLen = 1
        maxProgBar = oDT.Rows.Count * 2
        Try
            Dim xlSheet As Excel.Worksheet
            xlSheet = xlworksheet
            ' A sheet whose name differs from sTableName, ignoring case, is rejected before any
            ' cell is read.
            If xlSheet.Name.ToUpper <> sTableName.ToUpper Then
                ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return ImportResult.SHEETNAME_NOT_MATCHED
            End If
            Dim sSrcTrg As String
            sSrcTrg = mSrcLngName & gDL_trglng
            Dim concatResult As String
            ' Cells A1 and B1 must hold the source and target language names. They are joined and
            ' compared, ignoring case, with mSrcLngName followed by gDL_trglng.
            concatResult = xlSheet.Cells(1, 1).value & xlSheet.Cells(1, 2).value
            If sSrcTrg.ToLower <> concatResult.ToLower Then
                ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return ImportResult.SRC_TRG_LNG_NOT_MATCHED
            End If
            ' The bar spans twice the table's row count: the first half covers reading sheet rows
            ' and the second half covers matching them.
            SetProgressbar(0, CInt(maxProgBar))
            If xlSheet.Rows.Count > 0 Then
                ' Data starts at row 2 and stops at the first row with an empty column A. Rows
                ' with an empty column B are skipped but still advance the bar.
                For iCount = 2 To xlSheet.Rows.Count - 1
                    If xlSheet.Cells(iCount, 1).value Is Nothing Then
                        Exit For
                    Else
                        If xlSheet.Cells(iCount, 2).value IsNot Nothing Then
                            colSource(iRecNo) = xlSheet.Cells(iCount, 1).value
                            colTarget(iRecNo) = xlSheet.Cells(iCount, 2).value
                            ' The arrays always keep one spare slot past the last pair. With two
                            ' pairs, colSource has three elements and UBound is 2, which is why
                            ' the matching loop stops at UBound - 1.
                            ReDim Preserve colSource(UBound(colSource) + 1)
                            ReDim Preserve colTarget(UBound(colTarget) + 1)
                            iRecNo = iRecNo + 1
                        End If
                        If (goStatusBar.progressBar.Value < maxProgBar) Then
                            goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1
                        End If
                    End If
                Next
            End If
            xlSheet = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
       
        Try
            Dim oRow As DataRow
            Dim i As Integer
            For iCount = 0 To UBound(colSource) - 1
                ' The source text goes through RemoveQuotes before it is placed inside the
                ' single-quoted Select filter on column 1's name. All matching rows receive the
                ' same target text.
                Dim foundRows() As DataRow = oDT.Select(oDT.Columns.Item(1).ColumnName & "='" & RemoveQuotes(colSource(iCount)) & "'")
                For i = 0 To foundRows.Length - 1
                    oRow = foundRows(i)
                    oRow(2) = colTarget(iCount)
                    ' Changes are accepted right away, so the edited rows keep the Unchanged
                    ' state. updateImportedTable reads every row's values regardless of that
                    ' state.
                    oDT.AcceptChanges()
                Next
                ' The second half of the bar advances by setting it to iLen, which grows only
                ' while it is below Rows.Count - 3.
                If iLen < (oDT.Rows.Count - 3) Then
                    iLen = iLen + 1
                    If (goStatusBar.progressBar.Value < maxProgBar) Then
                        goStatusBar.progressBar.Value = iLen
                    End If
                End If
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Return ImportResult.IMPORTED_SUCCESSFULLY
    End Function

#End Region

#Region "Control Events"

    ''' <summary>
    ''' Opens an editor for the row whose cell button was clicked. Which editor opens depends on the
    ''' Tag of the selected tree node.
    ''' </summary>
    Private Sub moDL_UltraGrid_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles moDL_UltraGrid.ClickCellButton
        Dim sTabletype As String
        Dim frmDL_InfoEdit As frmDL_InfoEdit

        Select Case trview.SelectedNode.Tag.ToString.ToLower
            Case "assistant_topic"
                ' Topic rows open the introduction dialog only when cell 0, which is passed as the
                ' topic id, is not empty.
                If e.Cell.Row.Cells(0).Value.ToString.Length > 0 Then
                    Dim frmDL_TopicIntro As New frmDL_TopicIntro()
                    With frmDL_TopicIntro
                        .prp_SetTablePrefix = mTablePrefix
                        .prp_SetTopicNid = e.Cell.Row.Cells(0).Value.ToString
                        .ShowDialog()
                        .Dispose()
                    End With
                    frmDL_TopicIntro = Nothing
                End If

            Case Else

                ' Other tags map to a table type code: indicator to I, area_map_metadata to A, sr
                ' to S, and anything else to IC. Cell 0's value is passed to the editor as its
                ' first argument.
                If trview.SelectedNode.Tag.ToString.ToLower = "indicator" Then
                    sTabletype = "I"
                ElseIf trview.SelectedNode.Tag.ToString.ToLower = "area_map_metadata" Then
                    sTabletype = "A"
                ElseIf trview.SelectedNode.Tag.ToString.ToLower = "sr" Then
                    sTabletype = "S"
                Else
                    sTabletype = "IC"
                End If

                frmDL_InfoEdit = New frmDL_InfoEdit(e.Cell.Row.Cells(0).Value, sTabletype, 0, False)
                frmDL_InfoEdit.ShowDialog()
                frmDL_InfoEdit.Dispose()
                frmDL_InfoEdit = Nothing

        End Select
    End Sub

#End Region

End Class
