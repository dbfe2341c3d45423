' Imports a saved mapping file into the form's per-table mapping tables, rebinds the column and
' row grids for the table currently selected by msTableIndex, works out every mapped element for
' one clicked data cell, and colours three combo boxes' items. importDXS reads the file into a
' DataSet and copies the tables whose names end in a table index. Which groups it copies (columns,
' rows, defaults) depends on mbCols, mbRows and mbDefault, which are read right after the options
' dialog closes. showMappedInfo builds an Element/Value/Gid table and has findMappedValues fill
' it. findMappedValues first uses the row mapping, then the column mapping, and finally the form's
' combo and text boxes for any element still empty.
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win


Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Lookup tables that the DrawItem handlers search by Gid to get each item's display name and
    ''' its Global flag.
    ''' </summary>
    Dim moDT_Indicator, moDT_Unit, moDT_Subgroup As DataTable
    ''' <summary>
    ''' Brush used to draw combo items whose Global flag is true; all other items are drawn in
    ''' black.
    ''' </summary>
    Private moBrush As SolidBrush
    ''' <summary>
    ''' Holds one default-values table per source table, at the same index used for the other
    ''' per-table arrays.
    ''' </summary>
    Private moDefaultDT() As DataTable

    ''' <summary>
    ''' Its row count sets how many table indexes importDXS tries to read from the file.
    ''' </summary>
    Private moDT As DataTable
    ''' <summary>
    ''' In the file, each name below has the table index appended, so table 2's column mapping is
    ''' read from "MappedCol_Table2".
    ''' </summary>
    Const MappedColTblName As String = "MappedCol_Table"
    Const MapTypeColTblName As String = "MapTypeCol_Table"
    Const MappedRowTblName As String = "MappedRow_Table"
    Const MapTypeRowTblName As String = "MapTypeRow_Table"
    Const DefaultTblName As String = "DefaultValues_Table"

    ''' <summary>
    ''' These flags choose which mapping groups an import replaces; if all three are False, the file
    ''' is never opened.
    ''' </summary>
    Dim mbDefault, mbRows, mbCols As Boolean

#Region "Import DXS"

    Private Sub importDXS()
      Dim sFileName As String = ""
      Dim oDXUpload As DataSet
      Dim bSelTable As Boolean = False

      With openFileDialog1
        .InitialDirectory = gsSpreadsheetFldrpath
        .Filter = "DX App CSPRO File (*.dxc)|*.dxc"

        ' Clearing FileName keeps the dialog from offering the last chosen file; sFileName stays
        ' empty unless the user confirms with OK.
        .FileName = ""
        If .ShowDialog() = DialogResult.OK Then
          sFileName = .FileName
        End If
      End With
      ' Repaints the form once the file dialog has closed, before the options dialog and the
      ' import run.
      Me.Refresh()
      If sFileName.Length > 0 Then
        moFrmImportOptions = New frmImpOption

        moFrmImportOptions.ShowDialog()
        If mbDefault Or mbCols Or mbRows Then
          Me.Cursor = Cursors.WaitCursor
          oDXUpload = New DataSet("DXS")
          Try
            ' ReadSchema takes the column definitions from the schema stored in the file, so the
            ' copied tables keep their saved structure.
            oDXUpload.ReadXml(sFileName, XmlReadMode.ReadSchema)
            Dim i As Int32
            ' Each index is imported on its own and only when MappedCol_Table{i} exists and
            ' isValidFileFormat_AllTable accepts it; other indexes keep their current tables. For
            ' example, with three tables and a file that holds only 0 and 1, table 2 is left
            ' unchanged.
            For i = 0 To moDT.Rows.Count - 1
              If oDXUpload.Tables.Contains(MappedColTblName & i) AndAlso isValidFileFormat_AllTable(oDXUpload, i) Then
                ' Records whether the table shown on screen was replaced; the grids are rebound
                ' only in that case.
                If i = CInt(msTableIndex) Then bSelTable = True
                If mbCols Then
                  ' The old tables are disposed before being overwritten. The new ones are copies
                  ' so that they stay usable after oDXUpload is disposed in Finally.
                  If Not IsNothing(moMappedDT_Cols(i)) Then moMappedDT_Cols(i).Dispose()
                  If Not IsNothing(moMapTypeDT_Cols(i)) Then moMapTypeDT_Cols(i).Dispose()
                  moMappedDT_Cols(i) = oDXUpload.Tables(MappedColTblName & i).Copy()
                  moMapTypeDT_Cols(i) = oDXUpload.Tables(MapTypeColTblName & i).Copy()
                End If
                If mbRows Then
                  If Not IsNothing(moMapTypeDT_Rows(i)) Then moMapTypeDT_Rows(i).Dispose()
                  If Not IsNothing(moMappedDT_Rows(i)) Then moMappedDT_Rows(i).Dispose()
                  moMappedDT_Rows(i) = oDXUpload.Tables(MappedRowTblName & i).Copy()
                  moMapTypeDT_Rows(i) = oDXUpload.Tables(MapTypeRowTblName & i).Copy()
                End If
                If mbDefault Then
                  If Not IsNothing(moDefaultDT(i)) Then moDefaultDT(i).Dispose()
                  moDefaultDT(i) = oDXUpload.Tables(DefaultTblName & i).Copy()
                End If

              End If
            Next

            ' Runs for the current index even when the file had no matching table; in that case
            ' the existing defaults are shown again.
            If mbDefault Then setDefaultTab_Values(moDefaultDT(CInt(msTableIndex)))
            If bSelTable Then
              If mbCols Then
                ' The left grid shows the source columns, and the right grid shows the imported
                ' column mapping.
                ucUGridCol1.DataSource = moDT_Cols(CInt(msTableIndex))
                If Not IsNothing(moBindColsDT) Then
                  moBindColsDT.Dispose()
                  moBindColsDT = Nothing
                End If

                moBindColsDT = New DataTable
                moBindColsDT = moMappedDT_Cols(CInt(msTableIndex)).Copy
                ' The bound copy gets the fixed BindColTblName in place of the indexed name it
                ' carried from the file.
                moBindColsDT.TableName = BindColTblName
                ' When chkColGid is unchecked, the grid shows the separate copy, so edits there do
                ' not reach moMappedDT_Cols. When it is checked, the grid edits the stored mapping
                ' table directly.
                If Not chkColGid.Checked Then
                  ucUGridCol2.DataSource = moBindColsDT
                Else
                  ucUGridCol2.DataSource = moMappedDT_Cols(CInt(msTableIndex))
                End If
                ucUGridCol1.Refresh()
              End If
              If mbRows Then
                ucUGridRow1.DataSource = moDT_Rows(CInt(msTableIndex))
                If Not IsNothing(moBindRowsDT) Then
                  moBindRowsDT.Dispose()
                  moBindRowsDT = Nothing
                End If

                moBindRowsDT = New DataTable
                moBindRowsDT = moMappedDT_Rows(CInt(msTableIndex)).Copy
                moBindRowsDT.TableName = BindRowTblName
                ' Works the same way as the column side: chk1 decides whether the grid edits a
                ' copy or moMappedDT_Rows itself.
                If Not chk1.Checked Then
                  ucUGridRow2.DataSource = moBindRowsDT
                Else
                  ucUGridRow2.DataSource = moMappedDT_Rows(CInt(msTableIndex))
                End If
                ucUGridRow1.Refresh()
              End If
            End If
          Catch ex As Exception
            ShowErrorMessage(ex)
          Finally
            ' The dataset is disposed whether or not the read succeeded; the copied tables do not
            ' depend on it.
            oDXUpload.Dispose()
          End Try
          ' This line is outside the Try, but because Catch handles the error, the cursor is reset
          ' after a failed import as well.
          Me.Cursor = Cursors.Default
        End If
      End If
    End Sub

#End Region

#Region "Show value Information on GridClick"
    ''' <summary>
    ''' Fills a three-column table for the clicked cell and shows it, together with the cell's own
    ''' value from moValueDT, in a modal dialog that Using disposes afterwards.
    ''' </summary>
    Private Sub showMappedInfo(ByVal iRowNum As Int32, ByVal iColNum As Int32)
      Dim oMapDt As New DataTable
      oMapDt.Columns.Add("Element", GetType(String))
      oMapDt.Columns.Add("Value", GetType(String))
      oMapDt.Columns.Add("Gid", GetType(String))

      findMappedValues(oMapDt, iRowNum, iColNum)
      Using oFrmMapData As New frmMappedData
      oFrmMapData.diprop_setData = oMapDt
      oFrmMapData.diprop_setDataValue = moValueDT(CInt(msTableIndex)).Rows(iRowNum).Item(iColNum).ToString
      oFrmMapData.ShowDialog()
      End Using

    End Sub

    ''' <summary>
    ''' Each mapping cell holds element names separated by CrLf, and the mapped cell in the same
    ''' position holds values in the same line order, each as value, delimiter, gid. The row mapping
    ''' is read first. A column entry is used only for elements the row did not supply, and the row
    ''' values are then applied again. Sex, age, location and others can replace the subgroup, and
    ''' empty elements fall back to the form controls. The result is seven rows added to oDT.
    ''' </summary>
    Private Sub findMappedValues(ByRef oDT As DataTable, ByVal iRowNum As Int32, ByVal iColNum As Int32)
      Me.Cursor = Cursors.WaitCursor
      Dim lColCount_Mapped, lRowCount_Mapped, lRowCount_MapType, lCount As Int32
      Dim lRowCount_MapType_Index As Int32
      Dim arrStr_MapType_Rows(), arrStr_MapType_Cols(), arrStr_Mapped_Rows(), arrStr_Mapped_Cols(), arrStr_Others(), arrStr_Value_Gid() As String
      Dim sRValue_Area, sCValue_Area, sCValue_Gid_Area, sRValue_Time, sCValue_Time As String
      Dim sRValue_Ind, sRValue_Gid_Ind, sCValue_Ind, sCValue_Gid_Ind As String
      Dim sRValue_Source, sCValue_Source As String
      Dim sRValue_Unit, sCValue_Unit, sRValue_Gid_Unit, sCValue_Gid_Unit As String
      Dim sRValue_Subgroup, sCValue_Subgroup, sCValue_Gid_Subgroup As String
      Dim sRValue_Sex, sCValue_Sex, sCValue_Gid_Sex As String
      Dim sRValue_Location, sCValue_Location, sCValue_Gid_Location As String
      Dim sRValue_Age, sCValue_Age, sCValue_Gid_Age As String
      Dim sRValue_Others, sCValue_Others, sCValue_Gid_Others As String

      sRValue_Area = ""
      sCValue_Area = ""
      sCValue_Gid_Area = ""
      sRValue_Ind = ""
      sRValue_Gid_Ind = ""
      sCValue_Ind = ""
      sCValue_Gid_Ind = ""
      sRValue_Unit = ""
      sCValue_Unit = ""
      sRValue_Gid_Unit = ""
      sCValue_Gid_Unit = ""
      sRValue_Subgroup = ""
      sCValue_Subgroup = ""
      sCValue_Gid_Subgroup = ""
      sRValue_Source = ""
      sCValue_Source = ""
      sRValue_Time = ""
      sCValue_Time = ""
      sRValue_Sex = ""
      sCValue_Gid_Sex = ""
      sRValue_Location = ""
      sCValue_Gid_Location = ""
      sRValue_Age = ""
      sCValue_Gid_Age = ""
      sRValue_Others = ""
      sCValue_Gid_Others = ""

      lColCount_Mapped = moMappedDT_Cols(CInt(msTableIndex)).Rows.Count - 1
      lRowCount_Mapped = moMappedDT_Rows(CInt(msTableIndex)).Columns.Count - 1  'this tells column count 
      lRowCount_MapType_Index = lRowCount_Mapped 'it is used to find the index of mapType row to be considered for mapped value entered in mappedRow
      ' Scans the map-type columns of row iRowNum from last to first and stops at the rightmost
      ' cell whose first line is not blank. For example, with cells "AREA", "", "", it checks 2,
      ' then 1, then stops at 0. If every cell is blank, the index stays at the last column while
      ' the split holds column 0's lines. This relies on the map-type table having the same
      ' columns as the mapped table.
      For lCount = lRowCount_Mapped To 0 Step -1
        arrStr_MapType_Rows = Nothing
        arrStr_MapType_Rows = Split(moMapTypeDT_Rows(CInt(msTableIndex)).Rows(iRowNum).Item(lCount).ToString, vbCrLf, , CompareMethod.Binary)
        If arrStr_MapType_Rows.Length > 0 AndAlso arrStr_MapType_Rows(0).Trim.Length > 0 Then
          lRowCount_MapType_Index = lCount
          Exit For
        End If
      Next lCount

      ' The mapped cell must have at least as many CrLf lines as its map-type cell, because line n
      ' of the map-type cell is paired with line n here.
      arrStr_Mapped_Rows = Split(moMappedDT_Rows(CInt(msTableIndex)).Rows(iRowNum).Item(lRowCount_MapType_Index).ToString, vbCrLf, , CompareMethod.Binary)

      ' Only the raw row values are stored here; they are split into value and gid later.
      For lCount = 0 To arrStr_MapType_Rows.Length - 1
        Select Case arrStr_MapType_Rows(lCount)

          Case "INDICATOR"
            sRValue_Ind = arrStr_Mapped_Rows(lCount)

          Case "SOURCE"
            sRValue_Source = arrStr_Mapped_Rows(lCount)
          Case "UNIT"
            sRValue_Unit = arrStr_Mapped_Rows(lCount)

          Case "SUBGROUP"
            sRValue_Subgroup = arrStr_Mapped_Rows(lCount)

          Case "TIMEPERIOD"
            sRValue_Time = arrStr_Mapped_Rows(lCount)

          Case "AREA"
            sRValue_Area = arrStr_Mapped_Rows(lCount)

          Case "SEX"
            sRValue_Sex = arrStr_Mapped_Rows(lCount)

          Case "LOCATION"
            sRValue_Location = arrStr_Mapped_Rows(lCount)
          Case "AGE"
            sRValue_Age = arrStr_Mapped_Rows(lCount)

          Case "OTHERS"
            sRValue_Others = arrStr_Mapped_Rows(lCount)

        End Select
      Next
      lRowCount_MapType = lColCount_Mapped 'it is used to find the index of mapType col to be considered for mapped value entered in mappedCol
      ' Works like the row scan, but over the rows of column iColNum from the bottom up, so the
      ' lowest non-blank map-type cell wins.
      For lCount = lColCount_Mapped To 0 Step -1
        arrStr_MapType_Cols = Nothing
        arrStr_MapType_Cols = Split(moMapTypeDT_Cols(CInt(msTableIndex)).Rows(lCount).Item(iColNum).ToString, vbCrLf, , CompareMethod.Binary)
        If arrStr_MapType_Cols.Length > 0 AndAlso arrStr_MapType_Cols(0).Trim.Length > 0 Then
          lRowCount_MapType = lCount
          Exit For
        End If
      Next lCount

      arrStr_Mapped_Cols = Split(moMappedDT_Cols(CInt(msTableIndex)).Rows(lRowCount_MapType).Item(iColNum).ToString, vbCrLf, , CompareMethod.Binary)

      ' For each element, a value already taken from the row mapping is used ahead of the column's
      ' one. Every element except SOURCE and TIMEPERIOD reads item 1, so its value must contain
      ' the delimiter.
      For lCount = 0 To arrStr_MapType_Cols.Length - 1

        Select Case arrStr_MapType_Cols(lCount)

          Case "INDICATOR"
            If sRValue_Ind.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Ind, delimiter, , CompareMethod.Binary)
            sCValue_Ind = arrStr_Value_Gid(0)
            sCValue_Gid_Ind = arrStr_Value_Gid(1)

          Case "SOURCE"
            If sRValue_Source.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Source, delimiter, , CompareMethod.Binary)
            sCValue_Source = arrStr_Value_Gid(0)

          Case "UNIT"
            If sRValue_Unit.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Unit, delimiter, , CompareMethod.Binary)
            sCValue_Unit = arrStr_Value_Gid(0)
            sCValue_Gid_Unit = arrStr_Value_Gid(1)

          Case "SUBGROUP"
            If sRValue_Subgroup.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Subgroup, delimiter, , CompareMethod.Binary)
            sCValue_Subgroup = arrStr_Value_Gid(0)
            sCValue_Gid_Subgroup = arrStr_Value_Gid(1)

          Case "TIMEPERIOD"
            If sRValue_Time.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Time, delimiter, , CompareMethod.Binary)
            sCValue_Time = arrStr_Value_Gid(0)

          Case "AREA"
            If sRValue_Area.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Area, delimiter, , CompareMethod.Binary)
            sCValue_Area = arrStr_Value_Gid(0)
            sCValue_Gid_Area = arrStr_Value_Gid(1)

          Case "SEX"
            If sRValue_Sex.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Sex, delimiter, , CompareMethod.Binary)
            sCValue_Sex = arrStr_Value_Gid(0)
            sCValue_Gid_Sex = arrStr_Value_Gid(1)

          Case "LOCATION"
            If sRValue_Location.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Location, delimiter, , CompareMethod.Binary)
            sCValue_Location = arrStr_Value_Gid(0)
            sCValue_Gid_Location = arrStr_Value_Gid(1)

          Case "AGE"
            If sRValue_Age.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Age, delimiter, , CompareMethod.Binary)
            sCValue_Age = arrStr_Value_Gid(0)
            sCValue_Gid_Age = arrStr_Value_Gid(1)

          Case "OTHERS"
            If sRValue_Others.Length = 0 Then arrStr_Value_Gid = Split(arrStr_Mapped_Cols(lCount), delimiter, , CompareMethod.Binary) Else arrStr_Value_Gid = Split(sRValue_Others, delimiter, , CompareMethod.Binary)
            sCValue_Others = arrStr_Value_Gid(0)
            sCValue_Gid_Others = arrStr_Value_Gid(1)

        End Select
      Next

      'Finding values from mappedRow and mappedCol
      If sRValue_Ind.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Ind, delimiter, , CompareMethod.Binary)
        sCValue_Ind = arrStr_Value_Gid(0)
        sCValue_Gid_Ind = arrStr_Value_Gid(1)
      End If
      If sRValue_Source.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Source, delimiter, , CompareMethod.Binary)
        sCValue_Source = arrStr_Value_Gid(0)
      End If
      If sRValue_Unit.Length > 0 Then '"UNIT"
        arrStr_Value_Gid = Split(sRValue_Unit, delimiter, , CompareMethod.Binary)
        sCValue_Unit = arrStr_Value_Gid(0)
        sCValue_Gid_Unit = arrStr_Value_Gid(1)
      End If
      If sRValue_Subgroup.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Subgroup, delimiter, , CompareMethod.Binary)
        sCValue_Subgroup = arrStr_Value_Gid(0)
        sCValue_Gid_Subgroup = arrStr_Value_Gid(1)
      End If
      If sRValue_Time.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Time, delimiter, , CompareMethod.Binary)
        sCValue_Time = arrStr_Value_Gid(0)
      End If
      If sRValue_Area.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Area, delimiter, , CompareMethod.Binary)
        sCValue_Area = arrStr_Value_Gid(0)
        sCValue_Gid_Area = arrStr_Value_Gid(1)
      End If
      If sRValue_Sex.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Sex, delimiter, , CompareMethod.Binary)
        sCValue_Sex = arrStr_Value_Gid(0)
        sCValue_Gid_Sex = arrStr_Value_Gid(1)
      End If

      If sRValue_Location.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Location, delimiter, , CompareMethod.Binary)
        sCValue_Location = arrStr_Value_Gid(0)
        sCValue_Gid_Location = arrStr_Value_Gid(1)
      End If

      If sRValue_Age.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Age, delimiter, , CompareMethod.Binary)
        sCValue_Age = arrStr_Value_Gid(0)
        sCValue_Gid_Age = arrStr_Value_Gid(1)
      End If

      If sRValue_Others.Length > 0 Then
        arrStr_Value_Gid = Split(sRValue_Others, delimiter, , CompareMethod.Binary)
        sCValue_Others = arrStr_Value_Gid(0)
        sCValue_Gid_Others = arrStr_Value_Gid(1)
      End If

      arrStr_Others = Nothing
      ' A gid for sex, age, location or others lets findSubgroup_VAl_GID give a combined subgroup.
      ' Its first two entries, name and gid, replace the subgroup only when the first entry is not
      ' Nothing.
      If sCValue_Gid_Sex.Trim.Length > 0 Or sCValue_Gid_Age.Trim.Length > 0 Or sCValue_Gid_Location.Trim.Length > 0 Or sCValue_Gid_Others.Trim.Length > 0 Then
        arrStr_Others = findSubgroup_VAl_GID(sCValue_Gid_Sex, sCValue_Gid_Age, sCValue_Gid_Location, sCValue_Gid_Others)
        If arrStr_Others.Length > 0 AndAlso Not IsNothing(arrStr_Others(0)) Then
          sCValue_Subgroup = arrStr_Others(0).ToString
          sCValue_Gid_Subgroup = arrStr_Others(1).ToString
        End If
      End If
      'replacing value with tbox/combo value if there is no value( after finding mapped and mapType values)
      If sCValue_Subgroup.Length = 0 Then
        sCValue_Subgroup = cmbSubgroup.Text
        ' SelectedValue is an Object and is converted to a String on assignment.
        sCValue_Gid_Subgroup = cmbSubgroup.SelectedValue
      End If

      If sCValue_Ind.Length = 0 Then
        sCValue_Ind = cmbIndicator.Text
        sCValue_Gid_Ind = cmbIndicator.SelectedValue
      End If

      If sCValue_Unit.Length = 0 Then
        sCValue_Unit = cmbUnit.Text
        sCValue_Gid_Unit = cmbUnit.SelectedValue
      End If

      If sCValue_Subgroup.Trim.Length = 0 Then
        sCValue_Subgroup = cmbSubgroup.Text
        sCValue_Gid_Subgroup = cmbSubgroup.SelectedValue
      End If

      If sCValue_Ind.Trim.Length = 0 Then
        sCValue_Ind = cmbIndicator.Text
        sCValue_Gid_Ind = cmbIndicator.SelectedValue
      End If

      If sCValue_Unit.Trim.Length = 0 Then
        sCValue_Unit = cmbUnit.Text
        sCValue_Gid_Unit = cmbUnit.SelectedValue
      End If

      ' Area falls back to the typed area name and id. Time and source below fall back only to
      ' their text, so they have no gid.
      If sCValue_Area.Trim.Length = 0 Then
        sCValue_Area = txtArea.Text
        sCValue_Gid_Area = txtAreaId.Text
      End If

      If sCValue_Time.Trim.Length = 0 Then
        sCValue_Time = txtTime.Text
      End If

      If sCValue_Source.Trim.Length = 0 Then
        sCValue_Source = cmbSource.Text

      End If

      Try
        ' Source and Time Period get only two items, so their Gid column keeps the column default.
        ' Area ID puts the area gid in the Value column, and Area Name puts the area name there.
        oDT.Rows.Add(New String() {"Indicator", sCValue_Ind, sCValue_Gid_Ind})
        oDT.Rows.Add(New String() {"Unit", sCValue_Unit, sCValue_Gid_Unit})
        oDT.Rows.Add(New String() {"Subgroup", sCValue_Subgroup, sCValue_Gid_Subgroup})
        oDT.Rows.Add(New String() {"Source", sCValue_Source})
        oDT.Rows.Add(New String() {"Time Period", sCValue_Time})
        oDT.Rows.Add(New String() {"Area ID", sCValue_Gid_Area})
        oDT.Rows.Add(New String() {"Area Name", sCValue_Area})
        ' Commits the added rows so that the table reaches the dialog with no pending changes.
        oDT.AcceptChanges()

      Catch ex As Exception
        ShowErrorMessage(ex)
      End Try

      Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Setting Default Values"

    Friend WithEvents nudDecimal As NumericUpDown

    ''' <summary>
    ''' Writes the new decimal count into the Value of the "Decimals" row of the current table's
    ''' defaults. That row must exist, because oRows(0) is read without a check.
    ''' </summary>
    Private Sub mDecimal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudDecimal.ValueChanged
      Dim oRows() As DataRow = moDefaultDT(CInt(msTableIndex)).Select("Element='Decimals'")
      oRows(0).Item("Value") = nudDecimal.Value
      ' Commits the edit so that the defaults table holds no pending changes.
      moDefaultDT(CInt(msTableIndex)).AcceptChanges()
    End Sub


#Region "Indicator"

    ''' <summary>
    ''' On DrawItem Event
    ''' </summary>
    Private Sub cmbIndicator_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbIndicator.DrawItem

      ' The background is drawn for every item, including index 0 and -1, which then get no text.
      e.DrawBackground()
      Try
        If e.Index = 0 Or e.Index = -1 Then
          Exit Sub
        End If
        ' Takes the item's gid from position 2 of its bound DataRowView row and finds the matching
        ' indicator. If no row matches, only the background is drawn.
        Dim oRows() As DataRow = moDT_Indicator.Select("Indicator_Gid ='" & CType(cmbIndicator.Items(e.Index), DataRowView).Row.ItemArray(2) & "'")
        If oRows.Length > 0 Then
          Dim sTitle As String = oRows(0).Item("Indicator_name").ToString()
          ' Indicators flagged Global are drawn with moBrush; all others are drawn in black.
          If CBool(oRows(0).Item("Indicator_Global")) Then
            e.Graphics.DrawString(sTitle, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
          Else
            e.Graphics.DrawString(sTitle, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
          End If
        End If
      Catch ex As Exception
        ShowErrorMessage(ex)
      End Try
    End Sub

#End Region

#Region "Unit"


    ''' <summary>
    ''' On DrawItem Event
    ''' </summary>
    Private Sub cmbUnit_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbUnit.DrawItem


      e.DrawBackground()

      Try
        ' Index 0 and -1 get only the background, as in the indicator handler.
        If e.Index = 0 Or e.Index = -1 Then
          Exit Sub
        End If
        ' For units, the gid is read from position 3 of the bound row, not 2.
        Dim oRows() As DataRow = moDT_Unit.Select("Unit_Gid ='" & CType(cmbUnit.Items(e.Index), DataRowView).Row.ItemArray(3) & "'")
        If oRows.Length > 0 Then
          Dim sTitle As String = oRows(0).Item("Unit_name").ToString()
          If CBool(oRows(0).Item("Unit_Global")) Then
            e.Graphics.DrawString(sTitle, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
          Else
            e.Graphics.DrawString(sTitle, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
          End If
        End If
      Catch ex As Exception
        ShowErrorMessage(ex)
      End Try

    End Sub

#End Region

#Region "Subgroup"


    ''' <summary>
    ''' On DrawItem Event
    ''' </summary>
    Private Sub cmbSubgroup_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbSubgroup.DrawItem

      e.DrawBackground()

      Try
        If e.Index = 0 Or e.Index = -1 Then
          Exit Sub
        End If
        ' For subgroups, the gid comes from position 2 of the bound row and is matched against
        ' Subgroup_Val_GId; Subgroup_Val_Global chooses the brush.
        Dim oRows() As DataRow = moDT_Subgroup.Select("Subgroup_Val_GId='" & CType(cmbSubgroup.Items(e.Index), DataRowView).Row.ItemArray(2) & "'")
        If oRows.Length > 0 Then
          Dim sTitle As String = oRows(0).Item("Subgroup_Val").ToString()
          If CBool(oRows(0).Item("Subgroup_Val_Global")) Then
            e.Graphics.DrawString(sTitle, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
          Else
            e.Graphics.DrawString(sTitle, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
          End If
        End If
      Catch ex As Exception
        ShowErrorMessage(ex)
      End Try
    End Sub

#End Region


#End Region

#Region "Designer Variables"

    ''' <summary>
    ''' These combo and text boxes provide the fallback values in findMappedValues for any element
    ''' that neither mapping supplies.
    ''' </summary>
    Friend WithEvents cmbIndicator As ComboBox
    Friend WithEvents cmbUnit As ComboBox
    Friend WithEvents cmbSubgroup As ComboBox
    Friend WithEvents txtArea As TextBox
    Friend WithEvents txtAreaId As TextBox
    Friend WithEvents cmbSource As ComboBox
    Friend WithEvents txtTime As TextBox


#End Region

#Region "Private Member Variables"

    ''' <summary>
    ''' A new instance is created for each import; the import flags are checked as soon as its
    ''' ShowDialog returns.
    ''' </summary>
    Private WithEvents moFrmImportOptions As frmImpOption

#End Region


End Class
