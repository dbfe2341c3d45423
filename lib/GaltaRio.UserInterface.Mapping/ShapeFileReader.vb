Imports System.Text

''' <summary>One record of a .shp file: its raw content and its X/Y parts.</summary>
Friend Class ShapeRecord
    ''' <summary>
    ''' Type code read from the first four bytes of Content; ParseContent picks the byte layout by
    ''' it.
    ''' </summary>
    Public ShapeType As Integer
    Public Content As Byte()
    ''' <summary>Each part is x0, y0, x1, y1, ...</summary>
    Public Parts As New List(Of Double())
    ''' <summary>
    ''' Bounds of all parts, as BoxOf gives them; RectangleF.Empty when the record has no points.
    ''' </summary>
    Public Box As RectangleF
End Class

''' <summary>Reads and writes ESRI shape files (.shp, .shx, .dbf).</summary>
Public Class ShapeFileReader

    ''' <summary>
    ''' Used both to read and to write .dbf names and values, so text read by GetDbfTable is written
    ''' back as the same bytes by SetDbfTable.
    ''' </summary>
    Private Shared ReadOnly DbfEncoding As Encoding = Encoding.GetEncoding(28591)

    Public Sub New()
    End Sub

    ''' <summary>The file folder\name.ext, found regardless of the extension's case.</summary>
    Friend Shared Function FindFile(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String) As String
        Dim sPath As String = Path.Combine(sFolder, sName & sExt)
        ' The exact path is returned when it exists, and also when the folder is missing, so the
        ' caller's open fails on that path rather than here.
        If System.IO.File.Exists(sPath) OrElse Not Directory.Exists(sFolder) Then Return sPath
        For Each sFile As String In Directory.GetFiles(sFolder)
            ' Otherwise the folder is scanned for a name that differs only in case; e.g. asking
            ' for Roads.shp finds ROADS.SHP.
            If String.Compare(Path.GetFileName(sFile), sName & sExt, True) = 0 Then Return sFile
        Next
        ' With no match, the built path is returned and the caller's open reports the missing
        ' file.
        Return sPath
    End Function

    Public Shared Function GetShapeInfo(ByVal sFolder As String, ByVal sLayer As String) As ShapeInfo
        Dim oInfo As New ShapeInfo
        Dim dt As DataTable
        ' Only the 100-byte header is read here; the records are left to ReadShapes.
        Using oReader As New BinaryReader(System.IO.File.OpenRead(FindFile(sFolder, sLayer, ".shp")))
            ReadHeader(oReader, oInfo)
        End Using
        dt = GetDbfTable(FindFile(sFolder, sLayer, ".dbf"))
        For Each dr As DataRow In dt.Rows
            Dim sKey As String = CStr(dr(0))
            ' The first .dbf column is the key and the second the name, or "" for a one-column
            ' table; a repeated key keeps the name of its first row.
            If Not oInfo.Records.Contains(sKey) Then oInfo.Records.Add(sKey, If(dt.Columns.Count > 1, CStr(dr(1)), ""))
        Next
        Return oInfo
    End Function

    Private Shared Sub ReadHeader(ByVal oReader As BinaryReader, ByVal oInfo As ShapeInfo)
        ' The file must start with the big-endian code 9994; anything else is refused before more
        ' is read.
        If ReadBigEndian(oReader) <> 9994 Then Throw New InvalidDataException("Not a shape file")
        ' Bytes 0-31 hold that code, five unused integers, the file length and a version (see
        ' WriteMainHeader), so the little-endian shape type starts at 32, followed by the box as
        ' minimum X, minimum Y, maximum X, maximum Y.
        oReader.BaseStream.Position = 32
        oInfo.ShapeType = CType(oReader.ReadInt32(), ShapeType)
        Dim dMinX As Double = oReader.ReadDouble(), dMinY As Double = oReader.ReadDouble()
        Dim dMaxX As Double = oReader.ReadDouble(), dMaxY As Double = oReader.ReadDouble()
        ' Width and height come from the two corners; the doubles are narrowed to Single.
        oInfo.Extent = New RectangleF(CSng(dMinX), CSng(dMinY), CSng(dMaxX - dMinX), CSng(dMaxY - dMinY))
    End Sub

    Private Shared Function ReadBigEndian(ByVal oReader As BinaryReader) As Integer
        Dim b As Byte() = oReader.ReadBytes(4)
        ' These header integers are stored most significant byte first, while BitConverter reads
        ' in machine order, which this reversal takes to be little-endian; e.g. bytes 00 00 27 0A
        ' give 9994.
        Array.Reverse(b)
        Return BitConverter.ToInt32(b, 0)
    End Function

    Private Shared Sub WriteBigEndian(ByVal oWriter As BinaryWriter, ByVal iValue As Integer)
        ' Mirror of ReadBigEndian: the machine-order bytes are reversed before writing.
        Dim b As Byte() = BitConverter.GetBytes(iValue)
        Array.Reverse(b)
        oWriter.Write(b)
    End Sub

    ''' <summary>All records of a .shp file, in file order.</summary>
    Friend Shared Function ReadShapes(ByVal sShpPath As String) As List(Of ShapeRecord)
        Dim lst As New List(Of ShapeRecord)
        Using oReader As New BinaryReader(System.IO.File.OpenRead(sShpPath))
            Dim oInfo As New ShapeInfo
            ReadHeader(oReader, oInfo)
            ' Records start right after the 100-byte header.
            oReader.BaseStream.Position = 100
            ' The loop stops once fewer than eight bytes, the size of a record header, remain; a
            ' shorter tail is ignored.
            Do While oReader.BaseStream.Position + 8 <= oReader.BaseStream.Length
                ' The record number is not kept: the list index gives the order.
                ReadBigEndian(oReader)
                ' Lengths are counted in 16-bit words, so 28 becomes 56 bytes of content.
                Dim iLength As Integer = ReadBigEndian(oReader) * 2
                Dim oRec As New ShapeRecord
                ' Content excludes the 8-byte record header; WriteShapeFile writes it back
                ' unchanged after a new one.
                oRec.Content = oReader.ReadBytes(iLength)
                ParseContent(oRec)
                lst.Add(oRec)
            Loop
        End Using
        Return lst
    End Function

    Private Shared Sub ParseContent(ByVal oRec As ShapeRecord)
        Dim c As Byte() = oRec.Content
        oRec.ShapeType = BitConverter.ToInt32(c, 0)
        Select Case oRec.ShapeType
            ' Type 0 has no coordinates: it gets no parts, and BoxOf then returns Empty.
            Case 0
            Case ShapeType.Point, ShapeType.Point3D, ShapeType.PointM
                ' Point content is the type, then X at 4 and Y at 12, kept as one part with a
                ' single pair.
                oRec.Parts.Add(New Double() {BitConverter.ToDouble(c, 4), BitConverter.ToDouble(c, 12)})
            ' These codes are read as a point count at 36, after the type and the 32-byte box,
            ' then X/Y pairs from 40, each pair made a separate part.
            Case 8, 18, 28
                Dim iPoints As Integer = BitConverter.ToInt32(c, 36)
                For i As Integer = 0 To iPoints - 1
                    oRec.Parts.Add(New Double() {BitConverter.ToDouble(c, 40 + i * 16), BitConverter.ToDouble(c, 48 + i * 16)})
                Next
            ' Any other code is read with the layout MakeContent writes: part count at 36, point
            ' count at 40, each part's first point index from 44, then 16-byte X/Y pairs; anything
            ' after the pairs is not read.
            Case Else
                Dim iParts As Integer = BitConverter.ToInt32(c, 36)
                Dim iPoints As Integer = BitConverter.ToInt32(c, 40)
                ' Points follow the index array; with 2 parts they start at 44 + 8 = 52.
                Dim iPointStart As Integer = 44 + iParts * 4
                For p As Integer = 0 To iParts - 1
                    Dim iFirst As Integer = BitConverter.ToInt32(c, 44 + p * 4)
                    ' A part ends where the next begins, the last at the point count; e.g. 7
                    ' points with starts 0 and 4 give parts of 4 and 3 points.
                    Dim iLast As Integer = If(p = iParts - 1, iPoints, BitConverter.ToInt32(c, 48 + p * 4))
                    ' For n points the upper bound is 2n-1, so 4 points give 8 doubles.
                    Dim d((iLast - iFirst) * 2 - 1) As Double
                    For i As Integer = iFirst To iLast - 1
                        d((i - iFirst) * 2) = BitConverter.ToDouble(c, iPointStart + i * 16)
                        d((i - iFirst) * 2 + 1) = BitConverter.ToDouble(c, iPointStart + i * 16 + 8)
                    Next
                    oRec.Parts.Add(d)
                Next
        End Select
        oRec.Box = BoxOf(oRec.Parts)
    End Sub

    Friend Shared Function BoxOf(ByVal parts As IEnumerable(Of Double())) As RectangleF
        ' Starting at the opposite extremes lets the first point set all four values.
        Dim dMinX As Double = Double.MaxValue, dMinY As Double = Double.MaxValue
        Dim dMaxX As Double = Double.MinValue, dMaxY As Double = Double.MinValue
        For Each d As Double() In parts
            ' Steps over X/Y pairs; an odd trailing value is not read.
            For i As Integer = 0 To d.Length - 2 Step 2
                dMinX = Math.Min(dMinX, d(i)) : dMaxX = Math.Max(dMaxX, d(i))
                dMinY = Math.Min(dMinY, d(i + 1)) : dMaxY = Math.Max(dMaxY, d(i + 1))
            Next
        Next
        ' The minima stay above the maxima only when no pair was seen; e.g. points (1,2) and
        ' (4,-1) instead give X 1, Y -1, width 3, height 3.
        If dMinX > dMaxX Then Return RectangleF.Empty
        Return New RectangleF(CSng(dMinX), CSng(dMinY), CSng(dMaxX - dMinX), CSng(dMaxY - dMinY))
    End Function

    ''' <summary>The content of a polygon or polyline record made of the given parts.</summary>
    Friend Shared Function MakeContent(ByVal iShapeType As Integer, ByVal parts As List(Of Double())) As Byte()
        Dim oStream As New MemoryStream
        Dim oWriter As New BinaryWriter(oStream)
        ' The box passes through Single, so the stored extents are the narrowed values.
        Dim box As RectangleF = BoxOf(parts)
        Dim iPoints As Integer = 0
        oWriter.Write(iShapeType)
        ' Right and Bottom are X+Width and Y+Height, the maximum corner, in the order ReadHeader
        ' also reads.
        oWriter.Write(CDbl(box.X)) : oWriter.Write(CDbl(box.Y)) : oWriter.Write(CDbl(box.Right)) : oWriter.Write(CDbl(box.Bottom))
        oWriter.Write(parts.Count)
        ' The first pass only counts points, since the total is written before the index array.
        For Each d As Double() In parts
            iPoints += d.Length \ 2
        Next
        oWriter.Write(iPoints)
        ' The second pass writes each part's first point index as a running total: parts of 4 and
        ' 3 points give 0 and 4.
        iPoints = 0
        For Each d As Double() In parts
            oWriter.Write(iPoints)
            iPoints += d.Length \ 2
        Next
        ' Coordinates are written flat in part order, matching the indices just written.
        For Each d As Double() In parts
            For Each v As Double In d
                oWriter.Write(v)
            Next
        Next
        oWriter.Flush()
        ' The size is 44 bytes plus 4 per part plus 16 per point, always even, so the word counts
        ' in WriteShapeFile are exact.
        Return oStream.ToArray()
    End Function

    ''' <summary>Writes folder\name.shp, .shx and .dbf from the records and their attribute rows.</summary>
    Friend Shared Sub WriteShapeFile(ByVal sFolder As String, ByVal sName As String, ByVal iShapeType As Integer, ByVal records As List(Of ShapeRecord), ByVal dtAttributes As DataTable)
        Dim allParts As New List(Of Double())
        ' 50 words is the 100-byte header; each record adds a 4-word record header plus its
        ' content in words.
        Dim iShpWords As Integer = 50
        For Each oRec As ShapeRecord In records
            allParts.AddRange(oRec.Parts)
            ' Two 56-byte records give 50 + 2 × (4 + 28) = 114 words.
            iShpWords += 4 + oRec.Content.Length \ 2
        Next
        ' The file extent spans the parts of every record; it is Empty when there are none.
        Dim box As RectangleF = BoxOf(allParts)
        Directory.CreateDirectory(sFolder)
        Using oShp As New BinaryWriter(System.IO.File.Create(Path.Combine(sFolder, sName & ".shp"))), oShx As New BinaryWriter(System.IO.File.Create(Path.Combine(sFolder, sName & ".shx")))
            WriteMainHeader(oShp, iShpWords, iShapeType, box)
            ' The .shx has the same header, plus 4 words (8 bytes) per record.
            WriteMainHeader(oShx, 50 + 4 * records.Count, iShapeType, box)
            ' Word offset of the next record in the .shp, starting right after its header.
            Dim iOffset As Integer = 50
            For i As Integer = 0 To records.Count - 1
                ' Record numbers run from 1.
                WriteBigEndian(oShp, i + 1)
                WriteBigEndian(oShp, records(i).Content.Length \ 2)
                oShp.Write(records(i).Content)
                ' Each index entry holds where the record header starts in the .shp and the
                ' content length, both in words.
                WriteBigEndian(oShx, iOffset)
                WriteBigEndian(oShx, records(i).Content.Length \ 2)
                ' The offset grows by the 4-word header plus the content, the same sum as
                ' iShpWords.
                iOffset += 4 + records(i).Content.Length \ 2
            Next
        End Using
        ' Rows must line up with the records by position, since CreateShapeFile pairs them that
        ' way when reading.
        SetDbfTable(dtAttributes, Path.Combine(sFolder, sName & ".dbf"))
    End Sub

    Private Shared Sub WriteMainHeader(ByVal oWriter As BinaryWriter, ByVal iWords As Integer, ByVal iShapeType As Integer, ByVal box As RectangleF)
        ' The big-endian part: code, five zero integers and the length in words fill bytes 0-27.
        WriteBigEndian(oWriter, 9994)
        For i As Integer = 1 To 5
            WriteBigEndian(oWriter, 0)
        Next
        WriteBigEndian(oWriter, iWords)
        ' Then little-endian: version 1000, the shape type at 32 and the box from 36.
        oWriter.Write(1000)
        oWriter.Write(iShapeType)
        oWriter.Write(CDbl(box.X)) : oWriter.Write(CDbl(box.Y)) : oWriter.Write(CDbl(box.Right)) : oWriter.Write(CDbl(box.Bottom))
        ' Four more zero doubles bring the header to 100 bytes.
        For i As Integer = 1 To 4
            oWriter.Write(0.0R)
        Next
    End Sub

#Region " dBASE attribute table "

    ''' <summary>The .dbf table as strings; each column keeps its dBASE type, length and decimals.</summary>
    Public Shared Function GetDbfTable(ByVal sDbfPath As String) As DataTable
        Dim dt As New DataTable(Path.GetFileNameWithoutExtension(sDbfPath))
        Using oReader As New BinaryReader(System.IO.File.OpenRead(sDbfPath))
            ' Skips the version and date bytes.
            oReader.ReadBytes(4)
            Dim iRecords As Integer = oReader.ReadInt32()
            ' Offset of the first record; the record length after it is not used, since rows are
            ' read by the field lengths.
            Dim iHeaderLength As Integer = oReader.ReadInt16()
            oReader.ReadInt16()
            ' Reserved bytes; field descriptors start at 32.
            oReader.ReadBytes(20)
            Dim lengths As New List(Of Integer)
            ' One 32-byte descriptor per field, until the 0x0D terminator or the end of the
            ' header.
            Do While oReader.PeekChar() <> &HD AndAlso oReader.BaseStream.Position < iHeaderLength - 1
                Dim bField As Byte() = oReader.ReadBytes(32)
                ' The name takes up to 11 bytes, cut at the first NUL.
                Dim sName As String = DbfEncoding.GetString(bField, 0, 11).Split(Chr(0))(0)
                Dim oColumn As DataColumn = dt.Columns.Add(sName, GetType(String))
                ' Type, length and decimals are kept on the column so SetDbfTable can write the
                ' same layout back.
                oColumn.ExtendedProperties("DbfType") = Chr(bField(11))
                oColumn.ExtendedProperties("DbfLength") = CInt(bField(16))
                oColumn.ExtendedProperties("DbfDecimals") = CInt(bField(17))
                lengths.Add(bField(16))
            Loop
            ' Jumps to the stated header end, past the terminator and any extra bytes.
            oReader.BaseStream.Position = iHeaderLength
            For r As Integer = 1 To iRecords
                ' Each record starts with a flag byte; '*' marks it deleted.
                Dim bDeleted As Byte = oReader.ReadByte()
                Dim values(lengths.Count - 1) As Object
                For f As Integer = 0 To lengths.Count - 1
                    ' Fields are fixed-width and read in order; padding is trimmed, and every
                    ' value is a String.
                    values(f) = DbfEncoding.GetString(oReader.ReadBytes(lengths(f))).Trim()
                Next
                ' Deleted records are read past but not added, so row indexes count only live
                ' records.
                If bDeleted <> AscW("*"c) Then dt.Rows.Add(values)
            Next
        End Using
        ' Rows end Unchanged, so a Deleted state later means a row the caller removed.
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>Writes the table as a .dbf file; columns read by GetDbfTable keep their dBASE type.</summary>
    Public Shared Sub SetDbfTable(ByVal dt As DataTable, ByVal sDbfPath As String)
        Dim iCount As Integer = dt.Columns.Count
        Dim types(iCount - 1) As Char, lengths(iCount - 1) As Integer, decimals(iCount - 1) As Integer
        Dim rows As New List(Of DataRow)
        For Each dr As DataRow In dt.Rows
            ' Rows deleted since the last AcceptChanges are not written.
            If dr.RowState <> DataRowState.Deleted Then rows.Add(dr)
        Next
        For c As Integer = 0 To iCount - 1
            Dim oColumn As DataColumn = dt.Columns(c)
            ' Columns from GetDbfTable keep their type, length and decimals; any other becomes a
            ' character column with no decimals.
            If oColumn.ExtendedProperties.Contains("DbfType") Then
                types(c) = CChar(oColumn.ExtendedProperties("DbfType"))
                lengths(c) = CInt(oColumn.ExtendedProperties("DbfLength"))
                decimals(c) = CInt(oColumn.ExtendedProperties("DbfDecimals"))
            Else
                types(c) = "C"c
            End If
            ' Character fields widen to the longest value in bytes, starting from the stored
            ' length.
            If types(c) = "C"c Then
                For Each dr As DataRow In rows
                    lengths(c) = Math.Max(lengths(c), DbfEncoding.GetByteCount(Convert.ToString(dr(c))))
                Next
                ' Kept between 1 and 254 bytes, so an empty column still gets one byte.
                lengths(c) = Math.Min(254, Math.Max(1, lengths(c)))
            End If
        Next
        ' One byte per record for the deletion flag.
        Dim iRecordLength As Integer = 1
        For Each iLength As Integer In lengths
            iRecordLength += iLength
        Next
        Using oWriter As New BinaryWriter(System.IO.File.Create(sDbfPath))
            oWriter.Write(CByte(3))
            ' The date of writing as years since 1900, month and day.
            oWriter.Write(CByte(Date.Today.Year - 1900)) : oWriter.Write(CByte(Date.Today.Month)) : oWriter.Write(CByte(Date.Today.Day))
            oWriter.Write(rows.Count)
            ' A 32-byte header plus 32 per field plus the terminator: 2 fields give 97.
            oWriter.Write(CShort(32 + 32 * iCount + 1))
            oWriter.Write(CShort(iRecordLength))
            oWriter.Write(New Byte(19) {})
            For c As Integer = 0 To iCount - 1
                Dim bName(10) As Byte
                Dim bText As Byte() = DbfEncoding.GetBytes(dt.Columns(c).ColumnName)
                ' The name is cut to 10 bytes so the 11th stays 0.
                Array.Copy(bText, bName, Math.Min(10, bText.Length))
                oWriter.Write(bName)
                oWriter.Write(CByte(AscW(types(c))))
                ' Descriptor: 11 name bytes + type + 4 + length + decimals + 14 = 32 bytes.
                oWriter.Write(New Byte(3) {})
                oWriter.Write(CByte(lengths(c)))
                oWriter.Write(CByte(decimals(c)))
                oWriter.Write(New Byte(13) {})
            Next
            oWriter.Write(CByte(&HD))
            For Each dr As DataRow In rows
                ' Flag of a live record.
                oWriter.Write(CByte(AscW(" "c)))
                For c As Integer = 0 To iCount - 1
                    Dim sValue As String = Convert.ToString(dr(c))
                    ' Character values are left-aligned, others right-aligned within their width.
                    If types(c) = "C"c Then sValue = sValue.PadRight(lengths(c)) Else sValue = sValue.PadLeft(lengths(c))
                    Dim bValue As Byte() = DbfEncoding.GetBytes(sValue)
                    ' Exactly the field width is written, so a longer value keeps only its first
                    ' bytes; e.g. "abcdef" in a 4-byte numeric field becomes "abcd".
                    oWriter.Write(bValue, 0, lengths(c))
                Next
            Next
            ' End-of-file marker.
            oWriter.Write(CByte(&H1A))
        End Using
    End Sub

#End Region

#Region " Cutting and joining shape files "

    Private Shared Function SameId(ByVal oValue As Object, ByVal sAreaId As String) As Boolean
        ' Values compare trimmed and ignoring case; DBNull reads as an empty string.
        Return String.Compare(Convert.ToString(oValue).Trim(), sAreaId.Trim(), True) = 0
    End Function

    ''' <summary>Copies the records of one area (first .dbf column = sAreaId) of folder\file into tempFolder\shpName.</summary>
    Public Shared Sub CreateShapeFile(ByVal sAreaId As String, ByVal sFolder As String, ByVal sFile As String, ByVal sTempFolder As String, ByVal sShpName As String)
        ' Shapes and .dbf rows are paired by position; extras in the longer list are ignored.
        Dim shapes As List(Of ShapeRecord) = ReadShapes(FindFile(sFolder, sFile, ".shp"))
        Dim dt As DataTable = GetDbfTable(FindFile(sFolder, sFile, ".dbf"))
        ' Same columns, no rows; matched rows are imported in file order.
        Dim dtOut As DataTable = dt.Clone()
        Dim picked As New List(Of ShapeRecord)
        ' Takes the type of the last match; it stays 0 when nothing matches, and then files with
        ' no records are written.
        Dim iShapeType As Integer = 0
        For i As Integer = 0 To Math.Min(shapes.Count, dt.Rows.Count) - 1
            If SameId(dt.Rows(i)(0), sAreaId) Then
                picked.Add(shapes(i))
                dtOut.ImportRow(dt.Rows(i))
                iShapeType = shapes(i).ShapeType
            End If
        Next
        WriteShapeFile(sTempFolder, sShpName, iShapeType, picked, dtOut)
    End Sub

    ''' <summary>Joins into one shape file the records of each area (key) out of its own shape file (value, a .shp path).</summary>
    Public Shared Sub CreateShapeFile(ByVal htShapeFiles As Hashtable, ByVal sFolder As String, ByVal sName As String, ByVal eShapeType As ShapeType)
        Dim picked As New List(Of ShapeRecord)
        Dim dtOut As DataTable = Nothing
        ' A Hashtable does not keep insertion order, so areas are joined in whatever order it
        ' enumerates.
        For Each oEntry As DictionaryEntry In htShapeFiles
            Dim sShp As String = CStr(oEntry.Value)
            Dim shapes As List(Of ShapeRecord) = ReadShapes(sShp)
            Dim dt As DataTable = GetDbfTable(FindFile(Path.GetDirectoryName(sShp), Path.GetFileNameWithoutExtension(sShp), ".dbf"))
            ' The output columns follow the first file enumerated.
            If dtOut Is Nothing Then dtOut = dt.Clone()
            For i As Integer = 0 To Math.Min(shapes.Count, dt.Rows.Count) - 1
                If SameId(dt.Rows(i)(0), CStr(oEntry.Key)) Then
                    picked.Add(shapes(i))
                    dtOut.ImportRow(dt.Rows(i))
                End If
            Next
        Next
        ' With no entries at all, an empty ID_/NAME table is written.
        If dtOut Is Nothing Then dtOut = NewIdNameTable()
        WriteShapeFile(sFolder, sName, eShapeType, picked, dtOut)
    End Sub

    ''' <summary>Writes one record, sAreaId / sAreaName, whose parts are all the parts of the listed areas (key area id, value .shp path).</summary>
    Public Shared Sub CreateBlockFile(ByVal sAreaId As String, ByVal sAreaName As String, ByVal htAreas As Hashtable, ByVal sFolder As String, ByVal sName As String, ByVal eShapeType As ShapeType)
        Dim parts As New List(Of Double())
        For Each oEntry As DictionaryEntry In htAreas
            Dim sShp As String = CStr(oEntry.Value)
            Dim shapes As List(Of ShapeRecord) = ReadShapes(sShp)
            Dim dt As DataTable = GetDbfTable(FindFile(Path.GetDirectoryName(sShp), Path.GetFileNameWithoutExtension(sShp), ".dbf"))
            For i As Integer = 0 To Math.Min(shapes.Count, dt.Rows.Count) - 1
                ' The parts of every matching record go into one list; the records themselves are
                ' not kept.
                If SameId(dt.Rows(i)(0), CStr(oEntry.Key)) Then parts.AddRange(shapes(i).Parts)
            Next
        Next
        Dim oRec As New ShapeRecord
        oRec.ShapeType = eShapeType
        oRec.Parts = parts
        ' Content is rebuilt from the merged parts, so it has MakeContent's part layout whatever
        ' eShapeType is.
        oRec.Content = MakeContent(eShapeType, parts)
        Dim dtOut As DataTable = NewIdNameTable()
        ' The only row, paired with the only record.
        dtOut.Rows.Add(sAreaId, sAreaName)
        WriteShapeFile(sFolder, sName, eShapeType, New List(Of ShapeRecord)({oRec}), dtOut)
    End Sub

    Private Shared Function NewIdNameTable() As DataTable
        Dim dt As New DataTable
        ' These columns carry no dBASE type, so SetDbfTable writes them as character fields sized
        ' to their values.
        dt.Columns.Add("ID_", GetType(String))
        dt.Columns.Add("NAME", GetType(String))
        Return dt
    End Function

#End Region

End Class
