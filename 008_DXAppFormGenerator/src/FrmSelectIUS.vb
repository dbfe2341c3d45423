' Declares the state, child controls and string constants of a Windows Forms dialog derived from
' RTLForm, and supplies its constructor and Dispose override. The constructor calls
' InitializeComponent first, so every control field below exists before Mirrored is set and the
' layout flip can reach them. Dispose releases the designer's component container before handing
' off to the base form. PassValues is a public event of type PassValuesEventHandler that other
' code can subscribe to.
Imports GaltaRio.Lib.DI_LibRTL.DILanguage
Imports GaltaRio.Lib.DI_LibRTL

Partial Public Class FrmSelectIUS
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region " Code for form Use Indicator/Unit/Subgroup "

    ''' <summary>
    ''' Each constant is a literal display label. Several contain an en dash rather than a hyphen,
    ''' so any text compared with them must use that same character or it will not match.
    ''' </summary>
    Private Const TEXTBOXSTRING As String = "Textbox"
    Private Const NUMERICTEXTBOX As String = "Numeric TextBox"
    Private Const CHECKBOXSTRING As String = "Checkbox"
    Private Const COMBOBOXSTRING As String = "ComboBox – Text"
    Private Const RADIOSTRING As String = "Radio – Text"
    Private Const SPECIALRADIO As String = "Radio – Numeric"
    Private Const SPECIALCOMBO As String = "ComboBox – Numeric"
    Private Const GRIDTYPEQUESTION As String = "Grid Type"

    ''' <summary>
    ''' These DataTable fields start as Nothing and stay so until assigned; code that reads their
    ''' rows or columns first needs them set.
    ''' </summary>
    Private mdtTableType As DataTable
    Private mbMultiTypeQuestion As Boolean = False
    Private mbSpecielButton As Boolean = False
    Private mdtbSubGroupDtable As DataTable
    ''' <summary>
    ''' WithEvents on a DataTable lets methods of this class handle the table's events through
    ''' Handles clauses, and assigning another table to the field moves those handlers to the new
    ''' instance.
    ''' </summary>
    Private WithEvents mdtbGridTable As DataTable


    ''' <summary>
    ''' Starts as Nothing; no ValueList exists until one is assigned.
    ''' </summary>
    Private vt As Infragistics.Win.ValueList
    ''' <summary>
    ''' The selected-key and formula strings start as empty strings rather than Nothing, so they can
    ''' be compared or concatenated before any value is assigned.
    ''' </summary>
    Private msSeletedKey As String = ""
    ''' <summary>
    ''' True by default, so the apply-button flag is on unless something clears it.
    ''' </summary>
    Private mbShowApplyButton As Boolean = True

    Private msNumType As String = ""
    Private msDeType As String = ""
    Private msNumFormula As String = ""
    Private msDeFormula As String = ""


    Friend WithEvents pnlOthers As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents txtMaximum As System.Windows.Forms.TextBox
    Friend WithEvents txtMinimum As System.Windows.Forms.TextBox
    Friend WithEvents lblMaximum As System.Windows.Forms.Label
    Friend WithEvents lblMinimum As System.Windows.Forms.Label
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultValue As System.Windows.Forms.Label
    Friend WithEvents pnlGridTypeQuestions As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents lblColumns As System.Windows.Forms.Label
    Friend WithEvents numRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents numColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRows As System.Windows.Forms.Button
    Friend WithEvents btnColumns As System.Windows.Forms.Button
    Friend WithEvents Panel3 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents dgGridTypeQuestion As Infragistics.Win.UltraWinGrid.UltraGrid
    ''' <summary>
    ''' Dim at class level declares private fields. These arrays are Nothing until sized or
    ''' assigned, so reading their length first throws.
    ''' </summary>
    Dim msarrColumnHeader() As String
    Dim msarrRowHeader() As String
    Dim mdtbGridTypeQuestionsTable As DataTable
    Dim mdtbTempGridTypeQuestionsTable As DataTable
    ''' <summary>
    ''' These dialog fields are WithEvents, so any Handles clauses on their events attach when an
    ''' instance is assigned and detach when the field is cleared or replaced.
    ''' </summary>
    Private WithEvents mfrmHeader As frmHeadersInfo
    Private WithEvents mofrmSelectIUSForCells As frmSelectIUSForCells
    Private WithEvents frmAddName As frmAddName


    Private meAggType As meAggregateType

    Dim mdtbComIdx As DataTable

    ''' <summary>
    ''' Raising this event reaches only handlers attached when it is raised. If none are attached,
    ''' RaiseEvent does nothing.
    ''' </summary>
    Public Event PassValues As PassValuesEventHandler

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Set after InitializeComponent so the mirroring applies to controls that already exist.
        ' It takes the RTL value in scope through the imported libraries.
        Me.Mirrored = RTL
        'Add any initialization after the InitializeComponent() call

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose (disposing True), not on
        ' finalization, when other managed objects may already have been collected.
        If disposing Then
            ' components stays Nothing if the designer never created a container, so it is checked
            ' before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Always runs, whatever the value of disposing, so the base form can release its own
        ' handles.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The designer creates these WithEvents controls in InitializeComponent, and their Handles
    ''' clauses take effect at that point. Using any of them before that call would meet Nothing.
    ''' </summary>
    Friend WithEvents CmbIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents CmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSub As System.Windows.Forms.ComboBox
    Friend WithEvents CmbType As System.Windows.Forms.ComboBox
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents cmbHeader As System.Windows.Forms.ComboBox
    Friend WithEvents LblHead As System.Windows.Forms.Label
    Friend WithEvents TxtText As System.Windows.Forms.TextBox
    Friend WithEvents LblText As System.Windows.Forms.Label

    Friend WithEvents Panel1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents LblIndicator As System.Windows.Forms.Label
    Friend WithEvents LblSubgroup As System.Windows.Forms.Label
    Friend WithEvents LblUnit As System.Windows.Forms.Label
    Friend WithEvents PnlSubgroupGrid As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents BtnNew As System.Windows.Forms.Button
    ''' <summary>
    ''' Like dgGridTypeQuestion and dgComIdx, this is an Infragistics UltraGrid rather than a
    ''' standard DataGridView, so its layout and events follow that library's API.
    ''' </summary>
    Friend WithEvents GrdSubGroup As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents txtQuestionNumber As System.Windows.Forms.TextBox
    Friend WithEvents LblQuestionNumber As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents BtnApply As System.Windows.Forms.Button
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents pnlCalculate As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents lvwQuestions As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwOptions As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnValidate As System.Windows.Forms.Button
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents chkRequired As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAggType As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents cmbAggType As System.Windows.Forms.ComboBox
    Friend WithEvents txtAggFormula As System.Windows.Forms.TextBox
    Friend WithEvents lvwAggOptions As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwAggQuestions As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAggType As System.Windows.Forms.Label
    Friend WithEvents pnlAggQuestions As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents TabControl1 As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tb1 As System.Windows.Forms.TabPage
    Friend WithEvents tb2 As System.Windows.Forms.TabPage
    Friend WithEvents cmbPercType As System.Windows.Forms.ComboBox
    Friend WithEvents tbcComIdx As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tbScale As System.Windows.Forms.TabPage
    Friend WithEvents tbIndices As System.Windows.Forms.TabPage
    Friend WithEvents lvwCompositeIndices As GaltaRio.Lib.DI_LibRTL.RTLListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbWeight As System.Windows.Forms.TabPage
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    ''' <summary>
    ''' These NumericUpDown controls clamp entered values to their Minimum and Maximum properties,
    ''' which the designer sets.
    ''' </summary>
    Friend WithEvents numMaxScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMinScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMaxScale As System.Windows.Forms.Label
    Friend WithEvents lblMinScale As System.Windows.Forms.Label
    Friend WithEvents dgComIdx As Infragistics.Win.UltraWinGrid.UltraGrid

#End Region

End Class
