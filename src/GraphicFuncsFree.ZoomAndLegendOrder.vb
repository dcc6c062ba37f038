' Loads one raster grid and the region set's vector outline maps into a spatial data viewer form,
' builds its legend order, renders every layer into a PNG next to the grid file and then shows or
' disposes the form. The form's MapDisplayIndex and MapDisplayDataType arrays are parallel and
' 1-based: slot i is legend position i, and the two values say which layer and which kind sits
' there. Every legend mover here rewrites both arrays together and treats TotalNumberOfMaps as the
' last valid slot. The zoom routines turn geographic corners into pixel offsets from the window's
' upper-left corner using the form's ZoomFactor.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports gisfunctions
Partial Module GraphicFuncsFree

    ''' <summary>
    ''' Takes the window corners straight from the header cell-centre values, so with ulx 30, ncols
    ''' 100 and xdim 0.5 the window runs from 30 to 80. It has no SaveGraphic switch, so the PNG is
    ''' always written.
    ''' </summary>
    Public Sub DisplayFreeMapGraphic_old(ByRef adisplay As frmSpatialDataViewer,
                                     ByVal imageFileToDisplay As String,
                                     ByVal thecolortablefile_or_ramp_and_numclasses As String,
                                     ByVal aregionset As RegionSet,
                                     Optional ByVal displaygraphic As Boolean = False,
                                     Optional ByVal useMask As Boolean = False,
                                     Optional ByVal maskfilename As String = "",
                                     Optional ByVal DisplayAsDialog As Boolean = True,
                                     Optional ByVal RasterMapDisplayText As String = "",
                                     Optional ByVal MapLineThickness As Integer = -9,
                                     Optional ByVal uLxGeo As Single = 0.0, Optional ByVal ULyGeo As Single = 0.0, Optional ByVal LRxGeo As Single = 0.0, Optional ByVal LRyGeo As Single = 0.0,
                                     Optional ByVal MapR As Integer = -9,
                                     Optional ByVal MapG As Integer = -9,
                                     Optional ByVal MapB As Integer = -9,
                                     Optional VectorMapGraphicsAlreadySet As Boolean = False)
        Dim loopindex As Int32

        Dim i As Int32
        Dim aMapIO As New gisfunctions.MapIO

        adisplay.MaskImageName = maskfilename
        adisplay.UseMask = useMask

        Dim maskMapfilecount As Int32

        'Get Map Info
        Dim abilheader As gisTypes.BilHeader = MapIO.ReadBil_HeaderFile(imageFileToDisplay)
        Dim baseImage(,) As Int16
        Dim baseImageFile As String
        Dim AVectorMapSet As gisTypes.VectorMapSet

        Dim gg As Graphics
        Dim aColumnGraphic As gisTypes.CategoryGraphics
        Dim msMapImage As System.Drawing.Image
        Dim MaxExistingVectorMaps As Int32
        Dim filenameforImage As String

        ' All four corners zero means no window was given, so the whole grid is used: right edge
        ' is ulx plus ncols times xdim, and bottom is uly minus nrows times ydim because Y falls
        ' going down.
        If uLxGeo = 0.0 And ULyGeo = 0.0 And LRxGeo = 0.0 And LRyGeo = 0.0 Then 'if none specified load in whole image
            uLxGeo = abilheader.ulxmap
            ULyGeo = abilheader.ulymap
            LRxGeo = abilheader.ulxmap + abilheader.ncols * abilheader.xdim
            LRyGeo = abilheader.ulymap - abilheader.nrows * abilheader.ydim
        End If

        ' An existing file is taken as a colour table; any other text must be "ramp:classes".
        If IO.File.Exists(thecolortablefile_or_ramp_and_numclasses) Then
            LoadImage2(adisplay, imageFileToDisplay, 1, thecolortablefile_or_ramp_and_numclasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)

        Else
            Dim TheSplits() As String
            ' "ramp:8" splits into two parts and gives colour ramp "ramp" with 8 classes. A string
            ' with no colon or with more than one colon exits at once, leaving the form neither
            ' shown nor disposed. A non-numeric class count makes CInt throw.
            TheSplits = thecolortablefile_or_ramp_and_numclasses.Split(":")
            Dim numclasses As Integer
            Dim colorramp As String
            If TheSplits.GetUpperBound(0) = 1 Then
                numclasses = CInt(TheSplits(1))
                colorramp = TheSplits(0)
                LoadImage2(colorramp, adisplay, imageFileToDisplay, 1, 1, numclasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)
            Else
                Exit Sub
            End If
        End If
        ' Only the first raster slot is renamed, since LoadImage2 is always called with raster
        ' index 1.
        If Not RasterMapDisplayText = "" Then
            adisplay.RasterMaps(1).DisplayName = RasterMapDisplayText
        End If
       
        ' The default vector style has a fully transparent white fill and an opaque black line of
        ' thickness 0, with points drawn as 5-unit squares. -9 in the optional arguments means
        ' keep these defaults.
        aColumnGraphic.FromValue = 1
        aColumnGraphic.ToValue = 1
        aColumnGraphic.FillAlpha = 0
        aColumnGraphic.FillRed = 255
        aColumnGraphic.FillGreen = 255
        aColumnGraphic.FillBlue = 255
        aColumnGraphic.LineAlpha = 255
        aColumnGraphic.LineRed = 0
        aColumnGraphic.LineGreen = 0
        aColumnGraphic.LineBlue = 0
        aColumnGraphic.LineThickness = 0.0
        aColumnGraphic.PointSize = 5
        aColumnGraphic.PointSymbol_Type = gisTypes.PointSymbolType.Square
        If Not MapLineThickness = -9 Then
            aColumnGraphic.LineThickness = MapLineThickness
        End If
        ' The line colour is replaced only when all three channels are given; setting just MapR
        ' leaves the line black.
        If Not MapR = -9 And Not MapG = -9 And Not MapB = -9 Then
            aColumnGraphic.LineRed = MapR
            aColumnGraphic.LineGreen = MapG
            aColumnGraphic.LineBlue = MapB
        End If

        'Set up the Vector Map Layers
        maskMapfilecount = aregionset.defaultMapFile.GetUpperBound(0)
        ' Vector slot 0 is left empty, and slots 1 to the region set's upper bound receive its
        ' default map file entries.
        ReDim adisplay.VectorMaps(maskMapfilecount)
        For i = 1 To maskMapfilecount
            adisplay.VectorMaps(i) = aregionset.defaultMapFile(i)
        Next
        If IsNothing(adisplay.VectorMaps) Then
            MaxExistingVectorMaps = 0
            ReDim adisplay.VectorMaps(0)
        Else
            MaxExistingVectorMaps = adisplay.VectorMaps.GetUpperBound(0)
        End If

        Dim TempMap As gisTypes.VectorMapSet
        For i = 1 To MaxExistingVectorMaps
            ' A copy is taken before the read so that, when the caller has already styled the
            ' maps, the caller's graphics and feature values can be put back over whatever the
            ' read leaves in place.
            TempMap = adisplay.VectorMaps(i)
            gisfunctions.MapIO.ReadVectorFileForDisplay(adisplay.VectorMaps(i), adisplay.VectorMaps(i).MapFileName)
            If VectorMapGraphicsAlreadySet Then
                adisplay.VectorMaps(i).MapGraphics = TempMap.MapGraphics
                adisplay.VectorMaps(i).FeatureValuesOfInterest = TempMap.FeatureValuesOfInterest
            End If
        Next
        adisplay.NumberOfVectorMaps = MaxExistingVectorMaps
        adisplay.TotalNumberOfMaps = adisplay.NumberOfVectorMaps
        ' Maps that have no MapGraphics get the default style, while styled maps are recoloured
        ' from their own first graphic entry.
        If Not VectorMapGraphicsAlreadySet Then
            For loopindex = 1 To adisplay.VectorMaps.GetUpperBound(0)
                If IsNothing(adisplay.VectorMaps(loopindex).MapGraphics) Then
                    GiveMapSetUniColor(adisplay.VectorMaps(loopindex), aColumnGraphic)
                Else
                    GiveMapSetUniColor(adisplay.VectorMaps(loopindex), adisplay.VectorMaps(loopindex).MapGraphics(1))
                End If
            Next
        End If

        If IsNothing(adisplay.VectorMaps) = False Then
            adisplay.NumberOfVectorMaps = adisplay.VectorMaps.GetUpperBound(0)
        Else
            adisplay.NumberOfVectorMaps = 0
        End If
        'Move up the arrays starting index
        If adisplay.NumberOfVectorMaps > 0 Then
            ' One extra slot past the vector maps is reserved for the raster layer.
            ReDim Preserve adisplay.MapDisplayIndex(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapDisplayDataType(adisplay.TotalNumberOfMaps + 1)
            adisplay.MapDisplayIndex(adisplay.MapDisplayIndex.GetUpperBound(0)) = adisplay.NumberOfVectorMaps
            adisplay.MapDisplayDataType(adisplay.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
            MoveLayerToTopOfLegend(adisplay, adisplay.MapDisplayIndex.GetUpperBound(0))
            ' Vector map i goes to legend slot i. When this loop ends, loopindex is one past the
            ' last vector slot, and the raster entry below depends on that value.
            For loopindex = 1 To adisplay.VectorMaps.GetUpperBound(0)
                adisplay.MapDisplayIndex(loopindex) = loopindex
                adisplay.MapDisplayDataType(loopindex) = DisplayDataType.VectorMap
            Next
        End If

        'Write the image File
        adisplay.TotalNumberOfMaps += 1
        ' The raster takes the slot after the vectors, pointing at raster 1. With 3 vector maps,
        ' slots 1 to 3 hold vectors 1 to 3 and slot 4 holds the image, so TotalNumberOfMaps
        ' becomes 4.
        adisplay.MapDisplayIndex(loopindex) = 1
        adisplay.MapDisplayDataType(loopindex) = DisplayDataType.Image
        ' Drops the last four characters, such as ".bil", and adds ".png", so "d:\x\grid.bil"
        ' becomes "d:\x\grid.png".
        filenameforImage = Left(imageFileToDisplay, Len(imageFileToDisplay) - 4) & ".png"

        ' The bitmap matches the picture box size, and PaintPicBoxByteGeneric0 draws every layer
        ' in legend order onto it.
        msMapImage = New Bitmap(adisplay.PictureBox1.Width, adisplay.PictureBox1.Height)
        gg = Graphics.FromImage(msMapImage)
        PaintPicBoxByteGeneric0(gg, adisplay)
        ' Backslashes become the platform's separator so the save path also works where "/" is the
        ' separator.
        msMapImage.Save(filenameforImage.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
        adisplay.PictureBox1.Refresh()

        If displaygraphic = True Then
            ' ShowDialog blocks until the user closes the form. If it throws, the form is shown
            ' modelessly instead so the map still appears.
            If DisplayAsDialog Then
                Try
                    adisplay.ShowDialog()
                Catch ex As Exception
                    adisplay.Show()
                    adisplay.BringToFront()
                End Try

            Else
                adisplay.Show()
                adisplay.BringToFront()
            End If
        Else

            ' With displaygraphic False the result is only the PNG. The caller's form is disposed
            ' here and can't be shown again afterwards.
            adisplay.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Works like DisplayFreeMapGraphic_old, with these differences: the window reaches the outer
    ''' cell edges, MapIsHidden and ShowLabel are resized with the legend, and the PNG is written
    ''' only when SaveGraphic is True. Passing displaygraphic False still disposes adisplay, which
    ''' was passed ByRef.
    ''' </summary>
    Public Sub DisplayFreeMapGraphic(ByRef adisplay As frmSpatialDataViewer,
                                     ByVal imageFileToDisplay As String,
                                     ByVal thecolortablefile_or_ramp_and_numclasses As String,
                                     ByVal aregionset As RegionSet,
                                     Optional ByVal displaygraphic As Boolean = False,
                                     Optional ByVal useMask As Boolean = False,
                                     Optional ByVal maskfilename As String = "",
                                     Optional ByVal DisplayAsDialog As Boolean = True,
                                     Optional ByVal RasterMapDisplayText As String = "",
                                     Optional ByVal MapLineThickness As Integer = -9,
                                     Optional ByVal uLxGeo As Single = 0.0, Optional ByVal ULyGeo As Single = 0.0, Optional ByVal LRxGeo As Single = 0.0, Optional ByVal LRyGeo As Single = 0.0,
                                     Optional ByVal MapR As Integer = -9,
                                     Optional ByVal MapG As Integer = -9,
                                     Optional ByVal MapB As Integer = -9,
                                     Optional VectorMapGraphicsAlreadySet As Boolean = False,
                                     Optional SaveGraphic As Boolean = True)
        Dim loopindex As Int32

        Dim i As Int32
        Dim aMapIO As New gisfunctions.MapIO

        ' The form is repainted before its mask settings and layers are replaced.
        adisplay.PictureBox1.Refresh()
        adisplay.Refresh()

        adisplay.MaskImageName = maskfilename
        adisplay.UseMask = useMask

        Dim maskMapfilecount As Int32

        'Get Map Info
        Dim abilheader As gisTypes.BilHeader = MapIO.ReadBil_HeaderFile(imageFileToDisplay)
        Dim baseImage(,) As Int16
        Dim baseImageFile As String
        Dim AVectorMapSet As gisTypes.VectorMapSet

        Dim gg As Graphics
        Dim aColumnGraphic As gisTypes.CategoryGraphics
        Dim msMapImage As System.Drawing.Image
        Dim MaxExistingVectorMaps As Int32
        Dim filenameforImage As String

        ' All four zero means no window was given, so the full grid extent comes from the header,
        ' out to the outer cell edges half a cell beyond the outer cell centres. For example, ulx
        ' 30, ncols 100, xdim 0.5 gives ULx 29.75 and LRx 79.75. Y decreases downward.
        If uLxGeo = 0.0 And ULyGeo = 0.0 And LRxGeo = 0.0 And LRyGeo = 0.0 Then 'if none specified load in whole image
            uLxGeo = abilheader.ulxmap - abilheader.xdim / 2
            ULyGeo = abilheader.ulymap + abilheader.ydim / 2
            LRxGeo = abilheader.ulxmap + abilheader.ncols * abilheader.xdim - abilheader.xdim / 2
            LRyGeo = abilheader.ulymap - abilheader.nrows * abilheader.ydim + abilheader.ydim / 2
        End If

        ' A path that names an existing file is used as a colour table. Otherwise the text must
        ' have the form "ramp:classes".
        If IO.File.Exists(thecolortablefile_or_ramp_and_numclasses) Then
            LoadImage2(adisplay, imageFileToDisplay, 1, thecolortablefile_or_ramp_and_numclasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)

        Else
            Dim TheSplits() As String
            TheSplits = thecolortablefile_or_ramp_and_numclasses.Split(":")
            Dim numclasses As Integer
            Dim colorramp As String
            ' Exactly one colon is required, so "ramp:8" loads 8 classes. Any other shape of text
            ' returns here before any layer is set up.
            If TheSplits.GetUpperBound(0) = 1 Then
                numclasses = CInt(TheSplits(1))
                colorramp = TheSplits(0)
                LoadImage2(colorramp, adisplay, imageFileToDisplay, 1, 1, numclasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)
            Else
                Exit Sub
            End If
        End If
        If Not RasterMapDisplayText = "" Then
            adisplay.RasterMaps(1).DisplayName = RasterMapDisplayText
        End If

        aColumnGraphic.FromValue = 1
        aColumnGraphic.ToValue = 1
        aColumnGraphic.FillAlpha = 0
        aColumnGraphic.FillRed = 255
        aColumnGraphic.FillGreen = 255
        aColumnGraphic.FillBlue = 255
        aColumnGraphic.LineAlpha = 255
        aColumnGraphic.LineRed = 0
        aColumnGraphic.LineGreen = 0
        aColumnGraphic.LineBlue = 0
        aColumnGraphic.LineThickness = 0.0
        aColumnGraphic.PointSize = 5
        aColumnGraphic.PointSymbol_Type = gisTypes.PointSymbolType.Square
        If Not MapLineThickness = -9 Then
            aColumnGraphic.LineThickness = MapLineThickness
        End If
        ' The line colour changes only when MapR, MapG and MapB are all set to something other
        ' than -9.
        If Not MapR = -9 And Not MapG = -9 And Not MapB = -9 Then
            aColumnGraphic.LineRed = MapR
            aColumnGraphic.LineGreen = MapG
            aColumnGraphic.LineBlue = MapB
        End If

        'Set up the Vector Map Layers
        maskMapfilecount = aregionset.defaultMapFile.GetUpperBound(0)
        ' This replaces any vector maps the form already had with the region set's default map
        ' files.
        ReDim adisplay.VectorMaps(maskMapfilecount)
        For i = 1 To maskMapfilecount
            adisplay.VectorMaps(i) = aregionset.defaultMapFile(i)
        Next
        If IsNothing(adisplay.VectorMaps) Then
            MaxExistingVectorMaps = 0
            ReDim adisplay.VectorMaps(0)
        Else
            MaxExistingVectorMaps = adisplay.VectorMaps.GetUpperBound(0)
        End If

        Dim TempMap As gisTypes.VectorMapSet
        For i = 1 To MaxExistingVectorMaps
            TempMap = adisplay.VectorMaps(i)
            ' Each map is read from its own MapFileName. With VectorMapGraphicsAlreadySet, the
            ' saved copy's graphics and feature values are restored over the freshly read ones.
            gisfunctions.MapIO.ReadVectorFileForDisplay(adisplay.VectorMaps(i), adisplay.VectorMaps(i).MapFileName)
            If VectorMapGraphicsAlreadySet Then
                adisplay.VectorMaps(i).MapGraphics = TempMap.MapGraphics
                adisplay.VectorMaps(i).FeatureValuesOfInterest = TempMap.FeatureValuesOfInterest
            End If
        Next
        adisplay.NumberOfVectorMaps = MaxExistingVectorMaps
        adisplay.TotalNumberOfMaps = adisplay.NumberOfVectorMaps
        ' Without caller styling, each map's line colour comes either from the default style built
        ' above or from its own first MapGraphics entry.
        If Not VectorMapGraphicsAlreadySet Then
            For loopindex = 1 To adisplay.VectorMaps.GetUpperBound(0)
                If IsNothing(adisplay.VectorMaps(loopindex).MapGraphics) Then
                    GiveMapSetUniColor(adisplay.VectorMaps(loopindex), aColumnGraphic)
                Else
                    GiveMapSetUniColor(adisplay.VectorMaps(loopindex), adisplay.VectorMaps(loopindex).MapGraphics(1))
                End If
            Next
        End If

        If IsNothing(adisplay.VectorMaps) = False Then
            adisplay.NumberOfVectorMaps = adisplay.VectorMaps.GetUpperBound(0)
        Else
            adisplay.NumberOfVectorMaps = 0
        End If
        'Move up the arrays starting index
        If adisplay.NumberOfVectorMaps > 0 Then
            ' Both legend arrays and MapIsHidden get room for every vector map plus the raster
            ' slot. ShowLabel is sized only for the vector maps.
            ReDim Preserve adisplay.MapDisplayIndex(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapDisplayDataType(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapIsHidden(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.ShowLabel(adisplay.NumberOfVectorMaps)
            adisplay.MapDisplayIndex(adisplay.MapDisplayIndex.GetUpperBound(0)) = adisplay.NumberOfVectorMaps
            adisplay.MapDisplayDataType(adisplay.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap

            MoveLayerToTopOfLegend(adisplay, adisplay.MapDisplayIndex.GetUpperBound(0))
            ' Vector i takes legend slot i, which leaves loopindex at the count plus one for the
            ' raster entry below.
            For loopindex = 1 To adisplay.VectorMaps.GetUpperBound(0)
                adisplay.MapDisplayIndex(loopindex) = loopindex
                adisplay.MapDisplayDataType(loopindex) = DisplayDataType.VectorMap
            Next
        End If

        'Write the image File
        adisplay.TotalNumberOfMaps += 1
        ' The raster is placed last in the legend and refers to RasterMaps(1), the only raster
        ' this routine loads.
        adisplay.MapDisplayIndex(loopindex) = 1
        adisplay.MapDisplayDataType(loopindex) = DisplayDataType.Image
        filenameforImage = Left(imageFileToDisplay, Len(imageFileToDisplay) - 4) & ".png"

        msMapImage = New Bitmap(adisplay.PictureBox1.Width, adisplay.PictureBox1.Height)
        gg = Graphics.FromImage(msMapImage)
        PaintPicBoxByteGeneric0(gg, adisplay)
        ' The bitmap is always painted, even when SaveGraphic is False, but it is written to disk
        ' only when SaveGraphic is True.
        If SaveGraphic Then
            msMapImage.Save(filenameforImage.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
        End If
        adisplay.PictureBox1.Refresh()
        adisplay.Refresh()

        If displaygraphic = True Then
            If DisplayAsDialog Then
                Try
                    adisplay.ShowDialog()
                Catch ex As Exception
                    adisplay.Show()
                    adisplay.BringToFront()
                End Try

            Else
                ' The modeless path shows the form a second time if the first Show throws, then
                ' brings it to the front.
                Try
                    adisplay.Show()
                Catch ex As Exception
                    adisplay.Show()
                End Try

                adisplay.BringToFront()
            End If
        Else

            ' Disposing here means the form serves only to render the PNG when the caller doesn't
            ' want it displayed.
            adisplay.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Pixel offset equals geographic distance from the window's upper-left corner times
    ''' ZoomFactor, with Y measured downward. For window ULy 100, zoom box top 90 and factor 2,
    ''' ZoomYul is 20. For window ULx 10 and box left 15, ZoomXul is 10.
    ''' </summary>
    Public Sub CalcZoomXY_ULandLRfromGeo(ByRef aZoomParameters As GraphicsClass.WindowZoomParams)

        aZoomParameters.ZoomYul = (aZoomParameters.WindowZoomULyGeo - aZoomParameters.ZoomYulGeo) * aZoomParameters.ZoomFactor
        aZoomParameters.ZoomXul = (aZoomParameters.ZoomXulGeo - aZoomParameters.WindowZoomULxGeo) * aZoomParameters.ZoomFactor
        aZoomParameters.ZoomYlr = (aZoomParameters.WindowZoomULyGeo - aZoomParameters.ZoomYlrGeo) * aZoomParameters.ZoomFactor
        aZoomParameters.ZoomXlr = (aZoomParameters.ZoomXlrGeo - aZoomParameters.WindowZoomULxGeo) * aZoomParameters.ZoomFactor
    End Sub
    ''' <summary>
    ''' Uses the same conversion as CalcZoomXY_ULandLRfromGeo, applied to the raster at imageidx and
    ''' measured against the form's current zoom window, so it must run after ZoomParameters is
    ''' updated.
    ''' </summary>
    Public Sub CalcImageZoomXY_ULandLR(ByRef fromForm As frmSpatialDataViewer, ByVal imageidx As Integer)

        With fromForm
            .RasterMaps(imageidx).ZoomParams.ImageZoomULy = (.ZoomParameters.WindowZoomULyGeo - .RasterMaps(imageidx).ZoomParams.ImageZoomULyGeo) * .ZoomParameters.ZoomFactor
            .RasterMaps(imageidx).ZoomParams.ImageZoomLRy = (.ZoomParameters.WindowZoomULyGeo - .RasterMaps(imageidx).ZoomParams.ImageZoomLRyGeo) * .ZoomParameters.ZoomFactor
            .RasterMaps(imageidx).ZoomParams.ImageZoomULx = (.RasterMaps(imageidx).ZoomParams.ImageZoomULxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
            .RasterMaps(imageidx).ZoomParams.ImageZoomLRx = (.RasterMaps(imageidx).ZoomParams.ImageZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
        End With
    End Sub
    ''' <summary>
    ''' Uses the same conversion for the mask layer, giving the mask's pixel corners in the same
    ''' frame as the rasters so the two line up.
    ''' </summary>
    Public Sub CalcMaskImageZoomXY_ULandLR(ByRef fromForm As frmSpatialDataViewer)

        With fromForm
            .MaskMapset.ZoomParams.ImageZoomULy = (.ZoomParameters.WindowZoomULyGeo - .MaskMapset.ZoomParams.ImageZoomULyGeo) * .ZoomParameters.ZoomFactor
            .MaskMapset.ZoomParams.ImageZoomLRy = (.ZoomParameters.WindowZoomULyGeo - .MaskMapset.ZoomParams.ImageZoomLRyGeo) * .ZoomParameters.ZoomFactor
            .MaskMapset.ZoomParams.ImageZoomULx = (.MaskMapset.ZoomParams.ImageZoomULxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
            .MaskMapset.ZoomParams.ImageZoomLRx = (.MaskMapset.ZoomParams.ImageZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo) * .ZoomParameters.ZoomFactor
        End With
    End Sub

    ''' <summary>
    ''' Finds the first legend slot that holds an image and moves the layer at idx_to_move up to it,
    ''' shifting the layers in between down by one. Nothing happens when only one map is loaded. If
    ''' no slot holds an image, firstRasterIdx stays 0 and is passed on unchanged.
    ''' </summary>
    Public Sub MoveRasterLayerToFirstRasterInLegend(ByRef fromForm As frmSpatialDataViewer, ByVal idx_to_move As Integer)

        Dim firstRasterIdx As Integer
        Dim rasteridx As Integer
        With fromForm
            If .TotalNumberOfMaps > 1 Then
                For rasteridx = 1 To .TotalNumberOfMaps
                    If .MapDisplayDataType(rasteridx) = DisplayDataType.Image Then
                        firstRasterIdx = rasteridx
                        Exit For
                    End If
                Next
                MoveLayerUpToNumberX_OnLegend(fromForm, idx_to_move, firstRasterIdx)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Snapshot copies are needed because shifting in place would overwrite entries before they are
    ''' read. For order A, B, C, D and idx_to_move 3, the result is C, A, B, D: slots after
    ''' idx_to_move keep their layers. Index 0 of each snapshot stays 0 because the copy starts at
    ''' 1. An idx_to_move above TotalNumberOfMaps leaves the legend unchanged.
    ''' </summary>
    Public Sub MoveLayerToTopOfLegend(ByRef fromForm As frmSpatialDataViewer, ByVal idx_to_move As Integer)
        Dim i As Integer
        With fromForm
            If .TotalNumberOfMaps >= idx_to_move Then

                Dim tempLayerData(.MapDisplayIndex.GetUpperBound(0)) As Integer
                Dim tempDisplayData(.MapDisplayDataType.GetUpperBound(0)) As Integer
                Array.Copy(.MapDisplayIndex, 1, tempLayerData, 1, .MapDisplayIndex.GetUpperBound(0))
                Array.Copy(.MapDisplayDataType, 1, tempDisplayData, 1, .MapDisplayDataType.GetUpperBound(0))

                .MapDisplayIndex(1) = tempLayerData(idx_to_move)
                .MapDisplayDataType(1) = tempDisplayData(idx_to_move)

                For i = 2 To idx_to_move
                    .MapDisplayIndex(i) = tempLayerData(i - 1)
                    .MapDisplayDataType(i) = tempDisplayData(i - 1)
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Swaps the layer with the one below it in both arrays and redraws the picture box. The check
    ''' against TotalNumberOfMaps makes the last slot a no-op.
    ''' </summary>
    Public Sub MoveLayer1Down(ByRef fromForm As frmSpatialDataViewer, ByVal idx_to_move As Integer)
        Dim temp_index As Integer
        Dim temp_dataType As Integer

        With fromForm
            If .TotalNumberOfMaps > idx_to_move Then
                temp_index = .MapDisplayIndex(idx_to_move + 1)
                temp_dataType = .MapDisplayDataType(idx_to_move + 1)
                .MapDisplayIndex(idx_to_move + 1) = .MapDisplayIndex(idx_to_move)
                .MapDisplayDataType(idx_to_move + 1) = .MapDisplayDataType(idx_to_move)
                .MapDisplayIndex(idx_to_move) = temp_index
                .MapDisplayDataType(idx_to_move) = temp_dataType
                fromForm.PictureBox1.Refresh()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Swaps the layer with the one above it and redraws the picture box. Slot 1 is already at the
    ''' top, so nothing changes.
    ''' </summary>
    Public Sub MoveLayer1Up(ByRef fromForm As frmSpatialDataViewer, ByVal idx_to_move As Integer)
        Dim temp_index As Integer
        Dim temp_dataType As Integer

        With fromForm
            If idx_to_move > 1 Then

                temp_index = .MapDisplayIndex(idx_to_move - 1)
                temp_dataType = .MapDisplayDataType(idx_to_move - 1)
                .MapDisplayIndex(idx_to_move - 1) = .MapDisplayIndex(idx_to_move)
                .MapDisplayDataType(idx_to_move - 1) = .MapDisplayDataType(idx_to_move)
                .MapDisplayIndex(idx_to_move) = temp_index
                .MapDisplayDataType(idx_to_move) = temp_dataType
                fromForm.PictureBox1.Refresh()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Generalises MoveLayerToTopOfLegend to target slot NumberX. For order A, B, C, D with
    ''' idx_to_move 4 and NumberX 2, the result is A, D, B, C. It acts only when the layer is
    ''' currently below NumberX and within TotalNumberOfMaps, so it never moves a layer down.
    ''' </summary>
    Public Sub MoveLayerUpToNumberX_OnLegend(ByRef fromForm As frmSpatialDataViewer, ByVal idx_to_move As Integer, ByVal NumberX As Integer)
        Dim i As Integer
        With fromForm
            If .TotalNumberOfMaps >= idx_to_move Then
                If idx_to_move > NumberX Then

                    Dim tempLayerData(.MapDisplayIndex.GetUpperBound(0)) As Integer
                    Dim tempDisplayData(.MapDisplayDataType.GetUpperBound(0)) As Integer
                    ' Copies slots 1 to the upper bound so that the shift below reads the original
                    ' order.
                    Array.Copy(.MapDisplayIndex, 1, tempLayerData, 1, .MapDisplayIndex.GetUpperBound(0))
                    Array.Copy(.MapDisplayDataType, 1, tempDisplayData, 1, .MapDisplayDataType.GetUpperBound(0))

                    .MapDisplayIndex(NumberX) = tempLayerData(idx_to_move)
                    .MapDisplayDataType(NumberX) = tempDisplayData(idx_to_move)

                    ' Each slot from NumberX+1 to idx_to_move takes the layer that sat one slot
                    ' above it before the move.
                    For i = NumberX + 1 To idx_to_move
                        .MapDisplayIndex(i) = tempLayerData(i - 1)
                        .MapDisplayDataType(i) = tempDisplayData(i - 1)
                    Next
                End If
            End If
        End With
    End Sub

End Module
