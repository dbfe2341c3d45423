''' <summary>A shape file's header facts and its area records (first .dbf column to second).</summary>
Public Class ShapeInfo
    Public Property SourceType As SourceType = SourceType.File
    Public Property Records As IDictionary = New Hashtable
    Public Property ShapeType As ShapeType
    ''' <summary>X/Y is the minimum corner, Right/Bottom the maximum.</summary>
    Public Property Extent As RectangleF
End Class
