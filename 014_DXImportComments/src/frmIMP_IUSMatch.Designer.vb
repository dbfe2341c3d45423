<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIMP_IUSMatch
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.Pnltopbarbottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlList = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblIUSList = New System.Windows.Forms.Label()
        Me.BtnApply = New System.Windows.Forms.Button()
        Me.LstLinking = New GaltaRio.Lib.DI_LibRTL.RTLListView()
        Me.IUS = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.LstLinkList = New GaltaRio.Lib.DI_LibRTL.RTLListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.PnlCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.pnlSelectIUS = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.LstIUSSelected = New GaltaRio.Lib.DI_LibRTL.RTLListView()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.lblIUS = New System.Windows.Forms.Label()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.PnlCombo.SuspendLayout()
        Me.pnlSelectIUS.SuspendLayout()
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
        Me.pnlTop.Size = New System.Drawing.Size(658, 72)
        Me.pnlTop.TabIndex = 14
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 70)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(658, 1)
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(658, 45)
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(658, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 9
        '
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(658, 1)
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 432)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(658, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlList)
        Me.pnlMain.Controls.Add(Me.PnlCombo)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(658, 360)
        Me.pnlMain.TabIndex = 16
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lblIUSList)
        Me.pnlList.Controls.Add(Me.BtnApply)
        Me.pnlList.Controls.Add(Me.LstLinking)
        Me.pnlList.Controls.Add(Me.LstLinkList)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(0, 136)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(658, 224)
        Me.pnlList.TabIndex = 4
        '
        'lblIUSList
        '
        Me.lblIUSList.AutoSize = True
        Me.lblIUSList.Location = New System.Drawing.Point(10, 5)
        Me.lblIUSList.Name = "lblIUSList"
        Me.lblIUSList.Size = New System.Drawing.Size(42, 16)
        Me.lblIUSList.TabIndex = 6
        Me.lblIUSList.Text = "Map To"
        '
        'BtnApply
        '
        Me.BtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnApply.Location = New System.Drawing.Point(573, 103)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 2
        Me.BtnApply.Text = "Apply"
        '
        'LstLinking
        '
        Me.LstLinking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinking.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IUS, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LstLinking.FullRowSelect = True
        Me.LstLinking.HideSelection = False
        Me.LstLinking.Location = New System.Drawing.Point(8, 24)
        Me.LstLinking.MultiSelect = False
        Me.LstLinking.Name = "LstLinking"
        Me.LstLinking.Size = New System.Drawing.Size(641, 77)
        Me.LstLinking.TabIndex = 3
        Me.LstLinking.View = System.Windows.Forms.View.Details
        '
        'IUS
        '
        Me.IUS.Text = "Indicator"
        Me.IUS.Width = 182
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Unit"
        Me.ColumnHeader2.Width = 197
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Subgroup"
        Me.ColumnHeader3.Width = 186
        '
        'LstLinkList
        '
        Me.LstLinkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinkList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4})
        Me.LstLinkList.FullRowSelect = True
        Me.LstLinkList.HideSelection = False
        Me.LstLinkList.Location = New System.Drawing.Point(8, 128)
        Me.LstLinkList.MultiSelect = False
        Me.LstLinkList.Name = "LstLinkList"
        Me.LstLinkList.Size = New System.Drawing.Size(640, 88)
        Me.LstLinkList.TabIndex = 6
        Me.LstLinkList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "IUS"
        Me.ColumnHeader1.Width = 261
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Map To"
        Me.ColumnHeader4.Width = 300
        '
        'PnlCombo
        '
        Me.PnlCombo.Controls.Add(Me.pnlSelectIUS)
        Me.PnlCombo.Controls.Add(Me.lblIUS)
        Me.PnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.PnlCombo.Name = "PnlCombo"
        Me.PnlCombo.Size = New System.Drawing.Size(658, 136)
        Me.PnlCombo.TabIndex = 3
        '
        'pnlSelectIUS
        '
        Me.pnlSelectIUS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectIUS.Controls.Add(Me.LstIUSSelected)
        Me.pnlSelectIUS.Location = New System.Drawing.Point(10, 34)
        Me.pnlSelectIUS.Name = "pnlSelectIUS"
        Me.pnlSelectIUS.Size = New System.Drawing.Size(640, 88)
        Me.pnlSelectIUS.TabIndex = 2
        '
        'LstIUSSelected
        '
        Me.LstIUSSelected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.LstIUSSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstIUSSelected.FullRowSelect = True
        Me.LstIUSSelected.HideSelection = False
        Me.LstIUSSelected.Location = New System.Drawing.Point(0, 0)
        Me.LstIUSSelected.MultiSelect = False
        Me.LstIUSSelected.Name = "LstIUSSelected"
        Me.LstIUSSelected.Size = New System.Drawing.Size(640, 88)
        Me.LstIUSSelected.TabIndex = 4
        Me.LstIUSSelected.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Indicator"
        Me.ColumnHeader5.Width = 182
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Unit"
        Me.ColumnHeader6.Width = 201
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Subgroup"
        Me.ColumnHeader7.Width = 186
        '
        'lblIUS
        '
        Me.lblIUS.AutoSize = True
        Me.lblIUS.Location = New System.Drawing.Point(10, 8)
        Me.lblIUS.Name = "lblIUS"
        Me.lblIUS.Size = New System.Drawing.Size(84, 16)
        Me.lblIUS.TabIndex = 1
        Me.lblIUS.Text = "Unmatched IUS"
        '
        'frmIMP_IUSMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(658, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmIMP_IUSMatch"
        Me.Text = "frmIMP_IndMatch"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.PnlCombo.ResumeLayout(False)
        Me.pnlSelectIUS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents LstLinking As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents pnlList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlCombo As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents IUS As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblIUS As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LstLinkList As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlSelectIUS As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LstIUSSelected As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents Pnltopbarbottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblIUSList As System.Windows.Forms.Label

End Class
