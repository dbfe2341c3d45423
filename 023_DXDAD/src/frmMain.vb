''' <summary>
''' The MDI window that hosts the three steps LoadForms creates, with the shared status bar and its
''' progress bar. Its Font names the message boxes' font, and its Text is the title the steps set.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.IsMdiContainer = True
        Me.ClientSize = New System.Drawing.Size(760, 560)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "frmMain"
        Me.Text = APP_NAME
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With goStatusBar
            .Panels.Clear()
            .Panels.Add(New StatusBarPanel)
            .Panels(0).AutoSize = StatusBarPanelAutoSize.Spring
            .ShowPanels = True
            ' The progress bar is drawn over panel 0 while a step shows it.
            .setProgressBar = 0
            .progressBar.Visible = False
        End With
        Me.Controls.Add(goStatusBar)
        ' The first step is the first screen.
        FindAndDisplayThisAppForm(sSPSFormsArray(0, 0), Me)
    End Sub

End Class
