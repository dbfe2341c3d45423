Partial Class frmIMP_UnitMatch
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmbAvalablelist As System.Windows.Forms.ComboBox
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents LstLinking As GaltaRio.UserInterface.RTLListView
    Friend WithEvents LstLinkList As GaltaRio.UserInterface.RTLListView
    Friend WithEvents pnlList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlCombo As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents Unit As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents UnitName As System.Windows.Forms.ColumnHeader
    Friend WithEvents MapTo As System.Windows.Forms.ColumnHeader
    Friend WithEvents Pnltopbarbottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblUnitList As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Pnltopbarbottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlList = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.LstLinking = New GaltaRio.UserInterface.RTLListView
        Me.Unit = New System.Windows.Forms.ColumnHeader
        Me.LstLinkList = New GaltaRio.UserInterface.RTLListView
        Me.UnitName = New System.Windows.Forms.ColumnHeader
        Me.MapTo = New System.Windows.Forms.ColumnHeader
        Me.BtnApply = New System.Windows.Forms.Button
        Me.lblUnitList = New System.Windows.Forms.Label
        Me.PnlCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblUnit = New System.Windows.Forms.Label
        Me.cmbAvalablelist = New System.Windows.Forms.ComboBox
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.PnlCombo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlbottombar)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(674, 72)
        Me.pnlTop.TabIndex = 14
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 70)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(674, 1)
        Me.Pnltopbarbottom.TabIndex = 53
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(674, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(674, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(674, 1)
        Me.pnlbottombar.TabIndex = 10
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 464)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(674, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlList)
        Me.pnlMain.Controls.Add(Me.PnlCombo)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(674, 392)
        Me.pnlMain.TabIndex = 16
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.LstLinking)
        Me.pnlList.Controls.Add(Me.LstLinkList)
        Me.pnlList.Controls.Add(Me.BtnApply)
        Me.pnlList.Controls.Add(Me.lblUnitList)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(0, 62)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(674, 330)
        Me.pnlList.TabIndex = 4
        '
        'LstLinking
        '
        Me.LstLinking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinking.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Unit})
        Me.LstLinking.FullRowSelect = True
        Me.LstLinking.Location = New System.Drawing.Point(8, 24)
        Me.LstLinking.MultiSelect = False
        Me.LstLinking.Name = "LstLinking"
        Me.LstLinking.Size = New System.Drawing.Size(657, 136)
        Me.LstLinking.TabIndex = 3
        Me.LstLinking.View = System.Windows.Forms.View.Details
        '
        'Unit
        '
        Me.Unit.Text = "Unit"
        Me.Unit.Width = 656
        '
        'LstLinkList
        '
        Me.LstLinkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinkList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.UnitName, Me.MapTo})
        Me.LstLinkList.FullRowSelect = True
        Me.LstLinkList.Location = New System.Drawing.Point(8, 192)
        Me.LstLinkList.MultiSelect = False
        Me.LstLinkList.Name = "LstLinkList"
        Me.LstLinkList.Size = New System.Drawing.Size(657, 128)
        Me.LstLinkList.TabIndex = 6
        Me.LstLinkList.View = System.Windows.Forms.View.Details
        '
        'UnitName
        '
        Me.UnitName.Text = "Unit"
        Me.UnitName.Width = 276
        '
        'MapTo
        '
        Me.MapTo.Text = "Map To"
        Me.MapTo.Width = 380
        '
        'BtnApply
        '
        Me.BtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnApply.Location = New System.Drawing.Point(592, 163)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 2
        Me.BtnApply.Text = "Apply"
        '
        'lblUnitList
        '
        Me.lblUnitList.AutoSize = True
        Me.lblUnitList.Location = New System.Drawing.Point(8, 5)
        Me.lblUnitList.Name = "lblUnitList"
        Me.lblUnitList.Size = New System.Drawing.Size(42, 16)
        Me.lblUnitList.TabIndex = 6
        Me.lblUnitList.Text = "Map To"
        '
        'PnlCombo
        '
        Me.PnlCombo.Controls.Add(Me.lblUnit)
        Me.PnlCombo.Controls.Add(Me.cmbAvalablelist)
        Me.PnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.PnlCombo.Name = "PnlCombo"
        Me.PnlCombo.Size = New System.Drawing.Size(674, 62)
        Me.PnlCombo.TabIndex = 3
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(10, 8)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(85, 16)
        Me.lblUnit.TabIndex = 1
        Me.lblUnit.Text = "Unmatched Unit"
        '
        'cmbAvalablelist
        '
        Me.cmbAvalablelist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAvalablelist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAvalablelist.Location = New System.Drawing.Point(10, 31)
        Me.cmbAvalablelist.Name = "cmbAvalablelist"
        Me.cmbAvalablelist.Size = New System.Drawing.Size(656, 21)
        Me.cmbAvalablelist.TabIndex = 0
        '
        'frmIMP_UnitMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(674, 512)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmIMP_UnitMatch"
        Me.Text = "frmIMP_IndMatch"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.PnlCombo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
