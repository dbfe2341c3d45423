Imports DI5_MessageBox
Imports GaltaRio.Lib.DI_LibRTL

''' <summary>One short test per job, each from the program's start.</summary>
Public Class DXImportCommentsTests
    Implements IDisposable

    Public Sub New()
        StartProgram()
        AppGeneral.gbPiSP2 = True
        clsImpMapping.CheckAndCreateImpMappedFile(AppGeneral.gsIMPMappingFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If AppGeneral.goFrmMain IsNot Nothing Then AppGeneral.goFrmMain.Dispose()
        AppGeneral.goFrmMain = Nothing
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Start_ShowsStep1_InMainWindow()
        Assert.Equal("DX Import Comments", AppGeneral.goFrmMain.Text)
        Assert.True(AppGeneral.ArrayForms(0).Visible)
        Assert.Equal(9, AppGeneral.ArrayForms.Count(Function(f) f IsNot Nothing))
        Assert.NotNull(AppGeneral.goFrmMain.savetplFile)
        Assert.EndsWith("/System/IMP_Mapping.xml", AppGeneral.gsIMPMappingFile)
    End Sub

    Private Shared Sub Press(ByVal oBar As Control, ByVal sText As String)
        oBar.Controls.OfType(Of Button)().First(Function(b) b.Text = sText).PerformClick()
    End Sub

    ''' <summary>
    ''' Two spreadsheets made here are chosen in step 1 with Select All, read back, and
    ''' taken by Next to step 2; Remove All puts them back, and Next then refuses.
    ''' </summary>
    <Fact>
    Public Sub ChooseSourceSpreadsheet()
        Dim sFolder As String = LayoutRoot & "/sheets"
        Directory.CreateDirectory(sFolder)
        Dim oXl As New Microsoft.Office.Interop.Excel.Application()
        For Each sBook As String In {"Data_Test", "Data_Second"}
            Dim oBook As Microsoft.Office.Interop.Excel.Workbook = oXl.Workbooks.Add()
            Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = CType(oBook.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
            oSheet.Cells(1, 1) = "Indicator"
            oSheet.Cells(2, 1) = "Literacy rate"
            oBook.SaveAs(sFolder & "/" & sBook & ".xls")
            oBook.Close()
        Next

        Dim frm As Form = AppGeneral.ArrayForms(0)
        Dim oList As DI5_SelectionList.DI5_SelectionList = Ctl(Of DI5_SelectionList.DI5_SelectionList)(frm, "DI5_SelectionList1")
        Dim oNav As Control = Ctl(Of Control)(frm, "uc_DI5_NavigationBar1")
        oList.diprop_Address = sFolder
        Press(oList, "Select All")

        Assert.True(AppGeneral.gbIMP_Fileselected)
        Assert.False(AppGeneral.gbExcelorMDB)
        Assert.Equal("Data_Second.xls{[~]}Data_Test.xls", AppGeneral.gsExcelfilenames)
        Dim oRead As Microsoft.Office.Interop.Excel.Workbook = oXl.Workbooks.Open(Split(AppGeneral.gsExcelfilePath, "{[~]}")(1))
        Dim oRSheet As Microsoft.Office.Interop.Excel.Worksheet = CType(oRead.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
        Assert.Equal("Literacy rate", CStr(CType(oRSheet.Cells(2, 1), Microsoft.Office.Interop.Excel.Range).Value))
        oRead.Close()
        Press(oNav, "Next")
        Assert.True(AppGeneral.ArrayForms(1).Visible)

        AppGeneral.FindAndDisplayThisAppForm("frmIMP_SelectFile")
        Press(oList, "Remove All")
        Using oDriver As New UiDriver("OK")
            Press(oNav, "Next")
            Assert.Equal(1, oDriver.Messages.Count)
        End Using
        Assert.Equal("", AppGeneral.gsExcelfilePath)
        Assert.Equal(0, frm.Parent.Controls.GetChildIndex(frm))
    End Sub

    ''' <summary>Back on step 1 stays there: no step comes before it.</summary>
    <Fact>
    Public Sub BackOnStep1_StaysOnStep1()
        Press(Ctl(Of Control)(AppGeneral.ArrayForms(0), "uc_DI5_NavigationBar1"), "Back")
        Assert.Equal(0, AppGeneral.CurrentFormIndex)
        Assert.False(AppGeneral.ArrayForms(1).Visible)
    End Sub

    ''' <summary>
    ''' In step 2 (part 003's) a double-click checks the chosen database on Jet, which refuses
    ''' it here; for a DevInfo database it keeps the path, and Next copies it to the working copy
    ''' Imp_To.mdb, names it in the title, and opens it on Jet (the host call) before the work
    ''' tables and the spreadsheet import, staying on step 2.
    ''' </summary>
    <Fact>
    Public Sub TargetToWorkingCopy_UpToJet()
        Dim sFolder As String = LayoutRoot & "/targets"
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sFolder & "/Target.mdb", "not an Access file")
        AppGeneral.gsExcelfilePath = LayoutRoot & "/Data_Test.xls"
        AppGeneral.gbExcelorMDB = False
        AppGeneral.FindAndDisplayThisAppForm("frmIMP_SelectDataBase")
        Dim frm As Form = AppGeneral.ArrayForms(1)
        CallPrivate(frm, "RdDatabase_Click", frm, EventArgs.Empty)
        Dim oList As DI5_SelectionList.DI5_SelectionList = Ctl(Of DI5_SelectionList.DI5_SelectionList)(frm, "DI5_SelectionList1")
        Ctl(Of ComboBox)(frm, "cmbFile").Text = sFolder
        oList.diprop_Address = sFolder
        oList.diprop_SetSelectedItems = "Target.mdb"
        Using oDriver As New UiDriver("OK")
            CallPrivate(frm, "DI5_SelectionList1_DoubleClickAVL")
            Assert.Equal(1, oDriver.Messages.Count)
        End Using
        Assert.Equal("", AppGeneral.gsIMP_Path)

        oList.diprop_SetSelectedItems = "Target.mdb"
        AppGeneral.gsIMP_Path = sFolder & "/Target.mdb"
        Assert.False(AppGeneral.IsTableStructureNeedsChange)
        Dim ex As Exception = Record.Exception(Sub() CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))
        Assert.IsType(Of NotImplementedException)(ex)
        Assert.Equal("not an Access file", File.ReadAllText(AppGeneral.gsTemp_Path))
        Assert.Equal("Target.mdb", AppGeneral.gsIMP_Filename)
        Assert.Equal("DX Import Comments [Target.mdb]", AppGeneral.goFrmMain.Text)
        Assert.True(AppGeneral.gbIMP_SelectedDatabase)
        Assert.True(AppGeneral.IsTableStructureNeedsChange)
        Assert.Null(AppGeneral.goIMP_ConnectionTarget)
        Assert.False(AppGeneral.ArrayForms(2).Visible)
    End Sub

    Private Sub ApplyMatch(ByVal iStep As Integer, ByVal sHandler As String, ByVal sUnmatched As String, ByVal sTarget As String, _
                           Optional ByVal bDatabase As Boolean = True, Optional ByVal sItemData As String = "Ggid-target")
        AppGeneral.gbExcelorMDB = bDatabase
        Assert.True(JetCallFails())
        Dim frm As Form = AppGeneral.ArrayForms(iStep)
        Dim cmb As ComboBox = Ctl(Of ComboBox)(frm, "cmbAvalablelist")
        cmb.Items.Clear()
        cmb.Items.Add(New ValueDescriptionPair(sTarget, sItemData))
        cmb.SelectedIndex = 0
        SelectOne(Ctl(Of ListView)(frm, "LstLinking"), sUnmatched, "gid-unmatched")
        ' The pairing is recorded; the next statement is the update on the Jet working copy, whose
        ' connection could not be opened here.
        Assert.IsType(Of NullReferenceException)(Record.Exception(Sub() CallPrivate(frm, sHandler, frm, EventArgs.Empty)))
    End Sub

    <Fact>
    Public Sub MatchIndicator_UpToJet()
        ApplyMatch(2, "BtnApply_Click", "Literacy", "Literacy rate")
        Assert.Equal(1, clsImpMapping.mdtbMappedIND.Rows.Count)
    End Sub

    <Fact>
    Public Sub MatchUnit_UpToJet()
        ApplyMatch(3, "BtnApply_Click", "Pct", "Percent")
        Assert.Equal(1, clsImpMapping.mdtbMappedUnit.Rows.Count)
    End Sub

    <Fact>
    Public Sub MatchSubgroup_UpToJet()
        ApplyMatch(4, "BtnApply_Click", "All", "Total")
        Assert.Equal(1, clsImpMapping.mdtbMappedSubgroup.Rows.Count)
    End Sub

    ''' <summary>From spreadsheets, a subgroup without a GID is paired under no GID, whatever the combo's last row has.</summary>
    <Fact>
    Public Sub MatchSubgroupWithoutGid_FromSpreadsheets()
        ApplyMatch(4, "BtnApply_Click", "All", "Total", False, "NTotal")
        Assert.Equal("", clsImpMapping.mdtbMappedSubgroup.Rows(0)(2))
    End Sub

    <Fact>
    Public Sub MatchIUS_UpToJet()
        AppGeneral.gbExcelorMDB = True
        Assert.True(JetCallFails())
        Dim frm As Form = AppGeneral.ArrayForms(5)
        SelectOne(Ctl(Of ListView)(frm, "LstIUSSelected"), "Literacy", "ind{{~}}unit{{~}}sg", "Percent", "Total")
        SelectOne(Ctl(Of ListView)(frm, "LstLinking"), "Literacy rate", "42")
        Dim ex As Exception = Record.Exception(Sub() CallPrivate(frm, "BtnApply_Click", frm, EventArgs.Empty))
        ' Stopped at the update on the target connection (Jet), not before it.
        Assert.IsType(Of NullReferenceException)(ex)
    End Sub

    ''' <summary>Goto: step 3 shows the chosen step; step 2 keeps the user until the target is open.</summary>
    <Fact>
    Public Sub Goto_ShowsChosenStep_AfterTheTarget()
        CallPrivate(AppGeneral.ArrayForms(2), "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "frmIMP_SelectDataBase")
        Assert.True(AppGeneral.ArrayForms(1).Visible)
        Using oDriver As New UiDriver("OK")
            CallPrivate(AppGeneral.ArrayForms(1), "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "frmIMP_IndMatch")
            Assert.Equal(1, oDriver.Messages.Count)
        End Using
        Assert.False(AppGeneral.ArrayForms(2).Visible)
    End Sub

    <Fact>
    Public Sub MatchArea_UpToJet()
        AppGeneral.gbExcelorMDB = True
        Assert.True(JetCallFails())
        Dim frm As Form = AppGeneral.ArrayForms(6)
        SelectOne(Ctl(Of ListView)(frm, "LstUnmatchedArea"), "Kenia", "AGID", "KEN")
        SelectOne(Ctl(Of ListView)(frm, "LstLinking"), "Kenya", "7", "KEN001")
        Assert.ThrowsAny(Of Exception)(Sub() CallPrivate(frm, "BtnApply_Click", frm, EventArgs.Empty))
        Assert.Equal(1, clsImpMapping.mdtbMappedArea.Rows.Count)
    End Sub

    ''' <summary>The import of a source database begins with opening it on Jet.</summary>
    <Fact>
    Public Sub ImportDataAndNotes_UpToJet()
        AppGeneral.gbExcelorMDB = True
        Dim sSrc As String = LayoutRoot & "/Source.mdb"
        File.WriteAllText(sSrc, "not an Access file")
        AppGeneral.gsExcelfilePath = sSrc
        AppGeneral.gsExcelfilenames = "Source.mdb"
        AppGeneral.goIMP_QueriesSource = Nothing
        Dim frm As Form = AppGeneral.ArrayForms(7)
        Using oDriver As New UiDriver("OK")
            Dim ex As Exception = Record.Exception(Sub() CallPrivate(frm, "Savedata"))
            For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
        End Using
        Assert.NotNull(AppGeneral.goIMP_QueriesSource)
    End Sub

    ''' <summary>Finish asks for the database name in the main window's savetplFile, then logs and compacts (Jet).</summary>
    <Fact>
    Public Sub SaveImportedDatabase_UpToJet()
        AppGeneral.gsIMP_Filename = "Target.mdb"
        AppGeneral.gbIMP_SelectedDatabase = True
        Dim sOut As String = LayoutRoot & "/Imported.mdb"
        Dim frm As Form = AppGeneral.ArrayForms(8)
        Using oDriver As New UiDriver("OK", ChooseFile(sOut))
            Dim ex As Exception = Record.Exception(Sub() CallPrivate(frm, "uc_DI5_NavigationBar1_DINav_Finish_Clicked"))
        End Using
        Assert.Equal(sOut, AppGeneral.goFrmMain.savetplFile.FileName)
        Assert.Equal("Microsoft Access(*.mdb)|*.mdb", AppGeneral.goFrmMain.savetplFile.Filter)
    End Sub

    ''' <summary>The toolbar's Save copies the mapping file to the chosen .xml.</summary>
    <Fact>
    Public Sub SaveMappingFile()
        clsImpMapping.InsertUNIT_Mapping("Percent", "gid-p", "", "Pct")
        clsImpMapping.CreateIMPMappingXMLFile(AppGeneral.gsIMPMappingFile)
        Dim sOut As String = LayoutRoot & "/MyMapping.xml"
        Dim frm As Form = AppGeneral.ArrayForms(8)
        Using oDriver As New UiDriver("OK", ChooseFile(sOut))
            CallPrivate(frm, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 10)
        End Using
        Assert.True(File.Exists(sOut))
        Assert.Contains("Pct", File.ReadAllText(sOut))
    End Sub
End Class
