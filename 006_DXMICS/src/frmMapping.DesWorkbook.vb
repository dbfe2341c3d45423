' Turns a form's table mappings into output files, and compares a loaded file's stored headers
' with the form's current ones. generateDES builds one flat DataTable per mapped table with
' createDataTable and readDataValues. Each data cell's indicator, unit, subgroup, area, time and
' source is resolved from row mappings, then column mappings, then per-table defaults.
' buildDesXLSFile writes one Excel sheet per indicator-and-unit pair, with a sheet counter shared
' across tables. exportToDXSFile copies every mapping's tables into one DataSet via exportTable
' and writes it as XML with schema; the subgroup lookups use the msTablePrefix and msLngCode that
' getAndSet_Prefix_LngCode reads from the main database.
#Region "Imports statements"
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports GaltaRio.Lib.DI_LibRTL
Imports DI5_ToolBar
Imports DI5_ToolBar.DI5_ToolBar
Imports System.Data.Odbc
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.InteropServices
#End Region

Partial Public Class frmMapping
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region


#Region " Variable declarations "

#End Region

#Region " Build Validation dataview and export into Spreadsheet coding starts here "
    'Function is used to export file in Excel File
    Public Sub buildDesXLSFile(ByRef oDataTable As DataTable, ByVal sfilename As String, ByRef xlWorkBook As Excel.Workbook, ByVal sSheet_Prefix As String, ByRef iSheetNo As Integer, ByVal iTableIndex As Integer)
        ' Loop to check nos. of indicators in datatable if more than 1 ?
        Dim iRow_Count As Integer
        ' Writes one worksheet for each indicator-and-unit combination that has rows in
        ' oDataTable. Cells are read by position, so the table must have the createDataTable
        ' layout: 9 and 10 for indicator and unit names, 0 to 8 for the sheet columns, 15 and 16
        ' for the GIDs. iSheetNo is passed ByRef and advanced once per sheet, so successive calls
        ' for different tables keep filling the same workbook in order.
        Dim iCol_Count, iCol_Count_Ind, iCol_Count_Unit, i_CCI As Integer, i As Integer
        Dim sArr_Ind(0) As String, sArr_Unit(0) As String
        Dim oXLSheet As Excel.Worksheet

        Dim oDV As DataView
        Dim oDatTab As DataTable
        Dim bFlag_MultipleInd As Boolean
        Dim i_CI As Integer, sCI As String
        Dim iCount_Ind As Integer, iCount_Unit As Integer, iCount As Integer, iCount_Ind_Unit As Integer
        Dim oDRV As DataRowView, sTime As String
        Dim sIndNames() As String, sInd As String
        Dim sUnitNames() As String, sUnit As String
        Dim sArea_Id As String, sArea_Name As String, sDataValue As String
        Dim objDT As DataTable

        Try
            'Make a copy of odatatable.

            oDatTab = New DataTable
            ' Working on a copy keeps the sort and the row filters set below away from the
            ' caller's table and its default view.
            oDatTab = oDataTable.Copy
            oDV = oDatTab.DefaultView
            objDT = oDV.Table
            ' Collects the column names in position order into both arrays, which end up
            ' identical. Each has one extra empty slot at the end because the array is grown after
            ' every store. Later code reads columns through sArr_Unit by index; for example
            ' sArr_Unit(3) is Data in the createDataTable layout.
            For iCol_Count_Ind = 0 To objDT.Columns.Count - 1
                iCol_Count_Unit += 1
                sArr_Ind(UBound(sArr_Ind)) = oDV.Table.Columns(iCol_Count_Ind).ColumnName '--Store Column Names 
                sArr_Unit(UBound(sArr_Unit)) = objDT.Columns(iCol_Count_Ind).ColumnName '--Store column name as Unit
                ReDim Preserve sArr_Ind(UBound(sArr_Ind) + 1)
                ReDim Preserve sArr_Unit(UBound(sArr_Unit) + 1)
            Next iCol_Count_Ind 'for Columns
            objDT = Nothing

            ' Sorting by indicator then unit keeps equal indicator names adjacent, which the
            ' distinct-name scan below relies on; unit names can still recur apart from each
            ' other.
            oDV.Sort = "Indicator_Name,Unit_name"
            '-- Loop thru for iscombination of and indicator in the DB

            ' DatView defined to Store Data based on Indiator Number followed by Unit Number 
            For i_CCI = 9 To 10
                ' Pass 9 gathers distinct Indicator_Name values and pass 10 distinct Unit_Name
                ' values into a %-separated string. A value is appended only when it differs from
                ' the previous row's value and is not already in the list. Wrapping both sides in
                ' % makes the check match whole names, so units A, B, A in row order give A%B, not
                ' A%B%A.
                sArea_Id = ""
                sCI = ""
                sArea_Name = ""
                For Each oDRV In oDV
                    sArea_Name = oDRV.Item(i_CCI)
                    If sArea_Id <> sArea_Name Then
                        If sArea_Id.Length > 0 Then
                            If ("%" & sCI & "%").IndexOf("%" & sArea_Name & "%") <> -1 Then
                                Continue For
                            End If
                            sCI += "%"
                        End If
                        sArea_Id = sArea_Name
                        sCI += sArea_Id
                    End If
                Next
                ' Splitting gives the distinct name arrays that drive both loops below; every
                ' indicator is paired with every unit, and pairs with no rows are skipped.
                If i_CCI = 9 Then
                    sIndNames = sCI.Split("%"c)
                End If
                If i_CCI = 10 Then
                    sUnitNames = sCI.Split("%"c)
                End If
            Next i_CCI
            ' Counts the indicator-and-unit pairs that have at least one row. For example, two
            ' indicators each with one unit give a count of 2, so bFlag_MultipleInd is set and
            ' sheet names get numbered suffixes.
            iCount = 0

            For iCount_Ind = 0 To sIndNames.Length - 1 'Loop For indicator
                For iCount_Unit = 0 To sUnitNames.Length - 1    'Loop for unit
                    ' Names are passed through AppGeneral.RemoveQuotes before being wrapped in
                    ' single quotes inside the filter expression.
                    oDV.RowFilter = "Indicator_name = '" & AppGeneral.RemoveQuotes(sIndNames(iCount_Ind)) & "' and Unit_Name = '" & AppGeneral.RemoveQuotes(sUnitNames(iCount_Unit)) & "'"
                    If oDV.Count > 0 Then
                        iCount += 1
                    End If
                Next
            Next
            If iCount > 1 Then
                bFlag_MultipleInd = True
            End If
            ' i_CI numbers sheets within this table from 1, separately from iSheetNo, which counts
            ' sheets across the whole workbook.
            i_CI = 1
            For iCount_Ind = 0 To sIndNames.Length - 1   'Loop for Indicator
                For iCount_Unit = 0 To sUnitNames.Length - 1 'Loop for Unit
                    oDV.RowFilter = "Indicator_name = '" & AppGeneral.RemoveQuotes(sIndNames(iCount_Ind)) & "' and Unit_Name = '" & AppGeneral.RemoveQuotes(sUnitNames(iCount_Unit)) & "'"
                    ' Only pairs that have rows produce a sheet, so i_CI and iSheetNo advance only
                    ' for sheets actually written.
                    If oDV.Count <> 0 Then
                        sTime = ""
                        ' Starting from 0 the first sheet used is Sheet1; the value left after the
                        ' call tells the next call where to continue.
                        iSheetNo = iSheetNo + 1
                        If iSheetNo > 3 Then
                            'Add New Sheet - If iSheetNo is more than 3 because by default 3 sheets are appended in the Excel File
                            xlWorkBook.Worksheets.Add(, xlWorkBook.Worksheets(iSheetNo - 1))
                        End If
                        ' Sheets are found by the name Sheet plus the running number, so each
                        ' sheet must still carry that default name when it is fetched; renaming
                        ' happens only after the lookup.
                        oXLSheet = xlWorkBook.Worksheets("Sheet" & iSheetNo)
                        ' With more than one populated pair the sheets are named prefix-1,
                        ' prefix-2 and so on, for example Table 1-1; a single pair gets the bare
                        ' prefix.
                        If bFlag_MultipleInd = True Then
                            oXLSheet.Name = sSheet_Prefix & "-" & i_CI.ToString
                        Else
                            oXLSheet.Name = sSheet_Prefix
                        End If
                        i_CI = i_CI + 1
                        ' Heading for Various levels
                        iRow_Count = 10
                        ' Store data into sheet for 1. WorkBoot Heading   2. Sector/Class/Indicator/Unit/Time Name fields
                        With oXLSheet
                            ' Fixed layout: labels sit in column 1, rows 3 to 9, and the indicator
                            ' and unit names in column 2. The header row is row 9, and data starts
                            ' at row 11 because the row counter starts at 10 and is incremented
                            ' before each write.
                            .Cells(1, 1) = "   DevInfo Data Entry Spreadsheet"
                            ' Time.Name
                            .Cells(4, 2) = sTime
                            ' Indicator.Name
                            .Cells(5, 2) = sIndNames(iCount_Ind)
                            ' Unit.Name
                            .Cells(7, 2) = sUnitNames(iCount_Unit)
                            .Cells(3, 1) = "Sector" '--Sector
                            .Cells(4, 1) = "Class" '--Class
                            .Cells(5, 1) = "Indicator" ' Indicator
                            .Cells(7, 1) = "Unit" ' Unit
                            .Cells(9, 1) = "Time" '--Time Name
                            .Cells(9, 2) = "Area Id" ' Area id
                            .Cells(9, 3) = "Area Name" ' Area Name
                            .Cells(9, 4) = "Datavalue" ' DataValue
                            .Cells(9, 5) = "Subgroup" '--Subgroup
                            .Cells(9, 6) = "Source" ' Source
                            .Cells(9, 7) = "Footnote" ' FootNote
                            .Cells(9, 8) = "Denominator" ' Denominator
                            .Cells(7, 7) = "Decimals" '-- Decimals length
                            ' The decimal count comes from the first Decimals row of this table's
                            ' defaults. A table without such a row makes the (0) index throw,
                            ' which the Catch reports. An empty value is treated as 0 decimals.
                            sInd = moDefaultDT(iTableIndex).Select("Element='Decimals'")(0).Item("Value").ToString()
                            If sInd.Length = 0 Then
                                sInd = "0"
                            End If
                            .Cells(7, 8) = sInd
                            ' The bold range covers labels and names; column 2, rows 3 to 7, is
                            ' then set back to normal weight so only the labels stay bold.
                            .Range(.Cells(1, 1), .Cells(1, 1)).Font.Size = 14
                            .Range(.Cells(1, 1), .Cells(7, 8)).Font.Bold = True
                            .Range(.Cells(3, 2), .Cells(7, 2)).Font.Bold = False
                            .Range(.Cells(9, 1), .Cells(9, 12)).Font.Italic = True
                            ' In the createDataTable layout, position 16 is Indicator_GId and
                            ' position 15 is Unit_GId. Both are taken from the first filtered row
                            ' and placed in column 12, beside the indicator and unit rows, with
                            ' DBNull written as an empty string.
                            sDataValue = IIf(IsDBNull(oDV.Item(0).Item(sArr_Unit(16))), "", oDV.Item(0).Item(sArr_Unit(16))) ' Min
                            oXLSheet.Cells(5, 12) = sDataValue
                            sDataValue = IIf(IsDBNull(oDV.Item(0).Item(sArr_Unit(15))), "", oDV.Item(0).Item(sArr_Unit(15))) ' Max
                            oXLSheet.Cells(7, 12) = sDataValue
                        End With
                        ' actual data is being entered in the this step
                        For iRow_Count_Data As Integer = 0 To oDV.Count - 1
                            ' Copies the first nine columns of each filtered row. Positions 0 to 7
                            ' go to sheet columns 1 to 8, matching the headings above (Timeperiod
                            ' under Time, IC_Name under Source, and so on). Position 8,
                            ' Subgroup_Val_GId, goes to column 12.
                            iRow_Count = iRow_Count + 1
                            iCol_Count_Ind = iRow_Count
                            iCol_Count_Unit = 1
                            iCol_Count = 0
                            Do While iCol_Count < 9 '-- Here 9 columns are being fetched
                                sDataValue = IIf(IsDBNull(oDV.Item(iRow_Count_Data).Item(sArr_Unit(iCol_Count))), "", oDV.Item(iRow_Count_Data).Item(sArr_Unit(iCol_Count))) ' value
                                If iCol_Count = 8 Then
                                    oXLSheet.Cells(iRow_Count, 12) = sDataValue
                                Else
                                    ' Only the Data column is rounded, and only when numeric:
                                    ' 12.3456 with Decimals 2 is written as 12.35, while
                                    ' non-numeric text is written as is. CDbl and IsNumeric follow
                                    ' the thread culture, which generateDES sets to en-US around
                                    ' this call.
                                    If iCol_Count = 3 Then
                                        If IsNumeric(sDataValue) Then
                                            oXLSheet.Cells(iRow_Count, iCol_Count_Unit) = Math.Round(CDbl(sDataValue), CInt(sInd)).ToString()
                                        Else
                                            oXLSheet.Cells(iRow_Count, iCol_Count_Unit) = sDataValue.ToString()
                                        End If
                                    Else
                                        oXLSheet.Cells(iRow_Count, iCol_Count_Unit) = sDataValue
                                    End If
                                End If
                                iCol_Count_Unit = iCol_Count_Unit + 1
                                iCol_Count += 1
                            Loop
                        Next
                        With oXLSheet
                            ' Autofit is limited to the label column and to the header-plus-data
                            ' block, so widths follow the written content.
                            .Range(.Cells(1, 1), .Cells(8, 1)).Columns.AutoFit()
                            .Range(.Cells(9, 1), .Cells(iRow_Count, 12)).Columns.AutoFit()
                        End With
                        iCol_Count_Unit = 1
                    End If
                Next iCount_Unit
            Next iCount_Ind
        Catch ex As Exception
            ' An error ends the whole method, so remaining pairs of this table get no sheet, but
            ' the caller goes on with the next table.
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' Restores the normal cursor after the caller's wait cursor, whether or not the sheets
            ' were written.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Resolves a subgroup value and its GID from four dimension GIDs. Each GID is first turned
    ''' into a subgroup NID by findSubgroupNID, which gives 0 when nothing matches. The matching
    ''' subgroup is then queried with the table prefix and language code. Returns name and GID from
    ''' the first match; with no match both elements stay Nothing, which readDataValues checks
    ''' before using the result.
    ''' </summary>
    Private Function findSubgroup_VAl_GID(ByVal sSex_Gid As String, ByVal sAge_Gid As String, ByVal sLocation_Gid As String, ByVal sOthers_Gid As String) As String()
        Dim iSubgroup_Sex_Nid As Integer
        Dim iSubgroup_Age_Nid As Integer
        Dim iSubgroup_Location_Nid As Integer
        Dim iSubgroup_Others_Nid As Integer
        Dim oMatchingSubgroup_DT As DataTable
        Dim sSubgroupVals(1) As String

        iSubgroup_Sex_Nid = findSubgroupNID(AppGeneral.mElementType.SEX, sSex_Gid)
        iSubgroup_Location_Nid = findSubgroupNID(AppGeneral.mElementType.LOCATION, sLocation_Gid)
        iSubgroup_Age_Nid = findSubgroupNID(AppGeneral.mElementType.AGE, sAge_Gid)
        iSubgroup_Others_Nid = findSubgroupNID(AppGeneral.mElementType.OTHERS, sOthers_Gid)

        oMatchingSubgroup_DT = New DataTable
        oMatchingSubgroup_DT = AppGeneral.getMatchingSubgroup_VAls(AppGeneral.gsMainDatabaseFile, msTablePrefix, msLngCode, iSubgroup_Sex_Nid, iSubgroup_Location_Nid, iSubgroup_Age_Nid, iSubgroup_Others_Nid)

        If oMatchingSubgroup_DT.Rows.Count > 0 Then
            sSubgroupVals(0) = oMatchingSubgroup_DT.Rows(0).Item("Subgroup_Val").ToString
            sSubgroupVals(1) = oMatchingSubgroup_DT.Rows(0).Item("Subgroup_Val_Gid").ToString
        End If

        Return sSubgroupVals
    End Function

    ''' <summary>
    ''' Looks up records of the given element type for sGid and returns the Subgroup_Nid of the
    ''' first row, or 0 when none is found, so an absent dimension reaches the subgroup query as 0.
    ''' </summary>
    Private Function findSubgroupNID(ByVal eType As AppGeneral.mElementType, ByVal sGid As String) As Integer
        Dim oSubgroupVals_DT As New DataTable
        Dim iSubgroup_Nid As Integer = 0
        oSubgroupVals_DT = AppGeneral.getRecords(AppGeneral.gsMainDatabaseFile, msTablePrefix, msLngCode, eType, True, sGid, "%")
        If oSubgroupVals_DT.Rows.Count > 0 Then
            iSubgroup_Nid = oSubgroupVals_DT.Rows(0).Item("Subgroup_Nid")
        End If
        oSubgroupVals_DT.Dispose()
        Return iSubgroup_Nid
    End Function

    ''' <summary>
    ''' Builds the empty table that readDataValues fills and buildDesXLSFile reads. Column order is
    ''' part of the contract: buildDesXLSFile reads by position, so inserting or moving a column
    ''' shifts the indicator, unit, data and GID positions it depends on. Every column holds
    ''' strings.
    ''' </summary>
    Private Function createDataTable() As DataTable
        createDataTable = New DataTable("DataView")
        Try
            With createDataTable.Columns
                'Populated the COlumn by the predefined values
                Dim column1 As New DataColumn("Timeperiod", GetType(String))
                .Add(column1)
                Dim column2 As New DataColumn("Area_Id", GetType(String))
                .Add(column2)
                Dim column3 As New DataColumn("Area_Name", GetType(String))
                .Add(column3)
                Dim column4 As New DataColumn("Data", GetType(String))
                .Add(column4)
                Dim column5 As New DataColumn("Subgroup_val", GetType(String))
                .Add(column5)
                Dim column6 As New DataColumn("IC_Name", GetType(String))
                .Add(column6)
                ' Footnote is added by name and type rather than as a DataColumn object; it still
                ' sits at position 6 with the same String type.
                .Add("Footnote", Type.GetType("System.String"))

                Dim column8 As New DataColumn("Denominator", GetType(String))
                .Add(column8)
                Dim column9 As New DataColumn("Subgroup_Val_GId", GetType(String))
                .Add(column9)
                Dim column10 As New DataColumn("Indicator_Name", GetType(String))
                .Add(column10)
                Dim column11 As New DataColumn("Unit_Name", GetType(String))
                .Add(column11)

                Dim column12 As New DataColumn("TimePeriod_NId", GetType(String))
                .Add(column12)
                Dim column13 As New DataColumn("Area_Nid", GetType(String))
                .Add(column13)
                Dim column14 As New DataColumn("IC_Nid", GetType(String))
                .Add(column14)
                Dim column15 As New DataColumn("IUSNId", GetType(String))
                .Add(column15)
                Dim column16 As New DataColumn("Unit_GId", GetType(String))
                .Add(column16)
                Dim column17 As New DataColumn("Indicator_GId", GetType(String))
                .Add(column17)

                Dim column18 As New DataColumn("Indicator_Nid", GetType(String))
                .Add(column18)
                Dim column19 As New DataColumn("Footnote_Nid", GetType(String))
                .Add(column19)

            End With

            'Allow values of the column to accept the NULL values
            'Set the Default value to blank
            Dim i As Integer

            ' Every column accepts DBNull and defaults to an empty string, so a new row starts
            ' with "" in each field. readDataValues relies on this when it tests
            ' .ToString.Trim.Length to decide whether to apply a default.
            For i = 0 To createDataTable.Columns.Count - 1
                createDataTable.Columns(i).AllowDBNull = True
                createDataTable.Columns(i).DefaultValue = ""
            Next

        Catch ex As Exception
            ' On an error the partly built table is still returned, because the function result
            ' was assigned before the Try.
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the default database prefix and the default language code from the main database into
    ''' msTablePrefix and msLngCode, which the subgroup lookups pass on. A stored prefix abc becomes
    ''' ABC_, and a language code en becomes _en.
    ''' </summary>
    Private Sub getAndSet_Prefix_LngCode()
        Dim oCmd As Odbc.OdbcCommand
        Dim sCon As String
        Dim sSQl As String

        ' -1 is how the Access driver stores True, so the filter picks the row flagged as default.
        sSQl = "SELECT DB_Available_Databases.AvlDB_Prefix  " & _
                " FROM DB_Available_Databases Where DB_Available_Databases.AvlDB_Default=-1 "

        'Create an OdbcConnection and OdbcCommand to connect to the MS ACCESS and Get Prefix of the ACCESS Database
        sCon = String.Concat("Driver=Microsoft Access Driver (*.mdb);Dbq=", AppGeneral.gsMainDatabaseFile, ";Uid=Admin;Pwd=<password>;")
        oCmd = New Odbc.OdbcCommand(sSQl, New Odbc.OdbcConnection(sCon))

        Try
            With oCmd
                .Connection.Open()
                ' The prefix must be set before the second query, because the language table name
                ' is built from it. If no default row exists, ExecuteScalar returns Nothing and
                ' ToString throws; the error is shown and both fields keep their earlier values.
                msTablePrefix = .ExecuteScalar().ToString().ToUpper() & "_"
                sSQl = "select language_code from " & msTablePrefix & "Language where language_default=-1"
                .CommandText = sSQl
                msLngCode = "_" & .ExecuteScalar()
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' The connection is closed and the command disposed whether or not the queries
            ' succeeded.
            oCmd.Connection.Close()
            oCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the big toolbar with tooltips. Of the buttons listed, only Next Record, Print and,
    ''' when bShowInfoIcon is True, Information are enabled. The buttons are loaded after all
    ''' settings are made.
    ''' </summary>
    Private Sub loadToolBarButtons(Optional ByVal bShowInfoIcon As Boolean = True)
        Dim loDI5_ToolBar As DI5_ToolBar.DI5_ToolBar = Me.ucDI5ToolBar
        With loDI5_ToolBar
            .diprop_BigToolBar = True
            .diprop_BarType = ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Undo, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Information_button, bShowInfoIcon)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.RefreshRecord_Button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Next_Record, True)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Print_button, True)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnhelp, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnLoadAction, False)
            .diMet_LoadToolBarButtons()
        End With
        loDI5_ToolBar = Nothing
    End Sub

    ''' <summary>
    ''' Dispatches toolbar clicks by button position; positions not listed here do nothing.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' Position 5 on the SPO tab shows mapping details for the active grid cell, but only
            ' inside the data area. Header rows equal the rows of the column-mapping table, and
            ' header columns equal the columns of the row-mapping table. With 3 and 2, a cell at
            ' row 5, column 4 becomes data cell (2, 2); header cells, or no active cell, are
            ' ignored.
            Case 5
                If tabMapping.SelectedTab Is tpSPO Then
                    Dim iSelectedCol, iSelectedRow As Integer
                    If ucUGridSPO.ActiveRow Is Nothing OrElse ucUGridSPO.ActiveCell Is Nothing Then
                        Exit Select
                    End If
                    iSelectedRow = ucUGridSPO.ActiveRow.Index
                    iSelectedCol = ucUGridSPO.ActiveCell.Column.Index
                    If (iSelectedRow >= moMappedDT_Cols(msTableIndex).Rows.Count And iSelectedCol >= moMappedDT_Rows(msTableIndex).Columns.Count) Then
                        Dim iRowCount, iColCount As Integer
                        iRowCount = iSelectedRow - moMappedDT_Cols(msTableIndex).Rows.Count
                        iColCount = iSelectedCol - moMappedDT_Rows(msTableIndex).Columns.Count
                        showMappedInfo(iRowCount, iColCount)
                    End If
                End If

            ' Position 9 runs the import and position 10 the export of the mapping file.
            Case 9
                importDXS()

            Case 10
                exportToDXSFile()

        End Select
    End Sub

    ''' <summary>
    ''' Asks for a .dxc file name, then writes every mapping's table set to that file as XML.
    ''' Cancelling the dialog leaves the path empty and nothing is written.
    ''' </summary>
    Private Sub exportToDXSFile()
        'This sub routine is used to export the files to Data Exchange Spreadsheet file
        Dim sDXSFile As String = ""
        Dim i As Integer
        Dim oDS As DataSet

        With AppGeneral.saveFileDialog1
            .InitialDirectory = AppGeneral.gsSpreadsheetFldrpath
            ' The suggested name is built from the current HTML file's base name.
            .FileName = "DX App CSPRO " & IO.Path.GetFileNameWithoutExtension(AppGeneral.gsHTML_Filename) & ".dxc"
            .Filter = "DX App CSPRO File (*.dxc)|*.dxc"
            .DefaultExt = ".dxc"

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The path is rebuilt from the directory and the bare file name, so whatever
                ' extension was typed, the file always ends in .dxc.
                sDXSFile = System.IO.Path.GetDirectoryName(.FileName) & "/" & IO.Path.GetFileNameWithoutExtension(.FileName) & ".dxc"
            End If
        End With

        Me.Refresh()
        If sDXSFile.Length > 0 Then
            Cursor = Cursors.WaitCursor

            ' Any existing file is removed before writing.
            If System.IO.File.Exists(sDXSFile) Then
                System.IO.File.Delete(sDXSFile)
            End If

            oDS = New DataSet("DXS")

            ' One table set is exported per row of moDT; the row position is used as the index
            ' into the form's per-table arrays.
            For i = 0 To moDT.Rows.Count - 1
                exportTable(oDS, i)
            Next

            ' Writing with the schema keeps table names, column types and structure in the file,
            ' so reading it back gives a DataSet with the same tables. The DataSet is disposed
            ' whether or not the write succeeds.
            Try
                '-- Write the data into the DXS file
                oDS.WriteXml(sDXSFile, XmlWriteMode.WriteSchema)
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            Finally
                oDS.Dispose()
            End Try

            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub exportTable(ByRef oDS As DataSet, ByVal iTableIndex As Integer)
        'This sub routine adds copies of the tables of one mapping to the export dataset
        Dim oDT_Cols As DataTable
        ' The seven tables of one mapping are copied because a DataTable can belong to only one
        ' DataSet, which keeps the form's own tables unattached and unchanged. The copies keep
        ' their names; a duplicate name in oDS makes Add throw, the error is shown, and this
        ' mapping's remaining tables are not added.
        Dim oDT_Rows As DataTable
        Dim oMappedDT_Cols As DataTable
        Dim oMappedDT_Rows As DataTable
        Dim oMapTypeDT_Cols As DataTable
        Dim oMapTypeDT_Rows As DataTable
        Dim oDefaultDT As DataTable

        ' The wait cursor set here is reset by exportToDXSFile after the file is written.
        Cursor = Cursors.WaitCursor

        oDT_Cols = moDT_Cols(iTableIndex).Copy
        oDT_Rows = moDT_Rows(iTableIndex).Copy
        oMappedDT_Cols = moMappedDT_Cols(iTableIndex).Copy
        oMappedDT_Rows = moMappedDT_Rows(iTableIndex).Copy
        oMapTypeDT_Cols = moMapTypeDT_Cols(iTableIndex).Copy
        oMapTypeDT_Rows = moMapTypeDT_Rows(iTableIndex).Copy
        oDefaultDT = moDefaultDT(iTableIndex).Copy

        Try
            oDS.Tables.Add(oDT_Cols)
            oDS.Tables.Add(oDT_Rows)
            oDS.Tables.Add(oMappedDT_Cols)
            oDS.Tables.Add(oMappedDT_Rows)
            oDS.Tables.Add(oMapTypeDT_Cols)
            oDS.Tables.Add(oMapTypeDT_Rows)
            oDS.Tables.Add(oDefaultDT)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            oDT_Cols.Dispose()
            oDT_Rows.Dispose()
            oMappedDT_Cols.Dispose()
            oMappedDT_Rows.Dispose()
            oMapTypeDT_Cols.Dispose()
            oMapTypeDT_Rows.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Checks that the stored column-header and row-header tables for iTableIndex in oDS match the
    ''' form's current ones. Every cell is compared as trimmed text, returning False at the first
    ''' difference. Sizes follow the tables in oDS, so extra rows or columns in the current tables
    ''' are not examined.
    ''' </summary>
    Private Function isValidFileFormat_AllTable(ByRef oDS As DataSet, ByVal iTableIndex As Integer) As Boolean
        'This function is used to compare the original data with orginal dataset defined during the export

        Dim iRow, iCol As Integer

        For iRow = 0 To oDS.Tables(OrgColTblName & iTableIndex).Rows.Count - 1
            For iCol = 0 To oDS.Tables(OrgColTblName & iTableIndex).Columns.Count - 1
                If oDS.Tables(OrgColTblName & iTableIndex).Rows(iRow).Item(iCol).ToString().Trim() <> moDT_Cols(iTableIndex).Rows(iRow).Item(iCol).ToString().Trim() Then
                    Return False
                End If
            Next
        Next

        For iRow = 0 To oDS.Tables(OrgRowTblName & iTableIndex).Rows.Count - 1
            For iCol = 0 To oDS.Tables(OrgRowTblName & iTableIndex).Columns.Count - 1
                If oDS.Tables(OrgRowTblName & iTableIndex).Rows(iRow).Item(iCol).ToString().Trim() <> moDT_Rows(iTableIndex).Rows(iRow).Item(iCol).ToString().Trim() Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' Same comparison as isValidFileFormat_AllTable, but for the table selected by msTableIndex.
    ''' </summary>
    Private Function isValidFileFormat_CurrentTable(ByRef oDS As DataSet) As Boolean
        'This function is used to compare the original data with orginal dataset defined during the export

        Dim iRow, iCol As Integer

        For iRow = 0 To oDS.Tables(OrgColTblName & msTableIndex).Rows.Count - 1
            For iCol = 0 To oDS.Tables(OrgColTblName & msTableIndex).Columns.Count - 1
                If oDS.Tables(OrgColTblName & msTableIndex).Rows(iRow).Item(iCol).ToString().Trim() <> moDT_Cols(msTableIndex).Rows(iRow).Item(iCol).ToString().Trim() Then
                    Return False
                End If
            Next
        Next

        For iRow = 0 To oDS.Tables(OrgRowTblName & msTableIndex).Rows.Count - 1
            For iCol = 0 To oDS.Tables(OrgRowTblName & msTableIndex).Columns.Count - 1
                If oDS.Tables(OrgRowTblName & msTableIndex).Rows(iRow).Item(iCol).ToString().Trim() <> moDT_Rows(msTableIndex).Rows(iRow).Item(iCol).ToString().Trim() Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' Keeps the choices made in the import options form in mbDefault, mbRows and mbCols for the
    ''' import that follows.
    ''' </summary>
    Private Sub moFrmImportOptions_selected_ImportOptions(ByVal bDefault As Boolean, ByVal bRows As Boolean, ByVal bCols As Boolean) Handles moFrmImportOptions.selected_ImportOptions
        mbDefault = bDefault
        mbCols = bCols
        mbRows = bRows
    End Sub

#Region "Generates Final DES file"
    ''' <summary>
    ''' Produces the data-entry workbook. It asks for an .xls path, builds one flat table per entry
    ''' in cmbTables, and writes them all into a new workbook. It then saves the workbook, closes
    ''' Excel and opens the saved file with its associated program. Nothing happens if the dialog is
    ''' cancelled or returns an empty name.
    ''' </summary>
    Private Sub generateDES()
        ' GID is the running sheet counter passed ByRef to every buildDesXLSFile call; it starts
        ' at 0, so the first sheet written is Sheet1.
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

            Dim sHtmlName As String = System.IO.Path.GetFileNameWithoutExtension(AppGeneral.gsHTML_Filename)

            ' For an HTML file named report.htm the suggested name is Data_report.xls.
            .FileName = "Data_" & sHtmlName & ".xls"

            .Filter = "Excel files(*.xls)|*.xls"
            If .ShowDialog() = DialogResult.OK Then

                If Not .FileName = "" Then

                    Me.Refresh()
                    Me.Cursor = Cursors.WaitCursor

                    ' An existing file is deleted first, so SaveAs later writes a fresh file at
                    ' that path.
                    If File.Exists(.FileName) Then File.Delete(.FileName)
                    sPath = .FileName
                    ' tableCount holds the last index, not the count: with three tables it is 2,
                    ' and R runs from 0 to 2.
                    tableCount = cmbTables.Items.Count - 1
                    ReDim DES_DT(tableCount)

                    ' Every flat table is filled before Excel is started, so Excel is only loaded
                    ' once all mapped values have been read.
                    For R = 0 To tableCount
                        DES_DT(R) = createDataTable()

                        readDataValues(DES_DT(R), R)
                    Next

                    ' The thread culture is switched to en-US for the Excel work and restored in
                    ' the Finally below. This also makes the numeric parsing in buildDesXLSFile
                    ' expect a dot as decimal separator.
                    oCurrentThread = Thread.CurrentThread()
                    oOldCulture = oCurrentThread.CurrentCulture
                    oCurrentThread.CurrentCulture = New CultureInfo("en-US")

                    ' Reading Mapped DT and generating DES file 
                    moExcel.LoadExcel()
                    moXlApp = moExcel.ExcelApp
                    ' One workbook receives every table. Each call appends its sheets after the
                    ' previous table's, named Table 1, Table 2 and so on, with suffixes when a
                    ' table has several indicator-and-unit pairs.
                    Xlnewbook = moXlApp.Workbooks.Add()
                    For R = 0 To tableCount
                        buildDesXLSFile(DES_DT(R), sPath, Xlnewbook, "Table " & (R + 1), GID, R)
                    Next
                    Try

                        ' The chosen path is saved with exclusive access mode.
                        Xlnewbook.SaveAs(sPath, AccessMode:=Excel.XlSaveAsAccessMode.xlExclusive)
                    Finally
                        ' Every open workbook in this Excel instance, including the new one, is
                        ' saved and closed before Excel is closed and the culture restored. This
                        ' runs even when SaveAs fails.
                        Xlnewbook = Nothing
                        For Each wb As Excel.Workbook In moXlApp.Workbooks
                            wb.Save()
                            wb.Close(True)
                        Next
                        moExcel.Close()
                        oCurrentThread.CurrentCulture = oOldCulture
                    End Try
                    ' Waiting for pending finalizers lets released COM wrappers be cleaned up
                    ' before the saved file is opened.
                    System.GC.WaitForPendingFinalizers()

                    ' Now Launch the DES File
                    If File.Exists(sPath) Then

                        ' The saved workbook is opened through the shell with the program
                        ' associated with its extension, maximized; a failure to start is only
                        ' reported.
                        Dim ProcStartInfo As New ProcessStartInfo(sPath)
                        Dim prcProcess As New Process

                        Try
                            ProcStartInfo.WindowStyle = ProcessWindowStyle.Maximized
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
    ''' Fills oDES_DT with one row per data cell of the table's values. Each element's value comes
    ''' from the data row's row mapping if present, else the data column's column mapping, else the
    ''' table's defaults. Mapped values are strings holding a name and a GID joined by delimiter,
    ''' and several elements can share one mapping cell as newline-separated lines. Without
    ''' iTableIndex, msTableIndex converted with CInt is used.
    ''' </summary>
    Private Sub readDataValues(ByRef oDES_DT As DataTable, Optional ByVal iTableIndex As Integer = -1)

        Me.Cursor = Cursors.WaitCursor

        If iTableIndex = -1 Then
            iTableIndex = CInt(Me.msTableIndex)
        End If

        Dim iColsMapCount As Integer
        ' iColsMapCount is the last header level of the column mapping, which has one row per
        ' level; iRowsMapCount is the last header level of the row mapping, which has one column
        ' per level.
        iColsMapCount = moMappedDT_Cols(iTableIndex).Rows.Count - 1

        Dim iRowsMapCount As Integer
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

        ' moValueDT holds the data values. Its rows line up with the rows of moMapTypeDT_Rows, and
        ' its columns with the columns of moMapTypeDT_Cols.
        oDataTable = moValueDT(iTableIndex)

        ' Row-level values are reset for each data row, so one row's mapping never carries into
        ' the next.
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
            ' Finds the innermost row-mapping level for this data row by scanning from the last
            ' level back and stopping at the first non-empty type cell. If all are empty, the scan
            ' ends on level 0, whose split is a single empty line, so no element is set at row
            ' level.
            For iCol = iRowsMapCount To 0 Step -1
                obj = Nothing
                obj = Split(moMapTypeDT_Rows(iTableIndex).Rows(iRowCount)(iCol).ToString, ControlChars.NewLine)
                If obj.Length > 0 AndAlso obj(0).Trim.Length > 0 Then
                    iIndRowIdx = iCol
                    Exit For
                End If
            Next
            ' The mapped-values cell at the same level holds one value per type line in the same
            ' order, so the type at position Count pairs with the value at position Count. Types
            ' INDICATOR and UNIT on two lines, for example, match a value cell whose first line is
            ' the indicator and second line the unit.
            Dim sLastMapRowSelected() As String = Split(moMappedDT_Rows(iTableIndex).Rows(iRowCount)(iIndRowIdx).ToString, ControlChars.NewLine)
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


            ' Each data column produces one output row; the per-cell values are cleared first so
            ' nothing leaks from the previous column.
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
                ' Same bottom-up scan over the column mapping: the lowest header level that has a
                ' type for this column supplies the column-level elements.
                For iCol = iColsMapCount To 0 Step -1
                    objCol = Nothing
                    objCol = Split(moMapTypeDT_Cols(iTableIndex).Rows(iCol)(xlsColCount).ToString, ControlChars.NewLine)
                    If objCol.Length > 0 AndAlso objCol(0).Trim.Length > 0 Then
                        iIndRowIdx = iCol
                        Exit For
                    End If
                Next

                Dim sLastMapColSelected() As String = Split(moMappedDT_Cols(iTableIndex).Rows(iIndRowIdx)(xlsColCount).ToString, ControlChars.NewLine)
                Dim sTmpArr() As String = Nothing
                ' For each element type found at column level, the row-level value is used when
                ' present, otherwise the column-level value. The first split part is the name or
                ' value, and the second is the GID. For LOCATION and OTHERS the variables are
                ' filled the other way round: the first part goes to the GID variable, the second
                ' to the value variable.
                For Count As Integer = 0 To objCol.Length - 1
                    Select Case objCol(Count)
                        Case "INDICATOR"
                            If sRowIndName.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowIndName, delimiter)
                            End If
                            sIndName = sTmpArr(0)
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
                            sSexVal = sTmpArr(0)
                            sSexGID = sTmpArr(1)
                        Case "LOCATION"
                            If sRowLoc.Length = 0 Then
                                sTmpArr = Split(sLastMapColSelected(Count), delimiter)
                            Else
                                sTmpArr = Split(sRowLoc, delimiter)
                            End If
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
                    ' Row-level values are applied once more for every element, whether or not the
                    ' column level had that type, so a row mapping fills elements the column level
                    ' lacks and always takes precedence.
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

                    ' Elements stored as name and GID need both parts; a stored value without the
                    ' delimiter makes index 1 out of range.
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

                    ' Location keeps the order used in the column pass: the first part goes into
                    ' sLocGID and the second into sLocVal.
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
                ' When any of the sex GID, age GID, location second part or others second part is
                ' set, the subgroup is resolved from these dimensions. The result replaces a
                ' directly mapped subgroup only if a matching subgroup exists; otherwise the
                ' mapped one stays.
                If sSexGID.Length > 0 Or sAgeGroupGID.Length > 0 Or sLocVal.Length > 0 Or sRuralUrbanVal.Length > 0 Then
                    FindSubgroupVal_Gid = findSubgroup_VAl_GID(sSexGID, sAgeGroupGID, sLocVal, sRuralUrbanVal)
                End If

                If Not IsNothing(FindSubgroupVal_Gid) AndAlso FindSubgroupVal_Gid.Length > 0 AndAlso Not IsNothing(FindSubgroupVal_Gid(0)) Then
                    sSG_Name = FindSubgroupVal_Gid(0).ToString()
                    sSG_GID = FindSubgroupVal_Gid(1).ToString()
                End If


                ' The cell value becomes Data as text. Only non-empty elements are written, and
                ' the rest keep the table's empty default, so the default lookups below can fill
                ' them.
                sData = CStr(oDataTable.Rows(iRowCount)(xlsColCount))
                ' fill DES DataTable
                Dim oTimeRow As DataRow = oDES_DT.NewRow()
                oTimeRow("Data") = sData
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
                ' Missing Subgroup, Indicator, Unit, Area, Timeperiod and Source values fall back
                ' to the first row for that Element in the table's defaults; each Select must find
                ' a row or oRows(0) throws. Area puts its GId into Area_Id, while Timeperiod and
                ' Source use only Value.
                oRows = moDefaultDT(iTableIndex).Select("Element='Subgroup'")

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


                ' AcceptChanges after each add leaves every row in the Unchanged state.
                oDES_DT.Rows.Add(oTimeRow)
                oDES_DT.AcceptChanges()

                oTimeRow = Nothing

            Next ' next column of excel
        Next ' next row of excel

        oDataTable = Nothing

    End Sub
#End Region

#End Region

End Class
