Imports XPCommonControls

Imports Microsoft.Office.Interop

Imports Lassalle.Flow

Imports TXTextControl
Imports TXTextControl.Web

Imports GaltaRio.Lib.DI_LibBAL

Imports GaltaRio.Lib.DI_LibBAL.Data
Imports GaltaRio.Lib.DI_LibBAL.Utility

Imports GaltaRio.Lib.DI_LibBAL.UserControls
Imports GaltaRio.Lib.DI_LibBAL.Import
Imports GaltaRio.Lib.DI_LibBAL.Lookup
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Bibliography
Imports GaltaRio.Lib.DI_LibBAL.Classes


Partial Class frmMap_Area
	Inherits RTLForm
	Friend WithEvents Splitter4 As RTLSplitter
	Friend WithEvents lvSel As RTLListView
	Friend WithEvents cmdApply As System.Windows.Forms.Button
	Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
	Friend WithEvents btnClearAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents Splitter2 As RTLSplitter
	Friend WithEvents txtLevelName As System.Windows.Forms.TextBox
	Friend WithEvents lblBlockName As System.Windows.Forms.Label
	Friend WithEvents txtBlockName As System.Windows.Forms.TextBox
	Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents cboStartDay As System.Windows.Forms.ComboBox
	Friend WithEvents cboStartMonth As System.Windows.Forms.ComboBox
	Friend WithEvents cboStartYear As System.Windows.Forms.ComboBox
	Friend WithEvents cboEndDay As System.Windows.Forms.ComboBox
	Friend WithEvents cboEndMonth As System.Windows.Forms.ComboBox
	Friend WithEvents cboEndYear As System.Windows.Forms.ComboBox
	Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
End Class
