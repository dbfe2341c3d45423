Partial Public Class frmMappedData

    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnl1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnl3 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnl2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblDataValue As System.Windows.Forms.Label
    Friend WithEvents ucUGridSPO As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnOk As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnl1 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.ucUGridSPO = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnl3 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.lblDataValue = New System.Windows.Forms.Label
        Me.pnl2 = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.btnOk = New System.Windows.Forms.Button
        Me.pnl1.SuspendLayout()
        CType(Me.ucUGridSPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl3.SuspendLayout()
        Me.pnl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl1
        '
        Me.pnl1.BackColor = System.Drawing.Color.White
        Me.pnl1.Controls.Add(Me.ucUGridSPO)
        Me.pnl1.Controls.Add(Me.pnl3)
        Me.pnl1.Controls.Add(Me.pnl2)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 0)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(544, 270)
        Me.pnl1.TabIndex = 0
        '
        'ucUGridSPO
        '
        Me.ucUGridSPO.DisplayLayout.MaxColScrollRegions = 1
        Me.ucUGridSPO.DisplayLayout.MaxRowScrollRegions = 1
        Me.ucUGridSPO.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucUGridSPO.DisplayLayout.Override.CellPadding = 0
        Me.ucUGridSPO.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucUGridSPO.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.ucUGridSPO.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucUGridSPO.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucUGridSPO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucUGridSPO.Location = New System.Drawing.Point(0, 24)
        Me.ucUGridSPO.Name = "ucUGridSPO"
        Me.ucUGridSPO.Size = New System.Drawing.Size(544, 214)
        Me.ucUGridSPO.TabIndex = 8
        Me.ucUGridSPO.Text = "UltraGrid4"
        '
        'pnl3
        '
        Me.pnl3.Controls.Add(Me.lblDataValue)
        Me.pnl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl3.Location = New System.Drawing.Point(0, 0)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(544, 24)
        Me.pnl3.TabIndex = 7
        '
        'lblDataValue
        '
        Me.lblDataValue.AutoSize = True
        Me.lblDataValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataValue.Location = New System.Drawing.Point(8, 5)
        Me.lblDataValue.Name = "lblDataValue"
        Me.lblDataValue.Size = New System.Drawing.Size(62, 16)
        Me.lblDataValue.TabIndex = 0
        Me.lblDataValue.Text = "Data Value"
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.btnOk)
        Me.pnl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl2.Location = New System.Drawing.Point(0, 238)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(544, 32)
        Me.pnl2.TabIndex = 6
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnOk.Location = New System.Drawing.Point(464, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "OK"
        '
        'frmMappedData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnOk
        Me.ClientSize = New System.Drawing.Size(544, 270)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnl1)
        Me.Name = "frmMappedData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information"
        Me.pnl1.ResumeLayout(False)
        CType(Me.ucUGridSPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl3.ResumeLayout(False)
        Me.pnl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
