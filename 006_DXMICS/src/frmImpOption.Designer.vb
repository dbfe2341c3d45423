<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImpOption
	Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
	Friend WithEvents chkRows As System.Windows.Forms.CheckBox
	Friend WithEvents chkCols As System.Windows.Forms.CheckBox
	Friend WithEvents btnApply As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.btnApply = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.chkCols = New System.Windows.Forms.CheckBox
		Me.chkRows = New System.Windows.Forms.CheckBox
		Me.chkDefault = New System.Windows.Forms.CheckBox
		Me.pnlMain.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlMain
		'
		Me.pnlMain.BackColor = System.Drawing.Color.White
		Me.pnlMain.Controls.Add(Me.btnApply)
		Me.pnlMain.Controls.Add(Me.btnCancel)
		Me.pnlMain.Controls.Add(Me.chkCols)
		Me.pnlMain.Controls.Add(Me.chkRows)
		Me.pnlMain.Controls.Add(Me.chkDefault)
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMain.Location = New System.Drawing.Point(0, 0)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(264, 102)
		Me.pnlMain.TabIndex = 0
		'
		'btnApply
		'
		Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnApply.BackColor = System.Drawing.Color.White
		Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnApply.Location = New System.Drawing.Point(104, 75)
		Me.btnApply.Name = "btnApply"
		Me.btnApply.Size = New System.Drawing.Size(73, 21)
		Me.btnApply.TabIndex = 102
		Me.btnApply.Text = "&Ok"
		Me.btnApply.UseVisualStyleBackColor = False
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.BackColor = System.Drawing.Color.White
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Location = New System.Drawing.Point(184, 74)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(73, 21)
		Me.btnCancel.TabIndex = 101
		Me.btnCancel.Text = "&Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'chkCols
		'
		Me.chkCols.Checked = True
		Me.chkCols.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkCols.Location = New System.Drawing.Point(8, 50)
		Me.chkCols.Name = "chkCols"
		Me.chkCols.Size = New System.Drawing.Size(256, 16)
		Me.chkCols.TabIndex = 2
		Me.chkCols.Text = "Mapped columns header"
		'
		'chkRows
		'
		Me.chkRows.Checked = True
		Me.chkRows.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkRows.Location = New System.Drawing.Point(8, 29)
		Me.chkRows.Name = "chkRows"
		Me.chkRows.Size = New System.Drawing.Size(256, 16)
		Me.chkRows.TabIndex = 1
		Me.chkRows.Text = "Mapped rows header"
		'
		'chkDefault
		'
		Me.chkDefault.Checked = True
		Me.chkDefault.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDefault.Location = New System.Drawing.Point(8, 8)
		Me.chkDefault.Name = "chkDefault"
		Me.chkDefault.Size = New System.Drawing.Size(256, 16)
		Me.chkDefault.TabIndex = 0
		Me.chkDefault.Text = "Default"
		'
		'frmImpOption
		'
		Me.AcceptButton = Me.btnApply
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(264, 102)
		Me.ControlBox = False
		Me.Controls.Add(Me.pnlMain)
		Me.Name = "frmImpOption"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Import"
		Me.pnlMain.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
