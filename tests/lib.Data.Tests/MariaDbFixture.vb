''' <summary>
''' A test database of its own on the MariaDB server of this machine (127.0.0.1, devinfo/devinfo),
''' created for the tests and dropped after them.
''' </summary>
Public Class MariaDbFixture
    Implements IDisposable

    Public Const Server As String = "127.0.0.1"
    Public Const User As String = "devinfo"
    Public Const Password As String = "devinfo"
    Public ReadOnly Name As String = "lib_data_tests_" & Guid.NewGuid().ToString("N").Substring(0, 12)

    Public Sub New()
        Using oServer As New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, "mysql", Password, Server, User)
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & Name)
            oServer.ExecuteNonQuery("CREATE DATABASE " & Name)
        End Using
    End Sub

    Public Function Open() As DI5_DB.DataBase
        Return New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, Name, Password, Server, User)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Using oServer As New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, "mysql", Password, Server, User)
            oServer.ExecuteNonQuery("DROP DATABASE IF EXISTS " & Name)
        End Using
    End Sub
End Class
