Imports DI5_INIFile

''' <summary>One test per job of DX NORREDEX 3W, through the forms as the program joins them.</summary>
<Collection("DX NORREDEX 3W")>
Public Class NORREDEX3WTests

    Private Shared Sub FillRemote(ByVal oForm As Form, ByVal sName As String)
        Dim frm As frmRemote = CType(oForm, frmRemote)
        frm.txtConnectionName.Text = sName
        frm.txtServerName.Text = DB_SERVER
        frm.txtPort.Text = DB_PORT
        frm.txtDBName.Text = NORREDEX_DB
        frm.txtUserName.Text = DB_USER
        frm.txtPassword.Text = DB_PWD
        frm.btnSave.PerformClick()
    End Sub

    <Fact>
    Public Sub New_saves_a_tested_MySQL_connection_and_Delete_renumbers_the_rest()
        Dim sBin As String = ResetProgram()
        MakeNorredexDatabase()
        Dim frm As New frmMain
        frm.Show()
        frm.Width += 300
        ' The image-only buttons show their placeholder art beside the combo, inside the panel.
        For Each btn As ButtonBase In {frm.btnNew, frm.btnDelete}
            Assert.NotNull(btn.Image)
            Assert.False(btn.Bounds.IntersectsWith(frm.cmbOnlineDB.Bounds))
            Assert.True(frm.pnlMain.ClientRectangle.Contains(btn.Bounds))
        Next
        For Each sName As String In {"3W one", "3W two"}
            Using New UiDriver("OK", GetType(frmRemote), Sub(f) FillRemote(f, sName))
                CallPrivate(frm.btnNew, "OnClick", EventArgs.Empty)
            End Using
        Next
        Assert.Equal({"3W one", "3W two"}, frm.cmbOnlineDB.Items.Cast(Of String)().ToArray())
        Dim oPref As New DI5_IniFileReader(sBin & "DX_Pref.xml")
        Assert.Equal(14, oPref.AllKeysInSection("onlinedb").Count)
        Assert.Equal("3", oPref.GetIniValue("onlinedb", "db2.data_type"))
        Assert.Equal(NORREDEX_DB, oPref.GetIniValue("onlinedb", "db2.name"))

        frm.cmbOnlineDB.SelectedIndex = 0
        CallPrivate(frm.btnDelete, "OnClick", EventArgs.Empty)
        oPref = New DI5_IniFileReader(sBin & "DX_Pref.xml")
        Assert.Equal(7, oPref.AllKeysInSection("onlinedb").Count)
        Assert.Equal("3W two", oPref.GetIniValue("onlinedb", "db1.connection_name"))
        Assert.Equal({"3W two"}, frm.cmbOnlineDB.Items.Cast(Of String)().ToArray())
        frm.Close()
    End Sub

    <Fact>
    Public Sub Next_opens_the_3W_database_and_starts_the_import_up_to_the_Access_copy()
        Dim sBin As String = ResetProgram()
        MakeNorredexDatabase()
        SaveConnection("3W")
        ' The Access template is not shipped: an empty file in its place lets StartImport copy it
        ' and reach the Jet open, the host this machine lacks.
        Directory.CreateDirectory(sBin & "Template")
        File.WriteAllBytes(sBin & "Template/New Template.tpl", New Byte() {})
        Dim frm As New frmMain
        CallPrivate(frm, "FillOnlineCombo")
        frm.cmbOnlineDB.SelectedIndex = 0
        frm.txtDatabase.Text = sBin & "result.mdb "
        frm.chkUnit.Checked = True
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "uc_NavigationBar_DINav_Next_Clicked")
            Assert.Equal(sBin & "result.mdb", gsDatabasePath)
            Assert.True(gbIncludeWhereUnit)
            ' The MySQL connection opened (no "Connection Failed."), the template was copied to
            ' the work file, and the Jet open is what stopped the step.
            Assert.True(File.Exists(sBin & "temp/NORREDEX 3W DI.mdb"))
            Assert.Single(oDriver.Messages)
            Assert.NotEqual("Connection Failed.", oDriver.Messages(0))
        End Using
    End Sub

    <Fact>
    Public Sub Step_2_checks_the_map_folder_and_collects_each_area_s_shape_file()
        ResetProgram()
        Dim frm As New frmArea
        ' The grid's rows come from the Access database; its columns are laid out before that read.
        Assert.ThrowsAny(Of NullReferenceException)(Sub() CallPrivate(frm, "SetGridView"))
        frm.dgvAreaMap.Rows.Add(12, "KEN", "Kenya", "kenya.shp")
        frm.dgvAreaMap.Rows.Add(13, "SOM", "Somalia", Nothing)
        ' Delete on a selection that starts in the shape file column clears only shape file cells.
        frm.dgvAreaMap.Rows(0).Cells("ShapeFile").Selected = True
        frm.dgvAreaMap.Rows(1).Cells("AreaId").Selected = True
        Assert.Equal(3, frm.dgvAreaMap.SelectedCells(0).ColumnIndex)
        CallPrivate(frm, "dgvAreaMap_KeyUp", frm.dgvAreaMap, New KeyEventArgs(Keys.Delete))
        Assert.Equal({"", "SOM"}, {frm.dgvAreaMap.Rows(0).Cells("ShapeFile").Value, frm.dgvAreaMap.Rows(1).Cells("AreaId").Value})
        frm.dgvAreaMap.Rows(0).Cells("ShapeFile").Value = "kenya.shp"
        frm.cmbMapFolder.Text = "/no/such/map/folder"
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "uc_NavigationBar_DINav_Next_Clicked")
            Assert.Equal({"Invalid Folder Selection"}, oDriver.Messages.ToArray())
        End Using
        ' ImportShapeFile records every row's file, then rewrites the Access map tables.
        Assert.ThrowsAny(Of Exception)(Sub() frm.ImportShapeFile())
        Assert.Equal("kenya.shp", goHtMapping("KEN"))
        Assert.Equal("", goHtMapping("SOM"))
    End Sub

    <Fact>
    Public Sub Finish_saves_the_map_links_and_runs_the_conversion_up_to_the_Access_writes()
        Dim sBin As String = ResetProgram()
        MakeNorredexDatabase()
        goApplication.NORREDEXConnection.ConnectionString = ConnectionString(NORREDEX_DB)
        goApplication.NORREDEXConnection.Open()
        oFormsArray(1) = New frmArea
        goHtMapping.Add("KEN", "kenya.shp")
        gsFldrMap = "/maps/3w"
        Dim frm As New frmFinal
        Using oDriver As New UiDriver("OK")
            frm.ProcessImport()
            Assert.Single(oDriver.Messages)
        End Using
        ' Somalia has no country code, which the list reports before the maps are saved.
        Assert.False(frm.lstProcess.GetItemChecked(0))
        Assert.Equal({"Importing Maps", "Importing Sectors"}, frm.lstProcess.Items.Cast(Of String)().Skip(1).ToArray())
        goHtMapping = Nothing
        Assert.Equal("kenya.shp", GetMappingInfo()("KEN"))
        Assert.Equal("/maps/3w", New DI5_IniFileReader(sBin & "DX_Pref.xml").GetIniValue("dx_norredex_map", "mapfolder"))
        Assert.False(goStatusBar.progressBar.Visible)
    End Sub

    <Fact>
    Public Sub A_project_date_that_is_only_a_year_keeps_the_year()
        ResetProgram()
        Assert.Equal("2012", CallPrivate(goApplication, "GetValidDate", "2012"))
    End Sub

    <Fact>
    Public Sub About_shows_the_program_name_and_build_stamp()
        ResetProgram()
        Dim sStamp As String = ""
        Using New UiDriver("OK", GetType(frmAbout), Sub(f)
                                                       sStamp = CType(f, frmAbout).lblAppCompileTimeDate.Text
                                                       f.Close()
                                                   End Sub)
            CallPrivate(goFrmMain, "mnuAbout_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.StartsWith("DX NORREDEX 3W - ", sStamp)
    End Sub

    <Fact>
    Public Sub Exit_asks_for_confirmation_and_No_keeps_the_program_running()
        ResetProgram()
        Using oDriver As New UiDriver("No")
            ClearObjects(True)
            Assert.Equal({"Confirm to exit"}, oDriver.Messages.ToArray())
        End Using
        Assert.NotNull(goApplication.NORREDEXConnection)
    End Sub
End Class
