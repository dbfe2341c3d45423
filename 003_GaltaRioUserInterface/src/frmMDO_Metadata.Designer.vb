Partial Class frmMDO_Metadata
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

    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents tp1 As RTLTabPage
    Friend WithEvents tp2 As RTLTabPage
    Friend WithEvents tp3 As RTLTabPage
    Friend WithEvents tcMetadata As RTLTabControl
    Friend WithEvents lvMetadata As RTLListView
    Friend WithEvents wbMetadata As AxSHDocVw.AxWebBrowser
    Friend WithEvents pnlBrow As RTLPanel
    Friend WithEvents tpSector As RTLTabPage
    Friend WithEvents tpGoal As RTLTabPage
    Friend WithEvents tpCF As RTLTabPage
    Friend WithEvents tpTheme As RTLTabPage
    Friend WithEvents tpInstitution As RTLTabPage
    Friend WithEvents tpConvention As RTLTabPage
    Friend WithEvents rtbInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlList As RTLPanel
    Friend WithEvents tvMetaData As RTLTreeView
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents pnlInfo As RTLPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDO_Metadata))
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New RTLPanel
        Me.pnlBrow = New RTLPanel
        Me.pnlInfo = New RTLPanel
        Me.wbMetadata = New AxSHDocVw.AxWebBrowser
        Me.rtbInfo = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New RTLSplitter
        Me.pnlList = New RTLPanel
        Me.tvMetaData = New RTLTreeView
        Me.lvMetadata = New RTLListView
        Me.tcMetadata = New RTLTabControl
        Me.tp1 = New RTLTabPage
        Me.tp2 = New RTLTabPage
        Me.tp3 = New RTLTabPage
        Me.tpSector = New RTLTabPage
        Me.tpGoal = New RTLTabPage
        Me.tpCF = New RTLTabPage
        Me.tpTheme = New RTLTabPage
        Me.tpInstitution = New RTLTabPage
        Me.tpConvention = New RTLTabPage
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlBrow.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        CType(Me.wbMetadata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlList.SuspendLayout()
        Me.tcMetadata.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlBrow)
        Me.pnlMain.Controls.Add(Me.tcMetadata)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'pnlBrow
        '
        Me.pnlBrow.Controls.Add(Me.pnlInfo)
        Me.pnlBrow.Controls.Add(Me.Splitter1)
        Me.pnlBrow.Controls.Add(Me.pnlList)
        Me.pnlBrow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBrow.Location = New System.Drawing.Point(0, 24)
        Me.pnlBrow.Name = "pnlBrow"
        Me.pnlBrow.Size = New System.Drawing.Size(592, 376)
        Me.pnlBrow.TabIndex = 6
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.wbMetadata)
        Me.pnlInfo.Controls.Add(Me.rtbInfo)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(183, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(409, 376)
        Me.pnlInfo.TabIndex = 9
        '
        'wbMetadata
        '
        Me.wbMetadata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbMetadata.Enabled = True
        Me.wbMetadata.Location = New System.Drawing.Point(0, 0)
        Me.wbMetadata.OcxState = CType(resources.GetObject("wbMetadata.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wbMetadata.Size = New System.Drawing.Size(409, 376)
        Me.wbMetadata.TabIndex = 5
        '
        'rtbInfo
        '
        Me.rtbInfo.BackColor = System.Drawing.Color.White
        Me.rtbInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInfo.Location = New System.Drawing.Point(0, 0)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.ReadOnly = True
        Me.rtbInfo.Size = New System.Drawing.Size(409, 376)
        Me.rtbInfo.TabIndex = 6
        Me.rtbInfo.Text = ""
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(180, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 376)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.tvMetaData)
        Me.pnlList.Controls.Add(Me.lvMetadata)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlList.Location = New System.Drawing.Point(0, 0)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(180, 376)
        Me.pnlList.TabIndex = 7
        '
        'tvMetaData
        '
        Me.tvMetaData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMetaData.Location = New System.Drawing.Point(0, 0)
        Me.tvMetaData.Name = "tvMetaData"
        Me.tvMetaData.Size = New System.Drawing.Size(180, 376)
        Me.tvMetaData.TabIndex = 4
        '
        'lvMetadata
        '
        Me.lvMetadata.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvMetadata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMetadata.Location = New System.Drawing.Point(0, 0)
        Me.lvMetadata.Name = "lvMetadata"
        Me.lvMetadata.Size = New System.Drawing.Size(180, 376)
        Me.lvMetadata.TabIndex = 3
        Me.lvMetadata.UseCompatibleStateImageBehavior = False
        '
        'tcMetadata
        '
        Me.tcMetadata.Controls.Add(Me.tp1)
        Me.tcMetadata.Controls.Add(Me.tp2)
        Me.tcMetadata.Controls.Add(Me.tp3)
        Me.tcMetadata.Controls.Add(Me.tpSector)
        Me.tcMetadata.Controls.Add(Me.tpGoal)
        Me.tcMetadata.Controls.Add(Me.tpCF)
        Me.tcMetadata.Controls.Add(Me.tpTheme)
        Me.tcMetadata.Controls.Add(Me.tpInstitution)
        Me.tcMetadata.Controls.Add(Me.tpConvention)
        Me.tcMetadata.Dock = System.Windows.Forms.DockStyle.Top
        Me.tcMetadata.Location = New System.Drawing.Point(0, 0)
        Me.tcMetadata.Name = "tcMetadata"
        Me.tcMetadata.SelectedIndex = 0
        Me.tcMetadata.Size = New System.Drawing.Size(592, 24)
        Me.tcMetadata.TabIndex = 0
        '
        'tp1
        '
        Me.tp1.Location = New System.Drawing.Point(4, 22)
        Me.tp1.Name = "tp1"
        Me.tp1.Size = New System.Drawing.Size(584, 0)
        Me.tp1.TabIndex = 0
        Me.tp1.Text = "Indicator"
        '
        'tp2
        '
        Me.tp2.Location = New System.Drawing.Point(4, 22)
        Me.tp2.Name = "tp2"
        Me.tp2.Size = New System.Drawing.Size(584, -2)
        Me.tp2.TabIndex = 1
        Me.tp2.Text = "Map"
        '
        'tp3
        '
        Me.tp3.Location = New System.Drawing.Point(4, 22)
        Me.tp3.Name = "tp3"
        Me.tp3.Size = New System.Drawing.Size(584, -2)
        Me.tp3.TabIndex = 2
        Me.tp3.Text = "Source"
        '
        'tpSector
        '
        Me.tpSector.BackColor = System.Drawing.SystemColors.Control
        Me.tpSector.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tpSector.Location = New System.Drawing.Point(4, 22)
        Me.tpSector.Name = "tpSector"
        Me.tpSector.Size = New System.Drawing.Size(584, -2)
        Me.tpSector.TabIndex = 3
        Me.tpSector.Text = "Sector"
        '
        'tpGoal
        '
        Me.tpGoal.Location = New System.Drawing.Point(4, 22)
        Me.tpGoal.Name = "tpGoal"
        Me.tpGoal.Size = New System.Drawing.Size(584, -2)
        Me.tpGoal.TabIndex = 4
        Me.tpGoal.Text = "Goal"
        '
        'tpCF
        '
        Me.tpCF.Location = New System.Drawing.Point(4, 22)
        Me.tpCF.Name = "tpCF"
        Me.tpCF.Size = New System.Drawing.Size(584, -2)
        Me.tpCF.TabIndex = 5
        Me.tpCF.Text = "CF"
        '
        'tpTheme
        '
        Me.tpTheme.Location = New System.Drawing.Point(4, 22)
        Me.tpTheme.Name = "tpTheme"
        Me.tpTheme.Size = New System.Drawing.Size(584, -2)
        Me.tpTheme.TabIndex = 6
        Me.tpTheme.Text = "Theme"
        '
        'tpInstitution
        '
        Me.tpInstitution.Location = New System.Drawing.Point(4, 22)
        Me.tpInstitution.Name = "tpInstitution"
        Me.tpInstitution.Size = New System.Drawing.Size(584, -2)
        Me.tpInstitution.TabIndex = 7
        Me.tpInstitution.Text = "Institution"
        '
        'tpConvention
        '
        Me.tpConvention.Location = New System.Drawing.Point(4, 22)
        Me.tpConvention.Name = "tpConvention"
        Me.tpConvention.Size = New System.Drawing.Size(584, -2)
        Me.tpConvention.TabIndex = 8
        Me.tpConvention.Text = "Convention"
        '
        'frmMDO_Metadata
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMDO_Metadata"
        Me.Text = "frmMDO_Metadata"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlBrow.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        CType(Me.wbMetadata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlList.ResumeLayout(False)
        Me.tcMetadata.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
