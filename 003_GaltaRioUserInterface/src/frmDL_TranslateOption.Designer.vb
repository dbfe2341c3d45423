Partial Class frmDL_TranslateOption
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
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents cmdFile As System.Windows.Forms.Button
    Friend WithEvents optInterfaceString As System.Windows.Forms.RadioButton
    Friend WithEvents optTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents optDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lbl_InterfaceString As System.Windows.Forms.Label
    Friend WithEvents lbl_Template As System.Windows.Forms.Label
    Friend WithEvents lbl_Database As System.Windows.Forms.Label
    Friend WithEvents Pnl1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.DI5_SelectionList = New DI5_SelectionList.DI5_SelectionList
        Me.Pnl1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lbl_Database = New System.Windows.Forms.Label
        Me.lbl_Template = New System.Windows.Forms.Label
        Me.lbl_InterfaceString = New System.Windows.Forms.Label
        Me.cmbFile = New System.Windows.Forms.ComboBox
        Me.lblFile = New System.Windows.Forms.Label
        Me.cmdFile = New System.Windows.Forms.Button
        Me.optInterfaceString = New System.Windows.Forms.RadioButton
        Me.optTemplate = New System.Windows.Forms.RadioButton
        Me.optDatabase = New System.Windows.Forms.RadioButton
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Pnl1.SuspendLayout()
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 496)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(816, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 68
        '
        'DI5_SelectionList
        '
        Me.DI5_SelectionList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList.Location = New System.Drawing.Point(0, 72)
        Me.DI5_SelectionList.Name = "DI5_SelectionList"
        Me.DI5_SelectionList.Size = New System.Drawing.Size(816, 352)
        Me.DI5_SelectionList.TabIndex = 67
        '
        'Pnl1
        '
        Me.Pnl1.BackColor = System.Drawing.Color.White
        Me.Pnl1.Controls.Add(Me.lbl_Database)
        Me.Pnl1.Controls.Add(Me.lbl_Template)
        Me.Pnl1.Controls.Add(Me.lbl_InterfaceString)
        Me.Pnl1.Controls.Add(Me.cmbFile)
        Me.Pnl1.Controls.Add(Me.lblFile)
        Me.Pnl1.Controls.Add(Me.cmdFile)
        Me.Pnl1.Controls.Add(Me.optInterfaceString)
        Me.Pnl1.Controls.Add(Me.optTemplate)
        Me.Pnl1.Controls.Add(Me.optDatabase)
        Me.Pnl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl1.Location = New System.Drawing.Point(0, 0)
        Me.Pnl1.Name = "Pnl1"
        Me.Pnl1.Size = New System.Drawing.Size(816, 72)
        Me.Pnl1.TabIndex = 0
        '
        'lbl_Database
        '
        Me.lbl_Database.AutoSize = True
        Me.lbl_Database.Location = New System.Drawing.Point(256, 16)
        Me.lbl_Database.Name = "lbl_Database"
        Me.lbl_Database.Size = New System.Drawing.Size(53, 16)
        Me.lbl_Database.TabIndex = 63
        Me.lbl_Database.Text = "Database"
        '
        'lbl_Template
        '
        Me.lbl_Template.AutoSize = True
        Me.lbl_Template.Location = New System.Drawing.Point(160, 16)
        Me.lbl_Template.Name = "lbl_Template"
        Me.lbl_Template.Size = New System.Drawing.Size(51, 16)
        Me.lbl_Template.TabIndex = 61
        Me.lbl_Template.Text = "Template"
        '
        'lbl_InterfaceString
        '
        Me.lbl_InterfaceString.AutoSize = True
        Me.lbl_InterfaceString.Location = New System.Drawing.Point(40, 16)
        Me.lbl_InterfaceString.Name = "lbl_InterfaceString"
        Me.lbl_InterfaceString.Size = New System.Drawing.Size(81, 16)
        Me.lbl_InterfaceString.TabIndex = 59
        Me.lbl_InterfaceString.Text = "Interface String"
        '
        'cmbFile
        '
        Me.cmbFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.ItemHeight = 13
        Me.cmbFile.Location = New System.Drawing.Point(88, 40)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(680, 21)
        Me.cmbFile.TabIndex = 65
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFile.Location = New System.Drawing.Point(16, 45)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(57, 16)
        Me.lblFile.TabIndex = 64
        Me.lblFile.Text = "Select File"
        '
        'cmdFile
        '
        Me.cmdFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFile.Location = New System.Drawing.Point(776, 40)
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.Size = New System.Drawing.Size(25, 21)
        Me.cmdFile.TabIndex = 66
        Me.cmdFile.Text = "..."
        '
        'optInterfaceString
        '
        Me.optInterfaceString.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optInterfaceString.Location = New System.Drawing.Point(16, 16)
        Me.optInterfaceString.Name = "optInterfaceString"
        Me.optInterfaceString.Size = New System.Drawing.Size(16, 16)
        Me.optInterfaceString.TabIndex = 58
        '
        'optTemplate
        '
        Me.optTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optTemplate.Location = New System.Drawing.Point(136, 16)
        Me.optTemplate.Name = "optTemplate"
        Me.optTemplate.Size = New System.Drawing.Size(16, 16)
        Me.optTemplate.TabIndex = 60
        '
        'optDatabase
        '
        Me.optDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optDatabase.Location = New System.Drawing.Point(232, 16)
        Me.optDatabase.Name = "optDatabase"
        Me.optDatabase.Size = New System.Drawing.Size(16, 16)
        Me.optDatabase.TabIndex = 62
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(816, 72)
        Me.PnlTop.TabIndex = 57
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(816, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(816, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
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
        Me.PnlMain.Controls.Add(Me.DI5_SelectionList)
        Me.PnlMain.Controls.Add(Me.Pnl1)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(816, 424)
        Me.PnlMain.TabIndex = 63
        '
        'frmDL_TranslateOption
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(816, 544)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDL_TranslateOption"
        Me.Text = "frmDL_TranslateOption"
        Me.Pnl1.ResumeLayout(False)
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
