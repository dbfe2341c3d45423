Imports System.Collections.Specialized

''' <summary>An area of a layer: a shape record with its id and name (first two .dbf columns).</summary>
Friend Class MapArea
    Public ID As String
    Public Name As String
    Public Fields As Object()
    Public Shape As ShapeRecord
End Class

''' <summary>A shape file drawn on a map.</summary>
Public Class Layer
    Private Shared miNextId As Integer

    Public Property ID As String
    Public Property LayerPath As String
    Public Property LayerType As ShapeType
    Public Property FillStyle As FillStyle = FillStyle.Solid
    Public Property FillColor As Color = Color.White
    Public Property BorderColor As Color = Color.Black
    Public Property LabelVisible As Boolean
    Public Property LabelMultirow As Boolean
    ''' <summary>The .dbf column (by index) whose values are the labels.</summary>
    Public Property LabelField As String = "1"
    ''' <summary>The ids of the selected areas.</summary>
    Public Property SelectedArea As New StringCollection
    Public Property Extent As RectangleF

    Friend Areas As New List(Of MapArea)

    Public Sub New(ByVal sFolder As String, ByVal sName As String)
        miNextId += 1
        ID = sName & "_" & miNextId
        LayerPath = ShapeFileReader.FindFile(sFolder, sName, ".shp")
        Dim oInfo As ShapeInfo = ShapeFileReader.GetShapeInfo(sFolder, sName)
        LayerType = oInfo.ShapeType
        Extent = oInfo.Extent
        Dim shapes As List(Of ShapeRecord) = ShapeFileReader.ReadShapes(LayerPath)
        Dim dt As DataTable = ShapeFileReader.GetDbfTable(ShapeFileReader.FindFile(sFolder, sName, ".dbf"))
        For i As Integer = 0 To shapes.Count - 1
            Dim oArea As New MapArea
            oArea.Shape = shapes(i)
            If i < dt.Rows.Count Then
                oArea.Fields = dt.Rows(i).ItemArray
                oArea.ID = CStr(oArea.Fields(0))
                oArea.Name = If(oArea.Fields.Length > 1, CStr(oArea.Fields(1)), "")
            Else
                oArea.Fields = New Object() {}
                oArea.ID = CStr(i + 1)
                oArea.Name = ""
            End If
            Areas.Add(oArea)
        Next
    End Sub

    Friend Function IsSelected(ByVal oArea As MapArea) As Boolean
        For Each s As String In SelectedArea
            If String.Compare(s, oArea.ID, True) = 0 Then Return True
        Next
        Return False
    End Function

    Friend Function LabelOf(ByVal oArea As MapArea) As String
        Dim iField As Integer
        If Not Integer.TryParse(LabelField, iField) OrElse iField < 0 OrElse iField >= oArea.Fields.Length Then Return ""
        Dim sLabel As String = Convert.ToString(oArea.Fields(iField))
        If LabelMultirow Then sLabel = sLabel.Replace(" ", vbLf)
        Return sLabel
    End Function
End Class

''' <summary>The layers of a map; the first one is drawn underneath.</summary>
Public Class LayerCollection
    Inherits List(Of Layer)

    Public Function AddShapeFile(ByVal sFolder As String, ByVal sName As String) As Layer
        Dim oLayer As New Layer(sFolder, sName)
        Add(oLayer)
        Return oLayer
    End Function
End Class

''' <summary>A theme added to a map; the map draws its layers with their own colours.</summary>
Public Class Theme
End Class

''' <summary>The inset boxes on a map; SelIndex is -1 while none is picked.</summary>
Public Class Insets
    Public Property SelIndex As Integer = -1
End Class
