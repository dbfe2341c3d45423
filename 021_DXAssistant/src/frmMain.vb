' Runs the main MDI window of an assistant that shares the primary screen with an external
' process's main window (goDI5UIProc), keeping the assistant docked on the right and that window
' filling the space to its left. Load sets the title, status bar and localized menu captions, then
' computes the docked width DXA_Width from the monitor size. Resize mirrors minimize and restore
' onto the external window, and ResizeEnd splits the screen width between the two windows. WndProc
' turns a range of incoming message numbers into a topic section choice in the active content
' child.
Option Strict On
Option Explicit On 
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml
Imports Utility

Partial Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Const SW_MINIMIZE As Integer = 6
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const SW_RESTORE As Integer = 9
    ''' <summary>
    ''' Set when the assistant is minimized so that only the first non-minimized resize afterwards
    ''' restores and re-docks the external window.
    ''' </summary>
    Private mbMinimized As Boolean = False

    Private miDILastCX As Integer
    Private miDILastCY As Integer

    Private Sub frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = APP_TITLE

        Call InitializeStatusBar()

        ' Apply the user preferences
        Call ApplyUserPreferences()

        ' The screen size is read only here; ResizeEnd, SetToRight and ResetMDIForm all use these
        ' stored values.
        giWidth = SystemInformation.PrimaryMonitorSize.Width
        giHeight = SystemInformation.PrimaryMonitorSize.Height

        ' For example, a 1920-pixel monitor gives CInt(1920*4/10) = 768, less two border widths
        ' (766 with a 1-pixel border). A 1024-pixel monitor gives CInt(307.2) = 307.
        If SystemInformation.PrimaryMonitorSize.Width > 1024 Then
            DXA_Width = CInt(giWidth * 4 / 10)
        Else
            DXA_Width = CInt(giWidth * 3 / 10)
        End If

        DXA_Width = DXA_Width - SystemInformation.BorderSize.Width * 2
        Me.WindowState = FormWindowState.Maximized
        ' The first entry of goFormsArray is shown only after the frame has been maximized.
        goFormsArray(0).Show()

    End Sub

    Private Sub frm_Main_Closing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' If ClearObjects returns False, the close is cancelled and the form stays open. The closing
        ' that its Application.Exit raises comes after the exit is decided, and asks nothing.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso Not ClearObjects(True) Then
            e.Cancel = True
        End If

    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Not IsNothing(goDI5UIProc) Then
            If Not goDI5UIProc.HasExited Then

                ' Minimizing the assistant also minimizes the external window.
                If Me.WindowState() = FormWindowState.Minimized Then
                    Win32Functions.ShowWindow(goDI5UIProc.MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)
                    mbMinimized = True
                Else
                    If mbMinimized Then
                        mbMinimized = False

                        ' Un-minimize Dimensions
                        ShowWindowAsync(goDI5UIProc.MainWindowHandle, geShowWindowConstants.SW_SHOWNORMAL)

                        ' Re-docks the assistant and then runs the same layout that ends a user
                        ' resize, so both windows line up again.
                        Call Me.SetToRight()

                        ' resize
                        frmMain_ResizeEnd(Me, Nothing)
                    End If

                End If

            End If
        End If

    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        Dim DIWidth As Integer
        Dim DIHeight As Integer
        Dim miNewX As Integer
        Dim miNewY As Integer
        Dim bFormResized As Boolean
        ' The layout runs only while the external process is alive.
        If Not IsNothing(goDI5UIProc) Then
            If Not goDI5UIProc.HasExited Then

                ' Assistant width without its border
                miNewX = Me.Width - SystemInformation.BorderSize.Width * 2

                miNewY = Me.Height

                ' Dimensions window size
                DIWidth = giWidth - miNewX
                ' For example, a 800-pixel assistant with a 1-pixel border gives miNewX 798, so on
                ' a 1920-pixel screen the external window gets 1122 pixels at x 0 and the
                ' assistant sits at x 1122.
                DIHeight = Me.Height

                miDILastCX = DIWidth
                miDILastCY = DIHeight

                ' The external window is sized first at the screen's left edge, then the assistant
                ' is moved to start where it ends.
                Win32Functions.SetWindowPos(goDI5UIProc.MainWindowHandle, Me.Handle(), 0, 0, DIWidth, DIHeight, 36)

                Win32Functions.SetWindowPos(Me.Handle(), Me.Handle(), DIWidth, 0, miNewX, miNewY, 36)

                ' Allow for user trying to shrink me.
                bFormResized = False

                ' Set Assistant min size
                If Me.Width < miNewX Then
                    Me.Width = miNewX
                    bFormResized = True
                End If

                If Me.Height < miNewY Then
                    Me.Height = miNewY
                    bFormResized = True
                End If

                If bFormResized Then
                    Win32Functions.SetWindowPos(Me.Handle(), Me.Handle(), DIWidth, 0, miNewX, miNewY, 36)
                End If
            End If
        End If

    End Sub

    Public Sub ApplyUserPreferences()
        ' Menu captions come from the language document, looked up by key, so they follow the
        ' user's language setting.
        Dim loXmlDocument As XmlDocument = GetLanguageFile("")

        mnuFile.Text = GetLngStringValue(loXmlDocument, "FILE")
        mnuExit.Text = GetLngStringValue(loXmlDocument, "EXIT")

        mnuHelp.Text = GetLngStringValue(loXmlDocument, "HELP")
        mnuAbout.Text = GetLngStringValue(loXmlDocument, "ABOUT")

        loXmlDocument = Nothing

    End Sub

    Public Sub ResetMDIForm()
        Dim Process() As Process
        ' This runs only when the frame is narrower or wider than the stored screen width. It
        ' makes the frame sizable again and stretches the first process found with this process's
        ' name to the full stored screen size.
        If goFrmMain.Width <> giWidth Then
            goFrmMain.FormBorderStyle = FormBorderStyle.Sizable
            goFrmMain.MinimizeBox = True
            goFrmMain.MaximizeBox = True
            Process = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)
            Win32Functions.SetWindowPos(Process(0).MainWindowHandle, Me.Handle(), 0, 0, giWidth, giHeight, 36)
        End If
    End Sub

    Public Sub SetToRight()

        ' Resize assistant
        Me.WindowState() = FormWindowState.Normal
        Win32Functions.SetWindowPos(Me.Handle(), Me.Handle(), giWidth - DXA_Width, 0, DXA_Width, giHeight, 36)
    End Sub

    '*******************************************************
    'Open the About form
    '*******************************************************
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim oAbout As New frmAbout

        oAbout.ShowDialog()
        ' The About form is modal, so it is disposed only after the user closes it.
        oAbout.Dispose()
        oAbout = Nothing

    End Sub

    '*******************************************************
    'Clean up the controls and exit the application
    '*******************************************************
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        ClearObjects(True)

    End Sub

    '*******************************************************
    'Initialize the status bar panels
    '*******************************************************
    Private Sub InitializeStatusBar()

        Dim PanelSpring As New StatusBarPanel
        Dim PanelUnitNumber As New StatusBarPanel
        Dim PanelHour As New StatusBarPanel

        ' The spring panel at index 0 takes the spare width. The tick handler depends on this
        ' order, writing the date to index 1 and the time to index 2.
        PanelSpring.AutoSize = StatusBarPanelAutoSize.Spring

        ' Date
        PanelUnitNumber.Text = Format(Date.Now, "yyyy.MM.dd")
        PanelUnitNumber.Alignment = HorizontalAlignment.Center
        PanelUnitNumber.Width = 80

        ' Time
        PanelHour.Text = Date.Now.Hour.ToString + ":" + Date.Now.Minute.ToString()
        PanelHour.Alignment = HorizontalAlignment.Center
        PanelHour.Width = 80

        ' Start the StatusBar timer
        tmrStatusBar.Interval = 1000
        tmrStatusBar.Start()

        ' Load status bar and add panels
        With goStatusBar

            ' Clear previous panels
            .Panels.Clear()

            ' Add panels
            .Panels.Add(PanelSpring)
            .Panels.Add(PanelUnitNumber)
            .Panels.Add(PanelHour)

            .ShowPanels = True
            .prp_SetProgressBar = 0
            ' The progress bar starts at zero and hidden.
            .mProgressBar.Visible = False

        End With

        ' Add the status bar
        Me.Controls.Add(goStatusBar)

    End Sub

    '*******************************************************
    'Update the time on the status bar
    '*******************************************************
    Private Sub tmrStatusBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick

        goStatusBar.Panels(1).Text = Format(Date.Now, "yyyy.MM.dd")
        goStatusBar.Panels(2).Text = Date.Now.Hour.ToString + ":"
        ' Pads single-digit minutes, so 9 hours and 5 minutes shows as 9:05. Hours are left
        ' unpadded.
        goStatusBar.Panels(2).Text &= IIf(Date.Now.Minute.ToString.Length = 1, "0" + Date.Now.Minute.ToString, Date.Now.Minute.ToString).ToString

    End Sub

    Protected Overrides Sub WndProc(ByRef message As Message)

        ' Handling applies only when the active child is the content form, compared by name
        ' ignoring case.
        If Not IsNothing(Me.ActiveMdiChild) Then
            If Me.ActiveMdiChild.Name.ToLower = "frmcontent" Then
                If (message.Msg >= 41251 And message.Msg <= 412523) Then
                    ' The message number is cast to ASSISTANT_TYPE, and a non-empty topic type
                    ' from GetTopicType means the message is one the assistant reacts to.
                    If GetTopicType(CType(message.Msg, ASSISTANT_TYPE)).Length > 0 Then

                        ' frmContent.vb check if the same as the existing FORM NAME
                        If Not IsNothing(gsCURFRM) Then
                            ' The state of the current assistant form is saved before the section
                            ' changes.
                            CType(Me.ActiveMdiChild, frmContent).SavePreviousAssistantInfo(gsCURFRM)
                        End If

                        Dim sValue As String = GetTopicType(CType(message.Msg, ASSISTANT_TYPE))

                        ' Only the first row whose Section_Type matches is used, and its
                        ' Section_Name becomes the combo text. If no row matches, the combo is
                        ' left unchanged.
                        If gdtbTopicSection.Select("Section_Type='" + sValue + "'").Length > 0 Then
                            CType(Me.ActiveMdiChild, frmContent).cmbSection.Text = gdtbTopicSection.Select("Section_Type='" + sValue + "'")(0).Item("Section_Name").ToString
                        End If

                    End If
                End If
            End If
        End If

        ' Every message, handled or not, still goes to the base window procedure.
        MyBase.WndProc(message)

    End Sub

End Class
