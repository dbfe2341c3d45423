Partial Class frmDT_IUS
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.cmdApply = New System.Windows.Forms.Button
        Me.panelSubVal = New RTLPanel
        Me.Panel2 = New RTLPanel
        Me.Splitter2 = New RTLSplitter
        Me.lstvw_SubVal = New RTLListView
        Me.lstvw_Unit = New RTLListView
        Me.Panel1 = New RTLPanel
        Me.pnlIUS = New RTLPanel
        Me.UltraGridIUS = New Xml_Editor.RTLGrid
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New RTLPanel
        Me.Splitter1 = New RTLSplitter
        Me.panelSubVal.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlIUS.SuspendLayout()
        CType(Me.UltraGridIUS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 492)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(804, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 7
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.BackColor = System.Drawing.Color.White
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(725, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 21)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        '
        'panelSubVal
        '
        Me.panelSubVal.BackColor = System.Drawing.Color.White
        Me.panelSubVal.Controls.Add(Me.Panel2)
        Me.panelSubVal.Controls.Add(Me.Panel1)
        Me.panelSubVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSubVal.Location = New System.Drawing.Point(0, 260)
        Me.panelSubVal.Name = "panelSubVal"
        Me.panelSubVal.Size = New System.Drawing.Size(804, 232)
        Me.panelSubVal.TabIndex = 44
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Splitter2)
        Me.Panel2.Controls.Add(Me.lstvw_SubVal)
        Me.Panel2.Controls.Add(Me.lstvw_Unit)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(804, 208)
        Me.Panel2.TabIndex = 52
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(400, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 208)
        Me.Splitter2.TabIndex = 51
        Me.Splitter2.TabStop = False
        '
        'lstvw_SubVal
        '
        Me.lstvw_SubVal.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstvw_SubVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstvw_SubVal.Location = New System.Drawing.Point(400, 0)
        Me.lstvw_SubVal.Name = "lstvw_SubVal"
        Me.lstvw_SubVal.Size = New System.Drawing.Size(404, 208)
        Me.lstvw_SubVal.TabIndex = 50
        '
        'lstvw_Unit
        '
        Me.lstvw_Unit.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstvw_Unit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstvw_Unit.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstvw_Unit.Location = New System.Drawing.Point(0, 0)
        Me.lstvw_Unit.Mirrored = True
        Me.lstvw_Unit.Name = "lstvw_Unit"
        Me.lstvw_Unit.Size = New System.Drawing.Size(400, 208)
        Me.lstvw_Unit.TabIndex = 49
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdApply)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 208)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(804, 24)
        Me.Panel1.TabIndex = 51
        '
        'pnlIUS
        '
        Me.pnlIUS.Controls.Add(Me.UltraGridIUS)
        Me.pnlIUS.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIUS.Location = New System.Drawing.Point(0, 72)
        Me.pnlIUS.Name = "pnlIUS"
        Me.pnlIUS.Size = New System.Drawing.Size(804, 184)
        Me.pnlIUS.TabIndex = 45
        '
        'UltraGridIUS
        '
        Me.UltraGridIUS.DisplayLayout.GroupByBox.Hidden = True
        Me.UltraGridIUS.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGridIUS.DisplayLayout.MaxRowScrollRegions = 1
        Me.UltraGridIUS.DisplayLayout.Override.CellPadding = 0
        Me.UltraGridIUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGridIUS.Location = New System.Drawing.Point(0, 0)
        Me.UltraGridIUS.Name = "UltraGridIUS"
        Me.UltraGridIUS.Size = New System.Drawing.Size(804, 184)
        Me.UltraGridIUS.TabIndex = 44
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(804, 72)
        Me.pnlTop.TabIndex = 46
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(804, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(804, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(804, 1)
        Me.pnlbottombar.TabIndex = 10
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 256)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(804, 4)
        Me.Splitter1.TabIndex = 51
        Me.Splitter1.TabStop = False
        '
        'frmDT_IUS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(804, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelSubVal)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlIUS)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_IUS"
        Me.Text = "Manage IUS"
        Me.panelSubVal.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlIUS.ResumeLayout(False)
        CType(Me.UltraGridIUS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents lstvw_Unit As RTLListView
    Friend WithEvents lstvw_SubVal As RTLListView
    Friend WithEvents panelSubVal As RTLPanel
    Friend WithEvents pnlIUS As RTLPanel
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents UltraGridIUS As Xml_Editor.RTLGrid
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents Panel2 As RTLPanel
    Friend WithEvents Splitter2 As RTLSplitter
End Class
