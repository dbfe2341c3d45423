''' <summary>
''' Passed to the navigation events of WizForm. A handler sets Cancel to stop the move that the
''' click would make.
''' </summary>
Public Class NavigateArgs
    Inherits System.ComponentModel.CancelEventArgs
End Class
