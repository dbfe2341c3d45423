<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pdaOthersPanel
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
        Me.txtDefaultValue = New System.Windows.Forms.TextBox
        Me.lblDefaultValue = New System.Windows.Forms.Label
        Me.txtMaximum = New System.Windows.Forms.TextBox
        Me.txtMinimum = New System.Windows.Forms.TextBox
        Me.lblMaximum = New System.Windows.Forms.Label
        Me.lblMinimum = New System.Windows.Forms.Label
        Me.PdaSubgroupPanel1 = New DX_App_Form_Generator.pdaSubgroupPanel
        Me.SuspendLayout()
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.Location = New System.Drawing.Point(0, 18)
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.Size = New System.Drawing.Size(144, 20)
        Me.txtDefaultValue.TabIndex = 10
        '
        'lblDefaultValue
        '
        Me.lblDefaultValue.AutoSize = True
        Me.lblDefaultValue.Location = New System.Drawing.Point(0, 2)
        Me.lblDefaultValue.Name = "lblDefaultValue"
        Me.lblDefaultValue.Size = New System.Drawing.Size(71, 13)
        Me.lblDefaultValue.TabIndex = 9
        Me.lblDefaultValue.Text = "Default Value"
        '
        'txtMaximum
        '
        Me.txtMaximum.Location = New System.Drawing.Point(0, 104)
        Me.txtMaximum.Name = "txtMaximum"
        Me.txtMaximum.Size = New System.Drawing.Size(144, 20)
        Me.txtMaximum.TabIndex = 8
        '
        'txtMinimum
        '
        Me.txtMinimum.Location = New System.Drawing.Point(0, 61)
        Me.txtMinimum.Name = "txtMinimum"
        Me.txtMinimum.Size = New System.Drawing.Size(144, 20)
        Me.txtMinimum.TabIndex = 7
        '
        'lblMaximum
        '
        Me.lblMaximum.AutoSize = True
        Me.lblMaximum.Location = New System.Drawing.Point(0, 88)
        Me.lblMaximum.Name = "lblMaximum"
        Me.lblMaximum.Size = New System.Drawing.Size(51, 13)
        Me.lblMaximum.TabIndex = 6
        Me.lblMaximum.Text = "Maximum"
        '
        'lblMinimum
        '
        Me.lblMinimum.AutoSize = True
        Me.lblMinimum.Location = New System.Drawing.Point(0, 44)
        Me.lblMinimum.Name = "lblMinimum"
        Me.lblMinimum.Size = New System.Drawing.Size(48, 13)
        Me.lblMinimum.TabIndex = 5
        Me.lblMinimum.Text = "Minimum"
        '
        'PdaSubgroupPanel1
        '
        Me.PdaSubgroupPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PdaSubgroupPanel1.Location = New System.Drawing.Point(0, 0)
        Me.PdaSubgroupPanel1.Name = "PdaSubgroupPanel1"
        Me.PdaSubgroupPanel1.Size = New System.Drawing.Size(592, 205)
        Me.PdaSubgroupPanel1.TabIndex = 121
        '
        'pdaOthersPanel
        '
        Me.Controls.Add(Me.txtDefaultValue)
        Me.Controls.Add(Me.lblDefaultValue)
        Me.Controls.Add(Me.txtMaximum)
        Me.Controls.Add(Me.txtMinimum)
        Me.Controls.Add(Me.lblMaximum)
        Me.Controls.Add(Me.lblMinimum)
        Me.Controls.Add(Me.PdaSubgroupPanel1)
        Me.Name = "pdaOthersPanel"
        Me.Size = New System.Drawing.Size(592, 208)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultValue As System.Windows.Forms.Label
    Friend WithEvents txtMaximum As System.Windows.Forms.TextBox
    Friend WithEvents txtMinimum As System.Windows.Forms.TextBox
    Friend WithEvents lblMaximum As System.Windows.Forms.Label
    Friend WithEvents lblMinimum As System.Windows.Forms.Label
    Friend WithEvents PdaSubgroupPanel1 As pdaSubgroupPanel
End Class
