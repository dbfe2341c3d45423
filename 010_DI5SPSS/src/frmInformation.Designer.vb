Partial Class frmInformation
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Window Controls"

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button

#End Region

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

#Region "Windows Designer Generated Code"

    Friend WithEvents pnlRTFTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblInformation As System.Windows.Forms.Label
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents rtbInfo As System.Windows.Forms.RichTextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInformation))
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.rtbInfo = New System.Windows.Forms.RichTextBox
        Me.pnlRTFTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblInformation = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.pnlMain.SuspendLayout()
        Me.pnlRTFTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.pnlMain.Controls.Add(Me.rtbInfo)
        Me.pnlMain.Controls.Add(Me.pnlRTFTop)
        Me.pnlMain.Location = New System.Drawing.Point(16, 16)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(456, 352)
        Me.pnlMain.TabIndex = 10
        '
        'rtbInfo
        '
        Me.rtbInfo.BackColor = System.Drawing.Color.White
        Me.rtbInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInfo.Location = New System.Drawing.Point(0, 56)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.Size = New System.Drawing.Size(456, 296)
        Me.rtbInfo.TabIndex = 15
        Me.rtbInfo.Text = ""
        '
        'pnlRTFTop
        '
        Me.pnlRTFTop.AutoScroll = True
        Me.pnlRTFTop.BackColor = System.Drawing.Color.FromArgb(CType(251, Byte), CType(251, Byte), CType(252, Byte))
        Me.pnlRTFTop.Controls.Add(Me.lblInformation)
        Me.pnlRTFTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRTFTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlRTFTop.Name = "pnlRTFTop"
        Me.pnlRTFTop.Size = New System.Drawing.Size(456, 56)
        Me.pnlRTFTop.TabIndex = 14
        '
        'lblInformation
        '
        Me.lblInformation.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblInformation.BackColor = System.Drawing.Color.Transparent
        Me.lblInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformation.Location = New System.Drawing.Point(13, 8)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(432, 40)
        Me.lblInformation.TabIndex = 2
        Me.lblInformation.Text = "# IndName"
        '
        'btnClose
        '
        Me.btnClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(400, 376)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 21)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "Close"
        '
        'btnSave
        '
        Me.btnSave.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(321, 376)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 21)
        Me.btnSave.TabIndex = 13
        Me.btnSave.Text = "Save"
        '
        'frmInformation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(488, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInformation"
        Me.Text = "Information"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlRTFTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
