Partial Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm


    Private WithEvents frmsource As frmAddSource
    Private WithEvents frmArea As frmArea
    Private WithEvents frmTime As frmAddTime
    Private msDBFilename As String = ""
    Private msHTMLFilename As String = ""
    Private xlApp As Excel.Application = New Excel.ApplicationClass
    Private msTablePrefix As String
    Private msLngCode As String
    Private miDecimalFound As Integer
    Private Const OrgColTblName As String = "OriginalCol_Table"
    Private Const OrgRowTblName As String = "OriginalRow_Table"
    Private moXlApp As Object = New Object
    Private moExcel As clsExcel

    Public Sub New()
        MyBase.New()
        moExcel = New clsExcel(True)
        Me.Mirrored = AppGeneral.RTL

        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents lblTables As System.Windows.Forms.Label
    Friend WithEvents cmbTables As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTopMain As System.Windows.Forms.Panel
    Friend WithEvents lblTblCaption As System.Windows.Forms.Label
    Friend WithEvents pnlInnerTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents lblSubgroup As System.Windows.Forms.Label
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents pnlRowMain As System.Windows.Forms.Panel
    Friend WithEvents pnlRow2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTopRow2 As System.Windows.Forms.Panel
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents splt3 As System.Windows.Forms.Splitter
    Friend WithEvents pnlRow1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTopRow1 As System.Windows.Forms.Panel
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents pnlColMain As System.Windows.Forms.Panel
    Friend WithEvents pnlCol2 As System.Windows.Forms.Panel
    Friend WithEvents pnlColHeader2 As System.Windows.Forms.Panel
    Friend WithEvents lbl9 As System.Windows.Forms.Label
    Friend WithEvents splt1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlCol1 As System.Windows.Forms.Panel
    Friend WithEvents pnlCol1Header As System.Windows.Forms.Panel
    Friend WithEvents lbl8 As System.Windows.Forms.Label
    Friend WithEvents pnlTabControls As System.Windows.Forms.Panel
    Friend WithEvents tabMapping As System.Windows.Forms.TabControl
    Friend WithEvents tpSPO As System.Windows.Forms.TabPage
    Friend WithEvents pnlSPO As System.Windows.Forms.Panel
    Friend WithEvents tpTable As System.Windows.Forms.TabPage
    Friend WithEvents pnlTable As System.Windows.Forms.Panel
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents btnSource As System.Windows.Forms.Button
    Friend WithEvents btnArea As System.Windows.Forms.Button
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblAreaId As System.Windows.Forms.Label
    Friend WithEvents tpColumns As System.Windows.Forms.TabPage
    Friend WithEvents tpRows As System.Windows.Forms.TabPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucUGridRow2 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ucUGridRow1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.lblTables = New System.Windows.Forms.Label
        Me.cmbTables = New System.Windows.Forms.ComboBox
        Me.pnlTopMain = New System.Windows.Forms.Panel
        Me.lblTblCaption = New System.Windows.Forms.Label
        Me.pnlInnerTop = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.lblSubgroup = New System.Windows.Forms.Label
        Me.lblUnit = New System.Windows.Forms.Label
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.cmbSubgroup = New System.Windows.Forms.ComboBox
        Me.cmbUnit = New System.Windows.Forms.ComboBox
        Me.cmbIndicator = New System.Windows.Forms.ComboBox
        Me.pnlRowMain = New System.Windows.Forms.Panel
        Me.pnlRow2 = New System.Windows.Forms.Panel
        Me.pnlTopRow2 = New System.Windows.Forms.Panel
        Me.lbl6 = New System.Windows.Forms.Label
        Me.chk1 = New System.Windows.Forms.CheckBox
        Me.splt3 = New System.Windows.Forms.Splitter
        Me.pnlRow1 = New System.Windows.Forms.Panel
        Me.pnlTopRow1 = New System.Windows.Forms.Panel
        Me.lbl5 = New System.Windows.Forms.Label
        Me.pnlColMain = New System.Windows.Forms.Panel
        Me.pnlCol2 = New System.Windows.Forms.Panel
        Me.ucUGridCol2 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlColHeader2 = New System.Windows.Forms.Panel
        Me.lbl9 = New System.Windows.Forms.Label
        Me.chkColGid = New System.Windows.Forms.CheckBox
        Me.splt1 = New System.Windows.Forms.Splitter
        Me.pnlCol1 = New System.Windows.Forms.Panel
        Me.pnlCol1Header = New System.Windows.Forms.Panel
        Me.lbl8 = New System.Windows.Forms.Label
        Me.ucUGridCol1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlTabControls = New System.Windows.Forms.Panel
        Me.tabMapping = New System.Windows.Forms.TabControl
        Me.tpSPO = New System.Windows.Forms.TabPage
        Me.pnlSPO = New System.Windows.Forms.Panel
        Me.ucUGridSPO = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.tpTable = New System.Windows.Forms.TabPage
        Me.pnlTable = New System.Windows.Forms.Panel
        Me.nudDecimal = New System.Windows.Forms.NumericUpDown
        Me.lblDecimal = New System.Windows.Forms.Label
        Me.btnTime = New System.Windows.Forms.Button
        Me.btnSource = New System.Windows.Forms.Button
        Me.btnArea = New System.Windows.Forms.Button
        Me.txtArea = New System.Windows.Forms.TextBox
        Me.txtAreaId = New System.Windows.Forms.TextBox
        Me.cmbSource = New System.Windows.Forms.ComboBox
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblArea = New System.Windows.Forms.Label
        Me.lblAreaId = New System.Windows.Forms.Label
        Me.tpColumns = New System.Windows.Forms.TabPage
        Me.tpRows = New System.Windows.Forms.TabPage
        CType(Me.ucUGridRow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucUGridRow1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTopMain.SuspendLayout()
        Me.pnlInnerTop.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlRowMain.SuspendLayout()
        Me.pnlRow2.SuspendLayout()
        Me.pnlTopRow2.SuspendLayout()
        Me.pnlRow1.SuspendLayout()
        Me.pnlTopRow1.SuspendLayout()
        Me.pnlColMain.SuspendLayout()
        Me.pnlCol2.SuspendLayout()
        CType(Me.ucUGridCol2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlColHeader2.SuspendLayout()
        Me.pnlCol1.SuspendLayout()
        Me.pnlCol1Header.SuspendLayout()
        CType(Me.ucUGridCol1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTabControls.SuspendLayout()
        Me.tabMapping.SuspendLayout()
        Me.tpSPO.SuspendLayout()
        Me.pnlSPO.SuspendLayout()
        CType(Me.ucUGridSPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTable.SuspendLayout()
        Me.pnlTable.SuspendLayout()
        CType(Me.nudDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpColumns.SuspendLayout()
        Me.tpRows.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucUGridRow2
        '
        Me.ucUGridRow2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucUGridRow2.DisplayLayout.MaxColScrollRegions = 1
        Me.ucUGridRow2.DisplayLayout.MaxRowScrollRegions = 1
        Me.ucUGridRow2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucUGridRow2.DisplayLayout.Override.CellPadding = 0
        Me.ucUGridRow2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucUGridRow2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucUGridRow2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucUGridRow2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucUGridRow2.Location = New System.Drawing.Point(0, 16)
        Me.ucUGridRow2.Name = "ucUGridRow2"
        Me.ucUGridRow2.Size = New System.Drawing.Size(392, 419)
        Me.ucUGridRow2.TabIndex = 3
        Me.ucUGridRow2.Text = "UltraGrid4"
        '
        'ucUGridRow1
        '
        Me.ucUGridRow1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucUGridRow1.DisplayLayout.MaxColScrollRegions = 1
        Me.ucUGridRow1.DisplayLayout.MaxRowScrollRegions = 1
        Me.ucUGridRow1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucUGridRow1.DisplayLayout.Override.CellPadding = 0
        Me.ucUGridRow1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucUGridRow1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucUGridRow1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucUGridRow1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucUGridRow1.Location = New System.Drawing.Point(0, 16)
        Me.ucUGridRow1.Name = "ucUGridRow1"
        Me.ucUGridRow1.Size = New System.Drawing.Size(352, 418)
        Me.ucUGridRow1.TabIndex = 2
        Me.ucUGridRow1.Text = "Available Row Label"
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
        Me.ucDI5NavigationBar.diprop_RTL = False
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
        Me.lblTables.Location = New System.Drawing.Point(8, 80)
        Me.lblTables.Name = "lblTables"
        Me.lblTables.Size = New System.Drawing.Size(34, 16)
        Me.lblTables.TabIndex = 2
        Me.lblTables.Text = "Table"
        Me.lblTables.Visible = False
        '
        'cmbTables
        '
        Me.cmbTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTables.Location = New System.Drawing.Point(49, 76)
        Me.cmbTables.Name = "cmbTables"
        Me.cmbTables.Size = New System.Drawing.Size(96, 21)
        Me.cmbTables.TabIndex = 1
        Me.cmbTables.Visible = False
        '
        'pnlTopMain
        '
        Me.pnlTopMain.BackColor = System.Drawing.Color.White
        Me.pnlTopMain.Controls.Add(Me.lblTblCaption)
        Me.pnlTopMain.Controls.Add(Me.pnlInnerTop)
        Me.pnlTopMain.Controls.Add(Me.cmbTables)
        Me.pnlTopMain.Controls.Add(Me.lblTables)
        Me.pnlTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopMain.Name = "pnlTopMain"
        Me.pnlTopMain.Size = New System.Drawing.Size(752, 112)
        Me.pnlTopMain.TabIndex = 4
        '
        'lblTblCaption
        '
        Me.lblTblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTblCaption.Location = New System.Drawing.Point(0, 72)
        Me.lblTblCaption.Name = "lblTblCaption"
        Me.lblTblCaption.Size = New System.Drawing.Size(704, 40)
        Me.lblTblCaption.TabIndex = 3
        Me.lblTblCaption.Text = "Caption"
        '
        'pnlInnerTop
        '
        Me.pnlInnerTop.Controls.Add(Me.pnlTop)
        Me.pnlInnerTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInnerTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlInnerTop.Name = "pnlInnerTop"
        Me.pnlInnerTop.Size = New System.Drawing.Size(752, 72)
        Me.pnlInnerTop.TabIndex = 4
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
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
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
        'lblSubgroup
        '
        Me.lblSubgroup.AutoSize = True
        Me.lblSubgroup.Location = New System.Drawing.Point(12, 99)
        Me.lblSubgroup.Name = "lblSubgroup"
        Me.lblSubgroup.Size = New System.Drawing.Size(53, 16)
        Me.lblSubgroup.TabIndex = 10
        Me.lblSubgroup.Text = "Subgroup"
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(12, 56)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(24, 16)
        Me.lblUnit.TabIndex = 9
        Me.lblUnit.Text = "Unit"
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Location = New System.Drawing.Point(12, 13)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(48, 16)
        Me.lblIndicator.TabIndex = 8
        Me.lblIndicator.Text = "Indicator"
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
        Me.cmbSubgroup.Size = New System.Drawing.Size(696, 20)
        Me.cmbSubgroup.TabIndex = 7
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
        Me.cmbUnit.Size = New System.Drawing.Size(696, 20)
        Me.cmbUnit.TabIndex = 6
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
        Me.cmbIndicator.Size = New System.Drawing.Size(696, 20)
        Me.cmbIndicator.TabIndex = 5
        '
        'pnlRowMain
        '
        Me.pnlRowMain.Controls.Add(Me.pnlRow2)
        Me.pnlRowMain.Controls.Add(Me.splt3)
        Me.pnlRowMain.Controls.Add(Me.pnlRow1)
        Me.pnlRowMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlRowMain.Name = "pnlRowMain"
        Me.pnlRowMain.Size = New System.Drawing.Size(744, 436)
        Me.pnlRowMain.TabIndex = 1
        '
        'pnlRow2
        '
        Me.pnlRow2.BackColor = System.Drawing.Color.White
        Me.pnlRow2.Controls.Add(Me.pnlTopRow2)
        Me.pnlRow2.Controls.Add(Me.ucUGridRow2)
        Me.pnlRow2.Controls.Add(Me.chk1)
        Me.pnlRow2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow2.Location = New System.Drawing.Point(355, 0)
        Me.pnlRow2.Name = "pnlRow2"
        Me.pnlRow2.Size = New System.Drawing.Size(389, 436)
        Me.pnlRow2.TabIndex = 7
        '
        'pnlTopRow2
        '
        Me.pnlTopRow2.Controls.Add(Me.lbl6)
        Me.pnlTopRow2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRow2.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopRow2.Name = "pnlTopRow2"
        Me.pnlTopRow2.Size = New System.Drawing.Size(389, 16)
        Me.pnlTopRow2.TabIndex = 0
        '
        'lbl6
        '
        Me.lbl6.BackColor = System.Drawing.Color.White
        Me.lbl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl6.Location = New System.Drawing.Point(0, 0)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(389, 16)
        Me.lbl6.TabIndex = 4
        Me.lbl6.Text = "Mapped"
        Me.lbl6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chk1
        '
        Me.chk1.Checked = True
        Me.chk1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk1.Location = New System.Drawing.Point(6, 20)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(13, 13)
        Me.chk1.TabIndex = 4
        Me.chk1.Text = "CheckBox1"
        Me.chk1.Visible = False
        '
        'splt3
        '
        Me.splt3.Location = New System.Drawing.Point(352, 0)
        Me.splt3.Name = "splt3"
        Me.splt3.Size = New System.Drawing.Size(3, 436)
        Me.splt3.TabIndex = 6
        Me.splt3.TabStop = False
        '
        'pnlRow1
        '
        Me.pnlRow1.BackColor = System.Drawing.Color.White
        Me.pnlRow1.Controls.Add(Me.pnlTopRow1)
        Me.pnlRow1.Controls.Add(Me.ucUGridRow1)
        Me.pnlRow1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlRow1.Name = "pnlRow1"
        Me.pnlRow1.Size = New System.Drawing.Size(352, 436)
        Me.pnlRow1.TabIndex = 5
        '
        'pnlTopRow1
        '
        Me.pnlTopRow1.Controls.Add(Me.lbl5)
        Me.pnlTopRow1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopRow1.Name = "pnlTopRow1"
        Me.pnlTopRow1.Size = New System.Drawing.Size(352, 16)
        Me.pnlTopRow1.TabIndex = 0
        '
        'lbl5
        '
        Me.lbl5.BackColor = System.Drawing.Color.White
        Me.lbl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5.Location = New System.Drawing.Point(0, 0)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(352, 16)
        Me.lbl5.TabIndex = 3
        Me.lbl5.Text = "Available"
        Me.lbl5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlColMain
        '
        Me.pnlColMain.Controls.Add(Me.pnlCol2)
        Me.pnlColMain.Controls.Add(Me.splt1)
        Me.pnlColMain.Controls.Add(Me.pnlCol1)
        Me.pnlColMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlColMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlColMain.Name = "pnlColMain"
        Me.pnlColMain.Size = New System.Drawing.Size(744, 436)
        Me.pnlColMain.TabIndex = 0
        '
        'pnlCol2
        '
        Me.pnlCol2.BackColor = System.Drawing.Color.White
        Me.pnlCol2.Controls.Add(Me.ucUGridCol2)
        Me.pnlCol2.Controls.Add(Me.pnlColHeader2)
        Me.pnlCol2.Controls.Add(Me.chkColGid)
        Me.pnlCol2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCol2.Location = New System.Drawing.Point(0, 179)
        Me.pnlCol2.Name = "pnlCol2"
        Me.pnlCol2.Size = New System.Drawing.Size(744, 257)
        Me.pnlCol2.TabIndex = 8
        '
        'ucUGridCol2
        '
        Me.ucUGridCol2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucUGridCol2.DisplayLayout.MaxColScrollRegions = 1
        Me.ucUGridCol2.DisplayLayout.MaxRowScrollRegions = 1
        Me.ucUGridCol2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucUGridCol2.DisplayLayout.Override.CellPadding = 0
        Me.ucUGridCol2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucUGridCol2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucUGridCol2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucUGridCol2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucUGridCol2.Location = New System.Drawing.Point(-1, 16)
        Me.ucUGridCol2.Name = "ucUGridCol2"
        Me.ucUGridCol2.Size = New System.Drawing.Size(745, 252)
        Me.ucUGridCol2.TabIndex = 1
        Me.ucUGridCol2.Text = "UltraGrid2"
        '
        'pnlColHeader2
        '
        Me.pnlColHeader2.Controls.Add(Me.lbl9)
        Me.pnlColHeader2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlColHeader2.Location = New System.Drawing.Point(0, 0)
        Me.pnlColHeader2.Name = "pnlColHeader2"
        Me.pnlColHeader2.Size = New System.Drawing.Size(744, 16)
        Me.pnlColHeader2.TabIndex = 2
        '
        'lbl9
        '
        Me.lbl9.BackColor = System.Drawing.Color.White
        Me.lbl9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl9.Location = New System.Drawing.Point(0, 0)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(744, 16)
        Me.lbl9.TabIndex = 3
        Me.lbl9.Text = "Mapped"
        '
        'chkColGid
        '
        Me.chkColGid.Checked = True
        Me.chkColGid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColGid.Location = New System.Drawing.Point(6, 20)
        Me.chkColGid.Name = "chkColGid"
        Me.chkColGid.Size = New System.Drawing.Size(13, 13)
        Me.chkColGid.TabIndex = 3
        Me.chkColGid.Text = "CheckBox1"
        Me.chkColGid.Visible = False
        '
        'splt1
        '
        Me.splt1.Dock = System.Windows.Forms.DockStyle.Top
        Me.splt1.Location = New System.Drawing.Point(0, 176)
        Me.splt1.Name = "splt1"
        Me.splt1.Size = New System.Drawing.Size(744, 3)
        Me.splt1.TabIndex = 7
        Me.splt1.TabStop = False
        '
        'pnlCol1
        '
        Me.pnlCol1.BackColor = System.Drawing.Color.White
        Me.pnlCol1.Controls.Add(Me.pnlCol1Header)
        Me.pnlCol1.Controls.Add(Me.ucUGridCol1)
        Me.pnlCol1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCol1.Location = New System.Drawing.Point(0, 0)
        Me.pnlCol1.Name = "pnlCol1"
        Me.pnlCol1.Size = New System.Drawing.Size(744, 176)
        Me.pnlCol1.TabIndex = 6
        '
        'pnlCol1Header
        '
        Me.pnlCol1Header.Controls.Add(Me.lbl8)
        Me.pnlCol1Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCol1Header.Location = New System.Drawing.Point(0, 0)
        Me.pnlCol1Header.Name = "pnlCol1Header"
        Me.pnlCol1Header.Size = New System.Drawing.Size(744, 16)
        Me.pnlCol1Header.TabIndex = 1
        '
        'lbl8
        '
        Me.lbl8.BackColor = System.Drawing.Color.White
        Me.lbl8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl8.Location = New System.Drawing.Point(0, 0)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(744, 16)
        Me.lbl8.TabIndex = 3
        Me.lbl8.Text = "Available"
        '
        'ucUGridCol1
        '
        Me.ucUGridCol1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ucUGridCol1.DisplayLayout.MaxColScrollRegions = 1
        Me.ucUGridCol1.DisplayLayout.MaxRowScrollRegions = 1
        Me.ucUGridCol1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucUGridCol1.DisplayLayout.Override.CellPadding = 0
        Me.ucUGridCol1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucUGridCol1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucUGridCol1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucUGridCol1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucUGridCol1.Location = New System.Drawing.Point(0, 16)
        Me.ucUGridCol1.Name = "ucUGridCol1"
        Me.ucUGridCol1.Size = New System.Drawing.Size(744, 168)
        Me.ucUGridCol1.TabIndex = 0
        Me.ucUGridCol1.Text = "UltraGrid1"
        '
        'pnlTabControls
        '
        Me.pnlTabControls.Controls.Add(Me.tabMapping)
        Me.pnlTabControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTabControls.Location = New System.Drawing.Point(0, 112)
        Me.pnlTabControls.Name = "pnlTabControls"
        Me.pnlTabControls.Size = New System.Drawing.Size(752, 462)
        Me.pnlTabControls.TabIndex = 6
        '
        'tabMapping
        '
        Me.tabMapping.Controls.Add(Me.tpSPO)
        Me.tabMapping.Controls.Add(Me.tpColumns)
        Me.tabMapping.Controls.Add(Me.tpTable)
        Me.tabMapping.Controls.Add(Me.tpRows)
        Me.tabMapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMapping.Location = New System.Drawing.Point(0, 0)
        Me.tabMapping.Name = "tabMapping"
        Me.tabMapping.SelectedIndex = 0
        Me.tabMapping.Size = New System.Drawing.Size(752, 462)
        Me.tabMapping.TabIndex = 0
        '
        'tpSPO
        '
        Me.tpSPO.Controls.Add(Me.pnlSPO)
        Me.tpSPO.Location = New System.Drawing.Point(4, 22)
        Me.tpSPO.Name = "tpSPO"
        Me.tpSPO.Size = New System.Drawing.Size(744, 436)
        Me.tpSPO.TabIndex = 0
        Me.tpSPO.Text = "View"
        '
        'pnlSPO
        '
        Me.pnlSPO.Controls.Add(Me.ucUGridSPO)
        Me.pnlSPO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSPO.Location = New System.Drawing.Point(0, 0)
        Me.pnlSPO.Name = "pnlSPO"
        Me.pnlSPO.Size = New System.Drawing.Size(744, 436)
        Me.pnlSPO.TabIndex = 0
        '
        'ucUGridSPO
        '
        Me.ucUGridSPO.DisplayLayout.MaxColScrollRegions = 1
        Me.ucUGridSPO.DisplayLayout.MaxRowScrollRegions = 1
        Me.ucUGridSPO.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ucUGridSPO.DisplayLayout.Override.CellPadding = 0
        Me.ucUGridSPO.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucUGridSPO.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucUGridSPO.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucUGridSPO.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucUGridSPO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucUGridSPO.Location = New System.Drawing.Point(0, 0)
        Me.ucUGridSPO.Name = "ucUGridSPO"
        Me.ucUGridSPO.Size = New System.Drawing.Size(744, 436)
        Me.ucUGridSPO.TabIndex = 4
        Me.ucUGridSPO.Text = "UltraGrid4"
        '
        'tpTable
        '
        Me.tpTable.Controls.Add(Me.pnlTable)
        Me.tpTable.Location = New System.Drawing.Point(4, 22)
        Me.tpTable.Name = "tpTable"
        Me.tpTable.Size = New System.Drawing.Size(744, 436)
        Me.tpTable.TabIndex = 1
        Me.tpTable.Text = "Default"
        '
        'pnlTable
        '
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
        Me.pnlTable.Size = New System.Drawing.Size(744, 436)
        Me.pnlTable.TabIndex = 0
        '
        'nudDecimal
        '
        Me.nudDecimal.Location = New System.Drawing.Point(12, 330)
        Me.nudDecimal.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudDecimal.Name = "nudDecimal"
        Me.nudDecimal.Size = New System.Drawing.Size(50, 20)
        Me.nudDecimal.TabIndex = 23
        '
        'lblDecimal
        '
        Me.lblDecimal.AutoSize = True
        Me.lblDecimal.Location = New System.Drawing.Point(12, 311)
        Me.lblDecimal.Name = "lblDecimal"
        Me.lblDecimal.Size = New System.Drawing.Size(51, 16)
        Me.lblDecimal.TabIndex = 22
        Me.lblDecimal.Text = "Decimals"
        '
        'btnTime
        '
        Me.btnTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTime.BackColor = System.Drawing.SystemColors.Control
        Me.btnTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTime.Location = New System.Drawing.Point(713, 203)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(25, 21)
        Me.btnTime.TabIndex = 18
        Me.btnTime.Text = "..."
        '
        'btnSource
        '
        Me.btnSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSource.BackColor = System.Drawing.SystemColors.Control
        Me.btnSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSource.Location = New System.Drawing.Point(713, 161)
        Me.btnSource.Name = "btnSource"
        Me.btnSource.Size = New System.Drawing.Size(25, 21)
        Me.btnSource.TabIndex = 16
        Me.btnSource.Text = "..."
        '
        'btnArea
        '
        Me.btnArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArea.BackColor = System.Drawing.SystemColors.Control
        Me.btnArea.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnArea.Location = New System.Drawing.Point(713, 288)
        Me.btnArea.Name = "btnArea"
        Me.btnArea.Size = New System.Drawing.Size(25, 21)
        Me.btnArea.TabIndex = 20
        Me.btnArea.Text = "..."
        '
        'txtArea
        '
        Me.txtArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArea.Location = New System.Drawing.Point(12, 288)
        Me.txtArea.Name = "txtArea"
        Me.txtArea.Size = New System.Drawing.Size(696, 20)
        Me.txtArea.TabIndex = 19
        Me.txtArea.Text = ""
        '
        'txtAreaId
        '
        Me.txtAreaId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaId.Location = New System.Drawing.Point(12, 246)
        Me.txtAreaId.Name = "txtAreaId"
        Me.txtAreaId.Size = New System.Drawing.Size(696, 20)
        Me.txtAreaId.TabIndex = 21
        Me.txtAreaId.Text = ""
        '
        'cmbSource
        '
        Me.cmbSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSource.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Location = New System.Drawing.Point(12, 161)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(696, 20)
        Me.cmbSource.TabIndex = 14
        '
        'txtTime
        '
        Me.txtTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTime.Location = New System.Drawing.Point(12, 204)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(696, 20)
        Me.txtTime.TabIndex = 17
        Me.txtTime.Text = ""
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(12, 142)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(40, 16)
        Me.lblSource.TabIndex = 15
        Me.lblSource.Text = "Source"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(12, 185)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(65, 16)
        Me.lblTime.TabIndex = 13
        Me.lblTime.Text = "Time Period"
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(12, 269)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(28, 16)
        Me.lblArea.TabIndex = 12
        Me.lblArea.Text = "Area"
        '
        'lblAreaId
        '
        Me.lblAreaId.AutoSize = True
        Me.lblAreaId.Location = New System.Drawing.Point(12, 227)
        Me.lblAreaId.Name = "lblAreaId"
        Me.lblAreaId.Size = New System.Drawing.Size(42, 16)
        Me.lblAreaId.TabIndex = 11
        Me.lblAreaId.Text = "Area ID"
        '
        'tpColumns
        '
        Me.tpColumns.Controls.Add(Me.pnlColMain)
        Me.tpColumns.Location = New System.Drawing.Point(4, 22)
        Me.tpColumns.Name = "tpColumns"
        Me.tpColumns.Size = New System.Drawing.Size(744, 436)
        Me.tpColumns.TabIndex = 2
        Me.tpColumns.Text = "Columns"
        '
        'tpRows
        '
        Me.tpRows.Controls.Add(Me.pnlRowMain)
        Me.tpRows.Location = New System.Drawing.Point(4, 22)
        Me.tpRows.Name = "tpRows"
        Me.tpRows.Size = New System.Drawing.Size(744, 436)
        Me.tpRows.TabIndex = 3
        Me.tpRows.Text = "Rows"
        '
        'frmMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 614)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTabControls)
        Me.Controls.Add(Me.pnlTopMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMapping"
        Me.Text = "SPSS"
        CType(Me.ucUGridRow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucUGridRow1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTopMain.ResumeLayout(False)
        Me.pnlInnerTop.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlRowMain.ResumeLayout(False)
        Me.pnlRow2.ResumeLayout(False)
        Me.pnlTopRow2.ResumeLayout(False)
        Me.pnlRow1.ResumeLayout(False)
        Me.pnlTopRow1.ResumeLayout(False)
        Me.pnlColMain.ResumeLayout(False)
        Me.pnlCol2.ResumeLayout(False)
        CType(Me.ucUGridCol2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlColHeader2.ResumeLayout(False)
        Me.pnlCol1.ResumeLayout(False)
        Me.pnlCol1Header.ResumeLayout(False)
        CType(Me.ucUGridCol1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTabControls.ResumeLayout(False)
        Me.tabMapping.ResumeLayout(False)
        Me.tpSPO.ResumeLayout(False)
        Me.pnlSPO.ResumeLayout(False)
        CType(Me.ucUGridSPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTable.ResumeLayout(False)
        Me.pnlTable.ResumeLayout(False)
        CType(Me.nudDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpColumns.ResumeLayout(False)
        Me.tpRows.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
