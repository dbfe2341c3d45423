''' <summary>
''' The import's part of Query (its other part, with the constructor and the prefix and language
''' fields, is part 008's Query.vb): the SQL text that the import runs on the working copy of the
''' target DevInfo database (Access, through ODBC). The dataset's tables are named prefix & Name
''' (e.g. UT_Data), with the language suffix for the tables kept per language (e.g. UT_Area_en).
''' The import keeps its own work tables beside them: TempIUS and TempIUSUM (imported indicator,
''' unit and subgroup names, the target IUSNId mapped in MMapIUSNId), TempArea and TempAreaUM
''' (imported areas that matched a target area or not, with the target area mapped in MMapNId and
''' MMapTO) and TempData (the values to import, with their target NIds).
''' Values are written into the text as given: the callers double their single quotes.
''' </summary>
Partial Public Class Query

    Public Enum eQueryType
        Insert = 0
        Update = 1
    End Enum

    Public Enum eIDType
        NIDs = 0
        NAMEs = 1
    End Enum

    Public Enum eLightHeavy
        Lite = 0
        Heavy = 1
    End Enum

    ''' <summary>The import sets the prefix once it has read it from the database; the language is English.</summary>
    Public Sub New()
        Me.New("UT_", "_en")
    End Sub

    ''' <summary>The prefix of the default dataset, as DB_Available_Databases.AvlDB_Prefix holds it ("UT_").</summary>
    Public Property TablePrefix() As String
        Get
            Return msPrefix
        End Get
        Set(ByVal value As String)
            msPrefix = Convert.ToString(value)
        End Set
    End Property

    Private Function Tbl(ByVal sName As String, Optional ByVal bLanguage As Boolean = True) As String
        Return msPrefix & sName & IIf(bLanguage, msLanguage, "")
    End Function

    ''' <summary>A number, or NULL for an empty value.</summary>
    Private Shared Function Num(ByVal oValue As Object) As String
        If Convert.ToString(oValue).Trim.Length = 0 Then Return "NULL"
        Return Convert.ToString(oValue)
    End Function

    Private Function IUSJoin() As String
        Return "((" & Tbl("Indicator_Unit_Subgroup", False) & " IUS INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
               " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId) INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId"
    End Function

    Private Shared Function IUSNames(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroup As String) As String
        Return " WHERE Indicator_Name = '" & sIndicator & "' AND Unit_Name = '" & sUnit & "' AND Subgroup_Val = '" & sSubgroup & "'"
    End Function

#Region "Time periods and sources"
    Public Function GetTimePeriod(ByVal sTimePeriod As String, ByVal eType As eIDType) As String
        Return "SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod", False) & _
               IIf(eType = eIDType.NAMEs, " WHERE TimePeriod = '" & sTimePeriod & "'", " WHERE TimePeriod_NId IN (" & sTimePeriod & ")")
    End Function

    Public Function DB_InsertUpdate_Time(ByVal eType As eQueryType, ByVal sTimePeriod As String, ByVal sTimePeriodNId As String) As String
        If eType = eQueryType.Update Then
            Return "UPDATE " & Tbl("TimePeriod", False) & " SET TimePeriod = '" & sTimePeriod & "' WHERE TimePeriod_NId = " & Num(sTimePeriodNId)
        End If
        Return "INSERT INTO " & Tbl("TimePeriod", False) & " (TimePeriod) VALUES ('" & sTimePeriod & "')"
    End Function

    ''' <summary>Sources by name: the publisher rows (bParent) or the sources below them. IC_NId comes first.</summary>
    Public Function DB_SelectSource(ByVal sName As String, ByVal bParent As Boolean) As String
        Return "SELECT IC_NId, IC_Name FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR' AND IC_Name = '" & sName & "'" & _
               IIf(bParent, " AND IC_Parent_NId = -1", " AND IC_Parent_NId <> -1")
    End Function

    ''' <summary>Adds a publisher (iParentNId 0: named sPublisher) or a source named sSourceName
    ''' below publisher iParentNId; on update renames source iParentNId.</summary>
    Public Function DB_AddSource(ByVal eType As eQueryType, ByVal sPublisher As String, ByVal sSourceName As String, ByVal sInfo As String, _
                                 ByVal sGId As String, ByVal iParentNId As Integer, ByVal iGlobal As Integer) As String
        If eType = eQueryType.Update Then
            Return "UPDATE " & Tbl("Indicator_Classifications") & " SET IC_Name = '" & sSourceName & "' WHERE IC_NId = " & iParentNId
        End If
        Return "INSERT INTO " & Tbl("Indicator_Classifications") & " (IC_Parent_NId, IC_Name, IC_GId, IC_Info, IC_Global, IC_Type) VALUES (" & _
               IIf(iParentNId <= 0, "-1, '" & sPublisher, iParentNId & ", '" & sSourceName) & "', '" & sGId & "', '" & sInfo & "', " & iGlobal & ", 'SR')"
    End Function

    Public Function checkIUSExistanceIUS(ByVal iIUSNId As Integer, ByVal iICNId As Integer) As String
        Return "SELECT IC_NId FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IUSNId = " & iIUSNId & " AND IC_NId = " & iICNId
    End Function

    Public Function InsertSourceIUS_IUS(ByVal iIUSNId As Integer, ByVal iICNId As Integer) As String
        Return "INSERT INTO " & Tbl("Indicator_Classifications_IUS", False) & " (IC_NId, IUSNId) VALUES (" & iICNId & ", " & iIUSNId & ")"
    End Function
#End Region

#Region "Work tables"
    ''' <summary>TempIUS (bMatched) or TempIUSUM.</summary>
    Public Function createTempTableIUS(ByVal bMatched As Boolean) As String
        Return "CREATE TABLE " & IIf(bMatched, "TempIUS", "TempIUSUM") & " (IUSNId INTEGER, Indicator_Name TEXT(255), Unit_Name TEXT(255), Subgroup_Val TEXT(255), " & _
               "Indicator_NId INTEGER, Unit_NId INTEGER, Subgroup_Val_NId INTEGER, SrcFile TEXT(255), MMapIUSNId INTEGER)"
    End Function

    Public Function createTempTable(ByVal sKind As String) As String
        Return "CREATE TABLE Temp" & sKind & " (Area_NId INTEGER, Area_GId TEXT(255), Area_ID TEXT(255), Area_Name TEXT(255))"
    End Function

    Public Function createTempBlankTable(ByVal sKind As String) As String
        Return "CREATE TABLE Temp" & sKind & "UM (Area_GId TEXT(255), Area_ID TEXT(255), Area_Name TEXT(255), Area_Level INTEGER, MMapTO TEXT(255), MMapNId INTEGER)"
    End Function

    Public Function createTempDataTable() As String
        Return "CREATE TABLE TempData (Indicator_Name TEXT(255), Unit_Name TEXT(255), Subgroup_Val TEXT(255), Indicator_NId INTEGER, Unit_NId INTEGER, " & _
               "Subgroup_Val_NId INTEGER, TimePeriod_NId INTEGER, TimePeriod TEXT(255), Area_NId INTEGER, Area_ID TEXT(255), Source_NId INTEGER, " & _
               "Source_Name TEXT(255), Data_Value TEXT(255), Data_Denominator TEXT(255), FootNote_NId INTEGER, IUSNId INTEGER)"
    End Function

    ''' <summary>Adds the flag of the values that replace a value the target already holds.</summary>
    Public Function alterTempDataTable() As String
        Return "ALTER TABLE TempData ADD COLUMN Imported BIT"
    End Function

    ''' <summary>Drops a work table by its code: AREA, AREAUM, IUS, IUSUM or DATA.</summary>
    Public Function Droptable(ByVal sCode As String) As String
        Select Case sCode.ToUpper
            Case "AREA" : Return "DROP TABLE TempArea"
            Case "AREAUM" : Return "DROP TABLE TempAreaUM"
            Case "IUS" : Return "DROP TABLE TempIUS"
            Case "IUSUM" : Return "DROP TABLE TempIUSUM"
        End Select
        Return "DROP TABLE TempData"
    End Function
#End Region

#Region "Areas"
    ''' <summary>Target areas by Area_ID (bByID) or Area_GId.</summary>
    Public Function compareArea(ByVal sKey As String, ByVal bByID As Boolean) As String
        Return "SELECT Area_NId, Area_Name, Area_ID, Area_Level FROM " & Tbl("Area") & " WHERE " & IIf(bByID, "Area_ID", "Area_GId") & " = '" & sKey & "'"
    End Function

    ''' <summary>A target area and its parent by Area_ID (bByID) or Area_NId.</summary>
    Public Function compareAreaForAggregate(ByVal sKey As String, ByVal bByID As Boolean) As String
        Return "SELECT Area_NId, Area_Parent_NId FROM " & Tbl("Area") & IIf(bByID, " WHERE Area_ID = '" & sKey & "'", " WHERE Area_NId = " & Num(sKey))
    End Function

    ''' <summary>Records an imported area that matched target area iAreaNId.</summary>
    Public Function UpdateArea(ByVal iAreaNId As Integer, ByVal sGId As String, ByVal sAreaID As String) As String
        Return "INSERT INTO TempArea (Area_NId, Area_GId, Area_ID) VALUES (" & iAreaNId & ", '" & sGId & "', '" & sAreaID & "')"
    End Function

    ''' <summary>Records an imported area that matched no target area.</summary>
    Public Function InsertBlankTable(ByVal sGId As String, ByVal sAreaID As String, ByVal sName As String) As String
        Return "INSERT INTO TempAreaUM (Area_GId, Area_ID, Area_Name) VALUES ('" & sGId & "', '" & sAreaID & "', '" & sName & "')"
    End Function

    ''' <summary>Target areas that no unmatched area is mapped to yet.</summary>
    Public Function getUnlinkedTarget(ByVal sKind As String) As String
        Return "SELECT Area_NId, Area_Name, Area_ID, Area_Level FROM " & Tbl("Area") & " WHERE Area_NId NOT IN (SELECT MMapNId FROM Temp" & sKind & _
               "UM WHERE MMapNId IS NOT NULL) ORDER BY Area_Name"
    End Function

    ''' <summary>iWhich 0: the unmatched areas not mapped yet; 1: the mapped ones.</summary>
    Public Function getUnlinkedTargetCombo(ByVal sKind As String, ByVal iWhich As Integer) As String
        Return "SELECT Area_Name, Area_GId, Area_ID, Area_Level, MMapTO FROM Temp" & sKind & "UM WHERE MMapTO IS " & IIf(iWhich = 0, "NULL", "NOT NULL") & " ORDER BY Area_ID"
    End Function

    ''' <summary>Sets the target area NId that the unmatched area of this name (or GId) is mapped to.</summary>
    Public Function linkIndicator(ByVal sKind As String, ByVal sName As String, ByVal iTargetNId As Integer, ByVal bByGId As Boolean) As String
        Return "UPDATE Temp" & sKind & "UM SET MMapNId = " & iTargetNId & " WHERE " & IIf(bByGId, "Area_GId", "Area_Name") & " = '" & sName & "'"
    End Function

    ''' <summary>Marks the unmatched area of this Area_ID as mapped to sMapTo.</summary>
    Public Function updateStatus(ByVal sKind As String, ByVal sAreaID As String, ByVal sMapTo As String, ByVal bByGId As Boolean) As String
        Return "UPDATE Temp" & sKind & "UM SET MMapTO = '" & sMapTo & "' WHERE " & IIf(bByGId, "Area_GId", "Area_ID") & " = '" & sAreaID & "'"
    End Function

    Public Function UpdateDataArea(ByVal sAreaID As String, ByVal iAreaNId As Integer) As String
        Return "UPDATE TempData SET Area_NId = " & iAreaNId & " WHERE Area_ID = '" & sAreaID & "'"
    End Function
#End Region

#Region "IUS"
    ''' <summary>The target IUSNId of an indicator, unit and subgroup value given by their GIds.</summary>
    Public Function checkIUSValuesExistsbyGid(ByVal sIndicatorGId As String, ByVal sUnitGId As String, ByVal sSubgroupGId As String) As String
        Return "SELECT IUS.IUSNId FROM " & IUSJoin() & " WHERE I.Indicator_GId = '" & sIndicatorGId & "' AND U.Unit_GId = '" & sUnitGId & _
               "' AND S.Subgroup_Val_GId = '" & sSubgroupGId & "'"
    End Function

    ''' <summary>Target IUS: IUSNId and the three names (Heavy adds their GIds), of the IUSNIds in
    ''' sIUSNIds or of the indicators in sIndicatorNIds (all when empty), ordered by sOrderBy.</summary>
    Public Function getIUSInfoIds(ByVal sIUSNIds As String, ByVal eDetail As eLightHeavy, ByVal sIndicatorNIds As String, ByVal sOrderBy As String) As String
        Dim sWhere As String = ""
        If sIUSNIds.Length > 0 Then sWhere = " WHERE IUS.IUSNId IN (" & sIUSNIds & ")"
        If sIndicatorNIds.Length > 0 Then sWhere &= IIf(sWhere.Length > 0, " AND", " WHERE") & " IUS.Indicator_NId IN (" & sIndicatorNIds & ")"
        Return "SELECT IUS.IUSNId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val" & _
               IIf(eDetail = eLightHeavy.Heavy, ", I.Indicator_GId, U.Unit_GId, S.Subgroup_Val_GId", "") & " FROM " & IUSJoin() & sWhere & _
               IIf(sOrderBy.Length > 0, " ORDER BY " & sOrderBy, "")
    End Function

    ''' <summary>Records an imported IUS that has no target IUS; sSourceName is the file it came from.</summary>
    Public Function insertIUSUM(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroup As String, ByVal iIndicatorNId As Integer, _
                                ByVal iUnitNId As Integer, ByVal iSubgroupNId As Integer, ByVal sSourceName As String) As String
        Return "INSERT INTO TempIUSUM (Indicator_Name, Unit_Name, Subgroup_Val, Indicator_NId, Unit_NId, Subgroup_Val_NId, SrcFile) VALUES ('" & _
               sIndicator & "', '" & sUnit & "', '" & sSubgroup & "', " & iIndicatorNId & ", " & iUnitNId & ", " & iSubgroupNId & ", '" & sSourceName & "')"
    End Function

    Public Function getImpIUSfromExcel() As String
        Return "SELECT DISTINCT Indicator_Name, Unit_Name, Subgroup_Val FROM TempIUSUM WHERE MMapIUSNId IS NULL"
    End Function

    Public Function updateIUSMmap(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroup As String, ByVal sIUSNId As String) As String
        Return "UPDATE TempIUSUM SET MMapIUSNId = " & Num(sIUSNId) & IUSNames(sIndicator, sUnit, sSubgroup)
    End Function

    ''' <summary>The unmatched IUS mapped by the user (bMapped) or not: the three names and the target IUSNId.</summary>
    Public Function mappedIUS(ByVal bMapped As Boolean) As String
        Return "SELECT DISTINCT Indicator_Name, Unit_Name, Subgroup_Val, MMapIUSNId FROM TempIUSUM WHERE MMapIUSNId IS " & IIf(bMapped, "NOT NULL", "NULL")
    End Function
#End Region

#Region "Values"
    ''' <summary>Insert: stores an imported value in TempData. Update: sets the IUSNId of the values
    ''' of these three names.</summary>
    Public Function Import_Save_Data(ByVal eType As eQueryType, ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroup As String, _
                                     ByVal iIndicatorNId As Integer, ByVal iUnitNId As Integer, ByVal iSubgroupNId As Integer, ByVal sTimePeriodNId As String, _
                                     ByVal sTimePeriod As String, ByVal sAreaNId As String, ByVal sAreaID As String, ByVal sSourceNId As String, _
                                     ByVal sSource As String, ByVal sDataValue As String, ByVal sDenominator As String, ByVal sFootnoteNId As String, _
                                     ByVal sIUSNId As String) As String
        If eType = eQueryType.Update Then
            Return "UPDATE TempData SET IUSNId = " & Num(sIUSNId) & IUSNames(sIndicator, sUnit, sSubgroup)
        End If
        Return "INSERT INTO TempData (Indicator_Name, Unit_Name, Subgroup_Val, Indicator_NId, Unit_NId, Subgroup_Val_NId, TimePeriod_NId, TimePeriod, Area_NId, " & _
               "Area_ID, Source_NId, Source_Name, Data_Value, Data_Denominator, FootNote_NId, IUSNId, Imported) VALUES ('" & sIndicator & "', '" & sUnit & "', '" & _
               sSubgroup & "', " & iIndicatorNId & ", " & iUnitNId & ", " & iSubgroupNId & ", " & Num(sTimePeriodNId) & ", '" & sTimePeriod & "', " & _
               Num(sAreaNId) & ", '" & sAreaID & "', " & Num(sSourceNId) & ", '" & sSource & "', '" & sDataValue & "', " & _
               IIf(sDenominator.Length = 0, "NULL", "'" & sDenominator & "'") & ", " & Num(sFootnoteNId) & ", " & Num(sIUSNId) & ", False)"
    End Function

    ''' <summary>bCheck: the TempData rows of the same IUS, area, period and source; else replaces their value.</summary>
    Public Function IMP_CheckUpdate_Duplicate_Data(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroup As String, ByVal sAreaID As String, _
                                                   ByVal sTimePeriodNId As String, ByVal sSourceNId As String, ByVal sDataValue As String, _
                                                   ByVal sFootnoteNId As String, ByVal sDenominator As String, ByVal bCheck As Boolean, ByVal sIUSNId As String) As String
        Dim sWhere As String = IUSNames(sIndicator, sUnit, sSubgroup) & " AND IUSNId = " & Num(sIUSNId) & " AND Area_ID = '" & sAreaID & _
                               "' AND TimePeriod_NId = " & Num(sTimePeriodNId) & " AND Source_NId = " & Num(sSourceNId)
        If bCheck Then Return "SELECT * FROM TempData" & sWhere
        Return "UPDATE TempData SET Data_Value = '" & sDataValue & "', FootNote_NId = " & Num(sFootnoteNId) & ", Data_Denominator = " & _
               IIf(sDenominator.Length = 0, "NULL", "'" & sDenominator & "'") & sWhere
    End Function

    Private Shared Function DataKey() As String
        Return "T.IUSNId = D.IUSNId AND T.TimePeriod_NId = D.TimePeriod_NId AND T.Area_NId = D.Area_NId AND T.Source_NId = D.Source_NId"
    End Function

    ''' <summary>Replaces the target values that TempData holds again.</summary>
    Public Function updateBulkData() As String
        Return "UPDATE " & Tbl("Data", False) & " T INNER JOIN TempData D ON (" & DataKey() & ") SET T.Data_Value = D.Data_Value, T.Data_Denominator = D.Data_Denominator"
    End Function

    ''' <summary>Marks the TempData values that the target already had.</summary>
    Public Function updateBulkDataTemp() As String
        Return "UPDATE TempData D INNER JOIN " & Tbl("Data", False) & " T ON (" & DataKey() & ") SET D.Imported = True"
    End Function

    ''' <summary>Adds the new values of TempData that have a target IUS and area.</summary>
    Public Function insertBulkDataBase() As String
        Return "INSERT INTO " & Tbl("Data", False) & " (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, Data_Denominator, FootNote_NId)" & _
               " SELECT IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, Data_Denominator, FootNote_NId FROM TempData" & _
               " WHERE Imported = False AND IUSNId > 0 AND Area_NId > 0"
    End Function

    ''' <summary>The IUS and source pairs of the imported values.</summary>
    Public Function Getvaluesfromdatatable() As String
        Return "SELECT DISTINCT IUSNId, Source_NId FROM TempData WHERE IUSNId > 0 AND Source_NId > 0"
    End Function

    Public Function getDataValue(ByVal iDataNId As Integer) As String
        Return "SELECT Data_Value FROM " & Tbl("Data", False) & " WHERE Data_NId = " & iDataNId
    End Function

    Public Function getRecordFrmData(ByVal sIUSNId As String, ByVal sAreaNId As String, ByVal sTimePeriodNId As String, ByVal sSourceNId As String) As String
        Return "SELECT Data_NId, Data_Value FROM " & Tbl("Data", False) & " WHERE IUSNId = " & Num(sIUSNId) & " AND Area_NId = " & Num(sAreaNId) & _
               " AND TimePeriod_NId = " & Num(sTimePeriodNId) & " AND Source_NId = " & Num(sSourceNId)
    End Function

    Public Function UpdateRecordInData(ByVal iDataNId As Integer, ByVal sDataValue As String) As String
        Return "UPDATE " & Tbl("Data", False) & " SET Data_Value = '" & sDataValue & "' WHERE Data_NId = " & iDataNId
    End Function

    Public Function CreateRecordInData(ByVal sIUSNId As String, ByVal sAreaNId As String, ByVal sTimePeriodNId As String, ByVal sSourceNId As String, ByVal sDataValue As String) As String
        Return "INSERT INTO " & Tbl("Data", False) & " (IUSNId, Area_NId, TimePeriod_NId, Source_NId, Data_Value) VALUES (" & Num(sIUSNId) & ", " & _
               Num(sAreaNId) & ", " & Num(sTimePeriodNId) & ", " & Num(sSourceNId) & ", '" & sDataValue & "')"
    End Function
#End Region

End Class
