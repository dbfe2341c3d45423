' Imports a saved set of column and row mappings into the current tables and writes an HTML log of
' every column or row header that found no mapping. Headers are matched by joining the trimmed
' text of all their levels with getConcatenatedValue. The log writers all share the mOutput
' writer, so WriteLogFileHeader must open it first, the list helpers are called as open, items,
' close, and WriteClosingTags ends the file. ImportTable runs importColumns and ImportRows
' according to the flags set by the import options event. UpdateDXMS_DefVals overrides the default
' Area, Source and Timeperiod values and saves the DataSet as XML.
#Region "Namespace"
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
#End Region

Partial Public Class frmMapping
	Inherits GaltaRio.Lib.DI_LibRTL.RTLForm


#Region " CONSTANTS "

	''' <summary>
	''' Joined with a table index to name the per-table denominator table in a DataSet, for example
	''' "DenominatorTable0" for table 0.
	''' </summary>
	Const DENOMINATOR_TBLNAME As String = "DenominatorTable"


#End Region

#Region " VARIABLES "

    ''' <summary>
    ''' Set together by the import options event; ImportTable checks mbCols and mbRows to decide
    ''' whether columns, rows or both are imported.
    ''' </summary>
    Private mbDefault As Boolean, mbRows As Boolean, mbCols As Boolean

#End Region

	''' <summary>
	''' Logs, for table i, each column whose mapped cell in row 0 is empty and each row whose mapped
	''' cell in column 0 is empty. Each of the two groups goes in its own numbered list under the
	''' table caption. Any failure ends only the loop it happens in.
	''' </summary>
	Private Sub processLogFileForSingleDES(ByVal i As Int32)
		Dim c As Int32
		Dim sNewConcatenatedValue As String
		Try

			WriteTableInfo(mdtbTableCaption(i).Rows(0)(0).ToString)
			WriteMissingHeader(True)

			sNewConcatenatedValue = String.Empty

			Try
				For c = 0 To mdtbMappedCols(i).Columns.Count - 1
					If mdtbMappedCols(i).Rows(0)(c).ToString.Length = 0 Then
						' The header depth passed comes from the mapped-column table's row count,
						' while the text is read from mdtbCols(i) at the same column index.
						sNewConcatenatedValue = getConcatenatedValue(True, mdtbCols(i), c, mdtbMappedCols(i).Rows.Count - 1)
						Try
							' The filter compares DenominatorCol as text, so column 3 gives
							' "DenominatorCol='3'". If Select throws, the empty catch skips this
							' column's log entry altogether.
							If mdtbDenominator(i).Select("DenominatorCol='" & c & "'").Length > 0 Then
								WriteMissingValues(" [Denominator] " & (sNewConcatenatedValue))
							Else
								WriteMissingValues(sNewConcatenatedValue)
							End If
						Catch ex As Exception
						End Try
					End If
				Next
			Catch ex As Exception

			End Try

			' The column list must be closed before the row list opens, so the two OL elements do
			' not nest.
			WriteCloseMissingHeaderTags()
			WriteMissingHeader(False)

			Try
				For c = 0 To mdtbMappedRows(i).Rows.Count - 1
					If mdtbMappedRows(i).Rows(c)(0).ToString.Length = 0 Then
						sNewConcatenatedValue = getConcatenatedValue(False, mdtbRows(i), c, mdtbMappedRows(i).Columns.Count - 1)
						WriteMissingValues(sNewConcatenatedValue)
					End If
				Next
			Catch ex As Exception
			End Try
			WriteCloseMissingHeaderTags()

		Catch ex As Exception

		End Try

	End Sub

	' -----------------------------------------------------------------------------
	'	Comments	:	Log file for dxsfiles
	' -----------------------------------------------------------------------------
    Private Sub WriteLogFileHeader()
        ' The file name joins the long date with the second space-separated part of the current
        ' time, and colons become dots because Windows file names cannot hold them. For example,
        ' "14:05:09" becomes "14.05.09". Which part is the time depends on the current culture's
        ' date format.
        msHtmlfile = ""

        If Not (IO.Directory.Exists("C:\devinfo\Spreadsheets")) Then
            IO.Directory.CreateDirectory("C:\devinfo\Spreadsheets")
        End If

        msHtmlfile = "C:\devinfo\Spreadsheets\LOG_DX App SPSS" & Date.Today.ToLongDateString & "-" & Replace(DateTime.Now.ToString.Split(" "c)(1), ":", ".") & ".html"

        Try
            ' Deletes any file with the same name and disposes the previous writer before opening
            ' a new one, so each run starts a fresh file. The new writer stays open for the other
            ' Write helpers until WriteClosingTags.
            If IO.File.Exists(msHtmlfile) Then
                IO.File.Delete(msHtmlfile)
            End If
            If Not IsNothing(mOutput) Then
                mOutput.Dispose()
                mOutput = Nothing
            End If
            mOutput = New System.IO.StreamWriter(msHtmlfile, False, System.Text.Encoding.UTF8)
            mOutput.Write("<HTML ><HEAD><TITLE> CYLEREL App SPSS Log </TITLE></BR>")
            mOutput.Write("<Font face='Arial'>")
            mOutput.Write("<Body><br>")

        Catch ex As Exception
            ' The error is shown, not rethrown. mOutput may then be Nothing, and each later write
            ' fails inside its own catch.
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

	' -----------------------------------------------------------------------------
	'	Comments	:	Log file for dxsfiles
	' -----------------------------------------------------------------------------

    Private Sub WriteDXSFileNameInLog(ByVal sfilename As String)
        Try
            ' Puts a heading between files when several files are logged into one log.
            mOutput.Write("<HR><HR><H3>File name : " & sfilename & " </H3>")
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a numbered list. Each call must be matched by WriteCloseMissingHeaderTags after its
    ''' WriteMissingValues items.
    ''' </summary>
    Private Sub WriteMissingHeader(ByVal bColumn As Boolean)

        Try
            If bColumn Then
                mOutput.Write("<BR><B>Missing columns : </B><OL type=1>")
            Else
                mOutput.Write("<BR><B>Missing rows : </B><OL type=1>")
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

	' -----------------------------------------------------------------------------
	'	Comments	:	Log file for dxsfiles
	' -----------------------------------------------------------------------------
    Private Sub WriteCloseMissingHeaderTags()

        Try
            mOutput.Write("</OL> ")
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

	Private Sub WriteTableInfo(ByVal sTableCaption As String)

		Try
			' Puts a rule and the bold caption before the table's missing-column and missing-row
			' lists.
			mOutput.Write("<BR><HR><B>" & sTableCaption & " </B><BR>")
		Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
		End Try

	End Sub


	' -----------------------------------------------------------------------------
	'	Comments	:	Log file for dxsfiles
	' -----------------------------------------------------------------------------

    Private Sub WriteInvalidfile(ByVal sfilename As String)
        ' The file name argument is not used, and any write error is silently ignored.
        Try
            mOutput.Write("Output not generated<br><br>")
        Catch ex As Exception
        End Try
    End Sub

	' -----------------------------------------------------------------------------
	'	Comments	:	Log file for dxsfiles
	' -----------------------------------------------------------------------------

    Private Sub WriteMissingValues(ByVal sValue As String)

        Try
            ' Each missing header becomes one list item inside the list that WriteMissingHeader
            ' opened.
            mOutput.Write("<LI>" & sValue & " </LI>")
        Catch ex As Exception

            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub


	' -----------------------------------------------------------------------------
	'	Comments	:	Closing tags for log file
	' -----------------------------------------------------------------------------

    Private Sub WriteClosingTags()
        Try
            ' The writer is closed, but the field still holds it. The next WriteLogFileHeader
            ' disposes it again before replacing it.
            mOutput.Write("</body></html>")
            mOutput.Close()
            mOutput.Dispose()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub moFrmImportOptions_selected_ImportOptions(ByVal bDefault As Boolean, ByVal bRows As Boolean, ByVal bCols As Boolean) Handles moFrmImportOptions.selected_ImportOptions
        ' Holds the user's choices for later ImportTable calls.
        mbDefault = bDefault
        mbCols = bCols
        mbRows = bRows
    End Sub

    ''' <summary>
    ''' Appends trimmed cell text with no separator. For columns it walks rows 0 to iTotal in column
    ''' iIndex; for rows it walks columns 0 to iTotal in row iIndex. Header levels "Age " and
    ''' "15-19" give "Age15-19". Because there is no separator, "A"+"BC" and "AB"+"C" both give
    ''' "ABC". On an index error it shows the error and returns the text built so far.
    ''' </summary>
    Private Function getConcatenatedValue(ByVal bForColumns As Boolean, ByVal dtb As DataTable, ByVal iIndex As Int32, ByVal iTotal As Int32) As String
        Dim sRetVal As String = ""
        Dim r As Int32, c As Int32
        Try
            If bForColumns Then
                For r = 0 To iTotal
                    sRetVal &= dtb.Rows(r)(iIndex).ToString.Trim
                Next
            Else
                For c = 0 To iTotal
                    sRetVal &= dtb.Rows(iIndex)(c).ToString.Trim
                Next
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        Return sRetVal
    End Function

    ''' <summary>
    ''' For each current column, finds the first original column in the saved DataSet whose joined
    ''' header text is the same. It then copies the mapping and map type from that column's mapped
    ''' rows into row 0 of the current tables. The bound grid table is updated only when the
    ''' imported table is the one on screen (miTableIndex).
    ''' </summary>
    Private Sub importColumns(ByRef dts As DataSet, ByVal iTableIndex As Int32, ByVal iSPOTableIndex As Int32)
        Dim iCol As Int32
        Dim iOrgRowsCount As Int32 = dts.Tables(ORGCOL_TBL_NAME & iTableIndex).Rows.Count - 1
        Dim iRowsCount As Int32 = mdtbCols(iSPOTableIndex).Rows.Count - 1
        Dim iOrgCol As Int32
        Dim bFound As Boolean
        Dim sValue As String
        Dim iRow As Int32
        Dim drDenominators() As DataRow
        Dim iMaxCol As Int32
        Dim drDenominator As DataRow
        Dim sOrgApplied As String, sApplied As String

        For iCol = 0 To mdtbCols(iSPOTableIndex).Columns.Count - 1
            sValue = getConcatenatedValue(True, mdtbCols(iSPOTableIndex), iCol, iRowsCount)
            bFound = False
            For iOrgCol = 0 To dts.Tables(ORGCOL_TBL_NAME & iTableIndex).Columns.Count - 1
                If getConcatenatedValue(True, dts.Tables(ORGCOL_TBL_NAME & iTableIndex), iOrgCol, iOrgRowsCount) = sValue Then
                    Try
                        ' Every non-empty mapped row overwrites the previous one, so the last
                        ' non-empty row's value and map type are the ones kept.
                        For iRow = 0 To dts.Tables(MAPPEDCOL_TBLNAME & iTableIndex).Rows.Count - 1
                            If dts.Tables(MAPPEDCOL_TBLNAME & iTableIndex).Rows(iRow)(iOrgCol).ToString.Length > 0 Then
                                bFound = True
                                mdtbMappedCols(iSPOTableIndex).Rows(0)(iCol) = dts.Tables(MAPPEDCOL_TBLNAME & iTableIndex).Rows(iRow)(iOrgCol).ToString
                                mdtbMappedCols(iSPOTableIndex).AcceptChanges()
                                If iTableIndex = miTableIndex Then
                                    mdtbBindCols.Rows(0)(iCol) = dts.Tables(MAPPEDCOL_TBLNAME & iTableIndex).Rows(iRow)(iOrgCol).ToString
                                    mdtbBindCols.AcceptChanges()
                                End If
                                dgCol2.Refresh()
                                dgCol1.Refresh()
                                mdtbMapTypeCols(iSPOTableIndex).Rows(0)(iCol) = dts.Tables(MAPTYPECOL_TBLNAME & iTableIndex).Rows(iRow)(iOrgCol).ToString
                                mdtbMapTypeCols(iSPOTableIndex).AcceptChanges()
                            End If
                        Next
                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try
                    ' Selects denominator entries by the current column index iCol, not by the
                    ' matched original index iOrgCol.
                    If dts.Tables.Contains(DENOMINATOR_TBLNAME & iTableIndex) Then
                        drDenominators = dts.Tables(DENOMINATOR_TBLNAME & iTableIndex).Select("DenominatorCol='" & iCol & "'")
                        If drDenominators.Length > 0 Then
                            iMaxCol = mdtbCols(iSPOTableIndex).Columns.Count - 1
                            For Each drDenominator In drDenominators
                                ' Restores a denominator only when both indices fit the current
                                ' table and the applied column's header text matches in both
                                ' tables. For example, with 4 columns (iMaxCol 3), an entry with
                                ' AppliedCol 5 is skipped.
                                If drDenominator("AppliedCol") <= iMaxCol And drDenominator("DenominatorCol") <= iMaxCol Then
                                    sApplied = getConcatenatedValue(True, mdtbCols(iSPOTableIndex), CInt(drDenominator("AppliedCol")), iRowsCount)
                                    sOrgApplied = getConcatenatedValue(True, dts.Tables(ORGCOL_TBL_NAME & iTableIndex), CInt(drDenominator("AppliedCol")), iOrgRowsCount)
                                    If sApplied = sOrgApplied Then SetDenominatorCol(CInt(drDenominator("DenominatorCol")), CInt(drDenominator("AppliedCol")), iSPOTableIndex)
                                End If
                            Next
                        End If
                    Else
                        ' When the saved DataSet has no denominator table for this index, one is
                        ' created instead of restoring links.
                        createDenominatorTable(iTableIndex)
                    End If
                    ' Stops at the first matching original column, so later columns with the same
                    ' header text are never used.
                    Exit For
                End If
            Next
            If Not bFound Then
                ' Unmatched columns are logged only in multiple-file mode. The denominator prefix
                ' is looked up in mdtbDenominator by iTableIndex, and lookup errors drop the
                ' entry.
                If AppGeneral.gbMultipleFiles Then
                    Try
                        If mdtbDenominator(iTableIndex).Select("DenominatorCol='" & iCol & "'").Length > 0 Then
                            WriteMissingValues(" [Denominator] " & sValue)
                        Else
                            WriteMissingValues(sValue)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does for rows what importColumns does for columns, matching joined row-header text. Across
    ''' the mapped-row table's columns for the matched row, the last non-empty cell wins. It has no
    ''' denominator handling.
    ''' </summary>
    Private Sub ImportRows(ByRef dts As DataSet, ByVal iTableIndex As Int32, ByVal iSPOTableIndex As Int32)
        Dim iRow As Int32
        Dim iOrgColsCount As Int32 = dts.Tables(ORGROW_TBLNAME & iTableIndex).Columns.Count - 1
        Dim iColsCount As Int32 = mdtbRows(iSPOTableIndex).Columns.Count - 1
        Dim iOrgRow As Int32
        Dim bFound As Boolean
        Dim sValue As String
        Dim iCol As Int32

        For iRow = 0 To mdtbRows(iSPOTableIndex).Rows.Count - 1
            sValue = getConcatenatedValue(False, mdtbRows(iSPOTableIndex), iRow, iColsCount)
            bFound = False
            For iOrgRow = 0 To dts.Tables(ORGROW_TBLNAME & iTableIndex).Rows.Count - 1
                If getConcatenatedValue(False, dts.Tables(ORGROW_TBLNAME & iTableIndex), iOrgRow, iOrgColsCount) = sValue Then
                    Try
                        For iCol = 0 To dts.Tables(MAPPEDROW_TBLNAME & iTableIndex).Columns.Count - 1
                            If dts.Tables(MAPPEDROW_TBLNAME & iTableIndex).Rows(iOrgRow)(iCol).ToString.Length > 0 Then
                                bFound = True
                                mdtbMappedRows(iSPOTableIndex).Rows(iRow)(0) = dts.Tables(MAPPEDROW_TBLNAME & iTableIndex).Rows(iOrgRow)(iCol).ToString
                                mdtbMappedRows(iSPOTableIndex).AcceptChanges()
                                If iTableIndex = miTableIndex Then
                                    mdtbBindRows.Rows(iRow)(0) = dts.Tables(MAPPEDROW_TBLNAME & iTableIndex).Rows(iOrgRow)(iCol).ToString
                                    mdtbBindCols.AcceptChanges()
                                End If
                                dgRow2.Refresh()
                                dgRow1.Refresh()
                                ' Keeps the first row of both row grids at the same height after
                                ' the refresh.
                                dgRow1.Rows(0).Height = dgRow2.Rows(0).Height
                                mdtbMapTypeRows(iSPOTableIndex).Rows(iRow)(0) = dts.Tables(MAPTYPEROW_TBLNAME & iTableIndex).Rows(iOrgRow)(iCol).ToString
                                mdtbMapTypeRows(iSPOTableIndex).AcceptChanges()
                            End If
                        Next
                    Catch ex As Exception
                        AppGeneral.ShowErrorMessage(ex)
                    End Try
                    Exit For
                End If
            Next
            If Not bFound Then
                If AppGeneral.gbMultipleFiles Then WriteMissingValues(sValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The list tags are written whenever multiple-file mode is on, even if a flag skips that
    ''' import, so the log always shows both lists.
    ''' </summary>
    Private Sub ImportTable(ByRef dts As DataSet, ByVal iTableIndex As Int32, ByVal iSPOTableIndex As Int32)
        If AppGeneral.gbMultipleFiles Then WriteMissingHeader(True)
        If mbCols Then importColumns(dts, iTableIndex, iSPOTableIndex)
        If AppGeneral.gbMultipleFiles Then WriteCloseMissingHeaderTags()
        If AppGeneral.gbMultipleFiles Then WriteMissingHeader(False)
        If mbRows Then ImportRows(dts, iTableIndex, iSPOTableIndex)
        If AppGeneral.gbMultipleFiles Then WriteCloseMissingHeaderTags()
    End Sub

    ''' <summary>
    ''' Each row of mdtbDT has a default table with the same index. A non-blank global Area value
    ''' also sets its GID, while Source and Timeperiod clear GID. Select(...)(0) needs the element
    ''' row to exist. If it is missing, the exception is shown and WriteXml is never reached, so
    ''' nothing is saved.
    ''' </summary>
    Private Sub UpdateDXMS_DefVals(ByRef dts As DataSet, ByVal sFilename As String)
        Dim drDefault As DataRow
        Dim i As Int32
        Try
            For i = 0 To mdtbDT.Rows.Count - 1
                If AppGeneral.gsMultiple_AreaName.ToString.Trim.Length > 0 Then
                    drDefault = dts.Tables(DEFAULT_TBLNAME & i).Select("Element='Area'")(0)
                    drDefault("Value") = AppGeneral.gsMultiple_AreaName
                    drDefault("GID") = AppGeneral.gsMultiple_AreaID
                    dts.Tables(DEFAULT_TBLNAME & i).AcceptChanges()
                End If
                If AppGeneral.gsMultiple_DefaultSource.ToString.Trim.Length > 0 Then
                    drDefault = dts.Tables(DEFAULT_TBLNAME & i).Select("Element='Source'")(0)
                    drDefault("Value") = AppGeneral.gsMultiple_DefaultSource
                    drDefault("GID") = ""
                    dts.Tables(DEFAULT_TBLNAME & i).AcceptChanges()
                End If
                If AppGeneral.gsMultiple_Timeperiod.ToString.Trim.Length > 0 Then
                    drDefault = dts.Tables(DEFAULT_TBLNAME & i).Select("Element='Timeperiod'")(0)
                    drDefault("Value") = AppGeneral.gsMultiple_Timeperiod
                    drDefault("GID") = ""
                    dts.Tables(DEFAULT_TBLNAME & i).AcceptChanges()
                End If
            Next
            ' Writing the schema lets the file be read back with its column types.
            dts.WriteXml(sFilename, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all log helpers; opened by WriteLogFileHeader and closed by WriteClosingTags.
    ''' </summary>
    Private mOutput As System.IO.StreamWriter
End Class
