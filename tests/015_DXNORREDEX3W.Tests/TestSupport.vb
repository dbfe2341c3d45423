Imports MySql.Data.MySqlClient

''' <summary>
''' What the tests share: the program's bin folder laid out in a temporary directory, the small
''' NORREDEX 3W database in MariaDB, and a driver that answers the program's dialogs.
''' </summary>
Friend Module TestSupport

    Public Const DB_SERVER As String = "127.0.0.1"
    Public Const DB_PORT As String = "3306"
    Public Const DB_USER As String = "devinfo"
    Public Const DB_PWD As String = "devinfo"
    Public Const NORREDEX_DB As String = "dx015_norredex3w"

    ''' <summary>A fresh copy of the shipped bin folder as gsAppBinPath, a new import object and a parent window.</summary>
    Public Function ResetProgram() As String
        Dim sBin As String = Path.Combine(Path.GetTempPath(), "dx015_" & Guid.NewGuid.ToString("N"), "bin") & "/"
        Directory.CreateDirectory(sBin)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bin/DX_Pref.xml"), sBin & "DX_Pref.xml")
        gsAppBinPath = sBin
        goApplication = New NORREDEX3W
        goFrmMain = New frmParent
        goHtMapping = New Hashtable
        Return sBin
    End Function

    Public Function ConnectionString(ByVal sDatabase As String) As String
        Return "server=" & DB_SERVER & ";port=" & DB_PORT & ";uid=" & DB_USER & ";pwd=" & DB_PWD & _
               If(sDatabase.Length > 0, ";database=" & sDatabase, "")
    End Function

    ''' <summary>The NORREDEX 3W database of norredex3w.sql: areas, sectors, a theme and one project.</summary>
    Public Sub MakeNorredexDatabase()
        Using oConnection As New MySqlConnection(ConnectionString(""))
            oConnection.Open()
            For Each sSql As String In {"DROP DATABASE IF EXISTS " & NORREDEX_DB, "CREATE DATABASE " & NORREDEX_DB, "USE " & NORREDEX_DB, _
                                        File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "norredex3w.sql"))}
                Using oCommand As New MySqlCommand(sSql, oConnection)
                    oCommand.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Saves the NORREDEX 3W database as connection db1 in bin/DX_Pref.xml, with the keys frmRemote writes.</summary>
    Public Sub SaveConnection(ByVal sName As String)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(gsAppBinPath & "DX_Pref.xml")
        For Each kv As String() In {New String() {"connection_name", sName}, New String() {"data_type", "3"}, New String() {"data_source", DB_SERVER}, _
                                    New String() {"name", NORREDEX_DB}, New String() {"uid", DB_USER}, New String() {"pwd", DB_PWD}, New String() {"port", DB_PORT}}
            oPref.SetIniValue("onlinedb", "db1." & kv(0), kv(1))
        Next
        oPref.OutputFilename = gsAppBinPath & "DX_Pref.xml"
        oPref.Save()
    End Sub
End Module
