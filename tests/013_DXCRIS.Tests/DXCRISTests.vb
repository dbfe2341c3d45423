Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports NPOI.HSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test per job of the CRIS exchange wizard, run through the tool's own steps
''' and classes. MS Access (Jet) is not here: where a job reads a table that the tool opens in an
''' Access file, the test hands the tool that table; the DevInfo database of the conversion is a
''' MariaDB dataset of this machine.
''' </summary>
Public Class DXCRISTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a freshly reset
    ''' program.
    ''' </summary>
    Public Sub New()
        ResetProgram()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The main window of each test is disposed, so the next ResetProgram builds a new one.
        gofrmMain.Dispose()
    End Sub

    <Fact>
    Public Sub CrisToDevInfo_ChosenInStep1_ReadsTheCrisFileThenAsksForTheTemplate()
        ' The notes.txt file sits beside the CRIS file to check that the step lists only .cris
        ' files.
        Dim sFolder As String = Path.Combine(gsAppPath, "cris")
        WriteCrisFile(sFolder, "kenya.cris")
        File.WriteAllText(Path.Combine(sFolder, "notes.txt"), "")
        gofrmMain.Show()
        ' Showing the main window puts step 1 in front.
        Assert.Same(gArrForms(0), gofrmMain.CurrentForm)

        ' Choosing CRIS to DevInfo and pressing Next creates a Cris2Devinfo process and moves to
        ' step 2, which now asks for a CRIS file.
        CType(gArrForms(0), frmStep1).rbCris2DevInfo.Checked = True
        NavButton("Next").PerformClick()
        Assert.IsType(Of Cris2Devinfo)(goProcess)
        Dim oStep2 As frmStep2 = CType(gArrForms(1), frmStep2)
        Assert.Same(oStep2, gofrmMain.CurrentForm)
        Assert.Equal("CRIS XML file", oStep2.lblFile.Text)

        ' Setting the folder text fills the file list straight away, without a browse.
        oStep2.cmbFolder.Text = sFolder
        Assert.Equal(New String() {"kenya.cris"}, oStep2.lstFiles.Items.Cast(Of String).ToArray)
        oStep2.lstFiles.SelectedIndex = 0
        ' The second Next on step 2 reads the chosen file, with 2 indicators. The same step then
        ' switches to asking for the template, and the caption moves on to Step 3 of 6.
        NavButton("Next").PerformClick()

        Assert.Equal(Path.Combine(sFolder, "kenya.cris"), goProcess.CrisXMLLocation)
        Assert.Equal(2, CType(goProcess, Cris2Devinfo).TotalIndicators)
        Assert.True(oStep2.ShowTemplates)
        Assert.Equal("DevInfo 5.0 template", oStep2.lblFile.Text)
        Assert.Equal("Step 3 of 6", gofrmMain.DI5_CaptionBar1.diprop_CaptionLeft)
        ' The folder is kept as the first recent CRIS folder in DX_Pref.xml.
        Assert.Equal(sFolder, New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/bin/DX_Pref.xml").GetIniValue("mru_cris", "mru1"))
    End Sub

    <Fact>
    Public Sub DevInfoToCris_AsksForADatabase_AndAFileThatIsNoCrisXmlIsRefused()
        Dim sFolder As String = Path.Combine(gsAppPath, "data")
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(Path.Combine(sFolder, "survey.mdb"), "")
        File.WriteAllText(Path.Combine(sFolder, "broken.xml"), "<aidsSchema>")
        gofrmMain.Show()
        ' With nothing chosen in step 1, Next starts DevInfo to CRIS. That direction counts 5
        ' steps, and the CRIS direction counts 6.
        NavButton("Next").PerformClick()
        Dim oStep2 As frmStep2 = CType(gArrForms(1), frmStep2)
        Assert.IsType(Of DevInfo2Cris)(goProcess)
        Assert.Equal("DevInfo 5.0 database", oStep2.lblFile.Text)
        Assert.Equal("Step 2 of 5", gofrmMain.DI5_CaptionBar1.diprop_CaptionLeft)
        oStep2.cmbFolder.Text = sFolder
        ' Only the .mdb file is offered in this direction. broken.xml is left out.
        Assert.Equal(New String() {"survey.mdb"}, oStep2.lstFiles.Items.Cast(Of String).ToArray)

        ' Back to step 1 and the other way round: the step now lists CRIS files only.
        NavButton("Back").PerformClick()
        ' Turning the direction around makes step 2 list the XML file. Its unclosed root element
        ' makes it fail the CRIS check.
        CType(gArrForms(0), frmStep1).rbCris2DevInfo.Checked = True
        NavButton("Next").PerformClick()
        oStep2.cmbFolder.Text = sFolder
        oStep2.lstFiles.SelectedIndex = 0
        ' The refusal message is answered with OK. The step stays in front and does not switch to
        ' template selection.
        Using oAnswer As New DialogAnswer("OK")
            NavButton("Next").PerformClick()
            Assert.Equal(New String() {"Select Valid Cris Xml File"}, oAnswer.Messages.ToArray)
        End Using
        Assert.Same(oStep2, gofrmMain.CurrentForm)
        Assert.False(oStep2.ShowTemplates)
    End Sub

    <Fact>
    Public Sub Source_NewNameGetsAGidKeptInSourceXml()
        goProcess.DevInfoLocation = "survey.mdb"
        gofrmMain.Show()
        ' ShowStep(3) brings up gArrForms(2), so the step number is one above the array index.
        gofrmMain.ShowStep(3)
        Dim oStep As frmStep3 = CType(gArrForms(2), frmStep3)
        Assert.Same(oStep, gofrmMain.CurrentForm)
        ' The source list starts empty because no sources exist yet.
        Assert.Equal(0, oStep.cmbSource.Items.Count)

        oStep.cmbSource.Text = "UNAIDS Kenya"
        ' The GID button makes a new GUID for the typed name. It writes the name and GUID to
        ' source.xml in the template folder as Source_1 and sets Total to 1.
        oStep.btnGID.PerformClick()
        Dim sGid As String = oStep.lblSourceGID.Text
        Assert.True(Guid.TryParse(sGid, Nothing))
        Dim oSources As New DI5_INIFile.DI5_IniFileReader(gsAppTemplate & "/source.xml")
        Assert.Equal("1", oSources.GetIniValue("Sources", "Total"))
        Assert.Equal("UNAIDS Kenya", oSources.GetIniValue("Source_1", "Name"))
        Assert.Equal(sGid, oSources.GetIniValue("Source_1", "ID"))
        Assert.True(oStep.ValidateStep())
        ' SetStepValue copies the typed source name into the process.
        oStep.SetStepValue()
        Assert.Equal("UNAIDS Kenya", goProcess.SelectedSource)

        ' The same name (in any case) gets no second GID.
        oStep.cmbSource.Text = "unaids kenya"
        ' The same name in another case is refused with the message text as the program writes it,
        ' and no second source is kept.
        Using oAnswer As New DialogAnswer("OK")
            oStep.btnGID.PerformClick()
            Assert.Equal(New String() {"Enrty Already Exist"}, oAnswer.Messages.ToArray)
        End Using
        Assert.Equal(1, goProcess.OrgSources.Count)
    End Sub

    ''' <summary>The table GetGeoCode makes from the database's areas merged with mapped.mdb.</summary>
    Private Function GeoCodeTable() As DataTable
        ' The table has two areas. World is the root, with parent -1, and Kenya is its child with
        ' ISO code KE and CRIS geocode GC-KE.
        Dim oTable As DataTable = NewTable("Area_ID,Area_Name,Area_GID,Area_NId,Area_Global,Area_Parent_NId,Area_Map,CRIS_AreaGId,ISO_Ctry_Code,ISO_Sub_Nat_Code,CRIS_GeoLevelKey,CRIS_Area_LevelNumber", _
            New Object() {"WLD", "World", "G-WLD", 1, True, -1, "", "GC-WLD", "", "", "1", "1"}, _
            New Object() {"KEN", "Kenya", "G-KEN", 2, False, 1, "ken.shp", "GC-KE", "KE", "", "2", "2"})
        ' AcceptChanges leaves both rows unchanged, as rows read from a database would be.
        oTable.AcceptChanges()
        Return oTable
    End Function

    <Fact>
    Public Sub GeoCodes_CrisColumnsEditableFromDevInfo_OnlyShownFromCris()
        ' The geocode table is set directly because the program builds it from Access.
        SetField(goProcess, "moGeoCodeDT", GeoCodeTable())
        Dim oStep As frmStep4 = CType(gArrForms(3), frmStep4)
        oStep.LoadStep()
        With oStep.grdGeoCodes.DisplayLayout.Bands(0)
            ' From DevInfo, the area name is shown read-only, the NId and map columns are hidden,
            ' and only the CRIS geocode can be edited.
            Assert.Equal(Activation.ActivateOnly, .Columns("Area_Name").CellActivation)
            Assert.True(.Columns("Area_NId").Hidden AndAlso .Columns("Area_Map").Hidden)
            Assert.False(.Columns("CRIS_AreaGId").Hidden)
            Assert.Equal(Activation.AllowEdit, .Columns("CRIS_AreaGId").CellActivation)
        End With
        Assert.True(oStep.btnUpdate.Enabled)

        ' CRIS to DevInfo: the mapping kept for the file's geocodes is only shown.
        goProcess = DXCris.Load(False)
        ' In the CRIS to DevInfo direction, the same layout comes from moMapDt. The geocode column
        ' is disabled and Update is off.
        SetField(goProcess, "moMapDt", GeoCodeTable())
        oStep.LoadStep()
        Assert.Equal(Activation.Disabled, oStep.grdGeoCodes.DisplayLayout.Bands(0).Columns("CRIS_AreaGId").CellActivation)
        Assert.False(oStep.btnUpdate.Enabled)
    End Sub

    ''' <summary>Converts the test database, after the given SQL, and expects no error.</summary>
    Private Sub ConvertTestDatabase(ByVal ParamArray sSql() As String)
        ' The dataset is disposed when the conversion ends.
        Using oDb As New DevInfoDataset
            goProcess.SetOrgSources("UNAIDS Kenya", "SRC-GID-1")
            goProcess.SelectedSource = "UNAIDS Kenya"
            ' What IsDI5database leaves when it opens a DevInfo database, and the geocode table.
            SetField(goProcess, "moConnection", oDb.Open())
            SetField(goProcess, "msPrefix", "UT")
            SetField(goProcess, "moGeoCodeDT", GeoCodeTable())
            ' The extra SQL changes the dataset's areas before Convert reads them.
            For Each s As String In sSql
                oDb.Open().ExecuteNonQuery(s)
            Next
            Using oAnswer As New DialogAnswer("OK")
                ' Convert shows a single completion message.
                goProcess.Convert()
                Assert.Equal(New String() {"Conversion Completed"}, oAnswer.Messages.ToArray)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Convert_WritesTheDatabaseAsCrisXml()
        ConvertTestDatabase()

        Dim oXml As New XmlDocument
        oXml.Load(goProcess.CrisXMLLocation)
        Dim oNs As New XmlNamespaceManager(oXml.NameTable)
        ' The CRIS elements are in this namespace, so every path below uses the c prefix.
        oNs.AddNamespace("c", "http://www.unaids.org/ns/indicators")
        Assert.Equal("aidsSchema", oXml.DocumentElement.LocalName)
        ' The source key is the GID given to SetOrgSources.
        Assert.Equal("SRC-GID-1", oXml.SelectSingleNode("//c:sources/c:source[1]/@key", oNs).Value)
        ' Countries are keyed by their ISO code from the geocode table: KE for Kenya.
        Assert.Equal("Kenya", oXml.SelectSingleNode("//c:countries/c:country[@key='KE']/c:name", oNs).InnerText)
        Dim oData As XmlNode = oXml.SelectSingleNode("//c:indicator[c:definition/@key='IND-HIV']/c:data", oNs)
        Assert.Equal("6.1", oData.SelectSingleNode("c:value", oNs).InnerText)
        ' The data element links to the area through its CRIS geocode, GC-KE.
        Assert.Equal("GC-KE", oData.SelectSingleNode("c:geoCode-key", oNs).InnerText)
        Assert.Equal("2004-01-01", oData.SelectSingleNode("*[local-name()='indicator-data-ext']/@startDate", oNs).Value)

        ' The file reads back as a CRIS file.
        Dim oBack As Cris2Devinfo = CType(DXCris.Load(False), Cris2Devinfo)
        ' The written file passes the CRIS check and reads back with its one indicator.
        Assert.True(oBack.IsValidCRISXML(goProcess.CrisXMLLocation))
        Assert.Equal(1, oBack.TotalIndicators)
    End Sub

    <Fact>
    Public Sub Convert_CountryWithAnAmpersandOrNoGeoCodeIsWritten()
        ' The name with an ampersand tests escaping. Trinidad has no row in the geocode table, so
        ' it has no ISO code.
        ConvertTestDatabase("UPDATE UT_Area_en SET Area_Name = 'Kenya & Co' WHERE Area_ID = 'KEN'",
                            "INSERT INTO UT_Area_en VALUES (3, 1, 'TTO', 'Trinidad', 'G-TTO', 2, '', 0)")
        Dim oXml As New XmlDocument
        oXml.Load(goProcess.CrisXMLLocation)
        Dim oNs As New XmlNamespaceManager(oXml.NameTable)
        oNs.AddNamespace("c", "http://www.unaids.org/ns/indicators")
        ' The ampersand survives the XML round trip in the country-ext nameIso attribute.
        Assert.Equal("Kenya & Co", oXml.SelectSingleNode("//c:country[@key='KE']/*[local-name()='country-ext']/@nameIso", oNs).Value)
        ' A country without an ISO code is written under the key UNKNOWN.
        Assert.Equal("Trinidad", oXml.SelectSingleNode("//c:country[@key='UNKNOWN']/c:name", oNs).InnerText)
    End Sub

    <Fact>
    Public Sub Finish_MovesTheCrisFileWhereTheUserSavesIt()
        Dim sTemp As String = Path.Combine(gsAppPath, "Cris.txt")
        File.WriteAllText(sTemp, "<aidsSchema/>")
        goProcess.CrisXMLLocation = sTemp
        Dim sTarget As String = Path.Combine(gsAppPath, "kenya.CRIS")
        ' The target path given to DialogAnswer is where Finish places the file.
        Using New DialogAnswer("OK", sTarget)
            Assert.True(goProcess.Finish())
        End Using
        Assert.Equal("<aidsSchema/>", File.ReadAllText(sTarget))
        ' The temporary file is moved, not copied, so it no longer exists.
        Assert.False(File.Exists(sTemp))
    End Sub

    <Fact>
    Public Sub AreaMapping_PicksTheTemplateAreaOfTheRowAndSearchesByName()
        Dim oStep As frmStep6 = CType(gArrForms(5), frmStep6)
        gofrmMain.Show()
        ' The step is hosted inside the main window's panel as a child, so it can be shown without
        ' walking through the wizard.
        oStep.TopLevel = False
        gofrmMain.pnlStep.Controls.Add(oStep)
        oStep.Show()
        ' The two tables FillData shows: mapped.mdb's Area rows and the template's areas (both MS Access).
        oStep.grdMapped.DataSource = NewTable("AreaNId,AreaId,AreaName,Source_AreaName", _
            New Object() {1, "KEN", "Kenya", "Kenya"}, New Object() {2, "KEN001", "Nairobi City", "Nairobi"})
        With oStep.lstAreas
            .DisplayMember = "Area_Name"
            .ValueMember = "Area_Id"
            .DataSource = NewTable("Area_Id,Area_Name,Area_Gid", New Object() {"KEN", "Kenya", "G-KE"}, _
                New Object() {"KEN001", "Nairobi City", "G-NB"}, New Object() {"KEN002", "Mombasa [coast] 50%", "G-MB"})
        End With

        ' Selecting the Nairobi row selects the template area with the same AreaId, KEN001.
        oStep.grdMapped.Selected.Rows.Clear()
        oStep.grdMapped.Rows(1).Selected = True
        Assert.Equal("Nairobi City", oStep.lstAreas.Text)
        ' A leading part of the name is enough, in any case, and the brackets are matched as plain
        ' characters.
        oStep.txtSearch.Text = "mombasa [coast] 5"
        Assert.Equal("KEN002", oStep.lstAreas.SelectedValue)

        ' With no mapped row selected, Update refuses the action.
        oStep.grdMapped.Selected.Rows.Clear()
        Using oAnswer As New DialogAnswer("OK")
            oStep.btnUpdate.PerformClick()
            Assert.Equal(New String() {"Invalid Selection"}, oAnswer.Messages.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub NextIndicator_WritesItsDataEntrySpreadsheet()
        goProcess = DXCris.Load(False)
        Dim oProcess As Cris2Devinfo = CType(goProcess, Cris2Devinfo)
        ' WriteCrisFile returns the path it wrote, which IsValidCRISXML then loads.
        Assert.True(oProcess.IsValidCRISXML(WriteCrisFile(gsAppPath, "kenya.cris")))
        ' What GetMappedAreas leaves once the CRIS areas are mapped in mapped.mdb (MS Access).
        Dim oGeoCodes As New Hashtable
        ' m_GeoCodes maps each CRIS geocode to its CRIS area name. moGeoCodeDT maps that name
        ' through Source_AreaName to a template area.
        oGeoCodes.Add("GC-KE", "Kenya")
        oGeoCodes.Add("GC-NB", "Nairobi")
        SetField(oProcess, "m_GeoCodes", oGeoCodes)
        SetField(oProcess, "moGeoCodeDT", NewTable("AreaNId,AreaId,AreaName,Source_AreaName", _
            New Object() {1, "KEN", "Kenya", "Kenya"}, New Object() {2, "KEN001", "Nairobi City", "Nairobi"}))
        Directory.CreateDirectory(gsTempPath)

        ' The first indicator in the file is HIV prevalence.
        Dim oIndicator As IndicatorInfo = oProcess.NextIndicator()
        Assert.Equal("HIV prevalence", oIndicator.IndicatorName)
        ' These sector, class and GID values are the ones step 5 would set.
        With oIndicator
            .SectorName = "Health"
            .SectorGID = "SC-H"
            .ClassName = "HIV/AIDS"
            .ClassGID = "CL-HIV"
            .IndicatorGID = "IND-HIV"
        End With
        Using oAnswer As New DialogAnswer("OK")
            oIndicator.GenerateSpreadSheet()
            Assert.Equal(New String() {"Data entry spreadsheet generated"}, oAnswer.Messages.ToArray)
        End Using

        Dim oSheet As NPOI.SS.UserModel.ISheet
        ' The sheet is named from the indicator name and its unit GID.
        Using oStream As New FileStream(Path.Combine(gsTempPath, "Data_HIV prevalence_U-PCT.xls"), FileMode.Open)
            oSheet = New HSSFWorkbook(oStream).GetSheetAt(0)
        End Using
        ' Rows and columns are counted from 1, as in the spreadsheet, and fCell shifts them to
        ' NPOI's 0-based indexes.
        Dim fCell As Func(Of Integer, Integer, String) = Function(r, c) oSheet.GetRow(r - 1).GetCell(c - 1).ToString
        Assert.Equal("Health", fCell(3, 2))
        Assert.Equal("CL-HIV", fCell(4, 12))
        Assert.Equal("HIV prevalence", fCell(5, 2))
        Assert.Equal("U-PCT", fCell(7, 12))
        ' Row 10 is the first data row: time, area ID, area name, value, subgroup and source.
        ' Column 12 holds the subgroup GID.
        Assert.Equal(New String() {"2005", "KEN", "Kenya", "6.1", "Female", "National Survey"}, Enumerable.Range(1, 6).Select(Function(c) fCell(10, c)).ToArray)
        Assert.Equal("S-F", fCell(10, 12))
        ' The CRIS name "Nairobi" is written as the mapped template name, "Nairobi City".
        Assert.Equal("Nairobi City", fCell(11, 3))
    End Sub

    <Fact>
    Public Sub GenerateSpreadSheet_WithTheTemplateMissing_ThrowsTheFileError()
        Directory.CreateDirectory(gsTempPath)
        ' With the template path pointing at a file that does not exist, generation throws
        ' FileNotFoundException.
        gsTemplateFile = Path.Combine(gsAppPath, "missing.xls")
        Dim oIndicator As New IndicatorInfo With {.IndicatorName = "HIV prevalence", .UnitGID = "U-PCT"}
        Assert.Throws(Of FileNotFoundException)(Sub() oIndicator.GenerateSpreadSheet())
    End Sub

    <Fact>
    Public Sub NextIndicator_DataOfAnUnmappedGeoCodeGetsNoArea()
        goProcess = DXCris.Load(False)
        Dim oProcess As Cris2Devinfo = CType(goProcess, Cris2Devinfo)
        Assert.True(oProcess.IsValidCRISXML(WriteCrisFile(gsAppPath, "kenya.cris")))
        Dim oGeoCodes As New Hashtable
        oGeoCodes.Add("GC-KE", "Kenya")
        oGeoCodes.Add("GC-NB", "Nairobi")
        SetField(oProcess, "m_GeoCodes", oGeoCodes)
        ' Nairobi is not mapped to a template area yet.
        SetField(oProcess, "moGeoCodeDT", NewTable("AreaNId,AreaId,AreaName,Source_AreaName", New Object() {1, "KEN", "Kenya", "Kenya"}))
        ' Rows(1) is Nairobi's data. Its value of 5.2 is kept, but the area ID and area name stay
        ' empty.
        Dim oRow As DataRow = oProcess.NextIndicator().DataEntry.Rows(1)
        Assert.Equal("5.2", oRow(3).ToString)
        Assert.Equal("", oRow(1).ToString & oRow(2).ToString)
    End Sub

    <Fact>
    Public Sub Finish_CopiesTheSpreadsheetsToTheFolderAndDropsTheTempFolder()
        goProcess = DXCris.Load(False)
        Directory.CreateDirectory(gsTempPath)
        ' Both temporary spreadsheets are expected in the chosen folder.
        File.WriteAllText(Path.Combine(gsTempPath, "Data_A_U1.xls"), "a")
        File.WriteAllText(Path.Combine(gsTempPath, "Data_B_U1.xls"), "b")
        Dim sTarget As String = Path.Combine(gsAppPath, "out")
        Directory.CreateDirectory(sTarget)
        Using New DialogAnswer("OK", sTarget)
            Assert.True(goProcess.Finish())
        End Using
        Assert.Equal(New String() {"Data_A_U1.xls", "Data_B_U1.xls"}, Directory.GetFiles(sTarget).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        ' Finish also removes the temporary folder itself.
        Assert.False(Directory.Exists(gsTempPath))
    End Sub

End Class
