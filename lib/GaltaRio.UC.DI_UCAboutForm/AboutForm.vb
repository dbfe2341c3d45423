''' <summary>
''' The exchange tools' About box: the tool's name, its version line (a link to the version page
''' named in da.xml, locations/version_site), the build stamp of the program file, and the
''' disclaimer and acknowledgement texts of the language file.
''' </summary>
Public Class AboutForm
    Inherits System.Windows.Forms.Form

    Private msProductVersion As String = ""
    Private msApplicationName As String = ""
    Private msApplicationPath As String = ""
    Private msApplicationVersion As String = ""
    Private msDAXmlFilePath As String = ""
    Private moXmlLanguageFile As Xml.XmlDocument

    Private lblAppName As New Label
    Private WithEvents lnkVersion As New LinkLabel
    Private lblBuild As New Label
    Private txtDisclaimer As New TextBox
    Private txtAcknowledgement As New TextBox
    Private WithEvents btnOk As New Button

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(460, 330)

        lblAppName.SetBounds(14, 12, 432, 24)
        lblAppName.Font = New Font("Arial", 12, FontStyle.Bold)
        lnkVersion.SetBounds(14, 40, 432, 18)
        lblBuild.SetBounds(14, 60, 432, 18)
        For Each oBox As TextBox In New TextBox() {txtDisclaimer, txtAcknowledgement}
            oBox.Multiline = True
            oBox.ReadOnly = True
            oBox.ScrollBars = ScrollBars.Vertical
        Next
        txtDisclaimer.SetBounds(14, 86, 432, 90)
        txtAcknowledgement.SetBounds(14, 184, 432, 100)
        btnOk.SetBounds(371, 294, 75, 23)
        btnOk.Text = "OK"
        Me.AcceptButton = btnOk
        Me.CancelButton = btnOk
        Me.Controls.AddRange(New Control() {lblAppName, lnkVersion, lblBuild, txtDisclaimer, txtAcknowledgement, btnOk})
    End Sub

    ''' <summary>
    ''' The build number shown in brackets after the version.
    ''' </summary>
    Public Shadows Property ProductVersion() As String
        Get
            Return msProductVersion
        End Get
        Set(ByVal Value As String)
            msProductVersion = Value
        End Set
    End Property

    Public Property ApplicaitonName() As String
        Get
            Return msApplicationName
        End Get
        Set(ByVal Value As String)
            msApplicationName = Value
        End Set
    End Property

    Public Property ApplicationPath() As String
        Get
            Return msApplicationPath
        End Get
        Set(ByVal Value As String)
            msApplicationPath = Value
        End Set
    End Property

    Public Property ApplicationVersion() As String
        Get
            Return msApplicationVersion
        End Get
        Set(ByVal Value As String)
            msApplicationVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' da.xml of the Data Admin; its locations/version_site is the page the version link opens.
    ''' </summary>
    Public Property DAXmlFilePath() As String
        Get
            Return msDAXmlFilePath
        End Get
        Set(ByVal Value As String)
            msDAXmlFilePath = Value
        End Set
    End Property

    ''' <summary>
    ''' The language file the texts are read from (entries found by their ID, text in "value").
    ''' </summary>
    Public Property XmlLanguageFile() As Xml.XmlDocument
        Get
            Return moXmlLanguageFile
        End Get
        Set(ByVal Value As Xml.XmlDocument)
            moXmlLanguageFile = Value
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.Text = msApplicationName
        lblAppName.Text = msApplicationName
        lnkVersion.Text = GetLngString("VERSION") & " - " & msApplicationVersion & " (" & msProductVersion & ")"
        ' The build stamp is the program file's last write time, e.g. "Name - 20260101 - 1530".
        Dim dtBuild As DateTime = IO.File.GetLastWriteTime(Application.ExecutablePath)
        lblBuild.Text = msApplicationName & " - " & dtBuild.ToString("yyyyMMdd") & " - " & dtBuild.ToString("HHmm")
        txtDisclaimer.Text = GetLngString("PROD_DISCLAIMER")
        txtAcknowledgement.Text = GetLngString("PROD_ACKNOWLEDGEMENT")
        Dim sOk As String = GetLngString("OK")
        If sOk.Length > 0 Then btnOk.Text = sOk
    End Sub

    Private Function GetLngString(ByVal sKey As String) As String
        If moXmlLanguageFile Is Nothing Then Return ""
        Dim oElement As Xml.XmlElement = moXmlLanguageFile.GetElementById(sKey)
        If oElement Is Nothing Then Return ""
        Return oElement.GetAttribute("value")
    End Function

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub lnkVersion_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkVersion.LinkClicked
        If Not IO.File.Exists(msDAXmlFilePath) Then Exit Sub
        Dim sWebSite As String = New DI5_INIFile.DI5_IniFileReader(msDAXmlFilePath).GetIniValue("locations", "version_site")
        If sWebSite.Length = 0 Then Exit Sub
        Try
            Process.Start(sWebSite)
        Catch ex As Exception
            ' no program opens the page on this machine
        End Try
    End Sub

End Class
