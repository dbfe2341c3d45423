' Exports area and indicator-classification data to Excel workbooks that are built from template
' files and saved into the chosen output folder. createAreaExcel loads the area table and calls
' CreateExcel_OtherExports to copy the "Area" template into the folder and open it. It then copies
' the rows into a two-dimensional array and passes it to SaveOtherExportsTOExcelSheet, which
' writes the array from row 6 and saves. CreateExcelFORIndicatorClassification follows the same
' copy-and-open path by itself, hands the filling to FillIC and then saves. Each saved file is
' added to lvwSS, and goStatusBar's progress bar tracks the work.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft.Win32

Imports ADODB
Imports System.Xml.XPath
Imports Microsoft.VisualBasic
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityLib.File
Imports GaltaRio.Lib.DI_LibBAL.UtilityLib
Imports GaltaRio.Lib.DI_LibBAL.Lookup
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Metadata


Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityLib.DateUtility

Imports System.Diagnostics.Debug
Imports DI5_MessageBox

#End Region

Partial Public Class frmEXP_Process
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

#Region " Form and Class level declarations "
#End Region

#Region " Area / Indicator / Sector etc. Export Process "

    Private Sub createAreaExcel(ByVal oExlApp As Object, ByVal oExlWB As Object, ByVal oExlSheet As Object)
        Dim ArrData As Object = Nothing
        Dim intRowCount As Integer
        Dim iRow As Integer
        Dim i As Integer = 0
        Dim oDrRow As DataView
        Dim dtArea As DataTable
        Try
            ' The view is used only to reach its table, so it is disposed at once and only dtArea
            ' is kept.
            oDrRow = DE_Module.ExecuteMethod_Exp("EXP_Area")
            dtArea = oDrRow.Table
            oDrRow.Dispose()
            oDrRow = Nothing
            ' The maximum is the row count plus one, while the loop sets values 0 to Count-1, so
            ' the bar stops one step short of full here.
            SetProgressbar(0, dtArea.Rows.Count + 1)
            Refresh()
            ' The returned sheet goes into the local parameter only; oExlWB is updated through the
            ' ByRef argument and is what the save step later uses.
            oExlSheet = CreateExcel_OtherExports(oExlApp, oExlWB, "Area")
            If oExlSheet Is Nothing Then
                Exit Sub
            End If
            ' Upper bounds Count-1 and 4 give one array row per table row and five columns, which
            ' matches the five columns the save step writes for "area".
            ReDim ArrData(dtArea.Rows.Count - 1, 4)
            For iRow = 0 To dtArea.Rows.Count - 1
                Dim oDr As DataRow = dtArea.Rows(iRow)
                ArrData(intRowCount, 0) = dtArea.Rows(iRow)(0).ToString
                ArrData(intRowCount, 1) = dtArea.Rows(iRow)(1).ToString
                ArrData(intRowCount, 2) = dtArea.Rows(iRow)(2).ToString
                ArrData(intRowCount, 3) = dtArea.Rows(iRow)(3).ToString
                ArrData(intRowCount, 4) = dtArea.Rows(iRow)(4).ToString

                intRowCount = intRowCount + 1
                i = i + 1
                oDr = Nothing
                goStatusBar.progressBar.Value = iRow
            Next
            ' i counts the copied rows and is lowered to the last zero-based index, because the
            ' save step adds it to the first data row 6. For example, 3 rows give i = 2, which
            ' fills rows 6 to 8. An empty table writes and saves nothing, but the template copy is
            ' already in the output folder.
            If i > 0 Then
                i = i - 1
                If Not IsNothing(oExlWB) And Not IsNothing(oExlSheet) Then
                    SaveOtherExportsTOExcelSheet(oExlWB, oExlSheet, ArrData, i, "Area")
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' The Nothing check covers a failure that happens before dtArea is assigned.
            If Not dtArea Is Nothing Then
                dtArea.Dispose()
            End If
        End Try
    End Sub
    ' Creates the Excel file for other exports.
    Private Function CreateExcel_OtherExports(ByRef oExlApp As Object, ByRef oExlWB As Object, ByVal sExportType As String) As Object
        Dim oExlSheet As Object
        Dim irow As Integer
        Dim sTemplateXLS As String
        Try
            Dim sPath As String = ""
            sPath = txtFolderLocation.Text
            ' An empty folder box falls back to the first MRU entry, and an empty result aborts
            ' before any file is touched.
            If sPath Is Nothing OrElse sPath.Length = 0 Then
                sPath = getFirstMRUElement()
                If sPath.Length = 0 Then
                    Return Nothing
                End If
            End If
            ' Mid starting at Length returns the last character, so a separator is appended only
            ' when the path ends in neither kind of slash.
            If Mid(sPath, sPath.Length) = "\" Or Mid(sPath, sPath.Length) = "/" Then
            Else
                sPath = sPath & "/"
            End If
            sPath = sPath & sExportType & ".xls"
            ' If the old file cannot be deleted, usually because it is open, the export stops with
            ' a message instead of failing at the copy.
            If File.Exists(sPath) = True Then
                Try
                    File.Delete(sPath)
                Catch ex As Exception
                    ShowMsg(MessageStrings.File_In_Use, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return Nothing
                End Try
            End If
            ' Here irow is the last column of the formatted header row: 2 for area and 4 for
            ' indicator.
            irow = 2
            Select Case sExportType.ToLower
                Case "area"
                    irow = 2
                    sTemplateXLS = "Area.xls"
                Case "indicator"
                    irow = 4
                    sTemplateXLS = "Indicator.xls"
            End Select

            File.Copy(gsFldrTemplates & "/" & sTemplateXLS, sPath)
            ' Setting Normal attributes clears any read-only flag copied from the template, so the
            ' workbook can be saved later.
            File.SetAttributes(sPath, FileAttributes.Normal)
            oExlWB = oExlApp.Workbooks.Open(sPath)

            oExlSheet = oExlWB.Worksheets(1)

            lvwSS.Columns(0).Text = msLocation & " - " & sPath

            oExlSheet.Range(oExlSheet.Cells(1, 1), oExlSheet.Cells(1, 1)).Font.Size = 14
            ' Row 4 is the header row, shown in italics with top and bottom borders across columns
            ' 1 to irow.
            With oExlSheet.Range(oExlSheet.Cells(4, 1), oExlSheet.Cells(4, irow))
                .Font.Italic = True
                With .Borders(Excel.XlBordersIndex.xlEdgeTop)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                End With
            End With
            CreateExcel_OtherExports = oExlSheet
        Catch ex As Exception
            ShowErrorMessage(ex)
            CreateExcel_OtherExports = Nothing
        End Try
    End Function
    Private Sub SaveOtherExportsTOExcelSheet(ByRef oExlWB As Object, ByRef oExlSheet As Object, ByVal ArrData As Object, ByVal iIUCount As Integer, ByVal sExportType As String)
        Dim oRange As Object
        Dim i As Integer = 11 + iIUCount

        Dim icol As Integer = 2

        ' icol is the last column of the data block: 5 for area and 2 for indicator. ArrData must
        ' have exactly that many columns.
        Select Case sExportType.ToLower

            Case "area"
                icol = 5
            Case "indicator"
                icol = 2
        End Select

        ' Assigning the whole array to the range writes every cell in one call. The range spans
        ' rows 6 to 6+iIUCount, so iIUCount must be the row count minus one.
        oRange = oExlSheet.Range(oExlSheet.Cells(6, 1), oExlSheet.Cells(6 + iIUCount, icol))
        oRange.Value = ArrData
        ' The font size and AutoFit cover the header row through the last data row, across columns
        ' 1 to 12.
        oRange = oExlSheet.Range(oExlSheet.Cells(4, 1), oExlSheet.Cells(6 + iIUCount, 12))
        oRange.Font.Size = giAppFontSize
        oRange.Columns.AutoFit()
        oExlWB.Save()
        With lvwSS
            ' The list shows only the file name. The full folder path was already placed in the
            ' column header when the workbook was opened.
            .Items.Add("\" & sExportType & ".xls")
            .Refresh()
        End With
    End Sub
#End Region

#Region " CreateExcelFORIndicatorClassification "
    Private Function CreateExcelFORIndicatorClassification(ByRef oExlApp As Object, ByRef oExlWB As Object, ByVal sExportType As ClassificationType) As Excel.Worksheet
        Dim oExlSheet As Object
        Dim sPath As String
        Dim sExcelTemplate As String
        Try
            sPath = ""
            sPath = txtFolderLocation.Text
            If sPath Is Nothing OrElse sPath.Length = 0 Then
                sPath = getFirstMRUElement()
                If sPath.Length = 0 Then
                    Return Nothing
                End If
            End If

            If Mid(sPath, sPath.Length) = "\" Or Mid(sPath, sPath.Length) = "/" Then
            Else
                sPath = sPath & "/"
            End If

            ' The bar runs from 0 to 10 in fixed steps (2, 3, 7, 9, 10), not in proportion to the
            ' data.
            SetProgressbar(0, 10)
            Select Case sExportType
                Case ClassificationType.CF
                    sExcelTemplate = "CF.xls"
                Case ClassificationType.Convention
                    sExcelTemplate = "Convention.xls"
                Case ClassificationType.Goal
                    sExcelTemplate = "Goal.xls"
                Case ClassificationType.Institution
                    sExcelTemplate = "Institution.xls"
                Case ClassificationType.Theme
                    sExcelTemplate = "Theme.xls"
                Case ClassificationType.Sector
                    sExcelTemplate = "Sector.xls"
            End Select

            ' Unlike the other exports, the output file takes the template's own name.
            sPath = sPath & sExcelTemplate

            If File.Exists(sPath) = True Then
                Try
                    File.Delete(sPath)
                Catch ex As Exception
                    ShowMsg(MessageStrings.File_In_Use, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return Nothing
                End Try
            End If

            File.Copy(gsFldrTemplates & "/" & sExcelTemplate, sPath)
            File.SetAttributes(sPath, FileAttributes.Normal)

            goStatusBar.progressBar.Value = 2

            oExlWB = oExlApp.Workbooks.Open(sPath)
            oExlSheet = oExlWB.Worksheets(1)

            lvwSS.Columns(0).Text = msLocation & " - " & sPath
            goStatusBar.progressBar.Value = 3
            ' CType between enums keeps the numeric value, so each ClassificationType member must
            ' share its number with the matching ICType member.
            FillIC(CType(sExportType, ICType), oExlSheet)

            goStatusBar.progressBar.Value = 7

            oExlWB.Save()
            goStatusBar.progressBar.Value = 9
            With lvwSS
                .Items.Add("\" & sExcelTemplate)
                .Refresh()
            End With
            goStatusBar.progressBar.Value = 10
            ' The sheet is returned after the workbook is saved. Any failure, including a file
            ' that cannot be deleted, returns Nothing instead.
            Return CType(oExlSheet, Excel.Worksheet)
        Catch ex As Exception
            ShowErrorMessage(ex)
            Return Nothing
        End Try
    End Function

#End Region

End Class
