Imports DI5_DAQuery

''' <summary>What the online (MySQL) database jobs rest on: the login of a user on a dataset, the
''' notes tables made for MySQL, and the assistant's topics and texts.</summary>
Public Class OnlineQueriesTests
    Implements IClassFixture(Of MariaDbFixture)

    Private ReadOnly moFixture As MariaDbFixture

    Public Sub New(ByVal oFixture As MariaDbFixture)
        moFixture = oFixture
    End Sub

    <Fact>
    Public Sub UserLogsInOnlyWithPasswordAndAccessToTheDataset()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            ' The user gets NId 1 from the insert, and its access row gives the dataset prefix UT
            ' the access code D.
            oDB.ExecuteNonQuery("INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ('Admin', 'pw', 1, 0)")
            oDB.ExecuteNonQuery("INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES (1, 'UT', 'D')")
            ' User_Authenticate needs the name, the password and an access row for the prefix; a
            ' match returns the user's NId with its access code.
            Using oReader As Common.DbDataReader = oDB.ExecuteReader(oQueries.User_Authenticate("Admin", "pw", "UT"), CommandBehavior.Default)
                Assert.True(oReader.Read())
                Assert.Equal(1, CInt(oReader.Item("User_NId")))
                Assert.Equal("D", oReader.Item("Access_To"))
            End Using
            ' A wrong password gives no row, and so does a prefix with no access row, such as XX.
            Assert.Equal(0, oDB.ExtractDataView(oQueries.User_Authenticate("Admin", "wrong", "UT")).Count)
            Assert.Equal(0, oDB.ExtractDataView(oQueries.User_Authenticate("Admin", "pw", "XX")).Count)
            ' The user-management login checks only the name and password, with no dataset.
            Assert.Equal(1, oDB.ExtractDataView(oQueries.UserMgmt_Authenticate("Admin", "pw")).Count)

            ' UpdateSessionTime stamps Last_Login on the access row and User_LogStatus sets
            ' isLoggedIn to 1; both are read back straight from the tables.
            oDB.ExecuteNonQuery(oQueries.User_UpdateSessionTime("1", "UT", True))
            oDB.ExecuteNonQuery(oQueries.User_LogStatus(1, True))
            Assert.False(IsDBNull(oDB.ExecuteScalar("SELECT Last_Login FROM User_Access")))
            Assert.Equal(1, CInt(oDB.ExecuteScalar("SELECT isLoggedIn FROM User")))
            Assert.Equal("Admin", oDB.ExtractDataView(oQueries.UserMgmt_GetUsers("UT"))(0)("User_Name").ToString().Trim())
            ' Deleting the user's access to UT removes the user from that dataset's user list; the
            ' User row itself is not checked.
            oDB.ExecuteNonQuery(oQueries.UserMgmt_DeleteUserAccess(1, "UT"))
            Assert.Equal(0, oDB.ExtractDataView(oQueries.UserMgmt_GetUsers("UT")).Count)
        End Using
    End Sub

    <Fact>
    Public Sub NotesTablesAreMadeForMySqlAndTakeANote()
        Dim oQueries As Queries = NewQueries()
        ' The Create methods take a server code as their last argument; 3 is the code named MYSQL
        ' here.
        Const MYSQL As Integer = 3
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            ' The four notes tables are dropped first because the tests of this class share one
            ' database and the CREATE statements run each time.
            For Each sTable As String In New String() {"UT_Notes_en", "UT_Notes_Classification_en", "UT_Notes_Profile", "UT_Notes_Data"}
                oDB.ExecuteNonQuery("DROP TABLE IF EXISTS " & sTable)
            Next
            oDB.ExecuteNonQuery(oQueries.CreateNotes(True, "UT_", "en", MYSQL))
            oDB.ExecuteNonQuery(oQueries.CreateClassification(True, "UT_", "en", MYSQL))
            oDB.ExecuteNonQuery(oQueries.CreateProfile(True, "UT_", "en", MYSQL))
            oDB.ExecuteNonQuery(oQueries.CreateNotesData(True, "UT_", "en", MYSQL))
            ' The note names profile 1 and the link names note 1, both NIds coming from these
            ' inserts.
            oDB.ExecuteNonQuery("INSERT INTO UT_Notes_Profile (Profile_Name, Profile_EMail) VALUES ('Ann', 'ann@example.org')")
            oDB.ExecuteNonQuery("INSERT INTO UT_Notes_en (Profile_NId, Classification_NId, Notes, Notes_Approved) VALUES (1, 1, 'check', 0)")
            oDB.ExecuteNonQuery("INSERT INTO UT_Notes_Data (Notes_NId, Data_NId) VALUES (1, 9)")
            Assert.Equal(1, CInt(oDB.ExecuteScalar("SELECT Notes_NId FROM UT_Notes_en")))
            ' With server code -1 the notes table text is written with the Access COUNTER type.
            Assert.Contains("COUNTER", oQueries.CreateNotes(False, "UT_", "en", -1))
        End Using
    End Sub

    <Fact>
    Public Sub AssistantTopicsAndTextsAreKeptAndReordered()
        Dim oQueries As Queries = NewQueries()
        Using oDB As DI5_DB.DataBase = moFixture.Open()
            DevInfoTables.Create(oDB)
            oDB.ExecuteNonQuery(oQueries.InsertTopicInfo("UT_Assistant_Topic_en", "Health", "LIT", "intro"))
            oDB.ExecuteNonQuery(oQueries.UpdateTopicIntro("UT_Assistant_Topic_en", "new intro", "Health", "", ""))
            Assert.Equal("new intro", oDB.ExtractDataView(oQueries.GetTopicIntro("UT_Assistant_Topic_en", "Health", ""))(0)("Topic_Intro"))
            ' Two texts for topic 1 get view orders 2 and 1, so ordering by Assistant_Order puts
            ' text two first.
            oDB.ExecuteNonQuery(oQueries.CreateNewAssistantInfo("UT_Assistant_en", 1, "IND", "text one", 2))
            oDB.ExecuteNonQuery(oQueries.CreateNewAssistantInfo("UT_Assistant_en", 1, "MAP", "text two", 1))
            ' The where and order text goes in as written, and the join with the topic table
            ' supplies the indicator GId.
            Dim oTexts As DataView = oDB.ExtractDataView(oQueries.GetAssistantWTopicInfo("UT_", "en", " where T.Topic_Name = 'Health' order by A.Assistant_Order"))
            Assert.Equal("text two", oTexts(0)("Assistant"))
            Assert.Equal("LIT", oTexts(0)("Indicator_GId"))
            ' Moving MAP to order 5 puts the IND text, Assistant_NId 1, first in the topic's list.
            oDB.ExecuteNonQuery(oQueries.UpdateViewSequence("UT_Assistant_en", 5, "1", "MAP"))
            Assert.Equal(1, CInt(oDB.ExtractDataView(oQueries.GetALLTopics("UT_Assistant_en", " where Topic_Nid=1 Order by Assistant_Order asc"))(0)("Assistant_NId")))
            ' The delete takes its NIds as text that starts with a comma; afterwards topic 1 has
            ' no texts.
            oDB.ExecuteNonQuery(oQueries.DeleteTopicFrmAssistant("UT_Assistant_en", ",1,2"))
            Assert.Equal(0, oDB.ExtractDataView(oQueries.GetAssistantNid("UT_Assistant_en", 1, "")).Count)
        End Using
    End Sub
End Class
