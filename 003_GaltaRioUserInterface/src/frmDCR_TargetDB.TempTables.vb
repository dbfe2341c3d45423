' Creates and removes working tables in the database reached through gDCR_DB. CreateTempTable
' copies a source table into a named working table, adds a Mapped column set to false, and can
' keep only the rows of one IC_type. DropLinkTables drops a fixed set of lnk_ and
' underscore-prefixed tables. Drop errors are ignored in both, so a table that does not exist
' never stops the work.
Imports GaltaRio.Lib.DI_LibBAL

Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinTree


Partial Public Class frmDCR_TargetDB
    Inherits RTLForm


#Region "Create Temporary table for the working database"
    Private Sub CreateTempTable(ByVal sSourcetable As String, ByVal sTempTableName As String, Optional ByVal sClassification As String = "")
        ' SELECT INTO creates its target table, so any old copy is dropped first; the error raised
        ' when no such table exists is swallowed.
        Try
            '' Introduced these statements to delete the temporary table if it already exists
            gDCR_DB.ExecuteNonQuery("DROP TABLE " & sTempTableName)
        Catch ex As Exception
        End Try


        'table if classification is null or blank
        If sClassification.Trim.Length = 0 Then
            ' A blank or whitespace-only classification copies every row, with no IC_type filter.
            gDCR_DB.ExecuteNonQuery("SELECT * , false as Mapped INTO " & sTempTableName & " FROM " & sSourcetable)
            Exit Sub
        End If
        Dim sICType As String
        ' Each accepted code is passed through unchanged, e.g. "TH" yields WHERE IC.IC_type =
        ' 'TH'.
        Select Case sClassification
            Case "GL"
                sICType = "GL"
            Case "TH"
                sICType = "TH"
            Case "CN"
                sICType = "CN"
            Case "IN"
                sICType = "IN"
            Case "SR"
                sICType = "SR"
        End Select
        ' Every copied row starts with Mapped = false.
        gDCR_DB.ExecuteNonQuery("SELECT *, false as Mapped INTO " & sTempTableName & " FROM " & sSourcetable & " IC  WHERE  IC.IC_type = '" & sICType & "' ")

    End Sub
#End Region

#Region "Drop Link tables"
    Private Sub DropLinkTables()
        Dim sTable As String
        Dim i As Integer
        ' The 26 cases are 12 lnk_ tables followed by 14 underscore-prefixed working tables.
        For i = 1 To 26
            Select Case i
                Case 1 : sTable = "lnk_Ind"
                Case 2 : sTable = "lnk_Unit"
                Case 3 : sTable = "lnk_SG"
                Case 4 : sTable = "lnk_Area"
                Case 5 : sTable = "lnk_IUS"
                Case 6 : sTable = "lnk_Data"
                Case 7 : sTable = "lnk_IC_GL"
                Case 8 : sTable = "lnk_IC_TH"
                Case 9 : sTable = "lnk_IC_CN"
                Case 10 : sTable = "lnk_IC_SR"
                Case 11 : sTable = "lnk_IC_IN"
                Case 12 : sTable = "lnk_TIMEPERIOD"

                Case 13 : sTable = "_Area"
                Case 14 : sTable = "_Indicator"
                Case 15 : sTable = "_Unit"
                Case 16 : sTable = "_Subgroup_Vals"
                Case 17 : sTable = "_IUS"
                Case 18 : sTable = "_IC_GL"
                Case 19 : sTable = "_IC_TH"
                Case 20 : sTable = "_IC_IN"
                Case 21 : sTable = "_IC_CN"
                Case 22 : sTable = "_IC_SR"
                Case 23 : sTable = "_Data"
                Case 24 : sTable = "_TimePeriod"
                Case 25 : sTable = "_Temp_trg_data"
                Case 26 : sTable = "_Temp_Data"
            End Select
            ' Each drop has its own Try, so a missing table does not stop the remaining drops.
            Try
                gDCR_DB.ExecuteNonQuery("Drop table " & sTable)
            Catch ex As Exception
            End Try
        Next
    End Sub
#End Region

End Class
