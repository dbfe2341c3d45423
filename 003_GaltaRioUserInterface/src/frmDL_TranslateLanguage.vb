' Sets up a translation form whose fields and controls are shared across the class's members,
' together with public string type codes. The constructor builds the designer controls first and
' then applies right-to-left layout according to AppGeneral.gbRTL. Dispose releases the designer
' component container before handing off to the base form.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.InstanceUtility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Commands

Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

#Region " Constants "
    ''' <summary>
    ''' Constants are implicitly Shared in Visual Basic, so these codes can be read as
    ''' frmDL_TranslateLanguage.INDICATOR_TYPE without creating the form. Each code is a distinct
    ''' string, so comparisons against them never collide.
    ''' </summary>
    Public Const INDICATOR_TYPE As String = "I"
    Public Const TIMEPERIOD_TYPE As String = "T"
    Public Const AREA_TYPE As String = "A"
    Public Const DATA_VIEW_TYPE As String = "DV"
    Public Const DATA_VIEW_UNIT_TYPE As String = "DVU"
    Public Const DATA_VIEW_SOURCE_TYPE As String = "DVS"
    Public Const DATA_VIEW_SUBGROUP_TYPE As String = "DVG"
    Public Const TW1_TYPE As String = "TW1"
    Public Const TW2_TYPE As String = "TW2"
    Public Const TW3_TYPE As String = "TW3"
    Public Const TW4_TYPE As String = "TW4"
    Public Const TW5_TYPE As String = "TW5"
    Public Const TW6_TYPE As String = "TW6"
    Public Const TW7_TYPE As String = "TW7"
    Public Const GW1_TYPE As String = "GW1"
    Public Const GW2_TYPE As String = "GW2"
    Public Const GW3_TYPE As String = "GW3"
    Public Const GW4_TYPE As String = "GW4"
    Public Const MW1_TYPE As String = "MW1"
    Public Const MW2_TYPE As String = "MW2"
    Public Const MW3_TYPE As String = "MW3"
    Public Const MW4_TYPE As String = "MW4"
    Public Const MW5_TYPE As String = "MW5"
#End Region

#Region " Variables "
    ''' <summary>
    ''' The find-and-replace form is created when this form's fields are initialized, which happens
    ''' before the constructor body runs. WithEvents lets this class handle its events through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents mFrmFindAndReplace As New FrmDL_FindAndReplace
    ''' <summary>
    ''' Because the field is declared WithEvents, Handles-bound handlers follow whichever table is
    ''' assigned to it. It stays Nothing until a table is set.
    ''' </summary>
    Private WithEvents mDataTable As DataTable

    Dim mSrcLngName As String
    Dim mTablePrefix As String
    Dim moDA_SrcQueries As DI5_DAQuery.Queries

    Dim mSaveValues As Boolean
    Dim mfindTxtIndex As Integer  ' this variable holds the index of last found row

    Dim mbCountTransRows As Boolean

    Dim mTranslated_String As String
    Dim mAvailable_String As String

    Dim mbInsertChar As Boolean 'To Hold the original property value of the grid
    Dim mbMultipleCopy As Boolean
    ''' <summary>
    ''' Public, so code outside the form can read or reset it directly; it starts as False.
    ''' </summary>
    Public mb_FileSaved As Boolean = False
    Public msAreaMapMetadata_DisplayName As String

    Friend WithEvents pnlAssistant As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlTrg As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ucAssistantTRG As DI5_Assistant.DI5_Assistant
    Friend WithEvents RtlSplitter1 As GaltaRio.Lib.DI_LibRTL.RTLSplitter
    Friend WithEvents pnlSrc As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents ucAssistantSRC As DI5_Assistant.DI5_Assistant

#Region "Properties"

    Public mbImp_And_Exp_All As Boolean
#End Region

    ''' <summary>
    ''' Initialized to an empty string rather than Nothing, so string operations on it do not need a
    ''' null check.
    ''' </summary>
    Private msAssistantNid As String = ""

#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()

        ' This must run before the RTL block below, because that block reads controls that only
        ' exist after InitializeComponent creates them.
        Me.InitializeComponent()

        ' Mirroring is only switched on here and never explicitly switched off, so the value
        ' assigned inside this block is always True.
        If AppGeneral.gbRTL Then
            PnlMain.Mirrored = AppGeneral.gbRTL
            trview.Mirrored = AppGeneral.gbRTL
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            Splitter1.Mirrored = AppGeneral.gbRTL
        End If
        ' The grid's direction is set in both branches, so it is explicit whichever way gbRTL is
        ' set.
        If AppGeneral.gbRTL Then
            moDL_UltraGrid.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            moDL_UltraGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If

    End Sub
#End Region

#Region "Dispose Method"

    'frmDL_TranslateLanguage overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is True the call came from Dispose rather than the finalizer, and only
        ' then are the managed components released.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on every call, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Windows Form Designer generated code"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents trview As RTLTreeView
#End Region

#Region "Form Controls Required during Language Translation "

    Friend WithEvents moDL_UltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlToolBarBottom As System.Windows.Forms.Panel
    Friend WithEvents PnlMain As RTLPanel
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
#End Region

End Class
