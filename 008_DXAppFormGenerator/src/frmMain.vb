Imports GaltaRio.UC.DI_UCAboutForm
''' <summary>
''' MDI container for the tool's screens.
''' </summary>
Public Class frmMain

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		SetRtl()
		' Mirroring is applied after SetRtl.
		Me.Mirrored = RTL
	End Sub

	Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = "DX App Form Generator"
		' The designer menu texts are replaced here by strings from the language file.
		ApplyLanguageSettings()
		' The first entry of oFormsArray is shown when the main window opens.
		oFormsArray(0).Show()
		Me.WindowState = FormWindowState.Maximized

	End Sub

	Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
		' Closing is cancelled when clearObjects(True) returns False. The closing that its
		' Application.Exit raises comes after the exit is decided, and asks nothing.
		If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso clearObjects(True) = False Then
			e.Cancel = True
		End If
    End Sub

	Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim oAbout As New AboutForm
        oAbout.ProductVersion = Application.ProductVersion
        oAbout.ApplicaitonName = "Dx App Form Generator"
        oAbout.ApplicationPath = gsAppPath
        oAbout.ApplicationVersion = "5.0"
        oAbout.DAXmlFilePath = gsAppCmdPath & "/da.xml"
        oAbout.XmlLanguageFile = GetLanguageFile()
        oAbout.ShowDialog()

    End Sub

	Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
		' The result of clearObjects is ignored here.
		clearObjects(False)
	End Sub

	Private Sub ApplyLanguageSettings()
		Dim oXmlDoc As System.Xml.XmlDocument = GetLanguageFile()
		MenuItem1.Text = GetLngString(oXmlDoc, "FILE") '"&File"
		MenuItem2.Text = GetLngString(oXmlDoc, "EXIT") '"&Exit"
		MenuItem3.Text = GetLngString(oXmlDoc, "HELP") '"&Help"
		MenuItem4.Text = GetLngString(oXmlDoc, "ABOUT") '"&About"
		oXmlDoc = Nothing
    End Sub

	Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click

	End Sub
End Class
