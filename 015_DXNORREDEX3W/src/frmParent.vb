' Runs the application's main window. On load it sets the title, builds a three-panel status bar
' on the shared goStatusBar, shows oFormsArray(0) and maximizes. A one-second timer then keeps the
' date and time panels current. The Exit menu calls ClearObjects(True), and disposing the form
' calls ClearObjects(False).
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Class frmParent
	Inherits System.Windows.Forms.Form

	Private Sub frmParent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = "DX NORREDEX 3W"
		InitializeStatusBar()

		' oFormsArray(0) must already be filled before this form loads.
		oFormsArray(0).Show()
		Me.WindowState = FormWindowState.Maximized

	End Sub

	Private Sub frmParent_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

		ClearObjects(False)

	End Sub

	Private Sub InitializeStatusBar()
		Dim PanelName As Windows.Forms.StatusBarPanel
		Dim PanelDate As Windows.Forms.StatusBarPanel
		Dim PanelTime As Windows.Forms.StatusBarPanel

		PanelName = New Windows.Forms.StatusBarPanel
		' Spring lets the name panel take whatever width the two fixed 80-pixel panels leave.
		PanelName.AutoSize = StatusBarPanelAutoSize.Spring

		PanelDate = New Windows.Forms.StatusBarPanel
		PanelDate.Text = Format(DateTime.Now, "yyyy.MM.dd")
		PanelDate.Alignment = HorizontalAlignment.Center
		PanelDate.Width = 80

		PanelTime = New Windows.Forms.StatusBarPanel
		PanelTime.Text = DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
		PanelTime.Alignment = HorizontalAlignment.Center
		PanelTime.Width = 80

		tmrStatusBar.Interval = 1000
		tmrStatusBar.Start()

		With goStatusBar
			.Panels.Clear()
			.Panels.Add(PanelName)
			.Panels.Add(PanelDate)
			.Panels.Add(PanelTime)
			.ShowPanels = True
			.setProgressBar = 0
			.progressBar.Visible = False
		End With

		Me.Controls.Add(goStatusBar)
	End Sub

	Private Sub tmrStatusBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick
		' Panel indexes 1 and 2 depend on the order the panels were added in InitializeStatusBar.
		goStatusBar.Panels(1).Text = Format(DateTime.Now, "yyyy.MM.dd")
		goStatusBar.Panels(2).Text = DateTime.Now.Hour.ToString & ":"
		' Single-digit minutes get a leading zero, so 9 hours 5 minutes shows as 9:05, while the
		' hour stays unpadded.
		goStatusBar.Panels(2).Text = goStatusBar.Panels(2).Text & IIf(DateTime.Now.Minute.ToString.Length = 1, "0" & DateTime.Now.Minute.ToString, DateTime.Now.Minute.ToString).ToString
	End Sub

	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		ClearObjects(True)
	End Sub

	Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
		Dim oAbout As New frmAbout

		oAbout.ShowDialog()
		' ShowDialog does not dispose the form when it closes, so it is disposed here.
		oAbout.Dispose()
	End Sub
End Class
