Public Class ValueDescriptionPair
    Public Text As String       'Description text to appear in the list or combo box
    Public ItemData As Object  'ItemValue as equivalent of the ItemData property
    '  in VB6 combo box (default property)

    Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)
        Text = NewText
        ItemData = NewItemData
    End Sub
    ''' <summary>
    ''' List and combo boxes display an item through ToString, so the item shows Text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
