Imports DI5_DAQuery

''' <summary>Saving data values (data entry, WDI and spreadsheet imports): time periods,
''' footnotes, sources, IUS-source links and the values, on MariaDB tables.</summary>
Public Class DataQueriesTests
    Implements IClassFixture(Of MariaDbFixture)

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    <Fact>
    Public Sub ValueIsSavedOnceAndThenReplaced()
        ' NewQueries from DevInfoTables gives dataset UT in English, and Create empties every
        ' table, so NIds start at 1 in each test.
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Time(Queries.QueryType.Insert, "2005", ""))
            Dim sTimeNId As String = oDB.ExtractDataView(oQueries.GetTimePeriod("2005", Queries.IDType.Name))(0)("TimePeriod_NId").ToString()

            ' Check_Existance looks up a value by IUS, time period, area and source, and finds no
            ' row before the first save.
            Assert.Equal(0, oDB.ExecuteDataset(oQueries.Check_Existance("1", sTimeNId, "4", "5")).Tables(0).Rows.Count)
            ' The integer argument is the footnote NId, as the later update that sets it to 8
            ' shows.
            oDB.ExecuteNonQuery(oQueries.Save_Data(Queries.QueryType.Insert, "1", sTimeNId, "4", "5", "12.5", "", "", "", -1, ""))
            Dim sDataNId As String = oDB.ExecuteDataset(oQueries.Check_Existance("1", sTimeNId, "4", "5")).Tables(0).Rows(0)("Data_NId").ToString()
            ' Updating with the existing Data_NId replaces the value and denominator on the same
            ' row, so the count checked below stays 1.
            oDB.ExecuteNonQuery(oQueries.WDI_Save_Data(Queries.QueryType.Update, "1", sTimeNId, "4", "5", "13", "", "", "2", -99, sDataNId))
            ' An update with no IUS changes only the footnote.
            oDB.ExecuteNonQuery(oQueries.WDI_Save_Data(Queries.QueryType.Update, "", "", "", "", "", "", "", "", 8, sDataNId))
            Dim oRow As DataRow = oDB.ExecuteDataset("SELECT * FROM UT_Data").Tables(0).Rows(0)
            ' Data_Value is a VARCHAR column, so the value comes back as the string "13".
            Assert.Equal("13", oRow("Data_Value"))
            Assert.Equal("2", oRow("Data_Denominator"))
            Assert.Equal(8, CInt(oRow("FootNote_NId")))
            Assert.Equal(1L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Data")))
        End Using
    End Sub

    <Fact>
    Public Sub FootnoteIsFoundByTextWithItsNIdSecond()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery(oQueries.Insert_Footnotes("Provisional", -1, False, "_en"))
            Dim iNId As Integer = CInt(oDB.ExecuteScalar("SELECT @@IDENTITY"))
            Dim oFound As DataTable = oDB.ExecuteDataset(oQueries.Get_Footnotes("Provisional", Queries.IDType.Name)).Tables(0)
            ' The lookup by text returns the footnote's NId in the second column, index 1.
            Assert.Equal(iNId, CInt(oFound.Rows(0).Item(1)))
            ' Given an existing NId and True, the test expects the row with that NId to hold the
            ' new text afterwards.
            oDB.ExecuteNonQuery(oQueries.Insert_Footnotes("Estimate", iNId, True, ""))
            Assert.Equal("Estimate", oDB.ExecuteDataset(oQueries.Get_Footnotes(iNId.ToString(), Queries.IDType.NId)).Tables(0).Rows(0).Item(0))
        End Using
    End Sub

    <Fact>
    Public Sub SourceIsAddedBelowItsPublisherAndLinkedToTheIUS()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' DB_SelectSource with True looks among publishers and with False among sources;
            ' neither exists yet.
            Assert.Equal(0, oDB.ExecuteDataset(oQueries.DB_SelectSource("WHO", True)).Tables(0).Rows.Count)
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Insert, "WHO", "WHO_Survey_2005", "", "G1", 0, -1, "_en"))
            Dim iPublisher As Integer = CInt(oDB.ExecuteDataset(oQueries.DB_SelectSource("WHO", True)).Tables(0).Rows(0).Item(0))
            ' Passing the publisher's NId as parent places the source below it, which
            ' IC_Parent_NId shows.
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Insert, "WHO", "WHO_Survey_2005", "meta", "G2", iPublisher, -1, "_en"))
            Dim oSource As DataRow = oDB.ExecuteDataset(oQueries.DB_SelectSource("WHO_Survey_2005", False)).Tables(0).Rows(0)
            Assert.Equal(iPublisher, CInt(oSource("IC_Parent_NId")))
            Dim iSource As Integer = CInt(oSource("IC_Nid"))

            ' ExecuteScalar gives Nothing when the query returns no row, which is how a missing
            ' IUS-source link shows.
            Assert.Null(oDB.ExecuteScalar(oQueries.CheckIUSExistance_IUS(3, iSource)))
            oDB.ExecuteNonQuery(oQueries.InsertSourceIUS_IUS(3, iSource))
            Assert.Equal(iSource, CInt(oDB.ExecuteScalar(oQueries.CheckIUSExistance_IUS(3, iSource))))
            ' The parent found from the source's NId is the publisher it was added below.
            Assert.Equal(iPublisher, CInt(oDB.ExecuteScalar(oQueries.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(iSource))))

            ' An update keyed by the source's NId renames it, leaving exactly one row named
            ' WHO_Survey_2006.
            oDB.ExecuteNonQuery(oQueries.DB_AddSource(Queries.QueryType.Update, "WHO", "WHO_Survey_2006", "", "", iSource, -1, ""))
            Assert.Equal(1, oDB.ExecuteDataset(oQueries.DB_SelectSource("WHO_Survey_2006", False)).Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DatasetPrefixAndDefaultLanguageComeFirst()
        Dim oQueries As New Queries
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' Only the second dataset is the default, so picking it proves the default is chosen
            ' and not simply the first row.
            oDB.ExecuteNonQuery("INSERT INTO DB_Available_Databases (AvlDB_Name, AvlDB_Prefix, AvlDB_Default) VALUES ('Other', 'XX', 0), ('World', 'UT', 1)")
            oDB.ExecuteNonQuery("INSERT INTO UT_Language (Language_Name, Language_Code, Language_Default) VALUES ('English', 'en', 0), ('French', 'fr', 1)")
            ' With no prefix set, Import_Prefix reads the default dataset's prefix, which comes
            ' back with its underscore ("UT_").
            oQueries.TablePrefix = oDB.ExecuteScalar(oQueries.Import_Prefix())
            Assert.Equal("UT_", oQueries.TablePrefix)
            Assert.Equal("UT", oDB.ExecuteDataset(oQueries.DE_GetDatabase()).Tables(0).Rows(0)("AvlDB_Prefix"))
            ' French is the default though English was inserted first, so the default row comes
            ' first.
            Assert.Equal("fr", oDB.ExtractDataView(oQueries.GetDefaultLanguages("", True))(0)("Language_Code"))
            Assert.Equal(2L, CLng(oDB.ExecuteScalar(oQueries.check_language_exists("en", "_fr", False))))
            Assert.Equal(0L, CLng(oDB.ExecuteScalar(oQueries.check_language_exists("en", "", True))))
            oQueries.Language = "_fr"
            Assert.Equal("_fr", oQueries.Language)
            ' The saved file's name without folder or extension becomes the UT dataset's name:
            ' "/tmp/Saved World.mdb" gives "Saved World".
            oDB.ExecuteNonQuery(oQueries.SPT_Insert_newDBName("/tmp/Saved World.mdb"))
            Assert.Equal("Saved World", oDB.ExecuteScalar("SELECT AvlDB_Name FROM DB_Available_Databases WHERE AvlDB_Prefix = 'UT'"))
        End Using
    End Sub

    <Fact>
    Public Sub SpreadsheetImportFindsIUSByGIdsAndAddsSources()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Literacy rate", "LIT", "", True, "", ""))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Unit(Queries.QueryType.Insert, "Percent", "PCT", True, "", ""))
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_SubGroupVal(Queries.QueryType.Insert, "Total", "T", True, -1, -1, -1, -1, "", ""))
            ' Indicator, unit and subgroup value each got NId 1 in the empty tables, so this
            ' single IUS row links them and gets IUSNId 1.
            oDB.ExecuteNonQuery("INSERT INTO UT_Indicator_Unit_Subgroup (Indicator_NId, Unit_NId, Subgroup_Val_NId) VALUES (1, 1, 1)")
            ' The IUS is found from the three GIds alone, as a spreadsheet row gives them.
            Assert.Equal(1, CInt(oDB.ExecuteScalar(oQueries.DxXLSGetIUSNId("LIT", "PCT", "T"))))
            ' Counts elements of the given kind that match the GId and name: one unit here, no
            ' subgroup for the second call.
            Assert.Equal(1L, CLng(oDB.ExecuteScalar(oQueries.DxXLSCheckExistenceWithGID("unit", "PCT", "Percent"))))
            Assert.Equal(0L, CLng(oDB.ExecuteScalar(oQueries.DxXLSCheckExistenceWithGID("subgroup", "T", "Female"))))
            ' A parent of "-1" adds the source at publisher level, where DB_SelectSource with True
            ' finds it.
            oDB.ExecuteNonQuery(oQueries.DxXLSInsertSource("-1", "G", "UNICEF", "SR"))
            Assert.Equal(1, oDB.ExecuteDataset(oQueries.DB_SelectSource("UNICEF", True)).Tables(0).Rows.Count)
            oDB.ExecuteNonQuery(oQueries.DxXLSDeleteSource())
            ' After DxXLSDeleteSource the classification table holds no rows.
            Assert.Equal(0L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Indicator_Classifications_en")))
        End Using
    End Sub
End Class
