Imports System.Reflection

''' <summary>
''' What the tests share: the program started as its Main starts it (without the message loop)
''' on a copy of the shipped Data Admin folder, and a driver that answers the program's dialogs.
''' </summary>
Friend Module TestSupport

    ''' <summary>The temporary layout of the last start.</summary>
    Public LayoutRoot As String = ""

    ''' <summary>
    ''' Main's start on a fresh temporary layout: the Data Admin folder, the exe's bin/temp and
    ''' bin/Log folders, the main window and the three wizard steps. Returns the layout's root.
    ''' </summary>
    Public Function StartProgram() As String
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), "dx012_" & Guid.NewGuid.ToString("N"))
        LayoutRoot = sRoot
        Dim sShipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dataadmin")
        For Each sFile As String In Directory.GetFiles(sShipped, "*", SearchOption.AllDirectories)
            Dim sCopy As String = sRoot & "/dataadmin/" & sFile.Substring(sShipped.Length + 1)
            Directory.CreateDirectory(Path.GetDirectoryName(sCopy))
            File.Copy(sFile, sCopy)
        Next
        ' The status bar is one object for the program's one main window.
        If gofrmMain IsNot Nothing Then gofrmMain.Dispose()
        goStatusBar = New GaltaRio.Lib.DI_LibRTL.ProgressStatus()
        g_SourceDb = New DBSettings
        g_DestinationDb = New DBSettings
        g_MapFolder = Nothing
        gbDBCSrcFileChanged = False
        giCurrentFormIndex = 0
        gsFldrTemp = sRoot & "/bin/temp/"
        gsFldrLog = sRoot & "/bin/Log/"
        Directory.CreateDirectory(gsFldrTemp)

        gsDAAppPath = sRoot & "/dataadmin"
        LoadSystemFile()
        LoadPrefrences()
        gsFldrTemplates = gsDAAppPath & "/bin/Templates/"
        gofrmMain = New FrmMain()
        GetType(AppGeneral).GetMethod("loadForms", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
        SetRtl()
        gofrmMain.Show()
        Application.DoEvents()
        Return sRoot
    End Function

    ''' <summary>
    ''' The subgroup step opens the converted database once per action and disposes the shared
    ''' object afterwards, so after the first successful open it always holds a closed connection.
    ''' Access is not here: a closed MySQL connection stands for it.
    ''' </summary>
    Public Sub LeaveClosedConnection()
        goDBCSrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, "information_schema", "devinfo", "127.0.0.1:3306", "devinfo")
        goDBCSrcDB.Dispose()
    End Sub

    ''' <summary>Sets a form's field that the program fills from the database.</summary>
    Public Sub SetPrivate(ByVal oTarget As Object, ByVal sField As String, ByVal oValue As Object)
        oTarget.GetType().GetField(sField, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oTarget, oValue)
    End Sub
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
                Messages.Add(oForm.Controls.OfType(Of TextBox)().First().Text)
                Dim oButtons As Control() = oForm.Controls.Find("btn" & msButton, True)
                CType(If(oButtons.Length > 0, oButtons(0), oForm.AcceptButton), Button).PerformClick()
            ElseIf moAction IsNot Nothing AndAlso Not TypeOf oForm Is FrmMain AndAlso oForm.MdiParent Is Nothing Then
                moAction(oForm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class

''' <summary>Answers Mono's file and folder dialogs as a user would.</summary>
Friend Module DialogAnswers

    ''' <summary>Types the file name into a file dialog and presses its Open or Save button.</summary>
    Public Function ChooseFile(ByVal sFile As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>Presses OK on a folder dialog, which keeps the folder it was opened on.</summary>
    Public Function PressOK() As Action(Of Form)
        Return Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
    End Function
End Module
