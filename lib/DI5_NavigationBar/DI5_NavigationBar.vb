''' <summary>
''' The wizard's navigation bar: Cancel on one side; Back, Next and Finish on the other, with a
''' "Goto" box between them that lists the wizard's steps (diprop_SetForms) and jumps to one.
''' </summary>
Public Class DI5_NavigationBar
    Inherits UserControl

    ''' <summary>
    ''' Selects a control for diprop_EnableButton through GetButton. GOTO_BUTTON selects the Goto
    ''' combo box, not a button, and also carries its label along. Any value outside 1 to 5 makes
    ''' GetButton throw.
    ''' </summary>
    Public Enum ButtonType
        CancelButton = 1
        PREVIOUS_BUTTON = 2
        NEXT_BUTTON = 3
        FINISH_BUTTON = 4
        GOTO_BUTTON = 5
    End Enum

    Public Delegate Sub DINavBar_EventHandler()
    ''' <summary>
    ''' Only the Goto selection passes data, which is the form name of the chosen step and not its
    ''' caption.
    ''' </summary>
    Public Delegate Sub DINavBar_EventHandlerArg(ByVal sFormName As String)

    Public Event DINav_Cancel_Clicked As DINavBar_EventHandler
    Public Event DINav_Previous_Clicked As DINavBar_EventHandler
    Public Event DINav_Next_Clicked As DINavBar_EventHandler
    Public Event DINav_Finish_Clicked As DINavBar_EventHandler
    ''' <summary>
    ''' Raised only when the user picks a step. Changes made through diprop_SetForms or
    ''' diprop_SelectedItem are kept silent by mbSetting.
    ''' </summary>
    Public Event DINav_FormSelection_Changed As DINavBar_EventHandlerArg

    Private WithEvents btnCancel As New Button
    Private WithEvents btnBack As New Button
    Private WithEvents btnNext As New Button
    Private WithEvents btnFinish As New Button
    Private WithEvents cmbGoto As New ComboBox
    Private lblGoto As New Label
    Private oToolTip As New ToolTip
    ''' <summary>
    ''' Parallel to cmbGoto.Items by index: entry i is the form name whose caption is item i. The
    ''' SetForms setter is the only place that fills both, and it always adds to both or to neither.
    ''' </summary>
    Private msFormNames As New List(Of String)
    ''' <summary>
    ''' True while this control changes the Goto box itself. cmbGoto_SelectedIndexChanged checks it
    ''' so that no selection event reaches the host.
    ''' </summary>
    Private mbSetting As Boolean
    Private miButtonWidthMin As Integer = 64
    Private mbRTL As Boolean
    Private mbShowToolTip As Boolean = True

    Public Sub New()
        Me.Height = 48
        btnCancel.Text = "Cancel"
        btnBack.Text = "Back"
        btnNext.Text = "Next"
        btnFinish.Text = "Finish"
        lblGoto.Text = "Goto"
        lblGoto.AutoSize = True
        lblGoto.TextAlign = ContentAlignment.MiddleRight
        cmbGoto.DropDownStyle = ComboBoxStyle.DropDownList
        Me.Controls.AddRange(New Control() {btnCancel, lblGoto, cmbGoto, btnBack, btnNext, btnFinish})
        ' Lays out for the control's initial size. OnResize runs the layout again once the host
        ' sizes the bar.
        ArrangeControls()
    End Sub

#Region " Properties "
    Public Property diprop_CancelText() As String
        Get
            Return btnCancel.Text
        End Get
        Set(ByVal value As String)
            btnCancel.Text = value
            ' Button width depends on its text, so every text setter runs the layout again.
            ArrangeControls()
        End Set
    End Property

    Public Property diprop_BackText() As String
        Get
            Return btnBack.Text
        End Get
        Set(ByVal value As String)
            btnBack.Text = value
            ArrangeControls()
        End Set
    End Property

    Public Property diprop_NextText() As String
        Get
            Return btnNext.Text
        End Get
        Set(ByVal value As String)
            btnNext.Text = value
            ArrangeControls()
        End Set
    End Property

    Public Property diprop_FinishText() As String
        Get
            Return btnFinish.Text
        End Get
        Set(ByVal value As String)
            btnFinish.Text = value
            ArrangeControls()
        End Set
    End Property

    Public Property diprop_GotoText() As String
        Get
            Return lblGoto.Text
        End Get
        Set(ByVal value As String)
            lblGoto.Text = value
            ArrangeControls()
        End Set
    End Property

    ''' <summary>The narrowest a button gets; a longer text widens it.</summary>
    Public Property diprop_ButtonWidthMin() As Integer
        Get
            Return miButtonWidthMin
        End Get
        Set(ByVal value As Integer)
            miButtonWidthMin = value
            ArrangeControls()
        End Set
    End Property

    ''' <summary>Right to left: Cancel moves to the right and Back, Next and Finish to the left.</summary>
    Public Property diprop_RTL() As Boolean
        Get
            Return mbRTL
        End Get
        Set(ByVal value As Boolean)
            mbRTL = value
            ArrangeControls()
        End Set
    End Property

    Public Property diprop_ShowtoolTip() As Boolean
        Get
            Return mbShowToolTip
        End Get
        Set(ByVal value As Boolean)
            mbShowToolTip = value
            ' Tooltips are assigned inside ArrangeControls, so turning them on or off needs
            ' another layout pass.
            ArrangeControls()
        End Set
    End Property

    ''' <summary>
    ''' The wizard's steps as rows of (form name, caption); the Goto box shows the captions.
    ''' Nothing empties the box.
    ''' </summary>
    Public Property diprop_SetForms() As Object
        Get
            ' With no steps, Count - 1 is -1, which gives an array with zero rows and two columns
            ' rather than Nothing.
            Dim sForms(msFormNames.Count - 1, 1) As String
            For i As Integer = 0 To msFormNames.Count - 1
                sForms(i, 0) = msFormNames(i)
                sForms(i, 1) = CStr(cmbGoto.Items(i))
            Next
            Return sForms
        End Get
        Set(ByVal value As Object)
            ' Clearing the items drops the selection to -1. The flag, together with the -1 check
            ' in the handler, keeps that from raising an event.
            mbSetting = True
            Try
                msFormNames.Clear()
                cmbGoto.Items.Clear()
                ' Any value that is not a two-dimensional array, Nothing included, leaves both
                ' lists empty.
                If TypeOf value Is Array AndAlso CType(value, Array).Rank = 2 Then
                    Dim arr As Array = CType(value, Array)
                    For i As Integer = arr.GetLowerBound(0) To arr.GetUpperBound(0)
                        ' Rows with an empty or missing form name are skipped in both lists, so
                        ' indexes stay paired. Example: {{"frmA","Step
                        ' 1"},{"","x"},{"frmB",Nothing}} gives names frmA, frmB and captions "Step
                        ' 1", "".
                        If arr.GetValue(i, 0) IsNot Nothing AndAlso CStr(arr.GetValue(i, 0)) <> "" Then
                            msFormNames.Add(CStr(arr.GetValue(i, 0)))
                            ' The caption comes from the column after the second dimension's lower
                            ' bound. Appending "" turns a missing caption into an empty string.
                            cmbGoto.Items.Add(CStr(arr.GetValue(i, arr.GetLowerBound(1) + 1) & ""))
                        End If
                    Next
                End If
            Finally
                mbSetting = False
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The name of the form shown in the Goto box (matched without regard to case). Setting it
    ''' raises no event.
    ''' </summary>
    Public Property diprop_SelectedItem() As String
        Get
            If cmbGoto.SelectedIndex < 0 Then Return Nothing
            Return msFormNames(cmbGoto.SelectedIndex)
        End Get
        Set(ByVal value As String)
            mbSetting = True
            Try
                ' Case-insensitive match (the True argument). An unknown name gives -1 from
                ' FindIndex, which clears the selection.
                cmbGoto.SelectedIndex = msFormNames.FindIndex(Function(s) String.Compare(s, value, True) = 0)
            Finally
                mbSetting = False
            End Try
        End Set
    End Property

    Public Property diprop_EnableButton(ByVal eButton As ButtonType) As Boolean
        Get
            Return GetButton(eButton).Enabled
        End Get
        Set(ByVal value As Boolean)
            GetButton(eButton).Enabled = value
            If eButton = ButtonType.GOTO_BUTTON Then lblGoto.Enabled = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Throws ArgumentOutOfRangeException for any value that no Case matches.
    ''' </summary>
    Private Function GetButton(ByVal eButton As ButtonType) As Control
        Select Case eButton
            Case ButtonType.CancelButton : Return btnCancel
            Case ButtonType.PREVIOUS_BUTTON : Return btnBack
            Case ButtonType.NEXT_BUTTON : Return btnNext
            Case ButtonType.FINISH_BUTTON : Return btnFinish
            Case ButtonType.GOTO_BUTTON : Return cmbGoto
        End Select
        Throw New ArgumentOutOfRangeException("eButton")
    End Function

    Private Sub ArrangeControls()
        Const iGap As Integer = 6
        Dim iTop As Integer
        For Each btn As Button In New Button() {btnCancel, btnBack, btnNext, btnFinish}
            ' Each button's width is its measured text plus 16 pixels of padding, but never less
            ' than the minimum. With a minimum of 64, text measuring 40 gives 64 and text
            ' measuring 70 gives 86.
            btn.Width = Math.Max(miButtonWidthMin, TextRenderer.MeasureText(btn.Text, btn.Font).Width + 16)
            btn.Height = 24
            ' The tooltip repeats the button text, or is removed when tooltips are off.
            oToolTip.SetToolTip(btn, If(mbShowToolTip, btn.Text, Nothing))
        Next
        cmbGoto.Width = 160
        ' Centres the 24-pixel row vertically: a height of 48 gives a top of 12. A bar shorter
        ' than a button is clamped to 0.
        iTop = Math.Max(0, (Me.Height - btnCancel.Height) \ 2)
        ' Laid out left to right, then mirrored when RTL.
        Dim x As Integer = Me.Width - iGap
        For Each c As Control In New Control() {btnFinish, btnNext, btnBack, cmbGoto, lblGoto}
            x -= c.Width
            c.Left = x
            x -= iGap
        Next
        btnCancel.Left = iGap
        ' Every child is centred on the button row, because the auto-sized label is not 24 high.
        ' In right-to-left mode each Left is mirrored: Cancel at 6 with width 64 in a 500-wide bar
        ' moves to 430.
        For Each c As Control In Me.Controls
            c.Top = iTop + (btnCancel.Height - c.Height) \ 2
            If mbRTL Then c.Left = Me.Width - c.Left - c.Width
        Next
    End Sub

    ''' <summary>
    ''' All positions derive from Me.Width, so every resize lays the bar out again.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ArrangeControls()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        RaiseEvent DINav_Cancel_Clicked()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        RaiseEvent DINav_Previous_Clicked()
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        RaiseEvent DINav_Next_Clicked()
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
        RaiseEvent DINav_Finish_Clicked()
    End Sub

    Private Sub cmbGoto_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbGoto.SelectedIndexChanged
        ' Skips changes made by the control itself and the -1 left by clearing.
        If mbSetting OrElse cmbGoto.SelectedIndex < 0 Then Exit Sub
        RaiseEvent DINav_FormSelection_Changed(msFormNames(cmbGoto.SelectedIndex))
    End Sub
End Class
