Imports System.Xml

Public Class frmDenominator
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
    Private miDenominatorColNum As Integer 'Denominator col selected by user
    Private mdtbCols As System.Data.DataTable
    Private mdtbDenominator As System.Data.DataTable 'previously saved setting for denominator columns 
    'this is required if user changes something in options while some display is active
    Private msDenominatorCol As String = ""  'need to keep track of user changes
    'will support only one denominator currently this var is not addition

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Mirrored = AppGeneral.RTL
    End Sub

    ''' <summary>
    ''' All three setters must be called before the form loads, because Load reads them.
    ''' </summary>
    Public WriteOnly Property prp_SetDenominatorColumn() As Integer 'from calling form
        Set(ByVal value As Integer)
            miDenominatorColNum = value
        End Set
    End Property
    Public WriteOnly Property prp_SetCurTbl() As DataTable
        Set(ByVal value As DataTable)
            mdtbCols = value
        End Set
    End Property
    Public WriteOnly Property prp_SetDenominatorTbl() As DataTable
        Set(ByVal value As DataTable)
            mdtbDenominator = value
        End Set
    End Property
    Public Event evt_RemoveDenominatorInfo()
    Public Event evt_SetDenominator(ByVal sDenominatorCol As String, ByVal iDenominatorColNum As Integer, ByVal iAppliedColNum As Integer)
    Public Event evt_ResetDenominatorCol()

    Private Sub frmDenominator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no table rows, the combo stays empty and the language texts are not applied.
        If IsNothing(mdtbCols) OrElse mdtbCols.Rows.Count = 0 Then Exit Sub
        AppGeneral.goFrmMain.Cursor = Cursors.Default
        lblColor.BackColor = AppGeneral.goDenominatorColsColor

        FillDenominatorColumn()
        ApplyLanguageSettings()
    End Sub
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim loListViewItem As ListViewItem

        If lvwApply.Items.Count = 0 Then Exit Sub

        'check for appropriate selection, atleast one item must be checked
        If msDenominatorCol.Trim.Length > 0 And miDenominatorColNum > -1 And lvwApply.CheckedItems.Count > 0 Then

            Me.Cursor = Cursors.WaitCursor

            'clean up previous denominator info and reset status
            RaiseEvent evt_RemoveDenominatorInfo()

            For Each loListViewItem In lvwApply.CheckedItems   'chose to be user friendly and loop through checked checkboxes
                ' The tag holds the column index set in FillListView. One event is raised for each
                ' checked column.
                RaiseEvent evt_SetDenominator(msDenominatorCol, miDenominatorColNum, CType(loListViewItem.Tag, Integer))
            Next
            Me.Cursor = Cursors.Default
            Me.Close()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The button's DialogResult closes the dialog after this event is raised.
        RaiseEvent evt_ResetDenominatorCol()
    End Sub
    Private Sub lblColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblColor.Click
        ColorDialog1.Color = AppGeneral.goDenominatorColsColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblColor.BackColor = ColorDialog1.Color
            ' The colour is stored globally at once, so Cancel does not undo it.
            AppGeneral.goDenominatorColsColor = ColorDialog1.Color
        End If
    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim loItem As System.Windows.Forms.ListViewItem

        For Each loItem In lvwApply.Items
            loItem.Checked = True
        Next

    End Sub
    Private Sub FillDenominatorColumn()
        Dim s As String = ""
        cmbDenominator.Items.Clear()
        ' Each label joins every row value of the column with a trailing space. For example, rows
        ' "Male" and "Total" give "Male Total ".
        For iCol As Integer = 0 To mdtbCols.Columns.Count - 1
            s = ""
            For iRow As Integer = 0 To mdtbCols.Rows.Count - 1
                s = s & mdtbCols.Rows(iRow).Item(iCol).ToString & " "
            Next
            cmbDenominator.Items.Add(s)  'this is the col name so setting it up here
            ' The preset column number picks the label to show. If it matches no column, nothing
            ' is preselected.
            If iCol = miDenominatorColNum Then msDenominatorCol = s
        Next

        If msDenominatorCol.Trim.Length > 0 Then
            cmbDenominator.Text = msDenominatorCol
        End If
    End Sub
    Private Sub FillListView()
        Dim s As String = ""
        Dim lvItem As ListViewItem
        lvwApply.Items.Clear()
        For iCol As Integer = 0 To mdtbCols.Columns.Count - 1
            s = ""
            For iRow As Integer = 0 To mdtbCols.Rows.Count - 1
                s = s & mdtbCols.Rows(iRow).Item(iCol).ToString & " "
            Next
            lvItem = New ListViewItem
            lvItem.Text = s
            lvItem.Tag = iCol
            If Not IsNothing(mdtbDenominator) Then
                ' The saved settings are matched as quoted strings on the denominator and applied
                ' column numbers. Without a saved table, Checked stays at its default of
                ' unchecked.
                If mdtbDenominator.Select("DenominatorCol='" & miDenominatorColNum & "' and AppliedCol ='" & iCol & "'").Length > 0 Then 'checks whether checkbox will be checked or not based upon saved settings
                    lvItem.Checked = True
                Else
                    lvItem.Checked = False
                End If
            End If
            lvwApply.Items.Add(lvItem)
            lvItem = Nothing
        Next
    End Sub
    Private Sub cmbDenominator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDenominator.SelectedIndexChanged
        Dim lvItem As ListViewItem

        If cmbDenominator.Items.Count = 0 Then Exit Sub
        If cmbDenominator.SelectedText Is Nothing Then Exit Sub
        msDenominatorCol = cmbDenominator.Text  'need this while applying setting after table has become less compact
        ' The list is only filled from here, so it stays empty until a denominator is selected.
        Call FillListView()
        'this is called to adjust the list following the combos selection
        For Each lvItem In lvwApply.Items
            ' Both lists add one entry per column in the same order, so the item whose column index
            ' equals the combo's selected index is the denominator itself. It is removed so a column
            ' cannot be applied to itself, and only the first match counts.
            If CType(lvItem.Tag, Integer) = cmbDenominator.SelectedIndex Then
                miDenominatorColNum = CType(lvItem.Tag, Integer)
                lvItem.Remove()
                Exit Sub
            End If
        Next
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim xmlDocLanguage As New XmlDocument
        Dim oToolTip As New ToolTip          '' Create the ToolTip and associate with the Form container.	
        xmlDocLanguage = AppGeneral.GetLanguageFile
        Me.Text = AppGeneral.GetLngStringValue(xmlDocLanguage, "DENOMINATOR")
        Me.Label2.Text = AppGeneral.GetLngStringValue(xmlDocLanguage, "COLOR")
        Me.ColumnHeader1.Text = AppGeneral.GetLngStringValue(xmlDocLanguage, "COLUMNS")
        Me.Label1.Text = AppGeneral.GetLngStringValue(xmlDocLanguage, "APPLYTO")
        Me.lblDeno.Text = AppGeneral.GetLngStringValue(xmlDocLanguage, "SEL_DEN_COL")
        Me.ColumnHeader1.Text = AppGeneral.GetLngStringValue(xmlDocLanguage, "COLUMNS")
        '' Set up the ToolTip text for the Control.
        oToolTip.SetToolTip(btnApply, AppGeneral.GetLngStringValue(xmlDocLanguage, "APPLY"))
        oToolTip.SetToolTip(btnCancel, AppGeneral.GetLngStringValue(xmlDocLanguage, "CANCEL"))
        oToolTip.SetToolTip(btnSelectAll, AppGeneral.GetLngStringValue(xmlDocLanguage, "SELECTALL"))

        'Set mirror image for the form depending upon the RightToLeft property
        If AppGeneral.RTL Then
            Me.lvwApply.Mirrored = AppGeneral.RTL
            Me.cmbDenominator.RightToLeft = RightToLeft.Yes
        End If

    End Sub
End Class
