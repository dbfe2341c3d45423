<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDestination
    Inherits DX_Access_Remote.frmBase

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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblBulkCount = New System.Windows.Forms.Label
        Me.txtBulkCount = New System.Windows.Forms.TextBox
        Me.btnAdvance = New System.Windows.Forms.Button
        Me.optEdit = New System.Windows.Forms.RadioButton
        Me.optNew = New System.Windows.Forms.RadioButton
        Me.DI5_DBConnectOnline1 = New DI5_DBConnectOnline.DI5_DBConnectOnline
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblBulkCount)
        Me.Panel1.Controls.Add(Me.txtBulkCount)
        Me.Panel1.Controls.Add(Me.btnAdvance)
        Me.Panel1.Controls.Add(Me.optEdit)
        Me.Panel1.Controls.Add(Me.optNew)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 586)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(794, 85)
        Me.Panel1.TabIndex = 11
        '
        'lblBulkCount
        '
        Me.lblBulkCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBulkCount.AutoSize = True
        Me.lblBulkCount.Location = New System.Drawing.Point(640, 18)
        Me.lblBulkCount.Name = "lblBulkCount"
        Me.lblBulkCount.Size = New System.Drawing.Size(88, 13)
        Me.lblBulkCount.TabIndex = 4
        Me.lblBulkCount.Text = "Bulk Insert Count"
        '
        'txtBulkCount
        '
        Me.txtBulkCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBulkCount.Location = New System.Drawing.Point(640, 35)
        Me.txtBulkCount.MaxLength = 5
        Me.txtBulkCount.Name = "txtBulkCount"
        Me.txtBulkCount.Size = New System.Drawing.Size(100, 20)
        Me.txtBulkCount.TabIndex = 3
        Me.txtBulkCount.Text = "20000"
        '
        'btnAdvance
        '
        Me.btnAdvance.Enabled = False
        Me.btnAdvance.Location = New System.Drawing.Point(182, 34)
        Me.btnAdvance.Name = "btnAdvance"
        Me.btnAdvance.Size = New System.Drawing.Size(75, 23)
        Me.btnAdvance.TabIndex = 2
        Me.btnAdvance.Text = "Advance"
        Me.btnAdvance.UseVisualStyleBackColor = True
        '
        'optEdit
        '
        Me.optEdit.AccessibleName = "Datasets"
        Me.optEdit.AutoSize = True
        Me.optEdit.Enabled = False
        Me.optEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optEdit.Location = New System.Drawing.Point(38, 36)
        Me.optEdit.Name = "optEdit"
        Me.optEdit.Size = New System.Drawing.Size(128, 18)
        Me.optEdit.TabIndex = 1
        Me.optEdit.TabStop = True
        Me.optEdit.Text = "Edit Existing Dataset"
        Me.optEdit.UseVisualStyleBackColor = True
        '
        'optNew
        '
        Me.optNew.AccessibleName = "Datasets"
        Me.optNew.AutoSize = True
        Me.optNew.Enabled = False
        Me.optNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optNew.Location = New System.Drawing.Point(38, 15)
        Me.optNew.Name = "optNew"
        Me.optNew.Size = New System.Drawing.Size(93, 18)
        Me.optNew.TabIndex = 0
        Me.optNew.TabStop = True
        Me.optNew.Text = "New Dataset"
        Me.optNew.UseVisualStyleBackColor = True
        '
        'DI5_DBConnectOnline1
        '
        Me.DI5_DBConnectOnline1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_DBConnectOnline1.Location = New System.Drawing.Point(0, 0)
        Me.DI5_DBConnectOnline1.Name = "DI5_DBConnectOnline1"
        Me.DI5_DBConnectOnline1.Size = New System.Drawing.Size(794, 586)
        Me.DI5_DBConnectOnline1.TabIndex = 12
        '
        'frmDestination
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 671)
        Me.Controls.Add(Me.DI5_DBConnectOnline1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmDestination"
        Me.Text = "frmDestination"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents lblBulkCount As System.Windows.Forms.Label
    Private WithEvents txtBulkCount As System.Windows.Forms.TextBox
    Private WithEvents btnAdvance As System.Windows.Forms.Button
    Private WithEvents optEdit As System.Windows.Forms.RadioButton
    Private WithEvents optNew As System.Windows.Forms.RadioButton
    Friend WithEvents DI5_DBConnectOnline1 As DI5_DBConnectOnline.DI5_DBConnectOnline
End Class
