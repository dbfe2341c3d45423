Imports DI5_DAQuery

''' <summary>Template editing, the data entry grid and the split, on MariaDB tables: the
''' classification tree and its IUS links, the area tree, the grid of selected combinations,
''' and keeping only the selected data.</summary>
Public Class TemplateQueriesTests
    Implements IClassFixture(Of MariaDbFixture)

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    <Fact>
    Public Sub SectorTreeIsBuiltAndLinkedToIUS()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' Health is a top-level sector (parent -1, NId 1), Nutrition sits under it with NId 2,
            ' and the goal G1 is of another classification type.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_IC(Queries.QueryType.Insert, "Health", "", "S1", -99, -1, False, Queries.ClassificationType.Sector))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_IC(Queries.QueryType.Insert, "Nutrition", "", "S2", -99, 1, False, Queries.ClassificationType.Sector))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_IC(Queries.QueryType.Insert, "Health goal", "", "G1", -99, -1, False, Queries.ClassificationType.Goal))
            ' Only the two sectors count; the goal is left out by its type.
            Assert.Equal(2, oDB.ExtractDataView(oQueries.Get_IC_Info_Type(Queries.ClassificationType.Sector)).Count)
            Assert.Equal("Nutrition", oDB.ExtractDataView(oQueries.Indicator_GetTreeNodes(Queries.ClassificationType.Sector, 1))(0)("IC_Name"))
            ' With NId -99, any sector named Nutrition under parent 1 is a duplicate; with
            ' Nutrition's own NId 2, its own row doesn't count.
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_IC_Duplicate_Name("Nutrition", -99, 1, Queries.ClassificationType.Sector)).Count)
            Assert.Equal(0, oDB.ExtractDataView(oQueries.Get_IC_Duplicate_Name("Nutrition", 2, 1, Queries.ClassificationType.Sector)).Count)

            ' Two IUS rows, NIds 1 and 2, both of indicator 5; both are then linked to Nutrition,
            ' IC NId 2.
            oDB.ExecuteNonQuery("INSERT INTO UT_Indicator_Unit_Subgroup (Indicator_NId, Unit_NId, Subgroup_Val_NId) VALUES (5, 1, 1), (5, 1, 2)")
            oDB.ExecuteNonQuery(oQueries.DB_Insert_IUS_IC(1, 2))
            oDB.ExecuteNonQuery(oQueries.DB_Insert_IUS_IC(2, 2))
            Assert.Equal(2, oDB.ExtractDataView(oQueries.Get_IC_IUS_NIDs(2, Queries.ClassificationType.Sector)).Count)
            ' Through the link, indicator 5's sector is found with the SC code as Nutrition.
            Assert.Equal("Nutrition", oDB.ExtractDataView(oQueries.GetIC_IUS(5, "SC", False))(0)("IC_Name"))
            ' Unlinking IUS 1 leaves one of the two listed IUS linked; the -1 call then removes
            ' the remaining link of the IC.
            oDB.ExecuteNonQuery(oQueries.DB_DELETE_IUS_IC("1", 2))
            Assert.Equal(1L, CLng(oDB.ExecuteScalar(oQueries.Get_IC_IUS_NIDsCount(2, "1,2"))))
            oDB.ExecuteNonQuery(oQueries.DB_DELETE_IUS_IC("-1", 2))
            Assert.Equal(0L, CLng(oDB.ExecuteScalar(oQueries.Get_IC_IUS_NIDsCount(2, "1,2"))))
        End Using
    End Sub

    <Fact>
    Public Sub AreaTreeListsChildrenLevelsAndDuplicates()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' India gets NId 1, then Delhi NId 2 and Assam NId 3, both under parent 1 at level 2.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, -1, "IND", "India", "G1", 1, "", "", True))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, 1, "IND001", "Delhi", "G2", 2, "", "", False))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, 1, "IND002", "Assam", "G3", 2, "", "", False))
            ' Both children of area 1 come back, and Assam, added last, is listed before Delhi.
            Dim oChildren As DataView = oDB.ExtractDataView(oQueries.Get_AreaInfo_IDs("1", Queries.IDType.Parent_NId, True))
            Assert.Equal(2, oChildren.Count)
            Assert.Equal("Assam", oChildren(0)("Area_Name"))
            Assert.Equal(2, oDB.ExtractDataView(oQueries.Get_AreaInfo_IDs("2", Queries.IDType.SameLevelAreas)).Count)
            Assert.Equal("Delhi", oDB.ExtractDataView(oQueries.Get_AreaInfo_IDs("'IND001'", Queries.IDType.Area_ID))(0)("Area_Name"))
            ' Checking Assam while editing NId 2 finds NId 3 under parent 1 with that name;
            ' checking Assam's own ID with its NId 3 finds nothing.
            Assert.Equal(1, oDB.ExtractDataView(oQueries.Get_Area_Duplicate_Name("Assam", 2, 1, True, True)).Count)
            Assert.Equal(0, oDB.ExtractDataView(oQueries.Get_Area_Duplicate_Name("IND002", 3, 1, False, False)).Count)
            Assert.Equal(2, CInt(oDB.ExecuteScalar(oQueries.Get_AreaMaxLevel())))
        End Using
    End Sub

    <Fact>
    Public Sub DataEntryGridCrossesTheSelectionAndFindsStoredValues()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' One IUS, NId 1, from indicator, unit and subgroup 1. The areas are North (A1, NId 1)
            ' and South (A2, NId 2), and the time 2005 is NId 1.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Literacy", "LIT", "", True, "", ""))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Unit(Queries.QueryType.Insert, "Percent", "PCT", True, "", ""))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroupVal(Queries.QueryType.Insert, "Total", "T", True, -1, -1, -1, -1, "", ""))
            oDB.ExecuteNonQuery(oQueries.Insert_IUSInfo_Ids(1, 1, 1))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, -1, "A1", "North", "GA1", 1, "", "", False))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, -1, "A2", "South", "GA2", 1, "", "", False))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Time(Queries.QueryType.Insert, "2005", ""))
            ' WHO is the parent source with NId 1, and WHO_2005 is the child source with NId 2
            ' under it; the data links to the child.
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Insert, "WHO", "", "", "P", 0, -1, ""))
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Insert, "WHO", "WHO_2005", "", "S", 1, -1, ""))
            ' The stored value 41 is for IUS 1, time 1, area 2 (South) and source 2.
            oDB.ExecuteNonQuery(oQueries.Save_Data(Queries.QueryType.Insert, "1", "1", "2", "2", "41", "", "", "", -1, ""))

            ' The grid crosses IUS 1, areas 1 and 2, time 1 and source 2, giving one row per area
            ' whether or not a value is stored; ordering by Area_ID puts North first.
            Dim oGrid As DataTable = oDB.ExecuteDataset(oQueries.GetSelectedDataValues("1", "1,2", "1", "2", True, "A.Area_ID")).Tables(0)
            Assert.Equal(2, oGrid.Rows.Count)
            Assert.Equal("North", oGrid.Rows(0)("Area_Name"))
            ' Sources are read back through the IC_Name column.
            Assert.Equal("WHO_2005", oGrid.Rows(0)("IC_Name"))
            ' The stored-data query over the same selection returns only South's row, whose area
            ' and source NIds are both 2.
            Dim oStored As DataTable = oDB.ExecuteDataset(oQueries.getdata("1", "1,2", "1", "2", False)).Tables(0)
            Assert.Equal(1, oStored.Rows.Count)
            Assert.Equal(2, CInt(oStored.Rows(0)(4)))
            Assert.Equal(2, CInt(oStored.Rows(0)(6)))
        End Using
    End Sub

    <Fact>
    Public Sub SplitKeepsOnlyTheListedElements()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' Three data rows: IUS 1 at time 1 in area 1, IUS 1 at time 2 in area 2, and IUS 2 at
            ' time 1 in area 2.
            oDB.ExecuteNonQuery("INSERT INTO UT_Data (IUSNId, TimePeriod_NId, Area_NId, Source_NId, Data_Value) VALUES (1, 1, 1, 1, '5'), (1, 2, 2, 1, '6'), (2, 1, 2, 1, '7')")
            ' Keeping time NIds 0 and 1 removes the time 2 row, and the two rows left lie in two
            ' areas.
            oDB.ExecuteNonQuery(oQueries.SPT_DeleteData("0,1", "TimePeriod_NId"))
            Assert.Equal(2, oDB.ExtractDataView(oQueries.SPT_GetAreaNID_DataTable()).Count)
            ' Without a column name the default key column is used; keeping 0 and 2 leaves only
            ' the row of IUS 2 in area 2.
            oDB.ExecuteNonQuery(oQueries.SPT_DeleteData("0,2"))
            Assert.Equal("7", oDB.ExecuteScalar("SELECT Data_Value FROM UT_Data"))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, -1, "A1", "North", "GA1", 1, "", "", False))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, -1, "A2", "South", "GA2", 1, "", "", False))
            ' Areas are split the same way: with 0 and 2 kept, North, NId 1, goes.
            oDB.ExecuteNonQuery(oQueries.SPT_DeleteArea("0,2"))
            Assert.Equal("South", oDB.ExecuteScalar("SELECT Area_Name FROM UT_Area_en"))
        End Using
    End Sub
    <Fact>
    Public Sub RecommendedSourceIsChosenPerSourceLink()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Literacy", "LIT", "", True, "", ""))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Unit(Queries.QueryType.Insert, "Percent", "PCT", False, "", ""))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroupVal(Queries.QueryType.Insert, "Total", "T", False, -1, -1, -1, -1, "", ""))
            oDB.ExecuteNonQuery(oQueries.Insert_IUSInfo_Ids(1, 1, 1))
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Insert, "WHO", "", "", "P", 0, -1, ""))
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Insert, "WHO", "WHO_2005", "", "S", 1, -1, ""))
            ' IUS 1 is linked to source 2 and then to the sector Health, which gets IC NId 3.
            oDB.ExecuteNonQuery(oQueries.InsertSourceIUS_IUS(1, 2))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_IC(Queries.QueryType.Insert, "Health", "", "S1", -99, -1, False, Queries.ClassificationType.Sector))
            oDB.ExecuteNonQuery(oQueries.InsertSourceIUS_IUS(1, 3))

            ' Only the source link is listed, not the sector link, and it starts as not
            ' recommended.
            Dim oLinks As DataView = oDB.ExtractDataView(oQueries.REC_SRC_GetData())
            Assert.Equal(1, oLinks.Count)
            Assert.Equal("WHO_2005", oLinks(0)("IC_Name"))
            Assert.False(CBool(oLinks(0)("RecommendedSource")))
            ' The row is updated by its IC_IUSNId, and Checked turns RecommendedSource on.
            oDB.ExecuteNonQuery(oQueries.REC_SRC_UpdateRecommendation(oLinks(0)("IC_IUSNId").ToString(), System.Windows.Forms.CheckState.Checked))
            Assert.True(CBool(oDB.ExtractDataView(oQueries.REC_SRC_GetData())(0)("RecommendedSource")))
        End Using
    End Sub
End Class
