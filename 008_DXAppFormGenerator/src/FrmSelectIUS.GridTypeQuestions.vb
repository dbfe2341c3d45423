' Keeps a grid-type question's matrix in two parallel DataTables and drives an Infragistics grid
' bound to the first. mdtbGridTypeQuestionsTable is what the grid shows: row 0 holds column
' headers, column 0 holds row headers, and every other cell shows "..." or the text of an answer
' type. mdtbTempGridTypeQuestionsTable has the same shape but stores, per cell, the full
' "{{~}}"-joined selection returned by the cell dialog, or "" when nothing is assigned. The
' numRows and numColumns spinners grow or shrink both tables at their ends, header changes arrive
' through mfrmHeader, and a cell button click opens frmSelectIUSForCells, whose GetValues event
' writes into both tables. renderGridForGridTypeQuestions rebuilds the visible table and, in edit
' mode, refills it from the temp table.
Option Strict On
Option Explicit On 

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports GaltaRio.Lib.DI_LibRTL.GlobalRTL
Imports GaltaRio.Lib.DI_LibRTL.TypeFaceAndLanguageRTL
Imports GaltaRio.Lib.DI_LibRTL.UserPreferredLanguageRTL
Imports GaltaRio.Lib.DI_LibRTL.FileFolderRTL
Imports GaltaRio.Lib.DI_LibRTL.ComboListBoxHandlingRTL
Imports GaltaRio.Lib.DI_LibRTL.DataTableRTL
Imports GaltaRio.Lib.DI_LibRTL.StringRTL

Partial Public Class FrmSelectIUS
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Handles the column-count spinner by comparing it with the display table's last column index,
    ''' which equals the number of answer columns because column 0 holds row headers. Does nothing
    ''' before the display table exists. After resizing it reapplies column headers and the grid
    ''' layout so new cells get the button style.
    ''' </summary>
    Private Sub numColumns_ValueChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles numColumns.ValueChanged

        Dim iNumberOfColumnInGrid As Integer = 0
        Dim mdtbRow As DataRow
        Dim mdtbRowTemp As DataRow

        Try
            If IsNothing(mdtbGridTypeQuestionsTable) Then
                Return
            End If

            iNumberOfColumnInGrid = mdtbGridTypeQuestionsTable.Columns.Count - 1

            ' Columns are appended or removed at the end until the last column's index equals
            ' numColumns.Value.
            If numColumns.Value > iNumberOfColumnInGrid Then

                ' VB evaluates the loop bounds once, so with 3 answer columns (Columns.Count 4,
                ' last index 3) and a spinner value of 5 this adds columns at indices 4 and 5.
                ' Every existing row, header row 0 included, gets "..." in the new column.
                For iNewColumn As Integer = iNumberOfColumnInGrid + 1 To Convert.ToInt32(numColumns.Value)
                    mdtbGridTypeQuestionsTable.Columns.Add(New DataColumn())
                    For Each mdtbRow In mdtbGridTypeQuestionsTable.Rows
                        mdtbRow(iNewColumn) = "..."
                    Next
                Next

                If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                    ' The temp table's loop starts at its own column count rather than the display
                    ' table's, so it only adds the columns it lacks; its new cells are "" meaning
                    ' no selection.
                    For iNewColumn As Integer = mdtbTempGridTypeQuestionsTable.Columns.Count To Convert.ToInt32(numColumns.Value)
                        mdtbTempGridTypeQuestionsTable.Columns.Add(New DataColumn())
                        For Each mdtbRowTemp In mdtbTempGridTypeQuestionsTable.Rows
                            mdtbRowTemp(iNewColumn) = ""
                        Next
                    Next
                    mdtbTempGridTypeQuestionsTable.AcceptChanges()
                End If

            ElseIf numColumns.Value < iNumberOfColumnInGrid Then

                ' Removal runs from the last index downward so each RemoveAt hits the current last
                ' column; e.g. last index 5 and value 3 removes column 5, then column 4.
                For iOldColumn As Integer = iNumberOfColumnInGrid To Convert.ToInt32(numColumns.Value) + 1 Step -1
                    mdtbGridTypeQuestionsTable.Columns.RemoveAt(iOldColumn)

                    If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                        ' The temp table loses the column only if it still has that index, so a
                        ' temp table narrower than the display one is left as it is.
                        If mdtbTempGridTypeQuestionsTable.Columns.Count > iOldColumn Then
                            mdtbTempGridTypeQuestionsTable.Columns.RemoveAt(iOldColumn)
                            mdtbTempGridTypeQuestionsTable.AcceptChanges()
                        End If
                    End If
                Next

            End If

            mdtbGridTypeQuestionsTable.AcceptChanges()
            ' Headers and layout are reapplied after every resize so the grid reflects the new
            ' shape.
            SetColumnsHeader(mdtbGridTypeQuestionsTable)
            setGridLayout()

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the row-count spinner; the display table is the reference, and the temp table is
    ''' resized alongside it when it exists.
    ''' </summary>
    Private Sub numRows_ValueChanged(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles numRows.ValueChanged

        Try
            If IsNothing(mdtbGridTypeQuestionsTable) Then
                Return
            End If

            ' Row 0 is the column header row, so the data row count is Rows.Count - 1. Rows are
            ' added or removed until the count matches the control.
            If numRows.Value > mdtbGridTypeQuestionsTable.Rows.Count - 1 Then

                ' Bounds are fixed at entry: with Rows.Count 4 (3 data rows) and value 5,
                ' iterations 4 and 5 add two rows, giving 5 data rows. Display rows get "..."
                ' while temp rows get "" for unassigned cells.
                For iNewRow As Integer = mdtbGridTypeQuestionsTable.Rows.Count To Convert.ToInt32(numRows.Value)
                    addRowInGridTypeTable(mdtbGridTypeQuestionsTable, "...")
                    If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                        addRowInGridTypeTable(mdtbTempGridTypeQuestionsTable, "")
                    End If
                Next

            ElseIf numRows.Value < mdtbGridTypeQuestionsTable.Rows.Count - 1 Then

                ' The counter is not used as an index; each iteration deletes the current last
                ' row. With Rows.Count 6 and value 3 the loop runs for 4 and 5, deleting two rows.
                For iOldRow As Integer = Convert.ToInt32(numRows.Value) + 1 To mdtbGridTypeQuestionsTable.Rows.Count - 1
                    deleteRowInGridTypeTable(mdtbGridTypeQuestionsTable)

                    If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                        ' The temp table only loses a row while it still has more data rows than
                        ' the spinner value, so it never drops below the new count.
                        If mdtbTempGridTypeQuestionsTable.Rows.Count - 1 > numRows.Value Then
                            deleteRowInGridTypeTable(mdtbTempGridTypeQuestionsTable)
                        End If
                    End If
                Next

            End If

            SetRowsHeader(mdtbGridTypeQuestionsTable)
            setGridLayout()

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows or hides the grid panel depending on whether the type combo holds the grid-type text,
    ''' compared case-insensitively. In edit mode the spinners take the temp table's dimensions;
    ''' otherwise they reset to 3 by 3. Changing the spinners runs their ValueChanged handlers
    ''' before renderGridForGridTypeQuestions rebuilds the grid. Leaving the grid type unbinds the
    ''' grid and disposes both tables, so switching back later starts from a new 3 by 3 matrix.
    ''' </summary>
    Private Sub ShowControlsForGridTypeQuestions(Optional ByVal rows As Integer = 3, Optional ByVal cols As Integer = 3)
        If CmbType.Text.ToUpper = GRIDTYPEQUESTION.ToUpper Then
            pnlGridTypeQuestions.BringToFront()
            pnlGridTypeQuestions.Visible = True

            If Not IsNothing(mdtbTempGridTypeQuestionsTable) And msSeletedKey.Length > 0 Then
                ' Subtracting one skips the header column and the header row.
                numColumns.Value = mdtbTempGridTypeQuestionsTable.Columns.Count - 1
                numRows.Value = mdtbTempGridTypeQuestionsTable.Rows.Count - 1
            Else
                numRows.Value = 3
                numColumns.Value = 3
            End If
            renderGridForGridTypeQuestions()
        Else
            dgGridTypeQuestion.DataSource = Nothing

            If Not IsNothing(mdtbGridTypeQuestionsTable) Then
                mdtbGridTypeQuestionsTable.Dispose()
                mdtbGridTypeQuestionsTable = Nothing
            End If
            If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                mdtbTempGridTypeQuestionsTable.Dispose()
                mdtbTempGridTypeQuestionsTable = Nothing
            End If

            pnlGridTypeQuestions.SendToBack()
            pnlGridTypeQuestions.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the display table from the spinner values and binds it to the grid. When a temp
    ''' table exists and a key is selected, it then copies header texts from the temp table's row 0
    ''' and column 0 into msarrColumnHeader and msarrRowHeader, applies them, and replaces each
    ''' assigned cell's placeholder with the text for its answer type.
    ''' </summary>
    Private Sub renderGridForGridTypeQuestions()
        Dim iNumberOfColumns As Integer = 0
        Dim iNumberOfRows As Integer = 0
        Dim iIndex As Integer = 0
        Dim stype As String

        Try
            ' The old display table is disposed inside CreateGridTypeQuestionsDataTable; the field
            ' is reassigned here from its return value.
            mdtbGridTypeQuestionsTable = CreateGridTypeQuestionsDataTable(mdtbGridTypeQuestionsTable)

            dgGridTypeQuestion.DataSource = mdtbGridTypeQuestionsTable

            setGridLayout()

            'Render questions if it is in edit mode
            If Not IsNothing(mdtbTempGridTypeQuestionsTable) And msSeletedKey.Length > 0 Then

                iNumberOfColumns = mdtbTempGridTypeQuestionsTable.Columns.Count - 1
                iNumberOfRows = mdtbTempGridTypeQuestionsTable.Rows.Count - 1

                'for Column Header
                ReDim msarrColumnHeader(iNumberOfColumns - 1)
                For iIndex = 1 To iNumberOfColumns
                    ' The header arrays are zero-based while table indices start at 1, hence
                    ' iIndex - 1; e.g. temp column 1's header lands in msarrColumnHeader(0).
                    msarrColumnHeader(iIndex - 1) = mdtbTempGridTypeQuestionsTable.Rows(0).Item(iIndex).ToString
                Next
                SetColumnsHeader(mdtbGridTypeQuestionsTable)

                'for Row Header
                ReDim msarrRowHeader(iNumberOfRows - 1)
                For iIndex = 1 To iNumberOfRows
                    msarrRowHeader(iIndex - 1) = mdtbTempGridTypeQuestionsTable.Rows(iIndex).Item(0).ToString
                Next
                SetRowsHeader(mdtbGridTypeQuestionsTable)

                'for Values
                stype = String.Empty
                For iIndex = 1 To iNumberOfRows
                    For jIndex As Integer = 1 To iNumberOfColumns
                        ' Field 6 of the "{{~}}"-joined cell value is the answer-type code. Cells
                        ' without the full joined value are unassigned and keep their placeholder.
                        Dim sarrFields() As String = Split(mdtbTempGridTypeQuestionsTable.Rows(iIndex).Item(jIndex).ToString, "{{~}}")
                        If sarrFields.Length > 6 Then
                            ' Field 6 is Type in the order built by
                            ' mofrmSelectIUSForCells_GetValues: IndicatorName, IndicatorGid,
                            ' UnitName, UnitGid, SubgroupName, Subgroupgid, Type, and so on.
                            stype = sarrFields(6).ToString
                            mdtbGridTypeQuestionsTable.Rows(iIndex).Item(jIndex) = getAnswerTypeInText(stype)
                            mdtbGridTypeQuestionsTable.AcceptChanges()
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a new display table with numColumns + 1 columns and numRows + 1 rows: an empty row 0
    ''' and column 0 for headers, and "..." in every answer cell. The passed table is disposed
    ''' first. If anything throws, the error is shown and the caller gets the empty DataTable
    ''' assigned at the start.
    ''' </summary>
    Private Function CreateGridTypeQuestionsDataTable(ByVal gridTypeQuestionsTable As DataTable) As DataTable

        Dim iGridTableIndex As Integer = 0
        Dim FixTableWidth As Integer = 0

        Dim mdtbRow As DataRow

        Dim icntData As Integer = 7
        CreateGridTypeQuestionsDataTable = New DataTable
        Try

            If Not IsNothing(gridTypeQuestionsTable) Then
                gridTypeQuestionsTable.Dispose()
                gridTypeQuestionsTable = Nothing
            End If

            ' The name suffix is the questions data set's table count minus icntData plus 1; e.g.
            ' 10 tables give "GridTypeTable_4". In edit mode the suffix is instead taken from the
            ' temp table's name so both tables share it.
            gridTypeQuestionsTable = New DataTable("GridTypeTable_" & CStr(gdtsDSetQuestions.Tables.Count - icntData + 1))

            'To fetch table name if to go in edit mode
            If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                Dim strname As String = mdtbTempGridTypeQuestionsTable.TableName.Substring("Temp_GridTypeTable_".Length)
                gridTypeQuestionsTable.TableName = "GridTypeTable_" & strname
            End If

            With gridTypeQuestionsTable
                ' One column more than the spinner value; the extra one is column 0 for row
                ' headers.
                For iGridTableIndex = 1 To Convert.ToInt32((numColumns.Value + 1))
                    .Columns.Add(New DataColumn())
                Next

                ' Row 0 is added empty, with no placeholder, to serve as the header row.
                mdtbRow = .NewRow()
                .Rows.Add(mdtbRow)
                mdtbRow = Nothing

                For iGridTableIndex = 1 To Convert.ToInt32(numRows.Value)
                    addRowInGridTypeTable(gridTypeQuestionsTable, "...")
                Next

            End With

            gridTypeQuestionsTable.AcceptChanges()

            'Assinging Headers
            SetColumnsHeader(gridTypeQuestionsTable)
            SetRowsHeader(gridTypeQuestionsTable)

            Return gridTypeQuestionsTable

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Function

    ''' <summary>
    ''' Appends one row with value in columns 1 through numColumns.Value, leaving column 0 empty for
    ''' the row header. The column range comes from the spinner, not the table, so the table must
    ''' already have at least numColumns.Value + 1 columns; otherwise the indexer throws and the
    ''' error is shown. AcceptChanges leaves the new row Unchanged.
    ''' </summary>
    Private Sub addRowInGridTypeTable(ByRef gridTypeQuestionsTable As DataTable, ByVal value As String)

        Dim mdtbRow As DataRow

        Dim iGridTableIndex As Integer = 0

        Try

            With gridTypeQuestionsTable
                mdtbRow = .NewRow()
                For iGridTableIndex = 1 To Convert.ToInt32(numColumns.Value)
                    mdtbRow(iGridTableIndex) = value
                Next

                .Rows.Add(mdtbRow)
                mdtbRow = Nothing
                .AcceptChanges()
            End With

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the last row, even the header row if it is the only one; an empty table is left
    ''' untouched. Delete only marks a committed row as Deleted, and the following AcceptChanges
    ''' removes it from Rows so Count drops at once, which repeated calls and the temp-table check
    ''' in numRows_ValueChanged rely on.
    ''' </summary>
    Private Sub deleteRowInGridTypeTable(ByRef gridTypeQuestionsTable As DataTable)

        Try

            If gridTypeQuestionsTable.Rows.Count > 0 Then
                gridTypeQuestionsTable.Rows(gridTypeQuestionsTable.Rows.Count - 1).Delete()
                gridTypeQuestionsTable.AcceptChanges()
            End If

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Receives header texts from the header dialog and applies them to the display table only. The
    ''' assignment after ReDim makes the field refer to the passed array itself, so its length
    ''' follows the dialog's array.
    ''' </summary>
    Private Sub mfrmHeader_HeaderInfo(ByVal headersName() As String, ByVal headersType As frmHeadersInfo.HeadingType) Handles mfrmHeader.HeaderInfo

        Try
            If headersType = frmHeadersInfo.HeadingType.Columns Then
                ReDim msarrColumnHeader(headersName.Length - 1)
                msarrColumnHeader = headersName
                SetColumnsHeader(mdtbGridTypeQuestionsTable)
            Else
                ReDim msarrRowHeader(headersName.Length - 1)
                msarrRowHeader = headersName
                SetRowsHeader(mdtbGridTypeQuestionsTable)
            End If
        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the cell dialog for a clicked answer cell. Grid row and column indices equal DataTable
    ''' indices, so the same position in the temp table supplies the cell's previous joined value;
    ''' with no temp table the dialog gets "". The dialog's GetValues event is handled by
    ''' mofrmSelectIUSForCells_GetValues.
    ''' </summary>
    Private Sub dgGridTypeQuestion_ClickCellButton(ByVal sender As Object, ByVal e As CellEventArgs) Handles dgGridTypeQuestion.ClickCellButton

        Dim iRowIndex, iColumnIndex As Integer
        iRowIndex = 0
        iColumnIndex = 0

        Dim sValue As String = String.Empty

        Try
            If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                iRowIndex = e.Cell.Row.Index
                iColumnIndex = e.Cell.Column.Index
                sValue = mdtbTempGridTypeQuestionsTable.Rows(iRowIndex).Item(iColumnIndex).ToString
            End If

            mofrmSelectIUSForCells = New frmSelectIUSForCells
            mofrmSelectIUSForCells.selectedCellValue = sValue
            mofrmSelectIUSForCells.Text = "Dx App Form Generator"
            mofrmSelectIUSForCells.ShowDialog()
        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the dialog's selection for the active cell. On the first selection the temp table is
    ''' created as a copy of the display table with every answer cell blanked, keeping row 0 and
    ''' column 0 so headers carry over. The grid cell then shows the answer-type text, while the
    ''' temp table receives all fourteen fields joined by "{{~}}".
    ''' </summary>
    Private Sub mofrmSelectIUSForCells_GetValues(ByVal IndicatorName As String, ByVal IndicatorGid As String, ByVal UnitName As String, ByVal UnitGid As String, ByVal SubgroupName As String, ByVal Subgroupgid As String, ByVal Type As String, ByVal bMultiTypeQuestion As Boolean, ByVal str_ID As String, ByVal QNumber As String, ByVal sDataValue As String, ByVal sMaxValue As String, ByVal sMinValue As String, ByVal sDefaultValue As String) Handles mofrmSelectIUSForCells.GetValues

        Dim iRowIndex, iColumnIndex As Integer
        iRowIndex = 0
        iColumnIndex = 0

        Dim sValue As String = String.Empty

        Try
            If IsNothing(mdtbTempGridTypeQuestionsTable) Then
                mdtbTempGridTypeQuestionsTable = mdtbGridTypeQuestionsTable.Copy
                ' The display table's suffix is reused so CreateGridTypeQuestionsDataTable can
                ' recover it from this name in edit mode.
                mdtbTempGridTypeQuestionsTable.TableName = "Temp_GridTypeTable_" & mdtbGridTypeQuestionsTable.TableName.Substring("GridTypeTable_".Length)

                For iRowIndex = 1 To mdtbTempGridTypeQuestionsTable.Rows.Count - 1
                    For iColumnIndex = 1 To mdtbTempGridTypeQuestionsTable.Columns.Count - 1
                        mdtbTempGridTypeQuestionsTable.Rows(iRowIndex).Item(iColumnIndex) = ""
                    Next
                Next

                mdtbTempGridTypeQuestionsTable.AcceptChanges()
            End If

            ' Uses the grid's active cell, which must be the cell whose button opened the dialog;
            ' the same indices address the temp table.
            iRowIndex = dgGridTypeQuestion.ActiveCell.Row.Index
            iColumnIndex = dgGridTypeQuestion.ActiveCell.Column.Index
            dgGridTypeQuestion.ActiveCell.Value = getAnswerTypeInText(Type)

            ' bMultiTypeQuestion is concatenated in its string form, "True" or "False". Type is
            ' field 6, which renderGridForGridTypeQuestions reads back; e.g. Type "CB" shows
            ' COMBOBOXSTRING in the grid and stores "CB" in field 6.
            sValue = IndicatorName & "{{~}}" & IndicatorGid & "{{~}}" & _
                     UnitName & "{{~}}" & UnitGid & "{{~}}" & _
                     SubgroupName & "{{~}}" & Subgroupgid & "{{~}}" & _
                     Type & "{{~}}" & bMultiTypeQuestion & "{{~}}" & _
                     str_ID & "{{~}}" & QNumber & "{{~}}" & _
                     sDataValue & "{{~}}" & sMaxValue & "{{~}}" & sMinValue & "{{~}}" & sDefaultValue

            mdtbTempGridTypeQuestionsTable.Rows(iRowIndex).Item(iColumnIndex) = sValue
            mdtbTempGridTypeQuestionsTable.AcceptChanges()
        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps an answer-type code to the text shown in the grid, mostly through form-level constants.
    ''' Codes not listed come back unchanged because the result is preset to sType.
    ''' </summary>
    Private Function getAnswerTypeInText(ByVal sType As String) As String

        getAnswerTypeInText = sType
        Try

            Select Case sType
                Case "AGGREGATE"
                    getAnswerTypeInText = "AGGREGATE"

                Case "CALCULATE"
                    getAnswerTypeInText = "CALCULATE"

                Case "CH"
                    getAnswerTypeInText = CHECKBOXSTRING

                Case "CB"
                    getAnswerTypeInText = COMBOBOXSTRING

                Case "GRID_TYPE"
                    getAnswerTypeInText = GRIDTYPEQUESTION

                Case "TBN"
                    getAnswerTypeInText = NUMERICTEXTBOX

                Case "RB"
                    getAnswerTypeInText = RADIOSTRING

                Case "SCB"
                    getAnswerTypeInText = SPECIALCOMBO

                Case "SRB"
                    getAnswerTypeInText = SPECIALRADIO

                Case "TB"
                    getAnswerTypeInText = TEXTBOXSTRING
            End Select

        Catch ex As Exception
            getAnswerTypeInText = sType
            Call showErrorMessage(ex)
        End Try

    End Function

    ''' <summary>
    ''' Styles the grid so row 0 and column 0 look like headers: built-in headers, caption, group-by
    ''' box and row selectors are hidden, row 0 and column 0 turn light gray and bold, and every
    ''' answer cell becomes a white button. The button style is what makes a click raise
    ''' ClickCellButton, so this is rerun after every resize.
    ''' </summary>
    Private Sub setGridLayout()

        Dim iRowIndex As Integer
        Dim iColumnIndex As Integer
        Dim fData As FontData

        Dim mAppearance As New Appearance

        Try
            Call setGrid(dgGridTypeQuestion)

            With dgGridTypeQuestion.DisplayLayout
                .GroupByBox.Hidden = True

                .CaptionVisible = DefaultableBoolean.False

                'To auto resize columns
                .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                .Scrollbars = Scrollbars.Both
                .TabNavigation = TabNavigation.NextControlOnLastCell
                .BorderStyle = Infragistics.Win.UIElementBorderStyle.None

                'hiding row selector
                With .Override
                    .RowSelectors = DefaultableBoolean.False
                End With

                'hide header
                With .Bands(0)
                    .HeaderVisible = False
                    .ColHeadersVisible = False
                End With

            End With

            'Set the Header Appearance
            mAppearance.BackColor = Color.LightGray

            'Set First Row Backcolor to Gray
            If dgGridTypeQuestion.Rows.Count > 1 Then
                ' Row 0 is grayed only when at least one data row sits beneath it.
                dgGridTypeQuestion.Rows(0).Appearance = mAppearance
                fData = dgGridTypeQuestion.Rows(0).Appearance.FontData
                fData.Bold = DefaultableBoolean.True
            End If

            'To avoid first cell selection.
            If dgGridTypeQuestion.Rows.Count >= 1 Then
                ' Activates the first answer cell, row 1 column 1, instead of the header cell at
                ' 0,0.
                dgGridTypeQuestion.ActiveCell = dgGridTypeQuestion.Rows(1).Cells(1)
            End If

            'To set first column bold
            With dgGridTypeQuestion.DisplayLayout.Bands(0).Columns(0)
                .CellAppearance.BackColor = Color.LightGray
                .CellAppearance.FontData.Bold = DefaultableBoolean.True
            End With

            'Columns starts from 1 to N
            For iColumnIndex = 1 To dgGridTypeQuestion.DisplayLayout.Bands(0).Columns.Count - 1
                With dgGridTypeQuestion.DisplayLayout.Bands(0).Columns(iColumnIndex)
                    .ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.OnMouseEnter
                    .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                End With
            Next

            ' Loop bounds come from the display table the grid is bound to, so grid rows and cells
            ' match its indices.
            For iRowIndex = 1 To mdtbGridTypeQuestionsTable.Rows.Count - 1
                For iColumnIndex = 1 To mdtbGridTypeQuestionsTable.Columns.Count - 1
                    With dgGridTypeQuestion.Rows(iRowIndex).Cells(iColumnIndex)
                        .Appearance.BackColor = Color.White
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
                    End With
                Next
            Next

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reapplies the gray back colour to column 0 after a selection change by assigning a new
    ''' Appearance object to the column's cell appearance. Returns early when no row is active or
    ''' the grid has no rows.
    ''' </summary>
    Private Sub dgGridTypeQuestion_AfterSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles dgGridTypeQuestion.AfterSelectChange

        Dim mAppearance As New Appearance
        Try
            'Resolves crash when the table is blank
            If dgGridTypeQuestion.DisplayLayout.ActiveRow Is Nothing Then
                Return
            End If

            If dgGridTypeQuestion.Rows.Count = 0 Then
                Return
            End If

            'Set the Header Appearance
            mAppearance.BackColor = Color.LightGray

            With dgGridTypeQuestion.DisplayLayout.Bands(0).Columns(0)
                .CellAppearance = mAppearance
            End With

        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same guards as AfterSelectChange; on row activation it reapplies the gray to row 0,
    ''' when data rows exist, and to column 0.
    ''' </summary>
    Private Sub dgGridTypeQuestion_AfterRowActivate(ByVal sender As Object, ByVal e As EventArgs) Handles dgGridTypeQuestion.AfterRowActivate

        Dim mAppearance As New Appearance
        Try
            'Resolves crash when the table is blank
            If dgGridTypeQuestion.DisplayLayout.ActiveRow Is Nothing Then
                Return
            End If

            If dgGridTypeQuestion.Rows.Count = 0 Then
                Return
            End If

            'Set the Header Appearance
            mAppearance.BackColor = Color.LightGray

            'Set First Row Backcolor to Gray
            If dgGridTypeQuestion.Rows.Count > 1 Then
                dgGridTypeQuestion.Rows(0).Appearance = mAppearance
            End If

            'To set first column backcolor to gray
            With dgGridTypeQuestion.DisplayLayout.Bands(0).Columns(0)
                .CellAppearance = mAppearance
            End With
        Catch ex As Exception
            Call showErrorMessage(ex)
        End Try

    End Sub

End Class
