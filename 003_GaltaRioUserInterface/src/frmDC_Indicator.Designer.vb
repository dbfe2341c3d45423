Partial Class frmDC_Indicator
    Inherits RTLForm

#Region " Windows Form Designer generated code "
    Friend WithEvents chkSector As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIUS As System.Windows.Forms.CheckBox
    Friend WithEvents optSector As System.Windows.Forms.RadioButton
    Friend WithEvents optGoal As System.Windows.Forms.RadioButton
    Friend WithEvents optCF As System.Windows.Forms.RadioButton
    Friend WithEvents optSource As System.Windows.Forms.RadioButton
    Friend WithEvents optTheme As System.Windows.Forms.RadioButton
    Friend WithEvents optInstitution As System.Windows.Forms.RadioButton
    Friend WithEvents optConvention As System.Windows.Forms.RadioButton
    Friend WithEvents chkGoal As System.Windows.Forms.CheckBox
    Friend WithEvents chkCF As System.Windows.Forms.CheckBox
    Friend WithEvents chkTheme As System.Windows.Forms.CheckBox
    Friend WithEvents chkSource As System.Windows.Forms.CheckBox
    Friend WithEvents chkInstitution As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvention As System.Windows.Forms.CheckBox
    Friend WithEvents lblDefault As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' NOTE: The following procedure is required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents lbl_SelectIndicator As System.Windows.Forms.Label
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As RTLPanel
    Friend WithEvents PnlMain As RTLPanel

#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_SelectIndicator = New System.Windows.Forms.Label
        Me.Panel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.optSource = New System.Windows.Forms.RadioButton
        Me.optCF = New System.Windows.Forms.RadioButton
        Me.optGoal = New System.Windows.Forms.RadioButton
        Me.optSector = New System.Windows.Forms.RadioButton
        Me.chkSector = New System.Windows.Forms.CheckBox
        Me.chkInstitution = New System.Windows.Forms.CheckBox
        Me.chkConvention = New System.Windows.Forms.CheckBox
        Me.lblDefault = New System.Windows.Forms.Label
        Me.optConvention = New System.Windows.Forms.RadioButton
        Me.optInstitution = New System.Windows.Forms.RadioButton
        Me.chkSource = New System.Windows.Forms.CheckBox
        Me.chkTheme = New System.Windows.Forms.CheckBox
        Me.chkCF = New System.Windows.Forms.CheckBox
        Me.chkGoal = New System.Windows.Forms.CheckBox
        Me.optTheme = New System.Windows.Forms.RadioButton
        Me.chkShowIUS = New System.Windows.Forms.CheckBox
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Panel1.SuspendLayout()
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_SelectIndicator
        '
        Me.lbl_SelectIndicator.AutoSize = True
        Me.lbl_SelectIndicator.Location = New System.Drawing.Point(16, 16)
        Me.lbl_SelectIndicator.Name = "lbl_SelectIndicator"
        Me.lbl_SelectIndicator.Size = New System.Drawing.Size(108, 16)
        Me.lbl_SelectIndicator.TabIndex = 89
        Me.lbl_SelectIndicator.Text = "# Select Indicator By"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.optSource)
        Me.Panel1.Controls.Add(Me.optCF)
        Me.Panel1.Controls.Add(Me.optGoal)
        Me.Panel1.Controls.Add(Me.optSector)
        Me.Panel1.Controls.Add(Me.chkSector)
        Me.Panel1.Controls.Add(Me.chkInstitution)
        Me.Panel1.Controls.Add(Me.chkConvention)
        Me.Panel1.Controls.Add(Me.lblDefault)
        Me.Panel1.Controls.Add(Me.optConvention)
        Me.Panel1.Controls.Add(Me.optInstitution)
        Me.Panel1.Controls.Add(Me.chkSource)
        Me.Panel1.Controls.Add(Me.chkTheme)
        Me.Panel1.Controls.Add(Me.chkCF)
        Me.Panel1.Controls.Add(Me.chkGoal)
        Me.Panel1.Controls.Add(Me.optTheme)
        Me.Panel1.Location = New System.Drawing.Point(16, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 197)
        Me.Panel1.TabIndex = 88
        '
        'optSource
        '
        Me.optSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSource.Location = New System.Drawing.Point(14, 123)
        Me.optSource.Name = "optSource"
        Me.optSource.Size = New System.Drawing.Size(14, 16)
        Me.optSource.TabIndex = 79
        Me.optSource.Tag = "4"
        '
        'optCF
        '
        Me.optCF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCF.Location = New System.Drawing.Point(14, 75)
        Me.optCF.Name = "optCF"
        Me.optCF.Size = New System.Drawing.Size(14, 16)
        Me.optCF.TabIndex = 75
        Me.optCF.Tag = "2"
        '
        'optGoal
        '
        Me.optGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optGoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGoal.Location = New System.Drawing.Point(14, 51)
        Me.optGoal.Name = "optGoal"
        Me.optGoal.Size = New System.Drawing.Size(14, 16)
        Me.optGoal.TabIndex = 73
        Me.optGoal.Tag = "1"
        '
        'optSector
        '
        Me.optSector.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSector.Location = New System.Drawing.Point(14, 27)
        Me.optSector.Name = "optSector"
        Me.optSector.Size = New System.Drawing.Size(14, 16)
        Me.optSector.TabIndex = 71
        Me.optSector.Tag = "0"
        '
        'chkSector
        '
        Me.chkSector.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSector.Location = New System.Drawing.Point(46, 27)
        Me.chkSector.Name = "chkSector"
        Me.chkSector.Size = New System.Drawing.Size(480, 16)
        Me.chkSector.TabIndex = 72
        Me.chkSector.Text = "Sector"
        '
        'chkInstitution
        '
        Me.chkInstitution.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInstitution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInstitution.Location = New System.Drawing.Point(46, 149)
        Me.chkInstitution.Name = "chkInstitution"
        Me.chkInstitution.Size = New System.Drawing.Size(481, 16)
        Me.chkInstitution.TabIndex = 82
        Me.chkInstitution.Text = "Institution"
        '
        'chkConvention
        '
        Me.chkConvention.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConvention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvention.Location = New System.Drawing.Point(46, 173)
        Me.chkConvention.Name = "chkConvention"
        Me.chkConvention.Size = New System.Drawing.Size(481, 16)
        Me.chkConvention.TabIndex = 84
        Me.chkConvention.Text = "Convention"
        '
        'lblDefault
        '
        Me.lblDefault.AutoSize = True
        Me.lblDefault.Location = New System.Drawing.Point(14, 5)
        Me.lblDefault.Name = "lblDefault"
        Me.lblDefault.Size = New System.Drawing.Size(49, 16)
        Me.lblDefault.TabIndex = 88
        Me.lblDefault.Text = "# Default"
        '
        'optConvention
        '
        Me.optConvention.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optConvention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConvention.Location = New System.Drawing.Point(14, 173)
        Me.optConvention.Name = "optConvention"
        Me.optConvention.Size = New System.Drawing.Size(14, 16)
        Me.optConvention.TabIndex = 83
        Me.optConvention.Tag = "6"
        '
        'optInstitution
        '
        Me.optInstitution.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optInstitution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInstitution.Location = New System.Drawing.Point(14, 149)
        Me.optInstitution.Name = "optInstitution"
        Me.optInstitution.Size = New System.Drawing.Size(14, 16)
        Me.optInstitution.TabIndex = 81
        Me.optInstitution.Tag = "5"
        '
        'chkSource
        '
        Me.chkSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSource.Location = New System.Drawing.Point(46, 123)
        Me.chkSource.Name = "chkSource"
        Me.chkSource.Size = New System.Drawing.Size(480, 16)
        Me.chkSource.TabIndex = 80
        Me.chkSource.Text = "Source"
        '
        'chkTheme
        '
        Me.chkTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTheme.Location = New System.Drawing.Point(46, 99)
        Me.chkTheme.Name = "chkTheme"
        Me.chkTheme.Size = New System.Drawing.Size(480, 16)
        Me.chkTheme.TabIndex = 78
        Me.chkTheme.Text = "Theme"
        '
        'chkCF
        '
        Me.chkCF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCF.Location = New System.Drawing.Point(46, 75)
        Me.chkCF.Name = "chkCF"
        Me.chkCF.Size = New System.Drawing.Size(480, 16)
        Me.chkCF.TabIndex = 76
        Me.chkCF.Text = "Conceptual Framework"
        '
        'chkGoal
        '
        Me.chkGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGoal.Location = New System.Drawing.Point(46, 51)
        Me.chkGoal.Name = "chkGoal"
        Me.chkGoal.Size = New System.Drawing.Size(480, 16)
        Me.chkGoal.TabIndex = 74
        Me.chkGoal.Text = "Goal"
        '
        'optTheme
        '
        Me.optTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTheme.Location = New System.Drawing.Point(14, 99)
        Me.optTheme.Name = "optTheme"
        Me.optTheme.Size = New System.Drawing.Size(14, 16)
        Me.optTheme.TabIndex = 77
        Me.optTheme.Tag = "3"
        '
        'chkShowIUS
        '
        Me.chkShowIUS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowIUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowIUS.Location = New System.Drawing.Point(16, 240)
        Me.chkShowIUS.Name = "chkShowIUS"
        Me.chkShowIUS.Size = New System.Drawing.Size(419, 24)
        Me.chkShowIUS.TabIndex = 86
        Me.chkShowIUS.Text = "# Show Unit and Subgroups"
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 544)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(720, 48)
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
        Me.PnlTop.Size = New System.Drawing.Size(720, 72)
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(720, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(720, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(720, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.lbl_SelectIndicator)
        Me.PnlMain.Controls.Add(Me.Panel1)
        Me.PnlMain.Controls.Add(Me.chkShowIUS)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(720, 472)
        Me.PnlMain.TabIndex = 74
        '
        'frmDC_Indicator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(720, 592)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_Indicator"
        Me.Text = "frmDC_Indicator"
        Me.Panel1.ResumeLayout(False)
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
