' Event handlers for the mapping form keep two pairs of side-by-side grids, one for columns and
' one for rows, in step with the tables behind them. When an element is chosen in the
' import-mapping list, its text goes into the mapped table and the bind table at the stored row
' and column, and its type goes into the type table at the same position. Checkboxes switch each
' right-hand grid between the mapped table and the bind table. The shared form fields
' msTableIndex, miMapRowNum, miMapColNum and msInvokedBY pick which table set and cell are
' touched.
#Region "Imports"
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Globalization
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports MICS_Common_Utilities
#End Region

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region "Declarations"

#Region "DataTables"

#Region "DataTable for Mapping Section columns"
    ' array will have number of elements equal to number the number of tables in the DES file.

#End Region

#Region "DataTables for Binding Ultra Grid Columns"
#End Region

#End Region

#End Region

#Region "Controls"

#End Region

#Region "Grid Initialize Row"

    Private Sub moUGrid_Col2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridCol2.InitializeRow
        ' Cell text is trimmed only while the grid shows the bind table; when bound to the mapped
        ' table, cells keep their full text.
        If CType(ucUGridCol2.DataSource, DataTable).TableName = BindColTblName Then
            For i As Integer = 0 To e.Row.Cells.Count - 1
                Dim s() As String = Split(e.Row.Cells(i).Value.ToString(), ControlChars.NewLine)
                If s.Length >= 1 Then
                    Dim val As String = ""
                    For j As Integer = 0 To s.Length - 1
                        ' Each line keeps only the part before the first delimiter, and the lines
                        ' are joined with no separator, so "A;x" and "B;y" on two lines become
                        ' "AB" if delimiter were ";".
                        val = val & Split(s(j), delimiter)(0)
                    Next
                    e.Row.Cells(i).Value = val
                End If
            Next
        End If

        ' Copies this row's height to the matching left-grid row so both grids stay aligned; the
        ' left grid needs a row at the same index.
        ucUGridCol1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub

    Private Sub moUGrid_Row2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridRow2.InitializeRow
        ' Same trimming as the column grid, applied to the bind table for rows.
        If CType(ucUGridRow2.DataSource, DataTable).TableName = BindRowTblName Then
            For i As Integer = 0 To e.Row.Cells.Count - 1
                Dim s() As String = Split(e.Row.Cells(i).Value.ToString(), ControlChars.NewLine)
                If s.Length >= 1 Then
                    Dim val As String = ""
                    For j As Integer = 0 To s.Length - 1
                        val = val & Split(s(j), delimiter)(0)
                    Next
                    e.Row.Cells(i).Value = val
                End If
            Next

        End If

        ' Keeps the left row grid aligned with this row's height.
        ucUGridRow1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub

    Private Sub moUGrid_SPO_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridSPO.InitializeRow
        Dim iRowIndex As Integer = e.Row.Index
        Dim iColCount As Integer = moMappedDT_Rows(CInt(msTableIndex)).Columns.Count

        ' Rows at or past the row count of the current column mapping table get right-aligned
        ' cells from the row table's column count onward; with 3 mapped rows and 2 columns, row
        ' index 3 aligns cells 2 and up.
        If iRowIndex >= moMappedDT_Cols(CInt(msTableIndex)).Rows.Count Then
            For iCount As Integer = iColCount To e.Row.Cells.Count - 1
                e.Row.Cells(iCount).Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            Next
        End If
    End Sub

#End Region

#Region "Form handles List view Item Selected"
    ' Updates the cell values 
    ' Apply Mapping updates the List view elements to Mapped Elements DT for those columns whose data is changed 

    Private Sub moFrmImportMapping_ApplyMapping(ByVal sText As String, ByVal sElementType As String) Handles moFrmImportMapping.ApplyMapping
        ' The text comes from the element list. The cell double-clicked in the left grid gives the
        ' position written in the mapped, bind and type tables, so all three must have the same
        ' shape.
        Dim iRowIndex As Integer
        Dim iColIndex As Integer
        Dim oEleType_DT As DataTable

        ' Empty element text changes nothing.
        If sText.Length = 0 Then Exit Sub
        ' "COLS" selects the column tables and grids; any other value uses the row side.
        If msInvokedBY = "COLS" Then

            iRowIndex = miMapRowNum
            iColIndex = miMapColNum

            oEleType_DT = moMapTypeDT_Cols(CInt(msTableIndex))

            moMappedDT_Cols(CInt(msTableIndex)).Rows(iRowIndex)(iColIndex) = sText
            moMappedDT_Cols(CInt(msTableIndex)).AcceptChanges()

            moBindColsDT.Rows(iRowIndex)(iColIndex) = sText
            moBindColsDT.AcceptChanges()
            ucUGridCol2.Refresh()
            ucUGridCol1.Refresh()
            ' The new text may change the row's height, so the left grid copies it after both
            ' refresh.
            ucUGridCol1.Rows(iRowIndex).Height = ucUGridCol2.Rows(iRowIndex).Height
        Else

            iRowIndex = miMapRowNum
            iColIndex = miMapColNum

            oEleType_DT = moMapTypeDT_Rows(CInt(msTableIndex))

            moMappedDT_Rows(CInt(msTableIndex)).Rows(iRowIndex)(iColIndex) = sText
            moMappedDT_Rows(CInt(msTableIndex)).AcceptChanges()

            moBindRowsDT.Rows(iRowIndex)(iColIndex) = sText
            moBindRowsDT.AcceptChanges()

            ucUGridRow2.Refresh()
            ucUGridRow1.Refresh()
            ' Realigns the left row grid after the refresh.
            ucUGridRow1.Rows(iRowIndex).Height = ucUGridRow2.Rows(iRowIndex).Height
        End If

        ' The element type goes at the same position in the type table of the chosen side, so each
        ' mapped text and its type stay paired.
        oEleType_DT.Rows(iRowIndex)(iColIndex) = sElementType
        oEleType_DT.AcceptChanges()

    End Sub

    Private Sub chk_ColGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkColGid.CheckedChanged
        If chkColGid.Checked = True Then
            ' Checked shows the untrimmed mapped text; unchecked shows the bind table, whose cells
            ' InitializeRow trims.
            Me.ucUGridCol2.DataSource = moMappedDT_Cols(CInt(msTableIndex))
        Else
            Me.ucUGridCol2.DataSource = moBindColsDT
        End If
    End Sub

    Private Sub chk_rowGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk1.CheckedChanged
        If chk1.Checked = True Then
            ' Same switch for the row grid, driven by chk1.
            Me.ucUGridRow2.DataSource = moMappedDT_Rows(CInt(msTableIndex))
        Else
            Me.ucUGridRow2.DataSource = moBindRowsDT
        End If

    End Sub
#End Region

#Region "Generates Final DES file"
    Private Sub Finish_Mapping()
        ' Finishing the mapping consists only of generating the DES output.
        generateDES()
    End Sub

#End Region

End Class
