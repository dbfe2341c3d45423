' Status bar that overlays a ProgressBar on one chosen panel. The property marks that panel
' owner-drawn, and each DrawItem for it moves the bar onto the panel's bounds.
Imports System.Windows.Forms

Public Class ProgressStatus
    Inherits StatusBar
    ''' <summary>
    ''' Starts hidden; callers show it and set its value directly.
    ''' </summary>
    Public mProgressBar As New ProgressBar
    ''' <summary>
    ''' -1 means no panel is chosen, so DrawItem does nothing.
    ''' </summary>
    Private miProgressBar As Integer = -1
    '
    Public Sub New()
        '
        MyBase.New()
        '
        mProgressBar.Hide()
        Me.Controls.Add(mProgressBar)
    End Sub
    '
    Public Property prp_SetProgressBar() As Integer
        Get
            prp_SetProgressBar = miProgressBar
        End Get
        Set(ByVal Value As Integer)
            ' Returns the previously chosen panel to plain text, guarding against an index no
            ' longer in range. The new Value is not checked, and an index outside Panels throws.
            If miProgressBar >= 0 AndAlso miProgressBar < Me.Panels.Count Then
                Me.Panels(miProgressBar).Style = StatusBarPanelStyle.Text
            End If
            miProgressBar = Value
            Me.Panels(miProgressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property
    '
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles Me.DrawItem
        '
        If miProgressBar < 0 OrElse Me.Panels.IndexOf(sbdevent.Panel) <> miProgressBar Then Exit Sub
        ' Raised only for owner-drawn panels; the bar is resized to cover the panel exactly each
        ' time it redraws.
        mProgressBar.Location = New System.Drawing.Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        mProgressBar.Size = New System.Drawing.Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
    End Sub
    '
End Class
