' Copies a dataset from a source connection into an Access database over OLE DB, and answers the
' schema and data queries that the base type defines. TestConnection opens the single connection
' that every other member uses. msPrefix names each data table as prefix_table, and
' DB_Available_Databases records each prefix with its dataset name. Transform runs the upload: it
' reads the table list from the parent's source, creates each table from a script file, and
' inserts rows with parameterised statements. It then fills binary columns in a second pass and
' normalises subgroup values. Errors collected in marrErrors during the run are written to an HTML
' report at the end.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports System.Collections.Generic

Public Class dbAccess
    Inherits DX_Access_Remote.dbConnect

    ''' <summary>
    ''' Folder of per-table creation scripts, such as Indicator.sql, read by CreateTable and
    ''' Transform. Each script's text is used as a String.Format template.
    ''' </summary>
    Dim msAccessScriptPath As String = Application.StartupPath & "/bin/accessscripts"
    ''' <summary>
    ''' Set only by Dispose.
    ''' </summary>
    Dim mbExitTransform As Boolean = False
    ''' <summary>
    ''' The one connection shared by every query in this class. TestConnection replaces it, and
    ''' Transform opens it if it is closed and closes it at the end.
    ''' </summary>
    Private moConnection As OleDbConnection
    ''' <summary>
    ''' Names of tables that have binary columns. GenerateInsertStatement adds each name once per
    ''' table, and Transform passes each one to UpdateBlob after all inserts are done.
    ''' </summary>
    Private sBlob() As String
    ''' <summary>
    ''' Count of used entries in sBlob, which is also the next free index.
    ''' </summary>
    Private iBlobTable As Integer = 0

    ''' <summary>
    ''' Closes and releases the connection before the base type disposes. If no connection was ever
    ''' created, the Dispose call throws, and the empty Catch absorbs it.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        mbExitTransform = True
        Try
            'close the ole db connection
            If Not IsNothing(moConnection) Then
                If Not (moConnection.State = ConnectionState.Closed) Then moConnection.Close()
            End If
            moConnection.Dispose()
        Catch ex As Exception
        End Try
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Fixes the server type to Access and sets fixed credentials with no server name.
    ''' SetConnection sets the same values again.
    ''' </summary>
    Public Sub New()
        moServerType = DX_Access_Remote.ServerType.ACCESS
        msPWD = "<ACCESS_DB_PASSWORD>"
        msServerName = ""
        msUID = "admin"
    End Sub
    ''' <summary>
    ''' Lists the language codes stored in the prefixed _Language table, in reader order. If the
    ''' table has no rows, the array is never dimensioned and Nothing is returned.
    ''' </summary>
    Public Overrides ReadOnly Property Languages() As String()

        Get
            Dim odr As OleDbDataReader
            'code to get the available languages
            Dim sSql As String
            Dim arrLanguage() As String

            sSql = "SELECT * FROM " & msPrefix & "_Language"
            'run the SQL against the database
            Dim ocmd As New OleDbCommand(sSql, moConnection)
            'loop through all the records 
            odr = ocmd.ExecuteReader
            While (odr.Read)
                'add the languages into the array
                If IsNothing(arrLanguage) Then
                    ReDim arrLanguage(0)
                Else
                    ' ReDim Preserve to the current Length grows the array by one slot, so the
                    ' next line writes at the new last index.
                    ReDim Preserve arrLanguage(arrLanguage.Length)
                End If
                arrLanguage(arrLanguage.Length - 1) = odr("Language_Code").ToString
            End While
            odr.Close()
            odr = Nothing
            ocmd.Dispose()
            ocmd = Nothing
            Return arrLanguage
        End Get
    End Property
    ''' <summary>
    ''' True only when the connection exists, is open, and a prefix has been chosen, because every
    ''' data query builds its table names from msPrefix.
    ''' </summary>
    Public Overrides ReadOnly Property isReady() As Boolean
        Get
            If Not IsNothing(moConnection) Then
                If (moConnection.State = ConnectionState.Open) AndAlso msPrefix.Length > 0 Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Treats the database as usable when DB_Available_databases exists and has rows.
    ''' ExecuteScalar's count converts to Boolean, so 0 gives False and any other count gives True.
    ''' A missing table throws and also gives False.
    ''' </summary>
    Private Function isDI5database() As Boolean
        'check whether the selected databse is a valid DI 5.0 database
        Dim oCmd As New OleDbCommand("Select count(*) FROM [DB_Available_databases]", moConnection)
        Try
            Return oCmd.ExecuteScalar
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the primary-key column names of prefix_sTableName, read from the provider's
    ''' "Indexes" schema. The fifth restriction filters by table name. With no key rows, ReDim to -1
    ''' gives an empty array, not Nothing.
    ''' </summary>
    Public Overrides Function GetPrimaryKeyColumn(ByVal sTableName As String) As String()
        Dim arrKeys() As String
        Dim iPtr As Int32
        Dim oRows() As System.Data.DataRow
        Dim dt As System.Data.DataTable

        'Did not find the primary key of prefixed table so appended the required prefix to the Tablename
        sTableName = msPrefix & "_" & sTableName
        dt = moConnection.GetSchema("Indexes", New String() {Nothing, Nothing, Nothing, Nothing, sTableName})
        ' The filter string becomes "Primary_Key=True" because the Boolean is concatenated as its
        ' text.
        oRows = dt.Select("Primary_Key=" & True)
        ReDim arrKeys(oRows.Length - 1)
        For iPtr = 0 To (oRows.Length - 1)
            arrKeys(iPtr) = oRows(iPtr)("Column_Name").ToString
        Next
        Call dt.Dispose()
        oRows = Nothing
        dt = Nothing
        Return arrKeys
    End Function


    ''' <summary>
    ''' Reads the column names of prefix_sTableName from the "Columns" schema. The third restriction
    ''' is the table name.
    ''' </summary>
    Public Overrides Function GetColumns(ByVal sTableName As String, ByVal bOnlyColumnName As Boolean) As String()
        Dim arrColumns() As String
        Dim iCount As Integer
        Dim dt As DataTable

        'Did not find the columns of prefixed table so appended the required prefix to the Tablename
        sTableName = msPrefix & "_" & sTableName
        If bOnlyColumnName Then
            dt = moConnection.GetSchema("Columns", New String() {Nothing, Nothing, sTableName, Nothing})
            ReDim arrColumns(dt.Rows.Count - 1)
            For iCount = 0 To (dt.Rows.Count - 1)
                arrColumns(iCount) = dt.Rows(iCount)("Column_Name").ToString
            Next
            dt.Dispose()
            dt = Nothing
        End If
        Return arrColumns
    End Function
    ''' <summary>
    ''' Lists the tables in the connected file as rows of name, prefix and language. Access system
    ''' tables whose names start with "MSys" are skipped. For a prefixed table, the prefix and its
    ''' underscore are removed from the name.
    ''' </summary>
    Public Overrides Function UserTables() As System.Data.DataTable
        Dim oTables As New DataTable
        Dim bNumberedTable As Boolean
        Dim sTableName As String
        Dim bDI5table As Boolean
        With oTables.Columns
            .Add("TableName", GetType(String)).Unique = True
            .Add("Prefix", GetType(String))
            .Add("Language", GetType(String))
        End With
        sTableName = ""
        For Each oRow As System.Data.DataRow In moConnection.GetSchema("Tables").Rows
            If Not oRow(2).ToString.StartsWith("MSys") Then
                sTableName = oRow(2).ToString
                oRow = Nothing
                If sTableName.StartsWith(msPrefix) Then
                    sTableName = sTableName.Replace(msPrefix & "_", "")
                    bDI5table = True
                Else
                    bDI5table = False
                End If
                ' A name whose third character from the end is "_" is taken as language-specific.
                ' For example, "Indicator_en" (length 12) has "_" at index 9, so its language
                ' column becomes "en".
                If sTableName.Chars(sTableName.Length - 3) = "_" Then
                    bNumberedTable = True
                Else
                    bNumberedTable = False
                End If
                ' Only prefixed tables get a Prefix value. Unprefixed tables are added with empty
                ' prefix and language.
                If bDI5table And bNumberedTable Then
                    oTables.Rows.Add(sTableName, msPrefix, sTableName.Substring(sTableName.Length - 2))
                ElseIf bDI5table Then
                    oTables.Rows.Add(sTableName, msPrefix, "")
                Else
                    oTables.Rows.Add(sTableName, "", "")
                End If
                oTables.AcceptChanges()
            End If
        Next
        Return oTables
    End Function

    ''' <summary>
    ''' Lets the user pick a folder. The dialog starts at the current msConnectionName, or at c:\
    ''' when that is empty, and stores the choice back in msConnectionName only when the user
    ''' confirms.
    ''' </summary>
    Public Overrides Function ShowConnectionUI(ByVal oForm As frmBase) As String
        Dim oDBlist As New FolderBrowserDialog
        With oDBlist
            .RootFolder = System.Environment.SpecialFolder.Desktop
            .ShowNewFolderButton = False
            If msConnectionName.Length > 0 Then
                .SelectedPath = msConnectionName
            Else
                .SelectedPath = "c:\"

            End If
            If .ShowDialog() = DialogResult.OK Then
                msConnectionName = .SelectedPath
            End If
        End With
    End Function

    ''' <summary>
    ''' Replaces the shared connection with a new one and opens it. The connection string is
    ''' recorded only after the open succeeds. For a source connection (bSource), the file must also
    ''' pass isDI5database. Any exception leaves mbReady False, and the function returns its default
    ''' False.
    ''' </summary>
    Public Overrides Function TestConnection(ByVal sConnectionString As String, Optional ByVal bSource As Boolean = False) As Boolean
        If Not IsNothing(moConnection) Then moConnection.Dispose()
        moConnection = New OleDbConnection(sConnectionString)
        Try
            moConnection.Open()
            msConnectionString = sConnectionString
            If bSource Then
                If Not isDI5database() Then
                    mbReady = False
                    Return False
                End If
            End If
            mbReady = True
            Return True
        Catch ex As Exception
            mbReady = False
        End Try
    End Function
    ''' <summary>
    ''' Records the connection and database names and the port. The server, user and password
    ''' arguments are not used; the fixed Access values from the constructor are applied again.
    ''' </summary>
    Public Overrides Sub SetConnection(ByVal sConnectionName As String, ByVal sDBName As String, Optional ByVal sServerName As String = "", Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "", Optional ByVal iPort As Integer = 0)
        msConnectionName = sConnectionName
        msDatabaseName = sDBName
        msPWD = "<ACCESS_DB_PASSWORD>"
        msServerName = ""
        msUID = "admin"
        miPort = iPort
    End Sub

    Public Overrides Function GetListObjects() As Object
        Return msConnectionName
    End Function
    ''' <summary>
    ''' Returns the prefix of the row flagged AvlDB_Default. If the query fails or finds no row, the
    ''' exception is swallowed and Nothing is returned.
    ''' </summary>
    Public Overrides Function GetPrefix() As String
        'invoke the function to fill up the prefix
        Dim oCmd As OleDbCommand
        Try
            oCmd = moConnection.CreateCommand
            oCmd.CommandText = "SELECT AvlDB_Prefix from DB_available_databases where AvlDB_Default=true"
            Return oCmd.ExecuteScalar.ToString
        Catch
        Finally
            oCmd.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Returns every prefix and dataset-name pair from the registry table, or Nothing if the query
    ''' fails.
    ''' </summary>
    Public Overrides Function GetDatasetINDB() As System.Data.DataTable
        Dim dt As New DataTable
        Dim oAdapter As New OleDbDataAdapter("SELECT AvlDB_Prefix,Avldb_Name FROM DB_Available_Databases", moConnection)
        Try
            oAdapter.Fill(dt)
            Return dt
        Catch
        Finally
            oAdapter.Dispose()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens a reader over the validation query for the table, built from msPrefix. An empty query
    ''' gives Nothing. The caller must close the returned reader, since the command stays attached
    ''' to it.
    ''' </summary>
    Public Overrides Function GetTableData(ByVal sTableName As String) As IDataReader
        'the validation SQL comes from a common function for both Access and MySql
        Dim sSql As String = modMain.GetValidationSQL(msPrefix, sTableName)
        If sSql.Length > 0 Then
            Dim oCmd As New OleDbCommand(sSql, moConnection)
            Return oCmd.ExecuteReader
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Streams all rows of prefix_sTableName. GenerateInsertStatement reads its source through this
    ''' call, and the caller closes the reader.
    ''' </summary>
    Public Overrides Function GetTableRecords(ByVal sTableName As String) As IDataReader
        Dim oCmd As New OleDbCommand("SELECT * FROM " & msPrefix & "_" & sTableName, moConnection)
        Return oCmd.ExecuteReader
    End Function
    ''' <summary>
    ''' Returns an adapter whose SELECT covers prefix_sTableName. The local DataSet filled here is
    ''' discarded, so callers such as UpdateBlob fill their own DataSet from the returned adapter.
    ''' </summary>
    Public Overrides Function GetTableRecordsByAdapter(ByVal sTableName As String) As IDataAdapter
        Dim sSql As String
        Dim oAdapt As OleDbDataAdapter
        Dim oDataset As New DataSet
        sSql = "Select * from " & msPrefix & "_" & sTableName & ""
        oAdapt = New OleDbDataAdapter(sSql, moConnection)
        oAdapt.Fill(oDataset, sTableName)
        Return oAdapt
    End Function

    ''' <summary>
    ''' Returns the row count of prefix_sTablename, which Transform uses as the progress total for
    ''' each table. On failure the exception is swallowed and the Integer default 0 is returned.
    ''' </summary>
    Public Overrides Function GetTotalRecords(ByVal sTablename As String) As Integer
        Dim sQry As String
        Dim oCmd As OleDbCommand
        sQry = "SELECT COUNT(*) FROM " & msPrefix & "_" & sTablename
        oCmd = New OleDbCommand(sQry, moConnection)
        Try
            Return oCmd.ExecuteScalar
        Catch
        Finally
            oCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Writes every collected UploadError to Upload_Errors.htm in the startup folder, replacing any
    ''' earlier file, and returns the path. Each error becomes four table rows: a heading with the
    ''' action and table, the message, the stack trace, and a separator.
    ''' </summary>
    Public Overrides Function GetErrorFile() As String
        Dim sLogFile As String = Path.Combine(Application.StartupPath, "Upload_Errors.htm")
        If File.Exists(sLogFile) Then File.Delete(sLogFile)
        Dim oStrBuilder As New StringBuilder
        With oStrBuilder
            Dim oError As UploadError
            For Each oError In marrErrors
                .Append("<tr><td style=""padding-top: 5px;font-weight: bold; font-size: 11pt; background-color: #d8e4f8;"" >Error during " & oError.Occurance & " table {" & oError.TableName & "}</td></tr>")
                .Append("<tr><td>" & oError.Errors.Message & "</td></tr>")
                .Append("<tr><td style=""font-size: 8pt; background-color: #ffffe1;"">" & oError.Errors.StackTrace & "</td></tr>")
                .Append("<tr><td style=""padding-bottom: 10px; padding-top: 5px""><hr></td></tr>")
            Next
        End With
        Dim oSw As StreamWriter = File.CreateText(sLogFile)
        oSw.WriteLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">")
        oSw.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        ' The page title uses the connected database's name, so the connection object must still
        ' exist when this runs.
        oSw.WriteLine("<head><title>Error Uploading: " & moConnection.Database & "</title></head>")
        oSw.WriteLine("<body style=""font-size: 8pt""><table width='100%'>" & oStrBuilder.ToString & "</table></body>")
        oSw.WriteLine("</html>")
        oSw.Flush()
        oSw.Close()
        oSw = Nothing
        Return sLogFile
    End Function

    ''' <summary>
    ''' Chooses a prefix for a new upload and stores it in msPrefix. When the registry table is
    ''' empty, the source's prefix is reused.
    ''' </summary>
    Public Overrides Sub GenerateNewPrefix()
        Dim arrPrefix() As String
        Dim oCmd As New OleDbCommand("SELECT AvlDb_Prefix FROM DB_Available_databases", moConnection)
        Dim sPrefix As String
        Dim oReader As OleDbDataReader = oCmd.ExecuteReader
        While oReader.Read
            If IsNothing(arrPrefix) Then
                ReDim arrPrefix(0)
            Else
                ReDim Preserve arrPrefix(arrPrefix.Length)
            End If
            arrPrefix(arrPrefix.Length - 1) = oReader.Item(0).ToString
        End While
        oReader.Close()
        oReader = Nothing
        oCmd.Dispose()
        oCmd = Nothing

        sPrefix = ""
        If IsNothing(arrPrefix) Then
            sPrefix = moParent.Source.Prefix
        Else
            Do
                ' Each letter is CInt(Rnd()*25)+65, which falls in 65..90, that is A..Z. For
                ' example, Rnd()=0.5 gives CInt(12.5)=12, because of banker's rounding, and 77 is
                ' "M". The loop repeats until the pair is not an existing prefix.
                sPrefix = Convert.ToChar(CInt(Rnd() * 25) + 65) & Convert.ToChar(CInt(Rnd() * 25) + 65)
            Loop While Array.IndexOf(Of String)(arrPrefix, sPrefix) <> -1
        End If
        msPrefix = sPrefix
    End Sub

    ''' <summary>
    ''' Compares the destination rows from the validation query with the source reader, reading both
    ''' in step. Each destination row advances the source by one row. Returns True at the first
    ''' differing value or on any exception. When every compared value matches, it falls through and
    ''' returns the default False.
    ''' </summary>
    Public Overrides Function ValidateData(ByVal oReader As System.Data.IDataReader, ByVal sTableName As String) As Boolean
        Dim oSrcValue As Object, oDestValue As Object
        Dim sSql As String
        sSql = modMain.GetValidationSQL(msPrefix, sTableName)
        Dim oCmd As New OleDbCommand(sSql, moConnection)
        ' 600 seconds, for long validation queries on large tables.
        oCmd.CommandTimeout = 600
        Dim icolumn As Integer
        Dim bValueMatch As Boolean = True
        Dim sTemp As String = sTableName
        ' Removes a trailing language suffix, so that "Subgroup_Vals_en" becomes "Subgroup_Vals"
        ' and matches the subgroup check below.
        If sTemp.Chars(sTemp.Length - 3) = "_" Then
            sTemp = sTemp.Substring(0, sTemp.Length - 3)
        End If
        Try
            Dim oDestReader As OleDbDataReader = oCmd.ExecuteReader()
            While oDestReader.Read
                oReader.Read()
                For icolumn = 0 To oDestReader.FieldCount - 1
                    bValueMatch = True
                    Try
                        'For some reason the source data type is different from the 5.0 database type
                        'so trying to convert the data type to destination type to compare
                        oSrcValue = oReader(icolumn)
                    Catch ex As Exception
                        ' The source has fewer columns than the destination, so the rest of this
                        ' row is not compared.
                        Exit For
                    End Try

                    oDestValue = oDestReader(icolumn)
                    ' Converts the destination value to the source value's type so that Equals compares
                    ' values rather than types.
                    oDestValue = Convert.ChangeType(oDestValue, oSrcValue.GetType)
                    ' Transform rewrites 0 to -1 in the subgroup value columns, so a source 0
                    ' against a destination -1 counts as a match.
                    If sTemp.ToUpper = ("subgroup_vals").ToUpper Then
                        If TypeOf (oSrcValue) Is Integer Then
                            If CInt(oSrcValue) = 0 Then
                                If (CInt(oDestValue) = -1) Then
                                    ' Clearing bValueMatch skips the Equals test for this column
                                    ' only; it is set True again for the next column.
                                    bValueMatch = False
                                End If
                            End If
                        End If
                    End If
                    If bValueMatch AndAlso Not oSrcValue.Equals(oDestValue) Then
                        oDestReader.Close()
                        Return True
                    End If
                Next
            End While
            oDestReader.Close()
            oDestReader = Nothing
            oCmd.Dispose()
            oCmd = Nothing
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds one table. It drops prefix_sTableName if it exists (a failed drop is ignored), runs
    ''' the creation script for the table's base name, and returns the name it created.
    ''' </summary>
    Public Overrides Function CreateTable(ByVal sTableName As String) As String
        Dim sSQL As String = ""
        Dim sTableCreatorName As String = ""
        sSQL = "DROP TABLE " & msPrefix & "_" & sTableName
        Dim oCmd As New OleDbCommand(sSQL, moConnection)
        Try
            oCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try

        ' Language tables share one script. For example, "Indicator_en" loads Indicator.sql, while
        ' "Indicator" loads the same file directly.
        If sTableName.Chars(sTableName.Length - 3) = "_" Then
            sTableCreatorName = sTableName.Substring(0, sTableName.Length - 3)
        Else
            sTableCreatorName = sTableName
        End If
        ' Collapses a doubled separator in case the script path already ends with "/".
        Dim oSR As IO.StreamReader = IO.File.OpenText(Replace(msAccessScriptPath & "/" & sTableCreatorName & ".sql", "//", "/"))
        sTableCreatorName = oSR.ReadToEnd
        oSR.Close()
        oSR = Nothing

        ' The registry table keeps its fixed name; every other table gets the prefix. With prefix
        ' "AB", "Indicator_en" becomes "AB_Indicator_en".
        If sTableName.ToUpper <> ("db_available_databases").ToUpper Then sTableName = msPrefix & "_" & sTableName
        ' The script must contain {0} where the table name goes. Because the text is a
        ' String.Format template, any literal braces in a script would have to be doubled.
        sTableCreatorName = String.Format(sTableCreatorName, sTableName)
        oCmd.CommandText = sTableCreatorName
        oCmd.ExecuteNonQuery()
        oCmd.Dispose()
        oCmd = Nothing
        Return sTableName
    End Function

    ''' <summary>
    ''' Runs the whole upload into the connected Access file, reporting progress to Parent. It
    ''' builds the table list, ensures the registry table exists and registers a new prefix, then
    ''' creates and fills each table. After that it copies binary columns, tidies subgroup data,
    ''' reports errors, and offers to save a copy of the file.
    ''' </summary>
    Public Overrides Sub Transform()
        Dim arrTable() As String
        Dim iTable As Integer, iCtr As Int32
        iTable = 0 : iCtr = 0
        Dim sTable As String
        Dim sSQL As String = ""
        Dim dt As DataTable
        Dim oRow As DataRow
        Dim oCmd As OleDbCommand
        dt = Nothing
        If msPrefix.Length <= 0 Then
            msPrefix = moParent.Source.Prefix
        End If
        Dim sPrefixTableName As String
        ' An empty or missing marrUpdateTable means all source tables. The registry table is
        ' excluded because its row is written separately below.
        If IsNothing(marrUpdateTable) OrElse marrUpdateTable.Length <= 0 Then
            marrUpdateTable = Nothing
            For Each oRow In moParent.Source.UserTables().Rows
                If oRow("TableName").ToString.ToUpper <> ("DB_Available_Databases").ToUpper Then
                    If IsNothing(marrUpdateTable) Then ReDim marrUpdateTable(0) Else ReDim Preserve marrUpdateTable(marrUpdateTable.Length)
                    marrUpdateTable(marrUpdateTable.Length - 1) = oRow("TableName").ToString
                End If
                oRow = Nothing
            Next
        End If
        ' The two extra steps in the total are creating the registry table and inserting the
        ' prefix row. They are reported as 1 and 2, and table progress is then reported as iCtr+2.
        Parent.setStartTables(marrUpdateTable.Length + 2)
        If moConnection.State = ConnectionState.Closed Then moConnection.Open()

        Dim oSR As IO.StreamReader
        oSR = File.OpenText(msAccessScriptPath + "/DB_Available_Databases.sql")
        sSQL = oSR.ReadToEnd
        oSR.Close()
        oSR = Nothing
        ' The count query only tests whether the registry table exists. If it throws, the table is
        ' created from its script.
        oCmd = New OleDbCommand("SELECT COUNT(*) FROM DB_AVAILABLE_DATABASES", moConnection)
        Try
            oCmd.ExecuteScalar()
        Catch ex As Exception
            oCmd.CommandText = sSQL
            oCmd.ExecuteNonQuery()
            Parent.setNotifyTables(1)
        End Try
        sSQL = Nothing
        If mbNewUpload Then
            GenerateNewPrefix()
            'insert the prefix to the system defined tables
            oCmd.CommandText = "INSERT INTO [DB_Available_Databases] (AvlDB_Name,Avldb_Prefix,AvlDB_Default) VALUES (?,?," & True & ")"
            oCmd.Parameters.AddWithValue("@AvlDB_Name", RemoveQuotes(Parent.Source.GetDatasetName))
            oCmd.Parameters.AddWithValue("@AvlDB_Prefix", msPrefix)
            oCmd.ExecuteNonQuery()
            ' The parameters are cleared because oCmd is disposed next and a fresh command takes
            ' over for the table loop.
            oCmd.Parameters.Clear()
            Parent.setNotifyTables(2)
        End If
        oCmd.Dispose()
        oCmd = moConnection.CreateCommand
        For Each sTable In marrUpdateTable
            ' A table name that starts with "_" is recorded as an error and not created.
            Select Case sTable.Chars(0)
                Case "_"
                    Dim oEx As New ApplicationException(sTable & " is not a valid DevInfo 5.0 Datatable", Nothing)
                    Dim oUpErr As New UploadError
                    With oUpErr
                        .Occurance = "creating"
                        .TableName = sTable
                        .Errors = oEx
                    End With
                    marrErrors.Add(oUpErr)
                Case Else
                    If sTable.ToUpper <> ("db_available_databases").ToUpper Then
                        ' Sets this table's progress range to its row count in the source.
                        ' GenerateInsertStatement then reports each inserted row against this
                        ' range.
                        Parent.setStartUpload(goApplication.Source.GetTotalRecords(sTable))
                        iCtr = iCtr + 1
                        Try
                            'create the table in advance before performing any INSERT
                            sPrefixTableName = CreateTable(sTable)
                            GenerateInsertStatement(sTable)
                        Catch ex As Exception
                            Dim oErr As New UploadError
                            With oErr
                                .Occurance = "creating"
                                .TableName = sTable
                                .Errors = ex
                            End With
                            marrErrors.Add(oErr)
                        End Try
                    End If
                    Parent.setNotifyTables(iCtr + 2)
            End Select

        Next
        ' Binary columns were inserted as empty placeholders, so they are filled now, after every
        ' table has its rows.
        If iBlobTable > 0 Then
            For i As Integer = 0 To iBlobTable - 1
                UpdateBlob(sBlob(i))
            Next
        End If

        arrTable = moParent.Source.Languages
        ' Removes each language's Subgroup row with NID -1. A language without that table throws,
        ' and the error is ignored.
        For Each slanguage_code As String In arrTable
            oCmd.CommandText = "DELETE FROM " & msPrefix & "_Subgroup_" & slanguage_code & " WHERE Subgroup_NID=-1"
            Try
                oCmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try

        Next
        ' Sets -1 or NULL to 0 in the four disaggregation columns of each language's Subgroup_Vals
        ' table. A failure skips the remaining updates for that language only.
        For Each slanguage_code As String In arrTable
            Try
            'if subgroup values disaggregation 0 for global
            oCmd.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & slanguage_code & " SET Subgroup_Val_Age = 0 WHERE Subgroup_Val_Age = -1 OR Subgroup_Val_Age IS NULL"
            oCmd.ExecuteNonQuery()
            oCmd.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & slanguage_code & " SET Subgroup_Val_Sex = 0 WHERE Subgroup_Val_Sex = -1 OR Subgroup_Val_Sex IS NULL"
            oCmd.ExecuteNonQuery()
            oCmd.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & slanguage_code & " SET Subgroup_Val_Location = 0 WHERE Subgroup_Val_Location = -1 OR Subgroup_Val_Location IS NULL"
            oCmd.ExecuteNonQuery()
            oCmd.CommandText = "UPDATE " & msPrefix & "_Subgroup_Vals_" & slanguage_code & " SET Subgroup_Val_Others = 0 WHERE Subgroup_Val_Others = -1 OR Subgroup_Val_Others IS NULL"
            oCmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Next
        oCmd.Dispose()
        oCmd = Nothing
        ' The connection is closed before the file is copied and its folder deleted below.
        moConnection.Close()
        Parent.DisableProgress()

        'inform the user about the errors
        If marrErrors.Count > 0 Then
            ' When errors were collected, the user is asked whether to open the error report;
            ' answering Yes generates the HTML file and opens it with its default handler.
            If ShowMsg(MessageStrings.Select_Indicator, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then Process.Start(GetErrorFile)
        Else
            ShowMsg(MessageStrings.Database_Transformed_Sucessfully, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True)
        End If
        'Copy the db file to another location
        Dim sfd As New SaveFileDialog()
        With sfd
            .Filter = "Microsoft Access Database | *.mdb"
            If .ShowDialog = DialogResult.OK Then
                ' Copies the working database to the chosen .mdb path, overwriting any file
                ' already there.
                File.Copy(msDatabaseName, .FileName, True)
            End If
        End With
        Try
            ' Deletes the folder of the working database with all its contents, whether or not a
            ' copy was saved. Failures are ignored.
            Directory.Delete(Path.GetDirectoryName(msDatabaseName), True)
        Catch ex As Exception
        End Try
        Parent.setTransformComplete()
    End Sub

    ''' <summary>
    ''' Copies binary column values from the source table into rows already inserted here, then
    ''' writes them back through a command builder. Rows and columns are matched by position, so
    ''' both sides must return the same row order and column order. Errors are shown and recorded,
    ''' not rethrown.
    ''' </summary>
    Private Sub UpdateBlob(ByVal sTableName As String)
        Try
            Dim oldataAdapter As New OleDbDataAdapter
            Dim adapter As IDataAdapter
            Dim oData As New DataSet
            Dim obuilder As OleDb.OleDbCommandBuilder
            Dim oDataNew As New DataSet
            Dim irow As Integer, icolumn As Integer, icount As Integer
            Dim arrPKey() As String
            Dim sQry As String = String.Empty
            icolumn = 0 : irow = 0 : icount = 0

            ' The adapter comes from the parent's source and selects the prefixed source table.
            ' Filling a new DataSet here puts the source rows in Tables(0).
            adapter = Parent.Source.GetTableRecordsByAdapter(sTableName)
            adapter.Fill(oData)
            arrPKey = GetPrimaryKeyColumn(sTableName)
            sQry = "select * from " & msPrefix & "_" & sTableName & ""
            oldataAdapter = New OleDbDataAdapter(sQry, moConnection)
            oldataAdapter.Fill(oDataNew, sTableName)

            For irow = 0 To oData.Tables(0).Rows.Count - 1
                For icolumn = 0 To oData.Tables(0).Columns.Count - 1
                    ' Only columns whose .NET type name contains BYTE[] or IMAGE are copied. Other
                    ' columns were already written by GenerateInsertStatement.
                    If (oData.Tables(0).Columns(icolumn).DataType.ToString.ToUpper.Contains("BYTE[]")) Or (oData.Tables(0).Columns(icolumn).DataType.ToString.ToUpper.Contains("IMAGE")) Then
                        oDataNew.Tables(0).Rows(irow).Item(icolumn) = oData.Tables(0).Rows(irow).Item(icolumn)
                    End If
                Next
            Next
            obuilder = New Data.OleDb.OleDbCommandBuilder(oldataAdapter)
            ' The command builder derives an UPDATE from the SELECT. It needs a key or unique
            ' column in prefix_sTableName to do this.
            obuilder.GetUpdateCommand()
            oldataAdapter.Update(oDataNew, sTableName)
            oDataNew.AcceptChanges()
            oDataNew.EndInit()
            oDataNew.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
            Dim oErr As New UploadError
            With oErr
                .Occurance = "Insert Statement MySql"
                .TableName = sTableName
                .Errors = ex
            End With
            marrErrors.Add(oErr)
        End Try
    End Sub


    ''' <summary>
    ''' Copies every row of a source table into prefix_sTableName, one INSERT per row. Value order
    ''' follows the column order of the destination table. Dates, non-empty text and other non-empty
    ''' values are sent as positional ? parameters; empty and null values and booleans are written
    ''' as literals. Errors are shown, recorded and end the table.
    ''' </summary>
    Sub GenerateInsertStatement(ByVal sTableName As String)
        Dim icount As Integer
        Dim iRecordCount As Integer
        Dim blobrecord As Boolean
        Dim record As Long
        Dim sColumnValue As String
        Dim sheadInsertQry As String
        Dim oReader As IDataReader = Nothing
        Try
            Dim oStr As New StringBuilder
            Dim arrValues As New List(Of Object)
            blobrecord = True
            record = 0 : sheadInsertQry = String.Empty : sColumnValue = String.Empty : iRecordCount = 0

            oReader = goApplication.Source.GetTableRecords(sTableName)
            With oStr
                ' The head text is kept in sheadInsertQry, so the builder can be reset to it after
                ' each row.
                .Append("Insert into " & msPrefix & "_" & sTableName & " values (")
            End With
            sheadInsertQry = String.Copy(oStr.ToString)

            icount = 0
            ' For example, a row (5, "Asia", null date) becomes "Insert into AB_Area values
            ' (?,?,NULL)" with the values "5" and "Asia", before the closing parenthesis replaces
            ' the last comma.
            While oReader.Read
                For icount = 0 To oReader.FieldCount - 1
                    ' The checks run in order on the provider's type name, so a name such as
                    ' DATETIME is caught here first, and its time part is dropped by .Date.
                    If oReader.GetDataTypeName(icount).ToString.ToUpper.Contains("DATE") Then
                        'As Access supports date values in MM/dd/yyyy format
                        If Not oReader.IsDBNull(icount) Then
                            oStr = oStr.Append("?")
                            arrValues.Add(CDate(oReader(icount)).Date)
                        Else
                            oStr = oStr.Append("NULL")
                        End If
                    ElseIf oReader.GetDataTypeName(icount).ToString.ToUpper.Contains("BLOB") Or oReader.GetDataTypeName(icount).ToString.ToUpper.Contains("IMAGE") Then
                        ' Each table is added to sBlob at most once, on the first binary value
                        ' seen. The column gets an empty-string placeholder that UpdateBlob
                        ' replaces later.
                        If blobrecord Then
                            ReDim Preserve sBlob(iBlobTable)
                            sBlob(iBlobTable) = sTableName
                            iBlobTable += 1
                            blobrecord = False
                        End If
                        oStr = oStr.Append("''")
                    ElseIf oReader.GetDataTypeName(icount).ToString.ToUpper.Contains("VARCHAR") Or oReader.GetDataTypeName(icount).ToString.ToUpper.Contains("NTEXT") Then
                        If Not oReader.IsDBNull(icount) Then
                            If Len(oReader.Item(icount)) > 0 Then
                                sColumnValue = oReader.Item(icount).ToString
                                sColumnValue = RemoveQuotes(sColumnValue)
                                If goApplication.Source.ServerType = ServerType.MY_SQL Then
                                    sColumnValue = RemoveDoubleSlash(sColumnValue)
                                End If
                                oStr = oStr.Append("?")
                                arrValues.Add(sColumnValue)
                            Else
                                oStr = oStr.Append("''")
                            End If
                        Else
                            oStr = oStr.Append("''")
                        End If
                    ElseIf oReader.GetDataTypeName(icount).ToString.ToUpper.Contains("TINYINT") Then
                        ' TINYINT columns become Access boolean literals: 0 or NULL gives False and
                        ' any other value gives True.
                        If oReader.IsDBNull(icount) OrElse CInt(oReader.Item(icount)) = 0 Then
                            ' StringBuilder.Append(Boolean) writes the text False or True into the
                            ' statement.
                            oStr = oStr.Append(False)
                        Else
                            oStr = oStr.Append(True)
                        End If
                    Else
                        If Not oReader.IsDBNull(icount) Then
                            If Len(oReader(icount)) > 0 Then
                                oStr = oStr.Append("?")
                                ' Values of other types are sent as their string form and left to
                                ' the provider to convert. An empty string form becomes the
                                ' literal 0.
                                arrValues.Add(CStr(oReader(icount)))
                            Else
                                oStr = oStr.Append("0")
                            End If
                        Else
                            oStr = oStr.Append("NULL")
                        End If
                    End If
                    oStr.Append(",")
                Next
                iRecordCount = iRecordCount + 1
                Parent.setNotifyProgress(iRecordCount)
                ' Removes the trailing comma added after the last column.
                oStr.Remove(oStr.Length - 1, 1)
                oStr.Append(")")
                ' arrValues holds one entry for each ? in this row's statement, in the same order.
                ' It is then cleared, and the builder is reset to the head text for the next row.
                FireInsert(oStr.ToString, arrValues)
                arrValues.Clear()
                oStr.Length = 0
                oStr.Append(sheadInsertQry)
            End While
            oReader.Close()
        Catch ex As Exception
            If Not IsNothing(oReader) Then oReader.Close()
            MsgBox(ex.Message)
            Dim oErr As New UploadError
            With oErr
                .Occurance = "inserting"
                .TableName = sTableName
                .Errors = ex
            End With
            marrErrors.Add(oErr)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a complete statement with no parameters. The record count argument is not read.
    ''' </summary>
    Private Sub FireInsert(ByVal sQuery As String, ByVal iRecords As Integer)
        Dim oCmd As New OleDbCommand(sQuery, moConnection)
        oCmd.ExecuteNonQuery()
        oCmd.Dispose()
        oCmd = Nothing
    End Sub

    ''' <summary>
    ''' Binds the values to the statement's ? placeholders in list order; OLE DB ignores the "?"
    ''' names and matches them by position.
    ''' </summary>
    Private Sub FireInsert(ByVal sQuery As String, ByVal arrValues As List(Of Object))
        Dim oCmd As New OleDbCommand(sQuery, moConnection)
        For Each oValue As Object In arrValues
            Dim oParam As OleDbParameter = oCmd.Parameters.AddWithValue("?", oValue)
            ' DateTime values are given OleDbType.Date, replacing the type AddWithValue inferred
            ' from the value.
            If TypeOf oValue Is DateTime Then oParam.OleDbType = OleDbType.Date
        Next
        oCmd.ExecuteNonQuery()
        oCmd.Dispose()
        oCmd = Nothing
    End Sub
    ''' <summary>
    ''' Returns the dataset name registered for the current prefix. A null prefix is sent as an
    ''' empty string. No matching row or a failed query gives Nothing.
    ''' </summary>
    Public Overrides Function GetDatasetName() As String
        Dim oCmd As New OleDbCommand("SELECT avlDb_Name FROM DB_Available_Databases WHERE AvlDB_Prefix=?", moConnection)
        oCmd.Parameters.AddWithValue("@AvlDB_Prefix", If(msPrefix, ""))
        Try
            Return oCmd.ExecuteScalar.ToString
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the prefix registered under sDBName, or Nothing when no row matches or the query
    ''' fails. The scalar result is converted to String implicitly.
    ''' </summary>
    Public Overrides Function GetPrefix(ByVal sDBName As String) As String
        Dim oCmd As New OleDbCommand("SELECT AvlDB_Prefix FROM Db_Available_Databases WHERE AvlDB_Name=?", moConnection)
        oCmd.Parameters.AddWithValue("@AvlDB_Name", If(sDBName, ""))
        Try
            Return oCmd.ExecuteScalar
        Catch
        Finally
            oCmd.Dispose()
        End Try
    End Function


End Class
