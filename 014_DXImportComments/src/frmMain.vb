''' <summary>
''' 014's main window: the part names it (AppGeneral.Main, goFrmMain.savetplFile in steps 1 and 9)
''' but does not ship it. This is the shortest window those callers imply: an MDI container that
''' hosts the nine borderless steps, shows the first one, and carries the save dialog savetplFile.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents savetplFile As System.Windows.Forms.SaveFileDialog
    ' Step 2 (003's) closes its module's tab on Cancel; the import is 014's only module, so
    ' closing it ends the program (after step 2's own question).
    Friend TabControlMain As New TabControl

    Friend Sub RemoveTabPage(ByVal tp As TabPage)
        AppGeneral.CancelApplication()
    End Sub

    Public Sub New()
        MyBase.New()
        savetplFile = New System.Windows.Forms.SaveFileDialog()
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.Text = AppGeneral.gsAppName
        Me.ClientSize = New System.Drawing.Size(800, 560)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppGeneral.gsAppName
        ' The first step is shown on start; the steps move on through FindAndDisplayThisAppForm.
        If Not AppGeneral.ArrayForms(0) Is Nothing Then
            AppGeneral.FindAndDisplayThisAppForm("frmIMP_SelectFile")
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            savetplFile.Dispose()
        Catch
        End Try
    End Sub
End Class
