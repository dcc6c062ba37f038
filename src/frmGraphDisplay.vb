' Draws one or more series on a form as a point or line graph. Each Make method scans an array for
' the extremes of the values that are not missing. It rounds them to power-of-ten bounds with a
' 10% margin, turns each point and axis tick into pixel coordinates inside PictureBox1, and stores
' the results in the public fields. The Paint handler and the two Save methods hand the whole form
' to GraphicFuncsFree routines, so a Make method has to run before painting or saving. Pixels come
' from PictureBox1's size at the time of the Make call, and SquareAxes and MissingValue must
' already be set by then.
Imports System.Drawing.Drawing2D

'''<summary>
''' Form that contains an interactive display of a Linegraph
''' </summary>
Public Class frmGraphDisplay

    'Public parameters of the graph that can be called and modified by subs
    Public xyplot(,) As Integer 'Contains pixel coordinates of points
    Public xdisp_min As Integer, ydisp_min As Integer, xdisp_max As Integer, ydisp_max As Integer 'Pixel coordinates of min and max
    ''' <summary>
    ''' Rounded data-space bounds of the plotted area, without the 10% margin, e.g. 2 and 7 for x
    ''' data running from 2 to 7.
    ''' </summary>
    Public xval_min As Double, yval_min As Double, xval_max As Double, yval_max As Double
    Public x_axisname As String, y_axisname As String
    ''' <summary>
    ''' Data-space bounds of the whole picture box. Each is one tenth of the rounded range beyond
    ''' the rounded bounds; this margin is what keeps the plotted area off the edges.
    ''' </summary>
    Public x_axis_min As Double, y_axis_min As Double, x_axis_max As Double, y_axis_max As Double
    ''' <summary>
    ''' Tick tables: column i is tick i, row 1 holds its data value, row 2 holds its pixel
    ''' coordinate, and row 0 is unused.
    ''' </summary>
    Public xscale(,) As Double, yscale(,) As Double
    ''' <summary>
    ''' When True, both axes get the same bounds, taken from the smaller of the two minima and the
    ''' larger of the two maxima.
    ''' </summary>
    Public SquareAxes As Boolean = False
    Public title As String, label_x As String, label_y As String
    ''' <summary>
    ''' Any x or y equal to this value drops the point from the range scan and from plotting. An
    ''' unset Integer field is 0, so zeros in the data are skipped until this is assigned.
    ''' </summary>
    Public MissingValue As Integer
    'Series of variables to be able to depict fronm one to multiple graphs and choose colors
    Public NumberOfGraphs As Integer
    Public GraphNames() As String
    Public GraphColors() As Color

    ''' <summary>
    ''' Redraws on every paint by passing the control's Graphics and this form to the shared
    ''' painting routine, which can reach the fields computed by the last Make call.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim newGraphics As Graphics = e.Graphics
        GraphicFuncsFree.paint_graph(newGraphics, Me)

    End Sub

    ''' <summary>
    ''' Draws into an off-screen bitmap the same size as PictureBox1, so the pixel coordinates
    ''' already stored fit exactly. Backslashes in the path are swapped for the platform's directory
    ''' separator before saving as PNG.
    ''' </summary>
    Public Sub SaveCurrentGraph(ByVal outimg As String)
        'Saves graph in outimg in png format
        Dim p_canvas As New Bitmap(Me.PictureBox1.Width, Me.PictureBox1.Height)
        Dim gx_canvas As Graphics = Graphics.FromImage(p_canvas)
        GraphicFuncsFree.paint_graph(gx_canvas, Me)
        p_canvas.Save(outimg.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
    End Sub
    ''' <summary>
    ''' Same as SaveCurrentGraph, but it renders with paint_line_graph, the routine passed the
    ''' multi-series layout built by MakeLineGraphsFromArray.
    ''' </summary>
    Public Sub SaveCurrentLineGraph(ByVal outimg As String)
        'Saves graph in outimg in png format
        Dim p_canvas As New Bitmap(Me.PictureBox1.Width, Me.PictureBox1.Height)
        Dim gx_canvas As Graphics = Graphics.FromImage(p_canvas)
        GraphicFuncsFree.paint_line_graph(gx_canvas, Me)
        p_canvas.Save(outimg.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
    End Sub

    ''' <summary>
    ''' Reads x from xydata(1, i) and y from xydata(2, i) for i from 1 to the upper bound of the
    ''' second dimension; index 0 in either dimension is ignored.
    ''' </summary>
    Public Sub MakeGraphFromArray(ByVal xydata(,) As Double)
        ' Makes graph from data in array
        Dim xmax_data As Double = -10 ^ 300, ymax_data As Double = -10 ^ 300
        Dim xmin_data As Double = 10 ^ 300, ymin_data As Double = 10 ^ 300
        Dim xmin_graph As Double, xmax_graph As Double, ymin_graph As Double, ymax_graph As Double
        Dim ygraphwidth As Double, xgraphwidth As Double, graphwidth As Double
        Dim xint As Double, yint As Double
        Dim height As Integer, width As Integer
        Dim xdata As Integer, ydata As Integer
        Dim stropow As String
        Dim xyplot2(,) As Integer
        Dim xscale2(,) As Double, yscale2(,) As Double
        For i = 1 To xydata.GetUpperBound(1)
            If xydata(2, i) <> MissingValue And xydata(1, i) <> MissingValue Then
                If xydata(1, i) < xmin_data Then xmin_data = xydata(1, i)
                If xydata(1, i) > xmax_data Then xmax_data = xydata(1, i)
                If xydata(2, i) < ymin_data Then ymin_data = xydata(2, i)
                If xydata(2, i) > ymax_data Then ymax_data = xydata(2, i)
            End If
        Next
        ' A single distinct value would give a zero width, whose logarithm cannot set a tick step.
        ' Widening by 10 turns, for example, all x = 5 into the range 5 to 15.
        If xmin_data = xmax_data Then xmax_data = xmin_data + 10.0
        If ymin_data = ymax_data Then ymax_data = ymin_data + 10.0
        ' Both axes are given one shared range. For example, x from 2 to 7 and y from 1 to 40 give
        ' tmin 1 and tmax 40, and both axes then run from 0 to 40.
        If SquareAxes Then
            Dim tmin As Double, tmax As Double
            If xmin_data < ymin_data Then
                tmin = xmin_data
                ymin_data = xmin_data
            Else
                tmin = ymin_data
                xmin_data = ymin_data
            End If
            If xmax_data > ymax_data Then
                tmax = xmax_data
                ymax_data = xmax_data
            Else
                tmax = ymax_data
                xmax_data = ymax_data
            End If
            ' When the maximum is more than ten times the minimum, the axis starts at zero. The
            ' top is rounded up to the next multiple of the highest power of ten not above it: 40
            ' gives a step of 10 and a top of 40.
            If tmax / tmin > 10 Then
                ymin_graph = 0
                yint = Math.Floor(Math.Log10(tmax))
                ymax_graph = Math.Ceiling(tmax / (10 ^ yint)) * (10 ^ yint)
                xmin_graph = 0
                xint = Math.Floor(Math.Log10(tmax))
                xmax_graph = Math.Ceiling(tmax / (10 ^ xint)) * (10 ^ xint)
            Else
                ' The tick step is the power of ten just below the data width, and the bounds are
                ' floored and ceilinged to multiples of it. Both axes use the same tmin and tmax,
                ' so they end up identical.
                graphwidth = tmax - tmin
                yint = Math.Floor(Math.Log10(graphwidth))
                ymin_graph = Math.Floor(tmin / (10 ^ yint)) * (10 ^ yint)
                ymax_graph = Math.Ceiling(tmax / (10 ^ yint)) * (10 ^ yint)
                ygraphwidth = ymax_graph - ymin_graph
                graphwidth = tmax - tmin
                xint = Math.Floor(Math.Log10(graphwidth))
                xmin_graph = Math.Floor(tmin / (10 ^ xint)) * (10 ^ xint)
                xmax_graph = Math.Ceiling(tmax / (10 ^ xint)) * (10 ^ xint)
                xgraphwidth = xmax_graph - xmin_graph
            End If
        Else
            ' Example of the wide-ratio case: x from 3 to 430 gives a ratio over 10, a minimum of
            ' 0, a step of 10^2 and a maximum of ceil(4.3)*100 = 500.
            If xmax_data / xmin_data > 10 Then
                xmin_graph = 0
                xint = Math.Floor(Math.Log10(xmax_data))
                xmax_graph = Math.Ceiling(xmax_data / (10 ^ xint)) * (10 ^ xint)
            Else
                ' Example of the narrow case: x from 2 to 7 has width 5 and step 10^0, giving
                ' bounds 2 and 7. For x from -5 to 100 the ratio is negative, so this branch runs:
                ' the step is 100 and the bounds are -100 and 100.
                graphwidth = xmax_data - xmin_data
                xint = Math.Floor(Math.Log10(graphwidth))
                xmin_graph = Math.Floor(xmin_data / (10 ^ xint)) * (10 ^ xint)
                xmax_graph = Math.Ceiling(xmax_data / (10 ^ xint)) * (10 ^ xint)
                xgraphwidth = xmax_graph - xmin_graph
            End If
            If ymax_data / ymin_data > 10 Then
                ymin_graph = 0
                yint = Math.Floor(Math.Log10(ymax_data))
                ymax_graph = Math.Ceiling(ymax_data / (10 ^ yint)) * (10 ^ yint)
            Else
                graphwidth = ymax_data - ymin_data
                yint = Math.Floor(Math.Log10(graphwidth))
                ymin_graph = Math.Floor(ymin_data / (10 ^ yint)) * (10 ^ yint)
                ymax_graph = Math.Ceiling(ymax_data / (10 ^ yint)) * (10 ^ yint)
                ygraphwidth = ymax_graph - ymin_graph
            End If
        End If
        ' Adds a 10% margin on each side. Bounds 2 to 7 become 1.5 to 7.5 and the range becomes 6,
        ' so the rounded bounds sit one twelfth of the way in from each edge.
        y_axis_min = ymin_graph - (ymax_graph - ymin_graph) / 10.0
        y_axis_max = ymax_graph + (ymax_graph - ymin_graph) / 10.0
        x_axis_min = xmin_graph - (xmax_graph - xmin_graph) / 10.0
        x_axis_max = xmax_graph + (xmax_graph - xmin_graph) / 10.0
        Dim xrange As Double = x_axis_max - x_axis_min
        Dim yrange As Double = y_axis_max - y_axis_min
        ' Pixel conversion uses the box's current size. A later resize leaves the stored pixels at
        ' the old scale until a Make method runs again.
        Dim width_graph As Integer = PictureBox1.Width
        Dim height_graph As Integer = PictureBox1.Height
        ' Columns 1 and 2 hold pixel x and y. Rows of skipped points keep the Integer default of
        ' 0.
        ReDim xyplot2(0 To xydata.GetUpperBound(1), 2)
        stropow = xint.ToString
        ' With no valid point, the inverted seeds give a negative width and Log10 returns NaN. The
        ' plot, value-bound, pixel-bound and scale fields are then left untouched, although the
        ' axis bounds above have already been overwritten.
        If stropow <> "NaN" Then
            For i = 1 To xydata.GetUpperBound(1)
                If xydata(2, i) <> MissingValue And xydata(1, i) <> MissingValue Then
                    ' Linear map from data to pixels. With axis 1.5 to 7.5 and a 600-pixel box, x
                    ' = 2 goes to 50 and x = 7 goes to 550.
                    xyplot2(i, 1) = CInt(((xydata(1, i) - x_axis_min) / xrange) * width_graph)
                    ' Screen y grows downward, so the fraction is subtracted from the height to
                    ' put larger values higher up.
                    xyplot2(i, 2) = height_graph - CInt(((xydata(2, i) - y_axis_min) / yrange) * height_graph)
                End If
            Next
            ' The tick branch repeats the ratio test used for the bounds, so the ticks cover
            ' exactly the range chosen earlier. Under SquareAxes the extremes were overwritten to
            ' be equal, so both axes take the same branch.
            If xmax_data / xmin_data > 10 Then
                ' For x from 3 to 430 with step 100, Round(4.3) + 1 = 5, so ticks 0 to 5 carry the
                ' values 0, 100 and so on up to 500, which matches the rounded maximum.
                ReDim xscale2(0 To 2, 0 To CInt(Math.Round(xmax_data / (10 ^ xint)) + 1))
                For i = 0 To CInt(Math.Round(xmax_data / (10 ^ xint)) + 1)
                    xscale2(1, i) = i * 10 ^ xint
                    xscale2(2, i) = CInt(((xscale2(1, i) - x_axis_min) / xrange) * width_graph)
                Next
            Else
                ' The number of steps between the rounded bounds: for bounds 2 and 7 with step 1,
                ' nx is 5, giving six ticks from 2 to 7.
                Dim nx As Integer = CInt(xgraphwidth / 10 ^ xint)
                ReDim xscale2(0 To 2, 0 To nx)
                For i = 0 To nx
                    xscale2(1, i) = xmin_graph + i * 10 ^ xint
                    xscale2(2, i) = CInt(((xscale2(1, i) - x_axis_min) / xrange) * width_graph)
                Next
            End If
            If ymax_data / ymin_data > 10 Then
                ReDim yscale2(0 To 2, 0 To CInt(Math.Round(ymax_data / (10 ^ yint)) + 1))
                For i = 0 To CInt(Math.Round(ymax_data / (10 ^ yint)) + 1)
                    yscale2(1, i) = i * 10 ^ yint
                    yscale2(2, i) = height_graph - CInt(((yscale2(1, i) - y_axis_min) / yrange) * height_graph)
                Next
            Else
                Dim ny As Integer = CInt(ygraphwidth / 10 ^ yint)
                ReDim yscale2(0 To 2, 0 To ny)
                For i = 0 To ny
                    yscale2(1, i) = ymin_graph + i * 10 ^ yint
                    yscale2(2, i) = height_graph - CInt(((yscale2(1, i) - y_axis_min) / yrange) * height_graph)
                Next
            End If


            ' The results are first built in local arrays and only assigned to the public fields
            ' here, together, so painting never sees a mix of old and new tables.
            xyplot = xyplot2
            xval_min = xmin_graph
            yval_min = ymin_graph
            xval_max = xmax_graph
            yval_max = ymax_graph

            ' Pixel ends of the rounded area. With the 10% margin and a 600-pixel width, xdisp_min
            ' is 50 and xdisp_max is 550; the y values are flipped like the points.
            xdisp_min = CInt(((xmin_graph - x_axis_min) / xrange) * width_graph)
            ydisp_min = height_graph - CInt(((ymin_graph - y_axis_min) / yrange) * height_graph)
            xdisp_max = CInt(((xmax_graph - x_axis_min) / xrange) * width_graph)
            ydisp_max = height_graph - CInt(((ymax_graph - y_axis_min) / yrange) * height_graph)
            xscale = xscale2
            yscale = yscale2
        End If


    End Sub
    ''' <summary>
    ''' Plots numgraphs series against one shared x axis. With rowcol_order True the array is
    ''' indexed (column, point); otherwise it is indexed (point, column). An xcolumn of -1 uses the
    ''' point number as x. graph_y_columns(j) gives the data column of series j, counting from 1.
    ''' </summary>
    Public Sub MakeLineGraphsFromArray(ByVal xyzdata(,) As Double, ByVal numgraphs As Integer, _
                                       Optional ByVal rowcol_order As Boolean = False, _
                                       Optional ByVal namesofgraphs() As String = Nothing, _
                                       Optional ByVal xcolumn As Integer = -1, _
                                       Optional ByVal graph_y_columns() As Integer = Nothing, _
                                       Optional ByVal graphclrs() As Color = Nothing)
        ' Makes graph from data in array.
        Dim xmax_data As Double, ymax_data As Double
        Dim xmin_data As Double, ymin_data As Double
        Dim xmin_graph As Double, xmax_graph As Double, ymin_graph As Double, ymax_graph As Double
        Dim ygraphwidth As Double, xgraphwidth As Double, graphwidth As Double
        Dim xint As Double, yint As Double
        Dim height As Integer, width As Integer
        Dim xyplot2(,) As Integer
        Dim xscale2(,) As Double, yscale2(,) As Double
        ' Default names are Graph1 to GraphN at indices 1 to N, so index 0 stays empty to match
        ' the series numbering.
        If IsNothing(namesofgraphs) Then
            ReDim namesofgraphs(0 To numgraphs)
            For i = 1 To numgraphs
                namesofgraphs(i) = "Graph" & CStr(i)
            Next
        End If
        ' By default, series j reads data column j.
        If IsNothing(graph_y_columns) Then
            ReDim graph_y_columns(0 To numgraphs)
            For i = 1 To numgraphs
                graph_y_columns(i) = i
            Next
        End If
        If IsNothing(graphclrs) Then
            ' Forty default colours fill indices 1 to 40. ReDim Preserve then trims the array to
            ' numgraphs + 1 entries; with more than 40 series, the entries beyond 40 are empty
            ' Color values.
            ReDim graphclrs(0 To 40)
            graphclrs(1) = Color.Green
            graphclrs(2) = Color.Blue
            graphclrs(3) = Color.Black
            graphclrs(4) = Color.Yellow
            graphclrs(5) = Color.Brown
            graphclrs(6) = Color.Red
            graphclrs(7) = Color.Orange
            graphclrs(8) = Color.Purple
            graphclrs(9) = Color.Pink
            graphclrs(10) = Color.PaleGreen
            graphclrs(11) = Color.Navy
            graphclrs(12) = Color.Gray
            graphclrs(13) = Color.Lavender
            graphclrs(14) = Color.LightSeaGreen
            graphclrs(15) = Color.GreenYellow
            graphclrs(16) = Color.Silver
            graphclrs(17) = Color.SlateBlue
            graphclrs(18) = Color.Tan
            graphclrs(19) = Color.Gold
            graphclrs(20) = Color.Turquoise
            graphclrs(21) = Color.Violet
            graphclrs(22) = Color.Tomato
            graphclrs(23) = Color.Teal
            graphclrs(24) = Color.Moccasin
            graphclrs(25) = Color.MediumBlue
            graphclrs(26) = Color.Honeydew
            graphclrs(27) = Color.Firebrick
            graphclrs(28) = Color.DarkTurquoise
            graphclrs(29) = Color.DarkSlateBlue
            graphclrs(30) = Color.DarkMagenta
            graphclrs(31) = Color.DarkOrange
            graphclrs(32) = Color.Chocolate
            graphclrs(33) = Color.Bisque
            graphclrs(34) = Color.Azure
            graphclrs(35) = Color.BlanchedAlmond
            graphclrs(36) = Color.HotPink
            graphclrs(37) = Color.Indigo
            graphclrs(38) = Color.Plum
            graphclrs(39) = Color.RoyalBlue
            graphclrs(40) = Color.MediumTurquoise
            ReDim Preserve graphclrs(0 To numgraphs)
        End If
        ' Series count, names and colours are stored before any scaling, so they change even if
        ' the later steps fail.
        NumberOfGraphs = numgraphs
        GraphNames = namesofgraphs
        GraphColors = graphclrs
        Dim xmax1 As Integer
        Dim x_graph() As Double
        ymax_data = -10 ^ 300
        ymin_data = 10 ^ 300
        xmax_data = -10 ^ 300
        xmin_data = 10 ^ 300

        If rowcol_order Then
            xmax1 = xyzdata.GetUpperBound(1)
            ReDim x_graph(0 To xmax1)
            ' With no x column, x is the point index: seeding the extremes at 1 and the point
            ' count means a 12-point array spans x from 1 to 12 before any missing values are
            ' considered.
            If xcolumn = -1 Then
                xmin_data = 1.0
                xmax_data = xyzdata.GetUpperBound(1)
                For j = 1 To xmax1
                    x_graph(j) = j
                Next
            Else
                For j = 1 To xmax1
                    x_graph(j) = xyzdata(xcolumn, j)
                Next
            End If
            ' The range scan covers every entry of graph_y_columns, while the plotting below uses
            ' only the first numgraphs of them. A point counts toward the range when both its x
            ' and that series' y are present.
            For i = 1 To xyzdata.GetUpperBound(1)
                For j = 1 To graph_y_columns.GetUpperBound(0)
                    If xyzdata(graph_y_columns(j), i) <> MissingValue And x_graph(i) <> MissingValue Then
                        If x_graph(i) < xmin_data Then xmin_data = x_graph(i)
                        If x_graph(i) > xmax_data Then xmax_data = x_graph(i)
                        If xyzdata(graph_y_columns(j), i) < ymin_data Then ymin_data = xyzdata(graph_y_columns(j), i)
                        If xyzdata(graph_y_columns(j), i) > ymax_data Then ymax_data = xyzdata(graph_y_columns(j), i)
                    End If
                Next
            Next i
        Else
            xmax1 = xyzdata.GetUpperBound(0)
            ReDim x_graph(0 To xmax1)
            If xcolumn = -1 Then
                xmin_data = 1.0
                xmax_data = xyzdata.GetUpperBound(0)
                For j = 1 To xmax1
                    x_graph(j) = j
                Next
            Else
                For j = 1 To xmax1
                    x_graph(j) = xyzdata(j, xcolumn)
                Next
            End If
            For i = 1 To xyzdata.GetUpperBound(0)
                For j = 1 To graph_y_columns.GetUpperBound(0)
                    If xyzdata(i, graph_y_columns(j)) <> MissingValue And x_graph(i) <> MissingValue Then
                        If x_graph(i) < xmin_data Then xmin_data = x_graph(i)
                        If x_graph(i) > xmax_data Then xmax_data = x_graph(i)
                        If xyzdata(i, graph_y_columns(j)) < ymin_data Then ymin_data = xyzdata(i, graph_y_columns(j))
                        If xyzdata(i, graph_y_columns(j)) > ymax_data Then ymax_data = xyzdata(i, graph_y_columns(j))
                    End If
                Next
            Next i
        End If

        ' From here to the axis margins, the bounds and tick steps follow the same rounding rules
        ' as in MakeGraphFromArray.
        If xmin_data = xmax_data Then xmax_data = xmin_data + 10.0
        If ymin_data = ymax_data Then ymax_data = ymin_data + 10.0
        If SquareAxes Then
            Dim tmin As Double, tmax As Double
            If xmin_data < ymin_data Then
                tmin = xmin_data
                ymin_data = xmin_data
            Else
                tmin = ymin_data
                xmin_data = ymin_data
            End If
            If xmax_data > ymax_data Then
                tmax = xmax_data
                ymax_data = xmax_data
            Else
                tmax = ymax_data
                xmax_data = ymax_data
            End If
            If tmax / tmin > 10 Then
                ymin_graph = 0
                yint = Math.Floor(Math.Log10(tmax))
                ymax_graph = Math.Ceiling(tmax / (10 ^ yint)) * (10 ^ yint)
                xmin_graph = 0
                xint = Math.Floor(Math.Log10(tmax))
                xmax_graph = Math.Ceiling(tmax / (10 ^ xint)) * (10 ^ xint)
            Else
                graphwidth = tmax - tmin
                yint = Math.Floor(Math.Log10(graphwidth))
                ymin_graph = Math.Floor(tmin / (10 ^ yint)) * (10 ^ yint)
                ymax_graph = Math.Ceiling(tmax / (10 ^ yint)) * (10 ^ yint)
                ygraphwidth = ymax_graph - ymin_graph
                graphwidth = tmax - tmin
                xint = Math.Floor(Math.Log10(graphwidth))
                xmin_graph = Math.Floor(tmin / (10 ^ xint)) * (10 ^ xint)
                xmax_graph = Math.Ceiling(tmax / (10 ^ xint)) * (10 ^ xint)
                xgraphwidth = xmax_graph - xmin_graph
            End If
        Else
            If xmax_data / xmin_data > 10 Then
                xmin_graph = 0
                xint = Math.Floor(Math.Log10(xmax_data))
                xmax_graph = Math.Ceiling(xmax_data / (10 ^ xint)) * (10 ^ xint)
            Else
                graphwidth = xmax_data - xmin_data
                xint = Math.Floor(Math.Log10(graphwidth))
                xmin_graph = Math.Floor(xmin_data / (10 ^ xint)) * (10 ^ xint)
                xmax_graph = Math.Ceiling(xmax_data / (10 ^ xint)) * (10 ^ xint)
                xgraphwidth = xmax_graph - xmin_graph
            End If
            If ymax_data / ymin_data > 10 Then
                ymin_graph = 0
                yint = Math.Floor(Math.Log10(ymax_data))
                ymax_graph = Math.Ceiling(ymax_data / (10 ^ yint)) * (10 ^ yint)
            Else
                graphwidth = ymax_data - ymin_data
                yint = Math.Floor(Math.Log10(graphwidth))
                ymin_graph = Math.Floor(ymin_data / (10 ^ yint)) * (10 ^ yint)
                ymax_graph = Math.Ceiling(ymax_data / (10 ^ yint)) * (10 ^ yint)
                ygraphwidth = ymax_graph - ymin_graph
            End If
        End If
        y_axis_min = ymin_graph - (ymax_graph - ymin_graph) / 10.0
        y_axis_max = ymax_graph + (ymax_graph - ymin_graph) / 10.0
        x_axis_min = xmin_graph - (xmax_graph - xmin_graph) / 10.0
        x_axis_max = xmax_graph + (xmax_graph - xmin_graph) / 10.0

        Dim xrange As Double = x_axis_max - x_axis_min
        Dim yrange As Double = y_axis_max - y_axis_min
        Dim width_graph As Integer = PictureBox1.Width
        Dim height_graph As Integer = PictureBox1.Height
        ' Row i holds point i: column 1 is the pixel x shared by all series, and column j+1 is the
        ' pixel y of series j. Missing y values stay at 0.
        ReDim xyplot2(0 To xmax1, 0 To numgraphs + 1)
        For i = 1 To xmax1
            ' The x pixel is computed for every point, whether or not any series has a value
            ' there.
            xyplot2(i, 1) = CInt(((x_graph(i) - x_axis_min) / xrange) * width_graph)
            For j = 1 To numgraphs
                ' The array orientation is checked for each value because y is read as (column,
                ' point) or (point, column) depending on rowcol_order.
                If rowcol_order Then
                    If xyzdata(graph_y_columns(j), i) <> MissingValue Then
                        xyplot2(i, j + 1) = height_graph - CInt(((xyzdata(graph_y_columns(j), i) - y_axis_min) / yrange) * height_graph)
                    End If
                Else
                    If xyzdata(i, graph_y_columns(j)) <> MissingValue Then
                        xyplot2(i, j + 1) = height_graph - CInt(((xyzdata(i, graph_y_columns(j)) - y_axis_min) / yrange) * height_graph)
                    End If
                End If
            Next
        Next
        ' The x and y tick tables are built the same way as in MakeGraphFromArray, so they share
        ' its rounding and tick counts.
        If xmax_data / xmin_data > 10 Then
            ReDim xscale2(0 To 2, 0 To CInt(Math.Round(xmax_data / (10 ^ xint)) + 1))
            For i = 0 To CInt(Math.Round(xmax_data / (10 ^ xint)) + 1)
                xscale2(1, i) = i * 10 ^ xint
                xscale2(2, i) = CInt(((xscale2(1, i) - x_axis_min) / xrange) * width_graph)
            Next
        Else
            Dim nx As Integer = CInt(xgraphwidth / 10 ^ xint)
            ReDim xscale2(0 To 2, 0 To nx)
            For i = 0 To nx
                xscale2(1, i) = xmin_graph + i * 10 ^ xint
                xscale2(2, i) = CInt(((xscale2(1, i) - x_axis_min) / xrange) * width_graph)
            Next
        End If
        If ymax_data / ymin_data > 10 Then
            ReDim yscale2(0 To 2, 0 To CInt(Math.Round(ymax_data / (10 ^ yint)) + 1))
            For i = 0 To CInt(Math.Round(ymax_data / (10 ^ yint)) + 1)
                yscale2(1, i) = i * 10 ^ yint
                yscale2(2, i) = height_graph - CInt(((yscale2(1, i) - y_axis_min) / yrange) * height_graph)
            Next
        Else
            Dim ny As Integer = CInt(ygraphwidth / 10 ^ yint)
            ReDim yscale2(0 To 2, 0 To ny)
            For i = 0 To ny
                yscale2(1, i) = ymin_graph + i * 10 ^ yint
                yscale2(2, i) = height_graph - CInt(((yscale2(1, i) - y_axis_min) / yrange) * height_graph)
            Next
        End If


        ' Publishes the point table, the rounded bounds, their pixel ends and the tick tables for
        ' paint_line_graph to read.
        xyplot = xyplot2
        xval_min = xmin_graph
        yval_min = ymin_graph
        xval_max = xmax_graph
        yval_max = ymax_graph

        xdisp_min = CInt(((xmin_graph - x_axis_min) / xrange) * width_graph)
        ydisp_min = height_graph - CInt(((ymin_graph - y_axis_min) / yrange) * height_graph)
        xdisp_max = CInt(((xmax_graph - x_axis_min) / xrange) * width_graph)
        ydisp_max = height_graph - CInt(((ymax_graph - y_axis_min) / yrange) * height_graph)
        xscale = xscale2
        yscale = yscale2


    End Sub
    ''' <summary>
    ''' Picks the x and y data from columns xcol and ycol of a wider table, read as (column, point)
    ''' when rowcol_order is True and (point, column) otherwise. Rounding, margins and tick tables
    ''' follow the single-array overload.
    ''' </summary>
    Public Sub MakeGraphFromArray(ByVal xyzdata(,) As Double, ByVal xcol As Integer, ByVal ycol As Integer, ByVal rowcol_order As Boolean)
        Dim xmax_data As Double = -10 ^ 300, ymax_data As Double = -10 ^ 300
        Dim xmin_data As Double = 10 ^ 300, ymin_data As Double = 10 ^ 300
        Dim xmin_graph As Double, xmax_graph As Double, ymin_graph As Double, ymax_graph As Double
        Dim ygraphwidth As Double, xgraphwidth As Double, graphwidth As Double
        Dim xint As Double, yint As Double
        Dim height As Integer, width As Integer
        Dim xscale2(,) As Double, yscale2(,) As Double

        ' A point enters the range only when both of its coordinates differ from MissingValue.
        If rowcol_order Then
            For i = 1 To xyzdata.GetUpperBound(1)
                If xyzdata(ycol, i) <> MissingValue And xyzdata(xcol, i) <> MissingValue Then
                    If xyzdata(xcol, i) < xmin_data Then xmin_data = xyzdata(xcol, i)
                    If xyzdata(xcol, i) > xmax_data Then xmax_data = xyzdata(xcol, i)
                    If xyzdata(ycol, i) < ymin_data Then ymin_data = xyzdata(ycol, i)
                    If xyzdata(ycol, i) > ymax_data Then ymax_data = xyzdata(ycol, i)
                End If
            Next
        Else
            For i = 1 To xyzdata.GetUpperBound(0)
                If xyzdata(i, ycol) <> MissingValue And xyzdata(i, xcol) <> MissingValue Then
                    If xyzdata(i, xcol) < xmin_data Then xmin_data = xyzdata(i, xcol)
                    If xyzdata(i, xcol) > xmax_data Then xmax_data = xyzdata(i, xcol)
                    If xyzdata(i, ycol) < ymin_data Then ymin_data = xyzdata(i, ycol)
                    If xyzdata(i, ycol) > ymax_data Then ymax_data = xyzdata(i, ycol)
                End If
            Next
        End If
        ' Single-valued axes are widened by 10 here as well, so the logarithm for the tick step
        ' gets a positive width.
        If xmin_data = xmax_data Then xmax_data = xmin_data + 10.0
        If ymin_data = ymax_data Then ymax_data = ymin_data + 10.0
        If SquareAxes Then
            Dim tmin As Double, tmax As Double
            If xmin_data < ymin_data Then
                tmin = xmin_data
                ymin_data = xmin_data
            Else
                tmin = ymin_data
                xmin_data = ymin_data
            End If
            If xmax_data > ymax_data Then
                tmax = xmax_data
                ymax_data = xmax_data
            Else
                tmax = ymax_data
                xmax_data = ymax_data
            End If
            If tmax / tmin > 10 Then
                ymin_graph = 0
                yint = Math.Floor(Math.Log10(tmax))
                ymax_graph = Math.Ceiling(tmax / (10 ^ yint)) * (10 ^ yint)
                xmin_graph = 0
                xint = Math.Floor(Math.Log10(tmax))
                xmax_graph = Math.Ceiling(tmax / (10 ^ xint)) * (10 ^ xint)
            Else
                graphwidth = tmax - tmin
                yint = Math.Floor(Math.Log10(graphwidth))
                ymin_graph = Math.Floor(tmin / (10 ^ yint)) * (10 ^ yint)
                ymax_graph = Math.Ceiling(tmax / (10 ^ yint)) * (10 ^ yint)
                ygraphwidth = ymax_graph - ymin_graph
                graphwidth = tmax - tmin
                xint = Math.Floor(Math.Log10(graphwidth))
                xmin_graph = Math.Floor(tmin / (10 ^ xint)) * (10 ^ xint)
                xmax_graph = Math.Ceiling(tmax / (10 ^ xint)) * (10 ^ xint)
                xgraphwidth = xmax_graph - xmin_graph
            End If
        Else
            If xmax_data / xmin_data > 10 Then
                xmin_graph = 0
                xint = Math.Floor(Math.Log10(xmax_data))
                xmax_graph = Math.Ceiling(xmax_data / (10 ^ xint)) * (10 ^ xint)
            Else
                graphwidth = xmax_data - xmin_data
                xint = Math.Floor(Math.Log10(graphwidth))
                xmin_graph = Math.Floor(xmin_data / (10 ^ xint)) * (10 ^ xint)
                xmax_graph = Math.Ceiling(xmax_data / (10 ^ xint)) * (10 ^ xint)
                xgraphwidth = xmax_graph - xmin_graph
            End If
            If ymax_data / ymin_data > 10 Then
                ymin_graph = 0
                yint = Math.Floor(Math.Log10(ymax_data))
                ymax_graph = Math.Ceiling(ymax_data / (10 ^ yint)) * (10 ^ yint)
            Else
                graphwidth = ymax_data - ymin_data
                yint = Math.Floor(Math.Log10(graphwidth))
                ymin_graph = Math.Floor(ymin_data / (10 ^ yint)) * (10 ^ yint)
                ymax_graph = Math.Ceiling(ymax_data / (10 ^ yint)) * (10 ^ yint)
                ygraphwidth = ymax_graph - ymin_graph
            End If
        End If
        ' Same 10% margin on each side as the other overloads.
        y_axis_min = ymin_graph - (ymax_graph - ymin_graph) / 10.0
        y_axis_max = ymax_graph + (ymax_graph - ymin_graph) / 10.0
        x_axis_min = xmin_graph - (xmax_graph - xmin_graph) / 10.0
        x_axis_max = xmax_graph + (xmax_graph - xmin_graph) / 10.0

        Dim xrange As Double = x_axis_max - x_axis_min
        Dim yrange As Double = y_axis_max - y_axis_min
        Dim width_graph As Integer = PictureBox1.Width
        Dim height_graph As Integer = PictureBox1.Height
        ' The plot table is sized to the number of points along the chosen orientation, with
        ' columns 1 and 2 for pixel x and y.
        Dim xyplot2(,) As Integer
        If rowcol_order Then
            ReDim xyplot2(0 To xyzdata.GetUpperBound(1), 0 To 2)
            For i = 1 To xyzdata.GetUpperBound(1)
                If xyzdata(ycol, i) <> MissingValue And xyzdata(xcol, i) <> MissingValue Then
                    xyplot2(i, 1) = CInt(((xyzdata(xcol, i) - x_axis_min) / xrange) * width_graph)
                    xyplot2(i, 2) = height_graph - CInt(((xyzdata(ycol, i) - y_axis_min) / yrange) * height_graph)
                End If
            Next
        Else
            ReDim xyplot2(0 To xyzdata.GetUpperBound(0), 0 To 2)
            For i = 1 To xyzdata.GetUpperBound(0)
                If xyzdata(i, ycol) <> MissingValue And xyzdata(i, xcol) <> MissingValue Then
                    xyplot2(i, 1) = CInt(((xyzdata(i, xcol) - x_axis_min) / xrange) * width_graph)
                    xyplot2(i, 2) = height_graph - CInt(((xyzdata(i, ycol) - y_axis_min) / yrange) * height_graph)
                End If
            Next
        End If
        ' The tick tables repeat the ratio test, so the ticks line up with the rounded bounds
        ' computed above.
        If xmax_data / xmin_data > 10 Then
            ReDim xscale2(0 To 2, 0 To CInt(Math.Round(xmax_data / (10 ^ xint)) + 1))
            For i = 0 To CInt(Math.Round(xmax_data / (10 ^ xint)) + 1)
                xscale2(1, i) = i * 10 ^ xint
                xscale2(2, i) = CInt(((xscale2(1, i) - x_axis_min) / xrange) * width_graph)
            Next
        Else
            Dim nx As Integer = CInt(xgraphwidth / 10 ^ xint)
            ReDim xscale2(0 To 2, 0 To nx)
            For i = 0 To nx
                xscale2(1, i) = xmin_graph + i * 10 ^ xint
                xscale2(2, i) = CInt(((xscale2(1, i) - x_axis_min) / xrange) * width_graph)
            Next
        End If
        If ymax_data / ymin_data > 10 Then
            ReDim yscale2(0 To 2, 0 To CInt(Math.Round(ymax_data / (10 ^ yint)) + 1))
            For i = 0 To CInt(Math.Round(ymax_data / (10 ^ yint)) + 1)
                yscale2(1, i) = i * 10 ^ yint
                yscale2(2, i) = height_graph - CInt(((yscale2(1, i) - y_axis_min) / yrange) * height_graph)
            Next
        Else
            Dim ny As Integer = CInt(ygraphwidth / 10 ^ yint)
            ReDim yscale2(0 To 2, 0 To ny)
            For i = 0 To ny
                yscale2(1, i) = ymin_graph + i * 10 ^ yint
                yscale2(2, i) = height_graph - CInt(((yscale2(1, i) - y_axis_min) / yrange) * height_graph)
            Next
        End If


        ' All shared fields are replaced together at the end, after every local array is complete.
        xyplot = xyplot2
        xval_min = xmin_graph
        yval_min = ymin_graph
        xval_max = xmax_graph
        yval_max = ymax_graph

        xdisp_min = CInt(((xmin_graph - x_axis_min) / xrange) * width_graph)
        ydisp_min = height_graph - CInt(((ymin_graph - y_axis_min) / yrange) * height_graph)
        xdisp_max = CInt(((xmax_graph - x_axis_min) / xrange) * width_graph)
        ydisp_max = height_graph - CInt(((ymax_graph - y_axis_min) / yrange) * height_graph)
        xscale = xscale2
        yscale = yscale2
    End Sub


    ''' <summary>
    ''' Builds the layout from an x/y array and then shows the form without blocking. Show raises a
    ''' paint that draws the data just prepared.
    ''' </summary>
    Public Sub DrawGraphFromArray(ByVal xydata(,) As Double)
        ' Draws graph
        MakeGraphFromArray(xydata)
        Me.Show()

    End Sub

End Class
