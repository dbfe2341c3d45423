Partial Class frmDT_DuplicateValues
	Inherits RTLForm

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

	Friend WithEvents moVLD_UltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid
	Friend WithEvents Pnlbttm As RTLPanel
	Friend WithEvents RtlPanel1 As RTLPanel
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Pnlbttm = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.moVLD_UltraGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
		Me.RtlPanel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.Pnlbttm.SuspendLayout()
		CType(Me.moVLD_UltraGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.RtlPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Pnlbttm
		'
		Me.Pnlbttm.Controls.Add(Me.cmdOK)
		Me.Pnlbttm.Controls.Add(Me.cmdCancel)
		Me.Pnlbttm.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Pnlbttm.Location = New System.Drawing.Point(0, 448)
		Me.Pnlbttm.Name = "Pnlbttm"
		Me.Pnlbttm.Size = New System.Drawing.Size(912, 40)
		Me.Pnlbttm.TabIndex = 72
		'
		'moVLD_UltraGrid
		'
		Me.moVLD_UltraGrid.DisplayLayout.MaxColScrollRegions = 1
		Me.moVLD_UltraGrid.DisplayLayout.MaxRowScrollRegions = 1
		Me.moVLD_UltraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
		Me.moVLD_UltraGrid.DisplayLayout.Override.CellPadding = 0
		Me.moVLD_UltraGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.moVLD_UltraGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
		Me.moVLD_UltraGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.moVLD_UltraGrid.Dock = System.Windows.Forms.DockStyle.Fill
		Me.moVLD_UltraGrid.FlatMode = True
		Me.moVLD_UltraGrid.Location = New System.Drawing.Point(0, 0)
		Me.moVLD_UltraGrid.Name = "moVLD_UltraGrid"
		Me.moVLD_UltraGrid.Size = New System.Drawing.Size(912, 448)
		Me.moVLD_UltraGrid.TabIndex = 3
		Me.moVLD_UltraGrid.Text = "modl_UltraGrid"
		'
		'RtlPanel1
		'
		Me.RtlPanel1.Controls.Add(Me.moVLD_UltraGrid)
		Me.RtlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.RtlPanel1.Location = New System.Drawing.Point(0, 0)
		Me.RtlPanel1.Name = "RtlPanel1"
		Me.RtlPanel1.Size = New System.Drawing.Size(912, 448)
		Me.RtlPanel1.TabIndex = 73
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancel.Location = New System.Drawing.Point(830, 8)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdOK.Location = New System.Drawing.Point(752, 8)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(73, 21)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		'
		'frmDT_DuplicateValues
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(912, 488)
		Me.ControlBox = False
		Me.Controls.Add(Me.RtlPanel1)
		Me.Controls.Add(Me.Pnlbttm)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmDT_DuplicateValues"
		Me.Text = "# Duplicate Values"
		Me.Pnlbttm.ResumeLayout(False)
		CType(Me.moVLD_UltraGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.RtlPanel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
