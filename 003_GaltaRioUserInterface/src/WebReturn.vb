''' <summary>
''' The answer of a web call made through WebInstance (DE_Module.moWebReturn). Nothing in the
''' part reads it yet.
''' </summary>
Public Class WebReturn
End Class
