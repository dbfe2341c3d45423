Imports DI5_DB
Imports DI5_SelectionList
Imports DI5_MessageBox
Imports System.IO
Imports System.Windows.Forms

Public Class dbSQLServer
    Inherits dbConnect

    ''' <summary>
    ''' Folder holding one .sql script per module; CreateTable and Transform read their CREATE
    ''' statements from here, relative to the executable's folder.
    ''' </summary>
    Private msSqlScriptPath As String = Application.StartupPath & "/bin/SqlScripts"
    ''' <summary>
    ''' Declared WithEvents so oSqlBulkInsert_SqlRowsCopied receives progress while Transform copies
    ''' a table; it lives only for the duration of Transform's copy loop.
    ''' </summary>
    Private WithEvents moSqlBulkInsert As Data.SqlClient.SqlBulkCopy
    ''' <summary>
    ''' The single connection that every query method here runs on. TestConnection and
    ''' GetListObjects dispose and replace it, so readers or adapters created earlier are left tied
    ''' to a disposed connection.
    ''' </summary>
    Private moConnection As Data.SqlClient.SqlConnection

    ''' <summary>
    ''' Releases the connection first and the bulk copier second, each inside its own Try that
    ''' swallows errors, so a failure in either still lets the base Dispose run.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not IsNothing(moConnection) Then
                If moConnection.State <> ConnectionState.Closed Then
                    moConnection.Close()
                End If
                moConnection.Dispose()
            End If
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(moSqlBulkInsert) Then
                moSqlBulkInsert.Close()
                moSqlBulkInsert = Nothing
            End If
        Catch ex As Exception

        End Try
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        moServerType = DX_Access_Remote.ServerType.Microsoft_SQL_Server
    End Sub
    Public Overrides ReadOnly Property Languages() As String()
        Get
            ' Reads the language table of the current prefix, e.g. prefix "AB" queries
            ' AB_Language; moConnection must already be open.
            Dim oComm As New Data.SqlClient.SqlCommand("SELECT * FROM " & msPrefix & "_Language", moConnection)
            Dim oReader As Data.SqlClient.SqlDataReader
            Dim arr() As String
            oReader = oComm.ExecuteReader
            Do While oReader.Read
                ' The array grows by one slot per row. With no rows arr is never allocated, so the
                ' property returns Nothing rather than an empty array.
                If IsNothing(arr) Then
                    ReDim arr(0)
                Else
                    ReDim Preserve arr(arr.Length)
                End If
                arr(arr.Length - 1) = oReader("Language_Code").ToString
            Loop
            oReader.Close()
            oReader = Nothing
            oComm.Dispose()
            oComm = Nothing
            Return arr
        End Get
    End Property

    ''' <summary>
    ''' Compares the destination rows with the rows of oReader, column by column in the same order.
    ''' It returns True as soon as any value differs or anything throws, and falls off the end
    ''' (False) only when every compared value matched.
    ''' </summary>
    Public Overrides Function ValidateData(ByVal oReader As IDataReader, ByVal sTableName As String) As Boolean

        Dim oComm As New Data.SqlClient.SqlCommand(GetValidationSQL(msPrefix, sTableName), moConnection)
        ' Timeout in seconds for the validation query, which may scan a whole table.
        oComm.CommandTimeout = 600
        Dim bVal As Boolean = True
        Dim i As Integer
        Dim oDestValue, oSrcValue As Object
        ' A name whose third-from-last character is an underscore carries a two-letter language
        ' suffix, e.g. "Subgroup_Vals_en" becomes "Subgroup_Vals". A name shorter than three
        ' characters makes the index negative and throws.
        If sTableName(sTableName.Length - 3) = "_" Then
            sTableName = sTableName.Substring(0, sTableName.Length - 3)
        End If
        Try
            Dim oDestReader As Data.SqlClient.SqlDataReader = oComm.ExecuteReader
            Do While (oDestReader.Read())
                ' The source reader is advanced in lockstep with the destination reader, so both
                ' queries must return rows in the same order.
                oReader.Read()
                For i = 0 To oDestReader.FieldCount - 1
                    bVal = True
                    Try
                        ' When the source has fewer columns than the destination, the out-of-range
                        ' read ends the comparison of this row.
                        oSrcValue = oReader(i)
                    Catch ex As Exception
                        Exit For
                    End Try
                    oDestValue = oDestReader(i)
                    ' The destination value is converted to the source value's runtime type so
                    ' Equals compares like with like, e.g. a Decimal 5 against an Integer 5.
                    oDestValue = Convert.ChangeType(oDestValue, oSrcValue.GetType)
                    ' Transform rewrites 0 to -1 in the Subgroup_Vals tables, so a source 0
                    ' against a destination -1 is counted as equal here.
                    If sTableName.ToUpper = "subgroup_vals".ToUpper Then
                        If TypeOf (oSrcValue) Is Integer AndAlso CInt(oSrcValue) = 0 AndAlso CInt(oDestValue) = -1 Then
                            bVal = False
                        End If
                    End If
                    If bVal Then
                        If Not oSrcValue.Equals(oDestValue) Then
                            oDestReader.Close()
                            Return True
                        End If
                    End If
                Next
            Loop
            oDestReader.Close()
            oDestReader = Nothing
            oComm.Dispose()
            oComm = Nothing
        Catch ex As Exception
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Drops any existing copy of the table, then creates it from the module's script file. It
    ''' returns the full table name, which Transform uses as the bulk copy destination.
    ''' </summary>
    Public Overrides Function CreateTable(ByVal sTableName As String) As String
        Dim oComm As Data.SqlClient.SqlCommand
        Dim sSQL As String = ""
        Dim sModuleName As String = ""
        Dim oStreamRead As StreamReader
        sSQL = "IF  EXISTS (SELECT * FROM sysobjects WHERE id = OBJECT_ID(N'[{0}]') AND type in (N'U')) DROP TABLE [{0}]"
        sSQL = String.Format(sSQL, msPrefix & "_" & sTableName)
        oComm = New Data.SqlClient.SqlCommand(sSQL, moConnection)
        oComm.ExecuteNonQuery()

        ' The script file is chosen by module, with the language suffix removed, so "Indicator_en"
        ' and "Indicator_fr" both use Indicator.sql.
        If sTableName(sTableName.Length - 3) = "_" Then
            sModuleName = sTableName.Substring(0, sTableName.Length - 3)
        Else
            sModuleName = sTableName
        End If
        'Create The Tables
        oStreamRead = File.OpenText(Replace(msSqlScriptPath & "/" & sModuleName & ".sql", "//", "/"))
        sModuleName = oStreamRead.ReadToEnd()
        oStreamRead.Close()
        oStreamRead = Nothing

        If sTableName.ToUpper <> "db_available_databases".ToUpper Then
            sTableName = msPrefix & "_" & sTableName
        End If

        ' Each script is a format string whose {0} placeholder becomes the table name, e.g.
        ' "AB_Indicator_en". The shared DB_Available_Databases table keeps its name without a
        ' prefix.
        sModuleName = String.Format(sModuleName, sTableName)

        oComm.CommandText = sModuleName
        oComm.ExecuteNonQuery()
        oComm.Dispose()
        oComm = Nothing

        Return sTableName
    End Function
    ''' <summary>
    ''' Returns msConnectionString as it stands once the modal dialog closes; TestConnection is the
    ''' method here that updates it.
    ''' </summary>
    Public Overrides Function ShowConnectionUI(ByVal oForm As frmBase) As String
        Dim oConn As New frmRemoteServer
        oConn.Owner = oForm
        oConn.ShowDialog()
        Return msConnectionString
    End Function
    ''' <summary>
    ''' Replaces the shared connection with one opened on the given string. On success the string is
    ''' remembered and mbReady is set. On failure mbReady is cleared and the function falls off the
    ''' end, returning False.
    ''' </summary>
    Public Overrides Function TestConnection(ByVal sConnectionString As String, Optional ByVal bSource As Boolean = False) As Boolean
        If Not IsNothing(moConnection) Then moConnection.Dispose()
        moConnection = New Data.SqlClient.SqlConnection(sConnectionString)
        Try
            moConnection.Open()
            msConnectionString = sConnectionString
            mbReady = True
            Return True
        Catch ex As Exception
            mbReady = False
        End Try

    End Function
    ''' <summary>
    ''' Only stores the settings; no connection is opened here.
    ''' </summary>
    Public Overrides Sub SetConnection(ByVal sConnectionName As String, ByVal sDBName As String, Optional ByVal sServerName As String = "", Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "", Optional ByVal iPort As Integer = 0)
        msConnectionName = sConnectionName
        msDatabaseName = sDBName
        msPWD = sPassword
        msServerName = sServerName
        msUID = sUserName
        miPort = iPort
    End Sub
    ''' <summary>
    ''' Reopens the shared connection from msConnectionString and returns the registered dataset
    ''' names as a Hashtable keyed and valued by name. The ContainsKey check skips duplicate names,
    ''' which Add would otherwise reject.
    ''' </summary>
    Public Overrides Function GetListObjects() As Object
        Dim oHash As New Hashtable
        If Not IsNothing(moConnection) Then moConnection.Dispose()
        moConnection = New Data.SqlClient.SqlConnection(msConnectionString)
        moConnection.Open()
        Dim oCommand As IDbCommand
        oCommand = moConnection.CreateCommand
        oCommand.CommandText = "SELECT * FROM DB_Available_Databases"
        Dim oReader As IDataReader = oCommand.ExecuteReader
        Do While oReader.Read
            If Not oHash.ContainsKey(oReader("AvlDB_Name").ToString) Then
                oHash.Add(oReader("AvlDB_Name").ToString, oReader("AvlDB_Name").ToString)
            End If
        Loop
        oReader.Close()
        oReader = Nothing
        oCommand.Dispose()
        Return oHash
    End Function
    ''' <summary>
    ''' Fill opens and closes the connection itself if it is closed. On any error the exception is
    ''' dropped and Nothing is returned, and the adapter is disposed either way.
    ''' </summary>
    Public Overrides Function GetDatasetINDB() As System.Data.DataTable
        Dim oTable As New System.Data.DataTable
        Dim oAdaptor As New Data.SqlClient.SqlDataAdapter("SELECT AvlDB_Prefix,Avldb_Name FROM DB_Available_Databases", moConnection)
        Try
            oAdaptor.Fill(oTable)

            Return oTable
        Catch ex As Exception
        Finally
            oAdaptor.Dispose()
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Lists the tables of the current prefix with the prefix stripped. For example, with prefix
    ''' "AB", the table "AB_Indicator_en" gives the row ("Indicator_en", "AB", "en") and
    ''' "AB_Language" gives ("Language", "AB", ""). TableName is unique, so two tables mapping to
    ''' the same stripped name would throw.
    ''' </summary>
    Public Overrides Function UserTables() As System.Data.DataTable
        Dim oTableSet As New Data.DataTable
        With oTableSet
            With .Columns
                .Add("TableName", GetType(System.String)).Unique = True
                .Add("Prefix", GetType(System.String))
                .Add("Language", GetType(System.String))
            End With

        End With
        Dim sTableName As String
        Dim bLngSuffix As Boolean
        Dim bLng As Boolean
        Dim oRow As Data.DataRow


        sTableName = ""
        ' GetSchema needs an open connection.
        If moConnection.State <> ConnectionState.Open Then moConnection.Open()
        ' Column 2 of the SqlClient "Tables" schema is TABLE_NAME.
        For Each oRow In moConnection.GetSchema("Tables").Rows
            If (oRow(2).ToString.StartsWith(msPrefix & "_")) Then
                sTableName = oRow(2).ToString
                oRow = Nothing
                If sTableName.StartsWith(msPrefix) Then
                    ' Replace removes every "prefix_" in the name, not only the leading one.
                    sTableName = sTableName.Replace(msPrefix & "_", "")
                    bLng = True
                Else
                    bLng = False
                End If
                If sTableName(sTableName.Length - 3) = "_" Then
                    bLngSuffix = True
                Else
                    bLngSuffix = False
                End If
                If bLng And bLngSuffix Then
                    oTableSet.Rows.Add(sTableName, msPrefix, sTableName.Substring(sTableName.Length - 2))
                ElseIf bLng Then
                    oTableSet.Rows.Add(sTableName, msPrefix, "")
                Else
                    oTableSet.Rows.Add(sTableName, "", "")
                End If
                oTableSet.AcceptChanges()
            End If
        Next
        Return oTableSet
    End Function
    ''' <summary>
    ''' The restriction array is catalog, owner, table, column, so only the prefixed table's columns
    ''' are returned. When bOnlyColumnName is False, arr is never assigned and Nothing is returned.
    ''' </summary>
    Public Overrides Function GetColumns(ByVal sTableName As String, ByVal bOnlyColumnName As Boolean) As String()
        sTableName = msPrefix & "_" & sTableName
        Dim oTable As Data.DataTable
        Dim i As Integer
        Dim arr() As String
        If bOnlyColumnName Then
            oTable = moConnection.GetSchema("Columns", New String() {Nothing, Nothing, sTableName, Nothing})
            ' With zero schema rows this ReDim to -1 gives an empty array.
            ReDim arr(oTable.Rows.Count - 1)
            For i = 0 To oTable.Rows.Count - 1
                arr(i) = oTable.Rows(i)("Column_Name").ToString
            Next
            oTable.Dispose()
            oTable = Nothing
        End If
        Return arr
    End Function
    ''' <summary>
    ''' Reads the index columns of the prefixed table and keeps the rows whose KeyType is 56. When
    ''' no rows match, it returns an empty array.
    ''' </summary>
    Public Overrides Function GetPrimaryKeyColumn(ByVal sTableName As String) As String()

        sTableName = msPrefix & "_" & sTableName
        Dim sKeyCol() As String
        Dim i As Integer
        Dim oRows() As Data.DataRow
        Dim oTable As Data.DataTable = moConnection.GetSchema("IndexColumns", New String() {Nothing, Nothing, sTableName, Nothing, Nothing})
        oRows = oTable.Select("KeyType=56")
        ReDim sKeyCol(oRows.Length - 1)
        For i = 0 To oRows.Length - 1
            sKeyCol(i) = oRows(i)("Column_Name").ToString
        Next

        oTable.Dispose()
        oRows = Nothing
        oTable = Nothing
        Return sKeyCol
    End Function

    ''' <summary>
    ''' Picks the prefix for a new upload. If no dataset is registered yet, it reuses the source's
    ''' prefix. Otherwise it draws random two-letter prefixes until one is not already listed.
    ''' </summary>
    Public Overrides Sub GenerateNewPrefix()
        Dim oComm As New Data.SqlClient.SqlCommand("SELECT AvlDb_Prefix FROM DB_Available_databases", moConnection)
        Dim oReader As Data.SqlClient.SqlDataReader
        Dim arr() As String
        Dim sPrefix As String
        oReader = oComm.ExecuteReader    'CHECK PREFIX WITH DatabaseS
        Do While oReader.Read
            If IsNothing(arr) Then
                ReDim arr(0)
            Else
                ReDim Preserve arr(arr.Length)
            End If
            arr(arr.Length - 1) = oReader(0).ToString
        Loop
        oReader.Close()
        oReader = Nothing
        oComm.Dispose()
        oComm = Nothing
        sPrefix = ""
        If IsNothing(arr) Then
            sPrefix = moParent.Source.Prefix
        Else
            Do
                ' CInt rounds 25*Rnd() to 0..25, so adding 65 gives the character codes of "A" to
                ' "Z"; e.g. 0 and 25 give "AZ".
                sPrefix = Convert.ToChar(CInt(25 * Rnd()) + 65) & Convert.ToChar(CInt(25 * Rnd()) + 65)
            Loop While (Array.IndexOf(arr, sPrefix) <> -1)
        End If
        msPrefix = sPrefix
    End Sub

    ''' <summary>
    ''' Uploads the source database. It creates the shared registry and user tables if absent,
    ''' registers a new dataset when mbNewUpload is set, and recreates and bulk-copies each source
    ''' table. It then adds the -1 subgroup rows, rewrites zero subgroup values and reports any
    ''' collected errors.
    ''' </summary>
    Public Overrides Sub Transform()
        Dim oRow As Data.DataRow
        Dim outerLoop As Integer
        Dim iBulkCount As Integer
        Dim sResult As String = ""
        Dim sTempPrefix As String
        Dim oComm As Data.SqlClient.SqlCommand
        ' An empty prefix falls back to the source's prefix before any table names are built.
        If msPrefix.Length <= 0 Then
            msPrefix = moParent.Source.Prefix
        End If
        If Not marrUpdateTable Is Nothing Then
            If marrUpdateTable.Length <= 0 Then
                ' An allocated but empty table list is rebuilt from the source, the same as a
                ' missing one.
                GoTo GetTables
            End If
        Else
GetTables:
            'GET THE TABLES
            marrUpdateTable = Nothing
            For Each oRow In moParent.Source.UserTables.Rows
                ' The registry table is shared rather than per dataset, so it is excluded from the
                ' copy list.
                If oRow("TableName").ToString.ToUpper <> "DB_Available_Databases".ToUpper Then
                    If IsNothing(marrUpdateTable) Then
                        ReDim marrUpdateTable(0)
                    Else
                        ReDim Preserve marrUpdateTable(marrUpdateTable.Length)
                    End If
                    marrUpdateTable(marrUpdateTable.Length - 1) = oRow("TableName").ToString
                End If
            Next
        End If
        ' Five setup steps come before the per-table steps. Progress is therefore notified as 1 to
        ' 5 for setup and as outerLoop + 5 for tables, e.g. 12 tables give a total of 17.
        Parent.setStartTables((marrUpdateTable.Length) + 5)

        '*****MODULE-WISE UPLOAD CODE*****
        'First create tables
        If moConnection.State = ConnectionState.Closed Then
            moConnection.Open()
        End If
        Dim sTable As String
        Dim oStreamRead As StreamReader
        Dim bChk As Boolean
        oStreamRead = File.OpenText(msSqlScriptPath & "/DB_Available_Databases.sql")
        sResult = oStreamRead.ReadToEnd()
        oStreamRead.Close()
        oStreamRead = Nothing
        ' The registry script runs only when the table does not exist yet, so registered datasets
        ' survive.
        oComm = New Data.SqlClient.SqlCommand("IF  NOT EXISTS (SELECT * FROM sysobjects WHERE id = OBJECT_ID(N'[DB_Available_Databases]') AND type in (N'U')) " & sResult, moConnection)
        oComm.ExecuteNonQuery()
        Parent.setNotifyTables(1)
        sResult = Nothing

        oComm.CommandText = "IF  NOT EXISTS (SELECT * FROM sysobjects WHERE id = OBJECT_ID(N'[User]') AND type in (N'U')) CREATE TABLE [User]([User_NId] [decimal](18, 0) IDENTITY(1,1) NOT NULL,[User_Name] [char](50) NOT NULL,[User_PWD] [char](50) NOT NULL,[isAdmin] [bit] NULL,[isLoggedIn] [bit] NULL) ON [PRIMARY]"
        oComm.ExecuteNonQuery()
        Parent.setNotifyTables(2)
        oComm.CommandText = "IF  NOT EXISTS (SELECT * FROM sysobjects WHERE id = OBJECT_ID(N'[User_Access]') AND type in (N'U')) CREATE TABLE [User_Access]([User_Access_NId] [decimal](18, 0)  IDENTITY(1,1) NOT NULL,[User_NId] [decimal](18, 0) NOT NULL ,[DB_Prefix] [char](9) NOT NULL,[Access_To] [char](1) NULL,[Last_Login] [datetime] NULL,[Last_Logout] [datetime] NULL) ON [PRIMARY]"
        oComm.ExecuteNonQuery()
        Parent.setNotifyTables(3)
        If mbNewUpload Then
            GenerateNewPrefix()
            oComm.CommandText = "SELECT count(*) FROM [DB_Available_Databases]"
            ' A count of 0 gives bChk = True, so the first dataset ever registered gets
            ' AvlDB_Default = 1 and later ones get 0.
            bChk = Not CBool(oComm.ExecuteScalar)
            oComm.CommandText = "INSERT INTO [DB_Available_Databases] (AvlDB_Name,Avldb_Prefix,AvlDB_Default) VALUES ('" & RemoveQuotes(Parent.Source.GetDatasetName()) & "','" & msPrefix & "'," & IIf(bChk, 1, 0).ToString & ")"
            oComm.ExecuteNonQuery()
            Parent.setNotifyTables(4)
        End If
        ' @@Identity carries the User_NId just created for Admin into its User_Access row. Both
        ' inserts run only when no Admin user exists.
        oComm.CommandText = "IF NOT EXISTS (SELECT [User_Name] FROM [User] WHERE [User_Name]='Admin') BEGIN  INSERT INTO [User] ([User_Name],[User_PWD],[isAdmin],[isLoggedIn]) Values ('Admin','Admin','1',0)  INSERT INTO [User_Access] (User_NId,DB_Prefix,Access_To) Values (@@Identity,'" & msPrefix & "','A') End"
        oComm.ExecuteNonQuery()
        Parent.setNotifyTables(5)
        ' KeepIdentity keeps the source's identity values, so ids referenced between tables stay
        ' consistent after the copy.
        moSqlBulkInsert = New Data.SqlClient.SqlBulkCopy(msConnectionString, Data.SqlClient.SqlBulkCopyOptions.KeepIdentity)
        moSqlBulkInsert.BulkCopyTimeout = 2500
        iBulkCount = 0
        For Each sTable In marrUpdateTable
            ' A table name starting with an underscore is rejected and logged as an error without
            ' being created.
            If sTable(0).Equals("_"c) Then
                Dim oAppError As New ApplicationException(sTable & " is not a valid DevInfo 5.0 Datatable", Nothing)
                Dim oError As New UploadError
                With oError
                    .Occurance = "creating"
                    .TableName = sTable
                    .Errors = oAppError
                End With
                marrErrors.Add(oError)
                Continue For
            End If
            If sTable.ToUpper <> "db_available_databases".ToUpper Then
                ' Sizes the progress bar with the record count from the application-wide source.
                Parent.setStartUpload(goApplication.Source.GetTotalRecords(sTable))
                outerLoop = outerLoop + 1
                Try
                    ' CreateTable drops and recreates the destination, so re-running an upload
                    ' replaces earlier data for this prefix.
                    moSqlBulkInsert.DestinationTableName = CreateTable(sTable)
                    ' Area map layer tables are copied and reported one row per batch; all other
                    ' tables use miBulkCount rows per batch and report every 10 rows.
                    If sTable.ToUpper.IndexOf("AREA_MAP_LAYER".ToUpper) > -1 Then
                        iBulkCount = 1
                        moSqlBulkInsert.NotifyAfter = 1
                    Else
                        iBulkCount = miBulkCount
                        moSqlBulkInsert.NotifyAfter = 10
                    End If
                    moSqlBulkInsert.BatchSize = iBulkCount
                    Dim oSrcReader As IDataReader = Nothing
                    ' The inner Try logs read and write failures as "uploading". The outer Try
                    ' logs creation failures as "creating". Either way the loop continues with the
                    ' next table.
                    Try
                        oSrcReader = Parent.Source.GetTableRecords(sTable)
                        moSqlBulkInsert.WriteToServer(oSrcReader)
                    Catch ex As Exception
                        Dim oError As New UploadError
                        With oError
                            .Occurance = "uploading"
                            .TableName = sTable
                            .Errors = ex
                        End With
                        marrErrors.Add(oError)
                    Finally
                        ' The source reader is closed even after a failed copy so the source
                        ' connection can run the next table's query.
                        If Not IsNothing(oSrcReader) Then oSrcReader.Close()
                    End Try
                Catch ex2 As Exception
                    Dim oError As New UploadError
                    With oError
                        .Occurance = "creating"
                        .TableName = sTable
                        .Errors = ex2
                    End With
                    marrErrors.Add(oError)
                End Try
            End If
            Parent.setNotifyTables(outerLoop + 5)
        Next
        moSqlBulkInsert.Close()
        moSqlBulkInsert = Nothing
        Dim sData As String()
        sData = moParent.Source.Languages
        ' Adds a Subgroup row with id -1 and empty name to each language's table. IDENTITY_INSERT
        ' is needed to set the id explicitly, and a failing insert (e.g. the row already exists)
        ' is ignored.
        For Each sTempPrefix In sData
            Dim sSubgroupTable As String = QuoteIdentifier(msPrefix & "_Subgroup_" & sTempPrefix)
            oComm.CommandText = "SET IDENTITY_INSERT " & sSubgroupTable & " ON " & " INSERT INTO " & sSubgroupTable & "(Subgroup_NID,Subgroup_Name,Subgroup_Global,Subgroup_Type) VALues (-1,'',0,0) SET IDENTITY_INSERT " & sSubgroupTable & " OFF"
            Try
                oComm.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Next
        ' In each language's Subgroup_Vals table, zero or NULL references are rewritten to -1,
        ' which points them at the row added above. ValidateData allows for this difference.
        For Each sTempPrefix In sData
            Dim sValsTable As String = QuoteIdentifier(msPrefix & "_Subgroup_Vals_" & sTempPrefix)
            Try
            oComm.CommandText = "UPDATE " & sValsTable & " SET Subgroup_Val_Age = -1 WHERE Subgroup_Val_Age = 0 OR Subgroup_Val_Age IS NULL"
            oComm.ExecuteNonQuery()
            oComm.CommandText = "UPDATE " & sValsTable & " SET Subgroup_Val_Sex = -1 WHERE Subgroup_Val_Sex = 0 OR Subgroup_Val_Sex IS NULL"
            oComm.ExecuteNonQuery()
            oComm.CommandText = "UPDATE " & sValsTable & " SET Subgroup_Val_Location = -1 WHERE Subgroup_Val_Location = 0 OR Subgroup_Val_Location IS NULL"
            oComm.ExecuteNonQuery()
            oComm.CommandText = "UPDATE " & sValsTable & " SET Subgroup_Val_Others = -1 WHERE Subgroup_Val_Others = 0 OR Subgroup_Val_Others IS NULL"
            oComm.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Next
        oComm.Dispose()
        oComm = Nothing
        moConnection.Close()
        Parent.DisableProgress()
        ' With errors, a Yes answer opens the HTML report written by GetErrorFile.
        If marrErrors.Count > 0 Then
            If ShowMsg(MessageStrings.Select_Indicator, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
                Process.Start(GetErrorFile)
            End If
        Else
            ShowMsg(MessageStrings.Database_Transformed_Sucessfully, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
        Parent.setTransformComplete()
    End Sub

    ''' <summary>
    ''' ExecuteScalar's boxed count is converted to Integer. On a failed query Nothing is returned,
    ''' which becomes 0.
    ''' </summary>
    Public Overrides Function GetTotalRecords(ByVal sTablename As String) As Integer
        Dim sSql As String = "SELECT COUNT(*) FROM " & msPrefix & "_" & sTablename
        Dim oComm As New Data.SqlClient.SqlCommand(sSql, moConnection)
        Try
            Return oComm.ExecuteScalar
        Catch ex As Exception
        Finally
            oComm.Dispose()
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Rewrites Upload_Errors.htm in the executable's folder from marrErrors. Each error gets four
    ''' table rows: a heading naming the stage and table, the message, the stack trace and a
    ''' separator. It returns the file path.
    ''' </summary>
    Public Overrides Function GetErrorFile() As String
        Dim sFileName As String = Path.Combine(Application.StartupPath, "Upload_Errors.htm")
        If File.Exists(sFileName) Then
            File.Delete(sFileName)
        End If
        Dim builder As New System.Text.StringBuilder
        With builder
            For Each oResult As UploadError In marrErrors
                .Append("<tr><td style=""padding-top: 5px;font-weight: bold; font-size: 11pt; background-color: #d8e4f8;"" >Error during " & oResult.Occurance & " table {" & oResult.TableName & "}</td></tr>")
                .Append("<tr><td>" & oResult.Errors.Message & "</td></tr>")
                .Append("<tr><td style=""font-size: 8pt; background-color: #ffffe1;"">" & oResult.Errors.StackTrace & "</td></tr>")
                .Append("<tr><td style=""padding-bottom: 10px; padding-top: 5px""><hr></td></tr>")
            Next
        End With

        Dim stream As IO.StreamWriter
        stream = File.CreateText(sFileName)
        stream.WriteLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">")
        stream.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        ' The page title shows the destination database name, so moConnection must not be disposed
        ' yet.
        stream.WriteLine("<head><title>Error Uploading: " & moConnection.Database & "</title></head>")
        stream.WriteLine("<body style=""font-size: 8pt""><table width='100%'>" & builder.ToString & "</table></body>")
        stream.WriteLine("</html>")
        stream.Flush()
        stream.Close()
        stream = Nothing
        Return sFileName
    End Function
    Public Overrides Function GetPrefix() As String

    End Function
    ''' <summary>
    ''' Returns an open reader over the validation query, or Nothing when GetValidationSQL yields an
    ''' empty string. The caller owns the reader and must close it.
    ''' </summary>
    Public Overrides Function GetTableData(ByVal sTableName As String) As System.Data.IDataReader
        Dim sSQL As String = GetValidationSQL(msPrefix, sTableName)
        If sSQL.Length > 0 Then
            Dim oCmd As New Data.SqlClient.SqlCommand(sSQL, moConnection)
            Return oCmd.ExecuteReader
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns an open reader over every row of the prefixed table; the caller must close it, as
    ''' Transform does for the source.
    ''' </summary>
    Public Overrides Function GetTableRecords(ByVal sTableName As String) As Data.IDataReader
        Dim oCmd As New Data.SqlClient.SqlCommand("SELECT * FROM " & msPrefix & "_" & sTableName, moConnection)
        Return oCmd.ExecuteReader
    End Function

    ''' <summary>
    ''' Looks up the registered name for the current prefix. On failure Nothing is returned, and
    ''' when no row matches, ExecuteScalar gives Nothing and ToString throws into the same Catch.
    ''' </summary>
    Public Overrides Function GetDatasetName() As String
        Dim oComm As New Data.SqlClient.SqlCommand("SELECT avlDb_Name FROM DB_Available_Databases WHERE AvlDB_Prefix=@Prefix", moConnection)
        oComm.Parameters.AddWithValue("@Prefix", msPrefix)
        Try
            Return oComm.ExecuteScalar.ToString
        Catch ex As Exception
        Finally
            oComm.Dispose()
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Falls off the end and returns False unless the shared connection exists and is open.
    ''' </summary>
    Public Overrides ReadOnly Property isReady() As Boolean
        Get
            If Not IsNothing(moConnection) Then
                If moConnection.State = ConnectionState.Open Then Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' Fills a local DataSet once and returns only the adapter, whose SelectCommand still holds the
    ''' prefixed query for later fills.
    ''' </summary>
    Public Overrides Function GetTableRecordsByAdapter(ByVal sTableName As String) As IDataAdapter
        Dim oDataset As New Data.DataSet
        Dim sSql As String = "Select * from " & msPrefix & "_" & sTableName & ""
        Dim oAdapt As New Data.SqlClient.SqlDataAdapter(sSql, moConnection)
        oAdapt.Fill(oDataset, sTableName)
        Return oAdapt
    End Function
    ''' <summary>
    ''' Returns the prefix registered under the given name, or Nothing when no row matches or the
    ''' query fails.
    ''' </summary>
    Public Overrides Function GetPrefix(ByVal sDBName As String) As String
        Dim oComm As New Data.SqlClient.SqlCommand("SELECT AvlDB_Prefix FROM Db_Available_Databases WHERE AvlDB_Name=@Name", moConnection)
        oComm.Parameters.AddWithValue("@Name", sDBName)
        Try
            Return oComm.ExecuteScalar()
        Catch ex As Exception
        Finally
            oComm.Dispose()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Wraps a name in brackets and doubles any closing bracket, e.g. "a]b" becomes "[a]]b]", so
    ''' the name is read as one identifier.
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal sName As String) As String
        Return "[" & sName.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Raised every NotifyAfter rows during WriteToServer. RowsCopied counts rows of the current
    ''' table's copy so far, and that count is forwarded as the progress value.
    ''' </summary>
    Private Sub oSqlBulkInsert_SqlRowsCopied(ByVal sender As Object, ByVal e As System.Data.SqlClient.SqlRowsCopiedEventArgs) Handles moSqlBulkInsert.SqlRowsCopied
        goApplication.setNotifyProgress(e.RowsCopied)
    End Sub
End Class
