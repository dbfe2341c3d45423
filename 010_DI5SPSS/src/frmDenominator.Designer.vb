<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDenominator
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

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
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblColor = New System.Windows.Forms.Label
        Me.pnlBttmOne = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lvwApply = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbDenominator = New System.Windows.Forms.ComboBox
        Me.lblDeno = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.pnlMain.SuspendLayout()
        Me.pnlBttmOne.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.btnSelectAll)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.lblColor)
        Me.pnlMain.Controls.Add(Me.pnlBttmOne)
        Me.pnlMain.Controls.Add(Me.lvwApply)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.cmbDenominator)
        Me.pnlMain.Controls.Add(Me.lblDeno)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(571, 490)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.Mirrored = AppGeneral.RTL
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 437)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "Color"
        '
        'lblColor
        '
        Me.lblColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Location = New System.Drawing.Point(49, 437)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(39, 15)
        Me.lblColor.TabIndex = 100
        Me.lblColor.Text = "          "
        '
        'pnlBttmOne
        '
        Me.pnlBttmOne.BackColor = System.Drawing.Color.White
        Me.pnlBttmOne.Controls.Add(Me.btnApply)
        Me.pnlBttmOne.Controls.Add(Me.btnCancel)
        Me.pnlBttmOne.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBttmOne.Location = New System.Drawing.Point(0, 458)
        Me.pnlBttmOne.Name = "pnlBttmOne"
        Me.pnlBttmOne.Size = New System.Drawing.Size(571, 32)
        Me.pnlBttmOne.TabIndex = 99
        Me.pnlBttmOne.Mirrored = AppGeneral.RTL
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.BackColor = System.Drawing.Color.White
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(407, 7)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 11
        Me.btnApply.Text = "OK"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(486, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lvwApply
        '
        Me.lvwApply.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwApply.CheckBoxes = True
        Me.lvwApply.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvwApply.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwApply.Location = New System.Drawing.Point(15, 75)
        Me.lvwApply.Name = "lvwApply"
        Me.lvwApply.Size = New System.Drawing.Size(543, 356)
        Me.lvwApply.TabIndex = 3
        Me.lvwApply.UseCompatibleStateImageBehavior = False
        Me.lvwApply.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Columns"
        Me.ColumnHeader1.Width = 531
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Apply On"
        '
        'cmbDenominator
        '
        Me.cmbDenominator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDenominator.FormattingEnabled = True
        Me.cmbDenominator.Location = New System.Drawing.Point(15, 31)
        Me.cmbDenominator.Name = "cmbDenominator"
        Me.cmbDenominator.Size = New System.Drawing.Size(542, 21)
        Me.cmbDenominator.TabIndex = 1
        '
        'lblDeno
        '
        Me.lblDeno.AutoSize = True
        Me.lblDeno.Location = New System.Drawing.Point(12, 12)
        Me.lblDeno.Name = "lblDeno"
        Me.lblDeno.Size = New System.Drawing.Size(138, 13)
        Me.lblDeno.TabIndex = 0
        Me.lblDeno.Text = "Select Denominator Column"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll.BackColor = System.Drawing.Color.White
        Me.btnSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectAll.Location = New System.Drawing.Point(486, 435)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(73, 21)
        Me.btnSelectAll.TabIndex = 13
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = False
        '
        'frmDenominator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 490)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDenominator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Denominator"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlBttmOne.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblDeno As System.Windows.Forms.Label
    Friend WithEvents lvwApply As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDenominator As System.Windows.Forms.ComboBox
    Friend WithEvents pnlBttmOne As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
End Class
