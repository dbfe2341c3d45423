' Builds the layout of a right-to-left-aware form from designer-declared panels, list views, a
' tree view, splitters, toolbars, labels and tab pages, and holds private state fields for tree
' views, list counts, flow-chart node selection, panel flags and the current tab. The constructor
' must call InitializeComponent first, because the mirroring steps after it read and change the
' controls that call creates. When the application-wide RTL flag is on, it mirrors the containers
' and splitters and turns the arrow images on the move buttons. Dispose releases the designer
' component container before handing off to the base form.
#Region "NameSpaces"

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports System.Collections.Generic
Imports GaltaRio.Lib.DI_LibSDMX
Imports GaltaRio.Lib.DI_LibDAL

#End Region

Partial Public Class frmSPT_Elements
    Inherits RTLForm


    Private msLastClassification As String = ""
    Private mbSearchOn As Boolean
    Private m_tvw As System.Windows.Forms.TreeView

    ''' <summary>
    ''' Visual Basic sizes arrays by upper bound, so this holds eight tree view slots, indices 0
    ''' through 7.
    ''' </summary>
    Private m_TvwArray(7) As RTLTreeView

    Private iLoadingPos As Integer
    Private miAvlLstCount As Integer

    Private moAddFlow As Lassalle.Flow.AddFlow
    ''' <summary>
    ''' Starts False and pairs with miCFSelected.
    ''' </summary>
    Private mbCFSelected As Boolean = False
    Private miCFSelected As Integer
    ''' <summary>
    ''' Keeps the node last selected in the flow chart. moAddFlowNode_LastHover keeps the node last
    ''' hovered over, so the two can be tracked separately.
    ''' </summary>
    Private moAddFlowNode_Selected As Lassalle.Flow.Node
    Private moAddFlowNode_LastHover As Lassalle.Flow.Node

    Dim bProcessing As Boolean = False

    ''' <summary>
    ''' Separate Boolean flags for the tree, available, selected and groups panels.
    ''' </summary>
    Private bpnlTreeTop As Boolean
    Private bpnlAvlTop As Boolean
    Private bpnlSelTop As Boolean
    Private bpnlGroups As Boolean

    ''' <summary>
    ''' The form opens with the TAB_IND value as its current tab until something changes this field.
    ''' </summary>
    Private meCurrentTab As Tabselected = Tabselected.TAB_IND

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Set RTL properties if RTL mode is on
        pnlMain.Mirrored = AppGeneral.gbRTL
        ' Each Mirrored property is set straight from the flag, so these controls are also set
        ' back to non-mirrored when RTL is off.
        tbElements.Mirrored = AppGeneral.gbRTL
        pnlClassification.Mirrored = AppGeneral.gbRTL
        lstAvl.Mirrored = AppGeneral.gbRTL
        lstSel.Mirrored = AppGeneral.gbRTL
        pnlAvlTop.Mirrored = AppGeneral.gbRTL
        pnlTreeTop.Mirrored = AppGeneral.gbRTL
        pnlSelTop.Mirrored = AppGeneral.gbRTL

        ' RotateFlip changes the Image object in place. Rotate180FlipNone turns each arrow to
        ' point the opposite way, matching the mirrored layout. Each constructor call turns the
        ' image once.
        If AppGeneral.gbRTL = True Then
            btnAvlSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnselremoveall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnTrAutoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
        'Form Header Tool Bar
        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        'Form Bottom Navigation Bar
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        ' The toolbar, navigation bar and caption bar take the RTL setting through their own
        ' diprop_RTL property rather than Mirrored.
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

        ' The splitters are set only when RTL is on. Otherwise they keep whatever Mirrored value
        ' the designer gave them.
        If AppGeneral.gbRTL Then
            Me.SpltSel.Mirrored = True
            Me.SpltTree.Mirrored = True
        End If

    End Sub

#Region " Component Designer Generated Code "

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only when disposing is True, meaning a call through Dispose rather than finalization,
        ' are the designer components released. The base Dispose runs in both cases.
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
    ''' WithEvents lets methods attach to these controls' events through Handles clauses. The fields
    ''' are assigned when InitializeComponent runs.
    ''' </summary>
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlbottombar As RTLPanel
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents pnlSelGrad2 As RTLPanel
    Friend WithEvents pnlSelGrad1 As RTLPanel
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnSelRemoveHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnselremoveall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents SpltSel As RTLSplitter
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents pnlAvlGrad2 As RTLPanel
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents pnlAvlTop As RTLPanel
    Friend WithEvents btnAvlSelHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnAvlSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents SpltTree As RTLSplitter
    Friend WithEvents pnlTree As RTLPanel
    Friend WithEvents trvArea As RTLTreeView
    Friend WithEvents pnlTreeGrad2 As RTLPanel
    Friend WithEvents pnlTreeGrad1 As RTLPanel
    Friend WithEvents pnlTreeTop As RTLPanel
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnTrSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnTrAutoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    ''' <summary>
    ''' Each classification label below is followed by its own separator label, except lblSector,
    ''' which has none.
    ''' </summary>
    Friend WithEvents pnlClassification As RTLPanel
    Friend WithEvents lblConvention As Label
    Friend WithEvents lblsepConvention As Label
    Friend WithEvents lblInstitution As Label
    Friend WithEvents lblsepInstitution As Label
    Friend WithEvents lblSource As Label
    Friend WithEvents lblsepSource As Label
    Friend WithEvents lblTheme As Label
    Friend WithEvents lblsepTheme As Label
    Friend WithEvents lblCF As Label
    Friend WithEvents lblsepCF As Label
    Friend WithEvents lblGoal As Label
    Friend WithEvents lblsepGoal As Label
    Friend WithEvents lblSector As Label
    Friend WithEvents tbElements As RTLTabControl
    Friend WithEvents tpInd As RTLTabPage
    Friend WithEvents tpUnit As RTLTabPage
    Friend WithEvents tpSG As RTLTabPage
    Friend WithEvents tpTime As RTLTabPage
    Friend WithEvents tpArea As RTLTabPage
    Friend WithEvents tbSector As RTLTabPage
    Friend WithEvents tbGoal As RTLTabPage
    Friend WithEvents tbCF As RTLTabPage
    Friend WithEvents tbTheme As RTLTabPage
    Friend WithEvents tbInstitution As RTLTabPage
    Friend WithEvents tbConvention As RTLTabPage
    Friend WithEvents tbSource As RTLTabPage

#End Region

End Class
