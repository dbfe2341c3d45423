Partial Public Class Queries
    ' Validating a database: each query lists the offending rows for a sheet of the report. The
    ' element queries get full table names (the checked table, and the registry's linked as
    ' Reg_<name>) and column names; the others a table prefix ("UT_") and a language ("_en").

    ''' <summary>Elements whose GId the registry has under another name.</summary>
    Public Function Validate_checkWithReg(ByVal sTable As String, ByVal sRegTable As String, ByVal sNIdCol As String, ByVal sNameCol As String, ByVal sGIdCol As String, _
                                          ByVal sGlobalCol As String, ByVal sColumns As String, ByVal bClassified As Boolean) As String
        ' Joins the checked table to the registry on the GId column and keeps pairs whose names
        ' differ, so a row is reported only when the registry knows its GId. A NULL name on either
        ' side makes the <> unknown, so that pair is left out. With bClassified the IC_Type must
        ' also match.
        Return "SELECT " & Prefixed(sColumns, "src") & " FROM " & sTable & " src INNER JOIN " & sRegTable & " reg ON src." & sGIdCol & " = reg." & sGIdCol & _
               " WHERE src." & sNameCol & " <> reg." & sNameCol & If(bClassified, " AND src.IC_Type = reg.IC_Type", "")
    End Function

    ''' <summary>
    ''' Qualifies each column of a comma list with the alias and leaves any column that already
    ''' names a table; for example "Name, reg.GId,Info" with "src" gives "src.Name, reg.GId,
    ''' src.Info".
    ''' </summary>
    Private Shared Function Prefixed(ByVal sColumns As String, ByVal sAlias As String) As String
        Dim asColumns() As String = sColumns.Split(","c)
        For i As Integer = 0 To asColumns.Length - 1
            asColumns(i) = asColumns(i).Trim()
            If asColumns(i).IndexOf(".") < 0 Then asColumns(i) = sAlias & "." & asColumns(i)
        Next
        Return String.Join(", ", asColumns)
    End Function

    ''' <summary>Elements marked global whose name the registry lacks.</summary>
    Public Function Validate_checkWithRegGlobalFalse(ByVal sTable As String, ByVal sRegTable As String, ByVal sNameCol As String, ByVal sGlobalCol As String, _
                                                     ByVal sColumns As String, ByVal bClassified As Boolean) As String
        ' The subquery must drop NULL names: NOT IN against a list that holds a NULL is never
        ' true, and the query would then return no rows at all.
        Return "SELECT " & Prefixed(sColumns, "src") & " FROM " & sTable & " src WHERE src." & sGlobalCol & " = True AND src." & sNameCol & _
               " NOT IN (SELECT " & sNameCol & " FROM " & sRegTable & " WHERE " & sNameCol & " IS NOT NULL)"
    End Function

    Public Function Validate_findRecords_BlankName(ByVal sTable As String, ByVal sNameCol As String, ByVal sColumns As String, ByVal bClassified As Boolean) As String
        ' Both NULL and the empty string count as a blank name.
        Return "SELECT " & sColumns & " FROM " & sTable & " WHERE " & sNameCol & " IS NULL OR " & sNameCol & " = ''"
    End Function

    Public Function Validate_findDupli_Gid(ByVal sTable As String, ByVal sGIdCol As String) As String
        ' Gives one row per GId value that more than one record holds, with its count; three
        ' records with GId X give the single row X, 3. NULL GIds are grouped together as one
        ' value.
        Return "SELECT " & sGIdCol & ", COUNT(*) AS Records FROM " & sTable & " GROUP BY " & sGIdCol & " HAVING COUNT(*) > 1"
    End Function

    Public Function Validate_findDupli_Name(ByVal sTable As String, ByVal sNameCol As String) As String
        Return "SELECT " & sNameCol & ", COUNT(*) AS Records FROM " & sTable & " GROUP BY " & sNameCol & " HAVING COUNT(*) > 1"
    End Function

    ''' <summary>Elements that no IUS of sIUSTable uses.</summary>
    Public Function Validate_findUnusedRecords(ByVal sTable As String, ByVal sIUSTable As String, ByVal sNIdCol As String, ByVal sColumns As String) As String
        ' The NId column has the same name in the element table and the IUS table, so one
        ' parameter names both.
        Return "SELECT " & sColumns & " FROM " & sTable & " WHERE " & sNIdCol & " NOT IN (SELECT " & sNIdCol & " FROM " & sIUSTable & ")"
    End Function

    Public Function Validate_findUnusedSubgroup_Val(ByVal sTable As String) As String
        ' sTable is a full table name, while Tbl builds the IUS table from the instance's
        ' TablePrefix with no language suffix, so the two must belong to the same dataset.
        Return "SELECT Subgroup_Val_NId, Subgroup_Val FROM " & sTable & " WHERE Subgroup_Val_NId NOT IN (SELECT Subgroup_Val_NId FROM " & _
               Tbl("Indicator_Unit_Subgroup", False) & ")"
    End Function

    ''' <summary>IUS whose indicator, unit or subgroup value is missing.</summary>
    Public Function Validate_findUnMatchedIUS(ByVal sPrefix As String, ByVal sLanguage As String) As String
        ' The IUS table gets only the prefix, while the indicator, unit and subgroup value tables
        ' also get the language suffix from Lng.
        Dim p As String = Pre(sPrefix), l As String = Lng(sLanguage)
        ' The three tests are joined by OR, so an IUS that lacks several of its elements is still
        ' listed once.
        Return "SELECT IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId FROM " & p & "Indicator_Unit_Subgroup WHERE Indicator_NId NOT IN (SELECT Indicator_NId FROM " & _
               p & "Indicator" & l & ") OR Unit_NId NOT IN (SELECT Unit_NId FROM " & p & "Unit" & l & ") OR Subgroup_Val_NId NOT IN (SELECT Subgroup_Val_NId FROM " & _
               p & "Subgroup_Vals" & l & ")"
    End Function

    ''' <summary>The IUS of a language with their names.</summary>
    Public Function Validate_IUS(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix), l As String = Lng(sLanguage)
        ' Jet SQL needs each further inner join nested in parentheses. An IUS that lacks any of
        ' its elements drops out here, and Validate_findUnMatchedIUS reports it instead.
        Return "SELECT I.Indicator_Name, U.Unit_Name, S.Subgroup_Val FROM ((" & p & "Indicator_Unit_Subgroup IUS INNER JOIN " & p & "Indicator" & l & _
               " I ON IUS.Indicator_NId = I.Indicator_NId) INNER JOIN " & p & "Unit" & l & " U ON IUS.Unit_NId = U.Unit_NId) INNER JOIN " & p & "Subgroup_Vals" & l & _
               " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val"
    End Function

    ''' <summary>Areas whose level has no name.</summary>
    Public Function validate_findBlankArealvl(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix), l As String = Lng(sLanguage)
        ' An area is reported both when its level has no Area_Level row and when that row's name
        ' is NULL or empty, because the subquery keeps only levels that have a name.
        Return "SELECT Area_ID, Area_Name, Area_Level FROM " & p & "Area" & l & " WHERE Area_Level NOT IN (SELECT Area_Level FROM " & p & "Area_Level" & l & _
               " WHERE Area_Level_Name IS NOT NULL AND Area_Level_Name <> '')"
    End Function

    ''' <summary>Areas that no map is associated with.</summary>
    Public Function validate_FindAreaNotAssWMap(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix)
        ' Area_Map has no language suffix; only the area table is per language.
        Return "SELECT Area_ID, Area_Name, Area_Level FROM " & p & "Area" & Lng(sLanguage) & " WHERE Area_NId NOT IN (SELECT Area_NId FROM " & p & "Area_Map)"
    End Function

    ''' <summary>Sources without a publisher.</summary>
    Public Function validate_NotValidSource(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim sTable As String = Pre(sPrefix) & "Indicator_Classifications" & Lng(sLanguage)
        ' Publishers are SR rows with IC_Parent_NId -1, and sources are SR rows with any other
        ' parent. A source is reported when its parent is not a publisher row, e.g. a parent NId
        ' that is another source or does not exist.
        Return "SELECT IC_NId, IC_Name FROM " & sTable & " WHERE IC_Type = 'SR' AND IC_Parent_NId <> -1 AND IC_Parent_NId NOT IN (SELECT IC_NId FROM " & sTable & _
               " WHERE IC_Type = 'SR' AND IC_Parent_NId = -1)"
    End Function

    Public Function Validate_SourceNotInData(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix)
        ' Publishers (parent -1) are left out, and every other source must appear as a Source_NId
        ' in Data, which has no language suffix.
        Return "SELECT IC_NId, IC_Name FROM " & p & "Indicator_Classifications" & Lng(sLanguage) & " WHERE IC_Type = 'SR' AND IC_Parent_NId <> -1 AND IC_NId NOT IN" & _
               " (SELECT Source_NId FROM " & p & "Data)"
    End Function

    Public Function Validate_TimePeriodNotInData(ByVal sPrefix As String) As String
        Dim p As String = Pre(sPrefix)
        ' Neither TimePeriod nor Data is per language, so only the prefix is applied.
        Return "SELECT TimePeriod_NId, TimePeriod FROM " & p & "TimePeriod WHERE TimePeriod_NId NOT IN (SELECT TimePeriod_NId FROM " & p & "Data)"
    End Function

    Public Function Validate_IndicatorMetadata(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT Indicator_NId, Indicator_Name FROM " & Pre(sPrefix) & "Indicator" & Lng(sLanguage) & " WHERE Indicator_Info IS NULL OR Indicator_Info = ''"
    End Function

    Public Function Validate_SourceMetadata(ByVal sPrefix As String, ByVal sLanguage As String) As String
        ' The parentheses around the OR are needed: without them AND would bind first, and every
        ' row with a NULL IC_Info, of any type, would be returned.
        Return "SELECT IC_NId, IC_Name FROM " & Pre(sPrefix) & "Indicator_Classifications" & Lng(sLanguage) & " WHERE IC_Type = 'SR' AND IC_Parent_NId <> -1 AND" & _
               " (IC_Info IS NULL OR IC_Info = '')"
    End Function

    Public Function Validate_AreaMetadata(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT Layer_NId, Layer_Name FROM " & Pre(sPrefix) & "Area_Map_Metadata" & Lng(sLanguage) & " WHERE Metadata_Text IS NULL OR Metadata_Text = ''"
    End Function

    ''' <summary>Values stored twice for the same IUS, period, area and source.</summary>
    Public Function Validate_findDuplicateData(ByVal sPrefix As String) As String
        ' A data value is keyed by IUS, period, area and source; each key that more than one row
        ' holds is listed once with its count.
        Return "SELECT IUSNId, TimePeriod_NId, Area_NId, Source_NId, COUNT(*) AS Records FROM " & Pre(sPrefix) & "Data" & _
               " GROUP BY IUSNId, TimePeriod_NId, Area_NId, Source_NId HAVING COUNT(*) > 1"
    End Function

    Public Function Validate_TotalRecords(ByVal sTable As String) As String
        Return "SELECT COUNT(*) FROM " & sTable
    End Function

    Public Function Validate_FindDefaultLngCode(ByVal sPrefix As String) As String
        ' The Language table has no language suffix. The result may hold no row, or several rows
        ' if more than one is flagged default.
        Return "SELECT Language_Code FROM " & Pre(sPrefix) & "Language WHERE Language_Default = True"
    End Function

    ''' <summary>The IUS of the checked database that the template has (from _IUS).</summary>
    Public Function validate_displayRecMatchTOTempdata(ByVal sPrefix As String, ByVal sLanguage As String) As String
        ' Reads the fixed, unprefixed _IUS table and leaves out rows whose IUSNId is NULL.
        Return "SELECT MIndName, MUnitName, MSGName, IUSNId FROM _IUS WHERE IUSNId IS NOT NULL ORDER BY MIndName, MUnitName, MSGName"
    End Function
End Class
