Partial Class FrmDL_FindAndReplace
	Inherits GaltaRio.UserInterface.RTLForm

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
	Friend WithEvents Panel2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
	Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
	Friend WithEvents btnFindAll As System.Windows.Forms.Button
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents btnReplace As System.Windows.Forms.Button
	Friend WithEvents btnFindNext As System.Windows.Forms.Button
	Friend WithEvents cmbReplaceText As System.Windows.Forms.ComboBox
	Friend WithEvents cmbFindText As System.Windows.Forms.ComboBox
	Friend WithEvents lblFindWhat As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents rdBtnTrgLang As System.Windows.Forms.RadioButton
	Friend WithEvents rdBtnSrcLang As System.Windows.Forms.RadioButton
	Friend WithEvents chkBoxWholeWord As System.Windows.Forms.CheckBox
	Friend WithEvents chkBoxMatchCase As System.Windows.Forms.CheckBox
	Friend WithEvents lblReplaceWith As System.Windows.Forms.Label
	Friend WithEvents oDL_StBar As GaltaRio.Lib.DI_LibRTL.RTLStatusBar
	Friend WithEvents chkBoxWordOnly As System.Windows.Forms.CheckBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Me.components = New System.ComponentModel.Container
           Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmDL_FindAndReplace))
           Me.Panel2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
           Me.btnReplaceAll = New System.Windows.Forms.Button
           Me.btnFindAll = New System.Windows.Forms.Button
           Me.btnClose = New System.Windows.Forms.Button
           Me.btnReplace = New System.Windows.Forms.Button
           Me.btnFindNext = New System.Windows.Forms.Button
           Me.cmbReplaceText = New System.Windows.Forms.ComboBox
           Me.lblReplaceWith = New System.Windows.Forms.Label
           Me.cmbFindText = New System.Windows.Forms.ComboBox
           Me.lblFindWhat = New System.Windows.Forms.Label
           Me.GroupBox1 = New System.Windows.Forms.GroupBox
           Me.rdBtnTrgLang = New System.Windows.Forms.RadioButton
           Me.rdBtnSrcLang = New System.Windows.Forms.RadioButton
           Me.chkBoxWholeWord = New System.Windows.Forms.CheckBox
           Me.chkBoxMatchCase = New System.Windows.Forms.CheckBox
           Me.oDL_StBar = New GaltaRio.Lib.DI_LibRTL.RTLStatusBar
           Me.chkBoxWordOnly = New System.Windows.Forms.CheckBox
           Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
           Me.Panel2.SuspendLayout()
           Me.GroupBox1.SuspendLayout()
           Me.SuspendLayout()
           '
           'Panel2
           '
           Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Left) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.Panel2.Controls.Add(Me.btnReplaceAll)
           Me.Panel2.Controls.Add(Me.btnFindAll)
           Me.Panel2.Controls.Add(Me.btnClose)
           Me.Panel2.Controls.Add(Me.btnReplace)
           Me.Panel2.Controls.Add(Me.btnFindNext)
           Me.Panel2.Location = New System.Drawing.Point(352, 0)
           Me.Panel2.Name = "Panel2"
           Me.Panel2.Size = New System.Drawing.Size(88, 170)
           Me.Panel2.TabIndex = 13
           '
           'btnReplaceAll
           '
           Me.btnReplaceAll.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnReplaceAll.Location = New System.Drawing.Point(8, 98)
           Me.btnReplaceAll.Name = "btnReplaceAll"
           Me.btnReplaceAll.Size = New System.Drawing.Size(72, 24)
           Me.btnReplaceAll.TabIndex = 12
           Me.btnReplaceAll.Text = "Replace All"
           '
           'btnFindAll
           '
           Me.btnFindAll.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnFindAll.Location = New System.Drawing.Point(8, 38)
           Me.btnFindAll.Name = "btnFindAll"
           Me.btnFindAll.Size = New System.Drawing.Size(72, 24)
           Me.btnFindAll.TabIndex = 10
           Me.btnFindAll.Text = "Find All"
           '
           'btnClose
           '
           Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnClose.Location = New System.Drawing.Point(8, 128)
           Me.btnClose.Name = "btnClose"
           Me.btnClose.Size = New System.Drawing.Size(72, 24)
           Me.btnClose.TabIndex = 13
           Me.btnClose.Text = "Close"
           '
           'btnReplace
           '
           Me.btnReplace.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnReplace.Location = New System.Drawing.Point(8, 68)
           Me.btnReplace.Name = "btnReplace"
           Me.btnReplace.Size = New System.Drawing.Size(72, 24)
           Me.btnReplace.TabIndex = 11
           Me.btnReplace.Text = "Replace"
           '
           'btnFindNext
           '
           Me.btnFindNext.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnFindNext.Location = New System.Drawing.Point(8, 8)
           Me.btnFindNext.Name = "btnFindNext"
           Me.btnFindNext.Size = New System.Drawing.Size(72, 24)
           Me.btnFindNext.TabIndex = 9
           Me.btnFindNext.Text = "Find Next"
           '
           'cmbReplaceText
           '
           Me.cmbReplaceText.Location = New System.Drawing.Point(8, 72)
           Me.cmbReplaceText.Name = "cmbReplaceText"
           Me.cmbReplaceText.Size = New System.Drawing.Size(344, 21)
           Me.cmbReplaceText.TabIndex = 4
           '
           'lblReplaceWith
           '
           Me.lblReplaceWith.AutoSize = True
           Me.lblReplaceWith.Location = New System.Drawing.Point(8, 48)
           Me.lblReplaceWith.Name = "lblReplaceWith"
           Me.lblReplaceWith.Size = New System.Drawing.Size(80, 16)
           Me.lblReplaceWith.TabIndex = 3
           Me.lblReplaceWith.Text = "lblReplaceWith"
           '
           'cmbFindText
           '
           Me.cmbFindText.Location = New System.Drawing.Point(8, 24)
           Me.cmbFindText.Name = "cmbFindText"
           Me.cmbFindText.Size = New System.Drawing.Size(344, 21)
           Me.cmbFindText.TabIndex = 2
           '
           'lblFindWhat
           '
           Me.lblFindWhat.AutoSize = True
           Me.lblFindWhat.Location = New System.Drawing.Point(8, 8)
           Me.lblFindWhat.Name = "lblFindWhat"
           Me.lblFindWhat.Size = New System.Drawing.Size(64, 16)
           Me.lblFindWhat.TabIndex = 1
           Me.lblFindWhat.Text = "lblFindWhat"
           '
           'GroupBox1
           '
           Me.GroupBox1.Controls.Add(Me.rdBtnTrgLang)
           Me.GroupBox1.Controls.Add(Me.rdBtnSrcLang)
           Me.GroupBox1.Location = New System.Drawing.Point(168, 96)
           Me.GroupBox1.Name = "GroupBox1"
           Me.GroupBox1.Size = New System.Drawing.Size(184, 66)
           Me.GroupBox1.TabIndex = 2
           Me.GroupBox1.TabStop = False
           Me.GroupBox1.Text = "Search"
           '
           'rdBtnTrgLang
           '
           Me.rdBtnTrgLang.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.rdBtnTrgLang.Location = New System.Drawing.Point(8, 40)
           Me.rdBtnTrgLang.Name = "rdBtnTrgLang"
           Me.rdBtnTrgLang.Size = New System.Drawing.Size(168, 16)
           Me.rdBtnTrgLang.TabIndex = 8
           Me.rdBtnTrgLang.Text = "rdBtnTrgLang"
           '
           'rdBtnSrcLang
           '
           Me.rdBtnSrcLang.Checked = True
           Me.rdBtnSrcLang.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.rdBtnSrcLang.Location = New System.Drawing.Point(8, 16)
           Me.rdBtnSrcLang.Name = "rdBtnSrcLang"
           Me.rdBtnSrcLang.Size = New System.Drawing.Size(168, 16)
           Me.rdBtnSrcLang.TabIndex = 7
           Me.rdBtnSrcLang.TabStop = True
           Me.rdBtnSrcLang.Text = "rdBtnSrcLang"
           '
           'chkBoxWholeWord
           '
           Me.chkBoxWholeWord.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkBoxWholeWord.Location = New System.Drawing.Point(8, 120)
           Me.chkBoxWholeWord.Name = "chkBoxWholeWord"
           Me.chkBoxWholeWord.Size = New System.Drawing.Size(152, 16)
           Me.chkBoxWholeWord.TabIndex = 6
           Me.chkBoxWholeWord.Text = "chkBoxWholeWord"
           '
           'chkBoxMatchCase
           '
           Me.chkBoxMatchCase.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkBoxMatchCase.Location = New System.Drawing.Point(8, 96)
           Me.chkBoxMatchCase.Name = "chkBoxMatchCase"
           Me.chkBoxMatchCase.Size = New System.Drawing.Size(152, 16)
           Me.chkBoxMatchCase.TabIndex = 5
           Me.chkBoxMatchCase.Text = "chkBoxMatchCase"
           '
           'oDL_StBar
           '
           Me.oDL_StBar.Location = New System.Drawing.Point(0, 176)
           Me.oDL_StBar.Name = "oDL_StBar"
           Me.oDL_StBar.Size = New System.Drawing.Size(442, 16)
           Me.oDL_StBar.SizingGrip = False
           Me.oDL_StBar.TabIndex = 14
           '
           'chkBoxWordOnly
           '
           Me.chkBoxWordOnly.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkBoxWordOnly.Location = New System.Drawing.Point(8, 144)
           Me.chkBoxWordOnly.Name = "chkBoxWordOnly"
           Me.chkBoxWordOnly.Size = New System.Drawing.Size(152, 16)
           Me.chkBoxWordOnly.TabIndex = 15
           Me.chkBoxWordOnly.Text = "chkBoxWordOnly"
           '
           'FrmDL_FindAndReplace
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.BackColor = System.Drawing.Color.White
           Me.ClientSize = New System.Drawing.Size(442, 192)
           Me.ControlBox = False
           Me.Controls.Add(Me.chkBoxWordOnly)
           Me.Controls.Add(Me.oDL_StBar)
           Me.Controls.Add(Me.Panel2)
           Me.Controls.Add(Me.cmbReplaceText)
           Me.Controls.Add(Me.lblReplaceWith)
           Me.Controls.Add(Me.lblFindWhat)
           Me.Controls.Add(Me.cmbFindText)
           Me.Controls.Add(Me.GroupBox1)
           Me.Controls.Add(Me.chkBoxWholeWord)
           Me.Controls.Add(Me.chkBoxMatchCase)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
           Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
           Me.MaximizeBox = False
           Me.MinimizeBox = False
           Me.Name = "FrmDL_FindAndReplace"
           Me.ShowInTaskbar = False
           Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
           Me.Text = "FrmFindAndReplace"
           Me.TopMost = True
           Me.Panel2.ResumeLayout(False)
           Me.GroupBox1.ResumeLayout(False)
           Me.ResumeLayout(False)

       End Sub

   End Class
