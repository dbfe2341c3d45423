<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeriesMapping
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlTopMain = New System.Windows.Forms.Panel
        Me.pnlInnerTop1 = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlIUSApply = New System.Windows.Forms.Panel
        Me.lblTotalMapped = New System.Windows.Forms.Label
        Me.lblUnmatchedSeries = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.lvwIUS = New System.Windows.Forms.ListView
        Me.colInd1 = New System.Windows.Forms.ColumnHeader
        Me.colUnit1 = New System.Windows.Forms.ColumnHeader
        Me.colsubgroup1 = New System.Windows.Forms.ColumnHeader
        Me.lblSeriesName = New System.Windows.Forms.Label
        Me.cmbSeriesName = New System.Windows.Forms.ComboBox
        Me.pnlIUSRemove = New System.Windows.Forms.Panel
        Me.btnRemove = New System.Windows.Forms.Button
        Me.lvwMapped = New System.Windows.Forms.ListView
        Me.colSeriesName = New System.Windows.Forms.ColumnHeader
        Me.colIndicator = New System.Windows.Forms.ColumnHeader
        Me.colUnit = New System.Windows.Forms.ColumnHeader
        Me.colSubgroupVal = New System.Windows.Forms.ColumnHeader
        Me.pnlMainTop = New System.Windows.Forms.Panel
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.pnlBottom.SuspendLayout()
        Me.pnlTopMain.SuspendLayout()
        Me.pnlInnerTop1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlIUSApply.SuspendLayout()
        Me.pnlIUSRemove.SuspendLayout()
        Me.pnlMainTop.SuspendLayout()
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
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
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
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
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
        Me.pnlMain.Controls.Add(Me.pnlMainTop)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 73)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(752, 501)
        Me.pnlMain.TabIndex = 5
        '
        'pnlIUSApply
        '
        Me.pnlIUSApply.Controls.Add(Me.lblTotalMapped)
        Me.pnlIUSApply.Controls.Add(Me.lblUnmatchedSeries)
        Me.pnlIUSApply.Controls.Add(Me.btnApply)
        Me.pnlIUSApply.Controls.Add(Me.lvwIUS)
        Me.pnlIUSApply.Controls.Add(Me.lblSeriesName)
        Me.pnlIUSApply.Controls.Add(Me.cmbSeriesName)
        Me.pnlIUSApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIUSApply.Location = New System.Drawing.Point(0, 36)
        Me.pnlIUSApply.Name = "pnlIUSApply"
        Me.pnlIUSApply.Size = New System.Drawing.Size(752, 286)
        Me.pnlIUSApply.TabIndex = 1
        '
        'lblTotalMapped
        '
        Me.lblTotalMapped.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalMapped.AutoSize = True
        Me.lblTotalMapped.Location = New System.Drawing.Point(6, 270)
        Me.lblTotalMapped.Name = "lblTotalMapped"
        Me.lblTotalMapped.Size = New System.Drawing.Size(19, 13)
        Me.lblTotalMapped.TabIndex = 115
        Me.lblTotalMapped.Text = "(0)"
        '
        'lblUnmatchedSeries
        '
        Me.lblUnmatchedSeries.AutoSize = True
        Me.lblUnmatchedSeries.Location = New System.Drawing.Point(79, 4)
        Me.lblUnmatchedSeries.Name = "lblUnmatchedSeries"
        Me.lblUnmatchedSeries.Size = New System.Drawing.Size(19, 13)
        Me.lblUnmatchedSeries.TabIndex = 114
        Me.lblUnmatchedSeries.Text = "(0)"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(670, 257)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(74, 24)
        Me.btnApply.TabIndex = 113
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'lvwIUS
        '
        Me.lvwIUS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwIUS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colInd1, Me.colUnit1, Me.colsubgroup1})
        Me.lvwIUS.FullRowSelect = True
        Me.lvwIUS.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwIUS.HideSelection = False
        Me.lvwIUS.Location = New System.Drawing.Point(9, 51)
        Me.lvwIUS.Name = "lvwIUS"
        Me.lvwIUS.Size = New System.Drawing.Size(735, 201)
        Me.lvwIUS.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwIUS.TabIndex = 112
        Me.lvwIUS.UseCompatibleStateImageBehavior = False
        Me.lvwIUS.View = System.Windows.Forms.View.Details
        '
        'colInd1
        '
        Me.colInd1.Text = "Indicator"
        Me.colInd1.Width = 257
        '
        'colUnit1
        '
        Me.colUnit1.Text = "Unit"
        Me.colUnit1.Width = 177
        '
        'colsubgroup1
        '
        Me.colsubgroup1.Text = "Subgroup"
        Me.colsubgroup1.Width = 289
        '
        'lblSeriesName
        '
        Me.lblSeriesName.AutoSize = True
        Me.lblSeriesName.Location = New System.Drawing.Point(6, 4)
        Me.lblSeriesName.Name = "lblSeriesName"
        Me.lblSeriesName.Size = New System.Drawing.Size(67, 13)
        Me.lblSeriesName.TabIndex = 111
        Me.lblSeriesName.Text = "Series Name"
        '
        'cmbSeriesName
        '
        Me.cmbSeriesName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSeriesName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeriesName.Location = New System.Drawing.Point(9, 22)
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
        Me.lvwMapped.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSeriesName, Me.colIndicator, Me.colUnit, Me.colSubgroupVal})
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
        'colSeriesName
        '
        Me.colSeriesName.Text = "Series Name"
        Me.colSeriesName.Width = 260
        '
        'colIndicator
        '
        Me.colIndicator.Text = "Indicator"
        Me.colIndicator.Width = 223
        '
        'colUnit
        '
        Me.colUnit.Text = "Unit"
        Me.colUnit.Width = 95
        '
        'colSubgroupVal
        '
        Me.colSubgroupVal.Text = "Subgroup"
        Me.colSubgroupVal.Width = 146
        '
        'pnlMainTop
        '
        Me.pnlMainTop.Controls.Add(Me.txtPath)
        Me.pnlMainTop.Controls.Add(Me.btnBrowse)
        Me.pnlMainTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainTop.Name = "pnlMainTop"
        Me.pnlMainTop.Size = New System.Drawing.Size(752, 36)
        Me.pnlMainTop.TabIndex = 0
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(9, 11)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(701, 20)
        Me.txtPath.TabIndex = 109
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(719, 11)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 108
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(9, 55)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(735, 189)
        Me.ListView1.TabIndex = 112
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'frmSeriesMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 614)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTopMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSeriesMapping"
        Me.Text = "SPSS"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTopMain.ResumeLayout(False)
        Me.pnlInnerTop1.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlIUSApply.ResumeLayout(False)
        Me.pnlIUSApply.PerformLayout()
        Me.pnlIUSRemove.ResumeLayout(False)
        Me.pnlMainTop.ResumeLayout(False)
        Me.pnlMainTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlIUSApply As System.Windows.Forms.Panel
    Friend WithEvents pnlIUSRemove As System.Windows.Forms.Panel
    Friend WithEvents pnlMainTop As System.Windows.Forms.Panel
    Friend WithEvents lblSeriesName As System.Windows.Forms.Label
    Friend WithEvents cmbSeriesName As System.Windows.Forms.ComboBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents lvwIUS As System.Windows.Forms.ListView
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents lvwMapped As System.Windows.Forms.ListView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents colSeriesName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIndicator As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSubgroupVal As System.Windows.Forms.ColumnHeader
    Friend WithEvents colInd1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUnit1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colsubgroup1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblUnmatchedSeries As System.Windows.Forms.Label
    Friend WithEvents lblTotalMapped As System.Windows.Forms.Label
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel

End Class
