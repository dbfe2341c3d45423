Partial Class frmSPT_Options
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
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents chkBx_SpDB As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Arealvl As System.Windows.Forms.Label
    Friend WithEvents cmbArealvl As System.Windows.Forms.ComboBox
    Friend WithEvents Bopen As System.Windows.Forms.Button
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_location As System.Windows.Forms.Label

    'Required method for Designer support - do not modify
    'the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New RTLPanel
        Me.lbl_location = New System.Windows.Forms.Label
        Me.Bopen = New System.Windows.Forms.Button
        Me.cmbFile = New System.Windows.Forms.ComboBox
        Me.cmbArealvl = New System.Windows.Forms.ComboBox
        Me.lbl_Arealvl = New System.Windows.Forms.Label
        Me.chkBx_SpDB = New System.Windows.Forms.CheckBox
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
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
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
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = CType("Label1", Object)
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = CType("", Object)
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
        Me.pnlMain.Controls.Add(Me.lbl_location)
        Me.pnlMain.Controls.Add(Me.Bopen)
        Me.pnlMain.Controls.Add(Me.cmbFile)
        Me.pnlMain.Controls.Add(Me.cmbArealvl)
        Me.pnlMain.Controls.Add(Me.lbl_Arealvl)
        Me.pnlMain.Controls.Add(Me.chkBx_SpDB)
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
        Me.lbl_location.Size = New System.Drawing.Size(38, 16)
        Me.lbl_location.TabIndex = 38
        Me.lbl_location.Text = "Label1"
        '
        'Bopen
        '
        Me.Bopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bopen.BackColor = System.Drawing.SystemColors.Control
        Me.Bopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Bopen.Location = New System.Drawing.Point(560, 31)
        Me.Bopen.Name = "Bopen"
        Me.Bopen.Size = New System.Drawing.Size(25, 21)
        Me.Bopen.TabIndex = 37
        Me.Bopen.Text = "..."
        '
        'cmbFile
        '
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.Location = New System.Drawing.Point(16, 31)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(536, 21)
        Me.cmbFile.TabIndex = 36
        '
        'cmbArealvl
        '
        Me.cmbArealvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbArealvl.Location = New System.Drawing.Point(104, 82)
        Me.cmbArealvl.Name = "cmbArealvl"
        Me.cmbArealvl.Size = New System.Drawing.Size(64, 21)
        Me.cmbArealvl.TabIndex = 3
        '
        'lbl_Arealvl
        '
        Me.lbl_Arealvl.AutoSize = True
        Me.lbl_Arealvl.Location = New System.Drawing.Point(16, 87)
        Me.lbl_Arealvl.Name = "lbl_Arealvl"
        Me.lbl_Arealvl.Size = New System.Drawing.Size(81, 16)
        Me.lbl_Arealvl.TabIndex = 2
        Me.lbl_Arealvl.Text = "#To Area Level"
        '
        'chkBx_SpDB
        '
        Me.chkBx_SpDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBx_SpDB.Checked = True
        Me.chkBx_SpDB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBx_SpDB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBx_SpDB.Location = New System.Drawing.Point(16, 61)
        Me.chkBx_SpDB.Name = "chkBx_SpDB"
        Me.chkBx_SpDB.Size = New System.Drawing.Size(568, 16)
        Me.chkBx_SpDB.TabIndex = 1
        Me.chkBx_SpDB.Text = "#Separate Database"
        '
        'frmSPT_Options
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSPT_Options"
        Me.Text = "frmSPT_Options"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
