Imports System.Reflection

''' <summary>Runs the jobs in the order they are written in, so that Exit comes last.</summary>
Public Class InWrittenOrder
    Implements Xunit.Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of TTestCase As Xunit.Abstractions.ITestCase)(ByVal testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) DirectCast(t.TestMethod.Method, Xunit.Abstractions.IReflectionMethodInfo).MethodInfo.MetadataToken)
    End Function
End Class

''' <summary>
''' Starts the tool as its Main does (data-admin folder, language file, main window, the wizard
''' steps) without the message loop, and drives its handlers and modal dialogs.
''' </summary>
Friend Module Wizard

    Friend ReadOnly DataAdmin As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dataadmin")
    Private ReadOnly GlobalType As Type = GetType(frmMain).Assembly.GetType("DX_App_Form_Generator.Global")

    Friend Sub Start()
        If [Global].gFrmMain IsNot Nothing AndAlso Not [Global].gFrmMain.IsDisposed Then Exit Sub
        [Global].gsAppPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        [Global].gsAppCmdPath = DataAdmin
        CallOn(GlobalType, Nothing, "GetLngFolderPath")
        CallOn(GlobalType, Nothing, "GetLanguageFileName")
        [Global].SetRtl()
        [Global].gFrmMain = New frmMain
        [Global].loadforms()
        [Global].gFrmMain.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>A new, empty form definition from the shipped schema, as step 1's New gives it.</summary>
    Friend Sub NewDefinition()
        Start()
        [Global].gbNewFile = True
        [Global].gsXMLFilePath = ""
        [Global].gsFontFamily = ""
        [Global].ProcessXMLDataset()
    End Sub

    ''' <summary>One question as the question dialog's apply hands it to the question list.</summary>
    Friend Sub AddQuestion(ByVal sText As String, ByVal sType As String, Optional ByVal sKey As String = "", Optional ByVal sStrIds As String = "", Optional ByVal sDataValue As String = "")
        Dim frm As FrmQuestions = CType([Global].oFormsArray(4), FrmQuestions)
        frm.moFrmSelectIUS_PassValues("Births", "IGID1", "Number", "UGID1", "Total", "SGID1", "", sText, sType, sStrIds.Length > 0, 0, "", sStrIds, sKey, sDataValue, True, "100", "0", "", "-1")
    End Sub

    ''' <summary>Saves the definition over sFile, as saving an opened file does, and reads it back.</summary>
    Friend Function SaveAndRead(ByVal sFile As String) As DataSet
        [Global].gbNewFile = False
        [Global].gsXMLFilePath = sFile
        Assert.True([Global].saveFile(False))
        Dim ds As New DataSet
        ds.ReadXml(sFile, XmlReadMode.ReadSchema)
        Return ds
    End Function

    Friend Function Row(ByVal ds As DataSet, ByVal sKey As String) As DataRow
        Return ds.Tables("Question").Select("Key = '" & sKey & "'")(0)
    End Function

    Friend Function CallOn(ByVal oType As Type, ByVal oTarget As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return oType.GetMethod(sName, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(oTarget, args)
    End Function

    Friend Function Call_(ByVal oTarget As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return CallOn(oTarget.GetType(), oTarget, sName, args)
    End Function

    Friend Function Field(ByVal oTarget As Object, ByVal sName As String) As Object
        Dim oField As FieldInfo = oTarget.GetType().GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If oField IsNot Nothing Then Return oField.GetValue(oTarget)
        Return oTarget.GetType().GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(oTarget)
    End Function

    ''' <summary>Hands each modal window that opens while the action runs to the handler, which closes it.</summary>
    Friend Function WithModals(ByVal action As Action, Optional ByVal handler As Action(Of Form) = Nothing) As List(Of Form)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                                       seen.Add(f)
                                       If handler IsNot Nothing Then handler(f) Else f.Close()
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

    ''' <summary>Clicks the button with this text on a dialog (the message box's Yes or No).</summary>
    Friend Sub ClickButton(ByVal oParent As Control, ByVal sText As String)
        For Each c As Control In oParent.Controls
            If TypeOf c Is Button AndAlso c.Text = sText Then
                CType(c, Button).PerformClick()
                Exit Sub
            End If
            ClickButton(c, sText)
        Next
    End Sub

    Friend Function NewFolder() As String
        Dim s As String = Path.Combine(Path.GetTempPath(), "dxformgen_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(s)
        Return s
    End Function
End Module
