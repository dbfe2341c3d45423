' Shows the application's about box. On load it fills the title, version, disclaimer and
' acknowledgement texts, and it shows the executable's last write time as a build stamp. The
' version link opens a location read from da.xml. The system-information button looks up the
' MSINFO32 path in two HKLM registry locations through getHKLMValue, then starts the tool, or
' reports which step failed.
Option Explicit On
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32

Public Class frmAbout

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Language texts are applied first, then the title label's text and font are set here.
		applyLanguageSettings()

		lblAppName.Text = "DX Convert WDI to DI50"
		lblAppName.Font = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold)

		Dim LastCompileDateTime As DateTime
		' The executable's last write time is used as the build time. It is formatted below as
		' MMDDYYYY - HHMM with zero padding, so a build at 9:05 shows as 0905.
		LastCompileDateTime = File.GetLastWriteTime(System.Windows.Forms.Application.ExecutablePath)
		lblAppCompileTimeDate.Text = "DX Convert WDI to DI50 - " & LastCompileDateTime.Month.ToString("00") & LastCompileDateTime.Day.ToString("00") & LastCompileDateTime.Year.ToString("0000") & " - " & LastCompileDateTime.Hour.ToString("00") & LastCompileDateTime.Minute.ToString("00")
	End Sub

	Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
		Me.Close()
	End Sub

	Private Sub btnSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
		ShowSysInfo()
	End Sub

    Private Sub lblAppVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAppVersion.LinkClicked
        Dim Link As String
        Dim LinkDestination As String
        ' Nothing happens when the settings file is missing. The version_site value under
        ' locations is passed as it is to Process.Start, which hands it to the shell, so a URL
        ' opens in the default handler.
        If File.Exists(gsDAAppPath & "/da.xml") Then
			Dim objINI As New DI5_INIFile.DI5_IniFileReader(gsDAAppPath & "/da.xml")
			Link = objINI.GetIniValue("locations", "version_site")
            objINI = Nothing
            LinkDestination = Link
            Dim psiProcessStartInfo As New System.Diagnostics.ProcessStartInfo(LinkDestination)
            psiProcessStartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
            Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(psiProcessStartInfo)
        End If
    End Sub
	''' <summary>
	''' Returns True only when sKeyVal ends up non-empty. If the key cannot be opened or read, the
	''' exception is only written to the console and sKeyVal keeps its incoming value, which is why
	''' ShowSysInfo passes in an empty string.
	''' </summary>
	Private Function getHKLMValue(ByVal sKeyName As String, ByVal sSubKeyRef As String, ByRef sKeyVal As String) As Boolean
		Dim regKey As Microsoft.Win32.RegistryKey
		Dim regBase As Microsoft.Win32.RegistryKey = Registry.LocalMachine

		Try
			regKey = regBase.OpenSubKey(sKeyName)
			' A missing value yields the default empty string, so the function returns False.
			sKeyVal = CStr(regKey.GetValue(sSubKeyRef, ""))
		Catch ex As Exception
			System.Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString)
		Finally
			' The key is closed whether or not the read threw.
			If regKey IsNot Nothing Then regKey.Close()
		End Try

		If sKeyVal.Length > 0 Then
			Return True
		Else
			Return False
		End If

	End Function

	Public Sub ShowSysInfo()
		Dim SysInfoPath As String = ""
		Dim msinfoMsg As String
		Try
			' The first location holds the full executable path. The second holds only a folder,
			' so the executable name is appended to it.
			If getHKLMValue("SOFTWARE\Microsoft\Shared Tools\MSINFO", "PATH", SysInfoPath) Then
				msinfoMsg = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools\MSINFO\PATH"
			ElseIf getHKLMValue("SOFTWARE\Microsoft\Shared Tools Location", "MSINFO", SysInfoPath) Then
				SysInfoPath = SysInfoPath & "\MSINFO32.EXE"
				msinfoMsg = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools Location\MSINFO"
			Else
				msinfoMsg = "MSInfo Registry Entries not found"
			End If
			' If a path was found but the file does not exist, the message is replaced. If no path
			' was found, the registry message set above is kept.
			If SysInfoPath.Length > 0 Then
				If File.Exists(SysInfoPath) Then
					' Starts the tool without waiting and returns at once, so no message box is
					' shown.
					Shell(SysInfoPath, AppWinStyle.NormalFocus, False, -1)
					Exit Sub
				End If
				msinfoMsg = "MSInfo path not found"
			End If
			MessageBox.Show("System Information is unavailable at this time (" & msinfoMsg & ").", "AboutBox", MessageBoxButtons.OK)
		Catch ex As Exception
			System.Console.WriteLine("ShowSysInfo  - Error: " & ex.Message.ToString)
			MessageBox.Show("System Information is unavailable at this time (error reading registry).", "AboutBox", MessageBoxButtons.OK)
		End Try
	End Sub


	Private Sub applyLanguageSettings()
		Dim ToolTip1 As New ToolTip

		Me.Text = "DX Convert WDI to DI50"

		' ProductVersion from the assembly is appended in brackets after the fixed 5.0 label.
		lblAppVersion.Text = "Version - 5.0 (" & Application.ProductVersion & ") "
		txtDisclaimer.Text = "This product is provided with no representations about the software  content  and its suitability for any purpose. It is provided 'as is' without express or implied  warranty. This product is provided with no responsibility for impacts resulting from the  use of the software, the application of methods described in the included manuals, or for any  problems encountered while using the software. Any data made available with the software  are the responsibility of the data sources. The designations employed and the presentation  of the material and maps in this software and document do not imply the expression of any  opinion whatsoever concerning the legal status of any country territory, city or area or of  its authorities, or concerning the delimitation of any frontiers or boundaries."
		txtAcknowledgenment.Text = "This database software has been developed with the cooperation of  the UN system.  The product has been adapted from EVVITIX ChildInfo technology. a1 =  EVVITIX/HQ02-0222/ ANNA BERG, a5 = EVVITIX/HQ03-0508/ PETER LANG, a6 =  EVVITIX/HQ02-0208/ ANNA BERG, b1 = EVVITIX/HQ00-0682/ MARIA SOLE, b2 =  EVVITIX/HQ03-0441/ PETER LANG, b3 =  EVVITIX/HQ00-0400/ JONAS WEBER, b5 =  EVVITIX/HQ02-0207/ ANNA BERG, c5 = EVVITIX/HQ00-0625/ PAUL DURAND, d4 =  EVVITIX/HQ02-0221/ ANNA BERG, e1 = EVVITIX/HQ04-0916/ PETER LANG"

		' The tooltip texts are fixed strings. The ToolTip variable is cleared below, but the tips
		' stay set on the buttons.
		ToolTip1.SetToolTip(btnOk, "OK")
		ToolTip1.SetToolTip(btnSysInfo, "SYSTEMINFO")

		ToolTip1 = Nothing
	End Sub
End Class
