' Pairs display text with an attached object, showing only the text wherever ToString is used.
Option Explicit

Imports System
'Defines a combobox item
Public Class ValueDescriptionPair
    Public Text As String
    Public ItemData As Object
    Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)
        Text = NewText
        ItemData = NewItemData
    End Sub
    ''' <summary>
    ''' List controls call ToString, so they show this label rather than ItemData.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
