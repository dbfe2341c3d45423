Partial Public Class Queries
    ' The registry of a database: DB_Registry_Version holds its version (Reg_Version), and the
    ' table TablePrefix_Registry one row per change (Reg_Version, Reg_TableName, Reg_Mode UPD, NEW
    ' or DEL, Reg_FldNId: the changed NIds, Reg_LngCode_Updated).

    ''' <summary>The registry version of the database; bLatest reads the highest one.</summary>
    Public Function Get_RegistryVersion(ByVal bLatest As Boolean) As String
        Return "SELECT " & If(bLatest, "MAX(Reg_Version)", "Reg_Version") & " FROM DB_Registry_Version"
    End Function

    ''' <summary>The changes of one registry version.</summary>
    Public Function Get_RegistryVersionDetails(ByVal iVersion As Integer) As String
        Return "SELECT Reg_TableName, Reg_Mode, Reg_FldNId, Reg_LngCode_Updated FROM " & Tbl("Registry", False) & _
               " WHERE Reg_Version = " & N(iVersion)
    End Function

    Public Function DB_Update_LocalRegistry(ByVal iVersion As Integer) As String
        Return "UPDATE DB_Registry_Version SET Reg_Version = " & N(iVersion)
    End Function

    ''' <summary>The fields sFields of the rows of table sTable (e.g. "Indicator") whose sKeyField is
    ''' in the NId list sNIds.</summary>
    Public Function Get_RegistryTableDetails(ByVal sTable As String, ByVal sFields As String, ByVal sNIds As String, ByVal sKeyField As String) As String
        Return "SELECT " & sFields & " FROM " & Tbl(sTable) & " WHERE " & sKeyField & " IN (" & sNIds & ")"
    End Function

    Public Function DB_Delete_Indicator(ByVal sGId As String) As String
        Return "DELETE FROM " & Tbl("Indicator") & " WHERE Indicator_GId = " & Q(sGId)
    End Function

    Public Function DB_Delete_Unit(ByVal sGId As String) As String
        Return "DELETE FROM " & Tbl("Unit") & " WHERE Unit_GId = " & Q(sGId)
    End Function

    ''' <summary>Deletes the subgroup values whose GId is in the list of quoted GIds.</summary>
    Public Function DB_Delete_SubGroupVals_GID(ByVal sGIds As String) As String
        Return "DELETE FROM " & Tbl("Subgroup_Vals") & " WHERE Subgroup_Val_GId IN (" & sGIds & ")"
    End Function

    ''' <summary>Deletes an area by its NId, or by its GId when iAreaNId is -1.</summary>
    Public Function DB_Delete_Area(ByVal iAreaNId As Integer, ByVal sGId As String) As String
        If iAreaNId = -1 Then
            Return "DELETE FROM " & Tbl("Area") & " WHERE Area_GId = " & Q(sGId)
        End If
        Return "DELETE FROM " & Tbl("Area") & " WHERE Area_NId = " & N(iAreaNId)
    End Function
End Class
