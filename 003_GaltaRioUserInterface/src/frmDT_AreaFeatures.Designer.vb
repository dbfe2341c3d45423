Partial Class frmDT_AreaFeatures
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
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents trvAreas As RTLTreeView
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents Splitter2 As RTLSplitter
    Friend WithEvents pnlFeats As RTLPanel
    Friend WithEvents lblFeatName As System.Windows.Forms.Label
    Friend WithEvents cmbFeatName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFeatFile As System.Windows.Forms.Label
    Friend WithEvents txtFeatFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lstFeatures As RTLListView
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlToolBarBottom As RTLPanel
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents cmdAddUpdate As System.Windows.Forms.Button
    Friend WithEvents pnlMapper As RTLPanel
    Friend WithEvents DI5_ToolBar2 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents PanelRB As RTLPanel

    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlMain = New RTLPanel
        Me.lstFeatures = New RTLListView
        Me.Splitter2 = New RTLSplitter
        Me.pnlFeats = New RTLPanel
        Me.pnlMapper = New RTLPanel
        Me.PanelRB = New RTLPanel
        Me.picMap = New System.Windows.Forms.PictureBox
        Me.DI5_ToolBar2 = New DI5_ToolBar.DI5_ToolBar
        Me.cmdAddUpdate = New System.Windows.Forms.Button
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtFeatFile = New System.Windows.Forms.TextBox
        Me.lblFeatFile = New System.Windows.Forms.Label
        Me.cmbFeatName = New System.Windows.Forms.ComboBox
        Me.lblFeatName = New System.Windows.Forms.Label
        Me.Splitter1 = New RTLSplitter
        Me.trvAreas = New RTLTreeView
        Me.pnlTop = New RTLPanel
        Me.pnlToolBarBottom = New RTLPanel
        Me.pnlMain.SuspendLayout()
        Me.pnlFeats.SuspendLayout()
        Me.pnlMapper.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(712, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
        Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.uc_DI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.uc_DI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.uc_DI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.uc_DI5_NavigationBar1.diprop_NextText = "Next"
        Me.uc_DI5_NavigationBar1.diprop_RTL = False
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.uc_DI5_NavigationBar1.diprop_SetForms = Nothing
        Me.uc_DI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.uc_DI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 440)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(712, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 48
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(712, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lstFeatures)
        Me.pnlMain.Controls.Add(Me.Splitter2)
        Me.pnlMain.Controls.Add(Me.pnlFeats)
        Me.pnlMain.Controls.Add(Me.Splitter1)
        Me.pnlMain.Controls.Add(Me.trvAreas)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(712, 368)
        Me.pnlMain.TabIndex = 51
        '
        'lstFeatures
        '
        Me.lstFeatures.BackColor = System.Drawing.SystemColors.Window
        Me.lstFeatures.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstFeatures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFeatures.Location = New System.Drawing.Point(444, 0)
        Me.lstFeatures.Name = "lstFeatures"
        Me.lstFeatures.Size = New System.Drawing.Size(268, 368)
        Me.lstFeatures.TabIndex = 21
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.LightGray
        Me.Splitter2.Location = New System.Drawing.Point(440, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 368)
        Me.Splitter2.TabIndex = 22
        Me.Splitter2.TabStop = False
        '
        'pnlFeats
        '
        Me.pnlFeats.Controls.Add(Me.pnlMapper)
        Me.pnlFeats.Controls.Add(Me.cmdAddUpdate)
        Me.pnlFeats.Controls.Add(Me.cmdBrowse)
        Me.pnlFeats.Controls.Add(Me.txtFeatFile)
        Me.pnlFeats.Controls.Add(Me.lblFeatFile)
        Me.pnlFeats.Controls.Add(Me.cmbFeatName)
        Me.pnlFeats.Controls.Add(Me.lblFeatName)
        Me.pnlFeats.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFeats.Location = New System.Drawing.Point(196, 0)
        Me.pnlFeats.Name = "pnlFeats"
        Me.pnlFeats.Size = New System.Drawing.Size(244, 368)
        Me.pnlFeats.TabIndex = 23
        '
        'pnlMapper
        '
        Me.pnlMapper.Controls.Add(Me.PanelRB)
        Me.pnlMapper.Controls.Add(Me.picMap)
        Me.pnlMapper.Controls.Add(Me.DI5_ToolBar2)
        Me.pnlMapper.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMapper.Location = New System.Drawing.Point(0, 128)
        Me.pnlMapper.Name = "pnlMapper"
        Me.pnlMapper.Size = New System.Drawing.Size(244, 240)
        Me.pnlMapper.TabIndex = 12
        '
        'PanelRB
        '
        Me.PanelRB.BackColor = System.Drawing.Color.Transparent
        Me.PanelRB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRB.Location = New System.Drawing.Point(110, 112)
        Me.PanelRB.Name = "PanelRB"
        Me.PanelRB.Size = New System.Drawing.Size(24, 16)
        Me.PanelRB.TabIndex = 8
        Me.PanelRB.Visible = False
        '
        'picMap
        '
        Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMap.Location = New System.Drawing.Point(0, 32)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(244, 208)
        Me.picMap.TabIndex = 5
        Me.picMap.TabStop = False
        '
        'DI5_ToolBar2
        '
        Me.DI5_ToolBar2.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar2.diprop_BigToolBar = False
        Me.DI5_ToolBar2.diprop_HorizontalSpacing = 10
        Me.DI5_ToolBar2.diprop_RTL = False
        Me.DI5_ToolBar2.diprop_SearchValue = ""
        Me.DI5_ToolBar2.diprop_ShowToolTips = True
        Me.DI5_ToolBar2.Dock = System.Windows.Forms.DockStyle.Top
        Me.DI5_ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.DI5_ToolBar2.Name = "DI5_ToolBar2"
        Me.DI5_ToolBar2.Size = New System.Drawing.Size(244, 32)
        Me.DI5_ToolBar2.TabIndex = 7
        '
        'cmdAddUpdate
        '
        Me.cmdAddUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddUpdate.Location = New System.Drawing.Point(8, 96)
        Me.cmdAddUpdate.Name = "cmdAddUpdate"
        Me.cmdAddUpdate.Size = New System.Drawing.Size(73, 21)
        Me.cmdAddUpdate.TabIndex = 11
        Me.cmdAddUpdate.Text = "Add"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowse.Location = New System.Drawing.Point(211, 71)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(25, 21)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = "..."
        '
        'txtFeatFile
        '
        Me.txtFeatFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFeatFile.Location = New System.Drawing.Point(8, 72)
        Me.txtFeatFile.Name = "txtFeatFile"
        Me.txtFeatFile.Size = New System.Drawing.Size(198, 20)
        Me.txtFeatFile.TabIndex = 3
        Me.txtFeatFile.Text = ""
        '
        'lblFeatFile
        '
        Me.lblFeatFile.AutoSize = True
        Me.lblFeatFile.Location = New System.Drawing.Point(8, 56)
        Me.lblFeatFile.Name = "lblFeatFile"
        Me.lblFeatFile.Size = New System.Drawing.Size(65, 16)
        Me.lblFeatFile.TabIndex = 2
        Me.lblFeatFile.Text = "Feature File"
        '
        'cmbFeatName
        '
        Me.cmbFeatName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFeatName.Location = New System.Drawing.Point(8, 24)
        Me.cmbFeatName.Name = "cmbFeatName"
        Me.cmbFeatName.Size = New System.Drawing.Size(224, 21)
        Me.cmbFeatName.TabIndex = 1
        '
        'lblFeatName
        '
        Me.lblFeatName.AutoSize = True
        Me.lblFeatName.Location = New System.Drawing.Point(8, 8)
        Me.lblFeatName.Name = "lblFeatName"
        Me.lblFeatName.Size = New System.Drawing.Size(76, 16)
        Me.lblFeatName.TabIndex = 0
        Me.lblFeatName.Text = "Feature Name"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.LightGray
        Me.Splitter1.Location = New System.Drawing.Point(192, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 368)
        Me.Splitter1.TabIndex = 20
        Me.Splitter1.TabStop = False
        '
        'trvAreas
        '
        Me.trvAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvAreas.Dock = System.Windows.Forms.DockStyle.Left
        Me.trvAreas.HideSelection = False
        Me.trvAreas.ImageIndex = -1
        Me.trvAreas.Location = New System.Drawing.Point(0, 0)
        Me.trvAreas.Name = "trvAreas"
        Me.trvAreas.SelectedImageIndex = -1
        Me.trvAreas.Size = New System.Drawing.Size(192, 368)
        Me.trvAreas.TabIndex = 19
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(712, 72)
        Me.pnlTop.TabIndex = 52
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(712, 1)
        Me.pnlToolBarBottom.TabIndex = 51
        '
        'frmDT_AreaFeatures
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(712, 488)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDT_AreaFeatures"
        Me.Text = "frmDT_AreaFeatures"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlFeats.ResumeLayout(False)
        Me.pnlMapper.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
