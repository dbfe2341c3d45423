<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAreaMapping
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTopMain As System.Windows.Forms.Panel
    Friend WithEvents pnlInnerTop1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlIUSApply As System.Windows.Forms.Panel
    Friend WithEvents pnlIUSRemove As System.Windows.Forms.Panel
    Friend WithEvents cmbSeriesName As System.Windows.Forms.ComboBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents lvwMapped As System.Windows.Forms.ListView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents colArea As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMappedArea As System.Windows.Forms.ColumnHeader
    Friend WithEvents colInd1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSeriesName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwArea1 As System.Windows.Forms.ListView
    Friend WithEvents colAreaID1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAreaName1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTotalUnmatched As System.Windows.Forms.Label
    Friend WithEvents lblTotalMapped As System.Windows.Forms.Label
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlTopMain = New System.Windows.Forms.Panel()
        Me.pnlInnerTop1 = New System.Windows.Forms.Panel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar()
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlIUSApply = New System.Windows.Forms.Panel()
        Me.lvwArea1 = New System.Windows.Forms.ListView()
        Me.colAreaID1 = New System.Windows.Forms.ColumnHeader()
        Me.colAreaName1 = New System.Windows.Forms.ColumnHeader()
        Me.lblTotalMapped = New System.Windows.Forms.Label()
        Me.lblTotalUnmatched = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.cmbSeriesName = New System.Windows.Forms.ComboBox()
        Me.pnlIUSRemove = New System.Windows.Forms.Panel()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.lvwMapped = New System.Windows.Forms.ListView()
        Me.colArea = New System.Windows.Forms.ColumnHeader()
        Me.colMappedArea = New System.Windows.Forms.ColumnHeader()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colInd1 = New System.Windows.Forms.ColumnHeader()
        Me.colSeriesName = New System.Windows.Forms.ColumnHeader()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTopMain.SuspendLayout()
        Me.pnlInnerTop1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlIUSApply.SuspendLayout()
        Me.pnlIUSRemove.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.White
        Me.pnlBottom.Controls.Add(Me.ucDI5NavigationBar)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 574)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(752, 40)
        Me.pnlBottom.TabIndex = 2
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = False
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, -8)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(752, 48)
        Me.ucDI5NavigationBar.TabIndex = 10
        '
        'pnlTopMain
        '
        Me.pnlTopMain.BackColor = System.Drawing.Color.White
        Me.pnlTopMain.Controls.Add(Me.pnlInnerTop1)
        Me.pnlTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopMain.Name = "pnlTopMain"
        Me.pnlTopMain.Size = New System.Drawing.Size(752, 73)
        Me.pnlTopMain.TabIndex = 4
        '
        'pnlInnerTop1
        '
        Me.pnlInnerTop1.Controls.Add(Me.pnlTop)
        Me.pnlInnerTop1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInnerTop1.Location = New System.Drawing.Point(0, 0)
        Me.pnlInnerTop1.Name = "pnlInnerTop1"
        Me.pnlInnerTop1.Size = New System.Drawing.Size(752, 72)
        Me.pnlInnerTop1.TabIndex = 4
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTop.Controls.Add(Me.ucDI5CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlTopBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(752, 72)
        Me.pnlTop.TabIndex = 29
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = CType(1, Object)
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 27)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(752, 44)
        Me.ucDI5ToolBar.TabIndex = 51
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = CType("", Object)
        Me.ucDI5CaptionBar.diprop_CaptionRight = CType("", Object)
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(752, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(752, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.pnlIUSApply)
        Me.pnlMain.Controls.Add(Me.pnlIUSRemove)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 73)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(752, 501)
        Me.pnlMain.TabIndex = 5
        '
        'pnlIUSApply
        '
        Me.pnlIUSApply.Controls.Add(Me.cmbSeriesName)
        Me.pnlIUSApply.Controls.Add(Me.lvwArea1)
        Me.pnlIUSApply.Controls.Add(Me.lblTotalMapped)
        Me.pnlIUSApply.Controls.Add(Me.lblTotalUnmatched)
        Me.pnlIUSApply.Controls.Add(Me.btnApply)
        Me.pnlIUSApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIUSApply.Location = New System.Drawing.Point(0, 0)
        Me.pnlIUSApply.Name = "pnlIUSApply"
        Me.pnlIUSApply.Size = New System.Drawing.Size(752, 322)
        Me.pnlIUSApply.TabIndex = 1
        '
        'lvwArea1
        '
        Me.lvwArea1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwArea1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAreaID1, Me.colAreaName1})
        Me.lvwArea1.FullRowSelect = True
        Me.lvwArea1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwArea1.HideSelection = False
        Me.lvwArea1.Location = New System.Drawing.Point(9, 52)
        Me.lvwArea1.Name = "lvwArea1"
        Me.lvwArea1.Size = New System.Drawing.Size(735, 235)
        Me.lvwArea1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwArea1.TabIndex = 112
        Me.lvwArea1.UseCompatibleStateImageBehavior = False
        Me.lvwArea1.View = System.Windows.Forms.View.Details
        '
        'colAreaID1
        '
        Me.colAreaID1.Text = "Area ID"
        Me.colAreaID1.Width = 257
        '
        'colAreaName1
        '
        Me.colAreaName1.Text = "Area Name"
        Me.colAreaName1.Width = 470
        '
        'lblTotalMapped
        '
        Me.lblTotalMapped.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalMapped.AutoSize = True
        Me.lblTotalMapped.Location = New System.Drawing.Point(6, 304)
        Me.lblTotalMapped.Name = "lblTotalMapped"
        Me.lblTotalMapped.Size = New System.Drawing.Size(19, 13)
        Me.lblTotalMapped.TabIndex = 116
        Me.lblTotalMapped.Text = "(0)"
        '
        'lblTotalUnmatched
        '
        Me.lblTotalUnmatched.AutoSize = True
        Me.lblTotalUnmatched.Location = New System.Drawing.Point(6, 9)
        Me.lblTotalUnmatched.Name = "lblTotalUnmatched"
        Me.lblTotalUnmatched.Size = New System.Drawing.Size(19, 13)
        Me.lblTotalUnmatched.TabIndex = 115
        Me.lblTotalUnmatched.Text = "(0)"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(670, 293)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(74, 24)
        Me.btnApply.TabIndex = 113
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'cmbSeriesName
        '
        Me.cmbSeriesName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSeriesName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeriesName.Location = New System.Drawing.Point(9, 25)
        Me.cmbSeriesName.Name = "cmbSeriesName"
        Me.cmbSeriesName.Size = New System.Drawing.Size(735, 21)
        Me.cmbSeriesName.TabIndex = 110
        '
        'pnlIUSRemove
        '
        Me.pnlIUSRemove.Controls.Add(Me.btnRemove)
        Me.pnlIUSRemove.Controls.Add(Me.lvwMapped)
        Me.pnlIUSRemove.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlIUSRemove.Location = New System.Drawing.Point(0, 322)
        Me.pnlIUSRemove.Name = "pnlIUSRemove"
        Me.pnlIUSRemove.Size = New System.Drawing.Size(752, 179)
        Me.pnlIUSRemove.TabIndex = 2
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(670, 149)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(74, 24)
        Me.btnRemove.TabIndex = 114
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'lvwMapped
        '
        Me.lvwMapped.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwMapped.CheckBoxes = True
        Me.lvwMapped.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colArea, Me.colMappedArea})
        Me.lvwMapped.FullRowSelect = True
        Me.lvwMapped.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwMapped.HideSelection = False
        Me.lvwMapped.Location = New System.Drawing.Point(9, 3)
        Me.lvwMapped.Name = "lvwMapped"
        Me.lvwMapped.Size = New System.Drawing.Size(735, 140)
        Me.lvwMapped.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwMapped.TabIndex = 113
        Me.lvwMapped.UseCompatibleStateImageBehavior = False
        Me.lvwMapped.View = System.Windows.Forms.View.Details
        '
        'colArea
        '
        Me.colArea.Text = "Unmatched Area"
        Me.colArea.Width = 260
        '
        'colMappedArea
        '
        Me.colMappedArea.Text = "Mapped with"
        Me.colMappedArea.Width = 429
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(9, 55)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(735, 189)
        Me.ListView1.TabIndex = 112
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'colInd1
        '
        Me.colInd1.Text = "Indicator"
        Me.colInd1.Width = 257
        '
        'colSeriesName
        '
        Me.colSeriesName.Text = "Unmatched Area"
        Me.colSeriesName.Width = 260
        '
        'frmAreaMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 614)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTopMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmAreaMapping"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTopMain.ResumeLayout(False)
        Me.pnlInnerTop1.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlIUSApply.ResumeLayout(False)
        Me.pnlIUSApply.PerformLayout()
        Me.pnlIUSRemove.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
