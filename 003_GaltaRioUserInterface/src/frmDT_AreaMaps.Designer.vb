<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDT_AreaMaps
    Inherits RTLForm
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlToolBarBottom As RTLPanel
    Friend WithEvents lstVWAreas As RTLListView
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents panelLeft As RTLPanel
    Friend WithEvents trvAreas As RTLTreeView
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents panelMain As RTLPanel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.panelMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lstVWAreas = New GaltaRio.UserInterface.RTLListView
        Me.Splitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.panelLeft = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.trvAreas = New GaltaRio.Lib.DI_LibRTL.RTLTreeView
        Me.pnlTop.SuspendLayout()
        Me.panelMain.SuspendLayout()
        Me.panelLeft.SuspendLayout()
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(760, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 47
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 552)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(760, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 46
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
        Me.pnlTop.Size = New System.Drawing.Size(760, 72)
        Me.pnlTop.TabIndex = 54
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(760, 45)
        Me.DI5_ToolBar1.TabIndex = 48
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(760, 1)
        Me.pnlToolBarBottom.TabIndex = 51
        '
        'panelMain
        '
        Me.panelMain.BackColor = System.Drawing.Color.White
        Me.panelMain.Controls.Add(Me.lstVWAreas)
        Me.panelMain.Controls.Add(Me.Splitter1)
        Me.panelMain.Controls.Add(Me.panelLeft)
        Me.panelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMain.Location = New System.Drawing.Point(0, 72)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(760, 480)
        Me.panelMain.TabIndex = 51
        '
        'lstVWAreas
        '
        Me.lstVWAreas.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstVWAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstVWAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVWAreas.Location = New System.Drawing.Point(204, 0)
        Me.lstVWAreas.Name = "lstVWAreas"
        Me.lstVWAreas.Size = New System.Drawing.Size(556, 480)
        Me.lstVWAreas.TabIndex = 50
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.LightGray
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 480)
        Me.Splitter1.TabIndex = 46
        Me.Splitter1.TabStop = False
        '
        'panelLeft
        '
        Me.panelLeft.BackColor = System.Drawing.Color.White
        Me.panelLeft.Controls.Add(Me.trvAreas)
        Me.panelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeft.Location = New System.Drawing.Point(0, 0)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.Size = New System.Drawing.Size(200, 480)
        Me.panelLeft.TabIndex = 45
        '
        'trvAreas
        '
        Me.trvAreas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvAreas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvAreas.HideSelection = False
        Me.trvAreas.ImageIndex = -1
        Me.trvAreas.Location = New System.Drawing.Point(0, 0)
        Me.trvAreas.Name = "trvAreas"
        Me.trvAreas.SelectedImageIndex = -1
        Me.trvAreas.Size = New System.Drawing.Size(200, 480)
        Me.trvAreas.TabIndex = 18
        '
        'frmDT_AreaMaps
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(760, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDT_AreaMaps"
        Me.Text = "Areas"
        Me.pnlTop.ResumeLayout(False)
        Me.panelMain.ResumeLayout(False)
        Me.panelLeft.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
