Namespace Queries

    Partial Public Class QueryBase

        ''' <summary>
        ''' The areas that the Select All and Auto Select buttons of an area step add: those below
        ''' iParentNId (-1: every area; with sSearch: those whose name contains it), on iLevel
        ''' (0: any level). iParentLevel is the depth of the parent's tree node; bDirect adds the
        ''' parent itself. With bAutoSelect only the areas that have data, for the selected
        ''' indicators (bIndicator) and time periods (bTime).
        ''' </summary>
        Public Function Area_GetAutoSelect(ByVal iParentNId As Integer, ByVal iParentLevel As Integer, ByVal iLevel As Integer, ByVal bAutoSelect As Boolean, _
                                           ByVal bDirect As Boolean, ByVal bIndicator As Boolean, ByVal bTime As Boolean, ByVal sSearch As String) As DataView
            Dim sWhere As String = " WHERE 1 = 1"
            Dim oValues As New List(Of Object)
            If sSearch <> "" Then sWhere &= " AND Area_Name LIKE {0}" : oValues.Add("%" & sSearch & "%")
            If iLevel > 0 Then sWhere &= " AND Area_Level = {" & oValues.Count & "}" : oValues.Add(iLevel)
            If bAutoSelect Then
                sWhere &= " AND Area_NId IN (SELECT Area_NId FROM " & Tbl("Data", False) & " WHERE 1 = 1"
                If bIndicator Then sWhere &= AndInSelectedIUS("IUSNId", oValues)
                If bTime Then sWhere &= AndIn("TimePeriod_NId", UserSelections.Time, oValues)
                sWhere &= ")"
            End If
            Dim oAreas As DataView = Query("SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & sWhere & " ORDER BY Area_Level, Area_Name", oValues.ToArray)
            If sSearch = "" AndAlso iParentNId <> -1 Then
                ' The areas below the parent, level by level down the parent links.
                Dim oBelow As New List(Of Integer)
                Dim oLinks As DataTable = Query("SELECT Area_NId, Area_Parent_NId FROM " & Tbl("Area")).Table
                oBelow.Add(iParentNId)
                For i As Integer = 0 To oLinks.Rows.Count - 1
                    If i >= oBelow.Count Then Exit For
                    For Each oLink As DataRow In oLinks.Select("Area_Parent_NId = " & oBelow(i))
                        oBelow.Add(CInt(oLink("Area_NId")))
                    Next
                Next
                If Not bDirect Then oBelow.Remove(iParentNId)
                Dim oInTree As New HashSet(Of Integer)(oBelow)
                For Each oRow As DataRow In oAreas.Table.Select()
                    If Not oInTree.Contains(CInt(oRow("Area_NId"))) Then oRow.Delete()
                Next
                oAreas.Table.AcceptChanges()
                Records = oAreas.Count
            End If
            Return oAreas
        End Function

        ''' <summary>
        ''' The map of an area (its first area layer, not a feature layer): the layer's shape files
        ''' are written into sFolder as &lt;Layer_NId&gt;.Shp/.Shx/.Dbf, and the one row holds the
        ''' .Shp path (no row when the area has no map).
        ''' </summary>
        Public Function Area_GetMap(ByVal iAreaNId As Integer, ByVal sFolder As String) As DataView
            Dim oLayers As DataView = Query("SELECT M.Layer_NId FROM " & Tbl("Area_Map", False) & " M INNER JOIN " & Tbl("Area_Map_Layer", False) & _
                                            " L ON M.Layer_NId = L.Layer_NId WHERE M.Area_NId = {0} AND M.Feature_Layer = {1} ORDER BY M.Layer_NId", iAreaNId, False)
            Dim oMap As New DataTable
            oMap.Columns.Add("Map_File", GetType(String))
            If oLayers.Count > 0 Then
                Dim iLayerNId As Integer = CInt(oLayers(0)("Layer_NId"))
                IO.Directory.CreateDirectory(sFolder)
                If AppGeneral2.ExtractMapFile(moDB, UserSelections.DataPrefix, iLayerNId, sFolder, iLayerNId.ToString) Then oMap.Rows.Add(sFolder & "/" & iLayerNId & ".Shp")
            End If
            Records = oMap.Rows.Count
            Return oMap.DefaultView
        End Function

        ''' <summary>
        ''' The sources (SR classifications below a publisher; below iParentNId unless it is -1)
        ''' that have data for the selected areas (bArea), indicators (bIndicator) and time
        ''' periods (bTime): IC_NID, IC_Name.
        ''' </summary>
        Public Function Source_GetAutoSelect(ByVal bArea As Boolean, ByVal bIndicator As Boolean, ByVal bTime As Boolean, ByVal iParentNId As Integer) As DataView
            Dim sWhere As String = " WHERE IC_Type = {0} AND IC_Parent_NId " & If(iParentNId = -1, "<> -1", "= {1}")
            Dim oValues As New List(Of Object)(If(iParentNId = -1, New Object() {"SR"}, New Object() {"SR", iParentNId}))
            sWhere &= " AND IC_NId IN (SELECT Source_NId FROM " & Tbl("Data", False) & " WHERE 1 = 1"
            If bArea Then sWhere &= AndIn("Area_NId", UserSelections.Areas, oValues)
            If bIndicator Then sWhere &= AndInSelectedIUS("IUSNId", oValues)
            If bTime Then sWhere &= AndIn("TimePeriod_NId", UserSelections.Time, oValues)
            Return Query("SELECT IC_NId AS IC_NID, IC_Name FROM " & Tbl("Indicator_Classifications") & sWhere & ") ORDER BY IC_Name", oValues.ToArray)
        End Function

        ''' <summary>
        ''' The title of an information sheet: an indicator's Indicator_Name, an area's Area_Id,
        ''' Area_Name and Area_Level, or a source's IC_Name; bGlobalToo adds its Global flag.
        ''' </summary>
        Public Function GetInformationLabel(ByVal eSheet As InformationSheets, ByVal iNId As Integer, ByVal bGlobalToo As Boolean) As DataView
            Select Case eSheet
                Case InformationSheets.Indicator, InformationSheets.IndicatorMetadata
                    Return Query("SELECT Indicator_Name" & If(bGlobalToo, ", Indicator_Global", "") & " FROM " & Tbl("Indicator") & " WHERE Indicator_NId = {0}", iNId)
                Case InformationSheets.Area, InformationSheets.AreaMetaData
                    Return Query("SELECT Area_ID AS Area_Id, Area_Name, Area_Level" & If(bGlobalToo, ", Area_Global", "") & " FROM " & Tbl("Area") & " WHERE Area_NId = {0}", iNId)
                Case Else
                    Return Query("SELECT IC_Name" & If(bGlobalToo, ", IC_Global", "") & " FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId = {0}", iNId)
            End Select
        End Function

        ''' <summary>The path of an area on level iLevel: AreaPathName, the names from the top area down to it, joined by " / ".</summary>
        Public Function GetInformationPath(ByVal eSheet As InformationSheets, ByVal iNId As Integer, ByVal iLevel As Integer) As DataView
            Dim sPath As String = ""
            Dim oArea As DataView
            For i As Integer = 1 To Math.Max(iLevel, 1)
                oArea = Query("SELECT Area_Name, Area_Parent_NId FROM " & Tbl("Area") & " WHERE Area_NId = {0}", iNId)
                If oArea.Count = 0 Then Exit For
                sPath = oArea(0)("Area_Name").ToString & If(sPath = "", "", " / " & sPath)
                iNId = CInt(oArea(0)("Area_Parent_NId"))
            Next
            Dim oPath As New DataTable
            oPath.Columns.Add("AreaPathName", GetType(String))
            If sPath <> "" Then oPath.Rows.Add(sPath)
            Records = oPath.Rows.Count
            Return oPath.DefaultView
        End Function

        ''' <summary>
        ''' The metadata of an element (I indicator, A area: its map layer's, S source, IC any
        ''' classification) and its name: the text, then the name.
        ''' </summary>
        Public Function GetMetadataInfo(ByVal sElementType As String, ByVal sNId As String) As DataView
            Select Case sElementType.ToUpper
                Case "I"
                    Return Query("SELECT Indicator_Info, Indicator_Name FROM " & Tbl("Indicator") & " WHERE Indicator_NId = {0}", CInt(sNId))
                Case "A"
                    Return Query("SELECT T.Metadata_Text, T.Layer_Name FROM " & Tbl("Area_Map", False) & " M INNER JOIN " & Tbl("Area_Map_Metadata") & _
                                 " T ON M.Layer_NId = T.Layer_NId WHERE M.Area_NId = {0} AND M.Feature_Layer = {1} ORDER BY M.Layer_NId", CInt(sNId), False)
                Case Else
                    Return Query("SELECT IC_Info, IC_Name FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId = {0}", CInt(sNId))
            End Select
        End Function

        ''' <summary>
        ''' The style sheet linked to an element of type sElementType (XSLT_NId, XSLT_Text,
        ''' XSLT_File); with bIUS the NId is an IUS and the sheet is its indicator's.
        ''' </summary>
        Public Function GetXSLT(ByVal sElementType As String, ByVal sNId As String, ByVal bIUS As Boolean) As DataView
            Return Query("SELECT X.XSLT_NId, X.XSLT_Text, X.XSLT_File FROM " & Tbl("Element_XSLT", False) & " E INNER JOIN " & Tbl("XSLT", False) & _
                         " X ON E.XSLT_NId = X.XSLT_NId WHERE E.Element_Type = {0} AND E.Element_NId " & _
                         If(bIUS, "IN (SELECT Indicator_NId FROM " & Tbl("Indicator_Unit_Subgroup", False) & " WHERE IUSNId = {1})", "= {1}"), sElementType, CInt(sNId))
        End Function

    End Class

End Namespace
