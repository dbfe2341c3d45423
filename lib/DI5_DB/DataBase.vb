''' <summary>
''' One open connection to a DevInfo database. MS Access files are opened through OleDb (Jet 4.0),
''' MySQL through MySql.Data, and SQL Server, Oracle, Sybase and DB2 through ODBC. The connection is
''' opened by the constructor, so a database that cannot be opened throws there, and it stays open
''' until Dispose.
''' </summary>
Public Class DataBase
    Implements IDisposable

    Private moConnection As DbConnection
    ''' <summary>The server type that the database was opened with.</summary>
    Public ReadOnly Property ServerType As DBServerType

    Public Sub New(ByVal eServerType As DBServerType, ByVal sDataBase As String, ByVal sPassword As String, _
                   Optional ByVal sServer As String = "", Optional ByVal sUser As String = "")
        ServerType = eServerType
        Dim sConnection As String = GetConnectionString(eServerType, sDataBase, sPassword, sServer, sUser)
        Select Case eServerType
            Case DBServerType.MsAccess
                moConnection = New OleDbConnection(sConnection)
            Case DBServerType.MySql
                moConnection = New MySqlConnection(sConnection)
            Case Else
                moConnection = New OdbcConnection(sConnection)
        End Select
        moConnection.Open()
        ' The DevInfo SQL quotes text in standard SQL literals (only ' doubled), as MS Access and
        ' SQL Server read them; MySQL would otherwise take the backslashes of rich text and paths
        ' as escapes.
        If eServerType = DBServerType.MySql Then ExecuteNonQuery("SET SESSION sql_mode = CONCAT(@@SESSION.sql_mode, ',NO_BACKSLASH_ESCAPES')")
    End Sub

    ''' <summary>
    ''' The connection string for a server type. A MySQL server may carry its port as "host:port";
    ''' an empty port after the colon keeps the default one.
    ''' </summary>
    Public Shared Function GetConnectionString(ByVal eServerType As DBServerType, ByVal sDataBase As String, ByVal sPassword As String, _
                                               Optional ByVal sServer As String = "", Optional ByVal sUser As String = "") As String
        Select Case eServerType
            Case DBServerType.MsAccess
                Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDataBase & ";Jet OLEDB:Database Password=" & sPassword & ";"
            Case DBServerType.MySql
                Dim sHost As String = sServer
                Dim sPort As String = ""
                If sServer.IndexOf(":") >= 0 Then
                    sHost = sServer.Substring(0, sServer.IndexOf(":"))
                    sPort = sServer.Substring(sServer.IndexOf(":") + 1)
                End If
                Return "server=" & sHost & If(sPort.Length > 0, ";port=" & sPort, "") & ";database=" & sDataBase & _
                       ";uid=" & sUser & ";pwd=" & sPassword
            Case DBServerType.Oracle
                Return "Driver={Microsoft ODBC for Oracle};Server=" & sServer & ";Uid=" & sUser & ";Pwd=" & sPassword & ";"
            Case DBServerType.Sybase
                Return "Driver={Adaptive Server Enterprise};Server=" & sServer & ";Database=" & sDataBase & ";Uid=" & sUser & ";Pwd=" & sPassword & ";"
            Case DBServerType.DB2
                Return "Driver={IBM DB2 ODBC DRIVER};Hostname=" & sServer & ";Database=" & sDataBase & ";Uid=" & sUser & ";Pwd=" & sPassword & ";"
            Case Else
                Return "Driver={SQL Server};Server=" & sServer & ";Database=" & sDataBase & ";Uid=" & sUser & ";Pwd=" & sPassword & ";"
        End Select
    End Function

    ''' <summary>
    ''' The open connection: an OleDbConnection for MS Access, a MySqlConnection for MySQL, else an
    ''' OdbcConnection.
    ''' </summary>
    Public ReadOnly Property GetConnection() As DbConnection
        Get
            Return moConnection
        End Get
    End Property

    Private Function CreateCommand(ByVal sSql As String) As DbCommand
        Dim oCommand As DbCommand = moConnection.CreateCommand()
        oCommand.CommandText = sSql
        Return oCommand
    End Function

    Public Function ExecuteReader(ByVal sSql As String, Optional ByVal eBehavior As CommandBehavior = CommandBehavior.Default) As DbDataReader
        Return CreateCommand(sSql).ExecuteReader(eBehavior)
    End Function

    Public Function ExecuteScalar(ByVal sSql As String) As Object
        Using oCommand As DbCommand = CreateCommand(sSql)
            Return oCommand.ExecuteScalar()
        End Using
    End Function

    Public Function ExecuteNonQuery(ByVal sSql As String) As Integer
        Using oCommand As DbCommand = CreateCommand(sSql)
            Return oCommand.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteDataset(ByVal sSql As String) As DataSet
        Dim oDataSet As New DataSet
        Dim oAdapter As DbDataAdapter
        Select Case ServerType
            Case DBServerType.MsAccess
                oAdapter = New OleDbDataAdapter(sSql, CType(moConnection, OleDbConnection))
            Case DBServerType.MySql
                oAdapter = New MySqlDataAdapter(sSql, CType(moConnection, MySqlConnection))
            Case Else
                oAdapter = New OdbcDataAdapter(sSql, CType(moConnection, OdbcConnection))
        End Select
        Using oAdapter
            oAdapter.Fill(oDataSet)
        End Using
        Return oDataSet
    End Function

    ''' <summary>
    ''' The rows of the query's first result as a view.
    ''' </summary>
    Public Function ExtractDataView(ByVal sSql As String) As DataView
        Return ExecuteDataset(sSql).Tables(0).DefaultView
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If moConnection IsNot Nothing Then
            moConnection.Close()
            moConnection.Dispose()
            moConnection = Nothing
        End If
    End Sub
End Class
