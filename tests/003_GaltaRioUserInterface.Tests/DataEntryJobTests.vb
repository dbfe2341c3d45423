Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' An online DevInfo database on this machine's MariaDB (the lib.Data.Tests table set, dataset
''' UT in English) with one indicator, area, time period and source, an administrator "admin"
''' and a user "timer" who may change time periods only.
''' </summary>
Public Class DataEntryDb
    Inherits MariaDbFixture

    Public Sub New()
        Using oDB As DI5_DB.DataBase = Open()
            DevInfoTables.Create(oDB)
            For Each sSql As String In {
                "INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('Test data', 'UT', 1)",
                "INSERT INTO UT_Language (Language_Name, Language_Code, Language_Default) VALUES ('English', 'en', 1)",
                "INSERT INTO UT_Indicator_en (Indicator_Name, Indicator_Global) VALUES ('Literacy rate', 0)",
                "INSERT INTO UT_Unit_en (Unit_Name, Unit_Global) VALUES ('Percent', 0)",
                "INSERT INTO UT_Subgroup_Vals_en (Subgroup_Val, Subgroup_Val_Global) VALUES ('Total', 0)",
                "INSERT INTO UT_Indicator_Unit_Subgroup (Indicator_NId, Unit_NId, Subgroup_Val_NId) VALUES (1, 1, 1)",
                "INSERT INTO UT_Indicator_Classifications_en (IC_Parent_NId, IC_Name, IC_Global, IC_Type) VALUES (-1, 'Education', 0, 'SC')",
                "INSERT INTO UT_Indicator_Classifications_en (IC_Parent_NId, IC_Name, IC_Global, IC_Type) VALUES (-1, 'UNESCO', 0, 'SR')",
                "INSERT INTO UT_Indicator_Classifications_en (IC_Parent_NId, IC_Name, IC_Global, IC_Type) VALUES (2, 'UNESCO_Survey 2005', 0, 'SR')",
                "INSERT INTO UT_Indicator_Classifications_IUS (IC_NId, IUSNId) VALUES (1, 1)",
                "INSERT INTO UT_Area_en (Area_Parent_NId, Area_ID, Area_Name, Area_Level, Area_Global) VALUES (-1, 'WLD', 'World', 1, 0)",
                "INSERT INTO UT_Area_en (Area_Parent_NId, Area_ID, Area_Name, Area_Level, Area_Global) VALUES (1, 'IND', 'India', 2, 0)",
                "INSERT INTO UT_TimePeriod (TimePeriod) VALUES ('2005')",
                "INSERT INTO UT_Data (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value) VALUES (1, 1, 2, 3, '61.0')",
                "INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('admin', 'secret', 1, 0)",
                "INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('timer', 'clock', 0, 0)",
                "INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES (1, 'UT', 'A')",
                "INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES (2, 'UT', 'T')"}
                oDB.ExecuteNonQuery(sSql)
            Next
        End Using
    End Sub
End Class

''' <summary>One test per job of the Data Entry and Users modules, opened from the main window's task box links.</summary>
<Collection("DataAdmin")>
Public Class DataEntryJobTests
    Implements IClassFixture(Of DataEntryDb), IDisposable

    Private ReadOnly mo As DataAdmin2
    Private ReadOnly moDb As DataEntryDb

    Public Sub New(ByVal oApp As DataAdmin2, ByVal oDb As DataEntryDb)
        mo = oApp
        moDb = oDb
        mo.SetPref("onlinedb", "db1.connection_name", "This machine")
        mo.SetPref("onlinedb", "db1.name", oDb.Name)
        mo.SetPref("onlinedb", "db1.data_source", MariaDbFixture.Server)
        mo.SetPref("onlinedb", "db1.data_prefix", "UT_")
        mo.SetPref("onlinedb", "db1.data_type", "3")
        mo.SetPref("onlinedb", "db1.uid", MariaDbFixture.User)
        mo.SetPref("onlinedb", "db1.pwd", MariaDbFixture.Password)
    End Sub

    ''' <summary>Closes the Data Entry and Users tabs, so the shell's exit test finds only its own.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim oTabs As TabControl = CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl)
        For Each oPage As TabPage In New ArrayList(oTabs.TabPages)
            If CStr(oPage.Tag) = "DE" OrElse CStr(oPage.Tag) = "DU" Then
                DataAdmin2.Run("AppGeneral", "CloseThisApp", CStr(oPage.Tag))
                oTabs.TabPages.Remove(oPage)
            End If
        Next
    End Sub

    Private Shared Function Loaded(ByVal sName As String) As Form
        Return CType(DataAdmin2.Run("AppGeneral", "IsFormLoaded", sName), Form)
    End Function

    ''' <summary>Picks the online dataset in a select form's connection box and types the user's name and password.</summary>
    Private Shared Sub PickOnline(ByVal oForm As Form, ByVal sTabs As String, ByVal sUser As String, ByVal sPassword As String)
        If sTabs IsNot Nothing Then
            Dim oTabs As TabControl = CType(DataAdmin2.Member(oForm, sTabs), TabControl)
            oTabs.SelectedIndex = oTabs.TabCount - 1
            Application.DoEvents()
        End If
        Dim oOnline As Object = DataAdmin2.Member(oForm, "DI5_DBConnectOnline1")
        CType(DataAdmin2.Member(oOnline, "cmbOnline"), ComboBox).SelectedIndex = 1
        Dim oList As ListView = CType(DataAdmin2.Member(oOnline, "lstOnline"), ListView)
        oList.Items(0).Selected = True
        CType(DataAdmin2.Member(oOnline, "txtUserName"), TextBox).Text = sUser
        CType(DataAdmin2.Member(oOnline, "txtPassword"), TextBox).Text = sPassword
        Application.DoEvents()
    End Sub

    ''' <summary>Closes the message boxes (after an online login the SQL Server log truncation fails on MySQL).</summary>
    Private Shared Function AnswerOK() As Timer
        Dim oTimer As New Timer With {.Interval = 300}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                                            Shot("message")
                                            oForm.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    Private Shared Sub Shot(ByVal sName As String)
        If Environment.GetEnvironmentVariable("DE_SHOTS") Is Nothing Then Exit Sub
        Application.DoEvents()
        Process.Start("import", "-window root /tmp/shots/" & sName & ".png").WaitForExit()
    End Sub

    Private Function LogIn(ByVal sUser As String, ByVal sPassword As String) As Form
        DataAdmin2.SetG("gbPiSP2", False)
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DE")
        Dim oSelect As Form = Loaded("frmDE_Select")
        Shot("de_select")
        PickOnline(oSelect, "tabDE", sUser, sPassword)
        Shot("de_select_online")
        Dim oTimer As Timer = AnswerOK()
        DataAdmin2.Invoke(oSelect, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        oTimer.Stop()
        Application.DoEvents()
        Return oSelect
    End Function

    <Fact>
    Public Sub J003_E1_E5_DataEntryOpensAnOnlineDatabaseForAUserAndGoesOnToTheIndicators()
        LogIn("timer", "clock")
        Dim oIndicator As Form = Loaded("frmDE_Indicator")
        Shot("de_indicator")
        Assert.NotNull(oIndicator)
        Assert.True(oIndicator.Visible)
        Assert.Equal("Test data", DataAdmin2.G("gsDE_Filename"))
        Assert.Equal(2, DataAdmin2.G("giUser_Nid"))
        Assert.True(CBool(DataAdmin2.Run("DE_Module", "DE_Usermanagement_setting", "frmDE_Time")))
        Assert.False(CBool(DataAdmin2.Run("DE_Module", "DE_Usermanagement_setting", "FrmDE_source")))
    End Sub

    <Fact>
    Public Sub J003_U1_UsersManageListsTheDatasetsUsersAndAddsOneWithItsAccess()
        DataAdmin2.SetG("gbPiSP2", False)
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DU")
        Dim oSelect As Form = Loaded("frmDE_UM_Select")
        PickOnline(oSelect, Nothing, "admin", "secret")
        Dim oTimer As Timer = AnswerOK()
        DataAdmin2.Invoke(oSelect, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        oTimer.Stop()
        Dim oManage As Form = Loaded("frmDE_UM_Manage")
        Shot("um_manage")
        Dim oGrid As Object = DataAdmin2.Member(oManage, "UltraGridUsers")
        Assert.Equal(2, CType(oGrid.DataSource, DataTable).Rows.Count)

        Dim oFill As New Timer With {.Interval = 300}
        AddHandler oFill.Tick, Sub()
                                   For Each oForm As Form In Application.OpenForms
                                       If TypeOf oForm Is frmDE_UM_Details Then
                                           oFill.Stop()
                                           CType(DataAdmin2.Member(oForm, "txtUserName"), TextBox).Text = "editor"
                                           CType(DataAdmin2.Member(oForm, "txtPassword"), TextBox).Text = "pen"
                                           CType(DataAdmin2.Member(oForm, "cmbAccess"), ComboBox).SelectedIndex = 1
                                           Shot("um_details")
                                           CType(DataAdmin2.Member(oForm, "btnOK"), Button).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        oFill.Start()
        DataAdmin2.Invoke(oManage, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.New_button))
        Dim oUsers As DataTable = CType(oGrid.DataSource, DataTable)
        Assert.Equal(3, oUsers.Rows.Count)
        Assert.Equal("T", oUsers.Select("User_Name = 'editor'")(0)("Access_To").ToString)
    End Sub

    <Fact>
    Public Sub J003_6_SaveAsCopiesTheWorkingCopyToTheNewFileBeforeReopeningItWithJet()
        Dim sWork As String = Path.Combine(mo.AppDir, "DE_Temp0.tpl")
        Dim sSaveAs As String = Path.Combine(mo.AppDir, "Saved.mdb")
        File.WriteAllText(sWork, "working copy")
        DataAdmin2.SetG("gDE_TempDatabasePath", sWork)
        Dim oTimer As Timer = AnswerOK()
        ' Jet (OleDb) is not on this machine: the reopening of the working copy fails after the copy.
        DataAdmin2.Run("AppGeneral", "DE_SaveData", sSaveAs, True)
        oTimer.Stop()
        Assert.Equal("working copy", File.ReadAllText(sSaveAs))
    End Sub
End Class
