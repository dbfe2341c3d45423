Imports DI5_DAQuery

''' <summary>The queries that the registry update (part 024) rests on, run on MariaDB tables.</summary>
Public Class RegistryQueriesTests
    Implements IClassFixture(Of MariaDbFixture)

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    <Fact>
    Public Sub RegistryRowsOfAVersionCopyIndicatorsAndDeleteByGId()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' The local registry version is 3. The registry holds one change at version 3 and one
            ' at version 2.
            oDB.ExecuteNonQuery("INSERT INTO DB_Registry_Version VALUES (3)")
            oDB.ExecuteNonQuery("INSERT INTO UT_Registry VALUES (3, 'UT_IND', 'UPD', '1', 'en'), (2, 'UT_UNIT', 'NEW', '1', 'en')")
            Assert.Equal(3, CInt(oDB.ExecuteScalar(oQueries.Get_RegistryVersion(True))))
            ' Only changes of the asked version come back: the UT_IND row and not the version 2
            ' one.
            Dim oChanges As DataView = oDB.ExtractDataView(oQueries.Get_RegistryVersionDetails(3))
            Assert.Equal(1, oChanges.Count)
            Assert.Equal("UT_IND", oChanges(0)("Reg_TableName"))

            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Literacy", "LIT", "", True, "", ""))
            ' The apostrophe in O'Brien rate has to survive the quoting of the insert text for the
            ' two-row count below to hold.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "O'Brien rate", "OBR", "info", False, "", ""))
            ' Indicator rows are fetched by an NId list, 1 and 2, over the given key column and
            ' field list.
            Dim oOnline As DataView = oDB.ExtractDataView(oQueries.Get_RegistryTableDetails("Indicator", "Indicator_Name, Indicator_GId", "1,2", "Indicator_NId"))
            Assert.Equal(2, oOnline.Count)

            ' An update without a key field finds the indicator by its GId.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Update, "Literacy rate", "LIT", "new info", True, "", ""))
            Assert.Equal("Literacy rate", oDB.ExecuteScalar("SELECT Indicator_Name FROM UT_Indicator_en WHERE Indicator_GId = 'LIT'"))
            ' The delete goes by GId, so OBR goes and LIT stays.
            oDB.ExecuteNonQuery(oQueries.DB_Delete_Indicator("OBR"))
            Assert.Equal(1L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Indicator_en")))

            ' The local version moves from 3 to 4.
            oDB.ExecuteNonQuery(oQueries.DB_Update_LocalRegistry(4))
            Assert.Equal(4, CInt(oDB.ExecuteScalar(oQueries.Get_RegistryVersion(True))))
        End Using
    End Sub

    <Fact>
    Public Sub SubgroupValueUpdateKeepsTheSubgroupsGivenAsMinusOne()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' Sex code 7 is set on insert, and the other subgroup codes are -1.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroupVal(Queries.QueryType.Insert, "Female", "F", True, -1, 7, -1, -1, "", ""))
            ' The update renames the value to Female 15+ and sets age 3 while passing -1 for sex;
            ' the read back shows that sex stays 7.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroupVal(Queries.QueryType.Update, "Female 15+", "F", True, 3, -1, -1, -1, "", ""))
            ' Names go in as a quoted SQL list, as the GIds do in the delete below.
            Dim oRow As DataRowView = oDB.ExtractDataView(oQueries.Get_SubgroupValInfo_Ids("'Female 15+'", Queries.IDType.Name))(0)
            Assert.Equal(7, CInt(oRow("Subgroup_Val_Sex")))
            Assert.Equal(3, CInt(oRow("Subgroup_Val_Age")))
            oDB.ExecuteNonQuery(oQueries.DB_Delete_SubGroupVals_GID("'F'"))
            ' Once the only subgroup value is deleted, the lookup with an empty list finds
            ' nothing.
            Assert.Equal(0, oDB.ExtractDataView(oQueries.Get_SubgroupValInfo_Ids("", Queries.IDType.NId)).Count)
        End Using
    End Sub

    <Fact>
    Public Sub AreaUpdateByGIdKeepsTheParentAndDeleteByGId()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' India is area NId 1 at level 1, and Delhi is added under parent 1 at level 2.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, -1, "IND", "India", "G1", 1, "", "", True))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Insert, -1, 1, "IND001", "Delhi", "G2", 2, "", "", True))
            ' The update passes -1 for the NId and the parent and names the area by GId G2 in its
            ' last argument; the parent stays 1.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Area(Queries.QueryType.Update, -1, -1, "IND001", "New Delhi", "G2", 2, "map", "", True, "G2"))
            Dim oArea As DataView = oDB.ExtractDataView("SELECT * FROM UT_Area_en WHERE Area_GId = 'G2'")
            Assert.Equal("New Delhi", oArea(0)("Area_Name"))
            Assert.Equal(1, CInt(oArea(0)("Area_Parent_NId")))
            ' The delete passes NId -1 and removes by GId, leaving India alone.
            oDB.ExecuteNonQuery(oQueries.DB_Delete_Area(-1, "G2"))
            Assert.Equal(1L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Area_en")))
        End Using
    End Sub
End Class
