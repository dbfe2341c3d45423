Option Explicit On
Option Strict On

Partial Class FrmDL_NewLanguage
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

    Friend WithEvents lblLangName As System.Windows.Forms.Label
    Friend WithEvents lblLangCode As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblPgDirection As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtBx_LngName As System.Windows.Forms.TextBox
    Friend WithEvents txtBx_Code As System.Windows.Forms.TextBox
    Friend WithEvents cmbRTL As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblLangName = New System.Windows.Forms.Label()
        Me.lblLangCode = New System.Windows.Forms.Label()
        Me.lblPgDirection = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtBx_LngName = New System.Windows.Forms.TextBox()
        Me.txtBx_Code = New System.Windows.Forms.TextBox()
        Me.cmbRTL = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOk.Location = New System.Drawing.Point(73, 164)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(73, 21)
        Me.cmdOk.TabIndex = 10
        Me.cmdOk.Text = "OK"
        '
        'lblLangName
        '
        Me.lblLangName.AutoSize = True
        Me.lblLangName.Location = New System.Drawing.Point(14, 12)
        Me.lblLangName.Name = "lblLangName"
        Me.lblLangName.Size = New System.Drawing.Size(94, 16)
        Me.lblLangName.TabIndex = 11
        Me.lblLangName.Text = "#Language Name"
        '
        'lblLangCode
        '
        Me.lblLangCode.AutoSize = True
        Me.lblLangCode.Location = New System.Drawing.Point(14, 61)
        Me.lblLangCode.Name = "lblLangCode"
        Me.lblLangCode.Size = New System.Drawing.Size(91, 16)
        Me.lblLangCode.TabIndex = 12
        Me.lblLangCode.Text = "#Language Code"
        '
        'lblPgDirection
        '
        Me.lblPgDirection.AutoSize = True
        Me.lblPgDirection.Location = New System.Drawing.Point(14, 110)
        Me.lblPgDirection.Name = "lblPgDirection"
        Me.lblPgDirection.Size = New System.Drawing.Size(71, 16)
        Me.lblPgDirection.TabIndex = 13
        Me.lblPgDirection.Text = "#Right to Left"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(152, 164)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        '
        'txtBx_LngName
        '
        Me.txtBx_LngName.Location = New System.Drawing.Point(15, 32)
        Me.txtBx_LngName.Name = "txtBx_LngName"
        Me.txtBx_LngName.Size = New System.Drawing.Size(209, 20)
        Me.txtBx_LngName.TabIndex = 15
        Me.txtBx_LngName.Text = ""
        '
        'txtBx_Code
        '
        Me.txtBx_Code.Location = New System.Drawing.Point(15, 81)
        Me.txtBx_Code.MaxLength = 3
        Me.txtBx_Code.Name = "txtBx_Code"
        Me.txtBx_Code.Size = New System.Drawing.Size(81, 20)
        Me.txtBx_Code.TabIndex = 16
        Me.txtBx_Code.Text = ""
        '
        'cmbRTL
        '
        Me.cmbRTL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRTL.Location = New System.Drawing.Point(15, 129)
        Me.cmbRTL.Name = "cmbRTL"
        Me.cmbRTL.Size = New System.Drawing.Size(81, 21)
        Me.cmbRTL.TabIndex = 17
        '
        'FrmDL_NewLanguage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 192)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbRTL)
        Me.Controls.Add(Me.txtBx_Code)
        Me.Controls.Add(Me.txtBx_LngName)
        Me.Controls.Add(Me.lblPgDirection)
        Me.Controls.Add(Me.lblLangCode)
        Me.Controls.Add(Me.lblLangName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmDL_NewLanguage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Language"
        Me.ResumeLayout(False)

    End Sub

End Class
