Partial Class FrmDE_Area
    Inherits RTLForm

#Region " Windows Form Designer generated code "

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

    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlBottom As RTLPanel
    Friend WithEvents pnlTreeView As RTLPanel
    Friend WithEvents splTrv As RTLSplitter
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents splAvl As RTLSplitter
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents trvArea As RTLTreeView
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents cmdSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents CmbLevel As System.Windows.Forms.ComboBox
    Friend WithEvents AreaName As System.Windows.Forms.ColumnHeader
    Friend WithEvents AreaID As System.Windows.Forms.ColumnHeader
    Friend WithEvents selAreaName As System.Windows.Forms.ColumnHeader
    Friend WithEvents selAreaID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents btnAvlAutoSelect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnAvlTopSelectHighLighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnClearHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnClearAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlClassification As RTLPanel
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlTreeGrad1 As RTLPanel
    Friend WithEvents pnlTreeGrad2 As RTLPanel
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents pnlAvlGrad2 As RTLPanel
    Friend WithEvents pnlSelGrad1 As RTLPanel
    Friend WithEvents pnlSelGrad2 As RTLPanel
    Friend WithEvents pnlTreeTop As RTLPanel
    Friend WithEvents pnlAvlTop As RTLPanel
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents AreaLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents selAreaLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlMapper As RTLPanel
    Friend WithEvents pnlMapperToolBar As RTLPanel
    Friend WithEvents PanelRB As System.Windows.Forms.Label
    Friend WithEvents DI5_ToolBar2 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents btntrautoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnavltopselectall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlCaptionbar As RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents lblMap As System.Windows.Forms.Label
    Friend WithEvents lblSepArea As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents pnlToolBarBottom As RTLPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDE_Area))
        Me.pnlToolBarBottom = New RTLPanel()
        Me.pnlClassification = New RTLPanel()
        Me.lblMap = New System.Windows.Forms.Label()
        Me.lblSepArea = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlBottom = New RTLPanel()
        Me.pnlSel = New RTLPanel()
        Me.pnlSelGrad2 = New RTLPanel()
        Me.pnlSelGrad1 = New RTLPanel()
        Me.lstSel = New RTLListView()
        Me.selAreaName = New System.Windows.Forms.ColumnHeader()
        Me.selAreaID = New System.Windows.Forms.ColumnHeader()
        Me.selAreaLevel = New System.Windows.Forms.ColumnHeader()
        Me.pnlSelTop = New RTLPanel()
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnClearHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnClearAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.splAvl = New RTLSplitter()
        Me.pnlAvl = New RTLPanel()
        Me.pnlMapper = New RTLPanel()
        Me.picMap = New System.Windows.Forms.PictureBox()
        Me.PanelRB = New System.Windows.Forms.Label()
        Me.pnlMapperToolBar = New RTLPanel()
        Me.DI5_ToolBar2 = New DI5_ToolBar.DI5_ToolBar()
        Me.pnlAvlGrad2 = New RTLPanel()
        Me.pnlAvlGrad1 = New RTLPanel()
        Me.lstAvl = New RTLListView()
        Me.AreaName = New System.Windows.Forms.ColumnHeader()
        Me.AreaID = New System.Windows.Forms.ColumnHeader()
        Me.AreaLevel = New System.Windows.Forms.ColumnHeader()
        Me.pnlAvlTop = New RTLPanel()
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnAvlTopSelectHighLighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnavltopselectall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnAvlAutoSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.splTrv = New RTLSplitter()
        Me.pnlTreeView = New RTLPanel()
        Me.pnlTreeGrad2 = New RTLPanel()
        Me.pnlTreeGrad1 = New RTLPanel()
        Me.trvArea = New RTLTreeView()
        Me.pnlTreeTop = New RTLPanel()
        Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.CmbLevel = New System.Windows.Forms.ComboBox()
        Me.cmdSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btntrautoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlTop = New RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.PnlCaptionbar = New RTLPanel()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlClassification.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlMapper.SuspendLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMapperToolBar.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlTreeView.SuspendLayout()
        Me.pnlTreeTop.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.PnlCaptionbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 95)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(680, 1)
        Me.pnlToolBarBottom.TabIndex = 35
        '
        'pnlClassification
        '
        Me.pnlClassification.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlClassification.Controls.Add(Me.lblMap)
        Me.pnlClassification.Controls.Add(Me.lblSepArea)
        Me.pnlClassification.Controls.Add(Me.lblName)
        Me.pnlClassification.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClassification.Location = New System.Drawing.Point(0, 26)
        Me.pnlClassification.Name = "pnlClassification"
        Me.pnlClassification.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlClassification.Size = New System.Drawing.Size(680, 26)
        Me.pnlClassification.TabIndex = 34
        '
        'lblMap
        '
        Me.lblMap.AutoSize = True
        Me.lblMap.BackColor = System.Drawing.Color.Transparent
        Me.lblMap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMap.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMap.ForeColor = System.Drawing.Color.White
        Me.lblMap.Location = New System.Drawing.Point(72, 3)
        Me.lblMap.Name = "lblMap"
        Me.lblMap.Size = New System.Drawing.Size(30, 13)
        Me.lblMap.TabIndex = 37
        Me.lblMap.Tag = "1"
        Me.lblMap.Text = "Map"
        Me.lblMap.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepArea
        '
        Me.lblSepArea.AutoSize = True
        Me.lblSepArea.BackColor = System.Drawing.Color.Transparent
        Me.lblSepArea.Location = New System.Drawing.Point(53, 4)
        Me.lblSepArea.Name = "lblSepArea"
        Me.lblSepArea.Size = New System.Drawing.Size(9, 13)
        Me.lblSepArea.TabIndex = 36
        Me.lblSepArea.Text = "|"
        Me.lblSepArea.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.White
        Me.lblName.Location = New System.Drawing.Point(10, 3)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 13)
        Me.lblName.TabIndex = 35
        Me.lblName.Tag = "0"
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.pnlSel)
        Me.pnlBottom.Controls.Add(Me.splAvl)
        Me.pnlBottom.Controls.Add(Me.pnlAvl)
        Me.pnlBottom.Controls.Add(Me.splTrv)
        Me.pnlBottom.Controls.Add(Me.pnlTreeView)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 96)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(680, 208)
        Me.pnlBottom.TabIndex = 1
        '
        'pnlSel
        '
        Me.pnlSel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(508, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(172, 208)
        Me.pnlSel.TabIndex = 4
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(172, 1)
        Me.pnlSelGrad2.TabIndex = 5
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(172, 1)
        Me.pnlSelGrad1.TabIndex = 4
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.selAreaName, Me.selAreaID, Me.selAreaLevel})
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.FullRowSelect = True
        Me.lstSel.HideSelection = False
        Me.lstSel.Location = New System.Drawing.Point(0, 27)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(172, 181)
        Me.lstSel.TabIndex = 3
        Me.lstSel.UseCompatibleStateImageBehavior = False
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'selAreaName
        '
        Me.selAreaName.Text = "Area Name"
        Me.selAreaName.Width = 85
        '
        'selAreaID
        '
        Me.selAreaID.Text = "Area ID"
        Me.selAreaID.Width = 148
        '
        'selAreaLevel
        '
        Me.selAreaLevel.Text = "Area Level"
        '
        'pnlSelTop
        '
        Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnClearHighlighted)
        Me.pnlSelTop.Controls.Add(Me.btnClearAll)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlSelTop.Size = New System.Drawing.Size(172, 27)
        Me.pnlSelTop.TabIndex = 2
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(109, 19)
        Me.lblPanSel.TabIndex = 41
        '
        'btnClearHighlighted
        '
        Me.btnClearHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BorderHover = True
        Me.btnClearHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnClearHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnClearHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClearHighlighted.Image = CType(resources.GetObject("btnClearHighlighted.Image"), System.Drawing.Image)
        Me.btnClearHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearHighlighted.Location = New System.Drawing.Point(120, 4)
        Me.btnClearHighlighted.Name = "btnClearHighlighted"
        Me.btnClearHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnClearHighlighted.TabIndex = 40
        '
        'btnClearAll
        '
        Me.btnClearAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.btnClearAll.Location = New System.Drawing.Point(145, 4)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(20, 20)
        Me.btnClearAll.TabIndex = 40
        '
        'splAvl
        '
        Me.splAvl.Location = New System.Drawing.Point(504, 0)
        Me.splAvl.MinSize = 250
        Me.splAvl.Name = "splAvl"
        Me.splAvl.Size = New System.Drawing.Size(4, 208)
        Me.splAvl.TabIndex = 3
        Me.splAvl.TabStop = False
        '
        'pnlAvl
        '
        Me.pnlAvl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvl.Controls.Add(Me.pnlMapper)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(260, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(244, 208)
        Me.pnlAvl.TabIndex = 2
        '
        'pnlMapper
        '
        Me.pnlMapper.Controls.Add(Me.picMap)
        Me.pnlMapper.Controls.Add(Me.PanelRB)
        Me.pnlMapper.Controls.Add(Me.pnlMapperToolBar)
        Me.pnlMapper.Location = New System.Drawing.Point(8, 40)
        Me.pnlMapper.Name = "pnlMapper"
        Me.pnlMapper.Size = New System.Drawing.Size(224, 72)
        Me.pnlMapper.TabIndex = 11
        '
        'picMap
        '
        Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMap.Location = New System.Drawing.Point(0, 32)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(224, 40)
        Me.picMap.TabIndex = 14
        Me.picMap.TabStop = False
        '
        'PanelRB
        '
        Me.PanelRB.BackColor = System.Drawing.Color.Transparent
        Me.PanelRB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRB.Location = New System.Drawing.Point(24, 43)
        Me.PanelRB.Name = "PanelRB"
        Me.PanelRB.Size = New System.Drawing.Size(56, 24)
        Me.PanelRB.TabIndex = 13
        Me.PanelRB.Visible = False
        '
        'pnlMapperToolBar
        '
        Me.pnlMapperToolBar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlMapperToolBar.Controls.Add(Me.DI5_ToolBar2)
        Me.pnlMapperToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMapperToolBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlMapperToolBar.Name = "pnlMapperToolBar"
        Me.pnlMapperToolBar.Size = New System.Drawing.Size(224, 32)
        Me.pnlMapperToolBar.TabIndex = 11
        '
        'DI5_ToolBar2
        '
        Me.DI5_ToolBar2.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar2.diprop_BigToolBar = False
        Me.DI5_ToolBar2.diprop_HorizontalSpacing = 4
        Me.DI5_ToolBar2.diprop_RTL = False
        Me.DI5_ToolBar2.diprop_SearchValue = ""
        Me.DI5_ToolBar2.diprop_ShowToolTips = True
        Me.DI5_ToolBar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.DI5_ToolBar2.Name = "DI5_ToolBar2"
        Me.DI5_ToolBar2.Size = New System.Drawing.Size(224, 32)
        Me.DI5_ToolBar2.TabIndex = 0
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(244, 1)
        Me.pnlAvlGrad2.TabIndex = 9
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(244, 1)
        Me.pnlAvlGrad1.TabIndex = 8
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AreaName, Me.AreaID, Me.AreaLevel})
        Me.lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.Location = New System.Drawing.Point(0, 120)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(244, 176)
        Me.lstAvl.TabIndex = 2
        Me.lstAvl.UseCompatibleStateImageBehavior = False
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'AreaName
        '
        Me.AreaName.Text = "Area Name"
        Me.AreaName.Width = 104
        '
        'AreaID
        '
        Me.AreaID.Text = "Area ID"
        Me.AreaID.Width = 66
        '
        'AreaLevel
        '
        Me.AreaLevel.Text = "Area Level"
        Me.AreaLevel.Width = 47
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlTopSelectHighLighted)
        Me.pnlAvlTop.Controls.Add(Me.btnavltopselectall)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlAutoSelect)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlAvlTop.Size = New System.Drawing.Size(244, 27)
        Me.pnlAvlTop.TabIndex = 1
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(6, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(109, 19)
        Me.lblPanAvl.TabIndex = 40
        '
        'btnAvlTopSelectHighLighted
        '
        Me.btnAvlTopSelectHighLighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlTopSelectHighLighted.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BorderHover = True
        Me.btnAvlTopSelectHighLighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlTopSelectHighLighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlTopSelectHighLighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlTopSelectHighLighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlTopSelectHighLighted.Image = CType(resources.GetObject("btnAvlTopSelectHighLighted.Image"), System.Drawing.Image)
        Me.btnAvlTopSelectHighLighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlTopSelectHighLighted.Location = New System.Drawing.Point(194, 4)
        Me.btnAvlTopSelectHighLighted.Name = "btnAvlTopSelectHighLighted"
        Me.btnAvlTopSelectHighLighted.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlTopSelectHighLighted.TabIndex = 40
        '
        'btnavltopselectall
        '
        Me.btnavltopselectall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnavltopselectall.BackColor = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BackColor1 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BackColor2 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BorderHover = True
        Me.btnavltopselectall.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnavltopselectall.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnavltopselectall.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnavltopselectall.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnavltopselectall.Image = CType(resources.GetObject("btnavltopselectall.Image"), System.Drawing.Image)
        Me.btnavltopselectall.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnavltopselectall.Location = New System.Drawing.Point(169, 4)
        Me.btnavltopselectall.Name = "btnavltopselectall"
        Me.btnavltopselectall.Size = New System.Drawing.Size(20, 20)
        Me.btnavltopselectall.TabIndex = 40
        '
        'btnAvlAutoSelect
        '
        Me.btnAvlAutoSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlAutoSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BorderHover = True
        Me.btnAvlAutoSelect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlAutoSelect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlAutoSelect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlAutoSelect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlAutoSelect.Image = CType(resources.GetObject("btnAvlAutoSelect.Image"), System.Drawing.Image)
        Me.btnAvlAutoSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlAutoSelect.Location = New System.Drawing.Point(219, 4)
        Me.btnAvlAutoSelect.Name = "btnAvlAutoSelect"
        Me.btnAvlAutoSelect.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlAutoSelect.TabIndex = 40
        '
        'splTrv
        '
        Me.splTrv.Location = New System.Drawing.Point(256, 0)
        Me.splTrv.MinSize = 250
        Me.splTrv.Name = "splTrv"
        Me.splTrv.Size = New System.Drawing.Size(4, 208)
        Me.splTrv.TabIndex = 1
        Me.splTrv.TabStop = False
        '
        'pnlTreeView
        '
        Me.pnlTreeView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeView.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlTreeView.Controls.Add(Me.trvArea)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeTop)
        Me.pnlTreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTreeView.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeView.Name = "pnlTreeView"
        Me.pnlTreeView.Size = New System.Drawing.Size(256, 208)
        Me.pnlTreeView.TabIndex = 0
        '
        'pnlTreeGrad2
        '
        Me.pnlTreeGrad2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
        Me.pnlTreeGrad2.Size = New System.Drawing.Size(256, 1)
        Me.pnlTreeGrad2.TabIndex = 3
        '
        'pnlTreeGrad1
        '
        Me.pnlTreeGrad1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlTreeGrad1.Name = "pnlTreeGrad1"
        Me.pnlTreeGrad1.Size = New System.Drawing.Size(256, 1)
        Me.pnlTreeGrad1.TabIndex = 2
        '
        'trvArea
        '
        Me.trvArea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvArea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.trvArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvArea.HideSelection = False
        Me.trvArea.Location = New System.Drawing.Point(0, 27)
        Me.trvArea.Name = "trvArea"
        Me.trvArea.Size = New System.Drawing.Size(256, 181)
        Me.trvArea.TabIndex = 1
        '
        'pnlTreeTop
        '
        Me.pnlTreeTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeTop.Controls.Add(Me.lblPanTreeHeader)
        Me.pnlTreeTop.Controls.Add(Me.CmbLevel)
        Me.pnlTreeTop.Controls.Add(Me.cmdSelectAll)
        Me.pnlTreeTop.Controls.Add(Me.btntrautoselect)
        Me.pnlTreeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeTop.Name = "pnlTreeTop"
        Me.pnlTreeTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlTreeTop.Size = New System.Drawing.Size(256, 27)
        Me.pnlTreeTop.TabIndex = 0
        '
        'lblPanTreeHeader
        '
        Me.lblPanTreeHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanTreeHeader.Name = "lblPanTreeHeader"
        Me.lblPanTreeHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanTreeHeader.TabIndex = 28
        '
        'CmbLevel
        '
        Me.CmbLevel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.Location = New System.Drawing.Point(144, 4)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.Size = New System.Drawing.Size(56, 21)
        Me.CmbLevel.TabIndex = 9
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BorderHover = True
        Me.cmdSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.cmdSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.cmdSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdSelectAll.Image = CType(resources.GetObject("cmdSelectAll.Image"), System.Drawing.Image)
        Me.cmdSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdSelectAll.Location = New System.Drawing.Point(206, 4)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.cmdSelectAll.TabIndex = 40
        '
        'btntrautoselect
        '
        Me.btntrautoselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btntrautoselect.BackColor = System.Drawing.Color.Transparent
        Me.btntrautoselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btntrautoselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btntrautoselect.BorderHover = True
        Me.btntrautoselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btntrautoselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btntrautoselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btntrautoselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btntrautoselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btntrautoselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btntrautoselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btntrautoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btntrautoselect.Image = CType(resources.GetObject("btntrautoselect.Image"), System.Drawing.Image)
        Me.btntrautoselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btntrautoselect.Location = New System.Drawing.Point(231, 4)
        Me.btntrautoselect.Name = "btntrautoselect"
        Me.btntrautoselect.Size = New System.Drawing.Size(20, 20)
        Me.btntrautoselect.TabIndex = 40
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 304)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(680, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 6
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.pnlClassification)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Controls.Add(Me.PnlCaptionbar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(680, 96)
        Me.pnlTop.TabIndex = 0
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 52)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(680, 43)
        Me.DI5_ToolBar1.TabIndex = 36
        '
        'PnlCaptionbar
        '
        Me.PnlCaptionbar.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlCaptionbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCaptionbar.Location = New System.Drawing.Point(0, 0)
        Me.PnlCaptionbar.Name = "PnlCaptionbar"
        Me.PnlCaptionbar.Size = New System.Drawing.Size(680, 26)
        Me.PnlCaptionbar.TabIndex = 37
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = "Label1"
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(680, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 36
        '
        'FrmDE_Area
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(680, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDE_Area"
        Me.pnlClassification.ResumeLayout(False)
        Me.pnlClassification.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlMapper.ResumeLayout(False)
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMapperToolBar.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlTreeView.ResumeLayout(False)
        Me.pnlTreeTop.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.PnlCaptionbar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
