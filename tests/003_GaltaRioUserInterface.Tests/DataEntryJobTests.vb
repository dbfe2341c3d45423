Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' An online DevInfo database on this machine's MariaDB (the lib.Data.Tests table set, dataset
''' UT in English) with one indicator, area, time period and source, an administrator "admin"
''' and a user "timer" who may change time periods only; without the assistant tables, which step 1 makes.
''' </summary>
Public Class DataEntryDb
    Inherits DataAdminDb

    ''' <summary>
    ''' Builds the dataset the class's tests share. The inserts leave out every NId column, so rows
    ''' are numbered in insertion order starting at 1, and later statements depend on those numbers.
    ''' The UNESCO publisher is classification 2 and its survey is 3, which is the Source_NId of
    ''' both data rows. India is area 2 and Nepal is area 3. The admin user is 1 and the time-only
    ''' user is 2.
    ''' </summary>
    Public Sub New()
        ' The connection serves only the seeding; each test opens its own through the fixture's
        ' Open.
        Using oDB As DI5_DB.DataBase = Open()
            ' The table set has to exist before any statement in the list runs, because every
            ' insert below targets one of its tables.
            DevInfoTables.Create(oDB)
            ' The order of the list is part of the data. For example, Nepal is inserted after the
            ' time period, yet as the third area row it still gets Area_NId 3, which its UT_Data
            ' row uses. The two DROP statements come last, so step 1 finds the assistant tables
            ' missing and makes them.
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
                "INSERT INTO UT_Area_en (Area_Parent_NId, Area_ID, Area_Name, Area_Level, Area_Global) VALUES (1, 'NPL', 'Nepal', 2, 1)",
                "INSERT INTO UT_Data (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value) VALUES (1, 1, 3, 3, '45.5')",
                "INSERT INTO UT_FootNote_en (FootNote) VALUES ('Provisional')",
                "UPDATE UT_Indicator_Classifications_en SET IC_Info = '<source><title>Household survey</title></source>' WHERE IC_NId = 3",
                "CREATE TABLE UT_XSLT (XSLT_NId INT AUTO_INCREMENT PRIMARY KEY, XSLT_Text TEXT, XSLT_File VARCHAR(255))",
                "CREATE TABLE UT_Element_XSLT (Element_XSLT_NId INT AUTO_INCREMENT PRIMARY KEY, Element_NId INT, Element_Type VARCHAR(2), XSLT_NId INT)",
                "INSERT INTO UT_XSLT (XSLT_Text, XSLT_File) VALUES ('<xsl:stylesheet version=""1.0""/>', 'Source.xsl')",
                "INSERT INTO UT_Element_XSLT (Element_NId, Element_Type, XSLT_NId) VALUES (3, 'S', 1)",
                "INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('admin', 'secret', 1, 0)",
                "INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('timer', 'clock', 0, 0)",
                "INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES (1, 'UT', 'A')",
                "INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES (2, 'UT', 'T')",
                "DROP TABLE UT_Assistant_en", "DROP TABLE UT_Assistant_Topic_en"}
                ' Each statement runs on its own, and a failing one throws, so the fixture is
                ' never built half-seeded without an error.
                oDB.ExecuteNonQuery(sSql)
            Next
        End Using
    End Sub
End Class

''' <summary>One test per job of the Data Entry and Users modules, opened from the main window's task box links.</summary>
<Collection("DataAdmin")>
Public Class DataEntryJobTests
    Implements IClassFixture(Of DataEntryDb), IDisposable

    ''' <summary>
    ''' The shared application, made once for the whole "DataAdmin" collection; its main window and
    ''' globals outlive each test.
    ''' </summary>
    Private ReadOnly mo As DataAdmin2
    ''' <summary>
    ''' The seeded database, shared by the tests of this class; tests that add rows delete them
    ''' again so later tests see the seed.
    ''' </summary>
    Private ReadOnly moDb As DataEntryDb

    ''' <summary>
    ''' xUnit builds a new instance for every test, so these images and pref.xml keys are checked
    ''' and written again before each one.
    ''' </summary>
    Public Sub New(ByVal oApp As DataAdmin2, ByVal oDb As DataEntryDb)
        mo = oApp
        moDb = oDb
        ' The art of the IUS button and of a footnoted value, which the steps load and the shipped Images folder lacks.
        For Each sImage As String In {"IUS_normal.png", "IUS_down.png", "Comments.gif"}
            ' Writes a blank 16-by-16 image only when the file is absent, so only the first test
            ' of a run creates it and later ones reuse it.
            If Not File.Exists(mo.AppDir & "/Images/" & sImage) Then Call New System.Drawing.Bitmap(16, 16).Save(mo.AppDir & "/Images/" & sImage)
        Next
        ' Writes one connection, db1, to pref.xml's onlinedb section, pointing at this class's
        ' database. PickOnline later expects this entry as the first row of the online list. The
        ' keys and values are given in pairs to SetPref, which saves the file once.
        mo.SetPref("onlinedb", "db1.connection_name", "This machine", "db1.name", oDb.Name, "db1.data_source", MariaDbFixture.Server,
                   "db1.data_prefix", "UT_", "db1.data_type", "3", "db1.uid", MariaDbFixture.User, "db1.pwd", MariaDbFixture.Password)
    End Sub

    ''' <summary>Closes the Data Entry and Users tabs, so the shell's exit test finds only its own.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the tabs tagged DE and DU are closed, so tabs opened by other test classes stay on
        ' the shared main window.
        mo.CloseTabs("DE", "DU")
    End Sub

    ''' <summary>
    ''' Asks the application's own IsFormLoaded for the form by its type name, so the tests act on
    ''' the instance the module opened rather than on a new one.
    ''' </summary>
    Private Shared Function Loaded(ByVal sName As String) As Form
        Return CType(DataAdmin2.Run("AppGeneral", "IsFormLoaded", sName), Form)
    End Function

    ''' <summary>Picks the online dataset in a select form's connection box and types the user's name and password.</summary>
    Private Shared Sub PickOnline(ByVal oForm As Form, ByVal sTabs As String, ByVal sUser As String, ByVal sPassword As String)
        ' sTabs names the select form's TabControl, or is Nothing for a form without one, as in
        ' the Users module.
        If sTabs IsNot Nothing Then
            Dim oTabs As TabControl = CType(DataAdmin2.Member(oForm, sTabs), TabControl)
            ' The online connection page is taken to be the last tab, so its index is TabCount -
            ' 1.
            oTabs.SelectedIndex = oTabs.TabCount - 1
            ' Lets the tab change be handled before the connection control inside that page is
            ' touched.
            Application.DoEvents()
        End If
        ' Member walks up base types, so it finds the connection control's field whether it is
        ' private or inherited.
        Dim oOnline As Object = DataAdmin2.Member(oForm, "DI5_DBConnectOnline1")
        ' Picks the second entry of the connection box. The first row of the online list, chosen
        ' next, is expected to be the db1 connection written in the constructor.
        CType(DataAdmin2.Member(oOnline, "cmbOnline"), ComboBox).SelectedIndex = 1
        Dim oList As ListView = CType(DataAdmin2.Member(oOnline, "lstOnline"), ListView)
        oList.Items(0).Selected = True
        ' The credentials are set straight into the text boxes, without keystrokes.
        CType(DataAdmin2.Member(oOnline, "txtUserName"), TextBox).Text = sUser
        CType(DataAdmin2.Member(oOnline, "txtPassword"), TextBox).Text = sPassword
        ' Lets the change handlers run before the caller presses Next.
        Application.DoEvents()
    End Sub

    ''' <summary>Step 1 online; its boxes are answered. Given oTexts, their texts are kept there and step 1 makes the PI SP2 tables.</summary>
    Private Function LogIn(ByVal sUser As String, ByVal sPassword As String, Optional ByVal oTexts As List(Of String) = Nothing) As Form
        ' gbPiSP2 is a shared global, so it is set on every call. It is True only when a text list
        ' is passed, and with it True step 1 makes the extra tables the first test checks for.
        DataAdmin2.SetG("gbPiSP2", oTexts IsNot Nothing)
        ' Opens the Data Entry module through the main window, as its task box link does, which
        ' loads frmDE_Select.
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DE")
        Dim oSelect As Form = Loaded("frmDE_Select")
        PickOnline(oSelect, "tabDE", sUser, sPassword)
        ' Started before Next, because message boxes shown during the step block until closed. The
        ' timer's ticks still run inside their message loop, close them, and record their texts
        ' when oTexts is given.
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' Calls the navigation bar's Next handler directly, as if Next were clicked.
        DataAdmin2.Invoke(oSelect, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        ' Stopped at once, so later boxes in the test are left to the test's own timers.
        oTimer.Stop()
        Application.DoEvents()
        Return oSelect
    End Function

    <Fact>
    Public Sub DataEntryOpensAnOnlineDatabaseForAUserAndGoesOnToTheIndicators()
        ' The texts are kept, and because a list is passed, gbPiSP2 is True for this login.
        Dim oTexts As New List(Of String)
        LogIn("timer", "clock", oTexts)
        ' Only the SQL Server "backup log" statement fails on MySQL: the assistant, notes and icons tables are made.
        Assert.Contains("Truncate_Only", Assert.Single(oTexts))
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' The count itself is not checked: ExecuteScalar throws on a missing table, so getting
            ' through the loop proves every listed table exists.
            For Each sTable As String In {"UT_Assistant_en", "UT_Assistant_Topic_en", "UT_Assistant_eBook_en", "UT_Notes_en", "UT_Notes_Data", "UT_Icons"}
                oDB.ExecuteScalar("SELECT COUNT(*) FROM " & sTable)
            Next
        End Using
        ' After a successful step 1, the indicator step is the form that has to be loaded and
        ' shown.
        Dim oIndicator As Form = Loaded("frmDE_Indicator")
        Assert.NotNull(oIndicator)
        Assert.True(oIndicator.Visible)
        ' gsDE_Filename is expected to hold the dataset's AvlDB_Name from DB_Available_Databases.
        Assert.Equal("Test data", DataAdmin2.G("gsDE_Filename"))
        ' 2 is the NId of the time-only user, the second User row seeded.
        Assert.Equal(2, DataAdmin2.G("giUser_Nid"))
        ' That user's access is 'T', so the time step is editable and the source step is not.
        Assert.True(CBool(DataAdmin2.Run("DE_Module", "DE_Usermanagement_setting", "frmDE_Time")))
        Assert.False(CBool(DataAdmin2.Run("DE_Module", "DE_Usermanagement_setting", "FrmDE_source")))
    End Sub

    <Fact>
    Public Sub UsersManageListsTheDatasetsUsersAndAddsOneWithItsAccess()
        ' Reset because an earlier test may have left the shared flag True.
        DataAdmin2.SetG("gbPiSP2", False)
        ' "DU" opens the Users module, whose first form is frmDE_UM_Select.
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DU")
        Dim oSelect As Form = Loaded("frmDE_UM_Select")
        ' Nothing, because the Users select form has no TabControl to switch.
        PickOnline(oSelect, Nothing, "admin", "secret")
        ' Kept running through both Load calls, so any box they raise is closed too.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        DataAdmin2.Invoke(oSelect, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        ' After Next, the manage step is the form expected to be loaded.
        Dim oManage As Form = Loaded("frmDE_UM_Manage")
        ' Activated again and again, the step names the database once.
        DataAdmin2.Invoke(oManage, "frmDE_UM_Manage_Load", oManage, EventArgs.Empty)
        ' A second Load must not add the database name again; the expected label contains the name
        ' exactly once.
        DataAdmin2.Invoke(oManage, "frmDE_UM_Manage_Load", oManage, EventArgs.Empty)
        oTimer.Stop()
        Assert.Equal("DBName\Test data", CType(DataAdmin2.Member(oManage, "lblDBName"), Label).Text)
        ' UltraGridUsers is reached late-bound, so its DataSource is read without referencing the
        ' grid's type.
        Dim oGrid As Object = DataAdmin2.Member(oManage, "UltraGridUsers")
        ' Both seeded users are listed.
        Assert.Equal(2, CType(oGrid.DataSource, DataTable).Rows.Count)
        ' With no user row active, Edit and Delete do nothing.
        oGrid.ActiveRow = Nothing
        ' The toolbar handler takes the button type as an Integer, hence the CInt of each enum
        ' value.
        DataAdmin2.Invoke(oManage, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Edit_button))
        DataAdmin2.Invoke(oManage, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Delete_button))
        ' Still two rows: with no active row, Delete removed nothing.
        Assert.Equal(2, CType(oGrid.DataSource, DataTable).Rows.Count)

        ' Registered before the New button is pressed, because the details dialog is modal and
        ' only the timer's ticks can fill it in and press OK.
        DataAdmin2.OnDialog("frmDE_UM_Details", Sub(oForm)
                                                    CType(DataAdmin2.Member(oForm, "txtUserName"), TextBox).Text = "editor"
                                                    CType(DataAdmin2.Member(oForm, "txtPassword"), TextBox).Text = "pen"
                                                    ' Access index 1; the assertion below shows that it
                                                    ' stores 'T' as the new user's Access_To.
                                                    CType(DataAdmin2.Member(oForm, "cmbAccess"), ComboBox).SelectedIndex = 1
                                                    CType(DataAdmin2.Member(oForm, "btnOK"), Button).PerformClick()
                                                End Sub)
        ' New opens frmDE_UM_Details, which the OnDialog timer above completes.
        DataAdmin2.Invoke(oManage, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.New_button))
        Dim oUsers As DataTable = CType(oGrid.DataSource, DataTable)
        ' The grid's table now holds the two seeded users plus "editor".
        Assert.Equal(3, oUsers.Rows.Count)
        ' DataTable.Select finds the new row by name, and its Access_To is the value chosen
        ' through index 1.
        Assert.Equal("T", oUsers.Select("User_Name = 'editor'")(0)("Access_To").ToString)
    End Sub

    <Fact>
    Public Sub SaveAsCopiesTheWorkingCopyToTheNewFileBeforeReopeningItWithJet()
        ' The working copy is a plain text file; only its bytes matter to the copy this test
        ' checks.
        Dim sWork As String = Path.Combine(mo.AppDir, "DE_Temp0.tpl")
        Dim sSaveAs As String = Path.Combine(mo.AppDir, "Saved.mdb")
        File.WriteAllText(sWork, "working copy")
        ' The save copies from the path in gDE_TempDatabasePath.
        DataAdmin2.SetG("gDE_TempDatabasePath", sWork)
        ' Closes the error box that the failed reopening raises.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        ' Jet (OleDb) is not on this machine: the reopening of the working copy fails after the copy.
        DataAdmin2.Run("AppGeneral", "DE_SaveData", sSaveAs, True)
        oTimer.Stop()
        ' Equal text proves the copy finished before the reopening failed.
        Assert.Equal("working copy", File.ReadAllText(sSaveAs))
    End Sub
    <Fact>
    Public Sub ASavedValueChangeDropsTheNotesThatNoOtherValueKeeps()
        ' The list is passed so that gbPiSP2 is True and step 1 makes the UT_Notes tables used
        ' here.
        LogIn("admin", "secret", New List(Of String))
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' Empties both notes tables, then links notes 1 to 4 to data 2 (Nepal) and notes 2 and
            ' 3 also to data 1 (India).
            For Each sSql As String In {"DELETE FROM UT_Notes_Data", "DELETE FROM UT_Notes_en",
                    "INSERT INTO UT_Notes_en (Notes_NId, Profile_NId, Classification_NId, Notes) VALUES (1, 1, 1, 'a'), (2, 1, 1, 'b'), (3, 1, 1, 'c'), (4, 1, 1, 'd')",
                    "INSERT INTO UT_Notes_Data (Notes_NId, Data_NId) VALUES (1, 2), (2, 2), (3, 2), (4, 2), (2, 1), (3, 1)"}
                oDB.ExecuteNonQuery(sSql)
            Next
            ' Nepal's value (data 2) changed: notes 2 and 3 stay on India's value, notes 1 and 4 go.
            Call New ChangedDataNids(oDB, "2", "UT_").CheckDataNidExistenceForNotes()
            ' GROUP_CONCAT ordered by NId lists the notes that remain. Notes 1 and 4 were linked
            ' only to data 2, so they are gone, which leaves "2,3".
            Assert.Equal("2,3", oDB.ExecuteScalar("SELECT GROUP_CONCAT(Notes_NId ORDER BY Notes_NId) FROM UT_Notes_en").ToString)
        End Using
    End Sub

    ''' <summary>
    ''' Calls the control's protected OnClick by reflection, so any control raises Click, not only a
    ''' Button with PerformClick. DoEvents lets the result settle.
    ''' </summary>
    Private Shared Sub Click(ByVal oForm As Form, ByVal sButton As String)
        DataAdmin2.Invoke(DataAdmin2.Member(oForm, sButton), "OnClick", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Presses Next on a step and returns the next step's form, looked up by its type name.
    ''' </summary>
    Private Shared Function NextStep(ByVal oForm As Form, ByVal sNext As String) As Form
        DataAdmin2.Invoke(oForm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Application.DoEvents()
        Return Loaded(sNext)
    End Function

    ''' <summary>
    ''' Picks the indicators of the Education sector, every time period, then auto-selects the
    ''' areas and sources that have data for them (with bAsk, answering the auto-select dialog).
    ''' </summary>
    Private Function PickElements(Optional ByVal bAsk As Boolean = False) As Form
        ' gbUseAutoselect is a DE_Module field. When True, the auto-select buttons raise
        ' frmDE_Autoselect, which bAsk answers below.
        DataAdmin2.T("DE_Module").GetField("gbUseAutoselect").SetValue(Nothing, bAsk)
        ' No list is passed, so gbPiSP2 is False and step 1 leaves the PI SP2 tables alone.
        LogIn("admin", "secret")
        Dim oIndicator As Form = Loaded("frmDE_Indicator")
        ' m_TvwArray holds the indicator step's trees; the first one is used.
        Dim oTree As TreeView = CType(DataAdmin2.Member(oIndicator, "m_TvwArray"), TreeView())(0)
        oTree.SelectedNode = oTree.Nodes(0).Nodes(0)
        ' Setting SelectedNode alone is not followed on by the test. The handler is called by hand
        ' with a ByMouse event, as a click on the node would raise it.
        DataAdmin2.Invoke(oIndicator, "tvw_AfterSelect", oTree, New TreeViewEventArgs(oTree.SelectedNode, TreeViewAction.ByMouse))
        ' Moves every available indicator of that node into the selection.
        Click(oIndicator, "btnAvlSelAll")
        Dim oTime As Form = NextStep(oIndicator, "frmDE_Time")
        ' Selects every time period on the time step.
        Click(oTime, "btnSelectAll")
        Dim oArea As Form = NextStep(oTime, "FrmDE_Area")
        ' Registered before the button that opens the dialog, since that dialog is modal.
        If bAsk Then DataAdmin2.OnDialog("frmDE_Autoselect", Sub(oAsk) Click(oAsk, "btnOK"))
        Click(oArea, "btntrautoselect")
        Dim oSource As Form = NextStep(oArea, "FrmDE_source")
        If bAsk Then DataAdmin2.OnDialog("frmDE_Autoselect", Sub(oAsk) Click(oAsk, "btnOK"))
        Click(oSource, "btnTrAutoselect")
        ' Reset so that later tests do not meet the auto-select dialog.
        DataAdmin2.T("DE_Module").GetField("gbUseAutoselect").SetValue(Nothing, False)
        Return oSource
    End Function

    <Fact>
    Public Sub IndicatorsTimeAreasAndSourcesArePickedWithAutoSelectByTheirDataAndASourceAndATimePeriodAreAdded()
        ' One timer closes every message box for the whole test.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        Dim oSource As Form = PickElements(True)
        ' goUserSelection is read late-bound; its fields hold comma-separated NIds.
        Dim oSel As Object = DataAdmin2.T("DE_Module").GetField("goUserSelection").GetValue(Nothing)
        ' Only indicator 1 exists, and only time period 1.
        Assert.Equal("1", oSel.Indicators)
        Assert.Equal("1", oSel.Time)
        ' Auto-select keeps the areas with data for the choice: India (2) and Nepal (3). World (1)
        ' has none.
        Assert.Equal("2,3", oSel.Areas)
        ' Source 3, the UNESCO survey, is the only Source_NId in UT_Data.
        Assert.Equal("3", oSel.Source)

        ' A source is added below its publisher through the source step's New button.
        DataAdmin2.OnDialog("FrmDE_AddSource", Sub(oAdd)
                                        ' ISO code, abbreviation and year. The DB check below
                                        ' shows the new source is named from them as
                                        ' UNESCO_Census_2010 under publisher 2.
                                        CType(DataAdmin2.Member(oAdd, "cmbISOCode"), ComboBox).Text = "UNESCO"
                                        CType(DataAdmin2.Member(oAdd, "cmbAbbreviation"), ComboBox).Text = "Census"
                                        CType(DataAdmin2.Member(oAdd, "CmbYear"), ComboBox).Text = "2010"
                                        Click(oAdd, "btnOK")
                                    End Sub)
        ' Toolbar button value 1 here, with the add-source dialog already awaited by the timer
        ' above.
        DataAdmin2.Invoke(oSource, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 1)
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' Exactly one such row must exist, with the right parent and type 'SR'.
            Assert.Equal(1L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Indicator_Classifications_en WHERE IC_Name = 'UNESCO_Census_2010' AND IC_Parent_NId = 2 AND IC_Type = 'SR'")))
            ' Removed so that other tests of the class see only the seeded sources.
            oDB.ExecuteNonQuery("DELETE FROM UT_Indicator_Classifications_en WHERE IC_Name = 'UNESCO_Census_2010'")
        End Using

        ' Goes back to the time step through the navigation bar's form selection, not through
        ' Previous.
        DataAdmin2.Invoke(oSource, "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "frmDE_Time")
        Dim oTime As Form = Loaded("frmDE_Time")
        DataAdmin2.OnDialog("FrmDE_AddDate", Sub(oAdd)
                                      ' AxMaskEdBox is reached late-bound and given the year
                                      ' directly.
                                      DataAdmin2.Member(oAdd, "AxMaskEdBox").Text = "2010"
                                      ' Apply is enabled by hand, because the text was not typed
                                      ' key by key.
                                      CType(DataAdmin2.Member(oAdd, "BtnApply"), Button).Enabled = True
                                      Click(oAdd, "BtnOk")
                                  End Sub)
        ' New on the time step opens FrmDE_AddDate, which the timer above completes.
        DataAdmin2.Invoke(oTime, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.New_button))
        oTimer.Stop()
        ' Two periods are now available: the seeded 2005 and the added 2010.
        Assert.Equal(2, CType(DataAdmin2.Member(oTime, "lstAvl"), ListView).Items.Count)
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' The period has to be written to the database, not only to the list.
            Assert.Equal(1L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_TimePeriod WHERE TimePeriod = '2010'")))
            ' Cleaned up so later tests see only 2005.
            oDB.ExecuteNonQuery("DELETE FROM UT_TimePeriod WHERE TimePeriod = '2010'")
        End Using
    End Sub

    <Fact>
    Public Sub AnImportOfSourcesThatStopsPartwayIsShown()
        ' No auto-select dialog is awaited here.
        Dim oSource As Form = PickElements()
        ' A source of another database as the look-in form hands it on; the comma in its name splits it in two.
        Dim oLookIn As Object = DataAdmin2.G("gfrmDELookin")
        Dim oFields() As Object = {"mSelectedValuesCount", 1, "mSelectedParent", "UNESCO", "mSelectedValues", "UNESCO_Survey 2010, round 2",
                                   "mSelectedNid", "3", "mSelectedMetaData", "", "mSelectedXSLTFile", "", "mSelectedXSLTData", ""}
        ' The array holds field name and value pairs, so the loop steps by 2 and sets each private
        ' field of the shared look-in form.
        For i As Integer = 0 To oFields.Length - 2 Step 2
            oLookIn.GetType().GetField(CStr(oFields(i)), BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oLookIn, oFields(i + 1))
        Next
        Dim oTexts As New List(Of String)
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' Runs the import from the values just placed in the look-in form.
        DataAdmin2.Invoke(oSource, "ApplyImportValues")
        oTimer.Stop()
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' The imported source is stored under the part of its name before the comma.
            oDB.ExecuteNonQuery("DELETE FROM UT_Indicator_Classifications_en WHERE IC_Name = 'UNESCO_Survey 2010'")
            ' The seeded link (element 3 to XSLT 1) is kept; every link and style sheet made by
            ' the import is dropped.
            oDB.ExecuteNonQuery("DELETE FROM UT_Element_XSLT WHERE Element_NId <> 3")
            oDB.ExecuteNonQuery("DELETE FROM UT_XSLT WHERE XSLT_NId <> 1")
        End Using
        ' Besides the SQL Server "backup log" statements that fail on MySQL.
        Assert.Contains(oTexts, Function(s) Not s.Contains("Truncate_Only"))
    End Sub

    <Fact>
    Public Sub AnImportedSourcesMetadataNamesEachCopiedIconOnceByItsNewNumber()
        Dim oSource As Form = PickElements()
        ' Set for the import below and reset right after it.
        DataAdmin2.SetG("gbPiSP2", True)
        ' The other database (tables UX_) has icons 1.gif and 2.gif in source 3's metadata; here they become 2.gif and 3.gif.
        Dim oSrcDB As DI5_DB.DataBase = moDb.Open()
        ' Queries for the second table set, prefix UX, in the same database.
        Dim oSrcQueries As New DI5_DAQuery.Queries With {.TablePrefix = "UX", .Language = "en"}
        ' Makes the icon tables for both prefixes, so the source and target tables exist before
        ' they are emptied.
        TALMENEX.clsIcons.CreateIconsTblsForAllLngs(oSrcDB, oSrcQueries, True)
        TALMENEX.clsIcons.CreateIconsTblsForAllLngs(oSrcDB, New DI5_DAQuery.Queries With {.TablePrefix = "UT", .Language = "en"}, True)
        ' Source icons 1 and 2 in UX_Icons; UT_Icons is emptied and its AUTO_INCREMENT set to 2,
        ' so the copies become icons 2 and 3.
        For Each sSql As String In {"DELETE FROM UX_Icons", "INSERT INTO UX_Icons VALUES (1, 'gif', 1, 1, 'MS', 3, 'a'), (2, 'gif', 1, 1, 'MS', 3, 'b')",
                                    "DELETE FROM UT_Icons", "ALTER TABLE UT_Icons AUTO_INCREMENT = 2"}
            oSrcDB.ExecuteNonQuery(sSql)
        Next
        Dim oLookIn As Object = DataAdmin2.G("gfrmDELookin")
        ' Sets private fields of the look-in form from name and value pairs, stepping by 2.
        Dim Put As Action(Of Object()) = Sub(oFields)
                                             For i As Integer = 0 To oFields.Length - 2 Step 2
                                                 oLookIn.GetType().GetField(CStr(oFields(i)), BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oLookIn, oFields(i + 1))
                                             Next
                                         End Sub
        ' Saves the look-in form's own database and queries, so Put can restore them after the
        ' import. The form is a shared global that later tests use.
        Dim oKept() As Object = {"mo_SelectedDB", DataAdmin2.Member(oLookIn, "mo_SelectedDB"), "moDA_Queries", DataAdmin2.Member(oLookIn, "moDA_Queries")}
        ' The metadata names 1.gif and 2.gif behind the __DIIMG__ marker, and 12.gif without it.
        ' Database and queries are swapped to the UX source.
        Put({"mSelectedValuesCount", 1, "mSelectedParent", "UNESCO", "mSelectedValues", "UNESCO_Survey 2010", "mSelectedNid", "3",
             "mSelectedMetaData", "<p>__DIIMG__1.gif __DIIMG__2.gif 12.gif</p>", "mSelectedXSLTFile", "", "mSelectedXSLTData", "",
             "mo_SelectedDB", oSrcDB, "moDA_Queries", oSrcQueries})
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        DataAdmin2.Invoke(oSource, "ApplyImportValues")
        oTimer.Stop()
        DataAdmin2.SetG("gbPiSP2", False)
        ' Puts back the look-in form's own database and queries.
        Put(oKept)
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' Read before the cleanup below deletes the row.
            Dim sInfo As String = oDB.ExecuteScalar("SELECT IC_Info FROM UT_Indicator_Classifications_en WHERE IC_Name = 'UNESCO_Survey 2010'").ToString
            oDB.ExecuteNonQuery("DELETE FROM UT_Indicator_Classifications_en WHERE IC_Name = 'UNESCO_Survey 2010'")
            oDB.ExecuteNonQuery("DELETE FROM UT_Element_XSLT WHERE Element_NId <> 3")
            oDB.ExecuteNonQuery("DELETE FROM UT_XSLT WHERE XSLT_NId <> 1")
            ' 1.gif became 2.gif and 2.gif became 3.gif, each once, so 1.gif was not renamed twice
            ' through 2. 12.gif, without the marker, is left alone.
            Assert.Equal("<p>__DIIMG__2.gif __DIIMG__3.gif 12.gif</p>", sInfo)
        End Using
        oSrcDB.Dispose()
    End Sub

    <Fact>
    Public Sub ATimePeriodWhoseSecondHalfHasYearZeroIsRefusedAndNotAdded()
        ' Closes the refusal messages.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        ' Each period's second half has year 0000. The first is 15 characters long, the second 21,
        ' and that length picks the format below.
        For Each sPeriod As String In {"2001.05-0000.05", "2001.05.31-0000.05.31"}
            ' The form is made directly, without the time step, and disposed after each period.
            Using oAdd As New FrmDE_AddDate()
                Dim sAdded As String = Nothing
                ' dateAdded fires only for a period that is accepted, so sAdded stays Nothing on
                ' refusal.
                AddHandler oAdd.dateAdded, Sub(s) sAdded = s
                oAdd.Show()
                ' A 15-character text takes yyyy.mm-yyyy.mm; any other length takes
                ' yyyy.mm.dd-yyyy.mm.dd.
                CType(DataAdmin2.Member(oAdd, "CmbFormat"), ComboBox).Text = If(sPeriod.Length = 15, "yyyy.mm-yyyy.mm", "yyyy.mm.dd-yyyy.mm.dd")
                DataAdmin2.Member(oAdd, "AxMaskEdBox").Text = sPeriod
                ' bClickButton returns False when the period is refused.
                Assert.False(CBool(DataAdmin2.Invoke(oAdd, "bClickButton")))
                Assert.Null(sAdded)
            End Using
        Next
        oTimer.Stop()
    End Sub

    <Fact>
    Public Sub ASaveThatFailsOnTheDatabaseNeitherStoresTheFileNorClosesTheGrid()
        ' Closes the error boxes that the failing save raises.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        Dim oEntry As Form = NextStep(PickElements(), "FrmDE_DataEntry")
        Dim oGrid As Object = DataAdmin2.Member(oEntry, "UltraGrid")
        ' An edit on Nepal's value, committed by moving the active row, so the grid has a change
        ' to save.
        oGrid.Rows(0).Cells(3).Value = "50"
        oGrid.ActiveRow = oGrid.Rows(1)
        ' Offline, an opened database is saved by copying its working copy over it.
        Dim sDir As String = Path.Combine(mo.AppDir, "Saved" & Guid.NewGuid().ToString("N")) & "/"
        ' A folder of its own per run, so the two files below never collide with earlier runs.
        Directory.CreateDirectory(sDir)
        File.WriteAllText(sDir & "Work.mdb", "working copy")
        ' Different contents, so the assertion can tell whether the working copy was copied over
        ' the stored file.
        File.WriteAllText(sDir & "Health.mdb", "stored")
        Dim oSel As Object = DataAdmin2.T("DE_Module").GetField("goUserSelection").GetValue(Nothing)
        ' Points the selection at the folder and the stored file, as if the file had been opened
        ' offline.
        oSel.DBSource = sDir
        oSel.SelectedDbName = "Health.mdb"
        DataAdmin2.SetG("gDE_TempDatabasePath", sDir & "Work.mdb")
        ' OPEN marks the current operation as a file that was opened.
        DataAdmin2.SetG("gsCurrentDE_Operation", "OPEN")
        ' geDBLocation's enum type is used only through reflection, so its values are parsed by
        ' name.
        Dim oLocation As FieldInfo = DataAdmin2.T("DE_Module").GetField("geDBLocation")
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' With UT_Data renamed, writing the grid to the database fails.
            oDB.ExecuteNonQuery("RENAME TABLE UT_Data TO UT_Data_Away")
        End Using
        Try
            ' Offline, a save that succeeded would copy Work.mdb over Health.mdb.
            oLocation.SetValue(Nothing, [Enum].Parse(oLocation.FieldType, "offline"))
            DataAdmin2.Invoke(oEntry, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Save_button))
            ' Still "stored": the database write failed, so the file was not copied over.
            Assert.Equal("stored", File.ReadAllText(sDir & "Health.mdb"))
            ' Back online, Finish also has to save first.
            oLocation.SetValue(Nothing, [Enum].Parse(oLocation.FieldType, "online"))
            DataAdmin2.Invoke(oEntry, "uc_DI5_NavigationBar1_DINav_Finish_Clicked")
            ' The same form is still loaded, so the failed save did not close the grid.
            Assert.Same(oEntry, Loaded("FrmDE_DataEntry"))
        Finally
            ' Runs even when an assertion fails, so the shared module state is online again.
            oLocation.SetValue(Nothing, [Enum].Parse(oLocation.FieldType, "online"))
            Using oDB As DI5_DB.DataBase = moDb.Open()
                ' Restores UT_Data for the other tests of the class.
                oDB.ExecuteNonQuery("RENAME TABLE UT_Data_Away TO UT_Data")
            End Using
            oTimer.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Types a list item's new label (none when sText is Nothing) into the editor that its BeginEdit
    ''' opened, and presses eKey there (Enter, or Escape to leave the edit).
    ''' </summary>
    Private Shared Sub TypeLabel(ByVal oList As ListView, ByVal sText As String, Optional ByVal eKey As Keys = Keys.Enter)
        ' The ListView's private fields are used to reach the label editor that BeginEdit opened.
        Const INSIDE As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim oItems As Object = GetType(ListView).GetField("item_control", INSIDE).GetValue(oList)
        ' The editor is a TextBox inside the list's item control.
        Dim oEditor As TextBox = CType(CObj(oItems).GetType().GetField("edit_text_box", INSIDE).GetValue(oItems), TextBox)
        ' With Nothing, the editor's text is left as it is.
        If sText IsNot Nothing Then oEditor.Text = sText
        ' Calls the protected OnKeyDown with the key, as a key press in the editor would: Enter
        ' commits the label, Escape leaves the edit.
        oEditor.GetType().GetMethod("OnKeyDown", INSIDE).Invoke(oEditor, {New KeyEventArgs(eKey)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TheGridOfTheSelectionsTakesDecimalsASortAndFootnotesAndIsSaved()
        ' Set before the data entry step builds its grid, so the grid shows these columns.
        DataAdmin2.T("DE_Module").GetField("gsDataViewCols").SetValue(Nothing, "timeperiod,area_id,area_name,indicator_name,data_value,unit_name,subgroup_val,source_name")
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        Dim oEntry As Form = NextStep(PickElements(), "FrmDE_DataEntry")
        Dim oTable As DataTable = CType(DataAdmin2.Member(oEntry, "mDT_Source"), DataTable)
        Dim oGrid As Object = DataAdmin2.Member(oEntry, "UltraGrid")
        ' One row per area with data: India and Nepal.
        Assert.Equal(2, oGrid.Rows.Count)
        ' Of the two areas, only Nepal is seeded with Area_Global 1; the second row's area cell is
        ' expected in goGlobalColor.
        Assert.Equal(DataAdmin2.G("goGlobalColor"), oGrid.Rows(1).Cells(2).Appearance.ForeColor)
        ' The bar shows its buttons by their texts, none by a button type's name.
        Dim oBar As Control = CType(DataAdmin2.Member(oEntry, "DI5_ToolBar1"), Control).Controls(0)
        ' No checkbox on the bar may show a ButtonTypes name as its text.
        Assert.DoesNotContain(oBar.Controls.OfType(Of CheckBox)(), Function(c) [Enum].IsDefined(GetType(DI5_ToolBar.clsButton.ButtonTypes), c.Text))

        DataAdmin2.Invoke(oEntry, "MenuDecimal_Click", Nothing, EventArgs.Empty)
        Dim oDecimal As Form = CType(DataAdmin2.Member(oEntry, "ofrm_Decimal"), Form)
        ' Index 2 of the decimal box; the stored '61.0' is later shown and saved as "61.00".
        CType(DataAdmin2.Member(oDecimal, "CmbDecimal"), ComboBox).SelectedIndex = 2
        Click(oDecimal, "BtnOk")

        ' The sort dialog is modal, so the timer picks the item tagged "Data", moves it to the
        ' sort columns and presses OK.
        DataAdmin2.OnDialog("FrmDE_Sort", Sub(oSort)
                                   Dim oAvl As ListView = CType(DataAdmin2.Member(oSort, "lstSortAvl"), ListView)
                                   For Each oItem As ListViewItem In oAvl.Items
                                       oItem.Selected = (CStr(oItem.Tag) = "Data")
                                   Next
                                   Click(oSort, "btnSortSelect")
                                   Click(oSort, "btnOk")
                               End Sub)
        DataAdmin2.Invoke(oEntry, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Sort_button))
        ' Sorted by data value, 45.5 comes before 61.0, so Nepal is now the first row.
        Assert.Equal("Nepal", oGrid.Rows(0).Cells(2).Value)
        ' India's value is shown with two decimals.
        Assert.Equal("61.00", oGrid.Rows(1).Cells(3).Value)

        ' A footnote is typed in as a new item of the list (the toolbar's Add opens its label) and given to India.
        oGrid.ActiveRow = oGrid.Rows(1)
        ' Awaits the footnote dialog opened below for the active row, India.
        DataAdmin2.OnDialog("frmDE_Footnotes", Sub(oNotes)
                                        Dim oAvl As ListView = CType(DataAdmin2.Member(oNotes, "lstAvl"), ListView)
                                        ' ADD adds an item at the end of the list and opens its
                                        ' label for editing.
                                        DataAdmin2.Invoke(oNotes, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.DiToolBarButtons.ADD))
                                        Dim oNew As ListViewItem = oAvl.Items(oAvl.Items.Count - 1)
                                        ' Names the new item and presses Enter to commit it.
                                        TypeLabel(oAvl, "Estimated")
                                        oNew.Selected = True
                                        ' Moves the new footnote into the selection before OK
                                        ' assigns it.
                                        Click(oNotes, "btnAvlSelHighlite")
                                        Click(oNotes, "BtnOk")
                                    End Sub)
        ' Opens the footnote dialog for the active row.
        DataAdmin2.Invoke(oEntry, "MnuFootnotes_Click", Nothing, EventArgs.Empty)
        Dim iEstimated As Integer
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' The new footnote's NId is read back, because it is numbered after the seeded
            ' Provisional (1).
            iEstimated = CInt(oDB.ExecuteScalar("SELECT FootNote_NId FROM UT_FootNote_en WHERE FootNote = 'Estimated'"))
        End Using
        ' The row's cell 17 is expected to hold the footnote's NId.
        Assert.Equal(iEstimated, CInt(oGrid.Rows(1).Cells(17).Value))

        ' A new value for Nepal, committed as the next row is chosen; then the toolbar's Save writes the grid to the database.
        oGrid.ActiveRow = oGrid.Rows(0)
        ' Nepal's new value goes to the first row, which is Nepal after the sort.
        oGrid.Rows(0).Cells(3).Value = "47.5"
        ' Moving the active row commits the edit before Save.
        oGrid.ActiveRow = oGrid.Rows(1)
        DataAdmin2.Invoke(oEntry, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Save_button))
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' Ordered by Area_NId, so India (2) comes before Nepal (3).
            Dim oRows As DataTable = oDB.ExecuteDataset("SELECT Data_Value, FootNote_NId FROM UT_Data WHERE IUSNId = 1 AND TimePeriod_NId = 1 AND Source_NId = 3 ORDER BY Area_NId").Tables(0)
            Assert.Equal(2, oRows.Rows.Count)
            ' The two-decimal setting applies to the saved values too: 61.0 is stored as "61.00"
            ' and 47.5 as "47.50".
            Assert.Equal("61.00", oRows.Rows(0)("Data_Value"))
            Assert.Equal(iEstimated, CInt(oRows.Rows(0)("FootNote_NId")))
            Assert.Equal("47.50", oRows.Rows(1)("Data_Value"))
        End Using

        ' Deleting the footnote drops it from the database and from every value that has it.
        oGrid.ActiveRow = oGrid.Rows(1)
        ' Awaits the dialog, selects only "Estimated" there, deletes it with the toolbar and
        ' confirms.
        DataAdmin2.OnDialog("frmDE_Footnotes", Sub(oNotes)
                                        For Each oItem As ListViewItem In CType(DataAdmin2.Member(oNotes, "lstAvl"), ListView).Items
                                            oItem.Selected = (oItem.Text = "Estimated")
                                        Next
                                        DataAdmin2.Invoke(oNotes, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.DiToolBarButtons.DELETE))
                                        Click(oNotes, "BtnOk")
                                    End Sub)
        ' Opens the footnote dialog for the active row, India.
        DataAdmin2.Invoke(oEntry, "MnuFootnotes_Click", Nothing, EventArgs.Empty)
        ' -1 marks a row without a footnote.
        Assert.Equal(-1, CInt(oGrid.Rows(1).Cells(17).Value))
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' Only the seeded footnote remains in the table.
            Assert.Equal("Provisional", oDB.ExecuteScalar("SELECT GROUP_CONCAT(FootNote) FROM UT_FootNote_en"))
        End Using
        ' Stopped only now, after every step that can raise a box.
        oTimer.Stop()
    End Sub

    <Fact>
    Public Sub TheInformationSheetsOfASelectedSourceAndAreaShowTheirNamesAndTheSourcesMetadataThroughItsStyleSheet()
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        Dim oSource As Form = PickElements()
        ' Selects the first chosen source, UNESCO_Survey 2005.
        Dim oSel As ListView = CType(DataAdmin2.Member(oSource, "lstSel"), ListView)
        oSel.Items(0).Selected = True
        ' The list is also made the form's ActiveControl, as a click on it would leave it.
        oSource.ActiveControl = oSel
        Dim sName As String = Nothing
        Dim oSheet As Object = Nothing
        ' The sheet is modal, so its source name and the browser's Tag are read from the timer's
        ' tick, and then the sheet is closed.
        DataAdmin2.OnDialog("frmDE_Information", Sub(oInfo)
                                          sName = CType(DataAdmin2.Member(oInfo, "lblSrcName"), Label).Text
                                          oSheet = CType(DataAdmin2.Member(oInfo, "WBInfo"), Control).Tag
                                          oInfo.Close()
                                      End Sub)
        ' Presses the source step's toolbar button 5, the one this test expects to open the
        ' information sheet.
        ClickToolBar(CType(DataAdmin2.Member(oSource, "DI5_ToolBar1"), DI5_ToolBar.DI5_ToolBar), 5)
        oTimer.Stop()
        ' The name of classification 3, the seeded source.
        Assert.Equal("UNESCO_Survey 2005", sName)
        ' The source's metadata is shown through the style sheet linked to it.
        Assert.Equal(1, CInt(oSheet))

        ' The area step's sheet names the area read through the dataset's own provider.
        Dim oArea As Form = Loaded("FrmDE_Area")
        ' Selects India, the first chosen area.
        Dim oAreaSel As ListView = CType(DataAdmin2.Member(oArea, "lstSel"), ListView)
        oAreaSel.Items(0).Selected = True
        oArea.ActiveControl = oAreaSel
        ' Awaits the area sheet, reads its area name and closes it.
        DataAdmin2.OnDialog("frmDT_Information", Sub(oInfo)
                                                     sName = CType(DataAdmin2.Member(oInfo, "lblAreaName"), Label).Text
                                                     oInfo.Close()
                                                 End Sub)
        ' A fresh timer, because the earlier one was stopped.
        oTimer = DataAdmin2.AnswerOK()
        ClickToolBar(CType(DataAdmin2.Member(oArea, "DI5_ToolBar1"), DI5_ToolBar.DI5_ToolBar), 5)
        oTimer.Stop()
        ' The sheet gives the area's name followed by its ID in parentheses.
        Assert.Equal("India (IND)", sName)
    End Sub

    <Fact>
    Public Sub EscapeOnANewFootnoteKeepsTheChosenOne()
        ' Closes the boxes that login and picking may raise.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        ' Only the login and selections are needed, so the step leaves a dataset open for the
        ' footnote form.
        PickElements()
        ' The footnote form is made and shown directly here, not opened from the data entry step.
        Dim oNotes As New frmDE_Footnotes
        oNotes.Show()
        Application.DoEvents()
        Dim oAvl As ListView = CType(DataAdmin2.Member(oNotes, "lstAvl"), ListView)
        Dim oSel As ListView = CType(DataAdmin2.Member(oNotes, "lstSel"), ListView)
        ' Moves the seeded footnote into the selection first.
        oAvl.FindItemWithText("Provisional").Selected = True
        Click(oNotes, "btnAvlSelHighlite")
        ' ADD appends an empty item and opens its label editor.
        DataAdmin2.Invoke(oNotes, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.DiToolBarButtons.ADD))
        ' Escape in the new item's label editor.
        TypeLabel(oAvl, Nothing, Keys.Escape)
        ' Read before the form closes and its lists are disposed.
        Dim iCount As Integer = oAvl.Items.Count
        oNotes.Close()
        oTimer.Stop()
        ' The test expects one item left in the available list after Escape.
        Assert.Equal(1, iCount)
        ' Escape must leave the selection as it was: Provisional is the only item in it.
        Assert.Equal("Provisional", Assert.Single(oSel.Items.Cast(Of ListViewItem)()).Text)
    End Sub
End Class
