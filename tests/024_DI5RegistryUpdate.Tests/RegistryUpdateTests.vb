''' <summary>
''' The local database is MS Access, which does not open here: UpdateRequired is followed up to that
''' call. The other jobs run on two MariaDB databases of this machine (127.0.0.1, devinfo/devinfo)
''' standing for the online registry and the local database, handed to the class as UpdateRequired
''' would, with the registry's UT_ tables.
''' </summary>
Public Class RegistryUpdateTests
    Implements IDisposable

    Private Const SERVER As String = "127.0.0.1"
    Private Const USER As String = "devinfo"
    ''' <summary>
    ''' The process Id in the names keeps test processes running at once on this server off each
    ''' other's databases.
    ''' </summary>
    Private ReadOnly msOnline As String = "reg_online_" & Process.GetCurrentProcess().Id
    Private ReadOnly msLocal As String = "reg_local_" & Process.GetCurrentProcess().Id
    Private ReadOnly moOnline As DI5_DB.DataBase
    Private ReadOnly moLocal As DI5_DB.DataBase
    ''' <summary>
    ''' The update's events are appended here by the handlers in the order they are raised.
    ''' </summary>
    Private ReadOnly moEvents As New List(Of String)

    ''' <summary>
    ''' Both databases share this layout. A subgroup value's Age, Sex, Location and Others columns
    ''' hold Subgroup_NId values of the subgroup table, as the join in the copy test reads them.
    ''' </summary>
    Private Const SUBGROUP As String = "(Subgroup_NId INT AUTO_INCREMENT PRIMARY KEY, Subgroup_Name VARCHAR(255), Subgroup_GId VARCHAR(60), Subgroup_Global TINYINT, Subgroup_Type INT)"
    Private Const SUBGROUP_VALS As String = "(Subgroup_Val_NId INT AUTO_INCREMENT PRIMARY KEY, Subgroup_Val VARCHAR(255), Subgroup_Val_GId VARCHAR(60), Subgroup_Val_Global TINYINT, " & _
        "Subgroup_Val_Age INT NULL, Subgroup_Val_Sex INT NULL, Subgroup_Val_Location INT NULL, Subgroup_Val_Others INT NULL)"

    ''' <summary>
    ''' Both databases are made anew for each test, since xUnit builds a new instance of the class
    ''' per test, and Dispose drops them.
    ''' </summary>
    Public Sub New()
        moOnline = Create(msOnline)
        moOnline.ExecuteNonQuery("CREATE TABLE UT_Registry (Reg_Version INT, Reg_TableName VARCHAR(50), Reg_Mode VARCHAR(3), Reg_FldNId VARCHAR(255), Reg_LngCode_Updated VARCHAR(5))")
        moOnline.ExecuteNonQuery("CREATE TABLE UT_Subgroup_en " & SUBGROUP)
        moOnline.ExecuteNonQuery("CREATE TABLE UT_Subgroup_Vals_en " & SUBGROUP_VALS)
        ' Online, value 7 "Female 0-4 yr" refers to age subgroup 31 and sex subgroup 12.
        moOnline.ExecuteNonQuery("INSERT INTO UT_Subgroup_en VALUES (12, 'Female', 'F', 1, 1), (31, '0-4 yr', 'A_0_4', 1, 3)")
        moOnline.ExecuteNonQuery("INSERT INTO UT_Subgroup_Vals_en VALUES (7, 'Female 0-4 yr', 'F_0_4', 1, 31, 12, NULL, NULL)")
        ' Registry version 2 holds one NEW row for record 7 of table UT_SG, in language en.
        moOnline.ExecuteNonQuery("INSERT INTO UT_Registry VALUES (2, 'UT_SG', 'NEW', '7', 'en')")

        moLocal = Create(msLocal)
        moLocal.ExecuteNonQuery("CREATE TABLE DB_Registry_Version (Reg_Version INT)")
        ' The local database is at version 1, one behind the online row. Its only subgroup is
        ' Male, with NId 1.
        moLocal.ExecuteNonQuery("INSERT INTO DB_Registry_Version VALUES (1)")
        moLocal.ExecuteNonQuery("CREATE TABLE UT_Subgroup_en " & SUBGROUP)
        moLocal.ExecuteNonQuery("CREATE TABLE UT_Subgroup_Vals_en " & SUBGROUP_VALS)
        moLocal.ExecuteNonQuery("INSERT INTO UT_Subgroup_en VALUES (1, 'Male', 'M', 1, 1)")
    End Sub

    ''' <summary>
    ''' Any database left under this name by an earlier run is dropped first, so CREATE DATABASE
    ''' does not fail on it. The server is reached through its mysql database.
    ''' </summary>
    Private Shared Function Create(ByVal sName As String) As DI5_DB.DataBase
        Using oServer As New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, "mysql", USER, SERVER, USER)
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & sName)
            oServer.ExecuteNonQuery("CREATE DATABASE " & sName)
        End Using
        Return New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, sName, USER, SERVER, USER)
    End Function

    ''' <summary>
    ''' Both connections are closed before their databases are dropped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        moOnline.Dispose()
        moLocal.Dispose()
        Using oServer As New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, "mysql", USER, SERVER, USER)
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & msOnline)
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & msLocal)
        End Using
    End Sub

    Private Shared Function Field(ByVal oUpdate As DI5_RegistryUpdate.DI5_RegistryUpdate, ByVal sName As String) As FieldInfo
        Return GetType(DI5_RegistryUpdate.DI5_RegistryUpdate).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ' What UpdateRequired leaves behind: both databases open and the online version read.
    Private Function Connected(ByVal iOnlineVersion As Integer) As DI5_RegistryUpdate.DI5_RegistryUpdate
        ' The local path and password are only kept here. Nothing opens the file, so it need not
        ' exist.
        Dim oUpdate As New DI5_RegistryUpdate.DI5_RegistryUpdate("local.mdb", "pwd")
        ' These private fields are set as UpdateRequired would leave them. The version given is
        ' the one UpdateNow is expected to write into DB_Registry_Version.
        Field(oUpdate, "moLocalDB").SetValue(oUpdate, moLocal)
        Field(oUpdate, "moOnlineDB").SetValue(oUpdate, moOnline)
        Field(oUpdate, "miVersion").SetValue(oUpdate, iOnlineVersion)
        Return oUpdate
    End Function

    <Fact> ' Up to the Access open
    Public Sub UpdateRequiredOpensTheLocalAccessDatabaseBeforeAnyOnlineConnection()
        Dim oUpdate As New DI5_RegistryUpdate.DI5_RegistryUpdate(IO.Path.Combine(IO.Path.GetTempPath(), "none.mdb"), "pwd")

        ' The failing Access open is all that is expected here, so any exception type passes.
        Assert.ThrowsAny(Of Exception)(Function() oUpdate.UpdateRequired())

        ' The online connection still being unset, and the version still at -1, show the failure
        ' came before any online step.
        Assert.Null(Field(oUpdate, "moOnlineDB").GetValue(oUpdate))
        Assert.Equal(-1, Field(oUpdate, "miVersion").GetValue(oUpdate))
    End Sub

    <Fact>
    Public Sub UpdateNowCopiesTheNewSubgroupValueWithItsSubgroupsAndStampsTheVersion()
        Dim oUpdate As DI5_RegistryUpdate.DI5_RegistryUpdate = Connected(2)
        AddHandler oUpdate.RegUpdateStarted, Sub(n As Integer) moEvents.Add("started " & n)
        AddHandler oUpdate.RegUpdatingNextRecord, Sub(n As Integer) moEvents.Add("record " & n)
        AddHandler oUpdate.RegUpdateFinished, Sub() moEvents.Add("finished")

        oUpdate.UpdateNow()

        ' One registry row gives a start event with count 1, one record event numbered 1, and then
        ' the finish.
        Assert.Equal(New String() {"started 1", "record 1", "finished"}, moEvents.ToArray())
        ' The value is joined to its subgroups by name, because the copied subgroups get local
        ' NIds that need not be 12 and 31.
        Dim oValue As DataView = moLocal.ExtractDataView("SELECT v.Subgroup_Val_GId, s.Subgroup_Name AS Sex, a.Subgroup_Name AS Age, v.Subgroup_Val_Location " & _
            "FROM UT_Subgroup_Vals_en v JOIN UT_Subgroup_en s ON s.Subgroup_NId = v.Subgroup_Val_Sex JOIN UT_Subgroup_en a ON a.Subgroup_NId = v.Subgroup_Val_Age " & _
            "WHERE v.Subgroup_Val = 'Female 0-4 yr'")
        Assert.Equal(1, oValue.Count)
        Assert.Equal("F_0_4", oValue(0)("Subgroup_Val_GId"))
        Assert.Equal("Female", oValue(0)("Sex"))
        Assert.Equal("0-4 yr", oValue(0)("Age"))
        ' Location is NULL online and reads back as -1 locally.
        Assert.Equal(-1, CInt(oValue(0)("Subgroup_Val_Location")))
        Assert.Equal(2, CInt(moLocal.ExecuteScalar("SELECT Reg_Version FROM DB_Registry_Version")))
    End Sub

    <Fact> ' A DEL row removes the local subgroup values by the GId read online
    Public Sub UpdateNowDeletesTheSubgroupValuesOfADelRowByGId()
        moOnline.ExecuteNonQuery("INSERT INTO UT_Registry VALUES (3, 'UT_SG', 'DEL', '7', 'en')")
        ' Locally, the value with GId F_0_4 has NId 4, not the online NId 7. Only the GId read
        ' online links them.
        moLocal.ExecuteNonQuery("INSERT INTO UT_Subgroup_Vals_en VALUES (4, 'Female 0-4 yr', 'F_0_4', 1, 1, 1, -1, -1), (5, 'Male', 'M', 1, -1, 1, -1, -1)")

        Connected(3).UpdateNow()

        ' Only the Male value, with GId M, remains.
        Assert.Equal("M", moLocal.ExecuteScalar("SELECT GROUP_CONCAT(Subgroup_Val_GId) FROM UT_Subgroup_Vals_en"))
        Assert.Equal(3, CInt(moLocal.ExecuteScalar("SELECT Reg_Version FROM DB_Registry_Version")))
    End Sub

    <Fact>
    Public Sub CreateSubgroupUpdatesAnExistingNameAndInsertsANewOne()
        Dim oUpdate As DI5_RegistryUpdate.DI5_RegistryUpdate = Connected(2)
        ' The queries object is used late-bound. Prefix "UT" and language "en" make its table
        ' names resolve to UT_Subgroup_en.
        Dim oQueries As Object = Field(oUpdate, "moDA_Queries").GetValue(oUpdate)
        oQueries.TablePrefix = "UT"
        oQueries.Language = "en"

        ' An existing name returns its NId, here 1 for Male. It stays a single row, and its global
        ' flag is rewritten to the False passed (0).
        Assert.Equal(1, oUpdate.CreateSubgroup("Male", "M", False, 1))
        ' A new name is inserted with global True and type 2, and its new NId is returned.
        Dim iNew As Integer = oUpdate.CreateSubgroup("Urban", "U", True, 2)

        Assert.Equal(1, CInt(moLocal.ExecuteScalar("SELECT COUNT(*) FROM UT_Subgroup_en WHERE Subgroup_Name = 'Male'")))
        Assert.Equal(0, CInt(moLocal.ExecuteScalar("SELECT Subgroup_Global FROM UT_Subgroup_en WHERE Subgroup_NId = 1")))
        Assert.Equal("Urban", moLocal.ExecuteScalar("SELECT Subgroup_Name FROM UT_Subgroup_en WHERE Subgroup_NId = " & iNew))
        Assert.Equal(2, CInt(moLocal.ExecuteScalar("SELECT Subgroup_Type FROM UT_Subgroup_en WHERE Subgroup_NId = " & iNew)))
    End Sub

    <Fact>
    Public Sub CloseOnlineConnectionClosesBothDatabases()
        Dim oUpdate As DI5_RegistryUpdate.DI5_RegistryUpdate = Connected(2)

        ' Closing clears the connection of the local database too, not only the online one, and
        ' unsets the online field.
        oUpdate.CloseOnlineConnection()

        Assert.Null(moLocal.GetConnection)
        Assert.Null(moOnline.GetConnection)
        Assert.Null(Field(oUpdate, "moOnlineDB").GetValue(oUpdate))
    End Sub
End Class
