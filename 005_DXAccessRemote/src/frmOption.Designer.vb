<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.optUpload = New System.Windows.Forms.RadioButton()
        Me.optDownload = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optUpload
        '
        Me.optUpload.AutoSize = true
        Me.optUpload.Location = New System.Drawing.Point(53, 88)
        Me.optUpload.Name = "optUpload"
        Me.optUpload.Size = New System.Drawing.Size(99, 17)
        Me.optUpload.TabIndex = 0
        Me.optUpload.TabStop = true
        Me.optUpload.Text = "Upload Dataset"
        Me.optUpload.UseVisualStyleBackColor = true
        '
        'optDownload
        '
        Me.optDownload.AutoSize = true
        Me.optDownload.Location = New System.Drawing.Point(53, 124)
        Me.optDownload.Name = "optDownload"
        Me.optDownload.Size = New System.Drawing.Size(113, 17)
        Me.optDownload.TabIndex = 1
        Me.optDownload.TabStop = true
        Me.optDownload.Text = "Download Dataset"
        Me.optDownload.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Data Transfer Options"
        '
        'frmOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 495)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.optDownload)
        Me.Controls.Add(Me.optUpload)
        Me.Name = "frmOption"
        Me.Text = "frmOption"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents optUpload As System.Windows.Forms.RadioButton
    Friend WithEvents optDownload As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
