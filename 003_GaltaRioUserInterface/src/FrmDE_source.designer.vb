<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDE_source
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents SpltTree As RTLSplitter
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents pnlAvlTop As RTLPanel
    Friend WithEvents pnlTree As RTLPanel
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents btnAvlSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSelRemoveHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents SpltSel As RTLSplitter
    Friend WithEvents pnlTreeTop As RTLPanel
    Friend WithEvents btnTrSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnTrAutoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlTreeGrad2 As RTLPanel
    Friend WithEvents pnlTreeGrad1 As RTLPanel
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents pnlAvlGrad2 As RTLPanel
    Friend WithEvents pnlSelGrad1 As RTLPanel
    Friend WithEvents pnlSelGrad2 As RTLPanel
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlToolBarBottom As RTLPanel
    Friend WithEvents btnAvlSelHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnavlautoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnselremoveall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents m_tvw As RTLTreeView
<System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDE_source))
Me.pnlTree = New RTLPanel
Me.m_tvw = New RTLTreeView
Me.pnlTreeGrad2 = New RTLPanel
Me.pnlTreeGrad1 = New RTLPanel
Me.pnlTreeTop = New RTLPanel
Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel
Me.btnTrSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.btnTrAutoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.SpltTree = New RTLSplitter
Me.pnlAvl = New RTLPanel
Me.pnlAvlGrad2 = New RTLPanel
Me.pnlAvlGrad1 = New RTLPanel
Me.lstAvl = New RTLListView
Me.pnlAvlTop = New RTLPanel
Me.btnAvlSelHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
Me.btnAvlSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.btnavlautoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.pnlSel = New RTLPanel
Me.pnlSelGrad2 = New RTLPanel
Me.pnlSelGrad1 = New RTLPanel
Me.lstSel = New RTLListView
Me.pnlSelTop = New RTLPanel
Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
Me.btnSelRemoveHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.btnselremoveall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
Me.pnlTop = New RTLPanel
Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
Me.pnlToolBarBottom = New RTLPanel
Me.SpltSel = New RTLSplitter
Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
Me.pnlTree.SuspendLayout()
Me.pnlTreeTop.SuspendLayout()
Me.pnlAvl.SuspendLayout()
Me.pnlAvlTop.SuspendLayout()
Me.pnlSel.SuspendLayout()
Me.pnlSelTop.SuspendLayout()
Me.pnlTop.SuspendLayout()
Me.SuspendLayout()
'
'pnlTree
'
Me.pnlTree.BackColor = System.Drawing.Color.Transparent
Me.pnlTree.Controls.Add(Me.m_tvw)
Me.pnlTree.Controls.Add(Me.pnlTreeGrad2)
Me.pnlTree.Controls.Add(Me.pnlTreeGrad1)
Me.pnlTree.Controls.Add(Me.pnlTreeTop)
Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Left
Me.pnlTree.Location = New System.Drawing.Point(0, 72)
Me.pnlTree.Name = "pnlTree"
Me.pnlTree.Size = New System.Drawing.Size(256, 312)
Me.pnlTree.TabIndex = 0
'
'm_tvw
'
Me.m_tvw.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.m_tvw.Cursor = System.Windows.Forms.Cursors.Hand
Me.m_tvw.Dock = System.Windows.Forms.DockStyle.Fill
Me.m_tvw.Location = New System.Drawing.Point(0, 29)
Me.m_tvw.Name = "m_tvw"
Me.m_tvw.Size = New System.Drawing.Size(256, 283)
Me.m_tvw.TabIndex = 3
'
'pnlTreeGrad2
'
Me.pnlTreeGrad2.BackColor = System.Drawing.Color.DarkGray
Me.pnlTreeGrad2.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlTreeGrad2.Location = New System.Drawing.Point(0, 28)
Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
Me.pnlTreeGrad2.Size = New System.Drawing.Size(256, 1)
Me.pnlTreeGrad2.TabIndex = 2
'
'pnlTreeGrad1
'
Me.pnlTreeGrad1.BackColor = System.Drawing.Color.Gainsboro
Me.pnlTreeGrad1.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlTreeGrad1.Location = New System.Drawing.Point(0, 27)
Me.pnlTreeGrad1.Name = "pnlTreeGrad1"
Me.pnlTreeGrad1.Size = New System.Drawing.Size(256, 1)
Me.pnlTreeGrad1.TabIndex = 1
'
'pnlTreeTop
'
Me.pnlTreeTop.BackColor = System.Drawing.Color.WhiteSmoke
Me.pnlTreeTop.Controls.Add(Me.lblPanTreeHeader)
Me.pnlTreeTop.Controls.Add(Me.btnTrSelAll)
Me.pnlTreeTop.Controls.Add(Me.btnTrAutoselect)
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
Me.lblPanTreeHeader.TabIndex = 27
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
Me.btnTrSelAll.Location = New System.Drawing.Point(206, 4)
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
Me.btnTrAutoselect.Location = New System.Drawing.Point(231, 4)
Me.btnTrAutoselect.Name = "btnTrAutoselect"
Me.btnTrAutoselect.Size = New System.Drawing.Size(20, 20)
Me.btnTrAutoselect.TabIndex = 40
'
'SpltTree
'
Me.SpltTree.BackColor = System.Drawing.Color.Gainsboro
Me.SpltTree.Location = New System.Drawing.Point(256, 72)
Me.SpltTree.MinSize = 250
Me.SpltTree.Name = "SpltTree"
Me.SpltTree.Size = New System.Drawing.Size(4, 312)
Me.SpltTree.TabIndex = 1
Me.SpltTree.TabStop = False
'
'pnlAvl
'
Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
Me.pnlAvl.Controls.Add(Me.lstAvl)
Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
Me.pnlAvl.Location = New System.Drawing.Point(260, 72)
Me.pnlAvl.Name = "pnlAvl"
Me.pnlAvl.Size = New System.Drawing.Size(244, 312)
Me.pnlAvl.TabIndex = 2
'
'pnlAvlGrad2
'
Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
Me.pnlAvlGrad2.Size = New System.Drawing.Size(244, 1)
Me.pnlAvlGrad2.TabIndex = 8
'
'pnlAvlGrad1
'
Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
Me.pnlAvlGrad1.Size = New System.Drawing.Size(244, 1)
Me.pnlAvlGrad1.TabIndex = 7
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
Me.lstAvl.HideSelection = False
Me.lstAvl.Location = New System.Drawing.Point(0, 27)
Me.lstAvl.Name = "lstAvl"
Me.lstAvl.Size = New System.Drawing.Size(244, 285)
Me.lstAvl.TabIndex = 6
Me.lstAvl.UseCompatibleStateImageBehavior = False
Me.lstAvl.View = System.Windows.Forms.View.Details
'
'pnlAvlTop
'
Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
Me.pnlAvlTop.Controls.Add(Me.btnAvlSelHighlighted)
Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
Me.pnlAvlTop.Controls.Add(Me.btnAvlSelAll)
Me.pnlAvlTop.Controls.Add(Me.btnavlautoselect)
Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
Me.pnlAvlTop.Name = "pnlAvlTop"
Me.pnlAvlTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
Me.pnlAvlTop.Size = New System.Drawing.Size(244, 27)
Me.pnlAvlTop.TabIndex = 0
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
Me.btnAvlSelHighlighted.Location = New System.Drawing.Point(169, 4)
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
Me.btnAvlSelAll.Location = New System.Drawing.Point(194, 4)
Me.btnAvlSelAll.Name = "btnAvlSelAll"
Me.btnAvlSelAll.Size = New System.Drawing.Size(20, 20)
Me.btnAvlSelAll.TabIndex = 40
'
'btnavlautoselect
'
Me.btnavlautoselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.btnavlautoselect.BackColor = System.Drawing.Color.Transparent
Me.btnavlautoselect.BackColor1 = System.Drawing.Color.Transparent
Me.btnavlautoselect.BackColor2 = System.Drawing.Color.Transparent
Me.btnavlautoselect.BorderHover = True
Me.btnavlautoselect.BorderHoverColor = System.Drawing.Color.Gray
Me.btnavlautoselect.BorderNormalColor = System.Drawing.Color.Transparent
Me.btnavlautoselect.BorderSelectedColor = System.Drawing.Color.Gray
Me.btnavlautoselect.ClickColor1 = System.Drawing.Color.Transparent
Me.btnavlautoselect.ClickColor2 = System.Drawing.Color.Transparent
Me.btnavlautoselect.Cursor = System.Windows.Forms.Cursors.Hand
Me.btnavlautoselect.HoverColor1 = System.Drawing.Color.Transparent
Me.btnavlautoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
Me.btnavlautoselect.Image = CType(resources.GetObject("btnavlautoselect.Image"), System.Drawing.Image)
Me.btnavlautoselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.btnavlautoselect.Location = New System.Drawing.Point(219, 4)
Me.btnavlautoselect.Name = "btnavlautoselect"
Me.btnavlautoselect.Size = New System.Drawing.Size(20, 20)
Me.btnavlautoselect.TabIndex = 40
'
'pnlSel
'
Me.pnlSel.Controls.Add(Me.pnlSelGrad2)
Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
Me.pnlSel.Controls.Add(Me.lstSel)
Me.pnlSel.Controls.Add(Me.pnlSelTop)
Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
Me.pnlSel.Location = New System.Drawing.Point(508, 72)
Me.pnlSel.Name = "pnlSel"
Me.pnlSel.Size = New System.Drawing.Size(172, 312)
Me.pnlSel.TabIndex = 4
'
'pnlSelGrad2
'
Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 28)
Me.pnlSelGrad2.Name = "pnlSelGrad2"
Me.pnlSelGrad2.Size = New System.Drawing.Size(172, 1)
Me.pnlSelGrad2.TabIndex = 3
'
'pnlSelGrad1
'
Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 27)
Me.pnlSelGrad1.Name = "pnlSelGrad1"
Me.pnlSelGrad1.Size = New System.Drawing.Size(172, 1)
Me.pnlSelGrad1.TabIndex = 2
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
Me.lstSel.Location = New System.Drawing.Point(0, 27)
Me.lstSel.Name = "lstSel"
Me.lstSel.Size = New System.Drawing.Size(172, 285)
Me.lstSel.TabIndex = 1
Me.lstSel.UseCompatibleStateImageBehavior = False
Me.lstSel.View = System.Windows.Forms.View.Details
'
'pnlSelTop
'
Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
Me.pnlSelTop.Controls.Add(Me.lblPanSel)
Me.pnlSelTop.Controls.Add(Me.btnSelRemoveHighlighted)
Me.pnlSelTop.Controls.Add(Me.btnselremoveall)
Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
Me.pnlSelTop.Name = "pnlSelTop"
Me.pnlSelTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
Me.pnlSelTop.Size = New System.Drawing.Size(172, 27)
Me.pnlSelTop.TabIndex = 0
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
Me.btnSelRemoveHighlighted.Location = New System.Drawing.Point(122, 4)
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
Me.btnselremoveall.Location = New System.Drawing.Point(147, 4)
Me.btnselremoveall.Name = "btnselremoveall"
Me.btnselremoveall.Size = New System.Drawing.Size(20, 20)
Me.btnselremoveall.TabIndex = 40
'
'pnlTop
'
Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
Me.pnlTop.Location = New System.Drawing.Point(0, 0)
Me.pnlTop.Name = "pnlTop"
Me.pnlTop.Size = New System.Drawing.Size(680, 72)
Me.pnlTop.TabIndex = 5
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
Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
Me.DI5_ToolBar1.Size = New System.Drawing.Size(680, 45)
Me.DI5_ToolBar1.TabIndex = 37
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
Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(680, 26)
Me.uc_DI5_CaptionBar.TabIndex = 36
'
'pnlToolBarBottom
'
Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
Me.pnlToolBarBottom.Size = New System.Drawing.Size(680, 1)
Me.pnlToolBarBottom.TabIndex = 34
'
'SpltSel
'
Me.SpltSel.BackColor = System.Drawing.Color.Gainsboro
Me.SpltSel.Location = New System.Drawing.Point(504, 72)
Me.SpltSel.MinSize = 250
Me.SpltSel.Name = "SpltSel"
Me.SpltSel.Size = New System.Drawing.Size(4, 312)
Me.SpltSel.TabIndex = 8
Me.SpltSel.TabStop = False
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
Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 384)
Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(680, 48)
Me.uc_DI5_NavigationBar1.TabIndex = 3
'
'FrmDE_source
'
Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
Me.ClientSize = New System.Drawing.Size(680, 432)
Me.ControlBox = False
Me.Controls.Add(Me.pnlSel)
Me.Controls.Add(Me.SpltSel)
Me.Controls.Add(Me.pnlAvl)
Me.Controls.Add(Me.SpltTree)
Me.Controls.Add(Me.pnlTree)
Me.Controls.Add(Me.pnlTop)
Me.Controls.Add(Me.uc_DI5_NavigationBar1)
Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "FrmDE_source"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Tag = "0"
Me.TopMost = True
Me.pnlTree.ResumeLayout(False)
Me.pnlTreeTop.ResumeLayout(False)
Me.pnlAvl.ResumeLayout(False)
Me.pnlAvlTop.ResumeLayout(False)
Me.pnlSel.ResumeLayout(False)
Me.pnlSelTop.ResumeLayout(False)
Me.pnlTop.ResumeLayout(False)
Me.ResumeLayout(False)

End Sub

End Class
