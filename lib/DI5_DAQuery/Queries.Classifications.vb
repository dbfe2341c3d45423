Partial Public Class Queries
    ' Indicator classifications (sectors, goals, themes, sources, institutions, conventions and
    ' the conceptual framework) and their links to IUS.

    Private Const IC_COLUMNS As String = "IC_NId, IC_Parent_NId, IC_Name, IC_GId, IC_Global, IC_Info, IC_Type"

    ''' <summary>The classifications of a type (parents first), of the NIds in sNIds when given,
    ''' and whose name contains sSearch when given.</summary>
    Public Function Get_IC_Info_Type(ByVal eType As ClassificationType, Optional ByVal sNIds As String = "", Optional ByVal sSearch As String = "") As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & _
               Where("IC_Type = " & Q(ICTypeCode(eType)), If(sNIds = "", "", "IC_NId IN (" & sNIds & ")"), If(sSearch = "", "", "IC_Name LIKE " & Q("%" & sSearch & "%"))) & _
               " ORDER BY IC_Parent_NId, IC_Name"
    End Function

    ''' <summary>The classifications with these NIds.</summary>
    Public Function Get_IC_Info_NId(ByVal sNIds As String) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId IN (" & sNIds & ")"
    End Function

    ''' <summary>The children of a classification.</summary>
    Public Function Get_IC_ChildInfo_NId(ByVal iParentNId As Integer) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Parent_NId = " & N(iParentNId)
    End Function

    ''' <summary>Classifications of a type named sName below iParentNId, other than iICNId (-99 for none).</summary>
    Public Function Get_IC_Duplicate_Name(ByVal sName As String, ByVal iICNId As Integer, ByVal iParentNId As Integer, ByVal eType As ClassificationType) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Name = " & Q(sName) & " AND IC_Parent_NId = " & N(iParentNId) & _
               " AND IC_Type = " & Q(ICTypeCode(eType)) & " AND IC_NId <> " & N(iICNId)
    End Function

    ''' <summary>IC_NId of the classifications of these quoted names.</summary>
    Public Function Get_IC_NId(ByVal sNames As String) As String
        Return "SELECT IC_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Name IN (" & sNames & ")"
    End Function

    ''' <summary>The children of iParentNId of the type code sTypeCode ("SC"), in the language
    ''' sLanguage ("fr", or "" for Language).</summary>
    Public Function get_child_nodes_IndicatorClassification(ByVal sLanguage As String, ByVal iParentNId As Integer, ByVal sTypeCode As String) As String
        Return "SELECT " & IC_COLUMNS & " FROM " & TblIn("Indicator_Classifications", If(sLanguage = "", "", Lng(sLanguage))) & _
               " WHERE IC_Parent_NId = " & N(iParentNId) & " AND IC_Type = " & Q(sTypeCode) & " ORDER BY IC_Name"
    End Function

    ''' <summary>Adds a classification, or updates the one with NId iICNId.</summary>
    Public Function DB_InsertUpdate_IC(ByVal eQueryType As QueryType, ByVal sName As String, ByVal sInfo As String, ByVal sGId As String, ByVal iICNId As Integer, _
                                       ByVal iParentNId As Integer, ByVal bGlobal As Boolean, ByVal eType As ClassificationType) As String
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & Tbl("Indicator_Classifications") & " SET IC_Name = " & Q(sName) & ", IC_Info = " & Q(sInfo) & ", IC_GId = " & Q(sGId) & _
                   ", IC_Parent_NId = " & N(iParentNId) & ", IC_Global = " & B(bGlobal) & " WHERE IC_NId = " & N(iICNId)
        End If
        Return "INSERT INTO " & Tbl("Indicator_Classifications") & " (IC_Parent_NId, IC_Name, IC_GId, IC_Info, IC_Global, IC_Type) VALUES (" & N(iParentNId) & ", " & _
               Q(sName) & ", " & Q(sGId) & ", " & Q(sInfo) & ", " & B(bGlobal) & ", " & Q(ICTypeCode(eType)) & ")"
    End Function

    Public Function DB_Update_ICName(ByVal sName As String, ByVal iICNId As Integer) As String
        Return "UPDATE " & Tbl("Indicator_Classifications") & " SET IC_Name = " & Q(sName) & " WHERE IC_NId = " & N(iICNId)
    End Function

    ''' <summary>Rewrites the metadata of the classification with this name (Name) or NId (NId).</summary>
    Public Function DB_Update_IC_Info(ByVal sInfo As String, ByVal sKey As String, ByVal eIDType As IDType) As String
        Return "UPDATE " & Tbl("Indicator_Classifications") & " SET IC_Info = " & Q(sInfo) & _
               If(eIDType = IDType.NId, " WHERE IC_NId = " & N(sKey), " WHERE IC_Name = " & Q(sKey))
    End Function

    Public Function DB_Delete_IC(ByVal iICNId As Integer) As String
        Return "DELETE FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId = " & N(iICNId)
    End Function

    ''' <summary>Deletes a classification from one language table sTable (a full table name).</summary>
    Public Function DB_DeleteIndicator_classificationTBLs(ByVal sTable As String, ByVal iICNId As Integer) As String
        Return "DELETE FROM " & sTable & " WHERE IC_NId = " & N(iICNId)
    End Function

    ''' <summary>Unlinks IUS (a list of IUSNIds, or -1 for all) from a classification.</summary>
    Public Function DB_DELETE_IUS_IC(ByVal sIUSNIds As String, ByVal iICNId As Integer) As String
        Return "DELETE FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IC_NId = " & N(iICNId) & _
               If(Convert.ToString(sIUSNIds) = "-1", "", " AND IUSNId IN (" & sIUSNIds & ")")
    End Function

    Public Function DB_Insert_IUS_IC(ByVal iIUSNId As Integer, ByVal iICNId As Integer) As String
        Return InsertSourceIUS_IUS(iIUSNId, iICNId)
    End Function

    ''' <summary>IUSNId of the IUS linked to a classification (of the given type).</summary>
    Public Function Get_IC_IUS_NIDs(ByVal iICNId As Integer, ByVal eType As ClassificationType) As String
        Return "SELECT L.IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False) & " L INNER JOIN " & Tbl("Indicator_Classifications") & _
               " C ON L.IC_NId = C.IC_NId WHERE L.IC_NId = " & N(iICNId) & " AND C.IC_Type = " & Q(ICTypeCode(eType))
    End Function

    ''' <summary>How many of the classifications in sICNIds an IUS is linked to.</summary>
    Public Function Get_IC_IUS_NIDsCount(ByVal iIUSNId As Integer, ByVal sICNIds As String) As String
        Return "SELECT COUNT(*) FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IUSNId = " & N(iIUSNId) & " AND IC_NId IN (" & sICNIds & ")"
    End Function

    ''' <summary>The IUS linked to classifications of sLevelNIds other than those in sParentNIds.</summary>
    Public Function Get_IC_NOT_IUS_NIDs(ByVal sParentNIds As String, ByVal sLevelNIds As String) As String
        Return "SELECT DISTINCT IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IC_NId IN (" & sLevelNIds & ") AND IC_NId NOT IN (" & sParentNIds & ")"
    End Function

    ''' <summary>The IUS of a classification with their names (Headings) or with all IUS columns.</summary>
    Public Function Get_IC_IUS(ByVal iICNId As Integer, ByVal eLightHeavy As LightHeavy) As String
        Dim sIUS As String = Get_IUSInfo_Ids("", eLightHeavy, "", "")
        Return sIUS.Substring(0, sIUS.IndexOf(" ORDER BY ")) & " WHERE IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False) & _
               " WHERE IC_NId = " & N(iICNId) & ")"
    End Function

    ''' <summary>The classifications of type code sTypeCode linked to an IUS (bByIUS) or to any
    ''' IUS of an indicator.</summary>
    Public Function GetIC_IUS(ByVal iNId As Integer, ByVal sTypeCode As String, ByVal bByIUS As Boolean) As String
        Return "SELECT DISTINCT C.IC_NId, C.IC_Parent_NId, C.IC_Name, C.IC_GId, C.IC_Global, C.IC_Info, C.IC_Type FROM (" & _
               Tbl("Indicator_Classifications_IUS", False) & " L INNER JOIN " & Tbl("Indicator_Classifications") & " C ON L.IC_NId = C.IC_NId) INNER JOIN " & _
               Tbl("Indicator_Unit_Subgroup", False) & " IUS ON L.IUSNId = IUS.IUSNId WHERE C.IC_Type = " & Q(sTypeCode) & _
               If(bByIUS, " AND IUS.IUSNId = ", " AND IUS.Indicator_NId = ") & N(iNId)
    End Function

    ' The conceptual framework diagram is kept as one text in the table TablePrefix_CF (CF_Code).

    Public Function Get_IC_CF() As String
        Return "SELECT CF_Code FROM " & Tbl("CF", False)
    End Function

    Public Function DB_InsertUpdate_CF(ByVal sCode As String) As String
        Return "UPDATE " & Tbl("CF", False) & " SET CF_Code = " & Q(sCode)
    End Function
End Class
