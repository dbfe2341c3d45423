<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDE_Time
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDE_Time))
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlToolBarBottom = New RTLPanel
        Me.pnlContent = New RTLPanel
        Me.Splitter1 = New RTLSplitter
        Me.pnlSel = New RTLPanel
        Me.pnlSelGrad2 = New RTLPanel
        Me.pnlSelGrad1 = New RTLPanel
        Me.lstSel = New RTLListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.pnlSelTop = New RTLPanel
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnRmvHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblSelected = New System.Windows.Forms.Label
        Me.pnlAvl = New RTLPanel
        Me.pnlAvlGrad2 = New RTLPanel
        Me.pnlAvlGrad1 = New RTLPanel
        Me.lstAvl = New RTLListView
        Me.TimePeriod = New System.Windows.Forms.ColumnHeader
        Me.pnlAvlTop = New RTLPanel
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSelectHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnAutoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlTop.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.SuspendLayout()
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
        Me.pnlTop.Size = New System.Drawing.Size(768, 72)
        Me.pnlTop.TabIndex = 3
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
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 27)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(768, 44)
        Me.DI5_ToolBar1.TabIndex = 40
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(768, 27)
        Me.uc_DI5_CaptionBar.TabIndex = 33
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(768, 1)
        Me.pnlToolBarBottom.TabIndex = 32
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.Splitter1)
        Me.pnlContent.Controls.Add(Me.pnlSel)
        Me.pnlContent.Controls.Add(Me.pnlAvl)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 72)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(768, 136)
        Me.pnlContent.TabIndex = 4
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Gainsboro
        Me.Splitter1.Location = New System.Drawing.Point(244, 0)
        Me.Splitter1.MinSize = 250
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 136)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'pnlSel
        '
        Me.pnlSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.DockPadding.Left = 4
        Me.pnlSel.Location = New System.Drawing.Point(244, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(524, 136)
        Me.pnlSel.TabIndex = 7
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(4, 28)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(520, 1)
        Me.pnlSelGrad2.TabIndex = 4
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(4, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(520, 1)
        Me.pnlSelGrad1.TabIndex = 3
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.FullRowSelect = True
        Me.lstSel.Location = New System.Drawing.Point(4, 27)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(520, 109)
        Me.lstSel.TabIndex = 2
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Time Period"
        Me.ColumnHeader1.Width = 200
        '
        'pnlSelTop
        '
        Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnRmvHighlighted)
        Me.pnlSelTop.Controls.Add(Me.btnRemoveAll)
        Me.pnlSelTop.Controls.Add(Me.lblSelected)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(4, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(520, 27)
        Me.pnlSelTop.TabIndex = 1
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(109, 19)
        Me.lblPanSel.TabIndex = 41
        '
        'btnRmvHighlighted
        '
        Me.btnRmvHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRmvHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.BorderHover = True
        Me.btnRmvHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRmvHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRmvHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRmvHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRmvHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRmvHighlighted.Image = CType(resources.GetObject("btnRmvHighlighted.Image"), System.Drawing.Image)
        Me.btnRmvHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRmvHighlighted.Location = New System.Drawing.Point(470, 4)
        Me.btnRmvHighlighted.Name = "btnRmvHighlighted"
        Me.btnRmvHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnRmvHighlighted.TabIndex = 40
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BorderHover = True
        Me.btnRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRemoveAll.Image = CType(resources.GetObject("btnRemoveAll.Image"), System.Drawing.Image)
        Me.btnRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRemoveAll.Location = New System.Drawing.Point(495, 4)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnRemoveAll.TabIndex = 40
        '
        'lblSelected
        '
        Me.lblSelected.AutoSize = True
        Me.lblSelected.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSelected.Location = New System.Drawing.Point(0, 0)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(0, 16)
        Me.lblSelected.TabIndex = 1
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlAvl
        '
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(244, 136)
        Me.pnlAvl.TabIndex = 6
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(244, 1)
        Me.pnlAvlGrad2.TabIndex = 9
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(244, 1)
        Me.pnlAvlGrad1.TabIndex = 8
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.AllowDrop = True
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TimePeriod})
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.Location = New System.Drawing.Point(0, 27)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(244, 109)
        Me.lstAvl.TabIndex = 4
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'TimePeriod
        '
        Me.TimePeriod.Text = "Time Period"
        Me.TimePeriod.Width = 189
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Controls.Add(Me.btnSelectHighlighted)
        Me.pnlAvlTop.Controls.Add(Me.btnSelectAll)
        Me.pnlAvlTop.Controls.Add(Me.btnAutoselect)
        Me.pnlAvlTop.Controls.Add(Me.lblAvailable)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.DockPadding.Top = 2
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Size = New System.Drawing.Size(244, 27)
        Me.pnlAvlTop.TabIndex = 0
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(6, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(109, 19)
        Me.lblPanAvl.TabIndex = 40
        '
        'btnSelectHighlighted
        '
        Me.btnSelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.BorderHover = True
        Me.btnSelectHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSelectHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSelectHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelectHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSelectHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSelectHighlighted.Image = CType(resources.GetObject("btnSelectHighlighted.Image"), System.Drawing.Image)
        Me.btnSelectHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectHighlighted.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelectHighlighted.Location = New System.Drawing.Point(169, 4)
        Me.btnSelectHighlighted.Name = "btnSelectHighlighted"
        Me.btnSelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnSelectHighlighted.TabIndex = 40
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSelectAll.BorderHover = True
        Me.btnSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSelectAll.Image = CType(resources.GetObject("btnSelectAll.Image"), System.Drawing.Image)
        Me.btnSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectAll.Location = New System.Drawing.Point(194, 4)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSelectAll.TabIndex = 40
        '
        'btnAutoselect
        '
        Me.btnAutoselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutoselect.BackColor = System.Drawing.Color.Transparent
        Me.btnAutoselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAutoselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAutoselect.BorderHover = True
        Me.btnAutoselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAutoselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAutoselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAutoselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAutoselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAutoselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAutoselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAutoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAutoselect.Image = CType(resources.GetObject("btnAutoselect.Image"), System.Drawing.Image)
        Me.btnAutoselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAutoselect.Location = New System.Drawing.Point(219, 4)
        Me.btnAutoselect.Name = "btnAutoselect"
        Me.btnAutoselect.Size = New System.Drawing.Size(20, 20)
        Me.btnAutoselect.TabIndex = 40
        '
        'lblAvailable
        '
        Me.lblAvailable.AutoSize = True
        Me.lblAvailable.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAvailable.Location = New System.Drawing.Point(0, 2)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Size = New System.Drawing.Size(0, 16)
        Me.lblAvailable.TabIndex = 0
        Me.lblAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 208)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(768, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 5
        '
        'frmDE_Time
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(768, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDE_Time"
        Me.TopMost = True
        Me.pnlTop.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlContent As RTLPanel
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents btnRmvHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents pnlAvlTop As RTLPanel
    Friend WithEvents btnSelectHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnAutoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents TimePeriod As System.Windows.Forms.ColumnHeader
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents pnlAvlGrad2 As RTLPanel
    Friend WithEvents pnlSelGrad1 As RTLPanel
    Friend WithEvents pnlSelGrad2 As RTLPanel
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlToolBarBottom As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
#End Region
End Class
