Partial Class frmDE_Autoselect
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents chkIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents chkTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkArea As System.Windows.Forms.CheckBox
    Friend WithEvents chkAsk As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblFilters As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkArea = New System.Windows.Forms.CheckBox()
        Me.chkTime = New System.Windows.Forms.CheckBox()
        Me.chkIndicator = New System.Windows.Forms.CheckBox()
        Me.chkAsk = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblFilters = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkArea
        '
        Me.chkArea.Checked = True
        Me.chkArea.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArea.Location = New System.Drawing.Point(24, 80)
        Me.chkArea.Name = "chkArea"
        Me.chkArea.Size = New System.Drawing.Size(232, 24)
        Me.chkArea.TabIndex = 2
        Me.chkArea.Text = "Include Area"
        '
        'chkTime
        '
        Me.chkTime.Checked = True
        Me.chkTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTime.Location = New System.Drawing.Point(24, 56)
        Me.chkTime.Name = "chkTime"
        Me.chkTime.Size = New System.Drawing.Size(198, 24)
        Me.chkTime.TabIndex = 1
        Me.chkTime.Text = "Include Time"
        '
        'chkIndicator
        '
        Me.chkIndicator.Checked = True
        Me.chkIndicator.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIndicator.Location = New System.Drawing.Point(24, 32)
        Me.chkIndicator.Name = "chkIndicator"
        Me.chkIndicator.Size = New System.Drawing.Size(236, 24)
        Me.chkIndicator.TabIndex = 0
        Me.chkIndicator.Text = "Include Indicator"
        '
        'chkAsk
        '
        Me.chkAsk.Location = New System.Drawing.Point(16, 120)
        Me.chkAsk.Name = "chkAsk"
        Me.chkAsk.Size = New System.Drawing.Size(137, 24)
        Me.chkAsk.TabIndex = 3
        Me.chkAsk.Text = "Do not ask again"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(160, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 21)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(239, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'lblFilters
        '
        Me.lblFilters.AutoSize = True
        Me.lblFilters.Location = New System.Drawing.Point(24, 10)
        Me.lblFilters.Name = "lblFilters"
        Me.lblFilters.Size = New System.Drawing.Size(35, 16)
        Me.lblFilters.TabIndex = 6
        Me.lblFilters.Text = "Filters"
        '
        'frmAutoselect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(251, Byte), CType(251, Byte), CType(252, Byte))
        Me.ClientSize = New System.Drawing.Size(328, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFilters)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkAsk)
        Me.Controls.Add(Me.chkIndicator)
        Me.Controls.Add(Me.chkTime)
        Me.Controls.Add(Me.chkArea)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoselect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auto Select"
        Me.ResumeLayout(False)

    End Sub

End Class
