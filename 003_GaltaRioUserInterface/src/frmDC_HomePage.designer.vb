Partial Class frmDC_HomePage
    Inherits GaltaRio.UserInterface.RTLForm
    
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
    
    Friend WithEvents PictBx_ProdImg As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_ImgBttm As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_startupImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblLinkonthisImg As System.Windows.Forms.Label
    Friend WithEvents lblStartupImg As System.Windows.Forms.Label
    Friend WithEvents lblSetProdImg As System.Windows.Forms.Label
    Friend WithEvents lblProdImgBttm As System.Windows.Forms.Label
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents chkBx_ImgLink As System.Windows.Forms.CheckBox
    Friend WithEvents cmdbttmImg2_Remove As System.Windows.Forms.Button
    Friend WithEvents cmdbttmImg1_Remove As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdbttmImg1_Remove = New System.Windows.Forms.Button
        Me.cmdbttmImg2_Remove = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.PictBx_ImgBttm = New System.Windows.Forms.PictureBox
        Me.PictBx_ProdImg = New System.Windows.Forms.PictureBox
        Me.lblSetProdImg = New System.Windows.Forms.Label
        Me.lblProdImgBttm = New System.Windows.Forms.Label
        Me.lblLinkonthisImg = New System.Windows.Forms.Label
        Me.chkBx_ImgLink = New System.Windows.Forms.CheckBox
        Me.PictBx_startupImg = New System.Windows.Forms.PictureBox
        Me.lblStartupImg = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdbttmImg1_Remove
        '
        Me.cmdbttmImg1_Remove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdbttmImg1_Remove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdbttmImg1_Remove.Location = New System.Drawing.Point(448, 214)
        Me.cmdbttmImg1_Remove.Name = "cmdbttmImg1_Remove"
        Me.cmdbttmImg1_Remove.Size = New System.Drawing.Size(73, 21)
        Me.cmdbttmImg1_Remove.TabIndex = 102
        Me.cmdbttmImg1_Remove.Text = "Remove"
        '
        'cmdbttmImg2_Remove
        '
        Me.cmdbttmImg2_Remove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdbttmImg2_Remove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdbttmImg2_Remove.Location = New System.Drawing.Point(320, 276)
        Me.cmdbttmImg2_Remove.Name = "cmdbttmImg2_Remove"
        Me.cmdbttmImg2_Remove.Size = New System.Drawing.Size(73, 21)
        Me.cmdbttmImg2_Remove.TabIndex = 101
        Me.cmdbttmImg2_Remove.Text = "Remove"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(320, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(87, 22)
        Me.Label17.TabIndex = 100
        Me.Label17.Text = "(295 * 100)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(448, 169)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 22)
        Me.Label15.TabIndex = 98
        Me.Label15.Text = "(424 * 72)"
        '
        'PictBx_ImgBttm
        '
        Me.PictBx_ImgBttm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_ImgBttm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_ImgBttm.Location = New System.Drawing.Point(16, 169)
        Me.PictBx_ImgBttm.Name = "PictBx_ImgBttm"
        Me.PictBx_ImgBttm.Size = New System.Drawing.Size(424, 72)
        Me.PictBx_ImgBttm.TabIndex = 91
        Me.PictBx_ImgBttm.TabStop = False
        '
        'PictBx_ProdImg
        '
        Me.PictBx_ProdImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_ProdImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_ProdImg.Location = New System.Drawing.Point(16, 40)
        Me.PictBx_ProdImg.Name = "PictBx_ProdImg"
        Me.PictBx_ProdImg.Size = New System.Drawing.Size(295, 100)
        Me.PictBx_ProdImg.TabIndex = 86
        Me.PictBx_ProdImg.TabStop = False
        '
        'lblSetProdImg
        '
        Me.lblSetProdImg.AutoSize = True
        Me.lblSetProdImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetProdImg.Location = New System.Drawing.Point(16, 17)
        Me.lblSetProdImg.Name = "lblSetProdImg"
        Me.lblSetProdImg.Size = New System.Drawing.Size(153, 22)
        Me.lblSetProdImg.TabIndex = 83
        Me.lblSetProdImg.Text = "# Set product image"
        '
        'lblProdImgBttm
        '
        Me.lblProdImgBttm.AutoSize = True
        Me.lblProdImgBttm.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdImgBttm.Location = New System.Drawing.Point(16, 147)
        Me.lblProdImgBttm.Name = "lblProdImgBttm"
        Me.lblProdImgBttm.Size = New System.Drawing.Size(221, 22)
        Me.lblProdImgBttm.TabIndex = 81
        Me.lblProdImgBttm.Text = "# Set product image bottom 1"
        '
        'lblLinkonthisImg
        '
        Me.lblLinkonthisImg.AutoSize = True
        Me.lblLinkonthisImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkonthisImg.Location = New System.Drawing.Point(440, 276)
        Me.lblLinkonthisImg.Name = "lblLinkonthisImg"
        Me.lblLinkonthisImg.Size = New System.Drawing.Size(176, 22)
        Me.lblLinkonthisImg.TabIndex = 84
        Me.lblLinkonthisImg.Text = "# Set link on this image"
        '
        'chkBx_ImgLink
        '
        Me.chkBx_ImgLink.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBx_ImgLink.Location = New System.Drawing.Point(416, 281)
        Me.chkBx_ImgLink.Name = "chkBx_ImgLink"
        Me.chkBx_ImgLink.Size = New System.Drawing.Size(16, 16)
        Me.chkBx_ImgLink.TabIndex = 98
        Me.chkBx_ImgLink.Text = "CheckBox1"
        '
        'PictBx_startupImg
        '
        Me.PictBx_startupImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_startupImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_startupImg.Location = New System.Drawing.Point(16, 273)
        Me.PictBx_startupImg.Name = "PictBx_startupImg"
        Me.PictBx_startupImg.Size = New System.Drawing.Size(295, 24)
        Me.PictBx_startupImg.TabIndex = 90
        Me.PictBx_startupImg.TabStop = False
        '
        'lblStartupImg
        '
        Me.lblStartupImg.AutoSize = True
        Me.lblStartupImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartupImg.Location = New System.Drawing.Point(16, 248)
        Me.lblStartupImg.Name = "lblStartupImg"
        Me.lblStartupImg.Size = New System.Drawing.Size(225, 22)
        Me.lblStartupImg.TabIndex = 80
        Me.lblStartupImg.Text = "# Set product  image bottom 2"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(320, 247)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 22)
        Me.Label14.TabIndex = 97
        Me.Label14.Text = "(295 * 20)"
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 680)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(832, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 72
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(832, 72)
        Me.PnlTop.TabIndex = 73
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(832, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(832, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(832, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.Label17)
        Me.PnlMain.Controls.Add(Me.lblSetProdImg)
        Me.PnlMain.Controls.Add(Me.PictBx_ProdImg)
        Me.PnlMain.Controls.Add(Me.cmdbttmImg1_Remove)
        Me.PnlMain.Controls.Add(Me.lblProdImgBttm)
        Me.PnlMain.Controls.Add(Me.PictBx_ImgBttm)
        Me.PnlMain.Controls.Add(Me.Label15)
        Me.PnlMain.Controls.Add(Me.cmdbttmImg2_Remove)
        Me.PnlMain.Controls.Add(Me.lblLinkonthisImg)
        Me.PnlMain.Controls.Add(Me.Label14)
        Me.PnlMain.Controls.Add(Me.lblStartupImg)
        Me.PnlMain.Controls.Add(Me.PictBx_startupImg)
        Me.PnlMain.Controls.Add(Me.chkBx_ImgLink)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(832, 608)
        Me.PnlMain.TabIndex = 74
        '
        'frmDC_HomePage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(832, 728)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_HomePage"
        Me.Text = "frmDC_HomePage"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
