Partial Class frmDT_IndClassifications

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

    Friend WithEvents mnuCtx As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuAddCtx As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAdd1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents lnkSector As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkGoal As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkCF As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTheme As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkConvention As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkInstitution As System.Windows.Forms.LinkLabel
    Friend WithEvents panelTreeList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lstvwIUS As GaltaRio.UserInterface.RTLListView
    Friend WithEvents Splitter1 As GaltaRio.Lib.DI_LibRTL.RTLSplitter
    Friend WithEvents panelLeft As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents panelCF As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents AddFlow1 As Lassalle.Flow.AddFlow
    Friend WithEvents txtCFName As System.Windows.Forms.TextBox
    Friend WithEvents trvClassification As GaltaRio.Lib.DI_LibRTL.RTLTreeView
    Friend WithEvents lblClassificationFor As System.Windows.Forms.Label
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnllnkclassification As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlview1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlclassificationlnk As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlmain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmdFillColor As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents cmdBorderColor As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents cmdForeColor As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents shpRect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents shpRoundRect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents shpCircle As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents shpcard As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents shpTriangle As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents shpDiamond As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents cmdLineStyles As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnltopheader As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlIUS As GaltaRio.Lib.DI_LibRTL.RTLPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDT_IndClassifications))
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.lnkSector = New System.Windows.Forms.LinkLabel
        Me.lnkGoal = New System.Windows.Forms.LinkLabel
        Me.lnkCF = New System.Windows.Forms.LinkLabel
        Me.lnkTheme = New System.Windows.Forms.LinkLabel
        Me.lnkInstitution = New System.Windows.Forms.LinkLabel
        Me.lnkConvention = New System.Windows.Forms.LinkLabel
        Me.pnllnkclassification = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.panelTreeList = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlIUS = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lstvwIUS = New GaltaRio.UserInterface.RTLListView
        Me.Splitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.panelLeft = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.panelCF = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.AddFlow1 = New Lassalle.Flow.AddFlow
        Me.pnlview1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdLineStyles = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.shpDiamond = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.shpTriangle = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.shpcard = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.shpCircle = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.shpRoundRect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.shpRect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.cmdFillColor = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.cmdBorderColor = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.cmdForeColor = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.pnlclassificationlnk = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.txtCFName = New System.Windows.Forms.TextBox
        Me.trvClassification = New GaltaRio.Lib.DI_LibRTL.RTLTreeView
        Me.lblClassificationFor = New System.Windows.Forms.Label
        Me.pnlmain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnltopheader = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.mnuCtx = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.mnuAddCtx = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdd1 = New System.Windows.Forms.ToolStripMenuItem
        Me.pnllnkclassification.SuspendLayout()
        Me.panelTreeList.SuspendLayout()
        Me.pnlIUS.SuspendLayout()
        Me.panelLeft.SuspendLayout()
        Me.panelCF.SuspendLayout()
        Me.pnlview1.SuspendLayout()
        Me.pnlclassificationlnk.SuspendLayout()
        Me.pnlmain.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.mnuCtx.SuspendLayout()
        Me.mnuAddCtx.SuspendLayout()
        Me.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 502)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(760, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 12
        '
        'lnkSector
        '
        Me.lnkSector.AutoSize = True
        Me.lnkSector.Location = New System.Drawing.Point(12, 6)
        Me.lnkSector.Name = "lnkSector"
        Me.lnkSector.Size = New System.Drawing.Size(52, 13)
        Me.lnkSector.TabIndex = 46
        Me.lnkSector.TabStop = True
        Me.lnkSector.Text = "Sector  |  "
        '
        'lnkGoal
        '
        Me.lnkGoal.AutoSize = True
        Me.lnkGoal.Location = New System.Drawing.Point(61, 6)
        Me.lnkGoal.Name = "lnkGoal"
        Me.lnkGoal.Size = New System.Drawing.Size(50, 13)
        Me.lnkGoal.TabIndex = 47
        Me.lnkGoal.TabStop = True
        Me.lnkGoal.Text = "#Goal  |  "
        '
        'lnkCF
        '
        Me.lnkCF.AutoSize = True
        Me.lnkCF.Location = New System.Drawing.Point(101, 6)
        Me.lnkCF.Name = "lnkCF"
        Me.lnkCF.Size = New System.Drawing.Size(80, 13)
        Me.lnkCF.TabIndex = 48
        Me.lnkCF.TabStop = True
        Me.lnkCF.Text = "#Framework  |  "
        '
        'lnkTheme
        '
        Me.lnkTheme.AutoSize = True
        Me.lnkTheme.Location = New System.Drawing.Point(173, 6)
        Me.lnkTheme.Name = "lnkTheme"
        Me.lnkTheme.Size = New System.Drawing.Size(61, 13)
        Me.lnkTheme.TabIndex = 49
        Me.lnkTheme.TabStop = True
        Me.lnkTheme.Text = "#Theme  |  "
        '
        'lnkInstitution
        '
        Me.lnkInstitution.AutoSize = True
        Me.lnkInstitution.Location = New System.Drawing.Point(225, 6)
        Me.lnkInstitution.Name = "lnkInstitution"
        Me.lnkInstitution.Size = New System.Drawing.Size(73, 13)
        Me.lnkInstitution.TabIndex = 50
        Me.lnkInstitution.TabStop = True
        Me.lnkInstitution.Text = "#Institution  |  "
        '
        'lnkConvention
        '
        Me.lnkConvention.AutoSize = True
        Me.lnkConvention.Location = New System.Drawing.Point(289, 7)
        Me.lnkConvention.Name = "lnkConvention"
        Me.lnkConvention.Size = New System.Drawing.Size(68, 13)
        Me.lnkConvention.TabIndex = 51
        Me.lnkConvention.TabStop = True
        Me.lnkConvention.Text = "#Convention"
        '
        'pnllnkclassification
        '
        Me.pnllnkclassification.Controls.Add(Me.lnkSector)
        Me.pnllnkclassification.Controls.Add(Me.lnkGoal)
        Me.pnllnkclassification.Controls.Add(Me.lnkCF)
        Me.pnllnkclassification.Controls.Add(Me.lnkTheme)
        Me.pnllnkclassification.Controls.Add(Me.lnkInstitution)
        Me.pnllnkclassification.Controls.Add(Me.lnkConvention)
        Me.pnllnkclassification.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnllnkclassification.Location = New System.Drawing.Point(0, 72)
        Me.pnllnkclassification.Name = "pnllnkclassification"
        Me.pnllnkclassification.Size = New System.Drawing.Size(760, 24)
        Me.pnllnkclassification.TabIndex = 52
        '
        'panelTreeList
        '
        Me.panelTreeList.BackColor = System.Drawing.Color.White
        Me.panelTreeList.Controls.Add(Me.pnlIUS)
        Me.panelTreeList.Controls.Add(Me.Splitter1)
        Me.panelTreeList.Controls.Add(Me.panelLeft)
        Me.panelTreeList.Controls.Add(Me.lblClassificationFor)
        Me.panelTreeList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTreeList.Location = New System.Drawing.Point(0, 0)
        Me.panelTreeList.Name = "panelTreeList"
        Me.panelTreeList.Size = New System.Drawing.Size(760, 405)
        Me.panelTreeList.TabIndex = 44
        '
        'pnlIUS
        '
        Me.pnlIUS.Controls.Add(Me.lstvwIUS)
        Me.pnlIUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIUS.Location = New System.Drawing.Point(292, 0)
        Me.pnlIUS.Name = "pnlIUS"
        Me.pnlIUS.Size = New System.Drawing.Size(468, 405)
        Me.pnlIUS.TabIndex = 48
        '
        'lstvwIUS
        '
        Me.lstvwIUS.BackColor = System.Drawing.SystemColors.Window
        Me.lstvwIUS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstvwIUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstvwIUS.Location = New System.Drawing.Point(0, 0)
        Me.lstvwIUS.Name = "lstvwIUS"
        Me.lstvwIUS.Size = New System.Drawing.Size(468, 405)
        Me.lstvwIUS.TabIndex = 47
        Me.lstvwIUS.UseCompatibleStateImageBehavior = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Splitter1.Location = New System.Drawing.Point(288, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 405)
        Me.Splitter1.TabIndex = 46
        Me.Splitter1.TabStop = False
        '
        'panelLeft
        '
        Me.panelLeft.Controls.Add(Me.panelCF)
        Me.panelLeft.Controls.Add(Me.trvClassification)
        Me.panelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeft.Location = New System.Drawing.Point(0, 0)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.Size = New System.Drawing.Size(288, 405)
        Me.panelLeft.TabIndex = 45
        '
        'panelCF
        '
        Me.panelCF.AutoScroll = True
        Me.panelCF.Controls.Add(Me.AddFlow1)
        Me.panelCF.Controls.Add(Me.pnlview1)
        Me.panelCF.Controls.Add(Me.pnlclassificationlnk)
        Me.panelCF.Location = New System.Drawing.Point(16, 16)
        Me.panelCF.Name = "panelCF"
        Me.panelCF.Size = New System.Drawing.Size(224, 328)
        Me.panelCF.TabIndex = 19
        '
        'AddFlow1
        '
        Me.AddFlow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddFlow1.Location = New System.Drawing.Point(30, 21)
        Me.AddFlow1.Name = "AddFlow1"
        Me.AddFlow1.Size = New System.Drawing.Size(194, 307)
        Me.AddFlow1.TabIndex = 5
        '
        'pnlview1
        '
        Me.pnlview1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlview1.Controls.Add(Me.cmdLineStyles)
        Me.pnlview1.Controls.Add(Me.shpDiamond)
        Me.pnlview1.Controls.Add(Me.shpTriangle)
        Me.pnlview1.Controls.Add(Me.shpcard)
        Me.pnlview1.Controls.Add(Me.shpCircle)
        Me.pnlview1.Controls.Add(Me.shpRoundRect)
        Me.pnlview1.Controls.Add(Me.shpRect)
        Me.pnlview1.Controls.Add(Me.cmdFillColor)
        Me.pnlview1.Controls.Add(Me.cmdBorderColor)
        Me.pnlview1.Controls.Add(Me.cmdForeColor)
        Me.pnlview1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlview1.Location = New System.Drawing.Point(0, 21)
        Me.pnlview1.Name = "pnlview1"
        Me.pnlview1.Size = New System.Drawing.Size(30, 307)
        Me.pnlview1.TabIndex = 4
        '
        'cmdLineStyles
        '
        Me.cmdLineStyles.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.cmdLineStyles.Image = CType(resources.GetObject("cmdLineStyles.Image"), System.Drawing.Image)
        Me.cmdLineStyles.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLineStyles.Location = New System.Drawing.Point(3, 141)
        Me.cmdLineStyles.Name = "cmdLineStyles"
        Me.cmdLineStyles.Size = New System.Drawing.Size(25, 22)
        Me.cmdLineStyles.TabIndex = 14
        ' 
        ' shpDiamond
        ' 
        Me.shpDiamond.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.shpDiamond.Image = CType(resources.GetObject("shpDiamond.Image"), System.Drawing.Image)
        Me.shpDiamond.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.shpDiamond.Location = New System.Drawing.Point(3, 118)
        Me.shpDiamond.Name = "shpDiamond"
        Me.shpDiamond.Size = New System.Drawing.Size(25, 22)
        Me.shpDiamond.TabIndex = 13
        ' 
        ' shpTriangle
        ' 
        Me.shpTriangle.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.shpTriangle.Image = CType(resources.GetObject("shpTriangle.Image"), System.Drawing.Image)
        Me.shpTriangle.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.shpTriangle.Location = New System.Drawing.Point(3, 95)
        Me.shpTriangle.Name = "shpTriangle"
        Me.shpTriangle.Size = New System.Drawing.Size(25, 22)
        Me.shpTriangle.TabIndex = 12
        ' 
        ' shpcard
        ' 
        Me.shpcard.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.shpcard.Image = CType(resources.GetObject("shpcard.Image"), System.Drawing.Image)
        Me.shpcard.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.shpcard.Location = New System.Drawing.Point(3, 72)
        Me.shpcard.Name = "shpcard"
        Me.shpcard.Size = New System.Drawing.Size(25, 22)
        Me.shpcard.TabIndex = 11
        ' 
        ' shpCircle
        ' 
        Me.shpCircle.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.shpCircle.Image = CType(resources.GetObject("shpCircle.Image"), System.Drawing.Image)
        Me.shpCircle.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.shpCircle.Location = New System.Drawing.Point(3, 49)
        Me.shpCircle.Name = "shpCircle"
        Me.shpCircle.Size = New System.Drawing.Size(25, 22)
        Me.shpCircle.TabIndex = 10
        ' 
        ' shpRoundRect
        ' 
        Me.shpRoundRect.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.shpRoundRect.Image = CType(resources.GetObject("shpRoundRect.Image"), System.Drawing.Image)
        Me.shpRoundRect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.shpRoundRect.Location = New System.Drawing.Point(3, 26)
        Me.shpRoundRect.Name = "shpRoundRect"
        Me.shpRoundRect.Size = New System.Drawing.Size(25, 22)
        Me.shpRoundRect.TabIndex = 9
        ' 
        ' shpRect
        ' 
        Me.shpRect.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.shpRect.Image = CType(resources.GetObject("shpRect.Image"), System.Drawing.Image)
        Me.shpRect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.shpRect.Location = New System.Drawing.Point(3, 3)
        Me.shpRect.Name = "shpRect"
        Me.shpRect.Size = New System.Drawing.Size(25, 22)
        Me.shpRect.TabIndex = 8
        ' 
        ' cmdFillColor
        ' 
        Me.cmdFillColor.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.cmdFillColor.Image = CType(resources.GetObject("cmdFillColor.Image"), System.Drawing.Image)
        Me.cmdFillColor.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdFillColor.Location = New System.Drawing.Point(3, 176)
        Me.cmdFillColor.Name = "cmdFillColor"
        Me.cmdFillColor.Size = New System.Drawing.Size(25, 22)
        Me.cmdFillColor.TabIndex = 5
        ' 
        ' cmdBorderColor
        ' 
        Me.cmdBorderColor.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.cmdBorderColor.Image = CType(resources.GetObject("cmdBorderColor.Image"), System.Drawing.Image)
        Me.cmdBorderColor.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdBorderColor.Location = New System.Drawing.Point(3, 199)
        Me.cmdBorderColor.Name = "cmdBorderColor"
        Me.cmdBorderColor.Size = New System.Drawing.Size(25, 22)
        Me.cmdBorderColor.TabIndex = 6
        ' 
        ' cmdForeColor
        ' 
        Me.cmdForeColor.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.cmdForeColor.Image = CType(resources.GetObject("cmdForeColor.Image"), System.Drawing.Image)
        Me.cmdForeColor.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdForeColor.Location = New System.Drawing.Point(3, 223)
        Me.cmdForeColor.Name = "cmdForeColor"
        Me.cmdForeColor.Size = New System.Drawing.Size(25, 22)
        Me.cmdForeColor.TabIndex = 7
        '
        'pnlclassificationlnk
        '
        Me.pnlclassificationlnk.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlclassificationlnk.Controls.Add(Me.txtCFName)
        Me.pnlclassificationlnk.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlclassificationlnk.Location = New System.Drawing.Point(0, 0)
        Me.pnlclassificationlnk.Name = "pnlclassificationlnk"
        Me.pnlclassificationlnk.Size = New System.Drawing.Size(224, 21)
        Me.pnlclassificationlnk.TabIndex = 0
        '
        'txtCFName
        '
        Me.txtCFName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCFName.Location = New System.Drawing.Point(0, 0)
        Me.txtCFName.Name = "txtCFName"
        Me.txtCFName.Size = New System.Drawing.Size(224, 20)
        Me.txtCFName.TabIndex = 1
        '
        'trvClassification
        '
        Me.trvClassification.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvClassification.HideSelection = False
        Me.trvClassification.Location = New System.Drawing.Point(48, 304)
        Me.trvClassification.Name = "trvClassification"
        Me.trvClassification.Size = New System.Drawing.Size(128, 88)
        Me.trvClassification.TabIndex = 18
        '
        'lblClassificationFor
        '
        Me.lblClassificationFor.AutoSize = True
        Me.lblClassificationFor.BackColor = System.Drawing.Color.Transparent
        Me.lblClassificationFor.Location = New System.Drawing.Point(224, 0)
        Me.lblClassificationFor.Name = "lblClassificationFor"
        Me.lblClassificationFor.Size = New System.Drawing.Size(130, 13)
        Me.lblClassificationFor.TabIndex = 16
        Me.lblClassificationFor.Text = "Select Classification Head"
        Me.lblClassificationFor.Visible = False
        '
        'pnlmain
        '
        Me.pnlmain.BackColor = System.Drawing.Color.White
        Me.pnlmain.Controls.Add(Me.panelTreeList)
        Me.pnlmain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlmain.Location = New System.Drawing.Point(0, 97)
        Me.pnlmain.Name = "pnlmain"
        Me.pnlmain.Size = New System.Drawing.Size(760, 405)
        Me.pnlmain.TabIndex = 53
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(760, 72)
        Me.pnlTop.TabIndex = 55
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
        Me.DI5_ToolBar1.TabIndex = 48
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(760, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 47
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(760, 1)
        Me.pnlToolBarBottom.TabIndex = 51
        '
        'pnltopheader
        '
        Me.pnltopheader.BackColor = System.Drawing.Color.Black
        Me.pnltopheader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnltopheader.Location = New System.Drawing.Point(0, 96)
        Me.pnltopheader.Name = "pnltopheader"
        Me.pnltopheader.Size = New System.Drawing.Size(760, 1)
        Me.pnltopheader.TabIndex = 57
        '
        'mnuCtx
        '
        Me.mnuCtx.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuDelete})
        Me.mnuCtx.Name = "mnuCtx"
        Me.mnuCtx.Size = New System.Drawing.Size(149, 48)
        '
        'mnuAdd
        '
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(148, 22)
        Me.mnuAdd.Text = "#Edit Icon"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(148, 22)
        Me.mnuDelete.Text = "#Delete Icon"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'mnuAddCtx
        '
        Me.mnuAddCtx.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd1})
        Me.mnuAddCtx.Name = "mnuAddCtx"
        Me.mnuAddCtx.Size = New System.Drawing.Size(137, 26)
        '
        'mnuAdd1
        '
        Me.mnuAdd1.Name = "mnuAdd1"
        Me.mnuAdd1.Size = New System.Drawing.Size(136, 22)
        Me.mnuAdd1.Text = "#Add Icon"
        '
        'frmDT_IndClassifications
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(760, 550)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlmain)
        Me.Controls.Add(Me.pnltopheader)
        Me.Controls.Add(Me.pnllnkclassification)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_IndClassifications"
        Me.Text = "frmIndClassifications"
        Me.pnllnkclassification.ResumeLayout(False)
        Me.pnllnkclassification.PerformLayout()
        Me.panelTreeList.ResumeLayout(False)
        Me.panelTreeList.PerformLayout()
        Me.pnlIUS.ResumeLayout(False)
        Me.panelLeft.ResumeLayout(False)
        Me.panelCF.ResumeLayout(False)
        Me.pnlview1.ResumeLayout(False)
        Me.pnlclassificationlnk.ResumeLayout(False)
        Me.pnlclassificationlnk.PerformLayout()
        Me.pnlmain.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.mnuCtx.ResumeLayout(False)
        Me.mnuAddCtx.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
