Imports System.Reflection
Imports MySql.Data.MySqlClient

''' <summary>
''' What the tests share: the program laid out afresh in the output folder (its data-admin and
''' exchange folder), a DevInfo dataset in MariaDB with a user, the online login of step 1, and a
''' helper that answers the program's message boxes.
''' </summary>
Friend Module TestSupport

    ''' <summary>
    ''' These constants serve both the tests' own queries and the connection that MakeOnlineDataset
    ''' saves for the program.
    ''' </summary>
    Public Const DB_NAME As String = "dx011_notes"
    Public Const DB_USER As String = "devinfo"
    Public Const DB_PWD As String = "devinfo"

    Public ReadOnly Property OutputPath() As String
        Get
            ' Both kinds of separator are trimmed, so paths built as OutputPath & "/bin" get
            ' exactly one separator.
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        End Get
    End Property

    ''' <summary>
    ''' The shipped settings copied into the output folder, which UtilityComp finds as the data-admin
    ''' folder; the exchange folder is the same folder (exchange_folder "/"), so bin/DX_Pref.xml is
    ''' the program's own. Then the start that main makes before Application.Run.
    ''' </summary>
    Public Sub ResetProgram()
        ' Overwriting from the shipped copies throws away whatever the previous test wrote into
        ' the settings, such as recent lists and profile values.
        Dim sShipped As String = Path.Combine(OutputPath, "shipped")
        For Each sFile As String In New String() {"da.xml", "pref.xml", "Language/DI_English [en].xml"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(OutputPath, sFile)))
            File.Copy(Path.Combine(sShipped, sFile), Path.Combine(OutputPath, sFile), True)
        Next
        ' The temp folder must exist because offline working copies are placed in it.
        Directory.CreateDirectory(Path.Combine(OutputPath, "bin/temp"))
        File.Copy(Path.Combine(sShipped, "DX_Pref.xml"), Path.Combine(OutputPath, "bin/DX_Pref.xml"), True)
        Dim oDA As New DI5_INIFile.DI5_IniFileReader(OutputPath & "/da.xml")
        oDA.SetIniValue("locations", "exchange_folder", "/")
        oDA.Save()

        ' The global paths point into the output folder before any settings are read.
        gsDAAppPath = OutputPath
        gsDI5Path = OutputPath
        gsAppPath = OutputPath & "/bin"
        gsTempFldrPath = gsAppPath & "/temp/"
        gsFldrLanguages = OutputPath & "/Language/"
        LoadSystemFile()
        LoadPrefrences()
        ' The language is fixed to "en", which matches the only language file copied above.
        gsAppLngCode = "en"
        ' Module globals live for the whole test process, so every value a test may change is
        ' reset here: location, database objects, profile, prefix, database paths and the viewer
        ' process.
        geDBLocation = 0
        Init_DE_Objects(False)
        gsProfileNId = ""
        gsTblPrefix = ""
        gsSelectedDatabasePath = ""
        gsTempDBFilepath = ""
        goDI5UIProc = Nothing
        gFrmMain = New frmMain
        ' After SetFormsCollection, oFrmArray holds the step forms that the tests address as
        ' indexes 0 to 3.
        SetFormsCollection()
        gFrmMain.Show()
        ' With no message loop running, DoEvents lets the show and load handlers run.
        Application.DoEvents()
    End Sub

    Public Sub CloseProgram()
        ' Entries that are Nothing are skipped.
        For Each oForm As Form In oFrmArray
            If oForm IsNot Nothing Then oForm.Dispose()
        Next
        gFrmMain.Dispose()
        Init_DE_Objects(False)
    End Sub

    Public Function ConnectionString() As String
        Return "server=127.0.0.1;uid=" & DB_USER & ";pwd=" & DB_PWD & ";database=" & DB_NAME
    End Function

    ''' <summary>
    ''' Each call opens its own connection and runs the statements in order. A failing statement
    ''' throws, and the ones after it do not run.
    ''' </summary>
    Public Sub Execute(ByVal ParamArray sSql() As String)
        Using oConnection As New MySqlConnection(ConnectionString())
            oConnection.Open()
            For Each sStatement As String In sSql
                Using oCommand As New MySqlCommand(sStatement, oConnection)
                    oCommand.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Scalar(ByVal sSql As String) As Object
        Using oConnection As New MySqlConnection(ConnectionString())
            oConnection.Open()
            Using oCommand As New MySqlCommand(sSql, oConnection)
                ' ExecuteScalar returns the first column of the first row, or Nothing when the
                ' query returns no rows.
                Return oCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A DevInfo dataset "Sample" (prefix UT, English) with the user Admin (password pw) who may
    ''' edit it, saved in pref.xml as the online connection db1.
    ''' </summary>
    Public Sub MakeOnlineDataset()
        ' This connection names no database, because the database is dropped and created again in
        ' the same command.
        Using oConnection As New MySqlConnection("server=127.0.0.1;uid=" & DB_USER & ";pwd=" & DB_PWD)
            oConnection.Open()
            Using oCommand As New MySqlCommand("DROP DATABASE IF EXISTS " & DB_NAME & "; CREATE DATABASE " & DB_NAME, oConnection)
                oCommand.ExecuteNonQuery()
            End Using
        End Using
        ' The dataset is listed under prefix UT and made the default. User 1 gets an access row
        ' for UT with Access_To 'A' and starts logged out.
        Execute("CREATE TABLE DB_Available_Databases (AvlDB_NId INT AUTO_INCREMENT PRIMARY KEY, AvlDB_Name VARCHAR(255), AvlDB_Prefix VARCHAR(10), AvlDB_Default TINYINT(1))", _
                "INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('Sample', 'UT', 1)", _
                "CREATE TABLE UT_Language (Language_NId INT AUTO_INCREMENT PRIMARY KEY, Language_Name VARCHAR(50), Language_Code VARCHAR(5), Language_Default TINYINT(1))", _
                "INSERT INTO UT_Language (Language_Name, Language_Code, Language_Default) VALUES ('English', 'en', 1)", _
                "CREATE TABLE User (User_NId INT AUTO_INCREMENT PRIMARY KEY, User_Name CHAR(50), User_PWD CHAR(50), isAdmin TINYINT, isLoggedIn TINYINT)", _
                "INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('Admin', 'pw', 1, 0)", _
                "CREATE TABLE User_Access (User_Access_NId INT AUTO_INCREMENT PRIMARY KEY, User_NId INT, DB_Prefix CHAR(9), Access_To CHAR(1), Last_Login DATETIME, Last_Logout DATETIME)", _
                "INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES (1, 'UT', 'A')")
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(OutputPath & "/pref.xml")
        For Each sKey() As String In New String()() {New String() {"connection_name", "Local MariaDB"}, New String() {"name", DB_NAME}, _
                New String() {"data_source", "127.0.0.1"}, New String() {"data_type", "3"}, New String() {"uid", DB_USER}, _
                New String() {"pwd", DB_PWD}, New String() {"port", "3306"}}
            ' Each key is written as db1.<key> in the onlinedb section.
            oPref.SetIniValue("onlinedb", "db1." & sKey(0), sKey(1))
        Next
        oPref.Save()
    End Sub

    ''' <summary>Step 1 online: the saved connection, the dataset, the user's login, then Next.</summary>
    Public Sub LoginOnline(ByVal sUser As String, ByVal sPassword As String)
        Dim oStep As Frm_dx_SelectDatabase = CType(oFrmArray(0), Frm_dx_SelectDatabase)
        ' Tab index 1 is the online tab. DoEvents lets it set up its controls before they are
        ' searched.
        oStep.tabDE.SelectedIndex = 1
        Application.DoEvents()
        Dim oOnline As Control = oStep.DI5_DBConnectOnline1
        ' The first combo box, the first list view and the first two text boxes found depth-first
        ' are taken as the connection, the dataset, the user name and the password. This depends
        ' on the order of the controls inside the online control.
        AllControls(oOnline).OfType(Of ComboBox).First.SelectedIndex = 1
        Dim lstOnline As ListView = AllControls(oOnline).OfType(Of ListView).First
        lstOnline.Items(0).Selected = True
        Dim txtBoxes As List(Of TextBox) = AllControls(oOnline).OfType(Of TextBox).ToList
        txtBoxes(0).Text = sUser
        txtBoxes(1).Text = sPassword
        CallPrivate(oStep, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The search is depth-first: each child is listed before its own descendants.
    ''' </summary>
    Public Function AllControls(ByVal oParent As Control) As IEnumerable(Of Control)
        Dim oAll As New List(Of Control)
        For Each oChild As Control In oParent.Controls
            oAll.Add(oChild)
            oAll.AddRange(AllControls(oChild))
        Next
        Return oAll
    End Function

    Public Function Ctl(Of T As Control)(ByVal oParent As Control, ByVal sName As String) As T
        ' Find searches all nesting levels; if no control has the name, indexing [0] throws.
        Return CType(oParent.Controls.Find(sName, True)(0), T)
    End Function

    Public Function CallPrivate(ByVal oTarget As Object, ByVal sMethod As String, ByVal ParamArray oArgs() As Object) As Object
        ' Without parameter types, overloaded names throw AmbiguousMatchException. Exceptions from
        ' the called method arrive wrapped in TargetInvocationException.
        Return oTarget.GetType.GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(oTarget, oArgs)
    End Function

    ''' <summary>Delivers a window message of the DevInfo viewer (or of the window manager) to the main window.</summary>
    Public Sub ViewerMessage(ByVal iMsg As Integer, Optional ByVal iWParam As Integer = 0)
        ' wParam carries iWParam, and lParam is always zero.
        Dim oMessage As Message = Message.Create(gFrmMain.Handle, iMsg, New IntPtr(iWParam), IntPtr.Zero)
        Dim oArgs() As Object = {oMessage}
        ' WndProc is invoked directly, so the message reaches the form's handler at once without
        ' going through the message queue.
        GetType(frmMain).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gFrmMain, oArgs)
    End Sub

    Public Function Pref(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String) As String
        ' A new reader is made on every call, so it returns what the file holds at that moment.
        Return New DI5_INIFile.DI5_IniFileReader(Path.Combine(OutputPath, sFile)).GetIniValue(sSection, sKey)
    End Function
End Module

''' <summary>
''' While it lives, answers every message box the program opens with the named button ("Yes",
''' "No", "OK"), keeping the texts shown, and closes any other dialog of the given type names,
''' keeping their captions.
''' </summary>
Friend Class DialogAnswer
    Implements IDisposable

    ''' <summary>
    ''' Texts are kept in the order the boxes appeared.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Closed As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread only while messages are pumped, which here
    ''' means inside a modal dialog's loop or inside DoEvents.
    ''' </summary>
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
        ' The list is a snapshot, because clicking or closing a form changes OpenForms while the
        ' loop runs.
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not oForm.Visible Then Continue For
            If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                Messages.Add(oForm.Controls.OfType(Of TextBox)().First().Text)
                ' "Yes,No" answers the first message Yes and the later ones No.
                Dim sButtons() As String = msButton.Split(","c)
                ' The button is "btn" plus the answer for this message. With "Yes,No", message 1
                ' takes index Min(1,2)-1=0 (Yes), message 2 takes index 1 (No), and message 3
                ' stays No. If no such button exists, the form's AcceptButton is clicked.
                Dim oButtons As Control() = oForm.Controls.Find("btn" & sButtons(Math.Min(Messages.Count, sButtons.Length) - 1), True)
                CType(If(oButtons.Length > 0, oButtons(0), oForm.AcceptButton), Button).PerformClick()
            ElseIf oForm.GetType.Name = "MessageBoxForm" Then
                Dim oText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(oText Is Nothing, oForm.Text, CStr(oText.GetValue(oForm))))
                ' Ampersands are removed so that mnemonic captions such as "&Yes" match; if no
                ' button matches, the first one is clicked.
                Dim oButton As Button = AllControls(oForm).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = msButton)
                If oButton Is Nothing Then oButton = AllControls(oForm).OfType(Of Button).First
                oButton.PerformClick()
            ElseIf msCloseTypes.Contains(oForm.GetType.Name) Then
                Closed.Add(oForm.Text)
                oForm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped before it is disposed, so no tick runs after the Using block ends.
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class
