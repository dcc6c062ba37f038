Imports System.Drawing
Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' The map viewer (Tools > View Spatial Data) run through its own handlers without being shown. The
''' grid has 20 x 20 cells; the cell in row r, column c holds 10 * r + c, and the cell centres run
''' from (0.5, 19.5) to (19.5, 0.5), so the cell edges fall on whole degrees from 0 to 20.
''' </summary>
Public Class MapViewerTests

    ''' <summary>
    ''' Each test gets its own fresh folder under the temp path, so files that several tests write
    ''' under the same name, such as grid.bil and squares.bna, never meet; the trailing separator
    ''' lets paths be built by plain concatenation, as in Dir &amp; "grid.bil".
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "mapviewertests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' The WRSI settings, application data and temp directories are pointed at the test folder,
        ' so anything the viewer reads or writes through them during a test stays inside that
        ' folder.
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        WRSI.WRSITempDir = Dir
    End Sub

    ''' <summary>A viewer as Tools > View Spatial Data opens it.</summary>
    Private Shared Function NewViewer() As frmSpatialDataViewer
        Dim frm As New frmSpatialDataViewer
        ' The Load handler is run by name, so the viewer is set up as it is when opened, without
        ' being shown.
        Run(frm, "frmFreeImageMapDisplay_Load")
        Return frm
    End Function

    ''' <summary>Loads the grid with a two-class colour table, as File > Open > Raster Image does.</summary>
    Private Sub LoadGrid(ByVal frm As frmSpatialDataViewer)
        Dim cells(399) As Short
        For k As Integer = 0 To 399
            ' k \ 20 is the row and k Mod 20 the column: k = 247 is row 12, column 7 and holds
            ' 127, and the last cell, row 19, column 19, holds 209, the upper bound of the high
            ' class.
            cells(k) = CShort(10 * (k \ 20) + k Mod 20)
        Next
        ' With centres at 0.5 and 19.5 and 1-degree cells, row r spans y 19 - r to 20 - r and
        ' column c spans x c to c + 1.
        MapIO.writeArrayToBilFile(Dir & "grid.bil", cells, New BilHeader With {.ncols = 20, .nrows = 20, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 19.5})
        ' Tab-separated table with a header row: values 0 to 99 are grey and 100 to 209 blue, so
        ' every cell value falls in a class.
        File.WriteAllLines(Dir & "grid.clr", {"From" & vbTab & "To" & vbTab & "Red" & vbTab & "Green" & vbTab & "Blue" & vbTab & "Label",
                                             "0" & vbTab & "99" & vbTab & "200" & vbTab & "200" & vbTab & "200" & vbTab & "low",
                                             "100" & vbTab & "209" & vbTab & "0" & vbTab & "0" & vbTab & "255" & vbTab & "high"})
        GraphicFuncsFree.LoadImage2(frm, Dir & "grid.bil", 1, Dir & "grid.clr")
    End Sub

    <Fact>
    Public Sub ShowLabels_LabelsAVectorLyingUnderARaster()
        ' Each BNA feature starts with a quoted ID, a quoted name and a vertex count of 5, then a
        ' closed ring; the first square lies inside the grid's 0 to 20 extent, and the second, at
        ' x 22 to 27, lies outside it.
        File.WriteAllLines(Dir & "squares.bna", {"""1"",""inside"",5", "5,5", "5,10", "10,10", "10,5", "5,5",
                                                 """2"",""outside"",5", "22,5", "22,10", "27,10", "27,5", "22,5"})
        Dim frm As frmSpatialDataViewer = NewViewer()
        GraphicFuncsFree.LoadUniClassVectorMap(frm, Dir & "squares.bna")
        LoadGrid(frm)
        ' The vector layer was loaded first and the raster second; moving layer 1 down puts the
        ' vector under the raster, and position 2 is then selected for Show Labels.
        frm.ClickedMap = 1
        Run(frm, "ToolStripMenuItemMoveDown_Click")
        frm.ClickedMap = 2
        ' The dialog opened by Show Labels is filled with the SEC_ID field, which holds the BNA
        ' names, and confirmed.
        Answering(Sub(f)
                      Dim labels As frmDefineLabels = CType(f, frmDefineLabels)
                      labels.cmbField.SelectedItem = "SEC_ID"
                      labels.btnOK.PerformClick()
                  End Sub, Sub() Run(frm, "ToolStripMenuItemShowLabels_Click"))
        Assert.Equal(2, frm.MapDisplayDataType(2))
        Assert.True(frm.ShowLabel(1))
        Assert.True(frm.VectorMaps(1).LabelGraphicsInfo.ShowLabel)
        ' Labels starts at index 1, so Skip(1) drops slot 0; both names are expected, including
        ' the square outside the raster.
        Assert.Equal({"inside", "outside"}, frm.VectorMaps(1).Labels.Skip(1).ToArray())
    End Sub

    <Fact>
    Public Sub NewVectorFile_DigitisedPolygonStaysInTheOneLayerAndFramesFullExtent()
        Dim frm As frmSpatialDataViewer = NewViewer()
        ' No layer is loaded, so the new shapefile becomes layer 1 and the one being edited.
        Answering(Sub(f)
                      Dim newFile As frmNewVectorFile = CType(f, frmNewVectorFile)
                      newFile.txtOutputFileName.Text = Dir & "digitised.shp"
                      newFile.btnOK.PerformClick()
                  End Sub, Sub() Run(frm, "ToolStripButtonNewVectorFile_Click"))
        ' Three left clicks at screen pixels add the vertices; the right click at the last
        ' vertex's pixel follows, and afterwards the layer holds one feature.
        For Each click As Point In {New Point(100, 100), New Point(300, 120), New Point(200, 300)}
            Run(frm, "PictureBox1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, click.X, click.Y, 0))
        Next
        Run(frm, "PictureBox1_MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 200, 300, 0))
        Run(frm, "ToolStripButtonZoomExtent_Click")

        Assert.Equal(1, frm.NumberOfVectorMaps)
        Assert.Equal(1, frm.VectorMapIndexBeingEdited)
        Assert.Equal(1, frm.MapDisplayIndex(1))
        Assert.Equal(1, frm.VectorMaps(1).NumFeatures)
        Assert.Equal(Dir & "digitised.shp", frm.VectorMaps(1).MapFileName)
        ' FeatureVertices(1, v) is x and (2, v) is y of vertex v, counted from 1.
        Dim xs As Double() = {1, 2, 3}.Select(Function(v) frm.VectorMaps(1).FeatureVertices(1, v)).ToArray()
        Dim ys As Double() = {1, 2, 3}.Select(Function(v) frm.VectorMaps(1).FeatureVertices(2, v)).ToArray()
        ' Full Extent with only this layer frames exactly the bounding box of the three vertices;
        ' the expected values go through CSng because the zoom corners are compared as Single.
        Assert.Equal(CSng(xs.Min), frm.ZoomParameters.ZoomXulGeo)
        Assert.Equal(CSng(xs.Max), frm.ZoomParameters.ZoomXlrGeo)
        Assert.Equal(CSng(ys.Max), frm.ZoomParameters.ZoomYulGeo)
        Assert.Equal(CSng(ys.Min), frm.ZoomParameters.ZoomYlrGeo)
    End Sub

    <Fact>
    Public Sub EditNew_FirstClickOnALoadedLayerKeepsItsFeaturesAndAppendsTheVertex()
        File.WriteAllLines(Dir & "squares.bna", {"""1"",""inside"",5", "5,5", "5,10", "10,10", "10,5", "5,5",
                                                 """2"",""outside"",5", "22,5", "22,10", "27,10", "27,5", "22,5"})
        Dim frm As frmSpatialDataViewer = NewViewer()
        GraphicFuncsFree.LoadUniClassVectorMap(frm, Dir & "squares.bna")
        ' Editing put on the layer without the Edit New button, as Find Predictor Regions does.
        frm.VectorMapIndexBeingEdited = 1
        frm.ToolStripButtonStartEditing.Checked = True
        frm.ToolStripButtonEditNew.Checked = True
        Run(frm, "PictureBox1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))

        Dim map As VectorMapSet = frm.VectorMaps(1)
        ' Two loaded squares plus the feature begun by the click make three.
        Assert.Equal(3, map.NumFeatures)
        ' The first square's five vertices are unchanged, the ring closing back on (5, 5).
        Assert.Equal({5.0, 5.0, 10.0, 10.0, 5.0}, {1, 2, 3, 4, 5}.Select(Function(v) map.FeatureVertices(1, v)).ToArray())
        Assert.Equal({5.0, 10.0, 10.0, 5.0, 5.0}, {1, 2, 3, 4, 5}.Select(Function(v) map.FeatureVertices(2, v)).ToArray())
        ' featureIndex gives each feature's first vertex: five vertices per square put them at 1
        ' and 6, so the new feature starts at 11, where the clicked point is stored.
        Assert.Equal({1, 6}, {map.featureIndex(1), map.featureIndex(2)})
        Assert.Equal(11, map.featureIndex(3))
        ' The expected x is the geographic position of pixel 100, passed through Single before the
        ' comparison.
        Assert.Equal(CDbl(CSng(GraphicFuncsFree.GeoXfree(100, frm))), map.FeatureVertices(1, 11))
        Assert.Equal(CDbl(CSng(GraphicFuncsFree.GeoYfree(100, frm))), map.FeatureVertices(2, 11))
    End Sub

    <Fact>
    Public Sub EditMapTitle_ShowsTheTitleAndTheMenuChecksFollowTheViewer()
        Dim frm As frmSpatialDataViewer = NewViewer()
        ' A new viewer starts with the legend shown and the title hidden.
        Assert.True(frm.ShowLegendToolStripMenuItem.Checked)
        Assert.False(frm.ShowMapTitleToolStripMenuItem.Checked)
        ' The title dialog is given "Rainfall" and confirmed; the handler must set the title,
        ' switch ShowMapTitle on and tick the menu item.
        Answering(Sub(f)
                      Dim input As frmTextBoxInput = CType(f, frmTextBoxInput)
                      input.txtInput.Text = "Rainfall"
                      input.btnOK.PerformClick()
                  End Sub, Sub() Run(frm, "EditMapTitleToolStripMenuItem_Click"))
        Assert.Equal("Rainfall", frm.MapTitle)
        Assert.True(frm.ShowMapTitle)
        Assert.True(frm.ShowMapTitleToolStripMenuItem.Checked)
    End Sub

    ''' <summary>
    ''' Paints the viewer, then checks that the raster is drawn over the edges of the cells it reads, where the
    ''' vectors and the status bar's Lat/Long put them, and that the status bar reads the cell under x, y.
    ''' </summary>
    Private Shared Sub AssertCellsOnTheHeader(ByVal frm As frmSpatialDataViewer, ByVal x As Double, ByVal y As Double)
        ' The viewer paints into an off-screen bitmap the size of the picture box; the rectangles
        ' read below are the ones this paint leaves.
        Using bmp As New Bitmap(frm.PictureBox1.Width, frm.PictureBox1.Height), g As Graphics = Graphics.FromImage(bmp)
            Run(frm, "PictureBox1_Paint", New PaintEventArgs(g, New Rectangle(0, 0, bmp.Width, bmp.Height)))
        End Using
        ' Source_Rect counts cell columns and rows; Target_Rect counts screen pixels.
        Dim drawn As Rectangle = frm.RasterMaps(1).Target_Rect, cells As Rectangle = frm.RasterMaps(1).Source_Rect
        ' Column c starts at x = c here, so cell edges convert straight to screen x; one pixel of
        ' slack allows for rounding.
        Assert.InRange(drawn.Left, GraphicFuncsFree.ScreenXfree(cells.Left, frm) - 1, GraphicFuncsFree.ScreenXfree(cells.Left, frm) + 1)
        Assert.InRange(drawn.Right, GraphicFuncsFree.ScreenXfree(cells.Right, frm) - 1, GraphicFuncsFree.ScreenXfree(cells.Right, frm) + 1)
        ' Rows count down from the top, so row r's top edge is at y = 20 - r: a source top of 0
        ' maps to y 20.
        Assert.InRange(drawn.Top, GraphicFuncsFree.ScreenYfree(20 - cells.Top, frm) - 1, GraphicFuncsFree.ScreenYfree(20 - cells.Top, frm) + 1)
        Assert.InRange(drawn.Bottom, GraphicFuncsFree.ScreenYfree(20 - cells.Bottom, frm) - 1, GraphicFuncsFree.ScreenYfree(20 - cells.Bottom, frm) + 1)
        ' The mouse is moved to the pixel over (x, y) so the handler updates the status bar.
        Run(frm, "PictureBox1_MouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(GraphicFuncsFree.ScreenXfree(x, frm)), CInt(GraphicFuncsFree.ScreenYfree(y, frm)), 0))
        ' For (9.85, 7.15), Int gives column 9 and row 19 - 7 = 12, so the value is 10 * 12 + 9 =
        ' 129.
        Assert.Equal("Value: " & (10 * (19 - Int(y)) + Int(x)), frm.StatusLabel_Value.Text)
    End Sub

    <Fact>
    Public Sub Raster_CellsAreDrawnOnTheHeaderCellEdgesAndTheStatusBarReadsThem()
        Dim frm As frmSpatialDataViewer = NewViewer()
        LoadGrid(frm)
        frm.SelectedMap = 1
        ' The first view and Full Extent frame the grid out to its outer cell edges.
        For Each fit As Action In {Sub() Return, Sub() Run(frm, "ToolStripButtonZoomExtent_Click")}
            fit()
            ' Edges 0 and 20 are the outer centres 0.5 and 19.5 moved out by half a cell.
            Assert.Equal({0.0F, 20.0F, 20.0F, 0.0F}, {frm.ZoomParameters.ZoomXulGeo, frm.ZoomParameters.ZoomYulGeo, frm.ZoomParameters.ZoomXlrGeo, frm.ZoomParameters.ZoomYlrGeo})
            ' Row 12, column 9 spans x 9 to 10 and y 7 to 8; the cursor is near its lower right corner.
            AssertCellsOnTheHeader(frm, 9.85, 7.15)
            Assert.Equal(New Rectangle(0, 0, 20, 20), frm.RasterMaps(1).Source_Rect)
        Next
    End Sub

    ''' <summary>Zoom In, clicked at each geographic point in turn.</summary>
    Private Shared Sub ZoomIn(ByVal frm As frmSpatialDataViewer, ByVal ParamArray points As PointF())
        ' The button is checked by hand before its Click handler runs, as a user's click would
        ' leave it, so the mouse-downs that follow act as Zoom In clicks.
        frm.ToolStripButtonZoomIn.Checked = True
        Run(frm, "ToolStripButtonZoomIn_Click")
        For Each p As PointF In points
            ' Each point is converted to a pixel just before its click, so later points use the
            ' view the earlier clicks left.
            Run(frm, "PictureBox1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(GraphicFuncsFree.ScreenXfree(p.X, frm)), CInt(GraphicFuncsFree.ScreenYfree(p.Y, frm)), 0))
        Next
    End Sub

    <Fact>
    Public Sub ZoomIn_RasterStaysOnTheHeaderCells()
        Dim frm As frmSpatialDataViewer = NewViewer()
        LoadGrid(frm)
        frm.SelectedMap = 1
        ZoomIn(frm, New PointF(7.3, 12.6), New PointF(8.2, 11.3))
        ' (8.9, 11.1) lies in column 8, row 19 - 11 = 8, so the status bar must show 88.
        AssertCellsOnTheHeader(frm, 8.9, 11.1)
    End Sub

    <Fact>
    Public Sub ShowMapTitle_RasterAndVectorsFitAboveTheTitleTogether()
        Dim frm As frmSpatialDataViewer = NewViewer()
        LoadGrid(frm)
        frm.SelectedMap = 1
        ' The title is set before the menu item toggles its display on.
        frm.MapTitle = "Rainfall"
        Run(frm, "ShowMapTitleToolStripMenuItem_Click")
        AssertCellsOnTheHeader(frm, 9.85, 7.15)
        ' The drawn raster must end within the height left to the map, with one pixel of slack.
        Assert.InRange(frm.RasterMaps(1).Target_Rect.Bottom, 0, frm.ZoomParameters.AvailableHeight + 1)
    End Sub

    <Fact>
    Public Sub ShowLegend_AfterHidingIt_IsDrawnAtOnceBesideTheMap()
        Dim frm As frmSpatialDataViewer = NewViewer()
        LoadGrid(frm)
        frm.SelectedMap = 1
        ' Three clicks at the same point zoom in three times around (14, 10).
        ZoomIn(frm, New PointF(14, 10), New PointF(14, 10), New PointF(14, 10))
        ' With the legend shown, column 18 is the last one drawn.
        Assert.Equal(18, frm.RasterMaps(1).ZoomParams.ImageLRzoomCol)
        ' Hidden, the legend leaves its strip to the map, where the raster's last column shows.
        Run(frm, "ShowLegendToolStripMenuItem_Click")
        ' (12.85, 9.15) is column 12, row 10, value 112; with the legend strip freed, column 19
        ' also shows.
        AssertCellsOnTheHeader(frm, 12.85, 9.15)
        Assert.Equal(19, frm.RasterMaps(1).ZoomParams.ImageLRzoomCol)
        Run(frm, "ShowLegendToolStripMenuItem_Click")
        AssertCellsOnTheHeader(frm, 12.85, 9.15)
        ' Shown again, the legend must return to its strip and the map to column 18 at once,
        ' without another zoom or paint call.
        Assert.Equal(frm.PictureBox1.Width - frm.LegendWidth, frm.LegendMinX)
        Assert.Equal(18, frm.RasterMaps(1).ZoomParams.ImageLRzoomCol)
    End Sub

    <Fact>
    Public Sub UseMask_OverVectorsOnly_LoadsTheMaskAndDrawsIt()
        File.WriteAllLines(Dir & "squares.bna", {"""1"",""inside"",5", "5,5", "5,10", "10,10", "10,5", "5,5"})
        Dim cells(399) As Byte
        For k As Integer = 0 To 399
            ' Columns 0 to 9 are 1 and columns 10 to 19 are 0.
            cells(k) = CByte(If(k Mod 20 < 10, 1, 0))
        Next
        MapIO.writeArrayToBilFile(Dir & "mask.bil", cells, New BilHeader With {.ncols = 20, .nrows = 20, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 19.5})
        Dim frm As frmSpatialDataViewer = NewViewer()
        GraphicFuncsFree.LoadUniClassVectorMap(frm, Dir & "squares.bna")
        ' The mask is only named and switched on; no raster is loaded, and MaskMapset is checked
        ' only after the paint.
        frm.MaskImageName = Dir & "mask.bil"
        frm.UseMask = True
        Using bmp As New Bitmap(frm.PictureBox1.Width, frm.PictureBox1.Height), g As Graphics = Graphics.FromImage(bmp)
            Run(frm, "PictureBox1_Paint", New PaintEventArgs(g, New Rectangle(0, 0, bmp.Width, bmp.Height)))
        End Using
        Assert.Equal(20, frm.MaskMapset.ImageHdr.ncols)
        Assert.NotNull(frm.MaskMapset.MapGraphics)
    End Sub

    <Fact>
    Public Sub PercentileBreaks_GridWithManyEqualHighValues_StayInOrderFromMinimumToMaximum()
        ' A WRSI-like grid: 40 cells 0..39 and 60 cells at 100, classified into 4 percentile classes.
        Dim cells As Single() = Enumerable.Range(0, 100).Select(Function(x) CSng(If(x < 40, x, 100))).ToArray()
        ' Four classes give five breaks, from the minimum 0 to the maximum 100; with 60 of the 100
        ' cells at 100, upper breaks may be equal, so the loop checks order only.
        Dim breaks As Double() = GraphicFuncsFree.CalculatePercentiles(cells, 4)
        Assert.Equal(5, breaks.Length)
        Assert.Equal(0.0, breaks(0))
        Assert.Equal(100.0, breaks(4))
        For i As Integer = 1 To 4
            Assert.True(breaks(i - 1) <= breaks(i))
        Next
    End Sub

    <Fact>
    Public Sub DisplayRaster_Percentiles_PutsAQuarterOfTheCellsInEachOfFourClasses()
        ' A float grid holding each of 0..99 once, opened with a colour ramp in 4 percentile classes.
        Dim cells As Single() = Enumerable.Range(0, 100).Select(Function(x) CSng(x)).ToArray()
        MapIO.writeArrayToBilFile(Dir & "even.bil", cells, New BilHeader With {.ncols = 10, .nrows = 10, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 9.5})
        Dim frm As frmSpatialDataViewer = NewViewer()
        Answering(Sub(f)
                      Dim open As frmSelectRasterImageForDisplay = CType(f, frmSelectRasterImageForDisplay)
                      open.txtRasterFile.Text = Dir & "even.bil"
                      ' Index 1 is taken as the percentile classification, with 4 classes.
                      open.cmbClassification.SelectedIndex = 1
                      open.numClasses.Value = 4
                      open.btnOK.PerformClick()
                  End Sub, Sub() Run(frm, "ToolStripButtonDisplayRaster_Click"))
        ' MapGraphics starts at 1; class tops of 24, 49, 74 and 99 put 25 of the 100 values in
        ' each class.
        Assert.Equal({24.0, 49.0, 74.0, 99.0}, frm.RasterMaps(1).MapGraphics.Skip(1).Select(Function(c) c.ToValue).ToArray())
    End Sub

    <Fact>
    Public Sub UniqueRandomColors_ShapefileFieldWithBlanksAndZero_GivesEachValueOneCategory()
        ' Four closed 5 x 5 squares with IDs 0 to 3 are written side by side, starting at x 0, 10,
        ' 20 and 30.
        File.WriteAllLines(Dir & "squares.bna", Enumerable.Range(0, 4).SelectMany(Function(k) {"""" & k & """,""sq"",5", k * 10 & ",0", k * 10 & ",5", k * 10 + 5 & ",5", k * 10 + 5 & ",0", k * 10 & ",0"}))
        Dim squares As VectorMapSet
        MapIO.ReadBNAandSplitHoles(squares, Dir & "squares.bna")
        ' CODE is left blank for the first and last squares.
        squares.MapDataTable.Columns.Add("CODE", GetType(Double))
        ' Rows count from 0, so the second and third squares get 5 and 0, and the first and last
        ' stay blank.
        squares.MapDataTable.Rows(1)("CODE") = 5
        squares.MapDataTable.Rows(2)("CODE") = 0
        ' The squares go through a shapefile and back, so the blank CODE values are read from the
        ' written file.
        MapIO.WriteShapefile(squares, Dir & "codes.shp")
        Dim map As VectorMapSet
        MapIO.ReadVectorFileForDisplay(map, Dir & "codes.shp")
        GraphicFuncsFree.GiveMapSetUniqueRandomColors(map, "CODE", 255, 255, 0, 0, 0, 1, 4, 1)
        ' Exactly two categories, 5 and 0, are expected: the blank rows add none, and zero stays a
        ' value of its own.
        Assert.Equal({5.0, 0.0}, map.MapGraphics.Skip(1).Select(Function(c) c.FromValue).ToArray())
    End Sub

End Class
