<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndicator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIndicator))
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlSelectList = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pnlSel = New DX_Assistant.RTLPanel
        Me.lstSel = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.pnlSelTop = New DX_Assistant.RTLPanel
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSelRemoveHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlAvl = New DX_Assistant.RTLPanel
        Me.lstAvl = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.pnlAvlTop = New DX_Assistant.RTLPanel
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnAvlSelHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlSelectedFile = New System.Windows.Forms.Panel
        Me.pnlSelectList.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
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
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(647, 44)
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
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(647, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(647, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Controls.Add(Me.Splitter2)
        Me.pnlSelectList.Controls.Add(Me.pnlSel)
        Me.pnlSelectList.Controls.Add(Me.pnlAvl)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(647, 412)
        Me.pnlSelectList.TabIndex = 40
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(308, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(2, 412)
        Me.Splitter2.TabIndex = 3
        Me.Splitter2.TabStop = False
        '
        'pnlSel
        '
        Me.pnlSel.BackColor = System.Drawing.Color.White
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(308, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(339, 412)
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
        Me.lstSel.Size = New System.Drawing.Size(339, 384)
        Me.lstSel.TabIndex = 2
        Me.lstSel.UseCompatibleStateImageBehavior = False
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'pnlSelTop
        '
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnSelRemoveHighlighted)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(339, 28)
        Me.pnlSelTop.TabIndex = 1
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(109, 19)
        Me.lblPanSel.TabIndex = 42
        '
        'btnSelRemoveHighlighted
        '
        Me.btnSelRemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelRemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BorderHover = True
        Me.btnSelRemoveHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSelRemoveHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSelRemoveHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelRemoveHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSelRemoveHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSelRemoveHighlighted.Image = CType(resources.GetObject("btnSelRemoveHighlighted.Image"), System.Drawing.Image)
        Me.btnSelRemoveHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelRemoveHighlighted.Location = New System.Drawing.Point(316, 6)
        Me.btnSelRemoveHighlighted.Name = "btnSelRemoveHighlighted"
        Me.btnSelRemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnSelRemoveHighlighted.TabIndex = 41
        '
        'pnlAvl
        '
        Me.pnlAvl.BackColor = System.Drawing.Color.White
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(308, 412)
        Me.pnlAvl.TabIndex = 0
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.AllowDrop = True
        Me.lstAvl.AutoArrange = False
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.HideSelection = False
        Me.lstAvl.Location = New System.Drawing.Point(0, 28)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(308, 384)
        Me.lstAvl.TabIndex = 1
        Me.lstAvl.UseCompatibleStateImageBehavior = False
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.Controls.Add(Me.btnIUS)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlSelHighlighted)
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Size = New System.Drawing.Size(308, 28)
        Me.pnlAvlTop.TabIndex = 0
        '
        'btnIUS
        '
        Me.btnIUS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIUS.BackColor = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnIUS.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnIUS.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnIUS.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIUS.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIUS.Image = CType(resources.GetObject("btnIUS.Image"), System.Drawing.Image)
        Me.btnIUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIUS.Location = New System.Drawing.Point(219, 5)
        Me.btnIUS.Name = "btnIUS"
        Me.btnIUS.Size = New System.Drawing.Size(57, 20)
        Me.btnIUS.TabIndex = 43
        '
        'btnAvlSelHighlighted
        '
        Me.btnAvlSelHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlSelHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BorderHover = True
        Me.btnAvlSelHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlSelHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlSelHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlSelHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlSelHighlighted.Image = CType(resources.GetObject("btnAvlSelHighlighted.Image"), System.Drawing.Image)
        Me.btnAvlSelHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlSelHighlighted.Location = New System.Drawing.Point(282, 5)
        Me.btnAvlSelHighlighted.Name = "btnAvlSelHighlighted"
        Me.btnAvlSelHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlSelHighlighted.TabIndex = 42
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(3, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(109, 19)
        Me.lblPanAvl.TabIndex = 41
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
        Me.pnlTop.Size = New System.Drawing.Size(647, 72)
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
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 484)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(647, 48)
        Me.ucDI5NavigationBar.TabIndex = 35
        '
        'pnlSelectedFile
        '
        Me.pnlSelectedFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectedFile.Location = New System.Drawing.Point(-5, 40)
        Me.pnlSelectedFile.Name = "pnlSelectedFile"
        Me.pnlSelectedFile.Size = New System.Drawing.Size(656, 294)
        Me.pnlSelectedFile.TabIndex = 39
        '
        'frmIndicator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(647, 532)
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.Controls.Add(Me.pnlSelectedFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmIndicator"
        Me.pnlSelectList.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents pnlSel As DX_Assistant.RTLPanel
    Friend WithEvents pnlSelTop As DX_Assistant.RTLPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnSelRemoveHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlAvl As DX_Assistant.RTLPanel
    Friend WithEvents pnlAvlTop As DX_Assistant.RTLPanel
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnAvlSelHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lstSel As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lstAvl As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
End Class
