''' <summary>Shape types, valued as the shapefile header writes them.</summary>
Public Enum ShapeType
    Point = 1
    Polyline = 3
    Polygon = 5
    Point3D = 11
    Polyline3D = 13
    PointM = 21
    PolylineM = 23
End Enum

Public Enum FillStyle
    Solid
    Hollow
    Cross
End Enum

''' <summary>Where a layer's files came from: a shape file on disk, or blobs out of the database.</summary>
Public Enum SourceType
    File
    FromDB
End Enum
