' Provides the find-and-replace handlers that search one text column of the grid mugc, mark
' matching cells and write replacements back to the bound DataTable mDataTable. Both handlers
' respond to events raised by mFrmFindAndReplace. The find handler scans rows starting at the
' shared index mfindTxtIndex, which it leaves just past the last match. The replace handler then
' acts on the row before that index, so a single replace only works after a find has selected a
' cell there. Each replacement goes through replace_txt, which locates the DataRow by primary key
' and updates both the table and the grid.
Option Explicit On 

Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Imports GaltaRio.Lib.DI_LibBAL.ImportExport.Component
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.UnicodeSupport
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL.Data


Partial Public Class frmMap_Area
  Inherits GaltaRio.UserInterface.RTLForm

#Region " Constants and Enumerations "

  ''' <summary>
  ''' Pointer is 0, so the following members take the values 1 through 6 in order.
  ''' </summary>
  Private Enum MapAction
          Pointer = 0
          ZoomToRectangle
          ZoomIn
          ZoomOut
          Pan
          Info
          SelectShape
  End Enum

  ' Structure containing information on the grid's cell contents
  Structure CellData
          ''' <summary>
          ''' Together with ColIndex and Text, this records one grid cell's position and displayed
          ''' contents.
          ''' </summary>
          Dim RowIndex As Long
          Dim ColIndex As Long
          Dim Text As String
  End Structure

#End Region

#Region " Variable Declarations "

  'Current row index for Find replace operations

#End Region

#Region " FindReplace Control event raising functions "

  ''' <summary>
  ''' Finds findTxt in one column, selecting each hit and reporting a count back to the dialog. It
  ''' either stops at the first hit after mfindTxtIndex or, with findAllTxt, scans every row and can
  ''' also replace each hit.
  ''' </summary>
  Private Sub mFrmFindAndReplace_findValue1(ByVal findTxt As String, ByVal col As frmFindAndReplace.SearchColumn, _
                                        ByVal findAllTxt As Boolean, _
      ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean, _
      ByVal replaceAllTxt As Boolean, ByVal replaceTxt As String) Handles mFrmFindAndReplace.findValue
      Dim txt As String
      Dim colIndex As Integer
      Dim hasValue As Boolean
      Dim i As Integer
      Dim findRowIndex As Integer
      Dim firstWord, middleWord, lastWord As String
      Dim replaceCount As New Integer

      ' Old activation and selection are cleared first, so that afterwards the selected cells are
      ' exactly this search's hits; mFrmFindAndReplace_replaceValue relies on that selection.
      If Not (mugc.ActiveRow) Is Nothing Then mugc.ActiveRow.Activated = False

      If mugc.Selected.Cells.Count > 0 Then
          mugc.Selected.Cells.Clear()
      End If

      If mugc.Selected.Rows.Count > 0 Then
          mugc.Selected.Rows.Clear()
      End If

      Me.Cursor = Cursors.WaitCursor
      'For Edit control
      If mugc.Name.ToLower = "ugMapFile".ToLower Then
          ' In the ugMapFile grid, the searched column is offset by 2 from the dialog's column
          ' value. Other grids map Source to column 1 and Translated to column 0; any other value
          ' leaves the column at 0.
          colIndex = col + 2
      ElseIf col = frmFindAndReplace.SearchColumn.SourceColumn Then
          colIndex = 1 'Source Column
      ElseIf col = frmFindAndReplace.SearchColumn.TranslatedColumn Then
          colIndex = 0 'Translated Column 
      End If

      ' Find All always restarts at the first row, while Find Next resumes just after the previous
      ' hit.
      If findAllTxt Then mfindTxtIndex = 0

      hasValue = False

      ' Row i of the grid is read, but the loop bound comes from mDataTable, so the two row counts
      ' are expected to match.
      For i = mfindTxtIndex To mDataTable.Rows.Count - 1
          If Not IsDBNull(mugc.Rows(i).Cells(colIndex).Text) Then

              txt = mugc.Rows(i).Cells(colIndex).Text

              ' Case-insensitive matching uppercases both sides. findTxt stays uppercased for the
              ' rest of the loop.
              If matchCase = False Then
                  txt = txt.ToUpper
                  findTxt = findTxt.ToUpper
              End If

              ' Plain substring mode: for example, "AREA" matches inside "SUBAREAS".
              If matchWholeWord = False AndAlso matchWordOnly = False Then

                  findRowIndex = txt.IndexOf(findTxt)

                  If findRowIndex > -1 Then
                      mugc.Rows(i).Cells(colIndex).Selected = True

                      ' When replacing all, only successful replacements are counted; otherwise
                      ' each hit counts.
                      If replaceAllTxt = True Then
                          If replace_txt(findTxt, replaceTxt, i, matchCase, matchWholeWord, matchWordOnly) = True Then
                              replaceCount += 1
                          End If
                      Else
                          replaceCount += 1
                      End If


                      hasValue = True
                      If Not findAllTxt Then
                          ' The next Find Next starts after this row, and the replace handler
                          ' reads back this row as mfindTxtIndex - 1.
                          mfindTxtIndex = i + 1
                          mugc.Rows(i).Cells(colIndex).Selected = True
                          mugc.Rows(i).Cells(colIndex).Activated = True
                          Exit For

                      End If

                  End If

              ElseIf matchWholeWord = False Then
                  ' Word mode treats a match as bounded by spaces or by the ends of the text. For
                  ' example, "NORTH AREA" matches "AREA" through lastWord " AREA" at its end.
                  Dim whlWordFlag As Boolean = False
                  firstWord = findTxt & " "
                  middleWord = " " & findTxt & " "

                  lastWord = " " & findTxt
                  If Not txt.Length < lastWord.Length Then
                      If txt.Substring(txt.Length - lastWord.Length) = lastWord Then
                          whlWordFlag = True
                      End If
                  End If

                  If (txt.IndexOf(firstWord) = 0) Then
                      whlWordFlag = True
                  End If

                  If txt.IndexOf(middleWord) > -1 Then
                      whlWordFlag = True
                  End If

                  ' Equal lengths plus containment means the whole text equals findTxt, covering a
                  ' one-word cell.
                  If txt.Length = findTxt.Length Then
                      If (txt.IndexOf(findTxt) > -1) Then
                          whlWordFlag = True
                      End If
                  End If

                  If whlWordFlag = True Then
                      mugc.Rows(i).Cells(colIndex).Selected = True

                      If replaceAllTxt = True Then
                          If replace_txt(findTxt, replaceTxt, i, matchCase, matchWholeWord, matchWordOnly) = True Then
                              replaceCount += 1
                          End If
                      Else
                          replaceCount += 1
                      End If

                      hasValue = True
                      If Not findAllTxt Then
                          mfindTxtIndex = i + 1
                          mugc.Rows(i).Cells(colIndex).Selected = True
                          mugc.Rows(i).Cells(colIndex).Activated = True
                          Exit For

                      End If

                  End If
              ElseIf matchWholeWord = True Then
                  ' to search for a word as a whole
                  If txt = findTxt Then
                      ' Whole-word mode here requires the entire cell text to equal findTxt, not
                      ' just a word inside it.
                      mugc.Rows(i).Cells(colIndex).Selected = True

                      If replaceAllTxt = True Then
                          If replace_txt(findTxt, replaceTxt, i, matchCase, matchWholeWord, matchWordOnly) = True Then
                              replaceCount += 1
                          End If
                      Else
                          replaceCount += 1
                      End If

                      hasValue = True

                      If Not findAllTxt Then
                          mfindTxtIndex = i + 1
                          mugc.Rows(i).Cells(colIndex).Selected = True
                          mugc.Rows(i).Cells(colIndex).Activated = True
                          Exit For
                      End If
                  End If
              End If
          End If
      Next i

      ' With no hit, the index goes back to 0, so the next Find Next starts from the top.
      If Not hasValue Then mfindTxtIndex = 0

      ' After a single find, the count is 1 on a hit and 0 otherwise.
      mFrmFindAndReplace.prp_SetFindTxtCount = replaceCount

      Me.mugc.Refresh()

      Me.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Replaces findTxt in one row and returns True only when the new text was written to both the
  ''' DataRow and the grid. The column comes from the dialog's language radio button, not from the
  ''' column searched.
  ''' </summary>
  Private Function replace_txt(ByVal findTxt As String, ByVal replaceTxt As String, _
  ByVal rowNumber As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, _
   ByVal matchWordOnly As Boolean) As Boolean
      Dim txtIndex As Integer
      Dim txtLocation As Integer
      Dim colIndex As Integer
      Dim sourceText As String
      Dim tempTxt As String
      Dim currentRow As DataRow
      Dim RowDimension(1) As Object
      Dim RowDimension1(0) As Object
      Dim updateText As Boolean
      Dim updatedText As String = ""
      Dim firstWord, middleWord, lastWord As String

      If mugc.Name.ToLower = "ugMapFile".ToLower Then
          If mFrmFindAndReplace.rdBtnSrcLang.Checked Then
              colIndex = 2
          Else
              colIndex = 3
          End If

          ' The ugMapFile table's primary key is the pair of values in cells 0 and 1; other grids
          ' use cell 0 alone. Rows.Find needs the same number of key values as the table's
          ' PrimaryKey.
          RowDimension(0) = mugc.Rows(rowNumber).Cells(0).Text
          RowDimension(1) = mugc.Rows(rowNumber).Cells(1).Text
          currentRow = mDataTable.Rows.Find(RowDimension)
      Else
          If mFrmFindAndReplace.rdBtnSrcLang.Checked Then
              colIndex = 1
          Else
              colIndex = 0
          End If
          RowDimension1(0) = mugc.Rows(rowNumber).Cells(0).Text
          currentRow = mDataTable.Rows.Find(RowDimension1)
      End If

      If matchWholeWord = False Then
          ' Edits are made on the DataRow text, while match positions come from the grid text,
          ' uppercased when case is ignored. This relies on the two strings having equal length.
          sourceText = currentRow(colIndex)
          tempTxt = mugc.Rows(rowNumber).Cells(colIndex).Text

          If matchCase = False Then
              tempTxt = tempTxt.ToUpper
              findTxt = findTxt.ToUpper
          End If

          If matchWordOnly = False Then
              txtIndex = 0
              Do While tempTxt.IndexOf(findTxt, txtIndex) <> -1
                  txtLocation = tempTxt.IndexOf(findTxt, txtIndex)
                  updatedText = sourceText.Substring(0, txtLocation) + replaceTxt _
                      + sourceText.Substring(txtLocation + findTxt.Length)
                  sourceText = updatedText
                  ' Searching resumes after the inserted text, so a replacement containing findTxt
                  ' is not matched again. For example, in "abab" replacing "ab" with "x" gives
                  ' "xab", then "xx", then the loop stops.
                  txtIndex = txtLocation + replaceTxt.Length
                  tempTxt = updatedText
                  If Not matchCase Then
                      tempTxt = tempTxt.ToUpper
                  End If
              Loop
          Else 'repl whole word

              'check what position is word found? beginning / middle or end.
              'as per position replace char by char
              firstWord = findTxt & " "
              ' The first-word, middle and last-word forms are replaced one after another, each
              ' keeping the surrounding spaces.
              middleWord = " " & findTxt & " "
              lastWord = " " & findTxt

              If tempTxt.IndexOf(firstWord) = 0 Then
                  'we need to replace the first word / string
                  updatedText = sourceText.Substring(0, tempTxt.IndexOf(firstWord)) + replaceTxt + " " + sourceText.Substring(tempTxt.IndexOf(firstWord) + firstWord.Length)
                  sourceText = updatedText
                  tempTxt = updatedText
              End If

              If Not matchCase Then
                  tempTxt = tempTxt.ToUpper
              End If

              txtIndex = 0
              Do While tempTxt.IndexOf(middleWord, txtIndex) <> -1
                  txtLocation = tempTxt.IndexOf(middleWord, txtIndex)
                  updatedText = sourceText.Substring(0, txtLocation) + " " + replaceTxt + " " _
                      + sourceText.Substring(txtLocation + middleWord.Length)
                  sourceText = updatedText
                  ' The uppercase copy is rebuilt after every replacement, so later positions
                  ' match the edited source text.
                  txtIndex = txtLocation + replaceTxt.Length
                  tempTxt = updatedText
                  If Not matchCase Then
                      tempTxt = tempTxt.ToUpper
                  End If
              Loop

              If Not matchCase Then
                  tempTxt = tempTxt.ToUpper
              End If

              'now we replace the last word
              If Not tempTxt.Length < lastWord.Length Then
                  ' This only sets updatedText. If neither this nor an earlier step matched,
                  ' updatedText stays empty.
                  If tempTxt.Substring(tempTxt.Length - lastWord.Length) = lastWord Then
                      updatedText = sourceText.Substring(0, tempTxt.Length - lastWord.Length) + " " + replaceTxt
                  End If
              End If

              'we need to check if the whole string is the word to be replaced
              If String.Compare(mugc.Rows(rowNumber).Cells(colIndex).Text, findTxt, Not matchCase) = 0 Then
                  ' An exact whole-text match, compared case-insensitively unless matchCase is
                  ' set, replaces the text outright.
                  updatedText = replaceTxt
              End If
          End If
      Else ' whole word replce is required. 
          ' The caller's selection is taken as proof that the whole cell matched, so the result is
          ' simply replaceTxt.
          updatedText = replaceTxt
      End If

      ' An empty result means nothing was replaced, so the function returns False. An empty
      ' replaceTxt is therefore never written.
      If updatedText.Length > 0 Then
          If mFrmFindAndReplace.rdBtnSrcLang.Checked Then
              If mugc.Name.ToLower = "ugMapFile".ToLower Then
                  UpdateAreaName(CStr(currentRow(0)), updatedText)
              End If
              updateText = True
          Else
              If mugc.Name.ToLower = "ugMapFile".ToLower Then
                  ' For the translated column of ugMapFile, the Boolean from UpdateAreaId decides
                  ' whether the table and grid are changed.
                  updateText = UpdateAreaId(CStr(currentRow(0)), updatedText, False)
              Else
                  updateText = True
              End If
          End If

          If updateText Then
              Dim row_Id As String
              Dim txtVal As String

              ' The key and the old value are captured before overwriting, for
              ' UpdateShapeFileChanges.
              row_Id = currentRow(0).ToString()
              txtVal = currentRow(colIndex)

              Try
                  currentRow(colIndex) = updatedText
                  ' AcceptChanges commits every pending change in mDataTable, leaving the edited
                  ' row Unchanged.
                  mDataTable.AcceptChanges()

                  mugc.Rows(rowNumber).Cells(colIndex).Value = updatedText
                  If mugc.Name.ToLower = "ugMapArea".ToLower Then
                      UpdateShapeFileChanges(row_Id, colIndex, txtVal, updatedText)
                  End If
              Catch ex As ConstraintException
                  ' A constraint violation, such as a duplicate value in a unique column, reports
                  ' failure instead of raising an error.
                  updateText = False
              End Try
          End If
          ' The cell is activated even when the write failed.
          mugc.Rows(rowNumber).Cells(colIndex).Activated = True
      End If

      Return updateText

  End Function

  ''' <summary>
  ''' Replaces in the single cell left selected by the last find, then reports a count of 1 to the
  ''' dialog on success.
  ''' </summary>
  Private Sub mFrmFindAndReplace_replaceValue(ByVal replaceTxt As String, ByVal findTxt As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean) Handles mFrmFindAndReplace.replaceValue
      Dim colIndex As Integer

      Me.Cursor = Cursors.WaitCursor

      If mugc.Name.ToLower = "ugMapFile".ToLower Then
          If mFrmFindAndReplace.rdBtnSrcLang.Checked Then
              colIndex = 2
          Else
              colIndex = 3
          End If
      Else
          If mFrmFindAndReplace.rdBtnSrcLang.Checked Then
              colIndex = 1
          Else
              colIndex = 0
          End If
      End If

      Try
          ' The last hit sits one row before mfindTxtIndex. The value is clamped to 0 because a
          ' failed find resets the index to 0.
          Dim rowIex As Integer = mfindTxtIndex - 1
          If rowIex < 0 Then rowIex = 0
          ' Nothing is replaced unless that cell is still selected, which stops a replace without
          ' a preceding find.
          If mugc.Rows(rowIex).Cells(colIndex).Selected = True Then
              If replace_txt(findTxt, replaceTxt, rowIex, matchCase, matchWholeWord, matchWordOnly) = True Then
                  mFrmFindAndReplace.prp_SetFindTxtCount = 1
              End If
          End If
      Catch expt As Exception
          ' Any exception, including a bad row or column index, is shown to the user rather than
          ' propagated.
          AppGeneral.ShowErrorMessage(expt)
      End Try
      Me.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Closing the dialog restores the grid's normal active-cell colours.
  ''' </summary>
  Private Sub mFrmFindAndReplace_frmClose() Handles mFrmFindAndReplace.frmClose
      cellSelectionColor_Normal()
  End Sub

  ''' <summary>
  ''' Shows the active cell as white text on blue.
  ''' </summary>
  Private Sub change_cellSelectionColor()
      With mugc.DisplayLayout.Override
          .ActiveCellAppearance.ForeColor = Color.White
          .ActiveCellAppearance.BackColor = Color.Blue
      End With
  End Sub

  ''' <summary>
  ''' Resets active cell and row colours, draws dotted black cell borders and removes row borders.
  ''' </summary>
  Private Sub cellSelectionColor_Normal()
      With mugc.DisplayLayout.Override
          .ActiveCellAppearance.ForeColor = Color.Blue
          .ActiveCellAppearance.BackColor = Color.WhiteSmoke
          .ActiveRowAppearance.BackColor = Color.White
          .ActiveRowAppearance.ForeColor = Color.Black
          .ActiveCellAppearance.BorderColor = Color.Black
          .SelectedCellAppearance.BorderColor = Color.Black
          .BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
          .BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None

      End With
  End Sub

#End Region

End Class
