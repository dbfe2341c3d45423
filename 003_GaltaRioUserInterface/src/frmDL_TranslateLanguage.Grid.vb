' Drives the translation grid: it lays out the columns, counts translated rows for the header,
' edits cells from the keyboard, and handles copy, paste and delete of cells. fillTableExport also
' loads a table from an Access database. The event handlers share three flags. mbInsertChar
' decides whether the next typed character replaces a translation cell or is inserted into it.
' mbCountTransRows is set on Enter and cleared on Leave, and it gates the header recount in
' mDataTable_ColumnChanged. gbDL_AppSaved is cleared by keystrokes, clicks, double-clicks and
' deletes.
#Region "Imports"
Imports GaltaRio.Lib.DI_LibBAL
Imports DI5_DB
Imports System.Drawing.Font
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid


#End Region

Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm


#Region "Global and Public Variables"


#End Region

#Region "Methods and Functions"
    ''' <summary>
    ''' Column 0 is hidden and disabled, column 1 is read-only, and column 2 is editable and sized
    ''' to fit all its rows. The headers show counts, for example "French - Available - 120". The
    ''' available count comes from mDataTable, but the translated count reads grid cells, so the
    ''' grid must already be bound to the table.
    ''' </summary>
    Private Sub SetGrid(Optional ByVal srcTableName As String = "")


        If gDL_TranslationType = 0 Then
            srcTableName = ""
        End If
        With moDL_UltraGrid.DisplayLayout.Bands(0)

            .Columns(0).CellActivation = UltraWinGrid.Activation.Disabled
            .Columns(0).Hidden = True

            .Columns(1).CellActivation = UltraWinGrid.Activation.NoEdit
            .Columns(1).Header.Caption = mSrcLngName & " - Available - " & mDataTable.Rows.Count

            .Columns(2).Header.Caption = gDL_trglng & " - Translated - " & countTranslatedStrings_Rows()


            .Columns(2).CellActivation = UltraWinGrid.Activation.AllowEdit
            .Columns(2).AutoSizeMode = UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            .Columns(0).Header.Fixed = True
            .Columns(1).Header.Fixed = True
            .Columns(2).Header.Fixed = True
            'UDB columns
            If .Columns.Count = 4 Then
                .Columns(3).Style = UltraWinGrid.ColumnStyle.Button
                .Columns(3).ButtonDisplayStyle = UltraWinGrid.ButtonDisplayStyle.Always
                .Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns(3).CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle

                .Columns(3).Width = 20
                .Columns(3).LockedWidth = True
                .Columns(3).Header.Caption = ""

            End If


        End With

    End Sub

    ''' <summary>
    ''' Sets only the active cell colours, which are the first two settings that
    ''' cellSelectionColor_Normal also applies.
    ''' </summary>
    Private Sub change_cellSelectionColor()


        With moDL_UltraGrid.DisplayLayout.Override
            .ActiveCellAppearance.ForeColor = Color.Black
            .ActiveCellAppearance.BackColor = Color.WhiteSmoke
        End With

    End Sub

    ''' <summary>
    ''' Resets the active cell and active row to black on white, and gives cells solid borders and
    ''' rows none.
    ''' </summary>
    Private Sub cellSelectionColor_Normal()

        With moDL_UltraGrid.DisplayLayout.Override
            .ActiveCellAppearance.ForeColor = Color.Black
            .ActiveCellAppearance.BackColor = Color.WhiteSmoke
            .ActiveRowAppearance.BackColor = Color.White
            .ActiveRowAppearance.ForeColor = Color.Black

            .ActiveCellAppearance.BorderColor = Color.Black
            .SelectedCellAppearance.BorderColor = Color.Black
            .BorderStyleCell = UIElementBorderStyle.Solid
            .BorderStyleRow = UIElementBorderStyle.None
        End With

    End Sub

    ''' <summary>
    ''' Loops over the table's row count but reads column 2 of each grid row, so grid rows and table
    ''' rows must line up one to one. Any non-empty display text counts, so "Hola", "", "Adiós"
    ''' gives 2.
    ''' </summary>
    Private Function countTranslatedStrings_Rows() As Integer

        countTranslatedStrings_Rows = 0

        Dim RowCount As Integer
        For RowCount = 0 To mDataTable.Rows.Count - 1
            '29 Oct 2010
            If Not IsDBNull(moDL_UltraGrid.Rows(RowCount).Cells(2).Text) Then
                If moDL_UltraGrid.Rows(RowCount).Cells(2).Text.Length > 0 Then
                    countTranslatedStrings_Rows = countTranslatedStrings_Rows + 1
                End If
            End If
        Next
    End Function

#Region " Event Handlers "

    ''' <summary>
    ''' Together with Leave, this limits the header recount to column changes made while focus is in
    ''' the grid.
    ''' </summary>
    Private Sub moDL_UltraGrid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles moDL_UltraGrid.Enter

        mbCountTransRows = True

    End Sub

    Private Sub moDL_UltraGrid_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles moDL_UltraGrid.Leave

        mbCountTransRows = False

    End Sub

    ''' <summary>
    ''' Fires for every column change in the bound table. If the active cell is in the translation
    ''' column and holds only whitespace, it is set to "" (for example "   " becomes ""), so the
    ''' count treats it as untranslated.
    ''' </summary>
    Private Sub mDataTable_ColumnChanged(ByVal sender As System.Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles mDataTable.ColumnChanged
        If Not moDL_UltraGrid.ActiveRow Is Nothing AndAlso Not moDL_UltraGrid.ActiveCell Is Nothing Then
            ' Had to put this to converrt empty spaces to a blank/empty textbox.
            If moDL_UltraGrid.ActiveCell.Column.Index = 2 Then
                If moDL_UltraGrid.ActiveCell.Value.ToString.Length > 0 Then
                    If moDL_UltraGrid.ActiveCell.Value.ToString.Trim.Length = 0 Then
                        moDL_UltraGrid.ActiveCell.Value = ""
                    End If
                End If
            End If
        End If

        If mbCountTransRows = True Then
            moDL_UltraGrid.DisplayLayout.Bands(0).Columns(2).Header.Caption = gDL_trglng & " - Translated - " & countTranslatedStrings_Rows()
        End If
    End Sub


    ''' <summary>
    ''' Each cell is reset to black on white just before it becomes active.
    ''' </summary>
    Private Sub moDL_UltraGrid_BeforeCellActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles moDL_UltraGrid.BeforeCellActivate

        With e.Cell.Appearance
            .ForeColor = Color.Black
            .BackColor = Color.White
        End With
    End Sub

    ''' <summary>
    ''' Any key press marks the data as unsaved. The character code picks the action: Ctrl-F, Ctrl-C
    ''' and Ctrl-V arrive as control characters 6, 3 and 22.
    ''' </summary>
    Private Sub moDL_UltraGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles moDL_UltraGrid.KeyPress


        gbDL_AppSaved = False   'ADDED 02 MARCH 

        Select Case Asc(e.KeyChar)
            Case 6  '   Ctrl-F 
                Me.MenuItem1_Click(Me, Nothing)
                mbInsertChar = False
            Case 3 ' Ctrl-C Handles Copy
                ' Copying only happens when cells are selected; otherwise the grid's own handling
                ' runs.
                If moDL_UltraGrid.Selected.Cells.Count > 0 Then  'when text selected or editing a cell

                    e.Handled = True
                    Call copyTransCell()
                    mbInsertChar = False

                End If

            Case 22 ' Ctrl-V Handles Paste
                ' Paste only runs when the first selected cell is in the translation column.
                ' Writing starts at the active cell.
                If moDL_UltraGrid.Selected.Cells.Count > 0 Then
                    If moDL_UltraGrid.Selected.Cells(0).Column.Index = 2 Then
                        Call pasteTranslatedCell()
                        mbInsertChar = False
                        e.Handled = True
                    End If
                End If
            ' Return moves down one cell, and on the last row it also leaves edit mode.
            Case 13 'Return
                'Clicking down the rows using enter key
                e.Handled = True ' the enter key would otherwise add a beep sound


                moDL_UltraGrid.PerformAction(UltraGridAction.BelowCell) '2 Nov 2010

                If Not moDL_UltraGrid.ActiveRow Is Nothing Then
                    If moDL_UltraGrid.ActiveRow.Index = moDL_UltraGrid.Rows.Count - 1 Then
                        moDL_UltraGrid.PerformAction(UltraGridAction.ExitEditMode)
                    End If
                End If
                mbInsertChar = False

            Case Else

                ' The first character typed into a translation cell replaces its whole value and
                ' the caret goes after it, then mbInsertChar is set so later characters are
                ' inserted normally. For example, typing "B" then "o" over "Hello" gives "Bo".
                moDL_UltraGrid.PerformAction(UltraGridAction.EnterEditMode)
                If Not moDL_UltraGrid.ActiveCell Is Nothing Then
                    If mbInsertChar = False Then '1 Nov 2010
                        If moDL_UltraGrid.ActiveCell.Column.Index = 2 Then
                            moDL_UltraGrid.ActiveCell.Value = e.KeyChar
                            moDL_UltraGrid.ActiveCell.SelStart = 1 ' 1 Nov 2010
                            mbInsertChar = True
                        End If
                    End If

                End If
        End Select

    End Sub
    
    ''' <summary>
    ''' KeyDown fires before KeyPress, so the flag set here governs how the next typed character is
    ''' handled.
    ''' </summary>
    Private Sub moDL_UltraGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles moDL_UltraGrid.KeyDown

        ' F2, Backspace and Escape set the flag, so the next character edits the existing text
        ' instead of replacing it.
        If e.KeyCode = Keys.F2 Then
            mbInsertChar = True
        ElseIf e.KeyCode = Keys.Back Then
            mbInsertChar = True
        ElseIf e.KeyCode = Keys.Escape Then
            mbInsertChar = True
        ElseIf e.KeyCode = Keys.Tab Then
            If Not moDL_UltraGrid.ActiveCell Is Nothing Then
                If moDL_UltraGrid.ActiveCell.Column.Index = 1 Then
                    mbInsertChar = True
                Else
                    mbInsertChar = False
                End If
            End If
        ElseIf e.KeyCode = Keys.Down And e.Shift = False Then
            e.Handled = True
            moDL_UltraGrid.PerformAction(UltraGridAction.ExitEditMode, False, False)
            moDL_UltraGrid.PerformAction(UltraGridAction.BelowCell, False, False)
            mbInsertChar = False
        ElseIf e.KeyCode = Keys.Up And e.Shift = False Then
            e.Handled = True
            moDL_UltraGrid.PerformAction(UltraGridAction.ExitEditMode, False, False)
            moDL_UltraGrid.PerformAction(UltraGridAction.AboveCell, False, False)
            mbInsertChar = False
        End If

    End Sub

    ''' <summary>
    ''' A double-click opens the editor in insert mode, so typing adds to the existing translation.
    ''' </summary>
    Private Sub moDL_UltraGrid_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles moDL_UltraGrid.DoubleClickCell
        moDL_UltraGrid.PerformAction(UltraGridAction.EnterEditMode)
        mbInsertChar = True    '1 Nov 2010
        gbDL_AppSaved = False  'ADDED 02 MARCH 2010
    End Sub


    Private Sub moDL_UltraGrid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles moDL_UltraGrid.KeyUp

        ' Only the first selected cell's column is checked, but deleteCellValue blanks every
        ' selected cell.
        If e.KeyCode = Keys.Delete Then
            If Me.moDL_UltraGrid.Selected.Cells.Count > 0 Then
                If moDL_UltraGrid.Selected.Cells(0).Column.Index = 2 Then
                    e.Handled = True
                    Call deleteCellValue()
                    gbDL_AppSaved = False  'ADDED 02 MARCH 2010
                End If
            End If
        End If

    End Sub

    Private Sub moDL_UltraGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles moDL_UltraGrid.Click
        gbDL_AppSaved = False  'ADDED 02 MARCH 2010
    End Sub

#End Region

#Region " Delete, Copy & Paste tool-bar options "

    ''' <summary>
    ''' Sets each selected cell's Value to "", with a wait cursor shown during the loop.
    ''' </summary>
    Private Sub deleteCellValue()

        Me.Cursor = Cursors.WaitCursor

        Dim ir As Integer

        For ir = 0 To Me.moDL_UltraGrid.Selected.Cells.Count - 1

            Me.moDL_UltraGrid.Selected.Cells(ir).Value = ""
        Next

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub copyTransCell()

        If Me.moDL_UltraGrid.Selected.Cells.Count > 0 Then
            mbMultipleCopy = True
        End If

        ' Each selected cell's text is followed by a newline, and then one null character is added
        ' at the end. For example, "Hola" and "Adiós" become "Hola", newline, "Adiós", newline,
        ' then the null. Passing True keeps the data on the clipboard after the application exits.
        Dim sbClipr As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim irow As Integer

        For irow = 0 To Me.moDL_UltraGrid.Selected.Cells.Count - 1
            sbClipr.Append(Me.moDL_UltraGrid.Selected.Cells(irow).Text)
            sbClipr.Append(System.Environment.NewLine)
        Next

        ' On paste the null character reads as its own last line, which pasteTranslatedCell skips.
        sbClipr.Append(Chr(0))

        Clipboard.SetDataObject(sbClipr.ToString, True)

    End Sub

    ''' <summary>
    ''' Handles Paste operations from clipboard.
    ''' </summary>
    Private Sub pasteTranslatedCell()

        Me.Cursor = Cursors.WaitCursor
        Dim objClipboard As IDataObject
        Dim srStream As System.IO.StringReader
        Dim strTemp As String
        Dim actcellId As UltraGridCell

        objClipboard = Clipboard.GetDataObject()

        actcellId = moDL_UltraGrid.ActiveCell

        ' Each clipboard line is written into the current cell, then the target moves to column 2
        ' of the next row. Only the first write can land in another column. A line that is just
        ' the null character is skipped but still moves the target. When the next row does not
        ' exist, the exception ends the loop, so a paste stops at the last row.
        If objClipboard.GetDataPresent("System.String", True) Then
            srStream = New System.IO.StringReader(CType(objClipboard.GetData("System.String"), String))

            If Not actcellId Is Nothing Then

                While srStream.Peek >= 0
                    strTemp = srStream.ReadLine
                    If strTemp <> Chr(0) Then

                        actcellId.Value = strTemp
                    End If
                    Try
                        actcellId = moDL_UltraGrid.Rows(actcellId.Row.Index + 1).Cells(2)
                    Catch
                        Exit While
                    End Try

                End While

            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' On any error the message is shown and Nothing is returned. The Finally block disposes and
    ''' clears the shared gDL_SrcDB on both paths.
    ''' </summary>
    Private Function fillTableExport(ByVal sql_string As String, ByVal tbl_name As String, Optional ByVal bRemoveKeyColumn As Boolean = True) As DataTable
        Dim tbl As DataTable = Nothing
        Try

            gDL_SrcDB = New DataBase(DBServerType.MsAccess, gDL_newCopiedFile, "<db-password>", "", "")

            tbl = gDL_SrcDB.ExecuteDataset(sql_string).Tables(0)

            ' The table name joins the target and source language names, so "de" and "en" give
            ' "deen".
            tbl.TableName = gDL_trglng & gDL_srclng
            ' The default is cleared on column 2 before column 0 is removed, so it applies to the
            ' query's third column, which becomes the second once the key column is dropped.
            tbl.Columns(2).DefaultValue = Nothing
            If bRemoveKeyColumn Then
                tbl.Columns.RemoveAt(0)
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not gDL_SrcDB Is Nothing Then
                gDL_SrcDB.Dispose()
            End If
            gDL_SrcDB = Nothing
        End Try

        Return tbl

    End Function




#End Region

#End Region

End Class
