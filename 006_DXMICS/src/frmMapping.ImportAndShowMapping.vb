' Imports a saved mapping file into the form's per-table mapping arrays, works out and shows the
' full mapping behind one data cell, keeps the decimals default in step with its spinner, and
' owner-draws three combo boxes. importDXS reads an XML DataSet and, for each table index found in
' the file, replaces the column, row and default tables held in arrays shared with the rest of the
' form; it rebinds the grids only when the table on screen (msTableIndex) was among those
' replaced. findMappedValues reads those same row and column arrays for the displayed table, lets
' row mappings win over column mappings, and falls back to the form's combo boxes and text boxes
' for anything still blank. showMappedInfo hands its result to a dialog, and the DrawItem handlers
' look each combo item up in its master table to choose the brush.
Option Strict Off
Option Explicit On
Imports System.IO
Imports GaltaRio.Lib.DI_LibRTL.DIUtilities

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region " General"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Asks for a .dxc file, then for which parts to import, and copies the chosen parts of every
    ''' table index present in the file into the shared arrays before refreshing the visible grids.
    ''' </summary>
    Private Sub importDXS()
        Dim sFilePath As String = "", bRefreshThisForm As Boolean
        Dim infFilePath As String
        Dim oDs As DataSet
        Dim ii As Integer
        With AppGeneral.openFileDialog1
            .InitialDirectory = AppGeneral.gsSpreadsheetFldrpath
            .Filter = "DX App CSPRO File (*.dxc)|*.dxc"
            .FileName = ""
            ' A cancelled dialog leaves sFilePath empty, which the length check below turns into
            ' an early exit.
            If (.ShowDialog() = DialogResult.OK) Then
                sFilePath = .FileName
            End If
        End With

        Me.Refresh()

        If sFilePath.Length = 0 Then
            Exit Sub
        End If
        moFrmImportOptions = New frmImpOption

        moFrmImportOptions.ShowDialog()

        ' The three flags are read right after the options dialog closes; when all are False there
        ' is nothing to import, so the file is never opened.
        If mbDefault = False And mbCols = False And mbRows = False Then
            Exit Sub
        End If

        infFilePath = sFilePath

        Me.Cursor = Cursors.WaitCursor

        oDs = New DataSet("DXS")

        Try
            ' DTDs are rejected and no external resources are resolved while reading; ReadSchema
            ' takes the inline schema so the tables keep the column types stored in the file.
            Using oXmlReader As New Xml.XmlTextReader(infFilePath)
                oXmlReader.DtdProcessing = Xml.DtdProcessing.Prohibit
                oXmlReader.XmlResolver = Nothing
                oDs.ReadXml(oXmlReader, XmlReadMode.ReadSchema)
            End Using
            ' There is one table index per row of moDT; an index counts as present only when the
            ' file holds MappedColTblName followed by that index, for example MappedColTblName &
            ' "2" for ii = 2, and isValidFileFormat_AllTable accepts it.
            For ii = 0 To moDT.Rows.Count - 1
                If oDs.Tables.Contains(MappedColTblName & CStr(ii)) Then
                    If (isValidFileFormat_AllTable(oDs, ii)) Then
                        ' Remembers whether the table currently on screen was replaced, since only
                        ' that one needs its grids rebound afterwards.
                        If ii = CInt(msTableIndex) Then
                            bRefreshThisForm = True
                        End If

                        If mbCols Then
                            ' Old tables are disposed before being replaced, and the new ones are
                            ' Copy results, so they stay usable after oDs is disposed in the
                            ' Finally block.
                            If IsNothing(moMappedDT_Cols(ii)) = False Then
                                moMappedDT_Cols(ii).Dispose()
                            End If
                            If IsNothing(moMapTypeDT_Cols(ii)) = False Then
                                moMapTypeDT_Cols(ii).Dispose()
                            End If
                            ' Once the mapped column table exists, the map-type column table with
                            ' the same index is read too; if it is absent, Tables returns Nothing,
                            ' the Copy call throws, and the error goes to the Catch handler.
                            moMappedDT_Cols(ii) = oDs.Tables(MappedColTblName & CStr(ii)).Copy
                            moMapTypeDT_Cols(ii) = oDs.Tables(MapTypeColTblName & CStr(ii)).Copy
                        End If
                        If mbRows Then
                            If IsNothing(moMapTypeDT_Rows(ii)) = False Then
                                moMapTypeDT_Rows(ii).Dispose()
                            End If
                            If IsNothing(moMappedDT_Rows(ii)) = False Then
                                moMappedDT_Rows(ii).Dispose()
                            End If

                            moMappedDT_Rows(ii) = oDs.Tables(MappedRowTblName & CStr(ii)).Copy
                            moMapTypeDT_Rows(ii) = oDs.Tables(MapTypeRowTblName & CStr(ii)).Copy
                        End If
                        If mbDefault Then
                            If IsNothing(moDefaultDT(ii)) = False Then
                                moDefaultDT(ii).Dispose()
                            End If
                            moDefaultDT(ii) = oDs.Tables(DefaultTblName & CStr(ii)).Copy
                        End If
                    End If
                End If
            Next
            ' Runs whenever defaults were imported, even if the displayed index was not in the
            ' file; the default tab is then refilled from the existing table for that index.
            If mbDefault Then
                setDefaultTab_Values(moDefaultDT(CInt(msTableIndex)))
            End If

            If bRefreshThisForm Then
                If mbCols Then
                    ' The left grid shows the source column table; the right grid shows either a
                    ' renamed copy of the mapped table or, when chkColGid is checked, the mapped
                    ' table itself, so edits made in that mode go straight into the shared array.
                    ucUGridCol1.DataSource = moDT_Cols(CInt(msTableIndex))
                    If IsNothing(moBindColsDT) = False Then
                        moBindColsDT.Dispose()
                        moBindColsDT = Nothing
                    End If
                    moBindColsDT = New DataTable
                    moBindColsDT = moMappedDT_Cols(CInt(msTableIndex)).Copy
                    moBindColsDT.TableName = BindColTblName
                    If chkColGid.Checked = False Then
                        ucUGridCol2.DataSource = moBindColsDT
                    Else
                        ucUGridCol2.DataSource = moMappedDT_Cols(CInt(msTableIndex))
                    End If

                    ucUGridCol1.Refresh()
                End If
                If mbRows Then
                    ucUGridRow1.DataSource = moDT_Rows(CInt(msTableIndex))

                    If IsNothing(moBindRowsDT) = False Then
                        moBindRowsDT.Dispose()
                        moBindRowsDT = Nothing
                    End If
                    moBindRowsDT = New DataTable
                    moBindRowsDT = moMappedDT_Rows(CInt(msTableIndex)).Copy
                    moBindRowsDT.TableName = BindRowTblName
                    ' Same choice as for columns: chk1 decides whether the right row grid shows a
                    ' copy or the shared mapped row table.
                    If chk1.Checked = False Then
                        ucUGridRow2.DataSource = moBindRowsDT
                    Else
                        ucUGridRow2.DataSource = moMappedDT_Rows(CInt(msTableIndex))
                    End If
                    ucUGridRow1.Refresh()
                End If
            End If

        Catch Exc As Exception
            AppGeneral.ShowErrorMessage(Exc)
        Finally
            ' The DataSet is disposed whether or not the import succeeded; everything kept from it
            ' was copied first.
            oDs.Dispose()
        End Try
        ' Reached after a failure as well, because the Catch handler shows the error without
        ' rethrowing.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills a three-column Element/Value/Gid table for one cell of the displayed table and shows
    ''' it modally, together with that cell's raw value from moValueDT.
    ''' </summary>
    Private Sub showMappedInfo(ByVal iRowNum As Integer, ByVal iColNum As Integer)
        Dim otable As New DataTable, ofrmMappedData As frmMappedData

        With otable
            .Columns.Add("Element", GetType(String))
            .Columns.Add("Value", GetType(String))
            .Columns.Add("Gid", GetType(String))
        End With
        findMappedValues(otable, iRowNum, iColNum)

        ofrmMappedData = New frmMappedData
        ofrmMappedData.diprop_setData = otable
        ofrmMappedData.diprop_setDataValue = moValueDT(CInt(msTableIndex)).Rows(iRowNum).Item(iColNum).ToString
        ofrmMappedData.ShowDialog()
        ' Disposed only after ShowDialog returns, once the user has closed the dialog.
        ofrmMappedData.Dispose()
    End Sub

    ''' <summary>
    ''' Row mapping tables hold one row per data row and one column per mapping level, and column
    ''' mapping tables hold one row per level and one column per data column. Each map-type cell
    ''' lists element names such as INDICATOR on separate lines, and the mapped cell at the same
    ''' position holds the matching values on the same line numbers, each written as name,
    ''' delimiter, gid.
    ''' </summary>
    Private Sub findMappedValues(ByRef oDT As DataTable, ByVal iRowNum As Integer, ByVal iColNum As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim iIndicator_MapColNum As Integer
        Dim iInd_MapRowNum As Integer
        Dim iTempUBound As Integer
        Dim iCount As Integer
        Dim sTempRowVal() As String
        Dim sTempColVal() As String
        Dim sMappedRowVal() As String

        Dim sIndicatorValue As String = ""
        Dim sSourceValue As String = ""
        Dim sUnitValue As String = ""
        Dim sSubgroupValue As String = ""
        Dim sTimePeriodValue As String = ""
        Dim sAreaValue As String = ""
        Dim sSexValue As String = ""
        Dim sLocValue As String = ""
        Dim sAgeValue As String = ""
        Dim sOthersValue As String = ""
        Dim sIndicatorName As String = ""
        Dim sIndicatorGid As String = ""
        Dim sTimePeriodName As String = ""
        Dim sSubgroupName As String = ""
        Dim sSubgroupGid As String = ""
        Dim sAreaName As String = ""
        Dim sAreaGid As String = ""
        Dim sSourceName As String = ""
        Dim sUnitName As String = ""
        Dim sUnitGid As String = ""
        Dim sSexName As String = ""
        Dim sSexGid As String = ""
        Dim sLocName As String = ""
        Dim sLocGid As String = ""
        Dim sAgeName As String = ""
        Dim sAgeGid As String = ""
        Dim sOthersName As String = ""
        Dim sOtherGid As String = ""
        Dim saTempArr As String()

        Dim sTempSubgroupVal() As String

        ' These are the highest level indices: the row count of the column mappings and the column
        ' count of the row mappings.
        iIndicator_MapColNum = moMappedDT_Cols(CInt(msTableIndex)).Rows.Count - 1
        iInd_MapRowNum = moMappedDT_Rows(CInt(msTableIndex)).Columns.Count - 1

        '************** Variables for Rows ***************************************************
        iTempUBound = iInd_MapRowNum
        ' Scans levels from last to first and keeps the deepest one whose first map-type line is
        ' not blank. With levels 0 to 2 and level 2 blank, level 1 is used. If every level is
        ' blank, sTempRowVal ends as level 0's single empty line, which matches no case below.
        For iCount = iInd_MapRowNum To 0 Step -1
            sTempRowVal = Nothing
            sTempRowVal = Split(moMapTypeDT_Rows(CInt(msTableIndex)).Rows(iRowNum).Item(iCount).ToString, vbNewLine)
            If sTempRowVal.Length > 0 Then
                If sTempRowVal(0).Trim.Length > 0 Then
                    iTempUBound = iCount
                    Exit For
                End If
            End If
        Next

        ' Line i of the mapped cell belongs to the element named on line i of the type cell picked
        ' above.
        sMappedRowVal = Split(moMappedDT_Rows(CInt(msTableIndex)).Rows(iRowNum).Item(iTempUBound).ToString, vbNewLine)

        ' Row values are kept whole here and split into name and gid later.
        For iCount = 0 To sTempRowVal.Length - 1
            Select Case sTempRowVal(iCount)
                Case "INDICATOR"
                    sIndicatorValue = sMappedRowVal(iCount)
                Case "SOURCE"
                    sSourceValue = sMappedRowVal(iCount)
                Case "UNIT"
                    sUnitValue = sMappedRowVal(iCount)
                Case "SUBGROUP"
                    sSubgroupValue = sMappedRowVal(iCount)
                Case "TIMEPERIOD"
                    sTimePeriodValue = sMappedRowVal(iCount)
                Case "AREA"
                    sAreaValue = sMappedRowVal(iCount)
                Case "SEX"
                    sSexValue = sMappedRowVal(iCount)
                Case "LOCATION"
                    sLocValue = sMappedRowVal(iCount)
                Case "AGE"
                    sAgeValue = sMappedRowVal(iCount)
                Case "OTHERS"
                    sOthersValue = sMappedRowVal(iCount)
            End Select
        Next
        '************** Variables for Column *************************************************
        iTempUBound = iIndicator_MapColNum
        ' Same deepest-non-blank-level search as for rows, but walking down the rows of one
        ' column.
        For iCount = iIndicator_MapColNum To 0 Step -1
            sTempColVal = Nothing
            sTempColVal = Split(moMapTypeDT_Cols(CInt(msTableIndex)).Rows(iCount).Item(iColNum).ToString, vbNewLine)
            If sTempColVal.Length > 0 Then
                If sTempColVal(0).Trim.Length > 0 Then
                    iTempUBound = iCount
                    Exit For
                End If
            End If
        Next

        ' sTempRowVal is reused to hold the mapped lines of the chosen column level.
        sTempRowVal = Split(moMappedDT_Cols(CInt(msTableIndex)).Rows(iTempUBound).Item(iColNum).ToString, vbNewLine)

        ' For each element named by the column mapping, a non-empty row value takes priority over
        ' the column's own line. The chosen text is split on delimiter into name at index 0 and
        ' gid at index 1; Source and Time Period keep only the name.
        For iCount = 0 To sTempColVal.Length - 1
            Select Case sTempColVal(iCount)
                Case "INDICATOR"
                    If sIndicatorValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sIndicatorValue, delimiter)
                    End If
                    sIndicatorName = saTempArr(0)
                    sIndicatorGid = saTempArr(1)
                Case "SOURCE"
                    If sSourceValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sSourceValue, delimiter)
                    End If
                    sSourceName = saTempArr(0)
                Case "UNIT"
                    If sUnitValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sUnitValue, delimiter)
                    End If
                    sUnitName = saTempArr(0)
                    sUnitGid = saTempArr(1)
                Case "SUBGROUP"
                    If sSubgroupValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sSubgroupValue, delimiter)
                    End If
                    sSubgroupName = saTempArr(0)
                    sSubgroupGid = saTempArr(1)
                Case "TIMEPERIOD"
                    If sTimePeriodValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sTimePeriodValue, delimiter)
                    End If
                    sTimePeriodName = saTempArr(0)
                Case "AREA"
                    If sAreaValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sAreaValue, delimiter)
                    End If
                    sAreaName = saTempArr(0)
                    sAreaGid = saTempArr(1)
                Case "SEX"
                    If sSexValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sSexValue, delimiter)
                    End If
                    sSexName = saTempArr(0)
                    sSexGid = saTempArr(1)
                Case "LOCATION"
                    If sLocValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sLocValue, delimiter)
                    End If
                    sLocName = saTempArr(0)
                    sLocGid = saTempArr(1)
                Case "AGE"
                    If sAgeValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sAgeValue, delimiter)
                    End If
                    sAgeName = saTempArr(0)
                    sAgeGid = saTempArr(1)
                Case "OTHERS"
                    If sOthersValue.Length = 0 Then
                        saTempArr = Split(sTempRowVal(iCount), delimiter)
                    Else
                        saTempArr = Split(sOthersValue, delimiter)
                    End If
                    sOthersName = saTempArr(0)
                    sOtherGid = saTempArr(1)
            End Select

        Next

        ' Row values are applied again because the loop above only visits elements named in the
        ' column type cell; an element mapped only on the row still gets its name and gid here.
        If sIndicatorValue.Length > 0 Then
            saTempArr = Split(sIndicatorValue, delimiter)
            sIndicatorName = saTempArr(0)
            sIndicatorGid = saTempArr(1)
        End If
        If sSourceValue.Length > 0 Then
            saTempArr = Split(sSourceValue, delimiter)
            sSourceName = saTempArr(0)
        End If
        If sUnitValue.Length > 0 Then
            saTempArr = Split(sUnitValue, delimiter)
            sUnitName = saTempArr(0)
            sUnitGid = saTempArr(1)
        End If
        If sSubgroupValue.Length > 0 Then
            saTempArr = Split(sSubgroupValue, delimiter)
            sSubgroupName = saTempArr(0)
            sSubgroupGid = saTempArr(1)
        End If
        If sTimePeriodValue.Length > 0 Then
            saTempArr = Split(sTimePeriodValue, delimiter)
            sTimePeriodName = saTempArr(0)
        End If
        If sAreaValue.Length > 0 Then
            saTempArr = Split(sAreaValue, delimiter)
            sAreaName = saTempArr(0)
            sAreaGid = saTempArr(1)
        End If
        If sSexValue.Length > 0 Then
            saTempArr = Split(sSexValue, delimiter)
            sSexName = saTempArr(0)
            sSexGid = saTempArr(1)
        End If
        If sLocValue.Length > 0 Then
            saTempArr = Split(sLocValue, delimiter)
            sLocName = saTempArr(0)
            sLocGid = saTempArr(1)
        End If
        If sAgeValue.Length > 0 Then
            saTempArr = Split(sAgeValue, delimiter)
            sAgeName = saTempArr(0)
            sAgeGid = saTempArr(1)
        End If
        If sOthersValue.Length > 0 Then
            saTempArr = Split(sOthersValue, delimiter)
            sOthersName = saTempArr(0)
            sOtherGid = saTempArr(1)
        End If
        '****************search if VAl_GId is present in Choice_list      
        sTempSubgroupVal = Nothing
        ' When any of the sex, age, location or other gids is set, findSubgroup_VAl_GID is asked
        ' for a matching subgroup. A non-Nothing first item replaces the subgroup name and gid,
        ' taken from items 0 and 1, even if a subgroup was mapped directly.
        If sSexGid.Trim.Length > 0 Or sAgeGid.Trim.Length > 0 Or sLocGid.Trim.Length > 0 Or sOtherGid.Trim.Length > 0 Then
            sTempSubgroupVal = findSubgroup_VAl_GID(sSexGid, sAgeGid, sLocGid, sOtherGid)
            If sTempSubgroupVal.Length > 0 Then
                If IsNothing(sTempSubgroupVal(0)) = False Then
                    sSubgroupName = sTempSubgroupVal(0).ToString
                    sSubgroupGid = sTempSubgroupVal(1).ToString
                End If
            End If
        End If

        ' Anything still unmapped falls back to the current selection on the form: combo text and
        ' SelectedValue for indicator, unit and subgroup.
        If sSubgroupName.Length = 0 Then
            sSubgroupName = cmbSubgroup.Text
            sSubgroupGid = cmbSubgroup.SelectedValue
        End If
        If sIndicatorName.Length = 0 Then
            sIndicatorName = cmbIndicator.Text
            sIndicatorGid = cmbIndicator.SelectedValue
        End If
        If sUnitName.Length = 0 Then
            sUnitName = cmbUnit.Text
            sUnitGid = cmbUnit.SelectedValue
        End If
        ' The Trim checks also catch names made only of spaces, which the plain length checks
        ' above let through.
        If sSubgroupName.Trim.Length = 0 Then
            sSubgroupName = cmbSubgroup.Text
            sSubgroupGid = cmbSubgroup.SelectedValue
        End If
        If sIndicatorName.Trim.Length = 0 Then
            sIndicatorName = cmbIndicator.Text
            sIndicatorGid = cmbIndicator.SelectedValue
        End If
        If sUnitName.Trim.Length = 0 Then
            sUnitName = cmbUnit.Text
            sUnitGid = cmbUnit.SelectedValue
        End If
        ' Area name and id come from text boxes; time period and source fall back to text only,
        ' since they carry no gid.
        If sAreaName.Trim.Length = 0 Then
            sAreaName = txtArea.Text
            sAreaGid = txtAreaId.Text
        End If
        If sTimePeriodName.Trim.Length = 0 Then
            sTimePeriodName = txtTime.Text
        End If
        If sSourceName.Trim.Length = 0 Then
            sSourceName = cmbSource.Text
        End If
        ' Rows go into the caller's table in a fixed display order. Source and Time Period pass
        ' two items, so their Gid stays null, and the Area ID row puts the gid in the Value
        ' column.
        Try
            With oDT
                .Rows.Add(New String() {"Indicator", sIndicatorName, sIndicatorGid})
                .Rows.Add(New String() {"Unit", sUnitName, sUnitGid})
                .Rows.Add(New String() {"Subgroup", sSubgroupName, sSubgroupGid})
                .Rows.Add(New String() {"Source", sSourceName})
                .Rows.Add(New String() {"Time Period", sTimePeriodName})
                .Rows.Add(New String() {"Area ID", sAreaGid})
                .Rows.Add(New String() {"Area Name", sAreaName})
                ' Leaves the rows unchanged rather than added, so the dialog receives a table with
                ' no pending edits.
                .AcceptChanges()
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Writes the spinner value into the Value column of the Decimals row of the displayed table's
    ''' defaults; drr(0) needs that row to exist.
    ''' </summary>
    Private Sub mDecimal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudDecimal.ValueChanged
        Dim drr() As DataRow
        drr = moDefaultDT(CInt(msTableIndex)).Select("Element='Decimals'")
        drr(0).Item("Value") = nudDecimal.Value
        moDefaultDT(CInt(msTableIndex)).AcceptChanges()
    End Sub

#End Region

#Region "Draw Items"

    ''' <summary>
    ''' Owner-draws indicator items: the background is always painted, and the text only when the
    ''' item's gid, taken from column 2 of its bound row, matches a row in moDT_Indicator. Items
    ''' flagged Indicator_Global use moBrush, and all others use black.
    ''' </summary>
    Private Sub cmbIndicator_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbIndicator.DrawItem
        e.DrawBackground()
        Dim drowsCol_Master() As DataRow
        Dim sItemText As String
        Try
            ' Index -1 means there is no item to draw, and index 0 is the blank first entry, so
            ' only the background is painted for both.
            If e.Index = 0 Or e.Index = -1 Then
                Exit Sub 'index = 0 -> empty space (to avoid extra index change event) 
            End If

            drowsCol_Master = moDT_Indicator.Select("Indicator_Gid ='" & DirectCast(cmbIndicator.Items(e.Index), System.Data.DataRowView).Row.ItemArray(2) & "'")

            If drowsCol_Master.Length > 0 Then
                sItemText = drowsCol_Master(0).Item("Indicator_name").ToString()
                If CBool(drowsCol_Master(0)("Indicator_Global")) = True Then
                    e.Graphics.DrawString(sItemText, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                Else
                    e.Graphics.DrawString(sItemText, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End If
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same drawing rule for units, except that the gid is taken from column 3 of the bound row and
    ''' the lookup is in moDT_Unit.
    ''' </summary>
    Private Sub cmbUnit_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbUnit.DrawItem
        e.DrawBackground()
        Dim drowsCol_Master() As DataRow
        Dim sItemText As String
        Try
            If e.Index = 0 Or e.Index = -1 Then
                Exit Sub 'index = 0 -> empty space (to avoid extra index change event) 
            End If

            drowsCol_Master = moDT_Unit.Select("Unit_Gid ='" & DirectCast(cmbUnit.Items(e.Index), System.Data.DataRowView).Row.ItemArray(3) & "'")
            If drowsCol_Master.Length > 0 Then
                sItemText = drowsCol_Master(0).Item("Unit_name").ToString()
                If CBool(drowsCol_Master(0)("Unit_Global")) = True Then
                    e.Graphics.DrawString(sItemText, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                Else
                    e.Graphics.DrawString(sItemText, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End If
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same drawing rule for subgroups: the gid is taken from column 2 and matched against
    ''' Subgroup_Val_GId in moDT_Subgroup, and Subgroup_Val_Global picks the brush.
    ''' </summary>
    Private Sub cmbSubgroup_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbSubgroup.DrawItem
        e.DrawBackground()
        Dim drowsCol_Master() As DataRow
        Dim sItemText As String
        Try
            If e.Index = 0 Or e.Index = -1 Then
                Exit Sub 'index = 0 -> empty space (to avoid extra index change event) 
            End If

            drowsCol_Master = moDT_Subgroup.Select("Subgroup_Val_GId='" & DirectCast(cmbSubgroup.Items(e.Index), System.Data.DataRowView).Row.ItemArray(2) & "'")
            If drowsCol_Master.Length > 0 Then
                sItemText = drowsCol_Master(0).Item("Subgroup_Val").ToString()
                If CBool(drowsCol_Master(0)("Subgroup_Val_Global")) = True Then
                    e.Graphics.DrawString(sItemText, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                Else
                    e.Graphics.DrawString(sItemText, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End If
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

End Class
