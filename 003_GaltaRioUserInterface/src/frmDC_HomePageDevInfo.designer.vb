Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDC_HomePageDevInfo
    Inherits GaltaRio.UserInterface.RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PictBx_LeftImg As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_RightImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBttmImg As System.Windows.Forms.Label
    Friend WithEvents lblTopImg As System.Windows.Forms.Label
    Friend WithEvents lblLeftImg As System.Windows.Forms.Label
    Friend WithEvents lblRightImg As System.Windows.Forms.Label
    Friend WithEvents PictBx_Top As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_BttmImg As System.Windows.Forms.PictureBox
    Friend WithEvents PictBx_ProdImg As System.Windows.Forms.PictureBox
    Friend WithEvents lblSetProdImg As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents txtProdImg As System.Windows.Forms.TextBox
    Friend WithEvents cmdProdImg As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnl As GaltaRio.Lib.DI_LibRTL.RTLPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblSetProdImg = New System.Windows.Forms.Label
        Me.PictBx_ProdImg = New System.Windows.Forms.PictureBox
        Me.lblRightImg = New System.Windows.Forms.Label
        Me.lblLeftImg = New System.Windows.Forms.Label
        Me.lblTopImg = New System.Windows.Forms.Label
        Me.lblBttmImg = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.PictBx_Top = New System.Windows.Forms.PictureBox
        Me.PictBx_BttmImg = New System.Windows.Forms.PictureBox
        Me.PictBx_RightImg = New System.Windows.Forms.PictureBox
        Me.PictBx_LeftImg = New System.Windows.Forms.PictureBox
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnl = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdProdImg = New System.Windows.Forms.Button
        Me.txtProdImg = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(440, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.TabIndex = 109
        Me.Label4.Text = "(287 * 323)"
        '
        'lblSetProdImg
        '
        Me.lblSetProdImg.AutoSize = True
        Me.lblSetProdImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetProdImg.Location = New System.Drawing.Point(8, 8)
        Me.lblSetProdImg.Name = "lblSetProdImg"
        Me.lblSetProdImg.Size = New System.Drawing.Size(105, 16)
        Me.lblSetProdImg.TabIndex = 108
        Me.lblSetProdImg.Text = "# Set product image"
        '
        'PictBx_ProdImg
        '
        Me.PictBx_ProdImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_ProdImg.Location = New System.Drawing.Point(96, 48)
        Me.PictBx_ProdImg.Name = "PictBx_ProdImg"
        Me.PictBx_ProdImg.Size = New System.Drawing.Size(287, 323)
        Me.PictBx_ProdImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictBx_ProdImg.TabIndex = 107
        Me.PictBx_ProdImg.TabStop = False
        '
        'lblRightImg
        '
        Me.lblRightImg.AutoSize = True
        Me.lblRightImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRightImg.Location = New System.Drawing.Point(682, 200)
        Me.lblRightImg.Name = "lblRightImg"
        Me.lblRightImg.Size = New System.Drawing.Size(40, 16)
        Me.lblRightImg.TabIndex = 106
        Me.lblRightImg.Text = "# Right"
        '
        'lblLeftImg
        '
        Me.lblLeftImg.AutoSize = True
        Me.lblLeftImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeftImg.Location = New System.Drawing.Point(8, 200)
        Me.lblLeftImg.Name = "lblLeftImg"
        Me.lblLeftImg.Size = New System.Drawing.Size(32, 16)
        Me.lblLeftImg.TabIndex = 105
        Me.lblLeftImg.Text = "# Left"
        '
        'lblTopImg
        '
        Me.lblTopImg.AutoSize = True
        Me.lblTopImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopImg.Location = New System.Drawing.Point(357, 6)
        Me.lblTopImg.Name = "lblTopImg"
        Me.lblTopImg.Size = New System.Drawing.Size(30, 16)
        Me.lblTopImg.TabIndex = 104
        Me.lblTopImg.Text = "#Top"
        '
        'lblBttmImg
        '
        Me.lblBttmImg.AutoSize = True
        Me.lblBttmImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBttmImg.Location = New System.Drawing.Point(357, 412)
        Me.lblBttmImg.Name = "lblBttmImg"
        Me.lblBttmImg.Size = New System.Drawing.Size(49, 16)
        Me.lblBttmImg.TabIndex = 103
        Me.lblBttmImg.Text = "# Bottom"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(682, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 16)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "(28 * 373)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(281, 412)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 16)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "(551 * 27)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "(27 * 373)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(281, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 16)
        Me.Label15.TabIndex = 99
        Me.Label15.Text = "(551 * 23)"
        '
        'PictBx_Top
        '
        Me.PictBx_Top.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_Top.Location = New System.Drawing.Point(92, 31)
        Me.PictBx_Top.Name = "PictBx_Top"
        Me.PictBx_Top.Size = New System.Drawing.Size(551, 23)
        Me.PictBx_Top.TabIndex = 3
        Me.PictBx_Top.TabStop = False
        '
        'PictBx_BttmImg
        '
        Me.PictBx_BttmImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_BttmImg.Location = New System.Drawing.Point(93, 378)
        Me.PictBx_BttmImg.Name = "PictBx_BttmImg"
        Me.PictBx_BttmImg.Size = New System.Drawing.Size(551, 27)
        Me.PictBx_BttmImg.TabIndex = 2
        Me.PictBx_BttmImg.TabStop = False
        '
        'PictBx_RightImg
        '
        Me.PictBx_RightImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_RightImg.Location = New System.Drawing.Point(641, 32)
        Me.PictBx_RightImg.Name = "PictBx_RightImg"
        Me.PictBx_RightImg.Size = New System.Drawing.Size(28, 373)
        Me.PictBx_RightImg.TabIndex = 1
        Me.PictBx_RightImg.TabStop = False
        '
        'PictBx_LeftImg
        '
        Me.PictBx_LeftImg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictBx_LeftImg.Location = New System.Drawing.Point(65, 32)
        Me.PictBx_LeftImg.Name = "PictBx_LeftImg"
        Me.PictBx_LeftImg.Size = New System.Drawing.Size(27, 373)
        Me.PictBx_LeftImg.TabIndex = 0
        Me.PictBx_LeftImg.TabStop = False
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 696)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(824, 48)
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
        Me.PnlTop.Size = New System.Drawing.Size(824, 72)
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(824, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(824, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(824, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.pnl)
        Me.PnlMain.Controls.Add(Me.Label1)
        Me.PnlMain.Controls.Add(Me.PictBx_LeftImg)
        Me.PnlMain.Controls.Add(Me.lblLeftImg)
        Me.PnlMain.Controls.Add(Me.Label15)
        Me.PnlMain.Controls.Add(Me.PictBx_Top)
        Me.PnlMain.Controls.Add(Me.PictBx_RightImg)
        Me.PnlMain.Controls.Add(Me.lblRightImg)
        Me.PnlMain.Controls.Add(Me.lblTopImg)
        Me.PnlMain.Controls.Add(Me.Label3)
        Me.PnlMain.Controls.Add(Me.Label2)
        Me.PnlMain.Controls.Add(Me.PictBx_BttmImg)
        Me.PnlMain.Controls.Add(Me.lblBttmImg)
        Me.PnlMain.Controls.Add(Me.PictBx_ProdImg)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(824, 624)
        Me.PnlMain.TabIndex = 74
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.cmdProdImg)
        Me.pnl.Controls.Add(Me.Label4)
        Me.pnl.Controls.Add(Me.lblSetProdImg)
        Me.pnl.Controls.Add(Me.txtProdImg)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl.Location = New System.Drawing.Point(0, 560)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(824, 64)
        Me.pnl.TabIndex = 112
        '
        'cmdProdImg
        '
        Me.cmdProdImg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProdImg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdProdImg.Location = New System.Drawing.Point(408, 32)
        Me.cmdProdImg.Name = "cmdProdImg"
        Me.cmdProdImg.Size = New System.Drawing.Size(25, 21)
        Me.cmdProdImg.TabIndex = 110
        Me.cmdProdImg.Text = "..."
        '
        'txtProdImg
        '
        Me.txtProdImg.Location = New System.Drawing.Point(8, 32)
        Me.txtProdImg.Name = "txtProdImg"
        Me.txtProdImg.Size = New System.Drawing.Size(400, 20)
        Me.txtProdImg.TabIndex = 111
        Me.txtProdImg.Text = ""
        '
        'frmDC_HomePageDevInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(824, 744)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_HomePageDevInfo"
        Me.Text = "frmDC_HomePageDevInfo"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.pnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
