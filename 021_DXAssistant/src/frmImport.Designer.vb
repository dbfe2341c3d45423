Partial Class frmImport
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

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents txtSearchIndicator As System.Windows.Forms.TextBox
    Friend WithEvents lblUseRegistry As System.Windows.Forms.Label
    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents lstImportIUS As RTLListView
    Friend WithEvents ssPanelBottom As RTLPanel
    Friend WithEvents ssPanelTop As RTLPanel
    Friend WithEvents txtDBSelection As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents DB_Open_Dialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblImportFile As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
        Me.DB_Open_Dialog = New System.Windows.Forms.OpenFileDialog
        Me.txtDBSelection = New System.Windows.Forms.TextBox
        Me.btnImport = New System.Windows.Forms.Button
        Me.lstImportIUS = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.lblImportFile = New System.Windows.Forms.Label
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ssPanelBottom = New DX_Assistant.RTLPanel
        Me.ssPanelTop = New DX_Assistant.RTLPanel
        Me.lblUseRegistry = New System.Windows.Forms.Label
        Me.chkRegistry = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.txtSearchIndicator = New System.Windows.Forms.TextBox
        Me.ssPanelBottom.SuspendLayout()
        Me.ssPanelTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDBSelection
        '
        Me.txtDBSelection.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right
        Me.txtDBSelection.Location = New System.Drawing.Point(7, 23)
        Me.txtDBSelection.Name = "txtDBSelection"
        Me.txtDBSelection.Size = New System.Drawing.Size(433, 20)
        Me.txtDBSelection.TabIndex = 1
        Me.txtDBSelection.TabStop = False
        '
        'btnImport
        '
        Me.btnImport.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.Location = New System.Drawing.Point(447, 23)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnImport.Size = New System.Drawing.Size(25, 21)
        Me.btnImport.TabIndex = 0
        Me.btnImport.Text = "..."
        '
        'lstImportIUS
        '
        Me.lstImportIUS.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)
        Me.lstImportIUS.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstImportIUS.FullRowSelect = True
        Me.lstImportIUS.HideSelection = False
        Me.lstImportIUS.Location = New System.Drawing.Point(8, 126)
        Me.lstImportIUS.Name = "lstImportIUS"
        Me.lstImportIUS.Size = New System.Drawing.Size(464, 324)
        Me.lstImportIUS.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstImportIUS.TabIndex = 2
        Me.lstImportIUS.UseCompatibleStateImageBehavior = False
        Me.lstImportIUS.View = System.Windows.Forms.View.Details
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
        Me.chkSelectAll.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)
        Me.chkSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSelectAll.Location = New System.Drawing.Point(7, 102)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(288, 18)
        Me.chkSelectAll.TabIndex = 9
        Me.chkSelectAll.Text = "# Select All"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(241, 7)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "OK"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(399, 7)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(73, 21)
        Me.cmdApply.TabIndex = 15
        Me.cmdApply.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(320, 7)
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
        Me.ssPanelBottom.Location = New System.Drawing.Point(0, 456)
        Me.ssPanelBottom.Name = "ssPanelBottom"
        Me.ssPanelBottom.Size = New System.Drawing.Size(480, 38)
        Me.ssPanelBottom.TabIndex = 16
        '
        'ssPanelTop
        '
        Me.ssPanelTop.Controls.Add(Me.lblUseRegistry)
        Me.ssPanelTop.Controls.Add(Me.chkRegistry)
        Me.ssPanelTop.Controls.Add(Me.PictureBox1)
        Me.ssPanelTop.Controls.Add(Me.btnIUS)
        Me.ssPanelTop.Controls.Add(Me.txtSearchIndicator)
        Me.ssPanelTop.Controls.Add(Me.btnImport)
        Me.ssPanelTop.Controls.Add(Me.lblImportFile)
        Me.ssPanelTop.Controls.Add(Me.txtDBSelection)
        Me.ssPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ssPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.ssPanelTop.Name = "ssPanelTop"
        Me.ssPanelTop.Size = New System.Drawing.Size(480, 96)
        Me.ssPanelTop.TabIndex = 17
        '
        'lblUseRegistry
        '
        Me.lblUseRegistry.AutoSize = True
        Me.lblUseRegistry.Enabled = False
        Me.lblUseRegistry.Location = New System.Drawing.Point(29, 73)
        Me.lblUseRegistry.Name = "lblUseRegistry"
        Me.lblUseRegistry.Size = New System.Drawing.Size(77, 13)
        Me.lblUseRegistry.TabIndex = 50
        Me.lblUseRegistry.Text = "# Use Registry"
        '
        'chkRegistry
        '
        Me.chkRegistry.Enabled = False
        Me.chkRegistry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRegistry.Location = New System.Drawing.Point(9, 71)
        Me.chkRegistry.Name = "chkRegistry"
        Me.chkRegistry.Size = New System.Drawing.Size(14, 18)
        Me.chkRegistry.TabIndex = 49
        '
        'PictureBox1
        '
        Me.PictureBox1.Enabled = False
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(76, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 48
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
        Me.btnIUS.TabIndex = 47
        Me.btnIUS.Tag = "IND"
        '
        'txtSearchIndicator
        '
        Me.txtSearchIndicator.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtSearchIndicator.Enabled = False
        Me.txtSearchIndicator.Location = New System.Drawing.Point(108, 46)
        Me.txtSearchIndicator.Name = "txtSearchIndicator"
        Me.txtSearchIndicator.Size = New System.Drawing.Size(366, 20)
        Me.txtSearchIndicator.TabIndex = 46
        '
        'frmImport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstImportIUS)
        Me.Controls.Add(Me.ssPanelTop)
        Me.Controls.Add(Me.ssPanelBottom)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(251, 151)
        Me.Name = "frmImport"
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
