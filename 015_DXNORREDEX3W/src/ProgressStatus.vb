''' <summary>
''' Status bar that hosts one progress bar. Assigning setProgressBar makes that panel owner-drawn,
''' so its DrawItem events hand its bounds to Reposition, which moves and sizes the bar onto it. The
''' bar starts hidden and the caller must show it.
''' </summary>
Public Class ProgressStatus
    Inherits StatusBar
    Public progressBar As New ProgressBar
    Private _progressBar As Integer = -1

    Public Sub New()
        progressBar.Hide()
        Me.Controls.Add(progressBar)
    End Sub
    Public Property setProgressBar() As Integer
        Get
            setProgressBar = _progressBar
        End Get
        Set(ByVal Value As Integer)
            _progressBar = Value
            ' An index outside Panels throws here, after _progressBar has already been changed.
            Me.Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem
        ' Put the progress bar on the location of the status bar panel.
        progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
    End Sub
End Class
