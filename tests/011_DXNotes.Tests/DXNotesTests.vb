<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test per job of the comments wizard, run through the program's own steps
''' from the start main makes. The database is a DevInfo dataset in MariaDB reached by the online
''' login; MS Access (Jet) is not here, so the offline path is followed up to its Jet call. The
''' DevInfo viewer is not here either: where it would send its window messages, the test delivers
''' them to the main window.
''' </summary>
Public Class DXNotesTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of the class for every test, so this constructor gives each
    ''' test freshly copied settings and a new main window from ResetProgram.
    ''' </summary>
    Public Sub New()
        ResetProgram()
    End Sub

    ''' <summary>
    ''' Runs after each test and disposes every step form and the main window, so the next test's
    ''' ResetProgram does not find windows left over from this one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseProgram()
    End Sub

    ''' <summary>
    ''' Counts through the tests' own connection, not the program's. sWhere is pasted into the SQL
    ''' unchanged, so the default "1=1" counts every row; for example, Count("User", "isLoggedIn =
    ''' 1") runs SELECT COUNT(*) FROM User WHERE isLoggedIn = 1.
    ''' </summary>
    Private Shared Function Count(ByVal sTable As String, Optional ByVal sWhere As String = "1=1") As Integer
        Return CInt(Scalar("SELECT COUNT(*) FROM " & sTable & " WHERE " & sWhere))
    End Function

    ''' <summary>Logs in online and adds a profile and a comment type, as steps 1-3 leave them.</summary>
    Private Shared Sub ReachStep4()
        MakeOnlineDataset()
        LoginOnline("Admin", "pw")
        ' The login has just created these tables empty, so the profile and the comment type each
        ' get key 1. The later tests rely on this when they insert comments with
        ' Classification_NId 1 and Notes_NId 1.
        Execute("INSERT INTO UT_Notes_Profile (Profile_Name, Profile_EMail) VALUES ('Asha Rao', 'asha@example.org')", _
                "INSERT INTO UT_Notes_Classification_en (Classification_Name) VALUES ('Survey')")
        ' The profile table holds exactly one row here, so the scalar query returns its key.
        ' Storing that key in gsProfileNId stands in for choosing the profile in step 2.
        gsProfileNId = Scalar("SELECT Profile_NId FROM UT_Notes_Profile").ToString
    End Sub

    <Fact>
    Public Sub SelectDatabase_OnlineLogin_CreatesTheNotesTablesAndOpensStep2()
        MakeOnlineDataset()
        LoginOnline("Admin", "pw")

        ' A successful online login leaves the database object set, the dataset's prefix with an
        ' underscore, the admin flag taken from the User row, and that user marked as logged in.
        Assert.NotNull(goDE_DB)
        Assert.Equal("UT_", gsTblPrefix)
        Assert.True(gbUserIsAdmin)
        Assert.Equal(1, Count("User", "isLoggedIn = 1"))
        ' MakeOnlineDataset creates none of these four tables, so the login itself must have made
        ' them. A missing table would make Count throw instead of returning 0.
        For Each sTable As String In New String() {"UT_Notes_en", "UT_Notes_Classification_en", "UT_Notes_Profile", "UT_Notes_Data"}
            Assert.Equal(0, Count(sTable))
        Next
        Assert.Equal("UT_", Pref("pref.xml", "database", "dataprefix"))
        ' oFrmArray is indexed from 0 for step 1, so index 1 being visible means navigation moved
        ' on to step 2.
        Assert.True(oFrmArray(1).Visible)
    End Sub

    <Fact>
    Public Sub SelectDatabase_WrongPassword_StaysOnStep1()
        MakeOnlineDataset()
        ' The error box is modal inside LoginOnline; DialogAnswer clicks its OK and records the
        ' text, which is why the assertion sits inside the Using.
        Using oAnswer As New DialogAnswer("OK")
            LoginOnline("Admin", "wrong")
            Assert.Equal({"The value is not valid."}, oAnswer.Messages.ToArray)
        End Using
        Assert.Equal(0, Count("User", "isLoggedIn = 1"))
        Assert.False(oFrmArray(1).Visible)
    End Sub

    <Fact>
    Public Sub SelectDatabase_DatasetWithoutItsLanguageTable_AsksForADatabaseAndStaysOnStep1()
        MakeOnlineDataset()
        ' Only the language table of the UT prefix is removed; the user and the access rows stay,
        ' yet the login is refused.
        Execute("DROP TABLE UT_Language")
        Using oAnswer As New DialogAnswer("OK")
            LoginOnline("Admin", "pw")
            Assert.Equal({"Select a database."}, oAnswer.Messages.ToArray)
        End Using
        Assert.Null(goDE_DB)
        Assert.False(oFrmArray(1).Visible)
    End Sub

    <Fact>
    Public Sub SelectDatabase_OfflineMdb_IsCheckedThroughJet()
        ' OutputPath is not cleared between tests, so the folder may already exist;
        ' CreateDirectory then does nothing.
        Dim sFolder As String = Path.Combine(OutputPath, "data")
        Directory.CreateDirectory(sFolder)
        ' An empty file is enough, because the test only checks that the list shows it and that
        ' the database check refuses it.
        File.WriteAllText(Path.Combine(sFolder, "survey.mdb"), "")
        Dim oStep As Frm_dx_SelectDatabase = CType(oFrmArray(0), Frm_dx_SelectDatabase)
        ' The folder goes into the recent list and the combo; its .mdb files are listed.
        SetMRU(MRU_KEY.MRU_DATABASES, sFolder, oStep.cmbFilePath, True, False)
        ' Index 0 is the folder that SetMRU has just put into the combo.
        oStep.cmbFilePath.SelectedIndex = 0
        oStep.DI5_SelectionList.diprop_SetSelectedItems = "survey.mdb"
        Assert.Equal("survey.mdb", oStep.DI5_SelectionList.diprop_GetSelectedItems)
        ' Opening it asks MS Access (Jet) whether it is a DevInfo database; without Jet it is refused.
        Using oAnswer As New DialogAnswer("OK")
            CallPrivate(oStep, "DI5_SelectionList_DoubleClickAVL")
            Assert.Equal({"The file selection is not valid."}, oAnswer.Messages.ToArray)
        End Using
        ' The folder stays first in the saved recent list even though opening the file was
        ' refused.
        Assert.Equal(sFolder, Pref("pref.xml", "mru_databases", "mru1"))
    End Sub

    <Fact>
    Public Sub Profiles_NewEditAndNextRemembersTheProfile()
        MakeOnlineDataset()
        LoginOnline("Admin", "pw")
        Dim oStep As Frm_DX_Profiles = CType(oFrmArray(1), Frm_DX_Profiles)
        ' The argument is the toolbar button's position. On this step, 1 starts a new record, 2
        ' edits the current one and 4 deletes it.
        CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 1)
        oStep.txtName.Text = "Asha Rao"
        oStep.txtEMail.Text = "asha@example.org"
        oStep.txtCountry.Text = "India"
        oStep.txtOrg.Text = "NSO"
        oStep.txtOrgType.Text = "Government"
        ' The label shows the English text, which shows that the copied English language file was
        ' loaded.
        Assert.Equal("E-mail", oStep.lblEMail.Text)
        oStep.btnSave.PerformClick()
        Assert.Equal(1, Count("UT_Notes_Profile", "Profile_Name = 'Asha Rao' AND Profile_Org = 'NSO'"))
        Assert.Equal("Asha Rao", oStep.cmbProfile.Text)

        ' Editing changes the same row in place: the profile count stays at one, now with the new
        ' organisation.
        CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 2)
        oStep.txtOrg.Text = "Statistics Office"
        oStep.btnSave.PerformClick()
        Assert.Equal(1, Count("UT_Notes_Profile", "Profile_Org = 'Statistics Office'"))

        ' Next records the chosen profile in two places, its key in gsProfileNId and its name in
        ' bin/DX_Pref.xml, and then shows step 3.
        CallPrivate(oStep, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.Equal(Scalar("SELECT Profile_NId FROM UT_Notes_Profile").ToString, gsProfileNId)
        Assert.Equal("Asha Rao", Pref("bin/DX_Pref.xml", "mru_notes_data", "lastprofile"))
        Assert.True(oFrmArray(2).Visible)
    End Sub

    <Fact>
    Public Sub Profiles_SecondProfileWithTheSameEMail_IsRefused()
        ReachStep4()
        Dim oStep As Frm_DX_Profiles = CType(oFrmArray(1), Frm_DX_Profiles)
        ' ReachStep4 inserted the profile straight into the table, so FillRecord is called before
        ' the new record is started.
        oStep.FillRecord()
        CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 1)
        oStep.txtName.Text = "A. Rao"
        ' The name differs and only the e-mail repeats, so the refusal comes from the e-mail.
        oStep.txtEMail.Text = "asha@example.org"
        Using oAnswer As New DialogAnswer("OK")
            oStep.btnSave.PerformClick()
            Assert.Equal({"The entry already exists."}, oAnswer.Messages.ToArray)
        End Using
        Assert.Equal(1, Count("UT_Notes_Profile"))
    End Sub

    <Fact>
    Public Sub Profiles_DeleteRemovesTheProfilesComments()
        ReachStep4()
        ' The comment belongs to the current profile and to type 1 and is linked to data value 11.
        ' This gives the delete something dependent to remove.
        Execute("INSERT INTO UT_Notes_en (Profile_NId, Classification_NId, Notes) VALUES (" & gsProfileNId & ", 1, 'Estimate')", _
                "INSERT INTO UT_Notes_Data (Notes_NId, Data_NId) VALUES (1, 11)")
        Dim oStep As Frm_DX_Profiles = CType(oFrmArray(1), Frm_DX_Profiles)
        oStep.FillRecord()
        Using oAnswer As New DialogAnswer("Yes")
            CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 4)
            Assert.Equal({"Do you want to delete the selected records?"}, oAnswer.Messages.ToArray)
        End Using
        Assert.Equal(0, Count("UT_Notes_Profile"))
        Assert.Equal(0, Count("UT_Notes_en"))
        Assert.Equal(0, Count("UT_Notes_Data"))
        ' Deleting the profile that gsProfileNId points to also clears that key.
        Assert.Equal("", gsProfileNId)
    End Sub

    <Fact>
    Public Sub Profiles_ImportFromXml_AddsTheNewEMailsOnly()
        ReachStep4()
        Dim dsFile As New DataSet
        Dim dtProfile As DataTable = dsFile.Tables.Add("Notes_Profile")
        ' The table name and columns follow the shape the import reads; every column is a string
        ' column.
        For Each sColumn As String In New String() {"Profile_NId", "Profile_Name", "Profile_EMail", "Profile_Country", "Profile_Org", "Profile_Org_Type"}
            dtProfile.Columns.Add(sColumn)
        Next
        dtProfile.Rows.Add("1", "Asha Rao", "asha@example.org", "India", "NSO", "")
        dtProfile.Rows.Add("2", "Li Wei", "li@example.org", "China", "NBS", "Government")
        Dim sFile As String = Path.Combine(OutputPath, "profiles.xml")
        ' WriteSchema stores the table layout in the file together with the rows.
        dsFile.WriteXml(sFile, XmlWriteMode.WriteSchema)

        Dim oImport As New Frm_DX_Import
        ' "P" makes ImportFile read profiles; the comment import test uses "N".
        oImport.di_prp_Paranet = "P"
        ' Both file rows are counted in the result, yet only one new row reaches the table,
        ' because the first row's e-mail is already stored.
        Assert.Equal(2, oImport.ImportFile(sFile))
        Assert.Equal(2, Count("UT_Notes_Profile"))
        Assert.Equal(1, Count("UT_Notes_Profile", "Profile_EMail = 'li@example.org' AND Profile_Org = 'NBS'"))
        oImport.Dispose()
    End Sub

    ''' <summary>Clicks the grid's add row, types the text and presses Return, as a user does.</summary>
    Private Shared Sub TypeInAddRow(ByVal oUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal sText As String)
        ' The Infragistics grid wraps a DataGridView, which is edited directly.
        Dim oGrid As DataGridView = oUltraGrid.Controls.OfType(Of DataGridView).First
        ' The last row is the grid's add row, and cell 1 holds the name.
        oGrid.CurrentCell = oGrid.Rows(oGrid.Rows.Count - 1).Cells(1)
        oGrid.BeginEdit(True)
        oGrid.EditingControl.Text = sText
        ' The Return key message goes through PreProcessMessage as a real key press would, so the
        ' grid's own Return handling commits the row.
        Dim oKey As Message = Message.Create(oGrid.EditingControl.Handle, &H100, New IntPtr(Keys.Return), IntPtr.Zero)
        oGrid.EditingControl.PreProcessMessage(oKey)
        ' DoEvents lets the handlers queued by the commit run before the caller asserts.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CommentTypes_AddRefuseDuplicateDelete()
        ReachStep4()
        Dim oStep As Frm_DX_Classifications = CType(oFrmArray(2), Frm_DX_Classifications)
        ' The step is shown and filled directly rather than reached through step 2's Next.
        oStep.Show()
        oStep.GetClassifications()
        ' Names typed into the grid's add row and Return are stored, one after the other.
        TypeInAddRow(oStep.UltraGridInd, "Household survey")
        TypeInAddRow(oStep.UltraGridInd, "Data quality")
        Assert.Equal(1, Count("UT_Notes_Classification_en", "Classification_Name = 'Household survey'"))
        Assert.Equal(1, Count("UT_Notes_Classification_en", "Classification_Name = 'Data quality'"))
        ' Three rows: the type from ReachStep4 plus the two typed ones. The Infragistics row count
        ' leaves out the add row that the DataGridView below lists as the empty fourth entry.
        Assert.Equal(3, oStep.UltraGridInd.Rows.Count)
        ' Next reloads them (the viewer's failed start is reported); back on step 3 the grid shows each in its row.
        Using oAnswer As New DialogAnswer("OK")
            ' The Next button lives inside the navigation bar, so it is found by its text among
            ' all nested controls.
            AllControls(oStep).OfType(Of Button).First(Function(b) b.Text = "Next").PerformClick()
            Assert.Contains("DI5UI.exe", oAnswer.Messages.Single)
        End Using
        FindAndDisplayThisAppForm("Frm_DX_Classifications")
        Dim oGrid As DataGridView = oStep.UltraGridInd.Controls.OfType(Of DataGridView).First
        Assert.Equal({"Survey", "Household survey", "Data quality", ""}, oGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(1).Value)).ToArray)

        ' The same name again (in another case) is refused; Escape drops the refused row.
        Using oAnswer As New DialogAnswer("OK")
            ' "SURVEY" differs from the stored "Survey" only in letter case, and it is still
            ' refused.
            TypeInAddRow(oStep.UltraGridInd, "SURVEY")
            ' The main window active again with the grid's focus (as the message box closes) asks no more.
            ViewerMessage(&H6, 1)
            Assert.Equal({"The entry already exists."}, oAnswer.Messages.ToArray)
        End Using
        ' Escape goes through the same key path as Return; afterwards both the grid and the table
        ' still hold three types.
        oGrid.PreProcessMessage(Message.Create(oGrid.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
        Assert.Equal(3, oStep.UltraGridInd.Rows.Count)
        Assert.Equal(3, Count("UT_Notes_Classification_en"))

        ' Delete takes the comments of that type with it.
        Execute("INSERT INTO UT_Notes_en (Profile_NId, Classification_NId, Notes) VALUES (" & gsProfileNId & ", 1, 'Estimate')", _
                "INSERT INTO UT_Notes_Data (Notes_NId, Data_NId) VALUES (1, 11)")
        ' The comments were inserted behind the form, so the grid is reloaded before the "Survey"
        ' row (key 1) is selected.
        oStep.GetClassifications()
        oStep.UltraGridInd.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).First(Function(r) r.Cells(1).Text = "Survey").Selected = True
        Using oAnswer As New DialogAnswer("Yes")
            CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 4)
        End Using
        Assert.Equal(0, Count("UT_Notes_Classification_en", "Classification_Name = 'Survey'"))
        Assert.Equal(0, Count("UT_Notes_en"))
        Assert.Equal(0, Count("UT_Notes_Data"))
    End Sub

    <Fact>
    Public Sub ManageComments_SaveShowsAndDeletesAComment()
        ReachStep4()
        ' Entering step 4 starts the viewer beside it; the viewer is not installed here.
        Using oAnswer As New DialogAnswer("OK")
            ' Showing step 4 tries to start the viewer, and DialogAnswer closes the report that it
            ' failed.
            FindAndDisplayThisAppForm("Frm_DX_Notes")
        End Using
        Dim oStep As Frm_DX_Notes = CType(oFrmArray(3), Frm_DX_Notes)
        Application.DoEvents()
        ' The viewer's selection: its data values are written to DX_Pref.xml, then it says so
        ' (&HA124) and hands back (&HA123), which enables the comments.
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(OutputPath & "/bin/DX_Pref.xml")
        ' datanid holds the selected data values as a comma-separated list, and it reaches
        ' di_prp_NIds unchanged.
        oPref.SetIniValue("mru_notes_data", "datanid", "11,12")
        oPref.Save()
        ViewerMessage(&HA124)
        ViewerMessage(&HA123)
        Assert.True(oStep.uctNotes1.Enabled)
        Assert.Equal("11,12", oStep.uctNotes1.di_prp_NIds)

        ' The first comment type in the combo is chosen.
        Ctl(Of ComboBox)(oStep.uctNotes1, "cmbNewType").SelectedIndex = 0
        Ctl(Of TextBox)(oStep.uctNotes1, "txtNewNote").Text = "Checked against the survey report"
        Using oAnswer As New DialogAnswer("OK")
            ' On this step, toolbar button 4 saves the comment, and OK answers the message that
            ' follows.
            CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 4)
        End Using
        Assert.Equal(1, Count("UT_Notes_en", "Notes = 'Checked against the survey report' AND Profile_NId = " & gsProfileNId))
        ' One comment linked to two data values gives one Notes row and two Notes_Data rows.
        Assert.Equal(2, Count("UT_Notes_Data", "Data_NId IN (11, 12)"))

        ' Button 1 lists the comments, and the author column is filled from the profile table.
        CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 1)
        Dim grdNotes As DataGridView = Ctl(Of DataGridView)(oStep.uctNotes1, "grdNotes")
        Assert.Equal(1, grdNotes.Rows.Count)
        Assert.Equal("Asha Rao", grdNotes.Rows(0).Cells("Profile_Name").Value.ToString)

        grdNotes.Rows(0).Selected = True
        Using oAnswer As New DialogAnswer("Yes")
            ' Button 2 deletes the selected comment once it is confirmed with Yes; its link rows
            ' go with it.
            CallPrivate(oStep, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 2)
        End Using
        Assert.Equal(0, Count("UT_Notes_en"))
        Assert.Equal(0, Count("UT_Notes_Data"))
    End Sub

    <Fact>
    Public Sub ManageComments_WithoutTheViewer_TheFailedStartIsReportedAndTheStepStaysOpen()
        ReachStep4()
        ' Step 3 is displayed first so that its Next button acts as it would for a user.
        FindAndDisplayThisAppForm("Frm_DX_Classifications")
        Dim oStep3 As Form = oFrmArray(2)
        ' Next finds the language file and tries to start the viewer, which is not installed here.
        Using oAnswer As New DialogAnswer("OK")
            AllControls(oStep3).OfType(Of Button).First(Function(b) b.Text = "Next").PerformClick()
            Assert.Contains("DI5UI.exe", oAnswer.Messages.Single)
        End Using
        ' The program goes on with step 4 open; only the viewer's window message enables the comments.
        Dim oStep As Frm_DX_Notes = CType(oFrmArray(3), Frm_DX_Notes)
        Assert.True(oStep.Visible)
        ' The viewer's failed start does not close the main window.
        Assert.False(gFrmMain.IsDisposed)
        Assert.False(oStep.uctNotes1.Enabled)
    End Sub

    <Fact>
    Public Sub ManageComments_FiltersByDataViewDatabaseAndAuthor()
        ReachStep4()
        ' The second profile gets key 2. Comment 1 is approved, written by author 1 and linked to
        ' value 11; comment 2 is unapproved, written by author 2 and linked to value 30.
        Execute("INSERT INTO UT_Notes_Profile (Profile_Name, Profile_EMail) VALUES ('Li Wei', 'li@example.org')", _
                "INSERT INTO UT_Notes_en (Profile_NId, Classification_NId, Notes, Notes_Approved) VALUES (1, 1, 'On value 11', 1), (2, 1, 'On value 30', 0)", _
                "INSERT INTO UT_Notes_Data (Notes_NId, Data_NId) VALUES (1, 11), (2, 30)")
        Dim oStep As Frm_DX_Notes = CType(oFrmArray(3), Frm_DX_Notes)
        ' Restricting to data values 11 and 12 leaves only the comment on value 11.
        oStep.SetUCTProperties("11,12", "")
        Dim grdNotes As DataGridView = Ctl(Of DataGridView)(oStep.uctNotes1, "grdNotes")
        Assert.Equal({"On value 11"}, grdNotes.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Notes").Value.ToString).ToArray)

        ' The whole database, then only the second author's comments.
        oStep.uctNotes1.di_prp_IsDataview = False
        oStep.uctNotes1.di_prp_Action = DI5_Notes.uctNotes1.geActionType.dictRefresh
        Assert.Equal(2, grdNotes.Rows.Count)
        oStep.uctNotes1.di_prp_ProfileNId = "2"
        oStep.uctNotes1.di_prp_Action = DI5_Notes.uctNotes1.geActionType.dictRefresh
        Assert.Equal({"On value 30"}, grdNotes.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Notes").Value.ToString).ToArray)
        ' Only approved comments: none of that author's.
        oStep.uctNotes1.di_prp_FilterCondition = 1
        oStep.uctNotes1.di_prp_Action = DI5_Notes.uctNotes1.geActionType.dictRefresh
        Assert.Equal(0, grdNotes.Rows.Count)
    End Sub

    <Fact>
    Public Sub ManageComments_ImportFromXml_MatchesAuthorAndType()
        ReachStep4()
        Dim dsFile As New DataSet
        ' Each inner array holds a table name followed by its column names.
        Dim sTables()() As String = {New String() {"Notes_Profile", "Profile_NId", "Profile_Name", "Profile_EMail", "Profile_Country", "Profile_Org", "Profile_Org_Type"}, _
            New String() {"Notes_Classification", "Classification_NId", "Classification_Name"}, _
            New String() {"Notes", "Notes_NId", "Profile_NId", "Classification_NId", "Notes", "Notes_DateTime", "Notes_Approved"}, _
            New String() {"Notes_Data", "Notes_NId", "Data_NId"}}
        For Each sTable() As String In sTables
            Dim dtTable As DataTable = dsFile.Tables.Add(sTable(0))
            For i As Integer = 1 To sTable.Length - 1
                dtTable.Columns.Add(sTable(i))
            Next
        Next
        ' The keys in the file (author 5, type 8) differ from the database's keys. The author is
        ' matched by e-mail to the existing profile, so the profile count stays at one, and the
        ' type "Field check" did not exist before the import.
        dsFile.Tables("Notes_Profile").Rows.Add("5", "Asha Rao", "asha@example.org", "", "", "")
        dsFile.Tables("Notes_Classification").Rows.Add("8", "Field check")
        dsFile.Tables("Notes").Rows.Add("3", "5", "8", "Seen in the field", "2024-05-01 10:00:00", "True")
        dsFile.Tables("Notes_Data").Rows.Add("3", "42")
        Dim sFile As String = Path.Combine(OutputPath, "comments.xml")
        dsFile.WriteXml(sFile, XmlWriteMode.WriteSchema)

        Dim oImport As New Frm_DX_Import
        oImport.di_prp_Paranet = "N"
        Assert.Equal(1, oImport.ImportFile(sFile))
        Assert.Equal(1, Count("UT_Notes_Profile"))
        Dim sTypeNId As String = Scalar("SELECT Classification_NId FROM UT_Notes_Classification_en WHERE Classification_Name = 'Field check'").ToString
        Assert.Equal(1, Count("UT_Notes_en", "Notes = 'Seen in the field' AND Profile_NId = " & gsProfileNId & " AND Classification_NId = " & sTypeNId))
        ' The link keeps the file's data value, 42, unchanged.
        Assert.Equal(1, Count("UT_Notes_Data", "Data_NId = 42"))
        oImport.Dispose()
    End Sub

    <Fact>
    Public Sub Finish_Offline_CopiesTheWorkingCopyBackAndRemovesIt()
        Dim sFolder As String = Path.Combine(OutputPath, "data")
        Directory.CreateDirectory(sFolder)
        ' The offline state is set up by hand: the original file and the working copy in the temp
        ' folder have different contents, so the copy-back can be seen.
        geDBLocation = DBLocation.offline
        gsSelectedDatabasePath = Path.Combine(sFolder, "survey.mdb")
        File.WriteAllText(gsSelectedDatabasePath, "before")
        gsTempDBFilepath = gsTempFldrPath & "survey.mdb"
        File.WriteAllText(gsTempDBFilepath, "with comments")
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(OutputPath & "/bin/DX_Pref.xml")
        ' Profile "7" is written so that its reset to "-1" can be checked afterwards.
        oPref.SetIniValue("mru_notes_data", "profile", "7")
        oPref.Save()

        ' Finish ends the program without a question (one would be answered No).
        Using oAnswer As New DialogAnswer("No")
            ' The Finish handler of step 4 is called directly on that form.
            CallPrivate(oFrmArray(3), "uc_DI5_NavigationBar1_DINav_Finish_Clicked")
        End Using
        Assert.Equal("with comments", File.ReadAllText(gsSelectedDatabasePath))
        Assert.False(File.Exists(gsTempDBFilepath))
        Assert.Equal("-1", Pref("bin/DX_Pref.xml", "mru_notes_data", "profile"))
    End Sub

    <Fact>
    Public Sub ExitAsksOnce_AboutShowsTheProgram()
        Using oAnswer As New DialogAnswer("OK", "frmAbout")
            ' The handler is called with the main window as sender. DialogAnswer closes the About
            ' form by its type name and records its caption.
            CallPrivate(gFrmMain, "MenuAbout_Click", gFrmMain, EventArgs.Empty)
            Assert.Equal({"DX Comments"}, oAnswer.Closed.ToArray)
        End Using

        Using oAnswer As New DialogAnswer("No")
            ' Answering No keeps the main window alive.
            gFrmMain.mnuExit.PerformClick()
            Assert.Equal({"Do you want to exit?"}, oAnswer.Messages.ToArray)
        End Using
        Assert.False(gFrmMain.IsDisposed)
        ' One Yes ends the program; a second question would be answered No and keep it.
        Using oAnswer As New DialogAnswer("Yes,No")
            gFrmMain.mnuExit.PerformClick()
            Assert.Equal({"Do you want to exit?"}, oAnswer.Messages.ToArray)
        End Using
        Assert.True(gFrmMain.IsDisposed)
    End Sub
End Class
