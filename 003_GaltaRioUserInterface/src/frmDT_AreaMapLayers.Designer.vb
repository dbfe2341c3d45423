Partial Class frmDT_AreaMapLayers
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlToolBarBottom As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PanelMain As RTLPanel
    Friend WithEvents lvwMapLayers As System.Windows.Forms.ListView
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents lstVWAreas As System.Windows.Forms.ListView
    Friend WithEvents Splitter2 As RTLSplitter
    Friend WithEvents pnlDetails As RTLPanel
    Friend WithEvents lblLayerName As System.Windows.Forms.Label
    Friend WithEvents txtLayerName As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddUpdate As System.Windows.Forms.Button
    Friend WithEvents picMap As PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PanelMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lstVWAreas = New System.Windows.Forms.ListView
        Me.Splitter2 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.pnlDetails = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.cmdAddUpdate = New System.Windows.Forms.Button
        Me.txtLayerName = New System.Windows.Forms.TextBox
        Me.lblLayerName = New System.Windows.Forms.Label
        Me.Splitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.lvwMapLayers = New System.Windows.Forms.ListView
        Me.picMap = New System.Windows.Forms.PictureBox
        Me.pnlTop.SuspendLayout()
        Me.PanelMain.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(560, 72)
        Me.pnlTop.TabIndex = 55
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(560, 45)
        Me.DI5_ToolBar1.TabIndex = 48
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(560, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 47
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(560, 1)
        Me.pnlToolBarBottom.TabIndex = 51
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 400)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(560, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 56
        '
        'PanelMain
        '
        Me.PanelMain.Controls.Add(Me.lstVWAreas)
        Me.PanelMain.Controls.Add(Me.Splitter2)
        Me.PanelMain.Controls.Add(Me.pnlDetails)
        Me.PanelMain.Controls.Add(Me.Splitter1)
        Me.PanelMain.Controls.Add(Me.lvwMapLayers)
        Me.PanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMain.Location = New System.Drawing.Point(0, 72)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(560, 328)
        Me.PanelMain.TabIndex = 57
        '
        'lstVWAreas
        '
        Me.lstVWAreas.BackColor = System.Drawing.SystemColors.Window
        Me.lstVWAreas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstVWAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVWAreas.Location = New System.Drawing.Point(164, 0)
        Me.lstVWAreas.Name = "lstVWAreas"
        Me.lstVWAreas.Size = New System.Drawing.Size(184, 328)
        Me.lstVWAreas.TabIndex = 22
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(348, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 328)
        Me.Splitter2.TabIndex = 23
        Me.Splitter2.TabStop = False
        '
        'pnlDetails
        '
        Me.pnlDetails.Controls.Add(Me.picMap)
        Me.pnlDetails.Controls.Add(Me.cmdAddUpdate)
        Me.pnlDetails.Controls.Add(Me.txtLayerName)
        Me.pnlDetails.Controls.Add(Me.lblLayerName)
        Me.pnlDetails.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlDetails.Location = New System.Drawing.Point(352, 0)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(208, 328)
        Me.pnlDetails.TabIndex = 24
        '
        'cmdAddUpdate
        '
        Me.cmdAddUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddUpdate.Location = New System.Drawing.Point(8, 48)
        Me.cmdAddUpdate.Name = "cmdAddUpdate"
        Me.cmdAddUpdate.Size = New System.Drawing.Size(73, 21)
        Me.cmdAddUpdate.TabIndex = 12
        Me.cmdAddUpdate.Text = "Update"
        '
        'txtLayerName
        '
        Me.txtLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLayerName.Location = New System.Drawing.Point(8, 24)
        Me.txtLayerName.Name = "txtLayerName"
        Me.txtLayerName.Size = New System.Drawing.Size(187, 20)
        Me.txtLayerName.TabIndex = 1
        Me.txtLayerName.Text = ""
        '
        'lblLayerName
        '
        Me.lblLayerName.AutoSize = True
        Me.lblLayerName.Location = New System.Drawing.Point(8, 8)
        Me.lblLayerName.Name = "lblLayerName"
        Me.lblLayerName.Size = New System.Drawing.Size(66, 16)
        Me.lblLayerName.TabIndex = 0
        Me.lblLayerName.Text = "Layer Name"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Splitter1.Location = New System.Drawing.Point(160, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 328)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'lvwMapLayers
        '
        Me.lvwMapLayers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwMapLayers.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvwMapLayers.Location = New System.Drawing.Point(0, 0)
        Me.lvwMapLayers.Name = "lvwMapLayers"
        Me.lvwMapLayers.Size = New System.Drawing.Size(160, 328)
        Me.lvwMapLayers.TabIndex = 0
        '
        'picMap
        '
        Me.picMap.Location = New System.Drawing.Point(16, 96)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(176, 184)
        Me.picMap.TabIndex = 13
        Me.picMap.TabStop = False
        '
        'frmDT_AreaMapLayers
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 448)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDT_AreaMapLayers"
        Me.ShowInTaskbar = False
        Me.Text = "frmDT_AreaMapLayers"
        Me.pnlTop.ResumeLayout(False)
        Me.PanelMain.ResumeLayout(False)
        Me.pnlDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
