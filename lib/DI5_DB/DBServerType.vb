''' <summary>
''' The kinds of database server a DataBase can open. The values are the codes stored in the
''' preference files ([database] servertype, onlinedb dbN.data_type): 0 SQL Server, 1 MS Access,
''' 2 Oracle, 3 MySQL, 4 SQL Server Express.
''' </summary>
Public Enum DBServerType
    SqlServer = 0
    MsAccess = 1
    Oracle = 2
    MySql = 3
    SqlExpress = 4
    Sybase = 5
    DB2 = 6
End Enum
