''' <summary>The kinds of online server a saved connection names in its data_type key.</summary>
Public Enum ServerType
    MY_SQL = 3
    Microsoft_SQL_Server = 4
End Enum

''' <summary>
''' Opens a saved online connection and reads the datasets that the database holds, from its
''' DB_Available_Databases table (AvlDB_Prefix, AvlDB_Name).
''' </summary>
Public Class Connector

    Public Shared Function GetConnection(ByVal eServerType As ServerType, ByVal sServer As String, ByVal sDatabase As String, _
                                         ByVal sUserName As String, ByVal sPassword As String, ByVal sPort As String) As Common.DbConnection
        If eServerType = ServerType.MY_SQL Then
            Dim oBuilder As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
            oBuilder.Server = sServer
            If sPort.Length > 0 Then oBuilder.Port = CUInt(sPort)
            oBuilder.Database = sDatabase
            oBuilder.UserID = sUserName
            oBuilder.Password = sPassword
            Return New MySql.Data.MySqlClient.MySqlConnection(oBuilder.ConnectionString)
        Else
            Dim oBuilder As New SqlClient.SqlConnectionStringBuilder
            oBuilder.DataSource = sServer
            oBuilder.InitialCatalog = sDatabase
            oBuilder.UserID = sUserName
            oBuilder.Password = sPassword
            Return New SqlClient.SqlConnection(oBuilder.ConnectionString)
        End If
    End Function

    ''' <summary>The datasets of the database; an error from the server reaches the caller.</summary>
    Public Shared Function GetAvailableDatabases(ByVal oConnection As Common.DbConnection) As DataTable
        Dim dtDatabases As New DataTable("DB_Available_Databases")
        oConnection.Open()
        Try
            Using oCommand As Common.DbCommand = oConnection.CreateCommand()
                oCommand.CommandText = "SELECT * FROM DB_Available_Databases"
                Using oReader As Common.DbDataReader = oCommand.ExecuteReader()
                    dtDatabases.Load(oReader)
                End Using
            End Using
        Finally
            oConnection.Close()
        End Try
        Return dtDatabases
    End Function
End Class
