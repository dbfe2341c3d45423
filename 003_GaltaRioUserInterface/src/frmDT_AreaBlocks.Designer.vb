Partial Class frmDT_AreaBlocks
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

	Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
	Friend WithEvents pnlTop As RTLPanel
	Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
	Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
	Friend WithEvents pnlToolBarBottom As RTLPanel
	Friend WithEvents pnlMain As RTLPanel
	Friend WithEvents pnlFeats As RTLPanel
	Friend WithEvents cmdAddUpdate As System.Windows.Forms.Button
	Friend WithEvents picMap As System.Windows.Forms.PictureBox
	Friend WithEvents Splitter2 As RTLSplitter
	Friend WithEvents Splitter1 As RTLSplitter
	Friend WithEvents trvAreas As RTLTreeView
	Friend WithEvents lstVWAreas As RTLListView
	Friend WithEvents txtAreaID As System.Windows.Forms.TextBox
	Friend WithEvents lblAreaId As System.Windows.Forms.Label
	Friend WithEvents txtAreaName As System.Windows.Forms.TextBox
	Friend WithEvents lblAreaName As System.Windows.Forms.Label
	Friend WithEvents pnlAvl As RTLPanel
	Friend WithEvents Splitter3 As RTLSplitter
	Friend WithEvents picMapAvl As System.Windows.Forms.PictureBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
		Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
		Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
		Me.pnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.pnlFeats = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.txtAreaID = New System.Windows.Forms.TextBox
		Me.lblAreaId = New System.Windows.Forms.Label
		Me.txtAreaName = New System.Windows.Forms.TextBox
		Me.lblAreaName = New System.Windows.Forms.Label
		Me.cmdAddUpdate = New System.Windows.Forms.Button
		Me.picMap = New System.Windows.Forms.PictureBox
		Me.Splitter2 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
		Me.pnlAvl = New GaltaRio.Lib.DI_LibRTL.RTLPanel
		Me.lstVWAreas = New GaltaRio.UserInterface.RTLListView
		Me.Splitter3 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
		Me.picMapAvl = New System.Windows.Forms.PictureBox
		Me.Splitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
		Me.trvAreas = New GaltaRio.Lib.DI_LibRTL.RTLTreeView
		Me.pnlTop.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.pnlFeats.SuspendLayout()
		Me.pnlAvl.SuspendLayout()
		Me.SuspendLayout()
		'
		'uc_DI5_NavigationBar1
		'
		Me.uc_DI5_NavigationBar1.BackColor = System.Drawing.Color.White
		Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
		Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
		Me.uc_DI5_NavigationBar1.diprop_CancelText = "Cancel"
		Me.uc_DI5_NavigationBar1.diprop_FinishText = "Finish"
		Me.uc_DI5_NavigationBar1.diprop_GotoText = "Goto"
		Me.uc_DI5_NavigationBar1.diprop_NextText = "Next"
		Me.uc_DI5_NavigationBar1.diprop_RTL = False
		Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Nothing
		Me.uc_DI5_NavigationBar1.diprop_SetForms = Nothing
		Me.uc_DI5_NavigationBar1.diprop_ShowtoolTip = True
		Me.uc_DI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 496)
		Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
		Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(680, 48)
		Me.uc_DI5_NavigationBar1.TabIndex = 53
		'
		'pnlTop
		'
		Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
		Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
		Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
		Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlTop.Location = New System.Drawing.Point(0, 0)
		Me.pnlTop.Name = "pnlTop"
		Me.pnlTop.Size = New System.Drawing.Size(680, 72)
		Me.pnlTop.TabIndex = 54
		'
		'DI5_ToolBar1
		'
		Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
		Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
		Me.DI5_ToolBar1.diprop_BigToolBar = False
		Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
		Me.DI5_ToolBar1.diprop_RTL = False
		Me.DI5_ToolBar1.diprop_SearchValue = ""
		Me.DI5_ToolBar1.diprop_ShowToolTips = True
		Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
		Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
		Me.DI5_ToolBar1.Size = New System.Drawing.Size(680, 45)
		Me.DI5_ToolBar1.TabIndex = 50
		'
		'uc_DI5_CaptionBar
		'
		Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
		Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
		Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
		Me.uc_DI5_CaptionBar.diprop_RTL = False
		Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
		Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
		Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(680, 26)
		Me.uc_DI5_CaptionBar.TabIndex = 49
		'
		'pnlToolBarBottom
		'
		Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
		Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
		Me.pnlToolBarBottom.Size = New System.Drawing.Size(680, 1)
		Me.pnlToolBarBottom.TabIndex = 51
		'
		'pnlMain
		'
		Me.pnlMain.Controls.Add(Me.pnlFeats)
		Me.pnlMain.Controls.Add(Me.Splitter2)
		Me.pnlMain.Controls.Add(Me.pnlAvl)
		Me.pnlMain.Controls.Add(Me.Splitter1)
		Me.pnlMain.Controls.Add(Me.trvAreas)
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMain.Location = New System.Drawing.Point(0, 72)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(680, 424)
		Me.pnlMain.TabIndex = 55
		'
		'pnlFeats
		'
		Me.pnlFeats.BackColor = System.Drawing.Color.White
		Me.pnlFeats.Controls.Add(Me.txtAreaID)
		Me.pnlFeats.Controls.Add(Me.lblAreaId)
		Me.pnlFeats.Controls.Add(Me.txtAreaName)
		Me.pnlFeats.Controls.Add(Me.lblAreaName)
		Me.pnlFeats.Controls.Add(Me.cmdAddUpdate)
		Me.pnlFeats.Controls.Add(Me.picMap)
		Me.pnlFeats.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlFeats.Location = New System.Drawing.Point(428, 0)
		Me.pnlFeats.Name = "pnlFeats"
		Me.pnlFeats.Size = New System.Drawing.Size(252, 424)
		Me.pnlFeats.TabIndex = 23
		'
		'txtAreaID
		'
		Me.txtAreaID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAreaID.Location = New System.Drawing.Point(8, 64)
		Me.txtAreaID.Name = "txtAreaID"
		Me.txtAreaID.Size = New System.Drawing.Size(192, 20)
		Me.txtAreaID.TabIndex = 15
		Me.txtAreaID.Text = ""
		'
		'lblAreaId
		'
		Me.lblAreaId.AutoSize = True
		Me.lblAreaId.Location = New System.Drawing.Point(8, 48)
		Me.lblAreaId.Name = "lblAreaId"
		Me.lblAreaId.Size = New System.Drawing.Size(71, 16)
		Me.lblAreaId.TabIndex = 14
		Me.lblAreaId.Text = "Area Block Id"
		'
		'txtAreaName
		'
		Me.txtAreaName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAreaName.Location = New System.Drawing.Point(8, 24)
		Me.txtAreaName.Name = "txtAreaName"
		Me.txtAreaName.Size = New System.Drawing.Size(235, 20)
		Me.txtAreaName.TabIndex = 13
		Me.txtAreaName.Text = ""
		'
		'lblAreaName
		'
		Me.lblAreaName.AutoSize = True
		Me.lblAreaName.Location = New System.Drawing.Point(8, 8)
		Me.lblAreaName.Name = "lblAreaName"
		Me.lblAreaName.Size = New System.Drawing.Size(92, 16)
		Me.lblAreaName.TabIndex = 12
		Me.lblAreaName.Text = "Area Block Name"
		'
		'cmdAddUpdate
		'
		Me.cmdAddUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdAddUpdate.Location = New System.Drawing.Point(8, 96)
		Me.cmdAddUpdate.Name = "cmdAddUpdate"
		Me.cmdAddUpdate.Size = New System.Drawing.Size(73, 21)
		Me.cmdAddUpdate.TabIndex = 11
		Me.cmdAddUpdate.Text = "Add"
		'
		'picMap
		'
		Me.picMap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picMap.Location = New System.Drawing.Point(8, 126)
		Me.picMap.Name = "picMap"
		Me.picMap.Size = New System.Drawing.Size(233, 176)
		Me.picMap.TabIndex = 5
		Me.picMap.TabStop = False
		'
		'Splitter2
		'
		Me.Splitter2.BackColor = System.Drawing.Color.LightGray
		Me.Splitter2.Location = New System.Drawing.Point(424, 0)
		Me.Splitter2.Name = "Splitter2"
		Me.Splitter2.Size = New System.Drawing.Size(4, 424)
		Me.Splitter2.TabIndex = 22
		Me.Splitter2.TabStop = False
		'
		'pnlAvl
		'
		Me.pnlAvl.Controls.Add(Me.lstVWAreas)
		Me.pnlAvl.Controls.Add(Me.Splitter3)
		Me.pnlAvl.Controls.Add(Me.picMapAvl)
		Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlAvl.Location = New System.Drawing.Point(196, 0)
		Me.pnlAvl.Name = "pnlAvl"
		Me.pnlAvl.Size = New System.Drawing.Size(228, 424)
		Me.pnlAvl.TabIndex = 16
		'
		'lstVWAreas
		'
		Me.lstVWAreas.BackColor = System.Drawing.SystemColors.Window
		Me.lstVWAreas.Cursor = System.Windows.Forms.Cursors.Hand
		Me.lstVWAreas.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstVWAreas.Location = New System.Drawing.Point(0, 0)
		Me.lstVWAreas.Name = "lstVWAreas"
		Me.lstVWAreas.Size = New System.Drawing.Size(228, 364)
		Me.lstVWAreas.TabIndex = 21
		'
		'Splitter3
		'
		Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Splitter3.Location = New System.Drawing.Point(0, 364)
		Me.Splitter3.Name = "Splitter3"
		Me.Splitter3.Size = New System.Drawing.Size(228, 4)
		Me.Splitter3.TabIndex = 22
		Me.Splitter3.TabStop = False
		Me.Splitter3.Visible = False
		'
		'picMapAvl
		'
		Me.picMapAvl.BackColor = System.Drawing.Color.White
		Me.picMapAvl.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.picMapAvl.Location = New System.Drawing.Point(0, 368)
		Me.picMapAvl.Name = "picMapAvl"
		Me.picMapAvl.Size = New System.Drawing.Size(228, 56)
		Me.picMapAvl.TabIndex = 23
		Me.picMapAvl.TabStop = False
		Me.picMapAvl.Visible = False
		'
		'Splitter1
		'
		Me.Splitter1.BackColor = System.Drawing.Color.LightGray
		Me.Splitter1.Location = New System.Drawing.Point(192, 0)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(4, 424)
		Me.Splitter1.TabIndex = 20
		Me.Splitter1.TabStop = False
		'
		'trvAreas
		'
		Me.trvAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.trvAreas.Dock = System.Windows.Forms.DockStyle.Left
		Me.trvAreas.HideSelection = False
		Me.trvAreas.ImageIndex = -1
		Me.trvAreas.Location = New System.Drawing.Point(0, 0)
		Me.trvAreas.Name = "trvAreas"
		Me.trvAreas.SelectedImageIndex = -1
		Me.trvAreas.Size = New System.Drawing.Size(192, 424)
		Me.trvAreas.TabIndex = 19
		'
		'frmDT_AreaBlocks
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(680, 544)
		Me.ControlBox = False
		Me.Controls.Add(Me.pnlMain)
		Me.Controls.Add(Me.uc_DI5_NavigationBar1)
		Me.Controls.Add(Me.pnlTop)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "frmDT_AreaBlocks"
		Me.Text = "frmDT_AreaBlocks"
		Me.pnlTop.ResumeLayout(False)
		Me.pnlMain.ResumeLayout(False)
		Me.pnlFeats.ResumeLayout(False)
		Me.pnlAvl.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
