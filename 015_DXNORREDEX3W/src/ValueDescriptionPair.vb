''' <summary>
''' Pairs display text with an attached object, and ToString returns only the text for list
''' controls.
''' </summary>
Public Class ValueDescriptionPair
    Public Text As String
    Public ItemData As Object


    Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)
        Text = NewText
        ItemData = NewItemData
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
