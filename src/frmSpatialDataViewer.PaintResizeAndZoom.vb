' Handles painting, resizing, zoom-tool selection and map or image loading for the spatial data
' viewer form. Each paint fills a white background, lets the raster and picture-box routines draw,
' then appends the current geographic zoom window to the zoom history if it differs from the last
' entry. Resizing is two-step: ResizeBegin saves the old drawable size in ZoomParameters, and
' ResizeEnd or SizeChanged resizes GroupBox1 and calls ResizeMapAfterDrag, which turns the old and
' new sizes into a zoom factor. The FormSizeHasChanged flag keeps PictureBox1_SizeChanged from
' running that resize a second time while the form's own handler is already running it. The four
' zoom toolbar buttons keep exactly one or no tool flag set.
Imports GeoCLIMv1.GraphicsClass
Imports gisfunctions.gisTypes
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form


    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim Graphx As Graphics = e.Graphics

        ' The white fill goes first so the raster redraw and the generic picture-box painting land
        ' on top of it.
        Graphx.FillRectangle(Brushes.White, 0, 0, WindowWidth, WindowHeight)
        If IsEditingRaster And SelectedMap <> 0 Then
            RasterDisplayFunctions.Put_image_On_Screen_Process0(Me, MapDisplayIndex(SelectedMap), True)
        End If

        PaintPicBoxByteGeneric0(PictureBox1, e, Me)

        ' A zoom window is recorded only when all four corners are nonzero, so a window with any
        ' coordinate exactly 0 never enters the history.
        If ZoomParameters.ZoomXulGeo <> 0 And ZoomParameters.ZoomYulGeo <> 0 And ZoomParameters.ZoomXlrGeo <> 0 And ZoomParameters.ZoomYlrGeo <> 0 Then
            If Not IsNothing(ZoomHistoryUL) AndAlso ZoomHistoryUL.GetUpperBound(0) > 0 Then
                ' With history present, a new entry is added only when the current window differs
                ' from the entry at ZoomHistoryIndex, so repeated repaints of the same view don't
                ' fill the history.
                If ZoomParameters.ZoomXulGeo <> ZoomHistoryUL(ZoomHistoryIndex).X Or
                        ZoomParameters.ZoomYulGeo <> ZoomHistoryUL(ZoomHistoryIndex).Y Or
                        ZoomParameters.ZoomXlrGeo <> ZoomHistoryLR(ZoomHistoryIndex).X Or
                        ZoomParameters.ZoomYlrGeo <> ZoomHistoryLR(ZoomHistoryIndex).Y Then
                    ZoomHistoryIndex = ZoomHistoryIndex + 1
                    ToolStripButtonZoomPrevious.Enabled = True
                    ' ReDim Preserve sizes both arrays to the new index, keeping entries up to it
                    ' and dropping any beyond, so a history that was stepped back is cut off here.
                    ReDim Preserve ZoomHistoryUL(ZoomHistoryIndex)
                    ReDim Preserve ZoomHistoryLR(ZoomHistoryIndex)
                    ZoomHistoryUL(ZoomHistoryIndex).X = ZoomParameters.ZoomXulGeo
                    ZoomHistoryUL(ZoomHistoryIndex).Y = ZoomParameters.ZoomYulGeo
                    ZoomHistoryLR(ZoomHistoryIndex).X = ZoomParameters.ZoomXlrGeo
                    ZoomHistoryLR(ZoomHistoryIndex).Y = ZoomParameters.ZoomYlrGeo
                End If
            Else
                ' With no history array yet, or only slot 0, the current window is always added as
                ' the next entry.
                ZoomHistoryIndex = ZoomHistoryIndex + 1
                ToolStripButtonZoomPrevious.Enabled = True
                ReDim Preserve ZoomHistoryUL(ZoomHistoryIndex)
                ReDim Preserve ZoomHistoryLR(ZoomHistoryIndex)
                ZoomHistoryUL(ZoomHistoryIndex).X = ZoomParameters.ZoomXulGeo
                ZoomHistoryUL(ZoomHistoryIndex).Y = ZoomParameters.ZoomYulGeo
                ZoomHistoryLR(ZoomHistoryIndex).X = ZoomParameters.ZoomXlrGeo
                ZoomHistoryLR(ZoomHistoryIndex).Y = ZoomParameters.ZoomYlrGeo
            End If
        End If

    End Sub

    Private Sub frmFreeImageMapDisplay_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown

    End Sub

    ''' <summary>
    ''' Saves the drawable size from before the drag; ResizeMapAfterDrag divides the new size by
    ''' these values to get its zoom factor.
    ''' </summary>
    Private Sub frmFreeImageMapDisplay_ResizeBegin(sender As Object, e As System.EventArgs) Handles MyBase.ResizeBegin
        ZoomParameters.PreviousAvailableHeight = ZoomParameters.AvailableHeight
        ZoomParameters.PreviousAvailableWidth = ZoomParameters.AvailableWidth
    End Sub

    Private Sub frmFreeImageMapDisplay_ResizeEnd(sender As Object, e As System.EventArgs) Handles MyBase.ResizeEnd
        ' Below these sizes, GroupBox1's width or height would come out zero or negative, so
        ' nothing is resized.
        If Me.Width < 15 Or Me.Height < 100 Then
            Exit Sub
        End If
        GroupBox1.Width = Me.Width - 15
        GroupBox1.Height = Me.Height - 100
        GroupBox1.Location = New System.Drawing.Point(5, 45)

        ResizeMapAfterDrag()
    End Sub

    ''' <summary>
    ''' Recomputes the drawable area after the legend and title, picks a zoom factor from the old
    ''' and new sizes, places the selection tick and hands the factor to AdjustZoomAfterDrag before
    ''' repainting.
    ''' </summary>
    Private Sub ResizeMapAfterDrag()
        Dim zoomfactor As Double
        zoomfactor = 1
        Dim xmax As Double
        Dim ymax As Double
        Dim xmin As Double
        Dim ymin As Double
        ' Stops when the picture box is narrower than the legend, since the map area would have
        ' negative width.
        If PictureBox1.Width - LegendWidth < 0 Then
            Exit Sub
        End If

        If ShowLegend Then
            ZoomParameters.AvailableWidth = PictureBox1.Width - LegendWidth
        Else
            ZoomParameters.AvailableWidth = PictureBox1.Width
        End If

        ' The legend band runs from the right edge of the map area to the picture box's right
        ' edge; with the legend hidden, both ends equal the full width and the band is empty.
        LegendMinX = ZoomParameters.AvailableWidth
        LegendMaxX = PictureBox1.Width


        If ShowMapTitle Then
            MapTitleHeight = GetMapTitleHeight(Me)
            ZoomParameters.AvailableHeight = PictureBox1.Height - MapTitleHeight
        Else
            ZoomParameters.AvailableHeight = PictureBox1.Height
        End If

        ' Uses the ratio of the axis that changed less. Example: 800x600 becoming 1000x620 changes
        ' width by 200 and height by 20, so the height ratio 620/600, about 1.033, is chosen.
        If Math.Abs(ZoomParameters.PreviousAvailableWidth - ZoomParameters.AvailableWidth) < Math.Abs(ZoomParameters.PreviousAvailableHeight - ZoomParameters.AvailableHeight) Then

            zoomfactor = ZoomParameters.AvailableWidth / ZoomParameters.PreviousAvailableWidth
        Else
            zoomfactor = ZoomParameters.AvailableHeight / ZoomParameters.PreviousAvailableHeight
        End If

        Dim tempmap2 As Integer
        Dim zoomoutfixnotok As Boolean
        zoomoutfixnotok = False

        ' Starting the maxima at Double.MinValue means the first map's corner always replaces
        ' them; with no maps they stay below the available size, and both overrides below run.
        xmax = Double.MinValue
        ymax = Double.MinValue
        xmin = Double.MaxValue
        ymin = Double.MaxValue

        'should recheck for zoomout to see if all maps make it to the screen
        'if not then need to zoom more
        If Not IsNothing(RasterMaps) AndAlso RasterMaps.GetUpperBound(0) > 0 Then

            ' Slot 0 is skipped; map arrays are used from index 1, which is why an upper bound
            ' above 0 is tested first.
            For tempmap2 = 1 To RasterMaps.GetUpperBound(0)
                If RasterMaps(tempmap2).ZoomParams.ImageZoomLRx >= xmax Then
                    xmax = RasterMaps(tempmap2).ZoomParams.ImageZoomLRx
                End If
                If RasterMaps(tempmap2).ZoomParams.ImageZoomLRy >= ymax Then
                    ymax = RasterMaps(tempmap2).ZoomParams.ImageZoomLRy
                End If
            Next tempmap2
        End If

        Dim tempmap As Integer
        If Not IsNothing(VectorMaps) AndAlso VectorMaps.GetUpperBound(0) > 0 Then

            For tempmap = 1 To VectorMaps.GetUpperBound(0)
                ' added this to account for zooming OUT more than two TIMES
                If ScreenXfree(VectorMaps(tempmap).MapLR.X, Me) >= xmax Then
                    xmax = ScreenXfree(VectorMaps(tempmap).MapLR.X, Me)
                End If
                If ScreenYfree(VectorMaps(tempmap).MapLR.Y, Me) >= ymax Then
                    ymax = ScreenYfree(VectorMaps(tempmap).MapLR.Y, Me)
                End If
            Next tempmap


        End If
        ' When the maps' right edge no longer reaches the available width, the width ratio
        ' overrides the earlier choice; the height test after it wins if both hold.
        If xmax < ZoomParameters.AvailableWidth Then
            zoomfactor = ZoomParameters.AvailableWidth / ZoomParameters.PreviousAvailableWidth
        End If

        If ymax < ZoomParameters.AvailableHeight Then
            zoomfactor = ZoomParameters.AvailableHeight / ZoomParameters.PreviousAvailableHeight

        End If

        If SelectedMap <> 0 Then

            ' Puts the tick 40 pixels left of the legend's right edge, vertically centred on the
            ' selected map's legend entry.
            SelectedTick.Location = New System.Drawing.Point(LegendMaxX - 40, Legend(SelectedMap).UL_Y + Legend(SelectedMap).Height / 2)
            SelectedTick.Visible = True
        End If
        ' AdjustZoomAfterDrag is called twice, first with the computed factor and then with 1.
        GraphicFuncsFree.AdjustZoomAfterDrag(zoomfactor, Me)
        GraphicFuncsFree.AdjustZoomAfterDrag(1, Me)
        PictureBox1.Refresh()
    End Sub

    Private Sub frmFreeImageMapDisplay_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Stays True while this handler runs, so PictureBox1_SizeChanged, if raised by the
        ' GroupBox resize, does not call ResizeMapAfterDrag again.
        FormSizeHasChanged = True
        If Me.Width < 15 Or Me.Height < 100 Then
            Exit Sub
        End If
        GroupBox1.Width = Me.Width - 15
        GroupBox1.Height = Me.Height - 100
        GroupBox1.Location = New System.Drawing.Point(5, 45)
        ' The map is resized only when at least one map is listed in MapDisplayIndex from slot 1
        ' on.
        If Not IsNothing(MapDisplayIndex) AndAlso MapDisplayIndex.GetUpperBound(0) > 0 Then
            ResizeMapAfterDrag()
        End If

        FormSizeHasChanged = False

    End Sub


    Private Sub SaveAsGraphicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsGraphicToolStripMenuItem.Click

    End Sub

    Private Sub VectorMapToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VectorMapToolStripMenuItem.Click
        Dim FormSelectMapSet As New frmSelectVectorMapForDisplay
        Dim frmvm As New frmViewVectorClassesMap
        Dim vmres As Integer
        Dim loadvectortrue As Boolean
        vmres = FormSelectMapSet.ShowDialog
        loadvectortrue = False
        ' OK means a single-class map. Yes opens the multi-class dialog.
        If vmres = Windows.Forms.DialogResult.OK Then
            loadvectortrue = LoadUniClassVectorMap(Me, FormSelectMapSet.MapName, FormSelectMapSet)

        ElseIf vmres = Windows.Forms.DialogResult.Yes Then
            If FormSelectMapSet.txtVectorFile.Text <> "" Then

                frmvm.txtVectorFile.Text = FormSelectMapSet.txtVectorFile.Text
            End If
            vmres = frmvm.ShowDialog
            If vmres = Windows.Forms.DialogResult.OK Then
                loadvectortrue = LoadMultiClassVectorMap(Me, frmvm.theMapset)


            End If

        End If
        ' After a successful load, the newest vector map sits at VectorMaps(NumberOfVectorMaps)
        ' and the view is zoomed to its extent.
        If loadvectortrue Then
            Dim mapset As VectorMapSet = VectorMaps(NumberOfVectorMaps)
            ZoomMapExtent(Me, mapset)
        End If
        ' Both dialogs are disposed on every path, including cancel, because both are created up
        ' front.
        FormSelectMapSet.Dispose()
        frmvm.Dispose()
    End Sub

    Private Sub ImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImageToolStripMenuItem.Click
        Dim imageform As New frmSelectRasterImageForDisplay
        If imageform.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ContainsImage = False
            ' A blank 10x10 bitmap replaces the current image before loading; the old image is
            ' disposed only after the swap, so the picture box never holds a disposed image.
            Dim bmp As New Bitmap(10, 10)
            Dim gss As Graphics = Graphics.FromImage(bmp)
            gss.Dispose()
            Dim oldImage As Image = PictureBox1.Image
            PictureBox1.Image = bmp
            If oldImage IsNot Nothing Then oldImage.Dispose()

            ' A named color table selects that LoadImage2 overload; otherwise a color ramp is
            ' used, with the classification list's index shifted by one, so the first entry
            ' becomes 1.
            If imageform.ColorTableName <> "" Then
                LoadImage2(Me, imageform.ImageName, imageform.ImageType, imageform.ColorTableName, 0, 0, 0, 0)
            Else
                LoadImage2(imageform.ColorRamp, Me, imageform.ImageName, imageform.ImageType, imageform.cmbClassification.SelectedIndex + 1, imageform.NumColorClasses, 0, 0, 0, 0)
            End If
            PictureBox1.Refresh()
        End If
        imageform.Dispose()

    End Sub

    Private Sub UseMaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseMaskToolStripMenuItem.Click
        ' Toggles the menu check in code and copies the result into UseMask so both always agree.
        UseMaskToolStripMenuItem.Checked = Not (UseMaskToolStripMenuItem.Checked)
        UseMask = UseMaskToolStripMenuItem.Checked
    End Sub

    Private Sub ToolStripButtonZoomIn_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonZoomIn.Click
        ' When checked, zoom-in becomes the only active tool: the other three flags are cleared
        ' and their buttons unchecked. When unchecked, only zoom-in is turned off, leaving no tool
        ' active. The 0 and 1 assigned to Checked become False and True.
        If ToolStripButtonZoomIn.Checked = True Then
            ZoomRectActive = 0
            ZoomInActive = 1
            ZoomOutActive = 0
            ZoomPanActive = 0

            ToolStripButtonZoomRect.Checked = 0
            ToolStripButtonZoomIn.Checked = 1
            ToolStripButtonZoomOut.Checked = 0
            ToolStripButtonPan.Checked = 0

        Else

            ZoomInActive = 0
            ToolStripButtonZoomIn.Checked = 0

        End If
    End Sub

    Private Sub ToolStripButtonZoomOut_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonZoomOut.Click
        ' Same exclusive-tool pattern as zoom-in, making zoom-out the only active tool or turning
        ' it off.
        If ToolStripButtonZoomOut.Checked = True Then
            ZoomRectActive = 0
            ZoomInActive = 0
            ZoomOutActive = 1
            ZoomPanActive = 0

            ToolStripButtonZoomRect.Checked = 0
            ToolStripButtonZoomIn.Checked = 0
            ToolStripButtonZoomOut.Checked = 1
            ToolStripButtonPan.Checked = 0

        Else

            ZoomOutActive = 0
            ToolStripButtonZoomOut.Checked = 0

        End If
    End Sub

    Private Sub ToolStripButtonPan_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonPan.Click
        ' Same exclusive-tool pattern, making pan the only active tool or turning it off.
        If ToolStripButtonPan.Checked = True Then
            ZoomRectActive = 0
            ZoomInActive = 0
            ZoomOutActive = 0
            ZoomPanActive = 1

            ToolStripButtonZoomRect.Checked = 0
            ToolStripButtonZoomIn.Checked = 0
            ToolStripButtonZoomOut.Checked = 0
            ToolStripButtonPan.Checked = 1

        Else

            ZoomPanActive = 0
            ToolStripButtonPan.Checked = 0

        End If
    End Sub

    Private Sub ToolStripButtonZoomRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomRect.Click
        ' Clears the first-click state on every toggle, so a rectangle that was half drawn before
        ' the click is not carried into the next one.
        zoomrectFirstClick = False

        If ToolStripButtonZoomRect.Checked = True Then
            ZoomRectActive = 1
            ZoomInActive = 0
            ZoomOutActive = 0
            ZoomPanActive = 0
            ToolStripButtonZoomRect.Checked = 1
            ToolStripButtonZoomIn.Checked = 0
            ToolStripButtonZoomOut.Checked = 0
            ToolStripButtonPan.Checked = 0
        Else

            ZoomRectActive = 0
            ToolStripButtonZoomRect.Checked = 0
        End If
    End Sub

    Private Sub PictureBox1_SizeChanged(sender As System.Object, e As System.EventArgs) Handles PictureBox1.SizeChanged

        If Me.Width < 15 Or Me.Height < 100 Then
            Exit Sub
        End If

        ' The form's SizeChanged handler sets FormSizeHasChanged to True while it resizes, so this
        ' runs ResizeMapAfterDrag only for size changes outside that handler.
        If Not IsNothing(MapDisplayIndex) AndAlso
                        MapDisplayIndex.GetUpperBound(0) > 0 And
                         FormSizeHasChanged = False Then
            ResizeMapAfterDrag()
        End If
    End Sub
    Private Sub PictureBox1_SizeChanged_doesnt_work(sender As System.Object, e As System.EventArgs)

        Dim newcenter As Point
        ' The halves of the picture box size are Doubles, rounded to Integer for the Point that is
        ' passed to GetFreeNewZoomPoint as the new centre.
        newcenter = New Point(PictureBox1.Width / 2, PictureBox1.Height / 2)
        GetFreeNewZoomPoint(newcenter, Me)

    End Sub
End Class
