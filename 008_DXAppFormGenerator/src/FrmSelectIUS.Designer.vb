Partial Public Class FrmSelectIUS
	Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
	Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSelectIUS))
        Me.CmbIndicator = New System.Windows.Forms.ComboBox
        Me.CmbUnit = New System.Windows.Forms.ComboBox
        Me.CmbSub = New System.Windows.Forms.ComboBox
        Me.CmbType = New System.Windows.Forms.ComboBox
        Me.LblType = New System.Windows.Forms.Label
        Me.cmbHeader = New System.Windows.Forms.ComboBox
        Me.LblHead = New System.Windows.Forms.Label
        Me.TxtText = New System.Windows.Forms.TextBox
        Me.LblText = New System.Windows.Forms.Label
        Me.Panel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnValidate = New System.Windows.Forms.Button
        Me.BtnApply = New System.Windows.Forms.Button
        Me.btnok = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.LblIndicator = New System.Windows.Forms.Label
        Me.LblSubgroup = New System.Windows.Forms.Label
        Me.LblUnit = New System.Windows.Forms.Label
        Me.PnlSubgroupGrid = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.GrdSubGroup = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.BtnNew = New System.Windows.Forms.Button
        Me.txtQuestionNumber = New System.Windows.Forms.TextBox
        Me.LblQuestionNumber = New System.Windows.Forms.Label
        Me.btnDelete = New System.Windows.Forms.Button
        Me.lblOptions = New System.Windows.Forms.Label
        Me.pnlCalculate = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.txtFormula = New System.Windows.Forms.TextBox
        Me.lvwOptions = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lvwQuestions = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lblFormula = New System.Windows.Forms.Label
        Me.pnlAggType = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlAggQuestions = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmbPercType = New System.Windows.Forms.ComboBox
        Me.lvwAggQuestions = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.lvwAggOptions = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.txtAggFormula = New System.Windows.Forms.TextBox
        Me.cmbAggType = New System.Windows.Forms.ComboBox
        Me.lblAggType = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbcComIdx = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tbScale = New System.Windows.Forms.TabPage
        Me.numMaxScale = New System.Windows.Forms.NumericUpDown
        Me.numMinScale = New System.Windows.Forms.NumericUpDown
        Me.numDecimal = New System.Windows.Forms.NumericUpDown
        Me.lblMaxScale = New System.Windows.Forms.Label
        Me.lblMinScale = New System.Windows.Forms.Label
        Me.lblDecimal = New System.Windows.Forms.Label
        Me.tbIndices = New System.Windows.Forms.TabPage
        Me.lvwCompositeIndices = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.tbWeight = New System.Windows.Forms.TabPage
        Me.dgComIdx = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.TabControl1 = New GaltaRio.Lib.DI_LibRTL.RTLTabControl
        Me.tb2 = New System.Windows.Forms.TabPage
        Me.tb1 = New System.Windows.Forms.TabPage
        Me.chkRequired = New System.Windows.Forms.CheckBox
        Me.pnlOthers = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.txtDefaultValue = New System.Windows.Forms.TextBox
        Me.lblDefaultValue = New System.Windows.Forms.Label
        Me.txtMaximum = New System.Windows.Forms.TextBox
        Me.txtMinimum = New System.Windows.Forms.TextBox
        Me.lblMaximum = New System.Windows.Forms.Label
        Me.lblMinimum = New System.Windows.Forms.Label
        Me.pnlGridTypeQuestions = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Panel3 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.dgGridTypeQuestion = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.btnRows = New System.Windows.Forms.Button
        Me.btnColumns = New System.Windows.Forms.Button
        Me.numRows = New System.Windows.Forms.NumericUpDown
        Me.numColumns = New System.Windows.Forms.NumericUpDown
        Me.lblRows = New System.Windows.Forms.Label
        Me.lblColumns = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.PnlSubgroupGrid.SuspendLayout()
        CType(Me.GrdSubGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCalculate.SuspendLayout()
        Me.pnlAggType.SuspendLayout()
        Me.pnlAggQuestions.SuspendLayout()
        Me.tbcComIdx.SuspendLayout()
        Me.tbScale.SuspendLayout()
        CType(Me.numMaxScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbIndices.SuspendLayout()
        Me.tbWeight.SuspendLayout()
        CType(Me.dgComIdx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.pnlOthers.SuspendLayout()
        Me.pnlGridTypeQuestions.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgGridTypeQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmbIndicator
        '
        Me.CmbIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIndicator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbIndicator.Location = New System.Drawing.Point(21, 195)
        Me.CmbIndicator.Name = "CmbIndicator"
        Me.CmbIndicator.Size = New System.Drawing.Size(762, 21)
        Me.CmbIndicator.TabIndex = 9
        '
        'CmbUnit
        '
        Me.CmbUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUnit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbUnit.Location = New System.Drawing.Point(21, 241)
        Me.CmbUnit.Name = "CmbUnit"
        Me.CmbUnit.Size = New System.Drawing.Size(762, 21)
        Me.CmbUnit.TabIndex = 11
        '
        'CmbSub
        '
        Me.CmbSub.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbSub.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSub.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbSub.Location = New System.Drawing.Point(21, 286)
        Me.CmbSub.Name = "CmbSub"
        Me.CmbSub.Size = New System.Drawing.Size(762, 21)
        Me.CmbSub.TabIndex = 13
        '
        'CmbType
        '
        Me.CmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbType.Location = New System.Drawing.Point(21, 150)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(762, 21)
        Me.CmbType.TabIndex = 7
        '
        'LblType
        '
        Me.LblType.AutoSize = True
        Me.LblType.Location = New System.Drawing.Point(21, 132)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(31, 13)
        Me.LblType.TabIndex = 6
        Me.LblType.Text = "Type"
        '
        'cmbHeader
        '
        Me.cmbHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbHeader.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbHeader.Location = New System.Drawing.Point(21, 48)
        Me.cmbHeader.Name = "cmbHeader"
        Me.cmbHeader.Size = New System.Drawing.Size(762, 21)
        Me.cmbHeader.TabIndex = 3
        '
        'LblHead
        '
        Me.LblHead.AutoSize = True
        Me.LblHead.Location = New System.Drawing.Point(21, 30)
        Me.LblHead.Name = "LblHead"
        Me.LblHead.Size = New System.Drawing.Size(33, 13)
        Me.LblHead.TabIndex = 2
        Me.LblHead.Text = "Head"
        '
        'TxtText
        '
        Me.TxtText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtText.Location = New System.Drawing.Point(21, 91)
        Me.TxtText.Multiline = True
        Me.TxtText.Name = "TxtText"
        Me.TxtText.Size = New System.Drawing.Size(762, 38)
        Me.TxtText.TabIndex = 5
        '
        'LblText
        '
        Me.LblText.Location = New System.Drawing.Point(21, 73)
        Me.LblText.Name = "LblText"
        Me.LblText.Size = New System.Drawing.Size(35, 13)
        Me.LblText.TabIndex = 4
        Me.LblText.Text = "Text"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnValidate)
        Me.Panel1.Controls.Add(Me.BtnApply)
        Me.Panel1.Controls.Add(Me.btnok)
        Me.Panel1.Controls.Add(Me.BtnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 544)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(794, 34)
        Me.Panel1.TabIndex = 79
        '
        'btnValidate
        '
        Me.btnValidate.BackColor = System.Drawing.SystemColors.Control
        Me.btnValidate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnValidate.Location = New System.Drawing.Point(24, 0)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(73, 21)
        Me.btnValidate.TabIndex = 14
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.UseVisualStyleBackColor = False
        '
        'BtnApply
        '
        Me.BtnApply.BackColor = System.Drawing.SystemColors.Control
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Location = New System.Drawing.Point(710, 3)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 13
        Me.BtnApply.Text = "Apply"
        Me.BtnApply.UseVisualStyleBackColor = False
        '
        'btnok
        '
        Me.btnok.BackColor = System.Drawing.SystemColors.Control
        Me.btnok.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnok.Location = New System.Drawing.Point(558, 3)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(73, 21)
        Me.btnok.TabIndex = 12
        Me.btnok.Text = "OK"
        Me.btnok.UseVisualStyleBackColor = False
        '
        'BtnCancel
        '
        Me.BtnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnCancel.Location = New System.Drawing.Point(634, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(73, 21)
        Me.BtnCancel.TabIndex = 11
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = False
        '
        'LblIndicator
        '
        Me.LblIndicator.AutoSize = True
        Me.LblIndicator.Location = New System.Drawing.Point(21, 176)
        Me.LblIndicator.Name = "LblIndicator"
        Me.LblIndicator.Size = New System.Drawing.Size(48, 13)
        Me.LblIndicator.TabIndex = 8
        Me.LblIndicator.Text = "Indicator"
        '
        'LblSubgroup
        '
        Me.LblSubgroup.AutoSize = True
        Me.LblSubgroup.Location = New System.Drawing.Point(21, 268)
        Me.LblSubgroup.Name = "LblSubgroup"
        Me.LblSubgroup.Size = New System.Drawing.Size(55, 13)
        Me.LblSubgroup.TabIndex = 12
        Me.LblSubgroup.Text = "SubGroup"
        '
        'LblUnit
        '
        Me.LblUnit.AutoSize = True
        Me.LblUnit.Location = New System.Drawing.Point(21, 222)
        Me.LblUnit.Name = "LblUnit"
        Me.LblUnit.Size = New System.Drawing.Size(26, 13)
        Me.LblUnit.TabIndex = 10
        Me.LblUnit.Text = "Unit"
        '
        'PnlSubgroupGrid
        '
        Me.PnlSubgroupGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlSubgroupGrid.Controls.Add(Me.GrdSubGroup)
        Me.PnlSubgroupGrid.Location = New System.Drawing.Point(21, 337)
        Me.PnlSubgroupGrid.Name = "PnlSubgroupGrid"
        Me.PnlSubgroupGrid.Size = New System.Drawing.Size(762, 187)
        Me.PnlSubgroupGrid.TabIndex = 83
        '
        'GrdSubGroup
        '
        Me.GrdSubGroup.DisplayLayout.MaxColScrollRegions = 1
        Me.GrdSubGroup.DisplayLayout.MaxRowScrollRegions = 1
        Me.GrdSubGroup.DisplayLayout.Override.CellPadding = 0
        Me.GrdSubGroup.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GrdSubGroup.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GrdSubGroup.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GrdSubGroup.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GrdSubGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdSubGroup.Location = New System.Drawing.Point(0, 0)
        Me.GrdSubGroup.Name = "GrdSubGroup"
        Me.GrdSubGroup.Size = New System.Drawing.Size(760, 185)
        Me.GrdSubGroup.TabIndex = 15
        '
        'BtnNew
        '
        Me.BtnNew.BackColor = System.Drawing.SystemColors.Control
        Me.BtnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnNew.Location = New System.Drawing.Point(692, 313)
        Me.BtnNew.Name = "BtnNew"
        Me.BtnNew.Size = New System.Drawing.Size(88, 21)
        Me.BtnNew.TabIndex = 14
        Me.BtnNew.Text = "Manage Options"
        Me.BtnNew.UseVisualStyleBackColor = False
        '
        'txtQuestionNumber
        '
        Me.txtQuestionNumber.Location = New System.Drawing.Point(125, 5)
        Me.txtQuestionNumber.Name = "txtQuestionNumber"
        Me.txtQuestionNumber.Size = New System.Drawing.Size(42, 20)
        Me.txtQuestionNumber.TabIndex = 1
        '
        'LblQuestionNumber
        '
        Me.LblQuestionNumber.AutoSize = True
        Me.LblQuestionNumber.Location = New System.Drawing.Point(23, 9)
        Me.LblQuestionNumber.Name = "LblQuestionNumber"
        Me.LblQuestionNumber.Size = New System.Drawing.Size(89, 13)
        Me.LblQuestionNumber.TabIndex = 0
        Me.LblQuestionNumber.Text = "Question Number"
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.Control
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDelete.Location = New System.Drawing.Point(24, 524)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(73, 21)
        Me.btnDelete.TabIndex = 16
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'lblOptions
        '
        Me.lblOptions.Location = New System.Drawing.Point(24, 316)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(320, 16)
        Me.lblOptions.TabIndex = 88
        Me.lblOptions.Text = "Apply Options"
        '
        'pnlCalculate
        '
        Me.pnlCalculate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCalculate.Controls.Add(Me.txtFormula)
        Me.pnlCalculate.Controls.Add(Me.lvwOptions)
        Me.pnlCalculate.Controls.Add(Me.lvwQuestions)
        Me.pnlCalculate.Controls.Add(Me.lblFormula)
        Me.pnlCalculate.Location = New System.Drawing.Point(0, 313)
        Me.pnlCalculate.Name = "pnlCalculate"
        Me.pnlCalculate.Size = New System.Drawing.Size(794, 232)
        Me.pnlCalculate.TabIndex = 89
        Me.pnlCalculate.Visible = False
        '
        'txtFormula
        '
        Me.txtFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormula.Location = New System.Drawing.Point(21, 24)
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(290, 204)
        Me.txtFormula.TabIndex = 24
        '
        'lvwOptions
        '
        Me.lvwOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwOptions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwOptions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwOptions.HideSelection = False
        Me.lvwOptions.Location = New System.Drawing.Point(612, 24)
        Me.lvwOptions.MultiSelect = False
        Me.lvwOptions.Name = "lvwOptions"
        Me.lvwOptions.Size = New System.Drawing.Size(165, 205)
        Me.lvwOptions.TabIndex = 23
        Me.lvwOptions.UseCompatibleStateImageBehavior = False
        Me.lvwOptions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Options"
        Me.ColumnHeader1.Width = 154
        '
        'lvwQuestions
        '
        Me.lvwQuestions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwQuestions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvwQuestions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwQuestions.HideSelection = False
        Me.lvwQuestions.Location = New System.Drawing.Point(317, 24)
        Me.lvwQuestions.MultiSelect = False
        Me.lvwQuestions.Name = "lvwQuestions"
        Me.lvwQuestions.Size = New System.Drawing.Size(290, 205)
        Me.lvwQuestions.TabIndex = 22
        Me.lvwQuestions.UseCompatibleStateImageBehavior = False
        Me.lvwQuestions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Questions"
        Me.ColumnHeader2.Width = 268
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(18, 6)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(44, 13)
        Me.lblFormula.TabIndex = 3
        Me.lblFormula.Text = "Formula"
        '
        'pnlAggType
        '
        Me.pnlAggType.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAggType.Controls.Add(Me.pnlAggQuestions)
        Me.pnlAggType.Controls.Add(Me.txtAggFormula)
        Me.pnlAggType.Controls.Add(Me.cmbAggType)
        Me.pnlAggType.Controls.Add(Me.lblAggType)
        Me.pnlAggType.Controls.Add(Me.Label1)
        Me.pnlAggType.Controls.Add(Me.tbcComIdx)
        Me.pnlAggType.Controls.Add(Me.TabControl1)
        Me.pnlAggType.Location = New System.Drawing.Point(0, 313)
        Me.pnlAggType.Name = "pnlAggType"
        Me.pnlAggType.Size = New System.Drawing.Size(794, 232)
        Me.pnlAggType.TabIndex = 90
        Me.pnlAggType.Visible = False
        '
        'pnlAggQuestions
        '
        Me.pnlAggQuestions.BackColor = System.Drawing.Color.White
        Me.pnlAggQuestions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAggQuestions.Controls.Add(Me.cmbPercType)
        Me.pnlAggQuestions.Controls.Add(Me.lvwAggQuestions)
        Me.pnlAggQuestions.Controls.Add(Me.lvwAggOptions)
        Me.pnlAggQuestions.ForeColor = System.Drawing.Color.Black
        Me.pnlAggQuestions.Location = New System.Drawing.Point(284, 24)
        Me.pnlAggQuestions.Name = "pnlAggQuestions"
        Me.pnlAggQuestions.Size = New System.Drawing.Size(498, 204)
        Me.pnlAggQuestions.TabIndex = 27
        '
        'cmbPercType
        '
        Me.cmbPercType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPercType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPercType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbPercType.Items.AddRange(New Object() {"Count", "Sum"})
        Me.cmbPercType.Location = New System.Drawing.Point(4, 12)
        Me.cmbPercType.Name = "cmbPercType"
        Me.cmbPercType.Size = New System.Drawing.Size(128, 21)
        Me.cmbPercType.Sorted = True
        Me.cmbPercType.TabIndex = 26
        '
        'lvwAggQuestions
        '
        Me.lvwAggQuestions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwAggQuestions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.lvwAggQuestions.FullRowSelect = True
        Me.lvwAggQuestions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwAggQuestions.HideSelection = False
        Me.lvwAggQuestions.Location = New System.Drawing.Point(3, 41)
        Me.lvwAggQuestions.MultiSelect = False
        Me.lvwAggQuestions.Name = "lvwAggQuestions"
        Me.lvwAggQuestions.Size = New System.Drawing.Size(318, 158)
        Me.lvwAggQuestions.TabIndex = 22
        Me.lvwAggQuestions.UseCompatibleStateImageBehavior = False
        Me.lvwAggQuestions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Questions"
        Me.ColumnHeader4.Width = 308
        '
        'lvwAggOptions
        '
        Me.lvwAggOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwAggOptions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvwAggOptions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwAggOptions.HideSelection = False
        Me.lvwAggOptions.Location = New System.Drawing.Point(331, 41)
        Me.lvwAggOptions.MultiSelect = False
        Me.lvwAggOptions.Name = "lvwAggOptions"
        Me.lvwAggOptions.Size = New System.Drawing.Size(165, 158)
        Me.lvwAggOptions.TabIndex = 23
        Me.lvwAggOptions.UseCompatibleStateImageBehavior = False
        Me.lvwAggOptions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Options"
        Me.ColumnHeader3.Width = 154
        '
        'txtAggFormula
        '
        Me.txtAggFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAggFormula.Location = New System.Drawing.Point(21, 66)
        Me.txtAggFormula.Multiline = True
        Me.txtAggFormula.Name = "txtAggFormula"
        Me.txtAggFormula.Size = New System.Drawing.Size(257, 158)
        Me.txtAggFormula.TabIndex = 24
        '
        'cmbAggType
        '
        Me.cmbAggType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAggType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAggType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbAggType.Items.AddRange(New Object() {"Average", "Composite Index", "Count", "Percentage", "Sum"})
        Me.cmbAggType.Location = New System.Drawing.Point(22, 24)
        Me.cmbAggType.Name = "cmbAggType"
        Me.cmbAggType.Size = New System.Drawing.Size(256, 21)
        Me.cmbAggType.Sorted = True
        Me.cmbAggType.TabIndex = 25
        '
        'lblAggType
        '
        Me.lblAggType.AutoSize = True
        Me.lblAggType.Location = New System.Drawing.Point(18, 6)
        Me.lblAggType.Name = "lblAggType"
        Me.lblAggType.Size = New System.Drawing.Size(83, 13)
        Me.lblAggType.TabIndex = 26
        Me.lblAggType.Text = "Aggregate Type"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Formula"
        '
        'tbcComIdx
        '
        Me.tbcComIdx.Controls.Add(Me.tbScale)
        Me.tbcComIdx.Controls.Add(Me.tbIndices)
        Me.tbcComIdx.Controls.Add(Me.tbWeight)
        Me.tbcComIdx.Location = New System.Drawing.Point(284, 3)
        Me.tbcComIdx.Name = "tbcComIdx"
        Me.tbcComIdx.SelectedIndex = 0
        Me.tbcComIdx.Size = New System.Drawing.Size(498, 225)
        Me.tbcComIdx.TabIndex = 28
        '
        'tbScale
        '
        Me.tbScale.Controls.Add(Me.numMaxScale)
        Me.tbScale.Controls.Add(Me.numMinScale)
        Me.tbScale.Controls.Add(Me.numDecimal)
        Me.tbScale.Controls.Add(Me.lblMaxScale)
        Me.tbScale.Controls.Add(Me.lblMinScale)
        Me.tbScale.Controls.Add(Me.lblDecimal)
        Me.tbScale.Location = New System.Drawing.Point(4, 22)
        Me.tbScale.Name = "tbScale"
        Me.tbScale.Padding = New System.Windows.Forms.Padding(3)
        Me.tbScale.Size = New System.Drawing.Size(490, 199)
        Me.tbScale.TabIndex = 0
        Me.tbScale.Text = "Scale"
        Me.tbScale.UseVisualStyleBackColor = True
        '
        'numMaxScale
        '
        Me.numMaxScale.Location = New System.Drawing.Point(93, 70)
        Me.numMaxScale.Name = "numMaxScale"
        Me.numMaxScale.Size = New System.Drawing.Size(48, 20)
        Me.numMaxScale.TabIndex = 14
        '
        'numMinScale
        '
        Me.numMinScale.Location = New System.Drawing.Point(93, 44)
        Me.numMinScale.Name = "numMinScale"
        Me.numMinScale.Size = New System.Drawing.Size(48, 20)
        Me.numMinScale.TabIndex = 13
        '
        'numDecimal
        '
        Me.numDecimal.Location = New System.Drawing.Point(93, 15)
        Me.numDecimal.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numDecimal.Name = "numDecimal"
        Me.numDecimal.Size = New System.Drawing.Size(48, 20)
        Me.numDecimal.TabIndex = 12
        '
        'lblMaxScale
        '
        Me.lblMaxScale.AutoSize = True
        Me.lblMaxScale.Location = New System.Drawing.Point(6, 70)
        Me.lblMaxScale.Name = "lblMaxScale"
        Me.lblMaxScale.Size = New System.Drawing.Size(57, 13)
        Me.lblMaxScale.TabIndex = 11
        Me.lblMaxScale.Text = "Max Scale"
        '
        'lblMinScale
        '
        Me.lblMinScale.AutoSize = True
        Me.lblMinScale.Location = New System.Drawing.Point(6, 44)
        Me.lblMinScale.Name = "lblMinScale"
        Me.lblMinScale.Size = New System.Drawing.Size(54, 13)
        Me.lblMinScale.TabIndex = 10
        Me.lblMinScale.Text = "Min Scale"
        '
        'lblDecimal
        '
        Me.lblDecimal.AutoSize = True
        Me.lblDecimal.Location = New System.Drawing.Point(6, 15)
        Me.lblDecimal.Name = "lblDecimal"
        Me.lblDecimal.Size = New System.Drawing.Size(45, 13)
        Me.lblDecimal.TabIndex = 9
        Me.lblDecimal.Text = "Decimal"
        '
        'tbIndices
        '
        Me.tbIndices.Controls.Add(Me.lvwCompositeIndices)
        Me.tbIndices.Location = New System.Drawing.Point(4, 22)
        Me.tbIndices.Name = "tbIndices"
        Me.tbIndices.Padding = New System.Windows.Forms.Padding(3)
        Me.tbIndices.Size = New System.Drawing.Size(490, 199)
        Me.tbIndices.TabIndex = 1
        Me.tbIndices.Text = "Indices"
        Me.tbIndices.UseVisualStyleBackColor = True
        '
        'lvwCompositeIndices
        '
        Me.lvwCompositeIndices.CheckBoxes = True
        Me.lvwCompositeIndices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.lvwCompositeIndices.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwCompositeIndices.HideSelection = False
        Me.lvwCompositeIndices.Location = New System.Drawing.Point(-4, 0)
        Me.lvwCompositeIndices.MultiSelect = False
        Me.lvwCompositeIndices.Name = "lvwCompositeIndices"
        Me.lvwCompositeIndices.Size = New System.Drawing.Size(495, 200)
        Me.lvwCompositeIndices.TabIndex = 23
        Me.lvwCompositeIndices.UseCompatibleStateImageBehavior = False
        Me.lvwCompositeIndices.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Questions"
        Me.ColumnHeader5.Width = 476
        '
        'tbWeight
        '
        Me.tbWeight.Controls.Add(Me.dgComIdx)
        Me.tbWeight.Location = New System.Drawing.Point(4, 22)
        Me.tbWeight.Name = "tbWeight"
        Me.tbWeight.Size = New System.Drawing.Size(490, 199)
        Me.tbWeight.TabIndex = 2
        Me.tbWeight.Text = "Weight"
        Me.tbWeight.UseVisualStyleBackColor = True
        '
        'dgComIdx
        '
        Me.dgComIdx.DisplayLayout.MaxColScrollRegions = 1
        Me.dgComIdx.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgComIdx.DisplayLayout.Override.CellPadding = 0
        Me.dgComIdx.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgComIdx.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgComIdx.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgComIdx.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgComIdx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgComIdx.Location = New System.Drawing.Point(0, 0)
        Me.dgComIdx.Name = "dgComIdx"
        Me.dgComIdx.Size = New System.Drawing.Size(490, 199)
        Me.dgComIdx.TabIndex = 16
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tb2)
        Me.TabControl1.Controls.Add(Me.tb1)
        Me.TabControl1.Location = New System.Drawing.Point(284, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(498, 221)
        Me.TabControl1.TabIndex = 24
        Me.TabControl1.Visible = False
        '
        'tb2
        '
        Me.tb2.BackColor = System.Drawing.Color.White
        Me.tb2.Location = New System.Drawing.Point(4, 22)
        Me.tb2.Name = "tb2"
        Me.tb2.Padding = New System.Windows.Forms.Padding(3)
        Me.tb2.Size = New System.Drawing.Size(490, 195)
        Me.tb2.TabIndex = 1
        Me.tb2.Text = "Denominator"
        Me.tb2.UseVisualStyleBackColor = True
        '
        'tb1
        '
        Me.tb1.BackColor = System.Drawing.Color.White
        Me.tb1.Location = New System.Drawing.Point(4, 22)
        Me.tb1.Name = "tb1"
        Me.tb1.Padding = New System.Windows.Forms.Padding(3)
        Me.tb1.Size = New System.Drawing.Size(490, 195)
        Me.tb1.TabIndex = 0
        Me.tb1.Text = "Numerator"
        Me.tb1.UseVisualStyleBackColor = True
        '
        'chkRequired
        '
        Me.chkRequired.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRequired.AutoSize = True
        Me.chkRequired.Checked = True
        Me.chkRequired.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRequired.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRequired.Location = New System.Drawing.Point(656, 8)
        Me.chkRequired.Name = "chkRequired"
        Me.chkRequired.Size = New System.Drawing.Size(127, 18)
        Me.chkRequired.TabIndex = 90
        Me.chkRequired.Text = "Mandatory Question"
        '
        'pnlOthers
        '
        Me.pnlOthers.Controls.Add(Me.txtDefaultValue)
        Me.pnlOthers.Controls.Add(Me.lblDefaultValue)
        Me.pnlOthers.Controls.Add(Me.txtMaximum)
        Me.pnlOthers.Controls.Add(Me.txtMinimum)
        Me.pnlOthers.Controls.Add(Me.lblMaximum)
        Me.pnlOthers.Controls.Add(Me.lblMinimum)
        Me.pnlOthers.Location = New System.Drawing.Point(1, 314)
        Me.pnlOthers.Name = "pnlOthers"
        Me.pnlOthers.Size = New System.Drawing.Size(793, 231)
        Me.pnlOthers.TabIndex = 91
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.Location = New System.Drawing.Point(20, 18)
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.Size = New System.Drawing.Size(144, 20)
        Me.txtDefaultValue.TabIndex = 10
        '
        'lblDefaultValue
        '
        Me.lblDefaultValue.AutoSize = True
        Me.lblDefaultValue.Location = New System.Drawing.Point(20, 2)
        Me.lblDefaultValue.Name = "lblDefaultValue"
        Me.lblDefaultValue.Size = New System.Drawing.Size(71, 13)
        Me.lblDefaultValue.TabIndex = 9
        Me.lblDefaultValue.Text = "Default Value"
        '
        'txtMaximum
        '
        Me.txtMaximum.Location = New System.Drawing.Point(20, 105)
        Me.txtMaximum.Name = "txtMaximum"
        Me.txtMaximum.Size = New System.Drawing.Size(144, 20)
        Me.txtMaximum.TabIndex = 8
        '
        'txtMinimum
        '
        Me.txtMinimum.Location = New System.Drawing.Point(21, 61)
        Me.txtMinimum.Name = "txtMinimum"
        Me.txtMinimum.Size = New System.Drawing.Size(144, 20)
        Me.txtMinimum.TabIndex = 7
        '
        'lblMaximum
        '
        Me.lblMaximum.AutoSize = True
        Me.lblMaximum.Location = New System.Drawing.Point(20, 88)
        Me.lblMaximum.Name = "lblMaximum"
        Me.lblMaximum.Size = New System.Drawing.Size(51, 13)
        Me.lblMaximum.TabIndex = 6
        Me.lblMaximum.Text = "Maximum"
        '
        'lblMinimum
        '
        Me.lblMinimum.AutoSize = True
        Me.lblMinimum.Location = New System.Drawing.Point(20, 44)
        Me.lblMinimum.Name = "lblMinimum"
        Me.lblMinimum.Size = New System.Drawing.Size(48, 13)
        Me.lblMinimum.TabIndex = 5
        Me.lblMinimum.Text = "Minimum"
        '
        'pnlGridTypeQuestions
        '
        Me.pnlGridTypeQuestions.Controls.Add(Me.Panel3)
        Me.pnlGridTypeQuestions.Controls.Add(Me.btnRows)
        Me.pnlGridTypeQuestions.Controls.Add(Me.btnColumns)
        Me.pnlGridTypeQuestions.Controls.Add(Me.numRows)
        Me.pnlGridTypeQuestions.Controls.Add(Me.numColumns)
        Me.pnlGridTypeQuestions.Controls.Add(Me.lblRows)
        Me.pnlGridTypeQuestions.Controls.Add(Me.lblColumns)
        Me.pnlGridTypeQuestions.Location = New System.Drawing.Point(0, 176)
        Me.pnlGridTypeQuestions.Name = "pnlGridTypeQuestions"
        Me.pnlGridTypeQuestions.Size = New System.Drawing.Size(794, 369)
        Me.pnlGridTypeQuestions.TabIndex = 92
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.dgGridTypeQuestion)
        Me.Panel3.Location = New System.Drawing.Point(20, 100)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(762, 265)
        Me.Panel3.TabIndex = 84
        '
        'dgGridTypeQuestion
        '
        Me.dgGridTypeQuestion.DisplayLayout.MaxColScrollRegions = 1
        Me.dgGridTypeQuestion.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgGridTypeQuestion.DisplayLayout.Override.CellPadding = 0
        Me.dgGridTypeQuestion.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgGridTypeQuestion.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgGridTypeQuestion.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgGridTypeQuestion.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgGridTypeQuestion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgGridTypeQuestion.Location = New System.Drawing.Point(0, 0)
        Me.dgGridTypeQuestion.Name = "dgGridTypeQuestion"
        Me.dgGridTypeQuestion.Size = New System.Drawing.Size(760, 263)
        Me.dgGridTypeQuestion.TabIndex = 15
        '
        'btnRows
        '
        Me.btnRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRows.BackColor = System.Drawing.SystemColors.Control
        Me.btnRows.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRows.Location = New System.Drawing.Point(72, 71)
        Me.btnRows.Name = "btnRows"
        Me.btnRows.Size = New System.Drawing.Size(25, 21)
        Me.btnRows.TabIndex = 37
        Me.btnRows.Text = "..."
        Me.btnRows.UseVisualStyleBackColor = False
        '
        'btnColumns
        '
        Me.btnColumns.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColumns.BackColor = System.Drawing.SystemColors.Control
        Me.btnColumns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnColumns.Location = New System.Drawing.Point(72, 29)
        Me.btnColumns.Name = "btnColumns"
        Me.btnColumns.Size = New System.Drawing.Size(25, 21)
        Me.btnColumns.TabIndex = 36
        Me.btnColumns.Text = "..."
        Me.btnColumns.UseVisualStyleBackColor = False
        '
        'numRows
        '
        Me.numRows.Location = New System.Drawing.Point(21, 72)
        Me.numRows.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRows.Name = "numRows"
        Me.numRows.Size = New System.Drawing.Size(43, 20)
        Me.numRows.TabIndex = 8
        Me.numRows.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'numColumns
        '
        Me.numColumns.Location = New System.Drawing.Point(21, 29)
        Me.numColumns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numColumns.Name = "numColumns"
        Me.numColumns.Size = New System.Drawing.Size(43, 20)
        Me.numColumns.TabIndex = 7
        Me.numColumns.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblRows
        '
        Me.lblRows.AutoSize = True
        Me.lblRows.Location = New System.Drawing.Point(18, 56)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(34, 13)
        Me.lblRows.TabIndex = 6
        Me.lblRows.Text = "Rows"
        '
        'lblColumns
        '
        Me.lblColumns.AutoSize = True
        Me.lblColumns.Location = New System.Drawing.Point(18, 13)
        Me.lblColumns.Name = "lblColumns"
        Me.lblColumns.Size = New System.Drawing.Size(47, 13)
        Me.lblColumns.TabIndex = 5
        Me.lblColumns.Text = "Columns"
        '
        'FrmSelectIUS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(794, 578)
        Me.Controls.Add(Me.CmbSub)
        Me.Controls.Add(Me.CmbUnit)
        Me.Controls.Add(Me.CmbIndicator)
        Me.Controls.Add(Me.CmbType)
        Me.Controls.Add(Me.TxtText)
        Me.Controls.Add(Me.LblText)
        Me.Controls.Add(Me.pnlAggType)
        Me.Controls.Add(Me.chkRequired)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.LblQuestionNumber)
        Me.Controls.Add(Me.txtQuestionNumber)
        Me.Controls.Add(Me.LblUnit)
        Me.Controls.Add(Me.LblSubgroup)
        Me.Controls.Add(Me.LblIndicator)
        Me.Controls.Add(Me.LblHead)
        Me.Controls.Add(Me.LblType)
        Me.Controls.Add(Me.BtnNew)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbHeader)
        Me.Controls.Add(Me.PnlSubgroupGrid)
        Me.Controls.Add(Me.pnlCalculate)
        Me.Controls.Add(Me.pnlGridTypeQuestions)
        Me.Controls.Add(Me.pnlOthers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelectIUS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DX PDA "
        Me.Panel1.ResumeLayout(False)
        Me.PnlSubgroupGrid.ResumeLayout(False)
        CType(Me.GrdSubGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCalculate.ResumeLayout(False)
        Me.pnlCalculate.PerformLayout()
        Me.pnlAggType.ResumeLayout(False)
        Me.pnlAggType.PerformLayout()
        Me.pnlAggQuestions.ResumeLayout(False)
        Me.tbcComIdx.ResumeLayout(False)
        Me.tbScale.ResumeLayout(False)
        Me.tbScale.PerformLayout()
        CType(Me.numMaxScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbIndices.ResumeLayout(False)
        Me.tbWeight.ResumeLayout(False)
        CType(Me.dgComIdx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.pnlOthers.ResumeLayout(False)
        Me.pnlOthers.PerformLayout()
        Me.pnlGridTypeQuestions.ResumeLayout(False)
        Me.pnlGridTypeQuestions.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.dgGridTypeQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
