Partial Public Class Queries
    ' The assistant of a dataset, one set of tables per language, named by the caller:
    ' Assistant_Topic_<lng> (Topic_NId, Topic_Name, Indicator_GId, Topic_Intro), Assistant_<lng>
    ' (Assistant_NId, Topic_NId, Assistant_Type, Assistant, Assistant_Order) and
    ' Assistant_eBook_<lng> (EBook_NId, EBook: the PDF). bOnline makes the tables for the online
    ' database of server type iServerType (SQL Server when not given, as in the notes tables), else
    ' for MS Access.

    Public Function CreateAssistantTopicTbl(ByVal sTable As String, ByVal bOnline As Boolean, Optional ByVal iServerType As Integer = 0) As String
        Return "CREATE TABLE " & sTable & " (Topic_NId " & AutoKey(bOnline, iServerType) & ", Topic_Name " & TextType(bOnline, iServerType, 255) & _
               ", Indicator_GId " & TextType(bOnline, iServerType, 255) & ", Topic_Intro " & TextType(bOnline, iServerType, 1000) & ")"
    End Function

    Public Function CreateAssistantTbl(ByVal sTable As String, ByVal bOnline As Boolean, Optional ByVal iServerType As Integer = 0) As String
        Return "CREATE TABLE " & sTable & " (Assistant_NId " & AutoKey(bOnline, iServerType) & ", Topic_NId INT, Assistant_Type " & TextType(bOnline, iServerType, 50) & _
               ", Assistant " & TextType(bOnline, iServerType, 1000) & ", Assistant_Order INT)"
    End Function

    Public Function CreateAssistantEBookTbl(ByVal sTable As String, ByVal bOnline As Boolean, Optional ByVal iServerType As Integer = 0) As String
        Return "CREATE TABLE " & sTable & " (EBook_NId " & AutoKey(bOnline, iServerType) & ", EBook " & BinaryType(bOnline, iServerType) & ")"
    End Function

    ''' <summary>The rows of an assistant table, with a WHERE (and ORDER BY) clause of the caller's.</summary>
    Public Function GetALLTopics(ByVal sTable As String, ByVal sWhere As String) As String
        Return "SELECT * FROM " & sTable & " " & sWhere
    End Function

    ''' <summary>The assistant texts of a dataset with their topic (A.*, T.Topic_Name,
    ''' T.Indicator_GId, T.Topic_Intro); sPrefix "UT_", sLanguage "_en" (or "en"), and a WHERE
    ''' clause of the caller's on A. and T.</summary>
    Public Function GetAssistantWTopicInfo(ByVal sPrefix As String, ByVal sLanguage As String, ByVal sWhere As String) As String
        Dim sPre As String = sPrefix.TrimEnd("_"c) & "_"
        Dim sLng As String = "_" & sLanguage.TrimStart("_"c)
        Return "SELECT A.*, T.Topic_Name, T.Indicator_GId, T.Topic_Intro FROM " & sPre & "Assistant" & sLng & " A INNER JOIN " & _
               sPre & "Assistant_Topic" & sLng & " T ON A.Topic_NId = T.Topic_NId " & sWhere
    End Function

    ''' <summary>Assistant_NId of the texts of a topic, of one type when sType is given.</summary>
    Public Function GetAssistantNid(ByVal sTable As String, ByVal iTopicNId As Integer, ByVal sType As String) As String
        Return "SELECT Assistant_NId FROM " & sTable & " WHERE Topic_NId = " & N(iTopicNId) & If(sType = "", "", " AND Assistant_Type = " & Q(sType))
    End Function

    ''' <summary>Topics: all columns (bAllColumns) or NId and name, of one name when sTopicName is
    ''' given, by indicator GId (bByIndicator) and by name (bByName).</summary>
    Public Function GetTopicInfo(ByVal sTable As String, ByVal bAllColumns As Boolean, ByVal sTopicName As String, _
                                 ByVal bByIndicator As Boolean, ByVal bByName As Boolean) As String
        Dim sOrder As String = ""
        If bByIndicator Then sOrder = "Indicator_GId"
        If bByName Then sOrder &= If(sOrder = "", "", ", ") & "Topic_Name"
        Return "SELECT " & If(bAllColumns, "*", "Topic_NId, Topic_Name") & " FROM " & sTable & _
               If(sTopicName = "", "", " WHERE Topic_Name = " & Q(sTopicName)) & If(sOrder = "", " ORDER BY Topic_NId", " ORDER BY " & sOrder)
    End Function

    ''' <summary>A topic by name, or by NId when sTopicNId is given.</summary>
    Public Function GetTopicIntro(ByVal sTable As String, ByVal sTopicName As String, ByVal sTopicNId As String) As String
        Return "SELECT Topic_Intro, Topic_NId, Topic_Name, Indicator_GId FROM " & sTable & _
               If(sTopicNId = "", " WHERE Topic_Name = " & Q(sTopicName), " WHERE Topic_NId = " & N(sTopicNId))
    End Function

    Public Function InsertTopicInfo(ByVal sTable As String, ByVal sTopicName As String, ByVal sIndicatorGId As String, ByVal sTopicIntro As String) As String
        Return "INSERT INTO " & sTable & " (Topic_Name, Indicator_GId, Topic_Intro) VALUES (" & Q(sTopicName) & ", " & Q(sIndicatorGId) & ", " & Q(sTopicIntro) & ")"
    End Function

    Public Function UpdateTopicInfo(ByVal sTable As String, ByVal sNewName As String, ByVal sOldName As String) As String
        Return "UPDATE " & sTable & " SET Topic_Name = " & Q(sNewName) & " WHERE Topic_Name = " & Q(sOldName)
    End Function

    Public Function UpdateIndicatorGIDInfo(ByVal sTable As String, ByVal sIndicatorGId As String, ByVal sTopicName As String) As String
        Return "UPDATE " & sTable & " SET Indicator_GId = " & Q(sIndicatorGId) & " WHERE Topic_Name = " & Q(sTopicName)
    End Function

    ''' <summary>Rewrites a topic's introduction (and its indicator GId when given), of the topic
    ''' with NId sTopicNId, or else of the one named sTopicName.</summary>
    Public Function UpdateTopicIntro(ByVal sTable As String, ByVal sTopicIntro As String, ByVal sTopicName As String, _
                                     ByVal sIndicatorGId As String, ByVal sTopicNId As String) As String
        Return "UPDATE " & sTable & " SET Topic_Intro = " & Q(sTopicIntro) & If(sIndicatorGId = "", "", ", Indicator_GId = " & Q(sIndicatorGId)) & _
               If(sTopicNId = "", " WHERE Topic_Name = " & Q(sTopicName), " WHERE Topic_NId = " & N(sTopicNId))
    End Function

    Public Function DeleteAssistantTopic(ByVal sTable As String, ByVal sTopicNId As String) As String
        Return "DELETE FROM " & sTable & " WHERE Topic_NId = " & N(sTopicNId)
    End Function

    Public Function CreateNewAssistantInfo(ByVal sTable As String, ByVal iTopicNId As Integer, ByVal sType As String, ByVal sText As String, ByVal iOrder As Integer) As String
        Return "INSERT INTO " & sTable & " (Topic_NId, Assistant_Type, Assistant, Assistant_Order) VALUES (" & N(iTopicNId) & ", " & Q(sType) & ", " & Q(sText) & ", " & N(iOrder) & ")"
    End Function

    Public Function UpdateAssistantContent(ByVal sTable As String, ByVal sText As String, ByVal iTopicNId As Integer, ByVal sType As String) As String
        Return "UPDATE " & sTable & " SET Assistant = " & Q(sText) & " WHERE Topic_NId = " & N(iTopicNId) & " AND Assistant_Type = " & Q(sType)
    End Function

    ''' <summary>Rewrites the text (and the type when given) of the assistant row iAssistantNId.</summary>
    Public Function UpdateBlankTopicRecord(ByVal sTable As String, ByVal sText As String, ByVal sType As String, ByVal iAssistantNId As Integer) As String
        Return "UPDATE " & sTable & " SET Assistant = " & Q(sText) & If(sType = "", "", ", Assistant_Type = " & Q(sType)) & " WHERE Assistant_NId = " & N(iAssistantNId)
    End Function

    ''' <summary>Sets the viewing order of the topic's text of type sAssistantType.</summary>
    Public Function UpdateViewSequence(ByVal sTable As String, ByVal iOrder As Integer, ByVal sTopicNId As String, ByVal sAssistantType As String) As String
        Return "UPDATE " & sTable & " SET Assistant_Order = " & N(iOrder) & " WHERE Topic_NId = " & N(sTopicNId) & " AND Assistant_Type = " & Q(sAssistantType)
    End Function

    ''' <summary>Deletes assistant rows by a comma list of NIds (a leading comma is allowed).</summary>
    Public Function DeleteTopicFrmAssistant(ByVal sTable As String, ByVal sAssistantNIds As String) As String
        Return "DELETE FROM " & sTable & " WHERE Assistant_NId IN (" & sAssistantNIds.Trim(","c) & ")"
    End Function

    ''' <summary>Empties the eBook table of a language; sPrefix "UT_", sLanguage "_en".</summary>
    Public Function DeleteFrmEBook(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "DELETE FROM " & sPrefix.TrimEnd("_"c) & "_Assistant_eBook_" & sLanguage.TrimStart("_"c)
    End Function
End Class
