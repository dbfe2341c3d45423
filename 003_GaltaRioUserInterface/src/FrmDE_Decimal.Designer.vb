Imports System.Windows.Forms

Partial Class FrmDE_Decimal
	Inherits RTLForm

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
       Private components As System.ComponentModel.IContainer

	Friend WithEvents BtnCancel As System.Windows.Forms.Button
	Friend WithEvents BtnOk As System.Windows.Forms.Button
	Friend WithEvents LblDecimal As System.Windows.Forms.Label
	Friend WithEvents CmbDecimal As System.Windows.Forms.ComboBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.CmbDecimal = New System.Windows.Forms.ComboBox
		Me.BtnCancel = New System.Windows.Forms.Button
		Me.BtnOk = New System.Windows.Forms.Button
		Me.LblDecimal = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'CmbDecimal
		'
		Me.CmbDecimal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbDecimal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmbDecimal.Location = New System.Drawing.Point(6, 25)
		Me.CmbDecimal.Name = "CmbDecimal"
		Me.CmbDecimal.Size = New System.Drawing.Size(272, 21)
		Me.CmbDecimal.TabIndex = 4
		'
		'BtnCancel
		'
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.BtnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.BtnCancel.Location = New System.Drawing.Point(203, 55)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(73, 21)
		Me.BtnCancel.TabIndex = 7
		Me.BtnCancel.Text = "Cancel"
		'
		'BtnOk
		'
		Me.BtnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.BtnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.BtnOk.Location = New System.Drawing.Point(124, 55)
		Me.BtnOk.Name = "BtnOk"
		Me.BtnOk.Size = New System.Drawing.Size(73, 21)
		Me.BtnOk.TabIndex = 6
		Me.BtnOk.Text = "OK"
		'
		'LblDecimal
		'
		Me.LblDecimal.AutoSize = True
		Me.LblDecimal.Location = New System.Drawing.Point(6, 7)
		Me.LblDecimal.Name = "LblDecimal"
		Me.LblDecimal.Size = New System.Drawing.Size(45, 16)
		Me.LblDecimal.TabIndex = 8
		Me.LblDecimal.Text = "Decimal"
		'
		'FrmDE_Decimal
		'
		Me.AcceptButton = Me.BtnOk
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.BtnCancel
		Me.ClientSize = New System.Drawing.Size(282, 80)
		Me.ControlBox = False
		Me.Controls.Add(Me.LblDecimal)
		Me.Controls.Add(Me.BtnCancel)
		Me.Controls.Add(Me.BtnOk)
		Me.Controls.Add(Me.CmbDecimal)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmDE_Decimal"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Decimal"
		Me.ResumeLayout(False)

	End Sub

End Class
