' Formats data values to a fixed number of decimals, keeps the grid's column sort indicators in
' step with a comma-separated sort string, and clears selected cells. The sort event handler
' stores the incoming string in msSort, redraws the indicators from it and clears mbSort. SetSort
' then either rebuilds a string from the indicators when mbSort is set, or returns msSort. Both
' sides use the same "Column ASC/DESC" tokens and the same column-to-index map, so a string built
' by one can be read by the other.
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibDAL
Imports System.Windows.Forms
Imports Infragistics.Win
Imports System.Threading


Partial Public Class FrmDE_DataEntry

    Inherits RTLForm

    ''' <summary>
    ''' Reformats a numeric string to exactly mDecimal decimals by padding with zeros or cutting
    ''' extra digits, without rounding; an mDecimal of -1 turns formatting off. Input whose first
    ''' character is not 0-9, such as a minus sign or a letter, comes back unchanged, as does
    ''' non-numeric text. Asc raises an error on an empty string, so callers must pass a non-empty
    ''' value.
    ''' </summary>
    Private Function SetDecimal(ByVal sDataValue As String) As String

        ' The separator comes from the current thread's culture, so "3,5" is treated as having
        ' decimals only under a culture that uses a comma.
        Dim sDecimalSeparator As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim iIndex As Integer
        Dim sdataArr() As String
        Dim strDecimal As String
        Dim sDataValDecimal As String = String.Empty

        If mDecimal = -1 Then
            Return sDataValue

        ElseIf Asc(sDataValue) >= 48 And Asc(sDataValue) <= 57 Then

            If IsNumeric(sDataValue) = False Then Return sDataValue

            ' Only the first character of the separator is used for splitting, and the part before
            ' it is kept whole as the integer part.
            sdataArr = sDataValue.Split(CChar(sDecimalSeparator))
            strDecimal = sdataArr(0)
            If sdataArr.Length = 2 Then
                sDataValDecimal = sdataArr(1)
                ' A negative count means too few decimals and a positive one means too many. With
                ' mDecimal = 2, "2.5" gives -1 and becomes "2.50", while "3.14159" gives 3 and is
                ' cut to "3.14".
                Dim iCount As Integer = sDataValDecimal.Length - mDecimal
                If iCount < 0 Then
                    For iIndex = 1 To -iCount
                        sDataValDecimal = sDataValDecimal & 0
                    Next
                ElseIf iCount > 0 Then
                    sDataValDecimal = sDataValDecimal.Substring(0, mDecimal)
                End If
            Else
                ' With no fractional part every decimal is a zero, so "5" becomes "5.00" when
                ' mDecimal is 2.
                For iIndex = 1 To mDecimal
                    sDataValDecimal = sDataValDecimal & 0
                Next iIndex
            End If

            ' With mDecimal = 0 only the integer part is returned, so "7.9" becomes "7".
            If mDecimal <> 0 Then
                strDecimal = strDecimal & sDecimalSeparator & sDataValDecimal
            End If

            Return strDecimal
        Else
            Return sDataValue
        End If
    End Function

    ''' <summary>
    ''' Handles the sort event from oFrm_sort with a list such as "Indicator_Name ASC,Area_ID DESC",
    ''' keeping it in msSort for SetSort to return.
    ''' </summary>
    Private Sub oFrm_sort_sort(ByVal str As String) Handles oFrm_sort.sort


        msSort = str
        Dim arrSort As String()

        Dim sOrder As String
        ' Tokens are matched exactly, so a space after a comma stops a token from matching any
        ' case below.
        arrSort = str.Split(",")

        If arrSort.Length = -1 Then
            Exit Sub
        End If
        'all columns are sort by text only
        UltraGrid.DisplayLayout.Override.SortComparisonType = SortComparisonType.CaseSensitive

        'remove all the sort indicator
        Dim i As Integer

        ' Columns 7 and 8 are skipped, so their indicators stay as they were even when the new
        ' list does not name them.
        For i = 0 To UltraGrid.DisplayLayout.Bands(0).Columns.Count - 1
            'the sort indicators of columns 7 and 8 are kept
            If i = 7 Or i = 8 Then
                Continue For
            End If

            If UltraGrid.DisplayLayout.Bands(0).Columns(i).SortIndicator <> SortIndicator.None Then
                UltraGrid.DisplayLayout.Bands(0).Columns(i).SortIndicator = SortIndicator.None
            End If
        Next

        ' Each token sets one column's indicator, and unknown tokens are ignored. The map is
        ' TimePeriod 0, Area_ID 1, Area_Name 2, Data 3, Subgroup_Val 4, IC_Name 5, Indicator_Name
        ' 7 and Unit_Name 8; column 6 is never set here.
        For i = 0 To arrSort.Length - 1
            sOrder = arrSort(i)
            Select Case sOrder
                'sets sort indicator desc and asc based on sorted columns

                Case "TimePeriod DESC"

                    UltraGrid.DisplayLayout.Bands(0).Columns(0).SortIndicator = SortIndicator.Descending

                Case "Area_ID DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(1).SortIndicator = SortIndicator.Descending

                Case "Area_Name DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(2).SortIndicator = SortIndicator.Descending

                Case "Indicator_Name DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(7).SortIndicator = SortIndicator.Descending

                Case "Unit_Name DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(8).SortIndicator = SortIndicator.Descending

                Case "Subgroup_Val DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(4).SortIndicator = SortIndicator.Descending

                Case "IC_Name DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(5).SortIndicator = SortIndicator.Descending

                Case "Data DESC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(3).SortIndicator = SortIndicator.Descending

                Case "TimePeriod ASC"

                    UltraGrid.DisplayLayout.Bands(0).Columns(0).SortIndicator = SortIndicator.Ascending

                Case "Area_ID ASC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(1).SortIndicator = SortIndicator.Ascending

                Case "Area_Name ASC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(2).SortIndicator = SortIndicator.Ascending

                Case "Indicator_Name ASC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(7).SortIndicator = SortIndicator.Ascending

                Case "Unit_Name ASC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(8).SortIndicator = SortIndicator.Ascending

                Case "Subgroup_Val ASC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(4).SortIndicator = SortIndicator.Ascending

                Case "IC_Name ASC"


                    UltraGrid.DisplayLayout.Bands(0).Columns(5).SortIndicator = SortIndicator.Ascending

                Case "Data ASC"
                    UltraGrid.DisplayLayout.Bands(0).Columns(3).SortIndicator = SortIndicator.Ascending


            End Select
        Next

        ' Clearing mbSort makes the next SetSort call return msSort instead of reading the
        ' indicators.
        mbSort = False

    End Sub

    ''' <summary>
    ''' When mbSort is True, reads the band-0 indicators in a fixed order (Indicator_Name,
    ''' Unit_Name, TimePeriod, Area_ID, Area_Name, Subgroup_Val, IC_Name, Data), whatever order they
    ''' were set in, and unsorted columns add nothing. For example, column 7 ascending and column 0
    ''' descending give "Indicator_Name ASC,TimePeriod DESC".
    ''' </summary>
    Private Function SetSort() As String
        Dim sSortString As String = ""
        Dim i As Integer
        If mbSort = True Then

            Select Case UltraGrid.DisplayLayout.Bands(0).Columns(7).SortIndicator

                Case SortIndicator.Descending
                    sSortString = sSortString & "Indicator_Name DESC"

                Case SortIndicator.Ascending
                    sSortString = sSortString & "Indicator_Name ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(8).SortIndicator

                Case SortIndicator.Descending
                    ' A comma is added only after an earlier token, so the string never starts
                    ' with one.
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Unit_Name DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Unit_Name ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(0).SortIndicator

                Case SortIndicator.Descending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "TimePeriod DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "TimePeriod ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(1).SortIndicator

                Case SortIndicator.Descending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Area_ID DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Area_ID ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(2).SortIndicator

                Case SortIndicator.Descending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Area_Name DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Area_Name ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(4).SortIndicator

                Case SortIndicator.Descending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Subgroup_Val DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Subgroup_Val ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(5).SortIndicator

                Case SortIndicator.Descending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "IC_Name DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "IC_Name ASC"


            End Select

            Select Case Me.UltraGrid.DisplayLayout.Bands(0).Columns(3).SortIndicator

                Case SortIndicator.Descending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Data DESC"

                Case SortIndicator.Ascending
                    If sSortString.Length > 0 Then sSortString = sSortString & ","
                    sSortString = sSortString & "Data ASC"


            End Select

            ' The built string is not stored in msSort, and mbSort is cleared, so the next call
            ' returns msSort.
            mbSort = False
        Else
            ' With no stored sort the default is ascending by Indicator_Name, then Unit_Name, and
            ' it is saved in msSort for later calls.
            If msSort.Length = 0 Then
                msSort = "Indicator_Name ASC,Unit_Name ASC"
            End If
            Return msSort
        End If

        Return sSortString

    End Function

    ''' <summary>
    ''' Clears each selected cell in column 3 to an empty string and each in column 6 to zero;
    ''' selected cells in other columns keep their values.
    ''' </summary>
    Private Sub deleteCellValue()

        Dim iRow As Integer

        For iRow = 0 To Me.UltraGrid.Selected.Cells.Count - 1
            If (Me.UltraGrid.Selected.Cells(iRow).Column.Index = 3) Then
                Me.UltraGrid.Selected.Cells(iRow).Value = ""
            ElseIf (Me.UltraGrid.Selected.Cells(iRow).Column.Index = 6) Then
                Me.UltraGrid.Selected.Cells(iRow).Value = 0
            End If
        Next

    End Sub


End Class
