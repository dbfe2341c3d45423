<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoteServer
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemoteServer))
        Me.lblNew = New System.Windows.Forms.Label()
        Me.lblServerType = New System.Windows.Forms.Label()
        Me.cmbServerType = New System.Windows.Forms.ComboBox()
        Me.lblConnectionName = New System.Windows.Forms.Label()
        Me.txtConName = New System.Windows.Forms.TextBox()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.lblDBName = New System.Windows.Forms.Label()
        Me.txtDBName = New System.Windows.Forms.TextBox()
        Me.lblUID = New System.Windows.Forms.Label()
        Me.txtUID = New System.Windows.Forms.TextBox()
        Me.lblPWD = New System.Windows.Forms.Label()
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNew
        '
        Me.lblNew.AutoSize = True
        Me.lblNew.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNew.Location = New System.Drawing.Point(13, 13)
        Me.lblNew.Name = "lblNew"
        Me.lblNew.Size = New System.Drawing.Size(33, 14)
        Me.lblNew.TabIndex = 0
        Me.lblNew.Text = "New"
        '
        'lblServerType
        '
        Me.lblServerType.AutoSize = True
        Me.lblServerType.Location = New System.Drawing.Point(13, 31)
        Me.lblServerType.Name = "lblServerType"
        Me.lblServerType.Size = New System.Drawing.Size(66, 13)
        Me.lblServerType.TabIndex = 1
        Me.lblServerType.Text = "Server Type"
        '
        'cmbServerType
        '
        Me.cmbServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbServerType.FormattingEnabled = True
        Me.cmbServerType.Location = New System.Drawing.Point(16, 48)
        Me.cmbServerType.Name = "cmbServerType"
        Me.cmbServerType.Size = New System.Drawing.Size(366, 21)
        Me.cmbServerType.TabIndex = 0
        '
        'lblConnectionName
        '
        Me.lblConnectionName.AutoSize = True
        Me.lblConnectionName.Location = New System.Drawing.Point(13, 77)
        Me.lblConnectionName.Name = "lblConnectionName"
        Me.lblConnectionName.Size = New System.Drawing.Size(91, 13)
        Me.lblConnectionName.TabIndex = 3
        Me.lblConnectionName.Text = "Connection Name"
        '
        'txtConName
        '
        Me.txtConName.Location = New System.Drawing.Point(16, 93)
        Me.txtConName.Name = "txtConName"
        Me.txtConName.Size = New System.Drawing.Size(366, 21)
        Me.txtConName.TabIndex = 1
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(13, 122)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(69, 13)
        Me.lblServerName.TabIndex = 5
        Me.lblServerName.Text = "Server Name"
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(290, 122)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(35, 13)
        Me.lblPort.TabIndex = 6
        Me.lblPort.Text = "#Port"
        Me.lblPort.Visible = false
        '
        'txtPort
        '
        Me.txtPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtPort.Location = New System.Drawing.Point(293, 138)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(89, 21)
        Me.txtPort.TabIndex = 6
        Me.txtPort.Visible = false
        '
        'txtServerName
        '
        Me.txtServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtServerName.Location = New System.Drawing.Point(16, 138)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(271, 21)
        Me.txtServerName.TabIndex = 2
        '
        'lblDBName
        '
        Me.lblDBName.AutoSize = True
        Me.lblDBName.Location = New System.Drawing.Point(13, 167)
        Me.lblDBName.Name = "lblDBName"
        Me.lblDBName.Size = New System.Drawing.Size(83, 13)
        Me.lblDBName.TabIndex = 9
        Me.lblDBName.Text = "Database Name"
        '
        'txtDBName
        '
        Me.txtDBName.Location = New System.Drawing.Point(16, 184)
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Size = New System.Drawing.Size(366, 21)
        Me.txtDBName.TabIndex = 3
        '
        'lblUID
        '
        Me.lblUID.AutoSize = True
        Me.lblUID.Location = New System.Drawing.Point(13, 213)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.Size = New System.Drawing.Size(59, 13)
        Me.lblUID.TabIndex = 9
        Me.lblUID.Text = "User Name"
        '
        'txtUID
        '
        Me.txtUID.Location = New System.Drawing.Point(16, 229)
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(366, 21)
        Me.txtUID.TabIndex = 4
        '
        'lblPWD
        '
        Me.lblPWD.AutoSize = True
        Me.lblPWD.Location = New System.Drawing.Point(13, 258)
        Me.lblPWD.Name = "lblPWD"
        Me.lblPWD.Size = New System.Drawing.Size(53, 13)
        Me.lblPWD.TabIndex = 9
        Me.lblPWD.Text = "Password"
        '
        'txtPWD
        '
        Me.txtPWD.Location = New System.Drawing.Point(16, 274)
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(366, 21)
        Me.txtPWD.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(307, 308)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(226, 308)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = true
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTest.Location = New System.Drawing.Point(145, 308)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 9
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = true
        '
        'frmRemoteServer
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(394, 341)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.txtDBName)
        Me.Controls.Add(Me.lblPWD)
        Me.Controls.Add(Me.lblUID)
        Me.Controls.Add(Me.lblDBName)
        Me.Controls.Add(Me.txtServerName)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.lblServerName)
        Me.Controls.Add(Me.txtConName)
        Me.Controls.Add(Me.lblConnectionName)
        Me.Controls.Add(Me.cmbServerType)
        Me.Controls.Add(Me.lblServerType)
        Me.Controls.Add(Me.lblNew)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmRemoteServer"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Remote Server Connection"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Private cmbServerType As System.Windows.Forms.ComboBox
    Private txtConName As System.Windows.Forms.TextBox
    Private txtPort As System.Windows.Forms.TextBox
    Private txtServerName As System.Windows.Forms.TextBox
    Private txtDBName As System.Windows.Forms.TextBox
    Private txtUID As System.Windows.Forms.TextBox
    Private txtPWD As System.Windows.Forms.TextBox
    Private lblNew As System.Windows.Forms.Label
    Private lblServerType As System.Windows.Forms.Label
    Private lblConnectionName As System.Windows.Forms.Label
    Private lblServerName As System.Windows.Forms.Label
    Private lblPort As System.Windows.Forms.Label
    Private lblDBName As System.Windows.Forms.Label
    Private lblUID As System.Windows.Forms.Label
    Private lblPWD As System.Windows.Forms.Label
    Private btnCancel As System.Windows.Forms.Button
    Private btnSave As System.Windows.Forms.Button
    Private btnTest As System.Windows.Forms.Button
End Class
