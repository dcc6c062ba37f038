' Renders an interpolated BIL raster with the drought-response colour table beneath the user's
' vector layers, optionally adds a station point layer, paints the result off-screen and saves it
' as a PNG. Both overloads follow the same order of steps. They work out the view extent, load the
' raster into a new viewer form, load the layers listed in the shared userMaps array and recolour
' them, and append the station layer if asked. They then fill the viewer's display-order arrays,
' paint and save. The second overload takes the station shapefile path directly, can frame the
' view on the stations, and names the PNG after that shapefile.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.Math
Imports Microsoft.VisualBasic


Module MakeIREdisplay

#Region "IRE"


    ''' <summary>
    ''' Creates a graphic for Probabilistic Drought Analysis Section (IRE, Yield, and Standard Score)
    ''' </summary>
    ''' <param name="outputfile">Name of the interpolated bil file</param>
    ''' <param name="writeCointerpStats">Cointerpolation statistics file</param>
    Public Sub MakeIREgraphic(ByVal outputfile As String, ByVal writeCointerpStats As Boolean, Optional ByVal displaygraphic As Boolean = False, Optional ByVal useMask As Boolean = False, Optional ByVal maskname As String = "")

        ' The viewer form is used as a container of layer state and as a paint target; it is only
        ' shown when displaygraphic is True and is disposed otherwise.
        Dim sdvDroughtResponse As New frmSpatialDataViewer
        Dim screenshot As Image
        Dim grphDDM As System.Drawing.Graphics
        Dim mapio As New gisfunctions.MapIO

        ' Loads colorTableFiles, which is indexed just below to pick the raster colour table.
        Call readParamColorTables()

        ' The BIL header supplies the upper-left corner, the cell sizes and the row and column
        ' counts used to derive the full raster extent.
        Dim header As gisfunctions.gisTypes.BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(outputfile)

        Dim i, j As Integer
        Dim mapview_llx, mapview_lly, mapview_urx, mapview_ury As Single
        Dim screenshotfilename As String
        Dim LineColor As System.Drawing.Color
        Dim LineThickness As Single
        Dim PointSize As Single
        Dim PointSymbol_Type As Integer

        Dim SelectedCategory As gisfunctions.gisTypes.CategoryGraphics

        ' The extent is built from the upper-left corner plus the grid size; for example ulxmap
        ' 10, ncols 200 and xdim 0.5 give a right edge of 10 + 200 * 0.5 = 110, and y runs
        ' downward by nrows * ydim.
        mapview_llx = header.ulxmap
        mapview_ury = header.ulymap
        mapview_urx = header.ulxmap + header.ncols * header.xdim
        mapview_lly = header.ulymap - header.nrows * header.ydim

        
        Dim colortable As String = colorTableFiles(3, 2)       'set to drought-response.ct
        ' Band 1 of the raster is loaded with the chosen colour table and clipped to the computed
        ' view window.
        LoadImage2(sdvDroughtResponse, outputfile, 1, colortable, mapview_llx, mapview_ury, mapview_urx, mapview_lly)

        ' Style for the user layers: fill alpha 0 makes polygons transparent so the raster shows
        ' through, and only black outlines and 5-unit square points are drawn.
        SelectedCategory.FromValue = 1
        SelectedCategory.ToValue = 1
        SelectedCategory.FillAlpha = 0
        SelectedCategory.FillRed = 255
        SelectedCategory.FillGreen = 255
        SelectedCategory.FillBlue = 255
        SelectedCategory.LineAlpha = 255
        SelectedCategory.LineRed = 0
        SelectedCategory.LineGreen = 0
        SelectedCategory.LineBlue = 0
        SelectedCategory.LineThickness = 0.0!
        SelectedCategory.PointSize = 5!
        SelectedCategory.PointSymbol_Type = gisfunctions.gisTypes.PointSymbolType.Square
        


        Dim numuserlayers As Integer
        ' userMaps is treated as 1-based, so its upper bound is the number of user layers and
        ' element 0 is never read; an upper bound of 0 means no user layers are drawn.
        numuserlayers = GISfuncs.userMaps.GetUpperBound(0)


        ' VectorMaps is sized to match userMaps so that index j in both refers to the same layer.
        ReDim sdvDroughtResponse.VectorMaps(numuserlayers)

        For j = 1 To numuserlayers

            gisfunctions.MapIO.ReadVectorFileForDisplay(sdvDroughtResponse.VectorMaps(j), userMaps(j).MapFileName)

        Next

        ' At this point only the user layers exist, so the vector count and the total map count
        ' are the same.
        sdvDroughtResponse.NumberOfVectorMaps = userMaps.GetUpperBound(0)

        sdvDroughtResponse.TotalNumberOfMaps = sdvDroughtResponse.NumberOfVectorMaps


        ' Every user layer receives the same uniform style set above.
        For i = 1 To sdvDroughtResponse.VectorMaps.GetUpperBound(0)
            GiveMapSetUniColor(sdvDroughtResponse.VectorMaps(i), SelectedCategory)
        Next

        'If an stations shapefile have been created, then add it to the graphic
        If writeCointerpStats = True Then
            ' The station shapefile is assumed to sit beside the raster with the same base name;
            ' the last four characters, such as ".bil", are replaced by ".shp".
            Dim shapefile As String = Left(outputfile, Len(outputfile) - 4) & ".shp"
            Dim stnMaps As New gisfunctions.gisTypes.VectorMapSet
            gisfunctions.MapIO.ReadShapefile(stnMaps, shapefile)

            'color stations - lines black, fill white, and stn name
            SelectedCategory.FromValue = 1
            SelectedCategory.ToValue = 1
            SelectedCategory.FillAlpha = 255
            SelectedCategory.FillRed = 255
            SelectedCategory.FillGreen = 255
            SelectedCategory.FillBlue = 255
            SelectedCategory.LineAlpha = 255
            SelectedCategory.LineRed = 0
            SelectedCategory.LineGreen = 0
            SelectedCategory.LineBlue = 0
            SelectedCategory.LineThickness = 2.0!
            SelectedCategory.PointSize = 5!
            SelectedCategory.PointSymbol_Type = gisfunctions.gisTypes.PointSymbolType.Square


            Dim fieldname As String = "Station"

            ' Values from the shapefile's "Station" attribute column are attached to the station
            ' layer before its graphics are built from the colour table.
            Dim stnValues As Double()
            stnValues = gisfunctions.DataUtilities.ReadMapDataColumnToArray(shapefile, fieldname, "", "", "", 0)
            stnMaps.FeatureValuesOfInterest = stnValues

            LineColor = Color.FromArgb(255, 0, 0, 0)
            LineThickness = 2
            PointSize = 7
            PointSymbol_Type = gisfunctions.gisTypes.PointSymbolType.Square

            ' Fill colours come from the drought-response colour table; the loop below then
            ' overrides only the outline and marker settings, so fills keep the table colours.
            ReadColortableToMapSetGraphics(stnMaps, colortable)

            ' Every station class gets an opaque black 2-unit outline and a 7-unit square marker.
            For i = 0 To stnMaps.MapGraphics.GetUpperBound(0)


                stnMaps.MapGraphics(i).LineAlpha = 255
                stnMaps.MapGraphics(i).LineRed = LineColor.R
                stnMaps.MapGraphics(i).LineGreen = LineColor.G
                stnMaps.MapGraphics(i).LineBlue = LineColor.B
                stnMaps.MapGraphics(i).LineThickness = LineThickness
                stnMaps.MapGraphics(i).PointSize = PointSize
                stnMaps.MapGraphics(i).PointSymbol_Type = PointSymbol_Type

            Next

            'add a new layer

            Dim lastlayernum As Integer = sdvDroughtResponse.VectorMaps.GetUpperBound(0) + 1

            ' Preserve keeps the user layers, and the station layer goes into the new last slot so
            ' that it is drawn as the topmost vector layer.
            ReDim Preserve sdvDroughtResponse.VectorMaps(lastlayernum)

            sdvDroughtResponse.TotalNumberOfMaps += 1

            sdvDroughtResponse.VectorMaps(lastlayernum) = stnMaps

            Dim newlayer As Integer = sdvDroughtResponse.VectorMaps.GetUpperBound(0)
            sdvDroughtResponse.VectorMaps(newlayer).MapFileName = ""
            sdvDroughtResponse.VectorMaps(newlayer).FileNameRef = "Stations-" & stnMaps.FileNameRef

        End If


        ' NumberOfVectorMaps is recomputed so that it also counts the station layer when one was
        ' added.
        If Not IsNothing(sdvDroughtResponse.VectorMaps) Then
            sdvDroughtResponse.NumberOfVectorMaps = sdvDroughtResponse.VectorMaps.GetUpperBound(0)
        Else
            sdvDroughtResponse.NumberOfVectorMaps = 0
        End If

        If sdvDroughtResponse.NumberOfVectorMaps > 0 Then

            ' The display arrays get one slot past TotalNumberOfMaps. With 3 user layers plus
            ' stations, TotalNumberOfMaps is 4 and these arrays run from 0 to 5.
            ReDim Preserve sdvDroughtResponse.MapDisplayIndex(0 To sdvDroughtResponse.TotalNumberOfMaps + 1)
            ReDim Preserve sdvDroughtResponse.MapDisplayDataType(0 To sdvDroughtResponse.TotalNumberOfMaps + 1)
            ReDim Preserve sdvDroughtResponse.MapIsHidden(0 To sdvDroughtResponse.TotalNumberOfMaps + 1)
            ReDim Preserve sdvDroughtResponse.ShowLabel(0 To sdvDroughtResponse.NumberOfVectorMaps)

            ' The last slot is set to the newest vector layer, and MoveLayerToTopOfLegend is then
            ' given that slot index.
            sdvDroughtResponse.MapDisplayIndex(sdvDroughtResponse.MapDisplayIndex.GetUpperBound(0)) = sdvDroughtResponse.NumberOfVectorMaps
            sdvDroughtResponse.MapDisplayDataType(sdvDroughtResponse.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
            Call GraphicFuncsFree.MoveLayerToTopOfLegend(sdvDroughtResponse, sdvDroughtResponse.MapDisplayIndex.GetUpperBound(0))

            'Set the rest to on 
            For i = 1 To sdvDroughtResponse.VectorMaps.GetUpperBound(0)

                ' Slots 1 to N map one-to-one onto vector layers 1 to N.
                sdvDroughtResponse.MapDisplayIndex(i) = i
                sdvDroughtResponse.MapDisplayDataType(i) = DisplayDataType.VectorMap

            Next

        End If

        ' i still holds the value left by the loop above, one past the last vector layer. In the 3
        ' + stations example, i is 5 and TotalNumberOfMaps becomes 5, so the raster (image 1) is
        ' recorded at index 5.
        sdvDroughtResponse.TotalNumberOfMaps += 1
        sdvDroughtResponse.MapDisplayIndex(i) = 1
        sdvDroughtResponse.MapDisplayDataType(i) = DisplayDataType.Image

        ' The PNG takes the raster's base name, again dropping a four-character extension.
        screenshotfilename = Left(outputfile, Len(outputfile) - 4) & ".png"

        ' The bitmap matches the viewer's picture box size, so the saved image has the same layout
        ' as the on-screen view, even though the form is never shown before this point.
        screenshot = New Bitmap(sdvDroughtResponse.PictureBox1.Width, sdvDroughtResponse.PictureBox1.Height)
        grphDDM = Graphics.FromImage(screenshot)
        PaintPicBoxByteGeneric0(grphDDM, sdvDroughtResponse)
        ' Backslashes are swapped for the platform directory separator so that the path also
        ' resolves where "/" is the separator.
        screenshot.Save(screenshotfilename.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)

        ' Show is modeless, so the form stays open after this method returns; otherwise it is
        ' disposed, because only the saved PNG is needed.
        If displaygraphic = True Then
            sdvDroughtResponse.Show()
        Else
            sdvDroughtResponse.Dispose()

        End If



    End Sub

    ''' <summary>
    ''' Creates a graphic for Probabilistic Drought Analysis Section (IRE, Yield, and Standard Score)
    ''' </summary>
    ''' <param name="outputfile">Name of the interpolated bil file</param>
    ''' <param name="outputshapefile">Name of the interpolation shapefile - used for location on map and for cropping interpolation</param>
    ''' <param name="writeCointerpStats">Cointerpolation statistics file</param>
    Public Sub MakeIREgraphic(ByVal outputfile As String, ByVal outputshapefile As String, ByVal writeCointerpStats As Boolean, Optional ByVal displaygraphic As Boolean = False, Optional ByVal useMask As Boolean = False, Optional ByVal maskname As String = "", Optional ByVal UseStationExtent As Boolean = False)

        ' Same steps as the first overload, with the station shapefile path passed in rather than
        ' derived from the raster name.
        Dim sdvDroughtResponse As New frmSpatialDataViewer
        Dim screenshot As Image
        Dim grphDDM As System.Drawing.Graphics
        Dim mapio As New gisfunctions.MapIO

        ' Unlike the first overload, readParamColorTables is not called here; colorTableFiles is
        ' read as already loaded.
        Dim header As gisfunctions.gisTypes.BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(outputfile)

        Dim i, j As Integer
        Dim mapview_llx, mapview_lly, mapview_urx, mapview_ury As Single
        Dim screenshotfilename As String
        Dim LineColor As System.Drawing.Color
        Dim LineThickness As Single
        Dim PointSize As Single
        Dim PointSymbol_Type As Integer

        Dim SelectedCategory As gisfunctions.gisTypes.CategoryGraphics

        ' Framing the view on the station shapefile is chosen only by UseStationExtent, whether or
        ' not the station layer is drawn.
        If UseStationExtent = True Then

            Dim shapefile As String = outputshapefile
            Dim vmap As New gisfunctions.gisTypes.VectorMapSet
            gisfunctions.MapIO.ReadShapefile(vmap, shapefile)


            Dim overhang_x, overhang_y As Double
            ' The margin is 5% of the station extent on each side; for example, x from 100 to 300
            ' gives an overhang of 10 and a view from 90 to 310.
            overhang_x = (vmap.MapLR.X - vmap.MapUL.X) * 5 / 100
            overhang_y = (vmap.MapUL.Y - vmap.MapLR.Y) * 5 / 100

            ' MapUL supplies the left and top edges and MapLR the right and bottom edges; the
            ' Double results are narrowed to Single.
            mapview_llx = vmap.MapUL.X - overhang_x
            mapview_ury = vmap.MapUL.Y + overhang_y
            mapview_urx = vmap.MapLR.X + overhang_x
            mapview_lly = vmap.MapLR.Y - overhang_y


        Else
            ' Without station framing, the full raster extent from the BIL header is used, as in
            ' the first overload.
            mapview_llx = header.ulxmap
            mapview_ury = header.ulymap
            mapview_urx = header.ulxmap + header.ncols * header.xdim
            mapview_lly = header.ulymap - header.nrows * header.ydim
        End If

        Dim colortable As String = colorTableFiles(3, 2)       'set to drought-response.ct
        ' The raster is clipped to whichever window was chosen, so station framing can crop the
        ' interpolation.
        LoadImage2(sdvDroughtResponse, outputfile, 1, colortable, mapview_llx, mapview_ury, mapview_urx, mapview_lly)

        SelectedCategory.FromValue = 1
        SelectedCategory.ToValue = 1
        SelectedCategory.FillAlpha = 0
        SelectedCategory.FillRed = 255
        SelectedCategory.FillGreen = 255
        SelectedCategory.FillBlue = 255
        SelectedCategory.LineAlpha = 255
        SelectedCategory.LineRed = 0
        SelectedCategory.LineGreen = 0
        SelectedCategory.LineBlue = 0
        SelectedCategory.LineThickness = 0.0!
        SelectedCategory.PointSize = 5!
        SelectedCategory.PointSymbol_Type = gisfunctions.gisTypes.PointSymbolType.Square

        Dim numuserlayers As Integer
        ' As in the first overload, userMaps is read from index 1 and its upper bound sets the
        ' layer count.
        numuserlayers = GISfuncs.userMaps.GetUpperBound(0)


        ReDim sdvDroughtResponse.VectorMaps(numuserlayers)

        For j = 1 To numuserlayers

            gisfunctions.MapIO.ReadVectorFileForDisplay(sdvDroughtResponse.VectorMaps(j), userMaps(j).MapFileName)

        Next

        sdvDroughtResponse.NumberOfVectorMaps = userMaps.GetUpperBound(0)

        sdvDroughtResponse.TotalNumberOfMaps = sdvDroughtResponse.NumberOfVectorMaps


        For i = 1 To sdvDroughtResponse.VectorMaps.GetUpperBound(0)
            GiveMapSetUniColor(sdvDroughtResponse.VectorMaps(i), SelectedCategory)
        Next

        'If an stations shapefile have been created, then add it to the graphic
        If writeCointerpStats = True Then
            ' The same shapefile may already have been read above for the extent; here it is read
            ' again into a separate map set for drawing.
            Dim shapefile As String = outputshapefile
            Dim stnMaps As New gisfunctions.gisTypes.VectorMapSet
            gisfunctions.MapIO.ReadShapefile(stnMaps, shapefile)

            'color stations - lines black, fill white, and stn name
            SelectedCategory.FromValue = 1
            SelectedCategory.ToValue = 1
            SelectedCategory.FillAlpha = 255
            SelectedCategory.FillRed = 255
            SelectedCategory.FillGreen = 255
            SelectedCategory.FillBlue = 255
            SelectedCategory.LineAlpha = 255
            SelectedCategory.LineRed = 0
            SelectedCategory.LineGreen = 0
            SelectedCategory.LineBlue = 0
            SelectedCategory.LineThickness = 2.0!
            SelectedCategory.PointSize = 5!
            SelectedCategory.PointSymbol_Type = gisfunctions.gisTypes.PointSymbolType.Square


            Dim fieldname As String = "Station"

            Dim stnValues As Double()
            stnValues = gisfunctions.DataUtilities.ReadMapDataColumnToArray(shapefile, fieldname, "", "", "", 0)
            stnMaps.FeatureValuesOfInterest = stnValues

            LineColor = Color.FromArgb(255, 0, 0, 0)
            LineThickness = 2
            PointSize = 7
            PointSymbol_Type = gisfunctions.gisTypes.PointSymbolType.Square

            ' As in the first overload, colour table fills are kept, and the loop below makes
            ' outlines and markers uniform.
            ReadColortableToMapSetGraphics(stnMaps, colortable)

            For i = 0 To stnMaps.MapGraphics.GetUpperBound(0)


                stnMaps.MapGraphics(i).LineAlpha = 255
                stnMaps.MapGraphics(i).LineRed = LineColor.R
                stnMaps.MapGraphics(i).LineGreen = LineColor.G
                stnMaps.MapGraphics(i).LineBlue = LineColor.B
                stnMaps.MapGraphics(i).LineThickness = LineThickness
                stnMaps.MapGraphics(i).PointSize = PointSize
                stnMaps.MapGraphics(i).PointSymbol_Type = PointSymbol_Type

            Next

            'add a new layer

            Dim lastlayernum As Integer = sdvDroughtResponse.VectorMaps.GetUpperBound(0) + 1

            ' The station layer is appended last so that it draws above the user layers.
            ReDim Preserve sdvDroughtResponse.VectorMaps(lastlayernum)

            sdvDroughtResponse.TotalNumberOfMaps += 1

            sdvDroughtResponse.VectorMaps(lastlayernum) = stnMaps

            Dim newlayer As Integer = sdvDroughtResponse.VectorMaps.GetUpperBound(0)
            sdvDroughtResponse.VectorMaps(newlayer).MapFileName = ""
            sdvDroughtResponse.VectorMaps(newlayer).FileNameRef = "Stations-" & stnMaps.FileNameRef

        End If


        ' The count is refreshed to include the appended station layer.
        If Not IsNothing(sdvDroughtResponse.VectorMaps) Then
            sdvDroughtResponse.NumberOfVectorMaps = sdvDroughtResponse.VectorMaps.GetUpperBound(0)
        Else
            sdvDroughtResponse.NumberOfVectorMaps = 0
        End If

        If sdvDroughtResponse.NumberOfVectorMaps > 0 Then

            ' Sized one past TotalNumberOfMaps so that the raster entry set after the loop below
            ' fits.
            ReDim Preserve sdvDroughtResponse.MapDisplayIndex(0 To sdvDroughtResponse.TotalNumberOfMaps + 1)
            ReDim Preserve sdvDroughtResponse.MapDisplayDataType(0 To sdvDroughtResponse.TotalNumberOfMaps + 1)
            ReDim Preserve sdvDroughtResponse.MapIsHidden(0 To sdvDroughtResponse.TotalNumberOfMaps + 1)
            ReDim Preserve sdvDroughtResponse.ShowLabel(0 To sdvDroughtResponse.NumberOfVectorMaps)

            sdvDroughtResponse.MapDisplayIndex(sdvDroughtResponse.MapDisplayIndex.GetUpperBound(0)) = sdvDroughtResponse.NumberOfVectorMaps
            sdvDroughtResponse.MapDisplayDataType(sdvDroughtResponse.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
            Call GraphicFuncsFree.MoveLayerToTopOfLegend(sdvDroughtResponse, sdvDroughtResponse.MapDisplayIndex.GetUpperBound(0))

            'Set the rest to on 
            For i = 1 To sdvDroughtResponse.VectorMaps.GetUpperBound(0)

                sdvDroughtResponse.MapDisplayIndex(i) = i
                sdvDroughtResponse.MapDisplayDataType(i) = DisplayDataType.VectorMap

            Next

        End If

        ' The raster entry lands at the index left in i, which equals TotalNumberOfMaps after this
        ' increment.
        sdvDroughtResponse.TotalNumberOfMaps += 1
        sdvDroughtResponse.MapDisplayIndex(i) = 1
        sdvDroughtResponse.MapDisplayDataType(i) = DisplayDataType.Image

        ' The PNG is named after the station shapefile rather than the raster, so a caller that
        ' reuses the shapefile name overwrites the previous image.
        screenshotfilename = Left(outputshapefile, Len(outputshapefile) - 4) & ".png"
        screenshot = New Bitmap(sdvDroughtResponse.PictureBox1.Width, sdvDroughtResponse.PictureBox1.Height)
        grphDDM = Graphics.FromImage(screenshot)
        PaintPicBoxByteGeneric0(grphDDM, sdvDroughtResponse)
        screenshot.Save(screenshotfilename.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)

        If displaygraphic = True Then
            ' ShowDialog is modal and blocks the caller until the viewer is closed, unlike the
            ' Show call in the first overload.
            sdvDroughtResponse.ShowDialog()
        Else
            sdvDroughtResponse.Dispose()

        End If


    End Sub

#End Region



End Module
