' Acts as the main window of the application. On load it builds the shared status bar with
' product, date and time panels, shows the first form in AppGeneral.goFormsArray, maximizes itself
' and applies the language strings. A one-second timer then refreshes the date and time panels by
' their index. Both window closing and the Exit menu go through AppGeneral.ClearObjects(True).
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Xml
Imports System.Data.OleDb

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AppGeneral.SetRtl()
        Mirrored = AppGeneral.RTL
    End Sub

    Private Sub frm_Main_Load(ByVal p_eventSender As System.Object, ByVal p_eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "DX App SPSS"
        InitializeStatusBar()
        ' The status bar is set up before the first child form is shown.
        AppGeneral.goFormsArray(0).Show()
        Me.WindowState = FormWindowState.Maximized
        ApplyLanguageSettings()
    End Sub

    Private Sub frm_Main_Closing(ByVal p_eventSender As Object, ByVal p_eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A False result keeps the main window open. The closing that its Application.Exit raises
        ' comes after the exit is decided, and asks nothing.
        If p_eventArgs.CloseReason <> CloseReason.ApplicationExitCall AndAlso AppGeneral.ClearObjects(True) = False Then
            p_eventArgs.Cancel = True
        End If
    End Sub

#Region "Menu Events"

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim aboutFrm As New GaltaRio.UC.DI_UCAboutForm.AboutForm()
        aboutFrm.ProductVersion = Application.ProductVersion
        aboutFrm.ApplicaitonName = "DX App SPSS"
        aboutFrm.ApplicationPath = AppGeneral.gsAppPath
        aboutFrm.ApplicationVersion = "5.0"
        aboutFrm.DAXmlFilePath = AppGeneral.gsDAAppPath & "/da.xml"
        aboutFrm.XmlLanguageFile = AppGeneral.GetLanguageFile
        aboutFrm.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' The result is ignored here, so any closing comes from ClearObjects itself.
        AppGeneral.ClearObjects(True)
    End Sub
#End Region

#Region "StatusBar"
    Private Sub InitializeStatusBar()
        Dim pnlProduct As New StatusBarPanel
        Dim pnlDate As New StatusBarPanel
        Dim pnlTime As New StatusBarPanel
        pnlProduct.AutoSize = StatusBarPanelAutoSize.Spring

        ' The first date and time are written here, and then again on each timer tick.
        pnlDate.Text = Format(Date.Now, "yyyy.MM.dd")
        pnlDate.Alignment = HorizontalAlignment.Center
        pnlDate.Width = 80

        pnlTime.Text = Date.Now.Hour.ToString() & ":" & Date.Now.Minute.ToString()
        pnlTime.Alignment = HorizontalAlignment.Center
        pnlTime.Width = 80

        ' The interval is in milliseconds, so the panels refresh once a second.
        tmrStatusBar.Interval = 1000
        tmrStatusBar.Start()
        With AppGeneral.goStatusBar
            'shows the progress ,status and command(DatePanels)
            .Panels.Clear()
            ' The order of the panels matters: the tick handler writes the date to index 1 and the
            ' time to index 2.
            .Panels.Add(pnlProduct)
            .Panels.Add(pnlDate)
            .Panels.Add(pnlTime)
            .ShowPanels = True
            .setProgressBar = 0
            .progressBar.Visible = False
        End With
        ' The shared status bar is hosted on this form only after it has been configured.
        Me.Controls.Add(AppGeneral.goStatusBar)
    End Sub

    Private Sub tmrStatusBar_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrStatusBar.Tick
        AppGeneral.goStatusBar.Panels.Item(1).Text = Format(Date.Now, "yyyy.MM.dd")
        AppGeneral.goStatusBar.Panels.Item(2).Text = Date.Now.Hour.ToString() & ":"
        ' The minute is padded but the hour is not. For example, 9 hours and 5 minutes gives "9:"
        ' plus "05", which is "9:05". IIf returns an Object, so ToString is needed under Option
        ' Strict.
        AppGeneral.goStatusBar.Panels.Item(2).Text &= IIf(Date.Now.Minute.ToString.Length = 1, _
                                             "0" & Date.Now.Minute.ToString(), _
                                             Date.Now.Minute.ToString).ToString()

    End Sub
#End Region

#Region "Language Specific"
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As Xml.XmlDocument

        xmlDoc = AppGeneral.GetLanguageFile

        mnuItem1.Text = AppGeneral.GetLngStringValue(xmlDoc, "FILE")
        mnuExit.Text = AppGeneral.GetLngStringValue(xmlDoc, "EXIT")
        mnuItem3.Text = AppGeneral.GetLngStringValue(xmlDoc, "HELP")
        mnuAbout.Text = AppGeneral.GetLngStringValue(xmlDoc, "ABOUT")

    End Sub
#End Region

End Class
