Imports NPOI.HSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("DI5_SPSS.Tests.FinishLast", "010_DI5SPSS.Tests")>

''' <summary>One test per job of the tool, each through its own forms and handlers (one class with RuleTests, so that Finish runs last of all).</summary>
Partial Public Class JobTests

    ''' <summary>
    ''' Adds the folder as the last entry and selects it. Setting SelectedIndex raises the combo's
    ''' selection change just as a user's pick would. The folder is returned unchanged.
    ''' </summary>
    Private Shared Function SelectIn(ByVal oCombo As ComboBox, ByVal sDir As String) As String
        oCombo.Items.Add(sDir)
        oCombo.SelectedIndex = oCombo.Items.Count - 1
        Return sDir
    End Function

    <Fact>
    Public Sub RunSyntax_PointsGetFileAtTheSavFileAndCapturesTheOutput()
        ' The GET FILE line names a path that doesn't exist, and survey.sav is an empty file
        ' beside the syntax. After Next, the syntax must point at the real .sav in lower-case "get
        ' file" form, and the CROSSTABS line must be kept as written.
        Start()
        Dim sDir As String = NewFolder()
        Dim sSav As String = Path.Combine(sDir, "survey.sav")
        File.WriteAllText(sSav, "")
        File.WriteAllText(Path.Combine(sDir, "tables.sps"), "GET FILE='/nowhere/survey.sav'." & vbCrLf & "CROSSTABS /TABLES=region BY sex." & vbCrLf)
        Dim frm As frmSelectSPSS = CType(AppGeneral.goFormsArray(0), frmSelectSPSS)
        SelectIn(frm.cmbFile, sDir)
        frm.ucDI5SelectionList.diprop_SetSelectedItems = "tables.sps"

        ' The .sav path goes to WithModals as well. The opened forms it returns are checked below
        ' so that no message box was among them.
        Dim oSeen As List(Of Form) = WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"), Nothing, sSav)

        Dim sText As String = File.ReadAllText(Path.Combine(sDir, "tables.sps"))
        Assert.Contains("get file ='" & sSav & "'.", sText)
        Assert.Contains("CROSSTABS /TABLES=region BY sex.", sText)
        Assert.IsType(Of spsswin.SpssApplication)(AppGeneral.goSpssApp)
        ' The output file, the syntax path (folder and name joined with "/"), the step index 1 and
        ' the newest MRU entry in bin/DX_Pref.xml must all be set by this one Next.
        Assert.True(File.Exists(AppGeneral.gsSPO_Filepath))
        Assert.Equal(sDir & "/tables.sps", AppGeneral.gsSPS_Filename)
        Assert.Equal(1, AppGeneral.giCurrentFormIndex)
        Assert.DoesNotContain(oSeen, Function(f) TypeOf f Is DI5_MessageBox.frmMessage)
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/bin/DX_Pref.xml").GetIniValue("mru_spss_sps", "mru1"))
    End Sub

    <Fact>
    Public Sub InformationButton_ShowsTheSyntaxFileAndSavesTheEdit()
        Start()
        Dim sDir As String = NewFolder()
        File.WriteAllText(Path.Combine(sDir, "a.sps"), "FREQUENCIES region.")
        Dim frm As frmSelectSPSS = CType(AppGeneral.goFormsArray(0), frmSelectSPSS)
        SelectIn(frm.cmbFile, sDir)
        ' Clicking a.sps in the second list makes it the current file, so toolbar button 5 opens
        ' frmInformation with that file's text.
        Call_(frm, "DI5_SelectionList2_ClickAVL", "a.sps")
        Dim sShown As String = ""
        ' The handler reads the shown text, replaces it and saves. The file on disk must then hold
        ' the edit.
        WithModals(Sub() Call_(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 5),
                   Sub(f)
                       Dim oInfo As frmInformation = CType(f, frmInformation)
                       sShown = oInfo.rtbInfo.Text
                       oInfo.rtbInfo.Text = "FREQUENCIES sex."
                       oInfo.btnSave.PerformClick()
                   End Sub)
        ' Both sides are trimmed, so line ends added on the way through the box or the file don't
        ' count.
        Assert.Equal("FREQUENCIES region.", sShown.Trim)
        Assert.Equal("FREQUENCIES sex.", File.ReadAllText(Path.Combine(sDir, "a.sps")).Trim)
    End Sub

    <Fact>
    Public Sub ChooseDatabase_WithSeveralInputFilesAsksTheSharedDefaults()
        Start()
        Dim sDir As String = NewFolder()
        File.WriteAllText(Path.Combine(sDir, "survey.mdb"), "")
        Dim frm As frmSelectTemplate = CType(AppGeneral.goFormsArray(1), frmSelectTemplate)
        SelectIn(frm.cmbFile, sDir)
        frm.ucDI5SelectionList.diprop_SetSelectedItems = "survey.mdb"
        ' The main database path is cleared so that the assertion below proves Next set it.
        ' gbMultipleFiles makes Next ask for the shared defaults through frmDefaultValues, and the
        ' Finally restores it so later tests run with one file.
        AppGeneral.gsMainDatabaseFile = ""
        AppGeneral.gbMultipleFiles = True
        Try
            WithModals(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"),
                       Sub(f)
                           ' Only the defaults window is answered. Any other window that opens,
                           ' such as a message, is closed with no answer.
                           If TypeOf f Is frmDefaultValues Then
                               Dim oDefaults As frmDefaultValues = CType(f, frmDefaultValues)
                               oDefaults.txtAreaId.Text = "N01"
                               oDefaults.txtAreaName.Text = "North"
                               oDefaults.txtTime.Text = "2005"
                               oDefaults.btnOk.PerformClick()
                           Else
                               f.Close()
                           End If
                       End Sub)
        Finally
            AppGeneral.gbMultipleFiles = False
        End Try
        Assert.Equal(sDir & "/survey.mdb", AppGeneral.gsMainDatabaseFile)
        Assert.Equal("N01", AppGeneral.gsMultiple_AreaID)
        Assert.Equal("North", AppGeneral.gsMultiple_AreaName)
        Assert.Equal("2005", AppGeneral.gsMultiple_Timeperiod)
        Assert.Equal(2, AppGeneral.giCurrentFormIndex)
        ' The database folder goes to the MRU list in the data-admin pref.xml. This differs from
        ' syntax folders, which go to the tool's own bin/DX_Pref.xml.
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(DataAdmin & "/pref.xml").GetIniValue("mru_databases", "mru1"))
    End Sub

    <Fact>
    Public Sub MappingHeaders_RecordsTheElementAndItsType()
        Dim frm As frmMapping = MappingOn()
        ' Header text takes the form "Name || GID". Column mappings land in row 0 of the column
        ' tables, at the grid column's index. Row mappings land in column 0 of the row tables, at
        ' the grid row's index. For example, ROWS index 1 is read back from Rows(1)(0).
        Map(frm, "COLS", 2, "Polio immunization || POLIO", "INDICATOR")
        Map(frm, "ROWS", 1, "South || S01", "AREA")

        Assert.Equal("Polio immunization || POLIO", Tables(frm, "mdtbMappedCols").Rows(0)(2))
        Assert.Equal("INDICATOR", Tables(frm, "mdtbMapTypeCols").Rows(0)(2))
        Assert.Equal("South || S01", Tables(frm, "mdtbMappedRows").Rows(1)(0))
        Assert.Equal("AREA", Tables(frm, "mdtbMapTypeRows").Rows(1)(0))
        ' The bound table that the grid shows keeps only the name before " || ".
        Assert.Equal("Polio immunization", CType(Field(frm, "mdtbBindCols"), DataTable).Rows(0)(2))
    End Sub

    <Fact>
    Public Sub TableDefaults_AreKeptPerTable()
        Dim frm As frmMapping = MappingOn()
        ' The time button opens frmAddTime. The format is picked by its exact text before the
        ' masked value is typed, so that the mask matches "2005.06".
        WithModals(Sub() Call_(frm, "btnTime_Click", frm.btnTime, EventArgs.Empty),
                   Sub(f)
                       Dim oTime As frmAddTime = CType(f, frmAddTime)
                       oTime.cmbFormat.SelectedIndex = oTime.cmbFormat.FindStringExact("yyyy.mm")
                       oTime.axMaskEdBox.Text = "2005.06"
                       oTime.btnOk.PerformClick()
                   End Sub)
        ' The ISO code is typed in lower case. The stored source joins upper-cased code, title and
        ' year with underscores: "unicef", "Mics" and "2005" give UNICEF_MICS_2005.
        WithModals(Sub() Call_(frm, "btnSource_Click", frm.btnSource, EventArgs.Empty),
                   Sub(f)
                       Dim oSource As frmAddSource = CType(f, frmAddSource)
                       oSource.cmbISOCode.Text = "unicef"
                       oSource.txtTitle.Text = "Mics"
                       oSource.txtYear.Text = "2005"
                       oSource.btnOK.PerformClick()
                   End Sub)
        ' The area handler takes the name first and then the GID. It fills the Area row's GID and
        ' sets gsDefaultArea to "North || N01".
        Call_(frm, "moFrmArea_SetArea", "North", "N01")
        frm.nudDecimal.Value = 1

        Dim oDefault As DataTable = Tables(frm, "mdtbDefaultDT")
        Assert.Equal("UNICEF_MICS_2005", oDefault.Select("Element='Source'")(0)("Value"))
        Assert.Equal("2005.06", oDefault.Select("Element='Timeperiod'")(0)("Value"))
        Assert.Equal("N01", oDefault.Select("Element='Area'")(0)("GID"))
        ' ToString is needed because the Decimals value is compared as text after coming from the
        ' numeric up-down.
        Assert.Equal("1", oDefault.Select("Element='Decimals'")(0)("Value").ToString)
        Assert.Equal("North || N01", AppGeneral.gsDefaultArea)
    End Sub

    <Fact>
    Public Sub Denominator_IsSetForTheTickedColumnsAndRemoved()
        Dim frm As frmMapping = MappingOn()
        ' The active grid cell chooses the column that the menu acts on. In frmDenominator, entry
        ' 1 is taken as the denominator and only the list items tagged 0 are ticked. The result is
        ' one row linking column 1 to column 0.
        frm.dgSPO.ActiveCell = frm.dgSPO.Rows(2).Cells(2)
        WithModals(Sub() frm.mnuSetDeno.PerformClick(),
                   Sub(f)
                       Dim oDeno As frmDenominator = CType(f, frmDenominator)
                       oDeno.cmbDenominator.SelectedIndex = 1
                       For Each oItem As ListViewItem In oDeno.lvwApply.Items
                           oItem.Checked = CInt(oItem.Tag) = 0
                       Next
                       oDeno.btnApply.PerformClick()
                   End Sub)
        Dim oDenominator As DataTable = Tables(frm, "mdtbDenominator")
        Assert.Equal(1, oDenominator.Rows.Count)
        Assert.Equal("1", oDenominator.Rows(0)("DenominatorCol").ToString)
        Assert.Equal("0", oDenominator.Rows(0)("AppliedCol").ToString)

        ' The same cell is made active again, because removal works on the active cell's column;
        ' the table must then be empty.
        frm.dgSPO.ActiveCell = frm.dgSPO.Rows(2).Cells(2)
        frm.mnuRemoveDeno.PerformClick()
        Assert.Equal(0, Tables(frm, "mdtbDenominator").Rows.Count)
    End Sub

    ''' <summary>
    ''' The test expects the export in gsDXSFldr, named after gsLastSelectedFile with its extension
    ''' changed: tables.sps becomes tables.dxs. WithModals closes whatever the export opens.
    ''' </summary>
    Private Shared Function ExportMappings(ByVal frm As frmMapping, ByVal sDir As String) As String
        AppGeneral.gsLastSelectedFile = sDir & "/tables.sps"
        AppGeneral.gsDXSFldr = sDir & "/"
        WithModals(Sub() ClickToolBar(frm.ucDI5ToolBar, DI5_ToolBar.clsButton.ButtonTypes.Export_button))
        Return Path.Combine(sDir, "tables.dxs")
    End Function

    <Fact>
    Public Sub SaveMappings_WritesTheDxsFileWithItsNineTables()
        Dim frm As frmMapping = MappingOn()
        Map(frm, "COLS", 0, "Measles immunization || MEASLES", "INDICATOR")
        Dim oDS As New DataSet
        oDS.ReadXml(ExportMappings(frm, NewFolder()), XmlReadMode.ReadSchema)
        ' The suffix 0 is the index of the first table. Each of the nine tables must be present,
        ' and its name is passed as the failure message.
        For Each sTable As String In {"OriginalCol_Table0", "OriginalRow_Table0", "MappedCol_Table0", "MappedRow_Table0", "MapTypeCol_Table0", "MapTypeRow_Table0", "DefaultValues_Table0", "DenominatorTable0", "TableCaption0"}
            Assert.True(oDS.Tables.Contains(sTable), sTable)
        Next
        Assert.Equal("Measles immunization || MEASLES", oDS.Tables("MappedCol_Table0").Rows(0)(0))
        Assert.Equal("Table 1: Immunization", oDS.Tables("TableCaption0").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub LoadMappings_MatchesColumnsByTheirHeaderText()
        Dim frm As frmMapping = MappingOn()
        Map(frm, "COLS", 0, "Measles immunization || MEASLES", "INDICATOR")
        Dim sDxs As String = ExportMappings(frm, NewFolder())

        ' The same mapping view is opened again with polio's columns first, so the measles column
        ' that was saved at index 0 now sits at index 2. The import dialog is set to apply column
        ' mappings only, and the saved file goes to WithModals.
        frm = MappingOn(bPolioFirst:=True)
        WithModals(Sub() ClickToolBar(frm.ucDI5ToolBar, DI5_ToolBar.clsButton.ButtonTypes.Import_button),
                   Sub(f)
                       Dim o As frmImpOption = CType(f, frmImpOption)
                       o.chkCols.Checked = True
                       o.btnApply.PerformClick()
                   End Sub, sDxs)

        ' Measles/Male was column 0 when saved and is column 2 now.
        Assert.Equal("Measles immunization || MEASLES", Tables(frm, "mdtbMappedCols").Rows(0)(2))
        Assert.Equal("INDICATOR", Tables(frm, "mdtbMapTypeCols").Rows(0)(2))
        ' Column 0 now holds a column that was never mapped, so it stays empty and does not take
        ' measles' old position.
        Assert.Equal("", Tables(frm, "mdtbMappedCols").Rows(0)(0).ToString)
    End Sub

    <Fact>
    Public Sub CellInformation_ShowsWhatTheCellResolvesTo()
        Dim frm As frmMapping = MappingOn()
        Map(frm, "COLS", 0, "Measles immunization || MEASLES", "INDICATOR")
        Map(frm, "ROWS", 0, "North || N01", "AREA")
        frm.tab.SelectedTab = frm.tbSPO
        ' The data tab and an active cell are needed before the Information button, whose handler
        ' takes the button type as an Integer. frmMappedData shows the cell's value after " : ",
        ' and its table lists each element with its value and GID.
        frm.dgSPO.ActiveCell = frm.dgSPO.Rows(2).Cells(1)
        Dim oShown As DataTable = Nothing
        Dim sValue As String = ""
        WithModals(Sub() Call_(frm, "DI5ToolBar1_DI_ToolBar_Button_Clicked", CInt(DI5_ToolBar.clsButton.ButtonTypes.Information_button)),
                   Sub(f)
                       oShown = CType(Field(f, "moDt"), DataTable)
                       sValue = CType(f, frmMappedData).lblDataValue.Text
                       f.Close()
                   End Sub)
        Assert.EndsWith(" : 81.26", sValue)
        Assert.Equal("MEASLES", oShown.Select("Element='INDICATOR'")(0)("Gid"))
        Assert.Equal("North", oShown.Select("Element='AREA'")(0)("Value"))
    End Sub

    <Fact>
    Public Sub Finish_WritesTheDataEntryWorkbook()
        Dim sDir As String = NewFolder()
        Dim frm As frmMapping = MappingOn()
        ' The workbook goes to the spreadsheet folder and is named from gsLastSelectedFile:
        ' tables.sps gives Data_tables.xls. Columns 0 and 1 map to measles, columns 2 and 3 to
        ' polio, and the two rows map to North and South.
        AppGeneral.gsSpreadsheetFldrpath = sDir
        AppGeneral.gsLastSelectedFile = sDir & "/tables.sps"
        For i As Integer = 0 To 3
            Map(frm, "COLS", i, If(i < 2, "Measles immunization || MEASLES", "Polio immunization || POLIO"), "INDICATOR")
        Next
        Map(frm, "ROWS", 0, "North || N01", "AREA")
        Map(frm, "ROWS", 1, "South || S01", "AREA")
        Call_(frm, "moFrmTime_AddTime", "2005")
        ' With one decimal, a value of 81.26 appears in the sheet as 81.3.
        frm.nudDecimal.Value = 1

        ' Finish ends the program, and the closing that this raises asks nothing (a question would
        ' be answered Yes, a second one No; the failed start of the workbook's viewer is closed).
        Dim iAsked As Integer = 0
        WithModals(Sub() Call_(frm, "ucDI5NavigationBar_DINav_Finish_Clicked"),
                   Sub(f)
                       ' Windows without a Yes button are closed unanswered. Any question is
                       ' counted and answered, so that the run can't hang, but the count must stay
                       ' 0.
                       If f.Controls.Find("btnYes", True).Length = 0 Then f.Close() : Return
                       iAsked += 1
                       CType(f.Controls.Find(If(iAsked = 1, "btnYes", "btnNo"), True)(0), Button).PerformClick()
                   End Sub)
        Assert.Equal(0, iAsked)
        Assert.True(AppGeneral.goFrmMain.IsDisposed)

        ' The workbook is opened read-only with NPOI, so no running spreadsheet application is
        ' needed to check it.
        Using oStream As New FileStream(Path.Combine(sDir, "Data_tables.xls"), FileMode.Open, FileAccess.Read)
            Dim oBook As New HSSFWorkbook(oStream)
            Dim sNames As New List(Of String)
            For i As Integer = 0 To oBook.NumberOfSheets - 1
                sNames.Add(oBook.GetSheetName(i))
            Next
            ' One sheet per indicator of the table: "Table 1-1" for measles, "Table 1-2" for polio.
            Assert.Contains("Table 1-2", sNames)
            Dim oSheet = oBook.GetSheet("Table 1-1")
            Assert.Equal("   DevInfo Data Entry Spreadsheet", oSheet.GetRow(0).GetCell(0).ToString)
            Assert.Equal("Measles immunization", oSheet.GetRow(4).GetCell(1).ToString)
            ' Each data row lists time, area GID, area name and value in columns 0 to 3.
            Assert.Equal({"2005", "N01", "North", "81.3"}, Enumerable.Range(0, 4).Select(Function(c) oSheet.GetRow(10).GetCell(c).ToString).ToArray())
            Assert.Equal({"2005", "S01", "South", "71"}, Enumerable.Range(0, 4).Select(Function(c) oSheet.GetRow(13).GetCell(c).ToString).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Navigation_MovesBetweenStepsAndCancelAsks()
        Start()
        Dim frm As frmMapping = CType(AppGeneral.goFormsArray(2), frmMapping)
        ' Previous from step 2 must go back to step 1.
        Call_(frm, "ucDI5NavigationBar_DINav_Previous_Clicked")
        Assert.Equal(1, AppGeneral.giCurrentFormIndex)

        ' Cancel must open a frmMessage. Answering No through DialogResult leaves the program
        ' running, and the main window must stay undisposed.
        Dim oAsked As List(Of Form) = WithModals(Sub() Call_(frm, "ucDI5NavigationBar_DINav_Cancel_Clicked"),
                                                 Sub(f)
                                                     f.DialogResult = DialogResult.No
                                                     f.Close()
                                                 End Sub)
        Assert.Equal("frmMessage", oAsked(0).GetType().Name)
        Assert.False(AppGeneral.goFrmMain.IsDisposed)

        ' The About menu handler is called with no sender and must open AboutForm.
        Dim oAbout As List(Of Form) = WithModals(Sub() Call_(AppGeneral.goFrmMain, "mnuAbout_Click", Nothing, EventArgs.Empty))
        Assert.Equal("AboutForm", oAbout(0).GetType().Name)
    End Sub
End Class
