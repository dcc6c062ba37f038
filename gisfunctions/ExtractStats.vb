Imports System.Globalization

''' <summary>
''' Statistics of grids over zones: the polygons of a vector map, or the values of a zone grid.
''' The cells of each zone are kept in three arrays the callers hold between calls: CellIndexes(k)
''' is the row-order index of the k-th zone cell (k from 1 to NumCells), CellZones(k) its zone and
''' ZoneCellCounts(z) the number of cells of zone z. They are worked out again when Recompute is
''' True or they are missing, and Recompute is then set to False. A zone without a valid cell gets
''' MissingValueFrom.
''' </summary>
Public Class ExtractStats

    ''' <summary>Writes one line per cell, "X, Y, Value" at the cell centre, after a header line.</summary>
    Public Shared Sub ExtractValueAtEachPixelAndWriteOutputs(ByVal GridFile As String, ByVal OutputFile As String, ByVal Delimiter As String)
        Dim hdr As gisTypes.BilHeader = MapIO.ReadBilOrFloat_Headerfile(GridFile)
        Dim cells() As Single = Nothing
        MapIO.ReadAnyBilImageTo1D_FloatArray(GridFile, cells)
        Using sw As New StreamWriter(OutputFile)
            sw.WriteLine(String.Join(Delimiter, "X", "Y", "Value"))
            For r As Integer = 0 To hdr.nrows - 1
                For c As Integer = 0 To hdr.ncols - 1
                    sw.WriteLine(String.Join(Delimiter, (hdr.ulxmap + c * hdr.xdim).ToString(CultureInfo.InvariantCulture),
                        (hdr.ulymap - r * hdr.ydim).ToString(CultureInfo.InvariantCulture), cells(r * hdr.ncols + c).ToString(CultureInfo.InvariantCulture)))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The statistic (1 average, 2 count, 3 maximum, 4 minimum, 5 median, 6 range, 7 stddev,
    ''' 8 sum) of each grid of FileList (paths in row 2, columns 1 to n) over each polygon of
    ''' VectorFile: Averages(grid, feature), both from 1. The grids are read onto the first one.
    ''' </summary>
    Public Shared Sub ExtractPolygonStats(ByVal FileList(,) As String, ByVal VectorFile As String, ByRef Averages(,) As Double, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal StatisticCode As Integer)
        Dim map As gisTypes.VectorMapSet
        MapIO.ReadVectorFile(map, VectorFile)
        Dim hdr As gisTypes.BilHeader = MapIO.ReadBilOrFloat_Headerfile(FileList(2, 1))
        Dim cellIndexes(), cellZones(), zoneCounts(), numCells As Integer
        FindPolygonCells(map, hdr, cellIndexes, cellZones, zoneCounts, numCells)
        ReDim Averages(FileList.GetUpperBound(1), map.NumFeatures)
        For f As Integer = 1 To FileList.GetUpperBound(1)
            Dim stats() As Double = ZoneStatistics(FileList(2, f), hdr, cellIndexes, cellZones, map.NumFeatures, MissingValueFrom, MissingValueTo, StatisticCode)
            For j As Integer = 1 To map.NumFeatures
                Averages(f, j) = stats(j)
            Next
        Next
    End Sub

    ''' <summary>As the list form for one grid, with Averages(feature, 1) and the zone cells kept by the caller.</summary>
    Public Shared Sub ExtractPolygonStats(ByVal GridFile As String, ByVal VectorFile As String, ByRef Averages(,) As Double, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByRef CellIndexes() As Integer, ByRef CellZones() As Integer, ByRef ZoneCellCounts() As Integer, ByRef NumFeatures As Integer, ByRef Recompute As Boolean, ByRef NumCells As Integer, ByVal StatisticCode As Integer)
        Dim hdr As gisTypes.BilHeader = MapIO.ReadBilOrFloat_Headerfile(GridFile)
        If Recompute OrElse CellIndexes Is Nothing Then
            Dim map As gisTypes.VectorMapSet
            MapIO.ReadVectorFile(map, VectorFile)
            FindPolygonCells(map, hdr, CellIndexes, CellZones, ZoneCellCounts, NumCells)
            NumFeatures = map.NumFeatures
            Recompute = False
        End If
        Dim stats() As Double = ZoneStatistics(GridFile, hdr, CellIndexes, CellZones, NumFeatures, MissingValueFrom, MissingValueTo, StatisticCode)
        ReDim Averages(NumFeatures, 1)
        For j As Integer = 1 To NumFeatures
            Averages(j, 1) = stats(j)
        Next
    End Sub

    ''' <summary>
    ''' The average of each grid of FileList (paths in row 2, columns 1 to n) over each zone of the
    ''' zone grid ZoneFile: Averages(zone, grid), both from 0, zones in the order of UniqueZones.
    ''' Zone cells in the missing range belong to no zone. When the zone cells are worked out,
    ''' UniqueZones gets the zone values in the order they first occur, row by row; NumZones is
    ''' their count. The grids are read onto the zone grid.
    ''' </summary>
    Public Shared Sub ExtractRasterZonalStats(ByVal FileList(,) As String, ByVal ZoneFile As String, ByRef Averages(,) As Double, ByRef UniqueZones() As Integer, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByRef CellIndexes() As Integer, ByRef CellZones() As Integer, ByRef ZoneCellCounts() As Integer, ByRef NumZones As Integer, ByRef Recompute As Boolean, ByRef NumCells As Integer)
        Dim hdr As gisTypes.BilHeader = MapIO.ReadBilOrFloat_Headerfile(ZoneFile)
        If Recompute OrElse CellIndexes Is Nothing Then
            Dim zones() As Single = Nothing
            MapIO.ReadAnyBilImageTo1D_FloatArray(ZoneFile, zones)
            Dim found As New List(Of Integer), idx As New List(Of Integer), zone As New List(Of Integer)
            For i As Integer = 0 To zones.Length - 1
                If Statistics.IsMissing(zones(i), MissingValueFrom, MissingValueTo) Then Continue For
                Dim z As Integer = found.IndexOf(CInt(zones(i)))
                If z < 0 Then
                    found.Add(CInt(zones(i)))
                    z = found.Count - 1
                End If
                idx.Add(i)
                zone.Add(z + 1)
            Next
            UniqueZones = found.ToArray
            NumZones = found.Count
            KeepCells(idx, zone, NumZones, CellIndexes, CellZones, ZoneCellCounts, NumCells)
            Recompute = False
        End If
        ReDim Averages(NumZones - 1, FileList.GetUpperBound(1) - 1)
        For f As Integer = 1 To FileList.GetUpperBound(1)
            Dim stats() As Double = ZoneStatistics(FileList(2, f), hdr, CellIndexes, CellZones, NumZones, MissingValueFrom, MissingValueTo, 1)
            For z As Integer = 1 To NumZones
                Averages(z - 1, f - 1) = stats(z)
            Next
        Next
    End Sub

    ''' <summary>The cells of hdr's grid whose centre lies in a polygon, with the first such polygon as zone.</summary>
    Private Shared Sub FindPolygonCells(ByVal map As gisTypes.VectorMapSet, ByVal hdr As gisTypes.BilHeader, ByRef CellIndexes() As Integer, ByRef CellZones() As Integer, ByRef ZoneCellCounts() As Integer, ByRef NumCells As Integer)
        Dim idx As New List(Of Integer), zone As New List(Of Integer)
        For r As Integer = 0 To hdr.nrows - 1
            For c As Integer = 0 To hdr.ncols - 1
                Dim x As Double = hdr.ulxmap + c * hdr.xdim, y As Double = hdr.ulymap - r * hdr.ydim
                For f As Integer = 1 To map.NumFeatures
                    If InsideFeature(map, f, x, y) Then
                        idx.Add(r * hdr.ncols + c)
                        zone.Add(f)
                        Exit For
                    End If
                Next
            Next
        Next
        KeepCells(idx, zone, map.NumFeatures, CellIndexes, CellZones, ZoneCellCounts, NumCells)
    End Sub

    Private Shared Sub KeepCells(ByVal idx As List(Of Integer), ByVal zone As List(Of Integer), ByVal numZones As Integer, ByRef CellIndexes() As Integer, ByRef CellZones() As Integer, ByRef ZoneCellCounts() As Integer, ByRef NumCells As Integer)
        NumCells = idx.Count
        idx.Insert(0, 0)
        zone.Insert(0, 0)
        CellIndexes = idx.ToArray
        CellZones = zone.ToArray
        ReDim ZoneCellCounts(numZones)
        For k As Integer = 1 To NumCells
            ZoneCellCounts(CellZones(k)) += 1
        Next
    End Sub

    ''' <summary>Even-odd test of a point against all parts of feature f, so holes are left out.</summary>
    Private Shared Function InsideFeature(ByVal map As gisTypes.VectorMapSet, ByVal f As Integer, ByVal x As Double, ByVal y As Double) As Boolean
        If x < map.FeatureUL(f).X OrElse x > map.FeatureLR(f).X OrElse y > map.FeatureUL(f).Y OrElse y < map.FeatureLR(f).Y Then Return False
        Dim inside As Boolean = False
        For p As Integer = 1 To map.featureNumberOfSubFeatures(f)
            Dim first As Integer = map.featureIndex(f) + map.featureSubFeatureIndex(f, p) - 1
            Dim last As Integer = first + map.featureSubFeatureNumVertices(f, p) - 1
            Dim j As Integer = last
            For k As Integer = first To last
                Dim xk As Double = map.FeatureVertices(1, k), yk As Double = map.FeatureVertices(2, k)
                Dim xj As Double = map.FeatureVertices(1, j), yj As Double = map.FeatureVertices(2, j)
                If (yk > y) <> (yj > y) AndAlso x < (xj - xk) * (y - yk) / (yj - yk) + xk Then inside = Not inside
                j = k
            Next
        Next
        Return inside
    End Function

    ''' <summary>Statistic of GridFile (read onto hdr) for zones 1 to numZones.</summary>
    Private Shared Function ZoneStatistics(ByVal GridFile As String, ByVal hdr As gisTypes.BilHeader, ByVal CellIndexes() As Integer, ByVal CellZones() As Integer, ByVal numZones As Integer, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal StatisticCode As Integer) As Double()
        Dim cells() As Single = Nothing
        MapIO.ReadClipResampleAnyBilImageTo1DArray(GridFile, hdr, cells, MissingValueFrom, MissingValueTo, MissingValueFrom)
        Dim values(numZones) As List(Of Double)
        For z As Integer = 1 To numZones : values(z) = New List(Of Double) : Next
        For k As Integer = 1 To CellIndexes.GetUpperBound(0)
            Dim v As Single = If(cells Is Nothing, CSng(MissingValueFrom), cells(CellIndexes(k)))
            If Not Statistics.IsMissing(v, MissingValueFrom, MissingValueTo) Then values(CellZones(k)).Add(v)
        Next
        Dim result(numZones) As Double
        For z As Integer = 1 To numZones
            result(z) = If(values(z).Count = 0, MissingValueFrom, ImageAlgebraFunctions.ListStatistic(ImageAlgebraFunctions.StatisticNames(StatisticCode), values(z)))
        Next
        Return result
    End Function

End Class
