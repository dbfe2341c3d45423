' Reads an SPSS pivot table into per-table DataTables and binds them to the mapping form's grids.
' ReadFrmPivotTable copies the column labels, row labels and data cells into arrays of tables
' indexed by table number, creating each set only the first time. It then calls CreateSPOTable to
' lay them out as one combined grid, with the labels in the top and left margins. Each label table
' has parallel mapped and map-type tables of the same shape, filled with empty strings, and these
' are what the second column and row grids show. Grid helpers hide all but the first row or
' column, color denominator columns and style grids. The double-click handlers open the import
' mapping form for the chosen column header or row.
Imports System.Threading
Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Shared
Imports GaltaRio.Lib.DI_LibRTL
Imports GaltaRio.Lib.DI5_DAQuery
Imports DI5_DB


Partial Public Class frmMapping
	Inherits RTLForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' When checked, dgCol2 is bound directly to the current mapped column table instead of a copy
    ''' of it.
    ''' </summary>
    Friend WithEvents chkColGid As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' When checked, dgRow2 is bound directly to the current mapped row table instead of a copy of
    ''' it.
    ''' </summary>
    Friend WithEvents chkMpped As System.Windows.Forms.CheckBox


#End Region


    'Constant for SPSRead

    Private mdtbBindCols As DataTable
    ''' <summary>
    ''' Copies of the current slot's mapped column and row tables, bound to dgCol2 and dgRow2 when
    ''' their checkboxes are unchecked; each is disposed and replaced on every bind.
    ''' </summary>
    Private mdtbBindRows As DataTable

    ''' <summary>
    ''' Table-name prefixes; the table number is appended so each slot's tables get distinct names
    ''' such as OriginalCol_Table0.
    ''' </summary>
    Private Const SPO_TBL_NAME As String = "SPO_Table"
    Private Const ORGCOL_TBL_NAME As String = "OriginalCol_Table"
    Private Const MAPPEDCOL_TBLNAME As String = "MappedCol_Table"
    Private Const MAPTYPECOL_TBLNAME As String = "MapTypeCol_Table"
    Private Const ORGROW_TBLNAME As String = "OriginalRow_Table"
    Private Const MAPPEDROW_TBLNAME As String = "MappedRow_Table"
    Private Const MAPTYPEROW_TBLNAME As String = "MapTypeRow_Table"
    Private Const BINDCOL_TBLNAME As String = "BindColTable"
    Private Const BINDROW_TBLNAME As String = "BindRowTable"
    Private Const TABLE_CAPTION As String = "TableCaption"
    ''' <summary>
    ''' Cell text shown as "." instead of a number, both when data cells are read and when the SPO
    ''' table is built; the match is on ToString text, so it relies on the en-US culture set during
    ''' reading.
    ''' </summary>
    Private Const INVALID_VALUE As String = "-1.79769313486232E+308"
    ''' <summary>
    ''' Created on the first double-click in either label grid and reused afterwards.
    ''' </summary>
    Private WithEvents mofrmImportMapping As frmImportMappingInfo

    ''' <summary>
    ''' Either "COLS" or "ROWS", recording which label grid last opened the mapping form.
    ''' </summary>
    Private msInvokedBY As String

    ''' <summary>
    ''' Column index of the last double-clicked dgCol1 header and row index of the last
    ''' double-clicked dgRow1 row selector.
    ''' </summary>
    Private miLastSelectedHeader As Integer
    Private milastSelectedRowSelector As Integer

#Region " SPSS Read "

    ''' <summary>
    ''' Loads one pivot table into the per-table arrays, then optionally binds the grids. When
    ''' iTableIndex is -1 the slot is parsed from cmbTables text, so "Table 3" gives slot 2, and
    ''' only this path updates miTableIndex, which the binding code uses. Label and value tables are
    ''' built only while their slot is Nothing, so reading the same table again keeps mappings
    ''' already entered; the caption table is rebuilt every time.
    ''' </summary>
    Private Sub ReadFrmPivotTable(ByVal oPivotTable As spsspvt.PivotTable, Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableIndex As Integer = -1)

        Dim iRows, iCols As Integer
        Dim iRowLabels, iRowClasses As Integer
        Dim iColLabels, iColClasses As Integer
        Dim drCurrent As DataRow
        Dim drCurrentMapTypeCol As DataRow
        Dim drCurrentMApped As DataRow

        Dim iRowLabelCount, iColLabelCount As Integer
        Dim sTableCaption() As String
        Dim iTableNumber As Integer

        Dim iDecimal() As String

        ' Forces en-US while reading so numeric text uses "." for CDbl and the INVALID_VALUE
        ' match; the original culture is restored in the binding Finally or in the Else branch.
        Dim backup As Thread = Thread.CurrentThread
        Dim backupCulture As System.Globalization.CultureInfo = backup.CurrentCulture
        backup.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try

            ' Each column-label entry (level, column) and each row-label entry (row, level)
            ' becomes one DataTable cell, so these four counts size the label tables.
            iRowLabelCount = oPivotTable.RowLabelArray.NumColumns
            iRowClasses = oPivotTable.RowLabelArray.NumRows
            iColLabelCount = oPivotTable.ColumnLabelArray.NumColumns
            iColClasses = oPivotTable.ColumnLabelArray.NumRows

            If Not iTableIndex = -1 Then
                iTableNumber = iTableIndex
            Else
                ' Splitting on "Table " leaves the number as the second element; text without it
                ' makes sTableCaption(1) throw, which the outer handler reports.
                sTableCaption = Split(cmbTables.Text, "Table ")
                iTableNumber = CInt(sTableCaption(1)) - 1
                miTableIndex = iTableNumber
            End If

            ' The caption table has one column and one row holding the pivot title.
            mdtbTableCaption(iTableNumber) = New DataTable(TABLE_CAPTION & CStr(iTableNumber))

            CreateDataTable(mdtbTableCaption(iTableNumber), 1)
            Dim drTRow As DataRow

            drTRow = mdtbTableCaption(iTableNumber).NewRow
            drTRow(0) = oPivotTable.TitleText.ToString
            mdtbTableCaption(iTableNumber).Rows.Add(drTRow)
            mdtbTableCaption(iTableNumber).AcceptChanges()

            lblTblCaption.Text = oPivotTable.TitleText.ToString()

            ' One row is added per column-label level starting at level 1, so level 0 is skipped,
            ' with one column per label column; the mapped and map-type tables get matching empty
            ' rows so their cells line up with the originals.
            If IsNothing(mdtbCols(iTableNumber)) Then
                mdtbCols(iTableNumber) = New DataTable(ORGCOL_TBL_NAME & CStr(iTableNumber))
                CreateDataTable(mdtbCols(iTableNumber), iColLabelCount)
                mdtbMappedCols(iTableNumber) = New DataTable(MAPPEDCOL_TBLNAME & CStr(iTableNumber))
                CreateDataTable(mdtbMappedCols(iTableNumber), iColLabelCount)
                mdtbMapTypeCols(iTableNumber) = New DataTable(MAPTYPECOL_TBLNAME & CStr(iTableNumber))
                CreateDataTable(mdtbMapTypeCols(iTableNumber), iColLabelCount)

                For iRowLabels = 1 To iColClasses - 1

                    With mdtbCols(iTableNumber)
                        If Not IsNothing(drCurrent) Then drCurrent = Nothing
                        drCurrent = .NewRow

                        If Not IsNothing(drCurrentMapTypeCol) Then drCurrentMapTypeCol = Nothing
                        drCurrentMapTypeCol = mdtbMapTypeCols(iTableNumber).NewRow

                        If Not IsNothing(drCurrentMApped) Then drCurrentMApped = Nothing
                        drCurrentMApped = mdtbMappedCols(iTableNumber).NewRow
                        For iColLabels = 0 To iColLabelCount - 1
                            Try
                                ' A failing cell is reported and left unset, but the row is still
                                ' added, so the three tables keep the same row count.
                                drCurrent(iColLabels) = oPivotTable.ColumnLabelArray.ValueAt(iRowLabels, iColLabels).ToString
                                drCurrentMApped(iColLabels) = ""
                                drCurrentMapTypeCol(iColLabels) = ""
                            Catch ex As Exception
                                ShowErrorMessage(ex)
                            End Try
                        Next
                        .Rows.Add(drCurrent)
                        .AcceptChanges()
                        drCurrent = Nothing
                        mdtbMappedCols(iTableNumber).Rows.Add(drCurrentMApped)
                        mdtbMappedCols(iTableNumber).AcceptChanges()
                        drCurrentMApped = Nothing
                        mdtbMapTypeCols(iTableNumber).Rows.Add(drCurrentMapTypeCol)
                        mdtbMapTypeCols(iTableNumber).AcceptChanges()
                        drCurrentMapTypeCol = Nothing
                    End With
                Next
            End If
            ' Every row-label row is kept but label column 0 is skipped, so the tables have
            ' iRowLabelCount - 1 columns and label column k lands in column k - 1.
            If IsNothing(mdtbRows(iTableNumber)) Then
                mdtbRows(iTableNumber) = New DataTable(ORGROW_TBLNAME & CStr(iTableNumber))
                CreateDataTable(mdtbRows(iTableNumber), iRowLabelCount - 1)
                mdtbMappedRows(iTableNumber) = New DataTable(MAPPEDROW_TBLNAME & CStr(iTableNumber))
                CreateDataTable(mdtbMappedRows(iTableNumber), iRowLabelCount - 1)
                mdtbMapTypeRows(iTableNumber) = New DataTable(MAPTYPEROW_TBLNAME & CStr(iTableNumber))
                CreateDataTable(mdtbMapTypeRows(iTableNumber), iRowLabelCount - 1)

                For iRowLabels = 0 To iRowClasses - 1
                    With mdtbRows(iTableNumber)
                        If Not IsNothing(drCurrent) Then drCurrent = Nothing
                        drCurrent = .NewRow

                        If Not IsNothing(drCurrentMapTypeCol) Then drCurrentMapTypeCol = Nothing
                        drCurrentMapTypeCol = mdtbMapTypeRows(iTableNumber).NewRow

                        If Not IsNothing(drCurrentMApped) Then drCurrentMApped = Nothing
                        drCurrentMApped = mdtbMappedRows(iTableNumber).NewRow
                        For iColLabels = 1 To iRowLabelCount - 1
                            Try
                                drCurrent(iColLabels - 1) = oPivotTable.RowLabelArray.ValueAt(iRowLabels, iColLabels).ToString
                                drCurrentMApped(iColLabels - 1) = ""
                                drCurrentMapTypeCol(iColLabels - 1) = ""
                            Catch ex As Exception
                                ShowErrorMessage(ex)
                            End Try


                        Next
                        .Rows.Add(drCurrent)
                        .AcceptChanges()
                        drCurrent = Nothing
                        mdtbMappedRows(iTableNumber).Rows.Add(drCurrentMApped)
                        mdtbMappedRows(iTableNumber).AcceptChanges()
                        drCurrentMApped = Nothing
                        mdtbMapTypeRows(iTableNumber).Rows.Add(drCurrentMapTypeCol)
                        mdtbMapTypeRows(iTableNumber).AcceptChanges()
                        drCurrentMapTypeCol = Nothing
                    End With
                Next
            End If

            ' Data cells are stored as strings in an unnamed table with one column per data
            ' column.
            If IsNothing(mdtbValue(iTableNumber)) Then
                iRows = oPivotTable.DataCellArray.NumRows
                iCols = oPivotTable.DataCellArray.NumColumns

                mdtbValue(iTableNumber) = New DataTable
                CreateDataTable(mdtbValue(iTableNumber), iCols)

                For iRowLabels = 0 To iRows - 1
                    With mdtbValue(iTableNumber)
                        If Not IsNothing(drCurrent) Then drCurrent = Nothing
                        drCurrent = .NewRow
                        For iColLabels = 0 To iCols - 1
                            Try
                                ' The digit count after "." in the cell's numeric format updates
                                ' nudDecimal; a format without "." leaves the previous count, so
                                ' it carries over between cells. Example: format "#.##" gives 2,
                                ' so 3.14159 is stored as 3.14.
                                iDecimal = Split(oPivotTable.DataCellArray.NumericFormatAt(iRowLabels, iColLabels), ".")
                                If iDecimal.Length > 1 Then
                                    nudDecimal.Text = iDecimal(1).Length.ToString
                                    miDecimalFound = iDecimal(1).Length
                                End If
                                ' With a positive digit count, an empty value stays unset, Nothing
                                ' becomes 0 and the INVALID_VALUE text becomes "."; with zero
                                ' digits the raw text is stored, and a Nothing value throws and is
                                ' reported by the Catch.
                                If CInt(nudDecimal.Text) > 0 Then
                                    If Not oPivotTable.DataCellArray.ValueAt(iRowLabels, iColLabels) Is Nothing Then

                                        If INVALID_VALUE = oPivotTable.DataCellArray.ValueAt(iRowLabels, iColLabels).ToString() Then
                                            drCurrent(iColLabels) = "."

                                        ElseIf oPivotTable.DataCellArray.ValueAt(iRowLabels, iColLabels).ToString.Length > 0 Then

                                            drCurrent(iColLabels) = Math.Round(CDbl(oPivotTable.DataCellArray.ValueAt(iRowLabels, iColLabels)), CInt(nudDecimal.Text))
                                        End If
                                    Else

                                        drCurrent(iColLabels) = 0
                                    End If
                                Else

                                    drCurrent(iColLabels) = oPivotTable.DataCellArray.ValueAt(iRowLabels, iColLabels).ToString
                                End If

                            Catch ex As Exception
                                ShowErrorMessage(ex)
                            End Try
                        Next
                        .Rows.Add(drCurrent)
                        .AcceptChanges()
                        drCurrent = Nothing
                    End With
                Next
            End If
            ' Runs even when the tables already existed; CreateSPOTable itself skips rebuilding an
            ' existing slot.
            CreateSPOTable(bBindWGrid, iTableNumber)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        ' Binding uses miTableIndex, not iTableNumber, so a call with an explicit iTableIndex
        ' shows the slot last chosen through cmbTables.
        If bBindWGrid Then

            Try
                dgCol1.DataSource = mdtbCols(miTableIndex)
                If Not IsNothing(mdtbBindCols) Then
                    mdtbBindCols.Dispose()
                    mdtbBindCols = Nothing
                End If
                mdtbBindCols = New DataTable(BINDCOL_TBLNAME)
                mdtbBindCols = mdtbMappedCols(miTableIndex).Copy()
                mdtbBindCols.TableName = BINDCOL_TBLNAME

                ' When unchecked, dgCol2 shows the renamed copy after UpdateRows, so its edits
                ' stay out of mdtbMappedCols; when checked, it binds the mapped table itself.
                If Not chkColGid.Checked Then
                    dgCol2.DataSource = mdtbBindCols
                    dgCol2 = UpdateRows(dgCol2)
                Else
                    dgCol2.DataSource = mdtbMappedCols(miTableIndex)
                End If
                ' Leaves only the first row of dgCol2 and the first column of dgRow2 visible.
                HideColumns()
                HideRows()
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                ' Culture is restored here, so the row binding below runs under the caller's
                ' culture.
                backup.CurrentCulture = backupCulture
            End Try

            Try

                dgRow1.DataSource = mdtbRows(miTableIndex)
                If Not IsNothing(mdtbBindRows) Then
                    mdtbBindRows.Dispose()
                    mdtbBindRows = Nothing
                End If
                mdtbBindRows = New DataTable
                mdtbBindRows = mdtbMappedRows(miTableIndex).Copy()
                mdtbBindRows.TableName = BINDROW_TBLNAME
                ' Same choice for dgRow2: the renamed copy of mdtbMappedRows when chkMpped is
                ' unchecked, the mapped table itself when it is checked.
                If Not chkMpped.Checked Then
                    dgRow2.DataSource = mdtbBindRows
                    dgRow2 = UpdateRows(dgRow2)
                Else

                    dgRow2.DataSource = mdtbMappedRows(miTableIndex)
                End If
                HideColumns()
                HideRows()

            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        Else
            backup.CurrentCulture = backupCulture
        End If
    End Sub

    ''' <summary>
    ''' Adds iCols string columns named Column1 to ColumnN after any existing ones; zero or a
    ''' negative count adds none. All tables built here use this shape, so cells are addressed by
    ''' position.
    ''' </summary>
    Private Sub CreateDataTable(ByRef dtb As DataTable, ByVal iCols As Integer)
        Dim icount As Integer
        For icount = 0 To iCols - 1
            dtb.Columns.Add(New DataColumn("Column" & CStr(icount + 1), GetType(System.String)))
        Next
    End Sub

    ''' <summary>
    ''' Builds the combined table for a slot only while it is Nothing and iTableindex is not -1,
    ''' then optionally binds dgSPO to the miTableIndex slot. Example: 2 column-label rows of 5
    ''' columns and 4 row-label rows of 3 columns give 8 columns and 6 rows; labels fill the top
    ''' right and lower left, and value (r, c) goes to (r + 2, c + 3).
    ''' </summary>
    Private Sub CreateSPOTable(Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableindex As Integer = -1)
        Dim drCurrent As DataRow
        Dim iRowMappedCount, iClmnMappedCount, iRowSpace, iClmnSpace As Integer
        Dim iRows, iCols As Integer

        If IsNothing(mdtbSPOTable(iTableindex)) And Not iTableindex = -1 Then
            mdtbSPOTable(iTableindex) = New DataTable(SPO_TBL_NAME & CStr(iTableindex))
            ' Width is all label-column and row-label columns; height is all column-label rows
            ' plus row-label rows.
            iClmnMappedCount = CInt(mdtbCols(iTableindex).Columns.Count + mdtbRows(iTableindex).Columns.Count)
            iRowMappedCount = CInt(mdtbCols(iTableindex).Rows.Count + mdtbRows(iTableindex).Rows.Count)
            iClmnSpace = mdtbRows(iTableindex).Columns.Count
            iRowSpace = mdtbCols(iTableindex).Rows.Count
            CreateDataTable(mdtbSPOTable(iTableindex), iClmnMappedCount)
            For iRows = 0 To mdtbCols(iTableindex).Rows.Count - 1
                drCurrent = mdtbSPOTable(iTableindex).NewRow
                For iCols = 0 To mdtbCols(iTableindex).Columns.Count - 1
                    Try
                        ' Column-label rows are shifted right by iClmnSpace, leaving the top-left
                        ' corner blank.
                        drCurrent(iCols + iClmnSpace) = mdtbCols(iTableindex).Rows(iRows).Item(iCols).ToString
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next

                mdtbSPOTable(iTableindex).Rows.Add(drCurrent)
                mdtbSPOTable(iTableindex).AcceptChanges()
                drCurrent = Nothing
            Next
            For iRows = 0 To mdtbRows(iTableindex).Rows.Count - 1
                If Not IsNothing(drCurrent) Then drCurrent = Nothing
                drCurrent = mdtbSPOTable(iTableindex).NewRow
                For iCols = 0 To mdtbRows(iTableindex).Columns.Count - 1
                    Try
                        drCurrent(iCols) = mdtbRows(iTableindex).Rows(iRows).Item(iCols).ToString
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next

                mdtbSPOTable(iTableindex).Rows.Add(drCurrent)
                mdtbSPOTable(iTableindex).AcceptChanges()
                drCurrent = Nothing
            Next
            ' Values overwrite cells in the row-label rows, so mdtbValue must have no more rows
            ' than mdtbRows; an out-of-range cell raises an error that is reported per cell.
            For iRows = 0 To mdtbValue(iTableindex).Rows.Count - 1
                For iCols = 0 To mdtbValue(iTableindex).Columns.Count - 1
                    Try
                        ' Values read with a positive digit count are already "."; this catches
                        ' the INVALID_VALUE text stored as is when the digit count was zero.
                        If INVALID_VALUE = mdtbValue(iTableindex).Rows(iRows).Item(iCols).ToString() Then
                            mdtbSPOTable(iTableindex).Rows(iRows + iRowSpace).Item(iCols + iClmnSpace) = "."
                        Else
                            mdtbSPOTable(iTableindex).Rows(iRows + iRowSpace).Item(iCols + iClmnSpace) = mdtbValue(iTableindex).Rows(iRows).Item(iCols).ToString
                        End If

                        mdtbSPOTable(iTableindex).AcceptChanges()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next
            Next
        End If
        ' Caption and denominator styling are applied only when the grid is bound.
        If bBindWGrid Then
            dgSPO.DataSource = mdtbSPOTable(miTableIndex)
            SetUGridForTableCaption()
            SetGridForDenominatorCols()
        End If
    End Sub

#End Region


#Region " Grid functions "

    ''' <summary>
    ''' Shows only the first row of dgCol2 and hides the rest; any error is ignored.
    ''' </summary>
    Private Sub HideColumns()
        Try
            Dim iClmnCount As Integer
            If dgCol2.Rows.Count > 0 Then
                dgCol2.Rows(0).Hidden = False
                For iClmnCount = 1 To dgCol2.Rows.Count - 1
                    dgCol2.Rows(iClmnCount).Hidden = True
                Next
                dgCol2.Refresh()
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Shows only the first column of band 0 in dgRow2 and hides the rest; any error is ignored.
    ''' </summary>
    Private Sub HideRows()
        Try
            Dim iClmnCount As Integer
            If dgRow2.DisplayLayout.Bands(0).Columns.Count > 0 Then
                With dgRow2.DisplayLayout.Bands(0)
                    .Columns(0).Hidden = False
                    For iClmnCount = 1 To .Columns.Count - 1
                        .Columns(iClmnCount).Hidden = True
                    Next
                End With
                dgRow2.Refresh()
            End If


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Colors the denominator columns of dgSPO. Each DenominatorCol is a data column index shifted
    ''' by the row-label column count, and only rows below the column-label rows are colored.
    ''' Example: DenominatorCol 1, 3 row-label columns and 2 label rows color cell 4 from row 2
    ''' down. All cells share one Appearance, and errors pass to the caller since there is no Catch.
    ''' </summary>
    Private Sub SetGridForDenominatorCols()

        Dim drEnu As DataRow
        Dim iCounter As Integer
        Dim enuCheck As IEnumerator = Nothing
        Dim apr As New Appearance
        apr.BackColor = goDenominatorColsColor
        Try
            enuCheck = mdtbDenominator(miTableIndex).Rows.GetEnumerator
            While enuCheck.MoveNext
                drEnu = CType(enuCheck.Current, DataRow)
                iCounter = CInt(drEnu("DenominatorCol")) + mdtbRows(miTableIndex).Columns.Count
                For iRowCount As Integer = mdtbCols(miTableIndex).Rows.Count To dgSPO.Rows.Count - 1
                    dgSPO.Rows(iRowCount).Cells(iCounter).Appearance = apr
                Next
            End While

        Finally
            ' The enumerator is disposed when it supports it, even if coloring fails.
            If TypeOf enuCheck Is IDisposable Then
                DirectCast(enuCheck, IDisposable).Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Applies a fixed look: no group-by box or caption, no deletes, adds or column moves,
    ''' multi-line cells and resized columns. bAutoFit = False still resizes all columns and also
    ''' shows a vertical scrollbar. Row selectors, when shown, display the row index.
    ''' </summary>
    Private Sub SetGridAppearance(ByRef dg As Infragistics.Win.UltraWinGrid.UltraGrid, Optional ByVal bdisplayRowSelector As Boolean = True, Optional ByVal bAutoFit As Boolean = True)

        With dg.DisplayLayout

            .Appearance.BackColor = Color.White

            .GroupByBox.Hidden = True
            .CaptionVisible = DefaultableBoolean.False
            .Override.AllowDelete = DefaultableBoolean.False

            'Disable Add New Row 
            .Override.AllowAddNew = AllowAddNew.No

            If bAutoFit Then
                .AutoFitStyle = AutoFitStyle.ResizeAllColumns
            Else
                .AutoFitStyle = AutoFitStyle.ResizeAllColumns
                .Scrollbars = Scrollbars.Vertical
            End If

            .TabNavigation = TabNavigation.NextControlOnLastCell

            .BorderStyle = UIElementBorderStyle.None

            With .Override
                If Not bdisplayRowSelector Then
                    .RowSelectors = DefaultableBoolean.False
                Else
                    .RowSelectors = DefaultableBoolean.True
                    .RowSelectorStyle = HeaderStyle.XPThemed
                    .RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
                End If
                .ButtonStyle = UIElementButtonStyle.VB6CommandButton
                .SelectTypeCell = SelectType.Extended
                .CellMultiLine = DefaultableBoolean.True
                .RowSizing = RowSizing.AutoFree
                .RowSizingArea = RowSizingArea.RowBordersOnly
                .NullText = ""
                .CellClickAction = CellClickAction.EditAndSelectText

                .SelectedCellAppearance.ForeColor = Color.Black
                .SelectedCellAppearance.BackColor = Color.WhiteSmoke
                .ActiveCellAppearance.ForeColor = Color.Black
                .ActiveCellAppearance.BackColor = Color.WhiteSmoke
                .ActiveRowAppearance.BackColor = Color.White
                .ActiveRowAppearance.ForeColor = Color.Black
            End With
        End With

        'Lets set some appearance Properties so the grid can look better
        With dg.DisplayLayout
            ' ExternalSortSingle leaves the actual sorting on a header click to code outside the
            ' grid.
            .Override.HeaderClickAction = HeaderClickAction.ExternalSortSingle
            .Override.AllowColMoving = AllowColMoving.NotAllowed
            'Disable Add New Row 
            .Override.AllowAddNew = AllowAddNew.No
            .Appearance.BorderColor = Color.Gray
            .Appearance.BackColor = Color.White
            With .Override
                .BorderStyleCell = UIElementBorderStyle.Solid
                .BorderStyleRow = UIElementBorderStyle.Solid
                .HeaderStyle = HeaderStyle.WindowsXPCommand
            End With
        End With

    End Sub

    ''' <summary>
    ''' Opens the mapping form for a double-clicked dgCol1 header: records the column index and
    ''' "COLS", reuses or creates the form, clears it, loads any earlier choice for row 0 of that
    ''' column, then shows it modeless. Headers without a column are ignored.
    ''' </summary>
    Private Sub dgCol1_DoubleClickHeader(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickHeaderEventArgs)
        If IsNothing(e.Header.Column) Then Exit Sub
        miLastSelectedHeader = e.Header.Column.Index
        msInvokedBY = "COLS"
        If IsNothing(mofrmImportMapping) Then mofrmImportMapping = New frmImportMappingInfo()
        mofrmImportMapping.prp_SetCaption = ""
        mofrmImportMapping.ClearValues(True)
        FindAndDisplayLastSelectedValue(0, e.Header.Column.Index, "COLS")
        mofrmImportMapping.Show()
    End Sub

    ''' <summary>
    ''' Same flow for dgRow1, but only for a double-click on the row selector; the row index is
    ''' recorded and looked up with column 0.
    ''' </summary>
    Private Sub dgRow1_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs)

        If e.RowArea = RowArea.RowSelector Then
            msInvokedBY = "ROWS"
            If IsNothing(mofrmImportMapping) Then mofrmImportMapping = New frmImportMappingInfo()
            mofrmImportMapping.prp_SetCaption = ""
            milastSelectedRowSelector = e.Row.Index

            mofrmImportMapping.ClearValues(True)
            FindAndDisplayLastSelectedValue(e.Row.Index, 0, "ROWS")
            mofrmImportMapping.Show()
        End If
    End Sub


#End Region


End Class
