''' <summary>
''' Records one table upload failure and the exception it raised.
''' </summary>
Public Class UploadError
    Public TableName As String
    Public Errors As Exception
    Public Occurance As String
End Class
