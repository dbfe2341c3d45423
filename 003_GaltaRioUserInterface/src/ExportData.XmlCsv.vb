' Exports the contents of a grid, list view or data table to a timestamped file in sFileFolder and
' returns that file's path. The XML export writes through DataSet.WriteXml, and the CSV export
' writes each field itself. Both exports build the name with GetDateTimeStamp, delete any existing
' file of that name, and then branch on the runtime type of the object passed in. An UltraGrid is
' unwrapped to its DataTable or DataView source. The CSV export also reads mTranslationType to
' choose which columns each row writes, and AddLogo puts a banner row (logo plus current database
' name) into a caller-supplied iTextSharp document.
#Region "Imports"
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports ADODB
Imports GaltaRio.Lib.DI_LibBAL.UILib
Imports GaltaRio.Lib.DI_LibBAL.Utility

Imports ADOX
Imports JRO
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibBAL

#End Region

Partial Module ExportData

#Region "Export_XML"
    ''' <summary>
    ''' Returns the XML file path, or Nothing when the old file can't be deleted or the grid or
    ''' table write throws. For a ListView the rows come only from oDT, which must already belong to
    ''' a DataSet.
    ''' </summary>
    Public Function Export_XML(ByRef oDataObject As Object, Optional ByVal oDT As DataTable = Nothing) As String
        ' The name has the form sFileFolder/Export_XML_<14-digit stamp>.xml. The stamp has
        ' one-second resolution, so two exports in the same second share a name and the second
        ' export replaces the first.
        Dim lssFileName As String = ""

        'Get File Name
        lssFileName = sFileFolder & "/" & "Export_XML" & "_" & GetDateTimeStamp() & ".xml"

        Try
            'Delete Temp File. If Exists.
            If File.Exists(lssFileName) = True Then
                File.Delete(lssFileName)
            End If
        Catch ex As Exception
            ' Exit Function leaves the return value unassigned, so the caller receives Nothing
            ' instead of a path.
            Exit Function
        End Try

        If TypeOf (oDataObject) Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            Try
                If TypeOf (CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource) Is DataTable Then
                    ' WriteXml is called on a DataSet, so a table with no DataSet is wrapped in a
                    ' new one. Because the grid's own table is added, it stays a member of that
                    ' DataSet afterwards, and later exports of the same grid take the Else branch.
                    If CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable).DataSet Is Nothing Then
                        Dim ldt As DataTable = CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable)
                        Dim lds As New DataSet
                        lds.Tables.Add(ldt)
                        ldt.DataSet.WriteXml(lssFileName)
                    Else
                        ' The whole owning DataSet is written, so every table in it appears in the
                        ' file, not only the grid's table.
                        CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable).DataSet.WriteXml(lssFileName)
                    End If
                Else
                    ' Only the view's underlying Table is written, so the view's row filter and
                    ' sort order do not limit or reorder the XML.
                    If TypeOf (CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource) Is DataView Then
                        If CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataView).Table.DataSet Is Nothing Then
                            Dim ldt As DataTable = CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataView).Table
                            Dim lds As New DataSet
                            lds.Tables.Add(ldt)
                            ldt.DataSet.WriteXml(lssFileName)
                        Else
                            CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataView).Table.DataSet.WriteXml(lssFileName)
                        End If
                    End If
                End If
            Catch ex As Exception
                Exit Function
            End Try
        ElseIf TypeOf (oDataObject) Is ListView Then

            Try
                ' If oDT is Nothing or has no DataSet, this throws and the empty Catch swallows
                ' it.
                oDT.DataSet.WriteXml(lssFileName)
            Catch ex As Exception
            End Try

        ElseIf TypeOf (oDataObject) Is DataTable Then

            Try
                ' A DataTable can belong to only one DataSet, and Tables.Add throws for a table
                ' already owned by one. Copying avoids that error and leaves the caller's table
                ' detached.
                Dim ldt As DataTable = CType(oDataObject, DataTable).copy
                Dim lds As New DataSet
                lds.Tables.Add(ldt)
                ldt.DataSet.WriteXml(lssFileName)
            Catch ex As Exception
                Exit Function
            End Try

        End If

        ' A failed list view write above leaves no file but still returns this path.
        Return lssFileName

    End Function
#End Region

#Region "Export_CSV"

    ''' <summary>
    ''' Writes a header line of quoted column names and then one line per row, and returns the path
    ''' even if writing failed partway, after showing the error.
    ''' </summary>
    Public Function Export_CSV(ByRef oDataObject As Object) As String

        ' The name has the same shape as the XML export, ending in .CSV. The stamp comes from
        ' GetDateTimeStamp, so exports in the same second collide.
        Dim lssFileName As String = sFileFolder & "/" & "Export_CSV" & "_" & GetDateTimeStamp() & ".CSV"

        Try
            'Delete Temp File. If Exists.
            If File.Exists(lssFileName) = True Then
                File.Delete(lssFileName)
            End If
        Catch ex As Exception
            Exit Function
        End Try

        Dim Out As StreamWriter = Nothing
        Try
            ' Encoding.Default is the system ANSI code page, and False truncates any file of that
            ' name rather than appending.
            Out = New StreamWriter(lssFileName, False, System.Text.Encoding.Default)
            Dim counter As Integer
            Dim delim As String
            Dim oDT As DataTable

            If TypeOf (oDataObject) Is Infragistics.Win.UltraWinGrid.UltraGrid Then
                delim = ""
                If TypeOf (CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource) Is DataTable Then
                    oDT = CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable)
                Else
                    If TypeOf (CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource) Is DataView Then
                        oDT = CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataView).Table
                    End If
                End If

                ' Each name is wrapped in quotes with embedded quotes doubled, so a column named
                ' A"B is written as "A""B". A comma goes before every field except the first.
                For Each Col As DataColumn In oDT.Columns
                    Out.Write(delim)
                    Out.Write("""" & Col.ColumnName.Replace("""", """""") & """")
                    delim = ","
                Next


                Out.WriteLine()


                ' For translation types 1 and 2, each row writes only the columns at indexes 1 and
                ' 2, quoted via ToString. The header above still lists every column.
                If mTranslationType = 2 Or mTranslationType = 1 Then
                    For Each Row As DataRow In oDT.Rows
                        delim = ""
                        ' Reading values of a Deleted row throws DeletedRowInaccessibleException,
                        ' so those rows are skipped entirely.
                        If Row.RowState = DataRowState.Deleted Then Continue For
                        For counter = 1 To 2
                            Out.Write(delim)
                            Out.Write(""""c)
                            Out.Write(Row(counter).ToString.Replace("""", """"""))
                            Out.Write(""""c)
                            delim = ","
                        Next
                        Out.WriteLine()
                    Next

                Else
                    For Each Row As DataRow In oDT.Rows
                        delim = ""
                        If Not (Row.RowState = DataRowState.Deleted) Then
                            ' Strings are quoted with doubled inner quotes and DBNull becomes an
                            ' empty field. Any other value is written unquoted through the
                            ' writer's ToString formatting, which uses the current culture.
                            For Each field As Object In Row.ItemArray
                                Out.Write(delim)
                                If TypeOf (field) Is String Then
                                    Out.Write(""""c)
                                    Out.Write(CStr(field).Replace("""", """"""))

                                    Out.Write(""""c)
                                ElseIf IsDBNull(field) Then
                                    Out.Write("")
                                Else
                                    Out.Write(field)
                                End If
                                delim = ","
                            Next
                            Out.WriteLine()
                        End If
                    Next

                End If

            Else
                If TypeOf (oDataObject) Is ListView Then
                    Dim lLV As ListView = CType(oDataObject, ListView)
                    delim = ""
                    ' The header comes from the column captions as displayed, not from any
                    ' underlying data.
                    For counter = 0 To lLV.Columns.Count - 1
                        Out.Write(delim)
                        Out.Write("""" & lLV.Columns(counter).Text.Replace("""", """""") & """")
                        delim = ","
                    Next
                    Out.WriteLine()

                    For Each lLi As ListViewItem In lLV.Items
                        delim = ""

                        ' SubItems(0) holds the item's own text, so every subitem is written,
                        ' including the first column. An item with fewer subitems than columns
                        ' produces a shorter line.
                        For Each lsi As System.Windows.Forms.ListViewItem.ListViewSubItem In lLi.SubItems
                            Out.Write(delim)
                            If TypeOf (lsi.Text) Is String Then
                                Out.Write(""""c)
                                Out.Write(lsi.Text.Replace("""", """"""))

                                Out.Write(""""c)
                            Else
                                Out.Write(lsi.Text)
                            End If
                            delim = ","
                        Next
                        Out.WriteLine()
                    Next

                Else
                    ' The same rules as the grid branch apply, but directly on the passed table.
                    ' Any other object type leaves the file with no content.
                    If TypeOf (oDataObject) Is DataTable Then
                        delim = ""
                        Dim lDT As DataTable = CType(oDataObject, DataTable)
                        For Each Col As DataColumn In lDT.Columns
                            Out.Write(delim)
                            Out.Write("""" & Col.ColumnName.Replace("""", """""") & """")
                            delim = ","
                        Next
                        Out.WriteLine()


                        If mTranslationType = 2 Or mTranslationType = 1 Then
                            For Each Row As DataRow In lDT.Rows
                                delim = ""
                                If Row.RowState = DataRowState.Deleted Then Continue For
                                For counter = 1 To 2
                                    Out.Write(delim)
                                    Out.Write(""""c)
                                    Out.Write(Row(counter).ToString.Replace("""", """"""))
                                    Out.Write(""""c)
                                    delim = ","
                                Next
                                Out.WriteLine()
                            Next

                        Else
                            For Each Row As DataRow In lDT.Rows
                                delim = ""
                                If Not (Row.RowState = DataRowState.Deleted) Then
                                    For Each field As Object In Row.ItemArray
                                        Out.Write(delim)
                                        If TypeOf (field) Is String Then
                                            Out.Write(""""c)
                                            Out.Write(CStr(field).Replace("""", """"""))

                                            Out.Write(""""c)
                                        ElseIf IsDBNull(field) Then
                                            Out.Write("")
                                        Else
                                            Out.Write(field)
                                        End If
                                        delim = ","
                                    Next
                                    Out.WriteLine()
                                End If
                            Next

                        End If
                    End If
                End If


            End If

            ' Close flushes the buffered text. Without it, the file could be left incomplete on
            ' disk.
            Out.Close()

        Catch ex As Exception
            ' Closing here releases the file handle so the partial file can be deleted or
            ' overwritten by the next export.
            If Out IsNot Nothing Then Out.Close()
            ShowErrorMessage(ex)
        End Try
        ' The path is returned on both success and failure, so its existence does not prove the
        ' export finished.
        Return lssFileName
    End Function
#End Region

#Region " Output to Clipboard in RTF Format "
    Private Sub OutPutWrite()
    End Sub
#End Region

    '************************Added iText settings For PDF*************************

    Private Sub AddLogo(ByVal _document As iTextSharp.text.Document, ByVal bfComic As iTextSharp.text.pdf.BaseFont)
        ' Builds a borderless two-cell table with the logo left and the database name
        ' right-aligned. The font is bold black at the application font size plus 2.
        Dim cell As iTextSharp.text.Cell
        Dim ComicFont As New iTextSharp.text.Font(bfComic, CInt(AppGeneral.giAppFontSize) + 2, iTextSharp.text.Font.BOLD, iTextSharp.text.BaseColor.BLACK)
        Dim table As iTextSharp.text.Table
        table = New iTextSharp.text.Table(2, 1)
        Dim logo As iTextSharp.text.Image
        ' gsFldrImages is joined without a separator, so it must already end with one.
        logo = iTextSharp.text.Image.GetInstance(AppGeneral.gsFldrImages & "Product_banner.png")
        cell = New iTextSharp.text.Cell(logo)
        cell.Border = 0
        table.AddCell(cell)
        Dim lsDBName As String
        ' In the DT application, the name is the file name of the opened file when the operation
        ' is OPEN, and of the current DT database otherwise. Path.GetFileName drops the directory
        ' part.
        If gsCurrentApp = "DT" Then
            If gsCurrentDT_Operation = "OPEN" Then
                lsDBName = Path.GetFileName(AppGeneral.gsDTOpenFileLoc)
            Else
                lsDBName = Path.GetFileName(AppGeneral.gsCurrentDT_DB_File)
            End If
            cell = New iTextSharp.text.Cell(New iTextSharp.text.Phrase(lsDBName, ComicFont))
        Else
            lsDBName = goUserSelection.SelectedDbName
            cell = New iTextSharp.text.Cell(New iTextSharp.text.Phrase(lsDBName, ComicFont))
        End If
        cell.Border = 0
        cell.HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT
        cell.VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE
        table.AddCell(cell)
        ' For this iTextSharp Table type, Width is a percentage, so 100 spans the full text width
        ' between margins.
        table.Width = 100
        table.Cellpadding = 0
        table.Border = 0
        _document.Add(table)
        ' The single-space phrase adds a line of spacing between the banner and whatever the
        ' caller adds next.
        _document.Add(New iTextSharp.text.Phrase(" ", ComicFont))
    End Sub

    ''' <summary>
    ''' Returns month, day, four-digit year, 24-hour hour, minute and second, each zero-padded, as
    ''' 14 digits with no separators (MMddyyyyHHmmss). Names made from it sort by time only within
    ''' one year.
    ''' </summary>
    Function GetDateTimeStamp() As String
        Dim lDTNow As DateTime = System.DateTime.Now

        Dim lsDayOfMonth As String = lDTNow.Day.ToString("00")
        Dim lsMonth As String = lDTNow.Month.ToString("00")
        Dim lsYear As String = lDTNow.Year.ToString("0000")
        Dim lsHour As String = lDTNow.Hour.ToString("00")
        Dim lsMinute As String = lDTNow.Minute.ToString("00")
        Dim lsSecond As String = lDTNow.Second.ToString("00")

        Return lsMonth & lsDayOfMonth & lsYear & lsHour & lsMinute & lsSecond
    End Function

End Module
