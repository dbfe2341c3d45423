Partial Class frmIMP_SelectDataBase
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

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlSelectedFile As RTLPanel
    Friend WithEvents PnlSelectPath As RTLPanel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents PnlTop As RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents Pnltopbarbottom As RTLPanel
    Friend WithEvents PnlSelectList As RTLPanel
    Friend WithEvents DI5_SelectionList1 As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents Bopen As System.Windows.Forms.Button
    Friend WithEvents cmbFile As System.Windows.Forms.ComboBox
    Friend WithEvents PCombo As RTLPanel
    Friend WithEvents RdDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents Rdtemplate As System.Windows.Forms.RadioButton
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
      Me.PnlSelectedFile = New RTLPanel
      Me.PnlSelectPath = New RTLPanel
      Me.Bopen = New System.Windows.Forms.Button
      Me.cmbFile = New System.Windows.Forms.ComboBox
      Me.PnlMain = New RTLPanel
      Me.PnlTop = New RTLPanel
      Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
      Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
      Me.Pnltopbarbottom = New RTLPanel
      Me.PnlSelectList = New RTLPanel
      Me.DI5_SelectionList1 = New DI5_SelectionList.DI5_SelectionList
      Me.PCombo = New RTLPanel
      Me.RdDatabase = New System.Windows.Forms.RadioButton
      Me.Rdtemplate = New System.Windows.Forms.RadioButton
      Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
      Me.PnlTop.SuspendLayout()
      Me.PnlSelectList.SuspendLayout()
      Me.PCombo.SuspendLayout()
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
      Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(752, 48)
      Me.uc_DI5_NavigationBar1.TabIndex = 9
      '
      'PnlSelectedFile
      '
      Me.PnlSelectedFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.PnlSelectedFile.Location = New System.Drawing.Point(0, 40)
      Me.PnlSelectedFile.Name = "PnlSelectedFile"
      Me.PnlSelectedFile.Size = New System.Drawing.Size(656, 294)
      Me.PnlSelectedFile.TabIndex = 32
      '
      'PnlSelectPath
      '
      Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
      Me.PnlSelectPath.Location = New System.Drawing.Point(0, 0)
      Me.PnlSelectPath.Name = "PnlSelectPath"
      Me.PnlSelectPath.Size = New System.Drawing.Size(656, 32)
      Me.PnlSelectPath.TabIndex = 31
      '
      'Bopen
      '
      Me.Bopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.Bopen.BackColor = System.Drawing.SystemColors.Control
      Me.Bopen.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.Bopen.Location = New System.Drawing.Point(720, 35)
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
      Me.cmbFile.Location = New System.Drawing.Point(4, 35)
      Me.cmbFile.Name = "cmbFile"
      Me.cmbFile.Size = New System.Drawing.Size(712, 21)
      Me.cmbFile.TabIndex = 34
      '
      'PnlMain
      '
      Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
      Me.PnlMain.Location = New System.Drawing.Point(0, 0)
      Me.PnlMain.Name = "PnlMain"
      Me.PnlMain.Size = New System.Drawing.Size(656, 334)
      Me.PnlMain.TabIndex = 29
      '
      'PnlTop
      '
      Me.PnlTop.BackColor = System.Drawing.Color.White
      Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
      Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
      Me.PnlTop.Controls.Add(Me.Pnltopbarbottom)
      Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
      Me.PnlTop.Location = New System.Drawing.Point(0, 0)
      Me.PnlTop.Name = "PnlTop"
      Me.PnlTop.Size = New System.Drawing.Size(752, 72)
      Me.PnlTop.TabIndex = 28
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
      'uc_DI5_CaptionBar
      '
      Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
      Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
      Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
      Me.uc_DI5_CaptionBar.diprop_RTL = False
      Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
      Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
      Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
      Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(752, 27)
      Me.uc_DI5_CaptionBar.TabIndex = 38
      '
      'Pnltopbarbottom
      '
      Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
      Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
      Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
      Me.Pnltopbarbottom.Size = New System.Drawing.Size(752, 1)
      Me.Pnltopbarbottom.TabIndex = 36
      '
      'PnlSelectList
      '
      Me.PnlSelectList.Controls.Add(Me.DI5_SelectionList1)
      Me.PnlSelectList.Controls.Add(Me.PCombo)
      Me.PnlSelectList.Dock = System.Windows.Forms.DockStyle.Fill
      Me.PnlSelectList.Location = New System.Drawing.Point(0, 72)
      Me.PnlSelectList.Name = "PnlSelectList"
      Me.PnlSelectList.Size = New System.Drawing.Size(752, 360)
      Me.PnlSelectList.TabIndex = 34
      '
      'DI5_SelectionList1
      '
      Me.DI5_SelectionList1.Dock = System.Windows.Forms.DockStyle.Fill
      Me.DI5_SelectionList1.Location = New System.Drawing.Point(0, 68)
      Me.DI5_SelectionList1.Name = "DI5_SelectionList1"
      Me.DI5_SelectionList1.Size = New System.Drawing.Size(752, 292)
      Me.DI5_SelectionList1.TabIndex = 34
      '
      'PCombo
      '
      Me.PCombo.Controls.Add(Me.RdDatabase)
      Me.PCombo.Controls.Add(Me.Rdtemplate)
      Me.PCombo.Controls.Add(Me.Bopen)
      Me.PCombo.Controls.Add(Me.cmbFile)
      Me.PCombo.Dock = System.Windows.Forms.DockStyle.Top
      Me.PCombo.Location = New System.Drawing.Point(0, 0)
      Me.PCombo.Name = "PCombo"
      Me.PCombo.Size = New System.Drawing.Size(752, 68)
      Me.PCombo.TabIndex = 35
      '
      'RdDatabase
      '
      Me.RdDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.RdDatabase.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.RdDatabase.Location = New System.Drawing.Point(176, 8)
      Me.RdDatabase.Name = "RdDatabase"
      Me.RdDatabase.Size = New System.Drawing.Size(568, 16)
      Me.RdDatabase.TabIndex = 37
      Me.RdDatabase.Text = "Database"
      '
      'Rdtemplate
      '
      Me.Rdtemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.Rdtemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.Rdtemplate.Location = New System.Drawing.Point(24, 8)
      Me.Rdtemplate.Name = "Rdtemplate"
      Me.Rdtemplate.Size = New System.Drawing.Size(712, 16)
      Me.Rdtemplate.TabIndex = 36
      Me.Rdtemplate.Text = "Template"
      '
      'frmIMP_SelectDataBase
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.BackColor = System.Drawing.Color.White
      Me.ClientSize = New System.Drawing.Size(752, 480)
      Me.ControlBox = False
      Me.Controls.Add(Me.PnlSelectList)
      Me.Controls.Add(Me.PnlTop)
      Me.Controls.Add(Me.uc_DI5_NavigationBar1)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.Name = "frmIMP_SelectDataBase"
      Me.Text = "frmDE_Select"
      Me.PnlTop.ResumeLayout(False)
      Me.PnlSelectList.ResumeLayout(False)
      Me.PCombo.ResumeLayout(False)
      Me.ResumeLayout(False)

    End Sub

End Class
