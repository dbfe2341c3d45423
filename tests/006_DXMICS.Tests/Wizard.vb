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
''' Starts the tool as its Main does (data-admin folder, settings, main window, the four steps),
''' without the message loop, and drives its private handlers and modal dialogs.
''' </summary>
Friend Module Wizard

    Friend ReadOnly DataAdmin As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dataadmin")

    Friend Sub Start()
        If AppGeneral.gFrmMain IsNot Nothing AndAlso Not AppGeneral.gFrmMain.IsDisposed Then Exit Sub
        Settings()
        AppGeneral.gFrmMain = New frmMain
        CallOn(GetType(frmMain).Assembly.GetType(GetType(frmMain).Namespace & ".AppGeneral"), Nothing, "loadForms")
        AppGeneral.SetRtl()
        AppGeneral.gFrmMain.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>The tool's folders and settings, as Main reads them, without its windows.</summary>
    Friend Sub Settings()
        ' The tool's folder is the test output, where bin/DX_Pref.xml is laid out as installed.
        AppGeneral.gsAppPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        AppGeneral.gsTempFldrPath = AppGeneral.gsAppPath & "/bin/temp/"
        AppGeneral.gsDAAppPath = DataAdmin
        AppGeneral.LoadSystemFile()
        AppGeneral.LoadPrefrences()
        Directory.CreateDirectory(AppGeneral.gsTempFldrPath)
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

    ''' <summary>
    ''' Hands each modal window that opens while the action runs to the handler, which closes it.
    ''' A file dialog is confirmed with its own Save/Open button.
    ''' </summary>
    Friend Function WithModals(ByVal action As Action, Optional ByVal handler As Action(Of Form) = Nothing, Optional ByVal sOpenFile As String = "") As List(Of Form)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                                       seen.Add(f)
                                       If f.GetType().FullName.Contains("CommonDialog") Then
                                           Dim oDialog As FileDialog = If(sOpenFile = "", CType(AppGeneral.saveFileDialog1, FileDialog), AppGeneral.openFileDialog1)
                                           If sOpenFile <> "" Then CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(oDialog), ComboBox).Text = sOpenFile
                                           GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oDialog, New Object() {Nothing, EventArgs.Empty})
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

    ''' <summary>A small statistics table as the tool reads it: a title div, two header rows, one row-label column.</summary>
    Friend Function WriteHtmlTable(ByVal sFolder As String, ByVal sName As String) As String
        Directory.CreateDirectory(sFolder)
        Dim sFile As String = Path.Combine(sFolder, sName)
        File.WriteAllText(sFile, "<html><body><div class=""t"">Table 1: Immunization</div>" & _
            "<TABLE border=""1""><TR><TD></TD><TD colspan=2>Measles</TD><TD colspan=2>Polio</TD></TR>" & _
            "<TR><TD>Male</TD><TD>Female</TD><TD>Male</TD><TD>Female</TD></TR>" & _
            "<TR><TD>North</TD><TD>81.26</TD><TD>79.5</TD><TD>90</TD><TD>88</TD></TR>" & _
            "<TR><TD>South</TD><TD>70</TD><TD>71</TD><TD>85</TD><TD>84.4</TD></TR></TABLE></body></html>")
        Return sFile
    End Function

    ''' <summary>Parses the table and brings the mapping step up on it, as Next from step 2 does (no database chosen).</summary>
    Friend Function MappingOn(ByVal sHtml As String) As frmMapping
        Start()
        AppGeneral.gsHTML_Filename = sHtml
        AppGeneral.gsMainDatabaseFile = ""
        AppGeneral.SetDataTable(sHtml, 1, 2)
        Dim frm As frmMapping = CType(AppGeneral.oFormsArray(3), frmMapping)
        SetField(frm, "msHTMLFilename", "")
        Call_(frm, "frmMapping_Activated", frm, EventArgs.Empty)
        Return frm
    End Function

    ''' <summary>Maps a header cell as the user does: a double-click opens the mapping dialog on it, whose Apply raises ApplyMapping.</summary>
    Friend Sub MapCell(ByVal frm As frmMapping, ByVal sGrid As String, ByVal iRow As Integer, ByVal iCol As Integer, ByVal sText As String, ByVal sType As String)
        Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = If(sGrid = "COLS", frm.ucUGridCol1, frm.ucUGridRow1)
        oGrid.ActiveCell = oGrid.Rows(iRow).Cells(iCol)
        Call_(frm, If(sGrid = "COLS", "moUGrid_Col1_DoubleClickCell", "moUGrid_Row1_DoubleClickCell"), oGrid, New Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs(oGrid.ActiveCell))
        Call_(frm, "moFrmImportMapping_ApplyMapping", sText, sType)
    End Sub

    Friend Function NewFolder() As String
        Dim s As String = Path.Combine(Path.GetTempPath(), "dxmics_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(s)
        Return s
    End Function
End Module
