Partial Class frmAddSource
#Region " Windows Form Designer generated code "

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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblYear = New System.Windows.Forms.Label
        Me.lblPublisher = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmbISOCode = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Me.TxtYear = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblYear.Location = New System.Drawing.Point(8, 96)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(28, 16)
        Me.lblYear.TabIndex = 57
        Me.lblYear.Text = "Year"
        '
        'lblPublisher
        '
        Me.lblPublisher.AutoSize = True
        Me.lblPublisher.Location = New System.Drawing.Point(8, 8)
        Me.lblPublisher.Name = "lblPublisher"
        Me.lblPublisher.Size = New System.Drawing.Size(52, 16)
        Me.lblPublisher.TabIndex = 56
        Me.lblPublisher.Text = "Publisher"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 56)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(26, 16)
        Me.lblTitle.TabIndex = 55
        Me.lblTitle.Text = "Title"
        '
        'cmbISOCode
        '
        Me.cmbISOCode.ItemHeight = 13
        Me.cmbISOCode.Location = New System.Drawing.Point(8, 24)
        Me.cmbISOCode.Name = "cmbISOCode"
        Me.cmbISOCode.Size = New System.Drawing.Size(318, 21)
        Me.cmbISOCode.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnCancel.Location = New System.Drawing.Point(252, 147)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnOK.Location = New System.Drawing.Point(172, 147)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 21)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(8, 73)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(318, 20)
        Me.TxtTitle.TabIndex = 2
        Me.TxtTitle.Text = ""
        '
        'TxtYear
        '
        Me.TxtYear.Location = New System.Drawing.Point(8, 116)
        Me.TxtYear.Name = "TxtYear"
        Me.TxtYear.Size = New System.Drawing.Size(318, 20)
        Me.TxtYear.TabIndex = 3
        Me.TxtYear.Text = ""
        '
        'frmAddSource
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(336, 176)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtYear)
        Me.Controls.Add(Me.TxtTitle)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.lblPublisher)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbISOCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddSource"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Source"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents cmbISOCode As System.Windows.Forms.ComboBox
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents TxtYear As System.Windows.Forms.TextBox
    Friend WithEvents lblPublisher As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
