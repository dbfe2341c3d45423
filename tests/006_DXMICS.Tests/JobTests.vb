Imports NPOI.HSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("DX_MICS.Tests.FinishLast", "006_DXMICS.Tests")>

''' <summary>One test per job of the tool, each through its own forms and handlers.</summary>
Public Class JobTests

    ''' <summary>
    ''' Drives step one: a folder is chosen in the combo and a file in the list, then the private
    ''' Next handler runs; the test expects the folder and file joined with "/", a window title
    ''' built from the file name, and the folder saved as mru1 under mru_cspro.
    ''' </summary>
    <Fact>
    Public Sub SelectHtmlFile_SetsTheFileAndRemembersTheFolder()
        ' Start returns at once while a main window is still open, so the tests share one program
        ' and see whatever globals earlier tests left behind.
        Start()
        Dim sDir As String = NewFolder()
        WriteHtmlTable(sDir, "mics.htm")
        Dim frm As frmSelectHTML = CType(AppGeneral.oFormsArray(0), frmSelectHTML)
        frm.cmbFile.Items.Add(sDir)
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1
        frm.ucDI5SelectionList.diprop_SetSelectedItems = "mics.htm"

        ' Private handlers are reached by name through reflection, so a renamed handler fails only
        ' at run time.
        Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")

        Assert.Equal(sDir & "/mics.htm", AppGeneral.gsHTML_Filename)
        Assert.Equal("CYLEREL App CSPRO-mics.htm", AppGeneral.gFrmMain.Text)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/bin/DX_Pref.xml")
        Assert.Equal(sDir, oPref.GetIniValue("mru_cspro", "mru1"))
    End Sub

    ''' <summary>
    ''' WithModals collects each modal the toolbar click opens; the handler reads the private
    ''' mFileName and closes the form so the click can return, and the one-item array asserts that
    ''' exactly one modal opened, showing the file clicked before.
    ''' </summary>
    <Fact>
    Public Sub InformationButton_ShowsTheClickedFile()
        Start()
        Dim frm As frmSelectHTML = CType(AppGeneral.oFormsArray(0), frmSelectHTML)
        Call_(frm, "DI5_SelectionList2_ClickAVL", "mics.htm")
        Dim oShown As New List(Of String)
        WithModals(Sub() ClickToolBar(frm.ucDI5ToolBar, 5),
                   Sub(f)
                       oShown.Add(f.GetType().Name & ":" & CStr(Field(f, "mFileName")))
                       f.Close()
                   End Sub)
        Assert.Equal(New String() {"frmInformation:mics.htm"}, oShown.ToArray())
    End Sub

    ''' <summary>
    ''' With one row-label column and two header rows, the title div gives the table header, each
    ''' colspan=2 cell fills both of its columns, the label column holds North and South, and the
    ''' data cells stay text as written.
    ''' </summary>
    <Fact>
    Public Sub HeaderLayout_ParsesTheTableIntoLabelsHeadersAndValues()
        Start()
        AppGeneral.gsHTML_Filename = WriteHtmlTable(NewFolder(), "mics.htm")
        Dim frm As frmDefault = CType(AppGeneral.oFormsArray(1), frmDefault)
        frm.nudRowCount.Value = 1
        frm.nudColCount.Value = 2

        Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")

        Assert.Equal("Table 1: Immunization", AppGeneral.gsTableHeader)
        Assert.Equal(New Object() {"Measles", "Measles", "Polio", "Polio"}, AppGeneral.goDT_OriginalColsValue.Rows(0).ItemArray)
        Assert.Equal(New Object() {"Male", "Female", "Male", "Female"}, AppGeneral.goDT_OriginalColsValue.Rows(1).ItemArray)
        Assert.Equal(New Object() {"South"}, AppGeneral.goDT_OriginalRowsValue.Rows(1).ItemArray)
        Assert.Equal(New Object() {"81.26", "79.5", "90", "88"}, AppGeneral.goDT_OriginalDataValues.Rows(0).ItemArray)
        ' Next from index 1 moves on to the third step.
        Assert.Equal(2, AppGeneral.iCurrentFormIndex)
    End Sub

    ''' <summary>
    ''' The empty survey.mdb only has to exist; the changed flag and the data-admin pref.xml, not
    ''' bin/DX_Pref.xml, record the choice.
    ''' </summary>
    <Fact>
    Public Sub ChooseDatabase_SetsTheMainDatabaseFile()
        Start()
        Dim sDir As String = NewFolder()
        File.WriteAllText(Path.Combine(sDir, "survey.mdb"), "")
        Dim frm As frmSelectTemplate = CType(AppGeneral.oFormsArray(2), frmSelectTemplate)
        frm.cmbFile.Items.Add(sDir)
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1
        frm.ucDI5SelectionList.diprop_SetSelectedItems = "survey.mdb"
        AppGeneral.gsMainDatabaseFile = ""

        Assert.True(CBool(Call_(frm, "saveAndCheckFilename")))
        Assert.Equal(sDir & "/survey.mdb", AppGeneral.gsMainDatabaseFile)
        Assert.True(AppGeneral.gbMainDBChanged)
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(DataAdmin & "/pref.xml").GetIniValue("mru_databases", "mru1"))
    End Sub

    ''' <summary>
    ''' Column 2 of header row 0 is the first Polio column; index 0 of each DataTable array is the
    ''' first table, and the text and its type land in the same cell of two parallel tables.
    ''' </summary>
    <Fact>
    Public Sub MappingAColumnHeader_RecordsTheElementAndItsType()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "mics.htm"))
        MapCell(frm, "COLS", 0, 2, "Polio immunization || POLIO", "INDICATOR")

        Assert.Equal("Polio immunization || POLIO", CType(Field(frm, "moMappedDT_Cols"), DataTable())(0).Rows(0)(2))
        Assert.Equal("INDICATOR", CType(Field(frm, "moMapTypeDT_Cols"), DataTable())(0).Rows(0)(2))
    End Sub

    ''' <summary>
    ''' The source entered as unicef, Mics, 2005 is stored upper-cased and joined by underscores as
    ''' UNICEF_MICS_2005, and UNICEF is added to the country code file.
    ''' </summary>
    <Fact>
    Public Sub TableDefaults_AreKeptPerTable()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "mics.htm"))
        WithModals(Sub() Call_(frm, "btnTime_Click", frm.btnTime, EventArgs.Empty),
                   Sub(f)
                       Dim oTime As frmAddTime = CType(f, frmAddTime)
                       oTime.cmbFormat.SelectedIndex = oTime.cmbFormat.FindStringExact("yyyy.mm")
                       oTime.mskEdBox.Text = "2005.06"
                       oTime.btnOk.PerformClick()
                   End Sub)
        WithModals(Sub() Call_(frm, "btnSource_Click", frm.btnSource, EventArgs.Empty),
                   Sub(f)
                       Dim oSource As frmAddSource = CType(f, frmAddSource)
                       oSource.cmbISOCode.Text = "unicef"
                       oSource.TxtTitle.Text = "Mics"
                       oSource.TxtYear.Text = "2005"
                       oSource.btnOK.PerformClick()
                   End Sub)
        ' The area handler takes a name and a GID; the defaults table keeps the GID, and
        ' gsDefault_Area keeps both joined by " || ".
        Call_(frm, "frmArea_SetArea", "North", "N01")
        frm.nudDecimal.Value = 1

        Dim oDefault As DataTable = CType(Field(frm, "moDefaultDT"), DataTable())(0)
        Assert.Equal("UNICEF_MICS_2005", oDefault.Select("Element='Source'")(0)("Value"))
        Assert.Contains("key=""UNICEF""", File.ReadAllText(AppGeneral.gsCountryISoCode_Filename))
        Assert.Equal("2005.06", oDefault.Select("Element='Timeperiod'")(0)("Value"))
        Assert.Equal("2005.06", frm.txtTime.Text)
        Assert.Equal("N01", oDefault.Select("Element='Area'")(0)("GID"))
        Assert.Equal("1", oDefault.Select("Element='Decimals'")(0)("Value").ToString)
        Assert.Equal("North || N01", AppGeneral.gsDefault_Area)
    End Sub

    ''' <summary>
    ''' Toolbar button 10 saves; with no handler, WithModals confirms the save dialog through its
    ''' private OnClickOpenSaveButton, and the .dxc, named after the HTML file, is read back with
    ''' its schema, where Table0 marks the first table.
    ''' </summary>
    <Fact>
    Public Sub SaveMappings_WritesTheDxcFile()
        Dim sDir As String = NewFolder()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(sDir, "mics.htm"))
        AppGeneral.gsSpreadsheetFldrpath = sDir
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 10))

        Dim oDS As New DataSet
        oDS.ReadXml(Path.Combine(sDir, "DX App CSPRO mics.dxc"), XmlReadMode.ReadSchema)
        Assert.Equal("Measles", oDS.Tables("OriginalCol_Table0").Rows(0)(0))
        Assert.True(oDS.Tables.Contains("DefaultValues_Table0"))
    End Sub

    ''' <summary>
    ''' After saving, MappingOn parses the table again so the column mapping reads empty; button 9
    ''' then opens the .dxc, whose path WithModals types into the open dialog, and frmImpOption with
    ''' only chkCols checked restores the column mapping.
    ''' </summary>
    <Fact>
    Public Sub LoadMappings_ReplacesTheChosenParts()
        Dim sDir As String = NewFolder()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(sDir, "mics.htm"))
        AppGeneral.gsSpreadsheetFldrpath = sDir
        MapCell(frm, "COLS", 0, 0, "Measles immunization || MEASLES", "INDICATOR")
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 10))
        Dim sDxc As String = Path.Combine(sDir, "DX App CSPRO mics.dxc")

        frm = MappingOn(AppGeneral.gsHTML_Filename)
        Assert.Equal("", CType(Field(frm, "moMappedDT_Cols"), DataTable())(0).Rows(0)(0).ToString)
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 9),
                   Sub(f)
                       Dim o As frmImpOption = CType(f, frmImpOption)
                       o.chkCols.Checked = True
                       o.btnApply.PerformClick()
                   End Sub, sDxc)

        Assert.Equal("Measles immunization || MEASLES", CType(Field(frm, "moMappedDT_Cols"), DataTable())(0).Rows(0)(0))
    End Sub

    ''' <summary>
    ''' Cell (0, 0) is North under Measles/Male, value 81.26; the indicator's GID MEASLES is the
    ''' part after " || " in the mapped text.
    ''' </summary>
    <Fact>
    Public Sub CellInformation_ShowsWhatTheCellResolvesTo()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "mics.htm"))
        MapCell(frm, "COLS", 0, 0, "Measles immunization || MEASLES", "INDICATOR")
        Dim oShown As DataTable = Nothing
        Dim sValue As String = ""
        WithModals(Sub() Call_(frm, "showMappedInfo", 0, 0),
                   Sub(f)
                       oShown = CType(Field(f, "moDt"), DataTable)
                       sValue = CType(f, frmMappedData).lblDataValue.Text
                       f.Close()
                   End Sub)
        Assert.EndsWith(" : 81.26", sValue)
        Assert.Equal("MEASLES", oShown.Select("Element='Indicator'")(0)("Gid"))
    End Sub

    ''' <summary>
    ''' "immunization" is contained in "Full immunization"; the second indicator is expected on its
    ''' own sheet, Table 1-2, with its name in Excel's 1-based cell (5, 2), the place NPOI reads as
    ''' row 4, cell 1 in the Finish test.
    ''' </summary>
    <Fact>
    Public Sub DataEntryWorkbook_KeepsAnIndicatorNamedInsideAnother()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "mics.htm"))
        For i As Integer = 0 To 3
            MapCell(frm, "COLS", 0, i, If(i < 2, "Full immunization || FULL", "immunization || IMM"), "INDICATOR")
        Next
        ' Type.EmptyTypes picks the parameterless overload of createDataTable.
        Dim oDES As DataTable = CType(GetType(frmMapping).GetMethod("createDataTable", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing).Invoke(frm, Nothing), DataTable)
        Call_(frm, "readDataValues", oDES, 0)
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook = New Microsoft.Office.Interop.Excel.ApplicationClass().Workbooks.Add()

        frm.buildDesXLSFile(oDES, "", oBook, "Table 1", 0, 0)

        Assert.Equal("immunization", oBook.Worksheets("Table 1-2").Cells(5, 2).Value)
    End Sub

    ''' <summary>
    ''' Finish writes Data_mics.xls into gsSpreadsheetFldrpath; NPOI counts rows and cells from 0,
    ''' so row 10 holds the time, the area GID N01 and the Measles value for North.
    ''' </summary>
    <Fact>
    Public Sub Finish_WritesTheDataEntryWorkbook()
        Dim sDir As String = NewFolder()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(sDir, "mics.htm"))
        AppGeneral.gsSpreadsheetFldrpath = sDir
        For i As Integer = 0 To 3
            MapCell(frm, "COLS", 0, i, If(i < 2, "Measles immunization || MEASLES", "Polio immunization || POLIO"), "INDICATOR")
        Next
        For i As Integer = 0 To 1
            MapCell(frm, "ROWS", i, 0, If(i = 0, "North || N01", "South || S01"), "AREA")
        Next
        Call_(frm, "frmTime_AddTime", "2005")
        frm.nudDecimal.Value = 1

        ' Finish ends the program, which is why FinishLast runs tests named Finish_ after all
        ' others.
        WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Finish_Clicked"))

        Using oStream As New FileStream(Path.Combine(sDir, "Data_mics.xls"), FileMode.Open, FileAccess.Read)
            Dim oBook As New HSSFWorkbook(oStream)
            Dim oSheet = oBook.GetSheet("Table 1-1")
            Assert.NotNull(oSheet)
            Assert.Equal("   DevInfo Data Entry Spreadsheet", oSheet.GetRow(0).GetCell(0).ToString)
            Assert.Equal("Measles immunization", oSheet.GetRow(4).GetCell(1).ToString)
            Assert.Equal("2005", oSheet.GetRow(10).GetCell(0).ToString)
            Assert.Equal("N01", oSheet.GetRow(10).GetCell(1).ToString)
            ' 81.26 rounded to the one decimal set above gives 81.3, written as a number, not as
            ' text.
            Assert.Equal("81.3", oSheet.GetRow(10).GetCell(3).ToString)
            Assert.Equal(NPOI.SS.UserModel.CellType.Numeric, oSheet.GetRow(10).GetCell(3).CellType)
        End Using
    End Sub

    ''' <summary>
    ''' Previous from index 2 returns to 1; Cancel asks through a frmMessage, answered No so the
    ''' main window stays open; About opens AboutForm, which WithModals closes.
    ''' </summary>
    <Fact>
    Public Sub Navigation_MovesBetweenStepsAndCancelAsks()
        Start()
        Dim frm As frmSelectTemplate = CType(AppGeneral.oFormsArray(2), frmSelectTemplate)
        Call_(frm, "uc_DI5_NavigationBar1_DINav_Previous_Clicked")
        Assert.Equal(1, AppGeneral.iCurrentFormIndex)

        Dim oAsked As List(Of Form) = WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Cancel_Clicked"),
                                                 Sub(f)
                                                     f.DialogResult = DialogResult.No
                                                     f.Close()
                                                 End Sub)
        Assert.Equal("frmMessage", oAsked(0).GetType().Name)
        Assert.False(AppGeneral.gFrmMain.IsDisposed)

        Dim oAbout As List(Of Form) = WithModals(Sub() Call_(AppGeneral.gFrmMain, "mnuAbout_Click", Nothing, EventArgs.Empty))
        Assert.Equal("AboutForm", oAbout(0).GetType().Name)
    End Sub
End Class
