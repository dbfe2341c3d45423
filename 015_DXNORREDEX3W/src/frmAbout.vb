' About dialog. On load it fills the title, version text, disclaimer and a build stamp from
' ModMain.gsAppName and the executable's last write time. The System Info button looks up the
' MSINFO32 path in two HKLM locations through GetHKLMValue and launches it if the file exists.
' Otherwise it shows a message naming what was missing. Clicking the version link reads a site
' value from da.xml under ModMain.gsDAAppPath with DI5_IniFileReader and starts it as a process.
Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports DI5_INIFile

Public Class frmAbout
#Region "Dialog Procedures"
    Private Sub frmAbout_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DateInfo As DateTime
        ApplyLanguageSettings()

        Me.lblAppName.Text = ModMain.gsAppName
        Me.lblAppName.Font = New Font("Arial", 12, FontStyle.Bold)

        DateInfo = System.IO.File.GetLastWriteTime(Application.ExecutablePath)
        ' The stamp is the name, then MMDDYYYY, then HHMM with no separators. For example, month 3
        ' and day 5 give 0305 before the four-digit year, and hour 9 and minute 7 give 0907.
        Me.lblAppCompileTimeDate.Text = ModMain.gsAppName & " - " & DateInfo.Month.ToString("00") & "" & DateInfo.Day.ToString("00") & "" & DateInfo.Year.ToString("0000") & " - " & DateInfo.Hour.ToString("00") & "" & DateInfo.Minute.ToString("00")
    End Sub
    Private Sub btnOk_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
    Private Sub butSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSysInfo.Click
        ShowSysInfo()
    End Sub
    ''' <summary>
    ''' Reads a string value from HKLM into KeyVal and returns True only when KeyVal ends up
    ''' non-empty. A missing value gives String.Empty. A missing key makes OpenSubKey return
    ''' Nothing, so GetValue throws; the error goes to the console and KeyVal keeps whatever it held
    ''' on entry.
    ''' </summary>
    Private Function GetHKLMValue(ByVal KeyName As String, ByVal SubKeyRef As String, ByRef KeyVal As String) As Boolean
        Dim rk As RegistryKey = Registry.LocalMachine

        Try
            Using RKey As RegistryKey = rk.OpenSubKey(KeyName)
                KeyVal = RKey.GetValue(SubKeyRef, String.Empty).ToString()
            End Using
        Catch ex As Exception
            Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString())
        End Try

        If KeyVal IsNot Nothing AndAlso KeyVal.Length > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Sub ShowSysInfo()
        Dim sSysInfoPath As String
        Dim ReportPath As String
        Try

            ' The first location holds the full executable path. The fallback holds only a folder,
            ' so MSINFO32.EXE is appended to it. ReportPath records which source was used, for the
            ' failure message.
            If GetHKLMValue("SOFTWARE\Microsoft\Shared Tools\MSINFO", "PATH", sSysInfoPath) Then
                ReportPath = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools\MSINFO\PATH"
            ElseIf GetHKLMValue("SOFTWARE\Microsoft\Shared Tools Location", "MSINFO", sSysInfoPath) Then
                sSysInfoPath = sSysInfoPath + "\MSINFO32.EXE"
                ReportPath = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools Location\MSINFO"
            Else
                ReportPath = "MSInfo Registry Entries not found"
            End If

            ' An empty path skips the launch and shows the message with the registry ReportPath. A
            ' path to a file that does not exist replaces that text with the not-found note.
            If sSysInfoPath IsNot Nothing AndAlso sSysInfoPath.Length > 0 Then
                'Exists on Windows 98
                If File.Exists(sSysInfoPath) Then
                    ' Starts the program in a normal focused window, and returning here skips the
                    ' unavailable message.
                    Shell(sSysInfoPath, vbNormalFocus)
                    Exit Sub
                Else
                    ReportPath = "MSInfo path not found"
                End If
            End If

            MessageBox.Show("System Information is unavailable at this time (" & ReportPath & ").", "AboutBox", MessageBoxButtons.OK)

        Catch ex As Exception
            ' Any exception from the lookups or the launch is logged and then reported to the user
            ' as a registry error.
            Console.WriteLine("ShowSysInfo  - Error: " & ex.Message.ToString())
            MessageBox.Show("System Information is unavailable at this time (error reading registry).", "AboutBox", MessageBoxButtons.OK)
        End Try
    End Sub
#End Region
    Private Sub ApplyLanguageSettings()

        'This form exists in multiple applications, so the form text should only say
        'the name of the application that is loading it.

        Me.Text = ModMain.gsAppName
        ' The fixed major version is followed by the assembly's ProductVersion in parentheses.
        Me.lblAppVersion.Text = "Version - 5.0 (" + Application.ProductVersion + ") "
        Me.txtDisclaimer.Text = ("This product is provided with no representations about the software or content" _
                                                    & " and its suitability for any purpose. It is provided 'as is' without express or implied warranty." _
                                                    & " This product is provided with no responsibility for impacts resulting from the use of" _
                                                    & " the software, the application of methods described in the included manuals, or for" _
                                                    & " any problems encountered while using the software. Any data made available with the" _
                                                    & " software are the responsibility of the data sources. The designations employed and the" _
                                                    & " presentation of the material and maps in this software and document do not imply the" _
                                                    & " expression of any opinion whatsoever concerning the legal status of any country" _
                                                    & " territory, city or area or of its authorities, or concerning the delimitation of any" _
                                                    & " frontiers or boundaries.")
        Me.txtAcknowledgenment.Text = "This database software has been developed with the cooperation of the UN system.  The product has been adapted from EVVITIX ChildInfo technology. a1 = EVVITIX/HQ02-0222/ ANNA BERG, a5 = EVVITIX/HQ03-0508/ PETER HALL, a6 = EVVITIX/HQ02-0208/ ANNA BERG, b1 = EVVITIX/HQ00-0682/ MARIA LANE, b2 = EVVITIX/HQ03-0441/ PETER HALL, b3 = EVVITIX/HQ00-0400/ DAVID ROSS, b5 = EVVITIX/HQ02-0207/ ANNA BERG, c5 = EVVITIX/HQ00-0625/ FRANK MILLS, d4 = EVVITIX/HQ02-0221/ ANNA BERG, e1 = EVVITIX/HQ04-0916/ PETER HALL"
        ' Attaches hover text to the OK and System Info buttons.
        Dim tTip As New ToolTip()
        tTip.SetToolTip(btnOk, "OK")
        tTip.SetToolTip(butSysInfo, "System Info")
        tTip = Nothing
    End Sub
    Private Sub lblAppVersion_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAppVersion.LinkClicked
        Dim DA_INI_Path As String
        Dim DA_SITE As String
        Dim p As Process
        Dim psi As ProcessStartInfo

        'exit if da.xml doesn't exists
        If Not File.Exists(ModMain.gsDAAppPath & "/da.xml") Then Exit Sub

        ' da.xml is read with an INI-style reader, and the version_site key of the locations
        ' section gives the target.
        DA_INI_Path = ModMain.gsDAAppPath & "/da.xml"
        Dim objDI5_FileReader As New DI5_IniFileReader(DA_INI_Path)
        DA_SITE = objDI5_FileReader.GetIniValue("locations", "version_site")
        objDI5_FileReader = Nothing

        ' The configured value is passed to Process.Start as the file to start, with a normal
        ' window style.
        psi = New ProcessStartInfo(DA_SITE)
        psi.WindowStyle = ProcessWindowStyle.Normal
        p = Process.Start(psi)

    End Sub
End Class
