Imports DI5_DAQuery

''' <summary>The import wizard's work tables: matching source elements to target ones and moving
''' the staged values into the target, on MariaDB; the Access-only steps are checked as text.</summary>
Public Class ImportQueriesTests
    Implements IClassFixture(Of MariaDbFixture)

    ''' <summary>
    ''' xUnit gives one MariaDbFixture to all tests of this class, so they share one database.
    ''' </summary>
    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    <Fact>
    Public Sub UnmatchedIndicatorIsMappedToAnUnlinkedTargetIndicator()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' The work table can remain in the shared database from another run, so it is dropped
            ' before Create_TempBlankTable makes it.
            oDB.ExecuteNonQuery("DROP TABLE IF EXISTS _IndicatorUM")
            oDB.ExecuteNonQuery(oQueries.Create_TempBlankTable("IND"))
            ' The target indicator Literacy rate gets NId 1. The source name Literacy differs from
            ' it, so the next check finds no match.
            oDB.ExecuteNonQuery(oQueries.DB_InsertUpdate_Indicator(Queries.QueryType.Insert, "Literacy rate", "LIT", "", True, "", ""))
            Assert.Equal(0, oDB.ExecuteDataset(oQueries.CheckValuesExists("Literacy", "IND", 2)).Tables(0).Rows.Count)
            oDB.ExecuteNonQuery(oQueries.InsertTableBlank("IND", "", "SRC1", "Literacy"))

            ' Before linking, the target counts as unlinked: its NId 1 is in column 3 and its name
            ' in column 4.
            Dim oTargets As DataTable = oDB.ExecuteDataset(oQueries.getUnlinkedTarget("IND")).Tables(0)
            Assert.Equal(1, CInt(oTargets.Rows(0)(3)))
            Assert.Equal("Literacy rate", oTargets.Rows(0)(4))
            Assert.Equal("SRC1", oDB.ExecuteDataset(oQueries.getUnlinkedTargetCombo("IND", 0)).Tables(0).Rows(0)("Indicator_GId"))

            ' UpdateStatus marks the SRC1 work row as matched to Literacy rate, and LinkIndicator
            ' ties the source name to target NId 1.
            oDB.ExecuteNonQuery(oQueries.UpdateStatus("IND", "SRC1", "Literacy rate", True))
            oDB.ExecuteNonQuery(oQueries.LinkIndicator("IND", "Literacy", 1, False))
            ' With 1 the combo query returns the mapped pairs, source name first and target name
            ' second; with 0 it returned the unmatched source rows.
            Dim oMapped As DataRow = oDB.ExecuteDataset(oQueries.getUnlinkedTargetCombo("IND", 1)).Tables(0).Rows(0)
            Assert.Equal("Literacy", oMapped(0))
            Assert.Equal("Literacy rate", oMapped(1))
            Assert.Equal(0, oDB.ExecuteDataset(oQueries.getUnlinkedTarget("IND")).Tables(0).Rows.Count)
            Assert.Equal(0, oDB.ExecuteDataset(oQueries.getUnlinkedTargetCombo("IND", 0)).Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub StagedValuesReplaceExistingOnesAndAddTheRest()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery("DROP TABLE IF EXISTS _Data")
            oDB.ExecuteNonQuery(oQueries.Create_TempDataTable())
            ' The existing UT_Data row: IUS 7, time 1, area 2, source 3, value old.
            oDB.ExecuteNonQuery(oQueries.Save_Data(Queries.QueryType.Insert, "7", "1", "2", "3", "old", "", "", "", -1, ""))
            ' Two spreadsheet values of the same names: the IUS is set afterwards by name.
            oDB.ExecuteNonQuery(oQueries.Import_Save_Data(Queries.QueryType.Insert, "Lit", "Pct", "Total", 1, 1, 1, "1", "2005", "2", "IND", "3", "WHO", "new", "", "-1", ""))
            ' The first staged row clashes with the existing row; this one, for area 5, has no
            ' stored value.
            oDB.ExecuteNonQuery(oQueries.Import_Save_Data(Queries.QueryType.Insert, "Lit", "Pct", "Total", 1, 1, 1, "1", "2005", "5", "IND001", "3", "WHO", "9", "", "-1", ""))
            oDB.ExecuteNonQuery(oQueries.Import_Save_Data(Queries.QueryType.Update, "Lit", "Pct", "Total", -1, -1, -1, "", "", "", "", "", "", "", "", "", "7"))
            Assert.Equal(1, oDB.ExecuteDataset(oQueries.IMP_CheckUpdate_Duplicate_Data("Lit", "Pct", "Total", "IND", "1", "3", "", "", "", True)).Tables(0).Rows.Count)

            ' After the three bulk steps the area 2 row holds new and the area 5 row is added, so
            ' UT_Data has two rows.
            oDB.ExecuteNonQuery(oQueries.Bulk_Update())
            oDB.ExecuteNonQuery(oQueries.Bulk_Update_Data())
            oDB.ExecuteNonQuery(oQueries.BulkInsert_DataBase())
            ' The import log counts one row for each flag: one value replaced and one value added.
            Assert.Equal(1L, CLng(oDB.ExecuteScalar(oQueries.GetIMP_Log_DataValues(True))))
            Assert.Equal(1L, CLng(oDB.ExecuteScalar(oQueries.GetIMP_Log_DataValues(False))))
            Assert.Equal("new", oDB.ExecuteScalar("SELECT Data_Value FROM UT_Data WHERE Area_NId = 2"))
            Assert.Equal(2L, CLng(oDB.ExecuteScalar("SELECT COUNT(*) FROM UT_Data")))
            Assert.Equal(7, CInt(oDB.ExecuteDataset(oQueries.Getvaluesfromdatatable()).Tables(0).Rows(0)("IUSNId")))
        End Using
    End Sub

    <Fact>
    Public Sub AccessStepsNameTheirWorkAndLinkedTables()
        Dim oQueries As Queries = NewQueries()
        ' INDUM and FN name fixed underscore work tables, while a plain name such as FootNote gets
        ' the UT_ prefix and the _en suffix.
        Assert.Equal("DROP TABLE _IndicatorUM", oQueries.Droptable("INDUM"))
        Assert.Equal("DROP TABLE _FootNote", oQueries.Droptable("FN"))
        Assert.Equal("DROP TABLE UT_FootNote_en", oQueries.Droptable("FootNote"))
        Dim sData As String = oQueries.IMP_CreateData_DB("DATA", "lnk_Data", "")
        Assert.Contains("INTO _Data FROM lnk_Data L", sData)
        Assert.Contains("L.IUSNId AS SrcIUSNId", sData)
        ' Given a file path, the TIME step joins the staged rows to the source table by SrcNId and
        ' keeps only the rows of that file.
        Dim sTime As String = oQueries.IMP_CreateData_DB("TIME", "", "/tmp/src.mdb")
        Assert.Contains("D.SrcTimePeriod_NId = S.SrcNId", sTime)
        Assert.EndsWith("WHERE S.SrcDBName = '/tmp/src.mdb'", sTime)
        ' The [;DATABASE=path].[table] form lets Access SQL read a table from another database
        ' file.
        Assert.Contains("[;DATABASE=/tmp/src.mdb].[UT_Indicator_Classifications_en]", oQueries.CreateTempICIusTable("/tmp/src.mdb"))
    End Sub
End Class
