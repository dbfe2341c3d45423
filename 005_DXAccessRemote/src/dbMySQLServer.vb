' Copies a dataset's tables from a source database into a MySQL database under a short table-name
' prefix, and reads that MySQL data back for listing and validation. Transform drives an upload:
' it ensures the shared tables exist, registers the dataset, then for each table CreateTable
' rebuilds it from a script and BuildInsertStatement streams source rows into batched multi-row
' INSERTs sent through FireInsert and ManageQuery. Tables holding binary columns are recorded in
' sBlob and refilled afterwards by UpdateBLOB. Information_schema queries run on a second
' connection from GetSchemaConnection, while everything else shares moConnection, which
' TestConnection or GetListObjects must have created first.
Imports MySql.Data.MySqlClient
Imports DI5_DB
Imports DI5_MessageBox
Imports System.IO
Imports System.Text
''' <summary>
''' Summary description for DBMySqlServer
''' </summary>
''' <summary>
''' MySQL destination for an upload. Every dataset table is named
''' "&lt;prefix&gt;_&lt;table&gt;", except the shared DB_Available_Databases, User and
''' User_Access tables.
''' </summary>
Public Class dbMySQLServer
    Inherits dbConnect
    ''' <summary>
    ''' Folder of per-table scripts. CreateTable loads "&lt;table&gt;.sql" from here, and Transform
    ''' loads DB_Available_Databases.sql from it.
    ''' </summary>
    Private mySqlScriptPath As String = Application.StartupPath & "/bin/MySqlScripts"
    Private WithEvents moSqlBulkInsert As SqlClient.SqlBulkCopy
    ''' <summary>
    ''' Main connection for every data command. TestConnection and GetListObjects each dispose the
    ''' previous instance and build a new one, so any reader still open on the old one is lost.
    ''' </summary>
    Private moConnection As MySqlConnection
    ''' <summary>
    ''' Connection to Information_schema, built by GetSchemaConnection and disposed by each caller
    ''' once its schema query is done.
    ''' </summary>
    Private moSchemaConnection As MySqlConnection
    ''' <summary>
    ''' Source rows for the table being uploaded. Transform sets it before calling
    ''' BuildInsertStatement, which reads it to the end and closes it.
    ''' </summary>
    Private oSrcReader As System.Data.OleDb.OleDbDataReader
    ''' <summary>
    ''' Names of tables whose rows held VARBINARY columns during this upload. iBlobTable counts the
    ''' entries while they are being added.
    ''' </summary>
    Private sBlob() As String
    Private iBlobTable As Integer = 0
    ''' <summary>
    ''' Percentage of the current table sent so far, recomputed by FireInsert from the rows passed
    ''' and lTotRecords.
    ''' </summary>
    Private iProgress As Integer = 0
    Private lTotRecords As Long = 0
#Region "Dispose"

    ''' <summary>
    ''' The main connection and the bulk copy object are released in separate Try blocks, so a
    ''' failure on one still lets the other and the base Dispose run.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If IsNothing(moConnection) = False Then
                If (moConnection.State <> ConnectionState.Closed) Then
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

#End Region

    ''' <summary>
    ''' The server type set here is what GetSchemaConnection compares against when it picks the side
    ''' to take a password from.
    ''' </summary>
    Public Sub New()
        moServerType = DX_Access_Remote.ServerType.MY_SQL
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Loads all the languages from the Destination server.
    ''' </summary>
    ''' <value>String Array containing Languages.</value>
    Overrides ReadOnly Property Languages() As String()
        Get
            Dim sLanguage() As String
            Dim oCommand As MySqlCommand
            Dim oReader As MySqlDataReader
            ' Returns one Language_Code per row of "<prefix>_Language", growing the array by one
            ' element per row. With no rows the array is never created and Nothing is returned.
            oCommand = New MySqlCommand("SELECT * FROM " & msPrefix & "_Language", moConnection)
            oReader = oCommand.ExecuteReader()

            While oReader.Read = True
                If IsNothing(sLanguage) Then
                    ReDim sLanguage(0)
                Else
                    ReDim Preserve sLanguage(sLanguage.Length)
                End If
                sLanguage(sLanguage.Length - 1) = oReader.Item("Language_Code").ToString()
            End While
            oReader.Close()
            oReader = Nothing
            oCommand.Dispose()
            oCommand = Nothing
            Return sLanguage

        End Get
    End Property

#End Region

#Region "Functions"

#Region "Overrides"
    ''' <summary>
    ''' Reads the destination rows from GetValidationSQL and, for each one, reads the next row of
    ''' the given reader, comparing their columns by position. It returns True at the first column
    ''' that differs or on any exception, and False when every compared column matches.
    ''' </summary>
    Overrides Function ValidateData(ByVal oReader As IDataReader, ByVal sTableName As String) As Boolean
        Dim oCommand As MySqlCommand
        Dim oResReader As MySqlDataReader
        Dim oSrcField As Object, oDestField As Object
        Dim bResponse As Boolean
        Dim bValidateFlag As Boolean
        Dim i As Integer
        oCommand = New MySqlCommand(modMain.GetValidationSQL(msPrefix, sTableName), moConnection)
        oCommand.CommandTimeout = 600
        bValidateFlag = True
        Dim sourceTblName As String = sTableName
        ' A "_" third from the end marks a language suffix, which is cut so the subgroup check
        ' below matches every language. For example "Subgroup_Vals_en" becomes "Subgroup_Vals".
        If sourceTblName(sourceTblName.Length - 3) = "_"c Then
            sourceTblName = sourceTblName.Substring(0, sourceTblName.Length - 3)
        End If
        Try
            oResReader = oCommand.ExecuteReader()
            While oResReader.Read()
                ' The source reader moves one row per destination row, so both queries must return
                ' their rows in the same order and count.
                oReader.Read()
                For i = 0 To oResReader.FieldCount - 1
                    bValidateFlag = True
                    Try
                        ' Reading past the source's last column leaves the column loop, so only
                        ' the leading columns that both sides have are compared.
                        oSrcField = oReader.Item(i)
                    Catch ex As Exception
                        Exit For
                    End Try
                    oDestField = oResReader.Item(i)
                    ' A null source value and an empty destination string count as equal and are
                    ' skipped.
                    If IsDBNull(oSrcField) AndAlso TypeOf oDestField Is String AndAlso CStr(oDestField).Length = 0 Then Continue For
                    ' The destination value is converted to the source value's type so Equals
                    ' compares like with like; for example a destination "5" becomes Int32 5
                    ' against a source Int32 5. A null source with a non-empty destination fails
                    ' the conversion and ends in the Catch, giving True.
                    oDestField = Convert.ChangeType(oDestField, oSrcField.GetType)
                    ' In subgroup value tables a source 0 against a destination -1 is accepted,
                    ' since Transform rewrites 0 and NULL to -1 in those columns after the upload.
                    If sourceTblName.ToUpper = "subgroup_vals".ToUpper Then
                        If TypeOf (oSrcField) Is Integer Then
                            If CInt(oSrcField) = 0 Then
                                If CInt(oDestField) = -1 Then
                                    bValidateFlag = False
                                End If
                            End If
                        End If
                    End If
                    If bValidateFlag Then
                        If Not oSrcField.Equals(oDestField) Then
                            oResReader.Close()
                            bResponse = True
                            Return bResponse
                        End If
                    End If
                Next
            End While
            oResReader.Close()
            oResReader = Nothing
            oCommand.Dispose()
            oCommand = Nothing
        Catch ex As Exception
            If oResReader IsNot Nothing AndAlso Not oResReader.IsClosed Then oResReader.Close()
            bResponse = True
        End Try
        Return bResponse
    End Function
    ''' <summary>
    ''' Creates Destination Table
    ''' </summary>
    ''' <param name="sTableName">String containing Table Name for which table is to be created.</param>
    ''' <returns>String containing Table Name that is created.</returns>
    Overrides Function CreateTable(ByVal sTableName As String) As String
        Dim oCommand As MySqlCommand
        Dim sScriptSql As String = ""
        Dim sScriptLoad As String = ""
        ' Any existing table of the prefixed name is dropped first, so every upload starts from an
        ' empty table built by the script.
        sScriptSql = "Drop table IF  EXISTS `" & msPrefix & "_" & sTableName & "`"
        sScriptSql = String.Format(sScriptSql, msPrefix & "_" & sTableName)
        oCommand = New MySqlCommand(sScriptSql, moConnection)
        oCommand.ExecuteNonQuery()
        ' The script is picked by the name without its language suffix, so "Indicator_en" and
        ' "Indicator_fr" both load "Indicator.sql".
        If (sTableName(sTableName.Length - 3) = "_") Then
            sScriptLoad = sTableName.Substring(0, sTableName.Length - 3)
        Else
            sScriptLoad = sTableName
        End If
        ' Collapsing "//" keeps the path valid when the folder setting already ends in a slash.
        Dim oReader As StreamReader = File.OpenText(Replace(mySqlScriptPath & "/" & sScriptLoad & ".sql", "//", "/"))
        sScriptLoad = oReader.ReadToEnd
        oReader.Close()
        oReader = Nothing
        ' DB_Available_Databases is shared by all datasets and keeps its plain name; every other
        ' table gets "<prefix>_".
        If sTableName.ToUpper() <> "db_available_databases".ToUpper Then
            sTableName = msPrefix & "_" & sTableName
        End If
        ' The script's {0} placeholder receives the final table name, which is also returned.
        ' Because String.Format parses the whole script, any literal braces in a script must be
        ' doubled.
        sScriptLoad = String.Format(sScriptLoad, sTableName)
        oCommand.CommandText = sScriptLoad
        oCommand.ExecuteNonQuery()
        oCommand.Dispose()
        oCommand = Nothing
        Return sTableName
    End Function
    ''' <summary>
    ''' Shows Connection String UI.
    ''' </summary>
    ''' <param name="oForm">Form</param>
    ''' <returns>String containing contents of COnnection String.</returns>
    Overrides Function ShowConnectionUI(ByVal oForm As frmBase) As String

        ' The dialog is modal, and this method itself leaves msConnectionString unchanged,
        ' returning whatever it holds once the dialog closes.
        Dim oRemoteServer As New frmRemoteServer
        oRemoteServer.Owner = oForm
        oRemoteServer.ShowDialog()
        Return msConnectionString
    End Function

    ''' <summary>
    ''' Checks if connection to the database exists.
    ''' </summary>
    ''' <param name="sConnectionString">String containing Database Connection.</param>
    ''' <returns>True, If able to establish Connection to the database.</returns>
    Overrides Function TestConnection(ByVal sConnectionString As String, Optional ByVal bSource As Boolean = False) As Boolean
        ' Replaces the main connection and opens it. On success the string and the ready flag are
        ' stored; on failure the function returns False and the unopened connection stays in
        ' moConnection.
        If Not IsNothing(moConnection) Then moConnection.Dispose()
        moConnection = New MySqlConnection(sConnectionString)

        Try
            moConnection.Open()
            msConnectionString = sConnectionString
            mbReady = True
            Return True
        Catch oException As Exception
            mbReady = False
        End Try
    End Function

    ''' <summary>
    ''' Only stores the connection parts; no connection is built or opened here.
    ''' </summary>
    Overrides Sub SetConnection(ByVal sConnectionName As String, ByVal sDBName As String, Optional ByVal sServerName As String = "", Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "", Optional ByVal iPort As Integer = 0)
        msConnectionName = sConnectionName
        msDatabaseName = sDBName
        msPWD = sPassword
        msServerName = sServerName
        msUID = sUserName
        miPort = iPort
    End Sub

    ''' <summary>
    ''' Gets the List of Objects from the Destination Server.
    ''' </summary>
    ''' <returns>List of Objects </returns>
    Overrides Function GetListObjects() As Object
        ' Reopens the main connection from the stored string and leaves it open for later calls.
        ' The returned table maps each dataset name to itself, and a repeated name is added only
        ' once.
        Dim oList As New Hashtable
        Dim hashKey As String
        Dim oCommand As IDbCommand
        Dim oReader As IDataReader
        If Not IsNothing(moConnection) Then moConnection.Dispose()
        moConnection = New MySqlConnection(msConnectionString)
        moConnection.Open()
        oCommand = moConnection.CreateCommand()
        oCommand.CommandText = "SELECT * FROM DB_Available_Databases"
        oReader = oCommand.ExecuteReader()
        While oReader.Read()
            hashKey = oReader.Item("AvlDB_Name").ToString()
            If Not oList.ContainsKey(hashKey) Then oList.Add(hashKey, oReader.Item("AvlDB_Name").ToString())
        End While
        oReader.Close()
        oReader = Nothing
        Return oList
    End Function

    ''' <summary>
    ''' Returns prefix and name pairs for every registered dataset. The adapter opens a closed
    ''' connection for the fill and closes it again; on failure Nothing is returned.
    ''' </summary>
    Overrides Function GetDatasetINDB() As DataTable
        Dim dt As New DataTable
        Dim da As MySqlDataAdapter
        da = New MySqlDataAdapter("SELECT AvlDB_Prefix,Avldb_Name FROM DB_Available_Databases", moConnection)
        Try
            da.Fill(dt)
            Return dt
        Catch ex As Exception
        Finally
            da.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Gets the List of Tables  IN the DataBase
    ''' </summary>
    ''' <returns>DataTable</returns>
    Overrides Function UserTables() As DataTable
        ' Lists the tables of the current database whose names start with the prefix and "_",
        ' returning each name without its prefix along with the prefix and any two-letter language
        ' suffix. The table name is upper-cased before the prefix test but the prefix is not, so
        ' only an upper-case prefix can match.
        Dim sSql As String = String.Empty
        Dim numberOfTables As Integer = 0
        Dim oCommand As MySqlCommand
        Dim oReader As MySqlDataReader
        Dim dt As DataTable = New DataTable()
        Dim hasPrefix As Boolean
        GetSchemaConnection()
        With dt
            Dim cols As DataColumnCollection = .Columns()
            ' TableName is unique, so a repeated name would make Rows.Add throw.
            cols.Add("TableName", GetType(String)).Unique = True
            cols.Add("Prefix", GetType(String))
            cols.Add("Language", GetType(String))

        End With
        Dim tableName As String = ""
        Dim cutPrefix As Boolean
        If moSchemaConnection.State <> ConnectionState.Open Then
            moSchemaConnection.Open()
        End If
        sSql = "Select count(*) as tableCount from information_schema.tables where table_schema=@Schema"
        oCommand = New MySqlCommand(sSql, moSchemaConnection)
        ' The schema name is taken from the main connection, so that connection must exist even
        ' though the query runs on the schema connection.
        oCommand.Parameters.AddWithValue("@Schema", moConnection.Database)
        numberOfTables = oCommand.ExecuteScalar()
        oCommand.Dispose()
        sSql = "Select table_name from information_schema.tables where table_schema=@Schema"
        oCommand = New MySqlCommand(sSql, moSchemaConnection)
        oCommand.Parameters.AddWithValue("@Schema", moConnection.Database)
        oReader = oCommand.ExecuteReader()
        While oReader.Read()
            If oReader.Item("table_name").ToString().ToUpper().StartsWith(msPrefix & "_") Then
                tableName = oReader.Item("table_name").ToString()
                'Here is a table which starts with the current application prefix
                'Check if the table has table name identical to the prefix 
                If tableName.ToUpper.StartsWith(msPrefix) Then
                    ' The remaining name keeps its case without the prefix; for example
                    ' "AB_Indicator_en" with prefix "AB" becomes "Indicator_en".
                    tableName = tableName.Substring(msPrefix.Length + 1)
                    hasPrefix = True
                Else
                    hasPrefix = False
                End If
                ' A "_" third from the end marks a two-letter language code, which becomes the
                ' Language column; for example "Indicator_en" gives "en". A name shorter than
                ' three characters would throw here.
                If tableName(tableName.Length - 3) = "_" Then
                    cutPrefix = True
                Else
                    cutPrefix = False
                End If
                If hasPrefix AndAlso cutPrefix Then
                    ' For "Indicator_en" with prefix "AB" the row becomes ("Indicator_en", "AB",
                    ' "en").
                    dt.Rows.Add(tableName, msPrefix, tableName.Substring(tableName.Length - 2))
                ElseIf hasPrefix Then
                    dt.Rows.Add(tableName, msPrefix, "")
                Else
                    dt.Rows.Add(tableName, "", "")
                End If
                dt.AcceptChanges()
            End If
        End While
        ' The schema connection is disposed here, so each call opens a fresh one through
        ' GetSchemaConnection.
        moSchemaConnection.Dispose()
        moSchemaConnection = Nothing
        oCommand.Dispose()
        oCommand = Nothing
        oReader.Close()
        Return dt
    End Function
    ''' <summary>
    ''' Gets the List of columns in the selected table.
    ''' </summary>
    ''' <param name="sTableName">String containing Table Name.</param>
    ''' <param name="bOnlyColumnName">True, if only requires Column name else False.</param>
    ''' <returns></returns>
    Overrides Function GetColumns(ByVal sTableName As String, ByVal bOnlyColumnName As Boolean) As String()
        ' Columns are listed only when bOnlyColumnName is True; otherwise, or when the table has
        ' no columns, Nothing is returned.
        sTableName = msPrefix & "_" & sTableName
        Dim sColumns() As String
        Dim sSql As String = String.Empty
        Dim numberOfcolumns As Integer = 0
        Dim oColumnCommand As MySqlCommand
        Dim oColumnReader As MySqlDataReader
        If bOnlyColumnName Then
            GetSchemaConnection()
            sSql = "Select column_name from information_schema.columns where table_schema=@Schema" & _
                 "  and columns.table_name=@TableName"
            oColumnCommand = New MySqlCommand(sSql, moSchemaConnection)
            oColumnCommand.Parameters.AddWithValue("@Schema", moConnection.Database)
            oColumnCommand.Parameters.AddWithValue("@TableName", sTableName)
            oColumnReader = oColumnCommand.ExecuteReader()
            While oColumnReader.Read()
                ReDim Preserve sColumns(numberOfcolumns)
                sColumns(numberOfcolumns) = oColumnReader.Item("column_name").ToString
                numberOfcolumns = numberOfcolumns + 1
            End While
            moSchemaConnection.Dispose()
            moSchemaConnection = Nothing
            oColumnCommand.Dispose()
            oColumnCommand = Nothing
            oColumnReader.Close()
        End If
        Return sColumns
    End Function
    Overrides Function GetPrimaryKeyColumn(ByVal sTableName As String) As String()
        Dim i As Integer
        Dim oRows() As DataRow
        Dim oDtColumns As DataTable
        Dim columns As String()
        sTableName = msPrefix & "_" & sTableName
        ' The table name goes in the third restriction slot of the provider's IndexColumns
        ' collection. Every row returned for the table is used, with no filter on index name, and
        ' a table with no rows gives a zero-length array.
        oDtColumns = moConnection.GetSchema("IndexColumns", New String() {Nothing, Nothing, sTableName, Nothing, Nothing})
        oRows = oDtColumns.Select
        ReDim columns((oRows.Length - 1))
        For i = 0 To (oRows.Length - 1)
            columns(i) = oRows(i).Item("Column_Name").ToString()
        Next
        oDtColumns.Dispose()
        oRows = Nothing
        oDtColumns = Nothing
        Return columns
    End Function
    ''' <summary>
    ''' Generates New Random Prefix to the Database
    ''' </summary>
    Overrides Sub GenerateNewPrefix()
        Dim PrefCommand As MySqlCommand
        Dim PrefReader As MySqlDataReader
        Dim sPrefArray() As String
        Dim sPrefix As String

        ' Existing prefixes are collected first so the new one can be checked against all of them.
        PrefCommand = New MySqlCommand("SELECT AvlDb_Prefix FROM DB_Available_Databases", moConnection)
        PrefReader = PrefCommand.ExecuteReader()
        While PrefReader.Read()
            If IsNothing(sPrefArray) Then
                ReDim sPrefArray(0)
            Else
                ReDim Preserve sPrefArray(sPrefArray.Length)
            End If
            sPrefArray(sPrefArray.Length - 1) = PrefReader.Item(0).ToString
        End While
        PrefReader.Close()
        PrefReader = Nothing
        PrefCommand.Dispose()
        PrefCommand = Nothing

        sPrefix = ""
        ' With no dataset yet registered, the source's own prefix is reused.
        If IsNothing(sPrefArray) Then
            sPrefix = moParent.Source.Prefix
        Else
            Do
                ' Each letter is CInt(Rnd() * 25) + 65, a code from 65 to 90, that is "A" to "Z";
                ' for example Rnd() = 0.2 gives 5 + 65 = 70, "F". The loop repeats until the pair
                ' is not among the existing prefixes.
                sPrefix = Convert.ToChar(CInt(Rnd() * 25) + 65) & Convert.ToChar(CInt(Rnd() * 25) + 65)
            Loop While Array.IndexOf(sPrefArray, sPrefix) <> -1
        End If
        msPrefix = sPrefix
    End Sub

    ''' <summary>
    ''' Transforms the Database
    ''' </summary>
    Overrides Sub Transform()
        Dim sLanguages() As String
        Dim iCounter As Integer = 0
        Dim oInsertCommand As MySqlCommand
        Dim sInsertSql As String
        Dim sSql As String = ""
        Dim sTbl As String = String.Empty
        Dim isNew As Boolean
        Dim iCount As Integer = 0
        Dim bAvailableDBFlag As Boolean
        Dim sPrefix As String = String.Empty
        ' An empty prefix falls back to the source's prefix, so every table name below has one.
        If msPrefix.Length <= 0 Then
            msPrefix = moParent.Source.Prefix
        End If
        Dim oDr As DataRow
        ' With no tables chosen beforehand, every source table except DB_Available_Databases is
        ' uploaded.
        If IsNothing(marrUpdateTable) OrElse marrUpdateTable.Length <= 0 Then
            marrUpdateTable = Nothing
            For Each oDr In moParent.Source.UserTables.Rows

                'Skip any dbo table to be uploaded
                If oDr("TableName").ToString.ToUpper = "DB_Available_Databases".ToUpper Then Continue For
                If IsNothing(marrUpdateTable) Then
                    ReDim marrUpdateTable(0)
                Else
                    ReDim Preserve marrUpdateTable(marrUpdateTable.Length)
                End If
                marrUpdateTable(marrUpdateTable.Length - 1) = oDr("TableName").ToString
            Next
        End If

        ' The progress total is the table count plus five fixed steps, matching the
        ' setNotifyTables calls 1 to 5 below and iCounter + 5 for each table.
        Parent.setStartTables(marrUpdateTable.Length + 5)
        If moConnection.State = ConnectionState.Closed Then
            moConnection.Open()
        End If

        ' This script runs as written, without the String.Format placeholder fill that CreateTable
        ' applies.
        Dim sr As StreamReader = File.OpenText(mySqlScriptPath & "/" & "DB_Available_Databases.sql")
        sInsertSql = sr.ReadToEnd
        sr.Close()
        sr = Nothing
        oInsertCommand = New MySqlCommand(sInsertSql, moConnection)
        oInsertCommand.ExecuteNonQuery()
        Parent.setNotifyTables(1)
        sInsertSql = Nothing
        ' The User and User_Access tables are shared and unprefixed; IF NOT EXISTS keeps the rows
        ' of earlier uploads.
        oInsertCommand.CommandText = "CREATE TABLE IF NOT EXISTS User(User_NId double(18, 0) " & _
                            "NOT NULL AUTO_INCREMENT,User_Name char(50) NOT NULL, " & _
                            "User_PWD char(50) NOT NULL,isAdmin tinyint(3) NULL,isLoggedIn tinyInt(3) NULL, " & _
                                "PRIMARY key (User_NId))"
        oInsertCommand.ExecuteNonQuery()
        Parent.setNotifyTables(2)
        oInsertCommand.CommandText = "CREATE TABLE IF  NOT EXISTS User_Access " & _
                            "(User_Access_NId double(18, 0) NOT NULL AUTO_INCREMENT," & _
                            "User_NId double(18, 0) NOT NULL ," & _
                                "DB_Prefix char(9) NOT NULL,Access_To char(1) NULL,Last_Login datetime NULL,Last_Logout datetime NULL, " & _
                                "PRIMARY KEY (User_Access_NId))"
        oInsertCommand.ExecuteNonQuery()
        Parent.setNotifyTables(3)
        oInsertCommand.CommandText = "select count(*) from DB_Available_Databases where AvlDB_Name=@DatasetName "
        oInsertCommand.Parameters.AddWithValue("@DatasetName", modMain.RemoveQuotes(Parent.Source.GetDatasetName))
        iCount = oInsertCommand.ExecuteScalar()
        ' A new upload gets a fresh prefix and a registry row; the first dataset ever registered
        ' is marked as default.
        If mbNewUpload Then
            GenerateNewPrefix()
            oInsertCommand.CommandText = "SELECT count(*) FROM DB_Available_Databases"
            ' A count of 0 converts to False, so the flag is True and AvlDB_Default becomes 1 only
            ' when the registry was empty.
            bAvailableDBFlag = Not CBool(oInsertCommand.ExecuteScalar)
            oInsertCommand.CommandText = "INSERT INTO DB_Available_Databases " & _
            "(AvlDB_Name,Avldb_Prefix,AvlDB_Default) " & _
            "VALUES (@DatasetName,@Prefix," & _
                              IIf(bAvailableDBFlag, 1, 0).ToString & ")"
            ' The @DatasetName parameter added for the count query is still attached and supplies
            ' the name here; Clear afterwards removes both parameters.
            oInsertCommand.Parameters.AddWithValue("@Prefix", msPrefix)

            oInsertCommand.ExecuteNonQuery()
            Parent.setNotifyTables(4)
        End If
        oInsertCommand.Parameters.Clear()
        ' The Admin user is created only when no row has that name. ExecuteScalar then returns
        ' Nothing, which converts to 0, and only in that case is an access row for the current
        ' prefix added.
        oInsertCommand.CommandText = "Select User_Nid from User where user_name ='Admin'"
        iCount = oInsertCommand.ExecuteScalar()
        If iCount = 0 Then
            oInsertCommand.CommandText = " INSERT INTO User " & _
                                "(User_Name,User_PWD,isAdmin,isLoggedIn) " & _
                                "Values ('Admin','Admin','1',0)"

            oInsertCommand.ExecuteNonQuery()

            oInsertCommand.CommandText = "select User_Nid from User where user_name ='Admin'"
            iCount = oInsertCommand.ExecuteScalar()

            oInsertCommand.CommandText = "INSERT INTO User_Access " & _
                               "(User_NId,DB_Prefix,Access_To) " & _
                               "Values (" & iCount & ",@Prefix,'A')"
            oInsertCommand.Parameters.AddWithValue("@Prefix", msPrefix)

            oInsertCommand.ExecuteNonQuery()
            oInsertCommand.Parameters.Clear()
        End If
        Parent.setNotifyTables(5)
        ' The global packet limit applies to new sessions, so the connection is closed and its
        ' pool cleared before reopening; if the setting is refused, the upload goes on with the
        ' existing limit.
        oInsertCommand.CommandText = "set global max_allowed_packet=16777216"
        Try
            oInsertCommand.ExecuteNonQuery()
            moConnection.Close()
            MySqlConnection.ClearPool(moConnection)
        Catch ex As Exception
        End Try
        If moConnection.State = ConnectionState.Closed Then
            moConnection.Open()
        End If
        'Now update the table and create the table
        iCounter = 0
        For Each sTbl In marrUpdateTable
            ' A table whose name begins with "_" is recorded as an error and skipped without
            ' advancing progress.
            If sTbl(0).Equals("_"c) Then
                Dim ae As New ApplicationException(sTbl & " is not a valid DevInfo 5.0 Datatable", Nothing)
                Dim err As New UploadError()
                With err
                    .Occurance = "creating"
                    .TableName = sTbl
                    .Errors = ae
                End With
                marrErrors.Add(err)
            Else
                If sTbl.ToUpper = "db_available_databases".ToUpper Then
                Else
                    iCounter = iCounter + 1
                    Try
                        ' CreateTable, the source reader and BuildInsertStatement must run in this
                        ' order, since the insert reads the new table's columns from
                        ' Information_schema and consumes oSrcReader. A failure here is recorded
                        ' under "creating".
                        sPrefix = CreateTable(sTbl)
                        oSrcReader = Parent.Source.GetTableRecords(sTbl)
                        BuildInsertStatement(sTbl)
                        iCount = miBulkCount
                        Try
                        Catch ex As Exception
                            Dim ue As New UploadError
                            With ue
                                .Occurance = "uploading"
                                .TableName = sTbl
                                .Errors = ex
                            End With
                            marrErrors.Add(ue)
                        End Try
                    Catch ex As Exception
                        Dim ue As New UploadError
                        With ue
                            .Occurance = "creating"
                            .TableName = sTbl
                            .Errors = ex
                        End With
                        marrErrors.Add(ue)
                    End Try
                End If
                Parent.setNotifyTables(iCounter + 5)
            End If
        Next
        ' Binary columns are written only after all tables are inserted, through UpdateBLOB, for
        ' each table recorded in sBlob.
        If iBlobTable > 0 Then
            For iBlobTable = 0 To sBlob.Length - 1
                UpdateBLOB(sBlob(iBlobTable))
            Next
        End If
        sLanguages = moParent.Source.Languages
        'Three  more sets of language specific subgroup tables for i0-age,sex,location and other.
        For Each sLanguage As String In sLanguages
            oInsertCommand.CommandText = "INSERT INTO " & msPrefix & "_Subgroup_" & sLanguage & "(Subgroup_NID,Subgroup_Name,Subgroup_Global,Subgroup_Type) VALues (-1,'',0,0)"
            Try
                oInsertCommand.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        Next
        'Sub group val expects -1 in subgroupval_age while source db has 0
        For Each sLanguage As String In sLanguages
            ' In each language's subgroup value table, 0 and NULL become -1 in the age, sex,
            ' location and other columns. A failure skips the remaining updates for that language
            ' only.
            Try
            oInsertCommand.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & sLanguage & " SET Subgroup_Val_Age = -1 WHERE Subgroup_Val_Age = 0 OR Subgroup_Val_Age IS NULL"
            oInsertCommand.ExecuteNonQuery()
            oInsertCommand.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & sLanguage & " SET Subgroup_Val_Sex = -1 WHERE Subgroup_Val_Sex = 0 OR Subgroup_Val_Sex IS NULL"
            oInsertCommand.ExecuteNonQuery()
            oInsertCommand.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & sLanguage & " SET Subgroup_Val_Location = -1 WHERE Subgroup_Val_Location = 0 OR Subgroup_Val_Location IS NULL"
            oInsertCommand.ExecuteNonQuery()
            oInsertCommand.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & sLanguage & " SET Subgroup_Val_Others = -1 WHERE Subgroup_Val_Others = 0 OR Subgroup_Val_Others IS NULL"
            oInsertCommand.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Next
        oInsertCommand.Dispose()
        oInsertCommand = Nothing
        'Close the MySql Connection.
        moConnection.Close()

        Parent.DisableProgress()

        ' With any recorded error the user may open the HTML report from GetErrorFile, which
        ' Process.Start hands to the default program for .htm files.
        If marrErrors.Count > 0 Then
            'Ask the user if the error file is to be viewed
            If ShowMsg(MessageStrings.Select_Indicator, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
                Process.Start(GetErrorFile)
            End If
        Else
            ShowMsg(MessageStrings.Database_Transformed_Sucessfully, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
        Parent.setTransformComplete()
    End Sub
    ''' <summary>
    ''' Gets the Total Records in the for the table in the Destination server.
    ''' </summary>
    ''' <param name="sTablename">String containing Table Name</param>
    ''' <returns>Count of the Destination table.</returns>
    Overrides Function GetTotalRecords(ByVal sTablename As String) As Integer
        Dim iCount As Integer
        ' Returns 0 when the count query fails.
        Dim query As String = "SELECT COUNT(*) FROM " & msPrefix & "_" & sTablename
        Dim Command As New MySqlCommand(query, moConnection)
        Try
            iCount = Command.ExecuteScalar()
        Catch ex As Exception
        Finally
            Command.Dispose()
        End Try
        Return iCount


    End Function
    ''' <summary>
    ''' Gets the instance of error file having the error description
    ''' </summary>
    ''' <returns>String containing file path.</returns>
    Overrides Function GetErrorFile() As String
        ' The report is rewritten in the startup folder on each call, with four table rows per
        ' recorded error: a heading, the message, the stack trace and a separator.
        Dim sFileName As String = Path.Combine(Application.StartupPath, "Upload_Errors.htm")
        If (File.Exists(sFileName)) Then
            File.Delete(sFileName)
        End If
        Dim sPageContent As StringBuilder = New StringBuilder()
        Dim upError As UploadError
        With sPageContent
            For Each upError In marrErrors
                .Append("<tr><td style=""padding-top: 5px;font-weight: bold; font-size: 11pt; background-color: #d8e4f8;"" >Error during " & upError.Occurance & " table {" & upError.TableName & "}</td></tr>")
                .Append("<tr><td>" & upError.Errors.Message & "</td></tr>")
                .Append("<tr><td style=""font-size: 8pt; background-color: #ffffe1;"">" & upError.Errors.StackTrace & "</td></tr>")
                .Append("<tr><td style=""padding-bottom: 10px; padding-top: 5px""><hr></td></tr>")
            Next
        End With


        Dim oWriter As StreamWriter = File.CreateText(sFileName)
        oWriter.WriteLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">")
        oWriter.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        ' The title reads the main connection's database name, so that connection object must
        ' exist.
        oWriter.WriteLine("<head><title>Error Uploading: " & moConnection.Database & "</title></head>")
        oWriter.WriteLine("<body style=""font-size: 8pt""><table width='100%'>" & sPageContent.ToString & "</table></body>")
        oWriter.WriteLine("</html>")
        oWriter.Flush()
        oWriter.Close()
        oWriter = Nothing
        Return sFileName
    End Function

    Overrides Function GetPrefix() As String

    End Function
    ''' <summary>
    ''' Gets the Table Records as Reader.
    ''' </summary>
    ''' <param name="sTableName">String containing Table Name</param>
    ''' <returns>IDataReader</returns>
    Overrides Function GetTableData(ByVal sTableName As String) As IDataReader
        ' Returns an open reader on the main connection, or Nothing when no validation query
        ' exists for the table. The MySQL connector allows one open reader per connection, so the
        ' caller must close it before the next command.
        Dim sSQL As String = modMain.GetValidationSQL(msPrefix, sTableName)
        If sSQL.Length > 0 Then
            Dim oSqlCommand As MySqlCommand = New MySqlCommand(sSQL, moConnection)
            Return oSqlCommand.ExecuteReader()
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Gets the Data Reader for the Table.
    ''' </summary>
    ''' <param name="sTableName">String containing TableName.</param>
    ''' <returns>IDataReader instance of the table.</returns>
    Overrides Function GetTableRecords(ByVal sTableName As String) As IDataReader
        ' The reader stays open on the main connection and must be closed by the caller before
        ' another command runs.
        Dim oSqlCommand As MySqlCommand = New MySqlCommand("SELECT * FROM " & msPrefix & "_" & sTableName, moConnection)
        Return oSqlCommand.ExecuteReader()
    End Function
    ''' <summary>
    ''' Gets the Table Records as Data Adapter.
    ''' </summary>
    ''' <param name="sTableName">String containing Table Name</param>
    ''' <returns>IDataAdapter</returns>
    Overrides Function GetTableRecordsByAdapter(ByVal sTableName As String) As IDataAdapter
        ' The local DataSet is filled and then discarded; the returned adapter carries the query,
        ' so the caller fills its own DataSet with it, as UpdateBLOB does.
        Dim oDataSet As New DataSet
        Dim sSql As String
        sSql = "Select * from " & msPrefix & "_" & sTableName & ""
        Dim oDa As New MySqlDataAdapter(sSql, moConnection)
        oDa.Fill(oDataSet, sTableName)
        Return oDa
    End Function
    ''' <summary>
    ''' Gets the Dataset Name for the MySQLDatabase
    ''' </summary>
    ''' <returns>String containing Dataset Name.</returns>
    Overrides Function GetDatasetName() As String
        Dim sDatasetName As String
        ' A null prefix is passed as an empty string. When no row matches, ExecuteScalar returns
        ' Nothing, ToString throws, and the function returns Nothing.
        Dim oCommand As New MySqlCommand("SELECT avlDb_Name FROM DB_Available_Databases WHERE AvlDB_Prefix=@Prefix", moConnection)
        oCommand.Parameters.AddWithValue("@Prefix", If(msPrefix, String.Empty))
        Try
            sDatasetName = oCommand.ExecuteScalar.ToString
        Catch ex As Exception
        Finally
            oCommand.Dispose()
        End Try
        Return sDatasetName
    End Function
    ''' <summary>
    ''' Checks If the Db Connection is Ready.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Overrides ReadOnly Property isReady() As Boolean
        Get
            ' Ready means the main connection exists and is open; in every other case False is
            ' returned.
            If IsNothing(moConnection) = False Then
                If moConnection.State = ConnectionState.Open Then
                    Return True
                End If
            End If
        End Get
    End Property

    Overrides Function GetPrefix(ByVal sDBName As String) As String
        Dim sPrefix As String
        ' Returns Nothing when no dataset has that name or the query fails.
        Dim oCmd As New MySqlCommand("SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Name=@DBName", moConnection)
        oCmd.Parameters.AddWithValue("@DBName", If(sDBName, String.Empty))
        Try
            sPrefix = oCmd.ExecuteScalar
        Catch ex As Exception
        Finally
            oCmd.Dispose()
        End Try
        Return sPrefix
    End Function
#End Region
    Private Sub GetSchemaConnection()
        Dim schemaConnectionString As String = String.Empty
        schemaConnectionString = moConnection.ConnectionString
        ' Only the database key of the connection string is changed, so the copy points at
        ' Information_schema and every other key is kept.
        Dim oSchemaBuilder As New MySqlConnectionStringBuilder(schemaConnectionString)
        oSchemaBuilder.Database = "Information_schema"
        schemaConnectionString = oSchemaBuilder.ConnectionString
        ' The opened connection's ConnectionString no longer carries the password (Persist
        ' Security Info is off by default), so it is appended here from whichever side is
        ' MySQL, checking the source first unless this instance is the destination.
        schemaConnectionString = schemaConnectionString.Insert(schemaConnectionString.Length, ";pwd=")
        ' The check uses the application's source and destination objects instead of this
        ' instance's own fields.
        If goApplication.Source.ServerType = ServerType.MY_SQL AndAlso goApplication.Destination IsNot Me Then
            schemaConnectionString = schemaConnectionString.Insert(schemaConnectionString.Length, goApplication.Source.password)
        ElseIf goApplication.Destination.ServerType = ServerType.MY_SQL Then
            schemaConnectionString = schemaConnectionString.Insert(schemaConnectionString.Length, goApplication.Destination.password)
        End If
        ' Each call replaces moSchemaConnection with a newly opened connection; callers dispose it
        ' when their query is done.
        moSchemaConnection = New MySqlConnection(schemaConnectionString)
        moSchemaConnection.Open()
    End Sub
#End Region

#Region "Events   and   Event Handlers"
    ''' <summary>
    ''' Forwards FireInsert's per-table percentage to the application's progress display.
    ''' </summary>
    Private Sub ChildProgress(ByVal iProgress As Integer)
        goApplication.setNotifyProgress(iProgress)
    End Sub
    Private Sub oSqlBulkInsert_SqlRowsCopied(ByVal sender As Object, ByVal e As System.Data.SqlClient.SqlRowsCopiedEventArgs) Handles moSqlBulkInsert.SqlRowsCopied
        goApplication.setNotifyProgress(e.RowsCopied)
    End Sub
#End Region
    ''' <summary>
    ''' Builds "Insert into &lt;prefix&gt;_&lt;table&gt; (c1,...,cn) values " from the destination's
    ''' column list, then appends "(v1,...,vn)," per source row and sends the statement every 2000
    ''' rows or once it passes 12,000,000 characters. Source values are matched to destination
    ''' columns by position.
    ''' </summary>
    Private Sub BuildInsertStatement(ByVal sTableName As String)
        Dim sInsertStatement As New System.Text.StringBuilder
        Dim sInsertSql As String = String.Empty
        Dim iCol As Integer = 0
        Dim iRow As Integer = 0
        Dim iTblRow As Integer = 0
        Dim iTblCol As Integer = 0
        Dim iBlobRow As Integer = 0
        Dim MyColumns() As String
        Dim MyCommand As MySqlCommand
        Dim MyReader As MySqlDataReader
        Dim bIsNewTable As Boolean = True
        Dim lRowsAffected As Long = 0
        Try
            sInsertStatement.Length = 0
            iProgress = 0
            ' The source's total row count is the base for FireInsert's percentage.
            lTotRecords = goApplication.Source.GetTotalRecords(sTableName)
            GetSchemaConnection()
            ' Load the Table
            sInsertStatement.Length = 0
            sInsertStatement = sInsertStatement.Append("Select column_name from information_schema.columns where table_schema=@Schema and table_name=@TableName")
            MyCommand = New MySqlCommand(sInsertStatement.ToString, moSchemaConnection)
            MyCommand.Parameters.AddWithValue("@Schema", moConnection.Database)
            MyCommand.Parameters.AddWithValue("@TableName", msPrefix & "_" & sTableName)
            MyReader = MyCommand.ExecuteReader
            sInsertStatement.Length = 0
            sInsertStatement = sInsertStatement.Append("Insert into " & msPrefix & "_" & sTableName & " (")
            Do While MyReader.Read()
                sInsertStatement = sInsertStatement.Append(CStr(MyReader(0)))
                sInsertStatement = sInsertStatement.Append(",")
                iCol = iCol + 1
            Loop
            ' The trailing comma after the last column name is removed before " values " is added.
            sInsertStatement = sInsertStatement.Remove(sInsertStatement.Length - 1, 1)
            sInsertStatement = sInsertStatement.Append(") values ")
            ' sInsertSql keeps the header so each new batch can restart from it, while
            ' sInsertStatement goes on holding header and rows together.
            sInsertSql = String.Copy(sInsertStatement.ToString())
            moSchemaConnection.Dispose()
            moSchemaConnection = Nothing
            MyCommand.Dispose()
            MyReader.Close()
            Do While oSrcReader.Read()
                If iTblRow < 2000 Then
                    For iTblCol = 1 To iCol
                        If iTblCol = 1 Then
                            sInsertStatement = sInsertStatement.Append("(")
                        End If
                        ' Types are matched by substring of the provider's type name, in this
                        ' order: date, binary, boolean, varchar, then any other. Any type name
                        ' containing "DATE" is written as "yyyy-MM-dd", so a time part is dropped.
                        If oSrcReader.GetDataTypeName(iTblCol - 1).ToString.Contains("DATE") Then
                            If Not oSrcReader.IsDBNull(iTblCol - 1) Then
                                sInsertStatement = sInsertStatement.Append("'" & MySqlHelper.EscapeString(Format(oSrcReader.Item(iTblCol - 1), "yyyy-MM-dd")) & "'")
                            Else
                                sInsertStatement = sInsertStatement.Append("NULL")
                            End If
                        ElseIf oSrcReader.GetDataTypeName(iTblCol - 1).ToString.Contains("VARBINARY") Then
                            ' A binary value is written as an empty string here, and the table is
                            ' added to sBlob once, on its first binary column, for UpdateBLOB to
                            ' fill later.
                            If bIsNewTable Then
                                ReDim Preserve sBlob(iBlobTable)
                                sBlob(iBlobTable) = sTableName
                                iBlobTable += 1
                                bIsNewTable = False
                            End If
                            sInsertStatement = sInsertStatement.Append("''")
                        ElseIf oSrcReader.GetDataTypeName(iTblCol - 1).ToString.Contains("BOOL") Then
                            If Not oSrcReader.IsDBNull(iTblCol - 1) Then
                                If Len(oSrcReader.Item(iTblCol - 1)) > 0 Then
                                    ' Text "True" in any case becomes 1 and any other text 0; null
                                    ' or empty becomes ''.
                                    If oSrcReader.Item(iTblCol - 1).ToString.ToUpper = "TRUE" Then
                                        sInsertStatement = sInsertStatement.Append("1")
                                    Else
                                        sInsertStatement = sInsertStatement.Append("0")
                                    End If
                                Else
                                    sInsertStatement = sInsertStatement.Append("''")
                                End If
                            Else
                                sInsertStatement = sInsertStatement.Append("''")
                            End If
                        ElseIf oSrcReader.GetDataTypeName(iTblCol - 1).ToString.Contains("VARCHAR") Then
                            ' Varchar values are escaped and quoted; null becomes '' instead of
                            ' NULL.
                            If Not oSrcReader.IsDBNull(iTblCol - 1) Then
                                If Len(oSrcReader.Item(iTblCol - 1)) > 0 Then
                                    sInsertStatement = sInsertStatement.Append("'" & MySqlHelper.EscapeString(CStr(oSrcReader.Item(iTblCol - 1))) & "'")
                                Else
                                    sInsertStatement = sInsertStatement.Append("''")
                                End If
                            Else
                                sInsertStatement = sInsertStatement.Append("''")
                            End If
                        Else
                            ' Other types go through ToSqlLiteral; an empty text form becomes 0
                            ' and null becomes NULL.
                            If Not oSrcReader.IsDBNull(iTblCol - 1) Then
                                If Len(oSrcReader.Item(iTblCol - 1)) > 0 Then
                                    sInsertStatement = sInsertStatement.Append(ToSqlLiteral(oSrcReader.Item(iTblCol - 1)))
                                Else
                                    sInsertStatement = sInsertStatement.Append("0")
                                End If
                            Else
                                sInsertStatement = sInsertStatement.Append("NULL")
                            End If
                        End If

                        sInsertStatement = sInsertStatement.Append(",")
                    Next
                    ' The last column's comma is replaced by "),", which also separates this row
                    ' from the next.
                    sInsertStatement = sInsertStatement.Remove(sInsertStatement.Length - 1, 1)
                    sInsertStatement = sInsertStatement.Append("),")
                    iTblRow = iTblRow + 1
                    iTblCol = sInsertStatement.Length + sInsertSql.Length
                    iRow = 0
                End If
                iTblCol = sInsertStatement.Length + sInsertSql.Length
                ' Above 12,000,000 characters, ManageQuery sends the leading rows that fit and
                ' returns a builder holding the header and the rows cut off.
                If iTblCol > 12000000 Then
                    sInsertStatement = ManageQuery(sInsertStatement, sInsertSql)
                    iTblRow = 0
                Else
                    ' At 2000 rows the trailing comma is removed and the batch sent. lRowsAffected
                    ' is one less than the rows read, so with 4000 source rows the first batch
                    ' passes 1998 and reports Int(1998 / 4000 * 100) = 49 percent.
                    If iTblRow = 2000 Then
                        sInsertStatement = sInsertStatement.Remove(sInsertStatement.Length - 1, 1)
                        FireInsert(sInsertStatement.ToString, lRowsAffected - 1)
                        iTblRow = 0
                        sInsertStatement.Length = 0
                        sInsertStatement = sInsertStatement.Append(sInsertSql)
                    End If
                End If
                lRowsAffected = lRowsAffected + 1
            Loop

            ' Leftover rows are sent only when the builder holds more than the header, so a table
            ' with no source rows sends nothing.
            If sInsertSql.Length < sInsertStatement.Length Then
                sInsertStatement = sInsertStatement.Remove(sInsertStatement.Length - 1, 1)
                FireInsert(sInsertStatement.ToString, lRowsAffected - 1)
                iTblRow = 0
                sInsertStatement.Length = 0
            End If
            sInsertStatement.Length = 0
            oSrcReader.Close()
        Catch ex As Exception
            Dim ue As New UploadError
            With ue
                .Occurance = "Insert Statement MySql"
                .TableName = sTableName
                .Errors = ex
            End With
            marrErrors.Add(ue)
        Finally
            ' Readers and the schema connection are released whether or not the insert finished.
            If MyReader IsNot Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
            If moSchemaConnection IsNot Nothing Then
                moSchemaConnection.Dispose()
                moSchemaConnection = Nothing
            End If
            If oSrcReader IsNot Nothing AndAlso Not oSrcReader.IsClosed Then oSrcReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Cuts an oversized statement at the last row boundary that keeps header plus rows under
    ''' 12,000,000 characters, sends the part before it, and returns the header followed by the rows
    ''' after it. Sizes throughout count the header twice, matching the caller's test.
    ''' </summary>
    Private Function ManageQuery(ByVal sQuery As System.Text.StringBuilder, ByVal sCopyQuery As String) As System.Text.StringBuilder
        Dim iSize As Integer = 0
        Dim iLen As Integer
        Dim TotLen As Integer = 0
        Dim Buf As Integer = 0
        Dim sBuf As String = String.Empty
        Dim lRowsAffected As Long = 0

        iSize = sQuery.Length + sCopyQuery.Length
        ' Each pass moves the cut to the last ",(" before the current size, so it steps left until
        ' under the limit. Buf counts the characters from the cut to the end.
        While (iSize > 12000000)
            iLen = ManagePacketSize(sQuery.ToString, iSize - sCopyQuery.Length)
            Buf = sQuery.Length - iLen
            iSize = iLen + sCopyQuery.Length
        End While
        If sQuery.Length + sCopyQuery.Length > 12000000 Then
            ' The kept text runs from the "(" after the cut up to the last ")", leaving out the
            ' trailing comma. For "H(1),(2)," cut before "(2)", the part sent is "H(1)" and the
            ' new builder is "H(2),".
            sBuf = sQuery.ToString.Substring(iSize - (sCopyQuery.Length) + 1, Buf - 2)
            Dim sStmt As New System.Text.StringBuilder
            sStmt = sStmt.Append(sQuery.ToString.Substring(0, sQuery.Length - Buf))
            sQuery.Length = 0
            sQuery.Append(sStmt.ToString)
            sStmt.Length = 0
            ' Progress is reported with 0 rows, because lRowsAffected is local here and never
            ' increased.
            FireInsert(sQuery.ToString, lRowsAffected)
            sQuery.Length = 0
            sQuery = sQuery.Append(sCopyQuery)
            sQuery = sQuery.Append(sBuf)
            sQuery = sQuery.Append(",")
            sBuf = ""
        End If
        Return sQuery
    End Function

    ''' <summary>
    ''' Numbers are written with the invariant culture, so 3.5 stays "3.5" under any system locale;
    ''' Booleans become 1 or 0 and everything else an escaped, quoted string.
    ''' </summary>
    Private Shared Function ToSqlLiteral(ByVal oValue As Object) As String
        Select Case Type.GetTypeCode(oValue.GetType())
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return Convert.ToString(oValue, System.Globalization.CultureInfo.InvariantCulture)
            Case TypeCode.Boolean
                Return If(CBool(oValue), "1", "0")
            Case Else
                Return "'" & MySqlHelper.EscapeString(CStr(oValue)) & "'"
        End Select
    End Function

    Private Function ManagePacketSize(ByVal sQuery As String, ByVal iLen As Integer) As Integer
        ' Searches the first iLen - 1 characters for the last ",(" and returns its index, or -1
        ' when there is none.
        Dim sQ As String = sQuery.Substring(0, iLen - 1)
        Return sQ.LastIndexOf(",(")
    End Function
    ''' <summary>
    ''' Runs one statement on the main connection and reports Int(lRecords / lTotRecords * 100)
    ''' percent, for example 1998 of 4000 rows gives 49.
    ''' </summary>
    Private Sub FireInsert(ByVal sQuery As String, ByVal lRecords As Long)
        Dim oCommand As New MySqlCommand(sQuery, moConnection)
        oCommand.ExecuteNonQuery()
        oCommand.Dispose()
        oCommand = Nothing
        iProgress = Int((lRecords / lTotRecords) * 100)
        ChildProgress(iProgress)
    End Sub


    ''' <summary>
    ''' Updates the BLOB for the specified Table.
    ''' </summary>
    ''' <param name="sTableName">String containing Table Name.</param>
    Private Sub UpdateBLOB(ByVal sTableName As String)
        ' Fills the source table and the already inserted destination table, copies each source
        ' Byte[] or image column into the destination row of the same row index and column index,
        ' and saves each row as it goes. Both sides must therefore list rows in the same order and
        ' columns in the same positions.
        Try
            Dim mysqlDa As New MySqlDataAdapter
            Dim oDa As IDataAdapter
            Dim columnCounter As Integer
            Dim rowCounter As Integer
            Dim recordCount As Integer = 0

            Dim numberOfrows As Integer = 0
            Dim sSql As String = String.Empty
            Dim oDataSet As New DataSet
            Dim oMysqlDs As New DataSet
            Dim oBlobDs As New DataSet
            oDa = Parent.Source.GetTableRecordsByAdapter(sTableName)
            oDa.Fill(oDataSet)
            sSql = "select * from " & msPrefix & "_" & sTableName & ""
            mysqlDa = New MySqlDataAdapter(sSql, moConnection)
            mysqlDa.Fill(oMysqlDs, sTableName)
            oBlobDs = oMysqlDs.Clone()
            For rowCounter = 0 To oDataSet.Tables(0).Rows.Count - 1
                For columnCounter = 0 To oDataSet.Tables(0).Columns.Count - 1
                    If oDataSet.Tables(0).Columns(columnCounter).DataType.ToString.ToUpper.Contains("BYTE[]") Or oDataSet.Tables(0).Columns(columnCounter).DataType.ToString.ToUpper.Contains("IMAGE") Then
                        oMysqlDs.Tables(sTableName).Rows(rowCounter).Item(columnCounter) = oDataSet.Tables(0).Rows(rowCounter).Item(columnCounter)
                    End If
                Next
                ' The command builder derives the UPDATE from the adapter's SELECT, which needs a
                ' primary or unique key on the destination table; without one the update throws
                ' and the table is recorded as an error.
                Dim mybuilder As New MySqlCommandBuilder(mysqlDa)
                Dim updatecmd As MySqlCommand = mybuilder.GetUpdateCommand
                ' Update sends only the rows changed since the last AcceptChanges, so each pass
                ' writes just the row filled in above.
                mysqlDa.Update(oMysqlDs, sTableName)
                oMysqlDs.AcceptChanges()
            Next
        Catch ex As Exception
            Dim ue As New UploadError
            With ue
                .Occurance = "Insert Statement MySql"
                .TableName = sTableName
                .Errors = ex
            End With
            marrErrors.Add(ue)
        End Try

    End Sub
End Class
