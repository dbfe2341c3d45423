''' <summary>A text column of the template database and its maximum length (DbColumnInfoFactory).</summary>
Public Class DbColumnInfo
    Public ReadOnly ColumnName As String
    Public ReadOnly ColumnSize As Long

    Public Sub New(ByVal sColumnName As String, ByVal lColumnSize As Long)
        ColumnName = sColumnName
        ColumnSize = lColumnSize
    End Sub
End Class
