Partial Public Class Queries
    ' Areas, area levels and maps: Area_Level_<lng> (Level_NId, Area_Level, Area_Level_Name),
    ' Area_Map (Area_Map_NId, Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId),
    ' Area_Map_Layer (Layer_NId, Layer_Size, Layer_Shp, Layer_Shx, Layer_dbf, Layer_Type,
    ' Start_Date, End_Date), Area_Map_Metadata_<lng> (Metadata_NId, Layer_NId, Metadata_Text,
    ' Layer_Name) and Area_Feature_Type_<lng> (Feature_Type_NId, Feature_Type).

    Private Const AREA_COLUMNS As String = "Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, Area_Map, Area_Block, Area_Global"

    ''' <summary>Areas by NIds (all when empty), children (Parent_NId), level (SameLevelAreas),
    ''' Area_IDs, GIds, quoted names or a search; bSortByName orders them by name.</summary>
    Public Function Get_AreaInfo_IDs(ByVal sIds As String, ByVal eIDType As IDType, Optional ByVal bSortByName As Boolean = False) As String
        Dim sFilter As String
        Select Case eIDType
            Case IDType.Parent_NId : sFilter = Where("Area_Parent_NId IN (" & sIds & ")")
            Case IDType.SameLevelAreas : sFilter = Where("Area_Level IN (SELECT Area_Level FROM " & Tbl("Area") & " WHERE Area_NId IN (" & sIds & "))")
            Case IDType.Area_ID : sFilter = Where("Area_ID IN (" & sIds & ")")
            Case Else : sFilter = Where(IdFilter(sIds, eIDType, "Area_NId", "Area_GId", "Area_Name"))
        End Select
        Return "SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & sFilter & If(bSortByName, " ORDER BY Area_Name", " ORDER BY Area_Level, Area_Name")
    End Function

    ''' <summary>An area (NId) or its children (Parent_NId).</summary>
    Public Function GetAreaInfo(ByVal sAreaNId As String, ByVal eIDType As IDType) As String
        Return Get_AreaInfo_IDs(sAreaNId, eIDType)
    End Function

    ''' <summary>The children of an area with the name of their level.</summary>
    Public Function Get_AreaInfoLevels_IDs(ByVal iAreaNId As Integer, ByVal eIDType As IDType) As String
        Return "SELECT A.Area_NId, A.Area_ID AS Area_Id, A.Area_Name, A.Area_Level, A.Area_Global, L.Area_Level_Name FROM " & Tbl("Area") & " A LEFT JOIN " & _
               Tbl("Area_Level") & " L ON A.Area_Level = L.Area_Level WHERE A.Area_Parent_NId = " & N(iAreaNId) & " ORDER BY A.Area_Name"
    End Function

    ''' <summary>The children of an area in the language sLanguage ("fr", or "" for Language).</summary>
    Public Function get_child_nodes_Area(ByVal sLanguage As String, ByVal iParentNId As Integer) As String
        Return "SELECT " & AREA_COLUMNS & " FROM " & TblIn("Area", If(sLanguage = "", "", Lng(sLanguage))) & " WHERE Area_Parent_NId = " & N(iParentNId) & " ORDER BY Area_Name"
    End Function

    ''' <summary>Areas other than iAreaNId named (bByName) or with Area_ID (else) sValue, below
    ''' the same parent (bSameParent) or anywhere.</summary>
    Public Function Get_Area_Duplicate_Name(ByVal sValue As String, ByVal iAreaNId As Integer, ByVal iParentNId As Integer, _
                                            ByVal bSameParent As Boolean, ByVal bByName As Boolean) As String
        Return "SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & " WHERE " & If(bByName, "Area_Name", "Area_ID") & " = " & Q(sValue) & _
               " AND Area_NId <> " & N(iAreaNId) & If(bSameParent, " AND Area_Parent_NId = " & N(iParentNId), "")
    End Function

    Public Function Get_AreaMaxLevel() As String
        Return "SELECT MAX(Area_Level) FROM " & Tbl("Area")
    End Function

    Public Function DB_Update_AreaName(ByVal sName As String, ByVal iAreaNId As Integer) As String
        Return "UPDATE " & Tbl("Area") & " SET Area_Name = " & Q(sName) & " WHERE Area_NId = " & N(iAreaNId)
    End Function

    ''' <summary>Sets one column of the areas whose sKeyColumn is sKeyValue (both values given as SQL literals).</summary>
    Public Function DB_Update_Area_Blocks(ByVal sColumn As String, ByVal sValue As String, ByVal sKeyColumn As String, ByVal sKeyValue As String) As String
        Return "UPDATE " & Tbl("Area") & " SET " & sColumn & " = " & sValue & " WHERE " & sKeyColumn & " = " & sKeyValue
    End Function

    ''' <summary>The level names (Level_NId, Area_Level, Area_Level_Name), of one level when given.</summary>
    Public Function Get_Area_Level(ByVal sLevel As String) As String
        Return "SELECT Level_NId, Area_Level, Area_Level_Name FROM " & Tbl("Area_Level") & If(Convert.ToString(sLevel) = "", "", " WHERE Area_Level = " & N(sLevel)) & " ORDER BY Area_Level"
    End Function

    Public Function DB_Insert_Area_Level(ByVal iLevel As Integer, ByVal sName As String) As String
        Return "INSERT INTO " & Tbl("Area_Level") & " (Area_Level, Area_Level_Name) VALUES (" & N(iLevel) & ", " & Q(sName) & ")"
    End Function

    Public Function DB_Update_Area_Level(ByVal iLevel As Integer, ByVal sName As String) As String
        Return "UPDATE " & Tbl("Area_Level") & " SET Area_Level_Name = " & Q(sName) & " WHERE Area_Level = " & N(iLevel)
    End Function

    ''' <summary>Feature types by NId (all when empty) or by quoted names (Feature_Type), or those
    ''' used by the map rows of an area (Area).</summary>
    Public Function Get_AreaFeat_IDs(ByVal sIds As String, ByVal eIDType As IDType) As String
        Dim sFilter As String
        Select Case eIDType
            Case IDType.Feature_Type : sFilter = " WHERE Feature_Type IN (" & sIds & ")"
            Case IDType.Area : sFilter = " WHERE Feature_Type_NId IN (SELECT Feature_Type_NId FROM " & Tbl("Area_Map", False) & " WHERE Area_NId IN (" & sIds & "))"
            Case Else : sFilter = If(Convert.ToString(sIds) = "", "", " WHERE Feature_Type_NId IN (" & sIds & ")")
        End Select
        Return "SELECT Feature_Type_NId, Feature_Type FROM " & Tbl("Area_Feature_Type") & sFilter & " ORDER BY Feature_Type"
    End Function

    Public Function DB_Insert_Area_Map_Feature(ByVal sFeatureType As String) As String
        Return "INSERT INTO " & Tbl("Area_Feature_Type") & " (Feature_Type) VALUES (" & Q(sFeatureType) & ")"
    End Function

    ''' <summary>The map rows of an area with this feature type (any other than -1).</summary>
    Public Function Get_Area_Feat_Duplicate(ByVal iAreaNId As Integer, ByVal iFeatureTypeNId As Integer) As String
        Return "SELECT * FROM " & Tbl("Area_Map", False) & " WHERE Area_NId = " & N(iAreaNId) & " AND Feature_Type_NId = " & N(iFeatureTypeNId)
    End Function

    ''' <summary>Map rows (Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId) of areas (Area),
    ''' of layers (Layer) or of a feature type for the area sAreaNId (MapFeature_NId).</summary>
    Public Function Get_AreaMapInfo_IDs(ByVal sIds As String, ByVal eIDType As IDType, ByVal sAreaNId As String) As String
        Dim sFilter As String
        Select Case eIDType
            Case IDType.Layer : sFilter = "Layer_NId IN (" & sIds & ")"
            Case IDType.MapFeature_NId : sFilter = "Feature_Type_NId = " & N(sIds) & " AND Area_NId = " & N(sAreaNId)
            Case Else : sFilter = "Area_NId IN (" & sIds & ")"
        End Select
        Return "SELECT Area_Map_NId, Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId FROM " & Tbl("Area_Map", False) & " WHERE " & sFilter
    End Function

    Public Function DB_Insert_Area_Map(ByVal iAreaNId As Integer, ByVal bFeatureLayer As Boolean, ByVal iFeatureTypeNId As Integer, ByVal iLayerNId As Integer) As String
        Return "INSERT INTO " & Tbl("Area_Map", False) & " (Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId) VALUES (" & N(iAreaNId) & ", " & B(bFeatureLayer) & ", " & _
               N(iFeatureTypeNId) & ", " & N(iLayerNId) & ")"
    End Function

    Public Function DB_Delete_Area_Map(ByVal iAreaNId As Integer, ByVal iLayerNId As Integer) As String
        Return "DELETE FROM " & Tbl("Area_Map", False) & " WHERE Area_NId = " & N(iAreaNId) & " AND Layer_NId = " & N(iLayerNId)
    End Function

    ''' <summary>Moves an area's map rows of one feature type to another.</summary>
    Public Function DB_Update_Area_Map_Feature(ByVal iAreaNId As Integer, ByVal iOldFeatureTypeNId As Integer, ByVal iFeatureTypeNId As Integer) As String
        Return "UPDATE " & Tbl("Area_Map", False) & " SET Feature_Type_NId = " & N(iFeatureTypeNId) & " WHERE Area_NId = " & N(iAreaNId) & _
               " AND Feature_Type_NId = " & N(iOldFeatureTypeNId)
    End Function

    ''' <summary>Deletes an area's map rows (AREA_MAP: sNId is the area, of feature type
    ''' iFeatureTypeNId unless -1), a layer (TABLE_LAYERS) or a layer's metadata (MapMetaData).</summary>
    Public Function DB_Delete_Area_Map_Layer(ByVal eTable As TableType, ByVal sNId As String, ByVal iFeatureTypeNId As Integer) As String
        Select Case eTable
            Case TableType.TABLE_LAYERS : Return "DELETE FROM " & Tbl("Area_Map_Layer", False) & " WHERE Layer_NId = " & N(sNId)
            Case TableType.MapMetaData : Return "DELETE FROM " & Tbl("Area_Map_Metadata") & " WHERE Layer_NId = " & N(sNId)
        End Select
        Return "DELETE FROM " & Tbl("Area_Map", False) & " WHERE Area_NId = " & N(sNId) & If(iFeatureTypeNId = -1, "", " AND Feature_Type_NId = " & N(iFeatureTypeNId))
    End Function

    ''' <summary>Map layers with their shapes (Layer_NId, Layer_Name, Layer_Size, Layer_Shp,
    ''' Layer_Shx, Layer_dbf, Layer_Type, dates), of one layer when given.</summary>
    Public Function Get_Area_Map_Layer(ByVal sLayerNId As String) As String
        Return "SELECT L.*, M.Layer_Name FROM " & Tbl("Area_Map_Layer", False) & " L LEFT JOIN " & Tbl("Area_Map_Metadata") & " M ON L.Layer_NId = M.Layer_NId" & _
               If(Convert.ToString(sLayerNId) = "", "", " WHERE L.Layer_NId = " & N(sLayerNId))
    End Function

    ''' <summary>Layer names and metadata (Layer_NId, Layer_Name, Metadata_Text), of the layers in the list when given.</summary>
    Public Function Get_Area_Map_LayerNames(ByVal sLayerNIds As String) As String
        Return "SELECT Layer_NId, Layer_Name, Metadata_Text FROM " & Tbl("Area_Map_Metadata") & If(sLayerNIds = "", "", " WHERE Layer_NId IN (" & sLayerNIds & ")") & " ORDER BY Layer_Name"
    End Function

    ''' <summary>The layers of these quoted names.</summary>
    Public Function DT_GetLayerNId(ByVal sLayerNames As String) As String
        Return "SELECT Layer_NId, Layer_Name, Metadata_Text FROM " & Tbl("Area_Map_Metadata") & " WHERE Layer_Name IN (" & sLayerNames & ")"
    End Function

    ''' <summary>The layers (names and dates) of an area, feature layers or grid layers.</summary>
    Public Function GetAreaMapInfo(ByVal sAreaNId As String, ByVal eLayerType As LayerType) As String
        Return LayersOfAreas("M.Area_NId = " & N(sAreaNId) & " AND M.Feature_Layer = " & B(eLayerType = LayerType.FeatureLayer))
    End Function

    Private Function LayersOfAreas(ByVal sFilter As String) As String
        Return "SELECT DISTINCT L.Layer_NId, T.Layer_Name, L.Start_Date, L.End_Date, M.Area_NId FROM (" & Tbl("Area_Map", False) & " M INNER JOIN " & _
               Tbl("Area_Map_Layer", False) & " L ON M.Layer_NId = L.Layer_NId) LEFT JOIN " & Tbl("Area_Map_Metadata") & " T ON L.Layer_NId = T.Layer_NId WHERE " & sFilter
    End Function

    ''' <summary>The layers of an area (sFolder, where the caller puts the shapes, is not needed here).</summary>
    Public Function Area_GetMap(ByVal iAreaNId As Integer, ByVal sFolder As String) As String
        Return LayersOfAreas("M.Area_NId = " & N(iAreaNId))
    End Function

    ''' <summary>The layers (with their areas' GIds) of the areas in the list (Area), or all
    ''' (NId with an empty list). eWhat: MapLayer. Heavy adds the shapes.</summary>
    Public Function Get_AreaMapLayerInfo_IDs(ByVal sIds As String, ByVal eIDType As IDType, ByVal eWhat As IDType, ByVal eLightHeavy As LightHeavy) As String
        Return "SELECT DISTINCT L.Layer_NId, T.Layer_Name, L.Start_Date, L.End_Date, A.Area_NId, A.Area_GId" & _
               If(eLightHeavy = LightHeavy.Heavy, ", L.Layer_Size, L.Layer_Shp, L.Layer_Shx, L.Layer_dbf, L.Layer_Type", "") & " FROM ((" & Tbl("Area_Map", False) & _
               " M INNER JOIN " & Tbl("Area_Map_Layer", False) & " L ON M.Layer_NId = L.Layer_NId) INNER JOIN " & Tbl("Area") & " A ON M.Area_NId = A.Area_NId) LEFT JOIN " & _
               Tbl("Area_Map_Metadata") & " T ON L.Layer_NId = T.Layer_NId" & If(eIDType = IDType.Area AndAlso sIds <> "", " WHERE M.Area_NId IN (" & sIds & ")", "")
    End Function

    Public Function DT_GetAreaMapLayerInfo(ByVal sIds As String, ByVal eIDType As IDType, ByVal eWhat As IDType, ByVal eLightHeavy As LightHeavy) As String
        Return Get_AreaMapLayerInfo_IDs(sIds, eIDType, eWhat, eLightHeavy)
    End Function

    Public Function DT_GetLayerInfo(ByVal sIds As String, ByVal eIDType As IDType, ByVal eWhat As IDType) As String
        Return Get_AreaMapLayerInfo_IDs(sIds, eIDType, eWhat, LightHeavy.Heavy)
    End Function

    ''' <summary>The areas a layer is mapped to.</summary>
    Public Function Get_AreaNameLayerInfo_IDs(ByVal sLayerNId As String, ByVal eIDType As IDType) As String
        Return "SELECT A.Area_NId, A.Area_ID, A.Area_Name, A.Area_Level FROM " & Tbl("Area") & " A INNER JOIN " & Tbl("Area_Map", False) & _
               " M ON A.Area_NId = M.Area_NId WHERE M.Layer_NId = " & N(sLayerNId) & " ORDER BY A.Area_Name"
    End Function

    ''' <summary>The layers of the list that are mapped to areas other than iAreaNId.</summary>
    Public Function Get_LayerNIDs_ExcludeArea(ByVal iAreaNId As Integer, ByVal sLayerNIds As String) As String
        Return "SELECT DISTINCT Layer_NId FROM " & Tbl("Area_Map", False) & " WHERE Layer_NId IN (" & sLayerNIds & ") AND Area_NId <> " & N(iAreaNId)
    End Function

    Public Function DB_Insert_Area_Map_Metadata(ByVal sMetadata As String, ByVal iLayerNId As Integer, ByVal sLayerName As String) As String
        Return "INSERT INTO " & Tbl("Area_Map_Metadata") & " (Metadata_Text, Layer_NId, Layer_Name) VALUES (" & Q(sMetadata) & ", " & N(iLayerNId) & ", " & Q(sLayerName) & ")"
    End Function

    Public Function DB_Update_Area_Map_Metadata(ByVal iLayerNId As Integer, ByVal sLayerName As String) As String
        Return "UPDATE " & Tbl("Area_Map_Metadata") & " SET Layer_Name = " & Q(sLayerName) & " WHERE Layer_NId = " & N(iLayerNId)
    End Function

    ''' <summary>Rewrites the metadata of the layer of this name.</summary>
    Public Function DB_Update_AreaMap_Info(ByVal sMetadata As String, ByVal sLayerName As String) As String
        Return "UPDATE " & Tbl("Area_Map_Metadata") & " SET Metadata_Text = " & Q(sMetadata) & " WHERE Layer_Name = " & Q(sLayerName)
    End Function
End Class
