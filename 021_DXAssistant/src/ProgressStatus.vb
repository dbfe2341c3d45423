Public Class ProgressStatus
    Inherits StatusBar
    Public mProgressBar As New ProgressBar
    Private miProgressBar As Integer = -1
    'miProgressBar holds the index to the status bar panel in which the ProgressBar will appear
    'Initialise to invalid index

    Public Sub New()
        ' The bar stays hidden until a caller shows it. DrawItem only positions it.
        mProgressBar.Hide()

        'Add the progress bar control to the status bar's control collection
        Controls.Add(mProgressBar)
    End Sub

    ''' <summary>
    ''' DrawItem fires only for owner-drawn panels, so each redraw fits the bar to the panel chosen
    ''' through prp_SetProgressBar.
    ''' </summary>
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles MyBase.DrawItem
        mProgressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        mProgressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
    End Sub

    ' Public property to give access to the index of the status bar panel 
    ' into which the progress bar will be placed.
    Public Property prp_SetProgressBar() As Integer
        Get
            Return miProgressBar
        End Get
        Set(ByVal Value As Integer)
            ' Value must be an existing panel index, or Panels() throws.
            miProgressBar = Value

            'make the specified pane the owner-drawn pane
            Panels(miProgressBar).Style = StatusBarPanelStyle.OwnerDraw

            'the pane width will remain as set at design time
        End Set
    End Property
End Class
