Imports System.Data.OleDb
Imports DI5_DAQuery
Imports DI5_DB
Partial Public Class frmEXP_Process
    Inherits RTLForm

#Region "Methods"

    Private Function FillIC(ByVal eICType As ICType, ByRef oExlWS As Object) As Object
        Dim tempICinfo As New DataTable()
        Dim ArrLBL() As String
        Dim ExcelAppICInfo As Collection
        Dim intCntr As Integer
        Dim intCntr2 As Integer
        Dim arrData As Object = Nothing
        Dim XcelNR As Integer
        Dim XcelNC As Integer
        Dim iMaxLevel As Integer
        Dim icRow As DataRow
        Dim icRows() As DataRow
        Dim oQueries As DI5_DAQuery.Queries
        Dim oConDB As DataBase
        Dim datRdr As OleDbDataReader
        Dim dvICInfo As DataView
        Dim dvICInfoRow As DataRowView
        Dim XmlICLanguageDoc As System.Xml.XmlDocument
        Dim lblStr As String
        Dim ActualPrefix As String
        Dim CurLanguage As String
        Dim strICInfoType As String
        Dim XcelCC As Integer
        Dim sSql As String
        Dim tempEx As Exception

        With tempICinfo
            Dim pks(0) As DataColumn
            pks(0) = .Columns.Add("ID", GetType(System.Int32))
            pks(0).Unique = True
            .PrimaryKey = pks
            .Columns.Add("Parent_ID", GetType(System.Int32))
            .Columns.Add("LABEL", GetType(System.String))
            .Columns.Add("ACT_LABEL", GetType(System.String))
        End With
        ActualPrefix = AppGeneral.goUserSelection_EXP.DataPrefix
        ActualPrefix = ActualPrefix.Substring(0, ActualPrefix.Length - 1)
        CurLanguage = AppGeneral.goUserSelection_EXP.DefaultLanguage
        CurLanguage = CurLanguage.Substring(1)
        oConDB = New DataBase(DBServerType.MsAccess, AppGeneral.goUserSelection_EXP.DbName, "<database-password>", "", "")
        oQueries = New DI5_DAQuery.Queries()
        oQueries.TablePrefix = ActualPrefix : oQueries.Language = CurLanguage
        datRdr = CType(oConDB.ExecuteReader(oQueries.Get_IC_Info_Type(eICType, "", ""), CommandBehavior.Default), OleDbDataReader)
        While datRdr.Read()
            icRow = tempICinfo.NewRow
            ' The parent's row must already be in the table for its path to be found, so this
            ' relies on parents being read before their children. Otherwise a child starts a new
            ' path of its own.
            icRows = tempICinfo.Select("ID=" & datRdr("IC_Parent_NID").ToString)
            icRow("ID") = datRdr("IC_Nid")
            icRow("Parent_ID") = datRdr("IC_Parent_NID")
            icRow("ACT_LABEL") = datRdr("IC_Name").ToString
            If icRows.Length > 0 Then
                ' Each stored LABEL is the full path from the root, joined by "{[~-~]}". A parent
                ' with n segments gives its child n+1 segments.
                ArrLBL = Split(icRows(0)("LABEL").ToString, "{[~-~]}") 'This gives us number of indents.
                ' The largest parent segment count seen equals the UBound of the deepest labels.
                ' For example, a three-level path gives iMaxLevel = 2.
                If iMaxLevel < ArrLBL.Length Then iMaxLevel = ArrLBL.Length
                icRow("LABEL") = icRows(0)("LABEL").ToString & "{[~-~]}" & datRdr("IC_Name").ToString
            Else
                icRow("LABEL") = datRdr("IC_Name")
            End If
            tempICinfo.Rows.Add(icRow)
        End While
        tempICinfo.AcceptChanges() : datRdr.Close() : datRdr = Nothing : ArrLBL = Nothing
        AppGeneral.goStatusBar.progressBar.Value = 4 ''This is to show progressbar after label extraction

        ''Total number of level of label possible under this IC type
        XcelNC = iMaxLevel + 1 + 3 'We need two columns for Indicator and Subgroup. and one for Unit = Two
        XcelNR = 0 'XcelNR Initialized for later use
        ExcelAppICInfo = New Collection
        arrData = New Object(0 To XcelNC - 1) {}

        ''Load Sheet And Define Range
        For intCntr = 0 To tempICinfo.Rows.Count - 1
            ArrLBL = Split(tempICinfo.Rows(intCntr)("LABEL").ToString, "{[~-~]}")

            'Lets make sure it has the length as number of column to insert
            If UBound(ArrLBL) = iMaxLevel Then
                'Now we know that number of columns inclusive of IC label and Inicator Name etc. If IC under consideration does not have child then 
                'initialize all columns to empty string
                dvICInfo = Nothing
                Try
                    sSql = oQueries.EXP_FindChild_ICNID(CInt(tempICinfo.Rows(intCntr)("ID")), True, "")
                    dvICInfo = oConDB.ExtractDataView(sSql)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                If dvICInfo IsNot Nothing AndAlso dvICInfo.Count > 0 Then
                    For Each dvICInfoRow In dvICInfo
                        ' A new array is needed for every row. The Collection keeps a reference,
                        ' so reusing one array would leave every entry showing the last row's
                        ' values.
                        arrData = New Object(0 To XcelNC - 1) {}
                        For intCntr2 = 0 To UBound(ArrLBL)
                            arrData(intCntr2) = ArrLBL(intCntr2)
                        Next
                        ' After the loop, intCntr2 is UBound + 1, the first column after the
                        ' labels.
                        arrData(intCntr2) = dvICInfoRow("Indicator_Name").ToString
                        arrData(intCntr2 + 1) = dvICInfoRow("Unit_Name").ToString
                        arrData(intCntr2 + 2) = dvICInfoRow("Subgroup_val").ToString
                        ExcelAppICInfo.Add(arrData)
                    Next
                Else
                    arrData = New Object(0 To XcelNC - 1) {}
                    For intCntr2 = 0 To UBound(ArrLBL)
                        arrData(intCntr2) = ArrLBL(intCntr2)
                    Next
                    ' An entry with no indicators still gets a row of its own, with the three
                    ' trailing columns empty.
                    arrData(intCntr2) = ""
                    arrData(intCntr2 + 1) = ""
                    arrData(intCntr2 + 2) = ""
                    ExcelAppICInfo.Add(arrData)
                End If
            End If 'Validation for length end
        Next

        AppGeneral.goStatusBar.progressBar.Value = 5
        XmlICLanguageDoc = AppGeneral2.GetLanguageFile("")
        ' The data block starts at worksheet row 4. Row 1 holds the title.
        XcelCC = 4
        Select Case eICType
            Case ICType.Sector : strICInfoType = "SECTOR" : XcelCC = 4
            Case ICType.Goal : strICInfoType = "GOAL" : XcelCC = 4
            Case ICType.CF : strICInfoType = "CF" : XcelCC = 4
            Case ICType.Institution : strICInfoType = "INSTITUTION" : XcelCC = 4
            Case ICType.Theme : strICInfoType = "THEME" : XcelCC = 4
            Case ICType.Convention : strICInfoType = "CONVENTION" : XcelCC = 4
            Case ICType.Source : strICInfoType = "SOURCE" : XcelCC = 4
        End Select
        ''Prepare Data to be dumped.
        'lets first embedd array with related heading for multilevel
        Dim arDataToEnter As Object
        ' Row 0 holds the headings, and rows 1 to Count hold the data.
        arDataToEnter = New Object(0 To ExcelAppICInfo.Count + 1, 0 To XcelNC) {}
        'Then start assiging data other then from sector
        For intCntr2 = 0 To iMaxLevel
            ' This gives headings such as "SECTOR Label 1" up to "SECTOR Label " & (iMaxLevel + 1).
            arDataToEnter(0, intCntr2) = strICInfoType & " Label " & CStr(intCntr2 + 1)
        Next
        arDataToEnter(0, intCntr2) = "INDICATOR"
        arDataToEnter(0, intCntr2 + 1) = "UNIT"
        arDataToEnter(0, intCntr2 + 2) = "SUBGROUP"

        For intCntr = 1 To ExcelAppICInfo.Count
            For intCntr2 = 0 To XcelNC - 2
                arDataToEnter(intCntr, intCntr2) = ""
            Next
        Next

        For intCntr = 1 To ExcelAppICInfo.Count
            For intCntr2 = 0 To XcelNC - 1
                'Then start assiging data to dat that started at start-1 row of excel (due to header row)
                arDataToEnter(intCntr, intCntr2) = ExcelAppICInfo(intCntr)(intCntr2)
            Next
        Next
        AppGeneral.goStatusBar.progressBar.Value = 5

        'dumping data from array
        oExlWS.Range(oExlWS.Cells(XcelCC, 1), oExlWS.Cells(XcelCC + intCntr - 1, XcelNC + 1)).Value = arDataToEnter
        oExlWS.Cells(1, 1).Value = strICInfoType
        oExlWS.Cells(1, 1).Font.SIZE = 14

        ''Set header borders
        oExlWS.Range(oExlWS.Cells(XcelCC, 1), oExlWS.Cells(XcelCC, XcelNC)).Borders.LineStyle = Excel.XlLineStyle.xlContinuous
        oExlWS.Range(oExlWS.Cells(XcelCC, 1), oExlWS.Cells(XcelCC, XcelNC)).Borders.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        For intCntr2 = 0 To iMaxLevel
            'set each label column for some equal width
            oExlWS.Range(oExlWS.Cells(XcelCC, intCntr2 + 1), oExlWS.Cells(XcelCC, intCntr2 + 1)).ColumnWidth = 20
        Next
        'Setting column width for the columns after the labels
        oExlWS.Range(oExlWS.Cells(XcelCC, intCntr2 + 1), oExlWS.Cells(XcelCC, intCntr2 + 1)).ColumnWidth = 40
        ' AutoFit only resizes to the contents of the rows in this range.
        oExlWS.Range(oExlWS.Cells(XcelCC, intCntr2 + 2), oExlWS.Cells(XcelCC + intCntr, intCntr2 + 3)).Columns.AutoFit()
        AppGeneral.goStatusBar.progressBar.Value = 6 ''End of IC insertion and enter 5 as the status under information extraction

    End Function

#End Region

End Class
