' Builds export rows from an imported data grid by combining mapping headers that are set per grid
' row and per grid column. Each data cell gets an indicator, unit, subgroup, area, time period and
' source. It also gets an optional denominator taken from another column of the same row. Values
' from a row's mapping take precedence over values from a column's mapping. Sex, age, location and
' other GIds are resolved into one subgroup through FindSubgroupValGID. Anything still blank is
' filled from the table's default values before the row is added to the caller's table.
Imports GaltaRio.Lib.DI_LibRTL.GeneralRTL 'Directory, file functionalities
Imports GaltaRio.Lib.DI_LibRTL.WindowsRTL 'Security
Imports GaltaRio.Lib.DI_LibRTL.SortRTL.SortingOrder
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibRTL


Partial Public Class frmMapping

    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Declarations"

    'For handling multiple grid views


#End Region 'Declarations


#Region "Methods"

#Region "Grid Views"

#Region "Export Result grid view"

    ''' <summary>
    ''' Appends one row to dtbDES for each non-denominator cell of mdtbValue(iTableIndex). The other
    ''' per-table arrays must use the same layout. mdtbMapTypeRows and mdtbMappedRows are indexed by
    ''' data row number. mdtbMapTypeCols and mdtbMappedCols are indexed by data column position.
    ''' mdtbDenominator lists which columns hold denominators and which columns they apply to.
    ''' mdtbDefaultDT must hold an entry for each of Subgroup, Indicator, Unit, Area, Timeperiod and
    ''' Source. Any exception is reported and stops the build.
    ''' </summary>
    Private Sub ReadDataValues(ByRef dtbDES As DataTable, Optional ByVal iTableIndex As Integer = -1)
        AppGeneral.goFrmMain.Cursor = Cursors.WaitCursor
        Try
            Dim dr As DataRow
            Dim drD() As DataRow
            Dim i, k As Integer
            Dim dataColPos As Integer
            Dim colFrom, colTo As Integer
            Dim rowTo As Integer

            Dim mapTypeRow() As String
            Dim mappedRowVal() As String
            Dim iMapTypeColArr() As String
            Dim MappedColsArr() As String
            Dim ValuesArr() As String
            Dim sbGrpGidArr() As String

            Dim rowValue As DataTable
            Dim rowNumber As Integer

            Dim indValue As String
            Dim sbGrpValue As String
            Dim srcValue As String
            Dim unitValue As String
            Dim areaNmUN As String
            Dim timeperiod As String
            Dim sexValue As String
            Dim locValue As String
            Dim ageValue As String
            Dim othersValue As String

            Dim colValue As String
            Dim iInd_val, iIndVal_Gid, iIC_Val, iUnitVal, iUnitVal_Gid As String
            Dim iSubgrpVal, iSBGrpVal_Gid, iFootNote, iArea_Gid, iArea_Val As String
            Dim iTimeperiod_value, iSex_val, iSex_Val_GId As String
            Dim iLoc_Val, iLoc_Val_Gid, iAge_val, iAge_Val_GId As String
            Dim iOth_Val, iOth_Val_GId As String
            Dim iColValue, iMapCol As Integer
            Dim drF As DataRow

            ' A value of -1 means no table was given, so the form's current table index is used
            ' instead.
            If iTableIndex = -1 Then
                iTableIndex = miTableIndex
            End If

            ' This is the index of the last header row in the column-mapping tables, and the
            ' bottom-up scan for each data column starts there.
            rowTo = mdtbMappedCols(iTableIndex).Rows.Count - 1

            ' This is the index of the last column in the row-mapping tables, and the
            ' right-to-left scan for each data row starts there.
            colTo = mdtbMappedRows(iTableIndex).Columns.Count - 1

            ' The raw data grid. Its row count drives the outer loop and its column count drives
            ' the inner loop.
            rowValue = mdtbValue(iTableIndex)

            ' The row-mapping tables are read with the same rowNumber, so they need at least as
            ' many rows as the data grid.
            For rowNumber = 0 To rowValue.Rows.Count - 1

                ' If no mapping column in this row has a type, k stays at the rightmost column.
                k = colTo

                ' These row-level values are cleared for every data row, so a mapping from the
                ' previous row cannot carry over into this one.
                indValue = ""
                srcValue = ""
                unitValue = ""
                sbGrpValue = ""
                timeperiod = ""
                areaNmUN = ""
                sexValue = ""
                locValue = ""
                ageValue = ""
                othersValue = ""

                ' The scan runs right to left and stops at the first cell whose first line is not
                ' blank. For example, with types in columns 0 and 2 only, column 2 wins and column
                ' 0 is ignored.
                For i = colTo To 0 Step -1

                    mapTypeRow = Nothing
                    ' The cell holds one mapping type name per line, separated by CRLF, such as
                    ' "INDICATOR" and "UNIT" on two lines.
                    mapTypeRow = Split(mdtbMapTypeRows(iTableIndex).Rows(rowNumber)(i).ToString, vbCrLf)

                    If mapTypeRow.Length > 0 Then

                        If mapTypeRow(0).Trim.Length > 0 Then

                            k = i

                            Exit For

                        End If
                    End If

                Next i

                ' The mapped-value cell in the same column k is read as a list parallel to
                ' mapTypeRow. Line n of this cell belongs to the type on line n of the type cell.
                ' It must have at least as many lines as the type cell, or the index fails and the
                ' outer handler aborts.
                mappedRowVal = Split(mdtbMappedRows(iTableIndex).Rows(rowNumber)(k).ToString, vbCrLf)

                ' Each type line copies the value at the same position into its row-level
                ' variable. For example, types "INDICATOR/UNIT" with values "Pop|G1/Number" set
                ' indValue to "Pop|G1" and unitValue to "Number", with msDelimiter shown as "|".
                For iColValue = 0 To mapTypeRow.Length - 1

                    ' Matching is exact and case-sensitive, and unrecognised names are ignored. If
                    ' a type appears twice, its later line wins.
                    Select Case mapTypeRow(iColValue)

                        Case "INDICATOR"

                            indValue = mappedRowVal(iColValue)

                        Case "SOURCE"

                            srcValue = mappedRowVal(iColValue)

                        Case "UNIT"

                            unitValue = mappedRowVal(iColValue)

                        Case "SUBGROUP"

                            sbGrpValue = mappedRowVal(iColValue)

                        Case "TIMEPERIOD"

                            timeperiod = mappedRowVal(iColValue)

                        Case "AREA"

                            areaNmUN = mappedRowVal(iColValue)

                        Case "SEX"

                            sexValue = mappedRowVal(iColValue)

                        Case "LOCATION"

                            locValue = mappedRowVal(iColValue)

                        Case "AGE"

                            ageValue = mappedRowVal(iColValue)

                        Case "OTHERS"

                            othersValue = mappedRowVal(iColValue)

                    End Select

                Next

                '****Rowwise Iteration loop for row wise values in contextual grid starts here.......

                For dataColPos = 0 To rowValue.Columns.Count - 1

                    ' A column named as a DenominatorCol produces no output row of its own. Its
                    ' values are only read as denominators for the columns listed in AppliedCol.
                    If mdtbDenominator(iTableIndex).Select("DenominatorCol='" & dataColPos & "'").Length > 0 Then
                        'Denominator is reading from this column  for column wise
                        'Denominator is to be considered instead of data 
                    Else
                        ' These column-level values are reset for each data column, so one
                        ' column's mapping does not reach the next.
                        colValue = ""

                        iTimeperiod_value = ""
                        iIC_Val = ""
                        iArea_Gid = ""
                        iArea_Val = ""
                        iSubgrpVal = ""
                        iSBGrpVal_Gid = ""
                        iInd_val = ""
                        iIndVal_Gid = ""
                        iUnitVal = ""
                        iUnitVal_Gid = ""
                        iFootNote = ""
                        iSex_Val_GId = ""
                        iAge_Val_GId = ""
                        iLoc_Val_Gid = ""
                        iOth_Val_GId = ""

                        ' If no header row has a type for this column, colFrom stays at the last
                        ' header row.
                        colFrom = rowTo

                        ' The scan runs bottom up over the header rows of this data column and
                        ' takes the lowest row whose type cell has a non-blank first line. The
                        ' same row index is then used in mdtbMappedCols.
                        For i = rowTo To 0 Step -1

                            iMapTypeColArr = Nothing

                            'If the original value at mapTypeCols(i) is empty then pick up below row value in the subsequent loop
                            iMapTypeColArr = Split(mdtbMapTypeCols(iTableIndex).Rows(i).Item(dataColPos).ToString, vbCrLf)

                            If iMapTypeColArr.Length > 0 Then
                                If iMapTypeColArr(0).Trim.Length > 0 Then

                                    colFrom = i
                                    'Now get the cross reference value from source matrix
                                    Exit For
                                End If
                            End If

                        Next
                        'Note - i and colFrom are same when break takes place in for...next loop else they will be different			

                        'These cells might have row values or column values only.For this the target matrix col values from all the rows will be read depending upon the mapTypeCol value
                        MappedColsArr = Split(mdtbMappedCols(iTableIndex).Rows(colFrom).Item(dataColPos).ToString, vbCrLf)

                        'If there is a single value in target column then check for its mapping type and set the variable
                        'else if it is a delimited list then read it from single array
                        ValuesArr = Nothing
                        ' Each type line in the chosen column header is paired with the value line
                        ' at the same index in MappedColsArr.
                        For iMapCol = 0 To iMapTypeColArr.Length - 1

                            Select Case iMapTypeColArr(iMapCol)

                                Case "INDICATOR"
                                    ' A value already set by the row mapping takes precedence over
                                    ' the column header's value for the same type.
                                    If indValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(indValue, msDelimiter)
                                    End If
                                    ' The mapped text has the form name, msDelimiter, GId. The
                                    ' first part is the display name, and the GId is left blank
                                    ' when no second part exists.
                                    iInd_val = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iIndVal_Gid = ValuesArr(1)
                                    Else
                                        iIndVal_Gid = ""
                                    End If
                                Case "SOURCE"
                                    If srcValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(srcValue, msDelimiter)
                                    End If
                                    ' Only the name part is kept for a source, since no GId field
                                    ' exists for it.
                                    iIC_Val = ValuesArr(0)

                                Case "UNIT"
                                    If unitValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(unitValue, msDelimiter)
                                    End If
                                    iUnitVal = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iUnitVal_Gid = ValuesArr(1)
                                    Else
                                        iUnitVal_Gid = ""
                                    End If

                                Case "SUBGROUP"
                                    If sbGrpValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(sbGrpValue, msDelimiter)
                                    End If
                                    iSubgrpVal = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iSBGrpVal_Gid = ValuesArr(1)
                                    Else
                                        iSBGrpVal_Gid = ""
                                    End If
                                Case "TIMEPERIOD"
                                    If timeperiod.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(timeperiod, msDelimiter)
                                    End If
                                    ' The time period keeps only its first part, because the
                                    ' output has no GId field for it.
                                    iTimeperiod_value = ValuesArr(0)

                                Case "AREA"
                                    If areaNmUN.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(areaNmUN, msDelimiter)
                                    End If
                                    iArea_Val = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iArea_Gid = ValuesArr(1)
                                    Else
                                        iArea_Gid = ""
                                    End If

                                Case "SEX"
                                    If sexValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(sexValue, msDelimiter)
                                    End If
                                    iSex_val = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iSex_Val_GId = ValuesArr(1)
                                    Else
                                        iSex_Val_GId = ""
                                    End If

                                Case "LOCATION"
                                    If locValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(locValue, msDelimiter)
                                    End If
                                    iLoc_Val = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iLoc_Val_Gid = ValuesArr(1)
                                    Else
                                        iLoc_Val_Gid = ""
                                    End If

                                Case "AGE"
                                    If ageValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(ageValue, msDelimiter)
                                    End If
                                    iAge_val = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iAge_Val_GId = ValuesArr(1)
                                    Else
                                        iAge_Val_GId = ""
                                    End If

                                Case "OTHERS"
                                    If othersValue.Length = 0 Then
                                        ValuesArr = Split(MappedColsArr(iMapCol), msDelimiter)
                                    Else
                                        ValuesArr = Split(othersValue, msDelimiter)
                                    End If
                                    iOth_Val = ValuesArr(0)
                                    If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                        iOth_Val_GId = ValuesArr(1)
                                    Else
                                        iOth_Val_GId = ""
                                    End If

                            End Select

                        Next

                        'Check if any value is set in the row values and if it is set then overwrite it
                        If indValue.Length > 0 Then
                            ' This second pass applies row-level values even when the column
                            ' header had no line of that type. Without it, a row-only mapping
                            ' would be lost for that column.
                            ValuesArr = Split(indValue, msDelimiter)
                            iInd_val = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iIndVal_Gid = ValuesArr(1)
                            End If
                        End If

                        If srcValue.Length > 0 Then
                            ValuesArr = Split(srcValue, msDelimiter)
                            iIC_Val = ValuesArr(0)
                        End If

                        If unitValue.Length > 0 Then
                            ValuesArr = Split(unitValue, msDelimiter)
                            iUnitVal = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iUnitVal_Gid = ValuesArr(1)
                            End If
                        End If

                        If sbGrpValue.Length > 0 Then
                            ValuesArr = Split(sbGrpValue, msDelimiter)
                            iSubgrpVal = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iSBGrpVal_Gid = ValuesArr(1)
                            End If
                        End If

                        If timeperiod.Length > 0 Then
                            ValuesArr = Split(timeperiod, msDelimiter)
                            iTimeperiod_value = ValuesArr(0)
                        End If

                        If areaNmUN.Length > 0 Then
                            ValuesArr = Split(areaNmUN, msDelimiter)
                            iArea_Val = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iArea_Gid = ValuesArr(1)
                            End If
                        End If

                        If sexValue.Length > 0 Then
                            ValuesArr = Split(sexValue, msDelimiter)
                            iSex_val = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iSex_Val_GId = ValuesArr(1)
                            End If
                        End If

                        If locValue.Length > 0 Then
                            ValuesArr = Split(locValue, msDelimiter)
                            iLoc_Val = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iLoc_Val_Gid = ValuesArr(1)
                            End If
                        End If

                        If ageValue.Length > 0 Then
                            ValuesArr = Split(ageValue, msDelimiter)
                            iAge_val = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iAge_Val_GId = ValuesArr(1)
                            End If
                        End If

                        If othersValue.Length > 0 Then
                            ValuesArr = Split(othersValue, msDelimiter)
                            iOth_Val = ValuesArr(0)
                            If ValuesArr.Length > 1 AndAlso Not IsNothing(ValuesArr(1)) Then
                                iOth_Val_GId = ValuesArr(1)
                            End If
                        End If

                        '''''''''''''''''''Get the Subgroup Values Global IDs for the indicator (if multiple dissaggregation) '''''''''''
                        sbGrpGidArr = Nothing
                        ' Any of the four dimension GIds triggers a lookup of the subgroup that
                        ' combines them. When none are set, the subgroup chosen above is kept.
                        If iSex_Val_GId.Length > 0 Or iAge_Val_GId.Length > 0 Or iLoc_Val_Gid.Length > 0 Or iOth_Val_GId.Length > 0 Then
                            sbGrpGidArr = FindSubgroupValGID(iSex_Val_GId, iAge_Val_GId, iLoc_Val_Gid, iOth_Val_GId)
                        End If

                        ' A result whose first element is present replaces both the subgroup name
                        ' and its GId, overriding any subgroup from the row or column mapping.
                        If Not IsNothing(sbGrpGidArr) Then
                            If sbGrpGidArr.Length > 0 Then
                                If Not IsNothing(sbGrpGidArr(0)) Then
                                    iSubgrpVal = sbGrpGidArr(0).ToString
                                    iSBGrpVal_Gid = sbGrpGidArr(1).ToString
                                End If
                            End If
                        End If


                        ' The cell value is copied as text and is not converted or validated.
                        colValue = rowValue.Rows(rowNumber).Item(dataColPos).ToString

                        ' NewRow takes dtbDES's schema, so every column assigned below must
                        ' already exist in the caller's table.
                        dr = dtbDES.NewRow
                        dr("Data") = colValue

                        ' AppliedCol marks a data column that takes its denominator from the
                        ' DenominatorCol of the same mapping row.
                        If mdtbDenominator(iTableIndex).Select("AppliedCol='" & dataColPos & "'").Length > 0 Then

                            ' Only the first matching mapping row is used if several name this
                            ' column.
                            drF = mdtbDenominator(iTableIndex).Select("AppliedCol='" & dataColPos & "'")(0)
                            ' The denominator is parsed with CDbl and rounded to a whole number
                            ' with Math.Round, which rounds midpoints to even. For example, 12.5
                            ' becomes 12 and 13.5 becomes 14. Text that cannot be parsed raises an
                            ' error that is caught here and does not abort the build.
                            Try
                                'Select denomiantor value from same row col
                                dr("Denominator") = Math.Round(CDbl(rowValue.Rows(rowNumber).Item(CInt(drF("DenominatorCol"))).ToString), 0)
                            Catch ex As Exception
                                ' The denominator is left as an empty string rather than stopping
                                ' the build for the other cells.
                                dr("Denominator") = ""
                            End Try
                        End If

                        ' Fields are written only when non-empty, so unset fields stay null. The
                        ' default checks below then see them as blank.
                        If iSubgrpVal.Length > 0 Then
                            dr("Subgroup_val") = iSubgrpVal
                            dr("Subgroup_Val_GId") = iSBGrpVal_Gid
                        End If

                        If iInd_val.Length > 0 Then
                            dr("Indicator_name") = iInd_val
                            dr("Indicator_Gid") = iIndVal_Gid
                        End If

                        If iUnitVal.Length > 0 Then
                            dr("Unit_Name") = iUnitVal
                            dr("Unit_Gid") = iUnitVal_Gid
                        End If

                        If iTimeperiod_value.Length > 0 Then
                            dr("Timeperiod") = iTimeperiod_value
                        End If

                        ' The area GId and area name are written independently. A name without a
                        ' GId leaves Area_Id blank until the default check.
                        If iArea_Gid.Length > 0 Then
                            dr("Area_Id") = iArea_Gid
                        End If

                        If iArea_Val.Length > 0 Then
                            dr("Area_Name") = iArea_Val
                        End If

                        ' Only the source name is trimmed before the emptiness test, so whitespace
                        ' alone is treated as missing.
                        If iIC_Val.Trim.Length > 0 Then
                            dr("IC_Name") = iIC_Val
                        End If


                        If iFootNote.Length > 0 Then
                            dr("Footnote") = iFootNote
                        End If

                        'Read all default values and set them in the datatable, giving preference to values in the data file

                        drD = mdtbDefaultDT(iTableIndex).Select("Element='Subgroup'")

                        ' A blank subgroup takes both name and GId from the table's defaults.
                        ' drD(0) needs a Subgroup entry to exist, or the whole build stops in the
                        ' outer handler.
                        If dr("Subgroup_val").ToString.Trim.Length = 0 Then
                            dr("Subgroup_val") = drD(0)("Value")
                            dr("Subgroup_Val_GId") = drD(0)("GId")
                        End If

                        drD = Nothing
                        ' The same default rule applies to the indicator: the default fills only a
                        ' blank indicator and supplies both name and GId.
                        drD = mdtbDefaultDT(iTableIndex).Select("Element='Indicator'")
                        If dr("Indicator_name").ToString.Trim.Length = 0 Then
                            dr("Indicator_name") = drD(0)("Value")
                            dr("Indicator_Gid") = drD(0)("GId")
                        End If

                        drD = Nothing
                        drD = mdtbDefaultDT(iTableIndex).Select("Element='Unit'")
                        If dr("Unit_Name").ToString.Trim.Length = 0 Then
                            dr("Unit_Name") = drD(0)("Value")
                            dr("Unit_Gid") = drD(0)("GId")
                        End If

                        ' The area default supplies both the name and the Area_Id. It is applied
                        ' only when the area name is blank, so an area GId set without a name is
                        ' overwritten.
                        drD = mdtbDefaultDT(iTableIndex).Select("Element='Area'")
                        If dr("Area_Name").ToString.Trim.Length = 0 Then
                            dr("Area_Name") = drD(0)("Value")
                            dr("Area_Id") = drD(0)("GId")
                        End If

                        ' Only the value is defaulted for the time period, and no GId is read.
                        drD = mdtbDefaultDT(iTableIndex).Select("Element='Timeperiod'")
                        If dr("Timeperiod").ToString.Trim.Length = 0 Then
                            dr("Timeperiod") = drD(0)("Value")

                        End If

                        ' The Source default feeds IC_Name, which is the same field the SOURCE
                        ' mapping type fills.
                        drD = mdtbDefaultDT(iTableIndex).Select("Element='Source'")
                        If dr("IC_Name").ToString.Trim.Length = 0 Then
                            dr("IC_Name") = drD(0)("Value")

                        End If

                        ' Each row is accepted as soon as it is added, so rows in dtbDES carry no
                        ' pending added state for later change tracking.
                        dtbDES.Rows.Add(dr)
                        dtbDES.AcceptChanges()
                        dr = Nothing

                    End If

                Next

            Next

            ' This drops the local reference only. The grid is still held by mdtbValue.
            rowValue = Nothing

        Catch ex As Exception

            ' The first error ends the whole build. Rows already added to dtbDES stay there, so
            ' the caller may receive a partial result.
            AppGeneral.ShowErrorMessage(ex)

        End Try


    End Sub
#End Region 'Export Result grid view


#End Region 'Grid Views

#End Region 'Methods

End Class
