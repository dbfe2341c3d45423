Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>
''' The data-summary report of a DevInfo database: for each element table of the database (in its
''' prefix and language) the number of records, written to an Excel workbook at
''' diprop_FileDestination. DI_ProcessAt reports the progress from 0 to 100.
''' </summary>
Public Class DI5_DB_SummaryReport

    Public Enum DBType
        SOURCE = 0
        TARGET = 1
    End Enum

    Public Event DI_ProcessAt(ByVal iProcessAt As Integer)

    Public diprop_Database_Name As String = ""
    Public diprop_Database_User As String = ""
    Public diprop_Database_Password As String = ""
    Public diprop_Database_Language_code As String = ""
    Public diprop_Database_Prefix As String = ""
    Public diprop_Database_type As DBType = DBType.SOURCE
    Public diprop_LanguageFile As String = ""
    Public diprop_FontName As String = ""
    Public diprop_FontSize As Integer
    Public diprop_FileDestination As String = ""

    ''' <summary>Tables counted: (table, has a language suffix).</summary>
    Private ReadOnly msTables As String(,) = { _
        {"Indicator", "1"}, {"Unit", "1"}, {"Subgroup_Vals", "1"}, {"Indicator_Unit_Subgroup", "0"}, _
        {"Indicator_Classifications", "1"}, {"Area", "1"}, {"Area_Level", "1"}, {"Area_Map", "0"}, _
        {"TimePeriod", "0"}, {"FootNote", "1"}, {"Data", "0"}}

    ''' <summary>
    ''' Counts the records of each table, writes the workbook and, with bOpenReport, opens it.
    ''' </summary>
    Public Sub dimet_GetSummaryReport(ByVal bOpenReport As Boolean)
        Dim oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, diprop_Database_Name, diprop_Database_Password, "", "")
        Dim oBook As New HSSFWorkbook()
        Dim oSheet As ISheet = oBook.CreateSheet("Summary")
        Dim i As Integer
        Try
            oSheet.CreateRow(0).CreateCell(0).SetCellValue(IO.Path.GetFileName(diprop_Database_Name))
            For i = 0 To msTables.GetUpperBound(0)
                Dim sTable As String = diprop_Database_Prefix & msTables(i, 0)
                If msTables(i, 1) = "1" Then sTable &= diprop_Database_Language_code
                Dim oRow As IRow = oSheet.CreateRow(i + 2)
                oRow.CreateCell(0).SetCellValue(msTables(i, 0))
                oRow.CreateCell(1).SetCellValue(CDbl(oDB.ExecuteScalar("SELECT COUNT(*) FROM " & sTable)))
                RaiseEvent DI_ProcessAt(CInt((i + 1) * 100 / (msTables.GetUpperBound(0) + 1)))
            Next
            Using oStream As New IO.FileStream(diprop_FileDestination, IO.FileMode.Create)
                oBook.Write(oStream)
            End Using
        Finally
            oDB.Dispose()
        End Try
        If bOpenReport Then Process.Start(diprop_FileDestination)
    End Sub
End Class
