''' <summary>
''' The programs' message box: a modal form with an icon, the message and a row of buttons whose
''' captions the caller passes in its own language. dimet_ShowMessageBox returns the button that
''' closed it. The numbers follow the Windows message box (Yes = 6), which some callers compare.
''' </summary>
Public Class frmMessage
    Inherits System.Windows.Forms.Form

    Public Enum Msg_IconType
        None = 0
        [Error] = 16
        Question = 32
        Warning = 48
        Information = 64
    End Enum

    Public Enum Msg_ButtonType
        OK = 0
        OKCancel = 1
        YesNoCancel = 3
        YesNo = 4
        YesNoYesToAllCancel = 6
        YesCancel = 7
        DeleteCancel = 8
        Done = 9
    End Enum

    Public Enum Msg_Buttons
        None = 0
        OK = 1
        Cancel = 2
        Yes = 6
        No = 7
        YesToAll = 8
        Delete = 9
    End Enum

    Private WithEvents picIcon As New PictureBox
    Private WithEvents txtMessage As New TextBox
    Private WithEvents pnlButtons As New FlowLayoutPanel
    Private WithEvents lnkEmail As New LinkLabel
    Private meResult As Msg_Buttons = Msg_Buttons.None

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 150)

        picIcon.Location = New Point(14, 16)
        picIcon.Size = New Size(32, 32)
        picIcon.SizeMode = PictureBoxSizeMode.CenterImage

        ' A read-only text box, so that long texts such as stack traces scroll and can be copied.
        txtMessage.Location = New Point(60, 16)
        txtMessage.Size = New Size(346, 80)
        txtMessage.Multiline = True
        txtMessage.ReadOnly = True
        txtMessage.BorderStyle = BorderStyle.None
        txtMessage.BackColor = Me.BackColor
        txtMessage.TabStop = False

        lnkEmail.Location = New Point(14, 118)
        lnkEmail.AutoSize = True
        lnkEmail.Visible = False

        pnlButtons.FlowDirection = FlowDirection.RightToLeft
        pnlButtons.Location = New Point(14, 110)
        pnlButtons.Size = New Size(398, 34)

        Me.Controls.Add(picIcon)
        Me.Controls.Add(txtMessage)
        Me.Controls.Add(lnkEmail)
        Me.Controls.Add(pnlButtons)
    End Sub

    ''' <summary>
    ''' Right-to-left languages: the text is right-aligned and the buttons' order is reversed.
    ''' </summary>
    Public Property diprop_SetRTL() As Boolean
        Get
            Return Me.RightToLeft = RightToLeft.Yes
        End Get
        Set(ByVal Value As Boolean)
            Me.RightToLeft = If(Value, RightToLeft.Yes, RightToLeft.No)
        End Set
    End Property

    ''' <summary>
    ''' Shows sMessage modally and returns the button pressed; closing the box otherwise answers
    ''' Cancel where there is a Cancel button, else None. The captions are used as given. When
    ''' bShowEmail is set, sEmail is shown as a link that mails the message.
    ''' </summary>
    Public Function dimet_ShowMessageBox(ByVal sMessage As String, ByVal eIconType As Msg_IconType, _
            ByVal eButtonType As Msg_ButtonType, ByVal sFontName As String, ByVal iFontSize As Single, _
            ByVal eFontStyle As FontStyle, ByVal bLngBased As Boolean, _
            ByVal sOK As String, ByVal sCancel As String, ByVal sApply As String, ByVal sDone As String, _
            ByVal sYes As String, ByVal sNo As String, ByVal sRetry As String, ByVal sEmail As String, _
            ByVal sYesToAll As String, ByVal bShowEmail As Boolean) As Msg_Buttons

        Try
            Me.Font = New Font(sFontName, iFontSize, eFontStyle)
        Catch ex As Exception
            ' an unknown font keeps the form's own
        End Try
        txtMessage.Font = Me.Font
        txtMessage.Text = If(sMessage, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
        ' The box grows with the text up to 400 pixels; a longer text (a stack trace) scrolls.
        Dim iTextHeight As Integer = TextRenderer.MeasureText(txtMessage.Text, txtMessage.Font, New Size(txtMessage.Width, 0), TextFormatFlags.WordBreak).Height
        Me.ClientSize = New Size(Me.ClientSize.Width, Math.Max(100, Math.Min(400, iTextHeight + 74)))
        If iTextHeight + 74 > 400 Then txtMessage.ScrollBars = ScrollBars.Vertical
        txtMessage.Height = Me.ClientSize.Height - 70
        lnkEmail.Top = Me.ClientSize.Height - 32
        pnlButtons.Top = Me.ClientSize.Height - 40

        Select Case eIconType
            Case Msg_IconType.Error : picIcon.Image = SystemIcons.Error.ToBitmap
            Case Msg_IconType.Question : picIcon.Image = SystemIcons.Question.ToBitmap
            Case Msg_IconType.Warning : picIcon.Image = SystemIcons.Warning.ToBitmap
            Case Msg_IconType.Information : picIcon.Image = SystemIcons.Information.ToBitmap
            Case Else : picIcon.Image = Nothing
        End Select

        ' The buttons are added right to left, so the last one added stands leftmost.
        pnlButtons.Controls.Clear()
        Select Case eButtonType
            Case Msg_ButtonType.OKCancel
                AddButton(sCancel, "Cancel", Msg_Buttons.Cancel)
                AddButton(sOK, "OK", Msg_Buttons.OK)
            Case Msg_ButtonType.YesNo
                AddButton(sNo, "No", Msg_Buttons.No)
                AddButton(sYes, "Yes", Msg_Buttons.Yes)
            Case Msg_ButtonType.YesNoCancel
                AddButton(sCancel, "Cancel", Msg_Buttons.Cancel)
                AddButton(sNo, "No", Msg_Buttons.No)
                AddButton(sYes, "Yes", Msg_Buttons.Yes)
            Case Msg_ButtonType.YesNoYesToAllCancel
                AddButton(sCancel, "Cancel", Msg_Buttons.Cancel)
                AddButton(sNo, "No", Msg_Buttons.No)
                AddButton(sYesToAll, "Yes to all", Msg_Buttons.YesToAll)
                AddButton(sYes, "Yes", Msg_Buttons.Yes)
            Case Msg_ButtonType.YesCancel
                AddButton(sCancel, "Cancel", Msg_Buttons.Cancel)
                AddButton(sYes, "Yes", Msg_Buttons.Yes)
            Case Msg_ButtonType.DeleteCancel
                AddButton(sCancel, "Cancel", Msg_Buttons.Cancel)
                AddButton("Delete", "Delete", Msg_Buttons.Delete)
            Case Msg_ButtonType.Done
                AddButton(sDone, "Done", Msg_Buttons.OK)
            Case Else
                AddButton(sOK, "OK", Msg_Buttons.OK)
        End Select

        lnkEmail.Visible = bShowEmail AndAlso Not String.IsNullOrEmpty(sEmail)
        lnkEmail.Text = sEmail

        ' The first button (the rightmost added last) takes Enter; Cancel takes Escape.
        Me.AcceptButton = CType(pnlButtons.Controls(pnlButtons.Controls.Count - 1), Button)
        For Each oButton As Button In pnlButtons.Controls
            If CType(oButton.Tag, Msg_Buttons) = Msg_Buttons.Cancel Then Me.CancelButton = oButton
        Next

        meResult = Msg_Buttons.None
        If Me.CancelButton IsNot Nothing Then meResult = Msg_Buttons.Cancel
        Me.ShowDialog()
        Return meResult
    End Function

    Private Sub AddButton(ByVal sCaption As String, ByVal sDefaultCaption As String, ByVal eAnswer As Msg_Buttons)
        Dim oButton As New Button
        oButton.Name = "btn" & eAnswer.ToString
        oButton.Text = If(String.IsNullOrEmpty(sCaption), sDefaultCaption, sCaption)
        oButton.Tag = eAnswer
        oButton.AutoSize = True
        oButton.MinimumSize = New Size(75, 23)
        AddHandler oButton.Click, AddressOf Button_Click
        pnlButtons.Controls.Add(oButton)
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        meResult = CType(CType(sender, Button).Tag, Msg_Buttons)
        Me.Close()
    End Sub

    Private Sub lnkEmail_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkEmail.LinkClicked
        Try
            Process.Start("mailto:?subject=" & Uri.EscapeDataString(Me.Text) & "&body=" & Uri.EscapeDataString(txtMessage.Text))
        Catch ex As Exception
            ' no mail program: the text can still be copied from the box
        End Try
    End Sub

End Class
