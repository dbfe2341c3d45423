' A Windows form that holds the state for pairing areas with map files and sets up its controls
' for right-to-left languages. The constructor builds the designer controls first. It then reads
' AppGeneral.gbRTL and copies it onto the toolbars, panels, grids and splitters, and onto the tab
' control, tree view and list view when it is set. The private fields keep the current area,
' level, file paths, dates, mouse position and map action for the form's handlers. Dispose frees
' the designer's component container before the base form.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Import
Imports GaltaRio.Lib.DI_LibBAL.Import.Classes

Partial Public Class frmMap_Area
    Inherits RTLForm

    ''' <summary>
    ''' Created together with the form, so the find-and-replace dialog exists before any handler
    ''' runs; WithEvents lets Handles clauses attach to its events.
    ''' </summary>
    Private WithEvents mFrmFindAndReplace As New frmFindAndReplace
    Private WithEvents mDataTable As DataTable
    Private mugc As Xml_Editor.RTLGrid
    Private mfindTxtIndex As Integer
    Private msArea As String
    Private msAreaId As String
    Private msAreaName As String
    Private miParentLevel As Integer
    Private msShapeFileName As String = ""
    Private msMapFileName As String = ""
    Private msStartDate As String = ""
    Private msEndDate As String = ""
    Private msLevelText As String = ""
    Private msLevelName As String = ""
    Private moMap As GaltaRio.UserInterface.Mapping.Map
    Private mi_MouseX As Integer
    Private mi_MouseY As Integer
    Private mbShpTextLostFocus As Boolean
    Private mb_Paint As Boolean = True
    ''' <summary>
    ''' Starts in pointer mode until another action is chosen.
    ''' </summary>
    Private meMapAction As MapAction = MapAction.Pointer
    Private mbShowConfMsg As Boolean
    Private miSelNodeId As Integer
    Private moQueries As DI5_DAQuery.Queries
    Private msMapFolder As String = ""
    Private msMap_SrcDatabasePath As String = ""
    ''' <summary>
    ''' Alpha 50 of 255 gives a light gray (200, 200, 200) that is about 20 percent opaque, so
    ''' whatever lies under it stays visible.
    ''' </summary>
    Private moBlockColor As Color = Color.FromArgb(50, 200, 200, 200)

#Region " Windows Form Designer generated code "

	''' <summary>
	''' InitializeComponent must come first because every control touched below is created there;
	''' setting a property on one before that call would hit Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		AppGeneral2.SetRTL(Me, True) 'Set RTL text orientation for all controls.
		DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
		uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
		uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
		AppGeneral2.SetRTL(pnlShapeFile, True)
		pnlShapeFile.Mirrored = AppGeneral.gbRTL

		pnlMapArea.Mirrored = AppGeneral.gbRTL
		pnlMap.Mirrored = AppGeneral.gbRTL

		' These RightToLeft changes apply only in RTL mode. Otherwise the tab control, tree view
		' and list view keep their designer settings, unlike the panels, grids and splitters,
		' whose Mirrored flag is assigned in both modes.
		If AppGeneral.gbRTL Then
			tcMapArea.Mirrored = AppGeneral.gbRTL
			tcMapArea.RightToLeft = RightToLeft.Yes
			tvArea.Mirrored = AppGeneral.gbRTL
			tvArea.RightToLeft = RightToLeft.Yes
            lvSel.RightToLeftLayout = True
		End If
		ugMapFile.Mirrored = AppGeneral.gbRTL
		ugMapArea.Mirrored = AppGeneral.gbRTL
		Splitter1.Mirrored = AppGeneral.gbRTL
		Splitter2.Mirrored = AppGeneral.gbRTL
		Splitter3.Mirrored = AppGeneral.gbRTL
		Splitter4.Mirrored = AppGeneral.gbRTL
	End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Managed components are released only on an explicit Dispose; the base call below runs in
		' every case.
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Declared WithEvents so event handlers can bind to these controls with Handles clauses.
	''' </summary>
	Friend WithEvents pnlTop As RTLPanel
	Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
	Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
	Friend WithEvents pnlbottombar As RTLPanel
	Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
	Friend WithEvents pnlMain As RTLPanel
	Friend WithEvents tvArea As RTLTreeView
	Friend WithEvents Splitter1 As RTLSplitter
	Friend WithEvents pnlMap As RTLPanel
	Friend WithEvents pnlShapeFile As RTLPanel
	Friend WithEvents Splitter3 As RTLSplitter
	Friend WithEvents txtShapeFile As System.Windows.Forms.TextBox
	Friend WithEvents lblShapeFile As System.Windows.Forms.Label
	Friend WithEvents lblMapName As System.Windows.Forms.Label
    Friend WithEvents txtMapName As System.Windows.Forms.TextBox
    Friend WithEvents lblLevelName As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents chkSplit As System.Windows.Forms.CheckBox
    Friend WithEvents cmdShapeBrowse As System.Windows.Forms.Button
    Friend WithEvents ugMapFile As Xml_Editor.RTLGrid
	Friend WithEvents tpMap As RTLTabPage
    Friend WithEvents tpName As RTLTabPage
    Friend WithEvents FileOpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlMapArea As RTLPanel
	Friend WithEvents btnSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents tcMapArea As RTLTabControl
	Friend WithEvents TabPage1 As RTLTabPage
	Friend WithEvents lblDrag As System.Windows.Forms.Label
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents DI5_ToolBar2 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents TabPage2 As RTLTabPage
    Friend WithEvents ugMapArea As Xml_Editor.RTLGrid
#End Region
End Class
