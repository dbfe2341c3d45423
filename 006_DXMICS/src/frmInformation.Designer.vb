Partial Class frmInformation
    Inherits System.Windows.Forms.Form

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
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    Friend WithEvents pnlRTFTop As System.Windows.Forms.Panel
    Friend WithEvents lblInformation As System.Windows.Forms.Label
    Friend WithEvents axWbMetadata As AxSHDocVw.AxWebBrowser
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInformation))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.axWbMetadata = New AxSHDocVw.AxWebBrowser()
        Me.pnlRTFTop = New System.Windows.Forms.Panel()
        Me.lblInformation = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        CType(Me.axWbMetadata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRTFTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = ((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right))
        Me.pnlMain.Controls.Add(Me.axWbMetadata)
        Me.pnlMain.Controls.Add(Me.pnlRTFTop)
        Me.pnlMain.Location = New System.Drawing.Point(16, 16)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(456, 352)
        Me.pnlMain.TabIndex = 10
        '
        'axWbMetadata
        '
        Me.axWbMetadata.ContainingControl = Me
        Me.axWbMetadata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.axWbMetadata.Enabled = True
        Me.axWbMetadata.Location = New System.Drawing.Point(0, 56)
        Me.axWbMetadata.OcxState = CType(resources.GetObject("axWbMetadata.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axWbMetadata.Size = New System.Drawing.Size(456, 296)
        Me.axWbMetadata.TabIndex = 15
        '
        'pnlRTFTop
        '
        Me.pnlRTFTop.AutoScroll = True
        Me.pnlRTFTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlRTFTop.Controls.Add(Me.lblInformation)
        Me.pnlRTFTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRTFTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlRTFTop.Name = "pnlRTFTop"
        Me.pnlRTFTop.Size = New System.Drawing.Size(456, 56)
        Me.pnlRTFTop.TabIndex = 14
        '
        'lblInformation
        '
        Me.lblInformation.Anchor = ((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right))
        Me.lblInformation.BackColor = System.Drawing.Color.Transparent
        Me.lblInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformation.Location = New System.Drawing.Point(13, 8)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(432, 40)
        Me.lblInformation.TabIndex = 2
        Me.lblInformation.Text = "# IndName"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(400, 376)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 21)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'frmInformation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "frmInformation"
        Me.Text = "Information"
        Me.pnlMain.ResumeLayout(False)
        CType(Me.axWbMetadata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRTFTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
