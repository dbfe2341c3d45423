Partial Class frmWordSpellChecker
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

	Friend WithEvents lstBxSuggestion As System.Windows.Forms.ListBox
	Friend WithEvents rtxt As System.Windows.Forms.RichTextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents cmdIgnoreOnce As System.Windows.Forms.Button
	Friend WithEvents cmdChange As System.Windows.Forms.Button
	Friend WithEvents cmdChangeAll As System.Windows.Forms.Button
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents txtSuggested As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.lstBxSuggestion = New System.Windows.Forms.ListBox()
        Me.rtxt = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdIgnoreOnce = New System.Windows.Forms.Button()
        Me.cmdChange = New System.Windows.Forms.Button()
        Me.cmdChangeAll = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.txtSuggested = New System.Windows.Forms.TextBox()
        Me.cmdIgnoreAll = New System.Windows.Forms.Button()
        Me.cmdSkip = New System.Windows.Forms.Button()
        Me.pnlMain = New RTLPanel()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstBxSuggestion
        '
        Me.lstBxSuggestion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstBxSuggestion.Location = New System.Drawing.Point(0, 105)
        Me.lstBxSuggestion.Name = "lstBxSuggestion"
        Me.lstBxSuggestion.ScrollAlwaysVisible = True
        Me.lstBxSuggestion.Size = New System.Drawing.Size(321, 82)
        Me.lstBxSuggestion.TabIndex = 4
        '
        'rtxt
        '
        Me.rtxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtxt.AutoWordSelection = True
        Me.rtxt.HideSelection = False
        Me.rtxt.Location = New System.Drawing.Point(-1, 1)
        Me.rtxt.Name = "rtxt"
        Me.rtxt.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtxt.ShowSelectionMargin = True
        Me.rtxt.Size = New System.Drawing.Size(321, 56)
        Me.rtxt.TabIndex = 1
        Me.rtxt.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Available"
        '
        'cmdIgnoreOnce
        '
        Me.cmdIgnoreOnce.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIgnoreOnce.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdIgnoreOnce.Location = New System.Drawing.Point(349, 9)
        Me.cmdIgnoreOnce.Name = "cmdIgnoreOnce"
        Me.cmdIgnoreOnce.Size = New System.Drawing.Size(75, 25)
        Me.cmdIgnoreOnce.TabIndex = 5
        Me.cmdIgnoreOnce.Text = "&Ignore"
        '
        'cmdChange
        '
        Me.cmdChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdChange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdChange.Location = New System.Drawing.Point(349, 71)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.Size = New System.Drawing.Size(75, 25)
        Me.cmdChange.TabIndex = 7
        Me.cmdChange.Text = "&Change"
        '
        'cmdChangeAll
        '
        Me.cmdChangeAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdChangeAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdChangeAll.Location = New System.Drawing.Point(349, 102)
        Me.cmdChangeAll.Name = "cmdChangeAll"
        Me.cmdChangeAll.Size = New System.Drawing.Size(75, 25)
        Me.cmdChangeAll.TabIndex = 8
        Me.cmdChangeAll.Text = "Change &All"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(349, 164)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 25)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "&Close"
        '
        'txtSuggested
        '
        Me.txtSuggested.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuggested.Location = New System.Drawing.Point(0, 82)
        Me.txtSuggested.Name = "txtSuggested"
        Me.txtSuggested.Size = New System.Drawing.Size(320, 20)
        Me.txtSuggested.TabIndex = 3
        '
        'cmdIgnoreAll
        '
        Me.cmdIgnoreAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIgnoreAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdIgnoreAll.Location = New System.Drawing.Point(349, 40)
        Me.cmdIgnoreAll.Name = "cmdIgnoreAll"
        Me.cmdIgnoreAll.Size = New System.Drawing.Size(75, 25)
        Me.cmdIgnoreAll.TabIndex = 6
        Me.cmdIgnoreAll.Text = "&Ignore All"
        '
        'cmdSkip
        '
        Me.cmdSkip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSkip.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSkip.Location = New System.Drawing.Point(350, 133)
        Me.cmdSkip.Name = "cmdSkip"
        Me.cmdSkip.Size = New System.Drawing.Size(75, 25)
        Me.cmdSkip.TabIndex = 9
        Me.cmdSkip.Text = "&Skip Table"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.txtSuggested)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.rtxt)
        Me.pnlMain.Controls.Add(Me.lstBxSuggestion)
        Me.pnlMain.Location = New System.Drawing.Point(12, 11)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(320, 187)
        Me.pnlMain.TabIndex = 11
        '
        'frmWordSpellChecker
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(436, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdSkip)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.cmdIgnoreAll)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdChangeAll)
        Me.Controls.Add(Me.cmdChange)
        Me.Controls.Add(Me.cmdIgnoreOnce)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWordSpellChecker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spelling"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdIgnoreAll As System.Windows.Forms.Button
    Friend WithEvents cmdSkip As System.Windows.Forms.Button
    Friend WithEvents pnlMain As RTLPanel
End Class
