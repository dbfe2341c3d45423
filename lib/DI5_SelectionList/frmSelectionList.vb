''' <summary>A dialog that shows a DI5_SelectionList with OK and Cancel.</summary>
Public Class frmSelectionList
    Inherits Form

    ''' <summary>
    ''' Callers set the list's properties through this field before ShowDialog and read its
    ''' selection afterwards.
    ''' </summary>
    Public ReadOnly SelectionList As New DI5_SelectionList
    Private btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        Dim pnlButtons As New FlowLayoutPanel
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.FlowDirection = FlowDirection.RightToLeft
        pnlButtons.Height = 34
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        ' Flowing right to left puts Cancel at the right edge and OK to its left.
        pnlButtons.Controls.AddRange(New Control() {btnCancel, btnOK})
        SelectionList.Dock = DockStyle.Fill
        Me.Controls.Add(SelectionList)
        ' Added last, the panel is docked first, so it takes the bottom strip and the filled list
        ' stays above it.
        Me.Controls.Add(pnlButtons)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(480, 320)
    End Sub
End Class
