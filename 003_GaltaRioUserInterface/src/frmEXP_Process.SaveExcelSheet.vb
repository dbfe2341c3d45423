' Writes one indicator-unit block of export data into a prepared Excel worksheet through
' late-bound COM objects, then formats, optionally sorts, saves and records it. Cells in the data
' columns are first set to text format, the data array is written into columns 1 to 12 from row
' 11, and the range is sorted using the keys listed in AppGeneral.gsEXP_Sort. When each block gets
' its own workbook, the file name is added to msExcelFiles, and UpdateListView is called with the
' result.
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.DataObjects
Imports GaltaRio.Lib.DI_LibDAL.Queries
Imports GaltaRio.Lib.DI_LibDAL.UserInterface
Imports GaltaRio.Lib.DI_LibDAL.Utility

Partial Public Class frmEXP_Process
	Inherits RTLForm


#Region "Excel Export - Save Excel Sheet"

	Private Sub SaveExcelSheet(ByRef oExlWB As Object, ByRef oExlSheet As Object, ByVal ArrData As Object, ByVal iIUCount As Integer, ByVal sCurIndName As String, ByVal sCurUnitName As String)

		Dim sSheetFileName As String = ""
		Dim oRange As Object

		Dim iRow As Integer
		' Data rows start at row 11, so with iIUCount = 5 the last row addressed is 16.
		iRow = 11 + iIUCount

		'Data Value
		Try
			' Text format is applied before the values are written so Excel keeps them as entered;
			' any failure in these three steps is ignored.
			oExlSheet.range(oExlSheet.cells(11, 4), oExlSheet.cells(iRow, 4)).numberformat = "@"
		Catch ex As Exception
		End Try

		'Time Period
		Try
			oRange = oExlSheet.Range(oExlSheet.Cells(11, 1), oExlSheet.Cells(11 + iIUCount, 1))
			oRange.NumberFormat = "@"
		Catch ex As Exception
		End Try

		'Area ID
		Try
			oExlSheet.Range(oExlSheet.Cells(11, 2), oExlSheet.Cells(iRow, 2)).NumberFormat = "@"
		Catch ex As Exception
		End Try

		oRange = oExlSheet.Range(oExlSheet.Cells(11, 1), oExlSheet.Cells(11 + iIUCount, 12))
		oRange.Value = ArrData

		'Sort
		If AppGeneral.gsEXP_Sort.Length > 0 Then

			Dim str() As String
			' For example, "TimePeriod,Area_ID desc" yields two keys: column 1 ascending and
			' column 2 descending.
			str = Split(AppGeneral.gsEXP_Sort, ",")

			Dim sKey As Object = New Object(UBound(str)) {}
			Dim sOrder As Object = New Object(UBound(str)) {}
			Dim Order As Object
			Dim Key As Object


			For i As Integer = 0 To UBound(str)

				Order = Excel.XlSortOrder.xlAscending
				' A name not matched below leaves the key as Type.Missing.
				Key = Type.Missing

				' The sort keys are lowered here, so the Case labels are lowered too for the
				' comparison.
				str(i) = Replace(str(i).ToLower, " asc", "")

				If InStr(1, str(i).ToLower, "desc") > 0 Then
					Order = Excel.XlSortOrder.xlDescending
					str(i) = Replace(str(i).ToLower, " desc", "")
				End If

				Select Case str(i).ToLower
					Case "TimePeriod".ToLower
						Key = oExlSheet.Range(oExlSheet.Cells(11, 1), oExlSheet.Cells(iRow, 1))

					Case "Area_ID".ToLower
						Key = oExlSheet.Range(oExlSheet.Cells(11, 2), oExlSheet.Cells(iRow, 2))

					Case "Area_Name".ToLower
						Key = oExlSheet.Range(oExlSheet.Cells(11, 3), oExlSheet.Cells(iRow, 3))

					Case "Data_Value".ToLower
						Key = oExlSheet.Range(oExlSheet.Cells(11, 4), oExlSheet.Cells(iRow, 4))

					Case "Subgroup_Val".ToLower
						Key = oExlSheet.Range(oExlSheet.Cells(11, 5), oExlSheet.Cells(iRow, 5))

					Case "IC_Name".ToLower
						Key = oExlSheet.Range(oExlSheet.Cells(11, 6), oExlSheet.Cells(iRow, 6))

				End Select

				sKey(i) = Key
				sOrder(i) = Order

			Next

			'Sorting Data
			If UBound(str) = 0 Then
				oRange.Sort(Key1:=sKey(0), Order1:=sOrder(0), Header:=Excel.XlYesNoGuess.xlGuess, _
					OrderCustom:=1, MatchCase:=False, Orientation:=Excel.XlSortOrientation.xlTopToBottom, _
					DataOption1:=Excel.XlSortDataOption.xlSortNormal)
			End If

			If UBound(str) = 1 Then
				oRange.Sort(Key1:=sKey(0), Order1:=sOrder(0), Key2:=sKey(1), Order2:=sOrder(1), _
					Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
					Orientation:=Excel.XlSortOrientation.xlTopToBottom, _
					DataOption1:=Excel.XlSortDataOption.xlSortNormal)
			End If

			' With three to six entries only the first three keys are passed; seven or more
			' entries produce no sort.
			If UBound(str) = 2 Or UBound(str) = 3 Or UBound(str) = 4 Or UBound(str) = 5 Then
				oRange.Sort(Key1:=sKey(0), Order1:=sOrder(0), Key2:=sKey(1), Order2:=sOrder(1), _
					Key3:=sKey(2), Order3:=sOrder(2), Header:=Excel.XlYesNoGuess.xlGuess, _
					OrderCustom:=1, MatchCase:=False, Orientation:=Excel.XlSortOrientation.xlTopToBottom, _
					DataOption1:=Excel.XlSortDataOption.xlSortNormal)
			End If

		End If

		' To apply font size to the data range
		oRange = oExlSheet.Range(oExlSheet.Cells(9, 1), oExlSheet.Cells(11 + iIUCount, 12))
		oRange.Font.Size = AppGeneral.giAppFontSize
		oRange.Columns.AutoFit()

		'Save Individual Sheets
		oExlWB.Save()

		If Not AppGeneral.gbExp_OneWorkbook Then

			' The file name is built only when each block is saved separately; otherwise an empty
			' name is passed to UpdateListView.
			sSheetFileName = "Data_" & MakeValidFileName(sCurIndName) & "_" & MakeValidFileName(sCurUnitName) & ".xls"

			' File names are joined with sDelimiter, with no leading delimiter before the first.
			If msExcelFiles.Length > 0 Then
				msExcelFiles = msExcelFiles & sDelimiter & sSheetFileName
			Else
				msExcelFiles = sSheetFileName
			End If

		End If

		UpdateListView(sCurIndName, sCurUnitName, sSheetFileName)

	End Sub

#End Region

End Class
