' Runs the main MDI window of the notes program and keeps it in step with a separate partner
' process held in AppGeneral.goDI5UIProc. On load it applies captions from the language file,
' opens the database selection form, maximizes, and stores that size in giWidth and giHeight.
' SetToRight, ResizeDIUI and ResetMDIForm later lay out windows against those stored values: this
' form takes the lower half and the partner's window gets the band above it. WndProc takes custom
' messages from the partner in the &HA123 to &HA12B range and switches the Notes form's buttons,
' toolbar and data settings to match. The Send methods pass NOTES_TYPE values back to the partner,
' and minimizing or restoring this form does the same to the partner.
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Partial Public Class frmMain
    ''' <summary>
    ''' Win32 SendMessage hands Msg to the target window's procedure and waits until that window has
    ''' handled it, so the calling thread is held for as long as the partner takes to respond.
    ''' </summary>
    <DllImport("User32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Overloads Shared Function SendMessage(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.U4)> ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    End Function
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

    Const SW_MINIMIZE As Integer = 6
    Const SW_MAXIMIZE As Integer = 3
    Const SW_RESTORE As Integer = 9
    ''' <summary>
    ''' Read and written only in frmMain_Resize, where it pairs a minimize with the single restore
    ''' that follows it.
    ''' </summary>
    Dim mbMinimized As Boolean = False
    Dim mbDeactivated As Boolean = False
    Dim mbUIDeactivated As Boolean = False
    Dim mbCurrentFormActivated As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Private Sub - MenuAbout_Click"
    '****************************************************
    '*  MenuAbout_Click                                 *
    '*  Function displays the About box.                *
    '*  This event procedure is fired when the user     *
    '*  selects the About menu item.                    *
    '****************************************************
    Private Sub MenuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' ShowDialog is modal, so the main form stays blocked until the About box is closed.
        Dim dlgAbout As New frmAbout
        dlgAbout.ShowDialog()
    End Sub
#End Region

#Region "Private Sub - MenuExit_Click"

    '*************************************************************
    '*   MenuExit_Click                                          *
    '*   Function Closes the forms                               *
    '*************************************************************
    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' The Boolean that ClearObjects returns is ignored here, unlike in FormClosing, so whether
        ' the program actually ends is decided inside ClearObjects alone.
        AppGeneral.ClearObjects(True)
    End Sub
#End Region

#Region "Private Sub - frmMain_FormClosing"

    '*************************************************************
    '*   frmMain_FormClosing                                     *
    '*   Function Closes the forms                               *
    '*************************************************************
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' ClearObjects returning False cancels the close and keeps the form open. The closing that
        ' its Application.Exit raises comes after the exit is decided, and asks nothing.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso AppGeneral.ClearObjects(True) = False Then
            e.Cancel = True
        End If
    End Sub
#End Region

#Region "Private Sub - frmMain_Move"

    '*************************************************************
    '*   frmMain_Move                                            *
    '*                                                           *
    '*************************************************************
    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        If Not IsNothing(ActiveMdiChild) Then
            If ActiveMdiChild.Name.ToLower = "frm_dx_notes" Then
            End If
        End If
    End Sub
#End Region

#Region "Private Sub - frmMain_Activated"

    '*************************************************************
    '*   frmMain_Activated                                       *
    '*   Function shows Note Form in TaskBar                     *
    '*                                                           *
    '*************************************************************
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This runs on every activation, so any earlier change of ShowInTaskbar to False lasts
        ' only until the form next gets focus.
        Me.ShowInTaskbar = True
    End Sub
#End Region


#Region "Private Sub - frmMain_ResizeEnd"


#Region "Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)"
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Nothing is done unless the partner process object exists and has not exited; the Nothing
        ' check comes first so HasExited is never read on a missing object.
        If Not IsNothing(AppGeneral.goDI5UIProc) Then
            If (AppGeneral.goDI5UIProc.HasExited = False) Then
                If (Me.WindowState = FormWindowState.Minimized) Then
                    ' SW_SHOWMINIMIZED minimizes the partner window along with this
                    ' one. mbMinimized records this, so the restore below runs once, not on every
                    ' resize.
                    Win32Functions.ShowWindow(goDI5UIProc.MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)
                    mbMinimized = True
                Else
                    If (mbMinimized = True) Then
                        mbMinimized = False
                        ' SW_SHOWNORMAL brings the partner back. SetToRight then
                        ' places this form, and ResizeEnd fits the partner above it.
                        Win32Functions.ShowWindow(goDI5UIProc.MainWindowHandle, geShowWindowConstants.SW_SHOWNORMAL)
                        SetToRight()
                        ' ResizeEnd is called by hand because the event comes from the user
                        ' finishing a drag, not from the placement SetToRight makes in code.
                        frmMain_ResizeEnd(Me, Nothing)
                    End If
                End If
            End If
        End If

    End Sub
#End Region

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' After the user moves or resizes this form, the partner is refitted to whatever space now
        ' lies above it.
        ResizeDIUI()
    End Sub

#End Region

#Region "Private Sub frm_Main_Load (ByVal sender As System.Object, ByVal e As System.EventArgs)"

    Private Sub frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The title is fixed, while the menu captions below come from the language file.
        Me.Text = "DX Comments"

        Dim mo_xml_doc As Xml.XmlDocument
        mo_xml_doc = AppGeneral.GetLanguageFile("")
        ' Each caption is looked up by its key in the language XML.
        Me.mnuFile.Text = AppGeneral.GetLngStringValue(mo_xml_doc, "FILE")
        Me.mnuExit.Text = AppGeneral.GetLngStringValue(mo_xml_doc, "EXIT")
        Me.mnuAbout.Text = AppGeneral.GetLngStringValue(mo_xml_doc, "ABOUT")
        Me.mnuHelp.Text = AppGeneral.GetLngStringValue(mo_xml_doc, "HELP")
        mo_xml_doc = Nothing
        ' Show is modeless, so Load goes on at once while the database selection form stays open.
        AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_SELECTDATABASE).Show()

        ' giWidth and giHeight are read only after the switch to Maximized, and the layout methods
        ' treat them as the full usable size; for example, SetToRight halves giHeight.
        Me.WindowState = FormWindowState.Maximized
        giWidth = Me.Width
        giHeight = Me.Height
    End Sub
#End Region


#Region "Protected Overrides Sub WndPrc(ByRef message As System.Windows.Forms.Message)"
    Protected Overrides Sub WndProc(ByRef message As Message)
        Dim sSectionTitleNotes As String
        ' The MRU notes string is looked up for every message that arrives, but only the &HA124
        ' branch uses it, as the section name in the preference file.
        sSectionTitleNotes = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

        ' Only messages from &HA123 through &HA12B, both inclusive, reach the branches below. A
        ' value inside the range with no branch of its own, such as &HA125 or &HA128, gets only
        ' the base processing at the end.
        If Not ((message.Msg < &HA123 Or message.Msg > &HA12B)) Then

            '*************************************************************************************
            '*   UI Deactivated - mbUIDeactivated = true
            '*************************************************************************************
            If message.Msg = &HA129 Then
                mbUIDeactivated = True

            End If

            '*************************************************************************************
            '*   UI Activated - mbUIDeactivated = false
            '*************************************************************************************
            If message.Msg = &HA12A Then
                mbUIDeactivated = False
            End If

            '**********************************************************
            '   Notes Filter by DIUI2
            '**********************************************************
            If message.Msg = &HA12B Then
                ' A filter message from the partner clears the filter on the Notes form.
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).ClearFilter()
            End If

            '************************************************************************************************
            '*  DIUI Canceled            Msg = &HA127
            '************************************************************************************************
            If message.Msg = &HA127 Then
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False
                ' Turning off ControlBox also removes the title bar's minimize, maximize and close
                ' buttons until an exit or selection message turns it back on.
                Me.ControlBox = False
            End If

            '************************************************************************************************
            '*  DIUI Exit            Msg = &HA123
            '************************************************************************************************
            If message.Msg = &HA123 Then
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True
                Me.ControlBox = True
                ' The exit message undoes what the selection branch (&HA126) set: buttons, notes
                ' control and toolbar come back, and the UCT properties and preference file are
                ' reset.
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).ResetUCTProperties()
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).ResetPrefFile()
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uctNotes1.Enabled = True
                AppGeneral.EnableAllToolBarButtons(DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).DI5_ToolBar1)
                ' SetToolBar runs after every toolbar button has been enabled, so any button state
                ' it sets is the state that remains.
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).SetToolBar()

            End If

            '**********************************************************
            '   UI Selection Event    UI = &HA126
            '***********************************************************
            If message.Msg = &HA126 Then
                ' While a selection is in progress, Finish stays available and Cancel does not,
                ' and both the notes control and the toolbar are locked until &HA123 releases
                ' them.
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).SetUCTProperties("", "")
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False
                Me.ControlBox = True
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uctNotes1.Enabled = False
                AppGeneral.DisableAllToolBarButtons(DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).DI5_ToolBar1)

            End If

            '************************************************************************************************
            '*  DIUI Initiate Selection            Msg = &HA124
            '************************************************************************************************
            If message.Msg = &HA124 Then
                ' The admin path is joined to the da.xml name with a slash, but to the exchange
                ' folder with no separator at all, so exchange_folder has to carry its own
                ' separators. With "D:/Data" and "/exch/", the preference file becomes
                ' "D:/Data/exch/bin/DX_Pref.xml".
                Dim sPath As String = UtilityComp.DevInfo.GetDevInfoDataAdminPath
                Dim sExchangePath As String = ""
                Dim sPrefXMLPath As String
                Dim sGroupNotesDataName As String
                Dim sIniGroupNotesDataName As String
                Dim sFileName As String
                Dim xIniData As New DI5_INIFile.DI5_IniFileReader(sPath & "/da.xml")
                sExchangePath = xIniData.GetIniValue("locations", "exchange_folder")
                sPrefXMLPath = sPath & sExchangePath & "bin/DX_Pref.xml"
                sFileName = sPath & sExchangePath & "bin/temp_Notes.xml"
                sIniGroupNotesDataName = AppGeneral.findMRUString(AppGeneral.MRU_KEY.MRU_NOTES_DATA)

                Dim prefData As New DI5_INIFile.DI5_IniFileReader(sPrefXMLPath, True)

                ' The "datanid" value is read from the section named by the MRU notes string, then
                ' passed to the Notes form together with the path of the temp_Notes.xml file.
                DirectCast(AppGeneral.oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).SetUCTProperties(prefData.GetIniValue(sSectionTitleNotes, "datanid"), sFileName)
                prefData = Nothing
                xIniData = Nothing
            End If
        End If
        ' Every message, handled above or not, still goes on to the base window procedure for
        ' default processing.
        MyBase.WndProc(message)
    End Sub
#End Region

#Region "Public Sub - ResetMDIForm"
    '***************************************************************
    '*   ResetMDIForm                                              *
    '*   This function checks for change in MDIForm height and     *
    '*   reset to original size if there is any                   *
    '***************************************************************
    Public Sub ResetMDIForm()
        ' Only the height is compared, so a change in width alone leaves the form as it is.
        If (gFrmMain.Height <> giHeight) Then
            gFrmMain.FormBorderStyle = FormBorderStyle.Sizable
            gFrmMain.MinimizeBox = True
            gFrmMain.MaximizeBox = True
            ' The handle used is the main window of this program's own process.
            Dim ps() As Process = {Process.GetCurrentProcess()}
            ' The window is put back at the top-left corner with the size recorded in Load.
            SetWindowPos(ps(0).MainWindowHandle, Me.Handle, 0, 0, giWidth, giHeight, 36)
        End If
    End Sub
#End Region

#Region "Public Sub - SetToRight"
    '*************************************************************
    '*   SetToRight                                              *
    '*   This function sets the size of the form so that the UI  *
    '*   will remain in the left side of the screen and this     *
    '*   in the right half of the screen                         *
    '*************************************************************
    Public Sub SetToRight()
        ' The form is returned to Normal first, so the size set below applies to a restored window
        ' rather than a maximized one.
        gFrmMain.WindowState = FormWindowState.Normal
        gFrmMain.FormBorderStyle = FormBorderStyle.Sizable
        gFrmMain.MinimizeBox = True
        ' With the maximize button removed, the user cannot enlarge the form over the partner's
        ' half of the screen.
        gFrmMain.MaximizeBox = False
        Dim ps() As Process = {Process.GetCurrentProcess()}
        ' The form is placed at full recorded width in the lower half. For example, giHeight 1000
        ' gives Y 500 and height 500, while 1001 gives 500.5, which CInt rounds to the even 500.
        SetWindowPos(ps(0).MainWindowHandle, Me.Handle, 0, CInt(giHeight / 2), giWidth, CInt(giHeight / 2), 36)

        ' The partner interface is loaded only after this form is in place, so it can be fitted
        ' above it.
        AppGeneral.LoadDevInfoUserInterface()
    End Sub
#End Region


#Region "Public Sub - ExitUI"
    '**************************************************************
    '*  ExitUI                                                    *
    '*  This function sends a meesage to the DI5 that Notes 40PN  *
    '*  is exitting                                           *
    '**************************************************************
    Public Sub ExitUI()
        ' Each public Send method below passes one NOTES_TYPE value to SendMessageToDIUI and
        ' nothing else.
        SendMessageToDIUI(AppGeneral.NOTES_TYPE.ENDED)
    End Sub

#End Region

#Region "Public Sub - SendMsg"

    '**************************************************************
    '*  SendMsg                                                   *
    '*  This function sends a meesage to the DI5 use              *
    '*  for applying filter condition                             * 
    '**************************************************************
    Public Sub SendInsertMsg()
        SendMessageToDIUI(AppGeneral.NOTES_TYPE.NOTE_INSERTED)
    End Sub
#End Region

#Region "Public Sub - SendResetViewMsg"

    '**************************************************************
    '*  SendResetViewMsg                                         
    '*  This function sends a meesage to the DI5 use             
    '*  for resetting view when another applicaiton is launched 
    '**************************************************************
    Public Sub SendResetViewMsg()
        SendMessageToDIUI(AppGeneral.NOTES_TYPE.RESET_VIEW)
    End Sub
#End Region

#Region "Public Sub - SendMsg"

    '**************************************************************
    '*  SendMsg                                                   *
    '*  This function sends a meesage to the DI5 use              *
    '*  for applying filter condition                             * 
    '**************************************************************
    Public Sub SendMsg()
        SendMessageToDIUI(AppGeneral.NOTES_TYPE.FILTERCONDITION)
    End Sub
#End Region

#Region "Private Sub - SendMessageToDIUI"

    Private Sub SendMessageToDIUI(ByVal eMsgType As AppGeneral.NOTES_TYPE)
        ' The enum value itself serves as the window message number, and wParam and lParam are
        ' both zero, so the partner tells notifications apart by message number alone.
        Dim iVal As Integer = eMsgType
        Try
            SendMessage(goDI5UIProc.MainWindowHandle, iVal, IntPtr.Zero, IntPtr.Zero)
        Catch ex As Exception
            ' Any exception, such as one from a partner process object that is Nothing or has
            ' ended, is caught here and shown as this message box instead of being passed to the
            ' caller.
            System.Windows.Forms.MessageBox.Show("No other running applications found.")
        End Try

    End Sub

#End Region

#Region "Private Sub - ResizeDIUI"

    '*************************************************************
    '*   ResizeDIUI                                            *
    '*   Function resize the UI                                  *
    '*************************************************************
    Private Sub ResizeDIUI()
        If Not IsNothing(AppGeneral.goDI5UIProc) Then
            If (AppGeneral.goDI5UIProc.HasExited = False) Then
                Dim iWidth As Integer = Me.Width
                ' iWidth and iHeight are computed but not used; the call below uses iCy, which
                ' holds this form's width, and iCx, which holds this form's top Y.
                Dim iHeight As Integer = giHeight - Me.Height
                Dim iCy As Integer = Me.Width
                Dim iCx As Integer = Me.Location.Y
                ' The partner is placed at the screen's top-left corner, as wide as this form and
                ' as tall as the gap above it. After SetToRight with giHeight 1000, the form's top
                ' is at 500, so the partner gets a height of 500.
                SetWindowPos(goDI5UIProc.MainWindowHandle, Me.Handle, 0, 0, iCy, iCx, 36)
            End If
        End If
    End Sub
#End Region

End Class
