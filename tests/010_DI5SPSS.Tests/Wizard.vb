Imports System.Reflection

''' <summary>
''' Runs the jobs in their order and Finish last: Finish ends the program (Application.Exit), after
''' which this Mono shows no new main window in the same process.
''' </summary>
Public Class FinishLast
    Implements Xunit.Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of TTestCase As Xunit.Abstractions.ITestCase)(ByVal testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) If(t.TestMethod.Method.Name.StartsWith("Finish_"), Integer.MaxValue, DirectCast(t.TestMethod.Method, Xunit.Abstractions.IReflectionMethodInfo).MethodInfo.MetadataToken))
    End Function
End Class

''' <summary>
''' Starts the tool as its Main does (data-admin folder, settings, main window, the three steps),
''' without the message loop, and drives its private handlers and modal dialogs.
''' </summary>
Friend Module Wizard

    Friend ReadOnly DataAdmin As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dataadmin")

    Friend Sub Start()
        If AppGeneral.goFrmMain IsNot Nothing AndAlso Not AppGeneral.goFrmMain.IsDisposed Then Exit Sub
        ' The tool's folder is the test output, where bin/DX_Pref.xml is laid out as installed.
        AppGeneral.gsAppPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        AppGeneral.gsTempFldrPath = AppGeneral.gsAppPath & "/bin/temp/"
        AppGeneral.gsSPO_Filepath = AppGeneral.gsTempFldrPath & "DX App SPSS_Temp.spo"
        AppGeneral.gsDAAppPath = DataAdmin
        AppGeneral.LoadSystemFile()
        AppGeneral.LoadPrefrences()
        Directory.CreateDirectory(AppGeneral.gsTempFldrPath)
        AppGeneral.goFrmMain = New frmMain
        CallOn(GetType(frmMain).Assembly.GetType("DI5_SPSS.AppGeneral"), Nothing, "LoadForms")
        AppGeneral.SetRtl()
        AppGeneral.goFrmMain.Show()
        Application.DoEvents()
    End Sub

    Friend Function CallOn(ByVal oType As Type, ByVal oTarget As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return oType.GetMethod(sName, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(oTarget, args)
    End Function

    Friend Function Call_(ByVal oTarget As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return CallOn(oTarget.GetType(), oTarget, sName, args)
    End Function

    Friend Function Field(ByVal oTarget As Object, ByVal sName As String) As Object
        Return oTarget.GetType().GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(oTarget)
    End Function

    Friend Sub SetField(ByVal oTarget As Object, ByVal sName As String, ByVal oValue As Object)
        oTarget.GetType().GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(oTarget, oValue)
    End Sub

    ''' <summary>Table iTable of one of frmMapping's per-table arrays.</summary>
    Friend Function Tables(ByVal frm As frmMapping, ByVal sArray As String, Optional ByVal iTable As Integer = 0) As DataTable
        Return CType(Field(frm, sArray), DataTable())(iTable)
    End Function

    ''' <summary>
    ''' Hands each modal window that opens while the action runs to the handler, which closes it.
    ''' A file dialog is confirmed with its own Save/Open button (with sFile typed in, if given).
    ''' </summary>
    Friend Function WithModals(ByVal action As Action, Optional ByVal handler As Action(Of Form) = Nothing, Optional ByVal sFile As String = "") As List(Of Form)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                                       seen.Add(f)
                                       If f.GetType().FullName.Contains("CommonDialog") Then
                                           Dim oDialog As FileDialog = If(sFile = "", CType(AppGeneral.goDlgsave, FileDialog), AppGeneral.goDlgopen)
                                           If GetType(FileDialog).GetField("form", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(oDialog) IsNot f Then
                                               ' The other file dialog than the one the test answers is cancelled.
                                               f.Close()
                                           Else
                                               If sFile <> "" Then CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(oDialog), ComboBox).Text = sFile
                                               GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oDialog, New Object() {Nothing, EventArgs.Empty})
                                           End If
                                       ElseIf handler IsNot Nothing Then
                                           handler(f)
                                       Else
                                           f.Close()
                                       End If
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return seen
    End Function

    Friend Function NewFolder() As String
        Dim s As String = Path.Combine(Path.GetTempPath(), "dxspss_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(s)
        Return s
    End Function

    Private Function NewTable(ByVal sName As String, ByVal ParamArray rows()() As String) As DataTable
        Dim dtb As New DataTable(sName)
        For i As Integer = 1 To rows(0).Length
            dtb.Columns.Add("Column" & i, GetType(String))
        Next
        For Each r As String() In rows
            dtb.Rows.Add(r)
        Next
        dtb.AcceptChanges()
        Return dtb
    End Function

    ''' <summary>
    ''' The mapping step on one output table as ReadFrmPivotTable leaves it (SPSS is not here to hand
    ''' out a pivot table): title, two column-header rows (Measles/Polio by Male/Female), one row
    ''' label column (North, South) and the data cells, with empty mappings.
    ''' </summary>
    Friend Function MappingOn(Optional ByVal bPolioFirst As Boolean = False) As frmMapping
        Start()
        Dim frm As frmMapping = CType(AppGeneral.goFormsArray(2), frmMapping)
        Dim sA As String = If(bPolioFirst, "Polio", "Measles"), sB As String = If(bPolioFirst, "Measles", "Polio")
        Dim oDT As New DataTable
        oDT.Columns.Add("DisplayName", GetType(String))
        oDT.Columns.Add("ItemNo", GetType(Integer))
        oDT.Rows.Add("Table 1", 0)
        SetField(frm, "mdtbDT", oDT)
        SetField(frm, "miTableIndex", 0)
        SetField(frm, "mdtbCols", New DataTable() {NewTable("OriginalCol_Table0", {sA, sA, sB, sB}, {"Male", "Female", "Male", "Female"})})
        SetField(frm, "mdtbMappedCols", New DataTable() {NewTable("MappedCol_Table0", {"", "", "", ""}, {"", "", "", ""})})
        SetField(frm, "mdtbMapTypeCols", New DataTable() {NewTable("MapTypeCol_Table0", {"", "", "", ""}, {"", "", "", ""})})
        SetField(frm, "mdtbRows", New DataTable() {NewTable("OriginalRow_Table0", {"North"}, {"South"})})
        SetField(frm, "mdtbMappedRows", New DataTable() {NewTable("MappedRow_Table0", {""}, {""})})
        SetField(frm, "mdtbMapTypeRows", New DataTable() {NewTable("MapTypeRow_Table0", {""}, {""})})
        SetField(frm, "mdtbValue", New DataTable() {NewTable("Value0", {"81.26", "79.5", "90", "88"}, {"70", "71", "85", "84.4"})})
        SetField(frm, "mdtbTableCaption", New DataTable() {NewTable("TableCaption0", {"Table 1: Immunization"})})
        SetField(frm, "mdtbSPOTable", New DataTable() {Nothing})
        SetField(frm, "mdtbDenominator", New DataTable() {Nothing})
        Call_(frm, "createDenominatorTable", 0)
        Dim args() As Object = {Nothing, "DefaultValues_Table0"}
        CallOn(GetType(frmMapping), frm, "CreateDefaultTable", args)
        SetField(frm, "mdtbDefaultDT", New DataTable() {CType(args(0), DataTable)})
        frm.cmbTables.Items.Clear()
        frm.cmbTables.Items.Add("Table 1")
        Call_(frm, "ReadFromTables")
        Return frm
    End Function

    ''' <summary>Maps one column header (COLS) or row label (ROWS) as the mapping dialog's Apply does.</summary>
    Friend Sub Map(ByVal frm As frmMapping, ByVal sBy As String, ByVal iIndex As Integer, ByVal sText As String, ByVal sType As String)
        SetField(frm, "msInvokedBY", sBy)
        SetField(frm, If(sBy = "COLS", "miLastSelectedHeader", "milastSelectedRowSelector"), iIndex)
        Call_(frm, "moFrmImportMapping_ApplyMapping", sText, sType)
    End Sub
End Module
