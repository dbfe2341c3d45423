<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pdaSubgroupPanel
    Inherits System.Windows.Forms.Panel

    'Panel overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.GrdSubGroup = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.BtnNew = New System.Windows.Forms.Button
        Me.lblOptions = New System.Windows.Forms.Label
        Me.pnlSubgroup = New System.Windows.Forms.Panel
        Me.btnDelete = New System.Windows.Forms.Button
        CType(Me.GrdSubGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrdSubGroup
        '
        Me.GrdSubGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdSubGroup.DisplayLayout.MaxColScrollRegions = 1
        Me.GrdSubGroup.DisplayLayout.MaxRowScrollRegions = 1
        Me.GrdSubGroup.DisplayLayout.Override.CellPadding = 0
        Me.GrdSubGroup.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GrdSubGroup.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GrdSubGroup.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GrdSubGroup.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GrdSubGroup.Location = New System.Drawing.Point(6, 26)
        Me.GrdSubGroup.Name = "GrdSubGroup"
        Me.GrdSubGroup.Size = New System.Drawing.Size(619, 160)
        Me.GrdSubGroup.TabIndex = 118
        '
        'BtnNew
        '
        Me.BtnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNew.BackColor = System.Drawing.SystemColors.Control
        Me.BtnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnNew.Location = New System.Drawing.Point(537, 3)
        Me.BtnNew.Name = "BtnNew"
        Me.BtnNew.Size = New System.Drawing.Size(88, 21)
        Me.BtnNew.TabIndex = 120
        Me.BtnNew.Text = "Manage Options"
        Me.BtnNew.UseVisualStyleBackColor = False
        '
        'lblOptions
        '
        Me.lblOptions.Location = New System.Drawing.Point(4, 7)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(320, 16)
        Me.lblOptions.TabIndex = 119
        Me.lblOptions.Text = "Apply Options"
        '
        'pnlSubgroup
        '
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.GrdSubGroup)
        Me.Controls.Add(Me.BtnNew)
        Me.Controls.Add(Me.lblOptions)
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "pnlSubgroup"
        Me.Size = New System.Drawing.Size(632, 217)
        Me.TabIndex = 121
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.SystemColors.Control
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDelete.Location = New System.Drawing.Point(6, 190)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(73, 21)
        Me.btnDelete.TabIndex = 121
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'pdaSubgroupPanel
        '
        Me.Controls.Add(Me.pnlSubgroup)
        Me.Name = "pdaSubgroupPanel"
        Me.Size = New System.Drawing.Size(632, 217)
        CType(Me.GrdSubGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrdSubGroup As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents BtnNew As System.Windows.Forms.Button
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents pnlSubgroup As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button

End Class
