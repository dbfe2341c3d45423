Partial Class frmDT_SG_Val
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstvw_Sex As RTLListView
    Friend WithEvents lstvw_loc As RTLListView
    Friend WithEvents lstvw_age As RTLListView
    Friend WithEvents lstvw_other As RTLListView
    Friend WithEvents panelListViews As RTLPanel
    Friend WithEvents cmdClearAll As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents lstvwtotal As RTLListView
    Friend WithEvents pnlgrid As RTLPanel
    Friend WithEvents ultragridsubval As Xml_Editor.RTLGrid
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents OpenFileDialog1 As OpenFileDialog

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.panelListViews = New RTLPanel()
        Me.lstvw_Sex = New RTLListView()
        Me.lstvw_loc = New RTLListView()
        Me.lstvw_age = New RTLListView()
        Me.lstvw_other = New RTLListView()
        Me.lstvwtotal = New RTLListView()
        Me.cmdClearAll = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlTop = New RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlbottombar = New RTLPanel()
        Me.pnlgrid = New RTLPanel()
        Me.ultragridsubval = New Xml_Editor.RTLGrid()
        Me.Splitter1 = New RTLSplitter()
        Me.OpenFileDialog1 = New OpenFileDialog
        Me.panelListViews.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlgrid.SuspendLayout()
        CType(Me.ultragridsubval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelListViews
        '
        Me.panelListViews.Controls.Add(Me.lstvw_Sex)
        Me.panelListViews.Controls.Add(Me.lstvw_loc)
        Me.panelListViews.Controls.Add(Me.lstvw_age)
        Me.panelListViews.Controls.Add(Me.lstvw_other)
        Me.panelListViews.Controls.Add(Me.lstvwtotal)
        Me.panelListViews.Controls.Add(Me.cmdClearAll)
        Me.panelListViews.Controls.Add(Me.cmdApply)
        Me.panelListViews.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelListViews.Location = New System.Drawing.Point(0, 72)
        Me.panelListViews.Name = "panelListViews"
        Me.panelListViews.Size = New System.Drawing.Size(796, 268)
        Me.panelListViews.TabIndex = 10
        '
        'lstvw_Sex
        '
        Me.lstvw_Sex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lstvw_Sex.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstvw_Sex.Location = New System.Drawing.Point(22, 0)
        Me.lstvw_Sex.Name = "lstvw_Sex"
        Me.lstvw_Sex.Size = New System.Drawing.Size(176, 240)
        Me.lstvw_Sex.TabIndex = 0
        Me.lstvw_Sex.UseCompatibleStateImageBehavior = False
        '
        'lstvw_loc
        '
        Me.lstvw_loc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lstvw_loc.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstvw_loc.Location = New System.Drawing.Point(198, 0)
        Me.lstvw_loc.Name = "lstvw_loc"
        Me.lstvw_loc.Size = New System.Drawing.Size(176, 240)
        Me.lstvw_loc.TabIndex = 1
        Me.lstvw_loc.UseCompatibleStateImageBehavior = False
        '
        'lstvw_age
        '
        Me.lstvw_age.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lstvw_age.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstvw_age.Location = New System.Drawing.Point(374, 0)
        Me.lstvw_age.Name = "lstvw_age"
        Me.lstvw_age.Size = New System.Drawing.Size(176, 240)
        Me.lstvw_age.TabIndex = 2
        Me.lstvw_age.UseCompatibleStateImageBehavior = False
        '
        'lstvw_other
        '
        Me.lstvw_other.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lstvw_other.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstvw_other.Location = New System.Drawing.Point(550, 0)
        Me.lstvw_other.Name = "lstvw_other"
        Me.lstvw_other.Size = New System.Drawing.Size(176, 240)
        Me.lstvw_other.TabIndex = 3
        Me.lstvw_other.UseCompatibleStateImageBehavior = False
        '
        'lstvwtotal
        '
        Me.lstvwtotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lstvwtotal.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstvwtotal.Location = New System.Drawing.Point(726, 0)
        Me.lstvwtotal.Name = "lstvwtotal"
        Me.lstvwtotal.Size = New System.Drawing.Size(176, 240)
        Me.lstvwtotal.TabIndex = 4
        Me.lstvwtotal.UseCompatibleStateImageBehavior = False
        '
        'cmdClearAll
        '
        Me.cmdClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClearAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClearAll.Location = New System.Drawing.Point(620, 244)
        Me.cmdClearAll.Name = "cmdClearAll"
        Me.cmdClearAll.Size = New System.Drawing.Size(75, 21)
        Me.cmdClearAll.TabIndex = 4
        Me.cmdClearAll.Text = "Clear All"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(701, 244)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 21)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 458)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(796, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 46
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(796, 72)
        Me.pnlTop.TabIndex = 47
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(796, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(796, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(796, 1)
        Me.pnlbottombar.TabIndex = 10
        '
        'pnlgrid
        '
        Me.pnlgrid.Controls.Add(Me.ultragridsubval)
        Me.pnlgrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlgrid.Location = New System.Drawing.Point(0, 340)
        Me.pnlgrid.Name = "pnlgrid"
        Me.pnlgrid.Size = New System.Drawing.Size(796, 118)
        Me.pnlgrid.TabIndex = 48
        '
        'ultragridsubval
        '
        Me.ultragridsubval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ultragridsubval.Location = New System.Drawing.Point(0, 0)
        Me.ultragridsubval.Name = "ultragridsubval"
        Me.ultragridsubval.Size = New System.Drawing.Size(796, 118)
        Me.ultragridsubval.TabIndex = 43
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 340)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(796, 4)
        Me.Splitter1.TabIndex = 49
        Me.Splitter1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmDT_SG_Val
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(796, 506)
        Me.ControlBox = False
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlgrid)
        Me.Controls.Add(Me.panelListViews)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_SG_Val"
        Me.Text = "SGVAL"
        Me.panelListViews.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlgrid.ResumeLayout(False)
        CType(Me.ultragridsubval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
