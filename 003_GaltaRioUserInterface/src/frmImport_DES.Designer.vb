Partial Class frmImport_DES
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnopen As System.Windows.Forms.Button
    Friend WithEvents lblOpenLocation As System.Windows.Forms.Label
    Friend WithEvents DI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtFolderLocation As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnopen = New System.Windows.Forms.Button
        Me.txtFolderLocation = New System.Windows.Forms.TextBox
        Me.lblOpenLocation = New System.Windows.Forms.Label
        Me.DI5_SelectionList = New DI5_SelectionList.DI5_SelectionList
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'btnopen
        '
        Me.btnopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnopen.BackColor = System.Drawing.SystemColors.Control
        Me.btnopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnopen.Location = New System.Drawing.Point(446, 26)
        Me.btnopen.Name = "btnopen"
        Me.btnopen.Size = New System.Drawing.Size(25, 21)
        Me.btnopen.TabIndex = 33
        Me.btnopen.Text = "..."
        '
        'txtFolderLocation
        '
        Me.txtFolderLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderLocation.Location = New System.Drawing.Point(8, 26)
        Me.txtFolderLocation.Name = "txtFolderLocation"
        Me.txtFolderLocation.Size = New System.Drawing.Size(433, 20)
        Me.txtFolderLocation.TabIndex = 34
        Me.txtFolderLocation.Text = ""
        '
        'lblOpenLocation
        '
        Me.lblOpenLocation.AutoSize = True
        Me.lblOpenLocation.Location = New System.Drawing.Point(8, 6)
        Me.lblOpenLocation.Name = "lblOpenLocation"
        Me.lblOpenLocation.Size = New System.Drawing.Size(45, 16)
        Me.lblOpenLocation.TabIndex = 35
        Me.lblOpenLocation.Text = "# Select"
        '
        'DI5_SelectionList
        '
        Me.DI5_SelectionList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DI5_SelectionList.Location = New System.Drawing.Point(8, 56)
        Me.DI5_SelectionList.Name = "DI5_SelectionList"
        Me.DI5_SelectionList.Size = New System.Drawing.Size(461, 400)
        Me.DI5_SelectionList.TabIndex = 36
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(316, 464)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 37
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(396, 464)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 38
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmImport_DES
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(478, 492)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.DI5_SelectionList)
        Me.Controls.Add(Me.lblOpenLocation)
        Me.Controls.Add(Me.txtFolderLocation)
        Me.Controls.Add(Me.btnopen)
        Me.Name = "frmImport_DES"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel"
        Me.ResumeLayout(False)

    End Sub

End Class
