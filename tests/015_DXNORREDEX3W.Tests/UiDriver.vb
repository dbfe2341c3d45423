''' <summary>
''' While it lives, answers every message box with the named button (keeping the texts shown) and
''' runs the given action once on each dialog of the given type when it is shown.
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private WithEvents moTimer As New Timer
    Private msButton As String
    Private moDialogType As Type
    Private moAction As Action(Of Form)
    Private moDone As New HashSet(Of Form)

    Public Sub New(ByVal sButton As String, Optional ByVal oDialogType As Type = Nothing, Optional ByVal oAction As Action(Of Form) = Nothing)
        msButton = sButton
        moDialogType = oDialogType
        moAction = oAction
        moTimer.Interval = 100
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not oForm.Visible OrElse moDone.Contains(oForm) Then Continue For
            If TypeOf oForm Is DI5_MessageBox.frmMessage Then
                moDone.Add(oForm)
                Messages.Add(oForm.Controls.OfType(Of TextBox)().First().Text)
                Dim oButtons As Control() = oForm.Controls.Find("btn" & msButton, True)
                CType(If(oButtons.Length > 0, oButtons(0), oForm.AcceptButton), Button).PerformClick()
            ElseIf moDialogType IsNot Nothing AndAlso oForm.GetType() Is moDialogType Then
                moDone.Add(oForm)
                moAction(oForm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moTimer.Dispose()
    End Sub
End Class
