' Drives a find-and-replace dialog over the cells of an UltraGrid, selecting matching cells and
' optionally rewriting their text. StartFindAndReplace must be called first: it takes the grid and
' its DataTable from the object given to the constructor and shows the dialog modally, whose
' findValue and replaceValue events are handled here. A find walks columns and rows through
' findTEXT, which selects each match and, for replace-all, hands it to replace_txt. The fields
' mifindTxtIndex and miCols carry the position of the last single match between events, so the
' next find resumes after it and a single replace rewrites that cell.
Option Explicit On 

Imports Infragistics.Win.UltraWinGrid, _
    Infragistics.Win, _
    Infragistics.Shared

Public Class FindAndReplace
    Implements IDisposable

    Private moObject As Object
    Private mifindTxtIndex As Integer 'this keeps index of datagrid row where find txt first takes place.
    Private moDataGrid As UltraGrid
    Public WithEvents mFrmFindAndReplace As frmFindAndReplace = New frmFindAndReplace
    Private msFindString As String
    Private msReplaceString As String
    Private miRows As Integer
    ''' <summary>
    ''' Column of the current or last search; the find loop resumes from it and, in editing mode,
    ''' replace_txt writes to it.
    ''' </summary>
    Private miCols As Integer
    Private mbStopFindAndReplace As Boolean = False
    Private mbDatabaseChanged As Boolean
    ''' <summary>
    ''' When False each find scans only the column picked in the dialog and replace_txt writes cell
    ''' index 2; when True every visible column is scanned and replace_txt writes column miCols.
    ''' </summary>
    Private mbAllowEditing As Boolean
    Private moDA_Queries As DI5_DAQuery.Queries
    Private msTblName As String = ""
    Private mDataTable As DataTable

    ''' <summary>
    ''' The object is stored untyped and only cast to UltraGrid in StartFindAndReplace, so an object
    ''' that is not a grid fails there rather than here.
    ''' </summary>
    Sub New(ByRef oObject As Object, _
            ByVal bAllowEditing As Boolean, _
            Optional ByRef oDA_Queries As DI5_DAQuery.Queries = Nothing)

        moObject = oObject
        mbAllowEditing = bAllowEditing
        moDA_Queries = oDA_Queries

    End Sub


    ''' <summary>
    ''' The grid's DataSource must be a DataTable or the CType throws; load_findAndReplace shows the
    ''' dialog modally, so the dialog's events are handled while this call is still waiting.
    ''' </summary>
    Public Sub StartFindAndReplace()
        moDataGrid = CType(moObject, Infragistics.Win.UltraWinGrid.UltraGrid)
        mDataTable = CType(moDataGrid.DataSource, DataTable)
        mFrmFindAndReplace.prp_AllowEditing = mbAllowEditing
        load_findAndReplace()

    End Sub


    ''' <summary>
    ''' Clears the active row and every selected cell and row of the given grid, so that only new
    ''' matches end up selected.
    ''' </summary>
    Private Sub DisplayCellInDataGrid(ByRef oDatagrid As UltraGrid)

        If Not oDatagrid.ActiveRow Is Nothing Then
            oDatagrid.ActiveRow.Activated = False
        End If
        If oDatagrid.Selected.Cells.Count > 0 Then

            oDatagrid.Selected.Cells.Clear()

        End If
        If oDatagrid.Selected.Rows.Count > 0 Then

            oDatagrid.Selected.Rows.Clear()

        End If
    End Sub

    Private Sub change_cellSelectionColor()

        With moDataGrid.DisplayLayout.Override

            .ActiveCellAppearance.ForeColor = System.Drawing.Color.Black
            .ActiveCellAppearance.BackColor = System.Drawing.Color.WhiteSmoke

        End With
    End Sub

    ''' <summary>
    ''' Restores a fixed look: black on white smoke for the active cell, black on white for the
    ''' active row, black borders, dotted cell borders and no row borders.
    ''' </summary>
    Private Sub cellSelectionColor_Normal()

        With moDataGrid.DisplayLayout.Override
            .ActiveCellAppearance.ForeColor = System.Drawing.Color.Black
            .ActiveCellAppearance.BackColor = System.Drawing.Color.WhiteSmoke
            .ActiveRowAppearance.BackColor = System.Drawing.Color.White
            .ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
            .ActiveCellAppearance.BorderColor = System.Drawing.Color.Black
            .SelectedCellAppearance.BorderColor = System.Drawing.Color.Black
            .BorderStyleCell = UIElementBorderStyle.Dotted
            .BorderStyleRow = UIElementBorderStyle.None
        End With

    End Sub

    ''' <summary>
    ''' Same clearing as DisplayCellInDataGrid, applied to the stored grid, with any error shown to
    ''' the user instead of thrown.
    ''' </summary>
    Private Sub DeactivateRowsInDataGrid()

        Try


            With moDataGrid

                If Not .ActiveRow Is Nothing Then
                    .ActiveRow.Activated = False
                End If
                If .Selected.Cells.Count > 0 Then

                    .Selected.Cells.Clear()

                End If
                If .Selected.Rows.Count > 0 Then

                    .Selected.Rows.Clear()

                End If

            End With

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    'Find and Replace Event
    Private Sub mFrmFindAndReplace_findValue(ByVal findTxt As String, ByVal col As frmFindAndReplace.SearchColumn, ByVal findAllTxt As Boolean, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean, ByVal replaceAllTxt As Boolean, ByVal replaceTxt As String) Handles mFrmFindAndReplace.findValue

        ' Runs one find or find-all request from the dialog: clears the grid's selection, chooses
        ' the columns to scan, lets findTEXT select and count matches, and reports the count back
        ' to the dialog.
        Dim check_FoundTxt As Boolean
        Dim bExitFor As Boolean
        Dim iCols As Integer 'this variable keeps value of columns in datagrid
        Dim findCounter As Integer 'this variable counts how many times string found into datagrid
        Dim i As Integer
        AppGeneral.gfrmMain.Cursor = Cursors.WaitCursor

        'if row is actived in datagrid, make it false.
        With moDataGrid

            ' The old selection must go first because findTEXT marks matches by selecting cells,
            ' and replaceValue later tests that selection.
            If Not .ActiveRow Is Nothing Then
                .ActiveRow.Activated = False
            End If
            If .Selected.Cells.Count > 0 Then

                .Selected.Cells.Clear()

            End If
            If .Selected.Rows.Count > 0 Then

                .Selected.Rows.Clear()

            End If

        End With

        ' -1 means scan every visible column; in non-editing mode only the column picked in the
        ' dialog is scanned, offset by one, so a col value of 0 scans grid column 1.
        iCols = -1

        Select Case mbAllowEditing ' Non- editing mode
            Case False ' Allow to show a column
                iCols = col + 1

        End Select
        check_FoundTxt = False

        If findAllTxt = True Then
            ' Find-all always starts from row 0; a single find keeps the row after the previous
            ' match.
            mifindTxtIndex = 0 'when mbFindAllTxt is true, it signifies all Rows have to find string.
        End If
        bExitFor = False

        With moDataGrid
            ' A single find stops at the first match in any column. The next find goes on in
            ' the column of that match (miCols) from the row after it, and searches each later
            ' column from row 0.
            If iCols = -1 Then
                For i = 0 To .DisplayLayout.Bands(0).Columns.Count - 1
                    ' Hidden columns are always skipped; with miCols = 3 and mifindTxtIndex = 5,
                    ' columns 0 to 2 are skipped and column 3 is scanned from row 5.
                    If .DisplayLayout.Bands(0).Columns.Item(i).Hidden <> True AndAlso (i >= miCols OrElse mifindTxtIndex = 0) Then
                        findTEXT(findTxt, i, findAllTxt, matchCase, matchWholeWord, matchWordOnly, replaceAllTxt, replaceTxt, check_FoundTxt, bExitFor, findCounter)
                        If bExitFor Then
                            Exit For
                        End If
                        mifindTxtIndex = 0
                    End If
                Next
            Else
                findTEXT(findTxt, iCols, findAllTxt, matchCase, matchWholeWord, matchWordOnly, replaceAllTxt, replaceTxt, check_FoundTxt, bExitFor, findCounter)
            End If

        End With

        ' With no match anywhere the resume row returns to 0, so the condition above lets the next
        ' single find start again at the first column.
        If check_FoundTxt = False Then
            mifindTxtIndex = 0
        End If

        ' For a single find the count is 1 on a hit and 0 on a miss; find-all reports every
        ' matching cell.
        mFrmFindAndReplace.prp_SetFindTxtCount = findCounter

        moDataGrid.Refresh()
        AppGeneral.gfrmMain.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Scans one column from row mifindTxtIndex down in one of three modes: substring, word-only
    ''' (matchWordOnly) or whole cell (matchWholeWord). Results leave through the ByRef arguments:
    ''' check_FoundTxt on any hit, findCounter per hit, and bExitFor plus the saved resume row after
    ''' the first hit of a single find.
    ''' </summary>
    Private Sub findTEXT(ByRef findTxt As String, ByRef iCols As Integer, ByRef findAllTxt As Boolean, ByRef matchCase As Boolean, ByRef matchWholeWord As Boolean, ByRef matchWordOnly As Boolean, ByRef replaceAllTxt As Boolean, ByRef replaceTxt As String, ByRef check_FoundTxt As Boolean, ByRef bExitFor As Boolean, ByRef findCounter As Integer)

        ' Recorded before scanning so replace_txt and replaceValue know which column the current
        ' hit is in.
        miCols = iCols
        Dim iRows As Integer

        For iRows = mifindTxtIndex To moDataGrid.Rows.Count - 1
            miRows = iRows

            Dim sCellText As String
            Dim bMatched As Boolean 'true when match is found
            Dim txt1, txt2, txt3 As String

            If Not IsDBNull(moDataGrid.Rows(iRows).Cells(iCols).Text) Then
                sCellText = moDataGrid.Rows(iRows).Cells(iCols).Text
                ' Case-insensitive matching upper-cases both sides; because findTxt is ByRef, the
                ' caller's copy stays upper-cased for the remaining columns.
                If matchCase = False Then
                    sCellText = sCellText.ToUpper
                    findTxt = findTxt.ToUpper
                End If


                If matchWholeWord = False Then
                    If matchWordOnly = False Then

                        ' Substring mode: any occurrence counts, so "CAT" matches "CONCATENATE".
                        If sCellText.IndexOf(findTxt) > -1 Then

                            moDataGrid.Rows(iRows).Cells(iCols).Selected = True
                            findCounter = findCounter + 1
                            If replaceAllTxt Then
                                replace_txt(findTxt, replaceTxt, iRows, matchCase, matchWholeWord, matchWordOnly)
                            End If

                            check_FoundTxt = True
                            ' A single find stores the row to resume from, activates the cell in
                            ' non-editing mode, and sets bExitFor so the caller's column loop
                            ' stops too.
                            If findAllTxt = False Then
                                mifindTxtIndex = iRows + 1
                                If mbAllowEditing = False Then
                                    moDataGrid.Rows(iRows).Cells(iCols).Selected = True
                                    moDataGrid.Rows(iRows).Cells(iCols).Activated = True
                                End If

                                bExitFor = True
                                Exit For
                            End If
                        End If

                    Else
                        ' Word-only mode needs the text as a space-delimited word: at the start
                        ' followed by a space, between spaces, at the end after a space, or as the
                        ' whole cell. In "RED CAR", "CAR" matches through the " CAR" suffix, while
                        ' "CA" matches nowhere.
                        bMatched = False
                        txt1 = findTxt + " "
                        txt2 = " " + findTxt + " "
                        txt3 = " " + findTxt

                        'Selects the cell when its content ends with the string
                        'selected by the user
                        If sCellText.Length >= txt3.Length Then

                            If sCellText.Substring(sCellText.Length - txt3.Length) = txt3 Then
                                bMatched = True
                            End If
                        End If
                        'Selects the cell when its content starts with the string
                        'selected by the user
                        If sCellText.IndexOf(txt1) = 0 Or sCellText.IndexOf(txt2) > -1 Then
                            bMatched = True
                        End If

                        ' Equal length plus containment means the cell is exactly the search text.
                        If sCellText.Length = findTxt.Length AndAlso sCellText.IndexOf(findTxt) > -1 Then
                            bMatched = True
                        End If

                        If bMatched Then

                            moDataGrid.Rows(iRows).Cells(iCols).Selected = True
                            findCounter = findCounter + 1
                            If replaceAllTxt Then
                                replace_txt(findTxt, replaceTxt, iRows, matchCase, matchWholeWord, matchWordOnly)
                            End If

                            check_FoundTxt = True
                            If findAllTxt = False Then
                                mifindTxtIndex = iRows + 1
                                If mbAllowEditing = False Then
                                    moDataGrid.Rows(iRows).Cells(iCols).Selected = True
                                    moDataGrid.Rows(iRows).Cells(iCols).Activated = True
                                End If

                                bExitFor = True
                                Exit For

                            End If
                        End If
                    End If
                Else
                    ' Whole-word mode needs the entire cell text to equal the search text, after
                    ' case folding when matchCase is off.
                    If sCellText = findTxt Then
                        findCounter = findCounter + 1
                        moDataGrid.Rows(iRows).Cells(iCols).Selected = True

                        If replaceAllTxt Then
                            replace_txt(findTxt, replaceTxt, iRows, matchCase, matchWholeWord, matchWordOnly)
                        End If

                        check_FoundTxt = True
                        If findAllTxt = False Then
                            mifindTxtIndex = iRows + 1
                            If mbAllowEditing = False Then
                                moDataGrid.Rows(iRows).Cells(iCols).Selected = True
                                moDataGrid.Rows(iRows).Cells(iCols).Activated = True
                            End If

                            bExitFor = True
                            Exit For

                        End If

                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites the text of one cell and commits its row: cell index 2 in non-editing mode,
    ''' otherwise column miCols. slVal1 holds the text in its original case and slVal2 a search
    ''' copy, upper-cased when case is ignored; positions found in slVal2 are cut out of slVal1.
    ''' </summary>
    Private Sub replace_txt(ByVal findTxt As String, _
                            ByVal replaceTxt As String, _
                            ByVal rowNumber As String, _
                            ByVal matchCase As Boolean, _
                            ByVal matchWholeWord As Boolean, _
                            ByVal matchWordOnly As Boolean)

        Dim currentIndex As Integer
        Dim sReplacedString As String = Nothing

        Dim findTxt2 As String
        Dim findTxt3 As String
        Dim findTxt4 As String

        Dim previousIndex As Integer

        Dim slVal1 As String
        Dim slVal2 As String


        Try
            If Not matchWholeWord Then
                'Data grid gives us the xml data corresponding to the selected element.
                'Searching and replacing is done on this xml data; white spaces and new lines
                'attached for highlighting must not take part in the search and replace.
                If Not mbAllowEditing = True Then
                    'XML FILE : xml value inserted in <VALUE></VALUE> (regular) tags in the datagrid
                    slVal1 = moDataGrid.Rows(rowNumber).Cells(2).Text
                    slVal2 = moDataGrid.Rows(rowNumber).Cells(2).Text
                Else
                    'Other Col's : xml element selected from dropdown menu
                    slVal1 = moDataGrid.Rows(rowNumber).Cells(miCols).Text
                    slVal2 = moDataGrid.Rows(rowNumber).Cells(miCols).Text
                End If

                If matchCase = False Then
                    slVal2 = slVal2.ToUpper
                    findTxt = findTxt.ToUpper
                End If



                If matchWordOnly = False Then
                    previousIndex = 0
                    ' Replaces every occurrence from left to right, rebuilding slVal2 from the new
                    ' text after each one. With cell "abc abc", find "b" ignoring case and
                    ' replacement "x", the hit at 1 gives "axc abc", the search resumes at 2, and
                    ' the hit at 5 gives "axc axc".
                    While slVal2.IndexOf(findTxt, previousIndex) <> -1

                        currentIndex = slVal2.IndexOf(findTxt, previousIndex)
                        sReplacedString = slVal1.Substring(0, currentIndex) + replaceTxt + slVal1.Substring(currentIndex + findTxt.Length)
                        slVal1 = sReplacedString
                        slVal2 = sReplacedString
                        ' Skipping past the inserted text stops a replacement that contains the
                        ' search text from being matched again; with find "A" and replacement
                        ' "AA", "A" becomes "AA" and the loop ends.
                        previousIndex = currentIndex + replaceTxt.Length
                        ' Keeps replace working in xml data having special characters like -(a-z)
                        If Not matchCase Then
                            slVal2 = slVal2.ToUpper

                        End If

                    End While


                Else
                    ' Word-only replacement handles, in turn, a leading word, words between spaces
                    ' and a trailing word, keeping the spaces around each replaced word.
                    findTxt2 = findTxt + " "
                    findTxt3 = " " + findTxt + " "
                    findTxt4 = " " + findTxt

                    ' Only a hit at position 0 counts as a leading word.
                    If slVal2.IndexOf(findTxt2) = 0 Then

                        sReplacedString = slVal1.Substring(0, slVal2.IndexOf(findTxt2)) + replaceTxt + " " + slVal1.Substring(slVal2.IndexOf(findTxt2) + findTxt2.Length)
                        slVal1 = sReplacedString
                        slVal2 = sReplacedString

                    End If
                    ' slVal2 must be upper-cased again because the leading replacement above
                    ' copied mixed-case text into it.
                    If matchCase = False Then slVal2 = slVal2.ToUpper
                    previousIndex = 0
                    While slVal2.IndexOf(findTxt3, previousIndex) <> -1

                        currentIndex = slVal2.IndexOf(findTxt3, previousIndex)
                        sReplacedString = slVal1.Substring(0, currentIndex) + " " + replaceTxt + " " + slVal1.Substring(currentIndex + findTxt3.Length)
                        slVal1 = sReplacedString
                        slVal2 = sReplacedString
                        previousIndex = currentIndex + replaceTxt.Length
                        ' Keeps replace working in xml data having special characters like -(a-z)
                        If Not matchCase Then
                            slVal2 = slVal2.ToUpper
                        End If

                    End While
                    If matchCase = False Then slVal2 = slVal2.ToUpper
                    ' A trailing word after a space is replaced by a space and the replacement
                    ' text.
                    If slVal2.Length >= findTxt4.Length AndAlso slVal2.Substring(slVal2.Length - findTxt4.Length) = findTxt4 Then
                        sReplacedString = slVal1.Substring(0, slVal2.Length - findTxt4.Length) + " " + replaceTxt
                    End If

                    'This situation occurs when we want to change an Xml element that has
                    'single quote data which should also be replaced by other single quote data
                    If slVal2 = findTxt Then
                        sReplacedString = replaceTxt
                    End If

                End If

            Else
                ' In whole-word mode the match was the entire cell, so the entire cell becomes the
                ' replacement.
                sReplacedString = replaceTxt
            End If

            'Responsible for replacing value of data cell
            If sReplacedString IsNot Nothing Then
                If Not mbAllowEditing = True Then
                    moDataGrid.Rows(rowNumber).Cells(2).Value = sReplacedString
                    ' Update commits the edited row to the grid's data source before the cell is
                    ' activated.
                    moDataGrid.Rows(rowNumber).Update()
                    moDataGrid.Rows(rowNumber).Cells(2).Activated = True
                Else
                    moDataGrid.Rows(rowNumber).Cells(miCols).Value = sReplacedString
                    moDataGrid.Rows(rowNumber).Update()
                    moDataGrid.Rows(rowNumber).Cells(miCols).Activated = True
                End If
            End If

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try


    End Sub

    'Find and Replace Event
    Private Sub mFrmFindAndReplace_replaceValue(ByVal replaceTxt As String, ByVal findTxt As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean) Handles mFrmFindAndReplace.replaceValue


        ' Replaces the single match left by the last find; mifindTxtIndex is one past that row, so
        ' subtracting 1 gives it back, clamped at 0, so with mifindTxtIndex = 4 the row is 3.
        AppGeneral.gfrmMain.Cursor = Cursors.WaitCursor
        'This function replaces one by one. If Replace all is selected in the Form then it is handled in FindTEXT sub's replace_all call

        Try

            Dim iRowIndex As Integer

            iRowIndex = mifindTxtIndex - 1

            If iRowIndex < 0 Then
                iRowIndex = 0
            End If

            ' The replace happens only while that cell in column miCols is still selected by the
            ' previous find; the Count check keeps an empty grid from being indexed.
            If moDataGrid.Rows.Count > 0 AndAlso moDataGrid.Rows(iRowIndex).Cells(miCols).Selected Then

                replace_txt(findTxt, replaceTxt, iRowIndex, matchCase, matchWholeWord, matchWordOnly)

                Me.mFrmFindAndReplace.prp_SetFindTxtCount = 1

            End If

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

        AppGeneral.gfrmMain.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Opens the dialog centred on screen with nothing selected in the grid; ShowDialog blocks
    ''' until the user closes it.
    ''' </summary>
    Private Sub load_findAndReplace()


        If moDataGrid.Selected.Cells.Count > 0 Then

            moDataGrid.Selected.Cells.Clear()

        End If
        If moDataGrid.Selected.Rows.Count > 0 Then

            moDataGrid.Selected.Rows.Clear()

        End If
        mFrmFindAndReplace.StartPosition = FormStartPosition.CenterScreen
        mFrmFindAndReplace.ShowDialog()
    End Sub


#Region "IDisposable Members"

    ''' <summary>
    ''' Disposes the dialog created with this object; the grid is not disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mFrmFindAndReplace.Dispose()
    End Sub

#End Region

    Private Sub mFrmFindAndReplace_frmClose() Handles mFrmFindAndReplace.frmClose


    End Sub
End Class
