Option Strict Off
Option Explicit On
Partial Class frmDBCon_SelectTrgDB
    Inherits System.Windows.Forms.Form

	Friend WithEvents ucDI5NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
	Friend WithEvents dlgOpen1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents dlgfld1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As System.Windows.Forms.Panel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents lblDestinationFldr As System.Windows.Forms.Label
    Friend WithEvents btnDestination As System.Windows.Forms.Button
    Friend WithEvents txtDestination As System.Windows.Forms.TextBox
    Private WithEvents m_DestinationFolder As System.Windows.Forms.FolderBrowserDialog
    'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ucDI5NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.dlgOpen1 = New System.Windows.Forms.OpenFileDialog
        Me.dlgfld1 = New System.Windows.Forms.FolderBrowserDialog
        Me.PnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New System.Windows.Forms.Panel
        Me.PnlMain = New RTLPanel
        Me.lblDestinationFldr = New System.Windows.Forms.Label
        Me.btnDestination = New System.Windows.Forms.Button
        Me.txtDestination = New System.Windows.Forms.TextBox
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5NavigationBar1
        '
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
        Me.ucDI5NavigationBar1.Location = New System.Drawing.Point(0, 496)
        Me.ucDI5NavigationBar1.Name = "ucDI5NavigationBar1"
        Me.ucDI5NavigationBar1.Size = New System.Drawing.Size(816, 48)
        Me.ucDI5NavigationBar1.TabIndex = 68
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.ucDI5ToolBar1)
        Me.PnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(816, 72)
        Me.PnlTop.TabIndex = 57
        '
        'ucDI5ToolBar1
        '
        Me.ucDI5ToolBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar1.diprop_BigToolBar = False
        Me.ucDI5ToolBar1.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar1.diprop_RTL = False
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
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(816, 26)
        Me.ucDI5CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(816, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.lblDestinationFldr)
        Me.PnlMain.Controls.Add(Me.btnDestination)
        Me.PnlMain.Controls.Add(Me.txtDestination)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(816, 424)
        Me.PnlMain.TabIndex = 63
        Me.PnlMain.Mirrored = AppGeneral.RTL
        '
        'lblDestinationFldr
        '
        Me.lblDestinationFldr.AutoSize = True
        Me.lblDestinationFldr.Location = New System.Drawing.Point(16, 16)
        Me.lblDestinationFldr.Name = "lblDestinationFldr"
        Me.lblDestinationFldr.Size = New System.Drawing.Size(99, 16)
        Me.lblDestinationFldr.TabIndex = 81
        Me.lblDestinationFldr.Text = "Destination Folder:"
        '
        'btnDestination
        '
        Me.btnDestination.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDestination.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDestination.Location = New System.Drawing.Point(400, 32)
        Me.btnDestination.Name = "btnDestination"
        Me.btnDestination.Size = New System.Drawing.Size(25, 21)
        Me.btnDestination.TabIndex = 80
        Me.btnDestination.Text = "..."
        '
        'txtDestination
        '
        Me.txtDestination.Location = New System.Drawing.Point(16, 32)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(384, 20)
        Me.txtDestination.TabIndex = 82
        Me.txtDestination.Text = ""
        '
        'frmDBCon_SelectTrgDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(816, 544)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.ucDI5NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDBCon_SelectTrgDB"
        Me.Text = "frmDBCon_SelectTrgDB"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent
End Class 'frmDBCon_SelectTrgDB
