<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContent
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
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.TextControl1 = New TXTextControl.TextControl
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New DX_Assistant.RTLPanel
        Me.ucDI5Assistant = New DI5_Assistant.DI5_Assistant
        Me.pnlInnerTop = New DX_Assistant.RTLPanel
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.lblTopic = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlInnerTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.TextControl1)
        Me.pnlTop.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(736, 72)
        Me.pnlTop.TabIndex = 42
        '
        'TextControl1
        '
        Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl1.Location = New System.Drawing.Point(598, 12)
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.PageMargins.Bottom = 79
        Me.TextControl1.PageMargins.Left = 79
        Me.TextControl1.PageMargins.Right = 79
        Me.TextControl1.PageMargins.Top = 79
        Me.TextControl1.Size = New System.Drawing.Size(57, 50)
        Me.TextControl1.TabIndex = 52
        Me.TextControl1.Text = " "
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = CType(1, Object)
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(736, 44)
        Me.ucDI5ToolBar.TabIndex = 51
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = CType("", Object)
        Me.ucDI5CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(736, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(736, 1)
        Me.pnlTopBarBottom.TabIndex = 36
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
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 470)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(736, 48)
        Me.ucDI5NavigationBar.TabIndex = 41
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.ucDI5Assistant)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 143)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(736, 327)
        Me.pnlMain.TabIndex = 45
        '
        'ucDI5Assistant
        '
        Me.ucDI5Assistant.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5Assistant.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5Assistant.Name = "ucDI5Assistant"
        Me.ucDI5Assistant.Size = New System.Drawing.Size(736, 327)
        Me.ucDI5Assistant.TabIndex = 0
        '
        'pnlInnerTop
        '
        Me.pnlInnerTop.BackColor = System.Drawing.Color.White
        Me.pnlInnerTop.Controls.Add(Me.cmbSection)
        Me.pnlInnerTop.Controls.Add(Me.lblIndicator)
        Me.pnlInnerTop.Controls.Add(Me.lblTopic)
        Me.pnlInnerTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInnerTop.Location = New System.Drawing.Point(0, 72)
        Me.pnlInnerTop.Name = "pnlInnerTop"
        Me.pnlInnerTop.Size = New System.Drawing.Size(736, 71)
        Me.pnlInnerTop.TabIndex = 44
        '
        'cmbSection
        '
        Me.cmbSection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(5, 45)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(728, 21)
        Me.cmbSection.TabIndex = 2
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndicator.Location = New System.Drawing.Point(3, 25)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(45, 13)
        Me.lblIndicator.TabIndex = 1
        Me.lblIndicator.Text = "Label2"
        '
        'lblTopic
        '
        Me.lblTopic.AutoSize = True
        Me.lblTopic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopic.Location = New System.Drawing.Point(3, 3)
        Me.lblTopic.Name = "lblTopic"
        Me.lblTopic.Size = New System.Drawing.Size(51, 15)
        Me.lblTopic.TabIndex = 0
        Me.lblTopic.Text = "Label1"
        '
        'frmContent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(736, 518)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlInnerTop)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmContent"
        Me.ShowIcon = False
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlInnerTop.ResumeLayout(False)
        Me.pnlInnerTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlInnerTop As DX_Assistant.RTLPanel
    Friend WithEvents pnlMain As DX_Assistant.RTLPanel
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents lblTopic As System.Windows.Forms.Label
    Friend WithEvents ucDI5Assistant As DI5_Assistant.DI5_Assistant
    Friend WithEvents TextControl1 As TXTextControl.TextControl
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox

End Class
