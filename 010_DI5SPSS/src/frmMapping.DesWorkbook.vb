' Exports mapped data in two forms and handles the toolbar that triggers the exports.
' BuildDesXLSFile splits a data table into one Excel data-entry sheet per indicator and unit pair
' found in its rows, writing header cells and then one spreadsheet row per data row. The toolbar
' handler dispatches the Information, Import and Export buttons. Export asks for a .dxs path, and
' ExportTable copies the nine per-index tables into one DataSet, which is then written as XML with
' its schema. GetAndSet_Prefix_LngCode fills msTablePrefix and msLngCode, which the subgroup
' lookups pass on to their database queries.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.IO
Imports GaltaRio.Lib.DI_LibRTL.DIApplicationPath
Imports GaltaRio.Lib.DI_LibRTL.DILanguage
Imports System.Xml


Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
#Region "Variable declaration"
    ''' <summary>
    ''' Path opened by showLogFile; while it is Nothing or names no existing file, showLogFile does
    ''' nothing.
    ''' </summary>
    Dim msHtmlfile As String


#End Region

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The Information button only acts while tbSPO is the selected page of tab; LoadToolBarButtons
    ''' configures ucDI5ToolBar.
    ''' </summary>
    Friend WithEvents tab As GaltaRio.Lib.DI_LibRTL.RTLTabControl
    Friend WithEvents tbSPO As System.Windows.Forms.TabPage
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
#End Region


#Region "DXS Export"
    ' Description: Writes the Spreadsheet.
    '     Arguments: table to be written
    '     Returns: none
    Public Sub BuildDesXLSFile(ByRef dtb As DataTable, ByVal sfilename As String, ByRef xlWorkBook As Object, ByVal sSheetPrefix As String, ByRef iSheetNo As Integer, ByVal iTableIndex As Integer)
        Dim sDecimals As String
        ' Both arrays end up holding every column name in table order plus one empty trailing
        ' slot, because each pass fills the last element and then grows the array by one; later
        ' code reads them by position.
        Dim sColnames(0), sDBColNames(0) As String
        Dim oRowView As DataRowView
        Dim drow As DataRow
        Dim bOnlyDefault As Boolean
        Dim iActRowCount As Integer = 0

        Dim dvDes As DataView
        Dim dtbDes As DataTable = New DataTable
        Dim iRow As Integer = 1
        Dim iSheetsCreated As Integer
        Dim iCnt As Integer

        Try

            ' Works on a copy so that the sort and the row filters set below leave the caller's
            ' table and its default view unchanged.
            dtbDes = dtb.Copy
            dvDes = dtbDes.DefaultView

            With dvDes.Table

                For iCnt = 0 To .Columns.Count - 1
                    iActRowCount = iActRowCount + 1
                    sColnames(UBound(sColnames)) = dvDes.Table.Columns(iCnt).ColumnName
                    sDBColNames(UBound(sDBColNames)) = .Columns(iCnt).ColumnName
                    ReDim Preserve sColnames(UBound(sColnames) + 1)
                    ReDim Preserve sDBColNames(UBound(sDBColNames) + 1)
                Next
            End With
            ' Sorting by indicator and then unit keeps equal indicator values next to each other,
            ' which the distinct-value pass below relies on when it compares each row with the
            ' last kept value.
            dvDes.Sort = "Indicator_Name,Unit_name"

            Dim sIndicators(), sUnits() As String
            ' Collects the distinct values of column 9 and then column 10 into a %-separated
            ' string, which is split afterwards into sIndicators and sUnits; in the
            ' CreateDataTable layout those positions are Indicator_Name and Unit_Name. Example:
            ' sorted rows (A,u1), (A,u2), (B,u1) give indicators A,B and units u1,u2, with the
            ' second u1 dropped by the IndexOf test.
            For iCnt = 9 To 10
                Dim sIndicator As String = ""
                Dim sIndicColumnName As String = ""
                Dim sIUcolname As String = ""
                Dim oRowV As DataRowView
                For Each oRowV In dvDes
                    sIndicator = oRowV.Row.Item(iCnt).ToString
                    If sIUcolname <> sIndicator Then

                        If sIUcolname.Length > 0 Then
                            ' The sort is by indicator first, so the same unit can come back under
                            ' a later indicator. The IndexOf test skips any value already present
                            ' as a whole name in the list built so far.
                            If ("%" + sIndicColumnName + "%").IndexOf("%" + sIndicator + "%") = -1 Then
                                sIndicColumnName = sIndicColumnName + "%"
                            Else
                                ' Continue For moves to the next row without updating sIUcolname,
                                ' so the last kept value remains the one compared against.
                                Continue For
                            End If
                        End If
                        sIUcolname = sIndicator
                        sIndicColumnName = sIndicColumnName + sIUcolname
                    End If

                Next
                If iCnt = 9 Then
                    sIndicators = sIndicColumnName.Split("%"c)
                End If
                If iCnt = 10 Then
                    sUnits = sIndicColumnName.Split("%"c)
                End If

            Next

            ' Counts the indicator/unit combinations that have at least one row; when there is
            ' more than one, each sheet name gets a numbered suffix. Example: with rows for A/u1,
            ' A/u2 and B/u1 the count is 3, and the sheets are named prefix-1, prefix-2 and
            ' prefix-3.
            Dim iIndicCnt, iUnitCnt, iRecCount As Integer
            For iIndicCnt = 0 To sIndicators.Length - 1
                For iUnitCnt = 0 To sUnits.Length - 1
                    dvDes.RowFilter = "Indicator_name = '" + RemoveQuotes(sIndicators(iIndicCnt)) + "' and Unit_Name = '" + RemoveQuotes(sUnits(iUnitCnt)) + "'"
                    If dvDes.Count > 0 Then
                        iRecCount = iRecCount + 1
                    End If
                Next
            Next
            Dim bMultiSheetPerPair As Boolean
            If iRecCount > 1 Then
                bMultiSheetPerPair = True
            End If

            With dvDes
                Dim xlSheet As Excel.Worksheet
                Dim bAddDefault As Boolean
                Dim iExcelIndex As Integer
                Dim iPairNo As Integer = 1
                Dim sSheetName As String
                Dim dvDenominator As DataView
                ' Each non-empty combination gets its own sheet; the filter set here stays active
                ' while that sheet is written, so dvDes(index) reads only that pair's rows, in
                ' indicator/unit sort order.
                For iIndicCnt = 0 To sIndicators.Length - 1
                    For iUnitCnt = 0 To sUnits.Length - 1
                        .RowFilter = "Indicator_name = '" + RemoveQuotes(sIndicators(iIndicCnt)) + "' and Unit_Name = '" + RemoveQuotes(sUnits(iUnitCnt)) + "'"
                        If .Count = 0 Then
                        Else
                            sSheetName = ""

                            ' iSheetNo is ByRef, so numbering carries across calls; positions 1 to
                            ' 3 reuse the sheets already in the workbook at those indexes, and
                            ' from 4 on a new sheet is inserted after the previous one before it
                            ' is fetched.
                            iSheetNo = iSheetNo + 1

                            If iSheetNo > 3 Then
                                xlWorkBook.Worksheets.Add(, CType(xlWorkBook, Excel.Workbook).Worksheets(iSheetNo - 1))
                            End If
                            xlSheet = CType(xlWorkBook, Excel.Workbook).Worksheets(iSheetNo)
                            If bMultiSheetPerPair Then
                                xlSheet.Name = sSheetPrefix + "-" + CStr(iPairNo)
                            Else
                                xlSheet.Name = sSheetPrefix
                            End If
                            iPairNo = iPairNo + 1

                            ' Data rows start at row 11 because the counter is raised before each
                            ' write, which leaves row 10 empty under the row-9 headings.
                            iExcelIndex = 10
                            With xlSheet
                                .Cells(1, 1) = "   DevInfo Data Entry Spreadsheet"
                                .Cells(4, 2) = sSheetName
                                .Cells(5, 2) = sIndicators(iIndicCnt)
                                .Cells(7, 2) = sUnits(iUnitCnt)
                                .Cells(3, 1) = "Sector"
                                .Cells(4, 1) = "Class"
                                .Cells(5, 1) = "Indicator"
                                .Cells(7, 1) = "Unit"
                                .Cells(9, 1) = "Time"
                                .Cells(9, 2) = "Area Id"
                                .Cells(9, 3) = "Area Name"
                                .Cells(9, 4) = "Datavalue"
                                .Cells(9, 5) = "Subgroup"
                                .Cells(9, 6) = "Source"
                                .Cells(9, 7) = "Footnote"
                                .Cells(9, 8) = "Denominator"
                                .Cells(7, 7) = "Decimals"
                                ' The decimal count comes from the Element='Decimals' row of this
                                ' table's defaults, and an empty value means 0; if no such row
                                ' exists, the indexing throws and the outer Catch reports it, so
                                ' no further pairs are written.
                                sDecimals = mdtbDefaultDT(iTableIndex).Select("Element='Decimals'")(0).Item("Value").ToString
                                If sDecimals.Length = 0 Then
                                    sDecimals = "0"
                                End If
                                .Cells(7, 8) = sDecimals
                                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Size = 14
                                .Range(.Cells(1, 1), .Cells(7, 8)).Font.Bold = True
                                .Range(.Cells(3, 2), .Cells(7, 2)).Font.Bold = False
                                .Range(.Cells(9, 1), .Cells(9, 12)).Font.Italic = True
                                Dim sTmp As String
                                ' Column L of the indicator and unit rows receives columns 16 and
                                ' 15 of the pair's first row, which are Indicator_GId and Unit_GId
                                ' in the CreateDataTable layout; DBNull becomes an empty string.
                                sTmp = IIf(IsDBNull(dvDes(0).Item(sColnames(16))), "", dvDes(0).Item(sColnames(16).ToString))
                                xlSheet.Cells(5, 12) = sTmp
                                sTmp = IIf(IsDBNull(dvDes(0).Item(sColnames(15))), "", dvDes(0).Item(sColnames(15)))
                                xlSheet.Cells(7, 12) = sTmp

                                For iRowIndex = 0 To dvDes.Count - 1

                                    iExcelIndex = iExcelIndex + 1
                                    iActRowCount = iExcelIndex

                                    iCnt = 1
                                    Dim i As Integer = 0


                                    ' Copies row columns 0 to 7 into sheet columns A to H,
                                    ' matching the row-9 headings, and copies column 8 into column
                                    ' L.
                                    Do While i <= 8

                                        sTmp = IIf(IsDBNull(dvDes(iRowIndex).Item(sColnames(i))), "", dvDes(iRowIndex).Item(sColnames(i)))
                                        If i = 8 Then
                                            xlSheet.Cells(iExcelIndex, 12) = sTmp
                                        Else
                                            ' The data value is rounded to the configured decimals
                                            ' with Math.Round's default round-half-to-even rule,
                                            ' so 2.5 with 0 decimals gives 2 and 12.346 with 2
                                            ' decimals gives 12.35; text that CDbl cannot parse,
                                            ' including an empty value, leaves the cell blank.
                                            If i = 3 Then
                                                Try
                                                    xlSheet.Cells(iExcelIndex, iCnt) = Math.Round(CDbl(sTmp), CInt(sDecimals)).ToString

                                                Catch ex As Exception
                                                    xlSheet.Cells(iExcelIndex, iCnt) = ""
                                                End Try
                                            Else
                                                xlSheet.Cells(iExcelIndex, iCnt) = sTmp
                                            End If

                                        End If

                                        iCnt = iCnt + 1
                                        i = i + 1

                                    Loop

                                Next

                                .Range(.Cells(1, 1), .Cells(8, 1)).Columns.AutoFit()

                                .Range(.Cells(9, 1), .Cells(iExcelIndex, 12)).Columns.AutoFit()

                                iCnt = 1
                            End With
                        End If

                    Next
                Next
            End With
        Catch ex As Exception
            ' Any failure is shown to the user rather than rethrown, and the main form's cursor is
            ' reset whether or not the sheets were written.
            ShowErrorMessage(ex)
        Finally
            goFrmMain.Cursor = Cursors.Default
        End Try


    End Sub
#End Region


    ''' <summary>
    ''' Resolves the four subgroup GIds to NIds, then asks for the subgroup value that matches that
    ''' combination. Returns {Subgroup_Val, Subgroup_Val_Gid} from the first match, or a two-element
    ''' array of Nothing when nothing matches; a GId with no record contributes 0 as its NId.
    ''' </summary>
    Private Function FindSubgroupValGID(ByVal sSexGid As String, ByVal sAgeGid As String, ByVal sLocationGid As String, ByVal sOthersGid As String) As String()
        Dim mdtbSubgroup As New DataTable
        Dim iLocationNId As Integer
        Dim iAgeNId As Integer
        Dim iOthersNId As Integer
        Dim iSexNId As Integer
        Dim sSubgroup(1) As String

        iSexNId = FindSubgroupNID(geElementType.SEX, sSexGid)
        iLocationNId = FindSubgroupNID(geElementType.LOCATION, sLocationGid)
        iAgeNId = FindSubgroupNID(geElementType.AGE, sAgeGid)
        iOthersNId = FindSubgroupNID(geElementType.OTHERS, sOthersGid)
        mdtbSubgroup = GetMatchingSubgroup_VAls(gsMainDatabaseFile, msTablePrefix, msLngCode, iSexNId, iLocationNId, iAgeNId, iOthersNId)

        If mdtbSubgroup.Rows.Count > 0 Then
            sSubgroup(0) = mdtbSubgroup.Rows(0).Item("Subgroup_Val").ToString
            sSubgroup(1) = mdtbSubgroup.Rows(0).Item("Subgroup_Val_Gid").ToString
        End If

        Return sSubgroup
    End Function
    ''' <summary>
    ''' Returns the Subgroup_Nid of the first record found for the GId and element type, or 0, the
    ''' default of an Integer function, when no record is found.
    ''' </summary>
    Private Function FindSubgroupNID(ByVal eType As geElementType, ByVal sGid As String) As Integer
        Dim mdtbSubgroup As New DataTable
        mdtbSubgroup = GetRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, eType, True, sGid, "%")
        If mdtbSubgroup.Rows.Count > 0 Then
            FindSubgroupNID = CInt(mdtbSubgroup.Rows(0).Item("Subgroup_Nid"))
        End If
        mdtbSubgroup.Dispose()

    End Function
    ''' <summary>
    ''' Builds a 19-column string table. When BuildDesXLSFile is given a table in this layout, it
    ''' reads the columns by position: 0 to 7 feed sheet columns A to H, 8 goes to column L, 9 and
    ''' 10 decide the grouping into sheets, and 15 and 16 are written beside the unit and the
    ''' indicator. Reordering or inserting columns here shifts all of those reads.
    ''' </summary>
    Private Function CreateDataTable() As DataTable

        Dim dtble As New DataTable("DataView")

        Try
            With dtble.Columns
                .Add(New DataColumn("Timeperiod", GetType(System.String)))
                .Add(New DataColumn("Area_Id", GetType(System.String)))
                .Add(New DataColumn("Area_Name", GetType(System.String)))

                .Add(New DataColumn("Data", GetType(System.String)))
                .Add(New DataColumn("Subgroup_val", GetType(System.String)))
                .Add(New DataColumn("IC_Name", GetType(System.String)))
                .Add("Footnote", Type.GetType("System.String"))
                .Add(New DataColumn("Denominator", GetType(System.String)))
                .Add(New DataColumn("Subgroup_Val_GId", GetType(System.String)))
                .Add(New DataColumn("Indicator_Name", GetType(System.String)))
                .Add(New DataColumn("Unit_Name", GetType(System.String)))
                .Add(New DataColumn("TimePeriod_NId", GetType(System.String)))
                .Add(New DataColumn("Area_Nid", GetType(System.String)))
                .Add(New DataColumn("IC_Nid", GetType(System.String)))
                .Add(New DataColumn("IUSNId", GetType(System.String)))
                .Add(New DataColumn("Unit_GId", GetType(System.String)))
                .Add(New DataColumn("Indicator_GId", GetType(System.String)))
                .Add(New DataColumn("Indicator_Nid", GetType(System.String)))
                .Add(New DataColumn("Footnote_Nid", GetType(System.String)))

            End With
            Dim i As Integer
            ' Every column accepts nulls and defaults to an empty string, so a row added with only
            ' some fields set still reads as text rather than DBNull.
            For i = 0 To dtble.Columns.Count - 1
                dtble.Columns(i).AllowDBNull = True
                dtble.Columns(i).DefaultValue = ""

            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Return dtble

    End Function

#Region "Find Language code"

    ''' <summary>
    ''' Sets msTablePrefix from the default database entry and msLngCode from the application
    ''' language, falling back to the database's default language. Example: prefix abc and code en
    ''' give ABC_ and _en, and the language table queried is ABC_Language.
    ''' </summary>
    Private Sub GetAndSet_Prefix_LngCode()
        Dim bLangDefined As Boolean = False
        Dim oDODB_Command As OdbcCommand
        Dim sCommandText As String
        Dim sConString As String

        ' -1 is the Access value for True, so this query picks the row flagged as the default
        ' database.
        sCommandText = "SELECT DB_Available_Databases.AvlDB_Prefix   " & "FROM DB_Available_Databases " & "Where DB_Available_Databases.AvlDB_Default=-1 "

        sConString = "Driver=Microsoft Access Driver (*.mdb);Dbq=" & gsMainDatabaseFile & ";" & "Uid=Admin;Pwd=YOUR_DB_PASSWORD;"
        oDODB_Command = New OdbcCommand(sCommandText, New OdbcConnection(sConString))

        Try

            oDODB_Command.Connection.Open()
            msTablePrefix = oDODB_Command.ExecuteScalar.ToString.ToUpper & "_"
            If gsAppLngCode.Length > 0 Then
                Try
                    ' The ODBC driver binds the ? placeholder by position to the parameter added
                    ' next. If the code is not in the table, ExecuteScalar returns Nothing and
                    ' ToString throws, and the inner Catch turns that into the fallback below.
                    sCommandText = "select language_code from " & msTablePrefix & "Language where language_code=?"
                    oDODB_Command.CommandText = sCommandText
                    oDODB_Command.Parameters.AddWithValue("language_code", gsAppLngCode)
                    msLngCode = "_" & oDODB_Command.ExecuteScalar.ToString()
                    If msLngCode.Length > 0 Then
                        bLangDefined = True
                    End If
                Catch ex As Exception
                    bLangDefined = False
                End Try
            End If
            If Not bLangDefined Then
                ' Removes the parameter added above so the default-language query, which has no
                ' placeholder, runs without it.
                oDODB_Command.Parameters.Clear()
                sCommandText = "select language_code from " & msTablePrefix & "Language where language_default=-1"
                oDODB_Command.CommandText = sCommandText
                msLngCode = "_" & oDODB_Command.ExecuteScalar.ToString()
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' The connection is closed and the command disposed whether the lookups succeed or
            ' fail; after a failure, any field not yet reached keeps its earlier value.
            oDODB_Command.Connection.Close()
            oDODB_Command.Dispose()


        End Try
    End Sub

#End Region
#Region "Tool bar Loading "

    ''' <summary>
    ''' Sets the toolbar style and the enabled state of each button before diMet_LoadToolBarButtons
    ''' builds them; only the Information button's state depends on the argument.
    ''' </summary>
    Private Sub LoadToolBarButtons(Optional ByVal bShowInfoIcon As Boolean = True)

        With ucDI5ToolBar
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CancelChanges, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, bShowInfoIcon)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DataLinkage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.MetadataLinkage, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ViewLog, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Thesaurus, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.VariableInfo, False)

            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' Dispatches toolbar clicks by button type: Information shows mapping details for the active
    ''' SPO grid cell, Import calls ImportDXS with an empty string and False, and Export writes the
    ''' .dxs file.
    ''' </summary>
    Private Sub DI5ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer)

        Dim xcell As Integer
        Dim yCell As Integer

        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.Information_button

                Try

                    If tab.SelectedTab Is tbSPO Then
                        If IsNothing(dgSPO.ActiveRow) Then
                            Return
                        End If
                        If IsNothing(dgSPO.ActiveCell) Then
                            Return
                        End If

                        yCell = dgSPO.ActiveRow.Index
                        xcell = dgSPO.ActiveCell.Column.Index

                        ' Acts only on a cell whose row is at or past the mapped-column row count
                        ' and whose column is at or past the mapped-row column count. Example:
                        ' with 3 and 2, active row 5, column 4 becomes ShowMappedInfo(2, 2), while
                        ' a cell in the first rows or columns does nothing.
                        If yCell >= mdtbMappedCols(miTableIndex).Rows.Count And xcell >= mdtbMappedRows(miTableIndex).Columns.Count Then
                            'decreasing index because last added rows and cols do not contains xy coordinates on spo grid.
                            yCell = yCell - mdtbMappedCols(miTableIndex).Rows.Count
                            xcell = xcell - mdtbMappedRows(miTableIndex).Columns.Count
                            ShowMappedInfo(yCell, xcell)

                        End If


                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                End Try
                Me.Cursor = Cursors.Default
            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button

                ImportDXS("", False)

            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button

                ExportToDXSFile()

        End Select

    End Sub
#End Region

#Region "Export Mapping xml file"

    ''' <summary>
    ''' Asks for a target file, then writes one DataSet that holds the mapping tables of every table
    ''' index as XML together with its schema.
    ''' </summary>
    Private Sub ExportToDXSFile()
        Const SCHEMA_NAME As String = "DXS"
        Dim sFilename As String = ""
        Dim iCount As Integer
        Dim xmlDS As DataSet = New DataSet(SCHEMA_NAME)

        With goDlgsave
            .InitialDirectory = gsDXSFldr
            .FileName = Path.GetFileNameWithoutExtension(gsLastSelectedFile) & ".dxs"

            .Filter = "DX App SPSS File (*.dxs)|*.dxs"
            .DefaultExt = ".dxs"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' The chosen name always gets a .dxs extension, so a typed map.txt is saved as
                ' map.dxs in the same folder; a cancelled dialog leaves the name empty and nothing
                ' is written.
                sFilename = Path.GetDirectoryName(.FileName) & "/" & Path.GetFileNameWithoutExtension(.FileName) & ".dxs"

            End If
        End With
        Refresh()
        If sFilename.Length > 0 Then

            goFrmMain.Cursor = Cursors.WaitCursor
            Try

                ' Any existing file is deleted first; if the deletion fails, the error is shown
                ' and the export still continues.
                If File.Exists(sFilename) Then
                    File.Delete(sFilename)
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            ' Makes one ExportTable call per row of mdtbDT, starting at index 0, so mdtbDT must
            ' not have more rows than the per-table arrays that ExportTable reads have entries.
            For iCount = 0 To mdtbDT.Rows.Count - 1
                ExportTable(xmlDS, iCount)
            Next

            Try

                ' WriteSchema embeds the column types and table structure, so the file can be read
                ' back into a DataSet with the same tables; the DataSet name DXS becomes the root
                ' element of the XML.
                xmlDS.WriteXml(sFilename, XmlWriteMode.WriteSchema)

            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                xmlDS.Dispose()
            End Try


            goFrmMain.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Adds copies of the nine per-index tables to dts; copies are needed because a DataTable that
    ''' already belongs to a DataSet cannot be added to another one. The wait cursor set here is
    ''' reset by the caller after the file is written.
    ''' </summary>
    Private Sub ExportTable(ByRef dts As DataSet, ByVal iTableIndex As Integer)

        goFrmMain.Cursor = Cursors.WaitCursor
        Dim dtbCols As DataTable
        Dim dtbRows As DataTable
        Dim dtbMappedCols As DataTable
        Dim dtbMappedRows As DataTable
        Dim dtbMapTypeCols As DataTable
        Dim dtbMapTypeRows As DataTable
        Dim dtbDefaultDT As DataTable
        Dim dtbDenominator As DataTable
        Dim dtbTableCaption As DataTable

        dtbCols = mdtbCols(iTableIndex).Copy
        dtbRows = mdtbRows(iTableIndex).Copy
        dtbMappedCols = mdtbMappedCols(iTableIndex).Copy
        dtbMappedRows = mdtbMappedRows(iTableIndex).Copy

        dtbMapTypeCols = mdtbMapTypeCols(iTableIndex).Copy
        dtbMapTypeRows = mdtbMapTypeRows(iTableIndex).Copy
        dtbDefaultDT = mdtbDefaultDT(iTableIndex).Copy

        dtbDenominator = mdtbDenominator(iTableIndex).Copy
        dtbTableCaption = mdtbTableCaption(iTableIndex).Copy
        Try

            ' Copy keeps each table's TableName, and a DataSet rejects two tables with the same
            ' name, so the tables for different indexes need distinct names; otherwise the Catch
            ' reports the error and the remaining adds for that index are skipped.
            dts.Tables.Add(dtbCols)
            dts.Tables.Add(dtbRows)
            dts.Tables.Add(dtbMappedCols)
            dts.Tables.Add(dtbMappedRows)

            dts.Tables.Add(dtbMapTypeCols)
            dts.Tables.Add(dtbMapTypeRows)
            dts.Tables.Add(dtbDefaultDT)
            dts.Tables.Add(dtbDenominator)
            dts.Tables.Add(dtbTableCaption)

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            dtbCols.Dispose()
            dtbRows.Dispose()
            dtbMappedCols.Dispose()
            dtbMappedRows.Dispose()
            dtbMapTypeCols.Dispose()
            dtbMapTypeRows.Dispose()
            dtbDenominator.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Opens the HTML log with the program the shell associates with it; File.Exists returns False
    ''' for Nothing or a missing path, and in that case nothing happens.
    ''' </summary>
    Private Sub showLogFile()
        If File.Exists(msHtmlfile) Then

            Try
                Dim oStartInfo As New ProcessStartInfo(msHtmlfile)
                Dim oProcess As Process
                oStartInfo.WindowStyle = ProcessWindowStyle.Normal
                oProcess = Process.Start(oStartInfo)


            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub

#End Region
End Class
