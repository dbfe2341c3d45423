''' <summary>
''' The DevInfo tables that the queries under test name, made in the test database with the
''' columns that the callers read and write (dataset prefix UT, language en).
''' </summary>
Public Module DevInfoTables
    ''' <summary>
    ''' Each entry is a table name, a space, then its column list; the text before the first space
    ''' is the name, so names must not contain spaces. Tables named with UT_ carry the dataset
    ''' prefix and those ending in _en the language, while DB_ and User tables belong to no dataset.
    ''' The tests rely on the AUTO_INCREMENT NIds starting at 1 in new tables when they write NIds 1
    ''' and 2 by hand.
    ''' </summary>
    Private ReadOnly Tables() As String = {
        "DB_Available_Databases (AvlDB_NId INT AUTO_INCREMENT PRIMARY KEY, AvlDB_Name VARCHAR(255), AvlDB_Prefix VARCHAR(10), AvlDB_Default TINYINT(1))",
        "DB_Registry_Version (Reg_Version INT)",
        "UT_Registry (Reg_Version INT, Reg_TableName VARCHAR(50), Reg_Mode VARCHAR(3), Reg_FldNId VARCHAR(255), Reg_LngCode_Updated VARCHAR(5))",
        "UT_Language (Language_NId INT AUTO_INCREMENT PRIMARY KEY, Language_Name VARCHAR(50), Language_Code VARCHAR(5), Language_Default TINYINT(1))",
        "UT_Indicator_en (Indicator_NId INT AUTO_INCREMENT PRIMARY KEY, Indicator_Name VARCHAR(255), Indicator_GId VARCHAR(60), Indicator_Info TEXT, Indicator_Global TINYINT(1))",
        "UT_Unit_en (Unit_NId INT AUTO_INCREMENT PRIMARY KEY, Unit_Name VARCHAR(255), Unit_GId VARCHAR(60), Unit_Global TINYINT(1))",
        "UT_Subgroup_en (Subgroup_NId INT AUTO_INCREMENT PRIMARY KEY, Subgroup_Name VARCHAR(255), Subgroup_GId VARCHAR(60), Subgroup_Global TINYINT(1), Subgroup_Type INT)",
        "UT_Subgroup_Vals_en (Subgroup_Val_NId INT AUTO_INCREMENT PRIMARY KEY, Subgroup_Val VARCHAR(255), Subgroup_Val_GId VARCHAR(60), Subgroup_Val_Global TINYINT(1), " &
            "Subgroup_Val_Age INT, Subgroup_Val_Sex INT, Subgroup_Val_Location INT, Subgroup_Val_Others INT)",
        "UT_Indicator_Unit_Subgroup (IUSNId INT AUTO_INCREMENT PRIMARY KEY, Indicator_NId INT, Unit_NId INT, Subgroup_Val_NId INT, Min_Value DOUBLE, Max_Value DOUBLE)",
        "UT_Indicator_Classifications_en (IC_NId INT AUTO_INCREMENT PRIMARY KEY, IC_Parent_NId INT, IC_GId VARCHAR(60), IC_Name VARCHAR(255), IC_Global TINYINT(1), IC_Info TEXT, IC_Type VARCHAR(2))",
        "UT_Indicator_Classifications_IUS (IC_IUSNId INT AUTO_INCREMENT PRIMARY KEY, IC_NId INT, IUSNId INT, RecommendedSource TINYINT(1) DEFAULT 0)",
        "UT_Area_en (Area_NId INT AUTO_INCREMENT PRIMARY KEY, Area_Parent_NId INT, Area_ID VARCHAR(255), Area_Name VARCHAR(255), Area_GId VARCHAR(60), Area_Level INT, " &
            "Area_Map VARCHAR(255), Area_Block TEXT, Area_Global TINYINT(1))",
        "UT_TimePeriod (TimePeriod_NId INT AUTO_INCREMENT PRIMARY KEY, TimePeriod VARCHAR(255))",
        "UT_FootNote_en (FootNote_NId INT AUTO_INCREMENT PRIMARY KEY, FootNote VARCHAR(255), FootNote_GId VARCHAR(60))",
        "UT_Data (Data_NId INT AUTO_INCREMENT PRIMARY KEY, IUSNId INT, TimePeriod_NId INT, Area_NId INT, Source_NId INT, Data_Value VARCHAR(255), Start_Date DATETIME, " &
            "End_Date DATETIME, Data_Denominator VARCHAR(255), FootNote_NId INT)",
        "User (User_NId INT AUTO_INCREMENT PRIMARY KEY, User_Name CHAR(50), User_PWD CHAR(50), isAdmin TINYINT, isLoggedIn TINYINT)",
        "User_Access (User_Access_NId INT AUTO_INCREMENT PRIMARY KEY, User_NId INT, DB_Prefix CHAR(9), Access_To CHAR(1), Last_Login DATETIME, Last_Logout DATETIME)",
        "UT_Assistant_Topic_en (Topic_NId INT AUTO_INCREMENT PRIMARY KEY, Topic_Name VARCHAR(255), Indicator_GId VARCHAR(255), Topic_Intro TEXT)",
        "UT_Assistant_en (Assistant_NId INT AUTO_INCREMENT PRIMARY KEY, Topic_NId INT, Assistant_Type VARCHAR(50), Assistant TEXT, Assistant_Order INT)"}

    ''' <summary>Drops and makes every table anew, empty.</summary>
    Public Sub Create(ByVal oDB As DI5_DB.DataBase)
        ' No entry declares a foreign key, so the tables can be dropped and made in any order.
        For Each sTable As String In Tables
            ' The name is cut at the first space: "UT_Data (Data_NId …" gives "UT_Data", and
            ' dropping it first lets the CREATE below succeed even when an earlier test left the
            ' table behind.
            oDB.ExecuteNonQuery("DROP TABLE IF EXISTS " & sTable.Substring(0, sTable.IndexOf(" ")))
            ' The whole entry, name and columns, follows CREATE TABLE as one statement.
            oDB.ExecuteNonQuery("CREATE TABLE " & sTable)
        Next
    End Sub

    ''' <summary>A Queries object on dataset UT in English.</summary>
    Public Function NewQueries() As DI5_DAQuery.Queries
        ' Prefix and language are given bare, without underscores, and the tests expect queries
        ' built this way to work on the UT_ and _en tables made above.
        Dim oQueries As New DI5_DAQuery.Queries
        oQueries.TablePrefix = "UT"
        oQueries.Language = "en"
        Return oQueries
    End Function
End Module
