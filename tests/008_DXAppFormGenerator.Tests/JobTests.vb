<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("DX_App_Form_Generator.Tests.InWrittenOrder", "008_DXAppFormGenerator.Tests")>

''' <summary>One test per job of the form generator, each through its own steps and handlers.</summary>
Public Class JobTests

    ''' <summary>
    ''' A new empty definition is saved as survey.xml, next to a well-formed XML file that is not a
    ''' definition. Double-clicking survey.xml sets the path, clears gbNewFile and stores the folder
    ''' as mru1 under mru_pda_format. Double-clicking notaform.xml clears the path and shows exactly
    ''' one modal.
    ''' </summary>
    <Fact>
    Public Sub OpenAFormDefinition_SetsTheFileAndRemembersTheFolder()
        NewDefinition()
        Dim sDir As String = NewFolder()
        SaveAndRead(Path.Combine(sDir, "survey.xml"))
        File.WriteAllText(Path.Combine(sDir, "notaform.xml"), "<root><a>1</a></root>")
        Dim frm As frmOpen = CType([Global].oFormsArray(0), frmOpen)
        frm.RdOpen.Checked = True
        ' The radio handler is raised after RdOpen is ticked, as a real click would raise it, so
        ' the step switches to opening a file.
        Call_(frm, "RdNew_Clicked", Nothing, EventArgs.Empty)
        frm.cmbFile.Items.Add(sDir)
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1

        frm.DI5_SelectionList1.diprop_SetSelectedItems = "survey.xml"
        Call_(frm, "DI5_SelectionList1_DoubleClickAVL")
        Assert.Equal(Path.Combine(sDir, "survey.xml"), [Global].gsXMLFilePath)
        Assert.False([Global].gbNewFile)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader([Global].gsAppPath & "/bin/DX_Pref.xml")
        Assert.Equal(sDir, oPref.GetIniValue("mru_pda_format", "mru1"))

        ' A file that is not a form definition is refused and the path cleared.
        frm.DI5_SelectionList1.diprop_ClearSelectedItems = True
        frm.DI5_SelectionList1.diprop_SetSelectedItems = "notaform.xml"
        Dim shown As List(Of Form) = WithModals(Sub() Call_(frm, "DI5_SelectionList1_DoubleClickAVL"))
        Assert.Equal("", [Global].gsXMLFilePath)
        Assert.Single(shown)
    End Sub

    ''' <summary>
    ''' An empty survey.mdb is enough to build the ODBC string. The step is then driven forward and
    ''' a connect is attempted against that file.
    ''' </summary>
    <Fact>
    Public Sub ChooseTheDatabase_OpensItAsAccessOverOdbc()
        Start()
        Dim sDir As String = NewFolder()
        Dim sFile As String = Path.Combine(sDir, "survey.mdb")
        File.WriteAllText(sFile, "")
        Dim frm As frmSelect = CType([Global].oFormsArray(1), frmSelect)
        ' StartsWith is used because the password part follows Uid= in the string.
        Assert.StartsWith("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & sFile & ";Uid=Admin;", Database.GetConnectionString(Database.DBServerType.MS_ACCESS, sFile, "pw"))

        ' Step 1's Next (New) shows step 2, whose folder button lies inside the step.
        Dim frmOpen As frmOpen = CType([Global].oFormsArray(0), frmOpen)
        frmOpen.RdNew.Checked = True
        [Global].gbNewFile = True
        ' btnNext is a private field of the navigation bar. PerformClick goes through the bar's
        ' own click path, and DoEvents lets queued messages run before the step index is read.
        CType(Field(frmOpen.uc_DI5_NavigationBar1, "btnNext"), Button).PerformClick()
        Application.DoEvents()
        Assert.Equal(1, [Global].iCurrentFormIndex)
        ' The folder button's right edge must lie between the combo's right edge and the panel's
        ' client width, so the button sits inside the step.
        Assert.InRange(frm.Bopen.Right, frm.cmbFile.Right, frm.PCombo.ClientSize.Width)

        ' MS Access (Jet) is not on this machine: the open fails and says so, no connection is kept,
        ' and Next stays, asking for a database.
        Dim texts As New List(Of String)
        ' Each modal's txtMessage text is collected in order and the modal is closed, so the final
        ' assert compares both messages in the order they were shown.
        Dim readText As Action(Of Form) = Sub(f)
                                              texts.Add(CType(Field(f, "txtMessage"), TextBox).Text)
                                              f.Close()
                                          End Sub
        Dim bOpened As Boolean = True
        ' bOpened starts True, so the False assert proves that connectDatabase returned False and
        ' did not merely fail to run.
        WithModals(Sub() bOpened = frm.connectDatabase(sFile), readText)
        Assert.False(bOpened)
        Assert.Null([Global].gDBConnection)
        Assert.Null([Global].gQuery)
        ' With no connection kept, Next shows the second message and the index stays at step 2
        ' (index 1).
        WithModals(Sub() CType(Field(frm.uc_DI5_NavigationBar1, "btnNext"), Button).PerformClick(), readText)
        Assert.Equal(1, [Global].iCurrentFormIndex)
        Assert.Equal({"The connection failed.", "Please select a database or template."}, texts.ToArray())
    End Sub

    <Fact>
    Public Sub ChooseTheFont_IsSavedAsTheFontFamilyRow()
        NewDefinition()
        Dim frm As frmSelectFont = CType([Global].oFormsArray(2), frmSelectFont)
        ' Activation fills the font list. Picking the last entry must set gsFontFamily and clear
        ' gbSaved.
        Call_(frm, "frmSelectFont_Activated", frm, EventArgs.Empty)
        Assert.NotEmpty(frm.lstFont.Items)
        frm.lstFont.SelectedIndex = frm.lstFont.Items.Count - 1
        Dim sFamily As String = frm.lstFont.Text

        Assert.Equal(sFamily, [Global].gsFontFamily)
        Assert.False([Global].gbSaved)
        ' The chosen family is saved in the IUS column of the FONT_FAMILY row.
        Assert.Equal(sFamily, Row(SaveAndRead(Path.Combine(NewFolder(), "f.xml")), "FONT_FAMILY")("IUS"))
    End Sub

    <Fact>
    Public Sub RequiredQuestions_MarkTheFixedRowsRequired()
        NewDefinition()
        Dim frm As frmRequiredQuestions = CType([Global].oFormsArray(3), frmRequiredQuestions)
        Call_(frm, "frmRequiredQuestions_Activated", frm, EventArgs.Empty)
        ' The step lists the nine fixed rows. By the asserts, item 0 is TIMEPERIOD and item 5 is
        ' AREA.
        Assert.Equal(9, frm.clbRequired.Items.Count)
        frm.clbRequired.SetItemChecked(0, True)
        frm.clbRequired.SetItemChecked(5, True)

        Dim ds As DataSet = SaveAndRead(Path.Combine(NewFolder(), "r.xml"))
        Assert.True(CBool(Row(ds, "TIMEPERIOD")("Required")))
        Assert.True(CBool(Row(ds, "AREA")("Required")))
        Assert.Equal("TimePeriod", Row(ds, "TIMEPERIOD")("IUS"))
        ' An unticked fixed row such as SRC_PUBLISHER is saved with Required false.
        Assert.False(CBool(Row(ds, "SRC_PUBLISHER")("Required")))
    End Sub

    <Fact>
    Public Sub QuestionList_AddsEditsAndDeletesQuestions()
        NewDefinition()
        Dim frm As FrmQuestions = CType([Global].oFormsArray(4), FrmQuestions)
        ' An empty key adds a question under the next key, so these two calls give Q1 and Q2.
        AddQuestion("How many births?", "TBN")
        AddQuestion("Name of the mother", "TB")
        ' Passing key Q1 replaces Q1's text instead of adding Q3, so the list still holds Q1 and
        ' Q2.
        AddQuestion("Number of live births", "TBN", "Q1")
        Assert.Equal(New String() {"Q1", "Q2"}, frm.lvwQuestions.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal("Number of live births", frm.lvwQuestions.Items(0).SubItems(1).Text)

        ' Deleting by key leaves only Q1.
        frm.deleteQuestion("Q2")
        Assert.Single(frm.lvwQuestions.Items)
    End Sub

    <Fact>
    Public Sub DefineAnOptionQuestion_ManageOptionsAddsTheOption()
        NewDefinition()
        Dim dlg As New FrmSelectIUS
        ' BtnNew opens frmAddName. Typing Yes and pressing Add must add a StringTbl row with that
        ' display string, and must create the StringtblValuelist on the subgroup grid.
        WithModals(Sub() Call_(dlg, "BtnNew_Click", Nothing, EventArgs.Empty),
                   Sub(f)
                       CType(f, frmAddName).txtName.Text = "Yes"
                       CType(f, frmAddName).btnAdd.PerformClick()
                       f.Close()
                   End Sub)
        Assert.Equal("Yes", [Global].gdtsDSetQuestions.Tables("StringTbl").Rows(0)("Display_String"))
        Assert.True(dlg.GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist"))

        ' sStrIds is "1", so AddQuestion also passes True for the options flag through
        ' sStrIds.Length > 0.
        AddQuestion("Was the child vaccinated?", "CH", "", "1")
        Dim ds As DataSet = SaveAndRead(Path.Combine(NewFolder(), "o.xml"))
        Assert.Equal("CH", Row(ds, "Q1")("AnsType"))
        Assert.Equal("1", Row(ds, "Q1")("Str_ID"))
        ' ToString turns a DBNull into an empty string, so a missing subgroup and an empty one
        ' compare the same.
        Assert.Equal("", Row(ds, "Q1")("S_Gid").ToString)
    End Sub

    <Fact>
    Public Sub CalculatedFormula_IsParsedAndComputedInExcel()
        NewDefinition()
        AddQuestion("Boys", "TBN")
        AddQuestion("Girls", "TBN")
        Dim dlg As New FrmSelectIUS
        dlg.txtFormula.Text = "Q1+Q2*2"
        ' parseFormula quotes each question key and appends "@@@" plus the keys found, joined by
        ' commas. For example, Q1+Q2*2 becomes 'Q1'+'Q2'*2 @@@Q1,Q2, and Q1+Q2 keeps the same key
        ' list.
        Assert.Equal("'Q1'+'Q2'*2 @@@Q1,Q2", Call_(dlg, "parseFormula", "Q1+Q2*2", Nothing))
        Assert.Equal("'Q1'+'Q2' @@@Q1,Q2", Call_(dlg, "parseFormula", "Q1+Q2", Nothing))

        Dim sValue As String = ""
        WithModals(Sub() Call_(dlg, "btnValidate_Click", Nothing, EventArgs.Empty),
                   Sub(f)
                       ' mtxtQuestions holds one box per key in the formula, in order. With Q1 = 3
                       ' and Q2 = 4, the label is read after both boxes are typed in: 3 + 4 × 2 =
                       ' 11.
                       Dim boxes() As TextBox = CType(Field(f, "mtxtQuestions"), TextBox())
                       boxes(0).Text = "3"
                       boxes(1).Text = "4"
                       sValue = CType(Field(f, "lblValue"), Label).Text
                       f.Close()
                   End Sub)
        Assert.Equal("Value : 11", sValue)
    End Sub

    <Fact>
    Public Sub CalculatedFormula_ChosenAfterACheckboxIsNoMultiChoiceQuestion()
        NewDefinition()
        Dim host As New Form
        Dim pnl As New pdaAnswerTypePanel
        host.Controls.Add(pnl)
        ' No database is open here, so each lookup's error box is closed.
        WithModals(Sub()
                       host.Show()
                       pnl.CmbType.SelectedValue = "CH"
                       pnl.CmbType.SelectedValue = "CALCULATE"
                   End Sub)
        ' Going from CH to CALCULATE must clear mbMultiTypeQuestion and must leave CmbSub enabled.
        Assert.False(CBool(Field(pnl, "mbMultiTypeQuestion")))
        Assert.True(pnl.CmbSub.Enabled)
        host.Close()
    End Sub

    <Fact>
    Public Sub AggregateQuestion_BuildsTheSumFormula()
        NewDefinition()
        AddQuestion("Boys", "TBN")
        AddQuestion("Mother's name", "TB")
        Dim dlg As New FrmSelectIUS
        dlg.cmbAggType.SelectedIndex = dlg.cmbAggType.Items.IndexOf("Sum")
        ' Only Q1 is offered for Sum, because Q2 has the text type TB. Each item's Tag holds its
        ' question key.
        Assert.Equal(New String() {"Q1"}, dlg.lvwAggQuestions.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray())
        dlg.lvwAggQuestions.Items(0).Selected = True
        Call_(dlg, "lvwAggQuestions_DoubleClick", Nothing, EventArgs.Empty)
        ' Double-clicking the selected item writes the aggregate type and key as "SUM,Q1".
        Assert.Equal("SUM,Q1", dlg.txtAggFormula.Text)
    End Sub

    <Fact>
    Public Sub GridQuestion_HeadersAreTakenAndCellsBecomeQuestions()
        NewDefinition()
        Dim dlg As New FrmSelectIUS
        dlg.numColumns.Value = 2
        dlg.numRows.Value = 1
        ' The grid is rendered for two columns and one row before headers are asked for.
        Call_(dlg, "renderGridForGridTypeQuestions")
        WithModals(Sub() Call_(dlg, "btnColumns_Click", Nothing, EventArgs.Empty),
                   Sub(f)
                       Try
                           Dim hdr As frmHeadersInfo = CType(f, frmHeadersInfo)
                           hdr.dgHeaders.Rows(0).Cells(0).Value = "Boys"
                           hdr.dgHeaders.Rows(1).Cells(0).Value = "Girls"
                           Call_(hdr, "btnOK_Click", Nothing, EventArgs.Empty)
                       Finally
                           ' The dialog is closed only if OK has not already disposed it.
                           If Not f.IsDisposed Then f.Close()
                       End Try
                   End Sub)
        Assert.Equal(New String() {"Boys", "Girls"}, CType(Field(dlg, "msarrColumnHeader"), String()))
        ' The table's column 0 is the row-header column, so the second header, Girls, is stored in
        ' column 2 of the header row.
        Assert.Equal("Girls", CType(Field(dlg, "mdtbGridTypeQuestionsTable"), DataTable).Rows(0)(2))
        ' Counts typed two higher add two columns and two rows (the stand-in grid's layout of the
        ' added columns reports an error, which is closed).
        WithModals(Sub()
                       ' Going from 2 to 4 columns and 1 to 3 rows must grow the table to 5
                       ' columns (4 plus the header column) and 4 rows (3 plus the header row).
                       dlg.numColumns.Value = 4
                       dlg.numRows.Value = 3
                   End Sub)
        Assert.Equal(5, CType(Field(dlg, "mdtbGridTypeQuestionsTable"), DataTable).Columns.Count)
        Assert.Equal(4, CType(Field(dlg, "mdtbGridTypeQuestionsTable"), DataTable).Rows.Count)

        ' A 1 x 1 grid (plus its header row and column) whose cell holds a question definition.
        AddQuestion("Births by sex", "Grid Type")
        ' Q1's Grid_ID of "1" matches the suffix of Temp_GridTypeTable_1, the table whose cells
        ' become questions on save.
        Row([Global].gdtsDSetQuestions, "Q1")("Grid_ID") = "1"
        Dim dtCells As New DataTable("Temp_GridTypeTable_1")
        dtCells.Columns.Add() : dtCells.Columns.Add()
        ' The cell's definition is one string joined by {{~}}. The asserts read position 1 as IUS,
        ' 3 as I_Gid, 6 as S_Gid, 8 as AnsType and 13 as Default_Value.
        dtCells.Rows.Add("", "Boys") : dtCells.Rows.Add("Urban", String.Join("{{~}}", {"Births", "Urban boys", "x", "IGID1", "x", "UGID1", "SGID1", "x", "TBN", "x", "", "100", "0", "5"}))
        [Global].gdtsDSetQuestions.Tables.Add(dtCells)

        Dim ds As DataSet = SaveAndRead(Path.Combine(NewFolder(), "g.xml"))
        ' The one grid cell is saved as the next question, Q2, carrying its grid's Grid_ID.
        Dim cell As DataRow = Row(ds, "Q2")
        Assert.Equal("Urban boys", cell("IUS"))
        Assert.Equal("IGID1", cell("I_Gid"))
        Assert.Equal("SGID1", cell("S_Gid"))
        Assert.Equal("TBN", cell("AnsType"))
        Assert.Equal("1", cell("Grid_ID"))
        Assert.Equal("5", cell("Default_Value"))
    End Sub

    <Fact>
    Public Sub AssignQuestionsToPages_WritesThePagesTable()
        NewDefinition()
        AddQuestion("Boys", "TBN")
        AddQuestion("Girls", "TBN")
        [Global].gbReloadDataset = False
        Dim frm As frmMultipleQuestions = CType([Global].oFormsArray(5), frmMultipleQuestions)
        Call_(frm, "frmMultipleQuestions_Activated", frm, EventArgs.Empty)
        ' Toolbar button 1 adds a page under the root. Once that page is selected and every
        ' question is ticked, savePageInfo(1) must write one Pages row listing "Q1,Q2".
        ClickToolBar(frm.DI5_ToolBar1, 1)
        frm.TreeView1.SelectedNode = frm.TreeView1.Nodes(0).Nodes(0)
        For Each item As ListViewItem In frm.lvwQuestions.Items
            item.Checked = True
        Next
        Call_(frm, "savePageInfo", 1)

        Dim ds As DataSet = SaveAndRead(Path.Combine(NewFolder(), "p.xml"))
        Assert.Equal(1, ds.Tables("Pages").Rows.Count)
        Assert.Equal("Q1,Q2", ds.Tables("Pages").Rows(0)("Questions"))
    End Sub

    <Fact>
    Public Sub AssignQuestionsToPages_ADeletedLastPageStaysDeleted()
        NewDefinition()
        AddQuestion("Boys", "TBN")
        [Global].gbReloadDataset = False
        Dim frm As frmMultipleQuestions = CType([Global].oFormsArray(5), frmMultipleQuestions)
        Call_(frm, "frmMultipleQuestions_Activated", frm, EventArgs.Empty)
        ClickToolBar(frm.DI5_ToolBar1, 1)
        ClickToolBar(frm.DI5_ToolBar1, 1)
        ' Button 1 is pressed twice, giving two pages, and then button 4 removes one. The tree
        ' rebuilt on reactivation must show one page, with one row left in Pages.
        ClickToolBar(frm.DI5_ToolBar1, 4)
        ' Coming back to the step rebuilds the tree from the Pages table.
        Call_(frm, "frmMultipleQuestions_Activated", frm, EventArgs.Empty)
        Assert.Equal(1, frm.TreeView1.Nodes(0).Nodes.Count)
        Assert.Single([Global].gdtsDSetQuestions.Tables("Pages").Rows)
    End Sub

    <Fact>
    Public Sub AssignQuestionsToPages_TicksOutliveLeavingTheStep()
        NewDefinition()
        AddQuestion("Boys", "TBN")
        AddQuestion("Girls", "TBN")
        [Global].gbReloadDataset = False
        Dim frm As frmMultipleQuestions = CType([Global].oFormsArray(5), frmMultipleQuestions)
        ' Shown, as the step is when reached, so that picking a page in its tree raises the tree's events.
        frm.Show()
        Call_(frm, "frmMultipleQuestions_Activated", frm, EventArgs.Empty)
        ClickToolBar(frm.DI5_ToolBar1, 1)
        frm.TreeView1.SelectedNode = frm.TreeView1.Nodes(0).Nodes(0)
        ' Only Q2 is ticked here, so the saved row must list Q2 alone.
        frm.lvwQuestions.Items(1).Checked = True
        ' The step loses the focus and gets it back, which refills the list unticked.
        CallOn(GetType(Form), frm, "OnDeactivate", EventArgs.Empty)
        Call_(frm, "frmMultipleQuestions_Activated", frm, EventArgs.Empty)
        Assert.Equal("Q2", [Global].gdtsDSetQuestions.Tables("Pages").Rows(0)("Questions"))
    End Sub

    <Fact>
    Public Sub SaveTheFormDefinition_AddsTheFixedRowsAndHidesJumpTargets()
        NewDefinition()
        AddQuestion("Any children?", "TBN")
        AddQuestion("How many?", "TBN")
        ' Q1's jump value makes Q2 a jump target. The save must write Q2 as not visible and not
        ' required, while Q1 stays visible.
        Row([Global].gdtsDSetQuestions, "Q1")("JumpNext") = "0_2"
        Dim sFile As String = Path.Combine(NewFolder(), "s.xml")

        Dim ds As DataSet = SaveAndRead(sFile)
        Assert.True([Global].gbSaved)
        ' The first three tables must be Question, StringTbl and HeaderTbl in that order, and each
        ' of the nine fixed keys must appear exactly once.
        Assert.Equal(New String() {"Question", "StringTbl", "HeaderTbl"}, ds.Tables.Cast(Of DataTable).Take(3).Select(Function(t) t.TableName).ToArray())
        For Each sKey As String In {"TIMEPERIOD", "SRC_PUBLISHER", "NAME_INTERVIEWER", "SRC_TITLE", "SRC_YEAR", "AREA", "LATITUDE", "LONGITUDE", "GPS_LOCATION"}
            Assert.Single(ds.Tables("Question").Select("Key = '" & sKey & "'"))
        Next
        Assert.Equal("2", Row(ds, "TotalQuestions")("IUS"))
        Assert.False(CBool(Row(ds, "Q2")("Visible")))
        Assert.False(CBool(Row(ds, "Q2")("Required")))
        Assert.True(CBool(Row(ds, "Q1")("Visible")))
        ' Step 1's own IsValidXML must accept the file just saved.
        Assert.True(CBool(Call_([Global].oFormsArray(0), "IsValidXML", sFile)))
    End Sub

    <Fact>
    Public Sub About_OpensTheAboutBox()
        Start()
        ' Menu item 4 must open exactly one modal, and it must be an AboutForm.
        Dim shown As List(Of Form) = WithModals(Sub() Call_([Global].gFrmMain, "MenuItem4_Click", Nothing, EventArgs.Empty))
        Assert.Equal("AboutForm", shown.Single().GetType().Name)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheProgram()
        Start()
        ' The definition is marked saved and no connection is left, so Cancel should ask for
        ' confirmation only once.
        [Global].gbSaved = True
        [Global].gDBConnection = Nothing
        ' Cancel asks to confirm once (Yes); a second question (answered No) would keep the window.
        Dim iAsked As Integer = 0
        WithModals(Sub() ClickButton([Global].oFormsArray(0), "Cancel"),
                   Sub(f)
                       iAsked += 1
                       ' ClickButton searches nested controls too, so it finds Yes or No wherever
                       ' the dialog places them.
                       ClickButton(f, If(iAsked = 1, "Yes", "No"))
                   End Sub)
        ' DoEvents lets the close requested by Yes complete before visibility is checked.
        Application.DoEvents()
        Assert.Equal(1, iAsked)
        Assert.False([Global].gFrmMain.Visible)
    End Sub
End Class
