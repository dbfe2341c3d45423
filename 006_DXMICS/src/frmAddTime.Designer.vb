Partial Class frmAddTime
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddTime))
        Me.pnlDateEntry = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.mskEdBox = New AxMSMask.AxMaskEdBox
        Me.lblFormat = New System.Windows.Forms.Label
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.pnlDateButtons = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.pnlDateEntry.SuspendLayout()
        CType(Me.mskEdBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDateButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDateEntry
        '
        Me.pnlDateEntry.Controls.Add(Me.mskEdBox)
        Me.pnlDateEntry.Controls.Add(Me.lblFormat)
        Me.pnlDateEntry.Controls.Add(Me.cmbFormat)
        Me.pnlDateEntry.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDateEntry.Location = New System.Drawing.Point(0, 0)
        Me.pnlDateEntry.Name = "pnlDateEntry"
        Me.pnlDateEntry.Size = New System.Drawing.Size(280, 87)
        Me.pnlDateEntry.TabIndex = 0
        '
        'mskEdBox
        '
        Me.mskEdBox.ContainingControl = Me
        Me.mskEdBox.Location = New System.Drawing.Point(6, 60)
        Me.mskEdBox.Name = "mskEdBox"
        Me.mskEdBox.OcxState = CType(resources.GetObject("mskEdBox.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mskEdBox.Size = New System.Drawing.Size(130, 19)
        Me.mskEdBox.TabIndex = 4
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(7, 7)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(40, 16)
        Me.lblFormat.TabIndex = 1
        Me.lblFormat.Text = "Format"
        '
        'cmbFormat
        '
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFormat.Location = New System.Drawing.Point(7, 30)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(265, 21)
        Me.cmbFormat.TabIndex = 3
        '
        'pnlDateButtons
        '
        Me.pnlDateButtons.Controls.Add(Me.btnCancel)
        Me.pnlDateButtons.Controls.Add(Me.btnOk)
        Me.pnlDateButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDateButtons.Location = New System.Drawing.Point(0, 87)
        Me.pnlDateButtons.Name = "pnlDateButtons"
        Me.pnlDateButtons.Size = New System.Drawing.Size(280, 39)
        Me.pnlDateButtons.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnCancel.Location = New System.Drawing.Point(195, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnOk.Location = New System.Drawing.Point(116, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        '
        'frmAddTime
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(280, 126)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDateButtons)
        Me.Controls.Add(Me.pnlDateEntry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddTime"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Time"
        Me.pnlDateEntry.ResumeLayout(False)
        CType(Me.mskEdBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDateButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlDateEntry As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents mskEdBox As AxMSMask.AxMaskEdBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents pnlDateButtons As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
