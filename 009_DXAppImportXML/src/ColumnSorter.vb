' Orders ListView rows by the text of one subitem column, and is meant to be used as a ListView's
' item sorter. The sort order and the column are fixed when the sorter is constructed, so a new
' sorter is needed for each change of order or column.
Option Strict Off
Option Explicit On

Public Class ColumnSorter
	Implements IComparer

	Private m_SortOrder As SortOrder
	Private m_CurrentColumn As Integer

	Public Sub New(ByVal p_SortOrder As SortOrder, ByVal p_Column As Integer)
		m_SortOrder = p_SortOrder
		m_CurrentColumn = p_Column
	End Sub

	Public Function Compare(ByVal p_Actual As Object, ByVal p_Desried As Object) As Integer Implements IComparer.Compare

		Dim liReturnValue As Integer
		Try
			If m_SortOrder = SortOrder.Ascending Then
				If TypeOf p_Actual Is ListViewItem Then
					liReturnValue = String.Compare(CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text, CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text)
				End If
			Else
				If TypeOf p_Actual Is ListViewItem Then
					' Descending swaps the two operands, which reverses the String.Compare result
					' instead of negating it.
					liReturnValue = String.Compare(CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text, CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text)
				End If
			End If
			Return liReturnValue
		Catch ex As Exception

		End Try

	End Function

End Class
