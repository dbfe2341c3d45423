' Imports translated values from an Excel workbook into the translation grid and its backing table
' mDataTable. The first worksheet is opened through clsExcel under the en-US culture. Its header
' row is checked against the captions of grid columns 1 and 2. Each data row's column A key is
' then matched to grid rows, and its translation is written into grid cell 2 through
' replace_gridTxt. A cell that already holds text raises an overwrite prompt. Yes to All switches
' to collecting key/value pairs, which go straight into mDataTable after Excel is closed, before
' SetGrid rebuilds the grid.
Option Explicit On
Imports algorithms.ASCIIEncodingByte
Imports system.text
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.TextFileImportMaster
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports GaltaRio.Lib.DI_LibBAL.Utility

Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

#Region "Variable Declarations"


#End Region

#Region "User Defined Functions"
#Region "Import XLS Files"

#Region "Import Values"
    ''' <summary>
    ''' Reads either a three-column file (key in A, translation in C) or a two-column database-style
    ''' file (translation in B); bDatabaseFile selects the layout and may also be set here from the
    ''' header row.
    ''' </summary>
    Private Sub importDataValues_XLS(ByVal sfilename As String, Optional ByVal bDatabaseFile As Boolean = False)
        Dim bImported As Boolean
        Me.Cursor = Cursors.WaitCursor
        ' The two arrays are parallel: index n holds a key and its translation. Each append writes
        ' at iOverwriteCount and then grows both arrays by one, so they always end in one unused
        ' slot.
        Dim sDataString_Array_ColumnA(0) As String
        Dim sDataString_Array_ColumnC(0) As String
        Dim objDl_ExistingValue As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim objExcel As clsExcel
        objExcel = New clsExcel(True)
        Dim iCtr As Integer
        Dim bAllData As Boolean = True
        ' Declared as Object, so the additions and comparisons on it are late-bound.
        Dim iProgress As Object = 1
        Dim iStartnewRow As Integer
        ' The bar's maximum is twice the row count, while the reading loop below advances it only
        ' up to half the row count.
        AppGeneral.SetProgressbar(0, mDataTable.Rows.Count * 2)
        Dim oCth As System.Threading.Thread = System.Threading.Thread.CurrentThread
        Dim oCc As System.Globalization.CultureInfo = oCth.CurrentCulture
        Dim oExcelWorkBooks As Object
        Try
            ' The thread's culture is switched for the Excel calls and put back from oCc in
            ' Finally, so the caller's culture is restored even when reading throws.
            oCth.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            objExcel.LoadExcel()
            Dim oExcelWorkBook As Object
            Dim iFirstData_Row As Integer
            oExcelWorkBooks = objExcel.ExcelApp
            oExcelWorkBook = oExcelWorkBooks.Workbooks.Open(sfilename)
            Dim oExcelWorkSheet As Object
            Dim sGridColumname As String
            oExcelWorkSheet = oExcelWorkBook.Worksheets(1)
            If oExcelWorkSheet.Rows.count > 0 Then
                With moDL_UltraGrid.DisplayLayout.Bands(0)
                    ' Grid captions of columns 1 and 2 are joined into one string, so the header
                    ' check is a single case-insensitive comparison.
                    sGridColumname = .Columns(1).Header.Caption & .Columns(2).Header.Caption
                End With
                Dim sExcelColumnName As String
                Dim sExcelColumnAName As String
                ' For translation type 0 the headers are expected in B1 and C1, with A1 holding
                ' the key column. Otherwise they are expected in A1 and B1.
                If AppGeneral.gDL_TranslationType = 0 Then
                    '4, 0=Indicator, 1=Subgroup, 2=Time Period
                    sExcelColumnName = oExcelWorkSheet.cells(1, 2).value & oExcelWorkSheet.cells(1, 3).value
                    sExcelColumnAName = oExcelWorkSheet.cells(1, 1).value & oExcelWorkSheet.cells(1, 2).value
                Else
                    sExcelColumnName = oExcelWorkSheet.cells(1, 1).value & oExcelWorkSheet.cells(1, 2).value
                End If
                If AppGeneral.gDL_TranslationType = 0 Then
                    '4, 0=Indicator, 1=Subgroup, 2=Time Period
                    If Not oExcelWorkSheet.cells(1, 1).value.ToString.ToLower = "Key Value".ToLower And sGridColumname.ToLower = sExcelColumnAName.ToLower Then
                        sExcelColumnName = sExcelColumnAName
                        bDatabaseFile = True
                    End If
                End If
                ' On a header mismatch bImported stays False, so the table-update phase is
                ' skipped, while Finally still closes the workbooks.
                If sGridColumname.ToLower <> sExcelColumnName.ToLower Then
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    bImported = False
                    Exit Try
                End If
                If mDataTable.Rows.Count = 0 Then
                    Exit Try
                End If

                ' Holds the grid row index found for the current key, or -1 when none matched. The
                ' previous index is passed back into select_GridTxt on the next row.
                Dim iSDataString_Col As Integer = -1
                Dim iOverwriteCount As Integer = 0
                ' Despite its name, iStartnewRow is the column that must be non-empty for a row to
                ' be imported: B for database-style files, C otherwise.
                If bDatabaseFile = True Then
                    iStartnewRow = 2
                Else
                    iStartnewRow = 3
                End If

                ' Reading starts below the header row and stops at the first row whose column A is
                ' empty.
                For iFirstData_Row = 2 To oExcelWorkSheet.Rows.Count - 1
                    If oExcelWorkSheet.cells(iFirstData_Row, 1).value Is Nothing Then Exit For
                    If Not oExcelWorkSheet.cells(iFirstData_Row, iStartnewRow).value Is Nothing Then
                        If bAllData = True Then
                            If bDatabaseFile = False Then
                                ' A -1 result skips the row without writing anything.
                                iSDataString_Col = select_GridTxt(oExcelWorkSheet.cells(iFirstData_Row, 1).value, iSDataString_Col, False)
                                If iSDataString_Col <> -1 Then


                                    ' An empty grid cell is filled without asking. Only existing
                                    ' text triggers the overwrite prompt.
                                    If moDL_UltraGrid.Rows(iSDataString_Col).Cells(2).Text.Length = 0 Then
                                        bAllData = True
                                        replace_gridTxt(iSDataString_Col, oExcelWorkSheet.cells(iFirstData_Row, 3).value)
                                    Else
                                        ' Yes writes this row only, No skips it, and any other
                                        ' answer ends the loop. Yes to All records this row and
                                        ' sends every later row into the collecting branch below,
                                        ' with no further prompts.
                                        objDl_ExistingValue = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoYesToAllCancel, True, Nothing)
                                        ' The wait cursor is set again after the dialog closes.
                                        Me.Cursor = Cursors.WaitCursor
                                        If objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.YesToAll Then
                                            bAllData = False
                                            sDataString_Array_ColumnA(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 1).value
                                            sDataString_Array_ColumnC(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 3).value
                                            ReDim Preserve sDataString_Array_ColumnA(UBound(sDataString_Array_ColumnA) + 1)
                                            ReDim Preserve sDataString_Array_ColumnC(UBound(sDataString_Array_ColumnC) + 1)
                                            iOverwriteCount = iOverwriteCount + 1

                                        ElseIf objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                                            bAllData = True
                                            replace_gridTxt(iSDataString_Col, oExcelWorkSheet.cells(iFirstData_Row, 3).value)
                                        ElseIf objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
                                            bAllData = True
                                        Else
                                            Exit For
                                        End If
                                    End If
                                End If
                            Else
                                ' Database-style rows are matched by a linear, case-insensitive
                                ' scan of grid column 1, so every grid row with the same key is
                                ' handled.
                                For iCtr = 0 To mDataTable.Rows.Count - 1
                                    moDL_UltraGrid.Selected.Rows.Clear()
                                    Dim sgridValue As String = moDL_UltraGrid.Rows(iCtr).Cells(1).Text.ToUpper()

                                    If sgridValue = oExcelWorkSheet.cells(iFirstData_Row, 1).value.ToString.ToUpper Then
                                        moDL_UltraGrid.Rows(iCtr).Cells(2).Activated = True

                                        If moDL_UltraGrid.Rows(iCtr).Cells(2).Text.Length = 0 Then
                                            bAllData = True
                                            replace_gridTxt(iCtr, oExcelWorkSheet.cells(iFirstData_Row, 2).value)
                                        Else
                                            objDl_ExistingValue = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoYesToAllCancel, True, Nothing)
                                            Me.Cursor = Cursors.WaitCursor
                                            If objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.YesToAll Then
                                                bAllData = False
                                                sDataString_Array_ColumnA(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 1).value
                                                sDataString_Array_ColumnC(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 2).value
                                                ReDim Preserve sDataString_Array_ColumnA(UBound(sDataString_Array_ColumnA) + 1)
                                                ReDim Preserve sDataString_Array_ColumnC(UBound(sDataString_Array_ColumnC) + 1)
                                                iOverwriteCount = iOverwriteCount + 1
                                                ' This only leaves the scan over grid rows. Later
                                                ' sheet rows go to the collecting branch because
                                                ' bAllData is now False.
                                                Exit For

                                            ElseIf objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                                                bAllData = True
                                                replace_gridTxt(iCtr, oExcelWorkSheet.cells(iFirstData_Row, 2).value)
                                            ElseIf objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
                                                bAllData = True
                                            Else
                                                ' Cancel here leaves only the inner scan. The Cancel
                                                ' check after the branches then ends the outer loop
                                                ' too.
                                                Exit For

                                            End If
                                        End If

                                    End If
                                Next
                            End If

                        Else
                            ' After Yes to All, every remaining row with a value is collected,
                            ' whatever its grid text. Rows whose key has no match are dropped
                            ' later, when the table lookup finds nothing.
                            If bAllData = False Then
                                sDataString_Array_ColumnA(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 1).value
                                If bDatabaseFile = False Then
                                    sDataString_Array_ColumnC(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 3).value
                                Else
                                    sDataString_Array_ColumnC(iOverwriteCount) = oExcelWorkSheet.cells(iFirstData_Row, 2).value
                                End If

                                ReDim Preserve sDataString_Array_ColumnA(UBound(sDataString_Array_ColumnA) + 1)
                                ReDim Preserve sDataString_Array_ColumnC(UBound(sDataString_Array_ColumnC) + 1)
                                iOverwriteCount = iOverwriteCount + 1
                            End If

                        End If
                        ' objDl_ExistingValue keeps the last prompt answer, so a Cancel given
                        ' inside the database-style scan stops the reading of further sheet rows
                        ' here.
                        If objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel And Not (objDl_ExistingValue = DI5_MessageBox.frmMessage.Msg_Buttons.None) Then
                            Exit For
                        End If
                    End If
                    ' Progress moves one step per sheet row, including skipped rows, until it
                    ' reaches half the table's row count.
                    If iProgress < mDataTable.Rows.Count / 2 Then
                        iProgress = iProgress + 1
                        AppGeneral.goStatusBar.progressBar.Value = iProgress
                    End If
                Next
                ' Also reached after Cancel, so values already written through replace_gridTxt
                ' stay, and any collected pairs are still applied.
                bImported = True
            End If
            oExcelWorkSheet = Nothing
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' Every workbook open in this Excel instance is closed without saving, including the
            ' imported file, even when reading failed.
            For Each oWorkBook As Object In oExcelWorkBooks.Workbooks
                oWorkBook.Close(False)
            Next
            ' The Excel instance is closed after its workbooks, and before the culture is
            ' restored.
            objExcel.Close()
            oCth.CurrentCulture = oCc
        End Try

        If bImported = True Then
            Try
                ' The bound stops one short of UBound because of the trailing unused slot. For
                ' example, after two collected pairs the arrays span indices 0 to 2, and the loop
                ' visits 0 and 1.
                For iDataString_ArrayUbound_A = 0 To UBound(sDataString_Array_ColumnA) - 1
                    If bDatabaseFile = False Then
                        Dim drow As DataRow
                        'Find the match ColumnA with Value from XL
                        drow = mDataTable.Rows.Find(sDataString_Array_ColumnA(iDataString_ArrayUbound_A))
                        If drow Is Nothing = False Then
                            drow.Item(2) = sDataString_Array_ColumnC(iDataString_ArrayUbound_A)
                            ' Each change is accepted as soon as it is made, so the edited row is
                            ' not left in a modified state.
                            mDataTable.AcceptChanges()
                        End If
                    Else
                        Dim sColumnName As String
                        sColumnName = mDataTable.Columns(1).ColumnName
                        If AppGeneral.gDL_TranslationType = 0 Then
                            ' The filter string for Select is built from the column's name. For
                            ' type 0 that name is swapped for column1 during the query and
                            ' restored afterwards.
                            mDataTable.Columns(1).ColumnName = "column1"
                        End If
                        Dim row As DataRow
                        ' Quotes are removed from the key before it is embedded in the
                        ' single-quoted filter, and every row that matches receives the value. For
                        ' example, key Rate gives the filter column1='Rate'.
                        For Each row In mDataTable.Select(mDataTable.Columns(1).ColumnName & "='" & AppGeneral2.RemoveQuotes(sDataString_Array_ColumnA(iDataString_ArrayUbound_A)) & "'")
                            row.Item(2) = sDataString_Array_ColumnC(iDataString_ArrayUbound_A)
                            mDataTable.AcceptChanges()
                        Next
                        If AppGeneral.gDL_TranslationType = 0 Then
                            mDataTable.Columns(1).ColumnName = sColumnName
                        End If
                        ' In this phase progress advances once per applied database-style pair, up
                        ' to three less than the row count.
                        If iProgress < mDataTable.Rows.Count - 3 Then
                            iProgress = iProgress + 1
                            AppGeneral.goStatusBar.progressBar.Value = iProgress
                        End If
                    End If
                Next
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

        End If
        AppGeneral.goStatusBar.progressBar.Visible = False
        ' The grid is rebuilt from the selected table so it shows the values written into
        ' mDataTable. An empty table is left as it is.
        If mDataTable.Rows.Count > 0 Then
            SetGrid(AppGeneral.gdL_SelectedTblName)
        End If


        ' Reached on both success and failure, because each phase catches its own exceptions and
        ' reports them through ShowErrorMessage.
        Me.Cursor = Cursors.Default
    End Sub
#End Region


#End Region


#End Region


End Class
