Partial Class Frm_DX_SelectXML
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents DI5_SelectionList1 As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents dlgfldOpen As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnopen As System.Windows.Forms.Button
    Friend WithEvents pnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectPath As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnltopbarbottom As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectList As System.Windows.Forms.Panel
    Friend WithEvents pnlCombo As System.Windows.Forms.Panel
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox


#End Region

#Region " STANDARD CODE "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_DX_SelectXML))
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlSelectedFile = New System.Windows.Forms.Panel
        Me.pnlSelectPath = New System.Windows.Forms.Panel
        Me.btnopen = New System.Windows.Forms.Button
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnltopbarbottom = New System.Windows.Forms.Panel
        Me.pnlSelectList = New System.Windows.Forms.Panel
        Me.DI5_SelectionList1 = New DI5_SelectionList.DI5_SelectionList
        Me.pnlCombo = New System.Windows.Forms.Panel
        Me.dlgfldOpen = New System.Windows.Forms.FolderBrowserDialog
        Me.cmbFile = New System.Windows.Forms.ComboBox
        Me.pnlTop.SuspendLayout()
        Me.pnlSelectList.SuspendLayout()
        Me.pnlCombo.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 9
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
        'btnopen
        '
        Me.btnopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnopen.BackColor = System.Drawing.SystemColors.Control
        Me.btnopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnopen.Location = New System.Drawing.Point(557, 9)
        Me.btnopen.Name = "btnopen"
        Me.btnopen.Size = New System.Drawing.Size(25, 21)
        Me.btnopen.TabIndex = 35
        Me.btnopen.Text = "..."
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
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnltopbarbottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(592, 44)
        Me.DI5_ToolBar1.TabIndex = 52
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(592, 27)
        Me.uc_DI5_CaptionBar.TabIndex = 38
        '
        'pnltopbarbottom
        '
        Me.pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
        Me.pnltopbarbottom.Name = "pnltopbarbottom"
        Me.pnltopbarbottom.Size = New System.Drawing.Size(592, 1)
        Me.pnltopbarbottom.TabIndex = 36
        '
        'pnlSelectList
        '
        Me.pnlSelectList.Controls.Add(Me.DI5_SelectionList1)
        Me.pnlSelectList.Controls.Add(Me.pnlCombo)
        Me.pnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelectList.Location = New System.Drawing.Point(0, 72)
        Me.pnlSelectList.Name = "pnlSelectList"
        Me.pnlSelectList.Size = New System.Drawing.Size(592, 400)
        Me.pnlSelectList.TabIndex = 34
        '
        'DI5_SelectionList1
        '
        Me.DI5_SelectionList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList1.Location = New System.Drawing.Point(0, 40)
        Me.DI5_SelectionList1.Name = "DI5_SelectionList1"
        Me.DI5_SelectionList1.Size = New System.Drawing.Size(592, 360)
        Me.DI5_SelectionList1.TabIndex = 34
        '
        'pnlCombo
        '
        Me.pnlCombo.Controls.Add(Me.cmbFile)
        Me.pnlCombo.Controls.Add(Me.btnopen)
        Me.pnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.pnlCombo.Name = "pnlCombo"
        Me.pnlCombo.Size = New System.Drawing.Size(592, 40)
        Me.pnlCombo.TabIndex = 35
        '
        'cmbFile
        '
        Me.cmbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFile.Location = New System.Drawing.Point(9, 10)
        Me.cmbFile.Name = "cmbFile"
        Me.cmbFile.Size = New System.Drawing.Size(544, 21)
        Me.cmbFile.TabIndex = 42
        '
        'Frm_DX_SelectXML
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSelectList)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_DX_SelectXML"
        Me.Text = "DX PDA Import"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlSelectList.ResumeLayout(False)
        Me.pnlCombo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
