' Runs the mapping screen's grids. Column-header and row-header cells are shown in paired grids,
' and double-clicking a cell in the first grid of a pair opens a modeless mapping dialog filled
' with that cell's earlier choices. When the dialog raises ApplyMapping, the chosen text and
' element type are written to the same row and column of parallel mapped, bind and map-type
' tables, so those tables must keep identical shapes. The header tables and a value table are also
' joined into one combined table shown in the SPO grid, with its header areas shaded. Per-table
' state sits in two-slot arrays picked by msTableIndex, and a double-click must come before
' ApplyMapping because it records the target cell and the grid that invoked the dialog.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region "to be moved to ImportMapping frm"
    ''' <summary>
    ''' Each array has upper bound 1, so it holds two tables, at index 0 and 1, and is read through
    ''' msTableIndex; the Cols and Rows variants hold the column-header and row-header parts.
    ''' </summary>
    Dim moDT_Cols(1) As DataTable
    Dim moDT_Rows(1) As DataTable
    ''' <summary>
    ''' Each mapped cell holds one or more lines separated by CRLF, and each line holds parts joined
    ''' by delimiter.
    ''' </summary>
    Dim moMappedDT_Cols(1) As DataTable
    Dim moMappedDT_Rows(1) As DataTable
    ''' <summary>
    ''' At the same row and column as a mapped cell, holds the CRLF-separated element types, matched
    ''' to the mapped cell's lines by position.
    ''' </summary>
    Dim moMapTypeDT_Cols(1) As DataTable
    Dim moMapTypeDT_Rows(1) As DataTable
    Dim moValueDT(1) As DataTable
    Dim moSPOTable(1) As DataTable
    ''' <summary>
    ''' Gets the same text as the mapped tables when a mapping is applied; the second grids show it
    ''' when the GID check box is cleared, and their InitializeRow handlers shorten each cell.
    ''' </summary>
    Dim moBindColsDT As DataTable
    Dim moBindRowsDT As DataTable
    Dim msInvokedBY As String 'cols,rows or spo
    ''' <summary>
    ''' Used as the index into the two-slot arrays, so a value of "1" selects the second table.
    ''' </summary>
    Dim msTableIndex As String
    ''' <summary>
    ''' Separates the parts within one mapped line; the CRLF split runs first, then this one.
    ''' </summary>
    Dim delimiter As String = " || "
    ''' <summary>
    ''' Set on double-click, so ApplyMapping knows which cell to write even after the user moves on.
    ''' </summary>
    Private miMapRowNum As Integer
    Private miMapColNum As Integer
    Const SPOTblName As String = "SPO_Table"
    Const BindColTblName As String = "BindColTable"
    Const BindRowTblName As String = "BindRowTable"
    ''' <summary>
    ''' WithEvents lets ApplyMapping be handled here; it is created on first double-click and then
    ''' reused.
    ''' </summary>
    Private WithEvents moFrmImportMapping As frmImportMappingInfo

    ''' <summary>
    ''' Adds iCols string columns named Column1 to ColumnN; with zero or fewer it adds none.
    ''' </summary>
    Private Sub createDataTable(ByRef oDataTable As DataTable, ByVal iCols As Integer)
        Dim i As Integer
        For i = 0 To iCols - 1
            oDataTable.Columns.Add(New DataColumn("Column" & (i + 1), GetType([String])))
        Next
    End Sub

    ''' <summary>
    ''' 'function to create a datatable with Col_Names
    ''' </summary>
    ''' <param name="oDT"></param>
    ''' <param name="sTableName"></param>
    ''' <remarks></remarks>
    Private Sub createDefaultTable(ByRef oDT As DataTable, ByVal sTableName As String)

        ' oDT is ByRef, so any existing table is disposed and the caller's variable then points to
        ' the new one.
        If Not IsNothing(oDT) Then
            oDT.Dispose()

            oDT = Nothing
        End If
        oDT = New DataTable(sTableName)

        ' Create new DataColumn, set DataType, 
        ' ColumnName and add to DataTable.    
        oDT.Columns.Add("Element", GetType([String]))

        ' Create second column.
        oDT.Columns.Add("Value", GetType([String]))

        oDT.Columns.Add("GID", GetType([String]))

        ' Seven element rows in a fixed order, with Value and GID left empty.
        oDT.Rows.Add(New String() {"Indicator", "", ""})
        oDT.Rows.Add(New String() {"Unit", "", ""})
        oDT.Rows.Add(New String() {"Subgroup", "", ""})
        oDT.Rows.Add(New String() {"Source", "", ""})
        oDT.Rows.Add(New String() {"Area", "", ""})
        oDT.Rows.Add(New String() {"Timeperiod", "", ""})
        oDT.Rows.Add(New String() {"Decimals", "", ""})
    End Sub
    ''' <summary>
    ''' Builds the combined table: column-header rows on top, shifted right, then row-header rows
    ''' below, starting at column 0, then value cells in the lower-right block. Example: a
    ''' column-header table of 2 rows x 3 columns and a row-header table of 4 rows x 2 columns give
    ''' a 6 x 5 table.
    ''' </summary>
    Private Sub createSPOTable(Optional ByVal bBindWGrid As Boolean = True, Optional ByVal tableindex As Integer = -1)
        ' Built only when an index is given and that slot is still empty, so a call with the
        ' default -1 just rebinds the grid.
        If tableindex <> -1 AndAlso IsNothing(moSPOTable(tableindex)) Then
            moSPOTable(tableindex) = New DataTable(SPOTblName & tableindex)
            ' Width is the sum of both tables' column counts and height the sum of both row
            ' counts; iStartCol and iStartRow mark where the value block begins.
            Dim iMaxCols As Integer = moDT_Cols(tableindex).Columns.Count + moDT_Rows(tableindex).Columns.Count
            Dim iMaxRows As Integer = moDT_Cols(tableindex).Rows.Count + moDT_Rows(tableindex).Rows.Count, i, j As Integer
            Dim iStartCol As Integer = moDT_Rows(tableindex).Columns.Count, iStartRow As Integer = moDT_Cols(tableindex).Rows.Count
            createDataTable(moSPOTable(tableindex), iMaxCols)
            Dim oTmpRow_Cols As DataRow
            For i = 0 To moDT_Cols(tableindex).Rows.Count - 1 'get the Cols Rows
                oTmpRow_Cols = moSPOTable(tableindex).NewRow()
                For j = 0 To moDT_Cols(tableindex).Columns.Count - 1 ' get the Col Vals 
                    Try
                        ' With the example above, header cell (0,0) goes to (0,2), past the two
                        ' row-header columns.
                        oTmpRow_Cols(j + iStartCol) = moDT_Cols(tableindex).Rows(i).Item(j).ToString()
                    Catch ex As Exception
                        ' An error is shown per cell and the loop goes on, so one bad cell does
                        ' not stop the build.
                        ShowErrorMessage(ex)
                    End Try
                Next
                moSPOTable(tableindex).Rows.Add(oTmpRow_Cols)
                moSPOTable(tableindex).AcceptChanges()
                oTmpRow_Cols = Nothing
            Next
            Dim oTmpRow_Rows As DataRow
            For i = 0 To moDT_Rows(tableindex).Rows.Count - 1
                oTmpRow_Rows = moSPOTable(tableindex).NewRow()
                For j = 0 To moDT_Rows(tableindex).Columns.Count - 1
                    Try
                        ' Row-header rows are appended after the header rows, so row i lands at
                        ' SPO row iStartRow + i.
                        oTmpRow_Rows(j) = moDT_Rows(tableindex).Rows(i).Item(j).ToString()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next
                moSPOTable(tableindex).Rows.Add(oTmpRow_Rows)
                moSPOTable(tableindex).AcceptChanges()
                oTmpRow_Rows = Nothing
            Next
            For i = 0 To moValueDT(tableindex).Rows.Count - 1
                For j = 0 To moValueDT(tableindex).Columns.Count - 1
                    'SPO table are being built based on modified MappedTable which is being passed the value table.
                    Try
                        ' Value cell (0,0) goes to (2,2) in the example. Rows past the row-header
                        ' rows do not exist, so cells there take the error path.
                        moSPOTable(tableindex).Rows(i + iStartRow).Item(j + iStartCol) = moValueDT(tableindex).Rows(i).Item(j).ToString()
                        moSPOTable(tableindex).AcceptChanges()

                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try

                Next

            Next

        End If
        If bBindWGrid Then

            ' Binds the slot for msTableIndex, not tableindex, so the grid shows the current table
            ' whichever slot was just built.
            ucUGridSPO.DataSource = moSPOTable(msTableIndex)
            setUGridForTableCaption()
        End If

    End Sub
    ''' <summary>
    ''' Sets shared look and behavior for a grid: no group-by box or caption, columns fitted to
    ''' width, multiline cells, and no user-added rows or column moves; row selectors show row
    ''' numbers unless switched off.
    ''' </summary>
    Private Sub setGridAppearance(ByRef oUltragrid As Infragistics.Win.UltraWinGrid.UltraGrid _
                                   , Optional ByVal bdisplayRowSelector As Boolean = True)
        Dim layoutGrid As Infragistics.Win.UltraWinGrid.UltraGridLayout _
                                         = oUltragrid.DisplayLayout

        ' Hide the GroupBy box.
        With layoutGrid
            .GroupByBox.Hidden = True
            .CaptionVisible = Infragistics.Win.DefaultableBoolean.False

            ' Auto-size the columns once.
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            .TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell

            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None

            ' Use override to change appearance and width 
            ' of all row selectors.
            With .Override
                If Not bdisplayRowSelector Then
                    .RowSelectors = Infragistics.Win.DefaultableBoolean.False
                Else
                    .RowSelectors = Infragistics.Win.DefaultableBoolean.True
                    .RowSelectorStyle = Infragistics.Win.HeaderStyle.XPThemed
                    .RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
                End If

                .ButtonStyle = CType(12, Infragistics.Win.UIElementButtonStyle)

                .SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended

                ' Allow multiline cells.
                .CellMultiLine = Infragistics.Win.DefaultableBoolean.True


                ' Allow row sizing. 
                .RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree

                .RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowBordersOnly

                ' Remove the pound sign, which UltraGrid displays 
                ' in empty cells of Boolean columns by default.
                .NullText = ""

                ' Single click to activate the cell on MouseDown 
                ' (never allow hotrack in touch screen apps)
                .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText

                ' Customize the appearance of the cell when is it selected.
                .SelectedCellAppearance.ForeColor = Color.Black
                .SelectedCellAppearance.BackColor = Color.WhiteSmoke

                'Customize the appearance of the active cell.
                .ActiveCellAppearance.ForeColor = Color.Black
                .ActiveCellAppearance.BackColor = Color.WhiteSmoke

                'Customize the appearance of the active row.
                .ActiveRowAppearance.BackColor = Color.White
                .ActiveRowAppearance.ForeColor = Color.Black
            End With
        End With

        With oUltragrid.DisplayLayout
            ' A header click is reported as a sort request; the grid itself is not given a sort.
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.ExternalSortSingle
            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            'Set property to stop user from adding new rows using grid.
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            ' the default border style. It controls the 3D effect of the grid and 
            ' grid and the appearance its rows. This can be overridden for each row.
            .Appearance.BorderColor = Color.Gray
            .Appearance.BackColor = Color.White
            .Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        End With

    End Sub
    ''' <summary>
    ''' Opens the mapping dialog for a column-header cell, only when a cell is active and has a
    ''' value.
    ''' </summary>
    Private Sub moUGrid_Col1_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles ucUGridCol1.DoubleClickCell
        If Not IsNothing(ucUGridCol1.ActiveCell) AndAlso Not IsNothing(ucUGridCol1.ActiveCell.Value) Then
            msInvokedBY = "COLS"
            If (IsNothing(moFrmImportMapping)) Then
                moFrmImportMapping = New frmImportMappingInfo
            End If
            moFrmImportMapping.setCaption = ucUGridCol1.ActiveCell.Value.ToString
            ' Cleared before the last choices are loaded, so values from the previously edited
            ' cell do not carry over.
            moFrmImportMapping.clearValues()
            ' The grid's row and column indices are used directly in the mapped and map-type
            ' tables, so this grid must have the same layout as them.
            miMapRowNum = e.Cell.Row.Index
            miMapColNum = e.Cell.Column.Index
            findAndDisplayLastSelectedValue(e.Cell.Row.Index, e.Cell.Column.Index, "COLS")
            ' Show is modeless, so this returns at once and the mapping arrives later through
            ' ApplyMapping.
            moFrmImportMapping.Show()
        End If

    End Sub
    ''' <summary>
    ''' Row-header counterpart of the column handler; it sets ROWS and reads the row tables.
    ''' </summary>
    Private Sub moUGrid_Row1_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles ucUGridRow1.DoubleClickCell
        If Not IsNothing(ucUGridRow1.ActiveCell) AndAlso Not IsNothing(ucUGridRow1.ActiveCell.Value) Then
            msInvokedBY = "ROWS"
            If (IsNothing(moFrmImportMapping)) Then
                moFrmImportMapping = New frmImportMappingInfo
            End If
            moFrmImportMapping.setCaption = ucUGridRow1.ActiveCell.Value.ToString
            moFrmImportMapping.clearValues()
            miMapRowNum = e.Cell.Row.Index
            miMapColNum = e.Cell.Column.Index
            findAndDisplayLastSelectedValue(e.Cell.Row.Index, e.Cell.Column.Index, "ROWS")
            moFrmImportMapping.Show()

        End If

    End Sub
    ''' <summary>
    ''' The SPO grid has generic Column1..N columns, so headers are hidden and the header areas are
    ''' shaded instead.
    ''' </summary>
    Private Sub setUGridForTableCaption()
        Dim oAppearance As Infragistics.Win.Appearance, i As Integer
        setGridAppearance(ucUGridSPO, False)
        oAppearance = New Infragistics.Win.Appearance()
        oAppearance.BackColor = Color.LightGray
        With ucUGridSPO.DisplayLayout.Bands(0)
            .ColHeadersVisible = False
        End With
        ' The first rows of the combined table are the column-header rows, so their count marks
        ' the shaded band; all of them share one Appearance object.
        For i = 0 To moDT_Cols(msTableIndex).Rows.Count - 1
            ucUGridSPO.Rows(i).Appearance = oAppearance
        Next
        ' The first row after the header band is the first value row; it is activated only if it
        ' exists.
        i = moDT_Cols(msTableIndex).Rows.Count
        If ucUGridSPO.Rows.Count > i Then
            ucUGridSPO.Rows(i).Cells(0).Activated = True
        End If
        With ucUGridSPO
            ' The leftmost columns, as many as the row-header table has, hold row headers and are
            ' shaded.
            For i = 0 To moDT_Rows(msTableIndex).Columns.Count - 1
                With .DisplayLayout.Bands(0).Columns(i)
                    .CellAppearance.BackColor = Color.LightGray
                End With
            Next
        End With
    End Sub
    ''' <summary>
    ''' Loads the dialog with a cell's earlier choices: the map-type cell and mapped cell are both
    ''' split on CRLF and paired by position. Example: types "INDICATOR" + CRLF + "UNIT" and mapped
    ''' "a || b" + CRLF + "c || d" send ("INDICATOR","b") and ("UNIT","d").
    ''' </summary>
    Private Sub findAndDisplayLastSelectedValue(ByVal iRowNum As Integer, ByVal iColNum As Integer, ByVal sGridType As String)

        Dim arrMatchedIndicator, arrMatchedItem As String(), i As Integer
        Select Case sGridType.ToUpper()
            Case Is = "COLS"


                ' An empty type cell splits into one empty string, which matches no case, so
                ' nothing is loaded.
                arrMatchedIndicator = Split(moMapTypeDT_Cols(msTableIndex).Rows(iRowNum)(iColNum).ToString(), vbCrLf)
                arrMatchedItem = Split(moMappedDT_Cols(msTableIndex).Rows(iRowNum)(iColNum).ToString(), vbCrLf)

                For i = 0 To arrMatchedIndicator.Length - 1
                    ' Types not listed are skipped; a mapped line without delimiter has no part
                    ' (1), so indexing it throws.
                    Select Case arrMatchedIndicator(i)
                        Case Is = "INDICATOR"
                            moFrmImportMapping.setLastSelectedValues("INDICATOR", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "UNIT"
                            moFrmImportMapping.setLastSelectedValues("UNIT", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "SUBGROUP"
                            moFrmImportMapping.setLastSelectedValues("SUBGROUP", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "SOURCE"
                            ' Source and Timeperiod pass the part before the delimiter; the other
                            ' types pass the part after it.
                            moFrmImportMapping.setLastSelectedValues("SOURCE", Split(arrMatchedItem(i), delimiter)(0))
                        Case Is = "TIMEPERIOD"
                            moFrmImportMapping.setLastSelectedValues("TIMEPERIOD", Split(arrMatchedItem(i), delimiter)(0))
                        Case Is = "AREA"
                            moFrmImportMapping.setLastSelectedValues("AREA", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "SEX"
                            moFrmImportMapping.setLastSelectedValues("SEX", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "LOCATION"
                            moFrmImportMapping.setLastSelectedValues("LOCATION", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "AGE"
                            moFrmImportMapping.setLastSelectedValues("AGE", Split(arrMatchedItem(i), delimiter)(1))
                        Case Is = "OTHERS"
                            moFrmImportMapping.setLastSelectedValues("OTHERS", Split(arrMatchedItem(i), delimiter)(1))
                    End Select
                Next
            ' Same pairing as above, using the row-header tables.
            Case Is = "ROWS"
                Dim arrMatchedIndicator_, arrMatchedItem_ As String(), i_ As Integer
                arrMatchedIndicator_ = Split(moMapTypeDT_Rows(msTableIndex).Rows(iRowNum)(iColNum).ToString(), vbCrLf)
                arrMatchedItem_ = Split(moMappedDT_Rows(msTableIndex).Rows(iRowNum)(iColNum).ToString(), vbCrLf)

                For i_ = 0 To arrMatchedIndicator_.Length - 1
                    Select Case arrMatchedIndicator_(i_)
                        Case Is = "INDICATOR"
                            moFrmImportMapping.setLastSelectedValues("INDICATOR", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "UNIT"
                            moFrmImportMapping.setLastSelectedValues("UNIT", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "SUBGROUP"
                            moFrmImportMapping.setLastSelectedValues("SUBGROUP", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "SOURCE"
                            moFrmImportMapping.setLastSelectedValues("SOURCE", Split(arrMatchedItem_(i_), delimiter)(0))
                        Case Is = "TIMEPERIOD"
                            moFrmImportMapping.setLastSelectedValues("TIMEPERIOD", Split(arrMatchedItem_(i_), delimiter)(0))
                        Case Is = "AREA"
                            moFrmImportMapping.setLastSelectedValues("AREA", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "SEX"
                            moFrmImportMapping.setLastSelectedValues("SEX", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "LOCATION"
                            moFrmImportMapping.setLastSelectedValues("LOCATION", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "AGE"
                            moFrmImportMapping.setLastSelectedValues("AGE", Split(arrMatchedItem_(i_), delimiter)(1))
                        Case Is = "OTHERS"
                            moFrmImportMapping.setLastSelectedValues("OTHERS", Split(arrMatchedItem_(i_), delimiter)(1))
                    End Select
                Next
        End Select

    End Sub
    ''' <summary>
    ''' When the bound table is named BindColTblName, each cell is rewritten to the text before the
    ''' first delimiter on each of its lines, joined with no separator: "a || b" + CRLF + "c || d"
    ''' becomes "ac".
    ''' </summary>
    Private Sub moUGrid_Col2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridCol2.InitializeRow
        Dim iCnt As Integer
        If CType(Me.ucUGridCol2.DataSource, DataTable).TableName = BindColTblName Then
            For iCnt = 0 To e.Row.Cells.Count - 1
                Dim arrDollarDelimiter As String() = Split(e.Row.Cells(iCnt).Value.ToString(), vbCrLf)
                ' Split always returns at least one element, so every cell is rewritten; an empty
                ' cell stays empty.
                If arrDollarDelimiter.Length >= 1 Then
                    Dim sCounCode As String = ""
                    Dim icoun As Integer
                    For icoun = 0 To arrDollarDelimiter.Length - 1
                        sCounCode = sCounCode & Split(arrDollarDelimiter(icoun), delimiter)(0)
                    Next
                    e.Row.Cells(iCnt).Value = sCounCode
                End If
            Next
        End If
        ' Keeps the paired grid's row the same height, so this grid must not have more rows than
        ' ucUGridCol1.
        Me.ucUGridCol1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub
    ''' <summary>
    ''' Row-header counterpart; it checks for BindRowTblName and syncs ucUGridRow1.
    ''' </summary>
    Private Sub moUGrid_Row2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridRow2.InitializeRow
        Dim iCnt As Integer
        If CType(Me.ucUGridRow2.DataSource, DataTable).TableName = BindRowTblName Then
            For iCnt = 0 To e.Row.Cells.Count - 1
                Dim arrDollarDelimiter As String() = Split(e.Row.Cells(iCnt).Value.ToString(), vbCrLf)
                If arrDollarDelimiter.Length >= 1 Then
                    Dim sCounCode As String = ""
                    Dim icoun As Integer
                    For icoun = 0 To arrDollarDelimiter.Length - 1
                        sCounCode = sCounCode & Split(arrDollarDelimiter(icoun), delimiter)(0)
                    Next
                    e.Row.Cells(iCnt).Value = sCounCode
                End If
            Next
        End If
        Me.ucUGridRow1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub
    ''' <summary>
    ''' Rows below the column-header band are value rows, and their cells past the row-header
    ''' columns are right-aligned; this relies on the mapped tables having the same shape as the
    ''' tables used to build SPO.
    ''' </summary>
    Private Sub moUGrid_SPO_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridSPO.InitializeRow
        'If table SPO mark the value cells to RightAlign
        Dim iRindex As Integer = e.Row.Index
        Dim iMaxCols As Integer
        iMaxCols = moMappedDT_Rows(msTableIndex).Columns.Count
        If iRindex >= moMappedDT_Cols(msTableIndex).Rows.Count Then 'This is the value Table
            Dim iCnt As Integer
            For iCnt = iMaxCols To e.Row.Cells.Count - 1
                e.Row.Cells(iCnt).Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            Next
        End If
    End Sub
    Private Sub moFrmImportMapping_ApplyMapping(ByVal sText As String, ByVal sElementType As String) Handles moFrmImportMapping.ApplyMapping
        ' Empty text is ignored, so the target cell keeps its old mapping and type.
        If sText.Length() = 0 Then Exit Sub
        Dim iRowNum As Integer, iColNum As Integer
        Dim oTempMapTypeTable As DataTable
        ' Any value other than COLS, including one left from another use, takes the row-header
        ' branch.
        If msInvokedBY = "COLS" Then
            ' The target is the cell that was double-clicked, even if another cell is active when
            ' the mapping is applied, since the dialog is shown modeless.
            iRowNum = miMapRowNum
            iColNum = miMapColNum

            oTempMapTypeTable = moMapTypeDT_Cols(msTableIndex)
            ' Full text goes to both the mapped table and the bind table, so the grid shows the
            ' same mapping whichever way the GID check box is set.
            moMappedDT_Cols(msTableIndex).Rows(iRowNum)(iColNum) = sText
            moMappedDT_Cols(msTableIndex).AcceptChanges()
            moBindColsDT.Rows(iRowNum)(iColNum) = sText
            moBindColsDT.AcceptChanges()
            Me.ucUGridCol2.Refresh()
            Me.ucUGridCol1.Refresh()
            ' Refreshing can change the row height in the second grid, so the first grid's row is
            ' resized to match.
            Me.ucUGridCol1.Rows(iRowNum).Height = Me.ucUGridCol2.Rows(iRowNum).Height
        Else
            iRowNum = miMapRowNum
            iColNum = miMapColNum

            oTempMapTypeTable = moMapTypeDT_Rows(msTableIndex)
            moMappedDT_Rows(msTableIndex).Rows(iRowNum)(iColNum) = sText
            moMappedDT_Rows(msTableIndex).AcceptChanges()
            moBindRowsDT.Rows(iRowNum)(iColNum) = sText
            moBindRowsDT.AcceptChanges()
            Me.ucUGridRow2.Refresh()
            Me.ucUGridRow1.Refresh()
            Me.ucUGridRow1.Rows(iRowNum).Height = Me.ucUGridRow2.Rows(iRowNum).Height
        End If
        ' Written last to the same cell of the matching map-type table, keeping it lined up with
        ' the mapped table that findAndDisplayLastSelectedValue reads.
        oTempMapTypeTable.Rows(iRowNum)(iColNum) = sElementType
        oTempMapTypeTable.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Checked shows the full mapped text; cleared shows the bind table, which InitializeRow
    ''' shortens to the first parts.
    ''' </summary>
    Private Sub chk_ColGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkColGid.CheckedChanged
        'set a datasource for the Gid Col depending on the status of the or chk radio button
        If chkColGid.Checked Then
            Me.ucUGridCol2.DataSource = moMappedDT_Cols(msTableIndex)
        Else
            Me.ucUGridCol2.DataSource = moBindColsDT
        End If
    End Sub
    ''' <summary>
    ''' Same switch for the row-header grid, driven by chk1.
    ''' </summary>
    Private Sub chk_rowGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk1.CheckedChanged
        If chk1.Checked Then
            Me.ucUGridRow2.DataSource = moMappedDT_Rows(msTableIndex)
        Else
            Me.ucUGridRow2.DataSource = moBindRowsDT
        End If
    End Sub
    ''' <summary>
    ''' Hands off to generateDES when mapping is finished.
    ''' </summary>
    Private Sub Finish_Mapping()
        generateDES()
    End Sub
    ''' <summary>
    ''' The 1 grids receive double-clicks and the 2 grids show mapping text; event handlers link
    ''' each pair by row index.
    ''' </summary>
    Friend WithEvents ucUGridRow2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridRow1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridCol2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridCol1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucUGridSPO As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents chkColGid As System.Windows.Forms.CheckBox
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
#End Region


End Class
