<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStep1
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbDevInfo2Cris As System.Windows.Forms.RadioButton
    Friend WithEvents rbCris2DevInfo As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbDevInfo2Cris = New System.Windows.Forms.RadioButton()
        Me.rbCris2DevInfo = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Direction of the exchange"
        '
        'rbDevInfo2Cris
        '
        Me.rbDevInfo2Cris.Location = New System.Drawing.Point(40, 56)
        Me.rbDevInfo2Cris.Name = "rbDevInfo2Cris"
        Me.rbDevInfo2Cris.Size = New System.Drawing.Size(600, 24)
        Me.rbDevInfo2Cris.Text = "DevInfo 5.0 database to CRIS XML"
        '
        'rbCris2DevInfo
        '
        Me.rbCris2DevInfo.Location = New System.Drawing.Point(40, 88)
        Me.rbCris2DevInfo.Name = "rbCris2DevInfo"
        Me.rbCris2DevInfo.Size = New System.Drawing.Size(600, 24)
        Me.rbCris2DevInfo.Text = "CRIS XML to DevInfo 5.0 data entry spreadsheets"
        '
        'frmStep1
        '
        Me.ClientSize = New System.Drawing.Size(712, 576)
        Me.Controls.Add(Me.rbCris2DevInfo)
        Me.Controls.Add(Me.rbDevInfo2Cris)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStep1"
        Me.Text = "frmStep1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
