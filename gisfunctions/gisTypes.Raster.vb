Namespace gisTypes

    ''' <summary>
    ''' The keywords of a BIL .hdr file. ulxmap and ulymap are the centre of the upper-left cell.
    ''' nbits 33 marks a 32-bit float grid and 65 a 64-bit float grid, so that floats stay apart
    ''' from integers of the same width. A header that could not be read has ncols 0.
    ''' </summary>
    Public Structure BilHeader
        Public byteorder As String
        Public layout As String
        Public nbits As Integer
        Public nbands As Integer
        Public nrows As Integer
        Public ncols As Integer
        Public ulxmap As Double
        Public ulymap As Double
        Public xdim As Double
        Public ydim As Double
    End Structure

    ''' <summary>
    ''' The header of a WinDisp (IDA) image: 512 bytes before one byte per cell. Projection 3 is
    ''' geographic (DX, DY in degrees), 8 Albers equal-area (DX, DY in km). The cell at column
    ''' XCenter, row yCenter (0-based cell centres) lies at LongCenter, LatCenter.
    ''' </summary>
    Public Structure WindispHeader
        Public Title As String
        Public ImageType As Byte
        Public Projection As Byte
        Public Height As Short
        Public Width As Short
        Public LatCenter As Double
        Public LongCenter As Double
        Public XCenter As Double
        Public yCenter As Double
        Public DX As Double
        Public DY As Double
        Public Parallel1 As Double
        Public Parallel2 As Double
        Public Lower As Byte
        Public Upper As Byte
        Public Missing As Byte
        Public Slope As Double
        Public Intercept As Double
        Public Decimals As Byte
    End Structure

    ''' <summary>
    ''' The cell type of a loaded grid. The callers name each type in several ways; the names of
    ''' one type share its value, which is the header's nbits for that type.
    ''' </summary>
    Public Enum ImageDataType
        _Image = 1
        ByteType = 8
        ByteImage = 8
        imgByte = 8
        ByteValue = 8
        [Short] = 16
        ShortType = 16
        ShortImage = 16
        imgShort = 16
        ShortValue = 16
        shortInt = 16
        [Integer] = 32
        IntegerType = 32
        IntegerImage = 32
        imgInteger = 32
        IntegerValue = 32
        longInt = 32
        Float = 33
        FloatImage = 33
        imgSingle = 33
        SingleType = 33
        SingleValue = 33
        singleReal = 33
        [Long] = 64
        LongType = 64
        LongImage = 64
        imgLong = 64
        LongValue = 64
        veryLongInt = 64
        DoubleType = 65
        DoubleValue = 65
        doubleReal = 65
    End Enum

    ''' <summary>File kind passed to the map loader: 1 is a BIL grid.</summary>
    Public Enum ImageType
        image = 1
    End Enum

    ''' <summary>Kind of map in a viewer's MapDisplayDataType list: 1 is a raster.</summary>
    Public Enum DataType
        RasterDatatype = 1
    End Enum

    ''' <summary>Values follow the order of the resampling choices offered to the user.</summary>
    Public Enum ResamplingTechnique
        NearestNeighbour = 1
        Bilinear = 2
    End Enum

    ''' <summary>Where the visible part of a grid lies, in map units, screen pixels and cells.</summary>
    Public Structure ImageZoomParams
        Public ImageZoomULxGeo As Double
        Public ImageZoomULyGeo As Double
        Public ImageZoomLRxGeo As Double
        Public ImageZoomLRyGeo As Double
        Public ImageZoomULx As Double
        Public ImageZoomULy As Double
        Public ImageZoomLRx As Double
        Public ImageZoomLRy As Double
        Public ImageZoomFactor As Double
        Public ImageULzoomRow As Integer
        Public ImageULzoomCol As Integer
        Public ImageLRzoomRow As Integer
        Public ImageLRzoomCol As Integer
    End Structure

    ''' <summary>
    ''' A grid loaded for display. Only the array of RasterDataType is filled; it is indexed
    ''' (column, row).
    ''' </summary>
    Public Structure RasterMapSet
        Public ImageHdr As BilHeader
        Public MapFile As String
        Public FileNameRef As String
        Public DisplayName As String
        Public ColourTableFile As String
        Public RasterDataType As ImageDataType
        Public ByteArray(,) As Byte
        Public ShortArray(,) As Short
        Public IntegerArray(,) As Integer
        Public LongArray(,) As Long
        Public SingleArray(,) As Single
        Public DoubleArray(,) As Double
        Public MapUL As MapPoint
        Public MapLR As MapPoint
        Public ZoomParams As ImageZoomParams
        Public Source_Rect As Rectangle
        Public Target_Rect As Rectangle
        Public BMPmemoryStream As MemoryStream
        Public MapGraphics() As CategoryGraphics
    End Structure

    ''' <summary>One grid's cells in row order, in the array of the type the caller uses.</summary>
    Public Structure GridVariable
        Public VarByteArray() As Byte
        Public VarShortArray() As Short
        Public VarIntArray() As Integer
        Public VarArray() As Single
        Public VarDblArray() As Double
    End Structure

    ''' <summary>The cells of a grid as a one-dimensional array of its own type.</summary>
    Public Structure ArraySet
        Public aByte() As Byte
        Public aShort() As Short
        Public aInteger() As Integer
        Public aLong() As Long
        Public aSingle() As Single
    End Structure

End Namespace
