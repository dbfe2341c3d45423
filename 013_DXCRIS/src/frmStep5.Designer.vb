<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStep5
    Inherits DX_CRIS.frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lstStep As System.Windows.Forms.ListBox
    Friend WithEvents lstXMl As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstStep = New System.Windows.Forms.ListBox
        Me.lstXMl = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'lstStep
        '
        Me.lstStep.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lstStep.Location = New System.Drawing.Point(0, 466)
        Me.lstStep.Name = "lstStep"
        Me.lstStep.Size = New System.Drawing.Size(696, 134)
        Me.lstStep.TabIndex = 0
        '
        'lstXMl
        '
        Me.lstXMl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstXMl.Location = New System.Drawing.Point(0, 0)
        Me.lstXMl.Name = "lstXMl"
        Me.lstXMl.Size = New System.Drawing.Size(696, 459)
        Me.lstXMl.TabIndex = 1
        '
        'frmStep5
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 600)
        Me.Controls.Add(Me.lstXMl)
        Me.Controls.Add(Me.lstStep)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStep5"
        Me.Text = "frmStep5"
        Me.ResumeLayout(False)

    End Sub

End Class
