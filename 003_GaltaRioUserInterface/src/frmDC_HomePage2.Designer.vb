Partial Class frmDC_HomePage2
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

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As RTLPanel
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents lbl_Disp_Forecolor_opt3 As System.Windows.Forms.Label
    Friend WithEvents PictureBx_Data As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBx_Area As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Indicator As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents lblFontColorOpt3 As System.Windows.Forms.Label
    Friend WithEvents PictureBx_Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBx_Time As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_dispSplashBgCol_top As System.Windows.Forms.Label
    Friend WithEvents lbl_dispSplashBgCol_Bttm As System.Windows.Forms.Label
    Friend WithEvents lbl_dispOptFontCol As System.Windows.Forms.Label
    Friend WithEvents lbl_dispHederFontCol As System.Windows.Forms.Label
    Friend WithEvents lblHeaderOpt_fontcol As System.Windows.Forms.Label
    Friend WithEvents lblOpt_fontcol As System.Windows.Forms.Label
    Friend WithEvents lblSplashBgCol_Bttm As System.Windows.Forms.Label
    Friend WithEvents lblSplashBgCol_top As System.Windows.Forms.Label
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnl1 As RTLPanel
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents lblSize As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New RTLPanel
        Me.pnlMain = New RTLPanel
        Me.pnl1 = New RTLPanel
        Me.lbl_dispHederFontCol = New System.Windows.Forms.Label
        Me.lblHeaderOpt_fontcol = New System.Windows.Forms.Label
        Me.lbl_dispSplashBgCol_top = New System.Windows.Forms.Label
        Me.lblOpt_fontcol = New System.Windows.Forms.Label
        Me.lbl_dispOptFontCol = New System.Windows.Forms.Label
        Me.lblSplashBgCol_Bttm = New System.Windows.Forms.Label
        Me.lblSplashBgCol_top = New System.Windows.Forms.Label
        Me.lbl_dispSplashBgCol_Bttm = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.Panel1 = New RTLPanel
        Me.PictureBx_Indicator = New System.Windows.Forms.PictureBox
        Me.PictureBx_Time = New System.Windows.Forms.PictureBox
        Me.PictureBx_Data = New System.Windows.Forms.PictureBox
        Me.PictureBx_Area = New System.Windows.Forms.PictureBox
        Me.lbl_Indicator = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblArea = New System.Windows.Forms.Label
        Me.lblData = New System.Windows.Forms.Label
        Me.lblFontColorOpt3 = New System.Windows.Forms.Label
        Me.lbl_Disp_Forecolor_opt3 = New System.Windows.Forms.Label
        Me.PnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBx_Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBx_Time, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBx_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBx_Area, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 512)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(752, 48)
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
        Me.PnlTop.Size = New System.Drawing.Size(752, 72)
        Me.PnlTop.TabIndex = 73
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(752, 45)
        Me.DI5_ToolBar1.TabIndex = 52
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(752, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(752, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.pnl1)
        Me.pnlMain.Controls.Add(Me.lblSize)
        Me.pnlMain.Controls.Add(Me.Panel1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(752, 440)
        Me.pnlMain.TabIndex = 74
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.lbl_dispHederFontCol)
        Me.pnl1.Controls.Add(Me.lblHeaderOpt_fontcol)
        Me.pnl1.Controls.Add(Me.lbl_dispSplashBgCol_top)
        Me.pnl1.Controls.Add(Me.lblOpt_fontcol)
        Me.pnl1.Controls.Add(Me.lbl_dispOptFontCol)
        Me.pnl1.Controls.Add(Me.lblSplashBgCol_Bttm)
        Me.pnl1.Controls.Add(Me.lblSplashBgCol_top)
        Me.pnl1.Controls.Add(Me.lbl_dispSplashBgCol_Bttm)
        Me.pnl1.Location = New System.Drawing.Point(16, 16)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(664, 109)
        Me.pnl1.TabIndex = 104
        '
        'lbl_dispHederFontCol
        '
        Me.lbl_dispHederFontCol.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_dispHederFontCol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_dispHederFontCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_dispHederFontCol.Location = New System.Drawing.Point(16, 35)
        Me.lbl_dispHederFontCol.Name = "lbl_dispHederFontCol"
        Me.lbl_dispHederFontCol.Size = New System.Drawing.Size(80, 16)
        Me.lbl_dispHederFontCol.TabIndex = 80
        '
        'lblHeaderOpt_fontcol
        '
        Me.lblHeaderOpt_fontcol.AutoSize = True
        Me.lblHeaderOpt_fontcol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderOpt_fontcol.Location = New System.Drawing.Point(16, 13)
        Me.lblHeaderOpt_fontcol.Name = "lblHeaderOpt_fontcol"
        Me.lblHeaderOpt_fontcol.Size = New System.Drawing.Size(153, 13)
        Me.lblHeaderOpt_fontcol.TabIndex = 79
        Me.lblHeaderOpt_fontcol.Text = "#Set options  header font color"
        '
        'lbl_dispSplashBgCol_top
        '
        Me.lbl_dispSplashBgCol_top.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_dispSplashBgCol_top.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_dispSplashBgCol_top.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_dispSplashBgCol_top.Location = New System.Drawing.Point(16, 79)
        Me.lbl_dispSplashBgCol_top.Name = "lbl_dispSplashBgCol_top"
        Me.lbl_dispSplashBgCol_top.Size = New System.Drawing.Size(80, 16)
        Me.lbl_dispSplashBgCol_top.TabIndex = 83
        '
        'lblOpt_fontcol
        '
        Me.lblOpt_fontcol.AutoSize = True
        Me.lblOpt_fontcol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpt_fontcol.Location = New System.Drawing.Point(341, 13)
        Me.lblOpt_fontcol.Name = "lblOpt_fontcol"
        Me.lblOpt_fontcol.Size = New System.Drawing.Size(117, 13)
        Me.lblOpt_fontcol.TabIndex = 78
        Me.lblOpt_fontcol.Text = "# Set options font color"
        '
        'lbl_dispOptFontCol
        '
        Me.lbl_dispOptFontCol.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_dispOptFontCol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_dispOptFontCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_dispOptFontCol.Location = New System.Drawing.Point(341, 35)
        Me.lbl_dispOptFontCol.Name = "lbl_dispOptFontCol"
        Me.lbl_dispOptFontCol.Size = New System.Drawing.Size(80, 16)
        Me.lbl_dispOptFontCol.TabIndex = 81
        '
        'lblSplashBgCol_Bttm
        '
        Me.lblSplashBgCol_Bttm.AutoSize = True
        Me.lblSplashBgCol_Bttm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSplashBgCol_Bttm.Location = New System.Drawing.Point(341, 57)
        Me.lblSplashBgCol_Bttm.Name = "lblSplashBgCol_Bttm"
        Me.lblSplashBgCol_Bttm.Size = New System.Drawing.Size(194, 13)
        Me.lblSplashBgCol_Bttm.TabIndex = 77
        Me.lblSplashBgCol_Bttm.Text = "# Set splash background color - Bottom"
        '
        'lblSplashBgCol_top
        '
        Me.lblSplashBgCol_top.AutoSize = True
        Me.lblSplashBgCol_top.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSplashBgCol_top.Location = New System.Drawing.Point(16, 57)
        Me.lblSplashBgCol_top.Name = "lblSplashBgCol_top"
        Me.lblSplashBgCol_top.Size = New System.Drawing.Size(180, 13)
        Me.lblSplashBgCol_top.TabIndex = 76
        Me.lblSplashBgCol_top.Text = "# Set splash background color - Top"
        '
        'lbl_dispSplashBgCol_Bttm
        '
        Me.lbl_dispSplashBgCol_Bttm.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_dispSplashBgCol_Bttm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_dispSplashBgCol_Bttm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_dispSplashBgCol_Bttm.Location = New System.Drawing.Point(341, 79)
        Me.lbl_dispSplashBgCol_Bttm.Name = "lbl_dispSplashBgCol_Bttm"
        Me.lbl_dispSplashBgCol_Bttm.Size = New System.Drawing.Size(80, 16)
        Me.lbl_dispSplashBgCol_Bttm.TabIndex = 82
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(32, 128)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(44, 13)
        Me.lblSize.TabIndex = 93
        Me.lblSize.Text = "49 X 49"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBx_Indicator)
        Me.Panel1.Controls.Add(Me.PictureBx_Time)
        Me.Panel1.Controls.Add(Me.PictureBx_Data)
        Me.Panel1.Controls.Add(Me.PictureBx_Area)
        Me.Panel1.Controls.Add(Me.lbl_Indicator)
        Me.Panel1.Controls.Add(Me.lblTime)
        Me.Panel1.Controls.Add(Me.lblArea)
        Me.Panel1.Controls.Add(Me.lblData)
        Me.Panel1.Controls.Add(Me.lblFontColorOpt3)
        Me.Panel1.Controls.Add(Me.lbl_Disp_Forecolor_opt3)
        Me.Panel1.Location = New System.Drawing.Point(16, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(664, 135)
        Me.Panel1.TabIndex = 105
        '
        'PictureBx_Indicator
        '
        Me.PictureBx_Indicator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBx_Indicator.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBx_Indicator.Location = New System.Drawing.Point(16, 40)
        Me.PictureBx_Indicator.Name = "PictureBx_Indicator"
        Me.PictureBx_Indicator.Size = New System.Drawing.Size(49, 49)
        Me.PictureBx_Indicator.TabIndex = 87
        Me.PictureBx_Indicator.TabStop = False
        '
        'PictureBx_Time
        '
        Me.PictureBx_Time.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBx_Time.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBx_Time.Location = New System.Drawing.Point(176, 40)
        Me.PictureBx_Time.Name = "PictureBx_Time"
        Me.PictureBx_Time.Size = New System.Drawing.Size(49, 49)
        Me.PictureBx_Time.TabIndex = 89
        Me.PictureBx_Time.TabStop = False
        '
        'PictureBx_Data
        '
        Me.PictureBx_Data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBx_Data.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBx_Data.Location = New System.Drawing.Point(503, 40)
        Me.PictureBx_Data.Name = "PictureBx_Data"
        Me.PictureBx_Data.Size = New System.Drawing.Size(49, 49)
        Me.PictureBx_Data.TabIndex = 91
        Me.PictureBx_Data.TabStop = False
        '
        'PictureBx_Area
        '
        Me.PictureBx_Area.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBx_Area.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBx_Area.Location = New System.Drawing.Point(343, 40)
        Me.PictureBx_Area.Name = "PictureBx_Area"
        Me.PictureBx_Area.Size = New System.Drawing.Size(49, 49)
        Me.PictureBx_Area.TabIndex = 90
        Me.PictureBx_Area.TabStop = False
        '
        'lbl_Indicator
        '
        Me.lbl_Indicator.AutoSize = True
        Me.lbl_Indicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Indicator.Location = New System.Drawing.Point(16, 16)
        Me.lbl_Indicator.Name = "lbl_Indicator"
        Me.lbl_Indicator.Size = New System.Drawing.Size(61, 13)
        Me.lbl_Indicator.TabIndex = 75
        Me.lbl_Indicator.Text = "# Indicator "
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(176, 16)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(40, 13)
        Me.lblTime.TabIndex = 74
        Me.lblTime.Text = "# Time"
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArea.Location = New System.Drawing.Point(343, 16)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(39, 13)
        Me.lblArea.TabIndex = 73
        Me.lblArea.Text = "# Area"
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.Location = New System.Drawing.Point(503, 16)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(40, 13)
        Me.lblData.TabIndex = 72
        Me.lblData.Text = "# Data"
        '
        'lblFontColorOpt3
        '
        Me.lblFontColorOpt3.AutoSize = True
        Me.lblFontColorOpt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFontColorOpt3.Location = New System.Drawing.Point(16, 91)
        Me.lblFontColorOpt3.Name = "lblFontColorOpt3"
        Me.lblFontColorOpt3.Size = New System.Drawing.Size(165, 13)
        Me.lblFontColorOpt3.TabIndex = 85
        Me.lblFontColorOpt3.Text = "# Set font color for above options"
        '
        'lbl_Disp_Forecolor_opt3
        '
        Me.lbl_Disp_Forecolor_opt3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lbl_Disp_Forecolor_opt3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Disp_Forecolor_opt3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_Disp_Forecolor_opt3.Location = New System.Drawing.Point(16, 113)
        Me.lbl_Disp_Forecolor_opt3.Name = "lbl_Disp_Forecolor_opt3"
        Me.lbl_Disp_Forecolor_opt3.Size = New System.Drawing.Size(80, 14)
        Me.lbl_Disp_Forecolor_opt3.TabIndex = 92
        '
        'frmDC_HomePage2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 560)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_HomePage2"
        Me.Text = "frmDC_HomePage2"
        Me.PnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBx_Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBx_Time, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBx_Data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBx_Area, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
