Imports DI5_DAQuery

''' <summary>The element lists that the template and import screens fill from, on MariaDB tables.</summary>
Public Class ElementQueriesTests
    Implements IClassFixture(Of MariaDbFixture)

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    ''' <summary>
    ''' Makes indicators LIT (NId 1) and MOR (NId 2), unit PCT, subgroups Female of type 1 and Urban
    ''' of type 2, subgroup value F, and two IUS rows that share the unit and subgroup value; the
    ''' NIds hold only on freshly made tables.
    ''' </summary>
    Private Shared Sub AddIUS(ByVal oDB As DI5_DB.DataBase, ByVal oQueries As Queries)
        oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Literacy rate", "LIT", "", True, "", ""))
        oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Mortality", "MOR", "", False, "", ""))
        oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Unit(Queries.QueryType.Insert, "Percent", "PCT", True, "", ""))
        ' The integer is the subgroup type, which Get_SubgroupInfo_Ids later lists by.
        oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroup(Queries.QueryType.Insert, "Female", "SF", True, 1, "", ""))
        oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroup(Queries.QueryType.Insert, "Urban", "SU", True, 2, "", ""))
        ' Of the four dimension arguments only the second is set, and the heavy IUS list later
        ' reads it back as Subgroup_Val_Sex 1.
        oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroupVal(Queries.QueryType.Insert, "Female", "F", True, -1, 1, -1, -1, "", ""))
        oDB.ExecuteNonQuery("INSERT INTO UT_Indicator_Unit_Subgroup (Indicator_NId, Unit_NId, Subgroup_Val_NId, Min_Value, Max_Value) VALUES (1, 1, 1, 0, 100), (2, 1, 1, 0, 50)")
    End Sub

    <Fact>
    Public Sub IndicatorsFilterByNIdGIdNameSearchAndExclusion()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            AddIUS(oDB, oQueries)
            Assert.Equal(2, oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids()).Count)
            ' NIds are passed bare while GIds and names are passed already in quotes, as in
            ' "'MOR'".
            Assert.Equal("Mortality", oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids("2", Queries.IDType.NId))(0)("Indicator_Name"))
            Assert.Equal(2, CInt(oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids("'MOR'", Queries.IDType.GId))(0)("Indicator_NId")))
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids("'Literacy rate'", Queries.IDType.Name)).Count)
            ' Search matches part of a name: "iter" finds "Literacy rate".
            Assert.Equal("Literacy rate", oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids("iter", Queries.IDType.Search))(0)("Indicator_Name"))
            ' SEARCH_NOTIN matches the search but leaves out the listed NIds, and the only match
            ' is NId 1, so nothing is left.
            Assert.Equal(0, oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids("iter", Queries.IDType.SEARCH_NOTIN, "1", True)).Count)
            ' FILTER_NOTIN leaves out the listed NIds, so only Mortality remains.
            Assert.Equal("Mortality", oDB.ExtractDataView(oQueries.Get_IndicatorInfo_Ids("1", Queries.IDType.FILTER_NOTIN))(0)("Indicator_Name"))
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_UnitInfo_IDs("'PCT'", Queries.IDType.GId)).Count)
        End Using
    End Sub

    <Fact>
    Public Sub SubgroupsListByTypeAndSearchWithinTheType()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            AddIUS(oDB, oQueries)
            Assert.Equal("Urban", oDB.ExtractDataView(oQueries.Get_SubgroupInfo_Ids("2"))(0)("Subgroup_Name"))
            ' Search runs within the given type, so "Fem" finds nothing among type 2 and finds
            ' Female in type 1.
            Assert.Equal(0, oDB.ExtractDataView(oQueries.Get_SubgroupInfo_Ids("2", Queries.IDType.Search, "Fem")).Count)
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_SubgroupInfo_Ids("1", Queries.IDType.Search, "Fem")).Count)
            ' Types can be given as a comma list, here both types.
            Assert.Equal(2, oDB.ExtractDataView(oQueries.Get_SubgroupInfo_Ids("1,2", Queries.IDType.NId, "", True)).Count)
        End Using
    End Sub

    <Fact>
    Public Sub IUSListJoinsNamesAndFilters()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            AddIUS(oDB, oQueries)
            ' The light list joins names and GIds for indicator, unit and subgroup value, with
            ' Literacy rate first.
            Dim oLight As DataView = oDB.ExtractDataView(oQueries.Get_IUSInfo_Ids("", Queries.LightHeavy.Light, "", ""))
            Assert.Equal(2, oLight.Count)
            Assert.Equal("Literacy rate", oLight(0)("Indicator_Name"))
            Assert.Equal("PCT", oLight(0)("Unit_GId"))
            ' Filtering the view on three GIds picks one IUS, here the MOR row with IUSNId 2.
            oLight.RowFilter = "Indicator_GId='MOR' and Unit_GId='PCT' and Subgroup_Val_GId='F'"
            Assert.Equal(2, CInt(oLight(0)("IUSNId")))
            ' The heavy list adds the subgroup value's dimension columns, such as
            ' Subgroup_Val_Sex.
            Dim oHeavy As DataView = oDB.ExtractDataView(oQueries.Get_IUSInfo_Ids("2", Queries.LightHeavy.Heavy, "", ""))
            Assert.Equal(1, oHeavy.Count)
            Assert.Equal(1, CInt(oHeavy(0)("Subgroup_Val_Sex")))
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_IUSInfo_Ids("", Queries.LightHeavy.Light, "Mort", "")).Count)
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_IUS_Ids_IUS("2", "", "")).Count)
            ' Empty arguments do not filter, so unit 1 and subgroup value 1 match both indicators.
            Assert.Equal(2, oDB.ExtractDataView(oQueries.Get_IUS_Ids_IUS("", "1", "1")).Count)
            ' Takes a comma list of IUSNIds, here every IUS row.
            oDB.ExecuteNonQuery(oQueries.DB_Delete_IUS("1,2"))
            Assert.Equal(0L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Indicator_Unit_Subgroup")))
        End Using
    End Sub
End Class
