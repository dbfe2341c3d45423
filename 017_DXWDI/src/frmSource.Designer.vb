<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSource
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
        Me.pnlSelectList = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlSelectedFile = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.txtSource = New System.Windows.Forms.TextBox
        Me.lblSource = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(666, 348)
        Me.pnlSelectList.TabIndex = 40
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(666, 72)
        Me.pnlTop.TabIndex = 36
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(666, 44)
        Me.ucDI5ToolBar.TabIndex = 51
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(666, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(666, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlSelectedFile
        '
        Me.pnlSelectedFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlSelectedFile.Location = New System.Drawing.Point(0, 40)
        Me.pnlSelectedFile.Name = "pnlSelectedFile"
        Me.pnlSelectedFile.Size = New System.Drawing.Size(656, 294)
        Me.pnlSelectedFile.TabIndex = 39
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = False
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 420)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(666, 48)
        Me.ucDI5NavigationBar.TabIndex = 35
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.txtSource)
        Me.pnlMain.Controls.Add(Me.lblSource)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(666, 348)
        Me.pnlMain.TabIndex = 37
        '
        'txtSource
        '
        Me.txtSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSource.Location = New System.Drawing.Point(15, 30)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(639, 20)
        Me.txtSource.TabIndex = 0
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(12, 12)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(41, 13)
        Me.lblSource.TabIndex = 1
        Me.lblSource.Text = "Source"
        '
        'frmSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 468)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlSelectedFile)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSource"
        Me.Text = "frmSource"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
End Class
