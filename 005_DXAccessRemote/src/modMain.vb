' Groups a table name, the exception caught for it and an Occurance string into one record.
Imports DX_Access_Remote.frmMain
Imports DI5_DB
Imports DI5_INIFile
Imports DI5_SelectionList
Imports DI5_MessageBox
Imports DI5_ToolBar
Imports DI5_CaptionBar
Imports DI5_DBConnectOnline
Imports System.IO
Imports System.Xml

Public Module modMain

#Region " Declarations "
    '********************* D E C L A R A T I O N S *******************************************************************************

    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    ''' <summary>
    ''' Like pref.xml, this file is resolved under gsDAAppPath, not under the startup folder.
    ''' </summary>
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    ''' <summary>
    ''' Kept under gsAppPath/bin; its "onlinedb" section holds the saved online connections.
    ''' </summary>
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"

    Friend gsAppName As String = "DX Access Remote"
    Friend gsAppPath As String = Application.StartupPath
    ''' <summary>
    ''' Base folder for da.xml and pref.xml. Once LoadSystemFile blanks it, those files are looked
    ''' up as "/pref.xml" and "/da.xml".
    ''' </summary>
    Friend gsDAAppPath As String
    ''' <summary>
    ''' Set by LoadPrefrences, which falls back to black when pref.xml is absent.
    ''' </summary>
    Friend goGlobalColor As Color
    ''' <summary>
    ''' ShowMsg takes its font name and size from this form, so it must be set before any message is
    ''' shown.
    ''' </summary>
    Friend gofrmMain As Form

    ''' <summary>
    ''' GetStoredDBInfo copies Destination.Prefix from here instead of using the stored data_prefix.
    ''' </summary>
    Friend goApplication As New exApplication

    Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Int32) As Int32

#End Region 'Declarations


#Region " *** All Subs *** "
    '********************* All S U B S *******************************************************************************************

    Sub LoadSystemFile()
        ' A missing da.xml clears gsDAAppPath, which changes every later path built from it,
        ' including pref.xml and the default MRU file.
        If File.Exists(gsDAAppPath & "/" & DA_APP_SYS_FILE) = False Then
            gsDAAppPath = ""
            Exit Sub
        End If
        ' The file is only opened; no value is read from it here.
        Dim pReader As New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_SYS_FILE)
        pReader = Nothing
    End Sub

    Sub LoadPrefrences()
        If File.Exists(gsDAAppPath & "/" & DA_APP_PREF_FILE) = False Then
            goGlobalColor = Color.Black
            Exit Sub
        End If

        Dim pReader As New DI5_IniFileReader(gsDAAppPath & "/" & DA_APP_PREF_FILE)
        ' global_color is parsed as an HTML colour such as "#FF0000". An empty value gives
        ' Color.Empty, and a malformed one throws out of this sub.
        goGlobalColor = ColorTranslator.FromHtml(pReader.GetIniValue("general", "global_color"))
        pReader = Nothing
    End Sub

    ''' <summary>
    ''' Maps an MRU key to its section name in the preference file. A key not listed returns "", so
    ''' reads and writes go to a section with an empty name.
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim ssMRU As String = ""

        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                ssMRU = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                ssMRU = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                ssMRU = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                ssMRU = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                ssMRU = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                ssMRU = "mru_templates"
            Case MRU_KEY.MRU_SPS
                ssMRU = "mru_spss_sps"
            Case MRU_KEY.MRU_SPO
                ssMRU = "mru_spss_spo"
            Case MRU_KEY.MRU_CRIS
                ssMRU = "mru_cris"
            Case MRU_KEY.DX_SOURCE
                ssMRU = "mru_dx_source"
            Case MRU_KEY.Destination_Connection
                ssMRU = "mru_destination_connection"
        End Select
        Return ssMRU
    End Function
    ''' <summary>
    ''' Fills the combo from slots mru1 to mru4 of the section. Only entries naming an existing
    ''' directory are listed. Any other non-empty entry is blanked and the file is saved at once, so
    ''' listing also prunes the stored list.
    ''' </summary>
    Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim iLoop As Integer
        Dim ssMRU As String = findMRUString(eMruKey)
        Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""
        If bUseExchangePrefFile = False Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        ' Returning here happens before Clear, so a missing file leaves whatever items the combo
        ' already had.
        If File.Exists(sPrefFile) = False Then
            Exit Sub
        End If

        oIniReader = New DI5_IniFileReader(sPrefFile)

        oCtrl.Items.Clear()
        With oIniReader
            Try
                ' Slots are numbered 1 to 4, giving keys "mru1" to "mru4"; reading from 1 keeps
                ' the most recent entry first.
                For iLoop = 1 To 4
                    If .GetIniValue(ssMRU, "mru" & iLoop).Length > 0 Then
                        If IO.Directory.Exists(.GetIniValue(ssMRU, "mru" & iLoop)) = True Then
                            oCtrl.Items.Add(.GetIniValue(ssMRU, "mru" & iLoop))
                        Else
                            ' Each pruned slot triggers its own Save, so up to four writes can
                            ' happen in one call.
                            .SetIniValue(ssMRU, "mru" & iLoop, "")
                            .OutputFilename = sPrefFile
                            .Save()
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End With

        oIniReader = Nothing
        ' The first surviving entry becomes the displayed text; if mru1 was pruned, the next valid
        ' slot shows instead.
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items.Item(0).ToString
        End If
    End Sub

    ''' <summary>
    ''' Records sPath as the most recent entry in two passes. The first pass looks for it
    ''' case-insensitively, and the second rewrites the slots. A new path pushes the others down and
    ''' drops mru4: A,B,C,D plus E becomes E,A,B,C. An existing path swaps places with mru1: A,B,C,D
    ''' with C becomes C,B,A,D.
    ''' </summary>
    Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim iLoop As Integer
        Dim ssMRU As String = findMRUString(eMruKey)
        Dim ssNew As String = ""
        Dim bFound As Boolean = False
        Dim oIniReader As DI5_INIFile.DI5_IniFileReader
        Dim sPrefFile As String = ""
        If bUseExchangePrefFile = False Then
            sPrefFile = gsDAAppPath & "/" & DA_APP_PREF_FILE
        Else
            sPrefFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If

        ' Without the preference file nothing is recorded and the combo is left untouched.
        If File.Exists(sPrefFile) = False Then
            Exit Sub
        End If

        oIniReader = New DI5_IniFileReader(sPrefFile)

        With oIniReader
            Try
                For iLoop = 1 To 4
                    If .GetIniValue(ssMRU, "mru" & iLoop).Length > 0 Then
                        ' ToUpper on both sides makes the match case-insensitive, so "C:\Data" and
                        ' "c:\data" count as the same entry.
                        If (.GetIniValue(ssMRU, "mru" & iLoop)).ToUpper = (sPath).ToUpper Then
                            bFound = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End With

        With oIniReader
            Try
                If bFound = False Then
                    ' The loop copies from the bottom up so that each slot is read before it is
                    ' overwritten; copying from mru1 downward would spread mru1 into every slot.
                    For iLoop = 4 To 2 Step -1
                        .SetIniValue(ssMRU, "mru" & iLoop, .GetIniValue(ssMRU, "mru" & CInt(iLoop - 1)))
                    Next
                    .SetIniValue(ssMRU, "mru1", sPath)
                Else
                    For iLoop = 1 To 4
                        If .GetIniValue(ssMRU, "mru" & iLoop).Length > 0 Then
                            If (.GetIniValue(ssMRU, "mru" & iLoop)).ToUpper = (sPath).ToUpper Then
                                ' The old mru1 value moves into the slot where sPath was found;
                                ' the slots between them keep their positions.
                                ssNew = .GetIniValue(ssMRU, "mru1")
                                .SetIniValue(ssMRU, "mru1", sPath)
                                .SetIniValue(ssMRU, "mru" & iLoop, ssNew)
                                Exit For
                            End If
                        End If
                    Next
                End If

                .OutputFilename = sPrefFile
                .Save()

                ' With bSetvalue False the file is saved but the combo is not refreshed. When it
                ' is refreshed, GetMRU may also prune directories that no longer exist.
                If bSetvalue = True Then
                    GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
                End If
            Catch ex As Exception

            End Try
        End With

        oIniReader = Nothing
    End Sub


    ''' <summary>
    ''' Loads saved connection number sIndex from the "onlinedb" section and applies it only if a
    ''' test connection succeeds; otherwise a warning is shown.
    ''' </summary>
    Friend Sub GetStoredDBInfo(ByVal sIndex As String, ByVal oSourceValue As dbConnect, ByVal bSource As Boolean)
        ' sIndex is the slot number N in keys "dbN.*", matching the ID column that GetDBConNames
        ' returns.
        Dim pDIPref As New DI5_IniFileReader(gsAppPath & "/bin/" & DX_APP_PREF_File)
        With oSourceValue
            .ServerName = pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".data_source")
            .DatabaseName = pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".name")
            .Prefix = goApplication.Destination.Prefix
            .ConnectionName = pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".connection_name")
            ' CInt throws if data_type is empty or not numeric, for example when the slot does not
            ' exist.
            .ServerType = CInt(pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".data_type"))
            ' For MySQL the port is appended to the server name, so "dbhost" with port 3306
            ' becomes "dbhost:3306". Every other stored type is forced to Microsoft SQL Server.
            If .ServerType = ServerType.MY_SQL Then
                .Port = CInt(pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".port"))
                .ServerName = .ServerName & ":" & .Port
            Else : .ServerType = ServerType.Microsoft_SQL_Server
            End If
            .UserName = pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".uid")
            .password = pDIPref.GetIniValue("onlinedb", "db" & sIndex & ".pwd")
            ' The connection is applied through SetConnection only after a test with the string
            ' from GetConnectionString succeeds; on failure the object keeps the fields loaded
            ' above, but SetConnection is not called.
            If .TestConnection(GetConnectionString(.ServerType, .DatabaseName, .ServerName, .UserName, .password), bSource) = False Then
                ShowMsg(MessageStrings.Connection_Failed, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK)
            Else
                .SetConnection(.ConnectionName, .DatabaseName, .ServerName, .UserName, .password, 0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a two-column lookup table of saved connection names. Row 0 is a blank placeholder,
    ''' and rows 1 to N use the slot numbers as IDs.
    ''' </summary>
    Friend Function GetDBConNames() As DataTable
        Dim dtDBCon As New DataTable
        With dtDBCon.Columns
            .Add("ID")
            .Add("DisplayText")
        End With
        With dtDBCon.Rows
            .Add(0, "")
        End With
        Dim pDIPref As New DI5_IniFileReader(gsAppPath & "/bin/" & DX_APP_PREF_File)
        Try
            Dim iCount As Integer
            ' StoreDBInfo writes seven keys per connection, so 14 keys give 2 connections. CInt
            ' rounds the quotient, so 11 keys (1.57) count as 2.
            For iCount = 1 To CInt(pDIPref.AllKeysInSection("onlinedb").Count / 7)
                dtDBCon.Rows.Add(iCount, pDIPref.GetIniValue("onlinedb", "db" & iCount & ".connection_name"))
            Next
            ' A copy is returned because the Finally block disposes the original. If reading
            ' fails, the exception is swallowed and the function returns Nothing.
            Return dtDBCon.Copy
        Catch ex As Exception
        Finally
            dtDBCon.Dispose()
            pDIPref = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Appends the connection as slot N+1, where N is the key count divided by seven. If the count
    ''' fails, iCount stays 0 and the entry goes to slot 1.
    ''' </summary>
    Friend Sub StoreDBInfo(ByVal oSourceValue As dbConnect)
        Dim iCount As Integer
        Dim pDIPref As New DI5_IniFileReader(gsAppPath & "/bin/" & DX_APP_PREF_File)
        Try
            iCount = CInt(pDIPref.AllKeysInSection("onlinedb").Count / 7)
        Catch ex As Exception
        End Try
        iCount += 1
        With oSourceValue
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".name", .DatabaseName)
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".data_source", .ServerName)
            ' These seven keys are exactly what the divide-by-seven slot count relies on; adding
            ' or removing one shifts every count.
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".data_prefix", .Prefix)
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".connection_name", .ConnectionName)
            ' The type is always stored as Microsoft SQL Server and no port key is written,
            ' whatever connection is passed in.
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".data_type", CInt(ServerType.Microsoft_SQL_Server).ToString)
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".uid", .UserName)
            pDIPref.SetIniValue("onlinedb", "db" & iCount.ToString & ".pwd", .password)
        End With
        pDIPref.OutputFilename = gsAppPath & "/bin/" & DX_APP_PREF_File
        pDIPref.Save()
    End Sub

    ''' <summary>
    ''' Compares names case-insensitively across all slots. It returns False when there is no match,
    ''' no section or an error, because the function ends without a return value.
    ''' </summary>
    Friend Function ConnectionNameExist(ByVal sName As String) As Boolean
        Dim iCount As Integer
        Dim pDIPref As New DI5_IniFileReader(gsAppPath & "/bin/" & DX_APP_PREF_File)
        Try
            For iCount = 1 To CInt(pDIPref.AllKeysInSection("onlinedb").Count / 7)
                If sName.ToUpper = pDIPref.GetIniValue("onlinedb", "db" & iCount & ".connection_name").ToUpper Then
                    Return True
                End If
            Next
        Catch ex As Exception
        Finally
            pDIPref = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns "" for any server type not handled below.
    ''' </summary>
    Friend Function GetConnectionString(ByVal eServerType As ServerType, ByVal sDBName As String, Optional ByVal sServerName As String = "", Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "") As String
        Dim sConnectionString As String = ""
        Select Case eServerType
            Case ServerType.ACCESS
                ' For Access, sDBName is the database file path, and the password is set as the
                ' Jet database password.
                sConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0;Data source =" & sDBName & _
                                    ";Jet OLEDB:Database Password=" & sPassword & ";Persist Security Info=False;"
            Case ServerType.Microsoft_SQL_Server
                sConnectionString = "Data Source=" & sServerName & ";Initial Catalog=" & sDBName & _
                                    ";User Id=" & sUserName & ";Password=" & sPassword & ";"
            Case ServerType.MY_SQL
                ' MySQL is delegated to DataBase.GetConnectionString, whose arguments come in a
                ' different order: name, password, server, user.
                sConnectionString = DataBase.GetConnectionString(DBServerType.MySql, sDBName, sPassword, sServerName, sUserName)
        End Select
        Return sConnectionString
    End Function

    ''' <summary>
    ''' Chooses a SELECT for a prefixed table by its base name. A three-character suffix that starts
    ''' with "_" is stripped only for matching, so prefix "UT" and table "AREA_en" give "SELECT *
    ''' FROM UT_AREA_en ORDER BY [AREA_NID]". Names shorter than three characters throw on the
    ''' index. An empty string marks tables that get no query, and unlisted tables get an unordered
    ''' SELECT.
    ''' </summary>
    Friend Function GetValidationSQL(ByVal sPrefix As String, ByVal sTableName As String) As String
        Dim sNewTableName As String = sTableName
        If sNewTableName(sNewTableName.Length - 3) = "_" Then
            sNewTableName = sNewTableName.Substring(0, sNewTableName.Length - 3)
        End If
        Select Case sNewTableName.ToUpper
            Case "AGEPERIOD".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [AGEPERIOD_NID]"
            Case "AREA".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [AREA_NID]"
            Case "AREA_FEATURE_TYPE".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [FEATURE_TYPE_NId]"
            Case "AREA_LEVEL".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [Level_NId]"
            Case "AREA_MAP".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [AREA_MAP_NId]"
            Case "AREA_MAP_LAYER".ToUpper
                Return ""
            Case "AREA_MAP_METADATA".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [Metadata_NId]"
            Case "CF_FLOWCHART".ToUpper
                Return ""
            Case "DATA".ToUpper
                Return ""
            Case "DATABASE_LOG".ToUpper
                Return ""
            Case "ELEMENT_XSLT".ToUpper
                Return ""
            Case "FOOTNOTE".ToUpper
                ' Rows with negative IDs are left out of footnote, subgroup and subgroup value
                ' results.
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " WHERE [FOOTNOTE_NID]>-1 ORDER BY [FOOTNOTE_NID] "
            Case "INDICATOR_CLASSIFICATIONS".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [IC_NID]"
            Case "INDICATOR_CLASSIFICATIONS_IUS".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [IC_IUSNID]"
            Case "INDICATOR".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [Indicator_NId]"
            Case "INDICATOR_UNIT_SUBGROUP".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [IUSNID]"
            Case "LANGUAGE".ToUpper
                Return ""
            Case "SUBGROUP".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " WHERE [Subgroup_NId]>-1 ORDER BY [Subgroup_NId]"
            Case "SUBGROUP_VALS".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " WHERE [Subgroup_Val_NId]>-1 ORDER BY [Subgroup_Val_NId]"
            Case "TEMPLATE_LOG".ToUpper
                Return ""
            Case "UNIT".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [Unit_NId]"
            Case "XSLT".ToUpper
                Return ""
            Case "TIMEPERIOD".ToUpper
                Return "SELECT * FROM " & sPrefix & "_" & sTableName & " ORDER BY [Timeperiod_NID]"
            Case Else
                Return "SELECT * FROM " & sPrefix & "_" & sTableName
        End Select
    End Function

    ''' <summary>
    ''' Doubles each backslash, so "C:\data" becomes "C:\\data"; RemoveDoubleSlash below reverses
    ''' this.
    ''' </summary>
    Friend Function RemoveSlash(ByVal sValue As String) As String
        If sValue.Contains("\") = True Then
            sValue = Replace(sValue, "\", "\\")
        End If
        Return sValue
    End Function

    Friend Function RemoveDoubleSlash(ByVal sValue As String) As String
        If sValue.Contains("\\") = True Then
            sValue = Replace(sValue, "\\", "\")
        End If
        Return sValue
    End Function

    ''' <summary>
    ''' Doubles both the typographic right quote and the ASCII apostrophe, so "O'Neil" becomes
    ''' "O''Neil", the usual way to embed a quote in a SQL string literal.
    ''' </summary>
    Friend Function RemoveQuotes(ByVal sValue As String) As String
        If sValue.Contains("’") = True Then
            sValue = Replace(sValue, "’", "’’")
        End If
        If sValue.Contains("'") = True Then
            sValue = Replace(sValue, "'", "''")
        End If
        Return sValue
    End Function
    ''' <summary>
    ''' Shows a modal message and returns the button pressed. With bLngBased False, the enum
    ''' member's name itself is shown. APPLICATION_ERROR always shows the exception's source,
    ''' message and stack trace on separate lines with an email link, so ex must not be Nothing in
    ''' that case.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As MessageStrings, Optional ByVal eIconType As frmMessage.Msg_IconType = frmMessage.Msg_IconType.Warning, Optional ByVal eButtonType As frmMessage.Msg_ButtonType = frmMessage.Msg_ButtonType.OKCancel, Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim ofrmMsgBox As New DI5_MessageBox.frmMessage, bShowEmail As Boolean = False
        Dim sShowEmailLink As String = ""
        Dim dwResult As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim ssLngMsg As String = ""
        ofrmMsgBox.StartPosition = FormStartPosition.CenterScreen
        ofrmMsgBox.Text = gsAppName
        Dim ssMessageDisplayed As String

        If bLngBased = False Or eMessageString = MessageStrings.APPLICATION_ERROR Then
            If eMessageString = MessageStrings.APPLICATION_ERROR Then
                ssMessageDisplayed = ex.Source & Chr(13) & ex.Message & Chr(13) & ex.StackTrace
                bShowEmail = True
                sShowEmailLink = "EMAIL"
            Else
                ssMessageDisplayed = eMessageString.ToString
            End If
        Else
            ' The text is chosen by this Select, not by the member names; for example, Select_Rows
            ' shows the duplicate connection name message. Members not listed show an empty
            ' message.
            ssLngMsg = ""
            Select Case eMessageString
                Case MessageStrings.Enter_FileName
                    ssLngMsg = "Enter file name"
                Case MessageStrings.Confirm_to_exit
                    ssLngMsg = "Confirm to exit"
                Case MessageStrings.Entry_cannot_be_blank
                    ssLngMsg = "Entry cannot be blank"
                Case MessageStrings.Select_Database
                    ssLngMsg = "Select database"
                Case MessageStrings.Invalid_file_format
                    ssLngMsg = "Invaild file Format"
                Case MessageStrings.Path_Not_Found
                    ssLngMsg = "Path Not Found"
                Case MessageStrings.Invalid_Value
                    ssLngMsg = "Invalid Value"
                Case MessageStrings.Invalid_File_Selection
                    ssLngMsg = "Invalid File Selection"
                Case MessageStrings.Database_Transformed_Sucessfully
                    ssLngMsg = "Conversion Completed"
                Case MessageStrings.Connection_Failed
                    ssLngMsg = "Connection Failed"
                Case MessageStrings.Connection_Success
                    ssLngMsg = "Connection Successful"
                Case MessageStrings.Invalid_Selections
                    ssLngMsg = "Select Valid Database"
                Case MessageStrings.APPLICATION_ERROR
                    ssLngMsg = "Error writing data to the remote server"
                Case MessageStrings.No_records_found
                    ssLngMsg = "Upload batch size needs to be greater than 0"
                Case MessageStrings.Restart_Application
                    ssLngMsg = "Cannot exit application while upload is in progress."
                Case MessageStrings.Select_Indicator
                    ssLngMsg = "There were error/s while transfering data. Would you like to view the log?" & vbCrLf & "Click Yes to view log and No to ignore and continue"
                Case MessageStrings.Select_Language
                    ssLngMsg = "System now has all information for uploading data, Would you like to start upload? " & vbCrLf & "Click Yes to start uploading and No to cancel upload."
                Case MessageStrings.Invalid_User
                    ssLngMsg = "Select source database/dataset before continuing"
                Case MessageStrings.Overwrite_Destination_File
                    ssLngMsg = "Select destination database/dataset before continuing"
                Case MessageStrings.Select_Rows
                    ssLngMsg = "Connection name already exist. Please specify other connection name"
            End Select
            ssMessageDisplayed = ssLngMsg
        End If

        ' Button captions are passed in a fixed order. The box uses the main form's font name with
        ' its size truncated to an integer by CInt.
        dwResult = ofrmMsgBox.dimet_ShowMessageBox(ssMessageDisplayed, eIconType, eButtonType, gofrmMain.Font.Name, CInt(gofrmMain.Font.Size), System.Drawing.FontStyle.Regular, bLngBased, "Ok", "Cancel", "Apply", "Done", "Yes", "No", "Retry", sShowEmailLink, "YES_TO_ALL", bShowEmail)
        ' The form is disposed only after the modal call returns, so its result is already
        ' captured in dwResult.
        ofrmMsgBox.Dispose()
        ofrmMsgBox = Nothing

        Return dwResult
    End Function
#End Region 'All Subs

End Module
