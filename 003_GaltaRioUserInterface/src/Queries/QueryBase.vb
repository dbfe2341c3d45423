Namespace Queries

    ''' <summary>
    ''' The query object that DE_Module.ExecuteMethod* calls by method name for a module's
    ''' UserSelections. It holds the selections and the paging figures of the last query; the
    ''' query methods themselves come with the Data Entry module's issue (a name that is not here
    ''' makes ExecuteMethod return Nothing, as its callers expect on failure).
    ''' </summary>
    Public Class QueryBase
        Implements IDisposable

        Public UserSelections As UserSelections
        Public PagingRequired As Boolean
        Public Records As Integer
        Public Pages As Integer
        Public TreeLevels As Integer

        Public Sub New(ByVal oUserSelections As UserSelections)
            UserSelections = oUserSelections
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            UserSelections = Nothing
        End Sub
    End Class

End Namespace
