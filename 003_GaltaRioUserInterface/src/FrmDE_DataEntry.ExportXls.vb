' Exports data-entry rows to an Excel .xls workbook through a clsExcel-managed Excel instance,
' with one worksheet for each indicator and unit pair that has rows. DEExport_XLS copies the
' passed table, collects its column names into dir, and builds distinct indicator and unit lists
' from columns 7 and 8 of a view sorted by indicator and unit name. After the user picks a file,
' it fills each sheet with a header block and the filtered data rows, then saves and closes Excel.
' msSort is applied once and cleared on exit, and the thread culture, cursor and progress bar are
' restored.
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibDBComm
Imports GaltaRio.Lib.DI_LibBAL.DE_Metadata
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibSPA
Imports ADODB

Partial Public Class FrmDE_DataEntry
    Inherits RTLForm

    ''' <summary>
    ''' Works on a copy of oDataTable, so the caller's table is not sorted or filtered. Every column
    ''' is read by position through dir, so the column order of the input table matters.
    ''' </summary>
    Public Sub DEExport_XLS(ByRef oDataTable As DataTable)
        Dim sou(0) As String
        Dim dir(0) As String

        Dim r, c, nC As Integer
        Dim nr, nCol As Integer

        Dim objWB, objWrk, objsheet As Object
        Dim objst As Object

        Dim oDv As DataView
        Dim oDt As DataTable
        Dim col, roww, coll As Integer

        Dim DirRow As DataRowView

        Dim StrDir As String
        Dim dir1 As String
        Dim arrIndicators As String()
        Dim strSou As String
        Dim str1 As String
        Dim rowI As Integer
        Dim arrUnits As String()

        Dim oCurThread As Threading.Thread

        Dim rsGeo As DataRowCollection

        Dim MetadataStr As String

        Dim oEx As New clsExcel(True)
        Dim bExcelOpen As Boolean = False
        Try
            oEx.LoadExcel()
            bExcelOpen = True

            objWB = oEx.ExcelApp
            oDt = New DataTable
            oDt = oDataTable.Copy
            oDv = oDt.DefaultView

            'This block determines column header to be written first. The sheet is build 
            'by going row wise though the dataview
            Dim dTbl1 As DataTable = oDv.Table

            ' Each column name goes into the current last slot and the array then grows by one. So
            ' dir ends with one extra empty slot, and UBound(dir) equals the column count.
            For col = 0 To (dTbl1.Columns.Count - 1)
                nC = nC + 1

                dir(UBound(dir)) = oDv.Table.Columns(col).ColumnName
                sou(UBound(sou)) = dTbl1.Columns(col).ColumnName
                ReDim Preserve dir(UBound(dir) + 1)
                ReDim Preserve sou(UBound(sou) + 1)

            Next

            dTbl1 = Nothing

            ' Sorting groups equal indicator and unit values next to each other, which lets the
            ' loop below skip repeats cheaply by comparing with the previous row.
            oDv.Sort = "Indicator_Name,Unit_name"

            ' Column 7 yields the indicator list and column 8 the unit list. Each pass starts from
            ' empty accumulators.
            For col = 7 To 8

                StrDir = ""
                dir1 = ""
                str1 = ""

                ' Builds a "%"-joined list of distinct values. A value equal to the previous row's
                ' is skipped. Any other value already in the accumulated list is also
                ' skipped.
                For Each DirRow In oDv
                    str1 = DirRow(col)

                    'Prevents repeatation of the Indicator name and unit in the 
                    'column header list. Required escpecially for Unit column name.
                    If (dir1 <> str1) Then
                        If dir1.Length > 0 Then
                            ' Worked example: the values A, A, B, A give "A", then the repeated A
                            ' is skipped, B gives "A%B", and the last A differs from B but is
                            ' already listed, so the result stays "A%B". A skipped value does not
                            ' update dir1.
                            If Array.IndexOf(StrDir.Split("%"c), str1) <> -1 Then
                                Continue For
                            Else
                                StrDir = StrDir & "%"
                            End If
                        End If
                        dir1 = str1
                        StrDir = StrDir & dir1
                    End If

                Next

                If col = 7 Then
                    arrIndicators = StrDir.Split("%"c)
                End If

                If col = 8 Then
                    arrUnits = StrDir.Split("%"c)
                End If

            Next

            ' The save dialog is shared through gfrmMain. Cancelling or returning an empty name
            ' ends the export before any workbook is created. The Finally block still closes
            ' Excel.
            gfrmMain.savetplFile.InitialDirectory = GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, gfrmMain.savetplFile.InitialDirectory)
            gfrmMain.savetplFile.FileName = ""
            gfrmMain.savetplFile.Filter = "Microsoft Excel Files(*.xls)|*.xls"

            If (gfrmMain.savetplFile.ShowDialog() = DialogResult.OK) Then
                If (gfrmMain.savetplFile.FileName = "") Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            Me.Refresh()
            Me.Cursor = Cursors.WaitCursor
            oCurThread = Threading.Thread.CurrentThread
            ' The current culture is kept so the Finally block below can restore it even when the
            ' export fails.
            Dim oCurCulBackup As System.Globalization.CultureInfo = oCurThread.CurrentCulture

            Try
                ' With en-US set, numbers and text reach Excel in one fixed format. The output
                ' path then gets "Data_" put before the file name unless the chosen path already
                ' contains "Data_". Any existing file at that path is deleted.
                oCurThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

                'Create seperate sheet for each indicator wherein this indicator is linked with units and time periods.
                dir1 = gfrmMain.savetplFile.FileName.Replace(Path.GetFileName(gfrmMain.savetplFile.FileName), CStr(IIf(gfrmMain.savetplFile.FileName.IndexOf("Data_") = -1, "Data_", "") & Path.GetFileName(gfrmMain.savetplFile.FileName)))

                'Overwrite an existing output file
                If File.Exists(dir1) Then File.Delete(dir1)

                objWrk = objWB.Workbooks
                objWrk = objWB.Workbooks.Add
                ' Palette entry 28 of the new workbook is set to the application's global colour.
                objWrk.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

                rowI = 0

                ' The progress bar counts indicators, not sheets. It advances once after all units
                ' of an indicator are done.
                AppGeneral.SetProgressbar(0, arrIndicators.Length)
                goStatusBar.progressBar.Value = 0

                ' TempView is the same object as oDv, so a non-empty msSort replaces the indicator
                ' and unit sort for the rest of the export.
                Dim TempView As DataView = oDv

                If msSort.Length <> 0 Then
                    TempView.Sort = msSort
                End If

                For coll = 0 To (arrIndicators.Length - 1)

                    For roww = 0 To arrUnits.Length - 1

                        ' Each indicator is crossed with every unit. A pair with no matching rows
                        ' creates no sheet.
                        TempView.RowFilter = "Indicator_name = '" & RemoveQuotes(arrIndicators(coll)) & "' and Unit_Name = '" & RemoveQuotes(arrUnits(roww)) & "'"
                        If TempView.Count <> 0 Then

                            'Fetch sector and class for the selected indicator
                            strSou = ""

                            ' The first result row gives the sector. With exactly two rows, the
                            ' second gives the class. With more rows, rows 1 onward are joined
                            ' with no separator.
                            rsGeo = goDE_DB.ExecuteDataset(goDE_Queries.Export_getSector(TempView.Item(0).Item(dir(12)))).Tables(0).Rows
                            Dim strTem As String = ""
                            If rsGeo.Count > 0 Then
                                strTem = rsGeo(0)(0).ToString()
                            End If

                            If rsGeo.Count > 2 Then
                                For m As Integer = 1 To rsGeo.Count - 1
                                    strSou = strSou & rsGeo(m)(0)
                                Next
                            ElseIf rsGeo.Count = 2 Then
                                strSou = rsGeo(1)(0)
                            End If

                            ' rowI counts the sheets written so far. Sheets 1 to 3 are used as
                            ' found in the new workbook. From the fourth on, a sheet is added
                            ' after the previous one.
                            rowI = rowI + 1
                            If rowI > 3 Then
                                objWrk.Worksheets.Add(, objWrk.Worksheets.Item(rowI - 1))
                            End If

                            objst = CType(objWrk.Worksheets.Item(rowI), Excel.Worksheet)
                            objst.name = "Data " & rowI

                            'Create row for column headers.
                            r = 10
                            objsheet = objst

                            ' Text format is set on column 4 from row 10 down by the row count of
                            ' the whole view. This always covers the filtered rows written below.
                            objsheet.Range(objsheet.cells(10, 4), objsheet.cells(r + oDv.Count, 4)).NumberFormat = "@"

                            objsheet.Cells(1, 1) = "   DevInfo Data Entry Spreadsheet"
                            objsheet.Cells(3, 2) = strTem
                            objsheet.Cells(4, 2) = strSou

                            objsheet.Cells(5, 2) = arrIndicators(coll)
                            objsheet.Cells(7, 2) = arrUnits(roww)
                            objsheet.Cells(3, 1) = "Sector"
                            objsheet.Cells(4, 1) = "Class"
                            objsheet.Cells(5, 1) = "Indicator"
                            objsheet.Cells(7, 1) = "Unit"
                            objsheet.Cells(9, 1) = "Time"
                            objsheet.Cells(9, 2) = "Area Id"
                            objsheet.Cells(9, 3) = "Area Name"
                            objsheet.Cells(9, 4) = "Datavalue"
                            objsheet.Cells(9, 5) = "Subgroup"
                            objsheet.Cells(9, 6) = "Source"
                            objsheet.Cells(9, 7) = "Footnote"
                            objsheet.Cells(9, 8) = "Denominator"
                            objsheet.Cells(7, 7) = "Decimals"
                            ' mDecimal = -1 leaves the decimals cell blank.
                            objsheet.Cells(7, 8) = IIf(mDecimal = -1, "", mDecimal.ToString())

                            objsheet.Range(objsheet.Cells(1, 1), objsheet.Cells(1, 1)).Font.Size = 14
                            objsheet.Range(objsheet.Cells(1, 1), objsheet.Cells(7, 8)).Font.Bold = True
                            objsheet.Range(objsheet.Cells(3, 2), objsheet.Cells(7, 2)).Font.Bold = False
                            objsheet.Range(objsheet.Cells(9, 1), objsheet.Cells(9, 12)).Font.Italic = True
                            ' Data starts at row 11, because lastR begins at 10 and is incremented
                            ' before each row is written. Row 10 stays empty under the headers in
                            ' row 9.
                            Dim lastR As Integer = r
                            objsheet.Range(objsheet.Cells(2, 1), objsheet.Cells(lastR, 12)).Font.Name = gsAppFontName

                            ' Metadata from the first filtered row goes into column 12: dir(15)
                            ' beside the indicator and dir(13) beside the unit.
                            MetadataStr = CStr(IIf(IsDBNull(TempView.Item(0).Item(dir(15))) = True, "", TempView.Item(0).Item(dir(15))))
                            objsheet.Cells(5, 12) = MetadataStr

                            MetadataStr = CStr(IIf(IsDBNull(TempView.Item(0).Item(dir(13))) = True, "", TempView.Item(0).Item(dir(13))))
                            objsheet.Cells(7, 12) = MetadataStr

                            For nr = 0 To TempView.Count - 1
                                lastR = lastR + 1
                                r = lastR
                                c = 1

                                ' UBound(dir) is the column count, so with 30 columns nCol runs 0
                                ' to 7. nCol 0 to 4 fill columns 1 to 5, nCol 5 fills column 6 and
                                ' dir(25) column 7, and nCol 6 fills column 8 and puts dir(14) in
                                ' column 12. Incrementing nCol at 6 skips source column 7.
                                For nCol = 0 To UBound(dir) - 23

                                    MetadataStr = CStr(IIf(IsDBNull(TempView.Item(nr).Item(dir(nCol))) = True, "", TempView.Item(nr).Item(dir(nCol))))
                                    objsheet.Cells(r, c) = MetadataStr
                                    c = c + 1

                                    If nCol = 5 Then
                                        MetadataStr = CStr(IIf(IsDBNull(TempView.Item(nr).Item(dir(25))) = True, "", TempView.Item(nr).Item(dir(25))))
                                        objsheet.Cells(r, c) = MetadataStr
                                        c = c + 1
                                    End If
                                    If nCol = 6 Then
                                        MetadataStr = CStr(IIf(IsDBNull(TempView.Item(nr).Item(dir(14))) = True, "", TempView.Item(nr).Item(dir(14))))
                                        objsheet.Cells(r, 12) = MetadataStr
                                        ' c advances here even though the value went to column 12.
                                        c = c + 1
                                        nCol = nCol + 1
                                    End If
                                Next

                            Next

                            ' Label rows 1 to 8 and the data block are auto-fitted separately, so
                            ' the long title in A1 is left out of the data widths.
                            objsheet.Range(objsheet.Cells(1, 1), objsheet.Cells(8, 1)).Columns.AutoFit()
                            objsheet.Range(objsheet.Cells(9, 1), objsheet.Cells(r, 12)).Columns.AutoFit()

                            c = 1
                            objsheet = Nothing

                        End If
                    Next

                    ' Reaching coll + 1 after the last indicator fills the bar to the maximum set
                    ' above.
                    goStatusBar.progressBar.Value = coll + 1
                Next

                TempView = Nothing

                Try
                    ' SaveAs uses exclusive access mode. The Finally block then saves and closes
                    ' every open workbook and shuts Excel, even if SaveAs fails.
                    objWrk.SaveAs(dir1, , , , , , Excel.XlSaveAsAccessMode.xlExclusive)
                Finally
                    objst = Nothing

                    For Each objWrk In objWB.Workbooks
                        objWrk.Save()
                        objWrk.Close(True)
                    Next

                    oEx.Close()
                    ' Clearing the flag stops the outer Finally from closing Excel a second time.
                    bExcelOpen = False
                End Try

            Catch objErr As Exception
                ' Errors after the file was chosen are shown here, and the culture is restored in
                ' the Finally block below.
                ShowErrorMessage(objErr)
            Finally
                oCurThread.CurrentCulture = oCurCulBackup
            End Try

        Catch objErr As Exception
            ShowErrorMessage(objErr)

        Finally
            ' Runs on every exit path, including a cancelled dialog. msSort is cleared, so a sort
            ' set by the caller applies to a single export only.
            goStatusBar.progressBar.Visible = False

            Me.Cursor = Cursors.Default
            msSort = ""
            If bExcelOpen Then oEx.Close()
        End Try
    End Sub

End Class
