Partial Public Class Queries
    ' The free-format spreadsheet import (DX Import Free Format XLS).

    ''' <summary>1 or more when an indicator, unit or subgroup value ("indicator", "unit",
    ''' "subgroup") with this GId and name exists.</summary>
    Public Function DxXLSCheckExistenceWithGID(ByVal sElement As String, ByVal sGId As String, ByVal sName As String) As String
        ' sElement is matched without regard to case. Any value other than indicator or unit, not
        ' only "subgroup", falls to the subgroup value query. A count of 0 means no row has both
        ' this GId and this name.
        Select Case sElement.ToLower()
            Case "indicator"
                ' Tbl adds the prefix and the language, so with TablePrefix "UT" and Language "en"
                ' this reads UT_Indicator_en; Q doubles quotes, so O'Neil becomes 'O''Neil'.
                Return "SELECT COUNT(*) FROM " & Tbl("Indicator") & " WHERE Indicator_GId = " & Q(sGId) & " AND Indicator_Name = " & Q(sName)
            Case "unit"
                Return "SELECT COUNT(*) FROM " & Tbl("Unit") & " WHERE Unit_GId = " & Q(sGId) & " AND Unit_Name = " & Q(sName)
            Case Else
                Return "SELECT COUNT(*) FROM " & Tbl("Subgroup_Vals") & " WHERE Subgroup_Val_GId = " & Q(sGId) & " AND Subgroup_Val = " & Q(sName)
        End Select
    End Function

    ''' <summary>Area_NId of the area with this Area_ID.</summary>
    Public Function DxXLSGetAreaID(ByVal sAreaID As String) As String
        ' Area is a per-language table, and an unknown Area_ID returns no row.
        Return "SELECT Area_NId FROM " & Tbl("Area") & " WHERE Area_ID = " & Q(sAreaID)
    End Function

    Public Function DxXLSCheckTime(ByVal sTimePeriod As String) As String
        ' TimePeriod has no language suffix, hence the False passed to Tbl.
        Return "SELECT COUNT(*) FROM " & Tbl("TimePeriod", False) & " WHERE TimePeriod = " & Q(sTimePeriod)
    End Function

    Public Function DxXLSGetTimePeriod(ByVal sTimePeriod As String) As String
        Return "SELECT TimePeriod_NId FROM " & Tbl("TimePeriod", False) & " WHERE TimePeriod = " & Q(sTimePeriod)
    End Function

    Public Function DxXLSCheckSource(ByVal sSource As String) As String
        ' Matches any SR row by name, so a publisher with the same name as a source matches too.
        Return "SELECT IC_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR' AND IC_Name = " & Q(sSource)
    End Function

    ''' <summary>The languages: Language_NId, Language_Name, Language_Code, Language_Default.</summary>
    Public Function DxXLSGetLangauges() As String
        Return "SELECT Language_NId, Language_Name, Language_Code, Language_Default FROM " & Tbl("Language", False)
    End Function

    ''' <summary>Adds a classification of type sICType (SR for a source) below sParentNId (-1 for a publisher).</summary>
    Public Function DxXLSInsertSource(ByVal sParentNId As String, ByVal sGId As String, ByVal sName As String, ByVal sICType As String) As String
        ' N converts the parent NId with CLng, so text that is not a number throws
        ' InvalidCastException before any SQL is built. IC_Global is always written as False.
        Return "INSERT INTO " & Tbl("Indicator_Classifications") & " (IC_Parent_NId, IC_GId, IC_Name, IC_Global, IC_Type) VALUES (" & _
               N(sParentNId) & ", " & Q(sGId) & ", " & Q(sName) & ", False, " & Q(sICType) & ")"
    End Function

    ''' <summary>IUSNId of the indicator, unit and subgroup value with these GIds.</summary>
    Public Function DxXLSGetIUSNId(ByVal sIndicatorGId As String, ByVal sUnitGId As String, ByVal sSubgroupValGId As String) As String
        ' Finds the IUS by GIds rather than by names. No row comes back if any GId is unknown or
        ' if no IUS combines the three.
        Return "SELECT IUS.IUSNId FROM ((" & Tbl("Indicator_Unit_Subgroup", False) & " IUS" & _
               " INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
               " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId)" & _
               " INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId" & _
               " WHERE I.Indicator_GId = " & Q(sIndicatorGId) & " AND U.Unit_GId = " & Q(sUnitGId) & " AND S.Subgroup_Val_GId = " & Q(sSubgroupValGId)
    End Function

    ''' <summary>Indicators whose name starts with the text.</summary>
    Public Function DxXLSGetIndicator(ByVal sIndicator As String) As String
        ' Prefix search: "Pop" gives LIKE 'Pop%'. The % is appended before quoting, and any % or _
        ' in the text also acts as a wildcard.
        Return "SELECT Indicator_NId, Indicator_Name, Indicator_GId FROM " & Tbl("Indicator") & " WHERE Indicator_Name LIKE " & Q(sIndicator & "%") & " ORDER BY Indicator_Name"
    End Function

    ''' <summary>The units of an indicator's IUS.</summary>
    Public Function DxXLSGetUnit(ByVal iIndicatorNId As Integer) As String
        ' DISTINCT is needed because an indicator has one IUS per unit and subgroup value, so
        ' without it a unit would repeat once per subgroup value.
        Return "SELECT DISTINCT U.Unit_NId, U.Unit_Name, U.Unit_GId FROM " & Tbl("Unit") & " U INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & _
               " IUS ON U.Unit_NId = IUS.Unit_NId WHERE IUS.Indicator_NId = " & N(iIndicatorNId) & " ORDER BY U.Unit_Name"
    End Function

    ''' <summary>The subgroup values of an indicator's IUS in a unit.</summary>
    Public Function DxXLSGetSubgroup(ByVal iUnitNId As Integer, ByVal iIndicatorNId As Integer) As String
        ' The unit NId comes first in the parameter list, ahead of the indicator NId.
        Return "SELECT S.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId FROM " & Tbl("Subgroup_Vals") & " S INNER JOIN " & _
               Tbl("Indicator_Unit_Subgroup", False) & " IUS ON S.Subgroup_Val_NId = IUS.Subgroup_Val_NId WHERE IUS.Indicator_NId = " & N(iIndicatorNId) & _
               " AND IUS.Unit_NId = " & N(iUnitNId) & " ORDER BY S.Subgroup_Val"
    End Function

    ''' <summary>Areas (Area_NId, Area_ID, Area_Name, Area_Parent_NId, Area_Level) whose name
    ''' starts with the text (Search), or below a parent NId (NId).</summary>
    Public Function DxXLSGetArea(ByVal sValue As String, ByVal eIDType As IDType) As String
        ' Search matches names that start with sValue. Every other IDType treats sValue as a
        ' parent NId, so "12" gives WHERE Area_Parent_NId = 12, and text that is not a number
        ' throws in N.
        Return "SELECT Area_NId, Area_ID, Area_Name, Area_Parent_NId, Area_Level FROM " & Tbl("Area") & _
               If(eIDType = IDType.Search, " WHERE Area_Name LIKE " & Q(sValue & "%"), " WHERE Area_Parent_NId = " & N(sValue)) & " ORDER BY Area_Name"
    End Function

    ''' <summary>
    ''' Empties the whole Data table of the dataset, which has no language suffix.
    ''' </summary>
    Public Function DxXLSDeleteFromDatatable() As String
        Return "DELETE FROM " & Tbl("Data", False)
    End Function

    Public Function DxXLSDeleteSource() As String
        ' Removes publishers and sources alike, but only from the current language's
        ' classification table.
        Return "DELETE FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR'"
    End Function

    Public Function DxXLSDeleteFromTimeperiod() As String
        Return "DELETE FROM " & Tbl("TimePeriod", False)
    End Function

    Public Function DxXLSDeleteFromNotesProfile() As String
        ' Notes_Profile has no language suffix, while FootNote, Notes_Classification and Notes
        ' below are cleared only in the current language's table.
        Return "DELETE FROM " & Tbl("Notes_Profile", False)
    End Function

    Public Function DxXLSDeleteFromFootNotes() As String
        Return "DELETE FROM " & Tbl("FootNote")
    End Function

    Public Function DxXLSDeleteFromNotesClassification() As String
        Return "DELETE FROM " & Tbl("Notes_Classification")
    End Function

    Public Function DxXLSDeleteFromNotes() As String
        Return "DELETE FROM " & Tbl("Notes")
    End Function
End Class
