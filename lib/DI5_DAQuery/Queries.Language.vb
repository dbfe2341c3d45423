Partial Public Class Queries
    ' Languages of a dataset: the Language table and the tables kept per language.

    ''' <summary>How many of the language codes sLanguage and sLanguage2 (when given) the dataset
    ''' has; bDefaultOnly counts only the default language.</summary>
    Public Function check_language_exists(ByVal sLanguage As String, ByVal sLanguage2 As String, ByVal bDefaultOnly As Boolean) As String
        Return "SELECT COUNT(*) FROM " & Tbl("Language", False) & " WHERE Language_Code IN (" & Q(sLanguage.TrimStart("_"c)) & _
               If(sLanguage2 = "", "", ", " & Q(sLanguage2.TrimStart("_"c))) & ")" & If(bDefaultOnly, " AND Language_Default = True", "")
    End Function

    ''' <summary>Makes the table sTable of language sNewLanguage as a copy of the one in Language.</summary>
    Public Function make_newlanguage_table(ByVal sTable As String, ByVal sNewLanguage As String) As String
        Return "SELECT * INTO " & Tbl(sTable, False) & "_" & sNewLanguage.TrimStart("_"c) & " FROM " & Tbl(sTable)
    End Function

    ''' <summary>Drops the English table sTable.</summary>
    Public Function drop_EngBasedTbl(ByVal sTable As String) As String
        Return "DROP TABLE " & Tbl(sTable, False) & "_en"
    End Function

    ''' <summary>Deletes, from the language sLanguage ("en"), the indicators, units or subgroup
    ''' values (whichever NId list is given).</summary>
    Public Function Delete_Lng_Values(ByVal sLanguage As String, ByVal sIndicatorNIds As String, ByVal sUnitNIds As String, ByVal sSubgroupValNIds As String) As String
        Dim sSuffix As String = "_" & sLanguage.TrimStart("_"c)
        If sIndicatorNIds <> "" Then Return "DELETE FROM " & Tbl("Indicator", False) & sSuffix & " WHERE Indicator_NId IN (" & sIndicatorNIds & ")"
        If sUnitNIds <> "" Then Return "DELETE FROM " & Tbl("Unit", False) & sSuffix & " WHERE Unit_NId IN (" & sUnitNIds & ")"
        Return "DELETE FROM " & Tbl("Subgroup_Vals", False) & sSuffix & " WHERE Subgroup_Val_NId IN (" & sSubgroupValNIds & ")"
    End Function

    ''' <summary>Deletes subgroups from the language table sLanguage ("_en").</summary>
    Public Function Delete_Lng_Subgroup(ByVal sLanguage As String, ByVal sSubgroupNIds As String) As String
        Return "DELETE FROM " & TblIn("Subgroup", Lng(sLanguage)) & " WHERE Subgroup_NId IN (" & sSubgroupNIds & ")"
    End Function

    ''' <summary>The subgroup values made of any of the subgroups in the list.</summary>
    Public Function GetSubgroupValNID(ByVal sSubgroupNIds As String) As String
        Return "SELECT Subgroup_Val_NId FROM " & Tbl("Subgroup_Vals") & " WHERE Subgroup_Val_Age IN (" & sSubgroupNIds & ") OR Subgroup_Val_Sex IN (" & _
               sSubgroupNIds & ") OR Subgroup_Val_Location IN (" & sSubgroupNIds & ") OR Subgroup_Val_Others IN (" & sSubgroupNIds & ")"
    End Function

    ''' <summary>Names the default dataset after the database file it is saved as.</summary>
    Public Function SPT_Insert_newDBName(ByVal sFileName As String) As String
        Return "UPDATE DB_Available_Databases SET AvlDB_Name = " & Q(IO.Path.GetFileNameWithoutExtension(sFileName)) & " WHERE AvlDB_Default = True"
    End Function
End Class
