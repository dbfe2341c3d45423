' Implements find and replace over the translation grid, loading of tables when a tree node is
' chosen, and export of the grid to a file. The find handler scans grid rows from the shared
' cursor mfindTxtIndex and selects matching cells. It either stops at the first hit and stores the
' next start row, or keeps going in find-all mode. replace_txt rewrites column 2 of the mDataTable
' row whose primary key equals the grid's column 0 text, and the single-replace handler reaches
' the last hit through mfindTxtIndex - 1, so a find must come first. Export writes a temporary
' file, copies it over the chosen path and opens it.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabs
Imports System.Text.RegularExpressions
Imports GaltaRio.Lib.DI_LibBAL.UILib.ColorTheme
Imports GaltaRio.UserInterface.Validators

Partial Public Class frmDL_TranslateLanguage
	Inherits RTLForm

	''' <summary>
	''' Check whether keyValue exists in datatable or not.
	''' </summary>
	Private Function select_GridTxt(ByVal keyValue As Object, Optional ByVal lastSelectedRow As Integer = -1, Optional ByVal bDatabaseFile As Boolean = False) As Integer
		' Any value other than -1 means an earlier selection exists, so selected rows are cleared
		' before a new row is activated.
		If lastSelectedRow <> -1 Then
			moDL_UltraGrid.Selected.Rows.Clear()
		End If

		' Compares key text in column 0 and activates the column 2 cell of the first match; e.g. a
		' key found in row 3 returns 3, and no match returns lastSelectedRow unchanged.
		If Not bDatabaseFile Then
			' The bound comes from mDataTable while cells are read from the grid row at the same
			' index, so grid rows are expected to mirror the table rows in order.
			For irow As Integer = 0 To mDataTable.Rows.Count - 1
				If moDL_UltraGrid.Rows(irow).Cells(0).Text = keyValue Then
					moDL_UltraGrid.Rows(irow).Cells(2).Activated = True
					lastSelectedRow = irow

					Exit For
				End If
			Next
		End If

		Return lastSelectedRow
	End Function

	Private Sub replace_gridTxt(ByVal selectedRowIndex As Integer, ByVal newValue As String)
		Try
			Dim selRowObj As DataRow
			Dim rowTxt As String = moDL_UltraGrid.Rows(selectedRowIndex).Cells(0).Text
			' Rows.Find needs a primary key on mDataTable; the grid's column 0 text is used as
			' that key.
			selRowObj = mDataTable.Rows.Find((rowTxt))
			If Not selRowObj Is Nothing Then
				selRowObj.Item(2) = newValue
				' AcceptChanges commits the edit so the row state goes back to Unchanged; any
				' exception in this method is swallowed, leaving the table as it was.
				mDataTable.AcceptChanges()
			End If

		Catch ex As Exception
		End Try
	End Sub

	Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
		Try
			' The shared find and replace history arrays get one empty element when unset, so the
			' dialog always has at least one entry to read.
			If IsNothing(AppGeneral.gsarrFindStrings) Then
				ReDim AppGeneral.gsarrFindStrings(0)
				AppGeneral.gsarrFindStrings(0) = ""
			End If
			If IsNothing(AppGeneral.gsarrReplaceStrings) Then
				ReDim AppGeneral.gsarrReplaceStrings(0)
				AppGeneral.gsarrReplaceStrings(0) = ""
			End If

			Dim mblnReadOnly As Boolean = False
			' Opening find and replace counts as a possible edit, so both the local and the
			' application-wide saved flags are reset.
			mb_FileSaved = False
			AppGeneral.gbDL_AppSaved = False
			Dim frmFindAndReplace As FindAndReplace
			frmFindAndReplace = New FindAndReplace(moDL_UltraGrid, mblnReadOnly, Nothing)
			frmFindAndReplace.StartFindAndReplace()
			' The dialog object is disposed as soon as StartFindAndReplace returns.
			frmFindAndReplace.Dispose()
		Catch ex As Exception
			AppGeneral.ShowErrorMessage(ex)
		End Try
	End Sub

	Private Sub mFrmFindAndReplace_findValue(ByVal findTxt As String, ByVal col As FrmDL_FindAndReplace.SearchColumn, ByVal findAllTxt As Boolean, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean, ByVal replaceAllTxt As Boolean, ByVal replaceTxt As String) Handles mFrmFindAndReplace.findValue
		If Not moDL_UltraGrid.ActiveRow Is Nothing Then moDL_UltraGrid.ActiveRow.Activated = False

		If moDL_UltraGrid.Selected.Cells.Count > 0 Then moDL_UltraGrid.Selected.Cells.Clear()
		If moDL_UltraGrid.Selected.Rows.Count > 0 Then moDL_UltraGrid.Selected.Rows.Clear()
		Cursor = Cursors.WaitCursor
		' SearchColumn values are shifted by one because column 0 holds the key; enum value 0 maps
		' to grid column 1 and 1 maps to column 2.
		Dim colIndex As Integer = col + 1

		If findAllTxt Then
			' Find-all always restarts at row 0; otherwise the scan resumes just after the
			' previous single hit.
			mfindTxtIndex = 0
		End If

		Dim irow As Integer
		Dim oldVal As String
		Dim IsFound As Boolean = False
		Dim mfindTxtCount As Integer
		'Following Variables are declared for matchwordOnly and automatic replace.
		Dim findTxtCheck As String
		Dim middleWordTxt As String
		Dim lastWordTxt As String
		Dim isFound_MatchWordOnly As Boolean

		' mfindTxtCount starts at zero on every call, so the count sent back covers only this
		' scan.
		For irow = mfindTxtIndex To mDataTable.Rows.Count - 1
			If Not IsDBNull(moDL_UltraGrid.Rows(irow).Cells(colIndex).Text) Then

				oldVal = moDL_UltraGrid.Rows(irow).Cells(colIndex).Text

				' Both sides are uppercased for case-insensitive search, and findTxt stays
				' uppercased for later rows and when passed to replace_txt.
				If matchCase = False Then
					oldVal = oldVal.ToUpper()
					findTxt = findTxt.ToUpper()
				End If

				If Not matchWholeWord Then
					If Not matchWordOnly Then
						' Plain substring mode; e.g. "CAT" matches inside "CATALOG".
						If oldVal.IndexOf(findTxt) > -1 Then
							moDL_UltraGrid.Rows(irow).Cells(colIndex).Selected = True
							mfindTxtCount = mfindTxtCount + 1
							If replaceAllTxt Then
								replace_txt(findTxt, replaceTxt, irow, matchCase, matchWholeWord, matchWordOnly)
							End If
							IsFound = True
							' In single-find mode the next start row is stored and the scan stops,
							' so repeated Find clicks step through hits one row at a time.
							If Not findAllTxt Then
								mfindTxtIndex = irow + 1
								moDL_UltraGrid.Rows(irow).Cells(colIndex).Selected = True
								moDL_UltraGrid.Rows(irow).Cells(colIndex).Activated = True
								Exit For
							End If
						End If
					Else
						'Finding the exact or matchWordOnly.
						isFound_MatchWordOnly = False

						findTxtCheck = findTxt + " "  'with a space at the end: the word at the start
						middleWordTxt = " " + findTxt + " " 'with spaces on both sides: a word in the middle
						lastWordTxt = " " + findTxt   'with a space at the start: the word at the end

						' The length check keeps Substring from getting a negative start when the
						' cell is shorter than " " + findTxt.
						If oldVal.Length >= (lastWordTxt.Length) Then 'to avoid substring err
							If oldVal.Substring(oldVal.Length - (lastWordTxt.Length)) = lastWordTxt Then
								isFound_MatchWordOnly = True
							End If
						End If

						If oldVal.IndexOf(findTxtCheck) = 0 Or (oldVal.IndexOf(middleWordTxt) > -1) Then
							isFound_MatchWordOnly = True
						End If
						' Equal length plus a hit at any index means the cell equals findTxt
						' exactly.
						If (oldVal.Length) = findTxt.Length Then ' Exact match
							If oldVal.IndexOf(findTxt) > -1 Then
								isFound_MatchWordOnly = True
							End If
						End If

						If isFound_MatchWordOnly = True Then    'automatic_replace
							moDL_UltraGrid.Rows(irow).Cells(colIndex).Selected = True
							mfindTxtCount = mfindTxtCount + 1
							If replaceAllTxt Then
								replace_txt(findTxt, replaceTxt, irow, matchCase, matchWholeWord, matchWordOnly)
							End If
							IsFound = True
							If Not findAllTxt Then
								mfindTxtIndex = irow + 1
								moDL_UltraGrid.Rows(irow).Cells(colIndex).Selected = True
								moDL_UltraGrid.Rows(irow).Cells(colIndex).Activated = True
								Exit For
							End If
						End If
					End If


				Else
					' Whole-word mode needs the entire cell text to equal findTxt after optional
					' uppercasing.
					If oldVal = findTxt Then
						mfindTxtCount = mfindTxtCount + 1
						moDL_UltraGrid.Rows(irow).Cells(colIndex).Selected = True
						If replaceAllTxt Then
							replace_txt(findTxt, replaceTxt, irow, matchCase, matchWholeWord, matchWordOnly)
						End If
						IsFound = True
						If Not findAllTxt Then
							mfindTxtIndex = irow + 1

							moDL_UltraGrid.Rows(irow).Cells(colIndex).Selected = True
							moDL_UltraGrid.Rows(irow).Cells(colIndex).Activated = True
							Exit For
						End If
					End If
				End If
			End If
		Next

		' With no hit the cursor wraps to 0, so the next Find starts again from the top.
		If IsFound = False Then
			mfindTxtIndex = 0
		End If

		' The dialog shows this count; in single-find mode it is at most 1.
		mFrmFindAndReplace.setFindTxtCount = mfindTxtCount
		moDL_UltraGrid.Refresh()
		Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' rowNumber arrives as a String and is converted with CInt at each use.
	''' </summary>
	Private Sub replace_txt(ByVal findTxt As String, ByVal replaceTxt As String, ByVal rowNumber As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean)
		Dim icount As Integer
		Dim newString As String = Nothing

		Dim selRowObj As DataRow
		Dim rowTxt As String = moDL_UltraGrid.Rows(CInt(rowNumber)).Cells(0).Text
		' The DataRow is found by the key in grid column 0, the same lookup replace_gridTxt uses.
		selRowObj = mDataTable.Rows.Find(rowTxt)

		If Not matchWholeWord Then
			Dim srcStr, srcStr2 As String
			' srcStr keeps the original casing while srcStr2 is the uppercased copy used for
			' matching, so only the matched span changes case.
			srcStr = selRowObj.Item(2)

			srcStr2 = moDL_UltraGrid.Rows(CInt(rowNumber)).Cells(2).Text

			If Not matchCase Then
				srcStr2 = srcStr2.ToUpper()
				findTxt = findTxt.ToUpper()
			End If

			If Not matchWordOnly Then
				icount = 0
				' Each pass splices replaceTxt in at the found index and moves icount past the
				' inserted text; e.g. "a-a" with find "a" and replace "bb" becomes "bb-a" (icount
				' 2), then "bb-bb" (icount 5), then the loop ends.
				While srcStr2.IndexOf(findTxt, icount) <> -1
					Dim index As Integer = srcStr2.IndexOf(findTxt, icount)
					newString = srcStr.Substring(0, index) & replaceTxt & srcStr.Substring(index + findTxt.Length)
					srcStr = newString
					srcStr2 = newString
					icount = index + replaceTxt.Length
					' The working copy is uppercased again after each splice so later matches
					' still ignore case.
					If matchCase = False Then srcStr2 = srcStr2.ToUpper()

				End While
			Else
				'Parameters for matchwordonly
				Dim finding_TXT As String
				Dim middleWordTxt As String
				Dim lastWordTxt As String
				'for first field.
				finding_TXT = findTxt + " "  'with a space at the end: the word at the start
				middleWordTxt = " " + findTxt + " " 'with spaces at the start and end
				lastWordTxt = " " + findTxt    'only with a space at the start.
				'for first field
				If srcStr2.IndexOf(finding_TXT) = 0 Then  'Starts with the word
					newString = srcStr.Substring(0, srcStr2.IndexOf(finding_TXT)) & replaceTxt & " " & srcStr.Substring(srcStr2.IndexOf(finding_TXT) + (finding_TXT.Length))
					srcStr = newString
					srcStr2 = newString
				End If

				If matchCase = False Then srcStr2 = srcStr2.ToUpper() 'to capital letter.

				'from second field
				icount = 0
				' Each " find " token becomes " replace ", keeping both spaces.
				While srcStr2.IndexOf(middleWordTxt, icount) <> -1
					Dim index As Integer = srcStr2.IndexOf(middleWordTxt, icount)
					newString = srcStr.Substring(0, index) & " " & replaceTxt & " " & srcStr.Substring(index + (middleWordTxt.Length))
					srcStr = newString
					srcStr2 = newString
					' icount moves to index + replaceTxt.Length before the next search.
					icount = index + replaceTxt.Length
					If matchCase = False Then srcStr2 = srcStr2.ToUpper()
				End While
				'Start to find the last field
				If matchCase = False Then srcStr2 = srcStr2.ToUpper()
				If srcStr2.Length >= (lastWordTxt.Length) Then 'to avoid substring err
					' A trailing " find " token is replaced in newString, keeping the part of
					' srcStr that comes before it.
					If srcStr2.Substring(srcStr2.Length - (lastWordTxt.Length)) = lastWordTxt Then
						newString = srcStr.Substring(0, srcStr2.Length - (lastWordTxt.Length)) & " " & replaceTxt
					End If
				End If


				' When the whole cell equals findTxt, the entire text becomes replaceTxt,
				' overriding any earlier partial result.
				If srcStr2 = findTxt Then 'the whole text is to be replaced.
					newString = replaceTxt
				End If
			End If
		Else
			' Whole-word mode swaps the entire cell for replaceTxt without looking at its
			' contents.
			newString = replaceTxt
		End If

		' newString stays Nothing when no pattern matched, and then the row is not written.
		If newString IsNot Nothing Then
			selRowObj.Item(2) = newString
			mDataTable.AcceptChanges()
			moDL_UltraGrid.Rows(CInt(rowNumber)).Cells(2).Activated = True
		End If
	End Sub
	Private Sub mFrmFindAndReplace_replaceValue(ByVal replaceTxt As String, ByVal findTxt As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean) Handles mFrmFindAndReplace.replaceValue
		Cursor = Cursors.WaitCursor
		Try
			' mfindTxtIndex points one row past the last single hit, so subtracting one reaches
			' that row; a value of 0 is clamped to row 0.
			Dim rowNumber As Integer = mfindTxtIndex - 1
			If rowNumber < 0 Then rowNumber = 0

			' The replace runs only when that row's column 2 cell is still selected, i.e. the last
			' hit was in the target-language column.
			If moDL_UltraGrid.Rows(rowNumber).Cells(2).Selected = True Then
				replace_txt(findTxt, replaceTxt, rowNumber, matchCase, matchWholeWord, matchWordOnly)
				mFrmFindAndReplace.setFindTxtCount = 1
			End If
		Catch ex As Exception
			AppGeneral.ShowErrorMessage(ex)
		End Try
		Cursor = Cursors.Default
	End Sub

	Private Sub load_findAndReplace()
		If moDL_UltraGrid.Selected.Cells.Count > 0 Then moDL_UltraGrid.Selected.Cells.Clear()
		If moDL_UltraGrid.Selected.Rows.Count > 0 Then moDL_UltraGrid.Selected.Rows.Clear()
		change_cellSelectionColor()
		mFrmFindAndReplace.StartPosition = FormStartPosition.CenterScreen
		' Show opens the dialog modelessly; its findValue, replaceValue and frmClose events drive
		' the handlers in this class.
		mFrmFindAndReplace.Show()
	End Sub

	Private Sub mFrmFindAndReplace_frmClose() Handles mFrmFindAndReplace.frmClose
		' Restores the grid's normal selection color once the dialog closes.
		cellSelectionColor_Normal()
	End Sub

	Private Sub trview_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trview.BeforeSelect
		mbCountTransRows = False

		Cursor = Cursors.WaitCursor
		' Before the selection moves, pending edits of the table being left are saved: assistant
		' data when gbPiSP2 is set and the assistant table is current, else the temporary table
		' through update_temp_tbl.
		If AppGeneral.gbPiSP2 = True AndAlso gdL_SelectedTblName.ToUpper() = "ASSISTANT" Then 'if pisp2 then save assistant values and proceed
			UpdateAssistantInfo()
			ClearAssistantControls(False)
			AppGeneral.goStatusBar.progressBar.Visible = False
			Cursor = Cursors.Default
			Exit Sub
		End If
		update_temp_tbl()

		AppGeneral.goStatusBar.progressBar.Visible = False
		Cursor = Cursors.Default
	End Sub

	Private Sub trview_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trview.AfterSelect
		mbCountTransRows = False
		msAssistantNid = ""

		EnableDisableImpAndExp(True)
		' Nodes tagged "ParentNode" load nothing and only turn on import and export of all tables.
		If e.Node.Tag <> "ParentNode" Then
			AppGeneral.SetProgressbar(0, 4)
			Cursor = Cursors.WaitCursor

			' Children of the classification group pass their own tag as a filter; the Area node
			' loads the whole Area table.
			If e.Node.Parent.Tag = "Indicator_Classifications" Then
				AppGeneral.gdL_SelectedTblName = "INDICATOR_CLASSIFICATIONS"
				fetch_records_table("INDICATOR_CLASSIFICATIONS", e.Node.Tag, 0, False, "", True, False)
				fillTree(e.Node, -1, e.Node.Tag, "INDICATOR_CLASSIFICATIONS")
			ElseIf e.Node.Tag = "Area" Then
				AppGeneral.gdL_SelectedTblName = "AREA"
				fetch_records_table("Area", e.Node.Tag, 0, False, "", False, False)
				fillTree(e.Node, -1, "", "AREA")
			ElseIf e.Node.Tag.ToString().ToUpper() = "ASSISTANT" Then
				AppGeneral.gdL_SelectedTblName = "ASSISTANT"
				pnlAssistant.BringToFront()
				EnableDisableImpAndExp(False)
				ClearAssistantControls(True)
				fillAssistantTree(e.Node)
			ElseIf e.Node.Parent.Tag = "ParentNode" Then
				AppGeneral.gdL_SelectedTblName = e.Node.Tag
				fetch_records_table(e.Node.Tag, "", 0, False, "", False, False)
			Else
				Dim nid As Integer
				Dim selectedNodeTag As String = e.Node.Tag.ToString()
				If (AppGeneral.gbPiSP2) Then 'check for the table from the selected node tag name
					' Under gbPiSP2, "Topic_" nodes only show the assistant panel, while
					' "Assistant_" nodes also load the record whose id follows the prefix; e.g.
					' "Assistant_12" loads 12.
					If (selectedNodeTag.IndexOf("Topic_") >= 0) Then
						AppGeneral.gdL_SelectedTblName = "Assistant"
						pnlAssistant.BringToFront()
						EnableDisableImpAndExp(False)
						ClearAssistantControls(True)
						mSaveValues = True 'before setting save the changed values
						'show assistant hide other controls
						AppGeneral.goStatusBar.progressBar.Visible = False
						mbImp_And_Exp_All = False
						Cursor = Cursors.Default
						Exit Sub
					ElseIf (selectedNodeTag.IndexOf("Assistant_") >= 0) Then
						pnlAssistant.BringToFront()
						EnableDisableImpAndExp(False) 'Disable export and import
						AppGeneral.gdL_SelectedTblName = "Assistant"
						nid = selectedNodeTag.Substring("Assistant_".Length)
						ClearAssistantControls(False)
						msAssistantNid = nid
						LoadAssistantInfo(nid)
						mSaveValues = True 'before setting save the changed values
						'show assistant hide other controls
						AppGeneral.goStatusBar.progressBar.Visible = False
						mbImp_And_Exp_All = False
						Cursor = Cursors.Default
						Exit Sub
					End If
				End If
				' Tags containing "ICNID_" select the classification table and all other tags
				' select AREA.
				Dim sLocalKey As String = "ICNID_"
				Dim typeLocation As Integer = selectedNodeTag.IndexOf(sLocalKey)
				If typeLocation >= 0 Then
					AppGeneral.gdL_SelectedTblName = "INDICATOR_CLASSIFICATIONS"
				Else
					AppGeneral.gdL_SelectedTblName = "AREA"
				End If
				' Substring(6) drops a six-character prefix such as "ICNID_", so "ICNID_45" gives
				' nid 45; area tags must carry a six-character prefix too.
				nid = selectedNodeTag.Substring(6)
				fetch_records_table(AppGeneral.gdL_SelectedTblName, "", nid, False, "", False, False)

				fillTree(e.Node, nid, "", AppGeneral.gdL_SelectedTblName)
			End If

			mSaveValues = True
			AppGeneral.goStatusBar.progressBar.Visible = False

			mbImp_And_Exp_All = False
			Cursor = Cursors.Default
		Else
			mbImp_And_Exp_All = True
		End If
	End Sub

	''' <summary>
	''' Exports data (UltraGrid.ExportExcel method is used to export the data from Grid to .xls)
	''' </summary>
	Private Sub export_Data()
		Dim oSelctedNode As TreeNode

		oSelctedNode = trview.SelectedNode

		' Export runs only when a tree node is selected or when interface strings are being
		' translated.
		If Not IsNothing(oSelctedNode) Or gDL_TranslationType = TranslationType.InterfaceString Then
			If gDL_TranslationType = TranslationType.InterfaceString Then
				SaveFileDialog1.FileName = mSrcLngName & " " & gDL_trglng
			Else
				SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(gdL_selectedFile) & " " & mSrcLngName & " " & gDL_trglng
			End If
			' The suggested name joins the source and target language names, with the selected
			' file name in front for database files.
			SaveFileDialog1.FileName = MakeValidFileName(SaveFileDialog1.FileName)
			SaveFileDialog1.InitialDirectory = gsAppPath & "/Language"

			' The extension the user picks in this filter picks the export format in the Select
			' Case below.
			SaveFileDialog1.Filter = "XML Files(*.xml)|*.xml|Microsoft Excel Files(*.xls)|*.xls|Microsoft Excel Files(*.csv files)|*.csv|Adodbe PDF(*.pdf)|*.pdf|Html Files(*.html)|*.html"
			If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
				Refresh()
				Cursor = Cursors.WaitCursor
				AppGeneral.SetProgressbar(0, 9)
				Dim sFile As String
				Dim fileExt As String
				Dim sTmpFileName As String

				Dim sTblName As String

				sFile = SaveFileDialog1.FileName
				fileExt = Path.GetExtension(SaveFileDialog1.FileName)
				AppGeneral.goStatusBar.progressBar.Value = 1

				If Not (moDL_UltraGrid.DataSource Is Nothing) Then
					' Headers are set to the plain language names so the exported columns carry
					' them, then reset afterwards to the counted form.
					moDL_UltraGrid.DisplayLayout.Bands(0).Columns(1).Header.Caption = mSrcLngName
					moDL_UltraGrid.DisplayLayout.Bands(0).Columns(2).Header.Caption = gDL_trglng

					ExportData.Export_FileName(sFile)

					AppGeneral.goStatusBar.progressBar.Value = 3

					Select Case fileExt
						Case ".html"
							sTmpFileName = ExportData.ExportDataValues(moDL_UltraGrid, ExportData.DI5ExportType.HTML, "", False, Nothing, "", gDL_TranslationType, "")
						Case ".xls"
							If gDL_TranslationType = TranslationType.InterfaceString Then
								ExportData.ExportDataValues(moDL_UltraGrid, ExportData.DI5ExportType.XLS, "", True, Nothing, "", gDL_TranslationType, "")
							Else
								sTblName = oSelctedNode.Tag.ToString().ToUpper()
								' The area map metadata table is exported under its display name
								' instead of the node tag.
								If sTblName = "AREA_MAP_METADATA" Then
									sTblName = msAreaMapMetadata_DisplayName
								End If
								ExportData.ExportDataValues(moDL_UltraGrid, ExportData.DI5ExportType.XLS, "", True, Nothing, "", gDL_TranslationType, sTblName)
							End If
						Case ".xml"
							If gDL_TranslationType = TranslationType.InterfaceString Then
								sTmpFileName = Export_XMLFile()
							Else
								sTmpFileName = Export_XMLDatabaseFile()
							End If

						Case ".csv"
							sTmpFileName = ExportData.ExportDataValues(moDL_UltraGrid, ExportData.DI5ExportType.CSV, "", False, Nothing, "", gDL_TranslationType, "")
						Case ".pdf"
							sTmpFileName = ExportData.ExportDataValues(moDL_UltraGrid, ExportData.DI5ExportType.PDF, "", False, Nothing, "", gDL_TranslationType, "")
					End Select
					AppGeneral.goStatusBar.progressBar.Value = 7

					' Restores headers like "English - Available - 120" using the table row count
					' and the translated-row count.
					moDL_UltraGrid.DisplayLayout.Bands(0).Columns(1).Header.Caption = mSrcLngName & " - Available - " & mDataTable.Rows.Count
					moDL_UltraGrid.DisplayLayout.Bands(0).Columns(2).Header.Caption = gDL_trglng & " - Translated - " & countTranslatedStrings_Rows()
					moDL_UltraGrid.Refresh()
				End If

				If Not (sTmpFileName Is Nothing) Or Not (sTmpFileName = "") Then
					Try
						' An existing target file has its attributes reset to Normal first, so a
						' read-only file can still be deleted before the copy.
						If File.Exists(sFile) Then
							File.SetAttributes(sFile, FileAttributes.Normal)
							File.Delete(sFile)
						End If

						File.Copy(sTmpFileName, sFile)
						Dim oShellExec As System.Diagnostics.ProcessStartInfo
						Dim oStartEXE As System.Diagnostics.Process

						' The copied file is opened through a process started on its own path.
						oShellExec = New ProcessStartInfo(sFile)
						oShellExec.WindowStyle = ProcessWindowStyle.Normal
						oStartEXE = System.Diagnostics.Process.Start(oShellExec)
					Catch ex As Exception
						ShowErrorMessage(ex)
					End Try
				End If

				AppGeneral.goStatusBar.progressBar.Visible = False


				Cursor = Cursors.Default

			End If
		End If
	End Sub

	''' <summary>
	''' Proc to export XML file finally to the save file having extention .xml
	''' </summary>
	Private Function Export_XMLFile() As String
		Dim sFolder As String = gsFldrTemp

		' Both XML exports use the same fixed file name in the temp folder, so each export
		' overwrites the last one.
		Dim strFinalFile As String = sFolder & "/" & "Export_XML" & ".xml"

		' The path is returned after write_key_Attribute runs, and export_Data copies whatever
		' sits at that path.
		write_key_Attribute(True, True, True)

		Return strFinalFile
	End Function

	Private Function Export_XMLDatabaseFile() As String
		Dim sFolder As String = gsFldrTemp

		Dim strFinalFile As String = sFolder & "/" & "Export_XML" & ".xml"

		Try
			Dim dsExport As New DataSet
			' Works on a copy so the grid's bound table keeps its key and columns.
			Dim dtExportTbl As DataTable = CType(moDL_UltraGrid.DataSource, DataTable).Copy()
			' The primary key is cleared first because a DataTable refuses to remove a column that
			' belongs to its primary key.
			dtExportTbl.PrimaryKey = Nothing
			dtExportTbl.Columns.RemoveAt(0)
			' The copy is added to a fresh DataSet so WriteXml on that DataSet writes only this
			' table.
			dsExport.Tables.Add(dtExportTbl)
			dtExportTbl.DataSet.WriteXml(strFinalFile)
		Catch ex As Exception
			ShowErrorMessage(ex)
			' On failure Nothing is returned after the error is shown.
			Return Nothing
		End Try

		Return strFinalFile
	End Function

End Class
