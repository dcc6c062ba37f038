' Draws vector map sets (points, polylines and polygons) onto a GDI+ Graphics surface, and gives a
' whole map set one shared style. GiveMapSetUniColor fills a single style entry and sets every
' feature's value of interest to that entry's FromValue. draw_free_vectormap passes that
' per-feature value to the brush, pen, point-size and point-type lookups. It walks features 1 to
' NumFeatures, maps world vertices to screen pixels with ScreenXfree/ScreenYfree against the
' viewer form, and draws each feature by the set's shape type, with optional labels and vertex
' handles. Arrays are used from index 1; element 0 is allocated but not read.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports gisfunctions.gisTypes
Imports gisfunctions.Topology
Imports gisfunctions.vector


Partial Module GraphicFuncsFree
    ''' <summary>
    ''' Restyles the map set in place through ByRef. Afterwards every feature carries the same
    ''' value, so each lookup made with that value gets the same style.
    ''' </summary>
    Public Sub GiveMapSetUniColor(ByRef amap As VectorMapSet, ByVal aMapGraphicSet As CategoryGraphics)
        Dim i As Integer
        ' ReDim without Preserve discards any earlier style entries; only element 1 is filled, and
        ' element 0 stays at its defaults.
        ReDim amap.MapGraphics(1)
        ReDim amap.FeatureValuesOfInterest(amap.NumFeatures)
        amap.MapGraphics(1).FromValue = aMapGraphicSet.FromValue
        amap.MapGraphics(1).ToValue = aMapGraphicSet.ToValue
        amap.MapGraphics(1).FillAlpha = aMapGraphicSet.FillAlpha
        amap.MapGraphics(1).FillRed = aMapGraphicSet.FillRed
        amap.MapGraphics(1).FillGreen = aMapGraphicSet.FillGreen
        amap.MapGraphics(1).FillBlue = aMapGraphicSet.FillBlue
        amap.MapGraphics(1).LineAlpha = aMapGraphicSet.LineAlpha
        amap.MapGraphics(1).LineRed = aMapGraphicSet.LineRed
        amap.MapGraphics(1).LineGreen = aMapGraphicSet.LineGreen
        amap.MapGraphics(1).LineBlue = aMapGraphicSet.LineBlue
        amap.MapGraphics(1).LineThickness = aMapGraphicSet.LineThickness
        amap.MapGraphics(1).PointSize = aMapGraphicSet.PointSize
        amap.MapGraphics(1).PointSymbol_Type = aMapGraphicSet.PointSymbol_Type
        ' With NumFeatures = 0 the loop body never runs. Otherwise every feature gets FromValue,
        ' which falls inside the single entry's FromValue..ToValue range.
        For i = 1 To amap.NumFeatures
            amap.FeatureValuesOfInterest(i) = aMapGraphicSet.FromValue
        Next

    End Sub

    'To draw any vector map set on the drawing device provided

    Public Sub draw_free_vectormap(ByVal g1 As Graphics, ByRef aMapSet As VectorMapSet, ByVal fromForm As frmSpatialDataViewer, ByVal MapIdx As Integer, Optional ByVal FeatureIndexBeingEdited As Integer = 0)

        Dim currX, currY As Single
        Dim prevX, prevY As Single
        Dim CurrentX, CurrentY As Single

        Dim polygon_array() As Drawing.PointF

        ' Black defaults; the polygon branch replaces CurrFillColor with the brush looked up for
        ' each feature.
        Dim CurrLineColor As Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim CurrFillColor As Drawing.SolidBrush = CurrLineColor.Clone
        Dim CurrLinePen As Drawing.Pen
        Dim k As Integer
        Dim SubFeatIdx As Integer
        Dim PointBrush As SolidBrush

        ' Default label font and brush. When labels are shown, they are disposed before being
        ' replaced, so only the objects in use are disposed at the end.
        Dim LabelFont As Font = New System.Drawing.Font("Times New Roman", 10)
        Dim LabelColor As SolidBrush = New SolidBrush(System.Drawing.Color.Azure)

        If aMapSet.LabelGraphicsInfo.ShowLabel Then
            LabelFont.Dispose()
            LabelColor.Dispose()
            LabelFont = New System.Drawing.Font(aMapSet.LabelGraphicsInfo.FontType, aMapSet.LabelGraphicsInfo.FontSize, aMapSet.LabelGraphicsInfo.FontStyle)
            LabelColor = New System.Drawing.SolidBrush(aMapSet.LabelGraphicsInfo.FontColor)
        End If


        For i = 1 To aMapSet.NumFeatures

            ' The shape type belongs to the whole set, so every feature in a set takes the same
            ' branch.
            Select Case aMapSet.MapFeaturesType

                ' Each vertex of the feature is drawn as its own symbol. featureIndex(i) is the
                ' first column of the feature in FeatureVertices, where row 1 is X and row 2 is Y.
                ' For example, start 10 with 3 vertices gives j = 10, 11, 12.
                Case ShapeType.pntShp, ShapeType.MultiPntShp, ShapeType.pntShpZ, ShapeType.MultiPntShpZ, ShapeType.pntShpM, ShapeType.MultiPntShpM
                    'Legacy code simply ignors M and Z information associated with GIS vector data point shape, when visualizing

                    For j = aMapSet.featureIndex(i) To (aMapSet.featureIndex(i) + aMapSet.featureNumberOfVertices(i) - 1)

                        currX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, j)), fromForm)
                        currY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, j)), fromForm)

                        ' Point size and symbol type are looked up with the feature's value and a
                        ' final argument of 1.
                        Dim pixletSize As Single = GetPointSize(aMapSet, aMapSet.FeatureValuesOfInterest(i), 1)

                        ' The square is centred on the screen point. For example, size 6 at (100,
                        ' 50) gives a 6×6 box starting at (97, 47). With Option Strict Off, the
                        ' Single values are converted implicitly to Integer for Rectangle.
                        Dim pixelRect As New Rectangle(currX - (pixletSize / 2), currY - (pixletSize / 2), pixletSize, pixletSize)

                        Dim pntSymbolType As Integer = GetPointType(aMapSet, aMapSet.FeatureValuesOfInterest(i), 1)

                        ' A symbol type other than Square or Circle draws no marker, but the label
                        ' below is still drawn.
                        If pntSymbolType = PointSymbolType.Square Then
                            PointBrush = GetFeatureBrush(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))
                            g1.FillRectangle(PointBrush, pixelRect)
                            CurrLinePen = GetFeaturePen(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))
                            g1.DrawRectangle(CurrLinePen, pixelRect)
                        ElseIf pntSymbolType = PointSymbolType.Circle Then
                            PointBrush = GetFeatureBrush(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))
                            g1.FillEllipse(PointBrush, pixelRect)
                            CurrLinePen = GetFeaturePen(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))
                            g1.DrawEllipse(CurrLinePen, pixelRect)
                        End If

                        ' The label uses the feature's label location, not the vertex, nudged 5
                        ' pixels right and down. A multipoint feature therefore draws the same
                        ' label once per vertex.
                        If aMapSet.LabelGraphicsInfo.ShowLabel Then
                            Dim labX As Single = ScreenXfree(CSng(aMapSet.LabelLocations(1, i)), fromForm) + 5
                            Dim labY As Single = ScreenYfree(CSng(aMapSet.LabelLocations(2, i)), fromForm) + 5

                            g1.DrawString(aMapSet.Labels(i), LabelFont, LabelColor, labX, labY)
                        End If

                    Next j


                Case ShapeType.ArcShp, ShapeType.ArcShpM, ShapeType.ArcShpZ

                    ' One pen serves every segment of the polyline.
                    CurrLinePen = GetFeaturePen(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))

                    ' k stops at the second-to-last vertex so that k + 1 reaches the last one.
                    ' Four vertices give three segments; a single vertex gives none.
                    If aMapSet.featureNumberOfSubFeatures(i) = 1 Then 'There is only one part
                        For k = aMapSet.featureIndex(i) To (aMapSet.featureIndex(i) + aMapSet.featureNumberOfVertices(i) - 2)

                            If k = aMapSet.featureIndex(i) Then
                                prevX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k)), fromForm)
                                prevY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k)), fromForm)
                            End If
                            currX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k)), fromForm)
                            currY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k)), fromForm)

                            CurrentX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k + 1)), fromForm)
                            CurrentY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k + 1)), fromForm)

                            ' A segment is drawn only when both ends are left of AvailableWidth
                            ' and above AvailableHeight. Negative coordinates are not tested. And
                            ' evaluates all four comparisons.
                            If currX < fromForm.ZoomParameters.AvailableWidth And CurrentX < fromForm.ZoomParameters.AvailableWidth And _
                                currY < fromForm.ZoomParameters.AvailableHeight And CurrentY < fromForm.ZoomParameters.AvailableHeight Then

                                g1.DrawLine(CurrLinePen, currX, currY, CurrentX, CurrentY)
                            End If

                        Next k

                    Else
                        For SubFeatIdx = 1 To aMapSet.featureNumberOfSubFeatures(i)

                            ' featureSubFeatureIndex is a 1-based offset inside the feature. For
                            ' example, feature start 20, part offset 5 and 4 vertices give k =
                            ' 24..26, with the last segment ending at vertex 27.
                            For k = aMapSet.featureIndex(i) + aMapSet.featureSubFeatureIndex(i, SubFeatIdx) - 1 To (aMapSet.featureIndex(i) + aMapSet.featureSubFeatureIndex(i, SubFeatIdx) + aMapSet.featureSubFeatureNumVertices(i, SubFeatIdx) - 3)

                                If k = aMapSet.featureIndex(i) + aMapSet.featureSubFeatureIndex(i, SubFeatIdx) - 1 Then
                                    prevX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k)), fromForm)
                                    prevY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k)), fromForm)
                                End If
                                currX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k)), fromForm)
                                currY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k)), fromForm)

                                CurrentX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k + 1)), fromForm)
                                CurrentY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k + 1)), fromForm)

                                If currX < fromForm.ZoomParameters.AvailableWidth And CurrentX < fromForm.ZoomParameters.AvailableWidth And _
                                    currY < fromForm.ZoomParameters.AvailableHeight And CurrentY < fromForm.ZoomParameters.AvailableHeight Then

                                    g1.DrawLine(CurrLinePen, currX, currY, CurrentX, CurrentY)
                                End If
                            Next k
                        Next SubFeatIdx
                    End If

                ' Polygons take both a fill brush and an outline pen looked up with the feature's
                ' value.
                Case ShapeType.PolyShp, ShapeType.PolyShpM, ShapeType.PolyShpZ

                    CurrFillColor = GetFeatureBrush(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))
                    CurrLinePen = GetFeaturePen(aMapSet, i, aMapSet.FeatureValuesOfInterest(i))

                    ' PointF is a structure, so storing it in the array copies it, and the same
                    ' variable can be reused for each vertex.
                    Dim prev_poly_vertex As Drawing.PointF = New Drawing.PointF
                    ' Starting at -1 puts the first stored vertex at index 0.
                    Dim poly_vertex_counter As Integer = -1

                    If aMapSet.featureNumberOfSubFeatures(i) = 1 Then 'There is only one part

                        ' The first pass stores vertex k, and every pass stores vertex k + 1, so n
                        ' vertices fill indices 0 to n-1.
                        For k = aMapSet.featureIndex(i) To (aMapSet.featureIndex(i) + aMapSet.featureNumberOfVertices(i) - 2)


                            If k = aMapSet.featureIndex(i) Then
                                prevX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k)), fromForm)
                                prevY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k)), fromForm)

                                poly_vertex_counter = poly_vertex_counter + 1
                                'for vertex index at a-time, ReDim Preserve simply adds a new element to existing array
                                ReDim Preserve polygon_array(poly_vertex_counter)
                                prev_poly_vertex.X = prevX
                                prev_poly_vertex.Y = prevY
                                polygon_array(poly_vertex_counter) = prev_poly_vertex

                            End If

                            currX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k)), fromForm)
                            currY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k)), fromForm)

                            CurrentX = ScreenXfree(CSng(aMapSet.FeatureVertices(1, k + 1)), fromForm)
                            CurrentY = ScreenYfree(CSng(aMapSet.FeatureVertices(2, k + 1)), fromForm)

                            poly_vertex_counter = poly_vertex_counter + 1
                            ' The array is sized to the current count, which also trims leftovers
                            ' from a previous feature, since polygon_array is shared across
                            ' features.
                            ReDim Preserve polygon_array(poly_vertex_counter)
                            prev_poly_vertex.X = CurrentX
                            prev_poly_vertex.Y = CurrentY
                            polygon_array(poly_vertex_counter) = prev_poly_vertex

                        Next k

                        ' At least three points are needed. This guard also stops a one-vertex
                        ' feature from drawing the stale array left by the previous feature,
                        ' because the loop never ran for it.
                        If poly_vertex_counter > 1 Then

                            g1.FillPolygon(CurrFillColor, polygon_array)
                            g1.DrawPolygon(CurrLinePen, polygon_array)

                            ' On the feature being edited, each vertex gets a 7×7 red circle whose
                            ' corner is offset by 3, which roughly centres it on the vertex.
                            If i = FeatureIndexBeingEdited Then
                                For vv = 0 To polygon_array.GetUpperBound(0)
                                    Dim recPoint As Point = New Point(polygon_array(vv).X - 3, polygon_array(vv).Y - 3)
                                    Dim recSize As Size = New Size(7, 7)
                                    Dim myRec As Rectangle = New Rectangle(recPoint, recSize)

                                    g1.DrawEllipse(Pens.Red, myRec)
                                Next

                            End If

                        End If

                        If aMapSet.LabelGraphicsInfo.ShowLabel Then
                            ' Centre alignment on both axes centres the label's text on its label
                            ' location.
                            Dim labFormat = New StringFormat()
                            labFormat.Alignment = StringAlignment.Center
                            labFormat.LineAlignment = StringAlignment.Center

                            Dim CenterX = ScreenXfree(aMapSet.LabelLocations(1, i), fromForm)
                            Dim CenterY = ScreenYfree(aMapSet.LabelLocations(2, i), fromForm)

                            g1.DrawString(aMapSet.Labels(i), LabelFont, LabelColor, CenterX, CenterY, labFormat)
                        End If

                    Else

                        ' Per-part arrays are sized count + 1 so that parts can be indexed from 1.
                        Dim SubFeatRegion(aMapSet.featureNumberOfSubFeatures(i)) As Region
                        Dim SubFeatCentroid(aMapSet.featureNumberOfSubFeatures(i)) As MapPoint
                        Dim SubFeatHoles(aMapSet.featureNumberOfSubFeatures(i)) As Boolean
                        Dim SubFeatPoints(aMapSet.featureNumberOfSubFeatures(i)) As PointFs
                        Dim CurrentFeatIdx As Integer = aMapSet.featureIndex(i)

                        ' Part SubFeatIdx of feature i is then read as feature SubFeatIdx of
                        ' TempMapSet.
                        Dim TempMapSet As VectorMapSet = SplitMultiPartPolyToSeparateFeatures(aMapSet, i)


                        For SubFeatIdx = 1 To aMapSet.featureNumberOfSubFeatures(i)

                            Dim path As New GraphicsPath

                            SubFeatHoles(SubFeatIdx) = False

                            ' The size comes from aMapSet's part vertex count, but the array is
                            ' filled from TempMapSet's count; the two must agree.
                            ReDim SubFeatPoints(SubFeatIdx).arr(aMapSet.featureSubFeatureNumVertices(i, SubFeatIdx) - 1)
                            For k = 1 To TempMapSet.featureNumberOfVertices(SubFeatIdx)
                                SubFeatPoints(SubFeatIdx).arr(k - 1).X = ScreenXfree(CSng(TempMapSet.FeatureVertices(1, k + TempMapSet.featureIndex(SubFeatIdx) - 1)), fromForm)
                                SubFeatPoints(SubFeatIdx).arr(k - 1).Y = ScreenYfree(CSng(TempMapSet.FeatureVertices(2, k + TempMapSet.featureIndex(SubFeatIdx) - 1)), fromForm)
                            Next k
                            ' Each ring becomes its own Region. The Region is built from the path,
                            ' so the path is disposed straight afterwards.
                            path.AddPolygon(SubFeatPoints(SubFeatIdx).arr)
                            SubFeatRegion(SubFeatIdx) = New Region(path)
                            path.Dispose()
                            ' The containment test point is the part's second vertex, not a
                            ' computed centroid.
                            SubFeatCentroid(SubFeatIdx).X = TempMapSet.FeatureVertices(1, TempMapSet.featureIndex(SubFeatIdx) + 1)
                            SubFeatCentroid(SubFeatIdx).Y = TempMapSet.FeatureVertices(2, TempMapSet.featureIndex(SubFeatIdx) + 1)

                        Next SubFeatIdx


                        ' Every ordered pair of parts is tested. If part k's test point lies
                        ' inside part SubFeatIdx, k is marked a hole and its area is cut out of
                        ' that part's region. For example, an outer ring 1 and an inner ring 2
                        ' make ring 2 a hole and leave ring 1 as a ring shape. Regions are still
                        ' needed here, so disposal waits for the next loop.
                        For SubFeatIdx = 1 To aMapSet.featureNumberOfSubFeatures(i)
                            For k = 1 To aMapSet.featureNumberOfSubFeatures(i)
                                If Not (k = SubFeatIdx) Then
                                    If IsPointinMapPolygon(TempMapSet, SubFeatIdx, SubFeatCentroid(k).X, SubFeatCentroid(k).Y) Then
                                        SubFeatHoles(k) = True
                                        SubFeatRegion(SubFeatIdx).Exclude(SubFeatRegion(k))
                                    End If
                                End If
                            Next k
                        Next SubFeatIdx

                        ' Holes are left unfilled, and every region is disposed whether it was
                        ' filled or not.
                        For SubFeatIdx = 1 To aMapSet.featureNumberOfSubFeatures(i)
                            If Not SubFeatHoles(SubFeatIdx) Then
                                g1.FillRegion(CurrFillColor, SubFeatRegion(SubFeatIdx))
                            End If
                            SubFeatRegion(SubFeatIdx).Dispose()
                        Next SubFeatIdx

                        ' Outlines for all rings, holes included, are drawn after the fills so
                        ' borders stay on top.
                        For SubFeatIdx = 1 To aMapSet.featureNumberOfSubFeatures(i)
                            g1.DrawPolygon(CurrLinePen, SubFeatPoints(SubFeatIdx).arr)
                        Next SubFeatIdx

                        ' The label is placed the same way as for single-part polygons.
                        If aMapSet.LabelGraphicsInfo.ShowLabel Then
                            Dim labFormat = New StringFormat()
                            labFormat.Alignment = StringAlignment.Center
                            labFormat.LineAlignment = StringAlignment.Center

                            Dim CenterX = ScreenXfree(aMapSet.LabelLocations(1, i), fromForm)
                            Dim CenterY = ScreenYfree(aMapSet.LabelLocations(2, i), fromForm)

                            g1.DrawString(aMapSet.Labels(i), LabelFont, LabelColor, CenterX, CenterY, labFormat)
                        End If

                    End If


            End Select

        Next i

        ' Releases whichever label font and brush ended up in use.
        LabelFont.Dispose()
        LabelColor.Dispose()

    End Sub

End Module
