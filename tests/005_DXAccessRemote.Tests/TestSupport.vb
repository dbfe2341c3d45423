Imports MySql.Data.MySqlClient

''' <summary>
''' What the tests share: the program's folders laid out in a temporary directory, the MariaDB
''' databases the tests fill, and a helper that answers the program's message boxes.
''' </summary>
Friend Module TestSupport

    Public Const DB_SERVER As String = "127.0.0.1"
    Public Const DB_PORT As String = "3306"
    Public Const DB_USER As String = "devinfo"
    Public Const DB_PWD As String = "devinfo"
    Public Const SOURCE_DB As String = "dx005_source"
    Public Const DESTINATION_DB As String = "dx005_target"

    ''' <summary>The build output: the exe with its bin folder and the data-admin files.</summary>
    Public ReadOnly Property OutputPath() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>
    ''' Points the program at fresh copies of its bin folder (gsAppPath) and of the data-admin
    ''' folder (gsDAAppPath), with a new exApplication and a main form for the message boxes.
    ''' </summary>
    Public Sub ResetProgram()
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), "dx005_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(sRoot, "bin"))
        File.Copy(Path.Combine(OutputPath, "bin/DX_Pref.xml"), Path.Combine(sRoot, "bin/DX_Pref.xml"))
        CopyFolder(Path.Combine(OutputPath, "dataadmin"), Path.Combine(sRoot, "dataadmin"))
        gsAppPath = sRoot
        gsDAAppPath = Path.Combine(sRoot, "dataadmin")
        gofrmMain = New Form
        goApplication = New exApplication
    End Sub

    Private Sub CopyFolder(ByVal sFrom As String, ByVal sTo As String)
        Directory.CreateDirectory(sTo)
        For Each sFile As String In Directory.GetFiles(sFrom)
            File.Copy(sFile, Path.Combine(sTo, Path.GetFileName(sFile)))
        Next
        For Each sDir As String In Directory.GetDirectories(sFrom)
            CopyFolder(sDir, Path.Combine(sTo, Path.GetFileName(sDir)))
        Next
    End Sub

    ''' <summary>Saves a MySQL connection as db&lt;N&gt; in bin/DX_Pref.xml, the way 015 writes one.</summary>
    Public Sub SaveMySqlConnection(ByVal iIndex As Integer, ByVal sName As String, ByVal sDatabase As String)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/bin/DX_Pref.xml")
        Dim sKey As String = "db" & iIndex
        oPref.SetIniValue("onlinedb", sKey & ".name", sDatabase)
        oPref.SetIniValue("onlinedb", sKey & ".data_source", DB_SERVER)
        oPref.SetIniValue("onlinedb", sKey & ".port", DB_PORT)
        oPref.SetIniValue("onlinedb", sKey & ".connection_name", sName)
        oPref.SetIniValue("onlinedb", sKey & ".data_type", "3")
        oPref.SetIniValue("onlinedb", sKey & ".uid", DB_USER)
        oPref.SetIniValue("onlinedb", sKey & ".pwd", DB_PWD)
        oPref.Save()
    End Sub

    Public Function ConnectionString(ByVal sDatabase As String) As String
        Return "server=" & DB_SERVER & ";port=" & DB_PORT & ";uid=" & DB_USER & ";pwd=" & DB_PWD & _
               If(sDatabase.Length > 0, ";database=" & sDatabase, "")
    End Function

    Public Sub Execute(ByVal sDatabase As String, ByVal ParamArray sSql() As String)
        Using oConnection As New MySqlConnection(ConnectionString(sDatabase))
            oConnection.Open()
            For Each sStatement As String In sSql
                Using oCommand As New MySqlCommand(sStatement, oConnection)
                    oCommand.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Scalar(ByVal sDatabase As String, ByVal sSql As String) As Object
        Using oConnection As New MySqlConnection(ConnectionString(sDatabase))
            oConnection.Open()
            Using oCommand As New MySqlCommand(sSql, oConnection)
                Return oCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>An empty database of the given name.</summary>
    Public Sub MakeDatabase(ByVal sDatabase As String)
        Execute("", "DROP DATABASE IF EXISTS `" & sDatabase & "`", "CREATE DATABASE `" & sDatabase & "`")
    End Sub

    ''' <summary>Creates prefix_table from the part's own MySQL script for the table.</summary>
    Public Sub MakeTable(ByVal sDatabase As String, ByVal sPrefix As String, ByVal sTable As String)
        Dim sBase As String = If(sTable(sTable.Length - 3) = "_"c, sTable.Substring(0, sTable.Length - 3), sTable)
        Dim sScript As String = File.ReadAllText(Path.Combine(OutputPath, "bin/MySqlScripts/" & sBase & ".sql"))
        Execute(sDatabase, String.Format(sScript, sPrefix & "_" & sTable))
    End Sub

    ''' <summary>
    ''' A DevInfo dataset "Sample" under prefix UT: the dataset list, the language list (en) and a
    ''' few rows of indicators, units and subgroup values.
    ''' </summary>
    Public Sub MakeSourceDataset()
        MakeDatabase(SOURCE_DB)
        Execute(SOURCE_DB, File.ReadAllText(Path.Combine(OutputPath, "bin/MySqlScripts/DB_Available_Databases.sql")), _
                "INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('Sample', 'UT', 1)")
        For Each sTable As String In New String() {"Language", "Indicator_en", "Unit_en", "Subgroup_en", "Subgroup_Vals_en"}
            MakeTable(SOURCE_DB, "UT", sTable)
        Next
        Execute(SOURCE_DB, _
            "INSERT INTO UT_Language (Language_Name, Language_Code, Language_Default, Language_GlobalLock) VALUES ('English', 'en', 1, 0)", _
            "INSERT INTO UT_Indicator_en (Indicator_NId, Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global) VALUES (1, 'Infant mortality rate', 'IMR', '', 1), (2, 'Literacy rate', 'LIT', 'O''Neil''s note', 0)", _
            "INSERT INTO UT_Unit_en (Unit_NId, Unit_Name, Unit_GId, Unit_Global) VALUES (1, 'Percent', 'PCT', 1)", _
            "INSERT INTO UT_Subgroup_en (Subgroup_NId, Subgroup_Name, Subgroup_GId, Subgroup_Global, Subgroup_Type) VALUES (1, 'Female', 'F', 1, 1)", _
            "INSERT INTO UT_Subgroup_Vals_en (Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global, Subgroup_Val_Age, Subgroup_Val_Sex, Subgroup_Val_Location, Subgroup_Val_Others) VALUES (1, 'Female', 'F', 1, 0, 1, 0, NULL)")
    End Sub

    ''' <summary>Finds a control of a form by its designer name.</summary>
    Public Function Ctl(Of T As Control)(ByVal oParent As Control, ByVal sName As String) As T
        Return CType(oParent.Controls.Find(sName, True)(0), T)
    End Function

    ''' <summary>Lets queued window messages run until the condition holds (at most 30 s).</summary>
    Public Sub WaitFor(ByVal fCondition As Func(Of Boolean))
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(30)
        Do Until fCondition() OrElse DateTime.Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Module

''' <summary>
''' While it lives, answers every message box the program opens with the named button ("Yes",
''' "No", "OK") and closes any other dialog of the given type names, keeping the texts shown.
''' </summary>
Friend Class DialogAnswer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Closed As New List(Of String)
    Private WithEvents moTimer As New Timer
    Private msButton As String
    Private msCloseTypes() As String

    Public Sub New(ByVal sButton As String, ByVal ParamArray sCloseTypes() As String)
        msButton = sButton
        msCloseTypes = sCloseTypes
        moTimer.Interval = 100
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf oForm Is DI5_MessageBox.frmMessage AndAlso oForm.Visible Then
                Messages.Add(oForm.Controls.OfType(Of TextBox)().First().Text)
                Dim oButtons As Control() = oForm.Controls.Find("btn" & msButton, True)
                CType(If(oButtons.Length > 0, oButtons(0), oForm.AcceptButton), Button).PerformClick()
            ElseIf msCloseTypes.Contains(oForm.GetType.Name) AndAlso oForm.Visible Then
                Closed.Add(oForm.GetType.Name)
                oForm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class
