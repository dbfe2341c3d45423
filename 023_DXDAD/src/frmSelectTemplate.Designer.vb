Partial Class frmSelectTemplate
#Region " Windows Form Designer generated code "

    'Dispose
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

    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents rbnDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents rbnTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents btnDBBrowse As System.Windows.Forms.Button
    Friend WithEvents lblUseRegistry1 As System.Windows.Forms.Label
    Friend WithEvents pnlCombo As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectPath As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents ucDI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents ucDI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents ucDI5_SelectionList2 As DI5_SelectionList.DI5_SelectionList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ucDI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlSelectedFile = New System.Windows.Forms.Panel()
        Me.pnlSelectPath = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.ucDI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.ucDI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel()
        Me.pnlSelectList = New System.Windows.Forms.Panel()
        Me.ucDI5_SelectionList2 = New DI5_SelectionList.DI5_SelectionList()
        Me.pnlCombo = New System.Windows.Forms.Panel()
        Me.cmbFile = New System.Windows.Forms.ComboBox()
        Me.rbnTemplate = New System.Windows.Forms.RadioButton()
        Me.rbnDatabase = New System.Windows.Forms.RadioButton()
        Me.chkRegistry = New System.Windows.Forms.CheckBox()
        Me.lblUseRegistry1 = New System.Windows.Forms.Label()
        Me.btnDBBrowse = New System.Windows.Forms.Button()
        Me.pnlTop.SuspendLayout()
        Me.pnlSelectList.SuspendLayout()
        Me.pnlCombo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5_NavigationBar1
        '
        Me.ucDI5_NavigationBar1.diprop_BackText = "Back"
        Me.ucDI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.ucDI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.ucDI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.ucDI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.ucDI5_NavigationBar1.diprop_NextText = "Next"
        Me.ucDI5_NavigationBar1.diprop_RTL = False
        Me.ucDI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.ucDI5_NavigationBar1.diprop_SetForms = Nothing
        Me.ucDI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.ucDI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5_NavigationBar1.Location = New System.Drawing.Point(0, 432)
        Me.ucDI5_NavigationBar1.Name = "ucDI5_NavigationBar1"
        Me.ucDI5_NavigationBar1.Size = New System.Drawing.Size(752, 48)
        Me.ucDI5_NavigationBar1.TabIndex = 9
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
        Me.pnlTop.Controls.Add(Me.ucDI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.ucDI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(752, 72)
        Me.pnlTop.TabIndex = 28
        '
        'ucDI5_ToolBar1
        '
        Me.ucDI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.ucDI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5_ToolBar1.diprop_BigToolBar = False
        Me.ucDI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.ucDI5_ToolBar1.diprop_RTL = False
        Me.ucDI5_ToolBar1.diprop_SearchValue = ""
        Me.ucDI5_ToolBar1.diprop_ShowToolTips = True
        Me.ucDI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5_ToolBar1.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5_ToolBar1.Name = "ucDI5_ToolBar1"
        Me.ucDI5_ToolBar1.Size = New System.Drawing.Size(752, 44)
        Me.ucDI5_ToolBar1.TabIndex = 51
        '
        'ucDI5_CaptionBar
        '
        Me.ucDI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5_CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5_CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5_CaptionBar.diprop_RTL = False
        Me.ucDI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5_CaptionBar.Name = "ucDI5_CaptionBar"
        Me.ucDI5_CaptionBar.Size = New System.Drawing.Size(752, 27)
        Me.ucDI5_CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(752, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Controls.Add(Me.ucDI5_SelectionList2)
        Me.pnlSelectList.Controls.Add(Me.pnlCombo)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(752, 360)
        Me.pnlSelectList.TabIndex = 34
        '
        'ucDI5_SelectionList2
        '
        Me.ucDI5_SelectionList2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5_SelectionList2.Location = New System.Drawing.Point(0, 80)
        Me.ucDI5_SelectionList2.Name = "ucDI5_SelectionList2"
        Me.ucDI5_SelectionList2.Size = New System.Drawing.Size(752, 280)
        Me.ucDI5_SelectionList2.TabIndex = 36
        '
        'pnlCombo
        '
        Me.pnlCombo.BackColor = System.Drawing.Color.White
        Me.pnlCombo.Controls.Add(Me.cmbFile)
        Me.pnlCombo.Controls.Add(Me.rbnTemplate)
        Me.pnlCombo.Controls.Add(Me.rbnDatabase)
        Me.pnlCombo.Controls.Add(Me.chkRegistry)
        Me.pnlCombo.Controls.Add(Me.lblUseRegistry1)
        Me.pnlCombo.Controls.Add(Me.btnDBBrowse)
        Me.pnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.pnlCombo.Name = "pnlCombo"
        Me.pnlCombo.Size = New System.Drawing.Size(752, 80)
        Me.pnlCombo.TabIndex = 35
        '
        'cmbFile
        '
        Me.cmbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.Location = New System.Drawing.Point(8, 28)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(712, 21)
        Me.cmbFile.TabIndex = 106
        '
        'rbnTemplate
        '
        Me.rbnTemplate.Location = New System.Drawing.Point(247, 7)
        Me.rbnTemplate.Name = "rbnTemplate"
        Me.rbnTemplate.Size = New System.Drawing.Size(136, 16)
        Me.rbnTemplate.TabIndex = 105
        Me.rbnTemplate.Text = "Template"
        '
        'rbnDatabase
        '
        Me.rbnDatabase.Location = New System.Drawing.Point(8, 8)
        Me.rbnDatabase.Name = "rbnDatabase"
        Me.rbnDatabase.Size = New System.Drawing.Size(136, 16)
        Me.rbnDatabase.TabIndex = 104
        Me.rbnDatabase.Text = "Database"
        '
        'chkRegistry
        '
        Me.chkRegistry.BackColor = System.Drawing.Color.White
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(8, 52)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(14, 18)
        Me.chkRegistry.TabIndex = 102
        '
        'lblUseRegistry1
        '
        Me.lblUseRegistry1.AutoSize = True
        Me.lblUseRegistry1.Location = New System.Drawing.Point(24, 54)
        Me.lblUseRegistry1.Name = "lblUseRegistry1"
        Me.lblUseRegistry1.Size = New System.Drawing.Size(111, 16)
        Me.lblUseRegistry1.TabIndex = 101
        Me.lblUseRegistry1.Text = "Use DevInfo Registry"
        '
        'btnDBBrowse
        '
        Me.btnDBBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDBBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnDBBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDBBrowse.Location = New System.Drawing.Point(722, 28)
        Me.btnDBBrowse.Name = "btnDBBrowse"
        Me.btnDBBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnDBBrowse.TabIndex = 35
        Me.btnDBBrowse.Text = "..."
        '
        'frmSelectTemplate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(752, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.ucDI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSelectTemplate"
        Me.Text = "DAD"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlSelectList.ResumeLayout(False)
        Me.pnlCombo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
