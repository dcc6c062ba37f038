Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO
Imports gisfunctions.MapGraphics
Imports System.Drawing.Imaging
Imports System.Math
Imports System.IO

''' <summary>
''' bytPadding is shared module state. Every bitmap builder below overwrites it before use, so its
''' value only holds until the next build. As a Byte it holds the 0 to 3 pad bytes an 8-bit row can
''' need.
''' </summary>
Module RasterDisplayFunctions:Public bytPadding As Byte

    ''' <summary>
    ''' Same format and rules as Read16plusColorTable: the header line is skipped, then there is one
    ''' row per line, with five numbers in columns 1 to 5 and a label from the sixth field.
    ''' </summary>
    Public Function ReadColorTableIntoStruct(ByVal fname As String) As ColorTableInfo
        'open file
        Dim i As Integer
        Dim fnum As Integer
        Dim sline As String
        Dim darray() As String
        Dim clrinfo As ColorTableInfo
        fnum = FreeFile()
        FileOpen(fnum, fname, OpenMode.Input)
        ' Skips the header line. On an empty file, LineInput raises an end-of-stream error.
        sline = LineInput(fnum)

        clrinfo.ColorTableNumVals = 0
        Do Until EOF(fnum)
            sline = LineInput(fnum)
            clrinfo.ColorTableNumVals += 1
        Loop
        FileClose(fnum)

        ' Rows 1 to ColorTableNumVals are filled; row 0 and column 0 stay unset.
        ReDim clrinfo.ColorTableDoubleNums(clrinfo.ColorTableNumVals, 5)
        ReDim clrinfo.ColorTableLabels(clrinfo.ColorTableNumVals)

        'open file
        FileOpen(fnum, fname, OpenMode.Input)
        'readline
        sline = LineInput(fnum)
        For i = 1 To clrinfo.ColorTableNumVals
            sline = LineInput(fnum)
            ' Each line needs at least six tab fields. Text in the first five is converted to
            ' numbers, and a missing sixth field raises an index error.
            darray = sline.Split(ControlChars.Tab)
            For j = 1 To 5
                clrinfo.ColorTableDoubleNums(i, j) = darray(j - 1)
                clrinfo.ColorTableLabels(i) = darray(5)
            Next
        Next
        FileClose(fnum)

        Return clrinfo

    End Function

    ''' <summary>
    ''' Builds, caches and paints an 8-bit palette bitmap for RasterMaps(idx). Cell values are
    ''' classified into colour table row numbers, which become palette indices. The finished BMP is
    ''' kept in BMPmemoryStream so later calls only repaint.
    ''' </summary>
    Public Sub Put_image_On_Screen_Process0(ByVal theimage As String, ByVal theclrtable As String, ByRef amemStream As MemoryStream, ByVal fromForm As frmSpatialDataViewer, ByVal idx As Integer)
        'This is the rapid display 'just paint what's there' version
        'to paint the image, we'll develop a memory stream that contains bitmap file
        'we'll send the colortable to the graphics map set, then to a memorystream, 
        'to bmptopicturefile for bmf file, to memorystream to 32bit... this won't resize the image using true gis function right now.  we can live with that.

        Dim aHeader As BilHeader
        Dim r2 As Integer
        Dim i2 As Integer
        Dim DataArray(,) As Integer
        Dim aByteArray(,) As Byte

        Dim twidth As Integer
        Dim nBands As Integer
        Dim nRows As Integer
        Dim nCols As Integer
        Dim retImgArray As Array
        Dim indx As Integer
        Dim nbits As Integer
        'lets define the bitmapfileheader, infoheader and colortable variables

        Dim bmf_header As BITMAPFILEHEADER
        Dim abmfhBytes() As Byte
        Dim infoheader As BITMAPINFOHEADER
        Dim abytearray2() As Byte
        Dim BinReader As BinaryReader
        Dim aColorTableInfo As ColorTableInfo
        Dim aFileStream As FileStream
        Dim anRGBPalette() As RGBQUAD

        'bmpmemorystream is new.... if it
        'doesn;t have one, then create it, then see if we can paint it
        If IsNothing(fromForm.RasterMaps(idx).BMPmemoryStream) = False Then
            ''show me what you got, maybe just paint it
            Dim rect As New Rectangle( _
                fromForm.PictureBox1.Left, fromForm.PictureBox1.Top, _
                fromForm.PictureBox1.Width, fromForm.PictureBox1.Height)
            ' A stream already on the map means the bitmap was built before, so it is only
            ' repainted. Changes to data or colours show only after BMPmemoryStream is cleared.
            Dim e As New System.Windows.Forms.PaintEventArgs( _
                fromForm.PictureBox1.CreateGraphics(), rect)

            PaintPicBoxByteGeneric0(fromForm.PictureBox1, e, fromForm)
            Exit Sub
        Else
            'hide the picturbox try to draw the bitmap image with the colortable to a bitmap file
            'lets read the data into a data array and then call a routine to put on screen
            ''get the header and determine nr
            aHeader = fromForm.RasterMaps(idx).ImageHdr
            ' The zoom window size is worked out here, but the bitmap below is built from the full
            ' header size, aHeader.nrows by aHeader.ncols.
            nRows = fromForm.RasterMaps(idx).ZoomParams.ImageLRzoomRow - fromForm.RasterMaps(idx).ZoomParams.ImageULzoomRow + 1
            nCols = fromForm.RasterMaps(idx).ZoomParams.ImageLRzoomCol - fromForm.RasterMaps(idx).ZoomParams.ImageULzoomCol + 1
            ''show me what you got, maybe just paint it
            If Not aHeader.byteorder = vbNullString Then
                ' The colour table file is parsed only when the map has no graphics yet. If that
                ' still leaves MapGraphics as Nothing, nothing is drawn.
                If IsNothing(fromForm.RasterMaps(idx).MapGraphics) Then
                    ReadColortableToMapSetGraphics(fromForm.RasterMaps(idx), theclrtable)
                End If
                If IsNothing(fromForm.RasterMaps(idx).MapGraphics) = False Then
                    Dim thisclrtbl As ColorTableInfo
                    thisclrtbl = ReadCatGraphicsToColorTableInfo(fromForm.RasterMaps(idx).MapGraphics)
                    Dim rect As New Rectangle( _
                                    fromForm.PictureBox1.Left, fromForm.PictureBox1.Top, _
                                    fromForm.PictureBox1.Width, fromForm.PictureBox1.Height)
                    Dim e As New System.Windows.Forms.PaintEventArgs( _
                        fromForm.PictureBox1.CreateGraphics(), rect)
                    nbits = 8
                    ConvertCatGraphics2bmpPalette(fromForm.RasterMaps(idx).MapGraphics, anRGBPalette)
                    ReDim aByteArray(aHeader.nrows - 1, aHeader.ncols - 1)
                    ' Pad bytes bring each 8-bit row up to a multiple of 4 bytes, as BMP rows
                    ' require. Mod binds tighter than the subtraction. For 101 columns: 808 Mod 32
                    ' = 8, then 32 - 8 = 24 bits, and 24 \ 8 = 3 bytes, giving 104-byte rows.
                    bytPadding = 32 - (aHeader.ncols * nbits) Mod 32
                    ' A width already on a 4-byte boundary gives 32 here, and it must become 0
                    ' rather than a whole extra 4-byte word. For 100 columns: 800 Mod 32 = 0, so
                    ' the 32 is reset to 0.
                    If bytPadding = 32 Then
                        bytPadding = 0
                    End If
                    bytPadding = bytPadding \ nbits
                    infoheader.biBitCount = nbits
                    infoheader.biClrImportant = 0
                    infoheader.biClrUsed = 0
                    infoheader.biCompression = 0
                    ' A positive height marks the bitmap as bottom-up, which is why the pixel
                    ' writer emits the last data row first.
                    infoheader.biHeight = aHeader.nrows
                    infoheader.biPlanes = 1
                    infoheader.biSize = 40
                    infoheader.biSizeImage = (aHeader.ncols + bytPadding) * aHeader.nrows
                    infoheader.biWidth = aHeader.ncols
                    infoheader.biXPelsPerMeter = 0
                    infoheader.biYPelsPerMeter = 0
                    ' 19778 is &H4D42, which bmfh2byte writes little-endian as the two characters
                    ' "BM" that open every BMP file.
                    bmf_header.bfType = 19778
                    ' 1078 is 14 bytes of file header, plus 40 of info header, plus 256 four-byte
                    ' palette entries (1024). Example: 101 columns by 50 rows gives biSizeImage
                    ' 104 * 50 = 5200 and bfSize 6278.
                    bmf_header.bfSize = 1078 + infoheader.biSizeImage
                    bmf_header.bfReserved1 = 0
                    bmf_header.bfReserved2 = 0
                    bmf_header.bfOffBits = 1078
                    Dim fnum As Integer
                    fnum = FreeFile()


                    ' The file name depends only on the window, so every map and the mask in one
                    ' window reuse the same file. Each keeps its own bytes in BMPmemoryStream.
                    fromForm.BMPImageName = WRSITempDir & fromForm.ImageMapWindowName & "_JG.bmp"

                    abmfhBytes = bmfh2byte(bmf_header)
                    ' amemStream, the caller's stream, receives only the headers and palette. The
                    ' stream cached on the map is read back from the finished file further down.
                    amemStream.Write(abmfhBytes, 0, 14)
                    abytearray2 = bmih2byte(infoheader)
                    amemStream.Write(abytearray2, 0, 40)
                    Dim abytearray0() As Byte
                    abytearray0 = rgbpalette2byte(anRGBPalette)
                    amemStream.Write(abytearray0, 0, 1024)
                    Dim fnum1 As Integer
                    fnum1 = FreeFile()
                    ' The old file is deleted first so that no bytes from a larger earlier bitmap
                    ' remain after the new one.
                    If (IO.File.Exists(fromForm.BMPImageName)) Then
                        IO.File.Delete(fromForm.BMPImageName)
                    End If
                    ' Headers and palette go to the file first.
                    ' CopyByteDataArrayToBitMapWithoutPadding opens this same file with
                    ' FileMode.Open and seeks past them to byte 1078, so the file must exist and
                    ' these writes must fill exactly that many bytes.
                    FileOpen(fnum1, fromForm.BMPImageName, OpenMode.Binary)
                    FilePut(fnum1, bmf_header, 1)
                    FilePut(fnum1, infoheader)
                    FilePut(fnum1, anRGBPalette)
                    FileClose(fnum1)
                    ' The header bit count picks the grid that holds the data: 1 and 8 use
                    ' ByteArray, 16 uses ShortArray, 32 uses IntegerArray, and 33 uses
                    ' SingleArray, which keeps floats apart from 32-bit integers. Any other count
                    ' leaves aByteArray as the zero-filled array sized above, so every pixel shows
                    ' palette entry 0.
                    If aHeader.nbits = 8 Or aHeader.nbits = 1 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).ByteArray, thisclrtbl, aHeader.nrows, aHeader.ncols)
                    ElseIf aHeader.nbits = 16 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).ShortArray, thisclrtbl, aHeader.nrows, aHeader.ncols)
                    ElseIf aHeader.nbits = 32 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).IntegerArray, thisclrtbl, aHeader.nrows, aHeader.ncols)
                    ElseIf aHeader.nbits = 33 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).SingleArray, thisclrtbl, aHeader.nrows, aHeader.ncols)
                    End If
                    ' ReDim Preserve may only change the last dimension, which is the column one
                    ' here. The new pad columns are zero and are written to the file along with
                    ' the data.
                    If bytPadding > 0 Then
                        ReDim Preserve aByteArray(aHeader.nrows - 1, aHeader.ncols - 1 + bytPadding)
                    End If

                    ' The writer takes row and column counts from aByteArray's bounds. The pad
                    ' columns added above are therefore written too, and each file row matches
                    ' biSizeImage.
                    CopyByteDataArrayToBitMapWithoutPadding(aByteArray, fromForm.BMPImageName, r2, i2, bmf_header, infoheader)
                    fromForm.ContainsImage = True

                    fromForm.RasterMaps(idx).MapFile = theimage

                    ' The file is read back whole into memory so the map keeps its own copy. The
                    ' next build deletes and rewrites the temporary file.
                    aFileStream = New FileStream(fromForm.BMPImageName, FileMode.Open, FileAccess.Read)

                    BinReader = New BinaryReader(aFileStream)
                    Dim theByteArray() As Byte = BinReader.ReadBytes(CInt(aFileStream.Length))
                    BinReader.Close()
                    Dim atempOutStream As New MemoryStream(theByteArray)

                    ' The stream is stored before painting. The cache test at the top of this sub
                    ' then finds it on the next call and skips the whole rebuild.
                    fromForm.RasterMaps(idx).BMPmemoryStream = atempOutStream

                    PaintPicBoxByteGeneric0(fromForm.PictureBox1, e, fromForm)

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the mask as a 32-bit bitmap with no palette and stores it in
    ''' MaskMapset.BMPmemoryStream. Unlike the raster subs, it does not paint.
    ''' </summary>
    Public Sub CreateMaskBMPstream(ByRef fromForm As frmSpatialDataViewer)
        'This is the rapid display 'just paint what's there' version
        'to paint the image, we'll develop a memory stream that contains bitmap file
        'we'll send the colortable to the graphics map set, then to a memorystream, 
        'to bmptopicturefile for bmf file, to memorystream to 32bit... this won't resize the image using true gis function right now.  we can live with that.
        Dim MapFile As String
        Dim clrTBL As String

        MapFile = fromForm.MaskMapset.MapFile
        clrTBL = fromForm.MaskMapset.ColourTableFile
        Dim aHeader As BilHeader
        Dim r2 As Integer
        Dim i2 As Integer
        Dim DataArray(,) As Integer

        Dim twidth As Integer
        Dim nBands As Integer
        Dim nRows As Integer
        Dim nCols As Integer
        Dim retImgArray As Array
        Dim indx As Integer
        Dim nbits As Integer

        Dim memStream As MemoryStream
        memStream = New MemoryStream()


        memStream = New MemoryStream()
        'hide the picturbox try to draw the bitmap image with the colortable to a bitmap file
        'lets read the data into a data array and then call a routine to put on screen
        'get the header and determine nr
        aHeader = fromForm.MaskMapset.ImageHdr
        With fromForm
            nRows = .MaskMapset.ZoomParams.ImageLRzoomRow - .MaskMapset.ZoomParams.ImageULzoomRow + 1
            nCols = .MaskMapset.ZoomParams.ImageLRzoomCol - .MaskMapset.ZoomParams.ImageULzoomCol + 1
        End With
        Dim aByteArray(,) As Byte

        'lets define the bitmapfileheader, infoheader and colortable variables
        Dim bmf_header As BITMAPFILEHEADER
        Dim abmfhBytes() As Byte
        Dim infoheader As BITMAPINFOHEADER
        Dim abytearray2() As Byte
        Dim BinReader As BinaryReader
        Dim aColorTableInfo As ColorTableInfo
        Dim aFileStream As FileStream
        Dim anRGBPalette() As RGBQUAD

        Dim arect As Rectangle
        Dim erect As PaintEventArgs
        Dim abytearray0() As Byte

        If Not aHeader.byteorder = vbNullString Then
            If IsNothing(fromForm.MaskMapset.MapGraphics) Then
                ReadColortableToMapSetGraphics(fromForm.MaskMapset, clrTBL)
            End If
            If IsNothing(fromForm.MaskMapset.MapGraphics) = False Then
                aColorTableInfo = ReadCatGraphicsToColorTableInfo(fromForm.MaskMapset.MapGraphics)
                arect = New Rectangle( _
                                fromForm.PictureBox1.Left, fromForm.PictureBox1.Top, _
                                fromForm.PictureBox1.Width, fromForm.PictureBox1.Height)
                erect = New System.Windows.Forms.PaintEventArgs( _
                    fromForm.PictureBox1.CreateGraphics(), arect)
                erect.Graphics.Dispose()
                ' At 32 bits a pixel is four bytes, so every row is already a multiple of 4 bytes
                ' and needs no padding.
                nbits = 32
                ' Each cell takes four output bytes, so ncols cells become ncols * 4 byte columns.
                ReDim aByteArray(aHeader.nrows - 1, aHeader.ncols * 4 - 1)
                bytPadding = 0

                infoheader.biBitCount = nbits
                infoheader.biClrImportant = 0
                infoheader.biClrUsed = 0
                infoheader.biCompression = 0
                infoheader.biHeight = aHeader.nrows
                infoheader.biPlanes = 1
                infoheader.biSize = 40
                ' Example: 100 columns by 50 rows gives 100 * 50 * 4 = 20000 bytes.
                infoheader.biSizeImage = (aHeader.ncols + bytPadding) * aHeader.nrows * 4
                infoheader.biWidth = aHeader.ncols
                infoheader.biXPelsPerMeter = 0
                infoheader.biYPelsPerMeter = 0
                bmf_header.bfType = 19778
                ' With no palette, the pixels start right after the 14-byte file header and the
                ' 40-byte info header, at byte 54.
                bmf_header.bfSize = 54 + infoheader.biSizeImage
                bmf_header.bfReserved1 = 0
                bmf_header.bfReserved2 = 0
                bmf_header.bfOffBits = 54
                Dim fnum As Integer
                fnum = FreeFile()


                fromForm.BMPImageName = WRSITempDir & fromForm.ImageMapWindowName & "_JG.bmp"

                abmfhBytes = bmfh2byte(bmf_header)
                memStream.Write(abmfhBytes, 0, 14)
                abytearray2 = bmih2byte(infoheader)
                memStream.Write(abytearray2, 0, 40)
                Dim fnum1 As Integer
                fnum1 = FreeFile()
                If (IO.File.Exists(fromForm.BMPImageName)) Then
                    IO.File.Delete(fromForm.BMPImageName)
                End If
                FileOpen(fnum1, fromForm.BMPImageName, OpenMode.Binary)
                FilePut(fnum1, bmf_header, 1)
                FilePut(fnum1, infoheader)
                FileClose(fnum1)
                'bmp file created..
                'now we put the pixels into the bmp file
                If aHeader.nbits = 8 Or aHeader.nbits = 1 Then

                    ' For 1-bit and 8-bit masks, each cell becomes four bytes taken from columns 3
                    ' to 6 of its colour table row.
                    aByteArray = FormatByteImageTo2DByteArrayFor32bitBitmap(fromForm.MaskMapset.ByteArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)

                ElseIf aHeader.nbits = 16 Then
                    aByteArray = ExpandClrTblIndicesTo32bit(FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.ShortArray, aColorTableInfo, aHeader.nrows, aHeader.ncols), aColorTableInfo, aHeader.nrows, aHeader.ncols)
                ElseIf aHeader.nbits = 32 Then
                    aByteArray = ExpandClrTblIndicesTo32bit(FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.IntegerArray, aColorTableInfo, aHeader.nrows, aHeader.ncols), aColorTableInfo, aHeader.nrows, aHeader.ncols)
                ElseIf aHeader.nbits = 33 Then
                    aByteArray = ExpandClrTblIndicesTo32bit(FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.SingleArray, aColorTableInfo, aHeader.nrows, aHeader.ncols), aColorTableInfo, aHeader.nrows, aHeader.ncols)
                End If
                If bytPadding > 0 Then
                    ReDim Preserve aByteArray(aHeader.nrows - 1, aHeader.ncols - 1 + bytPadding)
                End If

                ' This writer seeks to byte 54 only for a 32-bit info header, so infoheader must
                ' keep biBitCount 32.
                CopyByteDataArrayToBitMapFor32bitBitmap(aByteArray, fromForm.BMPImageName, bmf_header, infoheader)
                fromForm.ContainsImage = True

                fromForm.MaskMapset.MapFile = MapFile

                aFileStream = New FileStream(fromForm.BMPImageName, FileMode.Open, FileAccess.Read)
                BinReader = New BinaryReader(aFileStream)
                Dim theByteArray() As Byte = BinReader.ReadBytes(CInt(aFileStream.Length))
                BinReader.Close()
                Dim atempOutStream As New MemoryStream(theByteArray)

                aFileStream = Nothing
                fromForm.MaskMapset.BMPmemoryStream = atempOutStream

            End If
        End If

    End Sub

    ''' <summary>
    ''' An 8-bit palette form of CreateMaskBMPstream. It takes the same steps as
    ''' Put_image_On_Screen_Process0, but writes to the mask map set with the palette from
    ''' MaskMapset.MapGraphics.
    ''' </summary>
    Public Sub CreateMaskBMPstream_OLD(ByRef fromForm As frmSpatialDataViewer)

        'This is the rapid display 'just paint what's there' version
        'to paint the image, we'll develop a memory stream that contains bitmap file
        'we'll send the colortable to the graphics map set, then to a memorystream, 
        'to bmptopicturefile for bmf file, to memorystream to 32bit... this won't resize the image using true gis function right now.  we can live with that.


        Dim MapFile As String
        Dim clrTBL As String

        MapFile = fromForm.MaskMapset.MapFile
        clrTBL = fromForm.MaskMapset.ColourTableFile
        Dim aHeader As BilHeader
        Dim r2 As Integer
        Dim i2 As Integer
        Dim DataArray(,) As Integer

        Dim twidth As Integer
        Dim nBands As Integer
        Dim nRows As Integer
        Dim nCols As Integer
        Dim retImgArray As Array
        Dim indx As Integer
        Dim nbits As Integer

        Dim memStream As MemoryStream
        memStream = New MemoryStream()


        memStream = New MemoryStream()
        'hide the picturbox try to draw the bitmap image with the colortable to a bitmap file
        'lets read the data into a data array and then call a routine to put on screen
        ''get the header and determine nr
        aHeader = fromForm.MaskMapset.ImageHdr
        With fromForm
            nRows = .MaskMapset.ZoomParams.ImageLRzoomRow - .MaskMapset.ZoomParams.ImageULzoomRow + 1
            nCols = .MaskMapset.ZoomParams.ImageLRzoomCol - .MaskMapset.ZoomParams.ImageULzoomCol + 1
        End With
        Dim aByteArray(,) As Byte

        'lets define the bitmapfileheader, infoheader and colortable variables

        Dim bmf_header As BITMAPFILEHEADER
        Dim abmfhBytes() As Byte
        Dim infoheader As BITMAPINFOHEADER
        Dim abytearray2() As Byte
        Dim BinReader As BinaryReader
        Dim aColorTableInfo As ColorTableInfo
        Dim aFileStream As FileStream
        Dim anRGBPalette() As RGBQUAD

        If Not aHeader.byteorder = vbNullString Then
            If IsNothing(fromForm.MaskMapset.MapGraphics) Then
                ReadColortableToMapSetGraphics(fromForm.MaskMapset, clrTBL)
            End If
            If IsNothing(fromForm.MaskMapset.MapGraphics) = False Then
                aColorTableInfo = ReadCatGraphicsToColorTableInfo(fromForm.MaskMapset.MapGraphics)
                Dim arect As New Rectangle( _
                                fromForm.PictureBox1.Left, fromForm.PictureBox1.Top, _
                                fromForm.PictureBox1.Width, fromForm.PictureBox1.Height)
                Dim erect As New System.Windows.Forms.PaintEventArgs( _
                    fromForm.PictureBox1.CreateGraphics(), arect)
                nbits = 8
                ConvertCatGraphics2bmpPalette(fromForm.MaskMapset.MapGraphics, anRGBPalette)
                ReDim aByteArray(aHeader.nrows - 1, aHeader.ncols - 1)
                ' Same padding rule as the raster builder: 3 pad bytes for 101 columns, none for
                ' 100.
                bytPadding = 32 - (aHeader.ncols * nbits) Mod 32
                If bytPadding = 32 Then
                    bytPadding = 0
                End If

                bytPadding = bytPadding \ nbits

                infoheader.biBitCount = nbits
                infoheader.biClrImportant = 0
                infoheader.biClrUsed = 0
                infoheader.biCompression = 0
                infoheader.biHeight = aHeader.nrows
                infoheader.biPlanes = 1
                infoheader.biSize = 40
                infoheader.biSizeImage = (aHeader.ncols + bytPadding) * aHeader.nrows
                infoheader.biWidth = aHeader.ncols
                infoheader.biXPelsPerMeter = 0
                infoheader.biYPelsPerMeter = 0
                bmf_header.bfType = 19778
                bmf_header.bfSize = 1078 + infoheader.biSizeImage
                bmf_header.bfReserved1 = 0
                bmf_header.bfReserved2 = 0
                ' 1078 = 14 + 40 + 1024 bytes of headers and palette ahead of the pixels.
                bmf_header.bfOffBits = 1078
                Dim fnum As Integer
                fnum = FreeFile()


                fromForm.BMPImageName = WRSITempDir & fromForm.ImageMapWindowName & "_JG.bmp"
                abmfhBytes = bmfh2byte(bmf_header)
                memStream.Write(abmfhBytes, 0, 14)
                abytearray2 = bmih2byte(infoheader)
                memStream.Write(abytearray2, 0, 40)
                Dim abytearray0() As Byte
                abytearray0 = rgbpalette2byte(anRGBPalette)
                memStream.Write(abytearray0, 0, 1024)
                Dim fnum1 As Integer
                fnum1 = FreeFile()
                If (IO.File.Exists(fromForm.BMPImageName)) Then
                    IO.File.Delete(fromForm.BMPImageName)
                End If
                FileOpen(fnum1, fromForm.BMPImageName, OpenMode.Binary)
                FilePut(fnum1, bmf_header, 1)
                FilePut(fnum1, infoheader)
                FilePut(fnum1, anRGBPalette)
                FileClose(fnum1)
                'bmp file created..
                'now we put the pixels into the bmp file
                If aHeader.nbits = 8 Or aHeader.nbits = 1 Then

                    aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.ByteArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                ElseIf aHeader.nbits = 16 Then
                    aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.ShortArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                ElseIf aHeader.nbits = 32 Then
                    aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.IntegerArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                ElseIf aHeader.nbits = 33 Then
                    aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.MaskMapset.SingleArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                End If
                If bytPadding > 0 Then
                    ReDim Preserve aByteArray(aHeader.nrows - 1, aHeader.ncols - 1 + bytPadding)
                End If

                CopyByteDataArrayToBitMapWithoutPadding(aByteArray, fromForm.BMPImageName, r2, i2, bmf_header, infoheader)
                fromForm.ContainsImage = True

                fromForm.MaskMapset.MapFile = MapFile

                aFileStream = New FileStream(fromForm.BMPImageName, FileMode.Open, FileAccess.Read)
                BinReader = New BinaryReader(aFileStream)
                Dim theByteArray() As Byte = BinReader.ReadBytes(CInt(aFileStream.Length))
                BinReader.Close()
                Dim atempOutStream As New MemoryStream(theByteArray)

                aFileStream = Nothing
                fromForm.MaskMapset.BMPmemoryStream = atempOutStream

            End If
        End If

    End Sub

    ''' <summary>
    ''' This overload takes the file and colour table names from RasterMaps(idx) itself. forceredraw
    ''' drops the cached bitmap so it is rebuilt from the current data and colours.
    ''' </summary>
    Public Sub Put_image_On_Screen_Process0(ByRef fromForm As frmSpatialDataViewer, ByVal idx As Integer, Optional ByVal forceredraw As Boolean = False)
        ''given colortable and byte image we will put the image on the screen
        'all we have to do to get the 32bit image is convert the colour table array data into a bitmap, 0 thru 255, and send that as the palette
        'into the process that puts the image on screen then convert the veggie data on to that. Don't forget the padding nbr colums mod 4 = 0

        Dim amemStream As MemoryStream
        Dim ClrTBL As String
        Dim MapFile As String
        Dim DataArray(,) As Integer
        If forceredraw = True Then
            ' Clearing the cache is what makes the test below fall through to a full rebuild.
            fromForm.RasterMaps(idx).BMPmemoryStream = Nothing

        End If


        MapFile = fromForm.RasterMaps(idx).MapFile
        ClrTBL = fromForm.RasterMaps(idx).ColourTableFile
        amemStream = New MemoryStream()


        'bmpmemorystream is new.... if it
        'doesn;t have one, then create it, then see if we can paint it
        If Not IsNothing(fromForm.RasterMaps(idx).BMPmemoryStream) Then
            ''show me what you got, maybe just paint it

            Dim rect As New Rectangle( _
                fromForm.PictureBox1.Left, fromForm.PictureBox1.Top, _
                fromForm.PictureBox1.Width, fromForm.PictureBox1.Height)
            Dim e As New System.Windows.Forms.PaintEventArgs( _
                fromForm.PictureBox1.CreateGraphics(), rect)

            PaintPicBoxByteGeneric0(fromForm.PictureBox1, e, fromForm)
            Exit Sub
        Else
            amemStream = New MemoryStream()
            'hide the picturbox try to draw the bitmap image with the colortable to a bitmap file
            'lets read the data into a data array and then call a routine to put on screen
            ''get the header and determine nr

            Dim aHeader As BilHeader
            Dim r2 As Integer
            Dim i2 As Integer


            Dim twidth As Integer
            Dim nBands As Integer
            Dim nRows As Integer
            Dim nCols As Integer
            Dim retImgArray As Array
            Dim indx As Integer
            Dim nbits As Integer

            aHeader = fromForm.RasterMaps(idx).ImageHdr
            With fromForm.RasterMaps(idx)
                nRows = .ZoomParams.ImageLRzoomRow - .ZoomParams.ImageULzoomRow + 1
                nCols = .ZoomParams.ImageLRzoomCol - .ZoomParams.ImageULzoomCol + 1
            End With
            Dim aByteArray(,) As Byte

            'lets define the bitmapfileheader, infoheader and colortable variables

            Dim bmf_header As BITMAPFILEHEADER
            Dim abmfhBytes() As Byte
            Dim infoheader As BITMAPINFOHEADER
            Dim abytearray2() As Byte
            Dim BinReader As BinaryReader
            Dim aColorTableInfo As ColorTableInfo
            Dim aFileStream As FileStream
            Dim anRGBPalette() As RGBQUAD

            ''show me what you got, maybe just paint it
            If Not aHeader.byteorder = vbNullString Then
                If IsNothing(fromForm.RasterMaps(idx).MapGraphics) Then
                    ReadColortableToMapSetGraphics(fromForm.RasterMaps(idx), ClrTBL)
                End If
                If Not IsNothing(fromForm.RasterMaps(idx).MapGraphics) Then
                    aColorTableInfo = ReadCatGraphicsToColorTableInfo(fromForm.RasterMaps(idx).MapGraphics)
                    Dim arect As New Rectangle( _
                                    fromForm.PictureBox1.Left, fromForm.PictureBox1.Top, _
                                    fromForm.PictureBox1.Width, fromForm.PictureBox1.Height)
                    Dim e As New System.Windows.Forms.PaintEventArgs( _
                        fromForm.PictureBox1.CreateGraphics(), arect)
                    nbits = 8
                    ConvertCatGraphics2bmpPalette(fromForm.RasterMaps(idx).MapGraphics, anRGBPalette)
                    ReDim aByteArray(aHeader.nrows - 1, aHeader.ncols - 1)
                    ' Pad bytes bring each 8-bit row to a multiple of 4: 101 columns give 3 and
                    ' 100 give 0.
                    bytPadding = 32 - (aHeader.ncols * nbits) Mod 32
                    If bytPadding = 32 Then
                        bytPadding = 0
                    End If
                    bytPadding = bytPadding \ nbits

                    infoheader.biBitCount = nbits
                    infoheader.biClrImportant = 0
                    infoheader.biClrUsed = 0
                    infoheader.biCompression = 0
                    infoheader.biHeight = aHeader.nrows
                    infoheader.biPlanes = 1
                    infoheader.biSize = 40
                    infoheader.biSizeImage = (aHeader.ncols + bytPadding) * aHeader.nrows
                    infoheader.biWidth = aHeader.ncols
                    infoheader.biXPelsPerMeter = 0
                    infoheader.biYPelsPerMeter = 0
                    bmf_header.bfType = 19778
                    ' 1078 = 14 + 40 + 1024 bytes of headers and 256-entry palette ahead of the
                    ' pixels.
                    bmf_header.bfSize = 1078 + infoheader.biSizeImage
                    bmf_header.bfReserved1 = 0
                    bmf_header.bfReserved2 = 0
                    bmf_header.bfOffBits = 1078
                    Dim fnum As Integer
                    fnum = FreeFile()


                    fromForm.BMPImageName = WRSITempDir & fromForm.ImageMapWindowName & "_JG.bmp"

                    abmfhBytes = bmfh2byte(bmf_header)
                    amemStream.Write(abmfhBytes, 0, 14)
                    abytearray2 = bmih2byte(infoheader)
                    amemStream.Write(abytearray2, 0, 40)
                    Dim abytearray0() As Byte
                    abytearray0 = rgbpalette2byte(anRGBPalette)
                    amemStream.Write(abytearray0, 0, 1024)
                    Dim fnum1 As Integer
                    fnum1 = FreeFile()
                    If (IO.File.Exists(fromForm.BMPImageName)) Then
                        IO.File.Delete(fromForm.BMPImageName)
                    End If
                    FileOpen(fnum1, fromForm.BMPImageName, OpenMode.Binary)
                    FilePut(fnum1, bmf_header, 1)
                    FilePut(fnum1, infoheader)
                    FilePut(fnum1, anRGBPalette)
                    FileClose(fnum1)
                    ' Bit count 33 selects the float grid. Any count not listed leaves every pixel
                    ' at index 0.
                    If aHeader.nbits = 8 Or aHeader.nbits = 1 Then

                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).ByteArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                    ElseIf aHeader.nbits = 16 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).ShortArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                    ElseIf aHeader.nbits = 32 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).IntegerArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                    ElseIf aHeader.nbits = 33 Then
                        aByteArray = FormatByteImageTo2DByteArrayForClrTbl0(fromForm.RasterMaps(idx).SingleArray, aColorTableInfo, aHeader.nrows, aHeader.ncols)
                    End If
                    If bytPadding > 0 Then
                        ReDim Preserve aByteArray(aHeader.nrows - 1, aHeader.ncols - 1 + bytPadding)
                    End If

                    ' The pad columns are part of aByteArray, so they are written with each row.
                    CopyByteDataArrayToBitMapWithoutPadding(aByteArray, fromForm.BMPImageName, r2, i2, bmf_header, infoheader)
                    fromForm.ContainsImage = True


                    fromForm.RasterMaps(idx).MapFile = MapFile

                    'then read the bitmap file into a memory stream and paint
                    aFileStream = New FileStream(fromForm.BMPImageName, FileMode.Open, FileAccess.Read)
                    BinReader = New BinaryReader(aFileStream)
                    Dim theByteArray() As Byte = BinReader.ReadBytes(CInt(aFileStream.Length))
                    BinReader.Close()
                    Dim atempOutStream As New MemoryStream(theByteArray)

                    ' Cached for the next call, which then only repaints.
                    fromForm.RasterMaps(idx).BMPmemoryStream = atempOutStream

                    PaintPicBoxByteGeneric0(fromForm.PictureBox1, e, fromForm)

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads a raw 8-bit grid file row by row and turns each cell into the number of the colour
    ''' table row whose range (columns 1 to 2) holds it. Cells that match no row stay 0. The table
    ''' is read fresh from aclrtable on each call.
    ''' </summary>
    Public Function ReadByteImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aClrInfo As ColorTableInfo
        Dim s = New Byte(imgnumrows - 1, imgnumcols - 1) {}
        Dim aImgArray(,) As Byte
        ReDim aImgArray(imgnumrows - 1, imgnumcols - 1)
        Dim ByteArray(imgnumcols - 1) As Byte
        Dim i As Integer
        Dim j As Integer

        Dim k As Integer

        Dim fnByteMap As String
        Dim fnum As Integer
        fnum = FreeFile()
        FileOpen(fnum, anImage, OpenMode.Binary)

        'must read in as per amap byte array
        aClrInfo = New ColorTableInfo
        aClrInfo = Read16plusColorTable(aclrtable)
        For i = 0 To imgnumrows - 1
            ' FileGet fills the whole row buffer of imgnumcols bytes from the current file
            ' position, so rows must be stored one after another with nothing between them.
            FileGet(fnum, ByteArray)
            For j = 0 To imgnumcols - 1
                For k = 1 To aClrInfo.ColorTableNumVals

                    ' There is no Exit For, so when ranges overlap the last matching row wins. A
                    ' match in a row above 255 would overflow CByte.
                    If ByteArray(j) >= aClrInfo.ColorTableDoubleNums(k, 1) And ByteArray(j) <= aClrInfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' Same as the overload above, but with a colour table already in memory.
    ''' </summary>
    Public Function ReadByteImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim s = New Byte(imgnumrows - 1, imgnumcols - 1) {}
        Dim aImgArray(,) As Byte
        ReDim aImgArray(imgnumrows - 1, imgnumcols - 1)
        Dim ByteArray(imgnumcols - 1) As Byte
        Dim i As Integer
        Dim j As Integer

        Dim k As Integer

        Dim fnByteMap As String
        Dim fnum As Integer
        fnum = FreeFile()
        FileOpen(fnum, anImage, OpenMode.Binary)

        'must read in as per amap byte array
        For i = 0 To imgnumrows - 1
            FileGet(fnum, ByteArray)
            For j = 0 To imgnumcols - 1
                For k = 1 To aclrinfo.ColorTableNumVals

                    If ByteArray(j) >= aclrinfo.ColorTableDoubleNums(k, 1) And ByteArray(j) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' Reads a 16-bit grid file and classifies each cell into a colour table row number, or 0 where
    ''' no row matches. Each row takes imgnumcols * 2 bytes.
    ''' </summary>
    Public Function ReadShortImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim aClrInfo As ColorTableInfo
        Dim aHeader As BilHeader = ReadBil_HeaderFile(anImage)
        Dim ByteArray As Byte(), FirstByte As Byte, SecondByte As Byte
        Dim ShortArray(imgnumcols - 1) As Short

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim fnByteMap As String
        Dim fnum As Integer
        Dim aModByteArray() As Byte
        fnum = FreeFile()

        FileOpen(fnum, anImage, OpenMode.Binary)
        'must read in as per amap byte array
        aClrInfo = New ColorTableInfo
        aClrInfo = Read16plusColorTable(aclrtable)
        For i = 0 To imgnumrows - 1
            FileGet(fnum, ShortArray)
            ' Byte order "m" means big-endian shorts, while FileGet and BitConverter take them in
            ' the machine's little-endian order. Example: file bytes 01 02 first read as 513, and
            ' after the swap as 258.
            If aHeader.byteorder.ToLower = "m" Then
                For j = 0 To imgnumcols - 1
                    aModByteArray = BitConverter.GetBytes(ShortArray(j))
                    FirstByte = aModByteArray(0)
                    SecondByte = aModByteArray(1)
                    aModByteArray(0) = SecondByte
                    aModByteArray(1) = FirstByte
                    ShortArray(j) = BitConverter.ToInt16(aModByteArray, 0)
                Next
            End If
            For j = 0 To imgnumcols - 1
                ' Reset to 0 so that a cell matching no row keeps index 0. When several rows
                ' match, the last one wins.
                aImgArray(i, j) = 0
                For k = 1 To aClrInfo.ColorTableNumVals

                    If ShortArray(j) >= aClrInfo.ColorTableDoubleNums(k, 1) And ShortArray(j) <= aClrInfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' As above, with the colour table passed in.
    ''' </summary>
    Public Function ReadShortImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim aHeader As BilHeader = ReadBil_HeaderFile(anImage)
        Dim ByteArray As Byte(), FirstByte As Byte, SecondByte As Byte
        Dim ShortArray(imgnumcols - 1) As Short

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim fnByteMap As String
        Dim fnum As Integer
        Dim aModByteArray() As Byte
        fnum = FreeFile()

        FileOpen(fnum, anImage, OpenMode.Binary)
        'must read in as per amap byte array
        For i = 0 To imgnumrows - 1
            FileGet(fnum, ShortArray)
            If aHeader.byteorder.ToLower = "m" Then
                For j = 0 To imgnumcols - 1
                    aModByteArray = BitConverter.GetBytes(ShortArray(j))
                    FirstByte = aModByteArray(0)
                    SecondByte = aModByteArray(1)
                    aModByteArray(0) = SecondByte
                    aModByteArray(1) = FirstByte
                    ShortArray(j) = BitConverter.ToInt16(aModByteArray, 0)
                Next
            End If
            For j = 0 To imgnumcols - 1
                aImgArray(i, j) = 0
                For k = 1 To aclrinfo.ColorTableNumVals

                    If ShortArray(j) >= aclrinfo.ColorTableDoubleNums(k, 1) And ShortArray(j) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' Reads a 32-bit integer grid, imgnumcols * 4 bytes per row, into colour table row numbers.
    ''' Values are used in the machine's byte order; no header is read and no swap is made.
    ''' </summary>
    Public Function ReadInt32ImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aClrInfo As ColorTableInfo
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim IntArray(,) As Integer 'LA DATA
        Dim bytearray(imgnumcols - 1) As Integer ' to deal with the miscon

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim fnByteMap As String
        Dim fnum As Integer
        ReDim IntArray(imgnumrows - 1, imgnumcols - 1)
        fnum = FreeFile()

        FileOpen(fnum, anImage, OpenMode.Binary)
        'must read in as per amap byte array
        aClrInfo = New ColorTableInfo
        aClrInfo = Read16plusColorTable(aclrtable)
        For i = 0 To imgnumrows - 1
            FileGet(fnum, bytearray)
            For j = 0 To imgnumcols - 1
                For k = 1 To aClrInfo.ColorTableNumVals

                    If bytearray(j) >= aClrInfo.ColorTableDoubleNums(k, 1) And bytearray(j) <= aClrInfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' As above, with the colour table passed in.
    ''' </summary>
    Public Function ReadInt32ImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim IntArray(,) As Integer 'LA DATA
        Dim bytearray(imgnumcols - 1) As Integer ' to deal with the miscon

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim fnByteMap As String
        Dim fnum As Integer
        ReDim IntArray(imgnumrows - 1, imgnumcols - 1)
        fnum = FreeFile()

        FileOpen(fnum, anImage, OpenMode.Binary)
        'must read in as per amap byte array
        For i = 0 To imgnumrows - 1
            FileGet(fnum, bytearray)
            For j = 0 To imgnumcols - 1
                For k = 1 To aclrinfo.ColorTableNumVals

                    If bytearray(j) >= aclrinfo.ColorTableDoubleNums(k, 1) And bytearray(j) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' Reads a 32-bit float grid, imgnumcols * 4 bytes per row, into colour table row numbers. NaN
    ''' cells compare false against every range and stay 0. No byte swap is made.
    ''' </summary>
    Public Function ReadFloatImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aClrInfo As ColorTableInfo
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim DataArray(,) As Single 'LA DATA
        Dim bytearray(imgnumcols - 1) As Single ' to deal with the miscon

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim fnByteMap As String
        Dim fnum As Integer
        ReDim DataArray(imgnumrows - 1, imgnumcols - 1)
        fnum = FreeFile()

        aClrInfo = New ColorTableInfo
        aClrInfo = Read16plusColorTable(aclrtable)
        FileOpen(fnum, anImage, OpenMode.Binary)
        'must read in as per amap byte array
        For i = 0 To imgnumrows - 1
            FileGet(fnum, bytearray)
            For j = 0 To imgnumcols - 1
                For k = 1 To aClrInfo.ColorTableNumVals

                    If bytearray(j) >= aClrInfo.ColorTableDoubleNums(k, 1) And bytearray(j) <= aClrInfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' As above, with the colour table passed in.
    ''' </summary>
    Public Function ReadFloatImageTo2DByteArrayForClrTbl0(ByVal anImage As String, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        '09feb2011 VELDAZA.. this takes the colortable entries in the image byte array and when creating byte array
        'assigns the colortable value (0 THRU NUMCOLORVALUES) to the byte array instead of assigning the byte
        'value read in from the image.  We'll use this to SHOW THE COLOR TABLE ON SCREEN, EXPORT IT AS BIT MAP.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim DataArray(,) As Single 'LA DATA
        Dim bytearray(imgnumcols - 1) As Single ' to deal with the miscon

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim fnByteMap As String
        Dim fnum As Integer
        ReDim DataArray(imgnumrows - 1, imgnumcols - 1)
        fnum = FreeFile()


        FileOpen(fnum, anImage, OpenMode.Binary)
        'must read in as per amap byte array
        For i = 0 To imgnumrows - 1
            FileGet(fnum, bytearray)
            For j = 0 To imgnumcols - 1
                For k = 1 To aclrinfo.ColorTableNumVals

                    If bytearray(j) >= aclrinfo.ColorTableDoubleNums(k, 1) And bytearray(j) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                        aImgArray(i, j) = CByte(k)
                    End If

                Next
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' Expands colour table row numbers, indexed (row, column), into 32-bit pixels taken from
    ''' columns 3 to 6 of each row. Index 0 keeps four zero bytes.
    ''' </summary>
    Private Function ExpandClrTblIndicesTo32bit(ByVal anIdxArray(,) As Byte, ByVal aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        Dim aImgArray(imgnumrows - 1, imgnumcols * 4 - 1) As Byte
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                k = anIdxArray(i, j)
                If k > 0 Then
                    aImgArray(i, j * 4) = CByte(aclrinfo.ColorTableDoubleNums(k, 3))
                    aImgArray(i, j * 4 + 1) = CByte(aclrinfo.ColorTableDoubleNums(k, 4))
                    aImgArray(i, j * 4 + 2) = CByte(aclrinfo.ColorTableDoubleNums(k, 5))
                    aImgArray(i, j * 4 + 3) = CByte(aclrinfo.ColorTableDoubleNums(k, 6))
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Turns a byte grid into 32-bit pixels. Each cell becomes four bytes from columns 3 to 6 of
    ''' the first colour table row whose range (columns 1 to 2) holds it. The table must have at
    ''' least one row and a column 6.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayFor32bitBitmap(ByRef aSourceDataArray(,) As Byte, ByVal aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols * 4 - 1) As Byte

        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the cceoarray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1

        ' aCurrentColortableValue holds the last matched row and is tried first, so runs of cells
        ' in one class skip the search. With overlapping ranges, the row used can therefore depend
        ' on the cell before.
        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                ' The source grid is indexed (column, row) and the output (row, column).
                ' aSourceDataArray must therefore be sized (imgnumcols - 1, imgnumrows - 1).
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    ' Column 3 goes to the first pixel byte and column 6 to the fourth. A 32-bit
                    ' BMP reads those bytes as blue, green, red and then the fourth byte, in that
                    ' order. Table values must lie in 0 to 255 or CByte overflows.
                    aImgArray(i, j * 4) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 3))
                    aImgArray(i, j * 4 + 1) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 4))
                    aImgArray(i, j * 4 + 2) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 5))
                    aImgArray(i, j * 4 + 3) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 6))
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        ' The search starts at row 1, and the first match wins and becomes the new
                        ' cached row. A cell that matches nothing keeps four zero bytes and leaves
                        ' the cache as it was.
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aCurrentColortableValue = CByte(k)
                            aImgArray(i, j * 4) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 3))
                            aImgArray(i, j * 4 + 1) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 4))
                            aImgArray(i, j * 4 + 2) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 5))
                            aImgArray(i, j * 4 + 3) = CByte(aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 6))
                            Exit For
                        End If
                    Next
                End If
            Next
        Next

        Return aImgArray
    End Function

    ''' <summary>
    ''' Turns a byte grid, indexed (column, row), into colour table row numbers, indexed (row,
    ''' column), for use as 8-bit palette indices. The table is read from aclrtable on each call,
    ''' and cells with no matching row stay 0.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Byte, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim aclrinfo As ColorTableInfo
        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1
        aclrinfo = New ColorTableInfo
        aclrinfo = Read16plusColorTable(aclrtable)
        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1

                ' The last matched row is tried first so that runs of one class skip the search.
                ' With overlapping ranges, the result can depend on the cell before.
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        ' The first match wins here, unlike the file readers above where the last
                        ' match wins. A match above row 255 overflows CByte.
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' As above, with the colour table passed in. This is the overload the bitmap builders call for
    ''' byte grids.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Byte, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte

        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Short grid form: the source is indexed (column, row) and the output row numbers (row,
    ''' column), with 0 where nothing matches. The table is read from aclrtable.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Short, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim aclrinfo As ColorTableInfo
        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1
        aclrinfo = New ColorTableInfo
        aclrinfo = Read16plusColorTable(aclrtable)

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If

            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Short grid form with the colour table passed in. The same cache and first-match rules apply.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Short, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte

        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If

            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Integer grid form. The table is read from aclrtable, and the same rules apply as for the
    ''' byte form.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Integer, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim aclrinfo As ColorTableInfo
        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1
        aclrinfo = New ColorTableInfo
        aclrinfo = Read16plusColorTable(aclrtable)

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Integer grid form with the colour table passed in.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Integer, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte

        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Single grid form. NaN cells match no range and stay 0.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Single, ByVal aclrtable As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim aclrinfo As ColorTableInfo
        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1
        aclrinfo = New ColorTableInfo
        aclrinfo = Read16plusColorTable(aclrtable)

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Single grid form with the colour table passed in. NaN cells stay 0.
    ''' </summary>
    Public Function FormatByteImageTo2DByteArrayForClrTbl0(ByRef aSourceDataArray(,) As Single, ByRef aclrinfo As ColorTableInfo, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        'since we've read the .bil file into a 2d data array, we now send the array to this function, with the source colortable data
        'and pull off the 0-255 256 value, rgb, color assignments for the data, return this array of those values to the 
        'calling procedure for placement of file (clrtable256.bmp) on the screen for colortable viewing.  This is a function colortable
        'file maker.
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte

        'process as per data array
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'i already know I'm looking in the DataArray, call it DataArray
        'the color value is the current colortable cooL value  or colortable_row_array_index + 1 (starts at zero).
        'so we look up the value in the dataarray (i,j) and if it is GE the bot val and le top val we will give the cooreesp rgb numbers to the byte array

        Dim aCurrentColortableValue As Byte = 1

        For i = 0 To imgnumrows - 1
            For j = 0 To imgnumcols - 1
                If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(aCurrentColortableValue, 2) Then
                    aImgArray(i, j) = aCurrentColortableValue
                Else
                    'search the whole array
                    For k = 1 To aclrinfo.ColorTableNumVals
                        If aSourceDataArray(j, i) >= aclrinfo.ColorTableDoubleNums(k, 1) And aSourceDataArray(j, i) <= aclrinfo.ColorTableDoubleNums(k, 2) Then
                            aImgArray(i, j) = CByte(k)
                            aCurrentColortableValue = CByte(k)
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        Return aImgArray
    End Function

    ''' <summary>
    ''' Reads a raw 8-bit grid file into an array indexed (row, column), imgnumcols bytes per row,
    ''' with no classification. This is the opposite index order to the source grids the formatters
    ''' take.
    ''' </summary>
    Public Function ReadByteImageTo2DArray0(ByVal anImage As String, ByVal imgnumrows As Integer, ByVal imgnumcols As Integer) As Byte(,)
        Dim aImgArray(imgnumrows - 1, imgnumcols - 1) As Byte
        Dim ByteArray(imgnumcols - 1) As Byte
        Dim i As Integer
        Dim j As Integer


        Dim fnByteMap As String
        Dim fnum As Integer
        fnum = FreeFile()
        FileOpen(fnum, anImage, OpenMode.Binary)

        'must read in as per amap byte array
        For i = 0 To imgnumrows - 1
            FileGet(fnum, ByteArray)
            For j = 0 To imgnumcols - 1
                aImgArray(i, j) = ByteArray(j)
            Next
        Next
        FileClose(fnum)

        Return aImgArray

    End Function

    ''' <summary>
    ''' Reads a tab-separated colour table. The first line is a header and is skipped; each later
    ''' line gives five numbers and a label.
    ''' </summary>
    Public Function Read16plusColorTable(ByVal fname As String) As ColorTableInfo
        'open file
        Dim i As Integer
        Dim fnum As Integer
        Dim sline As String
        Dim darray() As String
        Dim clrinfo As ColorTableInfo
        fnum = FreeFile()
        FileOpen(fnum, fname, OpenMode.Input)
        ' Skips the header line. On an empty file, LineInput raises an end-of-stream error.
        sline = LineInput(fnum)

        clrinfo.ColorTableNumVals = 0
        ' The first pass only counts data lines, so the arrays can be sized before the second pass
        ' fills them.
        Do Until EOF(fnum)
            sline = LineInput(fnum)
            clrinfo.ColorTableNumVals += 1
        Loop
        FileClose(fnum)

        ' Rows 1 to ColorTableNumVals hold data; row 0 and column 0 are never filled here. A
        ' header-only file gives ColorTableNumVals 0.
        ReDim clrinfo.ColorTableDoubleNums(clrinfo.ColorTableNumVals, 5)
        ReDim clrinfo.ColorTableLabels(clrinfo.ColorTableNumVals)

        'open file
        FileOpen(fnum, fname, OpenMode.Input)
        'readline
        sline = LineInput(fnum)
        Try
        For i = 1 To clrinfo.ColorTableNumVals
            sline = LineInput(fnum)
            ' Each line needs at least six tab fields. Fields 1 to 5 go to columns 1 to 5,
            ' converted from text, and field 6 is the label. Fewer fields raise an index error;
            ' extra fields are ignored.
            darray = sline.Split(ControlChars.Tab)
            For j = 1 To 5
                clrinfo.ColorTableDoubleNums(i, j) = darray(j - 1)
                clrinfo.ColorTableLabels(i) = darray(5)
            Next
        Next
        Finally
        FileClose(fnum)
        End Try

        Return clrinfo

    End Function

    ''' <summary>
    ''' Builds a 256-entry palette from a colour table file. Entry i takes red, green and blue from
    ''' columns 3, 4 and 5 of table row i.
    ''' </summary>
    Public Sub Convert16plusClrTable2bmpPalette(ByVal aclrtable As String, ByRef anRGBpalette() As RGBQUAD)

        Dim aclrtblinfo As ColorTableInfo = Read16plusColorTable(aclrtable)
        Dim i As Integer
        If aclrtblinfo.ColorTableNumVals > 0 Then
            ' All 256 entries are first set to white, so indices beyond the table show white.
            ReDim anRGBpalette(255)
            For i = 0 To 255
                anRGBpalette(i).rgbRed = 255
                anRGBpalette(i).rgbGreen = 255
                anRGBpalette(i).rgbBlue = 255
                anRGBpalette(i).rgbReserved = 0
            Next
            ' The loop starts at 0, so entry 0, the index given to unclassified cells, takes table
            ' row 0, which Read16plusColorTable never fills. A table with more than 255 rows runs
            ' past the palette's last index. With an empty table, anRGBpalette is left as passed
            ' in.
            For i = 0 To aclrtblinfo.ColorTableNumVals
                anRGBpalette(i).rgbRed = aclrtblinfo.ColorTableDoubleNums(i, 3)
                anRGBpalette(i).rgbGreen = aclrtblinfo.ColorTableDoubleNums(i, 4)
                anRGBpalette(i).rgbBlue = aclrtblinfo.ColorTableDoubleNums(i, 5)
            Next
            '256 is good
        End If

    End Sub

    ''' <summary>
    ''' As above, with the colour table already in memory.
    ''' </summary>
    Public Sub Convert16plusClrTable2bmpPalette(ByVal aclrtblinfo As ColorTableInfo, ByRef anRGBpalette() As RGBQUAD)

        Dim i As Integer
        If aclrtblinfo.ColorTableNumVals > 0 Then
            ReDim anRGBpalette(255)
            For i = 0 To 255
                anRGBpalette(i).rgbRed = 255
                anRGBpalette(i).rgbGreen = 255
                anRGBpalette(i).rgbBlue = 255
                anRGBpalette(i).rgbReserved = 0
            Next
            ' Entry 0 takes table row 0, and more than 255 rows run past the palette's last index.
            For i = 0 To aclrtblinfo.ColorTableNumVals
                anRGBpalette(i).rgbRed = aclrtblinfo.ColorTableDoubleNums(i, 3)
                anRGBpalette(i).rgbGreen = aclrtblinfo.ColorTableDoubleNums(i, 4)
                anRGBpalette(i).rgbBlue = aclrtblinfo.ColorTableDoubleNums(i, 5)
            Next
            '256 is good
        End If

    End Sub

    ''' <summary>
    ''' Builds the 256-entry palette the 8-bit builders write. Entry i takes the fill colour of
    ''' aclrtblinfo(i), so pixel index k shows the fill of MapGraphics(k).
    ''' </summary>
    Public Sub ConvertCatGraphics2bmpPalette(ByVal aclrtblinfo() As CategoryGraphics, ByRef anRGBpalette() As RGBQUAD)

        Dim i As Integer
        ' Only arrays with at least two entries (an upper bound above 0) build a palette;
        ' otherwise anRGBpalette is left as passed in.
        If aclrtblinfo.GetUpperBound(0) > 0 Then
            ReDim anRGBpalette(255)
            For i = 0 To 255
                anRGBpalette(i).rgbRed = 255
                anRGBpalette(i).rgbGreen = 255
                anRGBpalette(i).rgbBlue = 255
                anRGBpalette(i).rgbReserved = 0
            Next
            ' More than 256 entries would run past the palette's last index.
            For i = 0 To aclrtblinfo.GetUpperBound(0)
                anRGBpalette(i).rgbRed = aclrtblinfo(i).FillRed
                anRGBpalette(i).rgbGreen = aclrtblinfo(i).FillGreen
                anRGBpalette(i).rgbBlue = aclrtblinfo(i).FillBlue
            Next
            '256 is good
        End If

    End Sub

    ''' <summary>
    ''' Works out a zoom factor that fits the grid inside the picture box, and a picture size from
    ''' it.
    ''' </summary>
    Public Sub getMapDispPicHeightWidthZoom(ByVal picboxHeight As Integer, ByVal PicBoxWidth As Integer, _
                                        ByVal nrows4disp As Integer, ByVal ncols4disp As Integer, _
                                        ByRef picheight As Integer, ByRef picwidth As Integer, ByRef ZoomF As Double)
        Dim scalef As Double

        ' The smaller ratio wins so that both dimensions fit. Example: a 400 by 300 box and an
        ' 800-column, 200-row grid give ratios of 0.5 and 1.5, so ZoomF is 0.5.
        If PicBoxWidth / ncols4disp < picboxHeight / nrows4disp Then
            ZoomF = PicBoxWidth / ncols4disp
        Else
            ZoomF = picboxHeight / nrows4disp
        End If

        ' Below 1, the size is the grid times ZoomF: the example above gives 100 rows by 400
        ' columns. At 1 or more, the grid is also multiplied by ZoomF: a 200-column, 100-row grid in an
        ' 800 by 600 box gives ZoomF 4, and so 400 rows by 800 columns. Results are rounded to whole
        ' pixels on assignment.
        If ZoomF < 1 Then
            scalef = 1 / ZoomF
            picheight = nrows4disp / scalef
            picwidth = ncols4disp / scalef
        Else
            picheight = nrows4disp * ZoomF
            picwidth = ncols4disp * ZoomF
        End If

    End Sub

    ''' <summary>
    ''' Writes a byte grid to aMemStream as bottom-up BMP rows at the stream's current position, so
    ''' the headers and palette must already be there. The bytPadding parameter hides the module
    ''' field of the same name.
    ''' </summary>
    Public Function CopyByteDataArrayToBitMapWithoutPadding0(ByRef aDataArray As Byte(,), ByRef aMemStream As MemoryStream, ByVal nrow As Integer, ByVal ncol As Integer, ByVal abmfh As BITMAPFILEHEADER, ByVal abmih As BITMAPINFOHEADER, ByVal bytPadding As Integer)
        Dim afunctionRet As Boolean = False
        Dim IntermediateDataArray(ncol - 1) As Byte
        Dim i As Integer
        Dim k As Integer
        Dim aImageArray0() As Byte
        Dim srcOffset As Integer
        Dim nindismapset As Integer = UBound(aDataArray, 1) + 1
        Dim ncolindismapset As Integer = UBound(aDataArray, 2) + 1

        Dim srcOffset0 As Integer
        Dim bytehdr As Integer

        'this function reads the modded colourtable into the bmpfilestream byte array which will be copied into the memstream and rewritten out

        ReDim aImageArray0(nindismapset * ncolindismapset - 1)
        If abmih.biBitCount = 8 Then
            bytehdr = 1079
        End If

        For i = nindismapset - 1 To 0 Step -1
            ' Data row i lands at output row nindismapset - 1 - i. Example with 3 rows of 4 bytes:
            ' row 2 goes to offset 0, row 1 to 4, and row 0 to 8.
            srcOffset0 = (nindismapset - 1 - i) * ncolindismapset
            For j = 0 To ncolindismapset - 1
                aImageArray0(srcOffset0 + j) = aDataArray(i, j)
            Next
        Next
        ' Rows are copied at the array's own width, so any pad columns must already be in
        ' aDataArray.
        aMemStream.Write(aImageArray0, 0, UBound(aImageArray0) + 1)
        afunctionRet = True
        Return afunctionRet

    End Function

    ''' <summary>
    ''' Writes an 8-bit byte grid, indexed (row, column), into an existing BMP file after its 1078
    ''' bytes of headers and palette, last row first.
    ''' </summary>
    Public Function CopyByteDataArrayToBitMapWithoutPadding(ByRef aDataArray As Byte(,), ByVal abmpFilename As String, ByVal nrow As Integer, ByVal ncol As Integer, ByVal abmfh As BITMAPFILEHEADER, ByVal abmih As BITMAPINFOHEADER)
        Dim afunctionRet As Boolean = False
        Dim i As Integer
        Dim k As Integer
        Dim aFileStream As FileStream
        Dim BinReader As BinaryWriter
        Dim LineByteData(ncol - 1) As Byte
        Dim nindismapset As Integer
        Dim ncolindismapset As Integer
        Dim fnum As Integer

        Dim srcOffset0 As Integer
        Dim bytehdr As Integer

        ' FileMode.Open needs the file to exist already with its headers written. This writer only
        ' overwrites from the offset on.
        aFileStream = New FileStream(abmpFilename, System.IO.FileMode.Open, System.IO.FileAccess.Write, System.IO.FileShare.Read)
        BinReader = New BinaryWriter(aFileStream)
        fnum = FreeFile()

        'this function reads the modded colourtable into the bmpfilestream byte array which will be copied into the memstream and rewritten out

        If abmih.biBitCount = 8 Then
            ' Callers must pass an 8-bit info header, since only then is the offset 1078.
            ' Otherwise bytehdr stays 0 and writing starts at byte 0.
            bytehdr = 1078
        End If
        nindismapset = UBound(aDataArray, 1) + 1
        ncolindismapset = UBound(aDataArray, 2) + 1
        BinReader.Seek(bytehdr, System.IO.SeekOrigin.Begin)

        ' A positive biHeight makes the BMP bottom-up, so the last data row is written first and
        ' row 0 last. Together with the next loop, every row is written from nindismapset - 1 down
        ' to 0.
        For j = 0 To ncolindismapset - 1
            BinReader.Write(aDataArray(nindismapset - 1, j))
        Next
        For i = nindismapset - 2 To 0 Step -1
            For j = 0 To ncolindismapset - 1
                BinReader.Write(aDataArray(i, j))
            Next
        Next

        ' Closing the writer also closes aFileStream, which frees the file for the read-back in
        ' the callers.
        BinReader.Close()

        afunctionRet = True
        Return afunctionRet

    End Function

    ''' <summary>
    ''' Writes a 32-bit pixel grid, four bytes per pixel per row, into an existing BMP file after
    ''' its 54 header bytes, last row first.
    ''' </summary>
    Public Function CopyByteDataArrayToBitMapFor32bitBitmap(ByRef aDataArray As Byte(,), ByVal abmpFilename As String, ByVal abmfh As BITMAPFILEHEADER, ByVal abmih As BITMAPINFOHEADER)
        Dim afunctionRet As Boolean = False
        Dim i As Integer
        Dim k As Integer
        Dim aFileStream As FileStream
        Dim BinReader As BinaryWriter
        '   32 bits per pixel
        Dim nindismapset As Integer
        Dim ncolindismapset As Integer
        Dim ncol As Integer
        Dim fnum As Integer
        Dim srcOffset0 As Integer
        Dim bytehdr As Integer

        aFileStream = New FileStream(abmpFilename, System.IO.FileMode.Open, System.IO.FileAccess.Write, System.IO.FileShare.Read)
        BinReader = New BinaryWriter(aFileStream)
        ncol = UBound(aDataArray, 2)
        Dim LineByteData(ncol - 1) As Byte
        fnum = FreeFile()

        'this function reads the modded colourtable into the bmpfilestream byte array which will be copied into the memstream and rewritten out

        If abmih.biBitCount = 32 Then
            ' Callers must pass biBitCount 32; any other count leaves bytehdr 0, and writing
            ' starts at byte 0.
            bytehdr = 54 'memstream.position needs header size only without palette
        End If
        nindismapset = UBound(aDataArray, 1) + 1
        ncolindismapset = UBound(aDataArray, 2) + 1
        BinReader.Seek(bytehdr, System.IO.SeekOrigin.Begin)

        ' Bottom-up order: the last data row is written first, then the rest down to row 0.
        For j = 0 To ncolindismapset - 1
            BinReader.Write(aDataArray(nindismapset - 1, j))
        Next
        For i = nindismapset - 2 To 0 Step -1
            For j = 0 To ncolindismapset - 1
                BinReader.Write(aDataArray(i, j))
            Next
        Next

        BinReader.Close()

        afunctionRet = True
        Return afunctionRet

    End Function

    ''' <summary>
    ''' Writes the four bytes of an Integer into abyteArrayOutput at i and moves i past them.
    ''' Because i is ByRef, consecutive calls pack fields end to end.
    ''' </summary>
    Public Function var2byteArr(ByRef i As Integer, ByVal anIntegerVar As Integer, ByRef abyteArrayOutput As Byte())

        Dim abytearray() As Byte
        Dim j As Integer
        ' BitConverter uses the machine's byte order, while BMP fields are little-endian, so this
        ' relies on BitConverter.IsLittleEndian being True.
        abytearray = BitConverter.GetBytes(anIntegerVar)
        For j = 0 To abytearray.GetUpperBound(0)
            abyteArrayOutput(i) = abytearray(j)
            i += 1
        Next


    End Function

    ''' <summary>
    ''' Short form: writes two bytes and moves i on by 2.
    ''' </summary>
    Public Function var2byteArr(ByRef i As Integer, ByVal aShortVar As Short, ByRef abyteArrayOutput As Byte())

        Dim abytearray() As Byte
        Dim j As Integer
        abytearray = BitConverter.GetBytes(aShortVar)
        For j = 0 To abytearray.GetUpperBound(0)
            abyteArrayOutput(i) = abytearray(j)
            i += 1
        Next


    End Function

    ''' <summary>
    ''' Serialises the info header to the 40 bytes BMP expects: nine 4-byte fields and two 2-byte
    ''' ones, in this exact order.
    ''' </summary>
    Public Function bmih2byte(ByVal abmih As BITMAPINFOHEADER) As Byte()
        Dim abytearr() As Byte
        ReDim abytearr(39)
        Dim i As Integer = 0
        var2byteArr(i, abmih.biSize, abytearr)
        var2byteArr(i, abmih.biWidth, abytearr)
        var2byteArr(i, abmih.biHeight, abytearr)
        ' biPlanes and biBitCount are Int16, so the Short overload writes 2 bytes for each.
        var2byteArr(i, abmih.biPlanes, abytearr)
        var2byteArr(i, abmih.biBitCount, abytearr)
        var2byteArr(i, abmih.biCompression, abytearr)
        var2byteArr(i, abmih.biSizeImage, abytearr)
        var2byteArr(i, abmih.biXPelsPerMeter, abytearr)
        var2byteArr(i, abmih.biYPelsPerMeter, abytearr)
        var2byteArr(i, abmih.biClrUsed, abytearr)
        var2byteArr(i, abmih.biClrImportant, abytearr)

        Return abytearr
    End Function

    ''' <summary>
    ''' Serialises the file header to 14 bytes, 2 + 4 + 2 + 2 + 4, in field order.
    ''' </summary>
    Public Function bmfh2byte(ByVal abmfh As BITMAPFILEHEADER) As Byte()
        Dim abytearr() As Byte
        ReDim abytearr(13)
        Dim i As Integer = 0

        ' bfType 19778 comes out as the bytes for "BM".
        var2byteArr(i, abmfh.bfType, abytearr)
        var2byteArr(i, abmfh.bfSize, abytearr)
        var2byteArr(i, abmfh.bfReserved1, abytearr)
        var2byteArr(i, abmfh.bfReserved2, abytearr)
        var2byteArr(i, abmfh.bfOffBits, abytearr)

        Return abytearr

    End Function

    ''' <summary>
    ''' Flattens 256 palette entries into 1024 bytes in BMP order: blue, green, red, reserved.
    ''' anRGBquad must hold at least 256 entries.
    ''' </summary>
    Public Function rgbpalette2byte(ByRef anRGBquad() As RGBQUAD) As Byte()
        Dim i As Integer = 0
        Dim abytearr() As Byte
        ReDim abytearr(4 * 256 - 1)
        For k = 0 To 255
            abytearr(i) = anRGBquad(k).rgbBlue
            i = i + 1
            abytearr(i) = anRGBquad(k).rgbGreen
            i = i + 1
            abytearr(i) = anRGBquad(k).rgbRed
            i = i + 1
            abytearr(i) = anRGBquad(k).rgbReserved
            i = i + 1
        Next

        Return abytearr

    End Function

    ''' <summary>
    ''' Field order follows the BMP file header. bmfh2byte writes the fields one by one, so a change
    ''' here must be mirrored there.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Ansi)>
    Public Structure BITMAPFILEHEADER
        Public bfType As Int16       ' the bmp file type = BM
        Public bfSize As Int32      '   the size of the bmp file
        Public bfReserved1 As Int16    '  reserved space (formally for hotspot x)
        Public bfReserved2 As Int16   ' reserved space (formally for hotspot y)
        Public bfOffBits As Int32    'The offset in bytes from the BITMAPFILEHEADER structure 
        '   to the packed DIB data array (which is the bit array for bmp)
    End Structure

    ''' <summary>
    ''' Field order follows the 40-byte BMP info header. bmih2byte writes it field by field and must
    ''' be kept in step.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Ansi)>
    Public Structure BITMAPINFOHEADER
        Public biSize As Int32      '   the number of bytes in the BITMAPINFOHEADER structure
        Public biWidth As Int32  ' In pixels
        Public biHeight As Int32   ' " 
        Public biPlanes As Int16   ' the number of planes for the target device. set to 1
        Public biBitCount As Int16   'The number of bits-per-pixel.
        Public biCompression As Int32   ' type of compression for compressed bottom-up RGB bitmaps. 0 for uncompressed
        Public biSizeImage As Int32  ' In bytes
        Public biXPelsPerMeter As Int32   ' set to 0 (audible clue to be discarded by GDI)
        Public biYPelsPerMeter As Int32       ' same
        Public biClrUsed As Int32  ' # of color indices in the color table that are actually used or 0 for max
        Public biClrImportant As Int32   'useI'm using 0 
    End Structure

    ''' <summary>
    ''' Field order is the BMP palette order, blue first, and rgbpalette2byte writes the bytes in
    ''' this same order.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Ansi)>
    Public Structure RGBQUAD
        Public rgbBlue As Byte    '  Specifies the blue portion of the color.
        Public rgbGreen As Byte   'Specifies the green portion of the color.
        Public rgbRed As Byte     'Specifies the red portion of the color.
        Public rgbReserved As Byte '   must be set o zero
    End Structure

End Module
