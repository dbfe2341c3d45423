Imports GaltaRio.UC.DI_UCAboutForm

''' <summary>One test per job of DX Convert DIv40 to DIv50, through the wizard as the program joins it.</summary>
<Collection("DX App Conv")>
Public Class DXAppConvTests
    Implements IDisposable

    ''' <summary>The temporary layout is removed after each test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' LayoutRoot is the root that the last StartProgram call made. Deleting it recursively
        ' also removes the copied dataadmin folder and the bin/temp and bin/Log folders, so the
        ' next test starts on a new layout.
        If Directory.Exists(LayoutRoot) Then Directory.Delete(LayoutRoot, True)
    End Sub

    ''' <summary>The step-3 lists as DisplaySubPop leaves them after reading the converted database.</summary>
    Private Shared Function ShowAvailableSubgroups(ByVal frm As FrmDBCon_Subgroup) As FrmDBCon_Subgroup
        ' The columns are the ones InsertValueToList reads. Row 7 holds a value of two words and
        ' row 8 a value of one, so the split tests can see which words are offered as parts.
        Dim dtSubpop As New DataTable
        dtSubpop.Columns.Add("Subgroup_Val_NId", GetType(Integer))
        dtSubpop.Columns.Add("Subgroup_Val")
        dtSubpop.Columns.Add("Subgroup_Val_Global")
        dtSubpop.Columns.Add("Subgroup_Val_GId")
        dtSubpop.Rows.Add(7, "Female Urban", "False", "{5e1f-77}")
        dtSubpop.Rows.Add(8, "Male", "False", "{5e1f-78}")
        ' mdtbSubpop has to be filled before InsertValueToList runs, because the lists are built
        ' from it.
        SetPrivate(frm, "mdtbSubpop", dtSubpop)
        CallPrivate(frm, "InsertValueToList")
        Return frm
    End Function

    <Fact>
    Public Sub Step_1_takes_the_browsed_file_and_refuses_it_when_it_does_not_open_as_a_DevInfo_4_database()
        Dim sRoot As String = StartProgram()
        Dim frm As frmDBCon_SelectSrcDB = CType(goFormsArray(0), frmDBCon_SelectSrcDB)
        ' Any file with an .mdb name is enough here. The browse step takes the path as typed, and
        ' the refusal only comes at Next.
        File.WriteAllText(sRoot & "/census.mdb", "not a database")
        ' The driver presses OK on any message and types the path into the file dialog that the
        ' browse button opens.
        Using New UiDriver("OK", ChooseFile(sRoot & "/census.mdb"))
            CallPrivate(frm, "btnSourceDB_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.Equal(sRoot & "/census.mdb", frm.txtSourceDB.Text)
        ' IsDevInfo4_Database counts the [GUId] rows through Jet, which this machine lacks.
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Assert.Equal({"The file selection is not valid."}, oDriver.Messages.ToArray())
        End Using
        ' A refused file leaves nothing behind: g_SourceDb keeps no path, the changed flag stays
        ' False and the wizard stays on step index 0.
        Assert.Null(g_SourceDb.FileNameWPath)
        Assert.False(gbDBCSrcFileChanged)
        Assert.Equal(0, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub Steps_are_found_by_name_and_Cancel_asks_before_leaving()
        StartProgram()
        ' Names match in any case: "frmdbcon_selectfiles" finds FrmDBCon_SelectFiles. NEXT from
        ' the last step returns that same step, and PREV from the first step returns Nothing.
        Assert.Equal("FrmDBCon_Subgroup", GetNavigationForm(gsSPSFormsArray, "FrmDBCon_SelectFiles", "NEXT"))
        Assert.Equal("frmDBCon_SelectSrcDB", GetNavigationForm(gsSPSFormsArray, "frmdbcon_selectfiles", "PREV"))
        Assert.Equal("FrmDBCon_Subgroup", GetNavigationForm(gsSPSFormsArray, "FrmDBCon_Subgroup", "NEXT"))
        Assert.Null(GetNavigationForm(gsSPSFormsArray, "frmDBCon_SelectSrcDB", "PREV"))
        FindAndDisplayThisAppForm("FrmDBCon_SelectFiles", Nothing)
        Assert.Equal(1, giCurrentFormIndex)
        ' A name that is not in the wizard leaves giCurrentFormIndex where it was, at 1.
        FindAndDisplayThisAppForm("frmDBCon_SelectTrgDB", Nothing)
        Assert.Equal(1, giCurrentFormIndex)
        CallPrivate(goFormsArray(1), "uc_DI5_NavigationBar1_DINav_Previous_Clicked")
        Assert.Equal(0, giCurrentFormIndex)
        ' The question offers Yes and Cancel; only Yes leaves.
        Using oDriver As New UiDriver("Cancel")
            CallPrivate(goFormsArray(0), "uc_DI5_NavigationBar1_DINav_Cancel_Clicked")
            Assert.Equal({"Do you want to exit?"}, oDriver.Messages.ToArray())
        End Using
        Assert.True(gofrmMain.Visible)
    End Sub

    <Fact>
    Public Sub Step_2_lists_the_shape_files_of_the_browsed_map_folder_and_keeps_a_folder_that_is_gone()
        Dim sRoot As String = StartProgram()
        Dim sMaps As String = sRoot & "/maps"
        Directory.CreateDirectory(sMaps)
        ' Only names ending in .shp are listed, in any case. So kenya.shx and kenya.dbf are left
        ' out, while kenya.shp and uganda.SHP are kept.
        For Each sFile As String In {"kenya.shp", "kenya.shx", "kenya.dbf", "uganda.SHP"}
            File.WriteAllBytes(sMaps & "/" & sFile, New Byte() {})
        Next
        Dim frm As FrmDBCon_SelectFiles = CType(goFormsArray(1), FrmDBCon_SelectFiles)
        ' PressOK keeps the folder the dialog opened on, so presetting SelectedPath decides which
        ' folder is browsed.
        gofrmMain.dlgFld1.SelectedPath = sMaps
        Using New UiDriver("OK", PressOK())
            CallPrivate(frm, "btnMap_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.Equal(sMaps, frm.txtMapFile.Text)
        Assert.Equal(sMaps, g_MapFolder)
        Assert.True(gbDBCSrcFileChanged)
        ' The names are sorted before comparing because the test does not rely on the order the
        ' list view holds.
        Assert.Equal({"kenya.shp", "uganda.SHP"}, frm.lstVew.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())

        ' The folder is removed after the browse has stored it, so Next meets a folder that no
        ' longer exists. It refuses with a message and the index stays 0.
        Directory.Delete(sMaps, True)
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Assert.Equal({"Select a database."}, oDriver.Messages.ToArray())
        End Using
        Assert.Equal(0, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub Next_on_step_2_copies_the_template_and_converts_up_to_the_Jet_open()
        Dim sRoot As String = StartProgram()
        ' The Access template is not shipped: an empty file in its place lets the conversion copy
        ' it and reach the Jet open, the host this machine lacks.
        Directory.CreateDirectory(gsFldrTemplates)
        ' gsFldrTemplates ends in a slash, so the template's file name is appended directly.
        File.WriteAllBytes(gsFldrTemplates & "New Template.tpl", New Byte() {})
        File.WriteAllBytes(sRoot & "/census.mdb", New Byte() {})
        g_SourceDb.FileNameWPath = sRoot & "/census.mdb"
        ' The changed flag makes Next run the conversion instead of moving straight on.
        gbDBCSrcFileChanged = True
        ' The conversion gets as far as opening the copied file through OleDb, and that open
        ' raises NotImplementedException on this platform.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() CallPrivate(goFormsArray(1), "uc_DI5_NavigationBar1_DINav_Next_Clicked"))
        Assert.IsType(Of NotImplementedException)(ex)
        Assert.Contains("OleDb", ex.Message)
        ' gsFldrTemp already ends in a slash, so the expected path has a doubled separator. The
        ' file system accepts it, and File.Exists finds the copy.
        Assert.Equal(gsFldrTemp & "/NEW_CONVERTED_DB.mdb", g_DestinationDb.FileNameWPath)
        Assert.True(File.Exists(g_DestinationDb.FileNameWPath))
        ' The log is named after the source file's base name: census.mdb gives
        ' Data_Conversion_census.log.
        Assert.True(File.Exists(gsFldrLog & "Data_Conversion_census.log"))
    End Sub

    <Fact>
    Public Sub Apply_splits_the_parts_found_in_the_value_and_moves_it_to_the_converted_list()
        StartProgram()
        ' The subgroup step's database actions then find a closed connection, as they would after
        ' an earlier open.
        LeaveClosedConnection()
        Dim frm As FrmDBCon_Subgroup = ShowAvailableSubgroups(CType(goFormsArray(2), FrmDBCon_Subgroup))
        Assert.Equal("Female Urban", frm.cmbAvlSubgroup.Text)
        ' The sex list offers each word of the selected value plus the whole value.
        Assert.Equal({"Female", "Urban", "Female Urban"}, frm.cmbSex.Items.Cast(Of String)().ToArray())
        frm.TabControl1.SelectedTab = frm.tbsplit
        frm.cmbSex.Text = "Female"
        frm.cmbLocation.Text = "Urban"
        frm.cmbAge.Text = "15-49"
        Using oDriver As New UiDriver("OK")
            ' Six messages come from sex and location, three each.
            CallPrivate(frm, "btnOk_Click", Nothing, EventArgs.Empty)
            ' Sex and location each look for, add and read back their subgroup in Access; the age,
            ' which is no part of the value, is not split off.
            Assert.Equal(6, oDriver.Messages.Count)
        End Using
        ' The used item's Tag joins the row's NId, value, global flag and GId with "({~})".
        Assert.Equal("7({~})Female Urban({~})False({~}){5e1f-77}", frm.lstSubgroupUsed.Items(0).Tag)
        ' The applied value leaves the available list, so only Male is still offered.
        Assert.Equal({"Male"}, frm.cmbAvlSubgroup.Items.Cast(Of String)().ToArray())
        Assert.Equal("", frm.cmbAge.Text)
    End Sub

    <Fact>
    Public Sub Use_DevInfo_Registry_reads_the_registry_named_in_da_xml_and_a_matching_name_is_split_alike()
        Dim sRoot As String = StartProgram()
        LeaveClosedConnection()
        Dim frm As FrmDBCon_Subgroup = ShowAvailableSubgroups(CType(goFormsArray(2), FrmDBCon_Subgroup))
        Dim sDaXml As String = sRoot & "/dataadmin/da.xml"
        ' The copied da.xml has an empty registry_filename. Filling it in gives FindRegistryPath a
        ' registry file to name.
        File.WriteAllText(sDaXml, File.ReadAllText(sDaXml).Replace("""registry_filename"" value=""""", """registry_filename"" value=""DI_Registry.mdb"""))
        CallPrivate(frm, "FindRegistryPath")
        Using oDriver As New UiDriver("OK")
            frm.chkRegistry.Checked = True
            Assert.NotEmpty(oDriver.Messages)
        End Using
        ' The registry path is the Registry folder under dataadmin plus the name read from da.xml.
        ' Import is turned off while the registry is in use.
        Assert.Equal(sRoot & "/dataadmin/Registry/DI_Registry.mdb", frm.txtDBSelection.Text)
        Assert.False(frm.btnImport.Enabled)
        ' Each value read from the other database selects the available value of the same name.
        CallPrivate(frm, "AutoSplitting_Subgroup", "male")
        Assert.Equal("Male", frm.cmbAvlSubgroup.Text)
        ' Unchecking the box clears the path and turns Import back on.
        frm.chkRegistry.Checked = False
        Assert.True(frm.btnImport.Enabled)
        Assert.Equal("", frm.txtDBSelection.Text)
    End Sub

    <Fact>
    Public Sub Remove_undoes_a_split_and_offers_the_value_again()
        StartProgram()
        LeaveClosedConnection()
        Dim frm As FrmDBCon_Subgroup = CType(goFormsArray(2), FrmDBCon_Subgroup)
        Dim lvItem As ListViewItem = frm.lstSubgroupUsed.Items.Add("Female Urban")
        ' The Tag is built by hand in the same "({~})" format that Apply writes, so Remove can
        ' read the NId and value back from it.
        lvItem.Tag = "7({~})Female Urban({~})False({~}){5e1f-77}"
        lvItem.Selected = True
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "btnRemove_Click", Nothing, EventArgs.Empty)
            ' The reset of the value's parts is written to Access.
            Assert.Single(oDriver.Messages)
        End Using
        Assert.Empty(frm.lstSubgroupUsed.Items)
        ' Remove puts the value back among the available ones.
        Assert.Equal({"Female Urban"}, frm.cmbAvlSubgroup.Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub Finish_saves_the_converted_database_under_the_chosen_name_up_to_the_JRO_compaction()
        Dim sRoot As String = StartProgram()
        g_SourceDb.FileNameWPath = sRoot & "/census.mdb"
        g_DestinationDb.FileNameWPath = gsFldrTemp & "NEW_CONVERTED_DB.mdb"
        ' Three known bytes let the last assert check that Save copies this very file.
        File.WriteAllBytes(g_DestinationDb.FileNameWPath, New Byte() {1, 2, 3})
        Dim frm As FrmDBCon_Subgroup = CType(goFormsArray(2), FrmDBCon_Subgroup)
        ' With the converted database there, the step offers Finish and then reads it through Jet.
        Using oDriver As New UiDriver("OK")
            FindAndDisplayThisAppForm("FrmDBCon_Subgroup", Nothing)
            ' About 600 ms of message loop (30 passes of 20 ms) gives the display time to read the
            ' database and lets the driver answer the message that results.
            For i As Integer = 1 To 30
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
            Assert.Contains("OleDb", Assert.Single(oDriver.Messages))
        End Using
        Assert.True(frm.ucDI5NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON))
        LeaveClosedConnection()
        ' The file dialog is answered with the new name, and every message gets OK.
        Using oDriver As New UiDriver("OK", ChooseFile(sRoot & "/census_di5.mdb"))
            Assert.True(CBool(CallPrivate(frm, "SaveFile")))
            ' Save shows two messages, and the second one comes from the compaction step.
            Assert.Equal(2, oDriver.Messages.Count)
            Assert.Contains("Compacting an Access database", oDriver.Messages(1))
        End Using
        ' ConvertedDB.mdb in the temp folder holds the converted file's bytes unchanged.
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(gsFldrTemp & "ConvertedDB.mdb"))
    End Sub

    <Fact>
    Public Sub About_shows_the_program_name_and_the_Data_Admin_settings()
        StartProgram()
        Dim oAbout As AboutForm = Nothing
        ' The action keeps the About form so its properties can be checked after the menu call
        ' returns, then closes the form so the call can return.
        Using New UiDriver("OK", Sub(f)
                                     oAbout = CType(f, AboutForm)
                                     f.Close()
                                 End Sub)
            CallPrivate(gofrmMain, "mnuAbout_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.Equal("DX Convert DIv40 to DIv50", oAbout.ApplicaitonName)
        Assert.Equal(gsDAAppPath & "/da.xml", oAbout.DAXmlFilePath)
        ' The language file is read from the copied Data Admin folder. Its VERSION element has the
        ' value "Version".
        Assert.Equal("Version", oAbout.XmlLanguageFile.GetElementById("VERSION").GetAttribute("value"))
    End Sub
End Class
