'This class holds the data for an item in a list
Public Class ValueDescriptionPair
	Public mText As String
	Public mItemData As Object
	''' <summary>
	''' List controls show the ToString text, so mText is displayed and mItemData carries the value
	''' behind the item.
	''' </summary>
	Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)

		mText = NewText
		mItemData = NewItemData

	End Sub
	'*****************************************************
	'Procedure:	ToString
	'Purpose:   Returns the text representation of the ValueDescriptionPair

	'	Parameters:		None:

	'	Returns:		String
	'*****************************************************
	Public Overrides Function ToString() As String
		Return mText
	End Function
End Class
