Partial Class frmDefault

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents btnSource As System.Windows.Forms.Button
    Friend WithEvents btnArea As System.Windows.Forms.Button
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblAreaId As System.Windows.Forms.Label
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents txtArea As System.Windows.Forms.TextBox
    Friend WithEvents txtAreaId As System.Windows.Forms.TextBox
    Friend WithEvents dlgfld As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectPath As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents ucDI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ucDI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlSelectedFile = New System.Windows.Forms.Panel
        Me.pnlSelectPath = New System.Windows.Forms.Panel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlSelectList = New System.Windows.Forms.Panel
        Me.btnTime = New System.Windows.Forms.Button
        Me.btnSource = New System.Windows.Forms.Button
        Me.btnArea = New System.Windows.Forms.Button
        Me.txtArea = New System.Windows.Forms.TextBox
        Me.txtAreaId = New System.Windows.Forms.TextBox
        Me.cmbSource = New System.Windows.Forms.ComboBox
        Me.cmbUnit = New System.Windows.Forms.ComboBox
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.lblUnit = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblArea = New System.Windows.Forms.Label
        Me.lblAreaId = New System.Windows.Forms.Label
        Me.dlgfld = New System.Windows.Forms.FolderBrowserDialog
        Me.pnlTop.SuspendLayout()
        Me.pnlSelectList.SuspendLayout()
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
        Me.pnlSelectedFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.ucDI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(752, 72)
        Me.pnlTop.TabIndex = 28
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
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 27)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(752, 44)
        Me.DI5_ToolBar1.TabIndex = 51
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
        Me.pnlSelectList.Controls.Add(Me.btnTime)
        Me.pnlSelectList.Controls.Add(Me.btnSource)
        Me.pnlSelectList.Controls.Add(Me.btnArea)
        Me.pnlSelectList.Controls.Add(Me.txtArea)
        Me.pnlSelectList.Controls.Add(Me.txtAreaId)
        Me.pnlSelectList.Controls.Add(Me.cmbSource)
        Me.pnlSelectList.Controls.Add(Me.cmbUnit)
        Me.pnlSelectList.Controls.Add(Me.txtTime)
        Me.pnlSelectList.Controls.Add(Me.lblUnit)
        Me.pnlSelectList.Controls.Add(Me.lblSource)
        Me.pnlSelectList.Controls.Add(Me.lblTime)
        Me.pnlSelectList.Controls.Add(Me.lblArea)
        Me.pnlSelectList.Controls.Add(Me.lblAreaId)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(752, 360)
        Me.pnlSelectList.TabIndex = 34
        '
        'btnTime
        '
        Me.btnTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTime.BackColor = System.Drawing.SystemColors.Control
        Me.btnTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTime.Location = New System.Drawing.Point(720, 82)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(25, 21)
        Me.btnTime.TabIndex = 7
        Me.btnTime.Text = "..."
        '
        'btnSource
        '
        Me.btnSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSource.BackColor = System.Drawing.SystemColors.Control
        Me.btnSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSource.Location = New System.Drawing.Point(720, 278)
        Me.btnSource.Name = "btnSource"
        Me.btnSource.Size = New System.Drawing.Size(25, 21)
        Me.btnSource.TabIndex = 5
        Me.btnSource.Text = "..."
        Me.btnSource.Visible = False
        '
        'btnArea
        '
        Me.btnArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArea.BackColor = System.Drawing.SystemColors.Control
        Me.btnArea.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnArea.Location = New System.Drawing.Point(720, 124)
        Me.btnArea.Name = "btnArea"
        Me.btnArea.Size = New System.Drawing.Size(25, 21)
        Me.btnArea.TabIndex = 9
        Me.btnArea.Text = "..."
        '
        'txtArea
        '
        Me.txtArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArea.Location = New System.Drawing.Point(16, 170)
        Me.txtArea.Name = "txtArea"
        Me.txtArea.Size = New System.Drawing.Size(696, 20)
        Me.txtArea.TabIndex = 8
        Me.txtArea.Text = ""
        '
        'txtAreaId
        '
        Me.txtAreaId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAreaId.Location = New System.Drawing.Point(16, 125)
        Me.txtAreaId.Name = "txtAreaId"
        Me.txtAreaId.Size = New System.Drawing.Size(696, 20)
        Me.txtAreaId.TabIndex = 10
        Me.txtAreaId.Text = ""
        '
        'cmbSource
        '
        Me.cmbSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Location = New System.Drawing.Point(16, 278)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(696, 21)
        Me.cmbSource.TabIndex = 4
        Me.cmbSource.Visible = False
        '
        'cmbUnit
        '
        Me.cmbUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Location = New System.Drawing.Point(16, 37)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(696, 21)
        Me.cmbUnit.TabIndex = 2
        '
        'txtTime
        '
        Me.txtTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTime.Location = New System.Drawing.Point(16, 83)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(696, 20)
        Me.txtTime.TabIndex = 6
        Me.txtTime.Text = ""
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(16, 15)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(24, 16)
        Me.lblUnit.TabIndex = 6
        Me.lblUnit.Text = "Unit"
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(16, 258)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(40, 16)
        Me.lblSource.TabIndex = 4
        Me.lblSource.Text = "Source"
        Me.lblSource.Visible = False
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(16, 64)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(29, 16)
        Me.lblTime.TabIndex = 3
        Me.lblTime.Text = "Time"
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(16, 154)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(28, 16)
        Me.lblArea.TabIndex = 2
        Me.lblArea.Text = "Area"
        '
        'lblAreaId
        '
        Me.lblAreaId.AutoSize = True
        Me.lblAreaId.Location = New System.Drawing.Point(16, 109)
        Me.lblAreaId.Name = "lblAreaId"
        Me.lblAreaId.Size = New System.Drawing.Size(42, 16)
        Me.lblAreaId.TabIndex = 1
        Me.lblAreaId.Text = "Area ID"
        '
        'frmDefault
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(752, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.ucDI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDefault"
        Me.Text = "SPSS"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlSelectList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
