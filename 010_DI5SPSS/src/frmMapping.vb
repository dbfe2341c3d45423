#Region " Imports "

Imports System
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports Microsoft.Win32

Imports GaltaRio.Lib.DI_LibRTL
Imports GaltaRio.Lib.DI_LibRTL.Utility
Imports GaltaRio.Lib.DI_LibRTL.WindowFunction
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibRTL.MessageBoxRTL
Imports GaltaRio.Lib.DI_LibBAL.BALGlobal
Imports GaltaRio.Lib.DI_LibBAL.Classes

#End Region

Partial Public Class frmMapping
    Inherits RTLForm

#Region " Designer Code "

    ''' <summary>
    ''' Container passed to the ContextMenuStrip constructor in InitializeComponent, so ctxMenu is
    ''' registered as one of its components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTopMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlInnerTop1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    ''' <summary>
    ''' Details view with grid lines and a single 745-pixel column; it fills the same area as tab,
    ''' both at (0, 73) and 752 by 501.
    ''' </summary>
    Friend WithEvents lvwFiles As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Body of the Rows tab: pnlRow1 is docked left at 352 wide, splitter3 sits on its right edge,
    ''' and pnlRow2 fills the rest, so dragging the splitter trades width between the two grids.
    ''' </summary>
    Friend WithEvents pnlRowMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlRow2 As System.Windows.Forms.Panel
    Friend WithEvents pnlToprow2 As System.Windows.Forms.Panel
    Friend WithEvents lblMap As System.Windows.Forms.Label
    Friend WithEvents splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents pnlRow1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTopRow1 As System.Windows.Forms.Panel
    Friend WithEvents lblAvl As System.Windows.Forms.Label
    ''' <summary>
    ''' Body of the Columns tab, stacked vertically: pnlCol1 is docked top at 176 high, splitter1
    ''' lies below it, and pnlCol2 fills the remainder. Unlike pnlRowMain, it mirrors when
    ''' AppGeneral.RTL is set.
    ''' </summary>
    Friend WithEvents pnlColMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlCol2 As System.Windows.Forms.Panel
    Friend WithEvents pnlColHeader2 As System.Windows.Forms.Panel
    Friend WithEvents lblMapped As System.Windows.Forms.Label
    Friend WithEvents splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlCol1 As System.Windows.Forms.Panel
    Friend WithEvents pnlColHeader1 As System.Windows.Forms.Panel
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds dgSPO on the SPO page, which tab shows first because SelectedIndex is 0.
    ''' </summary>
    Friend WithEvents pnlSPO As System.Windows.Forms.Panel
    Friend WithEvents tbtable As System.Windows.Forms.TabPage
    Friend WithEvents tbColumns As System.Windows.Forms.TabPage
    Friend WithEvents tbRows As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Holds the Set Denominator and Remove Denominator items; InitializeComponent attaches it to
    ''' no control.
    ''' </summary>
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSetDeno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveDeno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblSubgroup As System.Windows.Forms.Label
    Friend WithEvents lblAreaId As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of the three "..." buttons sits at x 709, anchored top-right beside its field: btnArea
    ''' beside txtArea, btnSource beside cmbSource, btnTime beside txtTime.
    ''' </summary>
    Friend WithEvents btnArea As System.Windows.Forms.Button
    Friend WithEvents btnSource As System.Windows.Forms.Button
    Friend WithEvents btnTime As System.Windows.Forms.Button
    ''' <summary>
    ''' Caption for nudDecimal, whose value runs from the default minimum of 0 up to the Maximum of
    ''' 10.
    ''' </summary>
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    ''' <summary>
    ''' AutoScroll lets the Default tab scroll when it is shorter than its fields, which reach y 350
    ''' at the bottom of nudDecimal.
    ''' </summary>
    Friend WithEvents pnlTable As GaltaRio.Lib.DI_LibRTL.RTLPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dgRow2 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.dgRow1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.lblTables = New System.Windows.Forms.Label
        Me.cmbTables = New System.Windows.Forms.ComboBox
        Me.pnlTopMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlInnerTop1 = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.lblTblCaption = New System.Windows.Forms.Label
        Me.lvwFiles = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.pnlRowMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlRow2 = New System.Windows.Forms.Panel
        Me.pnlToprow2 = New System.Windows.Forms.Panel
        Me.lblMap = New System.Windows.Forms.Label
        Me.chkMpped = New System.Windows.Forms.CheckBox
        Me.splitter3 = New System.Windows.Forms.Splitter
        Me.pnlRow1 = New System.Windows.Forms.Panel
        Me.pnlTopRow1 = New System.Windows.Forms.Panel
        Me.lblAvl = New System.Windows.Forms.Label
        Me.pnlColMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlCol2 = New System.Windows.Forms.Panel
        Me.dgCol2 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlColHeader2 = New System.Windows.Forms.Panel
        Me.lblMapped = New System.Windows.Forms.Label
        Me.chkColGid = New System.Windows.Forms.CheckBox
        Me.splitter1 = New System.Windows.Forms.Splitter
        Me.pnlCol1 = New System.Windows.Forms.Panel
        Me.dgCol1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlColHeader1 = New System.Windows.Forms.Panel
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.tab = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tbSPO = New System.Windows.Forms.TabPage
        Me.pnlSPO = New System.Windows.Forms.Panel
        Me.dgSPO = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.tbtable = New System.Windows.Forms.TabPage
        Me.tbColumns = New System.Windows.Forms.TabPage
        Me.tbRows = New System.Windows.Forms.TabPage
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSetDeno = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveDeno = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.lblUnit = New System.Windows.Forms.Label
        Me.lblSubgroup = New System.Windows.Forms.Label
        Me.cmbSubgroup = New System.Windows.Forms.ComboBox
        Me.cmbIndicator = New System.Windows.Forms.ComboBox
        Me.cmbUnit = New System.Windows.Forms.ComboBox
        Me.lblAreaId = New System.Windows.Forms.Label
        Me.lblArea = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.cmbSource = New System.Windows.Forms.ComboBox
        Me.txtAreaId = New System.Windows.Forms.TextBox
        Me.txtArea = New System.Windows.Forms.TextBox
        Me.btnArea = New System.Windows.Forms.Button
        Me.btnSource = New System.Windows.Forms.Button
        Me.btnTime = New System.Windows.Forms.Button
        Me.lblDecimal = New System.Windows.Forms.Label
        Me.nudDecimal = New System.Windows.Forms.NumericUpDown
        Me.pnlTable = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        CType(Me.dgRow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgRow1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTopMain.SuspendLayout()
        Me.pnlInnerTop1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlRowMain.SuspendLayout()
        Me.pnlRow2.SuspendLayout()
        Me.pnlToprow2.SuspendLayout()
        Me.pnlRow1.SuspendLayout()
        Me.pnlTopRow1.SuspendLayout()
        Me.pnlColMain.SuspendLayout()
        Me.pnlCol2.SuspendLayout()
        CType(Me.dgCol2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlColHeader2.SuspendLayout()
        Me.pnlCol1.SuspendLayout()
        CType(Me.dgCol1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlColHeader1.SuspendLayout()
        Me.tab.SuspendLayout()
        Me.tbSPO.SuspendLayout()
        Me.pnlSPO.SuspendLayout()
        CType(Me.dgSPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbtable.SuspendLayout()
        Me.tbColumns.SuspendLayout()
        Me.tbRows.SuspendLayout()
        Me.ctxMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.nudDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTable.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgRow2
        '
        Me.dgRow2.DisplayLayout.MaxColScrollRegions = 1
        Me.dgRow2.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgRow2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgRow2.DisplayLayout.Override.CellPadding = 0
        Me.dgRow2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgRow2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgRow2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgRow2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgRow2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRow2.Location = New System.Drawing.Point(0, 16)
        Me.dgRow2.Name = "dgRow2"
        Me.dgRow2.Size = New System.Drawing.Size(389, 459)
        Me.dgRow2.TabIndex = 3
        Me.dgRow2.Text = "UltraGrid4"
        '
        'dgRow1
        '
        Me.dgRow1.DisplayLayout.MaxColScrollRegions = 1
        Me.dgRow1.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgRow1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgRow1.DisplayLayout.Override.CellPadding = 0
        Me.dgRow1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgRow1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgRow1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgRow1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgRow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRow1.Location = New System.Drawing.Point(0, 16)
        Me.dgRow1.Name = "dgRow1"
        Me.dgRow1.Size = New System.Drawing.Size(352, 459)
        Me.dgRow1.TabIndex = 2
        Me.dgRow1.Text = "Available Row Label"
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.White
        Me.pnlBottom.Controls.Add(Me.ucDI5NavigationBar)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 574)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(752, 40)
        Me.pnlBottom.TabIndex = 2
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = AppGeneral.RTL
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, -8)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(752, 48)
        Me.ucDI5NavigationBar.TabIndex = 10
        '
        'lblTables
        '
        Me.lblTables.AutoSize = True
        Me.lblTables.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTables.Location = New System.Drawing.Point(12, 10)
        Me.lblTables.Name = "lblTables"
        Me.lblTables.Size = New System.Drawing.Size(39, 13)
        Me.lblTables.TabIndex = 2
        Me.lblTables.Text = "Table"
        '
        'cmbTables
        '
        Me.cmbTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTables.Location = New System.Drawing.Point(53, 6)
        Me.cmbTables.Name = "cmbTables"
        Me.cmbTables.Size = New System.Drawing.Size(96, 21)
        Me.cmbTables.TabIndex = 1
        '
        'pnlTopMain
        '
        Me.pnlTopMain.BackColor = System.Drawing.Color.White
        Me.pnlTopMain.Controls.Add(Me.pnlInnerTop1)
        Me.pnlTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopMain.Name = "pnlTopMain"
        Me.pnlTopMain.Size = New System.Drawing.Size(752, 73)
        Me.pnlTopMain.TabIndex = 4
        Me.pnlTopMain.Mirrored = AppGeneral.RTL
        '
        'pnlInnerTop1
        '
        Me.pnlInnerTop1.Controls.Add(Me.pnlTop)
        Me.pnlInnerTop1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInnerTop1.Location = New System.Drawing.Point(0, 0)
        Me.pnlInnerTop1.Name = "pnlInnerTop1"
        Me.pnlInnerTop1.Size = New System.Drawing.Size(752, 72)
        Me.pnlInnerTop1.TabIndex = 4
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(752, 72)
        Me.pnlTop.TabIndex = 29
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = CType(1, Object)
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(752, 44)
        Me.ucDI5ToolBar.TabIndex = 51
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(752, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(752, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'lblTblCaption
        '
        Me.lblTblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTblCaption.Location = New System.Drawing.Point(12, 34)
        Me.lblTblCaption.Name = "lblTblCaption"
        Me.lblTblCaption.Size = New System.Drawing.Size(704, 40)
        Me.lblTblCaption.TabIndex = 3
        Me.lblTblCaption.Text = "Caption"
        '
        'lvwFiles
        '
        Me.lvwFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFiles.GridLines = True
        Me.lvwFiles.Location = New System.Drawing.Point(0, 73)
        Me.lvwFiles.Name = "lvwFiles"
        Me.lvwFiles.Size = New System.Drawing.Size(752, 501)
        Me.lvwFiles.TabIndex = 0
        Me.lvwFiles.UseCompatibleStateImageBehavior = False
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 745
        '
        'pnlRowMain
        '
        Me.pnlRowMain.Controls.Add(Me.pnlRow2)
        Me.pnlRowMain.Controls.Add(Me.splitter3)
        Me.pnlRowMain.Controls.Add(Me.pnlRow1)
        Me.pnlRowMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlRowMain.Name = "pnlRowMain"
        Me.pnlRowMain.Size = New System.Drawing.Size(744, 475)
        Me.pnlRowMain.TabIndex = 1
        '
        'pnlRow2
        '
        Me.pnlRow2.BackColor = System.Drawing.Color.White
        Me.pnlRow2.Controls.Add(Me.dgRow2)
        Me.pnlRow2.Controls.Add(Me.pnlToprow2)
        Me.pnlRow2.Controls.Add(Me.chkMpped)
        Me.pnlRow2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow2.Location = New System.Drawing.Point(355, 0)
        Me.pnlRow2.Name = "pnlRow2"
        Me.pnlRow2.Size = New System.Drawing.Size(389, 475)
        Me.pnlRow2.TabIndex = 7
        '
        'pnlToprow2
        '
        Me.pnlToprow2.Controls.Add(Me.lblMap)
        Me.pnlToprow2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToprow2.Location = New System.Drawing.Point(0, 0)
        Me.pnlToprow2.Name = "pnlToprow2"
        Me.pnlToprow2.Size = New System.Drawing.Size(389, 16)
        Me.pnlToprow2.TabIndex = 0
        '
        'lblMap
        '
        Me.lblMap.BackColor = System.Drawing.Color.White
        Me.lblMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMap.Location = New System.Drawing.Point(0, 0)
        Me.lblMap.Name = "lblMap"
        Me.lblMap.Size = New System.Drawing.Size(389, 16)
        Me.lblMap.TabIndex = 4
        Me.lblMap.Text = "Mapped"
        Me.lblMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkMpped
        '
        Me.chkMpped.Checked = True
        Me.chkMpped.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMpped.Location = New System.Drawing.Point(6, 20)
        Me.chkMpped.Name = "chkMpped"
        Me.chkMpped.Size = New System.Drawing.Size(13, 13)
        Me.chkMpped.TabIndex = 4
        Me.chkMpped.Text = "chkMpped"
        Me.chkMpped.Visible = False
        '
        'splitter3
        '
        Me.splitter3.Location = New System.Drawing.Point(352, 0)
        Me.splitter3.Name = "splitter3"
        Me.splitter3.Size = New System.Drawing.Size(3, 475)
        Me.splitter3.TabIndex = 6
        Me.splitter3.TabStop = False
        '
        'pnlRow1
        '
        Me.pnlRow1.BackColor = System.Drawing.Color.White
        Me.pnlRow1.Controls.Add(Me.dgRow1)
        Me.pnlRow1.Controls.Add(Me.pnlTopRow1)
        Me.pnlRow1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlRow1.Name = "pnlRow1"
        Me.pnlRow1.Size = New System.Drawing.Size(352, 475)
        Me.pnlRow1.TabIndex = 5
        '
        'pnlTopRow1
        '
        Me.pnlTopRow1.Controls.Add(Me.lblAvl)
        Me.pnlTopRow1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopRow1.Name = "pnlTopRow1"
        Me.pnlTopRow1.Size = New System.Drawing.Size(352, 16)
        Me.pnlTopRow1.TabIndex = 0
        '
        'lblAvl
        '
        Me.lblAvl.BackColor = System.Drawing.Color.White
        Me.lblAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvl.Location = New System.Drawing.Point(0, 0)
        Me.lblAvl.Name = "lblAvl"
        Me.lblAvl.Size = New System.Drawing.Size(352, 16)
        Me.lblAvl.TabIndex = 3
        Me.lblAvl.Text = "Available"
        Me.lblAvl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlColMain
        '
        Me.pnlColMain.Controls.Add(Me.pnlCol2)
        Me.pnlColMain.Controls.Add(Me.splitter1)
        Me.pnlColMain.Controls.Add(Me.pnlCol1)
        Me.pnlColMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlColMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlColMain.Name = "pnlColMain"
        Me.pnlColMain.Size = New System.Drawing.Size(744, 475)
        Me.pnlColMain.TabIndex = 0
        Me.pnlColMain.Mirrored = AppGeneral.RTL
        '
        'pnlCol2
        '
        Me.pnlCol2.BackColor = System.Drawing.Color.White
        Me.pnlCol2.Controls.Add(Me.dgCol2)
        Me.pnlCol2.Controls.Add(Me.pnlColHeader2)
        Me.pnlCol2.Controls.Add(Me.chkColGid)
        Me.pnlCol2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCol2.Location = New System.Drawing.Point(0, 179)
        Me.pnlCol2.Name = "pnlCol2"
        Me.pnlCol2.Size = New System.Drawing.Size(744, 296)
        Me.pnlCol2.TabIndex = 8
        '
        'dgCol2
        '
        Me.dgCol2.DisplayLayout.MaxColScrollRegions = 1
        Me.dgCol2.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgCol2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgCol2.DisplayLayout.Override.CellPadding = 0
        Me.dgCol2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgCol2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgCol2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgCol2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgCol2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgCol2.Location = New System.Drawing.Point(0, 16)
        Me.dgCol2.Name = "dgCol2"
        Me.dgCol2.Size = New System.Drawing.Size(744, 280)
        Me.dgCol2.TabIndex = 1
        Me.dgCol2.Text = "UltraGrid2"
        '
        'pnlColHeader2
        '
        Me.pnlColHeader2.Controls.Add(Me.lblMapped)
        Me.pnlColHeader2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlColHeader2.Location = New System.Drawing.Point(0, 0)
        Me.pnlColHeader2.Name = "pnlColHeader2"
        Me.pnlColHeader2.Size = New System.Drawing.Size(744, 16)
        Me.pnlColHeader2.TabIndex = 2
        '
        'lblMapped
        '
        Me.lblMapped.BackColor = System.Drawing.Color.White
        Me.lblMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMapped.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapped.Location = New System.Drawing.Point(0, 0)
        Me.lblMapped.Name = "lblMapped"
        Me.lblMapped.Size = New System.Drawing.Size(744, 16)
        Me.lblMapped.TabIndex = 3
        Me.lblMapped.Text = "Mapped"
        '
        'chkColGid
        '
        Me.chkColGid.Checked = True
        Me.chkColGid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColGid.Location = New System.Drawing.Point(6, 20)
        Me.chkColGid.Name = "chkColGid"
        Me.chkColGid.Size = New System.Drawing.Size(13, 13)
        Me.chkColGid.TabIndex = 3
        Me.chkColGid.Text = "chkMpped"
        Me.chkColGid.Visible = False
        '
        'splitter1
        '
        Me.splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitter1.Location = New System.Drawing.Point(0, 176)
        Me.splitter1.Name = "splitter1"
        Me.splitter1.Size = New System.Drawing.Size(744, 3)
        Me.splitter1.TabIndex = 7
        Me.splitter1.TabStop = False
        '
        'pnlCol1
        '
        Me.pnlCol1.BackColor = System.Drawing.Color.White
        Me.pnlCol1.Controls.Add(Me.dgCol1)
        Me.pnlCol1.Controls.Add(Me.pnlColHeader1)
        Me.pnlCol1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCol1.Location = New System.Drawing.Point(0, 0)
        Me.pnlCol1.Name = "pnlCol1"
        Me.pnlCol1.Size = New System.Drawing.Size(744, 176)
        Me.pnlCol1.TabIndex = 6
        '
        'dgCol1
        '
        Me.dgCol1.DisplayLayout.MaxColScrollRegions = 1
        Me.dgCol1.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgCol1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgCol1.DisplayLayout.Override.CellPadding = 0
        Me.dgCol1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgCol1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgCol1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgCol1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgCol1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgCol1.Location = New System.Drawing.Point(0, 16)
        Me.dgCol1.Name = "dgCol1"
        Me.dgCol1.Size = New System.Drawing.Size(744, 160)
        Me.dgCol1.TabIndex = 0
        Me.dgCol1.Text = "UltraGrid1"
        '
        'pnlColHeader1
        '
        Me.pnlColHeader1.Controls.Add(Me.lblAvailable)
        Me.pnlColHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlColHeader1.Location = New System.Drawing.Point(0, 0)
        Me.pnlColHeader1.Name = "pnlColHeader1"
        Me.pnlColHeader1.Size = New System.Drawing.Size(744, 16)
        Me.pnlColHeader1.TabIndex = 1
        '
        'lblAvailable
        '
        Me.lblAvailable.BackColor = System.Drawing.Color.White
        Me.lblAvailable.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.Location = New System.Drawing.Point(0, 0)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Size = New System.Drawing.Size(744, 16)
        Me.lblAvailable.TabIndex = 3
        Me.lblAvailable.Text = "Available"
        '
        'tab
        '
        Me.tab.Controls.Add(Me.tbSPO)
        Me.tab.Controls.Add(Me.tbtable)
        Me.tab.Controls.Add(Me.tbColumns)
        Me.tab.Controls.Add(Me.tbRows)
        Me.tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab.Location = New System.Drawing.Point(0, 73)
        Me.tab.Name = "tab"
        Me.tab.SelectedIndex = 0
        Me.tab.Size = New System.Drawing.Size(752, 501)
        Me.tab.TabIndex = 0
        Me.tab.Mirrored = AppGeneral.RTL
        '
        'tbSPO
        '
        Me.tbSPO.Controls.Add(Me.pnlSPO)
        Me.tbSPO.Location = New System.Drawing.Point(4, 22)
        Me.tbSPO.Name = "tbSPO"
        Me.tbSPO.Size = New System.Drawing.Size(744, 475)
        Me.tbSPO.TabIndex = 0
        Me.tbSPO.Text = "SPO"
        '
        'pnlSPO
        '
        Me.pnlSPO.Controls.Add(Me.dgSPO)
        Me.pnlSPO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSPO.Location = New System.Drawing.Point(0, 0)
        Me.pnlSPO.Name = "pnlSPO"
        Me.pnlSPO.Size = New System.Drawing.Size(744, 475)
        Me.pnlSPO.TabIndex = 0
        '
        'dgSPO
        '
        Me.dgSPO.DisplayLayout.MaxColScrollRegions = 1
        Me.dgSPO.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgSPO.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgSPO.DisplayLayout.Override.CellPadding = 0
        Me.dgSPO.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgSPO.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgSPO.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgSPO.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgSPO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSPO.Location = New System.Drawing.Point(0, 0)
        Me.dgSPO.Name = "dgSPO"
        Me.dgSPO.Size = New System.Drawing.Size(744, 475)
        Me.dgSPO.TabIndex = 4
        Me.dgSPO.Text = "UltraGrid4"
        '
        'tbtable
        '
        Me.tbtable.Controls.Add(Me.pnlTable)
        Me.tbtable.Location = New System.Drawing.Point(4, 22)
        Me.tbtable.Name = "tbtable"
        Me.tbtable.Size = New System.Drawing.Size(744, 475)
        Me.tbtable.TabIndex = 1
        Me.tbtable.Text = "Default"
        '
        'tbColumns
        '
        Me.tbColumns.Controls.Add(Me.pnlColMain)
        Me.tbColumns.Location = New System.Drawing.Point(4, 22)
        Me.tbColumns.Name = "tbColumns"
        Me.tbColumns.Size = New System.Drawing.Size(744, 475)
        Me.tbColumns.TabIndex = 2
        Me.tbColumns.Text = "Columns"
        '
        'tbRows
        '
        Me.tbRows.Controls.Add(Me.pnlRowMain)
        Me.tbRows.Location = New System.Drawing.Point(4, 22)
        Me.tbRows.Name = "tbRows"
        Me.tbRows.Size = New System.Drawing.Size(744, 475)
        Me.tbRows.TabIndex = 3
        Me.tbRows.Text = "Rows"
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSetDeno, Me.mnuRemoveDeno})
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.Size = New System.Drawing.Size(178, 48)
        '
        'mnuSetDeno
        '
        Me.mnuSetDeno.Name = "mnuSetDeno"
        Me.mnuSetDeno.Size = New System.Drawing.Size(177, 22)
        Me.mnuSetDeno.Text = "Set Denominator"
        '
        'mnuRemoveDeno
        '
        Me.mnuRemoveDeno.Name = "mnuRemoveDeno"
        Me.mnuRemoveDeno.Size = New System.Drawing.Size(177, 22)
        Me.mnuRemoveDeno.Text = "Remove Denominator"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTables)
        Me.Panel1.Controls.Add(Me.cmbTables)
        Me.Panel1.Controls.Add(Me.lblTblCaption)
        Me.Panel1.Location = New System.Drawing.Point(0, 301)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(759, 85)
        Me.Panel1.TabIndex = 7
        Me.Panel1.Mirrored = AppGeneral.RTL
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Location = New System.Drawing.Point(12, 13)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(48, 13)
        Me.lblIndicator.TabIndex = 8
        Me.lblIndicator.Text = "Indicator"
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(12, 56)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(26, 13)
        Me.lblUnit.TabIndex = 9
        Me.lblUnit.Text = "Unit"
        '
        'lblSubgroup
        '
        Me.lblSubgroup.AutoSize = True
        Me.lblSubgroup.Location = New System.Drawing.Point(12, 99)
        Me.lblSubgroup.Name = "lblSubgroup"
        Me.lblSubgroup.Size = New System.Drawing.Size(53, 13)
        Me.lblSubgroup.TabIndex = 10
        Me.lblSubgroup.Text = "Subgroup"
        '
        'cmbSubgroup
        '
        Me.cmbSubgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmbSubgroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSubgroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubgroup.Location = New System.Drawing.Point(12, 118)
        Me.cmbSubgroup.Name = "cmbSubgroup"
        Me.cmbSubgroup.Size = New System.Drawing.Size(691, 21)
        Me.cmbSubgroup.TabIndex = 7
        '
        'cmbIndicator
        '
        Me.cmbIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmbIndicator.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIndicator.Location = New System.Drawing.Point(12, 32)
        Me.cmbIndicator.Name = "cmbIndicator"
        Me.cmbIndicator.Size = New System.Drawing.Size(691, 21)
        Me.cmbIndicator.TabIndex = 5
        '
        'cmbUnit
        '
        Me.cmbUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmbUnit.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Location = New System.Drawing.Point(12, 75)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(691, 21)
        Me.cmbUnit.TabIndex = 6
        '
        'lblAreaId
        '
        Me.lblAreaId.AutoSize = True
        Me.lblAreaId.Location = New System.Drawing.Point(12, 227)
        Me.lblAreaId.Name = "lblAreaId"
        Me.lblAreaId.Size = New System.Drawing.Size(43, 13)
        Me.lblAreaId.TabIndex = 11
        Me.lblAreaId.Text = "Area ID"
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(12, 269)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(29, 13)
        Me.lblArea.TabIndex = 12
        Me.lblArea.Text = "Area"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(12, 185)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(63, 13)
        Me.lblTime.TabIndex = 13
        Me.lblTime.Text = "Time Period"
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(12, 142)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(41, 13)
        Me.lblSource.TabIndex = 15
        Me.lblSource.Text = "Source"
        '
        'txtTime
        '
        Me.txtTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTime.Location = New System.Drawing.Point(12, 204)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(692, 20)
        Me.txtTime.TabIndex = 17
        '
        'cmbSource
        '
        Me.cmbSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSource.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Location = New System.Drawing.Point(12, 161)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(691, 21)
        Me.cmbSource.TabIndex = 14
        '
        'txtAreaId
        '
        Me.txtAreaId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaId.Location = New System.Drawing.Point(12, 246)
        Me.txtAreaId.Name = "txtAreaId"
        Me.txtAreaId.Size = New System.Drawing.Size(691, 20)
        Me.txtAreaId.TabIndex = 21
        '
        'txtArea
        '
        Me.txtArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArea.Location = New System.Drawing.Point(12, 288)
        Me.txtArea.Name = "txtArea"
        Me.txtArea.Size = New System.Drawing.Size(691, 20)
        Me.txtArea.TabIndex = 19
        '
        'btnArea
        '
        Me.btnArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArea.BackColor = System.Drawing.SystemColors.Control
        Me.btnArea.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnArea.Location = New System.Drawing.Point(709, 288)
        Me.btnArea.Name = "btnArea"
        Me.btnArea.Size = New System.Drawing.Size(25, 21)
        Me.btnArea.TabIndex = 20
        Me.btnArea.Text = "..."
        Me.btnArea.UseVisualStyleBackColor = False
        '
        'btnSource
        '
        Me.btnSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSource.BackColor = System.Drawing.SystemColors.Control
        Me.btnSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSource.Location = New System.Drawing.Point(709, 161)
        Me.btnSource.Name = "btnSource"
        Me.btnSource.Size = New System.Drawing.Size(25, 21)
        Me.btnSource.TabIndex = 16
        Me.btnSource.Text = "..."
        Me.btnSource.UseVisualStyleBackColor = False
        '
        'btnTime
        '
        Me.btnTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTime.BackColor = System.Drawing.SystemColors.Control
        Me.btnTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTime.Location = New System.Drawing.Point(709, 203)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(25, 21)
        Me.btnTime.TabIndex = 18
        Me.btnTime.Text = "..."
        Me.btnTime.UseVisualStyleBackColor = False
        '
        'lblDecimal
        '
        Me.lblDecimal.AutoSize = True
        Me.lblDecimal.Location = New System.Drawing.Point(12, 311)
        Me.lblDecimal.Name = "lblDecimal"
        Me.lblDecimal.Size = New System.Drawing.Size(50, 13)
        Me.lblDecimal.TabIndex = 22
        Me.lblDecimal.Text = "Decimals"
        '
        'nudDecimal
        '
        Me.nudDecimal.Location = New System.Drawing.Point(12, 330)
        Me.nudDecimal.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudDecimal.Name = "nudDecimal"
        Me.nudDecimal.Size = New System.Drawing.Size(50, 20)
        Me.nudDecimal.TabIndex = 23
        '
        'pnlTable
        '
        Me.pnlTable.AutoScroll = True
        Me.pnlTable.BackColor = System.Drawing.Color.White
        Me.pnlTable.Controls.Add(Me.nudDecimal)
        Me.pnlTable.Controls.Add(Me.lblDecimal)
        Me.pnlTable.Controls.Add(Me.btnTime)
        Me.pnlTable.Controls.Add(Me.btnSource)
        Me.pnlTable.Controls.Add(Me.btnArea)
        Me.pnlTable.Controls.Add(Me.txtArea)
        Me.pnlTable.Controls.Add(Me.txtAreaId)
        Me.pnlTable.Controls.Add(Me.cmbSource)
        Me.pnlTable.Controls.Add(Me.txtTime)
        Me.pnlTable.Controls.Add(Me.lblSource)
        Me.pnlTable.Controls.Add(Me.lblTime)
        Me.pnlTable.Controls.Add(Me.lblArea)
        Me.pnlTable.Controls.Add(Me.lblAreaId)
        Me.pnlTable.Controls.Add(Me.cmbUnit)
        Me.pnlTable.Controls.Add(Me.cmbIndicator)
        Me.pnlTable.Controls.Add(Me.cmbSubgroup)
        Me.pnlTable.Controls.Add(Me.lblSubgroup)
        Me.pnlTable.Controls.Add(Me.lblUnit)
        Me.pnlTable.Controls.Add(Me.lblIndicator)
        Me.pnlTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTable.Location = New System.Drawing.Point(0, 0)
        Me.pnlTable.Name = "pnlTable"
        Me.pnlTable.Size = New System.Drawing.Size(744, 475)
        Me.pnlTable.TabIndex = 0
        '
        'frmMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 614)
        Me.ControlBox = False
        Me.Controls.Add(Me.tab)
        Me.Controls.Add(Me.lvwFiles)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTopMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMapping"
        Me.Text = "SPSS"
        CType(Me.dgRow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgRow1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTopMain.ResumeLayout(False)
        Me.pnlInnerTop1.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlRowMain.ResumeLayout(False)
        Me.pnlRow2.ResumeLayout(False)
        Me.pnlToprow2.ResumeLayout(False)
        Me.pnlRow1.ResumeLayout(False)
        Me.pnlTopRow1.ResumeLayout(False)
        Me.pnlColMain.ResumeLayout(False)
        Me.pnlCol2.ResumeLayout(False)
        CType(Me.dgCol2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlColHeader2.ResumeLayout(False)
        Me.pnlCol1.ResumeLayout(False)
        CType(Me.dgCol1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlColHeader1.ResumeLayout(False)
        Me.tab.ResumeLayout(False)
        Me.tbSPO.ResumeLayout(False)
        Me.pnlSPO.ResumeLayout(False)
        CType(Me.dgSPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbtable.ResumeLayout(False)
        Me.tbColumns.ResumeLayout(False)
        Me.tbRows.ResumeLayout(False)
        Me.ctxMenu.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.nudDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTable.ResumeLayout(False)
        Me.pnlTable.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
