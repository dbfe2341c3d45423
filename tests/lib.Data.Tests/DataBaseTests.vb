''' <summary>
''' Runs the DataBase wrapper against a live MariaDB server. xUnit builds one MariaDbFixture for the
''' whole class and hands it to the constructor, and each test either opens a DataBase from the
''' fixture or builds one from the fixture's name, server, user and password, disposing it with
''' Using. Covered here are non-query, scalar, data view, dataset and reader calls on one open
''' connection, a server name carrying a port, a failed login, and the connection strings built for
''' MySQL and Access.
''' </summary>
Public Class DataBaseTests
    Implements IClassFixture(Of MariaDbFixture)

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    <Fact>
    Public Sub OpensWritesAndReadsMariaDb()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            oDB.ExecuteNonQuery("CREATE TABLE UT_Unit_en (Unit_NId INT AUTO_INCREMENT PRIMARY KEY, Unit_Name VARCHAR(255), Unit_GId VARCHAR(60), Unit_Global TINYINT)")
            ' ExecuteNonQuery returns the number of rows affected, one for a single-row insert.
            Assert.Equal(1, oDB.ExecuteNonQuery("INSERT INTO UT_Unit_en (Unit_Name, Unit_GId, Unit_Global) VALUES ('Percent', 'PERCENT', 1)"))
            ' In MariaDB, @@IDENTITY is the last id inserted on this connection, so it has to run
            ' on the same open DataBase as the insert before it.
            Dim iNId As Integer = CInt(oDB.ExecuteScalar("SELECT @@IDENTITY"))
            oDB.ExecuteNonQuery("INSERT INTO UT_Unit_en (Unit_Name, Unit_GId, Unit_Global) VALUES ('Number', 'NUMBER', 0)")

            Dim oView As DataView = oDB.ExtractDataView("SELECT Unit_NId, Unit_Name FROM UT_Unit_en ORDER BY Unit_Name")
            Assert.Equal(2, oView.Count)
            ' Sorted by name, "Number" comes before "Percent", so the first row inserted sits at
            ' index 1.
            Assert.Equal("Percent", oView(1)("Unit_Name"))
            Assert.Equal(iNId, CInt(oView(1)("Unit_NId")))
            Assert.Equal(2, oDB.ExecuteDataset("SELECT * FROM UT_Unit_en").Tables(0).Rows.Count)

            ' MySqlConnection allows only one open reader at a time, so the reader is closed by
            ' Using before any further command on the connection.
            Using oReader As Common.DbDataReader = oDB.ExecuteReader("SELECT Unit_GId FROM UT_Unit_en WHERE Unit_Global = 1", CommandBehavior.Default)
                Assert.True(oReader.Read())
                Assert.Equal("PERCENT", oReader("Unit_GId"))
                Assert.False(oReader.Read())
            End Using
            Assert.IsType(Of MySql.Data.MySqlClient.MySqlConnection)(oDB.GetConnection)
        End Using
    End Sub

    <Fact>
    Public Sub MySqlServerMayCarryItsPort()
        ' The test expects both a host with ":3306" and a host with a bare trailing colon to
        ' connect.
        Using oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, moFixture.Name, MariaDbFixture.Password, MariaDbFixture.Server & ":3306", MariaDbFixture.User)
            Assert.Equal(1, CInt(oDB.ExecuteScalar("SELECT 1")))
        End Using
        Using oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, moFixture.Name, MariaDbFixture.Password, MariaDbFixture.Server & ":", MariaDbFixture.User)
            Assert.Equal(1, CInt(oDB.ExecuteScalar("SELECT 1")))
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordThrowsWhenOpening()
        ' The constructor opens the connection itself, so a wrong password throws from New, not
        ' from a later query.
        Assert.ThrowsAny(Of Exception)(Function() New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, moFixture.Name, "wrong", MariaDbFixture.Server, MariaDbFixture.User))
    End Sub

    <Fact>
    Public Sub ConnectionStringServesMySqlDataAndTheSchemaCopyOfIt()
        ' The remote upload opens its MySQL side with this string, then reopens the copy that
        ' points at information_schema with the password appended again.
        Dim sConnection As String = DI5_DB.DataBase.GetConnectionString(DI5_DB.DBServerType.MySql, moFixture.Name, MariaDbFixture.Password,
                                                                         MariaDbFixture.Server & ":3306", MariaDbFixture.User)
        Using oConnection As New MySql.Data.MySqlClient.MySqlConnection(sConnection)
            oConnection.Open()
            ' After Open, MySqlConnection leaves the password out of ConnectionString unless told
            ' to keep it, which is why it is appended again; Replace swaps the database name
            ' wherever it appears in the string.
            Dim sSchema As String = oConnection.ConnectionString.Replace(oConnection.Database, "Information_schema") & ";pwd=" & MariaDbFixture.Password
            Using oSchema As New MySql.Data.MySqlClient.MySqlConnection(sSchema)
                oSchema.Open()
                ' The server reports the schema name in its own case, so the names are compared in
                ' lower case.
                Assert.Equal("information_schema", oSchema.Database.ToLower())
            End Using
        End Using
        ' For Access, the name argument becomes the Jet 4.0 data source and the password becomes
        ' the database password, with no server or user.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/tmp/t.mdb;Jet OLEDB:Database Password=pw;",
                     DI5_DB.DataBase.GetConnectionString(DI5_DB.DBServerType.MsAccess, "/tmp/t.mdb", "pw"))
    End Sub
End Class
