' Writes the rows of an UltraGrid, a ListView or a DataTable into a new Excel workbook through
' late-bound COM automation, and returns the saved file's path or Nothing. Export_XLS picks the
' file name, deletes any old file, starts Excel, then fills sheet 1 in the branch matching the
' object's type. Each branch writes a shaded bold header row and one sheet row per record, and
' colors some cells. The grid and table branches also name, unlock and protect the sheet according
' to the shared mTranslationType setting. The workbook is saved in shared mode and the Excel
' instance is quit in a Finally block.
Imports Lassalle.Flow
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.math
Imports System.Drawing

Imports GaltaRio.Lib.DI_LibBAL.DataIntegration
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.DataIntegration.Templates
Imports GaltaRio.Lib.DI_LibBAL.Data

Imports GaltaRio.Lib.DI_LibDAL.Queries
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibBAL

Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL

Partial Friend Module ExportData

    '********************************************************************
    '*****
    '*****	Name					:		Export_XLS
    '*****
    '*****	Inputs				:		1. Data Object
    '*****								:		2. Mapped Global Data
    '*****
    '*****	Outputs				:		1. Excel File of Data
    '*****
    '*****	Function			:		Exports Data from Listview and Datagrid to Excel
    '*****
    '*****	Execute Program	
    '*****	explicitly(Yes/No):		N
    '*****
    '********************************************************************

    Public Function Export_XLS(ByRef oDataObject As Object, Optional ByVal sMapGlobal As String = "") As String

#Region "Variable Declaration"

        ' Excel objects are held as Object, so every member call on them is late bound and checked
        ' only at run time.
        Dim oApp As Object
        Dim oBook As Object
        Dim oSheet As Object
        Dim oDataView As DataView
        Dim oItem As System.Windows.Forms.ListViewItem
        Dim oSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem

        Dim iRow As Integer
        Dim iCol As Integer
        Dim iColCount As Integer

        Dim llIndex As Integer
        ' Position of a piece within a dash-split sMapGlobal entry. It is reset to 1 at each row's
        ' first column and moves on by 2 for each later column that finds a matching entry.
        Dim iTempCol As Integer
        Dim iNoCols As Integer

        Dim iHeaderIndex As Integer
        Dim iColumnIndex As Integer
        Dim sValue As String
        Dim sFile As String

        Dim iBegRow As Integer
        ' Comma-split pieces of sMapGlobal. It stays Nothing when sMapGlobal is empty, which turns
        ' off all value coloring.
        Dim arrGlobalColumns As Object
        Dim blnMapValue As Boolean

        Dim sStr As Object
        Dim arrColumnNames() As String
        Dim arrColumnCaptions() As String

        Dim iRL As Integer

#End Region

        ' The default path is timestamped under sFileFolder. Any translation mode other than -1
        ' writes to sdl_FileName instead.
        sFile = sFileFolder & "/Export_XLS_" & GetDateTimeStamp() & ".xls"
        If mTranslationType <> -1 Then
            sFile = sdl_FileName
        End If

        Try
            ' A leftover file is removed first. If it cannot be deleted, the function returns
            ' Nothing before Excel is started.
            If System.IO.File.Exists(sFile) Then
                System.IO.File.Delete(sFile)
            End If
        Catch ex As Exception
            Exit Function
        End Try

        ' Starts a new Excel process through its COM ProgID. A failure here is not caught and
        ' propagates to the caller.
        oApp = CreateObject("Excel.Application")

        If TypeOf oDataObject Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            Try
                Dim ugdDG As UltraGrid
                ugdDG = oDataObject

                ' A fresh workbook is added and only its first sheet is used.
                oBook = oApp.Workbooks.Add
                oSheet = CType(oBook.Worksheets.Item(1), Excel.Worksheet)

                ' In translation modes 0 and 2 the sheet takes msSheetName in upper case. An empty
                ' name keeps Excel's default sheet name.
                If (mTranslationType = 2 Or mTranslationType = 0) AndAlso msSheetName.Length > 0 Then
                    oSheet.Name = msSheetName.ToUpper
                End If

                ' Palette slot 28 is redefined as goGlobalColor, so setting Font.ColorIndex = 28
                ' below paints flagged cells in that color.
                oBook.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

                ' The grid's DataSource must be a DataTable. If the cast fails, the workbook is
                ' discarded and Nothing is returned. Rows come from
                ' DefaultView, so the view's sort and filter apply.
                oDataView = CType(ugdDG.DataSource, DataTable).DefaultView
                ' Both arrays always carry one unused trailing slot, because each loop fills the
                ' last slot and then grows the array. Valid entries therefore run from 0 to UBound
                ' - 1. For example, two columns give UBound 2 with slots 0 and 1 filled.
                ReDim arrColumnNames(0)
                ReDim arrColumnCaptions(0)

                With ugdDG.DisplayLayout.Bands(0)
                    ' Mode 0 pairs band columns and table columns by position, hidden ones
                    ' included, so both must have the same order and count. Other modes match by
                    ' Key and skip hidden columns and keys the table lacks.
                    If mTranslationType = 0 Then
                        For iColumn As Integer = 0 To .Columns.Count - 1
                            iColCount = iColCount + 1
                            arrColumnNames(UBound(arrColumnNames)) = oDataView.Table.Columns(iColumn).ColumnName
                            arrColumnCaptions(UBound(arrColumnCaptions)) = .Columns(iColumn).Header.Caption
                            ReDim Preserve arrColumnNames(UBound(arrColumnNames) + 1)
                            ReDim Preserve arrColumnCaptions(UBound(arrColumnCaptions) + 1)
                        Next
                    Else
                        For iColumn As Integer = 0 To .Columns.Count - 1
                            If Not .Columns(iColumn).Hidden And oDataView.Table.Columns.Contains(.Columns(iColumn).Key) Then
                                iColCount = iColCount + 1
                                arrColumnNames(UBound(arrColumnNames)) = oDataView.Table.Columns(.Columns(iColumn).Key).ColumnName
                                arrColumnCaptions(UBound(arrColumnCaptions)) = .Columns(iColumn).Header.Caption
                                ReDim Preserve arrColumnNames(UBound(arrColumnNames) + 1)
                                ReDim Preserve arrColumnCaptions(UBound(arrColumnCaptions) + 1)
                            End If
                        Next
                    End If
                End With

                With oSheet

                    ' The header goes in row 1, and iBegRow keeps that row as the top of the
                    ' ranges formatted later.
                    iRow = iRow + 1
                    iBegRow = iRow
                    iCol = 1

                    For iHeaderIndex = 0 To UBound(arrColumnNames) - 1
                        .Cells(iRow, iCol) = arrColumnCaptions(iHeaderIndex)
                        ' Header cells are marked locked, which only takes effect once the sheet
                        ' is protected.
                        .Cells(iRow, iCol).Locked = True
                        iCol = iCol + 1
                    Next

                    'To shade Heading row
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Interior.ColorIndex = 48

                    'To make Heading bold
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Bold = True
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Interior.Pattern = Excel.XlPattern.xlPatternSolid
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Name = gsAppFontName
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Size = giAppFontSize + 2

                    If sMapGlobal.Length > 0 Then
                        arrGlobalColumns = Split(sMapGlobal, ",")
                    End If

                    With oDataView
                        ' Each DataView row becomes one sheet row, and iCol restarts at 1 so the
                        ' column order follows arrColumnNames.
                        For llIndex = 0 To .Count - 1
                            iRow = iRow + 1
                            iCol = 1
                            For iColumnIndex = 0 To UBound(arrColumnNames) - 1
                                If iColumnIndex = 0 Then
                                    iTempCol = 1
                                End If

                                blnMapValue = False
                                If Not (arrGlobalColumns Is Nothing) Then
                                    For iRL = 0 To UBound(arrGlobalColumns)
                                        ' The match is a substring test on the whole entry, so a
                                        ' column name found anywhere in an entry selects it. Only
                                        ' the first matching entry is used.
                                        If InStr(1, arrGlobalColumns(iRL), arrColumnNames(iColumnIndex)) > 0 Then
                                            sStr = Split(arrGlobalColumns(iRL), "-")

                                            ' iTempCol picks which dash-separated piece names the
                                            ' flag field. The first column reads piece 1, and each
                                            ' later column with a match moves two pieces on.
                                            ' Example: entry p0-p1-p2-p3 with matches at columns 0
                                            ' and 2 reads p1, then p3. A piece beyond the entry's
                                            ' end throws, and the whole export returns Nothing.
                                            If iColumnIndex <> 0 Then
                                                iTempCol = iTempCol + 2
                                            End If

                                            ' A null flag leaves blnMapValue False, so the cell
                                            ' keeps the default font color.
                                            If IsDBNull(.Item(llIndex).Item(sStr(iTempCol))) Then
                                                Exit For
                                            End If

                                            ' The flag field's value is converted to Boolean
                                            ' implicitly. A value that cannot convert throws into
                                            ' this branch's Catch.
                                            blnMapValue = .Item(llIndex).Item(sStr(iTempCol))
                                            Exit For

                                        End If
                                    Next
                                End If
                                ' IIf evaluates both arguments. A null cell is written as an empty
                                ' string, and every other value passes through the String variable
                                ' before reaching the sheet.
                                sValue = IIf(IsDBNull(.Item(llIndex)(arrColumnNames(iColumnIndex))), "", .Item(llIndex)(arrColumnNames(iColumnIndex)))
                                oSheet.Cells(iRow, iCol) = sValue
                                ' Flagged cells get font color index 28, the palette slot set to
                                ' goGlobalColor.
                                If blnMapValue Then
                                    oSheet.Range(oSheet.Cells(iRow, iCol), oSheet.Cells(iRow, iCol)).Font.ColorIndex = 28
                                End If
                                iCol = iCol + 1
                            Next iColumnIndex
                        Next
                    End With

                    ' After the loop iCol is one past the last filled column, so these ranges
                    ' include one empty column. They start at iBegRow, so the header row's larger
                    ' font size is reset to giAppFontSize here.
                    .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Columns.AutoFit()

                    .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Font.Name = gsAppFontName
                    .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Font.Size = giAppFontSize

                    ' Excel cells start out locked, so after protection only the unlocked column
                    ' stays editable: column 3 in mode 0, column 2 in modes 1 and 2. With no data
                    ' rows iRow is 1, so the range covers rows 1 to 2 and also unlocks that
                    ' column's header cell.
                    If mTranslationType = 0 Then
                        .Range(.Cells(2, 3), .Cells(iRow, 3)).Locked = False
                    ElseIf mTranslationType = 2 Or mTranslationType = 1 Then
                        .Range(.Cells(2, 2), .Cells(iRow, 2)).Locked = False
                    End If

                End With

                If mTranslationType <> -1 Then
                    ' Protection has no password. The three trailing True arguments are
                    ' AllowFormattingCells, AllowFormattingColumns and AllowFormattingRows, so
                    ' formatting stays allowed while locked cells cannot be edited.
                    oSheet.Protect(, , , , , True, True, True)
                End If

            Catch ex As System.Exception
                ' Clearing oBook makes the SaveAs below fail, so any error in this branch ends
                ' with nothing saved and Nothing returned.
                oBook = Nothing
            End Try

        ElseIf TypeOf oDataObject Is System.Windows.Forms.ListView Then
            Try

            Dim ilvwList As ListView
            Dim iLastCol As Integer

            ilvwList = oDataObject

            ' Index of the last column, or -1 for a list with no columns.
            iLastCol = ilvwList.Columns.Count - 1

            oBook = oApp.Workbooks.Add
            oSheet = CType(oBook.Worksheets.Item(1), Excel.Worksheet)
            oBook.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

            With oSheet

                iRow = iRow + 1
                iBegRow = iRow
                iCol = 1

                For iColumn As Integer = 0 To iLastCol
                    ' Headers come from the column texts. This branch neither renames the sheet
                    ' nor locks header cells.
                    oSheet.Cells(iRow, iCol) = ilvwList.Columns(iColumn).Text
                    iCol = iCol + 1
                Next

                'To shade Heading Row
                .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Interior.ColorIndex = 48

                'To make Heading Row bold
                .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Bold = True
                .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Interior.Pattern = Excel.XlPattern.xlPatternSolid
                .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Name = gsAppFontName
                .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Size = giAppFontSize + 2

                ' This branch has no locked columns and no sheet protection.
                For Each oItem In ilvwList.Items
                    iRow = iRow + 1
                    iCol = 1
                    ' SubItems includes the item's own text as its first entry, so each ListView
                    ' row fills the cells from column 1 across.
                    For Each oSubItem In oItem.SubItems
                        .Cells(iRow, iCol) = oSubItem.Text
                        ' Here the flag comes from the subitem's ForeColor rather than sMapGlobal.
                        ' Matching R, G and B with goGlobalColor (alpha is not compared) marks the
                        ' cell with palette color 28.
                        If oSubItem.ForeColor.R = goGlobalColor.R And oSubItem.ForeColor.G = goGlobalColor.G And oSubItem.ForeColor.B = goGlobalColor.B Then
                            .Range(.Cells(iRow, iCol), .Cells(iRow, iCol)).Font.ColorIndex = 28
                        End If
                        iCol = iCol + 1
                    Next
                Next

                ' Autofit starts at row 1, which is the same row as iBegRow in this branch.
                .Range(.Cells(1, 1), .Cells(iRow, iCol)).Columns.AutoFit()

                .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Font.Name = gsAppFontName
                .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Font.Size = giAppFontSize

            End With

            Catch ex As System.Exception
                ' As in the grid branch, clearing oBook makes the save fail and the function
                ' return Nothing.
                oBook = Nothing
            End Try

        ElseIf TypeOf oDataObject Is System.Data.DataTable Then
            'For GaltaRio Table
            Try
                ' Unlike the other branches, this one's Catch leaves oBook set, so a workbook that
                ' fails part way is still saved and its path returned.
                oBook = oApp.Workbooks.Add
                oSheet = CType(oBook.Worksheets.Item(1), Excel.Worksheet)

                If (mTranslationType = 2 Or mTranslationType = 0) AndAlso msSheetName.Length > 0 Then
                    oSheet.Name = msSheetName.ToUpper
                End If

                oBook.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

                Dim oDv As DataView
                Dim arrGlobalFields As Object
                Dim sFieldStr As Object
                Dim iFieldCol As Integer

                ' Rows are read from the table's DefaultView, so its sort and filter apply.
                oDv = CType(oDataObject, DataTable).DefaultView

                Dim strFieldArray() As String
                Dim strCaptionArray() As String

                ' Same trailing-slot rule as the grid arrays: valid entries run from 0 to UBound -
                ' 1.
                ReDim strFieldArray(0)
                ReDim strCaptionArray(0)

                'Find out the total number of columns
                With oDataObject
                    ' oDataObject is Object, so the members used inside this With are late bound.
                    ' Mode 0 exports every column, while other modes drop the columns named NId
                    ' and Global.
                    If mTranslationType = 0 Then

                        For iColumn As Integer = 0 To CInt(.Columns.Count - 1)

                            iNoCols = iNoCols + 1

                            strFieldArray(UBound(strFieldArray)) = oDv.Table.Columns.Item(iColumn).ColumnName

                            ' The caption is the column name itself, so headers show the table's
                            ' raw column names.
                            strCaptionArray(UBound(strCaptionArray)) = .Columns(iColumn).ColumnName
                            ReDim Preserve strFieldArray(UBound(strFieldArray) + 1)
                            ReDim Preserve strCaptionArray(UBound(strCaptionArray) + 1)
                        Next
                    Else
                        'No need to show NID and Global fields to user, but the field values can be stored and used to create new records in GaltaRio.
                        For iColumn As Integer = 0 To CInt(.Columns.Count - 1)
                            If Not (.Columns(iColumn).ColumnName = ("NId")) Then
                                If Not (.Columns(iColumn).ColumnName = ("Global")) Then
                                    iNoCols = iNoCols + 1

                                    strFieldArray(UBound(strFieldArray)) = oDv.Table.Columns.Item(iColumn).ColumnName

                                    strCaptionArray(UBound(strCaptionArray)) = .Columns(iColumn).ColumnName
                                    ReDim Preserve strFieldArray(UBound(strFieldArray) + 1)
                                    ReDim Preserve strCaptionArray(UBound(strCaptionArray) + 1)
                                End If
                            End If
                        Next

                    End If
                End With

                With oSheet

                    iRow = iRow + 1
                    iBegRow = iRow
                    iCol = 1

                    'Write field captions in heading
                    For iHeaderIndex = 0 To UBound(strFieldArray) - 1
                        .Cells(iRow, iCol) = strCaptionArray(iHeaderIndex)
                        .Cells(iRow, iCol).Locked = True
                        iCol = iCol + 1
                    Next

                    'To shade Heading row
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Interior.ColorIndex = 48

                    'To make Heading bold
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Bold = True
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Interior.Pattern = Excel.XlPattern.xlPatternSolid
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Name = gsAppFontName
                    .Range(.Cells(iRow, 1), .Cells(iRow, iCol - 1)).Font.Size = giAppFontSize + 2

                    If sMapGlobal.Length > 0 Then
                        arrGlobalFields = Split(sMapGlobal, ",")
                    End If

                    With oDv
                        ' Flagging follows the same rules as the grid branch, with iFieldCol doing
                        ' the work of iTempCol.
                        For llIndex = 0 To .Count - 1
                            iRow = iRow + 1
                            iCol = 1
                            For iColumnIndex = 0 To UBound(strFieldArray) - 1
                                If iColumnIndex = 0 Then
                                    iFieldCol = 1
                                End If

                                blnMapValue = False
                                If Not (arrGlobalFields Is Nothing) Then
                                    For iRL = 0 To UBound(arrGlobalFields)
                                        If InStr(1, arrGlobalFields(iRL), strFieldArray(iColumnIndex)) > 0 Then
                                            sFieldStr = Split(arrGlobalFields(iRL), "-")

                                            If iColumnIndex <> 0 Then
                                                iFieldCol = iFieldCol + 2
                                            End If

                                            ' A null flag leaves the cell in the default color. A
                                            ' missing piece or field throws, which in this branch
                                            ' still leads to saving the partly filled sheet.
                                            If IsDBNull(.Item(llIndex).Item(sFieldStr(iFieldCol))) Then
                                                Exit For
                                            End If

                                            blnMapValue = .Item(llIndex).Item(sFieldStr(iFieldCol))
                                            Exit For

                                        End If
                                    Next
                                End If
                                sValue = IIf(IsDBNull(.Item(llIndex)(strFieldArray(iColumnIndex))), "", .Item(llIndex)(strFieldArray(iColumnIndex)))
                                oSheet.Cells(iRow, iCol) = sValue
                                If blnMapValue Then
                                    oSheet.Range(oSheet.Cells(iRow, iCol), oSheet.Cells(iRow, iCol)).Font.ColorIndex = 28
                                End If

                                iCol = iCol + 1
                            Next iColumnIndex
                        Next
                    End With

                    ' As in the grid branch, the range ends one column past the data, and it
                    ' resets the header font size.
                    .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Columns.AutoFit()

                    .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Font.Name = gsAppFontName
                    .Range(.Cells(iBegRow, 1), .Cells(iRow, iCol)).Font.Size = giAppFontSize

                    ' Same unlocking rule as the grid branch: column 3 in mode 0, column 2 in
                    ' modes 1 and 2.
                    If mTranslationType = 0 Then
                        .Range(.Cells(2, 3), .Cells(iRow, 3)).Locked = False
                    ElseIf mTranslationType = 2 Or mTranslationType = 1 Then
                        .Range(.Cells(2, 2), .Cells(iRow, 2)).Locked = False
                    End If

                End With

                ' Passwordless protection that still allows formatting cells, columns and rows.
                If mTranslationType <> -1 Then
                    oSheet.Protect(, , , , , True, True, True)
                End If

            Catch ex As System.Exception
            End Try
        End If

        ' The file is written with xlShared access mode, which saves it as a shared workbook.
        Try

            ' If no branch created a workbook, or an earlier step failed, this throws and is
            ' caught, and Nothing is returned.
            oBook.SaveAs(sFile, , , , , , Excel.XlSaveAsAccessMode.xlShared)
            oBook.Close()

        Catch ex As Exception
            ' A failed save or close makes the function return Nothing.
            sFile = Nothing
        Finally
            ' Quitting ends the Excel instance started by CreateObject. Clearing the references
            ' lets the COM objects be released. Alerts are off so an unsaved workbook does not block Quit.
            oApp.DisplayAlerts = False
            oApp.Quit()

            oSheet = Nothing
            oBook = Nothing
            oApp = Nothing
        End Try

        ' Blocks until finalizers already queued have run; it does not start a collection by
        ' itself.
        GC.WaitForPendingFinalizers()   'Request the Finalizer to run

        ' The path is returned only when the save succeeded.
        Return sFile

    End Function

End Module
