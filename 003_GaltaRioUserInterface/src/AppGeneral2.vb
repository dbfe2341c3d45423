' Shared helpers for the GaltaRio desktop application, kept in one module that reads and writes
' global state such as application paths, the current file of each sub-application, language, font
' settings, the main form and open database handles. They cover grid sizing, duplicate checks and
' clipboard copy and paste; font and right-to-left styling applied by walking control trees;
' auto-update and most-recently-used lists stored in pref.xml; and Access database chores such as
' linking, compacting, template conversion and removal of stale data and notes. Save_DT_File ties
' several of them together: it fills default area levels and missing language rows, asks for a
' target file, converts or cleans the source, then copies it and refreshes the title through
' SetMainFormText. Many helpers catch exceptions and either report them through ShowErrorMessage
' or ignore them instead of rethrowing.
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid

Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO.StringWriter
Imports System.IO.StringReader

Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel

Module AppGeneral2

#Region "Global Variables and Constants used in this Module"

    Public Const MAX_LENGTH_IND As Integer = 255    'to be used for the Max Length of Cells in Grid
    Public Const MAX_LENGTH_UNIT As Integer = 128   'to be used for the Max Length of Cells in Grid
    Public Const MAX_LENGTH_SG As Integer = 60      'to be used for the Max Length of Cells in Grid
    Public Const MAX_LENGTH_AREA As Integer = 65    'to be used for the Max Length of Cells in Grid

    Public gbDoAutoUpdate As Boolean = False        'Global Var to track Update setting

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Caps the typed length of each visible column in the first band from the shared
    ''' DbColumnInfoFactory size table, then returns the same grid instance so callers can chain the
    ''' call.
    ''' </summary>
    Public Function ApplyUltraGridLayout(ByVal ultraGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As UltraGrid
        Dim dwDT As DataTable = DirectCast(ultraGrid.DataSource, DataTable)
        Dim dwColumn As UltraGridColumn
        Dim sDTColName As String = String.Empty
        Try
            For i As Integer = 0 To ultraGrid.DisplayLayout.Bands(0).Columns.Count - 1
                dwColumn = ultraGrid.DisplayLayout.Bands(0).Columns(i)
                If dwColumn.IsVisibleInLayout Then
                    sDTColName = dwColumn.Header.Caption
                    ' The lookup key is the header caption, not the bound column key, so the
                    ' caption has to match a name in DbColumns or the column is left uncapped.
                    If DbColumnInfoFactory.DbColumns.ContainsKey(sDTColName) Then
                        ' One character less than the stored column size is allowed; for example,
                        ' a ColumnSize of 255 gives a MaxLength of 254.
                        dwColumn.MaxLength = CInt(DbColumnInfoFactory.DbColumns(sDTColName).ColumnSize) - 1
                    End If
                End If
            Next
            Return ultraGrid
        Catch ex As Exception
            ' Columns handled before the failure keep their new MaxLength; the grid is returned
            ' either way.
            Return ultraGrid
        End Try
    End Function


    ''' <summary>
    ''' Win32 declaration; the body stays empty because the runtime forwards each call to kernel32
    ''' and returns its drive-type code.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetDriveType")>
    Public Function GetDriveType(ByVal nDrive As String) As Integer
    End Function

    ''' <summary>
    ''' Returns the root of the first logical drive whose GetDriveType code is 5, in the order
    ''' GetLogicalDrives lists them, or an empty string when no drive matches.
    ''' </summary>
    Public Function GetCDDrive() As String
        Dim aDriveName As String()
        Dim sDriveName As String
        Dim i As Integer

        aDriveName = IO.Directory.GetLogicalDrives
        For Each sDriveName In aDriveName
            i = GetDriveType(sDriveName)
            If i = 5 Then Return sDriveName
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Reads the auto-update switch from pref.xml and runs the update client at most once per
    ''' calendar day, recording the run date so later calls on the same day do nothing.
    ''' </summary>
    Public Sub CheckUpdateCall()
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")

        Dim sValue As String = ""
        ' The global is cleared first so that a failure while reading the preferences leaves
        ' auto-update off.
        gbDoAutoUpdate = False

        Try
            ' Do the auto update if it has not been done today.
            If IsNothing(oPref.GetIniValue("pi", "piau")) Then
                gbDoAutoUpdate = False
            Else
                ' A stored value that CBool cannot convert throws, which is reported by the Catch
                ' and leaves the flag False.
                gbDoAutoUpdate = CBool(oPref.GetIniValue("pi", "piau"))
            End If

            If gbDoAutoUpdate = True Then
                sValue = oPref.GetIniValue("pi", "pilaudt")
                If IsNothing(sValue) Then sValue = ""
                ' An empty last-update date, or one whose day, month or year differs from today,
                ' triggers an update; a date that CDate cannot parse throws into the Catch, so no
                ' update runs and no new date is written.
                If (sValue.Length = 0) OrElse ((CDate(sValue).Month <> Date.Now.Month) Or (CDate(sValue).Day <> Date.Now.Day) Or (CDate(sValue).Year <> Date.Now.Year)) Then
                    UpdateClient(False)
                    '' Set the PI lastauto update date
                    oPref = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")
                    ' The preferences are loaded again from disk just above, and the current date
                    ' and time are written with CStr so that the CDate check above can read them
                    ' back on the next start.
                    oPref.SetIniValue("pi", "pilaudt", CStr(Date.Now))
                    oPref.OutputFilename = gsAppPath & "/pref.xml"
                    oPref.Save()
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' Only the local reference is dropped; the reader has no Dispose call here.
            oPref = Nothing
        End Try
    End Sub

    ' -------- Checks if new update available, calls update client lib
    Public Sub UpdateClient(Optional ByVal bShowNoUpdateMsg As Boolean = True)
        Dim startInfo As ProcessStartInfo
        Dim Proc As Process
        Dim sFileName As String

        ' The update client is looked up beside the running executable; when it is missing the
        ' method returns at once with no message.
        Dim sUpdateClientPath As String = Application.StartupPath
        If Not File.Exists(sUpdateClientPath & "/DI5_Update_Client.exe") Then Exit Sub

        startInfo = New ProcessStartInfo(sUpdateClientPath & "/DI5_Update_Client.exe")
        sFileName = Path.GetFileName(gsAppPath)

        startInfo.WindowStyle = ProcessWindowStyle.Normal
        ' Gives, for example, "/f DA /m False" when called from CheckUpdateCall, so the client can
        ' stay quiet when no update is found.
        startInfo.Arguments = "/f DA /m " & bShowNoUpdateMsg.ToString
        Proc = Process.Start(startInfo)

    End Sub

    ''' <summary>
    ''' Replaces sTargetTable in the target Access database with a Jet link to sSourceTable in the
    ''' source database, then waits until the link is visible through a DI5_DB connection; when the
    ''' caller passes a non-Nothing oDI5DB it gets back that open connection.
    ''' </summary>
    Public Sub CreateLinkTable(ByVal sTargetDatabase As String, ByVal sSourceDatabase As String, ByVal sTargetTable As String, ByVal sSourceTable As String, Optional ByRef oDI5DB As DI5_DB.DataBase = Nothing)
        Dim cat As ADOX.Catalog = New ADOX.Catalog()
        Dim tbl As ADOX.Table
        Dim oConn As ADODB.Connection = New ADODB.Connection
        Dim dtTable As DataTable
        Dim sSchemaTableName As String
        Dim sTmp As String
        Dim oDB As DI5_DB.DataBase

        oConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sTargetDatabase & ";Jet OLEDB:database password=YOUR_DB_PASSWORD"

        oConn.Open()

        Try
            ' Any existing table of the same name is dropped first; the error raised when it does
            ' not exist is ignored.
            oConn.Execute("Drop table [" & sTargetTable & "]")
        Catch ex As Exception
        End Try
        cat.ActiveConnection = oConn

        tbl = New ADOX.Table()
        tbl.ParentCatalog = cat
        tbl.Name = sTargetTable

        ' These Jet provider properties turn the new ADOX table into a link to the remote table
        ' rather than a local one, so it must be set before Append.
        tbl.Properties("Jet OLEDB:Link Datasource").Value = sSourceDatabase
        tbl.Properties("Jet OLEDB:Link Provider String").Value = "MS Access;Pwd=YOUR_DB_PASSWORD"
        tbl.Properties("Jet OLEDB:Remote Table Name").Value = sSourceTable
        tbl.Properties("Jet OLEDB:Create Link").Value = True

        ' Appending to the catalog is what creates the linked table in the target file.
        cat.Tables.Append(tbl)
        For Each tbl In cat.Tables
            sTmp = tbl.Name & "    " & tbl.Columns.Count
        Next
        cat = Nothing
        oConn.Close()
        oConn = Nothing

        sSchemaTableName = ""
        ' Each pass opens a fresh connection and reads the Tables_Info schema; the loop repeats
        ' until the target table name is found, compared case-insensitively.
        Do
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sTargetDatabase, "YOUR_DB_PASSWORD", "", "")
            dtTable = CType(oDB.GetConnection, OleDb.OleDbConnection).GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables_Info, Nothing)

            For i As Integer = 0 To dtTable.Rows.Count - 1
                sSchemaTableName = dtTable.Rows(i).Item("TABLE_NAME").ToString()
                If sSchemaTableName.ToLower = sTargetTable.ToLower Then
                    ' The count query opens the linked table once before the connection is handed
                    ' back.
                    oDB.ExecuteScalar("SELECT Count(*) FROM [" & sTargetTable & "]")

                    dtTable.Dispose()
                    dtTable = Nothing

                    ' Because oDI5DB is ByRef, the caller's variable is replaced with this open
                    ' connection, which is then not disposed here.
                    If oDI5DB IsNot Nothing Then oDI5DB = oDB

                    Return
                End If
            Next


            dtTable.Dispose()
            dtTable = Nothing
            oDB.Dispose()
            oDB = Nothing

        Loop
    End Sub

    ''' <summary>
    ''' Compacts a Jet database into a new file with JRO and returns True on success; the source
    ''' file is read but not overwritten.
    ''' </summary>
    Function CompactDataBase(ByVal sSourceDB As String, Optional ByVal sDestFile As String = "") As Boolean
        Dim oJE As JRO.JetEngine
        Dim sTmpFileName As String

        Try
            ' With no destination given, a name is built in the temporary folder from the source
            ' name plus a time stamp, so repeated runs do not collide.
            If sDestFile.Length > 0 Then
                sTmpFileName = sDestFile
            Else
#If DX_IMPORT_COMMENTS Then
                sTmpFileName = TempFolderPath & "/" & Path.GetFileNameWithoutExtension(sSourceDB) & Now.ToString("yyyyMMddHHmmss") & Path.GetExtension(sSourceDB)
#Else
                sTmpFileName = gsFldrTemp & "\" & Path.GetFileNameWithoutExtension(sSourceDB) & ExportData.GetDateTimeStamp() & "." & Path.GetExtension(sSourceDB)
#End If
            End If

            ' JRO cannot compact onto an existing file, so any file already at the destination is
            ' deleted first.
            If File.Exists(sTmpFileName) Then
                File.Delete(sTmpFileName)
            End If

            oJE = New JRO.JetEngine

            Cursor.Current = Cursors.WaitCursor

            ' The result is set to True before compacting; if CompactDatabase throws, the Catch
            ' overwrites it with False.
            CompactDataBase = True

            ' Both the source and destination connection strings carry the same database password,
            ' so the compacted copy keeps it.
            oJE.CompactDatabase("Data Source=" & sSourceDB & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD", "Data Source=" & sTmpFileName & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

            oJE = Nothing

            Cursor.Current = Cursors.Default

            ' Leaves with the True set above; the Return False below is reached only after the
            ' Catch.
            Exit Function

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            CompactDataBase = False
            ShowErrorMessage(ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Drops the alpha channel before converting; Color.FromArgb gives an unnamed color, so
    ''' ColorTranslator.ToHtml yields a hex string such as "#FF0000" for pure red.
    ''' </summary>
    Public Function GetHexColor(ByVal oClr As Color) As String
        Return ColorTranslator.ToHtml(Color.FromArgb(oClr.R, oClr.G, oClr.B))
    End Function

    ''' <summary>
    ''' Builds a language-specific file path from base names in da.xml and returns it if it exists,
    ''' otherwise the English fallback path, otherwise an empty string.
    ''' </summary>
    Public Function GetFileName(ByVal sFileLoc As String, ByVal sFile_KeyName As String, ByVal sExt_KeyName As String) As String
        Dim sFileName As String
        Dim oPref As DI5_INIFile.DI5_IniFileReader
        Dim sFile_Name As String
        Dim sExt As String
        Dim sENDefaultFileName As String
        Dim sDefaultFileName As String
        Dim sDefaultFilePath As String
        Dim sCurrentLngCode As String
        Dim sLngCode As String = ""

        Try
            oPref = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/da.xml")
            sFile_Name = oPref.GetIniValue("file_names", sFile_KeyName)
            sExt = oPref.GetIniValue("file_names", sExt_KeyName)
            sENDefaultFileName = "English [en].xml"

            ' Cuts the code out of the English language file name: "English [en].xml" becomes
            ' "[en].xml", then "en" once the brackets and ".xml" are removed.
            sDefaultFileName = Mid(sENDefaultFileName, InStr(1, sENDefaultFileName, "["))
            sDefaultFileName = sDefaultFileName.Replace("[", "")
            sDefaultFileName = sDefaultFileName.Replace("]", "")
            sDefaultFileName = sDefaultFileName.Replace(".xml", "")

            sCurrentLngCode = gsAppLngCode

            ' The path has the form sFileLoc + name + space + language code + "." + extension, so
            ' sFileLoc must already end with a separator.
            sDefaultFilePath = sFileLoc + sFile_Name + " " + sCurrentLngCode + "." + sExt
            If File.Exists(sDefaultFilePath) Then
                Return sDefaultFilePath
            Else
                sDefaultFilePath = sFileLoc + sFile_Name + " " + sDefaultFileName + "." + sExt
                If File.Exists(sDefaultFilePath) Then
                    Return sDefaultFilePath
                Else
                    Return ""
                End If
            End If
        Catch ex As Exception
            ' A missing da.xml or missing key ends in the same empty result as a missing file.
            Return ""
        End Try
    End Function

    ' ----- open the .tpl counterpart of an mdb file and delete the pi data from it
    Public Function Convert_MDB_to_Tpl(ByVal sSrcFile As String)
        ' Only an .mdb source is converted; any other path is returned unchanged.
        If Path.GetExtension(sSrcFile).ToLower = ".mdb" Then
            Try
                Dim sTmpTplFile As String = Path.ChangeExtension(sSrcFile, ".tpl")
                Dim oTplDB As DI5_DB.DataBase = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sTmpTplFile, "YOUR_DB_PASSWORD", "", "")
                ' Table names in the template all share the prefix stored in the database plus an
                ' underscore.
                Dim sPrefix = oTplDB.ExecuteScalar(goDA_Queries.Import_Prefix()) & "_"
                Dim dvLang As DataView = oTplDB.ExtractDataView(goDA_Queries.GetDefaultLanguages(sPrefix, False))

                ' --- Delete the Data in Pi tables
                oTplDB.ExecuteNonQuery("DELETE FROM " & sPrefix & "Data")
                oTplDB.ExecuteNonQuery("DELETE FROM " & sPrefix & "TimePeriod")

                Dim oDRV As DataRowView
                For Each oDRV In dvLang
                    ' Language-specific tables are named by appending the second column of each
                    ' language row; only SR classifications and footnotes other than NId -1 are
                    ' removed.
                    oTplDB.ExecuteNonQuery("DELETE FROM " & sPrefix & "Indicator_Classifications_" & oDRV.Item(1) & " WHERE IC_Type='SR'")
                    oTplDB.ExecuteNonQuery("DELETE FROM " & sPrefix & "FootNote_" & oDRV.Item(1) & " WHERE FootNote_NId<>-1")
                Next

                dvLang.Dispose()
                dvLang = Nothing

                oTplDB.Dispose()
                oTplDB = Nothing

                ' The .tpl path is returned only after every delete has run; on failure the error
                ' is shown and the original .mdb path is returned.
                sSrcFile = sTmpTplFile

            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If

        Return sSrcFile

    End Function

    ''' <summary>
    ''' Treats the file as a GaltaRio 4 database when a count over the GUId table returns a value; a
    ''' missing table or an unopenable file makes the query throw and gives False.
    ''' </summary>
    Public Function IsGaltaRio4_Database(ByVal sSrcFile As String) As Boolean
        Dim bStatus As Boolean = True
        Try
            Dim oDB As DI5_DB.DataBase = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcFile, "YOUR_DB_PASSWORD", "", "")

            Try
                ' The 1=1 filter counts every row; only success or failure of the query matters,
                ' not the count.
                If oDB.ExecuteScalar("SELECT Count(*) AS cc FROM [GUId] WHERE 1=1") Is Nothing Then bStatus = False : Return False
            Catch ex As Exception
                bStatus = False : Return False
            End Try

            oDB.Dispose()
            oDB = Nothing

            bStatus = True
        Catch ex As Exception
            bStatus = False
        End Try

        IsGaltaRio4_Database = bStatus

        Return IsGaltaRio4_Database

    End Function
    ''' <summary>
    ''' Treats the file as a GaltaRio 5 database when the prefix and language queries run and the
    ''' DB_Available_Databases table can be counted; any exception gives False.
    ''' </summary>
    Public Function IsGaltaRio5Database(ByVal sSrcFile As String) As Boolean
        Dim bStatus As Boolean = True
        Dim sTableName As String = ""
        Try
            Dim oDI5DB As DI5_DB.DataBase = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrcFile, "YOUR_DB_PASSWORD", "", "")

            Dim oDV As System.Data.DataView
            Dim sPrefix As Object = oDI5DB.ExecuteScalar(goDA_Queries.Import_Prefix()) & "_"

            oDV = oDI5DB.ExtractDataView(goDA_Queries.GetDefaultLanguages(sPrefix, False))

            ' The same table check runs once per language row; with no language rows the loop body
            ' never runs and the result is True.
            For Each oRow As DataRowView In oDV
                sTableName = "DB_Available_Databases"
                Try
                    If oDI5DB.ExecuteScalar("SELECT count(*) FROM " & sTableName & " WHERE 1=1") Is Nothing Then bStatus = False : Return False
                Catch ex As Exception
                    bStatus = False : Return False
                End Try
            Next

            oDV.Dispose()
            oDV = Nothing

            oDI5DB.Dispose()
            oDI5DB = Nothing

            bStatus = True
        Catch ex As Exception
            bStatus = False
        End Try

        IsGaltaRio5Database = bStatus

        Return IsGaltaRio5Database

    End Function

    ''' <summary>
    ''' Prefers the configured folder, then C:\GaltaRio, then sInitDir. Other folder kinds return
    ''' Nothing.
    ''' </summary>
    Public Function GetDefaultFolders(ByVal eDefFolderName As DefaultFolders, ByVal sInitDir As String)

        Select Case eDefFolderName
            Case DefaultFolders.DATABASE
                Dim sDefaultDirectory As String
                sDefaultDirectory = sInitDir

                If Directory.Exists(gsFldrDefData) Then
                    sDefaultDirectory = gsFldrDefData
                ElseIf Directory.Exists("C:\GaltaRio") Then
                    sDefaultDirectory = "C:\GaltaRio"
                End If
                Return sDefaultDirectory

            Case DefaultFolders.SPREADSHEETS

                Dim sDefaultDirectory As String
                sDefaultDirectory = sInitDir

                If Directory.Exists(gsFldrDefSpreadsheets) Then
                    sDefaultDirectory = gsFldrDefSpreadsheets
                ElseIf Directory.Exists("C:\GaltaRio") Then
                    sDefaultDirectory = "C:\GaltaRio"
                End If

                Return sDefaultDirectory

        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Makes sure every area level from 1 up to the highest level used in the open DT database has
    ''' a row, inserting a default name for each missing level; returns False when there are no
    ''' levels at all.
    ''' </summary>
    Public Function CreateDefaultAreaLevels() As Boolean
        Dim i As Integer
        Dim iMaxLeveNo As Integer = -1
        Dim oDV As DataView

        ' A DBNull maximum means there are no areas, so there is nothing to fill.
        If IsDBNull(goDT_DB.ExecuteScalar(goDA_Queries.Get_AreaMaxLevel)) Then
            Return False
        End If

        iMaxLeveNo = goDT_DB.ExecuteScalar(goDA_Queries.Get_AreaMaxLevel)

        ' For example, with a maximum level of 3 and only level 1 stored, rows named "Level-2" and
        ' "Level-3" are inserted.
        For i = 1 To iMaxLeveNo
            oDV = goDT_DB.ExtractDataView(goDA_Queries.Get_Area_Level(i))
            If oDV.Count = 0 Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Insert_Area_Level(i, "Level-" & i))
            End If
        Next

        oDV.Dispose()
        oDV = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Sets the main window title to the application name plus the current file or item of the
    ''' active sub-application in brackets, such as " [data.mdb]".
    ''' </summary>
    Sub SetMainFormText()
        gfrmMain.Text = gsAppName        'added as mainparent not updating

        Dim sTitleAddendum As String = ""
        ' gsCurrentApp selects which global holds the name; a Nothing or empty value leaves the
        ' addendum empty, so the title is the application name alone.
        Select Case gsCurrentApp
#If Not DX_IMPORT_COMMENTS Then
            Case "DT"
                ' A new DT file is titled by its working database file; an opened one by the
                ' location it was opened from.
                If gsCurrentDT_Operation = "NEW" Then
                    If Not gsCurrentDT_DB_File Is Nothing Then
                        If gsCurrentDT_DB_File.Length > 0 Then
                            sTitleAddendum = " [" & Path.GetFileName(gsCurrentDT_DB_File) & "]"
                        End If
                    End If
                Else
                    If Not gsDTOpenFileLoc Is Nothing Then
                        If gsDTOpenFileLoc.Length > 0 Then
                            sTitleAddendum = " [" & Path.GetFileName(gsDTOpenFileLoc) & "]"
                        End If
                    End If
                End If
            Case "DL"
                If gDL_TranslationType = DataEntryTranslation.DataEntryTranslationSave.LangName And gsCurrentDL_Operation = "NEW" Then
                    If Not IsNothing(gdl_NewLanguage) Then
                        If gdl_NewLanguage.Length > 0 Then
                            sTitleAddendum = " [" & gdl_NewLanguage & "]"
                        End If
                    End If
                Else
                    If Not IsNothing(gdL_selectedFile) Then
                        If gdL_selectedFile.Length > 0 Then
                            sTitleAddendum = " [" & gdL_selectedFile & "]"
                        End If
                    End If
                End If

            Case "MAP"
                If Not IsNothing(gsMap_CurrentFile) Then
                    If gsMap_CurrentFile.Length > 0 Then
                        sTitleAddendum = " [" & gsMap_CurrentFile & "]"
                    End If
                End If
            Case "MDO"
                If Not IsNothing(gsMD_CurrentFile) Then
                    If gsMD_CurrentFile.Length > 0 Then
                        sTitleAddendum = " [" & gsMD_CurrentFile & "]"
                    End If
                End If
            Case "DC"
                If Not IsNothing(gsDC_NewCustomization) Then
                    If gsDC_NewCustomization.Length > 0 Then
                        sTitleAddendum = " [" & gsDC_NewCustomization & "]"
                    End If
                End If
            Case "SPT"
                If Not IsNothing(gsSPT_DbFldrPath) Then
                    If gsSPT_DbFldrPath.Length > 0 Then
                        sTitleAddendum = " [" & Path.GetFileName(gsSPT_DbFldrPath) & "]"
                    End If
                End If
            Case "EXP"
                If Not IsNothing(gsExp_Filename) Then
                    If gsExp_Filename.Length > 0 Then
                        sTitleAddendum = " [" & gsExp_Filename & "]"
                    End If
                End If
            Case "DE"
                If Not IsNothing(gsDE_Filename) Then
                    If gsDE_Filename.Length > 0 Then
                        sTitleAddendum = " [" & gsDE_Filename & "]"
                    End If
                End If
#End If
            Case "IMP"
                If Not IsNothing(gsIMP_Filename) Then
                    If gsIMP_Filename.Length > 0 Then
                        sTitleAddendum = " [" & gsIMP_Filename & "]"
                    End If
                End If
            Case Else
                gfrmMain.Text = gsAppName
        End Select
        ' This final assignment always wins, so the Case Else assignment above gives the same
        ' result as any case with an empty addendum.
        gfrmMain.Text = gsAppName & sTitleAddendum
    End Sub

    ''' <summary>
    ''' Forces a full collection and then blocks until pending finalizers have run.
    ''' </summary>
    Public Sub GarbageCollector()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

    End Sub

#If Not DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Checks the Data Entry selection in the order indicators, time, areas, source; the first
    ''' empty one shows a warning, brings its selection form forward and returns False, so only one
    ''' problem is reported per call.
    ''' </summary>
    Public Function DE_bCheckValues() As Boolean
        DE_bCheckValues = True
        If goUserSelection.Indicators.Length = 0 Then
            ShowMsg(MessageStrings.Select_Indicator, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            FindAndDisplayThisAppForm("DE", "frmde_indicator".ToLower)
            Return False
        End If
        If goUserSelection.Time.Length = 0 Then
            ShowMsg(MessageStrings.Select_Time, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            FindAndDisplayThisAppForm("DE", "frmde_time".ToLower)
            Return False
        End If
        If goUserSelection.Areas.Length = 0 Then
            ShowMsg(MessageStrings.Select_Area, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            FindAndDisplayThisAppForm("DE", "frmde_area".ToLower)
            Return False
        End If
        If goUserSelection.Source.Length = 0 Then
            ShowMsg(MessageStrings.Select_Source, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            FindAndDisplayThisAppForm("DE", "frmde_source".ToLower)

            Return False
        End If
    End Function
#End If

    ''' <summary>
    ''' Returns False with a warning when no Data Entry database is open; otherwise the True set on
    ''' entry is returned.
    ''' </summary>
    Public Function DE_bCheckDatabase() As Boolean
        DE_bCheckDatabase = True

        If goDE_DB Is Nothing Then
            ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If


    End Function

    ''' <summary>
    ''' Gives every Splitter on the form the separator color and a 4-pixel width and height,
    ''' recursing through container controls via SetChildSplitters.
    ''' </summary>
    Public Function SetSplitters(ByVal oFrm As Form)
        ' The children of a Splitter are not searched, because the recursion is in the ElseIf
        ' branch.
        For Each oCtrl As Control In oFrm.Controls
            If TypeOf oCtrl Is Splitter Then
                oCtrl.BackColor = ColorTranslator.FromHtml(gsSeperatorColor)
                oCtrl.Width = 4
                oCtrl.Height = 4
            ElseIf oCtrl.Controls.Count > 0 Then
                SetChildSplitters(oCtrl)
            End If
        Next
    End Function
    Public Function SetChildSplitters(ByVal oCtrlParent As Control)
        For Each oCtrl As Control In oCtrlParent.Controls
            If TypeOf oCtrl Is Splitter Then
                oCtrl.BackColor = ColorTranslator.FromHtml(gsSeperatorColor)
                oCtrl.Width = 4
                oCtrl.Height = 4
            ElseIf oCtrl.Controls.Count > 0 Then
                SetChildSplitters(oCtrl)
            End If
        Next
    End Function
    ''' <summary>
    ''' Shifts each character code by k + 35, where k starts at 20 and grows by 3 per position, so
    ''' the first character moves by 55, the second by 58 and the third by 61.
    ''' </summary>
    Public Function EncryptPassword1(ByVal sString As String) As String
        Dim sPassword() As Byte = New Byte(sString.Length - 1) {}
        Dim i As Integer
        Dim k As Integer
        Dim sTmp As String

        sTmp = ""
        k = 20
        For i = 0 To sString.Length - 1
            sTmp = sTmp & Chr(Asc(sString.Substring(i, 1)) + k + 35)
            k = k + 3
        Next

        Return sTmp

    End Function

    Public Function GetGUID() As String


        GetGUID = System.Guid.NewGuid().ToString()


    End Function

    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a SQL string literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        RemoveQuotes = sItem.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Applies the configured application font to every control on the form and, through
    ''' ApplyFontChild, to all nested controls; buttons get the button font and a fixed size
    ''' instead.
    ''' </summary>
    Public Sub ApplyFont(ByVal sFrmName As Form)
        Dim i As Integer

        With sFrmName
            For i = 0 To .Controls.Count - 1
                ' A control named pnlrtf is skipped together with everything inside it.
                If .Controls.Item(i).Name.ToLower <> "pnlrtf" Then
                    If TypeOf (.Controls.Item(i)) IsNot Button Then
                        ' A size of zero or less means no font was configured, so non-button
                        ' controls keep their current font.
                        If giAppFontSize <= 0 Then
                            ' No pref.xml set the font size, so the control keeps its own font.
                        ElseIf Not SpecialControl(.Controls.Item(i)) Then
                            .Controls.Item(i).Font = New Font(gsAppFontName, giAppFontSize, giAppFontStyle)
                        Else
                            ' Special controls keep their own font family and take only the
                            ' configured size and style.
                            .Controls.Item(i).Font = New Font(.Controls.Item(i).Font.Name, giAppFontSize, giAppFontStyle)
                        End If
                    Else
                        ' Buttons are resized to 75 by 21 pixels whatever their original size, and
                        ' this branch runs even when no application font size is set.
                        .Controls.Item(i).Size = New System.Drawing.Size(75, 21)
                        .Controls.Item(i).Font = New Font(gsButtonFont, giButtonFontSize, giButtonFontStyle)
                    End If


                    If .Controls.Item(i).Controls.Count > 0 Then
                        ApplyFontChild(.Controls.Item(i))
                    End If
                End If
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Same rules as ApplyFont for nested controls, recursing through every level; at this depth
    ''' controls named pnlrtf are not skipped.
    ''' </summary>
    Public Sub ApplyFontChild(ByVal oControl As Control)
        Dim i As Integer

        With oControl
            For i = 0 To .Controls.Count - 1
                If TypeOf (.Controls.Item(i)) IsNot Button Then
                    If giAppFontSize <= 0 Then
                        ' As in ApplyFont: without a font size the control keeps its own font.
                    ElseIf Not SpecialControl(.Controls.Item(i)) Then
                        .Controls.Item(i).Font = New Font(gsAppFontName, giAppFontSize, giAppFontStyle)
                    Else
                        .Controls.Item(i).Font = New Font(.Controls.Item(i).Font.Name, giAppFontSize, giAppFontStyle)
                    End If
                Else
                    .Controls.Item(i).Size = New System.Drawing.Size(75, 21)
                    .Controls.Item(i).Font = New Font(gsButtonFont, giButtonFontSize, giButtonFontStyle)
                End If


                If .Controls.Item(i).Controls.Count > 0 Then
                    ApplyFontChild(.Controls.Item(i))
                End If
            Next i
        End With


    End Sub

    ''' <summary>
    ''' True only for the language, font-name and sound combo boxes, matched by lower-cased name;
    ''' any other control leaves the default False.
    ''' </summary>
    Private Function SpecialControl(ByVal oControl As Control) As Boolean

        'Special Control Always uses Shell Dlg and do not call Font from Resource File
        With oControl
            Select Case .Name.ToLower
                Case "cmblanguages", "cmbfontname", "cmbsound"
                    SpecialControl = True
            End Select

        End With
    End Function

    ''' <summary>
    ''' Mirrors the form when bFormAlso is set and switches right-to-left on its direct RTLListView
    ''' and RTLPanel children from the global gbRTL; late binding on Object lets Mirrored be set on
    ''' any of these types.
    ''' </summary>
    Public Sub SetRTL(ByVal oFrm As Object, Optional ByVal bFormAlso As Boolean = True)
        Dim oCtrl As Object
        If bFormAlso Then oFrm.Mirrored = gbRTL 'IMPORTANT LINE for RTL Support changes
        ' Only direct children are visited; RTL controls nested inside other containers are not
        ' changed here.
        For Each oCtrl In oFrm.Controls
#If DX_IMPORT_COMMENTS Then
            If TypeOf oCtrl Is GaltaRio.Lib.DI_LibRTL.RTLListView Or TypeOf oCtrl Is GaltaRio.Lib.DI_LibRTL.RTLPanel Then
#Else
            If TypeOf oCtrl Is RTLListView Or TypeOf oCtrl Is RTLPanel Then
#End If
                oCtrl.Mirrored = gbRTL 'IMPORTANT LINE for RTL Support changes
                If gbRTL Then
                    oCtrl.RightToLeft = RightToLeft.Yes
                Else
                    oCtrl.RightToLeft = RightToLeft.No
                End If
            End If
        Next
    End Sub

    Public Sub SetRightToLeft(ByVal oCtrl As Object)

        If gbRTL Then
            oCtrl.RightToLeft = RightToLeft.Yes

        Else
            oCtrl.RightToLeft = RightToLeft.No

        End If

    End Sub

    ''' <summary>
    ''' Loads the current language file and sets the global gbRTL only when its PAGEDIRECTION entry
    ''' is "RTL", in any letter case.
    ''' </summary>
    Public Sub GetRTL()
        Dim oXML As XmlDocument
        oXML = GetLanguageFile()
        gbRTL = False


        ' A missing entry gives an empty string, which leaves gbRTL False.
        If GetLngStringValue(oXML, "PAGEDIRECTION").ToString.ToUpper = "RTL" Then
            gbRTL = True
        End If

        oXML = Nothing
    End Sub
    ''' <summary>
    ''' Loads gsFldrLanguages &amp; code &amp; ".xml", using the application language when no code
    ''' is given, so the folder path must end with a separator; on a load error the message is shown
    ''' and the function returns Nothing.
    ''' </summary>
    Friend Function GetLanguageFile(Optional ByVal sLngCode As String = "") As XmlDocument
        Try
            Dim xDoc As New XmlDocument()
            If sLngCode.Length > 0 Then
                xDoc.Load(gsFldrLanguages & sLngCode & ".xml")
            Else
                xDoc.Load(gsFldrLanguages & gsAppLng & ".xml")
            End If
            Return xDoc
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the value attribute of the element whose ID is the upper-cased key, or an empty
    ''' string when no such element exists.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String

        Dim sValue As String = ""
        Dim xmlelem As XmlElement
        ' XmlDocument.GetElementById only finds elements whose attribute is declared as an ID type
        ' in the document's DTD; without that declaration every lookup returns Nothing.
        xmlelem = oxmlLngFile.GetElementById(p_Key.ToUpper)

        If Not xmlelem Is Nothing Then
            sValue = xmlelem.Attributes("value").Value
        End If

        GetLngStringValue = sValue
        oxmlLngFile = Nothing
    End Function

    ''' <summary>
    ''' True when the database's language list contains a row whose Language_Code equals sLngCode.
    ''' </summary>
    Public Function CheckLanguageSupport(ByVal oDB As DI5_DB.DataBase, ByVal sLngCode As String) As Boolean
        Dim dvLng As DataView = oDB.ExtractDataView(goDA_Queries.GetDefaultLanguages("", False))

        If dvLng.Table.Select("Language_Code='" & sLngCode & "'").Length = 0 Then Return False

        Return True
    End Function

    ' ------------------ Resets gloval Forms to avoid form rendering problem
#If Not DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Disposes the two shared forms and creates fresh instances, waiting for pending finalizers in
    ''' between.
    ''' </summary>
    Public Sub InitGlobalForms()
        gfrmDTImport.Dispose()
        gfrmDELookin.Dispose()

        System.GC.WaitForPendingFinalizers()

        gfrmDTImport = New frmDT_Import
        gfrmDELookin = New frmDE_LookIn

    End Sub
#End If

    ''' <summary>
    ''' Spreads the grid's usable width evenly across the columns of its first table style that have
    ''' a width above zero; hidden columns of width zero stay hidden.
    ''' </summary>
    Public Sub GridReSize(ByVal oGrid As DataGrid)
        Dim oTblStyle As DataGridTableStyle
        Dim oColStyles As GridColumnStylesCollection
        Dim i, j, iClientWidth, iColWidth, iColCount As Integer
        Dim iColVisCount As Integer
        Dim iColVis As Integer
        Dim iSize As Integer
        If oGrid.TableStyles.Count = 0 Then Exit Sub
        oTblStyle = oGrid.TableStyles.Item(0)
        If oTblStyle Is Nothing Then Exit Sub
        oColStyles = oTblStyle.GridColumnStyles
        iClientWidth = 0
        If oGrid.RowHeadersVisible Then iClientWidth = oGrid.RowHeaderWidth
        ' Usable width is the grid width minus any row header and 4 pixels, minus the scroll bar
        ' width below when a vertical bar is showing.
        iClientWidth = oGrid.Size.Width - iClientWidth - 4

        If IsScrollBarVisible(oTblStyle.DataGrid) Then
            iClientWidth = iClientWidth - SystemInformation.VerticalScrollBarWidth

        End If
        iColCount = CType(oGrid.DataSource, DataTable).Columns.Count
        ' The column count is taken from the bound DataTable, so the table style must have at
        ' least that many column styles.
        For i = 0 To iColCount - 1
            If oColStyles.Item(i).Width > 0 Then
                iColVisCount = iColVisCount + 1
                iColVis = i
            End If
        Next
        If iColVisCount = 0 Then Exit Sub
        ' For example, a 500-pixel grid with 21-pixel row headers and no scroll bar leaves 475
        ' pixels; two visible columns give 237.5, which the Integer assignment rounds to even, so
        ' each gets 238.
        iColWidth = iClientWidth / iColVisCount
        For j = 0 To iColCount - 1
            If oColStyles.Item(j).Width > 0 Then
                oColStyles.Item(j).Width = iColWidth
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports the Visible state of the first VScrollBar among the control's direct children, or
    ''' False when there is none.
    ''' </summary>
    Private Function IsScrollBarVisible(ByVal aControl As Control) As Boolean
        Dim c As Control

        For Each c In aControl.Controls
            If c.GetType Is GetType(VScrollBar) Then

                If c.Visible Then
                    Return True
                Else
                    Return False
                End If

            End If

        Next

        Return False
    End Function
#If Not DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Gives a DataGrid the main form's context menu, solid gray grid lines, no border or caption,
    ''' 21-pixel row headers and editing enabled.
    ''' </summary>
    Public Sub SetGridAppearance(ByVal oGrid As DataGrid)
        With oGrid
            .ContextMenu = gfrmMain.mnuCTX
            .GridLineStyle = DataGridLineStyle.Solid
            .GridLineColor = Color.Gray
            .BorderStyle = BorderStyle.None
            .ReadOnly = False
            .RowHeaderWidth = 21
            .CaptionVisible = False

        End With
    End Sub
#End If

    ''' <summary>
    ''' Widths above 21 are replaced by 17 while smaller widths are kept, for example 30 becomes 17
    ''' and 15 stays 15; the height is always 21.
    ''' </summary>
    Public Sub SetGridImageLabel(ByVal lblImg As Label, ByVal iWidth As Integer)
        If iWidth > 21 Then iWidth = 17
        lblImg.Width = iWidth
        lblImg.Height = 21
    End Sub
    ''' <summary>
    ''' Validates an edited grid row before update: returns False and cancels the update when the
    ''' cell is empty, blank or duplicates the same column in another row of the first table;
    ''' otherwise returns True.
    ''' </summary>
    Public Function CheckGridduplicacy(ByVal oDS As DataSet, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs, ByVal iCol As Integer, ByVal oUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As Boolean

        Dim iColIndex As Integer
        Dim sColName As String
        Dim oRow() As DataRow

        ' An empty cell cancels the update with no message, leaving the row selected, active and
        ' editable.
        If e.Row.Cells(iCol).Text.Length = 0 Then

            e.Cancel = True
            e.Row.Selected = True
            e.Row.Activated = True
            e.Row.Activation = Activation.AllowEdit

            Return False
        End If

        ' Text made only of spaces is refused with a warning.
        If (e.Row.Cells(iCol).Text.Trim.Length = 0 And e.Row.Cells(iCol).Text.Length > 0) Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            e.Cancel = True
            e.Row.Selected = True
            e.Row.Activated = True
            e.Row.Activation = Activation.AllowEdit


            Return False

        End If

        ' The table name chooses the GID column and the grid cell index that identify the current
        ' row, so the row can be excluded from its own duplicate search.
        Select Case oDS.Tables(0).TableName.ToString.ToUpper
            Case "UNIT"
                sColName = "Unit_GID"
                iColIndex = 3
            Case "IND"
                sColName = "Indicator_GID"
                iColIndex = 2
            Case "LOC"
                sColName = "Subgroup_GID"
                iColIndex = 4
            Case "OTHER", "SEX"
                sColName = "Subgroup_GID"
                iColIndex = 4
        End Select

        ' For example, editing a SEX row to "Male" looks for rows where that column is 'Male' and
        ' Subgroup_GID differs from the GID in cell 4; any hit means another row already uses the
        ' name.
        oRow = oDS.Tables(0).Select(e.Row.Cells(iCol).Column.ToString & "='" & RemoveQuotes(e.Row.Cells(iCol).Text) & "' and  " & sColName & "<>'" & e.Row.Cells(iColIndex).Text & "'")


        If oRow.Length >= 1 Then
            ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            e.Cancel = True
            e.Row.Selected = True
            e.Row.Activated = True
            e.Row.Activation = Activation.AllowEdit


            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Copies the text of the selected cells to the clipboard, one cell per line, in selection
    ''' order.
    ''' </summary>
    Public Sub CopyGridCells(ByVal oGrid As UltraGrid)
        Dim oStrBuilder As New System.Text.StringBuilder

        With oStrBuilder
            For i As Integer = 0 To oGrid.Selected.Cells.Count - 1
                .Append(oGrid.Selected.Cells(i).Text)
                .Append(Environment.NewLine)
            Next
            ' The trailing null character ends up on a line of its own, which PasteGridCell
            ' recognises and skips.
            .Append(ControlChars.NullChar)
            ' Passing True keeps the clipboard data available after the application exits.
            Clipboard.SetDataObject(.ToString, True)

        End With
    End Sub

    ''' <summary>
    ''' Pastes clipboard lines down the grid from the active cell, then appends any lines left over
    ''' as new rows of oTblName with a fresh GUID and optional Subgroup_Type.
    ''' </summary>
    Public Sub PasteGridCell(ByVal oGrid As UltraGrid, ByVal oDS As DataSet, ByVal oTblName As String, ByVal ColName As String, ByVal ColGID As String, Optional ByVal iColSubval As Integer = 0)
        Dim oDRow As DataRow
        Dim oT_oDRow() As DataRow
        Dim oClipData As IDataObject
        Dim bExceeded As Boolean

        oClipData = Clipboard.GetDataObject
        Dim oActiveCell As UltraGridCell
        oActiveCell = oGrid.ActiveCell

        ' Nothing happens unless the clipboard holds text and a cell is active.
        If oClipData.GetDataPresent("System.String", True) Then
            Dim oStrReader As StringReader = New StringReader(CStr(oClipData.GetData("System.String")))

            If oActiveCell IsNot Nothing Then

                Do While oStrReader.Peek >= 0
                    Dim sStr As String = oStrReader.ReadLine()
                    ' A line that already appears in ColName of the first table is skipped, as is
                    ' the null-character line added by CopyGridCells.
                    oT_oDRow = oDS.Tables(0).Select(ColName & "='" & RemoveQuotes(sStr) & "'")

                    ' The duplicate check is run per line against the first table as it stands at
                    ' that moment.
                    If oT_oDRow.Length = 0 AndAlso sStr <> vbNullChar Then
                        With oGrid
                            If bExceeded = False Then
                                If oActiveCell.Row.Index <= .Rows.Count - 1 Then
                                    Try
                                        oActiveCell.Value = sStr
                                        If oActiveCell.Row.Index < .Rows.Count - 1 Then
                                            ' After each write the paste moves to cell index 1 of
                                            ' the next row, whichever column the paste started in.
                                            oActiveCell = .Rows(oActiveCell.Row.Index + 1).Cells(1)
                                        Else
                                            ' Once the last grid row has been filled, later lines
                                            ' go to new data rows instead of existing cells.
                                            bExceeded = True
                                        End If

                                    Catch ex As Exception
                                        Exit Do
                                    End Try
                                End If
                            Else

                                ' New rows go into the named table of the DataSet, not directly
                                ' into the grid.
                                oDRow = oDS.Tables(oTblName).NewRow
                                oDRow(ColName) = sStr
                                oDRow(ColGID) = GetGUID()
                                If iColSubval <> 0 Then
                                    oDRow("Subgroup_Type") = iColSubval
                                End If

                                oDS.Tables(oTblName).Rows.Add(oDRow)

                            End If
                        End With

                    End If

                Loop
            End If
        End If

    End Sub

    ' -------------------- Purpose of this function is expand the sData with '0' following given sDecimal char count 
    '                      and return sData with decimal places representation of the incoming value.
    '                      So currently 1000 with decimal places 2 will be returned as 1000.00 from this function.
    Public Function GetDataWDecimalValue(ByVal sData As String, ByVal sDecimal As String, ByVal sNumDecSep As String) As String
        Dim iCharDiff As Integer
        Dim sArray() As String
        Dim i As Integer

        ' A missing decimal count is treated as -1, which leaves sData unchanged.
        If sDecimal Is Nothing Then sDecimal = "-1"

        ' With Option Strict off the string is compared to -1 as a number, so "-1" takes the
        ' first, empty case.
        Select Case sDecimal
            Case -1

            Case Else
                ' A separator is appended to whole numbers so the split below always has a
                ' fractional part, which may be empty.
                If sData.IndexOf(sNumDecSep) = -1 Then
                    sData = sData & sNumDecSep
                End If

                sArray = Split(sData, sNumDecSep)
                If sArray(1).Length <> CInt(sDecimal) Then

                    iCharDiff = sArray(1).Length - CInt(sDecimal)

                    If iCharDiff > 0 Then
                        Try
                            ' Too many decimals are rounded; for example "12.3456" with 2 decimals
                            ' becomes 12.35, which splits into "12" and "35".
                            sData = Math.Round(CDbl(sData), CInt(sDecimal))
                            sArray = Split(sData, sNumDecSep)
                            ' When rounding removes the fraction, for example "4.996" with 2
                            ' decimals rounding to 5, ".0" is added so the padding below can give
                            ' "5.00".
                            If sArray.Length = 1 And sDecimal <> "0" Then
                                sData = sData & ".0"
                                sArray = Split(sData, sNumDecSep)
                            End If

                            If sArray.Length > 1 Then
                                If sArray(1).Length < CInt(sDecimal) Then
                                    For i = 1 To CInt(sDecimal) - sArray(1).Length
                                        sArray(1) = sArray(1) & 0
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try

                    Else
                        ' Too few decimals are padded with zeros; "7.5" with 3 decimals has a
                        ' difference of -2, so two zeros are added to give "7.500".
                        For i = 0 To 0 - iCharDiff - 1
                            sArray(1) = sArray(1) & 0
                        Next

                    End If
                End If

                ' Zero decimals return the integer part alone, for example "1000" stays "1000" and
                ' "2.6" rounds to "3".
                If CInt(sDecimal) = 0 Then
                    sData = sArray(0)
                Else
                    sData = sArray(0) & sNumDecSep & sArray(1)
                End If

        End Select

        Return sData

    End Function

    '--------- Save message for File
    Public Function WantToSaveFile() As DialogResult
        ' Returns Yes, No or Cancel from a fixed English prompt.
        WantToSaveFile = System.Windows.Forms.MessageBox.Show("Save Changes", "Save File", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
    End Function

#End Region

#If Not DX_IMPORT_COMMENTS Then
    ''' <summary>
    ''' Cleans an opened DT database file after a template has been applied: removes data rows whose
    ''' indicator, unit, subgroup or area no longer match, footnotes left without data in every
    ''' language table, and notes for the removed data.
    ''' </summary>
    Private Function UpdateDataForDT(ByVal filename As String)
        Dim sTmp As String
        ' The lists start with -1 and 0 so they are never empty when no rows are found.
        Dim sDatatoDelete As String = "-1"
        Dim sFootnotetoDelete As String = "0"
        Dim oDI5DB As DI5_DB.DataBase
        Dim dvLanguages As DataView
        Dim sPrefix As Object
        Dim ls_DeleteDataNid As New Generic.List(Of String)
        Dim sDeleteNids As String
        Dim iCount As Integer = 0
        Dim oRow, tRow, fRow As DataRowView
        Dim sNid As String
        Dim sFootnoteNid As String
        Dim ocdn As ChangedDataNids
        Try
            oDI5DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, filename, "YOUR_DB_PASSWORD", "", "")
            sPrefix = oDI5DB.ExecuteScalar(goDA_Queries.Import_Prefix()) & "_"
            dvLanguages = oDI5DB.ExtractDataView(goDA_Queries.GetDefaultLanguages(sPrefix, False))

            'Delete DataValues For given filename that has unmatched Unit/Subg/Ind between odc file and dt file
            sTmp = goDA_Queries.DT_GetDataNidForUnmatchedIUS(sPrefix)
            For Each oRow In oDI5DB.ExtractDataView(sTmp)
                sDatatoDelete = sDatatoDelete & "," & oRow.Item("Data_Nid").ToString
            Next

            'Delete DataValues For given filename that has unmatched Area between odc file and dt file
            sTmp = goDA_Queries.DT_GetDataNidForUnmatchedArea(sPrefix, goDA_Queries.Language)
            Dim ulst1 As New List(Of String)
            Dim utmpNID As String = "-1"
            Dim ucnt As Integer = 0

            For Each tRow In oDI5DB.ExtractDataView(sTmp)
                sDatatoDelete = sDatatoDelete & "," & tRow.Item("Data_Nid").ToString
            Next

            ' The collected NIds are split into batches of at most 51 entries, each starting with
            ' -1, so no single delete statement gets too long; for example, 120 entries give
            ' batches of 51, 51 and 18.
            Dim sArray1() As String = sDatatoDelete.Split(",")
            For Each st As String In sArray1
                ' Each batch is pushed when its counter passes 50, and the next one is started
                ' with the current entry.
                If ucnt > 50 Then
                    ucnt = 1
                    ulst1.Add(utmpNID)
                    utmpNID = "-1," & st
                Else
                    utmpNID = utmpNID & "," & st
                    ucnt += 1
                End If
            Next
            ulst1.Add(utmpNID)

            For Each s1 As String In ulst1
                sTmp = goDA_Queries.DT_DeleteFromData(sPrefix, s1)
                oDI5DB.ExecuteNonQuery(sTmp)
            Next

            sTmp = goDA_Queries.DT_GetUnmatchedFootnoteNidFormData(sPrefix, goDA_Queries.Language)
            For Each fRow In oDI5DB.ExtractDataView(sTmp)
                sFootnotetoDelete = sFootnotetoDelete & "," & fRow.Item("Footnote_Nid").ToString
            Next

            ' The footnote list is applied to the footnote table of every language, named with the
            ' "_code" suffix.
            For Each oRow In dvLanguages
                sTmp = goDA_Queries.DT_DeleteFootnote(sPrefix, "_" & oRow.Item("Language_Code"), sFootnotetoDelete)
                oDI5DB.ExecuteNonQuery(sTmp)
            Next
            ' A database without the notes tables has no notes to clear.
            If IsNotesDataTblExists(sPrefix, oDI5DB) Then
                ' Notes cleanup receives the full, unbatched list of removed data NIds.
                ocdn = New ChangedDataNids(oDI5DB, sDatatoDelete, "")
                ocdn.CheckDataNidExistenceForNotes()
            End If

            dvLanguages.Dispose()
            dvLanguages = Nothing
            oDI5DB.Dispose()
            oDI5DB = Nothing


        Catch ex As Exception
            ShowErrorMessage(ex)

        End Try

    End Function
    ''' <summary>
    ''' Saves the working DT database file to a destination, asking for one when sDest is empty or
    ''' an .mdb; returns the saved path, or Nothing when the dialog is cancelled or an error occurs.
    ''' </summary>
    Public Function Save_DT_File(ByVal sSrc As String, ByVal sDest As String, ByVal sExtension As String) As String

        Try
            ' An .mdb destination is cleared so the user must pick a target, and may choose either
            ' .mdb or .tpl; any other destination allows only .tpl.
            If Path.GetExtension(sDest).ToLower = ".mdb" Then
                sDest = ""
                gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb |Microsoft Template(*.tpl)|*.tpl"
                gfrmMain.savetplFile.DefaultExt = ".mdb"
            Else
                gfrmMain.savetplFile.Filter = "Microsoft Template(*.tpl)|*.tpl"
                gfrmMain.savetplFile.DefaultExt = ".tpl"
            End If

            ' Default area levels and missing language rows are filled in the open DT database
            ' before anything is copied, so the saved file includes them.
            CreateDefaultAreaLevels()
            DT_FillMissing_Lng_Values()

            If File.Exists(sSrc) Then
                If sDest.Length = 0 Then
                    Dim DialogResult As DialogResult
                    Dim sFileName As String = ""

                    ' A new DT file offers an empty file name; an opened one suggests its current
                    ' name without extension.
                    If gsCurrentDT_Operation = "NEW" Then
                        If Not gsCurrentDT_DB_File Is Nothing Then
                            If gsCurrentDT_DB_File.Length > 0 Then
                                sFileName = ""
                            End If
                        End If
                    Else
                        If Not gsDTOpenFileLoc Is Nothing Then
                            If gsDTOpenFileLoc.Length > 0 Then
                                sFileName = Path.GetFileNameWithoutExtension(gsDTOpenFileLoc)
                            End If
                        End If
                    End If

                    gfrmMain.savetplFile.FileName = sFileName
                    gfrmMain.savetplFile.InitialDirectory = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
                    DialogResult = gfrmMain.savetplFile.ShowDialog()

                    If DialogResult = Windows.Forms.DialogResult.OK Then
                        ' Saving an opened file as a template switches the source to its .mdb
                        ' counterpart and strips its data through Convert_MDB_to_Tpl, so the copy
                        ' below uses the returned .tpl path.
                        If Path.GetExtension(gfrmMain.savetplFile.FileName).ToUpper = ".TPL" And gsCurrentDT_Operation = "OPEN" Then
                            sSrc = Path.ChangeExtension(sSrc, ".mdb")
                            sSrc = Convert_MDB_to_Tpl(sSrc)

                            If gbPiSP2 Then
                                If IsNotesDataTblExists(goDA_Queries.TablePrefix, goDT_DB) Then
                                    ClearNotesTbls(goDT_DB, goDA_Queries)
                                End If
                                TALMENEX.clsTALMENEX.CreateTables(goDT_DB, goDA_Queries, False)
                            End If

                            'Update the Data of the generated MDB on first apply tpl and save MDB after that 
                            ' since user may have changed indicator name in DA which are used in DT
                        ElseIf Path.GetExtension(gfrmMain.savetplFile.FileName).ToUpper = ".MDB" And gsCurrentDT_Operation = "OPEN" Then
                            ' Saving an opened file as .mdb first removes data that no longer
                            ' matches the template.
                            UpdateDataForDT(sSrc)
                        End If

                        sDest = gfrmMain.savetplFile.FileName

                        ' need to update the SPT_Database_Name tbl so that in Last file column current file will be listed
                        Try
                            ' The chosen file name is recorded in the open DT database before the
                            ' file is copied, so the copy carries it.
                            Dim sQry As String = goDA_Queries.SPT_Insert_newDBName(Path.GetFileName(sDest))
                            goDT_DB.ExecuteNonQuery(sQry)
                            System.Threading.Thread.Sleep(1000)
                        Catch ex As Exception
                            ShowErrorMessage(ex)
                        End Try
                    Else

                        ' Cancelling the dialog leaves without copying and returns Nothing.
                        Exit Function
                    End If

                End If

                gfrmMain.savetplFile.DefaultExt = ""
                gfrmMain.savetplFile.FileName = ""

                gfrmMain.Cursor = Cursors.WaitCursor
                SetProgressbar(0, 4)

                ' An existing destination is deleted because File.Copy without overwrite fails
                ' when the target exists.
                If File.Exists(sDest) Then
                    File.Delete(sDest)
                End If
                goStatusBar.progressBar.Value = 1

                ' The progress bar runs from 0 to 4 across the delete, copy and title update
                ' steps.
                File.Copy(sSrc, sDest)
                goStatusBar.progressBar.Value = 2
                gbDT_AppSaved = True

                Save_DT_File = sDest

                ' After saving, the destination becomes the open file, so later saves and the
                ' title use it.
                gsCurrentDT_Operation = "OPEN"
                gsDTOpenFileLoc = sDest
                SetMainFormText()
                goStatusBar.progressBar.Value = 3
                goStatusBar.progressBar.Value = 4

                gfrmMain.Cursor = Cursors.Default
                goStatusBar.progressBar.Visible = False

            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' For every database language other than the application language, runs the insert query of
    ''' each listed item type with the "_code" table suffix, nine queries per language.
    ''' </summary>
    Public Sub DT_FillMissing_Lng_Values()
        Dim dt As DataTable
        Dim row As Integer = 0
        Dim sLngCode As String
        Try
            dt = goDT_DB.ExecuteDataset(goDA_Queries.GetDefaultLanguages("", True)).Tables(0)

            If dt.Rows.Count > 0 Then
                For row = 0 To dt.Rows.Count - 1
                    sLngCode = dt.Rows(row)("Language_Code")
                    ' Language codes are lower-cased before comparison, so gsAppLngCode is
                    ' expected in lower case.
                    If sLngCode.ToLower <> gsAppLngCode Then
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("IND", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("UNIT", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("SG_VAL", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("SG", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("AREA", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("AREA_LEVEL", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("AREA_MAP_METADATA", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("AREA_FEATURE", "_" & sLngCode))
                        goDT_DB.ExecuteNonQuery(goDA_Queries.Ins_Ind_Unit_Subval_lng("IND_CLSS", "_" & sLngCode))
                    End If
                Next
            End If
            dt.Dispose()
            dt = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    'Sets the given attribute on a directory, its subdirectories and their files at all levels.
    Public Sub SetDirectoryAndFilesAttribute(ByVal mainSrcDir As DirectoryInfo, ByVal attribute As FileAttributes)
        Dim sSubFoldereName As String = String.Empty
        Dim sFilename As String = String.Empty
        Dim aSourceSubDirs() As DirectoryInfo
        ' Files directly inside mainSrcDir are not changed; only the folder itself, its subfolders
        ' and the files inside those subfolders are.
        aSourceSubDirs = mainSrcDir.GetDirectories

        Try
            mainSrcDir.Attributes = attribute
            Dim aSubFolderInfo As DirectoryInfo
            For Each aSrcSubDir As DirectoryInfo In aSourceSubDirs
                sSubFoldereName = aSrcSubDir.FullName
                aSubFolderInfo = New DirectoryInfo(sSubFoldereName)
                aSubFolderInfo.Attributes = attribute
                ' Each file path is rebuilt from the subfolder path and the file name before its
                ' attribute is set.
                For Each oFile As System.IO.FileInfo In aSrcSubDir.GetFiles
                    sFilename = sSubFoldereName & "/" & oFile.Name
                    File.SetAttributes(sFilename, attribute)
                Next
                Dim oDirInfo As DirectoryInfo
                oDirInfo = New DirectoryInfo(aSrcSubDir.FullName)
                ' Recursion happens only for subfolders that contain further folders; that call
                ' sets the subfolder's attribute again and then handles its children.
                If oDirInfo.GetDirectories.Length > 0 Then
                    SetDirectoryAndFilesAttribute(oDirInfo, attribute)
                End If
            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the CD creator for a folder when a writer is available; otherwise the form is disposed
    ''' without being shown.
    ''' </summary>
    Public Sub DC_BurnCD(ByVal sFldrPath As String)

        Try
            Dim oForm As New frmDC_DataCDCreator

            With oForm
                .diprop_SourceFldrPath = sFldrPath
                If .isCDWriterAvail = True Then
                    ' The label is the upper-cased parent path of the folder, for example
                    ' "C:\Data\Out" gives "C:\DATA".
                    .diprop_CDLabel = Path.GetDirectoryName(sFldrPath).ToUpper()        'Label - to be used when burning CD
                    .ShowDialog()
                Else
                    .Dispose()
                    oForm = Nothing
                End If
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

#End If
    ''' <summary>
    ''' Identifies each most-recently-used list kept in pref.xml.
    ''' </summary>
    Public Enum MRU_KEY

        MRU_DATABASES
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_PRESENTATIONS

    End Enum

    ''' <summary>
    ''' Maps each list to its pref.xml section name; a value with no case gives an empty section
    ''' name.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As AppGeneral2.MRU_KEY) As String
        Dim sReturn As String = ""

        Select Case eMruKey
            Case AppGeneral2.MRU_KEY.MRU_DATABASES
                sReturn = "mru_databases"
            Case AppGeneral2.MRU_KEY.MRU_DI4_DATABASES
                sReturn = "mru_di4_databases"
            Case AppGeneral2.MRU_KEY.MRU_LANGUAGE
                sReturn = "mru_language"
            Case AppGeneral2.MRU_KEY.MRU_REPORTS
                sReturn = "mru_reports"
            Case AppGeneral2.MRU_KEY.MRU_SPREADSHEETS
                sReturn = "mru_spreadsheets"
            Case AppGeneral2.MRU_KEY.MRU_TEMPLATES
                sReturn = "mru_templates"
            Case AppGeneral2.MRU_KEY.MRU_PRESENTATIONS
                sReturn = "mru_presentations"
        End Select

        Return sReturn
    End Function
    ''' <summary>
    ''' Fills the combo box with up to four stored paths that still exist as folders and shows the
    ''' first; entries whose folder is gone are blanked in pref.xml.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As AppGeneral2.MRU_KEY, ByRef oCtrl As ComboBox)
        Dim oIni As DI5_INIFile.DI5_IniFileReader
        Dim i As Integer
        Dim sMRU As String = findMRUString(eMruKey)

        oIni = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")

        oCtrl.Items.Clear()
        With oIni
            Try
                For i = 1 To 4
                    ' Only folder paths survive, because existence is tested with
                    ' Directory.Exists; a stored file path is treated as missing and erased.
                    If .GetIniValue(sMRU, "mru" & i).Length > 0 Then
                        If Directory.Exists(.GetIniValue(sMRU, "mru" & i)) Then
                            oCtrl.Items.Add(.GetIniValue(sMRU, "mru" & i))
                        Else
                            ' The pref.xml file is saved once per blanked entry.
                            .SetIniValue(sMRU, "mru" & i, "")
                            .OutputFilename = gsAppPath & "/pref.xml"
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception ' for older assist files where mru do not exists add code to write mru
            End Try

        End With
        oIni = Nothing

        ' The first remaining entry becomes the displayed text; with none, the box is left empty.
        If oCtrl.Items.Count > 0 Then oCtrl.Text = oCtrl.Items(0)


    End Sub

    ''' <summary>
    ''' Puts sPath at the top of the four-entry list, matched case-insensitively, then saves
    ''' pref.xml and, when bSetvalue is True, reloads the combo box through GetMRU.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As AppGeneral2.MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True)
        Dim oIni As DI5_INIFile.DI5_IniFileReader
        Dim i As Integer
        Dim sTmp As String
        Dim bFound As Boolean
        Dim sMRU As String = findMRUString(eMruKey)

        bFound = False
        oIni = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")

        With oIni
            Try
                For i = 1 To 4
                    If .GetIniValue(sMRU, "mru" & i).Length > 0 AndAlso .GetIniValue(sMRU, "mru" & i).ToUpper = sPath.ToUpper Then
                        bFound = True
                        Exit For
                    End If
                Next
            Catch ex As Exception 'for older assist files where mru do not exists add code to write mru
            End Try
        End With
        Try
            With oIni
                'get MRU count
                If Not bFound Then
                    ' A new path pushes the list down and drops the fourth entry; for example A,
                    ' B, C, D plus E becomes E, A, B, C.
                    For i = 4 To 2 Step -1
                        .SetIniValue(sMRU, "mru" & i, .GetIniValue(sMRU, "mru" & (i - 1)))
                    Next
                    .SetIniValue(sMRU, "mru1", sPath)
                Else
                    ' A path already in the list is swapped with the first entry rather than
                    ' shifted; for example A, B, C, D with C becomes C, B, A, D.
                    For i = 1 To 4
                        If .GetIniValue(sMRU, "mru" & i).Length > 0 AndAlso .GetIniValue(sMRU, "mru" & i).ToUpper = sPath.ToUpper Then
                            sTmp = .GetIniValue(sMRU, "mru1")
                            .SetIniValue(sMRU, "mru1", sPath)
                            .SetIniValue(sMRU, "mru" & i, sTmp)
                            Exit For
                        End If
                    Next

                End If
                .OutputFilename = gsAppPath & "/pref.xml"
                .Save()
                If bSetvalue = True Then
                    Call GetMRU(eMruKey, oCtrl)
                End If

            End With
        Catch ex As Exception
        End Try
        oIni = Nothing

    End Sub
#If Not DX_IMPORT_COMMENTS Then

    ''' <summary>
    ''' Gives the adapter UPDATE and DELETE commands for the name column of the language-specific
    ''' indicator, unit or subgroup table; any other table kind leaves the adapter unchanged.
    ''' </summary>
    Public Sub SetUpdateAndDeleteCommand(ByRef oDA As OleDb.OleDbDataAdapter, ByRef oDS As DataSet, ByRef oConnection As OleDb.OleDbConnection, ByVal sDT_Name As String, ByVal sTablePrefix As String, ByVal sLngCode As String)

        ' Update command for data adapter
        Dim updateCmd As OleDb.OleDbCommand
        Dim deleteCmd As OleDb.OleDbCommand
        Dim UpdateParam As OleDb.OleDbParameter
        Dim KeyParam As OleDb.OleDbParameter
        Dim sCol_Update_Name As String = ""
        Dim sCol_Key_Name As String = ""
        Dim sTbl_Name As String = ""
        Dim sSqlUpdate As String = ""
        Dim sSqlDelete As String = ""

        Select Case sDT_Name.ToUpper
            Case "IND"
                sCol_Update_Name = "Indicator_Name"
                sCol_Key_Name = "Indicator_NID"
                sTbl_Name = sTablePrefix & "Indicator" & sLngCode
            Case "UNIT"
                sCol_Update_Name = "Unit_Name"
                sCol_Key_Name = "Unit_NID"
                sTbl_Name = sTablePrefix & "Unit" & sLngCode
            Case "SUBVAL"
                sCol_Update_Name = "Subgroup_Name"
                sCol_Key_Name = "Subgroup_NId"
                sTbl_Name = sTablePrefix & "Subgroup" & sLngCode
        End Select
        If sTbl_Name = "" Then Exit Sub


        Try
            sSqlUpdate = "UPDATE " & sTbl_Name & " SET " & sCol_Update_Name & " = @UpdateCol " & " WHERE " & sCol_Key_Name & " = @KeyCol"
            updateCmd = New OleDb.OleDbCommand(sSqlUpdate, oConnection)
            UpdateParam = New OleDb.OleDbParameter("@UpdateCol", OleDb.OleDbType.Char)
            UpdateParam.SourceColumn = sCol_Update_Name
            ' OleDb binds parameters by position, so the value parameter must be added before the
            ' key to match their order in the SQL text.
            UpdateParam.SourceVersion = DataRowVersion.Current
            updateCmd.Parameters.Add(UpdateParam)
            KeyParam = New OleDb.OleDbParameter("@KeyCol", OleDb.OleDbType.Integer)
            KeyParam.SourceColumn = sCol_Key_Name
            ' The key is taken from the row's original version, so the statement targets the row
            ' as it was loaded even if the key column was edited.
            KeyParam.SourceVersion = DataRowVersion.Original
            updateCmd.Parameters.Add(KeyParam)

            oDA.UpdateCommand = updateCmd
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Try
            sSqlDelete = "Delete from " & sTbl_Name & " where " & sCol_Key_Name & " =@KeyCol"
            deleteCmd = New OleDb.OleDbCommand(sSqlDelete, oConnection)
            KeyParam = New OleDb.OleDbParameter("@KeyCol", OleDb.OleDbType.Integer)
            KeyParam.SourceColumn = sCol_Key_Name
            KeyParam.SourceVersion = DataRowVersion.Original
            deleteCmd.Parameters.Add(KeyParam)

            oDA.DeleteCommand = deleteCmd
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the shp, shx and dbf parts of a map layer stored in the database to sPath/sFileName
    ''' with those extensions, returning False when the layer is not found.
    ''' </summary>
    Public Function ExtractMapFile(ByVal db As DI5_DB.DataBase, ByVal sTblPrefix As String, ByVal iLayerNId As Integer, ByVal sPath As String, ByVal sFileName As String) As Boolean

        'get file contents of shp shx dbf and write to given path using given filename without extention
        ' filename should not contain .shp as it is added by the function itself

        Dim oShpWriter As System.IO.BinaryWriter
        Dim oShxWriter As System.IO.BinaryWriter
        Dim oDbfWriter As System.IO.BinaryWriter
        Dim aData() As Byte
        Dim oShpFileStream As System.IO.FileStream
        Dim oShxFileStream As System.IO.FileStream
        Dim oDbfFileStream As System.IO.FileStream
        Dim alShpShxDbfInfo() As String
        Dim alShpBytes() As Byte
        Dim alShxBytes() As Byte


        ' Sequential access streams the large binary columns, but each row's columns must then be
        ' read in increasing order, which the steps below follow.
        Dim dtrMap As Object = db.ExecuteReader("SELECT Update_Timestamp, Layer_Size, Layer_Shp, Layer_Shx, Layer_Dbf FROM " & _
                                        sTblPrefix & "Area_Map_Layer WHERE Layer_NId=" & iLayerNId, _
                                        System.Data.CommandBehavior.SequentialAccess)


        ExtractMapFile = True
        If dtrMap.HasRows Then

            Do While dtrMap.Read

                '' ==== 'shp' Process

                alShpShxDbfInfo = dtrMap.GetString(1).Split(","C)
                ' Layer_Size holds the three byte lengths as comma-separated text; for example
                ' "1024,108,512" sizes the shp, shx and dbf buffers.
                alShpBytes = New Byte(CInt(alShpShxDbfInfo(0)) - 1) {}
                oShpFileStream = New System.IO.FileStream(sPath & "/" & sFileName & ".Shp", System.IO.FileMode.Create)
                oShpWriter = New System.IO.BinaryWriter(oShpFileStream)
                dtrMap.GetBytes(2, 0, alShpBytes, 0, CInt(alShpShxDbfInfo(0)))
                oShpWriter.Write(alShpBytes)
                oShpWriter.Flush()

                ' Each file is created with FileMode.Create, so an existing file of the same name
                ' is replaced, and with several matching rows the last row's data remains.
                oShpWriter.Close()
                oShpFileStream.Close()


                '' ==== 'shx' Process

                alShxBytes = New Byte(CInt(alShpShxDbfInfo(1)) - 1) {}
                oShxFileStream = New System.IO.FileStream(sPath & "/" & sFileName & ".Shx", System.IO.FileMode.Create)
                oShxWriter = New System.IO.BinaryWriter(oShxFileStream)
                dtrMap.GetBytes(3, 0, alShxBytes, 0, CInt(alShpShxDbfInfo(1)))
                oShxWriter.Write(alShxBytes)
                oShxWriter.Flush()

                oShxWriter.Close()
                oShxFileStream.Close()

                '' ==== 'dbf' Process

                ReDim aData(CInt(alShpShxDbfInfo(2)) - 1)
                oDbfFileStream = New System.IO.FileStream(sPath & "/" & sFileName & ".Dbf", System.IO.FileMode.Create)
                oDbfWriter = New System.IO.BinaryWriter(oDbfFileStream)
                dtrMap.GetBytes(4, 0, aData, 0, CInt(alShpShxDbfInfo(2)))
                oDbfWriter.Write(aData)
                oDbfWriter.Flush()

                oDbfWriter.Close()
                oDbfFileStream.Close()
            Loop

        Else
            ExtractMapFile = False
        End If
        dtrMap.Close()
        dtrMap = Nothing

    End Function
    ''' <summary>
    ''' On the online database only, truncates the SQL Server transaction log of the Data Entry
    ''' database with BACKUP LOG ... WITH TRUNCATE_ONLY.
    ''' </summary>
    Public Sub TruncateTransactionLog()
        'truncates transaction log after cyrstal report's changes
        If geDBLocation = DBLocation.online Then
            ' The database name comes from the open connection and is bracketed to allow spaces in
            ' it.
            Dim sQ As String = " backup log [" & goDE_DB.GetConnection.Database & "] with Truncate_Only"

            Try
                goDE_DB.ExecuteNonQuery(sQ)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub
#End If

#Region "Functions for Deleting DI5 tbls rows w.r.t. DT"

    ''' <summary>
    ''' Tests whether the prefixed Notes_Data table exists by running a count that touches no rows;
    ''' a missing table makes the query throw, giving False.
    ''' </summary>
    Public Function IsNotesDataTblExists(ByVal sTRGTblPrefix As String, ByRef oConnection As DI5_DB.DataBase) As Boolean
        Dim sTblName As String
        Dim sDI5Query As String
        Dim oTmp As Object
        Dim bTblExists As Boolean

        sTblName = sTRGTblPrefix & "Notes_Data"
        bTblExists = False
        ' The 1=2 filter keeps the count at zero, so only whether the table can be queried
        ' matters.
        sDI5Query = "Select count(*) from " & sTblName & " where 1=2"
        Try
            oTmp = oConnection.ExecuteScalar(sDI5Query)

            If Not IsNothing(oTmp) Then
                bTblExists = True
            End If
        Catch ex As Exception
            bTblExists = False
        End Try

        Return bTblExists
    End Function

    ''' <summary>
    ''' Empties the notes tables of the database: the shared profile and data tables first, then the
    ''' notes and classification tables of each language.
    ''' </summary>
    Public Sub ClearNotesTbls(ByRef oDT_DB As DI5_DB.DataBase, _
                              ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim sTblName As String = ""
        Dim sPrefixDot As String = ""
        Try

            sPrefixDot = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix()) & "_"

            ' If deleting Notes_Profile fails, Notes_Data is not attempted, because both share one
            ' Try.
            Try
                sTblName = sPrefixDot & "Notes_Profile"
                oDT_DB.ExecuteNonQuery("Delete * from " & sTblName)

                sTblName = sPrefixDot & "Notes_Data"
                oDT_DB.ExecuteNonQuery("Delete * from " & sTblName)

            Catch ex As Exception
            End Try

            Dim oDV_DTLang As DataView = oDT_DB.ExtractDataView(oDA_Queries.GetDefaultLanguages(sPrefixDot, False))

            ' Each language has its own Try, so a missing table for one language does not stop the
            ' others.
            For Each oDRV_LNG As DataRowView In oDV_DTLang
                Try
                    sTblName = sPrefixDot & "Notes_" & oDRV_LNG.Item("Language_Code").ToString

                    oDT_DB.ExecuteNonQuery("Delete * from " & sTblName)

                    sTblName = sPrefixDot & "Notes_Classification_" & oDRV_LNG.Item("Language_Code").ToString

                    oDT_DB.ExecuteNonQuery("Delete * from " & sTblName)

                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Module
