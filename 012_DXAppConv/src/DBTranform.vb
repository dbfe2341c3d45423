Imports System.Data.OleDb

Partial Friend Class DBTranform
    ''' <summary>
    ''' Raised from AbortApp only when m_AbortInternalCall is True, after the connections are closed
    ''' and the destination file is deleted.
    ''' </summary>
    Friend Event Abort()
    ''' <summary>
    ''' StartImport raises 0 before the first import step and 1 after FinalizeDB has run.
    ''' </summary>
    Friend Event State(ByVal value As Integer)
    ''' <summary>
    ''' MainNumber mostly carries the number of the current stage (2 languages, 3 time periods, 4
    ''' subgroups, 6 areas and shapefiles, 7 units, 8 indicators, 9 classifications, 10 IUS, 11 data
    ''' error, 12 finalizing); SecondNumber carries a running row count or a fixed step value.
    ''' </summary>
    Friend Event Progress(ByVal MainText As String, ByVal CurrentText As String, ByVal MainNumber As Integer, ByVal SecondNumber As Integer)
    ''' <summary>
    ''' Each import stage raises this again before its loop, usually with the source row count plus
    ''' 2, or with that count multiplied by the number of languages plus 2 for per-language tables.
    ''' </summary>
    Friend Event InitProgresbar(ByVal Max As Integer)

    ''' <summary>
    ''' Read side of the transformation: every legacy table (Language, Area_xx, Subpop_xx, Theme_xx,
    ''' Region, Source_xx and so on) is read through this connection.
    ''' </summary>
    Private m_objSource As OleDbConnection
    Private m_objDestination As OleDbConnection
    ''' <summary>
    ''' Prepended with an underscore to every destination table name, so the language-dependent area
    ''' table for "fr" becomes UT_Area_fr.
    ''' </summary>
    Private m_TablePrefix As String = "UT"
    Private m_LogCounter As Integer
    ''' <summary>
    ''' Language codes in the order the source Language table returns them; element 0 is the
    ''' reference language whose tables are used for every NId and GId lookup in shapefile, area
    ''' level, IUS and data remapping.
    ''' </summary>
    Private m_Languages() As String
    Private m_LanguageTables() As String
    Private m_TotalTables As Integer
    ''' <summary>
    ''' Maps each old IUSNId from the source to the new identity value in
    ''' UT_Indicator_Unit_Subgroup; filled by ImportIUS and read by ImportData, so ImportIUS must
    ''' run first.
    ''' </summary>
    Private m_IUSTable As DataTable
    ''' <summary>
    ''' Maps each old TimePeriodNID to the new identity in UT_TimePeriod; filled by ImportTimePeriod
    ''' and read by ImportData when time period ids in the data table are rewritten.
    ''' </summary>
    Private m_TimeTable As DataTable
    Private m_AbortInternalCall As Boolean = False
    ''' <summary>
    ''' Created and disposed of inside createLanguageTables, where it produces the CREATE and DROP
    ''' statements for language-dependent tables.
    ''' </summary>
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Base names of the 11 language-dependent tables, filled by buildLanguageTblArray before
    ''' createLanguageTables loops over them.
    ''' </summary>
    Private msLngDepTbl() As String
    Private mDT_lng As DataTable
    ''' <summary>
    ''' True when the user declined to overwrite an existing destination file; then the constructor
    ''' opens no connections and StartImport does nothing, so the existing file stays untouched.
    ''' </summary>
    Private mFileAlreadyChanged As Boolean = False

    ''' <summary>
    ''' Sets up the whole run: a fresh log file, the two old-to-new id maps, a clean copy of the
    ''' template as destination, open connections and the language list; g_SourceDb and
    ''' g_DestinationDb must already be set.
    ''' </summary>
    Public Sub New(ByVal templateFileName As String)
        'create doc directory if it doesn't exist
        If System.IO.Directory.Exists(AppGeneral.gsFldrLog) = False Then
            System.IO.Directory.CreateDirectory(AppGeneral.gsFldrLog)
        End If
        ' The log name is built from the source file name without extension, passed through
        ' MakeValidFileName; a source named Survey gives Data_Conversion_Survey.log in the log
        ' folder.
        m_LogFileName = System.IO.Path.GetFullPath(AppGeneral.gsFldrLog & "/Data_Conversion_" & AppGeneral.MakeValidFileName(g_SourceDb.FileNameWOExtension) & ".log")
        ' File.Create overwrites any log left from an earlier run, and closing the returned stream
        ' at once leaves an empty file that WriteToLog can open later.
        System.IO.File.Create(m_LogFileName).Close()
        Dim primaryKey(0) As DataColumn
        Dim secondaryKey(0) As DataColumn
        m_IUSTable = New DataTable
        m_TimeTable = New DataTable
        With m_IUSTable
            ' The primary key on Old makes a second mapping row for the same old id fail in
            ' Rows.Add; ImportTimePeriod catches that, so the first mapping for an old id wins.
            primaryKey(0) = .Columns.Add("Old", GetType(System.Int32))
            .PrimaryKey = primaryKey
            .Columns.Add("New", GetType(System.Int32))
        End With


        With m_TimeTable
            ' Same Old/New layout as the IUS map, here keyed on the old time period NId.
            secondaryKey(0) = .Columns.Add("Old", GetType(System.Int32))
            .PrimaryKey = secondaryKey
            .Columns.Add("New", GetType(System.Int32))
        End With


        g_TemplateFile = templateFileName
        ' An existing destination is either replaced by a fresh template copy or, if the user says
        ' No, left as it is and the whole import is skipped.
        If System.IO.File.Exists(g_DestinationDb.FileNameWPath) Then

            Dim reply As DI5_MessageBox.frmMessage.Msg_Buttons
            reply = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Overwrite_Destination_File, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
            If reply = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                'to avoid io exception user might not be able to delete the file and then continue copy operation
                System.Threading.Thread.Sleep(100)
                ' The old file is deleted first because File.Copy without an overwrite flag throws
                ' when the target already exists.
                System.IO.File.Delete(g_DestinationDb.FileNameWPath)
                System.IO.File.Copy(g_TemplateFile, g_DestinationDb.FileNameWPath)
                mFileAlreadyChanged = False
            Else
                ' Marks the run as skipped; no connections are opened, so StartImport must not be
                ' expected to do anything afterwards.
                mFileAlreadyChanged = True
            End If
        Else
            ' No destination yet, so the template is copied straight to the destination path.
            System.IO.File.Copy(g_TemplateFile, g_DestinationDb.FileNameWPath)
            mFileAlreadyChanged = False
        End If
        If mFileAlreadyChanged = False Then
            RaiseEvent Progress("Initialiazing database connections", "Loading languages", 0, 0)
            m_objSource = New OleDbConnection(g_SourceDb.getConnectionString)
            m_objDestination = New OleDbConnection(g_DestinationDb.getConnectionString())
            ' Destination is opened before the source; both stay open for the entire import and
            ' are released at the end of StartImport or in CloseApp.
            m_objDestination.Open()
            m_objSource.Open()


            ' Builds m_Languages from the source Language table; the row order returned here
            ' decides which language becomes the reference language m_Languages(0).
            Dim lngCommand As New OleDb.OleDbCommand("Select * from [Language]", m_objSource)
            Dim dr As OleDbDataReader = lngCommand.ExecuteReader()
            If dr.HasRows Then
                While dr.Read
                    ' The first row allocates index 0; every later row grows the array by one, and
                    ' the new last slot receives the code, so rows "en" and "fr" give {"en","fr"}.
                    If IsNothing(m_Languages) Then
                        ReDim Preserve m_Languages(0)
                    Else
                        ReDim Preserve m_Languages(m_Languages.Length)
                    End If
                    m_Languages(m_Languages.Length - 1) = dr.Item("LanguageCode").ToString
                End While
            Else
                m_Languages(0) = dr.Item("LanguageCode").ToString
            End If
            ' The reader is closed so the source connection is free for the commands the import
            ' stages run on it.
            dr.Close()
            dr = Nothing


        End If
    End Sub

    ''' <summary>
    ''' Closes both connections before deleting the destination file, so the database file is no
    ''' longer held open; any exception is swallowed, so abort does not throw back to the caller.
    ''' </summary>
    Friend Sub AbortApp()
        Try
            CloseApp()
            WriteToLog("Tranformation Aborted by user at " & Date.Now)
            System.IO.File.Delete(g_DestinationDb.FileNameWPath)
            If m_AbortInternalCall Then RaiseEvent Abort()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each resource is released and set to Nothing after a Nothing check, so calling this twice,
    ''' or after StartImport has already released everything, does no harm.
    ''' </summary>
    Friend Sub CloseApp()
        If Not m_objDestination Is Nothing Then
            m_objDestination.Close()
            m_objDestination.Dispose()
            m_objDestination = Nothing
        End If
        If Not m_objSource Is Nothing Then
            m_objSource.Close()
            m_objSource.Dispose()
            m_objSource = Nothing
        End If
        If Not m_IUSTable Is Nothing Then
            m_IUSTable.Dispose()
            m_IUSTable = Nothing
        End If
        If Not m_TimeTable Is Nothing Then
            m_TimeTable.Dispose()
            m_TimeTable = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the whole subgroup value table of one language from the destination, with schema
    ''' filled first so the table carries the destination's key and column constraints; an empty
    ''' language code returns Nothing.
    ''' </summary>
    Friend Function GetSubgroupVals(ByVal Language As String) As DataTable
        If Language.Length > 0 Then
            Dim DA As New OleDbDataAdapter("Select * from " & m_TablePrefix & "_Subgroup_Vals_" & Language, m_objDestination)
            Dim DT As New DataTable(m_TablePrefix & "_Subgroup_Vals_" & Language)
            DA.FillSchema(DT, SchemaType.Mapped)
            DA.Fill(DT)

            Try
                Return DT
            Finally
                DT.Dispose()
                DA.Dispose()
            End Try
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads language names and codes from the source database rather than the destination, so
    ''' languages skipped by ImportLanguage still appear here.
    ''' </summary>
    Friend Function GetLanguages() As DataTable
        Dim DA As New OleDbDataAdapter("Select LanguageName,LanguageCode from [Language]", m_objSource)
        Dim DT As New DataTable
        DA.Fill(DT)

        Try
            Return DT
        Finally
            DT.Dispose()
            DA.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Lists id and name of every subgroup in the destination table for the given language, e.g.
    ''' UT_Subgroup_fr.
    ''' </summary>
    Friend Function GetSubgroups(ByVal Language As String) As DataTable
        Dim DA As New OleDbDataAdapter("Select Subgroup_NId,Subgroup_Name from " & m_TablePrefix & "_Subgroup_" & Language, m_objDestination)
        Dim DT As New DataTable
        DA.Fill(DT)
        Try
            Return DT
        Finally
            DT.Dispose()
            DA.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Adds a subgroup name to one language's subgroup table only when no row with that exact name
    ''' exists; a duplicate shows an "entry already exists" message, and any database error is
    ''' swallowed.
    ''' </summary>
    Friend Sub AddSubgroup(ByVal SubgroupName As String, ByVal [Global] As Boolean, ByVal Language As String)
        Dim Command As OleDbCommand = New OleDbCommand("Select Count(*) from " & m_TablePrefix & "_Subgroup_" & Language & " WHERE Subgroup_Name=?", m_objDestination)
        ' A Nothing name is sent as an empty string, so the duplicate check compares against ""
        ' instead of passing a null parameter.
        Command.Parameters.AddWithValue("@Subgroup_Name", If(SubgroupName, ""))
        Try
            If CInt(Command.ExecuteScalar) = 0 Then
                With Command
                    .Parameters.Clear()
                    ' The insert has no placeholders, so the count parameter is cleared; the name
                    ' is inlined after RemoveQuotes and the Boolean is concatenated as the text
                    ' True or False.
                    .CommandText = "Insert into " & m_TablePrefix & "_Subgroup_" & Language & "(Subgroup_Name,Subgroup_Global) values('" & AppGeneral.RemoveQuotes(SubgroupName) & "'," & [Global] & ")"
                    Command.ExecuteNonQuery()
                End With
            Else
                AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Links one subgroup value row to a subgroup; ids of zero or below are ignored, and a failed
    ''' update is only written to the log.
    ''' </summary>
    Friend Sub UpdateSubgroups(ByVal SubgroupNID As Integer, ByVal SubgroupValNId As Integer, ByVal Language As String)
        If SubgroupNID > 0 AndAlso SubgroupValNId > 0 Then
            Dim Command As OleDbCommand = New OleDbCommand("UPDATE " & m_TablePrefix & "_Subgroup_Vals_" & Language & " SET Subgroup_NId=" & SubgroupNID & " WHERE subgroup_Val_Nid=" & SubgroupValNId, m_objDestination)
            Try
                Command.ExecuteNonQuery()
            Catch ex As Exception
                WriteToLog("Error: Mapping SubgroupNID " & SubgroupNID & " to SubgroupValNId " & SubgroupValNId & " Failed")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the stages in dependency order: schema and language tables first, then lookup tables,
    ''' then ImportIUS, which finds new indicator, unit, subgroup value and classification NIds by
    ''' GId, then ImportData, which needs the IUS and time maps and the footnote temp tables.
    ''' </summary>
    Friend Sub StartImport()
        If mFileAlreadyChanged = False Then


            WriteToLog("Reading Basic Information and generation of destination database schema: started at " & Date.Now)
            RaiseEvent State(0)

            ' copyDataTable runs before any lookup table is filled; ImportData later rewrites the
            ' ids in the destination _Data table.
            copyDataTable()
            createLanguageTables()
            updateAvlDatabase_tbl()

            ImportLanguage()
            ' Must run before ImportData, because it fills m_TimeTable, which the time period
            ' remap reads.
            ImportTimePeriod()
            ImportSubpops()

            ' Creates the footnote temp tables that ImportData reads and then drops, so it has to
            ' run before ImportData.
            ImportFootNote()
            ' Areas have to exist before ImportAreaLevels reads the highest level and before
            ' ImportShapeFile reads the distinct map file names from the first-language area
            ' table.
            ImportAreas()
            ImportAreaLevels()
            ImportShapeFile()
            ImportUnits()
            ImportIndicators()
            ImportClassifications()

            ImportIUS()

            ImportData()

            ' Runs last because FixGIDs strips the braces from GIDs, and every GId comparison in
            ' the stages above works on the values as they were imported.
            FinalizeDB()

            WriteToLog("Reading Basic Information and generation of destination database schema: finished at " & Date.Now)
            RaiseEvent State(1)
            ' Same release sequence as CloseApp, so the destination file is no longer held open
            ' when the caller reaches the next step.
            If Not m_objDestination Is Nothing Then
                m_objDestination.Close()

                m_objDestination.Dispose()
                m_objDestination = Nothing
            End If
            If Not m_objSource Is Nothing Then
                m_objSource.Close()
                m_objSource.Dispose()
                m_objSource = Nothing
            End If
            If Not m_IUSTable Is Nothing Then
                m_IUSTable.Dispose()
                m_IUSTable = Nothing
            End If
            If Not m_TimeTable Is Nothing Then
                m_TimeTable.Dispose()
                m_TimeTable = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores each shapefile named in the areas' map column as a layer row holding the raw .shp,
    ''' .shx and .dbf bytes, then adds one metadata row per language and links every area that names
    ''' that map.
    ''' </summary>
    Private Sub ImportShapeFile()
        'Incident 350095: Added the condition for existing complete maps.

        WriteToLog("Importing Shapefiles: Start")
        Dim CreateStr As String
        Dim command As OleDbCommand = New OleDbCommand
        command.Connection = m_objDestination

        'If there is no map folder then there is great chance that shapefiles not available.
        If System.IO.Directory.Exists(g_MapFolder) = False Then
            Exit Sub
        End If

        Dim MapDS As DataSet
        Dim MapDR As DataRow
        Dim myMapDA As OleDbDataAdapter
        Dim MapFileList As New ArrayList
        Dim MapFileName As String
        Dim MapLayerNId As Integer
        Dim MapCMD As OleDbCommand
        Dim MapCMDB As OleDbCommandBuilder
        Dim SourceStr As String
        Dim MapReader As OleDbDataReader
        Dim AreaNIds As New ArrayList
        Dim miCtr As Integer
        ' Map names are read from the reference language only; ImportAreas must already have
        ' filled this table.
        CreateStr = "SELECT DISTINCT Area_Map FROM " & m_TablePrefix & "_Area_" & m_Languages(0)
        MapCMD = New OleDbCommand(CreateStr, m_objDestination)
        ' SequentialAccess streams the single text column without buffering the whole row.
        MapReader = MapCMD.ExecuteReader(Data.CommandBehavior.SequentialAccess)
        While MapReader.Read
            SourceStr = MapReader.GetString(0)
            If Not IsNothing(SourceStr) Then
                If SourceStr.Length > 0 Then
                    ' Drops the last four characters, the ".shp" extension, so "India.shp" becomes
                    ' "India"; the bare name is later combined with each of the three extensions.
                    SourceStr = SourceStr.Substring(0, SourceStr.Length - 4)
                    MapFileList.Add(SourceStr)
                End If
            End If
        End While
        MapReader.Close()
        Dim maLayer As GaltaRio.UserInterface.Mapping.ShapeInfo
        Dim MapFileStream As IO.FileStream
        Dim iBuffer, iShxBuffer, iDbfBuffer As Byte()

        ' One progress step per distinct map name, whether or not its file is found.
        RaiseEvent InitProgresbar(MapFileList.Count)

        Dim oReader As New GaltaRio.UserInterface.Mapping.ShapeFileReader
        ' Both map tables are emptied before refilling, so rows that came with the template cannot
        ' remain next to the imported layers.
        MapCMD.CommandText = "DELETE * FROM " & m_TablePrefix & "_Area_Map_Layer"
        MapCMD.ExecuteNonQuery()
        MapCMD.CommandText = "DELETE * FROM " & m_TablePrefix & "_Area_Map"
        MapCMD.ExecuteNonQuery()
        'use data adapter to fill data table for destination layer table database
        SourceStr = "SELECT * FROM " & m_TablePrefix & "_Area_Map_Layer"
        ' The command builder derives an INSERT from this SELECT, and AddWithKey loads the key
        ' columns, so myMapDA.Update can write each new row added to the data set.
        myMapDA = New OleDbDataAdapter(SourceStr, m_objDestination)
        MapCMDB = New OleDbCommandBuilder(myMapDA)
        MapDS = New DataSet("PT" & m_TablePrefix & "_Area_Map_Layer")
        myMapDA.MissingSchemaAction = MissingSchemaAction.AddWithKey
        myMapDA.Fill(MapDS, m_TablePrefix & "_Area_Map_Layer")

        'For each file in the collection read it and transfer the records
        Dim prop As System.Collections.IDictionaryEnumerator
        Dim filelist As System.Collections.IEnumerator = MapFileList.GetEnumerator

        While filelist.MoveNext
            MapFileName = filelist.Current.ToString

            ' Only the .shp file is checked; the .shx and .dbf files with the same name are
            ' expected next to it.
            If System.IO.File.Exists(g_MapFolder & "/" & MapFileName & ".shp") Then
                MapDR = MapDS.Tables(0).NewRow
                MapFileStream = New System.IO.FileStream(g_MapFolder & "/" & MapFileName & ".shp", IO.FileMode.Open, IO.FileAccess.Read)
                ' Each buffer is sized to the exact file length and filled with one Read call, so
                ' the whole file ends up in a single byte array.
                ReDim iBuffer(CInt(MapFileStream.Length - 1))
                MapFileStream.Read(iBuffer, 0, CInt(MapFileStream.Length))
                MapFileStream.Close()

                MapFileStream = New System.IO.FileStream(g_MapFolder & "/" & MapFileName & ".shx", IO.FileMode.Open, IO.FileAccess.Read)
                ReDim iShxBuffer(CInt(MapFileStream.Length - 1))
                MapFileStream.Read(iShxBuffer, 0, CInt(MapFileStream.Length))
                MapFileStream.Close()

                MapFileStream = New System.IO.FileStream(g_MapFolder & "/" & MapFileName & ".dbf", IO.FileMode.Open, IO.FileAccess.Read)
                ReDim iDbfBuffer(CInt(MapFileStream.Length - 1))
                MapFileStream.Read(iDbfBuffer, 0, CInt(MapFileStream.Length))
                MapFileStream.Close()

                Try

                    ' The shape reader opens the same files itself to get the shape type and
                    ' extent; a reading error is only logged.
                    maLayer = oReader.GetShapeInfo(g_MapFolder, MapFileName)
                    maLayer.SourceType = GaltaRio.UserInterface.Mapping.SourceType.File
                Catch ex As Exception
                    WriteToLog("File reading error: " & MapFileName)
                End Try

                If Not IsNothing(maLayer) Then
                    prop = maLayer.Records.GetEnumerator()
                    ' Layer_Size records the three byte counts separated by commas, e.g.
                    ' "1200,108,530" for shp, shx and dbf.
                    MapDR.Item("Layer_Size") = iBuffer.Length & "," & iShxBuffer.Length & "," & iDbfBuffer.Length
                    MapDR.Item("Layer_Shp") = iBuffer
                    MapDR.Item("Layer_Shx") = iShxBuffer
                    MapDR.Item("Layer_Dbf") = iDbfBuffer
                    MapDR.Item("Layer_Type") = maLayer.ShapeType
                    ' The extent is stored as corners: X and Y as the minimum, Right and Bottom as
                    ' the maximum.
                    MapDR.Item("MinX") = maLayer.Extent.X
                    MapDR.Item("MinY") = maLayer.Extent.Y
                    MapDR.Item("MaxX") = maLayer.Extent.Right
                    MapDR.Item("MaxY") = maLayer.Extent.Bottom
                    ' Every imported layer gets the same fixed validity range from 1800-01-01 to
                    ' 2200-12-31.
                    MapDR.Item("Start_Date") = Date.Parse("1800/1/1")
                    MapDR.Item("End_Date") = Date.Parse("2200/12/31")
                    MapDR.Item("Update_TimeStamp") = Date.Now
                    MapDS.Tables(0).Rows.Add(MapDR)
                    ' Update inserts the one pending row; @@IDENTITY on the same connection then
                    ' returns the Layer_NId of that insert.
                    myMapDA.Update(MapDS, m_TablePrefix & "_Area_Map_Layer")
                    MapCMD.CommandText = "SELECT @@IDENTITY AS 'Identity'"
                    MapLayerNId = CInt(MapCMD.ExecuteScalar())
                    'Add Records to multiple metadata table
                    Dim sLanguage As String
                    ' Each language gets a metadata row with the layer name, so the map shows up
                    ' in every UT_Area_Map_Metadata_xx table.
                    For Each sLanguage In m_Languages
                        MapCMD.Parameters.Clear()
                        MapCMD.CommandText = "INSERT INTO " & m_TablePrefix & "_Area_Map_Metadata_" & sLanguage & " (Layer_NId,Layer_Name) Values(" & MapLayerNId & ",?)"
                        MapCMD.Parameters.AddWithValue("@Layer_Name", MapFileName)
                        MapCMD.ExecuteNonQuery()
                    Next
                    MapCMD.Parameters.Clear()
                    ' Finds every area in the reference language whose map column names this file
                    ' with its extension restored, e.g. "India.shp".
                    MapCMD.CommandText = "SELECT A.Area_NId FROM " & m_TablePrefix & "_Area_" & m_Languages(0) & " A WHERE A.Area_Map = ?"
                    MapCMD.Parameters.AddWithValue("@Area_Map", MapFileName & ".shp")
                    MapReader = MapCMD.ExecuteReader()
                    AreaNIds.Clear()
                    While MapReader.Read
                        ' Pairs are kept as "areaNId,layerNId" text and inserted only after the
                        ' reader is closed, because the same command object runs the inserts.
                        AreaNIds.Add(MapReader.GetInt32(0) & "," & MapLayerNId)
                    End While
                    MapReader.Close()
                    MapCMD.Parameters.Clear()
                    Dim [Enum] As System.Collections.IEnumerator = AreaNIds.GetEnumerator
                    While [Enum].MoveNext
                        ' The stored text supplies both values of the VALUES list at once.
                        MapCMD.CommandText = "INSERT INTO " & m_TablePrefix & "_Area_Map (Area_NId,Layer_NId) Values(" & [Enum].Current.ToString & ")"
                        MapCMD.ExecuteNonQuery()
                    End While
                Else
                    WriteToLog("Failed to create Layer Object for " & MapFileName)
                End If

            Else
                WriteToLog(MapFileName & " not found in " & g_MapFolder)
            End If


            ' Counted for found, missing and unreadable files alike, so the bar reaches the total
            ' set by InitProgresbar.
            miCtr = miCtr + 1
            RaiseEvent Progress("Finalizing Area Tables:", "Please wait, it will take few minutes to finalize", 6, miCtr)
        End While
        oReader = Nothing

        WriteToLog("Importing Shapefiles: Successful")
    End Sub

    ''' <summary>
    ''' Adds the language-dependent tables for every non-"en" language to the destination, and when
    ''' "en" is not among the source languages, drops the "en" tables and the "en" language row that
    ''' came with the template.
    ''' </summary>
    Private Sub createLanguageTables()
        ' 11 matches the number of base tables filled in buildLanguageTblArray; with two languages
        ' the bar is set to 11 + 11 * 2 = 33.
        Dim totalTabCount As Integer = 11
        Dim totalLngCount As Integer = 11

        RaiseEvent InitProgresbar(totalTabCount + (totalLngCount * m_Languages.Length))

        Dim cur_lng As String
        Dim Tbl_Query As String
        Dim Tbl_lng As String
        WriteToLog("Table Creation:Started")
        buildLanguageTblArray()


        RaiseEvent Progress("Table Schema Creation", "DB_GUID", 1, 1)
        Dim sTmp As String

        Try
            ' The query builder gets the same "UT" prefix, so generated table names match the ones
            ' the import stages write to.
            moDA_SrcQueries = New DI5_DAQuery.Queries
            moDA_SrcQueries.TablePrefix = m_TablePrefix
            moDA_SrcQueries.Language = "en"
            'Create language-dependent tables for the language selected by the user
            For Each cur_lng In m_Languages
                ' "en" tables are not created here; only the other codes get a new table for each
                ' base name.
                If cur_lng <> "en" Then
                    'define fields for table level array
                    For Each Tbl_lng In msLngDepTbl
                        Try
                            ' One CREATE statement per base table and language; a failure is
                            ' logged with the table name and the loop continues with the next
                            ' table.
                            Tbl_Query = moDA_SrcQueries.make_newlanguage_table(Tbl_lng, cur_lng)
                            Dim o_Command As New OleDbCommand(Tbl_Query, m_objDestination)
                            o_Command.ExecuteNonQuery()
                        Catch ex As Exception
                            WriteToLog("Error: In Creating Table " & m_TablePrefix & "_" & Tbl_lng & "_" & cur_lng)
                        End Try
                    Next
                End If
            Next
            'Delete/drop language-dependent tables for the language(s) NOT
            Dim b_Engfound As Boolean = False
            For Each sTmp In m_Languages
                ' The check for "en" ignores case; if the code is missing, the "en" tables are
                ' removed below.
                If sTmp.ToLower = "en" Then
                    b_Engfound = True
                    Exit For
                End If
            Next
            If b_Engfound = False Then
                For Each Tbl_lng In msLngDepTbl
                    Try
                        ' Each "en" table is dropped on its own, so one failed drop is logged
                        ' without stopping the others.
                        Tbl_Query = moDA_SrcQueries.drop_EngBasedTbl(Tbl_lng)
                        Dim o_Command As New OleDbCommand(Tbl_Query, m_objDestination)
                        o_Command.ExecuteNonQuery()
                    Catch ex As Exception
                        WriteToLog("Error: In deleting table " & m_TablePrefix & Tbl_lng)
                    End Try
                Next

                Try
                    ' The "en" row is removed so the language table lists only the languages that
                    ' were actually imported.
                    Tbl_Query = "Delete from " & m_TablePrefix & "_Language  where language_code='en'"
                    Dim o_Command As New OleDbCommand(Tbl_Query, m_objDestination)
                    o_Command.ExecuteNonQuery()
                Catch ex As Exception
                    WriteToLog("Error: In deleting record from Language table where lngcode='en' ")
                End Try
            End If
        Catch ex As Exception

        Finally
            ' Runs on success and on failure alike; the outer Catch swallows any error not already
            ' handled inside the loops.
            moDA_SrcQueries = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Base names without prefix or language suffix; createLanguageTables turns "Area" into
    ''' UT_Area_fr for language fr.
    ''' </summary>
    Private Sub buildLanguageTblArray()
        ReDim msLngDepTbl(10)
        msLngDepTbl(0) = "Indicator_Classifications"
        msLngDepTbl(1) = "Area"
        msLngDepTbl(2) = "Footnote"
        msLngDepTbl(3) = "Area_Level"
        msLngDepTbl(4) = "Indicator"
        msLngDepTbl(5) = "Unit"
        msLngDepTbl(6) = "Subgroup_Vals"
        msLngDepTbl(7) = "Area_Feature_Type"
        msLngDepTbl(8) = "Subgroup"
        msLngDepTbl(9) = "AgePeriod"
        msLngDepTbl(10) = "Area_Map_Metadata"
    End Sub

    ''' <summary>
    ''' When DB_Available_Databases has any row, the entry with the "UT" prefix is renamed to the
    ''' source file name; a Nothing file name is stored as an empty string, and update errors are
    ''' swallowed.
    ''' </summary>
    Private Sub updateAvlDatabase_tbl()
        Dim idpResponse As Integer
        Dim Comm As OleDb.OleDbCommand = New OleDb.OleDbCommand("Select count(*) from DB_available_Databases", m_objDestination)
        idpResponse = CInt(Comm.ExecuteScalar())
        If idpResponse > 0 Then
            Dim sSQLStatement As String = "UPDATE DB_Available_Databases SET AvlDB_Name =? WHERE AvlDB_Prefix='" & m_TablePrefix & "'"

            Comm.CommandText = sSQLStatement
            Comm.Parameters.AddWithValue("@AvlDB_Name", If(g_SourceDb.FileName, ""))
            Try
                Comm.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies every Subpop_xx row of each language into UT_Subgroup_Vals_xx, keeping the source GId
    ''' so ImportIUS can find the new subgroup value NId.
    ''' </summary>
    Private Sub ImportSubpops()
        WriteToLog("Reading Subgroup Information: Start")
        Dim SubpopCommand As OleDbCommand
        Dim CreateStr As String
        Dim SubpopGId As String
        Dim SubpopCount As Integer
        Dim sLanguage As String
        Dim Command As OleDbCommand
        Dim [Global] As Boolean
        For Each sLanguage In m_Languages
            Command = New OleDbCommand("Select count(*) from Subpop_" & sLanguage, m_objSource)
            ' The bar is reset for every language to row count times language count plus 2; with
            ' 50 rows and 2 languages it is 102.
            RaiseEvent InitProgresbar((CInt(Command.ExecuteScalar) * m_Languages.Length) + 2)
            Command.CommandText = "Select * from Subpop_" & sLanguage
            Dim Reader As OleDbDataReader = Command.ExecuteReader
            While Reader.Read
                SubpopGId = Reader.Item("SubpopGID").ToString
                SubpopCount = SubpopCount + 1
                [Global] = False
                ' A GId starting with "-" marks a global record, so "-17" gives True and "17"
                ' gives False; the same rule is used by every import stage.
                If Left(SubpopGId, 1) = "-" Then
                    [Global] = True
                End If
                Try
                    ' The subgroup text is inlined after RemoveQuotes, while the GId goes in as a
                    ' parameter; the Boolean is concatenated as True or False.
                    CreateStr = "Insert Into " & m_TablePrefix & "_Subgroup_Vals_" & sLanguage & "(Subgroup_val,Subgroup_val_GId,Subgroup_val_Global) values('" & AppGeneral.RemoveQuotes(Reader.Item("Subpop").ToString) & "',?," & [Global] & ")"
                    SubpopCommand = New OleDbCommand(CreateStr, m_objDestination)
                    SubpopCommand.Parameters.AddWithValue("@Subgroup_val_GId", SubpopGId)
                    SubpopCommand.ExecuteNonQuery()
                Catch ex As Exception

                    ' On failure a placeholder row with the same GId is written, so later lookups
                    ' by GId still get an NId; if even that fails, only the log entry remains.
                    CreateStr = "Insert Into " & m_TablePrefix & "_Subgroup_Vals_" & sLanguage & "(Subgroup_val,Subgroup_val_GId,Subgroup_val_Global) values('Not Imported Properly',?," & [Global] & ")"
                    SubpopCommand = New OleDbCommand(CreateStr, m_objDestination)
                    SubpopCommand.Parameters.AddWithValue("@Subgroup_val_GId", SubpopGId)
                    Try
                        SubpopCommand.ExecuteNonQuery()
                    Catch exp As Exception
                    End Try
                    WriteToLog("Reading Subgroup Information Error: " & SubpopGId)
                End Try
                ' SubpopCount is not reset per language, so the reported count keeps growing
                ' across all languages.
                RaiseEvent Progress("Tranforming Subgroups ", "Records Affected: " & RecordAffected(SubpopCount), 4, SubpopCount)
            End While
            Reader.Close()
        Next
        WriteToLog("Reading Subgroup Information: Successful")
    End Sub

    ''' <summary>
    ''' Copies every non-"en" source language into UT_Language with "DI_" before its name;
    ''' LanguageDefault and GlobalLock are concatenated as their raw text.
    ''' </summary>
    Private Sub ImportLanguage()
        WriteToLog("Reading Language Information: Start")
        Dim lngCommand As New OleDb.OleDbCommand("Select count(*) from [Language]", m_objSource)
        Dim LangTextCommand As OleDb.OleDbCommand
        Dim LngCode As String
        Dim idr As OleDbDataReader
        Dim langCt As Integer

        ' One step per source language plus 2, even though "en" rows are skipped and never
        ' counted.
        RaiseEvent InitProgresbar(CInt(lngCommand.ExecuteScalar) + 2)
        lngCommand.CommandText = "Select * from [Language]"
        idr = lngCommand.ExecuteReader
        While idr.Read
            ' The late-bound comparison of the field value with "en" is case-sensitive, so a code
            ' stored as "EN" would be imported.
            If idr.Item("LanguageCode") <> "en" Then
                langCt = langCt + 1
                Try
                    LngCode = "Insert Into " & m_TablePrefix & "_Language (Language_Name,Language_Code,Language_Default,Language_GlobalLock) values ('DI_" & AppGeneral.RemoveQuotes(idr.Item("LanguageName").ToString) & "','" & AppGeneral.RemoveQuotes(idr.Item("LanguageCode").ToString) & "'," & idr.Item("LanguageDefault").ToString & "," & idr.Item("GlobalLock").ToString & ")"
                    LangTextCommand = New OleDbCommand(LngCode, m_objDestination)
                    LangTextCommand.ExecuteNonQuery()
                Catch ex As Exception
                    ' Fallback row with a placeholder name and the original code; if it also
                    ' fails, only the log entry is written.
                    LngCode = "Insert Into " & m_TablePrefix & "_Language (Language_Name,Language_Code,Language_Default,Language_GlobalLock) values ('Not Imported Properly','" & AppGeneral.RemoveQuotes(idr.Item("LanguageCode").ToString) & "'," & idr.Item("LanguageDefault").ToString & "," & idr.Item("GlobalLock").ToString & ")"
                    LangTextCommand = New OleDbCommand(LngCode, m_objDestination)
                    Try
                        LangTextCommand.ExecuteNonQuery()
                    Catch exp As Exception
                    End Try
                    WriteToLog("Error: Reading Language " & idr.Item("LanguageNID").ToString & " Failed")
                End Try
                RaiseEvent Progress("Transforming Languages", "Records Affected: " & RecordAffected(langCt), 2, langCt)
            End If

        End While
        idr.Close()
        WriteToLog("Reading Language Information: Successful")
    End Sub

    ''' <summary>
    ''' Copies areas per language, resolving each area's parent NId from its Area_ID so the
    ''' hierarchy is rebuilt with the new identity values.
    ''' </summary>
    Private Sub ImportAreas()
        WriteToLog("Reading Area Information: Start")
        Dim Command As OleDbCommand = New OleDbCommand
        Command.Connection = m_objDestination
        Dim ReaderCommand As OleDbCommand
        Dim [Global] As Boolean
        Dim sLanguage As String
        Dim ParentAreaNId As Integer
        Dim AreaCount As Integer
        Dim Reader As OleDbDataReader
        For Each sLanguage In m_Languages
            ' Reset for each language; level-1 rows all come first because of the ORDER BY, so
            ' they keep -1 as their parent.
            ParentAreaNId = -1
            ReaderCommand = New OleDbCommand("Select count(*) from Area_" & sLanguage, m_objSource)
            RaiseEvent InitProgresbar((CInt(ReaderCommand.ExecuteScalar) * m_Languages.Length) + 2)
            ' Ordering by level guarantees every parent row is already inserted when its children
            ' are read.
            ReaderCommand.CommandText = "Select * from Area_" & sLanguage & " Order By AreaLevel"
            Reader = ReaderCommand.ExecuteReader
            While Reader.Read
                AreaCount = AreaCount + 1
                [Global] = False
                If Left(Reader.Item("AreaGId").ToString, 1) = "-" Then
                    [Global] = True
                End If

                ' The parent's Area_ID is the child's with the last three characters removed, so
                ' "IND001002" looks up "IND001"; a missing parent makes ExecuteScalar return
                ' Nothing, which CInt turns into 0.
                If CInt(Reader.Item("AreaLevel")) > 1 Then
                    Command.Parameters.Clear()
                    Command.CommandText = "SELECT Area_NId FROM " & m_TablePrefix & "_Area_" & sLanguage & " WHERE Area_ID=?"
                    Command.Parameters.AddWithValue("@Area_ID", Left(Reader.Item("AreaID").ToString, Reader.Item("AreaID").ToString.Length - 3))
                    ParentAreaNId = CInt(Command.ExecuteScalar)
                End If

                Command.Parameters.Clear()
                ' Area name inlined after RemoveQuotes; ID, GId and map file are parameters in the
                ' order of the three placeholders, which OleDb binds by position.
                Command.CommandText = "Insert Into " & m_TablePrefix & "_Area_" & sLanguage & " (Area_Parent_NId,Area_ID,Area_Name,Area_GId,Area_Level,Area_Map,Area_Global ) values (" & ParentAreaNId & ",?,'" & AppGeneral.RemoveQuotes(Reader.Item("AreaName").ToString) & "',?," & Reader.Item("AreaLevel").ToString & ",?," & [Global] & ")"
                Command.Parameters.AddWithValue("@Area_ID", Reader.Item("AreaId").ToString)
                Command.Parameters.AddWithValue("@Area_GId", Reader.Item("AreaGId").ToString)
                Command.Parameters.AddWithValue("@Area_Map", Reader.Item("MapFile").ToString)
                Try
                    ' A failed area insert is swallowed without a log entry.
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Areas ", "Records Affected: " & RecordAffected(AreaCount), 6, AreaCount)
            End While
            Reader.Close()
        Next
        WriteToLog("Reading Area Information: Successful")
    End Sub
    ''' <summary>
    ''' Writes one generic level row per level and language, named "Level 1" up to the highest level
    ''' found in the reference language's area table; a maximum of 3 gives three rows per language.
    ''' </summary>
    Private Sub ImportAreaLevels()
        WriteToLog("Reading Area Level Information: Start")
        Dim Command As OleDbCommand = New OleDbCommand
        Command.Connection = m_objDestination
        Dim sLanguage As String

        Dim GetMaxLevelCommand As OleDbCommand = New OleDbCommand("Select max([Area_level]) from " & m_TablePrefix & "_Area_" & m_Languages(0), m_objDestination)
        Dim maxLevelCount As Integer = CInt(GetMaxLevelCommand.ExecuteScalar())
        ' Insert failures, such as a level that already exists, are swallowed so the remaining
        ' levels are still written.
        GetMaxLevelCommand.Dispose()
        Dim Levels As Integer

        For Each sLanguage In m_Languages
            For Levels = 1 To maxLevelCount
                Command.CommandText = "Insert Into " & m_TablePrefix & "_Area_Level_" & sLanguage & " (Area_Level,Area_Level_Name) values (" & Levels.ToString & ",'Level " & Levels.ToString & "')"
                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                End Try
            Next
        Next
        Command.Dispose()
        WriteToLog("Reading Area Level Information: Successful")
    End Sub

    ''' <summary>
    ''' Copies every time period and records old TimePeriodNID to new identity in m_TimeTable so
    ''' ImportData can rewrite the data table.
    ''' </summary>
    Private Sub ImportTimePeriod()
        WriteToLog("Reading TimePeriod Information: Start")
        Dim TimeCommand As OleDbCommand
        Dim CreateStr As String
        Dim counter As Integer
        Dim ReaderCommand As New OleDbCommand("Select count(*) from TimePeriod", m_objSource)
        RaiseEvent InitProgresbar(CInt(ReaderCommand.ExecuteScalar) + 2)
        ReaderCommand.CommandText = "Select * from TimePeriod"
        Dim Reader As OleDb.OleDbDataReader = ReaderCommand.ExecuteReader
        Dim newNId As Integer
        While Reader.Read
            counter = counter + 1
            Try
                CreateStr = "Insert Into " & m_TablePrefix & "_TimePeriod (TimePeriod) values ('" & AppGeneral.RemoveQuotes(Reader.Item("TimePeriod").ToString) & "')"
                TimeCommand = New OleDbCommand(CreateStr, m_objDestination)
                TimeCommand.ExecuteNonQuery()
                ' @@Identity is read on the same command and connection right after the insert, so
                ' it returns the new TimePeriod_NId.
                TimeCommand.CommandText = "Select @@Identity"
                newNId = CInt(TimeCommand.ExecuteScalar)
                ' Any failure, including a second mapping for the same old id, skips the mapping
                ' row and is swallowed.
                m_TimeTable.Rows.Add(New Object() {Reader("TimePeriodNID"), newNId})
            Catch ex As Exception
            End Try
            RaiseEvent Progress("Tranforming TimePeriods ", "Records Affected: " & RecordAffected(counter), 3, counter)
        End While
        Reader.Close()
        ' Commits the added rows so the table holds them as unchanged before ImportData selects
        ' from it.
        m_TimeTable.AcceptChanges()
        WriteToLog("Reading TimePeriod Information: Successful")
    End Sub

    ''' <summary>
    ''' Rebuilds every indicator-unit-subgroup combination with new NIds, records the old-to-new IUS
    ''' map, and links each new combination to the classification nodes (themes, CF, sources,
    ''' sectors, institutions, goals, conventions) that the source attached to it.
    ''' </summary>
    Private Sub ImportIUS()
        Dim DS As New DataSet, connection As OleDbConnection
        WriteToLog("Reading IUS Information: Start")
        Dim DA As OleDbDataAdapter, IndicatorTable As DataTable, DR As DataRow, SelectedDR() As DataRow
        Dim counter As Integer, BReader As OleDbDataReader, newNId As Integer, iUnitNId As Integer
        Dim threMaxLevel As Integer, iNewIUSNId As Integer
        Dim goalMaxLevel As Integer, instMaxLevel As Integer
        ' A second connection to the destination is opened because classification links are
        ' written while a reader on m_objDestination is still open.
        connection = New OleDbConnection(m_objDestination.ConnectionString)
        connection.Open()
        ' The whole sector table; these rows are later matched on IndicatorGId only.
        DA = New OleDbDataAdapter("Select DISTINCT * from Indicator_Sector", m_objSource)
        DA.FillSchema(DS, SchemaType.Mapped, "SECTOR")
        DA.Fill(DS, "SECTOR")

        ' Each of these tables holds one row per pairing of a classification GId with the
        ' indicator, unit and subpop GIds of a source combination.
        DA.SelectCommand.CommandText = "SELECT DISTINCT Indicator_Goal.GoalLabel3GId, Indicator_Unit_Subpop.IndicatorGId,Indicator_Unit_Subpop.UnitGId,Indicator_Unit_Subpop.SubpopGId FROM Indicator_Unit_Subpop,Indicator_Goal WHERE Indicator_Unit_Subpop.IUSNId=Indicator_Goal.IUSNId"
        DA.FillSchema(DS, SchemaType.Mapped, "GOAL")
        DA.Fill(DS, "GOAL")

        DA.SelectCommand.CommandText = "Select DISTINCT Indicator_Institution.InstitutionLabel2GId, Indicator_Unit_Subpop.IndicatorGId,Indicator_Unit_Subpop.UnitGId,Indicator_Unit_Subpop.SubpopGId from Indicator_Unit_Subpop,Indicator_Institution WHERE Indicator_Unit_Subpop.IUSNId = Indicator_Institution.IUSNId"
        DA.FillSchema(DS, SchemaType.Mapped, "INSTITUTION")
        DA.Fill(DS, "INSTITUTION")

        DA.SelectCommand.CommandText = "Select DISTINCT Indicator_Convention.ConventionLabel3GId, Indicator_Unit_Subpop.IndicatorGId,Indicator_Unit_Subpop.UnitGId,Indicator_Unit_Subpop.SubpopGId from Indicator_Unit_Subpop,Indicator_Convention WHERE Indicator_Unit_Subpop.IUSNId = Indicator_Convention.IUSNId"
        DA.FillSchema(DS, SchemaType.Mapped, "CONVENTION")
        DA.Fill(DS, "CONVENTION")

        ' Sources come from the reference language's Source table and also carry
        ' RecommendedSource, which is written onto the link with the source's parent node.
        DA.SelectCommand.CommandText = "Select DISTINCT Source_" & m_Languages(0) & ".SourceGId, Indicator_Unit_Subpop.IndicatorGId,Indicator_Source.RecommendedSource,Indicator_Unit_Subpop.UnitGId,Indicator_Unit_Subpop.SubpopGId from Indicator_Unit_Subpop,Indicator_Source,Source_" & m_Languages(0) & " WHERE Indicator_Unit_Subpop.IUSNId = Indicator_Source.IUSNId AND Source_" & m_Languages(0) & ".SourceNId = Indicator_Source.SourceNId"
        DA.FillSchema(DS, SchemaType.Mapped, "SOURCE")
        DA.Fill(DS, "SOURCE")



        DA.SelectCommand.CommandText = "Select DISTINCT Indicator_Theme.ThemeGId, Indicator_Unit_Subpop.IndicatorGId,Indicator_Unit_Subpop.UnitGId,Indicator_Unit_Subpop.SubpopGId from Indicator_Unit_Subpop,Indicator_Theme WHERE Indicator_Unit_Subpop.IUSNId = Indicator_Theme.IUSNId"
        DA.FillSchema(DS, SchemaType.Mapped, "THEME")
        DA.Fill(DS, "THEME")

        DA.SelectCommand.CommandText = "Select DISTINCT Indicator_CF.CFGId, Indicator_Unit_Subpop.IndicatorGId,Indicator_Unit_Subpop.UnitGId,Indicator_Unit_Subpop.SubpopGId from Indicator_Unit_Subpop,Indicator_CF WHERE Indicator_Unit_Subpop.IUSNId = Indicator_CF.IUSNId"
        DA.FillSchema(DS, SchemaType.Mapped, "CF")
        DA.Fill(DS, "CF")

        DA.Dispose()
        ' The count is taken from the source, then the same command is pointed at the destination
        ' and reused for every classification lookup below.
        Dim ReaderCommand As New OleDbCommand("Select count(*) from Indicator_Unit_Subpop", m_objSource)
        RaiseEvent InitProgresbar(CInt(ReaderCommand.ExecuteScalar) + 2)
        ReaderCommand.Connection = m_objDestination
        DA = New OleDbDataAdapter("Select * from Indicator_Unit_Subpop", m_objSource)

        IndicatorTable = New DataTable
        DA.Fill(IndicatorTable)
        DA.Dispose()
        For Each DR In IndicatorTable.Rows
            counter = counter + 1
            Dim DR2 As DataRow
            Dim DataCommand As OleDbCommand

            ' New indicator, unit and subgroup value NIds are found by GId in the reference
            ' language's tables; a GId with no match makes CInt(Nothing) give 0.
            DataCommand = New OleDbCommand("SELECT DISTINCT Indicator_NId FROM " & m_TablePrefix & "_Indicator_" & m_Languages(0) & " WHERE Indicator_GId=?", m_objDestination)
            DataCommand.Parameters.AddWithValue("@Indicator_GId", DR.Item("IndicatorGID").ToString)
            newNId = CInt(DataCommand.ExecuteScalar)
            DataCommand.Parameters.Clear()
            DataCommand.CommandText = "SELECT DISTINCT Unit_NId FROM " & m_TablePrefix & "_Unit_" & m_Languages(0) & " WHERE Unit_GId=?"
            DataCommand.Parameters.AddWithValue("@Unit_GId", DR.Item("UnitGID").ToString)
            iUnitNId = CInt(DataCommand.ExecuteScalar)
            DataCommand.Parameters.Clear()
            DataCommand.CommandText = "SELECT DISTINCT subgroup_Val_NId FROM " & m_TablePrefix & "_Subgroup_Vals_" & m_Languages(0) & " WHERE subgroup_Val_GId=?"
            DataCommand.Parameters.AddWithValue("@subgroup_Val_GId", DR.Item("subpopGID").ToString)
            threMaxLevel = CInt(DataCommand.ExecuteScalar)
            DataCommand.Parameters.Clear()

            ' Min and Max are concatenated as their text form into the VALUES list.
            DataCommand.CommandText = "INSERT Into " & m_TablePrefix & "_Indicator_Unit_Subgroup (Indicator_NId,Unit_NId,Subgroup_Val_NId,Min_value,Max_Value) values (" & newNId & "," & iUnitNId & "," & threMaxLevel & "," & DR.Item("Min_Value").ToString & "," & DR.Item("Max_Value").ToString & ")"
            DataCommand.ExecuteNonQuery()
            DataCommand.CommandText = "Select @@Identity"

            ' @@Identity is read before DataCommand moves to the second connection, so it still
            ' returns the NId just inserted on m_objDestination.
            iNewIUSNId = CInt(DataCommand.ExecuteScalar())
            m_IUSTable.Rows.Add(New Object() {DR("IUSNID"), iNewIUSNId})
            ' From here on, the count checks and link inserts run on the second connection while
            ' ReaderCommand keeps readers open on m_objDestination.
            DataCommand.Connection = connection

            ' DataTable.Select filters the cached rows by the indicator, unit and subpop GIds of
            ' the current combination, each value in single quotes.
            SelectedDR = DS.Tables("THEME").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "' AND UnitGId='" & DR.Item("UnitGID").ToString & "' AND subpopGID='" & DR.Item("subpopGID").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("ThemeGId").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    ' Every link insert in this method is preceded by a count check, so the same
                    ' classification node is linked only once to a combination even when several
                    ' paths reach it.
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
            Next

            SelectedDR = DS.Tables("CF").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "' AND UnitGId='" & DR.Item("UnitGID").ToString & "' AND subpopGID='" & DR.Item("subpopGID").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("CFGId").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
            Next

            ' For a source, the node's parent (its region, or the GLOBAL node for sources without
            ' a region) is linked first, carrying RecommendedSource, and then the source node
            ' itself.
            SelectedDR = DS.Tables("SOURCE").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "' AND UnitGId='" & DR.Item("UnitGID").ToString & "' AND subpopGID='" & DR.Item("subpopGID").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("SourceGID").ToString)
                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID,RecommendedSource) values (" & newNId & "," & iNewIUSNId & "," & DR2.Item("RecommendedSource") & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("SourceGID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
            Next

            ' Sector rows are matched on the indicator alone, so every combination of that
            ' indicator receives the sector links.
            SelectedDR = DS.Tables("SECTOR").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ' First links the parent of the second-level sector node, then the node itself.
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("SectorLabel2GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    Else
                        ' Set only when the parent link already exists; the value is not read
                        ' again in this iteration.
                        threMaxLevel = 1
                    End If
                End While
                BReader.Close()
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("SectorLabel2GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    Else
                        goalMaxLevel = 1
                    End If
                End While
                BReader.Close()
            Next

            ' Institutions follow the sector pattern: the first-level parent, then the
            ' second-level node.
            SelectedDR = DS.Tables("INSTITUTION").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "' AND UnitGId='" & DR.Item("UnitGID").ToString & "' AND subpopGID='" & DR.Item("subpopGID").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("InstitutionLabel2GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    Else
                        instMaxLevel = 1
                    End If
                End While
                BReader.Close()
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("InstitutionLabel2GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
            Next

            ' Collects the NIds of parent nodes newly linked for this combination, so their own
            ' parents can be linked as the root level; the list grows through the goal and the
            ' convention loops.
            Dim GoalParentNIds As String = ""
            SelectedDR = DS.Tables("GOAL").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "' AND UnitGId='" & DR.Item("UnitGID").ToString & "' AND subpopGID='" & DR.Item("subpopGID").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ' Goals are three levels deep: link the parent of the third-level node, then its
                ' root through the IN list, then the node itself; for root 5, middle 8 and leaf 12
                ' the links are 8, then 5 via IN (8), then 12.
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("GoalLabel3GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                        If GoalParentNIds.Length > 0 Then
                            GoalParentNIds = GoalParentNIds & ","
                        End If
                        GoalParentNIds = GoalParentNIds & newNId.ToString()
                    End If
                End While
                BReader.Close()
                'check for the root level
                ReaderCommand.Parameters.Clear()
                ' Selects the parents of every NId collected so far; the count checks keep repeats
                ' from the growing list from adding links twice.
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_NId in (" & GoalParentNIds & ")"

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()

                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("GoalLabel3GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
            Next

            ' Conventions use the same three-step pattern as goals and append to the same list, so
            ' the root query here also revisits goal parents.
            SelectedDR = DS.Tables("CONVENTION").Select("IndicatorGId='" & DR.Item("IndicatorGId").ToString & "' AND UnitGId='" & DR.Item("UnitGID").ToString & "' AND subpopGID='" & DR.Item("subpopGID").ToString & "'")
            For Each DR2 In SelectedDR
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("ConventionLabel3GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                        If GoalParentNIds.Length > 0 Then
                            GoalParentNIds = GoalParentNIds & ","
                        End If
                        GoalParentNIds = GoalParentNIds & newNId.ToString()
                    End If
                End While
                BReader.Close()
                'check for the root level
                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_Parent_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_NId in (" & GoalParentNIds & ")"

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_Parent_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()

                ReaderCommand.Parameters.Clear()
                ReaderCommand.CommandText = "Select DISTINCT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " WHERE IC_GId=?"
                ReaderCommand.Parameters.AddWithValue("@IC_GId", DR2.Item("ConventionLabel3GID").ToString)

                BReader = ReaderCommand.ExecuteReader
                While BReader.Read
                    newNId = CInt(BReader.Item("IC_NId"))
                    DataCommand.CommandText = "Select COUNT(*) from " & m_TablePrefix & "_indicator_Classifications_IUS WHERE IC_NID=" & newNId & " AND IUSNId=" & iNewIUSNId
                    If CInt(DataCommand.ExecuteScalar) = 0 Then
                        DataCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_IUS (IC_NID,IUSNID) values (" & newNId & "," & iNewIUSNId & ")"
                        DataCommand.ExecuteNonQuery()
                    End If
                End While
                BReader.Close()
            Next

            ' Stage 10; counter counts processed source combinations, not links written.
            RaiseEvent Progress("Tranforming IUS Combinations ", "Records Affected: " & RecordAffected(counter), 10, counter)
        Next
        DS.Dispose()
        IndicatorTable.Dispose()
        ' Commits the mapping rows so ImportData's Select calls see them as current data.
        m_IUSTable.AcceptChanges()
        WriteToLog("Reading IUS Information: Successful")
    End Sub

    ''' <summary>
    ''' Rewrites every foreign key in the destination's _Data table, from IUS, area, time period and
    ''' footnote through to source, from old source ids to the new ids assigned during import.
    ''' </summary>
    Private Sub ImportData()
        WriteToLog("Reading Data Information: Start")
        Dim dtTable As New DataTable
        Dim dvView As DataView
        Dim sNewNId As String
        Dim lngCommand As New OleDb.OleDbCommand
        lngCommand.Connection = m_objDestination
        Dim TimePeriodNId, SourceGId As String
        Dim TmpCommand As OleDbCommand
        Dim TmpAdapter As OleDbDataAdapter
        Dim ChangeType As Integer


        ' The bar is set to 6, and the max based on dtTable is still empty at this point, so it
        ' resolves to 2; each remap below sets its own maximum.
        RaiseEvent InitProgresbar(6)

        'Change the indicator unit subpop Id for data

        RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), 1, 1)

        ' This command reads the old GIds from the source tables during the area and source
        ' remaps.
        TmpCommand = New OleDbCommand

        TmpCommand.Connection = m_objSource

        RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), 6, 6)
        RaiseEvent InitProgresbar(dtTable.Rows.Count + 2)
        Try


            ' Each remap writes the new id as a negative value and only makes it positive at the
            ' end, so rows already rewritten cannot match a later old id; with 3 to 5 and 5 to 7,
            ' the rows become -5 and -7, then Abs gives 5 and 7.
            TmpAdapter = New OleDbDataAdapter("SELECT DISTINCT IUSNID FROM " & m_TablePrefix & "_Data ORDER BY IUSNID DESC", m_objDestination)
            TmpAdapter.Fill(dtTable)
            dvView = dtTable.DefaultView
            RaiseEvent InitProgresbar(dvView.Count + 2)
            Dim ctr As Integer = 0
            For Each drView As DataRowView In dvView
                ' IUS ids with no entry in the map keep their old value, which the Abs update
                ' leaves unchanged.
                If m_IUSTable.Select("old=" & drView.Item(0).ToString).Length > 0 Then
                    sNewNId = m_IUSTable.Select("old=" & drView.Item(0).ToString)(0).Item("New").ToString
                    lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET IUSNID =-" & sNewNId & " where IUSNID= " & drView.Item(0).ToString
                    Try
                        lngCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                End If
                RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), ctr, ctr)
                ctr = ctr + 1
            Next
            dvView.Dispose()
            dtTable.Dispose()
            dtTable = Nothing
            ' Turns every negated IUS id positive again after all old ids are handled.
            lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET IUSNID =Abs(IUSNID)"
            lngCommand.ExecuteNonQuery()


            TmpAdapter.SelectCommand.CommandText = "SELECT DISTINCT AREA_NID FROM " & m_TablePrefix & "_Data ORDER BY Area_NId DESC"
            dtTable = New DataTable
            TmpAdapter.Fill(dtTable)
            dvView = dtTable.DefaultView
            Dim sOldAreaGId As String = ""
            RaiseEvent InitProgresbar(dvView.Count + 2)
            ctr = 0
            For Each drView As DataRowView In dvView
                ' Area ids go through the GId: old AreaNID to AreaGID in the source
                ' reference-language table, then to Area_NID in the destination table with the
                ' same GId.
                TmpCommand.CommandText = "Select AreaGID from Area_" & m_Languages(0) & " where AreaNID=" & drView.Item(0).ToString
                sNewNId = TmpCommand.ExecuteScalar.ToString
                lngCommand.CommandText = "Select Area_NID from " & m_TablePrefix & "_Area_" & m_Languages(0) & " WHERE Area_GId=?"
                ' A parameter is added on each pass and cleared right after the lookup, so the
                ' later UPDATE runs without parameters.
                lngCommand.Parameters.AddWithValue("@Area_GId", sNewNId)
                sNewNId = lngCommand.ExecuteScalar.ToString
                lngCommand.Parameters.Clear()
                lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET Area_NID =-" & sNewNId & " where AREA_NID= " & drView.Item(0).ToString
                Try
                    lngCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), ctr, ctr)
                ctr = ctr + 1
            Next
            dvView.Dispose()
            dtTable.Dispose()
            dtTable = Nothing
            ' Same negate-then-Abs step for areas.
            lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET Area_NID =Abs(Area_NID)"
            lngCommand.ExecuteNonQuery()



            TmpAdapter.SelectCommand.CommandText = "SELECT DISTINCT TIMEPERIOD_NID FROM " & m_TablePrefix & "_Data ORDER BY Timeperiod_NId DESC"
            dtTable = New DataTable
            TmpAdapter.Fill(dtTable)
            dvView = dtTable.DefaultView

            RaiseEvent InitProgresbar(dvView.Count + 2)
            ctr = 0
            For Each drView As DataRowView In dvView
                ' Each old time id is looked up in m_TimeTable; an id without an entry leaves
                ' Select empty, the index throws, and control goes to the outer Catch, skipping
                ' the remaining remaps.
                TimePeriodNId = m_TimeTable.Select("old=" & drView.Item(0).ToString)(0).Item("New").ToString
                lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET TIMEPERIOD_NID =-" & TimePeriodNId & " where TIMEPERIOD_NID= " & drView.Item(0).ToString
                Try
                    lngCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), ctr, ctr)
                ctr = ctr + 1
            Next
            dvView.Dispose()
            dtTable.Dispose()
            dtTable = Nothing
            lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET TIMEPERIOD_NID =Abs(TIMEPERIOD_NID)"
            lngCommand.ExecuteNonQuery()

            Dim dtOldNewNIDs As New DataTable
            ' Ordered ascending, unlike the other remaps; the ids are kept apart by the -1-new
            ' encoding instead.
            TmpAdapter.SelectCommand.CommandText = "SELECT DISTINCT FOOTNOTE_NID FROM " & m_TablePrefix & "_Data ORDER BY Footnote_NId "
            dtTable = New DataTable
            TmpAdapter.Fill(dtTable)
            dvView = dtTable.DefaultView
            dtOldNewNIDs = New DataTable
            'using the same footnote adapter later
            TmpAdapter.SelectCommand.CommandText = "SELECT * FROM Temp_FootNote"
            ' Temp_FootNote links each old footnote id (DI4_NId) to its new FootNote_NId; the same
            ' adapter is reused for the source remap later.
            TmpAdapter.Fill(dtOldNewNIDs)
            RaiseEvent InitProgresbar(dvView.Count + 2)
            ctr = 0
            For Each drView As DataRowView In dvView
                If drView.Item(0).ToString.Length > 0 Then
                    If CInt(drView.Item(0).ToString) > 0 Then
                        ' The first Temp_FootNote row with the old id supplies the new NId.
                        sNewNId = CStr(dtOldNewNIDs.Select("DI4_NId=" & CInt(drView.Item(0)))(0).Item("FootNote_NId"))
                        'held as -1-new until the Abs update below: apart from the old ids still to come and from -1 (no footnote)
                        lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET FOOTNOTE_NID =-1-" & sNewNId & " where FOOTNOTE_NID= " & drView.Item(0).ToString

                    Else
                        ' Old ids of zero or below are all set to -1, the value for "no footnote",
                        ' which the final update leaves as -1.
                        lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET FOOTNOTE_NID =-1 where FOOTNOTE_NID= " & drView.Item(0).ToString
                    End If
                End If

                Try
                    lngCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), ctr, ctr)
                ctr = ctr + 1
            Next
            ' Undoes the -1-new encoding: for new id 4 the stored value is -5, and Abs(-5)-1 gives
            ' 4 again.
            lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET FOOTNOTE_NID =Abs(FOOTNOTE_NID)-1 WHERE Footnote_NId<-1"
            lngCommand.ExecuteNonQuery()
            dvView.Dispose()
            dtTable.Dispose()
            dtTable = Nothing

            ' The footnote temp tables are no longer needed once the footnote ids in the data
            ' table are rewritten.
            DropFootnoteTempTbls()


            TmpAdapter.SelectCommand.CommandText = "SELECT DISTINCT SOURCE_NID FROM " & m_TablePrefix & "_Data ORDER BY Source_NId DESC "
            dtTable = New DataTable
            TmpAdapter.Fill(dtTable)
            dvView = dtTable.DefaultView

            RaiseEvent InitProgresbar(dvView.Count + 2)
            ctr = 0
            For Each drView As DataRowView In dvView
                If drView.Item(0).ToString.Length > 0 Then
                    If CInt(drView.Item(0).ToString) > 0 Then
                        ' Old SourceNID to SourceGID in the source reference-language table, then
                        ' to the IC_NId of the classification node with that GId, as created by
                        ' ImportClassifications.
                        TmpCommand.CommandText = "Select SourceGID from Source_" & m_Languages(0) & " where SourceNID=" & drView.Item(0).ToString
                        SourceGId = TmpCommand.ExecuteScalar.ToString
                        lngCommand.CommandText = "Select IC_Nid from " & m_TablePrefix & "_Indicator_Classifications_" & m_Languages(0) & " where IC_GID=?"
                        lngCommand.Parameters.AddWithValue("@IC_GID", SourceGId)
                        SourceGId = CStr(lngCommand.ExecuteScalar())
                        lngCommand.Parameters.Clear()
                    Else
                        ' Non-positive source ids become 0; the negated 0 stays 0 after Abs.
                        SourceGId = "0"
                    End If
                    lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET SOURCE_NID =-" & SourceGId & " where SOURCE_NID= " & drView.Item(0).ToString
                    Try
                        lngCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), ctr, ctr)
                    ctr = ctr + 1
                End If
            Next
            dvView.Dispose()
            dtTable.Dispose()
            dtTable = Nothing
            lngCommand.CommandText = "Update " & m_TablePrefix & "_Data SET SOURCE_NID =Abs(SOURCE_NID)"
            lngCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' Any exception not caught per row ends the whole remap here: the error is shown and
            ' stage 11 is reported, and the remaining remaps are skipped.
            AppGeneral.ShowErrorMessage(ex)
            RaiseEvent Progress("Tranforming Data", "Records Affected: " & RecordAffected(ChangeType), 11, ChangeType + 1)
        Finally
            lngCommand.Dispose()
            TmpCommand.Dispose()
        End Try
        WriteToLog("Reading Data Information: Finished")
    End Sub

    ''' <summary>
    ''' Builds the classification trees for each language from themes (TH), regions and sources
    ''' (SR), sectors (SC), institutions (IT), goals (GL) and conventions (CN), using the identity
    ''' of each inserted parent as IC_Parent_NId of its children.
    ''' </summary>
    Private Sub ImportClassifications()
        WriteToLog("Reading classification Information: Start")
        Dim ICCommand As OleDbCommand
        Dim [Global] As Boolean
        Dim LastLabel1GId As String
        Dim LastLabel2GId As String
        Dim Command As OleDbCommand
        Dim sLanguage As String
        Dim Current As Integer
        Dim Parent As Integer
        Dim Grandparent As Integer
        Dim Reader As OleDbDataReader

        ' The bar gets a fixed 7 steps, and the progress calls in this method mostly report a
        ' fixed step value.
        RaiseEvent InitProgresbar(7)
        WriteToLog("Reading classification Information: Theme")
        ICCommand = New OleDbCommand
        ICCommand.Connection = m_objDestination
        Dim ctr As Integer = 0
        For Each sLanguage In m_Languages
            Command = New OleDbCommand("Select * from Theme_" & sLanguage, m_objSource)
            Reader = Command.ExecuteReader
            While Reader.Read
                ctr = ctr + 1
                [Global] = False
                If Left(Reader.Item("ThemeGId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ' Themes have no hierarchy; every theme is a root node with parent -1.
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,'" & AppGeneral.RemoveQuotes(Reader.Item("ThemeGId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("ThemeLabel1").ToString) & "'," & [Global] & ",'TH')"
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Classification Information: Theme", "Records Affected: " & RecordAffected(ctr), 9, 2)
            End While
            Reader.Close()
        Next

        WriteToLog("Reading classification Information: Source")
        ICCommand = New OleDbCommand
        ICCommand.Connection = m_objDestination
        Dim SourceParentIDList As New System.Text.StringBuilder
        For Each sLanguage In m_Languages

            ' Regions come from the same Region table for every language and become root nodes;
            ' sources are then attached under them.
            Command = New OleDbCommand("Select * from Region", m_objSource)
            Reader = Command.ExecuteReader
            ctr = 0
            While Reader.Read
                ctr = ctr + 1
                [Global] = False
                If Left(Reader.Item("RegionGId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,?,'" & AppGeneral.RemoveQuotes(Reader.Item("Region").ToString) & "'," & [Global] & ",'SR')"
                ICCommand.Parameters.AddWithValue("@IC_GId", Reader.Item("RegionGId").ToString)
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                ICCommand.Parameters.Clear()



                ' The list collects region and source GIds separated by commas across all
                ' languages; it is not read later in this method.
                If SourceParentIDList.ToString().Length > 0 Then
                    SourceParentIDList.Append(",")
                End If
                SourceParentIDList.Append(Reader.Item("RegionGId").ToString)

                RaiseEvent Progress("Tranforming Classification Information: Source ", "Records Affected: " & RecordAffected(ctr), 9, 1)
            End While
            Reader.Close()
            ' Only sources that have a region; their parent is the region node found by GId in the
            ' same language's table.
            Command = New OleDbCommand("SELECT Source_" & sLanguage & ".*, Region.RegionGId FROM Source_" & sLanguage & ",Region WHERE Source_" & sLanguage & ".RegionNid=Region.RegionNid", m_objSource)
            Reader = Command.ExecuteReader
            Dim ParentID As Integer
            While Reader.Read
                ctr = ctr + 1
                Current = Current + 1
                ICCommand.CommandText = "SELECT IC_NId FROM " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " WHERE IC_GID=?"
                ICCommand.Parameters.AddWithValue("@IC_GID", Reader.Item("RegionGId").ToString)
                ' A region GId with no node makes CInt(Nothing) give 0, so that source is stored
                ' with parent 0.
                ParentID = CInt(ICCommand.ExecuteScalar)
                ICCommand.Parameters.Clear()
                [Global] = False
                If Left(Reader.Item("SourceGId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & ParentID & ",?,'" & AppGeneral.RemoveQuotes(Reader.Item("Source").ToString) & "'," & [Global] & ",'SR')"
                ICCommand.Parameters.AddWithValue("@IC_GId", Reader.Item("SourceGId").ToString)
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                ICCommand.Parameters.Clear()


                If SourceParentIDList.ToString().Length > 0 Then
                    SourceParentIDList.Append(",")
                End If
                SourceParentIDList.Append(Reader.Item("SourceGId").ToString)


                RaiseEvent Progress("Tranforming Classification Information: Source", "Records Affected: " & RecordAffected(ctr), 9, 1)
            End While
            Reader.Close()
            Dim unassignedSourceID As String = ""
            ' Sources without a region are grouped under one extra "GLOBAL" root, created only
            ' when at least one such source exists.
            Command = New OleDbCommand("SELECT Source_" & sLanguage & ".* FROM Source_" & sLanguage & " WHERE RegionNid IS NULL", m_objSource)
            Reader = Command.ExecuteReader
            If Reader.HasRows Then
                ' The GLOBAL node gets a freshly generated GId, since it has no source record.
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,'" & AppGeneral.GetGUID() & "','GLOBAL',0,'SR')"
                ICCommand.ExecuteNonQuery()
                ICCommand.CommandText = "SELECT @@identity"
                unassignedSourceID = CStr(ICCommand.ExecuteScalar())
            End If
            While Reader.Read
                [Global] = False
                If Left(Reader.Item("SourceGId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ' Unlike the other inserts in this method, this insert is not wrapped in a Try, so
                ' a failure here propagates out of the method.
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId, IC_GId,IC_Name,IC_Global,IC_Type) values (" & unassignedSourceID & ",?,'" & AppGeneral.RemoveQuotes(Reader.Item("Source").ToString) & "'," & [Global] & ",'SR')"
                ICCommand.Parameters.AddWithValue("@IC_GId", Reader.Item("SourceGId").ToString)
                ICCommand.ExecuteNonQuery()
                ICCommand.Parameters.Clear()
            End While
            Reader.Close()

        Next

        Current = 0
        Parent = 0
        Grandparent = 0
        For Each sLanguage In m_Languages
            LastLabel1GId = ""
            LastLabel2GId = ""
            ' Rows are sorted by first-level then second-level GId, so all children of one
            ' first-level node arrive together and the parent is inserted once, when the GId
            ' changes.
            Command = New OleDbCommand("SELECT A.SectorLabel1GId, A.SectorLabel1, B.SectorLabel2GId, B.SectorLabel2 FROM SectorLabel1_" & sLanguage & " A , SectorLabel2_" & sLanguage & " B , Sector C WHERE A.SectorLabel1GID = C.SectorLabel1GID AND  B.SectorLabel2GID=C.SectorLabel2GID  ORDER BY A.SectorLabel1GId,B.SectorLabel2GId", m_objSource)
            Reader = Command.ExecuteReader
            While Reader.Read
                If LastLabel1GId <> Reader.Item("SectorLabel1GId").ToString Then
                    [Global] = False
                    If Left(Reader.Item("SectorLabel1GId").ToString, 1) = "-" Then
                        [Global] = True
                    End If
                    ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,'" & AppGeneral.RemoveQuotes(Reader.Item("SectorLabel1GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("SectorLabel1").ToString) & "'," & [Global] & ",'SC')"
                    Try
                        ICCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    LastLabel1GId = Reader.Item("SectorLabel1GId").ToString
                    ' The parent's new NId is read right after its insert, then used for every
                    ' following second-level row until the first-level GId changes.
                    ICCommand.CommandText = "SELECT @@identity"
                    Parent = CInt(ICCommand.ExecuteScalar)
                End If
                [Global] = False
                If Left(Reader.Item("SectorLabel2GId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & Parent & ",'" & AppGeneral.RemoveQuotes(Reader.Item("SectorLabel2GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("SectorLabel2").ToString) & "'," & [Global] & ",'SC')"
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Classification Information: Sectors", "Records Affected: " & RecordAffected(Current), 9, 2)
            End While
            Reader.Close()
        Next

        Current = 0
        Parent = 0
        Grandparent = 0
        For Each sLanguage In m_Languages
            ' Same two-level pattern as sectors, producing IT nodes.
            Command = New OleDbCommand("SELECT A.InstitutionLabel1GId, A.InstitutionLabel1, B.InstitutionLabel2GId, B.InstitutionLabel2 FROM InstitutionLabel1_" & sLanguage & " A , InstitutionLabel2_" & sLanguage & " B , Institution C WHERE A.InstitutionLabel1GID = C.InstitutionLabel1GID AND  B.InstitutionLabel2GID=C.InstitutionLabel2GID  ORDER BY A.InstitutionLabel1GId,B.InstitutionLabel2GId", m_objSource)
            Reader = Command.ExecuteReader
            While Reader.Read
                If LastLabel1GId <> Reader.Item("InstitutionLabel1GId").ToString Then
                    [Global] = False
                    If Left(Reader.Item("InstitutionLabel1GId").ToString, 1) = "-" Then
                        [Global] = True
                    End If
                    ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,'" & AppGeneral.RemoveQuotes(Reader.Item("InstitutionLabel1GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("InstitutionLabel1").ToString) & "'," & [Global] & ",'IT')"
                    Try
                        ICCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    LastLabel1GId = Reader.Item("InstitutionLabel1GId").ToString
                    ICCommand.CommandText = "SELECT @@identity"
                    Parent = CInt(ICCommand.ExecuteScalar)
                End If
                [Global] = False
                If Left(Reader.Item("InstitutionLabel2GId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & Parent & ",'" & AppGeneral.RemoveQuotes(Reader.Item("InstitutionLabel2GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("InstitutionLabel2").ToString) & "'," & [Global] & ",'IT')"
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Classification Information: Institutions", "Records Affected: " & RecordAffected(Current), 9, 2)
            End While
            Reader.Close()
        Next

        Current = 0
        Parent = 0
        Grandparent = 0
        For Each sLanguage In m_Languages
            LastLabel1GId = ""
            LastLabel2GId = ""
            ' Three levels: a first-level node is inserted when its GId changes, a second-level
            ' one when its GId changes, and every row adds a third-level node under the current
            ' second-level node.
            Command = New OleDbCommand("SELECT A.GoalLabel1GId, A.GoalLabel1, B.GoalLabel2GId, B.GoalLabel2, C.GoalLabel3GId, C.GoalLabel3 FROM GoalLabel1_" & sLanguage & " A , GoalLabel2_" & sLanguage & " B , GoalLabel3_" & sLanguage & " C,Goal D WHERE A.GoalLabel1GID = D.GoalLabel1GID AND  B.GoalLabel2GID=D.GoalLabel2GID AND  C.GoalLabel3GID=D.GoalLabel3GID ORDER BY A.GoalLabel1GId,B.GoalLabel2GId,C.GoalLabel3GId;", m_objSource)
            Reader = Command.ExecuteReader
            While Reader.Read
                If LastLabel1GId <> Reader.Item("GoalLabel1GId").ToString Then
                    [Global] = False
                    If Left(Reader.Item("GoalLabel1GId").ToString, 1) = "-" Then
                        [Global] = True
                    End If
                    ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,'" & AppGeneral.RemoveQuotes(Reader.Item("GoalLabel1GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("GoalLabel1").ToString) & "'," & [Global] & ",'GL')"
                    Try
                        ICCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    LastLabel1GId = Reader.Item("GoalLabel1GId").ToString
                    ICCommand.CommandText = "SELECT @@identity"
                    Parent = CInt(ICCommand.ExecuteScalar)
                End If
                If LastLabel2GId <> Reader.Item("GoalLabel2GId").ToString Then
                    [Global] = False
                    If Left(Reader.Item("GoalLabel2GId").ToString, 1) = "-" Then
                        [Global] = True
                    End If
                    ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & Parent & ",'" & AppGeneral.RemoveQuotes(Reader.Item("GoalLabel2GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("GoalLabel2").ToString) & "'," & [Global] & ",'GL')"
                    Try
                        ICCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    LastLabel2GId = Reader.Item("GoalLabel2GId").ToString
                    ICCommand.CommandText = "SELECT @@identity"
                    ' Despite the name, this is the NId of the second-level node and becomes the
                    ' parent of each third-level row.
                    Grandparent = CInt(ICCommand.ExecuteScalar)
                End If
                [Global] = False
                If Left(Reader.Item("GoalLabel3GId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & Grandparent & ",'" & AppGeneral.RemoveQuotes(Reader.Item("GoalLabel3GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("GoalLabel3").ToString) & "'," & [Global] & ",'GL')"
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Classification Information: Goals", "Records Affected: " & RecordAffected(Current), 9, 2)
            End While
            Reader.Close()
        Next

        Parent = 0
        Grandparent = 0
        For Each sLanguage In m_Languages
            LastLabel1GId = ""
            LastLabel2GId = ""
            ' Conventions repeat the three-level goal pattern with IC_Type 'CN'.
            Command = New OleDbCommand("SELECT A.ConventionLabel1GId, A.ConventionLabel1, B.ConventionLabel2GId, B.ConventionLabel2, C.ConventionLabel3GId, C.ConventionLabel3 FROM ConventionLabel1_" & sLanguage & " A , ConventionLabel2_" & sLanguage & " B , ConventionLabel3_" & sLanguage & " C,Convention D WHERE A.ConventionLabel1GID = D.ConventionLabel1GID AND  B.ConventionLabel2GID=D.ConventionLabel2GID AND  C.ConventionLabel3GID=D.ConventionLabel3GID ORDER BY A.ConventionLabel1GId,B.ConventionLabel2GId,C.ConventionLabel3GId;", m_objSource)
            Reader = Command.ExecuteReader
            While Reader.Read
                If LastLabel1GId <> Reader.Item("ConventionLabel1GId").ToString Then
                    [Global] = False
                    If Left(Reader.Item("ConventionLabel1GId").ToString, 1) = "-" Then
                        [Global] = True
                    End If
                    ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (-1,'" & AppGeneral.RemoveQuotes(Reader.Item("ConventionLabel1GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("ConventionLabel1").ToString) & "'," & [Global] & ",'CN')"
                    Try
                        ICCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    LastLabel1GId = Reader.Item("ConventionLabel1GId").ToString
                    ICCommand.CommandText = "SELECT @@identity"
                    Parent = CInt(ICCommand.ExecuteScalar)
                End If
                If LastLabel2GId <> Reader.Item("ConventionLabel2GId").ToString Then
                    [Global] = False
                    If Left(Reader.Item("ConventionLabel2GId").ToString, 1) = "-" Then
                        [Global] = True
                    End If
                    ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & Parent & ",'" & AppGeneral.RemoveQuotes(Reader.Item("ConventionLabel2GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("ConventionLabel2").ToString) & "'," & [Global] & ",'CN')"
                    Try
                        ICCommand.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    LastLabel2GId = Reader.Item("ConventionLabel2GId").ToString
                    ICCommand.CommandText = "SELECT @@identity"
                    Grandparent = CInt(ICCommand.ExecuteScalar)
                End If
                [Global] = False
                If Left(Reader.Item("ConventionLabel3GId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                ICCommand.CommandText = "INSERT INTO " & m_TablePrefix & "_Indicator_Classifications_" & sLanguage & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) values (" & Grandparent & ",'" & AppGeneral.RemoveQuotes(Reader.Item("ConventionLabel3GId").ToString) & "','" & AppGeneral.RemoveQuotes(Reader.Item("ConventionLabel3").ToString) & "'," & [Global] & ",'CN')"
                Try
                    ICCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try


                RaiseEvent Progress("Tranforming Classification Information: Conventions", "Records Affected: " & RecordAffected(Current), 9, 2)
            End While
            Reader.Close()
        Next

        WriteToLog("Reading classification Information: finish")
    End Sub

    ''' <summary>
    ''' Copies each language's indicators, keeping the GId so ImportIUS can look up the new NId; the
    ''' Global flag follows the leading "-" rule, and insert errors are swallowed.
    ''' </summary>
    Private Sub ImportIndicators()
        Dim INDCommand As OleDbCommand
        Dim [Global] As Boolean
        Dim sLanguage As String
        Dim counter As Integer
        Dim CreateStr As String
        Dim Command As OleDbCommand
        WriteToLog("Reading Indicator Information: Start")
        For Each sLanguage In m_Languages
            Command = New OleDbCommand("Select count(*) from Indicator_" & sLanguage, m_objSource)
            ' Bar reset per language to row count times language count plus 2; counter keeps
            ' running across languages.
            RaiseEvent InitProgresbar((CInt(Command.ExecuteScalar) * m_Languages.Length) + 2)
            Command.CommandText = "Select * from Indicator_" & sLanguage
            Dim Reader As OleDbDataReader = Command.ExecuteReader
            While Reader.Read
                counter = counter + 1
                [Global] = False
                If Left(Reader.Item("IndicatorGId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                CreateStr = "Insert Into " & m_TablePrefix & "_Indicator_" & sLanguage & " (Indicator_Name,Indicator_GId,Indicator_Global) values ('" & AppGeneral.RemoveQuotes(Reader.Item("Indicator").ToString) & "',?," & [Global] & ")"
                INDCommand = New OleDbCommand(CreateStr, m_objDestination)
                INDCommand.Parameters.AddWithValue("@Indicator_GId", Reader.Item("IndicatorGID").ToString)
                Try
                    INDCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Indicators", "Records Affected: " & RecordAffected(counter), 8, counter)
            End While
            Reader.Close()
        Next
        WriteToLog("Reading Indicator Information: Successful")
    End Sub

    ''' <summary>
    ''' Same pattern as ImportIndicators for units: name inlined after RemoveQuotes, GId as
    ''' parameter, errors swallowed.
    ''' </summary>
    Private Sub ImportUnits()
        Dim UNTCommand As OleDbCommand
        Dim [Global] As Boolean
        Dim sLanguage As String
        Dim counter As Integer
        Dim CreateStr As String
        Dim Command As OleDbCommand
        WriteToLog("Reading Unit Information: Start")
        For Each sLanguage In m_Languages
            Command = New OleDbCommand("Select count(*) from Unit_" & sLanguage, m_objSource)
            RaiseEvent InitProgresbar((CInt(Command.ExecuteScalar) * m_Languages.Length) + 2)
            Command.CommandText = "Select * from Unit_" & sLanguage
            Dim Reader As OleDbDataReader = Command.ExecuteReader
            While Reader.Read
                counter = counter + 1
                [Global] = False
                If Left(Reader.Item("UnitGId").ToString, 1) = "-" Then
                    [Global] = True
                End If
                CreateStr = "Insert Into " & m_TablePrefix & "_Unit_" & sLanguage & " (Unit_Name,Unit_GId,Unit_Global) values ('" & AppGeneral.RemoveQuotes(Reader.Item("Unit").ToString) & "',?," & [Global] & ")"

                UNTCommand = New OleDbCommand(CreateStr, m_objDestination)
                UNTCommand.Parameters.AddWithValue("@Unit_GId", Reader.Item("UnitGID").ToString)
                Try
                    UNTCommand.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                RaiseEvent Progress("Tranforming Units", "Records Affected: " & RecordAffected(counter), 7, counter)
            End While
            Reader.Close()
        Next
        WriteToLog("Reading Unit Information: Successful")
    End Sub
    ''' <summary>
    ''' Creates the footnote link table from the reference language, one footnote table per
    ''' language, then fills missing footnote GIds from Temp_Footnote.
    ''' </summary>
    Private Sub ImportFootNote()

        ' Starts at 1, so the first language reports 2 against a maximum equal to the number of
        ' languages.
        Dim counter As Integer = 1

        Dim sLanguage As String
        WriteToLog("Reading FootNote Information: Start")

        'Execute the query in the first language of the group alphabetically
        'Use the footnote primary key to create a footnote PK table.
        'pass creating this to the createfootnotetable procedure

        'get the footnote pk table created
        If m_Languages.Length > 0 Then
            ' Built once from the reference language; the per-language tables created below depend
            ' on it.
            CreateFootnoteLinkTbl(m_Languages(0))
        End If

        For Each sLanguage In m_Languages
            counter = counter + 1
            createFootnoteTable(sLanguage)
            RaiseEvent Progress("FootNotes:", "Table updated: " & m_TablePrefix & "_FootNote_" & sLanguage, m_Languages.Length, counter)
        Next

        ' Runs after every language's footnote table exists, because it updates each of them.
        UpdateFootnote_MissingGIDs()
        WriteToLog("Reading FootNote Information: Successful")


    End Sub


    ''' <summary>
    ''' When DB_Available_Databases already has rows, the user is asked for a prefix until one is
    ''' entered that is not yet listed, and the new row is then written as not default; an empty
    ''' table gets the new row as default.
    ''' </summary>
    Private Sub UpdateDatasetInfo()
        Dim idpResponse As Boolean = True

        Dim UpdateCommand As OleDb.OleDbCommand
        UpdateCommand = New OleDb.OleDbCommand("Select count(*) from DB_available_Databases", m_objDestination)
        Dim sSQLStatement As String
        If CInt(UpdateCommand.ExecuteScalar()) > 0 Then
            sSQLStatement = InputBox("Please enter prefix for the user tables", "Unique Prefix Required")
            UpdateCommand.CommandText = "Select count(*) from DB_available_Databases WHERE AvlDB_Prefix=?"
            UpdateCommand.Parameters.AddWithValue("@AvlDB_Prefix", If(sSQLStatement, ""))
            If CInt(UpdateCommand.ExecuteScalar) > 0 Then
                ' Calls itself again with a new prompt for as long as the entered prefix is
                ' already in the table.
                UpdateDatasetInfo()
            End If
            UpdateCommand.Parameters.Clear()
            idpResponse = False
        End If
        UpdateCommand.CommandText = "INSERT INTO DB_Available_Databases (AvlDB_Name,AvlDB_Prefix,AvlDb_Default) values (?,'" & m_TablePrefix & "'," & idpResponse & ")"
        UpdateCommand.Parameters.AddWithValue("@AvlDB_Name", If(g_SourceDb.FileName, ""))
        Try
            UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Strips the braces from every GId column of the six GId-bearing tables of each language,
    ''' reporting one step per table; with two languages the bar maximum is 12.
    ''' </summary>
    Private Sub FinalizeDB()
        Dim sLanguage As String
        Dim counter As Integer
        RaiseEvent InitProgresbar(6 * m_Languages.Length)
        RaiseEvent Progress("Finalizing Tranformation.", "", 12, 1)

        For Each sLanguage In m_Languages
            'Update GID's IC tables
            FixGIDs(m_TablePrefix & "_Indicator_Classifications_" & sLanguage, "IC_GID")
            counter = counter + 1
            RaiseEvent Progress("Finalizing Tranformation.", "", 12, counter)

            'Update GID's for indicator and unit tables
            FixGIDs(m_TablePrefix & "_Indicator_" & sLanguage, "Indicator_GID")
            counter = counter + 1
            RaiseEvent Progress("Finalizing Tranformation.", "", 12, counter)

            FixGIDs(m_TablePrefix & "_Unit_" & sLanguage, "Unit_GID")
            counter = counter + 1
            RaiseEvent Progress("Finalizing Tranformation.", "", 12, counter)

            FixGIDs(m_TablePrefix & "_Subgroup_Vals_" & sLanguage, "Subgroup_Val_GID")
            counter = counter + 1
            RaiseEvent Progress("Finalizing Tranformation.", "", 12, counter)

            FixGIDs(m_TablePrefix & "_Area_" & sLanguage, "Area_GID")
            counter = counter + 1
            RaiseEvent Progress("Finalizing Tranformation.", "", 12, counter)

            FixGIDs(m_TablePrefix & "_FootNote_" & sLanguage, "FootNote_GID")
            counter = counter + 1
            RaiseEvent Progress("Finalizing Tranformation.", "", 12, counter)

        Next
        RaiseEvent Progress("Finalized Tranformation Process. Click Next to continue.", "", 12, counter)
    End Sub
    ''' <summary>
    ''' Keeps only the text between the first "{" and the first "}" of each value, so "{A1B2-C3}"
    ''' becomes "A1B2-C3"; errors are swallowed.
    ''' </summary>
    Private Sub FixGIDs(ByVal TableName As String, ByVal FieldName As String)
        Dim commitFootnote As New OleDbCommand
        commitFootnote.Connection = m_objDestination
        Try
            commitFootnote.CommandText = "update " & TableName & " SET " & FieldName & "= mid(" & FieldName & ", InStr(" & FieldName & ",'{')+1 ,InStr(" & FieldName & ",'}')- InStr(" & FieldName & ",'{')-1)"
            commitFootnote.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives every Temp_Footnote row without a GId a new GUID in braces, matching the form that
    ''' FixGIDs later strips.
    ''' </summary>
    Private Sub InsertFootnoteMissingGIDS()
        'when footnote-GID is Null-- insert GUID with '{','}'
        Dim dtTable As New DataTable
        Dim commitFoonoteTempData As New OleDbCommand
        Dim TmpAdapter As OleDbDataAdapter

        Dim dvView As DataView
        Dim sqlStr As String
        Dim sNewNId As String

        sqlStr = "select * from  Temp_Footnote where FootNote_GId is null"
        commitFoonoteTempData.Connection = m_objDestination
        Try
            TmpAdapter = New OleDbDataAdapter(sqlStr, commitFoonoteTempData.Connection)
            TmpAdapter.Fill(dtTable)
            dvView = dtTable.DefaultView
            For Each drView As DataRowView In dvView
                ' The braces are part of the stored value, so these rows look like the imported
                ' GIds before FinalizeDB runs.
                sNewNId = "{" & System.Guid.NewGuid.ToString & "}"
                sqlStr = " update Temp_Footnote set FootNote_GId='" & sNewNId & "' where FootNote_NId=" & drView("FootNote_NId")
                commitFoonoteTempData.CommandText = sqlStr
                commitFoonoteTempData.ExecuteNonQuery()
                sNewNId = ""
            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        commitFoonoteTempData.Dispose()
    End Sub
    ''' <summary>
    ''' For each language, every footnote row with a null GId takes the GId of the Temp_Footnote row
    ''' that has the same FootNote_NId.
    ''' </summary>
    Private Sub UpdateFootnote_MissingGIDs()
        Dim commitFoonoteTempData As New OleDbCommand
        Dim dvView As DataView
        Dim TmpAdapter As OleDbDataAdapter
        Dim dtTable As New DataTable
        Dim dataTable_FootnoteCData As New DataTable
        Dim newGID, sqlStr As String
        Try
            sqlStr = "select * from  Temp_Footnote "
            commitFoonoteTempData.Connection = m_objDestination
            TmpAdapter = New OleDbDataAdapter(sqlStr, commitFoonoteTempData.Connection)
            'fill from all the footnote records rather than just the missing GUID values
            'by the time this procedure is called, new GUID values should have been added
            TmpAdapter.Fill(dataTable_FootnoteCData)
            For Each sLanguage As String In m_Languages
                ' The previous language's table and view are disposed before the adapter fills a
                ' new one.
                If Not IsNothing(dtTable) Then
                    dtTable.Dispose()
                    dtTable = Nothing
                End If
                TmpAdapter.SelectCommand.CommandText = " SELECT * FROM " & m_TablePrefix & "_FootNote_" & sLanguage & " where FootNote_GId is NULL"
                dtTable = New DataTable
                TmpAdapter.Fill(dtTable)
                If Not IsNothing(dvView) Then
                    dvView.Dispose()
                    dvView = Nothing
                End If
                dvView = dtTable.DefaultView
                For Each drView As DataRowView In dvView
                    'find the new GID by the footnote id that is already existing
                    newGID = dataTable_FootnoteCData.Select("FootNote_NId=" & drView("FootNote_NId"))(0).Item("FootNote_GId").ToString()
                    sqlStr = " update " & m_TablePrefix & "_FootNote_" & sLanguage & " set FootNote_GId=? where FootNote_NId=" & drView("FootNote_NId")
                    commitFoonoteTempData.CommandText = sqlStr
                    commitFoonoteTempData.Parameters.Clear()
                    ' The GId is passed as a parameter, while the NId is concatenated into the
                    ' WHERE clause.
                    commitFoonoteTempData.Parameters.AddWithValue("@FootNote_GId", newGID)
                    commitFoonoteTempData.ExecuteNonQuery()
                    commitFoonoteTempData.Parameters.Clear()
                    newGID = ""
                Next
                dvView.Dispose()

            Next
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        TmpAdapter.Dispose()
        commitFoonoteTempData.Dispose()

    End Sub

    ''' <summary>
    ''' Drops the two footnote temp tables in turn; if the first drop fails, the second is skipped
    ''' and the error is shown.
    ''' </summary>
    Private Sub DropFootnoteTempTbls()
        Dim commitFootnote As New OleDbCommand
        commitFootnote.Connection = m_objDestination
        Try
            commitFootnote.CommandText = "Drop table Footnote_Link"
            commitFootnote.ExecuteNonQuery()

            commitFootnote.CommandText = "Drop table Temp_FootNote"
            commitFootnote.ExecuteNonQuery()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        commitFootnote.Dispose()
    End Sub
End Class
