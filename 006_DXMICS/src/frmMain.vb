' Sets up the application's main window. The constructor applies right-to-left mirroring before
' the designer builds the controls. Load sets the caption, builds a status bar, shows the
' information screen from the shared forms array, maximizes the window and applies menu captions
' from the language file. The status bar has a spring message panel plus date and time panels,
' which a one-second timer refreshes. Closing the form and the Exit menu both call
' AppGeneral.ClearObjects(False), and About shows a modal dialog.
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Windows.Forms

Public Class frmMain
    Public Sub New()
        MyBase.New()
        ' SetRtl runs first so that AppGeneral.RTL is read after it, and Mirrored is set before
        ' InitializeComponent creates the controls.
        AppGeneral.SetRtl()
        Me.Mirrored = AppGeneral.RTL

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "DX App CSPRO"    ' Sets caption on the main form
        InitializeStatusBar()
        AppGeneral.oFormsArray(enumScreen.scrInformation).Show()
        Me.WindowState = FormWindowState.Maximized
        ApplyLanguageSettings()
    End Sub

    Private Sub frm_Main_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        AppGeneral.ClearObjects(False)
    End Sub

    Private Sub InitializeStatusBar()
        Dim sbpUserMessage, sbpCurrentDate, sbpCurrentTime As StatusBarPanel

        sbpUserMessage = New StatusBarPanel
        sbpUserMessage.AutoSize = StatusBarPanelAutoSize.Spring

        sbpCurrentDate = New StatusBarPanel
        sbpCurrentDate.Text = Format(Date.Now, "yyyy.MM.dd")
        sbpCurrentDate.Alignment = HorizontalAlignment.Center
        sbpCurrentDate.Width = 80

        sbpCurrentTime = New StatusBarPanel
        sbpCurrentTime.Text = Date.Now.Hour.ToString + ":" + Date.Now.Minute.ToString

        sbpCurrentTime.Alignment = HorizontalAlignment.Center
        sbpCurrentTime.Width = 80

        tmrStatusBar.Interval = 1000
        tmrStatusBar.Start()

        ' Clearing first keeps the order of the added panels fixed, so the timer's indexes 1 and 2
        ' point at the date and time panels of the shared status bar.
        With AppGeneral.goStatusBar
            '- Removes existing panels; clear all items that are on
            '  the status bar
            .Panels.Clear()
            .Panels.Add(sbpUserMessage)
            .Panels.Add(sbpCurrentDate)
            .Panels.Add(sbpCurrentTime)
            .ShowPanels = True

            '- Assigning it to zero hides the progressbar on the status bar
            .setProgressBar = 0
            .progressBar.Visible = False
        End With
        Me.Controls.Add(AppGeneral.goStatusBar)
    End Sub

    Private Sub tmrStatusBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick
        AppGeneral.goStatusBar.Panels(1).Text = Format(Date.Now, "yyyy.MM.dd")
        AppGeneral.goStatusBar.Panels(2).Text = Date.Now.Hour.ToString + ":"
        ' A one-digit minute gets a leading zero, so 9:05 shows as "9:05"; the hour is not padded,
        ' and IIf returns Object, hence ToString.
        AppGeneral.goStatusBar.Panels(2).Text = AppGeneral.goStatusBar.Panels(2).Text + IIf(Date.Now.Minute.ToString.Length = 1, "0" + Date.Now.Minute.ToString, Date.Now.Minute.ToString).ToString
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim oAboutForm As New GaltaRio.UC.DI_UCAboutForm.AboutForm
        oAboutForm.ProductVersion = Application.ProductVersion
        oAboutForm.ApplicaitonName = "DX App CSPRO"
        oAboutForm.ApplicationPath = AppGeneral.gsAppPath
        oAboutForm.ApplicationVersion = "5.0"
        oAboutForm.DAXmlFilePath = AppGeneral.gsDAAppPath & "/da.xml"
        oAboutForm.XmlLanguageFile = AppGeneral.GetLanguageFile
        oAboutForm.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        AppGeneral.ClearObjects(False)
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oLanguageXml As XmlDocument = AppGeneral.GetLanguageFile
        mnuFile.Text = AppGeneral.GetLngStringValue(oLanguageXml, "FILE")
        mnuExit.Text = AppGeneral.GetLngStringValue(oLanguageXml, "EXIT")
        mnuHelp.Text = AppGeneral.GetLngStringValue(oLanguageXml, "HELP")
        mnuAbout.Text = AppGeneral.GetLngStringValue(oLanguageXml, "ABOUT")
    End Sub
End Class
