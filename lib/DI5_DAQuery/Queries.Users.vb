Partial Public Class Queries
    ' The users of an online database: User (User_NId, User_Name, User_PWD, isAdmin, isLoggedIn)
    ' and User_Access (User_Access_NId, User_NId, DB_Prefix, Access_To A/D/T, Last_Login,
    ' Last_Logout), one access row per user and dataset prefix.

    Private Shared Function NowLiteral() As String
        Return Q(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
    End Function

    ''' <summary>Access_To, User_NId and isAdmin of a user with this name and password on the dataset.</summary>
    Public Function User_Authenticate(ByVal sUserName As String, ByVal sPassword As String, ByVal sDBPrefix As String) As String
        Return "SELECT UA.Access_To, U.User_NId, U.isAdmin FROM User U INNER JOIN User_Access UA ON U.User_NId = UA.User_NId" & _
               " WHERE U.User_Name = " & Q(sUserName) & " AND U.User_PWD = " & Q(sPassword) & " AND UA.DB_Prefix = " & Q(sDBPrefix)
    End Function

    ''' <summary>Stamps the login time (bLogin) or the logout time of a user on a dataset.</summary>
    Public Function User_UpdateSessionTime(ByVal sUserNId As String, ByVal sDBPrefix As String, ByVal bLogin As Boolean) As String
        Return "UPDATE User_Access SET " & If(bLogin, "Last_Login", "Last_Logout") & " = " & NowLiteral() & _
               " WHERE User_NId = " & N(sUserNId) & " AND DB_Prefix = " & Q(sDBPrefix)
    End Function

    Public Function User_ClearLogoutTime(ByVal sUserNId As String, ByVal sDBPrefix As String) As String
        Return "UPDATE User_Access SET Last_Logout = NULL WHERE User_NId = " & N(sUserNId) & " AND DB_Prefix = " & Q(sDBPrefix)
    End Function

    Public Function User_LogStatus(ByVal iUserNId As Integer, ByVal bLoggedIn As Boolean) As String
        Return "UPDATE User SET isLoggedIn = " & If(bLoggedIn, "1", "0") & " WHERE User_NId = " & N(iUserNId)
    End Function

    ''' <summary>User_NId and isAdmin of an administrator with this name and password.</summary>
    Public Function UserMgmt_Authenticate(ByVal sUserName As String, ByVal sPassword As String) As String
        Return "SELECT User_NId, isAdmin FROM User WHERE User_Name = " & Q(sUserName) & " AND User_PWD = " & Q(sPassword) & " AND isAdmin = 1"
    End Function

    ''' <summary>The users of a dataset (User_NId, User_Name, User_PWD, isAdmin, isLoggedIn, Access_To, Last_Login, Last_Logout).</summary>
    Public Function UserMgmt_GetUsers(ByVal sDBPrefix As String) As String
        Return "SELECT U.User_NId, U.User_Name, U.User_PWD, U.isAdmin, U.isLoggedIn, UA.Access_To, UA.Last_Login, UA.Last_Logout FROM User U INNER JOIN User_Access UA ON U.User_NId = UA.User_NId" & _
               " WHERE UA.DB_Prefix = " & Q(sDBPrefix) & " ORDER BY U.User_Name"
    End Function

    Public Function UserMgmt_DeleteUser(ByVal iUserNId As Integer) As String
        Return "DELETE FROM User WHERE User_NId = " & N(iUserNId)
    End Function

    Public Function UserMgmt_DeleteUserAccess(ByVal iUserNId As Integer, ByVal sDBPrefix As String) As String
        Return "DELETE FROM User_Access WHERE User_NId = " & N(iUserNId) & " AND DB_Prefix = " & Q(sDBPrefix)
    End Function
End Class
