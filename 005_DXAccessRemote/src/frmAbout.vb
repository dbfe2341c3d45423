' Shows the application's About dialog with its name, version, build stamp, disclaimer and
' acknowledgement text, plus buttons to close it or launch the Windows System Information tool. On
' load, ApplyLanguageSettings fills the static text and tooltips before the name label and build
' stamp are set. ShowSysInfo finds msinfo32 through two registry locations read by GetHKLMValue,
' and tells the user when neither gives an existing file. Clicking the version link reads a site
' address from a da.xml file in the application folder and starts it as a process.
Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Imports DI5_INIFile
Imports System.IO

Public Class frmAbout

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
		
	End Sub
	
	Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtLastWrite As DateTime
        'Get localized strings for the form controls
        Call ApplyLanguageSettings() 'This loads the localized form caption
        Me.lblAppName.Text = gsAppName
        Me.lblAppName.Font = New Font("Arial", 12, FontStyle.Bold)
        ' The build stamp is the executable's last write time on disk, not a value embedded at
        ' build. It is formatted as MMddyyyy - HHmm with zero padding and a 24-hour clock, so a
        ' time of 9:05 shows as 0905.
        dtLastWrite = File.GetLastWriteTime(Application.ExecutablePath)
        Me.lblAppCompileTimeDate.Text = gsAppName & " - " & dtLastWrite.Month.ToString("00") & dtLastWrite.Day.ToString("00") & _
                                        dtLastWrite.Year.ToString("0000") & " - " & dtLastWrite.Hour.ToString("00") & dtLastWrite.Minute.ToString("00")
	End Sub
	
	Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
		Me.Close()
	End Sub
	
	Private Sub butSysInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSysInfo.Click
		Me.ShowSysInfo()
	End Sub

	''' <summary>
	''' Reads a string value under HKEY_LOCAL_MACHINE into KeyVal and returns True only when the
	''' result is non-empty. A missing value yields an empty string. A missing key makes OpenSubKey
	''' return Nothing; the resulting exception is caught and logged to the console, and the
	''' function returns False.
	''' </summary>
	Private Function GetHKLMValue(ByVal KeyName As String, ByVal SubKeyRef As String, ByRef KeyVal As String) As Boolean

		Dim LocKey As RegistryKey = Registry.LocalMachine
		Try
			Using tmpKey As RegistryKey = LocKey.OpenSubKey(KeyName)
				KeyVal = tmpKey.GetValue(SubKeyRef, String.Empty).ToString
			End Using
		Catch ex As Exception
			Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString)
		End Try
		
		If KeyVal IsNot Nothing AndAlso KeyVal.Length > 0 Then GetHKLMValue = True
		
	End Function
	
	'Expose this function so outsiders can call on demand.
	Public Sub ShowSysInfo()

        Dim sysInfoPath As String
        Dim errText As String
        ' The first lookup expects the PATH value to hold the full path of the executable itself.
        Const KeyName As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
        Const SubKeyRef As String = "PATH"

        Dim windowSt As Short

        Try
            If Not GetHKLMValue(KeyName, SubKeyRef, sysInfoPath) Then
                ' This fallback value holds only a folder, so the executable name is appended to
                ' it below.
                If Not GetHKLMValue("SOFTWARE\Microsoft\Shared Tools Location", "MSINFO", sysInfoPath) Then
                    errText = "MSInfo Registry Entries not found"
                Else
                    sysInfoPath = sysInfoPath & "\MSINFO32.EXE"
                    errText = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools Location\MSINFO"
                End If
            Else
                errText = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools\MSINFO\PATH"
            End If

            ' A path that was found but no longer exists on disk is reported separately from
            ' registry entries that were not found at all.
            If sysInfoPath IsNot Nothing AndAlso sysInfoPath.Length > 0 Then
                If File.Exists(sysInfoPath) Then
                    ' Style 1 is AppWinStyle.NormalFocus, so the tool opens in a normal window
                    ' that has focus.
                    windowSt = 1 ' Vbnormal Const

                    Shell(sysInfoPath, windowSt)

                Else
                    errText = "MSInfo path not found"

                    MessageBox.Show("System Information is unavailable at this time (" & errText & ").", "AboutBox", MessageBoxButtons.OK)
                End If
            Else
                MessageBox.Show("System Information is unavailable at this time (" & errText & ").", "AboutBox", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            Console.WriteLine("ShowSysInfo  - Error: " & ex.Message.ToString)
            MessageBox.Show("System Information is unavailable at this time (error reading registry).", "AboutBox", MessageBoxButtons.OK)
        End Try

	End Sub
	
	Private Sub ApplyLanguageSettings()
		
		'Language Localization
		'Set form caption to localized text.
		
		With Me
		    .Text = gsAppName
            ' The major version is fixed text, followed by the assembly's ProductVersion in
            ' parentheses.
            .lblAppVersion.Text = "Version - " & "5.0" & " (" & Application.ProductVersion & ")" & " "
            Me.txtDisclaimer.Text = "This product is provided with no representations about the software or content and its suitability for any purpose. It is provided 'as is' without express or implied warranty. This product is provided with no responsibility for impacts resulting from the use of the software, the application of methods described in the included manuals, or for any problems encountered while using the software. Any data made available with the software are the responsibility of the data sources. The designations employed and the presentation of the material and maps in this software and document do not imply the expression of any opinion whatsoever concerning the legal status of any country territory, city or area or of its authorities, or concerning the delimitation of any frontiers or boundaries."
            Me.txtAcknowledgenment.Text = "This database software has been developed with the cooperation of the UN system.  The product has been adapted from EVVITIX ChildInfo technology. a1 = EVVITIX/HQ02-0222/ JANE DOE, a5 = EVVITIX/HQ03-0508/ JOHN ROE, a6 = EVVITIX/HQ02-0208/ JANE DOE, b1 = EVVITIX/HQ00-0682/ MARY MAJOR, b2 = EVVITIX/HQ03-0441/ JOHN ROE, b3 = EVVITIX/HQ00-0400/ RICHARD MILES, b5 = EVVITIX/HQ02-0207/ JANE DOE, c5 = EVVITIX/HQ00-0625/ ALEX SAMPLE, d4 = EVVITIX/HQ02-0221/ JANE DOE, e1 = EVVITIX/HQ04-0916/ JOHN ROE"

        End With
		
		Dim toolBarToolTip As ToolTip
		toolBarToolTip = New ToolTip
		toolBarToolTip.SetToolTip(btnOk, "OK")
        toolBarToolTip.SetToolTip(butSysInfo, "System Info")
        'UPGRADE_NOTE: Object toolBarToolTip may not be destroyed until it is garbage collected.
        toolBarToolTip = Nothing
	End Sub

    Private Sub lblAppVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAppVersion.LinkClicked

        Dim oDIIniFile As DI5_IniFileReader
        Dim sUrl As String
        Dim VPage As Process
        Dim VInfo As ProcessStartInfo

        ' Nothing happens when da.xml is absent. Otherwise the version_site value from its
        ' locations section is started as a process, so that value must be something Process.Start
        ' can open.
        If File.Exists(gsDAAppPath & "/da.xml") = True Then
            oDIIniFile = New DI5_IniFileReader(gsDAAppPath & "/da.xml")
            sUrl = oDIIniFile.GetIniValue("locations", "version_site")
            oDIIniFile = Nothing

            VInfo = New System.Diagnostics.ProcessStartInfo(sUrl)
            VInfo.WindowStyle = ProcessWindowStyle.Normal
            VPage = Process.Start(VInfo)

        End If

    End Sub
End Class
