Option Explicit On
Option Strict On
Imports System.Windows.Forms

'Creates a progress control in a status bar panel
Public Class ProgressStatus
	Inherits System.Windows.Forms.StatusBar
	Private miProgressBar As Integer = -1
	Public mProgressBar As New ProgressBar
	''' <summary>
	''' Index of the status bar panel that holds the progress bar; -1 until set. Setting it makes
	''' that panel owner-drawn, so its DrawItem event is raised.
	''' </summary>
	Public Property prp_SetProgressBar() As Integer
		Get
			Return miProgressBar
		End Get
		Set(ByVal Value As Integer)
			miProgressBar = Value
			'Turn-on owner draw for this status bar panel
			Me.Panels.Item(miProgressBar).Style = StatusBarPanelStyle.OwnerDraw
		End Set
	End Property


	Public Sub New()
		MyBase.New()
		' The bar stays hidden until a caller shows it.
		Me.mProgressBar.Hide()
		Me.Controls.Add(Me.mProgressBar)
	End Sub
	'*****************************************************
	'Procedure:	Reposition
	'Purpose:

	'	Parameters:		object:	sbdevent:

	'	Returns:		Void
	'*****************************************************
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles MyBase.DrawItem
        ' Each owner-draw paint moves the bar onto the panel's bounds, so it follows panel
        ' resizing.
        mProgressBar.Location = New System.Drawing.Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        mProgressBar.Size = New System.Drawing.Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)

    End Sub

End Class
