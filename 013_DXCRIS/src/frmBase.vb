''' <summary>
''' Base of the wizard's steps. frmMain shows the step that goProcess.GetFormByIndex returns, calls
''' LoadStep when it is shown, ValidateStep and then SetStepValue before it moves on (or
''' ShowInvalidatedMessage when the step is not valid), and CancelConversion on Cancel: a step
''' returns True there to keep the wizard open.
''' </summary>
Public MustInherit Class frmBase
    Inherits System.Windows.Forms.Form

    Public MustOverride Function LoadStep() As Boolean
    Public MustOverride Function SetStepValue() As Boolean
    Public MustOverride Function ValidateStep() As Boolean
    Public MustOverride Sub ShowInvalidatedMessage()
    Public MustOverride Function CancelConversion() As Boolean

End Class
