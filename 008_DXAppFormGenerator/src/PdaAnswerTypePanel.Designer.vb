<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pdaAnswerTypePanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel1 = New DX_App_Form_Generator.RTLPanel()
        Me.CmbUnit = New System.Windows.Forms.ComboBox()
        Me.CmbSub = New System.Windows.Forms.ComboBox()
        Me.CmbIndicator = New System.Windows.Forms.ComboBox()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.LblUnit = New System.Windows.Forms.Label()
        Me.LblSubgroup = New System.Windows.Forms.Label()
        Me.LblIndicator = New System.Windows.Forms.Label()
        Me.LblType = New System.Windows.Forms.Label()
        Me.pnlButtons = New DX_App_Form_Generator.RTLPanel()
        Me.btnValidate = New System.Windows.Forms.Button()
        Me.BtnApply = New System.Windows.Forms.Button()
        Me.btnok = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.pnlAnswerType = New DX_App_Form_Generator.RTLPanel()
        Me.Panel1.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.CmbUnit)
        Me.Panel1.Controls.Add(Me.CmbSub)
        Me.Panel1.Controls.Add(Me.CmbIndicator)
        Me.Panel1.Controls.Add(Me.CmbType)
        Me.Panel1.Controls.Add(Me.LblUnit)
        Me.Panel1.Controls.Add(Me.LblSubgroup)
        Me.Panel1.Controls.Add(Me.LblIndicator)
        Me.Panel1.Controls.Add(Me.LblType)
        Me.Panel1.Controls.Add(Me.pnlButtons)
        Me.Panel1.Controls.Add(Me.pnlAnswerType)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(652, 380)
        Me.Panel1.TabIndex = 0
        '
        'CmbUnit
        '
        Me.CmbUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUnit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbUnit.Location = New System.Drawing.Point(9, 116)
        Me.CmbUnit.Name = "CmbUnit"
        Me.CmbUnit.Size = New System.Drawing.Size(637, 21)
        Me.CmbUnit.TabIndex = 104
        '
        'CmbSub
        '
        Me.CmbSub.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbSub.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSub.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbSub.Location = New System.Drawing.Point(9, 161)
        Me.CmbSub.Name = "CmbSub"
        Me.CmbSub.Size = New System.Drawing.Size(637, 21)
        Me.CmbSub.TabIndex = 106
        '
        'CmbIndicator
        '
        Me.CmbIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIndicator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbIndicator.Location = New System.Drawing.Point(9, 70)
        Me.CmbIndicator.Name = "CmbIndicator"
        Me.CmbIndicator.Size = New System.Drawing.Size(637, 21)
        Me.CmbIndicator.TabIndex = 102
        '
        'CmbType
        '
        Me.CmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbType.Location = New System.Drawing.Point(9, 25)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(637, 21)
        Me.CmbType.TabIndex = 100
        '
        'LblUnit
        '
        Me.LblUnit.AutoSize = True
        Me.LblUnit.Location = New System.Drawing.Point(9, 97)
        Me.LblUnit.Name = "LblUnit"
        Me.LblUnit.Size = New System.Drawing.Size(26, 13)
        Me.LblUnit.TabIndex = 103
        Me.LblUnit.Text = "Unit"
        '
        'LblSubgroup
        '
        Me.LblSubgroup.AutoSize = True
        Me.LblSubgroup.Location = New System.Drawing.Point(9, 143)
        Me.LblSubgroup.Name = "LblSubgroup"
        Me.LblSubgroup.Size = New System.Drawing.Size(55, 13)
        Me.LblSubgroup.TabIndex = 105
        Me.LblSubgroup.Text = "SubGroup"
        '
        'LblIndicator
        '
        Me.LblIndicator.AutoSize = True
        Me.LblIndicator.Location = New System.Drawing.Point(9, 51)
        Me.LblIndicator.Name = "LblIndicator"
        Me.LblIndicator.Size = New System.Drawing.Size(48, 13)
        Me.LblIndicator.TabIndex = 101
        Me.LblIndicator.Text = "Indicator"
        '
        'LblType
        '
        Me.LblType.AutoSize = True
        Me.LblType.Location = New System.Drawing.Point(9, 7)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(31, 13)
        Me.LblType.TabIndex = 99
        Me.LblType.Text = "Type"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnValidate)
        Me.pnlButtons.Controls.Add(Me.BtnApply)
        Me.pnlButtons.Controls.Add(Me.btnok)
        Me.pnlButtons.Controls.Add(Me.BtnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 346)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(652, 34)
        Me.pnlButtons.TabIndex = 109
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnValidate.BackColor = System.Drawing.SystemColors.Control
        Me.btnValidate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnValidate.Location = New System.Drawing.Point(9, 6)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(73, 21)
        Me.btnValidate.TabIndex = 14
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.UseVisualStyleBackColor = False
        '
        'BtnApply
        '
        Me.BtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnApply.BackColor = System.Drawing.SystemColors.Control
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Location = New System.Drawing.Point(573, 6)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 13
        Me.BtnApply.Text = "Apply"
        Me.BtnApply.UseVisualStyleBackColor = False
        '
        'btnok
        '
        Me.btnok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnok.BackColor = System.Drawing.SystemColors.Control
        Me.btnok.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnok.Location = New System.Drawing.Point(415, 6)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(73, 21)
        Me.btnok.TabIndex = 12
        Me.btnok.Text = "OK"
        Me.btnok.UseVisualStyleBackColor = False
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnCancel.Location = New System.Drawing.Point(494, 6)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(73, 21)
        Me.BtnCancel.TabIndex = 11
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = False
        '
        'pnlAnswerType
        '
        Me.pnlAnswerType.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAnswerType.Location = New System.Drawing.Point(9, 188)
        Me.pnlAnswerType.Name = "pnlAnswerType"
        Me.pnlAnswerType.Size = New System.Drawing.Size(636, 152)
        Me.pnlAnswerType.TabIndex = 110
        '
        'pdaAnswerTypePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pdaAnswerTypePanel"
        Me.Size = New System.Drawing.Size(652, 380)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As DX_App_Form_Generator.RTLPanel
    Friend WithEvents CmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSub As System.Windows.Forms.ComboBox
    Friend WithEvents CmbIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents CmbType As System.Windows.Forms.ComboBox
    Friend WithEvents LblUnit As System.Windows.Forms.Label
    Friend WithEvents LblSubgroup As System.Windows.Forms.Label
    Friend WithEvents LblIndicator As System.Windows.Forms.Label
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As DX_App_Form_Generator.RTLPanel
    Friend WithEvents btnValidate As System.Windows.Forms.Button
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlAnswerType As DX_App_Form_Generator.RTLPanel

End Class
