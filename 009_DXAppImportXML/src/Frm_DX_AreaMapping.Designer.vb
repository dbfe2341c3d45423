<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DX_AreaMapping
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As System.Windows.Forms.Panel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnnLnkList As System.Windows.Forms.Panel
    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Area_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAreaList As System.Windows.Forms.Label
    Friend WithEvents lvwLinkList As System.Windows.Forms.ListView
    Friend WithEvents lvwLinking As System.Windows.Forms.ListView
    Friend WithEvents lvwUnmatchedArea As System.Windows.Forms.ListView
    Friend WithEvents pnlTopbarbottom As System.Windows.Forms.Panel
    Friend WithEvents pnlCombo As System.Windows.Forms.Panel
    Friend WithEvents pnlUnmatchedArea As System.Windows.Forms.Panel
    Friend WithEvents btnApply As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_DX_AreaMapping))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlTopbarbottom = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New System.Windows.Forms.Panel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblAreaList = New System.Windows.Forms.Label
        Me.pnnLnkList = New System.Windows.Forms.Panel
        Me.lvwLinkList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.pnlList = New System.Windows.Forms.Panel
        Me.lvwLinking = New System.Windows.Forms.ListView
        Me.Area_Name = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.pnlCombo = New System.Windows.Forms.Panel
        Me.pnlUnmatchedArea = New System.Windows.Forms.Panel
        Me.lvwUnmatchedArea = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.lblArea = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnnLnkList.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.pnlCombo.SuspendLayout()
        Me.pnlUnmatchedArea.SuspendLayout()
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
        Me.pnlMain.Controls.Add(Me.lblAreaList)
        Me.pnlMain.Controls.Add(Me.pnnLnkList)
        Me.pnlMain.Controls.Add(Me.pnlList)
        Me.pnlMain.Controls.Add(Me.pnlCombo)
        Me.pnlMain.Controls.Add(Me.btnApply)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'lblAreaList
        '
        Me.lblAreaList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAreaList.AutoSize = True
        Me.lblAreaList.Location = New System.Drawing.Point(10, 131)
        Me.lblAreaList.Name = "lblAreaList"
        Me.lblAreaList.Size = New System.Drawing.Size(42, 16)
        Me.lblAreaList.TabIndex = 6
        Me.lblAreaList.Text = "Map To"
        '
        'pnnLnkList
        '
        Me.pnnLnkList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnnLnkList.Controls.Add(Me.lvwLinkList)
        Me.pnnLnkList.Location = New System.Drawing.Point(10, 280)
        Me.pnnLnkList.Name = "pnnLnkList"
        Me.pnnLnkList.Size = New System.Drawing.Size(574, 120)
        Me.pnnLnkList.TabIndex = 5
        '
        'lvwLinkList
        '
        Me.lvwLinkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwLinkList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvwLinkList.FullRowSelect = True
        Me.lvwLinkList.Location = New System.Drawing.Point(0, 0)
        Me.lvwLinkList.MultiSelect = False
        Me.lvwLinkList.Name = "lvwLinkList"
        Me.lvwLinkList.Size = New System.Drawing.Size(574, 120)
        Me.lvwLinkList.TabIndex = 6
        Me.lvwLinkList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Area"
        Me.ColumnHeader1.Width = 279
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Map to"
        Me.ColumnHeader2.Width = 290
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
        Me.lvwLinking.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Area_Name, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwLinking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwLinking.FullRowSelect = True
        Me.lvwLinking.HideSelection = False
        Me.lvwLinking.Location = New System.Drawing.Point(0, 0)
        Me.lvwLinking.MultiSelect = False
        Me.lvwLinking.Name = "lvwLinking"
        Me.lvwLinking.Size = New System.Drawing.Size(574, 100)
        Me.lvwLinking.TabIndex = 4
        Me.lvwLinking.View = System.Windows.Forms.View.Details
        '
        'Area_Name
        '
        Me.Area_Name.Text = "Area"
        Me.Area_Name.Width = 182
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Area_Id"
        Me.ColumnHeader3.Width = 189
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Level"
        Me.ColumnHeader4.Width = 186
        '
        'pnlCombo
        '
        Me.pnlCombo.Controls.Add(Me.pnlUnmatchedArea)
        Me.pnlCombo.Controls.Add(Me.lblArea)
        Me.pnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.pnlCombo.Name = "pnlCombo"
        Me.pnlCombo.Size = New System.Drawing.Size(592, 128)
        Me.pnlCombo.TabIndex = 3
        '
        'pnlUnmatchedArea
        '
        Me.pnlUnmatchedArea.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUnmatchedArea.Controls.Add(Me.lvwUnmatchedArea)
        Me.pnlUnmatchedArea.Location = New System.Drawing.Point(10, 26)
        Me.pnlUnmatchedArea.Name = "pnlUnmatchedArea"
        Me.pnlUnmatchedArea.Size = New System.Drawing.Size(574, 100)
        Me.pnlUnmatchedArea.TabIndex = 6
        '
        'lvwUnmatchedArea
        '
        Me.lvwUnmatchedArea.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvwUnmatchedArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwUnmatchedArea.FullRowSelect = True
        Me.lvwUnmatchedArea.HideSelection = False
        Me.lvwUnmatchedArea.Location = New System.Drawing.Point(0, 0)
        Me.lvwUnmatchedArea.MultiSelect = False
        Me.lvwUnmatchedArea.Name = "lvwUnmatchedArea"
        Me.lvwUnmatchedArea.Size = New System.Drawing.Size(574, 100)
        Me.lvwUnmatchedArea.TabIndex = 6
        Me.lvwUnmatchedArea.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Area"
        Me.ColumnHeader5.Width = 182
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Area_Id"
        Me.ColumnHeader6.Width = 197
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Level"
        Me.ColumnHeader7.Width = 186
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(10, 8)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(89, 16)
        Me.lblArea.TabIndex = 1
        Me.lblArea.Text = "Unmatched Area"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.Location = New System.Drawing.Point(512, 255)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        '
        'Frm_DX_AreaMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_DX_AreaMapping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DX PDA Import"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnnLnkList.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.pnlCombo.ResumeLayout(False)
        Me.pnlUnmatchedArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
