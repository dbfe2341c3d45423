Namespace Queries

    Partial Public Class QueryBase

        ''' <summary>
        ''' The range check of the reports module: the numeric data values of the selected dataset
        ''' that lie below the Min_Value or above the Max_Value of their IUS, one IUS after another
        ''' (IUSNID, Indicator_Name, Unit_Name, Subgroup_Val, MIN_VALUE, MAX_VALUE, TIMEPERIOD,
        ''' AREA_ID, AREA_NAME, Data_Value, IC_NAME of the source). An IUS without a range, or with
        ''' both bounds 0, is not checked, as in data entry.
        ''' </summary>
        Public Function GetValues_RangeCheck() As DataView
            Dim oDB As New DI5_DB.DataBase(UserSelections.ServerType, UserSelections.DbName, UserSelections.Password, UserSelections.DBSource, UserSelections.UserName)
            Try
                Dim oAll As DataTable = oDB.ExecuteDataset( _
                    "SELECT IUS.IUSNId AS IUSNID, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, IUS.Min_Value AS MIN_VALUE, IUS.Max_Value AS MAX_VALUE," & _
                    " T.TimePeriod AS TIMEPERIOD, A.Area_ID AS AREA_ID, A.Area_Name AS AREA_NAME, D.Data_Value, C.IC_Name AS IC_NAME FROM ((((((" & _
                    Tbl("Data", False) & " D INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & " IUS ON D.IUSNId = IUS.IUSNId)" & _
                    " INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
                    " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId)" & _
                    " INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId)" & _
                    " INNER JOIN " & Tbl("TimePeriod", False) & " T ON D.TimePeriod_NId = T.TimePeriod_NId)" & _
                    " INNER JOIN " & Tbl("Area") & " A ON D.Area_NId = A.Area_NId)" & _
                    " INNER JOIN " & Tbl("Indicator_Classifications") & " C ON D.Source_NId = C.IC_NId" & _
                    " WHERE IUS.Min_Value IS NOT NULL AND IUS.Max_Value IS NOT NULL" & _
                    " ORDER BY IUS.IUSNId, T.TimePeriod, A.Area_ID").Tables(0)
                Dim oOut As DataTable = oAll.Clone()
                For Each oRow As DataRow In oAll.Rows
                    Dim dMin As Double = CDbl(oRow("MIN_VALUE"))
                    Dim dMax As Double = CDbl(oRow("MAX_VALUE"))
                    Dim sValue As String = oRow("Data_Value").ToString
                    If Not (dMin = 0 AndAlso dMax = 0) AndAlso IsNumeric(sValue) AndAlso (CDbl(sValue) < dMin OrElse CDbl(sValue) > dMax) Then
                        oOut.ImportRow(oRow)
                    End If
                Next
                Return oOut.DefaultView
            Finally
                oDB.Dispose()
            End Try
        End Function

    End Class

End Namespace
