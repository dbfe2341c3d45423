Partial Public Class Queries
    ' Metadata of indicators (Indicator_Info), map layers (Area_Map_Metadata.Metadata_Text) and
    ' sources and other classifications (IC_Info), and the XSLT style sheets that show it:
    ' XSLT (XSLT_NId, XSLT_Text, XSLT_File: the element kind it is for) and Element_XSLT
    ' (Element_XSLT_NId, Element_NId, Element_Type, XSLT_NId). Element types: I indicator,
    ' A area map layer, S source, IC classification. Information sheets: 0 indicator, 1 area,
    ' 2 source.

    Private Function MetadataColumn(ByVal sElementType As String, ByVal sNId As String) As String
        Select Case sElementType.ToUpper()
            Case "I" : Return "SELECT Indicator_Info FROM " & Tbl("Indicator") & " WHERE Indicator_NId = " & N(sNId)
            Case "A" : Return "SELECT Metadata_Text FROM " & Tbl("Area_Map_Metadata") & " WHERE Layer_NId = " & N(sNId)
            Case Else : Return "SELECT IC_Info FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId = " & N(sNId)
        End Select
    End Function

    Private Shared Function SheetElementType(ByVal iSheet As Integer) As String
        Select Case iSheet
            Case 0 : Return "I"
            Case 1 : Return "A"
            Case Else : Return "S"
        End Select
    End Function

    ''' <summary>The metadata of an element (one column).</summary>
    Public Function GetMetadataInfo(ByVal sElementType As String, ByVal sNId As String) As String
        Return MetadataColumn(sElementType, sNId)
    End Function

    ''' <summary>The metadata of a source.</summary>
    Public Function DB_GetMetadata(ByVal sSourceNId As String) As String
        Return MetadataColumn("S", sSourceNId)
    End Function

    Public Function UpdateMetadataInfo(ByVal iNId As Integer, ByVal sElementType As String, ByVal sText As String) As String
        Select Case sElementType.ToUpper()
            Case "I" : Return "UPDATE " & Tbl("Indicator") & " SET Indicator_Info = " & Q(sText) & " WHERE Indicator_NId = " & N(iNId)
            Case "A" : Return "UPDATE " & Tbl("Area_Map_Metadata") & " SET Metadata_Text = " & Q(sText) & " WHERE Layer_NId = " & N(iNId)
            Case Else : Return "UPDATE " & Tbl("Indicator_Classifications") & " SET IC_Info = " & Q(sText) & " WHERE IC_NId = " & N(iNId)
        End Select
    End Function

    ''' <summary>Rewrites the metadata of the indicator with this GId or NId.</summary>
    Public Function DB_Update_Indicator_Info(ByVal sInfo As String, ByVal sKey As String, ByVal eIDType As IDType) As String
        Return "UPDATE " & Tbl("Indicator") & " SET Indicator_Info = " & Q(sInfo) & If(eIDType = IDType.GId, " WHERE Indicator_GId = " & Q(sKey), " WHERE Indicator_NId = " & N(sKey))
    End Function

    ''' <summary>The metadata of an element of an information sheet, as ItemInfo.</summary>
    Public Function GetInformation(ByVal iSheet As Integer, ByVal iNId As Integer) As String
        Dim sSql As String = MetadataColumn(SheetElementType(iSheet), iNId.ToString())
        Return sSql.Insert(sSql.IndexOf(" FROM "), " AS ItemInfo")
    End Function

    Public Function Get_Metadata_Info(ByVal iSheet As Integer, ByVal iNId As Integer) As String
        Return GetInformation(iSheet, iNId)
    End Function

    ''' <summary>The title of an information sheet: an indicator's name, or an area's Area_ID,
    ''' Area_Name and Area_Level. bGlobalToo adds the Global flag.</summary>
    Public Function GetInformationLabel(ByVal iSheet As Integer, ByVal iNId As Integer, ByVal bGlobalToo As Boolean) As String
        If iSheet = 0 Then
            Return "SELECT Indicator_Name" & If(bGlobalToo, ", Indicator_Global", "") & " FROM " & Tbl("Indicator") & " WHERE Indicator_NId = " & N(iNId)
        End If
        Return "SELECT Area_ID AS Area_Id, Area_Name, Area_Level" & If(bGlobalToo, ", Area_Global", "") & " FROM " & Tbl("Area") & " WHERE Area_NId = " & N(iNId)
    End Function

    ''' <summary>The parent of an area (its name first), the next step of the area's path.</summary>
    Public Function GetInformationPath(ByVal iSheet As Integer, ByVal iNId As Integer, ByVal iLevel As Integer) As String
        Return "SELECT P.Area_Name, P.Area_NId, P.Area_Level FROM " & Tbl("Area") & " P INNER JOIN " & Tbl("Area") & " A ON P.Area_NId = A.Area_Parent_NId" & _
               " WHERE A.Area_NId = " & N(iNId)
    End Function

    ''' <summary>The style sheet for a kind of element (XSLT_File), or the one linked to the
    ''' element sNId of type sElementType when sNId is given.</summary>
    Public Function GetXSLT(ByVal sType As String, Optional ByVal sNId As String = "") As String
        If Convert.ToString(sNId) = "" Then
            Return "SELECT XSLT_NId, XSLT_Text, XSLT_File FROM " & Tbl("XSLT", False) & " WHERE XSLT_File = " & Q(sType)
        End If
        Return "SELECT X.XSLT_NId, X.XSLT_Text, X.XSLT_File FROM " & Tbl("Element_XSLT", False) & " E INNER JOIN " & Tbl("XSLT", False) & _
               " X ON E.XSLT_NId = X.XSLT_NId WHERE E.Element_Type = " & Q(sType) & " AND E.Element_NId = " & N(sNId)
    End Function

    ''' <summary>The style sheet of an element of an information sheet (sSheet "0", "1", "2").</summary>
    Public Function Get_XSLT(ByVal sSheet As String, ByVal iNId As Integer, ByVal bByKind As Boolean) As String
        Dim sType As String = SheetElementType(CInt(sSheet))
        Return If(bByKind, GetXSLT(sType), GetXSLT(sType, iNId.ToString()))
    End Function

    Public Function InsertXslt(ByVal sText As String, ByVal sType As String) As String
        Return "INSERT INTO " & Tbl("XSLT", False) & " (XSLT_Text, XSLT_File) VALUES (" & Q(sText) & ", " & Q(sType) & ")"
    End Function

    Public Function UpdateXslt(ByVal sText As String, ByVal sType As String) As String
        Return "UPDATE " & Tbl("XSLT", False) & " SET XSLT_Text = " & Q(sText) & " WHERE XSLT_File = " & Q(sType)
    End Function

    Public Function InsertElementXslt(ByVal iNId As Integer, ByVal sElementType As String, ByVal iXsltNId As Integer) As String
        Return "INSERT INTO " & Tbl("Element_XSLT", False) & " (Element_NId, Element_Type, XSLT_NId) VALUES (" & N(iNId) & ", " & Q(sElementType) & ", " & N(iXsltNId) & ")"
    End Function

    Public Function UpdateElementXslt(ByVal iNId As Integer, ByVal sElementType As String, ByVal iXsltNId As Integer) As String
        Return "UPDATE " & Tbl("Element_XSLT", False) & " SET XSLT_NId = " & N(iXsltNId) & " WHERE Element_NId = " & N(iNId) & " AND Element_Type = " & Q(sElementType)
    End Function

    ''' <summary>The style sheet of a source: XSLT_NId, with bWithText also XSLT_File and XSLT_Text.</summary>
    Public Function DB_InformationCheckXSLT(ByVal sSourceNId As String, ByVal bWithText As Boolean) As String
        Dim sSql As String = GetXSLT("S", sSourceNId)
        Return If(bWithText, sSql, sSql.Replace("X.XSLT_NId, X.XSLT_Text, X.XSLT_File", "X.XSLT_NId"))
    End Function

    ''' <summary>Adds a style sheet (bXslt: sValue1 the text, sValue2 its file name), or links
    ''' the source sValue1 to the style sheet sValue2.</summary>
    Public Function DB_InsertXSLT(ByVal sValue1 As String, ByVal sValue2 As String, ByVal bXslt As Boolean) As String
        If bXslt Then Return InsertXslt(sValue1, sValue2)
        Return InsertElementXslt(CInt(sValue1), "S", CInt(sValue2))
    End Function
End Class
