<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDE_UM_Manage
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PnlTop As System.Windows.Forms.Panel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents Pnltopbarbottom As System.Windows.Forms.Panel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlDEOnline As RTLPanel
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents PnlSelectedFile As System.Windows.Forms.Panel
    Friend WithEvents PnlSelectPath As System.Windows.Forms.Panel
    Friend WithEvents UltraGridUsers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblDBName As System.Windows.Forms.Label
    Friend WithEvents cmbDatabaseName As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlTop = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.Pnltopbarbottom = New System.Windows.Forms.Panel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlDEOnline = New RTLPanel
        Me.cmbDatabaseName = New System.Windows.Forms.ComboBox
        Me.lblDatabase = New System.Windows.Forms.Label
        Me.lblDBName = New System.Windows.Forms.Label
        Me.UltraGridUsers = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.PnlMain = New System.Windows.Forms.Panel
        Me.PnlSelectedFile = New System.Windows.Forms.Panel
        Me.PnlSelectPath = New System.Windows.Forms.Panel
        Me.PnlTop.SuspendLayout()
        Me.pnlDEOnline.SuspendLayout()
        CType(Me.UltraGridUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(656, 72)
        Me.PnlTop.TabIndex = 32
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 27)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(656, 44)
        Me.DI5_ToolBar1.TabIndex = 39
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(656, 27)
        Me.uc_DI5_CaptionBar.TabIndex = 38
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(656, 1)
        Me.Pnltopbarbottom.TabIndex = 36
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 398)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(656, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 30
        '
        'pnlDEOnline
        '
        Me.pnlDEOnline.Controls.Add(Me.cmbDatabaseName)
        Me.pnlDEOnline.Controls.Add(Me.lblDatabase)
        Me.pnlDEOnline.Controls.Add(Me.lblDBName)
        Me.pnlDEOnline.Controls.Add(Me.UltraGridUsers)
        Me.pnlDEOnline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDEOnline.Location = New System.Drawing.Point(0, 72)
        Me.pnlDEOnline.Name = "pnlDEOnline"
        Me.pnlDEOnline.Size = New System.Drawing.Size(656, 374)
        Me.pnlDEOnline.TabIndex = 31
        '
        'cmbDatabaseName
        '
        Me.cmbDatabaseName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseName.FormattingEnabled = True
        Me.cmbDatabaseName.Location = New System.Drawing.Point(19, 24)
        Me.cmbDatabaseName.Name = "cmbDatabaseName"
        Me.cmbDatabaseName.Size = New System.Drawing.Size(250, 21)
        Me.cmbDatabaseName.TabIndex = 47
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.Location = New System.Drawing.Point(16, 8)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(70, 17)
        Me.lblDatabase.TabIndex = 46
        Me.lblDatabase.Text = "DBName"
        '
        'lblDBName
        '
        Me.lblDBName.AutoSize = True
        Me.lblDBName.Location = New System.Drawing.Point(16, 24)
        Me.lblDBName.Name = "lblDBName"
        Me.lblDBName.Size = New System.Drawing.Size(50, 13)
        Me.lblDBName.TabIndex = 45
        Me.lblDBName.Text = "DBName"
        Me.lblDBName.Visible = False
        '
        'UltraGridUsers
        '
        Me.UltraGridUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGridUsers.DisplayLayout.GroupByBox.Hidden = True
        Me.UltraGridUsers.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGridUsers.DisplayLayout.MaxRowScrollRegions = 1
        Me.UltraGridUsers.DisplayLayout.Override.CellPadding = 0
        Me.UltraGridUsers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGridUsers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGridUsers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGridUsers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGridUsers.Location = New System.Drawing.Point(16, 58)
        Me.UltraGridUsers.Name = "UltraGridUsers"
        Me.UltraGridUsers.Size = New System.Drawing.Size(624, 254)
        Me.UltraGridUsers.TabIndex = 44
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.PnlSelectedFile)
        Me.PnlMain.Controls.Add(Me.PnlSelectPath)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(656, 374)
        Me.PnlMain.TabIndex = 33
        '
        'PnlSelectedFile
        '
        Me.PnlSelectedFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlSelectedFile.Location = New System.Drawing.Point(0, 40)
        Me.PnlSelectedFile.Name = "PnlSelectedFile"
        Me.PnlSelectedFile.Size = New System.Drawing.Size(656, 334)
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
        'frmDE_UM_Manage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(656, 446)
        Me.ControlBox = False
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlDEOnline)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDE_UM_Manage"
        Me.Text = "frmDE_UM_Manage"
        Me.PnlTop.ResumeLayout(False)
        Me.pnlDEOnline.ResumeLayout(False)
        Me.pnlDEOnline.PerformLayout()
        CType(Me.UltraGridUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
