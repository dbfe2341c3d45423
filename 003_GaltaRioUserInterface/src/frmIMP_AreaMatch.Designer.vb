Partial Class frmIMP_AreaMatch
    Inherits RTLForm

#Region " Windows Form Designer generated code "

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

    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents LstLinkList As GaltaRio.UserInterface.RTLListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnnLnkList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlList As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlCombo As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LstLinking As GaltaRio.UserInterface.RTLListView
    Friend WithEvents Area_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents PnlUnmatchedArea As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents LstUnmatchedArea As GaltaRio.UserInterface.RTLListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Pnltopbarbottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblAreaList As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.Pnltopbarbottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlbottombar = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblAreaList = New System.Windows.Forms.Label
        Me.pnnLnkList = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.LstLinkList = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.pnlList = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.LstLinking = New GaltaRio.UserInterface.RTLListView
        Me.Area_Name = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.PnlCombo = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.PnlUnmatchedArea = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.LstUnmatchedArea = New GaltaRio.UserInterface.RTLListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.lblArea = New System.Windows.Forms.Label
        Me.BtnApply = New System.Windows.Forms.Button
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnnLnkList.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.PnlCombo.SuspendLayout()
        Me.PnlUnmatchedArea.SuspendLayout()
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(592, 45)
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
        'pnlbottombar
        '
        Me.pnlbottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlbottombar.Location = New System.Drawing.Point(0, 71)
        Me.pnlbottombar.Name = "pnlbottombar"
        Me.pnlbottombar.Size = New System.Drawing.Size(592, 1)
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(592, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 15
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblAreaList)
        Me.pnlMain.Controls.Add(Me.pnnLnkList)
        Me.pnlMain.Controls.Add(Me.pnlList)
        Me.pnlMain.Controls.Add(Me.PnlCombo)
        Me.pnlMain.Controls.Add(Me.BtnApply)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 400)
        Me.pnlMain.TabIndex = 16
        '
        'lblAreaList
        '
        Me.lblAreaList.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAreaList.AutoSize = True
        Me.lblAreaList.Location = New System.Drawing.Point(10, 131)
        Me.lblAreaList.Name = "lblAreaList"
        Me.lblAreaList.Size = New System.Drawing.Size(42, 16)
        Me.lblAreaList.TabIndex = 6
        Me.lblAreaList.Text = "Map To"
        '
        'pnnLnkList
        '
        Me.pnnLnkList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnnLnkList.Controls.Add(Me.LstLinkList)
        Me.pnnLnkList.Location = New System.Drawing.Point(10, 280)
        Me.pnnLnkList.Name = "pnnLnkList"
        Me.pnnLnkList.Size = New System.Drawing.Size(574, 120)
        Me.pnnLnkList.TabIndex = 5
        '
        'LstLinkList
        '
        Me.LstLinkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstLinkList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LstLinkList.FullRowSelect = True
        Me.LstLinkList.Location = New System.Drawing.Point(0, 0)
        Me.LstLinkList.MultiSelect = False
        Me.LstLinkList.Name = "LstLinkList"
        Me.LstLinkList.Size = New System.Drawing.Size(574, 120)
        Me.LstLinkList.TabIndex = 6
        Me.LstLinkList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Area"
        Me.ColumnHeader1.Width = 279
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Map to"
        Me.ColumnHeader2.Width = 290
        '
        'pnlList
        '
        Me.pnlList.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlList.Controls.Add(Me.LstLinking)
        Me.pnlList.Location = New System.Drawing.Point(10, 154)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(574, 90)
        Me.pnlList.TabIndex = 4
        '
        'LstLinking
        '
        Me.LstLinking.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Area_Name, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.LstLinking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstLinking.FullRowSelect = True
        Me.LstLinking.HideSelection = False
        Me.LstLinking.Location = New System.Drawing.Point(0, 0)
        Me.LstLinking.MultiSelect = False
        Me.LstLinking.Name = "LstLinking"
        Me.LstLinking.Size = New System.Drawing.Size(574, 90)
        Me.LstLinking.TabIndex = 4
        Me.LstLinking.View = System.Windows.Forms.View.Details
        '
        'Area_Name
        '
        Me.Area_Name.Text = "Area"
        Me.Area_Name.Width = 182
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Area_Id"
        Me.ColumnHeader3.Width = 189
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Level"
        Me.ColumnHeader4.Width = 186
        '
        'PnlCombo
        '
        Me.PnlCombo.Controls.Add(Me.PnlUnmatchedArea)
        Me.PnlCombo.Controls.Add(Me.lblArea)
        Me.PnlCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCombo.Location = New System.Drawing.Point(0, 0)
        Me.PnlCombo.Name = "PnlCombo"
        Me.PnlCombo.Size = New System.Drawing.Size(592, 128)
        Me.PnlCombo.TabIndex = 3
        '
        'PnlUnmatchedArea
        '
        Me.PnlUnmatchedArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlUnmatchedArea.Controls.Add(Me.LstUnmatchedArea)
        Me.PnlUnmatchedArea.Location = New System.Drawing.Point(10, 26)
        Me.PnlUnmatchedArea.Name = "PnlUnmatchedArea"
        Me.PnlUnmatchedArea.Size = New System.Drawing.Size(574, 100)
        Me.PnlUnmatchedArea.TabIndex = 6
        '
        'LstUnmatchedArea
        '
        Me.LstUnmatchedArea.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.LstUnmatchedArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstUnmatchedArea.FullRowSelect = True
        Me.LstUnmatchedArea.HideSelection = False
        Me.LstUnmatchedArea.Location = New System.Drawing.Point(0, 0)
        Me.LstUnmatchedArea.MultiSelect = False
        Me.LstUnmatchedArea.Name = "LstUnmatchedArea"
        Me.LstUnmatchedArea.Size = New System.Drawing.Size(574, 100)
        Me.LstUnmatchedArea.TabIndex = 6
        Me.LstUnmatchedArea.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Area"
        Me.ColumnHeader5.Width = 182
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Area_Id"
        Me.ColumnHeader6.Width = 197
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Level"
        Me.ColumnHeader7.Width = 186
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(10, 8)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(89, 16)
        Me.lblArea.TabIndex = 1
        Me.lblArea.Text = "Unmatched Area"
        '
        'BtnApply
        '
        Me.BtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnApply.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnApply.Location = New System.Drawing.Point(510, 255)
        Me.BtnApply.Name = "BtnApply"
        Me.BtnApply.Size = New System.Drawing.Size(73, 21)
        Me.BtnApply.TabIndex = 2
        Me.BtnApply.Text = "Apply"
        '
        'frmIMP_AreaMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmIMP_AreaMatch"
        Me.Text = "frmIMP_IndMatch"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnnLnkList.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.PnlCombo.ResumeLayout(False)
        Me.PnlUnmatchedArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
