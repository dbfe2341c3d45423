''' <summary>
''' The Data Admin as subMain.Main starts it, in a folder of its own: the shipped pref.xml, da.xml
''' and language file, then LoadSystemFile, LoadPrefrences, the queries object, the step arrays,
''' the global forms and the main window. The part's modules are Friend, so they are reached by
''' name.
''' </summary>
Public Class DataAdmin
    Implements IDisposable

    Public Shared ReadOnly Asm As Assembly = GetType(GaltaRio.UserInterface.frmMain).Assembly
    Private Const ALL As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance

    Public ReadOnly AppDir As String
    Public ReadOnly Main As GaltaRio.UserInterface.frmMain

    Public Sub New()
        AppDir = Path.Combine(Path.GetTempPath(), "da003_" & Guid.NewGuid().ToString("N"))
        Dim sData As String = FindData()
        Directory.CreateDirectory(AppDir & "/Language")
        File.Copy(sData & "/pref.xml", AppDir & "/pref.xml")
        File.Copy(sData & "/da.xml", AppDir & "/da.xml")
        File.Copy(sData & "/Language/DI_English [en].xml", AppDir & "/Language/DI_English [en].xml")
        CopyData("Images", AppDir & "/Images/")
        ' The shipped templates, which the modules only read, once for every test.
        CopyData("Templates", AppDir & "/Templates/")
        Directory.CreateDirectory(AppDir & "/DataExchange")
        File.WriteAllText(AppDir & "/DataExchange/Tool.exe", "")

        SetG("gsAppPath", AppDir)
        SetG("gsFldrLanguages", AppDir & "/Language/")
        Run("AppGeneral", "LoadSystemFile")
        Run("AppGeneral", "LoadPrefrences")
        SetG("goDA_Queries", New DI5_DAQuery.Queries)
        Run("AppGeneral", "SetFormsCollection")
        SetG("gfrmDELookin", Activator.CreateInstance(T("frmDE_LookIn")))
        SetG("gfrmDTImport", Activator.CreateInstance(T("frmDT_Import")))
        SetG("gfrmSort", Activator.CreateInstance(T("frmSort")))
        Main = New GaltaRio.UserInterface.frmMain
        SetG("gfrmMain", Main)
        Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Copies a folder of the shipped data (003_GaltaRioUserInterface/data) into sDest, which ends with a slash.</summary>
    Public Shared Sub CopyData(ByVal sName As String, ByVal sDest As String)
        Dim sSrc As String = Path.Combine(FindData(), sName)
        For Each sFile As String In Directory.GetFiles(sSrc, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.GetDirectoryName(sDest & sFile.Substring(sSrc.Length + 1)))
            File.Copy(sFile, sDest & sFile.Substring(sSrc.Length + 1), True)
        Next
    End Sub

    Private Shared Function FindData() As String
        Dim oDir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While oDir IsNot Nothing
            Dim sData As String = Path.Combine(oDir.FullName, "003_GaltaRioUserInterface", "data")
            If Directory.Exists(sData) Then Return sData
            oDir = oDir.Parent
        End While
        Throw New DirectoryNotFoundException("003_GaltaRioUserInterface/data")
    End Function

    Public Shared Function T(ByVal sName As String) As Type
        Return Asm.GetType("GaltaRio.UserInterface." & sName, True)
    End Function

    Public Shared Function G(ByVal sName As String) As Object
        Return T("AppGeneral").GetField(sName, ALL).GetValue(Nothing)
    End Function

    Public Shared Sub SetG(ByVal sName As String, ByVal oValue As Object)
        T("AppGeneral").GetField(sName, ALL).SetValue(Nothing, oValue)
    End Sub

    Public Shared Function Run(ByVal sModule As String, ByVal sName As String, ByVal ParamArray oArgs() As Object) As Object
        Return T(sModule).GetMethod(sName, ALL).Invoke(Nothing, oArgs)
    End Function

    ''' <summary>A field or property of a form, public or not.</summary>
    Public Shared Function Member(ByVal oObj As Object, ByVal sName As String) As Object
        Dim oType As Type = oObj.GetType()
        While oType IsNot Nothing
            Dim oField As FieldInfo = oType.GetField(sName, ALL Or BindingFlags.DeclaredOnly)
            If oField IsNot Nothing Then Return oField.GetValue(oObj)
            Dim oProp As PropertyInfo = oType.GetProperty(sName, ALL Or BindingFlags.DeclaredOnly)
            If oProp IsNot Nothing Then Return oProp.GetValue(oObj, Nothing)
            oType = oType.BaseType
        End While
        Throw New MissingMemberException(sName)
    End Function

    Public Shared Function Invoke(ByVal oObj As Object, ByVal sName As String, ByVal ParamArray oArgs() As Object) As Object
        Return oObj.GetType().GetMethod(sName, ALL).Invoke(oObj, oArgs)
    End Function

    ''' <summary>Every control under oParent, at any depth, each before its own children.</summary>
    Public Shared Function AllControls(ByVal oParent As Control) As IEnumerable(Of Control)
        Return oParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Closes the message boxes that come up, keeping their texts when a list is given.</summary>
    Public Shared Function AnswerOK(Optional ByVal oTexts As List(Of String) = Nothing) As Timer
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If TypeOf oForm Is DI5_MessageBox.frmMessage AndAlso oForm.Visible Then
                                            If oTexts IsNot Nothing Then oTexts.Add(String.Join(" ", oForm.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                            oForm.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    ''' <summary>A timer that waits for a dialog of this type to open and then acts on it once, as its user would.</summary>
    Public Shared Function OnDialog(ByVal sType As String, ByVal oAct As Action(Of Form)) As Timer
        Dim oTimer As New Timer With {.Interval = 300}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If oForm.GetType.Name = sType AndAlso oForm.Visible Then
                                            oTimer.Stop()
                                            oAct(oForm)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    ''' <summary>Answers the next message box with the named button (btnOK, btnCancel, btnYes ...).</summary>
    Public Shared Sub Answer(ByVal sButton As String)
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                                            Dim oFound() As Control = oForm.Controls.Find(sButton, True)
                                            If oFound.Length > 0 Then
                                                oTimer.Stop()
                                                CType(oFound(0), Button).PerformClick()
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>
    ''' Closes the main window's tabs of these modules (every tab when none is named) through its own
    ''' RemoveTabPage, then sets the window's title again, as its close button does.
    ''' </summary>
    Public Sub CloseTabs(ByVal ParamArray sTags() As String)
        For Each oPage As TabPage In CType(Member(Main, "TabControlMain"), TabControl).TabPages.Cast(Of TabPage)().ToList()
            If sTags.Length = 0 OrElse sTags.Contains(CStr(oPage.Tag)) Then Invoke(Main, "RemoveTabPage", oPage)
        Next
        Run("AppGeneral2", "SetMainFormText")
    End Sub

    Public Function Pref(ByVal sSection As String, ByVal sKey As String) As String
        Return New DI5_INIFile.DI5_IniFileReader(AppDir & "/pref.xml").GetIniValue(sSection, sKey)
    End Function

    ''' <summary>Sets keys of one section of pref.xml, given as key, value, key, value ..., and saves the file once.</summary>
    Public Sub SetPref(ByVal sSection As String, ByVal ParamArray sKeysAndValues() As String)
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(AppDir & "/pref.xml")
        For i As Integer = 0 To sKeysAndValues.Length - 2 Step 2
            oIni.SetIniValue(sSection, sKeysAndValues(i), sKeysAndValues(i + 1))
        Next
        oIni.OutputFilename = AppDir & "/pref.xml"
        oIni.Save()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Dispose()
        Try
            Directory.Delete(AppDir, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

<CollectionDefinition("DataAdmin")>
Public Class DataAdminCollection
    Implements ICollectionFixture(Of DataAdmin)
End Class

''' <summary>A MariaDB test database of the 003 tests, whose dataset UT_ in English a module opens as an online database.</summary>
Public Class DataAdminDb
    Inherits MariaDbFixture

    ''' <summary>Points a module's user selection at the dataset, as opening it online does.</summary>
    Public Sub SelectIn(ByVal oSelection As GaltaRio.UserInterface.Queries.UserSelections)
        With oSelection
            .ServerType = DI5_DB.DBServerType.MySql : .DbName = Name : .DBSource = Server
            .UserName = User : .Password = Password : .DataPrefix = "UT_" : .DefaultLanguage = "_en"
        End With
    End Sub
End Class
