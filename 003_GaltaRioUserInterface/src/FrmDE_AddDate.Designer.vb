Partial Public Class FrmDE_AddDate
    Inherits RTLForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Form Controls "
    '*********************************
    Friend WithEvents PnlDateEntry As RTLPanel
    Friend WithEvents PnlDateButtons As RTLPanel
    Friend WithEvents CmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents LblFormat As System.Windows.Forms.Label
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents AxMaskEdBox As AxMSMask.AxMaskEdBox
    '*********************************
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmDE_AddDate))
        Me.PnlDateEntry = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.AxMaskEdBox = New AxMSMask.AxMaskEdBox
        Me.LblFormat = New System.Windows.Forms.Label
        Me.CmbFormat = New System.Windows.Forms.ComboBox
        Me.PnlDateButtons = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.BtnApply = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.PnlDateEntry.SuspendLayout()
        CType(Me.AxMaskEdBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDateButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlDateEntry
        '
        Me.PnlDateEntry.Controls.Add(Me.AxMaskEdBox)
        Me.PnlDateEntry.Controls.Add(Me.LblFormat)
        Me.PnlDateEntry.Controls.Add(Me.CmbFormat)
        Me.PnlDateEntry.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlDateEntry.Location = New System.Drawing.Point(0, 0)
        Me.PnlDateEntry.Name = "PnlDateEntry"
        Me.PnlDateEntry.Size = New System.Drawing.Size(280, 87)
        Me.PnlDateEntry.TabIndex = 0
        '
        'AxMaskEdBox
        '
        Me.AxMaskEdBox.ContainingControl = Me
        Me.AxMaskEdBox.Location = New System.Drawing.Point(6, 60)
        Me.AxMaskEdBox.Name = "AxMaskEdBox"
        Me.AxMaskEdBox.OcxState = CType(resources.GetObject("AxMaskEdBox.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMaskEdBox.Size = New System.Drawing.Size(130, 19)
        Me.AxMaskEdBox.TabIndex = 2
        '
        'LblFormat
        '
        Me.LblFormat.AutoSize = True
        Me.LblFormat.Location = New System.Drawing.Point(8, 7)
        Me.LblFormat.Name = "LblFormat"
        Me.LblFormat.Size = New System.Drawing.Size(40, 16)
        Me.LblFormat.TabIndex = 1
        Me.LblFormat.Text = "Format"
        '
        'CmbFormat
        '
        Me.CmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFormat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFormat.Location = New System.Drawing.Point(7, 30)
        Me.CmbFormat.Name = "CmbFormat"
        Me.CmbFormat.Size = New System.Drawing.Size(265, 21)
        Me.CmbFormat.TabIndex = 1
        '
        'PnlDateButtons
        '
        Me.PnlDateButtons.Controls.Add(Me.BtnApply)
        Me.PnlDateButtons.Controls.Add(Me.BtnCancel)
        Me.PnlDateButtons.Controls.Add(Me.BtnOk)
        Me.PnlDateButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlDateButtons.Location = New System.Drawing.Point(0, 87)
        Me.PnlDateButtons.Name = "PnlDateButtons"
        Me.PnlDateButtons.Size = New System.Drawing.Size(280, 39)
        Me.PnlDateButtons.TabIndex = 1
        '
        'BtnApply
        '
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnApply.Location = New System.Drawing.Point(198, 8)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 5
        Me.BtnApply.Text = "Apply"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnCancel.Location = New System.Drawing.Point(119, 8)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(73, 21)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnOk
        '
        Me.BtnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnOk.Location = New System.Drawing.Point(40, 8)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(73, 21)
        Me.BtnOk.TabIndex = 3
        Me.BtnOk.Text = "OK"
        '
        'FrmDE_AddDate
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(280, 126)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlDateButtons)
        Me.Controls.Add(Me.PnlDateEntry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDE_AddDate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Time"
        Me.PnlDateEntry.ResumeLayout(False)
        CType(Me.AxMaskEdBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDateButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
