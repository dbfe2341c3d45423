<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Frm_DX_IUSMApping
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As System.Windows.Forms.Panel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents PnlCombo As System.Windows.Forms.Panel
    Friend WithEvents IUS As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblIUS As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlSelectIUS As System.Windows.Forms.Panel
    Friend WithEvents pnlLnkList As System.Windows.Forms.Panel
    Friend WithEvents lblIUSList As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwLinking As System.Windows.Forms.ListView
    Friend WithEvents lvwUnmatchedIUS As System.Windows.Forms.ListView
    Friend WithEvents lvwLinkList As System.Windows.Forms.ListView
    Friend WithEvents pnlTopbarbottom As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_DX_IUSMApping))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlTopbarbottom = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New System.Windows.Forms.Panel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblIUSList = New System.Windows.Forms.Label
        Me.pnlLnkList = New System.Windows.Forms.Panel
        Me.lvwLinkList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.pnlList = New System.Windows.Forms.Panel
        Me.lvwLinking = New System.Windows.Forms.ListView
        Me.IUS = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.PnlCombo = New System.Windows.Forms.Panel
        Me.pnlSelectIUS = New System.Windows.Forms.Panel
        Me.lvwUnmatchedIUS = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.lblIUS = New System.Windows.Forms.Label
        Me.BtnApply = New System.Windows.Forms.Button
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlLnkList.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.PnlCombo.SuspendLayout()
        Me.pnlSelectIUS.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlTopbarbottom)
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
        Me.pnlTop.TabIndex = 14
        '
        'pnlTopbarbottom
        '
        Me.pnlTopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopbarbottom.Location = New System.Drawing.Point(0, 70)
        Me.pnlTopbarbottom.Name = "pnlTopbarbottom"
        Me.pnlTopbarbottom.Size = New System.Drawing.Size(592, 1)
        Me.pnlTopbarbottom.TabIndex = 53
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
        Me.pnlMain.Controls.Add(Me.lblIUSList)
        Me.pnlMain.Controls.Add(Me.pnlLnkList)
        Me.pnlMain.Controls.Add(Me.pnlList)
        Me.pnlMain.Controls.Add(Me.PnlCombo)
        Me.pnlMain.Controls.Add(Me.BtnApply)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'lblIUSList
        '
        Me.lblIUSList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIUSList.AutoSize = True
        Me.lblIUSList.Location = New System.Drawing.Point(10, 131)
        Me.lblIUSList.Name = "lblIUSList"
        Me.lblIUSList.Size = New System.Drawing.Size(42, 16)
        Me.lblIUSList.TabIndex = 6
        Me.lblIUSList.Text = "Map To"
        '
        'pnlLnkList
        '
        Me.pnlLnkList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLnkList.Controls.Add(Me.lvwLinkList)
        Me.pnlLnkList.Location = New System.Drawing.Point(10, 280)
        Me.pnlLnkList.Name = "pnlLnkList"
        Me.pnlLnkList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlLnkList.Size = New System.Drawing.Size(574, 120)
        Me.pnlLnkList.TabIndex = 5
        '
        'lvwLinkList
        '
        Me.lvwLinkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwLinkList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4})
        Me.lvwLinkList.FullRowSelect = True
        Me.lvwLinkList.HideSelection = False
        Me.lvwLinkList.Location = New System.Drawing.Point(0, 0)
        Me.lvwLinkList.MultiSelect = False
        Me.lvwLinkList.Name = "lvwLinkList"
        Me.lvwLinkList.Size = New System.Drawing.Size(574, 120)
        Me.lvwLinkList.TabIndex = 6
        Me.lvwLinkList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "IUS"
        Me.ColumnHeader1.Width = 261
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Map To"
        Me.ColumnHeader4.Width = 300
        '
        'pnlList
        '
        Me.pnlList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlList.Controls.Add(Me.lvwLinking)
        Me.pnlList.Location = New System.Drawing.Point(10, 150)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(574, 100)
        Me.pnlList.TabIndex = 4
        '
        'lvwLinking
        '
        Me.lvwLinking.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IUS, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwLinking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwLinking.FullRowSelect = True
        Me.lvwLinking.HideSelection = False
        Me.lvwLinking.Location = New System.Drawing.Point(0, 0)
        Me.lvwLinking.MultiSelect = False
        Me.lvwLinking.Name = "lvwLinking"
        Me.lvwLinking.Size = New System.Drawing.Size(574, 100)
        Me.lvwLinking.TabIndex = 3
        Me.lvwLinking.View = System.Windows.Forms.View.Details
        '
        'IUS
        '
        Me.IUS.Text = "Indicator"
        Me.IUS.Width = 182
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Unit"
        Me.ColumnHeader2.Width = 197
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Subgroup"
        Me.ColumnHeader3.Width = 186
        '
        'PnlCombo
        '
        Me.PnlCombo.Controls.Add(Me.pnlSelectIUS)
        Me.PnlCombo.Controls.Add(Me.lblIUS)
        Me.PnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.PnlCombo.Name = "PnlCombo"
        Me.PnlCombo.Size = New System.Drawing.Size(592, 128)
        Me.PnlCombo.TabIndex = 3
        '
        'pnlSelectIUS
        '
        Me.pnlSelectIUS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectIUS.Controls.Add(Me.lvwUnmatchedIUS)
        Me.pnlSelectIUS.Location = New System.Drawing.Point(10, 26)
        Me.pnlSelectIUS.Name = "pnlSelectIUS"
        Me.pnlSelectIUS.Size = New System.Drawing.Size(574, 100)
        Me.pnlSelectIUS.TabIndex = 2
        '
        'lvwUnmatchedIUS
        '
        Me.lvwUnmatchedIUS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvwUnmatchedIUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwUnmatchedIUS.FullRowSelect = True
        Me.lvwUnmatchedIUS.HideSelection = False
        Me.lvwUnmatchedIUS.Location = New System.Drawing.Point(0, 0)
        Me.lvwUnmatchedIUS.MultiSelect = False
        Me.lvwUnmatchedIUS.Name = "lvwUnmatchedIUS"
        Me.lvwUnmatchedIUS.Size = New System.Drawing.Size(574, 100)
        Me.lvwUnmatchedIUS.TabIndex = 4
        Me.lvwUnmatchedIUS.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Indicator"
        Me.ColumnHeader5.Width = 182
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Unit"
        Me.ColumnHeader6.Width = 201
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Subgroup"
        Me.ColumnHeader7.Width = 186
        '
        'lblIUS
        '
        Me.lblIUS.AutoSize = True
        Me.lblIUS.Location = New System.Drawing.Point(10, 8)
        Me.lblIUS.Name = "lblIUS"
        Me.lblIUS.Size = New System.Drawing.Size(84, 16)
        Me.lblIUS.TabIndex = 1
        Me.lblIUS.Text = "Unmatched IUS"
        '
        'BtnApply
        '
        Me.BtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnApply.Location = New System.Drawing.Point(512, 255)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 2
        Me.BtnApply.Text = "Apply"
        '
        'Frm_DX_IUSMApping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_DX_IUSMApping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DX PDA Import"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlLnkList.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.PnlCombo.ResumeLayout(False)
        Me.pnlSelectIUS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
