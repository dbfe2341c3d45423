<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MNU = New System.Windows.Forms.MenuStrip
        Me.MNUFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUExit = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.stbar = New System.Windows.Forms.StatusStrip
        Me.prgTables = New System.Windows.Forms.ToolStripProgressBar
        Me.prgRecords = New System.Windows.Forms.ToolStripProgressBar
        Me.uc_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.uc_ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmbPage = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.pnlTopSep = New System.Windows.Forms.Panel
        Me.MNU.SuspendLayout()
        Me.stbar.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MNU
        '
        Me.MNU.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUFile, Me.HelpToolStripMenuItem})
        Me.MNU.Location = New System.Drawing.Point(0, 0)
        Me.MNU.Name = "MNU"
        Me.MNU.Size = New System.Drawing.Size(816, 24)
        Me.MNU.TabIndex = 4
        Me.MNU.Text = "MenuStrip1"
        '
        'MNUFile
        '
        Me.MNUFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MNUFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUExit})
        Me.MNUFile.Name = "MNUFile"
        Me.MNUFile.Size = New System.Drawing.Size(35, 20)
        Me.MNUFile.Text = "&File"
        '
        'MNUExit
        '
        Me.MNUExit.Name = "MNUExit"
        Me.MNUExit.Size = New System.Drawing.Size(103, 22)
        Me.MNUExit.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'stbar
        '
        Me.stbar.BackColor = System.Drawing.SystemColors.Control
        Me.stbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.stbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.prgTables, Me.prgRecords})
        Me.stbar.Location = New System.Drawing.Point(0, 711)
        Me.stbar.Name = "stbar"
        Me.stbar.Size = New System.Drawing.Size(816, 22)
        Me.stbar.TabIndex = 11
        '
        'prgTables
        '
        Me.prgTables.Name = "prgTables"
        Me.prgTables.Size = New System.Drawing.Size(400, 16)
        Me.prgTables.Step = 1
        Me.prgTables.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'prgRecords
        '
        Me.prgRecords.Name = "prgRecords"
        Me.prgRecords.Size = New System.Drawing.Size(400, 16)
        '
        'uc_CaptionBar
        '
        Me.uc_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_CaptionBar.diprop_CaptionLeft = "# Page Left Caption"
        Me.uc_CaptionBar.diprop_CaptionRight = ""
        Me.uc_CaptionBar.diprop_RTL = False
        Me.uc_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_CaptionBar.Location = New System.Drawing.Point(0, 24)
        Me.uc_CaptionBar.Name = "uc_CaptionBar"
        Me.uc_CaptionBar.Size = New System.Drawing.Size(816, 32)
        Me.uc_CaptionBar.TabIndex = 12
        '
        'uc_ToolBar
        '
        Me.uc_ToolBar.diprop_BackColor = System.Drawing.Color.White
        Me.uc_ToolBar.diprop_BigToolBar = False
        Me.uc_ToolBar.diprop_HorizontalSpacing = 10
        Me.uc_ToolBar.diprop_RTL = False
        Me.uc_ToolBar.diprop_SearchValue = ""
        Me.uc_ToolBar.diprop_ShowToolTips = True
        Me.uc_ToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_ToolBar.Location = New System.Drawing.Point(0, 56)
        Me.uc_ToolBar.Name = "uc_ToolBar"
        Me.uc_ToolBar.Size = New System.Drawing.Size(816, 32)
        Me.uc_ToolBar.TabIndex = 13
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 89)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(816, 577)
        Me.pnlMain.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbPage)
        Me.GroupBox1.Controls.Add(Me.btnCancel)
        Me.GroupBox1.Controls.Add(Me.btnPrevious)
        Me.GroupBox1.Controls.Add(Me.btnNext)
        Me.GroupBox1.Controls.Add(Me.btnFinish)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 666)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(816, 45)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'cmbPage
        '
        Me.cmbPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbPage.FormattingEnabled = True
        Me.cmbPage.Items.AddRange(New Object() {"Step 1 - Select Transfer Option", "Step 2 - Select Source Database", "Step 3 - Select Destination Database"})
        Me.cmbPage.Location = New System.Drawing.Point(433, 15)
        Me.cmbPage.Name = "cmbPage"
        Me.cmbPage.Size = New System.Drawing.Size(209, 21)
        Me.cmbPage.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(271, 13)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(352, 13)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 2
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(648, 13)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFinish.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFinish.Location = New System.Drawing.Point(729, 13)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.TabIndex = 0
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'pnlTopSep
        '
        Me.pnlTopSep.BackColor = System.Drawing.Color.LightGray
        Me.pnlTopSep.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopSep.Location = New System.Drawing.Point(0, 88)
        Me.pnlTopSep.Name = "pnlTopSep"
        Me.pnlTopSep.Size = New System.Drawing.Size(816, 1)
        Me.pnlTopSep.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(816, 733)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTopSep)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.uc_ToolBar)
        Me.Controls.Add(Me.uc_CaptionBar)
        Me.Controls.Add(Me.stbar)
        Me.Controls.Add(Me.MNU)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MNU.ResumeLayout(False)
        Me.MNU.PerformLayout()
        Me.stbar.ResumeLayout(False)
        Me.stbar.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MNU As System.Windows.Forms.MenuStrip
    Friend WithEvents MNUFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNUExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stbar As System.Windows.Forms.StatusStrip
    Friend WithEvents prgTables As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents uc_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents cmbPage As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTopSep As System.Windows.Forms.Panel
    Friend WithEvents prgRecords As System.Windows.Forms.ToolStripProgressBar
End Class
