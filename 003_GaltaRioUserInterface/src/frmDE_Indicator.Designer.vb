Partial Public Class frmDE_Indicator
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents SpltTree As GaltaRio.Lib.DI_LibRTL.RTLSplitter
    Friend WithEvents pnlAvlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTree As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlAvl As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlSel As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnAvlSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlPaging As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlPageStatus As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents imgPrevious As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents imgFirst As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents cmbPages As System.Windows.Forms.ComboBox
    Friend WithEvents imgNext As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents imgLast As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblConvention As System.Windows.Forms.Label
    Friend WithEvents lblsepConvention As System.Windows.Forms.Label
    Friend WithEvents lblInstitution As System.Windows.Forms.Label
    Friend WithEvents lblsepInstitution As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblsepSource As System.Windows.Forms.Label
    Friend WithEvents lblTheme As System.Windows.Forms.Label
    Friend WithEvents lblsepTheme As System.Windows.Forms.Label
    Friend WithEvents lblCF As System.Windows.Forms.Label
    Friend WithEvents lblsepCF As System.Windows.Forms.Label
    Friend WithEvents lblGoal As System.Windows.Forms.Label
    Friend WithEvents lblsepGoal As System.Windows.Forms.Label
    Friend WithEvents lblSector As System.Windows.Forms.Label
    Friend WithEvents pnlClassification As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lstAvl As GaltaRio.UserInterface.RTLListView
    Friend WithEvents SpltSel As GaltaRio.Lib.DI_LibRTL.RTLSplitter
    Friend WithEvents pnlTreeTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnTrSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnTrAutoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPagecount As System.Windows.Forms.Label
    Friend WithEvents Panel1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlAvlPagingSeperator As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTreeGrad2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTreeGrad1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlAvlGrad1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlAvlGrad2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnAvlSelHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnavlautoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlSelGrad2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlSelGrad1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lstSel As GaltaRio.UserInterface.RTLListView
    Friend WithEvents pnlSelTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnSelRemoveHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnselremoveall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents PnlCaption As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlPageCount As GaltaRio.Lib.DI_LibRTL.RTLPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDE_Indicator))
        Me.pnlTree = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlTreeGrad2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlTreeGrad1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlTreeTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnTrSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnTrAutoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.SpltTree = New GaltaRio.Lib.DI_LibRTL.RTLSplitter()
        Me.pnlAvl = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlAvlGrad2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlAvlGrad1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lstAvl = New GaltaRio.UserInterface.RTLListView()
        Me.pnlPaging = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlAvlPagingSeperator = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.Panel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblPagecount = New System.Windows.Forms.Label()
        Me.pnlPageStatus = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.imgNext = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.imgLast = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.imgPrevious = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.imgFirst = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.cmbPages = New System.Windows.Forms.ComboBox()
        Me.pnlAvlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.btnAvlSelHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnAvlSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnavlautoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.pnlSel = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlSelGrad2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlSelGrad1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lstSel = New GaltaRio.UserInterface.RTLListView()
        Me.pnlSelTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnSelRemoveHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnselremoveall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.pnlClassification = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblConvention = New System.Windows.Forms.Label()
        Me.lblsepConvention = New System.Windows.Forms.Label()
        Me.lblInstitution = New System.Windows.Forms.Label()
        Me.lblsepInstitution = New System.Windows.Forms.Label()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.lblsepSource = New System.Windows.Forms.Label()
        Me.lblTheme = New System.Windows.Forms.Label()
        Me.lblsepTheme = New System.Windows.Forms.Label()
        Me.lblCF = New System.Windows.Forms.Label()
        Me.lblsepCF = New System.Windows.Forms.Label()
        Me.lblGoal = New System.Windows.Forms.Label()
        Me.lblsepGoal = New System.Windows.Forms.Label()
        Me.lblSector = New System.Windows.Forms.Label()
        Me.pnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.PnlCaption = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.SpltSel = New GaltaRio.Lib.DI_LibRTL.RTLSplitter()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlPageCount = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlTree.SuspendLayout()
        Me.pnlTreeTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlPaging.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlPageStatus.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlClassification.SuspendLayout()
        Me.PnlCaption.SuspendLayout()
        Me.pnlPageCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTree
        '
        Me.pnlTree.BackColor = System.Drawing.Color.Transparent
        Me.pnlTree.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlTree.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlTree.Controls.Add(Me.pnlTreeTop)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTree.Location = New System.Drawing.Point(0, 98)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(256, 286)
        Me.pnlTree.TabIndex = 0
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
        Me.pnlTreeTop.Controls.Add(Me.btnIUS)
        Me.pnlTreeTop.Controls.Add(Me.btnTrSelAll)
        Me.pnlTreeTop.Controls.Add(Me.btnTrAutoselect)
        Me.pnlTreeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeTop.DockPadding.Top = 2
        Me.pnlTreeTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeTop.Name = "pnlTreeTop"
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
        Me.btnIUS.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.btnIUS.Image = CType(resources.GetObject("btnIUS.Image"), System.Drawing.Image)
        Me.btnIUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIUS.Location = New System.Drawing.Point(144, 4)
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
        Me.btnTrSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.btnTrAutoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.SpltTree.Location = New System.Drawing.Point(256, 98)
        Me.SpltTree.MinSize = 250
        Me.SpltTree.Name = "SpltTree"
        Me.SpltTree.Size = New System.Drawing.Size(4, 286)
        Me.SpltTree.TabIndex = 1
        Me.SpltTree.TabStop = False
        '
        'pnlAvl
        '
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlPaging)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(260, 98)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(244, 286)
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
        Me.lstAvl.Size = New System.Drawing.Size(244, 227)
        Me.lstAvl.TabIndex = 6
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'pnlPaging
        '
        Me.pnlPaging.BackColor = System.Drawing.Color.White
        Me.pnlPaging.Controls.Add(Me.pnlAvlPagingSeperator)
        Me.pnlPaging.Controls.Add(Me.Panel1)
        Me.pnlPaging.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPaging.Location = New System.Drawing.Point(0, 254)
        Me.pnlPaging.Name = "pnlPaging"
        Me.pnlPaging.Size = New System.Drawing.Size(244, 32)
        Me.pnlPaging.TabIndex = 5
        '
        'pnlAvlPagingSeperator
        '
        Me.pnlAvlPagingSeperator.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlPagingSeperator.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlPagingSeperator.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlPagingSeperator.Name = "pnlAvlPagingSeperator"
        Me.pnlAvlPagingSeperator.Size = New System.Drawing.Size(244, 4)
        Me.pnlAvlPagingSeperator.TabIndex = 10
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlPageCount)
        Me.Panel1.Controls.Add(Me.pnlPageStatus)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(244, 32)
        Me.Panel1.TabIndex = 9
        '
        'lblPagecount
        '
        Me.lblPagecount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPagecount.Location = New System.Drawing.Point(0, 0)
        Me.lblPagecount.Name = "lblPagecount"
        Me.lblPagecount.Size = New System.Drawing.Size(92, 32)
        Me.lblPagecount.TabIndex = 8
        Me.lblPagecount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPageStatus
        '
        Me.pnlPageStatus.BackColor = System.Drawing.Color.Transparent
        Me.pnlPageStatus.Controls.Add(Me.imgNext)
        Me.pnlPageStatus.Controls.Add(Me.imgLast)
        Me.pnlPageStatus.Controls.Add(Me.imgPrevious)
        Me.pnlPageStatus.Controls.Add(Me.imgFirst)
        Me.pnlPageStatus.Controls.Add(Me.cmbPages)
        Me.pnlPageStatus.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPageStatus.DockPadding.Top = 3
        Me.pnlPageStatus.Location = New System.Drawing.Point(92, 0)
        Me.pnlPageStatus.Name = "pnlPageStatus"
        Me.pnlPageStatus.Size = New System.Drawing.Size(152, 32)
        Me.pnlPageStatus.TabIndex = 6
        '
        'imgNext
        '
        Me.imgNext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgNext.BackColor = System.Drawing.Color.Transparent
        Me.imgNext.BackColor1 = System.Drawing.Color.Transparent
        Me.imgNext.BackColor2 = System.Drawing.Color.Transparent
        Me.imgNext.BorderHover = True
        Me.imgNext.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgNext.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgNext.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgNext.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgNext.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgNext.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgNext.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.imgNext.Image = CType(resources.GetObject("imgNext.Image"), System.Drawing.Image)
        Me.imgNext.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgNext.Location = New System.Drawing.Point(110, 11)
        Me.imgNext.Name = "imgNext"
        Me.imgNext.Size = New System.Drawing.Size(20, 20)
        Me.imgNext.TabIndex = 40
        '
        'imgLast
        '
        Me.imgLast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgLast.BackColor = System.Drawing.Color.Transparent
        Me.imgLast.BackColor1 = System.Drawing.Color.Transparent
        Me.imgLast.BackColor2 = System.Drawing.Color.Transparent
        Me.imgLast.BorderHover = True
        Me.imgLast.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgLast.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgLast.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgLast.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgLast.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgLast.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgLast.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.imgLast.Image = CType(resources.GetObject("imgLast.Image"), System.Drawing.Image)
        Me.imgLast.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgLast.Location = New System.Drawing.Point(131, 11)
        Me.imgLast.Name = "imgLast"
        Me.imgLast.Size = New System.Drawing.Size(20, 20)
        Me.imgLast.TabIndex = 40
        '
        'imgPrevious
        '
        Me.imgPrevious.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgPrevious.BackColor = System.Drawing.Color.Transparent
        Me.imgPrevious.BackColor1 = System.Drawing.Color.Transparent
        Me.imgPrevious.BackColor2 = System.Drawing.Color.Transparent
        Me.imgPrevious.BorderHover = True
        Me.imgPrevious.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgPrevious.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgPrevious.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgPrevious.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgPrevious.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgPrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgPrevious.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgPrevious.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.imgPrevious.Image = CType(resources.GetObject("imgPrevious.Image"), System.Drawing.Image)
        Me.imgPrevious.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgPrevious.Location = New System.Drawing.Point(26, 11)
        Me.imgPrevious.Name = "imgPrevious"
        Me.imgPrevious.Size = New System.Drawing.Size(20, 20)
        Me.imgPrevious.TabIndex = 40
        '
        'imgFirst
        '
        Me.imgFirst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgFirst.BackColor = System.Drawing.Color.Transparent
        Me.imgFirst.BackColor1 = System.Drawing.Color.Transparent
        Me.imgFirst.BackColor2 = System.Drawing.Color.Transparent
        Me.imgFirst.BorderHover = True
        Me.imgFirst.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgFirst.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgFirst.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgFirst.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgFirst.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgFirst.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgFirst.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.imgFirst.Image = CType(resources.GetObject("imgFirst.Image"), System.Drawing.Image)
        Me.imgFirst.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgFirst.Location = New System.Drawing.Point(7, 11)
        Me.imgFirst.Name = "imgFirst"
        Me.imgFirst.Size = New System.Drawing.Size(20, 20)
        Me.imgFirst.TabIndex = 40
        '
        'cmbPages
        '
        Me.cmbPages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPages.DropDownWidth = 50
        Me.cmbPages.Location = New System.Drawing.Point(50, 8)
        Me.cmbPages.Name = "cmbPages"
        Me.cmbPages.Size = New System.Drawing.Size(53, 21)
        Me.cmbPages.TabIndex = 16
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlTop.Controls.Add(Me.btnAvlSelHighlighted)
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlSelAll)
        Me.pnlAvlTop.Controls.Add(Me.btnavlautoselect)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.DockPadding.Top = 2
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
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
        Me.btnAvlSelHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.btnAvlSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.btnavlautoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.pnlSel.Location = New System.Drawing.Point(508, 98)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(172, 286)
        Me.pnlSel.TabIndex = 4
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(172, 1)
        Me.pnlSelGrad2.TabIndex = 7
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(172, 1)
        Me.pnlSelGrad1.TabIndex = 6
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
        Me.lstSel.Size = New System.Drawing.Size(172, 259)
        Me.lstSel.TabIndex = 5
        Me.lstSel.View = System.Windows.Forms.View.Details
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
        Me.pnlSelTop.Size = New System.Drawing.Size(172, 27)
        Me.pnlSelTop.TabIndex = 4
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
        Me.btnSelRemoveHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.btnselremoveall.HoverColor2 = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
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
        Me.pnlTop.Controls.Add(Me.pnlClassification)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Controls.Add(Me.PnlCaption)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(680, 98)
        Me.pnlTop.TabIndex = 5
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackgroundImage = CType(resources.GetObject("DI5_ToolBar1.BackgroundImage"), System.Drawing.Image)
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 52)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(680, 45)
        Me.DI5_ToolBar1.TabIndex = 35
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
        Me.pnlClassification.Location = New System.Drawing.Point(0, 26)
        Me.pnlClassification.Name = "pnlClassification"
        Me.pnlClassification.Size = New System.Drawing.Size(680, 26)
        Me.pnlClassification.TabIndex = 30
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
        Me.lblConvention.Visible = False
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
        Me.lblInstitution.Visible = False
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
        Me.lblSource.Visible = False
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
        Me.lblTheme.Visible = False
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
        Me.lblCF.Size = New System.Drawing.Size(135, 17)
        Me.lblCF.TabIndex = 33
        Me.lblCF.Tag = "2"
        Me.lblCF.Text = "Conceptual Framework"
        Me.lblCF.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCF.Visible = False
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
        Me.lblGoal.Visible = False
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
        Me.lblsepGoal.Visible = False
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
        Me.lblSector.Visible = False
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 97)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(680, 1)
        Me.pnlToolBarBottom.TabIndex = 34
        '
        'PnlCaption
        '
        Me.PnlCaption.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCaption.Location = New System.Drawing.Point(0, 0)
        Me.PnlCaption.Name = "PnlCaption"
        Me.PnlCaption.Size = New System.Drawing.Size(680, 26)
        Me.PnlCaption.TabIndex = 36
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("Label1", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(680, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 11
        '
        'SpltSel
        '
        Me.SpltSel.BackColor = System.Drawing.Color.Gainsboro
        Me.SpltSel.Location = New System.Drawing.Point(504, 98)
        Me.SpltSel.MinSize = 250
        Me.SpltSel.Name = "SpltSel"
        Me.SpltSel.Size = New System.Drawing.Size(4, 286)
        Me.SpltSel.TabIndex = 8
        Me.SpltSel.TabStop = False
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.BackColor = System.Drawing.Color.White
        Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
        Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64UI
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
        'pnlPageCount
        '
        Me.pnlPageCount.Controls.Add(Me.lblPagecount)
        Me.pnlPageCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPageCount.Location = New System.Drawing.Point(0, 0)
        Me.pnlPageCount.Name = "pnlPageCount"
        Me.pnlPageCount.Size = New System.Drawing.Size(92, 32)
        Me.pnlPageCount.TabIndex = 9
        '
        'frmDE_Indicator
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
        Me.Name = "frmDE_Indicator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "0"
        Me.TopMost = True
        Me.pnlTree.ResumeLayout(False)
        Me.pnlTreeTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlPaging.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlPageStatus.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlClassification.ResumeLayout(False)
        Me.PnlCaption.ResumeLayout(False)
        Me.pnlPageCount.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
