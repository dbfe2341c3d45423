Imports System.Reflection

''' <summary>Runs the jobs in the order they are written in: Cancel ends the program.</summary>
Public Class JobOrder
    Implements Xunit.Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of TTestCase As Xunit.Abstractions.ITestCase)(ByVal testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) DirectCast(t.TestMethod.Method, Xunit.Abstractions.IReflectionMethodInfo).MethodInfo.MetadataToken)
    End Function
End Class

''' <summary>
''' Starts the tool as its Main does (data-admin folder, temp folder, main window, the five steps),
''' without the message loop, and drives its handlers and the message boxes they open.
''' </summary>
Friend Module Program

    Friend ReadOnly DataAdmin As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dataadmin")

    Friend Sub Start()
        If AppGeneral.gFrmMain IsNot Nothing AndAlso Not AppGeneral.gFrmMain.IsDisposed Then Exit Sub
        ' The tool's folder is the test output, where bin/DX_Pref.xml is laid out as installed.
        AppGeneral.gsAppPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        AppGeneral.gsTempFldrPath = AppGeneral.gsAppPath & "/temp"
        AppGeneral.gsTempDatabasePath = AppGeneral.gsTempFldrPath & "/TempTable.mdb"
        AppGeneral.gsDAAppPath = DataAdmin
        Directory.CreateDirectory(AppGeneral.gsTempFldrPath)
        AppGeneral.gFrmMain = New frmMain
        AppGeneral.loadForms()
        AppGeneral.gFrmMain.Show()
        Application.DoEvents()
    End Sub

    Friend Function Step_(Of T As Form)(ByVal i As Integer) As T
        Return CType(AppGeneral.oFrmArray(i), T)
    End Function

    ''' <summary>Shows a step as the navigation does; its lists take selections once it is shown.</summary>
    Friend Sub Shown(ByVal frm As Form)
        frm.Show()
        frm.BringToFront()
        Application.DoEvents()
    End Sub

    Friend Function Call_(ByVal oTarget As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return oTarget.GetType().GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(oTarget, args)
    End Function

    ''' <summary>
    ''' A connection that can't open here (no MS Access ODBC driver): the import's statements reach
    ''' OdbcCommand and fail there, as they would against a closed database.
    ''' </summary>
    Friend Function ClosedAccessConnection() As Database
        Dim oDb As Database = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Database)), Database)
        GetType(Database).GetField("mCnn", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oDb, New Odbc.OdbcConnection())
        Return oDb
    End Function

    ''' <summary>Runs the action; each message box it opens is recorded and answered with sAnswer (OK, Yes, No).</summary>
    Friend Function WithMessages(ByVal action As Action, Optional ByVal sAnswer As String = "OK") As List(Of String)
        Dim oSeen As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is DI5_MessageBox.frmMessage AndAlso f.Visible AndAlso Not oSeen.Contains(f.GetHashCode().ToString()) Then
                                       oSeen.Add(f.GetHashCode().ToString())
                                       Dim oText = f.GetType().GetField("_txtMessage", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       oSeen.Add(CType(If(oText, f.GetType().GetField("txtMessage", BindingFlags.Instance Or BindingFlags.NonPublic)).GetValue(f), TextBox).Text)
                                       Dim oButton = f.Controls.Find("btn" & sAnswer, True)
                                       If oButton.Length > 0 Then CType(oButton(0), Button).PerformClick() Else f.Close()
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
        Return oSeen.Where(Function(s, i) i Mod 2 = 1).ToList()
    End Function

    Friend Function NewFolder() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "dx009_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    ''' <summary>
    ''' A filled form in the shape part 008 saves and the PDA fills: the Question table (the header
    ''' rows AREA, SRC_PUBLISHER, TIMEPERIOD and the answers), StringTbl (option ID, text, subgroup
    ''' GId), HEADERTBL and MultipleOptionValsTable, with its schema.
    ''' </summary>
    Friend Function WriteFilledForm(ByVal sDir As String, ByVal sName As String, Optional ByVal sArea As String = "AFG_GID{([~])}AFG{([~])}Afghanistan", Optional ByVal sFormula As String = "'Q1'*'Q2'+'S2'@@@Q1,Q2,S2") As String
        Dim ds As New DataSet("DevInfo5")
        Dim q As DataTable = ds.Tables.Add("Question")
        For Each sCol As String In New String() {"Key", "Question", "IUS", "I_Gid", "U_Gid", "S_Gid", "AnsType", "Str_ID", "DATA_VALUE", "Numeric_Value", "TIMEPERIOD", "SOURCE", "Page_No", "SNo", "Required", "Length"}
            q.Columns.Add(sCol)
        Next
        q.Rows.Add("AREA", "Area", "", "null", "", "", "AREA", "", sArea)
        q.Rows.Add("SRC_PUBLISHER", "Source", "", "null", "", "", "TB", "", "MICS_2006")
        q.Rows.Add("TIMEPERIOD", "Time", "", "null", "", "", "TB", "", "2006")
        q.Rows.Add("Q1", "Children", "Children", "IND1", "UNIT1", "SG1", "TBN", "", "3", "3")
        q.Rows.Add("Q2", "Households", "Households", "IND2", "UNIT1", "SG1", "TBN", "", "4", "4")
        q.Rows.Add("Q3", "Children per household", "Ratio", "IND3", "UNIT1", "SG1", "CALCULATE", "", sFormula)
        q.Rows.Add("Q4", "Water source", "Water", "IND4", "UNIT1", "", "CH", "1,2", "1,0")
        Dim s As DataTable = ds.Tables.Add("StringTbl")
        s.Columns.Add("ID") : s.Columns.Add("text") : s.Columns.Add("SG_Gid")
        s.Rows.Add("1", "Piped", "SG_PIPED")
        s.Rows.Add("2", "Well", "SG_WELL")
        Dim h As DataTable = ds.Tables.Add("HEADERTBL")
        h.Columns.Add("Key") : h.Columns.Add("Value")
        h.Rows.Add("FORM", "Survey")
        Dim m As DataTable = ds.Tables.Add("MultipleOptionValsTable")
        m.Columns.Add("Item") : m.Columns.Add("Value")
        m.Rows.Add("Checked", "1") : m.Rows.Add("Unchecked", "2")
        Dim sPath As String = Path.Combine(sDir, sName)
        ds.WriteXml(sPath, XmlWriteMode.WriteSchema)
        Return sPath
    End Function
End Module
