<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnlMain = New DX_NORREDEX_3W.RTLPanel
        Me.chkUnit = New System.Windows.Forms.CheckBox
        Me.lvMapping = New System.Windows.Forms.ListView
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDatabase = New System.Windows.Forms.TextBox
        Me.btnDelete = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnNew = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.cmbOnlineDB = New System.Windows.Forms.ComboBox
        Me.uc_NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.lbl3WConnection = New System.Windows.Forms.Label
        Me.lblDatabaseName = New System.Windows.Forms.Label
        Me.uc_ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.uc_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMain.Controls.Add(Me.chkUnit)
        Me.pnlMain.Controls.Add(Me.lvMapping)
        Me.pnlMain.Controls.Add(Me.btnBrowse)
        Me.pnlMain.Controls.Add(Me.txtDatabase)
        Me.pnlMain.Controls.Add(Me.btnDelete)
        Me.pnlMain.Controls.Add(Me.btnNew)
        Me.pnlMain.Controls.Add(Me.cmbOnlineDB)
        Me.pnlMain.Controls.Add(Me.uc_NavigationBar)
        Me.pnlMain.Controls.Add(Me.lbl3WConnection)
        Me.pnlMain.Controls.Add(Me.lblDatabaseName)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 64)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(713, 398)
        Me.pnlMain.TabIndex = 3
        '
        'chkUnit
        '
        Me.chkUnit.AutoSize = True
        Me.chkUnit.Location = New System.Drawing.Point(12, 89)
        Me.chkUnit.Name = "chkUnit"
        Me.chkUnit.Size = New System.Drawing.Size(324, 17)
        Me.chkUnit.TabIndex = 50
        Me.chkUnit.Text = "Include '1 = Where'  as Unit to depict project locations on maps"
        Me.chkUnit.UseVisualStyleBackColor = True
        '
        'lvMapping
        '
        Me.lvMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvMapping.Location = New System.Drawing.Point(10, 108)
        Me.lvMapping.Name = "lvMapping"
        Me.lvMapping.Size = New System.Drawing.Size(689, 246)
        Me.lvMapping.TabIndex = 49
        Me.lvMapping.UseCompatibleStateImageBehavior = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(650, 62)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 21)
        Me.btnBrowse.TabIndex = 48
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDatabase
        '
        Me.txtDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabase.Location = New System.Drawing.Point(10, 63)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(634, 20)
        Me.txtDatabase.TabIndex = 47
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.Color.Transparent
        Me.btnDelete.BackColor1 = System.Drawing.Color.Transparent
        Me.btnDelete.BackColor2 = System.Drawing.Color.Transparent
        Me.btnDelete.BorderHover = True
        Me.btnDelete.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnDelete.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnDelete.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnDelete.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnDelete.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnDelete.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDelete.Location = New System.Drawing.Point(679, 20)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(20, 20)
        Me.btnDelete.TabIndex = 45
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.BackColor = System.Drawing.Color.Transparent
        Me.btnNew.BackColor1 = System.Drawing.Color.Transparent
        Me.btnNew.BackColor2 = System.Drawing.Color.Transparent
        Me.btnNew.BorderHover = True
        Me.btnNew.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnNew.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnNew.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnNew.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnNew.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNew.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnNew.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNew.Location = New System.Drawing.Point(650, 20)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(20, 20)
        Me.btnNew.TabIndex = 44
        '
        'cmbOnlineDB
        '
        Me.cmbOnlineDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOnlineDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnlineDB.DropDownWidth = 620
        Me.cmbOnlineDB.ItemHeight = 13
        Me.cmbOnlineDB.Location = New System.Drawing.Point(10, 20)
        Me.cmbOnlineDB.Name = "cmbOnlineDB"
        Me.cmbOnlineDB.Size = New System.Drawing.Size(634, 21)
        Me.cmbOnlineDB.TabIndex = 43
        '
        'uc_NavigationBar
        '
        Me.uc_NavigationBar.diprop_BackText = "Back"
        Me.uc_NavigationBar.diprop_ButtonWidthMin = 64
        Me.uc_NavigationBar.diprop_CancelText = "Cancel"
        Me.uc_NavigationBar.diprop_FinishText = "Finish"
        Me.uc_NavigationBar.diprop_GotoText = "Goto"
        Me.uc_NavigationBar.diprop_NextText = "Next"
        Me.uc_NavigationBar.diprop_RTL = False
        Me.uc_NavigationBar.diprop_SelectedItem = Nothing
        Me.uc_NavigationBar.diprop_SetForms = Nothing
        Me.uc_NavigationBar.diprop_ShowtoolTip = True
        Me.uc_NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_NavigationBar.Location = New System.Drawing.Point(0, 349)
        Me.uc_NavigationBar.Name = "uc_NavigationBar"
        Me.uc_NavigationBar.Size = New System.Drawing.Size(709, 45)
        Me.uc_NavigationBar.TabIndex = 6
        '
        'lbl3WConnection
        '
        Me.lbl3WConnection.AutoSize = True
        Me.lbl3WConnection.Location = New System.Drawing.Point(9, 4)
        Me.lbl3WConnection.Name = "lbl3WConnection"
        Me.lbl3WConnection.Size = New System.Drawing.Size(81, 13)
        Me.lbl3WConnection.TabIndex = 46
        Me.lbl3WConnection.Text = "3W Connection"
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.Location = New System.Drawing.Point(9, 47)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(125, 13)
        Me.lblDatabaseName.TabIndex = 46
        Me.lblDatabaseName.Text = "DevInfo Database Name"
        '
        'uc_ToolBar
        '
        Me.uc_ToolBar.diprop_BackColor = System.Drawing.Color.White
        Me.uc_ToolBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
        Me.uc_ToolBar.diprop_BigToolBar = True
        Me.uc_ToolBar.diprop_HorizontalSpacing = 12
        Me.uc_ToolBar.diprop_RTL = False
        Me.uc_ToolBar.diprop_SearchValue = ""
        Me.uc_ToolBar.diprop_ShowToolTips = True
        Me.uc_ToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_ToolBar.Location = New System.Drawing.Point(0, 32)
        Me.uc_ToolBar.Name = "uc_ToolBar"
        Me.uc_ToolBar.Size = New System.Drawing.Size(713, 32)
        Me.uc_ToolBar.TabIndex = 1
        '
        'uc_CaptionBar
        '
        Me.uc_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_CaptionBar.diprop_CaptionLeft = "Step 1 - Select 3W Database"
        Me.uc_CaptionBar.diprop_CaptionRight = ""
        Me.uc_CaptionBar.diprop_RTL = False
        Me.uc_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_CaptionBar.Name = "uc_CaptionBar"
        Me.uc_CaptionBar.Size = New System.Drawing.Size(713, 32)
        Me.uc_CaptionBar.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(713, 462)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_ToolBar)
        Me.Controls.Add(Me.uc_CaptionBar)
        Me.Name = "frmMain"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uc_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlMain As DX_NORREDEX_3W.RTLPanel
    Friend WithEvents uc_NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents btnDelete As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnNew As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents cmbOnlineDB As System.Windows.Forms.ComboBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabaseName As System.Windows.Forms.Label
    Friend WithEvents lbl3WConnection As System.Windows.Forms.Label
    Friend WithEvents lvMapping As System.Windows.Forms.ListView
    Friend WithEvents chkUnit As System.Windows.Forms.CheckBox


End Class
