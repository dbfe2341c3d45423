' A status bar hosting a hidden ProgressBar: setProgressBar makes the chosen panel owner-drawn, so
' DrawItem fires and Reposition fits the bar to that panel's bounds.
Imports System.Windows.Forms


Public Class ProgressStatus
    Inherits StatusBar

    Public progressBar As New ProgressBar()
    Private _progressBar As Integer = -1

    Public Sub New()
        progressBar.Hide()
        Me.Controls.Add(progressBar)
    End Sub

    Public Property setProgressBar() As Integer
        Get
            Return _progressBar
        End Get
        Set(ByVal Value As Integer)
            _progressBar = Value
            ' The value must be a valid panel index; the default -1 means no panel is chosen.
            Panels.Item(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set

    End Property

    Private Sub Reposition(ByVal sender As System.Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles Me.DrawItem
        progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
    End Sub
End Class
