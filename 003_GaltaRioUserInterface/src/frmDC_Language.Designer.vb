<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDC_Language
    Inherits RTLForm


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdDelLng = New System.Windows.Forms.Button
        Me.cmdDefaultLang = New System.Windows.Forms.Button
        Me.lbl_dispPreview = New System.Windows.Forms.Label
        Me.lblPreview = New System.Windows.Forms.Label
        Me.txtSize = New System.Windows.Forms.TextBox
        Me.txtStyle = New System.Windows.Forms.TextBox
        Me.txtfont = New System.Windows.Forms.TextBox
        Me.lstSize = New System.Windows.Forms.ListBox
        Me.lstStyle = New System.Windows.Forms.ListBox
        Me.LstFont = New System.Windows.Forms.ListBox
        Me.lblFontName = New System.Windows.Forms.Label
        Me.lblFontStyle = New System.Windows.Forms.Label
        Me.lblFontSize = New System.Windows.Forms.Label
        Me.cmdLngFile = New System.Windows.Forms.Button
        Me.lstVew_LngName = New GaltaRio.UserInterface.RTLListView
        Me.Col_Language = New System.Windows.Forms.ColumnHeader
        Me.Col_Default = New System.Windows.Forms.ColumnHeader
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdDelLng
        '
        Me.cmdDelLng.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelLng.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelLng.Location = New System.Drawing.Point(103, 16)
        Me.cmdDelLng.Name = "cmdDelLng"
        Me.cmdDelLng.Size = New System.Drawing.Size(73, 21)
        Me.cmdDelLng.TabIndex = 100
        Me.cmdDelLng.Text = "Delete"
        '
        'cmdDefaultLang
        '
        Me.cmdDefaultLang.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultLang.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefaultLang.Location = New System.Drawing.Point(16, 16)
        Me.cmdDefaultLang.Name = "cmdDefaultLang"
        Me.cmdDefaultLang.Size = New System.Drawing.Size(73, 21)
        Me.cmdDefaultLang.TabIndex = 99
        Me.cmdDefaultLang.Text = "Default"
        '
        'lbl_dispPreview
        '
        Me.lbl_dispPreview.BackColor = System.Drawing.Color.Transparent
        Me.lbl_dispPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_dispPreview.Location = New System.Drawing.Point(21, 407)
        Me.lbl_dispPreview.Name = "lbl_dispPreview"
        Me.lbl_dispPreview.Size = New System.Drawing.Size(472, 40)
        Me.lbl_dispPreview.TabIndex = 98
        Me.lbl_dispPreview.Text = "-------- Arial -------"
        Me.lbl_dispPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.BackColor = System.Drawing.Color.Transparent
        Me.lblPreview.Location = New System.Drawing.Point(21, 388)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(54, 16)
        Me.lblPreview.TabIndex = 97
        Me.lblPreview.Text = "# Preview"
        '
        'txtSize
        '
        Me.txtSize.Location = New System.Drawing.Point(421, 264)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(72, 20)
        Me.txtSize.TabIndex = 96
        Me.txtSize.Text = ""
        '
        'txtStyle
        '
        Me.txtStyle.Location = New System.Drawing.Point(293, 264)
        Me.txtStyle.Name = "txtStyle"
        Me.txtStyle.Size = New System.Drawing.Size(122, 20)
        Me.txtStyle.TabIndex = 95
        Me.txtStyle.Text = ""
        '
        'txtfont
        '
        Me.txtfont.Location = New System.Drawing.Point(21, 264)
        Me.txtfont.Name = "txtfont"
        Me.txtfont.Size = New System.Drawing.Size(265, 20)
        Me.txtfont.TabIndex = 94
        Me.txtfont.Text = ""
        '
        'lstSize
        '
        Me.lstSize.Location = New System.Drawing.Point(421, 288)
        Me.lstSize.Name = "lstSize"
        Me.lstSize.ScrollAlwaysVisible = True
        Me.lstSize.Size = New System.Drawing.Size(72, 95)
        Me.lstSize.TabIndex = 93
        '
        'lstStyle
        '
        Me.lstStyle.Location = New System.Drawing.Point(293, 288)
        Me.lstStyle.Name = "lstStyle"
        Me.lstStyle.ScrollAlwaysVisible = True
        Me.lstStyle.Size = New System.Drawing.Size(122, 95)
        Me.lstStyle.TabIndex = 92
        '
        'LstFont
        '
        Me.LstFont.Location = New System.Drawing.Point(21, 288)
        Me.LstFont.Name = "LstFont"
        Me.LstFont.ScrollAlwaysVisible = True
        Me.LstFont.Size = New System.Drawing.Size(265, 95)
        Me.LstFont.TabIndex = 91
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.BackColor = System.Drawing.Color.Transparent
        Me.lblFontName.Location = New System.Drawing.Point(21, 242)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(33, 16)
        Me.lblFontName.TabIndex = 88
        Me.lblFontName.Text = "#Font"
        '
        'lblFontStyle
        '
        Me.lblFontStyle.AutoSize = True
        Me.lblFontStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblFontStyle.Location = New System.Drawing.Point(293, 242)
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Size = New System.Drawing.Size(36, 16)
        Me.lblFontStyle.TabIndex = 89
        Me.lblFontStyle.Text = "#Style"
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.BackColor = System.Drawing.Color.Transparent
        Me.lblFontSize.Location = New System.Drawing.Point(421, 242)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(33, 16)
        Me.lblFontSize.TabIndex = 90
        Me.lblFontSize.Text = "#Size"
        '
        'cmdLngFile
        '
        Me.cmdLngFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLngFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLngFile.Location = New System.Drawing.Point(501, 43)
        Me.cmdLngFile.Name = "cmdLngFile"
        Me.cmdLngFile.Size = New System.Drawing.Size(25, 21)
        Me.cmdLngFile.TabIndex = 87
        Me.cmdLngFile.Text = "..."
        '
        'lstVew_LngName
        '
        Me.lstVew_LngName.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Col_Language, Me.Col_Default})
        Me.lstVew_LngName.FullRowSelect = True
        Me.lstVew_LngName.HideSelection = False
        Me.lstVew_LngName.Location = New System.Drawing.Point(19, 43)
        Me.lstVew_LngName.Name = "lstVew_LngName"
        Me.lstVew_LngName.Size = New System.Drawing.Size(472, 193)
        Me.lstVew_LngName.TabIndex = 86
        Me.lstVew_LngName.View = System.Windows.Forms.View.Details
        '
        'Col_Language
        '
        Me.Col_Language.Text = "#Language"
        Me.Col_Language.Width = 396
        '
        'Col_Default
        '
        Me.Col_Default.Text = "#Default"
        Me.Col_Default.Width = 70
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.BackColor = System.Drawing.Color.White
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 576)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(720, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 72
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(720, 72)
        Me.PnlTop.TabIndex = 73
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(720, 45)
        Me.DI5_ToolBar1.TabIndex = 50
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(720, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(720, 1)
        Me.PnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.lstVew_LngName)
        Me.PnlMain.Controls.Add(Me.cmdDelLng)
        Me.PnlMain.Controls.Add(Me.cmdDefaultLang)
        Me.PnlMain.Controls.Add(Me.cmdLngFile)
        Me.PnlMain.Controls.Add(Me.lblFontStyle)
        Me.PnlMain.Controls.Add(Me.txtfont)
        Me.PnlMain.Controls.Add(Me.lblFontSize)
        Me.PnlMain.Controls.Add(Me.lstSize)
        Me.PnlMain.Controls.Add(Me.txtSize)
        Me.PnlMain.Controls.Add(Me.txtStyle)
        Me.PnlMain.Controls.Add(Me.lstStyle)
        Me.PnlMain.Controls.Add(Me.LstFont)
        Me.PnlMain.Controls.Add(Me.lblFontName)
        Me.PnlMain.Controls.Add(Me.lbl_dispPreview)
        Me.PnlMain.Controls.Add(Me.lblPreview)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(720, 504)
        Me.PnlMain.TabIndex = 74
        '
        'frmDC_Language
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(720, 624)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDC_Language"
        Me.Text = "frmDC_Language"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdLngFile As System.Windows.Forms.Button
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents lblFontStyle As System.Windows.Forms.Label
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents LstFont As System.Windows.Forms.ListBox
    Friend WithEvents lstStyle As System.Windows.Forms.ListBox
    Friend WithEvents lstSize As System.Windows.Forms.ListBox
    Friend WithEvents txtfont As System.Windows.Forms.TextBox
    Friend WithEvents txtStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtSize As System.Windows.Forms.TextBox
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents lbl_dispPreview As System.Windows.Forms.Label
    Friend WithEvents lstVew_LngName As RTLListView
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents Col_Language As System.Windows.Forms.ColumnHeader
    Friend WithEvents Col_Default As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDefaultLang As System.Windows.Forms.Button
    Friend WithEvents cmdDelLng As System.Windows.Forms.Button
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
