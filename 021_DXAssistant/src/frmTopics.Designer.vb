<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTopics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlSelectedFile = New System.Windows.Forms.Panel
        Me.pnlSelectPath = New System.Windows.Forms.Panel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlSelectList = New System.Windows.Forms.Panel
        Me.ucDI5SelectionList = New DI5_SelectionList.DI5_SelectionList
        Me.dlgfld = New System.Windows.Forms.FolderBrowserDialog
        Me.pnlTop.SuspendLayout()
        Me.pnlSelectList.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5NavigationBar
        '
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
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 424)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(744, 48)
        Me.ucDI5NavigationBar.TabIndex = 9
        '
        'pnlSelectedFile
        '
        Me.pnlSelectedFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlSelectedFile.Location = New System.Drawing.Point(0, 40)
        Me.pnlSelectedFile.Name = "pnlSelectedFile"
        Me.pnlSelectedFile.Size = New System.Drawing.Size(656, 294)
        Me.pnlSelectedFile.TabIndex = 32
        '
        'pnlSelectPath
        '
        Me.pnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelectPath.Name = "pnlSelectPath"
        Me.pnlSelectPath.Size = New System.Drawing.Size(656, 32)
        Me.pnlSelectPath.TabIndex = 31
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(656, 334)
        Me.pnlMain.TabIndex = 29
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.pnlTop.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(744, 72)
        Me.pnlTop.TabIndex = 28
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
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(744, 44)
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
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(744, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(744, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Controls.Add(Me.ucDI5SelectionList)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(744, 352)
        Me.pnlSelectList.TabIndex = 34
        '
        'ucDI5SelectionList
        '
        Me.ucDI5SelectionList.diprop_FileFilter = ""
        Me.ucDI5SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5SelectionList.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5SelectionList.Name = "ucDI5SelectionList"
        Me.ucDI5SelectionList.Size = New System.Drawing.Size(744, 352)
        Me.ucDI5SelectionList.TabIndex = 36
        '
        'frmTopics
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(744, 472)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTopics"
        Me.ShowIcon = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlTop.ResumeLayout(False)
        Me.pnlSelectList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectPath As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents dlgfld As System.Windows.Forms.FolderBrowserDialog
End Class
