Partial Public Class frmMap_Area

    Inherits GaltaRio.UserInterface.RTLForm

#Region " Windows Form Designer generated code "

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMap_Area))
		Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
		Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
		Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
		Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
		Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
		Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
		Me.pnlMap = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
		Me.lvSel = New GaltaRio.UserInterface.RTLListView()
		Me.Splitter4 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter()
		Me.pnlMapArea = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
		Me.btnClearAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
		Me.btnSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
		Me.tcMapArea = New GaltaRio.Lib.DI_LibRTL.RTLTabControl()
		Me.TabPage1 = New GaltaRio.UserInterface.RTLTabPage()
		Me.lblDrag = New System.Windows.Forms.Label()
		Me.picMap = New System.Windows.Forms.PictureBox()
		Me.DI5_ToolBar2 = New DI5_ToolBar.DI5_ToolBar()
		Me.TabPage2 = New GaltaRio.UserInterface.RTLTabPage()
		Me.ugMapArea = New Xml_Editor.RTLGrid()
		Me.Splitter3 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter()
		Me.pnlShapeFile = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
		Me.txtShapeFile = New System.Windows.Forms.TextBox()
		Me.cboEndDay = New System.Windows.Forms.ComboBox()
		Me.cboStartDay = New System.Windows.Forms.ComboBox()
		Me.txtBlockName = New System.Windows.Forms.TextBox()
		Me.txtLevelName = New System.Windows.Forms.TextBox()
		Me.txtMapName = New System.Windows.Forms.TextBox()
		Me.cmdApply = New System.Windows.Forms.Button()
		Me.cmdShapeBrowse = New System.Windows.Forms.Button()
		Me.chkSplit = New System.Windows.Forms.CheckBox()
		Me.dtpStart = New System.Windows.Forms.DateTimePicker()
		Me.lblShapeFile = New System.Windows.Forms.Label()
		Me.lblMapName = New System.Windows.Forms.Label()
		Me.lblLevelName = New System.Windows.Forms.Label()
		Me.dtpEnd = New System.Windows.Forms.DateTimePicker()
		Me.lblBlockName = New System.Windows.Forms.Label()
		Me.cboStartMonth = New System.Windows.Forms.ComboBox()
		Me.cboStartYear = New System.Windows.Forms.ComboBox()
		Me.cboEndMonth = New System.Windows.Forms.ComboBox()
		Me.cboEndYear = New System.Windows.Forms.ComboBox()
		Me.lblStartDate = New System.Windows.Forms.Label()
		Me.lblEndDate = New System.Windows.Forms.Label()
		Me.Splitter2 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter()
		Me.ugMapFile = New Xml_Editor.RTLGrid()
		Me.Splitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter()
		Me.tvArea = New GaltaRio.Lib.DI_LibRTL.RTLTreeView()
		Me.tpMap = New GaltaRio.UserInterface.RTLTabPage()
		Me.tpName = New GaltaRio.UserInterface.RTLTabPage()
		Me.FileOpenDlg = New System.Windows.Forms.OpenFileDialog()
		Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
		Me.MenuItem2 = New System.Windows.Forms.MenuItem()
		Me.pnlTop.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.pnlMap.SuspendLayout()
		Me.pnlMapArea.SuspendLayout()
		Me.tcMapArea.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage2.SuspendLayout()
		CType(Me.ugMapArea, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlShapeFile.SuspendLayout()
		CType(Me.ugMapFile, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlTop
		'
		Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
		Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
		Me.pnlTop.Controls.Add(Me.pnlbottombar)
		Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlTop.Location = New System.Drawing.Point(0, 0)
		Me.pnlTop.Name = "pnlTop"
		Me.pnlTop.Size = New System.Drawing.Size(832, 72)
		Me.pnlTop.TabIndex = 14
		'
		'DI5_ToolBar1
		'
		Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
		Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
		Me.DI5_ToolBar1.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
		Me.DI5_ToolBar1.diprop_BigToolBar = False
		Me.DI5_ToolBar1.diprop_HorizontalSpacing = Integer.Parse("12")
		Me.DI5_ToolBar1.diprop_RTL = False
		Me.DI5_ToolBar1.diprop_SearchValue = ""
		Me.DI5_ToolBar1.diprop_ShowToolTips = True
		Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
		Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
		Me.DI5_ToolBar1.Size = New System.Drawing.Size(832, 45)
		Me.DI5_ToolBar1.TabIndex = 0
		'
		'uc_DI5_CaptionBar
		'
		Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
		Me.uc_DI5_CaptionBar.diprop_CaptionLeft = "Label1"
		Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
		Me.uc_DI5_CaptionBar.diprop_RTL = False
		Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
		Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
		Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(832, 26)
		Me.uc_DI5_CaptionBar.TabIndex = 9
		'
		'pnlbottombar
		'
		Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
		Me.pnlbottombar.Name = "pnlbottombar"
		Me.pnlbottombar.Size = New System.Drawing.Size(832, 1)
		Me.pnlbottombar.TabIndex = 10
		'
		'uc_DI5_NavigationBar1
		'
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
		Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 488)
		Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
		Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(832, 48)
		Me.uc_DI5_NavigationBar1.TabIndex = 19
		'
		'pnlMain
		'
		Me.pnlMain.Controls.Add(Me.pnlMap)
		Me.pnlMain.Controls.Add(Me.Splitter2)
		Me.pnlMain.Controls.Add(Me.ugMapFile)
		Me.pnlMain.Controls.Add(Me.Splitter1)
		Me.pnlMain.Controls.Add(Me.tvArea)
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMain.Location = New System.Drawing.Point(0, 72)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(832, 416)
		Me.pnlMain.TabIndex = 16
		'
		'pnlMap
		'
		Me.pnlMap.Controls.Add(Me.lvSel)
		Me.pnlMap.Controls.Add(Me.Splitter4)
		Me.pnlMap.Controls.Add(Me.pnlMapArea)
		Me.pnlMap.Controls.Add(Me.Splitter3)
		Me.pnlMap.Controls.Add(Me.pnlShapeFile)
		Me.pnlMap.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMap.Location = New System.Drawing.Point(468, 0)
		Me.pnlMap.Name = "pnlMap"
		Me.pnlMap.Size = New System.Drawing.Size(364, 416)
		Me.pnlMap.TabIndex = 2
		'
		'lvSel
		'
		Me.lvSel.AllowDrop = True
		Me.lvSel.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvSel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvSel.Location = New System.Drawing.Point(0, 376)
		Me.lvSel.Name = "lvSel"
		Me.lvSel.Size = New System.Drawing.Size(364, 40)
		Me.lvSel.TabIndex = 17
		Me.lvSel.UseCompatibleStateImageBehavior = False
		'
		'Splitter4
		'
		Me.Splitter4.BackColor = System.Drawing.Color.LightGray
		Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter4.Location = New System.Drawing.Point(0, 372)
		Me.Splitter4.MinExtra = 40
		Me.Splitter4.MinSize = 40
		Me.Splitter4.Name = "Splitter4"
		Me.Splitter4.Size = New System.Drawing.Size(364, 4)
		Me.Splitter4.TabIndex = 44
		Me.Splitter4.TabStop = False
		'
		'pnlMapArea
		'
		Me.pnlMapArea.BackColor = System.Drawing.Color.White
		Me.pnlMapArea.Controls.Add(Me.btnClearAll)
		Me.pnlMapArea.Controls.Add(Me.btnSelAll)
		Me.pnlMapArea.Controls.Add(Me.tcMapArea)
		Me.pnlMapArea.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlMapArea.Location = New System.Drawing.Point(0, 204)
		Me.pnlMapArea.Name = "pnlMapArea"
		Me.pnlMapArea.Size = New System.Drawing.Size(364, 168)
		Me.pnlMapArea.TabIndex = 43
		'
		'btnClearAll
		'
		Me.btnClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnClearAll.BackColor = System.Drawing.Color.Transparent
		Me.btnClearAll.BackColor1 = System.Drawing.Color.Transparent
		Me.btnClearAll.BackColor2 = System.Drawing.Color.Transparent
		Me.btnClearAll.BorderHover = True
		Me.btnClearAll.BorderHoverColor = System.Drawing.Color.Gray
		Me.btnClearAll.BorderNormalColor = System.Drawing.Color.Transparent
		Me.btnClearAll.BorderSelectedColor = System.Drawing.Color.Gray
		Me.btnClearAll.ClickColor1 = System.Drawing.Color.Transparent
		Me.btnClearAll.ClickColor2 = System.Drawing.Color.Transparent
		Me.btnClearAll.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnClearAll.HoverColor1 = System.Drawing.Color.Transparent
		Me.btnClearAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.btnClearAll.Image = CType(resources.GetObject("btnClearAll.Image"), System.Drawing.Image)
		Me.btnClearAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.btnClearAll.Location = New System.Drawing.Point(341, 1)
		Me.btnClearAll.Name = "btnClearAll"
		Me.btnClearAll.Size = New System.Drawing.Size(20, 20)
		Me.btnClearAll.TabIndex = 14
		'
		'btnSelAll
		'
		Me.btnSelAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnSelAll.BackColor = System.Drawing.Color.Transparent
		Me.btnSelAll.BackColor1 = System.Drawing.Color.Transparent
		Me.btnSelAll.BackColor2 = System.Drawing.Color.Transparent
		Me.btnSelAll.BorderHover = True
		Me.btnSelAll.BorderHoverColor = System.Drawing.Color.Gray
		Me.btnSelAll.BorderNormalColor = System.Drawing.Color.Transparent
		Me.btnSelAll.BorderSelectedColor = System.Drawing.Color.Gray
		Me.btnSelAll.ClickColor1 = System.Drawing.Color.Transparent
		Me.btnSelAll.ClickColor2 = System.Drawing.Color.Transparent
		Me.btnSelAll.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnSelAll.HoverColor1 = System.Drawing.Color.Transparent
		Me.btnSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.btnSelAll.Image = CType(resources.GetObject("btnSelAll.Image"), System.Drawing.Image)
		Me.btnSelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.btnSelAll.Location = New System.Drawing.Point(321, 1)
		Me.btnSelAll.Name = "btnSelAll"
		Me.btnSelAll.Size = New System.Drawing.Size(20, 20)
		Me.btnSelAll.TabIndex = 13
		'
		'tcMapArea
		'
		Me.tcMapArea.Controls.Add(Me.TabPage1)
		Me.tcMapArea.Controls.Add(Me.TabPage2)
		Me.tcMapArea.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tcMapArea.Location = New System.Drawing.Point(0, 0)
		Me.tcMapArea.Name = "tcMapArea"
		Me.tcMapArea.SelectedIndex = 0
		Me.tcMapArea.Size = New System.Drawing.Size(364, 168)
		Me.tcMapArea.TabIndex = 17
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.lblDrag)
		Me.TabPage1.Controls.Add(Me.picMap)
		Me.TabPage1.Controls.Add(Me.DI5_ToolBar2)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(356, 142)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Map#"
		'
		'lblDrag
		'
		Me.lblDrag.AutoSize = True
		Me.lblDrag.BackColor = System.Drawing.Color.Transparent
		Me.lblDrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblDrag.Location = New System.Drawing.Point(32, 60)
		Me.lblDrag.Name = "lblDrag"
		Me.lblDrag.Size = New System.Drawing.Size(13, 15)
		Me.lblDrag.TabIndex = 8
		Me.lblDrag.Text = "*"
		Me.lblDrag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblDrag.Visible = False
		'
		'picMap
		'
		Me.picMap.BackColor = System.Drawing.Color.White
		Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
		Me.picMap.Location = New System.Drawing.Point(0, 24)
		Me.picMap.Name = "picMap"
		Me.picMap.Size = New System.Drawing.Size(356, 118)
		Me.picMap.TabIndex = 0
		Me.picMap.TabStop = False
		'
		'DI5_ToolBar2
		'
		Me.DI5_ToolBar2.diprop_BackColor = System.Drawing.Color.WhiteSmoke
		Me.DI5_ToolBar2.diprop_BigToolBar = False
		Me.DI5_ToolBar2.diprop_HorizontalSpacing = Integer.Parse("10")
		Me.DI5_ToolBar2.diprop_RTL = False
		Me.DI5_ToolBar2.diprop_SearchValue = ""
		Me.DI5_ToolBar2.diprop_ShowToolTips = True
		Me.DI5_ToolBar2.Dock = System.Windows.Forms.DockStyle.Top
		Me.DI5_ToolBar2.Location = New System.Drawing.Point(0, 0)
		Me.DI5_ToolBar2.Name = "DI5_ToolBar2"
		Me.DI5_ToolBar2.Size = New System.Drawing.Size(356, 24)
		Me.DI5_ToolBar2.TabIndex = 7
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.ugMapArea)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(356, 142)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Name#"
		Me.TabPage2.Visible = False
		'
		'ugMapArea
		'
		Me.ugMapArea.DisplayLayout.GroupByBox.Hidden = True
		Me.ugMapArea.DisplayLayout.MaxColScrollRegions = 1
		Me.ugMapArea.DisplayLayout.MaxRowScrollRegions = 1
		Me.ugMapArea.DisplayLayout.Override.CellPadding = 0
		Me.ugMapArea.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ugMapArea.Location = New System.Drawing.Point(0, 0)
		Me.ugMapArea.Name = "ugMapArea"
		Me.ugMapArea.Size = New System.Drawing.Size(356, 142)
		Me.ugMapArea.TabIndex = 18
		'
		'Splitter3
		'
		Me.Splitter3.BackColor = System.Drawing.Color.LightGray
		Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter3.Location = New System.Drawing.Point(0, 200)
		Me.Splitter3.Name = "Splitter3"
		Me.Splitter3.Size = New System.Drawing.Size(364, 4)
		Me.Splitter3.TabIndex = 1
		Me.Splitter3.TabStop = False
		'
		'pnlShapeFile
		'
		Me.pnlShapeFile.BackColor = System.Drawing.Color.White
		Me.pnlShapeFile.Controls.Add(Me.txtShapeFile)
		Me.pnlShapeFile.Controls.Add(Me.cboEndDay)
		Me.pnlShapeFile.Controls.Add(Me.cboStartDay)
		Me.pnlShapeFile.Controls.Add(Me.txtBlockName)
		Me.pnlShapeFile.Controls.Add(Me.txtLevelName)
		Me.pnlShapeFile.Controls.Add(Me.txtMapName)
		Me.pnlShapeFile.Controls.Add(Me.cmdApply)
		Me.pnlShapeFile.Controls.Add(Me.cmdShapeBrowse)
		Me.pnlShapeFile.Controls.Add(Me.chkSplit)
		Me.pnlShapeFile.Controls.Add(Me.dtpStart)
		Me.pnlShapeFile.Controls.Add(Me.lblShapeFile)
		Me.pnlShapeFile.Controls.Add(Me.lblMapName)
		Me.pnlShapeFile.Controls.Add(Me.lblLevelName)
		Me.pnlShapeFile.Controls.Add(Me.dtpEnd)
		Me.pnlShapeFile.Controls.Add(Me.lblBlockName)
		Me.pnlShapeFile.Controls.Add(Me.cboStartMonth)
		Me.pnlShapeFile.Controls.Add(Me.cboStartYear)
		Me.pnlShapeFile.Controls.Add(Me.cboEndMonth)
		Me.pnlShapeFile.Controls.Add(Me.cboEndYear)
		Me.pnlShapeFile.Controls.Add(Me.lblStartDate)
		Me.pnlShapeFile.Controls.Add(Me.lblEndDate)
		Me.pnlShapeFile.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlShapeFile.Location = New System.Drawing.Point(0, 0)
		Me.pnlShapeFile.Name = "pnlShapeFile"
		Me.pnlShapeFile.Size = New System.Drawing.Size(364, 200)
		Me.pnlShapeFile.TabIndex = 0
		'
		'txtShapeFile
		'
		Me.txtShapeFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtShapeFile.Location = New System.Drawing.Point(7, 22)
		Me.txtShapeFile.Name = "txtShapeFile"
		Me.txtShapeFile.Size = New System.Drawing.Size(312, 20)
		Me.txtShapeFile.TabIndex = 3
		'
		'cboEndDay
		'
		Me.cboEndDay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cboEndDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboEndDay.Location = New System.Drawing.Point(193, 142)
		Me.cboEndDay.Name = "cboEndDay"
		Me.cboEndDay.Size = New System.Drawing.Size(40, 21)
		Me.cboEndDay.TabIndex = 11
		'
		'cboStartDay
		'
		Me.cboStartDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboStartDay.Location = New System.Drawing.Point(8, 142)
		Me.cboStartDay.Name = "cboStartDay"
		Me.cboStartDay.Size = New System.Drawing.Size(40, 21)
		Me.cboStartDay.TabIndex = 8
		'
		'txtBlockName
		'
		Me.txtBlockName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtBlockName.Location = New System.Drawing.Point(7, 99)
		Me.txtBlockName.Name = "txtBlockName"
		Me.txtBlockName.Size = New System.Drawing.Size(312, 20)
		Me.txtBlockName.TabIndex = 7
		'
		'txtLevelName
		'
		Me.txtLevelName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtLevelName.Location = New System.Drawing.Point(7, 99)
		Me.txtLevelName.MaxLength = 255
		Me.txtLevelName.Name = "txtLevelName"
		Me.txtLevelName.Size = New System.Drawing.Size(312, 20)
		Me.txtLevelName.TabIndex = 6
		'
		'txtMapName
		'
		Me.txtMapName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtMapName.Location = New System.Drawing.Point(7, 60)
		Me.txtMapName.MaxLength = 255
		Me.txtMapName.Name = "txtMapName"
		Me.txtMapName.Size = New System.Drawing.Size(312, 20)
		Me.txtMapName.TabIndex = 5
		'
		'cmdApply
		'
		Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdApply.Location = New System.Drawing.Point(247, 170)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.Size = New System.Drawing.Size(73, 21)
		Me.cmdApply.TabIndex = 15
		Me.cmdApply.Text = "Apply"
		Me.cmdApply.UseVisualStyleBackColor = False
		'
		'cmdShapeBrowse
		'
		Me.cmdShapeBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdShapeBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdShapeBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdShapeBrowse.Location = New System.Drawing.Point(328, 21)
		Me.cmdShapeBrowse.Name = "cmdShapeBrowse"
		Me.cmdShapeBrowse.Size = New System.Drawing.Size(25, 21)
		Me.cmdShapeBrowse.TabIndex = 4
		Me.cmdShapeBrowse.Text = "..."
		Me.cmdShapeBrowse.UseVisualStyleBackColor = False
		'
		'chkSplit
		'
		Me.chkSplit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkSplit.Location = New System.Drawing.Point(7, 173)
		Me.chkSplit.Name = "chkSplit"
		Me.chkSplit.Size = New System.Drawing.Size(153, 16)
		Me.chkSplit.TabIndex = 14
		Me.chkSplit.Text = "Split Polygon#"
		'
		'dtpStart
		'
		Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.dtpStart.Location = New System.Drawing.Point(7, 141)
		Me.dtpStart.Name = "dtpStart"
		Me.dtpStart.Size = New System.Drawing.Size(8, 20)
		Me.dtpStart.TabIndex = 8
		Me.dtpStart.Visible = False
		'
		'lblShapeFile
		'
		Me.lblShapeFile.AutoSize = True
		Me.lblShapeFile.Location = New System.Drawing.Point(5, 7)
		Me.lblShapeFile.Name = "lblShapeFile"
		Me.lblShapeFile.Size = New System.Drawing.Size(64, 13)
		Me.lblShapeFile.TabIndex = 1
		Me.lblShapeFile.Text = "Shape File#"
		'
		'lblMapName
		'
		Me.lblMapName.AutoSize = True
		Me.lblMapName.Location = New System.Drawing.Point(5, 45)
		Me.lblMapName.Name = "lblMapName"
		Me.lblMapName.Size = New System.Drawing.Size(66, 13)
		Me.lblMapName.TabIndex = 1
		Me.lblMapName.Text = "Map Name#"
		'
		'lblLevelName
		'
		Me.lblLevelName.AutoSize = True
		Me.lblLevelName.Location = New System.Drawing.Point(5, 84)
		Me.lblLevelName.Name = "lblLevelName"
		Me.lblLevelName.Size = New System.Drawing.Size(65, 13)
		Me.lblLevelName.TabIndex = 1
		Me.lblLevelName.Text = "Area Level#"
		'
		'dtpEnd
		'
		Me.dtpEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.dtpEnd.Location = New System.Drawing.Point(192, 142)
		Me.dtpEnd.Name = "dtpEnd"
		Me.dtpEnd.Size = New System.Drawing.Size(8, 20)
		Me.dtpEnd.TabIndex = 9
		Me.dtpEnd.Visible = False
		'
		'lblBlockName
		'
		Me.lblBlockName.AutoSize = True
		Me.lblBlockName.Location = New System.Drawing.Point(5, 84)
		Me.lblBlockName.Name = "lblBlockName"
		Me.lblBlockName.Size = New System.Drawing.Size(42, 13)
		Me.lblBlockName.TabIndex = 1
		Me.lblBlockName.Text = "Name#"
		'
		'cboStartMonth
		'
		Me.cboStartMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboStartMonth.Location = New System.Drawing.Point(48, 142)
		Me.cboStartMonth.Name = "cboStartMonth"
		Me.cboStartMonth.Size = New System.Drawing.Size(40, 21)
		Me.cboStartMonth.TabIndex = 9
		'
		'cboStartYear
		'
		Me.cboStartYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboStartYear.Location = New System.Drawing.Point(88, 142)
		Me.cboStartYear.Name = "cboStartYear"
		Me.cboStartYear.Size = New System.Drawing.Size(48, 21)
		Me.cboStartYear.TabIndex = 10
		'
		'cboEndMonth
		'
		Me.cboEndMonth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cboEndMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboEndMonth.Location = New System.Drawing.Point(233, 142)
		Me.cboEndMonth.Name = "cboEndMonth"
		Me.cboEndMonth.Size = New System.Drawing.Size(40, 21)
		Me.cboEndMonth.TabIndex = 12
		'
		'cboEndYear
		'
		Me.cboEndYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cboEndYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboEndYear.Location = New System.Drawing.Point(273, 142)
		Me.cboEndYear.Name = "cboEndYear"
		Me.cboEndYear.Size = New System.Drawing.Size(47, 21)
		Me.cboEndYear.TabIndex = 13
		'
		'lblStartDate
		'
		Me.lblStartDate.AutoSize = True
		Me.lblStartDate.Location = New System.Drawing.Point(4, 126)
		Me.lblStartDate.Name = "lblStartDate"
		Me.lblStartDate.Size = New System.Drawing.Size(62, 13)
		Me.lblStartDate.TabIndex = 1
		Me.lblStartDate.Text = "Start Date#"
		'
		'lblEndDate
		'
		Me.lblEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblEndDate.AutoSize = True
		Me.lblEndDate.Location = New System.Drawing.Point(191, 126)
		Me.lblEndDate.Name = "lblEndDate"
		Me.lblEndDate.Size = New System.Drawing.Size(59, 13)
		Me.lblEndDate.TabIndex = 1
		Me.lblEndDate.Text = "End Date#"
		'
		'Splitter2
		'
		Me.Splitter2.BackColor = System.Drawing.Color.LightGray
		Me.Splitter2.Location = New System.Drawing.Point(464, 0)
		Me.Splitter2.Name = "Splitter2"
		Me.Splitter2.Size = New System.Drawing.Size(4, 416)
		Me.Splitter2.TabIndex = 44
		Me.Splitter2.TabStop = False
		'
		'ugMapFile
		'
		Me.ugMapFile.DisplayLayout.GroupByBox.Hidden = True
		Me.ugMapFile.DisplayLayout.MaxColScrollRegions = 1
		Me.ugMapFile.DisplayLayout.MaxRowScrollRegions = 1
		Me.ugMapFile.DisplayLayout.Override.CellPadding = 0
		Me.ugMapFile.Dock = System.Windows.Forms.DockStyle.Left
		Me.ugMapFile.Location = New System.Drawing.Point(184, 0)
		Me.ugMapFile.Name = "ugMapFile"
		Me.ugMapFile.Size = New System.Drawing.Size(280, 416)
		Me.ugMapFile.TabIndex = 2
		Me.ugMapFile.Text = "Map File"
		'
		'Splitter1
		'
		Me.Splitter1.BackColor = System.Drawing.Color.LightGray
		Me.Splitter1.Location = New System.Drawing.Point(180, 0)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(4, 416)
		Me.Splitter1.TabIndex = 1
		Me.Splitter1.TabStop = False
		'
		'tvArea
		'
		Me.tvArea.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.tvArea.Dock = System.Windows.Forms.DockStyle.Left
		Me.tvArea.HideSelection = False
		Me.tvArea.Location = New System.Drawing.Point(0, 0)
		Me.tvArea.Name = "tvArea"
		Me.tvArea.Size = New System.Drawing.Size(180, 416)
		Me.tvArea.TabIndex = 1
		'
		'tpMap
		'
		Me.tpMap.Location = New System.Drawing.Point(4, 22)
		Me.tpMap.Name = "tpMap"
		Me.tpMap.Size = New System.Drawing.Size(332, 70)
		Me.tpMap.TabIndex = 0
		Me.tpMap.Text = "Map"
		'
		'tpName
		'
		Me.tpName.Location = New System.Drawing.Point(4, 22)
		Me.tpName.Name = "tpName"
		Me.tpName.Size = New System.Drawing.Size(332, 194)
		Me.tpName.TabIndex = 1
		Me.tpName.Text = "Name"
		'
		'ContextMenu1
		'
		Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.Text = "Find And Replace"
		'
		'ContextMenu2
		'
		Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 0
		Me.MenuItem2.Text = "Find And Replace"
		'
		'frmMap_Area
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(832, 536)
		Me.ControlBox = False
		Me.Controls.Add(Me.pnlMain)
		Me.Controls.Add(Me.pnlTop)
		Me.Controls.Add(Me.uc_DI5_NavigationBar1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "frmMap_Area"
		Me.Text = "frmMap_Area"
		Me.pnlTop.ResumeLayout(False)
		Me.pnlMain.ResumeLayout(False)
		Me.pnlMap.ResumeLayout(False)
		Me.pnlMapArea.ResumeLayout(False)
		Me.tcMapArea.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage1.PerformLayout()
		CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage2.ResumeLayout(False)
		CType(Me.ugMapArea, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlShapeFile.ResumeLayout(False)
		Me.pnlShapeFile.PerformLayout()
		CType(Me.ugMapFile, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
