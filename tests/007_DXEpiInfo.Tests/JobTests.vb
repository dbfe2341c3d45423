Imports NPOI.HSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("DX_EpiInfo.Tests.FinishLast", "007_DXEpiInfo.Tests")>

''' <summary>One test per job of the EpiInfo tool, through its own steps and 006's shared start and dialogs.</summary>
Public Class JobTests

    ''' <summary>
    ''' The new folder is added to the folder combo and selected. epi.htm is then moved to the
    ''' selected side with the list's own button, and Next is raised on its handler. The asserts
    ''' check three things: the chosen path is folder plus file name, the main window's caption ends
    ''' with that file name, and the folder is stored as mru1 under mru_cspro in DX_Pref.xml.
    ''' </summary>
    <Fact>
    Public Sub SelectEpiInfoOutput_SetsTheFileAndRemembersTheFolder()
        Start()
        Dim sDir As String = NewFolder()
        WriteHtmlTable(sDir, "epi.htm")
        Dim frm As frmSelectHTML = CType(AppGeneral.oFormsArray(0), frmSelectHTML)
        frm.cmbFile.Items.Add(sDir)
        ' Items.Add appends, so the last index is the folder just added.
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1
        ' With no language file the list keeps its own captions, and its buttons choose the file.
        Dim oList As Control = frm.ucDI5SelectionList
        Assert.Equal({"Files", "Available", "Selected"}, oList.Controls.OfType(Of Label)().Select(Function(l) l.Text).ToArray())
        ' epi.htm is the only file this test writes into the folder, so row 0 is taken to be it.
        oList.Controls.OfType(Of ListView)().First().Items(0).Selected = True
        oList.Controls.OfType(Of Button)().First(Function(b) b.Text = "Select Highlighted").PerformClick()

        ' Next is raised directly on the step's handler rather than through a navigation bar
        ' click.
        Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked")

        Assert.Equal(sDir & "/epi.htm", AppGeneral.gsHTML_Filename)
        Assert.Equal("CYLEREL App EpiInfo-epi.htm", AppGeneral.gFrmMain.Text)
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/bin/DX_Pref.xml").GetIniValue("mru_cspro", "mru1"))
    End Sub

    ''' <summary>
    ''' The file name is passed to the list's click handler, then toolbar button 5 is raised. Each
    ''' dialog that opens is recorded as its type name plus its mFileName field, so the assert
    ''' proves that exactly one frmInformation opened and that it was for the clicked file.
    ''' </summary>
    <Fact>
    Public Sub InformationButton_ShowsTheClickedFile()
        Start()
        Dim frm As frmSelectHTML = CType(AppGeneral.oFormsArray(0), frmSelectHTML)
        Call_(frm, "DI5_SelectionList2_ClickAVL", "epi.htm")
        Dim oShown As New List(Of String)
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 5),
                   Sub(f)
                       oShown.Add(f.GetType().Name & ":" & CStr(Field(f, "mFileName")))
                       ' Closing the dialog lets the toolbar handler, which is waiting on it,
                       ' return.
                       f.Close()
                   End Sub)
        Assert.Equal(New String() {"frmInformation:epi.htm"}, oShown.ToArray())
    End Sub

    <Fact>
    Public Sub MappingARowHeader_RecordsTheElementAndItsType()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "epi.htm"))
        MapCell(frm, "ROWS", 1, 0, "South || S01", "AREA")

        ' The mapping tables are held as DataTable arrays. Index 0 is the first table, and row 1
        ' matches the grid row that was mapped.
        Assert.Equal("South || S01", CType(Field(frm, "moMappedDT_Rows"), DataTable())(0).Rows(1)(0))
        ' The mapping type goes into the parallel moMapTypeDT_Rows table at the same row and
        ' column as the mapped element.
        Assert.Equal("AREA", CType(Field(frm, "moMapTypeDT_Rows"), DataTable())(0).Rows(1)(0))
    End Sub

    ''' <summary>
    ''' The double-click fixes which cell the modeless mapping dialog will act on. Clearing
    ''' ActiveCell before Apply proves that Apply uses the cell remembered at the double-click, not
    ''' the grid's current cell.
    ''' </summary>
    <Fact>
    Public Sub MappingDialog_AppliesToTheCellDoubleClicked()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "epi.htm"))
        frm.ucUGridRow1.ActiveCell = frm.ucUGridRow1.Rows(1).Cells(0)
        Call_(frm, "moUGrid_Row1_DoubleClickCell", frm.ucUGridRow1, New Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs(frm.ucUGridRow1.ActiveCell))
        ' The dialog is modeless: a click elsewhere leaves no active cell before Apply.
        frm.ucUGridRow1.ActiveCell = Nothing

        Call_(frm, "moFrmImportMapping_ApplyMapping", "South || S01", "AREA")

        Assert.Equal("South || S01", CType(Field(frm, "moMappedDT_Rows"), DataTable())(0).Rows(1)(0))
    End Sub

    <Fact>
    Public Sub TableDefaults_AreKeptPerTable()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "epi.htm"))
        ' Time and area are set through the handlers their dialogs raise, and decimals through the
        ' spinner. All three end up as Element/Value rows in the first table of moDefaultDT.
        Call_(frm, "frmTime_AddTime", "2006")
        Call_(frm, "frmArea_SetArea", "North", "N01")
        frm.nudDecimal.Value = 2

        Dim oDefault As DataTable = CType(Field(frm, "moDefaultDT"), DataTable())(0)
        Assert.Equal("2006", oDefault.Select("Element='Timeperiod'")(0)("Value"))
        Assert.Equal("North", oDefault.Select("Element='Area'")(0)("Value"))
        ' ToString makes the compare independent of the type the Value column stores for the
        ' decimals row.
        Assert.Equal("2", oDefault.Select("Element='Decimals'")(0)("Value").ToString)
    End Sub

    <Fact>
    Public Sub ViewTab_ShowsHeadingsAndValuesTogether()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "epi.htm"))
        Dim oSPO As DataTable = CType(Field(frm, "moSPOTable"), DataTable())(0)

        ' Assert.Same shows the view grid is bound to the very table held in moSPOTable(0), so
        ' edits to one show in the other.
        Assert.Same(oSPO, frm.ucUGridSPO.DataSource)
        ' Row 0 carries the column headings, with an empty cell above the row names. Values are
        ' turned to text so that typed or DBNull cells compare as strings.
        Assert.Equal(New Object() {"", "Measles", "Measles", "Polio", "Polio"}, oSPO.Rows(0).ItemArray.Select(Function(o) o.ToString).ToArray())
        ' ItemArray is compared without conversion, so row 2's cells must be stored as these exact
        ' strings.
        Assert.Equal(New Object() {"North", "81.26", "79.5", "90", "88"}, oSPO.Rows(2).ItemArray)
    End Sub

    <Fact>
    Public Sub LoadMappings_ReplacesTheChosenParts()
        Dim sDir As String = NewFolder()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(sDir, "epi.htm"))
        AppGeneral.gsSpreadsheetFldrpath = sDir
        MapCell(frm, "ROWS", 0, 0, "North || N01", "AREA")
        ' Toolbar button 10 saves the single row mapping (North in row 0) into the spreadsheet
        ' folder set just above.
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 10))

        ' Reopening gives a fresh mapping step on the same HTML file, so any North in row 0
        ' afterwards must come from the load.
        frm = MappingOn(AppGeneral.gsHTML_Filename)
        ' Button 9 loads with only the rows part ticked in frmImpOption. The path passed after the
        ' handler is the .dxc file the save wrote in that folder.
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 9),
                   Sub(f)
                       Dim o As frmImpOption = CType(f, frmImpOption)
                       o.chkRows.Checked = True
                       o.btnApply.PerformClick()
                   End Sub, Path.Combine(sDir, "DX App CSPRO epi.dxc"))

        Assert.Equal("North || N01", CType(Field(frm, "moMappedDT_Rows"), DataTable())(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CellInformation_ShowsWhatTheCellResolvesTo()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "epi.htm"))
        MapCell(frm, "ROWS", 1, 0, "South || S01", "AREA")
        Dim oShown As DataTable = Nothing
        ' showMappedInfo is asked about grid row 1, column 3. Its dialog's moDt splits the "South
        ' || S01" text mapped on row 1 into an area ID of S01 and an area name of South.
        WithModals(Sub() Call_(frm, "showMappedInfo", 1, 3),
                   Sub(f)
                       oShown = CType(Field(f, "moDt"), DataTable)
                       f.Close()
                   End Sub)
        Assert.Equal("S01", oShown.Select("Element='Area ID'")(0)("Value"))
        Assert.Equal("South", oShown.Select("Element='Area Name'")(0)("Value"))
    End Sub

    <Fact>
    Public Sub Finish_WritesTheDataEntryWorkbook()
        Dim sDir As String = NewFolder()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(sDir, "epi.htm"))
        AppGeneral.gsSpreadsheetFldrpath = sDir
        ' Columns 0 and 1 get the Measles indicator and columns 2 and 3 the Polio one, so each
        ' indicator spans two column heads.
        For i As Integer = 0 To 3
            MapCell(frm, "COLS", 0, i, If(i < 2, "Measles immunization || MEASLES", "Polio immunization || POLIO"), "INDICATOR")
        Next
        Call_(frm, "frmArea_SetArea", "Country", "C00")
        Call_(frm, "frmTime_AddTime", "2006")

        ' Finish runs inside WithModals, so any dialog it opens is closed and the workbook is
        ' written into gsSpreadsheetFldrpath.
        WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Finish_Clicked"))

        ' The file is read with NPOI's HSSF reader because Finish writes the older .xls format.
        Using oStream As New FileStream(Path.Combine(sDir, "Data_epi.xls"), FileMode.Open, FileAccess.Read)
            Dim oSheet = New HSSFWorkbook(oStream).GetSheet("Table 1-2")
            ' Row 4, cell 1 of sheet Table 1-2 holds the name part of the indicator text, without
            ' its "|| POLIO" code.
            Assert.Equal("Polio immunization", oSheet.GetRow(4).GetCell(1).ToString)
            Assert.Equal("C00", oSheet.GetRow(10).GetCell(1).ToString)
            Assert.Equal("90", oSheet.GetRow(10).GetCell(3).ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Cancel_AsksBeforeLeaving()
        Dim frm As frmMapping = MappingOn(WriteHtmlTable(NewFolder(), "epi.htm"))
        ' Cancel shows a frmMessage. Answering No must leave the main window undisposed.
        Dim oAsked As List(Of Form) = WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Cancel_Clicked"),
                                                 Sub(f)
                                                     f.DialogResult = DialogResult.No
                                                     f.Close()
                                                 End Sub)
        Assert.Equal("frmMessage", oAsked(0).GetType().Name)
        Assert.False(AppGeneral.gFrmMain.IsDisposed)
    End Sub
End Class
