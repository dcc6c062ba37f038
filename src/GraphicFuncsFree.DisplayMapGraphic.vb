Imports gisfunctions
Imports GeoCLIMv1.GraphicFuncs
Imports GeoCLIMv1.FileFunctions
Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO
Imports System.Drawing.Imaging
Imports System.IO
Partial Module GraphicFuncsFree


    ''' <summary>
    ''' Recentres the current zoom rectangle on the clicked pixel, keeping its geographic width and
    ''' height, then stretches one side so the rectangle has the same aspect ratio as the drawing
    ''' area.
    ''' </summary>
    Public Sub GetFreeNewZoomPoint(ByVal e As Point, ByVal fromForm As frmSpatialDataViewer)
        'this function gets the new zoom rectangle for the current map based on the new center point
        Dim movescale As Single = 1 'ex-parameter for faster or slower zoom. I've made it to be always 1 just to match the UI
        Dim diffX As Double
        Dim diffy As Double
        Dim currentcenterX As Double
        Dim currentCenterY As Double
        Dim newllx As Double
        Dim newlly As Double
        Dim newurx As Double
        Dim newury As Double
        Dim aDisplay As frmSpatialDataViewer = fromForm
        'calculate basic diffs for moving the center
        currentcenterX = (e.X - aDisplay.ZoomParameters.ZoomXul) / aDisplay.ZoomParameters.ZoomFactor + aDisplay.ZoomParameters.ZoomXulGeo
        ' Screen y grows downward and geo y grows upward, so the pixel offset is subtracted from
        ' the upper-left geo y.
        currentCenterY = aDisplay.ZoomParameters.ZoomYulGeo - (e.Y - aDisplay.ZoomParameters.ZoomYul) / aDisplay.ZoomParameters.ZoomFactor
        ' With movescale 1 the new rectangle has half the current width and half the current
        ' height on each side of the click, so the extent size is unchanged. newllx and newlly
        ' hold the upper-left corner, as the assignments below show.
        newllx = currentcenterX - (aDisplay.ZoomParameters.ZoomXlrGeo - aDisplay.ZoomParameters.ZoomXulGeo) / (movescale * 2)
        newlly = currentCenterY + (aDisplay.ZoomParameters.ZoomYulGeo - aDisplay.ZoomParameters.ZoomYlrGeo) / (movescale * 2)
        newurx = currentcenterX + (aDisplay.ZoomParameters.ZoomXlrGeo - aDisplay.ZoomParameters.ZoomXulGeo) / (movescale * 2)
        newury = currentCenterY - (aDisplay.ZoomParameters.ZoomYulGeo - aDisplay.ZoomParameters.ZoomYlrGeo) / (movescale * 2)


        'and create the new geo parameters for the zoom rectangle
        aDisplay.ZoomParameters.ZoomXulGeo = newllx
        aDisplay.ZoomParameters.ZoomYulGeo = newlly
        aDisplay.ZoomParameters.ZoomXlrGeo = newurx
        aDisplay.ZoomParameters.ZoomYlrGeo = newury

        'mod to check if the zoom rectangle aspect ratio is the same as the current window
        diffX = aDisplay.ZoomParameters.ZoomXlrGeo - aDisplay.ZoomParameters.ZoomXulGeo
        diffy = aDisplay.ZoomParameters.ZoomYulGeo - aDisplay.ZoomParameters.ZoomYlrGeo
        Dim diffytemp As Double
        Dim difXPrime As Double
        ' difXPrime is the pixels per geo unit if the width fills AvailableWidth. diffytemp is the
        ' pixel height the rectangle would then need.
        difXPrime = aDisplay.ZoomParameters.AvailableWidth / diffX 'scaling factor
        diffytemp = difXPrime * diffy

        ' If the needed height does not fit, height limits the scale and the x extent is widened
        ' to fill the window. For example, AvailableWidth 800, AvailableHeight 600 and a 40 by 40
        ' geo rectangle give diffytemp 800, so ZoomFactor becomes 600 / 40 = 15 and the right edge
        ' moves to ZoomXulGeo + 800 / 15, about 53.3 units.
        If diffytemp >= aDisplay.ZoomParameters.AvailableHeight Then
            'set new zoom params
            aDisplay.ZoomParameters.WindowZoomULyGeo = aDisplay.ZoomParameters.ZoomYulGeo 'Windows zoom parameters are the geo coordinates of where the map has been zoomed too on the screen i.e. the whole map may be at a zoom factor 
            'of 0.04 and will only occupy a sub-part of the screen. The window zoom parameters keep track of the portion of the screen actually occupied by the zoomed map.
            aDisplay.ZoomParameters.WindowZoomLRyGeo = aDisplay.ZoomParameters.ZoomYlrGeo
            aDisplay.ZoomParameters.ZoomFactor = aDisplay.ZoomParameters.AvailableHeight / (aDisplay.ZoomParameters.WindowZoomULyGeo - aDisplay.ZoomParameters.WindowZoomLRyGeo) 'assume request was to zoom to maximum all it can fit within the window
            aDisplay.ZoomParameters.WindowZoomULxGeo = aDisplay.ZoomParameters.ZoomXulGeo
            aDisplay.ZoomParameters.WindowZoomLRxGeo = aDisplay.ZoomParameters.ZoomXulGeo + aDisplay.ZoomParameters.AvailableWidth / aDisplay.ZoomParameters.ZoomFactor
        Else
            aDisplay.ZoomParameters.WindowZoomULxGeo = aDisplay.ZoomParameters.ZoomXulGeo
            aDisplay.ZoomParameters.WindowZoomLRxGeo = aDisplay.ZoomParameters.ZoomXlrGeo
            aDisplay.ZoomParameters.ZoomFactor = aDisplay.ZoomParameters.AvailableWidth / (aDisplay.ZoomParameters.WindowZoomLRxGeo - aDisplay.ZoomParameters.WindowZoomULxGeo)
            aDisplay.ZoomParameters.WindowZoomULyGeo = aDisplay.ZoomParameters.ZoomYulGeo
            aDisplay.ZoomParameters.WindowZoomLRyGeo = aDisplay.ZoomParameters.ZoomYulGeo - aDisplay.ZoomParameters.AvailableHeight / aDisplay.ZoomParameters.ZoomFactor
        End If
        ' The zoom rectangle takes the window-fitted extent so it matches the window's aspect
        ' ratio. This must happen before CalcZoomXY_ULandLRfromGeo, which works from these geo
        ' values.
        aDisplay.ZoomParameters.ZoomXlrGeo = aDisplay.ZoomParameters.WindowZoomLRxGeo
        aDisplay.ZoomParameters.ZoomYlrGeo = aDisplay.ZoomParameters.WindowZoomLRyGeo
        aDisplay.ZoomParameters.ZoomXulGeo = aDisplay.ZoomParameters.WindowZoomULxGeo
        aDisplay.ZoomParameters.ZoomYulGeo = aDisplay.ZoomParameters.WindowZoomULyGeo


        CalcZoomXY_ULandLRfromGeo(fromForm.ZoomParameters)
        checkFreeZoomParams(fromForm)

        Exit Sub



    End Sub

    ''' <summary>
    ''' Loads the raster with a colour table or ramp, reloads the vector layers already on the form,
    ''' orders the layers with the raster last, saves a PNG beside the raster, and then shows or
    ''' disposes the form.
    ''' </summary>
    Public Sub DisplayFreeMapGraphicWithEditing(ByRef adisplay As frmSpatialDataViewer, ByVal VectorIndexToEdit As Integer, ByVal imageFileToDisplay As String, _
                                                ByVal thecolortablefile_or_ramp_and_numclasses As String, Optional ByVal displaygraphic As Boolean = False, _
                                                Optional ByVal useMask As Boolean = False, Optional ByVal maskfilename As String = "", Optional ByVal DisplayAsDialog As Boolean = True, _
                                                Optional ByVal RasterMapDisplayText As String = "")
        'this function assumes that maps to be displayed on the map graphics have been selected, the color tables selected and the map extents selected
        'current number of maps/graphics

        'Let's build the image to save as graphic
        Dim myBilMapIO As New gisfunctions.MapIO()

        adisplay.MaskImageName = maskfilename
        adisplay.UseMask = useMask


        Dim midx As Integer
        Dim cCats As CategoryGraphics

        '--------------------------------
        'RASTER GRAPHICS DISPLAY
        Dim aBilHeader As gisfunctions.gisTypes.BilHeader
        ' The extent comes from the BIL header. Rows run downward, so y is reduced by nrows times
        ' ydim. For example, ulxmap -20, ncols 400 and xdim 0.1 give 20, and ulymap 40, nrows 300
        ' and ydim 0.1 give 10.
        aBilHeader = MapIO.ReadBil_HeaderFile(imageFileToDisplay)


        Dim ulxgeo As Single = aBilHeader.ulxmap - aBilHeader.xdim / 2
        Dim ulygeo As Single = aBilHeader.ulymap + aBilHeader.ydim / 2
        Dim lrxgeo As Single
        Dim lrygeo As Single
        lrxgeo = aBilHeader.ulxmap + aBilHeader.ncols * aBilHeader.xdim - aBilHeader.xdim / 2
        lrygeo = aBilHeader.ulymap - aBilHeader.nrows * aBilHeader.ydim + aBilHeader.ydim / 2

        'the image could have been read by gdal and the image file was a geotiff
        If File.Exists(thecolortablefile_or_ramp_and_numclasses) = True Then
            LoadImage2(adisplay, imageFileToDisplay, 1, thecolortablefile_or_ramp_and_numclasses, ulxgeo, ulygeo, lrxgeo, lrygeo)
        Else ' it is a let's assume it is a color ramp name : number of classes. Badly coded but works for now.
            Dim tempo() As String
            Dim colortabletofind As String
            Dim colortableNumClasses As Integer = 0
            tempo = thecolortablefile_or_ramp_and_numclasses.Split(":")
            If (tempo.GetUpperBound(0) = 1) Then
                ' CType throws if the part after the colon is not an integer. For example, a path
                ' that does not exist, such as one starting with a drive letter, splits into two
                ' parts and fails here.
                colortableNumClasses = CType(tempo(1), Integer)
                colortabletofind = tempo(0)
            Else
                Exit Sub
            End If
            LoadImage2(colortabletofind, adisplay, imageFileToDisplay, 1, 1, colortableNumClasses, ulxgeo, ulygeo, lrxgeo, lrygeo)
        End If
        
        


        'Move the displayed matrix containing the main raster to the top
        'Assume vector layers were used to mask or extract classes of the main raster layer to one category

        If RasterMapDisplayText <> "" Then
            adisplay.RasterMaps(1).DisplayName = RasterMapDisplayText
        End If

        ' This default style has a transparent fill and an opaque black line. It is used only for
        ' vector sets that have no MapGraphics.
        cCats.FromValue = 1 'only one category
        cCats.ToValue = 1
        cCats.FillAlpha = 0
        cCats.FillRed = 255
        cCats.FillGreen = 255
        cCats.FillBlue = 255
        cCats.LineAlpha = 255
        cCats.LineRed = 0
        cCats.LineGreen = 0
        cCats.LineBlue = 0
        cCats.LineThickness = 0
        cCats.PointSize = 5
        cCats.PointSymbol_Type = PointSymbolType.Square


        Dim VectorMapCount As Integer 'keeps track of how many vector graphics we had before the function call
        Dim otherVectorindex As Integer
        ' VectorMaps is used 1-based with slot 0 unused, so GetUpperBound is the layer count. When
        ' the array is Nothing it gets only slot 0, the count is 0 and the loops below do not run.
        If (IsNothing(adisplay.VectorMaps)) Then
            VectorMapCount = 0
            ReDim adisplay.VectorMaps(VectorMapCount)
        Else
            VectorMapCount = adisplay.VectorMaps.GetUpperBound(0)
        End If

        'Note Earlier adisplay.VectorMaps set to nothing in the calling function
        For otherVectorindex = 1 To VectorMapCount
            'if empty vector map set, then graphics, these data are not in the structure yet, nor have they been read
            ReadVectorFileForDisplay(adisplay.VectorMaps(otherVectorindex), adisplay.VectorMaps(otherVectorindex).MapFileName)

        Next
        adisplay.NumberOfVectorMaps = VectorMapCount
        adisplay.TotalNumberOfMaps = adisplay.NumberOfVectorMaps 'no more default display of the main raster layer

        For midx = 1 To adisplay.VectorMaps.GetUpperBound(0)
            If IsNothing(adisplay.VectorMaps(midx).MapGraphics) Then
                GiveMapSetUniColor(adisplay.VectorMaps(midx), cCats)
            Else
                ' A set that already has graphics is recoloured with its first category.
                GiveMapSetUniColor(adisplay.VectorMaps(midx), adisplay.VectorMaps(midx).MapGraphics(1)) 'I think is just to give all of the same color..
            End If

        Next

        '--------------------------------
        'VECTOR GRAPHICS DISPLAY

        If Not IsNothing(adisplay.VectorMaps) Then
            ' The count is taken again from the array after the reads, since later sizing depends
            ' on it.
            adisplay.NumberOfVectorMaps = adisplay.VectorMaps.GetUpperBound(0) 'this redundant but important
        Else
            adisplay.NumberOfVectorMaps = 0
        End If


        ' Layer slots are 1-based and sized TotalNumberOfMaps + 1, one more than the vector count,
        ' so the raster has a slot after the vectors. The top slot first holds the last vector and
        ' is moved to the top of the legend. The loop then rewrites slots 1 to N with vectors in
        ' order.
        If adisplay.NumberOfVectorMaps > 0 Then 'move to after raster


            ReDim Preserve adisplay.MapDisplayIndex(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapDisplayDataType(adisplay.TotalNumberOfMaps + 1)
            adisplay.MapDisplayIndex(adisplay.MapDisplayIndex.GetUpperBound(0)) = adisplay.NumberOfVectorMaps
            adisplay.MapDisplayDataType(adisplay.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
            MoveLayerToTopOfLegend(adisplay, adisplay.MapDisplayIndex.GetUpperBound(0))



            For midx = 1 To adisplay.VectorMaps.GetUpperBound(0)

                adisplay.MapDisplayIndex(midx) = midx
                adisplay.MapDisplayDataType(midx) = DisplayDataType.VectorMap
            Next

        End If
        ' After a For loop, midx is one past its upper bound, so here it equals NumberOfVectorMaps
        ' + 1, or 1 with no vectors. That is the slot for the raster, which has data type 1 and
        ' index 1. For example, with two vectors, slots 1 and 2 are vectors 1 and 2, slot 3 is the
        ' raster, and TotalNumberOfMaps is 3.
        adisplay.TotalNumberOfMaps += 1
        adisplay.MapDisplayIndex(midx) = 1
        adisplay.MapDisplayDataType(midx) = DisplayDataType.Image 'the midx here should be equal to the nummap



        'Let's build the image to save as graphic

        Dim filetosave As String

        ' The last four characters, taken as the extension, are replaced, so "name.bil" is saved
        ' as "name.png" next to the input and overwrites any file of that name. Names shorter than
        ' four characters make Left throw.
        filetosave = Left(imageFileToDisplay, Len(imageFileToDisplay) - 4) & ".png"


        Dim img As Image
        ' The saved image is rendered at the current PictureBox size, so its resolution follows
        ' the window size.
        img = New Bitmap(adisplay.PictureBox1.Width, adisplay.PictureBox1.Height)
        Dim newdisplay As Graphics = Graphics.FromImage(img)
        PaintPicBoxByteGeneric0(newdisplay, adisplay)
        img.Save(filetosave.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Png)

        

        If displaygraphic = True Then
            ' ShowDialog throws if the form is already visible. The catch then falls back to a
            ' modeless Show.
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
            ' When the map is only saved, the form is disposed, so the caller's reference must not
            ' be used afterwards.
            adisplay.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Loads one vector map with a single black category of line thickness 2 and zooms to it.
    ''' </summary>
    Public Sub DisplayFreeVectorMapGraphic(ByRef adisplay As frmSpatialDataViewer, ByVal aMapName As String, Optional ByVal displaygraphic As Boolean = False, _
                                           Optional ByVal DisplayAsDialog As Boolean = True, Optional ByVal MapLineThickness As Integer = -9, _
                                           Optional ByVal uLxGeo As Single = 0, Optional ByVal ULyGeo As Single = 0, Optional ByVal LRxGeo As Single = 0, _
                                           Optional ByVal LRyGeo As Single = 0, Optional ByVal MapR As Integer = -9, Optional ByVal MapG As Integer = -9, _
                                           Optional ByVal MapB As Integer = -9, Optional ByVal VectorMapGraphicsAlreadySet As Boolean = False) 'Displays a single vector map with a default color

        Dim cCats As CategoryGraphics


        cCats.FromValue = 1 'only one category
        cCats.ToValue = 1
        cCats.FillAlpha = 0
        cCats.FillRed = 255
        cCats.FillGreen = 255
        cCats.FillBlue = 255
        cCats.LineAlpha = 255
        cCats.LineRed = 0
        cCats.LineGreen = 0
        cCats.LineBlue = 0
        cCats.LineThickness = 2
        cCats.PointSize = 5
        cCats.PointSymbol_Type = PointSymbolType.Square

        Dim results As Boolean = False

        results = LoadUniClassVectorMap(adisplay, aMapName, cCats)

        ' The new layer is taken from slot NumberOfVectorMaps, and the map is zoomed to it only if
        ' loading succeeded.
        If results = True Then
            Dim alayer As VectorMapSet
            alayer = adisplay.VectorMaps(adisplay.NumberOfVectorMaps)
            ZoomMapExtent(adisplay, alayer)
        End If

        Dim currentulxgeo As Double
        currentulxgeo = adisplay.ZoomParameters.ZoomXulGeo
        ' This runs the zoom-extent button's click handler.
        adisplay.ToolStripButtonZoomExtent.PerformClick()

        If displaygraphic = True Then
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
            adisplay.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Loads the raster with the fifth LoadImage2 argument set to 4 instead of 1, and lets the
    ''' caller set the vector line colour and thickness and keep existing vector graphics.
    ''' </summary>
    Public Sub DisplayFreeMapGraphicUnique(ByRef adisplay As frmSpatialDataViewer, ByVal imageFileToDisplay As String, _
                                           ByVal thecolortablefile_or_ramp_and_numclasses As String, Optional ByVal displaygraphic As Boolean = False, _
                                           Optional ByVal useMask As Boolean = False, Optional ByVal maskfilename As String = "", Optional ByVal DisplayAsDialog As Boolean = True, Optional ByVal RasterMapDisplayText As String = "", _
                                           Optional ByVal MapLineThickness As Integer = -9, Optional ByVal uLxGeo As Single = 0, Optional ByVal ULyGeo As Single = 0, _
                                           Optional ByVal LRxGeo As Single = 0, Optional ByVal LRyGeo As Single = 0, Optional ByVal MapR As Integer = -9, Optional ByVal MapG As Integer = -9, _
                                           Optional ByVal MapB As Integer = -9, Optional ByVal VectorMapGraphicsAlreadySet As Boolean = False, Optional ByVal SaveGraphic As Boolean = True)
        'What is different about this function compared to DisplayFreeMapGraphic is that is basically adds vector graphics that have one class, and no legend, not classes. It basically allows 
        'different maps to be added on the display for additive purposes.
        'this function assumes that maps to be displayed on the map graphics have been selected, the color tables selected and the map extents selected
        'current number of maps/graphics

        'Let's build the image to save as graphic
        Dim myBilMapIO As New gisfunctions.MapIO()
        Dim midx As Integer
        Dim cCats As CategoryGraphics
        Dim backupVectorGraphic As VectorMapSet

        ' The form is repainted before the new raster is loaded.
        adisplay.PictureBox1.Refresh()
        adisplay.Refresh()
        adisplay.MaskImageName = maskfilename
        adisplay.UseMask = useMask

        Dim aBilHeader As gisfunctions.gisTypes.BilHeader
        aBilHeader = MapIO.ReadBil_HeaderFile(imageFileToDisplay)


        ' All four extents at zero means no extent was given, so the raster's own extent is used.
        ' An exact 0,0,0,0 extent therefore cannot be requested.
        If uLxGeo = 0 And ULyGeo = 0 And LRxGeo = 0 And LRyGeo = 0 Then ' we will assume map extents to be the imageFileToDisplay and no raster graphic has yet been displayed on the graphic canvas
            uLxGeo = aBilHeader.ulxmap - aBilHeader.xdim / 2
            ULyGeo = aBilHeader.ulymap + aBilHeader.ydim / 2
            LRxGeo = aBilHeader.ulxmap + aBilHeader.ncols * aBilHeader.xdim - aBilHeader.xdim / 2
            LRyGeo = aBilHeader.ulymap - aBilHeader.nrows * aBilHeader.ydim + aBilHeader.ydim / 2
        End If

        'the image could have been read by gdal and the image file was a geotiff
        If File.Exists(thecolortablefile_or_ramp_and_numclasses) = True Then
            LoadImage2(adisplay, imageFileToDisplay, 1, thecolortablefile_or_ramp_and_numclasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)
        Else ' it is a let's assume it is a color ramp name : number of classes. Badly coded but works for now.
            Dim tempo() As String
            Dim colortabletofind As String
            Dim colortableNumClasses As Integer = 0
            tempo = thecolortablefile_or_ramp_and_numclasses.Split(":")
            If (tempo.GetUpperBound(0) = 1) Then
                colortableNumClasses = CType(tempo(1), Integer)
                colortabletofind = tempo(0)
            Else
                Exit Sub
            End If
            LoadImage2(colortabletofind, adisplay, imageFileToDisplay, 1, 4, colortableNumClasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)

        End If
        
        


        'Move the displayed matrix containing the main raster to the top
        'Assume vector layers were used to mask or extract classes of the main raster layer to one category
        If RasterMapDisplayText <> "" Then
            adisplay.RasterMaps(1).DisplayName = RasterMapDisplayText
        End If
        
        cCats.FromValue = 1 'only one category
        cCats.ToValue = 1
        cCats.FillAlpha = 0
        cCats.FillRed = 255
        cCats.FillGreen = 255
        cCats.FillBlue = 255
        cCats.LineAlpha = 255
        cCats.LineRed = 0
        cCats.LineGreen = 0
        cCats.LineBlue = 0
        cCats.LineThickness = 0
        cCats.PointSize = 5
        cCats.PointSymbol_Type = PointSymbolType.Square


        ' -9 means keep the default. The colour is applied only when all three components are
        ' given.
        If MapLineThickness <> -9 Then
            cCats.LineThickness = MapLineThickness
        End If
        If MapR <> -9 And MapG <> -9 And MapB <> -9 Then
            cCats.LineRed = MapR
            cCats.LineGreen = MapG
            cCats.LineBlue = MapB
        End If

        Dim VectorMapCount As Integer 'keeps track of how many vector graphics we had before the function call
        Dim otherVectorindex As Integer

        If (IsNothing(adisplay.VectorMaps)) Then
            VectorMapCount = 0
            ReDim adisplay.VectorMaps(VectorMapCount)
        Else
            VectorMapCount = adisplay.VectorMaps.GetUpperBound(0)
        End If

        'Note Earlier adisplay.VectorMaps set to nothing in the calling function

        For otherVectorindex = 1 To VectorMapCount
            'if empty vector map set, then graphics, these data are not in the structure yet, nor have they been read
            backupVectorGraphic = adisplay.VectorMaps(otherVectorindex)
            ReadVectorFileForDisplay(adisplay.VectorMaps(otherVectorindex), adisplay.VectorMaps(otherVectorindex).MapFileName)
            If VectorMapGraphicsAlreadySet Then
                adisplay.VectorMaps(otherVectorindex).MapGraphics = backupVectorGraphic.MapGraphics
                adisplay.VectorMaps(otherVectorindex).FeatureValuesOfInterest = backupVectorGraphic.FeatureValuesOfInterest
            End If
        Next
        adisplay.NumberOfVectorMaps = VectorMapCount
        adisplay.TotalNumberOfMaps = adisplay.NumberOfVectorMaps
        ' When the graphics were kept, midx is set only by the layer loop below, so the raster
        ' slot relies on that loop having run.
        If Not VectorMapGraphicsAlreadySet Then
            For midx = 1 To adisplay.VectorMaps.GetUpperBound(0)
                If IsNothing(adisplay.VectorMaps(midx).MapGraphics) Then
                    GiveMapSetUniColor(adisplay.VectorMaps(midx), cCats)
                Else
                    GiveMapSetUniColor(adisplay.VectorMaps(midx), adisplay.VectorMaps(midx).MapGraphics(1)) 'I think is just to give all of the same color..
                End If

            Next
        End If

        '--------------------------------
        'VECTOR GRAPHICS DISPLAY

        If Not IsNothing(adisplay.VectorMaps) Then
            adisplay.NumberOfVectorMaps = adisplay.VectorMaps.GetUpperBound(0) 'this redundant but important
        Else
            adisplay.NumberOfVectorMaps = 0
        End If


        If adisplay.NumberOfVectorMaps > 0 Then 'move to after raster


            ReDim Preserve adisplay.MapDisplayIndex(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapDisplayDataType(adisplay.TotalNumberOfMaps + 1)
            ' MapIsHidden follows the size of the layer-order arrays. ShowLabel has one slot per
            ' vector map.
            ReDim Preserve adisplay.MapIsHidden(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.ShowLabel(adisplay.NumberOfVectorMaps)

            adisplay.MapDisplayIndex(adisplay.MapDisplayIndex.GetUpperBound(0)) = adisplay.NumberOfVectorMaps
            adisplay.MapDisplayDataType(adisplay.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
            MoveLayerToTopOfLegend(adisplay, adisplay.MapDisplayIndex.GetUpperBound(0))


            For midx = 1 To adisplay.VectorMaps.GetUpperBound(0)

                adisplay.MapDisplayIndex(midx) = midx
                adisplay.MapDisplayDataType(midx) = DisplayDataType.VectorMap
            Next


        End If
        adisplay.TotalNumberOfMaps += 1
        ' This uses the same raster slot rule as in DisplayFreeMapGraphicWithEditing.
        adisplay.MapDisplayIndex(midx) = 1
        adisplay.MapDisplayDataType(midx) = DisplayDataType.Image 'the midx here should be equal to the nummap


        'Let's build the image to save as graphic

        Dim filetosave As String
        filetosave = Left(imageFileToDisplay, Len(imageFileToDisplay) - 4) & ".png"


        Dim img As Image
        img = New Bitmap(adisplay.PictureBox1.Width, adisplay.PictureBox1.Height)
        Dim newdisplay As Graphics = Graphics.FromImage(img)
        PaintPicBoxByteGeneric0(newdisplay, adisplay)
        ' The bitmap is still rendered when SaveGraphic is false, but no file is written.
        If SaveGraphic Then
            img.Save(filetosave.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Png)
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
                ' A failed Show is tried once more before the form is brought to the front.
                Try
                    adisplay.Show()
                Catch ex As Exception
                    adisplay.Show()
                End Try

                adisplay.BringToFront()
            End If

        Else
            adisplay.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Same flow as DisplayFreeMapGraphicUnique, except that the ramp load argument depends on
    ''' DisplayUniqueClasses.
    ''' </summary>
    Public Sub DisplayFreeMapGraphic(ByRef adisplay As frmSpatialDataViewer, ByVal imageFileToDisplay As String, _
                                     ByVal thecolortablefile_or_ramp_and_numclasses As String, Optional ByVal displaygraphic As Boolean = False, _
                                     Optional ByVal useMask As Boolean = False, Optional ByVal maskfilename As String = "", Optional ByVal DisplayAsDialog As Boolean = True, Optional ByVal RasterMapDisplayText As String = "", _
                                     Optional ByVal MapLineThickness As Integer = -9, Optional ByVal uLxGeo As Single = 0, Optional ByVal ULyGeo As Single = 0, _
                                     Optional ByVal LRxGeo As Single = 0, Optional ByVal LRyGeo As Single = 0, Optional ByVal MapR As Integer = -9, Optional ByVal MapG As Integer = -9, _
                                     Optional ByVal MapB As Integer = -9, Optional ByVal VectorMapGraphicsAlreadySet As Boolean = False, Optional ByVal SaveGraphic As Boolean = True, _
                                     Optional ByVal DisplayUniqueClasses As Boolean = False)
        'this function assumes that maps to be displayed on the map graphics have been selected, the color tables selected and the map extents selected
        'current number of maps/graphics

        'Let's build the image to save as graphic
        Dim myBilMapIO As New gisfunctions.MapIO()
        Dim midx As Integer
        Dim cCats As CategoryGraphics
        Dim backupVectorGraphic As VectorMapSet

        adisplay.PictureBox1.Refresh()
        adisplay.Refresh()
        adisplay.MaskImageName = maskfilename
        adisplay.UseMask = useMask

        Dim aBilHeader As gisfunctions.gisTypes.BilHeader
        aBilHeader = MapIO.ReadBil_HeaderFile(imageFileToDisplay)


        If uLxGeo = 0 And ULyGeo = 0 And LRxGeo = 0 And LRyGeo = 0 Then ' we will assume map extents to be the imageFileToDisplay and no raster graphic has yet been displayed on the graphic canvas
            uLxGeo = aBilHeader.ulxmap - aBilHeader.xdim / 2
            ULyGeo = aBilHeader.ulymap + aBilHeader.ydim / 2
            LRxGeo = aBilHeader.ulxmap + aBilHeader.ncols * aBilHeader.xdim - aBilHeader.xdim / 2
            LRyGeo = aBilHeader.ulymap - aBilHeader.nrows * aBilHeader.ydim + aBilHeader.ydim / 2
        End If

        'the image could have been read by gdal and the image file was a geotiff
        If File.Exists(thecolortablefile_or_ramp_and_numclasses) = True Then
            LoadImage2(adisplay, imageFileToDisplay, 1, thecolortablefile_or_ramp_and_numclasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)
        Else ' it is a let's assume it is a color ramp name : number of classes. Badly coded but works for now.
            Dim tempo() As String
            Dim colortabletofind As String
            Dim colortableNumClasses As Integer = 0
            tempo = thecolortablefile_or_ramp_and_numclasses.Split(":")
            If (tempo.GetUpperBound(0) = 1) Then
                colortableNumClasses = CType(tempo(1), Integer)
                colortabletofind = tempo(0)
            Else
                Exit Sub
            End If
            ' DisplayUniqueClasses selects 4 instead of 1 as the fifth LoadImage2 argument, the
            ' value DisplayFreeMapGraphicUnique always uses.
            If DisplayUniqueClasses = False Then
                LoadImage2(colortabletofind, adisplay, imageFileToDisplay, 1, 1, colortableNumClasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)
            Else
                LoadImage2(colortabletofind, adisplay, imageFileToDisplay, 1, 4, colortableNumClasses, uLxGeo, ULyGeo, LRxGeo, LRyGeo)
            End If

        End If

        'Move the displayed matrix containing the main raster to the top
        'Assume vector layers were used to mask or extract classes of the main raster layer to one category
        If RasterMapDisplayText <> "" Then
            adisplay.RasterMaps(1).DisplayName = RasterMapDisplayText
        End If

        


        cCats.FromValue = 1 'only one category
        cCats.ToValue = 1
        cCats.FillAlpha = 0
        cCats.FillRed = 255
        cCats.FillGreen = 255
        cCats.FillBlue = 255
        cCats.LineAlpha = 255
        cCats.LineRed = 0
        cCats.LineGreen = 0
        cCats.LineBlue = 0
        cCats.LineThickness = 0
        cCats.PointSize = 5
        cCats.PointSymbol_Type = PointSymbolType.Square


        If MapLineThickness <> -9 Then
            cCats.LineThickness = MapLineThickness
        End If
        If MapR <> -9 And MapG <> -9 And MapB <> -9 Then
            cCats.LineRed = MapR
            cCats.LineGreen = MapG
            cCats.LineBlue = MapB
        End If

        Dim VectorMapCount As Integer 'keeps track of how many vector graphics we had before the function call
        Dim otherVectorindex As Integer

        If (IsNothing(adisplay.VectorMaps)) Then
            VectorMapCount = 0
            ReDim adisplay.VectorMaps(VectorMapCount)
        Else
            VectorMapCount = adisplay.VectorMaps.GetUpperBound(0)
        End If

        'Note Earlier adisplay.VectorMaps set to nothing in the calling function

        For otherVectorindex = 1 To VectorMapCount
            'if empty vector map set, then graphics, these data are not in the structure yet, nor have they been read
            backupVectorGraphic = adisplay.VectorMaps(otherVectorindex)
            ReadVectorFileForDisplay(adisplay.VectorMaps(otherVectorindex), adisplay.VectorMaps(otherVectorindex).MapFileName)

            If VectorMapGraphicsAlreadySet Then
                adisplay.VectorMaps(otherVectorindex).MapGraphics = backupVectorGraphic.MapGraphics
                adisplay.VectorMaps(otherVectorindex).FeatureValuesOfInterest = backupVectorGraphic.FeatureValuesOfInterest
            End If
        Next
        adisplay.NumberOfVectorMaps = VectorMapCount
        adisplay.TotalNumberOfMaps = adisplay.NumberOfVectorMaps
        If Not VectorMapGraphicsAlreadySet Then

            For midx = 1 To adisplay.VectorMaps.GetUpperBound(0)
                If IsNothing(adisplay.VectorMaps(midx).MapGraphics) Then
                    GiveMapSetUniColor(adisplay.VectorMaps(midx), cCats)
                Else
                    GiveMapSetUniColor(adisplay.VectorMaps(midx), adisplay.VectorMaps(midx).MapGraphics(1)) 'I think is just to give all of the same color..
                End If

            Next

        End If

        '--------------------------------
        'VECTOR GRAPHICS DISPLAY

        If Not IsNothing(adisplay.VectorMaps) Then
            adisplay.NumberOfVectorMaps = adisplay.VectorMaps.GetUpperBound(0) 'this redundant but important
        Else
            adisplay.NumberOfVectorMaps = 0
        End If


        If adisplay.NumberOfVectorMaps > 0 Then 'move to after raster


            ' This uses the same 1-based layout as above: vectors in slots 1 to N and the raster
            ' in slot N + 1.
            ReDim Preserve adisplay.MapDisplayIndex(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapDisplayDataType(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.MapIsHidden(adisplay.TotalNumberOfMaps + 1)
            ReDim Preserve adisplay.ShowLabel(adisplay.NumberOfVectorMaps)

            adisplay.MapDisplayIndex(adisplay.MapDisplayIndex.GetUpperBound(0)) = adisplay.NumberOfVectorMaps
            adisplay.MapDisplayDataType(adisplay.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
            MoveLayerToTopOfLegend(adisplay, adisplay.MapDisplayIndex.GetUpperBound(0))


            For midx = 1 To adisplay.VectorMaps.GetUpperBound(0)

                adisplay.MapDisplayIndex(midx) = midx
                adisplay.MapDisplayDataType(midx) = DisplayDataType.VectorMap
            Next


        End If
        adisplay.TotalNumberOfMaps += 1
        adisplay.MapDisplayIndex(midx) = 1
        adisplay.MapDisplayDataType(midx) = DisplayDataType.Image 'the midx here should be equal to the nummap


        'Let's build the image to save as graphic

        Dim filetosave As String
        filetosave = Left(imageFileToDisplay, Len(imageFileToDisplay) - 4) & ".png"

        Dim img As Image
        img = New Bitmap(adisplay.PictureBox1.Width, adisplay.PictureBox1.Height)
        Dim newdisplay As Graphics = Graphics.FromImage(img)
        PaintPicBoxByteGeneric0(newdisplay, adisplay)
        ' The bitmap is still rendered when SaveGraphic is false, but no file is written.
        If SaveGraphic Then
            img.Save(filetosave.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Png)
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
                Try
                    adisplay.Show()
                Catch ex As Exception
                    adisplay.Show()
                End Try

                adisplay.BringToFront()
            End If

        Else
            adisplay.Dispose()
        End If


    End Sub

End Module
