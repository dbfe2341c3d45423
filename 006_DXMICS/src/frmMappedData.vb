' Shows a caller-supplied DataTable in a styled grid, with a label that can have a value appended.
' The caller must set diprop_setData before the form loads, because Load binds the grid to moDt.
' Load then styles the grid layout and applies language text. The tooltip made during language
' setup is kept in a field so the Disposed handler can release it.
Imports GaltaRio.Lib.DI_LibRTL

Partial Public Class frmMappedData

#Region "Variable Declaration"

    ''' <summary>
    ''' Holds the table until Load binds it; if diprop_setData is never set, the grid gets Nothing
    ''' as its source.
    ''' </summary>
    Private moDt As DataTable
    Private moToolTip As ToolTip

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Mirrored = AppGeneral.RTL
        InitializeComponent()
    End Sub

    Public WriteOnly Property diprop_setData() As DataTable
        Set(ByVal Value As DataTable)
            moDt = New DataTable
            ' Keeps a reference to the caller's own table, so the grid shows that same object.
            moDt = Value
        End Set
    End Property

    Public WriteOnly Property diprop_setDataValue() As String
        Set(ByVal Value As String)
            ' Appends rather than replaces, so each set adds a segment: label "Value" set with "X"
            ' becomes "Value : X", and a second set with "Y" gives "Value : X : Y".
            Me.lblDataValue.Text = Me.lblDataValue.Text + " : " + Value
        End Set
    End Property

#Region "Form Load "

    Private Sub Frm_MappedData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Binding must come before setGridAppearance, which reads the row count and the bound
        ' columns.
        Me.ucUGridSPO.DataSource = moDt

        setGridAppearance()

        ' Creates the tooltip that the Disposed handler frees.
        ApplyLanguageSettings()
    End Sub

    Private Sub frmMappedData_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' The form can be disposed without Load having run, in which case no tooltip exists.
        If moToolTip IsNot Nothing Then
            moToolTip.Dispose()
            moToolTip = Nothing
        End If
    End Sub

#End Region

#Region "Cancel button's Click event "

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Disposing closes the form and raises Disposed, which releases the tooltip.
        Me.Dispose()

    End Sub

#End Region

#Region "Set Grid Appearance"

    Private Sub setGridAppearance()
        Dim objUG As Infragistics.Win.UltraWinGrid.UltraGrid
        Dim udispLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout

        objUG = Me.ucUGridSPO
        udispLayout = objUG.DisplayLayout

        udispLayout.GroupByBox.Hidden = True
        udispLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        udispLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        udispLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
        udispLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None

        If objUG.Rows.Count > 0 Then
            udispLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.False
        End If

        With udispLayout.Override
            .RowSelectors = Infragistics.Win.DefaultableBoolean.False

            .ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
            .SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended

            .CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            ' Lets rows size themselves to fit multi-line text. Manual resizing is only by
            ' dragging row borders.
            .RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
            .RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowBordersOnly

            'cell appearance
            .NullText = ""
            .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
            'This code is to change the cell highlight colors
            .SelectedCellAppearance.ForeColor = Color.Black
            .SelectedCellAppearance.BackColor = Color.WhiteSmoke

            'To disable cell highlighting when grid loose its focus
            .ActiveCellAppearance.ForeColor = Color.Black
            .ActiveCellAppearance.BackColor = Color.WhiteSmoke

            'To show active row
            .ActiveRowAppearance.BackColor = Color.White
            .ActiveRowAppearance.ForeColor = Color.Black

        End With
        ' Stops users from adding rows to the caller's table through the grid.
        udispLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No

        udispLayout.Appearance.BorderColor = Color.Gray
        udispLayout.Appearance.BackColor = Color.White
        udispLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        udispLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        udispLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand

        udispLayout = Nothing
    End Sub

#End Region

#Region "Apply Language Settings"

    Private Sub ApplyLanguageSettings()
        Dim loLng As Xml.XmlDocument
        loLng = GetLanguageFile()
        Dim loToolTip As New ToolTip
        moToolTip = loToolTip
        ' Captions come from the language XML by key, so a missing key affects only that text.
        Me.Text = GetLngStringValue(loLng, "IDENTIFY")
        loToolTip.SetToolTip(btnOk, GetLngStringValue(loLng, "OK"))
        ' Mirrors the panels to match the form-level Mirrored setting made in the constructor.
        If AppGeneral.RTL = True Then
            pnl1.Mirrored = True
            pnl2.Mirrored = True
            pnl3.Mirrored = True
        Else
            pnl1.Mirrored = False
            pnl2.Mirrored = False
            pnl3.Mirrored = False
        End If
        loLng = Nothing
    End Sub

#End Region

End Class
