' Reads spreadsheet workbooks through Excel automation, collects their distinct series and area
' entries into in-memory tables, lets the user map each entry to a database indicator combination
' or area, and then writes the sheet values, time periods, source and footnotes into the database.
' All state lives in shared fields: an unmapped and a mapped DataTable for series and for areas,
' lookup DataViews over database rows, and time period and footnote tables rebuilt per workbook.
' The expected order is GetIUSAndAreaFrmDatabase and Import_XLS (which calls CreateTempTables),
' then mapping through the update and reinsert methods, AutoUpdateUnmatchedArea or
' CheckAndCreateWDIFile, and finally UpdateDatabase. UpdateDatabase resolves database NIDs for
' every mapping and the source before it writes any values. The mapped tables are saved to and
' restored from an XML DataSet file, so a later run can reapply earlier matches.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports DI5_MessageBox.frmMessage
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports Excel
Partial Public Class clsMapping

    ''' <summary>
    ''' Column names shared by the temporary and mapped tables. The same strings appear inside
    ''' Select and RowFilter expressions, so changing one changes both the schema and every filter
    ''' that refers to it.
    ''' </summary>
    Private Shared COL_SERIES_NAME As String = "SeriesName"
    Private Shared COL_SERIES_ID As String = "SeriesID"
    Private Shared COL_SERIES_CODE As String = "SeriesCode"
    Private Shared COL_MAPPED_SERIES_ID As String = "MappedSeriesID"
    Private Shared COL_IUSNID As String = "IUSNID"
    Private Shared COL_IND_GID As String = "Indicator_GID"
    Private Shared COL_UNIT_GID As String = "Unit_GID"
    Private Shared COL_SUBGROUP_GID As String = "Subgroup_Val_GID"
    Private Shared COL_AREA_NAME_ID As String = "Area_Name_ID"
    Private Shared COL_AREA_NAME As String = "Area_Name"
    Private Shared COL_AREA_ID As String = "Area_ID"
    Private Shared COL_AREA_GID As String = "Area_GID"
    Private Shared COL_XLS_AREA_NAME As String = "XLS_Area_Name"
    Private Shared COL_XLS_AREA_ID As String = "XLS_Area_ID"
    Private Shared COL_AREA_NID As String = "Area_NID"
    Private Shared COL_DATA_NID As String = "Data_NID"
    Private Shared COL_FOOTNOTE_NID As String = "Footnote_NID"
    Private Shared COL_FOOTNOTE As String = "Footnote"
    Private Shared COL_PERIOD As String = "Period"
    Private Shared COL_TIMEPERIOD_NID As String = "TIMEPeriod_NID"


    ''' <summary>
    ''' TBL_SERIES names both series tables and TBL_AREA both area tables. The WDI_ names label the
    ''' two tables inside the saved XML DataSet and must match between CreateWDIXMLFile and
    ''' LoadWDITbls.
    ''' </summary>
    Private Shared TBL_SERIES As String = "Temp_Series"
    Private Shared TBL_AREA As String = "Area"
    Private Shared DATASET_WDI As String = "WDI"
    Private Shared WDI_TBL_SERIES As String = "WDI_Series"
    Private Shared WDI_TBL_AREA As String = "WDI_Area"
    ''' <summary>
    ''' Mapping tables as read from or written to the XML mapping file. They are kept apart from the
    ''' working mapped tables so a saved mapping can be applied to new unmapped rows or merged with
    ''' new mappings.
    ''' </summary>
    Private Shared mdtbWDIMappedSeries As DataTable
    Private Shared mdtbWDIMappedArea As DataTable
    ''' <summary>
    ''' Source text taken from a "Source:" line in the first sheet column. Import_XLS and
    ''' GetSourceFrmExcel reset it, and UpdateSourceInDatabase turns it into a classification NID.
    ''' </summary>
    Public Shared WDI_Source As String = ""
    ''' <summary>
    ''' Database NID returned by UpdateSourceInDatabase at the start of UpdateDatabase. SaveMainData
    ''' attaches it to every value it stores, so it must be set before any sheet is read.
    ''' </summary>
    Private Shared Source_Nid As String = ""


    ''' <summary>
    ''' mdtbSeries and mdtbArea hold entries still waiting for a mapping and back the combo boxes.
    ''' mdtbMappedSeries and mdtbMappedArea hold mapped entries. Mapping moves a row from the first
    ''' kind to the second, and the reinsert methods move it back.
    ''' </summary>
    Private Shared mdtbSeries As DataTable
    Private Shared mdtbMappedSeries As DataTable
    Private Shared mdtbArea As DataTable
    Private Shared mdtbMappedArea As DataTable
    Private Shared mdtbWDI As DataTable


    ''' <summary>
    ''' Database lookups loaded by GetIUSAndAreaFrmDatabase. Many methods reassign RowFilter to test
    ''' one key, then reset it to an empty string, so anything bound to these views sees the filter
    ''' change while a lookup runs.
    ''' </summary>
    Public Shared mdvAvailIUS As DataView
    Public Shared mdvAvailArea As DataView
    ''' <summary>
    ''' mdtbExcelFootnote gets one row for each data value newly inserted from the current workbook,
    ''' so notes from the second sheet can be matched to it. mdtbTimeperiod maps header period text
    ''' to its TimePeriod NID.
    ''' </summary>
    Private Shared mdtbExcelFootnote As DataTable
    Private Shared mdtbTimeperiod As DataTable
    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Rebuilds the four working tables only when the global file or database change flag is set.
    ''' Otherwise the existing tables, and any mappings already made, are kept and new sheet rows
    ''' are added to them.
    ''' </summary>
    Public Shared Sub CreateTempTables()
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        If CheckFileOrDBChanged() Then
            ClearTables()
            CreateTempSeriesTable()
            CreateMappedSeriesTable()
            CreateAreaTable()
            CreateMappedAreaTable()
        End If
        AppGeneral.goFrmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Disposes each working table and sets it to Nothing. Callers must create the tables again
    ''' before any Select or binding.
    ''' </summary>
    Private Shared Sub ClearTables()
        If Not IsNothing(mdtbSeries) Then
            mdtbSeries.Dispose()
            mdtbSeries = Nothing
        End If
        If Not IsNothing(mdtbMappedSeries) Then
            mdtbMappedSeries.Dispose()
            mdtbMappedSeries = Nothing
        End If
        If Not IsNothing(mdtbArea) Then
            mdtbArea.Dispose()
            mdtbArea = Nothing
        End If
        If Not IsNothing(mdtbMappedArea) Then
            mdtbMappedArea.Dispose()
            mdtbMappedArea = Nothing
        End If
        If Not IsNothing(mdtbWDI) Then
            mdtbWDI.Dispose()
            mdtbWDI = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Drops the tables loaded from or saved to the mapping file, so the next import or update
    ''' reloads them from disk.
    ''' </summary>
    Private Shared Sub ClearWDIMappedTbls()
        If Not IsNothing(mdtbWDIMappedSeries) Then
            mdtbWDIMappedSeries.Dispose()
            mdtbWDIMappedSeries = Nothing
        End If
        If Not IsNothing(mdtbWDIMappedArea) Then
            mdtbWDIMappedArea.Dispose()
            mdtbWDIMappedArea = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Unmapped area table. Area_Name_ID holds the "id - name" text that GetDistinctArea builds; it
    ''' serves as both the display and value of the area combo and as the key in
    ''' updateMappedAreaInfo.
    ''' </summary>
    Private Shared Sub CreateAreaTable()
        mdtbArea = New DataTable(TBL_AREA)
        With mdtbArea
            .Columns.Add(COL_XLS_AREA_ID)
            .Columns.Add(COL_XLS_AREA_NAME)
            .Columns.Add(COL_AREA_NAME_ID)
        End With
    End Sub

    ''' <summary>
    ''' Column order matters: ImportWDIAreaMapping and UpdateWDI_AreaInfo copy items by ordinal 0 to
    ''' 4, so Area_NID at ordinal 5 is never copied from the file. UpdateAreaNidInMappedAreaTbl
    ''' fills it later.
    ''' </summary>
    Private Shared Sub CreateMappedAreaTable()
        mdtbMappedArea = New DataTable(TBL_AREA)
        mdtbMappedArea.Columns.Add(COL_AREA_NAME)
        mdtbMappedArea.Columns.Add(COL_AREA_ID)
        mdtbMappedArea.Columns.Add(COL_AREA_GID)
        mdtbMappedArea.Columns.Add(COL_XLS_AREA_NAME)
        mdtbMappedArea.Columns.Add(COL_XLS_AREA_ID)
        mdtbMappedArea.Columns.Add(COL_AREA_NID)
    End Sub

    ''' <summary>
    ''' Returns True when either flag is set. Otherwise the function ends without a Return and
    ''' yields the Boolean default, False.
    ''' </summary>
    Private Shared Function CheckFileOrDBChanged() As Boolean
        If AppGeneral.gbFileChanged Or AppGeneral.gbMainDBChanged = True Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' SeriesID auto-numbers from 1. It gives each unmapped row the id used as the combo
    ''' ValueMember and by updateMappedSeriesInfo and DeleteFrmTempSeries. Sorting the default view
    ''' by name orders the bound combo alphabetically.
    ''' </summary>
    Private Shared Sub CreateTempSeriesTable()
        mdtbSeries = New DataTable(TBL_SERIES)
        With mdtbSeries
            .Columns.Add(COL_SERIES_ID)
            .Columns(COL_SERIES_ID).AutoIncrement = True
            .Columns(COL_SERIES_ID).AutoIncrementSeed = 1
            .Columns.Add(COL_SERIES_CODE)
            .Columns.Add(COL_SERIES_NAME)
            .DefaultView.Sort = COL_SERIES_NAME
        End With
    End Sub


    ''' <summary>
    ''' MappedSeriesID auto-numbers each mapped row and is returned by updateMappedSeriesInfo. The
    ''' saved-file import copies ordinals 1 to 6 and the saved-file update copies 0 to 6, so this
    ''' column order must stay fixed.
    ''' </summary>
    Private Shared Sub CreateMappedSeriesTable()
        mdtbMappedSeries = New DataTable(TBL_SERIES)
        With mdtbMappedSeries
            .Columns.Add(COL_MAPPED_SERIES_ID)
            .Columns(COL_MAPPED_SERIES_ID).AutoIncrement = True
            .Columns(COL_MAPPED_SERIES_ID).AutoIncrementSeed = 1
            .Columns.Add(COL_SERIES_CODE)
            .Columns.Add(COL_SERIES_NAME)
            .Columns.Add(COL_IUSNID)
            .Columns.Add(COL_IND_GID)
            .Columns.Add(COL_UNIT_GID)
            .Columns.Add(COL_SUBGROUP_GID)

        End With
    End Sub


    ''' <summary>
    ''' Reloads the database lookups used by every mapping and NID resolution step. It must run
    ''' before Import_XLS is followed by any mapping, because those steps filter mdvAvailIUS and
    ''' mdvAvailArea without checking them for Nothing.
    ''' </summary>
    Public Shared Sub GetIUSAndAreaFrmDatabase()

        Try

            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            If Not IsNothing(mdvAvailIUS) Then
                mdvAvailIUS.Dispose()
                mdvAvailIUS = Nothing
            End If
            ' Empty filter arguments with the Light option ask for the full list of indicator,
            ' unit and subgroup rows that carry the GID and IUSNID columns filtered below.
            mdvAvailIUS = AppGeneral.goDE_DB.ExtractDataView(AppGeneral.goDE_Queries.Get_IUSInfo_Ids("", DI5_DAQuery.Queries.LightHeavy.Light, "", ""))

            If Not IsNothing(mdvAvailArea) Then
                mdvAvailArea.Dispose()
                mdvAvailArea = Nothing
            End If
            mdvAvailArea = AppGeneral.goDE_DB.ExtractDataView(AppGeneral.goDE_Queries.GetAllArea)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Recreated for each workbook in UpdateDatabase, so footnote rows only ever refer to data
    ''' inserted from the workbook being read.
    ''' </summary>
    Public Shared Sub CreateFootnote()
        If Not IsNothing(mdtbExcelFootnote) Then
            mdtbExcelFootnote.Dispose()
            mdtbExcelFootnote = Nothing
        End If
        mdtbExcelFootnote = New DataTable
        With mdtbExcelFootnote.Columns
            .Add(COL_DATA_NID)
            .Add(COL_AREA_NID)
            .Add(COL_XLS_AREA_ID)
            .Add(COL_SERIES_CODE)
            .Add(COL_IUSNID)
            .Add(COL_PERIOD)
            .Add(COL_TIMEPERIOD_NID)
            .Add(COL_FOOTNOTE)
            .Add(COL_FOOTNOTE_NID)
        End With
    End Sub

    ''' <summary>
    ''' Recreated each time UpdateTimePeriodInDatabase reads a header row, so period lookups always
    ''' reflect the current workbook.
    ''' </summary>
    Public Shared Sub CreateTimeperiod()
        If Not IsNothing(mdtbTimeperiod) Then
            mdtbTimeperiod.Dispose()
            mdtbTimeperiod = Nothing
        End If
        mdtbTimeperiod = New DataTable
        mdtbTimeperiod.Columns.Add(COL_PERIOD)
        mdtbTimeperiod.Columns.Add(COL_TIMEPERIOD_NID)
    End Sub


    ''' <summary>
    ''' Opens each listed workbook in one new Excel instance and reads its first sheet. Column A and
    ''' B give series codes and names, C and D give area ids and names, and column A also gives the
    ''' source line. Everything lands in the unmapped tables and WDI_Source, and nothing is written
    ''' to the database here.
    ''' </summary>
    Public Shared Sub Import_XLS()

        CreateTempTables()
        WDI_Source = ""
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor

        Dim arrFolder() As String
        Dim arrLastRowCol() As String
        Dim iCount As Integer = 0
        Dim iLastCol As Long
        Dim oCell As Object
        Dim objCultureInfo As System.Globalization.CultureInfo

        Dim sFileName As String = ""
        Dim iLastRow As Long = 0
        Dim iColumn As Long = 0
        Dim iLastColXL As Long = 0

        Dim sLastRow As String
        Dim slastCol As String
        Dim sLastCell As String

        Dim sNumberSeparator As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim sThousandSeparator As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator

        Dim oThread As Thread = Thread.CurrentThread
        objCultureInfo = oThread.CurrentCulture
        Try
            ' The thread culture is forced to en-US for the whole Excel session. The outer Finally
            ' restores the caller's culture whether or not reading fails.
            oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            Dim objExcel As Object
            Dim objWorkbooks As Object
            Dim objExcelSheet As Object
            Try
                objExcel = CreateObject("Excel.Application")
                objWorkbooks = objExcel.workbooks
                ' gsWDIFiles holds file names joined by "{[~]}". Each name is joined to
                ' gsWDIFldrPath with "/" before Excel opens it.
                arrFolder = Split(gsWDIFiles, "{[~]}")
                For iCount = 0 To arrFolder.Length - 1
                    sFileName = AppGeneral.gsWDIFldrPath & "/" & arrFolder(iCount)
                    objWorkbooks = objExcel.Workbooks.Open(sFileName)
                    objExcelSheet = objWorkbooks.Worksheets(1)
                    objWorkbooks.Worksheets(1).activate()
                    ' A backward Find for "*" in column order returns the last used cell by
                    ' column. Its address, such as "$K$3", splits on "$" into "", "K" and "3", so
                    ' index 1 is the column letter. On an empty sheet Find returns Nothing, and
                    ' the exception leaves the whole file loop through the Catch below.
                    sLastCell = objExcel.ActiveSheet.Cells.Find(What:="*", SearchDirection:=XlSearchDirection.xlPrevious, Searchorder:=XlSearchOrder.xlByColumns).Rows.Address
                    arrLastRowCol = Split(sLastCell, "$")
                    slastCol = arrLastRowCol(1)
                    ' The same search in row order finds the last used row; index 2 of the split
                    ' address is its number. For "$A$250" with last column K, the sheet is treated
                    ' as A1 to $K$250.
                    sLastCell = objExcel.ActiveSheet.Cells.Find(What:="*", SearchDirection:=XlSearchDirection.xlPrevious, Searchorder:=XlSearchOrder.xlByRows).Rows.Address
                    arrLastRowCol = Split(sLastCell, "$")
                    sLastRow = arrLastRowCol(2)

                    sLastCell = "$" & slastCol & "$" & sLastRow
                    ' The series pass and the area pass each advance the bar by up to one step per
                    ' row. The maximum is twice the last row plus a margin; for example, 250 rows
                    ' give a maximum of 520.
                    AppGeneral.SetProgressbar(0, CInt((CDbl(sLastRow) * 2) + 20))

                    ' The source is read per file, and GetSourceFrmExcel clears WDI_Source first,
                    ' so after the loop only the last file's source line remains.
                    ReadSeriesNameFrmExcel(objExcel, objWorkbooks, objExcelSheet, sLastRow)
                    ReadAreaNameFrmExcel(objExcel, objWorkbooks, objExcelSheet, sLastRow)
                    GetSourceFrmExcel(objExcel, objWorkbooks, objExcelSheet, sLastRow)
                Next iCount
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                ' Quitting Excel in Finally ends the automation instance even when a workbook
                ' fails to read.
                objExcel.Quit()

                objExcelSheet = Nothing
                objWorkbooks = Nothing
                objExcel = Nothing
            End Try
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
            oThread.CurrentCulture = objCultureInfo
        End Try

    End Sub

    ''' <summary>
    ''' Resolves NIDs for every mapped series, the source and every mapped area, then reopens each
    ''' workbook. For each one it stores time periods and values from sheet 1 and matches notes from
    ''' sheet 2. Each workbook is closed without saving.
    ''' </summary>
    Public Shared Sub UpdateDatabase()
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Dim arrFolder() As String
        Dim arrLastRowCol() As String
        Dim iCount As Integer = 0
        Dim iLastCol As Long
        Dim oCell As Object
        Dim objCultureInfo As System.Globalization.CultureInfo

        Dim sFileName As String = ""
        Dim iLastRow As Long = 0
        Dim iColumn As Long = 0
        Dim iLastColXL As Long = 0

        Dim sLastRow As String
        Dim slastCol As String
        Dim sLastCell As String
        Dim sNumberSeparator As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim sThousandSeparator As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator

        Dim oThread As Thread = Thread.CurrentThread
        objCultureInfo = oThread.CurrentCulture
        Try
            oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            Dim objExcel As Object
            Dim objWorkbooks As Object
            Dim objExcelSheet As Object
            Try
                ' These three calls must come before the file loop: SaveMainData reads IUSNID and
                ' Area_NID from the mapped tables and uses Source_Nid for every row.
                UpdateIUSNidInMappedSeriesTbl()
                Source_Nid = UpdateSourceInDatabase()
                UpdateAreaNidInMappedAreaTbl()
                objExcel = CreateObject("Excel.Application")
                objWorkbooks = objExcel.workbooks
                arrFolder = Split(gsWDIFiles, "{[~]}")
                For iCount = 0 To arrFolder.Length - 1
                    sFileName = AppGeneral.gsWDIFldrPath & "/" & arrFolder(iCount)
                    objWorkbooks = objExcel.Workbooks.Open(sFileName)
                    ' A fresh footnote table per workbook means ReadNotesSheet only matches notes
                    ' against values inserted from this same file.
                    CreateFootnote()
                    ReadDataSheet(objExcel, objExcelSheet, objWorkbooks)
                    ReadNotesSheet(objExcel, objExcelSheet, objWorkbooks)
                    Try
                        ' Close(False) discards any changes Excel made while reading. Errors while
                        ' closing are ignored so the next file is still processed.
                        objWorkbooks.Saved = False
                        CType(objWorkbooks, Excel.Workbook).Close(False)
                    Catch ex As Exception

                    End Try

                Next iCount
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                objExcel.Quit()

                objExcelSheet = Nothing
                objWorkbooks = Nothing
                objExcel = Nothing
            End Try
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
            oThread.CurrentCulture = objCultureInfo
        End Try

    End Sub

    ''' <summary>
    ''' Activates sheet 1 and finds its last used column letter and row as Import_XLS does. It reads
    ''' the header periods before the values, because ReadDataFrmExcel looks up each column's period
    ''' in mdtbTimeperiod. oExlSheet is ByRef, so the caller's variable ends up pointing at this
    ''' sheet.
    ''' </summary>
    Private Shared Sub ReadDataSheet(ByRef xlApp As Object, ByRef oExlSheet As Object, ByRef xlWorkbook As Object)
        Dim arrLastRowCol() As String
        Dim srow As String
        Dim sCol As String
        Dim sLastCell As String


        Try
            oExlSheet = xlWorkbook.Worksheets(1)
            xlWorkbook.Worksheets(1).activate()
            sLastCell = xlApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=XlSearchDirection.xlPrevious, Searchorder:=XlSearchOrder.xlByColumns).Rows.Address
            arrLastRowCol = Split(sLastCell, "$")
            sCol = arrLastRowCol(1)
            sLastCell = xlApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=XlSearchDirection.xlPrevious, Searchorder:=XlSearchOrder.xlByRows).Rows.Address
            arrLastRowCol = Split(sLastCell, "$")
            srow = arrLastRowCol(2)

            sLastCell = "$" & sCol & "$" & srow


            ReadTimePeriodFrmExcel(xlApp, xlWorkbook, oExlSheet, sCol)
            ReadDataFrmExcel(xlApp, xlWorkbook, oExlSheet, srow, sCol)

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Reads the second sheet the same way. When its last used row is "1" the sheet holds at most a
    ''' header, so footnote reading is skipped.
    ''' </summary>
    Private Shared Sub ReadNotesSheet(ByRef xlApp As Object, ByRef oExlSheet As Object, ByRef xlWorkbook As Object)
        Dim arrLastRowCol() As String
        Dim srow As String
        Dim sCol As String
        Dim sLastCell As String


        Try
            oExlSheet = xlWorkbook.Worksheets(2)
            xlWorkbook.Worksheets(2).activate()
            sLastCell = xlApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=XlSearchDirection.xlPrevious, Searchorder:=XlSearchOrder.xlByColumns).Rows.Address
            arrLastRowCol = Split(sLastCell, "$")
            sCol = arrLastRowCol(1)
            sLastCell = xlApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=XlSearchDirection.xlPrevious, Searchorder:=XlSearchOrder.xlByRows).Rows.Address
            arrLastRowCol = Split(sLastCell, "$")
            srow = arrLastRowCol(2)

            sLastCell = "$" & sCol & "$" & srow

            If srow <> "1" Then
                ReadFootnotesFrmExcel(xlApp, xlWorkbook, oExlSheet, srow, sCol)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches one note to footnote rows by building a filter from the area id, series code and
    ''' period it is given. A blank key leaves that dimension unfiltered. A non-blank key that does
    ''' not resolve to an NID drops the note, so it is never spread too widely. For example, area
    ''' "ABC" with Area_NID 12, series "S1" with IUSNID 345 and period "2000" with NID 7 give
    ''' "Area_NID='12'  and IUSNID='345'  and TIMEPeriod_NID='7' ".
    ''' </summary>
    Private Shared Sub UpdateFootnotesInTempTbl(ByVal sSeriesCode As String, ByVal sxlsAreaID As String, ByVal sTimeperiod As String, ByVal sFootnote As String)
        Dim sArea_Nid As String = ""
        Dim sIUSNID As String = ""
        Dim sTimeperiod_nid As String = ""
        Dim sFilter As String = ""
        Dim dr As DataRow
        Try


            ' The area is matched on the sheet area id alone, with quotes removed, and the first
            ' mapped row supplies Area_NID.
            If mdtbMappedArea.Select(COL_XLS_AREA_ID & " ='" & AppGeneral.RemoveQuotes(sxlsAreaID) & "' ").Length > 0 Then
                sArea_Nid = mdtbMappedArea.Select(COL_XLS_AREA_ID & " ='" & AppGeneral.RemoveQuotes(sxlsAreaID) & "' ")(0).Item(COL_AREA_NID)
                sFilter = COL_AREA_NID & "='" & sArea_Nid & "' "
            End If
            If sxlsAreaID.Length > 0 And sArea_Nid.Length = 0 Then
                Exit Sub
            End If
            ' The series is looked up by code in the mapped table; the first match supplies
            ' IUSNID. The " and " joiner is added only when an earlier part is already in the
            ' filter.
            If mdtbMappedSeries.Select(COL_SERIES_CODE & " ='" & sSeriesCode & "'").Length > 0 Then
                sIUSNID = mdtbMappedSeries.Select(COL_SERIES_CODE & " ='" & sSeriesCode & "'")(0).Item(COL_IUSNID)
                If sArea_Nid.Length > 0 Then
                    sFilter &= " and "
                End If
                sFilter &= COL_IUSNID & "='" & sIUSNID & "' "
            End If
            If sSeriesCode.Length > 0 And sIUSNID.Length = 0 Then
                Exit Sub
            End If

            If mdtbTimeperiod.Select(COL_PERIOD & " ='" & AppGeneral.RemoveQuotes(sTimeperiod) & "'").Length > 0 Then
                sTimeperiod_nid = mdtbTimeperiod.Select(COL_PERIOD & " ='" & AppGeneral.RemoveQuotes(sTimeperiod) & "'")(0).Item(COL_TIMEPERIOD_NID)
                If sIUSNID.Length > 0 Or sArea_Nid.Length > 0 Then
                    sFilter &= " and "
                End If
                sFilter &= COL_TIMEPERIOD_NID & "='" & sTimeperiod_nid & "' "
            End If
            If sTimeperiod.Length > 0 And sTimeperiod_nid.Length = 0 Then
                Exit Sub
            End If

            ' A note with no area, series or period gives an empty filter. Returning here keeps it
            ' off every row.
            If sFilter.Length = 0 Then
                Exit Sub
            End If

            For Each dr In mdtbExcelFootnote.Select(sFilter)
                Try

                    If dr.Item(COL_FOOTNOTE).ToString.Length > 0 Then
                        ' A second note for the same data row is appended directly to the first
                        ' with no separator in between.
                        dr.Item(COL_FOOTNOTE) &= sFootnote
                    Else
                        dr.Item(COL_FOOTNOTE) = sFootnote
                    End If
                    mdtbExcelFootnote.AcceptChanges()
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try


            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    Private Shared Sub UpdateFootnotesInDatabase()
        Dim sFootnote As String = ""
        Dim sFootnote_Nid As String = ""
        Dim iCount As Integer = 1
        Dim dt As DataTable
        Dim sLanguageInfo As String
        Dim arrLanguage() As String
        Dim sPreviousFootnote As String
        Dim dr As DataRow
        Dim iCounter As Integer
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            AppGeneral.SetProgressbar(0, mdtbExcelFootnote.Rows.Count + 1)
            sLanguageInfo = LanguageTblInformationForImport()
            If sLanguageInfo <> "" Then
                arrLanguage = Split(sLanguageInfo, "[{~~}]")
            End If
            ' The loop walks Rows in insertion order, which this view sort does not change.
            ' sPreviousFootnote only saves a lookup when rows with equal text are adjacent.
            mdtbExcelFootnote.DefaultView.Sort = COL_FOOTNOTE
            sPreviousFootnote = ""
            For Each dr In mdtbExcelFootnote.Rows
                sFootnote = AppGeneral.RemoveQuotes(dr.Item(COL_FOOTNOTE))
                If sFootnote.Length = 0 Then
                    sFootnote_Nid = ""
                    sPreviousFootnote = ""
                ElseIf sPreviousFootnote <> sFootnote Then
                    sFootnote_Nid = ""
                    sPreviousFootnote = sFootnote
                    dt = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.Get_Footnotes(sFootnote, DI5_DAQuery.Queries.IDType.Name)).Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' The second column of the first matching footnote is taken as its NID.
                        sFootnote_Nid = dt.Rows(0).Item(1)
                    Else
                        For iCounter = 0 To arrLanguage.Length - 1
                            If arrLanguage(iCounter).ToLower = "en" Then
                                AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.Insert_Footnotes(AppGeneral.RemoveQuotes(sFootnote), -1, False, "_" & arrLanguage(iCounter)))
                            Else
                                AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.Insert_Footnotes("#" & AppGeneral.RemoveQuotes(sFootnote), -1, False, "_" & arrLanguage(iCounter)))
                            End If
                        Next
                        sFootnote_Nid = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    dt.Dispose()
                    dt = Nothing
                End If
                ' Rows whose note stayed empty get no NID and leave the data row unchanged.
                If sFootnote_Nid <> "" Then
                    dr.Item(COL_FOOTNOTE_NID) = sFootnote_Nid
                    mdtbExcelFootnote.AcceptChanges()
                    UpdateDataTblWithFootnoteInfo(dr.Item(COL_FOOTNOTE_NID), dr.Item(COL_DATA_NID))
                End If
                goStatusBar.mProgressBar.Value = iCount
                iCount = iCount + 1
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds an update through WDI_Save_Data with every value argument empty and only the footnote
    ''' NID and data NID set, so only the footnote link of that data row is targeted.
    ''' </summary>
    Private Shared Sub UpdateDataTblWithFootnoteInfo(ByVal sFootnote_Nid As String, ByVal sDataNid As String)
        Try

            Dim sSQLQuery As String = AppGeneral.goDE_Queries.WDI_Save_Data(DI5_DAQuery.Queries.QueryType.Update, "", "", "", "", "", "", "", "", sFootnote_Nid, sDataNid)
            AppGeneral.goDE_DB.ExecuteNonQuery(sSQLQuery)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Records a newly inserted data value with both its sheet keys and database NIDs. Notes can
    ''' then be matched by NID in UpdateFootnotesInTempTbl. Footnote and Footnote_NID start as empty
    ''' strings, which the later steps test by length.
    ''' </summary>
    Private Shared Sub InsertRecordInTempFootnote(ByVal sData_NID As String, ByVal sArea_Nid As String, ByVal sXLSAreaID As String, ByVal sIUSNID As String, ByVal sSeriesCode As String, ByVal sTimeperiod As String, ByVal sTimeperiodNid As String)
        Try
            Dim dr As DataRow = mdtbExcelFootnote.NewRow
            dr.Item(COL_DATA_NID) = sData_NID
            dr.Item(COL_AREA_NID) = sArea_Nid
            dr.Item(COL_XLS_AREA_ID) = sXLSAreaID
            dr.Item(COL_SERIES_CODE) = sSeriesCode
            dr.Item(COL_IUSNID) = sIUSNID
            dr.Item(COL_PERIOD) = sTimeperiod
            dr.Item(COL_TIMEPERIOD_NID) = sTimeperiodNid
            dr.Item(COL_FOOTNOTE) = ""
            dr.Item(COL_FOOTNOTE_NID) = ""
            mdtbExcelFootnote.Rows.Add(dr)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole sheet block from A1 to the last cell in one call. A multi-cell Range.Value
    ''' returns a two-dimensional array indexed from 1, which UpdateDataInDatabase relies on.
    ''' sLastCol is a column letter, which Cells accepts as its column argument.
    ''' </summary>
    Private Shared Sub ReadDataFrmExcel(ByRef xlAPP As Object, ByRef xlWorkbook As Object, ByRef oExlSheet As Object, ByVal sLastRow As String, ByVal sLastCol As String)
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            Dim arrTempData As Array
            Dim oData As Object

            arrTempData = oExlSheet.Range(oExlSheet.Cells(1, 1), oExlSheet.Cells(sLastRow, sLastCol)).Value
            UpdateDataInDatabase(arrTempData, CInt(sLastRow), sLastCol)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Walks a fixed sheet layout: column 1 series code, 2 series name, 3 area id, 4 area name, and
    ''' column 5 onward one period per column with its label in row 1. Row 1 is the header, so data
    ''' starts at row 2. A row is stored only when its series name is mapped and its area id and
    ''' name pair is mapped. Each usable cell then becomes one SaveMainData call.
    ''' </summary>
    Private Shared Sub UpdateDataInDatabase(ByVal arrTempData As Array, ByVal sLastRow As String, ByVal slastCol As String)
        Dim irow As Integer
        Dim dr As DataRow
        Dim drSeries As DataRow
        Dim ICode_Row As Integer
        Dim Iname_Row As Integer
        Dim iAreaId_Row As Integer
        Dim iAreaName_Row As Integer
        Dim iTimePeriod_row As Integer
        Dim iCol As Integer
        Dim iProgressBar As Integer

        Dim sTimeperiod_nid As String
        Dim sAreaName As String
        Dim sAreaID As String
        Dim sSeriesCode As String
        Dim sTimeperiod As String
        Dim sSeriesName As String
        Dim sDataValue As String
        Dim sData_NID As String
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            sTimeperiod = ""
            sSeriesName = ""
            sAreaID = ""
            sSeriesCode = ""
            sAreaName = ""
            sTimeperiod_nid = ""
            sDataValue = ""

            ICode_Row = 1
            Iname_Row = 2
            iAreaId_Row = 3
            iAreaName_Row = 4
            iTimePeriod_row = 5

            sData_NID = ""

            iProgressBar = 1

            ' The maximum is rows times columns plus 10; 200 rows by 30 columns give 6010. Both
            ' advance points below check Maximum first, so the value never goes past it.
            AppGeneral.SetProgressbar(0, arrTempData.GetUpperBound(0) * arrTempData.GetUpperBound(1) + 10)
            For irow = 2 To arrTempData.GetUpperBound(0)
                Try
                    ' Rows with an empty series name cell are skipped entirely, even when a code
                    ' is present.
                    If Not IsNothing(arrTempData.GetValue(irow, Iname_Row)) Then
                        sSeriesCode = RemoveQuotes(Convert.ToString(arrTempData.GetValue(irow, ICode_Row)))
                        sSeriesName = RemoveQuotes(arrTempData.GetValue(irow, Iname_Row).ToString)
                        If mdtbMappedSeries.Select(COL_SERIES_NAME & " ='" & sSeriesName & "'").Length > 0 Then
                            sAreaID = RemoveQuotes(arrTempData.GetValue(irow, iAreaId_Row).ToString)
                            sAreaName = RemoveQuotes(Convert.ToString(arrTempData.GetValue(irow, iAreaName_Row)))
                            ' Both the sheet area id and area name must match one mapped row. The
                            ' same id under a different name is not stored.
                            If mdtbMappedArea.Select(COL_XLS_AREA_ID & " ='" & sAreaID & "' and " & COL_XLS_AREA_NAME & " ='" & sAreaName & "'").Length > 0 Then

                                dr = mdtbMappedArea.Select(COL_XLS_AREA_ID & " ='" & sAreaID & "' and " & COL_XLS_AREA_NAME & " ='" & sAreaName & "'")(0)
                                drSeries = mdtbMappedSeries.Select(COL_SERIES_NAME & " ='" & sSeriesName & "'")(0)

                                For iCol = iTimePeriod_row To arrTempData.GetUpperBound(1)
                                    Try
                                        sDataValue = Convert.ToString(arrTempData.GetValue(irow, iCol))
                                        sTimeperiod = arrTempData.GetValue(1, iCol).ToString
                                        ' A period header that was not stored in mdtbTimeperiod
                                        ' skips that cell.
                                        If mdtbTimeperiod.Select(COL_PERIOD & " ='" & sTimeperiod & "'").Length > 0 Then
                                            sTimeperiod_nid = mdtbTimeperiod.Select(COL_PERIOD & " ='" & sTimeperiod & "'")(0).Item(COL_TIMEPERIOD_NID).ToString
                                            ' Blank cells and the ".." marker count as no value
                                            ' and are not saved.
                                            If sDataValue.Trim.Length > 0 And sDataValue <> ".." Then
                                                ' IUSNID and Area_NID are strings converted
                                                ' implicitly to Integer. If either was never
                                                ' resolved, the empty string fails to convert and
                                                ' the per-cell Catch reports it. The footnote NID
                                                ' passed is -1.
                                                SaveMainData(drSeries.Item(COL_IUSNID), sTimeperiod_nid, dr.Item(COL_AREA_NID), RemoveQuotes(sDataValue), "", -1, Source_Nid, sAreaID, sSeriesCode, sTimeperiod)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        AppGeneral.ShowErrorMessage(ex)
                                    End Try
                                    ' The inner and outer loops share one counter, so the bar
                                    ' advances once per cell and once per row.
                                    If goStatusBar.mProgressBar.Maximum > (iProgressBar + 1) Then
                                        goStatusBar.mProgressBar.Value = iProgressBar
                                        iProgressBar = iProgressBar + 1
                                    End If
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
                If goStatusBar.mProgressBar.Maximum > (iProgressBar + 1) Then
                    goStatusBar.mProgressBar.Value = iProgressBar
                    iProgressBar = iProgressBar + 1
                End If
                ' Refreshing the form keeps it painted during the long loop on the UI thread.
                AppGeneral.goFrmMain.Refresh()
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the IUS is linked to the source and to the source's parent classification. It
    ''' then updates the data row with the same IUS, period, area and source, or inserts a new one.
    ''' Only inserted rows are recorded in the footnote table, so sheet-2 notes attach only to
    ''' values this run inserted. An update passes -99 as its footnote argument.
    ''' </summary>
    Private Shared Sub SaveMainData(ByVal IUSNId As Integer, ByVal TimePeriod_NId As Integer, _
                                    ByVal Area_NId As Integer, ByVal Data_Value As String, _
                                     ByVal Data_Denominator As String, _
                                      ByVal FootNote_NId As Integer, ByVal Source_NId As Integer, ByVal sXLSAreaID As String, ByVal sSeriesCode As String, ByVal sTimeperiod As String)
        Dim dt As DataTable
        Dim sSQLQuery As String
        Dim lData_NId As Long
        Dim sSource_Nid As String = ""
        Dim sData_Nid As String
        Dim dvTemp As DataView
        Dim iftSource_nid As String = ""
        Data_Value = AppGeneral.RemoveQuotes(Data_Value)

        Try


            ' The IUS is linked to the source only when no such link exists, so repeated values
            ' for one IUS add no duplicate links.
            dt = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.CheckIUSExistance_IUS(IUSNId, Source_NId)).Tables(0)

            If dt.Rows.Count <= 0 Then
                AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.InsertSourceIUS_IUS(IUSNId, Source_NId))
            End If

            dt.Dispose()
            dt = Nothing

            Try

                ' The parent classification of the source is found first. ExecuteScalar returning
                ' Nothing means no link to that parent exists yet. Errors in this step are
                ' reported, but the value is still saved.
                iftSource_nid = AppGeneral.goDE_DB.ExecuteScalar(AppGeneral.goDE_Queries.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(Source_NId))
                sSource_Nid = AppGeneral.goDE_DB.ExecuteScalar(AppGeneral.goDE_Queries.CheckIUSExistance_IUS(IUSNId, iftSource_nid))
                If sSource_Nid Is Nothing Then
                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.InsertSourceIUS_IUS(IUSNId, iftSource_nid))
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

            ' An existing row with the same four keys is updated in place, so reimporting a
            ' workbook overwrites values instead of duplicating them.
            dt = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.Check_Existance(IUSNId, TimePeriod_NId, Area_NId, Source_NId)).Tables(0)
            If dt.Rows.Count() > 0 Then
                lData_NId = CLng(dt.Rows(0).Item("Data_NId"))
                sSQLQuery = AppGeneral.goDE_Queries.WDI_Save_Data(DI5_DAQuery.Queries.QueryType.Update, IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, "", "", Data_Denominator, -99, lData_NId)
                dt.Dispose()
                AppGeneral.goDE_DB.ExecuteNonQuery(sSQLQuery)
            Else
                sSQLQuery = AppGeneral.goDE_Queries.WDI_Save_Data(DI5_DAQuery.Queries.QueryType.Insert, IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, "", "", Data_Denominator, FootNote_NId, "")
                dt.Dispose()
                AppGeneral.goDE_DB.ExecuteNonQuery(sSQLQuery)
                ' @@IDENTITY read right after the insert gives the new data NID, which the
                ' footnote table needs to update the row later.
                sData_Nid = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                InsertRecordInTempFootnote(sData_Nid, Area_NId, sXLSAreaID, IUSNId, sSeriesCode, sTimeperiod, TimePeriod_NId)
            End If
            dt = Nothing
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the database Area_NID onto each mapped area by matching its Area_ID in mdvAvailArea.
    ''' An area with no match keeps an empty Area_NID. Each step advances the progress bar.
    ''' </summary>
    Private Shared Sub UpdateAreaNidInMappedAreaTbl()
        Dim dr As DataRow
        Dim iProgressBar As Integer = 1
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            AppGeneral.SetProgressbar(0, mdtbMappedArea.Rows.Count + 1)
            For Each dr In mdtbMappedArea.Rows
                mdvAvailArea.RowFilter = ""
                mdvAvailArea.RowFilter = "Area_ID='" & dr.Item(COL_AREA_ID) & "'"
                If mdvAvailArea.Count > 0 Then
                    dr.Item(COL_AREA_NID) = mdvAvailArea.Item(0).Item("Area_NID").ToString
                    mdtbMappedArea.AcceptChanges()
                End If
                goStatusBar.mProgressBar.Value = iProgressBar
                iProgressBar = iProgressBar + 1
            Next
            ' The filter is cleared so later lookups and bindings see every area.
            mdvAvailArea.RowFilter = ""
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Finds each mapped series' IUS row by the three GIDs together and stores its IUSNID. The
    ''' stored number from the mapping file or tag is replaced by the current database value, and a
    ''' row with no match keeps the value it already had.
    ''' </summary>
    Private Shared Sub UpdateIUSNidInMappedSeriesTbl()
        Dim dr As DataRow
        Dim iProgressBar As Integer = 1
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            AppGeneral.SetProgressbar(0, mdtbMappedSeries.Rows.Count + 1)

            For Each dr In mdtbMappedSeries.Rows
                mdvAvailIUS.RowFilter = ""
                mdvAvailIUS.RowFilter = "Indicator_GID='" & dr.Item(COL_IND_GID) & "' and Unit_GID='" & dr.Item(COL_UNIT_GID) & "' and Subgroup_Val_GID='" & dr.Item(COL_SUBGROUP_GID) & "'"
                If mdvAvailIUS.Count > 0 Then
                    dr.Item(COL_IUSNID) = mdvAvailIUS.Item(0).Item("IUSNID").ToString
                    mdtbMappedSeries.AcceptChanges()
                End If
            Next
            mdvAvailIUS.RowFilter = ""
            goStatusBar.mProgressBar.Value = iProgressBar
            iProgressBar = iProgressBar + 1
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default

        End Try
    End Sub


    ''' <summary>
    ''' Reads column A and scans it upward from the last row. It stops at the first empty cell or at
    ''' the first cell starting with "source:", compared without case. The 7 characters of that
    ''' prefix are cut off and the rest is kept untrimmed, so "Source: Survey X" gives " Survey X".
    ''' A source line is found only inside the unbroken block of filled cells at the bottom of
    ''' column A.
    ''' </summary>
    Private Shared Sub GetSourceFrmExcel(ByRef xlAPP As Object, ByRef xlWorkbook As Object, ByRef oExlSheet As Object, ByVal sLastRow As String)
        Dim arrTempData As Array
        Dim i As Integer
        Dim oData As Object
        WDI_Source = ""
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            arrTempData = oExlSheet.Range(oExlSheet.Cells(1, 1), oExlSheet.Cells(sLastRow, 1)).Value
            For i = arrTempData.GetUpperBound(0) To arrTempData.GetLowerBound(0) Step -1
                If IsNothing(arrTempData.GetValue(i, 1)) Then
                    Exit For
                End If
                If arrTempData.GetValue(i, 1).ToString.ToLower.StartsWith("source:") Then
                    WDI_Source = arrTempData.GetValue(i, 1).ToString.Substring(7)
                    Exit For
                End If
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Turns WDI_Source into a source classification NID, creating entries when needed. An exact
    ''' name match returns its IC_Nid. Otherwise a text with an underscore, such as "Agency_Report",
    ''' uses its first part "Agency" as the parent and stores the full text as a child. Text without
    ''' an underscore, such as "Report", uses the parent "Global" and the child "Global_Report". It
    ''' returns an empty string if any step throws.
    ''' </summary>
    Private Shared Function UpdateSourceInDatabase() As String
        Dim arrSource() As String
        Dim arrSourceTable() As String
        Dim sSourceIC As String
        Dim dt As DataTable
        Dim sSource_Nid As String = ""
        Dim sTempSource As String
        Dim sFrmSource_Nid As String = ""
        Dim sLanguageInfo As String
        Dim arrLanguage() As String
        Dim iCounter As Integer

        sTempSource = WDI_Source
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            sLanguageInfo = LanguageTblInformationForImport()
            If sLanguageInfo <> "" Then
                arrLanguage = Split(sLanguageInfo, "[{~~}]")
            End If
            dt = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.DB_SelectSource(sTempSource, False)).Tables(0)
            If dt.Rows.Count > 0 Then
                sSource_Nid = dt.Rows(0).Item("IC_Nid")
            Else
                arrSourceTable = Nothing
                arrSourceTable = sTempSource.Split("_")
                If arrSourceTable.Length >= 2 Then
                    Dim dt1 As DataTable
                    dt1 = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.DB_SelectSource(arrSourceTable(0), True)).Tables(0)
                    If dt1.Rows.Count > 0 Then
                        sFrmSource_Nid = dt1.Rows(0).Item(0)
                    Else
                        ' One insert runs per default language, each with a new GUID. @@IDENTITY
                        ' after the loop gives the NID of the last language's insert, which
                        ' becomes the parent.
                        For iCounter = 0 To arrLanguage.Length - 1
                            AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, arrSourceTable(0), arrSourceTable(1), "", GetGUID.ToUpper, 0, -1, "_" & arrLanguage(iCounter)))
                        Next
                        sFrmSource_Nid = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    For iCounter = 0 To arrLanguage.Length - 1
                        AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, arrSourceTable(0), sTempSource, "", GetGUID.ToUpper, sFrmSource_Nid, -1, "_" & arrLanguage(iCounter)))
                    Next
                    sSource_Nid = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                    dt1.Dispose()
                    dt1 = Nothing

                Else
                    Dim dt2 As DataTable
                    Dim iLanguage As Integer
                    dt2 = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.DB_SelectSource("Global", True)).Tables(0)
                    If dt2.Rows.Count > 0 Then
                        sFrmSource_Nid = dt2.Rows(0).Item(0)
                    Else

                        For iLanguage = 0 To arrLanguage.Length - 1

                            AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "", "", GetGUID.ToUpper, 0, -1, "_" & arrLanguage(iLanguage)))

                        Next
                        sFrmSource_Nid = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    Dim dt3 As DataTable
                    dt3 = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.DB_SelectSource("Global_" & sTempSource, False)).Tables(0)

                    If dt3.Rows.Count > 0 Then
                        sSource_Nid = dt3.Rows(0).Item("IC_Nid")
                    Else
                        For iLanguage = 0 To arrLanguage.Length - 1
                            AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "Global_" & sTempSource, "", GetGUID.ToUpper, CInt(sFrmSource_Nid), -1, "_" & arrLanguage(iLanguage)))
                        Next
                        sSource_Nid = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    dt3.Dispose()
                    dt3 = Nothing

                    dt2.Dispose()
                    dt2 = Nothing

                End If
            End If

            dt.Dispose()
            dt = Nothing

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

        Return sSource_Nid

    End Function
    ''' <summary>
    ''' Joins the Language_Code of each default language with "[{~~}]" so callers can split the list
    ''' back. It returns an empty string when there are no rows.
    ''' </summary>
    Public Shared Function LanguageTblInformationForImport() As String
        Dim drLanguage As OleDb.OleDbDataReader
        Dim sLanguageInfo As String = ""
        drLanguage = AppGeneral.goDE_DB.ExecuteReader(AppGeneral.goDE_Queries.GetDefaultLanguages("", True), CommandBehavior.Default)
        With drLanguage
            Do While .Read
                If sLanguageInfo.Length > 0 Then
                    sLanguageInfo &= "[{~~}]"
                End If
                sLanguageInfo &= .Item("Language_Code")
            Loop
            .Close()
        End With
        Return sLanguageInfo
    End Function

    Public Shared Function GetGUID() As String
        Return System.Guid.NewGuid.ToString
    End Function


    ''' <summary>
    ''' Reads row 1 from column E to the last used column, where each cell is one period label.
    ''' </summary>
    Private Shared Sub ReadTimePeriodFrmExcel(ByRef xlAPP As Object, ByRef xlWorkbook As Object, ByRef oExlSheet As Object, ByVal sLastCol As String)
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            Dim arrTempData As Array
            Dim oData As Object

            oData = oExlSheet.Range(oExlSheet.Cells(1, 5), oExlSheet.Cells(1, sLastCol)).Value

            arrTempData = oExlSheet.Range(oExlSheet.Cells(1, 5), oExlSheet.Cells(1, sLastCol)).Value
            UpdateTimePeriodInDatabase(arrTempData)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure each period label has a TimePeriod record and keeps its NID in a fresh
    ''' mdtbTimeperiod. For example, a header 2000 stored as a number comes back as a Double and
    ''' converts to the string "2000", which is the text later compared in ReadDataFrmExcel. A
    ''' header of only one cell makes Range.Value return a single value instead of an array, and the
    ''' Catch in ReadTimePeriodFrmExcel reports it.
    ''' </summary>
    Private Shared Sub UpdateTimePeriodInDatabase(ByVal arrTempData As Array)
        Dim iCols As Integer
        Dim sTimeperiod As String
        Dim dr As DataRow
        Dim iProgressBar As Integer = 1


        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            CreateTimeperiod()
            AppGeneral.SetProgressbar(0, arrTempData.GetUpperBound(1) + 1)

            ' The array comes from a one-row range, so the row index is always 1 and only the
            ' column varies.
            For iCols = arrTempData.GetLowerBound(1) To arrTempData.GetUpperBound(1)
                If Not IsNothing(arrTempData.GetValue(1, iCols)) Then
                    sTimeperiod = ""

                    If Not IsNothing(arrTempData.GetValue(1, iCols)) Then
                        sTimeperiod = arrTempData.GetValue(1, iCols)

                        ' A repeated label reuses its existing row, so each period text appears
                        ' once.
                        If mdtbTimeperiod.Select(COL_PERIOD & " ='" & sTimeperiod & "'").Length > 0 Then
                            dr = mdtbTimeperiod.Select(COL_PERIOD & " ='" & sTimeperiod & "'")(0)
                        Else
                            dr = mdtbTimeperiod.NewRow()
                        End If
                        dr.Item(COL_PERIOD) = sTimeperiod
                        ' A period missing from the database is inserted and its NID read from
                        ' @@IDENTITY. Otherwise the stored Timeperiod_Nid is used.
                        If AppGeneral.goDE_DB.ExtractDataView(AppGeneral.goDE_Queries.GetTimePeriod(sTimeperiod, DI5_DAQuery.Queries.IDType.Name)).Count = 0 Then
                            AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.DB_InsertUpdate_Time(DI5_DAQuery.Queries.QueryType.Insert, sTimeperiod, ""))
                            dr.Item(COL_TIMEPERIOD_NID) = AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY")
                        Else
                            dr.Item(COL_TIMEPERIOD_NID) = _
                                AppGeneral.goDE_DB.ExtractDataView(AppGeneral.goDE_Queries.GetTimePeriod(sTimeperiod, DI5_DAQuery.Queries.IDType.Name)).Item(0).Item("Timeperiod_Nid").ToString
                        End If
                        ' The row is added only when it is new; a row found by Select is already
                        ' in the table.
                        If mdtbTimeperiod.Select(COL_PERIOD & " ='" & sTimeperiod & "'").Length = 0 Then
                            mdtbTimeperiod.Rows.Add(dr)
                        End If
                        mdtbTimeperiod.AcceptChanges()
                    End If
                End If
                goStatusBar.mProgressBar.Value = iProgressBar
                iProgressBar = iProgressBar + 1
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Applies or creates the saved mapping file. When the file is missing, its folder is created
    ''' as needed and the current mapped tables are written as a new file. When it exists, its
    ''' mappings are applied to the series and areas still unmapped.
    ''' </summary>
    Public Shared Sub CheckAndCreateWDIFile(ByVal sFilenameWPath As String)
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            Dim sFldrPath As String
            sFldrPath = System.IO.Path.GetDirectoryName(sFilenameWPath)
            If System.IO.File.Exists(sFilenameWPath) = False Then
                If System.IO.Directory.Exists(sFldrPath) = False Then
                    System.IO.Directory.CreateDirectory(sFldrPath)
                End If
                SaveNewWDIMappingInfo(sFilenameWPath)
            Else
                ImportWDISeriesMapping(sFilenameWPath)
                ImportWDIAreaMapping(sFilenameWPath)
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Merges the current mapped rows into the saved tables, adding or overwriting by key, then
    ''' rewrites the file. Saved mappings not present in this session are kept.
    ''' </summary>
    Public Shared Sub UpdateWDIMappingFile(ByVal sFilenameWPath As String)
        UpdateWDI_SeriesAndIUSMappingInfo(sFilenameWPath)
        UpdateWDI_AreaInfo(sFilenameWPath)
        CreateWDIXMLFile(sFilenameWPath)
    End Sub


    ''' <summary>
    ''' Copies the working mapped tables, schema and rows, into the saved tables under their file
    ''' names, then writes them. The progress bar runs three steps.
    ''' </summary>
    Private Shared Sub SaveNewWDIMappingInfo(ByVal sFilenameWPath As String)
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            AppGeneral.SetProgressbar(0, 3)
            ClearWDIMappedTbls()
            goStatusBar.mProgressBar.Value = 1
            mdtbWDIMappedSeries = New DataTable(WDI_TBL_SERIES)
            mdtbWDIMappedArea = New DataTable(WDI_TBL_AREA)
            mdtbWDIMappedSeries = mdtbMappedSeries.Copy
            mdtbWDIMappedSeries.TableName = WDI_TBL_SERIES
            mdtbWDIMappedArea = mdtbMappedArea.Copy
            mdtbWDIMappedArea.TableName = WDI_TBL_AREA

            goStatusBar.mProgressBar.Value = 2
            CreateWDIXMLFile(sFilenameWPath)
            goStatusBar.mProgressBar.Value = 3

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Writes both saved tables with their schema, so reading back with ReadSchema restores the
    ''' same columns. Copies are added because a DataTable can belong to only one DataSet, and the
    ''' loaded tables still belong to the DataSet they were read into.
    ''' </summary>
    Private Shared Sub CreateWDIXMLFile(ByVal sFilenameWPath As String)
        Dim objWDIDS As DataSet

        Try

            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            objWDIDS = New DataSet(DATASET_WDI)
            objWDIDS.Tables.Add(mdtbWDIMappedSeries.Copy)
            objWDIDS.Tables.Add(mdtbWDIMappedArea.Copy)
            objWDIDS.WriteXml(sFilenameWPath, XmlWriteMode.WriteSchema)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not IsNothing(objWDIDS) Then
                objWDIDS.Dispose()
                objWDIDS = Nothing
            End If
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills both saved tables from the mapping file. The tables stay referenced by the shared
    ''' fields after the DataSet is disposed.
    ''' </summary>
    Private Shared Sub LoadWDITbls(ByVal sFilenameWpath As String)
        Dim objWDIDS As DataSet
        Try

            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            ClearWDIMappedTbls()
            mdtbWDIMappedSeries = New DataTable(WDI_TBL_SERIES)
            mdtbWDIMappedArea = New DataTable(WDI_TBL_AREA)
            objWDIDS = New DataSet(DATASET_WDI)
            objWDIDS.ReadXml(sFilenameWpath, XmlReadMode.ReadSchema)
            mdtbWDIMappedSeries = objWDIDS.Tables(WDI_TBL_SERIES)
            mdtbWDIMappedArea = objWDIDS.Tables(WDI_TBL_AREA)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not IsNothing(objWDIDS) Then
                objWDIDS.Dispose()
                objWDIDS = Nothing
            End If
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Reapplies saved series mappings. A saved row whose code and name are still unmapped, and
    ''' whose three GIDs still exist in the database, is added to the mapped table and removed from
    ''' the unmapped one. Ordinals 1 to 6 are copied, so MappedSeriesID is newly numbered. The file
    ''' is read only if the saved table is not in memory yet.
    ''' </summary>
    Private Shared Sub ImportWDISeriesMapping(ByVal sFilenameWpath As String)
        Dim irow As Integer
        Dim drMapped As DataRow
        Dim dr As DataRow()
        Dim drTemp As DataRow
        Dim sIndicatorGID As String
        Dim sSeriesName As String
        Dim sSeriesCode As String
        Dim sSubgroupVal_GID As String
        Dim sUnitGID As String
        Dim iIUSNid As String
        Dim iProgressBar As Integer = 1
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            If IsNothing(mdtbWDIMappedSeries) Then
                LoadWDITbls(sFilenameWpath)
            End If
            AppGeneral.SetProgressbar(0, mdtbWDIMappedSeries.Rows.Count + 1)
            For Each drTemp In mdtbWDIMappedSeries.Rows
                Try
                    sSeriesCode = drTemp.Item(COL_SERIES_CODE)
                    sSeriesName = drTemp.Item(COL_SERIES_NAME)
                    sIndicatorGID = drTemp.Item(COL_IND_GID)
                    sUnitGID = drTemp.Item(COL_UNIT_GID)
                    sSubgroupVal_GID = drTemp.Item(COL_SUBGROUP_GID)
                    dr = mdtbSeries.Select(COL_SERIES_CODE & "='" & AppGeneral.RemoveQuotes(sSeriesCode) & "' and " & COL_SERIES_NAME & " ='" & AppGeneral.RemoveQuotes(sSeriesName) & "'")
                    If dr.Length > 0 Then
                        mdvAvailIUS.RowFilter = ""
                        ' The GIDs go into the filter as stored, without quote removal, while the
                        ' code and name above are passed through RemoveQuotes.
                        mdvAvailIUS.RowFilter = "Indicator_GID='" & sIndicatorGID & "' and Unit_GID='" & sUnitGID & "' and Subgroup_Val_GID='" & sSubgroupVal_GID & "'"
                        If mdvAvailIUS.Count > 0 Then
                            drMapped = mdtbMappedSeries.NewRow()
                            drMapped.Item(1) = drTemp.Item(1)
                            drMapped.Item(2) = drTemp.Item(2)
                            drMapped.Item(3) = drTemp.Item(3)
                            drMapped.Item(4) = drTemp.Item(4)
                            drMapped.Item(5) = drTemp.Item(5)
                            drMapped.Item(6) = drTemp.Item(6)
                            mdtbMappedSeries.Rows.Add(drMapped)
                            mdtbMappedSeries.AcceptChanges()
                            drMapped = Nothing
                            ' Deleting the unmapped row and accepting the change removes it from
                            ' the bound combo at once.
                            dr(0).Delete()
                            mdtbSeries.AcceptChanges()
                        End If
                    End If
                Catch ex As Exception
                    AppGeneral.goFrmMain.Cursor = Cursors.Default
                    AppGeneral.ShowErrorMessage(ex)
                End Try
                goStatusBar.mProgressBar.Value = iProgressBar
                iProgressBar = iProgressBar + 1
            Next
            mdvAvailIUS.RowFilter = ""

        Catch ex As Exception
            AppGeneral.goFrmMain.Cursor = Cursors.Default
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Writes a table to a fixed path as comma-separated text. The header comes from the column
    ''' names, strings are wrapped in double quotes, DBNull becomes empty, and deleted rows are
    ''' skipped. When an existing file cannot be deleted, the function exits before any assignment
    ''' and returns Nothing. Otherwise it returns the path even if writing failed.
    ''' </summary>
    Private Shared Function Export_CSV(ByRef oTbl As DataTable) As String
        Dim fileCSV As String = "c:\Export_WDI_CSV.CSV"

        Try
            If System.IO.File.Exists(fileCSV) Then
                System.IO.File.Delete(fileCSV)
            End If
        Catch ex As Exception
            Exit Function
        End Try

        Try
            Dim sw As New IO.StreamWriter(fileCSV, False, System.Text.Encoding.Default)
            ' first write a line with the columns name
            Dim sep As String = ""
            Dim col As DataColumn
            Dim row As DataRow
            For Each col In oTbl.Columns
                sw.Write(sep)
                sw.Write(col.ColumnName)
                sep = ","
            Next
            sw.WriteLine()
            ' then write all the rows
            For Each row In oTbl.Rows
                sep = ""
                If row.RowState <> DataRowState.Deleted Then
                    For Each o As Object In row.ItemArray
                        sw.Write(sep)
                        If TypeOf o Is String Then
                            sw.Write(""""c)
                            sw.Write(o)
                            sw.Write(""""c)
                        ElseIf IsDBNull(o) Then
                            sw.Write("")
                        Else
                            sw.Write(o)
                        End If
                        sep = ","
                    Next
                    sw.WriteLine()
                End If
            Next
            sw.Close()
        Catch objException As Exception
            ShowErrorMessage(objException)
        End Try
        Return fileCSV
    End Function
    ''' <summary>
    ''' Reapplies saved area mappings. A saved row whose sheet name and id are still unmapped, and
    ''' whose Area_ID and Area_GID pair exists in the database, is copied by ordinals 0 to 4 into
    ''' the mapped table. The unmapped row is then removed.
    ''' </summary>
    Private Shared Sub ImportWDIAreaMapping(ByVal sFilenameWpath As String)
        Dim irow As Integer
        Dim drMapped As DataRow
        Dim dr As DataRow()
        Dim drTemp As DataRow
        Dim sAreaName As String
        Dim sAreaID As String
        Dim sXLSAreaName As String
        Dim sXLSAreaID As String
        Dim iProgressBar As Integer = 1
        Try

            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor

            iProgressBar = 1
            If IsNothing(mdtbWDIMappedArea) Then
                LoadWDITbls(sFilenameWpath)
            End If
            AppGeneral.SetProgressbar(0, mdtbWDIMappedArea.Rows.Count + 1)

            For Each drTemp In mdtbWDIMappedArea.Rows
                Try
                    sXLSAreaName = drTemp.Item(COL_XLS_AREA_NAME)
                    sXLSAreaID = drTemp.Item(COL_XLS_AREA_ID)
                    sAreaID = drTemp.Item(COL_AREA_ID)
                    ' sAreaName holds the saved Area_GID here, and the filter below tests it
                    ' against the database Area_GID.
                    sAreaName = drTemp.Item(COL_AREA_GID)

                    dr = mdtbArea.Select(COL_XLS_AREA_NAME & "='" & AppGeneral.RemoveQuotes(sXLSAreaName) & "' and " & COL_XLS_AREA_ID & " ='" & AppGeneral.RemoveQuotes(sXLSAreaID) & "'")
                    If dr.Length > 0 Then
                        mdvAvailArea.RowFilter = ""
                        mdvAvailArea.RowFilter = "Area_ID ='" & sAreaID & "' and Area_GID ='" & sAreaName & "'"
                        If mdvAvailArea.Count > 0 Then
                            drMapped = mdtbMappedArea.NewRow()
                            drMapped.Item(0) = drTemp.Item(0)
                            drMapped.Item(1) = drTemp.Item(1)
                            drMapped.Item(2) = drTemp.Item(2)
                            drMapped.Item(3) = drTemp.Item(3)
                            drMapped.Item(4) = drTemp.Item(4)
                            mdtbMappedArea.Rows.Add(drMapped)
                            mdtbMappedArea.AcceptChanges()
                            drMapped = Nothing
                            dr(0).Delete()
                            mdtbArea.AcceptChanges()
                        End If
                    End If
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
                goStatusBar.mProgressBar.Value = iProgressBar
                iProgressBar = iProgressBar + 1
            Next
            mdvAvailArea.RowFilter = ""

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Upserts each working mapped series into the saved table, keyed on code and name. A matching
    ''' saved row is overwritten in ordinals 0 to 6; otherwise a new row is added. The loop and
    ''' progress count follow the working table, not the saved one.
    ''' </summary>
    Private Shared Sub UpdateWDI_SeriesAndIUSMappingInfo(ByVal sFilenameWpath As String)
        Dim irow As Integer
        Dim drMapped As DataRow
        Dim dr As DataRow()
        Dim drTemp As DataRow
        Dim sSeriesName As String
        Dim sSeriesCode As String


        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            If IsNothing(mdtbWDIMappedSeries) Then
                LoadWDITbls(sFilenameWpath)
            End If
            Dim iProgressBar As Integer = 1
            AppGeneral.SetProgressbar(0, mdtbMappedSeries.Rows.Count + 1)
            For Each drTemp In mdtbMappedSeries.Rows
                Try
                    sSeriesCode = drTemp.Item(COL_SERIES_CODE)
                    sSeriesName = drTemp.Item(COL_SERIES_NAME)
                    dr = mdtbWDIMappedSeries.Select(COL_SERIES_CODE & "='" & AppGeneral.RemoveQuotes(sSeriesCode) & "' and " & COL_SERIES_NAME & " ='" & AppGeneral.RemoveQuotes(sSeriesName) & "'")
                    If dr.Length > 0 Then
                        drMapped = dr(0)

                    Else
                        drMapped = mdtbWDIMappedSeries.NewRow()

                    End If
                    drMapped.Item(0) = drTemp.Item(0)
                    drMapped.Item(1) = drTemp.Item(1)
                    drMapped.Item(2) = drTemp.Item(2)
                    drMapped.Item(3) = drTemp.Item(3)
                    drMapped.Item(4) = drTemp.Item(4)
                    drMapped.Item(5) = drTemp.Item(5)
                    drMapped.Item(6) = drTemp.Item(6)
                    If dr.Length = 0 Then
                        mdtbWDIMappedSeries.Rows.Add(drMapped)

                    End If
                    mdtbWDIMappedSeries.AcceptChanges()
                    drMapped = Nothing

                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
                goStatusBar.mProgressBar.Value = iProgressBar
                iProgressBar = iProgressBar + 1
            Next


        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Upserts each working mapped area into the saved table, keyed on sheet name and id, copying
    ''' ordinals 0 to 4. Area_NID is not copied, so the saved file keeps whatever that column
    ''' already held.
    ''' </summary>
    Private Shared Sub UpdateWDI_AreaInfo(ByVal sFilenameWpath As String)
        Dim irow As Integer
        Dim drMapped As DataRow
        Dim dr As DataRow()
        Dim drTemp As DataRow
        Dim sAreaName As String
        Dim sAreaID As String
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            If IsNothing(mdtbWDIMappedArea) Then
                LoadWDITbls(sFilenameWpath)
            End If
            Dim iProgressBar As Integer = 1
            AppGeneral.SetProgressbar(0, mdtbMappedArea.Rows.Count + 1)

            For Each drTemp In mdtbMappedArea.Rows
                Try
                    sAreaName = drTemp.Item(COL_XLS_AREA_NAME)
                    sAreaID = drTemp.Item(COL_XLS_AREA_ID)
                    dr = mdtbWDIMappedArea.Select(COL_XLS_AREA_NAME & "='" & AppGeneral.RemoveQuotes(sAreaName) & "' and " & COL_XLS_AREA_ID & " ='" & AppGeneral.RemoveQuotes(sAreaID) & "'")
                    If dr.Length > 0 Then
                        drMapped = dr(0)
                    Else
                        drMapped = mdtbWDIMappedArea.NewRow()
                    End If
                    drMapped.Item(0) = drTemp.Item(0)
                    drMapped.Item(1) = drTemp.Item(1)
                    drMapped.Item(2) = drTemp.Item(2)
                    drMapped.Item(3) = drTemp.Item(3)
                    drMapped.Item(4) = drTemp.Item(4)
                    If dr.Length = 0 Then
                        mdtbWDIMappedArea.Rows.Add(drMapped)
                    End If
                    mdtbWDIMappedArea.AcceptChanges()
                    drMapped = Nothing

                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
                goStatusBar.mProgressBar.Value = iProgressBar
                iProgressBar = iProgressBar + 1
            Next


        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            goStatusBar.mProgressBar.Visible = False
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Reads columns A and B from row 2 to the last row. Index 1 of the array is sheet row 2.
    ''' </summary>
    Private Shared Sub ReadSeriesNameFrmExcel(ByRef xlAPP As Object, ByRef xlWorkbook As Object, ByRef oExlSheet As Object, ByVal sLastRow As String)
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            Dim arrTempData As Array
            Dim oData As Object

            oData = oExlSheet.Range(oExlSheet.Cells(2, 1), oExlSheet.Cells(sLastRow, 2)).Value

            arrTempData = oExlSheet.Range(oExlSheet.Cells(2, 1), oExlSheet.Cells(sLastRow, 2)).Value
            GetDistinctSeriesName(arrTempData, sLastRow)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Adds each series name once; a name already present is skipped even if its code differs, so
    ''' the first code seen is kept. Rows with an empty name are ignored and a missing code is
    ''' stored as "". The bar value is offset by its value on entry, so later passes continue from
    ''' where this one stops.
    ''' </summary>
    Private Shared Sub GetDistinctSeriesName(ByVal arrTempData As Array, ByVal ilastRow As Integer)
        Dim irow As Integer
        Dim dr As DataRow()
        Dim drTemp As DataRow
        Dim sSeriesName As String
        Dim sSeriesCode As String
        Dim dt As DataTable
        Dim iProgressBar As Integer
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            iProgressBar = goStatusBar.mProgressBar.Value

            For irow = arrTempData.GetLowerBound(0) To arrTempData.GetUpperBound(0)
                If Not IsNothing(arrTempData.GetValue(irow, 2)) Then
                    sSeriesName = arrTempData.GetValue(irow, 2)
                    If Not IsNothing(arrTempData.GetValue(irow, 1)) Then
                        sSeriesCode = arrTempData.GetValue(irow, 1)
                    Else
                        sSeriesCode = ""
                    End If
                    dr = mdtbSeries.Select(COL_SERIES_NAME & " ='" & AppGeneral.RemoveQuotes(sSeriesName) & "'")


                    If dr.Length = 0 Then
                        drTemp = mdtbSeries.NewRow()
                        drTemp.Item(COL_SERIES_NAME) = sSeriesName
                        drTemp.Item(COL_SERIES_CODE) = sSeriesCode
                        mdtbSeries.Rows.Add(drTemp)
                        mdtbSeries.AcceptChanges()
                    End If

                End If
                If goStatusBar.mProgressBar.Maximum > (irow + iProgressBar) Then
                    goStatusBar.mProgressBar.Value = irow + iProgressBar
                End If

            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Binds the combo to the unmapped series table. The table binds through its DefaultView, which
    ''' CreateTempSeriesTable sorts by name. SeriesID is the value that updateMappedSeriesInfo
    ''' expects.
    ''' </summary>
    Public Shared Sub fillSeriesName(ByRef cmbSeries As ComboBox)
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            If Not IsNothing(cmbSeries.DataSource) Then
                cmbSeries.DataSource = Nothing
            End If

            cmbSeries.DisplayMember = COL_SERIES_NAME
            cmbSeries.ValueMember = COL_SERIES_ID
            cmbSeries.DataSource = mdtbSeries

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Moves an unmapped series, found by SeriesID, into the mapped table under the given name.
    ''' sTag must hold IUSNID, Indicator GID, Unit GID and Subgroup GID joined by " || ". A tag with
    ''' fewer parts throws before the row is added, and nothing moves. It returns the new
    ''' MappedSeriesID from the last row, or 0 when the id is not found.
    ''' </summary>
    Public Shared Function updateMappedSeriesInfo(ByVal sTag As String, ByVal iSeriesID As Integer, ByVal sSeriesName As String) As Integer
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            Dim drTemp As DataRow() = mdtbSeries.Select(COL_SERIES_ID & " =" & iSeriesID)
            Dim drList As DataRow
            If drTemp.Length > 0 Then

                drList = mdtbMappedSeries.NewRow()
                drList.Item(COL_SERIES_CODE) = drTemp(0).Item(COL_SERIES_CODE)
                drList.Item(COL_SERIES_NAME) = sSeriesName

                Dim arrTempData() As String
                arrTempData = Split(sTag, " || ")
                drList.Item(COL_IUSNID) = arrTempData(0).ToString
                drList.Item(COL_IND_GID) = arrTempData(1).ToString
                drList.Item(COL_UNIT_GID) = arrTempData(2).ToString
                drList.Item(COL_SUBGROUP_GID) = arrTempData(3).ToString
                mdtbMappedSeries.Rows.Add(drList)
                mdtbMappedSeries.AcceptChanges()
                drTemp(0).Delete()
                mdtbSeries.AcceptChanges()
                updateMappedSeriesInfo = mdtbMappedSeries.Rows(mdtbMappedSeries.Rows.Count - 1).Item(COL_MAPPED_SERIES_ID)
            End If

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Removes any unmapped series row with the given SeriesID, accepting each deletion so the
    ''' bound combo updates.
    ''' </summary>
    Private Shared Sub DeleteFrmTempSeries(ByVal iSeriesID As Integer)
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            Dim i As Integer
            Dim dr As DataRow
            For Each dr In mdtbSeries.Select(COL_SERIES_ID & " =" & iSeriesID)
                dr.Delete()
                mdtbSeries.AcceptChanges()
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Moves a mapped series back to the unmapped table. The new row gets a new SeriesID from the
    ''' auto-number. An unknown MappedSeriesID makes the index on the empty Select result throw, and
    ''' the Catch reports it.
    ''' </summary>
    Public Shared Sub ReinsertInTempSeries(ByVal iMappedSeriesID As Integer)

        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            Dim dr As DataRow
            Dim drTemp As DataRow = mdtbMappedSeries.Select(COL_MAPPED_SERIES_ID & " =" & iMappedSeriesID)(0)

            dr = mdtbSeries.NewRow
            dr.Item(COL_SERIES_CODE) = drTemp.Item(COL_SERIES_CODE).ToString
            dr.Item(COL_SERIES_NAME) = drTemp.Item(COL_SERIES_NAME).ToString
            mdtbSeries.Rows.Add(dr)
            mdtbSeries.AcceptChanges()

            drTemp.Delete()
            mdtbMappedSeries.AcceptChanges()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try


    End Sub


    'Area table
    'For XSL- xsl area id and area name
    'Mapped Table - XSL Area ID, Area Name , Area Id, Db Area Id
    'Temp Area Table-XSL Area ID, XSL Area Name , Area Name_ID
    Private Shared Sub ReadAreaNameFrmExcel(ByRef xlAPP As Object, ByRef xlWorkbook As Object, ByRef oExlSheet As Object, ByVal sLastRow As String)
        ' Reads columns C and D, sheet area id and name, from row 2 to the last row.
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            Dim arrTempData As Array
            Dim oData As Object

            oData = oExlSheet.Range(oExlSheet.Cells(2, 3), oExlSheet.Cells(sLastRow, 4)).Value

            arrTempData = oExlSheet.Range(oExlSheet.Cells(2, 3), oExlSheet.Cells(sLastRow, 4)).Value
            GetDistinctArea(arrTempData, sLastRow)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Adds each distinct pair of sheet area id and name once, with an "id - name" label such as
    ''' "ABC - Sample". Rows with an empty id cell are skipped. Progress is offset from the bar
    ''' value on entry, continuing after the series pass.
    ''' </summary>
    Private Shared Sub GetDistinctArea(ByVal arrTempData As Array, ByVal ilastRow As Integer)
        Dim irow As Integer
        Dim dr As DataRow()
        Dim drTemp As DataRow
        Dim sAreaName As String
        Dim sAreaID As String
        Dim iProgressBar As Integer
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            iProgressBar = goStatusBar.mProgressBar.Value
            For irow = arrTempData.GetLowerBound(0) To arrTempData.GetUpperBound(0)
                If Not IsNothing(arrTempData.GetValue(irow, 1)) Then
                    If Not IsNothing(arrTempData.GetValue(irow, 1)) Then
                        sAreaID = arrTempData.GetValue(irow, 1)
                    Else
                        sAreaID = ""
                    End If
                    sAreaName = Convert.ToString(arrTempData.GetValue(irow, 2))
                    dr = mdtbArea.Select(COL_XLS_AREA_NAME & " ='" & AppGeneral.RemoveQuotes(sAreaName.ToString) & "' and " & COL_XLS_AREA_ID & " ='" & AppGeneral.RemoveQuotes(sAreaID) & "'")

                    If dr.Length = 0 Then
                        drTemp = mdtbArea.NewRow()
                        drTemp.Item(COL_XLS_AREA_NAME) = sAreaName
                        drTemp.Item(COL_XLS_AREA_ID) = sAreaID
                        drTemp.Item(COL_AREA_NAME_ID) = sAreaID & " - " & sAreaName
                        mdtbArea.Rows.Add(drTemp)
                        mdtbArea.AcceptChanges()
                    End If


                End If
                If goStatusBar.mProgressBar.Maximum > (irow + iProgressBar) Then
                    goStatusBar.mProgressBar.Value = irow + iProgressBar
                End If
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Binds the combo to the unmapped areas, using the "id - name" text as both display and value
    ''' so it can be passed back to updateMappedAreaInfo.
    ''' </summary>
    Public Shared Sub fillArea(ByRef cmbArea As ComboBox)
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            If Not IsNothing(cmbArea.DataSource) Then
                cmbArea.DataSource = Nothing
            End If

            cmbArea.DisplayMember = COL_AREA_NAME_ID
            cmbArea.ValueMember = COL_AREA_NAME_ID
            cmbArea.DataSource = mdtbArea

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Moves the unmapped area with the given "id - name" text into the mapped table. sTag must
    ''' hold Area_GID, Area_ID and Area_Name joined by " || ". Area_NID is left empty until
    ''' UpdateDatabase resolves it.
    ''' </summary>
    Public Shared Sub updateMappedAreaInfo(ByVal sAreaNameID As String, ByVal sTag As String)
        Dim drList As DataRow
        Dim drTemp As DataRow()
        Dim arrTempData() As String

        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            drTemp = mdtbArea.Select(COL_AREA_NAME_ID & " ='" & sAreaNameID & "'")

            If drTemp.Length > 0 Then

                drList = mdtbMappedArea.NewRow()

                arrTempData = Split(sTag, " || ")

                With drList
                    .Item(COL_AREA_GID) = arrTempData(0).ToString
                    .Item(COL_AREA_ID) = arrTempData(1).ToString
                    .Item(COL_AREA_NAME) = arrTempData(2).ToString
                    .Item(COL_XLS_AREA_NAME) = drTemp(0).Item(COL_XLS_AREA_NAME)
                    .Item(COL_XLS_AREA_ID) = drTemp(0).Item(COL_XLS_AREA_ID)
                End With

                mdtbMappedArea.Rows.Add(drList)
                mdtbMappedArea.AcceptChanges()
                drTemp(0).Delete()

                mdtbArea.AcceptChanges()
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Moves a mapped area back to the unmapped table, rebuilding its "id - name" label. The mapped
    ''' row is found by database Area_ID, so when several sheet areas share one database area, the
    ''' first one found is moved.
    ''' </summary>
    Public Shared Sub ReinsertInArea(ByVal sMappedAreaID As String)
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
            Dim dr As DataRow
            Dim drTemp As DataRow = mdtbMappedArea.Select(COL_AREA_ID & " ='" & sMappedAreaID & "'")(0)
            dr = mdtbArea.NewRow
            dr.Item(COL_XLS_AREA_ID) = drTemp.Item(COL_XLS_AREA_ID).ToString
            dr.Item(COL_XLS_AREA_NAME) = drTemp.Item(COL_XLS_AREA_NAME).ToString
            dr.Item(COL_AREA_NAME_ID) = dr.Item(COL_XLS_AREA_ID) & " - " & dr.Item(COL_XLS_AREA_NAME)
            mdtbArea.Rows.Add(dr)
            mdtbArea.AcceptChanges()

            drTemp.Delete()
            mdtbMappedArea.AcceptChanges()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Maps every unmapped area whose sheet id equals a database Area_ID exactly. The loop runs
    ''' over a copy, so deleting rows from mdtbArea does not disturb it. Each match takes the first
    ''' database row and removes the first unmapped row with that sheet id.
    ''' </summary>
    Public Shared Sub AutoUpdateUnmatchedArea()
        Dim dtUnmapped As DataTable
        Dim dr As DataRow
        Dim drMatched As DataRow
        Dim drADO As DataRow

        Try
            AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor

            dtUnmapped = mdtbArea.Copy()

            For Each dr In dtUnmapped.Rows
                Try

                    mdvAvailArea.RowFilter = ""
                    mdvAvailArea.RowFilter = COL_AREA_ID & "='" & dr.Item(COL_XLS_AREA_ID) & "'"
                    If mdvAvailArea.Count > 0 Then
                        drMatched = mdtbMappedArea.NewRow()
                        With drMatched
                            .Item(COL_AREA_GID) = mdvAvailArea(0).Item(COL_AREA_GID)
                            .Item(COL_AREA_ID) = mdvAvailArea(0).Item(COL_AREA_ID)
                            .Item(COL_AREA_NAME) = mdvAvailArea(0).Item(COL_AREA_NAME)
                            .Item(COL_XLS_AREA_NAME) = dr.Item(COL_XLS_AREA_NAME)
                            .Item(COL_XLS_AREA_ID) = dr.Item(COL_XLS_AREA_ID)
                        End With
                        mdtbMappedArea.Rows.Add(drMatched)
                        mdtbMappedArea.AcceptChanges()
                        Try
                            mdtbArea.Select(COL_XLS_AREA_ID & "='" & dr.Item(COL_XLS_AREA_ID).ToString & "'")(0).Delete()
                            mdtbArea.AcceptChanges()
                        Catch ex As Exception
                            AppGeneral.ShowErrorMessage(ex)
                        End Try

                    End If
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            mdvAvailArea.RowFilter = ""
            AppGeneral.goFrmMain.Cursor = Cursors.Default
        End Try
    End Sub

End Class
