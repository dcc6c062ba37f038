Imports System.Globalization
Imports gisfunctions.gisTypes

''' <summary>
''' The station jobs: station values interpolated onto a grid, merged with a background grid,
''' kriged, or compared with a grid; and zonal statistics and gridded contours. Distances are km
''' and pixel sizes degrees. Output grids are 16-bit; cells without a value get the first value of
''' the missing-value range, which is also written for missing values in the csv rows. A failure
''' adds its text to ErrorMessage, which callers test against "" and clear themselves.
''' The station rows (csv, with a header line) are: id, x, y, then station value and the values the
''' job compares with it, so that MapIO.read_xy_multi_z(.., 2, ..) gives them as columns from 1.
''' </summary>
Public Class GISFunctionsAccess

    Public ErrorMessage As String = ""
    ''' <summary>What the running job is doing.</summary>
    Public CurrentProcess As String = ""

    ''' <summary>Progress of the running job, 0 to 100.</summary>
    Public Function PercentDone() As Integer
        Return Interpolate.PercentDone
    End Function

    ''' <summary>A station's csv row: its id, position and values (NaN where there is none).</summary>
    Private Class StationRow
        Public Id As String, X As Double, Y As Double, Values() As Double
    End Class

    ''' <summary>
    ''' Interpolates the stations by inverse distance onto the grid of sampleoutputfile, or, without
    ''' one, onto cells of outpixelsize over the window ulx, uly to lrx, lry (the stations' extent
    ''' when the window has no width or height). With WriteCoInterpStats the rows id, x, y,
    ''' station, interpolated value at its cell, cross-validated value (the station left out) go to
    ''' outputstatsfile and to a point shapefile beside outputfile, and crossvalarray gets the last
    ''' two as (1, i) and (2, i). The search settings are those of Interpolate.IdwSettings;
    ''' fuzz_factor has no use without a background grid.
    ''' </summary>
    Public Sub InterpolateAndWrite(ByVal stnsfilename As String, ByVal delimiter As String, ByVal minstns As Integer, ByVal maxstns As Integer, ByVal maxdist As Single, ByVal maxeffectivedist As Single, ByVal forcedlongRangeValue As Single, ByVal fuzz_factor As Single, ByVal pow_wt As Double,
                                   ByVal missingvalue_from As Integer, ByVal missingvalue_to As Integer, ByVal outputstatsfile As String, ByVal appendtoexistingfile As Boolean, ByVal outputfile As String, ByRef crossvalarray(,) As Double,
                                   ByVal int_algorithm As String, ByVal WriteCoInterpStats As Boolean, ByVal outpixelsize As Double, ByVal sampleoutputfile As String, ByVal ulx As Double, ByVal uly As Double, ByVal lrx As Double, ByVal lry As Double)
        CurrentProcess = "Interpolating " & Path.GetFileName(stnsfilename)
        Dim st As Interpolate.StationSet = ReadStations(stnsfilename, delimiter, missingvalue_from, missingvalue_to)
        If st Is Nothing Then Return
        Dim hdr As BilHeader
        If File.Exists(sampleoutputfile) Then hdr = MapIO.ReadBil_HeaderFile(sampleoutputfile)
        If hdr.ncols = 0 Then
            If outpixelsize <= 0 Then
                ErrorMessage &= "Interpolation needs a sample grid or a pixel size for its output." & vbCrLf
                Return
            End If
            If ulx = lrx OrElse uly = lry Then
                Dim xs = st.X.Skip(1).Take(st.N), ys = st.Y.Skip(1).Take(st.N)
                ulx = xs.Min : lrx = xs.Max : uly = ys.Max : lry = ys.Min
            End If
        End If
        hdr = OutputHeader(hdr, ulx, uly, lrx, lry, outpixelsize)
        Dim s As New Interpolate.IdwSettings(maxdist, pow_wt, minstns, maxstns, maxeffectivedist, int_algorithm, forcedlongRangeValue)
        Dim v() As Double = Interpolate.IDWGrid(st, st.Z, hdr, s)
        WriteGrid(outputfile, v, hdr, missingvalue_from)

        Dim rows As New List(Of StationRow)
        For i As Integer = 1 To st.N
            Dim k As Integer = CellOf(hdr, st.X(i), st.Y(i))
            If k < 0 Then Continue For
            rows.Add(NewRow(st, i, st.Z(i), v(k), Interpolate.IDW(st, st.Z, CellX(hdr, k), CellY(hdr, k), s, i)))
        Next
        crossvalarray = Pairs(rows, 2, 3, missingvalue_from)
        If WriteCoInterpStats Then WriteStationOutputs(rows, {"Station", "Interp", "CrossVal"}, outputstatsfile, appendtoexistingfile, outputfile, missingvalue_from)
    End Sub

    ''' <summary>
    ''' Merges the stations with the background grid bgfile (on the window and pixel size given,
    ''' see InterpolateAndWrite) and writes outputfile, kept within minpermissiblevalue to
    ''' maxpermissiblevalue. See Merge for cointerptype. stngridarray gets (interpolated station,
    ''' grid), crossvalarray (interpolated station, cross-validated merge) and stncrossvalarray
    ''' (interpolated station, cross-validated plain interpolation); stngridarray is Nothing when no
    ''' station lies on the grid. With WriteCoInterpStats the station rows go to outputstatsfile and
    ''' a point shapefile beside outputfile.
    ''' </summary>
    Public Sub CointerpolateAndWrite(ByVal stnsfilename As String, ByVal delimiter As String, ByVal minstns As Integer, ByVal maxstns As Integer, ByVal maxdist As Single, ByVal maxeffectivedist As Single, ByVal forcedlongRangeValue As Single, ByVal maxRatio As Single, ByVal fuzz_factor As Single, ByVal pow_wt As Double,
                                     ByVal missingvalue_from As Integer, ByVal missingvalue_to As Integer, ByVal bgfile As String, ByVal outputfile As String, ByVal cointerptype As String, ByVal int_algorithm As String, ByVal WriteCoInterpStats As Boolean,
                                     ByRef stngridarray(,) As Double, ByVal outputstatsfile As String, ByVal appendtoexistingfile As Boolean, ByRef crossvalarray(,) As Double, ByRef stncrossvalarray(,) As Double,
                                     ByVal ulx As Double, ByVal uly As Double, ByVal lrx As Double, ByVal lry As Double, ByVal interpolationdate As String, ByVal outpixelsize As Double, ByVal epsilon As Single,
                                     ByVal minpermissiblevalue As Short, ByVal maxpermissiblevalue As Short, ByVal MinCrossValDist As Double)
        CurrentProcess = "Co-interpolating " & interpolationdate
        Dim st As Interpolate.StationSet = ReadStations(stnsfilename, delimiter, missingvalue_from, missingvalue_to)
        Dim hdr As BilHeader = GridHeader(bgfile, ulx, uly, lrx, lry, outpixelsize)
        If st Is Nothing OrElse hdr.ncols = 0 Then Return
        Dim g() As Single = ReadGrid(bgfile, hdr, missingvalue_from, missingvalue_to)
        If g Is Nothing Then Return
        Dim s As New Interpolate.IdwSettings(maxdist, pow_wt, minstns, maxstns, maxeffectivedist, int_algorithm, forcedlongRangeValue)
        Dim rows As New List(Of StationRow)
        Dim v() As Double = Merge(st, g, hdr, cointerptype, s, maxRatio, fuzz_factor, epsilon, MinCrossValDist, rows)
        WriteGrid(outputfile, v, hdr, missingvalue_from, minpermissiblevalue, maxpermissiblevalue)
        If WriteCoInterpStats Then WriteStationOutputs(rows, MergeColumns, outputstatsfile, appendtoexistingfile, outputfile, missingvalue_from)
        stngridarray = If(rows.Count = 0, Nothing, Pairs(rows, 3, 2, missingvalue_from))
        crossvalarray = Pairs(rows, 3, 4, missingvalue_from)
        stncrossvalarray = Pairs(rows, 3, 5, missingvalue_from)
    End Sub

    ''' <summary>
    ''' Merges a month of stations with the three dekad grids bg3dekfiles(1 to 3), writing
    ''' output3dekfiles(1 to 3) and their sum as the month grid outputfile. Each station's month is
    ''' split over the dekads as the dekad grids (mean within fuzz_factor cells) split it at the
    ''' station; where they give no split, the split is interpolated from the other stations with
    ''' int_algorithm_dekad and forcedLongRangeValueDekad (also the share where none can be
    ''' found), then scaled to a whole.
    ''' Each dekad is then merged as by CointerpolateAndWrite (no epsilon), its rows going to
    ''' outputstatsfile and a shapefile beside its output; the arrays hold the rows of all three.
    ''' </summary>
    Public Sub Cointerpolate3deksAndWrite(ByVal stnsfilename As String, ByVal delimiter As String, ByVal minstns As Integer, ByVal maxstns As Integer, ByVal maxdist As Single, ByVal maxeffectivedist As Single, ByVal forcedlongRangeValue As Single, ByVal maxRatio As Single, ByVal fuzz_factor As Single, ByVal pow_wt As Double,
                                          ByVal missingvalue_from As Integer, ByVal missingvalue_to As Integer, ByVal bg3dekfiles() As String, ByVal output3dekfiles() As String, ByVal outputfile As String, ByVal cointerptype As String,
                                          ByVal int_algorithm As String, ByVal int_algorithm_dekad As String, ByVal forcedLongRangeValueDekad As Single, ByVal WriteCoInterpStats As Boolean, ByRef stngridarray(,) As Double,
                                          ByVal outputstatsfile As String, ByVal appendtoexistingfile As Boolean, ByRef crossvalarray(,) As Double, ByRef stncrossvalarray(,) As Double,
                                          ByVal ulx As Double, ByVal uly As Double, ByVal lrx As Double, ByVal lry As Double)
        CurrentProcess = "Co-interpolating " & Path.GetFileName(stnsfilename) & " over three dekads"
        Dim st As Interpolate.StationSet = ReadStations(stnsfilename, delimiter, missingvalue_from, missingvalue_to)
        Dim hdr As BilHeader = GridHeader(bg3dekfiles(1), ulx, uly, lrx, lry, 0)
        If st Is Nothing OrElse hdr.ncols = 0 Then Return
        Dim g(3)() As Single
        For d As Integer = 1 To 3
            g(d) = ReadGrid(bg3dekfiles(d), hdr, missingvalue_from, missingvalue_to)
            If g(d) Is Nothing Then Return
        Next

        ' The dekad shares of the stations where the grids give them.
        Dim share(3)() As Double, known As New Interpolate.StationSet, knownShare(3)() As Double
        ReDim known.X(st.N), known.Y(st.N)
        For d As Integer = 1 To 3
            ReDim share(d)(st.N), knownShare(d)(st.N)
        Next
        For i As Integer = 1 To st.N
            Dim k As Integer = CellOf(hdr, st.X(i), st.Y(i)), gd(3) As Double, total As Double = Double.NaN
            If k >= 0 Then
                For d As Integer = 1 To 3 : gd(d) = GridAt(g(d), hdr, k, fuzz_factor) : Next
                total = gd(1) + gd(2) + gd(3)
            End If
            For d As Integer = 1 To 3
                share(d)(i) = If(total > 0, gd(d) / total, Double.NaN)
            Next
            If total > 0 Then
                known.N += 1 : known.X(known.N) = st.X(i) : known.Y(known.N) = st.Y(i)
                For d As Integer = 1 To 3 : knownShare(d)(known.N) = share(d)(i) : Next
            End If
        Next
        Dim sd As New Interpolate.IdwSettings(maxdist, pow_wt, minstns, maxstns, maxeffectivedist, int_algorithm_dekad, forcedLongRangeValueDekad)
        For i As Integer = 1 To st.N
            If Not Double.IsNaN(share(1)(i)) Then Continue For
            Dim sum As Double = 0
            For d As Integer = 1 To 3
                share(d)(i) = Interpolate.IDW(known, knownShare(d), st.X(i), st.Y(i), sd)
                If Double.IsNaN(share(d)(i)) Then share(d)(i) = forcedLongRangeValueDekad
                sum += share(d)(i)
            Next
            For d As Integer = 1 To 3
                share(d)(i) = If(sum > 0, share(d)(i) / sum, 0)
            Next
        Next

        Dim s As New Interpolate.IdwSettings(maxdist, pow_wt, minstns, maxstns, maxeffectivedist, int_algorithm, forcedlongRangeValue)
        Dim month(g(1).Length - 1) As Double, allRows As New List(Of StationRow)
        For d As Integer = 1 To 3
            Dim dek As New Interpolate.StationSet With {.N = st.N, .X = st.X, .Y = st.Y, .Id = st.Id}
            Dim dekShare() As Double = share(d)
            dek.Z = Enumerable.Range(0, st.N + 1).Select(Function(i) st.Z(i) * dekShare(i)).ToArray
            Dim rows As New List(Of StationRow)
            Dim v() As Double = Merge(dek, g(d), hdr, cointerptype, s, maxRatio, fuzz_factor, 0, 0, rows)
            WriteGrid(output3dekfiles(d), v, hdr, missingvalue_from)
            For k As Integer = 0 To month.Length - 1
                month(k) += v(k)
            Next
            If WriteCoInterpStats Then WriteStationOutputs(rows, MergeColumns, outputstatsfile, appendtoexistingfile OrElse d > 1, output3dekfiles(d), missingvalue_from)
            allRows.AddRange(rows)
        Next
        WriteGrid(outputfile, month, hdr, missingvalue_from)
        stngridarray = Pairs(allRows, 3, 2, missingvalue_from)
        crossvalarray = Pairs(allRows, 3, 4, missingvalue_from)
        stncrossvalarray = Pairs(allRows, 3, 5, missingvalue_from)
    End Sub

    ''' <summary>
    ''' Kriges the stations of stnfile (comma-delimited) onto the grid of sampfile and writes
    ''' outbilfile, kept within minallowablevalue to maxallowablevalue (-9999999: no bound). kmethod
    ''' 0 is ordinary and 1 simple kriging; variomodel indexes the variogram list (see
    ''' Interpolate.Semivariance); searchradius and range are km; blocksize (degrees, 0 for point
    ''' kriging) is sampled by numXSamples by numYSamples points.
    ''' kmethod 2 is indicator kriging at one threshold, the median of the stations (there is no
    ''' threshold to choose): each station becomes 1 where its value is at or below the median and
    ''' 0 above it, these indicators are ordinary-kriged with the variogram given, and each cell
    ''' gets the probability, in percent (0 to 100), that its value is at or below the median.
    ''' </summary>
    Public Sub KrigeAndWrite(ByVal stnfile As String, ByVal outbilfile As String, ByVal sampfile As String, ByVal minstations As Integer, ByVal maxstations As Integer, ByVal searchradius As Double,
                             ByVal kmethod As Integer, ByVal blocksize As Double, ByVal variomodel As Integer, ByVal nuggetvalue As Double, ByVal sillvalue As Double, ByVal rangevalue As Double,
                             ByVal missingval_from_val As Integer, ByVal missingval_to_val As Integer, ByVal numXSamples As Integer, ByVal numYSamples As Integer, ByVal minallowablevalue As Double, ByVal maxallowablevalue As Double)
        CurrentProcess = "Kriging " & Path.GetFileName(stnfile)
        If kmethod < 0 OrElse kmethod > 2 Then
            ErrorMessage &= "Only ordinary, simple and indicator kriging can be run." & vbCrLf
            Return
        End If
        Dim st As Interpolate.StationSet = ReadStations(stnfile, ",", missingval_from_val, missingval_to_val)
        Dim hdr As BilHeader = GridHeader(sampfile, 0, 0, 0, 0, 0)
        If st Is Nothing OrElse hdr.ncols = 0 Then Return
        Dim indicator As Boolean = (kmethod = 2)
        If indicator Then
            Dim sorted() As Double = st.Z.Skip(1).Take(st.N).OrderBy(Function(z) z).ToArray
            Dim median As Double = (sorted((st.N - 1) \ 2) + sorted(st.N \ 2)) / 2
            st.Z = st.Z.Select(Function(z) If(z <= median, 1.0, 0.0)).ToArray
            kmethod = 0
        End If
        Dim mean As Double = st.Z.Skip(1).Take(st.N).Average
        Dim v() As Double = Interpolate.EstimateGrid(hdr, Function(x, y) Interpolate.Krige(st, x, y, minstations, maxstations, searchradius, kmethod, blocksize, numXSamples, numYSamples, variomodel, nuggetvalue, sillvalue, rangevalue, mean))
        If indicator Then v = v.Select(Function(p) 100 * Math.Min(Math.Max(p, 0), 1)).ToArray
        WriteGrid(outbilfile, v, hdr, missingval_from_val, If(minallowablevalue = -9999999, Short.MinValue, minallowablevalue), If(maxallowablevalue = -9999999, Short.MaxValue, maxallowablevalue))
    End Sub

    ''' <summary>
    ''' Compares the stations with the grid bgfile (on the window and pixel size given, see
    ''' InterpolateAndWrite): rows id, x, y, station, the stations' inverse-distance value (power
    ''' pow_wt, 0 for their plain mean) at the centre of the cell from the stations within it, and
    ''' the grid value (mean within fuzz_factor cells). The rows go to the csv outputfile, to
    ''' outputstatsfile (appended when appendtoexistingfile) and to a point shapefile beside
    ''' outputfile; stngridarray gets (station, grid), Nothing when no station lies on the grid.
    ''' </summary>
    Public Sub ValidateRFEAndWrite(ByVal stnsfilename As String, ByVal delimiter As String, ByVal missingvalue_from As Integer, ByVal missingvalue_to As Integer, ByVal bgfile As String, ByVal outputfile As String,
                                   ByRef stngridarray(,) As Double, ByVal outputstatsfile As String, ByVal appendtoexistingfile As Boolean, ByVal ulx As Double, ByVal uly As Double, ByVal lrx As Double, ByVal lry As Double,
                                   ByVal fuzz_factor As Single, ByVal outpixelsize As Double, ByVal pow_wt As Double)
        CurrentProcess = "Validating " & Path.GetFileName(bgfile)
        Dim st As Interpolate.StationSet = ReadStations(stnsfilename, delimiter, missingvalue_from, missingvalue_to)
        Dim hdr As BilHeader = GridHeader(bgfile, ulx, uly, lrx, lry, outpixelsize)
        If st Is Nothing OrElse hdr.ncols = 0 Then Return
        Dim g() As Single = ReadGrid(bgfile, hdr, missingvalue_from, missingvalue_to)
        If g Is Nothing Then Return
        Dim rows As New List(Of StationRow)
        For i As Integer = 1 To st.N
            Dim k As Integer = CellOf(hdr, st.X(i), st.Y(i))
            If k < 0 Then Continue For
            Dim cx As Double = CellX(hdr, k), cy As Double = CellY(hdr, k)
            Dim inCell As New Interpolate.IdwSettings(1.01 * Interpolate.DistanceKm(cx, cy, cx + hdr.xdim / 2, cy + hdr.ydim / 2), pow_wt, 1, st.N, 0, "idw_o", 0)
            rows.Add(NewRow(st, i, st.Z(i), Interpolate.IDW(st, st.Z, cx, cy, inCell), GridAt(g, hdr, k, fuzz_factor)))
        Next
        Dim columns() As String = {"Station", "Interp", "Grid"}
        WriteStationOutputs(rows, columns, outputfile, False, outputfile, missingvalue_from)
        If outputstatsfile <> outputfile Then WriteStationOutputs(rows, columns, outputstatsfile, appendtoexistingfile, "", missingvalue_from)
        stngridarray = If(rows.Count = 0, Nothing, Pairs(rows, 1, 3, missingvalue_from))
    End Sub

    ''' <summary>
    ''' Smooths inputfile by the mean of windowsize x windowsize cells (missing cells left out) and
    ''' writes outputfile with each value put down to the lower bound of its contourinterval band.
    ''' </summary>
    Public Sub LowPassFilterAndGridContour(ByVal inputfile As String, ByVal outputfile As String, ByVal windowsize As Integer, ByVal contourinterval As Integer, ByVal missingvalue As Integer)
        CurrentProcess = "Filtering " & Path.GetFileName(inputfile)
        Filter.LowPassFilter(inputfile, outputfile, windowsize, StatisticType.Mean, missingvalue, False, True)
        Dim cells() As Single = Nothing
        MapIO.ReadAnyBilImageTo1D_FloatArray(outputfile, cells)
        Dim bands(cells.Length - 1) As Double
        For i As Integer = 0 To cells.Length - 1
            bands(i) = If(cells(i) = missingvalue, missingvalue, Math.Floor(cells(i) / contourinterval) * contourinterval)
        Next
        MapIO.WriteArrayToOptimumIntBilFile(outputfile, bands, MapIO.ReadBilOrFloat_Headerfile(outputfile))
    End Sub

    ''' <summary>
    ''' Adds to table(row, column) a column with the statistic extractionType (see
    ''' ExtractStats.ExtractPolygonStats: 1 average ... 8 sum) of gridfile over each feature of
    ''' mapfile, headed columnlabel (the grid's name when empty). A table that is Nothing is made
    ''' first: row 1 heads the columns, rows 2 on are the features, column 1 holds each feature's
    ''' fieldname value. The zone-cell arrays and counts are kept by the caller between calls, as
    ''' ExtractPolygonStats keeps them (set recompute True for a grid of another layout).
    ''' </summary>
    Public Sub ExtractAnyStatsToValuesArray(ByVal mapfile As String, ByVal fieldname As String, ByVal gridfile As String, ByRef table(,) As String, ByVal missingvalue_from As Integer, ByVal missingvalue_to As Integer,
                                            ByRef cellIndexes() As Integer, ByRef cellZones() As Integer, ByRef zoneCellCounts() As Integer, ByRef numFeatures As Integer, ByRef recompute As Boolean, ByRef numCells As Integer,
                                            ByVal columnlabel As String, ByVal extractionType As Integer)
        ExtractAnyStatsToValuesArray(mapfile, fieldname, "", gridfile, table, missingvalue_from, missingvalue_to, cellIndexes, cellZones, zoneCellCounts, numFeatures, recompute, numCells, columnlabel, extractionType)
    End Sub

    ''' <summary>As above, with the features' fieldname2 values in column 2 and the statistics from column 3.</summary>
    Public Sub ExtractAnyStatsToValuesArray(ByVal mapfile As String, ByVal fieldname As String, ByVal fieldname2 As String, ByVal gridfile As String, ByRef table(,) As String, ByVal missingvalue_from As Integer, ByVal missingvalue_to As Integer,
                                            ByRef cellIndexes() As Integer, ByRef cellZones() As Integer, ByRef zoneCellCounts() As Integer, ByRef numFeatures As Integer, ByRef recompute As Boolean, ByRef numCells As Integer,
                                            ByVal columnlabel As String, ByVal extractionType As Integer)
        CurrentProcess = "Extracting " & Path.GetFileName(gridfile)
        Dim values(,) As Double = Nothing
        ExtractStats.ExtractPolygonStats(gridfile, mapfile, values, missingvalue_from, missingvalue_to, cellIndexes, cellZones, zoneCellCounts, numFeatures, recompute, numCells, extractionType)
        If table Is Nothing Then
            Dim fields() As String = If(fieldname2 = "", {fieldname}, {fieldname, fieldname2})
            Dim map As VectorMapSet
            MapIO.ReadVectorFile(map, mapfile)
            ReDim table(numFeatures + 1, fields.Length + 1)
            For f As Integer = 1 To fields.Length
                table(1, f) = fields(f - 1)
                For j As Integer = 1 To numFeatures
                    table(j + 1, f) = CStr(map.MapDataTable.Rows(j - 1)(fields(f - 1)))
                Next
            Next
        Else
            ReDim Preserve table(table.GetUpperBound(0), table.GetUpperBound(1) + 1)
        End If
        Dim col As Integer = table.GetUpperBound(1)
        table(1, col) = If(columnlabel = "", Path.GetFileNameWithoutExtension(gridfile), columnlabel)
        For j As Integer = 1 To numFeatures
            table(j + 1, col) = values(j, 1).ToString(CultureInfo.InvariantCulture)
        Next
    End Sub

#Region "Merging"

    ''' <summary>Value columns of a merge's station rows.</summary>
    Private Shared ReadOnly MergeColumns() As String = {"Station", "Grid", "Interp", "CrossVal", "IdwCrossVal", "Merged"}

    ''' <summary>
    ''' Merges the stations with the background grid g (NaN where missing) on hdr. Only stations on
    ''' cells with a grid value count; their grid value is the mean within fuzz cells.
    ''' "ratio": the ratio (station + epsilon) / (grid + epsilon), kept within 1 / maxRatio to
    ''' maxRatio, is interpolated (long-range value s.LongRange) and each cell becomes
    ''' (grid + epsilon) * ratio - epsilon, not below 0; no ratio in reach leaves the cell as it is.
    ''' "ratio_and_anom": then the differences left at the stations' cells are interpolated (long
    ''' range 0) and added. "regression": the line station = a + b * grid fitted over the stations is
    ''' applied and the stations' residuals interpolated and added.
    ''' rows gets per station: station, grid, plain interpolation of the stations at its cell centre
    ''' (ordinary weighting), the merged value there without the stations within minCrossValDist km
    ''' of it (itself included), the same for the plain interpolation, and the merged value.
    ''' </summary>
    Private Function Merge(ByVal st As Interpolate.StationSet, ByVal g() As Single, ByVal hdr As BilHeader, ByVal cointerptype As String, ByVal s As Interpolate.IdwSettings,
                           ByVal maxRatio As Double, ByVal fuzz As Single, ByVal epsilon As Double, ByVal minCrossValDist As Double, ByVal rows As List(Of StationRow)) As Double()
        Dim u As New Interpolate.StationSet, gu(st.N) As Double, cell(st.N) As Integer
        ReDim u.X(st.N), u.Y(st.N), u.Z(st.N), u.Id(st.N)
        For i As Integer = 1 To st.N
            Dim k As Integer = CellOf(hdr, st.X(i), st.Y(i))
            If k < 0 OrElse Double.IsNaN(GridAt(g, hdr, k, fuzz)) Then Continue For
            u.N += 1
            u.X(u.N) = st.X(i) : u.Y(u.N) = st.Y(i) : u.Z(u.N) = st.Z(i) : u.Id(u.N) = st.Id(i)
            gu(u.N) = GridAt(g, hdr, k, fuzz) : cell(u.N) = k
        Next

        Dim type As String = LCase(cointerptype), ratio As Boolean = (type <> "regression")
        Dim a As Double = 0, b As Double = 1
        If Not ratio Then
            Dim fit() As Double = Statistics.FitLine(gu.Skip(1).Take(u.N).ToList, u.Z.Skip(1).Take(u.N).ToList)
            If fit IsNot Nothing Then b = fit(2) : a = fit(3)
        End If
        Dim apply = Function(gv As Double, c As Double) As Double
                        If Double.IsNaN(c) Then c = If(ratio, 1, 0)
                        Return If(ratio, Math.Max(0, (gv + epsilon) * c - epsilon), a + b * gv + c)
                    End Function
        Dim corr(u.N) As Double
        For i As Integer = 1 To u.N
            If ratio Then
                corr(i) = If(gu(i) + epsilon > 0, Math.Min(Math.Max((u.Z(i) + epsilon) / (gu(i) + epsilon), 1 / maxRatio), maxRatio), If(u.Z(i) > 0, maxRatio, 1))
            Else
                corr(i) = u.Z(i) - (a + b * gu(i))
            End If
        Next
        Dim sc As Interpolate.IdwSettings = s
        If Not ratio Then sc.LongRange = 0
        Dim cgrid() As Double = Interpolate.IDWGrid(u, corr, hdr, sc)
        Dim out(g.Length - 1) As Double
        For k As Integer = 0 To g.Length - 1
            out(k) = apply(g(k), cgrid(k))
        Next

        Dim anom(u.N) As Double, sa As Interpolate.IdwSettings = s
        sa.LongRange = 0
        Dim withAnomaly As Boolean = (type = "ratio_and_anom")
        If withAnomaly Then
            For i As Integer = 1 To u.N
                anom(i) = u.Z(i) - out(cell(i))
            Next
            Dim agrid() As Double = Interpolate.IDWGrid(u, anom, hdr, sa)
            For k As Integer = 0 To g.Length - 1
                If Not Double.IsNaN(agrid(k)) Then out(k) = Math.Max(0, out(k) + agrid(k))
            Next
        End If

        Dim plain As Interpolate.IdwSettings = s
        plain.Simple = False
        For i As Integer = 1 To u.N
            Dim cx As Double = CellX(hdr, cell(i)), cy As Double = CellY(hdr, cell(i))
            Dim cv As Double = apply(g(cell(i)), Interpolate.IDW(u, corr, cx, cy, sc, i, minCrossValDist))
            If withAnomaly Then
                Dim av As Double = Interpolate.IDW(u, anom, cx, cy, sa, i, minCrossValDist)
                If Not Double.IsNaN(av) Then cv = Math.Max(0, cv + av)
            End If
            rows.Add(NewRow(u, i, u.Z(i), gu(i), Interpolate.IDW(u, u.Z, cx, cy, plain), cv, Interpolate.IDW(u, u.Z, cx, cy, plain, i, minCrossValDist), out(cell(i))))
        Next
        Return out
    End Function

#End Region

#Region "Reading and writing"

    ''' <summary>The stations of a point file other than those with a value in the missing range; Nothing when none is left.</summary>
    Private Function ReadStations(ByVal stnfile As String, ByVal delimiter As String, ByVal missingFrom As Double, ByVal missingTo As Double) As Interpolate.StationSet
        Dim xyz(,) As Double = Nothing, z() As Double = Nothing, ids() As String = Nothing
        Dim n As Integer = 0
        If File.Exists(stnfile) Then n = MapIO.read_xyz(xyz, z, stnfile, delimiter, ids)
        Dim st As New Interpolate.StationSet
        ReDim st.X(n), st.Y(n), st.Z(n), st.Id(n)
        For i As Integer = 1 To n
            If Statistics.IsMissing(z(i), missingFrom, missingTo) Then Continue For
            st.N += 1
            st.X(st.N) = xyz(i, 0) : st.Y(st.N) = xyz(i, 1) : st.Z(st.N) = z(i) : st.Id(st.N) = ids(i)
        Next
        If st.N > 0 Then Return st
        ErrorMessage &= "No station values could be read from " & stnfile & vbCrLf
        Return Nothing
    End Function

    ''' <summary>The output grid of GridFile's header, see OutputHeader; ncols 0 (and ErrorMessage) when the header cannot be read.</summary>
    Private Function GridHeader(ByVal GridFile As String, ByVal ulx As Double, ByVal uly As Double, ByVal lrx As Double, ByVal lry As Double, ByVal pixelSize As Double) As BilHeader
        Dim hdr As BilHeader = MapIO.ReadBil_HeaderFile(GridFile)
        If hdr.ncols > 0 Then Return OutputHeader(hdr, ulx, uly, lrx, lry, pixelSize)
        ErrorMessage &= "The header of " & GridFile & " could not be read." & vbCrLf
        Return hdr
    End Function

    ''' <summary>
    ''' Cells of pixelSize degrees (hdr's when 0) over the window of cell centres ulx, uly to lrx,
    ''' lry, or over hdr's extent when the window has no width or height.
    ''' </summary>
    Private Shared Function OutputHeader(ByVal hdr As BilHeader, ByVal ulx As Double, ByVal uly As Double, ByVal lrx As Double, ByVal lry As Double, ByVal pixelSize As Double) As BilHeader
        If ulx = lrx OrElse uly = lry Then
            ulx = hdr.ulxmap : uly = hdr.ulymap
            lrx = hdr.ulxmap + (hdr.ncols - 1) * hdr.xdim : lry = hdr.ulymap - (hdr.nrows - 1) * hdr.ydim
        End If
        If pixelSize > 0 Then hdr.xdim = pixelSize : hdr.ydim = pixelSize
        hdr.ulxmap = ulx : hdr.ulymap = uly
        hdr.ncols = CInt(Math.Floor((lrx - ulx) / hdr.xdim + 0.000001)) + 1
        hdr.nrows = CInt(Math.Floor((uly - lry) / hdr.ydim + 0.000001)) + 1
        Return hdr
    End Function

    ''' <summary>The grid read onto hdr, NaN where missing; Nothing (and ErrorMessage) when it does not cover hdr.</summary>
    Private Function ReadGrid(ByVal GridFile As String, ByVal hdr As BilHeader, ByVal missingFrom As Double, ByVal missingTo As Double) As Single()
        Dim g() As Single = Nothing
        MapIO.ReadClipResampleAnyBilImageTo1DArray(GridFile, hdr, g, missingFrom, missingTo, Single.NaN)
        If g Is Nothing Then ErrorMessage &= "The grid " & GridFile & " could not be read over the output area." & vbCrLf
        Return g
    End Function

    ''' <summary>Writes a 16-bit grid, rounded and kept within minValue to maxValue; NaN cells get missingOut.</summary>
    Private Shared Sub WriteGrid(ByVal GridFile As String, ByVal v() As Double, ByVal hdr As BilHeader, ByVal missingOut As Integer, Optional ByVal minValue As Double = Short.MinValue, Optional ByVal maxValue As Double = Short.MaxValue)
        Dim out(v.Length - 1) As Short
        For k As Integer = 0 To v.Length - 1
            out(k) = If(Double.IsNaN(v(k)), CShort(missingOut), CShort(Math.Round(Math.Min(Math.Max(v(k), Math.Max(minValue, Short.MinValue)), Math.Min(maxValue, Short.MaxValue)), MidpointRounding.AwayFromZero)))
        Next
        MapIO.writeArrayToBilFile(GridFile, out, hdr)
    End Sub

    ''' <summary>Row-order index of the cell of hdr holding (x, y); -1 off the grid.</summary>
    Private Shared Function CellOf(ByVal hdr As BilHeader, ByVal x As Double, ByVal y As Double) As Integer
        Dim c As Integer = CInt(Math.Floor((x - hdr.ulxmap) / hdr.xdim + 0.5)), r As Integer = CInt(Math.Floor((hdr.ulymap - y) / hdr.ydim + 0.5))
        If c < 0 OrElse r < 0 OrElse c >= hdr.ncols OrElse r >= hdr.nrows Then Return -1
        Return r * hdr.ncols + c
    End Function

    Private Shared Function CellX(ByVal hdr As BilHeader, ByVal k As Integer) As Double
        Return hdr.ulxmap + (k Mod hdr.ncols) * hdr.xdim
    End Function

    Private Shared Function CellY(ByVal hdr As BilHeader, ByVal k As Integer) As Double
        Return hdr.ulymap - (k \ hdr.ncols) * hdr.ydim
    End Function

    ''' <summary>Mean of the grid values within fuzz cells of cell k (the cell itself for 0); NaN when all are missing.</summary>
    Private Shared Function GridAt(ByVal g() As Single, ByVal hdr As BilHeader, ByVal k As Integer, ByVal fuzz As Single) As Double
        Dim f As Integer = CInt(Math.Floor(fuzz)), r0 As Integer = k \ hdr.ncols, c0 As Integer = k Mod hdr.ncols
        Dim sum As Double = 0, n As Integer = 0
        For r As Integer = Math.Max(0, r0 - f) To Math.Min(hdr.nrows - 1, r0 + f)
            For c As Integer = Math.Max(0, c0 - f) To Math.Min(hdr.ncols - 1, c0 + f)
                If Not Single.IsNaN(g(r * hdr.ncols + c)) Then sum += g(r * hdr.ncols + c) : n += 1
            Next
        Next
        Return If(n = 0, Double.NaN, sum / n)
    End Function

    Private Shared Function NewRow(ByVal st As Interpolate.StationSet, ByVal i As Integer, ByVal ParamArray values() As Double) As StationRow
        Return New StationRow With {.Id = st.Id(i), .X = st.X(i), .Y = st.Y(i), .Values = values}
    End Function

    ''' <summary>Values a and b (columns from 1) of the rows as (1, i) and (2, i), i from 1; missing as missingOut.</summary>
    Private Shared Function Pairs(ByVal rows As List(Of StationRow), ByVal a As Integer, ByVal b As Integer, ByVal missingOut As Double) As Double(,)
        Dim p(2, rows.Count) As Double
        For i As Integer = 1 To rows.Count
            p(1, i) = Value(rows(i - 1), a, missingOut)
            p(2, i) = Value(rows(i - 1), b, missingOut)
        Next
        Return p
    End Function

    Private Shared Function Value(ByVal row As StationRow, ByVal col As Integer, ByVal missingOut As Double) As Double
        Return If(Double.IsNaN(row.Values(col - 1)), missingOut, row.Values(col - 1))
    End Function

    ''' <summary>
    ''' Writes the rows to the csv csvFile (appended when append and it exists, else new with a
    ''' header line) and, unless shapeFile is "", as points with the same columns to the
    ''' shapefile of shapeFile's name with the extension .shp.
    ''' </summary>
    Private Shared Sub WriteStationOutputs(ByVal rows As List(Of StationRow), ByVal columns() As String, ByVal csvFile As String, ByVal append As Boolean, ByVal shapeFile As String, ByVal missingOut As Double)
        Dim fresh As Boolean = Not (append AndAlso File.Exists(csvFile))
        Using sw As New StreamWriter(csvFile, Not fresh)
            If fresh Then sw.WriteLine("Id,X,Y," & String.Join(",", columns))
            For Each row As StationRow In rows
                sw.WriteLine(String.Join(",", {row.Id, Num(row.X), Num(row.Y)}.Concat(Enumerable.Range(1, columns.Length).Select(Function(c) Num(Value(row, c, missingOut))))))
            Next
        End Using
        If shapeFile = "" Then Return
        Dim xyz(rows.Count, 3) As Double
        Dim table As New DataTable
        table.Columns.Add("Id", GetType(String))
        For Each name As String In columns
            table.Columns.Add(name, GetType(Double))
        Next
        For i As Integer = 1 To rows.Count
            Dim row As StationRow = rows(i - 1)
            xyz(i, 1) = row.X : xyz(i, 2) = row.Y : xyz(i, 3) = i
            table.Rows.Add(New Object() {row.Id}.Concat(Enumerable.Range(1, columns.Length).Select(Function(c) CObj(Value(row, c, missingOut)))).ToArray)
        Next
        Dim map As VectorMapSet
        MapIO.xyz_to_mapset(xyz, map)
        map.MapDataTable = table
        MapIO.WriteShapefile(map, Path.ChangeExtension(shapeFile, ".shp"))
    End Sub

    Private Shared Function Num(ByVal v As Double) As String
        Return v.ToString("0.####", CultureInfo.InvariantCulture)
    End Function

#End Region

End Class
