<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDG_NewGallery
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents lblGallery As System.Windows.Forms.Label
    Friend WithEvents cmdsrc As System.Windows.Forms.Button
    Friend WithEvents lblDestination As System.Windows.Forms.Label
    Friend WithEvents cmdDestination As System.Windows.Forms.Button
    Friend WithEvents txtSrc As System.Windows.Forms.TextBox
    Friend WithEvents txtDestination As System.Windows.Forms.TextBox
    Friend WithEvents txt_title As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txt_Logo As System.Windows.Forms.TextBox
    Friend WithEvents lblLogo As System.Windows.Forms.Label
    Friend WithEvents cmdLogo As System.Windows.Forms.Button
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As RTLPanel
    Friend WithEvents pnlmain As RTLPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.txt_Logo = New System.Windows.Forms.TextBox
        Me.lblLogo = New System.Windows.Forms.Label
        Me.cmdLogo = New System.Windows.Forms.Button
        Me.txt_title = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtDestination = New System.Windows.Forms.TextBox
        Me.txtSrc = New System.Windows.Forms.TextBox
        Me.lblDestination = New System.Windows.Forms.Label
        Me.cmdDestination = New System.Windows.Forms.Button
        Me.lblGallery = New System.Windows.Forms.Label
        Me.cmdsrc = New System.Windows.Forms.Button
        Me.PnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New RTLPanel
        Me.pnlmain = New RTLPanel
        Me.PnlTop.SuspendLayout()
        Me.pnlmain.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(632, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 71
        '
        'txt_Logo
        '
        Me.txt_Logo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Logo.Location = New System.Drawing.Point(16, 86)
        Me.txt_Logo.Name = "txt_Logo"
        Me.txt_Logo.Size = New System.Drawing.Size(576, 20)
        Me.txt_Logo.TabIndex = 80
        '
        'lblLogo
        '
        Me.lblLogo.AutoSize = True
        Me.lblLogo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblLogo.Location = New System.Drawing.Point(16, 64)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(57, 13)
        Me.lblLogo.TabIndex = 78
        Me.lblLogo.Text = "#Logo File"
        '
        'cmdLogo
        '
        Me.cmdLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLogo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLogo.Location = New System.Drawing.Point(595, 85)
        Me.cmdLogo.Name = "cmdLogo"
        Me.cmdLogo.Size = New System.Drawing.Size(25, 21)
        Me.cmdLogo.TabIndex = 79
        Me.cmdLogo.Text = "..."
        Me.cmdLogo.UseVisualStyleBackColor = False
        '
        'txt_title
        '
        Me.txt_title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_title.Location = New System.Drawing.Point(16, 38)
        Me.txt_title.Name = "txt_title"
        Me.txt_title.Size = New System.Drawing.Size(576, 20)
        Me.txt_title.TabIndex = 77
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTitle.Location = New System.Drawing.Point(16, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(34, 13)
        Me.lblTitle.TabIndex = 76
        Me.lblTitle.Text = "#Title"
        '
        'txtDestination
        '
        Me.txtDestination.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDestination.Location = New System.Drawing.Point(16, 182)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(576, 20)
        Me.txtDestination.TabIndex = 75
        '
        'txtSrc
        '
        Me.txtSrc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSrc.Location = New System.Drawing.Point(16, 134)
        Me.txtSrc.Name = "txtSrc"
        Me.txtSrc.Size = New System.Drawing.Size(576, 20)
        Me.txtSrc.TabIndex = 74
        '
        'lblDestination
        '
        Me.lblDestination.AutoSize = True
        Me.lblDestination.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDestination.Location = New System.Drawing.Point(16, 160)
        Me.lblDestination.Name = "lblDestination"
        Me.lblDestination.Size = New System.Drawing.Size(60, 13)
        Me.lblDestination.TabIndex = 70
        Me.lblDestination.Text = "Destination"
        '
        'cmdDestination
        '
        Me.cmdDestination.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDestination.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDestination.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDestination.Location = New System.Drawing.Point(595, 181)
        Me.cmdDestination.Name = "cmdDestination"
        Me.cmdDestination.Size = New System.Drawing.Size(25, 21)
        Me.cmdDestination.TabIndex = 72
        Me.cmdDestination.Text = "..."
        Me.cmdDestination.UseVisualStyleBackColor = False
        '
        'lblGallery
        '
        Me.lblGallery.AutoSize = True
        Me.lblGallery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGallery.Location = New System.Drawing.Point(16, 112)
        Me.lblGallery.Name = "lblGallery"
        Me.lblGallery.Size = New System.Drawing.Size(71, 13)
        Me.lblGallery.TabIndex = 67
        Me.lblGallery.Text = "Gallery Folder"
        '
        'cmdsrc
        '
        Me.cmdsrc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdsrc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdsrc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdsrc.Location = New System.Drawing.Point(595, 133)
        Me.cmdsrc.Name = "cmdsrc"
        Me.cmdsrc.Size = New System.Drawing.Size(25, 21)
        Me.cmdsrc.TabIndex = 69
        Me.cmdsrc.Text = "..."
        Me.cmdsrc.UseVisualStyleBackColor = False
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(632, 72)
        Me.PnlTop.TabIndex = 74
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(632, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(632, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(632, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'pnlmain
        '
        Me.pnlmain.BackColor = System.Drawing.Color.White
        Me.pnlmain.Controls.Add(Me.txtSrc)
        Me.pnlmain.Controls.Add(Me.lblTitle)
        Me.pnlmain.Controls.Add(Me.lblDestination)
        Me.pnlmain.Controls.Add(Me.cmdDestination)
        Me.pnlmain.Controls.Add(Me.lblGallery)
        Me.pnlmain.Controls.Add(Me.cmdsrc)
        Me.pnlmain.Controls.Add(Me.lblLogo)
        Me.pnlmain.Controls.Add(Me.cmdLogo)
        Me.pnlmain.Controls.Add(Me.txt_title)
        Me.pnlmain.Controls.Add(Me.txt_Logo)
        Me.pnlmain.Controls.Add(Me.txtDestination)
        Me.pnlmain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlmain.Location = New System.Drawing.Point(0, 72)
        Me.pnlmain.Name = "pnlmain"
        Me.pnlmain.Size = New System.Drawing.Size(632, 440)
        Me.pnlmain.TabIndex = 75
        '
        'frmDG_NewGallery
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 560)
        Me.Controls.Add(Me.pnlmain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDG_NewGallery"
        Me.Text = "frmDG_NewGallery"
        Me.PnlTop.ResumeLayout(False)
        Me.pnlmain.ResumeLayout(False)
        Me.pnlmain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
