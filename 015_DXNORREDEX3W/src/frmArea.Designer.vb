<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArea
    Inherits System.Windows.Forms.Form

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
        Me.pnlMain = New DX_NORREDEX_3W.RTLPanel
        Me.dgvAreaMap = New System.Windows.Forms.DataGridView
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.cmbMapFolder = New System.Windows.Forms.ComboBox
        Me.uc_NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.uc_ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.uc_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.lblMapFolder = New System.Windows.Forms.Label
        Me.pnlMain.SuspendLayout()
        CType(Me.dgvAreaMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMain.Controls.Add(Me.lblMapFolder)
        Me.pnlMain.Controls.Add(Me.dgvAreaMap)
        Me.pnlMain.Controls.Add(Me.btnBrowse)
        Me.pnlMain.Controls.Add(Me.cmbMapFolder)
        Me.pnlMain.Controls.Add(Me.uc_NavigationBar)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 64)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(703, 380)
        Me.pnlMain.TabIndex = 6
        '
        'dgvAreaMap
        '
        Me.dgvAreaMap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAreaMap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAreaMap.Location = New System.Drawing.Point(10, 57)
        Me.dgvAreaMap.Name = "dgvAreaMap"
        Me.dgvAreaMap.Size = New System.Drawing.Size(679, 273)
        Me.dgvAreaMap.TabIndex = 46
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(665, 30)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 21)
        Me.btnBrowse.TabIndex = 45
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'cmbMapFolder
        '
        Me.cmbMapFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMapFolder.DropDownWidth = 620
        Me.cmbMapFolder.ItemHeight = 13
        Me.cmbMapFolder.Location = New System.Drawing.Point(10, 30)
        Me.cmbMapFolder.Name = "cmbMapFolder"
        Me.cmbMapFolder.Size = New System.Drawing.Size(649, 21)
        Me.cmbMapFolder.TabIndex = 44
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
        Me.uc_NavigationBar.Location = New System.Drawing.Point(0, 331)
        Me.uc_NavigationBar.Name = "uc_NavigationBar"
        Me.uc_NavigationBar.Size = New System.Drawing.Size(699, 45)
        Me.uc_NavigationBar.TabIndex = 6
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
        Me.uc_ToolBar.Size = New System.Drawing.Size(703, 32)
        Me.uc_ToolBar.TabIndex = 5
        '
        'uc_CaptionBar
        '
        Me.uc_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_CaptionBar.diprop_CaptionLeft = "Step 2 - Associate Map"
        Me.uc_CaptionBar.diprop_CaptionRight = ""
        Me.uc_CaptionBar.diprop_RTL = False
        Me.uc_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_CaptionBar.Name = "uc_CaptionBar"
        Me.uc_CaptionBar.Size = New System.Drawing.Size(703, 32)
        Me.uc_CaptionBar.TabIndex = 4
        '
        'lblMapFolder
        '
        Me.lblMapFolder.AutoSize = True
        Me.lblMapFolder.Location = New System.Drawing.Point(8, 13)
        Me.lblMapFolder.Name = "lblMapFolder"
        Me.lblMapFolder.Size = New System.Drawing.Size(60, 13)
        Me.lblMapFolder.TabIndex = 47
        Me.lblMapFolder.Text = "Map Folder"
        '
        'frmArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(703, 444)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_ToolBar)
        Me.Controls.Add(Me.uc_CaptionBar)
        Me.Name = "frmArea"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.dgvAreaMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As DX_NORREDEX_3W.RTLPanel
    Friend WithEvents uc_NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents uc_ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents cmbMapFolder As System.Windows.Forms.ComboBox
    Friend WithEvents dgvAreaMap As System.Windows.Forms.DataGridView
    Friend WithEvents lblMapFolder As System.Windows.Forms.Label
End Class
