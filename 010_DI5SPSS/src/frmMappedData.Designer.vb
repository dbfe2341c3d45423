Imports GaltaRio.Lib.DI_LibRTL

Partial Public Class frmMappedData
#Region "Windows Form Designer generated code"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents dgSPO As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblDataValue As System.Windows.Forms.Label
    Friend WithEvents pnlBttm As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.dgSPO = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.lblDataValue = New System.Windows.Forms.Label()
        Me.pnlBttm = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        CType(Me.dgSPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlBttm.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.dgSPO)
        Me.pnlMain.Controls.Add(Me.pnlTop)
        Me.pnlMain.Controls.Add(Me.pnlBttm)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(544, 270)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.Mirrored = AppGeneral.RTL
        '
        'dgSPO
        '
        Me.dgSPO.DisplayLayout.MaxColScrollRegions = 1
        Me.dgSPO.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgSPO.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgSPO.DisplayLayout.Override.CellPadding = 0
        Me.dgSPO.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgSPO.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgSPO.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgSPO.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgSPO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgSPO.Location = New System.Drawing.Point(0, 24)
        Me.dgSPO.Name = "dgSPO"
        Me.dgSPO.Size = New System.Drawing.Size(544, 214)
        Me.dgSPO.TabIndex = 8
        Me.dgSPO.Text = "UltraGrid4"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblDataValue)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(544, 24)
        Me.pnlTop.TabIndex = 7
        Me.pnlTop.Mirrored = AppGeneral.RTL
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
        'pnlBttm
        '
        Me.pnlBttm.Controls.Add(Me.btnOk)
        Me.pnlBttm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBttm.Location = New System.Drawing.Point(0, 238)
        Me.pnlBttm.Name = "pnlBttm"
        Me.pnlBttm.Size = New System.Drawing.Size(544, 32)
        Me.pnlBttm.TabIndex = 6
        Me.pnlBttm.Mirrored = AppGeneral.RTL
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
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "frmMappedData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information"
        Me.pnlMain.ResumeLayout(False)
        CType(Me.dgSPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlBttm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
