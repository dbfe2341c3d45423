#Region "Imports"
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Globalization
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports MICS_Common_Utilities
#End Region

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region "Declarations"

#Region "DataTables"

#Region "DataTable for Mapping Section columns"
    ' array will have number of elements equal to number the number of tables in the DES file.

#End Region

#Region "DataTables for Binding Ultra Grid Columns"
#End Region

#End Region

#End Region

#Region "Controls"

#End Region

#Region "Grid Initialize Row"

    ''' <summary>
    ''' When the grid shows the bind table, each cell is rewritten for display: every line keeps
    ''' only the text before the delimiter, and the lines are joined with no separator. With
    ''' "Women&lt;d&gt;G1" and "2010&lt;d&gt;T5" on two lines, the cell shows "Women2010". The write
    ''' goes into moBindColsDT, so the full values survive only in moMappedDT_Cols.
    ''' </summary>
    Private Sub moUGrid_Col2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridCol2.InitializeRow
        If CType(ucUGridCol2.DataSource, DataTable).TableName = BindColTblName Then
            For i As Integer = 0 To e.Row.Cells.Count - 1
                ' Split never returns an empty array, so the length check below always passes. An
                ' empty cell gives one empty line.
                Dim s() As String = Split(e.Row.Cells(i).Value.ToString(), ControlChars.NewLine)
                If s.Length >= 1 Then
                    Dim val As String = ""
                    For j As Integer = 0 To s.Length - 1
                        val = val & Split(s(j), delimiter)(0)
                    Next
                    e.Row.Cells(i).Value = val
                End If
            Next
        End If

        ' The companion grid takes this row's height so the two grids stay aligned. It must have
        ' at least as many rows as this grid, or the index fails.
        ucUGridCol1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub

    ''' <summary>
    ''' This mirrors the column handler for the row-mapping grids, using moBindRowsDT and
    ''' ucUGridRow1.
    ''' </summary>
    Private Sub moUGrid_Row2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridRow2.InitializeRow
        If CType(ucUGridRow2.DataSource, DataTable).TableName = BindRowTblName Then
            For i As Integer = 0 To e.Row.Cells.Count - 1
                Dim s() As String = Split(e.Row.Cells(i).Value.ToString(), ControlChars.NewLine)
                If s.Length >= 1 Then
                    Dim val As String = ""
                    For j As Integer = 0 To s.Length - 1
                        val = val & Split(s(j), delimiter)(0)
                    Next
                    e.Row.Cells(i).Value = val
                End If
            Next

        End If

        ' This keeps the row heights of the two row grids in step, as in the column handler.
        ucUGridRow1.Rows(e.Row.Index).Height = e.Row.Height
    End Sub

    ''' <summary>
    ''' Rows below the column-mapping header rows are value rows. Their cells after the row-mapping
    ''' columns are right-aligned.
    ''' </summary>
    Private Sub moUGrid_SPO_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridSPO.InitializeRow
        Dim iRowIndex As Integer = e.Row.Index
        Dim iColCount As Integer = moMappedDT_Rows(CInt(msTableIndex)).Columns.Count

        ' The header rows are counted from moMappedDT_Cols for the current table. The value cells
        ' start at the column count of moMappedDT_Rows.
        If iRowIndex >= CInt(moMappedDT_Cols(CInt(msTableIndex)).Rows.Count) Then
            For iCount As Integer = iColCount To e.Row.Cells.Count - 1
                e.Row.Cells(iCount).Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            Next
        End If
    End Sub

#End Region

#Region "Form handles List view Item Selected"
    ' Updates the cell values 
    ' Apply Mapping updates the List view elements to Mapped Elements DT for those columns whose data is changed 

    Private Sub moFrmImportMapping_ApplyMapping1(ByVal sText As String, ByVal sElementType As String) Handles moFrmImportMapping.ApplyMapping
        ' The text comes from the element list. The active cell of the left grid gives the
        ' position written in the mapped, bind and type tables, so all three must have the same
        ' shape.
        Dim mRowIndex As Integer
        Dim mColIndex As Integer
        Dim moEleType_DT As DataTable

        ' An empty selection changes nothing.
        If sText.Length = 0 Then Exit Sub
        ' Any value other than "COLS" is treated as the row grids.
        If msInvokedBY = "COLS" Then

            mRowIndex = CType(ucUGridCol1.ActiveCell.Row.Index, Integer)
            mColIndex = CType(ucUGridCol1.ActiveCell.Column.Index, Integer)

            moEleType_DT = moMapTypeDT_Cols(CInt(msTableIndex))

            ' The full text, with its delimiter and GID parts, is kept here. The bind table gets
            ' the same text, but its InitializeRow handler then reduces it to names.
            moMappedDT_Cols(CInt(msTableIndex)).Rows(mRowIndex)(mColIndex) = sText
            moMappedDT_Cols(CInt(msTableIndex)).AcceptChanges()

            moBindColsDT.Rows(mRowIndex)(mColIndex) = sText
            moBindColsDT.AcceptChanges()
            ucUGridCol2.Refresh()
            ucUGridCol1.Refresh()
            ucUGridCol1.Rows(mRowIndex).Height = ucUGridCol2.Rows(mRowIndex).Height
        Else

            mRowIndex = CType(ucUGridRow1.ActiveCell.Row.Index, Integer)
            mColIndex = CType(ucUGridRow1.ActiveCell.Column.Index, Integer)

            moEleType_DT = moMapTypeDT_Rows(CInt(msTableIndex))

            moMappedDT_Rows(CInt(msTableIndex)).Rows(mRowIndex)(mColIndex) = sText
            moMappedDT_Rows(CInt(msTableIndex)).AcceptChanges()

            moBindRowsDT.Rows(mRowIndex)(mColIndex) = sText
            moBindRowsDT.AcceptChanges()

            ucUGridRow2.Refresh()
            ucUGridRow1.Refresh()
            ucUGridRow1.Rows(mRowIndex).Height = ucUGridRow2.Rows(mRowIndex).Height
        End If

        ' The element type is written at the same cell as the mapped text. readDataValues relies
        ' on their lines matching one to one.
        moEleType_DT.Rows(mRowIndex)(mColIndex) = sElementType
        moEleType_DT.AcceptChanges()

    End Sub

    ''' <summary>
    ''' When checked, the grid shows the raw mapped table with GIDs. When unchecked, it shows the
    ''' bind table with names only.
    ''' </summary>
    Private Sub chk_ColGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkColGid.CheckedChanged
        If chkColGid.Checked = True Then
            Me.ucUGridCol2.DataSource = moMappedDT_Cols(CInt(msTableIndex))
        Else
            Me.ucUGridCol2.DataSource = moBindColsDT
        End If
    End Sub

    Private Sub chk_rowGid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk1.CheckedChanged
        If chk1.Checked = True Then
            Me.ucUGridRow2.DataSource = moMappedDT_Rows(CInt(msTableIndex))
        Else
            Me.ucUGridRow2.DataSource = moBindRowsDT
        End If

    End Sub
#End Region

#Region "Generates Final DES file"
    Private Sub Finish_Mapping()
        generateDES()
    End Sub
    ''' <summary>
    ''' Builds one DataTable per table in cmbTables, writes each to its own sheet named "Table n" in
    ''' a new workbook, saves it as .xls and opens it.
    ''' </summary>
    Private Sub generateDES()
        Dim GID As Integer
        Dim Xlnewbook As Excel.Workbook
        ' Retrieving Values from Mapped DataTables
        Dim sPath As String
        Dim DES_DT() As DataTable
        Dim R As Integer
        Dim tableCount As Integer
        Dim oOldCulture As CultureInfo
        Dim oCurrentThread As Thread

        With AppGeneral.saveFileDialog1
            .InitialDirectory = AppGeneral.gsSpreadsheetFldrpath

            Dim oPath As String = System.IO.Path.GetFileNameWithoutExtension(AppGeneral.gsHTML_Filename)

            .FileName = "Data_" & oPath & ".xls"

            .Filter = "Excel files(*.xls)|*.xls"
            If .ShowDialog() = DialogResult.OK Then

                If Not .FileName = "" Then

                    Me.Refresh()
                    Me.Cursor = Cursors.WaitCursor

                    ' The old file is deleted first, so SaveAs writes a new file in its place.
                    If File.Exists(.FileName) Then File.Delete(.FileName)
                    sPath = .FileName
                    ' One DES table is built per combo entry. Index R is passed as the table
                    ' index, so cmbTables order must match the moValueDT and mapping arrays.
                    tableCount = cmbTables.Items.Count - 1
                    ReDim DES_DT(tableCount)

                    For R = 0 To tableCount
                        DES_DT(R) = createDataTable()

                        readDataValues(DES_DT(R), R)
                    Next

                    oCurrentThread = Thread.CurrentThread()
                    oOldCulture = oCurrentThread.CurrentCulture
                    ' Excel automation runs under en-US culture. The previous culture is restored
                    ' in the Finally block after SaveAs.
                    oCurrentThread.CurrentCulture = New CultureInfo("en-US")

                    ' Reading Mapped DT and generating DES file 
                    moExcel.LoadExcel()
                    moXlApp = moExcel.ExcelApp
                    Xlnewbook = moXlApp.Workbooks.Add()
                    For R = 0 To tableCount
                        buildDesXLSFile(DES_DT(R), sPath, Xlnewbook, "Table " & (R + 1), GID, R)
                    Next
                    Try

                        Xlnewbook.SaveAs(sPath, AccessMode:=Excel.XlSaveAsAccessMode.xlExclusive)
                    Finally
                        Xlnewbook = Nothing
                        ' This saves and closes every workbook open in this Excel instance before
                        ' Excel is closed, not only the new one.
                        For Each wb As Excel.Workbook In moXlApp.Workbooks
                            wb.Save()
                            wb.Close(True)
                        Next
                        moExcel.Close()
                        oCurrentThread.CurrentCulture = oOldCulture
                    End Try
                    ' Waits for pending finalizers after the Excel objects are released and before
                    ' the saved file is launched.
                    System.GC.WaitForPendingFinalizers()

                    ' Now Launch the DES File
                    If File.Exists(sPath) Then

                        Dim ProcStartInfo As New ProcessStartInfo(sPath)
                        Dim prcProcess As New Process

                        Try
                            ProcStartInfo.WindowStyle = ProcessWindowStyle.Maximized
                            ' Starting the .xls path opens it with the application associated with
                            ' that file type, maximized. A failure is shown to the user, not
                            ' thrown.
                            Process.Start(ProcStartInfo)
                        Catch ex As Exception
                            AppGeneral.ShowErrorMessage(ex)
                        Finally
                            prcProcess.Dispose()
                        End Try
                    End If

                    AppGeneral.ClearObjects(False)

                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Converts one table of values into DES rows, one per value cell. Row-level mappings take
    ''' precedence over column-level ones, and per-table defaults fill whatever is still empty. An
    ''' index of -1 means the table in msTableIndex.
    ''' </summary>
    Private Sub readDataValues(ByRef oDES_DT As DataTable, Optional ByVal iTableIndex As Integer = -1)

        Me.Cursor = Cursors.WaitCursor

        If iTableIndex = -1 Then
            iTableIndex = CInt(Me.msTableIndex)
        End If

        Dim iColsMapCount As Integer
        ' The column-mapping tables have one row per mapping level and one column per value
        ' column.
        iColsMapCount = moMappedDT_Cols(iTableIndex).Rows.Count - 1

        Dim iRowsMapCount As Integer
        ' The row-mapping tables have one row per value row and one column per mapping level, so
        ' their row count must match moValueDT.
        iRowsMapCount = moMappedDT_Rows(iTableIndex).Columns.Count - 1

        Dim sData As String
        Dim sSG_Name As String
        Dim sSG_GID As String

        Dim sIndName As String
        Dim sAreaGID As String
        Dim sAreaName As String
        Dim sICSource As String
        Dim sMeasureTypeGID As String
        Dim sFootnote As String
        Dim sUnit As String
        Dim sUnitGID As String
        Dim sTimeperiod As String

        Dim sSexVal As String
        Dim sSexGID As String

        Dim sRuralUrbanGID As String
        Dim sRuralUrbanVal As String
        Dim sAgeGroupVal As String
        Dim sAgeGroupGID As String
        Dim sLocVal As String
        Dim sLocGID As String

        ' element values mapped at row level
        Dim sRowIndName As String
        Dim sRowSource As String
        Dim sRowUnit As String
        Dim sRowSubgroup As String
        Dim sRowTimeperiod As String
        Dim sRowArea As String
        Dim sRowSex As String
        Dim sRowLoc As String
        Dim sRowAge As String
        Dim sRowOthers As String

        Dim obj() As String = Nothing
        Dim objCol() As String = Nothing

        Dim oDataTable As DataTable
        Dim iIndRowIdx As Integer

        oDataTable = moValueDT(iTableIndex)

        For iRowCount As Integer = 0 To oDataTable.Rows.Count - 1
            Dim iCol As Integer

            iIndRowIdx = iRowsMapCount
            sRowIndName = ""
            sRowSource = ""
            sRowUnit = ""
            sRowSubgroup = ""
            sRowTimeperiod = ""
            sRowArea = ""
            sRowSex = ""
            sRowLoc = ""
            sRowAge = ""
            sRowOthers = ""
            ' Scans from the last mapping column back and uses only the first non-empty type cell
            ' found. Lower levels are ignored for that row.
            For iCol = iRowsMapCount To 0 Step -1
                obj = Nothing
                obj = Split(moMapTypeDT_Rows(iTableIndex).Rows(iRowCount)(iCol).ToString, ControlChars.NewLine)
                If obj.Length > 0 AndAlso obj(0).Trim.Length > 0 Then
                    iIndRowIdx = iCol
                    Exit For
                End If
            Next
            ' If no type cell is filled, obj holds column 0's empty lines, so no element matches.
            Dim sLastMapRowSelected() As String = Split(moMappedDT_Rows(iTableIndex).Rows(iRowCount)(iIndRowIdx).ToString, ControlChars.NewLine)
            ' Type lines and mapped-value lines are paired by position. With types "INDICATOR" and
            ' "UNIT" on two lines and values "Literacy<d>G1" and "Percent<d>G2", the indicator
            ' gets "Literacy<d>G1".
            For Count As Integer = 0 To obj.Length - 1
                Select Case obj(Count)
                    Case "INDICATOR"
                        sRowIndName = sLastMapRowSelected(Count)
                    Case "SOURCE"
                        sRowSource = sLastMapRowSelected(Count)
                    Case "UNIT"
                        sRowUnit = sLastMapRowSelected(Count)
                    Case "SUBGROUP"
                        sRowSubgroup = sLastMapRowSelected(Count)
                    Case "TIMEPERIOD"
                        sRowTimeperiod = sLastMapRowSelected(Count)
                    Case "AREA"
                        sRowArea = sLastMapRowSelected(Count)
                    Case "SEX"
                        sRowSex = sLastMapRowSelected(Count)
                    Case "LOCATION"
                        sRowLoc = sLastMapRowSelected(Count)
                    Case "AGE"
                        sRowAge = sLastMapRowSelected(Count)
                    Case "OTHERS"
                        sRowOthers = sLastMapRowSelected(Count)
                End Select
            Next


            For xlsColCount As Integer = 0 To oDataTable.Columns.Count - 1

                sData = ""
                sMeasureTypeGID = ""
                sUnit = ""
                sSG_GID = ""
                sTimeperiod = ""
                sICSource = ""
                sIndName = ""
                sAreaName = ""
                sAreaGID = ""
                sUnitGID = ""
                sSG_Name = ""
                sFootnote = ""
                sAgeGroupGID = ""
                sSexGID = ""
                sLocVal = ""
                sRuralUrbanVal = ""

                ' loop to check first non-empty element up in the list
                iIndRowIdx = iColsMapCount
                For iCol = iColsMapCount To 0 Step -1
                    objCol = Nothing
                    objCol = Split(moMapTypeDT_Cols(iTableIndex).Rows(iCol)(xlsColCount).ToString, ControlChars.NewLine)
                    If objCol.Length > 0 AndAlso objCol(0).Trim.Length > 0 Then
                        iIndRowIdx = iCol
                        Exit For
                    End If
                Next

                ' This is the same pairing as for rows, but taken from the deepest filled mapping
                ' row of this value column.
                Dim sLastMapColSelected() As String = Split(moMappedDT_Cols(iTableIndex).Rows(iIndRowIdx)(xlsColCount).ToString, ControlChars.NewLine)
                Dim sTmpArr() As String = Nothing
                For Count As Integer = 0 To objCol.Length - 1
                    Select Case objCol(Count)
                        ' For each element, a non-empty row-level value replaces the column-level
                        ' one.
                        Case "INDICATOR"
                            If sRowIndName.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowIndName, delimiter)
                            End If
                            sIndName = sTmpArr(0)
                            ' Mapped values are "name<delimiter>GID". A value without the
                            ' delimiter makes index 1 out of range.
                            sMeasureTypeGID = sTmpArr(1)
                        Case "SOURCE"
                            If sRowSource.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowSource, delimiter)
                            End If
                            sICSource = sTmpArr(0)
                        Case "UNIT"
                            If sRowUnit.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowUnit, delimiter)
                            End If
                            sUnit = sTmpArr(0)
                            sUnitGID = sTmpArr(1)
                        Case "SUBGROUP"
                            If sRowSubgroup.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowSubgroup, delimiter)
                            End If
                            sSG_Name = sTmpArr(0)
                            sSG_GID = sTmpArr(1)
                        Case "TIMEPERIOD"
                            If sRowTimeperiod.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowTimeperiod, delimiter)
                            End If
                            sTimeperiod = sTmpArr(0)
                        Case "AREA"
                            If sRowArea.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowArea, delimiter)
                            End If
                            sAreaName = sTmpArr(0)
                            sAreaGID = sTmpArr(1)
                        Case "SEX"
                            If sRowSex.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowSex, delimiter)
                            End If
                            ' The sex, age, location and others values are not cleared per column,
                            ' but the subgroup lookup below uses only the parts that are cleared.
                            sSexVal = sTmpArr(0)
                            sSexGID = sTmpArr(1)
                        Case "LOCATION"
                            If sRowLoc.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowLoc, delimiter)
                            End If
                            ' For LOCATION the order is reversed: part 0 is the GID and part 1 is
                            ' the value. OTHERS is reversed the same way.
                            sLocGID = sTmpArr(0)
                            sLocVal = sTmpArr(1)
                        Case "AGE"
                            If sRowAge.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowAge, delimiter)
                            End If
                            sAgeGroupVal = sTmpArr(0)
                            sAgeGroupGID = sTmpArr(1)
                        Case "OTHERS"
                            If sRowOthers.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowOthers, delimiter)
                            End If
                            sRuralUrbanGID = sTmpArr(0)
                            sRuralUrbanVal = sTmpArr(1)
                    End Select
                Next

                ' Bug fix: DEV060051823
                ' If the Column mapping is not there then remapping should be done from Sheet level variable

                '-- Indicator Element
                If sRowIndName.Length > 0 Then
                    ' Row-level values are applied again here, so they win even when the column
                    ' cell has no type line for that element.
                    Dim sSplIndicator() As String = Split(sRowIndName, delimiter)

                    ' pass sSplIndicator(0) => Indicator Name; sSplIndicator(1) => Measure Type GID
                    sIndName = sSplIndicator(0)
                    sMeasureTypeGID = sSplIndicator(1)
                End If


                ' -- source element
                If sRowSource.Length > 0 Then
                    Dim sSplIndicator() As String = Split(sRowSource, delimiter)

                    sICSource = sSplIndicator(0)
                End If

                '-- UNIT element
                If sRowUnit.Length > 0 Then

                    Dim sSplUnit() As String = Split(sRowUnit, delimiter)

                    ' pass sSplUnit(0) => Unit Name; sSplUnit(1) => Unit GID
                    sUnit = sSplUnit(0)
                    sUnitGID = sSplUnit(1)
                End If

                '-- Subgroup element
                If sRowSubgroup.Length > 0 Then

                    ' It will hold Sub group GID & value
                    Dim sSplSubgroup() As String = Split(sRowSubgroup, delimiter)

                    ' pass sSplSubgroup(0) => SG_Name; sSplSubgroup(1) => SG_GID
                    sSG_Name = sSplSubgroup(0)
                    sSG_GID = sSplSubgroup(1)
                End If

                '-- Time period element
                If sRowTimeperiod.Length > 0 Then
                    Dim sSplTimeperiod() As String = Split(sRowTimeperiod, delimiter)

                    ' pass sSplTimeperiod(0) => Timeperiod; 
                    sTimeperiod = sSplTimeperiod(0)
                End If
                '-- Area Element
                If sRowArea.Length > 0 Then

                    Dim sSplArea() As String = Split(sRowArea, delimiter)

                    ' pass sSplArea(0) => Area Name ; sSplArea(1) => Area GID
                    sAreaName = sSplArea(0)
                    sAreaGID = sSplArea(1)
                End If

                '-- Sex Element
                If sRowSex.Length > 0 Then

                    Dim sSplSex() As String = Split(sRowSex, delimiter)

                    ' pass sSplSex(0) => Sex Value ; sSplSex(1) => Sex GID
                    sSexVal = sSplSex(0)
                    sSexGID = sSplSex(1)
                End If
                '-- Location Element
                If sRowLoc.Length > 0 Then

                    Dim sSplLoc() As String = Split(sRowLoc, delimiter)

                    sLocGID = sSplLoc(0)
                    sLocVal = sSplLoc(1)
                End If
                '-- Age Group 
                If sRowAge.Length > 0 Then
                    Dim sSplAgeGroup() As String = Split(sRowAge, delimiter)

                    ' pass sSplAgeGroup(0) => AgeGroupVal ; sSplAgeGroup(1) => AgeGroupGID
                    sAgeGroupVal = sSplAgeGroup(0)
                    sAgeGroupGID = sSplAgeGroup(1)
                End If
                '-- others Element
                If sRowOthers.Length > 0 Then
                    Dim sSplOthers() As String = Split(sRowOthers, delimiter)

                    ' pass sSplOthers(0) => Others GID ; sSplOthers(1) => OthersVal
                    sRuralUrbanGID = sSplOthers(0)
                    sRuralUrbanVal = sSplOthers(1)
                End If


                Dim FindSubgroupVal_Gid() As String = Nothing
                ' A subgroup is looked up from the sex, age, location and others parts only when
                ' at least one of them is set.
                If sSexGID.Length > 0 Or sAgeGroupGID.Length > 0 Or sLocVal.Length > 0 Or sRuralUrbanVal.Length > 0 Then
                    FindSubgroupVal_Gid = findSubgroup_VAl_GID(sSexGID, sAgeGroupGID, sLocVal, sRuralUrbanVal)
                End If

                ' A lookup result with a non-Nothing first entry replaces any subgroup mapped
                ' directly. Its second entry is used as the GID.
                If Not IsNothing(FindSubgroupVal_Gid) AndAlso FindSubgroupVal_Gid.Length > 0 AndAlso Not IsNothing(FindSubgroupVal_Gid(0)) Then
                    sSG_Name = FindSubgroupVal_Gid(0).ToString()
                    sSG_GID = FindSubgroupVal_Gid(1).ToString()
                End If


                ' CStr throws on a DBNull value cell, so every value cell must hold data.
                sData = CStr(oDataTable.Rows(iRowCount)(xlsColCount))
                ' fill DES DataTable
                Dim oTimeRow As DataRow = oDES_DT.NewRow()
                oTimeRow("Data") = sData
                ' Fields left empty stay DBNull, and ToString gives "" for DBNull, so the default
                ' checks below see them as empty.
                If sSG_Name.Length > 0 Then
                    oTimeRow("Subgroup_val") = sSG_Name
                    oTimeRow("Subgroup_Val_GId") = sSG_GID
                End If

                If sIndName.Length > 0 Then
                    oTimeRow("Indicator_name") = sIndName
                    oTimeRow("Indicator_Gid") = sMeasureTypeGID
                End If

                If sUnit.Length > 0 Then
                    oTimeRow("Unit_Name") = sUnit
                    oTimeRow("Unit_Gid") = sUnitGID
                End If
                If sTimeperiod.Length > 0 Then
                    oTimeRow("Timeperiod") = sTimeperiod
                End If
                If sAreaGID.Length > 0 Then
                    oTimeRow("Area_Id") = sAreaGID
                End If
                If sAreaName.Length > 0 Then
                    oTimeRow("Area_Name") = sAreaName
                End If

                If sICSource.Trim.Length > 0 Then
                    oTimeRow("IC_Name") = sICSource
                End If
                If sFootnote.Length > 0 Then
                    oTimeRow("Footnote") = sFootnote
                End If

                Dim oRows() As DataRow
                ' Each default lookup takes oRows(0), so moDefaultDT must hold a row for every
                ' element name used below, or the index fails.
                oRows = moDefaultDT(iTableIndex).Select("Element='Subgroup'")

                ' Defaults fill a field only when neither the row nor the column mapping set it.
                If oTimeRow("Subgroup_val").ToString.Trim.Length = 0 Then
                    oTimeRow("Subgroup_val") = oRows(0)("Value")
                    oTimeRow("Subgroup_Val_GId") = oRows(0)("GId")
                End If
                oRows = Nothing

                oRows = moDefaultDT(iTableIndex).Select("Element='Indicator'")

                If oTimeRow("Indicator_name").ToString.Trim.Length = 0 Then
                    oTimeRow("Indicator_name") = oRows(0)("Value")
                    oTimeRow("Indicator_Gid") = oRows(0)("GId")
                End If

                oRows = Nothing

                oRows = moDefaultDT(iTableIndex).Select("Element='Unit'")

                If oTimeRow("Unit_Name").ToString.Trim.Length = 0 Then
                    oTimeRow("Unit_Name") = oRows(0)("Value")
                    oTimeRow("Unit_Gid") = oRows(0)("GId")
                End If

                oRows = moDefaultDT(iTableIndex).Select("Element='Area'")

                If oTimeRow("Area_Name").ToString.Trim.Length = 0 Then
                    oTimeRow("Area_Name") = oRows(0)("Value")
                    oTimeRow("Area_Id") = oRows(0)("GId")
                End If

                oRows = moDefaultDT(iTableIndex).Select("Element='Timeperiod'")

                If oTimeRow("Timeperiod").ToString.Trim.Length = 0 Then
                    oTimeRow("Timeperiod") = oRows(0)("Value")
                End If

                oRows = moDefaultDT(iTableIndex).Select("Element='Source'")

                If oTimeRow("IC_Name").ToString.Trim.Length = 0 Then
                    oTimeRow("IC_Name") = oRows(0)("Value")
                End If


                ' AcceptChanges after each add keeps the DES table with no pending changes.
                oDES_DT.Rows.Add(oTimeRow)
                oDES_DT.AcceptChanges()

                oTimeRow = Nothing

            Next ' next column of excel
        Next ' next row of excel

        oDataTable = Nothing

    End Sub

#End Region

End Class
