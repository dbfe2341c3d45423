Namespace Queries

    ''' <summary>
    ''' What the user has picked in a module (database, language, indicators, time periods, areas,
    ''' sources, filters and paging). DE_Module keeps one for Data Entry and AppGeneral one each for
    ''' Export, Split, Recommended Sources and the reports; a QueryBase reads it for every query.
    ''' Lists of ids are comma-separated strings.
    ''' </summary>
    Public Class UserSelections

        Public DbName As String = ""
        Public SelectedDbName As String = ""
        Public DBSource As String = ""
        Public UserName As String = ""
        Public Password As String = ""
        Public DataPrefix As String = ""
        Public DefaultLanguage As String = ""
        Public ServerType As DI5_DB.DBServerType = DI5_DB.DBServerType.MsAccess
        Public StoragePath As String = ""

        Public Indicators As String = ""
        Public Time As String = ""
        Public Areas As String = ""
        Public Source As String = ""
        Public Unit_Exp As String = ""
        Public SG_Exp As String = ""
        Public Sector As String = ""
        Public Goal As String = ""
        Public CF As String = ""
        Public Theme As String = ""
        Public Institution As String = ""
        Public Convention As String = ""

        Public Filters As String = ""
        Public FilterType As Integer
        Public DataGroupID As String = ""
        Public Sort As String = ""
        Public ShowIUS As Boolean
        Public SortByAreaID As Boolean

        Public PageSize As Integer = 30
        Public PageNumber As Integer = 1
        Public PageAfter As String = ""

        Public NormalDeleted As String = ""
        Public SourceDeleted As String = ""
        Public SubgroupDeleted As String = ""
        Public UnitDeleted As String = ""

        ''' <summary>Clears the database and language, as before another database is picked.</summary>
        Public Sub InitializeValues()
            DbName = "" : SelectedDbName = "" : DBSource = "" : UserName = "" : Password = ""
            DataPrefix = "" : DefaultLanguage = "" : StoragePath = ""
            PageNumber = 1 : PageAfter = ""
        End Sub

        ''' <summary>Clears the element selections, filters and deletions of the last database.</summary>
        Public Sub ResetData()
            Indicators = "" : Time = "" : Areas = "" : Source = "" : Unit_Exp = "" : SG_Exp = ""
            Sector = "" : Goal = "" : CF = "" : Theme = "" : Institution = "" : Convention = ""
            Filters = "" : FilterType = 0 : DataGroupID = "" : Sort = ""
            NormalDeleted = "" : SourceDeleted = "" : SubgroupDeleted = "" : UnitDeleted = ""
        End Sub
    End Class

End Namespace
