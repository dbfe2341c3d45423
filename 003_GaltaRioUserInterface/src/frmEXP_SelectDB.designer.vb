Partial Class frmEXP_SelectDB
    Inherits RTLForm
#Region " Windows Form Designer generated code "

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

    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents DI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents btnopen As System.Windows.Forms.Button
    Friend WithEvents cmbFilePath As System.Windows.Forms.ComboBox
    Friend WithEvents pnlFolderBrowse As RTLPanel
    Friend WithEvents pnlSelectList As RTLPanel
    Friend WithEvents RdDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents Rdtemplate As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_Database As System.Windows.Forms.Label
    Friend WithEvents lbl_Template As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlSelectList = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_SelectionList = New DI5_SelectionList.DI5_SelectionList()
        Me.pnlFolderBrowse = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lbl_Database = New System.Windows.Forms.Label()
        Me.lbl_Template = New System.Windows.Forms.Label()
        Me.RdDatabase = New System.Windows.Forms.RadioButton()
        Me.Rdtemplate = New System.Windows.Forms.RadioButton()
        Me.cmbFilePath = New System.Windows.Forms.ComboBox()
        Me.btnopen = New System.Windows.Forms.Button()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSelectList.SuspendLayout()
        Me.pnlFolderBrowse.SuspendLayout()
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
        Me.pnlMain.Controls.Add(Me.pnlSelectList)
        Me.pnlMain.Controls.Add(Me.pnlFolderBrowse)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Controls.Add(Me.DI5_SelectionList)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 62)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(592, 338)
        Me.pnlSelectList.TabIndex = 38
        '
        'DI5_SelectionList
        '
        Me.DI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList.Location = New System.Drawing.Point(0, 0)
        Me.DI5_SelectionList.Name = "DI5_SelectionList"
        Me.DI5_SelectionList.Size = New System.Drawing.Size(592, 338)
        Me.DI5_SelectionList.TabIndex = 36
        '
        'pnlFolderBrowse
        '
        Me.pnlFolderBrowse.Controls.Add(Me.lbl_Database)
        Me.pnlFolderBrowse.Controls.Add(Me.lbl_Template)
        Me.pnlFolderBrowse.Controls.Add(Me.RdDatabase)
        Me.pnlFolderBrowse.Controls.Add(Me.Rdtemplate)
        Me.pnlFolderBrowse.Controls.Add(Me.cmbFilePath)
        Me.pnlFolderBrowse.Controls.Add(Me.btnopen)
        Me.pnlFolderBrowse.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFolderBrowse.Location = New System.Drawing.Point(0, 0)
        Me.pnlFolderBrowse.Name = "pnlFolderBrowse"
        Me.pnlFolderBrowse.Size = New System.Drawing.Size(592, 62)
        Me.pnlFolderBrowse.TabIndex = 37
        '
        'lbl_Database
        '
        Me.lbl_Database.AutoSize = True
        Me.lbl_Database.Location = New System.Drawing.Point(160, 8)
        Me.lbl_Database.Name = "lbl_Database"
        Me.lbl_Database.Size = New System.Drawing.Size(53, 16)
        Me.lbl_Database.TabIndex = 65
        Me.lbl_Database.Text = "Database"
        '
        'lbl_Template
        '
        Me.lbl_Template.AutoSize = True
        Me.lbl_Template.Location = New System.Drawing.Point(32, 8)
        Me.lbl_Template.Name = "lbl_Template"
        Me.lbl_Template.Size = New System.Drawing.Size(51, 16)
        Me.lbl_Template.TabIndex = 64
        Me.lbl_Template.Text = "Template"
        '
        'RdDatabase
        '
        Me.RdDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RdDatabase.Location = New System.Drawing.Point(136, 8)
        Me.RdDatabase.Name = "RdDatabase"
        Me.RdDatabase.Size = New System.Drawing.Size(16, 16)
        Me.RdDatabase.TabIndex = 39
        '
        'Rdtemplate
        '
        Me.Rdtemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rdtemplate.Location = New System.Drawing.Point(16, 8)
        Me.Rdtemplate.Name = "Rdtemplate"
        Me.Rdtemplate.Size = New System.Drawing.Size(16, 16)
        Me.Rdtemplate.TabIndex = 38
        '
        'cmbFilePath
        '
        Me.cmbFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFilePath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilePath.Location = New System.Drawing.Point(6, 31)
        Me.cmbFilePath.Name = "cmbFilePath"
        Me.cmbFilePath.Size = New System.Drawing.Size(550, 21)
        Me.cmbFilePath.TabIndex = 34
        '
        'btnopen
        '
        Me.btnopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnopen.BackColor = System.Drawing.SystemColors.Control
        Me.btnopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnopen.Location = New System.Drawing.Point(560, 31)
        Me.btnopen.Name = "btnopen"
        Me.btnopen.Size = New System.Drawing.Size(25, 21)
        Me.btnopen.TabIndex = 35
        Me.btnopen.Text = "..."
        '
        'frmEXP_SelectDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmEXP_SelectDB"
        Me.Text = "frmEXP_SelectDB"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlSelectList.ResumeLayout(False)
        Me.pnlFolderBrowse.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
