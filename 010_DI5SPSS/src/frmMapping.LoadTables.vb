' Builds and resets the mapping form's state from the open SPSS output document. LoadTablesCombo
' scans the output items for pivot tables and lists them in mdtbDT. It then sizes a set of
' parallel per-table DataTable arrays to that count and fills them through LoadAllTables, which
' reads each pivot table and gives it a defaults table. ReloadControlsAndFillValues drives this
' after ClearTables releases the previous tables, then lays out the header, loads the indicator,
' unit, subgroup and source lookups from the main database and applies the global defaults.
' SetDefaultTabValues pushes one table's stored defaults into the entry controls, and
' DisposeObjects releases everything at the end.
Option Strict Off
Option Explicit On

Imports DI5_SPSS.AppGeneral
Imports GaltaRio.Lib.DI_LibRTL.UTIL
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibRTL

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Declarations"

#Region "Private Constant and Variables"

    ''' <summary>
    ''' Prefix of each per-table defaults table name; LoadAllTables appends the table's position,
    ''' giving DefaultValues_Table0, DefaultValues_Table1 and so on.
    ''' </summary>
    Private Const DEFAULT_TBLNAME As String = "DefaultValues_Table"

    ''' <summary>
    ''' Lookup tables loaded from the main database by FetchRecordForTblCaption; each backs the
    ''' matching combo, and SetDefaultTabValues filters them by GID.
    ''' </summary>
    Private mdtbIndicator As DataTable
    Private mdtbUnit As DataTable
    Private mdtbSubgroup As DataTable
    Private mdtbSource As DataTable
    Private moBrush As System.Drawing.SolidBrush
    ''' <summary>
    ''' One defaults table per pivot table, indexed like the rows of mdtbDT, with Element/Value/GID
    ''' rows for Indicator, Unit, Subgroup, Source, Area, Timeperiod and Decimals.
    ''' </summary>
    Private mdtbDefaultDT() As DataTable

    Private msDBFilename As String  'Database filename to save mapping information
    Private msSPSSFilename As String  'SPSS file name

    ''' <summary>
    ''' Parallel per-table arrays, all ReDimmed together to the pivot-table count in
    ''' LoadTablesCombo, so slot i belongs to row i of mdtbDT.
    ''' </summary>
    Private mdtbCols() As DataTable
    Private mdtbRows() As DataTable
    Private mdtbMappedCols() As DataTable
    Private mdtbMappedRows() As DataTable
    Private mdtbMapTypeCols() As DataTable
    Private mdtbMapTypeRows() As DataTable
    Private mdtbValue() As DataTable
    Private mdtbSPOTable() As DataTable

    ''' <summary>
    ''' Pivot tables found in the output document: DisplayName is the caption shown in cmbTables and
    ''' ItemNo is the item's index in goSpssOutputDoc.Items.
    ''' </summary>
    Private mdtbDT As DataTable
    Private moXlApp As Object

    Private miTableIndex As Integer

    Private msTablePrefix As String
    Private msLngCode As String

    Private miDecimalFound As Integer
    ''' <summary>
    ''' Separator for the global default indicator, subgroup and unit strings; only the part before
    ''' the first separator is shown in the combos.
    ''' </summary>
    Private msDelimiter As String
    Private mdtbDenominator() As DataTable

    ''' <summary>
    ''' Set when LoadTablesCombo finds at least one pivot table; the database lookups are loaded
    ''' only while it is true.
    ''' </summary>
    Private mbTableExists As Boolean
    Private mdtbTableCaption() As DataTable

#End Region

#Region "Controls"

    Friend WithEvents Panel1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents nudDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtArea As System.Windows.Forms.TextBox
    Friend WithEvents txtAreaId As System.Windows.Forms.TextBox
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSubgroup As System.Windows.Forms.ComboBox
    Friend WithEvents dgRow2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents dgRow1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblTables As System.Windows.Forms.Label
    Friend WithEvents cmbTables As System.Windows.Forms.ComboBox
    Friend WithEvents lblTblCaption As System.Windows.Forms.Label
    Friend WithEvents dgCol2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents dgCol1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents dgSPO As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar

#End Region

#End Region

#Region "Private Sub and Functions"

    ''' <summary>
    ''' Rebuilds the form for the current output document. Order matters: the combo is detached and
    ''' old tables released before LoadTablesCombo allocates new ones, and the prefix and language
    ''' code must be set before FetchRecordForTblCaption queries the database with them.
    ''' </summary>
    Private Sub ReloadControlsAndFillValues()
        'Check whether any tables exists
        If IsNothing(cmbTables.DataSource) = False Then cmbTables.DataSource = Nothing
        miTableIndex = 0  'initializing at starting

        ClearTables()  'Release the objects used for clean or reexecuting condition

        'Lod Tables combo box
        SetGridAppearance(dgSPO, True, True)
        LoadTablesCombo()

        'Make visible false of combo and label if only one QueryResult found i.e Only one SPO table found
        If IsNothing(mdtbDT) = True OrElse mdtbDT.Rows.Count = 1 Then
            ' With a single pivot table the selector adds nothing, so it is hidden and the caption
            ' label moves to the top of the panel.
            lblTables.Visible = False
            cmbTables.Visible = False
            lblTblCaption.Top = 4  'because there is no sense of label of the table since there is one table only
        Else
            lblTables.Visible = True
            cmbTables.Visible = True
            ' Caption sits 2 pixels under the combo; e.g. combo Top 10 and Height 21 put it at 33.
            lblTblCaption.Top = cmbTables.Top + cmbTables.Height + 2
        End If

        ' Panel height follows the caption label so either layout fits; caption Top 4 and Height
        ' 13 give a panel of 19.
        Panel1.Height = lblTblCaption.Top + lblTblCaption.Height + 2

        SetGridAppearance(dgCol1, True, False)
        SetGridAppearance(dgCol2, True, False)
        SetGridAppearance(dgRow1, True, False)
        SetGridAppearance(dgRow2, True, False)

        'DB filename
        msSPSSFilename = gsSPS_Filename

        'Set mapping table prefix - mandatory and Language Code into common variable
        If gsMainDatabaseFile.Trim.Length > 0 And mbTableExists = True Then
            ' Without a main database or pivot tables the lookups are not reloaded and the combos
            ' are not rebound.
            GetAndSet_Prefix_LngCode()
            FetchRecordForTblCaption()
        End If

        msDBFilename = gsMainDatabaseFile

        'Setting Decimal Numeric Selector Value
        nudDecimal.Value = miDecimalFound

        'Set parameter values to Indicator/Unit/Subgroup from Global
        cmbIndicator.Text = Split(gsDefaultIndicator, msDelimiter)(0)
        ' Like the indicator line above, keeps only the text before the first msDelimiter, so with
        ' "|" as delimiter a default "A|B" shows "A".
        cmbSubgroup.Text = Split(gsDefaultSubgroup, msDelimiter)(0)
        cmbUnit.Text = Split(gsDefaultUnit, msDelimiter)(0)

        'NavigationBar --- To select the highlighted Item in the combo of NavigationBar 
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
    End Sub

    ''' <summary>
    ''' Reapplies the caption, navigation choices, highlight brush and language to the form; the old
    ''' brush is disposed before a new one is made from goGlobalColor so repeated calls leave no
    ''' undisposed brushes.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        'Forms label and caption
        ucDI5CaptionBar.diprop_CaptionLeft = gsSPSFormsArray(2, 1) 'Caption Left holds form Name (Version Name Dependent) inside toolbar

        'Set Navigationbar Options
        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)

        If IsNothing(moBrush) = False Then moBrush.Dispose()
        moBrush = New SolidBrush(goGlobalColor)

        'NavigationBar --- To select the highlighted Item in the combo of NavigationBar 
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        'Applying changes of language for any forms of SPSS
        ApplyLangugeSettings()

    End Sub

    ''' <summary>
    ''' Lists each pivot table of the output document and prepares per-table storage. Example: items
    ''' 0 and 2 not pivot, 1 and 3 pivot give rows ("Table 1", 1) and ("Table 2", 3), so DisplayName
    ''' counts pivot tables while ItemNo keeps the document index.
    ''' </summary>
    Private Sub LoadTablesCombo()
        Dim oTable As spsswin.ISpssItem
        Dim oItems As spsswin.ISpssItems
        Dim i As Integer, iCount As Integer

        Try
            mdtbDT = New DataTable

            'Schema for datatable - mdtbDt
            mdtbDT.Columns.Add(New DataColumn("DisplayName", System.Type.GetType("System.String")))
            mdtbDT.Columns.Add(New DataColumn("ItemNo", System.Type.GetType("System.Int32")))

            oItems = goSpssOutputDoc.Items

            For i = 0 To oItems.Count - 1
                oTable = oItems.GetItem(i)
                'Procedure dependency 5 for pivot table
                If oTable.SPSSType = 5 Then
                    ' SPSSType 5 marks a pivot table; other items are skipped and do not advance
                    ' the Table numbering.
                    iCount += 1
                    Dim oRow As DataRow = mdtbDT.NewRow()
                    oRow("DisplayName") = "Table " & iCount
                    oRow("ItemNo") = i
                    mdtbDT.Rows.Add(oRow)
                    mdtbDT.AcceptChanges()
                End If
            Next

        Catch ex As Exception
            ' After an error the rows read so far stay in mdtbDT and iCount, so the steps below
            ' run for that partial count.
            ShowErrorMessage(ex)
        End Try

        If iCount > 0 Then
            ' With no pivot tables nothing is allocated or bound and cmbTables keeps no data
            ' source.
            mbTableExists = True
            SetProgressbar(0, iCount)
            ' Arrays are sized 0 to iCount - 1 without Preserve, replacing any earlier tables, so
            ' ClearTables must have disposed them first.
            ReDim mdtbDenominator(iCount - 1)
            createDenominatorTable(iCount - 1)
            ReDim mdtbTableCaption(iCount - 1)
            ReDim mdtbCols(iCount - 1)
            ReDim mdtbRows(iCount - 1)
            ReDim mdtbMappedCols(iCount - 1)
            ReDim mdtbMappedRows(iCount - 1)
            ReDim mdtbMapTypeCols(iCount - 1)
            ReDim mdtbMapTypeRows(iCount - 1)
            ReDim mdtbValue(iCount - 1)
            ReDim mdtbSPOTable(iCount - 1)
            ReDim mdtbDefaultDT(iCount - 1)
            ' Needs the arrays sized above and advances the progress bar whose range was just set
            ' to iCount.
            LoadAllTables()
            'Bind the data to combo box
            cmbTables.DisplayMember = "DisplayName"
            cmbTables.ValueMember = "ItemNo"

            ' DataSource is assigned after DisplayMember and ValueMember so the binding uses those
            ' columns from the start.
            cmbTables.DataSource = mdtbDT
            goStatusBar.progressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Releases the form's resources; moXlApp is late-bound, so Quit is resolved at run time under
    ''' Option Strict Off and moXlApp must hold an object here.
    ''' </summary>
    Private Sub DisposeObjects()
        'Release Table combobox data source
        If IsNothing(cmbTables.DataSource) = False Then cmbTables.DataSource = Nothing
        If IsNothing(mdtbDT) = False Then mdtbDT.Dispose()
        If IsNothing(moBrush) = False Then moBrush.Dispose()
        moXlApp.Quit()
        moXlApp = Nothing
        ClearObjects(True)
    End Sub

    ''' <summary>
    ''' Empties the caption and disposes the table list and every per-table table; returns early
    ''' when the arrays were never allocated, e.g. on the first load.
    ''' </summary>
    Private Sub ClearTables()
        lblTblCaption.Text = ""
        If IsNothing(mdtbDT) = False Then
            mdtbDT.Dispose()
            mdtbDT = Nothing
        End If

        If IsNothing(mdtbCols) Then Exit Sub
        For j As Integer = 0 To UBound(mdtbCols)
            ' A set mdtbCols(j) is taken to mean every parallel slot at j holds a table; a Nothing
            ' in any of them would throw on Dispose.
            If IsNothing(mdtbCols(j)) = False Then
                mdtbCols(j).Dispose()
                mdtbRows(j).Dispose()
                mdtbMappedCols(j).Dispose()
                mdtbMappedRows(j).Dispose()
                mdtbMapTypeCols(j).Dispose()
                mdtbMapTypeRows(j).Dispose()
                mdtbValue(j).Dispose()
                mdtbSPOTable(j).Dispose()
                mdtbDefaultDT(j).Dispose()

                mdtbCols(j) = Nothing
                mdtbRows(j) = Nothing
                mdtbMappedCols(j) = Nothing
                mdtbMappedRows(j) = Nothing
                mdtbMapTypeCols(j) = Nothing
                mdtbMapTypeRows(j) = Nothing
                mdtbValue(j) = Nothing
                mdtbSPOTable(j) = Nothing

                mdtbDenominator(j).Dispose()
                mdtbDenominator(j) = Nothing

                mdtbTableCaption(j).Dispose()
                mdtbTableCaption(j) = Nothing
            End If

        Next
    End Sub

    ''' <summary>
    ''' Loads indicator, unit, subgroup and source records for the current prefix and language code
    ''' and binds them to their combos. A blank row is added to each lookup, and a blank item to
    ''' cmbSource, so a field can be left empty and SetDefaultTabValues can select " " for an empty
    ''' source.
    ''' </summary>
    Private Sub FetchRecordForTblCaption()
        Dim oRow As DataRow

        Try
            If IsNothing(mdtbIndicator) = False Then mdtbIndicator.Dispose()
            If IsNothing(mdtbUnit) = False Then mdtbUnit.Dispose()
            If IsNothing(mdtbSubgroup) = False Then mdtbSubgroup.Dispose()
            If IsNothing(mdtbSource) = False Then mdtbSource.Dispose()

            mdtbIndicator = New DataTable
            mdtbUnit = New DataTable
            mdtbSubgroup = New DataTable

            mdtbIndicator = GetRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, geElementType.INDICATOR, False, "", "%")
            mdtbUnit = GetRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, geElementType.UNIT, False, "", "%")
            mdtbSubgroup = GetRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, geElementType.SUBGROUP, False, "", "%")

            oRow = mdtbIndicator.NewRow()
            oRow("Indicator_Name") = " "
            oRow("Indicator_GId") = " "
            mdtbIndicator.Rows.Add(oRow)
            oRow = Nothing

            oRow = mdtbUnit.NewRow()
            oRow("Unit_Name") = " "
            oRow("Unit_GID") = " "
            mdtbUnit.Rows.Add(oRow)
            oRow = Nothing

            oRow = mdtbSubgroup.NewRow()
            oRow("Subgroup_Val") = " "
            oRow("Subgroup_Val_GId") = " "
            mdtbSubgroup.Rows.Add(oRow)
            oRow = Nothing

            'Bind the combo from indicator table 
            cmbIndicator.DisplayMember = "Indicator_Name"
            cmbIndicator.ValueMember = "Indicator_GId"
            ' Binding a DataTable binds its DefaultView, so this sort orders the combo list by
            ' name.
            mdtbIndicator.DefaultView.Sort = "Indicator_Name"
            cmbIndicator.DataSource = mdtbIndicator

            'Bind the combo from unit table
            cmbUnit.DisplayMember = "Unit_Name"
            cmbUnit.ValueMember = "Unit_GID"
            mdtbUnit.DefaultView.Sort = "Unit_Name"
            cmbUnit.DataSource = mdtbUnit

            'Bind the combo from subgroup table  
            cmbSubgroup.DisplayMember = "Subgroup_Val"
            cmbSubgroup.ValueMember = "Subgroup_Val_GId"
            mdtbSubgroup.DefaultView.Sort = "Subgroup_Val"
            cmbSubgroup.DataSource = mdtbSubgroup

            'Bind combo with source table
            mdtbSource = New DataTable
            mdtbSource = GetRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, geElementType.SOURCE, False, "", "%")
            mdtbSource.DefaultView.Sort = "IC_Name"

            cmbSource.Items.Clear()
            cmbSource.Items.Add(" ")

            For Each oRow In mdtbSource.Rows
                cmbSource.Items.Add(oRow.Item("IC_Name").ToString)
            Next

        Catch ex As Exception
            ' A failure is reported and the combos not yet reached keep their previous contents.
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one table's stored defaults into the entry controls. dtbDefaultDT must hold one row
    ''' per element as CreateDefaultTable builds it, otherwise odrDefault(0) throws. Indicator, unit
    ''' and subgroup are applied only when their lookup tables exist; the rest always are.
    ''' </summary>
    Private Sub SetDefaultTabValues(ByVal dtbDefaultDT As DataTable)
        Dim odrDefault() As DataRow
        Dim dtb As DataTable = dtbDefaultDT

        'Indicator
        If Not mdtbIndicator Is Nothing Then
            odrDefault = dtb.Select("Element='Indicator'")
            ' Filters the lookup to the stored GID to find its display name; the name is read
            ' before the filter is cleared, since clearing changes which row Item(0) returns, and
            ' cleared before setting Text so the bound combo lists every row again.
            mdtbIndicator.DefaultView.RowFilter = "Indicator_GId='" & odrDefault(0).Item("GID").ToString & "'"

            If (mdtbIndicator.DefaultView.Count > 0) Then
                Dim sIndicator As String
                sIndicator = mdtbIndicator.DefaultView.Item(0).Item("Indicator_Name").ToString
                mdtbIndicator.DefaultView.RowFilter = ""
                cmbIndicator.Text = sIndicator
            Else
                ' No matching GID leaves the combo text unchanged.
                mdtbIndicator.DefaultView.RowFilter = ""
            End If
        End If

        'Unit
        If Not mdtbUnit Is Nothing Then

            odrDefault = dtb.Select("Element='Unit'")
            mdtbUnit.DefaultView.RowFilter = "Unit_GId='" & odrDefault(0).Item("GID").ToString & "'"
            If (mdtbUnit.DefaultView.Count > 0) Then
                Dim sUnit As String
                sUnit = mdtbUnit.DefaultView.Item(0).Item("Unit_Name").ToString
                mdtbUnit.DefaultView.RowFilter = ""
                cmbUnit.Text = sUnit
            Else
                mdtbUnit.DefaultView.RowFilter = ""
            End If
        End If

        'Subgroup
        If Not mdtbSubgroup Is Nothing Then
            odrDefault = dtb.Select("Element='Subgroup'")
            mdtbSubgroup.DefaultView.RowFilter = "Subgroup_Val_GId='" & odrDefault(0).Item("GID").ToString & "'"

            If (mdtbSubgroup.DefaultView.Count > 0) Then
                Dim sSubgrp As String
                sSubgrp = mdtbSubgroup.DefaultView.Item(0).Item("Subgroup_Val").ToString
                mdtbSubgroup.DefaultView.RowFilter = ""
                cmbSubgroup.Text = sSubgrp
            Else
                mdtbSubgroup.DefaultView.RowFilter = ""
            End If
        End If

        'Source
        odrDefault = dtb.Select("Element='Source'")
        ' An unknown source is appended so setting Text selects it; an empty value maps to " ",
        ' the blank item added in FetchRecordForTblCaption.
        If cmbSource.Items.Contains(odrDefault(0).Item("Value").ToString) = False Then
            cmbSource.Items.Add(odrDefault(0).Item("Value").ToString)
        End If

        cmbSource.Text = odrDefault(0).Item("Value").ToString
        If odrDefault(0).Item("Value").ToString.Length = 0 Then
            cmbSource.Text = " "
        End If

        'Area
        odrDefault = dtb.Select("Element='Area'")
        txtArea.Text = odrDefault(0).Item("Value").ToString
        ' The area GID is kept in its own text box beside the name.
        txtAreaId.Text = odrDefault(0).Item("GID").ToString

        'Timeperiod
        odrDefault = dtb.Select("Element='Timeperiod'")
        txtTime.Text = odrDefault(0).Item("Value").ToString

        'Decimals
        odrDefault = dtb.Select("Element='Decimals'")
        ' Empty decimals means 0; any other value goes through CDec and must lie within
        ' nudDecimal's Minimum and Maximum or the assignment throws.
        If odrDefault(0).Item("Value").ToString.Length = 0 Then
            nudDecimal.Value = 0
        Else
            nudDecimal.Value = CDec(odrDefault(0).Item("Value"))
        End If
        dtb = Nothing
    End Sub

    ''' <summary>
    ''' Reads each listed pivot table without binding the grid and gives each a defaults table. i
    ''' counts rows from 0, so the third row fills slot 2, gets DefaultValues_Table2, and then the
    ''' progress bar shows 3 of iCount.
    ''' </summary>
    Private Sub LoadAllTables()
        Dim oRow As DataRow

        Dim i As Integer
        For Each oRow In mdtbDT.Rows
            ReadSPOFile(CInt(oRow.Item("ItemNo")), False, i)
            CreateDefaultTable(mdtbDefaultDT(i), DEFAULT_TBLNAME & CStr(i))
            i = i + 1
            goStatusBar.progressBar.Value = i

        Next

    End Sub

    ''' <summary>
    ''' Creates or recreates a defaults table in the caller's variable; ByRef lets an array slot be
    ''' passed. Element names are fixed because SetDefaultTabValues selects rows by them, and Value
    ''' and GID start empty.
    ''' </summary>
    Private Sub CreateDefaultTable(ByRef dtb As System.Data.DataTable, ByVal sTableName As String)

        If IsNothing(dtb) = False Then
            'Release the table, if object created once
            dtb.Dispose()
            dtb = Nothing
        End If

        dtb = New System.Data.DataTable(sTableName)

        'Add column
        dtb.Columns.Add("Element", GetType(String))
        dtb.Columns.Add("Value", GetType(String))
        dtb.Columns.Add("GID", GetType(String))

        dtb.Rows.Add(New String() {"Indicator", "", ""})
        dtb.Rows.Add(New String() {"Unit", "", ""})
        dtb.Rows.Add(New String() {"Subgroup", "", ""})
        dtb.Rows.Add(New String() {"Source", "", ""})
        dtb.Rows.Add(New String() {"Area", "", ""})
        dtb.Rows.Add(New String() {"Timeperiod", "", ""})
        dtb.Rows.Add(New String() {"Decimals", "", ""})

    End Sub

    ''' <summary>
    ''' Activates the output item at iItemIndex and passes its table to ReadFrmPivotTable with the
    ''' grid-binding flag and target slot (-1 by default). Errors are shown and not rethrown, so
    ''' LoadAllTables carries on with the next table.
    ''' </summary>
    Private Sub ReadSPOFile(ByVal iItemIndex As Integer, Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableIndex As Integer = -1)
        'Viewing SPSSTable
        Try
            ReadFrmPivotTable(goSpssOutputDoc.Items.GetItem(iItemIndex).ActivateTable(), bBindWGrid, iTableIndex)

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

End Class
