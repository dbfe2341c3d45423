' Grid and validation handlers for the data-entry form. After a grid row is edited, its fourth
' cell is rewritten through SetDecimal. A sort change raises the mbSort flag. The Validate button
' flags each source row whose numeric Data falls outside its Min_Value to Max_Value range. Option
' Strict Off lets the Object-typed column values be compared directly.
Option Strict Off
Option Explicit On 

Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Utility

Imports System
Imports Microsoft.Office.Interop

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Structure
Imports GaltaRio.Lib.DI_LibDAL.DBase
Imports System.Globalization.CultureInfo
Imports GaltaRio.Lib.DI_LibDAL.WAO
Imports GaltaRio.Lib.DI_LibBAL.UICtrls
Imports GaltaRio.Lib.DI_LibBAL.DataIntegrity
Imports System.Data.OleDb
Imports Infragistics.Documents.Excel

Partial Public Class FrmDE_DataEntry
	Inherits RTLForm

#Region " Code Added for Data Validation "

	Private Sub UltraGrid_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGrid.AfterRowUpdate
		' Cells are indexed by position, so index 3 is the fourth column; an empty cell is left as
		' it is rather than passed to SetDecimal.
		If e.Row.Cells(3).Text.Length = 0 Then
			Return
		End If
		e.Row.Cells(3).Value = SetDecimal(e.Row.Cells(3).Text)
	End Sub

	Private Sub UltraGrid_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles UltraGrid.AfterSortChange
		Me.mbSort = True
	End Sub

	Private Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click
		Try
			Me.Cursor = Cursors.WaitCursor
			' Validate ends True only for an out-of-range value; rows with null Data, Min_Value or
			' Max_Value keep whatever Validate held before.
			For Each oDR As DataRow In Me.mDT_Source.Rows
				If Not IsDBNull(oDR("Data")) Then
					If IsNumeric(oDR("Data")) Then
						If Not IsDBNull(oDR("Max_Value")) Then
							If Not IsDBNull(oDR("Min_Value")) Then
								' A 0 to 0 range counts as no limit, so the row is never flagged;
								' with Min 1 and Max 10, Data 12 gives True while Data 10 gives
								' False.
								If (oDR("Min_Value") = 0 And oDR("Max_Value") = 0) Then
									oDR("Validate") = False
								ElseIf (oDR("Min_Value") <= oDR("Data")) And (oDR("Data") <= oDR("Max_Value")) Then
									oDR("Validate") = False
								Else
									oDR("Validate") = True
								End If
							End If
						End If
					Else
						' Non-numeric Data is cleared rather than flagged.
						oDR("Validate") = False
					End If
				End If
			Next
		Catch ex As Exception
			AppGeneral.ShowErrorMessage(ex)
		Finally
			Me.Cursor = Cursors.Default
		End Try
	End Sub

#End Region

End Class
