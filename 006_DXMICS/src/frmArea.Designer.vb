<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArea
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PnlTree As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents Panel1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tvwArea As GaltaRio.Lib.DI_LibRTL.RTLTreeView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlTree = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.tvwArea = New GaltaRio.Lib.DI_LibRTL.RTLTreeView
        Me.Panel1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.PnlTree.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlTree
        '
        Me.PnlTree.BackColor = System.Drawing.Color.White
        Me.PnlTree.Controls.Add(Me.tvwArea)
        Me.PnlTree.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTree.Location = New System.Drawing.Point(0, 0)
        Me.PnlTree.Name = "PnlTree"
        Me.PnlTree.Size = New System.Drawing.Size(290, 333)
        Me.PnlTree.TabIndex = 0
        '
        'tvwArea
        '
        Me.tvwArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwArea.ImageIndex = -1
        Me.tvwArea.Location = New System.Drawing.Point(0, 0)
        Me.tvwArea.Name = "tvwArea"
        Me.tvwArea.SelectedImageIndex = -1
        Me.tvwArea.Size = New System.Drawing.Size(290, 333)
        Me.tvwArea.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 333)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(290, 35)
        Me.Panel1.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(212, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOk.Location = New System.Drawing.Point(134, 8)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(73, 21)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "OK"
        '
        'frmArea
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(290, 368)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PnlTree)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmArea"
        Me.ShowInTaskbar = False
        Me.Text = "Area"
        Me.PnlTree.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
