Partial Class frmEXP_Sort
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

    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlSortSel As RTLPanel
    Friend WithEvents lstSortSel As RTLListView
    Friend WithEvents pnlSelGrad2 As RTLPanel
    Friend WithEvents pnlSelGrad1 As RTLPanel
    Friend WithEvents pnlSortSelTop As RTLPanel
    Friend WithEvents lblSortSelHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnSortRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSortRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSortSep As System.Windows.Forms.Label
    Friend WithEvents btnSortUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSortDown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlSortAvl As RTLPanel
    Friend WithEvents lstSortAvl As RTLListView
    Friend WithEvents pnlAvlGrad2 As RTLPanel
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents pnlSortAvlTop As RTLPanel
    Friend WithEvents lblSortAvlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnSortSelect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSortSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents spltSort As RTLSplitter

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEXP_Sort))
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlSortSel = New RTLPanel
        Me.lstSortSel = New RTLListView
        Me.pnlSelGrad2 = New RTLPanel
        Me.pnlSelGrad1 = New RTLPanel
        Me.pnlSortSelTop = New RTLPanel
        Me.lblSortSelHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSortRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSortRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblSortSep = New System.Windows.Forms.Label
        Me.btnSortUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSortDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlSortAvl = New RTLPanel
        Me.lstSortAvl = New RTLListView
        Me.pnlAvlGrad2 = New RTLPanel
        Me.pnlAvlGrad1 = New RTLPanel
        Me.pnlSortAvlTop = New RTLPanel
        Me.lblSortAvlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSortSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSortSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlMain = New RTLPanel
        Me.spltSort = New RTLSplitter
        Me.pnlTop.SuspendLayout()
        Me.pnlSortSel.SuspendLayout()
        Me.pnlSortSelTop.SuspendLayout()
        Me.pnlSortAvl.SuspendLayout()
        Me.pnlSortAvlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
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
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
        Me.pnlTop.TabIndex = 14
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(592, 45)
        Me.DI5_ToolBar1.TabIndex = 50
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(592, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(592, 1)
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
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlSortSel
        '
        Me.pnlSortSel.Controls.Add(Me.lstSortSel)
        Me.pnlSortSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSortSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSortSel.Controls.Add(Me.pnlSortSelTop)
        Me.pnlSortSel.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSortSel.Location = New System.Drawing.Point(328, 0)
        Me.pnlSortSel.Name = "pnlSortSel"
        Me.pnlSortSel.Size = New System.Drawing.Size(264, 400)
        Me.pnlSortSel.TabIndex = 6
        '
        'lstSortSel
        '
        Me.lstSortSel.AllowDrop = True
        Me.lstSortSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSortSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSortSel.FullRowSelect = True
        Me.lstSortSel.Location = New System.Drawing.Point(0, 27)
        Me.lstSortSel.Name = "lstSortSel"
        Me.lstSortSel.Size = New System.Drawing.Size(264, 373)
        Me.lstSortSel.TabIndex = 5
        Me.lstSortSel.View = System.Windows.Forms.View.List
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 26)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(264, 1)
        Me.pnlSelGrad2.TabIndex = 10
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 25)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(264, 1)
        Me.pnlSelGrad1.TabIndex = 9
        '
        'pnlSortSelTop
        '
        Me.pnlSortSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSortSelTop.Controls.Add(Me.lblSortSelHeader)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortRemove)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortRemoveAll)
        Me.pnlSortSelTop.Controls.Add(Me.lblSortSep)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortUp)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortDown)
        Me.pnlSortSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSortSelTop.DockPadding.Left = 5
        Me.pnlSortSelTop.DockPadding.Top = 5
        Me.pnlSortSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSortSelTop.Name = "pnlSortSelTop"
        Me.pnlSortSelTop.Size = New System.Drawing.Size(264, 25)
        Me.pnlSortSelTop.TabIndex = 4
        '
        'lblSortSelHeader
        '
        Me.lblSortSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSortSelHeader.Name = "lblSortSelHeader"
        Me.lblSortSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSortSelHeader.TabIndex = 52
        '
        'btnSortRemove
        '
        Me.btnSortRemove.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnSortRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnSortRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemove.BorderHover = True
        Me.btnSortRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemove.HoverColor2 = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSortRemove.Image = CType(resources.GetObject("btnSortRemove.Image"), System.Drawing.Image)
        Me.btnSortRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortRemove.Location = New System.Drawing.Point(169, 4)
        Me.btnSortRemove.Name = "btnSortRemove"
        Me.btnSortRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnSortRemove.TabIndex = 40
        '
        'btnSortRemoveAll
        '
        Me.btnSortRemoveAll.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnSortRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BorderHover = True
        Me.btnSortRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSortRemoveAll.Image = CType(resources.GetObject("btnSortRemoveAll.Image"), System.Drawing.Image)
        Me.btnSortRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortRemoveAll.Location = New System.Drawing.Point(195, 4)
        Me.btnSortRemoveAll.Name = "btnSortRemoveAll"
        Me.btnSortRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSortRemoveAll.TabIndex = 40
        '
        'lblSortSep
        '
        Me.lblSortSep.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.lblSortSep.AutoSize = True
        Me.lblSortSep.Location = New System.Drawing.Point(217, 5)
        Me.lblSortSep.Name = "lblSortSep"
        Me.lblSortSep.Size = New System.Drawing.Size(7, 16)
        Me.lblSortSep.TabIndex = 43
        Me.lblSortSep.Text = "|"
        '
        'btnSortUp
        '
        Me.btnSortUp.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnSortUp.BackColor = System.Drawing.Color.Transparent
        Me.btnSortUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortUp.BorderHover = True
        Me.btnSortUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortUp.HoverColor2 = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSortUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortUp.Location = New System.Drawing.Point(221, 4)
        Me.btnSortUp.Name = "btnSortUp"
        Me.btnSortUp.Size = New System.Drawing.Size(20, 20)
        Me.btnSortUp.TabIndex = 40
        '
        'btnSortDown
        '
        Me.btnSortDown.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnSortDown.BackColor = System.Drawing.Color.Transparent
        Me.btnSortDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortDown.BorderHover = True
        Me.btnSortDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortDown.HoverColor2 = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSortDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortDown.Location = New System.Drawing.Point(252, 4)
        Me.btnSortDown.Name = "btnSortDown"
        Me.btnSortDown.Size = New System.Drawing.Size(20, 20)
        Me.btnSortDown.TabIndex = 40
        '
        'pnlSortAvl
        '
        Me.pnlSortAvl.Controls.Add(Me.lstSortAvl)
        Me.pnlSortAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlSortAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlSortAvl.Controls.Add(Me.pnlSortAvlTop)
        Me.pnlSortAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSortAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlSortAvl.Name = "pnlSortAvl"
        Me.pnlSortAvl.Size = New System.Drawing.Size(328, 400)
        Me.pnlSortAvl.TabIndex = 4
        '
        'lstSortAvl
        '
        Me.lstSortAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSortAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSortAvl.FullRowSelect = True
        Me.lstSortAvl.Location = New System.Drawing.Point(0, 27)
        Me.lstSortAvl.Name = "lstSortAvl"
        Me.lstSortAvl.Size = New System.Drawing.Size(328, 373)
        Me.lstSortAvl.TabIndex = 3
        Me.lstSortAvl.View = System.Windows.Forms.View.List
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 26)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(328, 1)
        Me.pnlAvlGrad2.TabIndex = 10
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 25)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(328, 1)
        Me.pnlAvlGrad1.TabIndex = 9
        '
        'pnlSortAvlTop
        '
        Me.pnlSortAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSortAvlTop.Controls.Add(Me.lblSortAvlHeader)
        Me.pnlSortAvlTop.Controls.Add(Me.btnSortSelect)
        Me.pnlSortAvlTop.Controls.Add(Me.btnSortSelectAll)
        Me.pnlSortAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSortAvlTop.DockPadding.Left = 5
        Me.pnlSortAvlTop.DockPadding.Top = 5
        Me.pnlSortAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSortAvlTop.Name = "pnlSortAvlTop"
        Me.pnlSortAvlTop.Size = New System.Drawing.Size(328, 25)
        Me.pnlSortAvlTop.TabIndex = 2
        '
        'lblSortAvlHeader
        '
        Me.lblSortAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSortAvlHeader.Name = "lblSortAvlHeader"
        Me.lblSortAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSortAvlHeader.TabIndex = 42
        '
        'btnSortSelect
        '
        Me.btnSortSelect.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnSortSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnSortSelect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelect.BorderHover = True
        Me.btnSortSelect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortSelect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortSelect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortSelect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortSelect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelect.HoverColor2 = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSortSelect.Image = CType(resources.GetObject("btnSortSelect.Image"), System.Drawing.Image)
        Me.btnSortSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortSelect.Location = New System.Drawing.Point(277, 4)
        Me.btnSortSelect.Name = "btnSortSelect"
        Me.btnSortSelect.Size = New System.Drawing.Size(20, 20)
        Me.btnSortSelect.TabIndex = 40
        '
        'btnSortSelectAll
        '
        Me.btnSortSelectAll.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnSortSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BorderHover = True
        Me.btnSortSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.btnSortSelectAll.Image = CType(resources.GetObject("btnSortSelectAll.Image"), System.Drawing.Image)
        Me.btnSortSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortSelectAll.Location = New System.Drawing.Point(303, 4)
        Me.btnSortSelectAll.Name = "btnSortSelectAll"
        Me.btnSortSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSortSelectAll.TabIndex = 40
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.spltSort)
        Me.pnlMain.Controls.Add(Me.pnlSortAvl)
        Me.pnlMain.Controls.Add(Me.pnlSortSel)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'spltSort
        '
        Me.spltSort.BackColor = System.Drawing.Color.FromArgb(236, 233, 216)
        Me.spltSort.Dock = System.Windows.Forms.DockStyle.Right
        Me.spltSort.Location = New System.Drawing.Point(324, 0)
        Me.spltSort.Name = "spltSort"
        Me.spltSort.Size = New System.Drawing.Size(4, 400)
        Me.spltSort.TabIndex = 18
        Me.spltSort.TabStop = False
        '
        'frmEXP_Sort
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmEXP_Sort"
        Me.Text = "frmEXP_Sort"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlSortSel.ResumeLayout(False)
        Me.pnlSortSelTop.ResumeLayout(False)
        Me.pnlSortAvl.ResumeLayout(False)
        Me.pnlSortAvlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
