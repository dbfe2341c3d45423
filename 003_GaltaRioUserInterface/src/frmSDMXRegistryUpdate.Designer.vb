Partial Class frmSDMXRegistryUpdate
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlTop As System.Windows.Forms.Panel
    Friend WithEvents Pnltopbarbottom As System.Windows.Forms.Panel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar

    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents PnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents PnlSelectPath As System.Windows.Forms.Panel
    Friend WithEvents pnlDEOnline As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lstDataSets As GaltaRio.UserInterface.RTLListView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.Pnltopbarbottom = New System.Windows.Forms.Panel
        Me.PnlMain = New System.Windows.Forms.Panel
        Me.PnlSelectedFile = New System.Windows.Forms.Panel
        Me.PnlSelectPath = New System.Windows.Forms.Panel
        Me.pnlDEOnline = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lstDataSets = New GaltaRio.UserInterface.RTLListView
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.pnlDEOnline.SuspendLayout()
        Me.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 432)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(664, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 9
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(664, 72)
        Me.PnlTop.TabIndex = 28
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 27)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(664, 44)
        Me.DI5_ToolBar1.TabIndex = 39
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("Label1", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(664, 27)
        Me.uc_DI5_CaptionBar.TabIndex = 38
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(664, 1)
        Me.Pnltopbarbottom.TabIndex = 36
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.PnlSelectedFile)
        Me.PnlMain.Controls.Add(Me.PnlSelectPath)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 0)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(656, 334)
        Me.PnlMain.TabIndex = 29
        '
        'PnlSelectedFile
        '
        Me.PnlSelectedFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlSelectedFile.Location = New System.Drawing.Point(0, 40)
        Me.PnlSelectedFile.Name = "PnlSelectedFile"
        Me.PnlSelectedFile.Size = New System.Drawing.Size(656, 294)
        Me.PnlSelectedFile.TabIndex = 32
        '
        'PnlSelectPath
        '
        Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.PnlSelectPath.Name = "PnlSelectPath"
        Me.PnlSelectPath.Size = New System.Drawing.Size(656, 32)
        Me.PnlSelectPath.TabIndex = 31
        '
        'pnlDEOnline
        '
        Me.pnlDEOnline.Controls.Add(Me.lstDataSets)
        Me.pnlDEOnline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDEOnline.Location = New System.Drawing.Point(0, 72)
        Me.pnlDEOnline.Name = "pnlDEOnline"
        Me.pnlDEOnline.Size = New System.Drawing.Size(664, 360)
        Me.pnlDEOnline.TabIndex = 25
        '
        'lstDataSets
        '
        Me.lstDataSets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDataSets.HideSelection = False
        Me.lstDataSets.Location = New System.Drawing.Point(16, 6)
        Me.lstDataSets.Name = "lstDataSets"
        Me.lstDataSets.Size = New System.Drawing.Size(628, 348)
        Me.lstDataSets.TabIndex = 20
        Me.lstDataSets.UseCompatibleStateImageBehavior = False
        Me.lstDataSets.View = System.Windows.Forms.View.List
        '
        'frmSDMXRegistryUpdate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(664, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDEOnline)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSDMXRegistryUpdate"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.pnlDEOnline.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
