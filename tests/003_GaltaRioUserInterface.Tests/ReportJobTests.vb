Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' A MariaDB dataset UT_ in English on the lib.Data.Tests table set: two IUS with a range, data in
''' and out of range, and an indicator name misspelt.
''' </summary>
Public Class ReportDb
    Inherits DataAdminDb

    ''' <summary>Makes the tables and their rows anew (a test may change them) and opens the dataset.</summary>
    Public Function Made() As DI5_DB.DataBase
        Dim oDB As DI5_DB.DataBase = Open()
        DevInfoTables.Create(oDB)
        For Each sSql As String In {
            "INSERT INTO UT_Indicator_en (Indicator_NId, Indicator_Name) VALUES (1, 'Helth workers'), (2, 'Population')",
            "INSERT INTO UT_Unit_en (Unit_NId, Unit_Name) VALUES (1, 'Percent')",
            "INSERT INTO UT_Subgroup_Vals_en (Subgroup_Val_NId, Subgroup_Val) VALUES (1, 'Total')",
            "INSERT INTO UT_Indicator_Unit_Subgroup (IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId, Min_Value, Max_Value) VALUES (1, 1, 1, 1, 0, 100), (2, 2, 1, 1, 0, 0)",
            "INSERT INTO UT_TimePeriod (TimePeriod_NId, TimePeriod) VALUES (1, '2005'), (2, '2006')",
            "INSERT INTO UT_Area_en (Area_NId, Area_ID, Area_Name) VALUES (1, 'AFR', 'Africa'), (2, 'ASI', 'Asia')",
            "INSERT INTO UT_Indicator_Classifications_en (IC_NId, IC_Name) VALUES (1, 'Survey_2005')",
            "INSERT INTO UT_Data (Data_NId, IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value) VALUES (1, 1, 1, 1, 1, '45'), (2, 1, 1, 2, 1, '120.5'), (3, 1, 2, 1, 1, '-3'), (4, 2, 1, 1, 1, '5000')"}
            oDB.ExecuteNonQuery(sSql)
        Next
        Return oDB
    End Function
End Class

''' <summary>
''' One test per job of the Reports, Recommended Sources and Spell Checker modules, each opened from
''' its task-box link. MS Access is not here: the Access steps run up to the Jet call; the range
''' check and the spell check of table text run on a MariaDB dataset made here.
''' </summary>
<Collection("DataAdmin")>
Public Class ReportJobTests
    Implements IClassFixture(Of ReportDb), IDisposable
    Private ReadOnly mo As DataAdmin2
    Private ReadOnly moDb As ReportDb

    Private ReadOnly msPref As String

    Public Sub New(ByVal oApp As DataAdmin2, ByVal oDb As ReportDb)
        mo = oApp
        moDb = oDb
        msPref = File.ReadAllText(mo.AppDir & "/pref.xml")
    End Sub

    ''' <summary>Closes the tabs the job opened and puts back the folder lists of pref.xml, so the shared main window is as it was.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim oTimer As Threading.Timer = AnswerDialogs(New List(Of String))
        mo.CloseTabs()
        For Each oForm As Form In mo.Main.MdiChildren.Where(Function(f) f.Name <> "frmHome").ToList()
            oForm.Dispose()
        Next
        File.WriteAllText(mo.AppDir & "/pref.xml", msPref)
        oTimer.Dispose()
    End Sub

    Private Function Step1(ByVal sLink As String, ByVal sForm As String) As Form
        DataAdmin2.Invoke(mo.Main, sLink, Nothing, Nothing)
        Dim oForm As Form = mo.Main.MdiChildren.First(Function(f) f.Name = sForm)
        ' The step fills its folder list when activated; that is done before the test picks a folder.
        oForm.Activate()
        For i As Integer = 1 To 5 : Application.DoEvents() : Next
        Return oForm
    End Function

    ''' <summary>The folder of the made databases, with a file named like a database (it is no Access file).</summary>
    Private Function MadeFolder(ByVal sFile As String) As String
        Dim sDir As String = Path.Combine(mo.AppDir, "databases")
        Directory.CreateDirectory(sDir)
        File.WriteAllText(Path.Combine(sDir, sFile), "target bytes")
        Return sDir
    End Function

    Private Shared Sub Choose(ByVal oForm As Form, ByVal sCombo As String, ByVal sList As String, ByVal sFolder As String, ByVal sItem As String)
        Dim oCombo As ComboBox = CType(DataAdmin2.Member(oForm, sCombo), ComboBox)
        oCombo.Items.Insert(0, sFolder)
        oCombo.SelectedIndex = 0
        ' The folder may have been listed already, before the file was made: it is listed again.
        CType(DataAdmin2.Member(oForm, sList), DI5_SelectionList.DI5_SelectionList).diprop_Address = sFolder
        CType(DataAdmin2.Member(oForm, sList), DI5_SelectionList.DI5_SelectionList).diprop_SetSelectedItems = sItem
    End Sub

    ''' <summary>
    ''' Answers every dialog the job opens until stopped: message boxes (texts kept in the list),
    ''' the save dialog (given sSaveAs) and the spelling dialog (Health, else the first suggestion;
    ''' Change). It looks from a thread of its own, since the test's thread waits in the dialog,
    ''' and acts on the dialog's thread.
    ''' </summary>
    Private Function AnswerDialogs(ByVal oTexts As List(Of String), Optional ByVal sSaveAs As String = "") As Threading.Timer
        Dim oDone As New Dictionary(Of Form, Date)
        Dim oSave As SaveFileDialog = CType(DataAdmin2.Member(mo.Main, "savetplFile"), SaveFileDialog)
        Return New Threading.Timer(
            Sub(state)
                SyncLock oDone
                    Dim oForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
                    Dim oDlg As Form = CType(DataAdmin2.Member(oSave, "form"), Form)
                    If sSaveAs <> "" AndAlso oDlg IsNot Nothing Then oForms.Add(oDlg)
                    For Each oForm As Form In oForms
                        ' A dialog still open 3 s after its answer (the click came before it was ready) is answered again.
                        If oForm.IsDisposed OrElse Not oForm.Visible OrElse (oDone.ContainsKey(oForm) AndAlso (Date.Now - oDone(oForm)).TotalSeconds < 3) Then Continue For
                        Dim oAct As Action = Nothing
                        If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                            oAct = Sub()
                                       oTexts.Add(String.Join(" ", DataAdmin2.AllControls(oForm).Select(Function(c) c.Text)))
                                       CType(DataAdmin2.AllControls(oForm).First(Function(c) c.Name = "btnOK" OrElse c.Name = "btnYes"), Button).PerformClick()
                                   End Sub
                        ElseIf oForm.GetType().Name = "frmWordSpellChecker" Then
                            oAct = Sub()
                                       Dim oList As ListBox = CType(DataAdmin2.Member(oForm, "lstBxSuggestion"), ListBox)
                                       oList.SelectedIndex = Math.Max(oList.Items.IndexOf("Health"), Math.Min(0, oList.Items.Count - 1))
                                       CType(DataAdmin2.Member(oForm, "cmdChange"), Button).PerformClick()
                                   End Sub
                        ElseIf oForm.GetType().Name = "MessageBoxForm" Then
                            oAct = Sub()
                                       oTexts.Add(oForm.Text)
                                       oForm.Close()
                                   End Sub
                        ElseIf oForm Is oDlg Then
                            oAct = Sub()
                                       CType(DataAdmin2.Member(oSave, "fileNameComboBox"), ComboBox).Text = sSaveAs
                                       CType(DataAdmin2.Member(oSave, "openSaveButton"), Button).PerformClick()
                                   End Sub
                        End If
                        If oAct IsNot Nothing Then
                            oDone(oForm) = Date.Now
                            oForm.BeginInvoke(oAct)
                        End If
                    Next
                End SyncLock
            End Sub, Nothing, 300, 150)
    End Function

    <Fact>
    Public Sub SummaryReportRunsUpToTheJetCall()
        Dim oTexts As New List(Of String)
        Dim oTimer As Threading.Timer = AnswerDialogs(oTexts)
        Dim oForm As Form = Step1("lnkDBSummaryReport_LinkClicked", "frmDSR_DataSummaryReport")
        Choose(oForm, "cmbFile", "DI5_SelectionList", MadeFolder("Health.mdb"), "Health.mdb")
        Dim bDone As Boolean = CBool(DataAdmin2.Invoke(oForm, "createDataSummaryReport"))
        oTimer.Dispose()
        Assert.False(bDone)
        Assert.Contains(oTexts, Function(s) s.Contains("OleDb") OrElse s.Contains("NotImplemented") OrElse s.Contains("Jet"))
    End Sub

    <Fact>
    Public Sub RangeCheckReportListsTheValuesOutsideTheirRangeInAnExcelFile()
        moDb.Made().Dispose()
        Dim sXls As String = Path.Combine(mo.AppDir, "RangeCheck.xls")
        Dim oTexts As New List(Of String)
        Dim oTimer As Threading.Timer = AnswerDialogs(oTexts, sXls)
        Dim oForm As Form = Step1("LinkLabel11_LinkClicked", "frmDRC_RangeCheckReport")
        moDb.SelectIn(CType(DataAdmin2.G("goUserSelection_DRC"), GaltaRio.UserInterface.Queries.UserSelections))
        CType(DataAdmin2.Member(oForm, "DI5_SelectionList"), DI5_SelectionList.DI5_SelectionList).diprop_SetSelectedItems = moDb.Name
        Dim bDone As Boolean = CBool(DataAdmin2.Invoke(oForm, "createExcel_RC_Report"))
        oTimer.Dispose()
        Assert.True(bDone, String.Join("|", oTexts))

        Using oStream As New FileStream(sXls, FileMode.Open, FileAccess.Read)
            Dim oSheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(oStream).GetSheet("Range Check")
            Dim Cell As Func(Of Integer, Integer, String) = Function(r, c) If(oSheet.GetRow(r - 1)?.GetCell(c - 1)?.ToString, "")
            Assert.Equal("Data Range Check Report", Cell(1, 1))
            Assert.Equal("Helth workers", Cell(6, 2))
            Assert.Equal("100", Cell(10, 2))
            Assert.Equal("Data Value", Cell(11, 4))
            Assert.Equal({"120.5", "-3"}, {Cell(12, 4), Cell(13, 4)})
            Assert.Equal("", Cell(14, 4))
            Assert.Equal("", Cell(15, 1))
        End Using
    End Sub

    <Fact>
    Public Sub ComparisonCopiesTheTargetAndRunsUpToTheJetCall()
        Dim oTexts As New List(Of String)
        Dim oTimer As Threading.Timer = AnswerDialogs(oTexts)
        Dim oRef As Form = Step1("lnkDCR_LinkClicked", "frmDCR_ReferenceDB")
        Dim sFolder As String = MadeFolder("Target.mdb")
        Choose(oRef, "cmbFilePath", "DI5_SelectionList", sFolder, "Target.mdb")
        DataAdmin2.Invoke(oRef, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oTarget As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDCR_TargetDB")
        Choose(oTarget, "cmbFilePath", "DI5_SelectionList", sFolder, "Target.mdb")
        DataAdmin2.Invoke(oTarget, "GenerateReport")
        oTimer.Dispose()
        Assert.Equal("target bytes", File.ReadAllText(CStr(DataAdmin2.G("gDCR_TempDatabasePath"))))
        Assert.Contains(oTexts, Function(s) s.Contains("OleDb") OrElse s.Contains("NotImplemented") OrElse s.Contains("Jet"))
    End Sub

    <Fact>
    Public Sub RecommendedSourcesCopyTheDatabaseAndRunUpToTheJetCall()
        Dim oTexts As New List(Of String)
        Dim oTimer As Threading.Timer = AnswerDialogs(oTexts)
        Dim oForm As Form = Step1("lnkREC_SRC_LinkClicked", "frmREC_SRC_SelectDB")
        Choose(oForm, "cmbFilePath", "DI5_SelectionList", MadeFolder("Sources.mdb"), "Sources.mdb")
        Dim oError As Exception = Record.Exception(Sub() DataAdmin2.Invoke(oForm, "ConnectDatabase"))
        oTimer.Dispose()
        Assert.Equal("target bytes", File.ReadAllText(CStr(DataAdmin2.G("gREC_SRC_TempDatabasePath"))))
        Assert.Contains("OleDb", oError.ToString())
    End Sub

    <Fact>
    Public Sub SpellCheckOfTheTablesWritesTheChosenWordBack()
        Dim oTexts As New List(Of String)
        Dim oTimer As Threading.Timer = AnswerDialogs(oTexts)
        Step1("LnkSPL_LinkClicked", "frmSPL_SelectDatabase")
        Dim oDB As DI5_DB.DataBase = moDb.Made()
        Dim oQueries As DI5_DAQuery.Queries = DevInfoTables.NewQueries()
        DataAdmin2.SetG("goSPL_SrcDB", oDB)
        Dim oChecker As Object = Activator.CreateInstance(DataAdmin2.T("WordSpellChecker"), oDB, New Microsoft.Office.Interop.Word.ApplicationClass, oQueries)
        oDB.ExecuteNonQuery("DELETE FROM UT_Indicator_en WHERE Indicator_NId = 2")
        oChecker.StartSpellChecker("Indicator")
        oTimer.Dispose()
        Assert.Equal("Health workers", oDB.ExecuteScalar("SELECT Indicator_Name FROM UT_Indicator_en WHERE Indicator_NId = 1"))
        Assert.Contains("Spell Checker", oTexts)
        oDB.Dispose()
    End Sub
End Class
