<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pdaGridTypeQuestionsPanel
    Inherits System.Windows.Forms.Panel

    'Panel overrides dispose to clean up the component list.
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
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.dgGridTypeQuestion = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.btnRows = New System.Windows.Forms.Button
        Me.btnColumns = New System.Windows.Forms.Button
        Me.numRows = New System.Windows.Forms.NumericUpDown
        Me.numColumns = New System.Windows.Forms.NumericUpDown
        Me.lblRows = New System.Windows.Forms.Label
        Me.lblColumns = New System.Windows.Forms.Label
        Me.Panel3.SuspendLayout()
        CType(Me.dgGridTypeQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.dgGridTypeQuestion)
        Me.Panel3.Location = New System.Drawing.Point(0, 100)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(530, 180)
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
        Me.dgGridTypeQuestion.Size = New System.Drawing.Size(528, 178)
        Me.dgGridTypeQuestion.TabIndex = 15
        '
        'btnRows
        '
        Me.btnRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRows.BackColor = System.Drawing.SystemColors.Control
        Me.btnRows.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRows.Location = New System.Drawing.Point(-383, 72)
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
        Me.btnColumns.Location = New System.Drawing.Point(-383, 29)
        Me.btnColumns.Name = "btnColumns"
        Me.btnColumns.Size = New System.Drawing.Size(25, 21)
        Me.btnColumns.TabIndex = 36
        Me.btnColumns.Text = "..."
        Me.btnColumns.UseVisualStyleBackColor = False
        '
        'numRows
        '
        Me.numRows.Location = New System.Drawing.Point(0, 72)
        Me.numRows.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRows.Name = "numRows"
        Me.numRows.Size = New System.Drawing.Size(43, 20)
        Me.numRows.TabIndex = 8
        Me.numRows.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'numColumns
        '
        Me.numColumns.Location = New System.Drawing.Point(0, 29)
        Me.numColumns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numColumns.Name = "numColumns"
        Me.numColumns.Size = New System.Drawing.Size(43, 20)
        Me.numColumns.TabIndex = 7
        Me.numColumns.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblRows
        '
        Me.lblRows.AutoSize = True
        Me.lblRows.Location = New System.Drawing.Point(0, 56)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(34, 13)
        Me.lblRows.TabIndex = 6
        Me.lblRows.Text = "Rows"
        '
        'lblColumns
        '
        Me.lblColumns.AutoSize = True
        Me.lblColumns.Location = New System.Drawing.Point(0, 13)
        Me.lblColumns.Name = "lblColumns"
        Me.lblColumns.Size = New System.Drawing.Size(47, 13)
        Me.lblColumns.TabIndex = 5
        Me.lblColumns.Text = "Columns"
        '
        'pdaGridTypeQuestionsPanel
        '
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.btnRows)
        Me.Controls.Add(Me.btnColumns)
        Me.Controls.Add(Me.numRows)
        Me.Controls.Add(Me.numColumns)
        Me.Controls.Add(Me.lblRows)
        Me.Controls.Add(Me.lblColumns)
        Me.Name = "pdaGridTypeQuestionsPanel"
        Me.Size = New System.Drawing.Size(533, 283)
        Me.Panel3.ResumeLayout(False)
        CType(Me.dgGridTypeQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents dgGridTypeQuestion As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnRows As System.Windows.Forms.Button
    Friend WithEvents btnColumns As System.Windows.Forms.Button
    Friend WithEvents numRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents numColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents lblColumns As System.Windows.Forms.Label

End Class
