Option Strict Off
Option Explicit On

Partial Public Class clsMapping

    ''' <summary>
    ''' Reads the notes sheet below its header row: column 1 series code, 2 area ID, 3 time period,
    ''' 4 the note. Each note goes to the data values of this workbook that match its filled
    ''' columns, and the notes are then written to the database.
    ''' </summary>
    Private Shared Sub ReadFootnotesFrmExcel(ByRef xlAPP As Object, ByRef xlWorkbook As Object, ByRef oExlSheet As Object, ByVal sLastRow As String, ByVal sLastCol As String)
        Dim arrTempData As Array
        Dim irow As Integer
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            arrTempData = oExlSheet.Range(oExlSheet.Cells(2, 1), oExlSheet.Cells(sLastRow, 4)).Value
            For irow = arrTempData.GetLowerBound(0) To arrTempData.GetUpperBound(0)
                If Not IsNothing(arrTempData.GetValue(irow, 4)) Then
                    UpdateFootnotesInTempTbl(CellText(arrTempData, irow, 1), CellText(arrTempData, irow, 2), CellText(arrTempData, irow, 3), arrTempData.GetValue(irow, 4).ToString)
                End If
            Next
            UpdateFootnotesInDatabase()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    Private Shared Function CellText(ByVal arrTempData As Array, ByVal irow As Integer, ByVal iCol As Integer) As String
        If IsNothing(arrTempData.GetValue(irow, iCol)) Then
            Return ""
        End If
        Return arrTempData.GetValue(irow, iCol).ToString
    End Function

End Class
