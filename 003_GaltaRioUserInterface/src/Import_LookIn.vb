Imports GaltaRio.UserInterface.TALMENEX.clsIcons
Module Import_LookIn

    ''**********************************************************
    '*Add new XSLT File and Attach to Element
    '**********************************************************
    Function CreateIndicatorTransformInfo(ByVal sXSLTText As String, ByVal sXsltFilename As String, ByVal sElement_NId As String, Optional ByVal sElement_type As String = "I") As Integer
        ' The XSLT is matched by file name: a count of 0 inserts a row, otherwise that file's text
        ' is overwritten, so this code adds at most one row per file name. The XSLT_NId is then
        ' read back by file name and linked to the element.
        Try
            Dim lsSQL As String
            ' The table prefix comes from the shared query builder, which subMain sets to an empty
            ' string at start-up.
            Dim lsTableName As String = AppGeneral.goDA_Queries.TablePrefix

            lsSQL = " Select count(*) from " & lsTableName & "XSLT where XSLT_File='" & AppGeneral2.RemoveQuotes(sXsltFilename) & "'"
            If AppGeneral.goDT_DB.ExecuteScalar(lsSQL) = 0 Then
                lsSQL = "Insert into " & lsTableName & "Xslt(XSLT_Text,XSLT_File) values('" & AppGeneral2.RemoveQuotes(sXSLTText) & "','" & AppGeneral2.RemoveQuotes(sXsltFilename) & "')"
                AppGeneral.goDT_DB.ExecuteNonQuery(lsSQL)
            Else
                lsSQL = "Update " & lsTableName & "Xslt set XSLT_Text='" & AppGeneral2.RemoveQuotes(sXSLTText) & "' WHERE XSLT_File='" & AppGeneral2.RemoveQuotes(sXsltFilename) & "'"
                AppGeneral.goDT_DB.ExecuteNonQuery(lsSQL)
            End If

            lsSQL = "select XSLT_NId from " & lsTableName & "Xslt where XSLT_File='" & AppGeneral2.RemoveQuotes(sXsltFilename) & "'"
            Dim iXsltNid As Integer = AppGeneral.goDT_DB.ExecuteScalar(lsSQL)
            ' A new Element_XSLT link row is inserted on every call, including when the XSLT row
            ' already existed. CInt throws on a non-numeric element id, and the catch below
            ' reports it.
            lsSQL = "insert into " & lsTableName & "Element_XSLT(Element_NId,Element_Type,XSLT_NId) values(" & CInt(sElement_NId) & ",'" & AppGeneral2.RemoveQuotes(sElement_type) & "'," & iXsltNid & ")"
            AppGeneral.goDT_DB.ExecuteNonQuery(lsSQL)

        Catch ex As Exception
            ' Errors are shown and swallowed. No return value is assigned anywhere, so callers
            ' always receive the Integer default 0.
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Function


    ''**********************************************************
    '* Create New Indicator
    '**********************************************************
    Function CreateIndicator(ByVal sIndName As String, ByVal sIndGID As String, ByVal sIndInfo As String, ByVal bGlobal As Boolean, Optional ByVal TargetDB As DI5_DB.DataBase = Nothing, Optional ByVal TargetQurey As DI5_DAQuery.Queries = Nothing, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bExists As Boolean
        Dim bindgGlobal As Boolean = False

        'This flag to check the Update Indicator or Not Here
        Dim bSpecialCase As Boolean = False

        Dim iIndNId As Integer

        Dim NewImagesString As String = String.Empty
        Dim Images As New Dictionary(Of String, String)
        ' Missing target arguments fall back to the application's shared connection and query
        ' builder.
        If TargetDB Is Nothing Then TargetDB = AppGeneral.goDT_DB

        If TargetQurey Is Nothing Then TargetQurey = AppGeneral.goDA_Queries


        sIndName = AppGeneral2.RemoveQuotes(sIndName)
        sIndInfo = AppGeneral2.RemoveQuotes(sIndInfo)

        Dim rdtmp As OleDb.OleDbDataReader = Nothing
        ' The name is searched as a quoted literal with the Name id type. Only the first returned
        ' row is read, and it supplies the existing NId and its global flag.
        Try

            'check if indicator already exists
            rdtmp = TargetDB.ExecuteReader(TargetQurey.Get_IndicatorInfo_Ids("'" & sIndName & "'", DI5_DAQuery.Queries.IDType.Name, , True), CommandBehavior.Default)

            bExists = False
            If rdtmp.Read Then
                bindgGlobal = rdtmp.Item("Indicator_Global")
                bExists = True
                iIndNId = rdtmp.Item("Indicator_NId")
            End If

            rdtmp.Close()
            rdtmp = Nothing

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            ' A failed lookup forces the global flag True. bExists stays False unless the failure
            ' came after the row was read, so the insert branch normally follows.
            bindgGlobal = True
        Finally
            If rdtmp IsNot Nothing AndAlso Not rdtmp.IsClosed Then rdtmp.Close()
        End Try

        ' An existing non-global indicator is always updated. An existing global one is updated
        ' only by a global incoming record. For example, an existing global row with bGlobal False
        ' gets no write and returns the found NId. A name not found is inserted.
        If bExists And (Not bindgGlobal Or bGlobal) Then
            'update indicator  
            TargetDB.ExecuteNonQuery(TargetQurey.DB_InsertUpdate_Indicator(DI5_DAQuery.Queries.QueryType.Update, sIndName, sIndGID, sIndInfo, bGlobal, "Indicator_NId", CStr(iIndNId)))
        ElseIf bExists And bindgGlobal And Not bGlobal Then

            'This condition is just to skip the part
        ElseIf Not bExists Then 'first time

            'insert indicator
            TargetDB.ExecuteNonQuery(TargetQurey.DB_InsertUpdate_Indicator(DI5_DAQuery.Queries.QueryType.Insert, sIndName, sIndGID, sIndInfo, bGlobal, "", ""))

            'get added indicator's id
            iIndNId = CInt(TargetDB.ExecuteScalar("SELECT @@IDENTITY"))

        End If

        'Create Elements, Element Metadata and Metadata Collection associations for newly create Indicator Only in sp2 case
        If AppGeneral.gbPiSP2 And Not IsNothing(SourceDB) Then
            '**************************************************************************************************
            'At this point we have the indicator id, so the element import for the indicator is done here
            Call ImportElement(NidInSourceDB, iIndNId, TALMENEX.clsIcons.ElementTypes.Indicator, SourceQuery, SourceDB, TargetQurey, TargetDB)
            '**************************************************************************************************

            'Import element's metadata for (Indicator)
            Images = ImportElement(NidInSourceDB, iIndNId, TALMENEX.clsIcons.ElementTypes.MetadataIndicator, SourceQuery, SourceDB, TargetQurey, TargetDB)

            'Make a copy of indicator information
            NewImagesString = sIndInfo
            'Replace each whole existing image name ("Icon_NId.Icon_Type") with its new name, once
            NewImagesString = RenameIcons(NewImagesString, Images)

            'Update indicator information with new images information
            Call UpdateIndInfo(TargetDB, TargetQurey, NewImagesString, sIndGID)
        End If


        ''return IndicatorNId
        Return iIndNId
    End Function


    ''' <summary>
    ''' The info text is written by GId when one is given, otherwise by NId. The text passes through
    ''' RemoveQuotes here. Nothing is assigned to the result, so the function returns 0.
    ''' </summary>
    Private Function UpdateIndInfo(ByVal DBConnection As DI5_DB.DataBase, ByVal Qureies As DI5_DAQuery.Queries, ByVal sInfo As String, Optional ByVal sIndGID As String = "", Optional ByVal iIndNId As Integer = -1) As Integer
        'update indicator 

        If (sIndGID.Length > 0) Then
            DBConnection.ExecuteNonQuery(Qureies.DB_Update_Indicator_Info(AppGeneral2.RemoveQuotes(sInfo), sIndGID, DI5_DAQuery.Queries.IDType.GId))
        Else
            DBConnection.ExecuteNonQuery(Qureies.DB_Update_Indicator_Info(AppGeneral2.RemoveQuotes(sInfo), iIndNId, DI5_DAQuery.Queries.IDType.NId))
        End If

    End Function


    ''**********************************************************
    '* Create New Unit
    '**********************************************************
    Function CreateUnit(ByVal sUnitName As String, ByVal sUnitGID As String, ByVal bGlobal As Boolean, Optional ByVal TargetDB As DI5_DB.DataBase = Nothing, Optional ByVal TargetQurey As DI5_DAQuery.Queries = Nothing, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DI5_DB.DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bExists As Boolean
        Dim bUnitGlobal As Boolean = False
        Dim iUnitNId As Integer
        ' iRetVal is the value returned. It stays -1 until the lookup finds a row or an insert
        ' supplies the identity. In the skip branch it keeps the found NId.
        Dim iRetVal As Integer = -1

        sUnitName = AppGeneral2.RemoveQuotes(sUnitName)

        'Exisitng information is not passed from calling source. So, getting it like this
        If TargetDB Is Nothing Then TargetDB = AppGeneral.goDT_DB
        If TargetQurey Is Nothing Then TargetQurey = AppGeneral.goDA_Queries

        Dim rdtmp As OleDb.OleDbDataReader = Nothing
        Try
            'check if Unit already exists

            rdtmp = TargetDB.ExecuteReader(TargetQurey.Get_UnitInfo_IDs("'" & sUnitName & "'", DI5_DAQuery.Queries.IDType.Name), CommandBehavior.Default)

            bExists = False
            If rdtmp.Read Then
                bUnitGlobal = rdtmp.Item("Unit_Global")
                bExists = True
                iUnitNId = rdtmp.Item("Unit_NId")
                iRetVal = rdtmp.Item("Unit_NId")
            End If
            rdtmp.Close()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            bUnitGlobal = True
        Finally
            If rdtmp IsNot Nothing AndAlso Not rdtmp.IsClosed Then rdtmp.Close()
        End Try


        ' This uses the same three-way rule as CreateIndicator: update when the existing row is
        ' not global or the incoming one is, skip when only the existing one is global, insert
        ' when no row exists.
        If bExists And (Not bUnitGlobal Or bGlobal) Then

            'update Unit
            TargetDB.ExecuteNonQuery(TargetQurey.DB_InsertUpdate_Unit(DI5_DAQuery.Queries.QueryType.Update, sUnitName, sUnitGID, bGlobal, "Cstr(Unit_NId)", CStr(iRetVal)))

        ElseIf bExists And bUnitGlobal And Not bGlobal Then
            'to add new detail element

        ElseIf Not bExists Then
            'insert Unit
            TargetDB.ExecuteNonQuery(TargetQurey.DB_InsertUpdate_Unit(DI5_DAQuery.Queries.QueryType.Insert, sUnitName, sUnitGID, bGlobal, "", ""))

            'get added Unit's id
            iRetVal = CInt(TargetDB.ExecuteScalar("SELECT @@IDENTITY"))

        End If

        '***************Create Elements for Unit to map with Master Plan Side*******************
        'Create Elements, Element Metadata and Metadata Collection associations for newly create Unit Only in sp2 case
        If (AppGeneral.gbPiSP2) Then
            ' Element import runs only for a positive source NId, so the default 0 skips it. The
            ' new or found unit key is passed as the target id.
            If (NidInSourceDB > 0) Then
                If Not IsNothing(TargetDB) Then
                    Call ImportElement(NidInSourceDB, iRetVal, TALMENEX.clsIcons.ElementTypes.Unit, SourceQuery, SourceDB, TargetQurey, TargetDB)
                End If
            End If
        End If

        'Return UnitNId
        Return iRetVal
    End Function

    ''**********************************************************
    '* Create New SubgroupValue
    '**********************************************************
    Function CreateSubgroup(ByVal sSubName As String, ByVal sSubGID As String, ByVal bGlobal As Boolean, ByVal iSubGroupType As Integer, Optional ByVal oDB As DI5_DB.DataBase = Nothing, Optional ByVal oDQry As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bExists As Boolean
        Dim bSubGroupGlobal As Boolean = False
        Dim iSubGroupNId As Integer
        ' The update branch keys on iRetVal, while the function returns iSubGroupNId. After a
        ' successful lookup both hold the found NId; after an insert only iSubGroupNId receives
        ' the identity.
        Dim iRetVal As Integer = -1

        If (oDB Is Nothing) Then
            oDB = AppGeneral.goDT_DB
        End If
        If (oDQry Is Nothing) Then
            oDQry = AppGeneral.goDA_Queries
        End If

        Dim rdtmp As OleDb.OleDbDataReader = Nothing
        Try
            'check if SubGroup already exists

            rdtmp = oDB.ExecuteReader(oDQry.Get_SubgroupInfo_Ids("'" & AppGeneral2.RemoveQuotes(sSubName) & "'", DI5_DAQuery.Queries.IDType.Name, , True), CommandBehavior.Default)

            bExists = False
            If rdtmp.Read Then
                bSubGroupGlobal = rdtmp.Item("Subgroup_Global")
                bExists = True
                iSubGroupNId = rdtmp.Item("Subgroup_NId")
                iRetVal = rdtmp.Item("Subgroup_NId")
            End If
            rdtmp.Close()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            bSubGroupGlobal = True
        Finally
            If rdtmp IsNot Nothing AndAlso Not rdtmp.IsClosed Then rdtmp.Close()
        End Try

        ' iSubGroupType is written by both update and insert, so an update can change an existing
        ' subgroup's type.
        If bExists And (Not bSubGroupGlobal Or bGlobal) Then
            'update SubGroup
            oDB.ExecuteNonQuery(oDQry.DB_InsertUpdate_SubGroup(DI5_DAQuery.Queries.QueryType.Update, AppGeneral2.RemoveQuotes(sSubName), sSubGID, bGlobal, iSubGroupType, "Cstr(Subgroup_NId)", CStr(iRetVal)))

        ElseIf bExists And bSubGroupGlobal And Not bGlobal Then

            'to add new detail element
        ElseIf Not bExists Then 'first time
            'insert SubGroup
            oDB.ExecuteNonQuery(oDQry.DB_InsertUpdate_SubGroup(DI5_DAQuery.Queries.QueryType.Insert, AppGeneral2.RemoveQuotes(sSubName), sSubGID, bGlobal, iSubGroupType, "", ""))

            'get added SubGroup id
            iSubGroupNId = CInt(oDB.ExecuteScalar("SELECT @@IDENTITY"))

        End If

        'Return Subgruop Nid
        Return iSubGroupNId
    End Function

    ''**********************************************************
    '* Create New Subgroup Values
    '**********************************************************
    Function CreateSubgroupValues(ByVal iIndNid As Integer, ByVal iUnitNId As Integer, ByVal iSGValNId As Integer, Optional ByVal oDt_SrcDb As DI5_DB.DataBase = Nothing, Optional ByVal moDA_SrcQueries As DI5_DAQuery.Queries = Nothing) As Integer
        'Exisitng information is not passed from calling source. So, getting it like this
        If oDt_SrcDb Is Nothing Then oDt_SrcDb = AppGeneral.goDT_DB
        If moDA_SrcQueries Is Nothing Then moDA_SrcQueries = AppGeneral.goDA_Queries

        Dim iIUS_NId As Integer
        Dim oResultIUS_NId As Object

        ' An existing Indicator_Unit_Subgroup row for the indicator, unit and subgroup value NIds
        ' is looked up first. A null or non-positive result counts as missing.
        oResultIUS_NId = oDt_SrcDb.ExecuteScalar(moDA_SrcQueries.Get_OnlyIUS_Ids(0, iIndNid, iUnitNId, iSGValNId))

        If (IsNothing(oResultIUS_NId) OrElse (CInt(oResultIUS_NId) <= 0)) Then
            'Insert the new Entry
            Try
                oDt_SrcDb.ExecuteNonQuery(moDA_SrcQueries.Insert_IUSInfo_Ids(iIndNid, iUnitNId, iSGValNId))

                'Retrieve IUS_NId
                iIUS_NId = CInt(oDt_SrcDb.ExecuteScalar("SELECT @@IDENTITY"))
            Catch Ex As Exception
                ' If the insert fails, the error is shown and iIUS_NId stays 0, which the caller
                ' then receives.
                AppGeneral.ShowErrorMessage(Ex)
            End Try
        Else
            ' A found row is reused as is, with no update.
            iIUS_NId = CInt(oResultIUS_NId)
        End If

        Return iIUS_NId
    End Function

    ''**********************************************************
    '* Create New SubgroupValue
    '**********************************************************
    Function CreateSG_Vals(ByVal sSGVName As String, ByVal sSGVGID As String, ByVal bGlobal As Boolean, ByVal iSubgroup_Val_Age As Integer, ByVal iSubgroup_Val_Sex As Integer, ByVal iSubgroup_Val_Location As Integer, ByVal iSubgroup_Val_Others As Integer, ByRef oDt_SrcDb As DI5_DB.DataBase, ByRef moDA_SrcQueries As DI5_DAQuery.Queries, Optional NidInSourceDB As Integer = 0, Optional SourceDB As DI5_DB.DataBase = Nothing, Optional SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bExists As Boolean
        Dim bSubgroup_Val_Global As Boolean = False
        Dim iSubgroup_Val_NId As Integer
        Dim oRdr As OleDb.OleDbDataReader = Nothing

        Dim oRdr_GET_SG_VALS_NOT_IN_MasterFile As OleDb.OleDbDataReader
        Dim iNewSG_Id As Integer

        ' The name is cleaned once here and reused by the lookup, update and insert below.
        sSGVName = AppGeneral2.RemoveQuotes(sSGVName)

        Try
            'check if Subgroup_Val already exists

            oRdr = oDt_SrcDb.ExecuteReader(moDA_SrcQueries.Get_SubgroupValInfo_Ids("'" & sSGVName & "'", DI5_DAQuery.Queries.IDType.Name), CommandBehavior.Default)

            bExists = False
            If oRdr.Read Then
                bSubgroup_Val_Global = oRdr.Item("Subgroup_Val_Global")
                bExists = True
                iSubgroup_Val_NId = oRdr.Item("Subgroup_Val_NId")
            End If
            oRdr.Close()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            bSubgroup_Val_Global = True
        Finally
            If oRdr IsNot Nothing AndAlso Not oRdr.IsClosed Then oRdr.Close()
        End Try

        '****************************************************************************************************
        'Changed Age Sex Locatin Others
        'Get the Ids of Age Sex Location Others.
        'In case if Age/Sex/Locations/Others donot exists then create the default one
        '****************************************************************************************************
        oRdr_GET_SG_VALS_NOT_IN_MasterFile = oDt_SrcDb.ExecuteReader(moDA_SrcQueries.Get_SubgroupInfo_Ids(iSubgroup_Val_Age & "," & iSubgroup_Val_Sex & "," & iSubgroup_Val_Location & "," & iSubgroup_Val_Others, DI5_DAQuery.Queries.IDType.NId, , True), CommandBehavior.Default)
        ' The four dimension NIds are fetched in one query as a comma list. Each returned subgroup
        ' is passed to CreateSubgroup on the same database, which finds it by name or inserts it.
        ' The NId it returns replaces the argument that matches its Subgroup_Type: 1 sex, 2
        ' location, 3 age, 4 others. An id with no returned row, or a row of any other type,
        ' leaves the caller's value unchanged.
        While oRdr_GET_SG_VALS_NOT_IN_MasterFile.Read
            iNewSG_Id = CreateSubgroup(oRdr_GET_SG_VALS_NOT_IN_MasterFile.Item("Subgroup_Name"), oRdr_GET_SG_VALS_NOT_IN_MasterFile.Item("Subgroup_GId").ToString(), CBool(oRdr_GET_SG_VALS_NOT_IN_MasterFile("Subgroup_Global")), CInt(oRdr_GET_SG_VALS_NOT_IN_MasterFile("Subgroup_Type")), oDt_SrcDb, moDA_SrcQueries)
            If (oRdr_GET_SG_VALS_NOT_IN_MasterFile("Subgroup_Type") = 1) Then
                iSubgroup_Val_Sex = iNewSG_Id
            End If
            If (oRdr_GET_SG_VALS_NOT_IN_MasterFile("Subgroup_Type") = 2) Then
                iSubgroup_Val_Location = iNewSG_Id
            End If
            If (oRdr_GET_SG_VALS_NOT_IN_MasterFile("Subgroup_Type") = 3) Then
                iSubgroup_Val_Age = iNewSG_Id
            End If
            If (oRdr_GET_SG_VALS_NOT_IN_MasterFile("Subgroup_Type") = 4) Then
                iSubgroup_Val_Others = iNewSG_Id
            End If
        End While
        ' The reader is closed before the update or insert below runs on the same connection.
        oRdr_GET_SG_VALS_NOT_IN_MasterFile.Close()
        oRdr_GET_SG_VALS_NOT_IN_MasterFile = Nothing


        ' The same update, skip or insert rule as the other Create functions applies. The
        ' dimension ids written here are the ones possibly replaced by the loop above.
        If bExists And (Not bSubgroup_Val_Global Or bGlobal) Then
            'update Subgroup_Val
            oDt_SrcDb.ExecuteNonQuery(moDA_SrcQueries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Update, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))
        ElseIf bExists And bSubgroup_Val_Global And Not bGlobal Then
            'to add new detail element
        ElseIf Not bExists Then 'first time
            'insert Subgroup_Val
            oDt_SrcDb.ExecuteNonQuery(moDA_SrcQueries.DB_InsertUpdate_SubGroupVal(DI5_DAQuery.Queries.QueryType.Insert, sSGVName, sSGVGID, bGlobal, iSubgroup_Val_Age, iSubgroup_Val_Sex, iSubgroup_Val_Location, iSubgroup_Val_Others, "", ""))

            'get added Subgroup_Val id
            iSubgroup_Val_NId = CInt(oDt_SrcDb.ExecuteScalar("SELECT @@IDENTITY"))
        End If

        ' The update and skip branches return the NId found by the lookup. The insert branch
        ' returns the new identity.
        Return iSubgroup_Val_NId
    End Function

End Module
