Imports GaltaRio.Lib.DI_LibRTL

Partial Class frmMapping
    Inherits RTLForm

    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblAreaId As System.Windows.Forms.Label
    Friend WithEvents nudDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents tabMapping As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tpTable As System.Windows.Forms.TabPage
    Friend WithEvents tpSPO As System.Windows.Forms.TabPage
    Friend WithEvents tpRows As System.Windows.Forms.TabPage
    Friend WithEvents tpColumns As System.Windows.Forms.TabPage
    Friend WithEvents pnlTopBarBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents splt1 As System.Windows.Forms.Splitter
    Friend WithEvents splt3 As System.Windows.Forms.Splitter
    Friend WithEvents pnlTopRow1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTopRow2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ucUGridRow2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridRow1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridCol2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridCol1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridSPO As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlCol2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlColHeader2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlCol1Header As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlRowMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlColMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlSPO As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTabControls As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTable As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTopMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblTables As System.Windows.Forms.Label
    Friend WithEvents lblTblCaption As System.Windows.Forms.Label
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents lbl9 As System.Windows.Forms.Label
    Friend WithEvents lbl8 As System.Windows.Forms.Label
    Friend WithEvents pnlInnerTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
End Class
