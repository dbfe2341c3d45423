' Drives the mapping screen's grids and exports the mapped data to an Excel workbook. For the
' column and row headers the screen keeps parallel tables: a map-type table holding element types,
' a mapped table holding the full text with delimiter-joined IDs, and a bind table with the IDs
' stripped. The ApplyMapping handler writes all three at the same cell, and
' FindAndDisplayLastSelectedValue reads the first two back. The checkboxes swap a header grid
' between its mapped and bind tables, while InitializeRow handlers keep paired grids at equal row
' heights. GenerateDES picks the output path, builds one DataTable per entry in cmbTables, writes
' each to its own sheet under an en-US thread culture, saves, closes Excel and can open the file.
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Runtime.InteropServices.Marshal
Imports GaltaRio.Lib.DI_LibRTL.utility_Renamed
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.IO
Imports System.Threading
Imports System.Globalization

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Used only by GenerateDES, which loads Excel through it before building the workbook and
    ''' closes it in the Finally block.
    ''' </summary>
    Private moExcel As clsExcel

    ''' <summary>
    ''' Colors dgSPO as one table. The first mdtbCols(miTableIndex).Rows.Count grid rows are the
    ''' column-header band and the first mdtbRows(miTableIndex).Columns.Count grid columns are the
    ''' row-header band; both bands are light gray, and the value cells below and to the right of
    ''' them are white. Example: with 2 header rows and 3 header columns, value (0,0) sits at grid
    ''' row 2, column 3.
    ''' </summary>
    Private Sub SetUGridForTableCaption()
        Dim liCol As Int32
        Dim CellAppearanceCap As New Infragistics.Win.Appearance

        SetGridAppearance(dgSPO, False, True)
        CellAppearanceCap.BackColor = Color.LightGray
        dgSPO.DisplayLayout.Appearance.BackColor = Color.White
        dgSPO.DisplayLayout.Bands(0).ColHeadersVisible = False
        Dim liFontDataCap As FontData
        For liCol = 0 To mdtbCols(miTableIndex).Rows.Count - 1
            ' One Appearance object is shared by every header row, so setting Bold through any
            ' row's FontData makes all of them bold.
            dgSPO.Rows(liCol).Appearance = CellAppearanceCap
            liFontDataCap = dgSPO.Rows(liCol).Appearance.FontData
            liFontDataCap.Bold = DefaultableBoolean.True
        Next
        ' The active cell goes to the first row after the header band; the Count check skips this
        ' when the grid has no rows past the headers.
        liCol = mdtbCols(miTableIndex).Rows.Count
        If dgSPO.Rows.Count > liCol Then
            dgSPO.Rows(liCol).Cells(0).Activated = True
        End If

        For ilcol As Integer = 0 To mdtbRows(miTableIndex).Columns.Count - 1
            Dim Column As UltraGridColumn = dgSPO.DisplayLayout.Bands(0).Columns(ilcol)
            Column.CellAppearance.BackColor = Color.LightGray
        Next ilcol

        Dim liRow As Int32
        Dim liColIndex As Int32
        ' Value cell (r, c) is shifted by the band sizes, to grid row header-rows + r and grid
        ' column header-columns + c.
        For liRow = 0 To mdtbValue(miTableIndex).Rows.Count - 1
            Dim liRowNum As Int32 = mdtbCols(miTableIndex).Rows.Count + liRow
            For liColIndex = 0 To mdtbValue(miTableIndex).Columns.Count - 1
                Dim liColNum As Int32
                liColNum = mdtbRows(miTableIndex).Columns.Count + liColIndex
                dgSPO.Rows(liRowNum).Cells(liColNum).Appearance.BackColor = Color.White
            Next liColIndex
        Next liRow
    End Sub
    ''' <summary>
    ''' Reads the cell at (iRowNum, iColNum) of the map-type and mapped tables, for columns or rows
    ''' as chosen by sGridType (case-insensitive), and passes each mapped entry to the import
    ''' mapping form as its last selected value. The two cells hold parallel newline-separated
    ''' lists: line i of the map-type cell names the element type of line i of the mapped cell. Any
    ''' other sGridType does nothing.
    ''' </summary>
    Private Sub FindAndDisplayLastSelectedValue(ByVal iRowNum As Integer, ByVal iColNum As Integer, ByVal sGridType As String)
        Try
            Dim saMapTypeValues() As String
            Dim saMappedtypeValues() As String
            Dim saMapTyperowValues() As String
            Dim saMappedrowtypeValues() As String

            Select Case sGridType.ToUpper
                Case "COLS"
                    saMapTypeValues = Split(mdtbMapTypeCols(miTableIndex).Rows(iRowNum).Item(iColNum).ToString(), vbNewLine)
                    saMappedtypeValues = Split(mdtbMappedCols(miTableIndex).Rows(iRowNum).Item(iColNum).ToString(), vbNewLine)
                    For Index As Integer = 0 To saMapTypeValues.Length - 1
                        Dim sText As String = saMapTypeValues(Index)
                        ' SOURCE and TIMEPERIOD pass the part before msDelimiter, and every other
                        ' listed type passes the part after it. Example: type line AREA with
                        ' mapped line a{d}b passes b. Unlisted types are skipped. A mapped line
                        ' without the delimiter makes index 1 throw, and because the Catch sits
                        ' outside the loop, later lines are then not passed.
                        Select Case sText
                            Case "INDICATOR"
                                mofrmImportMapping.SetLastSelectedValues("INDICATOR", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "UNIT"
                                mofrmImportMapping.SetLastSelectedValues("UNIT", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "SUBGROUP"
                                mofrmImportMapping.SetLastSelectedValues("SUBGROUP", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "SOURCE"
                                mofrmImportMapping.SetLastSelectedValues("SOURCE", Split(saMappedtypeValues(Index), msDelimiter)(0))
                            Case "TIMEPERIOD"
                                mofrmImportMapping.SetLastSelectedValues("TIMEPERIOD", Split(saMappedtypeValues(Index), msDelimiter)(0))
                            Case "AREA"
                                mofrmImportMapping.SetLastSelectedValues("AREA", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "SEX"
                                mofrmImportMapping.SetLastSelectedValues("SEX", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "LOCATION"
                                mofrmImportMapping.SetLastSelectedValues("LOCATION", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "AGE"
                                mofrmImportMapping.SetLastSelectedValues("AGE", Split(saMappedtypeValues(Index), msDelimiter)(1))
                            Case "OTHERS"
                                mofrmImportMapping.SetLastSelectedValues("OTHERS", Split(saMappedtypeValues(Index), msDelimiter)(1))

                        End Select
                    Next
                Case "ROWS"
                    saMapTyperowValues = Split(mdtbMapTypeRows(miTableIndex).Rows(iRowNum).Item(iColNum).ToString(), vbNewLine)
                    saMappedrowtypeValues = Split(mdtbMappedRows(miTableIndex).Rows(iRowNum).Item(iColNum).ToString(), vbNewLine)
                    For Index As Integer = 0 To saMapTyperowValues.Length - 1
                        Dim sText As String = saMapTyperowValues(Index)
                        ' Same selection rules as the COLS branch, applied to the row tables.
                        Select Case sText
                            Case "INDICATOR"
                                mofrmImportMapping.SetLastSelectedValues("INDICATOR", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "UNIT"
                                mofrmImportMapping.SetLastSelectedValues("UNIT", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "SUBGROUP"
                                mofrmImportMapping.SetLastSelectedValues("SUBGROUP", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "SOURCE"
                                mofrmImportMapping.SetLastSelectedValues("SOURCE", Split(saMappedrowtypeValues(Index), msDelimiter)(0))
                            Case "TIMEPERIOD"
                                mofrmImportMapping.SetLastSelectedValues("TIMEPERIOD", Split(saMappedrowtypeValues(Index), msDelimiter)(0))
                            Case "AREA"
                                mofrmImportMapping.SetLastSelectedValues("AREA", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "SEX"
                                mofrmImportMapping.SetLastSelectedValues("SEX", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "LOCATION"
                                mofrmImportMapping.SetLastSelectedValues("LOCATION", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "AGE"
                                mofrmImportMapping.SetLastSelectedValues("AGE", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                            Case "OTHERS"
                                mofrmImportMapping.SetLastSelectedValues("OTHERS", Split(saMappedrowtypeValues(Index), msDelimiter)(1))
                        End Select
                    Next
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets the dgCol1 row at the same index to the height of the row being initialized, so the two
    ''' column-header grids stay aligned line for line.
    ''' </summary>
    Private Sub moUGrid_Col2_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        dgCol1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub
    ''' <summary>
    ''' Same height copy for the row-header pair, into dgRow1.
    ''' </summary>
    Private Sub moUGrid_Row2_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        dgRow1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub
    ''' <summary>
    ''' Right-aligns value cells, sizing the bands from the mapped tables. A row qualifies when its
    ''' index is at least the number of mapped column-header rows, and its cells are aligned from
    ''' the first index past the row-header columns. Example: with 2 header rows and 3 header
    ''' columns, rows 2 and up have cells 3 and up right-aligned; header rows keep their alignment.
    ''' </summary>
    Private Sub moUGrid_SPO_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        Dim liRowMappedType As Int32 = e.Row.Index
        Dim liColMappedType As Int32 = mdtbMappedRows(miTableIndex).Columns.Count
        If liRowMappedType >= mdtbMappedCols(miTableIndex).Rows.Count Then
            Dim liCell As Int32
            For liCell = liColMappedType To e.Row.Cells.Count - 1
                e.Row.Cells(liCell).Appearance.TextHAlign = HAlign.Right
            Next liCell
        End If
    End Sub
    ''' <summary>
    ''' F2 is marked handled so the grid does not act on that key.
    ''' </summary>
    Private Sub dgSPO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F2 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Strips IDs from every cell of a grid whose DataTable is named BINDROW_TBLNAME or
    ''' BINDCOL_TBLNAME; other grids are left untouched. Each newline-separated line keeps only the
    ''' part before msDelimiter, so the lines a{d}1 and b{d}2 become a and b, and empty cells are
    ''' skipped. A DataSource that is not a DataTable throws in the CType and is reported through
    ''' ShowErrorMessage. Returns the same grid it was given.
    ''' </summary>
    Private Function UpdateRows(ByRef oGrid As UltraGrid) As UltraGrid
        Dim sValue As String = ""
        Dim liColIndex As Int32
        Dim liColCount As Int32
        Dim orow As UltraGridRow
        Dim iRow As Int32
        UpdateRows = oGrid
        Try
            If CType(oGrid.DataSource, DataTable).TableName = BINDROW_TBLNAME Or CType(oGrid.DataSource, DataTable).TableName = BINDCOL_TBLNAME Then
                For Each orow In oGrid.Rows
                    liColCount = orow.Cells.Count - 1
                    For liColIndex = 0 To liColCount
                        If orow.Cells(liColIndex).Value.ToString.Length > 0 Then
                            Dim saRowValues() As String = Split(orow.Cells(liColIndex).Value.ToString, vbNewLine)
                            If saRowValues.Length >= 1 Then
                                sValue = ""
                                For iRow = 0 To saRowValues.Length - 1
                                    If sValue.Length > 0 Then
                                        sValue = sValue & vbNewLine
                                    End If
                                    sValue = sValue & Split(saRowValues(iRow), msDelimiter)(0)
                                Next
                                orow.Cells(liColIndex).Value = sValue
                            End If
                        End If
                    Next liColIndex
                    ' Commits the rewritten cells of this row to its bound DataTable row before
                    ' the next row is processed.
                    orow.Update()
                Next
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function
    ''' <summary>
    ''' Does the same per-line stripping as UpdateRows, but for one string. It returns "" for empty
    ''' input, and also when an error is caught and shown, because the result is set to "" before
    ''' the Try.
    ''' </summary>
    Private Function removeGID(ByVal sText As String) As String
        Dim sValue As String = ""
        Dim saRowValues() As String
        removeGID = ""
        Try
            Dim iRow As Integer
            If sText.Length > 0 Then
                saRowValues = Split(sText, vbNewLine)
                If saRowValues.Length >= 1 Then
                    sValue = ""
                    For iRow = 0 To saRowValues.Length - 1
                        If sValue.Length > 0 Then
                            sValue = sValue & vbNewLine
                        End If
                        sValue = sValue & Split(saRowValues(iRow), msDelimiter)(0)
                    Next
                    removeGID = sValue
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Function
    ''' <summary>
    ''' Applies a choice from the import mapping form to the header cell last selected. For COLS
    ''' that cell is row 0 at column miLastSelectedHeader; otherwise it is row
    ''' milastSelectedRowSelector at column 0. The full text goes to the mapped table, the
    ''' ID-stripped text to the bind table, and sElementType to the map-type table at the same cell,
    ''' where FindAndDisplayLastSelectedValue later reads them back.
    ''' </summary>
    Private Sub moFrmImportMapping_ApplyMapping(ByVal sText As String, ByVal sElementType As String) Handles mofrmImportMapping.ApplyMapping
        Dim liColIndex As Int32
        Dim liRowIndex As Int32
        Dim dt As DataTable
        If msInvokedBY = "COLS" Then
            liRowIndex = 0
            liColIndex = miLastSelectedHeader
            dt = mdtbMapTypeCols(miTableIndex)
            mdtbMappedCols(miTableIndex).Rows(liRowIndex)(liColIndex) = sText
            ' AcceptChanges right after each write leaves no pending row changes in these tables.
            mdtbMappedCols(miTableIndex).AcceptChanges()
            mdtbBindCols.Rows(liRowIndex)(liColIndex) = removeGID(sText)
            mdtbBindCols.AcceptChanges()
            dgCol2.Refresh()
            dgCol1.Refresh()
        Else
            liRowIndex = milastSelectedRowSelector
            liColIndex = 0
            dt = mdtbMapTypeRows(miTableIndex)
            mdtbMappedRows(miTableIndex).Rows(liRowIndex)(liColIndex) = sText
            mdtbMappedRows(miTableIndex).AcceptChanges()
            mdtbBindRows.Rows(liRowIndex)(liColIndex) = removeGID(sText)
            mdtbBindRows.AcceptChanges()
            dgRow2.Refresh()
            dgRow1.Refresh()
            ' UpdateRows strips the dgRow2 cells again when that grid shows the bind table. The
            ' row's new height is then copied to dgRow1 so both row-header grids stay aligned.
            dgRow2 = UpdateRows(dgRow2)
            dgRow1.Rows(liRowIndex).Height = dgRow2.Rows(liRowIndex).Height
        End If
        dt.Rows(liRowIndex).Item(liColIndex) = sElementType
        dt.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Checked shows the column headers with their IDs from the mapped table of the current index,
    ''' and unchecked shows the stripped bind table. Hiding is redone after each swap so the newly
    ''' bound table gets it too.
    ''' </summary>
    Private Sub chk_ColGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If chkColGid.Checked Then
            dgCol2.DataSource = mdtbMappedCols(miTableIndex)
        Else
            dgCol2.DataSource = mdtbBindCols
        End If

        'work for hiding grid fields
        HideColumns()
        HideRows()
    End Sub
    ''' <summary>
    ''' Same swap for the row-header grid, driven by chkMpped.
    ''' </summary>
    Private Sub chk_rowGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If chkMpped.Checked Then
            dgRow2.DataSource = mdtbMappedRows(miTableIndex)
        Else
            dgRow2.DataSource = mdtbBindRows
        End If
        'work for hiding grid fields
        HideColumns()
        HideRows()
    End Sub

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''  Generates the DES XLS file with the data after mapping completed
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Private Sub GenerateDES(Optional ByRef sFilename As String = "", _
                    Optional ByVal bForMultipleFiles As Boolean = False, _
                    Optional ByVal bShowExcelFile As Boolean = True)

        Dim mdtaExcel(0) As DataTable
        Dim iCntr As Integer

        Dim iCounter As Integer
        ' The path comes from one of three cases. With no name, the save dialog suggests Data_
        ' plus the last selected file's base name and .xls. A name given with bForMultipleFiles is
        ' placed under gsSpreadsheetFldrpath. Any other name is replaced by that default path. The
        ' final path reaches the caller through ByRef sFilename.
        If sFilename.Length = 0 Then
            With goDlgsave
                .InitialDirectory = (gsSpreadsheetFldrpath)
                .FileName = "Data_" & IO.Path.GetFileNameWithoutExtension(gsLastSelectedFile) & ".xls"
                .Filter = "Excel files(*.xls)|*.xls"
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If .FileName = "" Then Exit Sub
                Else
                    Exit Sub
                End If

                Me.Refresh()
                goFrmMain.Cursor = Cursors.WaitCursor
                'delete the DES file if already exists
                Try
                    If File.Exists(.FileName) Then
                        File.Delete(.FileName)
                    End If
                Catch ex As Exception
                    ' An existing file that cannot be deleted is taken as in use, and nothing is
                    ' generated.
                    goFrmMain.Cursor = Cursors.Default
                    MsgBox("File is in use", , "DX App SPSS")
                    Exit Sub
                End Try
                sFilename = .FileName
            End With

        ElseIf bForMultipleFiles Then
            Try
                sFilename = gsSpreadsheetFldrpath & sFilename

                If File.Exists(sFilename) Then
                    File.Delete(sFilename)
                End If
            Catch ex As Exception
                ' If the old file cannot be deleted, the workbook is written to
                ' gsTempSpreadsheetFldr under the same file name instead.
                sFilename = gsTempSpreadsheetFldr & Path.GetFileName(sFilename)
            End Try
        Else
            sFilename = gsSpreadsheetFldrpath & "Data_" & IO.Path.GetFileNameWithoutExtension(gsLastSelectedFile) & ".xls"
        End If

        ' The log header, the per-table log entries and the closing tags are written only for
        ' single-file generation, in that order.
        If Not bForMultipleFiles Then
            WriteLogFileHeader()
            WriteDXSFileNameInLog(sFilename)
        End If

        Dim oThread As Thread

        oThread = Thread.CurrentThread()
        Dim prevCul As CultureInfo = oThread.CurrentCulture
        ' Excel automation calls can fail under some non-English cultures, so the thread runs as
        ' en-US while the values are read (as ReadFrmPivotTable wrote them, with ".") and the
        ' workbook is built; the Finally block below restores the previous culture.
        oThread.CurrentCulture = New CultureInfo("en-US")

        ' One DataTable is built per entry in cmbTables; with three tables iCounter is 2 and the
        ' array holds indexes 0 to 2.
        iCounter = cmbTables.Items.Count - 1
        ReDim mdtaExcel(iCounter)

        For iCntr = 0 To iCounter
            If Not bForMultipleFiles Then
                processLogFileForSingleDES(iCntr)
            End If
            mdtaExcel(iCntr) = CreateDataTable()
            ReadDataValues(mdtaExcel(iCntr), iCntr)
        Next iCntr

        If Not bForMultipleFiles Then
            WriteClosingTags()
        End If


        moExcel.LoadExcel()
        moXlApp = moExcel.ExcelApp

        Dim objWorkBook As Object = Nothing
        Dim lastCol As Integer
        Dim bSaved As Boolean = False
        Try
            objWorkBook = moXlApp.Workbooks.Add
            For iCntr = 0 To iCounter
                ' Each table becomes a sheet named Table n with n = index + 1, so the first table
                ' goes to Table 1; the same lastCol variable is passed to every call.
                BuildDesXLSFile(mdtaExcel(iCntr), sFilename, objWorkBook, "Table " & CStr(iCntr + 1), lastCol, iCntr)
            Next

            ' A failed build or SaveAs is reported here; the workbook is only opened afterwards if
            ' it was saved.
            objWorkBook.SaveAs(sFilename, , , , , , Excel.XlSaveAsAccessMode.xlExclusive)
            bSaved = True
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objWorkBook = Nothing

            ' Every workbook open in this Excel instance (none when it could not be started) is
            ' closed, and saved only when SaveAs succeeded, before Excel itself is closed.
            If moXlApp IsNot Nothing Then
                For Each objWorkBook In moXlApp.Workbooks
                    If bSaved Then
                        objWorkBook.Save()
                        objWorkBook.Close(True)
                    Else
                        objWorkBook.Close(False)
                    End If
                Next
            End If

            moExcel.Close()

            oThread.CurrentCulture = prevCul
        End Try

        ' The saved file is opened maximized with its associated program only for a single, shown
        ' generation. ClearObjects(False) also runs in that case when saving failed.
        If Not bForMultipleFiles And bShowExcelFile Then
            If bSaved AndAlso IO.File.Exists(sFilename) Then
                Dim processStartInfo As New ProcessStartInfo(sFilename)
                Dim p As New Process()
                Try
                    processStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                    Process.Start(processStartInfo)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                Finally
                    p.Dispose()
                End Try
            End If
            ClearObjects(False)
        End If

    End Sub

End Class
