''' <summary>
''' Brings a local MS-Access database's registry of indicators, units, subgroup values and areas up
''' to the version held in an online SQL Server database. UpdateRequired must run first: it opens
''' both connections and keeps the online version in miVersion. UpdateNow then reads that version's
''' change records from the online database, sends each one by table key and mode to one of four
''' per-table routines, raises progress events, and finally passes miVersion to the local registry
''' update. Subgroup values go through CreateSubgroupVals, which first creates or updates their
''' subgroups with CreateSubgroup. CloseOnlineConnection releases both connections and the query
''' builder, so it belongs last.
''' </summary>
Public Class DI5_RegistryUpdate
#Region "Module Variables"

    ''' <summary>
    ''' Target Access database path and password from the constructor; they are used only when
    ''' UpdateRequired opens moLocalDB.
    ''' </summary>
    Private msTDBName, msTDBPwd As String

    ''' <summary>
    ''' Local connection, Nothing until UpdateRequired runs, so UpdateNow, CloseOnlineConnection and
    ''' the per-table routines all depend on that call first.
    ''' </summary>
    Private moLocalDB As DI5_DB.DataBase
    ''' <summary>
    ''' Online connection, opened in UpdateRequired alongside moLocalDB and read by UpdateNow and
    ''' all the per-table routines.
    ''' </summary>
    Private moOnlineDB As DI5_DB.DataBase
    ''' <summary>
    ''' Builds the SQL text for both databases; UpdateNow changes its TablePrefix and Language, and
    ''' the language changes again for each record, so the last record's language is still set when
    ''' the local registry is updated.
    ''' </summary>
    Private moDA_Queries As New DI5_DAQuery.Queries
    ''' <summary>
    ''' Online registry version, -1 until UpdateRequired reads it; UpdateNow uses it both to select
    ''' the change records and to stamp the local registry afterwards.
    ''' </summary>
    Private miVersion As Integer = -1

    'HARD-CODED OL_DB Strings (that can never change throughout all DevInfo versions); the
    'online database's name and login are the host program's settings (appSettings of its .config)
    Private Const TBL_PREFIX As String = "UT"
    ''' <summary>
    ''' Language set before the change records are read; each record then replaces it with its own
    ''' Reg_LngCode_Updated.
    ''' </summary>
    Private Const TBL_DEF_LNG As String = "en"
    Private Const OL_DB_TYPE As Integer = 0 '0 = SQL Server, 1 = MS-Access
    Private Const OL_DB_SERVER As String = "203.0.113.10"
    ''' <summary>
    ''' Read once, when the class is first used; a key missing from appSettings gives Nothing here.
    ''' </summary>
    Private Shared ReadOnly OL_DB_NAME As String = System.Configuration.ConfigurationManager.AppSettings("OL_DB_NAME")
    Private Shared ReadOnly OL_DB_UN As String = System.Configuration.ConfigurationManager.AppSettings("OL_DB_UN")
    Private Shared ReadOnly OL_DB_PWD As String = System.Configuration.ConfigurationManager.AppSettings("OL_DB_PWD")
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised once by UpdateNow with the number of change records, before any are applied and even
    ''' when that number is 0.
    ''' </summary>
    Public Event RegUpdateStarted(ByVal iTotRecords As Integer)
    ''' <summary>
    ''' Running 1-based count, raised after each record whether or not its table key matched a known
    ''' case and whether or not its routine succeeded.
    ''' </summary>
    Public Event RegUpdatingNextRecord(ByVal iRecNum As Integer)
    ''' <summary>
    ''' Raised last in UpdateNow, after the local registry update has run.
    ''' </summary>
    Public Event RegUpdateFinished()
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Only stores the target path and its password; no connection is opened until UpdateRequired runs.
    ''' </summary>
    Sub New(ByVal sTrgtDb As String, ByVal sTrgtDbPwd As String)
        msTDBName = sTrgtDb
        msTDBPwd = sTrgtDbPwd
    End Sub
#End Region

#Region "Sub-Routines"

    ''****************************************************
    ''Purpose	:	To check if Online Registry is updated or not
    ''Inputs	:	
    ''Returns	:	Boolean (True if Update Required and False vice-versa)
    ''Date	:	Dec 1, 2006
    ''****************************************************
    Public Function UpdateRequired() As Boolean
        Dim iMyLocalDBVersion As Integer = -1
        ' The same Get_RegistryVersion(True) query runs against both databases, so the two scalars
        ' can be compared directly.
        moLocalDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msTDBName, msTDBPwd, "", "")

        iMyLocalDBVersion = CType(moLocalDB.ExecuteScalar(moDA_Queries.Get_RegistryVersion(True)), Integer)

        'Initialize Online database
        moOnlineDB = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlServer, OL_DB_NAME, OL_DB_PWD, OnlineServer(), OL_DB_UN)
        ' Stored in the field rather than a local because UpdateNow needs it later to pick and
        ' stamp the changes.
        miVersion = CType(moOnlineDB.ExecuteScalar(moDA_Queries.Get_RegistryVersion(True)), Integer)

        ' Strictly greater: local 12 and online 13 gives True, while equal versions, or a local
        ' version ahead of the online one, give False.
        If miVersion > iMyLocalDBVersion Then
            Return True
        Else : Return False
        End If

    End Function

    ''' <summary>
    ''' The online server: the host program's setting OL_DB_SERVER (appSettings of its .config),
    ''' else the constant OL_DB_SERVER.
    ''' </summary>
    Private Shared Function OnlineServer() As String
        ' Looked up on every call; both a missing key and an empty value fall back to the
        ' constant.
        Dim sServer As String = System.Configuration.ConfigurationManager.AppSettings("OL_DB_SERVER")
        If String.IsNullOrEmpty(sServer) Then sServer = OL_DB_SERVER
        Return sServer
    End Function

    ''****************************************************
    ''Purpose	:	To update the updates in registry within local database
    ''Inputs	:	
    ''Returns	:	

    ''Date	:	Dec 1, 2006
    ''****************************************************
    Public Sub UpdateNow()

        Dim sTableName, sMode, sListFields, sFldNIds, sRegTableName As String

        sTableName = "" : sMode = "" : sListFields = "" : sFldNIds = "" : sRegTableName = ""

        Dim oDataView As DataView
        Dim oDRV As DataRowView
        Dim iCount As Integer = 0

        'Since versioning is not supported in the PcDAQuery, so DB prefix is passed as an argument that is the text 'UT'
        'setting table prefix (UT)
        moDA_Queries.TablePrefix = TBL_PREFIX
        'Setting language to english as ur language is not important here in the registry updation process
        moDA_Queries.Language = TBL_DEF_LNG

        ' Fetches every change row for miVersion from the online database; each row gives the
        ' table name, the mode, the id list and a language code.
        oDataView = moOnlineDB.ExtractDataView(moDA_Queries.Get_RegistryVersionDetails(miVersion))

        ' Raised before the emptiness check, so listeners always get a start event, even for 0
        ' records.
        RaiseEvent RegUpdateStarted(oDataView.Count)

        If oDataView.Count > 0 Then

            iCount = 0
            ' Records are applied in view order. Each routine catches its own errors, shows a
            ' message box and returns False, and that result is not checked here, so the loop goes
            ' on to the next record.
            For Each oDRV In oDataView

                sRegTableName = oDRV("Reg_TableName")
                ' Keeps the text after the first underscore: "UT_IND" has its underscore at 3, so
                ' Mid from 4 gives "IND". A name with no underscore gives InStr 0, and Mid from 1
                ' keeps the whole name.
                sTableName = Mid(sRegTableName, InStr(1, sRegTableName, "_") + 1)
                sMode = oDRV("Reg_Mode")
                sFldNIds = oDRV("Reg_FldNId")

                ' Set per record so the builder's queries use the language the record was changed
                ' in.
                moDA_Queries.Language = oDRV("Reg_LngCode_Updated")

                ' Any key other than IND, UNIT, SG or AREA is skipped silently but still counted.
                Select Case sTableName

                    Case "IND"
                        UpdateIndicator(sMode, sFldNIds)

                    Case "UNIT"
                        UpdateUnit(sMode, sFldNIds)

                    Case "SG"
                        UpdateSG(sMode, sFldNIds)

                    Case "AREA"
                        UpdateArea(sMode, sFldNIds)

                End Select

                iCount += 1
                RaiseEvent RegUpdatingNextRecord(iCount)
            Next

        End If

        ' Runs after the loop no matter how many records there were or whether any routine
        ' returned False, so the local registry is given miVersion in every case.
        moLocalDB.ExecuteNonQuery(moDA_Queries.DB_Update_LocalRegistry(miVersion))

        oDRV = Nothing
        oDataView.Dispose()
        oDataView = Nothing

        ' Forced collection right after the view is disposed, before listeners get the finished
        ' event.
        GC.Collect()
        GC.WaitForPendingFinalizers()

        RaiseEvent RegUpdateFinished()
    End Sub

    ''****************************************************
    ''Purpose	:	To Close Onine connection
    ''Inputs	:	
    ''Returns	:	

    ''Date	:	Dec 1, 2006
    ''****************************************************
    Public Sub CloseOnlineConnection()
        ' Depends on UpdateRequired having run, since both connection fields are Nothing before
        ' that.
        moLocalDB.Dispose()
        moLocalDB = Nothing
        moOnlineDB.Dispose()
        moOnlineDB = Nothing
        ' After this the instance has no query builder or connections, so a further update needs a
        ' new instance.
        moDA_Queries = Nothing

        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Reads the changed indicators from the online database, selected by the id list sFldNIds
    ''' against Indicator_NId, and mirrors them locally: UPD updates, NEW inserts, DEL deletes by
    ''' GId. Returns True when done and False after showing the error; any other mode does nothing
    ''' and returns True.
    ''' </summary>
    Private Function UpdateIndicator(ByVal sMode As String, _
                                        ByVal sFldNIds As String) As Boolean

        Dim oOnlineDR As Odbc.OdbcDataReader
        Dim sListFields As String
        Dim sIndInfo As String

        Try
            'Hard coded final fields, since only these fields are to be updateed
            '(else the new translated languages would be overwritten by English names)
            sListFields = "Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global"

            'Initializing variables
            sIndInfo = ""

            Select Case sMode

                Case "UPD", "NEW" 'Update Mode
                    ' UPD and NEW run the same online query; the only difference is the query type
                    ' later passed to the local builder.
                    oOnlineDR = CType(moOnlineDB.ExecuteReader(moDA_Queries.Get_RegistryTableDetails("Indicator", _
                                                                                            sListFields, _
                                                                                            sFldNIds, _
                                                                                            "Indicator_NId"), _
                                                                CommandBehavior.Default) _
                                                                                , Odbc.OdbcDataReader)
                    If oOnlineDR.HasRows Then
                        While oOnlineDR.Read()

                            ' Reset on each row so that a null Indicator_Info does not carry over
                            ' the previous row's text.
                            sIndInfo = ""
                            If Not IsDBNull(oOnlineDR("Indicator_Info")) Then
                                sIndInfo = oOnlineDR("Indicator_Info")
                            End If
                            ' sMode can only be UPD or NEW inside this branch, so Else means NEW.
                            If sMode = "UPD" Then
                                moLocalDB.ExecuteNonQuery( _
                                    moDA_Queries.DB_InsertUpdate_Indicator(DI5_DAQuery.Queries.QueryType.Update, _
                                                                            oOnlineDR("Indicator_Name"), _
                                                                            oOnlineDR("Indicator_GId"), _
                                                                            sIndInfo, _
                                                                            oOnlineDR("Indicator_Global"), _
                                                                            "", ""))
                            Else
                                moLocalDB.ExecuteNonQuery( _
                                    moDA_Queries.DB_InsertUpdate_Indicator(DI5_DAQuery.Queries.QueryType.Insert, _
                                                                            oOnlineDR("Indicator_Name"), _
                                                                            oOnlineDR("Indicator_GId"), _
                                                                            sIndInfo, _
                                                                            oOnlineDR("Indicator_Global"), _
                                                                            "", ""))
                            End If

                        End While
                    End If
                    oOnlineDR.Close()

                Case "DEL" 'If the record is deleted at the Online
                    ' Only the GId is read, because local rows are removed by GId rather than by
                    ' the online NId.
                    sListFields = "Indicator_GId"

                    oOnlineDR = CType(moOnlineDB.ExecuteReader(moDA_Queries.Get_RegistryTableDetails("Indicator", _
                                                                                        sListFields, _
                                                                                        sFldNIds, _
                                                                                        "Indicator_NId"), _
                                                                CommandBehavior.Default) _
                                                                                    , Odbc.OdbcDataReader)
                    If oOnlineDR.HasRows Then
                        While oOnlineDR.Read()
                            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_Delete_Indicator(oOnlineDR("Indicator_GId")))
                        End While
                    End If
                    oOnlineDR.Close()

            End Select
            oOnlineDR = Nothing
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            ' The reader can be Nothing when the query itself failed, or already closed when a
            ' later step failed, hence both checks before closing.
            If oOnlineDR IsNot Nothing AndAlso Not oOnlineDR.IsClosed Then
                oOnlineDR.Close()
            End If
            oOnlineDR = Nothing

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Follows the same pattern as UpdateIndicator for units, with Name, GId and Global and no
    ''' nullable info field to guard.
    ''' </summary>
    Private Function UpdateUnit(ByVal sMode As String, _
                                        ByVal sFldNIds As String) As Boolean

        Dim oOnlineDR As Odbc.OdbcDataReader
        Dim sListFields As String
        Dim sUnitInfo As String

        Try
            'Hard coded final fields, since only these fields are to be updateed
            '(else the new translated languages would be overwritten by English names)
            sListFields = "Unit_Name, Unit_GId, Unit_Global"

            'Initializing variables
            sUnitInfo = ""

            Select Case sMode

                Case "UPD", "NEW" 'Update Mode
                    oOnlineDR = CType(moOnlineDB.ExecuteReader(moDA_Queries.Get_RegistryTableDetails("Unit", _
                                                                                            sListFields, _
                                                                                            sFldNIds, _
                                                                                            "Unit_NId"), _
                                                                CommandBehavior.Default) _
                                                                                , Odbc.OdbcDataReader)
                    If oOnlineDR.HasRows Then
                        While oOnlineDR.Read()

                            If sMode = "UPD" Then
                                moLocalDB.ExecuteNonQuery( _
                                    moDA_Queries.DB_InsertUpdate_Unit(DI5_DAQuery.Queries.QueryType.Update, _
                                                                            oOnlineDR("Unit_Name"), _
                                                                            oOnlineDR("Unit_GId"), _
                                                                            oOnlineDR("Unit_Global"), _
                                                                            "", ""))
                            Else
                                moLocalDB.ExecuteNonQuery( _
                                    moDA_Queries.DB_InsertUpdate_Unit(DI5_DAQuery.Queries.QueryType.Insert, _
                                                                            oOnlineDR("Unit_Name"), _
                                                                            oOnlineDR("Unit_GId"), _
                                                                            oOnlineDR("Unit_Global"), _
                                                                            "", ""))
                            End If

                        End While
                    End If
                    oOnlineDR.Close()

                Case "DEL" 'If the record is deleted at the Online
                    sListFields = "Unit_GId"

                    oOnlineDR = CType(moOnlineDB.ExecuteReader(moDA_Queries.Get_RegistryTableDetails("Unit", _
                                                                                        sListFields, _
                                                                                        sFldNIds, _
                                                                                        "Unit_NId"), _
                                                                CommandBehavior.Default) _
                                                                                    , Odbc.OdbcDataReader)
                    If oOnlineDR.HasRows Then
                        While oOnlineDR.Read()
                            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_Delete_Unit(oOnlineDR("Unit_GId")))
                        End While
                    End If
                    oOnlineDR.Close()

            End Select
            oOnlineDR = Nothing
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            If oOnlineDR IsNot Nothing AndAlso Not oOnlineDR.IsClosed Then
                oOnlineDR.Close()
            End If
            oOnlineDR = Nothing

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Mirrors changed subgroup values. The online rows are loaded into a DataView, not a reader,
    ''' and both UPD and NEW pass each row to CreateSubgroupVals. That routine decides between
    ''' insert and update by whether the name already exists locally, so the mode does not pick the
    ''' query type here. DEL deletes by GId.
    ''' </summary>
    Private Function UpdateSG(ByVal sMode As String, _
                                        ByVal sFldNIds As String) As Boolean

        Dim oOnlineDV As DataView
        Dim oRow As DataRowView
        Dim sListFields As String
        Dim sInfo As String

        Try
            'Hard coded final fields, since only these fields are to be updateed
            '(else the new translated languages would be overwritten by English names)
            sListFields = "Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global, Subgroup_Val_Age, Subgroup_Val_Sex, Subgroup_Val_Location, Subgroup_Val_Others"

            'Initializing variables
            sInfo = ""

            Select Case sMode

                Case "UPD", "NEW" 'Update Mode
                    oOnlineDV = moOnlineDB.ExtractDataView(moDA_Queries.Get_RegistryTableDetails("Subgroup_Vals", _
                                                                                            sListFields, _
                                                                                            sFldNIds, _
                                                                                            "Subgroup_Val_NId"))
                    If oOnlineDV.Count > 0 Then
                        For Each oRow In oOnlineDV
                            With oRow

                                ' A null dimension id becomes -1: a row with null Age and Sex 2
                                ' passes -1 for age and 2 for sex. The online ids are then swapped
                                ' for local subgroup ids inside CreateSubgroupVals.
                                Call CreateSubgroupVals(.Item("Subgroup_Val").ToString, _
                                                        .Item("Subgroup_Val_GId").ToString, _
                                                        .Item("Subgroup_Val_Global"), _
                                                        IIf(IsDBNull(.Item("Subgroup_Val_Age")), -1, .Item("Subgroup_Val_Age")), _
                                                        IIf(IsDBNull(.Item("Subgroup_Val_Sex")), -1, .Item("Subgroup_Val_Sex")), _
                                                        IIf(IsDBNull(.Item("Subgroup_Val_Location")), -1, .Item("Subgroup_Val_Location")), _
                                                        IIf(IsDBNull(.Item("Subgroup_Val_Others")), -1, .Item("Subgroup_Val_Others")))

                            End With
                        Next
                    End If
                    oOnlineDV.Dispose()

                Case "DEL" 'If the record is deleted at the Online
                    sListFields = "Subgroup_Val_GId"

                    oOnlineDV = moOnlineDB.ExtractDataView(moDA_Queries.Get_RegistryTableDetails("Subgroup_Vals", _
                                                                                        sListFields, _
                                                                                        sFldNIds, _
                                                                                        "Subgroup_Val_NId"))
                    If oOnlineDV.Count > 0 Then
                        For Each oRow In oOnlineDV
                            ' The GId goes in as a quoted literal with single quotes doubled, so
                            ' O'Neil becomes 'O''Neil'.
                            moLocalDB.ExecuteNonQuery( _
                                 moDA_Queries.DB_Delete_SubGroupVals_GID("'" & Replace(oRow("Subgroup_Val_GId").ToString, "'", "''") & "'"))
                        Next
                    End If
                    oOnlineDV.Dispose()

            End Select
            oOnlineDV = Nothing
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            ' Unlike the reader-based routines, there is nothing open to close here.
            oOnlineDV = Nothing
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks up a local subgroup value by name. It then loads from the online database the
    ''' subgroups whose NIds are the four dimension ids, recreates each locally through
    ''' CreateSubgroup, and replaces the online id with the local one by subgroup type: 1 sex, 2
    ''' location, 3 age, 4 others. Finally it updates or inserts the value. Returns the local NId
    ''' found by name, which stays 0 for a fresh insert.
    ''' </summary>
    Public Function CreateSubgroupVals(ByVal sSGVName As String, _
                                        ByVal sSGVGID As String, _
                                        ByVal bGlobal As Boolean, _
                                        ByVal iSubgroup_Val_Age As Integer, _
                                        ByVal iSubgroup_Val_Sex As Integer, _
                                        ByVal iSubgroup_Val_Location As Integer, _
                                        ByVal iSubgroup_Val_Others As Integer) As Integer

        Dim bExist As Boolean
        Dim iSGVNId As Integer
        Dim iSGNId As Integer = 0
        Dim oDV As DataView

        Try
            ' The name is quoted with single quotes doubled, because the lookup takes a literal.
            oDV = moLocalDB.ExtractDataView(moDA_Queries.Get_SubgroupValInfo_Ids("'" & Replace(sSGVName, "'", "''") & "'", DI5_DAQuery.Queries.IDType.Name))
            bExist = False
            If oDV.Count > 0 Then
                bExist = True
                iSGVNId = oDV(0)("Subgroup_Val_NId")
            End If
            oDV.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim oRowView As DataRowView
        ' The four ids are joined into one comma list, for example "3,-1,-1,5", and the matching
        ' subgroups are read from the online database.
        oDV = moOnlineDB.ExtractDataView(moDA_Queries.Get_SubgroupInfo_Ids(iSubgroup_Val_Age & "," & iSubgroup_Val_Sex & "," & iSubgroup_Val_Location & "," & iSubgroup_Val_Others, DI5_DAQuery.Queries.IDType.NId, "", True))
        With oDV
            For Each oRowView In oDV
                iSGNId = CreateSubgroup(oRowView("Subgroup_Name"), oRowView("Subgroup_GId").ToString, oRowView("Subgroup_Global"), oRowView("Subgroup_Type"))
                ' A dimension whose subgroup is not among the returned rows keeps the online id or
                ' -1 it came in with.
                If oRowView("Subgroup_Type") = 1 Then
                    iSubgroup_Val_Sex = iSGNId
                End If
                If oRowView("Subgroup_Type") = 2 Then
                    iSubgroup_Val_Location = iSGNId
                End If
                If oRowView("Subgroup_Type") = 3 Then
                    iSubgroup_Val_Age = iSGNId
                End If
                If oRowView("Subgroup_Type") = 4 Then
                    iSubgroup_Val_Others = iSGNId
                End If
            Next

            oDV.Dispose()
        End With

        oDV = Nothing

        ' The two branches cover both Boolean values, so exactly one local statement runs.
        If bExist = True Then 'If exists, then update
            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Update, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
        ElseIf bExist = False Then 'If doesn't exists then really insert
            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Insert, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
        End If

        ' Set only when the name already existed; after an insert the Integer default 0 is
        ' returned, and UpdateSG ignores the result.
        Return iSGVNId

    End Function

    ''' <summary>
    ''' Matches a local subgroup by name and updates it, or inserts it and reads back the new
    ''' autonumber. Returns the local Subgroup_NId, which CreateSubgroupVals stores in place of the
    ''' online id. If the lookup throws, the message is shown and an insert follows.
    ''' </summary>
    Public Function CreateSubgroup(ByVal sSubName As String, _
                                        ByVal sSubGID As String, _
                                        ByVal bGlobal As Boolean, _
                                        ByVal iSubGroupType As Integer) As Integer

        Dim bExist As Boolean
        Dim iSGNId As Integer

        Try
            Dim oDV As DataView
            oDV = moLocalDB.ExtractDataView(moDA_Queries.Get_SubgroupInfo_Ids("'" & Replace(sSubName, "'", "''") & "'", DI5_DAQuery.Queries.IDType.Name, "", True))
            bExist = False
            If oDV.Count > 0 Then
                bExist = True
                iSGNId = oDV(0)("Subgroup_NId")
            End If
            oDV.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If bExist = True Then
            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_InsertUpdate_SubGroup(DI5_DAQuery.Queries.QueryType.Update, sSubName, sSubGID, bGlobal, iSubGroupType, "", ""))
        ElseIf bExist = False Then
            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_InsertUpdate_SubGroup(DI5_DAQuery.Queries.QueryType.Insert, sSubName, sSubGID, bGlobal, iSubGroupType, "", ""))
            ' @@IDENTITY on the same connection returns the autonumber the insert just generated,
            ' so no statement may run in between.
            iSGNId = moLocalDB.ExecuteScalar("SELECT @@IDENTITY")
        End If

        Return iSGNId
    End Function

    ''' <summary>
    ''' Mirrors changed areas in the same way as UpdateIndicator, with nullable Area_Block and
    ''' Area_Map turned into empty strings. UPD updates, NEW inserts, DEL deletes by GId.
    ''' </summary>
    Private Function UpdateArea(ByVal sMode As String, _
                                        ByVal sFldNIds As String) As Boolean

        Dim oOnlineDR As Odbc.OdbcDataReader
        Dim sListFields As String
        Dim sMap As String
        Dim sBlock As String

        Try
            'Hard coded final fields, since only these fields are to be updateed
            '(else the new translated languages would be overwritten by English names)
            sListFields = "Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, Area_Map, Area_Block, Area_Global"

            'Initializing variables
            sBlock = ""
            sMap = ""

            Select Case sMode

                Case "UPD", "NEW" 'Update Mode
                    oOnlineDR = CType(moOnlineDB.ExecuteReader(moDA_Queries.Get_RegistryTableDetails("Area", _
                                                                                            sListFields, _
                                                                                            sFldNIds, _
                                                                                            "Area_NId"), _
                                                                CommandBehavior.Default) _
                                                                                , Odbc.OdbcDataReader)
                    If oOnlineDR.HasRows Then
                        While oOnlineDR.Read()

                            ' Reset on each row so that a null value does not keep the previous
                            ' area's block or map.
                            sBlock = "" : sMap = ""
                            If Not IsDBNull(oOnlineDR("Area_Block")) Then
                                sBlock = oOnlineDR("Area_Block")
                            End If
                            If Not IsDBNull(oOnlineDR("Area_Map")) Then
                                sMap = oOnlineDR("Area_Map")
                            End If
                            If sMode = "UPD" Then
                                ' Update passes -1 as the parent, so the parent link is not taken
                                ' from the online row, while Insert passes Area_Parent_NId.
                                moLocalDB.ExecuteNonQuery( _
                                    moDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, _
                                                                            -1, _
                                                                            -1, _
                                                                            oOnlineDR("Area_ID"), _
                                                                            oOnlineDR("Area_Name"), _
                                                                            oOnlineDR("Area_GId"), _
                                                                            oOnlineDR("Area_Level"), _
                                                                            sMap, _
                                                                            sBlock, _
                                                                            oOnlineDR("Area_Global"), _
                                                                            oOnlineDR("Area_GId"))) 'Area_NId for UT is set to be equal to Area_GId
                            Else
                                moLocalDB.ExecuteNonQuery( _
                                    moDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, _
                                                                            -1, _
                                                                            oOnlineDR("Area_Parent_NId"), _
                                                                            oOnlineDR("Area_ID"), _
                                                                            oOnlineDR("Area_Name"), _
                                                                            oOnlineDR("Area_GId"), _
                                                                            oOnlineDR("Area_Level"), _
                                                                            sMap, _
                                                                            sBlock, _
                                                                            oOnlineDR("Area_Global"), _
                                                                            ""))
                            End If

                        End While
                    End If
                    oOnlineDR.Close()

                Case "DEL" 'If the record is deleted at the Online
                    sListFields = "Area_GId"

                    oOnlineDR = CType(moOnlineDB.ExecuteReader(moDA_Queries.Get_RegistryTableDetails("Area", _
                                                                                        sListFields, _
                                                                                        sFldNIds, _
                                                                                        "Area_NId"), _
                                                                CommandBehavior.Default) _
                                                                                    , Odbc.OdbcDataReader)
                    If oOnlineDR.HasRows Then
                        While oOnlineDR.Read()
                            ' Matched by GId, with -1 as the first argument, as in the update
                            ' call.
                            moLocalDB.ExecuteNonQuery(moDA_Queries.DB_Delete_Area(-1, oOnlineDR("Area_GId")))
                        End While
                    End If
                    oOnlineDR.Close()

            End Select
            oOnlineDR = Nothing
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            If oOnlineDR IsNot Nothing AndAlso Not oOnlineDR.IsClosed Then
                oOnlineDR.Close()
            End If
            oOnlineDR = Nothing

            Return False
        End Try

    End Function

#End Region

End Class
