' Runs a three-step wizard (option, source, destination) that embeds one step form at a time in
' pnlMain and then copies data on a background thread. Navigate_Sink is the single entry for the
' Next and Previous buttons and the page combo, tracking the step in miCurrentStep and loading
' forms through AddForm. btnFinish_Click starts goApplication.Destination.Transform on moThread
' and subscribes to goApplication events, each marshalled back to this form with Invoke to drive
' the two progress bars. OnClosing pauses that thread during the exit prompt and, on exit,
' disposes goApplication and deletes an Access destination file.
Imports System.Windows.Forms
Imports System.Threading

Public Class frmMain

#Region " Private Variables "

    ''' <summary>
    ''' Step index from 0 to 2, kept equal to cmbPage.SelectedIndex after each completed navigation.
    ''' </summary>
    Dim miCurrentStep As Integer = 0
    Dim moThread As Thread
    ''' <summary>
    ''' When True, the next forward navigation is dropped once and the flag is cleared; each
    ''' completed navigation resets it to False.
    ''' </summary>
    Dim mbLockNavigate As Boolean

#End Region

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.Text = gsAppName

        ' Progress bars stay hidden until btnFinish_Click shows them.
        prgTables.ProgressBar.Visible = False
        prgRecords.ProgressBar.Visible = False

        Dim l_oToolTip As New ToolTip
        With l_oToolTip
            .SetToolTip(btnCancel, "Cancel")
            .SetToolTip(btnFinish, "Finish")
            .SetToolTip(btnNext, "Next")
            .SetToolTip(btnPrevious, "Previous")
        End With

        With uc_ToolBar
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_SETTING, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_VALIDATION, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_CUSTOMISE, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_IMPORT_EXPORT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_INDICATOR_DEFINITION, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_LIBRARY_MANAGER, False)

            ' The buttons are disabled before diMet_LoadToolBarButtons runs.
            .diMet_LoadToolBarButtons()
        End With

        ' Setting the index raises SelectedIndexChanged, so Navigate_Sink loads frmOption here:
        ' index 0 is not above step 0, so no validation runs.
        Me.cmbPage.SelectedIndex = 0

        goFRMMain = Me
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        If Not IsNothing(moThread) Then
            ' The worker is paused so the transfer does not go on while the exit prompt is open.
            If moThread.IsAlive Then moThread.Suspend()
        End If

        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            'remove temp database if any
            Dim l_sTempDatabaseName As String = ""
            If goApplication.Destination.ServerType = ServerType.ACCESS Then
                ' The name is read before Dispose because goApplication is not used after it; the
                ' file is deleted only for an Access destination.
                l_sTempDatabaseName = goApplication.Destination.DatabaseName
            End If

            goApplication.Dispose()

            'Clean up temp database if any
            If l_sTempDatabaseName.Length > 0 Then System.IO.File.Delete(l_sTempDatabaseName)
        Else
            If Not IsNothing(moThread) Then
                ' Answering No resumes the worker and cancels the close.
                moThread.Resume()
            End If
            e.Cancel = True
        End If


    End Sub
#Region " Main Menu Events "

   
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' At a width of 1000, the table bar gets 300 and the record bar 1000 - 300 - 100 = 600.
        prgTables.ProgressBar.Width = CInt(Me.Width * 0.3)
        prgRecords.ProgressBar.Width = Me.Width - prgTables.ProgressBar.Width - 100
    End Sub


    Private Sub MNUExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNUExit.Click
        Me.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Dim loXMLLANG As New System.Xml.XmlDocument
        Dim loAbout As New GaltaRio.UC.DI_UCAboutForm.AboutForm
        loAbout.ProductVersion = Application.ProductVersion
        loAbout.ApplicaitonName = gsAppName
        loAbout.ApplicationPath = gsAppPath
        loAbout.ApplicationVersion = "5.0"
        loAbout.DAXmlFilePath = gsDAAppPath + "/da.xml"
        Dim lsXMLPath As String = gsDAAppPath + "/Language/DI_English [en].xml"
        ' XmlDocument.Load throws if the fixed language file is absent.
        loXMLLANG.Load(lsXMLPath)
        loAbout.XmlLanguageFile = loXMLLANG
        loAbout.ShowDialog()

    End Sub

#End Region

#Region " Navigation methods "

    Private Sub NotifyProgress(ByVal iCurrent As Long)
        ' CInt throws OverflowException for counts beyond the Integer range.
        prgRecords.Value = CInt(iCurrent)
    End Sub
    Private Sub TableProgress(ByVal iCurrent As Integer)
        prgTables.Value = iCurrent
    End Sub

    Private Sub StartUpload(ByVal iTotal As Integer)

        ' Runs on the UI thread through Invoke from the transfer thread's StartUpload event.
        With prgRecords
            .Minimum = 0
            .Maximum = iTotal
            .Value = 0
        End With


    End Sub


    Private Sub StartTableProgress(ByVal iTotal As Integer)
        With prgTables
            .Value = 0
            .Minimum = 0
            .Maximum = iTotal
        End With

    End Sub

    Private Sub TransformComplete()
        Me.Cursor = Cursors.Default
        moThread = Nothing
        btnNext.Enabled = False
        btnPrevious.Enabled = True
        cmbPage.Enabled = True
        btnFinish.Enabled = True
        End
    End Sub

    Private Sub DisableProgressbar()
        prgRecords.ProgressBar.Visible = False
        prgTables.ProgressBar.Visible = False
    End Sub

    ''' <summary>
    ''' A button click only moves miCurrentStep and sets cmbPage.SelectedIndex, which raises this
    ''' handler again with the ComboBox as sender; that second pass loads the form. From step 1,
    ''' Next validates the step form, sets step 2 and index 2; the combo pass sees 2 is not above 2,
    ''' skips validation and loads frmDestination.
    ''' </summary>
    Private Sub Navigate_Sink(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click, btnNext.Click, cmbPage.SelectedIndexChanged

        'If source is still not ready then don't allow user to move on first step
        If miCurrentStep = 0 And cmbPage.SelectedIndex = 2 Then
            ' A jump from step 0 straight to the destination page is redirected to the source
            ' page; setting index 1 re-enters this handler and loads frmSource before the message
            ' shows.
            If goApplication.Source.isReady = False Then
                cmbPage.SelectedIndex = 1
                ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
        End If

        'get control on form
        If TypeOf sender Is Button Then
            Dim l_ofrmStep As frmBase
            'Check form validity when user clicks on Button
            If CType(sender, Button).Name <> "btnPrevious" Then
                If pnlMain.Controls.Count > 0 Then
                    If mbLockNavigate Then
                        mbLockNavigate = False
                        Exit Sub
                    End If
                    ' pnlMain holds at most the current step form, placed there by AddForm.
                    l_ofrmStep = CType(pnlMain.Controls(0), frmBase)
                    If l_ofrmStep.ValidateStep = False Then
                        ' On failed validation the combo is put back; that re-entry sees the index
                        ' equal to the step and reloads the same step form.
                        cmbPage.SelectedIndex = miCurrentStep
                        Exit Sub
                    End If
                    l_ofrmStep = Nothing
                End If
            End If
        Else
            'Check form validity when user selects page for combobox             
            If CType(sender, ComboBox).SelectedIndex > miCurrentStep Then
                If pnlMain.Controls.Count > 0 Then
                    If mbLockNavigate Then
                        mbLockNavigate = False
                        Exit Sub
                    End If
                    Dim l_ofrmStep As frmBase = CType(pnlMain.Controls(0), frmBase)
                    If l_ofrmStep.ValidateStep = False Then
                        cmbPage.SelectedIndex = miCurrentStep
                        Exit Sub
                    End If
                    l_ofrmStep = Nothing
                End If
            End If
        End If


        If TypeOf sender Is Button Then
            Select Case CType(sender, Button).Name
                Case "btnPrevious"
                    miCurrentStep -= 1
                Case "btnNext"
                    miCurrentStep += 1
            End Select
            ' Exit Sub follows because the combo re-entry already did the form loading.
            Me.cmbPage.SelectedIndex = miCurrentStep
            Exit Sub
        Else
            miCurrentStep = CType(sender, ComboBox).SelectedIndex
        End If

        btnCancel.Enabled = True
        btnFinish.Enabled = False
        btnNext.Enabled = True
        btnPrevious.Enabled = True
        cmbPage.Enabled = True

        Select Case miCurrentStep

            Case 0
                AddForm(New frmOption)
                btnPrevious.Enabled = False
            Case 1
                AddForm(New frmSource)
            Case 2
                AddForm(New frmDestination)
                btnNext.Enabled = False
                ' Only the last step allows Finish and forbids Next.
                btnFinish.Enabled = True
        End Select

        uc_CaptionBar.diprop_CaptionLeft = cmbPage.Text

        mbLockNavigate = False

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click

        ' Nothing happens unless goApplication reports it is ready.
        If goApplication.IsReadyForTransform Then

            moThread = New Threading.Thread(AddressOf goApplication.Destination.Transform)

            ' The transfer thread raises these events; each handler is invoked on this form's thread.
            AddHandler goApplication.StartTables, Sub(iTotal As Integer) Me.Invoke(New Action(Of Integer)(AddressOf StartTableProgress), iTotal)
            AddHandler goApplication.NotifyTables, Sub(iCurrent As Integer) Me.Invoke(New Action(Of Integer)(AddressOf TableProgress), iCurrent)
            AddHandler goApplication.StartUpload, Sub(iTotal As Integer) Me.Invoke(New Action(Of Integer)(AddressOf StartUpload), iTotal)
            AddHandler goApplication.TransformComplete, Sub() Me.Invoke(New MethodInvoker(AddressOf TransformComplete))
            AddHandler goApplication.NotifyProgress, Sub(iCurrent As Long) Me.Invoke(New Action(Of Long)(AddressOf NotifyProgress), iCurrent)
            AddHandler goApplication.DisableProgressbar, Sub() Me.Invoke(New MethodInvoker(AddressOf DisableProgressbar))

            ' The transfer thread shows its own message boxes at the end; the check stays off for them.
            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

            prgRecords.ProgressBar.Visible = True
            prgTables.ProgressBar.Visible = True

            ' Navigation stays locked while the transfer runs; only Cancel remains usable, so
            ' btnCancel keeps the default cursor.
            btnNext.Enabled = False
            btnPrevious.Enabled = False
            cmbPage.Enabled = False
            btnFinish.Enabled = False

            With moThread
                ' As a background thread it does not keep the process alive once the form closes.
                .IsBackground = True
                .Priority = Threading.ThreadPriority.Normal
                .Start()
            End With

            Me.Cursor = Cursors.WaitCursor
            btnCancel.Cursor = Cursors.Default

        End If

    End Sub

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Replaces the embedded step form: the old one is hidden, removed, closed and disposed, then
    ''' the new one is embedded.
    ''' </summary>
    Private Sub AddForm(ByVal ofrmStep As frmBase)
        'Hide existing form
        Dim l_ofrmStep As frmBase
        If pnlMain.Controls.Count > 0 Then
            l_ofrmStep = CType(pnlMain.Controls(0), frmBase)
            l_ofrmStep.Hide()
            pnlMain.Controls.Clear()
            l_ofrmStep.Close()
            l_ofrmStep.Dispose()
            l_ofrmStep = Nothing
        End If

        With ofrmStep
            ' TopLevel must be False before a Form can be added to a panel's Controls.
            .TopLevel = False
            .Dock = DockStyle.Fill
            .FormBorderStyle = Windows.Forms.FormBorderStyle.None

            pnlMain.Controls.Add(ofrmStep)
            .Show()
            ' InitUI runs after Show, once the form is embedded and visible.
            .InitUI()
        End With
    End Sub

#End Region


End Class
