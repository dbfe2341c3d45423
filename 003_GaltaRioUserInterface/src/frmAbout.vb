Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UtilityDirectory
Imports GaltaRio.Lib.DI_LibBAL.UtilityFile
Imports GaltaRio.Lib.DI_LibBAL.UtilityString
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Microsoft.Win32

Public Class frmAbout
    Inherits RTLForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Mirrored = gbRTL
        ' The multiline text boxes get their direction set here as well as through Mirrored.
        If gbRTL = True Then
            txtAcknowledgenment.RightToLeft = RightToLeft.Yes
            txtDisclaimer.RightToLeft = RightToLeft.Yes
        Else
            txtAcknowledgenment.RightToLeft = RightToLeft.No
            txtDisclaimer.RightToLeft = RightToLeft.No
        End If
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This sets the form caption and the version, disclaimer and acknowledgement texts, so
        ' it must run before the controls are shown.
        ApplyLanguageSettings()
        lblAppName.Text = gsAppName
        lblAppName.Font = New Font("Arial", 12, FontStyle.Bold)

        ' This is the executable file's last-write time, not a stamp embedded in the build.
        Dim dtBuildDateTime As DateTime = System.IO.File.GetLastWriteTime(Application.ExecutablePath)

        ' The build time is shown as a four-digit year, two-digit month and day, then 24-hour
        ' hour and minute, e.g. "Name - yyyyMMdd - HHmm".
        lblAppCompileTimeDate.Text = gsAppName & " - " & dtBuildDateTime.Year.ToString("0000") & dtBuildDateTime.Month.ToString("00") & _
                                     dtBuildDateTime.Day.ToString("00") & " - " & dtBuildDateTime.Hour.ToString("00") & _
                                     dtBuildDateTime.Minute.ToString("00")
        ' When auto-update is off the button is hidden, so butUpdate_Click only runs when
        ' gbDoAutoUpdate is True.
        If gbDoAutoUpdate = False Then
            butUpdate.Visible = False
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub butSysInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSysInfo.Click
        ShowSysInfo()
    End Sub

    Private Sub butUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butUpdate.Click
        UpdateClient(True)
    End Sub

    ' ********************************************************************************
    '   Code to retrieve a registry value given the 
    '   HKLM subkey and the key itself (char 00 for default)
    ' ********************************************************************************
    Private Function GetHKLMValue(ByVal KeyName As String, ByVal SubKeyRef As String, ByRef KeyVal As String) As Boolean

        ' Purpose: returns KeyVar for given HKLMKeyname and SubKey
        '   Takes:   KeyName - path to the KeyVal given HKLM Registry as string
        '            SubKeyRef - (String) i.e. "PATH" or "" for default
        '            KeyVal - (string) value
        '   Returns: True/False (TF)
        '            KeyVal (ByRef)

        ' Background: Root key concept PREDEFINED
        '   HKEY_CURRENT_USER
        '   HKEY_USERS 
        '   HKEY_LOCAL_MACHINE 
        '   HKEY_CLASSES_ROOT 
        '   HKEY_CURRENT_CONFIG 
        '   HKEY_DYN_DATA 

        Dim hive As RegistryKey = Registry.LocalMachine
        Try
            Dim skey As RegistryKey
            skey = hive.OpenSubKey(KeyName)

            ' If the key is missing, OpenSubKey returns Nothing and the call below throws; the
            ' exception is caught and KeyVal keeps the value it came in with, so callers must
            ' pass a non-Nothing string.
            KeyVal = CStr(skey.GetValue(SubKeyRef, ""))
            skey.Close()

        Catch ex As Exception
            Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString)

        End Try

        ' Return results..
        If KeyVal.Length > 0 Then
            ' True only when KeyVal ends up non-empty, whether it came from the registry or
            ' was passed in.
            GetHKLMValue = True
        Else
            GetHKLMValue = False
        End If

    End Function

    ' calls msinfo32.exe on WIN9x (in path) and on WINNT/2k (via registry path)
    Public Sub ShowSysInfo()
        '*** Get the value for the key ***
        Dim SubKeyRef As String
        Dim KeyVal As String = ""

        Try

            If GetHKLMValue("SOFTWARE\Microsoft\Shared Tools\MSINFO", "PATH", KeyVal) Then
                SubKeyRef = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools\MSINFO\PATH"
            ElseIf GetHKLMValue("SOFTWARE\Microsoft\Shared Tools Location", "MSINFO", KeyVal) Then
                ' This entry holds the folder rather than the full path, so the executable
                ' name is appended.
                KeyVal = KeyVal & "\MSINFO32.EXE"
                SubKeyRef = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools Location\MSINFO"
            Else
                SubKeyRef = "MSInfo Registry Entries not found"
            End If

            ' Verify that Shared Installed has been run (for WINNT)
            If KeyVal.Length > 0 Then
                ' The file is checked before Shell is called, so a stale registry path gives a
                ' message instead of an exception.
                If File.Exists(KeyVal) Then
                    Call Shell(KeyVal, AppWinStyle.NormalFocus)
                    ' This is the only successful exit; every other path ends in a message
                    ' box.
                    Exit Sub
                Else
                    SubKeyRef = "MSInfo path not found"
                End If

            End If

            ' SubKeyRef names the step that failed: no registry entry, or a path with no file
            ' behind it.
            MessageBox.Show("System Information is unavailable at this time (" & SubKeyRef & ").", "AboutBox", MessageBoxButtons.OK)
        Catch exErr As Exception
            Console.WriteLine("ShowSysInfo  - Error: " & exErr.Message.ToString)
            MessageBox.Show("System Information is unavailable at this time (error reading registry).", "AboutBox", MessageBoxButtons.OK)

        End Try

    End Sub

    ' *************************************************************************
    '   Get language settings from current language file
    ' *************************************************************************
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As System.Xml.XmlDocument

        ' Get language file
        xmlDoc = GetLanguageFile("")

        Me.Text = gsAppName

        ' Get string resources
        lblAppVersion.Text = GetLngStringValue(xmlDoc, "VERSION") & " - " & gsAppVer & " (" & Application.ProductVersion & ") "

        ' Disclaimer
        txtDisclaimer.Text = GetLngStringValue(xmlDoc, "PROD_DISCLAIMER")

        ' Acknowledgenment
        txtAcknowledgenment.Text = GetLngStringValue(xmlDoc, "PROD_ACKNOWLEDGEMENT")

        ' Tooltips
        Dim toolTip1 As New ToolTip()
        toolTip1.SetToolTip(btnOk, GetLngStringValue(xmlDoc, "OK"))
        toolTip1.SetToolTip(butSysInfo, GetLngStringValue(xmlDoc, "SYSTEMINFO"))

        toolTip1 = Nothing
        xmlDoc = Nothing
    End Sub 'ApplyLanguageSettings

    Private Sub lblAppVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAppVersion.LinkClicked
        ' The version page address is read from da.xml in the application folder on each
        ' click.
        Dim IniFile As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")
        Dim sWebSite As String = IniFile.GetIniValue("locations", "version_site")
        IniFile = Nothing
        Dim sProcess As New System.Diagnostics.ProcessStartInfo(sWebSite)
        sProcess.WindowStyle = ProcessWindowStyle.Normal
        Dim iProcessID As Process = Process.Start(sProcess)
    End Sub
End Class
