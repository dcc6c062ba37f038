Imports gisfunctions
Imports gisfunctions.gisTypes
Partial Module GraphicFuncsFree


    ''' <summary>
    ''' Loads the file named by MaskImageName into MaskMapset as a two-class mask, fits the view to
    ''' it and builds the mask bitmap. The mask never enters RasterMaps, and the layer counters and
    ''' display arrays are not changed. If all four corners are 0, the image extents are used; any
    ''' other set of values is taken as the caller's window.
    ''' </summary>
    Public Sub LoadMaskImage(ByVal fromForm As frmSpatialDataViewer, Optional ByVal ULxGeo As Single = 0, Optional ByVal ULyGeo As Single = 0, Optional ByVal LRxGeo As Single = 0, Optional ByVal LRyGeo As Single = 0)
        ' this sub loads an image into the mapset passed to this sub procedure. the image extents is loaded
        ' if necessary. This sub also deals with overview image and tiling of the image.
        ' if the zoomextents lat/lon rectangle is already defined then the external call prodice it.
        ' if a scaled image is requested, the following file is placed into the calling mapset:
        ' mapset.tiledimagename & "-" & tileindex & "-scale iamge number-" & scalefactor & ".bil"
        Dim mapname As String
        Dim tilenum As Integer
        Dim BilHdr As gisTypes.BilHeader
        Dim WindispHdr As WindispHeader
        Dim RasterDataType As ImageDataType
        Dim MapCategoryGraphicsSet As gisTypes.CategoryGraphics()
        Dim MapDataConversion As New ConvertImgDataTypes
        Dim numberRasterMaps As Integer
        Dim mapfiledatatype As Integer  ' 1 - bil, 2-windisp, 3- blockdunit files
        Dim MapIO As MapIO
        Dim ImageGlobalStatistics As ImageGlobalStatistics
        Dim ImageNoDataValue As Double
        Dim NODATAVALUE As Double

        mapname = fromForm.MaskImageName
        'this map is not an all data image so set defaults:

        If System.IO.Path.GetExtension(mapname).ToLower = ".bil" Then
            ' we have a .bil file
            BilHdr = MapIO.ReadBilOrFloat_Headerfile(mapname)
            mapfiledatatype = 1
        Else
            ' Any extension other than .bil (compared in lower case) is read as a Windisp file.
            mapfiledatatype = 2 ' windisp type image
            WindispHdr = MapIO.ReadWindispheader(mapname)
            ' The Windisp header is converted to a BilHeader so that every later step reads one
            ' header type.
            MapDataConversion.ConvertWindispHeader2BilHeader(WindispHdr, BilHdr)
        End If

        If Not IsNothing(fromForm.RasterMaps) Then numberRasterMaps = fromForm.RasterMaps.GetUpperBound(0)
        fromForm.MaskMapset.MapFile = mapname
        fromForm.MaskMapset.FileNameRef = System.IO.Path.GetFileNameWithoutExtension(mapname)
        fromForm.MaskMapset.ImageHdr = BilHdr
        MapIO = New MapIO
        ImageGlobalStatistics = New ImageGlobalStatistics
        ' Only the listed bit depths are read. Any other nbits leaves the mask arrays and
        ' RasterDataType as they were. Case 33 is the single-precision float raster, read by the
        ' float reader.
        Select Case BilHdr.nbits
            ' For 1-bit files the extra True flag unpacks the bits into one byte per pixel. No
            ' min/max is computed for this depth.
            Case 1
                fromForm.MaskMapset.RasterDataType = ImageDataType.imgByte ' downconvert from 1bit per pixel to 8 bit per pixel (byte)
                MapIO.ReadBilImageTo2DArray(mapname, fromForm.MaskMapset.ByteArray, True)
            Case 8
                ' Here the extension-based mapfiledatatype, not a caller flag, picks the 8-bit
                ' reader.
                If mapfiledatatype = 1 Then
                    fromForm.MaskMapset.RasterDataType = ImageDataType.imgByte
                    MapIO.ReadBilImageTo2DArray(mapname, fromForm.MaskMapset.ByteArray)
                ElseIf mapfiledatatype = 2 Then
                    fromForm.MaskMapset.RasterDataType = ImageDataType.imgByte
                    MapIO.ReadWindispImageTo2DArray(mapname, fromForm.MaskMapset.ByteArray)
                End If
                ImageGlobalStatistics.CalcImgMinMax(fromForm.MaskMapset.ByteArray, NODATAVALUE, ImageNoDataValue, -9999, True)
            Case 16
                fromForm.MaskMapset.RasterDataType = ImageDataType.imgShort
                MapIO.ReadBilImageTo2DArray(mapname, fromForm.MaskMapset.ShortArray)
                ImageGlobalStatistics.CalcImgMinMax(fromForm.MaskMapset.ShortArray, NODATAVALUE, ImageNoDataValue)
            Case 32
                fromForm.MaskMapset.RasterDataType = ImageDataType.imgInteger
                MapIO.ReadBilImageTo2DArray(mapname, fromForm.MaskMapset.IntegerArray)
                ImageGlobalStatistics.CalcImgMinMax(fromForm.MaskMapset.IntegerArray, NODATAVALUE, ImageNoDataValue)
            Case 33
                fromForm.MaskMapset.RasterDataType = ImageDataType.imgSingle
                MapIO.ReadFloatImageTo2D_FloatArray(mapname, fromForm.MaskMapset.SingleArray)
                ImageGlobalStatistics.CalcImgMinMax(fromForm.MaskMapset.SingleArray, NODATAVALUE, ImageNoDataValue)

            Case 64
                fromForm.MaskMapset.RasterDataType = ImageDataType.imgLong
                MapIO.ReadBilImageTo2DArray(mapname, fromForm.MaskMapset.LongArray)
                ImageGlobalStatistics.CalcImgMinMax(fromForm.MaskMapset.LongArray, NODATAVALUE, ImageNoDataValue)
        End Select

        'now set up map graphics arrays:
        ' the 2 classes of data we will display (no data values not displayed i.e. in allzones or mask)'
        Dim classes(2) As CategoryGraphics
        ' Index 0 is left unused. Class 1 matches value 0 exactly and is opaque white. Class 2
        ' matches value 1 exactly and gets alpha 0. A cell holding any other value matches neither
        ' class.
        classes(1).FromValue = 0.0
        classes(1).ToValue = 0.0
        classes(1).FillRed = 255
        classes(1).FillGreen = 255
        classes(1).FillBlue = 255
        classes(1).FillAlpha = 255
        classes(2).FromValue = 1.0
        classes(2).ToValue = 1.0
        classes(2).FillRed = 0
        classes(2).FillGreen = 0
        classes(2).FillBlue = 0
        classes(2).FillAlpha = 0

        fromForm.MaskMapset.MapGraphics = classes

        ' create a picturebox large enough to hold the image for display on the datagridview
        ' essentially compressing the image into a pictureboximage

        If fromForm.ShowLegend = True Then
            ' The legend takes its width out of the picture box, so the map is fitted to the
            ' remainder.
            fromForm.ZoomParameters.AvailableWidth = fromForm.PictureBox1.Width - (fromForm.LegendWidth)
        Else
            fromForm.ZoomParameters.AvailableWidth = fromForm.PictureBox1.Width
        End If

        If fromForm.ShowMapTitle Then
            ' The title height is recomputed on every load rather than reused, and then subtracted
            ' from the box height.
            fromForm.MapTitleHeight = GetMapTitleHeight(fromForm)
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height - fromForm.MapTitleHeight
        Else
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height
        End If


        With fromForm
            ' The all-zero test is the only way to ask for the image's own extents. A caller
            ' window with some zero corners is used literally.
            If ULxGeo = 0 And ULyGeo = 0 And LRxGeo = 0 And LRyGeo = 0 Then
                'if external call does not define a portion of the image or all the image
                ' if an overview image just set the zoom geo extents to the all data dimensions
                ' if not set the zoom extents to the image extents, else set it to mapdataset.aoi
                .ZoomParameters.ZoomXlrGeo = CSng(BilHdr.ulxmap + ((BilHdr.ncols - 0.5) * BilHdr.xdim))
                .ZoomParameters.ZoomYulGeo = CSng(BilHdr.ulymap + 0.5 * BilHdr.ydim)
                .ZoomParameters.ZoomXulGeo = CSng(BilHdr.ulxmap - 0.5 * BilHdr.xdim)
                .ZoomParameters.ZoomYlrGeo = CSng(BilHdr.ulymap - ((BilHdr.nrows - 0.5) * BilHdr.ydim))
            Else
                .ZoomParameters.ZoomXlrGeo = LRxGeo
                .ZoomParameters.ZoomYulGeo = ULyGeo
                .ZoomParameters.ZoomXulGeo = ULxGeo
                .ZoomParameters.ZoomYlrGeo = LRyGeo
            End If

            ' spaced geo dims are the same as the zoom parameters anyway!
            ' this sub checks the zoomed geo extents fit into the available picturebox size
            Dim AvailableWidthGeo As Double, AvailableHeightGeo As Double, CorrespondingWindowHeightGeo As Double
            Dim GeoWidth As Double, GeoHeight As Double
            Dim ZoomFactor As Double
            GeoWidth = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            GeoHeight = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ' ZoomFactor is screen pixels per geo unit. The caller window must have LRx > ULx and
            ' ULy > LRy; otherwise the factor is negative or infinite.
            ZoomFactor = .ZoomParameters.AvailableWidth / GeoWidth
            CorrespondingWindowHeightGeo = ZoomFactor * GeoHeight
            ' Example: width 800, height 600, a 40 x 40 window. 800/40 = 20, so the height would
            ' need 800 pixels, which is 600 or more. The fit then goes by height: factor 600/40 =
            ' 15, and LRx becomes ULx + 800/15 = ULx + 53.33. The x window is widened to fill the
            ' box.
            If CorrespondingWindowHeightGeo >= .ZoomParameters.AvailableHeight Then
                ' if here then all data set into y direction and width cannot fit - set to max Y
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo
                .ZoomParameters.ZoomFactor = CSng(.ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo))
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + (.ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor)
            Else
                ' if here then all data set into X direction and height cannot fit - set toMax of X values
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                ' Width fit: the whole x range is shown, and the y window is cut or extended
                ' downward to fill the available height.
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo
                .ZoomParameters.ZoomFactor = CSng(.ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo))
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - (.ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor)
            End If
        End With


        ' The pixel corners are derived from the window and factor just set, so these calls must
        ' follow the fit.
        CalcZoomXY_ULandLRfromGeo(fromForm.ZoomParameters)
        CalcMaskImageZoomXY_ULandLR(fromForm)
        ' checkFreeZoomParams returns a whole parameter set that replaces ZoomParameters. The
        ' image bounds below are merged into that returned set, so the check does not see them.
        fromForm.ZoomParameters = checkFreeZoomParams(fromForm)
        ' the next part should fir when data from arcgis shapefiles are displyed

        With fromForm
            ' The overall data bounds only ever grow, which keeps the extents of layers loaded
            ' earlier. They use full cell edges. Example: ulxmap 100, xdim 0.5, ncols 4 raises
            ' AllData_maxGeoX to at least 102.
            If .ZoomParameters.AllData_maxGeoX < (BilHdr.ulxmap + BilHdr.ncols * BilHdr.xdim) Then .ZoomParameters.AllData_maxGeoX = (BilHdr.ulxmap + BilHdr.ncols * BilHdr.xdim)
            If .ZoomParameters.AllData_maxGeoY < BilHdr.ulymap Then .ZoomParameters.AllData_maxGeoY = BilHdr.ulymap
            If .ZoomParameters.AllData_minGeoX > BilHdr.ulxmap Then .ZoomParameters.AllData_minGeoX = BilHdr.ulxmap
            If .ZoomParameters.AllData_minGeoY > BilHdr.ulymap - BilHdr.nrows * BilHdr.ydim Then .ZoomParameters.AllData_minGeoY = BilHdr.ulymap - BilHdr.nrows * BilHdr.ydim
        End With

        ' The mask is rendered through its own bitmap routine, not the raster layer pipeline.
        CreateMaskBMPstream(fromForm)

    End Sub


    ''' <summary>
    ''' Adds the image as a new raster layer using the class graphics supplied by the caller, fits
    ''' the view to it and draws it. The caller must pass imagetype 1 for .bil and 2 for Windisp.
    ''' All corners at 0 means the image's own extents.
    ''' </summary>
    Public Sub LoadImage2(ByVal MapCategoryGraphicsSet As gisfunctions.gisTypes.CategoryGraphics(), ByRef fromform As frmSpatialDataViewer, ByVal imagename As String, ByVal imagetype As Integer, Optional ByVal ULxGeo As Single = 0, Optional ByVal ULyGeo As Single = 0, Optional ByVal LRxGeo As Single = 0, Optional ByVal LRyGeo As Single = 0)
        ' this sub loads an image into the mapset passed to this sub procedure. the image extents is loaded
        ' if necessary. This sub also deals with overview image and tiling of the image.
        ' if the zoomextents lat/lon rectangle is already defined then the external call prodice it.
        ' if a scaled image is requested, the following file is placed into the calling mapset:
        ' mapset.tiledimagename & "-" & tileindex & "-scale iamge number-" & scalefactor & ".bil"
        Dim tilenum As Integer
        Dim BilHdr As gisTypes.BilHeader
        Dim WindispHdr As WindispHeader
        Dim RasterDataType As ImageDataType
        Dim MapDataConversion As New ConvertImgDataTypes
        Dim numberRasterMaps As Integer
        Dim mapfiledatatype As Integer  ' 1 - bil, 2-windisp, 3- blockdunit files
        Dim MapIO As MapIO
        If System.IO.Path.GetExtension(imagename).ToLower = ".bil" Then
            ' we have a .bil file
            BilHdr = MapIO.ReadBilOrFloat_Headerfile(imagename)

        Else
            ' A header is read only for a .bil extension or imagetype 2. Any other combination
            ' leaves BilHdr at its declared default.
            If imagetype = 2 Then
                mapfiledatatype = 2 ' windisp type image
                WindispHdr = MapIO.ReadWindispheader(imagename)
                MapDataConversion.ConvertWindispHeader2BilHeader(WindispHdr, BilHdr)
            End If
        End If
        ' now create array of rastermaps which will hold counties over baseline tier

        If IsNothing(fromform.RasterMaps) = True Then
            ' Layers are 1-based. On the first load slot 0 is created empty and the image goes to
            ' slot 1.
            ReDim fromform.RasterMaps(0)
        End If

        ' Example: with an upper bound of 3, the new layer takes index 4.
        numberRasterMaps = fromform.RasterMaps.GetUpperBound(0) + 1

        ReDim Preserve fromform.RasterMaps(numberRasterMaps)
        ' The display arrays are grown to TotalNumberOfMaps + 1 before the counter is incremented.
        ' Their new last slot is therefore the new layer's display position, which equals
        ' TotalNumberOfMaps after the increment.
        ReDim Preserve fromform.MapDisplayIndex(fromform.TotalNumberOfMaps + 1)
        ReDim Preserve fromform.MapIsHidden(fromform.TotalNumberOfMaps + 1)
        ReDim Preserve fromform.MapDisplayDataType(fromform.TotalNumberOfMaps + 1)
        ' GetUpperBound is exact here because ReDim Preserve has just set it, so it addresses the
        ' new slot.
        fromform.MapDisplayIndex(fromform.MapDisplayIndex.GetUpperBound(0)) = numberRasterMaps
        fromform.MapDisplayDataType(fromform.MapDisplayDataType.GetUpperBound(0)) = gisTypes.DataType.RasterDatatype

        ' The counters are raised only after the arrays are grown. Swapping these steps would
        ' shift the new slot by one.
        fromform.TotalNumberOfMaps += 1
        fromform.NumberOfImageMaps += 1
        ' The legend move happens while the new RasterMaps entry is still empty; its file, header
        ' and pixels are filled in below.
        MoveRasterLayerToFirstRasterInLegend(fromform, fromform.MapDisplayIndex.GetUpperBound(0))



        fromform.RasterMaps(numberRasterMaps).MapFile = imagename
        fromform.RasterMaps(numberRasterMaps).FileNameRef = System.IO.Path.GetFileNameWithoutExtension(imagename)
        fromform.RasterMaps(numberRasterMaps).ImageHdr = BilHdr
        fromform.RasterMaps(numberRasterMaps).MapUL.X = BilHdr.ulxmap
        fromform.RasterMaps(numberRasterMaps).MapUL.Y = BilHdr.ulymap
        ' MapLR is the centre of the last cell, half a cell short of the outer edge used for the
        ' zoom below. Example: ulxmap 100, xdim 0.5, ncols 4 gives MapLR.X 101.5.
        fromform.RasterMaps(numberRasterMaps).MapLR.X = BilHdr.ulxmap + (BilHdr.xdim * (BilHdr.ncols - 1))
        fromform.RasterMaps(numberRasterMaps).MapLR.Y = BilHdr.ulymap - (BilHdr.ydim * (BilHdr.nrows - 1))
        MapIO = New MapIO
        ' Only the listed bit depths are read. For any other nbits the layer keeps no pixel array.
        Select Case BilHdr.nbits
            Case 1
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgByte ' downconvert from 1bit per pixel to 8 bit per pixel (byte)
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ByteArray, True)
            Case 8
                ' The caller's imagetype, not the file extension, picks the 8-bit reader.
                If imagetype = 1 Then
                    fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgByte
                    MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ByteArray)
                ElseIf imagetype = 2 Then
                    fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgByte
                    MapIO.ReadWindispImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ByteArray)
                End If
            Case 16
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgShort
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ShortArray)
            Case 32
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgInteger
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).IntegerArray)
            Case 33
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgSingle
                MapIO.ReadFloatImageTo2D_FloatArray(imagename, fromform.RasterMaps(numberRasterMaps).SingleArray)
            Case 64
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgLong
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).LongArray)
        End Select

        ' set up the rastermap category class graphics
        fromform.RasterMaps(numberRasterMaps).MapGraphics = MapCategoryGraphicsSet

        ' create a picturebox large enough to hold the image for display on the datagridview
        ' essentially compressing the image into a pictureboximage

        If fromform.ShowLegend = True Then
            fromform.ZoomParameters.AvailableWidth = fromform.PictureBox1.Width - (fromform.LegendWidth)
        Else
            fromform.ZoomParameters.AvailableWidth = fromform.PictureBox1.Width
        End If

        If fromform.ShowMapTitle Then
            fromform.MapTitleHeight = GetMapTitleHeight(fromform)
            fromform.ZoomParameters.AvailableHeight = fromform.PictureBox1.Height - fromform.MapTitleHeight
        Else
            fromform.ZoomParameters.AvailableHeight = fromform.PictureBox1.Height
        End If


        With fromform
            If ULxGeo = 0 And ULyGeo = 0 And LRxGeo = 0 And LRyGeo = 0 Then
                'if external call does not define a portion of the image or all the image
                ' if an overview image just set the zoom geo extents to the all data dimensions
                ' if not set the zoom extents to the image extents, else set it to mapdataset.aoi
                .ZoomParameters.ZoomXlrGeo = CSng(BilHdr.ulxmap + (BilHdr.ncols - 1) * BilHdr.xdim + (0.5 * BilHdr.xdim))
                .ZoomParameters.ZoomYulGeo = CSng(BilHdr.ulymap + 0.5 * BilHdr.ydim)
                .ZoomParameters.ZoomXulGeo = CSng(BilHdr.ulxmap - 0.5 * BilHdr.xdim)
                .ZoomParameters.ZoomYlrGeo = CSng(BilHdr.ulymap - ((BilHdr.nrows - 1) * BilHdr.ydim) - (0.5 * BilHdr.ydim))
            Else
                .ZoomParameters.ZoomXlrGeo = LRxGeo
                .ZoomParameters.ZoomYulGeo = ULyGeo
                .ZoomParameters.ZoomXulGeo = ULxGeo
                .ZoomParameters.ZoomYlrGeo = LRyGeo
            End If

            ' spaced geo dims are the same as the zoom parameters anyway!
            ' this sub checks the zoomed geo extents fit into the available picturebox size
            Dim AvailableWidthGeo As Double, AvailableHeightGeo As Double, CorrespondingWindowHeightGeo As Double
            Dim GeoWidth As Double, GeoHeight As Double
            Dim ZoomFactor As Double
            GeoWidth = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            GeoHeight = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ' Same fit as in LoadMaskImage. The caller window must have LRx > ULx and ULy > LRy.
            ZoomFactor = .ZoomParameters.AvailableWidth / GeoWidth
            CorrespondingWindowHeightGeo = ZoomFactor * GeoHeight
            If CorrespondingWindowHeightGeo >= .ZoomParameters.AvailableHeight Then
                ' if here then all data set into y direction and width cannot fit - set to max Y
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo
                .ZoomParameters.ZoomFactor = CSng(.ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo))
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + (.ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor)
            Else
                ' if here then all data set into X direction and height cannot fit - set toMax of X values
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo
                .ZoomParameters.ZoomFactor = CSng(.ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo))
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - (.ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor)
            End If
        End With


        ' The pixel corners depend on the window and factor just set, so these calls must follow
        ' the fit.
        CalcZoomXY_ULandLRfromGeo(fromform.ZoomParameters)
        CalcImageZoomXY_ULandLR(fromform, numberRasterMaps)
        ' The image bounds are merged into the set returned here, after the check has run.
        fromform.ZoomParameters = checkFreeZoomParams(fromform)
        ' the next part should fir when data from arcgis shapefiles are displyed

        With fromform
            ' Grow-only union with full cell edges, so the bounds of earlier layers are kept.
            If .ZoomParameters.AllData_maxGeoX < (BilHdr.ulxmap + BilHdr.ncols * BilHdr.xdim) Then .ZoomParameters.AllData_maxGeoX = (BilHdr.ulxmap + BilHdr.ncols * BilHdr.xdim)
            If .ZoomParameters.AllData_maxGeoY < BilHdr.ulymap Then .ZoomParameters.AllData_maxGeoY = BilHdr.ulymap
            If .ZoomParameters.AllData_minGeoX > BilHdr.ulxmap Then .ZoomParameters.AllData_minGeoX = BilHdr.ulxmap
            If .ZoomParameters.AllData_minGeoY > BilHdr.ulymap - BilHdr.nrows * BilHdr.ydim Then .ZoomParameters.AllData_minGeoY = BilHdr.ulymap - BilHdr.nrows * BilHdr.ydim
        End With



        ' Draws the layer at the index just filled.
        Put_image_On_Screen_Process0(fromform, numberRasterMaps, False)
    End Sub


    ''' <summary>
    ''' Adds the image as a new raster layer whose classes are built from the colour ramp with
    ''' numclasses classes, then fits and draws it like the other overload. imagetype must be 1 for
    ''' .bil and 2 for Windisp.
    ''' </summary>
    Public Sub LoadImage2(ByVal ColorRamp As String, ByRef fromform As frmSpatialDataViewer, ByVal imagename As String, ByVal imagetype As Integer, ByVal ColorRampType As Integer, ByVal numclasses As Integer, Optional ByVal ULxGeo As Single = 0, Optional ByVal ULyGeo As Single = 0, Optional ByVal LRxGeo As Single = 0, Optional ByVal LRyGeo As Single = 0)
        ' this sub loads an image into the mapset passed to this sub procedure. the image extents is loaded
        ' if necessary. This sub also deals with overview image and tiling of the image.
        ' if the zoomextents lat/lon rectangle is already defined then the external call prodice it.
        ' if a scaled image is requested, the following file is placed into the calling mapset:
        ' mapset.tiledimagename & "-" & tileindex & "-scale iamge number-" & scalefactor & ".bil"
        Dim tilenum As Integer
        Dim BilHdr As gisTypes.BilHeader
        Dim WindispHdr As WindispHeader
        Dim RasterDataType As ImageDataType
        Dim MapDataConversion As New ConvertImgDataTypes
        Dim numberRasterMaps As Integer
        Dim mapfiledatatype As Integer  ' 1 - bil, 2-windisp, 3- blockdunit files
        Dim MapIO As MapIO
        If System.IO.Path.GetExtension(imagename).ToLower = ".bil" Then
            ' we have a .bil file
            BilHdr = MapIO.ReadBilOrFloat_Headerfile(imagename)

        Else
            ' A header is read only for a .bil extension or imagetype 2; otherwise BilHdr stays at
            ' its declared default.
            If imagetype = 2 Then
                mapfiledatatype = 2 ' windisp type image
                WindispHdr = MapIO.ReadWindispheader(imagename)
                MapDataConversion.ConvertWindispHeader2BilHeader(WindispHdr, BilHdr)
            End If
        End If
        ' now create array of rastermaps which will hold counties over baseline tier

        If IsNothing(fromform.RasterMaps) = True Then
            ' Layers are 1-based; on the first load slot 0 stays empty.
            ReDim fromform.RasterMaps(0)
        End If

        numberRasterMaps = fromform.RasterMaps.GetUpperBound(0) + 1

        ReDim Preserve fromform.RasterMaps(numberRasterMaps)
        ' The display arrays are grown before the counters are raised, so their last slot is the
        ' new layer's display position.
        ReDim Preserve fromform.MapDisplayIndex(fromform.TotalNumberOfMaps + 1)
        ReDim Preserve fromform.MapIsHidden(fromform.TotalNumberOfMaps + 1)
        ReDim Preserve fromform.MapDisplayDataType(fromform.TotalNumberOfMaps + 1)
        fromform.MapDisplayIndex(fromform.MapDisplayIndex.GetUpperBound(0)) = numberRasterMaps
        fromform.MapDisplayDataType(fromform.MapDisplayDataType.GetUpperBound(0)) = gisTypes.DataType.RasterDatatype

        ' Raised only after the arrays grow; swapping the order would shift the new slot by one.
        fromform.TotalNumberOfMaps += 1
        fromform.NumberOfImageMaps += 1
        ' The legend move runs before the new RasterMaps entry is filled.
        MoveRasterLayerToFirstRasterInLegend(fromform, fromform.MapDisplayIndex.GetUpperBound(0))


        fromform.RasterMaps(numberRasterMaps).MapFile = imagename
        fromform.RasterMaps(numberRasterMaps).FileNameRef = System.IO.Path.GetFileNameWithoutExtension(imagename)
        fromform.RasterMaps(numberRasterMaps).ImageHdr = BilHdr
        fromform.RasterMaps(numberRasterMaps).MapUL.X = BilHdr.ulxmap
        fromform.RasterMaps(numberRasterMaps).MapUL.Y = BilHdr.ulymap
        ' MapLR is the last cell's centre, half a cell short of the zoom extent below.
        fromform.RasterMaps(numberRasterMaps).MapLR.X = BilHdr.ulxmap + (BilHdr.xdim * (BilHdr.ncols - 1))
        fromform.RasterMaps(numberRasterMaps).MapLR.Y = BilHdr.ulymap - (BilHdr.ydim * (BilHdr.nrows - 1))
        MapIO = New MapIO
        Select Case BilHdr.nbits
            Case 1
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgByte ' downconvert from 1bit per pixel to 8 bit per pixel (byte)
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ByteArray, True)
            Case 8
                ' imagetype, not the extension, picks the 8-bit reader.
                If imagetype = 1 Then
                    fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgByte
                    MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ByteArray)
                ElseIf imagetype = 2 Then
                    fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgByte
                    MapIO.ReadWindispImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ByteArray)
                End If
            Case 16
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgShort
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).ShortArray)
            Case 32
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgInteger
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).IntegerArray)
            Case 33
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgSingle
                MapIO.ReadFloatImageTo2D_FloatArray(imagename, fromform.RasterMaps(numberRasterMaps).SingleArray)
            Case 64
                fromform.RasterMaps(numberRasterMaps).RasterDataType = ImageDataType.imgLong
                MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(numberRasterMaps).LongArray)
        End Select

        ' set up the rastermap category class graphics
        ReadColorRampToRasterMapSet(fromform.RasterMaps(numberRasterMaps), ColorRamp, ColorRampType, numclasses)
        ' create a picturebox large enough to hold the image for display on the datagridview
        ' essentially compressing the image into a pictureboximage

        If fromform.ShowLegend = True Then
            fromform.ZoomParameters.AvailableWidth = fromform.PictureBox1.Width - (fromform.LegendWidth)
        Else
            fromform.ZoomParameters.AvailableWidth = fromform.PictureBox1.Width
        End If

        If fromform.ShowMapTitle Then
            fromform.MapTitleHeight = GetMapTitleHeight(fromform)
            fromform.ZoomParameters.AvailableHeight = fromform.PictureBox1.Height - fromform.MapTitleHeight
        Else
            fromform.ZoomParameters.AvailableHeight = fromform.PictureBox1.Height
        End If


        With fromform
            If ULxGeo = 0 And ULyGeo = 0 And LRxGeo = 0 And LRyGeo = 0 Then
                'if external call does not define a portion of the image or all the image
                ' if an overview image just set the zoom geo extents to the all data dimensions
                ' if not set the zoom extents to the image extents, else set it to mapdataset.aoi
                .ZoomParameters.ZoomXlrGeo = CSng(BilHdr.ulxmap + (BilHdr.ncols - 1) * BilHdr.xdim + (0.5 * BilHdr.xdim))
                .ZoomParameters.ZoomYulGeo = CSng(BilHdr.ulymap + 0.5 * BilHdr.ydim)
                .ZoomParameters.ZoomXulGeo = CSng(BilHdr.ulxmap - 0.5 * BilHdr.xdim)
                .ZoomParameters.ZoomYlrGeo = CSng(BilHdr.ulymap - ((BilHdr.nrows - 1) * BilHdr.ydim) - (0.5 * BilHdr.ydim))
            Else
                .ZoomParameters.ZoomXlrGeo = LRxGeo
                .ZoomParameters.ZoomYulGeo = ULyGeo
                .ZoomParameters.ZoomXulGeo = ULxGeo
                .ZoomParameters.ZoomYlrGeo = LRyGeo
            End If

            ' spaced geo dims are the same as the zoom parameters anyway!
            ' this sub checks the zoomed geo extents fit into the available picturebox size
            Dim AvailableWidthGeo As Double, AvailableHeightGeo As Double, CorrespondingWindowHeightGeo As Double
            Dim GeoWidth As Double, GeoHeight As Double
            Dim ZoomFactor As Double
            GeoWidth = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            GeoHeight = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ' Same fit as above. The caller window must have LRx > ULx and ULy > LRy.
            ZoomFactor = .ZoomParameters.AvailableWidth / GeoWidth
            CorrespondingWindowHeightGeo = ZoomFactor * GeoHeight
            If CorrespondingWindowHeightGeo >= .ZoomParameters.AvailableHeight Then
                ' if here then all data set into y direction and width cannot fit - set to max Y
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo
                .ZoomParameters.ZoomFactor = CSng(.ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo))
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + (.ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor)
            Else
                ' if here then all data set into X direction and height cannot fit - set toMax of X values
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo
                .ZoomParameters.ZoomFactor = CSng(.ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo))
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - (.ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor)
            End If
        End With


        ' Must follow the fit, since it uses the window and factor set there.
        CalcZoomXY_ULandLRfromGeo(fromform.ZoomParameters)
        CalcImageZoomXY_ULandLR(fromform, numberRasterMaps)
        fromform.ZoomParameters = checkFreeZoomParams(fromform)
        ' the next part should fir when data from arcgis shapefiles are displyed

        With fromform
            ' Grow-only union with full cell edges, applied to the set returned by the check.
            If .ZoomParameters.AllData_maxGeoX < (BilHdr.ulxmap + BilHdr.ncols * BilHdr.xdim) Then .ZoomParameters.AllData_maxGeoX = (BilHdr.ulxmap + BilHdr.ncols * BilHdr.xdim)
            If .ZoomParameters.AllData_maxGeoY < BilHdr.ulymap Then .ZoomParameters.AllData_maxGeoY = BilHdr.ulymap
            If .ZoomParameters.AllData_minGeoX > BilHdr.ulxmap Then .ZoomParameters.AllData_minGeoX = BilHdr.ulxmap
            If .ZoomParameters.AllData_minGeoY > BilHdr.ulymap - BilHdr.nrows * BilHdr.ydim Then .ZoomParameters.AllData_minGeoY = BilHdr.ulymap - BilHdr.nrows * BilHdr.ydim
        End With



        ' Draws the layer at the index just filled.
        Put_image_On_Screen_Process0(fromform, numberRasterMaps, False)
    End Sub

End Module
