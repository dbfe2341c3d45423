Partial Class frmSDMXRegistryDetails
    Inherits RTLForm

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblURL = New System.Windows.Forms.Label
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblName.Location = New System.Drawing.Point(12, 15)
        Me.lblName.Size = New System.Drawing.Size(90, 20)
        Me.lblName.Text = "Registry Name"
        Me.txtName.Location = New System.Drawing.Point(105, 12)
        Me.txtName.Size = New System.Drawing.Size(300, 20)
        Me.lblURL.Location = New System.Drawing.Point(12, 45)
        Me.lblURL.Size = New System.Drawing.Size(90, 20)
        Me.lblURL.Text = "Registry URL"
        Me.txtURL.Location = New System.Drawing.Point(105, 42)
        Me.txtURL.Size = New System.Drawing.Size(300, 20)
        Me.btnOK.Location = New System.Drawing.Point(249, 75)
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(330, 75)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 108)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblName, Me.txtName, Me.lblURL, Me.txtURL, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SDMX Registry"
        Me.ResumeLayout(False)
    End Sub
End Class
