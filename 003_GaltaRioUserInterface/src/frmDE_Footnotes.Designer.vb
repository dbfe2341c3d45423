Partial Class frmDE_Footnotes
    Inherits GaltaRio.UserInterface.RTLForm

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
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents chkApplyAll As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents btnSelRemoveHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents RtlPanel2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel3 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents RtlPanel4 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlAvlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnAvlSelHighlite As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlSelTopline As RTLPanel
    Friend WithEvents pnlSelitems As RTLPanel
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents pnlBottom As RTLPanel
    Friend WithEvents pnlgrid As RTLPanel
    Friend WithEvents pnlgridbottom As RTLPanel
    Friend WithEvents Splitter2 As RTLSplitter

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDE_Footnotes))
        Me.pnlTop = New RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlbottombar = New RTLPanel()
        Me.pnlMain = New RTLPanel()
        Me.pnlgridbottom = New RTLPanel()
        Me.pnlgrid = New RTLPanel()
        Me.pnlSel = New RTLPanel()
        Me.lstSel = New RTLListView()
        Me.pnlSelitems = New RTLPanel()
        Me.pnlSelTopline = New RTLPanel()
        Me.pnlSelTop = New RTLPanel()
        Me.btnSelRemoveHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel()
        Me.RtlPanel2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lstAvl = New RTLListView()
        Me.RtlPanel3 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.RtlPanel4 = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlAvlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.btnAvlSelHighlite = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel()
        Me.pnlBottom = New RTLPanel()
        Me.chkApplyAll = New System.Windows.Forms.CheckBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.Splitter2 = New RTLSplitter()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlgrid.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.RtlPanel2.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(794, 72)
        Me.pnlTop.TabIndex = 13
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(794, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = "Label1"
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(794, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(794, 1)
        Me.pnlbottombar.TabIndex = 10
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlgridbottom)
        Me.pnlMain.Controls.Add(Me.pnlgrid)
        Me.pnlMain.Controls.Add(Me.pnlBottom)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(794, 456)
        Me.pnlMain.TabIndex = 14
        '
        'pnlgridbottom
        '
        Me.pnlgridbottom.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.pnlgridbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlgridbottom.Location = New System.Drawing.Point(0, 415)
        Me.pnlgridbottom.Name = "pnlgridbottom"
        Me.pnlgridbottom.Size = New System.Drawing.Size(794, 1)
        Me.pnlgridbottom.TabIndex = 45
        '
        'pnlgrid
        '
        Me.pnlgrid.Controls.Add(Me.pnlSel)
        Me.pnlgrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlgrid.Location = New System.Drawing.Point(0, 0)
        Me.pnlgrid.Name = "pnlgrid"
        Me.pnlgrid.Size = New System.Drawing.Size(794, 416)
        Me.pnlgrid.TabIndex = 44
        '
        'pnlSel
        '
        Me.pnlSel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSel.Controls.Add(Me.Splitter2)
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelitems)
        Me.pnlSel.Controls.Add(Me.pnlSelTopline)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Controls.Add(Me.RtlPanel2)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(0, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(794, 416)
        Me.pnlSel.TabIndex = 51
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.AutoArrange = False
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.FullRowSelect = True
        Me.lstSel.HideSelection = False
        Me.lstSel.Location = New System.Drawing.Point(400, 29)
        Me.lstSel.MultiSelect = False
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(394, 387)
        Me.lstSel.TabIndex = 27
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'pnlSelitems
        '
        Me.pnlSelitems.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelitems.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelitems.Location = New System.Drawing.Point(400, 28)
        Me.pnlSelitems.Name = "pnlSelitems"
        Me.pnlSelitems.Size = New System.Drawing.Size(394, 1)
        Me.pnlSelitems.TabIndex = 26
        '
        'pnlSelTopline
        '
        Me.pnlSelTopline.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelTopline.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTopline.Location = New System.Drawing.Point(400, 27)
        Me.pnlSelTopline.Name = "pnlSelTopline"
        Me.pnlSelTopline.Size = New System.Drawing.Size(394, 1)
        Me.pnlSelTopline.TabIndex = 25
        '
        'pnlSelTop
        '
        Me.pnlSelTop.Controls.Add(Me.btnSelRemoveHighlighted)
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(400, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(394, 27)
        Me.pnlSelTop.TabIndex = 0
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
        Me.btnSelRemoveHighlighted.Location = New System.Drawing.Point(367, 4)
        Me.btnSelRemoveHighlighted.Name = "btnSelRemoveHighlighted"
        Me.btnSelRemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnSelRemoveHighlighted.TabIndex = 42
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(129, 19)
        Me.lblPanSel.TabIndex = 25
        '
        'RtlPanel2
        '
        Me.RtlPanel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RtlPanel2.Controls.Add(Me.lstAvl)
        Me.RtlPanel2.Controls.Add(Me.RtlPanel3)
        Me.RtlPanel2.Controls.Add(Me.RtlPanel4)
        Me.RtlPanel2.Controls.Add(Me.pnlAvlTop)
        Me.RtlPanel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.RtlPanel2.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel2.Name = "RtlPanel2"
        Me.RtlPanel2.Size = New System.Drawing.Size(400, 416)
        Me.RtlPanel2.TabIndex = 17
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.AutoArrange = False
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.HideSelection = False
        Me.lstAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstAvl.MultiSelect = False
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(400, 387)
        Me.lstAvl.TabIndex = 20
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'RtlPanel3
        '
        Me.RtlPanel3.BackColor = System.Drawing.Color.DarkGray
        Me.RtlPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel3.Location = New System.Drawing.Point(0, 28)
        Me.RtlPanel3.Name = "RtlPanel3"
        Me.RtlPanel3.Size = New System.Drawing.Size(400, 1)
        Me.RtlPanel3.TabIndex = 18
        '
        'RtlPanel4
        '
        Me.RtlPanel4.BackColor = System.Drawing.Color.Gainsboro
        Me.RtlPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel4.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel4.Name = "RtlPanel4"
        Me.RtlPanel4.Size = New System.Drawing.Size(400, 1)
        Me.RtlPanel4.TabIndex = 17
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.Controls.Add(Me.btnAvlSelHighlite)
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Size = New System.Drawing.Size(400, 27)
        Me.pnlAvlTop.TabIndex = 16
        '
        'btnAvlSelHighlite
        '
        Me.btnAvlSelHighlite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlSelHighlite.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.BorderHover = True
        Me.btnAvlSelHighlite.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlSelHighlite.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlSelHighlite.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlSelHighlite.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlSelHighlite.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlSelHighlite.Image = CType(resources.GetObject("btnAvlSelHighlite.Image"), System.Drawing.Image)
        Me.btnAvlSelHighlite.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlSelHighlite.ImageSelected = CType(resources.GetObject("btnAvlSelHighlite.ImageSelected"), System.Drawing.Image)
        Me.btnAvlSelHighlite.Location = New System.Drawing.Point(375, 4)
        Me.btnAvlSelHighlite.Name = "btnAvlSelHighlite"
        Me.btnAvlSelHighlite.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlSelHighlite.TabIndex = 43
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(6, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(129, 19)
        Me.lblPanAvl.TabIndex = 26
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.chkApplyAll)
        Me.pnlBottom.Controls.Add(Me.BtnCancel)
        Me.pnlBottom.Controls.Add(Me.BtnOk)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 416)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(794, 40)
        Me.pnlBottom.TabIndex = 43
        '
        'chkApplyAll
        '
        Me.chkApplyAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkApplyAll.Location = New System.Drawing.Point(8, 9)
        Me.chkApplyAll.Name = "chkApplyAll"
        Me.chkApplyAll.Size = New System.Drawing.Size(192, 24)
        Me.chkApplyAll.TabIndex = 10
        Me.chkApplyAll.Text = "Apply all"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnCancel.Location = New System.Drawing.Point(714, 9)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(72, 21)
        Me.BtnCancel.TabIndex = 9
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnOk
        '
        Me.BtnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BtnOk.Location = New System.Drawing.Point(634, 9)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(72, 21)
        Me.BtnOk.TabIndex = 8
        Me.BtnOk.Text = "OK"
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(400, 29)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 387)
        Me.Splitter2.TabIndex = 31
        Me.Splitter2.TabStop = False
        '
        'frmDE_Footnotes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(794, 528)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDE_Footnotes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FootNotes"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlgrid.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.RtlPanel2.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
