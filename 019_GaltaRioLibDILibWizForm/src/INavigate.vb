''' <summary>
''' Contract for wizard navigation: step forward or back, jump, finish, close.
''' </summary>
Friend Interface INavigate
    Sub MoveNext()
    Sub MovePrevious()
    Sub CloseApplication()
    Sub Finish()
    Sub ShowForm(ByVal FormName As String)
End Interface
