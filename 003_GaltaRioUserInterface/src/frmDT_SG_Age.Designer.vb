Partial Class frmDT_SG_Age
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
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents cmdSaveUpdate As System.Windows.Forms.Button
    Friend WithEvents cmbPart2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPart4 As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents UltraGridAge As Xml_Editor.RTLGrid
    Friend WithEvents nump1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nump3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.cmdSaveUpdate = New System.Windows.Forms.Button
        Me.cmbPart2 = New System.Windows.Forms.ComboBox
        Me.cmbPart4 = New System.Windows.Forms.ComboBox
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.nump3 = New System.Windows.Forms.NumericUpDown
        Me.nump1 = New System.Windows.Forms.NumericUpDown
        Me.UltraGridAge = New Xml_Editor.RTLGrid
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.nump3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nump1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGridAge, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.uc_DI5_CaptionBar.TabIndex = 24
        '
        'cmdSaveUpdate
        '
        Me.cmdSaveUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSaveUpdate.Location = New System.Drawing.Point(204, 12)
        Me.cmdSaveUpdate.Name = "cmdSaveUpdate"
        Me.cmdSaveUpdate.Size = New System.Drawing.Size(75, 21)
        Me.cmdSaveUpdate.TabIndex = 5
        Me.cmdSaveUpdate.Text = "Add"
        '
        'cmbPart2
        '
        Me.cmbPart2.Location = New System.Drawing.Point(61, 12)
        Me.cmbPart2.Name = "cmbPart2"
        Me.cmbPart2.Size = New System.Drawing.Size(44, 21)
        Me.cmbPart2.TabIndex = 2
        '
        'cmbPart4
        '
        Me.cmbPart4.Location = New System.Drawing.Point(151, 12)
        Me.cmbPart4.Name = "cmbPart4"
        Me.cmbPart4.Size = New System.Drawing.Size(44, 21)
        Me.cmbPart4.TabIndex = 4
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(804, 72)
        Me.pnlTop.TabIndex = 31
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(804, 1)
        Me.pnlbottombar.TabIndex = 14
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.nump3)
        Me.pnlMain.Controls.Add(Me.nump1)
        Me.pnlMain.Controls.Add(Me.UltraGridAge)
        Me.pnlMain.Controls.Add(Me.cmbPart2)
        Me.pnlMain.Controls.Add(Me.cmbPart4)
        Me.pnlMain.Controls.Add(Me.cmdSaveUpdate)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(804, 420)
        Me.pnlMain.TabIndex = 32
        '
        'nump3
        '
        Me.nump3.Location = New System.Drawing.Point(106, 12)
        Me.nump3.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nump3.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nump3.Name = "nump3"
        Me.nump3.Size = New System.Drawing.Size(44, 20)
        Me.nump3.TabIndex = 45
        Me.nump3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nump3.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nump1
        '
        Me.nump1.Location = New System.Drawing.Point(16, 12)
        Me.nump1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nump1.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nump1.Name = "nump1"
        Me.nump1.Size = New System.Drawing.Size(44, 20)
        Me.nump1.TabIndex = 44
        Me.nump1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nump1.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'UltraGridAge
        '
        Me.UltraGridAge.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UltraGridAge.DisplayLayout.GroupByBox.Hidden = True
        Me.UltraGridAge.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGridAge.DisplayLayout.MaxRowScrollRegions = 1
        Me.UltraGridAge.DisplayLayout.Override.CellPadding = 0
        Me.UltraGridAge.Location = New System.Drawing.Point(0, 44)
        Me.UltraGridAge.Name = "UltraGridAge"
        Me.UltraGridAge.Size = New System.Drawing.Size(804, 376)
        Me.UltraGridAge.TabIndex = 43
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
        Me.DI5_ToolBar1.TabIndex = 51
        '
        'frmDT_SG_Age
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(804, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_SG_Age"
        Me.Text = "frmDT_SG_Age"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.nump3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nump1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGridAge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
