Imports System.Reflection

''' <summary>
''' What the tests share: the program's folders laid out in a temporary directory (the Data Admin
''' folder with its settings and language file, the tool's bin folder), the small assistant
''' database in MariaDB, and a driver that answers the program's dialogs.
''' </summary>
Friend Module TestSupport

    ''' <summary>The test database on this machine's MariaDB, the tests' class fixture.</summary>
    Public Database As MariaDbFixture

    ''' <summary>Lays the folders out anew, points the program's paths at them, loads its steps and shows the main window, as main does.</summary>
    Public Function ResetProgram() As String
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), "dx021_" & Guid.NewGuid.ToString("N"))
        Dim sOut As String = AppDomain.CurrentDomain.BaseDirectory
        My.Computer.FileSystem.CopyDirectory(Path.Combine(sOut, "da"), sRoot & "/da")
        My.Computer.FileSystem.CopyDirectory(Path.Combine(sOut, "bin"), sRoot & "/app/bin")
        Directory.CreateDirectory(sRoot & "/app/bin/temp")
        Init_DE_Objects(False)
        gdtbTempTopic = Nothing
        goDI5UIProc = Nothing
        giCurrentFormIndex = 0
        gsAppPath = sRoot & "/app"
        gsTempFldrPath = gsAppPath & "/bin/temp/"
        gsTempDBFilepath = gsTempFldrPath
        gsDAAppPath = sRoot & "/da"
        gsDI5Path = gsDAAppPath
        gsAppLng = "DI_English [en]"
        gsAppLngCode = "en"
        gsFldrLanguages = gsDAAppPath & "/Language/"
        LoadSystemFile()
        LoadPrefrences()
        SaveConnection()
        goFrmMain = New frmMain
        GetType(frmMain).Assembly.GetType("DX_Assistant.AppGeneral").GetMethod("LoadForms", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
        goFrmMain.Show()
        Return sRoot
    End Function

    ''' <summary>
    ''' The assistant database made anew: the DevInfo tables, then assistant.sql's rows (dataset UT in
    ''' English and French, user ann), without the assistant tables, which step 2 makes.
    ''' </summary>
    Public Sub MakeAssistantDatabase()
        Using oDB As DI5_DB.DataBase = Database.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "assistant.sql")))
        End Using
    End Sub

    ''' <summary>The value of the first column of the first row of a query on the assistant database.</summary>
    Public Function Scalar(ByVal sSql As String) As Object
        Using oDB As DI5_DB.DataBase = Database.Open()
            Return oDB.ExecuteScalar(sSql)
        End Using
    End Function

    ''' <summary>The assistant database as online connection db1 of the Data Admin's pref.xml.</summary>
    Private Sub SaveConnection()
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/pref.xml")
        For Each kv As String() In {New String() {"connection_name", "Assistant"}, New String() {"data_type", "3"}, New String() {"data_source", MariaDbFixture.Server}, _
                                    New String() {"name", Database.Name}, New String() {"uid", MariaDbFixture.User}, New String() {"pwd", MariaDbFixture.Password}, New String() {"port", "3306"}}
            oPref.SetIniValue("onlinedb", "db1." & kv(0), kv(1))
        Next
        oPref.OutputFilename = gsDAAppPath & "/pref.xml"
        oPref.Save()
    End Sub

    ''' <summary>
    ''' Step 1 online, as the user does it: picks dataset UT of connection db1, logs in as ann and
    ''' presses Next. Returns the texts of the messages shown.
    ''' </summary>
    Public Function OpenOnline(Optional ByVal sPassword As String = "secret") As List(Of String)
        Dim frm As frmSelectDatabase = CType(goFormsArray(0), frmSelectDatabase)
        CallPrivate(frm, "DI5_DBConnectOnline1_ListOnlineDB_selection", "Assistant sample", "1", "UT_")
        CallPrivate(frm, "DI5_DBConnectOnline1_UserNamePwdInfo", "ann", sPassword)
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Return oDriver.Messages
        End Using
    End Function

    ''' <summary>Step 2 as it opens (tables checked, topics listed), then topic sName added through its dialog.</summary>
    Public Function AddTopic(ByVal sName As String) As frmTopics
        Dim frm As frmTopics = CType(goFormsArray(1), frmTopics)
        ' A message shown by the dialog's OK is answered by the first driver while the second waits on it.
        Using oMessages As New UiDriver("OK"), oDialog As New UiDriver("OK", GetType(frmCreateTopics), Sub(f) TypeTopic(f, sName))
            CallPrivate(frm, "Frm_Activated", Nothing, EventArgs.Empty)
            ClickToolBar(frm.ucDI5ToolBar, 1)
            gsTopicName = sName
            giTopicNid = GetTopicNid(sName)
        End Using
        Return frm
    End Function

    Public Sub TypeTopic(ByVal oForm As Form, ByVal sName As String)
        Dim frm As frmCreateTopics = CType(oForm, frmCreateTopics)
        frm.txtTopic.Text = sName
        frm.btnOK.PerformClick()
    End Sub

    ''' <summary>Step 4 loaded (its sections listed), with sText typed over section sType and saved with toolbar button 3.</summary>
    Public Function WriteSection(ByVal sType As String, ByVal sText As String) As frmContent
        Dim frm As frmContent = CType(goFormsArray(4), frmContent)
        If frm.cmbSection.DataSource Is Nothing Then CallPrivate(frm, "frmContent_Load", Nothing, EventArgs.Empty)
        frm.cmbSection.SelectedValue = sType
        frm.ucDI5Assistant.txtCtrl.Selection.Text = sText
        Using New UiDriver("OK")
            CallPrivate(frm, "ucDI5ToolBar_Clicked", 3)
        End Using
        Return frm
    End Function
End Module

''' <summary>Runs Finish last: it ends the program (Application.Exit), after which this Mono shows no new main window in the same process.</summary>
Public Class FinishLast
    Implements Xunit.Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of TTestCase As Xunit.Abstractions.ITestCase)(ByVal testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) t.TestMethod.Method.Name.StartsWith("Finish_"))
    End Function
End Class
