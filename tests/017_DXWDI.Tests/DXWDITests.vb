Imports DI5_INIFile

''' <summary>
''' One test per job of the WDI import, run through the tool's own steps. The
''' workbooks are read through the Excel stand-in; the DevInfo dataset the mapping and the import
''' read is held on MariaDB, since MS Access (Jet) is not here.
''' </summary>
Public Class DXWDITests
    Implements IClassFixture(Of MariaDbFixture), IDisposable

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
        StartProgram()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopProgram()
    End Sub

    <Fact>
    Public Sub TheWorkbooksArePickedFromTheRecentFolder()
        ' The recent folder of DX_Pref.xml [mru_dx_wdi] is in the combo and only its .xls files are listed.
        Assert.Equal(WdiFolder, Step1.cmbFile.Text)
        Dim sOther As String = Path.Combine(Root, "other")
        Directory.CreateDirectory(sOther)
        ' What Browse does with the folder picked: it goes first in the recent list.
        SetMRU(MRU_KEY.MRU_WDI, sOther, Step1.cmbFile, True, True)
        Dim oPref As New DI5_IniFileReader(Path.Combine(Root, "bin/DX_Pref.xml"))
        Assert.Equal(sOther, oPref.GetIniValue("mru_dx_wdi", "mru1"))
        Assert.Equal(WdiFolder, oPref.GetIniValue("mru_dx_wdi", "mru2"))
        Step1.cmbFile.SelectedIndex = 1

        Step1.ucDI5SelectionList.diprop_SetSelectedItems = "wdi.xls{[~]}readme.txt"
        ClickButton(Step1.ucDI5NavigationBar, "Next")

        Assert.Equal("wdi.xls", gsWDIFiles)
        Assert.Equal(WdiFolder, gsWDIFldrPath)
        Assert.True(gbFileChanged)
        Assert.Equal(1, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub TheTargetDatabaseIsChosenAndCopiedForTheImport()
        FindAndDisplayThisAppForm("frmSelectTemplate")
        Pump()
        ' The recent database folder of pref.xml [mru_databases] lists its .mdb files.
        Assert.True(Step2.rbnDatabase.Checked)
        Assert.Equal(DataFolder, Step2.cmbFile.Text)
        Step2.ucDI5SelectionList.diprop_SetSelectedItems = "survey.mdb"
        gbMainDBChanged = False

        ' What Next checks before step 3.
        Assert.True(CBool(CallPrivate(Step2, "SaveAndCheckFilename", True)))
        Assert.Equal(DataFolder & "/survey.mdb", gsMainDatabaseFile)
        Assert.True(gbMainDBChanged)

        ' Step 3 starts by copying the database to bin/temp/WDI.mdb and opening the copy with MS Access (Jet).
        ChangeDatabase()
        Pump()
        Assert.Equal("Access database", File.ReadAllText(Path.Combine(Root, "bin/temp/WDI.mdb")))
        Assert.Contains("OleDb", Answers.Messages.First())
        Assert.Null(goDE_DB)
    End Sub

    <Fact>
    Public Sub ASeriesIsMappedToAnIndicatorUnitAndSubgroup()
        LoadSeriesMapping(moFixture)

        ' The dataset's IUS combinations and the workbook's distinct series are listed.
        Assert.Equal({"Population", "Urban population"}, Step3.lvwIUS.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        Assert.Equal("1 || POP || NUM || T", Step3.lvwIUS.Items(0).Tag)
        Assert.Equal(2, Step3.cmbSeriesName.Items.Count)

        Step3.cmbSeriesName.SelectedIndex = Step3.cmbSeriesName.FindStringExact("Population, total")
        Step3.lvwIUS.Items(0).Selected = True
        Step3.btnApply.PerformClick()
        Assert.Equal({"Population, total", "Population", "Number", "Total"}, Step3.lvwMapped.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
        Assert.Equal("(1)", Step3.lblUnmatchedSeries.Text)

        ' Next writes the mapping file.
        ClickButton(Step3.ucDI5NavigationBar, "Next")
        Dim oSeries As DataRow = ReadMappingFile().Tables("WDI_Series").Rows.Cast(Of DataRow)().Single()
        Assert.Equal({"SP.POP.TOTL", "Population, total", "1", "POP", "NUM", "T"}, {oSeries("SeriesCode"), oSeries("SeriesName"), oSeries("IUSNID"), oSeries("Indicator_GID"), oSeries("Unit_GID"), oSeries("Subgroup_Val_GID")})
        Assert.Equal(3, giCurrentFormIndex)
        Assert.Empty(Answers.Messages)
    End Sub

    <Fact>
    Public Sub WorkbookAreasAreMatchedByIdOrByHand()
        GoToAreaMapping(moFixture)

        ' AFG has a DevInfo area of that ID and is matched at once; ALB is left to map by hand.
        Assert.Equal({"ALB - Albania"}, Step4.cmbSeriesName.Items.Cast(Of DataRowView)().Select(Function(r) r("Area_Name_ID").ToString).ToArray())
        Assert.Equal(2, Step4.lvwArea1.Items.Count)
        Step4.lvwArea1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "ALB01").Selected = True
        Step4.btnApply.PerformClick()
        Assert.Equal("(0)", Step4.lblTotalUnmatched.Text)

        ClickButton(Step4.ucDI5NavigationBar, "Next")
        Dim oAreas As DataTable = ReadMappingFile().Tables("WDI_Area")
        Assert.Equal({"AFG=AFG", "ALB=ALB01"}, oAreas.Rows.Cast(Of DataRow)().Select(Function(r) r("XLS_Area_ID").ToString & "=" & r("Area_ID").ToString).OrderBy(Function(s) s).ToArray())
        Assert.Equal(4, giCurrentFormIndex)
        Assert.Empty(Answers.Messages)

        ' A sheet area whose name is empty is listed, and so are the areas below it.
        Dim oRows As Array = Array.CreateInstance(GetType(Object), {2, 2}, {1, 1})
        oRows.SetValue("KOS", 1, 1)
        oRows.SetValue("MNE", 2, 1)
        oRows.SetValue("Montenegro", 2, 2)
        CallShared(GetType(clsMapping), "GetDistinctArea", oRows, 2)
        Dim oSheetAreas As DataTable = CType(SharedField(GetType(clsMapping), "mdtbArea"), DataTable)
        Assert.Equal({"KOS - ", "MNE - Montenegro"}, oSheetAreas.Rows.Cast(Of DataRow)().Select(Function(r) r("Area_Name_ID").ToString).Skip(oSheetAreas.Rows.Count - 2).ToArray())
        Assert.Empty(Answers.Messages)
    End Sub

    <Fact>
    Public Sub TheSourceIsConfirmedAndTheImportRunsUpToMsAccess()
        GoToAreaMapping(moFixture)
        ClickButton(Step4.ucDI5NavigationBar, "Next")

        ' Step 5 shows the workbook's "Source:" line; a blank entry puts it back.
        Assert.Equal(" World Development Indicators", Step5.txtSource.Text)
        Step5.txtSource.Text = " "
        Assert.Equal(" World Development Indicators", Step5.txtSource.Text)
        Step5.txtSource.Text = "WDI_2024"
        Assert.Equal("WDI_2024", clsMapping.WDI_Source)

        Dim sTarget As String = Path.Combine(DataFolder, "wdi_import.mdb")
        Answers.On("DialogForm", Sub(oForm) SaveAs(oForm, sTarget))
        ClickButton(Step5.ucDI5NavigationBar, "Finish")

        ' The import first reads the languages that new sources and notes are written in, with the
        ' MS Access reader (an OleDbDataReader): on the dataset held here the import stops there.
        Assert.Contains("Specified cast is not valid.", Answers.Messages.First())
        Assert.Contains("clsMapping.LanguageTblInformationForImport", Answers.Messages.First())
        ' The working copy of the database is saved under the name given, and the tool ends.
        Assert.Equal("Access database", File.ReadAllText(sTarget))
        Assert.Null(goDE_DB)
    End Sub

    <Fact>
    Public Sub TheAboutBoxNamesTheToolAndItsVersion()
        Dim sName As String = ""
        Dim sVersion As String = ""
        Answers.On("frmAbout", Sub(oForm)
                                   sName = oForm.Controls.Find("lblAppName", True)(0).Text
                                   sVersion = oForm.Controls.Find("lblAppVersion", True)(0).Text
                                   CType(oForm.Controls.Find("btnOk", True)(0), Button).PerformClick()
                               End Sub)
        Assert.Equal("About", goFrmMain.mnuAbout.Text)
        goFrmMain.mnuAbout.PerformClick()
        Assert.Equal("DX Convert WDI to DI50", sName)
        Assert.StartsWith("Version - 5.0 (", sVersion)
    End Sub

    <Fact>
    Public Sub CancelAsksAndOnYesReleasesTheDatabase()
        OpenDataset(moFixture)
        clsMapping.GetIUSAndAreaFrmDatabase()

        Answers.Button = "No"
        ClickButton(Step1.ucDI5NavigationBar, "Cancel")
        Assert.Equal({"Do you want to exit?"}, Answers.Messages.ToArray())
        Assert.NotNull(goDE_DB)

        Answers.Button = "Yes"
        ClickButton(Step1.ucDI5NavigationBar, "Cancel")
        Assert.Null(goDE_DB)
        Assert.Null(clsMapping.mdvAvailIUS)
        Assert.Null(clsMapping.mdvAvailArea)
    End Sub

    <Fact>
    Public Sub ANoteGoesToTheImportedValuesOfItsSeriesAreaAndYear()
        GoToAreaMapping(moFixture)
        Dim oMapping As Type = GetType(clsMapping)
        CallShared(oMapping, "UpdateAreaNidInMappedAreaTbl")
        clsMapping.CreateTimeperiod()
        Dim oPeriods As DataTable = CType(SharedField(oMapping, "mdtbTimeperiod"), DataTable)
        oPeriods.Rows.Add("2000", "7")
        oPeriods.Rows.Add("2001", "8")
        ' The values this workbook's data sheet added: Data_NID, Area_NID, sheet area, IUSNID, series, year, period nid.
        clsMapping.CreateFootnote()
        CallShared(oMapping, "InsertRecordInTempFootnote", "11", "1", "AFG", "1", "SP.POP.TOTL", "2000", "7")
        CallShared(oMapping, "InsertRecordInTempFootnote", "12", "1", "AFG", "1", "SP.POP.TOTL", "2001", "8")
        CallShared(oMapping, "InsertRecordInTempFootnote", "13", "2", "ALB", "1", "SP.POP.TOTL", "2000", "7")

        Dim oExcel As New Microsoft.Office.Interop.Excel.Application
        Dim oBook As Object = oExcel.Workbooks.Open(Path.Combine(WdiFolder, "wdi.xls"))
        CallShared(oMapping, "ReadNotesSheet", oExcel, Nothing, oBook)
        oExcel.Quit()

        Dim oNotes As DataTable = CType(SharedField(oMapping, "mdtbExcelFootnote"), DataTable)
        Assert.Equal({"11=Census estimate", "12=", "13="}, oNotes.Rows.Cast(Of DataRow)().Select(Function(r) r("Data_NID").ToString & "=" & r("Footnote").ToString).ToArray())
    End Sub
End Class
