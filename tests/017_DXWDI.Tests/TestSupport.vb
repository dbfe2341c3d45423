Imports System.Reflection
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tool laid out as installed in a temporary folder (exe folder with bin/, the data-admin
''' folder, a folder of WDI workbooks and one with a DevInfo database file), started the way its
''' Main starts it.
''' </summary>
Friend Module TestSupport

    Public Root As String
    ''' <summary>Answers every message box of a test (OK unless the test names another button).</summary>
    Public Answers As DialogAnswer
    Public WdiFolder As String
    Public DataFolder As String

    ''' <summary>
    ''' A fresh layout whose DX_Pref.xml lists the workbook folder and whose pref.xml lists the
    ''' database folder, then Main's start: settings, the step forms and the main window (step 1).
    ''' </summary>
    Public Sub StartProgram()
        Dim sOutput As String = AppDomain.CurrentDomain.BaseDirectory
        Root = Path.Combine(Path.GetTempPath(), "dx017_" & Guid.NewGuid.ToString("N"))
        WdiFolder = Path.Combine(Root, "wdi")
        DataFolder = Path.Combine(Root, "data")
        CopyFolder(Path.Combine(sOutput, "bin"), Path.Combine(Root, "bin"))
        CopyFolder(Path.Combine(sOutput, "dataadmin"), Path.Combine(Root, "dataadmin"))
        Directory.CreateDirectory(WdiFolder)
        Directory.CreateDirectory(DataFolder)
        MakeWorkbook(Path.Combine(WdiFolder, "wdi.xls"))
        File.WriteAllText(Path.Combine(WdiFolder, "readme.txt"), "")
        File.WriteAllText(Path.Combine(DataFolder, "survey.mdb"), "Access database")
        SetPref(Path.Combine(Root, "bin/DX_Pref.xml"), "mru_dx_wdi", WdiFolder)
        SetPref(Path.Combine(Root, "dataadmin/pref.xml"), "mru_databases", DataFolder)

        gsAppPath = Root
        gsTempFldrPath = Root & "/bin/temp/"
        gsWDI_XMLFldrpath = Root & "/bin/WDI"
        gsWDI_XMLFilepath = ""
        gsDAAppPath = Path.Combine(Root, "dataadmin")
        gsAppLng = "DI_English [en]"
        gsAppLngCode = "en"
        gsFldrLanguages = gsDAAppPath & "/Language/"
        gsWDIFiles = ""
        gsWDIFldrPath = ""
        gsMainDatabaseFile = ""
        gbFileChanged = True
        gbMainDBChanged = True
        gbLoadArea = True
        giCurrentFormIndex = 0
        goDE_DB = Nothing
        goStatusBar = New ProgressStatus
        Answers = New DialogAnswer("OK")
        CallShared(GetType(clsMapping), "ClearWDIMappedTbls")

        LoadSystemFile()
        LoadPrefrences()
        Directory.CreateDirectory(gsTempFldrPath)
        goFrmMain = New frmMain
        CallShared(GetType(frmMain).Assembly.GetType("DX_WDI.AppGeneral"), "LoadForms")
        goFrmMain.Show()
        Pump()
    End Sub

    Public Sub StopProgram()
        Answers.Dispose()
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            oForm.Hide()
        Next
        If goDE_DB IsNot Nothing Then goDE_DB.Dispose()
        goDE_DB = Nothing
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub

    Public ReadOnly Property Step1() As frmSelectWDI
        Get
            Return CType(goarrForms(0), frmSelectWDI)
        End Get
    End Property

    Public ReadOnly Property Step2() As frmSelectTemplate
        Get
            Return CType(goarrForms(1), frmSelectTemplate)
        End Get
    End Property

    Public ReadOnly Property Step3() As frmSeriesMapping
        Get
            Return CType(goarrForms(2), frmSeriesMapping)
        End Get
    End Property

    Public ReadOnly Property Step4() As frmAreaMapping
        Get
            Return CType(goarrForms(3), frmAreaMapping)
        End Get
    End Property

    Public ReadOnly Property Step5() As frmSource
        Get
            Return CType(goarrForms(4), frmSource)
        End Get
    End Property

    ''' <summary>
    ''' A WDI workbook: sheet 1 holds series code, series name, country code, country name and one
    ''' column per year, with the "Source:" line below; sheet 2 holds the notes.
    ''' </summary>
    Public Sub MakeWorkbook(ByVal sFile As String)
        Dim oBook As New HSSFWorkbook
        Dim oData As ISheet = oBook.CreateSheet("Data")
        AddRow(oData, 0, "Series Code", "Series Name", "Country Code", "Country Name", 2000.0, 2001.0)
        AddRow(oData, 1, "SP.POP.TOTL", "Population, total", "AFG", "Afghanistan", 20000.0, 21000.0)
        AddRow(oData, 2, "SP.POP.TOTL", "Population, total", "ALB", "Albania", 3000.0, "..")
        AddRow(oData, 3, "SP.URB.TOTL", "Urban population", "AFG", "Afghanistan", 5000.0, 5200.0)
        AddRow(oData, 5, "Source: World Development Indicators")
        Dim oNotes As ISheet = oBook.CreateSheet("Notes")
        AddRow(oNotes, 0, "Series Code", "Country Code", "Year", "Footnote")
        AddRow(oNotes, 1, "SP.POP.TOTL", "AFG", 2000.0, "Census estimate")
        Using oStream As New FileStream(sFile, FileMode.Create)
            oBook.Write(oStream)
        End Using
    End Sub

    Private Sub AddRow(ByVal oSheet As ISheet, ByVal iRow As Integer, ByVal ParamArray oValues() As Object)
        Dim oRow As IRow = oSheet.CreateRow(iRow)
        For i As Integer = 0 To oValues.Length - 1
            If TypeOf oValues(i) Is Double Then
                oRow.CreateCell(i).SetCellValue(CDbl(oValues(i)))
            Else
                oRow.CreateCell(i).SetCellValue(CStr(oValues(i)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The DevInfo dataset UT (English) on MariaDB: two indicator/unit/subgroup combinations and
    ''' two areas, one of them with the workbook's country code as its Area_ID.
    ''' </summary>
    Public Sub OpenDataset(ByVal oFixture As MariaDbFixture)
        goDE_DB = oFixture.Open()
        DevInfoTables.Create(goDE_DB)
        For Each sSql As String In New String() {
            "INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('WDI', 'UT_', 1)",
            "INSERT INTO UT_Language (Language_Name, Language_Code, Language_Default) VALUES ('DI_English [en]', 'en', 1)",
            "INSERT INTO UT_Indicator_en (Indicator_NId, Indicator_Name, Indicator_GId, Indicator_Global) VALUES (1, 'Population', 'POP', 1), (2, 'Urban population', 'URB', 0)",
            "INSERT INTO UT_Unit_en (Unit_NId, Unit_Name, Unit_GId, Unit_Global) VALUES (1, 'Number', 'NUM', 1)",
            "INSERT INTO UT_Subgroup_Vals_en (Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global) VALUES (1, 'Total', 'T', 1)",
            "INSERT INTO UT_Indicator_Unit_Subgroup (IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId) VALUES (1, 1, 1, 1), (2, 2, 1, 1)",
            "INSERT INTO UT_Area_en (Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, Area_Global) VALUES " &
                "(1, -1, 'AFG', 'Afghanistan', 'GAFG', 1, 0), (2, -1, 'ALB01', 'Albania', 'GALB', 1, 0)"}
            goDE_DB.ExecuteNonQuery(sSql)
        Next
        goDE_Queries = DevInfoTables.NewQueries()
    End Sub

    ''' <summary>
    ''' Steps 1 and 2 as the user leaves them (the workbook and survey.mdb), then step 3 shown and
    ''' loaded the way its activation loads it: ChangeDatabase copies the database and tries MS Access
    ''' (Jet, not here); the dataset the later steps read is then the one on MariaDB.
    ''' </summary>
    Public Sub LoadSeriesMapping(ByVal oFixture As MariaDbFixture)
        gsWDIFiles = "wdi.xls"
        gsWDIFldrPath = WdiFolder
        gsMainDatabaseFile = DataFolder & "/survey.mdb"
        gsWDI_XMLFilepath = gsWDI_XMLFldrpath & "/WDI_Mapping.xml"
        gbFileChanged = False
        gbMainDBChanged = False
        FindAndDisplayThisAppForm("frmSeriesMapping")
        Pump()
        gbFileChanged = True
        gbMainDBChanged = True
        ChangeDatabase()
        Pump()
        OpenDataset(oFixture)
        clsMapping.GetIUSAndAreaFrmDatabase()
        CallPrivate(Step3, "fillIUS")
        clsMapping.Import_XLS()
        clsMapping.fillSeriesName(Step3.cmbSeriesName)
        clsMapping.CheckAndCreateWDIFile(gsWDI_XMLFilepath)
        gbFileChanged = False
        gbMainDBChanged = False
        gbLoadArea = True
        Answers.Messages.Clear()
    End Sub

    ''' <summary>Maps "Population, total" to Population / Number / Total and goes on to step 4.</summary>
    Public Sub GoToAreaMapping(ByVal oFixture As MariaDbFixture)
        LoadSeriesMapping(oFixture)
        Step3.cmbSeriesName.SelectedIndex = Step3.cmbSeriesName.FindStringExact("Population, total")
        Step3.lvwIUS.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Population").Selected = True
        Step3.btnApply.PerformClick()
        ClickButton(Step3.ucDI5NavigationBar, "Next")
        Step4.Activate()
        Pump()
    End Sub

    ''' <summary>The mapping file as the steps wrote it.</summary>
    Public Function ReadMappingFile() As DataSet
        Dim oSet As New DataSet
        oSet.ReadXml(gsWDI_XMLFilepath, XmlReadMode.ReadSchema)
        Return oSet
    End Function

    ''' <summary>Types the name into Mono's file dialog (the dialog form's owner) and presses Save.</summary>
    Public Sub SaveAs(ByVal oDialogForm As Form, ByVal sFileName As String)
        Dim oDialog As FileDialog = Nothing
        Dim oType As Type = oDialogForm.GetType()
        Do While oDialog Is Nothing AndAlso oType IsNot Nothing
            For Each oField As FieldInfo In oType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                If TypeOf oField.GetValue(oDialogForm) Is FileDialog Then oDialog = CType(oField.GetValue(oDialogForm), FileDialog)
            Next
            oType = oType.BaseType
        Loop
        Dim oFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        CType(GetType(FileDialog).GetField("fileNameComboBox", oFlags).GetValue(oDialog), Control).Text = sFileName
        CType(GetType(FileDialog).GetField("openSaveButton", oFlags).GetValue(oDialog), Button).PerformClick()
    End Sub

    Public Function CallPrivate(ByVal oTarget As Object, ByVal sMethod As String, ByVal ParamArray args() As Object) As Object
        Try
            Return oTarget.GetType().GetMethod(sMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(oTarget, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function CallShared(ByVal oType As Type, ByVal sMethod As String, ByVal ParamArray args() As Object) As Object
        Try
            Return oType.GetMethod(sMethod, BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Nothing, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function SharedField(ByVal oType As Type, ByVal sField As String) As Object
        Return oType.GetField(sField, BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing)
    End Function

    ''' <summary>Clicks the button with that caption inside a control such as the navigation bar.</summary>
    Public Sub ClickButton(ByVal oParent As Control, ByVal sText As String)
        AllControls(oParent).OfType(Of Button)().First(Function(b) b.Text = sText).PerformClick()
        Pump()
    End Sub

    Public Function AllControls(ByVal oParent As Control) As IEnumerable(Of Control)
        Dim oAll As New List(Of Control)
        For Each oChild As Control In oParent.Controls
            oAll.Add(oChild)
            oAll.AddRange(AllControls(oChild))
        Next
        Return oAll
    End Function

    Public Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Private Sub SetPref(ByVal sFile As String, ByVal sSection As String, ByVal sFolder As String)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(sFile)
        oPref.SetIniValue(sSection, "mru1", sFolder)
        oPref.Save()
    End Sub

    Private Sub CopyFolder(ByVal sFrom As String, ByVal sTo As String)
        Directory.CreateDirectory(sTo)
        For Each sFile As String In Directory.GetFiles(sFrom)
            File.Copy(sFile, Path.Combine(sTo, Path.GetFileName(sFile)))
        Next
        For Each sDir As String In Directory.GetDirectories(sFrom)
            CopyFolder(sDir, Path.Combine(sTo, Path.GetFileName(sDir)))
        Next
    End Sub
End Module

''' <summary>
''' While it lives, answers the program's message boxes with the named button and hands every
''' other dialog that opens to its handler (by type name), keeping the message texts.
''' </summary>
Friend Class DialogAnswer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Button As String
    Private WithEvents moTimer As New Timer
    Private ReadOnly moHandlers As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly moHandled As New HashSet(Of Form)

    Public Sub New(ByVal sButton As String)
        Button = sButton
        moTimer.Interval = 100
        moTimer.Start()
    End Sub

    Public Function [On](ByVal sTypeName As String, ByVal oHandler As Action(Of Form)) As DialogAnswer
        moHandlers(sTypeName) = oHandler
        Return Me
    End Function

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not oForm.Visible OrElse moHandled.Contains(oForm) Then Continue For
            If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                moHandled.Add(oForm)
                Messages.Add(AllControls(oForm).OfType(Of TextBox)().First().Text)
                CType(oForm.Controls.Find("btn" & Button, True)(0), Button).PerformClick()
            ElseIf moHandlers.ContainsKey(oForm.GetType().Name) Then
                moHandled.Add(oForm)
                moHandlers(oForm.GetType().Name)(oForm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class
