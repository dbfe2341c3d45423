' Exports a grid, list view or DataTable to an A3 PDF file and returns the file's path. Export_PDF
' picks one of three branches by the runtime type of the object. Each branch opens an iTextSharp
' document on a new file, embeds a Unicode font, adds the logo through AddLogo, and adds an
' optional header block. It then builds one table whose first row holds column titles and whose
' later rows hold one cell per value. Module-level settings (sFileFolder, the app font name and
' size, goGlobalColor, mTranslationType) control the output folder, fonts, highlight colour and
' which columns are exported.
#Region " Imports "
Imports System.IO
Imports System.Runtime.InteropServices
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports iTextSharp.text
Imports iTextSharp.text.pdf
#End Region

Partial Module ExportData

#Region " Export data in PDF format "
    ''' <summary>
    ''' Returns the path of the written PDF, or Nothing if the old file cannot be deleted, a grid
    ''' export raises a DocumentException, or a list view export raises any exception. sMapGlobal
    ''' lists comma-separated highlight rules, each a "-" separated list of names. sHeaderText lists
    ''' "||"-separated header entries, each "TYPE|detail". If the object is none of the three
    ''' handled types, nothing is written, but the path is still returned.
    ''' </summary>
    Function Export_PDF(ByRef oDataObject As Object, Optional ByVal sMapGlobal As String = "", Optional ByVal sHeaderText As String = "") As String
        Dim arrColWidth(0) As Single
        ' The timestamp suffix keeps separate exports from sharing a name. The delete below
        ' handles the case where a file with that name already exists.
        Dim sFileName As String = sFileFolder & "/Export_PDF_" & GetDateTimeStamp() & ".pdf"

        Try
            If System.IO.File.Exists(sFileName) Then
                System.IO.File.Delete(sFileName)
            End If
        Catch ex As Exception
            ' A locked or undeletable file ends the export before any document is created, and the
            ' function returns Nothing because its return value has not been assigned yet.
            Exit Function
        End Try

        ' The grid branch reads values from the grid's DataSource rather than from its displayed
        ' cells. The band 0 layout supplies the captions, widths and visibility.
        If TypeOf oDataObject Is UltraGrid Then
            With CType(oDataObject, UltraGrid)
                Dim oDocDimension As New iTextSharp.text.Rectangle(101.0F, 601.0F)
                oDocDimension.BackgroundColor = New BaseColor(0, 128, 255)

                Dim myDocument As New Document(oDocDimension)
                ' Setting the page size and Document
                Dim pgSize As PageSize
                ' This A3 document is the one written to disk, with left, right, top and bottom
                ' margins of 55, 72, 25 and 101 points. The Rectangle and Document built just
                ' above it are never written.
                Dim myDoc As New iTextSharp.text.Document(PageSize.A3, 55, 72, 25, 101)

                Try
                    Dim writer As PdfWriter
                    ' The writer binds the document to a new file stream with FileMode.Create.
                    ' Everything added between Open and Close goes into this file.
                    writer = PdfWriter.GetInstance(myDoc, New FileStream(sFileName, FileMode.Create))

                    Dim unicodeFont As BaseFont

                    ' IDENTITY_H with EMBEDDED lets any Unicode text the font covers render
                    ' without the viewer needing the font. If the system font file is missing, the
                    ' app's configured font name is used instead and must resolve to a font
                    ' iTextSharp can load.
                    If (System.IO.File.Exists(Environment.GetEnvironmentVariable("Systemroot") & "\Fonts" & "\ARIALUNI.TTF")) Then
                        unicodeFont = BaseFont.CreateFont(Environment.GetEnvironmentVariable("Systemroot") & "\Fonts" & "\ARIALUNI.TTF", BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                    Else

                        unicodeFont = BaseFont.CreateFont(gsAppFontName, BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                    End If

                    ' fontBold (size +3) is used for column titles, fontHead (size +2) for
                    ' header-block text, and fontNormal for data cells. fontNormal_Blue is the
                    ' bold, goGlobalColor variant given to highlighted values.
                    Dim fontNormal As New Font(unicodeFont, giAppFontSize)
                    Dim fontBold As New Font(unicodeFont, giAppFontSize + 3, Font.BOLD, BaseColor.Black)
                    Dim fontHead As New Font(unicodeFont, giAppFontSize + 2, Font.BOLD, BaseColor.Black)

                    Dim oColor As New BaseColor(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)
                    Dim fontNormal_Blue As New Font(unicodeFont, giAppFontSize, Font.BOLD, oColor)

                    myDoc.AddTitle(gsAppName & " " & gsAppVer)
                    myDoc.AddSubject("")
                    myDoc.AddCreator("GaltaRio")
                    myDoc.AddAuthor("GaltaRio")
                    myDoc.AddHeader("Expires", "0")

                    ' The metadata calls come before Open. All content is added between Open and
                    ' the Close in the Finally block.
                    myDoc.Open()

                    ' Addding Logo
                    AddLogo(myDoc, unicodeFont)

                    ' Adding Header text

                    If sHeaderText.Length > 0 Then

                        ' Example: "TEXT|Sales report||IMG|C:\logo.png" gives two entries. The
                        ' text goes into the header table, and the image is added straight to the
                        ' document. Because the table is added only after the loop, images always
                        ' appear above the header text.
                        Dim arrTempHeader As Object = Split(sHeaderText, "||")
                        ' The table has one column, and its starting row count is the number of
                        ' entries. Image entries add no cells, and AutoFillEmptyCells pads any
                        ' unused space.
                        Dim TableHeader As iTextSharp.text.Table = New iTextSharp.text.Table(1, UBound(arrTempHeader) + 1)
                        Dim myCellHead As iTextSharp.text.Cell

                        Dim arrTempHead As Object
                        Dim sHeaderTextType As String
                        Dim sHeaderTextDetail As String
                        Dim iImage As iTextSharp.text.Image
                        Dim i_Head As Integer
                        For i_Head = 0 To UBound(arrTempHeader)
                            arrTempHead = Split(arrTempHeader(i_Head), "|")
                            sHeaderTextType = arrTempHead(0)
                            ' Every entry must contain at least one "|". Otherwise index 1 does
                            ' not exist and the exception leaves the function, with the Finally
                            ' still closing the document.
                            sHeaderTextDetail = arrTempHead(1)

                            ' The type match ignores case. An image that cannot be loaded is
                            ' skipped without a message, and entries of any other type are
                            ' ignored.
                            If sHeaderTextType.ToUpper = "IMG" Then
                                Try
                                    iImage = iTextSharp.text.Image.GetInstance(sHeaderTextDetail)
                                    myDoc.Add(iImage)
                                    myDoc.Add(New Phrase(" ", fontHead))
                                Catch exImage As Exception

                                End Try
                            ElseIf sHeaderTextType.ToUpper = "TEXT" Then

                                myCellHead = New Cell(New Phrase(sHeaderTextDetail, fontHead))
                                myCellHead.VerticalAlignment = 4
                                myCellHead.Border = 0
                                myCellHead.BorderColor = BaseColor.Gray
                                TableHeader.AddCell(myCellHead)


                            End If

                        Next
                        ' The trailing blank cell leaves a spacer row under the header text. The
                        ' two blank phrases after the table add further space before the report
                        ' table.
                        myCellHead = New Cell(New Phrase(" ", fontHead))
                        myCellHead.VerticalAlignment = 4
                        myCellHead.Border = 0
                        myCellHead.BorderColor = BaseColor.Gray
                        TableHeader.AddCell(myCellHead)

                        TableHeader.Width = 100.0F
                        TableHeader.Cellpadding = 2
                        TableHeader.Border = 0
                        TableHeader.BackgroundColor = BaseColor.LightGray
                        TableHeader.AutoFillEmptyCells = True
                        myDoc.Add(TableHeader)

                        myDoc.Add(New Phrase(" ", fontHead))
                        myDoc.Add(New Phrase(" ", fontHead))

                    End If

                    ' create model datatable
                    Dim colCount As Integer = 0
                    ' Only DataTable (through its DefaultView) and DataView sources assign dv. The
                    ' view's sort and filter therefore decide which rows are exported and in what
                    ' order.
                    If .DataSource IsNot Nothing Then
                        Dim dv As DataView
                        If TypeOf .DataSource Is DataTable Then
                            dv = CType(.DataSource, DataTable).DefaultView
                        ElseIf TypeOf .DataSource Is DataView Then
                            dv = CType(.DataSource, DataView)
                        End If


                        Dim arrTemp(0) As String
                        Dim arrTempHeadDesc(0) As String
                        ' The three arrays grow in step. Each is written at its last slot and then
                        ' extended by one, so after the loop each has exactly one unused trailing
                        ' slot.
                        With .DisplayLayout.Bands(0)
                            ' In mode 0, every band column is exported, including hidden ones, in
                            ' band order.
                            If mTranslationType = 0 Then
                                For i As Integer = 0 To .Columns.Count - 1
                                    colCount += 1
                                    arrTemp(UBound(arrTemp)) = dv.Table.Columns(i).ColumnName
                                    arrTempHeadDesc(UBound(arrTempHeadDesc)) = .Columns(i).Header.Caption
                                    ' Widths become percentages of the grid's width, rounded by
                                    ' CInt. For example, a 150 px column in a 600 px grid gives
                                    ' 25.
                                    arrColWidth(UBound(arrColWidth)) = CInt(.Columns(i).Width / CType(oDataObject, UltraGrid).Width * 100)

                                    ReDim Preserve arrTemp(UBound(arrTemp) + 1)
                                    ReDim Preserve arrTempHeadDesc(UBound(arrTempHeadDesc) + 1)
                                    ReDim Preserve arrColWidth(UBound(arrColWidth) + 1)
                                Next

                                ' In this mode the first column's relative width is replaced with
                                ' 100, whatever the loop computed for it.
                                arrColWidth(0) = 100

                            Else
                                For i As Integer = 0 To CInt(.Columns.Count - 1)
                                    ' In other modes, a column is exported only if it is visible
                                    ' and its Key is also a column of the source table.
                                    If .Columns(i).Hidden = False And dv.Table.Columns.Contains(.Columns(i).Key) Then
                                        colCount += 1
                                        ' The field name is taken from the table column at the
                                        ' same index i as the band column, so the band and table
                                        ' column orders must match for the names and captions to
                                        ' line up.
                                        arrTemp(UBound(arrTemp)) = dv.Table.Columns(i).ColumnName
                                        arrTempHeadDesc(UBound(arrTempHeadDesc)) = .Columns(i).Header.Caption
                                        arrColWidth(UBound(arrColWidth)) = CInt(.Columns(i).Width / CType(oDataObject, UltraGrid).Width * 100)

                                        ReDim Preserve arrTemp(UBound(arrTemp) + 1)
                                        ReDim Preserve arrTempHeadDesc(UBound(arrTempHeadDesc) + 1)
                                        ReDim Preserve arrColWidth(UBound(arrColWidth) + 1)
                                    End If
                                Next
                            End If
                        End With
                        ' This drops the spare slot so that arrColWidth has exactly colCount
                        ' entries, which Widths needs. arrTemp and arrTempHeadDesc keep their
                        ' spare slot, which is why the loops below stop at UBound - 1.
                        ReDim Preserve arrColWidth(UBound(arrColWidth) - 1)


                        ' The table is sized to colCount columns and the view's row count. The
                        ' title row is added on top of that as cells are appended in row order.
                        Dim TableReport As iTextSharp.text.Table = New iTextSharp.text.Table(colCount, dv.Count)
                        Dim myCell As iTextSharp.text.Cell
                        Dim i_h As Integer
                        ' The title row uses the grid captions, not the field names, and the cells
                        ' are marked Header.
                        For i_h = 0 To UBound(arrTemp) - 1
                            myCell = New iTextSharp.text.Cell(New Phrase(arrTempHeadDesc(i_h), fontBold))
                            myCell.Header = True
                            myCell.VerticalAlignment = 4

                            TableReport.AddCell(myCell)
                        Next

                        ' Widths are relative weights with one entry per column. Width = 100 then
                        ' makes the table span the full text width.
                        TableReport.Widths = arrColWidth
                        TableReport.Width = 100.0F
                        TableReport.AutoFillEmptyCells = True

                        Dim arrMapGlobal As Object = Nothing
                        Dim arrMapGlobalCols As Object
                        ' With an empty sMapGlobal, arrMapGlobal stays Nothing and no value is
                        ' highlighted.
                        If sMapGlobal.Length > 0 Then
                            arrMapGlobal = Split(sMapGlobal, ",")
                        End If
                        Dim iTempColIndex As Integer

                        With dv
                            For i As Integer = 0 To .Count - 1

                                For j As Integer = 0 To UBound(arrTemp) - 1

                                    ' The flag index restarts at 1 at the start of each row, so
                                    ' the stepping below is counted within one row only.
                                    If j = 0 Then
                                        iTempColIndex = 1
                                    End If
                                    Dim bHighlight As Boolean = False

                                    If arrMapGlobal IsNot Nothing Then
                                        For iTempMapGlobal As Integer = 0 To CInt(UBound(arrMapGlobal))
                                            ' InStr does a substring test, so a column matches any
                                            ' rule whose text contains its field name anywhere.
                                            ' Only the first matching rule is used, because of the
                                            ' Exit For statements below.
                                            If InStr(1, arrMapGlobal(iTempMapGlobal), arrTemp(j)) > 0 Then
                                                arrMapGlobalCols = Split(arrMapGlobal(iTempMapGlobal), "-")
                                                bHighlight = False
                                                If j <> 0 Then
                                                    ' Within a row, each later matching column moves two
                                                    ' positions further into its rule's parts. Example:
                                                    ' the rule "Code-CodeFlag-Name-NameFlag" gives Code
                                                    ' (j = 0) the flag at index 1, "CodeFlag". Name then
                                                    ' gets index 3, "NameFlag". The flag must name a
                                                    ' column of the view.
                                                    iTempColIndex = iTempColIndex + 2
                                                End If

                                                ' A DBNull flag leaves the value unhighlighted.
                                                If IsDBNull(dv(i).Item(arrMapGlobalCols(iTempColIndex))) = True Then
                                                    Exit For
                                                End If
                                                ' The flag value must convert to Boolean, for
                                                ' example a bit column or the numbers 0 and 1.
                                                bHighlight = CBool(dv(i).Item(arrMapGlobalCols(iTempColIndex)))


                                                Exit For
                                            End If
                                        Next
                                    End If


                                    ' DBNull values print as an empty string. Any other value is
                                    ' converted to a string by implicit conversion.
                                    Dim strData As String = IIf(IsDBNull(dv(i).Item(arrTemp(j))) = True, "", dv(i).Item(arrTemp(j)))


                                    ' Highlighted values use the bold goGlobalColor font, and all
                                    ' other values use fontNormal.
                                    If bHighlight = True Then
                                        myCell = New iTextSharp.text.Cell(New Phrase(strData, fontNormal_Blue))
                                    Else
                                        myCell = New iTextSharp.text.Cell(New Phrase(strData, fontNormal))
                                    End If
                                    TableReport.AddCell(myCell)
                                Next
                            Next
                        End With


                        ' These settings are applied after the cells are filled, so they style the
                        ' whole table when it is added below.
                        TableReport.Cellpadding = 1
                        TableReport.Cellspacing = 0
                        TableReport.BorderWidth = 1
                        TableReport.BorderColor = BaseColor.Blue
                        TableReport.Alignment = 1 ' Center Align
                        TableReport.Width = Convert.ToSingle(100)
                        TableReport.Border = 1
                        TableReport.BorderColor = BaseColor.Blue

                        myDoc.Add(TableReport)

                    End If 'Data Population End


                    ' Close runs in Finally whether or not an exception was raised above. It is what
                    ' flushes and closes the file.
                Catch de As DocumentException
                    ' A DocumentException here returns Nothing, while the Finally still closes
                    ' whatever was written.
                    Exit Function
                Finally
                    If myDoc.IsOpen() Then
                        myDoc.Close()
                    End If
                End Try
            End With
        ElseIf TypeOf oDataObject Is RTLListView Then
            ' A failure in the list view export other than a DocumentException returns Nothing.
            Try
                ' The list view branch exports what the control displays: column titles, sub-item
                ' text and sub-item colours. It ignores sMapGlobal.
                With CType(oDataObject, RTLListView)
                    Dim oDocDimension As New iTextSharp.text.Rectangle(101.0F, 601.0F)
                    oDocDimension.BackgroundColor = New BaseColor(0, 128, 255)

                    Dim myDocument As New Document(oDocDimension)
                    ' Setting the page size and Document
                    Dim pgSize As PageSize
                    Dim myDoc As New iTextSharp.text.Document(PageSize.A3, 55, 72, 25, 101)

                    Try
                        Dim writer As PdfWriter
                        writer = PdfWriter.GetInstance(myDoc, New FileStream(sFileName, FileMode.Create))

                        Dim unicodeFont As BaseFont

                        If (System.IO.File.Exists(Environment.GetEnvironmentVariable("Systemroot") & "\Fonts" & "\ARIALUNI.TTF")) Then
                            unicodeFont = BaseFont.CreateFont(Environment.GetEnvironmentVariable("Systemroot") & "\Fonts" & "\ARIALUNI.TTF", BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                        Else

                            unicodeFont = BaseFont.CreateFont(gsAppFontName, BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                        End If

                        Dim fontNormal As New Font(unicodeFont, giAppFontSize)
                        Dim fontBold As New Font(unicodeFont, giAppFontSize + 3, Font.BOLD, BaseColor.Black)
                        Dim fontHead As New Font(unicodeFont, giAppFontSize + 2, Font.BOLD, BaseColor.Black)

                        Dim oColor As New BaseColor(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)
                        Dim fontNormal_Blue As New Font(unicodeFont, giAppFontSize, Font.BOLD, oColor)

                        myDoc.AddTitle(gsAppName & " " & gsAppVer)
                        myDoc.AddSubject("")
                        myDoc.AddCreator("GaltaRio")
                        myDoc.AddAuthor("GaltaRio")
                        myDoc.AddHeader("Expires", "0")

                        myDoc.Open()


                        ' Addding Logo
                        AddLogo(myDoc, unicodeFont)

                        ' Adding Header text

                        If sHeaderText.Length > 0 Then

                            Dim arrTempHeader As Object = Split(sHeaderText, "||")
                            Dim TableHeader As iTextSharp.text.Table = New iTextSharp.text.Table(1, UBound(arrTempHeader) + 1)
                            Dim myCellHead As iTextSharp.text.Cell

                            Dim arrTempHead As Object
                            Dim sHeaderTextType As String
                            Dim sHeaderTextDetail As String
                            Dim iImage As iTextSharp.text.Image
                            Dim i_Head As Integer
                            For i_Head = 0 To UBound(arrTempHeader)
                                arrTempHead = Split(arrTempHeader(i_Head), "|")
                                sHeaderTextType = arrTempHead(0)
                                sHeaderTextDetail = arrTempHead(1)

                                If sHeaderTextType.ToUpper = "IMG" Then
                                    Try
                                        iImage = iTextSharp.text.Image.GetInstance(sHeaderTextDetail)
                                        myDoc.Add(iImage)
                                        myDoc.Add(New Phrase(" ", fontHead))
                                    Catch exImage As Exception

                                    End Try
                                ElseIf sHeaderTextType.ToUpper = "TEXT" Then

                                    myCellHead = New Cell(New Phrase(sHeaderTextDetail, fontHead))
                                    myCellHead.VerticalAlignment = 4
                                    myCellHead.Border = 0
                                    myCellHead.BorderColor = BaseColor.Gray
                                    TableHeader.AddCell(myCellHead)


                                End If

                            Next
                            myCellHead = New Cell(New Phrase(" ", fontHead))
                            myCellHead.VerticalAlignment = 4
                            myCellHead.Border = 0
                            myCellHead.BorderColor = BaseColor.Gray
                            TableHeader.AddCell(myCellHead)

                            TableHeader.Width = 100.0F
                            TableHeader.Cellpadding = 2
                            TableHeader.Border = 0
                            TableHeader.BackgroundColor = BaseColor.LightGray
                            TableHeader.AutoFillEmptyCells = True
                            myDoc.Add(TableHeader)

                            myDoc.Add(New Phrase(" ", fontHead))
                            myDoc.Add(New Phrase(" ", fontHead))

                        End If

                        ' create model datatable
                        Dim TableReport As iTextSharp.text.Table = New iTextSharp.text.Table(.Columns.Count, .Items.Count)

                        ' Each list view column is exported, and its width becomes a percentage of
                        ' the control's width, for example 100 px of 400 px gives 25. The first
                        ' width is not replaced here.
                        For i As Integer = 0 To CInt(.Columns.Count - 1)

                            arrColWidth(UBound(arrColWidth)) = CInt(.Columns(i).Width / .Width * 100)

                            Dim myCell As iTextSharp.text.Cell = New iTextSharp.text.Cell(New Phrase(.Columns(i).Text, fontBold))
                            myCell.Header = True
                            myCell.VerticalAlignment = 4
                            TableReport.AddCell(myCell)

                            ReDim Preserve arrColWidth(UBound(arrColWidth) + 1)

                        Next
                        ' This trims the trailing slot, so the widths count equals the column
                        ' count passed to the table.
                        ReDim Preserve arrColWidth(UBound(arrColWidth) - 1)
                        TableReport.Widths = arrColWidth
                        TableReport.Width = 100.0F
                        TableReport.AutoFillEmptyCells = True

                        Dim myCell_1 As iTextSharp.text.Cell
                        ' Cells are appended item by item, one per sub-item, and wrap into rows by
                        ' the column count. An item with fewer or more sub-items than columns
                        ' shifts the cells of later rows.
                        For Each oItem As ListViewItem In .Items
                            For Each oSubItem As ListViewItem.ListViewSubItem In oItem.SubItems
                                ' Highlighting copies the on-screen state: a sub-item whose text
                                ' colour has the same RGB as goGlobalColor gets the highlight
                                ' font. Alpha is not compared.
                                If oSubItem.ForeColor.R = goGlobalColor.R And oSubItem.ForeColor.G = goGlobalColor.G And oSubItem.ForeColor.B = goGlobalColor.B Then
                                    myCell_1 = New iTextSharp.text.Cell(New Phrase(oSubItem.Text, fontNormal_Blue))
                                Else
                                    myCell_1 = New iTextSharp.text.Cell(New Phrase(oSubItem.Text, fontNormal))
                                End If

                                TableReport.AddCell(myCell_1)
                            Next
                        Next

                        TableReport.Cellpadding = 1
                        TableReport.Cellspacing = 0
                        TableReport.BorderWidth = 1
                        TableReport.BorderColor = BaseColor.Blue
                        TableReport.Alignment = 1 ' Center Align
                        TableReport.Width = Convert.ToSingle(100)
                        TableReport.Border = 1
                        TableReport.BorderColor = BaseColor.Blue

                        myDoc.Add(TableReport)

                    Catch de As DocumentException
                    Finally
                        ' This Close runs even after an exception, so whatever content was
                        ' already added is written out.
                        If myDoc.IsOpen() Then
                            myDoc.Close()
                        End If
                    End Try
                End With
            Catch ex As Exception
                Exit Function
            End Try
        ElseIf TypeOf oDataObject Is DataTable Then

            ' The DataTable branch skips the header-text block, so sHeaderText has no effect here.
            ' A DocumentException is swallowed, and the path is still returned.
            Dim oDocDimension As New iTextSharp.text.Rectangle(101.0F, 601.0F)
            oDocDimension.BackgroundColor = New BaseColor(0, 128, 255)

            Dim myDocument As New Document(oDocDimension)
            ' Setting the page size and Document
            Dim pgSize As PageSize
            Dim myDoc As New iTextSharp.text.Document(PageSize.A3, 55, 72, 25, 101)

            Try
                Dim writer As PdfWriter
                writer = PdfWriter.GetInstance(myDoc, New FileStream(sFileName, FileMode.Create))

                Dim unicodeFont As BaseFont

                If (System.IO.File.Exists(Environment.GetEnvironmentVariable("Systemroot") & "\Fonts" & "\ARIALUNI.TTF")) Then
                    unicodeFont = BaseFont.CreateFont(Environment.GetEnvironmentVariable("Systemroot") & "\Fonts" & "\ARIALUNI.TTF", BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                Else

                    unicodeFont = BaseFont.CreateFont(gsAppFontName, BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                End If

                Dim fontNormal As New Font(unicodeFont, giAppFontSize)
                Dim fontBold As New Font(unicodeFont, giAppFontSize + 3, Font.BOLD, BaseColor.Black)
                Dim fontHead As New Font(unicodeFont, giAppFontSize + 2, Font.BOLD, BaseColor.Black)

                Dim oColor As New BaseColor(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)
                Dim fontNormal_Blue As New Font(unicodeFont, giAppFontSize, Font.BOLD, oColor)

                myDoc.AddTitle(gsAppName & " " & gsAppVer)
                myDoc.AddSubject("")
                myDoc.AddCreator("GaltaRio")
                myDoc.AddAuthor("GaltaRio")
                myDoc.AddHeader("Expires", "0")

                myDoc.Open()
                ' Addding Logo
                AddLogo(myDoc, unicodeFont)

                ' create model datatable
                Dim colCount As Integer = 0

                Dim dv As DataView
                ' The default view decides the row order and filtering, while the titles come
                ' straight from the column names.
                dv = CType(oDataObject, DataTable).DefaultView

                Dim arrTemp(0) As String
                Dim arrTempHeadDesc(0) As String
                ' oDataObject is typed Object, so .Columns is resolved at run time against the
                ' DataTable.
                With oDataObject
                    If mTranslationType = 0 Then
                        For i As Integer = 0 To CInt(.Columns.Count - 1)
                            colCount += 1
                            arrTemp(UBound(arrTemp)) = dv.Table.Columns(i).ColumnName
                            arrTempHeadDesc(UBound(arrTempHeadDesc)) = .Columns(i).ColumnName
                            ' Every column gets the same relative weight of 20, so the columns
                            ' share the width equally.
                            arrColWidth(UBound(arrColWidth)) = 20

                            ReDim Preserve arrTemp(UBound(arrTemp) + 1)
                            ReDim Preserve arrTempHeadDesc(UBound(arrTempHeadDesc) + 1)
                            ReDim Preserve arrColWidth(UBound(arrColWidth) + 1)
                        Next

                        ' As in the grid export, the first column's weight is then set to 100,
                        ' which makes it five times wider than each of the others.
                        arrColWidth(0) = 100

                    Else
                        For i As Integer = 0 To CInt(.Columns.Count - 1)
                            ' In other modes, the columns named "NId" and "Global" are left out,
                            ' and all remaining columns are exported in table order.
                            If Not .Columns(i).ColumnName = "NId" Then
                                If Not .Columns(i).ColumnName = "Global" Then
                                    colCount += 1
                                    arrTemp(UBound(arrTemp)) = dv.Table.Columns(i).ColumnName
                                    arrTempHeadDesc(UBound(arrTempHeadDesc)) = .Columns(i).ColumnName
                                    arrColWidth(UBound(arrColWidth)) = 20

                                    ReDim Preserve arrTemp(UBound(arrTemp) + 1)
                                    ReDim Preserve arrTempHeadDesc(UBound(arrTempHeadDesc) + 1)
                                    ReDim Preserve arrColWidth(UBound(arrColWidth) + 1)
                                End If
                            End If
                        Next
                    End If
                End With
                ReDim Preserve arrColWidth(UBound(arrColWidth) - 1)

                Dim TableReport As iTextSharp.text.Table = New iTextSharp.text.Table(colCount, dv.Count)
                Dim myCell As iTextSharp.text.Cell
                Dim i_h As Integer
                For i_h = 0 To UBound(arrTemp) - 1
                    myCell = New iTextSharp.text.Cell(New Phrase(arrTempHeadDesc(i_h), fontBold))
                    myCell.Header = True
                    myCell.VerticalAlignment = 4

                    TableReport.AddCell(myCell)
                Next

                TableReport.Widths = arrColWidth
                TableReport.Width = 100.0F
                TableReport.AutoFillEmptyCells = True

                Dim arrMapGlobal As Object = Nothing
                Dim arrMapGlobalCols As Object
                If sMapGlobal.Length > 0 Then
                    arrMapGlobal = Split(sMapGlobal, ",")
                End If
                Dim iTempColIndex As Integer

                With dv
                    For i As Integer = 0 To .Count - 1

                        For j As Integer = 0 To UBound(arrTemp) - 1

                            If j = 0 Then
                                iTempColIndex = 1
                            End If
                            Dim bHighlight As Boolean = False

                            If arrMapGlobal IsNot Nothing Then
                                For iTempMapGlobal As Integer = 0 To CInt(UBound(arrMapGlobal))
                                    If InStr(1, arrMapGlobal(iTempMapGlobal), arrTemp(j)) > 0 Then
                                        arrMapGlobalCols = Split(arrMapGlobal(iTempMapGlobal), "-")
                                        bHighlight = False

                                        ' Unlike the grid branch, the flag index never moves past
                                        ' 1. Every matched column reads the second part of its
                                        ' rule, so "Price-PriceFlag" highlights Price when
                                        ' PriceFlag is true.
                                        If IsDBNull(dv(i).Item(arrMapGlobalCols(iTempColIndex))) = True Then
                                            Exit For
                                        End If
                                        bHighlight = CBool(dv(i).Item(arrMapGlobalCols(iTempColIndex)))


                                        Exit For
                                    End If
                                Next
                            End If


                            ' DBNull prints as an empty string, as in the grid export, and other
                            ' values are converted implicitly.
                            Dim strData As String = IIf(IsDBNull(dv(i).Item(arrTemp(j))) = True, "", dv(i).Item(arrTemp(j)))


                            If bHighlight = True Then
                                myCell = New iTextSharp.text.Cell(New Phrase(strData, fontNormal_Blue))
                            Else
                                myCell = New iTextSharp.text.Cell(New Phrase(strData, fontNormal))
                            End If
                            TableReport.AddCell(myCell)
                        Next
                    Next
                End With


                TableReport.Cellpadding = 1
                TableReport.Cellspacing = 0
                TableReport.BorderWidth = 1
                TableReport.BorderColor = BaseColor.Blue
                TableReport.Alignment = 1 ' Center Align
                TableReport.Width = Convert.ToSingle(100)
                TableReport.Border = 1
                TableReport.BorderColor = BaseColor.Blue

                myDoc.Add(TableReport)

            Catch de As DocumentException
            Finally
                If myDoc.IsOpen() Then
                    myDoc.Close()
                End If
            End Try
        End If

        ' The path is also returned when a DocumentException in the list view or DataTable export left the file partial.
        Export_PDF = sFileName

    End Function
#End Region


End Module
