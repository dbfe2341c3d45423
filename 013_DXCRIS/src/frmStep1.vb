Imports DI5_MessageBox.frmMessage

''' <summary>
''' Step 1: the direction of the exchange. Choosing the other direction replaces goProcess, and with
''' it the steps that follow.
''' </summary>
Public Class frmStep1
    Inherits frmBase

    Public Overrides Function LoadStep() As Boolean
        rbDevInfo2Cris.Checked = goProcess.isDevInfo2CRIS
        rbCris2DevInfo.Checked = Not goProcess.isDevInfo2CRIS
        Return True
    End Function

    Public Overrides Function SetStepValue() As Boolean
        If rbDevInfo2Cris.Checked <> goProcess.isDevInfo2CRIS Then
            goProcess.Dispose()
            goProcess = DXCris.Load(rbDevInfo2Cris.Checked)
        End If
        Return True
    End Function

    Public Overrides Function ValidateStep() As Boolean
        Return rbDevInfo2Cris.Checked OrElse rbCris2DevInfo.Checked
    End Function

    Public Overrides Sub ShowInvalidatedMessage()
        ShowMsg(MessageStrings.Invalid_Selections, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
    End Sub

    Public Overrides Function CancelConversion() As Boolean
        Return False
    End Function

End Class
