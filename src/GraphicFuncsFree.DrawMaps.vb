' Fits the form's zoom window to each loaded raster and to the mask, then paints rasters, the mask
' and vector layers onto a Graphics, and maps a feature value to its style class.
' checkFreeZoomParamsForExport writes each map set's ZoomParams: the zoom box clipped to the grid,
' its pixel offsets and the covered row and column range. The drawing routines read those values
' back, so they depend on it having run. Drawing takes the covered cells as a source rectangle in
' the bitmap decoded from BMPmemoryStream and stretches them over the screen span of those cells'
' outer edges.
Option Strict Off
Option Explicit On

Imports GeoCLIMv1.ImageHandling
Imports GeoCLIMv1.LegendHandling
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.IO
Imports GeoCLIMv1.GraphicsClass
Imports gisfunctions.gisTypes

Partial Module GraphicFuncsFree

#Region "Zooming"

    ''' <summary>
    ''' Derives the layout and the per-layer zoom for a canvas (aPictureBox) that may differ in size
    ''' from the viewer's PictureBox1. Legend and title sizes are measured on the viewer, so they
    ''' are scaled by the canvas-to-viewer ratio. Results are written into the form's fields, into
    ''' each RasterMaps(i) and into MaskMapset, and the form's ZoomParameters is also returned.
    ''' </summary>
    Function checkFreeZoomParamsForExport(ByVal fromForm As frmSpatialDataViewer, ByVal aPictureBox As PictureBox) As WindowZoomParams

        Dim ZP As New WindowZoomParams
        'how to know image dims in pixels in spatial data viewer ?
        fromForm.ZoomParameters.WindowWidth = fromForm.PictureBox1.Width
        fromForm.ZoomParameters.WindowHeight = fromForm.PictureBox1.Height

        'on what canvas (aPictureBox) are images dawn ? what are the image dimensions in pixels ?
        If fromForm.ShowLegend = True Then
            ' Example: a 100-pixel legend on a 500-pixel viewer, drawn on a 1000-pixel canvas,
            ' reserves 100 * 1000 / 500 = 200 pixels and leaves 800 for the map.
            fromForm.ZoomParameters.AvailableWidth = aPictureBox.Width - fromForm.LegendWidth * aPictureBox.Width / fromForm.PictureBox1.Width
        Else
            ' With the legend hidden, the map may use the full canvas width.
            fromForm.ZoomParameters.AvailableWidth = aPictureBox.Width
        End If
        If fromForm.ShowMapTitle Then
            ' The title height is refreshed and stored on the form before it is scaled, so
            ' AvailableHeight reflects the current title size. The same canvas-to-viewer ratio
            ' applies as for the legend.
            fromForm.MapTitleHeight = GetMapTitleHeight(fromForm)
            fromForm.ZoomParameters.AvailableHeight = aPictureBox.Height - fromForm.MapTitleHeight * aPictureBox.Height / fromForm.PictureBox1.Height
        Else
            fromForm.ZoomParameters.AvailableHeight = aPictureBox.Height
        End If

        Dim f As frmSpatialDataViewer = fromForm
        ' Screen pixels per map unit along x: the zoom box in pixels (ZoomXul to ZoomXlr) divided
        ' by the same box in map units. Every per-layer pixel offset below is multiplied by it.
        f.ZoomParameters.ZoomFactor = (f.ZoomParameters.ZoomXlr - f.ZoomParameters.ZoomXul) / (f.ZoomParameters.ZoomXlrGeo - f.ZoomParameters.ZoomXulGeo)

        With fromForm
            'zoom parameters of the rasters
            For i = 1 To .NumberOfImageMaps
                ' Size of one canvas pixel in map units; it does not depend on i. Example: a
                ' window 100 units tall drawn in 500 available pixels gives 0.2 units per pixel.
                .ScreenPixelSizeGeoY = (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo) / .ZoomParameters.AvailableHeight
                .ScreenPixelSizeGeoX = (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) / .ZoomParameters.AvailableWidth

                ' These four tests clip the zoom box to the grid. The drawing code treats ulymap
                ' and ulxmap as the centre of cell (0, 0), so the grid's far limits here are the
                ' centres of the last row and column. y grows upward, so the clipped top is the
                ' lower of the two tops.
                If CDbl(.ZoomParameters.ZoomYulGeo) <= .RasterMaps(i).ImageHdr.ulymap Then
                    .RasterMaps(i).ZoomParams.ImageZoomULyGeo = CDbl(.ZoomParameters.ZoomYulGeo)
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomULyGeo = .RasterMaps(i).ImageHdr.ulymap
                End If
                ' For x the clipped left edge is the larger of the zoom box's left edge and the
                ' grid's first column centre.
                If CDbl(.ZoomParameters.ZoomXulGeo) <= .RasterMaps(i).ImageHdr.ulxmap Then
                    .RasterMaps(i).ZoomParams.ImageZoomULxGeo = .RasterMaps(i).ImageHdr.ulxmap
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomULxGeo = CDbl(.ZoomParameters.ZoomXulGeo)
                End If

                ' Example: ulymap 20, ydim 0.5 and nrows 11 put the last row centre at 20 - 10 *
                ' 0.5 = 15. A zoom bottom of 12 is raised to 15, while a zoom bottom of 17 is
                ' kept.
                If CDbl(.ZoomParameters.ZoomYlrGeo) >= .RasterMaps(i).ImageHdr.ulymap - ((.RasterMaps(i).ImageHdr.nrows - 1) * .RasterMaps(i).ImageHdr.ydim) Then
                    .RasterMaps(i).ZoomParams.ImageZoomLRyGeo = CDbl(.ZoomParameters.ZoomYlrGeo)
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomLRyGeo = .RasterMaps(i).ImageHdr.ulymap - ((.RasterMaps(i).ImageHdr.nrows - 1) * .RasterMaps(i).ImageHdr.ydim)
                End If
                ' The right edge takes the smaller of the zoom box's right edge and the last
                ' column centre, ulxmap + (ncols - 1) * xdim.
                If CDbl(.ZoomParameters.ZoomXlrGeo) <= .RasterMaps(i).ImageHdr.ulxmap + ((.RasterMaps(i).ImageHdr.ncols - 1) * .RasterMaps(i).ImageHdr.xdim) Then
                    .RasterMaps(i).ZoomParams.ImageZoomLRxGeo = CDbl(.ZoomParameters.ZoomXlrGeo)
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomLRxGeo = .RasterMaps(i).ImageHdr.ulxmap + ((.RasterMaps(i).ImageHdr.ncols - 1) * .RasterMaps(i).ImageHdr.xdim)
                End If

                ' Pixel offsets of the clipped box from the window's upper-left corner. y is
                ' measured downward, hence window top minus layer y. Example: window top 30,
                ' clipped top 20 and ZoomFactor 5 give ImageZoomULy = 50.
                .RasterMaps(i).ZoomParams.ImageZoomULy = (.ZoomParameters.WindowZoomULyGeo - .RasterMaps(i).ZoomParams.ImageZoomULyGeo) * CDbl(.ZoomParameters.ZoomFactor)
                .RasterMaps(i).ZoomParams.ImageZoomLRy = (.ZoomParameters.WindowZoomULyGeo - .RasterMaps(i).ZoomParams.ImageZoomLRyGeo) * CDbl(.ZoomParameters.ZoomFactor)
                ' x offsets run left to right, so the window's left edge is subtracted from the
                ' layer edge.
                .RasterMaps(i).ZoomParams.ImageZoomULx = (.RasterMaps(i).ZoomParams.ImageZoomULxGeo - .ZoomParameters.WindowZoomULxGeo) * CDbl(.ZoomParameters.ZoomFactor)
                .RasterMaps(i).ZoomParams.ImageZoomLRx = (.RasterMaps(i).ZoomParams.ImageZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) * CDbl(.ZoomParameters.ZoomFactor)


                ' Screen pixels per grid cell: the cell width divided by the map width of one
                ' pixel. Example: xdim 1 with 0.2 units per pixel gives 5, so each cell covers
                ' five pixels across.
                .RasterMaps(i).ZoomParams.ImageZoomFactor = (.RasterMaps(i).ImageHdr.xdim) / (.ScreenPixelSizeGeoX)

                ' CInt rounds to the nearest whole number, with halves going to the even
                ' neighbour. Example: ulymap 20, ydim 0.5, top edge 15 gives (20 - 15) / 0.5 = 10,
                ' the row whose cell centre is nearest. The result is an index into the cell grid.
                .RasterMaps(i).ZoomParams.ImageULzoomRow = CInt((.RasterMaps(i).ImageHdr.ulymap - .RasterMaps(i).ZoomParams.ImageZoomULyGeo) / .RasterMaps(i).ImageHdr.ydim)
                ' Row and column bounds are inclusive cell indices. The drawing code adds 1 to
                ' their difference to get the width and height in cells.
                .RasterMaps(i).ZoomParams.ImageLRzoomRow = CInt((.RasterMaps(i).ImageHdr.ulymap - .RasterMaps(i).ZoomParams.ImageZoomLRyGeo) / .RasterMaps(i).ImageHdr.ydim)
                .RasterMaps(i).ZoomParams.ImageULzoomCol = CInt((.RasterMaps(i).ZoomParams.ImageZoomULxGeo - .RasterMaps(i).ImageHdr.ulxmap) / .RasterMaps(i).ImageHdr.xdim)
                .RasterMaps(i).ZoomParams.ImageLRzoomCol = CInt((.RasterMaps(i).ZoomParams.ImageZoomLRxGeo - .RasterMaps(i).ImageHdr.ulxmap) / .RasterMaps(i).ImageHdr.xdim)

                ' The mask gets the same clipping and indexing as a raster, but only when masking
                ' is on, its file exists and its header has been read (ncols not 0). And does not
                ' short-circuit, so all three parts are evaluated every time.
                If .UseMask And System.IO.File.Exists(.MaskImageName) And .MaskMapset.ImageHdr.ncols <> 0 Then
                    If CDbl(.ZoomParameters.ZoomYulGeo) <= .MaskMapset.ImageHdr.ulymap Then
                        .MaskMapset.ZoomParams.ImageZoomULyGeo = CDbl(.ZoomParameters.ZoomYulGeo)
                    Else
                        .MaskMapset.ZoomParams.ImageZoomULyGeo = .MaskMapset.ImageHdr.ulymap
                    End If
                    If CDbl(.ZoomParameters.ZoomXulGeo) <= .MaskMapset.ImageHdr.ulxmap Then
                        .MaskMapset.ZoomParams.ImageZoomULxGeo = .MaskMapset.ImageHdr.ulxmap
                    Else
                        .MaskMapset.ZoomParams.ImageZoomULxGeo = CDbl(.ZoomParameters.ZoomXulGeo)
                    End If

                    If CDbl(.ZoomParameters.ZoomYlrGeo) >= .MaskMapset.ImageHdr.ulymap - ((.MaskMapset.ImageHdr.nrows - 1) * .MaskMapset.ImageHdr.ydim) Then
                        .MaskMapset.ZoomParams.ImageZoomLRyGeo = CDbl(.ZoomParameters.ZoomYlrGeo)
                    Else
                        .MaskMapset.ZoomParams.ImageZoomLRyGeo = .MaskMapset.ImageHdr.ulymap - ((.MaskMapset.ImageHdr.nrows - 1) * .MaskMapset.ImageHdr.ydim)
                    End If
                    If CDbl(.ZoomParameters.ZoomXlrGeo) <= .MaskMapset.ImageHdr.ulxmap + ((.MaskMapset.ImageHdr.ncols - 1) * .MaskMapset.ImageHdr.xdim) Then
                        .MaskMapset.ZoomParams.ImageZoomLRxGeo = CDbl(.ZoomParameters.ZoomXlrGeo)
                    Else
                        .MaskMapset.ZoomParams.ImageZoomLRxGeo = .MaskMapset.ImageHdr.ulxmap + ((.MaskMapset.ImageHdr.ncols - 1) * .MaskMapset.ImageHdr.xdim)
                    End If

                    .MaskMapset.ZoomParams.ImageZoomULy = (.ZoomParameters.WindowZoomULyGeo - .MaskMapset.ZoomParams.ImageZoomULyGeo) * CDbl(.ZoomParameters.ZoomFactor)
                    .MaskMapset.ZoomParams.ImageZoomLRy = (.ZoomParameters.WindowZoomULyGeo - .MaskMapset.ZoomParams.ImageZoomLRyGeo) * CDbl(.ZoomParameters.ZoomFactor)
                    .MaskMapset.ZoomParams.ImageZoomULx = (.MaskMapset.ZoomParams.ImageZoomULxGeo - .ZoomParameters.WindowZoomULxGeo) * CDbl(.ZoomParameters.ZoomFactor)
                    .MaskMapset.ZoomParams.ImageZoomLRx = (.MaskMapset.ZoomParams.ImageZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) * CDbl(.ZoomParameters.ZoomFactor)

                    ' As for rasters, the mask's pixels per cell use the same x pixel size as the
                    ' shared window.
                    .MaskMapset.ZoomParams.ImageZoomFactor = (.MaskMapset.ImageHdr.xdim) / (.ScreenPixelSizeGeoX)

                    .MaskMapset.ZoomParams.ImageULzoomRow = CInt((.MaskMapset.ImageHdr.ulymap - .MaskMapset.ZoomParams.ImageZoomULyGeo) / .MaskMapset.ImageHdr.ydim)
                    .MaskMapset.ZoomParams.ImageLRzoomRow = CInt((.MaskMapset.ImageHdr.ulymap - .MaskMapset.ZoomParams.ImageZoomLRyGeo) / .MaskMapset.ImageHdr.ydim)
                    .MaskMapset.ZoomParams.ImageULzoomCol = CInt((.MaskMapset.ZoomParams.ImageZoomULxGeo - .MaskMapset.ImageHdr.ulxmap) / .MaskMapset.ImageHdr.xdim)
                    .MaskMapset.ZoomParams.ImageLRzoomCol = CInt((.MaskMapset.ZoomParams.ImageZoomLRxGeo - .MaskMapset.ImageHdr.ulxmap) / .MaskMapset.ImageHdr.xdim)
                End If
            Next
        End With

        ' Returns the form's ZoomParameters, which now carries the refreshed window size,
        ' available area and ZoomFactor.
        checkFreeZoomParamsForExport = fromForm.ZoomParameters

    End Function

#End Region

#Region "Drawing"
    ''' <summary>
    ''' Draws vector layers in array order, so a higher index paints over a lower one.
    ''' draw_free_vectormap also receives the layer index.
    ''' </summary>
    Sub draw_free_vectormaps(ByVal g1 As Graphics, ByVal fromForm As frmSpatialDataViewer)
        With fromForm
            For i = 1 To .VectorMaps.GetUpperBound(0) 'index 0 is spare
                draw_free_vectormap(g1, .VectorMaps(i), fromForm, i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Paints raster layers from index 1 upward, so later ones cover earlier ones. Each element is
    ''' passed by reference, so the rectangles that draw_free_rastermap stores stay on the form's
    ''' array element.
    ''' </summary>
    Sub draw_free_rastermaps(ByVal g1 As Graphics, ByVal fromForm As frmSpatialDataViewer)
        With fromForm
            For i = 1 To .RasterMaps.GetUpperBound(0) 'index 0 is spare
                draw_free_rastermap(g1, .RasterMaps(i), fromForm, i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Paints the mask bitmap with the same cell-edge placement as draw_free_rastermap. It reads
    ''' the mask's ZoomParams, so it relies on checkFreeZoomParamsForExport having filled them.
    ''' </summary>
    Sub draw_free_mask(ByVal g As Graphics, ByVal fromForm As frmSpatialDataViewer)
        ' The mask is loaded on first use, which is detected by its MapGraphics still being
        ' Nothing.
        If IsNothing(fromForm.MaskMapset.MapGraphics) Then
            LoadMaskImage(fromForm, 0, 0, 0, 0)
        End If

        With fromForm.MaskMapset

            Dim iImage As Image

            'from geographic rectangle to zoomed image rectangle
            ' convert zoomed geographic coords to zoomed image (pixel) coords
            Dim ucTargetTOP As Double
            Dim ucTargetLEFT As Double
            Dim ucTargetWIDTH As Integer
            Dim ucTargetHEIGHT As Integer
            Dim z1 As Integer = (.ZoomParams.ImageZoomLRx - .ZoomParams.ImageZoomULx + 1)
            Dim z2 As Integer = (.ZoomParams.ImageZoomLRy - .ZoomParams.ImageZoomULy + 1)
            Dim ucZoom_dx_geo As Double
            Dim ucZoom_dy_geo As Double
            Dim ZoomFactorX As Double
            Dim ZoomFactorY As Double

            Dim RS_x As Double
            Dim RS_y As Double
            Dim RS_X1 As Double
            Dim RS_Y1 As Double

            Dim RT_Y As Double
            Dim RT_X As Double


            Dim ucZoomRatio As Double
            Dim rect_source As Rectangle
            Dim rect_target As Rectangle


            With fromForm
                'calculate zoom factors
                ucZoom_dx_geo = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
                ucZoom_dy_geo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo

                'deal with zooom image >= WindowSize
                ZoomFactorX = .ZoomParameters.AvailableWidth / ucZoom_dx_geo
                ZoomFactorY = .ZoomParameters.AvailableHeight / ucZoom_dy_geo

                RS_y = ZoomFactorX * ucZoom_dy_geo
                RS_x = ZoomFactorY * ucZoom_dx_geo

                If RS_y >= .ZoomParameters.AvailableHeight Then
                    rect_target.Height = .ZoomParameters.AvailableHeight
                    'proportional to the height

                    rect_target.Width = CInt(z1 * .ZoomParameters.AvailableHeight / z2)
                    If rect_target.Width > .ZoomParameters.AvailableWidth Then
                        'just in case !!!!!!!!!!
                        rect_target.Width = CInt(RS_x)
                        rect_target.Height = CInt(z2 * RS_x / z1)

                    End If
                Else
                    'we fit the width
                    rect_target.Height = CInt(RS_y)
                    'proportional to the width
                    rect_target.Width = CInt(z1 * (RS_y) / z2)
                End If

                If RS_y >= .ZoomParameters.AvailableHeight Then
                    ucZoomRatio = ZoomFactorY
                Else
                    ucZoomRatio = ZoomFactorX
                End If

                RT_X = .ZoomParameters.ZoomXlr
                RT_Y = .ZoomParameters.ZoomYlr
                RS_X1 = .ZoomParameters.ZoomXul
                RS_Y1 = .ZoomParameters.ZoomYul

                Dim ZoomRatiogeo As Double
                ZoomRatiogeo = Min(ZoomFactorX, ZoomFactorY)

                'just in case!!!!!
                If .ZoomParameters.ZoomXlrGeo > fromForm.MaskMapset.ZoomParams.ImageZoomLRxGeo Then
                    RT_X = (fromForm.MaskMapset.ZoomParams.ImageZoomLRxGeo - .ZoomParameters.ZoomXulGeo) * ucZoomRatio
                End If

                If .ZoomParameters.ZoomYlrGeo < fromForm.MaskMapset.ZoomParams.ImageZoomLRyGeo Then
                    RT_Y = (.ZoomParameters.ZoomYulGeo - (fromForm.MaskMapset.ZoomParams.ImageZoomLRyGeo)) * ucZoomRatio
                End If

                If .ZoomParameters.ZoomXulGeo < fromForm.MaskMapset.ZoomParams.ImageZoomULxGeo Then
                    RS_X1 = (fromForm.MaskMapset.ZoomParams.ImageZoomULxGeo - .ZoomParameters.ZoomXulGeo) * ucZoomRatio
                End If

                If .ZoomParameters.ZoomYulGeo > fromForm.MaskMapset.ZoomParams.ImageZoomULyGeo Then
                    RS_Y1 = (.ZoomParameters.ZoomYulGeo - (fromForm.MaskMapset.ZoomParams.ImageZoomULyGeo)) * ucZoomRatio
                End If

                ' Over the outer edges of the whole cells read below, placed as the vectors are.
                rect_target = Rectangle.FromLTRB(CInt(ScreenXfree(.MaskMapset.ImageHdr.ulxmap + (.MaskMapset.ZoomParams.ImageULzoomCol - 0.5) * .MaskMapset.ImageHdr.xdim, fromForm)), CInt(ScreenYfree(.MaskMapset.ImageHdr.ulymap - (.MaskMapset.ZoomParams.ImageULzoomRow - 0.5) * .MaskMapset.ImageHdr.ydim, fromForm)), CInt(ScreenXfree(.MaskMapset.ImageHdr.ulxmap + (.MaskMapset.ZoomParams.ImageLRzoomCol + 0.5) * .MaskMapset.ImageHdr.xdim, fromForm)), CInt(ScreenYfree(.MaskMapset.ImageHdr.ulymap - (.MaskMapset.ZoomParams.ImageLRzoomRow + 0.5) * .MaskMapset.ImageHdr.ydim, fromForm)))

                ' The source rectangle is in bitmap pixels, one pixel per cell, taken from the
                ' inclusive row and column range. Example: columns 2 to 5 and rows 0 to 3 give
                ' left 2, top 0, width 4, height 4.
                ucTargetLEFT = fromForm.MaskMapset.ZoomParams.ImageULzoomCol
                ucTargetTOP = fromForm.MaskMapset.ZoomParams.ImageULzoomRow

                ucTargetWIDTH = fromForm.MaskMapset.ZoomParams.ImageLRzoomCol - fromForm.MaskMapset.ZoomParams.ImageULzoomCol + 1
                ucTargetHEIGHT = fromForm.MaskMapset.ZoomParams.ImageLRzoomRow - fromForm.MaskMapset.ZoomParams.ImageULzoomRow + 1

                'resampling
                rect_source = New Rectangle(ucTargetLEFT, ucTargetTOP, ucTargetWIDTH, ucTargetHEIGHT)

                ' A new Image is decoded from the stored stream on each call and disposed right
                ' after it is drawn.
                iImage = Image.FromStream(fromForm.MaskMapset.BMPmemoryStream)
                ' Nearest neighbour keeps each cell a solid block instead of blending colours
                ' across cell borders.
                g.InterpolationMode = InterpolationMode.NearestNeighbor 'nearest neightbour interpolation


                ' With GraphicsUnit.Pixel the source rectangle is read in the bitmap's own pixels
                ' and stretched to fill the target.
                g.DrawImage(iImage, rect_target, rect_source, GraphicsUnit.Pixel)
                iImage.Dispose()
            End With

        End With

    End Sub

    ''' <summary>
    ''' Places a raster from the zoom box in window pixels, trimmed where the box runs past the
    ''' clipped grid, rather than from cell edges as draw_free_rastermap does.
    ''' </summary>
    Sub draw_free_rastermap_old(ByVal g As Graphics, ByRef aMapSet As RasterMapSet, ByVal fromForm As frmSpatialDataViewer, ByVal MapIdx As Integer)

        Dim iImage As Image

        'from geographic rectangle to zoomed image rectangle
        ' convert zoomed geographic coords to zoomed image (pixel) coords
        Dim ucTargetTOP As Double
        Dim ucTargetLEFT As Double
        Dim ucTargetWIDTH As Integer
        Dim ucTargetHEIGHT As Integer
        Dim z1 As Integer = (aMapSet.ZoomParams.ImageZoomLRx - aMapSet.ZoomParams.ImageZoomULx + 1)
        Dim z2 As Integer = (aMapSet.ZoomParams.ImageZoomLRy - aMapSet.ZoomParams.ImageZoomULy + 1)
        Dim ucZoom_dx_geo As Double
        Dim ucZoom_dy_geo As Double
        Dim ZoomFactorX As Double
        Dim ZoomFactorY As Double

        Dim RS_x As Double
        Dim RS_y As Double
        Dim RS_X1 As Double
        Dim RS_Y1 As Double

        Dim RT_Y As Double
        Dim RT_X As Double


        Dim ucZoomRatio As Double
        Dim rect_source As Rectangle
        Dim rect_target As Rectangle

        With fromForm
            'calculate zoom factors
            ucZoom_dx_geo = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            ucZoom_dy_geo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo

            'deal with zooom image >= WindowSize
            ZoomFactorX = .ZoomParameters.AvailableWidth / ucZoom_dx_geo
            ZoomFactorY = .ZoomParameters.AvailableHeight / ucZoom_dy_geo

            RS_y = ZoomFactorX * ucZoom_dy_geo
            RS_x = ZoomFactorY * ucZoom_dx_geo

            If RS_y >= .ZoomParameters.AvailableHeight Then
                rect_target.Height = .ZoomParameters.AvailableHeight
                'proportional to the height

                rect_target.Width = CInt(z1 * .ZoomParameters.AvailableHeight / z2)
                If rect_target.Width > .ZoomParameters.AvailableWidth Then
                    'just in case !!!!!!!!!!
                    rect_target.Width = CInt(RS_x)
                    rect_target.Height = CInt(z2 * RS_x / z1)

                End If
            Else
                'we fit the width
                rect_target.Height = CInt(RS_y)
                'proportional to the width
                rect_target.Width = CInt(z1 * (RS_y) / z2)
            End If

            ' RS_y is the height the box would need at the x scale. When it reaches the available
            ' height, the y scale is the smaller one, so ucZoomRatio ends up as the smaller
            ' factor. Example: 8 * 100 = 800 >= 600 picks 6.
            If RS_y >= .ZoomParameters.AvailableHeight Then
                ucZoomRatio = ZoomFactorY
            Else
                ucZoomRatio = ZoomFactorX
            End If

            ' By default the target spans the zoom box in window pixels. Each test below replaces
            ' one edge, where the clipped grid stops short of the zoom box on that side, with its
            ' offset from the box's upper-left corner in map units times ucZoomRatio.
            RT_X = .ZoomParameters.ZoomXlr
            RT_Y = .ZoomParameters.ZoomYlr
            RS_X1 = .ZoomParameters.ZoomXul
            RS_Y1 = .ZoomParameters.ZoomYul

            Dim ZoomRatiogeo As Double
            ZoomRatiogeo = Min(ZoomFactorX, ZoomFactorY)

            'just in case!!!!!
            If .ZoomParameters.ZoomXlrGeo > aMapSet.ZoomParams.ImageZoomLRxGeo Then
                RT_X = (aMapSet.ZoomParams.ImageZoomLRxGeo - .ZoomParameters.ZoomXulGeo) * ucZoomRatio
            End If

            If .ZoomParameters.ZoomYlrGeo < aMapSet.ZoomParams.ImageZoomLRyGeo Then
                RT_Y = (.ZoomParameters.ZoomYulGeo - (aMapSet.ZoomParams.ImageZoomLRyGeo)) * ucZoomRatio
            End If

            ' Example: a grid that starts 10 map units right of the zoom box's left edge, with
            ' ratio 6, makes the target start 60 pixels in.
            If .ZoomParameters.ZoomXulGeo < aMapSet.ZoomParams.ImageZoomULxGeo Then
                RS_X1 = (aMapSet.ZoomParams.ImageZoomULxGeo - .ZoomParameters.ZoomXulGeo) * ucZoomRatio
            End If

            If .ZoomParameters.ZoomYulGeo > aMapSet.ZoomParams.ImageZoomULyGeo Then
                RS_Y1 = (.ZoomParameters.ZoomYulGeo - (aMapSet.ZoomParams.ImageZoomULyGeo)) * ucZoomRatio
            End If

            ' Rectangle takes Integer arguments. With Option Strict Off these Doubles are
            ' converted implicitly, rounding to the nearest whole number.
            rect_target = New Rectangle(RS_X1, RS_Y1, (RT_X - RS_X1), (RT_Y - RS_Y1))

            ucTargetLEFT = aMapSet.ZoomParams.ImageULzoomCol
            ucTargetTOP = aMapSet.ZoomParams.ImageULzoomRow

            ' Like the other routines, width and height in cells are the LR index minus the UL
            ' index plus 1.
            ucTargetWIDTH = aMapSet.ZoomParams.ImageLRzoomCol - aMapSet.ZoomParams.ImageULzoomCol + 1
            ucTargetHEIGHT = aMapSet.ZoomParams.ImageLRzoomRow - aMapSet.ZoomParams.ImageULzoomRow + 1

            'resampling
            rect_source = New Rectangle(ucTargetLEFT, ucTargetTOP, ucTargetWIDTH, ucTargetHEIGHT)

            ' The bitmap is decoded from the map set's stream for this draw and disposed after it.
            iImage = Image.FromStream(aMapSet.BMPmemoryStream)
            g.InterpolationMode = InterpolationMode.NearestNeighbor 'nearest neightbour interpolation

            g.DrawImage(iImage, rect_target, rect_source, GraphicsUnit.Pixel)
            iImage.Dispose()

        End With


    End Sub

    ''' <summary>
    ''' Draws one raster. It takes both rectangles from get_rasterdrawing_source_and_target_rects,
    ''' stores them on the map set, then stretches the covered cells onto the canvas.
    ''' </summary>
    Sub draw_free_rastermap(ByVal g As Graphics, ByRef aMapSet As RasterMapSet, ByVal fromForm As frmSpatialDataViewer, ByVal MapIdx As Integer)

        Dim iImage As Image
        Dim RectsArr() As Rectangle
        Dim rect_target As Rectangle = New Rectangle()
        Dim rect_source As Rectangle = New Rectangle()
        ReDim RectsArr(1)

        RectsArr = get_rasterdrawing_source_and_target_rects(g, aMapSet, fromForm, MapIdx)
        rect_source = RectsArr(0)
        rect_target = RectsArr(1)

        ' aMapSet is ByRef, so these assignments also reach the caller's element.
        aMapSet.Source_Rect = rect_source
        aMapSet.Target_Rect = rect_target

        iImage = Image.FromStream(aMapSet.BMPmemoryStream)
        g.InterpolationMode = InterpolationMode.NearestNeighbor 'nearest neightbour interpolation

        ' Nearest-neighbour scaling with pixel units maps each source cell to a solid block inside
        ' rect_target.
        g.DrawImage(iImage, rect_target, rect_source, GraphicsUnit.Pixel)
        iImage.Dispose()

    End Sub

    ''' <summary>
    ''' Returns a two-element array: index 0 is the source rectangle in bitmap pixels (one pixel per
    ''' cell), and index 1 is the target rectangle on the canvas.
    ''' </summary>
    Function get_rasterdrawing_source_and_target_rects(ByVal g As Graphics, ByRef aMapSet As RasterMapSet, _
                                                       ByVal fromForm As frmSpatialDataViewer, ByVal MapIdx As Integer) As Rectangle()

        Dim ucTargetTOP As Double
        Dim ucTargetLEFT As Integer
        Dim ucTargetWIDTH As Integer
        Dim ucTargetHEIGHT As Integer
        Dim z1 As Integer = (aMapSet.ZoomParams.ImageZoomLRx - aMapSet.ZoomParams.ImageZoomULx + 1)
        Dim z2 As Integer = (aMapSet.ZoomParams.ImageZoomLRy - aMapSet.ZoomParams.ImageZoomULy + 1)
        Dim ucZoom_dx_geo As Double
        Dim ucZoom_dy_geo As Double
        Dim ZoomFactorX As Double
        Dim ZoomFactorY As Double

        Dim RS_x As Double
        Dim RS_y As Double
        Dim RS_X1 As Double
        Dim RS_Y1 As Double

        Dim RT_Y As Double
        Dim RT_X As Double


        Dim ucZoomRatio As Double
        Dim rect_source As Rectangle
        Dim rect_target As Rectangle

        With fromForm
            'calculate zoom factors
            ucZoom_dx_geo = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            ucZoom_dy_geo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo

            'deal with zooom image >= WindowSize
            ZoomFactorX = .ZoomParameters.AvailableWidth / ucZoom_dx_geo
            ZoomFactorY = .ZoomParameters.AvailableHeight / ucZoom_dy_geo

            RS_y = ZoomFactorX * ucZoom_dy_geo
            RS_x = ZoomFactorY * ucZoom_dx_geo

            If RS_y >= .ZoomParameters.AvailableHeight Then
                rect_target.Height = .ZoomParameters.AvailableHeight
                'proportional to the height

                rect_target.Width = CInt(z1 * .ZoomParameters.AvailableHeight / z2)
                If rect_target.Width > .ZoomParameters.AvailableWidth Then
                    'just in case !!!!!!!!!!
                    rect_target.Width = CInt(RS_x)
                    rect_target.Height = CInt(z2 * RS_x / z1)

                End If
            Else
                'we fit the width
                rect_target.Height = CInt(RS_y)
                'proportional to the width
                rect_target.Width = CInt(z1 * (RS_y) / z2)
            End If

            If RS_y >= .ZoomParameters.AvailableHeight Then
                ucZoomRatio = ZoomFactorY
            Else
                ucZoomRatio = ZoomFactorX
            End If

            RT_X = .ZoomParameters.ZoomXlr
            RT_Y = .ZoomParameters.ZoomYlr
            RS_X1 = .ZoomParameters.ZoomXul
            RS_Y1 = .ZoomParameters.ZoomYul

            Dim ZoomRatiogeo As Double
            ZoomRatiogeo = Min(ZoomFactorX, ZoomFactorY)

            'just in case!!!!!
            If .ZoomParameters.ZoomXlrGeo > aMapSet.ZoomParams.ImageZoomLRxGeo Then
                RT_X = (aMapSet.ZoomParams.ImageZoomLRxGeo - .ZoomParameters.ZoomXulGeo) * ucZoomRatio
            End If

            If .ZoomParameters.ZoomYlrGeo < aMapSet.ZoomParams.ImageZoomLRyGeo Then
                RT_Y = (.ZoomParameters.ZoomYulGeo - (aMapSet.ZoomParams.ImageZoomLRyGeo)) * ucZoomRatio
            End If

            If .ZoomParameters.ZoomXulGeo < aMapSet.ZoomParams.ImageZoomULxGeo Then
                RS_X1 = (aMapSet.ZoomParams.ImageZoomULxGeo - .ZoomParameters.ZoomXulGeo) * ucZoomRatio
            End If

            If .ZoomParameters.ZoomYulGeo > aMapSet.ZoomParams.ImageZoomULyGeo Then
                RS_Y1 = (.ZoomParameters.ZoomYulGeo - (aMapSet.ZoomParams.ImageZoomULyGeo)) * ucZoomRatio
            End If

            ' The target rectangle runs over the outer edges of the whole cells read below, placed
            ' as the vectors and the status bar place them, so any zoom and any map height draw
            ' each cell where its header puts it.
            rect_target = Rectangle.FromLTRB(CInt(ScreenXfree(aMapSet.ImageHdr.ulxmap + (aMapSet.ZoomParams.ImageULzoomCol - 0.5) * aMapSet.ImageHdr.xdim, fromForm)), CInt(ScreenYfree(aMapSet.ImageHdr.ulymap - (aMapSet.ZoomParams.ImageULzoomRow - 0.5) * aMapSet.ImageHdr.ydim, fromForm)), CInt(ScreenXfree(aMapSet.ImageHdr.ulxmap + (aMapSet.ZoomParams.ImageLRzoomCol + 0.5) * aMapSet.ImageHdr.xdim, fromForm)), CInt(ScreenYfree(aMapSet.ImageHdr.ulymap - (aMapSet.ZoomParams.ImageLRzoomRow + 0.5) * aMapSet.ImageHdr.ydim, fromForm)))

            ' Example for the target edges just computed: ulxmap 100, xdim 2 and columns 2 to 5
            ' give a left edge of 100 + 1.5 * 2 = 103 and a right edge of 100 + 5.5 * 2 = 111.
            ' That span of four whole cells is what ScreenXfree turns into pixels.
            ucTargetLEFT = aMapSet.ZoomParams.ImageULzoomCol
            ucTargetTOP = aMapSet.ZoomParams.ImageULzoomRow

            ucTargetWIDTH = aMapSet.ZoomParams.ImageLRzoomCol - aMapSet.ZoomParams.ImageULzoomCol + 1
            ucTargetHEIGHT = aMapSet.ZoomParams.ImageLRzoomRow - aMapSet.ZoomParams.ImageULzoomRow + 1

            'resampling
            rect_source = New Rectangle(ucTargetLEFT, ucTargetTOP, ucTargetWIDTH, ucTargetHEIGHT)

            ' Order matters to callers: draw_free_rastermap reads index 0 as the source and index
            ' 1 as the target.
            Dim RectsArr(1) As Rectangle

            RectsArr(0) = rect_source
            RectsArr(1) = rect_target

            get_rasterdrawing_source_and_target_rects = RectsArr
        End With


    End Function

#End Region

#Region "Map Symbol Functions"

    ''' <summary>
    ''' Fill colour for a value comes from the first class, from index 1, whose inclusive FromValue
    ''' to ToValue range holds it. A value on a shared boundary or in overlapping ranges takes the
    ''' lower index. No match, or a NaN value, leaves the default black. Each call returns a new
    ''' brush.
    ''' </summary>
    Function GetFeatureBrush(ByRef aMapset As VectorMapSet, ByVal aFeatureIdx As Integer, ByVal aValue As Double) As SolidBrush
        Dim rturnPen As New SolidBrush(Color.Black)
        With aMapset
            For i = 1 To .MapGraphics.GetUpperBound(0)
                If aValue >= .MapGraphics(i).FromValue And aValue <= .MapGraphics(i).ToValue Then
                    rturnPen.Color = Color.FromArgb(.MapGraphics(i).FillAlpha,
                                               .MapGraphics(i).FillRed,
                                               .MapGraphics(i).FillGreen,
                                               .MapGraphics(i).FillBlue)
                    Exit For
                End If

            Next
        End With
        GetFeatureBrush = rturnPen
    End Function

    ''' <summary>
    ''' Uses the same class lookup as GetFeatureBrush, but takes the line colour and LineThickness.
    ''' With no matching class the pen stays black at the default width of 1.
    ''' </summary>
    Function GetFeaturePen(ByRef aMapset As VectorMapSet, ByVal aFeatureIdx As Integer, ByVal aValue As Double) As Pen
        Dim rturnPen As New Pen(Color.Black)
        With aMapset
            For i = 1 To .MapGraphics.GetUpperBound(0)
                If aValue >= .MapGraphics(i).FromValue And aValue <= .MapGraphics(i).ToValue Then
                    rturnPen.Color = Color.FromArgb(.MapGraphics(i).LineAlpha, _
                                               .MapGraphics(i).LineRed, _
                                               .MapGraphics(i).LineGreen, _
                                               .MapGraphics(i).LineBlue)
                    rturnPen.Width = .MapGraphics(i).LineThickness
                    Exit For
                End If

            Next
        End With
        GetFeaturePen = rturnPen
    End Function

    ''' <summary>
    ''' Point size of the first matching class. With no match the function returns 0, the default
    ''' for Single.
    ''' </summary>
    Function GetPointSize(ByRef aMapset As VectorMapSet, ByVal aFeatureIdx As Integer, ByVal aValue As Double) As Single
        With aMapset
            For i = 1 To .MapGraphics.GetUpperBound(0)
                If aValue >= .MapGraphics(i).FromValue And aValue <= .MapGraphics(i).ToValue Then
                    GetPointSize = .MapGraphics(i).PointSize
                    Exit For
                End If

            Next
        End With
    End Function

    ''' <summary>
    ''' Point symbol type of the first matching class, or 0 when no class matches.
    ''' </summary>
    Function GetPointType(ByRef aMapset As VectorMapSet, ByVal aFeatureIdx As Integer, ByVal aValue As Double) As Integer
        With aMapset
            For i = 1 To .MapGraphics.GetUpperBound(0)
                If aValue >= .MapGraphics(i).FromValue And aValue <= .MapGraphics(i).ToValue Then
                    GetPointType = .MapGraphics(i).PointSymbol_Type
                    Exit For
                End If

            Next
        End With
    End Function

#End Region

#Region "Colours"

    ''' <summary>
    ''' Chooses the reader by file extension, ignoring case: .clr for a colour table, .smb for a
    ''' symbol table. Any other extension, or none, leaves iLevels as Nothing, which then replaces
    ''' the map set's current graphics.
    ''' </summary>
    Sub ReadColortableToMapSetGraphics(ByRef aMapset As RasterMapSet, ByVal aclrTable As String)
        Dim iLevels As CategoryGraphics()
        If System.IO.Path.GetExtension(aclrTable).ToLower = ".clr" Then
            iLevels = ReadColorTableToCatGraphics(aclrTable)
        ElseIf System.IO.Path.GetExtension(aclrTable).ToLower = ".smb" Then
            iLevels = ReadSymbolTableToCatGraphics(aclrTable)
        End If
        aMapset.MapGraphics = iLevels
    End Sub

    ''' <summary>
    ''' Vector overload with the same extension rules. The classes it stores are the ones
    ''' GetFeatureBrush, GetFeaturePen, GetPointSize and GetPointType search.
    ''' </summary>
    Sub ReadColortableToMapSetGraphics(ByRef aMapset As VectorMapSet, ByVal aclrTable As String)
        Dim iLevels As CategoryGraphics()
        If System.IO.Path.GetExtension(aclrTable).ToLower = ".clr" Then
            iLevels = ReadColorTableToCatGraphics(aclrTable)
        ElseIf System.IO.Path.GetExtension(aclrTable).ToLower = ".smb" Then
            iLevels = ReadSymbolTableToCatGraphics(aclrTable)
        End If
        aMapset.MapGraphics = iLevels
    End Sub

#End Region

End Module
