<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("DX_DAD.Tests.FinishLast", "023_DXDAD.Tests")>

''' <summary>One test per job of the tool, each through its own forms and handlers.</summary>
Partial Public Class JobTests

    ''' <summary>
    ''' The tree that frmInfo is expected to build from WriteDAD's report, as TreeText renders it.
    ''' It goes sector, then sub-sector, then "activity - donor", then the committed and disbursed
    ''' amounts, each level indented two more spaces. Amounts keep their thousand separators. The
    ''' two header rows and the closing Total row do not appear.
    ''' </summary>
    Private Const DAD_TREE As String =
        "Health" & vbLf &
        "  Primary health care" & vbLf &
        "    Immunization project - UNICEF" & vbLf & "      Committed - 1,200,000" & vbLf & "      Disbursed - 850,000" & vbLf &
        "    Rural clinics - WHO" & vbLf & "      Committed - 300,000" & vbLf & "      Disbursed - 120,000" & vbLf &
        "  Hospitals" & vbLf &
        "    Hospital upgrade - World Bank" & vbLf & "      Committed - 2,000,000" & vbLf & "      Disbursed - 1,500,000" & vbLf &
        "Water & sanitation" & vbLf &
        "  Rural water supply" & vbLf &
        "    Wells - DFID" & vbLf & "      Committed - 450,000" & vbLf & "      Disbursed - 400,000" & vbLf

    <Fact>
    Public Sub SelectDADFile_SetsTheFileAndRemembersTheFolder()
        ' Start returns at once while an earlier test's main window is still open. Because of
        ' that, each test takes its own form from oFormsArray and resets the globals it checks.
        Start()
        Dim frm As frmSelectDAD = CType(oFormsArray(0), frmSelectDAD)
        Dim sDir As String = DADFolder(frm)
        ' Setting the selected item by name takes the place of a click in the file list. The
        ' folder it lists was chosen in the combo by DADFolder.
        frm.ucDI5_SelectionList.diprop_SetSelectedItems = "dad.htm"

        ' The private handler runs as if the navigation bar had raised Next. It should move to
        ' step index 1, store the full file path and put it in the main window's title. With file
        ' dad.htm the title is "DX DAD-dad.htm", the bare title joined to the file name by a
        ' hyphen.
        Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")

        Assert.Equal(sDir & "/dad.htm", gsDADFileName)
        Assert.Equal("DX DAD-dad.htm", goFrmMain.Text)
        Assert.Equal(1, iCurrentFormIndex)
        ' The MRU entry holds the folder, sDir, not the path of the file in it.
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/bin/DX_Pref.xml").GetIniValue("mru_dad", "mru1"))
    End Sub

    <Fact>
    Public Sub InformationButton_ShowsTheSectorsIndicatorsAndAmounts()
        Start()
        Dim frm As frmSelectDAD = CType(oFormsArray(0), frmSelectDAD)
        Dim sDir As String = DADFolder(frm)
        ' ClickAVL with the file name marks the file without pressing Next. That is enough for the
        ' Information button to know which report to open.
        Call_(frm, "DI5_SelectionList_ClickAVL", "dad.htm")
        Dim sTree As String = ""
        ' The toolbar handler takes the button type as an Integer. frmInfo opens modal, so its
        ' checks run in WithModals' timer tick. The handler has to close the dialog, or the action
        ' never returns.
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Information_button)),
                   Sub(f)
                       Assert.Equal(sDir & "/dad.htm", CType(f, frmInfo).DADFile)
                       ' The tree is read before Close, while the dialog is still showing.
                       sTree = TreeText(CType(f, frmInfo).tvDAD.Nodes)
                       f.Close()
                   End Sub)
        Assert.Equal(DAD_TREE, sTree)
    End Sub

    <Fact>
    Public Sub SelectSourceDatabase_SetsTheMainDatabaseFile()
        Start()
        ' The file is left empty: the checks below show that step 2 accepts it by its name in the
        ' folder.
        Dim sDir As String = NewFolder()
        File.WriteAllText(Path.Combine(sDir, "source.mdb"), "")
        ' Step 2's form is displayed first, as navigation would do, before its combo and list are
        ' set.
        FindAndDisplayThisAppForm("frmSelectTemplate", Nothing)
        Dim frm As frmSelectTemplate = CType(oFormsArray(1), frmSelectTemplate)
        frm.cmbFile.Items.Add(sDir)
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1
        frm.ucDI5_SelectionList2.diprop_SetSelectedItems = "source.mdb"
        ' Cleared so that the next checks prove this call set the value, not an earlier test in
        ' the same process.
        gsMainDatabaseFile = ""

        Assert.True(frm.SaveAndCheckFilename())
        Assert.Equal(sDir & "/source.mdb", gsMainDatabaseFile)
        Assert.True(gbMainDBChanged)
        ' The databases' MRU goes to the Data Admin's pref.xml, not to the tool's bin/DX_Pref.xml
        ' used for DAD folders.
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(DataAdmin & "/pref.xml").GetIniValue("mru_databases", "mru1"))
    End Sub

    <Fact>
    Public Sub Options_TimeAndSourceComeFromTheirDialogs()
        Start()
        Dim frm As frmDefault = CType(oFormsArray(2), frmDefault)
        WithModals(Sub() Call_(frm, "btnTime_Click", frm, EventArgs.Empty),
                   Sub(f)
                       Dim t As frmAddTime = CType(f, frmAddTime)
                       ' Under format "yyyy-yyyy" the eight digits "20072008" split into two
                       ' years, 2007 and 2008, joined by the format's hyphen: "2007-2008".
                       t.cmbFormat.SelectedItem = "yyyy-yyyy"
                       t.axMaskEdBox1.Text = "20072008"
                       t.btnOk.PerformClick()
                   End Sub)
        WithModals(Sub() Call_(frm, "btnSource_Click", frm, EventArgs.Empty),
                   Sub(f)
                       Dim s As frmAddSource = CType(f, frmAddSource)
                       ' ISO code "dad", title "Aid" and year "2008" are expected to become source
                       ' "DAD_AID_2008", upper-cased and joined by underscores.
                       s.cmbISOCode.Text = "dad"
                       s.TxtTitle.Text = "Aid"
                       s.TxtYear.Text = "2008"
                       s.btnOK.PerformClick()
                   End Sub)
        Assert.Equal("2007-2008", frm.txtTime.Text)
        Assert.Equal("DAD_AID_2008", frm.cmbSource.Text)
    End Sub

    <Fact>
    Public Sub Finish_CopiesTheTemplate_AndAJetErrorIsShownWithNoFileWritten()
        Start()
        Dim frm As frmDefault = CType(oFormsArray(2), frmDefault)
        ' The DAD file is set directly, skipping step 1, and the data folder is new, so only this
        ' test's files are in it.
        gsDADFileName = WriteDAD(NewFolder(), "dad.htm")
        gsDataFldrpath = NewFolder()
        ' A stand-in for the MS Access template (a Jet file can't be made here).
        File.WriteAllText(Path.Combine(DataAdmin, "Templates", "New Template.tpl"), "template")
        ' The data source is cleared first, since a bound ComboBox refuses changes to its Items.
        frm.cmbUnit.DataSource = Nothing
        frm.cmbUnit.Items.Add("US dollars")
        frm.cmbUnit.SelectedIndex = 0
        frm.txtTime.Text = "2008"
        frm.txtArea.Text = "Kenya"
        frm.txtAreaId.Text = "KEN"
        ' A file already has the export's name; the check below shows the failed Finish leaves its
        ' text as it was.
        File.WriteAllText(Path.Combine(gsDataFldrpath, "DATA_dad.mdb"), "earlier export")
        Dim sShown As String = ""
        ' An earlier export is chosen again; the dialog's replace question would open inside WithModals' timer.
        saveFileDialog1.OverwritePrompt = False
        ' The save dialog is confirmed by WithModals itself. The handler only sees the error
        ' message: it keeps its text and presses OK.
        WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Finish_Clicked"), Sub(f) sShown = Answer(f, "btnOK"))
        ' The template is copied to the temp database, then the Jet connection (missing here) stops
        ' the conversion: its error is shown and nothing is copied over the chosen file, which stays.
        Assert.Equal("template", File.ReadAllText(gsTempFldrPath & "DAD_Temp.mdb"))
        Assert.Equal("earlier export", File.ReadAllText(Path.Combine(gsDataFldrpath, "DATA_dad.mdb")))
        Assert.Contains("not implemented", sShown)
    End Sub

    <Fact>
    Public Sub Cancel_AsksToConfirmExit()
        Start()
        Dim frm As frmSelectDAD = CType(oFormsArray(0), frmSelectDAD)
        Dim sAsked As String = ""
        WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Cancel_Clicked"), Sub(f) sAsked = Answer(f, "btnNo"))
        Assert.Equal("Confirm to exit", sAsked)
        ' Answering No keeps the program running, so later tests reuse this main window through
        ' Start.
        Assert.False(goFrmMain.IsDisposed)
    End Sub
End Class
