Partial Public Class Queries
    ' Indicators, units, subgroup values, subgroups and areas: the element tables of a dataset.

    ''' <summary>A WHERE condition on a column for ids of the given kind, or "" for all rows.</summary>
    Private Shared Function IdFilter(ByVal sIds As String, ByVal eIDType As IDType, ByVal sNIdCol As String, _
                                     ByVal sGIdCol As String, ByVal sNameCol As String) As String
        Select Case eIDType
            Case IDType.NId
                If sIds = "" Then Return ""
                Return sNIdCol & " IN (" & sIds & ")"
            Case IDType.GId
                Return sGIdCol & " IN (" & sIds & ")"
            Case IDType.Name
                Return sNameCol & " IN (" & sIds & ")"
            Case IDType.Search
                Return sNameCol & " LIKE " & Q("%" & sIds & "%")
            Case Else
                Return ""
        End Select
    End Function

    Private Shared Function Where(ByVal ParamArray sConditions() As String) As String
        Dim sWhere As String = ""
        For Each sCondition As String In sConditions
            If sCondition <> "" Then sWhere &= If(sWhere = "", " WHERE ", " AND ") & sCondition
        Next
        Return sWhere
    End Function

    ''' <summary>Indicators (Indicator_NId, Indicator_Name, Indicator_GId, Indicator_Info,
    ''' Indicator_Global). SEARCH_NOTIN searches the names and leaves out the NIds in sNotIn;
    ''' FILTER_NOTIN leaves out the NIds in sIds.</summary>
    Public Function Get_IndicatorInfo_Ids(Optional ByVal sIds As String = "", Optional ByVal eIDType As IDType = IDType.NId, _
                                          Optional ByVal sNotIn As String = "", Optional ByVal bSortByName As Boolean = False) As String
        Dim sFilter As String
        Select Case eIDType
            Case IDType.SEARCH_NOTIN
                sFilter = Where(IdFilter(sIds, IDType.Search, "", "", "Indicator_Name"), If(sNotIn = "", "", "Indicator_NId NOT IN (" & sNotIn & ")"))
            Case IDType.FILTER_NOTIN
                sFilter = Where(If(sIds = "", "", "Indicator_NId NOT IN (" & sIds & ")"))
            Case Else
                sFilter = Where(IdFilter(sIds, eIDType, "Indicator_NId", "Indicator_GId", "Indicator_Name"))
        End Select
        Return "SELECT Indicator_NId, Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global FROM " & Tbl("Indicator") & _
               sFilter & If(bSortByName, " ORDER BY Indicator_Name", " ORDER BY Indicator_NId")
    End Function

    ''' <summary>Units (Unit_NId, Unit_Name, Unit_GId, Unit_Global), by name.</summary>
    Public Function Get_UnitInfo_IDs(ByVal sIds As String, ByVal eIDType As IDType) As String
        Return "SELECT Unit_NId, Unit_Name, Unit_GId, Unit_Global FROM " & Tbl("Unit") & _
               Where(IdFilter(sIds, eIDType, "Unit_NId", "Unit_GId", "Unit_Name")) & " ORDER BY Unit_Name"
    End Function

    ''' <summary>Subgroup values (Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId,
    ''' Subgroup_Val_Global and the subgroup NIds Subgroup_Val_Age, _Sex, _Location, _Others).</summary>
    Public Function Get_SubgroupValInfo_Ids(ByVal sIds As String, ByVal eIDType As IDType) As String
        Return "SELECT Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global, Subgroup_Val_Age, Subgroup_Val_Sex, " & _
               "Subgroup_Val_Location, Subgroup_Val_Others FROM " & Tbl("Subgroup_Vals") & _
               Where(IdFilter(sIds, eIDType, "Subgroup_Val_NId", "Subgroup_Val_GId", "Subgroup_Val")) & " ORDER BY Subgroup_Val"
    End Function

    ''' <summary>Subgroups (Subgroup_NId, Subgroup_Name, Subgroup_GId, Subgroup_Global,
    ''' Subgroup_Type). With All, sIds is a subgroup type (1 sex, 2 location, 3 age, 4 others);
    ''' with Search, also the names containing sSearch among that type.</summary>
    Public Function Get_SubgroupInfo_Ids(ByVal sIds As String, Optional ByVal eIDType As IDType = IDType.All, _
                                         Optional ByVal sSearch As String = "", Optional ByVal bSortByName As Boolean = True) As String
        Dim sFilter As String
        Select Case eIDType
            Case IDType.All
                sFilter = Where("Subgroup_Type = " & N(sIds))
            Case IDType.Search
                sFilter = Where("Subgroup_Type = " & N(sIds), IdFilter(sSearch, IDType.Search, "", "", "Subgroup_Name"))
            Case Else
                sFilter = Where(IdFilter(sIds, eIDType, "Subgroup_NId", "Subgroup_GId", "Subgroup_Name"))
        End Select
        Return "SELECT Subgroup_NId, Subgroup_Name, Subgroup_GId, Subgroup_Global, Subgroup_Type FROM " & Tbl("Subgroup") & _
               sFilter & If(bSortByName, " ORDER BY Subgroup_Name", " ORDER BY Subgroup_NId")
    End Function

    ''' <summary>The IUSNIds of the given indicator, unit and subgroup value NIds; an empty list
    ''' does not filter.</summary>
    Public Function Get_IUS_Ids_IUS(ByVal sIndicatorNIds As String, ByVal sUnitNIds As String, ByVal sSubgroupValNIds As String) As String
        Return "SELECT IUSNId FROM " & Tbl("Indicator_Unit_Subgroup", False) & _
               Where(If(sIndicatorNIds = "", "", "Indicator_NId IN (" & sIndicatorNIds & ")"), _
                     If(sUnitNIds = "", "", "Unit_NId IN (" & sUnitNIds & ")"), _
                     If(sSubgroupValNIds = "", "", "Subgroup_Val_NId IN (" & sSubgroupValNIds & ")"))
    End Function

    ''' <summary>The IUS with their indicator, unit and subgroup value (NIds, names, GIds, Global,
    ''' Min_Value, Max_Value; Heavy adds Indicator_Info and the subgroup NIds of the value,
    ''' Headings gives the three names only). sIUSNIds filters by IUSNId, sSearch by any of the
    ''' three names, sOrderBy orders by a column (else by the names).</summary>
    Public Function Get_IUSInfo_Ids(ByVal sIUSNIds As String, ByVal eLightHeavy As LightHeavy, ByVal sSearch As String, ByVal sOrderBy As String) As String
        Dim sColumns As String
        Select Case eLightHeavy
            Case LightHeavy.Headings
                sColumns = "IUS.IUSNId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val"
            Case Else
                sColumns = "IUS.IUSNId, I.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global, " & _
                           "U.Unit_NId, U.Unit_Name, U.Unit_GId, U.Unit_Global, " & _
                           "S.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, S.Subgroup_Val_Global, IUS.Min_Value, IUS.Max_Value"
                If eLightHeavy = LightHeavy.Heavy Then
                    sColumns &= ", I.Indicator_Info, S.Subgroup_Val_Age, S.Subgroup_Val_Sex, S.Subgroup_Val_Location, S.Subgroup_Val_Others"
                End If
        End Select
        Dim sSearchFilter As String = ""
        If sSearch <> "" Then
            sSearchFilter = "(I.Indicator_Name LIKE " & Q("%" & sSearch & "%") & " OR U.Unit_Name LIKE " & Q("%" & sSearch & "%") & _
                            " OR S.Subgroup_Val LIKE " & Q("%" & sSearch & "%") & ")"
        End If
        Return "SELECT " & sColumns & " FROM ((" & Tbl("Indicator_Unit_Subgroup", False) & " IUS" & _
               " INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
               " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId)" & _
               " INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId" & _
               Where(If(sIUSNIds = "", "", "IUS.IUSNId IN (" & sIUSNIds & ")"), sSearchFilter) & _
               " ORDER BY " & If(sOrderBy = "", "I.Indicator_Name, U.Unit_Name, S.Subgroup_Val", sOrderBy)
    End Function

    ''' <summary>The key of an update: sKeyField = sKeyValue when a key field is given, else the GId.</summary>
    Private Shared Function UpdateKey(ByVal sGIdCol As String, ByVal sGId As String, ByVal sKeyField As String, ByVal sKeyValue As String) As String
        If sKeyField <> "" Then Return " WHERE " & sKeyField & " = " & sKeyValue
        Return " WHERE " & sGIdCol & " = " & Q(sGId)
    End Function

    ''' <summary>Adds an indicator, or updates the one whose sKeyField is sKeyValue (by its GId
    ''' when no key field is given).</summary>
    Public Function DB_InsertUpdate_Indicator(ByVal eQueryType As QueryType, ByVal sName As String, ByVal sGId As String, ByVal sInfo As String, _
                                              ByVal bGlobal As Boolean, ByVal sKeyField As String, ByVal sKeyValue As String) As String
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & Tbl("Indicator") & " SET Indicator_Name = " & Q(sName) & ", Indicator_GId = " & Q(sGId) & _
                   ", Indicator_Info = " & Q(sInfo) & ", Indicator_Global = " & B(bGlobal) & UpdateKey("Indicator_GId", sGId, sKeyField, sKeyValue)
        End If
        Return "INSERT INTO " & Tbl("Indicator") & " (Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global) VALUES (" & _
               Q(sName) & ", " & Q(sGId) & ", " & Q(sInfo) & ", " & B(bGlobal) & ")"
    End Function

    Public Function DB_InsertUpdate_Unit(ByVal eQueryType As QueryType, ByVal sName As String, ByVal sGId As String, ByVal bGlobal As Boolean, _
                                         ByVal sKeyField As String, ByVal sKeyValue As String) As String
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & Tbl("Unit") & " SET Unit_Name = " & Q(sName) & ", Unit_GId = " & Q(sGId) & _
                   ", Unit_Global = " & B(bGlobal) & UpdateKey("Unit_GId", sGId, sKeyField, sKeyValue)
        End If
        Return "INSERT INTO " & Tbl("Unit") & " (Unit_Name, Unit_GId, Unit_Global) VALUES (" & Q(sName) & ", " & Q(sGId) & ", " & B(bGlobal) & ")"
    End Function

    ''' <summary>Adds or updates a subgroup value. On update a subgroup NId of -1 leaves that
    ''' subgroup as it is.</summary>
    Public Function DB_InsertUpdate_SubGroupVal(ByVal eQueryType As QueryType, ByVal sName As String, ByVal sGId As String, ByVal bGlobal As Boolean, _
                                                ByVal iAge As Integer, ByVal iSex As Integer, ByVal iLocation As Integer, ByVal iOthers As Integer, _
                                                ByVal sKeyField As String, ByVal sKeyValue As String) As String
        If eQueryType = QueryType.Update Then
            Dim sSet As String = "Subgroup_Val = " & Q(sName) & ", Subgroup_Val_GId = " & Q(sGId) & ", Subgroup_Val_Global = " & B(bGlobal)
            If iAge <> -1 Then sSet &= ", Subgroup_Val_Age = " & N(iAge)
            If iSex <> -1 Then sSet &= ", Subgroup_Val_Sex = " & N(iSex)
            If iLocation <> -1 Then sSet &= ", Subgroup_Val_Location = " & N(iLocation)
            If iOthers <> -1 Then sSet &= ", Subgroup_Val_Others = " & N(iOthers)
            Return "UPDATE " & Tbl("Subgroup_Vals") & " SET " & sSet & UpdateKey("Subgroup_Val_GId", sGId, sKeyField, sKeyValue)
        End If
        Return "INSERT INTO " & Tbl("Subgroup_Vals") & " (Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global, Subgroup_Val_Age, " & _
               "Subgroup_Val_Sex, Subgroup_Val_Location, Subgroup_Val_Others) VALUES (" & Q(sName) & ", " & Q(sGId) & ", " & B(bGlobal) & ", " & _
               N(iAge) & ", " & N(iSex) & ", " & N(iLocation) & ", " & N(iOthers) & ")"
    End Function

    ''' <summary>Adds or updates a subgroup of a type (1 sex, 2 location, 3 age, 4 others).</summary>
    Public Function DB_InsertUpdate_SubGroup(ByVal eQueryType As QueryType, ByVal sName As String, ByVal sGId As String, ByVal bGlobal As Boolean, _
                                             ByVal iType As Integer, ByVal sKeyField As String, ByVal sKeyValue As String) As String
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & Tbl("Subgroup") & " SET Subgroup_Name = " & Q(sName) & ", Subgroup_GId = " & Q(sGId) & _
                   ", Subgroup_Global = " & B(bGlobal) & ", Subgroup_Type = " & N(iType) & UpdateKey("Subgroup_GId", sGId, sKeyField, sKeyValue)
        End If
        Return "INSERT INTO " & Tbl("Subgroup") & " (Subgroup_Name, Subgroup_GId, Subgroup_Global, Subgroup_Type) VALUES (" & _
               Q(sName) & ", " & Q(sGId) & ", " & B(bGlobal) & ", " & N(iType) & ")"
    End Function

    ''' <summary>Adds an area, or updates it: the area with NId iAreaNId, or the one with GId
    ''' sKeyGId when that is given. On update a parent NId of -1 keeps the parent.</summary>
    Public Function DB_InsertUpdate_Area(ByVal eQueryType As QueryType, ByVal iAreaNId As Integer, ByVal iParentNId As Integer, ByVal sAreaID As String, _
                                         ByVal sName As String, ByVal sGId As String, ByVal iLevel As Integer, ByVal sMap As String, ByVal sBlock As String, _
                                         ByVal bGlobal As Boolean, Optional ByVal sKeyGId As String = "") As String
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & Tbl("Area") & " SET " & If(iParentNId = -1, "", "Area_Parent_NId = " & N(iParentNId) & ", ") & _
                   "Area_ID = " & Q(sAreaID) & ", Area_Name = " & Q(sName) & ", Area_GId = " & Q(sGId) & ", Area_Level = " & N(iLevel) & _
                   ", Area_Map = " & Q(sMap) & ", Area_Block = " & Q(sBlock) & ", Area_Global = " & B(bGlobal) & _
                   If(sKeyGId = "", " WHERE Area_NId = " & N(iAreaNId), " WHERE Area_GId = " & Q(sKeyGId))
        End If
        Return "INSERT INTO " & Tbl("Area") & " (Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, Area_Map, Area_Block, Area_Global) VALUES (" & _
               N(iParentNId) & ", " & Q(sAreaID) & ", " & Q(sName) & ", " & Q(sGId) & ", " & N(iLevel) & ", " & Q(sMap) & ", " & Q(sBlock) & ", " & B(bGlobal) & ")"
    End Function

    ''' <summary>Unlinks IUS (a list of IUSNIds) from their classifications.</summary>
    Public Function DB_DeleteIUSSubGroup(ByVal sIUSNIds As String) As String
        Return "DELETE FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IUSNId IN (" & sIUSNIds & ")"
    End Function

    ''' <summary>Deletes IUS (a list of IUSNIds).</summary>
    Public Function DB_Delete_IUS(ByVal sIUSNIds As String) As String
        Return "DELETE FROM " & Tbl("Indicator_Unit_Subgroup", False) & " WHERE IUSNId IN (" & sIUSNIds & ")"
    End Function
End Class
