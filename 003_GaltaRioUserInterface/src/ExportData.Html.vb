' Writes a data object to a UTF-8 HTML file named with a timestamp in the folder held in
' sFileFolder, and returns that file's path. Export_HTML accepts an UltraGrid, a ListView or a
' DataTable, and each branch writes the same page: a head, a grey header row of captions, then one
' table row per data row with each cell escaped by HtmlText. Cells marked as supplemental are
' wrapped in an extra font tag in AppGeneral.goGlobalColor. For grids and tables that mark comes
' from boolean flag columns named in sMapGlobal; for list views it comes from the sub-item's fore
' color. Which grid and table columns are written depends on the module-level mTranslationType,
' and fonts and text direction come from AppGeneral.
Imports GaltaRio.Lib.DI_LibDatabase
Imports GaltaRio.Lib.DI_LibSDMX

Imports System.IO
Imports System.Data.Common

Partial Module ExportData

    ''' <summary>
    ''' Implicit numbering gives InterfaceString 0, Template 1, Database 2, and None is fixed at -1.
    ''' Export_HTML only checks for InterfaceString: that value exports every column, and any other
    ''' value filters them.
    ''' </summary>
    Enum TranslationType
        InterfaceString = 0
        Template        'this is fixed text in a template, such as Re-Use Data and Export Images, these are fixed set of words
        Database        'this is the string stored in the language database, such as reports, maps, tables and metadata frame names. values can vary
        None = -1       'no translation of the exported names
        'TABLE=tblLanguages
    End Enum

    'DI5ExportType sync with GET_DI5EXPORTTYPE_NAME()
    Enum DI5ExportType
        ''' <summary>
        ''' Numbering starts at 1, so a zero value matches no export type.
        ''' </summary>
        XLS = 1
        XML = 2
        PDF = 3
        HTML = 4
        CSV = 5
        MDB = 6
        SDMX = 7
    End Enum

    ' FUNCTION: Export_HTML() ********************************************************************
    '   if the row is Global, uses AppGeneral.goGlobalColor to write color
    '   uses column.key for checking whether a column is hidden or not
    '*********************************************************************************************
    Public Function Export_HTML(ByRef oDataObject As Object, Optional ByVal sMapGlobal As String = "") As String
        ' The timestamp keeps repeated exports from sharing a name, so each call normally writes a
        ' new file.
        Dim sHTMLFile As String = sFileFolder & "/" & "Export_HTML_" & GetDateTimeStamp() & ".html"

        ' If an old file with this name cannot be deleted, Exit Function returns Nothing, the
        ' default value for String, and nothing is written.
        Try
            If File.Exists(sHTMLFile) Then
                File.Delete(sHTMLFile)
            End If
        Catch ex As Exception
            Exit Function
        End Try
        Dim sRTL As String = "ltr"
        Dim iCnt As Integer
        Dim i, J As Integer
        Dim bIsSupplemental As Boolean
        Dim sMap As String
        ' This opening tag goes before every cell's text and is closed inside the same cell, so
        ' each cell carries the application font and size on its own.
        Dim sFont As String = "<font style=""" & _
            "FONT-FAMILY:" & AppGeneral.gsAppFontName & ";" & _
            "FONT-SIZE:" & AppGeneral.giAppFontSize & "pt;" & _
            """>"

        ' The dir attribute on the HTML element mirrors the application's right-to-left setting
        ' for the whole page.
        If AppGeneral.gbRTL Then
            sRTL = "rtl"
        End If

        ' The branches are chosen by the runtime type of the argument. For any other type no file
        ' is created, but the path is still returned at the end.
        If TypeOf (oDataObject) Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            Dim oStreamWriter As StreamWriter = Nothing
            Try
                'create objects from an ultra grid
                Dim uGrid As Infragistics.Win.UltraWinGrid.UltraGrid
                Dim oDataView As System.Data.DataView
                Dim sColName() As String
                Dim sColCaption() As String
                Dim MapGlobal As Object
                Dim str As Object
                Dim uBand As Infragistics.Win.UltraWinGrid.UltraGridBand
                Dim iCntr As Integer
                Dim ValuePosition As Integer

                'create new filestream, overwrite if it exist
                oStreamWriter = New StreamWriter(sHTMLFile, False, System.Text.Encoding.UTF8)
                uGrid = CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid)

                oStreamWriter.Write("<HTML dir='" & sRTL & "'>" & _
                                    "<HEAD>" & _
                                        "<TITLE>" _
                                            & AppGeneral.gsAppName & " - Export" _
                                        & "</TITLE>") : oStreamWriter.WriteLine()
                'Set the content-type to charset=UTF8 for String Translation to go through
                oStreamWriter.Write("<meta http-equiv=""Content-Type"" content=""text/html;charset=UTF-8;"">")
                oStreamWriter.Write("</HEAD>" & _
                                    "<BODY>") : oStreamWriter.WriteLine()

                'get the data
                If TypeOf (uGrid.DataSource) Is DataTable Then
                    oDataView = DirectCast(uGrid.DataSource, DataTable).DefaultView
                ElseIf TypeOf (uGrid.DataSource) Is System.Data.DataView Then
                    oDataView = DirectCast(uGrid.DataSource, System.Data.DataView)
                End If

                iCnt = -1
                ' Each array starts with one slot and grows by one after every column that is
                ' stored, so its last slot is always empty. With three columns UBound is 3 and
                ' indexes 0 to 2 are filled, which is why later loops run to UBound - 1.
                ReDim sColName(0)
                ReDim sColCaption(0)

                'get indexes of visible columns
                uBand = uGrid.DisplayLayout.Bands(0)
                ' In InterfaceString mode every band column is exported, hidden ones included.
                ' Otherwise only visible columns whose Key also exists in the underlying table are
                ' taken.
                If mTranslationType = TranslationType.InterfaceString Then 'Translation to all values (send all data to tranlation dB)
                    For i = 0 To uBand.Columns.Count - 1
                        iCnt += 1
                        ' The name comes from table column i and the caption from band column i.
                        ' This pairs them by position, so the band and the table must list their
                        ' columns in the same order.
                        sColName(UBound(sColName)) = oDataView.Table.Columns(i).ColumnName
                        sColCaption(UBound(sColCaption)) = uBand.Columns(i).Header.Caption
                        ReDim Preserve sColName(UBound(sColName) + 1)
                        ReDim Preserve sColCaption(UBound(sColCaption) + 1)
                    Next
                Else    'Translation to only Strings ie. send only InterfaceStrings, Table() data and Global
                    For i = 0 To uBand.Columns.Count - 1
                        If uBand.Columns(i).Hidden = False And oDataView.Table.Columns.Contains(uBand.Columns(i).Key) Then
                            iCnt += 1
                            sColName(UBound(sColName)) = oDataView.Table.Columns(i).ColumnName
                            sColCaption(UBound(sColCaption)) = uBand.Columns(i).Header.Caption
                            ReDim Preserve sColName(UBound(sColName) + 1)
                            ReDim Preserve sColCaption(UBound(sColCaption) + 1)
                        End If
                    Next
                End If
                uBand = Nothing

                'export header and column names
                oStreamWriter.Write("<table width=90% align=center>") : oStreamWriter.WriteLine()
                ' Captions are written as they are and are not passed through HtmlText, unlike the
                ' cell values.
                oStreamWriter.Write("<TR bgcolor='#cccccc' style='font-color:#ffffff'>") : oStreamWriter.WriteLine()

                For i = 0 To UBound(sColName) - 1
                    oStreamWriter.Write("<TD>" & sFont)
                    oStreamWriter.Write(sColCaption(i))
                    oStreamWriter.Write("</TD>") : oStreamWriter.WriteLine()
                Next i
                oStreamWriter.WriteLine()
                oStreamWriter.Write("</TR>") : oStreamWriter.WriteLine()

                'In the sMapGlobal string try take out the individual Maps and
                'their corresponding Global Year
                If sMapGlobal.Length > 0 Then
                    ' Each comma-separated entry describes one map as dash-separated parts. The
                    ' part at position ValuePosition names a column that holds a boolean
                    ' supplemental flag for each row.
                    MapGlobal = Split(sMapGlobal, ",", , CompareMethod.Binary)
                End If

                'export data
                For J = 0 To oDataView.Count - 1
                    oStreamWriter.Write("<TR>") : oStreamWriter.WriteLine()

                    For i = 0 To UBound(sColName) - 1

                        ' ValuePosition starts again at 1 at the first column of every row. It
                        ' only grows within the row.
                        If i = 0 Then ValuePosition = 1

                        oStreamWriter.Write("<TD>")
                        oStreamWriter.WriteLine()

                        bIsSupplemental = False

                        If Not MapGlobal Is Nothing Then
                            For iCntr = 0 To UBound(MapGlobal)
                                ' InStr does a substring test, so an entry matches any column
                                ' whose name appears anywhere inside it. The first matching entry
                                ' wins because of the Exit For statements below.
                                If InStr(1, MapGlobal(iCntr), sColName(i), CompareMethod.Binary) > 0 Then
                                    str = Split(MapGlobal(iCntr), "-", , CompareMethod.Binary)
                                    ' make sure that all colum only have one year 
                                    ' once it is ID, Name, then it WILL not be the supplimental
                                    If i <> 0 Then
                                        ' Each match on a column after the first moves two parts
                                        ' further along the dash list, and this adds up across the
                                        ' row. For the entry "A-FA-B-FB", column A (i = 0) reads
                                        ' the flag column FA at index 1. A later matching column
                                        ' adds 2 and reads index 3, which is FB.
                                        ValuePosition = ValuePosition + 2
                                    End If
                                    ' A null flag leaves the cell unmarked, and the search over
                                    ' the remaining entries stops.
                                    If IsDBNull(oDataView(J).Item(str(ValuePosition))) Then
                                        Exit For
                                    End If
                                    ' A flag value that CBool cannot convert throws. The outer
                                    ' Catch then ends the whole grid export, and Nothing is
                                    ' returned.
                                    bIsSupplemental = CBool(oDataView(J).Item(str(ValuePosition)))
                                    Exit For
                                End If
                            Next
                        End If

                        ' IIf evaluates both of its branches, and a DBNull value becomes an empty
                        ' string. The value is converted to String for HtmlText, so numbers are
                        ' written in their default string form.
                        sMap = HtmlText(IIf(IsDBNull(oDataView(J).Item(sColName(i))), "", oDataView(J).Item(sColName(i))))

                        ' A supplemental cell nests a colour font tag inside the application font
                        ' tag, and both are closed after the text.
                        If bIsSupplemental = True Then
                            oStreamWriter.Write(sFont & "<font color='" & ColorTranslator.ToHtml(AppGeneral.goGlobalColor) & "'>")
                            oStreamWriter.Write(sMap)
                            oStreamWriter.Write("</font>" & "</font>")
                        Else
                            oStreamWriter.Write(sFont & sMap & "</font>")
                        End If

                        oStreamWriter.Write("</TD>") : oStreamWriter.WriteLine()
                    Next

                    oStreamWriter.Write("</TR>") : oStreamWriter.WriteLine()
                Next
                oDataView = Nothing

                'close html
                oStreamWriter.WriteLine()
                oStreamWriter.Write("</table>") : oStreamWriter.WriteLine()
                oStreamWriter.Write("</BODY>" & _
                                    "</HTML>")
                oStreamWriter.Close()
            Catch exp As Exception
                ' A file that was partly written is left on disk, and the caller receives Nothing
                ' instead of its path.
                Return Nothing
            Finally
                ' This Finally also runs after the explicit Close on success. A second Close on a
                ' StreamWriter has no effect.
                If oStreamWriter IsNot Nothing Then oStreamWriter.Close()
            End Try

        ElseIf TypeOf (oDataObject) Is System.Windows.Forms.ListView Then   'listview

            Dim oStreamWriter As StreamWriter = Nothing
            Try
                'create objects from listview
                Dim oListView As System.Windows.Forms.ListView

                'create new filestream, overwrite if it exists
                oStreamWriter = New StreamWriter(sHTMLFile, False, System.Text.Encoding.UTF8)
                oListView = CType(oDataObject, System.Windows.Forms.ListView)

                oStreamWriter.Write("<HTML dir='" & sRTL & "'>" & _
                                    "<HEAD>" & _
                                        "<TITLE>" _
                                            & AppGeneral.gsAppName & " - Export" _
                                        & "</TITLE>") : oStreamWriter.WriteLine()
                'Set the content-type to charset=UTF8 for String Translation to go through
                oStreamWriter.Write("<meta http-equiv=""Content-Type"" content=""text/html;charset=UTF-8;"">")
                oStreamWriter.Write("</HEAD>" & _
                                    "<BODY>") : oStreamWriter.WriteLine()

                'write columns
                oStreamWriter.Write("<table width=90% align=center>") : oStreamWriter.WriteLine()
                oStreamWriter.Write("<TR bgcolor='#cccccc' style='font-color:#ffffff'>") : oStreamWriter.WriteLine()

                ' The header cells take the list view's column texts, and these are not passed
                ' through HtmlText.
                For i = 0 To oListView.Columns.Count - 1
                    oStreamWriter.Write("<TD>" & sFont)
                    oStreamWriter.Write(oListView.Columns(i).Text)
                    oStreamWriter.Write("</TD>") : oStreamWriter.WriteLine()
                Next
                oStreamWriter.WriteLine()
                oStreamWriter.Write("</TR>") : oStreamWriter.WriteLine()

                'write items data
                For Each oItem As ListViewItem In oListView.Items
                    oStreamWriter.Write("<TR>") : oStreamWriter.WriteLine()

                    ' SubItems includes the item's own text as its first entry, so the item and
                    ' all its sub-items each give one cell.
                    For Each oSubItem As ListViewItem.ListViewSubItem In oItem.SubItems
                        oStreamWriter.Write("<TD>")
                        oStreamWriter.WriteLine()
                        bIsSupplemental = False
                        ' Only the red, green and blue parts are compared, and alpha is ignored.
                        ' Any sub-item drawn in the global color's RGB is therefore exported as
                        ' supplemental.
                        If (oSubItem.ForeColor.R = AppGeneral.goGlobalColor.R And _
                        oSubItem.ForeColor.G = AppGeneral.goGlobalColor.G And _
                        oSubItem.ForeColor.B = AppGeneral.goGlobalColor.B) Then
                            bIsSupplemental = True
                        End If
                        ' Sub-item text is escaped here, while the column captions above are not.
                        sMap = HtmlText(oSubItem.Text)
                        If bIsSupplemental = True Then
                            oStreamWriter.Write(sFont & "<font color='" & ColorTranslator.ToHtml(AppGeneral.goGlobalColor) & "'>")
                            oStreamWriter.Write(sMap)
                            oStreamWriter.Write("</font>" & "</font>")
                        Else
                            oStreamWriter.Write(sFont & sMap & "</font>")
                        End If
                        oStreamWriter.Write("</TD>") : oStreamWriter.WriteLine()
                    Next

                    oStreamWriter.Write("</TR>") : oStreamWriter.WriteLine()
                Next

                'close html
                oStreamWriter.WriteLine()
                oStreamWriter.Write("</table>") : oStreamWriter.WriteLine()
                oStreamWriter.Write("</BODY>" & _
                                    "</HTML>")
                oStreamWriter.Close()
            Catch exp As Exception
                Return Nothing
            Finally
                If oStreamWriter IsNot Nothing Then oStreamWriter.Close()
            End Try

        ElseIf TypeOf (oDataObject) Is DataTable Then

            Dim oStreamWriter As StreamWriter = Nothing
            Try
                'create objects from DataTable

                Dim oDataView As DataView
                Dim sColName() As String
                Dim sColCaption() As String
                Dim MapGlobal As Object
                Dim str As Object
                Dim iCntr As Integer
                Dim ValuePosition As Integer

                'create new filestream, overwrite if it exist
                oStreamWriter = New StreamWriter(sHTMLFile, False, System.Text.Encoding.UTF8)

                oStreamWriter.Write("<HTML dir='" & sRTL & "'>" & _
                                    "<HEAD>" & _
                                        "<TITLE>" _
                                            & AppGeneral.gsAppName & " - Export" _
                                        & "</TITLE>") : oStreamWriter.WriteLine()
                'Set the content-type to charset=UTF8 for String Translation to go through
                oStreamWriter.Write("<meta http-equiv=""Content-Type"" content=""text/html;charset=UTF-8;"">")
                oStreamWriter.Write("</HEAD>" & _
                                    "<BODY>") : oStreamWriter.WriteLine()

                'get the data
                oDataView = CType(oDataObject, DataTable).DefaultView

                iCnt = -1
                ReDim sColName(0)
                ReDim sColCaption(0)

                'get indexes of visible columns
                If mTranslationType = TranslationType.InterfaceString Then  'Translation to all values (send all data to tranlation dB)
                    ' In this mode every table column is exported, and its caption is simply its
                    ' column name.
                    For i = 0 To CType(oDataObject, DataTable).Columns.Count - 1
                        iCnt += 1
                        sColName(UBound(sColName)) = oDataView.Table.Columns(i).ColumnName
                        sColCaption(UBound(sColCaption)) = (CType(oDataObject, DataTable)).Columns(i).ColumnName
                        ReDim Preserve sColName(UBound(sColName) + 1)
                        ReDim Preserve sColCaption(UBound(sColCaption) + 1)
                    Next

                Else    'Translation to only Strings ie. send only InterfaceStrings, Table() data and Global
                    For i = 0 To CType(oDataObject, DataTable).Columns.Count - 1
                        ' Outside InterfaceString mode, the columns named exactly NId and Global
                        ' are left out. The comparison is case-sensitive unless Option Compare
                        ' Text is in effect.
                        If (CType(oDataObject, DataTable)).Columns(i).ColumnName <> "NId" Then
                            If (CType(oDataObject, DataTable)).Columns(i).ColumnName <> "Global" Then
                                iCnt += 1
                                sColName(UBound(sColName)) = oDataView.Table.Columns(i).ColumnName
                                sColCaption(UBound(sColCaption)) = (CType(oDataObject, DataTable)).Columns(i).ColumnName
                                ReDim Preserve sColName(UBound(sColName) + 1)
                                ReDim Preserve sColCaption(UBound(sColCaption) + 1)
                            End If
                        End If
                    Next
                End If

                'export header and column names
                oStreamWriter.Write("<table width=90% align=center>") : oStreamWriter.WriteLine()
                oStreamWriter.Write("<TR bgcolor='#cccccc' style='font-color:#ffffff'>") : oStreamWriter.WriteLine()

                For i = 0 To UBound(sColName) - 1
                    oStreamWriter.Write("<TD>" & sFont)
                    oStreamWriter.Write(sColCaption(i))
                    oStreamWriter.Write("</TD>") : oStreamWriter.WriteLine()
                Next i
                oStreamWriter.WriteLine()
                oStreamWriter.Write("</TR>") : oStreamWriter.WriteLine()

                'In the sMapGlobal string try take out the individual Maps and
                'their corresponding Global Year
                If sMapGlobal.Length > 0 Then
                    ' Here the list is split with default arguments, which gives the same result
                    ' as the grid branch because binary comparison is the default.
                    MapGlobal = Split(sMapGlobal, ",")
                End If

                'export data

                For J = 0 To oDataView.Count - 1
                    oStreamWriter.Write("<TR>") : oStreamWriter.WriteLine()

                    For i = 0 To UBound(sColName) - 1
                        ' In this branch ValuePosition is never increased, so every matching entry
                        ' reads its flag from the part at index 1.
                        If i = 0 Then ValuePosition = 1

                        oStreamWriter.Write("<TD>")
                        oStreamWriter.WriteLine()

                        bIsSupplemental = False

                        If Not MapGlobal Is Nothing Then
                            For iCntr = 0 To UBound(MapGlobal)
                                If InStr(1, MapGlobal(iCntr), sColName(i), CompareMethod.Binary) > 0 Then
                                    str = Split(MapGlobal(iCntr), "-", , CompareMethod.Binary)
                                    ' Concatenating with empty strings turns the late-bound array
                                    ' element into a String before it is used as a column name.
                                    If IsDBNull(oDataView(J).Item("" & str(ValuePosition) & "")) Then
                                        Exit For
                                    End If
                                    ' The flag value is converted to Boolean implicitly. A value
                                    ' that cannot be converted throws, and the empty Catch below
                                    ' ends the export with the file unfinished.
                                    bIsSupplemental = oDataView(J).Item("" & str(ValuePosition) & "")
                                    Exit For
                                End If
                            Next
                        End If

                        sMap = HtmlText(IIf(IsDBNull(oDataView(J).Item(sColName(i))), "", oDataView(J).Item(sColName(i))))

                        If bIsSupplemental Then
                            oStreamWriter.Write(sFont & "<font color='" & ColorTranslator.ToHtml(AppGeneral.goGlobalColor) & "'>")
                            oStreamWriter.Write(sMap)
                            oStreamWriter.Write("</font>" & "</font>")
                        Else
                            oStreamWriter.Write(sFont & sMap & "</font>")
                        End If

                        oStreamWriter.Write("</TD>") : oStreamWriter.WriteLine()
                    Next
                    oStreamWriter.Write("</TR>") : oStreamWriter.WriteLine()
                Next
                oDataView = Nothing

                'close html
                oStreamWriter.WriteLine()
                oStreamWriter.Write("</table>") : oStreamWriter.WriteLine()
                oStreamWriter.Write("</BODY>" & _
                                    "</HTML>")
                oStreamWriter.Close()
            Catch exp As Exception
            Finally
                If oStreamWriter IsNot Nothing Then oStreamWriter.Close()
            End Try

        End If

        ' For a DataTable the path is returned whether or not writing succeeded, because exceptions
        ' in that branch are swallowed. The grid and list view branches return Nothing on an error.
        Return sHTMLFile
    End Function

    ''' <summary>
    ''' Ampersands are replaced first, so the entities added by the later replacements are not
    ''' escaped a second time. For example, "a&lt;b &amp; c" becomes "a&amp;lt;b &amp;amp; c", and
    ''' Nothing becomes an empty string.
    ''' </summary>
    Private Function HtmlText(ByVal sText As String) As String
        If sText Is Nothing Then Return ""
        Return sText.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&#39;")
    End Function

End Module
