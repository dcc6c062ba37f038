Imports gisfunctions
Imports gisfunctions.gisTypes

Public Class RasterTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "rastertests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    Private Function Grid(ncols As Integer, nrows As Integer, ulx As Double, uly As Double, cellsize As Double) As BilHeader
        ' Cells are square. ulxmap and ulymap act as the centre of the upper-left cell, as the
        ' clip and window arithmetic below shows.
        Return New BilHeader With {.ncols = ncols, .nrows = nrows, .ulxmap = ulx, .ulymap = uly, .xdim = cellsize, .ydim = cellsize}
    End Function

    Private Function F(name As String) As String
        Return Path.Combine(dir, name)
    End Function

    Private Sub AssertReadsBackEqual(Of T)(cells As T())
        ' The file is named after the element type, so each call in one test writes its own file.
        Dim file As String = F(GetType(T).Name & ".bil")
        MapIO.writeArrayToBilFile(file, cells, Grid(3, 2, 0, 0, 1))
        Dim back(,) As T
        MapIO.ReadBilImageTo2DArray(file, back)
        ' back is indexed (column, row): cell i of the row-major array sits at column i Mod 3, row
        ' i \ 3, so i = 4 is at (1, 1).
        Assert.Equal(cells, Enumerable.Range(0, 6).Select(Function(i) back(i Mod 3, i \ 3)))
    End Sub

    <Fact>
    Public Sub GridOfEachCellTypeReadsBackEqual()
        ' Each row includes an extreme of its type and -9999, so both ends of the range must pass
        ' through the file unchanged.
        AssertReadsBackEqual(New Byte() {0, 7, 255, 3, 9, 1})
        AssertReadsBackEqual(New Short() {-9999, 7, 32767, 3, 9, 1})
        AssertReadsBackEqual(New Integer() {-9999, 70000, Integer.MaxValue, 3, 9, 1})
        AssertReadsBackEqual(New Long() {-9999, 7, Long.MaxValue, 3, 9, 1})
        AssertReadsBackEqual(New Single() {-9999, 0.25F, 1.0E+30F, 3, 9, 1})
        AssertReadsBackEqual(New Double() {-9999, 0.1, 1.0E+300, 3, 9, 1})
    End Sub

    <Fact>
    Public Sub BigEndianAndOneBitGridsAreDecoded()
        ' This hand-written header says byteorder M, so each 16-bit cell is read most significant
        ' byte first.
        File.WriteAllText(F("m.hdr"), "nrows 1" & vbLf & "ncols 2" & vbLf & "nbits 16" & vbLf & "byteorder M" & vbLf)
        File.WriteAllBytes(F("m.bil"), New Byte() {1, 2, &HFF, &HFE})
        Dim shorts() As Short
        MapIO.ReadAnyBilImageTo1D_ShortArray(F("m.bil"), shorts)
        ' 1 * 256 + 2 = 258, and &HFFFE read as a signed 16-bit value is -2.
        Assert.Equal(New Short() {258, -2}, shorts)

        File.WriteAllText(F("b.hdr"), "nrows 2" & vbLf & "ncols 10" & vbLf & "nbits 1" & vbLf)
        ' Each row of 10 one-bit cells starts on a fresh byte and is read from the high bit down:
        ' row 0 is &HA0 plus the top two bits of &H40, and row 1 is &H01 plus the top two bits of
        ' &H80.
        File.WriteAllBytes(F("b.bil"), New Byte() {&HA0, &H40, &H1, &H80})
        Dim bits(,) As Byte
        MapIO.ReadBilImageTo2DArray(F("b.bil"), bits, True)
        Assert.Equal(New Byte() {1, 0, 1, 0, 0, 0, 0, 0, 0, 1}, Enumerable.Range(0, 10).Select(Function(c) bits(c, 0)))
        Assert.Equal(New Byte() {0, 0, 0, 0, 0, 0, 0, 1, 1, 0}, Enumerable.Range(0, 10).Select(Function(c) bits(c, 1)))
    End Sub

    <Fact>
    Public Sub HeaderFieldsRoundTripForBilAndFloatGrids()
        Dim written As BilHeader = Grid(3, 2, -20.05, 40.05, 0.1)
        Dim cells() As Single = {1, 2, 3, 4, 5, 6.5F}
        MapIO.writeArrayToBilFile(F("a.bil"), cells, written)
        MapIO.writeArrayTofltFile(F("a.flt"), cells, written)
        ' Both header readers must report the same fields for the .bil and the .flt written from
        ' one header.
        For Each read As BilHeader In {MapIO.ReadBil_HeaderFile(F("a.bil")), MapIO.ReadBilOrFloat_Headerfile(F("a.flt"))}
            Assert.Equal({3, 2, 33, 1}, {read.ncols, read.nrows, read.nbits, read.nbands})
            Assert.Equal("I", read.byteorder)
            Assert.Equal(-20.05, read.ulxmap, 9)
            Assert.Equal(40.05, read.ulymap, 9)
            Assert.Equal(0.1, read.xdim, 9)
            Assert.Equal(0.1, read.ydim, 9)
        Next
        Dim back() As Single
        ' The .flt must keep the single-precision cells exactly, 6.5 included.
        MapIO.ReadAnyBilImageTo1D_FloatArray(F("a.flt"), back)
        Assert.Equal(cells, back)
    End Sub

    <Fact>
    Public Sub ClipAndResampleTakesTheNearestSourceCell()
        ' Source: 4 x 4 cells of 1 degree, centres x 0..3, y 3..0, value = 10 * row + column.
        Dim source() As Short = Enumerable.Range(0, 16).Select(Function(i) CShort(10 * (i \ 4) + i Mod 4)).ToArray()
        ' Row 1, column 2 (value 12) becomes missing.
        source(6) = -9999
        MapIO.writeArrayToBilFile(F("s.bil"), source, Grid(4, 4, 0, 3, 1))

        Dim cells() As Short
        ' Target centres are x 1, 1.5, 2 and y 2, 1.5. Half-way points go to the next column or
        ' row, so x 1.5 takes column 2 and y 1.5 takes row 2. The missing cell at row 1, column 2
        ' comes back as 0 under these arguments.
        MapIO.ReadClipResampleAnyBilImageTo1DArray(F("s.bil"), Grid(3, 2, 1, 2, 0.5), cells, -9999, -9999, 0)
        Assert.Equal(New Short() {11, 0, 0, 21, 22, 22}, cells)

        Dim twoD(,) As Byte
        ' Centres x 2 and 3 at y 0 hit row 3, so the Byte array gets 32 and 33.
        MapIO.ReadClipResampleAnyBilImageTo2DArray(F("s.bil"), Grid(2, 1, 2, 0, 1), twoD)
        Assert.Equal(New Byte() {32, 33}, {twoD(0, 0), twoD(1, 0)})

        ' A target grid reaching beyond the source is not read.
        MapIO.ReadClipResampleAnyBilImageTo1DArray(F("s.bil"), Grid(2, 2, 2.5, 3, 1), cells)
        ' cells is set to Nothing rather than partly filled, even though it held data from the
        ' earlier call.
        Assert.Null(cells)
    End Sub

    <Fact>
    Public Sub UnreadableHeaderGivesNoColumnsAndNoCells()
        File.WriteAllText(F("bad.hdr"), "nrows 2" & vbLf & "ncols two" & vbLf)
        File.WriteAllBytes(F("bad.bil"), New Byte(3) {})
        Dim cells() As Byte = {1}
        ' nohdr.bil exists neither as data nor as header. Both a bad header and a missing one give
        ' ncols 0 and leave cells, which started as {1}, set to Nothing.
        For Each name As String In {"bad.bil", "nohdr.bil"}
            Assert.Equal(0, MapIO.ReadBil_HeaderFile(F(name)).ncols)
            MapIO.ReadClipResampleAnyBilImageTo1DArray(F(name), Grid(1, 1, 0, 0, 1), cells)
            Assert.Null(cells)
        Next
    End Sub

    <Theory>
    <InlineData(0.4, 254.5, 8, 0, 255)>
    <InlineData(-9999, 3, 16, -9999, 3)>
    <InlineData(-2.5, 70000, 32, -3, 70000)>
    Public Sub OptimumIntGridTakesTheSmallestIntegerType(low As Double, high As Double, nbits As Integer, lowBack As Integer, highBack As Integer)
        ' Halves round away from zero, so 254.5 becomes 255 and -2.5 becomes -3. Because 70000 is
        ' beyond 16 bits, the third case needs 32 bits.
        MapIO.WriteArrayToOptimumIntBilFile(F("o.bil"), New Single() {CSng(low), CSng(high)}, Grid(2, 1, 0, 0, 1))
        Assert.Equal(nbits, MapIO.ReadBil_HeaderFile(F("o.bil")).nbits)
        Dim back(,) As Integer
        MapIO.ReadBilImageTo2DArray(F("o.bil"), back)
        Assert.Equal({lowBack, highBack}, {back(0, 0), back(1, 0)})
    End Sub

    <Fact>
    Public Sub BilExportedToWindispReprojectsFromAlbers()
        ' Snyder's worked example for this projection puts 35N 75W at x 1885.4727 km, y 1535.925 km
        ' from the origin 23N 96W, with standard parallels 29.5N and 45.5N: with 100 km cells and
        ' the origin at column 0, row 40 that is column 19, row 25.
        Dim image(30 * 50 - 1) As Byte
        ' Row 25, column 19 of the row-major image with 30 columns.
        image(25 * 30 + 19) = 77
        MapIO.writeArrayToBilFile(F("w.bil"), image, Grid(30, 50, 0, 0, 1))
        Dim albers As New WindispHeader With {.Title = "test", .Projection = 8, .Width = 30, .Height = 50, .DX = 100, .DY = 100,
            .XCenter = 0, .yCenter = 40, .LatCenter = 23, .LongCenter = -96, .Parallel1 = 29.5, .Parallel2 = 45.5, .Missing = 255, .Slope = 1}
        ' Writes w.img beside w.bil, and the header read back must equal the one given.
        ConvertImgDataTypes.Bil2Windisp(F("w.bil"), albers)
        Assert.Equal(albers, MapIO.ReadWindispheader(F("w.img")))

        Dim target As BilHeader = Grid(2, 1, -75, 35, 15)
        ' The two target centres lie at 35N 75W and 35N 60W.
        Assert.True(Projection.reproject_image_inverse(F("w.img"), F("geo.bil"), target, Nothing, ""))
        Dim cells() As Byte
        MapIO.ReadAnyBilImageTo1D_ByteArray(F("geo.bil"), cells)
        ' The first cell finds the marked 77. The second gets the Missing value 255, not the 0
        ' that fills the rest of the image.
        Assert.Equal(New Byte() {77, 255}, cells)
    End Sub

    <Fact>
    Public Sub BilinearResampleWeighsTheFourNearestCells()
        Dim cells(,) As Single = {{0, 20}, {10, 30}}   ' (column, row)
        Dim out(,) As Single
        Dim info As String = ""
        ' Source centres are x 0, 1 and y 1, 0. The first target centre (0.5, 0.5) is midway
        ' between all four, giving (0 + 10 + 20 + 30) / 4 = 15. The second, at x 5.5, lies off the
        ' grid and gets -9999.
        Dim target As BilHeader = Grid(2, 1, 0.5, 0.5, 5)
        Interpolate.Resample(cells, Grid(2, 2, 0, 1, 1), out, target, info, ResamplingTechnique.Bilinear, True, False, 255, -9999, -9999, -9999, -9999, -9999999, -9999999)
        Assert.Equal({15.0F, -9999.0F}, {out(0, 0), out(1, 0)})

        cells(1, 1) = -1
        ' With -1 in the last two arguments, the cell set to -1 is left out and the other three
        ' share the weight: (0 + 10 + 20) / 3 = 10.
        Interpolate.Resample(cells, Grid(2, 2, 0, 1, 1), out, target, info, ResamplingTechnique.Bilinear, True, False, 255, -9999, -9999, -9999, -9999, -1, -1)
        Assert.Equal(10.0F, out(0, 0))
    End Sub

    <Fact>
    Public Sub WindowKeepsTheCellsInTheBox()
        MapIO.writeArrayToBilFile(F("big.bil"), Enumerable.Range(0, 12).Select(Function(i) CShort(i)).ToArray(), Grid(4, 3, 10, 20, 1))
        ' Centres run x 10..13 and y 20..18, and a cell is kept when its extent meets the box. So
        ' x 11 to 13 are kept (12.5..13.5 reaches 12.6), while x 10 ends at 10.5; y 19 and 18 are
        ' kept, while y 20 starts at 19.5.
        Assert.True(WindowGrid.WindowGeoCoords(F("big.bil"), F("win.bil"), 10.6, 18.2, 12.6, 19.4, True))
        Dim hdr As BilHeader = MapIO.ReadBil_HeaderFile(F("win.bil"))
        Assert.Equal({3, 2, 11, 19}, {hdr.ncols, hdr.nrows, CInt(hdr.ulxmap), CInt(hdr.ulymap)})
        Dim cells() As Short
        MapIO.ReadAnyBilImageTo1D_ShortArray(F("win.bil"), cells)
        ' Rows 1 and 2, columns 1 to 3, of the values 0..11 laid out row by row.
        Assert.Equal(New Short() {5, 6, 7, 9, 10, 11}, cells)
    End Sub

    <Fact>
    Public Sub BilConvertsToDelimitedText()
        MapIO.writeArrayToBilFile(F("t.bil"), New Single() {1, 2.5F, -3, 4}, Grid(2, 2, 0, 0, 1))
        ConvertImgDataTypes.Bil2Ascii(F("t.bil"), F("t.csv"), ";")
        ' One line per row with cells joined by the given delimiter; 2.5 is written as it is.
        Assert.Equal({"1;2.5", "-3;4"}, File.ReadAllLines(F("t.csv")))
    End Sub

    <Fact>
    Public Sub UncompressedTiffIsRead()
        ' Little-endian TIFF, 2 x 2 16-bit cells in one strip after the directory of 7 entries.
        Dim t As New MemoryStream
        Dim w As New BinaryWriter(t)
        w.Write(New Byte() {&H49, &H49, 42, 0, 8, 0, 0, 0})
        w.Write(CShort(7))
        ' Each entry is 12 bytes: tag, type, count 1 and value. The strip offset 98 is the 8-byte
        ' header, plus the 2-byte count, plus 7 * 12 entry bytes, plus the 4-byte 0 written next.
        For Each entry As Integer() In {({256, 3, 2}), ({257, 3, 2}), ({258, 3, 16}), ({259, 3, 1}), ({273, 4, 98}), ({277, 3, 1}), ({279, 4, 8})}
            w.Write(CShort(entry(0))) : w.Write(CShort(entry(1))) : w.Write(1) : w.Write(entry(2))
        Next
        ' A 0 next-directory offset ends the chain, so the pixels start right after it at 98.
        w.Write(0)
        For Each v As Short In {1, 2, -3, 400} : w.Write(v) : Next
        File.WriteAllBytes(F("i.tif"), t.ToArray())

        Dim map As RasterMapSet
        MapIO.ReadTiff(map, F("i.tif"))
        Assert.Equal({2, 2, 16}, {map.ImageHdr.ncols, map.ImageHdr.nrows, map.ImageHdr.nbits})
        Assert.Equal(ImageDataType.ShortImage, map.RasterDataType)
        ' Cells come back indexed (column, row).
        Assert.Equal(New Short() {1, 2, -3, 400}, {map.ShortArray(0, 0), map.ShortArray(1, 0), map.ShortArray(0, 1), map.ShortArray(1, 1)})
    End Sub

End Class
