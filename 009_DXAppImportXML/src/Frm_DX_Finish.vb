''' <summary>
''' Completes an import wizard. When Finish is pressed it lists the chosen XML files, runs the bulk
''' save statements, drops five working tables, computes survey aggregates into the data records,
''' and copies the temporary database to the selected or chosen .mdb path. For each XML file it
''' finds the file's area, then adds that file's SUM and COUNT values into data records for every
''' ancestor of that area; it does the same for AVG and PERC only when gbMdbToImport is off. AVG and
''' PERC keep per-record divisors in msarrRecords and msarrPERC, and a final pass turns the
''' accumulated sums into averages and percentages. Composite index definitions from the first file
''' are then scored across all files, one row per area, and written back as data records.
''' </summary>
Public Class Frm_DX_Finish
    ''' <summary>
    ''' Entries have the form "Data_Nid,count", written by CalculateAvg. The count is how many file
    ''' values were added into that data record, and CalculateValueForAggregateType later uses it as
    ''' the divisor. Slots may be Nothing, because the first ReDim creates two slots but fills only
    ''' the last.
    ''' </summary>
    Dim msarrRecords() As String
    ''' <summary>
    ''' Entries have the form "Data_Nid,denominator", written by CalculatePercent. The denominator
    ''' grows by each file's denominator value. The final pass in CalculateValueForAggregateType
    ''' multiplies the stored numerator by 100 and divides by it.
    ''' </summary>
    Dim msarrPERC() As String
    ''' <summary>
    ''' Set by saveData. The Finish handler checks it right after each saveData call and returns
    ''' before dropping tables, aggregating or touching any database file.
    ''' </summary>
    Dim mbSaveFailed As Boolean

    ''' <summary>
    ''' Selects which prefix getTargetquestion strips and which answer-type checks
    ''' getTargetQuestionValue applies. PERCENT never reaches those checks as such, because
    ''' getTargetQuestionValue turns it into COUNT or SUM according to the chosen bracket.
    ''' </summary>
    Private Enum meAggType
        SUM = 0
        COUNT = 1  'Only For survey count
        AVG = 2
        PERCENT = 3
    End Enum

#Region " Form EXE "

    ''' <summary>
    ''' Runs once when the form loads, resetting the file list and caption before any Finish click
    ''' fills the list.
    ''' </summary>
    Private Sub Frm_DX_Finish_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        applyUserPRefrences()
    End Sub

    ''' <summary>
    ''' Runs on every activation, not only the first, so the navigation combo is rebuilt each time
    ''' the user returns to this form.
    ''' </summary>
    Private Sub Frm_DX_Finish_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        AppGeneral.makeNavigationCombo(uc_DI5_NavigationBar1)
    End Sub
#End Region

#Region " NavigationBar EVENTS "
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        AppGeneral.findAndDisplayThisAppForm(AppGeneral.getNavigationForm(AppGeneral.sFormNameArray, Me.Name, "NEXT"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        AppGeneral.removeForms(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.findAndDisplayThisAppForm(AppGeneral.getNavigationForm(AppGeneral.sFormNameArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' No Finally block restores the cursor here, so every early Exit Sub below resets it to
        ' Default itself.
        Me.Cursor = Cursors.WaitCursor
        ' With gbMdbToImport set, the result overwrites gsSelectedDatabasePath. Otherwise the user
        ' picks a target file in the save dialog.
        If gbMdbToImport Then
            saveData()
            If mbSaveFailed Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' Tables are dropped only after saveData has succeeded, and aggregation runs after the
            ' drop. The database file is copied last, once all of these steps have run.
            dropTables()
            CalculateValueForAggregateType()
            ' File.Copy without the overwrite flag throws when the target already exists, so the
            ' selected database is deleted first.
            System.IO.File.Delete(gsSelectedDatabasePath)
            System.IO.File.Copy(gsTempDatabasePath, gsSelectedDatabasePath)
        Else
            With dlgsaveFile
                ' Only .mdb files are offered. FileName is cleared so the dialog does not start
                ' with a name from an earlier Finish.
                .Filter = "Microsoft Access(*.mdb)|*.mdb"
                .FileName = ""
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' An OK result with an empty name is treated like Cancel: nothing is saved and
                    ' no file is written.
                    If .FileName = "" Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If


                    saveData()
                    If mbSaveFailed Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                    dropTables()
                    CalculateValueForAggregateType()

                    ' The existing target is removed because File.Copy without overwrite would
                    ' otherwise fail on it.
                    If System.IO.File.Exists(.FileName) Then
                        System.IO.File.Delete(.FileName)
                    End If
                    System.IO.File.Copy(gsTempDatabasePath, .FileName)
                Else
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End With
        End If
        ' Reached only after a completed save and copy in either branch. Every failure or cancel
        ' path exits earlier.
        AppGeneral.removeForms(False)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Picking this form's own name from the combo does nothing.
        If sFormName <> Me.Name Then
            AppGeneral.findAndDisplayThisAppForm(sFormName, Me)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Drives every aggregate step. It processes each XML file, then applies the average and
    ''' percent divisors, then computes composite indexes. Per-file data tables come from
    ''' fillXMLDataset; area, time period and source ids come from helper lookups; results are
    ''' written through gDBConnection.
    ''' </summary>
    Private Sub CalculateValueForAggregateType()
        Dim dtbSourceTbl As DataTable
        Dim dtsSourceDs As DataSet
        Dim iAreaNid As Integer
        Dim sXMLFile As String
        Dim arrXMLFile() As String
        Dim iArea_Parent_Nid As Integer
        Dim sDefaultTimePeriod As String
        Dim iDefaultSource_NId As Integer

        ' gsXMLfilePath holds several paths joined by "{[~]}". For example, "a.xml{[~]}b.xml"
        ' yields two files, processed in that order.
        arrXMLFile = Split(gsXMLfilePath, "{[~]}")
        Try

            Me.Cursor = Cursors.WaitCursor
            For Each sXMLFile In arrXMLFile

                ' getAreaNID writes its ByRef argument only when the area is found. Resetting here
                ' keeps the previous file's parent id from carrying over.
                iAreaNid = 0

                ' A file that fails to load leaves dtsSourceDs as Nothing and is skipped without
                ' any message.
                fillXMLDataset(dtsSourceDs, dtbSourceTbl, sXMLFile)
                If dtsSourceDs Is Nothing Then
                    Continue For
                End If

                sDefaultTimePeriod = Nothing
                ' Passing an empty key gives file-wide defaults. The aggregate helpers use these
                ' when a target question has no time period or source of its own.
                sDefaultTimePeriod = AppGeneral.GetTimeperiodNID(dtbSourceTbl, "")

                iDefaultSource_NId = 0
                iDefaultSource_NId = AppGeneral.GetSourceNid(dtbSourceTbl, "")

                ' The return value is the file's own area NId, or -1 if the area is not found.
                ' iAreaNid comes back holding that area's parent NId, and aggregation starts there
                ' and walks upward.
                iArea_Parent_Nid = getAreaNID(dtbSourceTbl, iAreaNid)

                ' SUM and COUNT always run for a found area. AVG and PERC also need the divisor
                ' arrays and the final pass, which are both limited to the non-mdb import.
                If iArea_Parent_Nid <> -1 Then
                    CalculateSum(dtbSourceTbl, sDefaultTimePeriod, iDefaultSource_NId, iAreaNid)
                    CalculateCount(dtbSourceTbl, sDefaultTimePeriod, iDefaultSource_NId, iAreaNid)
                    If Not gbMdbToImport Then
                        CalculateAvg(dtbSourceTbl, sDefaultTimePeriod, iDefaultSource_NId, iAreaNid)
                        CalculatePercent(dtbSourceTbl, sDefaultTimePeriod, iDefaultSource_NId, iAreaNid)
                    End If
                End If
            Next

            Dim i As Integer
            Dim iNId As Integer
            Dim iCountRecords As Integer
            Dim sVal As String
            ' This pass runs after all files, so each count in msarrRecords already covers every
            ' file that added into that record.
            If Not IsNothing(msarrRecords) And Not gbMdbToImport Then
                For i = 0 To msarrRecords.Length - 1
                    If IsNothing(msarrRecords(i)) Then Continue For
                    If Not msarrRecords(i).Length > 0 Then Continue For
                    ' The part before the comma is the Data_Nid and the part after it is the
                    ' number of values summed.
                    iNId = Split(msarrRecords(i), ",")(0)
                    iCountRecords = Split(msarrRecords(i), ",")(1)
                    sVal = gDBConnection.ExecuteDataset(gQuery.getDataValue(iNId)).Tables(0).Rows(0)(0).ToString
                    ' Example: a stored sum of 45 with the entry "57,3" is written back as 15. The
                    ' stored value is read as a Double before the division.
                    sVal = CDbl(sVal) / iCountRecords
                    gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(iNId, sVal))
                Next
            End If

            ' Example: a stored numerator of 12 with the entry "88,48" is written back as 12 * 100
            ' / 48 = 25.
            If Not IsNothing(msarrPERC) And Not gbMdbToImport Then
                Dim iCountDenominator As Double
                Dim iNId_Perc As Integer
                Dim sVal_Perc As String

                For i = 0 To msarrPERC.Length - 1
                    If IsNothing(msarrPERC(i)) Then Continue For
                    If Not msarrPERC(i).Length > 0 Then Continue For
                    iNId_Perc = Split(msarrPERC(i), ",")(0)
                    ' Held as a Double because the denominator may be an accumulated SUM, not only
                    ' a count.
                    iCountDenominator = Split(msarrPERC(i), ",")(1)
                    sVal_Perc = gDBConnection.ExecuteDataset(gQuery.getDataValue(iNId_Perc)).Tables(0).Rows(0)(0).ToString
                    sVal_Perc = (CDbl(sVal_Perc) * 100) / iCountDenominator
                    gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(iNId_Perc, sVal_Perc))
                Next
            End If
            ' Runs after averages and percentages are final. It rereads the XML files rather than
            ' using the values written above.
            CalculateCompositeIndex()
            System.Threading.Thread.Sleep(1000)
        Catch ex As Exception
            ' Any exception stops the remaining files and passes and is shown to the user. The
            ' Finally block still restores the cursor.
            AppGeneral.showErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only COM definitions in the first XML file are scored. For each one, a row is built for the
    ''' first file's area, then one row is added for each later file whose area is new and whose COM
    ''' entry has the same number of targets. Every row is scored and its composite index is written
    ''' to the data records.
    ''' </summary>
    Private Sub CalculateCompositeIndex()
        Dim dtbSourceTbl As DataTable
        Dim dtsSourceDs As DataSet
        Dim iAreaNid As Integer
        Dim sXMLFile As String = ""
        Dim arrXMLFile() As String
        Dim iArea_Parent_Nid As Integer
        Dim sDefaultTimePeriod As String
        Dim iDefaultSource_NId As Integer

        arrXMLFile = Split(gsXMLfilePath, "{[~]}")

        Try
            Me.Cursor = Cursors.WaitCursor
            ' The first file defines the COM questions, the scale and the decimal places used for
            ' all areas.
            sXMLFile = arrXMLFile(0)

            fillXMLDataset(dtsSourceDs, dtbSourceTbl, sXMLFile)
            If dtsSourceDs Is Nothing Then
                Exit Try
            End If

            ' Each row found here is one composite definition. Its Data_Value carries the
            ' formatting, the scale and the weighted target questions.
            Dim drCOMs() As DataRow = dtbSourceTbl.Select("AnsType='Aggregate' and Data_Value like 'COM,%'")

            For iCom As Integer = 0 To drCOMs.Length - 1
                Dim drCom As DataRow = drCOMs(iCom)
                Dim iTotComTargetQuestions As Integer
                Dim sBasicComDataValue As String = ""
                Dim sarrComDataValue() As String = Nothing

                sDefaultTimePeriod = Nothing
                sDefaultTimePeriod = AppGeneral.GetTimeperiodNID(dtbSourceTbl, "")

                iDefaultSource_NId = 0
                iDefaultSource_NId = AppGeneral.GetSourceNid(dtbSourceTbl, "")

                Dim iIUSNID As Integer
                ' Unlike the aggregate path, the return value is used here: it is the first file's
                ' own area NId, and it keys that file's row in dtbCom.
                iArea_Parent_Nid = getAreaNID(dtbSourceTbl, iAreaNid)

                If iArea_Parent_Nid <> -1 Then
                    Dim sKey As String = drCom("Key").ToString
                    ' Matching getBasicValue_COM's parameter order, sBasicComDataValue comes back
                    ' holding the time period id and iTotComTargetQuestions the source NId. Both
                    ' are then stored in the COM row.
                    getBasicValue_COM(sKey, dtbSourceTbl, sBasicComDataValue, sDefaultTimePeriod, iTotComTargetQuestions, iDefaultSource_NId, iIUSNID)

                    ' -1 means no IUS record matches the row's indicator, unit and subgroup ids,
                    ' so this definition is skipped.
                    If iIUSNID <> -1 Then
                        Dim sValue As String = drCom("Data_Value").ToString
                        If sValue <> Nothing AndAlso sValue.Length <> 0 Then
                            sValue = Trim(sValue.Replace("COM,", ""))
                            ' Example: "COM,[2],[0],[100],[Q5,60,True],[Q7,40,False]" becomes
                            ' "[2]", "0]", "100]", "Q5,60,True]", "Q7,40,False]". This gives 2
                            ' decimal places, a scale from 0 to 100, and two targets.
                            sarrComDataValue = Split(sValue, ",[")
                            Dim iFloatingPoints As Integer = sarrComDataValue(0).Substring(1, sarrComDataValue(0).Length - 2)
                            Dim iMinimum_Scale As Integer = sarrComDataValue(1).Substring(0, sarrComDataValue(1).Length - 1)
                            Dim iMaximum_Scale As Integer = sarrComDataValue(2).Substring(0, sarrComDataValue(2).Length - 1)

                            Dim iTotcomColumns As Integer
                            'Only target weights count
                            iTotcomColumns = sarrComDataValue.Length - 3

                            ' The table gets one column set per target, so its width depends on
                            ' the first file's target count.
                            Dim dtbCom As DataTable = CreateTable_CompositeIndex(iTotcomColumns)
                            saveValueInComTbl(dtbCom, dtbSourceTbl, iTotcomColumns, sarrComDataValue, iArea_Parent_Nid, iIUSNID, sBasicComDataValue, iTotComTargetQuestions, iMinimum_Scale, iMaximum_Scale)

                            ' Index 0 was already used above, so the other files start at 1.
                            For i As Integer = 1 To arrXMLFile.Length - 1
                                sXMLFile = arrXMLFile(i)
                                Dim sAreaComDataValue As String = ""
                                Dim sTimePeriod_NId2 As String
                                Dim dtsSourceDs2 As DataSet
                                Dim dtbSourceTbl2 As DataTable
                                Dim iAreaNid2 As Integer
                                Dim iSource_NId2 As Integer
                                Dim iAreaSource_NId2 As Integer
                                Dim iUSNID2 As Integer

                                fillXMLDataset(dtsSourceDs2, dtbSourceTbl2, sXMLFile)
                                If dtsSourceDs2 Is Nothing Then
                                    Continue For
                                End If

                                Dim arrdrCOMs2() As DataRow
                                ' A later file contributes only if it holds a row with the same
                                ' COM key.
                                arrdrCOMs2 = dtbSourceTbl2.Select("Key='" & sKey & "'")

                                If arrdrCOMs2.Length > 0 Then

                                    'get default timeperiod nid
                                    sTimePeriod_NId2 = Nothing
                                    sTimePeriod_NId2 = AppGeneral.GetTimeperiodNID(dtbSourceTbl2, "")

                                    'get Default Source_NId
                                    iSource_NId2 = 0
                                    iSource_NId2 = AppGeneral.GetSourceNid(dtbSourceTbl2, "")

                                    ' Assigning the return value over the ByRef argument leaves
                                    ' iAreaNid2 holding this file's own area, not its parent.
                                    iAreaNid2 = getAreaNID(dtbSourceTbl2, iAreaNid2)
                                    If iAreaNid2 <> -1 Then
                                        ' Because of this check, an area that appears in several
                                        ' files keeps the values from the first of them.
                                        If dtbCom.Select("Area_Nid =" & iAreaNid2).Length <= 0 Then 'if already added skip the record.
                                            getBasicValue_COM(sKey, dtbSourceTbl2, sAreaComDataValue, sTimePeriod_NId2, iAreaSource_NId2, iSource_NId2, iUSNID2)
                                            If iUSNID2 <> -1 Then

                                                'find areacomdatavalue
                                                Dim sacDataValue As String = arrdrCOMs2(0)("Data_Value").ToString

                                                If sacDataValue <> Nothing AndAlso sacDataValue.Length <> 0 Then

                                                    sacDataValue = Trim(sacDataValue.Replace("COM,", ""))
                                                    Dim sarrAreaComDataValue() As String
                                                    sarrAreaComDataValue = Split(sacDataValue, ",[")

                                                    If iTotcomColumns = sarrAreaComDataValue.Length - 3 Then 'if Valid COM then only check count of target
                                                        ' The scale from the first file is stored even when
                                                        ' this file's own COM entry lists a different scale.
                                                        saveValueInComTbl(dtbCom, dtbSourceTbl2, iTotcomColumns, sarrAreaComDataValue, iAreaNid2, iUSNID2, sAreaComDataValue, iAreaSource_NId2, iMinimum_Scale, iMaximum_Scale)
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If
                                End If
                            Next

                            If Not IsNothing(dtbCom) AndAlso dtbCom.Rows.Count > 0 Then

                                ' First pass: scores each row from its normalised target values.
                                ' The second loop needs every Score before it can scale them.
                                For Each drCompData As DataRow In dtbCom.Rows
                                    Dim dblScore As Double = 0
                                    For iColCount As Integer = 1 To iTotcomColumns
                                        Dim dblMaxVal As Double = 0
                                        Dim dblMinVal As Double = 0
                                        dblMaxVal = 0
                                        dblMinVal = 0
                                        'get max value
                                        dblMinVal = Val(dtbCom.Select("[Ind_" & iColCount & "]=MAX([Ind_" & iColCount & "])")(0).Item("Ind_" & iColCount))
                                        'get min value
                                        dblMaxVal = Val(dtbCom.Select("[Ind_" & iColCount & "]=MIN([Ind_" & iColCount & "])")(0).Item("Ind_" & iColCount))

                                        ' The Select calls above take column extremes across all
                                        ' areas: dblMinVal receives the column's largest value and
                                        ' dblMaxVal its smallest.
                                        Dim dblScoreValue As Double = drCompData("Ind_" & iColCount)
                                        Dim bHighisGood As Boolean = drCompData("HighIsGood_" & iColCount)
                                        Dim dblWeight As Double = drCompData("Weight_" & iColCount)

                                        Dim dblIndexRes As Double
                                        ' Example with column values 10, 20 and 40 and this row at
                                        ' 20: high-is-good gives (20-10)/(40-10) = 0.333,
                                        ' otherwise (40-20)/30 = 0.667. Equal extremes give 1.
                                        If dblMinVal = dblMaxVal Then
                                            dblIndexRes = 1
                                        ElseIf bHighisGood Then
                                            dblIndexRes = (dblScoreValue - dblMaxVal) / (dblMinVal - dblMaxVal)
                                        Else
                                            dblIndexRes = (dblScoreValue - dblMinVal) / (dblMaxVal - dblMinVal)
                                        End If
                                        drCompData("Index_" & iColCount) = dblIndexRes

                                        dtbCom.AcceptChanges()
                                        ' Each target adds its index multiplied by its weight, and
                                        ' the Score line then divides by 100. For example, 0.5*60
                                        ' + 1*40 = 70, giving a score of 0.7.
                                        dblScore = dblScore + (dblIndexRes * dblWeight)
                                    Next

                                    drCompData("Score") = dblScore / 100
                                    dtbCom.AcceptChanges()
                                Next

                                'calculate composite index
                                For Each drCompData As DataRow In dtbCom.Rows
                                    Dim dblMax_ScoreVal As Double = 0

                                    Dim dblMin_ScoreVal As Double = 0

                                    ' The minimum and maximum are taken over all rows and are the
                                    ' same on every iteration.
                                    dblMin_ScoreVal = dtbCom.Select("[Score]=Min([Score])")(0).Item("Score")
                                    dblMax_ScoreVal = dtbCom.Select("[Score]=MAX([Score])")(0).Item("Score")

                                    Dim dblCompositeIndex As Double
                                    ' When every area has the same score, each one is given the
                                    ' top of the scale.
                                    If dblMax_ScoreVal - dblMin_ScoreVal = 0 Then
                                        dblCompositeIndex = iMaximum_Scale
                                    Else
                                        ' Example: on a 0 to 100 scale with scores 0.2, 0.5 and
                                        ' 0.8, the row scoring 0.5 gets 0 + (0.3/0.6)*100 = 50.
                                        dblCompositeIndex = iMinimum_Scale + ((drCompData("Score") - dblMin_ScoreVal) / (dblMax_ScoreVal - dblMin_ScoreVal) * (iMaximum_Scale - iMinimum_Scale))
                                    End If
                                    ' Rounded to the decimal places taken from the first bracket
                                    ' of the COM definition.
                                    dblCompositeIndex = Math.Round(dblCompositeIndex, iFloatingPoints)
                                    drCompData("CompositeIndex") = dblCompositeIndex
                                    dtbCom.AcceptChanges()

                                    ' An existing data record for this IUS, area, time period and
                                    ' source is updated; otherwise a new record is created.
                                    Dim dtbComPosite As DataTable = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(drCompData("IUSNID").ToString, drCompData("Area_NID").ToString, drCompData("Timeperiod_NID").ToString, drCompData("Source_NID").ToString)).Tables(0)
                                    If dtbComPosite.Rows.Count > 0 Then

                                        gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(dtbComPosite.Rows(0)("Data_Nid"), dblCompositeIndex))
                                    Else
                                        gDBConnection.executeNonQuery(gQuery.CreateRecordInData(drCompData("IUSNID").ToString, drCompData("Area_NID").ToString, drCompData("Timeperiod_NID").ToString, drCompData("Source_NID").ToString, dblCompositeIndex))
                                    End If
                                    dtbComPosite = Nothing
                                Next

                                dtbCom.Dispose()
                                dtbCom = Nothing
                            End If

                        End If
                    End If

                End If
            Next

        Catch ex As Exception
            AppGeneral.showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one dtbCom row for an area. Each target's value, weight and direction go into that
    ''' target's numbered columns, while the shared ids and scale are rewritten for every target.
    ''' </summary>
    Private Sub saveValueInComTbl(ByRef dtbCom As DataTable, _
                            ByVal dtbSourceTbl As DataTable, _
                            ByVal iTotTargetquestions As Integer, _
                            ByVal sarrComDataValue() As String, _
                            ByVal iArea_nid As Integer, _
                            ByVal IUSNID As Integer, _
                            ByVal sTimePeriod_NId As String, _
                            ByVal Source_NId As Integer, _
                            ByVal iMin_Scale As Integer, _
                            ByVal iMax_Scale As Integer)
        Dim drComWise As DataRow
        Dim dblTrgValue As Double
        Dim bHighIsGood As Boolean
        Dim iWeight As Integer

        'Target questions
        For iTrgCount As Integer = 1 To iTotTargetquestions
            ' Entries 0 to 2 are decimal places, minimum and maximum, so target n is at index n +
            ' 2.
            Dim sQN As String = sarrComDataValue(iTrgCount + 2)
            dblTrgValue = Me.getTargetQuestionDataValue(dtbSourceTbl, sQN, iWeight, bHighIsGood)
            ' The first target creates the row. Later targets find it again by Area_Nid, which
            ' relies on the area having only that one row.
            If iTrgCount = 1 Then
                drComWise = dtbCom.NewRow
            Else
                drComWise = dtbCom.Select("Area_Nid=" & iArea_nid)(0)
            End If

            drComWise("Area_NID") = iArea_nid
            drComWise("IUSNID") = IUSNID
            drComWise("Timeperiod_NID") = sTimePeriod_NId
            drComWise("Source_NID") = Source_NId
            drComWise("Min_Scale") = iMin_Scale
            drComWise("Max_Scale") = iMax_Scale
            drComWise("Ind_" & iTrgCount) = dblTrgValue
            drComWise("Weight_" & iTrgCount) = iWeight
            drComWise("HighIsGood_" & iTrgCount) = bHighIsGood
            drComWise("Index_" & iTrgCount) = 0

            If iTrgCount = 1 Then
                ' The row is added only once. Later targets change it in place through the row
                ' fetched by Select.
                dtbCom.Rows.Add(drComWise)
            End If
            dtbCom.AcceptChanges()
            drComWise = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Reads a target entry such as "Q5,60,True]" as key Q5, weight 60 and high-is-good True. It
    ''' returns the key row's Numeric_value, or 0 when the entry does not start with Q, the key is
    ''' absent or the value is empty. In the 0 cases the ByRef weight and direction are left as they
    ''' were.
    ''' </summary>
    Private Function getTargetQuestionDataValue(ByVal dtbSourceTbl As DataTable, _
        ByVal sTrgQuest As String, ByRef iWeight As Integer, ByRef bHighIsGood As Boolean) As Double

        If sTrgQuest.StartsWith("Q") Then
            sTrgQuest = sTrgQuest.Replace("[", "")
            sTrgQuest = sTrgQuest.Replace("]", "")

            Dim sarrTrgDetail() As String = Split(sTrgQuest, ",")

            If sarrTrgDetail.Length = 0 Then Return 0

            iWeight = CInt(sarrTrgDetail(1))
            ' The text is converted to Boolean, so it must be convertible, for example True or
            ' False.
            bHighIsGood = sarrTrgDetail(2)

            Dim arrdrTrg() As DataRow = dtbSourceTbl.Select("Key='" & sarrTrgDetail(0) & "'")
            If arrdrTrg.Length > 0 Then
                ' An empty Numeric_value gives 0. Otherwise the text is converted to Double on
                ' return.
                Return IIf(arrdrTrg(0)("Numeric_value").ToString.Length = 0, 0, arrdrTrg(0)("Numeric_value").ToString)
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Looks up a key's time period and source, falling back to the given defaults, and its IUS NId
    ''' from the row's S_Gid, I_Gid and U_Gid. All results return through ByRef arguments. A key
    ''' missing from the table makes the (0) index throw.
    ''' </summary>
    Private Sub getBasicValue_COM(ByRef sKey As String, _
        ByRef dtbData As DataTable, ByRef sTimePeriod_NId As String, _
        ByRef sDefaultTimePeriod_NId As String, ByRef Source_NId As Integer, _
        ByRef iDefaultSource_NId As Integer, ByRef IUSNId As Integer)

        Dim drData As DataRow = dtbData.Select("Key='" & sKey & "'")(0)
        Dim sGId As String = ""
        Dim sIndicator As String = ""
        Dim sUnit As String = ""

        sTimePeriod_NId = Nothing
        sTimePeriod_NId = AppGeneral.GetTimeperiodNID(dtbData, sKey)
        ' An empty time period for the key falls back to the file-wide default.
        If sTimePeriod_NId.Trim.Length = 0 Then
            sTimePeriod_NId = sDefaultTimePeriod_NId
        End If

        'get Source_NId
        Source_NId = 0
        Source_NId = AppGeneral.GetSourceNid(dtbData, sKey)
        ' A source NId of 0 falls back to the file-wide default.
        If IsNothing(Source_NId) OrElse Source_NId = 0 Then
            Source_NId = iDefaultSource_NId
        End If

        ' DBNull ids become empty strings before the IUS lookup.
        sGId = IIf(IsDBNull(drData("S_Gid")), "", drData("S_Gid"))
        sIndicator = IIf(IsDBNull(drData("I_Gid")), "", drData("I_Gid"))
        sUnit = IIf(IsDBNull(drData("U_Gid")), "", drData("U_Gid"))

        'Get IUSNid
        IUSNId = getIUSNid(sIndicator, sUnit, sGId)
    End Sub

    ''' <summary>
    ''' The table holds six fixed columns, four columns for each target and two result columns. For
    ''' example, two targets give 6 + 8 + 2 = 16 columns.
    ''' </summary>
    Private Function CreateTable_CompositeIndex(ByVal iTotTragetCols As Integer) As DataTable
        Dim dtbCom As New DataTable("COM")
        Dim dcArea_Nid As New DataColumn("Area_NID", GetType(Double))
        Dim dcIUSNId As New DataColumn("IUSNID", GetType(Double))
        Dim dcTimePeriod_Nid As New DataColumn("Timeperiod_NID", GetType(String))
        Dim dcSource_Nid As New DataColumn("Source_NID", GetType(Double))
        Dim dcMinScale As New DataColumn("Min_Scale", GetType(Double))
        Dim dcMaxScale As New DataColumn("Max_Scale", GetType(Double))

        dtbCom.Columns.Add(dcArea_Nid)
        dtbCom.Columns.Add(dcIUSNId)
        dtbCom.Columns.Add(dcTimePeriod_Nid)
        dtbCom.Columns.Add(dcSource_Nid)
        dtbCom.Columns.Add(dcMinScale)
        dtbCom.Columns.Add(dcMaxScale)

        For i As Integer = 1 To iTotTragetCols
            dtbCom.Columns.Add(New DataColumn("Ind_" & i, GetType(Double)))
            dtbCom.Columns.Add(New DataColumn("Weight_" & i, GetType(Double)))
            dtbCom.Columns.Add(New DataColumn("HighIsGood_" & i, GetType(Double)))
            dtbCom.Columns.Add(New DataColumn("Index_" & i, GetType(Double)))
        Next

        dtbCom.Columns.Add(New DataColumn("Score", GetType(Double)))
        dtbCom.Columns.Add(New DataColumn("CompositeIndex", GetType(Double)))

        Return dtbCom
    End Function

    ''' <summary>
    ''' For each PERC definition, adds the numerator bracket's value into the data record at each
    ''' ancestor area. The denominator bracket's value goes into msarrPERC under that record's
    ''' Data_Nid, so the final pass can compute value * 100 / denominator.
    ''' </summary>
    Private Sub CalculatePercent(ByRef dtbData As DataTable, _
                        ByRef sDefaultTimePeriod_NId As String, _
                        ByRef iDefaultSource_NId As Integer, _
                        ByRef iAreaParentNid As Integer)
        Dim iIUSNId_Perc, iTotalRows_Perc As Integer
        Dim sKey_Perc As String, sTimePeriod_Perc As String
        Dim iSource_NId_Perc As Integer

        Dim drPERCs() As DataRow = dtbData.Select("AnsType='Aggregate' and Data_Value like 'PERC,%'")

        For Each drPERC As DataRow In drPERCs
            Dim dblValue_Perc, dblValue_denom As Double
            Dim sValue As String
            Dim iParentAreaNId As Integer

            ' True selects the first bracket, the numerator. The second call below, with False,
            ' selects the bracket after "],[".
            dblValue_Perc = getTargetQuestionValue(meAggType.PERCENT, drPERC, dtbData, sTimePeriod_Perc, sKey_Perc, sDefaultTimePeriod_NId, iSource_NId_Perc, iDefaultSource_NId, iTotalRows_Perc, iIUSNId_Perc, True)
            If IsNothing(dblValue_Perc) Then
                dblValue_Perc = 0
            End If

            dblValue_denom = getTargetQuestionValue(meAggType.PERCENT, drPERC, dtbData, sTimePeriod_Perc, sKey_Perc, sDefaultTimePeriod_NId, iSource_NId_Perc, iDefaultSource_NId, iTotalRows_Perc, iIUSNId_Perc, False)

            If Not IsNothing(dblValue_denom) Then

                ' A zero denominator skips this definition entirely, so no record or msarrPERC
                ' entry is created for it.
                If dblValue_denom = 0 Then Continue For

                ' Starts at the parent area passed in. Each ancestor gets the same addition until
                ' the parent id is -1 or the area lookup returns no row.
                iParentAreaNId = iAreaParentNid 'Need to check aggregation for all parent area.
                Do Until iParentAreaNId = -1

                    Dim dtbData_VAL As DataTable = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(iIUSNId_Perc, iParentAreaNId, sTimePeriod_Perc, iSource_NId_Perc)).Tables(0)

                    If dtbData_VAL.Rows.Count > 0 Then
                        ' Adds this file's numerator to the stored value. The matching msarrPERC
                        ' entry then gains this file's denominator.
                        sValue = CDbl(dtbData_VAL.Rows(0)("Data_Value")) + dblValue_Perc
                        gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(dtbData_VAL.Rows(0)("Data_Nid"), sValue))


                        Dim iPerc As Integer
                        For iPerc = 0 To msarrPERC.Length - 1
                            Dim sValPerc() As String = Split(msarrPERC(iPerc), ",")
                            If sValPerc.Length > 0 Then
                                If sValPerc(0) = dtbData_VAL.Rows(0)("Data_Nid").ToString Then
                                    msarrPERC(iPerc) = sValPerc(0) & "," & CDbl(sValPerc(1)) + dblValue_denom
                                End If
                            End If
                        Next
                    Else
                        ' A new record starts with this file's numerator and gets an msarrPERC
                        ' entry holding this file's denominator.
                        sValue = dblValue_Perc
                        gDBConnection.executeNonQuery(gQuery.CreateRecordInData(iIUSNId_Perc, iParentAreaNId, sTimePeriod_Perc, iSource_NId_Perc, sValue))


                        ' The first ReDim makes two slots and fills only the last. Later ones grow
                        ' the array by one slot.
                        If msarrPERC Is Nothing Then
                            ReDim Preserve msarrPERC(1)
                        Else
                            ReDim Preserve msarrPERC(msarrPERC.Length)
                        End If
                        ' The new record's Data_Nid is read back with the same four keys, so it
                        ' can be stored as the entry key.
                        msarrPERC(msarrPERC.Length - 1) = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(iIUSNId_Perc, iParentAreaNId, sTimePeriod_Perc, iSource_NId_Perc)).Tables(0).Rows(0)("Data_Nid").ToString & "," & dblValue_denom
                    End If
                    dtbData_VAL = Nothing


                    ' The next area is the Area_Parent_NId of the current one. No row for the
                    ' current area ends the walk.
                    Dim dtbParentArea As DataTable = gDBConnection.ExecuteDataset(gQuery.compareAreaForAggregate(iParentAreaNId, False)).Tables(0)
                    If dtbParentArea.Rows.Count > 0 Then
                        iParentAreaNId = dtbParentArea.Rows(0)("Area_Parent_NId")
                        dtbParentArea.Dispose()
                        dtbParentArea = Nothing
                    Else
                        Exit Do
                    End If
                Loop
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds each AVG target's value into the data record at the parent area and each ancestor above
    ''' it, and counts in msarrRecords how many values each record received. The final pass divides
    ''' by that count. For example, values 4, 6 and 8 give 18 / 3 = 6.
    ''' </summary>
    Private Sub CalculateAvg(ByRef dtbData As DataTable, ByRef sDefaultTimePeriod_NId As String, ByRef iDefaultSource_NId As Integer, ByRef iAreaParentNid As Integer)
        Dim iIUSNId_Avg, iTotalRows_Avg As Integer
        Dim sKey_Avg As String, sTimePeriod_Avg As String
        Dim iSource_NId_Avg As Integer

        Dim drAVGs() As DataRow = dtbData.Select("AnsType='Aggregate' and Data_Value like 'AVG,%'")

        For Each drAvg As DataRow In drAVGs
            Dim dblValue_Avg As Double
            Dim sValue As String
            Dim iParentAreaNId As Integer

            dblValue_Avg = getTargetQuestionValue(meAggType.AVG, drAvg, dtbData, sTimePeriod_Avg, sKey_Avg, sDefaultTimePeriod_NId, iSource_NId_Avg, iDefaultSource_NId, iTotalRows_Avg, iIUSNId_Avg)

            If IsNothing(dblValue_Avg) Then Continue For

            iParentAreaNId = iAreaParentNid 'Need to check aggregation for all parent area.
            Do Until iParentAreaNId = -1


                Dim dtbData_VAL As DataTable = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(iIUSNId_Avg, iParentAreaNId, sTimePeriod_Avg, iSource_NId_Avg)).Tables(0)

                If dtbData_VAL.Rows.Count > 0 Then
                    sValue = CDbl(dtbData_VAL.Rows(0)("Data_Value")) + dblValue_Avg
                    gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(dtbData_VAL.Rows(0)("Data_Nid"), sValue))


                    Dim iAvg As Integer
                    For iAvg = 0 To msarrRecords.Length - 1
                        Dim sValAvg() As String = Split(msarrRecords(iAvg), ",")
                        If sValAvg.Length > 0 Then
                            If sValAvg(0) = dtbData_VAL.Rows(0)("Data_Nid").ToString Then
                                ' Each added value raises the record's count by one.
                                msarrRecords(iAvg) = sValAvg(0) & "," & CInt(sValAvg(1)) + 1
                            End If
                        End If
                    Next
                Else
                    sValue = dblValue_Avg
                    gDBConnection.executeNonQuery(gQuery.CreateRecordInData(iIUSNId_Avg, iParentAreaNId, sTimePeriod_Avg, iSource_NId_Avg, sValue))

                    If msarrRecords Is Nothing Then
                        ReDim Preserve msarrRecords(1)
                    Else
                        ReDim Preserve msarrRecords(msarrRecords.Length)
                    End If
                    ' A new record starts with a count of 1.
                    msarrRecords(msarrRecords.Length - 1) = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(iIUSNId_Avg, iParentAreaNId, sTimePeriod_Avg, iSource_NId_Avg)).Tables(0).Rows(0)("Data_Nid").ToString & "," & "1"
                End If
                dtbData_VAL = Nothing


                Dim dtbParentArea As DataTable = gDBConnection.ExecuteDataset(gQuery.compareAreaForAggregate(iParentAreaNId, False)).Tables(0)
                If dtbParentArea.Rows.Count > 0 Then
                    iParentAreaNId = dtbParentArea.Rows(0)("Area_Parent_NId")
                    dtbParentArea.Dispose()
                    dtbParentArea = Nothing
                Else
                    Exit Do
                End If
            Loop

        Next
    End Sub

    ''' <summary>
    ''' Adds each COUNT target's value, which is 1, 0 or a choice value, into the parent area and
    ''' every ancestor above it. No divisor is kept, so the stored value is a plain total.
    ''' </summary>
    Private Sub CalculateCount(ByRef dtbData As DataTable, ByRef sDefaultTimePeriod_NId As String, ByRef iDefaultSource_NId As Integer, ByRef iAreaParentNid As Integer)
        Dim drCounts() As DataRow = dtbData.Select("AnsType='Aggregate' and Data_Value like 'COUNT,%'")
        Dim iIUSNId_Count, iTotalRows_Count As Integer
        Dim sKey_Count As String, sTimePeriod_Count As String
        Dim iSource_NId_Count As Integer

        For Each drCount As DataRow In drCounts
            Dim dblValue_Count As Double
            Dim sValue As String
            Dim iParentAreaNId As Integer

            dblValue_Count = getTargetQuestionValue(meAggType.COUNT, drCount, dtbData, sTimePeriod_Count, sKey_Count, sDefaultTimePeriod_NId, iSource_NId_Count, iDefaultSource_NId, iTotalRows_Count, iIUSNId_Count)

            If Not IsNothing(dblValue_Count) Then
                ' A zero result writes nothing, so an area with no matching answers gets no record
                ' from this file.
                If dblValue_Count = 0 Then Continue For


                iParentAreaNId = iAreaParentNid 'Need to check aggregation for all parent area.
                Do Until iParentAreaNId = -1


                    Dim dtbData_VAL As DataTable = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(iIUSNId_Count, iParentAreaNId, sTimePeriod_Count, iSource_NId_Count)).Tables(0)

                    If dtbData_VAL.Rows.Count > 0 Then
                        sValue = CDbl(dtbData_VAL.Rows(0)("Data_Value")) + dblValue_Count
                        gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(dtbData_VAL.Rows(0)("Data_Nid"), sValue))
                    Else
                        sValue = dblValue_Count
                        gDBConnection.executeNonQuery(gQuery.CreateRecordInData(iIUSNId_Count, iParentAreaNId, sTimePeriod_Count, iSource_NId_Count, sValue))
                    End If
                    dtbData_VAL = Nothing

                    Dim dtbParentArea As DataTable = gDBConnection.ExecuteDataset(gQuery.compareAreaForAggregate(iParentAreaNId, False)).Tables(0)
                    If dtbParentArea.Rows.Count > 0 Then
                        iParentAreaNId = dtbParentArea.Rows(0)("Area_Parent_NId")
                        dtbParentArea.Dispose()
                        dtbParentArea = Nothing
                    Else
                        Exit Do
                    End If
                Loop

            End If

        Next
    End Sub

    ''' <summary>
    ''' Adds each numeric SUM target's value into the data record at the parent area and each
    ''' ancestor. A value of 0 writes nothing.
    ''' </summary>
    Private Sub CalculateSum(ByRef dtbData As DataTable, ByRef sDefaultTimePeriod_NId As String, ByRef iDefaultSource_NId As Integer, ByRef iAreaParentNid As Integer)
        Dim drSums() As DataRow = dtbData.Select("AnsType='Aggregate' and Data_Value like 'SUM,%'")
        Dim iIUSNId_Sum, iTotalRows_Sum As Integer
        Dim sKey_Sum, sTimePeriod_Sum As String
        Dim iSource_NId_Sum As Integer

        For Each drSum As DataRow In drSums
            Dim dblValue As Double
            Dim sValue As String
            Dim iParentAreaNId As Integer

            dblValue = getTargetQuestionValue(meAggType.SUM, drSum, dtbData, sTimePeriod_Sum, sKey_Sum, sDefaultTimePeriod_NId, iSource_NId_Sum, iDefaultSource_NId, iTotalRows_Sum, iIUSNId_Sum)


            If Not IsNothing(dblValue) Then


                If dblValue = 0 Then Continue For

                iParentAreaNId = iAreaParentNid 'Need to check aggregation for all parent area.
                Do Until iParentAreaNId = -1


                    Dim dtbData_VAL As DataTable = gDBConnection.ExecuteDataset(gQuery.getRecordFrmData(iIUSNId_Sum, iParentAreaNId, sTimePeriod_Sum, iSource_NId_Sum)).Tables(0)

                    If dtbData_VAL.Rows.Count > 0 Then
                        ' The existing stored value is read as a Double before this file's value
                        ' is added.
                        sValue = CDbl(dtbData_VAL.Rows(0)("Data_Value")) + dblValue
                        gDBConnection.executeNonQuery(gQuery.UpdateRecordInData(dtbData_VAL.Rows(0)("Data_Nid"), sValue))
                    Else
                        sValue = dblValue
                        gDBConnection.executeNonQuery(gQuery.CreateRecordInData(iIUSNId_Sum, iParentAreaNId, sTimePeriod_Sum, iSource_NId_Sum, sValue))
                    End If
                    dtbData_VAL = Nothing

                    Dim dtbParentArea As DataTable = gDBConnection.ExecuteDataset(gQuery.compareAreaForAggregate(iParentAreaNId, False)).Tables(0)
                    If dtbParentArea.Rows.Count > 0 Then
                        iParentAreaNId = dtbParentArea.Rows(0)("Area_Parent_NId")
                        dtbParentArea.Dispose()
                        dtbParentArea = Nothing
                    Else
                        Exit Do
                    End If
                Loop

            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads one XML file into a new DataSet and hands back its first table. Any earlier DataSet in
    ''' the ByRef argument is disposed first. On any failure the DataSet comes back as Nothing,
    ''' which callers use to skip the file, and dtbData keeps its earlier value.
    ''' </summary>
    Private Sub fillXMLDataset(ByRef dtsxmlsource As DataSet, ByRef dtbData As DataTable, ByVal sFile As String)
        If Not IsNothing(dtsxmlsource) Then
            dtsxmlsource.Dispose()
            dtsxmlsource = Nothing
        End If

        dtsxmlsource = New DataSet("DevIno5")
        Try
            Dim xmlSettings As New System.Xml.XmlReaderSettings()
            ' DTD processing is prohibited and no resolver is set, so a file that contains a DTD
            ' throws here and is then skipped.
            xmlSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            xmlSettings.XmlResolver = Nothing
            Using xrdSource As System.Xml.XmlReader = System.Xml.XmlReader.Create(sFile, xmlSettings)
                dtsxmlsource.ReadXml(xrdSource)
            End Using
            dtbData = dtsxmlsource.Tables(0)
        Catch ex As Exception
            dtsxmlsource = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Expects the table to hold a row whose key is AREA, with a value such as
    ''' "path{([~])}code{([~])}name". It returns the database area NId for that code and, through
    ''' the ByRef argument, the area's parent NId. If there are fewer than three parts or no match,
    ''' it returns -1 and leaves the argument unchanged.
    ''' </summary>
    Private Function getAreaNID(ByRef dtbData As DataTable, ByRef iAreaParentNid As Integer) As Integer
        Dim iResultAreaNid As Integer = -1
        Dim sarrData() As String

        sarrData = Split(dtbData.Select("key = 'AREA'")(0).Item("DATA_VALUE").ToString, "{([~])}")
        If sarrData.Length < 3 Then Return iResultAreaNid

        Dim sAreaCode As String
        Dim sAreaName As String

        Dim sGId_Paht = removeQuotes(sarrData(0))

        sAreaCode = removeQuotes(sarrData(1))
        sAreaName = removeQuotes(sarrData(2))


        Dim dtbCheckArea As DataTable
        ' A code listed in gMappedAreas is replaced by its mapped code before the lookup.
        If gMappedAreas.ContainsKey(sAreaCode) Then
            sAreaCode = gMappedAreas.Item(sAreaCode).ToString
        End If
        dtbCheckArea = gDBConnection.ExecuteDataset(gQuery.compareAreaForAggregate(sAreaCode, True)).Tables(0)
        If dtbCheckArea.Rows.Count > 0 Then
            iResultAreaNid = CInt(dtbCheckArea.Rows(0)("Area_NId"))
            iAreaParentNid = CInt(dtbCheckArea.Rows(0)("Area_Parent_NId"))
        End If
        dtbCheckArea.Dispose()
        dtbCheckArea = Nothing

        Return iResultAreaNid
    End Function

    ''' <summary>
    ''' Example: "sum, 'q4'" is upper-cased, loses its "SUM," prefix, quotes and spaces, and becomes
    ''' "Q4". Upper-casing first lets lower-case prefixes match.
    ''' </summary>
    Private Function getTargetquestion(ByVal eAggType As meAggType, ByVal sDataValue As String) As String
        sDataValue = sDataValue.ToUpper
        Select Case eAggType
            Case meAggType.AVG
                sDataValue = Trim(sDataValue.Replace("AVG,", ""))
            Case meAggType.SUM
                sDataValue = Trim(sDataValue.Replace("SUM,", ""))
            Case meAggType.COUNT
                sDataValue = Trim(sDataValue.Replace("COUNT,", ""))
            Case meAggType.PERCENT
                sDataValue = Trim(sDataValue.Replace("PERC,", ""))
        End Select

        ' Stripping apostrophes keeps the key from breaking the quoted Key='...' filter strings
        ' that callers build.
        sDataValue = sDataValue.Replace("'", "")
        sDataValue = sDataValue.Replace(" ", "")

        Return sDataValue
    End Function

    ''' <summary>
    ''' Returns one file's contribution for an aggregate row and, through ByRef arguments, its key,
    ''' time period, source and IUS NId. It returns 0 when the target is missing, the answer type
    ''' does not fit, no IUS matches, or an error is shown.
    ''' </summary>
    Private Function getTargetQuestionValue(ByVal eAggType As meAggType, _
        ByRef dr As DataRow, _
        ByRef dtbData As DataTable, _
        ByRef sTimePeriod_NId As String, _
        ByRef sKey As String, _
        ByRef sDefaultTimePeriod_NId As String, _
        ByRef Source_NId As Integer, _
        ByRef iDefaultSource_NId As Integer, _
        ByRef iRows As Integer, _
        ByRef IUSNId As Integer, Optional ByVal bForPERC_QN As Boolean = False) As Double
        Try

            Dim sTargetQuestion As String = getTargetquestion(eAggType, dr("Data_Value").ToString)

            Dim drTrg As DataRow
            Dim dblValue As Double
            Dim sAnsType As String = ""
            If sTargetQuestion.Length = 0 Then Return 0

            ' Example: "[COUNT,Q3,2],[SUM,Q4]" gives "COUNT,Q3,2" for the numerator and "SUM,Q4"
            ' for the denominator. Each is then handled as COUNT or SUM.
            If eAggType = meAggType.PERCENT Then
                If bForPERC_QN Then
                    sTargetQuestion = sTargetQuestion.Substring(sTargetQuestion.IndexOf("[") + 1).ToString
                    sTargetQuestion = sTargetQuestion.Substring(0, sTargetQuestion.IndexOf("]"))
                Else
                    sTargetQuestion = sTargetQuestion.Substring(sTargetQuestion.IndexOf("],[") + 3).ToString
                    sTargetQuestion = sTargetQuestion.Substring(0, sTargetQuestion.IndexOf("]"))
                End If

                If sTargetQuestion.StartsWith("COUNT") Then
                    eAggType = meAggType.COUNT
                ElseIf sTargetQuestion.StartsWith("SUM") Then
                    eAggType = meAggType.SUM
                Else
                    ' Only COUNT or SUM brackets are accepted inside PERC. Anything else yields 0.
                    Return 0
                End If

                sTargetQuestion = getTargetquestion(eAggType, sTargetQuestion)
                If sTargetQuestion.Length = 0 Then Return 0
            End If

            Dim sTrgKey As String = sTargetQuestion
            ' In "Q3,2" the key is Q3 and the text after the comma is the option being counted.
            If eAggType = meAggType.COUNT AndAlso sTargetQuestion.IndexOf(",") >= 0 Then
                sTrgKey = sTargetQuestion.Substring(0, sTargetQuestion.IndexOf(","))
            End If

            If dtbData.Select("Key='" & sTrgKey & "'").Length = 0 Then
                Return 0
            End If

            drTrg = dtbData.Select("Key='" & sTrgKey & "'")(0)
            sAnsType = drTrg("AnsType").ToString

            Dim sOption As String
            ' Text answers (TB, TBN) take no option. Any other answer type needs one, or the COUNT
            ' check below returns 0.
            If eAggType = meAggType.COUNT And _
                sAnsType <> "TBN" And sAnsType <> "TB" Then
                sOption = sTargetQuestion.Substring(sTargetQuestion.IndexOf(",") + 1).ToString
                sTargetQuestion = sTargetQuestion.Substring(0, sTargetQuestion.IndexOf(","))
            Else
                sOption = ""
            End If


            Select Case eAggType
                Case meAggType.SUM
                    ' SUM and AVG accept only TBN answers. Any other type contributes 0.
                    If Not sAnsType = "TBN" Then Return 0
                Case meAggType.COUNT
                    If sOption.Length = 0 And _
                        sAnsType <> "TBN" And sAnsType <> "TB" Then Return 0
                Case meAggType.AVG
                    If Not sAnsType = "TBN" Then Return 0
            End Select

            sKey = drTrg("Key")

            'get default timeperiod nid
            sTimePeriod_NId = Nothing
            sTimePeriod_NId = AppGeneral.GetTimeperiodNID(dtbData, sKey)
            If sTimePeriod_NId.Trim.Length = 0 Then
                sTimePeriod_NId = sDefaultTimePeriod_NId
            End If

            'get Source_NId
            Source_NId = 0
            Source_NId = AppGeneral.GetSourceNid(dtbData, sKey)
            If IsNothing(Source_NId) OrElse Source_NId = 0 Then
                Source_NId = iDefaultSource_NId
            End If

            Dim sGId As String
            Dim sIndicator As String
            Dim sUnit As String

            ' The IUS ids come from the aggregate row dr, not the target row, so results are
            ' stored under the aggregate question's indicator.
            sGId = IIf(IsDBNull(dr("S_Gid")), "", dr("S_Gid"))
            sIndicator = IIf(IsDBNull(dr("I_Gid")), "", dr("I_Gid"))
            sUnit = IIf(IsDBNull(dr("U_Gid")), "", dr("U_Gid"))


            'Get IUSNid
            IUSNId = getIUSNid(sIndicator, sUnit, sGId)
            If IUSNId = -1 Then
                Return 0
            End If

            ' A Numeric_Value that cannot convert to Double counts as 0.
            If Not IsDBNull(drTrg("Numeric_Value")) AndAlso drTrg("Numeric_Value").ToString.Length > 0 Then
                Try
                    dblValue = drTrg("Numeric_Value")
                Catch ex As Exception
                    dblValue = 0
                End Try
            End If

            Select Case eAggType
                Case meAggType.COUNT
                    ' An answered TB or TBN question counts as 1.
                    If (sAnsType = "TB" Or sAnsType = "TBN") And (Not IsDBNull(drTrg("Numeric_Value")) AndAlso drTrg("Numeric_Value").ToString.Length > 0) Then
                        dblValue = 1
                    ElseIf sOption = dblValue.ToString Then
                        dblValue = 1
                    ElseIf sAnsType = "CH" Then
                        Dim arrValue() As String
                        Dim arrData() As String
                        arrValue = Split(drTrg("Data_Value").ToString, ",")
                        arrData = Split(drTrg("Str_ID").ToString, ",")
                        dblValue = 0
                        If arrValue.Length > 0 Then
                            If Array.IndexOf(arrData, sOption) >= 0 Then
                                dblValue = arrValue(Array.IndexOf(arrData, sOption))
                            End If
                        End If
                    Else
                        dblValue = 0
                    End If
            End Select

            Return dblValue
        Catch ex As Exception
            ' After the message, the function ends without a Return and so yields 0.
            showErrorMessage(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the IUSNId for the given indicator, unit and subgroup gids, or -1 when the lookup
    ''' finds no row.
    ''' </summary>
    Private Function getIUSNid(ByVal sIGid As String, _
                                ByVal sUGid As String, _
                                ByVal sSGGid As String) As Integer
        Dim iIUSNId As Integer = -1

        Dim dtbIUS As DataTable = gDBConnection.ExecuteDataset(gQuery.checkIUSValuesExistsbyGid(sIGid, sUGid, sSGGid)).Tables(0)

        If dtbIUS.Rows.Count > 0 Then
            iIUSNId = dtbIUS.Rows(0)("IUSNId")
        End If

        dtbIUS.Dispose()
        dtbIUS = Nothing

        Return iIUSNId
    End Function

#Region "User Prefrences start here"

    '/*---------------------------------------------------------------------------------------------------
    ' Function Name	    : applyUserPRefrences
    ' Description	    : Apply User Prefrences).
    ' Visible from	    : User
    '-----------------------------------------------------------------------------------------------------*/
    Public Sub applyUserPRefrences()
        ' reseting list view 
        lvwFile.Items.Clear()
        ' The single column is named Import and sized to the list width, so the file paths added
        ' by saveData fill the view.
        lvwFile.Columns(0).Text = "Import"
        lvwFile.Columns(0).Width = lvwFile.Width - 5
        ' The caption is read from sFormNameArray at (4, 1).
        uc_DI5_CaptionBar.diprop_CaptionLeft = sFormNameArray(4, 1)
        Call disableAllToolBarButtons(DI5_ToolBar1)

    End Sub
#End Region

#Region " SaveData "

    ''' <summary>
    ''' Lists each file, then runs the three bulk statements in this order. Afterwards it inserts
    ''' any IUS and source pair that is not yet linked. Errors are shown and recorded in
    ''' mbSaveFailed, so Finish stops before dropping the tables and copying the database.
    ''' </summary>
    Private Sub saveData()

            Dim i As Integer
        ' Cleared on every call, so a failure on an earlier Finish does not block a retry.
        mbSaveFailed = False
        Try
            Dim sarrQuery() As String
            Dim sTemp As String
            Dim drNewRow As DataRow
            Dim sIUSVal As String
            sTemp = ""
            sarrQuery = Split(gsXMLfilePath, "{[~]}")

            ' The listed paths are the same {[~]}-joined files that the aggregation later reads.
            For i = 0 To sarrQuery.Length - 1
                lvwFile.Items.Add(sarrQuery(i))
                lvwFile.Refresh()
            Next i
            gDBConnection.executeNonQuery(gQuery.updateBulkData)
            gDBConnection.executeNonQuery(gQuery.updateBulkDataTemp)
            gDBConnection.executeNonQuery(gQuery.insertBulkDataBase)



            ' Each row from Getvaluesfromdatatable is one IUS and source pair to check.
            For Each drNewRow In gDBConnection.ExecuteDataset(gQuery.Getvaluesfromdatatable).Tables(0).Rows
                sIUSVal = gDBConnection.ExecuteScalar(gQuery.checkIUSExistanceIUS(drNewRow("IUSNId"), drNewRow("Source_NId")))
                ' A Nothing result from the existence check leads to inserting the link.
                If sIUSVal Is Nothing Then
                    gDBConnection.executeNonQuery(gQuery.InsertSourceIUS_IUS(drNewRow("IUSNId"), drNewRow("Source_NId")))
                End If
            Next

        Catch ex As Exception
            mbSaveFailed = True
            showErrorMessage(ex)
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Drops five working tables in one Try block. An exception from any drop is swallowed, and the
    ''' drops after it do not run.
    ''' </summary>
    Private Sub dropTables()
        Try
            gDBConnection.executeNonQuery(gQuery.Droptable("AREA"))
            gDBConnection.executeNonQuery(gQuery.Droptable("IUS"))
            gDBConnection.executeNonQuery(gQuery.Droptable("AREAUM"))
            gDBConnection.executeNonQuery(gQuery.Droptable("IUSUM"))
            gDBConnection.executeNonQuery(gQuery.Droptable("DATA"))
        Catch ex As Exception

        End Try
  
    End Sub
End Class
