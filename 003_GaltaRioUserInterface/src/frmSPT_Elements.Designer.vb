Partial Public Class frmSPT_Elements
    Inherits RTLForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSPT_Elements))
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New RTLPanel
        Me.pnlSel = New RTLPanel
        Me.lstSel = New RTLListView
        Me.pnlSelGrad2 = New RTLPanel
        Me.pnlSelGrad1 = New RTLPanel
        Me.pnlSelTop = New RTLPanel
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSelRemoveHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnselremoveall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.SpltSel = New RTLSplitter
        Me.pnlAvl = New RTLPanel
        Me.lstAvl = New RTLListView
        Me.pnlAvlGrad2 = New RTLPanel
        Me.pnlAvlGrad1 = New RTLPanel
        Me.pnlAvlTop = New RTLPanel
        Me.btnAvlSelHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnAvlSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.SpltTree = New RTLSplitter
        Me.pnlTree = New RTLPanel
        Me.trvArea = New RTLTreeView
        Me.pnlTreeGrad2 = New RTLPanel
        Me.pnlTreeGrad1 = New RTLPanel
        Me.pnlTreeTop = New RTLPanel
        Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnTrSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnTrAutoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlClassification = New RTLPanel
        Me.lblConvention = New System.Windows.Forms.Label
        Me.lblsepConvention = New System.Windows.Forms.Label
        Me.lblInstitution = New System.Windows.Forms.Label
        Me.lblsepInstitution = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblsepSource = New System.Windows.Forms.Label
        Me.lblTheme = New System.Windows.Forms.Label
        Me.lblsepTheme = New System.Windows.Forms.Label
        Me.lblCF = New System.Windows.Forms.Label
        Me.lblsepCF = New System.Windows.Forms.Label
        Me.lblGoal = New System.Windows.Forms.Label
        Me.lblsepGoal = New System.Windows.Forms.Label
        Me.lblSector = New System.Windows.Forms.Label
        Me.tbElements = New RTLTabControl
        Me.tpInd = New RTLTabPage
        Me.tpUnit = New RTLTabPage
        Me.tpSG = New RTLTabPage
        Me.tpTime = New RTLTabPage
        Me.tpArea = New RTLTabPage
        Me.tbSector = New RTLTabPage
        Me.tbGoal = New RTLTabPage
        Me.tbCF = New RTLTabPage
        Me.tbTheme = New RTLTabPage
        Me.tbInstitution = New RTLTabPage
        Me.tbConvention = New RTLTabPage
        Me.tbSource = New RTLTabPage
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlTree.SuspendLayout()
        Me.pnlTreeTop.SuspendLayout()
        Me.pnlClassification.SuspendLayout()
        Me.tbElements.SuspendLayout()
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
        Me.pnlTop.Size = New System.Drawing.Size(760, 72)
        Me.pnlTop.TabIndex = 14
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(760, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("Label1", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(760, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(760, 1)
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(760, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlSel)
        Me.pnlMain.Controls.Add(Me.SpltSel)
        Me.pnlMain.Controls.Add(Me.pnlAvl)
        Me.pnlMain.Controls.Add(Me.SpltTree)
        Me.pnlMain.Controls.Add(Me.pnlTree)
        Me.pnlMain.Controls.Add(Me.pnlClassification)
        Me.pnlMain.Controls.Add(Me.tbElements)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(760, 400)
        Me.pnlMain.TabIndex = 17
        '
        'pnlSel
        '
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(576, 50)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(184, 350)
        Me.pnlSel.TabIndex = 34
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.AutoArrange = False
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.FullRowSelect = True
        Me.lstSel.HideSelection = False
        Me.lstSel.Location = New System.Drawing.Point(0, 29)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(184, 321)
        Me.lstSel.TabIndex = 9
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(184, 1)
        Me.pnlSelGrad2.TabIndex = 8
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(184, 1)
        Me.pnlSelGrad1.TabIndex = 7
        '
        'pnlSelTop
        '
        Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnSelRemoveHighlighted)
        Me.pnlSelTop.Controls.Add(Me.btnselremoveall)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.DockPadding.Top = 2
        Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(184, 27)
        Me.pnlSelTop.TabIndex = 5
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(109, 19)
        Me.lblPanSel.TabIndex = 40
        '
        'btnSelRemoveHighlighted
        '
        Me.btnSelRemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelRemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BorderHover = True
        Me.btnSelRemoveHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSelRemoveHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSelRemoveHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelRemoveHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSelRemoveHighlighted.Image = CType(resources.GetObject("btnSelRemoveHighlighted.Image"), System.Drawing.Image)
        Me.btnSelRemoveHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelRemoveHighlighted.Location = New System.Drawing.Point(134, 4)
        Me.btnSelRemoveHighlighted.Name = "btnSelRemoveHighlighted"
        Me.btnSelRemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnSelRemoveHighlighted.TabIndex = 40
        '
        'btnselremoveall
        '
        Me.btnselremoveall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnselremoveall.BackColor = System.Drawing.Color.Transparent
        Me.btnselremoveall.BackColor1 = System.Drawing.Color.Transparent
        Me.btnselremoveall.BackColor2 = System.Drawing.Color.Transparent
        Me.btnselremoveall.BorderHover = True
        Me.btnselremoveall.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnselremoveall.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnselremoveall.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnselremoveall.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnselremoveall.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnselremoveall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnselremoveall.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnselremoveall.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnselremoveall.Image = CType(resources.GetObject("btnselremoveall.Image"), System.Drawing.Image)
        Me.btnselremoveall.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnselremoveall.Location = New System.Drawing.Point(159, 4)
        Me.btnselremoveall.Name = "btnselremoveall"
        Me.btnselremoveall.Size = New System.Drawing.Size(20, 20)
        Me.btnselremoveall.TabIndex = 40
        '
        'SpltSel
        '
        Me.SpltSel.Location = New System.Drawing.Point(572, 50)
        Me.SpltSel.Name = "SpltSel"
        Me.SpltSel.Size = New System.Drawing.Size(4, 350)
        Me.SpltSel.TabIndex = 35
        Me.SpltSel.TabStop = False
        '
        'pnlAvl
        '
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(268, 50)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(304, 350)
        Me.pnlAvl.TabIndex = 36
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.AllowDrop = True
        Me.lstAvl.AutoArrange = False
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(304, 321)
        Me.lstAvl.TabIndex = 10
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(304, 1)
        Me.pnlAvlGrad2.TabIndex = 9
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(304, 1)
        Me.pnlAvlGrad1.TabIndex = 8
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlTop.Controls.Add(Me.btnAvlSelHighlighted)
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlSelAll)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.DockPadding.Top = 2
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Size = New System.Drawing.Size(304, 27)
        Me.pnlAvlTop.TabIndex = 1
        '
        'btnAvlSelHighlighted
        '
        Me.btnAvlSelHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlSelHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BorderHover = True
        Me.btnAvlSelHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlSelHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlSelHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlSelHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlSelHighlighted.Image = CType(resources.GetObject("btnAvlSelHighlighted.Image"), System.Drawing.Image)
        Me.btnAvlSelHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlSelHighlighted.Location = New System.Drawing.Point(253, 4)
        Me.btnAvlSelHighlighted.Name = "btnAvlSelHighlighted"
        Me.btnAvlSelHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlSelHighlighted.TabIndex = 40
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(6, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(109, 19)
        Me.lblPanAvl.TabIndex = 39
        '
        'btnAvlSelAll
        '
        Me.btnAvlSelAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlSelAll.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.BorderHover = True
        Me.btnAvlSelAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlSelAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlSelAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlSelAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlSelAll.Image = CType(resources.GetObject("btnAvlSelAll.Image"), System.Drawing.Image)
        Me.btnAvlSelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlSelAll.Location = New System.Drawing.Point(278, 4)
        Me.btnAvlSelAll.Name = "btnAvlSelAll"
        Me.btnAvlSelAll.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlSelAll.TabIndex = 40
        '
        'SpltTree
        '
        Me.SpltTree.Location = New System.Drawing.Point(264, 50)
        Me.SpltTree.Name = "SpltTree"
        Me.SpltTree.Size = New System.Drawing.Size(4, 350)
        Me.SpltTree.TabIndex = 33
        Me.SpltTree.TabStop = False
        '
        'pnlTree
        '
        Me.pnlTree.Controls.Add(Me.trvArea)
        Me.pnlTree.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlTree.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlTree.Controls.Add(Me.pnlTreeTop)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTree.Location = New System.Drawing.Point(0, 50)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(264, 350)
        Me.pnlTree.TabIndex = 32
        '
        'trvArea
        '
        Me.trvArea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvArea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.trvArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvArea.HideSelection = False
        Me.trvArea.ImageIndex = -1
        Me.trvArea.Location = New System.Drawing.Point(0, 29)
        Me.trvArea.Name = "trvArea"
        Me.trvArea.SelectedImageIndex = -1
        Me.trvArea.Size = New System.Drawing.Size(264, 321)
        Me.trvArea.TabIndex = 4
        Me.trvArea.Visible = False
        '
        'pnlTreeGrad2
        '
        Me.pnlTreeGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlTreeGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
        Me.pnlTreeGrad2.Size = New System.Drawing.Size(264, 1)
        Me.pnlTreeGrad2.TabIndex = 3
        '
        'pnlTreeGrad1
        '
        Me.pnlTreeGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlTreeGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlTreeGrad1.Name = "pnlTreeGrad1"
        Me.pnlTreeGrad1.Size = New System.Drawing.Size(264, 1)
        Me.pnlTreeGrad1.TabIndex = 2
        '
        'pnlTreeTop
        '
        Me.pnlTreeTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeTop.Controls.Add(Me.lblPanTreeHeader)
        Me.pnlTreeTop.Controls.Add(Me.btnIUS)
        Me.pnlTreeTop.Controls.Add(Me.btnTrSelAll)
        Me.pnlTreeTop.Controls.Add(Me.btnTrAutoselect)
        Me.pnlTreeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeTop.DockPadding.Top = 2
        Me.pnlTreeTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeTop.Name = "pnlTreeTop"
        Me.pnlTreeTop.Size = New System.Drawing.Size(264, 27)
        Me.pnlTreeTop.TabIndex = 1
        '
        'lblPanTreeHeader
        '
        Me.lblPanTreeHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanTreeHeader.Name = "lblPanTreeHeader"
        Me.lblPanTreeHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanTreeHeader.TabIndex = 27
        '
        'btnIUS
        '
        Me.btnIUS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIUS.BackColor = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnIUS.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnIUS.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnIUS.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIUS.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIUS.Image = CType(resources.GetObject("btnIUS.Image"), System.Drawing.Image)
        Me.btnIUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIUS.Location = New System.Drawing.Point(176, 4)
        Me.btnIUS.Name = "btnIUS"
        Me.btnIUS.Size = New System.Drawing.Size(57, 20)
        Me.btnIUS.TabIndex = 40
        '
        'btnTrSelAll
        '
        Me.btnTrSelAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTrSelAll.BackColor = System.Drawing.Color.Transparent
        Me.btnTrSelAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnTrSelAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnTrSelAll.BorderHover = True
        Me.btnTrSelAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnTrSelAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnTrSelAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnTrSelAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnTrSelAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnTrSelAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTrSelAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnTrSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnTrSelAll.Image = CType(resources.GetObject("btnTrSelAll.Image"), System.Drawing.Image)
        Me.btnTrSelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnTrSelAll.Location = New System.Drawing.Point(240, 4)
        Me.btnTrSelAll.Name = "btnTrSelAll"
        Me.btnTrSelAll.Size = New System.Drawing.Size(20, 20)
        Me.btnTrSelAll.TabIndex = 40
        '
        'btnTrAutoselect
        '
        Me.btnTrAutoselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTrAutoselect.BackColor = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.BorderHover = True
        Me.btnTrAutoselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnTrAutoselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnTrAutoselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTrAutoselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnTrAutoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnTrAutoselect.Image = CType(resources.GetObject("btnTrAutoselect.Image"), System.Drawing.Image)
        Me.btnTrAutoselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnTrAutoselect.Location = New System.Drawing.Point(239, 4)
        Me.btnTrAutoselect.Name = "btnTrAutoselect"
        Me.btnTrAutoselect.Size = New System.Drawing.Size(20, 20)
        Me.btnTrAutoselect.TabIndex = 40
        Me.btnTrAutoselect.Visible = False
        '
        'pnlClassification
        '
        Me.pnlClassification.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlClassification.BackgroundImage = CType(resources.GetObject("pnlClassification.BackgroundImage"), System.Drawing.Image)
        Me.pnlClassification.Controls.Add(Me.lblConvention)
        Me.pnlClassification.Controls.Add(Me.lblsepConvention)
        Me.pnlClassification.Controls.Add(Me.lblInstitution)
        Me.pnlClassification.Controls.Add(Me.lblsepInstitution)
        Me.pnlClassification.Controls.Add(Me.lblSource)
        Me.pnlClassification.Controls.Add(Me.lblsepSource)
        Me.pnlClassification.Controls.Add(Me.lblTheme)
        Me.pnlClassification.Controls.Add(Me.lblsepTheme)
        Me.pnlClassification.Controls.Add(Me.lblCF)
        Me.pnlClassification.Controls.Add(Me.lblsepCF)
        Me.pnlClassification.Controls.Add(Me.lblGoal)
        Me.pnlClassification.Controls.Add(Me.lblsepGoal)
        Me.pnlClassification.Controls.Add(Me.lblSector)
        Me.pnlClassification.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClassification.DockPadding.Top = 3
        Me.pnlClassification.Location = New System.Drawing.Point(0, 24)
        Me.pnlClassification.Name = "pnlClassification"
        Me.pnlClassification.Size = New System.Drawing.Size(760, 26)
        Me.pnlClassification.TabIndex = 31
        '
        'lblConvention
        '
        Me.lblConvention.AutoSize = True
        Me.lblConvention.BackColor = System.Drawing.Color.Transparent
        Me.lblConvention.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblConvention.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvention.ForeColor = System.Drawing.Color.DimGray
        Me.lblConvention.Location = New System.Drawing.Point(407, 3)
        Me.lblConvention.Name = "lblConvention"
        Me.lblConvention.Size = New System.Drawing.Size(68, 17)
        Me.lblConvention.TabIndex = 41
        Me.lblConvention.Tag = "6"
        Me.lblConvention.Text = "Convention"
        Me.lblConvention.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepConvention
        '
        Me.lblsepConvention.AutoSize = True
        Me.lblsepConvention.BackColor = System.Drawing.Color.Transparent
        Me.lblsepConvention.Location = New System.Drawing.Point(400, 3)
        Me.lblsepConvention.Name = "lblsepConvention"
        Me.lblsepConvention.Size = New System.Drawing.Size(7, 16)
        Me.lblsepConvention.TabIndex = 40
        Me.lblsepConvention.Text = "|"
        Me.lblsepConvention.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblInstitution
        '
        Me.lblInstitution.AutoSize = True
        Me.lblInstitution.BackColor = System.Drawing.Color.Transparent
        Me.lblInstitution.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInstitution.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstitution.ForeColor = System.Drawing.Color.DimGray
        Me.lblInstitution.Location = New System.Drawing.Point(337, 3)
        Me.lblInstitution.Name = "lblInstitution"
        Me.lblInstitution.Size = New System.Drawing.Size(63, 17)
        Me.lblInstitution.TabIndex = 39
        Me.lblInstitution.Tag = "5"
        Me.lblInstitution.Text = "Institution"
        Me.lblInstitution.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepInstitution
        '
        Me.lblsepInstitution.AutoSize = True
        Me.lblsepInstitution.BackColor = System.Drawing.Color.Transparent
        Me.lblsepInstitution.Location = New System.Drawing.Point(330, 3)
        Me.lblsepInstitution.Name = "lblsepInstitution"
        Me.lblsepInstitution.Size = New System.Drawing.Size(7, 16)
        Me.lblsepInstitution.TabIndex = 38
        Me.lblsepInstitution.Text = "|"
        Me.lblsepInstitution.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.BackColor = System.Drawing.Color.Transparent
        Me.lblSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSource.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSource.ForeColor = System.Drawing.Color.DimGray
        Me.lblSource.Location = New System.Drawing.Point(287, 3)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(43, 17)
        Me.lblSource.TabIndex = 37
        Me.lblSource.Tag = "4"
        Me.lblSource.Text = "Source"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepSource
        '
        Me.lblsepSource.AutoSize = True
        Me.lblsepSource.BackColor = System.Drawing.Color.Transparent
        Me.lblsepSource.Location = New System.Drawing.Point(280, 3)
        Me.lblsepSource.Name = "lblsepSource"
        Me.lblsepSource.Size = New System.Drawing.Size(7, 16)
        Me.lblsepSource.TabIndex = 36
        Me.lblsepSource.Text = "|"
        Me.lblsepSource.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblTheme
        '
        Me.lblTheme.AutoSize = True
        Me.lblTheme.BackColor = System.Drawing.Color.Transparent
        Me.lblTheme.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTheme.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTheme.ForeColor = System.Drawing.Color.DimGray
        Me.lblTheme.Location = New System.Drawing.Point(237, 3)
        Me.lblTheme.Name = "lblTheme"
        Me.lblTheme.Size = New System.Drawing.Size(43, 17)
        Me.lblTheme.TabIndex = 35
        Me.lblTheme.Tag = "3"
        Me.lblTheme.Text = "Theme"
        Me.lblTheme.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepTheme
        '
        Me.lblsepTheme.AutoSize = True
        Me.lblsepTheme.BackColor = System.Drawing.Color.Transparent
        Me.lblsepTheme.Location = New System.Drawing.Point(230, 3)
        Me.lblsepTheme.Name = "lblsepTheme"
        Me.lblsepTheme.Size = New System.Drawing.Size(7, 16)
        Me.lblsepTheme.TabIndex = 34
        Me.lblsepTheme.Text = "|"
        Me.lblsepTheme.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblCF
        '
        Me.lblCF.AutoSize = True
        Me.lblCF.BackColor = System.Drawing.Color.Transparent
        Me.lblCF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCF.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCF.ForeColor = System.Drawing.Color.DimGray
        Me.lblCF.Location = New System.Drawing.Point(95, 3)
        Me.lblCF.Name = "lblCF"
        Me.lblCF.Size = New System.Drawing.Size(68, 17)
        Me.lblCF.TabIndex = 33
        Me.lblCF.Tag = "2"
        Me.lblCF.Text = "Framework"
        Me.lblCF.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepCF
        '
        Me.lblsepCF.AutoSize = True
        Me.lblsepCF.BackColor = System.Drawing.Color.Transparent
        Me.lblsepCF.Location = New System.Drawing.Point(88, 3)
        Me.lblsepCF.Name = "lblsepCF"
        Me.lblsepCF.Size = New System.Drawing.Size(7, 16)
        Me.lblsepCF.TabIndex = 32
        Me.lblsepCF.Text = "|"
        Me.lblsepCF.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblGoal
        '
        Me.lblGoal.AutoSize = True
        Me.lblGoal.BackColor = System.Drawing.Color.Transparent
        Me.lblGoal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGoal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGoal.ForeColor = System.Drawing.Color.DimGray
        Me.lblGoal.Location = New System.Drawing.Point(58, 3)
        Me.lblGoal.Name = "lblGoal"
        Me.lblGoal.Size = New System.Drawing.Size(30, 17)
        Me.lblGoal.TabIndex = 31
        Me.lblGoal.Tag = "1"
        Me.lblGoal.Text = "Goal"
        Me.lblGoal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepGoal
        '
        Me.lblsepGoal.AutoSize = True
        Me.lblsepGoal.BackColor = System.Drawing.Color.Transparent
        Me.lblsepGoal.Location = New System.Drawing.Point(51, 3)
        Me.lblsepGoal.Name = "lblsepGoal"
        Me.lblsepGoal.Size = New System.Drawing.Size(7, 16)
        Me.lblsepGoal.TabIndex = 30
        Me.lblsepGoal.Text = "|"
        Me.lblsepGoal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSector
        '
        Me.lblSector.AutoSize = True
        Me.lblSector.BackColor = System.Drawing.Color.Transparent
        Me.lblSector.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSector.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSector.ForeColor = System.Drawing.Color.DimGray
        Me.lblSector.Location = New System.Drawing.Point(10, 3)
        Me.lblSector.Name = "lblSector"
        Me.lblSector.Size = New System.Drawing.Size(41, 17)
        Me.lblSector.TabIndex = 29
        Me.lblSector.Tag = "0"
        Me.lblSector.Text = "Sector"
        Me.lblSector.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbElements
        '
        Me.tbElements.Controls.Add(Me.tpInd)
        Me.tbElements.Controls.Add(Me.tpUnit)
        Me.tbElements.Controls.Add(Me.tpSG)
        Me.tbElements.Controls.Add(Me.tpTime)
        Me.tbElements.Controls.Add(Me.tpArea)
        Me.tbElements.Controls.Add(Me.tbSector)
        Me.tbElements.Controls.Add(Me.tbGoal)
        Me.tbElements.Controls.Add(Me.tbCF)
        Me.tbElements.Controls.Add(Me.tbTheme)
        Me.tbElements.Controls.Add(Me.tbInstitution)
        Me.tbElements.Controls.Add(Me.tbConvention)
        Me.tbElements.Controls.Add(Me.tbSource)
        Me.tbElements.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbElements.Location = New System.Drawing.Point(0, 0)
        Me.tbElements.Name = "tbElements"
        Me.tbElements.SelectedIndex = 0
        Me.tbElements.Size = New System.Drawing.Size(760, 24)
        Me.tbElements.TabIndex = 0
        '
        'tpInd
        '
        Me.tpInd.Location = New System.Drawing.Point(4, 22)
        Me.tpInd.Name = "tpInd"
        Me.tpInd.Size = New System.Drawing.Size(752, 0)
        Me.tpInd.TabIndex = 0
        Me.tpInd.Text = "Indicator"
        '
        'tpUnit
        '
        Me.tpUnit.Location = New System.Drawing.Point(4, 22)
        Me.tpUnit.Name = "tpUnit"
        Me.tpUnit.Size = New System.Drawing.Size(752, -2)
        Me.tpUnit.TabIndex = 1
        Me.tpUnit.Text = "Unit"
        Me.tpUnit.Visible = False
        '
        'tpSG
        '
        Me.tpSG.Location = New System.Drawing.Point(4, 22)
        Me.tpSG.Name = "tpSG"
        Me.tpSG.Size = New System.Drawing.Size(752, -2)
        Me.tpSG.TabIndex = 2
        Me.tpSG.Text = "Subgroup"
        Me.tpSG.Visible = False
        '
        'tpTime
        '
        Me.tpTime.Location = New System.Drawing.Point(4, 22)
        Me.tpTime.Name = "tpTime"
        Me.tpTime.Size = New System.Drawing.Size(752, -2)
        Me.tpTime.TabIndex = 3
        Me.tpTime.Text = "Time"
        Me.tpTime.Visible = False
        '
        'tpArea
        '
        Me.tpArea.Location = New System.Drawing.Point(4, 22)
        Me.tpArea.Name = "tpArea"
        Me.tpArea.Size = New System.Drawing.Size(752, -2)
        Me.tpArea.TabIndex = 4
        Me.tpArea.Text = "Area"
        Me.tpArea.Visible = False
        '
        'tbSector
        '
        Me.tbSector.Location = New System.Drawing.Point(4, 22)
        Me.tbSector.Name = "tbSector"
        Me.tbSector.Size = New System.Drawing.Size(752, -2)
        Me.tbSector.TabIndex = 5
        Me.tbSector.Text = "Sector"
        '
        'tbGoal
        '
        Me.tbGoal.Location = New System.Drawing.Point(4, 22)
        Me.tbGoal.Name = "tbGoal"
        Me.tbGoal.Size = New System.Drawing.Size(752, -2)
        Me.tbGoal.TabIndex = 6
        Me.tbGoal.Text = "Goal"
        '
        'tbCF
        '
        Me.tbCF.Location = New System.Drawing.Point(4, 22)
        Me.tbCF.Name = "tbCF"
        Me.tbCF.Size = New System.Drawing.Size(752, -2)
        Me.tbCF.TabIndex = 7
        Me.tbCF.Text = "CF"
        '
        'tbTheme
        '
        Me.tbTheme.Location = New System.Drawing.Point(4, 22)
        Me.tbTheme.Name = "tbTheme"
        Me.tbTheme.Size = New System.Drawing.Size(752, -2)
        Me.tbTheme.TabIndex = 8
        Me.tbTheme.Text = "Theme"
        '
        'tbInstitution
        '
        Me.tbInstitution.Location = New System.Drawing.Point(4, 22)
        Me.tbInstitution.Name = "tbInstitution"
        Me.tbInstitution.Size = New System.Drawing.Size(752, -2)
        Me.tbInstitution.TabIndex = 9
        Me.tbInstitution.Text = "Institution"
        '
        'tbConvention
        '
        Me.tbConvention.Location = New System.Drawing.Point(4, 22)
        Me.tbConvention.Name = "tbConvention"
        Me.tbConvention.Size = New System.Drawing.Size(752, -2)
        Me.tbConvention.TabIndex = 10
        Me.tbConvention.Text = "Convention"
        '
        'tbSource
        '
        Me.tbSource.Location = New System.Drawing.Point(4, 22)
        Me.tbSource.Name = "tbSource"
        Me.tbSource.Size = New System.Drawing.Size(752, -2)
        Me.tbSource.TabIndex = 11
        Me.tbSource.Text = "Source"
        '
        'frmSPT_Elements
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSPT_Elements"
        Me.Text = "frmSPT_Elements"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlTree.ResumeLayout(False)
        Me.pnlTreeTop.ResumeLayout(False)
        Me.pnlClassification.ResumeLayout(False)
        Me.tbElements.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
