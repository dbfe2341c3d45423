Imports DI5_INIFile

<Assembly: TestCaseOrderer("DX_Assistant.Tests.FinishLast", "021_DXAssistant.Tests")>

''' <summary>One test per job of DX Assistant, through the steps as the program joins them.</summary>
<Collection("DX Assistant")>
Public Class AssistantTests
    Implements IClassFixture(Of MariaDbFixture)

    ''' <summary>
    ''' xUnit passes in the one MariaDbFixture shared by every test of this class. It is kept in
    ''' Database for the connection details and the database name used below.
    ''' </summary>
    Public Sub New(ByVal oDatabase As MariaDbFixture)
        Database = oDatabase
    End Sub

    <Fact>
    Public Sub Offline_Next_copies_the_picked_file_and_opens_the_copy_with_Jet()
        ' ResetProgram returns the program's root folder, under which the data folder and the
        ' picked file are made.
        Dim sRoot As String = ResetProgram()
        Directory.CreateDirectory(sRoot & "/data")
        File.WriteAllText(sRoot & "/data/sample.mdb", "not a Jet file")
        ' Step 0 is the database selection step; the Load handler below has to run before its
        ' lists are used.
        Dim frm As frmSelectDatabase = CType(goFormsArray(0), frmSelectDatabase)
        ' The step opens on the offline tab.
        CallPrivate(frm, "frmSelectDatabase_Load", Nothing, EventArgs.Empty)
        ' The folder picked with the browse button goes to the top of the recent folders.
        SetMRU(MRU_KEY.DADEDBPATH, sRoot & "/data", frm.cmbFilePath, True, False)
        frm.DI5_SelectionList.diprop_Address = sRoot & "/data"
        frm.DI5_SelectionList.diprop_SetSelectedItems = "sample.mdb"
        ' The driver answers any dialog with OK and collects what is shown, so an empty list means
        ' Next raised no message before the open failed.
        Using oDriver As New UiDriver("OK")
            ' The offline database is a copy in bin/temp; Jet (OleDb) is what opens it, and no Jet is here.
            Assert.ThrowsAny(Of NotImplementedException)(Sub() CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))
            Assert.Empty(oDriver.Messages)
        End Using
        ' The copy in the temp folder still holds the picked file's text, so the file is copied
        ' before Jet is asked to open it.
        Assert.Equal("not a Jet file", File.ReadAllText(gsTempFldrPath & "/DE_Temp.mdb"))
    End Sub

    <Fact>
    Public Sub Online_Next_logs_the_user_in_and_saves_the_database_in_the_preferences()
        MakeAssistantDatabase()
        ResetProgram()
        ' OpenOnline returns the messages shown while it logs in on the online tab and presses
        ' Next.
        Dim oMessages As List(Of String) = OpenOnline()
        Assert.Equal("UT_", gsTblPrefix)
        Assert.Equal("_en", gsDBLngCode)
        Assert.Equal(AccessTo.All, geUserAccess)
        Assert.Equal(1, giUser_Nid)
        Assert.Equal(1, CInt(Scalar("SELECT isLoggedIn FROM User WHERE User_Name = 'ann'")))
        Assert.IsType(Of DateTime)(Scalar("SELECT Last_Login FROM User_Access WHERE User_NId = 1"))
        Assert.IsType(Of DBNull)(Scalar("SELECT Last_Logout FROM User_Access WHERE User_NId = 1"))
        ' Preferences are written to pref.xml in the application folder: server type, database
        ' name and table prefix.
        Dim oPref As New DI5_IniFileReader(gsDAAppPath & "/pref.xml")
        Assert.Equal("3", oPref.GetIniValue("database", "servertype"))
        Assert.Equal(Database.Name, oPref.GetIniValue("database", "dbname"))
        Assert.Equal("UT_", oPref.GetIniValue("database", "dataprefix"))
        ' The log truncation is SQL Server's; MariaDB refuses it, and that is the one message.
        Assert.Single(oMessages)
        ' Next went on to step 2, the topics.
        Assert.Equal(1, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub A_wrong_password_is_refused_and_the_step_stays()
        MakeAssistantDatabase()
        ResetProgram()
        ' A wrong password gives exactly one message, leaves the step index at 0 and does not mark
        ' the user as logged in.
        Assert.Equal({"The value is not valid."}, OpenOnline("wrong").ToArray())
        Assert.Equal(0, giCurrentFormIndex)
        Assert.Equal(0, CInt(Scalar("SELECT isLoggedIn FROM User WHERE User_Name = 'ann'")))
    End Sub

    <Fact>
    Public Sub A_new_online_connection_is_tested_saved_as_db2_and_listed()
        MakeAssistantDatabase()
        ResetProgram()
        Dim frmStep As frmSelectDatabase = CType(goFormsArray(0), frmSelectDatabase)
        CallPrivate(frmStep, "frmSelectDatabase_Load", Nothing, EventArgs.Empty)
        ' When the new-connection dialog opens, FillConnection fills it and saves it.
        Using oDriver As New UiDriver("OK", GetType(frmSelectDBOnline), Sub(f) FillConnection(CType(f, frmSelectDBOnline)))
            CallPrivate(frmStep, "btnNew_Click", Nothing, EventArgs.Empty)
            Assert.Empty(oDriver.Messages)
        End Using
        Dim oPref As New DI5_IniFileReader(gsDAAppPath & "/pref.xml")
        ' The new connection is stored under the onlinedb section with keys that begin "db2.".
        Assert.Equal("Second", oPref.GetIniValue("onlinedb", "db2.connection_name"))
        Assert.Equal("3", oPref.GetIniValue("onlinedb", "db2.data_type"))
        Assert.Equal(Database.Name, oPref.GetIniValue("onlinedb", "db2.name"))
        ' The online tab lists it at once.
        frmStep.DI5_DBConnectOnline1.CmbOnlineText = "Second"
        Assert.Equal("Second", frmStep.DI5_DBConnectOnline1.CmbOnlineText)
    End Sub

    Private Sub FillConnection(ByVal frm As frmSelectDBOnline)
        ' Selects the server type whose ItemData is "3", the same value expected as servertype in
        ' pref.xml. If no item matches, FindIndex gives -1 and no type is selected.
        frm.cmbServerType.SelectedIndex = frm.cmbServerType.Items.Cast(Of ValueDescriptionPair)().ToList().FindIndex(Function(p) CStr(p.ItemData) = "3")
        frm.txtConnectionName.Text = "Second"
        frm.txtServerName.Text = MariaDbFixture.Server
        frm.txtDBName.Text = Database.Name
        frm.txtUserName.Text = MariaDbFixture.User
        frm.txtPassword.Text = MariaDbFixture.Password
        frm.txtPort.Text = "3306"
        ' The dialog is filled with the fixture's own server and credentials, so the connection
        ' test made on save can reach the database.
        frm.btnSave.PerformClick()
    End Sub

    <Fact>
    Public Sub Step_2_makes_the_tables_and_its_toolbar_adds_renames_and_deletes_topics()
        MakeAssistantDatabase()
        ResetProgram()
        OpenOnline()
        ' The database has no assistant tables: step 2 makes them, for MySQL, in both languages.
        Dim frm As frmTopics = AddTopic("Health")
        AddTopic("Water")
        ' In LIKE, "\_" stands for a literal underscore, so only tables whose names start with
        ' UT_Assistant count. Six such tables are expected.
        Assert.Equal(6L, CLng(Scalar("SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = DATABASE() AND table_name LIKE 'UT\_Assistant%'")))
        Assert.Equal("Health,Water", Scalar("SELECT GROUP_CONCAT(Topic_Name ORDER BY Topic_NId) FROM UT_Assistant_Topic_en"))
        ' The French table holds each topic name with "# " in front of it.
        Assert.Equal("# Health,# Water", Scalar("SELECT GROUP_CONCAT(Topic_Name ORDER BY Topic_NId) FROM UT_Assistant_Topic_fr"))

        ' A name that the list holds is refused.
        AddTopic("Water")
        ' The duplicate "Water" is refused, so the English table still has two rows.
        Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM UT_Assistant_Topic_en")))

        ' After Health is picked, toolbar position 2 opens the topic dialog, where "Nutrition" is
        ' typed. Health becomes Nutrition and keeps its Topic_NId, so it still comes before Water.
        CallPrivate(frm, "ucDI5SelectionList_ClickAVL", "Health")
        Using New UiDriver("OK", GetType(frmCreateTopics), Sub(f) TypeTopic(f, "Nutrition"))
            ClickToolBar(frm.ucDI5ToolBar, 2)
        End Using
        Assert.Equal("Nutrition,Water", Scalar("SELECT GROUP_CONCAT(Topic_Name ORDER BY Topic_NId) FROM UT_Assistant_Topic_en"))

        CallPrivate(frm, "ucDI5SelectionList_ClickAVL", "Water")
        ' Position 4 asks a question; answering Yes deletes the picked topic, Water. Afterwards
        ' English holds only Nutrition and French only "# Health".
        Using New UiDriver("Yes")
            ClickToolBar(frm.ucDI5ToolBar, 4)
        End Using
        Assert.Equal("Nutrition", Scalar("SELECT GROUP_CONCAT(Topic_Name) FROM UT_Assistant_Topic_en"))
        Assert.Equal("# Health", Scalar("SELECT GROUP_CONCAT(Topic_Name) FROM UT_Assistant_Topic_fr"))
    End Sub

    <Fact>
    Public Sub Import_checks_the_source_file_and_reads_it_with_Jet()
        Dim sRoot As String = ResetProgram()
        File.WriteAllText(sRoot & "/other.mdb", "not a Jet file")
        ' A file that Jet can't read is not taken for a DevInfo 5 database.
        Assert.False(IsDevInfo5Database(sRoot & "/other.mdb"))
        Using frm As New frmImport
            ' The other database's topics are read through Jet (OleDb), which is not here.
            Assert.ThrowsAny(Of NotImplementedException)(Sub() CallPrivate(frm, "GetData", sRoot & "/other.mdb"))
        End Using
    End Sub

    <Fact>
    Public Sub The_topic_introduction_is_saved_in_every_language()
        MakeAssistantDatabase()
        ResetProgram()
        OpenOnline()
        AddTopic("Health")
        ' Step 2 is the topic introduction step. Clearing prp_SetValue starts it from an empty
        ' introduction.
        Dim frm As frmTopicIntro = CType(goFormsArray(2), frmTopicIntro)
        frm.ucDI5Assistant.prp_SetValue = ""
        frm.ucDI5Assistant.txtCtrl.Text = "Why health indicators matter"
        ' Toolbar position 3 saves the text to the topic in both language tables. The French row
        ' is found by its "# " name.
        CallPrivate(frm, "ucDI5ToolBar_DI_ToolBar_Button_Clicked", 3)
        Assert.Contains("Why health indicators matter", CStr(Scalar("SELECT Topic_Intro FROM UT_Assistant_Topic_en")))
        Assert.Contains("Why health indicators matter", CStr(Scalar("SELECT Topic_Intro FROM UT_Assistant_Topic_fr WHERE Topic_Name = '# Health'")))
        ' GetTopicIntro reads the saved text back into the editor, which may add surrounding
        ' whitespace, hence the Trim.
        CallPrivate(frm, "GetTopicIntro")
        Assert.Equal("Why health indicators matter", frm.ucDI5Assistant.txtCtrl.Text.Trim())
        ' An introduction that has text is saved again when edited.
        frm.ucDI5Assistant.txtCtrl.Text = "Health indicators, revised"
        CallPrivate(frm, "ucDI5ToolBar_DI_ToolBar_Button_Clicked", 3)
        Assert.Contains("Health indicators, revised", CStr(Scalar("SELECT Topic_Intro FROM UT_Assistant_Topic_en")))
    End Sub

    <Fact>
    Public Sub A_section_written_from_the_template_is_saved_in_every_language()
        MakeAssistantDatabase()
        Dim sRoot As String = ResetProgram()
        OpenOnline()
        AddTopic("Health")
        ' WriteSection writes the section's text from the template on the content step and returns
        ' that step. gsCURFRM then holds the section's type.
        Dim frm As frmContent = WriteSection(INDICATOR_TYPE, "Pick an indicator from the list.")
        Assert.Equal(INDICATOR_TYPE, gsCURFRM)
        Dim sEnglish As String = CStr(Scalar("SELECT Assistant FROM UT_Assistant_en WHERE Assistant_Type = 'I'"))
        Assert.StartsWith("{\rtf", sEnglish)
        Assert.Contains("Pick an indicator from the list.", sEnglish)
        ' Both languages store the same RTF text.
        Assert.Equal(sEnglish, CStr(Scalar("SELECT Assistant FROM UT_Assistant_fr WHERE Assistant_Type = 'I'")))
        ' Coming to the step starts the DevInfo viewer beside it, with the language written into its
        ' pref.xml; the viewer (C:\devinfo\DI5UI.exe) is not here: its failed start is reported and the
        ' step still shows its topic.
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "frmContent_Activated", Nothing, EventArgs.Empty)
            Assert.Contains("DI5UI.exe", Assert.Single(oDriver.Messages))
        End Using
        ' The assistant docks at the right of the screen, where the viewer leaves it room.
        Assert.Equal({giWidth - DXA_Width, DXA_Width, giHeight}, {goFrmMain.Left, goFrmMain.Width, goFrmMain.Height})
        ' Because the viewer failed to start, no process is kept.
        Assert.Null(goDI5UIProc)
        Assert.Equal("Health", frm.lblTopic.Text)
        ' The viewer's pref.xml is the one in the root's da folder, and it names the database
        ' language as "DI_English [en]".
        Assert.Equal("DI_English [en]", New DI5_IniFileReader(sRoot & "/da/pref.xml").GetIniValue("language", "dblanguagename"))
    End Sub

    <Fact>
    Public Sub The_eBook_PDF_holds_the_cover_contents_topic_and_sections()
        MakeAssistantDatabase()
        ResetProgram()
        OpenOnline()
        AddTopic("Health")
        ' The old row is seeded so that the check below shows saving removes it.
        Scalar("INSERT INTO UT_Assistant_eBook_en (EBook) VALUES ('old book')")
        Dim frm As frmContent = WriteSection(INDICATOR_TYPE, "Pick an indicator from the list.")
        WriteSection(AREA_TYPE, "Pick the areas to show.")
        Using oDriver As New UiDriver("OK")
            ' The single message is the OleDb failure. The old eBook row is gone even so, and the
            ' PDF in the temp folder is still written.
            frm.saveChanges(False)
            ' The old book is removed; the new one is written through an MS Access (OleDb) adapter,
            ' which a MySQL connection is not.
            Assert.Single(oDriver.Messages)
        End Using
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM UT_Assistant_eBook_en")))
        Dim oReader As New iTextSharp.text.pdf.PdfReader(gsTempFldrPath & "/eBook.pdf")
        Assert.Equal(5, oReader.NumberOfPages)
        ' The merged pages are the pieces' pages as form objects: their streams hold the text.
        Dim sText As String = String.Join(vbLf, Enumerable.Range(1, oReader.XrefSize - 1).Select(Function(i) oReader.GetPdfObject(i)).OfType(Of iTextSharp.text.pdf.PrStream)() _
                                                .Select(Function(o) Text.Encoding.GetEncoding(1252).GetString(iTextSharp.text.pdf.PdfReader.GetStreamBytes(o))))
        For Each sPart As String In {"DevInfo Assistant", "Contents", "Health", "Pick an indicator from the list.", "Pick the areas to show."}
            Assert.Contains(sPart, sText)
        Next
    End Sub

    <Fact>
    Public Sub A_source_that_fails_during_the_merge_is_reported()
        ResetProgram()
        Dim sFirst As String = gsTempFldrPath & "first.pdf"
        Dim oDoc As New iTextSharp.text.Document()
        ' The writer binds the document to the file stream; Close writes the one-page PDF and
        ' closes the stream.
        iTextSharp.text.pdf.PdfWriter.GetInstance(oDoc, New FileStream(sFirst, FileMode.Create))
        oDoc.Open()
        oDoc.Add(New iTextSharp.text.Paragraph("Cover"))
        oDoc.Close()
        Using oDriver As New UiDriver("OK")
            ' The second source does not exist, and the merge reports it in exactly one message.
            PdfMerge.MergeFiles(gsTempFldrPath & "eBook.pdf", {sFirst, gsTempFldrPath & "missing.pdf"})
            Assert.Single(oDriver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Finish_saves_the_viewing_order_of_a_section_moved_up_and_ends_the_program()
        MakeAssistantDatabase()
        ResetProgram()
        OpenOnline()
        AddTopic("Health")
        WriteSection(INDICATOR_TYPE, "Indicators first.")
        WriteSection(AREA_TYPE, "Areas second.")
        ' Step 5 lists the sections in their viewing order; FillList fills the list, whose Tags
        ' are section types.
        Dim frm As frmViewSeq = CType(goFormsArray(5), frmViewSeq)
        CallPrivate(frm, "FillList")
        Assert.Equal({INDICATOR_TYPE, AREA_TYPE}, frm.lstSel.Items.Cast(Of ListViewItem)().Select(Function(o) CStr(o.Tag)).ToArray())
        ' Moving the second item, Area, up puts it first. Finish then saves that order.
        frm.lstSel.Items(1).Selected = True
        CallPrivate(frm, "btnDVUp_Click", Nothing, EventArgs.Empty)
        ' Finish asks nothing (a question would be answered No and keep the program).
        Using oDriver As New UiDriver("No")
            CallPrivate(frm, "ucDI5NavigationBar_DINav_Finish_Clicked")
            Assert.Empty(oDriver.Messages)
        End Using
        ' Finish closes the main form, and Area comes first by Assistant_Order in both language
        ' tables.
        Assert.True(goFrmMain.IsDisposed)
        Assert.Equal(AREA_TYPE, Scalar("SELECT Assistant_Type FROM UT_Assistant_en ORDER BY Assistant_Order LIMIT 1"))
        Assert.Equal(AREA_TYPE, Scalar("SELECT Assistant_Type FROM UT_Assistant_fr ORDER BY Assistant_Order LIMIT 1"))
    End Sub

    <Fact>
    Public Sub The_indicator_step_after_the_introduction_links_the_topic_to_the_indicator_picked()
        MakeAssistantDatabase()
        ResetProgram()
        OpenOnline()
        AddTopic("Health")
        ' Next from the introduction step moves to the indicator step, index 3.
        CallPrivate(goFormsArray(2), "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.Equal(3, giCurrentFormIndex)
        Dim frm As frmIndicator = CType(goFormsArray(3), frmIndicator)
        ' Activating the step fills the available list with the two indicators of the test
        ' database, in name order.
        CallPrivate(frm, "Frm_Activated", Nothing, EventArgs.Empty)
        Assert.Equal({"Infant mortality rate", "Literacy rate"}, frm.lstAvl.Items.Cast(Of ListViewItem)().Select(Function(o) o.Text).ToArray())
        frm.lstAvl.Items(1).Selected = True
        ' Add_Highlighted takes the selected item, Literacy rate, as the pick.
        frm.Add_Highlighted(Nothing, EventArgs.Empty)
        ' Next saves the pick and goes on to the content step, which shows it (the viewer it starts is not here).
        Using New UiDriver("OK")
            CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        End Using
        ' Next saves the pick and moves to the content step, index 4. gsIndicatorOrIUS holds the
        ' picked indicator's name.
        Assert.Equal(4, giCurrentFormIndex)
        Assert.Equal("Literacy rate", gsIndicatorOrIUS)
        ' The topic is found by its name, which only the current language's table holds as it stands.
        Assert.Equal("LIT", Scalar("SELECT Indicator_GId FROM UT_Assistant_Topic_en WHERE Topic_Name = 'Health'"))
    End Sub

    <Fact>
    Public Sub Help_About_shows_the_tool_s_About_box()
        ResetProgram()
        Dim sTitle As String = ""
        ' When the About box opens, its title is captured and the box closed, so the menu click
        ' returns.
        Using New UiDriver("OK", GetType(frmAbout), Sub(f)
                                                        sTitle = f.Text
                                                        f.Close()
                                                    End Sub)
            goFrmMain.mnuAbout.PerformClick()
        End Using
        Assert.Contains(APP_NAME, sTitle)
    End Sub
End Class
