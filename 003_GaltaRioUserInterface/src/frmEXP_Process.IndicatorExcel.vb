' Builds Excel workbooks for data export: blank data-entry sheets for each indicator and unit, and
' a sheet listing every distinct indicator. CreateNewDES works out the output folder and copies
' the DataEntry.xls template. It either adds sheets to one shared workbook or writes a separate
' file per indicator and unit, then fills the header from the indicator's sector chain. Because
' the workbook is passed ByRef, the caller keeps the opened workbook between calls in one-workbook
' mode. createIndicatorExcel loads the indicators into a two-column array and hands it to the
' shared export routine, updating the status-bar progress bar as it goes.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityLib
Imports GaltaRio.Lib.DI_LibBAL.UtilityLib.Reflection
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.Data.Odbc
Imports System.IO
Imports System.Data.OleDb

''' -----------------------------------------------------------------------------
''' <summary>
''' This file contains all Data Export related functions
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class frmEXP_Process
    Inherits RTLForm

#Region "Class level variables"

#End Region

    ''' <summary>
    ''' Returns the prepared worksheet, or Nothing when no folder is known, an old file is locked,
    ''' or any exception occurs. In one-workbook mode the first call opens the workbook and stores
    ''' it in oExlWB. Later calls only append a sheet to it. IUSNId is used only to look up the
    ''' sector chain.
    ''' </summary>
    Private Function CreateNewDES(ByRef oExlApp As Object, ByRef oExlWB As Object, ByVal sIndicatorName As String, ByVal sUnitName As String, ByVal sIndicatorGId As String, ByVal sUnitGId As String, ByVal IUSNId As Integer) As Object
        Dim dvSector As DataView
        Dim oExlSheet As Object
        Dim sClass As String, sFileName As String, sSector As String
        Dim oRange As Excel.Range
        Dim i As Integer
        Try
            sFileName = ""
            sFileName = txtFolderLocation.Text
            ' The folder comes from the text box and falls back to the first MRU entry. If both
            ' are empty, nothing is exported.
            If sFileName Is Nothing OrElse sFileName.Length = 0 Then
                sFileName = getFirstMRUElement()
                If sFileName.Length = 0 Then
                    Return Nothing
                End If
            End If

            ' Makes sure the folder ends in a separator so a file name can be appended, e.g.
            ' "C:\Out" becomes "C:\Out/".
            If Mid(sFileName, sFileName.Length) = "\" Or Mid(sFileName, sFileName.Length) = "/" Then
            Else
                sFileName &= "/"
            End If

            ' In one-workbook mode a single file named after the database is created, and only
            ' when no workbook is open yet.
            If AppGeneral.gbExp_OneWorkbook Then
                If oExlWB Is Nothing Then
                    sFileName = sFileName & "Data_" & Path.GetFileNameWithoutExtension(AppGeneral.goUserSelection_EXP.DbName) & ".xls"
                    ' Each created path is added to msExcelFiles, with entries separated by
                    ' sDelimiter.
                    If msExcelFiles.Length > 0 Then
                        msExcelFiles = msExcelFiles & sDelimiter & sFileName
                    Else
                        msExcelFiles = sFileName
                    End If
                    ' An existing file is deleted first. If that fails, for example because Excel
                    ' holds the file open, the File_In_Use message is shown and the method returns
                    ' Nothing.
                    Try
                        If File.Exists(sFileName) Then
                            File.Delete(sFileName)
                        End If
                    Catch exFile As Exception
                        AppGeneral.ShowMsg(AppGeneral.MessageStrings.File_In_Use, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return Nothing
                    End Try
                    ' The new file is a copy of the DataEntry.xls template, so the template's
                    ' layout is kept and only cell values are written afterwards.
                    File.Copy(AppGeneral.gsFldrTemplates & "/DataEntry.xls", sFileName)
                    oExlWB = oExlApp.Workbooks.Open(sFileName)
                    oExlSheet = oExlWB.Worksheets(1)
                    lvwSS.Columns(0).Text = msLocation & " - " & sFileName
                    ' The sheet is named from the current sheet count, e.g. the third sheet
                    ' becomes "Data 3".
                    oExlSheet.Name = "Data " & CType(oExlWB, Excel.Workbook).Sheets.Count
                Else
                    ' The omitted first argument plus the last sheet as the After argument places
                    ' the new sheet at the end of the workbook.
                    oExlSheet = oExlWB.Worksheets.Add(, oExlWB.Worksheets.Item(CType(oExlWB, Excel.Workbook).Sheets.Count))
                    oExlSheet.Name = "Data " & CType(oExlWB, Excel.Workbook).Sheets.Count
                End If
            Else
                ' In per-file mode each indicator and unit pair gets
                ' "Data_<indicator>_<unit>.xls", both parts passed through MakeValidFileName.
                sFileName = sFileName & "Data_" & DE_Module.MakeValidFileName(sIndicatorName) & "_" & DE_Module.MakeValidFileName(sUnitName) & ".xls"
                Try
                    If File.Exists(sFileName) Then
                        File.Delete(sFileName)
                    End If
                Catch exFile As Exception
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.File_In_Use, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return Nothing
                End Try
                File.Copy(AppGeneral.gsFldrTemplates & "/DataEntry.xls", sFileName)
                oExlWB = oExlApp.Workbooks.Open(sFileName)
                oExlSheet = oExlWB.Worksheets(1)
            End If

            sSector = ""
            sClass = ""
            ' The first row of the chain is the sector and the later rows form the class. With
            ' rows A, B, C: sector A, class " B C". With A, B: class B. With only A: the class is
            ' empty.
            dvSector = DE_Module.ExecuteMethod_Exp("GetSectorChain_Indicator", New Object() {IUSNId})
            If dvSector.Count > 0 Then
                sSector = CStr(dvSector(0)(0))
                If dvSector.Count > 2 Then
                    For i = 1 To dvSector.Count - 1
                        sClass = sClass & " " & dvSector(i)(0).ToString()
                    Next
                ElseIf dvSector.Count = 1 Then
                    sClass = ""
                Else
                    sClass = dvSector(1)(0).ToString()
                End If
            End If
            dvSector.Dispose()

            ' Header layout: title in A1, then labels in column A with values in column B on rows
            ' 3, 4, 5 and 7. GUIDs go in column L when enabled, and the decimals label is at G7.
            ' Row 9 holds the eight column captions A to H, where the data starts.
            oExlSheet.Cells(1, 1) = "   " & msDataEntrySpreadsheet
            oExlSheet.Cells(3, 1) = msSector
            oExlSheet.Cells(3, 2) = sSector
            oExlSheet.Cells(4, 1) = msClass
            oExlSheet.Cells(4, 2) = sClass
            oExlSheet.Cells(5, 1) = msIndicator
            oExlSheet.Cells(5, 2) = sIndicatorName
            If AppGeneral.gbEXP_ShowGUID Then
                oExlSheet.Cells(5, 12) = sIndicatorGId
            End If
            oExlSheet.Cells(7, 1) = msUnit
            oExlSheet.Cells(7, 2) = sUnitName
            If AppGeneral.gbEXP_ShowGUID Then
                oExlSheet.Cells(7, 12) = sUnitGId
            End If
            oExlSheet.Cells(7, 7) = msDecimals
            oExlSheet.Cells(7, 8) = ""
            oExlSheet.Cells(9, 1) = msTime
            oExlSheet.Cells(9, 2) = msAreaId
            oExlSheet.Cells(9, 3) = msAreaName
            oExlSheet.Cells(9, 4) = msDataValue
            oExlSheet.Cells(9, 5) = msSubgroup
            oExlSheet.Cells(9, 6) = msSource
            oExlSheet.Cells(9, 7) = msFootnote
            oExlSheet.Cells(9, 8) = msDenominator

            ' The title is 14 pt, the label cells A1:A7 and G7 are bold, and the caption row is
            ' italic with continuous top and bottom borders.
            oExlSheet.Range(oExlSheet.Cells(1, 1), oExlSheet.Cells(1, 1)).Font.Size = 14
            oExlSheet.Range(oExlSheet.Cells(1, 1), oExlSheet.Cells(7, 1)).Font.Bold = True
            oExlSheet.Range(oExlSheet.Cells(7, 7), oExlSheet.Cells(7, 7)).Font.Bold = True

            oRange = oExlSheet.Range(oExlSheet.Cells(9, 1), oExlSheet.Cells(9, 8))
            oRange.Font.Italic = True
            oRange.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            oRange.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            oRange.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            With oRange.Borders(Excel.XlBordersIndex.xlEdgeTop)
                .LineStyle = Excel.XlLineStyle.xlContinuous
            End With
            With oRange.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Excel.XlLineStyle.xlContinuous
            End With

            Return oExlSheet
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A given file name is listed with a leading backslash; otherwise the entry is the indicator
    ''' and unit names.
    ''' </summary>
    Private Sub UpdateListView(ByVal sIndName As String, ByVal sUnitName As String, Optional ByVal sFileName As String = "")
        With lvwSS
            If sFileName.Length > 0 Then
                .Items.Add("\" & sFileName)
            Else
                .Items.Add(sIndName & " " & sUnitName)
            End If
            .Refresh()
        End With
    End Sub

    Private Function GetSectorValue() As String
        Return ""
    End Function

    Private Sub createIndicatorExcel(ByVal oExlApp As Object, ByVal oExlWB As Object, ByVal oExlSheet As Object)
        Dim arrData As Object
        Dim iRow As Integer, i As Integer
        Dim iRecordCount As Integer = 0
        Dim dtIndicator As DataTable = Nothing
        Try
            ' Fetches distinct indicators. Only columns 1 and 3 of each row are exported.
            Dim dvIndicator As DataView = DE_Module.ExecuteMethod_Exp("Indicator_GetDistinct", New Object() {"", True})
            dtIndicator = dvIndicator.Table
            dvIndicator.Dispose()
            dvIndicator = Nothing

            ' The progress maximum is the row count plus one, and the bar is set to each row index
            ' while filling.
            AppGeneral.SetProgressbar(0, dtIndicator.Rows.Count + 1)
            Me.Refresh()

            oExlSheet = CreateExcel_OtherExports(oExlApp, oExlWB, "Indicator")
            If oExlSheet Is Nothing Then
                Exit Sub
            End If

            ' The array has one row per indicator and two columns. iRow advances in step with i,
            ' so it matches the table row.
            arrData = New Object(dtIndicator.Rows.Count - 1, 1) {}
            For i = 0 To dtIndicator.Rows.Count - 1
                With dtIndicator.Rows(i)
                    arrData(iRow, 0) = dtIndicator.Rows(i)(1).ToString()
                    arrData(iRow, 1) = dtIndicator.Rows(i)(3).ToString()
                    iRow += 1
                    iRecordCount += 1
                End With
                AppGeneral.goStatusBar.progressBar.Value = i
            Next
            ' The count passed on is the row count minus one, e.g. 5 indicators give 4.
            iRecordCount -= 1

            SaveOtherExportsTOExcelSheet(oExlWB, oExlSheet, arrData, iRecordCount, "Indicator")
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' The table is disposed in Finally, so it is released even when the export fails.
            If dtIndicator IsNot Nothing Then
                dtIndicator.Dispose()
            End If
        End Try
    End Sub

End Class
