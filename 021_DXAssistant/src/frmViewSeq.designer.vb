Imports DI5_CaptionBar
Imports DI5_NavigationBar
Imports DI5_XPControls
Imports DI5_ToolBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewSeq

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
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlSelectList = New System.Windows.Forms.Panel
        Me.pnlSel = New DX_Assistant.RTLPanel
        Me.lstSel = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.pnlSelTop = New DX_Assistant.RTLPanel
        Me.btnDVUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnDvdown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.lblTopic = New System.Windows.Forms.Label
        Me.pnlSelectList.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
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
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(643, 44)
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
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(643, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(643, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Controls.Add(Me.pnlSel)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(643, 408)
        Me.pnlSelectList.TabIndex = 40
        '
        'pnlSel
        '
        Me.pnlSel.BackColor = System.Drawing.Color.White
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(0, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(643, 408)
        Me.pnlSel.TabIndex = 2
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.AutoArrange = False
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.HideSelection = False
        Me.lstSel.Location = New System.Drawing.Point(0, 28)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(643, 380)
        Me.lstSel.TabIndex = 2
        Me.lstSel.UseCompatibleStateImageBehavior = False
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'pnlSelTop
        '
        Me.pnlSelTop.Controls.Add(Me.lblTopic)
        Me.pnlSelTop.Controls.Add(Me.btnDVUp)
        Me.pnlSelTop.Controls.Add(Me.btnDvdown)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(643, 28)
        Me.pnlSelTop.TabIndex = 1
        '
        'btnDVUp
        '
        Me.btnDVUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDVUp.BackColor = System.Drawing.Color.Transparent
        Me.btnDVUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDVUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDVUp.BorderHover = True
        Me.btnDVUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDVUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDVUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDVUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDVUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDVUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDVUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDVUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDVUp.Image = My.Resources.Resources.move_up
        Me.btnDVUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDVUp.Location = New System.Drawing.Point(585, 3)
        Me.btnDVUp.Name = "btnDVUp"
        Me.btnDVUp.Size = New System.Drawing.Size(20, 20)
        Me.btnDVUp.TabIndex = 44
        '
        'btnDvdown
        '
        Me.btnDvdown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDvdown.BackColor = System.Drawing.Color.Transparent
        Me.btnDvdown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDvdown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDvdown.BorderHover = True
        Me.btnDvdown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDvdown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDvdown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDvdown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDvdown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDvdown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDvdown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDvdown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDvdown.Image = My.Resources.Resources.move_down
        Me.btnDvdown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDvdown.Location = New System.Drawing.Point(611, 4)
        Me.btnDvdown.Name = "btnDvdown"
        Me.btnDvdown.Size = New System.Drawing.Size(20, 20)
        Me.btnDvdown.TabIndex = 43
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
        Me.pnlTop.Size = New System.Drawing.Size(643, 72)
        Me.pnlTop.TabIndex = 36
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
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 480)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(643, 48)
        Me.ucDI5NavigationBar.TabIndex = 35
        '
        'lblTopic
        '
        Me.lblTopic.AutoSize = True
        Me.lblTopic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopic.Location = New System.Drawing.Point(12, 8)
        Me.lblTopic.Name = "lblTopic"
        Me.lblTopic.Size = New System.Drawing.Size(51, 15)
        Me.lblTopic.TabIndex = 45
        Me.lblTopic.Text = "Label1"
        '
        'frmViewSeq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(643, 528)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmViewSeq"
        Me.ShowIcon = False
        Me.pnlSelectList.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlSelTop.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlSel As DX_Assistant.RTLPanel
    Friend WithEvents pnlSelTop As DX_Assistant.RTLPanel
    Friend WithEvents lstSel As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents btnDVUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnDvdown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblTopic As System.Windows.Forms.Label
End Class
