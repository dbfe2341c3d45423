' Displays a DataTable read-only in an Infragistics grid, with a caption label that callers can
' extend. The caller assigns prp_setData before the form loads, because Load binds whatever table
' is held at that moment. Load then restores the main form's cursor, styles the grid and applies
' localized text. The OK button disposes the form.
Option Strict On
Option Explicit On

Imports System.Xml
Imports GaltaRio.Lib.DI_LibRTL

Public Class frmMappedData
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region "Global Declaration"
    Private mdtb As DataTable
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Mirrored = AppGeneral.RTL
    End Sub

    ''' <summary>
    ''' Stores only a reference to the caller's table, so the grid shows that same table once Load
    ''' binds it.
    ''' </summary>
    Public WriteOnly Property prp_setData() As DataTable
        Set(ByVal Value As DataTable)
            mdtb = New DataTable
            mdtb = Value
        End Set
    End Property
    ''' <summary>
    ''' Each assignment appends " : " and the value to the current label text, so two assignments of
    ''' A then B give "label : A : B".
    ''' </summary>
    Public WriteOnly Property prp_setDataValue() As String
        Set(ByVal Value As String)
            lblDataValue.Text = lblDataValue.Text + " : " + Value
        End Set
    End Property
    Private Sub Frm_MappedData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgSPO.DataSource = mdtb
        ' Restores the main form's cursor to default once the grid is bound.
        goFrmMain.Cursor = Cursors.Default
        SetGridAppearance()
        ApplyLanguageSettings()
    End Sub
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Marks F2 as handled so the grid does not act on that key.
    ''' </summary>
    Private Sub dgSPO_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgSPO.KeyDown
        If e.KeyCode = Keys.F2 Then
            e.Handled = True
        End If
    End Sub
    Private Sub SetGridAppearance()
        With dgSPO.DisplayLayout
            .GroupByBox.Hidden = True
            .CaptionVisible = Infragistics.Win.DefaultableBoolean.False
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            .TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            ' Runs only when rows exist and needs at least three columns. It keeps the third
            ' column single-line while the override below makes other cells multiline.
            If dgSPO.Rows.Count > 0 Then
                .Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.False
            End If
            With .Override
                .RowSelectors = Infragistics.Win.DefaultableBoolean.False
                .ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
                .SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended
                .CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                .RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
                .RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.EntireRow
                .NullText = ""
                .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
                .SelectedCellAppearance.ForeColor = Color.Black
                .SelectedCellAppearance.BackColor = Color.WhiteSmoke
                .ActiveCellAppearance.ForeColor = Color.Black
                .ActiveCellAppearance.BackColor = Color.WhiteSmoke
                .ActiveRowAppearance.BackColor = Color.White
                .ActiveRowAppearance.ForeColor = Color.Black
            End With
            ' Stops users from adding rows, so the bound table is not grown from this grid.
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .Appearance.BorderColor = Color.Gray
            .Appearance.BackColor = Color.White
            .Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        End With
    End Sub
    ''' <summary>
    ''' Takes the window title and OK tooltip from the language file under the keys IDENTIFY and OK.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim lXMLDoc As XmlDocument
        Dim ltool As ToolTip
        lXMLDoc = AppGeneral.GetLanguageFile
        ltool = New ToolTip
        Me.Text = AppGeneral.GetLngStringValue(lXMLDoc, "IDENTIFY")
        ltool.SetToolTip(Me.btnOk, AppGeneral.GetLngStringValue(lXMLDoc, "OK"))
        lXMLDoc = Nothing
    End Sub
End Class
