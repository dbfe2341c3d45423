Imports DI5_NavigationBar.DI5_NavigationBar

''' <summary>
''' The wizard's window: the tool bar, the caption bar, the current step, the progress bar and the
''' navigation bar. The steps come from goProcess.GetFormByIndex, so the direction chosen in step 1
''' decides which steps follow; Finish hands over to goProcess.Finish.
''' </summary>
Public Class frmMain

    Private moStep As frmBase
    Private miStep As Integer

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = gsAppName
        disableAllToolBarButtons(DI5_ToolBar1)
        ShowStep(1)
    End Sub

    ''' <summary>
    ''' DevInfo to CRIS ends with the conversion (step 5), CRIS to DevInfo with the spreadsheets (step 6).
    ''' </summary>
    Private ReadOnly Property LastStep() As Integer
        Get
            Return If(goProcess.isDevInfo2CRIS, 5, 6)
        End Get
    End Property

    ''' <summary>
    ''' Shows the step that goProcess gives for iStep; it may send the wizard back to an earlier
    ''' step whose choice is still missing.
    ''' </summary>
    Friend Sub ShowStep(ByVal iStep As Integer)
        Dim oForm As frmBase = goProcess.GetFormByIndex(iStep)
        If oForm Is Nothing Then Exit Sub
        miStep = goProcess.CurrentStep
        If oForm IsNot moStep Then
            If moStep IsNot Nothing Then moStep.Hide()
            oForm.TopLevel = False
            oForm.Dock = DockStyle.Fill
            If Not pnlStep.Controls.Contains(oForm) Then pnlStep.Controls.Add(oForm)
            moStep = oForm
            oForm.Show()
        End If
        DI5_CaptionBar1.diprop_CaptionLeft = "Step " & miStep & " of " & LastStep
        EnablePreviousButton = miStep > 1
        EnableNextButtons = miStep < LastStep
        EnableFinishButtons = miStep = LastStep
        oForm.LoadStep()
    End Sub

    Friend ReadOnly Property CurrentForm() As frmBase
        Get
            Return moStep
        End Get
    End Property

#Region "Navigation"
    Private Sub ucNavigation_Next() Handles ucNavigation.DINav_Next_Clicked
        If moStep.ValidateStep() Then
            moStep.SetStepValue()
            ShowStep(miStep + 1)
        Else
            moStep.ShowInvalidatedMessage()
        End If
    End Sub

    Private Sub ucNavigation_Previous() Handles ucNavigation.DINav_Previous_Clicked
        ShowStep(miStep - 1)
    End Sub

    Private Sub ucNavigation_Finish() Handles ucNavigation.DINav_Finish_Clicked
        If moStep.ValidateStep() Then
            moStep.SetStepValue()
            If goProcess.Finish() Then Me.Close()
        Else
            moStep.ShowInvalidatedMessage()
        End If
    End Sub

    Private Sub ucNavigation_Cancel() Handles ucNavigation.DINav_Cancel_Clicked
        If Not moStep.CancelConversion() Then Me.Close()
    End Sub
#End Region

#Region "Called by the steps and by goProcess, also from their worker threads"
    Private Sub EnableButton(ByVal eButton As ButtonType, ByVal bEnable As Boolean)
        If ucNavigation.InvokeRequired Then
            ucNavigation.Invoke(New Action(Of ButtonType, Boolean)(AddressOf EnableButton), eButton, bEnable)
        Else
            ucNavigation.diprop_EnableButton(eButton) = bEnable
        End If
    End Sub

    Friend WriteOnly Property EnableNextButtons() As Boolean
        Set(ByVal Value As Boolean)
            EnableButton(ButtonType.NEXT_BUTTON, Value)
        End Set
    End Property

    Friend WriteOnly Property EnablePreviousButton() As Boolean
        Set(ByVal Value As Boolean)
            EnableButton(ButtonType.PREVIOUS_BUTTON, Value)
        End Set
    End Property

    Friend WriteOnly Property EnableFinishButtons() As Boolean
        Set(ByVal Value As Boolean)
            EnableButton(ButtonType.FINISH_BUTTON, Value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the progress bar from 0 to iMaximum, or hides it.
    ''' </summary>
    Friend Sub EnableProgressBar(ByVal bEnable As Boolean, ByVal iMaximum As Integer)
        If pbProgress.InvokeRequired Then
            pbProgress.Invoke(New Action(Of Boolean, Integer)(AddressOf EnableProgressBar), bEnable, iMaximum)
        Else
            pbProgress.Value = 0
            pbProgress.Maximum = Math.Max(iMaximum, 1)
            pbProgress.Visible = bEnable
        End If
    End Sub

    Friend WriteOnly Property ReportProgress() As Integer
        Set(ByVal Value As Integer)
            If pbProgress.InvokeRequired Then
                pbProgress.Invoke(New Action(Sub() ReportProgress = Value))
            Else
                pbProgress.Value = Math.Min(Value, pbProgress.Maximum)
            End If
        End Set
    End Property
#End Region

End Class
