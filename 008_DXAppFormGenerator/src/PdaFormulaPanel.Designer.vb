<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PdaFormulaPanel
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
        Me.txtFormula = New System.Windows.Forms.TextBox
        Me.lvwOptions = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lvwQuestions = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lblFormula = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtFormula
        '
        Me.txtFormula.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormula.Location = New System.Drawing.Point(0, 22)
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(226, 186)
        Me.txtFormula.TabIndex = 24
        '
        'lvwOptions
        '
        Me.lvwOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwOptions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwOptions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwOptions.HideSelection = False
        Me.lvwOptions.Location = New System.Drawing.Point(495, 21)
        Me.lvwOptions.MultiSelect = False
        Me.lvwOptions.Name = "lvwOptions"
        Me.lvwOptions.Size = New System.Drawing.Size(166, 187)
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
        Me.lvwQuestions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwQuestions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvwQuestions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwQuestions.HideSelection = False
        Me.lvwQuestions.Location = New System.Drawing.Point(229, 21)
        Me.lvwQuestions.MultiSelect = False
        Me.lvwQuestions.Name = "lvwQuestions"
        Me.lvwQuestions.Size = New System.Drawing.Size(263, 187)
        Me.lvwQuestions.TabIndex = 22
        Me.lvwQuestions.UseCompatibleStateImageBehavior = False
        Me.lvwQuestions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Questions"
        Me.ColumnHeader2.Width = 255
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(0, 6)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(44, 13)
        Me.lblFormula.TabIndex = 3
        Me.lblFormula.Text = "Formula"
        '
        'PdaFormulaPanel
        '
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.lvwOptions)
        Me.Controls.Add(Me.lvwQuestions)
        Me.Controls.Add(Me.lblFormula)
        Me.Name = "PdaFormulaPanel"
        Me.Size = New System.Drawing.Size(664, 211)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents lvwOptions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwQuestions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblFormula As System.Windows.Forms.Label

End Class
