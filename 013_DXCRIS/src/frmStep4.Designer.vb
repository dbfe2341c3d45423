<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStep4
    Inherits DX_CRIS.frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grdGeoCodes As Infragistics.Win.UltraWinGrid.UltraGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.grdGeoCodes = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlBottom.SuspendLayout()
        CType(Me.grdGeoCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnUpdate)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(5, 571)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(702, 40)
        Me.pnlBottom.TabIndex = 1
        '
        'btnUpdate
        '
        Me.btnUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUpdate.Location = New System.Drawing.Point(328, 8)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.TabIndex = 0
        Me.btnUpdate.Text = "Update"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(702, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "GeoCode Mapping between DevInfo 5.0 GeoCodes and CRIS GeoCodes"
        '
        'grdGeoCodes
        '
        Me.grdGeoCodes.DisplayLayout.GroupByBox.Hidden = True
        Me.grdGeoCodes.DisplayLayout.MaxColScrollRegions = 1
        Me.grdGeoCodes.DisplayLayout.MaxRowScrollRegions = 1
        Me.grdGeoCodes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdGeoCodes.DisplayLayout.Override.CellPadding = 0
        Me.grdGeoCodes.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.grdGeoCodes.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdGeoCodes.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdGeoCodes.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.grdGeoCodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGeoCodes.Location = New System.Drawing.Point(5, 28)
        Me.grdGeoCodes.Name = "grdGeoCodes"
        Me.grdGeoCodes.Size = New System.Drawing.Size(702, 543)
        Me.grdGeoCodes.TabIndex = 4
        '
        'frmStep4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 616)
        Me.Controls.Add(Me.grdGeoCodes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlBottom)
        Me.DockPadding.All = 5
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStep4"
        Me.Text = "frmStep4"
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.grdGeoCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
