''' -----------------------------------------------------------------------------
''' <summary>
''' This Form is used to Display the table properties and allow the Mapping of Column and Row Contents with 
''' the Metadata
''' </summary>
''' -----------------------------------------------------------------------------

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Declaration"

#End Region

#Region "Methods"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''  This Method is used to read the Col and Row headers from the selected imported 
    '''  htmlfile and displays in the ultragrid
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub readFrmHTMLTable(Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableIndex As Integer = -1)
        Dim iRows, iCols As Integer
        Dim iOrgColCols, iOrgColRows, iOrgRowCols, iOrgRowRows As Integer
        Dim iCounter, jCounter As Integer
        Dim iTabCount As Integer
        Dim sArr() As String
        Dim rOrgColsValue, rMappedcolValue, rMapTypeColValue As DataRow
        Dim rOrgRowsValue, rMappedrowValue, rMapTypeRowValue As DataRow
        Try
            'Get the Cols and Rows for OrgCol and OrgRow DataTable
            iOrgRowCols = goDT_OriginalRowsValue.Columns.Count
            iOrgRowRows = goDT_OriginalRowsValue.Rows.Count
            iOrgColCols = goDT_OriginalColsValue.Columns.Count
            iOrgColRows = goDT_OriginalColsValue.Rows.Count

            ' An index of -1 means the table number is taken from the combo text, and msTableIndex
            ' is updated to match. Any other index is used only to build the caches, and
            ' msTableIndex is left unchanged. Example: "Table 3" splits on "Table " into "" and
            ' "3", which gives zero-based index 2.
            If iTableIndex <> -1 Then
                iTabCount = iTableIndex ' to read only frmprevdata user control
            Else
                sArr = Split(cmbTables.Text, "Table ")
                iTabCount = CInt(sArr(1)) - 1
                msTableIndex = iTabCount
            End If
            lblTblCaption.Text = gsTableHeader
            'Get the value from Orginal Cols in to Pivot Table
            If IsNothing(moDT_Cols(iTabCount)) Then
                ' The per-table caches are built only on the first visit, from the global
                ' originals current at that moment. Later calls reuse them, so mappings made
                ' earlier survive switching between tables.
                moDT_Cols(iTabCount) = New DataTable
                moDT_Cols(iTabCount) = goDT_OriginalColsValue.Copy()
                moDT_Cols(iTabCount).TableName = OrgColTblName & iTabCount

                ' The mapped and map-type tables copy the shape of the column headers: the same
                ' column count and one row per header row. Cell (r,c) in the header grid therefore
                ' matches cell (r,c) in both tables.
                moMappedDT_Cols(iTabCount) = New DataTable(MappedColTblName & iTabCount)
                createDataTable(moMappedDT_Cols(iTabCount), iOrgColCols)

                moMapTypeDT_Cols(iTabCount) = New DataTable(MapTypeColTblName & iTabCount)
                createDataTable(moMapTypeDT_Cols(iTabCount), iOrgColCols)

                For iRows = 0 To iOrgColRows - 1
                    rMapTypeColValue = moMapTypeDT_Cols(iTabCount).NewRow()
                    rMappedcolValue = moMappedDT_Cols(iTabCount).NewRow
                    For iCols = 0 To iOrgColCols - 1
                        Try
                            ' Cells start as empty strings rather than DBNull, so later ToString
                            ' and Split calls in findAndDisplayLastSelectedValue get "".
                            rMappedcolValue(iCols) = ""
                            rMapTypeColValue(iCols) = ""
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try
                    Next
                    moMappedDT_Cols(iTabCount).Rows.Add(rMappedcolValue)
                    ' AcceptChanges after each add leaves the new rows Unchanged, so the freshly
                    ' seeded tables carry no pending changes.
                    moMappedDT_Cols(iTabCount).AcceptChanges()
                    rMappedcolValue = Nothing

                    moMapTypeDT_Cols(iTabCount).Rows.Add(rMapTypeColValue)
                    moMapTypeDT_Cols(iTabCount).AcceptChanges()
                    rMapTypeColValue = Nothing
                Next
            End If


            If IsNothing(moDT_Rows(iTabCount)) Then
                moDT_Rows(iTabCount) = New DataTable(OrgRowTblName & iTabCount)
                moDT_Rows(iTabCount) = goDT_OriginalRowsValue.Copy()
                moDT_Rows(iTabCount).TableName = OrgRowTblName & iTabCount

                ' Row header side of the same setup: mapped and map-type tables shaped like the
                ' original row header table.
                moMappedDT_Rows(iTabCount) = New DataTable(MappedRowTblName & iTabCount)
                createDataTable(moMappedDT_Rows(iTabCount), iOrgRowCols)

                moMapTypeDT_Rows(iTabCount) = New DataTable(MapTypeRowTblName & iTabCount)
                createDataTable(moMapTypeDT_Rows(iTabCount), iOrgRowCols)

                For iRows = 0 To iOrgRowRows - 1
                    rMapTypeRowValue = moMapTypeDT_Rows(iTabCount).NewRow()
                    rMappedrowValue = moMappedDT_Rows(iTabCount).NewRow
                    For iCols = 0 To iOrgRowCols - 1
                        Try
                            rMappedrowValue(iCols) = ""
                            rMapTypeRowValue(iCols) = ""
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try
                    Next
                    moMappedDT_Rows(iTabCount).Rows.Add(rMappedrowValue)
                    moMappedDT_Rows(iTabCount).AcceptChanges()
                    rMappedrowValue = Nothing

                    moMapTypeDT_Rows(iTabCount).Rows.Add(rMapTypeRowValue)
                    moMapTypeDT_Rows(iTabCount).AcceptChanges()
                    rMapTypeRowValue = Nothing
                Next
            End If

            'For table with Empty DataValues
            If IsNothing(moValueDT(iTabCount)) Then
                iCols = goDT_OriginalDataValues.Rows.Count
                iRows = goDT_OriginalDataValues.Columns.Count

                ' The data values are cached per table the same way, copied once from the global
                ' value table.
                moValueDT(iTabCount) = New DataTable
                moValueDT(iTabCount) = goDT_OriginalDataValues.Copy()
            End If

            ' createSPOTable must run after the three caches exist, since it reads the header and
            ' value tables at this index.
            createSPOTable(bBindWGrid, iTabCount)

        Catch ex As Exception
            ' An error here is only shown; the binding block below still runs on whatever caches
            ' exist.
            ShowErrorMessage(ex)
        End Try
        ' Binding uses msTableIndex, so when an explicit iTableIndex was passed, the grids show
        ' the current table, not the one just built.
        If bBindWGrid = True Then
            ' Displaying the Original  Col & Row header in 2 DataTables
            Try

                ' The left grid always shows the cached original column headers. The right grid
                ' shows one of two tables. When chkColGid is unchecked, it gets a fresh copy of
                ' the mapped table, so grid edits do not reach moMappedDT_Cols. When chkColGid is
                ' checked, it is bound to the cached mapped table itself. Any earlier copy is
                ' disposed before it is replaced.
                ucUGridCol1.DataSource = moDT_Cols(CInt(msTableIndex))
                If Not IsNothing(moBindColsDT) Then
                    moBindColsDT.Dispose()
                    moBindColsDT = Nothing
                End If
                moBindColsDT = New DataTable(BindColTblName)
                moBindColsDT = moMappedDT_Cols(CInt(msTableIndex)).Copy()
                moBindColsDT.TableName = BindColTblName
                If chkColGid.Checked = False Then
                    ucUGridCol2.DataSource = moBindColsDT
                Else
                    ucUGridCol2.DataSource = moMappedDT_Cols(CInt(msTableIndex))
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

            Try

                ' Row header counterpart of the column binding above. The chk1 check box decides
                ' between a detached copy and the live mapped row table.
                ucUGridRow1.DataSource = moDT_Rows(CInt(msTableIndex))
                If Not IsNothing(moBindRowsDT) Then
                    moBindRowsDT.Dispose()
                    moBindRowsDT = Nothing
                End If
                moBindRowsDT = New DataTable
                moBindRowsDT = moMappedDT_Rows(CInt(msTableIndex)).Copy()
                moBindRowsDT.TableName = BindRowTblName
                If chk1.Checked = False Then
                    ucUGridRow2.DataSource = moBindRowsDT
                Else
                    ucUGridRow2.DataSource = moMappedDT_Rows(CInt(msTableIndex))
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Appends iCols string columns named Column1, Column2 and so on to the given table, so
    ''' createDataTable(t, 3) adds Column1 to Column3. Zero or a negative count adds nothing.
    ''' Header, mapped, map-type and SPO tables all use this naming, so their columns line up by
    ''' position.
    ''' </summary>
    Private Sub createDataTable(ByRef oDataTable As DataTable, ByVal iCols As Integer)
        Dim iCount As Integer
        For iCount = 0 To iCols - 1
            oDataTable.Columns.Add(New DataColumn("Column" & iCount + 1, GetType(String)))
        Next
    End Sub
    ''' <summary>
    ''' Disposes whatever the caller's variable held, then puts a new table in it through ByRef. The
    ''' new table has Element, Value and GID string columns and seven fixed element rows, in this
    ''' order: Indicator, Unit, Subgroup, Source, Area, Timeperiod, Decimals. Value and GID start
    ''' empty for each row.
    ''' </summary>
    Private Sub createDefaultTable(ByRef oDT As DataTable, ByVal sTableName As String)
        If Not IsNothing(oDT) Then
            oDT.Dispose()
            oDT = Nothing
        End If

        oDT = New DataTable(sTableName)
        oDT.Columns.Add("Element", GetType(System.String))
        oDT.Columns.Add("Value", GetType(System.String))
        oDT.Columns.Add("GID", GetType(System.String))

        oDT.Rows.Add(New String() {"Indicator", "", ""})
        oDT.Rows.Add(New String() {"Unit", "", ""})
        oDT.Rows.Add(New String() {"Subgroup", "", ""})
        oDT.Rows.Add(New String() {"Source", "", ""})
        oDT.Rows.Add(New String() {"Area", "", ""})
        oDT.Rows.Add(New String() {"Timeperiod", "", ""})
        oDT.Rows.Add(New String() {"Decimals", "", ""})
    End Sub
    ''' <summary>
    ''' Builds the combined grid for one table. Column headers fill the top rows, shifted right past
    ''' the row-header columns. Row headers fill the left columns below them. Data values fill the
    ''' lower-right block. Example: a column header table with 2 rows and 3 columns, plus a row
    ''' header table with 4 rows and 1 column, gives 4 columns and 6 rows. Column headers go to rows
    ''' 0–1, columns 1–3. Row headers go to rows 2–5, column 0. Data cell (0,0) lands at row 2,
    ''' column 1.
    ''' </summary>
    Private Sub createSPOTable(Optional ByVal bBindWGrid As Boolean = True, Optional ByVal tableindex As Integer = -1)

        Dim iRow, iCol As Integer
        Dim iCount, jCount, iKCount As Integer
        Dim rNewSPORow, rNewSPORows, rMappedcolValue, rMappedrowValue As DataRow
        Dim iCols As Integer
        Dim iRows As Integer
        Dim ioCols As Integer
        Dim ioRows As Integer

        ' The table is built once per index and then cached, so later calls only rebind it.
        If IsNothing(moSPOTable(tableindex)) And tableindex <> -1 Then
            moSPOTable(tableindex) = New DataTable(SPOTblName & tableindex)
            ' ioCols is the width of the row-header block and ioRows is the height of the
            ' column-header block; every placement below is offset by one of them.
            iCols = moDT_Cols(tableindex).Columns.Count + moDT_Rows(tableindex).Columns.Count
            iRows = moDT_Cols(tableindex).Rows.Count + moDT_Rows(tableindex).Rows.Count
            ioCols = moDT_Rows(tableindex).Columns.Count
            ioRows = moDT_Cols(tableindex).Rows.Count

            createDataTable(moSPOTable(tableindex), iCols)

            'Inserting Column header inside the moSPOTable
            For iCount = 0 To moDT_Cols(tableindex).Rows.Count - 1
                rNewSPORow = moSPOTable(tableindex).NewRow()
                For jCount = 0 To moDT_Cols(tableindex).Columns.Count - 1
                    Try
                        ' Adding ioCols moves each column header cell right of the row-header
                        ' block, so with ioCols = 1, header column 0 goes to SPO column 1.
                        rNewSPORow(jCount + ioCols) = moDT_Cols(tableindex).Rows(iCount).Item(jCount).ToString
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next
                moSPOTable(tableindex).Rows.Add(rNewSPORow)
                moSPOTable(tableindex).AcceptChanges()
                rNewSPORow = Nothing
            Next

            'Inserting Row header inside the moSPOTable
            For iCount = 0 To moDT_Rows(tableindex).Rows.Count - 1

                rNewSPORows = moSPOTable(tableindex).NewRow()
                For jCount = 0 To moDT_Rows(tableindex).Columns.Count - 1
                    Try
                        ' Row header cells keep their own column positions, starting at column 0,
                        ' and the columns to their right stay empty until the data pass fills
                        ' them.
                        rNewSPORows(jCount) = moDT_Rows(tableindex).Rows(iCount).Item(jCount).ToString
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next

                moSPOTable(tableindex).Rows.Add(rNewSPORows)
                moSPOTable(tableindex).AcceptChanges()
                rNewSPORows = Nothing
            Next

            'Inserting Data values into the moSPOTable
            For iCount = 0 To moValueDT(tableindex).Rows.Count - 1
                For jCount = 0 To moValueDT(tableindex).Columns.Count - 1
                    Try
                        ' Data is written into rows that already exist, starting at row ioRows, so
                        ' values only land where the header passes created rows. A value table
                        ' larger than that block reports an error for each cell that falls outside
                        ' it.
                        moSPOTable(tableindex).Rows(iCount + ioRows).Item(jCount + ioCols) = moValueDT(tableindex).Rows(iCount).Item(jCount).ToString
                        moSPOTable(tableindex).AcceptChanges()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Next
            Next
        End If
        If bBindWGrid = True Then
            ' Binds the table picked by msTableIndex, not tableindex. Then setUGridForTableCaption
            ' shades the header blocks, which needs the grid rows to exist.
            ucUGridSPO.DataSource = moSPOTable(CInt(msTableIndex))
            setUGridForTableCaption()
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared look and behaviour to a grid. Group-by box and caption are hidden.
    ''' Columns resize to fit, cells select in extended mode, and headers sort on multiple columns
    ''' when clicked. New rows and column moving are not allowed. Row selectors show row index
    ''' numbers unless bdisplayRowSelector is False.
    ''' </summary>
    Private Sub setGridAppearance(ByRef oUltragrid As Infragistics.Win.UltraWinGrid.UltraGrid, Optional ByVal bdisplayRowSelector As Boolean = True)
        With oUltragrid.DisplayLayout

            .GroupByBox.Hidden = True
            .CaptionVisible = Infragistics.Win.DefaultableBoolean.False
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            .TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            With .Override
                If bdisplayRowSelector = False Then
                    .RowSelectors = Infragistics.Win.DefaultableBoolean.False
                Else
                    .RowSelectors = Infragistics.Win.DefaultableBoolean.True
                    .RowSelectorStyle = Infragistics.Win.HeaderStyle.XPThemed
                    .RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
                End If
                '-- In RowLayout Multi Band display Multi line has to be set to False in the XML File
                .ButtonStyle = Infragistics.Win.UIElementButtonStyle.OfficeXPToolbarButton
                .SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended
                .CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                .RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
                .RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowBordersOnly
                .NullText = ""
                .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect

                .SelectedCellAppearance.ForeColor = System.Drawing.Color.Black
                .SelectedCellAppearance.BackColor = System.Drawing.Color.WhiteSmoke

                .ActiveCellAppearance.ForeColor = System.Drawing.Color.Black
                .ActiveCellAppearance.BackColor = System.Drawing.Color.WhiteSmoke

                .ActiveRowAppearance.BackColor = System.Drawing.Color.White
                .ActiveRowAppearance.ForeColor = System.Drawing.Color.Black

            End With
        End With
        With oUltragrid.DisplayLayout
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .Appearance.BorderColor = System.Drawing.Color.Gray
            .Appearance.BackColor = System.Drawing.Color.White
            .Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
            .Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking a non-empty cell in the original column header grid opens the mapping
    ''' dialog. The dialog is created once and reused, and its caption is set to the cell text. Its
    ''' values are cleared and then preloaded from what was already mapped for that cell. Before
    ''' showing it, the cell's row and column indexes are stored in miMapRowNum and miMapColNum, and
    ''' msInvokedBY is set to "COLS".
    ''' </summary>
    Private Sub moUGrid_Col1_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles ucUGridCol1.DoubleClickCell
        If IsNothing(Me.ucUGridCol1.ActiveCell) = False Then
            If IsNothing(Me.ucUGridCol1.ActiveCell.Value) = False Then
                msInvokedBY = "COLS"
                If IsNothing(moFrmImportMapping) Then
                    moFrmImportMapping = New frmImportMappingInfo
                End If
                moFrmImportMapping.setCaption = Me.ucUGridCol1.ActiveCell.Value.ToString
                moFrmImportMapping.clearValues()
                ' The grid indexes match the mapped and map-type tables, because those tables copy
                ' the header shape cell for cell.
                miMapRowNum = e.Cell.Row.Index
                miMapColNum = e.Cell.Column.Index
                findAndDisplayLastSelectedValue(e.Cell.Row.Index, e.Cell.Column.Index, "COLS")
                moFrmImportMapping.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row header counterpart of the column handler. It does the same sequence, but sets
    ''' msInvokedBY to "ROWS" and reads the row mapping tables.
    ''' </summary>
    Private Sub moUGrid_Row1_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles ucUGridRow1.DoubleClickCell

        If IsNothing(Me.ucUGridRow1.ActiveCell) = False Then
            If IsNothing(Me.ucUGridRow1.ActiveCell.Value) = False Then
                msInvokedBY = "ROWS"
                If IsNothing(moFrmImportMapping) Then
                    moFrmImportMapping = New frmImportMappingInfo
                End If
                moFrmImportMapping.setCaption = Me.ucUGridRow1.ActiveCell.Value.ToString
                moFrmImportMapping.clearValues()
                miMapRowNum = e.Cell.Row.Index
                miMapColNum = e.Cell.Column.Index
                ' Clearing before preloading makes sure values from the last cell opened never
                ' show for this one.
                findAndDisplayLastSelectedValue(e.Cell.Row.Index, e.Cell.Column.Index, "ROWS")
                moFrmImportMapping.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Styles the combined grid so the two header blocks stand out from the data. Grid column
    ''' headers are hidden, since the table's own first rows act as headers.
    ''' </summary>
    Private Sub setUGridForTableCaption()

        Dim oAppear As Infragistics.Win.Appearance
        Dim iRow As Integer

        setGridAppearance(Me.ucUGridSPO, False)

        oAppear = New Infragistics.Win.Appearance
        oAppear.BackColor = Color.LightGray

        With Me.ucUGridSPO.DisplayLayout.Bands(0)
            .ColHeadersVisible = False
        End With

        ' Highlight Column Header
        For iRow = 0 To moDT_Cols(CInt(msTableIndex)).Rows.Count - 1
            Me.ucUGridSPO.Rows(iRow).Appearance = oAppear
        Next

        iRow = moDT_Cols(CInt(msTableIndex)).Rows.Count

        ' The first cell of the first data row is activated only when the grid has rows past the
        ' header block. This avoids an index past the end when there are no row headers or data.
        If Me.ucUGridSPO.Rows.Count > iRow Then
            Me.ucUGridSPO.Rows(iRow).Cells(0).Activated = True
        End If

        'Highlight Row Header

        Dim iCount As Integer
        ' The leftmost columns, as many as the row header table has columns, are shaded as the
        ' row-header block.
        For iCount = 0 To moDT_Rows(CInt(msTableIndex)).Columns.Count - 1
            With Me.ucUGridSPO.DisplayLayout.Bands(0).Columns(iCount)
                .CellAppearance.BackColor = Color.LightGray
            End With
        Next
    End Sub

    ''' <summary>
    ''' Preloads the mapping dialog from one header cell. The map-type cell and the mapped cell each
    ''' hold several entries, one per line (separated by vbCrLf), and lines pair up by position.
    ''' Each map-type line names the kind of mapping, and the matching mapped line holds parts
    ''' separated by delimiter. SOURCE and TIMEPERIOD pass the first part, and every other listed
    ''' kind passes the second. Example: map-type "UNIT" with mapped "p" &amp; delimiter &amp; "q"
    ''' sends "q" as UNIT.
    ''' </summary>
    Private Sub findAndDisplayLastSelectedValue(ByVal iRowNum As Integer, ByVal iColNum As Integer, ByVal sGridType As String)

        Dim iRowCount As Integer
        Dim sMapTypeArr(), sMappedArr() As String

        ' Only sGridType is upper-cased; the map-type lines are compared exactly as stored.
        ' Unlisted kinds are ignored.
        Select Case sGridType.ToUpper

            Case "COLS"
                ' An empty cell splits into one empty line, which matches no case, so the dialog
                ' keeps its cleared values.
                sMapTypeArr = Split(moMapTypeDT_Cols(CInt(msTableIndex)).Rows(iRowNum).Item(iColNum).ToString(), vbCrLf)
                sMappedArr = Split(moMappedDT_Cols(CInt(msTableIndex)).Rows(iRowNum).Item(iColNum).ToString(), vbCrLf)


                ' Each recognised line needs a mapped line at the same position with enough
                ' delimiter parts. Nothing in this method catches an index error, so it surfaces
                ' to the double-click handler.
                For iRowCount = 0 To sMapTypeArr.Length - 1

                    Select Case sMapTypeArr(iRowCount)

                        Case "INDICATOR"
                            moFrmImportMapping.setLastSelectedValues("INDICATOR", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "UNIT"
                            moFrmImportMapping.setLastSelectedValues("UNIT", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "SUBGROUP"
                            moFrmImportMapping.setLastSelectedValues("SUBGROUP", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "SOURCE"
                            moFrmImportMapping.setLastSelectedValues("SOURCE", Split(sMappedArr(iRowCount), delimiter)(0))
                        Case "TIMEPERIOD"
                            moFrmImportMapping.setLastSelectedValues("TIMEPERIOD", Split(sMappedArr(iRowCount), delimiter)(0))
                        Case "AREA"
                            moFrmImportMapping.setLastSelectedValues("AREA", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "SEX"
                            moFrmImportMapping.setLastSelectedValues("SEX", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "LOCATION"
                            moFrmImportMapping.setLastSelectedValues("LOCATION", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "AGE"
                            moFrmImportMapping.setLastSelectedValues("AGE", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "OTHERS"
                            moFrmImportMapping.setLastSelectedValues("OTHERS", Split(sMappedArr(iRowCount), delimiter)(1))
                    End Select
                Next

            Case "ROWS"
                ' Same pairing as the column case, read from the cached row mapping tables for the
                ' table in msTableIndex.
                sMapTypeArr = Split(moMapTypeDT_Rows(CInt(msTableIndex)).Rows(iRowNum).Item(iColNum).ToString(), vbCrLf)
                sMappedArr = Split(moMappedDT_Rows(CInt(msTableIndex)).Rows(iRowNum).Item(iColNum).ToString(), vbCrLf)

                For iRowCount = 0 To sMapTypeArr.Length - 1
                    Select Case sMapTypeArr(iRowCount)

                        Case "INDICATOR"
                            moFrmImportMapping.setLastSelectedValues("INDICATOR", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "UNIT"
                            moFrmImportMapping.setLastSelectedValues("UNIT", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "SUBGROUP"
                            moFrmImportMapping.setLastSelectedValues("SUBGROUP", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "SOURCE"
                            moFrmImportMapping.setLastSelectedValues("SOURCE", Split(sMappedArr(iRowCount), delimiter)(0))
                        Case "TIMEPERIOD"
                            moFrmImportMapping.setLastSelectedValues("TIMEPERIOD", Split(sMappedArr(iRowCount), delimiter)(0))
                        Case "AREA"
                            moFrmImportMapping.setLastSelectedValues("AREA", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "SEX"
                            moFrmImportMapping.setLastSelectedValues("SEX", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "LOCATION"
                            moFrmImportMapping.setLastSelectedValues("LOCATION", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "AGE"
                            moFrmImportMapping.setLastSelectedValues("AGE", Split(sMappedArr(iRowCount), delimiter)(1))
                        Case "OTHERS"
                            moFrmImportMapping.setLastSelectedValues("OTHERS", Split(sMappedArr(iRowCount), delimiter)(1))
                    End Select

                Next
        End Select


    End Sub
#End Region

End Class
