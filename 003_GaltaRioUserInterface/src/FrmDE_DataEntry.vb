' Designer half of a data entry form built on RTLForm. The constructor creates the controls
' through InitializeComponent, then uses the global gbRTL flag to switch the form, toolbar,
' navigation bar, caption bar and grid to right-to-left layout. Dispose releases the designer
' component container before calling the base form. The fields hold per-form state: two dialog
' references whose events this class can handle, copy text, a bound source table, and Boolean
' flags that start False except mbCloseForm.
Imports System.Windows.Forms
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_CaptionBar.DI5_CaptionBar
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports System.Object
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Data
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.MatrixtoTable
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports System.Data.OleDb.OleDbConnection
Imports Microsoft.Office.Interop
Imports TXTextControl

Partial Public Class FrmDE_DataEntry
    Inherits RTLForm

#Region "ctrl C Implementation"
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class receive events from the dialog once an
    ''' instance is assigned; until then the field is Nothing.
    ''' </summary>
    Private WithEvents oFrm_sort As FrmDE_Sort
    Private WithEvents ofrm_Decimal As FrmDE_Decimal
    Private mDecimal As Integer = -1
    Private msSort As String = ""
    Dim NewDataset As DataSet
    Dim mdTAble As DataTable

    Dim mbDontExit As Boolean = False
    Dim mbSort As Boolean = False
    Dim mbValidating As Boolean = False
    Dim mbCloseForm As Boolean = True

#End Region
#Region " Windows Form Designer generated code "
    Dim mCopyText As String = ""
    Dim mbInsertChar As Boolean
    ''' <summary>
    ''' WithEvents on the table lets handlers in this class react to its change events, but only
    ''' after a table is assigned to the field.
    ''' </summary>
    Private WithEvents mDT_Source As DataTable
    Dim mbMultipleCopy As Boolean

    Public Sub New()
        ' InitializeComponent creates every control touched below, so it must run before the RTL
        ' settings, or those references would still be Nothing.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        If gbRTL = True Then

            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If
        ' The grid direction is set in both branches so it always follows gbRTL, while the block
        ' above only changes the other controls when gbRTL is True.
        If gbRTL = True Then
            Me.UltraGrid.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            Me.UltraGrid.RightToLeft = Windows.Forms.RightToLeft.No
        End If
    End Sub


    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, when disposing is True;
        ' MyBase.Dispose runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents DE_ContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Pnltop As System.Windows.Forms.Panel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents PnltopPanelbottom As System.Windows.Forms.Panel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    ''' <summary>
    ''' The grid's RightToLeft value is assigned by the constructor from gbRTL, not left at its
    ''' designer setting.
    ''' </summary>
    Friend WithEvents UltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents Mnusort As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFootnotes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCount As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDecimal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDenominator As System.Windows.Forms.MenuItem
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnValidate As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

#End Region

End Class
