Option Strict Off
Option Explicit On
Partial Class frmOpen
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region "Windows Form Designer generated code "
    Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        Me.Mirrored = RTL
	End Sub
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
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PCombo As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents Bopen As System.Windows.Forms.Button
    Friend WithEvents DI5_SelectionList1 As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents RdOpen As System.Windows.Forms.RadioButton
    Friend WithEvents RdNew As System.Windows.Forms.RadioButton
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOpen))
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_SelectionList1 = New DI5_SelectionList.DI5_SelectionList()
        Me.PCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.RdOpen = New System.Windows.Forms.RadioButton()
        Me.RdNew = New System.Windows.Forms.RadioButton()
        Me.Bopen = New System.Windows.Forms.Button()
        Me.cmbFile = New System.Windows.Forms.ComboBox()
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.PCombo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(736, 72)
        Me.PnlTop.TabIndex = 58
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = RTL
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(736, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = RTL
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(736, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(736, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
        Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.uc_DI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.uc_DI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.uc_DI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.uc_DI5_NavigationBar1.diprop_NextText = "Next"
        Me.uc_DI5_NavigationBar1.diprop_RTL = RTL
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.uc_DI5_NavigationBar1.diprop_SetForms = Nothing
        Me.uc_DI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.uc_DI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 536)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(736, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 69
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.DI5_SelectionList1)
        Me.PnlMain.Controls.Add(Me.PCombo)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(736, 464)
        Me.PnlMain.TabIndex = 70
        '
        'DI5_SelectionList1
        '
        Me.DI5_SelectionList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList1.Location = New System.Drawing.Point(0, 56)
        Me.DI5_SelectionList1.Name = "DI5_SelectionList1"
        Me.DI5_SelectionList1.Size = New System.Drawing.Size(736, 408)
        Me.DI5_SelectionList1.TabIndex = 37
        '
        'PCombo
        '
        Me.PCombo.Controls.Add(Me.cmbFile)
        Me.PCombo.Controls.Add(Me.RdOpen)
        Me.PCombo.Controls.Add(Me.RdNew)
        Me.PCombo.Controls.Add(Me.Bopen)
        Me.PCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PCombo.Location = New System.Drawing.Point(0, 0)
        Me.PCombo.Name = "PCombo"
        Me.PCombo.Size = New System.Drawing.Size(736, 56)
        Me.PCombo.TabIndex = 36
        Me.PCombo.Mirrored = RTL
        '
        'RdOpen
        '
        Me.RdOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RdOpen.Location = New System.Drawing.Point(139, 8)
        Me.RdOpen.Name = "RdOpen"
        Me.RdOpen.Size = New System.Drawing.Size(66, 16)
        Me.RdOpen.TabIndex = 37
        Me.RdOpen.Text = "Open"
        '
        'RdNew
        '
        Me.RdNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RdNew.Location = New System.Drawing.Point(15, 8)
        Me.RdNew.Name = "RdNew"
        Me.RdNew.Size = New System.Drawing.Size(72, 16)
        Me.RdNew.TabIndex = 36
        Me.RdNew.Text = "New"
        '
        'Bopen
        '
        Me.Bopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bopen.BackColor = System.Drawing.SystemColors.Control
        Me.Bopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Bopen.Location = New System.Drawing.Point(706, 29)
        Me.Bopen.Name = "Bopen"
        Me.Bopen.Size = New System.Drawing.Size(25, 21)
        Me.Bopen.TabIndex = 35
        Me.Bopen.Text = "..."
        '
        'cmbFile
        '
        Me.cmbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.Location = New System.Drawing.Point(15, 29)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(685, 21)
        Me.cmbFile.TabIndex = 40
        '
        'frmOpen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(736, 584)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.PnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOpen"
        Me.Text = "DX PDA"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.PCombo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
