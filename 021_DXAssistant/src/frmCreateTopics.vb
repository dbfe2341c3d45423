''' <summary>
''' Asks for a topic name. New: evt_TopicAdded(name, False) adds the topic; after prp_SetTopicName
''' (rename of the selected topic): evt_TopicAdded(new name, True).
''' </summary>
Public Class frmCreateTopics
    Inherits Form

    Public Event evt_TopicAdded(ByVal sTopic As String, ByVal bForEdit As Boolean)

    Friend WithEvents txtTopic As New TextBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button
    ''' <summary>
    ''' Stays False for a new topic; once prp_SetTopicName is set it stays True for the rest of this
    ''' dialog's life, so every OK then reports a rename.
    ''' </summary>
    Private mbForEdit As Boolean = False

    Public Sub New()
        MyBase.New()
        Dim loXML As Xml.XmlDocument = GetLanguageFile("")
        Me.Text = GetLngStringValue(loXML, "DXA_TOPICS")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 80)
        txtTopic.SetBounds(12, 12, 336, 20)
        btnOK.SetBounds(192, 46, 75, 23)
        btnOK.Text = GetLngStringValue(loXML, "OK")
        btnCancel.SetBounds(273, 46, 75, 23)
        btnCancel.Text = GetLngStringValue(loXML, "CANCEL")
        ' Cancel, or Esc through CancelButton, closes the dialog with DialogResult.Cancel and
        ' raises no event.
        btnCancel.DialogResult = DialogResult.Cancel
        ' Enter runs btnOK_Click, so it is checked for blank text like a click.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {txtTopic, btnOK, btnCancel})
        SetRightToLeft(Me)
    End Sub

    ''' <summary>The topic to rename: shown for editing, and the dialog then renames.</summary>
    Public WriteOnly Property prp_SetTopicName() As String
        Set(ByVal value As String)
            txtTopic.Text = value
            mbForEdit = True
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Blank or whitespace-only text keeps the dialog open with no event: "   " trims to length
        ' 0.
        If txtTopic.Text.Trim.Length = 0 Then Return
        ' Handlers run before the dialog closes and get the trimmed name: " Water " arrives as
        ' "Water".
        RaiseEvent evt_TopicAdded(txtTopic.Text.Trim, mbForEdit)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
