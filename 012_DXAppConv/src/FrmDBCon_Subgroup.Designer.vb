Partial Class FrmDBCon_Subgroup
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblLngName As System.Windows.Forms.Label
    Friend WithEvents cmbLocation As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAge As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSex As System.Windows.Forms.ComboBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblSex As System.Windows.Forms.Label
    Friend WithEvents lblAge As System.Windows.Forms.Label
    Friend WithEvents lblOthers As System.Windows.Forms.Label
    Friend WithEvents ucDI5ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents cmbOthers As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ucDI5NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents cmbTotal As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLngName As System.Windows.Forms.ComboBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstSubgroupUsed As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents TabControl1 As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tbImport As System.Windows.Forms.TabPage
    Friend WithEvents pnlImport As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlSplit As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlMiddle As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnl1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmbAvlSubgroup As System.Windows.Forms.ComboBox
    Friend WithEvents txtDBSelection As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents lstImportIUS As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lblUseRegistry As System.Windows.Forms.Label
    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblAvalSubgroup As System.Windows.Forms.Label
    Friend WithEvents Pnl3 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents tbsplit As GaltaRio.Lib.DI_LibRTL.RTLTabPage
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.Pnl3 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lstSubgroupUsed = New GaltaRio.Lib.DI_LibRTL.RTLListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.pnlMiddle = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.TabControl1 = New GaltaRio.Lib.DI_LibRTL.RTLTabControl()
        Me.tbImport = New System.Windows.Forms.TabPage()
        Me.pnlImport = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.chkRegistry = New System.Windows.Forms.CheckBox()
        Me.lblUseRegistry = New System.Windows.Forms.Label()
        Me.lstImportIUS = New GaltaRio.Lib.DI_LibRTL.RTLListView()
        Me.txtDBSelection = New System.Windows.Forms.TextBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.tbsplit = New GaltaRio.Lib.DI_LibRTL.RTLTabPage()
        Me.pnlSplit = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.cmbTotal = New System.Windows.Forms.ComboBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.cmbLocation = New System.Windows.Forms.ComboBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.cmbSex = New System.Windows.Forms.ComboBox()
        Me.lblSex = New System.Windows.Forms.Label()
        Me.cmbAge = New System.Windows.Forms.ComboBox()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.lblOthers = New System.Windows.Forms.Label()
        Me.cmbOthers = New System.Windows.Forms.ComboBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnl1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblAvalSubgroup = New System.Windows.Forms.Label()
        Me.cmbAvlSubgroup = New System.Windows.Forms.ComboBox()
        Me.cmbLngName = New System.Windows.Forms.ComboBox()
        Me.lblLngName = New System.Windows.Forms.Label()
        Me.PnlTop = New System.Windows.Forms.Panel()
        Me.ucDI5ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.ucDI5NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlMain.SuspendLayout()
        Me.Pnl3.SuspendLayout()
        Me.pnlMiddle.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbImport.SuspendLayout()
        Me.pnlImport.SuspendLayout()
        Me.tbsplit.SuspendLayout()
        Me.pnlSplit.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.PnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.Pnl3)
        Me.PnlMain.Controls.Add(Me.pnlMiddle)
        Me.PnlMain.Controls.Add(Me.pnl1)
        Me.PnlMain.Controls.Add(Me.PnlTop)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 0)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(712, 576)
        Me.PnlMain.TabIndex = 1
        Me.PnlMain.Mirrored = RTL
        '
        'Pnl3
        '
        Me.Pnl3.Controls.Add(Me.lstSubgroupUsed)
        Me.Pnl3.Controls.Add(Me.btnRemove)
        Me.Pnl3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnl3.Location = New System.Drawing.Point(0, 456)
        Me.Pnl3.Name = "Pnl3"
        Me.Pnl3.Size = New System.Drawing.Size(712, 120)
        Me.Pnl3.TabIndex = 93
        Me.Pnl3.Mirrored = RTL
        '
        'lstSubgroupUsed
        '
        Me.lstSubgroupUsed.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSubgroupUsed.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstSubgroupUsed.FullRowSelect = True
        Me.lstSubgroupUsed.HideSelection = False
        Me.lstSubgroupUsed.Location = New System.Drawing.Point(0, 0)
        Me.lstSubgroupUsed.MultiSelect = False
        Me.lstSubgroupUsed.Name = "lstSubgroupUsed"
        Me.lstSubgroupUsed.Size = New System.Drawing.Size(712, 90)
        Me.lstSubgroupUsed.TabIndex = 88
        Me.lstSubgroupUsed.View = System.Windows.Forms.View.Details
        Me.lstSubgroupUsed.Mirrored = RTL
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Available Subgroup"
        Me.ColumnHeader1.Width = 689
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(640, 93)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(64, 24)
        Me.btnRemove.TabIndex = 90
        Me.btnRemove.Text = "Remove"
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.TabControl1)
        Me.pnlMiddle.Controls.Add(Me.btnOk)
        Me.pnlMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMiddle.Location = New System.Drawing.Point(0, 168)
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.Size = New System.Drawing.Size(712, 408)
        Me.pnlMiddle.TabIndex = 92
        Me.pnlMiddle.Mirrored = RTL
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbImport)
        Me.TabControl1.Controls.Add(Me.tbsplit)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(712, 258)
        Me.TabControl1.TabIndex = 89
        Me.TabControl1.Mirrored = RTL
        '
        'tbImport
        '
        Me.tbImport.BackColor = System.Drawing.Color.White
        Me.tbImport.Controls.Add(Me.pnlImport)
        Me.tbImport.Location = New System.Drawing.Point(4, 22)
        Me.tbImport.Name = "tbImport"
        Me.tbImport.Size = New System.Drawing.Size(704, 232)
        Me.tbImport.TabIndex = 0
        Me.tbImport.Text = "Import"
        '
        'pnlImport
        '
        Me.pnlImport.Controls.Add(Me.chkRegistry)
        Me.pnlImport.Controls.Add(Me.lblUseRegistry)
        Me.pnlImport.Controls.Add(Me.lstImportIUS)
        Me.pnlImport.Controls.Add(Me.txtDBSelection)
        Me.pnlImport.Controls.Add(Me.btnImport)
        Me.pnlImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImport.Location = New System.Drawing.Point(0, 0)
        Me.pnlImport.Name = "pnlImport"
        Me.pnlImport.Size = New System.Drawing.Size(704, 232)
        Me.pnlImport.TabIndex = 0
        Me.pnlImport.Mirrored = RTL
        '
        'chkRegistry
        '
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(8, 32)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(14, 18)
        Me.chkRegistry.TabIndex = 93
        '
        'lblUseRegistry
        '
        Me.lblUseRegistry.AutoSize = True
        Me.lblUseRegistry.Location = New System.Drawing.Point(24, 34)
        Me.lblUseRegistry.Name = "lblUseRegistry"
        Me.lblUseRegistry.Size = New System.Drawing.Size(78, 16)
        Me.lblUseRegistry.TabIndex = 92
        Me.lblUseRegistry.Text = "# Use Registry"
        '
        'lstImportIUS
        '
        Me.lstImportIUS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstImportIUS.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstImportIUS.FullRowSelect = True
        Me.lstImportIUS.HideSelection = False
        Me.lstImportIUS.Location = New System.Drawing.Point(8, 56)
        Me.lstImportIUS.MultiSelect = False
        Me.lstImportIUS.Name = "lstImportIUS"
        Me.lstImportIUS.Size = New System.Drawing.Size(688, 170)
        Me.lstImportIUS.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstImportIUS.TabIndex = 91
        Me.lstImportIUS.Mirrored = RTL
        '
        'txtDBSelection
        '
        Me.txtDBSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBSelection.Location = New System.Drawing.Point(8, 8)
        Me.txtDBSelection.Name = "txtDBSelection"
        Me.txtDBSelection.Size = New System.Drawing.Size(657, 20)
        Me.txtDBSelection.TabIndex = 89
        Me.txtDBSelection.TabStop = False
        Me.txtDBSelection.Text = ""
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImport.Location = New System.Drawing.Point(672, 7)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
        Me.btnImport.TabIndex = 88
        Me.btnImport.Text = "..."
        '
        'tbsplit
        '
        Me.tbsplit.BackColor = System.Drawing.Color.White
        Me.tbsplit.Controls.Add(Me.pnlSplit)
        Me.tbsplit.Location = New System.Drawing.Point(4, 22)
        Me.tbsplit.Name = "tbsplit"
        Me.tbsplit.Size = New System.Drawing.Size(704, 232)
        Me.tbsplit.TabIndex = 1
        Me.tbsplit.Text = "Subgroup"
        '
        'pnlSplit
        '
        Me.pnlSplit.Controls.Add(Me.cmbTotal)
        Me.pnlSplit.Controls.Add(Me.lblTotal)
        Me.pnlSplit.Controls.Add(Me.cmbLocation)
        Me.pnlSplit.Controls.Add(Me.lblLocation)
        Me.pnlSplit.Controls.Add(Me.cmbSex)
        Me.pnlSplit.Controls.Add(Me.lblSex)
        Me.pnlSplit.Controls.Add(Me.cmbAge)
        Me.pnlSplit.Controls.Add(Me.lblAge)
        Me.pnlSplit.Controls.Add(Me.lblOthers)
        Me.pnlSplit.Controls.Add(Me.cmbOthers)
        Me.pnlSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSplit.Location = New System.Drawing.Point(0, 0)
        Me.pnlSplit.Name = "pnlSplit"
        Me.pnlSplit.Size = New System.Drawing.Size(704, 232)
        Me.pnlSplit.TabIndex = 1
        Me.pnlSplit.Mirrored = RTL
        '
        'cmbTotal
        '
        Me.cmbTotal.Location = New System.Drawing.Point(12, 27)
        Me.cmbTotal.Name = "cmbTotal"
        Me.cmbTotal.Size = New System.Drawing.Size(684, 21)
        Me.cmbTotal.TabIndex = 86
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(12, 8)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(29, 16)
        Me.lblTotal.TabIndex = 87
        Me.lblTotal.Text = "Total"
        '
        'cmbLocation
        '
        Me.cmbLocation.Location = New System.Drawing.Point(12, 70)
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Size = New System.Drawing.Size(684, 21)
        Me.cmbLocation.TabIndex = 75
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(12, 51)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(47, 16)
        Me.lblLocation.TabIndex = 80
        Me.lblLocation.Text = "Location"
        '
        'cmbSex
        '
        Me.cmbSex.Location = New System.Drawing.Point(12, 113)
        Me.cmbSex.Name = "cmbSex"
        Me.cmbSex.Size = New System.Drawing.Size(684, 21)
        Me.cmbSex.TabIndex = 77
        '
        'lblSex
        '
        Me.lblSex.AutoSize = True
        Me.lblSex.Location = New System.Drawing.Point(12, 94)
        Me.lblSex.Name = "lblSex"
        Me.lblSex.Size = New System.Drawing.Size(24, 16)
        Me.lblSex.TabIndex = 81
        Me.lblSex.Text = "Sex"
        '
        'cmbAge
        '
        Me.cmbAge.Location = New System.Drawing.Point(12, 156)
        Me.cmbAge.Name = "cmbAge"
        Me.cmbAge.Size = New System.Drawing.Size(684, 21)
        Me.cmbAge.TabIndex = 76
        '
        'lblAge
        '
        Me.lblAge.AutoSize = True
        Me.lblAge.Location = New System.Drawing.Point(12, 137)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(24, 16)
        Me.lblAge.TabIndex = 82
        Me.lblAge.Text = "Age"
        '
        'lblOthers
        '
        Me.lblOthers.AutoSize = True
        Me.lblOthers.Location = New System.Drawing.Point(12, 180)
        Me.lblOthers.Name = "lblOthers"
        Me.lblOthers.Size = New System.Drawing.Size(38, 16)
        Me.lblOthers.TabIndex = 83
        Me.lblOthers.Text = "Others"
        '
        'cmbOthers
        '
        Me.cmbOthers.Location = New System.Drawing.Point(12, 199)
        Me.cmbOthers.Name = "cmbOthers"
        Me.cmbOthers.Size = New System.Drawing.Size(684, 21)
        Me.cmbOthers.TabIndex = 79
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(640, 262)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(64, 24)
        Me.btnOk.TabIndex = 84
        Me.btnOk.Text = "Apply"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.lblAvalSubgroup)
        Me.pnl1.Controls.Add(Me.cmbAvlSubgroup)
        Me.pnl1.Controls.Add(Me.cmbLngName)
        Me.pnl1.Controls.Add(Me.lblLngName)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl1.Location = New System.Drawing.Point(0, 72)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(712, 96)
        Me.pnl1.TabIndex = 91
        Me.pnl1.Mirrored = RTL
        '
        'lblAvalSubgroup
        '
        Me.lblAvalSubgroup.AutoSize = True
        Me.lblAvalSubgroup.Location = New System.Drawing.Point(15, 47)
        Me.lblAvalSubgroup.Name = "lblAvalSubgroup"
        Me.lblAvalSubgroup.Size = New System.Drawing.Size(102, 16)
        Me.lblAvalSubgroup.TabIndex = 87
        Me.lblAvalSubgroup.Text = "Available Subgroup"
        '
        'cmbAvlSubgroup
        '
        Me.cmbAvlSubgroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAvlSubgroup.ItemHeight = 13
        Me.cmbAvlSubgroup.Location = New System.Drawing.Point(15, 64)
        Me.cmbAvlSubgroup.Name = "cmbAvlSubgroup"
        Me.cmbAvlSubgroup.Size = New System.Drawing.Size(304, 21)
        Me.cmbAvlSubgroup.Sorted = True
        Me.cmbAvlSubgroup.TabIndex = 86
        '
        'cmbLngName
        '
        Me.cmbLngName.ItemHeight = 13
        Me.cmbLngName.Location = New System.Drawing.Point(16, 23)
        Me.cmbLngName.Name = "cmbLngName"
        Me.cmbLngName.Size = New System.Drawing.Size(304, 21)
        Me.cmbLngName.TabIndex = 72
        '
        'lblLngName
        '
        Me.lblLngName.AutoSize = True
        Me.lblLngName.Location = New System.Drawing.Point(16, 6)
        Me.lblLngName.Name = "lblLngName"
        Me.lblLngName.Size = New System.Drawing.Size(89, 16)
        Me.lblLngName.TabIndex = 73
        Me.lblLngName.Text = "Select Language"
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.ucDI5ToolBar1)
        Me.PnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(712, 72)
        Me.PnlTop.TabIndex = 71
        '
        'ucDI5ToolBar1
        '
        Me.ucDI5ToolBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar1.diprop_BigToolBar = False
        Me.ucDI5ToolBar1.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar1.diprop_RTL = RTL
        Me.ucDI5ToolBar1.diprop_SearchValue = ""
        Me.ucDI5ToolBar1.diprop_ShowToolTips = True
        Me.ucDI5ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.ucDI5ToolBar1.Name = "ucDI5ToolBar1"
        Me.ucDI5ToolBar1.Size = New System.Drawing.Size(712, 45)
        Me.ucDI5ToolBar1.TabIndex = 50
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = RTL
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(712, 26)
        Me.ucDI5CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(712, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        Me.PnlToolBarBottom.Mirrored = RTL
        '
        'ucDI5NavigationBar1
        '
        Me.ucDI5NavigationBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar1.diprop_BackText = "Back"
        Me.ucDI5NavigationBar1.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar1.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar1.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar1.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar1.diprop_NextText = "Next"
        Me.ucDI5NavigationBar1.diprop_RTL = RTL
        Me.ucDI5NavigationBar1.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar1.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar1.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar1.Location = New System.Drawing.Point(0, 576)
        Me.ucDI5NavigationBar1.Name = "ucDI5NavigationBar1"
        Me.ucDI5NavigationBar1.Size = New System.Drawing.Size(712, 40)
        Me.ucDI5NavigationBar1.TabIndex = 72
        '
        'FrmDBCon_Subgroup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 616)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.ucDI5NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmDBCon_Subgroup"
        Me.Text = "FrmDBCon_Subgroup"
        Me.PnlMain.ResumeLayout(False)
        Me.Pnl3.ResumeLayout(False)
        Me.pnlMiddle.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbImport.ResumeLayout(False)
        Me.pnlImport.ResumeLayout(False)
        Me.tbsplit.ResumeLayout(False)
        Me.pnlSplit.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.PnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
