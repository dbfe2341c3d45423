' Holds the state and controls of an import dialog form that works with a selected database, query
' objects, registry updates and a list view. The constructor builds the controls and then applies
' right-to-left layout from the global AppGeneral.gbRTL flag. It also resets the remembered
' calling form and option. Dispose releases the designer component container before the base form
' cleans up.
#Region "Imports"
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid.DevInfoGrid
Imports System.ComponentModel
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid

Imports Lassalle.Flow

Imports System.Math
Imports System.Resources
Imports System.Xml.Xsl

Imports ADODB
Imports System.Data.OleDb


#End Region

Partial Public Class frmDT_Import
    Inherits RTLForm

    Dim mo_SelectedDB As DI5_DB.DataBase
    Dim moDA_Queries As New DI5_DAQuery.Queries
    Dim mbSearchText As Boolean

    Private mCallingForm As String
    Private mCallingFormOption As ForType

    Private miMaxLevels As Integer
    ''' <summary>
    ''' This field, together with mLastCallingForm and mLastCallingFormOptions, holds the previous
    ''' selection. The constructor sets only the calling form pair, to an empty string and
    ''' ForType._None, so this field starts as Nothing.
    ''' </summary>
    Private mLastSelDB As String
    Private mLastCallingForm As String
    Private mLastCallingFormOptions As ForType
   
    Private msPrefix As String
    Private msLng As String
    Private mImportText As String = ""

    Private mChkText As String = ""
    Private mLstIndHeadingText As String = ""
    Private mLstUnitHeadingText As String = ""
    Private mLstSexHeadingText As String = ""
    Private mLstAGEHeadingText As String = ""
    Private mLstLocationHeadingText As String = ""
    Private mLstOtherHeadingText As String = ""
    Private mLstLayerText As String = ""
    ''' <summary>
    ''' In VB the declared bound is the upper index, so this array has seven slots, 0 through 6.
    ''' </summary>
    Private mICType(6) As String
    Private msLoading As String = ""
    Private msMetadataInfo As String = ""
    Private msSource As String = ""
    Public mbSectors As Boolean = False
    Private mLstSubHeadingText As String = "" 'changed for version 5.0.2 i.e. specifically for terms


    Private mLevelText As String = ""
    Private moToolTip As ToolTip
    Private mbDI4_DB As Boolean = False
    Private mbShowSector As Boolean = True

    Public msRegistryFile As String
    ''' <summary>
    ''' WithEvents lets methods handle this registry updater's events through Handles clauses, as
    ''' long as the field holds an instance.
    ''' </summary>
    Private WithEvents moRegistry As DI5_RegistryUpdate.DI5_RegistryUpdate
    Private meFilType As FileType

    Private mSelectedValues As String
    'updates the count value against the user selected field record
    Private mSelectedValuesCount As Integer
    ''' <summary>
    ''' Although declared outside the designer region, this text box is still mirrored in the
    ''' constructor like the other check and text controls.
    ''' </summary>
    Friend WithEvents txtIHSN As System.Windows.Forms.TextBox
    Private mSelectedFor As String = ""

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent must run first, because the right-to-left settings below touch controls
    ''' that exist only after it creates them.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' RightToLeft.No is 0 and RightToLeft.Yes is 1, so the integer maps the flag straight onto
        ' the enum: gbRTL True gives 1, which is RightToLeft.Yes.
        Dim rtlvalue As Integer = 0
        If AppGeneral.gbRTL = True Then
            rtlvalue = 1
        End If
        ' Only the form and the list view take the Mirrored flag. The check boxes and the IHSN
        ' text box get just the RightToLeft property.
        Me.Mirrored = AppGeneral.gbRTL
        Me.lstImportIUS.Mirrored = AppGeneral.gbRTL
        Me.lstImportIUS.RightToLeft = CType(rtlvalue, RightToLeft)
        Me.chkSectors.RightToLeft = CType(rtlvalue, RightToLeft)
        Me.chkIHSN.RightToLeft = CType(rtlvalue, RightToLeft)
        Me.txtIHSN.RightToLeft = CType(rtlvalue, RightToLeft)
        Me.chkSelectAll.RightToLeft = CType(rtlvalue, RightToLeft)
        Me.chkRegistry.RightToLeft = CType(rtlvalue, RightToLeft)
        ' Starting from an empty calling form and _None means the first comparison with a real
        ' calling form always finds a change.
        mLastCallingForm = ""
        mLastCallingFormOptions = ForType._None

    End Sub

    'Overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit dispose. The base Dispose runs in
        ' both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' These controls are declared WithEvents so event handlers elsewhere in the class can bind to
    ''' them with Handles clauses.
    ''' </summary>
    Friend WithEvents lstImportIUS As GaltaRio.UserInterface.RTLListView
    Friend WithEvents ssPanelBottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ssPanelTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents txtDBSelection As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents DB_Open_Dialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuLstRight As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCount As System.Windows.Forms.MenuItem
    Friend WithEvents mnuselectall As System.Windows.Forms.MenuItem
    Friend WithEvents unselectall As System.Windows.Forms.MenuItem
    Friend WithEvents txtSearchIndicator As System.Windows.Forms.TextBox
    Friend WithEvents lblImportFile As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents cmdUpdateRegistry As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblUseRegistry As System.Windows.Forms.Label
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdImportDES As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents chkIHSN As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectors As System.Windows.Forms.CheckBox
#End Region

End Class
