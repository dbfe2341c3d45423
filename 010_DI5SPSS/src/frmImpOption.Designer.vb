Partial Class frmImpOption
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkCols As System.Windows.Forms.CheckBox
    Friend WithEvents chkRows As System.Windows.Forms.CheckBox
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents pnl As GaltaRio.Lib.DI_LibRTL.RTLPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnl = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkCols = New System.Windows.Forms.CheckBox
        Me.chkRows = New System.Windows.Forms.CheckBox
        Me.chkDefault = New System.Windows.Forms.CheckBox
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.White
        Me.pnl.Controls.Add(Me.btnApply)
        Me.pnl.Controls.Add(Me.btnCancel)
        Me.pnl.Controls.Add(Me.chkCols)
        Me.pnl.Controls.Add(Me.chkRows)
        Me.pnl.Controls.Add(Me.chkDefault)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 0)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(264, 102)
        Me.pnl.TabIndex = 0
        Me.pnl.Mirrored = AppGeneral.RTL
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.BackColor = System.Drawing.Color.White
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(104, 75)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 102
        Me.btnApply.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(184, 74)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 101
        Me.btnCancel.Text = "&Cancel"
        '
        'chkCols
        '
        Me.chkCols.Checked = True
        Me.chkCols.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCols.Location = New System.Drawing.Point(8, 50)
        Me.chkCols.Name = "chkCols"
        Me.chkCols.Size = New System.Drawing.Size(256, 16)
        Me.chkCols.TabIndex = 2
        Me.chkCols.Text = "Mapped columns header"
        '
        'chkRows
        '
        Me.chkRows.Checked = True
        Me.chkRows.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRows.Location = New System.Drawing.Point(8, 29)
        Me.chkRows.Name = "chkRows"
        Me.chkRows.Size = New System.Drawing.Size(256, 16)
        Me.chkRows.TabIndex = 1
        Me.chkRows.Text = "Mapped rows header"
        '
        'chkDefault
        '
        Me.chkDefault.Checked = True
        Me.chkDefault.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefault.Location = New System.Drawing.Point(8, 8)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(256, 16)
        Me.chkDefault.TabIndex = 0
        Me.chkDefault.Text = "Defaults"
        '
        'frmImpOption
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(264, 102)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImpOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import"
        Me.pnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
