' Wraps one ODBC connection, opened when the object is built, and runs plain SQL text on it,
' returning a DataSet, a DataView, a single value, a reader or an affected-row count. Each execute
' method makes a new OdbcCommand and passes it to PrepareCommand, which binds it to the shared
' connection as a text command. Every command except the reader's is disposed once the call ends.
' The constructor must succeed before any call, and Dispose closes the connection for good.
Imports System.Data.Odbc


Public Class Database

    Implements IDisposable

    ''' <summary>
    ''' The one connection, opened in the constructor and used by every command; GetConnection
    ''' returns this same object.
    ''' </summary>
    Private m_Conn As OdbcConnection

    Public Enum DBServerType
        SQL_Server
        MS_ACCESS
        ORACLE
        MY_SQL
    End Enum

    Public Sub New(ByVal p_DbName As String, ByVal p_Password As String, ByVal p_ServerType As DBServerType, _
        Optional ByVal p_ServerName As String = "", Optional ByVal p_UserName As String = "")

        Try

            m_Conn = New OdbcConnection(GetConnectionString(p_ServerType, p_DbName, p_Password, p_ServerName, p_UserName))

            m_Conn.Open()
        Catch ex As Exception

            ' Only the message and the caught exception's own InnerException are carried over, not
            ' the caught exception itself.
            Throw New ApplicationException(ex.Message, ex.InnerException)
        End Try


    End Sub
    Public Shared Function GetConnectionString(ByVal p_ServerType As DBServerType, ByVal p_DbName As String, ByVal p_Password As String, _
   Optional ByVal p_ServerName As String = "", Optional ByVal p_UserName As String = "") As String

        ' For a value outside the four listed cases no Return runs, so the function returns
        ' Nothing.
        Select Case p_ServerType
            Case DBServerType.MS_ACCESS

                ' The user is fixed to Admin and p_DbName is used as Dbq; p_ServerName and
                ' p_UserName are ignored here.
                Return "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & p_DbName & _
                    ";Uid=Admin;Pwd=" & p_Password & ";"

            Case DBServerType.MY_SQL
                Return "DRIVER={MySQL ODBC 3.51 Driver};" & _
                    "SERVER=" & p_ServerName & ";" & _
                    "DATABASE=" & p_DbName & ";" & _
                    "UID=" & p_UserName & ";" & _
                    "PASSWORD=" & p_Password & ";" & _
                    "OPTION=3;"

            Case DBServerType.ORACLE

                ' Server and database are joined with a dot, so server "srv" and database "orcl"
                ' give Server=srv.orcl.
                Return "Driver={Microsoft ODBC for Oracle};Server=" & p_ServerName & "." & p_DbName & ";Uid=" & p_UserName & ";Pwd=" & p_Password & ";"

            Case DBServerType.SQL_Server

                Return "Driver={SQL Server};Server=" & p_ServerName & ";Database=" & p_DbName & ";Uid=" & p_UserName & ";Pwd=" & p_Password & ";Pooling=true;"

        End Select

    End Function
    Public Sub Dispose() Implements IDisposable.Dispose

        With m_Conn
            If .State <> ConnectionState.Closed Then
                .Close()
            End If
            .Dispose()
            ' Asks ODBC to free its pooled environment handle now that this connection is closed.
            OdbcConnection.ReleaseObjectPool()
        End With

        GC.Collect()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ExecuteDataset(ByVal Query As String) As DataSet

        Dim l_Command As New OdbcCommand
        Dim da As OdbcDataAdapter
        Dim p_DataSet As New DataSet

        PrepareCommand(l_Command, Query)
        da = New OdbcDataAdapter(l_Command)
        ' The connection is already open, so Fill leaves it open; the result lands in the
        ' DataSet's first table.
        da.Fill(p_DataSet)
        l_Command.Parameters.Clear()
        l_Command.Dispose()

        Return p_DataSet.Copy

    End Function
    
    ''' <summary>
    ''' Errors from the query reach the caller; Nothing is returned only when the query gives no
    ''' row or a null value.
    ''' </summary>
    Public Function ExecuteScalar(ByVal query As String) As Object

        Dim p_Command As New OdbcCommand
        Dim p_Scalar As Object

        PrepareCommand(p_Command, query)

        Try
            ' Returns the first column of the first row of the result.
            p_Scalar = p_Command.ExecuteScalar
        Catch ex As OdbcException
            Dim strErrorText As String
            strErrorText = ex.Message
            p_Command.Dispose()
            Throw
        End Try

        p_Command.Parameters.Clear()
        p_Command.Dispose()

        Return p_Scalar

    End Function

    ''' <summary>
    ''' The command is not disposed because the reader still uses it. The caller owns the reader
    ''' and must close it. With CommandBehavior.CloseConnection, closing it also closes the
    ''' shared connection. An OdbcException reaches the caller.
    ''' </summary>
    Public Function ExecuteReader(ByVal query As String, Optional ByVal p_CommandBehaviour As CommandBehavior = CommandBehavior.Default) As OdbcDataReader

        Dim p_Command As New OdbcCommand
        Dim p_Reader As OdbcDataReader

        PrepareCommand(p_Command, query)

        Try
            p_Reader = p_Command.ExecuteReader(p_CommandBehaviour)
        Catch ex As OdbcException
            Dim strErrorText As String
            strErrorText = ex.Message
            p_Command.Dispose()
            Throw
        End Try

        ' The reader still depends on the command, so only its parameters are cleared.
        p_Command.Parameters.Clear()

        Return p_Reader

    End Function
    Public Function ExtractDataView(ByVal query As String) As DataView

        Dim p_DataSet As DataSet = ExecuteDataset(query)
        Dim p_dataView As DataView

        With p_DataSet
            ' Tables(0) is read, so a query that returns no result set has no table and throws
            ' here. The table is copied so the view survives disposing the DataSet.
            p_dataView = .Tables(0).Copy.DefaultView
            .Dispose()
        End With

        Return p_dataView

    End Function

    ''' <summary>
    ''' Errors from the statement reach the caller.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal query As String) As Integer

        Dim p_Rows As Integer
        Dim p_Command As New OdbcCommand
        Try

            
            PrepareCommand(p_Command, query)

            ' Gives the row count the driver reports for the statement.
            p_Rows = p_Command.ExecuteNonQuery

            p_Command.Parameters.Clear()

        Finally
            ' Runs even when the statement throws, so the command is released either way.
            p_Command.Dispose()
        End Try

        Return p_Rows

    End Function
    ''' <summary>
    ''' Closing or disposing the returned connection leaves every later execute call without an open
    ''' connection.
    ''' </summary>
    Public Function GetConnection() As OdbcConnection

        Return m_Conn

    End Function


    Private Sub PrepareCommand(ByVal command As OdbcCommand, ByVal Query As String, Optional ByVal commandParameters() As Odbc.OdbcParameter = Nothing)

        command.Connection = Me.m_Conn
        command.CommandText = Query
        command.CommandType = CommandType.Text

        If Not commandParameters Is Nothing Then AttachParameters(command, commandParameters)

    End Sub
    Private Sub AttachParameters(ByVal command As OdbcCommand, ByVal commandParameters() As OdbcParameter)

        For Each p As OdbcParameter In commandParameters
            If ((p.Direction = ParameterDirection.InputOutput) And (p.Value Is Nothing)) Then
                p.Value = Nothing
            End If
            ' Parameters are added in array order; ODBC binds them by position to the ? markers in
            ' the query.
            command.Parameters.Add(p)
        Next

    End Sub


End Class
