Namespace Queries

    Partial Public Class QueryBase

#Region "Export and Split"
        ''' <summary>The units (Unit_NId, Unit_Name, Unit_Global): all of them, or those of a comma list of NIds.</summary>
        Public Function Unit_Get(ByVal sNIds As String) As DataView
            Return Query("SELECT Unit_NId, Unit_Name, Unit_Global FROM " & Tbl("Unit") & IdFilter("Unit_NId", sNIds) & " ORDER BY Unit_Name", SplitIds(sNIds))
        End Function

        ''' <summary>The subgroups (Subgroup_Val_NID, Subgroup_Val, Subgroup_Val_Global): all of them, or those of a comma list of NIds.</summary>
        Public Function SG_Get(ByVal sNIds As String) As DataView
            Return Query("SELECT Subgroup_Val_NId AS Subgroup_Val_NID, Subgroup_Val, Subgroup_Val_Global FROM " & Tbl("Subgroup_Vals") & _
                         IdFilter("Subgroup_Val_NId", sNIds) & " ORDER BY Subgroup_Val", SplitIds(sNIds))
        End Function

        Public Function Time_Get() As DataView
            Return Query("SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod", False) & " ORDER BY TimePeriod")
        End Function

        ''' <summary>The classifications of a type (IC_NID, IC_Name, IC_Global); for sources, those below a publisher.</summary>
        Public Function IC_GetDistinct(ByVal eType As Object) As DataView
            Dim sCode As String = TypeCode(eType)
            Return Query("SELECT IC_NId AS IC_NID, IC_Name, IC_Global FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = {0}" & _
                         If(sCode = "SR", " AND IC_Parent_NId <> -1", "") & " ORDER BY IC_Name", sCode)
        End Function

        ''' <summary>The indicators (Indicator_NId, Indicator_Name, Indicator_Global, Indicator_GId): all of them, or those of a comma list of NIds.</summary>
        Public Function Indicator_GetDistinct(ByVal sNIds As String, ByVal bSorted As Boolean) As DataView
            Return Query("SELECT Indicator_NId, Indicator_Name, Indicator_Global, Indicator_GId FROM " & Tbl("Indicator") & _
                         IdFilter("Indicator_NId", sNIds) & If(bSorted, " ORDER BY Indicator_Name", ""), SplitIds(sNIds))
        End Function

        ''' <summary>Every area: Area_ID, Area_Name, Area_Level, Area_GId and the Area_ID of its parent.</summary>
        Public Function EXP_Area() As DataView
            Return Query("SELECT A.Area_ID, A.Area_Name, A.Area_Level, A.Area_GId, P.Area_ID AS Parent_Area_ID FROM " & Tbl("Area") & " A LEFT JOIN " & _
                         Tbl("Area") & " P ON A.Area_Parent_NId = P.Area_NId ORDER BY A.Area_Level, A.Area_ID")
        End Function

        ''' <summary>The sector chain of an IUS, one IC_Name a row: its sector first, then the classes below it down to the one the IUS is in.</summary>
        Public Function GetSectorChain_Indicator(ByVal iIUSNId As Integer) As DataView
            Dim oChain As New DataTable
            oChain.Columns.Add("IC_Name")
            Dim oLink As DataView = Query("SELECT C.IC_Name, C.IC_Parent_NId FROM " & Tbl("Indicator_Classifications") & " C INNER JOIN " & _
                Tbl("Indicator_Classifications_IUS", False) & " L ON C.IC_NId = L.IC_NId WHERE L.IUSNId = {0} AND C.IC_Type = {1}", iIUSNId, "SC")
            While oLink.Count > 0
                oChain.Rows.InsertAt(oChain.NewRow(), 0)
                oChain.Rows(0)("IC_Name") = oLink(0)("IC_Name")
                oLink = Query("SELECT IC_Name, IC_Parent_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId = {0}", CInt(oLink(0)("IC_Parent_NId")))
            End While
            Records = oChain.Rows.Count
            Return oChain.DefaultView
        End Function

        ''' <summary>
        ''' The data of the selected indicators (or IUS), units, subgroups, sources, time periods and
        ''' areas (each filter only when something is selected), one row a value with the columns of
        ''' a data-entry spreadsheet, an indicator and unit's rows together.
        ''' </summary>
        Public Function Data_GetAutoSelect_Exp() As DataView
            Dim oValues As New List(Of Object)
            Dim sWhere As String = ExportFilter(oValues, "D.TimePeriod_NId", "D.Area_NId")
            If UserSelections.Source <> "" Then sWhere &= AndIn("D.Source_NId", UserSelections.Source, oValues)
            Return Query("SELECT" & DATA_COLUMNS & "T.TimePeriod, A.Area_ID, A.Area_Name, D.Data_Value, C.IC_Name, F.FootNote AS Footnote, D.Data_Denominator FROM ((((((((" & _
                Tbl("Data", False) & " D INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & " IUS ON D.IUSNId = IUS.IUSNId)" & _
                " INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId) INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId)" & _
                " INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId) INNER JOIN " & Tbl("TimePeriod", False) & " T ON D.TimePeriod_NId = T.TimePeriod_NId)" & _
                " INNER JOIN " & Tbl("Area") & " A ON D.Area_NId = A.Area_NId) LEFT JOIN " & Tbl("Indicator_Classifications") & " C ON D.Source_NId = C.IC_NId)" & _
                " LEFT JOIN " & Tbl("FootNote") & " F ON D.FootNote_NId = F.FootNote_NId)" & sWhere & DATA_ORDER, oValues.ToArray)
        End Function

        ''' <summary>A blank data-entry row for each selected IUS, time period and area, with no value, source, footnote or denominator.</summary>
        Public Function Data_GetBlankDSE_Exp() As DataView
            Dim oValues As New List(Of Object)
            Dim sWhere As String = ExportFilter(oValues, "T.TimePeriod_NId", "A.Area_NId")
            Return Query("SELECT" & DATA_COLUMNS & "T.TimePeriod, A.Area_ID, A.Area_Name, NULL AS Data_Value, NULL AS IC_Name, NULL AS Footnote, NULL AS Data_Denominator FROM (((" & _
                Tbl("Indicator_Unit_Subgroup", False) & " IUS INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
                " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId) INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId), " & _
                Tbl("TimePeriod", False) & " T, " & Tbl("Area") & " A" & sWhere & DATA_ORDER, oValues.ToArray)
        End Function

        Private Const DATA_COLUMNS As String = " IUS.IUSNId, I.Indicator_NId, I.Indicator_Name, I.Indicator_GId, U.Unit_NId, U.Unit_Name, U.Unit_GId, S.Subgroup_Val, S.Subgroup_Val_GId, "
        Private Const DATA_ORDER As String = " ORDER BY I.Indicator_Name, I.Indicator_NId, U.Unit_Name, U.Unit_NId, S.Subgroup_Val, T.TimePeriod, A.Area_ID"

        ''' <summary>" WHERE 1 = 1" and the export's selections of indicators (or IUS), units, subgroups, time periods and areas, their ids added to oValues.</summary>
        Private Function ExportFilter(ByVal oValues As List(Of Object), ByVal sTimeColumn As String, ByVal sAreaColumn As String) As String
            Dim sWhere As String = " WHERE 1 = 1"
            With UserSelections
                For Each oFilter As String() In New String()() {New String() {If(.ShowIUS, "IUS.IUSNId", "IUS.Indicator_NId"), .Indicators}, _
                        New String() {"IUS.Unit_NId", .Unit_Exp}, New String() {"IUS.Subgroup_Val_NId", .SG_Exp}, _
                        New String() {sTimeColumn, .Time}, New String() {sAreaColumn, .Areas}}
                    If oFilter(1) <> "" Then sWhere &= AndIn(oFilter(0), oFilter(1), oValues)
                Next
            End With
            Return sWhere
        End Function

        ''' <summary>" WHERE column IN (...)" for a comma list of NIds, or nothing when the list is empty.</summary>
        Private Shared Function IdFilter(ByVal sColumn As String, ByVal sNIds As String) As String
            If SplitIds(sNIds).Length = 0 Then Return ""
            Return " WHERE " & sColumn & InList(sNIds, 0)
        End Function
#End Region

    End Class

End Namespace
