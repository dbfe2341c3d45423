<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFinal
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New DX_NORREDEX_3W.RTLPanel
        Me.lstProcess = New System.Windows.Forms.CheckedListBox
        Me.lblProcess = New System.Windows.Forms.Label
        Me.uc_NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.uc_ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.uc_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMain.Controls.Add(Me.lblProcess)
        Me.pnlMain.Controls.Add(Me.lstProcess)
        Me.pnlMain.Controls.Add(Me.uc_NavigationBar)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 64)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(703, 380)
        Me.pnlMain.TabIndex = 6
        '
        'lblProcess
        '
        Me.lblProcess.AutoSize = True
        Me.lblProcess.Location = New System.Drawing.Point(8, 13)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(300, 13)
        Me.lblProcess.TabIndex = 47
        Me.lblProcess.Text = "Click Finish to convert the NORREDEX 3W database."
        '
        'lstProcess
        '
        Me.lstProcess.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstProcess.Location = New System.Drawing.Point(10, 35)
        Me.lstProcess.Name = "lstProcess"
        Me.lstProcess.Size = New System.Drawing.Size(679, 289)
        Me.lstProcess.TabIndex = 46
        '
        'uc_NavigationBar
        '
        Me.uc_NavigationBar.diprop_BackText = "Back"
        Me.uc_NavigationBar.diprop_ButtonWidthMin = 64
        Me.uc_NavigationBar.diprop_CancelText = "Cancel"
        Me.uc_NavigationBar.diprop_FinishText = "Finish"
        Me.uc_NavigationBar.diprop_GotoText = "Goto"
        Me.uc_NavigationBar.diprop_NextText = "Next"
        Me.uc_NavigationBar.diprop_RTL = False
        Me.uc_NavigationBar.diprop_ShowtoolTip = True
        Me.uc_NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_NavigationBar.Location = New System.Drawing.Point(0, 331)
        Me.uc_NavigationBar.Name = "uc_NavigationBar"
        Me.uc_NavigationBar.Size = New System.Drawing.Size(699, 45)
        Me.uc_NavigationBar.TabIndex = 6
        '
        'uc_ToolBar
        '
        Me.uc_ToolBar.diprop_BackColor = System.Drawing.Color.White
        Me.uc_ToolBar.diprop_HorizontalSpacing = 12
        Me.uc_ToolBar.diprop_RTL = False
        Me.uc_ToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_ToolBar.Location = New System.Drawing.Point(0, 32)
        Me.uc_ToolBar.Name = "uc_ToolBar"
        Me.uc_ToolBar.Size = New System.Drawing.Size(703, 32)
        Me.uc_ToolBar.TabIndex = 5
        '
        'uc_CaptionBar
        '
        Me.uc_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_CaptionBar.diprop_CaptionLeft = "Step 3 - Process"
        Me.uc_CaptionBar.diprop_CaptionRight = ""
        Me.uc_CaptionBar.diprop_RTL = False
        Me.uc_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_CaptionBar.Name = "uc_CaptionBar"
        Me.uc_CaptionBar.Size = New System.Drawing.Size(703, 32)
        Me.uc_CaptionBar.TabIndex = 4
        '
        'frmFinal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(703, 444)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_ToolBar)
        Me.Controls.Add(Me.uc_CaptionBar)
        Me.Name = "frmFinal"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As DX_NORREDEX_3W.RTLPanel
    Friend WithEvents uc_NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents uc_ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents lstProcess As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblProcess As System.Windows.Forms.Label
End Class
