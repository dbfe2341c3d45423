' Wraps one open ODBC connection and runs text queries against it. The connection string is chosen
' by server type. Every query method passes its command through prepareCommand, which binds the
' shared connection. The object must therefore be constructed successfully before any query, and
' disposed after the last one. Results come back as a detached DataSet copy, a DataView, a scalar,
' an affected-row count or a live reader.
Imports System.Data.Odbc
Imports System.Runtime.InteropServices

Public Class Database
    Implements IDisposable

    Public Enum eDBServerType
        SQL_Server
        MS_ACCESS
        ORACLE
        MY_SQL
    End Enum

    Private mCnn As OdbcConnection

    Public Sub New(ByVal sDbName As String, ByVal sPassword As String, ByVal eServerType As eDBServerType, Optional ByVal sServerName As String = "", Optional ByVal sUserName As String = "")
        Try
            ' The connection opens immediately. A failure here is rethrown as an
            ' ApplicationException that carries the original message and that exception's inner
            ' exception.
            mCnn = New OdbcConnection(getConnectionString(eServerType, sDbName, sPassword, sServerName, sUserName))
            mCnn.Open()
        Catch oException As Exception
            Throw New ApplicationException(oException.Message, oException.InnerException)
        End Try
    End Sub

    Public Overloads Shared Function getConnectionString(ByVal eServerType As eDBServerType, _
                                                 ByVal sDbName As String, _
                                                 ByVal sPassword As String, _
                                                 Optional ByVal sServerName As String = "", _
                                                 Optional ByVal sUserName As String = "") As String
        ' An eServerType outside the four cases matches no branch, so the function returns
        ' Nothing.
        Select Case eServerType
            Case eDBServerType.MS_ACCESS
                Return "Driver={Microsoft Access Driver (*.mdb)};" & "Dbq=" & sDbName & ";Uid=Admin;Pwd=" & sPassword & ";"
            Case eDBServerType.MY_SQL
                Return "DRIVER={MySQL ODBC 3.51 Driver};SERVER=" & sServerName & ";DATABASE=" & sDbName & ";UID=" & sUserName & ";PASSWORD=" & sPassword & ";OPTION=3;"
            Case eDBServerType.ORACLE
                ' For Oracle, the server name and the database name are joined with a dot into a
                ' single Server value.
                Return "Driver={Microsoft ODBC for Oracle};Server=" & sServerName & "." & sDbName & ";Uid=" & sUserName & ";Pwd=" & sPassword & ";"
            Case eDBServerType.SQL_Server
                Return "Driver={SQL Server};Server=" & sServerName & ";Database=" & sDbName & ";Uid=" & sUserName & _
                ";Pwd=" & sPassword & ";Pooling=true;"
        End Select
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose

        ' the connection
        With mCnn
            If .State <> ConnectionState.Closed Then
                .Close()
            End If
            .Dispose()
        End With
        ' After the connection is closed and disposed, the ODBC connection pool is released and a
        ' full garbage collection is forced, so disposing is comparatively costly.
        OdbcConnection.ReleaseObjectPool()
        GC.Collect()
        GC.SuppressFinalize(Me)

    End Sub

    Public Function ExecuteDataset(ByVal Query As String) As DataSet
        Dim cmd As New OdbcCommand
        prepareCommand(cmd, Query)
        Dim da As New OdbcDataAdapter(cmd)
        Dim ds As New DataSet()
        Try
            da.Fill(ds)
        Finally
            cmd.Parameters.Clear()
            cmd.Dispose()
            da.Dispose()
        End Try
        ' Returns a copy of the filled set. The command and adapter are disposed by this point,
        ' and if Fill throws they are still cleaned up before the exception reaches the caller.
        Return ds.Copy
    End Function

    Public Function ExecuteScalar(ByVal query As String) As Object
        Dim cmd As New OdbcCommand
        Dim obj As Object
        prepareCommand(cmd, query)
        Try
            ' An OdbcException is passed on to the caller.
            obj = cmd.ExecuteScalar
        Catch oException As OdbcException
            Dim sEx = oException.Message
            Throw
        Finally
            cmd.Parameters.Clear()
            cmd.Dispose()
        End Try
        Return obj

    End Function

    Public Function ExecuteReader(ByVal query As String, Optional ByVal p_CommandBehaviour As CommandBehavior = CommandBehavior.Default) As OdbcDataReader
        Dim cmd As New OdbcCommand
        Dim dr As OdbcDataReader
        prepareCommand(cmd, query)
        Try
            ' The command is not disposed here because the returned reader still depends on it and
            ' on the shared connection. The caller is responsible for closing the reader.
            dr = cmd.ExecuteReader(p_CommandBehaviour)
        Catch oException As OdbcException
            Dim sEx = oException.Message
            Throw
        End Try
        cmd.Parameters.Clear()
        Return dr
    End Function

    Public Function ExtractDataView(ByVal query As String) As DataView
        Dim oDataset As DataSet = ExecuteDataset(query)
        With oDataset
            ' Only the first table is used, and Tables(0) throws if the query yields no result
            ' set. The table is copied so the view stays usable after the DataSet is disposed.
            Dim oDataview As DataView = .Tables(0).Copy.DefaultView
            .Dispose()
            Return oDataview
        End With
    End Function

    Public Function executeNonQuery(ByVal query As String) As Integer
        Dim rowCount As Integer
        Dim cmd As New OdbcCommand
        Try
            prepareCommand(cmd, query)
            ' Any failure is passed on to the caller.
            rowCount = cmd.ExecuteNonQuery
            cmd.Parameters.Clear()
        Finally
            cmd.Dispose()
        End Try
        Return rowCount

    End Function

    Public Function getConnection() As OdbcConnection
        Return mCnn
    End Function

    Private Overloads Sub prepareCommand(ByVal command As OdbcCommand, _
                        ByVal sQuery As String, _
                        Optional ByVal commandParameters As OdbcParameter() = Nothing)
        With command
            ' Every command reuses the single connection opened in the constructor, and queries
            ' always run as plain text.
            .Connection = mCnn
            .CommandText = sQuery
            .CommandType = CommandType.Text
            If Not (commandParameters Is Nothing) Then
                attachParameters(command, commandParameters)
            End If
        End With
    End Sub

    Private Overloads Sub attachParameters(ByVal command As OdbcCommand, ByVal commandParameters As OdbcParameter())
        Dim parameter As OdbcParameter
        For Each parameter In commandParameters
            If (parameter.Direction = ParameterDirection.InputOutput) And (parameter.Value Is Nothing) Then
                parameter.Value = Nothing
            End If
            command.Parameters.Add(parameter)
        Next
    End Sub

End Class
