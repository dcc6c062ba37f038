' Fits a requested geographic extent into the form's picture box at one scale on both axes, then
' works out, for each raster and the mask, which part of that raster falls inside the window. It
' gives that part in geographic units, in screen pixels and as rows and columns. The map-extent,
' rectangle and refit paths store four requested corners in fromForm.ZoomParameters and fit them
' to the available area. They then call CalcZoomXY_ULandLRfromGeo and checkFreeZoomParams, in that
' order. checkFreeZoomParams reloads the available area from the picture box, legend and title,
' and fills each raster's ZoomParams. State is shared through fromForm.ZoomParameters, the form's
' RasterMaps and MaskMapset, and the module-level ZoomRect1 and ZoomRect2 that the rectangle path
' fills; only some entry points repaint.
Imports System.Drawing
Imports System.Windows.Forms
Imports gisfunctions
Imports gisfunctions.gisTypes


Partial Module GraphicFuncsFree


    ''' <summary>
    ''' Zooms to the whole of aMap: the requested extent is the map's bounding box widened by 0.5
    ''' geographic units on every side. That extent is fitted to the drawing area, the AllData
    ''' bounds are widened to cover the map, and the picture box repaints. The fit divides by the
    ''' AvailableWidth and AvailableHeight already held in ZoomParameters; checkFreeZoomParams
    ''' recomputes them only at the end.
    ''' </summary>
    Public Sub ZoomMapExtent(ByRef fromForm As frmSpatialDataViewer, aMap As VectorMapSet)
        Dim HWratio As Double
        Dim CurrentWindowSize As Double
        Dim curZoomX As Double
        Dim curZoomY As Double

        Dim GeoAvailableWidth As Double
        Dim ImageHeightFromWidth As Double


        With fromForm

            ' Each side moves outward by 0.5: the right X up, the top Y up, the left X down and
            ' the bottom Y down, because MapUL.Y is the larger, upper geographic Y.
            .ZoomParameters.ZoomXlrGeo = aMap.MapLR.X + 0.5
            .ZoomParameters.ZoomYulGeo = aMap.MapUL.Y + 0.5
            .ZoomParameters.ZoomXulGeo = aMap.MapUL.X - 0.5
            .ZoomParameters.ZoomYlrGeo = aMap.MapLR.Y - 0.5

            'calculate inter-dependencies between geographic X and Y coordinates to keep mask (and map) aspect ratio
            CurrentWindowSize = ((.ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo) / (.ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo))
            HWratio = .ZoomParameters.AvailableHeight / .ZoomParameters.AvailableWidth

            ' curZoomX and curZoomY are the requested spans. GeoAvailableWidth is the pixels per
            ' unit if the width fills the area, and ImageHeightFromWidth is the height in pixels
            ' the extent would then need.
            curZoomX = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            curZoomY = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo

            GeoAvailableWidth = .ZoomParameters.AvailableWidth / curZoomX
            ImageHeightFromWidth = GeoAvailableWidth * curZoomY

            ' Example: an 800 by 600 area and a 100 by 100 extent give a width scale of 8 and a
            ' needed height of 800. That is at least 600, so height governs: ZoomFactor is 600/100
            ' = 6, and the window runs 800/6 ≈ 133.3 units right of the left edge, with the spare
            ' room on the right. A tie also takes this branch.
            If ImageHeightFromWidth >= .ZoomParameters.AvailableHeight Then
                'he new zoom window is 'taller' than the window
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo

                'the zoom factor is then the same for the new zoom window in image and in you screen
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo)
                'while the Geographic X,Y corners of the window (after zooming) are:
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor

            Else
                'else the new zoom window is 'wider' than the window
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                ' Width governs here, and the spare pixel rows fall below the extent, so only the
                ' lower Y moves. Example: an 800 by 600 area and a 200 by 100 extent give
                ' ZoomFactor 4 and a lower Y 600/4 = 150 units below the top.
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo

                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo)
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor

            End If


            ' Runs only once all four window corners are set. checkFreeZoomParams comes after it
            ' because it rebuilds ZoomFactor from ZoomXul, ZoomXlr and the geographic X corners.
            CalcZoomXY_ULandLRfromGeo(fromForm.ZoomParameters)

            ' The AllData bounds can only grow here: each is replaced only when aMap reaches past
            ' it, and the unpadded map corners are used.
            If .ZoomParameters.AllData_maxGeoX < aMap.MapLR.X Then
                .ZoomParameters.AllData_maxGeoX = aMap.MapLR.X
            End If
            If .ZoomParameters.AllData_maxGeoY < aMap.MapUL.Y Then
                .ZoomParameters.AllData_maxGeoY = aMap.MapUL.Y
            End If
            If .ZoomParameters.AllData_minGeoX > aMap.MapUL.X Then
                .ZoomParameters.AllData_minGeoX = aMap.MapUL.X
            End If
            If .ZoomParameters.AllData_minGeoY > aMap.MapLR.Y Then
                .ZoomParameters.AllData_minGeoY = aMap.MapLR.Y
            End If

            ' checkFreeZoomParams writes into fromForm.ZoomParameters and returns it, so this
            ' assignment stores the same values back.
            fromForm.ZoomParameters = checkFreeZoomParams(fromForm)
            fromForm.PictureBox1.Refresh()


        End With


    End Sub

    ''' <summary>
    ''' Passes changeDimension unchanged to GetFreeNewDragZoom, then repaints so that the result
    ''' shows.
    ''' </summary>
    Public Sub AdjustZoomAfterDrag(ByVal changeDimension As Double, ByVal fromForm As frmSpatialDataViewer)

        GetFreeNewDragZoom(changeDimension, fromForm)
        fromForm.PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Only the left button acts. The in, pan and out modes go through CalculateFreeZoom and
    ''' repaint here. The rectangle mode goes through CalculateFreeZoomRect, which does not repaint.
    ''' The flags are tested separately, and CalculateFreeZoom tests them again, so with a point
    ''' mode and ZoomRectActive both set, CalculateFreeZoom runs twice.
    ''' </summary>
    Public Sub CheckFreeMouseDownForZoom(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal fromForm As frmSpatialDataViewer)

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If fromForm.ZoomInActive Or fromForm.ZoomPanActive Or fromForm.ZoomOutActive Then

                CalculateFreeZoom(e, fromForm)
                fromForm.PictureBox1.Refresh()

            End If
            If fromForm.ZoomRectActive Then
                CalculateFreeZoomRect(e, fromForm)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Refits the extent already stored in ZoomXulGeo, ZoomYulGeo, ZoomXlrGeo and ZoomYlrGeo, using
    ''' the same height-or-width rule as ZoomMapExtent, and leaves those four corners unchanged. It
    ''' does not repaint, so the caller has to refresh the picture box.
    ''' </summary>
    Public Sub CalculateFreeZoomHistory(ByVal fromForm As frmSpatialDataViewer)

        Dim curZoomX As Double
        Dim curZoomY As Double

        Dim GeoAvailableWidth As Double
        Dim ImageHeightFromWidth As Double


        With fromForm

            'calculate inter-dependencies between geographic X and Y coordinates to keep mask (and map) aspect ratio
            curZoomX = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            curZoomY = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo

            GeoAvailableWidth = .ZoomParameters.AvailableWidth / curZoomX
            ImageHeightFromWidth = GeoAvailableWidth * curZoomY

            ' Height governs when a scale that fills the width would overflow the available
            ' height; otherwise width governs and the window grows downward.
            If ImageHeightFromWidth >= .ZoomParameters.AvailableHeight Then
                'he new zoom window is 'taller' than the window
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo

                'the zoom factor is then the same for the new zoom window in image and in you screen
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo)
                'while the Geographic X,Y corners of the window (after zooming) are:
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor

            Else
                'else the new zoom window is 'wider' than the window
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo

                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo)
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor

            End If

            CalcZoomXY_ULandLRfromGeo(fromForm.ZoomParameters)
            fromForm.ZoomParameters = checkFreeZoomParams(fromForm)


        End With


    End Sub

    ''' <summary>
    ''' Each mode flag is tested on its own. The point modes pass a factor to GetFreeNewZoomPoint:
    ''' 1.5 for in, 1.0 for pan and 0.5 for out. The rectangle mode turns the module-level ZoomRect1
    ''' and ZoomRect2 into a new extent, which needs CalculateFreeZoomRect to have set them first.
    ''' </summary>
    Public Sub CalculateFreeZoom(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal fromForm As frmSpatialDataViewer)


        Dim curZoomX As Double
        Dim curZoomY As Double
        Dim GeoAvailableWidth As Double
        Dim ImageHeightFromWidth As Double

        If fromForm.ZoomInActive Then
            GetFreeNewZoomPoint(1.5F, e, fromForm)
        End If

        If fromForm.ZoomPanActive Then
            GetFreeNewZoomPoint(1.0F, e, fromForm)
        End If

        If fromForm.ZoomOutActive Then
            GetFreeNewZoomPoint(0.5F, e, fromForm)
        End If

        If fromForm.ZoomRectActive Then
            ' The pixel corners are sorted so that ul holds the smaller value, whichever way the
            ' rectangle was drawn. When the two X or the two Y values are equal, neither If
            ' matches and the earlier ZoomXul/ZoomXlr or ZoomYul/ZoomYlr remain.
            If ZoomRect1.X < ZoomRect2.X Then
                fromForm.ZoomParameters.ZoomXul = ZoomRect1.X
                fromForm.ZoomParameters.ZoomXlr = ZoomRect2.X
            End If
            If ZoomRect1.X > ZoomRect2.X Then
                fromForm.ZoomParameters.ZoomXlr = ZoomRect1.X
                fromForm.ZoomParameters.ZoomXul = ZoomRect2.X
            End If
            If ZoomRect1.Y < ZoomRect2.Y Then
                fromForm.ZoomParameters.ZoomYul = ZoomRect1.Y
                fromForm.ZoomParameters.ZoomYlr = ZoomRect2.Y
            End If
            If ZoomRect1.Y > ZoomRect2.Y Then
                fromForm.ZoomParameters.ZoomYlr = ZoomRect1.Y
                fromForm.ZoomParameters.ZoomYul = ZoomRect2.Y

            End If


            With fromForm
                ' Screen Y grows downward, so the smaller pixel Y maps to the upper geographic Y
                ' and the larger to the lower.
                .ZoomParameters.ZoomXulGeo = GeoXfree(Math.Min(ZoomRect1.X, ZoomRect2.X), fromForm)
                .ZoomParameters.ZoomYulGeo = GeoYfree(Math.Min(ZoomRect1.Y, ZoomRect2.Y), fromForm)
                .ZoomParameters.ZoomXlrGeo = GeoXfree(Math.Max(ZoomRect1.X, ZoomRect2.X), fromForm)
                .ZoomParameters.ZoomYlrGeo = GeoYfree(Math.Max(ZoomRect1.Y, ZoomRect2.Y), fromForm)

                'calculate inter-dependencies between geographic X and Y coordinates to keep mask (and map) aspect ratio

                curZoomX = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
                curZoomY = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo

                GeoAvailableWidth = .ZoomParameters.AvailableWidth / curZoomX
                ImageHeightFromWidth = GeoAvailableWidth * curZoomY

                ' Example: a selection 100 units wide and 50 tall in an 800 by 600 area gives a
                ' width scale of 8 and a needed height of 400. That is below 600, so width
                ' governs, ZoomFactor is 8, and the window is 75 units tall, 25 more than
                ' selected.
                If ImageHeightFromWidth >= .ZoomParameters.AvailableHeight Then
                    'he new zoom window is 'taller' than the window
                    .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                    .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo

                    'the zoom factor is then the same for the new zoom window in image and in you screen
                    .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo)
                    'while the Geographic X,Y corners of the window (after zooming) are:
                    .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                    .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor

                Else
                    'else the new zoom window is 'wider' than the window
                    .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                    .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo

                    .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo)
                    .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                    .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor

                End If


                'set these values below to be equal to the newly calculated window coordinates
                .ZoomParameters.ZoomXlrGeo = (.ZoomParameters.WindowZoomLRxGeo)
                .ZoomParameters.ZoomYlrGeo = (.ZoomParameters.WindowZoomLRyGeo)
                .ZoomParameters.ZoomXulGeo = (.ZoomParameters.WindowZoomULxGeo)
                .ZoomParameters.ZoomYulGeo = (.ZoomParameters.WindowZoomULyGeo)

                CalcZoomXY_ULandLRfromGeo(fromForm.ZoomParameters)
                ' The returned value is not assigned here; the function has already written its
                ' results into fromForm.ZoomParameters.
                checkFreeZoomParams(fromForm)
            End With

        End If

    End Sub

    ''' <summary>
    ''' ZoomRect1 takes the rectangle's X and Y, and ZoomRect2 adds Width and Height for the
    ''' opposite corner. A negative size puts ZoomRect2 before ZoomRect1, which the Min/Max ordering
    ''' in CalculateFreeZoom handles.
    ''' </summary>
    Public Sub CalculateFreeZoomRect(ByVal e As MouseEventArgs, ByVal fromForm As frmSpatialDataViewer)
        ZoomRect1.X = fromForm.zoomrect.X
        ZoomRect1.Y = fromForm.zoomrect.Y
        ZoomRect2.X = fromForm.zoomrect.X + fromForm.zoomrect.Width
        ZoomRect2.Y = fromForm.zoomrect.Y + fromForm.zoomrect.Height

        CalculateFreeZoom(e, fromForm)
    End Sub

    ''' <summary>
    ''' Brings ZoomParameters into line with the picture box's current size. It recomputes
    ''' ZoomFactor and then, for each raster and the mask, clips the window to that raster's cell
    ''' centres. From the clipped corners it derives screen offsets, screen pixels per cell and row
    ''' and column bounds.
    ''' </summary>
    Public Function checkFreeZoomParams(ByVal fromForm As frmSpatialDataViewer) As GraphicsClass.WindowZoomParams

        fromForm.ZoomParameters.WindowWidth = fromForm.PictureBox1.Width
        fromForm.ZoomParameters.WindowHeight = fromForm.PictureBox1.Height

        If fromForm.ShowLegend Then
            ' The map area is the box minus the legend width and, at 272, minus the title height
            ' when each is shown. GetMapTitleHeight is called each time and its result is stored
            ' on the form.
            fromForm.ZoomParameters.AvailableWidth = fromForm.PictureBox1.Width - fromForm.LegendWidth
        Else
            fromForm.ZoomParameters.AvailableWidth = fromForm.PictureBox1.Width
        End If

        If fromForm.ShowMapTitle Then
            fromForm.MapTitleHeight = GetMapTitleHeight(fromForm)
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height - fromForm.MapTitleHeight
        Else
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height
        End If

        With fromForm
            ' Replaces the fitted ZoomFactor with pixel span over geographic span in X. Example:
            ' ZoomXul 0, ZoomXlr 800 and geographic X from 100 to 200 give 8 pixels per unit.
            ' Equal geographic X corners give Double infinity or NaN, not an exception.
            .ZoomParameters.ZoomFactor = (.ZoomParameters.ZoomXlr - .ZoomParameters.ZoomXul) / (.ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo)
        End With


        Dim i As Integer

        'calculate new geoCoorinatesCorners of zoomedWindow
        With fromForm

            ' RasterMaps is read at indexes 1 through NumberOfImageMaps. With no rasters nothing
            ' in the loop runs, so neither the mask block nor ScreenPixelSizeGeoX/Y is updated.
            For i = 1 To .NumberOfImageMaps

                ' Geographic units per screen pixel, recomputed with the same value on every pass.
                ' Example: a window 150 units tall over 600 pixels gives 0.25.
                .ScreenPixelSizeGeoY = (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo) / .ZoomParameters.AvailableHeight 'pixel size in window
                .ScreenPixelSizeGeoX = (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) / .ZoomParameters.AvailableWidth


                ' Clip the window shown, which may reach beyond the zoom extent asked for, to the
                ' raster's cell centres. ulxmap and ulymap are the centre of the upper-left cell,
                ' so the centres run from ulxmap to ulxmap + (ncols-1)*xdim, and from ulymap down
                ' to ulymap - (nrows-1)*ydim. Geographic Y decreases downward. Example: ulymap 995,
                ' nrows 100, ydim 10 gives a bottom centre of 5. The cells are drawn half a cell
                ' beyond these centres.
                If .ZoomParameters.WindowZoomULyGeo <= .RasterMaps(i).ImageHdr.ulymap Then
                    .RasterMaps(i).ZoomParams.ImageZoomULyGeo = .ZoomParameters.WindowZoomULyGeo
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomULyGeo = .RasterMaps(i).ImageHdr.ulymap
                End If

                ' Together the four tests give the overlap of window and raster. The upper corner
                ' takes the lower of the two Y values and the left corner the larger X. The lower
                ' corner takes the larger Y and the right corner the smaller X.
                If .ZoomParameters.WindowZoomULxGeo <= .RasterMaps(i).ImageHdr.ulxmap Then
                    .RasterMaps(i).ZoomParams.ImageZoomULxGeo = .RasterMaps(i).ImageHdr.ulxmap
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomULxGeo = .ZoomParameters.WindowZoomULxGeo
                End If

                If .ZoomParameters.WindowZoomLRyGeo >= (.RasterMaps(i).ImageHdr.ulymap - ((.RasterMaps(i).ImageHdr.nrows - 1) * .RasterMaps(i).ImageHdr.ydim)) Then
                    .RasterMaps(i).ZoomParams.ImageZoomLRyGeo = .ZoomParameters.WindowZoomLRyGeo
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomLRyGeo = .RasterMaps(i).ImageHdr.ulymap - ((.RasterMaps(i).ImageHdr.nrows - 1) * .RasterMaps(i).ImageHdr.ydim)
                End If

                If .ZoomParameters.WindowZoomLRxGeo <= (.RasterMaps(i).ImageHdr.ulxmap + ((.RasterMaps(i).ImageHdr.ncols - 1) * .RasterMaps(i).ImageHdr.xdim)) Then
                    .RasterMaps(i).ZoomParams.ImageZoomLRxGeo = .ZoomParameters.WindowZoomLRxGeo
                Else
                    .RasterMaps(i).ZoomParams.ImageZoomLRxGeo = .RasterMaps(i).ImageHdr.ulxmap + ((.RasterMaps(i).ImageHdr.ncols - 1) * .RasterMaps(i).ImageHdr.xdim)
                End If

                'then here are scaled for the screen

                .RasterMaps(i).ZoomParams.ImageZoomULy = (.ZoomParameters.WindowZoomULyGeo - .RasterMaps(i).ZoomParams.ImageZoomULyGeo) * .ZoomParameters.ZoomFactor
                ' Offsets are measured from the window's upper-left corner, and the Y terms are
                ' reversed because geographic Y runs up. Example: WindowZoomULyGeo 1000,
                ' ImageZoomULyGeo 995 and ZoomFactor 2 place the top 10 pixels down.
                ' ImageZoomFactor below is screen pixels per cell: xdim 10 over 2.5 units per
                ' pixel gives 4.
                .RasterMaps(i).ZoomParams.ImageZoomLRy = (.ZoomParameters.WindowZoomULyGeo - .RasterMaps(i).ZoomParams.ImageZoomLRyGeo) * .ZoomParameters.ZoomFactor
                .RasterMaps(i).ZoomParams.ImageZoomULx = (.RasterMaps(i).ZoomParams.ImageZoomULxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
                .RasterMaps(i).ZoomParams.ImageZoomLRx = (.RasterMaps(i).ZoomParams.ImageZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
                'zoomfactor = Ld/Lw  (Ld is the dimension in the image map coords (eg meters) and Lw is the dimension in screen pixels )
                .RasterMaps(i).ZoomParams.ImageZoomFactor = (.RasterMaps(i).ImageHdr.xdim / .ScreenPixelSizeGeoX)

                ' The row and column of the cell centred nearest to each clipped corner. CInt
                ' rounds to the nearest integer, with halves going to the even number, rather
                ' than truncating.
                .RasterMaps(i).ZoomParams.ImageULzoomRow = CInt((.RasterMaps(i).ImageHdr.ulymap - .RasterMaps(i).ZoomParams.ImageZoomULyGeo) / .RasterMaps(i).ImageHdr.ydim)
                ' Rows and columns count from 0 at the upper-left cell centre. Example: ulymap
                ' 995, ydim 10 and a clipped lower Y of 947 give (995-947)/10 = 4.8, which rounds
                ' to row 5.
                .RasterMaps(i).ZoomParams.ImageLRzoomRow = CInt((.RasterMaps(i).ImageHdr.ulymap - .RasterMaps(i).ZoomParams.ImageZoomLRyGeo) / .RasterMaps(i).ImageHdr.ydim)

                .RasterMaps(i).ZoomParams.ImageULzoomCol = CInt((.RasterMaps(i).ZoomParams.ImageZoomULxGeo - .RasterMaps(i).ImageHdr.ulxmap) / .RasterMaps(i).ImageHdr.xdim)
                .RasterMaps(i).ZoomParams.ImageLRzoomCol = CInt((.RasterMaps(i).ZoomParams.ImageZoomLRxGeo - .RasterMaps(i).ImageHdr.ulxmap) / .RasterMaps(i).ImageHdr.xdim)

                ' VB And evaluates every operand, so File.Exists and the ncols test run even when
                ' UseMask is False. Because the block sits inside the raster loop, it repeats for
                ' each raster with the same result.
                If .UseMask And System.IO.File.Exists(.MaskImageName) And .MaskMapset.ImageHdr.ncols <> 0 Then
                    ' The mask is clipped against its own header exactly as each raster is.
                    If .ZoomParameters.WindowZoomULyGeo <= (.MaskMapset.ImageHdr.ulymap) Then
                        .MaskMapset.ZoomParams.ImageZoomULyGeo = .ZoomParameters.WindowZoomULyGeo
                    Else
                        .MaskMapset.ZoomParams.ImageZoomULyGeo = .MaskMapset.ImageHdr.ulymap
                    End If

                    If .ZoomParameters.WindowZoomULxGeo <= (.MaskMapset.ImageHdr.ulxmap) Then
                        .MaskMapset.ZoomParams.ImageZoomULxGeo = .MaskMapset.ImageHdr.ulxmap
                    Else
                        .MaskMapset.ZoomParams.ImageZoomULxGeo = .ZoomParameters.WindowZoomULxGeo
                    End If

                    If .ZoomParameters.WindowZoomLRyGeo >= (.MaskMapset.ImageHdr.ulymap - ((.MaskMapset.ImageHdr.nrows - 1) * .MaskMapset.ImageHdr.ydim)) Then
                        .MaskMapset.ZoomParams.ImageZoomLRyGeo = .ZoomParameters.WindowZoomLRyGeo
                    Else
                        .MaskMapset.ZoomParams.ImageZoomLRyGeo = .MaskMapset.ImageHdr.ulymap - ((.MaskMapset.ImageHdr.nrows - 1) * .MaskMapset.ImageHdr.ydim)
                    End If

                    If .ZoomParameters.WindowZoomLRxGeo <= (.MaskMapset.ImageHdr.ulxmap + ((.MaskMapset.ImageHdr.ncols - 1) * .MaskMapset.ImageHdr.xdim)) Then
                        .MaskMapset.ZoomParams.ImageZoomLRxGeo = .ZoomParameters.WindowZoomLRxGeo
                    Else
                        .MaskMapset.ZoomParams.ImageZoomLRxGeo = .MaskMapset.ImageHdr.ulxmap + ((.MaskMapset.ImageHdr.ncols - 1) * .MaskMapset.ImageHdr.xdim)
                    End If

                    'then here are scaled for the screen

                    .MaskMapset.ZoomParams.ImageZoomULy = (.ZoomParameters.WindowZoomULyGeo - .MaskMapset.ZoomParams.ImageZoomULyGeo) * .ZoomParameters.ZoomFactor
                    ' The mask uses the same screen scaling as the rasters, with the shared
                    ' ZoomFactor and ScreenPixelSizeGeoX.
                    .MaskMapset.ZoomParams.ImageZoomLRy = (.ZoomParameters.WindowZoomULyGeo - .MaskMapset.ZoomParams.ImageZoomLRyGeo) * .ZoomParameters.ZoomFactor
                    .MaskMapset.ZoomParams.ImageZoomULx = (.MaskMapset.ZoomParams.ImageZoomULxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
                    .MaskMapset.ZoomParams.ImageZoomLRx = (.MaskMapset.ZoomParams.ImageZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
                    'zoomfactor = Ld/Lw  (Ld is the dimension in the image map coords (eg meters) and Lw is the dimension in screen pixels )
                    .MaskMapset.ZoomParams.ImageZoomFactor = (.MaskMapset.ImageHdr.xdim / .ScreenPixelSizeGeoX)

                    ' Mask rows and columns round to the nearest centre in the same way as the
                    ' rasters' rows and columns.
                    .MaskMapset.ZoomParams.ImageULzoomRow = CInt((.MaskMapset.ImageHdr.ulymap - .MaskMapset.ZoomParams.ImageZoomULyGeo) / .MaskMapset.ImageHdr.ydim)
                    .MaskMapset.ZoomParams.ImageLRzoomRow = CInt((.MaskMapset.ImageHdr.ulymap - .MaskMapset.ZoomParams.ImageZoomLRyGeo) / .MaskMapset.ImageHdr.ydim)

                    .MaskMapset.ZoomParams.ImageULzoomCol = CInt((.MaskMapset.ZoomParams.ImageZoomULxGeo - .MaskMapset.ImageHdr.ulxmap) / .MaskMapset.ImageHdr.xdim)
                    .MaskMapset.ZoomParams.ImageLRzoomCol = CInt((.MaskMapset.ZoomParams.ImageZoomLRxGeo - .MaskMapset.ImageHdr.ulxmap) / .MaskMapset.ImageHdr.xdim)
                End If

            Next

        End With


        ' Returns the parameters just updated; callers may assign them back or ignore them.
        Return fromForm.ZoomParameters

    End Function


End Module
