' Runs the conversion as the last wizard step. LoadStep hooks goProcess.NotifyClient and
' ConvertComplete, locks the navigation buttons and starts goProcess.Convert on a background
' thread. Progress lines are appended to lstXMl and group names to lstStep, and ConversionComplete
' unlocks Previous and Finish once the worker signals the end. CancelConversion pauses the worker
' to ask the user whether to stop it.
Option Strict On
Option Explicit On

Imports DI5_MessageBox
Imports DI5_MessageBox.frmMessage

Public Class frmStep5
    Inherits frmBase

    ''' <summary>
    ''' Counts lines added to lstXMl since the list was last scrolled by selecting an item; starts
    ''' at 1 and is reset to 1.
    ''' </summary>
    Private m_Update As Integer = 1
    ''' <summary>
    ''' Worker running goProcess.Convert, kept so CancelConversion can suspend, resume or abort it.
    ''' </summary>
    Private m_Thread As Threading.Thread

#Region "Base Function"
    Public Overrides Function LoadStep() As Boolean
        ' The progress bar is shown only in the DevInfo-to-CRIS direction; ConversionComplete
        ' hides it in both directions.
        If goProcess.isDevInfo2CRIS Then
            gofrmMain.EnableProgressBar(True, 10000)
        End If

        With goProcess
            AddHandler .NotifyClient, AddressOf NotifyClient
            AddHandler .ConvertComplete, AddressOf ConversionComplete

            With gofrmMain
                ' Navigation stays locked for the whole run, so the user cannot move off this step
                ' while the worker is writing.
                .EnableNextButtons = False
                .EnablePreviousButton = False
                .EnableFinishButtons = False
            End With
            ' Both handlers are raised on the worker thread and pass their updates to the UI
            ' thread before touching any control.
            Control.CheckForIllegalCrossThreadCalls = False
            m_Thread = New Threading.Thread(AddressOf .Convert)
            ' Make it a background task
            With m_Thread
                .IsBackground = True
                ' Start the thread proc in another thread
                .Start()
            End With
        End With
    End Function

    ''' <summary>
    ''' A two-string signature is needed to repost NotifyClient through BeginInvoke, since
    ''' MethodInvoker only fits parameterless methods.
    ''' </summary>
    Private Delegate Sub NotifyClientDelegate(ByVal sCrntString As String, ByVal sCrntGroup As String)

    Private Sub ConversionComplete()
        ' Calls from the worker are queued to the UI thread and return at once; only the UI-thread
        ' call reaches the button changes.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New MethodInvoker(AddressOf ConversionComplete))
            Return
        End If
        With gofrmMain
            .EnableNextButtons = False
            .EnablePreviousButton = True
            .EnableFinishButtons = True
            .EnableProgressBar(False, 0)
        End With
    End Sub

    Private Sub NotifyClient(ByVal sCrntString As String, ByVal sCrntGroup As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New NotifyClientDelegate(AddressOf NotifyClient), sCrntString, sCrntGroup)
            Return
        End If
        ' Selecting an item scrolls the list to it; this happens only on every 1000th line or on
        ' the end-of-file group (case-insensitive), and other lines are appended without
        ' selection. Starting from 1, the counter reaches 1000 after 999 plain adds, so the 1000th
        ' line is selected and the count restarts.
        If m_Update = 1000 OrElse sCrntGroup.ToLower = "End of file".ToLower Then
            lstXMl.SelectedIndex = lstXMl.Items.Add(sCrntString)
            m_Update = 1
        Else
            m_Update += 1
            lstXMl.Items.Add(sCrntString)
        End If
        ' An empty group name means no new stage, so lstStep grows only when a group is reported.
        If sCrntGroup.Length > 0 Then
            lstStep.SelectedIndex = lstStep.Items.Add(sCrntGroup)
        End If
    End Sub

    Public Overrides Function SetStepValue() As Boolean

    End Function

    Public Overrides Function ValidateStep() As Boolean
        Return True
    End Function

    Public Overrides Sub ShowInvalidatedMessage()

    End Sub

    Public Overrides Function CancelConversion() As Boolean
        If Not IsNothing(m_Thread) Then
            ' The worker is paused while the confirmation dialog is open. No lets it go on and keeps
            ' the wizard open (True); Yes stops it, and frmMain closes.
            If m_Thread.ThreadState = Threading.ThreadState.Background AndAlso m_Thread.IsAlive = True Then
                ' The prompt appears only when the state equals Background exactly, meaning a
                ' running background thread; a worker that is blocked or already finished carries
                ' other state flags and is left alone, and the function returns False.
                m_Thread.Suspend()
                If ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.No Then
                    m_Thread.Resume()
                    Return True
                Else
                    ' The thread is resumed before Abort because a suspended thread cannot be
                    ' aborted; Join then waits until it has finished unwinding before returning.
                    m_Thread.Resume()
                    m_Thread.Abort()
                    m_Thread.Join()
                End If
            End If
        End If
    End Function

#End Region

End Class
