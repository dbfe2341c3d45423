' Shared state for a database conversion run (template file, map folder, log path, source and
' destination database settings) lives in this module, with small helpers around it. DBSettings
' turns a full file path into a Jet OLE DB connection string and tests it by opening a connection.
' ValueDescriptionPair pairs display text with a data value for list controls.
Imports System.Data.OleDb
Imports JRO
Imports ADOX
Imports ADODB
Imports System.Runtime.InteropServices
Imports System.IO

Module modMain
    Friend Enum WizSteps
        Information = 0
        Progress = 1
        Subgroup = 2
    End Enum
    Public Function GetTableName(ByRef Value As String) As String
        ' Returns the text between the first "[" and the first "]". For "x [Orders] y", nPos is 3
        ' and "]" is at 10, so Mid takes 6 characters from position 4, giving "Orders". With no
        ' "]", the length is negative and Mid throws.
        Dim nPos As Integer = InStr(1, Value, "[")
        Return Mid(Value, nPos + 1, InStr(1, Value, "]") - nPos - 1)
    End Function
    Public Function isTableExist(ByVal TableName As String, ByRef Connection As OleDbConnection) As Boolean
        ' Connection must already be open; a closed connection makes ExecuteScalar throw, which
        ' the Catch turns into False.
        Dim oComm As New OleDbCommand(("Select count(*) from " & TableName), Connection)
        Try
            Dim nCount As Integer = CType(oComm.ExecuteScalar, Integer)
            ' Any answer, even a count of zero, means the table exists; any failing query gives False.
            Return nCount >= 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend g_TemplateFile As String 'Template file
    Friend g_MapFolder As String 'Folder for the map.
    Public Sub WriteToLog(ByVal value As String)
        Dim SW As StreamWriter
        ' m_LogFileName must be set first. AppendText creates the file if it is missing, and each
        ' call closes it so every line is written at once.
        SW = File.AppendText(m_LogFileName)
        SW.WriteLine(value)
        SW.Flush()
        SW.Close()
        SW = Nothing
    End Sub

    Public Function RecordAffected(ByVal value As Integer) As Integer
        ' Rounds down to a multiple of 100: 257 becomes 200, and -57 becomes -100 because Int
        ' floors.
        Return CInt(Int(value / 100)) * 100
    End Function

    Friend m_LogFileName As String
    Friend g_SourceDb As DBSettings
    Friend g_DestinationDb As DBSettings
End Module

Friend Structure DBSettings
    Public FileNameWPath As String 'Include complete path
    Public ReadOnly Property FileName() As String
        Get
            Return System.IO.Path.GetFileName(FileNameWPath)
        End Get
    End Property
    Public ReadOnly Property FileNameWOExtension() As String
        Get
            Return System.IO.Path.GetFileNameWithoutExtension(FileNameWPath)
        End Get
    End Property
    Public Function getConnectionString() As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;User ID='admin';Data Source='" & Me.FileNameWPath & "';Jet OLEDB:database password='DB_PASSWORD_PLACEHOLDER'"
    End Function

    Public Function isValidConnection() As Boolean
        Dim VConnection As OleDb.OleDbConnection
        Try
            ' Opens and closes a connection only; any failure, such as a missing file, gives
            ' False.
            VConnection = New OleDb.OleDbConnection(Me.getConnectionString)
            VConnection.Open()
            VConnection.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            If VConnection IsNot Nothing Then VConnection.Dispose()
        End Try
    End Function
End Structure

Public Class ValueDescriptionPair
        Public Text As String
        Public ItemData As Object
        ' initialiser
        Sub New(ByVal NewText As String, ByVal NewItemData As Object)
            Text = NewText
            ItemData = NewItemData
        End Sub
        ' this Function is required for the list object to show the text in the list
        ' when you do .ToString
        Overrides Function ToString() As String
            Return Text
        End Function
    End Class
