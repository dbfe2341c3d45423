<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEXP_Options
    Inherits GaltaRio.UserInterface.RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents chkDSE As System.Windows.Forms.CheckBox
    Friend WithEvents chkDSE_Blank As System.Windows.Forms.CheckBox
    Friend WithEvents pnlTreeGrad1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTreeGrad2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents chkIND As System.Windows.Forms.CheckBox
    Friend WithEvents chkArea As System.Windows.Forms.CheckBox
    Friend WithEvents chkGoal As System.Windows.Forms.CheckBox
    Friend WithEvents chkCF As System.Windows.Forms.CheckBox
    Friend WithEvents chkTheme As System.Windows.Forms.CheckBox
    Friend WithEvents chkInst As System.Windows.Forms.CheckBox
    Friend WithEvents chkConv As System.Windows.Forms.CheckBox
    Friend WithEvents chkSingleWorkbook As System.Windows.Forms.CheckBox
    Friend WithEvents chkSector As System.Windows.Forms.CheckBox
    Friend WithEvents txtFolderLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents chkDSE_GUID As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_location As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lbl_location = New System.Windows.Forms.Label
        Me.txtFolderLocation = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.chkSector = New System.Windows.Forms.CheckBox
        Me.chkSingleWorkbook = New System.Windows.Forms.CheckBox
        Me.chkConv = New System.Windows.Forms.CheckBox
        Me.chkInst = New System.Windows.Forms.CheckBox
        Me.chkTheme = New System.Windows.Forms.CheckBox
        Me.chkCF = New System.Windows.Forms.CheckBox
        Me.chkGoal = New System.Windows.Forms.CheckBox
        Me.chkArea = New System.Windows.Forms.CheckBox
        Me.chkIND = New System.Windows.Forms.CheckBox
        Me.pnlTreeGrad2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlTreeGrad1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.chkDSE_Blank = New System.Windows.Forms.CheckBox
        Me.chkDSE = New System.Windows.Forms.CheckBox
        Me.chkDSE_GUID = New System.Windows.Forms.CheckBox
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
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
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
        Me.pnlTop.TabIndex = 14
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(592, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(592, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(592, 1)
        Me.pnlbottombar.TabIndex = 10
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.chkDSE_GUID)
        Me.pnlMain.Controls.Add(Me.lbl_location)
        Me.pnlMain.Controls.Add(Me.txtFolderLocation)
        Me.pnlMain.Controls.Add(Me.btnBrowse)
        Me.pnlMain.Controls.Add(Me.chkSector)
        Me.pnlMain.Controls.Add(Me.chkSingleWorkbook)
        Me.pnlMain.Controls.Add(Me.chkConv)
        Me.pnlMain.Controls.Add(Me.chkInst)
        Me.pnlMain.Controls.Add(Me.chkTheme)
        Me.pnlMain.Controls.Add(Me.chkCF)
        Me.pnlMain.Controls.Add(Me.chkGoal)
        Me.pnlMain.Controls.Add(Me.chkArea)
        Me.pnlMain.Controls.Add(Me.chkIND)
        Me.pnlMain.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlMain.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlMain.Controls.Add(Me.chkDSE_Blank)
        Me.pnlMain.Controls.Add(Me.chkDSE)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'lbl_location
        '
        Me.lbl_location.AutoSize = True
        Me.lbl_location.Location = New System.Drawing.Point(16, 8)
        Me.lbl_location.Name = "lbl_location"
        Me.lbl_location.Size = New System.Drawing.Size(39, 13)
        Me.lbl_location.TabIndex = 39
        Me.lbl_location.Text = "Label1"
        '
        'txtFolderLocation
        '
        Me.txtFolderLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderLocation.Location = New System.Drawing.Point(16, 30)
        Me.txtFolderLocation.Name = "txtFolderLocation"
        Me.txtFolderLocation.Size = New System.Drawing.Size(536, 20)
        Me.txtFolderLocation.TabIndex = 16
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.Location = New System.Drawing.Point(560, 29)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 17
        Me.btnBrowse.Text = "..."
        '
        'chkSector
        '
        Me.chkSector.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSector.BackColor = System.Drawing.Color.White
        Me.chkSector.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSector.Location = New System.Drawing.Point(16, 328)
        Me.chkSector.Name = "chkSector"
        Me.chkSector.Size = New System.Drawing.Size(552, 16)
        Me.chkSector.TabIndex = 15
        Me.chkSector.Text = "# Sector"
        Me.chkSector.UseVisualStyleBackColor = False
        Me.chkSector.Visible = False
        '
        'chkSingleWorkbook
        '
        Me.chkSingleWorkbook.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSingleWorkbook.Checked = True
        Me.chkSingleWorkbook.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSingleWorkbook.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSingleWorkbook.Location = New System.Drawing.Point(16, 128)
        Me.chkSingleWorkbook.Name = "chkSingleWorkbook"
        Me.chkSingleWorkbook.Size = New System.Drawing.Size(552, 16)
        Me.chkSingleWorkbook.TabIndex = 12
        Me.chkSingleWorkbook.Text = "Single Workbook"
        '
        'chkConv
        '
        Me.chkConv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkConv.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConv.Location = New System.Drawing.Point(16, 304)
        Me.chkConv.Name = "chkConv"
        Me.chkConv.Size = New System.Drawing.Size(552, 16)
        Me.chkConv.TabIndex = 11
        Me.chkConv.Text = "# Convention"
        '
        'chkInst
        '
        Me.chkInst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInst.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInst.Location = New System.Drawing.Point(16, 280)
        Me.chkInst.Name = "chkInst"
        Me.chkInst.Size = New System.Drawing.Size(552, 16)
        Me.chkInst.TabIndex = 10
        Me.chkInst.Text = "# Institution"
        '
        'chkTheme
        '
        Me.chkTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTheme.Location = New System.Drawing.Point(16, 256)
        Me.chkTheme.Name = "chkTheme"
        Me.chkTheme.Size = New System.Drawing.Size(552, 16)
        Me.chkTheme.TabIndex = 9
        Me.chkTheme.Text = "# Theme"
        '
        'chkCF
        '
        Me.chkCF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCF.Location = New System.Drawing.Point(16, 232)
        Me.chkCF.Name = "chkCF"
        Me.chkCF.Size = New System.Drawing.Size(552, 16)
        Me.chkCF.TabIndex = 8
        Me.chkCF.Text = "# Framework"
        '
        'chkGoal
        '
        Me.chkGoal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGoal.Location = New System.Drawing.Point(16, 208)
        Me.chkGoal.Name = "chkGoal"
        Me.chkGoal.Size = New System.Drawing.Size(552, 16)
        Me.chkGoal.TabIndex = 7
        Me.chkGoal.Text = "# Goal"
        '
        'chkArea
        '
        Me.chkArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkArea.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkArea.Location = New System.Drawing.Point(16, 184)
        Me.chkArea.Name = "chkArea"
        Me.chkArea.Size = New System.Drawing.Size(552, 16)
        Me.chkArea.TabIndex = 6
        Me.chkArea.Text = "# Area"
        '
        'chkIND
        '
        Me.chkIND.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIND.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIND.Location = New System.Drawing.Point(16, 160)
        Me.chkIND.Name = "chkIND"
        Me.chkIND.Size = New System.Drawing.Size(552, 16)
        Me.chkIND.TabIndex = 5
        Me.chkIND.Text = "# Indicator"
        '
        'pnlTreeGrad2
        '
        Me.pnlTreeGrad2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTreeGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlTreeGrad2.Location = New System.Drawing.Point(9, 150)
        Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
        Me.pnlTreeGrad2.Size = New System.Drawing.Size(575, 1)
        Me.pnlTreeGrad2.TabIndex = 4
        Me.pnlTreeGrad2.Visible = False
        '
        'pnlTreeGrad1
        '
        Me.pnlTreeGrad1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTreeGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlTreeGrad1.Location = New System.Drawing.Point(9, 79)
        Me.pnlTreeGrad1.Name = "pnlTreeGrad1"
        Me.pnlTreeGrad1.Size = New System.Drawing.Size(575, 1)
        Me.pnlTreeGrad1.TabIndex = 3
        Me.pnlTreeGrad1.Visible = False
        '
        'chkDSE_Blank
        '
        Me.chkDSE_Blank.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDSE_Blank.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDSE_Blank.Location = New System.Drawing.Point(32, 86)
        Me.chkDSE_Blank.Name = "chkDSE_Blank"
        Me.chkDSE_Blank.Size = New System.Drawing.Size(536, 16)
        Me.chkDSE_Blank.TabIndex = 1
        Me.chkDSE_Blank.Text = "Blank"
        '
        'chkDSE
        '
        Me.chkDSE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDSE.Checked = True
        Me.chkDSE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDSE.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDSE.Location = New System.Drawing.Point(16, 60)
        Me.chkDSE.Name = "chkDSE"
        Me.chkDSE.Size = New System.Drawing.Size(552, 16)
        Me.chkDSE.TabIndex = 0
        Me.chkDSE.Text = "Data Entry Spreadsheets"
        '
        'chkDSE_GUID
        '
        Me.chkDSE_GUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDSE_GUID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDSE_GUID.Location = New System.Drawing.Point(32, 106)
        Me.chkDSE_GUID.Name = "chkDSE_GUID"
        Me.chkDSE_GUID.Size = New System.Drawing.Size(536, 16)
        Me.chkDSE_GUID.TabIndex = 40
        Me.chkDSE_GUID.Text = "GUID"
        '
        'frmEXP_Options
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmEXP_Options"
        Me.Text = "frmEXP_Options"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
