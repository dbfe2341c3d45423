<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDT_ValidateIndicator
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.PnlToolBarBottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tb_indicator = New System.Windows.Forms.TabPage
        Me.Pnl1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lst_UnmatchedIndicator = New System.Windows.Forms.ListView
        Me.col_indicator = New System.Windows.Forms.ColumnHeader
        Me.pnl1_bttm = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.tb_indicator_dupli = New System.Windows.Forms.TabPage
        Me.pnl2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lst_IndGID = New System.Windows.Forms.ListView
        Me.col_IndGID = New System.Windows.Forms.ColumnHeader
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lst_IndNames = New System.Windows.Forms.ListView
        Me.col_IndNames = New System.Windows.Forms.ColumnHeader
        Me.tb_language = New System.Windows.Forms.TabPage
        Me.pnl3 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.PnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tb_indicator.SuspendLayout()
        Me.Pnl1.SuspendLayout()
        Me.pnl1_bttm.SuspendLayout()
        Me.tb_indicator_dupli.SuspendLayout()
        Me.pnl2.SuspendLayout()
        Me.tb_language.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.PnlToolBarBottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(880, 72)
        Me.PnlTop.TabIndex = 58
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(880, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(880, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'PnlToolBarBottom
        '
        Me.PnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.PnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.PnlToolBarBottom.Name = "PnlToolBarBottom"
        Me.PnlToolBarBottom.Size = New System.Drawing.Size(880, 1)
        Me.PnlToolBarBottom.TabIndex = 51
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(880, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 69
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.TabControl1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(880, 400)
        Me.pnlMain.TabIndex = 71
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tb_indicator)
        Me.TabControl1.Controls.Add(Me.tb_indicator_dupli)
        Me.TabControl1.Controls.Add(Me.tb_language)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(880, 400)
        Me.TabControl1.TabIndex = 0
        '
        'tb_indicator
        '
        Me.tb_indicator.BackColor = System.Drawing.Color.White
        Me.tb_indicator.Controls.Add(Me.Pnl1)
        Me.tb_indicator.Controls.Add(Me.pnl1_bttm)
        Me.tb_indicator.Location = New System.Drawing.Point(4, 22)
        Me.tb_indicator.Name = "tb_indicator"
        Me.tb_indicator.Size = New System.Drawing.Size(872, 374)
        Me.tb_indicator.TabIndex = 0
        Me.tb_indicator.Text = "#Unmatched Indicator"
        '
        'Pnl1
        '
        Me.Pnl1.Controls.Add(Me.lst_UnmatchedIndicator)
        Me.Pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl1.Location = New System.Drawing.Point(0, 0)
        Me.Pnl1.Name = "Pnl1"
        Me.Pnl1.Size = New System.Drawing.Size(872, 342)
        Me.Pnl1.TabIndex = 1
        '
        'lst_UnmatchedIndicator
        '
        Me.lst_UnmatchedIndicator.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_indicator})
        Me.lst_UnmatchedIndicator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_UnmatchedIndicator.FullRowSelect = True
        Me.lst_UnmatchedIndicator.GridLines = True
        Me.lst_UnmatchedIndicator.Location = New System.Drawing.Point(0, 0)
        Me.lst_UnmatchedIndicator.MultiSelect = False
        Me.lst_UnmatchedIndicator.Name = "lst_UnmatchedIndicator"
        Me.lst_UnmatchedIndicator.Size = New System.Drawing.Size(872, 342)
        Me.lst_UnmatchedIndicator.TabIndex = 0
        Me.lst_UnmatchedIndicator.View = System.Windows.Forms.View.Details
        '
        'col_indicator
        '
        Me.col_indicator.Width = 859
        '
        'pnl1_bttm
        '
        Me.pnl1_bttm.Controls.Add(Me.cmdDelete)
        Me.pnl1_bttm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl1_bttm.Location = New System.Drawing.Point(0, 342)
        Me.pnl1_bttm.Name = "pnl1_bttm"
        Me.pnl1_bttm.Size = New System.Drawing.Size(872, 32)
        Me.pnl1_bttm.TabIndex = 0
        '
        'tb_indicator_dupli
        '
        Me.tb_indicator_dupli.BackColor = System.Drawing.Color.White
        Me.tb_indicator_dupli.Controls.Add(Me.pnl2)
        Me.tb_indicator_dupli.Location = New System.Drawing.Point(4, 22)
        Me.tb_indicator_dupli.Name = "tb_indicator_dupli"
        Me.tb_indicator_dupli.Size = New System.Drawing.Size(872, 374)
        Me.tb_indicator_dupli.TabIndex = 1
        Me.tb_indicator_dupli.Text = "#Duplicate Indicators"
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.lst_IndGID)
        Me.pnl2.Controls.Add(Me.Splitter1)
        Me.pnl2.Controls.Add(Me.lst_IndNames)
        Me.pnl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl2.Location = New System.Drawing.Point(0, 0)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(872, 374)
        Me.pnl2.TabIndex = 1
        '
        'lst_IndGID
        '
        Me.lst_IndGID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lst_IndGID.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_IndGID})
        Me.lst_IndGID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_IndGID.FullRowSelect = True
        Me.lst_IndGID.GridLines = True
        Me.lst_IndGID.Location = New System.Drawing.Point(0, 172)
        Me.lst_IndGID.MultiSelect = False
        Me.lst_IndGID.Name = "lst_IndGID"
        Me.lst_IndGID.Size = New System.Drawing.Size(872, 202)
        Me.lst_IndGID.TabIndex = 2
        Me.lst_IndGID.View = System.Windows.Forms.View.Details
        '
        'col_IndGID
        '
        Me.col_IndGID.Text = " # Indicator GID"
        Me.col_IndGID.Width = 740
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 168)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(872, 4)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'lst_IndNames
        '
        Me.lst_IndNames.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lst_IndNames.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_IndNames})
        Me.lst_IndNames.Dock = System.Windows.Forms.DockStyle.Top
        Me.lst_IndNames.FullRowSelect = True
        Me.lst_IndNames.GridLines = True
        Me.lst_IndNames.Location = New System.Drawing.Point(0, 0)
        Me.lst_IndNames.MultiSelect = False
        Me.lst_IndNames.Name = "lst_IndNames"
        Me.lst_IndNames.Size = New System.Drawing.Size(872, 168)
        Me.lst_IndNames.TabIndex = 0
        Me.lst_IndNames.View = System.Windows.Forms.View.Details
        '
        'col_IndNames
        '
        Me.col_IndNames.Text = "# Indicator Names"
        Me.col_IndNames.Width = 580
        '
        'tb_language
        '
        Me.tb_language.BackColor = System.Drawing.Color.White
        Me.tb_language.Controls.Add(Me.pnl3)
        Me.tb_language.Location = New System.Drawing.Point(4, 22)
        Me.tb_language.Name = "tb_language"
        Me.tb_language.Size = New System.Drawing.Size(872, 374)
        Me.tb_language.TabIndex = 2
        Me.tb_language.Text = "#Language"
        '
        'pnl3
        '
        Me.pnl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl3.Location = New System.Drawing.Point(0, 0)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(872, 374)
        Me.pnl3.TabIndex = 1
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(787, 5)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(73, 21)
        Me.cmdDelete.TabIndex = 0
        Me.cmdDelete.Text = "Delete"
        '
        'frmDT_ValidateIndicator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(880, 520)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.PnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDT_ValidateIndicator"
        Me.Text = "frmDT_ValidateIndicator"
        Me.PnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tb_indicator.ResumeLayout(False)
        Me.Pnl1.ResumeLayout(False)
        Me.pnl1_bttm.ResumeLayout(False)
        Me.tb_indicator_dupli.ResumeLayout(False)
        Me.pnl2.ResumeLayout(False)
        Me.tb_language.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnlToolBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tb_indicator As System.Windows.Forms.TabPage
    Friend WithEvents tb_indicator_dupli As System.Windows.Forms.TabPage
    Friend WithEvents tb_language As System.Windows.Forms.TabPage
    Friend WithEvents pnl1_bttm As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnl2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnl3 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents Pnl1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents col_indicator As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lst_IndNames As ListView
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents col_IndNames As ColumnHeader
    Friend WithEvents col_IndGID As ColumnHeader
    Friend WithEvents lst_IndGID As ListView
    Friend WithEvents lst_UnmatchedIndicator As ListView
    Friend WithEvents cmdDelete As Button
End Class
