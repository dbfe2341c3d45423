Imports System.Reflection

''' <summary>What the DX tools' tests share to reach the program's own handlers.</summary>
Friend Module PrivateCalls

    ''' <summary>Calls a handler or helper of a form that the program itself calls through events.</summary>
    Public Function CallPrivate(ByVal oTarget As Object, ByVal sMethod As String, ByVal ParamArray args() As Object) As Object
        Dim oMethod As MethodInfo = oTarget.GetType().GetMethod(sMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return oMethod.Invoke(oTarget, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function
End Module
