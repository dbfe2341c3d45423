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
        If goFrmMain IsNot Nothing AndAlso Not goFrmMain.IsDisposed Then Exit Sub
        ' The tool's folder is the test output, where bin/DX_Pref.xml is laid out as installed.
        gsAppPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        gsTempFldrPath = gsAppPath & "/bin/Temp/"
        Directory.CreateDirectory(gsTempFldrPath)
        gsDAAppPath = DataAdmin
        LoadSystemFile()
        LoadPrefrences()
        goFrmMain = New frmMain
        CallOn(GetType(frmMain).Assembly.GetType("DX_DAD.AppGeneral"), Nothing, "LoadForms")
        goFrmMain.Show()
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

    ''' <summary>The text of a message box and a click on its button (btnYes, btnNo, btnOK).</summary>
    Friend Function Answer(ByVal f As Form, ByVal sButton As String) As String
        Dim sText As String = f.Controls.OfType(Of TextBox)().First().Text
        CType(f.Controls.Find(sButton, True)(0), Button).PerformClick()
        Return sText
    End Function

    ''' <summary>
    ''' Hands each modal window that opens while the action runs to the handler, which closes it.
    ''' A file dialog is confirmed with its own Save button.
    ''' </summary>
    Friend Function WithModals(ByVal action As Action, Optional ByVal handler As Action(Of Form) = Nothing) As List(Of Form)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                                       seen.Add(f)
                                       If f.GetType().FullName.Contains("CommonDialog") Then
                                           GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(saveFileDialog1, New Object() {Nothing, EventArgs.Empty})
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

    ''' <summary>
    ''' A DAD report as the tool reads it: a title table, then the data table with two fiscal-year
    ''' header rows, sector and sub-sector rows (first cell only), activity rows (name, committed,
    ''' disbursed, donor) and a closing row.
    ''' </summary>
    Friend Function WriteDAD(ByVal sFolder As String, ByVal sName As String) As String
        Dim sFile As String = Path.Combine(sFolder, sName)
        File.WriteAllText(sFile, "<html><body><table class=""title""><tr><td>DAD - Activities by sector</td></tr></table>" & vbLf &
            "<table border=""1"" cellpadding=""2"">" & vbLf &
            "<tr><td>Sector / Sub-sector</td><td colspan=""2""><nobr>Fiscal Year 2008</nobr></td><td>Donor</td></tr>" & vbLf &
            "<tr><td>&nbsp;</td><td>Committed</td><td>Disbursed</td><td>&nbsp;</td></tr>" & vbLf &
            "<tr><td class=""s""><span class=""b"">Health</span></td><td>&nbsp;</td><td>&nbsp;</td><td>&nbsp;</td></tr>" & vbLf &
            "<tr><td>Primary health care</td><td>&nbsp;</td><td>&nbsp;</td><td>&nbsp;</td></tr>" & vbLf &
            "<tr><td><img src=""p.gif"">Immunization project</td><td>1,200,000</td><td>850,000</td><td>UNICEF</td></tr>" & vbLf &
            "<tr><td>Rural clinics</td><td>300,000</td><td>120,000</td><td>WHO</td></tr>" & vbLf &
            "<tr><td>Hospitals</td><td>&nbsp;</td><td>&nbsp;</td><td>&nbsp;</td></tr>" & vbLf &
            "<tr><td>Hospital upgrade</td><td>2,000,000</td><td>1,500,000</td><td>World Bank</td></tr>" & vbLf &
            "<tr><td>Water & sanitation</td><td>&nbsp;</td><td>&nbsp;</td><td>&nbsp;</td></tr>" & vbLf &
            "<tr><td>Rural water supply</td><td>&nbsp;</td><td>&nbsp;</td><td>&nbsp;</td></tr>" & vbLf &
            "<tr><td>Wells</td><td>450,000</td><td>400,000</td><td>DFID</td></tr>" & vbLf &
            "<tr><td>Total</td><td>&nbsp;</td><td>&nbsp;</td><td>&nbsp;</td></tr>" & vbLf &
            "</table></body></html>")
        Return sFile
    End Function

    ''' <summary>Points step 1 at a folder holding a DAD file, as picking it in the folder combo does.</summary>
    Friend Function DADFolder(ByVal frm As frmSelectDAD) As String
        Dim sDir As String = NewFolder()
        WriteDAD(sDir, "dad.htm")
        frm.cmbFile.Items.Add(sDir)
        frm.cmbFile.SelectedIndex = frm.cmbFile.Items.Count - 1
        Return sDir
    End Function

    Friend Function NewFolder() As String
        Dim s As String = Path.Combine(Path.GetTempPath(), "dxdad_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(s)
        Return s
    End Function

    ''' <summary>The texts of a tree's nodes, depth first, indented two spaces a level.</summary>
    Friend Function TreeText(ByVal oNodes As TreeNodeCollection, Optional ByVal sIndent As String = "") As String
        Dim s As String = ""
        For Each n As TreeNode In oNodes
            s &= sIndent & n.Text & vbLf & TreeText(n.Nodes, sIndent & "  ")
        Next
        Return s
    End Function
End Module
