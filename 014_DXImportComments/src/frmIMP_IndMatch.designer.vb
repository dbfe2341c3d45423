<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIMP_IndMatch
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmbAvalablelist As System.Windows.Forms.ComboBox
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents LstLinking As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents Indicator As System.Windows.Forms.ColumnHeader
    Friend WithEvents LstLinkList As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents pnlList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlCombo As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents IndicatorLink As System.Windows.Forms.ColumnHeader
    Friend WithEvents MapTo As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlLnkList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents Pnltopbarbottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblMatchIndicator As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Pnltopbarbottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlLnkList = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.LstLinkList = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.IndicatorLink = New System.Windows.Forms.ColumnHeader
        Me.MapTo = New System.Windows.Forms.ColumnHeader
        Me.pnlList = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblMatchIndicator = New System.Windows.Forms.Label
        Me.LstLinking = New GaltaRio.Lib.DI_LibRTL.RTLListView
        Me.Indicator = New System.Windows.Forms.ColumnHeader
        Me.BtnApply = New System.Windows.Forms.Button
        Me.PnlCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.cmbAvalablelist = New System.Windows.Forms.ComboBox
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlLnkList.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.PnlCombo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(592, 72)
        Me.pnlTop.TabIndex = 14
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 70)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(592, 1)
        Me.Pnltopbarbottom.TabIndex = 52
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(592, 1)
        Me.pnlbottombar.TabIndex = 51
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(592, 46)
        Me.DI5_ToolBar1.TabIndex = 50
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(592, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 439)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlLnkList)
        Me.pnlMain.Controls.Add(Me.pnlList)
        Me.pnlMain.Controls.Add(Me.PnlCombo)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 367)
        Me.pnlMain.TabIndex = 16
        '
        'pnlLnkList
        '
        Me.pnlLnkList.Controls.Add(Me.LstLinkList)
        Me.pnlLnkList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLnkList.Location = New System.Drawing.Point(0, 230)
        Me.pnlLnkList.Name = "pnlLnkList"
        Me.pnlLnkList.Size = New System.Drawing.Size(592, 137)
        Me.pnlLnkList.TabIndex = 5
        '
        'LstLinkList
        '
        Me.LstLinkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinkList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IndicatorLink, Me.MapTo})
        Me.LstLinkList.FullRowSelect = True
        Me.LstLinkList.Location = New System.Drawing.Point(10, 0)
        Me.LstLinkList.MultiSelect = False
        Me.LstLinkList.Name = "LstLinkList"
        Me.LstLinkList.Size = New System.Drawing.Size(574, 137)
        Me.LstLinkList.TabIndex = 6
        Me.LstLinkList.UseCompatibleStateImageBehavior = False
        Me.LstLinkList.View = System.Windows.Forms.View.Details
        '
        'IndicatorLink
        '
        Me.IndicatorLink.Text = "Indicator"
        Me.IndicatorLink.Width = 282
        '
        'MapTo
        '
        Me.MapTo.Text = "Map To"
        Me.MapTo.Width = 413
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.LstLinking)
        Me.pnlList.Controls.Add(Me.BtnApply)
        Me.pnlList.Controls.Add(Me.lblMatchIndicator)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlList.Location = New System.Drawing.Point(0, 61)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(592, 169)
        Me.pnlList.TabIndex = 4
        '
        'lblMatchIndicator
        '
        Me.lblMatchIndicator.AutoSize = True
        Me.lblMatchIndicator.Location = New System.Drawing.Point(10, 3)
        Me.lblMatchIndicator.Name = "lblMatchIndicator"
        Me.lblMatchIndicator.Size = New System.Drawing.Size(44, 13)
        Me.lblMatchIndicator.TabIndex = 6
        Me.lblMatchIndicator.Text = "Map To"
        '
        'LstLinking
        '
        Me.LstLinking.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinking.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Indicator})
        Me.LstLinking.FullRowSelect = True
        Me.LstLinking.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstLinking.Location = New System.Drawing.Point(10, 20)
        Me.LstLinking.MultiSelect = False
        Me.LstLinking.Name = "LstLinking"
        Me.LstLinking.Size = New System.Drawing.Size(574, 115)
        Me.LstLinking.TabIndex = 3
        Me.LstLinking.UseCompatibleStateImageBehavior = False
        Me.LstLinking.View = System.Windows.Forms.View.Details
        '
        'Indicator
        '
        Me.Indicator.Text = "Indicator"
        Me.Indicator.Width = 583
        '
        'BtnApply
        '
        Me.BtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnApply.Location = New System.Drawing.Point(511, 142)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 2
        Me.BtnApply.Text = "Apply"
        '
        'PnlCombo
        '
        Me.PnlCombo.Controls.Add(Me.lblIndicator)
        Me.PnlCombo.Controls.Add(Me.cmbAvalablelist)
        Me.PnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.PnlCombo.Name = "PnlCombo"
        Me.PnlCombo.Size = New System.Drawing.Size(592, 61)
        Me.PnlCombo.TabIndex = 3
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Location = New System.Drawing.Point(10, 9)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(109, 13)
        Me.lblIndicator.TabIndex = 1
        Me.lblIndicator.Text = "Unmatched Indicator "
        '
        'cmbAvalablelist
        '
        Me.cmbAvalablelist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAvalablelist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAvalablelist.Location = New System.Drawing.Point(10, 33)
        Me.cmbAvalablelist.Name = "cmbAvalablelist"
        Me.cmbAvalablelist.Size = New System.Drawing.Size(574, 21)
        Me.cmbAvalablelist.TabIndex = 0
        '
        'frmIMP_IndMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 487)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmIMP_IndMatch"
        Me.Text = "frmIMP_IndMatch"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlLnkList.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.pnlList.PerformLayout()
        Me.PnlCombo.ResumeLayout(False)
        Me.PnlCombo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
