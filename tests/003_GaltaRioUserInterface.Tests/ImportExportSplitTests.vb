Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' The Tools box's Import, Export and Split wizards, and the grid exports to spreadsheets and SDMX.
''' The wizards open their databases through MS Access (Jet), which is not on this machine: the
''' tests take each job as far as its own code runs here. The export's later steps read through
''' QueryBase, so they run on the Data Entry tests' MariaDB dataset as they would on an Access file.
''' </summary>
<Collection("DataAdmin")>
Public Class ImportExportSplitTests
    Implements IClassFixture(Of DataEntryDb), IDisposable
    ''' <summary>
    ''' The application under test, shared through the DataAdmin collection; its AppDir holds
    ''' pref.xml and the folders and files these tests create, and DataAdmin2's shared helpers reach
    ''' its forms, private handlers and globals by name.
    ''' </summary>
    Private ReadOnly mo As DataAdmin2
    ''' <summary>
    ''' The dataset fixture for this class; tests open connections on it and copy its contents into
    ''' a wizard's UserSelections with SelectIn.
    ''' </summary>
    Private ReadOnly moDb As DataEntryDb
    ''' <summary>
    ''' pref.xml as it stood before this test's wizard ran, read in the constructor so that Dispose
    ''' can write it back.
    ''' </summary>
    Private ReadOnly msPref As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the snapshot of pref.xml and the GId update
    ''' below run before every test.
    ''' </summary>
    Public Sub New(ByVal oApp As DataAdmin2, ByVal oDb As DataEntryDb)
        mo = oApp
        moDb = oDb
        msPref = File.ReadAllText(mo.AppDir & "/pref.xml")
        ' A dataset's elements carry their GIds, which the data-entry sheets write.
        Using oConnection As DI5_DB.DataBase = oDb.Open()
            ' Every row of each table gets the same GId, so rerunning the update changes nothing;
            ' for "Indicator" it sets UT_Indicator_en.Indicator_GId = 'INDICATOR_1', while for
            ' "Subgroup_Val" the table name takes an s (UT_Subgroup_Vals_en) but the column stays
            ' Subgroup_Val_GId = 'SUBGROUP_VAL_1'.
            For Each sTable As String In {"Indicator", "Unit", "Subgroup_Val"}
                oConnection.ExecuteNonQuery("UPDATE UT_" & If(sTable = "Subgroup_Val", "Subgroup_Vals", sTable) & "_en SET " & sTable & "_GId = '" & sTable.ToUpper() & "_1'")
            Next
        End Using
    End Sub

    ''' <summary>Closes the wizards' tabs and puts back the folder lists of pref.xml, so each test starts its wizard afresh.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' These are the three wizard codes the tests start with RunThisApplication.
        mo.CloseTabs("IMP", "EXP", "SPT")
        File.WriteAllText(mo.AppDir & "/pref.xml", msPref)
    End Sub

    ''' <summary>
    ''' Looks among the main window's MDI children for a visible form whose name matches, ignoring
    ''' case; it returns Nothing when none is shown, which lets a test check that a step has not
    ''' opened yet.
    ''' </summary>
    Private Function Shown(ByVal sFormName As String) As Form
        For Each oForm As Form In mo.Main.MdiChildren
            If String.Compare(oForm.Name, sFormName, True) = 0 AndAlso oForm.Visible Then Return oForm
        Next
        Return Nothing
    End Function

    ''' <summary>The export tab with a database file chosen and open, as step 1 leaves the selection once the file opens.</summary>
    Private Sub OpenExportDatabase(ByVal sIndicators As String, ByVal sAreas As String)
        ' A new folder for each call, named with a 32-digit GUID, so databases from earlier tests
        ' never share a folder; the .mdb file is empty because the selection list only has to find
        ' and select it by name.
        Dim sFolder As String = Path.Combine(mo.AppDir, "Db" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sFolder & "/Health.mdb", "")
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "EXP")
        Dim oList As DI5_SelectionList.DI5_SelectionList = CType(DataAdmin2.Member(Shown("frmEXP_SelectDB"), "DI5_SelectionList"), DI5_SelectionList.DI5_SelectionList)
        oList.diprop_Extension = ".mdb"
        oList.diprop_Address = sFolder
        oList.diprop_SetSelectedItems = "Health.mdb"
        DataAdmin2.SetG("gbEXP_SelectedDatabase", True)
        DataAdmin2.SetG("goDBConnection_EXP", Nothing)
        Dim oSelection As GaltaRio.UserInterface.Queries.UserSelections = CType(DataAdmin2.G("goUserSelection_EXP"), GaltaRio.UserInterface.Queries.UserSelections)
        ' ResetData drops whatever an earlier test left in the shared selection before SelectIn
        ' copies in the dataset.
        oSelection.ResetData()
        moDb.SelectIn(oSelection)
        ' Each value is a comma-separated NId list, such as "1,2" for World and India; the time
        ' period is always NId 1.
        oSelection.Indicators = sIndicators : oSelection.Time = "1" : oSelection.Areas = sAreas
    End Sub

    ''' <summary>The export's sort step for indicator 1 and areas 1 and 2, with its two lists.</summary>
    Private Function SortStep(ByRef oAvl As ListView, ByRef oSel As ListView) As Form
        ' Opens the database with areas 1 and 2 (World and India) and goes straight to the sort
        ' step, passing over the steps in between.
        OpenExportDatabase("1", "1,2")
        DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "EXP", "frmEXP_Sort")
        Dim oSort As Form = Shown("frmEXP_Sort")
        ' The two lists come back through the ByRef arguments: the fields still available, and the
        ' chosen sort fields in their sort order.
        oAvl = CType(DataAdmin2.Member(oSort, "lstSortAvl"), ListView)
        oSel = CType(DataAdmin2.Member(oSort, "lstSortSel"), ListView)
        Return oSort
    End Function

    ''' <summary>The options step with the named boxes ticked and a new folder, then Next; the process step exports when it is activated.</summary>
    Private Function ExportWith(ByVal ParamArray sBoxes() As String) As String
        ' Each export writes to its own new folder, so the files a test reads come from that
        ' test's export alone.
        Dim sFolder As String = Path.Combine(mo.AppDir, "Export" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim oOptions As Form = Shown("frmEXP_Options")
        For Each sBox As String In sBoxes
            CType(DataAdmin2.Member(oOptions, sBox), CheckBox).Checked = True
        Next
        CType(DataAdmin2.Member(oOptions, "txtFolderLocation"), TextBox).Text = sFolder
        ' The options form's Activated handler is run by hand, as showing the form would run it,
        ' before the ticked boxes and folder are taken by Next.
        DataAdmin2.Invoke(oOptions, "frmEXP_Options_Activated", Nothing, EventArgs.Empty)
        DataAdmin2.Invoke(oOptions, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oTexts As New List(Of String)
        ' The timer from AnswerOK collects in oTexts the text of each message box that comes up
        ' while it runs, so a modal message cannot hold the test; the assert below reports them
        ' joined with "|".
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' The options step's Next leads on to the sort step, and its Next leads to the process
        ' step; the order matches the wizard's own steps.
        DataAdmin2.Invoke(Shown("frmEXP_Sort"), "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        DataAdmin2.Invoke(Shown("frmEXP_Process"), "frmEXP_Process_Activated", Nothing, EventArgs.Empty)
        ' Stopped before the assert so that no later message box is answered or recorded by it.
        oTimer.Stop()
        Assert.True(oTexts.Count = 0, String.Join("|", oTexts))
        Return sFolder
    End Function

    ''' <summary>The texts of a row's first cells in a workbook's first sheet.</summary>
    Private Shared Function Cells(ByVal sFile As String, ByVal iRow As Integer, ByVal iColumns As Integer) As String()
        Using oStream As New FileStream(sFile, FileMode.Open, FileAccess.Read)
            ' NPOI's HSSF classes read the .xls (BIFF) format; iRow is the 1-based row number seen
            ' in a spreadsheet, hence iRow - 1.
            Dim oRow As NPOI.SS.UserModel.IRow = New NPOI.HSSF.UserModel.HSSFWorkbook(oStream).GetSheetAt(0).GetRow(iRow - 1)
            ' A missing row or cell gives "", so Cells(sFile, 12, 2) on a sheet that ends at row
            ' 11 returns {"", ""}.
            Return Enumerable.Range(0, iColumns).Select(Function(c) If(oRow?.GetCell(c)?.ToString, "")).ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Binds the table to a grid and runs ExportData.ExportDataValues on it; eType is the name of a
    ''' DI5ExportType value (a type nested in ExportData) such as "CSV" or "SDMX", sColumns is
    ''' passed through unchanged, and Missing fills the last four optional arguments; the result is
    ''' the path of the written file.
    ''' </summary>
    Private Function Export(ByVal sColumns As String, ByVal eType As String, ByVal oTable As DataTable) As String
        Dim oGrid As New Infragistics.Win.UltraWinGrid.UltraGrid
        oGrid.DataSource = oTable
        Dim oType As Type = DataAdmin2.T("ExportData+DI5ExportType")
        Dim oMissing As Object = System.Reflection.Missing.Value
        Return CStr(DataAdmin2.Run("ExportData", "ExportDataValues", oGrid, [Enum].Parse(oType, eType), sColumns, False, oMissing, oMissing, oMissing, oMissing))
    End Function

    <Fact>
    Public Sub ImportTakesTheChosenSpreadsheetsAndOpensACopyOfTheTargetUpToJet()
        ' A fixed folder with two empty workbooks: the first step only lists and selects file
        ' names.
        Dim sFolder As String = mo.AppDir & "/ImportSource"
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sFolder & "/Data_Literacy.xls", "")
        File.WriteAllText(sFolder & "/Data_Health.xls", "")
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "IMP")
        Dim oStep1 As Form = Shown("frmIMP_SelectFile")
        Assert.NotNull(oStep1)
        CType(DataAdmin2.Member(oStep1, "cmbFile"), ComboBox).Text = sFolder
        Dim oList As DI5_SelectionList.DI5_SelectionList = CType(DataAdmin2.Member(oStep1, "DI5_SelectionList1"), DI5_SelectionList.DI5_SelectionList)
        Dim oNext As Button = CType(DataAdmin2.Member(DataAdmin2.Member(oStep1, "uc_DI5_NavigationBar1"), "btnNext"), Button)
        oList.diprop_Address = sFolder
        ' The workbooks chosen with Select All and put back with Remove All: Next refuses.
        CType(DataAdmin2.Member(oList, "btnSelAll"), Button).PerformClick()
        CType(DataAdmin2.Member(oList, "btnRemAll"), Button).PerformClick()
        Dim oTexts As New List(Of String)
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' With nothing chosen, Next shows one message and step 2 does not open.
        oNext.PerformClick()
        oTimer.Stop()
        Assert.Equal(1, oTexts.Count)
        Assert.Null(Shown("frmIMP_SelectDataBase"))
        CType(DataAdmin2.Member(oList, "btnSelAll"), Button).PerformClick()
        ' Select All stores the full paths joined with "{[~]}" in name order, so Data_Health comes
        ' before Data_Literacy.
        Assert.Equal(Path.Combine(sFolder, "Data_Health.xls") & "{[~]}" & Path.Combine(sFolder, "Data_Literacy.xls"), CStr(DataAdmin2.G("gsExcelfilePath")))
        Assert.False(CBool(DataAdmin2.G("gbExcelorMDB")))
        oNext.PerformClick()
        Dim oStep2 As Form = Shown("frmIMP_SelectDataBase")
        Assert.NotNull(oStep2)
        ' The import's mapping file lives in the temporary folder held in gsFldrTemp.
        Assert.Equal(CStr(DataAdmin2.G("gsFldrTemp")) & "/ImpMapping.xml", CStr(DataAdmin2.G("gsIMPMappingFile")))
        ' The target: the import works on a copy of it, which it opens through Jet.
        File.WriteAllText(sFolder & "/Target.mdb", "target")
        CType(DataAdmin2.Member(oStep2, "cmbFile"), ComboBox).Text = sFolder
        oList = CType(DataAdmin2.Member(oStep2, "DI5_SelectionList1"), DI5_SelectionList.DI5_SelectionList)
        oList.diprop_Extension = ".mdb"
        oList.diprop_Address = sFolder
        oList.diprop_SetSelectedItems = "Target.mdb"
        ' The path that choosing the file sets, set here by hand.
        DataAdmin2.SetG("gsIMP_Path", sFolder & "/Target.mdb")
        ' Next fails where the copy is opened through Jet; the error can arrive wrapped by the
        ' invoke, so GetBaseException takes the innermost one.
        Dim oError As Exception = Assert.ThrowsAny(Of Exception)(Sub() DataAdmin2.Invoke(oStep2, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))
        Assert.IsType(Of NotImplementedException)(oError.GetBaseException())
        ' The copy at gsTemp_Path holds the target's text, so the copy was made before the failing
        ' open.
        Assert.Equal("target", File.ReadAllText(CStr(DataAdmin2.G("gsTemp_Path"))))
    End Sub

    <Fact>
    Public Sub SavedPairingsAreWrittenToTheMappingFileAndReadBack()
        Dim sFile As String = mo.AppDir & "/ImpMapping.xml"
        ' Loads or creates the mapping tables from the file, then adds two indicator pairings for
        ' the same source GId and one area pairing; CreateIMPMappingXMLFile writes them out.
        clsImpMapping.CheckAndCreateImpMappedFile(sFile)
        clsImpMapping.InsertRecordInINDMapping("Literacy rate", "IND1", "SRC9", "Literacy")
        clsImpMapping.InsertRecordInINDMapping("Adult literacy rate", "IND2", "SRC9", "Literacy")
        clsImpMapping.InsertArea_Mapping("India", "IND", "IN", "Bharat", "G-IN")
        clsImpMapping.CreateIMPMappingXMLFile(sFile)
        ' Clearing the shared table makes the second CheckAndCreateImpMappedFile read the pairings
        ' back from the file rather than keep the ones in memory.
        clsImpMapping.mdtbMappedIND = Nothing
        clsImpMapping.CheckAndCreateImpMappedFile(sFile)
        ' After the round trip only one row remains for SRC9, and it holds the later pairing,
        ' IND2.
        Dim oRows() As DataRow = clsImpMapping.mdtbMappedIND.Select("Unmatched_Indicator_GID ='SRC9'")
        Assert.Single(oRows)
        Assert.Equal("IND2", oRows(0)("Indicator_GID"))
        ' The area pairing keyed by its unmatched ID "IN" comes back with Area_ID "IND".
        Assert.Equal("IND", clsImpMapping.mdtbMappedArea.Select("Unmatched_Area_ID ='IN'")(0)("Area_ID"))
    End Sub

    <Fact>
    Public Sub AnIUSAlreadyInTheTargetIsReturnedAndNotAddedAgain()
        Using oDB As DI5_DB.DataBase = moDb.Open()
            ' The three ones match the combination the dataset's UT_Indicator_Unit_Subgroup
            ' already holds, so the call returns that IUSNId, 1, and the count shows no row was
            ' added.
            Assert.Equal(1, CInt(DataAdmin2.Run("Import_LookIn", "CreateSubgroupValues", 1, 1, 1, oDB, DevInfoTables.NewQueries())))
            Assert.Equal(1, CInt(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Indicator_Unit_Subgroup")))
        End Using
    End Sub

    <Fact>
    Public Sub TheTemplateImportDialogHandsBackTheChosenMetadataFile()
        Dim sFolder As String = Path.Combine(mo.AppDir, "Metadata" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sFolder & "/Literacy.xml", "<Metadata />")
        ' The dialog is set for metadata XML; its list is pointed at the folder and filtered to
        ' .xml, and cmdOK_Click builds BrowsedFile from the folder text and the selected name
        ' joined with "/".
        Using oDialog As New frmImport_DES With {.FileType = frmImport_DES.InformationType.MD_XML}
            CType(DataAdmin2.Member(oDialog, "txtFolderLocation"), TextBox).Text = sFolder
            Dim oList As DI5_SelectionList.DI5_SelectionList = CType(DataAdmin2.Member(oDialog, "DI5_SelectionList"), DI5_SelectionList.DI5_SelectionList)
            oList.diprop_Extension = ".xml"
            oList.diprop_Address = sFolder
            oList.diprop_SetSelectedItems = "Literacy.xml"
            DataAdmin2.Invoke(oDialog, "cmdOK_Click", Nothing, EventArgs.Empty)
            Assert.Equal(sFolder & "/Literacy.xml", oDialog.BrowsedFile)
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheSelectedDataAndTheAreaListToWorkbooks()
        OpenExportDatabase("1", "1,2")
        Assert.NotNull(Shown("frmEXP_SelectDB"))
        ' Jumps from the database step straight to the options step.
        DataAdmin2.Invoke(Shown("frmEXP_SelectDB"), "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "frmEXP_Options")
        Dim sFolder As String = ExportWith("chkDSE", "chkArea")
        Dim sData As String = Path.Combine(sFolder, "Data_" & moDb.Name & ".xls")
        ' The data workbook is named after the dataset; rows 3 and 5 hold the sector and indicator
        ' headings, and row 11 the first data row.
        Assert.Equal({"Sector", "Education"}, Cells(sData, 3, 2))
        Assert.Equal({"Indicator", "Literacy rate"}, Cells(sData, 5, 2))
        Assert.Equal({"2005", "IND", "India", "61.0", "Total", "UNESCO_Survey 2005"}, Cells(sData, 11, 6))
        ' Row 12 is blank, so India's is the only data row written.
        Assert.Equal({"", ""}, Cells(sData, 12, 2))
        ' In Area.xls World's row leaves the fifth cell empty while India's names WLD there.
        Assert.Equal({"WLD", "World", "1", "", ""}, Cells(Path.Combine(sFolder, "Area.xls"), 6, 5))
        Assert.Equal({"IND", "India", "2", "", "WLD"}, Cells(Path.Combine(sFolder, "Area.xls"), 7, 5))
    End Sub

    <Fact>
    Public Sub BlankSheetsHoldEachSelectedAreaInTheOrderChosenAtTheSortStep()
        Dim oAvl As ListView = Nothing, oSel As ListView = Nothing
        Dim oSort As Form = SortStep(oAvl, oSel)
        ' Area_ID is found by its Tag, since the item's text may differ, and moved to the chosen
        ' list.
        oAvl.Items.Cast(Of ListViewItem)().First(Function(i) CStr(i.Tag) = "Area_ID").Selected = True
        DataAdmin2.Invoke(oSort, "lstSortAvl_SelectItems", Nothing, EventArgs.Empty)
        oSel.Items(0).Selected = True
        ' A left click just inside the item's left edge, as the test makes it, turns Area_ID to
        ' descending.
        DataAdmin2.Invoke(oSort, "lstSortSel_MouseUp", oSel, New MouseEventArgs(MouseButtons.Left, 1, oSel.Items(0).Bounds.X + 1, 1, 0))
        Assert.Equal("Area_ID DESC", DataAdmin2.G("gsEXP_Sort"))
        DataAdmin2.Invoke(oSort, "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "frmEXP_Options")
        ' With blank sheets ticked, each selected area gets a row even with no value: WLD before
        ' IND under Area_ID DESC, and the value cell holds a single space.
        Dim sData As String = Path.Combine(ExportWith("chkDSE", "chkDSE_Blank"), "Data_" & moDb.Name & ".xls")
        Assert.Equal({"2005", "WLD", "World", " "}, Cells(sData, 11, 4))
        Assert.Equal({"2005", "IND", "India", " "}, Cells(sData, 12, 4))
        ' gsEXP_Sort is a global that Dispose does not reset, so later tests would otherwise
        ' export in this order.
        DataAdmin2.SetG("gsEXP_Sort", "")
    End Sub

    <Fact>
    Public Sub HighlightedSortFieldsMoveDownTogether()
        Dim oAvl As ListView = Nothing, oSel As ListView = Nothing
        Dim oSort As Form = SortStep(oAvl, oSel)
        ' The first three available fields are chosen, each ascending; the expected result shows
        ' they come in as TimePeriod, Area_ID, Area_Name.
        For i As Integer = 0 To 2 : oAvl.Items(i).Selected = True : Next
        DataAdmin2.Invoke(oSort, "lstSortAvl_SelectItems", Nothing, EventArgs.Empty)
        oSel.Items(0).Selected = True : oSel.Items(1).Selected = True
        ' The highlighted TimePeriod and Area_ID move down one place as a block, so Area_Name
        ' rises to first: Area_Name, TimePeriod, Area_ID.
        DataAdmin2.Invoke(oSort, "btnSortDown_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Area_Name ASC,TimePeriod ASC,Area_ID ASC", DataAdmin2.G("gsEXP_Sort"))
        ' The block at the bottom stays as it is.
        DataAdmin2.Invoke(oSort, "btnSortDown_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Area_Name ASC,TimePeriod ASC,Area_ID ASC", DataAdmin2.G("gsEXP_Sort"))
        DataAdmin2.SetG("gsEXP_Sort", "")
    End Sub

    <Fact>
    Public Sub AUnitPickedAtTheElementsStepNarrowsTheExportToIt()
        Using oConnection As DI5_DB.DataBase = moDb.Open()
            ' Adds a second unit, Number, an IUS 2 pairing indicator 1 with it, and one value of 7
            ' for India in time period 1, so the unit list has something to narrow.
            oConnection.ExecuteNonQuery("INSERT INTO UT_Unit_en (Unit_NId, Unit_Name, Unit_GId, Unit_Global) VALUES (2, 'Number', 'NUMBER', 0)")
            oConnection.ExecuteNonQuery("INSERT INTO UT_Indicator_Unit_Subgroup (IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId) VALUES (2, 1, 2, 1)")
            oConnection.ExecuteNonQuery("INSERT INTO UT_Data (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value) VALUES (2, 1, 2, 3, '7')")
            Try
                OpenExportDatabase("1", "2")
                DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "EXP", "frmEXP_Elements")
                Dim oElements As Form = Shown("frmEXP_Elements")
                ' The second tab lists units, ordered by name; Percent at index 1 is added to the
                ' chosen units.
                CType(DataAdmin2.Member(oElements, "tbElements"), TabControl).SelectedIndex = 1
                Dim oAvl As ListView = CType(DataAdmin2.Member(oElements, "lstAvl"), ListView)
                Assert.Equal({"Number", "Percent"}, oAvl.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                oAvl.Items(1).Selected = True
                DataAdmin2.Invoke(oElements, "Add_Highlighted", Nothing, EventArgs.Empty)
                DataAdmin2.Invoke(oElements, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
                ' Only Percent's data is exported: a single sheet, with Percent in row 7's second
                ' cell.
                Using oStream As New FileStream(Path.Combine(ExportWith("chkDSE"), "Data_" & moDb.Name & ".xls"), FileMode.Open, FileAccess.Read)
                    Dim oBook As New NPOI.HSSF.UserModel.HSSFWorkbook(oStream)
                    Assert.Equal(1, oBook.NumberOfSheets)
                    Assert.Equal("Percent", oBook.GetSheetAt(0).GetRow(6).GetCell(1).ToString())
                End Using
            Finally
                ' The added rows are removed in the reverse order of their insertion, even when an
                ' assert fails, so the shared dataset is left as the other tests expect.
                oConnection.ExecuteNonQuery("DELETE FROM UT_Data WHERE IUSNId = 2")
                oConnection.ExecuteNonQuery("DELETE FROM UT_Indicator_Unit_Subgroup WHERE IUSNId = 2")
                oConnection.ExecuteNonQuery("DELETE FROM UT_Unit_en WHERE Unit_NId = 2")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheElementsStepOfADatabaseEnablesTheTimeTabThatItLetsBePicked()
        OpenExportDatabase("1", "1")
        DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "EXP", "frmEXP_Elements")
        Dim oTabs As TabControl = CType(DataAdmin2.Member(Shown("frmEXP_Elements"), "tbElements"), TabControl)
        ' Tab index 3 is the time tab; the test checks it is enabled for a database source.
        oTabs.SelectedIndex = 3
        Assert.Equal("tpTime", oTabs.SelectedTab.Name)
        Assert.True(oTabs.SelectedTab.Enabled)
    End Sub

    <Fact>
    Public Sub AGridIsWrittenToAWorkbookInTheFormatChosenInTheExportOptions()
        Dim oOptions As New frmExportOptions
        ' OnDialog registers a callback for when frmExportOptions is shown modally: it picks XLS
        ' and clicks OK, so ShowDialog returns without a user.
        DataAdmin2.OnDialog("frmExportOptions", Sub(oForm)
                                                    CType(DataAdmin2.Member(oForm, "radXLS"), RadioButton).Checked = True
                                                    CType(DataAdmin2.Member(oForm, "cmdOK"), Button).PerformClick()
                                                End Sub)
        oOptions.ShowDialog()
        Assert.False(oOptions.IsCanceled)
        Dim oTable As New DataTable
        oTable.Columns.Add("Indicator_Name")
        oTable.Columns.Add("Unit_Name")
        oTable.Rows.Add("Literacy rate", "Percent")
        ' GetExportOption's value gives, through ToString, the DI5ExportType name that Export
        ' parses; no columns are named.
        Dim sFile As String = Export("", DataAdmin2.Member(oOptions, "GetExportOption").ToString(), oTable)
        Assert.True(File.Exists(sFile), sFile)
        ' The workbook is opened with Excel itself through COM interop and closed without saving.
        Dim oExcel As New Microsoft.Office.Interop.Excel.Application
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook = oExcel.Workbooks.Open(sFile)
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = CType(oBook.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
        Assert.Contains("Literacy rate", CellTexts(oSheet))
        oBook.Close(False)
    End Sub

    <Fact>
    Public Sub AQuoteInAGridValueStaysInsideItsCsvField()
        Dim oTable As New DataTable
        oTable.Columns.Add("Indicator_Name")
        oTable.Columns.Add("Unit_Name")
        oTable.Rows.Add("Children ""under 5""", "Percent")
        Dim sFile As String = Export("", "CSV", oTable)
        Assert.Equal("""Children """"under 5"""""",""Percent""", File.ReadAllLines(sFile)(1))
    End Sub

    ''' <summary>
    ''' Gathers the first six rows and four columns of a sheet, so a value can be found wherever the
    ''' export placed it in that block; Excel's Cells counts from 1.
    ''' </summary>
    Private Shared Function CellTexts(ByVal oSheet As Microsoft.Office.Interop.Excel.Worksheet) As List(Of String)
        Dim oTexts As New List(Of String)
        For iRow As Integer = 1 To 6
            For iCol As Integer = 1 To 4
                oTexts.Add(CStr(CType(oSheet.Cells(iRow, iCol), Microsoft.Office.Interop.Excel.Range).Value))
            Next
        Next
        Return oTexts
    End Function

    <Fact>
    Public Sub KeyFamiliesAreWrittenAsSdmxWithTheirCodeTypes()
        Dim oTable As New DataTable
        ' Six text columns for the NIds and names, then a Boolean Global flag for each of the
        ' three elements.
        For Each sColumn As String In New String() {"Indicator_NId", "Indicator_Name", "Unit_NId", "Unit_Name", "Subgroup_Val_NId", "Subgroup_Val"}
            oTable.Columns.Add(sColumn)
        Next
        For Each sColumn As String In New String() {"Indicator_Global", "Unit_Global", "Subgroup_Val_Global"}
            oTable.Columns.Add(sColumn, GetType(Boolean))
        Next
        oTable.Rows.Add("1", "Literacy rate", "2", "Percent", "3", "Total", True, False, False)
        ' The columns come as hyphen-joined pairs of an element's name and its Global flag; the
        ' key family's codes follow them in order, Indicator, Unit, SubGroup, and Indicator_Global
        ' True makes the first code global.
        Dim sFile As String = Export("Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global", "SDMX", oTable)
        Dim oFamilies As New SdmxApi.KeyFamilies
        oFamilies.Read(sFile)
        Dim oCodes As List(Of SdmxApi.Code) = oFamilies.KeyFamilyList(0).Codes
        Assert.Equal(New String() {"Indicator", "Unit", "SubGroup"}, oCodes.ConvertAll(Function(oCode) oCode.Type).ToArray())
        Assert.Equal("Literacy rate", oCodes(0).Description)
        Assert.True(oCodes(0).IsGlobal)
    End Sub

    <Fact>
    Public Sub SplitCopiesTheDatabaseForTheChosenIndicatorAndRunsUpToTheJetCall()
        ' The source database and its output folder Out live in a new folder for this test.
        Dim sFolder As String = Path.Combine(mo.AppDir, "Split" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder & "/Out")
        File.WriteAllText(sFolder & "/Health.mdb", "")
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "SPT")
        Dim oStep1 As Form = Shown("frmSPT_SelectDB")
        Dim oList As DI5_SelectionList.DI5_SelectionList = CType(DataAdmin2.Member(oStep1, "DI5_SelectionList"), DI5_SelectionList.DI5_SelectionList)
        oList.diprop_Address = sFolder
        oList.diprop_SetSelectedItems = "Health.mdb"
        ' What opening the file leaves: its path, and the selection that the element lists read.
        DataAdmin2.SetG("gsSPT_DbFldrPath", sFolder & "/Health.mdb")
        moDb.SelectIn(CType(DataAdmin2.G("goUserSelection_SPT"), GaltaRio.UserInterface.Queries.UserSelections))
        Dim oTexts As New List(Of String)
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' With the database path set, Next moves to the elements step.
        DataAdmin2.Invoke(oStep1, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oElements As Form = Shown("frmSPT_Elements")
        ' Puts Literacy rate, NId 1, among the chosen elements; Next records it as "name{[~]}NId".
        DataAdmin2.Invoke(oElements, "AddToList", True, "1", "Literacy rate", "False", True)
        DataAdmin2.Invoke(oElements, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.Equal("Literacy rate{[~]}1", DataAdmin2.G("gsSPT_SelectedValues"))
        Dim oOptions As Form = Shown("frmSPT_Options")
        Dim oCombo As ComboBox = CType(DataAdmin2.Member(oOptions, "cmbFile"), ComboBox)
        ' Items.Add returns the new item's index, so the output folder is added and selected in
        ' one step.
        oCombo.SelectedIndex = oCombo.Items.Add(sFolder & "/Out")
        DataAdmin2.Invoke(oOptions, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        DataAdmin2.Invoke(Shown("frmSPT_Process"), "frmSPT_Process_Activated", Nothing, EventArgs.Empty)
        oTimer.Stop()
        ' The copy is made and named for its selection; trimming it and compacting it need Jet.
        Assert.Equal("Health_Literacy rate.mdb", DataAdmin2.Member(Shown("frmSPT_Process"), "msExcelFiles"))
        ' The steps after the copy report their OleDb and compacting errors as messages, which the
        ' timer collected.
        Assert.Contains(oTexts, Function(s) s.Contains("OleDb is not implemented") AndAlso s.Contains("deleteReocrdsFrmDatabase"))
        Assert.Contains(oTexts, Function(s) s.Contains("Compacting an Access database"))
    End Sub

    <Fact>
    Public Sub AnAreaSplitKeepsTheChosenAreaWithItsAncestorsAndChildrenOnly()
        ' World (1) with its children India (2) and Nepal (3), then India alone: a second file or a second split on the same step.
        Dim oOld As Object = DataAdmin2.G("goSPT_SrcDB")
        ' Turns an NId list such as "0,2,1,2" into {"1", "2"}: zeros and repeats are dropped and
        ' the rest sorted as text, so the order the method finds them in does not matter.
        Dim Ids As Func(Of Object, String()) = Function(o) CStr(o).Split(","c).Where(Function(s) s <> "0").Distinct().OrderBy(Function(s) s).ToArray()
        Try
            Using oProcess As New frmSPT_Process, oConnection As DI5_DB.DataBase = moDb.Open()
                DataAdmin2.SetG("goSPT_SrcDB", oConnection)
                ' The process form reads the source through goSPT_SrcDB and its private queries
                ' field, set here to the dataset's connection and its UT prefix and en language.
                GetType(frmSPT_Process).GetField("moDA_SrcQueries", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oProcess, New DI5_DAQuery.Queries With {.TablePrefix = "UT", .Language = "en"})
                ' World (1) keeps its children, India (2) and Nepal (3).
                Assert.Equal({"1", "2", "3"}, Ids(DataAdmin2.Invoke(oProcess, "findAllArea_NId", "1", True)))
                ' India (2) keeps its ancestor World but not its sibling Nepal.
                Assert.Equal({"1", "2"}, Ids(DataAdmin2.Invoke(oProcess, "findAllArea_NId", "2", True)))
            End Using
        Finally
            ' The global is put back even when an assert fails, since the connection it was set to
            ' is closed once the Using block ends.
            DataAdmin2.SetG("goSPT_SrcDB", oOld)
        End Try
    End Sub
End Class
