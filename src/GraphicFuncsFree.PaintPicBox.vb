' Paints the spatial data viewer's picture box and loads raster layers into it, with the form
' object holding all shared state: the raster and vector map arrays, the display order, the legend
' entries and ZoomParameters. LoadImage2 reads a raster's header and pixels into a new RasterMaps
' slot, appends it to the display order and fits the zoom window so that the whole image, or a
' given extent, fills the area left beside the legend and above the title. PaintPicBoxByteGeneric0
' recomputes that area on each paint, draws every layer from last to first, then overdraws the
' legend column and the title strip. GetWordWrappedArrayFree breaks the title into lines that fit
' the map width.
Imports gisfunctions.gisTypes
Partial Module GraphicFuncsFree

    ''' <summary>
    ''' Order matters here: the available area is set and checkFreeZoomParams is called before any
    ''' layer is drawn. Layers are drawn before the title and legend strips are filled white, so map
    ''' pixels that spill into those strips are covered. The graphics state is saved last.
    ''' </summary>
    Public Sub PaintPicBoxByteGeneric0(ByVal g As System.Drawing.Graphics, ByVal fromForm As frmSpatialDataViewer)

        Dim imagename As String = Nothing
        Dim objGraphicsRect As Rectangle
        Dim objGraphicsRect_legend As Rectangle
        Dim i As Integer
        Dim MapID As Integer
        Dim j As Integer
        Dim mapTitleheight As Integer
        Dim WindowWidthWithLegend As Integer
        Dim legendPosY As Integer
        Dim mapIndex As Integer
        Dim objSolidBrush As SolidBrush
        Dim objPen As Pen
        Dim objSolidBrush_v As SolidBrush
        Dim objPen_v As Pen
        Dim mapTitleRect As Rectangle
        Dim k As Integer

        '**************************************************************************
        '** First Function on Paint process to update the screen zoom parameters **
        '** before beginning to draw image                                       **
        '**************************************************************************


        If fromForm.ShowMapTitle Then
            ' The title wraps to the map width only, so when the legend is shown its column is
            ' taken off the clip width.
            If fromForm.ShowLegend Then
                WindowWidthWithLegend = g.VisibleClipBounds.Size.Width - fromForm.LegendWidth
            Else
                WindowWidthWithLegend = g.VisibleClipBounds.Size.Width
            End If
            Dim text() As String = GetWordWrappedArrayFree(g, fromForm.MapTitle, fromForm.MapTitleFont, WindowWidthWithLegend)
            ' The wrapped array is 1-based and index 0 is unused. Lines are joined with CrLf, and
            ' imagename starts as Nothing, which VB concatenation treats as an empty string. The
            ' measured height of the joined block becomes the title strip, and the map gets
            ' whatever height remains.
            For i = 1 To text.GetUpperBound(0)
                imagename = imagename & text(i) & vbCrLf
            Next
            mapTitleheight = g.MeasureString(imagename, fromForm.MapTitleFont).Height
            fromForm.MapTitleHeight = mapTitleheight
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height - fromForm.MapTitleHeight
        Else
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height
        End If

        If fromForm.ShowLegend Then
            fromForm.ZoomParameters.AvailableWidth = g.VisibleClipBounds.Size.Width - fromForm.LegendWidth
        Else
            fromForm.ZoomParameters.AvailableWidth = g.VisibleClipBounds.Size.Width
        End If

        checkFreeZoomParams(fromForm)

        g.Clear(Color.White)
        ' Display positions are drawn from last to first, so position 1 is painted last and lies
        ' on top. With three maps the order is 3, 2, 1.
        For k = fromForm.TotalNumberOfMaps To 1 Step -1
            ' MapDisplayIndex turns a display position into an index in RasterMaps or VectorMaps,
            ' whichever MapDisplayDataType names for that position.
            mapIndex = fromForm.MapDisplayIndex(k)
            If fromForm.MapDisplayDataType(k) = DisplayDataType.Image Then
                draw_free_rastermap(g, fromForm.RasterMaps(mapIndex), fromForm, mapIndex)
            ElseIf fromForm.MapDisplayDataType(k) = DisplayDataType.VectorMap Then
                ' -99999 means no vector layer is being edited. Only the edited layer, and only
                ' while vertex editing is checked, gets the feature index passed to it.
                If Not fromForm.VectorMapIndexBeingEdited = -99999 AndAlso mapIndex = fromForm.VectorMapIndexBeingEdited And fromForm.ToolStripButtonEditVertex.Checked = True Then
                    draw_free_vectormap(g, fromForm.VectorMaps(mapIndex), fromForm, mapIndex, fromForm.FeatureIndexBeingEdited)
                Else
                    draw_free_vectormap(g, fromForm.VectorMaps(mapIndex), fromForm, mapIndex)
                End If
            End If
        Next k

        '*****************************************************************
        '** white-out the title and legend, in case of overwrites       **
        '*****************************************************************


        If fromForm.ShowMapTitle Then
            ' The title strip lies under the map, starting at y = AvailableHeight.
            objGraphicsRect = New Rectangle(0, fromForm.ZoomParameters.AvailableHeight, fromForm.ZoomParameters.AvailableWidth, fromForm.MapTitleHeight)
            g.FillRectangle(Brushes.White, objGraphicsRect)
        End If

        If fromForm.ShowLegend Then
            ' The legend column spans the full picture box height at its right edge.
            objGraphicsRect_legend = New Rectangle(fromForm.PictureBox1.Width - fromForm.LegendWidth, 0, fromForm.LegendWidth, fromForm.PictureBox1.Height)
            g.FillRectangle(Brushes.White, objGraphicsRect_legend)
            legendPosY = 0
            ' ReDim without Preserve discards the previous entries, so on every paint the heights
            ' added below start from fresh elements. Entries are 1-based, matching display
            ' positions.
            ReDim fromForm.Legend(fromForm.TotalNumberOfMaps)
            For MapID = 1 To fromForm.TotalNumberOfMaps
                mapIndex = fromForm.MapDisplayIndex(MapID)
                ' Each legend entry has a name line at UL_Y + 5. Category rows start at UL_Y + 20
                ' and are 18 pixels apart: a 23x16 swatch at x + 3 and its label at x + 28.
                fromForm.Legend(MapID).UL_Y = legendPosY
                If fromForm.MapDisplayDataType(MapID) = DisplayDataType.Image Then
                    ' An empty DisplayName falls back to the file name without its extension,
                    ' which LoadImage2 stores in FileNameRef.
                    If fromForm.RasterMaps(mapIndex).DisplayName = "" Then
                        g.DrawString(fromForm.RasterMaps(mapIndex).FileNameRef, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(MapID).UL_Y + 5)
                    Else
                        g.DrawString(fromForm.RasterMaps(mapIndex).DisplayName, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(MapID).UL_Y + 5)
                    End If
                    ' Categories in MapGraphics are 1-based. For example, row j = 3 of an entry at
                    ' UL_Y 0 is drawn at y = 20 + 36 = 56.
                    For j = 1 To fromForm.RasterMaps(mapIndex).MapGraphics.GetUpperBound(0)
                        With fromForm.RasterMaps(mapIndex).MapGraphics(j)
                            objSolidBrush = New SolidBrush(Color.FromArgb(.FillAlpha, .FillRed, .FillGreen, .FillBlue))
                            objPen = New Pen(Color.FromArgb(.LineAlpha, .LineRed, .LineGreen, .LineBlue), .LineThickness)
                            g.FillRectangle(objSolidBrush, fromForm.ZoomParameters.AvailableWidth + 3, _
                                            (fromForm.Legend(MapID).UL_Y + 20) + (j - 1) * 18, 23, 16)
                            g.DrawRectangle(objPen, fromForm.ZoomParameters.AvailableWidth + 3, _
                                            (fromForm.Legend(MapID).UL_Y + 20) + (j - 1) * 18, 23, 16)
                            ' A new brush and pen are built from each category's ARGB values, so
                            ' they are disposed on every pass rather than once after the loop.
                            objSolidBrush.Dispose()
                            objPen.Dispose()
                            g.DrawString(.CategoryLabel, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 28, (fromForm.Legend(MapID).UL_Y + 20) + (j - 1) * 18)
                            fromForm.Legend(MapID).Height += 18
                        End With
                    Next
                    ' Height grows by 18 for each category. Starting from zero, three categories
                    ' give 54, so the next entry's UL_Y is 54 + 30 = 84 below this one.
                    legendPosY += fromForm.Legend(MapID).Height + 30
                ElseIf fromForm.MapDisplayDataType(MapID) = DisplayDataType.VectorMap Then
                    ' Vector layers use the same legend layout and spacing as the raster branch
                    ' above.
                    If fromForm.VectorMaps(mapIndex).DisplayName = "" Then
                        g.DrawString(fromForm.VectorMaps(mapIndex).FileNameRef, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(MapID).UL_Y + 5)
                    Else
                        g.DrawString(fromForm.VectorMaps(mapIndex).DisplayName, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(MapID).UL_Y + 5)
                    End If
                    For j = 1 To fromForm.VectorMaps(mapIndex).MapGraphics.GetUpperBound(0)
                        With fromForm.VectorMaps(mapIndex).MapGraphics(j)
                            objSolidBrush_v = New SolidBrush(Color.FromArgb(.FillAlpha, .FillRed, .FillGreen, .FillBlue))
                            objPen_v = New Pen(Color.FromArgb(.LineAlpha, .LineRed, .LineGreen, .LineBlue), .LineThickness)
                            g.FillRectangle(objSolidBrush_v, fromForm.ZoomParameters.AvailableWidth + 3, _
                                            (fromForm.Legend(MapID).UL_Y + 20) + (j - 1) * 18, 23, 16)
                            g.DrawRectangle(objPen_v, fromForm.ZoomParameters.AvailableWidth + 3, _
                                            (fromForm.Legend(MapID).UL_Y + 20) + (j - 1) * 18, 23, 16)
                            objSolidBrush_v.Dispose()
                            objPen_v.Dispose()
                            g.DrawString(.CategoryLabel, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 28, (fromForm.Legend(MapID).UL_Y + 20) + (j - 1) * 18)
                            fromForm.Legend(MapID).Height += 18
                        End With
                    Next
                    legendPosY += fromForm.Legend(MapID).Height + 30
                End If
            Next

        End If

        If fromForm.ShowMapTitle Then
            ' The strip height is taken from GetMapTitleHeight before the final fill. The text
            ' drawn is the wrapped title built at the top of this sub, placed 5 pixels in from the
            ' left.
            fromForm.MapTitleHeight = GetMapTitleHeight(fromForm)
            mapTitleRect = New Rectangle(0, fromForm.ZoomParameters.AvailableHeight, fromForm.ZoomParameters.AvailableWidth, fromForm.MapTitleHeight)
            g.FillRectangle(Brushes.White, mapTitleRect)
            g.DrawString(imagename & " ", fromForm.MapTitleFont, blackBrush, 5, fromForm.ZoomParameters.AvailableHeight)
        End If

        checkFreeZoomParams(fromForm)

        ' Graphics.Save returns a GraphicsState that Graphics.Restore accepts. It is kept on the
        ' form.
        fromForm.Graphics_state = g.Save

    End Sub

    ''' <summary>
    ''' Greedy word wrap. Words are added one at a time, and a line is closed when adding the next
    ''' word would make it wider than availablelength_in_pix. The result is 1-based and index 0 is
    ''' unused, which is why callers loop from 1.
    ''' </summary>
    Public Function GetWordWrappedArrayFree(ByVal g As System.Drawing.Graphics, ByVal titlestr As String, ByVal afont As System.Drawing.Font, ByVal availablelength_in_pix As Integer) As String()

        ' Side effect: the module-level WindowWidth and WindowHeight are overwritten with the
        ' current clip size on every call.
        WindowWidth = CInt(g.VisibleClipBounds.Size.Width)
        WindowHeight = CInt(g.VisibleClipBounds.Size.Height)

        Dim sz As SizeF = g.MeasureString(titlestr, afont)
        Dim TitleArray() As String = Nothing
        Dim templen As Integer
        Dim numberoflines As Integer
        ' A title that already fits is returned unchanged as the single element 1.
        If sz.Width > availablelength_in_pix Then
            Dim temptitlelen As Double = CDbl(sz.Width) / CDbl(availablelength_in_pix)
            numberoflines = CInt(Math.Ceiling(temptitlelen))
            ' The title is split on single spaces, so two spaces in a row produce an empty word
            ' that adds only a space.
            Dim Txt() As String = titlestr.Split(" ")
            Dim TempStr As String = ""
            Dim LastCompletedStr As String = ""
            numberoflines = 0
            For k As Integer = 0 To Txt.GetUpperBound(0)
                TempStr &= Txt(k) & " "
                templen = CInt(g.MeasureString(TempStr, afont).Width)
                ' Example with a width of 100: if "A B " measures 90 and "A B C " measures 130,
                ' then at C the line "A B " is stored and C starts the next line. A word that is
                ' too wide on its own is never split; it simply occupies its own line.
                If templen > availablelength_in_pix AndAlso LastCompletedStr <> "" Then
                    numberoflines += 1
                    ReDim Preserve TitleArray(numberoflines)
                    TitleArray(numberoflines) = LastCompletedStr
                    TempStr = Txt(k) & " "
                End If
                LastCompletedStr = TempStr
                TempStr = LastCompletedStr
            Next
            ' The words still pending after the loop become the last line. Every stored line keeps
            ' a trailing space.
            numberoflines += 1
            ReDim Preserve TitleArray(numberoflines)
            TitleArray(numberoflines) = LastCompletedStr
        Else
            ReDim TitleArray(1)
            TitleArray(1) = titlestr
        End If

        Return TitleArray
    End Function

    ''' <summary>
    ''' Appends one raster as the newest display position and moves it to the first raster place in
    ''' the legend. It reads the pixels, attaches the colour table as legend categories and rebuilds
    ''' the zoom window around the image or the given extent. It also widens the all-data bounds and
    ''' puts the image on screen.
    ''' </summary>
    Public Sub LoadImage2(ByRef fromform As frmSpatialDataViewer, ByVal imagename As String, ByVal imagetype As Integer, _
                          ByVal colortablename As String, _
                          Optional ByVal ULxGeo As Single = 0, _
                          Optional ByVal ULyGeo As Single = 0, _
                          Optional ByVal LRxGeo As Single = 0, _
                          Optional ByVal LRyGeo As Single = 0)

        Dim imageheader As BilHeader
        Dim MapIO As gisfunctions.MapIO
        Dim ImageGlobalStatistics As gisfunctions.ImageGlobalStatistics
        Dim ConvertImgTypes As New gisfunctions.ConvertImgDataTypes
        Dim newmapindex As Integer
        Dim mapwidthGeo As Double
        Dim mapheightGeo As Double
        Dim hdr_windisp As WindispHeader

        ' A .bil extension takes priority. Otherwise imagetype 2 reads a Windisp header and
        ' converts it to the same BilHeader shape, so the rest of the sub works on a single header
        ' type.
        If System.IO.Path.GetExtension(imagename).ToLower = ".bil" Then
            imageheader = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(imagename)
        ElseIf imagetype = 2 Then
            hdr_windisp = gisfunctions.MapIO.ReadWindispheader(imagename)
            ConvertImgTypes.ConvertWindispHeader2BilHeader(hdr_windisp, imageheader)
        End If


        ' New raster slots and display positions are both appended at the end. The arrays are
        ' 1-based, so the new position equals the updated TotalNumberOfMaps.
        newmapindex = fromform.NumberOfImageMaps + 1
        ReDim Preserve fromform.RasterMaps(newmapindex)
        ReDim Preserve fromform.MapDisplayIndex(fromform.TotalNumberOfMaps + 1)
        ReDim Preserve fromform.MapIsHidden(fromform.TotalNumberOfMaps + 1)
        ReDim Preserve fromform.MapDisplayDataType(fromform.TotalNumberOfMaps + 1)
        fromform.MapDisplayIndex(fromform.MapDisplayIndex.GetUpperBound(0)) = newmapindex
        fromform.MapDisplayDataType(fromform.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.Image
        fromform.TotalNumberOfMaps += 1
        fromform.NumberOfImageMaps += 1
        ' This is called after both counters are incremented, with the position of the just-added
        ' entry.
        MoveRasterLayerToFirstRasterInLegend(fromform, fromform.MapDisplayIndex.GetUpperBound(0))

        fromform.RasterMaps(newmapindex).MapFile = imagename
        fromform.RasterMaps(newmapindex).FileNameRef = IO.Path.GetFileNameWithoutExtension(imagename)
        fromform.RasterMaps(newmapindex).ImageHdr = imageheader
        fromform.RasterMaps(newmapindex).MapUL.X = imageheader.ulxmap
        fromform.RasterMaps(newmapindex).MapUL.Y = imageheader.ulymap
        ' Lower-right cell centre, for example ulxmap 10, xdim 0.5, ncols 5 gives 12. Y decreases
        ' downward, so ulymap 40, ydim 0.5, nrows 5 gives 38.
        fromform.RasterMaps(newmapindex).MapLR.X = imageheader.ulxmap + imageheader.xdim * (imageheader.ncols - 1)
        fromform.RasterMaps(newmapindex).MapLR.Y = imageheader.ulymap - imageheader.ydim * (imageheader.nrows - 1)

        MapIO = New gisfunctions.MapIO
        ImageGlobalStatistics = New gisfunctions.ImageGlobalStatistics

        '****************************************
        '** Read Image **************************
        '****************************************

        Select Case imageheader.nbits
            ' nbits selects both the array filled and RasterDataType. Any value not listed leaves
            ' the slot with no pixel data read and its type unassigned. For 8 bits, an imagetype
            ' other than 1 or 2 also reads nothing.
            Case 1
                fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.ByteImage
                gisfunctions.MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(newmapindex).ByteArray, True)
            Case 8
                If imagetype = 1 Then
                    fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.ByteImage
                    gisfunctions.MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(newmapindex).ByteArray)
                ElseIf imagetype = 2 Then
                    fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.ByteImage
                    gisfunctions.MapIO.ReadWindispImageTo2DArray(imagename, fromform.RasterMaps(newmapindex).ByteArray)
                End If
            Case 16
                fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.ShortImage
                gisfunctions.MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(newmapindex).ShortArray)
            Case 32
                fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.IntegerImage
                gisfunctions.MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(newmapindex).IntegerArray)
            Case 33
                fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.FloatImage
                gisfunctions.MapIO.ReadFloatImageTo2D_FloatArray(imagename, fromform.RasterMaps(newmapindex).SingleArray)
            Case 64
                fromform.RasterMaps(newmapindex).RasterDataType = ImageDataType.LongImage
                gisfunctions.MapIO.ReadBilImageTo2DArray(imagename, fromform.RasterMaps(newmapindex).LongArray)
        End Select


        '*********************************************************************
        '*** Assign Color Table for image statistics                       ***
        '*********************************************************************


        fromform.RasterMaps(newmapindex).MapGraphics = ReadColorTableToCatGraphics(colortablename)

        ' Unlike the paint routine, these sizes come from PictureBox1 rather than the Graphics
        ' clip bounds, since no Graphics is available here.
        If fromform.ShowLegend Then
            fromform.ZoomParameters.AvailableWidth = fromform.PictureBox1.Width - fromform.LegendWidth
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

            '**************************************************************************************
            '** Create the zoom parameters, assuming user wants to see the entire image          **
            '**************************************************************************************

            If ULxGeo = 0 And ULyGeo = 0 And LRxGeo = 0 And LRyGeo = 0 Then

                ' The default extent reaches half a cell past the outer cell centres. For example,
                ' ulxmap 10, xdim 0.5 and ncols 5 give ZoomXul 9.75 and ZoomXlr 12.25, which is
                ' exactly five cells wide. An explicit extent of all zeros cannot be requested,
                ' because it selects this branch.
                .ZoomParameters.ZoomXlrGeo = imageheader.ulxmap + (imageheader.ncols - 0.5) * imageheader.xdim
                .ZoomParameters.ZoomYulGeo = imageheader.ulymap + imageheader.ydim / 2
                .ZoomParameters.ZoomXulGeo = imageheader.ulxmap - imageheader.xdim / 2
                .ZoomParameters.ZoomYlrGeo = imageheader.ulymap - (imageheader.nrows - 0.5) * imageheader.ydim

            Else

                .ZoomParameters.ZoomXlrGeo = LRxGeo
                .ZoomParameters.ZoomYulGeo = ULyGeo
                .ZoomParameters.ZoomXulGeo = ULxGeo
                .ZoomParameters.ZoomYlrGeo = LRyGeo

            End If

            mapwidthGeo = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            mapheightGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ' fitmapratio is the number of pixels per geo unit if the width is fitted exactly, and
            ' availmapheight is the pixel height that would result. Example: a 2.5 by 2.5 extent
            ' in a 400 by 300 area gives 160 and 400. Since 400 >= 300, the height constrains the
            ' fit.
            Dim fitmapratio As Double = .ZoomParameters.AvailableWidth / mapwidthGeo
            Dim availmapheight As Double = fitmapratio * mapheightGeo

            If availmapheight >= .ZoomParameters.AvailableHeight Then
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo)
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                ' When the height constrains, ZoomFactor is 300 / 2.5 = 120 in the example. The
                ' window then widens to the right from the left edge to fill the width, so
                ' WindowZoomLRx = 9.75 + 400 / 120 ≈ 13.08.
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor
            Else
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo)
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                ' When the width constrains, the vertical window extends downward from the top
                ' edge so that the full available height is covered.
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor
            End If

            ' Both calls depend on the geo window and ZoomFactor set just above, so they must
            ' follow that block.
            CalcZoomXY_ULandLRfromGeo(fromform.ZoomParameters)
            CalcImageZoomXY_ULandLR(fromform, newmapindex)

            '***************************************************
            '** This resets the screen digitizing rectangle ****
            '***************************************************

            fromform.ZoomParameters = checkFreeZoomParams(fromform)

            ' The all-data bounds only ever grow. They use the image's outer edges measured from
            ' ulxmap and ulymap. For example, ulxmap 10, xdim 0.5 and ncols 5 raise
            ' AllData_maxGeoX to at least 12.5.
            If .ZoomParameters.AllData_maxGeoX < imageheader.ulxmap + imageheader.ncols * imageheader.xdim Then _
                .ZoomParameters.AllData_maxGeoX = imageheader.ulxmap + imageheader.ncols * imageheader.xdim
            If .ZoomParameters.AllData_maxGeoY < imageheader.ulymap Then _
                .ZoomParameters.AllData_maxGeoY = imageheader.ulymap
            If .ZoomParameters.AllData_minGeoX > imageheader.ulxmap Then _
                .ZoomParameters.AllData_minGeoX = imageheader.ulxmap
            If .ZoomParameters.AllData_minGeoY > imageheader.ulymap - imageheader.nrows * imageheader.ydim Then _
                .ZoomParameters.AllData_minGeoY = imageheader.ulymap - imageheader.nrows * imageheader.ydim
        End With

        'COPIES IMAGE TO SCREEN, THIS HAPPENS INSIDE THE FUNCTION ALSO 
        Put_image_On_Screen_Process0(fromform, newmapindex, False)

    End Sub

End Module
