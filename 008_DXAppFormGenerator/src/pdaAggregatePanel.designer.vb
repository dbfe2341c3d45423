<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pdaAggregatePanel
    Inherits System.Windows.Forms.Panel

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlAggType = New System.Windows.Forms.Panel
        Me.txtAggFormula = New System.Windows.Forms.TextBox
        Me.cmbAggType = New System.Windows.Forms.ComboBox
        Me.lblAggType = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlAggQuestions = New System.Windows.Forms.Panel
        Me.cmbPercType = New System.Windows.Forms.ComboBox
        Me.lvwAggQuestions = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.lvwAggOptions = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tb2 = New System.Windows.Forms.TabPage
        Me.tb1 = New System.Windows.Forms.TabPage
        Me.tbcComIdx = New System.Windows.Forms.TabControl
        Me.tbScale = New System.Windows.Forms.TabPage
        Me.numMaxScale = New System.Windows.Forms.NumericUpDown
        Me.numMinScale = New System.Windows.Forms.NumericUpDown
        Me.numDecimal = New System.Windows.Forms.NumericUpDown
        Me.lblMaxScale = New System.Windows.Forms.Label
        Me.lblMinScale = New System.Windows.Forms.Label
        Me.lblDecimal = New System.Windows.Forms.Label
        Me.tbIndices = New System.Windows.Forms.TabPage
        Me.lvwCompositeIndices = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.tbWeight = New System.Windows.Forms.TabPage
        Me.dgComIdx = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlAggType.SuspendLayout()
        Me.pnlAggQuestions.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbcComIdx.SuspendLayout()
        Me.tbScale.SuspendLayout()
        CType(Me.numMaxScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbIndices.SuspendLayout()
        Me.tbWeight.SuspendLayout()
        CType(Me.dgComIdx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlAggType
        '
        Me.pnlAggType.Controls.Add(Me.txtAggFormula)
        Me.pnlAggType.Controls.Add(Me.cmbAggType)
        Me.pnlAggType.Controls.Add(Me.lblAggType)
        Me.pnlAggType.Controls.Add(Me.Label1)
        Me.pnlAggType.Controls.Add(Me.pnlAggQuestions)
        Me.pnlAggType.Controls.Add(Me.TabControl1)
        Me.pnlAggType.Controls.Add(Me.tbcComIdx)
        Me.pnlAggType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAggType.Location = New System.Drawing.Point(0, 0)
        Me.pnlAggType.Name = "pnlAggType"
        Me.pnlAggType.Size = New System.Drawing.Size(784, 216)
        Me.pnlAggType.TabIndex = 115
        '
        'txtAggFormula
        '
        Me.txtAggFormula.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAggFormula.Location = New System.Drawing.Point(1, 65)
        Me.txtAggFormula.Multiline = True
        Me.txtAggFormula.Name = "txtAggFormula"
        Me.txtAggFormula.Size = New System.Drawing.Size(287, 145)
        Me.txtAggFormula.TabIndex = 24
        '
        'cmbAggType
        '
        Me.cmbAggType.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAggType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAggType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbAggType.Items.AddRange(New Object() {"Average", "Composite Index", "Count", "Percentage", "Sum"})
        Me.cmbAggType.Location = New System.Drawing.Point(1, 24)
        Me.cmbAggType.Name = "cmbAggType"
        Me.cmbAggType.Size = New System.Drawing.Size(285, 21)
        Me.cmbAggType.Sorted = True
        Me.cmbAggType.TabIndex = 25
        '
        'lblAggType
        '
        Me.lblAggType.AutoSize = True
        Me.lblAggType.Location = New System.Drawing.Point(0, 6)
        Me.lblAggType.Name = "lblAggType"
        Me.lblAggType.Size = New System.Drawing.Size(83, 13)
        Me.lblAggType.TabIndex = 26
        Me.lblAggType.Text = "Aggregate Type"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Formula"
        '
        'pnlAggQuestions
        '
        Me.pnlAggQuestions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAggQuestions.BackColor = System.Drawing.Color.White
        Me.pnlAggQuestions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAggQuestions.Controls.Add(Me.cmbPercType)
        Me.pnlAggQuestions.Controls.Add(Me.lvwAggQuestions)
        Me.pnlAggQuestions.Controls.Add(Me.lvwAggOptions)
        Me.pnlAggQuestions.ForeColor = System.Drawing.Color.Black
        Me.pnlAggQuestions.Location = New System.Drawing.Point(292, 24)
        Me.pnlAggQuestions.Name = "pnlAggQuestions"
        Me.pnlAggQuestions.Size = New System.Drawing.Size(485, 187)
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
        Me.cmbPercType.Size = New System.Drawing.Size(115, 21)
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
        Me.lvwAggQuestions.Size = New System.Drawing.Size(305, 141)
        Me.lvwAggQuestions.TabIndex = 22
        Me.lvwAggQuestions.UseCompatibleStateImageBehavior = False
        Me.lvwAggQuestions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Questions"
        Me.ColumnHeader4.Width = 269
        '
        'lvwAggOptions
        '
        Me.lvwAggOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwAggOptions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvwAggOptions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwAggOptions.HideSelection = False
        Me.lvwAggOptions.Location = New System.Drawing.Point(314, 41)
        Me.lvwAggOptions.MultiSelect = False
        Me.lvwAggOptions.Name = "lvwAggOptions"
        Me.lvwAggOptions.Size = New System.Drawing.Size(165, 141)
        Me.lvwAggOptions.TabIndex = 23
        Me.lvwAggOptions.UseCompatibleStateImageBehavior = False
        Me.lvwAggOptions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Options"
        Me.ColumnHeader3.Width = 154
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tb2)
        Me.TabControl1.Controls.Add(Me.tb1)
        Me.TabControl1.Location = New System.Drawing.Point(293, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(484, 208)
        Me.TabControl1.TabIndex = 24
        '
        'tb2
        '
        Me.tb2.BackColor = System.Drawing.Color.White
        Me.tb2.Location = New System.Drawing.Point(4, 22)
        Me.tb2.Name = "tb2"
        Me.tb2.Padding = New System.Windows.Forms.Padding(3)
        Me.tb2.Size = New System.Drawing.Size(476, 182)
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
        Me.tb1.Size = New System.Drawing.Size(476, 182)
        Me.tb1.TabIndex = 0
        Me.tb1.Text = "Numerator"
        Me.tb1.UseVisualStyleBackColor = True
        '
        'tbcComIdx
        '
        Me.tbcComIdx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcComIdx.Controls.Add(Me.tbScale)
        Me.tbcComIdx.Controls.Add(Me.tbIndices)
        Me.tbcComIdx.Controls.Add(Me.tbWeight)
        Me.tbcComIdx.Location = New System.Drawing.Point(293, 3)
        Me.tbcComIdx.Name = "tbcComIdx"
        Me.tbcComIdx.SelectedIndex = 0
        Me.tbcComIdx.Size = New System.Drawing.Size(484, 208)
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
        Me.tbScale.Size = New System.Drawing.Size(476, 182)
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
        Me.tbIndices.Size = New System.Drawing.Size(476, 182)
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
        Me.tbWeight.Size = New System.Drawing.Size(476, 182)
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
        Me.dgComIdx.Size = New System.Drawing.Size(476, 182)
        Me.dgComIdx.TabIndex = 16
        '
        'pdaAggregatePanel
        '
        Me.Controls.Add(Me.pnlAggType)
        Me.Name = "pdaAggregatePanel"
        Me.Size = New System.Drawing.Size(784, 216)
        Me.pnlAggType.ResumeLayout(False)
        Me.pnlAggType.PerformLayout()
        Me.pnlAggQuestions.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbcComIdx.ResumeLayout(False)
        Me.tbScale.ResumeLayout(False)
        Me.tbScale.PerformLayout()
        CType(Me.numMaxScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbIndices.ResumeLayout(False)
        Me.tbWeight.ResumeLayout(False)
        CType(Me.dgComIdx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlAggType As System.Windows.Forms.Panel
    Friend WithEvents txtAggFormula As System.Windows.Forms.TextBox
    Friend WithEvents cmbAggType As System.Windows.Forms.ComboBox
    Friend WithEvents lblAggType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlAggQuestions As System.Windows.Forms.Panel
    Friend WithEvents cmbPercType As System.Windows.Forms.ComboBox
    Friend WithEvents lvwAggQuestions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwAggOptions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tb1 As System.Windows.Forms.TabPage
    Friend WithEvents tb2 As System.Windows.Forms.TabPage
    Friend WithEvents tbcComIdx As System.Windows.Forms.TabControl
    Friend WithEvents tbScale As System.Windows.Forms.TabPage
    Friend WithEvents numMaxScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMinScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMaxScale As System.Windows.Forms.Label
    Friend WithEvents lblMinScale As System.Windows.Forms.Label
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    Friend WithEvents tbIndices As System.Windows.Forms.TabPage
    Friend WithEvents lvwCompositeIndices As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbWeight As System.Windows.Forms.TabPage
    Friend WithEvents dgComIdx As Infragistics.Win.UltraWinGrid.UltraGrid

End Class
