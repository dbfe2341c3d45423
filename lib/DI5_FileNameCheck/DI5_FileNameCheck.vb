''' <summary>
''' Checks the name of a language file (without ".xml"): a language name, a space and the language
''' code in brackets, such as "DI_English [en]", with no character a file name may not hold.
''' </summary>
Public Class DI5_FileNameCheck
    Implements IDisposable

    Public FileName As String = ""

    Public ReadOnly Property IsFileNameValid() As Boolean
        Get
            If FileName Is Nothing OrElse FileName.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Return False
            Return Text.RegularExpressions.Regex.IsMatch(FileName, "^\S.* \[[A-Za-z]+(-[A-Za-z]+)?\](\.[Xx][Mm][Ll])?$")
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        FileName = Nothing
    End Sub
End Class
