Partial Public Class frmDCR_TargetDB
    Inherits RTLForm

    ''' <summary>
    ''' The compared elements: the link table of the reference element, the working table of the
    ''' target, the element table, its name column, "1" when the table is kept per language, and
    ''' the classification type (IC_Type) for classifications.
    ''' </summary>
    Private Shared ReadOnly msElements As String(,) = { _
        {"lnk_Ind", "_Indicator", "Indicator", "Indicator_Name", "1", ""}, _
        {"lnk_Unit", "_Unit", "Unit", "Unit_Name", "1", ""}, _
        {"lnk_SG", "_Subgroup_Vals", "Subgroup_Vals", "Subgroup_Val", "1", ""}, _
        {"lnk_Area", "_Area", "Area", "Area_ID", "1", ""}, _
        {"lnk_TIMEPERIOD", "_TimePeriod", "TimePeriod", "TimePeriod", "0", ""}, _
        {"lnk_IC_GL", "_IC_GL", "Indicator_Classifications", "IC_Name", "1", "GL"}, _
        {"lnk_IC_TH", "_IC_TH", "Indicator_Classifications", "IC_Name", "1", "TH"}, _
        {"lnk_IC_CN", "_IC_CN", "Indicator_Classifications", "IC_Name", "1", "CN"}, _
        {"lnk_IC_SR", "_IC_SR", "Indicator_Classifications", "IC_Name", "1", "SR"}, _
        {"lnk_IC_IN", "_IC_IN", "Indicator_Classifications", "IC_Name", "1", "IN"}}

    ''' <summary>
    ''' Compares the target database with the reference database of step 1: the reference tables
    ''' are linked into a working copy of the target, each target element is marked Mapped where
    ''' the reference holds the same name, and the elements left unmapped are written, element by
    ''' element, to DB_Comparison_Report_[target].xls in the reports folder, which is then opened.
    ''' </summary>
    Private Sub GenerateReport()
        ' Step 1 left the reference database in gsOrgDatabase and goUserSelection_DCR;
        ' ConnectDatabase replaces both with the target's.
        Dim sRefDatabase As String = gsOrgDatabase
        Dim sRefPrefix As String = goUserSelection_DCR.DataPrefix
        Dim sRefLanguage As String = goUserSelection_DCR.DefaultLanguage
        Dim oExcel As clsExcel = Nothing
        Dim oBook, oSheet As Object
        Dim sFile As String = ""
        Dim i, iRow As Integer

        Try
            If Not ConnectDatabase() Then Exit Sub
            Dim sPrefix As String = goUserSelection_DCR.DataPrefix
            Dim sLanguage As String = goUserSelection_DCR.DefaultLanguage
            For i = 0 To msElements.GetUpperBound(0)
                CreateLinkTable(gDCR_TempDatabasePath, sRefDatabase, msElements(i, 0), sRefPrefix & msElements(i, 2) & If(msElements(i, 4) = "1", sRefLanguage, ""))
            Next
            gDCR_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDCR_TempDatabasePath, "YOUR_DB_PASSWORD", "", "")

            oExcel = New clsExcel(False)
            oExcel.LoadExcel()
            oBook = oExcel.ExcelApp.Workbooks.Add
            oSheet = oBook.Worksheets.Item(1)
            oSheet.Name = "Comparison"
            oSheet.Cells(1, 1) = "Database Comparison Report"
            oSheet.Cells(1, 1).Font.Bold = True
            oSheet.Cells(3, 1) = "Reference"
            oSheet.Cells(3, 2) = sRefDatabase
            oSheet.Cells(4, 1) = "Target"
            oSheet.Cells(4, 2) = gsOrgDatabase
            iRow = 6
            For i = 0 To msElements.GetUpperBound(0)
                Dim sTemp As String = msElements(i, 1)
                Dim sColumn As String = msElements(i, 3)
                CreateTempTable(sPrefix & msElements(i, 2) & If(msElements(i, 4) = "1", sLanguage, ""), sTemp, msElements(i, 5))
                gDCR_DB.ExecuteNonQuery("UPDATE " & sTemp & " SET Mapped = True WHERE " & sColumn & " IN (SELECT " & sColumn & " FROM " & msElements(i, 0) & ")")
                ' Target elements that the reference lacks, one element block after another.
                oSheet.Cells(iRow, 1) = sTemp.TrimStart("_"c)
                oSheet.Cells(iRow, 1).Font.Bold = True
                For Each oRow As DataRowView In gDCR_DB.ExtractDataView("SELECT " & sColumn & " FROM " & sTemp & " WHERE Mapped = False ORDER BY " & sColumn)
                    oSheet.Cells(iRow, 2) = oRow(0).ToString
                    iRow += 1
                Next
                iRow += 1
            Next
            DropLinkTables()

            sFile = gsFldrReports & "DB_Comparison_Report_" & IO.Path.GetFileNameWithoutExtension(gsOrgDatabase) & ".xls"
            If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
            oBook.SaveAs(sFile)
            oBook.Close(False)
        Catch ex As Exception
            ShowErrorMessage(ex)
            sFile = ""
        Finally
            If oExcel IsNot Nothing Then oExcel.Close()
            If gDCR_DB IsNot Nothing Then gDCR_DB.Dispose()
            gDCR_DB = Nothing
        End Try

        If sFile.Length > 0 Then
            Try
                Process.Start(New ProcessStartInfo(sFile))
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
