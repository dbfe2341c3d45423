''' <summary>
''' Hands an exception caught in the wizard classes on to their caller.
''' </summary>
Friend Class DIExcpetion
    Friend Shared Sub ThrowException(ByVal ex As Exception)
        Throw ex
    End Sub
End Class
