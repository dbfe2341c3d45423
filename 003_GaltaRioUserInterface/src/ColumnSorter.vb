' Compares two ListViewItems by the text of one subitem column so a ListView can sort on that
' column. The sort direction and the column index are fixed when the sorter is built, and any
' value other than Ascending, including None, sorts descending.
Imports System.Collections

Public Class ColumnSorter
    Implements IComparer

    Private m_SortOrder As SortOrder
    Private m_CurrentColumn As Integer

    Public Sub New(ByVal p_SortOrder As SortOrder, ByVal p_Column As Integer)
        m_SortOrder = p_SortOrder
        m_CurrentColumn = p_Column
    End Sub

    Public Function Compare(ByVal p_Actual As Object, ByVal p_Desried As Object) As Integer Implements IComparer.Compare
        Dim intReturn As Integer
        Try
            If m_SortOrder = SortOrder.Ascending Then
                If TypeOf (p_Actual) Is ListViewItem Then
                    intReturn = String.Compare(CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text, _
                        CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text)
                End If
            Else
                ' Descending order swaps the two arguments instead of negating the result.
                If TypeOf (p_Actual) Is ListViewItem Then
                    intReturn = String.Compare(CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text, _
                        CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text)
                End If
            End If
        Catch ex As Exception
        End Try
        ' If the first object is not a ListViewItem, the result stays 0. If the second cannot be
        ' cast or the column index is out of range, the exception is swallowed and 0 is returned,
        ' so such pairs compare as equal.
        Return intReturn
    End Function
End Class
