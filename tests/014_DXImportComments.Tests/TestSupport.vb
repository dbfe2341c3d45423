Imports System.Reflection

''' <summary>
''' The program started as its Main starts it (without the message loop) on a copy of the Data
''' Admin folder, and a driver that answers the program's dialogs.
''' </summary>
Friend Module TestSupport

    Public LayoutRoot As String = ""

    ''' <summary>Main's start: Data Admin folder, settings, main window, the nine steps; step 1 shown.</summary>
    Public Function StartProgram() As String
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), "dx014_" & Guid.NewGuid.ToString("N"))
        LayoutRoot = sRoot
        Dim sShipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dataadmin")
        For Each sFile As String In Directory.GetFiles(sShipped, "*", SearchOption.AllDirectories)
            Dim sCopy As String = sRoot & "/dataadmin/" & sFile.Substring(sShipped.Length + 1)
            Directory.CreateDirectory(Path.GetDirectoryName(sCopy))
            File.Copy(sFile, sCopy)
        Next
        Directory.CreateDirectory(sRoot & "/dataadmin/System")
        If AppGeneral.goFrmMain IsNot Nothing Then AppGeneral.goFrmMain.Dispose()
        AppGeneral.goIMP_ConnectionTarget = Nothing
        AppGeneral.goIMP_QueriesTarget = Nothing
        AppGeneral.DAApplicationPath = sRoot & "/dataadmin"
        AppGeneral.gsAppLng = "DI_English [en]"
        AppGeneral.gsAppLngCode = "en"
        AppGeneral.gsFldrLanguages = AppGeneral.DAApplicationPath & "/Language/"
        Directory.CreateDirectory(AppGeneral.TempFolderPath)
        AppGeneral.LoadSystemFile()
        AppGeneral.LoadPrefrences()
        AppGeneral.goFrmMain = New frmMain()
        AppGeneral.gsCurrentApp = "IMP"
        GetType(AppGeneral).GetMethod("LoadForms", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
        AppGeneral.goFrmMain.Show()
        Application.DoEvents()
        Return sRoot
    End Function

    Public Function WizardStep(Of T As Form)(ByVal iIndex As Integer) As T
        Return CType(AppGeneral.ArrayForms(iIndex), T)
    End Function

    ''' <summary>A control of a form, by its designer name (WithEvents fields are Friend properties).</summary>
    Public Function Ctl(Of T)(ByVal oForm As Object, ByVal sName As String) As T
        Dim oProp As PropertyInfo = oForm.GetType().GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase)
        If oProp IsNot Nothing Then Return CType(oProp.GetValue(oForm, Nothing), T)
        Return CType(oForm.GetType().GetField("_" & sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase).GetValue(oForm), T)
    End Function

    ''' <summary>A list with one selected item (text, tag, sub-items), its handle made so the selection counts.</summary>
    Public Sub SelectOne(ByVal lst As ListView, ByVal sText As String, ByVal oTag As Object, ByVal ParamArray sSub() As String)
        Dim h As IntPtr = lst.Handle
        lst.Items.Clear()
        If lst.Columns.Count < sSub.Length + 1 Then
            For i As Integer = lst.Columns.Count To sSub.Length : lst.Columns.Add("c" & i) : Next
        End If
        Dim oItem As New ListViewItem(sText)
        For Each s As String In sSub : oItem.SubItems.Add(s) : Next
        oItem.Tag = oTag
        lst.Items.Add(oItem)
        oItem.Selected = True
    End Sub

    ''' <summary>Step 2 opens the target's Jet working copy (ChangeDatabase): the MS Access host call, which fails here.</summary>
    Public Function JetCallFails() As Boolean
        Return Record.Exception(Sub() CallPrivate(AppGeneral.ArrayForms(1), "ChangeDatabase")) IsNot Nothing
    End Function
End Module

''' <summary>
''' While it lives, answers every message box with the named button (keeping the texts shown) and
''' runs the given action once on each other dialog that is shown.
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private WithEvents moTimer As New Timer
    Private msButton As String
    Private moAction As Action(Of Form)
    Private moKnown As New HashSet(Of Form)

    Public Sub New(ByVal sButton As String, Optional ByVal oAction As Action(Of Form) = Nothing)
        msButton = sButton
        moAction = oAction
        For Each oForm As Form In Application.OpenForms
            moKnown.Add(oForm)
        Next
        moTimer.Interval = 100
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not oForm.Visible OrElse moKnown.Contains(oForm) Then Continue For
            moKnown.Add(oForm)
            If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                Dim oText As TextBox = oForm.Controls.OfType(Of TextBox)().FirstOrDefault()
                Messages.Add(If(oText Is Nothing, oForm.Text, oText.Text))
                Dim oButtons As Control() = oForm.Controls.Find("btn" & msButton, True)
                Dim oBtn As Button = If(oButtons.Length > 0, CType(oButtons(0), Button), CType(oForm.AcceptButton, Button))
                If oBtn IsNot Nothing Then oBtn.PerformClick() Else oForm.Close()
            ElseIf moAction IsNot Nothing AndAlso Not TypeOf oForm Is frmMain AndAlso oForm.MdiParent Is Nothing Then
                moAction(oForm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class

''' <summary>Answers Mono's file dialogs as a user would.</summary>
Friend Module DialogAnswers
    Public Function ChooseFile(ByVal sFile As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function
End Module
