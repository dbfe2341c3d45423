Partial Public Class frmDC_ProductInfo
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblProductVer As System.Windows.Forms.Label
    Friend WithEvents txtProductVer As System.Windows.Forms.TextBox
    Friend WithEvents lblProductICon As System.Windows.Forms.Label
    Friend WithEvents lblProductShrtICon As System.Windows.Forms.Label
    Friend WithEvents PictBx_ProductIcon As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_ProdShrtIcon As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PictBx_HomeBGImg As System.Windows.Forms.PictureBox
    Friend WithEvents chkBx_BGImg As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_HomeBGColor As System.Windows.Forms.Label
    Friend WithEvents lblSetBGColor As System.Windows.Forms.Label
    Friend WithEvents lblSetBGImg As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PictBx_ProdBannerImg As System.Windows.Forms.PictureBox
    Friend WithEvents lblProdBannerImg As System.Windows.Forms.Label
    Friend WithEvents txtProductName As System.Windows.Forms.TextBox
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents chkClassicVewAval As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label16 = New System.Windows.Forms.Label
        Me.PictBx_ProdBannerImg = New System.Windows.Forms.PictureBox
        Me.lblProdBannerImg = New System.Windows.Forms.Label
        Me.chkBx_BGImg = New System.Windows.Forms.CheckBox
        Me.lbl_HomeBGColor = New System.Windows.Forms.Label
        Me.lblSetBGColor = New System.Windows.Forms.Label
        Me.lblSetBGImg = New System.Windows.Forms.Label
        Me.PictBx_HomeBGImg = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictBx_ProdShrtIcon = New System.Windows.Forms.PictureBox
        Me.PictBx_ProductIcon = New System.Windows.Forms.PictureBox
        Me.lblProductShrtICon = New System.Windows.Forms.Label
        Me.lblProductICon = New System.Windows.Forms.Label
        Me.lblProductVer = New System.Windows.Forms.Label
        Me.txtProductVer = New System.Windows.Forms.TextBox
        Me.lblProductName = New System.Windows.Forms.Label
        Me.txtProductName = New System.Windows.Forms.TextBox
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.chkClassicVewAval = New System.Windows.Forms.CheckBox
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(149, 427)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 22)
        Me.Label16.TabIndex = 115
        Me.Label16.Text = "(124 * 29)"
        '
        'PictBx_ProdBannerImg
        '
        Me.PictBx_ProdBannerImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_ProdBannerImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_ProdBannerImg.Location = New System.Drawing.Point(15, 426)
        Me.PictBx_ProdBannerImg.Name = "PictBx_ProdBannerImg"
        Me.PictBx_ProdBannerImg.Size = New System.Drawing.Size(124, 29)
        Me.PictBx_ProdBannerImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_ProdBannerImg.TabIndex = 114
        Me.PictBx_ProdBannerImg.TabStop = False
        '
        'lblProdBannerImg
        '
        Me.lblProdBannerImg.AutoSize = True
        Me.lblProdBannerImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdBannerImg.Location = New System.Drawing.Point(15, 404)
        Me.lblProdBannerImg.Name = "lblProdBannerImg"
        Me.lblProdBannerImg.Size = New System.Drawing.Size(181, 22)
        Me.lblProdBannerImg.TabIndex = 113
        Me.lblProdBannerImg.Text = "# Product banner image"
        '
        'chkBx_BGImg
        '
        Me.chkBx_BGImg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBx_BGImg.Location = New System.Drawing.Point(15, 275)
        Me.chkBx_BGImg.Name = "chkBx_BGImg"
        Me.chkBx_BGImg.Size = New System.Drawing.Size(16, 16)
        Me.chkBx_BGImg.TabIndex = 112
        Me.chkBx_BGImg.Text = "CheckBox1"
        '
        'lbl_HomeBGColor
        '
        Me.lbl_HomeBGColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_HomeBGColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_HomeBGColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_HomeBGColor.Location = New System.Drawing.Point(15, 250)
        Me.lbl_HomeBGColor.Name = "lbl_HomeBGColor"
        Me.lbl_HomeBGColor.Size = New System.Drawing.Size(80, 16)
        Me.lbl_HomeBGColor.TabIndex = 111
        '
        'lblSetBGColor
        '
        Me.lblSetBGColor.AutoSize = True
        Me.lblSetBGColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetBGColor.Location = New System.Drawing.Point(15, 227)
        Me.lblSetBGColor.Name = "lblSetBGColor"
        Me.lblSetBGColor.Size = New System.Drawing.Size(271, 22)
        Me.lblSetBGColor.TabIndex = 110
        Me.lblSetBGColor.Text = "# Set Home Page Background Color"
        '
        'lblSetBGImg
        '
        Me.lblSetBGImg.AutoSize = True
        Me.lblSetBGImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetBGImg.Location = New System.Drawing.Point(48, 273)
        Me.lblSetBGImg.Name = "lblSetBGImg"
        Me.lblSetBGImg.Size = New System.Drawing.Size(278, 22)
        Me.lblSetBGImg.TabIndex = 109
        Me.lblSetBGImg.Text = "# Set Home Page Background Image"
        '
        'PictBx_HomeBGImg
        '
        Me.PictBx_HomeBGImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_HomeBGImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_HomeBGImg.Location = New System.Drawing.Point(15, 296)
        Me.PictBx_HomeBGImg.Name = "PictBx_HomeBGImg"
        Me.PictBx_HomeBGImg.Size = New System.Drawing.Size(295, 100)
        Me.PictBx_HomeBGImg.TabIndex = 105
        Me.PictBx_HomeBGImg.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(58, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 22)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "(32*32)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(42, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 16)
        Me.Label1.TabIndex = 78
        Me.Label1.Text = "(16*16)"
        '
        'PictBx_ProdShrtIcon
        '
        Me.PictBx_ProdShrtIcon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_ProdShrtIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_ProdShrtIcon.Location = New System.Drawing.Point(15, 190)
        Me.PictBx_ProdShrtIcon.Name = "PictBx_ProdShrtIcon"
        Me.PictBx_ProdShrtIcon.Size = New System.Drawing.Size(32, 32)
        Me.PictBx_ProdShrtIcon.TabIndex = 77
        Me.PictBx_ProdShrtIcon.TabStop = False
        '
        'PictBx_ProductIcon
        '
        Me.PictBx_ProductIcon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictBx_ProductIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_ProductIcon.Location = New System.Drawing.Point(15, 146)
        Me.PictBx_ProductIcon.Name = "PictBx_ProductIcon"
        Me.PictBx_ProductIcon.Size = New System.Drawing.Size(16, 16)
        Me.PictBx_ProductIcon.TabIndex = 76
        Me.PictBx_ProductIcon.TabStop = False
        '
        'lblProductShrtICon
        '
        Me.lblProductShrtICon.AutoSize = True
        Me.lblProductShrtICon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductShrtICon.Location = New System.Drawing.Point(15, 167)
        Me.lblProductShrtICon.Name = "lblProductShrtICon"
        Me.lblProductShrtICon.Size = New System.Drawing.Size(174, 22)
        Me.lblProductShrtICon.TabIndex = 75
        Me.lblProductShrtICon.Text = "# Product shortcut icon"
        '
        'lblProductICon
        '
        Me.lblProductICon.AutoSize = True
        Me.lblProductICon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductICon.Location = New System.Drawing.Point(15, 123)
        Me.lblProductICon.Name = "lblProductICon"
        Me.lblProductICon.Size = New System.Drawing.Size(111, 22)
        Me.lblProductICon.TabIndex = 74
        Me.lblProductICon.Text = "# Product icon"
        '
        'lblProductVer
        '
        Me.lblProductVer.AutoSize = True
        Me.lblProductVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductVer.Location = New System.Drawing.Point(15, 69)
        Me.lblProductVer.Name = "lblProductVer"
        Me.lblProductVer.Size = New System.Drawing.Size(137, 22)
        Me.lblProductVer.TabIndex = 73
        Me.lblProductVer.Text = "# Product Version"
        '
        'txtProductVer
        '
        Me.txtProductVer.Location = New System.Drawing.Point(15, 91)
        Me.txtProductVer.Name = "txtProductVer"
        Me.txtProductVer.Size = New System.Drawing.Size(400, 20)
        Me.txtProductVer.TabIndex = 72
        Me.txtProductVer.Text = ""
        '
        'lblProductName
        '
        Me.lblProductName.AutoSize = True
        Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductName.Location = New System.Drawing.Point(15, 15)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(124, 22)
        Me.lblProductName.TabIndex = 71
        Me.lblProductName.Text = "# Product Name"
        '
        'txtProductName
        '
        Me.txtProductName.Location = New System.Drawing.Point(15, 39)
        Me.txtProductName.Name = "txtProductName"
        Me.txtProductName.Size = New System.Drawing.Size(400, 20)
        Me.txtProductName.TabIndex = 70
        Me.txtProductName.Text = ""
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 576)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(728, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 70
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(728, 72)
        Me.PnlTop.TabIndex = 71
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(728, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(728, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(728, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.chkClassicVewAval)
        Me.PnlMain.Controls.Add(Me.txtProductName)
        Me.PnlMain.Controls.Add(Me.PictBx_ProductIcon)
        Me.PnlMain.Controls.Add(Me.lblProductICon)
        Me.PnlMain.Controls.Add(Me.lblProductVer)
        Me.PnlMain.Controls.Add(Me.txtProductVer)
        Me.PnlMain.Controls.Add(Me.Label1)
        Me.PnlMain.Controls.Add(Me.lblProductName)
        Me.PnlMain.Controls.Add(Me.lbl_HomeBGColor)
        Me.PnlMain.Controls.Add(Me.lblProductShrtICon)
        Me.PnlMain.Controls.Add(Me.lblSetBGColor)
        Me.PnlMain.Controls.Add(Me.Label2)
        Me.PnlMain.Controls.Add(Me.PictBx_ProdShrtIcon)
        Me.PnlMain.Controls.Add(Me.lblSetBGImg)
        Me.PnlMain.Controls.Add(Me.chkBx_BGImg)
        Me.PnlMain.Controls.Add(Me.PictBx_HomeBGImg)
        Me.PnlMain.Controls.Add(Me.Label16)
        Me.PnlMain.Controls.Add(Me.lblProdBannerImg)
        Me.PnlMain.Controls.Add(Me.PictBx_ProdBannerImg)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(728, 504)
        Me.PnlMain.TabIndex = 74
        '
        'chkClassicVewAval
        '
        Me.chkClassicVewAval.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkClassicVewAval.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassicVewAval.Location = New System.Drawing.Point(15, 465)
        Me.chkClassicVewAval.Name = "chkClassicVewAval"
        Me.chkClassicVewAval.Size = New System.Drawing.Size(664, 16)
        Me.chkClassicVewAval.TabIndex = 116
        Me.chkClassicVewAval.Text = "# Classic view available"
        '
        'frmDC_ProductInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 624)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_ProductInfo"
        Me.Text = "frmDC_ProductInfo"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
