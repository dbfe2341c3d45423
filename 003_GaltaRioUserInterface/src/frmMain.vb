' Builds the main window, sets its reading direction and releases its resources, and holds the
' fields it keeps while it is open. The constructor first lets the designer code create every
' control. It then reads AppGeneral.gbRTL once and applies it to the form, its panels, the tab
' control, the splitter and one task box, so the layout flips as a whole for right-to-left
' languages. Dispose releases the designer's component container before the base form cleans up.
' The other fields are flags, strings and WithEvents references, which let handler methods attach
' to events through Handles clauses.
Imports System.IO.Directory
Imports System.ComponentModel
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL.Metadata
Imports GaltaRio.Lib.DI_LibSDMX
Imports GaltaRio.Lib.DI_LibFTP
Imports GaltaRio.Lib.DI_LibBAL.Data_Formatting

Partial Public Class frmMain
	Inherits RTLForm
#Region " Declarations "

	Private mbLoadingNewApp As Boolean               'Flag to check if user is opening new Application

	'-- Common Constants
	Private msDone As String
	Private msProperties As String

	'-- Local Constants
	Private msSelected As String
	Private msAvailable As String
	''' <summary>
	''' Declared without New, so it stays Nothing until it is assigned and must not be used before
	''' then.
	''' </summary>
	Private oXMLReader As DI5_INIFile.DI5_IniFileReader
	Private mbClosingCanceled As Boolean = False 'indicates whether close request has been canceled in an opending form
	''' <summary>
	''' Both closing flags start False, so a new form begins with neither one set.
	''' </summary>
	Private mbClosingMsgPrompted As Boolean = False

#End Region

	''' <summary>
	''' InitializeComponent has to run before any mirroring step. Until it returns, every designer
	''' control field is Nothing, and setting Mirrored or RightToLeft on one would throw a
	''' NullReferenceException.
	''' </summary>
	Public Sub New()

		' The base RTLForm constructor runs first, before any designer control exists.
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		' Make the form Right-to-left
		Me.Mirrored = AppGeneral.gbRTL

		' RightToLeft takes the System.Windows.Forms.RightToLeft enumeration, in which 0 is No and
		' 1 is Yes, so the Boolean flag is turned into that number. With gbRTL True, RTL is 1 and
		' the picture panel and the task box switch to right-to-left. Otherwise both get 0.
		Dim RTL As Integer = 0
		If AppGeneral.gbRTL Then RTL = 1

		' mirror panels on Main form
		Me.panelMainClose.Mirrored = AppGeneral.gbRTL
		Me.panelMainTabControl.Mirrored = AppGeneral.gbRTL
		Me.panelMainTop.Mirrored = AppGeneral.gbRTL
		Me.panelMainTopParent.Mirrored = AppGeneral.gbRTL
		Me.picLeftPanelImage.Mirrored = AppGeneral.gbRTL
		' Unlike the panels above, this panel also gets the numeric RTL value, so its RightToLeft
		' property matches its Mirrored state.
		Me.picLeftPanelImage.RightToLeft = RTL

		Me.TabControlMain.Mirrored = AppGeneral.gbRTL

		' This is the only xpTB_ task box changed here. The other task boxes keep whatever
		' RightToLeft value the designer gave them.
		Me.xpTB_DC.RightToLeft = RTL

		Me.SplitterMain.Mirrored = AppGeneral.gbRTL

	End Sub

	'UPGRADE_WARNING: Overrides changed to Overloads. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A8E1AF48-A947-4CF8-AFC0-3F6ECC67315E"'
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Managed components are released only when disposing is True, which means the call came
		' through Dispose and not from the finalizer. During finalization, other managed objects
		' may already have been collected.
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' The base RTLForm cleanup runs in both cases, and always after the component container
		' has been handled.
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	'''  Returns a reference to the ObjectGatewaySummary Report 
	''' </summary>
	''' <remarks></remarks>
	Private WithEvents oDI5_Report As DI5_DB_SummaryReport.DI5_DB_SummaryReport

	''' <summary>
	''' Holds a COM automation reference into Word. It is declared without New, so it is Nothing
	''' until some code assigns it.
	''' </summary>
	Private moWord As Word.ApplicationClass
	Friend WithEvents lnlOG_New As System.Windows.Forms.LinkLabel
	Friend WithEvents mnuCTX_Splitter As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_FindReplace As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSpelling As System.Windows.Forms.MenuItem

	Private mbOptionDialogOpen As Boolean

	''' <summary>
	''' Because the field is WithEvents, assigning a new spelling form detaches the handlers from
	''' the old instance and attaches them to the new one automatically. Setting the field to
	''' Nothing removes them.
	''' </summary>
	Private WithEvents moFrmSpelling As frmSpelling
	Private mbShowSpelling As Boolean = False
	Private mbShowSpellingOptions As Boolean = False

#Region " Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Each designer control is declared WithEvents so its click and other events can be handled
	''' through Handles clauses. InitializeComponent assigns each field, so the controls exist only
	''' after the constructor has called it.
	''' </summary>
	Friend WithEvents lnkDE_Open As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDE_New As System.Windows.Forms.LinkLabel
	''' <summary>
	''' These themed XPTaskBox containers come from a third-party library and host the link labels
	''' declared below.
	''' </summary>
	Friend WithEvents xpTB_DE As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_DL As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_DC As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_DT As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents lnkDT_Open As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDT_New As System.Windows.Forms.LinkLabel
	Friend WithEvents panelLeftHide As RTLPanel
	Friend WithEvents picHideLeftPanel As System.Windows.Forms.PictureBox
	Friend WithEvents panelMainTabControl As RTLPanel
	Friend WithEvents panelMainClose As RTLPanel
	Friend WithEvents panelMainTop As RTLPanel
	Friend WithEvents TabControlMain As RTLTabControl
	Friend WithEvents picCloseApp As System.Windows.Forms.PictureBox
	Friend WithEvents panelLeftMain As RTLPanel
	Friend WithEvents picLeftPanelImage As RTLPanel
	Friend WithEvents panelMainTopParent As RTLPanel
	Friend WithEvents imgList16X16 As System.Windows.Forms.ImageList
	Friend WithEvents SplitterMain As RTLSplitter
	''' <summary>
	''' The file dialogs are kept as fields, so each one is reused between calls. Properties such as
	''' FileName and Filter keep their last values the next time the dialog is shown.
	''' </summary>
	Friend WithEvents savetplFile As System.Windows.Forms.SaveFileDialog
	Friend WithEvents opentplFile As System.Windows.Forms.OpenFileDialog
	Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
	Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
	Friend WithEvents mnuProperties As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFind As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Friend WithEvents mnuContent As System.Windows.Forms.MenuItem
	Friend WithEvents mnuTour As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpDesk As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_Count As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_SelectAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_UnSelectAll As System.Windows.Forms.MenuItem
	Friend WithEvents imgIUS As System.Windows.Forms.ImageList
	Friend WithEvents lnkDL_New As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDL_Open As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDT_Validate As System.Windows.Forms.LinkLabel
	''' <summary>
	''' A Windows Forms Timer raises Tick on the UI thread, so its handler can change controls
	''' directly without Invoke.
	''' </summary>
	Friend WithEvents tmrStatusBar As System.Windows.Forms.Timer
	Friend WithEvents lnkDT_Synchronize As System.Windows.Forms.LinkLabel
	Friend WithEvents xpTB_DTL As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents lnkDBSummaryReport As System.Windows.Forms.LinkLabel

	Friend WithEvents xpTB_MD As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_DU As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_DG As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_DEX As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents xpTB_Map As SteepValley.Windows.Forms.ThemedControls.XPTaskBox

	Friend WithEvents mnuCTX As System.Windows.Forms.ContextMenu
	Friend WithEvents mnu_CtxAvl As System.Windows.Forms.ContextMenu
	Friend WithEvents mnu_CtxSelectAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_CtxSelHighlighted As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_CtxAvlInfo As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_CtxSel As System.Windows.Forms.ContextMenu
	Friend WithEvents mnu_CtxClearAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_CtxClearHighlighted As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_CtxSelInfo As System.Windows.Forms.MenuItem
	Friend WithEvents lnkManageUsers As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDC_New As System.Windows.Forms.LinkLabel
	''' <summary>
	''' The color and folder dialogs are also single reused instances. The last chosen Color or
	''' SelectedPath is still set when the dialog is shown again.
	''' </summary>
	Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
	Friend WithEvents lnkDC_Open As System.Windows.Forms.LinkLabel
	Friend WithEvents FldrBrwDlg As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents lnkMDU_Open As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkMDU_XML As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDG_New As System.Windows.Forms.LinkLabel
	Friend WithEvents LnkDTImport As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDTExport As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDTSplit As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkMAP_AREA As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkMAP_Features As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkMAP_Blocks As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDT_SaveAs As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDE_SaveAs As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDL_SaveAs As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDC_SaveAs As System.Windows.Forms.LinkLabel
	Friend WithEvents LinkLabel11 As System.Windows.Forms.LinkLabel
	Friend WithEvents xpTB_REP As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
	Friend WithEvents lnkREC_SRC As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkDCR As System.Windows.Forms.LinkLabel
	Friend WithEvents Lnk_UploadDatabase As System.Windows.Forms.LinkLabel
	Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
	Friend WithEvents mnuCTXSpell As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuCTX_Count1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_SelectAll1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_UnSelectAll1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_Spelling As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCTX_Spelling_NeT As System.Windows.Forms.MenuItem
	Friend WithEvents LnkSPL As System.Windows.Forms.LinkLabel

#End Region


End Class
