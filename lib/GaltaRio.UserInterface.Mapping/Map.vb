Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

''' <summary>Draws shape file layers into a Width x Height picture, with zoom, pan and area selection.</summary>
Public Class Map
    Implements IDisposable

    Public Property Layers As New LayerCollection
    Public Property Themes As New List(Of Theme)
    Public Property Insets As New Insets
    Public Property Width As Single = 100
    Public Property Height As Single = 100
    Public Property CanvasColor As Color = Color.White
    Public Property SelectionColor As Color = Color.Yellow
    ''' <summary>The part of the world (map units) shown.</summary>
    Public Property CurrentExtent As RectangleF

#Region " Extent and coordinates "

    ''' <summary>
    ''' Unions the extents of all layers. With no layers it stays RectangleF.Empty, and Scale then
    ''' falls back to 1.
    ''' </summary>
    Private Function FullExtent() As RectangleF
        Dim rc As RectangleF = RectangleF.Empty
        For Each oLayer As Layer In Layers
            rc = If(rc.IsEmpty, oLayer.Extent, RectangleF.Union(rc, oLayer.Extent))
        Next
        Return rc
    End Function

    Public Sub SetFullExtent()
        CurrentExtent = FullExtent()
    End Sub

    ''' <summary>
    ''' Same as SetFullExtent; the map has no other zoom state to reset.
    ''' </summary>
    Public Sub ZoomFullExtent()
        SetFullExtent()
    End Sub

    ''' <summary>
    ''' Gathers the parts of every selected area across all layers and shows their common box. With
    ''' nothing selected the view is left unchanged.
    ''' </summary>
    Public Sub ZoomToSelection()
        Dim parts As New List(Of Double())
        For Each oLayer As Layer In Layers
            For Each oArea As MapArea In oLayer.Areas
                If oLayer.IsSelected(oArea) Then parts.AddRange(oArea.Shape.Parts)
            Next
        Next
        If parts.Count > 0 Then CurrentExtent = ShapeFileReader.BoxOf(parts)
    End Sub

    ''' <summary>
    ''' Map units to pixels, the smaller of the two axis ratios so the whole extent fits. For a 200
    ''' x 100 picture and a 50 x 10 extent: min(4, 10) = 4. A zero width or height uses the other
    ''' axis alone.
    ''' </summary>
    Private Function Scale() As Single
        Dim rc As RectangleF = CurrentExtent
        If rc.Width <= 0 AndAlso rc.Height <= 0 Then Return 1
        If rc.Width <= 0 Then Return Height / rc.Height
        If rc.Height <= 0 Then Return Width / rc.Width
        Return Math.Min(Width / rc.Width, Height / rc.Height)
    End Function

    ''' <summary>
    ''' Puts the extent centre at the picture centre and flips y, because map y grows upward and
    ''' picture y downward. For extent (0, 0, 100, 50) on 100 x 100 the scale is 1, and map point
    ''' (100, 50) becomes (100, 25).
    ''' </summary>
    Private Function ToScreen(ByVal x As Double, ByVal y As Double) As PointF
        Dim s As Single = Scale()
        Dim rc As RectangleF = CurrentExtent
        Return New PointF(CSng((x - (rc.X + rc.Width / 2)) * s + Width / 2), CSng(Height / 2 - (y - (rc.Y + rc.Height / 2)) * s))
    End Function

    ''' <summary>The map point under the picture point x, y.</summary>
    Public Function PointToClient(ByVal x As Single, ByVal y As Single) As PointF
        Dim s As Single = Scale()
        Dim rc As RectangleF = CurrentExtent
        ' The exact inverse of ToScreen. In the example above, picture point (100, 25) gives back
        ' map point (100, 50).
        Return New PointF((x - Width / 2) / s + rc.X + rc.Width / 2, (Height / 2 - y) / s + rc.Y + rc.Height / 2)
    End Function

    ''' <summary>Zooms by the factor (above 1 zooms in), about the picture point x, y or, for 0, 0, about the centre.</summary>
    Public Sub Zoom(ByVal dFactor As Double, ByVal x As Single, ByVal y As Single)
        ' Keeps the chosen centre and divides the size by the factor, so 2 halves the width and
        ' height shown. A picture point of exactly 0, 0 is treated the same as no point.
        Dim rc As RectangleF = CurrentExtent
        Dim ptCentre As New PointF(rc.X + rc.Width / 2, rc.Y + rc.Height / 2)
        If x <> 0 OrElse y <> 0 Then ptCentre = PointToClient(x, y)
        Dim w As Single = CSng(rc.Width / dFactor), h As Single = CSng(rc.Height / dFactor)
        CurrentExtent = New RectangleF(ptCentre.X - w / 2, ptCentre.Y - h / 2, w, h)
    End Sub

    ''' <summary>Zooms to the rectangle dragged between two picture points; a click zooms in twice about it.</summary>
    Public Sub Zoom(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        ' A drag under 3 pixels on either axis counts as a click.
        If Math.Abs(x2 - x1) < 3 OrElse Math.Abs(y2 - y1) < 3 Then
            Zoom(2, x1, y1)
            Exit Sub
        End If
        Dim p1 As PointF = PointToClient(x1, y1), p2 As PointF = PointToClient(x2, y2)
        ' Min and Max are needed because the drag may go in any direction, and the y flip swaps
        ' top and bottom.
        CurrentExtent = RectangleF.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y))
    End Sub

    ''' <summary>Moves the map with the drag from x1, y1 to x2, y2.</summary>
    Public Sub Pan(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim p1 As PointF = PointToClient(x1, y1), p2 As PointF = PointToClient(x2, y2)
        Dim rc As RectangleF = CurrentExtent
        ' Shifts the extent by the map distance dragged, in the opposite direction, so the content
        ' follows the pointer.
        rc.Offset(p1.X - p2.X, p1.Y - p2.Y)
        CurrentExtent = rc
    End Sub

#End Region

#Region " Drawing "

    Private Function ScreenParts(ByVal oArea As MapArea) As List(Of PointF())
        Dim lst As New List(Of PointF())
        For Each d As Double() In oArea.Shape.Parts
            ' Each part is a flat array of x, y pairs. Integer division drops an odd trailing
            ' value, so 7 values make 3 points.
            Dim pts(d.Length \ 2 - 1) As PointF
            For i As Integer = 0 To pts.Length - 1
                pts(i) = ToScreen(d(i * 2), d(i * 2 + 1))
            Next
            lst.Add(pts)
        Next
        Return lst
    End Function

    Private Shared Function IsPolygon(ByVal oArea As MapArea) As Boolean
        Select Case oArea.Shape.ShapeType
            ' Besides Polygon, the raw types 15 and 25, which have no ShapeType member, are also
            ' drawn and hit-tested as polygons.
            Case ShapeType.Polygon, 15, 25 : Return True
        End Select
        Return False
    End Function

    Private Shared Function IsLine(ByVal oArea As MapArea) As Boolean
        Select Case oArea.Shape.ShapeType
            Case ShapeType.Polyline, ShapeType.Polyline3D, ShapeType.PolylineM : Return True
        End Select
        Return False
    End Function

    ''' <summary>Draws every layer on g; the RTL file path is not used for drawing.</summary>
    Public Sub DrawMap(ByVal sRTLFilePath As String, ByVal g As Graphics)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Using oCanvas As New SolidBrush(CanvasColor)
            g.FillRectangle(oCanvas, 0, 0, Width, Height)
        End Using
        ' Layers are drawn in list order, each over the previous ones, and each layer's labels are
        ' drawn after its own areas.
        For Each oLayer As Layer In Layers
            For Each oArea As MapArea In oLayer.Areas
                Dim bSelected As Boolean = oLayer.IsSelected(oArea)
                Dim parts As List(Of PointF()) = ScreenParts(oArea)
                Dim clrFill As Color = If(bSelected, SelectionColor, oLayer.FillColor)
                If IsPolygon(oArea) Then
                    ' Alternate fill makes inner rings of a multi-part polygon show as holes.
                    Using oPath As New GraphicsPath(FillMode.Alternate), oPen As New Pen(oLayer.BorderColor)
                        For Each pts As PointF() In parts
                            If pts.Length > 2 Then oPath.AddPolygon(pts)
                        Next
                        ' A selected area is always filled solid in SelectionColor whatever its
                        ' FillStyle. Hollow fills nothing and shows only the border.
                        If bSelected OrElse oLayer.FillStyle = FillStyle.Solid Then
                            Using oBrush As New SolidBrush(clrFill)
                                g.FillPath(oBrush, oPath)
                            End Using
                        ElseIf oLayer.FillStyle = FillStyle.Cross Then
                            Using oBrush As New HatchBrush(HatchStyle.Cross, clrFill, Color.Transparent)
                                g.FillPath(oBrush, oPath)
                            End Using
                        End If
                        g.DrawPath(oPen, oPath)
                    End Using
                ElseIf IsLine(oArea) Then
                    ' Lines have no fill, so selection recolours the 1.5 px stroke itself.
                    Using oPen As New Pen(If(bSelected, SelectionColor, oLayer.BorderColor), 1.5F)
                        For Each pts As PointF() In parts
                            If pts.Length > 1 Then g.DrawLines(oPen, pts)
                        Next
                    End Using
                Else
                    Using oBrush As New SolidBrush(clrFill), oPen As New Pen(oLayer.BorderColor)
                        For Each pts As PointF() In parts
                            ' Any other type is drawn as a 6 px circle centred on the first point
                            ' of each part.
                            g.FillEllipse(oBrush, pts(0).X - 3, pts(0).Y - 3, 6, 6)
                            g.DrawEllipse(oPen, pts(0).X - 3, pts(0).Y - 3, 6, 6)
                        Next
                    End Using
                End If
            Next
            If oLayer.LabelVisible Then
                Using oFont As New Font(FontFamily.GenericSansSerif, 7), oFormat As New StringFormat
                    oFormat.Alignment = StringAlignment.Center
                    oFormat.LineAlignment = StringAlignment.Center
                    For Each oArea As MapArea In oLayer.Areas
                        Dim box As RectangleF = oArea.Shape.Box
                        ' The label sits at the centre of the shape's bounding box, not its true
                        ' centroid, so for a concave shape it can land outside the shape.
                        g.DrawString(oLayer.LabelOf(oArea), oFont, Brushes.Black, ToScreen(box.X + box.Width / 2, box.Y + box.Height / 2), oFormat)
                    Next
                End Using
            End If
        Next
    End Sub

    ''' <summary>Saves the drawn map as folder\name.ext (png, jpg, gif or bmp).</summary>
    Public Sub GetMapImage(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String, ByVal bOverwrite As Boolean)
        Dim sFile As String = Path.Combine(sFolder, sName & "." & sExt)
        ' An existing file is left untouched unless bOverwrite is set.
        If System.IO.File.Exists(sFile) AndAlso Not bOverwrite Then Exit Sub
        ' An unknown extension falls back to PNG, but the file keeps the given extension.
        Dim oFormat As ImageFormat = ImageFormat.Png
        Select Case sExt.ToLower()
            Case "jpg", "jpeg" : oFormat = ImageFormat.Jpeg
            Case "gif" : oFormat = ImageFormat.Gif
            Case "bmp" : oFormat = ImageFormat.Bmp
        End Select
        ' The picture is at least 1 x 1, since Bitmap rejects a zero size.
        Using oBitmap As New Bitmap(Math.Max(1, CInt(Width)), Math.Max(1, CInt(Height)))
            Using g As Graphics = Graphics.FromImage(oBitmap)
                DrawMap("", g)
            End Using
            oBitmap.Save(sFile, oFormat)
        End Using
    End Sub

#End Region

#Region " Selection "

    Private Function HitArea(ByVal x As Single, ByVal y As Single, ByVal sLayerId As String, ByRef oHitLayer As Layer) As MapArea
        ' Walks from the last layer back, so the topmost drawn layer wins where layers overlap.
        For l As Integer = Layers.Count - 1 To 0 Step -1
            Dim oLayer As Layer = Layers(l)
            If sLayerId <> "" AndAlso oLayer.ID <> sLayerId Then Continue For
            For Each oArea As MapArea In oLayer.Areas
                Dim parts As List(Of PointF()) = ScreenParts(oArea)
                Dim bHit As Boolean = False
                If IsPolygon(oArea) OrElse IsLine(oArea) Then
                    ' The 6 px pen gives a thin line a hit band about 3 px either side.
                    Using oPath As New GraphicsPath(FillMode.Alternate), oPen As New Pen(Color.Black, 6)
                        For Each pts As PointF() In parts
                            If IsPolygon(oArea) AndAlso pts.Length > 2 Then oPath.AddPolygon(pts)
                            If IsLine(oArea) AndAlso pts.Length > 1 Then oPath.AddLines(pts)
                        Next
                        bHit = If(IsPolygon(oArea), oPath.IsVisible(x, y), oPath.IsOutlineVisible(x, y, oPen))
                    End Using
                Else
                    For Each pts As PointF() In parts
                        ' A point is hit within 4 px on each axis of its drawn centre.
                        If Math.Abs(pts(0).X - x) <= 4 AndAlso Math.Abs(pts(0).Y - y) <= 4 Then bHit = True
                    Next
                End If
                If bHit Then
                    ' The ByRef layer is set only on a hit. Callers start it at Nothing.
                    oHitLayer = oLayer
                    Return oArea
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Layer id, area id and area name of the area under x, y; three Nothing when none is there.</summary>
    Public Function GetArea(ByVal x As Single, ByVal y As Single, Optional ByVal sLayerId As String = "") As String()
        Dim oLayer As Layer = Nothing
        Dim oArea As MapArea = HitArea(x, y, sLayerId, oLayer)
        ' An array of three Nothing elements, so callers can always index 0 to 2.
        If oArea Is Nothing Then Return New String(2) {}
        Return New String() {oLayer.ID, oArea.ID, oArea.Name}
    End Function

    ''' <summary>Toggles the selection of the area under x, y; True when it is selected afterwards.</summary>
    Public Function SetSelection(ByVal x As Single, ByVal y As Single, Optional ByVal sLayerId As String = "") As Boolean
        Dim oLayer As Layer = Nothing
        Dim oArea As MapArea = HitArea(x, y, sLayerId, oLayer)
        If oArea Is Nothing Then Return False
        If oLayer.IsSelected(oArea) Then
            ' A toggle removes every case-insensitive copy of the id.
            RemoveId(oLayer, oArea.ID)
            Return False
        End If
        oLayer.SelectedArea.Add(oArea.ID)
        Return True
    End Function

    ''' <summary>Selects (or, with bSelect False, unselects) the comma-separated area ids on the layer.</summary>
    Public Sub SetSelection(ByVal sLayerId As String, ByVal sAreaIds As String, Optional ByVal bSelect As Boolean = True)
        For Each oLayer As Layer In Layers
            If oLayer.ID <> sLayerId Then Continue For
            For Each sId As String In sAreaIds.Split(","c)
                ' Quotes and spaces are stripped, so "'A1', b2" yields A1 and b2, and empty
                ' entries are skipped.
                sId = sId.Trim().Trim("'"c)
                If sId = "" Then Continue For
                ' Removing first keeps a repeated select from adding duplicates and lets unselect
                ' reuse the same path.
                RemoveId(oLayer, sId)
                If bSelect Then oLayer.SelectedArea.Add(sId)
            Next
        Next
    End Sub

    Private Shared Sub RemoveId(ByVal oLayer As Layer, ByVal sId As String)
        ' Walks backward so RemoveAt does not shift unvisited entries.
        For i As Integer = oLayer.SelectedArea.Count - 1 To 0 Step -1
            If String.Compare(oLayer.SelectedArea(i), sId, True) = 0 Then oLayer.SelectedArea.RemoveAt(i)
        Next
    End Sub

    Public Sub ClearSelection()
        For Each oLayer As Layer In Layers
            oLayer.SelectedArea.Clear()
        Next
    End Sub

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only empties the two lists. Nothing else is released here.
        Layers.Clear()
        Themes.Clear()
    End Sub
End Class
