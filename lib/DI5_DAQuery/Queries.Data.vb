Partial Public Class Queries
    ' Data values and what they hang on: time periods, footnotes and sources (indicator
    ' classifications of type SR, a publisher row with IC_Parent_NId -1 and its sources below it).

    ''' <summary>A per-language table, in the language suffix given ("_fr") or else in Language.</summary>
    Private Function TblIn(ByVal sName As String, ByVal sLanguageSuffix As String) As String
        If sLanguageSuffix = "" Then Return Tbl(sName)
        Return Tbl(sName, False) & sLanguageSuffix
    End Function

    ''' <summary>Data_NId and Data_Value of the value of an IUS, time period, area and source.</summary>
    Public Function Check_Existance(ByVal sIUSNId As String, ByVal sTimePeriodNId As String, ByVal sAreaNId As String, ByVal sSourceNId As String) As String
        Return "SELECT Data_NId, Data_Value FROM " & Tbl("Data", False) & " WHERE IUSNId = " & N(sIUSNId) & " AND TimePeriod_NId = " & N(sTimePeriodNId) & _
               " AND Area_NId = " & N(sAreaNId) & " AND Source_NId = " & N(sSourceNId)
    End Function

    ''' <summary>Adds a data value, or updates the value Data_NId = sDataNId. On update, empty
    ''' IUS, time, area and source leave the value as it is and change the footnote only.</summary>
    Public Function Save_Data(ByVal eQueryType As QueryType, ByVal sIUSNId As String, ByVal sTimePeriodNId As String, ByVal sAreaNId As String, _
                              ByVal sSourceNId As String, ByVal sDataValue As String, ByVal sStartDate As String, ByVal sEndDate As String, _
                              ByVal sDenominator As String, ByVal iFootnoteNId As Integer, ByVal sDataNId As String) As String
        Dim sStart As String = If(sStartDate = "", "NULL", Q(sStartDate))
        Dim sEnd As String = If(sEndDate = "", "NULL", Q(sEndDate))
        Dim sDenom As String = If(Convert.ToString(sDenominator) = "", "NULL", Q(sDenominator))
        If eQueryType = QueryType.Update Then
            Dim sSet As String = ""
            If Convert.ToString(sIUSNId) <> "" Then
                sSet = "IUSNId = " & N(sIUSNId) & ", TimePeriod_NId = " & N(sTimePeriodNId) & ", Area_NId = " & N(sAreaNId) & _
                       ", Source_NId = " & N(sSourceNId) & ", Data_Value = " & Q(sDataValue) & ", Start_Date = " & sStart & _
                       ", End_Date = " & sEnd & ", Data_Denominator = " & sDenom & ", "
            End If
            Return "UPDATE " & Tbl("Data", False) & " SET " & sSet & "FootNote_NId = " & N(iFootnoteNId) & " WHERE Data_NId = " & N(sDataNId)
        End If
        Return "INSERT INTO " & Tbl("Data", False) & " (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value, Start_Date, End_Date, " & _
               "Data_Denominator, FootNote_NId) VALUES (" & N(sIUSNId) & ", " & N(sTimePeriodNId) & ", " & N(sAreaNId) & ", " & N(sSourceNId) & _
               ", " & Q(sDataValue) & ", " & sStart & ", " & sEnd & ", " & sDenom & ", " & N(iFootnoteNId) & ")"
    End Function

    ''' <summary>Save_Data for the WDI import.</summary>
    Public Function WDI_Save_Data(ByVal eQueryType As QueryType, ByVal sIUSNId As String, ByVal sTimePeriodNId As String, ByVal sAreaNId As String, _
                                  ByVal sSourceNId As String, ByVal sDataValue As String, ByVal sStartDate As String, ByVal sEndDate As String, _
                                  ByVal sDenominator As String, ByVal iFootnoteNId As Integer, ByVal sDataNId As String) As String
        Return Save_Data(eQueryType, sIUSNId, sTimePeriodNId, sAreaNId, sSourceNId, sDataValue, sStartDate, sEndDate, sDenominator, iFootnoteNId, sDataNId)
    End Function

    ''' <summary>The link of an IUS to a source (or any classification): IC_NId when linked.</summary>
    Public Function CheckIUSExistance_IUS(ByVal iIUSNId As Integer, ByVal iICNId As Integer) As String
        Return "SELECT IC_NId FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IUSNId = " & N(iIUSNId) & " AND IC_NId = " & N(iICNId)
    End Function

    Public Function InsertSourceIUS_IUS(ByVal iIUSNId As Integer, ByVal iICNId As Integer) As String
        Return "INSERT INTO " & Tbl("Indicator_Classifications_IUS", False) & " (IC_NId, IUSNId) VALUES (" & N(iICNId) & ", " & N(iIUSNId) & ")"
    End Function

    ''' <summary>The publisher (parent) NIds of sources (one NId or a list).</summary>
    Public Function SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(ByVal sSourceNIds As String) As String
        Return "SELECT IC_Parent_NId FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId IN (" & sSourceNIds & ") AND IC_Type = 'SR'"
    End Function

    ''' <summary>Time periods (TimePeriod_NId, TimePeriod): all of them, by NId or by the period text (Name).</summary>
    Public Function GetTimePeriod(Optional ByVal sTimePeriod As String = "", Optional ByVal eIDType As IDType = IDType.All) As String
        Dim sFilter As String = ""
        Select Case eIDType
            Case IDType.NId : If sTimePeriod <> "" Then sFilter = " WHERE TimePeriod_NId IN (" & sTimePeriod & ")"
            Case IDType.Name : sFilter = " WHERE TimePeriod = " & Q(sTimePeriod)
        End Select
        Return "SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod", False) & sFilter & " ORDER BY TimePeriod"
    End Function

    ''' <summary>Adds a time period, or renames the one with NId sTimePeriodNId.</summary>
    Public Function DB_InsertUpdate_Time(ByVal eQueryType As QueryType, ByVal sTimePeriod As String, ByVal sTimePeriodNId As String) As String
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & Tbl("TimePeriod", False) & " SET TimePeriod = " & Q(sTimePeriod) & " WHERE TimePeriod_NId = " & N(sTimePeriodNId)
        End If
        Return "INSERT INTO " & Tbl("TimePeriod", False) & " (TimePeriod) VALUES (" & Q(sTimePeriod) & ")"
    End Function

    ''' <summary>Footnotes (FootNote, FootNote_NId, FootNote_GId) by NId or by their text (Name).</summary>
    Public Function Get_Footnotes(ByVal sValue As String, ByVal eIDType As IDType) As String
        Return "SELECT FootNote, FootNote_NId, FootNote_GId FROM " & Tbl("FootNote") & _
               If(eIDType = IDType.NId, " WHERE FootNote_NId = " & N(sValue), " WHERE FootNote = " & Q(sValue))
    End Function

    ''' <summary>Adds a footnote to the language table sLanguageSuffix ("_fr", or "" for Language),
    ''' or with bUpdate rewrites the text of footnote iFootnoteNId.</summary>
    Public Function Insert_Footnotes(ByVal sFootnote As String, ByVal iFootnoteNId As Integer, ByVal bUpdate As Boolean, ByVal sLanguageSuffix As String) As String
        If bUpdate Then
            Return "UPDATE " & TblIn("FootNote", sLanguageSuffix) & " SET FootNote = " & Q(sFootnote) & " WHERE FootNote_NId = " & N(iFootnoteNId)
        End If
        Return "INSERT INTO " & TblIn("FootNote", sLanguageSuffix) & " (FootNote, FootNote_GId) VALUES (" & Q(sFootnote) & ", " & Q(Guid.NewGuid().ToString().ToUpper()) & ")"
    End Function

    ''' <summary>Sources by name: the publisher rows (bForParent) or the source rows below them.
    ''' IC_NId comes first.</summary>
    Public Function DB_SelectSource(ByVal sName As String, ByVal bForParent As Boolean) As String
        Return "SELECT IC_NId, IC_Name, IC_Parent_NId, IC_GId, IC_Info FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = 'SR' AND IC_Name = " & Q(sName) & _
               If(bForParent, " AND IC_Parent_NId = -1", " AND IC_Parent_NId <> -1")
    End Function

    ''' <summary>Adds a publisher (iParentNId 0: named sPublisher) or a source below publisher
    ''' iParentNId (named sSourceName, with sInfo), into the language table sLanguageSuffix; or on
    ''' update renames the row with NId iParentNId to sSourceName. iGlobal is the IC_Global flag
    ''' as a number (-1 True).</summary>
    Public Function DB_AddSource(ByVal eQueryType As QueryType, ByVal sPublisher As String, ByVal sSourceName As String, ByVal sInfo As String, _
                                 ByVal sGId As String, ByVal iParentNId As Integer, ByVal iGlobal As Integer, ByVal sLanguageSuffix As String) As String
        Dim sTable As String = TblIn("Indicator_Classifications", sLanguageSuffix)
        If eQueryType = QueryType.Update Then
            Return "UPDATE " & sTable & " SET IC_Name = " & Q(sSourceName) & " WHERE IC_NId = " & N(iParentNId)
        End If
        Dim sName As String = If(iParentNId <= 0, sPublisher, sSourceName)
        Return "INSERT INTO " & sTable & " (IC_Parent_NId, IC_Name, IC_GId, IC_Info, IC_Global, IC_Type) VALUES (" & _
               If(iParentNId <= 0, "-1", N(iParentNId)) & ", " & Q(sName) & ", " & Q(sGId) & ", " & Q(sInfo) & ", " & B(iGlobal) & ", 'SR')"
    End Function

    ''' <summary>Every area (Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, ...).</summary>
    Public Function GetAllArea() As String
        Return "SELECT * FROM " & Tbl("Area") & " ORDER BY Area_Level, Area_Name"
    End Function
End Class
