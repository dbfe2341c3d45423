' Exports data to Excel and then shows the export folder. Export_Database switches the thread
' culture to en-US and starts Excel through clsExcel. When gbExportData is set, it reads rows from
' DE_Module and cuts them into one block per indicator-and-unit pair; CreateNewDES opens a sheet
' for each block and SaveExcelSheet writes the block's array into it. It then builds the extra
' spreadsheets named in gsExp_OtherSpreadsheets and saves and closes every open workbook. Its
' Finally block closes Excel, resets the cursor and restores the culture. displayFldr opens the
' folder path typed in txtFolderLocation through the shell.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Win32
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Core
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UIUtility

Partial Public Class frmEXP_Process
    Inherits GaltaRio.UserInterface.RTLForm

#Region "Export Data"
    Private Sub Export_Database()
        Dim xlWbk As Object
        Dim xlWbk_Data As Object
        Dim xlApp As Object
        Dim DTGetData As DataTable
        Dim sIndicatorName As String
        Dim sUnitName As String
        Dim iDimentionSize As Integer
        Dim i As Integer
        Dim Arr As Object

        ' Read before the culture is switched to en-US, so this keeps the user's own decimal
        ' separator for converting data values later.
        Dim CultureDecSeparator As String = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Dim xlApp1 As clsExcel

        xlApp1 = New clsExcel(True)

        Dim oCurrentThread As System.Threading.Thread = System.Threading.Thread.CurrentThread
        ' Kept so the outer Finally can put the user's culture back, even if the export fails.
        Dim sCultureOld As System.Globalization.CultureInfo = oCurrentThread.CurrentCulture

        Try
            'Setting the culture-info of current thread to US English
            oCurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            xlApp1.LoadExcel()
            'Instantiating Excel sheet
            xlApp = xlApp1.ExcelApp


            'Will initialize listview column
            FormatListView()
            Dim strMessage As String
            strMessage = ""

            Me.Cursor = Cursors.WaitCursor
#Region "EXCEL DATA EXPORT"

            If AppGeneral.gbExportData Then

                Dim iCurrentIndicator_NId As Integer = 0
                Dim iCurrentUnit_NId As Integer = 0

                Dim blnAddDESTableInitialized As Boolean = False

                Try
                    ' If any of indicators, areas or time is empty, the blank-data option is
                    ' switched off in the shared AppGeneral flag, which also affects later
                    ' exports.
                    If AppGeneral.goUserSelection_EXP.Indicators.Length = 0 Or _
                       AppGeneral.goUserSelection_EXP.Areas.Length = 0 Or _
                       AppGeneral.goUserSelection_EXP.Time.Length = 0 Then
                        AppGeneral.gbExportBlankDSE = False
                    End If

                    If AppGeneral.gbExportBlankDSE Then
                        ' Only the Table is kept; the view is disposed right after.
                        Dim oDV As DataView = DE_Module.ExecuteMethod_Exp("Data_GetBlankDSE_Exp")
                        DTGetData = oDV.Table
                        oDV.Dispose()
                        oDV = Nothing
                    Else
                        Dim oDV As DataView = DE_Module.ExecuteMethod_Exp("Data_GetAutoSelect_Exp")
                        DTGetData = oDV.Table
                        oDV.Dispose()
                        oDV = Nothing
                    End If

                    'Introduced due to starand indic add
                    AppGeneral.SetProgressbar(0, DTGetData.Rows.Count + 1)

                    Me.Refresh()
                    Dim count As Integer
                    For count = 0 To DTGetData.Rows.Count - 1

                        Dim oRowData As DataRow
                        oRowData = DTGetData.Rows(count)



                        ' A new block starts whenever the indicator or unit changes, so rows must
                        ' arrive sorted by that pair. The trackers start at 0, so the first row
                        ' opens a block unless both its NIds are 0. Example: rows (I1,U1),
                        ' (I1,U1), (I1,U2) give two sheets; the third row saves the first sheet
                        ' before opening the second.
                        If iCurrentIndicator_NId <> CInt(oRowData("Indicator_NId")) Or iCurrentUnit_NId <> CInt(oRowData("Unit_NId")) Then

                            ' There is no sheet yet when the first block starts, so nothing is
                            ' saved then.
                            If Not xlWbk_Data Is Nothing Then
                                SaveExcelSheet(xlWbk, xlWbk_Data, Arr, i, sIndicatorName, sUnitName)
                            End If

                            iCurrentIndicator_NId = CInt(oRowData("Indicator_NId"))
                            iCurrentUnit_NId = CInt(oRowData("Unit_NId"))
                            sIndicatorName = CStr(oRowData("Indicator_Name"))
                            sUnitName = CStr(oRowData("Unit_Name"))
                            xlWbk_Data = CreateNewDES(xlApp, xlWbk, CStr(oRowData("Indicator_Name")), CStr(oRowData("Unit_Name")), CStr(oRowData("Indicator_GId")), CStr(oRowData("Unit_GId")), CInt(oRowData("IUSNId")))

                            ' A failed sheet creation skips the remaining rows and the extra
                            ' spreadsheets, but already open workbooks are still saved.
                            If xlWbk_Data Is Nothing Then
                                GoTo SaveWorkbooks
                            End If

                            ' The array is sized from every row for this pair. ReDim bounds are
                            ' inclusive, so 3 matching rows give Arr(3,12), which is 4 rows by 13
                            ' columns.
                            iDimentionSize = DTGetData.Select("Indicator_NId=" & iCurrentIndicator_NId & " AND Unit_NId=" & iCurrentUnit_NId).Length

                            'starand change
                            ReDim Arr(iDimentionSize, 12)

                            ' i counts the rows filled in this block and is passed to
                            ' SaveExcelSheet as the row count.
                            i = 0
                            blnAddDESTableInitialized = True
                        End If

                        'Each subgroup is for one excel row
                        Arr(i, 0) = IIf(IsDBNull(oRowData("TimePeriod")), " ", oRowData("TimePeriod"))
                        ' A DBNull field is written as a single space, not left empty.
                        Arr(i, 1) = IIf(IsDBNull(oRowData("Area_ID")), " ", oRowData("Area_ID"))
                        Arr(i, 2) = IIf(IsDBNull(oRowData("Area_Name")), " ", oRowData("Area_Name"))
                        Dim sDataValue As String = IIf(IsDBNull(oRowData("Data_Value")), " ", oRowData("Data_Value"))


                        ' The number has been formatted under en-US, so its point is swapped for
                        ' the user's separator. For example, "12.5" becomes "12,5" when the user's
                        ' culture uses a comma.
                        If IsNumeric(sDataValue) Then sDataValue = sDataValue.Replace(".", CultureDecSeparator)
                        Arr(i, 3) = sDataValue

                        Arr(i, 4) = IIf(IsDBNull(oRowData("Subgroup_Val")), " ", oRowData("Subgroup_Val"))
                        Arr(i, 5) = IIf(IsDBNull(oRowData("IC_Name")), " ", oRowData("IC_Name"))
                        Arr(i, 6) = IIf(IsDBNull(oRowData("Footnote")), " ", oRowData("Footnote"))
                        Arr(i, 7) = IIf(IsDBNull(oRowData("Data_Denominator")), " ", oRowData("Data_Denominator"))
                        ' Columns 8 to 10 are always written as empty strings.
                        Arr(i, 8) = ""
                        Arr(i, 9) = ""
                        Arr(i, 10) = ""
                        'added for summary export when GUID option is selected
                        If AppGeneral.gbEXP_ShowGUID Then
                            ' Column 11 gets the subgroup GId only when the GUID option is on.
                            Arr(i, 11) = IIf(IsDBNull(oRowData("Subgroup_Val_GId")), " ", oRowData("Subgroup_Val_GId"))
                        Else
                            Arr(i, 11) = ""
                        End If

                        i = i + 1

                        oRowData = Nothing

                        ' The bar's maximum is the row count plus one, so the value stays in
                        ' range.
                        AppGeneral.goStatusBar.progressBar.Value = count
                    Next

                    ' A block is only saved when the next block starts, so the last block has to
                    ' be saved here.
                    If blnAddDESTableInitialized = True AndAlso Not xlWbk_Data Is Nothing Then
                        SaveExcelSheet(xlWbk, xlWbk_Data, Arr, i, sIndicatorName, sUnitName)
                    End If


                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                Finally
                    ' The table is disposed whether or not the loop failed.
                    If Not DTGetData Is Nothing Then
                        DTGetData.Dispose()
                    End If

                End Try
            End If

            ' The list holds comma-separated codes; any code not matched below is ignored.
            If AppGeneral.gsExp_OtherSpreadsheets.Length > 0 Then

                Dim arrStr() As String = AppGeneral.gsExp_OtherSpreadsheets.Split(",")
                Dim statement As String
                For Each statement In arrStr
                    Select Case statement
                        Case "IND"
                            createIndicatorExcel(xlApp, xlWbk, xlWbk_Data)
                        Case "AREA"
                            createAreaExcel(xlApp, xlWbk, xlWbk_Data)
                        Case "GL"
                            CreateExcelFORIndicatorClassification(xlApp, xlWbk, AppGeneral.ClassificationType.Goal)
                        Case "CF"
                            CreateExcelFORIndicatorClassification(xlApp, xlWbk, AppGeneral.ClassificationType.CF)
                        Case "INST"
                            CreateExcelFORIndicatorClassification(xlApp, xlWbk, AppGeneral.ClassificationType.Institution)
                        Case "TH"
                            CreateExcelFORIndicatorClassification(xlApp, xlWbk, AppGeneral.ClassificationType.Theme)
                        Case "CONV"
                            CreateExcelFORIndicatorClassification(xlApp, xlWbk, AppGeneral.ClassificationType.Convention)
                        Case "SECT"
                            CreateExcelFORIndicatorClassification(xlApp, xlWbk, AppGeneral.ClassificationType.Sector)
                    End Select
                Next
            End If
#End Region

SaveWorkbooks:
            ' Cleared before the closing loop, which reuses xlWbk for each workbook.
            xlWbk_Data = Nothing

            Dim iWbk As Integer
            ' The loop runs from the last workbook to the first because Close removes a workbook
            ' from the collection; going forward would shift the indexes and skip workbooks.
            For iWbk = xlApp.Workbooks.Count To 1 Step -1
                xlWbk = xlApp.Workbooks(iWbk)
                xlWbk.Save()
                xlWbk.Close(True)
            Next

            AppGeneral.goStatusBar.progressBar.Visible = False

        Finally
            ' Excel is closed here even when the export throws.
            xlApp1.Close()

            Me.Cursor = Cursors.Default

            oCurrentThread.CurrentCulture = sCultureOld
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The path is passed to Process.Start, so the shell opens the folder in a window. An empty
    ''' path does nothing.
    ''' </summary>
    Private Sub displayFldr()
        Dim psi As System.Diagnostics.ProcessStartInfo
        Dim process As System.Diagnostics.Process
        If txtFolderLocation.Text.Length > 0 Then
            Try
                ' tell the process what shell window style to use and the name of the app to run
                psi = New System.Diagnostics.ProcessStartInfo(txtFolderLocation.Text)
                ' set the window style
                psi.WindowStyle = ProcessWindowStyle.Normal

                ' Start the folder view
                process = System.Diagnostics.Process.Start(psi)
            Catch ex As Exception
                ' A failure to open the folder is reported to the user and is not rethrown.
                AppGeneral.ShowErrorMessage(ex)
            End Try

        End If
    End Sub

End Class
