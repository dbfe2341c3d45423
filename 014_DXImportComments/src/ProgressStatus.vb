Imports System
#Region " Class ProgressStatus "
''' <summary>
''' A StatusBar that hosts one ProgressBar as a child and fits it over whichever panel is made
''' owner-drawn through setProgressBar.
''' </summary>
Public Class ProgressStatus
	Inherits System.Windows.Forms.StatusBar
	' ********************************************************************************
	'  Objective: - Special class derived from the StatusBar class that enables to 
	'               add a progress bar to a specific panel in the statusbar. 
	'             - Used to display multiple panels & progress bar in the status bar.
	'
	' ********************************************************************************

	'******************************************************************************
	'* Class Vars
	'******************************************************************************
	Public progressBar As New ProgressBar
	''' <summary>
	''' -1 means no panel has been chosen. Until one is, the bar is never positioned.
	''' </summary>
	Private _progressBar As Integer = -1

	'******************************************************************************
	'* Properties
	'******************************************************************************
	'
	' To set the number of status bar panel that will get the progress bar.
	'
	Public Property setProgressBar() As Integer
		Get
			Return _progressBar
		End Get
		Set(ByVal Value As Integer)
			_progressBar = Value
			' The panel must already exist, or the Panels indexer throws. A panel chosen earlier
			' keeps its OwnerDraw style.
			Me.Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
		End Set
	End Property


	'******************************************************************************
	'* Methods
	'******************************************************************************
	'
	' Constructor.
	'
	Public Sub New()
		MyBase.New()

		' Stays hidden until a caller shows it.
		Me.progressBar.Hide()
		'
		' Add the ProgressBar to the StatusBar.
		'
		Me.Controls.Add(Me.progressBar)
	End Sub

	'
	' Handle the DrawItem Event.
	'
	Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem
		If Me.Panels.IndexOf(sbdevent.Panel) <> _progressBar Then Return
		'
		' Set ProgressBar to occupy the entire StatusBarPanel.
		'
		Me.progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
		Me.progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
	End Sub
End Class
#End Region
