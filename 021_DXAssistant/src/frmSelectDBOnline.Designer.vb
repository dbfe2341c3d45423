Partial Public Class frmSelectDBOnline
    Inherits RTLForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents txtDBName As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblDBName As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblNew As System.Windows.Forms.Label
    Friend WithEvents pnlNewDB As DX_Assistant.RTLPanel
    Friend WithEvents lblServerType As System.Windows.Forms.Label
    Friend WithEvents cmbServerType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents txtConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents lblConnectionName As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.lblDBName = New System.Windows.Forms.Label
        Me.lblServerName = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtDBName = New System.Windows.Forms.TextBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnTest = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.pnlNewDB = New DX_Assistant.RTLPanel
        Me.txtConnectionName = New System.Windows.Forms.TextBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.cmbServerType = New System.Windows.Forms.ComboBox
        Me.lblNew = New System.Windows.Forms.Label
        Me.lblServerType = New System.Windows.Forms.Label
        Me.lblConnectionName = New System.Windows.Forms.Label
        Me.lblPort = New System.Windows.Forms.Label
        Me.pnlNewDB.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(6, 229)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "Password"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(6, 187)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(60, 13)
        Me.lblUserName.TabIndex = 6
        Me.lblUserName.Text = "User Name"
        '
        'lblDBName
        '
        Me.lblDBName.AutoSize = True
        Me.lblDBName.Location = New System.Drawing.Point(6, 145)
        Me.lblDBName.Name = "lblDBName"
        Me.lblDBName.Size = New System.Drawing.Size(84, 13)
        Me.lblDBName.TabIndex = 5
        Me.lblDBName.Text = "Database Name"
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(6, 103)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(69, 13)
        Me.lblServerName.TabIndex = 4
        Me.lblServerName.Text = "Server Name"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(8, 245)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(352, 20)
        Me.txtPassword.TabIndex = 6
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(8, 203)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(352, 20)
        Me.txtUserName.TabIndex = 5
        '
        'txtDBName
        '
        Me.txtDBName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBName.Location = New System.Drawing.Point(8, 161)
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Size = New System.Drawing.Size(352, 20)
        Me.txtDBName.TabIndex = 4
        '
        'txtServerName
        '
        Me.txtServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServerName.Location = New System.Drawing.Point(8, 118)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(232, 20)
        Me.txtServerName.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(297, 298)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTest.Location = New System.Drawing.Point(143, 298)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(73, 21)
        Me.btnTest.TabIndex = 7
        Me.btnTest.Text = "Test"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(220, 298)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 21)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Save"
        '
        'pnlNewDB
        '
        Me.pnlNewDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNewDB.Controls.Add(Me.txtConnectionName)
        Me.pnlNewDB.Controls.Add(Me.txtPort)
        Me.pnlNewDB.Controls.Add(Me.cmbServerType)
        Me.pnlNewDB.Controls.Add(Me.lblNew)
        Me.pnlNewDB.Controls.Add(Me.txtServerName)
        Me.pnlNewDB.Controls.Add(Me.txtDBName)
        Me.pnlNewDB.Controls.Add(Me.txtUserName)
        Me.pnlNewDB.Controls.Add(Me.txtPassword)
        Me.pnlNewDB.Controls.Add(Me.lblServerType)
        Me.pnlNewDB.Controls.Add(Me.lblConnectionName)
        Me.pnlNewDB.Controls.Add(Me.lblServerName)
        Me.pnlNewDB.Controls.Add(Me.lblPort)
        Me.pnlNewDB.Controls.Add(Me.lblDBName)
        Me.pnlNewDB.Controls.Add(Me.lblUserName)
        Me.pnlNewDB.Controls.Add(Me.lblPassword)
        Me.pnlNewDB.Location = New System.Drawing.Point(8, 8)
        Me.pnlNewDB.Name = "pnlNewDB"
        Me.pnlNewDB.Size = New System.Drawing.Size(368, 278)
        Me.pnlNewDB.TabIndex = 8
        '
        'txtConnectionName
        '
        Me.txtConnectionName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConnectionName.Location = New System.Drawing.Point(8, 77)
        Me.txtConnectionName.Name = "txtConnectionName"
        Me.txtConnectionName.Size = New System.Drawing.Size(352, 20)
        Me.txtConnectionName.TabIndex = 1
        '
        'txtPort
        '
        Me.txtPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPort.Location = New System.Drawing.Point(242, 118)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(117, 20)
        Me.txtPort.TabIndex = 3
        '
        'cmbServerType
        '
        Me.cmbServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerType.Location = New System.Drawing.Point(8, 37)
        Me.cmbServerType.Name = "cmbServerType"
        Me.cmbServerType.Size = New System.Drawing.Size(352, 21)
        Me.cmbServerType.TabIndex = 0
        '
        'lblNew
        '
        Me.lblNew.AutoSize = True
        Me.lblNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNew.Location = New System.Drawing.Point(6, 3)
        Me.lblNew.Name = "lblNew"
        Me.lblNew.Size = New System.Drawing.Size(32, 13)
        Me.lblNew.TabIndex = 8
        Me.lblNew.Text = "New"
        '
        'lblServerType
        '
        Me.lblServerType.AutoSize = True
        Me.lblServerType.Location = New System.Drawing.Point(6, 21)
        Me.lblServerType.Name = "lblServerType"
        Me.lblServerType.Size = New System.Drawing.Size(65, 13)
        Me.lblServerType.TabIndex = 9
        Me.lblServerType.Text = "Server Type"
        '
        'lblConnectionName
        '
        Me.lblConnectionName.AutoSize = True
        Me.lblConnectionName.Location = New System.Drawing.Point(6, 61)
        Me.lblConnectionName.Name = "lblConnectionName"
        Me.lblConnectionName.Size = New System.Drawing.Size(102, 13)
        Me.lblConnectionName.TabIndex = 14
        Me.lblConnectionName.Text = "# Connection Name"
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(240, 103)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(36, 13)
        Me.lblPort.TabIndex = 12
        Me.lblPort.Text = "# Port"
        '
        'frmSelectDBOnline
        '
        Me.AcceptButton = Me.btnTest
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(384, 326)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlNewDB)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "frmSelectDBOnline"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Connection"
        Me.pnlNewDB.ResumeLayout(False)
        Me.pnlNewDB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
