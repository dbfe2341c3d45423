''' <summary>
''' Editor of an assistant text (the Assistant and Topic_Intro columns of the language tables):
''' prp_SetValue shows a text, prp_GetValue gives it back as edited, as rich text when it came
''' as rich text and as plain text otherwise.
''' </summary>
Public Class DI5_Assistant
    Inherits UserControl

    Private ReadOnly moText As New RichTextBox
    Private mbRtf As Boolean

    Public Sub New()
        moText.Dock = DockStyle.Fill
        Controls.Add(moText)
    End Sub

    Public WriteOnly Property prp_SetValue() As String
        Set(ByVal value As String)
            mbRtf = value IsNot Nothing AndAlso value.StartsWith("{\rtf")
            If mbRtf Then
                moText.Rtf = value
            Else
                moText.Text = value
            End If
        End Set
    End Property

    Public ReadOnly Property prp_GetValue() As String
        Get
            If moText.TextLength = 0 Then Return ""
            If mbRtf Then Return moText.Rtf
            Return moText.Text
        End Get
    End Property
End Class
