<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents DI5_CaptionBar1 As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlStep As System.Windows.Forms.Panel
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents ucNavigation As DI5_NavigationBar.DI5_NavigationBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.DI5_CaptionBar1 = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlStep = New System.Windows.Forms.Panel()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.ucNavigation = New DI5_NavigationBar.DI5_NavigationBar()
        Me.SuspendLayout()
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        '
        'DI5_CaptionBar1
        '
        Me.DI5_CaptionBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DI5_CaptionBar1.Name = "DI5_CaptionBar1"
        '
        'pnlStep
        '
        Me.pnlStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep.Name = "pnlStep"
        '
        'pbProgress
        '
        Me.pbProgress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Height = 16
        Me.pbProgress.Visible = False
        '
        'ucNavigation
        '
        Me.ucNavigation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucNavigation.Name = "ucNavigation"
        Me.ucNavigation.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(904, 860)
        Me.Controls.Add(Me.pnlStep)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.ucNavigation)
        Me.Controls.Add(Me.DI5_CaptionBar1)
        Me.Controls.Add(Me.DI5_ToolBar1)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DX CRIS"
        Me.ResumeLayout(False)

    End Sub

End Class
