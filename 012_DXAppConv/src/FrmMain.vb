' Main window of the application: construction applies right-to-left layout, and loading sets the
' title, builds a date and time status bar, shows the first form in goFormsArray and applies menu
' captions from the language file. A one-second timer keeps the clock current by reading status
' bar panels by position, so the panel order set in InitializeStatusBar must match the tick
' handler. The Exit menu and form closing both clean up through ClearObjects(False).
#Region "Imports"
Imports GaltaRio.UC.DI_UCAboutForm
#End Region

Public Class FrmMain
    Inherits RTLForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetRtl()
        ' Mirroring follows the application-wide RTL flag and is set after InitializeComponent, so
        ' the designer-created controls already exist.
        Mirrored = AppGeneral.RTL
    End Sub

#Region "Events"
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim mAbout As AboutForm

        mAbout = New AboutForm

        'set properties
        mAbout.ProductVersion = Application.ProductVersion
        mAbout.ApplicaitonName = AppGeneral.gsAppName
        mAbout.ApplicationPath = AppGeneral.gsAppPath
        mAbout.ApplicationVersion = "5.0"
        mAbout.DAXmlFilePath = AppGeneral.gsDAAppPath & "/da.xml"
        mAbout.XmlLanguageFile = AppGeneral.GetLanguageFile()

        mAbout.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' explicitly.
        mAbout.Dispose()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ClearObjects(False)
    End Sub

    Private Sub frm_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = gsAppName
        InitializeStatusBar()
        ' Shows the first entry of the shared goFormsArray, which must already hold a form when
        ' this window loads.
        goFormsArray(0).Show()
        Me.WindowState = FormWindowState.Maximized
        ApplyLanguageSettings()
    End Sub

    Private Sub frm_Main_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ClearObjects(False)
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Initailize the statusbar and add it to the form
    ''' </summary>
    Private Sub InitializeStatusBar()

        Dim pnlmsg As New StatusBarPanel
        Dim pnlDate As New StatusBarPanel
        Dim pnlTime As New StatusBarPanel

        pnlmsg.AutoSize = StatusBarPanelAutoSize.Spring

        pnlDate.Text = Format(Date.Now, "yyyy.MM.dd")
        pnlDate.Alignment = HorizontalAlignment.Center
        pnlDate.Width = 80

        pnlTime.Text = Date.Now.Hour.ToString & ":" & Date.Now.Minute.ToString()
        pnlTime.Alignment = HorizontalAlignment.Center
        pnlTime.Width = 80

        Me.tmrStatusBar.Interval = 1000
        Me.tmrStatusBar.Start()

        ' Panels are added as message (0), date (1) and time (2); tmrStatusBar_Tick writes to
        ' indexes 1 and 2, so reordering these adds breaks the clock.
        With goStatusBar
            .Panels.Clear()
            .Panels.Add(pnlmsg)  '0
            .Panels.Add(pnlDate) '1
            .Panels.Add(pnlTime) '2
            .ShowPanels = True
            .setProgressBar = 0
            .progressBar.Visible = False
        End With
        Me.Controls.Add(goStatusBar)
    End Sub

    ''' <summary>
    ''' Event to update the statusbar time and date every second 
    ''' </summary>
    Private Sub tmrStatusBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick
        goStatusBar.Panels(1).Text = Format(Date.Now, "yyyy.MM.dd")
        goStatusBar.Panels(2).Text = Date.Now.Hour.ToString & ":"
        ' Pads a single-digit minute with a leading zero, so 9 hours 5 minutes shows as 9:05
        ' rather than 9:5; the hour is not padded.
        goStatusBar.Panels(2).Text &= IIf(Date.Now.Minute.ToString().Length = 1, "0" & Date.Now.Minute.ToString, Date.Now.Minute.ToString).ToString()
    End Sub

    'This procedure apply the language settings to all the controls.
    Private Sub ApplyLanguageSettings()
        Dim lngDoc As Xml.XmlDocument = AppGeneral.GetLanguageFile()
        mnu1.Text = AppGeneral.GetLngStringValue(lngDoc, "FILE")
        mnuExit.Text = AppGeneral.GetLngStringValue(lngDoc, "EXIT")
        mnu3.Text = AppGeneral.GetLngStringValue(lngDoc, "HELP")
        mnuAbout.Text = AppGeneral.GetLngStringValue(lngDoc, "ABOUT")
    End Sub
#End Region

End Class
