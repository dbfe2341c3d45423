Partial Public Class Queries
    ' The import wizard. It works in a working copy of the target database, where the tables of a
    ' source database are linked as lnk_<name> (lnk_Ind, lnk_Unit, lnk_SG, lnk_Area, lnk_IUS,
    ' lnk_Time, lnk_Source, lnk_Footnote, lnk_Data) and these work tables are kept:
    '   _Indicator, _Unit, _Subgroup, _Area: source elements matched to target ones (the target's
    '     NId, GId and name, the source NId in SrcNId);
    '   _IndicatorUM, _UnitUM, _SubgroupUM, _AreaUM: unmatched source elements, with the target
    '     element the user maps each to (MMapNId, MMapTO);
    '   _IUS and _IUSUM: the source's indicator-unit-subgroup combinations (names MIndName,
    '     MUnitName, MSGName, GIds, NIds) with the target IUSNId found (_IUS) or mapped by the user
    '     (_IUSUM.MMapIUSNId); _DIUS: source IUSNId to target IUSNId;
    '   _TimePeriod, _Source, _FootNote: source periods, sources and footnotes (SrcNId, text,
    '     SrcDBName: the source file) with the target NId;
    '   _Data: the values to import, with the source NIds (Src*) and the target NIds, and
    '     Imported set for values that replaced an existing one.
    ' Element kinds are IND, UNIT, SUB (or SG) and AREA.

    Private Structure ImpElement
        Public Table As String
        Public NIdCol As String
        Public GIdCol As String
        Public NameCol As String
        Public Target As String
    End Structure

    Private Function Element(ByVal sKind As String) As ImpElement
        Dim e As New ImpElement
        Select Case sKind.ToUpper()
            Case "IND"
                e.Table = "_Indicator" : e.NIdCol = "Indicator_NId" : e.GIdCol = "Indicator_GId" : e.NameCol = "Indicator_Name" : e.Target = Tbl("Indicator")
            Case "UNIT"
                e.Table = "_Unit" : e.NIdCol = "Unit_NId" : e.GIdCol = "Unit_GId" : e.NameCol = "Unit_Name" : e.Target = Tbl("Unit")
            Case "SUB", "SG"
                e.Table = "_Subgroup" : e.NIdCol = "Subgroup_Val_NId" : e.GIdCol = "Subgroup_Val_GId" : e.NameCol = "Subgroup_Val" : e.Target = Tbl("Subgroup_Vals")
            Case Else
                e.Table = "_Area" : e.NIdCol = "Area_NId" : e.GIdCol = "Area_GId" : e.NameCol = "Area_Name" : e.Target = Tbl("Area")
        End Select
        Return e
    End Function

    ''' <summary>Creates the work table of matched elements (IND, UNIT, SUB, AREA) or of time
    ''' periods (TIME), sources (SRC) or footnotes (FOOTNOTE).</summary>
    Public Function Create_TempTable(ByVal sKind As String) As String
        Select Case sKind.ToUpper()
            Case "TIME"
                Return "CREATE TABLE _TimePeriod (TimePeriod_NId INT, TimePeriod VARCHAR(255), SrcNId INT, SrcDBName VARCHAR(255))"
            Case "SRC"
                Return "CREATE TABLE _Source (Source_NId INT, Source_Name VARCHAR(255), SrcNId INT, SrcDBName VARCHAR(255))"
            Case "FOOTNOTE"
                Return "CREATE TABLE _FootNote (FootNote_NId INT, FootNote VARCHAR(255), SrcNId INT, SrcDBName VARCHAR(255))"
            Case "AREA"
                Return "CREATE TABLE _Area (Area_NId INT, Area_GId VARCHAR(255), Area_Name VARCHAR(255), Area_ID VARCHAR(255), Area_Level INT, SrcNId INT)"
        End Select
        Dim e As ImpElement = Element(sKind)
        Return "CREATE TABLE " & e.Table & " (" & e.NIdCol & " INT, " & e.GIdCol & " VARCHAR(255), " & e.NameCol & " VARCHAR(255), SrcNId INT)"
    End Function

    ''' <summary>Creates the work table of unmatched elements of a kind.</summary>
    Public Function Create_TempBlankTable(ByVal sKind As String) As String
        Dim e As ImpElement = Element(sKind)
        Return "CREATE TABLE " & e.Table & "UM (SrcNId INT, " & e.GIdCol & " VARCHAR(255), " & e.NameCol & " VARCHAR(255), " & _
               If(e.Table = "_Area", "Area_ID VARCHAR(255), Area_Level INT, ", "") & "MMapTO VARCHAR(255), MMapNId INT)"
    End Function

    ''' <summary>Creates _IUS (bMatched) or _IUSUM. bFromDatabase: the source is a database
    ''' (the tables are the same either way).</summary>
    Public Function Create_TempTableIUS(ByVal bMatched As Boolean, ByVal bFromDatabase As Boolean) As String
        Return "CREATE TABLE " & If(bMatched, "_IUS", "_IUSUM") & " (IUSNId INT, SrcIUSNId INT, MIndName VARCHAR(255), MUnitName VARCHAR(255), " & _
               "MSGName VARCHAR(255), MIndGId VARCHAR(255), MUnitGId VARCHAR(255), MSGGId VARCHAR(255), MIndNId INT, MUnitNId INT, MSGNId INT, " & _
               "MIndSrcNId INT, MUnitSrcNId INT, MSGSrcNId INT, MMapIUSNId INT, SrcDBName VARCHAR(255))"
    End Function

    Private Const DATA_COLUMNS As String = "Src_Data_NId INT, SrcIUSNId INT, SrcTimePeriod_NId INT, SrcArea_NId INT, SrcSource_NId INT, SrcFootNote_NId INT, " & _
        "IUSNId INT, TimePeriod_NId INT, Area_NId INT, Source_NId INT, FootNote_NId INT, Indicator_Name VARCHAR(255), Unit_Name VARCHAR(255), " & _
        "Subgroup_Val VARCHAR(255), Indicator_NId INT, Unit_NId INT, Subgroup_Val_NId INT, TimePeriod VARCHAR(255), Area_ID VARCHAR(255), " & _
        "IC_Name VARCHAR(255), Data_Value VARCHAR(255), Data_Denominator VARCHAR(255), Imported BIT"

    ''' <summary>Creates _Data for values read from spreadsheets.</summary>
    Public Function Create_TempDataTable() As String
        Return "CREATE TABLE _Data (" & DATA_COLUMNS & ")"
    End Function

    ''' <summary>Empties a work table ("_IndicatorUM"), or drops it when bDrop.</summary>
    Public Function ClearValues(ByVal sTable As String, ByVal bDrop As Boolean) As String
        Return If(bDrop, "DROP TABLE ", "DELETE FROM ") & sTable
    End Function

    ''' <summary>Drops a work table by its code (IND, UNIT, SUB, AREA, IUS, INDUM, UNITUM, SUBUM,
    ''' AREAUM, IUSUM, DATA, FN, TIME, SOURCE, DIUS), or else the dataset's language table of
    ''' that name (e.g. "Indicator": TablePrefix_Indicator_Language).</summary>
    Public Function Droptable(ByVal sCode As String) As String
        Select Case sCode.ToUpper()
            Case "IND", "UNIT", "SUB", "AREA" : Return "DROP TABLE " & Element(sCode).Table
            Case "INDUM", "UNITUM", "SUBUM", "AREAUM" : Return "DROP TABLE " & Element(sCode.Substring(0, sCode.Length - 2)).Table & "UM"
            Case "IUS" : Return "DROP TABLE _IUS"
            Case "IUSUM" : Return "DROP TABLE _IUSUM"
            Case "DIUS" : Return "DROP TABLE _DIUS"
            Case "DATA" : Return "DROP TABLE _Data"
            Case "FN" : Return "DROP TABLE _FootNote"
            Case "TIME" : Return "DROP TABLE _TimePeriod"
            Case "SOURCE" : Return "DROP TABLE _Source"
        End Select
        Return "DROP TABLE " & Tbl(sCode)
    End Function

    ''' <summary>The target element with this GId (iBy 1) or name (iBy 2): name, GId, Global and
    ''' NId, in that order.</summary>
    Public Function CheckValuesExists(ByVal sValue As String, ByVal sKind As String, ByVal iBy As Integer) As String
        Dim e As ImpElement = Element(sKind)
        Dim sGlobal As String = e.GIdCol.Replace("_GId", "_Global")
        Return "SELECT " & e.NameCol & ", " & e.GIdCol & ", " & sGlobal & ", " & e.NIdCol & " FROM " & e.Target & _
               " WHERE " & If(iBy = 1, e.GIdCol, e.NameCol) & " = " & Q(sValue)
    End Function

    ''' <summary>Records a source element matched to the target element sNId.</summary>
    Public Function InsertTable(ByVal sNId As String, ByVal sKind As String, ByVal sSrcNId As String, ByVal sGId As String, ByVal sName As String) As String
        Dim e As ImpElement = Element(sKind)
        Return "INSERT INTO " & e.Table & " (" & e.NIdCol & ", " & e.GIdCol & ", " & e.NameCol & ", SrcNId) VALUES (" & N(sNId) & ", " & _
               Q(sGId) & ", " & Q(sName) & ", " & If(sSrcNId = "", "NULL", N(sSrcNId)) & ")"
    End Function

    ''' <summary>Records a source element that matched no target element.</summary>
    Public Function InsertTableBlank(ByVal sKind As String, ByVal sSrcNId As String, ByVal sGId As String, ByVal sName As String) As String
        Dim e As ImpElement = Element(sKind)
        Return "INSERT INTO " & e.Table & "UM (SrcNId, " & e.GIdCol & ", " & e.NameCol & ") VALUES (" & If(sSrcNId = "", "NULL", N(sSrcNId)) & ", " & _
               If(sGId = "", "NULL", Q(sGId)) & ", " & Q(sName) & ")"
    End Function

    ''' <summary>The target areas with this Area_ID (bByID) or GId: Area_NId, Area_Name.</summary>
    Public Function CompareArea(ByVal sKey As String, ByVal bByID As Boolean) As String
        Return "SELECT Area_NId, Area_Name, Area_ID, Area_Level FROM " & Tbl("Area") & " WHERE " & If(bByID, "Area_ID", "Area_GId") & " = " & Q(sKey)
    End Function

    ''' <summary>Records a source area matched to the target area iAreaNId.</summary>
    Public Function UpdateArea(ByVal iAreaNId As Integer, ByVal sName As String, ByVal sAreaID As String) As String
        Return "INSERT INTO _Area (Area_NId, Area_Name, Area_ID) VALUES (" & N(iAreaNId) & ", " & Q(sName) & ", " & Q(sAreaID) & ")"
    End Function

    ''' <summary>Records a source area that matched no target area.</summary>
    Public Function InsertBlankTable(ByVal sName As String, ByVal sAreaID As String, ByVal sGId As String) As String
        Return "INSERT INTO _AreaUM (Area_Name, Area_ID, Area_GId) VALUES (" & Q(sName) & ", " & Q(sAreaID) & ", " & If(sGId = "", "NULL", Q(sGId)) & ")"
    End Function

    ''' <summary>The target IUSNId of an indicator, unit and subgroup value given by names.</summary>
    Public Function CheckIUSValuesExists(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String) As String
        Return "SELECT IUS.IUSNId FROM " & IUSJoin() & " WHERE I.Indicator_Name = " & Q(sIndicator) & " AND U.Unit_Name = " & Q(sUnit) & " AND S.Subgroup_Val = " & Q(sSubgroupVal)
    End Function

    ''' <summary>The target IUSNId of an indicator GId, a unit name and a subgroup value GId.</summary>
    Public Function CheckIUSValuesExistsbyGid(ByVal sIndicatorGId As String, ByVal sUnit As String, ByVal sSubgroupValGId As String) As String
        Return "SELECT IUS.IUSNId FROM " & IUSJoin() & " WHERE I.Indicator_GId = " & Q(sIndicatorGId) & " AND U.Unit_Name = " & Q(sUnit) & " AND S.Subgroup_Val_GId = " & Q(sSubgroupValGId)
    End Function

    Private Function IUSJoin() As String
        Return "((" & Tbl("Indicator_Unit_Subgroup", False) & " IUS INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
               " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId) INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId"
    End Function

    ''' <summary>Records a source IUS that has no target IUS.</summary>
    Public Function InsertIUSUM(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String, ByVal iIndicatorNId As Integer, _
                                ByVal iUnitNId As Integer, ByVal iSubgroupValNId As Integer, ByVal sSrcDBName As String) As String
        Return "INSERT INTO _IUSUM (MIndName, MUnitName, MSGName, MIndNId, MUnitNId, MSGNId, SrcDBName) VALUES (" & Q(sIndicator) & ", " & Q(sUnit) & ", " & _
               Q(sSubgroupVal) & ", " & N(iIndicatorNId) & ", " & N(iUnitNId) & ", " & N(iSubgroupValNId) & ", " & Q(sSrcDBName) & ")"
    End Function

    ''' <summary>Target elements of a kind that no unmatched source element is mapped to yet: GId,
    ''' Global, Info (Area_ID for areas), NId and name, in that order (areas also Area_Level).</summary>
    Public Function getUnlinkedTarget(ByVal sKind As String) As String
        Dim e As ImpElement = Element(sKind)
        Dim sGlobal As String = e.GIdCol.Replace("_GId", "_Global")
        Dim sThird As String
        Select Case sKind.ToUpper()
            Case "IND" : sThird = "Indicator_Info"
            Case "AREA" : sThird = "Area_ID"
            Case Else : sThird = "''"
        End Select
        Return "SELECT " & e.GIdCol & ", " & sGlobal & ", " & sThird & If(sThird = "''", " AS Info", "") & ", " & e.NIdCol & ", " & e.NameCol & _
               If(e.Table = "_Area", ", Area_Level", "") & " FROM " & e.Target & " WHERE " & e.NIdCol & " NOT IN (SELECT MMapNId FROM " & e.Table & _
               "UM WHERE MMapNId IS NOT NULL) ORDER BY " & e.NameCol
    End Function

    ''' <summary>iWhich 0: the unmatched source elements not yet mapped (name, GId; areas also
    ''' Area_ID and Area_Level); 1: the mapped ones (source name, target name).</summary>
    Public Function getUnlinkedTargetCombo(ByVal sKind As String, ByVal iWhich As Integer) As String
        Dim e As ImpElement = Element(sKind)
        If iWhich = 1 Then
            Return "SELECT " & e.NameCol & ", MMapTO FROM " & e.Table & "UM WHERE MMapTO IS NOT NULL ORDER BY " & e.NameCol
        End If
        Return "SELECT " & e.NameCol & ", " & e.GIdCol & If(e.Table = "_Area", ", Area_ID, Area_Level", "") & " FROM " & e.Table & _
               "UM WHERE MMapTO IS NULL ORDER BY " & e.NameCol
    End Function

    ''' <summary>Maps the unmatched source element with this GId (bByGId) or name (Area_ID for
    ''' areas) to a target element, shown by sMapTo.</summary>
    Public Function UpdateStatus(ByVal sKind As String, ByVal sKey As String, ByVal sMapTo As String, ByVal bByGId As Boolean) As String
        Dim e As ImpElement = Element(sKind)
        Dim sKeyCol As String = If(e.Table = "_Area", "Area_ID", If(bByGId, e.GIdCol, e.NameCol))
        Return "UPDATE " & e.Table & "UM SET MMapTO = " & Q(sMapTo) & " WHERE " & sKeyCol & " = " & Q(sKey)
    End Function

    ''' <summary>Sets the target NId that the unmatched source element sName is mapped to.</summary>
    Public Function LinkIndicator(ByVal sKind As String, ByVal sName As String, ByVal iTargetNId As Integer, ByVal bByGId As Boolean) As String
        Dim e As ImpElement = Element(sKind)
        Return "UPDATE " & e.Table & "UM SET MMapNId = " & N(iTargetNId) & " WHERE " & If(bByGId, e.GIdCol, e.NameCol) & " = " & Q(sName)
    End Function

    ''' <summary>Sets, in _IUS (or _IUSUM when bUnmatched), the target NId of the indicator
    ''' (iElement 0), unit (1) or subgroup value (2) named sName.</summary>
    Public Function UpdateIUSUM(ByVal sName As String, ByVal iTargetNId As Integer, ByVal iElement As Integer, ByVal bByName As Boolean, ByVal bUnmatched As Boolean) As String
        Dim sPart As String = Choose(iElement + 1, "Ind", "Unit", "SG")
        Return "UPDATE " & If(bUnmatched, "_IUSUM", "_IUS") & " SET M" & sPart & "NId = " & N(iTargetNId) & _
               " WHERE " & If(bByName, "M" & sPart & "Name", "M" & sPart & "GId") & " = " & Q(sName)
    End Function

    ''' <summary>Sets the target IUSNId of the rows of _IUS (or _IUSUM when bUnmatched) whose three
    ''' target NIds form a target IUS.</summary>
    Public Function UpdateIUSUM_IUSNID(ByVal bUnmatched As Boolean) As String
        Return "UPDATE " & If(bUnmatched, "_IUSUM", "_IUS") & " M INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & " IUS ON (M.MIndNId = IUS.Indicator_NId" & _
               " AND M.MUnitNId = IUS.Unit_NId AND M.MSGNId = IUS.Subgroup_Val_NId) SET M.IUSNId = IUS.IUSNId"
    End Function

    ''' <summary>Renames, in _IUS, the indicator, unit or subgroup value (sKind IND, UNIT, SG) with
    ''' this GId or name to the target element it is mapped to.</summary>
    Public Function IMP_UpadateIUS(ByVal sKind As String, ByVal sKey As String, ByVal sMapTo As String) As String
        Dim sPart As String
        Select Case sKind.ToUpper()
            Case "IND" : sPart = "Ind"
            Case "UNIT" : sPart = "Unit"
            Case Else : sPart = "SG"
        End Select
        Return "UPDATE _IUS SET M" & sPart & "Name = " & Q(sMapTo) & " WHERE M" & sPart & "GId = " & Q(sKey) & " OR M" & sPart & "Name = " & Q(sKey)
    End Function

    ''' <summary>Sets in _IUS the target NIds and IUSNId found by the three names.</summary>
    Public Function IMP_Update_MAP_IUS() As String
        Return "UPDATE _IUS M INNER JOIN (" & IUSJoin() & ") ON (M.MIndName = I.Indicator_Name AND M.MUnitName = U.Unit_Name AND M.MSGName = S.Subgroup_Val)" & _
               " SET M.MIndNId = I.Indicator_NId, M.MUnitNId = U.Unit_NId, M.MSGNId = S.Subgroup_Val_NId, M.IUSNId = IUS.IUSNId"
    End Function

    ''' <summary>Maps the unmatched source IUS (by names or GIds) to target IUS iIUSNId.</summary>
    Public Function UpdateIusMMAP(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String, ByVal iIUSNId As Integer) As String
        Return "UPDATE _IUSUM SET MMapIUSNId = " & N(iIUSNId) & " WHERE " & IUSKey(sIndicator, sUnit, sSubgroupVal)
    End Function

    Private Shared Function IUSKey(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String) As String
        Return "(MIndName = " & Q(sIndicator) & " OR MIndGId = " & Q(sIndicator) & ") AND (MUnitName = " & Q(sUnit) & " OR MUnitGId = " & Q(sUnit) & _
               ") AND (MSGName = " & Q(sSubgroupVal) & " OR MSGGId = " & Q(sSubgroupVal) & ")"
    End Function

    ''' <summary>Sets the target IUSNId of a source IUS (by names or GIds) in _IUS.</summary>
    Public Function IMP_Update_IUS_Unmatched(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String, ByVal iIUSNId As Integer) As String
        Return "UPDATE _IUS SET IUSNId = " & N(iIUSNId) & " WHERE " & IUSKey(sIndicator, sUnit, sSubgroupVal)
    End Function

    ''' <summary>The unmatched source IUS mapped by the user (bMapped) or not: the three names and
    ''' the target IUSNId.</summary>
    Public Function IUSMapped(ByVal bMapped As Boolean) As String
        Return "SELECT MIndName, MUnitName, MSGName, MMapIUSNId FROM _IUSUM WHERE MMapIUSNId IS " & If(bMapped, "NOT NULL", "NULL")
    End Function

    ''' <summary>The unmatched IUS of database sources, by GIds and names.</summary>
    Public Function IMP_GetIUSfromDB() As String
        Return "SELECT DISTINCT MIndGId AS S_I_Gid, MUnitGId AS S_U_Gid, MSGGId AS S_SG_Gid, MIndName AS S_I_N, MUnitName AS S_U_N, MSGName AS S_SG_N" & _
               " FROM _IUSUM WHERE MMapIUSNId IS NULL"
    End Function

    ''' <summary>The unmatched IUS of spreadsheet sources: indicator, unit and subgroup names.</summary>
    Public Function IMP_GetIUSfromExcel() As String
        Return "SELECT DISTINCT MIndName, MUnitName, MSGName FROM _IUSUM WHERE MMapIUSNId IS NULL"
    End Function

    ''' <summary>Target IUS of spreadsheet values: with bWithNId the names and IUSNId of the IUS
    ''' that _IUS found, else the names of all of _IUS.</summary>
    Public Function GetallIUS(ByVal bWithNId As Boolean) As String
        Return "SELECT MIndName, MUnitName, MSGName, IUSNId FROM _IUS" & If(bWithNId, " WHERE IUSNId IS NOT NULL", "")
    End Function

    ''' <summary>Stores a spreadsheet value in _Data; with no element NIds (-1) or on update, sets
    ''' instead the IUSNId of the values of these three names.</summary>
    Public Function Import_Save_Data(ByVal eQueryType As QueryType, ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String, _
                                     ByVal iIndicatorNId As Integer, ByVal iUnitNId As Integer, ByVal iSubgroupValNId As Integer, ByVal sTimePeriodNId As String, _
                                     ByVal sTimePeriod As String, ByVal sAreaNId As String, ByVal sAreaID As String, ByVal sSourceNId As String, _
                                     ByVal sSource As String, ByVal sDataValue As String, ByVal sDenominator As String, ByVal sFootnoteNId As String, _
                                     ByVal sIUSNId As String) As String
        If eQueryType = QueryType.Update OrElse iIndicatorNId = -1 Then
            Return "UPDATE _Data SET IUSNId = " & N(sIUSNId) & " WHERE Indicator_Name = " & Q(sIndicator) & " AND Unit_Name = " & Q(sUnit) & _
                   " AND Subgroup_Val = " & Q(sSubgroupVal)
        End If
        Return "INSERT INTO _Data (Indicator_Name, Unit_Name, Subgroup_Val, Indicator_NId, Unit_NId, Subgroup_Val_NId, TimePeriod_NId, TimePeriod, " & _
               "Area_NId, Area_ID, Source_NId, IC_Name, Data_Value, Data_Denominator, FootNote_NId, IUSNId, Imported) VALUES (" & _
               Q(sIndicator) & ", " & Q(sUnit) & ", " & Q(sSubgroupVal) & ", " & N(iIndicatorNId) & ", " & N(iUnitNId) & ", " & N(iSubgroupValNId) & ", " & _
               NumOrNull(sTimePeriodNId) & ", " & Q(sTimePeriod) & ", " & NumOrNull(sAreaNId) & ", " & Q(sAreaID) & ", " & NumOrNull(sSourceNId) & ", " & _
               Q(sSource) & ", " & Q(sDataValue) & ", " & If(sDenominator = "", "NULL", Q(sDenominator)) & ", " & NumOrNull(sFootnoteNId) & ", " & _
               NumOrNull(sIUSNId) & ", False)"
    End Function

    Private Shared Function NumOrNull(ByVal sValue As String) As String
        If Convert.ToString(sValue) = "" Then Return "NULL"
        Return N(sValue)
    End Function

    ''' <summary>With bCheck, the _Data rows of the same IUS names, area ID, period and source;
    ''' else replaces their value, footnote and denominator.</summary>
    Public Function IMP_CheckUpdate_Duplicate_Data(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String, ByVal sAreaID As String, _
                                                   ByVal sTimePeriodNId As String, ByVal sSourceNId As String, ByVal sDataValue As String, _
                                                   ByVal sFootnoteNId As String, ByVal sDenominator As String, ByVal bCheck As Boolean) As String
        Dim sWhere As String = " WHERE Indicator_Name = " & Q(sIndicator) & " AND Unit_Name = " & Q(sUnit) & " AND Subgroup_Val = " & Q(sSubgroupVal) & _
                               " AND Area_ID = " & Q(sAreaID) & " AND TimePeriod_NId = " & N(sTimePeriodNId) & " AND Source_NId = " & N(sSourceNId)
        If bCheck Then Return "SELECT * FROM _Data" & sWhere
        Return "UPDATE _Data SET Data_Value = " & Q(sDataValue) & ", FootNote_NId = " & NumOrNull(sFootnoteNId) & ", Data_Denominator = " & _
               If(sDenominator = "", "NULL", Q(sDenominator)) & sWhere
    End Function

    ''' <summary>A source table of the import in its file: [;DATABASE=file].[UT_TimePeriod].</summary>
    Private Function InFile(ByVal sFile As String, ByVal sTable As String) As String
        Return "[;DATABASE=" & sFile & "].[" & sTable & "]"
    End Function

    ''' <summary>One step of importing a source database into _Data: DATA copies the values of
    ''' the linked table sLink; TIME, SRC and FOOTNOTE set the target time period, source and
    ''' footnote NIds from the work tables of the source file sFile; AREA and AREAUM set the target
    ''' area NIds through the linked areas sLink, matched by Area_ID or mapped by the user;
    ''' DATA_DEL drops the values that got no target IUS, period, area or source.</summary>
    Public Function IMP_CreateData_DB(ByVal sKind As String, ByVal sLink As String, ByVal sFile As String) As String
        Select Case sKind.ToUpper()
            Case "DATA"
                Return "SELECT L.Data_NId AS Src_Data_NId, L.IUSNId AS SrcIUSNId, L.TimePeriod_NId AS SrcTimePeriod_NId, L.Area_NId AS SrcArea_NId, " & _
                       "L.Source_NId AS SrcSource_NId, L.FootNote_NId AS SrcFootNote_NId, 0 AS IUSNId, 0 AS TimePeriod_NId, 0 AS Area_NId, 0 AS Source_NId, " & _
                       "-1 AS FootNote_NId, L.Data_Value, L.Data_Denominator, False AS Imported INTO _Data FROM " & sLink & " L"
            Case "TIME"
                Return "UPDATE _Data D INNER JOIN _TimePeriod S ON D.SrcTimePeriod_NId = S.SrcNId SET D.TimePeriod_NId = S.TimePeriod_NId WHERE S.SrcDBName = " & Q(sFile)
            Case "SRC"
                Return "UPDATE _Data D INNER JOIN _Source S ON D.SrcSource_NId = S.SrcNId SET D.Source_NId = S.Source_NId WHERE S.SrcDBName = " & Q(sFile)
            Case "FOOTNOTE"
                Return "UPDATE _Data D INNER JOIN _FootNote S ON D.SrcFootNote_NId = S.SrcNId SET D.FootNote_NId = S.FootNote_NId WHERE S.SrcDBName = " & Q(sFile)
            Case "AREA"
                Return "UPDATE _Data D INNER JOIN (" & sLink & " L INNER JOIN " & Tbl("Area") & " A ON L.Area_ID = A.Area_ID) ON D.SrcArea_NId = L.Area_NId SET D.Area_NId = A.Area_NId"
            Case "AREAUM"
                Return "UPDATE _Data D INNER JOIN (" & sLink & " L INNER JOIN _AreaUM U ON L.Area_ID = U.Area_ID) ON D.SrcArea_NId = L.Area_NId" & _
                       " SET D.Area_NId = U.MMapNId WHERE U.MMapNId IS NOT NULL"
            Case Else
                Return "DELETE FROM _Data WHERE IUSNId IS NULL OR IUSNId = 0 OR TimePeriod_NId IS NULL OR TimePeriod_NId = 0 OR Area_NId IS NULL OR Area_NId = 0" & _
                       " OR Source_NId IS NULL OR Source_NId = 0"
        End Select
    End Function

    ''' <summary>True: makes _DIUS, the target IUSNId of each source IUSNId (found or mapped);
    ''' False: sets the target IUSNId of the values in _Data from it.</summary>
    Public Function IMP_Update_IUS_Data(ByVal bMakeMap As Boolean) As String
        If bMakeMap Then
            Return "SELECT * INTO _DIUS FROM (SELECT SrcIUSNId, IUSNId FROM _IUS WHERE IUSNId IS NOT NULL UNION " & _
                   "SELECT SrcIUSNId, MMapIUSNId AS IUSNId FROM _IUSUM WHERE MMapIUSNId IS NOT NULL) M"
        End If
        Return "UPDATE _Data D INNER JOIN _DIUS M ON D.SrcIUSNId = M.SrcIUSNId SET D.IUSNId = M.IUSNId"
    End Function

    ''' <summary>Makes TEMP_IC_IUS: the classification links of the imported IUS, with the target
    ''' classification (same GId, or same name and type) and the target IUSNId, from the linked
    ''' lnk_IC_IUS and the classifications of the source file.</summary>
    Public Function CreateTempICIusTable(ByVal sFile As String) As String
        Return "SELECT DISTINCT T.IC_NId, D.IUSNId, L.RecommendedSource INTO TEMP_IC_IUS FROM ((lnk_IC_IUS L INNER JOIN _DIUS D ON L.IUSNId = D.SrcIUSNId)" & _
               " INNER JOIN " & InFile(sFile, Tbl("Indicator_Classifications")) & " S ON L.IC_NId = S.IC_NId) INNER JOIN " & Tbl("Indicator_Classifications") & _
               " T ON (S.IC_GId = T.IC_GId OR (S.IC_Name = T.IC_Name AND S.IC_Type = T.IC_Type))"
    End Function

    ''' <summary>Carries the recommended-source flags of TEMP_IC_IUS over to the target's links.</summary>
    Public Function IMP_UpdateRecommendedSource() As String
        Return "UPDATE " & Tbl("Indicator_Classifications_IUS", False) & " X INNER JOIN TEMP_IC_IUS T ON (X.IC_NId = T.IC_NId AND X.IUSNId = T.IUSNId)" & _
               " SET X.RecommendedSource = T.RecommendedSource"
    End Function

    Private Function DataKey(ByVal sTarget As String, ByVal sData As String) As String
        Return "(" & sTarget & ".IUSNId = " & sData & ".IUSNId AND " & sTarget & ".TimePeriod_NId = " & sData & ".TimePeriod_NId AND " & sTarget & ".Area_NId = " & _
               sData & ".Area_NId AND " & sTarget & ".Source_NId = " & sData & ".Source_NId)"
    End Function

    ''' <summary>Replaces the target values that _Data holds again.</summary>
    Public Function Bulk_Update() As String
        Return "UPDATE " & Tbl("Data", False) & " T INNER JOIN _Data D ON " & DataKey("T", "D") & _
               " SET T.Data_Value = D.Data_Value, T.Data_Denominator = D.Data_Denominator, T.FootNote_NId = D.FootNote_NId"
    End Function

    ''' <summary>Marks the values of _Data that the target already had (Imported).</summary>
    Public Function Bulk_Update_Data() As String
        Return "UPDATE _Data D INNER JOIN " & Tbl("Data", False) & " T ON " & DataKey("T", "D") & " SET D.Imported = True"
    End Function

    ''' <summary>Adds the new values of _Data to the target.</summary>
    Public Function BulkInsert_DataBase() As String
        Return "INSERT INTO " & Tbl("Data", False) & " (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, Data_Denominator, FootNote_NId)" & _
               " SELECT IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, Data_Denominator, FootNote_NId FROM _Data WHERE Imported = False"
    End Function

    ''' <summary>The IUS and source pairs of the imported values.</summary>
    Public Function Getvaluesfromdatatable() As String
        Return "SELECT DISTINCT IUSNId, Source_NId FROM _Data"
    End Function

    ''' <summary>The number of imported values that replaced a target value (bReplaced) or were added.</summary>
    Public Function GetIMP_Log_DataValues(ByVal bReplaced As Boolean) As String
        Return "SELECT COUNT(*) FROM _Data WHERE Imported = " & B(bReplaced)
    End Function

    ''' <summary>The imported values that replaced a target value: Indicator_Name, Unit_Name,
    ''' Subgroup_Val, TimePeriod, Area_ID and IC_Name (the source).</summary>
    Public Function GetIMP_Log_DuplicateValues() As String
        Return "SELECT I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, T.TimePeriod, A.Area_ID, C.IC_Name FROM (((" & IUSJoin() & _
               ") INNER JOIN _Data D ON IUS.IUSNId = D.IUSNId) INNER JOIN " & Tbl("TimePeriod", False) & " T ON D.TimePeriod_NId = T.TimePeriod_NId)" & _
               " INNER JOIN " & Tbl("Area") & " A ON D.Area_NId = A.Area_NId) INNER JOIN " & Tbl("Indicator_Classifications") & " C ON D.Source_NId = C.IC_NId" & _
               " WHERE D.Imported = True"
    End Function

    ''' <summary>The number of imported time periods (0), sources (1) or values (2).</summary>
    Public Function IMP_Log_GetTimeSourceCount(ByVal iWhat As Integer) As String
        Return "SELECT COUNT(*) FROM " & Choose(iWhat + 1, "_TimePeriod", "_Source", "_Data")
    End Function

    ''' <summary>The unmatched source elements (IND, UNIT, SG, AREA: name and MMapTO) or, for IUS,
    ''' the source IUS left without a target IUS (MIndName, MUnitName, MSGName, SrcDBName).</summary>
    Public Function GetIMP_LogInfotmation(ByVal sKind As String, ByVal bFromDatabase As Boolean) As String
        If sKind.ToUpper() = "IUS" Then
            Return "SELECT MIndName, MUnitName, MSGName, SrcDBName FROM " & If(bFromDatabase, "_IUS WHERE IUSNId IS NULL", "_IUSUM WHERE MMapIUSNId IS NULL")
        End If
        Dim e As ImpElement = Element(sKind)
        Return "SELECT " & e.NameCol & ", MMapTO FROM " & e.Table & "UM ORDER BY " & e.NameCol
    End Function

    ''' <summary>Records the source elements of sLink that match a target element, by GId (or by
    ''' Area_ID when bArea); for IUS, sets the target IUSNId of _IUS through the matched elements.</summary>
    Public Function IMP_UpdateMatch_DB(ByVal sKind As String, ByVal sLink As String, ByVal bArea As Boolean) As String
        If sKind.ToUpper() = "IUS" Then
            Return "UPDATE (((_IUS M INNER JOIN _Indicator I ON M.MIndSrcNId = I.SrcNId) INNER JOIN _Unit U ON M.MUnitSrcNId = U.SrcNId)" & _
                   " INNER JOIN _Subgroup S ON M.MSGSrcNId = S.SrcNId) INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & " T ON (I.Indicator_NId = T.Indicator_NId" & _
                   " AND U.Unit_NId = T.Unit_NId AND S.Subgroup_Val_NId = T.Subgroup_Val_NId) SET M.IUSNId = T.IUSNId, M.MIndNId = I.Indicator_NId," & _
                   " M.MUnitNId = U.Unit_NId, M.MSGNId = S.Subgroup_Val_NId"
        End If
        Dim e As ImpElement = Element(sKind)
        Dim sKey As String = If(bArea, "Area_ID", e.GIdCol)
        Return "INSERT INTO " & e.Table & " (" & e.NIdCol & ", " & e.GIdCol & ", " & e.NameCol & ", SrcNId) SELECT T." & e.NIdCol & ", T." & e.GIdCol & _
               ", T." & e.NameCol & ", L." & e.NIdCol & " FROM " & sLink & " L INNER JOIN " & e.Target & " T ON L." & sKey & " = T." & sKey
    End Function

    ''' <summary>Copies from sLink into the work tables what matched no target element (IND,
    ''' UNIT, SG, AREA by GId or Area_ID), the source IUS (IUS, with the file name sFile), or the
    ''' time periods, sources and footnotes of the source file sFile (TIME, SRC, FOOTNOTE). With
    ''' bAddToTarget: TIME and FOOTNOTE add the periods and footnotes (to the language table
    ''' sLanguageSuffix) that the target lacks; SRC lists the sources it lacks.</summary>
    Public Function IMP_InsertUnmatch_DB(ByVal sKind As String, ByVal sLink As String, ByVal sFile As String, ByVal bAddToTarget As Boolean, _
                                         ByVal sLanguageSuffix As String, ByVal bArea As Boolean) As String
        Select Case sKind.ToUpper()
            Case "IUS"
                Return "INSERT INTO _IUS (SrcIUSNId, MIndSrcNId, MUnitSrcNId, MSGSrcNId, MIndName, MUnitName, MSGName, MIndGId, MUnitGId, MSGGId, SrcDBName)" & _
                       " SELECT L.IUSNId, L.Indicator_NId, L.Unit_NId, L.Subgroup_Val_NId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, I.Indicator_GId," & _
                       " U.Unit_GId, S.Subgroup_Val_GId, " & Q(sFile) & " FROM ((" & sLink & " L INNER JOIN lnk_Ind I ON L.Indicator_NId = I.Indicator_NId)" & _
                       " INNER JOIN lnk_Unit U ON L.Unit_NId = U.Unit_NId) INNER JOIN lnk_SG S ON L.Subgroup_Val_NId = S.Subgroup_Val_NId"
            Case "TIME"
                If bAddToTarget Then
                    Return "INSERT INTO " & Tbl("TimePeriod", False) & " (TimePeriod) SELECT DISTINCT TimePeriod FROM _TimePeriod WHERE TimePeriod_NId IS NULL"
                End If
                Return "INSERT INTO _TimePeriod (SrcNId, TimePeriod, SrcDBName) SELECT TimePeriod_NId, TimePeriod, " & Q(sFile) & " FROM " & sLink
            Case "SRC"
                If bAddToTarget Then Return "SELECT DISTINCT Source_Name FROM _Source WHERE Source_NId IS NULL"
                Return "INSERT INTO _Source (SrcNId, Source_Name, SrcDBName) SELECT IC_NId, IC_Name, " & Q(sFile) & " FROM " & sLink & " WHERE IC_Type = 'SR' AND IC_Parent_NId <> -1"
            Case "FOOTNOTE"
                If bAddToTarget Then
                    Return "INSERT INTO " & TblIn("FootNote", sLanguageSuffix) & " (FootNote, FootNote_GId) SELECT DISTINCT FootNote, FootNote FROM _FootNote WHERE FootNote_NId IS NULL"
                End If
                Return "INSERT INTO _FootNote (SrcNId, FootNote, SrcDBName) SELECT FootNote_NId, FootNote, " & Q(sFile) & " FROM " & sLink
        End Select
        Dim e As ImpElement = Element(sKind)
        Dim sKey As String = If(bArea, "Area_ID", e.GIdCol)
        Return "INSERT INTO " & e.Table & "UM (SrcNId, " & e.GIdCol & ", " & e.NameCol & If(bArea, ", Area_ID, Area_Level", "") & ") SELECT L." & e.NIdCol & _
               ", L." & e.GIdCol & ", L." & e.NameCol & If(bArea, ", L.Area_ID, L.Area_Level", "") & " FROM " & sLink & " L WHERE L." & sKey & _
               " NOT IN (SELECT " & sKey & " FROM " & e.Target & " WHERE " & sKey & " IS NOT NULL)"
    End Function

    ''' <summary>Matches the unmatched source elements (by name, or Area_ID when bArea) and the
    ''' source time periods, sources and footnotes (by text) to target ones: elements are recorded
    ''' as matched, the others get the target NId.</summary>
    Public Function IMP_UpdateUnmatchMatch_DB(ByVal sKind As String, ByVal bArea As Boolean) As String
        Select Case sKind.ToUpper()
            Case "TIME"
                Return "UPDATE _TimePeriod S INNER JOIN " & Tbl("TimePeriod", False) & " T ON S.TimePeriod = T.TimePeriod SET S.TimePeriod_NId = T.TimePeriod_NId"
            Case "SRC"
                Return "UPDATE _Source S INNER JOIN " & Tbl("Indicator_Classifications") & " T ON S.Source_Name = T.IC_Name SET S.Source_NId = T.IC_NId" & _
                       " WHERE T.IC_Type = 'SR' AND T.IC_Parent_NId <> -1"
            Case "FOOTNOTE"
                Return "UPDATE _FootNote S INNER JOIN " & Tbl("FootNote") & " T ON S.FootNote = T.FootNote SET S.FootNote_NId = T.FootNote_NId"
        End Select
        Dim e As ImpElement = Element(sKind)
        Dim sKey As String = If(bArea, "Area_ID", e.NameCol)
        Return "INSERT INTO " & e.Table & " (" & e.NIdCol & ", " & e.GIdCol & ", " & e.NameCol & ", SrcNId) SELECT T." & e.NIdCol & ", T." & e.GIdCol & _
               ", T." & e.NameCol & ", U.SrcNId FROM " & e.Table & "UM U INNER JOIN " & e.Target & " T ON U." & sKey & " = T." & sKey
    End Function

    ''' <summary>Removes from the unmatched work table the elements now recorded as matched.</summary>
    Public Function IMP_DeleteUnmatchMatch_DB(ByVal sKind As String) As String
        Dim e As ImpElement = Element(sKind)
        Return "DELETE FROM " & e.Table & "UM WHERE SrcNId IN (SELECT SrcNId FROM " & e.Table & " WHERE SrcNId IS NOT NULL)"
    End Function

    ''' <summary>Sets in _IUS the target NId of the indicators (IND), units (UNIT) or subgroup
    ''' values (SG) matched through their source NIds.</summary>
    Public Function IMP_Update_MatchedIUS(ByVal sKind As String) As String
        Dim e As ImpElement = Element(sKind)
        Dim sPart As String
        Select Case sKind.ToUpper()
            Case "IND" : sPart = "Ind"
            Case "UNIT" : sPart = "Unit"
            Case Else : sPart = "SG"
        End Select
        Return "UPDATE _IUS M INNER JOIN " & e.Table & " E ON M.M" & sPart & "SrcNId = E.SrcNId SET M.M" & sPart & "NId = E." & e.NIdCol
    End Function

    ''' <summary>Sets the target area of the spreadsheet values of an Area_ID.</summary>
    Public Function UpdateDataArea(ByVal sAreaID As String, ByVal iAreaNId As Integer) As String
        Return "UPDATE _Data SET Area_NId = " & N(iAreaNId) & " WHERE Area_ID = " & Q(sAreaID)
    End Function
End Class
