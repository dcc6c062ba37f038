Imports System.Globalization
Imports gisfunctions.gisTypes

''' <summary>
''' Grid files: a BIL grid is a raw file of cells in row order beside a text .hdr of the same
''' name; a float grid (.flt) has an ESRI float .hdr instead (xllcorner, cellsize). Grids read
''' into 2D arrays are indexed (column, row). A header that cannot be read gives ncols 0, and a
''' grid that cannot be read leaves the caller's array Nothing.
''' </summary>
Partial Public Class MapIO

    ' Cell types by the header's nbits; 33 and 65 are the float types.
    Private Shared ReadOnly CellBits As Integer() = {8, 16, 32, 33, 64, 65}
    Private Shared ReadOnly CellTypes As Type() = {GetType(Byte), GetType(Short), GetType(Integer), GetType(Single), GetType(Long), GetType(Double)}
    Private Const WindispHeaderSize As Integer = 512

#Region "Headers"

    Public Shared Function ReadBil_HeaderFile(ByVal GridFile As String) As BilHeader
        Return ReadBilOrFloat_Headerfile(GridFile)
    End Function

    ''' <summary>
    ''' Reads GridFile's .hdr, in either the BIL or the ESRI float layout. Keys match in any case.
    ''' No name, a missing header, a missing size or a value that is not a number gives ncols 0.
    ''' </summary>
    Public Shared Function ReadBilOrFloat_Headerfile(ByVal GridFile As String) As BilHeader
        Dim hdr As BilHeader
        Dim HeaderFile As String = Path.ChangeExtension(GridFile, ".hdr")
        If Not (File.Exists(HeaderFile) OrElse (HeaderFile <> "" AndAlso File.Exists(Path.GetFullPath(HeaderFile)))) Then Return hdr
        Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each line As String In File.ReadAllLines(HeaderFile)
            Dim parts() As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length >= 2 Then keys(parts(0)) = parts(1)
        Next
        Dim num = Function(key As String, dflt As Double) If(keys.ContainsKey(key), Double.Parse(keys(key), CultureInfo.InvariantCulture), dflt)
        Try
            hdr.nrows = CInt(num("nrows", 0))
            hdr.nbands = CInt(num("nbands", 1))
            hdr.layout = If(keys.ContainsKey("layout"), keys("layout"), "bil")
            If keys.ContainsKey("cellsize") Then
                ' ESRI float grid: lower-left corner (or centre) and square cells.
                hdr.xdim = num("cellsize", 0)
                hdr.ydim = hdr.xdim
                hdr.ulxmap = If(keys.ContainsKey("xllcenter"), num("xllcenter", 0), num("xllcorner", 0) + hdr.xdim / 2)
                hdr.ulymap = If(keys.ContainsKey("yllcenter"), num("yllcenter", 0), num("yllcorner", 0) + hdr.ydim / 2) + (hdr.nrows - 1) * hdr.ydim
                hdr.nbits = 33
                hdr.byteorder = If(keys.ContainsKey("byteorder") AndAlso keys("byteorder").ToUpper.StartsWith("M"), "M", "I")
            Else
                hdr.nbits = CInt(num("nbits", 8))
                If keys.ContainsKey("pixeltype") AndAlso keys("pixeltype").ToUpper = "FLOAT" Then hdr.nbits += 1
                hdr.byteorder = If(keys.ContainsKey("byteorder"), keys("byteorder"), "I")
                hdr.ulxmap = num("ulxmap", 0)
                hdr.ulymap = num("ulymap", 0)
                hdr.xdim = num("xdim", 0)
                hdr.ydim = num("ydim", 0)
            End If
            hdr.ncols = CInt(num("ncols", 0))
        Catch ex As FormatException
            hdr.ncols = 0
        End Try
        Return hdr
    End Function

    Private Shared Sub WriteHeader(ByVal GridFile As String, ByVal ParamArray KeysAndValues() As Object)
        Dim text As New System.Text.StringBuilder
        For i As Integer = 0 To KeysAndValues.Length - 1 Step 2
            Dim value As Object = KeysAndValues(i + 1)
            text.AppendLine(KeysAndValues(i) & " " & If(TypeOf value Is Double, CDbl(value).ToString("R", CultureInfo.InvariantCulture), CStr(value)))
        Next
        File.WriteAllText(Path.ChangeExtension(GridFile, ".hdr"), text.ToString)
    End Sub

#End Region

#Region "Reading cells"

    ''' <summary>
    ''' Reads a single-band grid into an array of the file's own cell type, in row order. With
    ''' OneBitPerPixel the cells are bits, most significant first, each row starting on a new
    ''' byte, and come back as bytes of 0 or 1. Returns Nothing when the grid cannot be read.
    ''' </summary>
    Friend Shared Function ReadCells(ByVal GridFile As String, ByRef Header As BilHeader, Optional ByVal OneBitPerPixel As Boolean = False) As Array
        Header = ReadBilOrFloat_Headerfile(GridFile)
        Dim n As Integer = Header.ncols * Header.nrows
        Dim typeIndex As Integer = Array.IndexOf(CellBits, Header.nbits)
        If n = 0 OrElse Not (File.Exists(GridFile) OrElse File.Exists(Path.GetFullPath(GridFile))) OrElse (typeIndex < 0 And Not OneBitPerPixel) Then Return Nothing
        Dim raw() As Byte = File.ReadAllBytes(GridFile)
        If OneBitPerPixel Then
            Dim rowBytes As Integer = (Header.ncols + 7) \ 8
            If raw.Length < rowBytes * Header.nrows Then Return Nothing
            Dim bits(n - 1) As Byte
            For i As Integer = 0 To n - 1
                Dim c As Integer = i Mod Header.ncols
                bits(i) = CByte((raw((i \ Header.ncols) * rowBytes + c \ 8) >> (7 - c Mod 8)) And 1)
            Next
            Return bits
        End If
        Dim size As Integer = Math.Max(1, Header.nbits \ 8)
        If raw.Length < n * size Then Return Nothing
        If Header.byteorder.ToUpper.StartsWith("M") Then SwapBytes(raw, 0, n, size)
        Dim cells As Array = Array.CreateInstance(CellTypes(typeIndex), n)
        Buffer.BlockCopy(raw, 0, cells, 0, n * size)
        Return cells
    End Function

    ''' <summary>Reverses each of count values of size bytes from start, to turn their byte order.</summary>
    Private Shared Sub SwapBytes(ByVal raw() As Byte, ByVal start As Integer, ByVal count As Integer, ByVal size As Integer)
        If size > 1 Then
            For i As Integer = 0 To count - 1
                Array.Reverse(raw, start + i * size, size)
            Next
        End If
    End Sub

    ''' <summary>The cells as T, each converted with rounding; Nothing stays Nothing.</summary>
    Private Shared Function ConvertCells(Of T)(ByVal Cells As Array) As T()
        If Cells Is Nothing OrElse TypeOf Cells Is T() Then Return TryCast(Cells, T())
        Dim out(Cells.Length - 1) As T
        For i As Integer = 0 To Cells.Length - 1
            out(i) = CType(Convert.ChangeType(Cells.GetValue(i), GetType(T)), T)
        Next
        Return out
    End Function

    ''' <summary>Row-ordered cells as a (column, row) array; Nothing stays Nothing.</summary>
    Private Shared Function To2D(Of T)(ByVal Cells As T(), ByVal ncols As Integer, ByVal nrows As Integer) As T(,)
        If Cells Is Nothing Then Return Nothing
        Dim out(ncols - 1, nrows - 1) As T
        For i As Integer = 0 To Cells.Length - 1
            out(i Mod ncols, i \ ncols) = Cells(i)
        Next
        Return out
    End Function

    Private Shared Function ReadCellsAs(Of T)(ByVal GridFile As String, ByRef Header As BilHeader, Optional ByVal OneBitPerPixel As Boolean = False) As T()
        Return ConvertCells(Of T)(ReadCells(GridFile, Header, OneBitPerPixel))
    End Function

    Public Shared Sub ReadAnyBilImageTo1D_ByteArray(ByVal GridFile As String, ByRef Cells() As Byte)
        Cells = ReadCellsAs(Of Byte)(GridFile, Nothing)
    End Sub

    Public Shared Sub ReadAnyBilImageTo1D_ShortArray(ByVal GridFile As String, ByRef Cells() As Short)
        Cells = ReadCellsAs(Of Short)(GridFile, Nothing)
    End Sub

    Public Shared Sub ReadAnyBilImageTo1D_IntegerArray(ByVal GridFile As String, ByRef Cells() As Integer)
        Cells = ReadCellsAs(Of Integer)(GridFile, Nothing)
    End Sub

    Public Shared Sub ReadAnyBilImageTo1D_FloatArray(ByVal GridFile As String, ByRef Cells() As Single)
        Cells = ReadCellsAs(Of Single)(GridFile, Nothing)
    End Sub

    Public Shared Sub ReadAnyBilImageTo2D_ShortArray(ByVal GridFile As String, ByRef Cells(,) As Short)
        ReadBilImageTo2DArray(GridFile, Cells)
    End Sub

    Public Shared Sub ReadFloatImageTo2D_FloatArray(ByVal GridFile As String, ByRef Cells(,) As Single)
        ReadBilImageTo2DArray(GridFile, Cells)
    End Sub

    ''' <summary>Reads a grid into a (column, row) array of the caller's type.</summary>
    Public Shared Sub ReadBilImageTo2DArray(Of T)(ByVal GridFile As String, ByRef Cells(,) As T, Optional ByVal OneBitPerPixel As Boolean = False)
        Dim hdr As BilHeader
        Cells = To2D(ReadCellsAs(Of T)(GridFile, hdr, OneBitPerPixel), hdr.ncols, hdr.nrows)
    End Sub

    ''' <summary>
    ''' Reads a grid onto the grid of TargetHeader, row by row: each target cell takes the nearest
    ''' source cell, and source values from MissingValueFrom to MissingValueTo become
    ''' MissingValueOut. Cells stays Nothing when the grid cannot be read or does not cover the
    ''' whole target grid.
    ''' </summary>
    Public Shared Sub ReadClipResampleAnyBilImageTo1DArray(Of T)(ByVal GridFile As String, ByVal TargetHeader As BilHeader, ByRef Cells() As T, Optional ByVal MissingValueFrom As Double = -9999999, Optional ByVal MissingValueTo As Double = -9999999, Optional ByVal MissingValueOut As Double = -9999)
        Dim src As BilHeader
        Dim values As Array = ReadCells(GridFile, src)
        Cells = Nothing
        If values Is Nothing Then Return
        Dim cols(TargetHeader.ncols - 1), rows(TargetHeader.nrows - 1) As Integer
        For c As Integer = 0 To cols.Length - 1
            cols(c) = CInt(Math.Floor((TargetHeader.ulxmap + c * TargetHeader.xdim - src.ulxmap) / src.xdim + 0.5))
            If cols(c) < 0 OrElse cols(c) >= src.ncols Then Return
        Next
        For r As Integer = 0 To rows.Length - 1
            rows(r) = CInt(Math.Floor((src.ulymap - TargetHeader.ulymap + r * TargetHeader.ydim) / src.ydim + 0.5))
            If rows(r) < 0 OrElse rows(r) >= src.nrows Then Return
        Next
        Dim out(cols.Length * rows.Length - 1) As T
        For r As Integer = 0 To rows.Length - 1
            For c As Integer = 0 To cols.Length - 1
                Dim v As Object = values.GetValue(rows(r) * src.ncols + cols(c))
                If CDbl(v) >= MissingValueFrom And CDbl(v) <= MissingValueTo Then v = MissingValueOut
                out(r * cols.Length + c) = CType(Convert.ChangeType(v, GetType(T)), T)
            Next
        Next
        Cells = out
    End Sub

    ''' <summary>As the 1D form, into a (column, row) array.</summary>
    Public Shared Sub ReadClipResampleAnyBilImageTo2DArray(Of T)(ByVal GridFile As String, ByVal TargetHeader As BilHeader, ByRef Cells(,) As T, Optional ByVal MissingValueFrom As Double = -9999999, Optional ByVal MissingValueTo As Double = -9999999, Optional ByVal MissingValueOut As Double = -9999)
        Dim rowOrder() As T
        ReadClipResampleAnyBilImageTo1DArray(GridFile, TargetHeader, rowOrder, MissingValueFrom, MissingValueTo, MissingValueOut)
        Cells = To2D(rowOrder, TargetHeader.ncols, TargetHeader.nrows)
    End Sub

#End Region

#Region "Writing cells"

    Private Shared Sub WriteCells(ByVal GridFile As String, ByVal Cells As Array)
        Dim raw(Buffer.ByteLength(Cells) - 1) As Byte
        Buffer.BlockCopy(Cells, 0, raw, 0, raw.Length)
        File.WriteAllBytes(GridFile, raw)
    End Sub

    ''' <summary>
    ''' Writes row-ordered cells of any numeric type as a single-band little-endian BIL grid with
    ''' Header's size and position; nbits comes from the cell type.
    ''' </summary>
    Public Shared Sub writeArrayToBilFile(ByVal BilFile As String, ByVal Cells As Array, ByVal Header As BilHeader)
        Dim nbits As Integer = CellBits(Array.IndexOf(CellTypes, Cells.GetType.GetElementType))
        WriteCells(BilFile, Cells)
        WriteHeader(BilFile, "byteorder", "I", "layout", "bil", "nrows", Header.nrows, "ncols", Header.ncols,
                    "nbands", 1, "nbits", nbits And Not 1, "pixeltype", If(nbits Mod 2 = 1, "float", If(nbits = 8, "unsignedint", "signedint")),
                    "ulxmap", Header.ulxmap, "ulymap", Header.ulymap, "xdim", Header.xdim, "ydim", Header.ydim)
    End Sub

    ''' <summary>
    ''' Writes the cells rounded to whole numbers (halves away from zero) in the smallest of byte,
    ''' 16-bit and 32-bit integers that holds them all. NaN and infinities are written as -9999.
    ''' </summary>
    Public Shared Sub WriteArrayToOptimumIntBilFile(ByVal BilFile As String, ByVal Cells As Array, ByVal Header As BilHeader)
        Dim whole(Cells.Length - 1) As Double
        For i As Integer = 0 To whole.Length - 1
            whole(i) = CDbl(Cells.GetValue(i))
            whole(i) = If(Double.IsNaN(whole(i)) OrElse Double.IsInfinity(whole(i)), -9999, Math.Round(whole(i), MidpointRounding.AwayFromZero))
        Next
        Dim low As Double = If(whole.Length = 0, 0, whole.Min), high As Double = If(whole.Length = 0, 0, whole.Max)
        Dim t As Type = If(low >= Byte.MinValue And high <= Byte.MaxValue, GetType(Byte), If(low >= Short.MinValue And high <= Short.MaxValue, GetType(Short), GetType(Integer)))
        Dim out As Array = Array.CreateInstance(t, whole.Length)
        For i As Integer = 0 To whole.Length - 1
            out.SetValue(Convert.ChangeType(whole(i), t), i)
        Next
        writeArrayToBilFile(BilFile, out, Header)
    End Sub

    ''' <summary>Writes a float grid: raw little-endian singles and an ESRI float .hdr.</summary>
    Public Shared Sub writeArrayTofltFile(ByVal FltFile As String, ByVal Cells() As Single, ByVal Header As BilHeader)
        WriteCells(FltFile, Cells)
        WriteHeader(FltFile, "ncols", Header.ncols, "nrows", Header.nrows, "xllcorner", Header.ulxmap - Header.xdim / 2,
                    "yllcorner", Header.ulymap - (Header.nrows - 0.5) * Header.ydim, "cellsize", Header.xdim, "byteorder", "LSBFIRST")
    End Sub

#End Region

#Region "WinDisp images"

    ''' <summary>
    ''' Reads the 512-byte header of a WinDisp image. Reals are 6-byte Pascal reals. A file too
    ''' short for a header gives Width, Height, DX and DY of 0.
    ''' </summary>
    Public Shared Function ReadWindispheader(ByVal ImageFile As String) As WindispHeader
        Dim h As WindispHeader
        Dim b() As Byte = If(File.Exists(ImageFile), File.ReadAllBytes(ImageFile), New Byte() {})
        If b.Length < WindispHeaderSize Then Return h
        h.ImageType = b(22)
        h.Projection = b(23)
        h.Height = BitConverter.ToInt16(b, 30)
        h.Width = BitConverter.ToInt16(b, 32)
        h.Title = System.Text.Encoding.ASCII.GetString(b, 38, 80).TrimEnd(ChrW(0), " "c)
        h.LatCenter = PascalReal(b, 120)
        h.LongCenter = PascalReal(b, 126)
        h.XCenter = PascalReal(b, 132)
        h.yCenter = PascalReal(b, 138)
        h.DX = PascalReal(b, 144)
        h.DY = PascalReal(b, 150)
        h.Parallel1 = PascalReal(b, 156)
        h.Parallel2 = PascalReal(b, 162)
        h.Lower = b(168)
        h.Upper = b(169)
        h.Missing = b(170)
        h.Slope = PascalReal(b, 171)
        h.Intercept = PascalReal(b, 177)
        h.Decimals = b(183)
        Return h
    End Function

    ''' <summary>The header as the 512 bytes that start a WinDisp image.</summary>
    Friend Shared Function WindispHeaderBytes(ByVal h As WindispHeader) As Byte()
        Dim b(WindispHeaderSize - 1) As Byte
        b(22) = h.ImageType
        b(23) = h.Projection
        BitConverter.GetBytes(h.Height).CopyTo(b, 30)
        BitConverter.GetBytes(h.Width).CopyTo(b, 32)
        Dim title() As Byte = System.Text.Encoding.ASCII.GetBytes(If(h.Title, ""))
        Array.Copy(title, 0, b, 38, Math.Min(80, title.Length))
        Dim reals() As Double = {h.LatCenter, h.LongCenter, h.XCenter, h.yCenter, h.DX, h.DY, h.Parallel1, h.Parallel2}
        For i As Integer = 0 To reals.Length - 1
            PascalRealBytes(reals(i)).CopyTo(b, 120 + 6 * i)
        Next
        b(168) = h.Lower
        b(169) = h.Upper
        b(170) = h.Missing
        PascalRealBytes(h.Slope).CopyTo(b, 171)
        PascalRealBytes(h.Intercept).CopyTo(b, 177)
        b(183) = h.Decimals
        Return b
    End Function

    ''' <summary>
    ''' A 6-byte Pascal real: byte 0 is the exponent biased by 129 (0 means zero), bytes 1 to 5 the
    ''' mantissa after an implied leading 1, least significant first, and the top bit of byte 5
    ''' the sign.
    ''' </summary>
    Private Shared Function PascalReal(ByVal b() As Byte, ByVal offset As Integer) As Double
        If b(offset) = 0 Then Return 0
        Dim mantissa As Double = (b(offset + 5) And &H7F)
        For i As Integer = 4 To 1 Step -1
            mantissa = mantissa * 256 + b(offset + i)
        Next
        Dim value As Double = (1 + mantissa / 2 ^ 39) * 2 ^ (b(offset) - 129)
        Return If((b(offset + 5) And &H80) <> 0, -value, value)
    End Function

    Private Shared Function PascalRealBytes(ByVal value As Double) As Byte()
        Dim b(5) As Byte
        If value = 0 Then Return b
        Dim exponent As Integer = CInt(Math.Floor(Math.Log(Math.Abs(value), 2)))
        Dim mantissa As Long = CLng((Math.Abs(value) / 2 ^ exponent - 1) * 2 ^ 39)
        If mantissa >= (1L << 39) Then mantissa = 0 : exponent += 1
        b(0) = CByte(exponent + 129)
        For i As Integer = 1 To 5
            b(i) = CByte(mantissa And &HFF)
            mantissa >>= 8
        Next
        If value < 0 Then b(5) = b(5) Or CByte(&H80)
        Return b
    End Function

    ''' <summary>The cells of a WinDisp image in row order; Nothing when the file is too short.</summary>
    Public Shared Sub ReadWindispImageTo1DArray(ByVal ImageFile As String, ByRef Cells() As Byte)
        Dim h As WindispHeader = ReadWindispheader(ImageFile)
        Dim n As Integer = CInt(h.Width) * h.Height
        Dim b() As Byte = If(File.Exists(ImageFile), File.ReadAllBytes(ImageFile), New Byte() {})
        Cells = Nothing
        If n = 0 OrElse b.Length < WindispHeaderSize + n Then Return
        ReDim Cells(n - 1)
        Array.Copy(b, WindispHeaderSize, Cells, 0, n)
    End Sub

    Public Shared Sub ReadWindispImageTo2DArray(ByVal ImageFile As String, ByRef Cells(,) As Byte)
        Dim rowOrder() As Byte
        ReadWindispImageTo1DArray(ImageFile, rowOrder)
        Dim h As WindispHeader = ReadWindispheader(ImageFile)
        Cells = To2D(rowOrder, h.Width, h.Height)
    End Sub

#End Region

#Region "TIFF"

    ''' <summary>
    ''' Reads the first image of an uncompressed, strip-organised, single-band TIFF into Map:
    ''' header, cell type and (column, row) array. GeoTIFF tie point and pixel scale give the
    ''' position. A missing file or any other TIFF leaves Map unchanged.
    ''' </summary>
    Public Shared Sub ReadTiff(ByRef Map As RasterMapSet, ByVal TiffFile As String)
        If Not File.Exists(TiffFile) Then Return
        Dim b() As Byte = File.ReadAllBytes(TiffFile)
        Dim bigEndian As Boolean = (b(0) = AscW("M"c))
        Dim u = Function(offset As Integer, width As Integer) As Long
                    Dim v As Long = 0
                    For i As Integer = 0 To width - 1
                        v = v Or (CLng(b(offset + If(bigEndian, width - 1 - i, i))) << (8 * i))
                    Next
                    Return v
                End Function
        ' Bytes per value of each TIFF field type (1 to 12).
        Dim FieldSizes() As Integer = {1, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8}
        Dim tags As New Dictionary(Of Integer, Long())
        Dim ifd As Integer = CInt(u(4, 4))
        For t As Integer = 0 To CInt(u(ifd, 2)) - 1
            Dim entry As Integer = ifd + 2 + 12 * t
            Dim fieldSize As Integer = FieldSizes(CInt(Math.Min(u(entry + 2, 2), 12)))
            Dim count As Integer = CInt(u(entry + 4, 4))
            Dim at As Integer = If(fieldSize * count <= 4, entry + 8, CInt(u(entry + 8, 4)))
            Dim values(count - 1) As Long
            For i As Integer = 0 To count - 1
                values(i) = u(at + i * fieldSize, fieldSize)
            Next
            tags(CInt(u(entry, 2))) = values
        Next
        Dim tag = Function(id As Integer, dflt As Long) If(tags.ContainsKey(id), tags(id)(0), dflt)
        Dim ncols As Integer = CInt(tag(256, 0)), nrows As Integer = CInt(tag(257, 0))
        Dim nbits As Integer = CInt(tag(258, 1)) + If(tag(339, 1) = 3, 1, 0)
        Dim typeIndex As Integer = Array.IndexOf(CellBits, nbits)
        If tag(259, 1) <> 1 OrElse tag(277, 1) <> 1 OrElse typeIndex < 0 OrElse Not (tags.ContainsKey(273) And tags.ContainsKey(279)) Then Return
        Dim size As Integer = Math.Max(1, nbits \ 8)
        Dim raw(ncols * nrows * size - 1) As Byte
        Dim filled As Integer = 0
        For s As Integer = 0 To tags(273).Length - 1
            Dim count As Integer = CInt(Math.Min(tags(279)(s), raw.Length - filled))
            Array.Copy(b, tags(273)(s), raw, filled, count)
            filled += count
        Next
        If bigEndian Then SwapBytes(raw, 0, ncols * nrows, size)
        Dim cells As Array = Array.CreateInstance(CellTypes(typeIndex), ncols * nrows)
        Buffer.BlockCopy(raw, 0, cells, 0, raw.Length)

        Map.ImageHdr = New BilHeader With {.ncols = ncols, .nrows = nrows, .nbits = nbits, .nbands = 1, .byteorder = "I", .layout = "bil", .xdim = 1, .ydim = 1}
        If tags.ContainsKey(33550) And tags.ContainsKey(33922) Then
            Dim real = Function(id As Integer, i As Integer) BitConverter.Int64BitsToDouble(tags(id)(i))
            Map.ImageHdr.xdim = real(33550, 0)
            Map.ImageHdr.ydim = real(33550, 1)
            Map.ImageHdr.ulxmap = real(33922, 3) + (0.5 - real(33922, 0)) * Map.ImageHdr.xdim
            Map.ImageHdr.ulymap = real(33922, 4) - (0.5 - real(33922, 1)) * Map.ImageHdr.ydim
        End If
        Map.MapFile = TiffFile
        Map.RasterDataType = CType(nbits, ImageDataType)
        Select Case nbits
            Case 8 : Map.ByteArray = To2D(DirectCast(cells, Byte()), ncols, nrows)
            Case 16 : Map.ShortArray = To2D(DirectCast(cells, Short()), ncols, nrows)
            Case 32 : Map.IntegerArray = To2D(DirectCast(cells, Integer()), ncols, nrows)
            Case 33 : Map.SingleArray = To2D(DirectCast(cells, Single()), ncols, nrows)
            Case 64 : Map.LongArray = To2D(DirectCast(cells, Long()), ncols, nrows)
            Case 65 : Map.DoubleArray = To2D(DirectCast(cells, Double()), ncols, nrows)
        End Select
    End Sub

#End Region

End Class
