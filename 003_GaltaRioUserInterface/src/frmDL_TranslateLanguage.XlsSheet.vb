' Exports a DataTable into an Excel worksheet laid out for translation work, as part of the
' translation form. The caller supplies worksheet and workbook objects that already exist. The
' sheet gets a header row of language names, then one row for each row of the table's default
' view. After formatting, the second column below the header is unlocked and the sheet is
' protected, so that column is where translated text can be typed.
#Region "Imports"

Imports System.Data.OleDb

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

#End Region

'****** Code Start ******
#Region "frmDL_TranslateLanguage"

Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

#Region "Private functions"


#Region "fillXLSSheet"
    ''' <summary>
    ''' Any exception is caught and shown through ShowErrorMessage, so the sheet may be left partly
    ''' filled.
    ''' </summary>
    Private Sub fillXLSSheet(ByRef xlWorksheet As Object, ByRef xlWorkbook As Object, ByRef DT As DataTable, ByVal sSheetName As String)
        Try

            Dim bFound As Boolean
            Dim arrCols() As String, arrColNames() As String, country As String
            Dim arr As Object, sItem1 As Object
            Dim iRow As Integer, iRows As Integer, iCols As Integer, iCell As Integer, iColCnt As Integer
            Dim iCol As Integer, iColHeaderRow As Integer
            Dim iCell1 As Integer, iSheetColumn As Integer
            Dim sItem As String
            Dim DV As DataView
            Dim iLottCol As Integer = 0, iItem1 As Integer, iItem2 As Integer
            '

            If sSheetName.ToUpper = "AREA_MAP_METADATA" Then

                ' The internal sheet name is replaced by its display name, and that display name
                ' becomes the worksheet tab name.
                sSheetName = msAreaMapMetadata_DisplayName

            End If

            xlWorksheet.Name = sSheetName
            ' Redefines palette slot 28 to the application's global color, so a cell given
            ' Font.ColorIndex 28 shows in that color.
            xlWorkbook.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

            ' Fill column names and Language names
            DV = DT.DefaultView

            ' Both arrays grow by one slot after each column, so they always end with one empty
            ' slot. For two columns, arrColNames becomes {col0, col1, ""} with UBound 2, which is
            ' why the later loops stop at UBound - 1.
            ReDim arrColNames(0)
            ReDim arrCols(0)

            With DV.Table

                For iCol = 0 To .Columns.Count - 1

                    iLottCol = iLottCol + 1

                    arrColNames(UBound(arrColNames)) = DV.Table.Columns(iCol).ColumnName

                    ' The first table column is labelled with the source language name and every
                    ' later column with the target language name.
                    If iLottCol = 1 Then
                        arrCols(UBound(arrCols)) = mSrcLngName
                    Else
                        arrCols(UBound(arrCols)) = gDL_trglng
                    End If

                    ReDim Preserve arrColNames(UBound(arrColNames) + 1)
                    ReDim Preserve arrCols(UBound(arrCols) + 1)

                Next

            End With

            With xlWorksheet

                'Column header
                iRow = iRow + 1
                ' iRow starts at 0, so the header is written to row 1 and data starts at row 2.
                iColHeaderRow = iRow
                iSheetColumn = 1

                For iCell = 0 To UBound(arrColNames) - 1

                    .Cells(iRow, iSheetColumn) = arrCols(iCell)
                    .Cells(iRow, iSheetColumn).Locked = True
                    iSheetColumn = iSheetColumn + 1

                Next

                ' ColorIndex 48 refers to the workbook's own palette; slot 28 is the only slot
                ' changed above.
                .Range(.Cells(iRow, 1), .Cells(iRow, iSheetColumn - 1)).Interior.ColorIndex = 48
                .Range(.Cells(iRow, 1), .Cells(iRow, iSheetColumn - 1)).Font.Bold = True

                .Range(.Cells(iRow, 1), .Cells(iRow, iSheetColumn - 1)).Interior.Pattern = Excel.XlPattern.xlPatternSolid
                .Range(.Cells(iRow, 1), .Cells(iRow, iSheetColumn - 1)).Font.Name = gsAppFontName
                .Range(.Cells(iRow, 1), .Cells(iRow, iSheetColumn - 1)).Font.Size = giAppFontSize + 2

                'Fill data values
                With DV

                    ' Each DataView row becomes one sheet row, keeping the view's order; an empty
                    ' view leaves only the header.
                    For iCell = 0 To .Count - 1

                        ' Data is filled right after the header.
                        iRow = iRow + 1
                        iSheetColumn = 1
                        For iCols = 0 To UBound(arrColNames) - 1

                            bFound = False

                            If (Not arr Is Nothing) Then
                                For iItem2 = 0 To UBound(arr)
                                    If InStr(1, arr(iItem2), arrColNames(iCols)) > 0 Then
                                        sItem1 = Split(arr(iItem2), "-")
                                        bFound = False
                                        If IsDBNull(.Item(iCell)(sItem1(1))) Then
                                            Exit For
                                        End If
                                        ' Highlight values that fall short in the translation language.
                                        bFound = .Item(iCell)(sItem1(1))
                                        Exit For
                                    End If
                                Next
                            End If

                            ' DBNull values are written as empty strings, so a missing translation
                            ' gives a blank cell.
                            sItem = IIf(IsDBNull(.Item(iCell)(arrColNames(iCols))), "", .Item(iCell)(arrColNames(iCols)))
                            xlWorksheet.Cells(iRow, iSheetColumn) = sItem

                            If bFound = True Then
                                xlWorksheet.Range(xlWorksheet.Cells(iRow, iSheetColumn), xlWorksheet.Cells(iRow, iSheetColumn)).Font.ColorIndex = 28
                            End If


                            iSheetColumn = iSheetColumn + 1

                        Next 'iCols


                    Next

                End With

                ' After the loops, iSheetColumn is one past the last filled column, so this range
                ' also covers one extra empty column.
                .Range(.Cells(iColHeaderRow, 1), .Cells(iRow, iSheetColumn)).Columns.ColumnWidth = 100
                .Range(.Cells(iColHeaderRow, 1), .Cells(iRow, iSheetColumn)).Columns.WrapText = True
                .Range(.Cells(iColHeaderRow, 1), .Cells(iRow, iSheetColumn)).Font.Name = gsAppFontName
                .Range(.Cells(iColHeaderRow, 1), .Cells(iRow, iSheetColumn)).Font.Size = giAppFontSize

                ' Unlocked cells
                .Range(.Cells(2, 2), .Cells(iRow, 2)).Locked = False

            End With

            ' Cells not unlocked keep Excel's default locked state. The three True arguments allow
            ' formatting of cells, columns and rows on the protected sheet, while locked contents
            ' stay read-only.
            xlWorksheet.Protect(, , , , , True, True, True)


        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

#End Region ' fillXLSSheet

#End Region

End Class

#End Region
