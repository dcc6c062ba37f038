' Handles cursor movement over the map picture box and does up to four jobs in one pass, but only
' while at least one image or vector map is loaded. When a zoom view is set, it shows the cursor's
' geographic coordinates, stretches a rubber-band zoom rectangle from its first corner, reads the
' raster cell under the cursor into the value label, and drags a vertex of the vector feature
' being edited. When raster editing is on and only the left button is held, it writes the edit
' value into the cell under the cursor and its brush neighbours, and paints a square straight onto
' the picture box. The pixel-to-cell mapping reads each raster's Source_Rect and Target_Rect, so
' they must describe what is currently drawn. The rubber band reads zoomrect_firstpoint and
' Graphics_state, which must be set whenever zoomrectFirstClick is true.
Imports _ImageDataType = gisfunctions.gisTypes.ImageDataType
Imports gisfunctions.gisTypes
Partial Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form

#Region " Private Sub PictureBox1_MouseMove(...) Handles PictureBox1.MouseMove"

    ''' <summary>
    ''' Runs on every move event, so it does its work over and over while the mouse travels. The
    ''' mouse move handler reads form-wide state (zoom, editing flags, selected map) and changes the
    ''' raster arrays, the vertex array and the status labels in place.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' MapValue starts at 0 on each call. If RasterDataType matches no case below, or the array
        ' is smaller than the header says, it stays 0 and the label reads "Value: 0".
        Dim MapValue As Double
        ' With no maps of either kind loaded, nothing runs and the status labels keep whatever
        ' they last showed.
        If (NumberOfImageMaps <> 0 Or NumberOfVectorMaps <> 0) Then
            ' When both ZoomXulGeo and ZoomXlrGeo are 0, the readout, rubber band and vertex drag
            ' are all skipped, and the three labels are cleared in the Else branch instead.
            If ZoomParameters.ZoomXulGeo <> 0 Or ZoomParameters.ZoomXlrGeo <> 0 Then
                ' The converted coordinates are stored as Single, so the labels show at most
                ' Single precision, about seven significant digits.
                Dim LatVal As Single
                Dim LongVal As Single
                ' The cursor's X gives the longitude and its Y gives the latitude; the vertex drag
                ' below repeats the same two conversions.
                LongVal = GraphicFuncsFree.GeoXfree(e.X, Me)
                LatVal = GraphicFuncsFree.GeoYfree(e.Y, Me)
                ' Joining a number with & formats it using the current culture, so the decimal
                ' separator follows the machine's settings.
                StatusLabel_Latitude.Text = "Lat: " & LatVal
                StatusLabel_Longitude.Text = "Long: " & LongVal

                ' The rubber band is redrawn only after the first corner has been clicked; before
                ' that, moving the mouse with zoom mode on only updates the labels.
                If ZoomRectActive = True Then
                    If zoomrectFirstClick = True Then
                        ' The rectangle is normalised so Width and Height are never negative,
                        ' whichever way the cursor has moved from the first point. Example: first
                        ' point X 100, cursor X 40 gives X 40, Width 60; cursor X 130 gives X 100,
                        ' Width 30.
                        If e.X < zoomrect_firstpoint.X Then
                            zoomrect.Width = zoomrect_firstpoint.X - e.X
                            zoomrect.X = e.X
                        Else
                            zoomrect.X = zoomrect_firstpoint.X
                            zoomrect.Width = e.X - zoomrect_firstpoint.X
                        End If
                        If e.Y < zoomrect_firstpoint.Y Then
                            zoomrect.Height = zoomrect_firstpoint.Y - e.Y
                            zoomrect.Y = e.Y
                        Else
                            zoomrect.Y = zoomrect_firstpoint.Y
                            zoomrect.Height = e.Y - zoomrect_firstpoint.Y
                        End If
                        ' CreateGraphics draws directly on the control outside of Paint, so
                        ' whatever it draws is lost at the next repaint. The PaintEventArgs only
                        ' carries that Graphics; its rectangle is not read afterwards.
                        Dim picbox As New Rectangle(PictureBox1.Left, PictureBox1.Top, PictureBox1.Width, PictureBox1.Height)
                        Dim e4 As New System.Windows.Forms.PaintEventArgs(PictureBox1.CreateGraphics(), picbox)
                        Dim gr As Graphics
                        gr = e4.Graphics
                        gr.Restore(Graphics_state)
                        ' Refresh repaints the map synchronously and wipes the previous rubber
                        ' band, and only then is the new rectangle drawn. Swapping these two steps
                        ' would erase the new rectangle at once and leave no outline on screen.
                        PictureBox1.Refresh()
                        gr.DrawRectangle(Pens.Black, zoomrect)
                    End If
                End If
                ' Only a map whose display type is _Image gets a value readout; for any other type
                ' the value label is cleared.
                If MapDisplayDataType(SelectedMap) = ImageDataType._Image Then
                    Dim zx As Double
                    Dim zy As Double
                    Dim zcol As Double
                    Dim zrow As Double
                    Dim zf As Double
                    ' The five zoom values are read from the displayed raster's ZoomParams.
                    zx = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomULxGeo    'image UL corner x coordinate with zoom, UL corner at closest minimumgridlinesX
                    zy = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomULyGeo    'image UL corner y coordinate with zoom, UL corner at closest minimumgridlinesY
                    zcol = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomCol   'image ul corner col in image with zoom
                    zrow = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomRow   'image ul corner row in image with zoom
                    zf = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomFactor    'ZoomFactor for image in UL of form [x,y]

                    Dim ix As Integer
                    Dim iy As Integer
                    ' Maps the cursor pixel to a cell: ix = Source_Rect.X + Source_Rect.Width
                    ' * (e.X - Target_Rect.X) / Target_Rect.Width. VB's "/" divides in
                    ' floating point, and Int then drops the fraction, since the target
                    ' rectangle runs from the edge of the first cell. Example: Source X 10,
                    ' width 100, Target X 20, width 400, e.X 220 gives 10 + 100 * 200 / 400 =
                    ' 60. e.X 222 gives 60.5 and e.X 223 gives 60.75, both still cell 60.
                    ix = Int(Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.X + (Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.Width * (e.X - Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.X)) / Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Width)
                    ' The row index uses the same formula on the Y axis. Example: Source Y 0,
                    ' height 50, Target Y 0, height 500, e.Y 499 gives 49.9, which is cell 49. A
                    ' cursor above or left of Target_Rect gives a negative result, and Int floors
                    ' it, so -0.5 becomes -1 and the test below rejects it.
                    iy = Int(Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.Y + (Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.Height * (e.Y - Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Y)) / Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Height)
                    Dim ncolzoom As Integer
                    Dim nrowzoom As Integer
                    ' Counts are inclusive of both corners: UL column 10 and LR column 59 give 50
                    ' columns.
                    ncolzoom = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageLRzoomCol - RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomCol + 1     '// number of columns in zoom image
                    nrowzoom = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageLRzoomRow - RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomRow + 1   '// number of rows in zoom image
                    ' A cursor on the right or bottom edge of
                    ' Target_Rect can yield ncols or nrows, one past the last cell, so the
                    ' index tests against the header dimensions are needed as well as the
                    ' pixel tests. Both sets of tests include the upper edge.
                    If (e.X >= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Left And e.X <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Left + Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Width And e.Y >= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Y And e.Y <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Y + Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Height And ix >= 0 And iy >= 0 And ix <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 And iy <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) Then

                        ' Each raster type keeps its data in its own array, and only the array
                        ' that matches RasterDataType is read. Arrays are indexed (column, row):
                        ' dimension 0 is checked against ix and dimension 1 against iy. AndAlso
                        ' skips the row bound when the column already fails. This guards against
                        ' an array smaller than ImageHdr describes.
                        Select Case RasterMaps(MapDisplayIndex(SelectedMap)).RasterDataType
                            Case _ImageDataType.ByteValue
                                If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray.GetUpperBound(1)) Then
                                    MapValue = RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(ix, iy)
                                End If
                            Case _ImageDataType.ShortValue
                                If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray.GetUpperBound(1)) Then
                                    MapValue = RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray(ix, iy)
                                End If
                            Case _ImageDataType.IntegerValue
                                If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray.GetUpperBound(1)) Then
                                    MapValue = RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray(ix, iy)
                                End If
                            Case _ImageDataType.LongValue
                                If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).LongArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).LongArray.GetUpperBound(1)) Then
                                    MapValue = RasterMaps(MapDisplayIndex(SelectedMap)).LongArray(ix, iy)
                                End If
                            Case _ImageDataType.SingleValue
                                If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray.GetUpperBound(1)) Then
                                    MapValue = RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray(ix, iy)
                                End If
                            Case _ImageDataType.DoubleValue
                                If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray.GetUpperBound(1)) Then
                                    MapValue = RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray(ix, iy)
                                End If
                        End Select
                        ' Integer types widen exactly into the Double MapValue, so the label shows
                        ' the stored cell value as a number.
                        StatusLabel_Value.Text = "Value: " & MapValue
                    Else
                        StatusLabel_Value.Text = ""
                    End If

                Else
                    StatusLabel_Value.Text = ""
                End If
                ' Vertex dragging needs both the editing button and the edit-vertex button
                ' checked. VertexFound, VectorMapIndexBeingEdited, FeatureIndexBeingEdited and
                ' VertexIndexToEdit must already have been set by whatever picked the vertex.
                If ToolStripButtonStartEditing.Checked = True And ToolStripButtonEditVertex.Checked = True Then
                    If VertexFound = True Then
                        Dim sidx As Integer
                        Dim eidx As Integer
                        Dim xgeo As Double
                        Dim ygeo As Double
                        ' featureIndex gives the position of the feature's first vertex in the
                        ' map's shared vertex array, and the vertex count gives the last. Example:
                        ' featureIndex 10 with 5 vertices gives sidx 10 and eidx 14.
                        sidx = Me.VectorMaps(Me.VectorMapIndexBeingEdited).featureIndex(Me.FeatureIndexBeingEdited)
                        eidx = sidx + Me.VectorMaps(Me.VectorMapIndexBeingEdited).featureNumberOfVertices(Me.FeatureIndexBeingEdited) - 1
                        xgeo = GraphicFuncsFree.GeoXfree(e.X, Me)
                        ygeo = GraphicFuncsFree.GeoYfree(e.Y, Me)
                        ' FeatureVertices keeps X in row 1 and Y in row 2, and its column is an
                        ' absolute index into the map's whole vertex array. That is why
                        ' VertexIndexToEdit is compared with sidx and eidx directly.
                        Me.VectorMaps(Me.VectorMapIndexBeingEdited).FeatureVertices(1, Me.VertexIndexToEdit) = xgeo
                        Me.VectorMaps(Me.VectorMapIndexBeingEdited).FeatureVertices(2, Me.VertexIndexToEdit) = ygeo
                        ' The first and last vertices are kept equal, so a feature whose outline
                        ' returns to its start stays closed. Example: dragging vertex 14 of the
                        ' feature above also moves vertex 10, and dragging 10 also moves 14.
                        ' Interior vertices move alone.
                        If Me.VertexIndexToEdit = sidx Or Me.VertexIndexToEdit = eidx Then
                            Me.VectorMaps(Me.VectorMapIndexBeingEdited).FeatureVertices(1, sidx) = xgeo
                            Me.VectorMaps(Me.VectorMapIndexBeingEdited).FeatureVertices(2, sidx) = ygeo
                            Me.VectorMaps(Me.VectorMapIndexBeingEdited).FeatureVertices(1, eidx) = xgeo
                            Me.VectorMaps(Me.VectorMapIndexBeingEdited).FeatureVertices(2, eidx) = ygeo
                        End If
                        ' Repaints the whole form on every move event, so the feature is redrawn
                        ' with its moved vertex while it is being dragged.
                        Me.Refresh()
                    End If
                End If
            Else
                ' With no zoom view set, no coordinate or value can be computed, so all three
                ' labels are blanked rather than left stale.
                StatusLabel_Latitude.Text = ""
                StatusLabel_Longitude.Text = ""
                StatusLabel_Value.Text = ""
            End If
            ' This block sits outside the zoom check, so it is tested even when no view is set,
            ' but it does nothing until a zoom exists. MouseButtons is a flag set, so the = test
            ' passes only when the left button alone is down; left plus right held together paints
            ' nothing.
            If Me.IsEditingRaster = True And e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' The Graphics is created before any test passes, so every left-drag in edit mode
                ' makes one, even when the cursor lies outside the image.
                Dim picbox As New Rectangle(PictureBox1.Left, PictureBox1.Top, PictureBox1.Width, PictureBox1.Height)
                Dim e4 As New System.Windows.Forms.PaintEventArgs(PictureBox1.CreateGraphics(), picbox)
                Dim gr As Graphics
                gr = e4.Graphics
                ' Repeats the coordinate readout so the labels track the cursor while painting.
                If ZoomParameters.ZoomXulGeo <> 0 Or ZoomParameters.ZoomXlrGeo <> 0 Then
                    Dim LatVal As Single
                    Dim LongVal As Single
                    LongVal = GraphicFuncsFree.GeoXfree(e.X, Me)
                    LatVal = GraphicFuncsFree.GeoYfree(e.Y, Me)
                    StatusLabel_Latitude.Text = "Lat: " & LatVal
                    StatusLabel_Longitude.Text = "Long: " & LongVal
                    If MapDisplayDataType(SelectedMap) = ImageDataType._Image Then

                        Dim zx As Double
                        Dim zy As Double
                        Dim zcol As Double
                        Dim zrow As Double
                        Dim zf As Double
                        zx = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomULxGeo    'image UL corner x coordinate with zoom, UL corner at closest minimumgridlinesX
                        zy = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomULyGeo    'image UL corner y coordinate with zoom, UL corner at closest minimumgridlinesY
                        zcol = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomCol   'image ul corner col in image with zoom
                        zrow = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomRow   'image ul corner row in image with zoom
                        zf = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomFactor    'ZoomFactor for image in UL of form [x,y]

                        Dim ix As Integer
                        Dim iy As Integer
                        ' Uses the same pixel-to-cell mapping as the readout above, so the cell
                        ' painted is the cell whose value was just shown.
                        ix = Int(Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.X + (Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.Width * (e.X - Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.X)) / Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Width)
                        iy = Int(Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.Y + (Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Source_Rect.Height * (e.Y - Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Y)) / Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Height)
                        Dim ncolzoom As Integer
                        Dim nrowzoom As Integer
                        ncolzoom = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageLRzoomCol - RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomCol + 1     '// number of columns in zoom image
                        nrowzoom = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageLRzoomRow - RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomRow + 1   '// number of rows in zoom image
                        ' The same pixel and header bounds apply as for the readout; a stroke that
                        ' leaves the image writes nothing and clears the value label.
                        If (e.X >= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Left And e.X <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Left + Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Width And e.Y >= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Y And e.Y <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Y + Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).Target_Rect.Height And ix >= 0 And iy >= 0 And ix <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 And iy <= Me.RasterMaps(Me.MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) Then
                            ' The integer types take their value from RasterEditValue, while
                            ' Single and Double take RasterSingleEditValue and
                            ' RasterDoubleEditValue. Each case checks the value against its type's
                            ' range; if it is out of range, nothing is written and a message box
                            ' is shown.
                            Select Case RasterMaps(MapDisplayIndex(SelectedMap)).RasterDataType
                                Case _ImageDataType.ByteValue
                                    If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray.GetUpperBound(1)) Then
                                        ' The 0 to 255 check keeps the value within what a Byte
                                        ' cell can hold before it is stored in the Byte array.
                                        If RasterEditValue >= 0 And RasterEditValue <= 255 Then
                                            ' The Byte case writes the centre cell before choosing
                                            ' a brush branch; with a large brush it is written
                                            ' again when iix and iiy are both 0.
                                            RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(ix, iy) = RasterEditValue
                                            ' A brush size above 1 covers a square of (2 * size +
                                            ' 1) cells per side around the cursor cell. Example:
                                            ' size 2 runs iix and iiy from -2 to 2, giving 25
                                            ' cells. Size 1 or less touches only the centre cell,
                                            ' so sizes 1 and 2 differ by 24 cells.
                                            If RasterEditBrushSize > 1 Then
                                                For iix As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    For iiy As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                        ' Each neighbour is clipped against the header
                                                        ' dimensions, so a brush at the image edge writes
                                                        ' only the cells that exist. Example: ix 0 with size
                                                        ' 2 skips iix -2 and -1.
                                                        If ix + iix <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 AndAlso ix + iix >= 0 AndAlso iy + iiy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 AndAlso iy + iiy >= 0 Then
                                                            Dim BS As Integer
                                                            ' The on-screen square is twice the brush size times
                                                            ' ZoomFactor times the cell width, rounded by CInt
                                                            ' to the nearest integer with halves going to even.
                                                            ' Example: size 2, ZoomFactor 1.5, xdim 10 gives 60
                                                            ' pixels.
                                                            BS = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(ix + iix, iy + iiy) = RasterEditValue
                                                            Dim mX As Single
                                                            Dim mY As Single
                                                            ' Subtracting half the side centres the square on
                                                            ' the cursor. Example: BS 60 at e.X 200 gives mX
                                                            ' 170, so the square spans 170 to 230.
                                                            mX = CSng(e.X - 0.5 * BS)
                                                            mY = CSng(e.Y - 0.5 * BS)
                                                            ' The square is drawn at the same place on each
                                                            ' pass, so it appears as one square however many
                                                            ' cells were written. It is a direct drawing that
                                                            ' the next repaint replaces; the change itself lives
                                                            ' in the raster array.
                                                            gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(ix, iy) = RasterEditValue
                                                Dim BS As Integer
                                                ' In the single-cell branch the side is the brush
                                                ' size times ZoomFactor times xdim. Example: size 1,
                                                ' ZoomFactor 1.5, xdim 3 gives 4.5, which CInt turns
                                                ' into 4. A brush size of 0 gives a zero-size
                                                ' square, but the cell is still written.
                                                BS = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                Dim mX As Single
                                                Dim mY As Single
                                                mX = CSng(e.X - 0.5 * BS)
                                                mY = CSng(e.Y - 0.5 * BS)
                                                gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                            End If
                                        Else
                                            MsgBox("Edit Value is outside permissible range of 0-255. Please change edit value")
                                        End If
                                    End If
                                ' Unlike the Byte case, the centre cell is not written first; the
                                ' loop covers it at offset 0, 0 because ix and iy have already
                                ' passed the bounds test.
                                Case _ImageDataType.ShortValue
                                    If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray.GetUpperBound(1)) Then
                                        ' Checking -32768 to 32767 first keeps CShort from
                                        ' overflowing on the values it converts.
                                        If RasterEditValue >= -32768 And RasterEditValue <= 32767 Then
                                            If RasterEditBrushSize > 1 Then
                                                For iix As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    For iiy As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                        If ix + iix <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 AndAlso ix + iix >= 0 AndAlso iy + iiy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 AndAlso iy + iiy >= 0 Then
                                                            Dim BS As Integer
                                                            Dim mX As Single
                                                            Dim mY As Single
                                                            BS = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray(ix + iix, iy + iiy) = CShort(RasterEditValue)
                                                            mX = CSng(e.X - 0.5 * BS)
                                                            mY = CSng(e.Y - 0.5 * BS)
                                                            gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray(ix, iy) = CShort(RasterEditValue)
                                                Dim BS As Integer
                                                BS = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                Dim mX As Single
                                                Dim mY As Single
                                                mX = CSng(e.X - 0.5 * BS)
                                                mY = CSng(e.Y - 0.5 * BS)
                                                gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                            End If

                                        Else
                                            MsgBox("Edit Value is outside permissible range of " & -32768 & " to " & 32767 & ". Please change edit value")
                                        End If
                                    End If
                                Case _ImageDataType.IntegerValue
                                    If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray.GetUpperBound(1)) Then
                                        ' The bounds used in the check and in the message come
                                        ' from Integer.MinValue and Integer.MaxValue.
                                        If RasterEditValue >= Integer.MinValue And RasterEditValue <= Integer.MaxValue Then
                                            If RasterEditBrushSize > 1 Then
                                                For iix As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    For iiy As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                        If ix + iix <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 AndAlso ix + iix >= 0 AndAlso iy + iiy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 AndAlso iy + iiy >= 0 Then
                                                            Dim BS As Integer
                                                            Dim mX As Single
                                                            Dim mY As Single
                                                            BS = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray(ix + iix, iy + iiy) = RasterEditValue
                                                            mX = CSng(e.X - 0.5 * BS)
                                                            mY = CSng(e.Y - 0.5 * BS)
                                                            gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                ' The value is stored in the Integer array without
                                                ' an explicit conversion call, unlike the Short and
                                                ' Long cases.
                                                RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray(ix, iy) = RasterEditValue
                                                Dim BS As Integer
                                                BS = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                Dim mX As Single
                                                Dim mY As Single
                                                mX = CSng(e.X - 0.5 * BS)
                                                mY = CSng(e.Y - 0.5 * BS)
                                                gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                            End If
                                        Else
                                            MsgBox("Edit Value is outside permissible range of " & Integer.MinValue & " to " & Integer.MaxValue & ". Please change edit value")
                                        End If
                                    End If
                                Case _ImageDataType.LongValue
                                    If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).LongArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).LongArray.GetUpperBound(1)) Then
                                        ' Long cells receive the value through CLng, after a check
                                        ' against Long.MinValue and Long.MaxValue.
                                        If RasterEditValue >= Long.MinValue And RasterEditValue <= Long.MaxValue Then
                                            If RasterEditBrushSize > 1 Then
                                                For iix As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    For iiy As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                        If ix + iix <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 AndAlso ix + iix >= 0 AndAlso iy + iiy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 AndAlso iy + iiy >= 0 Then
                                                            Dim BS As Integer
                                                            Dim mX As Single
                                                            Dim mY As Single
                                                            BS = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).LongArray(ix + iix, iy + iiy) = CLng(RasterEditValue)
                                                            mX = CSng(e.X - 0.5 * BS)
                                                            mY = CSng(e.Y - 0.5 * BS)
                                                            gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                RasterMaps(MapDisplayIndex(SelectedMap)).LongArray(ix, iy) = CLng(RasterEditValue)
                                                Dim BS As Integer
                                                BS = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                Dim mX As Single
                                                Dim mY As Single
                                                mX = CSng(e.X - 0.5 * BS)
                                                mY = CSng(e.Y - 0.5 * BS)
                                                gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                            End If
                                        Else
                                            MsgBox("Edit Value is outside permissible range of " & Long.MinValue & " to " & Long.MaxValue & ". Please change edit value")
                                        End If
                                    End If
                                Case _ImageDataType.SingleValue
                                    If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray.GetUpperBound(1)) Then
                                        ' Single rasters are painted with RasterSingleEditValue,
                                        ' not RasterEditValue, so a fractional edit value is kept.
                                        If RasterSingleEditValue >= Single.MinValue And RasterSingleEditValue <= Single.MaxValue Then
                                            If RasterEditBrushSize > 1 Then
                                                For iix As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    For iiy As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                        If ix + iix <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 AndAlso ix + iix >= 0 AndAlso iy + iiy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 AndAlso iy + iiy >= 0 Then
                                                            Dim BS As Integer
                                                            Dim mX As Single
                                                            Dim mY As Single
                                                            BS = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray(ix + iix, iy + iiy) = RasterSingleEditValue
                                                            mX = CSng(e.X - 0.5 * BS)
                                                            mY = CSng(e.Y - 0.5 * BS)
                                                            gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray(ix, iy) = RasterSingleEditValue
                                                Dim BS As Integer
                                                BS = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                Dim mX As Single
                                                Dim mY As Single
                                                mX = CSng(e.X - 0.5 * BS)
                                                mY = CSng(e.Y - 0.5 * BS)
                                                gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                            End If
                                        Else
                                            MsgBox("Edit Value is outside permissible range of " & Single.MinValue & " to " & Single.MaxValue & ". Please change edit value")
                                        End If
                                    End If
                                Case _ImageDataType.DoubleValue
                                    If (ix <= RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray.GetUpperBound(0) AndAlso iy <= RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray.GetUpperBound(1)) Then
                                        ' Double rasters are painted with RasterDoubleEditValue,
                                        ' checked against the full Double range.
                                        If RasterDoubleEditValue >= Double.MinValue And RasterDoubleEditValue <= Double.MaxValue Then
                                            If RasterEditBrushSize > 1 Then
                                                For iix As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    For iiy As Integer = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                        If ix + iix <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 AndAlso ix + iix >= 0 AndAlso iy + iiy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 AndAlso iy + iiy >= 0 Then
                                                            Dim BS As Integer
                                                            Dim mX As Single
                                                            Dim mY As Single
                                                            BS = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray(ix + iix, iy + iiy) = RasterDoubleEditValue
                                                            mX = CSng(e.X - 0.5 * BS)
                                                            mY = CSng(e.Y - 0.5 * BS)
                                                            gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray(ix, iy) = RasterDoubleEditValue
                                                Dim BS As Integer
                                                BS = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                Dim mX As Single
                                                Dim mY As Single
                                                mX = CSng(e.X - 0.5 * BS)
                                                mY = CSng(e.Y - 0.5 * BS)
                                                gr.FillRectangle(RasterEditBrush, mX, mY, BS, BS)
                                            End If
                                        Else
                                            MsgBox("Edit Value is outside permissible range of " & Double.MinValue & " to " & Double.MaxValue & ". Please change edit value")
                                        End If
                                    End If
                            End Select

                        Else
                            ' The cursor is outside the image or past the header dimensions, so
                            ' nothing is written and the value label is blanked.
                            StatusLabel_Value.Text = ""
                        End If
                    Else
                        ' A selected map that is not an image raster cannot be painted, so only
                        ' the value label is cleared.
                        StatusLabel_Value.Text = ""
                    End If
                Else
                    ' Without a zoom view, editing is skipped and all three labels are blanked, as
                    ' in the readout branch.
                    StatusLabel_Latitude.Text = ""
                    StatusLabel_Longitude.Text = ""
                    StatusLabel_Value.Text = ""
                End If
            End If
        End If
    End Sub

#End Region

End Class
