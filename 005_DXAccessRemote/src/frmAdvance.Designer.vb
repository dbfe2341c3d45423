<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvance
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdvance))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.prgValidate = New System.Windows.Forms.ProgressBar
        Me.btnValidate = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lstAvance = New System.Windows.Forms.ListView
        Me.clmAvailableTables = New System.Windows.Forms.ColumnHeader
        Me.clmnRemoteTables = New System.Windows.Forms.ColumnHeader
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.prgValidate)
        Me.Panel1.Controls.Add(Me.btnValidate)
        Me.Panel1.Controls.Add(Me.btnApply)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 488)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(694, 40)
        Me.Panel1.TabIndex = 0
        '
        'prgValidate
        '
        Me.prgValidate.Location = New System.Drawing.Point(13, 10)
        Me.prgValidate.Name = "prgValidate"
        Me.prgValidate.Size = New System.Drawing.Size(421, 23)
        Me.prgValidate.TabIndex = 10
        Me.prgValidate.Visible = False
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnValidate.Location = New System.Drawing.Point(440, 10)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(75, 23)
        Me.btnValidate.TabIndex = 1
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(521, 10)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(602, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstAvance
        '
        Me.lstAvance.AllowColumnReorder = True
        Me.lstAvance.CausesValidation = False
        Me.lstAvance.CheckBoxes = True
        Me.lstAvance.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmAvailableTables, Me.clmnRemoteTables})
        Me.lstAvance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvance.FullRowSelect = True
        Me.lstAvance.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstAvance.LabelWrap = False
        Me.lstAvance.Location = New System.Drawing.Point(0, 0)
        Me.lstAvance.MultiSelect = False
        Me.lstAvance.Name = "lstAvance"
        Me.lstAvance.ShowItemToolTips = True
        Me.lstAvance.Size = New System.Drawing.Size(694, 488)
        Me.lstAvance.TabIndex = 0
        Me.lstAvance.UseCompatibleStateImageBehavior = False
        Me.lstAvance.View = System.Windows.Forms.View.Details
        '
        'clmAvailableTables
        '
        Me.clmAvailableTables.Text = "Available"
        Me.clmAvailableTables.Width = 329
        '
        'clmnRemoteTables
        '
        Me.clmnRemoteTables.Text = "Remote"
        Me.clmnRemoteTables.Width = 336
        '
        'frmAdvance
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(694, 528)
        Me.Controls.Add(Me.lstAvance)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvance"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advance"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private Panel1 As System.Windows.Forms.Panel
    Private btnCancel As System.Windows.Forms.Button
    Private prgValidate As System.Windows.Forms.ProgressBar
    Private btnValidate As System.Windows.Forms.Button
    Private btnApply As System.Windows.Forms.Button
    Private clmAvailableTables As System.Windows.Forms.ColumnHeader
    Private clmnRemoteTables As System.Windows.Forms.ColumnHeader
    Private lstAvance As System.Windows.Forms.ListView
End Class
