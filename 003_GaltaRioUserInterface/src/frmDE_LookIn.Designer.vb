Partial Class frmDE_LookIn
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lstImportIUS As RTLListView
    Friend WithEvents ssPanelBottom As RTLPanel
    Friend WithEvents ssPanelTop As RTLPanel
    Friend WithEvents txtDBSelection As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents DB_Open_Dialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuLstRight As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCount As System.Windows.Forms.MenuItem
    Friend WithEvents mnuselectall As System.Windows.Forms.MenuItem
    Friend WithEvents unselectall As System.Windows.Forms.MenuItem
    Friend WithEvents lblImportFile As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents txtSearchIndicator As System.Windows.Forms.TextBox
    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDE_LookIn))
        Me.DB_Open_Dialog = New System.Windows.Forms.OpenFileDialog
        Me.txtDBSelection = New System.Windows.Forms.TextBox
        Me.btnImport = New System.Windows.Forms.Button
        Me.lstImportIUS = New RTLListView
        Me.mnuLstRight = New System.Windows.Forms.ContextMenu
        Me.mnuCount = New System.Windows.Forms.MenuItem
        Me.mnuselectall = New System.Windows.Forms.MenuItem
        Me.unselectall = New System.Windows.Forms.MenuItem
        Me.lblImportFile = New System.Windows.Forms.Label
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ssPanelBottom = New RTLPanel
        Me.ssPanelTop = New RTLPanel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.txtSearchIndicator = New System.Windows.Forms.TextBox
        Me.chkRegistry = New System.Windows.Forms.CheckBox
        Me.ssPanelBottom.SuspendLayout()
        Me.ssPanelTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDBSelection
        '
        Me.txtDBSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDBSelection.Location = New System.Drawing.Point(7, 23)
        Me.txtDBSelection.Name = "txtDBSelection"
        Me.txtDBSelection.Size = New System.Drawing.Size(433, 20)
        Me.txtDBSelection.TabIndex = 1
        Me.txtDBSelection.TabStop = False
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.Location = New System.Drawing.Point(445, 24)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
        Me.btnImport.TabIndex = 0
        Me.btnImport.Text = "..."
        '
        'lstImportIUS
        '
        Me.lstImportIUS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstImportIUS.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstImportIUS.ContextMenu = Me.mnuLstRight
        Me.lstImportIUS.Location = New System.Drawing.Point(8, 101)
        Me.lstImportIUS.Name = "lstImportIUS"
        Me.lstImportIUS.Size = New System.Drawing.Size(464, 349)
        Me.lstImportIUS.TabIndex = 2
        Me.lstImportIUS.UseCompatibleStateImageBehavior = False
        '
        'mnuLstRight
        '
        Me.mnuLstRight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCount, Me.mnuselectall, Me.unselectall})
        '
        'mnuCount
        '
        Me.mnuCount.Index = 0
        Me.mnuCount.Text = "Count"
        '
        'mnuselectall
        '
        Me.mnuselectall.Index = 1
        Me.mnuselectall.Text = "Select All"
        '
        'unselectall
        '
        Me.unselectall.Index = 2
        Me.unselectall.Text = "Select Highlighted"
        '
        'lblImportFile
        '
        Me.lblImportFile.AutoSize = True
        Me.lblImportFile.BackColor = System.Drawing.Color.Transparent
        Me.lblImportFile.Location = New System.Drawing.Point(6, 6)
        Me.lblImportFile.Name = "lblImportFile"
        Me.lblImportFile.Size = New System.Drawing.Size(46, 13)
        Me.lblImportFile.TabIndex = 8
        Me.lblImportFile.Text = "# Import"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSelectAll.Location = New System.Drawing.Point(8, 77)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(288, 18)
        Me.chkSelectAll.TabIndex = 9
        Me.chkSelectAll.Text = "# Select All"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(241, 25)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "OK"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(399, 25)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(73, 21)
        Me.cmdApply.TabIndex = 15
        Me.cmdApply.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(320, 25)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        '
        'ssPanelBottom
        '
        Me.ssPanelBottom.Controls.Add(Me.cmdOK)
        Me.ssPanelBottom.Controls.Add(Me.cmdApply)
        Me.ssPanelBottom.Controls.Add(Me.cmdCancel)
        Me.ssPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ssPanelBottom.Location = New System.Drawing.Point(0, 438)
        Me.ssPanelBottom.Name = "ssPanelBottom"
        Me.ssPanelBottom.Size = New System.Drawing.Size(480, 56)
        Me.ssPanelBottom.TabIndex = 16
        '
        'ssPanelTop
        '
        Me.ssPanelTop.Controls.Add(Me.PictureBox1)
        Me.ssPanelTop.Controls.Add(Me.btnIUS)
        Me.ssPanelTop.Controls.Add(Me.txtSearchIndicator)
        Me.ssPanelTop.Controls.Add(Me.btnImport)
        Me.ssPanelTop.Controls.Add(Me.lblImportFile)
        Me.ssPanelTop.Controls.Add(Me.txtDBSelection)
        Me.ssPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ssPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.ssPanelTop.Name = "ssPanelTop"
        Me.ssPanelTop.Size = New System.Drawing.Size(480, 72)
        Me.ssPanelTop.TabIndex = 17
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(76, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 45
        Me.PictureBox1.TabStop = False
        '
        'btnIUS
        '
        Me.btnIUS.BackColor = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnIUS.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnIUS.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnIUS.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIUS.Enabled = False
        Me.btnIUS.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIUS.Image = CType(resources.GetObject("btnIUS.Image"), System.Drawing.Image)
        Me.btnIUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIUS.Location = New System.Drawing.Point(7, 47)
        Me.btnIUS.Name = "btnIUS"
        Me.btnIUS.Size = New System.Drawing.Size(57, 20)
        Me.btnIUS.TabIndex = 44
        Me.btnIUS.Tag = "IND"
        '
        'txtSearchIndicator
        '
        Me.txtSearchIndicator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearchIndicator.Location = New System.Drawing.Point(108, 46)
        Me.txtSearchIndicator.Name = "txtSearchIndicator"
        Me.txtSearchIndicator.Size = New System.Drawing.Size(366, 20)
        Me.txtSearchIndicator.TabIndex = 43
        '
        'chkRegistry
        '
        Me.chkRegistry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(160, 76)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(256, 18)
        Me.chkRegistry.TabIndex = 21
        Me.chkRegistry.Text = "# Use Registry"
        Me.chkRegistry.Visible = False
        '
        'frmDE_LookIn
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkRegistry)
        Me.Controls.Add(Me.lstImportIUS)
        Me.Controls.Add(Me.ssPanelTop)
        Me.Controls.Add(Me.ssPanelBottom)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(251, 151)
        Me.Name = "frmDE_LookIn"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import"
        Me.ssPanelBottom.ResumeLayout(False)
        Me.ssPanelTop.ResumeLayout(False)
        Me.ssPanelTop.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
