' Loads a shapefile into the form's map and attribute grid, and saves areas, area levels,
' area-to-layer links and shapefile layers into the map database through goMap_DB and the query
' builder moQueries. LoadLayer replaces the map's single layer and binds the layer's .dbf
' attributes to ugMapArea; the tab handler calls it again to redraw while keeping the user's view
' and selection. GetAreaNId finds or inserts an area and makes sure its level exists, and
' InsertLayer stores the raw .shp, .shx and .dbf bytes as a new layer row. AddAreaMap takes an
' area id and a layer id of the kind those two functions return. The level used throughout comes
' from the shared field miParentLevel.
Imports DI5_DAQuery

Partial Public Class frmMap_Area
    Inherits RTLForm

#Region " Class Level Variables "

#End Region

#Region " Windows Form Designer generated code "

#End Region

#Region " Map Functions "
    ''' <summary>
    ''' Builds the map from the shapefile path and fills the grid from the matching .dbf file.
    ''' </summary>
    Private Sub LoadLayer(ByVal ShapeFilePath As String)
        Dim sLayerDir As String
        Dim sLayerName As String
        Dim dt As DataTable

        sLayerDir = IO.Path.GetDirectoryName(ShapeFilePath)
        sLayerName = IO.Path.GetFileNameWithoutExtension(ShapeFilePath)
        If moMap Is Nothing Then
            moMap = New GaltaRio.UserInterface.Mapping.Map()
        End If
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        ' Clearing first keeps exactly one layer on the map, so code elsewhere in this form can
        ' address it as Layers.Item(0).
        moMap.Layers.Clear()
        With moMap.Layers.AddShapeFile(sLayerDir, sLayerName)
            .LayerPath = ShapeFilePath
            .FillStyle = GaltaRio.UserInterface.Mapping.FillStyle.Solid
            ' Labels show only when the toolbar's Labels button is checked.
            .LabelVisible = DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.dibtn_Labels)
            .LabelMultirow = False
            .LabelField = "01"
            .LabelMultirow = True
            ' Point and polyline shapes, including their 3D and M forms, get a light gray fill
            ' with black borders. Every other shape type gets a white fill with light gray
            ' borders.
            Select Case .LayerType
                Case GaltaRio.UserInterface.Mapping.ShapeType.Point, GaltaRio.UserInterface.Mapping.ShapeType.Polyline, GaltaRio.UserInterface.Mapping.ShapeType.Point3D, GaltaRio.UserInterface.Mapping.ShapeType.Polyline3D, GaltaRio.UserInterface.Mapping.ShapeType.PointM, GaltaRio.UserInterface.Mapping.ShapeType.PolylineM
                    .FillColor = Color.LightGray
                    .BorderColor = Color.Black
                Case Else
                    .FillColor = Color.White
                    .BorderColor = Color.LightGray
            End Select
        End With
        ' Zooms to the whole layer. The tab handler puts back the earlier extent after this call
        ' when it needs to.
        moMap.SetFullExtent()

        ' Read attributes file
        dt = New DataTable("tblMapArea")

        ' The attribute table is read from the .dbf that has the same base name and folder as the
        ' shapefile.
        dt = GaltaRio.UserInterface.Mapping.ShapeFileReader.GetDbfTable(sLayerDir & "/" & sLayerName & ".dbf")
        ' The grid cannot add or delete rows through the default view.
        dt.DefaultView.AllowNew = False
        dt.DefaultView.AllowDelete = False
        ' The first column becomes the primary key. Setting it fails if that column holds
        ' duplicate values.
        Dim keys(0) As DataColumn
        keys(0) = dt.Columns(0)
        dt.PrimaryKey = keys

        ' The grid expects column 0 to hold the area ID and column 1 the area name, which limits
        ' them to 255 and 60 characters.
        ugMapArea.DataSource = dt
        With ugMapArea
            .DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
            .DisplayLayout.Bands(0).Columns(0).Header.Caption = msAreaId
            .DisplayLayout.Bands(0).Columns(1).Header.Caption = msAreaName
            .DisplayLayout.Bands(0).Columns(0).MaxLength = 255
            .DisplayLayout.Bands(0).Columns(1).MaxLength = 60
        End With

    End Sub
#End Region

    ''' <summary>
    ''' Runs only when a layer is loaded, the first tab is selected and the grid is already bound.
    ''' </summary>
    Private Sub tcMapArea_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcMapArea.SelectedIndexChanged
        If IsNothing(moMap) Then
            Exit Sub
        End If

        If moMap.Layers.Count = 0 Then
            Exit Sub
        End If
        If tcMapArea.SelectedIndex = 0 Then
            'Mapping_Tab Clicked 
            If Not IsNothing(ugMapArea.DataSource) Then
                'user has already selected a .shp file so don't need
                'to ask them again.
                Dim strFilePath As String = moMap.Layers.Item(0).LayerPath
                ' The extent and the selected areas are saved before LoadLayer runs, because
                ' LoadLayer clears the layers and resets the view to the full extent. They are
                ' restored right after the reload.
                Dim rectfCurrentExtent As RectangleF = moMap.CurrentExtent
                Dim aHighlightedAreaIDs As Collections.Specialized.StringCollection = moMap.Layers.Item(0).SelectedArea

                LoadLayer(strFilePath)

                moMap.CurrentExtent = rectfCurrentExtent
                moMap.Layers.Item(0).SelectedArea = aHighlightedAreaIDs

                picMap.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the Area_NId for sAreaID, or -1 when the ID is blank and not found, or when the
    ''' insert fails.
    ''' </summary>
    Private Function GetAreaNId(ByVal sAreaID As String, _
                                ByVal sAreaName As String, _
                                ByVal sShpFileName As String) As Integer
        Dim oDv As DataView
        Dim iAreaNId As Integer = -1


        'Get Area Level for current level
        oDv = goMap_DB.ExtractDataView(moQueries.Get_AreaInfo_IDs("'" & AppGeneral2.RemoveQuotes(sAreaID) & "'", DI5_DAQuery.Queries.IDType.Area_ID, False))
        ' If no area has this ID, a new one is inserted under the tree's selected node at level
        ' miParentLevel + 1. A blank name falls back to the ID.
        If oDv.Count = 0 Then
            If sAreaID.Trim <> vbNullString Then
                Try
                    If sAreaName.Trim = vbNullString Then
                        sAreaName = sAreaID
                    End If
                    goMap_DB.ExecuteNonQuery(moQueries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, -1, CInt(tvArea.SelectedNode.Tag), AppGeneral2.RemoveQuotes(sAreaID), AppGeneral2.RemoveQuotes(sAreaName), AppGeneral2.GetGUID(), miParentLevel + 1, AppGeneral2.RemoveQuotes(sShpFileName), "", False, ""))
                    ' Reads the identity value the insert just created on this connection.
                    iAreaNId = CInt(goMap_DB.ExecuteScalar("SELECT @@IDENTITY"))
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try


            End If
        Else
            iAreaNId = CInt(oDv(0).Item("Area_NId"))
        End If

        'Get Area Level for parent level
        oDv = Nothing
        ' Makes sure the child level exists. For example, with miParentLevel 2, level 3 is
        ' inserted and named msLevelText followed by " 3".
        oDv = goMap_DB.ExtractDataView(moQueries.Get_Area_Level(CStr(miParentLevel + 1)))
        If oDv.Count = 0 Then
            Dim iLevel As Integer = miParentLevel + 1
            Try
                goMap_DB.ExecuteNonQuery(moQueries.DB_Insert_Area_Level(iLevel, AppGeneral2.RemoveQuotes(msLevelText & " " & iLevel)))

            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
        oDv = Nothing
        Return iAreaNId
    End Function

    Private Sub SetAreaLevel()
        ' Renames level miParentLevel itself, not the child level that GetAreaNId creates.
        goMap_DB.ExecuteNonQuery(moQueries.DB_Update_Area_Level(miParentLevel, AppGeneral2.RemoveQuotes(txtLevelName.Text)))
    End Sub

    Private Sub AddAreaMap(ByVal iAreaNId As Integer, _
                           ByVal iLayerNId As Integer, _
                           ByVal bFeatureLayer As Boolean, _
                           ByVal iFeatureTypeNId As Integer)
        Dim bFound As Boolean
        ' Loads the existing map links for this area so a duplicate link is not inserted.
        Dim oDv As DataView = goMap_DB.ExtractDataView(moQueries.Get_AreaMapInfo_IDs(CStr(iAreaNId), DI5_DAQuery.Queries.IDType.Area, ""))

        If Not IsNothing(oDv) Then
            If oDv.Count <> 0 Then
                For i As Integer = 0 To oDv.Count - 1
                    ' A link counts as a duplicate only when the layer, the feature flag and the
                    ' feature type all match.
                    If oDv(i)("Layer_NId") = iLayerNId And _
                        oDv(i)("Feature_Layer") = bFeatureLayer And _
                        oDv(i)("Feature_Type_NId") = iFeatureTypeNId Then
                        'Duplicate found, do not insert
                        bFound = True
                        Exit For
                    End If
                Next i
            End If
        End If

        If Not bFound Then
            goMap_DB.ExecuteNonQuery(moQueries.DB_Insert_Area_Map(iAreaNId, bFeatureLayer, iFeatureTypeNId, iLayerNId))
        End If
    End Sub

    Private Sub AddAreaMapMetadata(ByVal iLayerNId As Integer, ByVal sLayerName As String, Optional ByVal sMetadata As String = "")
        ' The layer name has its quotes removed, and the metadata is passed as given. It defaults
        ' to empty.
        goMap_DB.ExecuteNonQuery(moQueries.DB_Insert_Area_Map_Metadata(sMetadata, iLayerNId, AppGeneral2.RemoveQuotes(sLayerName)))
    End Sub

    Private Function InsertLayer(ByVal sFile As String, Optional ByVal bFeature As Boolean = False) As Integer
        Dim iLayerNId As Integer = -1
        ' A missing or blank path returns -1 without touching the database.
        If sFile Is Nothing OrElse sFile.Trim.Length = 0 Then Return iLayerNId
        Dim oCmd As New OleDb.OleDbCommand
        Dim oAdapter As OleDb.OleDbDataAdapter
        Dim oCmdBuilder As OleDb.OleDbCommandBuilder
        Dim oDR As DataRow
        Dim oDS As DataSet
        oCmd.Connection = goMap_DB.GetConnection
        oAdapter = New OleDb.OleDbDataAdapter(moQueries.Get_Area_Map_Layer(""), goMap_DB.GetConnection)
        oCmdBuilder = New OleDb.OleDbCommandBuilder(oAdapter)
        oDS = New DataSet(moQueries.TablePrefix & "Area_Map_Layer")
        ' AddWithKey brings the table's key and column schema into the DataSet, which the command
        ' builder uses to generate the insert command when Update is called.
        oAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        oAdapter.Fill(oDS, moQueries.TablePrefix & "Area_Map_Layer")
        oDR = oDS.Tables(0).NewRow
        Dim shapeReader As New GaltaRio.UserInterface.Mapping.ShapeFileReader
        Dim sLayerName, sLayerDir As String
        sLayerDir = IO.Path.GetDirectoryName(sFile)
        sLayerName = IO.Path.GetFileNameWithoutExtension(sFile)
        Dim shapeInfo As GaltaRio.UserInterface.Mapping.ShapeInfo
        Try
            shapeInfo = GaltaRio.UserInterface.Mapping.ShapeFileReader.GetShapeInfo(sLayerDir, sLayerName)
            shapeInfo.SourceType = GaltaRio.UserInterface.Mapping.SourceType.File
            Try
                If Not IsNothing(shapeInfo) Then
                    Dim fStream As System.IO.FileStream
                    Dim shpBytes() As Byte
                    Dim shxBytes() As Byte
                    Dim dbfBytes() As Byte
                    fStream = New System.IO.FileStream(sLayerDir & "/" & sLayerName & ".shp", System.IO.FileMode.Open)
                    ' ReDim to Length - 1 makes the array exactly Length bytes long, because the
                    ' VB upper bound is inclusive.
                    ReDim shpBytes(CInt(fStream.Length - 1))
                    fStream.Read(shpBytes, 0, CInt(fStream.Length))
                    fStream.Close()
                    oDR.Item("Layer_Shp") = shpBytes

                    fStream = New System.IO.FileStream(sLayerDir & "/" & sLayerName & ".shx", System.IO.FileMode.Open)
                    ReDim shxBytes(CInt(fStream.Length - 1))
                    fStream.Read(shxBytes, 0, CInt(fStream.Length))
                    fStream.Close()
                    oDR.Item("Layer_Shx") = shxBytes

                    fStream = New System.IO.FileStream(sLayerDir & "/" & sLayerName & ".dbf", System.IO.FileMode.Open)
                    ReDim dbfBytes(CInt(fStream.Length - 1))
                    fStream.Read(dbfBytes, 0, CInt(fStream.Length))
                    fStream.Close()
                    oDR.Item("Layer_Dbf") = dbfBytes

                    ' Stores the three file sizes as one comma-separated string. For example,
                    ' sizes of 1000, 108 and 500 are stored as "1000,108,500".
                    oDR.Item("Layer_Size") = shpBytes.Length & "," & shxBytes.Length & "," & dbfBytes.Length
                    If bFeature Then
                        ' Feature layers store a shape type one lower than the file's. For
                        ' example, a ShapeType value of 5 is stored as 4.
                        oDR.Item("Layer_Type") = CInt(shapeInfo.ShapeType) - 1
                    Else
                        oDR.Item("Layer_Type") = CInt(shapeInfo.ShapeType)
                    End If
                    ' The extent's X, Y, Right and Bottom become the bounds. For example, X 10, Y
                    ' 20, width 5 and height 3 give MinX 10, MinY 20, MaxX 15 and MaxY 23.
                    oDR.Item("MinX") = shapeInfo.Extent.X
                    oDR.Item("MinY") = shapeInfo.Extent.Y
                    oDR.Item("MaxX") = shapeInfo.Extent.Right
                    oDR.Item("MaxY") = shapeInfo.Extent.Bottom
                    ' The combo texts are joined in month/day/year order and parsed with en-US
                    ' rules, whatever the machine's culture. If the text cannot be parsed, an
                    ' exception is raised and caught below, and the function returns -1.
                    oDR.Item("Start_Date") = Date.Parse(cboStartMonth.Text & "/" & cboStartDay.Text & "/" & cboStartYear.Text, New System.Globalization.CultureInfo("en-US", False))
                    oDR.Item("End_Date") = Date.Parse(cboEndMonth.Text & "/" & cboEndDay.Text & "/" & cboEndYear.Text, New System.Globalization.CultureInfo("en-US", False))
                    oDR.Item("Update_TimeStamp") = DateTime.Now
                    oDS.Tables(0).Rows.Add(oDR)
                    oAdapter.Update(oDS, moQueries.TablePrefix & "Area_Map_Layer")
                    ' Update inserts the new row, and the identity read from the connection
                    ' becomes the returned layer id.
                    iLayerNId = CInt(goMap_DB.ExecuteScalar("SELECT @@IDENTITY"))
                Else
                    iLayerNId = -1
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
                iLayerNId = -1
            End Try
        Catch ex As Exception
            ShowErrorMessage(ex)
            iLayerNId = -1
        End Try
        ' These objects are disposed whether the insert worked or failed, because both Try blocks
        ' catch their exceptions before this point.
        If Not IsNothing(oCmdBuilder) Then
            oCmdBuilder.Dispose()
            oCmdBuilder = Nothing
        End If
        If Not IsNothing(oCmd) Then
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If Not IsNothing(oAdapter) Then
            oAdapter.Dispose()
            oAdapter = Nothing
        End If
        Return iLayerNId
    End Function

End Class
