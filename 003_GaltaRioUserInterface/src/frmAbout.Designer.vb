Imports System.Resources

Partial Class frmAbout
    Inherits RTLForm

#Region " Windows Form Designer generated code "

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

    Friend WithEvents picAppIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents picDI5Logo As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtDisclaimer As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblAppCompileTimeDate As System.Windows.Forms.Label

#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.picAppIcon = New System.Windows.Forms.PictureBox
        Me.lblAppName = New System.Windows.Forms.Label
        Me.lblAppCompileTimeDate = New System.Windows.Forms.Label
        Me.picDI5Logo = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtDisclaimer = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.txtAcknowledgenment = New System.Windows.Forms.TextBox
        Me.butSysInfo = New System.Windows.Forms.Button
        Me.lblAppVersion = New System.Windows.Forms.LinkLabel
        Me.butUpdate = New System.Windows.Forms.Button
        CType(Me.picAppIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDI5Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picAppIcon
        '
        Me.picAppIcon.Location = New System.Drawing.Point(328, 40)
        Me.picAppIcon.Name = "picAppIcon"
        Me.picAppIcon.Size = New System.Drawing.Size(56, 40)
        Me.picAppIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picAppIcon.TabIndex = 0
        Me.picAppIcon.TabStop = False
        Me.picAppIcon.Visible = False
        '
        'lblAppName
        '
        Me.lblAppName.AutoSize = True
        Me.lblAppName.Location = New System.Drawing.Point(14, 16)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(67, 13)
        Me.lblAppName.TabIndex = 1
        Me.lblAppName.Text = "# App Name"
        '
        'lblAppCompileTimeDate
        '
        Me.lblAppCompileTimeDate.AutoSize = True
        Me.lblAppCompileTimeDate.Location = New System.Drawing.Point(14, 58)
        Me.lblAppCompileTimeDate.Name = "lblAppCompileTimeDate"
        Me.lblAppCompileTimeDate.Size = New System.Drawing.Size(74, 13)
        Me.lblAppCompileTimeDate.TabIndex = 3
        Me.lblAppCompileTimeDate.Text = "# App Version"
        '
        'picDI5Logo
        '
        Me.picDI5Logo.Image = CType(resources.GetObject("picDI5Logo.Image"), System.Drawing.Image)
        Me.picDI5Logo.Location = New System.Drawing.Point(14, 169)
        Me.picDI5Logo.Name = "picDI5Logo"
        Me.picDI5Logo.Size = New System.Drawing.Size(31, 31)
        Me.picDI5Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picDI5Logo.TabIndex = 4
        Me.picDI5Logo.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.DarkGray
        Me.Panel1.Location = New System.Drawing.Point(7, 218)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(365, 1)
        Me.Panel1.TabIndex = 8
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.Location = New System.Drawing.Point(7, 219)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(365, 1)
        Me.Panel2.TabIndex = 7
        '
        'txtDisclaimer
        '
        Me.txtDisclaimer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDisclaimer.BackColor = System.Drawing.Color.White
        Me.txtDisclaimer.Location = New System.Drawing.Point(14, 85)
        Me.txtDisclaimer.Multiline = True
        Me.txtDisclaimer.Name = "txtDisclaimer"
        Me.txtDisclaimer.ReadOnly = True
        Me.txtDisclaimer.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDisclaimer.Size = New System.Drawing.Size(359, 64)
        Me.txtDisclaimer.TabIndex = 9
        Me.txtDisclaimer.TabStop = False
        Me.txtDisclaimer.Text = "#Disclaimer"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(300, 232)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "&OK"
        '
        'txtAcknowledgenment
        '
        Me.txtAcknowledgenment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAcknowledgenment.BackColor = System.Drawing.Color.White
        Me.txtAcknowledgenment.Location = New System.Drawing.Point(64, 169)
        Me.txtAcknowledgenment.Multiline = True
        Me.txtAcknowledgenment.Name = "txtAcknowledgenment"
        Me.txtAcknowledgenment.ReadOnly = True
        Me.txtAcknowledgenment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAcknowledgenment.Size = New System.Drawing.Size(308, 40)
        Me.txtAcknowledgenment.TabIndex = 11
        Me.txtAcknowledgenment.TabStop = False
        Me.txtAcknowledgenment.Text = "# Acknowledgement"
        '
        'butSysInfo
        '
        Me.butSysInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butSysInfo.Location = New System.Drawing.Point(14, 232)
        Me.butSysInfo.Name = "butSysInfo"
        Me.butSysInfo.Size = New System.Drawing.Size(73, 21)
        Me.butSysInfo.TabIndex = 12
        Me.butSysInfo.Text = "&System Info"
        '
        'lblAppVersion
        '
        Me.lblAppVersion.AutoSize = True
        Me.lblAppVersion.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblAppVersion.Location = New System.Drawing.Point(14, 37)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(74, 13)
        Me.lblAppVersion.TabIndex = 13
        Me.lblAppVersion.TabStop = True
        Me.lblAppVersion.Text = "# App Version"
        '
        'butUpdate
        '
        Me.butUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butUpdate.Location = New System.Drawing.Point(93, 232)
        Me.butUpdate.Name = "butUpdate"
        Me.butUpdate.Size = New System.Drawing.Size(73, 21)
        Me.butUpdate.TabIndex = 14
        Me.butUpdate.Text = "Auto Update"
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(386, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.butUpdate)
        Me.Controls.Add(Me.lblAppVersion)
        Me.Controls.Add(Me.butSysInfo)
        Me.Controls.Add(Me.txtAcknowledgenment)
        Me.Controls.Add(Me.txtDisclaimer)
        Me.Controls.Add(Me.lblAppCompileTimeDate)
        Me.Controls.Add(Me.lblAppName)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.picDI5Logo)
        Me.Controls.Add(Me.picAppIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.picAppIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDI5Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAcknowledgenment As System.Windows.Forms.TextBox
    Friend WithEvents butSysInfo As System.Windows.Forms.Button
    Friend WithEvents butUpdate As System.Windows.Forms.Button
    Friend WithEvents lblAppVersion As System.Windows.Forms.LinkLabel
End Class
