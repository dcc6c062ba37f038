' Renders the spatial data viewer's map composition onto a Graphics: stacked raster and vector
' layers, a right-hand legend strip, and a word-wrapped title band below the map. One routine
' serves the viewer's own paint event and the other draws onto a caller-supplied Graphics for
' export. Both share state through the frmSpatialDataViewer instance: they write MapTitleHeight,
' ZoomParameters, the Legend array and Graphics_state, and they pass the same form to the
' layer-drawing helpers. Order matters in each routine: the title is measured first so the map
' area's height is known, then the layers are drawn, and finally the legend and title are painted
' over white rectangles so they cover any map content underneath. GetMapTitleHeight re-measures
' the title on an off-screen bitmap and is called by both routines after the legend is drawn.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports Ionic.Zip
Imports System.Environment
Imports GeoCLIMv1.gisfunctions.myMapFunctions
Imports System.Math
Imports GeoCLIMv1.FileIO


Partial Module GraphicFuncsFree

#Region " Interacting with pictureboxes "

    ''' <summary>
    ''' Paint routine for the viewer's PictureBox1. It measures the title, clears the surface, draws
    ''' visible layers bottom-up, adds the mask, then paints the legend strip and title band.
    ''' Finally it updates the zoom bookkeeping and stores g.Save() in Graphics_state.
    ''' </summary>
    Public Sub PaintPicBoxByteGeneric0(sender As Object, ByVal e As PaintEventArgs, fromForm As frmSpatialDataViewer)
        Dim g As Graphics = e.Graphics
        Dim str_buffer As String = Nothing
        Dim mapIndex1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim Padding As Double
        Dim PaintRect As Rectangle
        Dim PaintRectForLegendTitle As Rectangle
        Dim PaintRectForLegendSubTitle As Rectangle
        Dim totalLegendHeight As Integer
        Dim counterForMapIndex As Integer
        Dim mapIndex As Integer
        Dim sz As SizeF

        ' The wrap width is the PictureBox's visible clip width, minus LegendWidth when the legend
        ' is shown, so the title never runs under the legend strip.
        If fromForm.ShowMapTitle Then
            PaintRect = New Rectangle( _
            fromForm.PictureBox1.Left, _
            fromForm.PictureBox1.Top, _
            fromForm.PictureBox1.Width, _
            fromForm.PictureBox1.Height)

            ' A separate Graphics from CreateGraphics is used only to read VisibleClipBounds. It
            ' is disposed right after, while wrapping and measuring use the event's own Graphics
            ' g.
            Dim paintEventArgs = New PaintEventArgs(fromForm.PictureBox1.CreateGraphics(), PaintRect)
            Dim graphics As Graphics = paintEventArgs.Graphics

            If fromForm.ShowLegend = True Then
                mapIndex1 = graphics.VisibleClipBounds.Size.Width - fromForm.LegendWidth
            Else
                mapIndex1 = graphics.VisibleClipBounds.Size.Width
            End If
            graphics.Dispose()
            Dim myMapTitleArray As String() = GetWordWrappedArrayFree(g, fromForm.MapTitle, fromForm.MapTitleFont, mapIndex1)
            ' Lines are read from index 1 upward, so element 0 of the wrapped array is never part
            ' of the title. Each line ends with CrLf, so the measured height counts one text line
            ' per wrapped line.
            For i = 1 To myMapTitleArray.GetUpperBound(0)
                str_buffer &= myMapTitleArray(i) & ControlChars.CrLf
            Next

            sz = g.MeasureString(str_buffer, fromForm.MapTitleFont)
            fromForm.MapTitleHeight = sz.Height

            ' The map area's height is whatever the PictureBox has left after the title band,
            ' which is drawn at this Y offset later on.
            fromForm.ZoomParameters.AvailableHeight = fromForm.PictureBox1.Height - fromForm.MapTitleHeight

        End If

        Padding = 1

        ' The legend's horizontal span runs from the map's available width to the PictureBox's
        ' right edge.
        If fromForm.ShowLegend = True Then
            fromForm.LegendMinX = fromForm.ZoomParameters.AvailableWidth
            fromForm.LegendMaxX = fromForm.PictureBox1.Width
        End If
        g.Clear(Color.White)
        ' Layers are drawn from the highest counter down to 1, so the layer at counter 1 is
        ' painted last and sits on top. Hidden layers are skipped here but still get a legend
        ' entry below.
        For counterForMapIndex = fromForm.TotalNumberOfMaps To 1 Step -1
            If Not fromForm.MapIsHidden(counterForMapIndex) Then
                mapIndex = fromForm.MapDisplayIndex(counterForMapIndex)
                If fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.Image Then
                    draw_free_rastermap(g, fromForm.RasterMaps(mapIndex), fromForm, mapIndex)
                ElseIf fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.VectorMap Then
                    ' The vector layer under edit gets FeatureIndexBeingEdited only when an edit
                    ' index is set (-99999 means none), this layer's display index matches it, and
                    ' the vertex-edit button is checked.
                    If fromForm.VectorMapIndexBeingEdited <> -99999 AndAlso fromForm.MapDisplayIndex(counterForMapIndex) = fromForm.VectorMapIndexBeingEdited And fromForm.ToolStripButtonEditVertex.Checked Then
                        draw_free_vectormap(g, fromForm.VectorMaps(mapIndex), fromForm, mapIndex, fromForm.FeatureIndexBeingEdited)
                    Else
                        draw_free_vectormap(g, fromForm.VectorMaps(mapIndex), fromForm, mapIndex)
                    End If
                End If
            End If
        Next

        ' The mask is drawn after all layers so it covers them, and only when its image file
        ' exists on disk.
        If fromForm.UseMask AndAlso _
            System.IO.File.Exists(fromForm.MaskImageName) Then
            draw_free_mask(g, fromForm)
        End If

        totalLegendHeight = 0
        If fromForm.ShowLegend = True Then

            ' This white fill covers the full-height legend strip, hiding any layer pixels drawn
            ' into that area before the legend text goes on top.
            PaintRectForLegendTitle = New Rectangle(fromForm.PictureBox1.Width - fromForm.LegendWidth, 0, fromForm.LegendWidth, _
                               fromForm.PictureBox1.Height)
            g.FillRectangle(Brushes.White, PaintRectForLegendTitle)

            ' ReDim without Preserve discards the previous layout, so each entry's UL_Y and Height
            ' are rebuilt from scratch on every paint.
            ReDim fromForm.Legend(fromForm.TotalNumberOfMaps)

            ' The legend is laid out top-down in counter order and includes hidden layers, because
            ' this loop does not check MapIsHidden.
            For counterForMapIndex = 1 To fromForm.TotalNumberOfMaps
                'Retrieve the correct index per map title
                mapIndex1 = fromForm.MapDisplayIndex(counterForMapIndex)
                ' Each entry starts where the previous one ended, at the running total of heights
                ' plus 30-pixel gaps.
                fromForm.Legend(counterForMapIndex).UL_Y = totalLegendHeight
                If fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.Image Then
                    ' If a raster layer has an empty DisplayName, its FileNameRef is used as the
                    ' legend heading.
                    If fromForm.RasterMaps(mapIndex1).DisplayName = "" Then
                        g.DrawString(fromForm.RasterMaps(mapIndex1).FileNameRef, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)

                    Else
                        g.DrawString(fromForm.RasterMaps(mapIndex1).DisplayName, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    End If
                    ' This reserves 18 pixels for the heading row. Category rows start 20 pixels
                    ' below UL_Y, 15 pixels under the heading text drawn at UL_Y + 5.
                    fromForm.Legend(counterForMapIndex).Height += 18
                    For j = 1 To fromForm.RasterMaps(mapIndex1).MapGraphics.GetUpperBound(0)
                        Dim brushLessTransparent As New SolidBrush(Color.FromArgb(fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillAlpha, fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillRed, fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillGreen, fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillBlue))
                        Dim pen As New Pen(Color.FromArgb(fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineAlpha, fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineRed, fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineGreen, fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineBlue), fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineThickness)
                        ' Each category gets a 23x16 swatch on an 18-pixel pitch. For example,
                        ' with UL_Y = 0 the swatches sit at Y = 20, 38 and 56, and their labels
                        ' start 28 pixels right of the strip's left edge.
                        g.FillRectangle(brushLessTransparent, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawRectangle(pen, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawString(fromForm.RasterMaps(mapIndex1).MapGraphics(j).CategoryLabel, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 28, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18)
                        fromForm.Legend(counterForMapIndex).Height += 18
                        brushLessTransparent.Dispose()
                        pen.Dispose()
                    Next
                    ' Worked case: a layer with 3 categories ends with Height = 18 + 3*18 = 72.
                    ' The next entry's UL_Y is 0 + 72 + 30 = 102.
                    totalLegendHeight += fromForm.Legend(counterForMapIndex).Height + 30
                ElseIf fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.VectorMap Then
                    If fromForm.VectorMaps(mapIndex1).DisplayName = "" Then
                        g.DrawString(fromForm.VectorMaps(mapIndex1).FileNameRef, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    Else
                        g.DrawString(fromForm.VectorMaps(mapIndex1).DisplayName, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    End If

                    ' Vector layers follow the same heading, swatch and spacing layout as raster
                    ' layers, using their own MapGraphics categories.
                    fromForm.Legend(counterForMapIndex).Height += 18
                    For j = 1 To fromForm.VectorMaps(mapIndex1).MapGraphics.GetUpperBound(0)
                        Dim brushLessTransparent As New SolidBrush(Color.FromArgb(fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillAlpha, fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillRed, fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillGreen, fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillBlue))
                        Dim pen As New Pen(Color.FromArgb(fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineAlpha, fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineRed, fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineGreen, fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineBlue), fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineThickness)
                        g.FillRectangle(brushLessTransparent, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawRectangle(pen, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawString(fromForm.VectorMaps(mapIndex1).MapGraphics(j).CategoryLabel, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 28, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18)
                        fromForm.Legend(counterForMapIndex).Height += 18
                        brushLessTransparent.Dispose()
                        pen.Dispose()

                    Next
                    totalLegendHeight += fromForm.Legend(counterForMapIndex).Height + 30
                End If

            Next
        End If

        ' MapTitleHeight is recomputed on an off-screen bitmap before the band is blanked. The
        ' text drawn is the str_buffer wrapped earlier, placed 5 pixels from the left at the top
        ' of the title band.
        If fromForm.ShowMapTitle Then
            fromForm.MapTitleHeight = GetMapTitleHeight(fromForm)
            PaintRectForLegendSubTitle = New Rectangle(0, fromForm.ZoomParameters.AvailableHeight, fromForm.ZoomParameters.AvailableWidth, fromForm.MapTitleHeight)
            g.FillRectangle(Brushes.White, PaintRectForLegendSubTitle)
            g.DrawString(str_buffer & " ", fromForm.MapTitleFont, blackBrush, 5, fromForm.ZoomParameters.AvailableHeight)
        End If

        ' checkFreeZoomParams runs both before and after LegendHeight is updated, so it sees the
        ' old legend height on the first call and the new total on the second.
        checkFreeZoomParams(fromForm)
        fromForm.LegendHeight = totalLegendHeight
        checkFreeZoomParams(fromForm)

        ' The sizes used for this paint are recorded as the previous sizes for the next paint.
        fromForm.ZoomParameters.PreviousAvailableHeight = fromForm.ZoomParameters.AvailableHeight
        fromForm.ZoomParameters.PreviousAvailableWidth = fromForm.ZoomParameters.AvailableWidth

        ' The Graphics state at the end of painting is stored on the form, so later code can
        ' restore it.
        fromForm.Graphics_state = g.Save()
    End Sub


    ''' <summary>
    ''' Returns the pixel height of the word-wrapped map title for PictureBox1's current size. It
    ''' uses the same wrap width rule as the paint routines: the clip width minus LegendWidth when
    ''' the legend is shown. The measured Single height is converted to Integer by VB's rounding (to
    ''' nearest, ties to even).
    ''' </summary>
    Public Function GetMapTitleHeight(ByVal fromForm As frmSpatialDataViewer) _
    As Integer
        Dim PaintRect1 = New Rectangle(fromForm.PictureBox1.Left, _
                                    fromForm.PictureBox1.Top, _
                                    fromForm.PictureBox1.Width, _
                                    fromForm.PictureBox1.Height)

        Dim paintEventArgs = New PaintEventArgs(fromForm.PictureBox1.CreateGraphics(), PaintRect1)
        Dim graphics As Graphics = paintEventArgs.Graphics

        Dim g As Graphics
        ' Wrapping and measuring use a Graphics on a throwaway bitmap the size of PictureBox1, so
        ' the result does not depend on an active paint event. The CreateGraphics instance above
        ' only supplies VisibleClipBounds.
        Dim bitmap As New Bitmap(fromForm.PictureBox1.Width, _
                                 fromForm.PictureBox1.Height)
        g = Graphics.FromImage(bitmap)
        Dim lenghtOfStringInPixels As Integer
        If fromForm.ShowLegend = True Then
            lenghtOfStringInPixels = graphics.VisibleClipBounds.Size.Width - fromForm.LegendWidth
        Else
            lenghtOfStringInPixels = graphics.VisibleClipBounds.Size.Width
        End If
        Dim strBuffer As String
        ' As in the paint routines, wrapped lines are taken from index 1 upward and joined with
        ' CrLf before measuring.
        Dim myMapTitleArray As String() = GetWordWrappedArrayFree(g, fromForm.MapTitle, fromForm.MapTitleFont, lenghtOfStringInPixels)
        For i = 1 To myMapTitleArray.GetUpperBound(0)
            strBuffer &= myMapTitleArray(i) & ControlChars.CrLf
        Next

        Dim sz As SizeF = g.MeasureString(strBuffer, fromForm.MapTitleFont)

        Dim h As Integer = sz.Height

        ' All three GDI objects created here are disposed before returning; only the integer
        ' height leaves the function.
        graphics.Dispose()
        g.Dispose()
        bitmap.Dispose()

        Return h
    End Function

    ''' <summary>
    ''' Export variant that draws onto a caller-supplied Graphics sized by aPictureBox. Unlike the
    ''' on-screen routine, it sets both AvailableHeight and AvailableWidth itself and has no mask or
    ''' vertex-edit highlighting. It does not update LegendHeight or the Previous sizes.
    ''' </summary>
    Public Sub PaintPicBoxByteGeneric0ForExport1(g As Graphics, ByVal fromForm As frmSpatialDataViewer, aPictureBox As PictureBox)

        Dim str_buffer As String = Nothing
        Dim mapIndex1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim PaintRectForLegendTitle As Rectangle
        Dim PaintRectForLegendSubTitle As Rectangle
        Dim totalLegendHeight As Integer
        Dim counterForMapIndex As Integer
        Dim mapIndex As Integer
        Dim sz As SizeF


        If fromForm.ShowMapTitle Then

            ' Here the title wrap width comes from the export Graphics' own clip bounds rather
            ' than from PictureBox1.
            If fromForm.ShowLegend = True Then
                mapIndex1 = g.VisibleClipBounds.Size.Width - fromForm.LegendWidth
            Else
                mapIndex1 = g.VisibleClipBounds.Size.Width
            End If
            Dim myMapTitleArray As String() = GetWordWrappedArrayFree(g, fromForm.MapTitle, fromForm.MapTitleFont, mapIndex1)
            For i = 1 To myMapTitleArray.GetUpperBound(0)
                str_buffer &= myMapTitleArray(i) & ControlChars.CrLf
            Next

            sz = g.MeasureString(str_buffer, fromForm.MapTitleFont)
            fromForm.MapTitleHeight = sz.Height

            ' With a title, the map gets the export box height minus the title band. Without one,
            ' it gets the full height.
            fromForm.ZoomParameters.AvailableHeight = aPictureBox.Height - fromForm.MapTitleHeight
        Else
            fromForm.ZoomParameters.AvailableHeight = aPictureBox.Height

        End If
        ' The map area is the export clip width minus the legend strip. The legend entries below
        ' use this same value as their left edge.
        If fromForm.ShowLegend = True Then
            fromForm.ZoomParameters.AvailableWidth = g.VisibleClipBounds.Size.Width - fromForm.LegendWidth
        Else
            fromForm.ZoomParameters.AvailableWidth = g.VisibleClipBounds.Size.Width

        End If

        ' Zoom parameters are checked after the available sizes are set and before any layer is
        ' drawn, so the layers are drawn using the updated sizes.
        checkFreeZoomParamsForExport(fromForm, aPictureBox)

        g.Clear(Color.White)

        ' Same bottom-up layer order as on screen: hidden layers are skipped, and the layer at
        ' counter 1 ends up on top.
        For counterForMapIndex = fromForm.TotalNumberOfMaps To 1 Step -1
            If Not fromForm.MapIsHidden(counterForMapIndex) Then
            'Retrieve the correct index
            mapIndex = fromForm.MapDisplayIndex(counterForMapIndex)
            If fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.Image Then
                draw_free_rastermap(g, fromForm.RasterMaps(mapIndex), fromForm, mapIndex)
            ElseIf fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.VectorMap Then
                draw_free_vectormap(g, fromForm.VectorMaps(mapIndex), fromForm, mapIndex)
            End If
            End If

        Next

        ' This first blanking of the title band uses the height measured on the export Graphics.
        ' It is painted again after the legend, using GetMapTitleHeight.
        If fromForm.ShowMapTitle Then
            PaintRectForLegendSubTitle = New Rectangle(0, fromForm.ZoomParameters.AvailableHeight, fromForm.ZoomParameters.AvailableWidth, fromForm.MapTitleHeight)
            g.FillRectangle(Brushes.White, PaintRectForLegendSubTitle)
        End If

        If fromForm.ShowLegend = True Then

            ' The strip's position and height are taken from aPictureBox, not from the viewer's
            ' PictureBox1.
            PaintRectForLegendTitle = New Rectangle(aPictureBox.Width - fromForm.LegendWidth, 0, fromForm.LegendWidth, _
                               aPictureBox.Height)
            g.FillRectangle(Brushes.White, PaintRectForLegendTitle)

            totalLegendHeight = 0

            ' The legend is rebuilt from fresh entries, as in the on-screen routine, and still
            ' includes hidden layers.
            ReDim fromForm.Legend(fromForm.TotalNumberOfMaps)
            For counterForMapIndex = 1 To fromForm.TotalNumberOfMaps
                'Retrieve the correct index per map title
                mapIndex1 = fromForm.MapDisplayIndex(counterForMapIndex)
                fromForm.Legend(counterForMapIndex).UL_Y = totalLegendHeight
                If fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.Image Then
                    If fromForm.RasterMaps(mapIndex1).DisplayName = "" Then
                        g.DrawString(fromForm.RasterMaps(mapIndex1).FileNameRef, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    Else
                        g.DrawString(fromForm.RasterMaps(mapIndex1).DisplayName, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    End If

                    ' No 18 pixels are added for the heading row here, so Height counts only
                    ' category rows. For 3 categories, Height = 54 and the next entry starts at
                    ' UL_Y + 54 + 30.
                    For j = 1 To fromForm.RasterMaps(mapIndex1).MapGraphics.GetUpperBound(0)
                        Dim brushLessTransparent As New SolidBrush(Color.FromArgb(fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillAlpha, fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillRed, fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillGreen, fromForm.RasterMaps(mapIndex1).MapGraphics(j).FillBlue))
                        Dim pen As New Pen(Color.FromArgb(fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineAlpha, fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineRed, fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineGreen, fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineBlue), fromForm.RasterMaps(mapIndex1).MapGraphics(j).LineThickness)
                        g.FillRectangle(brushLessTransparent, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawRectangle(pen, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawString(fromForm.RasterMaps(mapIndex1).MapGraphics(j).CategoryLabel, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 28, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18)
                        fromForm.Legend(counterForMapIndex).Height += 18
                        brushLessTransparent.Dispose()
                        pen.Dispose()
                    Next

                    ' The 30-pixel gap separates entries. With two entries of 2 categories each,
                    ' the second starts at Y = 36 + 30 = 66.
                    totalLegendHeight += fromForm.Legend(counterForMapIndex).Height + 30
                ElseIf fromForm.MapDisplayDataType(counterForMapIndex) = DisplayDataType.VectorMap Then
                    If fromForm.VectorMaps(mapIndex1).DisplayName = "" Then
                        g.DrawString(fromForm.VectorMaps(mapIndex1).FileNameRef, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    Else
                        g.DrawString(fromForm.VectorMaps(mapIndex1).DisplayName, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 5)
                    End If

                    For j = 1 To fromForm.VectorMaps(mapIndex1).MapGraphics.GetUpperBound(0)
                        Dim brushLessTransparent As New SolidBrush(Color.FromArgb(fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillAlpha, fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillRed, fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillGreen, fromForm.VectorMaps(mapIndex1).MapGraphics(j).FillBlue))
                        Dim pen As New Pen(Color.FromArgb(fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineAlpha, fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineRed, fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineGreen, fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineBlue), fromForm.VectorMaps(mapIndex1).MapGraphics(j).LineThickness)
                        g.FillRectangle(brushLessTransparent, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawRectangle(pen, fromForm.ZoomParameters.AvailableWidth + 3, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18, 23, 16)
                        g.DrawString(fromForm.VectorMaps(mapIndex1).MapGraphics(j).CategoryLabel, fromForm.LegendFont, blackBrush, fromForm.ZoomParameters.AvailableWidth + 28, fromForm.Legend(counterForMapIndex).UL_Y + 20 + (j - 1) * 18)
                        fromForm.Legend(counterForMapIndex).Height += 18
                        brushLessTransparent.Dispose()
                        pen.Dispose()
                    Next

                    totalLegendHeight += fromForm.Legend(counterForMapIndex).Height + 30
                End If
            Next
        End If

        ' GetMapTitleHeight measures against PictureBox1's width, while str_buffer was wrapped to
        ' the export Graphics' width. The band height and the drawn text can therefore come from
        ' different wrap widths.
        If fromForm.ShowMapTitle Then
            fromForm.MapTitleHeight = GetMapTitleHeight(fromForm)
            PaintRectForLegendSubTitle = New Rectangle(0, fromForm.ZoomParameters.AvailableHeight, fromForm.ZoomParameters.AvailableWidth, fromForm.MapTitleHeight)
            g.FillRectangle(Brushes.White, PaintRectForLegendSubTitle)
            g.DrawString(str_buffer & " ", fromForm.MapTitleFont, blackBrush, 5, fromForm.ZoomParameters.AvailableHeight)
        End If

        ' The zoom parameters are checked again after drawing, with the final MapTitleHeight in
        ' place.
        checkFreeZoomParamsForExport(fromForm, aPictureBox)

        ' The final state of the export Graphics is saved on the form, overwriting any state saved
        ' by the on-screen paint.
        fromForm.Graphics_state = g.Save()

    End Sub

#End Region



End Module
