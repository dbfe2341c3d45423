''' <summary>
''' Pairs a wizard form with its caption; both required at construction.
''' </summary>
Friend Class WizFormInfo
    Friend Property Form As WizForm
    Friend Property Caption As String

    Private Sub New()
    End Sub
    Public Sub New(ByVal caption As String, ByVal form As WizForm)
        Me.Caption = caption
        Me.Form = form
    End Sub
End Class
