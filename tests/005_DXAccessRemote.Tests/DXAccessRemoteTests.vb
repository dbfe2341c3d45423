Imports System.Reflection
Imports DI5_INIFile

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test per job of the data-transfer wizard, run through the program's own
''' forms and backends. The MySQL side runs against MariaDB on this machine; MS Access (Jet) and
''' SQL Server are not here, so their calls are not reached.
''' </summary>
Public Class DXAccessRemoteTests

    Public Sub New()
        ResetProgram()
    End Sub

    <Fact>
    Public Sub TransferOption_SwitchesSourceAndDestination()
        Dim oStep As New frmOption
        oStep.InitUI()
        Assert.True(oStep.optUpload.Checked)

        oStep.optDownload.Checked = True
        Assert.IsType(Of dbSQLServer)(goApplication.Source)
        Assert.IsType(Of dbAccess)(goApplication.Destination)

        oStep.optUpload.Checked = True
        Assert.IsType(Of dbAccess)(goApplication.Source)
        Assert.IsType(Of dbSQLServer)(goApplication.Destination)
    End Sub

    <Fact>
    Public Sub Source_SavedMySqlConnection_ListsDatasetsAndTakesItsPrefix()
        MakeSourceDataset()
        SaveMySqlConnection(1, "Local MariaDB", SOURCE_DB)
        ' Picking a saved MySQL connection in step 2 makes the source MySQL and reads the entry.
        goApplication.SetExchangeOption(ServerType.MY_SQL, ServerType.ACCESS)
        GetStoredDBInfo("1", goApplication.Source, False)
        Assert.True(goApplication.Source.isReady)

        Dim oStep As New frmSource
        oStep.InitUI()
        Dim dtNames As DataTable = CType(oStep.txtConnectionName.DataSource, DataTable)
        Assert.Equal("Local MariaDB", dtNames.Rows(1)("DisplayText"))

        oStep.uc_Selectionlist.diprop_SetSelectedItems = "Sample"
        Assert.Equal("Sample", oStep.uc_Selectionlist.diprop_GetSelectedItems)
        Assert.True(oStep.ValidateStep())
        Assert.Equal("UT", goApplication.Source.Prefix)
    End Sub

    <Fact>
    Public Sub Source_AccessFolder_IsRememberedAndItsFilesListed()
        Dim sFolder As String = Path.Combine(gsAppPath, "data")
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(Path.Combine(sFolder, "survey.mdb"), "")
        Dim oCombo As New ComboBox
        ' The folder picked with the folder button goes first into the recent list of pref.xml.
        SetMRU(MRU_KEY.DX_SOURCE, sFolder, oCombo, True, False)
        Assert.Equal(sFolder, New DI5_IniFileReader(gsDAAppPath & "/pref.xml").GetIniValue("mru_dx_source", "mru1"))

        Dim oStep As New frmSource
        oStep.InitUI()
        Assert.Equal(sFolder, oStep.txtConnectionName.Text)
        oStep.uc_Selectionlist.diprop_SetSelectedItems = "survey.mdb"
        Assert.Equal("survey.mdb", oStep.uc_Selectionlist.diprop_GetSelectedItems)
    End Sub

    <Fact>
    Public Sub RemoteServer_SavesConnectionAndRefusesItsNameTwice()
        ' What Save does once the connection test passes.
        goApplication.Destination.SetConnection("Office server", "di_data", "dbhost", "sa", "secret", 0)
        StoreDBInfo(goApplication.Destination)

        Dim oPref As New DI5_IniFileReader(gsAppPath & "/bin/DX_Pref.xml")
        Assert.Equal("di_data", oPref.GetIniValue("onlinedb", "db1.name"))
        Assert.Equal("dbhost", oPref.GetIniValue("onlinedb", "db1.data_source"))
        Assert.Equal("4", oPref.GetIniValue("onlinedb", "db1.data_type"))
        Assert.Equal("Office server", GetDBConNames().Rows(1)("DisplayText"))

        Dim oDialog As New frmRemoteServer
        oDialog.Owner = New frmBase
        Using oAnswer As New DialogAnswer("OK")
            oDialog.Show()
            Assert.Equal("Office server", Ctl(Of TextBox)(oDialog, "txtConName").Text)
            Ctl(Of Button)(oDialog, "btnSave").PerformClick()
            Assert.Equal("Connection name already exist. Please specify other connection name", oAnswer.Messages.Single())
        End Using
        Assert.Equal(2, GetDBConNames().Rows.Count)
        oDialog.Dispose()
    End Sub

    <Fact>
    Public Sub Destination_MySqlDatasetAndBulkCount()
        MakeSourceDataset()
        SaveMySqlConnection(1, "Local MariaDB", SOURCE_DB)
        ' Picking a saved MySQL connection in step 3 makes the destination MySQL.
        goApplication.SetExchangeOption(ServerType.ACCESS, ServerType.MY_SQL)
        Dim oStep As New frmDestination
        oStep.Show()
        oStep.InitUI()
        Dim oCombo As ComboBox = oStep.DI5_DBConnectOnline1.GetComboOnline
        Assert.Contains("Local MariaDB", CType(oCombo.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("DisplayText").ToString))

        ' The dataset picked in the online list, tagged with its prefix.
        GetType(frmDestination).GetMethod("DI5_DBConnectOnline1_ListOnlineDB_selection", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(oStep, New Object() {"Sample", "1", "UT_"})
        With goApplication.Destination
            Assert.Equal("UT", .Prefix)
            Assert.Equal(SOURCE_DB, .DatabaseName)
            Assert.True(.isReady)
            Assert.True(.NewUpload)
        End With
        Assert.True(Ctl(Of RadioButton)(oStep, "optEdit").Enabled)

        Dim txtBulkCount As TextBox = Ctl(Of TextBox)(oStep, "txtBulkCount")
        txtBulkCount.Text = "500"
        Assert.Equal(500, goApplication.Destination.BulkCount)
        Using oAnswer As New DialogAnswer("OK")
            txtBulkCount.Text = "0"
            Assert.Equal("Invalid Value", oAnswer.Messages.Single())
        End Using
        Assert.Equal(100, goApplication.Destination.BulkCount)
        oStep.Dispose()
    End Sub

    <Fact>
    Public Sub Advance_ValidateTicksTablesThatDiffer_ApplySetsThem()
        MakeDatabase(SOURCE_DB)
        MakeDatabase(DESTINATION_DB)
        For Each sDb As String In New String() {SOURCE_DB, DESTINATION_DB}
            Execute(sDb, File.ReadAllText(Path.Combine(OutputPath, "bin/MySqlScripts/DB_Available_Databases.sql")), _
                    "INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('Sample', 'UT', 1)", _
                    "CREATE TABLE UT_Notes_en (Notes_NId INT NOT NULL, Notes VARCHAR(255), PRIMARY KEY (Notes_NId))", _
                    "INSERT INTO UT_Notes_en VALUES (1, 'Checked in the field'), (2, 'Estimate')", _
                    "CREATE TABLE UT_Notes_Classification_en (Classification_NId INT NOT NULL, Classification_Name VARCHAR(255), PRIMARY KEY (Classification_NId))")
            MakeTable(sDb, "UT", "Language")
        Next
        ' An empty note is uploaded as an empty string, so NULL on the source matches it.
        Execute(SOURCE_DB, "INSERT INTO UT_Notes_Classification_en VALUES (1, 'Survey')", "INSERT INTO UT_Notes_en VALUES (3, NULL)", _
                "CREATE TABLE UT_Unit_en (Unit_NId INT NOT NULL, Unit_Name VARCHAR(255), PRIMARY KEY (Unit_NId))")
        Execute(DESTINATION_DB, "INSERT INTO UT_Notes_Classification_en VALUES (1, 'Census')", "INSERT INTO UT_Notes_en VALUES (3, '')", _
                "CREATE TABLE UT_Unit_en (Unit_NId INT NOT NULL, Unit_Label VARCHAR(255), PRIMARY KEY (Unit_NId))")
        SaveMySqlConnection(1, "Source", SOURCE_DB)
        SaveMySqlConnection(2, "Target", DESTINATION_DB)
        goApplication.SetExchangeOption(ServerType.MY_SQL, ServerType.MY_SQL)
        GetStoredDBInfo("1", goApplication.Source, True)
        GetStoredDBInfo("2", goApplication.Destination, False)
        goApplication.Source.Prefix = "UT"
        goApplication.Destination.Prefix = "UT"

        Dim oAdvance As New frmAdvance
        oAdvance.Show()
        Dim prgValidate As ProgressBar = Ctl(Of ProgressBar)(oAdvance, "prgValidate")
        WaitFor(Function() Not prgValidate.Visible)
        Ctl(Of Button)(oAdvance, "btnValidate").PerformClick()
        WaitFor(Function() Not prgValidate.Visible)

        Dim lstAvance As ListView = Ctl(Of ListView)(oAdvance, "lstAvance")
        Dim dctChecked = lstAvance.Items.Cast(Of ListViewItem)().ToDictionary(Function(i) i.Text, Function(i) i.Checked)
        ' Language has no validation query, Unit_en differs in a column name, the classification's
        ' row differs; the notes are the same on both sides.
        Assert.True(dctChecked("Language"))
        Assert.True(dctChecked("Unit_en"))
        Assert.True(dctChecked("Notes_Classification_en"))
        Assert.False(dctChecked("Notes_en"))

        Ctl(Of Button)(oAdvance, "btnApply").PerformClick()
        Assert.Equal(New String() {"Language", "Notes_Classification_en", "Unit_en"}, goApplication.Destination.UpdateTable.OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub Transfer_PreparesMySqlDestinationFromTheScripts()
        MakeSourceDataset()
        MakeDatabase(DESTINATION_DB)
        SaveMySqlConnection(1, "Source", SOURCE_DB)
        SaveMySqlConnection(2, "Target", DESTINATION_DB)
        goApplication.SetExchangeOption(ServerType.MY_SQL, ServerType.MY_SQL)
        GetStoredDBInfo("1", goApplication.Source, True)
        goApplication.Source.Prefix = goApplication.Source.GetPrefix("Sample")
        GetStoredDBInfo("2", goApplication.Destination, False)
        goApplication.Destination.NewUpload = True
        ' The scripts sit in bin/ beside the exe (Application.StartupPath when the program runs);
        ' the test host runs from elsewhere, so the folder is pointed at the build output.
        GetType(dbMySQLServer).GetField("mySqlScriptPath", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(goApplication.Destination, Path.Combine(OutputPath, "bin/MySqlScripts"))

        ' The row pump reads the source as the Access (OleDb) reader of an upload, which this
        ' machine lacks: each table's rows are logged as an error, and the source connection stays
        ' busy, so reading the source languages at the end fails as well.
        Using oAnswer As New DialogAnswer("No")
            Record.Exception(Sub() goApplication.Destination.Transform())
        End Using

        Assert.Equal("UT", Scalar(DESTINATION_DB, "SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Name='Sample'"))
        Assert.Equal("Admin", Scalar(DESTINATION_DB, "SELECT User_PWD FROM User WHERE User_Name='Admin'"))
        Assert.Equal("UT", Scalar(DESTINATION_DB, "SELECT DB_Prefix FROM User_Access"))
        For Each sTable As String In New String() {"Indicator_en", "Language", "Subgroup_en", "Subgroup_Vals_en", "Unit_en"}
            Assert.Equal(1L, Scalar(DESTINATION_DB, "SELECT COUNT(*) FROM information_schema.tables WHERE table_schema='" & DESTINATION_DB & "' AND table_name='UT_" & sTable & "'"))
        Next
        Assert.Equal(5L, Scalar(DESTINATION_DB, "SELECT COUNT(*) FROM information_schema.columns WHERE table_schema='" & DESTINATION_DB & "' AND table_name='UT_Indicator_en'"))

        ' The errors that Upload_Errors.htm lists: one per table, the first where its rows are not an
        ' OleDb reader, the others where the source connection is still busy with that reader.
        Dim arrErrors As List(Of UploadError) = CType(GetType(dbConnect).GetField("marrErrors", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .GetValue(goApplication.Destination), ArrayList).Cast(Of UploadError)().ToList()
        Assert.Equal(5, arrErrors.Count)
        Assert.True(arrErrors.All(Function(u) u.Occurance = "creating"))
        Assert.IsType(Of InvalidCastException)(arrErrors(0).Errors)
    End Sub

    <Fact>
    Public Sub About_OpensTheAboutBox()
        Dim oMain As New frmMain
        oMain.Show()
        Using oAnswer As New DialogAnswer("OK", "AboutForm")
            oMain.AboutToolStripMenuItem.PerformClick()
            Assert.Equal(New String() {"AboutForm"}, oAnswer.Closed.ToArray())
        End Using
        oMain.Dispose()
    End Sub

    <Fact>
    Public Sub Exit_AsksFirst()
        Dim oMain As New frmMain
        oMain.Show()
        Using oAnswer As New DialogAnswer("No")
            oMain.MNUExit.PerformClick()
            Assert.Equal("Confirm to exit", oAnswer.Messages.Single())
        End Using
        Assert.False(oMain.IsDisposed)
        Using oAnswer As New DialogAnswer("Yes")
            oMain.MNUExit.PerformClick()
        End Using
        Assert.True(oMain.IsDisposed)
    End Sub
End Class
