Imports System.IO
Imports DI5_INIFile

''' <summary>
''' Wizard step form that lets the user pick a folder of .mdb databases or .tpl templates, copies
''' the double-clicked file to gsTempDatabasePath, opens that copy, and imports every XML file
''' listed in gsXMLfilePath into it. Its navigation bar moves between the forms named in
''' sFormNameArray.
''' </summary>
Public Class Frm_DX_SelectTemplate

    ''' <summary>
    ''' The import runs again on activation only when the shared flag says the XML file collection
    ''' changed. The flag is cleared afterwards, so a later activation with no change does not
    ''' import twice.
    ''' </summary>
    Private Sub Frm_DX_SelectXML_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If gbXMLFileCollectionChanged Then
            DI5_SelectionList1_DoubleClickAVL()
        End If
        gbXMLFileCollectionChanged = False
        ' The navigation combo is rebuilt on every activation, because this form can be reached
        ' from any other step.
        makeNavigationCombo(uc_DI5_NavigationBar1)
    End Sub

    ''' <summary>
    ''' The MRU fill in this branch is immediately repeated by RdDatabase_Click below, after
    ''' template mode has been forced.
    ''' </summary>
    Private Sub Frm_DX_SelectXML_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If rbnDatabase.Checked Then
            getAndFillMRU(MRU_KEY.MRU_DATABASES, cmbFile, False)
        Else
            getAndFillMRU(MRU_KEY.MRU_TEMPLATES, cmbFile, False)
        End If

        applyUserPrefrences()
        ' Setting Checked from code does not raise Click, so the shared handler is called
        ' directly. That keeps the extension filter, gbMdbToImport and the combo in step with
        ' template mode.
        rbnTemplate.Checked = True
        RdDatabase_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the folder browser and records the chosen folder in the active mode's list.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnopen.Click
        Try
            With dlgfldOpen
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' When gsDAAppPath is set, the folder goes through SetMRU for the current
                    ' mode's MRU list. Otherwise it is only added to the combo for this session.
                    If gsDAAppPath.Length > 0 Then
                        If rbnDatabase.Checked Then
                            SetMRU(MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True, False)
                        Else
                            SetMRU(MRU_KEY.MRU_TEMPLATES, .SelectedPath, cmbFile, True, False)
                        End If
                    Else
                        cmbFile.Items.Add(.SelectedPath)
                        cmbFile.Text = .SelectedPath
                    End If
                End If
            End With
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for both radio buttons. The chosen mode sets the file filter for the
    ''' selection list, the global gbMdbToImport flag and which MRU list fills the combo.
    ''' </summary>
    Private Sub RdDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnDatabase.Click, rbnTemplate.Click
        If rbnDatabase.Checked Then
            DI5_SelectionList.diprop_Extension = ".mdb"
            gbMdbToImport = True
            getAndFillMRU(MRU_KEY.MRU_DATABASES, cmbFile, False)
        ElseIf rbnTemplate.Checked Then
            DI5_SelectionList.diprop_Extension = ".tpl"
            gbMdbToImport = False
            getAndFillMRU(MRU_KEY.MRU_TEMPLATES, cmbFile, False)
        End If

        ' Called directly so the selection list points at whatever folder the refilled combo now
        ' shows.
        CmbFile_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs when an item in the selection list is double-clicked. The combo text is the folder:
    ''' folder "C:\data" with item "a.mdb" gives "C:\data/a.mdb". The file is copied to the temp
    ''' path and the copy is what gets opened and imported into.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The previous connection is disposed first so the old temp file is not held open when
            ' it is deleted and overwritten below.
            disposeConnection()
            gsSelectedDatabasePath = cmbFile.Text & "/" & DI5_SelectionList.diprop_GetSelectedItems
            ' When the file is missing the sub exits early, but the Finally block still restores
            ' the cursor.
            If Not File.Exists(gsSelectedDatabasePath) Then
                Exit Sub
            Else
                If File.Exists(gsTempDatabasePath) Then File.Delete(gsTempDatabasePath)
                File.Copy(gsSelectedDatabasePath, gsTempDatabasePath)
            End If
            gDBConnection = New Database(gsTempDatabasePath, "<database-password>", Database.eDBServerType.MS_ACCESS, "", "")
            ' Access stores True as -1, so this reads the prefix of the row marked as the default
            ' database.
            Dim sSql As String = "SELECT DB_Available_Databases.AvlDB_Prefix " & _
                            "  FROM DB_Available_Databases Where DB_Available_Databases.AvlDB_Default=-1 "
            ' A fresh Query gets the prefix before createTempTables and importXML build any SQL
            ' through it, so this order must be kept.
            gQuery = New Query
            gQuery.TablePrefix = gDBConnection.ExecuteScalar(sSql)
            createTempTables()
            importXML()
        Catch ex As Exception
            showErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The list address is updated only for an existing directory, so partly typed or stale paths
    ''' leave the list where it was.
    ''' </summary>
    Private Sub CmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        If Directory.Exists(cmbFile.Text) Then
            DI5_SelectionList.diprop_Address = cmbFile.Text
        End If
    End Sub

#Region "'UCNavigationBar'-Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Moving forward is blocked until a file is selected in the list.
        If Not IsFileSelected(DI5_SelectionList) Then
            Exit Sub
        End If
        Dim sFormname As String = getNavigationForm(sFormNameArray, Me.Name, "NEXT")
        findAndDisplayThisAppForm(sFormname, Me)
    End Sub

    ''' <summary>
    ''' Cancel delegates to removeForms with True; this form does no cleanup of its own.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        removeForms(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        Dim sFormname As String = getNavigationForm(sFormNameArray, Me.Name, "PREV")
        findAndDisplayThisAppForm(sFormname, Me)
    End Sub

    ''' <summary>
    ''' Left empty; the Finish button is disabled in applyUserPrefrences.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub
    ''' <summary>
    ''' Handles a form chosen from the navigation bar's list. Reselecting this form does nothing.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            ' The form name is compared in upper case. Only that one form can be reached without a
            ' file selected; for any other target, the bar's selection snaps back to this form.
            If sFormName.ToUpper <> "FRM_DX_SELECTXML" Then
                If Not IsFileSelected(DI5_SelectionList) Then
                    uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
                    Exit Sub
                End If
            End If
            findAndDisplayThisAppForm(sFormName, Me)
            ' After the other form is shown, this form's bar is reset to its own name so it still
            ' shows this step when it is reactivated.
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub

#End Region

#Region "'UserDefined'-Functions"

    ''' <summary>
    ''' Sets the caption from sFormNameArray(1, 1) and disables every toolbar button. It also limits
    ''' the list to one selection that is cleared whenever its folder changes.
    ''' </summary>
    Public Sub applyUserPrefrences()
        uc_DI5_CaptionBar.diprop_CaptionLeft = sFormNameArray(1, 1)

        disableAllToolBarButtons(DI5_ToolBar1)

        DI5_SelectionList.diprop_MultiSelect = False
        DI5_SelectionList.diprop_ClearListOnAddressChange = True
        setSelectionList(Nothing, DI5_SelectionList)

        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>
    ''' Builds the IUS insert through gQuery, passing its -1 and empty defaults straight through.
    ''' Errors are shown rather than thrown, so importXML continues with the next value.
    ''' </summary>
    Private Sub insertIUS_IUSUM(ByVal sIndName As String, ByVal sUnitName As String, ByVal sSubgroup As String, Optional ByVal iIndNId As Integer = -1, Optional ByVal iUnitNId As Integer = -1, Optional ByVal iSGNId As Integer = -1, Optional ByVal sSourceName As String = "")
        Try
            gDBConnection.executeNonQuery(gQuery.insertIUSUM(sIndName, sUnitName, sSubgroup, iIndNId, iUnitNId, iSGNId, sSourceName))
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one data value to the open database, updating it if a matching row exists and
    ''' inserting it otherwise.
    ''' </summary>
    Private Sub saveData(ByVal sIndicatorNAme As String, ByVal sUnitName As String, ByVal sSubgroupName As String, ByVal sAreaName As String, ByVal sArea_NId As String, ByVal sAreaId As String, ByVal sTimePeriod As String, _
                         ByVal sTimeId As String, ByVal sIUSId As String, ByVal sSOurce As String, ByVal sSOurceid As String, _
                         ByVal sDAta As String, ByVal iFootnote As Integer, ByVal sDenominator As String, ByVal iIndNid As Integer, ByVal iUnitnid As Integer, ByVal isubnid As Integer)
        Try
            sIndicatorNAme = removeQuotes(sIndicatorNAme)
            Dim sDataPeriod, sThousandSep As String

            ' IsNumeric and both separators follow the current thread culture. With "." as group
            ' separator and "," as decimal, "1.234,5" becomes "1234,5" and then "1234.5".
            ' Non-numeric text is stored unchanged.
            sDataPeriod = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
            sThousandSep = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator
            If IsNumeric(sDAta) Then
                sDAta = sDAta.Replace(sThousandSep, "")
                sDAta = sDAta.Replace(sDataPeriod, ".")
            End If

            ' The same query builder is used twice. With the flag True and empty data, footnote
            ' and denominator, it selects matching rows. With False and the real values, it builds
            ' the update.
            Dim dtbCheckupdate As DataTable = gDBConnection.ExecuteDataset(gQuery.IMP_CheckUpdate_Duplicate_Data(sIndicatorNAme, sUnitName, sSubgroupName, sAreaId, sTimeId, sSOurceid, "", "", "", True, sIUSId)).Tables(0)
            If dtbCheckupdate.Rows.Count > 0 Then
                gDBConnection.executeNonQuery(gQuery.IMP_CheckUpdate_Duplicate_Data(sIndicatorNAme, sUnitName, sSubgroupName, sAreaId, sTimeId, sSOurceid, sDAta, iFootnote, sDenominator, False, sIUSId))
            Else
                gDBConnection.executeNonQuery(gQuery.Import_Save_Data(Query.eQueryType.Insert, sIndicatorNAme, sUnitName, sSubgroupName, iIndNid, iUnitnid, isubnid, sTimeId, sTimePeriod, sArea_NId, sAreaId, sSOurceid, sSOurce, sDAta, sDenominator, iFootnote, sIUSId))
            End If
            dtbCheckupdate.Dispose()
            dtbCheckupdate = Nothing
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the temporary tables the import writes into: two IUS variants, area plus a blank
    ''' area table, and the data table. The alter must follow the data table's creation. All steps
    ''' share one Try, so a failure skips every later step.
    ''' </summary>
    Private Sub createTempTables()
        Try
            gDBConnection.executeNonQuery(gQuery.createTempTableIUS(True))
            gDBConnection.executeNonQuery(gQuery.createTempTableIUS(False))
            gDBConnection.executeNonQuery(gQuery.createTempTable("AREA"))
            gDBConnection.executeNonQuery(gQuery.createTempBlankTable("AREA"))
            gDBConnection.executeNonQuery(gQuery.createTempDataTable)
            gDBConnection.executeNonQuery(gQuery.alterTempDataTable())
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each path in gsXMLfilePath (separated by "{[~]}") is read into a DataSet. Table 0 holds rows
    ''' keyed by "Key", with DATA_VALUE, IUS, I_Gid, U_Gid, S_Gid, AnsType, Str_ID, SOURCE and
    ''' TIMEPERIOD columns. Table 1 holds option rows looked up by ID. Metadata rows give the file's
    ''' area, time period and source; each remaining row becomes one or more saved values.
    ''' </summary>
    Public Sub importXML()
        Dim iRowCount, iChecked, iUnChecked As Integer
        Dim bMultiSelectionAvilable As Boolean
        Dim aStrMsg() As String = Split(gsXMLfilePath, "{[~]}")

        ' Checked and unchecked codes default to 1 and 0 until a file supplies its own.
        iChecked = 1 : bMultiSelectionAvilable = False : iUnChecked = 0
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim DatasetXMl As DataSet
            Dim DtbData, DtbDropDownOptions As DataTable
            For Each sPath As String In aStrMsg
                ' The previous file's DataSet is disposed before the next file is read.
                If Not IsNothing(DatasetXMl) Then
                    DatasetXMl.Dispose()
                    DatasetXMl = Nothing
                End If
                DatasetXMl = New DataSet("DevIno5")
                ' A file that cannot be read is reported and skipped; the remaining files still
                ' import.
                Try
                    DatasetXMl.ReadXml(sPath)
                Catch exp As Exception
                    showErrorMessage(exp)
                    Continue For
                End Try

                DtbData = DatasetXMl.Tables(0)
                Dim sAreaName, sAreaId, sAreaNid As String
                Dim sTimeperiod As String = ""
                Dim sTimePeriodName As String
                Dim sSourceName As String
                ' The file-wide time period and source are fallbacks for rows that carry no value
                ' of their own.
                sTimeperiod = GetTimeperiodNID(DtbData)

                Dim iSourceNid As Integer = 0
                iSourceNid = GetSourceNid(DtbData)
                ' The AREA row's value is split on "{([~])}" into NId, ID and name. If the file
                ' has no AREA row, the index throws, and the outer Catch ends the whole import.
                Dim aStrArea As String() = Split(DtbData.Select("key = 'AREA'")(0).Item("DATA_VALUE").ToString, "{([~])}")

                ' With fewer than three area parts, nothing from this file is imported.
                If aStrArea.Length >= 3 Then
                    sAreaNid = removeQuotes(aStrArea(0))
                    sAreaId = removeQuotes(aStrArea(1))
                    sAreaName = removeQuotes(aStrArea(2))

                    ' An area already present by ID is updated with the file's NId and ID;
                    ' otherwise it goes into the blank area table.
                    Dim DtbCheckArea As DataTable = gDBConnection.ExecuteDataset(gQuery.compareArea(sAreaId, True)).Tables(0)
                    Dim iAreaNId As Integer
                    If DtbCheckArea.Rows.Count > 0 Then
                        iAreaNId = DtbCheckArea.Rows(0).Item("Area_NId")
                        gDBConnection.executeNonQuery(gQuery.UpdateArea(iAreaNId, sAreaNid, sAreaId))
                    Else
                        gDBConnection.executeNonQuery(gQuery.InsertBlankTable(sAreaNid, sAreaId, ""))
                    End If
                    DtbCheckArea.Dispose()
                    DtbCheckArea = Nothing

                    ' MultipleOptionValsTable overrides the codes stored for checked and unchecked
                    ' options. Its Value strings are converted to Integer on assignment.
                    If DatasetXMl.Tables.Contains("MultipleOptionValsTable") Then
                        With DatasetXMl.Tables("MultipleOptionValsTable")
                            iChecked = .Select("Item='Checked'")(0).Item("Value").ToString
                            iUnChecked = .Select("Item='Unchecked'")(0).Item("Value").ToString
                        End With
                    Else
                        iChecked = 1 : iUnChecked = 0
                    End If
                    ' Rows are skipped when I_Gid is the text "null" in any case, when DATA_VALUE
                    ' is empty, or when AnsType is AGGREGATE.
                    For iRowCount = 0 To DtbData.Rows.Count - 1
                        bMultiSelectionAvilable = False
                        If DtbData.Rows(iRowCount).Item("I_Gid").ToString.ToLower = "null" Or DtbData.Rows(iRowCount).Item("DATA_VALUE").ToString.Length = 0 Then Continue For

                        Dim sIndName As String = DtbData.Rows(iRowCount).Item("IUS")
                        Dim sCheck As String
                        If DtbData.Rows(iRowCount).Item("AnsType").ToString.ToUpper = "AGGREGATE" Then Continue For
                        sCheck = DtbData.Rows(iRowCount).Item("Key")
                        ' The time period, publisher, area, latitude, longitude and interviewer
                        ' rows carry metadata, not indicator values.
                        If sCheck.ToLower = "timeperiod" Or sCheck.ToLower = "SRC_PUBLISHER".ToLower Or sCheck.ToLower = "AREA".ToLower Or _
                            sCheck.ToLower = "LATITUDE".ToLower Or sCheck.ToLower = "LONGITUDE".ToLower Or _
                                    sCheck.ToLower = "NAME_INTERVIEWER".ToLower Then Continue For
                        Dim timeId As String = Nothing
                        ' The TIMEPERIOD column of the first row with this key overrides the
                        ' file's period; a blank result falls back to the file-wide value. The
                        ' source works the same way, where 0 means none.
                        timeId = GetTimeperiodNID(DtbData, sCheck)
                        If timeId.ToString.Trim.Length = 0 Then
                            timeId = sTimeperiod
                        End If
                        Dim iSourceNidnew As Integer = 0
                        iSourceNidnew = GetSourceNid(DtbData, sCheck)
                        If IsNothing(iSourceNidnew) OrElse iSourceNidnew = 0 Then
                            iSourceNidnew = iSourceNid
                        End If
                        Dim sSourceid As String = IIf(IsDBNull(DtbData.Rows(iRowCount).Item("S_Gid")), "", DtbData.Rows(iRowCount).Item("S_Gid"))
                        Dim sIndiid As String = IIf(IsDBNull(DtbData.Rows(iRowCount).Item("I_Gid")), "", DtbData.Rows(iRowCount).Item("I_Gid"))
                        Dim sUnitId As String = IIf(IsDBNull(DtbData.Rows(iRowCount).Item("U_Gid")), "", DtbData.Rows(iRowCount).Item("U_Gid"))
                        Dim sdata As String = removeQuotes(DtbData.Rows(iRowCount).Item("DATA_VALUE"))
                        Dim aStrMultiDesrc() As String
                        Dim aStarDataValue() As String

                        ' The CH, SRB and SCB answer types hold several options. Str_ID lists the
                        ' option IDs and DATA_VALUE the matching flags, paired by position. For
                        ' example, Str_ID "a,b,c" with data "1,0,1" produces three saves.
                        If CStr(IIf(IsDBNull(DtbData.Rows(iRowCount).Item("AnsType")), "", DtbData.Rows(iRowCount).Item("AnsType"))) = "CH" Or _
                            CStr(IIf(IsDBNull(DtbData.Rows(iRowCount).Item("AnsType")), "", DtbData.Rows(iRowCount).Item("AnsType"))) = "SRB" Or _
                                CStr(IIf(IsDBNull(DtbData.Rows(iRowCount).Item("AnsType")), "", DtbData.Rows(iRowCount).Item("AnsType"))) = "SCB" Then

                            aStrMultiDesrc = Split(DtbData.Rows(iRowCount).Item("Str_ID"), ",")
                            aStarDataValue = Split(sdata, ",")
                            bMultiSelectionAvilable = True
                        End If

                        If bMultiSelectionAvilable Then
                            DtbDropDownOptions = DatasetXMl.Tables(1)
                            Dim iSubGid_NId As Integer
                            For iMultiRow As Integer = 0 To aStrMultiDesrc.Length - 1
                                iSubGid_NId = -1
                                ' In each option row, column 2 is the subgroup Gid used for the
                                ' IUS lookup and column 1 is the subgroup name passed to the
                                ' insert and to saveData.
                                Dim aStarDesc() As DataRow = DtbDropDownOptions.Select("ID = '" & aStrMultiDesrc(iMultiRow) & "'")
                                Dim dtbIUSCheck As DataTable = gDBConnection.ExecuteDataset(gQuery.checkIUSValuesExistsbyGid(sIndiid, sUnitId, aStarDesc(0).Item(2))).Tables(0)
                                ' An existing IUS supplies its IUSNId. Otherwise a new IUS is
                                ' inserted with the XML file name as its source, and iSubGid_NId
                                ' stays -1 for this save.
                                If dtbIUSCheck.Rows.Count > 0 Then
                                    iSubGid_NId = dtbIUSCheck.Rows(0).Item("IUSNId")
                                Else
                                    insertIUS_IUSUM(sIndName, "", aStarDesc(0).Item(1), , , , System.IO.Path.GetFileName(sPath))
                                End If
                                dtbIUSCheck.Dispose()
                                dtbIUSCheck = Nothing
                                If Not IsNothing(aStarDataValue(iMultiRow)) Then
                                    ' A flag of "1" is stored as the checked code; any other flag
                                    ' is stored as the unchecked code.
                                    If aStarDataValue(iMultiRow) = "1" Then
                                        aStarDataValue(iMultiRow) = iChecked.ToString
                                    Else
                                        aStarDataValue(iMultiRow) = iUnChecked.ToString
                                    End If
                                End If

                                saveData(sIndName, "", aStarDesc(0).Item(1), sAreaNid, iAreaNId, sAreaId, sTimePeriodName, timeId, iSubGid_NId, _
                                         sSourceName, iSourceNidnew, removeRegionalThousandSeperator(aStarDataValue(iMultiRow)), -1, "", -1, -1, -1)
                            Next
                        Else
                            ' A single-value row uses S_Gid as the third Gid when looking up its
                            ' IUS.
                            Dim iSubGid_NId As Integer = -1
                            Dim dtbIUSCheck As DataTable = gDBConnection.ExecuteDataset(gQuery.checkIUSValuesExistsbyGid(sIndiid, sUnitId, sSourceid)).Tables(0)
                            If dtbIUSCheck.Rows.Count > 0 Then
                                iSubGid_NId = dtbIUSCheck.Rows(0).Item("IUSNId")
                            Else
                                insertIUS_IUSUM(sIndName, "", "", , , , System.IO.Path.GetFileName(sPath))
                            End If
                            dtbIUSCheck.Dispose()
                            dtbIUSCheck = Nothing
                            saveData(sIndName, "", "", sAreaNid, iAreaNId, sAreaId, sTimePeriodName, timeId, iSubGid_NId, _
                                    sSourceName, iSourceNidnew, removeRegionalThousandSeperator(sdata), -1, "", -1, -1, -1)
                        End If
                    Next iRowCount

                End If
            Next sPath
        Catch ex As Exception
            showErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns the source NId, or 0 when the source text is blank or an error occurs. With no key,
    ''' the name comes from the SRC_PUBLISHER row's DATA_VALUE; with a key, from the SOURCE column
    ''' of the first row with that key.
    ''' </summary>
    Private Function GetSourceNid(ByRef dtbData As DataTable, Optional ByVal sKey As String = "") As Integer
        Dim iSource_Nid As Integer
        Try
            Dim sSource As String
            If sKey.Length = 0 Then
                sSource = dtbData.Select("key = 'SRC_PUBLISHER'")(0).Item("DATA_VALUE").ToString
            Else
                sSource = dtbData.Select("key = '" & sKey & "'")(0).Item("SOURCE").ToString
            End If
            If (IsDBNull(sSource)) Or sSource.Trim.Length = 0 Then
                Return 0
            End If
            sSource = removeQuotes(sSource)
            ' An existing source with this exact name is reused.
            Dim dtbSource As DataTable = gDBConnection.ExecuteDataset(gQuery.DB_SelectSource(sSource, False)).Tables(0)
            If dtbSource.Rows.Count > 0 Then
                iSource_Nid = dtbSource.Rows(0).Item("IC_Nid")
            Else

                ' For a new source, the text before the first "_" names the parent publisher.
                ' "Pub_Survey" finds or creates parent "Pub", whose second field holds "Survey",
                ' then adds child "Pub_Survey" under it.
                Dim astrtemp() As String = sSource.Split("_")

                If astrtemp.Length >= 2 Then
                    Dim dbIC_NIdCheck As DataTable = gDBConnection.ExecuteDataset(gQuery.DB_SelectSource(astrtemp(0), True)).Tables(0)
                    Dim IC_NIdCheck As String
                    If (dbIC_NIdCheck.Rows.Count > 0) Then
                        IC_NIdCheck = dbIC_NIdCheck.Rows(0).Item(0)
                    Else
                        ' The parent is inserted with 0 as its parent NId. SELECT @@IDENTITY
                        ' returns the key just generated on this connection, so it must run
                        ' straight after the insert.
                        gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, astrtemp(0), astrtemp(1), "", getGUID.ToUpper, 0, -1))
                        IC_NIdCheck = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, astrtemp(0), sSource, "", getGUID.ToUpper, IC_NIdCheck, -1))
                    iSource_Nid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    dbIC_NIdCheck.Dispose()
                    dbIC_NIdCheck = Nothing
                Else

                    ' A name without "_" is filed under a "Global" parent and stored as "Global_"
                    ' plus the name, so "Survey" becomes "Global_Survey".
                    Dim dbIC_NIdCheck As DataTable = gDBConnection.ExecuteDataset(gQuery.DB_SelectSource("Global", True)).Tables(0)
                    Dim IC_NIdCheck As String

                    If (dbIC_NIdCheck.Rows.Count > 0) Then
                        IC_NIdCheck = dbIC_NIdCheck.Rows(0).Item(0)
                    Else
                        gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, "Global", "", "", getGUID.ToUpper, 0, -1))
                        IC_NIdCheck = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    End If
                    gDBConnection.executeNonQuery(gQuery.DB_AddSource(Query.eQueryType.Insert, "Global", "Global_" & sSource, "", getGUID.ToUpper, IC_NIdCheck, -1))
                    iSource_Nid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY")
                    dbIC_NIdCheck.Dispose()
                    dbIC_NIdCheck = Nothing

                End If


            End If
            dtbSource.Dispose()
            dtbSource = Nothing
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
        Return iSource_Nid
    End Function

    ''' <summary>
    ''' Returns the time period NId as a string, or "" when the period is blank or an error occurs.
    ''' With no key, the period comes from the TIMEPERIOD row's DATA_VALUE; with a key, from the
    ''' TIMEPERIOD column of the first row with that key.
    ''' </summary>
    Private Function GetTimeperiodNID(ByRef dtbData As DataTable, Optional ByVal sKey As String = "") As String
        Dim sTime_Nid As String = ""
        Dim sTimeperiod As String = ""

        Try

            If sKey.Length = 0 Then
                sTimeperiod = dtbData.Select("Key = 'TIMEPERIOD'")(0).Item("DATA_VALUE").ToString
            Else
                sTimeperiod = dtbData.Select("Key = '" & sKey & "'")(0).Item("TIMEPERIOD").ToString
            End If

            If (IsDBNull(sTimeperiod)) OrElse sTimeperiod.Trim.Length = 0 Then
                Return sTime_Nid

            End If
            ' The period is looked up by name. A new one is inserted, and its NId is read with
            ' @@IDENTITY straight after the insert.
            Dim dtbTimeCheck As DataTable = gDBConnection.ExecuteDataset(gQuery.GetTimePeriod(sTimeperiod, Query.eIDType.NAMEs)).Tables(0)
            If dtbTimeCheck.Rows.Count > 0 Then
                sTime_Nid = dtbTimeCheck.Rows(0).Item(0).ToString
            Else
                gDBConnection.executeNonQuery(gQuery.DB_InsertUpdate_Time(Query.eQueryType.Insert, sTimeperiod, ""))
                sTime_Nid = gDBConnection.ExecuteScalar("SELECT @@IDENTITY").ToString
            End If
            dtbTimeCheck.Dispose()
            dtbTimeCheck = Nothing
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
        Return sTime_Nid
    End Function

    ''' <summary>
    ''' Fills the combo from mru1 to mru4 in the "mru_de_template_folders" section of pref.xml under
    ''' gsDAAppPath, skipping blank entries. The combo stays empty when the file is missing.
    ''' </summary>
    Private Sub setCombo()
        Try


            DI5_SelectionList.diprop_MultiSelect = False
            Dim iCount As Integer
            Dim sPreviousfolder As String = ""
            cmbFile.Items.Clear()
            If Not File.Exists(gsDAAppPath & "/pref.xml") Then Exit Sub

            Dim vobInifile As DI5_IniFileReader = New DI5_IniFileReader(gsDAAppPath & "/pref.xml")

            With vobInifile
                Try
                    For iCount = 1 To 4
                        sPreviousfolder = .GetIniValue("mru_de_template_folders", "mru" & CStr(iCount))
                        If sPreviousfolder.Length > 0 Then
                            cmbFile.Items.Add(sPreviousfolder)
                        End If
                    Next iCount
                Catch ex As Exception
                    showErrorMessage(ex)
                End Try
            End With
            vobInifile = Nothing
            ' The first remembered folder becomes the current text and list address.
            If cmbFile.Items.Count Then
                cmbFile.Text = cmbFile.Items(0)
                DI5_SelectionList.diprop_Address = cmbFile.Text
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pushes spath onto the four-slot MRU in pref.xml, dropping the oldest entry. A path already
    ''' in the list is stored again, not moved.
    ''' </summary>
    Private Sub fillcomboPref(ByVal spath As String)
        Try
            Dim iCount As Integer

            If Not File.Exists(gsDAAppPath & "/pref.xml") Then Exit Sub

            Dim vobInifile As DI5_IniFileReader = New DI5_IniFileReader(gsDAAppPath & "/pref.xml")

            With vobInifile
                ' Copying from slot 4 down to 2 reads each value before it is overwritten. For
                ' example, [A, B, C, D] with new E becomes [E, A, B, C].
                For iCount = 4 To 2 Step -1
                    .SetIniValue("mru_de_template_folders", "mru" & CStr(iCount), .GetIniValue("mru_de_template_folders", "mru" & CStr(iCount - 1)))
                Next iCount
                .SetIniValue("mru_de_template_folders", "mru1", spath)
                .OutputFilename = gsDAAppPath & "/pref.xml"
                .Save()
            End With
            vobInifile = Nothing

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
#End Region
End Class
