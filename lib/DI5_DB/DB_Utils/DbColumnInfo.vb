' Holds a database column's name and size, empty and zero unless given to the constructor.
Namespace DB_Utils
Public Class DbColumnInfo
	Public ColumnName As String = String.Empty
	Public ColumnSize As Long = 0
	Public Sub New()
	End Sub

	Public Sub New(ByVal columnNameValue As String, ByVal columnSizeValue As Long)
		Me.ColumnName = columnNameValue
		Me.ColumnSize = columnSizeValue
	End Sub
End Class
End Namespace
