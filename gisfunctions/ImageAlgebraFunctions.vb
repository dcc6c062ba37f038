''' <summary>
''' Cell-by-cell operations on grids and on lists of grids. List operations read every grid of the
''' list onto the grid of the header they are given (empty names in the list are skipped). At a
''' cell, the values lying in MissingValueFrom..MissingValueTo are left out; when none remains, or
''' fewer than MinPercentValid percent of the grids, the cell gets MissingValueOut.
''' </summary>
Public Class ImageAlgebraFunctions

    ''' <summary>One grid's cells in row order.</summary>
    Public Structure floatarrays
        Public arr() As Single
    End Structure

    ''' <summary>The list statistics by the code the extraction forms use (1 Average ... 8 Sum).</summary>
    Friend Shared ReadOnly StatisticNames() As String = {"", "average", "count", "maximum", "minimum", "median", "range", "stddev", "sum"}

    ''' <summary>Per-grid statistics of ImageListFunctionsNew, with the prefix of their output files.</summary>
    Private Shared ReadOnly PerGridPrefixes As New Dictionary(Of String, String) From {{"z-scores", "zscore_"}, {"pct avg", "pctavg_"}, {"anomalies", "anom_"}, {"pct anoms", "pctanom_"}}

#Region "Lists of grids"

    ''' <summary>
    ''' A statistic over a list of grids of the same size. Header is set from the first grid of the
    ''' list. Cells in MissingValueFrom..MissingValueTo are left out; a cell with no value left
    ''' gets -9999.
    ''' </summary>
    Public Shared Sub ImageListFunctions(ByVal FileList() As String, ByVal Statistic As String, ByRef OutputArray() As Single, ByRef Header As gisTypes.BilHeader, Optional ByVal MissingValueFrom As Double = -9999, Optional ByVal MissingValueTo As Double = -9999)
        Header = MapIO.ReadBil_HeaderFile(FileList.First(Function(f) Not String.IsNullOrEmpty(f)))
        ImageListFunctionsNew(FileList, Statistic, OutputArray, "", Header, MissingValueFrom, MissingValueTo, -9999, 0, False)
    End Sub

    ''' <summary>
    ''' A statistic of each cell over a list of grids: sum, average, median, stddev (sample),
    ''' range, count, maximum or minimum, written to OutputFile when WriteOutput is True and a
    ''' name is given. The statistics z-scores, pct avg, anomalies and pct anoms instead compare
    ''' each grid with the cell average: OutputFile is then a folder that gets one grid per input
    ''' grid (its name with the prefix zscore_, pctavg_, anom_ or pctanom_), and OutputArray the
    ''' average. The last argument is False in every call and changes nothing.
    ''' </summary>
    Public Shared Sub ImageListFunctionsNew(ByVal FileList() As String, ByVal Statistic As String, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean, Optional ByVal Reserved As Boolean = False)
        Dim stat As String = Statistic.ToLower
        Dim layers As List(Of Single()) = ReadLayers(FileList, Header, MissingValueFrom, MissingValueTo)
        If Not PerGridPrefixes.ContainsKey(stat) Then
            OutputArray = PerCell(layers, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, Function(vals, i) ListStatistic(stat, vals))
            If WriteOutput Then WriteGrid(OutputFile, OutputArray, Header)
            Return
        End If
        OutputArray = PerCell(layers, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, Function(vals, i) vals.Average)
        Dim sd() As Single = PerCell(layers, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, Function(vals, i) Statistics.SampleStdDev(vals))
        Dim names() As String = FileList.Where(Function(f) Not String.IsNullOrEmpty(f)).ToArray
        For g As Integer = 0 To layers.Count - 1
            Dim grid(layers(g).Length - 1) As Single
            For i As Integer = 0 To grid.Length - 1
                Dim v As Double = layers(g)(i), m As Double = OutputArray(i)
                Dim r As Double
                Select Case stat
                    Case "z-scores" : r = (v - m) / sd(i)
                    Case "pct avg" : r = 100 * v / m
                    Case "anomalies" : r = v - m
                    Case Else : r = 100 * (v - m) / m
                End Select
                grid(i) = If(m = MissingValueOut OrElse Statistics.IsMissing(v, MissingValueFrom, MissingValueTo) OrElse Double.IsNaN(r) OrElse Double.IsInfinity(r), CSng(MissingValueOut), CSng(r))
            Next
            If WriteOutput Then WriteGrid(Path.Combine(OutputFile, PerGridPrefixes(stat) & Path.GetFileName(names(g))), grid, Header)
        Next
    End Sub

    ''' <summary>One of the list statistics (see StatisticNames) of the valid values of a cell or zone.</summary>
    Friend Shared Function ListStatistic(ByVal Statistic As String, ByVal vals As List(Of Double)) As Double
        Select Case Statistic
            Case "sum" : Return vals.Sum
            Case "average" : Return vals.Average
            Case "median" : Return ImageGlobalStatistics.PercentileOfSorted(vals.OrderBy(Function(v) v).ToList, 50)
            Case "stddev" : Return Statistics.SampleStdDev(vals)
            Case "range" : Return vals.Max - vals.Min
            Case "count" : Return vals.Count
            Case "maximum" : Return vals.Max
            Case "minimum" : Return vals.Min
        End Select
        Throw New ArgumentException("Unknown statistic " & Statistic)
    End Function

    ''' <summary>At each cell, the value at the given percentile of the list (see ImageGlobalStatistics.Percentile).</summary>
    Public Shared Sub ImagePercentileToQuantity(ByVal FileList() As String, ByVal Percentile As Double, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean, Optional ByVal Reserved As Boolean = False)
        PercentileOperation(FileList, Nothing, Percentile, True, OutputArray, OutputFile, Header, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, WriteOutput)
    End Sub

    ''' <summary>As the other form, with each cell's percentile taken from PercentileGrid.</summary>
    Public Shared Sub ImagePercentileToQuantity(ByVal FileList() As String, ByVal PercentileGrid As String, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean, Optional ByVal Reserved As Boolean = False)
        PercentileOperation(FileList, PercentileGrid, 0, True, OutputArray, OutputFile, Header, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, WriteOutput)
    End Sub

    ''' <summary>At each cell, the percentile (0 to 100) at which Quantity lies within the list; the inverse of ImagePercentileToQuantity.</summary>
    Public Shared Sub ImageQuantityToPercentile(ByVal FileList() As String, ByVal Quantity As Double, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean, Optional ByVal Reserved As Boolean = False)
        PercentileOperation(FileList, Nothing, Quantity, False, OutputArray, OutputFile, Header, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, WriteOutput)
    End Sub

    ''' <summary>As the other form, with each cell's quantity taken from QuantityGrid.</summary>
    Public Shared Sub ImageQuantityToPercentile(ByVal FileList() As String, ByVal QuantityGrid As String, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean, Optional ByVal Reserved As Boolean = False)
        PercentileOperation(FileList, QuantityGrid, 0, False, OutputArray, OutputFile, Header, MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid, WriteOutput)
    End Sub

    ''' <summary>The argument of a percentile operation is ArgumentGrid's cell when a grid is named, else Argument.</summary>
    Private Shared Sub PercentileOperation(ByVal FileList() As String, ByVal ArgumentGrid As String, ByVal Argument As Double, ByVal ToQuantity As Boolean, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean)
        Dim argCells() As Single = Nothing
        If ArgumentGrid IsNot Nothing Then MapIO.ReadClipResampleAnyBilImageTo1DArray(ArgumentGrid, Header, argCells, MissingValueFrom, MissingValueTo, MissingValueFrom)
        OutputArray = PerCell(ReadLayers(FileList, Header, MissingValueFrom, MissingValueTo), MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid,
            Function(vals, i)
                Dim arg As Double = If(argCells Is Nothing, Argument, argCells(i))
                If ArgumentGrid IsNot Nothing AndAlso (argCells Is Nothing OrElse Statistics.IsMissing(arg, MissingValueFrom, MissingValueTo)) Then Return Double.NaN
                vals.Sort()
                Return If(ToQuantity, ImageGlobalStatistics.PercentileOfSorted(vals, arg), ImageGlobalStatistics.PercentRankOfSorted(vals, arg))
            End Function)
        If WriteOutput Then WriteGrid(OutputFile, OutputArray, Header)
    End Sub

    ''' <summary>
    ''' At each cell, how often the list's values lie in RangeFrom..RangeTo, per ten years:
    ''' count * 10 / TotalYears.
    ''' </summary>
    Public Shared Sub ImageListCountInRangePerDecade(ByVal FileList() As String, ByVal RangeFrom As Double, ByVal RangeTo As Double, ByVal TotalYears As Integer, ByRef OutputArray() As Single, ByVal OutputFile As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal WriteOutput As Boolean, Optional ByVal Reserved As Boolean = False)
        OutputArray = PerCell(ReadLayers(FileList, Header, MissingValueFrom, MissingValueTo), MissingValueFrom, MissingValueTo, MissingValueOut, MinPercentValid,
            Function(vals, i) vals.Where(Function(v) v >= RangeFrom AndAlso v <= RangeTo).Count * 10 / TotalYears)
        If WriteOutput Then WriteGrid(OutputFile, OutputArray, Header)
    End Sub

    ''' <summary>
    ''' Fits each cell's values against X by least squares and writes OutputFolder & Prefix (joined as they are) with
    ''' "_r2.bil" (R-squared), "_int.bil" (intercept) and "_slp.bil" (slope). X is 1-based: X(k)
    ''' goes with the k-th of the last X.GetUpperBound(0) grids of the list. With ScaleBy100,
    ''' R-squared and slope are written times 100.
    ''' </summary>
    Public Shared Sub ImageRegression(ByVal FileList() As String, ByVal X() As Double, ByVal OutputFolder As String, ByVal Prefix As String, ByVal Header As gisTypes.BilHeader, ByVal ScaleBy100 As Boolean, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double)
        Dim scale As Double = If(ScaleBy100, 100, 1)
        Dim fits()() As Double = CellFits(FileList, X, Header, MissingValueFrom, MissingValueTo, MinPercentValid)
        WriteGrid(OutputFolder & Prefix & "_r2.bil", FitGrid(fits, MissingValueOut, Function(r) r(8) * scale), Header)
        WriteGrid(OutputFolder & Prefix & "_int.bil", FitGrid(fits, MissingValueOut, Function(r) r(3)), Header)
        WriteGrid(OutputFolder & Prefix & "_slp.bil", FitGrid(fits, MissingValueOut, Function(r) r(2) * scale), Header)
    End Sub

    ''' <summary>
    ''' Correlates each cell's values over the list with the values of Y (1-based, paired as X in the
    ''' other form). Of the statistics CalculateStats asks for, 15 is the correlation coefficient,
    ''' written to OutputFolder & Prefix & "_r.bil" (times 100 with ScaleBy100); no caller asks for
    ''' another. With MaskCorrelations, a cell whose correlation is not significant at
    ''' ConfidencePercent (for example 95) gets MissingValueOut.
    ''' </summary>
    Public Shared Sub ImageRegression(ByVal Y() As Double, ByVal FileList() As String, ByVal OutputFolder As String, ByVal Prefix As String, ByVal Header As gisTypes.BilHeader, ByVal ScaleBy100 As Boolean, ByVal CalculateStats() As Boolean, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal MaskCorrelations As Boolean, ByVal ConfidencePercent As Double)
        If CalculateStats.GetUpperBound(0) < 15 OrElse Not CalculateStats(15) Then Return
        Dim fits()() As Double = CellFits(FileList, Y, Header, MissingValueFrom, MissingValueTo, MinPercentValid)
        WriteGrid(OutputFolder & Prefix & "_r.bil", FitGrid(fits, MissingValueOut,
            Function(r)
                Dim n As Double = r(1), rr As Double = r(4)
                If MaskCorrelations AndAlso (n < 3 OrElse 100 * (1 - Statistics.TProbability(rr * Math.Sqrt((n - 2) / (1 - rr * rr)), n - 2)) < ConfidencePercent) Then Return Double.NaN
                Return rr * If(ScaleBy100, 100, 1)
            End Function), Header)
    End Sub

    ''' <summary>
    ''' For each cell, the fit (Statistics.FitLine vector) of the grid values on X(1..m), the grids
    ''' being the last m of the list; Nothing where too few values are valid.
    ''' </summary>
    Private Shared Function CellFits(ByVal FileList() As String, ByVal X() As Double, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MinPercentValid As Double) As Double()()
        Dim m As Integer = X.GetUpperBound(0)
        Dim paired(m - 1) As String
        Array.Copy(FileList, FileList.GetUpperBound(0) - m + 1, paired, 0, m)
        Dim layers As List(Of Single()) = ReadLayers(paired, Header, MissingValueFrom, MissingValueTo)
        Dim fits(Header.ncols * Header.nrows - 1)() As Double
        For i As Integer = 0 To fits.Length - 1
            Dim xs As New List(Of Double), ys As New List(Of Double)
            For k As Integer = 0 To m - 1
                If Not Statistics.IsMissing(layers(k)(i), MissingValueFrom, MissingValueTo) Then
                    xs.Add(X(k + 1))
                    ys.Add(layers(k)(i))
                End If
            Next
            If xs.Count * 100 >= MinPercentValid * m Then fits(i) = Statistics.FitLine(xs, ys)
        Next
        Return fits
    End Function

    Private Shared Function FitGrid(ByVal fits()() As Double, ByVal MissingValueOut As Double, ByVal value As Func(Of Double(), Double)) As Single()
        Dim grid(fits.Length - 1) As Single
        For i As Integer = 0 To grid.Length - 1
            Dim v As Double = If(fits(i) Is Nothing, Double.NaN, value(fits(i)))
            grid(i) = If(Double.IsNaN(v) OrElse Double.IsInfinity(v), CSng(MissingValueOut), CSng(v))
        Next
        Return grid
    End Function

    ''' <summary>The grids of the list read onto Header; missing cells keep a value in the missing range.</summary>
    Private Shared Function ReadLayers(ByVal FileList() As String, ByVal Header As gisTypes.BilHeader, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double) As List(Of Single())
        Dim layers As New List(Of Single())
        For Each f As String In FileList
            If String.IsNullOrEmpty(f) Then Continue For
            Dim cells() As Single = Nothing
            MapIO.ReadClipResampleAnyBilImageTo1DArray(f, Header, cells, MissingValueFrom, MissingValueTo, MissingValueFrom)
            If cells Is Nothing Then cells = Enumerable.Repeat(CSng(MissingValueFrom), Header.ncols * Header.nrows).ToArray
            layers.Add(cells)
        Next
        Return layers
    End Function

    ''' <summary>
    ''' Applies f to each cell's valid values and the cell's index; the cell gets MissingValueOut
    ''' when too few are valid or f gives no finite number.
    ''' </summary>
    Private Shared Function PerCell(ByVal layers As List(Of Single()), ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double, ByVal MissingValueOut As Double, ByVal MinPercentValid As Double, ByVal f As Func(Of List(Of Double), Integer, Double)) As Single()
        Dim n As Integer = If(layers.Count = 0, 0, layers(0).Length)
        Dim result(n - 1) As Single
        For i As Integer = 0 To n - 1
            Dim vals As New List(Of Double)
            For Each layer As Single() In layers
                If Not Statistics.IsMissing(layer(i), MissingValueFrom, MissingValueTo) Then vals.Add(layer(i))
            Next
            Dim v As Double = Double.NaN
            If vals.Count > 0 AndAlso vals.Count * 100 >= MinPercentValid * layers.Count Then v = f(vals, i)
            result(i) = If(Double.IsNaN(v) OrElse Double.IsInfinity(v), CSng(MissingValueOut), CSng(v))
        Next
        Return result
    End Function

    ''' <summary>Writes a result grid as 32-bit floats when a file name is given.</summary>
    Private Shared Sub WriteGrid(ByVal OutputFile As String, ByVal Cells() As Single, ByVal Header As gisTypes.BilHeader)
        If Not String.IsNullOrEmpty(OutputFile) Then MapIO.writeArrayToBilFile(OutputFile, Cells, Header)
    End Sub

#End Region

#Region "Single grids"

    ''' <summary>
    ''' Reclassifies a grid: a cell from Classes(1, c) up to but not including Classes(2, c) gets
    ''' Classes(3, c), the first class that fits winning (classes c from 1); other cells keep their
    ''' value. A result of whole numbers only (such as Make Contours' bands) is written as an integer
    ''' grid, any other as 32-bit floats, so fractional values are kept.
    ''' </summary>
    Public Shared Sub ImageReclass(ByVal InputFile As String, ByVal Classes(,) As Double, ByVal OutputFile As String)
        Dim cells() As Single = Nothing
        MapIO.ReadAnyBilImageTo1D_FloatArray(InputFile, cells)
        For i As Integer = 0 To cells.Length - 1
            For c As Integer = 1 To Classes.GetUpperBound(1)
                If cells(i) >= Classes(1, c) AndAlso cells(i) < Classes(2, c) Then
                    cells(i) = CSng(Classes(3, c))
                    Exit For
                End If
            Next
        Next
        If cells.All(Function(v) v = Math.Round(v)) Then
            MapIO.WriteArrayToOptimumIntBilFile(OutputFile, cells, MapIO.ReadBil_HeaderFile(InputFile))
        Else
            MapIO.writeArrayToBilFile(OutputFile, cells, MapIO.ReadBil_HeaderFile(InputFile))
        End If
    End Sub

    ''' <summary>A / B cell by cell; MissingValue where either is MissingValue or B is 0.</summary>
    Public Shared Sub ImageDivide(ByVal A() As Single, ByVal B() As Single, ByRef Result() As Single, ByVal MissingValue As Double)
        Result = Combine(A, B, MissingValue, MissingValue, Function(x, y) x / y)
    End Sub

    ''' <summary>Each cell divided by Divisor and rounded to 16-bit integers; MissingValue cells stay MissingValue.</summary>
    Public Shared Sub ImageDivide(ByVal A() As Single, ByVal Divisor As Double, ByRef Result() As Short, ByVal MissingValue As Double)
        Result = A.Select(Function(x) CShort(If(x = MissingValue, MissingValue, x / Divisor))).ToArray
    End Sub

    ''' <summary>A * B cell by cell; MissingValueOut where either is MissingValueIn.</summary>
    Public Shared Sub ImageMultiply(ByVal A() As Single, ByVal B() As Single, ByRef Result() As Single, ByVal MissingValueIn As Double, ByVal MissingValueOut As Double)
        Result = Combine(A, B, MissingValueIn, MissingValueOut, Function(x, y) x * y)
    End Sub

    ''' <summary>A - B cell by cell; MissingValue where either is MissingValue.</summary>
    Public Shared Sub ImageSubtract(ByVal A() As Single, ByVal B() As Single, ByRef Result() As Single, Optional ByVal MissingValue As Double = -9999)
        Result = Combine(A, B, MissingValue, MissingValue, Function(x, y) x - y)
    End Sub

    Private Shared Function Combine(ByVal A() As Single, ByVal B() As Single, ByVal MissingValueIn As Double, ByVal MissingValueOut As Double, ByVal op As Func(Of Double, Double, Double)) As Single()
        Dim result(A.Length - 1) As Single
        For i As Integer = 0 To A.Length - 1
            Dim v As Double = If(A(i) = MissingValueIn OrElse B(i) = MissingValueIn, Double.NaN, op(A(i), B(i)))
            result(i) = If(Double.IsNaN(v) OrElse Double.IsInfinity(v), CSng(MissingValueOut), CSng(v))
        Next
        Return result
    End Function

    ''' <summary>True when some cell differs from Value.</summary>
    Public Shared Function HasDifferentValues(ByVal Cells As Array, ByVal Value As Double) As Boolean
        For Each v As Object In Cells
            If CDbl(v) <> Value Then Return True
        Next
        Return False
    End Function

#End Region

End Class
