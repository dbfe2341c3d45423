Partial Public Class Queries
    ' The data entry module: sources and publishers, footnotes, time periods and the grid of
    ' values of the selected IUS, areas, periods and sources.

    ''' <summary>All sources (IC_NId, IC_Name, ...) below a publisher, whose name starts with
    ''' sStartsWith when given.</summary>
    Public Function DB_SelectAllSource(ByVal sStartsWith As String) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR' AND IC_Parent_NId <> -1" & _
               If(sStartsWith = "", "", " AND IC_Name LIKE " & Q(sStartsWith & "%")) & " ORDER BY IC_Name"
    End Function

    ''' <summary>The source named sName below the publisher iParentNId.</summary>
    Public Function DB_SelectISO(ByVal iParentNId As Integer, ByVal sName As String) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR' AND IC_Parent_NId = " & N(iParentNId) & " AND IC_Name = " & Q(sName)
    End Function

    ''' <summary>The publisher of a source: its name first.</summary>
    Public Function DB_SelectParentId(ByVal iSourceNId As Integer) As String
        Return "SELECT P.IC_Name, P.IC_NId, P.IC_Info FROM " & Tbl("Indicator_Classifications") & " P INNER JOIN " & Tbl("Indicator_Classifications") & _
               " C ON P.IC_NId = C.IC_Parent_NId WHERE C.IC_NId = " & N(iSourceNId)
    End Function

    ''' <summary>IC_Parent_NId of a source.</summary>
    Public Function getParentId(ByVal iSourceNId As Integer) As String
        Return "SELECT IC_Parent_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId = " & N(iSourceNId)
    End Function

    ''' <summary>The publisher named sName: IC_NId first.</summary>
    Public Function CheckParentName(ByVal sName As String) As String
        Return "SELECT IC_NId, IC_Name FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR' AND IC_Parent_NId = -1 AND IC_Name = " & Q(sName)
    End Function

    ''' <summary>How many sources a publisher has.</summary>
    Public Function CheckParentisvalid(ByVal iPublisherNId As Integer) As String
        Return "SELECT COUNT(*) FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Parent_NId = " & N(iPublisherNId)
    End Function

    ''' <summary>Deletes a source (or publisher) from the language table sLanguageSuffix ("_fr").</summary>
    Public Function Delete_Source(ByVal iICNId As Integer, ByVal sLanguageSuffix As String) As String
        Return "DELETE FROM " & TblIn("Indicator_Classifications", sLanguageSuffix) & " WHERE IC_NId = " & N(iICNId)
    End Function

    Public Function Delete_Time(ByVal iTimePeriodNId As Integer) As String
        Return "DELETE FROM " & Tbl("TimePeriod", False) & " WHERE TimePeriod_NId = " & N(iTimePeriodNId)
    End Function

    Public Function Delete_Data(ByVal iDataNId As Integer) As String
        Return "DELETE FROM " & Tbl("Data", False) & " WHERE Data_NId = " & N(iDataNId)
    End Function

    ''' <summary>Deletes a footnote from the language table sLanguageSuffix ("_fr").</summary>
    Public Function Delete_Footnotes(ByVal iFootnoteNId As Integer, ByVal sLanguageSuffix As String) As String
        Return "DELETE FROM " & TblIn("FootNote", sLanguageSuffix) & " WHERE FootNote_NId = " & N(iFootnoteNId)
    End Function

    ''' <summary>All footnotes (FootNote_NId, FootNote, FootNote_GId).</summary>
    Public Function Select_Footnotes() As String
        Return "SELECT FootNote_NId, FootNote, FootNote_GId FROM " & Tbl("FootNote") & " ORDER BY FootNote"
    End Function

    ''' <summary>The age periods of the subgroup list (AgePeriod).</summary>
    Public Function Get_SubVal_AgePeriod() As String
        Return "SELECT AgePeriod FROM " & Tbl("AgePeriod")
    End Function

    ''' <summary>The classifications of a type below a parent (IC_NId, IC_Name, IC_Global, ...).</summary>
    Public Function Indicator_GetTreeNodes(ByVal eType As ClassificationType, ByVal iParentNId As Integer) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = " & Q(ICTypeCode(eType)) & _
               " AND IC_Parent_NId = " & N(iParentNId) & " ORDER BY IC_Name"
    End Function

    ''' <summary>The sectors an IUS is linked to (IC_Name first).</summary>
    Public Function Export_getSector(ByVal iIUSNId As Integer) As String
        Return "SELECT C.IC_Name, C.IC_NId FROM " & Tbl("Indicator_Classifications_IUS", False) & " L INNER JOIN " & Tbl("Indicator_Classifications") & _
               " C ON L.IC_NId = C.IC_NId WHERE C.IC_Type = 'SC' AND L.IUSNId = " & N(iIUSNId)
    End Function

    ''' <summary>Below a classification: its IUS (bIUS; ID is the IUSNId, with the three names,
    ''' searched in when sSearch is given) or its child classifications (ID is the IC_NId).</summary>
    Public Function EXP_FindChild_ICNID(ByVal iICNId As Integer, ByVal bIUS As Boolean, ByVal sSearch As String) As String
        If Not bIUS Then
            Return "SELECT IC_NId AS ID, IC_Name AS Name, IC_Parent_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Parent_NId = " & N(iICNId)
        End If
        Dim sIUS As String = Get_IUSInfo_Ids("", LightHeavy.Headings, sSearch, "")
        Return sIUS.Substring(0, sIUS.IndexOf(" ORDER BY ")).Replace("SELECT IUS.IUSNId,", "SELECT IUS.IUSNId AS ID,") & _
               If(sSearch = "", " WHERE ", " AND ") & "IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IC_NId = " & N(iICNId) & ")"
    End Function

    ''' <summary>Every combination of the selected IUS (or indicators, unless bShowIUS), areas,
    ''' time periods and sources (NId lists) for the data entry grid, with names, GIds, Global
    ''' flags and min/max values; sOrderBy orders it when given.</summary>
    Public Function GetSelectedDataValues(ByVal sIndicators As String, ByVal sAreas As String, ByVal sTimePeriods As String, ByVal sSources As String, _
                                          ByVal bShowIUS As Boolean, ByVal sOrderBy As String) As String
        Return "SELECT T.TimePeriod, A.Area_ID, A.Area_Name, S.Subgroup_Val, C.IC_Name, I.Indicator_Name, U.Unit_Name, T.TimePeriod_NId, A.Area_NId, C.IC_NId," & _
               " IUS.IUSNId, U.Unit_GId, S.Subgroup_Val_GId, I.Indicator_GId, I.Indicator_NId, I.Indicator_Global, U.Unit_Global, S.Subgroup_Val_Global," & _
               " A.Area_Global, IUS.Min_Value, IUS.Max_Value FROM (" & IUSJoin() & "), " & Tbl("Area") & " A, " & Tbl("TimePeriod", False) & " T, " & _
               Tbl("Indicator_Classifications") & " C WHERE " & If(bShowIUS, "IUS.IUSNId", "IUS.Indicator_NId") & " IN (" & sIndicators & ") AND A.Area_NId IN (" & _
               sAreas & ") AND T.TimePeriod_NId IN (" & sTimePeriods & ") AND C.IC_NId IN (" & sSources & ")" & If(sOrderBy = "", "", " ORDER BY " & sOrderBy)
    End Function

    ''' <summary>The stored values of that selection: Data_NId, Data_Value, IUSNId,
    ''' TimePeriod_NId, Area_NId, Data_Denominator, IC_NId (the source), FootNote_NId.</summary>
    Public Function getdata(ByVal sIndicators As String, ByVal sAreas As String, ByVal sTimePeriods As String, ByVal sSources As String, ByVal bShowIUS As Boolean) As String
        Return "SELECT D.Data_NId, D.Data_Value, D.IUSNId, D.TimePeriod_NId, D.Area_NId, D.Data_Denominator, D.Source_NId AS IC_NId, D.FootNote_NId FROM " & _
               Tbl("Data", False) & " D INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & " IUS ON D.IUSNId = IUS.IUSNId WHERE " & _
               If(bShowIUS, "IUS.IUSNId", "IUS.Indicator_NId") & " IN (" & sIndicators & ") AND D.Area_NId IN (" & sAreas & ") AND D.TimePeriod_NId IN (" & _
               sTimePeriods & ") AND D.Source_NId IN (" & sSources & ")"
    End Function

    ''' <summary>The source links of the IUS for choosing recommended sources: IC_IUSNId, the
    ''' IUS names and Global flags, the source (IC_Name) and RecommendedSource.</summary>
    Public Function REC_SRC_GetData() As String
        Return "SELECT L.IC_IUSNId, I.Indicator_Name, I.Indicator_Global, U.Unit_Name, U.Unit_Global, S.Subgroup_Val, S.Subgroup_Val_Global, C.IC_Name," & _
               " L.RecommendedSource FROM ((" & IUSJoin() & ") INNER JOIN " & Tbl("Indicator_Classifications_IUS", False) & " L ON IUS.IUSNId = L.IUSNId) INNER JOIN " & _
               Tbl("Indicator_Classifications") & " C ON L.IC_NId = C.IC_NId WHERE C.IC_Type = 'SR' ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, C.IC_Name"
    End Function

    ''' <summary>Marks a source link recommended when the check state is Checked (1).</summary>
    Public Function REC_SRC_UpdateRecommendation(ByVal sICIUSNId As String, ByVal iCheckState As Integer) As String
        Return "UPDATE " & Tbl("Indicator_Classifications_IUS", False) & " SET RecommendedSource = " & B(iCheckState = 1) & " WHERE IC_IUSNId = " & N(sICIUSNId)
    End Function
End Class
