Partial Public Class Queries
    ' Translating a dataset: the per-language copies of its tables, with texts not translated yet
    ' marked by a leading "#".

    ''' <summary>The NId and text columns of a per-language table.</summary>
    Private Shared Sub TextColumns(ByVal sTable As String, ByRef sNIdCol As String, ByRef sTextCol As String)
        Select Case sTable.ToUpper()
            Case "INDICATOR" : sNIdCol = "Indicator_NId" : sTextCol = "Indicator_Name"
            Case "UNIT" : sNIdCol = "Unit_NId" : sTextCol = "Unit_Name"
            Case "SUBGROUP_VALS" : sNIdCol = "Subgroup_Val_NId" : sTextCol = "Subgroup_Val"
            Case "SUBGROUP" : sNIdCol = "Subgroup_NId" : sTextCol = "Subgroup_Name"
            Case "AREA" : sNIdCol = "Area_NId" : sTextCol = "Area_Name"
            Case "AREA_MAP_METADATA" : sNIdCol = "Metadata_NId" : sTextCol = "Layer_Name"
            Case "AREA_LEVEL" : sNIdCol = "Level_NId" : sTextCol = "Area_Level_Name"
            Case "AREA_FEATURE_TYPE" : sNIdCol = "Feature_Type_NId" : sTextCol = "Feature_Type"
            Case "FOOTNOTE" : sNIdCol = "FootNote_NId" : sTextCol = "FootNote"
            Case "INDICATOR_CLASSIFICATIONS" : sNIdCol = "IC_NId" : sTextCol = "IC_Name"
            Case "NOTES" : sNIdCol = "Notes_NId" : sTextCol = "Notes"
            Case "NOTES_CLASSIFICATION" : sNIdCol = "Classification_NId" : sTextCol = "Classification_Name"
            Case "ASSISTANT_TOPIC" : sNIdCol = "Topic_NId" : sTextCol = "Topic_Name"
            Case "ASSISTANT" : sNIdCol = "Assistant_NId" : sTextCol = "Assistant"
            Case "AGEPERIOD" : sNIdCol = "AgePeriod_NId" : sTextCol = "AgePeriod"
            Case Else : sNIdCol = sTable & "_NId" : sTextCol = sTable & "_Name"
        End Select
    End Sub

    Private Function InLanguage(ByVal sTable As String, ByVal sLanguage As String) As String
        Return Tbl(sTable, False) & Lng(sLanguage)
    End Function

    ''' <summary>In the language sLanguage: with bUntranslated marks the texts as not translated
    ''' ("#" before them: all of them, or the row sNId); else writes the translation sText of the
    ''' row sNId.</summary>
    Public Function insert_text_col(ByVal sTable As String, ByVal sLanguage As String, ByVal sNId As String, ByVal sText As String, ByVal bUntranslated As Boolean) As String
        Dim sNIdCol As String = "", sTextCol As String = ""
        TextColumns(sTable, sNIdCol, sTextCol)
        Dim sKey As String = If(sNId = "", "", " WHERE " & sNIdCol & " = " & N(sNId))
        If bUntranslated Then Return "UPDATE " & InLanguage(sTable, sLanguage) & " SET " & sTextCol & " = '#' & " & sTextCol & sKey
        Return "UPDATE " & InLanguage(sTable, sLanguage) & " SET " & sTextCol & " = " & Q(sText) & sKey
    End Function

    ''' <summary>Copies the row sNId of a table from Language into the language sLanguage.</summary>
    Public Function insertFoundNID(ByVal sTable As String, ByVal sLanguage As String, ByVal sNIdCol As String, ByVal sNId As String) As String
        Return "INSERT INTO " & InLanguage(sTable, sLanguage) & " SELECT * FROM " & Tbl(sTable) & " WHERE " & sNIdCol & " = " & N(sNId)
    End Function

    ''' <summary>The NIds of the rows of Language that the language sLanguage lacks.</summary>
    Public Function getNotExitsRecord_SrcTbl(ByVal sTable As String, ByVal sNIdCol As String, ByVal sLanguage As String) As String
        Return "SELECT " & sNIdCol & " FROM " & Tbl(sTable) & " WHERE " & sNIdCol & " NOT IN (SELECT " & sNIdCol & " FROM " & InLanguage(sTable, sLanguage) & ")"
    End Function

    ''' <summary>Adds the missing rows of an element table (IND, UNIT, SG_VAL, SG, AREA,
    ''' AREA_LEVEL, AREA_MAP_METADATA, AREA_FEATURE, IND_CLSS) to the language sLanguage ("_fr").</summary>
    Public Function Ins_Ind_Unit_Subval_lng(ByVal sKind As String, ByVal sLanguage As String) As String
        Dim sTable As String
        Select Case sKind.ToUpper()
            Case "IND" : sTable = "Indicator"
            Case "UNIT" : sTable = "Unit"
            Case "SG_VAL" : sTable = "Subgroup_Vals"
            Case "SG" : sTable = "Subgroup"
            Case "AREA" : sTable = "Area"
            Case "AREA_LEVEL" : sTable = "Area_Level"
            Case "AREA_MAP_METADATA" : sTable = "Area_Map_Metadata"
            Case "AREA_FEATURE" : sTable = "Area_Feature_Type"
            Case Else : sTable = "Indicator_Classifications"
        End Select
        Dim sNIdCol As String = "", sTextCol As String = ""
        TextColumns(sTable, sNIdCol, sTextCol)
        Return "INSERT INTO " & InLanguage(sTable, sLanguage) & " SELECT * FROM " & Tbl(sTable) & " WHERE " & sNIdCol & " NOT IN (SELECT " & sNIdCol & _
               " FROM " & InLanguage(sTable, sLanguage) & ")"
    End Function

    Public Function insert_newLang_NameCode(ByVal sName As String, ByVal sCode As String) As String
        Return "INSERT INTO " & Tbl("Language", False) & " (Language_Name, Language_Code, Language_Default) VALUES (" & Q(sName) & ", " & _
               Q(sCode.TrimStart("_"c)) & ", False)"
    End Function

    Public Function get_languageName(ByVal sCode As String) As String
        Return "SELECT Language_Name FROM " & Tbl("Language", False) & " WHERE Language_Code = " & Q(sCode.TrimStart("_"c))
    End Function

    ''' <summary>The unique index on the NIds of a new language table.</summary>
    Public Function createIndex(ByVal sTable As String, ByVal sLanguage As String) As String
        Dim sNIdCol As String = "", sTextCol As String = ""
        TextColumns(sTable, sNIdCol, sTextCol)
        Return "CREATE UNIQUE INDEX " & sTable & Lng(sLanguage) & "_NId ON " & InLanguage(sTable, sLanguage) & " (" & sNIdCol & ")"
    End Function

    ''' <summary>The rows to translate: NId, the text in Language and in the language
    ''' sLanguage (empty when missing); classifications of the type code sICType below
    ''' iParentNId. bAccess puts the joins in parentheses as MS Access needs them.</summary>
    Public Function get_name_id(ByVal sNIdCol As String, ByVal sTextCol As String, ByVal sTable As String, ByVal sLanguage As String, _
                                ByVal sICType As String, ByVal iParentNId As Integer, ByVal bAccess As Boolean) As String
        Dim sJoin As String = Tbl(sTable) & " S LEFT JOIN " & InLanguage(sTable, sLanguage) & " T ON S." & sNIdCol & " = T." & sNIdCol
        Return "SELECT S." & sNIdCol & ", S." & sTextCol & " AS Source_Text, T." & sTextCol & " AS Target_Text FROM " & If(bAccess, "(" & sJoin & ")", sJoin) & _
               If(sICType = "", "", " WHERE S.IC_Type = " & Q(sICType) & " AND S.IC_Parent_NId = " & N(iParentNId)) & " ORDER BY S." & sNIdCol
    End Function

    ''' <summary>The text of one assistant row of a table (a full table name).</summary>
    Public Function GetAssistantValue(ByVal sTable As String, ByVal sAssistantNId As String) As String
        Return "SELECT Assistant FROM " & sTable & " WHERE Assistant_NId = " & N(sAssistantNId)
    End Function
End Class
