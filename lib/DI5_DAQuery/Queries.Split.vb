Partial Public Class Queries
    ' Splitting a database: a copy keeps the selected data, and the elements that no kept value
    ' uses are deleted. The NId lists that the split collects start with 0, so they are never
    ' empty; every SPT_Delete query deletes what is NOT in its list.

    Private Function DeleteNotIn(ByVal sTable As String, ByVal sColumn As String, ByVal sKeep As String) As String
        Return "DELETE FROM " & sTable & " WHERE " & sColumn & " NOT IN (" & sKeep & ")"
    End Function

    ''' <summary>IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId of all IUS (-1) or of one.</summary>
    Public Function SPT_GetIUSTable(ByVal iIUSNId As Integer) As String
        Return "SELECT IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId FROM " & Tbl("Indicator_Unit_Subgroup", False) & _
               If(iIUSNId = -1, "", " WHERE IUSNId = " & N(iIUSNId))
    End Function

    Public Function SPT_GetAge_SubgroupValsTable() As String
        Return "SELECT DISTINCT Subgroup_Val_Age FROM " & Tbl("Subgroup_Vals")
    End Function

    Public Function SPT_GetSex_SubgroupValsTable() As String
        Return "SELECT DISTINCT Subgroup_Val_Sex FROM " & Tbl("Subgroup_Vals")
    End Function

    Public Function SPT_GetLocation_SubgroupValsTable() As String
        Return "SELECT DISTINCT Subgroup_Val_Location FROM " & Tbl("Subgroup_Vals")
    End Function

    Public Function SPT_GetFootnoteNID_DataTable() As String
        Return "SELECT DISTINCT FootNote_NId FROM " & Tbl("Data", False)
    End Function

    Public Function SPT_GetTimePeriodNID_DataTable() As String
        Return "SELECT DISTINCT TimePeriod_NId FROM " & Tbl("Data", False)
    End Function

    Public Function SPT_GetAreaNID_DataTable() As String
        Return "SELECT DISTINCT Area_NId FROM " & Tbl("Data", False)
    End Function

    Public Function SPT_GetIUSNID_DataTable() As String
        Return "SELECT DISTINCT IUSNId FROM " & Tbl("Data", False)
    End Function

    ''' <summary>The sources of the values.</summary>
    Public Function SPT_GetICNID_DataTable() As String
        Return "SELECT DISTINCT Source_NId FROM " & Tbl("Data", False)
    End Function

    ''' <summary>The classifications in the list and their children.</summary>
    Public Function SPT_GetIC_NId_FrmIndicatorClassifications(ByVal sICNIds As String) As String
        Return "SELECT IC_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId IN (" & sICNIds & ") OR IC_Parent_NId IN (" & sICNIds & ")"
    End Function

    Public Function SPT_GetIC_NId_FrmIndicatorClassifications_IUS() As String
        Return "SELECT DISTINCT IC_NId FROM " & Tbl("Indicator_Classifications_IUS", False)
    End Function

    Public Function SPT_GetIUSNId_FrmIndicatorClassifications_IUS() As String
        Return "SELECT DISTINCT IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False)
    End Function

    Public Function SPT_GetLayerId_AreaMapTable() As String
        Return "SELECT DISTINCT Layer_NId FROM " & Tbl("Area_Map", False)
    End Function

    Public Function SPT_GetAreaFeature_AreaMapTable() As String
        Return "SELECT DISTINCT Feature_Type_NId FROM " & Tbl("Area_Map", False)
    End Function

    ''' <summary>Area_NId, Area_Parent_NId and Area_ID of the areas in the list, or of all.</summary>
    Public Function SPT_GetAreaID_AreaParentNID_Area(ByVal sAreaNIds As String) As String
        Return "SELECT Area_NId, Area_Parent_NId, Area_ID FROM " & Tbl("Area") & If(sAreaNIds = "", "", " WHERE Area_NId IN (" & sAreaNIds & ")")
    End Function

    ''' <summary>The children of the areas in the list.</summary>
    Public Function SPT_GetAreaNID_Area(ByVal sAreaNIds As String) As String
        Return "SELECT Area_NId FROM " & Tbl("Area") & " WHERE Area_Parent_NId IN (" & sAreaNIds & ")"
    End Function

    ''' <summary>Deletes the values whose IUS (or the column sColumn, e.g. Area_NId) is not kept.</summary>
    Public Function SPT_DeleteData(ByVal sKeep As String, Optional ByVal sColumn As String = "") As String
        Return DeleteNotIn(Tbl("Data", False), If(sColumn = "", "IUSNId", sColumn), sKeep)
    End Function

    ''' <summary>Deletes the values whose area is gone.</summary>
    Public Function SPT_Deletedata_BasisOn_Arealevel() As String
        Return "DELETE FROM " & Tbl("Data", False) & " WHERE Area_NId NOT IN (SELECT Area_NId FROM " & Tbl("Area") & ")"
    End Function

    ''' <summary>Deletes the areas below the level kept.</summary>
    Public Function SPT_DeleteArea_BasisOn_Arealevel(ByVal sLevel As String) As String
        Return "DELETE FROM " & Tbl("Area") & " WHERE Area_Level > " & N(sLevel)
    End Function

    Public Function SPT_DeleteArea(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Area"), "Area_NId", sKeep)
    End Function

    Public Function SPT_DeleteArea_level(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Area_Level"), "Area_Level", sKeep)
    End Function

    Public Function SPT_DeleteArea_Feature_Type(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Area_Feature_Type"), "Feature_Type_NId", sKeep)
    End Function

    ''' <summary>Deletes the map rows of areas that are gone.</summary>
    Public Function SPT_DeleteArea_Map() As String
        Return "DELETE FROM " & Tbl("Area_Map", False) & " WHERE Area_NId NOT IN (SELECT Area_NId FROM " & Tbl("Area") & ")"
    End Function

    Public Function SPT_DeleteArea_Map_layer(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Area_Map_Layer", False), "Layer_NId", sKeep)
    End Function

    Public Function SPT_DeleteArea_Map_Metadata(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Area_Map_Metadata"), "Layer_NId", sKeep)
    End Function

    Public Function SPT_DeleteFootnote(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("FootNote"), "FootNote_NId", sKeep)
    End Function

    Public Function SPT_DeleteTimePeriodNId(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("TimePeriod", False), "TimePeriod_NId", sKeep)
    End Function

    Public Function SPT_DeleteIndicator(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Indicator"), "Indicator_NId", sKeep)
    End Function

    Public Function SPT_DeleteUnit(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Unit"), "Unit_NId", sKeep)
    End Function

    Public Function SPT_DeleteSubgroupVals(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Subgroup_Vals"), "Subgroup_Val_NId", sKeep)
    End Function

    Public Function SPT_DeleteSubgroup(ByVal sKeep As String) As String
        Return DeleteNotIn(Tbl("Subgroup"), "Subgroup_NId", sKeep)
    End Function

    ''' <summary>Deletes the IUS whose column sColumn (e.g. IUSNId) is not kept.</summary>
    Public Function SPT_DeleteIUSSubGroup(ByVal sKeep As String, ByVal sColumn As String) As String
        Return DeleteNotIn(Tbl("Indicator_Unit_Subgroup", False), sColumn, sKeep)
    End Function

    ''' <summary>Deletes the IUS links whose classification (bByICNId) or IUS is not kept.</summary>
    Public Function SPT_DeleteIndicatorClassificationIUS(ByVal sKeep As String, ByVal bByICNId As Boolean) As String
        Return DeleteNotIn(Tbl("Indicator_Classifications_IUS", False), If(bByICNId, "IC_NId", "IUSNId"), sKeep)
    End Function

    ''' <summary>Deletes the classifications not kept: sources (bSources) or the other types, and
    ''' with bChildren also those below the top level.</summary>
    Public Function SPT_Delete_IC_NId(ByVal sKeep As String, ByVal bChildren As Boolean, ByVal bSources As Boolean) As String
        Return DeleteNotIn(Tbl("Indicator_Classifications"), "IC_NId", sKeep) & If(bSources, " AND IC_Type = 'SR'", " AND IC_Type <> 'SR'") & _
               If(bChildren, "", " AND IC_Parent_NId = -1")
    End Function
End Class
