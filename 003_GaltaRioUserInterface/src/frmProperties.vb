#Region "Environment"
#Region "SDK Packages"
Imports System.Windows.Forms.Cursor
Imports System.Windows.Forms.Control
#End Region

#Region "Internal Packages"
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.ToolBarControls
#End Region
#End Region

Partial Public Class frmProperties
    Inherits RTLForm

#Region "Class Member Declarations"
    ''' <summary>
    ''' These Integer fields start at 0 and the Boolean fields at False until some code assigns
    ''' them. The constructor does not set any of them, so their values at construction are the
    ''' language defaults.
    ''' </summary>
    Private iDefaultTreeIndex As Integer
    Private iDefaultPresentationMode As Integer
    Private bFormLoaded As Boolean
    ''' <summary>
    ''' These String fields start as Nothing rather than as a string value, so any code that reads
    ''' them before assigning them has to allow for Nothing.
    ''' </summary>
    Private sTrees As String
    Private msDataViewCols As String
    ''' <summary>
    ''' This is a plain field, not WithEvents, so no Handles clause can bind to it. It stays Nothing
    ''' until it is assigned, and it is not registered in the components container declared below.
    ''' </summary>
    Private oToolTip As ToolTip
    Private mbLngChanged As Boolean
    Private mbAppRestart As Boolean
    ''' <summary>
    ''' The explicit False is the value a Boolean gets by default anyway. Field initializers run
    ''' before the constructor body, so the flag is already False while InitializeComponent runs.
    ''' </summary>
    Private mbFormLoading As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because every control field below stays Nothing
    ''' until it is assigned there and the Mirrored and RightToLeft lines would fail on it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Apply RTL
        Me.Mirrored = gbRTL
        ' Each panel takes the same value as the form, in both directions. A panel that later
        ' needs to follow the interface direction needs its own line here.
        Me.Tabs.Mirrored = gbRTL
        ' PnlSel, PnlAvl, PnlAvlTop, PnlSelTop, pnlAvlGrad1 and pnlselGrad1 get no Mirrored line
        ' here, so they keep whatever the designer set, even when gbRTL is True.
        Me.pnlGeneral.Mirrored = gbRTL
        Me.pnlLanguage.Mirrored = gbRTL
        Me.pnlTvwSelection.Mirrored = gbRTL
        Me.pnlDataView.Mirrored = gbRTL
        Me.PnlDV.Mirrored = gbRTL
        Me.PnlMap.Mirrored = gbRTL
        Me.pnlSound.Mirrored = gbRTL
        Me.pnlModule.Mirrored = gbRTL
        ' This branch only ever sets RightToLeft.Yes. When gbRTL is False nothing is reset, so
        ' these controls keep whatever direction the designer gave them.
        If gbRTL Then
            'General Tab
            txtProductPath.RightToLeft = RightToLeft.Yes
            ' On a TextBox, RightToLeft.Yes makes typed text start from the right edge. On a
            ' CheckBox it moves the box to the right of its caption, so each General tab check box
            ' flips its layout this way.
            txtProductName.RightToLeft = RightToLeft.Yes
            chkAutoSelectFilter.RightToLeft = RightToLeft.Yes
            chkAreaTree.RightToLeft = RightToLeft.Yes
            chkGlobalColor.RightToLeft = RightToLeft.Yes
            chkPaging.RightToLeft = RightToLeft.Yes
            chkClassicView.RightToLeft = RightToLeft.Yes
            chkBigToolBar.RightToLeft = RightToLeft.Yes
            txtPagesize.RightToLeft = RightToLeft.Yes

            'Language Tab
            cmbFontSize1.RightToLeft = RightToLeft.Yes
            ' The language tab combo boxes and the font size control get right-aligned text.
            ' Labels such as lblFontName and lblLanguageName have no line here and keep their
            ' designer direction.
            cmbLanguages.RightToLeft = RightToLeft.Yes
            cmbFontName.RightToLeft = RightToLeft.Yes
            cmbFontStyle.RightToLeft = RightToLeft.Yes
            cmbDatabaseLanguage.RightToLeft = RightToLeft.Yes

            'Indicator Tab
            chkSector.RightToLeft = RightToLeft.Yes
            ' Only the check boxes on the Indicator tab are flipped. The matching opt radio
            ' buttons declared beside them have no line here, so they keep their designer
            ' direction.
            chkConvention.RightToLeft = RightToLeft.Yes
            chkGoal.RightToLeft = RightToLeft.Yes
            chkCF.RightToLeft = RightToLeft.Yes
            chkTheme.RightToLeft = RightToLeft.Yes
            chkSource.RightToLeft = RightToLeft.Yes
            chkInstitution.RightToLeft = RightToLeft.Yes
            chkShowIUS.RightToLeft = RightToLeft.Yes

            'Data View Tab
            chkDVAltClr.RightToLeft = RightToLeft.Yes

            'Module Tab
            chkTemplate.RightToLeft = RightToLeft.Yes
            ' Each Module tab check box listed here gets the same flip, so a new module check box
            ' needs its own line to match the others in a right-to-left layout.
            chkDataEntry.RightToLeft = RightToLeft.Yes
            chkLanguage.RightToLeft = RightToLeft.Yes
            chkCustomize.RightToLeft = RightToLeft.Yes
            chkDataExchange.RightToLeft = RightToLeft.Yes
            chkUsers.RightToLeft = RightToLeft.Yes
            chkTools.RightToLeft = RightToLeft.Yes
            chkGallery.RightToLeft = RightToLeft.Yes
            chkMapping.RightToLeft = RightToLeft.Yes
            chkMetadata.RightToLeft = RightToLeft.Yes
            chkReports.RightToLeft = RightToLeft.Yes
        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose. On the finalizer path,
        ' disposing is False and they are left alone.
        If disposing Then
            ' The container can be Nothing, so it is checked before it is disposed.
            If Not (components Is Nothing) Then
                ' Disposing the container disposes each component registered in it. Child controls
                ' are not released here, because the base form disposes its own control collection
                ' in MyBase.Dispose.
                components.Dispose()
            End If
        End If
        ' The base form is always disposed, whether or not disposing is True, so its own
        ' cleanup also runs on the finalizer path.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each field is declared WithEvents so that handlers in this class can bind through
    ''' Handles clauses. Reassigning a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' The tab control comes from the DI_LibRTL library, while most of its pages use
    ''' GaltaRio.UserInterface.RTLTabPage. The constructor sets Mirrored on Tabs itself but not on
    ''' any page.
    ''' </summary>
    Friend WithEvents Tabs As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tbGeneral As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tbSound As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tbLanguage As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents tbIndicator As GaltaRio.UserInterface.RTLTabPage
    Friend WithEvents chkConvention As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Every indicator check box has a radio button with the same suffix, such as chkConvention
    ''' with optConvention. When gbRTL is True, the constructor sets RightToLeft only on the chk
    ''' half of each pair.
    ''' </summary>
    Friend WithEvents optConvention As System.Windows.Forms.RadioButton
    Friend WithEvents chkInstitution As System.Windows.Forms.CheckBox
    Friend WithEvents optInstitution As System.Windows.Forms.RadioButton
    Friend WithEvents chkSource As System.Windows.Forms.CheckBox
    Friend WithEvents optSource As System.Windows.Forms.RadioButton
    Friend WithEvents chkTheme As System.Windows.Forms.CheckBox
    Friend WithEvents optTheme As System.Windows.Forms.RadioButton
    Friend WithEvents chkCF As System.Windows.Forms.CheckBox
    Friend WithEvents optCF As System.Windows.Forms.RadioButton
    Friend WithEvents chkGoal As System.Windows.Forms.CheckBox
    Friend WithEvents optGoal As System.Windows.Forms.RadioButton
    Friend WithEvents chkSector As System.Windows.Forms.CheckBox
    Friend WithEvents optSector As System.Windows.Forms.RadioButton
    Friend WithEvents cmbLanguages As System.Windows.Forms.ComboBox
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents lblFontStyle As System.Windows.Forms.Label
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents lblLanguageName As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents pnlGeneral As RTLPanel
    Friend WithEvents pnlLanguage As RTLPanel
    Friend WithEvents chkClassicView As System.Windows.Forms.CheckBox
    Friend WithEvents chkBigToolBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkAreaTree As System.Windows.Forms.CheckBox
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents txtProductPath As System.Windows.Forms.TextBox
    Friend WithEvents lblProductPath As System.Windows.Forms.Label
    Friend WithEvents txtProductName As System.Windows.Forms.TextBox
    Friend WithEvents lblInterfaceLanguage As System.Windows.Forms.Label
    Friend WithEvents cmbFontName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFontStyle As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Despite the cmb prefix, this field is a NumericUpDown, so it holds a numeric value and not a
    ''' selected list item. The constructor still gives it RightToLeft.Yes along with the real combo
    ''' boxes.
    ''' </summary>
    Friend WithEvents cmbFontSize1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDatabaseLanguage As System.Windows.Forms.Label
    Friend WithEvents cmbDatabaseLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lblGlobalColor As System.Windows.Forms.Label
    Friend WithEvents chkPaging As System.Windows.Forms.CheckBox
    Friend WithEvents txtPagesize As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoSelectFilter As System.Windows.Forms.CheckBox
    Friend WithEvents chkGlobalColor As System.Windows.Forms.CheckBox
    Friend WithEvents pnlTvwSelection As RTLPanel
    Friend WithEvents lblSelectIndicatorsBy As System.Windows.Forms.Label
    Friend WithEvents chkShowIUS As System.Windows.Forms.CheckBox
    Friend WithEvents tbDataView As RTLTabPage
    Friend WithEvents PnlDV As RTLPanel
    Friend WithEvents lblColumnArrangement As System.Windows.Forms.Label
    Friend WithEvents pnlDataView As RTLPanel
    Friend WithEvents lblDVAltClr As System.Windows.Forms.Label
    Friend WithEvents chkDVAltClr As System.Windows.Forms.CheckBox
    Friend WithEvents PnlSel As RTLPanel
    Friend WithEvents PnlAvl As RTLPanel
    Friend WithEvents PnlAvlTop As RTLPanel
    ''' <summary>
    ''' A standard Splitter lets the user resize the control docked next to it at run time. Its
    ''' direction is not changed in the constructor.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PnlSelTop As RTLPanel
    Friend WithEvents lblDVSelHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnDVRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSortSep As System.Windows.Forms.Label
    Friend WithEvents btnDVUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnDvdown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnDVSelect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnDVSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblAvlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents lstDVAvl As RTLListView
    Friend WithEvents lstDVSel As RTLListView
    Friend WithEvents tbMap As RTLTabPage
    Friend WithEvents PnlMap As RTLPanel
    Friend WithEvents btnSmooth As System.Windows.Forms.Button
    Friend WithEvents lblMapDefClrs As System.Windows.Forms.Label
    Friend WithEvents lblMapClr4Fill As System.Windows.Forms.Label
    Friend WithEvents lblMapClr3Fill As System.Windows.Forms.Label
    Friend WithEvents lblMapClr2Fill As System.Windows.Forms.Label
    Friend WithEvents lblMapClr1Fill As System.Windows.Forms.Label
    Friend WithEvents pnlSound As RTLPanel
    Friend WithEvents btnPlay As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSound As System.Windows.Forms.Label
    Friend WithEvents bntSoundsBrowse As System.Windows.Forms.Button
    Friend WithEvents cmbSounds As System.Windows.Forms.ComboBox
    Friend WithEvents pnlselGrad1 As RTLPanel
    Friend WithEvents btnBrowseLngFile As System.Windows.Forms.Button
    ''' <summary>
    ''' This page is a standard TabPage, unlike the RTLTabPage type used by the other pages. The
    ''' constructor mirrors pnlModule but makes no RTL call on this page.
    ''' </summary>
    Friend WithEvents tbModule As System.Windows.Forms.TabPage
    ''' <summary>
    ''' These module check boxes are among those set to RightToLeft.Yes in the constructor when
    ''' gbRTL is True, so their boxes sit to the right of their captions in that layout.
    ''' </summary>
    Friend WithEvents chkTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents chkDataEntry As System.Windows.Forms.CheckBox
    Friend WithEvents chkTools As System.Windows.Forms.CheckBox
    Friend WithEvents chkReports As System.Windows.Forms.CheckBox
    Friend WithEvents chkMetadata As System.Windows.Forms.CheckBox
    Friend WithEvents chkMapping As System.Windows.Forms.CheckBox
    Friend WithEvents chkLanguage As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomize As System.Windows.Forms.CheckBox

End Class
