#Region " Imports "

Imports System.IO

Imports TXTextControl

Imports Microsoft.Office.Core

Imports GaltaRio.Lib.DI_LibDAL.Connection.DIConnection
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL

Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Import
Imports GaltaRio.Lib.DI_LibBAL.Import.DataEntry_BatchImport

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.AppStyling
Imports Infragistics.Win.AppStyling.Definitions

#End Region

Partial Public Class FrmDE_DataEntry
    Inherits RTLForm

#Region " Old Code "

#Region "  XLS file format "

    ''' <summary>
    ''' Imports one or more Excel workbooks into the database through Excel automation. In each
    ''' workbook, sheets are read in order until one has an empty B5. Each sheet's indicator and
    ''' unit must match rows already in mDT_Source, or the sheet is skipped. From row 11 down, each
    ''' sheet row is one data value: its text cells are turned into database ids, a row whose area
    ''' or indicator-unit-subgroup cannot be found is skipped, and each other row is written with
    ''' SaveQuery. When all files are done, set_grid reloads the grid so the imported values appear.
    ''' </summary>
    Public Sub DE_Import_XLS(ByRef sFileName() As String)

        Dim iRowNo As Integer = 0

        Dim objExcel As clsExcel
        Dim mExcelApp As Object
        Dim wbTemp As Object
        Dim w As Integer
        Dim i As Integer

        'The rows were sorted and hence excel has data in alphabatical order.
        'To resolve above issue ,changed the code thoroughly with new code to import data directly from the Excel sheet from the row where the actual data starts.
        Dim dhIUS_Time As New Hashtable
        ' These caches map cell text to database ids, so each distinct text costs at most one
        ' lookup. The time, area, source and footnote caches last for the whole call, across all
        ' files and sheets. The subgroup and IUS caches are cleared for each sheet, because their
        ' entries depend on that sheet's indicator and unit.
        Dim dhIUS_Gids_Area As New Hashtable
        Dim dhIUS_Gids_Source As New Hashtable
        Dim dhIUS_Gids_IUS As New Hashtable
        Dim dhIUS_Gids_Footnotes As New Hashtable
        Dim dhIUS_Gids_Subgroup As New Hashtable

        Dim objCultureInfo As System.Globalization.CultureInfo
        Dim objThread As System.Threading.Thread
        Dim arrAddress As Object
        Dim rngData As Object
        Dim strGID_Ind As String
        Dim strGID_Unit As String
        Dim strInd_Name As String
        Dim strUnit_Name As String
        Dim c1 As Long
        Dim mDR_IUSPresent() As DataRow
        Dim strAddress As String
        Dim strLastCol As String
        Dim strLastRow As String
        Dim lLastRow As Long
        Dim lLastCol As Long
        Dim r As Long
        Dim sVal As Object(,)
        Dim sAppraiserName As String
        Dim strArea As String
        Dim strAreaID As String
        Dim strMeasure As String
        Dim strTimePeriod As String
        Dim strSource As String
        Dim strIUSGroup As String
        Dim strSortIndicator As String
        Dim isSubgroup As Boolean
        Dim strIUSGid As String
        Dim strSubgroupType As String
        Dim strTemp As String
        Dim strIndGid As String
        Dim sTempGid As String
        Dim strValue As String
        Dim strSQL As String
        Dim strSubjectID As String
        Dim strSourceSplit As String()
        Dim strValuFootnoteGid As String
        Dim dtTemp As DataTable

        Dim strDecimalSymbol As String

        '************************************************************************************************************
        'Excel Object gets loaded in system memory. When object is realeased, it is not actually 
        'cleared from the memory.
        'This is done so that releasing objects object can be used further for next file.
        'Another consideration is that whether to keep status of form modified or not. 
        'If strategy is to keep status same for multiple files then release object after use. 
        'For next file open will create new object to memory and eliminate any chance of access violation
        '************************************************************************************************************

        objExcel = New clsExcel(True)
        ' The thread culture is saved here and put back in Finally. objCultureInfo also supplies
        ' the user's decimal separator for data values while en-US is in force.
        objThread = System.Threading.Thread.CurrentThread
        objCultureInfo = objThread.CurrentCulture

        Try

            ' Under en-US, IsNumeric and the string conversions of Excel cell values read "." as
            ' the decimal point, whatever the user's own settings are.
            objThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            ' LoadExcel must run before ExcelApp is read on the next line.
            objExcel.LoadExcel()

            ' dispatch the excel application
            mExcelApp = objExcel.ExcelApp

            ' read through the selected template files
            For i = 0 To sFileName.Length - 1
                ' The appraiser name starts empty for each workbook. Column 8 of a row can change
                ' it.
                sAppraiserName = ""
                wbTemp = mExcelApp.Workbooks.Open(sFileName(i))

                ' Sheets are taken in order. The first sheet with an empty B5 ends the loop, so
                ' later sheets in that workbook are not read.
                For w = 1 To wbTemp.Worksheets.Count
                    If IsNothing(wbTemp.Worksheets(w).cells(5, 2).value) Then
                        Exit For
                    End If

                    With wbTemp.Worksheets(w)
                        ' The sheet is activated because the range lookups below work on
                        ' mExcelApp.ActiveSheet, not on wbTemp.Worksheets(w).
                        wbTemp.Worksheets(w).activate()

                        ' The header layout is fixed: indicator name in B5, unit name in B7,
                        ' indicator GID in L5, unit GID in L7. H7 is passed to
                        ' GetDataWDecimalValue for every numeric data value on the sheet.
                        strInd_Name = .cells(5, 2).value
                        strUnit_Name = .cells(7, 2).value
                        strGID_Ind = .cells(5, 12).value
                        strGID_Unit = .cells(7, 12).value
                        strSortIndicator = .cells(7, 8).value
                    End With

                    strInd_Name = RemoveQuotes(strInd_Name)
                    strUnit_Name = RemoveQuotes(strUnit_Name)
                    If strGID_Ind IsNot Nothing Then
                        strGID_Ind = RemoveQuotes(strGID_Ind)
                    End If
                    If strGID_Unit IsNot Nothing Then
                        strGID_Unit = RemoveQuotes(strGID_Unit)
                    End If
                    ' If either GID cell is empty, the sheet matches mDT_Source by indicator and
                    ' unit names. Otherwise it matches by GIDs first and falls back to names.
                    ' These are DataTable.Select filters built from the sheet text.
                    If strGID_Ind Is Nothing Or strGID_Unit Is Nothing Then
                        mDR_IUSPresent = mDT_Source.Select("Indicator_Name = '" & strInd_Name & "' and Unit_Name = '" & strUnit_Name & "'")
                    Else
                        mDR_IUSPresent = mDT_Source.Select("Indicator_Gid = '" & strGID_Ind & "' and Unit_Gid = '" & strGID_Unit & "'")

                        'Added check for IUS Names if GIDs are not available
                        If mDR_IUSPresent.Length = 0 Then
                            mDR_IUSPresent = mDT_Source.Select("Indicator_Name = '" & strInd_Name & "' and Unit_Name = '" & strUnit_Name & "'")
                        End If
                    End If

                    ' A match is needed only to accept the sheet. A sheet with no matching rows
                    ' goes to the Continue For below, and none of its rows are read.
                    If mDR_IUSPresent.Length > 0 Then

                        ' Column 16 of mDT_Source is Indicator_Nid, as laid out by
                        ' CreateDataTable.
                        strIUSGroup = mDR_IUSPresent(0)(16)

                        ' Searching "*" backwards by columns finds the last used cell. Its
                        ' address, such as "$F$40", splits on "$" into "", "F" and "40", so index
                        ' 1 is the column letter.
                        strAddress = mExcelApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, Searchorder:=Excel.XlSearchOrder.xlByColumns).Rows.Address
                        arrAddress = Split(strAddress, "$")
                        strLastCol = arrAddress(1)

                        ' The same search by rows finds the last used row. Index 2 of the split
                        ' address is its row number.
                        strAddress = mExcelApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, Searchorder:=Excel.XlSearchOrder.xlByRows).Rows.Address
                        arrAddress = Split(strAddress, "$")
                        strLastRow = arrAddress(2)

                        strAddress = "$" & strLastCol & "$" & strLastRow
                        mExcelApp.ActiveSheet.Range(mExcelApp.ActiveSheet.Cells(1, 1), strAddress).Select()
                        ' Data starts at row 11, below the header block. For last column F and
                        ' last row 40 the range is A11:F40.
                        rngData = mExcelApp.Range("A11", strLastCol & strLastRow)
                        ' Value gives a 1-based two-dimensional array, so sVal(r, c) is sheet row
                        ' r+10, column c. For A11:F40, lLastRow is 30 and lLastCol is 6.
                        sVal = rngData.Value

                        lLastRow = sVal.GetUpperBound(0)
                        lLastCol = sVal.GetUpperBound(1)

                        'Progressbar support
                        dhIUS_Gids_IUS.Clear()
                        dhIUS_Gids_Subgroup.Clear()
                        ' The progress bar runs from 0 to the sheet's row count and is moved at
                        ' NextRow.
                        AppGeneral.SetProgressbar(0, lLastRow)

                        'This is the row & Col loop 
                        For r = 1 To lLastRow
                            ' The column number decides what each cell means: 1 time period, 2
                            ' area, 4 data value, 5 subgroup, 6 source, 7 footnote, 8 appraiser.
                            ' Column 3 and columns past 8 are read but not used.
                            For c1 = 1 To lLastCol

                                ' Empty cells give Nothing and are skipped. The time, area, IUS
                                ' and source variables then keep their values from earlier rows,
                                ' because they are not reset after a save.
                                If CStr(sVal(r, c1)) Is Nothing Then
                                    Continue For

                                End If
                                ' strArea holds the text of whichever column is being read, not
                                ' only the area.
                                strArea = sVal(r, c1).ToString()

                                Select Case c1
                                    ' An unknown time period is inserted, and its new id is read
                                    ' with SELECT @@IDENTITY on the same connection. Either way
                                    ' the id is cached under the raw cell text.
                                    Case 1
                                        If dhIUS_Time(strArea) Is Nothing Then
                                            strSQL = AppGeneral.goDE_Queries.GetTimePeriod(RemoveQuotes(strArea), DI5_DAQuery.Queries.IDType.Name)
                                            dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)
                                            If dtTemp.Rows.Count > 0 Then
                                                strValue = dtTemp.Rows(0).Item(0)
                                            Else
                                                AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.DB_InsertUpdate_Time(DI5_DAQuery.Queries.QueryType.Insert, RemoveQuotes(strArea), ""))
                                                strValue = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                                                Call TruncateTransactionLog()
                                            End If
                                            dtTemp = Nothing
                                            dhIUS_Time.Add(strArea, strValue)
                                        End If
                                        strTimePeriod = dhIUS_Time(strArea)

                                    ' Only known areas are accepted. An area not found sends the
                                    ' row to NextRow, so SaveQuery is skipped. A miss is not
                                    ' cached, so the same unknown area is queried again on each
                                    ' row that has it.
                                    Case 2
                                        If dhIUS_Gids_Area(strArea) Is Nothing Then
                                            strSQL = AppGeneral.goDE_Queries.Get_AreaInfo_IDs("'" & RemoveQuotes(strArea) & "'", DI5_DAQuery.Queries.IDType.Name, False)
                                            dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)
                                            If dtTemp.Rows.Count > 0 Then
                                                strValue = dtTemp.Rows(0).Item(0)
                                                dtTemp.Dispose()
                                                dtTemp = Nothing
                                                dhIUS_Gids_Area.Add(strArea, strValue)
                                            Else
                                                GoTo NextRow
                                            End If
                                        End If
                                        strAreaID = dhIUS_Gids_Area(strArea)

                                    Case 3


                                    ' Numeric text goes through GetDataWDecimalValue with the H7
                                    ' value and the user's decimal separator. Non-numeric text is
                                    ' saved unchanged.
                                    Case 4
                                        strDecimalSymbol = objCultureInfo.NumberFormat.NumberDecimalSeparator
                                        strMeasure = strArea
                                        If IsNumeric(strMeasure) Then
                                            strMeasure = GetDataWDecimalValue(strMeasure, strSortIndicator, strDecimalSymbol)
                                        End If

                                    ' Column 5 text becomes a subgroup key, which is cached, and
                                    ' the key then becomes an IUS id, which is cached too.
                                    ' isSubgroup marks the case where the GID variables were
                                    ' swapped for names and must be restored.
                                    Case 5
                                        isSubgroup = False

                                        If dhIUS_Gids_Subgroup(strArea) Is Nothing Then

                                            ' A sheet with fewer than 12 columns has no column-12
                                            ' entry. The column 5 text is used with type 4, and
                                            ' the GID variables take the names for the rest of the
                                            ' sheet.
                                            If lLastCol < 12 Then
                                                strTemp = sVal(r, 5).ToString()
                                                strGID_Unit = strUnit_Name
                                                strGID_Ind = strInd_Name
                                                strSubgroupType = 4

                                            Else
                                                ' An empty column 12 on a wide sheet uses the column
                                                ' 5 text with type 4 and the names. The GIDs are
                                                ' saved in sTempGid and strIndGid first. Otherwise
                                                ' the column 12 text is the key, with type 2.
                                                If CStr(sVal(r, 12)) Is Nothing Then
                                                    'When there is no Disaggregation entry then
                                                    'using Indicator name import Indicator GId
                                                    'After this  import subgroup entry which is value here.
                                                    isSubgroup = True

                                                    strTemp = sVal(r, 5).ToString()
                                                    sTempGid = strGID_Unit
                                                    strIndGid = strGID_Ind
                                                    strGID_Unit = strUnit_Name
                                                    strGID_Ind = strInd_Name
                                                    strSubgroupType = 4
                                                Else
                                                    strTemp = sVal(r, 12).ToString()
                                                    strSubgroupType = 2
                                                End If

                                            End If
                                            strTemp = RemoveQuotes(strTemp)
                                            dhIUS_Gids_Subgroup.Add(strArea, strTemp)
                                        End If
                                        strTemp = dhIUS_Gids_Subgroup(strArea)


                                        ' The IUS id is cached per subgroup key. The lookup uses
                                        ' names when both GID variables are Nothing, and otherwise
                                        ' uses the GID variables, which may hold names at this
                                        ' point.
                                        If dhIUS_Gids_IUS(strTemp) Is Nothing Then

                                            If strGID_Ind Is Nothing And strGID_Unit Is Nothing Then
                                                strSQL = AppGeneral.goDE_Queries.Get_OnlyIUS_Names(strInd_Name, strUnit_Name, strTemp, strSubgroupType)
                                                dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)
                                                If dtTemp.Rows.Count > 0 Then
                                                    strValue = dtTemp.Rows(0).Item(0)
                                                Else
                                                    GoTo NextRow
                                                End If
                                                dtTemp = Nothing
                                            Else
                                                strSQL = AppGeneral.goDE_Queries.Get_OnlyIUS_Names(strGID_Ind, strGID_Unit, strTemp, strSubgroupType)
                                                dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)
                                                If dtTemp.Rows.Count > 0 Then
                                                    strValue = dtTemp.Rows(0).Item(0)
                                                Else
                                                    ' If the GID lookup finds nothing, a second lookup
                                                    ' tries the names with the column 5 text. If that
                                                    ' also fails, the saved GIDs are put back before the
                                                    ' row is skipped.
                                                    strSQL = AppGeneral.goDE_Queries.Get_OnlyIUS_Names(strInd_Name, strUnit_Name, RemoveQuotes(sVal(r, 5).ToString()), DI5_DAQuery.Queries.IDType.Name)
                                                    dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)

                                                    If dtTemp.Rows.Count > 0 Then
                                                        strValue = dtTemp.Rows(0).Item(0)
                                                        dtTemp = Nothing
                                                    Else
                                                        If isSubgroup = True Then
                                                            isSubgroup = False
                                                            strGID_Unit = sTempGid
                                                            strGID_Ind = strIndGid
                                                        End If
                                                        GoTo NextRow
                                                    End If


                                                End If
                                                dtTemp = Nothing
                                            End If


                                            ' Puts back the GIDs that were saved before the names
                                            ' were used, so the next subgroup lookup on this sheet
                                            ' starts from the sheet's GIDs again.
                                            If isSubgroup = True Then
                                                isSubgroup = False
                                                strGID_Unit = sTempGid
                                                strGID_Ind = strIndGid
                                            End If

                                            strValue = RemoveQuotes(strValue)

                                            dhIUS_Gids_IUS.Add(strTemp, strValue)
                                        End If
                                        strIUSGid = dhIUS_Gids_IUS(strTemp)

                                    ' The source cache key is the cleaned text, while time and
                                    ' area are cached under the raw cell text.
                                    Case 6
                                        strArea = RemoveQuotes(strArea)

                                        If dhIUS_Gids_Source(strArea) Is Nothing Then
                                            strSQL = AppGeneral.goDE_Queries.DB_SelectSource(strArea, False)
                                            dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)

                                            If dtTemp.Rows.Count > 0 Then
                                                strValue = dtTemp.Rows(0).Item(0)
                                            Else

                                                'Truncate Transaction log.
                                                Call TruncateTransactionLog()

                                                ' A missing source named with an underscore, such as
                                                ' "Survey_2005", is filed under a parent named by
                                                ' the first part, "Survey". The parent is created
                                                ' from the first two parts if it does not exist, and
                                                ' then the full name is inserted under its id.
                                                strSourceSplit = strArea.Split("_"c)
                                                If strSourceSplit.Length >= 2 Then
                                                    ' Find the Parent Subject ID.
                                                    strSQL = AppGeneral.goDE_Queries.DB_SelectSource(strSourceSplit(0), True)
                                                    dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)
                                                    If dtTemp.Rows.Count > 0 Then
                                                        strSubjectID = dtTemp.Rows(0).Item(0)
                                                    Else

                                                        AppGeneral.goDE_DB.ExecuteNonQuery(
                                                        AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert,
                                                        strSourceSplit(0),
                                                         strSourceSplit(1),
                                                         "",
                                                         GetGUID().ToUpper(),
                                                         0,
                                                         -1,
                                                      ""))

                                                        strSubjectID = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")

                                                    End If ' Parent Subjec ID

                                                    dtTemp.Dispose()
                                                    dtTemp = Nothing
                                                    AppGeneral.goDE_DB.ExecuteNonQuery(
                                                    AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert,
                                                  strSourceSplit(0),
                                                  strArea,
                                                  "",
                                                  GetGUID().ToUpper(),
                                                  strSubjectID,
                                                  -1,
                                                ""))

                                                    strValue = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")

                                                Else
                                                    ' A source name without an underscore is filed under
                                                    ' a "Global" parent on the goIMP_ConnectionTarget
                                                    ' connection. "Global" is created there if missing,
                                                    ' and the source is added as "Global_" plus the
                                                    ' name.
                                                    Call TruncateTransactionLog()

                                                    ' Check whther global is a source in this database

                                                    dtTemp = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.DB_SelectSource("Global", True)).Tables(0)

                                                    If dtTemp.Rows.Count > 0 Then
                                                        strSubjectID = dtTemp.Rows(0).Item(0)
                                                    Else
                                                        'We need not bother about HID and UHID as they are not required at this stage.

                                                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "", "", GetGUID().ToUpper(), 0, -1, ""))
                                                        strSubjectID = AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY")

                                                    End If ' Parent Subjec ID

                                                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "Global_" & strArea, "", GetGUID().ToUpper(), strSubjectID, -1, ""))

                                                    dtTemp.Dispose()
                                                    dtTemp = Nothing

                                                    strValue = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")


                                                End If
                                            End If
                                            dtTemp = Nothing

                                            dhIUS_Gids_Source.Add(strArea, strValue)
                                        End If


                                        strSource = dhIUS_Gids_Source(strArea)


                                    Case 7

                                        ' TruncateTransactionLog runs for every non-empty footnote
                                        ' cell, before any lookup.
                                        Call TruncateTransactionLog()

                                        strArea = RemoveQuotes(strArea)

                                        If dhIUS_Gids_Footnotes(strArea) Is Nothing Then
                                            ' Blank footnotes are neither looked up nor cached.
                                            ' The read at 909 then returns Nothing from the
                                            ' Hashtable, and SaveQuery receives -1.
                                            If Trim(strArea).Length <> 0 Then
                                                strSQL = AppGeneral.goDE_Queries.Get_Footnotes(strArea, DI5_DAQuery.Queries.IDType.Name)
                                                dtTemp = AppGeneral.goDE_DB.ExecuteDataset(strSQL).Tables(0)
                                                If dtTemp.Rows.Count > 0 Then
                                                    ' The footnote id is taken from result column 1, not
                                                    ' column 0 as in the other lookups.
                                                    strValue = dtTemp.Rows(0).Item(1)
                                                Else
                                                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.Insert_Footnotes(strArea, -1, False, ""))
                                                    strValue = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                                                End If
                                                dtTemp.Dispose()
                                                dtTemp = Nothing
                                                dhIUS_Gids_Footnotes.Add(strArea, strValue)
                                            End If


                                            strValuFootnoteGid = dhIUS_Gids_Footnotes(strArea)


                                        Else

                                            Try
                                                strValuFootnoteGid = dhIUS_Gids_Footnotes(strArea)
                                            Catch ex As Exception

                                            End Try

                                        End If

                                    Case 8
                                        ' A blank appraiser cell gives "". Any other text is kept
                                        ' as it is, untrimmed.
                                        sAppraiserName = IIf(strArea.Trim().Length = 0, "", strArea)


                                End Select

                            Next

                            ' Each Nothing becomes "" for SaveQuery, and a missing footnote id
                            ' becomes -1. A row reaches this line only if no lookup above jumped
                            ' to NextRow.
                            SaveQuery(IIf(strIUSGid Is Nothing, "", strIUSGid), IIf(strTimePeriod Is Nothing, "", strTimePeriod), IIf(strSource Is Nothing, "", strSource), IIf(strAreaID Is Nothing, "", strAreaID), "", "", IIf(sAppraiserName Is Nothing, "", sAppraiserName), IIf(strMeasure Is Nothing, "", RemoveQuotes(strMeasure)), IIf(strValuFootnoteGid Is Nothing, -1, strValuFootnoteGid), "")

                            ' Only the data value, appraiser and footnote are reset after each
                            ' saved row. Time, area, IUS and source carry over to the next row.
                            strMeasure = ""
                            sAppraiserName = ""
                            strValuFootnoteGid = -1

' Skipped rows also land here, so the progress bar and the row counter advance for every sheet
' row.
NextRow:
                            ' update progress from here after every row
                            AppGeneral.goStatusBar.progressBar.Value = r

                            iRowNo += 1
                            'Good way of preventing memory leaks by frequent garbage collections

                            If iRowNo = 500 Then
                                ' iRowNo is not reset between sheets or files, so GarbageCollector
                                ' runs once every 500 rows across the whole import.
                                Call GarbageCollector()
                                iRowNo = 0
                            End If

                        Next
                    Else
                        Continue For
                    End If

                    rngData = Nothing
                Next

            Next

            ' set_grid reloads the grid from the database once, after every file is processed.
            set_grid("")

            ' Exit Sub still runs the Finally block, which closes Excel and puts back the culture.
            Exit Sub

        Catch ex As Exception
            ' An exception stops the whole import, including any files not yet read.
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goStatusBar.progressBar.Visible = False
            Me.Cursor = Cursors.Default

            ' The workbook is closed and Excel quit on both success and error, before
            ' objExcel.Close.
            wbTemp.close()
            mExcelApp.Quit()

            'Release mem.
            wbTemp = Nothing
            mExcelApp = Nothing

            'Object will not get cleared from memory but will make it available for re-use
            objExcel.Close()

            ' The user's culture is put back last, after the Excel clean-up.
            objThread.CurrentCulture = objCultureInfo

        End Try

    End Sub

#End Region

#End Region

End Class
