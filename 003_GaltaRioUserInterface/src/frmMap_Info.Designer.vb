Partial Class frmMap_Info

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		picMap.Image = Nothing
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdPrintAll As System.Windows.Forms.Button
	Friend WithEvents cmdPrint As System.Windows.Forms.Button
	Friend WithEvents tcInfo As RTLTabControl
	Friend WithEvents tpIndicator As System.Windows.Forms.TabPage
	Friend WithEvents tpArea As System.Windows.Forms.TabPage
	Friend WithEvents tpSource As System.Windows.Forms.TabPage
	Friend WithEvents wbInfo As AxSHDocVw.AxWebBrowser
	Friend WithEvents pnlInfo As RTLPanel
	Friend WithEvents picMap As System.Windows.Forms.PictureBox
	Friend WithEvents lblInfo As System.Windows.Forms.Label
	Friend WithEvents lblSubtitle As System.Windows.Forms.Label

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMap_Info))
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdPrintAll = New System.Windows.Forms.Button()
		Me.cmdPrint = New System.Windows.Forms.Button()
		Me.tcInfo = New RTLTabControl()
		Me.tpIndicator = New System.Windows.Forms.TabPage()
		Me.tpArea = New System.Windows.Forms.TabPage()
		Me.tpSource = New System.Windows.Forms.TabPage()
		Me.wbInfo = New AxSHDocVw.AxWebBrowser()
		Me.pnlInfo = New RTLPanel()
		Me.lblInfo = New System.Windows.Forms.Label()
		Me.picMap = New System.Windows.Forms.PictureBox()
		Me.lblSubtitle = New System.Windows.Forms.Label()
		Me.tcInfo.SuspendLayout()
		CType(Me.wbInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdOK.Location = New System.Drawing.Point(400, 392)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(73, 21)
		Me.cmdOK.TabIndex = 14
		Me.cmdOK.Text = "OK"
		'
		'cmdPrintAll
		'
		Me.cmdPrintAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdPrintAll.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdPrintAll.Location = New System.Drawing.Point(97, 392)
		Me.cmdPrintAll.Name = "cmdPrintAll"
		Me.cmdPrintAll.Size = New System.Drawing.Size(73, 21)
		Me.cmdPrintAll.TabIndex = 13
		Me.cmdPrintAll.Text = "Print All"
		Me.cmdPrintAll.Visible = False
		'
		'cmdPrint
		'
		Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdPrint.Location = New System.Drawing.Point(17, 392)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.Size = New System.Drawing.Size(73, 21)
		Me.cmdPrint.TabIndex = 12
		Me.cmdPrint.Text = "Print"
		Me.cmdPrint.Visible = False
		'
		'tcInfo
		'
		Me.tcInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tcInfo.Controls.Add(Me.tpIndicator)
		Me.tcInfo.Controls.Add(Me.tpArea)
		Me.tcInfo.Controls.Add(Me.tpSource)
		Me.tcInfo.Location = New System.Drawing.Point(16, 15)
		Me.tcInfo.Name = "tcInfo"
		Me.tcInfo.SelectedIndex = 0
		Me.tcInfo.Size = New System.Drawing.Size(457, 21)
		Me.tcInfo.TabIndex = 15
		'
		'tpIndicator
		'
		Me.tpIndicator.Location = New System.Drawing.Point(4, 22)
		Me.tpIndicator.Name = "tpIndicator"
		Me.tpIndicator.Size = New System.Drawing.Size(449, 0)
		Me.tpIndicator.TabIndex = 0
		Me.tpIndicator.Text = "Indicator"
		'
		'tpArea
		'
		Me.tpArea.Location = New System.Drawing.Point(4, 22)
		Me.tpArea.Name = "tpArea"
		Me.tpArea.Size = New System.Drawing.Size(449, -5)
		Me.tpArea.TabIndex = 1
		Me.tpArea.Text = "Area"
		'
		'tpSource
		'
		Me.tpSource.Location = New System.Drawing.Point(4, 22)
		Me.tpSource.Name = "tpSource"
		Me.tpSource.Size = New System.Drawing.Size(449, -5)
		Me.tpSource.TabIndex = 2
		Me.tpSource.Text = "Source"
		'
		'wbInfo
		'
		Me.wbInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.wbInfo.Enabled = True
		Me.wbInfo.Location = New System.Drawing.Point(16, 110)
		Me.wbInfo.OcxState = CType(resources.GetObject("wbInfo.OcxState"), System.Windows.Forms.AxHost.State)
		Me.wbInfo.Size = New System.Drawing.Size(457, 261)
		Me.wbInfo.TabIndex = 16
		'
		'pnlInfo
		'
		Me.pnlInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlInfo.BackColor = System.Drawing.Color.White
		Me.pnlInfo.Controls.Add(Me.lblInfo)
		Me.pnlInfo.Controls.Add(Me.picMap)
		Me.pnlInfo.Controls.Add(Me.lblSubtitle)
		Me.pnlInfo.Location = New System.Drawing.Point(16, 37)
		Me.pnlInfo.Name = "pnlInfo"
		Me.pnlInfo.Size = New System.Drawing.Size(457, 72)
		Me.pnlInfo.TabIndex = 17
		'
		'lblInfo
		'
		Me.lblInfo.AutoSize = True
		Me.lblInfo.Location = New System.Drawing.Point(8, 16)
		Me.lblInfo.Name = "lblInfo"
		Me.lblInfo.Size = New System.Drawing.Size(9, 16)
		Me.lblInfo.TabIndex = 1
		Me.lblInfo.Text = "*"
		'
		'picMap
		'
		Me.picMap.Dock = System.Windows.Forms.DockStyle.Right
		Me.picMap.Location = New System.Drawing.Point(337, 0)
		Me.picMap.Name = "picMap"
		Me.picMap.Size = New System.Drawing.Size(120, 72)
		Me.picMap.TabIndex = 0
		Me.picMap.TabStop = False
		'
		'lblSubtitle
		'
		Me.lblSubtitle.AutoSize = True
		Me.lblSubtitle.Location = New System.Drawing.Point(8, 37)
		Me.lblSubtitle.Name = "lblSubtitle"
		Me.lblSubtitle.Size = New System.Drawing.Size(9, 16)
		Me.lblSubtitle.TabIndex = 1
		Me.lblSubtitle.Text = "*"
		'
		'frmMap_Info
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(488, 422)
		Me.ControlBox = False
		Me.Controls.Add(Me.tcInfo)
		Me.Controls.Add(Me.pnlInfo)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdPrintAll)
		Me.Controls.Add(Me.cmdPrint)
		Me.Controls.Add(Me.wbInfo)
		Me.Name = "frmMap_Info"
		Me.Text = "Information"
		Me.tcInfo.ResumeLayout(False)
		CType(Me.wbInfo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlInfo.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
