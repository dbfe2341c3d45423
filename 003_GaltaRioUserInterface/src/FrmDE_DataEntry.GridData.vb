' Builds the form's data-entry grid and handles its clipboard and decimal actions. CreateDataTable
' runs two queries built from the global user selection and joins data values onto the selected
' rows through a four-key DataRelation with expression columns. It then copies every joined row
' into the flat table mdTAble, whose fixed column order (0 to 24) the other methods rely on by
' index. set_grid binds that table as mDT_Source, appends footnote, date and validation columns,
' and shows only the columns named in gsDataViewCols. setDate fills a row's start and end dates
' from a time string, copy and paste move column text through the clipboard, and the decimal
' handler reformats column 3.
#Region "Imports"
Imports System
Imports System.Xml
Imports System.Data
Imports System.IO
Imports System.Globalization
Imports System.Resources
Imports System.Threading
Imports System.Xml.XPath
Imports System.Drawing.Printing
Imports System.Text
Imports System.Math
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Queries
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Globalization.CultureInfo
#End Region

Partial Public Class FrmDE_DataEntry
	Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

	''' <summary>
	''' Set the start and end date of the row from the passed String
	''' </summary>
	''' <param name="sTime"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function setDate(ByVal sTime As String, ByVal iRow As Integer) As String
		' Writes into columns 26 and 27 of mDT_Source, which are Start_Date and End_Date only
		' after set_grid has appended Footnote (25) and the two date columns, so set_grid must run
		' first. No value is ever assigned to the function result.
		Dim tmpDate() As String, tmpDate1() As String, tmpDate2() As String
		' Parsing with en-US fixes the month/day/year order of the strings built below, whatever
		' the user's culture is.
		Dim culEnglishUS As New System.Globalization.CultureInfo("en-US", False) 'Used

		' Any exception in the parsing lands in the Catch, including an index error when the
		' expected separator is missing (for example a 7-character string with no dot).
		Try
			' The string's length selects the format: 4 = year, 7 = year.month, 9 = year range, 10
			' = single day, 15 = month range, 21 = day range. Any other length leaves both dates
			' as they were.
			Select Case sTime.Length
				Case 4
					mDT_Source.Rows(iRow).Item(26) = DateTime.Parse("1/1/" & sTime, culEnglishUS)
					mDT_Source.Rows(iRow).Item(27) = DateTime.Parse("12/31/" & sTime, culEnglishUS)
				Case 7
					tmpDate = sTime.Split(".")								''YYYY.MM
					' Example: "2005.02" splits to {"2005","02"}, so the start is 2/1/2005 and the
					' end is 2/28/2005, because DaysInMonth(2005, 2) returns 28.
					mDT_Source.Rows(iRow).Item(26) = DateTime.Parse(tmpDate(1) & "/1/" & tmpDate(0), culEnglishUS)
					mDT_Source.Rows(iRow).Item(27) = DateTime.Parse(tmpDate(1) & "/" & DateTime.DaysInMonth(tmpDate(0), tmpDate(1)) & "/" & tmpDate(0), culEnglishUS)
				Case 9
					tmpDate = sTime.Split("-")								 ''YYYY-YYYY
					' Example: "2001-2003" gives 1/1/2001 through 12/31/2003.
					mDT_Source.Rows(iRow).Item(26) = DateTime.Parse("1/1/" & tmpDate(0), culEnglishUS)
					mDT_Source.Rows(iRow).Item(27) = DateTime.Parse("12/31/" & tmpDate(1), culEnglishUS)
				Case 10
					tmpDate = sTime.Split(".")								''YYYY.MM.DD
					' A single day sets the start and the end to the same date.
					mDT_Source.Rows(iRow).Item(26) = DateTime.Parse(tmpDate(1) & "/" & tmpDate(2) & "/" & tmpDate(0), culEnglishUS)
					mDT_Source.Rows(iRow).Item(27) = DateTime.Parse(tmpDate(1) & "/" & tmpDate(2) & "/" & tmpDate(0), culEnglishUS)
				Case 15
					tmpDate = sTime.Split("-")							'YYYY.MM-YYYY.MM
					tmpDate1 = tmpDate(0).Split(".")
					' Example: "2001.03-2002.06" gives 3/1/2001 and, through DaysInMonth(2002, 6)
					' = 30, an end of 6/30/2002.
					mDT_Source.Rows(iRow).Item(26) = DateTime.Parse(tmpDate1(1) & "/1/" & tmpDate1(0), culEnglishUS)
					tmpDate2 = tmpDate(1).Split(".")
					mDT_Source.Rows(iRow).Item(27) = DateTime.Parse(tmpDate2(1) & "/" & DateTime.DaysInMonth(tmpDate2(0), tmpDate2(1)) & "/" & tmpDate2(0), culEnglishUS)
				Case 21
					tmpDate = sTime.Split("-")							'yyyy.mm.dd-yyyy.mm.dd
					tmpDate1 = tmpDate(0).Split(".")
					' Example: "2001.03.15-2001.04.02" gives 3/15/2001 and 4/2/2001.
					mDT_Source.Rows(iRow).Item(26) = DateTime.Parse(tmpDate1(1) & "/" & tmpDate1(2) & "/" & tmpDate1(0), culEnglishUS)
					tmpDate2 = tmpDate(1).Split(".")
					mDT_Source.Rows(iRow).Item(27) = DateTime.Parse(tmpDate2(1) & "/" & tmpDate2(2) & "/" & tmpDate2(0), culEnglishUS)
			End Select
		Catch objExp As Exception
			'if error then start / end date is declared 1800 / 2200
			mDT_Source.Rows(iRow).Item(26) = DateTime.Parse("1/1/1800", culEnglishUS)
			mDT_Source.Rows(iRow).Item(27) = DateTime.Parse("12/31/2200", culEnglishUS)
		End Try

	End Function

	''' <summary>
	''' Produces mdTAble and NewDataset. The optional sort text is passed only to the first query.
	''' </summary>
	Private Sub CreateDataTable(Optional ByVal sSort As String = "")
		Dim sSQL As String = ""
		Dim oDS As New DataSet
		Dim oRowSrc As DataRow, oRowDest As DataRow
		' Read before the loop below switches the thread culture, so this holds the user's own
		' decimal separator.
		Dim sDecSeparator As String = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
		Dim sGroupSeparator As String = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator
		Dim oDc As DataColumn

		Try
			' The selection query supplies one row per selected combination, which will hold the
			' data values.
			sSQL = CStr(goDE_Queries.GetSelectedDataValues(goUserSelection.Indicators, goUserSelection.Areas, goUserSelection.Time, goUserSelection.Source, goUserSelection.ShowIUS, sSort))
			With oDS
				.Tables.Add(goDE_DB.ExecuteDataset(sSQL).Tables(0).Copy)
				.Tables(0).TableName = "DataView"
				' Denominator and Data start empty and are later turned into expression columns
				' that read the matching data row.
				oDc = .Tables("DataView").Columns.Add("Denominator", GetType(Integer))
				oDc.AllowDBNull = True
				oDc.ReadOnly = False
				oDc = .Tables("DataView").Columns.Add("Data", GetType(String))
				oDc.AllowDBNull = True
				oDc.ReadOnly = False
				.Tables("DataView").Columns.Add("Footnote_Nid", GetType(Integer))

				.Tables("DataView").Columns.Add("Data_Nid", GetType(Integer))

				' The second query returns the stored data values for the same selection and
				' becomes the parent table of the relation.
				sSQL = goDE_Queries.getdata(goUserSelection.Indicators, goUserSelection.Areas, goUserSelection.Time, goUserSelection.Source, goUserSelection.ShowIUS)
				.Tables.Add(goDE_DB.ExecuteDataset(sSQL).Tables(0).Copy) 'Create relationship between the two tables.
				.Tables(1).TableName = "TempData"
				.AcceptChanges()
			End With
			' Parent columns are taken by position (3, 4, 2, 6), so the column order of the
			' getdata result must match time period, area, IUS and IC, in the order of childCol.
			Dim parentCol(3) As DataColumn
			parentCol(0) = oDS.Tables("TempData").Columns(3)
			parentCol(1) = oDS.Tables("TempData").Columns(4)
			parentCol(2) = oDS.Tables("TempData").Columns(2)
			parentCol(3) = oDS.Tables("TempData").Columns(6)

			Dim childCol(3) As DataColumn
			childCol(0) = oDS.Tables("DataView").Columns("TimePeriod_Nid")
			childCol(1) = oDS.Tables("DataView").Columns("Area_Nid")
			childCol(2) = oDS.Tables("DataView").Columns("IUSNId")
			childCol(3) = oDS.Tables("DataView").Columns("IC_Nid")

			With oDS
                   With .Relations
                       ' Passing False creates no unique or foreign-key constraints, so duplicate
                       ' parent keys or child rows with no parent do not throw when the relation
                       ' is added.
                       .Add("Relation", parentCol, childCol, False)
                   End With

				With .Tables("DataView").Columns
					' Each expression reads the field from the parent row matched on the four
					' keys; a row with no matching data gets DBNull.
					.Item("Data").Expression = "parent(Relation).Data_Value"
					.Item("Denominator").Expression = "parent(Relation).Data_Denominator"
					.Item("Footnote_Nid").Expression = "parent(Relation).Footnote_Nid"

                       .Item("Data_Nid").Expression = "parent(Relation).Data_Nid"
                   End With
				.AcceptChanges()
			End With


			'The above code like select condition and creating relationship 
			'work only if you have 1 subgroup by impelemting it here
			NewDataset = New DataSet
			' The order of the Add calls below sets the column indexes 0 to 24 used in the copy
			' loop, in set_grid, in the paste check and in the decimal handler.
			mdTAble = New DataTable
			NewDataset.Tables.Add(mdTAble)
			With mdTAble.Columns
				.Add(oDS.Tables("DataView").Columns("Timeperiod").ColumnName, oDS.Tables("DataView").Columns("Timeperiod").DataType)
				.Add(oDS.Tables("DataView").Columns("Area_Id").ColumnName, oDS.Tables("DataView").Columns("Area_Id").DataType)
				.Add(oDS.Tables("DataView").Columns("Area_Name").ColumnName, oDS.Tables("DataView").Columns("Area_Name").DataType)
				.Add(oDS.Tables("DataView").Columns("Data").ColumnName, oDS.Tables("DataView").Columns("Data").DataType)
				.Add(oDS.Tables("DataView").Columns("Subgroup_val").ColumnName, oDS.Tables("DataView").Columns("Subgroup_val").DataType)
				.Add(oDS.Tables("DataView").Columns("IC_Name").ColumnName, oDS.Tables("DataView").Columns("IC_Name").DataType)
				.Add(oDS.Tables("DataView").Columns("Denominator").ColumnName, oDS.Tables("DataView").Columns("Denominator").DataType)
				.Add(oDS.Tables("DataView").Columns("Indicator_Name").ColumnName, oDS.Tables("DataView").Columns("Indicator_Name").DataType)
				.Add(oDS.Tables("DataView").Columns("Unit_Name").ColumnName, oDS.Tables("DataView").Columns("Unit_Name").DataType)
				.Add(oDS.Tables("DataView").Columns("TimePeriod_NId").ColumnName, oDS.Tables("DataView").Columns("TimePeriod_NId").DataType)
				.Add(oDS.Tables("DataView").Columns("Area_Nid").ColumnName, oDS.Tables("DataView").Columns("Area_Nid").DataType)
				.Add(oDS.Tables("DataView").Columns("IC_Nid").ColumnName, oDS.Tables("DataView").Columns("IC_Nid").DataType)
				.Add(oDS.Tables("DataView").Columns("IUSNId").ColumnName, oDS.Tables("DataView").Columns("IUSNId").DataType)
				.Add(oDS.Tables("DataView").Columns("Unit_GId").ColumnName, oDS.Tables("DataView").Columns("Unit_GId").DataType)
				.Add(oDS.Tables("DataView").Columns("Subgroup_Val_GId").ColumnName, oDS.Tables("DataView").Columns("Subgroup_Val_GId").DataType)
				.Add(oDS.Tables("DataView").Columns("Indicator_GId").ColumnName, oDS.Tables("DataView").Columns("Indicator_GId").DataType)
				.Add(oDS.Tables("DataView").Columns("Indicator_Nid").ColumnName, oDS.Tables("DataView").Columns("Indicator_Nid").DataType)
				.Add(oDS.Tables("DataView").Columns("Footnote_Nid").ColumnName, oDS.Tables("DataView").Columns("Footnote_Nid").DataType)
				.Add(oDS.Tables("DataView").Columns("Indicator_Global").ColumnName, oDS.Tables("DataView").Columns("Indicator_Global").DataType)
				.Add(oDS.Tables("DataView").Columns("Unit_Global").ColumnName, oDS.Tables("DataView").Columns("Unit_Global").DataType)
				.Add(oDS.Tables("DataView").Columns("SubGroup_Val_Global").ColumnName, oDS.Tables("DataView").Columns("Subgroup_Val_Global").DataType)
				.Add(oDS.Tables("DataView").Columns("Area_Global").ColumnName, oDS.Tables("DataView").Columns("Area_Global").DataType)

				.Add(oDS.Tables("DataView").Columns("Data_Nid").ColumnName, oDS.Tables("DataView").Columns("Data_Nid").DataType)

				.Add(oDS.Tables("DataView").Columns("Min_Value").ColumnName, oDS.Tables("DataView").Columns("Min_Value").DataType)
				.Add(oDS.Tables("DataView").Columns("Max_Value").ColumnName, oDS.Tables("DataView").Columns("Max_Value").DataType)

			End With
			' The progress bar runs from 0 to the row count, and each copied row advances it by
			' one.
			SetProgressbar(0, oDS.Tables("DataView").Rows.Count)
			Dim iProgIndicator As Integer = 1


			For Each oRowSrc In oDS.Tables("DataView").Rows
				goStatusBar.progressBar.Value = iProgIndicator
				oRowDest = mdTAble.NewRow
				oRowDest.Item(0) = oRowSrc.Item("TimePeriod")
				oRowDest.Item(1) = oRowSrc.Item("Area_Id")
				oRowDest.Item(2) = oRowSrc.Item("Area_Name")
				Dim sTmpData As String = oRowSrc.Item("Data").ToString
				Dim culCurrentCulture1 As System.Globalization.CultureInfo
				culCurrentCulture1 = System.Threading.Thread.CurrentThread.CurrentCulture
				' Switching to en-US makes IsNumeric accept the query's "." as the decimal point,
				' whatever the user's culture is.
				System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

				'Use the decimal symbol of the current culture
				If IsNumeric(sTmpData) = True Then
					' Example: with a user culture whose separator is ",", "12.5" becomes "12,5".
					' All dots are replaced, and non-numeric text is kept as it is.
					sTmpData = sTmpData.Replace(".", sDecSeparator)
                   End If

				' Restores the saved culture before the rest of the row is handled.
				System.Threading.Thread.CurrentThread.CurrentCulture = culCurrentCulture1

				' The value is stored as text, so the grid shows the culture-adjusted form rather
				' than a parsed number.
				oRowDest.Item(3) = sTmpData
				oRowDest.Item(4) = oRowSrc.Item("Subgroup_Val")
				oRowDest.Item(5) = oRowSrc.Item("IC_Name")
				oRowDest.Item(6) = oRowSrc.Item("Denominator")
				oRowDest.Item(7) = oRowSrc.Item("Indicator_Name")
				oRowDest.Item(8) = oRowSrc.Item("Unit_Name")
				oRowDest.Item(9) = oRowSrc.Item("TimePeriod_NId")
				oRowDest.Item(10) = oRowSrc.Item("Area_Nid")
				oRowDest.Item(11) = oRowSrc.Item("IC_Nid")
				oRowDest.Item(12) = oRowSrc.Item("IUSNId")
				oRowDest.Item(13) = oRowSrc.Item("Unit_GId")
				oRowDest.Item(14) = oRowSrc.Item("Subgroup_Val_GId")
				oRowDest.Item(15) = oRowSrc.Item("Indicator_GId")
				oRowDest.Item(16) = oRowSrc.Item("Indicator_Nid")
				oRowDest.Item(17) = oRowSrc.Item("Footnote_Nid")
				oRowDest.Item(18) = oRowSrc.Item("Indicator_Global")
				oRowDest.Item(19) = oRowSrc.Item("Unit_Global")
				oRowDest.Item(20) = oRowSrc.Item("Subgroup_Val_Global")
				oRowDest.Item(21) = oRowSrc.Item("Area_Global")

				oRowDest.Item(22) = oRowSrc.Item("Data_Nid")

				oRowDest.Item(23) = oRowSrc.Item("Min_Value")
				oRowDest.Item(24) = oRowSrc.Item("Max_Value")

				mdTAble.Rows.Add(oRowDest)
				iProgIndicator = iProgIndicator + 1
			Next

			oDS.AcceptChanges()
		Catch ex As Exception
			' On failure the error is shown and mdTAble keeps whatever rows were added before the
			' exception.
			Call ShowErrorMessage(ex)
		Finally
			' Runs on success and on failure, so the progress bar is always hidden afterwards.
			goStatusBar.progressBar.Visible = False
		End Try
	End Sub



	''' <summary>
	''' Rebuilds the whole grid: it reloads the data, adds working columns, binds the table and lays
	''' out the visible columns, captions, sorting and grouping.
	''' </summary>
	Private Sub set_grid(Optional ByVal sortby As String = "")
		Dim xmlSet As XmlDocument
		' The language file supplies every header caption set below.
		xmlSet = GetLanguageFile("")
		Dim i, j, k As Integer
		Dim oBand As UltraGridBand
		Dim arr() As String
		Dim oColumn As DataColumn

		Me.Refresh()
		Cursor = Cursors.WaitCursor
		Try
			CreateDataTable(sortby)
			' mDT_Source takes the same table object, so columns added here are also in mdTAble.
			mDT_Source = mdTAble
			' The appended columns take indexes 25 (Footnote), 26 (Start_Date) and 27 (End_Date),
			' which setDate writes to.
			mDT_Source.Columns.Add("Footnote", Type.GetType("System.String"))
			mDT_Source.Columns.Add("Start_Date", Type.GetType("System.DateTime"))
			mDT_Source.Columns.Add("End_Date", Type.GetType("System.DateTime"))
			' Footnoteicon exists only in OPEN mode, so the index of Validate moves between 28 and
			' 29.
			If gsCurrentDE_Operation.ToUpper = "OPEN" Then
				mDT_Source.Columns.Add("Footnoteicon", GetType(System.Int16))
			End If
			oColumn = New DataColumn("Validate", GetType(Boolean))
			oColumn.DefaultValue = False
			mDT_Source.Columns.Add(oColumn)
			UltraGrid.DataSource = mDT_Source
			arr = gsDataViewCols.Split(",")
			SetUltraGrid(UltraGrid, False)

			' Band columns follow the table's column order. Every column except 3 (Data) and 6
			' (Denominator) is disabled, so only those two can be edited.
			For i = 0 To mDT_Source.Columns.Count - 1
				If i = 3 Or i = 6 Then Continue For
				UltraGrid.DisplayLayout.Bands(0).Columns(i).CellActivation = Activation.Disabled
			Next
			j = 1
			' Every column is hidden first, and the loop below shows only the ones named in
			' gsDataViewCols.
			For k = 0 To UltraGrid.DisplayLayout.Bands(0).Columns.Count - 1
				UltraGrid.DisplayLayout.Bands(0).Columns(k).Hidden = True
			Next

			' The order of the entries sets the visible order. Entries are compared only after
			' ToUpper, so an entry with surrounding spaces matches no case. An unknown entry still
			' uses up a position.
			For k = 0 To arr.Length - 1
				oBand = UltraGrid.DisplayLayout.Bands(0)
				Select Case arr(k).ToUpper
					Case "TIMEPERIOD"
						oBand.Columns(0).Header.VisiblePosition = j
						oBand.Columns(0).Header.Caption = GetLngStringValue(xmlSet, "TIME")
						oBand.Columns(0).Hidden = False
						oBand.Columns(0).Width = 70

					Case "AREA_ID"
						oBand.Columns(1).Header.VisiblePosition = j
						oBand.Columns(1).Header.Caption = GetLngStringValue(xmlSet, "AREAID")
						oBand.Columns(1).Hidden = False
					Case "AREA_NAME"
						oBand.Columns(2).Header.VisiblePosition = j
						oBand.Columns(2).Header.Caption = GetLngStringValue(xmlSet, "AREA")
						oBand.Columns(2).Hidden = False
						oBand.Columns(2).Width = 160
					Case "INDICATOR_NAME"
						oBand.Columns(7).Header.VisiblePosition = j
						oBand.Columns(7).Header.Caption = GetLngStringValue(xmlSet, "INDICATOR")
						oBand.Columns(7).Hidden = False
					Case "SUBGROUP_VAL"
						oBand.Columns(4).Header.VisiblePosition = j
						oBand.Columns(4).Header.Caption = GetLngStringValue(xmlSet, "SUBGROUP")
						oBand.Columns(4).Hidden = False
					Case "UNIT_NAME"
						oBand.Columns(8).Header.VisiblePosition = j
						oBand.Columns(8).Header.Caption = GetLngStringValue(xmlSet, "UNIT")
						oBand.Columns(8).Hidden = False
					' SOURCE_NAME shows column 5, which holds IC_Name.
					Case "SOURCE_NAME"
						oBand.Columns(5).Header.VisiblePosition = j
						oBand.Columns(5).Header.Caption = GetLngStringValue(xmlSet, "SOURCE")
						oBand.Columns(5).Hidden = False
					Case "DATA_VALUE"
						oBand.Columns(3).Header.VisiblePosition = j
						oBand.Columns(3).Header.Caption = GetLngStringValue(xmlSet, "DATA")
						oBand.Columns(3).Hidden = False
				End Select
				j = j + 1
				' Position 6 is kept for the denominator. Example: the first five entries take
				' positions 1 to 5, and the sixth entry gets 7.
				If j = 6 Then j = j + 1
			Next

			With UltraGrid.DisplayLayout.Bands(0)
				' The denominator is placed at the kept position 6 but stays hidden. Input is
				' limited to 10 characters and a maximum value.
				.Columns(6).Header.VisiblePosition = 6
				.Columns(6).Header.Caption = GetLngStringValue(xmlSet, "DENOMINATOR")
				.Columns(6).Hidden = True
				.Columns(6).Width = 73
				.Columns(6).MaxLength = 10
				.Columns(6).MaxValue = 2147000000
			End With

			UltraGrid.ContextMenu = DE_ContextMenu

			With UltraGrid.DisplayLayout
				.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
				.Appearance.BorderColor = Color.Gray
				.Appearance.BackColor = Color.White
				.GroupByBox.Hidden = False
				.GroupByBox.Appearance.BackColor = Color.White
				.Override.BorderStyleCell = UIElementBorderStyle.Solid
				.Override.BorderStyleRow = UIElementBorderStyle.Solid
				.Override.HeaderStyle = HeaderStyle.WindowsXPCommand
				.Override.CellMultiLine = DefaultableBoolean.False
				.Override.ActiveRowAppearance.BackColor = Color.White
			End With
			' The grid is grouped ascending by Indicator_Name and then by Unit_Name. The group-by
			' box is shown above, and the groups open expanded.
			UltraGrid.DisplayLayout.Bands(0).SortedColumns.Add(UltraGrid.DisplayLayout.Bands(0).Columns(7), False, True)
			UltraGrid.DisplayLayout.Override.GroupByRowInitialExpansionState = GroupByRowInitialExpansionState.Expanded
			UltraGrid.DisplayLayout.Bands(0).SortedColumns.Add(UltraGrid.DisplayLayout.Bands(0).Columns(8), False, True)
			UltraGrid.DisplayLayout.Override.GroupByRowInitialExpansionState = GroupByRowInitialExpansionState.Expanded
			UltraGrid.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti
			' Rows can be added but not deleted.
			UltraGrid.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False
		Catch ex As Exception
			ShowErrorMessage(ex)
		Finally
			Cursor = Cursors.Default
		End Try
	End Sub


	''' <summary>
	''' Copies the text of every selected cell, one per line, and ends the text with a NUL character
	''' that the paste loop stops at.
	''' </summary>
	Private Sub copyTransCell()
		Dim iCount As Integer
		Dim Cbd As New System.Text.StringBuilder

		If UltraGrid.Selected.Cells.Count > 0 Then
			' The flag is set only when at least one cell is selected, and it is never cleared
			' here.
			mbMultipleCopy = True
		End If

		For iCount = 0 To UltraGrid.Selected.Cells.Count - 1
			Cbd.Append(UltraGrid.Selected.Cells(iCount).Text)
			Cbd.Append(System.Environment.NewLine)
		Next

		Cbd.Append(ChrW(0))
		' Passing True keeps the text on the clipboard after the application closes.
		Clipboard.SetDataObject(Cbd.ToString, True)
	End Sub

	''' <summary>
	''' Pastes clipboard lines downward, one per row, into the column of the active cell.
	''' </summary>
	Private Sub pasteTranslatedCell()
		Dim iColumnIndex As Integer
		Dim oClipData As IDataObject = Clipboard.GetDataObject()
		Dim destCell As UltraGridCell
		If UltraGrid.ActiveCell Is Nothing Then
			Exit Sub
		End If
		' Only Data (3) and Denominator (6) accept a paste, matching the editable columns set in
		' set_grid.
		If UltraGrid.ActiveCell.Column.Index <> 3 AndAlso UltraGrid.ActiveCell.Column.Index <> 6 Then
			Exit Sub
		End If
		Cursor = Cursors.WaitCursor
		destCell = UltraGrid.ActiveCell
		Dim strData As String

		If oClipData.GetDataPresent("System.String", True) Then
			Dim sr As New StringReader(CStr(oClipData.GetData("System.String")))

			If Not destCell Is Nothing Then
				iColumnIndex = destCell.Column.Index

				' Peek > 0 stops both at the end of the text (-1) and at the trailing NUL
				' character (0) that copyTransCell appends.
				While sr.Peek > 0
                       strData = sr.ReadLine()
                       ' The line is written to the current cell before moving to the next row, so
                       ' the first line goes into the cell that was active.
                       If strData <> ChrW(0) Then destCell.Value = strData
                       Try
                           Dim objCurrentRow As UltraGridRow
                           Dim objCurrentCell As UltraGridCell

                           objCurrentRow = UltraGrid.ActiveRow
                           objCurrentCell = UltraGrid.ActiveCell
                           ' Moves to the same column in the next sibling row. When no sibling
                           ' remains, the loop ends even if clipboard lines are left.
                           If objCurrentRow.HasNextSibling Then
                               objCurrentRow = objCurrentRow.GetSibling(SiblingRow.Next)
                               UltraGrid.ActiveRow = objCurrentRow
                               UltraGrid.ActiveCell = objCurrentRow.Cells(iColumnIndex)
                           Else
                               Exit While
                           End If
                           UltraGrid.ActiveRow = objCurrentRow
                           ' destCell follows the newly active row, so the next line fills it.
                           destCell = UltraGrid.ActiveRow.Cells(UltraGrid.ActiveCell.Column.Index)
                       Catch
                           ' Any error while moving down ends the paste quietly and keeps the
                           ' lines already written.
                           Exit While
                       End Try
                   End While

				' The grid is redrawn once after all the lines have been written.
				UltraGrid.Refresh()
			End If
		End If

		Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' Runs when the decimal form reports a chosen number of decimal places, and rewrites every
	''' data value in column 3.
	''' </summary>
	Private Sub ofrm_Decimal_Selecteddecimal(ByVal iDecimal As Integer) Handles ofrm_Decimal.Selecteddecimal 'Used

           Dim i As Integer

           ' The chosen number of decimal places is kept in mDecimal.
           mDecimal = iDecimal
           Me.UltraGrid.PerformAction(UltraGridAction.ToggleCellSel)

           For i = 0 To mDT_Source.Rows.Count - 1
               ' Null data cells become an empty string and are skipped, so only cells that hold a
               ' value are passed to SetDecimal.
               Dim sTmpData As String = IIf(IsDBNull(mDT_Source.Rows(i).Item(3)) = True, "", mDT_Source.Rows(i).Item(3))
               If (sTmpData.Length <> 0) Then
                   mDT_Source.Rows(i).Item(3) = SetDecimal(sTmpData)
               End If
           Next

       End Sub
End Class
