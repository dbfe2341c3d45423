<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDBCon_SelectFiles
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlToolBarBottom As System.Windows.Forms.Panel
    Friend WithEvents btnMap As System.Windows.Forms.Button
    Friend WithEvents lblMapFolder As System.Windows.Forms.Label
    Friend WithEvents ucDI5NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnl1 As RTLPanel
    Friend WithEvents txtMapFile As System.Windows.Forms.TextBox
    Friend WithEvents lstVew As RTLListView
    Friend WithEvents col1 As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lstVew = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.col1 = New System.Windows.Forms.ColumnHeader
        Me.pnl1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.txtMapFile = New System.Windows.Forms.TextBox
        Me.lblMapFolder = New System.Windows.Forms.Label
        Me.btnMap = New System.Windows.Forms.Button
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlToolBarBottom = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.lstVew)
        Me.pnlMain.Controls.Add(Me.pnl1)
        Me.pnlMain.Controls.Add(Me.pnlTop)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(816, 536)
        Me.pnlMain.TabIndex = 0
        '
        'lstVew
        '
        Me.lstVew.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstVew.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col1})
        Me.lstVew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstVew.GridLines = True
        Me.lstVew.Location = New System.Drawing.Point(0, 107)
        Me.lstVew.MultiSelect = False
        Me.lstVew.Name = "lstVew"
        Me.lstVew.Size = New System.Drawing.Size(816, 429)
        Me.lstVew.TabIndex = 80
        Me.lstVew.UseCompatibleStateImageBehavior = False
        Me.lstVew.View = System.Windows.Forms.View.Details
        Me.lstVew.Mirrored = AppGeneral.RTL
        '
        'col1
        '
        Me.col1.Text = "Map Files"
        Me.col1.Width = 812
        '
        'pnl1
        '
        Me.pnl1.BackColor = System.Drawing.Color.White
        Me.pnl1.Controls.Add(Me.txtMapFile)
        Me.pnl1.Controls.Add(Me.lblMapFolder)
        Me.pnl1.Controls.Add(Me.btnMap)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl1.Location = New System.Drawing.Point(0, 72)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(816, 35)
        Me.pnl1.TabIndex = 79
        Me.pnl1.Mirrored = AppGeneral.RTL
        '
        'txtMapFile
        '
        Me.txtMapFile.Location = New System.Drawing.Point(80, 7)
        Me.txtMapFile.Name = "txtMapFile"
        Me.txtMapFile.Size = New System.Drawing.Size(688, 20)
        Me.txtMapFile.TabIndex = 75
        '
        'lblMapFolder
        '
        Me.lblMapFolder.AutoSize = True
        Me.lblMapFolder.Location = New System.Drawing.Point(8, 8)
        Me.lblMapFolder.Name = "lblMapFolder"
        Me.lblMapFolder.Size = New System.Drawing.Size(63, 13)
        Me.lblMapFolder.TabIndex = 73
        Me.lblMapFolder.Text = "Map Folder:"
        '
        'btnMap
        '
        Me.btnMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMap.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMap.Location = New System.Drawing.Point(776, 8)
        Me.btnMap.Name = "btnMap"
        Me.btnMap.Size = New System.Drawing.Size(25, 21)
        Me.btnMap.TabIndex = 74
        Me.btnMap.Text = "..."
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.ucDI5ToolBar1)
        Me.pnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(816, 72)
        Me.pnlTop.TabIndex = 59
        '
        'ucDI5ToolBar1
        '
        Me.ucDI5ToolBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar1.diprop_BigToolBar = False
        Me.ucDI5ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.ucDI5ToolBar1.diprop_RTL = AppGeneral.RTL
        Me.ucDI5ToolBar1.diprop_SearchValue = ""
        Me.ucDI5ToolBar1.diprop_ShowToolTips = True
        Me.ucDI5ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.ucDI5ToolBar1.Name = "ucDI5ToolBar1"
        Me.ucDI5ToolBar1.Size = New System.Drawing.Size(816, 45)
        Me.ucDI5ToolBar1.TabIndex = 50
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = CType("", Object)
        Me.ucDI5CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.ucDI5CaptionBar.diprop_RTL = AppGeneral.RTL
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(816, 26)
        Me.ucDI5CaptionBar.TabIndex = 49
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(816, 1)
        Me.pnlToolBarBottom.TabIndex = 51
        '
        'ucDI5NavigationBar1
        '
        Me.ucDI5NavigationBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar1.diprop_BackText = "Back"
        Me.ucDI5NavigationBar1.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar1.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar1.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar1.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar1.diprop_NextText = "Next"
        Me.ucDI5NavigationBar1.diprop_RTL = AppGeneral.RTL
        Me.ucDI5NavigationBar1.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar1.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar1.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar1.Location = New System.Drawing.Point(0, 536)
        Me.ucDI5NavigationBar1.Name = "ucDI5NavigationBar1"
        Me.ucDI5NavigationBar1.Size = New System.Drawing.Size(816, 48)
        Me.ucDI5NavigationBar1.TabIndex = 71
        '
        'FrmDBCon_SelectFiles
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(816, 584)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.ucDI5NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmDBCon_SelectFiles"
        Me.Text = "FrmDBCon_SelectFiles"
        Me.pnlMain.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
