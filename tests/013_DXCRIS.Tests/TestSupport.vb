Imports System.Reflection

''' <summary>
''' What the tests share: the tool's folders laid out in a temporary directory and set up as Main
''' sets them, a CRIS XML file, and a helper that answers the program's dialogs.
''' </summary>
Friend Module TestSupport

    ''' <summary>
    ''' Base directory of the running tests. ResetProgram expects a bin and a dataadmin folder
    ''' directly under it.
    ''' </summary>
    Public ReadOnly Property OutputPath() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>
    ''' Fresh copies of the tool's bin folder (gsAppPath) and of the data-admin folder (gsDAAppPath),
    ''' then what Main does before Application.Run: the paths, the steps, DevInfo to CRIS and frmMain.
    ''' </summary>
    Public Sub ResetProgram()
        ' The "N" format gives the GUID as 32 hex digits with no hyphens, so each call gets its
        ' own root and the files one test writes can't reach another. The copies are not deleted
        ' here.
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), "dx013_" & Guid.NewGuid.ToString("N"))
        ' Directory.GetFiles throws if the source folder is missing, so a missing bin or dataadmin
        ' folder fails the reset before any global path is set.
        CopyFolder(Path.Combine(OutputPath, "bin"), Path.Combine(sRoot, "bin"))
        CopyFolder(Path.Combine(OutputPath, "dataadmin"), Path.Combine(sRoot, "dataadmin"))
        gsAppPath = sRoot
        gsAppTemplate = sRoot & "/bin/template"
        gsDAAppPath = sRoot & "/dataadmin"
        ' The folder name comes from the current time's text passed through MakeValidFileName. It
        ' sits under this call's own dataadmin copy, so two resets in the same second still get
        ' different folders.
        gsTempPath = gsDAAppPath & "/temp/" & MakeValidFileName(DateTime.Now.ToString)
        gsTemplateFile = gsDAAppPath & "/bin/templates/DataEntry.xls"
        ' Slot i holds step i+1, so the seven step forms sit in gArrForms(0) through gArrForms(6).
        gArrForms(0) = New frmStep1
        gArrForms(1) = New frmStep2
        gArrForms(2) = New frmStep3
        gArrForms(3) = New frmStep4
        gArrForms(4) = New frmStep5
        gArrForms(5) = New frmStep6
        gArrForms(6) = New frmStep7
        goProcess = DXCris.Load(True)
        gofrmMain = New frmMain
    End Sub

    ''' <summary>
    ''' Copies depth first. CreateDirectory runs before the files are copied, so empty folders are
    ''' reproduced too. File.Copy does not overwrite, which the fresh GUID root never needs.
    ''' </summary>
    Private Sub CopyFolder(ByVal sFrom As String, ByVal sTo As String)
        Directory.CreateDirectory(sTo)
        For Each sFile As String In Directory.GetFiles(sFrom)
            File.Copy(sFile, Path.Combine(sTo, Path.GetFileName(sFile)))
        Next
        For Each sDir As String In Directory.GetDirectories(sFrom)
            CopyFolder(sDir, Path.Combine(sTo, Path.GetFileName(sDir)))
        Next
    End Sub

    ''' <summary>
    ''' Sets a field that the program fills from MS Access (the open database, its prefix, the area
    ''' tables read from mapped.mdb), which this machine cannot open.
    ''' </summary>
    Public Sub SetField(ByVal oObject As Object, ByVal sName As String, ByVal oValue As Object)
        Dim oType As Type = oObject.GetType
        ' GetField with NonPublic does not return private fields declared on a base class, so the
        ' loop climbs BaseType until a type declares sName. If no type declares it, oType becomes
        ' Nothing past Object and the next GetField throws.
        Do Until oType.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing
            oType = oType.BaseType
        Loop
        ' The lookup is repeated on the type that declares the field.
        oType.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oObject, oValue)
    End Sub

    ''' <summary>
    ''' Columns.Add(name) makes String columns, so NewTable("Id,Name", {1, "a"}) stores "1" and "a".
    ''' Names are not trimmed, so "Id, Name" makes a column " Name". A row with more values than
    ''' columns makes Rows.Add throw. A row with fewer values leaves the rest empty.
    ''' </summary>
    Public Function NewTable(ByVal sColumns As String, ByVal ParamArray oRows()() As Object) As DataTable
        Dim oTable As New DataTable
        For Each sColumn As String In sColumns.Split(","c)
            oTable.Columns.Add(sColumn)
        Next
        For Each oRow As Object() In oRows
            oTable.Rows.Add(oRow)
        Next
        Return oTable
    End Function

    ''' <summary>
    ''' A CRIS XML file with one source, two time periods, two geocodes, one unit, two subgroups and
    ''' two indicators, the first with two data values.
    ''' </summary>
    Public Function WriteCrisFile(ByVal sFolder As String, ByVal sName As String) As String
        Directory.CreateDirectory(sFolder)
        Dim sFile As String = Path.Combine(sFolder, sName)
        ' Each data element points at the header sections by key. The first value, 6.1, uses time
        ' key 1, SRC-1, GC-KE, U-PCT and S-F. The second, 5.2, uses time key 2, GC-NB and S-M.
        ' IND-ART has no data and no description.
        File.WriteAllText(sFile, _
            "<?xml version=""1.0"" encoding=""utf-8""?>" & _
            "<aidsSchema xmlns=""http://www.unaids.org/ns/indicators"" xmlns:di=""http://www.devinfo.org/dataexchange/xmlns"" schemaVersion=""2.0"">" & _
            "<timePeriods><timePeriod key=""1"" periodicity=""Year"">2005</timePeriod><timePeriod key=""2"" periodicity=""Year"">2006</timePeriod></timePeriods>" & _
            "<sources><source key=""SRC-1""><org lang=""fr"">Enquête</org><org lang=""en"">National Survey</org></source></sources>" & _
            "<geoCodes><geoCode key=""GC-KE""><name lang=""en"">Kenya</name><di:geoCode-ext AreaId=""KEN""/></geoCode>" & _
            "<geoCode key=""GC-NB""><name lang=""en"">Nairobi</name><di:geoCode-ext AreaId=""KEN001""/></geoCode></geoCodes>" & _
            "<dimensions><simpleDim name=""Units""><name lang=""en"">Units</name><item key=""U-PCT""><value lang=""en"">Percent</value></item></simpleDim>" & _
            "<simpleDim name=""Subpops""><name lang=""en"">Subpops</name><item key=""S-F""><value lang=""en"">Female</value></item><item key=""S-M""><value lang=""en"">Male</value></item></simpleDim></dimensions>" & _
            "<indicators><indicator><definition key=""IND-HIV""><name lang=""en"">HIV prevalence</name><description lang=""en"">Adults &amp;amp; youth</description><type>Percent</type></definition>" & _
            "<data><value>6.1</value><timePeriod-key>1</timePeriod-key><source-key>SRC-1</source-key><geoCode-key>GC-KE</geoCode-key><simpleDim name=""Units"" item-key=""U-PCT""/><simpleDim name=""Subpops"" item-key=""S-F""/></data>" & _
            "<data><value>5.2</value><timePeriod-key>2</timePeriod-key><source-key>SRC-1</source-key><geoCode-key>GC-NB</geoCode-key><simpleDim name=""Units"" item-key=""U-PCT""/><simpleDim name=""Subpops"" item-key=""S-M""/></data></indicator>" & _
            "<indicator><definition key=""IND-ART""><name lang=""en"">ART coverage</name><type>Percent</type></definition></indicator></indicators></aidsSchema>")
        Return sFile
    End Function

    ''' <summary>Lets queued window messages run until the condition holds (at most 30 s).</summary>
    Public Sub WaitFor(ByVal fCondition As Func(Of Boolean))
        ' On timeout the loop just ends without raising an error, so the caller must check the
        ' condition again itself.
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(30)
        Do Until fCondition() OrElse DateTime.Now > dtEnd
            ' DoEvents runs queued messages on this thread, which lets WinForms timers such as
            ' DialogAnswer's fire while the test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Function NavButton(ByVal sText As String) As Button
        ' Only direct child buttons of ucNavigation are searched, and the text must match exactly.
        ' First throws InvalidOperationException when no button matches.
        Return gofrmMain.ucNavigation.Controls.OfType(Of Button)().First(Function(b) b.Text = sText)
    End Function
End Module

''' <summary>
''' While it lives, answers every message box with the named button ("Yes", "No", "OK"), keeping
''' the texts shown, and answers a file or folder dialog with sPath.
''' </summary>
Friend Class DialogAnswer
    Implements IDisposable

    ''' <summary>
    ''' The texts of the answered message boxes, in the order they were answered.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' A WinForms timer ticks only while messages are being processed on its thread. A modal
    ''' dialog's own loop processes them, so the ticks still arrive while the program is blocked
    ''' showing a box.
    ''' </summary>
    Private WithEvents moTimer As New Timer
    Private msButton As String
    Private msPath As String

    Public Sub New(ByVal sButton As String, Optional ByVal sPath As String = "")
        msButton = sButton
        msPath = sPath
        ' The timer checks the open forms every 100 ms.
        moTimer.Interval = 100
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        ' ToList takes a snapshot first, because clicking a button closes forms and would change
        ' OpenForms while it is being enumerated.
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Hidden forms, such as step forms not on screen, are left alone.
            If Not oForm.Visible Then Continue For
            If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                ' The text is read from the first TextBox among the form's direct controls. This
                ' throws if the box has none.
                Messages.Add(oForm.Controls.OfType(Of TextBox)().First().Text)
                ' The search for "btn" plus the answer, for example "btnNo", includes nested
                ' controls. When no such button exists the form's AcceptButton is clicked instead.
                ' If that is also Nothing, the call throws.
                Dim oButtons As Control() = oForm.Controls.Find("btn" & msButton, True)
                CType(If(oButtons.Length > 0, oButtons(0), oForm.AcceptButton), Button).PerformClick()
            ElseIf oForm.GetType.Name = "DialogForm" Then
                ' Mono's file and folder dialogs are forms that know their dialog as "owner".
                Dim oDialog As Object = oForm.GetType.GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oForm)
                ' For a file dialog, the name goes into its file-name combo and the open/save
                ' button is clicked, as a user would. Any other owner is treated as a folder
                ' dialog, and the cast throws for anything else.
                If TypeOf oDialog Is FileDialog Then
                    DialogControl(Of ComboBox)(oDialog, "fileNameComboBox").Text = msPath
                    DialogControl(Of Button)(oDialog, "openSaveButton").PerformClick()
                Else
                    CType(oDialog, FolderBrowserDialog).SelectedPath = msPath
                    ' Setting DialogResult on a modally shown form closes it with OK.
                    oForm.DialogResult = DialogResult.OK
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The private field is looked up on FileDialog itself, the type that declares it, so the same
    ''' lookup serves both open and save dialogs.
    ''' </summary>
    Private Function DialogControl(Of T)(ByVal oDialog As Object, ByVal sField As String) As T
        Return CType(GetType(FileDialog).GetField(sField, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oDialog), T)
    End Function

    ''' <summary>
    ''' Once disposed, nothing answers dialogs any more, so a dialog opened afterwards stays open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class

''' <summary>
''' A DevInfo dataset (prefix UT, English) in a database of its own on this machine's MariaDB
''' (127.0.0.1, devinfo/devinfo): one source, two areas, one indicator with one data value.
''' </summary>
Friend Class DevInfoDataset
    Implements IDisposable

    ''' <summary>
    ''' The process id keeps test processes running at the same time apart. Within one process every
    ''' instance uses the same name, so New first drops any database left under it.
    ''' </summary>
    Private ReadOnly msName As String = "dx013_tests_" & Process.GetCurrentProcess().Id

    Public Sub New()
        ' The statements run on the server's "mysql" database, because the test database doesn't
        ' exist yet when it is created or after it is dropped.
        Using oServer As DI5_DB.DataBase = Connect("mysql")
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & msName)
            oServer.ExecuteNonQuery("CREATE DATABASE " & msName)
        End Using
        Using oDb As DI5_DB.DataBase = Open()
            ' Every table carries the UT_ prefix, and language-dependent ones end in _en, matching
            ' the single language row. The one data row joins IUSNId 1 (HIV prevalence, Percent,
            ' Female), time 1, area 2 (Kenya, child of World) and source 1, the classification row
            ' of type SR.
            For Each sSql As String In New String() { _
                "CREATE TABLE UT_Language (Language_NId INT, Language_Name VARCHAR(50), Language_Code VARCHAR(10), Language_Default BOOL)", _
                "INSERT INTO UT_Language VALUES (1, 'English', 'en', 1)", _
                "CREATE TABLE UT_timeperiod (TimePeriod_NId INT, TimePeriod VARCHAR(20))", _
                "INSERT INTO UT_timeperiod VALUES (1, '2004-2006')", _
                "CREATE TABLE UT_Indicator_Classifications_en (IC_NId INT, IC_Parent_NId INT, IC_GId VARCHAR(60), IC_Name VARCHAR(100), IC_Type VARCHAR(4), IC_Global BOOL)", _
                "INSERT INTO UT_Indicator_Classifications_en VALUES (1, -1, 'SRC-DHS', 'DHS 2006', 'SR', 0)", _
                "CREATE TABLE UT_Area_Level_en (Level_NId INT, Area_Level VARCHAR(50))", _
                "INSERT INTO UT_Area_Level_en VALUES (1, 'Country')", _
                "CREATE TABLE UT_Area_en (Area_NId INT, Area_Parent_NId INT, Area_ID VARCHAR(20), Area_Name VARCHAR(100), Area_GId VARCHAR(60), Area_Level INT, Area_Map VARCHAR(50), Area_Global BOOL)", _
                "INSERT INTO UT_Area_en VALUES (1, -1, 'WLD', 'World', 'G-WLD', 1, '', 1), (2, 1, 'KEN', 'Kenya', 'G-KEN', 2, 'ken.shp', 0)", _
                "CREATE TABLE UT_Unit_en (Unit_NId INT, Unit_Name VARCHAR(50), Unit_GId VARCHAR(60), Unit_Global BOOL)", _
                "INSERT INTO UT_Unit_en VALUES (1, 'Percent', 'U-PCT', 1)", _
                "CREATE TABLE UT_Subgroup_Vals_en (Subgroup_Val_NId INT, Subgroup_Val VARCHAR(50), Subgroup_Val_GId VARCHAR(60), Subgroup_Val_Global BOOL)", _
                "INSERT INTO UT_Subgroup_Vals_en VALUES (1, 'Female', 'S-F', 1)", _
                "CREATE TABLE UT_Indicator_en (Indicator_NId INT, Indicator_Name VARCHAR(100), Indicator_GId VARCHAR(60), Indicator_Info TEXT, Indicator_Global BOOL)", _
                "INSERT INTO UT_Indicator_en VALUES (1, 'HIV prevalence', 'IND-HIV', 'Adults & youth', 1)", _
                "CREATE TABLE UT_Indicator_Unit_Subgroup (IUSNId INT, Indicator_NId INT, Unit_NId INT, Subgroup_Val_NId INT)", _
                "INSERT INTO UT_Indicator_Unit_Subgroup VALUES (1, 1, 1, 1)", _
                "CREATE TABLE UT_Data (Data_NId INT, IUSNId INT, TimePeriod_NId INT, Area_NId INT, Data_Value DOUBLE, Source_NId INT)", _
                "INSERT INTO UT_Data VALUES (1, 1, 1, 2, 6.1, 1)", _
                "CREATE VIEW UT_DATA AS SELECT * FROM UT_Data"}
                ' The statements run one by one in array order, so each table exists before its
                ' insert and UT_Data exists before the view that reads it.
                oDb.ExecuteNonQuery(sSql)
            Next
        End Using
    End Sub

    Private Function Connect(ByVal sDatabase As String) As DI5_DB.DataBase
        Return New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, sDatabase, "devinfo", "127.0.0.1", "devinfo")
    End Function

    Public Function Open() As DI5_DB.DataBase
        Return Connect(msName)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' IF EXISTS makes a second Dispose, or a database already gone, harmless.
        Using oServer As DI5_DB.DataBase = Connect("mysql")
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & msName)
        End Using
    End Sub
End Class
