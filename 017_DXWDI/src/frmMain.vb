Imports System.Xml

''' <summary>
''' The MDI window that hosts the five wizard steps LoadForms creates, the shared status bar with
''' its progress bar, and the Help menu that opens the About box.
''' </summary>
Public Class frmMain

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = APP_NAME
        InitializeStatusBar()
        ApplyUserPreferences()
        ' The first wizard step is the first screen.
        FindAndDisplayThisAppForm(gsarrFormsName(0, 0))
    End Sub

    Private Sub InitializeStatusBar()
        Dim sbpProgress As New StatusBarPanel
        sbpProgress.AutoSize = StatusBarPanelAutoSize.Spring
        With goStatusBar
            .Panels.Clear()
            .Panels.Add(sbpProgress)
            .ShowPanels = True
            ' The progress bar is drawn over panel 0 while a step shows it.
            .prp_SetProgressBar = 0
            .mProgressBar.Visible = False
        End With
        Me.Controls.Add(goStatusBar)
    End Sub

    Public Sub ApplyUserPreferences()
        Dim oxmlLocal As XmlDocument = GetLanguageFile()
        mnuHelp.Text = GetLngStringValue(oxmlLocal, "HELP")
        mnuAbout.Text = GetLngStringValue(oxmlLocal, "ABOUT")
        oxmlLocal = Nothing
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim oAbout As New frmAbout
        oAbout.ShowDialog()
        oAbout.Dispose()
        oAbout = Nothing
    End Sub

End Class
