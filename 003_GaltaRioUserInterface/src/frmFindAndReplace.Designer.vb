<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindAndReplace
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

    Friend WithEvents Panel2 As RTLPanel
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents btnFindAll As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents cmbReplaceText As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFindText As System.Windows.Forms.ComboBox
    Friend WithEvents lblFindWhat As System.Windows.Forms.Label
    Friend WithEvents grpSearch As System.Windows.Forms.GroupBox
    Friend WithEvents rdBtnTrgLang As System.Windows.Forms.RadioButton
    Friend WithEvents rdBtnSrcLang As System.Windows.Forms.RadioButton
    Friend WithEvents chkBoxWholeWord As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoxMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents lblReplaceWith As System.Windows.Forms.Label
    Friend WithEvents oDL_StBar As RTLStatusBar
    Friend WithEvents chkBoxWordOnly As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel2 = New RTLPanel
        Me.btnReplaceAll = New System.Windows.Forms.Button
        Me.btnFindAll = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.cmbReplaceText = New System.Windows.Forms.ComboBox
        Me.lblReplaceWith = New System.Windows.Forms.Label
        Me.cmbFindText = New System.Windows.Forms.ComboBox
        Me.lblFindWhat = New System.Windows.Forms.Label
        Me.grpSearch = New System.Windows.Forms.GroupBox
        Me.rdBtnTrgLang = New System.Windows.Forms.RadioButton
        Me.rdBtnSrcLang = New System.Windows.Forms.RadioButton
        Me.chkBoxWholeWord = New System.Windows.Forms.CheckBox
        Me.chkBoxMatchCase = New System.Windows.Forms.CheckBox
        Me.oDL_StBar = New RTLStatusBar
        Me.chkBoxWordOnly = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2.SuspendLayout()
        Me.grpSearch.SuspendLayout()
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
        Me.Panel2.Size = New System.Drawing.Size(88, 225)
        Me.Panel2.TabIndex = 15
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
        Me.cmbReplaceText.Location = New System.Drawing.Point(8, 70)
        Me.cmbReplaceText.Name = "cmbReplaceText"
        Me.cmbReplaceText.Size = New System.Drawing.Size(344, 21)
        Me.cmbReplaceText.TabIndex = 3
        '
        'lblReplaceWith
        '
        Me.lblReplaceWith.AutoSize = True
        Me.lblReplaceWith.Location = New System.Drawing.Point(8, 52)
        Me.lblReplaceWith.Name = "lblReplaceWith"
        Me.lblReplaceWith.Size = New System.Drawing.Size(79, 13)
        Me.lblReplaceWith.TabIndex = 2
        Me.lblReplaceWith.Text = "lblReplaceWith"
        '
        'cmbFindText
        '
        Me.cmbFindText.Location = New System.Drawing.Point(8, 26)
        Me.cmbFindText.Name = "cmbFindText"
        Me.cmbFindText.Size = New System.Drawing.Size(344, 21)
        Me.cmbFindText.TabIndex = 1
        '
        'lblFindWhat
        '
        Me.lblFindWhat.AutoSize = True
        Me.lblFindWhat.Location = New System.Drawing.Point(8, 8)
        Me.lblFindWhat.Name = "lblFindWhat"
        Me.lblFindWhat.Size = New System.Drawing.Size(63, 13)
        Me.lblFindWhat.TabIndex = 0
        Me.lblFindWhat.Text = "lblFindWhat"
        '
        'grpSearch
        '
        Me.grpSearch.Controls.Add(Me.rdBtnTrgLang)
        Me.grpSearch.Controls.Add(Me.rdBtnSrcLang)
        Me.grpSearch.ForeColor = System.Drawing.Color.Black
        Me.grpSearch.Location = New System.Drawing.Point(0, 166)
        Me.grpSearch.Name = "grpSearch"
        Me.grpSearch.Size = New System.Drawing.Size(352, 61)
        Me.grpSearch.TabIndex = 14
        Me.grpSearch.TabStop = False
        Me.grpSearch.Text = "Search"
        '
        'rdBtnTrgLang
        '
        Me.rdBtnTrgLang.AutoSize = True
        Me.rdBtnTrgLang.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdBtnTrgLang.Location = New System.Drawing.Point(8, 38)
        Me.rdBtnTrgLang.Name = "rdBtnTrgLang"
        Me.rdBtnTrgLang.Size = New System.Drawing.Size(96, 18)
        Me.rdBtnTrgLang.TabIndex = 8
        Me.rdBtnTrgLang.Text = "rdBtnTrgLang"
        '
        'rdBtnSrcLang
        '
        Me.rdBtnSrcLang.AutoSize = True
        Me.rdBtnSrcLang.Checked = True
        Me.rdBtnSrcLang.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdBtnSrcLang.Location = New System.Drawing.Point(8, 16)
        Me.rdBtnSrcLang.Name = "rdBtnSrcLang"
        Me.rdBtnSrcLang.Size = New System.Drawing.Size(96, 18)
        Me.rdBtnSrcLang.TabIndex = 7
        Me.rdBtnSrcLang.TabStop = True
        Me.rdBtnSrcLang.Text = "rdBtnSrcLang"
        '
        'chkBoxWholeWord
        '
        Me.chkBoxWholeWord.AutoSize = True
        Me.chkBoxWholeWord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBoxWholeWord.Location = New System.Drawing.Point(8, 120)
        Me.chkBoxWholeWord.Name = "chkBoxWholeWord"
        Me.chkBoxWholeWord.Size = New System.Drawing.Size(125, 18)
        Me.chkBoxWholeWord.TabIndex = 5
        Me.chkBoxWholeWord.Text = "chkBoxWholeWord"
        '
        'chkBoxMatchCase
        '
        Me.chkBoxMatchCase.AutoSize = True
        Me.chkBoxMatchCase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBoxMatchCase.Location = New System.Drawing.Point(8, 96)
        Me.chkBoxMatchCase.Name = "chkBoxMatchCase"
        Me.chkBoxMatchCase.Size = New System.Drawing.Size(122, 18)
        Me.chkBoxMatchCase.TabIndex = 4
        Me.chkBoxMatchCase.Text = "chkBoxMatchCase"
        '
        'oDL_StBar
        '
        Me.oDL_StBar.Location = New System.Drawing.Point(0, 231)
        Me.oDL_StBar.Name = "oDL_StBar"
        Me.oDL_StBar.Size = New System.Drawing.Size(442, 16)
        Me.oDL_StBar.SizingGrip = False
        Me.oDL_StBar.TabIndex = 14
        '
        'chkBoxWordOnly
        '
        Me.chkBoxWordOnly.AutoSize = True
        Me.chkBoxWordOnly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBoxWordOnly.Location = New System.Drawing.Point(8, 144)
        Me.chkBoxWordOnly.Name = "chkBoxWordOnly"
        Me.chkBoxWordOnly.Size = New System.Drawing.Size(115, 18)
        Me.chkBoxWordOnly.TabIndex = 6
        Me.chkBoxWordOnly.Text = "chkBoxWordOnly"
        '
        'frmFindAndReplace
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(442, 247)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkBoxWordOnly)
        Me.Controls.Add(Me.oDL_StBar)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmbReplaceText)
        Me.Controls.Add(Me.lblReplaceWith)
        Me.Controls.Add(Me.lblFindWhat)
        Me.Controls.Add(Me.cmbFindText)
        Me.Controls.Add(Me.grpSearch)
        Me.Controls.Add(Me.chkBoxWholeWord)
        Me.Controls.Add(Me.chkBoxMatchCase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFindAndReplace"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FrmFindAndReplace"
        Me.Panel2.ResumeLayout(False)
        Me.grpSearch.ResumeLayout(False)
        Me.grpSearch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
