Partial Class frmSelectDatabase
    Inherits RTLForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents DI5_DBConnectOnline1 As DI5_DBConnectOnline.DI5_DBConnectOnline
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents PnlSelectPath As RTLPanel
    Friend WithEvents btnopen As System.Windows.Forms.Button
    Friend WithEvents cmbFilePath As System.Windows.Forms.ComboBox
    Friend WithEvents PnlSelectedFile As RTLPanel
    Friend WithEvents DI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents Pnltopbarbottom As RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents tabDE As RTLTabControl
    Friend WithEvents tbPgOffline As RTLTabPage
    Friend WithEvents tbPgOnline As RTLTabPage
    Friend WithEvents pnlDEOnline As RTLPanel
    Friend WithEvents btnNew As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.PnlTop = New RTLPanel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.Pnltopbarbottom = New RTLPanel
        Me.PnlMain = New RTLPanel
        Me.PnlSelectedFile = New RTLPanel
        Me.DI5_SelectionList = New DI5_SelectionList.DI5_SelectionList
        Me.PnlSelectPath = New RTLPanel
        Me.btnopen = New System.Windows.Forms.Button
        Me.cmbFilePath = New System.Windows.Forms.ComboBox
        Me.tabDE = New RTLTabControl
        Me.tbPgOffline = New RTLTabPage
        Me.tbPgOnline = New RTLTabPage
        Me.pnlDEOnline = New RTLPanel
        Me.DI5_DBConnectOnline1 = New DI5_DBConnectOnline.DI5_DBConnectOnline
        Me.btnNew = New System.Windows.Forms.Button
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.PnlSelectedFile.SuspendLayout()
        Me.PnlSelectPath.SuspendLayout()
        Me.tabDE.SuspendLayout()
        Me.tbPgOffline.SuspendLayout()
        Me.tbPgOnline.SuspendLayout()
        Me.pnlDEOnline.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 432)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(664, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 9
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.ucDI5ToolBar)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(664, 72)
        Me.PnlTop.TabIndex = 28
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(664, 44)
        Me.ucDI5ToolBar.TabIndex = 52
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(664, 27)
        Me.uc_DI5_CaptionBar.TabIndex = 38
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(664, 1)
        Me.Pnltopbarbottom.TabIndex = 36
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Controls.Add(Me.PnlSelectedFile)
        Me.PnlMain.Controls.Add(Me.PnlSelectPath)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 0)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(656, 334)
        Me.PnlMain.TabIndex = 29
        '
        'PnlSelectedFile
        '
        Me.PnlSelectedFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PnlSelectedFile.Controls.Add(Me.DI5_SelectionList)
        Me.PnlSelectedFile.Location = New System.Drawing.Point(0, 40)
        Me.PnlSelectedFile.Name = "PnlSelectedFile"
        Me.PnlSelectedFile.Size = New System.Drawing.Size(656, 294)
        Me.PnlSelectedFile.TabIndex = 32
        '
        'DI5_SelectionList
        '
        Me.DI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList.Location = New System.Drawing.Point(0, 0)
        Me.DI5_SelectionList.Name = "DI5_SelectionList"
        Me.DI5_SelectionList.Size = New System.Drawing.Size(656, 294)
        Me.DI5_SelectionList.TabIndex = 33
        '
        'PnlSelectPath
        '
        Me.PnlSelectPath.Controls.Add(Me.btnopen)
        Me.PnlSelectPath.Controls.Add(Me.cmbFilePath)
        Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.PnlSelectPath.Name = "PnlSelectPath"
        Me.PnlSelectPath.Size = New System.Drawing.Size(656, 34)
        Me.PnlSelectPath.TabIndex = 31
        '
        'btnopen
        '
        Me.btnopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnopen.BackColor = System.Drawing.SystemColors.Control
        Me.btnopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnopen.Location = New System.Drawing.Point(626, 8)
        Me.btnopen.Name = "btnopen"
        Me.btnopen.Size = New System.Drawing.Size(25, 21)
        Me.btnopen.TabIndex = 31
        Me.btnopen.Text = "..."
        Me.btnopen.UseVisualStyleBackColor = False
        '
        'cmbFilePath
        '
        Me.cmbFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFilePath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilePath.Location = New System.Drawing.Point(12, 8)
        Me.cmbFilePath.Name = "cmbFilePath"
        Me.cmbFilePath.Size = New System.Drawing.Size(612, 21)
        Me.cmbFilePath.TabIndex = 30
        '
        'tabDE
        '
        Me.tabDE.Controls.Add(Me.tbPgOffline)
        Me.tabDE.Controls.Add(Me.tbPgOnline)
        Me.tabDE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDE.Location = New System.Drawing.Point(0, 72)
        Me.tabDE.Name = "tabDE"
        Me.tabDE.SelectedIndex = 0
        Me.tabDE.Size = New System.Drawing.Size(664, 360)
        Me.tabDE.TabIndex = 34
        '
        'tbPgOffline
        '
        Me.tbPgOffline.Controls.Add(Me.PnlMain)
        Me.tbPgOffline.Location = New System.Drawing.Point(4, 22)
        Me.tbPgOffline.Name = "tbPgOffline"
        Me.tbPgOffline.Size = New System.Drawing.Size(656, 334)
        Me.tbPgOffline.TabIndex = 0
        '
        'tbPgOnline
        '
        Me.tbPgOnline.Controls.Add(Me.pnlDEOnline)
        Me.tbPgOnline.Location = New System.Drawing.Point(4, 22)
        Me.tbPgOnline.Name = "tbPgOnline"
        Me.tbPgOnline.Size = New System.Drawing.Size(656, 334)
        Me.tbPgOnline.TabIndex = 1
        Me.tbPgOnline.Text = "TabPage1"
        '
        'pnlDEOnline
        '
        Me.pnlDEOnline.BackColor = System.Drawing.Color.White
        Me.pnlDEOnline.Controls.Add(Me.DI5_DBConnectOnline1)
        Me.pnlDEOnline.Controls.Add(Me.btnNew)
        Me.pnlDEOnline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDEOnline.Location = New System.Drawing.Point(0, 0)
        Me.pnlDEOnline.Name = "pnlDEOnline"
        Me.pnlDEOnline.Size = New System.Drawing.Size(656, 334)
        Me.pnlDEOnline.TabIndex = 25
        '
        'DI5_DBConnectOnline1
        '
        Me.DI5_DBConnectOnline1.CmbOnlineText = ""
        Me.DI5_DBConnectOnline1.DaAppPath = "C:\DevInfo\DevInfo 5.0 Data Admin"
        Me.DI5_DBConnectOnline1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_DBConnectOnline1.IsDxSQl_Module = False
        Me.DI5_DBConnectOnline1.Location = New System.Drawing.Point(0, 0)
        Me.DI5_DBConnectOnline1.lstOnlineText = "System.Windows.Forms.ListView+SelectedListViewItemCollection"
        Me.DI5_DBConnectOnline1.Name = "DI5_DBConnectOnline1"
        Me.DI5_DBConnectOnline1.Size = New System.Drawing.Size(656, 334)
        Me.DI5_DBConnectOnline1.TabIndex = 0
        '
        'btnNew
        '
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(656, 23)
        Me.btnNew.TabIndex = 1
        '
        'frmSelectDatabase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(664, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabDE)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDatabase"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.PnlSelectedFile.ResumeLayout(False)
        Me.PnlSelectPath.ResumeLayout(False)
        Me.tabDE.ResumeLayout(False)
        Me.tbPgOffline.ResumeLayout(False)
        Me.tbPgOnline.ResumeLayout(False)
        Me.pnlDEOnline.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
