Imports GaltaRio.UserInterface.Mapping

Public Class MappingTests

    ''' <summary>
    ''' BitConverter gives little-endian bytes on the usual platforms, and the reversal writes the
    ''' big-endian integers that the shapefile headers use.
    ''' </summary>
    Private Shared Sub BigEndian(w As BinaryWriter, v As Integer)
        Dim b As Byte() = BitConverter.GetBytes(v)
        Array.Reverse(b)
        w.Write(b)
    End Sub

    ''' <summary>Writes folder\areas.shp/.shx/.dbf by hand: two unit squares, KEN at x 0-10 and TZA at x 20-30.</summary>
    Friend Shared Function WriteAreas() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "maptest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim xs As Double() = {0, 20}
        ' A polygon record's content in bytes: shape type 4, box 32, part count 4, point count 4,
        ' one part start 4 and five 16-byte points, making 128 bytes or 64 words.
        Dim iContent As Integer = 4 + 32 + 4 + 4 + 4 + 5 * 16
        Using shp As New BinaryWriter(File.Create(Path.Combine(sFolder, "areas.shp"))), shx As New BinaryWriter(File.Create(Path.Combine(sFolder, "areas.shx")))
            For Each w As BinaryWriter In {shp, shx}
                ' Both files get the same 100-byte header: code 9994 and five zero words
                ' big-endian, the length, then version 1000 and shape type 5 little-endian, the
                ' box 0,0,30,10 and zero Z and M ranges.
                BigEndian(w, 9994)
                For i As Integer = 1 To 5 : BigEndian(w, 0) : Next
                ' Lengths count 16-bit words. The .shp is 50 header words plus two records of 4
                ' header and 64 content words, 186 in all; the .shx is 50 plus two 8-byte entries,
                ' 58 in all.
                BigEndian(w, If(w Is shp, 50 + 2 * (4 + iContent \ 2), 50 + 8))
                w.Write(1000) : w.Write(5)
                w.Write(0.0R) : w.Write(0.0R) : w.Write(30.0R) : w.Write(10.0R)
                For i As Integer = 1 To 4 : w.Write(0.0R) : Next
            Next
            For r As Integer = 0 To 1
                ' Each index entry gives the record's offset in words, 50 and then 118, and its
                ' content length, 64.
                BigEndian(shx, 50 + r * (4 + iContent \ 2)) : BigEndian(shx, iContent \ 2)
                BigEndian(shp, r + 1) : BigEndian(shp, iContent \ 2)
                shp.Write(5)
                shp.Write(xs(r)) : shp.Write(0.0R) : shp.Write(xs(r) + 10) : shp.Write(10.0R)
                shp.Write(1) : shp.Write(5) : shp.Write(0)
                For Each p As Double() In {New Double() {0, 0}, New Double() {0, 10}, New Double() {10, 10}, New Double() {10, 0}, New Double() {0, 0}}
                    shp.Write(xs(r) + p(0)) : shp.Write(p(1))
                Next
            Next
        End Using
        Using dbf As New BinaryWriter(File.Create(Path.Combine(sFolder, "areas.dbf")))
            ' The dBASE header holds version 3, three date bytes, two records, a header length of
            ' 97 (32-byte header, two 32-byte field descriptors and a terminator) and a record
            ' length of 31 (a deletion flag plus fields of 10 and 20).
            dbf.Write(CByte(3)) : dbf.Write(New Byte() {126, 1, 1})
            dbf.Write(2) : dbf.Write(CShort(32 + 64 + 1)) : dbf.Write(CShort(1 + 10 + 20))
            dbf.Write(New Byte(19) {})
            For Each f As Object() In {New Object() {"AREA_ID", 10}, New Object() {"AREA_NAME", 20}}
                ' Each 32-byte descriptor holds an 11-byte zero-padded name, type C, 4 reserved
                ' bytes, the length, 0 decimals and 14 reserved bytes.
                Dim bName(10) As Byte
                Text.Encoding.ASCII.GetBytes(CStr(f(0))).CopyTo(bName, 0)
                dbf.Write(bName) : dbf.Write(CByte(AscW("C"c))) : dbf.Write(New Byte(3) {})
                dbf.Write(CByte(f(1))) : dbf.Write(CByte(0)) : dbf.Write(New Byte(13) {})
            Next
            dbf.Write(CByte(&HD))
            For Each rec As String() In {New String() {"KEN", "Kenya"}, New String() {"TZA", "Tanzania"}}
                ' The leading space marks a record as not deleted, and the fields are padded to 10
                ' and 20 characters.
                dbf.Write(Text.Encoding.ASCII.GetBytes(" " & rec(0).PadRight(10) & rec(1).PadRight(20)))
            Next
            dbf.Write(CByte(&H1A))
        End Using
        Return sFolder
    End Function

    <Fact>
    Public Sub GetShapeInfo_reads_type_extent_and_the_area_records()
        Dim oInfo As ShapeInfo = ShapeFileReader.GetShapeInfo(WriteAreas(), "areas")
        Assert.Equal(ShapeType.Polygon, oInfo.ShapeType)
        ' RectangleF holds x, y, width and height, so the box 0-30 by 0-10 becomes (0, 0, 30, 10).
        Assert.Equal(New RectangleF(0, 0, 30, 10), oInfo.Extent)
        Assert.Equal(30.0F, oInfo.Extent.Right)
        Assert.Equal(2, oInfo.Records.Count)
        Assert.Equal("Tanzania", oInfo.Records("TZA"))
    End Sub

    <Fact>
    Public Sub A_click_on_the_map_selects_the_area_under_it_and_a_second_click_unselects_it()
        Dim oMap As New Map()
        oMap.Width = 300 : oMap.Height = 100
        Dim oLayer As Layer = oMap.Layers.AddShapeFile(WriteAreas(), "areas")
        oMap.SetFullExtent()
        ' x 250 on a 300 wide picture of x 0-30 is map x 25: inside TZA.
        Assert.Equal(New String() {oLayer.ID, "TZA", "Tanzania"}, oMap.GetArea(250, 50))
        Assert.True(oMap.SetSelection(250, 50))
        Assert.Equal("TZA", oLayer.SelectedArea(0))
        Assert.False(oMap.SetSelection(250, 50))
        Assert.Equal(0, oLayer.SelectedArea.Count)
        ' Map x 15 lies between the two squares, so no area ID comes back.
        Assert.Null(oMap.GetArea(150, 50)(1))
        Using bmp As New Bitmap(300, 100), g As Graphics = Graphics.FromImage(bmp)
            ' At pixel x 50, which is map x 5, KEN is drawn in the selection colour, while TZA
            ' keeps the layer's fill.
            oMap.SetSelection(oLayer.ID, "KEN")
            oMap.DrawMap("", g)
            Assert.Equal(oMap.SelectionColor.ToArgb(), bmp.GetPixel(50, 50).ToArgb())
            Assert.Equal(oLayer.FillColor.ToArgb(), bmp.GetPixel(250, 50).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub CreateShapeFile_cuts_one_area_into_its_own_shape_file()
        Dim sFolder As String = WriteAreas()
        ShapeFileReader.CreateShapeFile("TZA", sFolder, "areas", Path.Combine(sFolder, "out"), "tza")
        Dim oInfo As ShapeInfo = ShapeFileReader.GetShapeInfo(Path.Combine(sFolder, "out"), "tza")
        Assert.Equal(New RectangleF(20, 0, 10, 10), oInfo.Extent)
        Assert.Equal(1, oInfo.Records.Count)
        Assert.Equal("Tanzania", oInfo.Records("TZA"))
        ' The cut-out index holds one 8-byte entry instead of two, so it is 8 bytes shorter.
        Assert.Equal(New FileInfo(Path.Combine(sFolder, "areas.shx")).Length - 8, New FileInfo(Path.Combine(sFolder, "out", "tza.shx")).Length)
    End Sub
End Class
