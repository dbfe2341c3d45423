Partial Class frmValidateFormula
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend WithEvents BtnCancel As System.Windows.Forms.Button
	Friend WithEvents lblValue As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.BtnCancel = New System.Windows.Forms.Button()
		Me.lblValue = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'BtnCancel
		'
		Me.BtnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.BtnCancel.Location = New System.Drawing.Point(288, 112)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(73, 21)
		Me.BtnCancel.TabIndex = 13
		Me.BtnCancel.Text = "Cancel"
		'
		'lblValue
		'
		Me.lblValue.AutoSize = True
		Me.lblValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblValue.Location = New System.Drawing.Point(8, 88)
		Me.lblValue.Name = "lblValue"
		Me.lblValue.Size = New System.Drawing.Size(41, 16)
		Me.lblValue.TabIndex = 15
		Me.lblValue.Text = "Value :"
		'
		'frmValidateFormula
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(370, 136)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.BtnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidateFormula"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Validate Formula"
        Me.ResumeLayout(False)

    End Sub

End Class
