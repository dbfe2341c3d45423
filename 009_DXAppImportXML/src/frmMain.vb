''' <summary>
''' The MDI window that holds the five steps of the import. AppGeneral.loadForms makes every step
''' its MDI child; the window opens on step 1.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.IsMdiContainer = True
        Me.Text = APPLICATION_NAME
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        findAndDisplayThisAppForm(sFormNameArray(0, 0), Nothing)
    End Sub

End Class
