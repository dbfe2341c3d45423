Imports Infragistics.Win.UltraWinGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDT_SG_Location
	Inherits RTLForm

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
	Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
	Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
	Friend WithEvents pnlTop As RTLPanel
	Friend WithEvents pnlbottombar As RTLPanel
	Friend WithEvents pnlMain As RTLPanel
	Friend WithEvents UltraGridLoc As Xml_Editor.RTLGrid
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
           Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
           Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
           Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
           Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
           Me.pnlTop = New RTLPanel
           Me.pnlbottombar = New RTLPanel
           Me.pnlMain = New RTLPanel
           Me.UltraGridLoc = New Xml_Editor.RTLGrid
           Me.pnlTop.SuspendLayout()
           Me.pnlMain.SuspendLayout()
           CType(Me.UltraGridLoc, System.ComponentModel.ISupportInitialize).BeginInit()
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
           Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 492)
           Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
           Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(804, 48)
           Me.uc_DI5_NavigationBar1.TabIndex = 1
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
           Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(804, 26)
           Me.uc_DI5_CaptionBar.TabIndex = 22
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
           Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
           Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
           Me.DI5_ToolBar1.Size = New System.Drawing.Size(804, 45)
           Me.DI5_ToolBar1.TabIndex = 23
           '
           'pnlTop
           '
           Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
           Me.pnlTop.Controls.Add(Me.pnlbottombar)
           Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
           Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlTop.Location = New System.Drawing.Point(0, 0)
           Me.pnlTop.Name = "pnlTop"
           Me.pnlTop.Size = New System.Drawing.Size(804, 72)
           Me.pnlTop.TabIndex = 28
           '
           'pnlbottombar
           '
           Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
           Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
           Me.pnlbottombar.Name = "pnlbottombar"
           Me.pnlbottombar.Size = New System.Drawing.Size(804, 1)
           Me.pnlbottombar.TabIndex = 24
           '
           'pnlMain
           '
           Me.pnlMain.Controls.Add(Me.UltraGridLoc)
           Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlMain.Location = New System.Drawing.Point(0, 72)
           Me.pnlMain.Name = "pnlMain"
           Me.pnlMain.Size = New System.Drawing.Size(804, 420)
           Me.pnlMain.TabIndex = 29
           '
           'UltraGridLoc
           '
           Appearance1.BackColor = System.Drawing.SystemColors.Window
           Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
           Me.UltraGridLoc.DisplayLayout.Appearance = Appearance1
           Me.UltraGridLoc.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
           Me.UltraGridLoc.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
           Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
           Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
           Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
           Appearance2.BorderColor = System.Drawing.SystemColors.Window
           Me.UltraGridLoc.DisplayLayout.GroupByBox.Appearance = Appearance2
           Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
           Me.UltraGridLoc.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance7
           Me.UltraGridLoc.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
           Me.UltraGridLoc.DisplayLayout.GroupByBox.Hidden = True
           Appearance8.BackColor = System.Drawing.SystemColors.ControlLightLight
           Appearance8.BackColor2 = System.Drawing.SystemColors.Control
           Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
           Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
           Me.UltraGridLoc.DisplayLayout.GroupByBox.PromptAppearance = Appearance8
           Me.UltraGridLoc.DisplayLayout.MaxColScrollRegions = 1
           Me.UltraGridLoc.DisplayLayout.MaxRowScrollRegions = 1
           Appearance9.BackColor = System.Drawing.SystemColors.Window
           Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
           Me.UltraGridLoc.DisplayLayout.Override.ActiveCellAppearance = Appearance9
           Appearance10.BackColor = System.Drawing.SystemColors.Highlight
           Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
           Me.UltraGridLoc.DisplayLayout.Override.ActiveRowAppearance = Appearance10
           Me.UltraGridLoc.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[True]
           Me.UltraGridLoc.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
           Me.UltraGridLoc.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
           Appearance3.BackColor = System.Drawing.SystemColors.Window
           Me.UltraGridLoc.DisplayLayout.Override.CardAreaAppearance = Appearance3
           Appearance4.BorderColor = System.Drawing.Color.Silver
           Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
           Me.UltraGridLoc.DisplayLayout.Override.CellAppearance = Appearance4
           Me.UltraGridLoc.DisplayLayout.Override.CellPadding = 0
           Appearance5.BackColor = System.Drawing.SystemColors.Control
           Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
           Appearance5.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
           Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
           Appearance5.BorderColor = System.Drawing.SystemColors.Window
           Me.UltraGridLoc.DisplayLayout.Override.GroupByRowAppearance = Appearance5
           Appearance11.TextHAlign = Infragistics.Win.HAlign.Left
           Me.UltraGridLoc.DisplayLayout.Override.HeaderAppearance = Appearance11
           Me.UltraGridLoc.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
           Me.UltraGridLoc.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
           Appearance6.BackColor = System.Drawing.SystemColors.Window
           Appearance6.BorderColor = System.Drawing.Color.Silver
           Me.UltraGridLoc.DisplayLayout.Override.RowAppearance = Appearance6
           Me.UltraGridLoc.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
           Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
           Me.UltraGridLoc.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
           Me.UltraGridLoc.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
           Me.UltraGridLoc.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
           Me.UltraGridLoc.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
           Me.UltraGridLoc.Dock = System.Windows.Forms.DockStyle.Fill
           Me.UltraGridLoc.Location = New System.Drawing.Point(0, 0)
           Me.UltraGridLoc.Name = "UltraGridLoc"
           Me.UltraGridLoc.Size = New System.Drawing.Size(804, 420)
           Me.UltraGridLoc.TabIndex = 43
           Me.UltraGridLoc.Text = "UltraGrid1"
           '
           'frmDT_SG_Location
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.BackColor = System.Drawing.Color.White
           Me.ClientSize = New System.Drawing.Size(804, 540)
           Me.ControlBox = False
           Me.Controls.Add(Me.pnlMain)
           Me.Controls.Add(Me.pnlTop)
           Me.Controls.Add(Me.uc_DI5_NavigationBar1)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
           Me.Name = "frmDT_SG_Location"
           Me.Text = "frmDT_SG_Location"
           Me.pnlTop.ResumeLayout(False)
           Me.pnlMain.ResumeLayout(False)
           CType(Me.UltraGridLoc, System.ComponentModel.ISupportInitialize).EndInit()
           Me.ResumeLayout(False)

	End Sub
End Class
