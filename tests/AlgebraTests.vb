Imports gisfunctions
Imports gisfunctions.gisTypes

Public Class AlgebraTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "algebratests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' ulymap is the centre of the top row: nrows 2 gives 1.5, so unit cells span y 0 to 2 and x
    ''' from 0.
    ''' </summary>
    Private Function Hdr(ncols As Integer, nrows As Integer) As BilHeader
        Return New BilHeader With {.ncols = ncols, .nrows = nrows, .ulxmap = 0.5, .ulymap = nrows - 0.5, .xdim = 1, .ydim = 1}
    End Function

    ''' <summary>Writes a float grid of unit cells whose lower-left corner is at 0, 0.</summary>
    Private Function Grid(name As String, ncols As Integer, ParamArray cells() As Single) As String
        Dim file As String = Path.Combine(dir, name & ".bil")
        MapIO.writeArrayToBilFile(file, cells, Hdr(ncols, cells.Length \ ncols))
        Return file
    End Function

    Private Shared Sub AssertCells(expected() As Double, actual() As Single)
        Assert.Equal(expected.Length, actual.Length)
        For i As Integer = 0 To expected.Length - 1
            Assert.Equal(expected(i), actual(i), 3)
        Next
    End Sub

    <Fact>
    Public Sub AlgebraOfTwoGridsAndAConstantLeavesMissingCellsMissing()
        Dim a As String = Grid("a", 3, 1, 2, 3, 4, -9999, 6)
        Dim b As String = Grid("b", 3, 10, 20, 30, 40, 50, -9999)
        Dim g As New GridAlgebra With {.OutputFolder = dir}
        g.ReadAlgebraInfo("a=""" & a & """")
        g.ReadAlgebraInfo("b = """ & b & """")
        g.ReadAlgebraInfo("k=2")
        ' Row by row: (1+10)*2-0 = 22, (2+20)*2-0 = 44, (3+30)*2-1 = 65, (4+40)*2-1 = 87; cell 4
        ' is missing in a and cell 5 in b, so both stay -9999.
        g.ReadAlgebraInfo("r = (a+b)*k - if(a>2, 1, 0)")
        Assert.True(g.SaveAsOptimumInt("r"))
        Dim saved As String = Path.Combine(dir, "r.bil")
        Assert.Equal(saved, g.UsedVariables(g.GetVarNameIndex("r")).VarFileName)
        AssertCells({22, 44, 65, 87, -9999, -9999}, ReadGrid(saved))
        Dim named As String = Path.Combine(dir, "named.bil")
        g.SetVarFileName("r", named)
        Assert.True(g.Save("r"))
        AssertCells({22, 44, 65, 87, -9999, -9999}, ReadGrid(named))
        ' A constant equal to the missing value is not missing data.
        g.ReadAlgebraInfo("m=-9999")
        ' min(a, 5) caps only the last cell, 6 to 5; m*0 adds 0 everywhere, while cell 4 stays
        ' missing from a.
        g.ReadAlgebraInfo("t=min(a, 5) + m*0")
        AssertCells({1, 2, 3, 4, -9999, 5}, g.UsedVariables(g.GetVarNameIndex("t")).VarArray)
        ' A line naming an unknown variable makes nothing, so saving it fails.
        g.ReadAlgebraInfo("z=a+nosuch")
        Assert.Equal(0, g.GetVarNameIndex("z"))
        Assert.False(g.Save("z"))
    End Sub

    ''' <summary>
    ''' Cell 0 takes 1, 3 and 8, cell 1 takes 5 and 7 with the -9999 left out; stddev uses n - 1, so
    ''' cell 0 gives sqrt(26 / 2) = 3.60555 and cell 1 sqrt(2 / 1) = 1.41421.
    ''' </summary>
    <Theory>
    <InlineData("sum", 12, 12)>
    <InlineData("average", 4, 6)>
    <InlineData("median", 3, 6)>
    <InlineData("stddev", 3.60555, 1.41421)>
    <InlineData("range", 7, 2)>
    <InlineData("count", 3, 2)>
    <InlineData("maximum", 8, 7)>
    <InlineData("minimum", 1, 5)>
    Public Sub ListStatisticOfEachCellLeavesMissingValuesOut(statistic As String, cell0 As Double, cell1 As Double)
        ' Element 0 is Nothing and the expected values come from the three grids alone.
        Dim files() As String = {Nothing, Grid("g1", 2, 1, 5), Grid("g2", 2, 3, -9999), Grid("g3", 2, 8, 7)}
        Dim result() As Single = Nothing
        Dim outFile As String = Path.Combine(dir, "out.bil")
        ' The 50 is the percent of valid grids a cell needs; 2 of 3 is 66.7.
        ImageAlgebraFunctions.ImageListFunctionsNew(files, statistic, result, outFile, Hdr(2, 1), -9999, -9999, -9999, 50, True, False)
        AssertCells({cell0, cell1}, result)
        AssertCells({cell0, cell1}, ReadGrid(outFile))
        ' Two valid grids of three fall short of 70 percent.
        ImageAlgebraFunctions.ImageListFunctionsNew(files, statistic, result, "", Hdr(2, 1), -9999, -9999, -9999, 70, False)
        AssertCells({cell0, -9999}, result)
    End Sub

    <Fact>
    Public Sub PercentilesAndCountsOverAListOfGrids()
        Dim files() As String = {Grid("g1", 2, 1, 5), Grid("g2", 2, 3, -9999), Grid("g3", 2, 8, 7)}
        Dim result() As Single = Nothing
        ' The 25th percentile interpolates over the sorted values: for 1, 3, 8 the position is
        ' 0.25 * 2 = 0.5, giving 2; for 5, 7 it is 0.25, giving 5.5.
        ImageAlgebraFunctions.ImagePercentileToQuantity(files, 25.0, result, "", Hdr(2, 1), -9999, -9999, -9999, 50, False, False)
        AssertCells({2, 5.5}, result)
        ' 5.5 lies halfway between 3 and 8, so 1.5 of the 2 steps over 1, 3, 8 gives 75; over 5, 7
        ' it is a quarter step, 25.
        ImageAlgebraFunctions.ImageQuantityToPercentile(files, 5.5, result, "", Hdr(2, 1), -9999, -9999, -9999, 50, False, False)
        AssertCells({75, 25}, result)
        ' Values from 4 to 8 count once in cell 0 (8) and twice in cell 1 (5 and 7); scaled by 10
        ' / 20 they become 0.5 and 1 per decade.
        ImageAlgebraFunctions.ImageListCountInRangePerDecade(files, 4, 8, 20, result, "", Hdr(2, 1), -9999, -9999, -9999, 50, False, False)
        AssertCells({0.5, 1}, result)
        ' Anomalies write one file per input, anom_ plus its name; g2's cell 0 is 3 minus the mean
        ' 4 of 1, 3, 8.
        ImageAlgebraFunctions.ImageListFunctionsNew(files, "anomalies", result, dir, Hdr(2, 1), -9999, -9999, -9999, 50, True)
        AssertCells({-1, -9999}, ReadGrid(Path.Combine(dir, "anom_g2.bil")))
    End Sub

    <Fact>
    Public Sub SingleGridOperations()
        Dim a() As Single = {6, -9999, 9, 2}, b() As Single = {3, 4, 0, 2}
        Dim r() As Single = Nothing, s() As Short = Nothing
        ImageAlgebraFunctions.ImageDivide(a, b, r, -9999)
        AssertCells({2, -9999, -9999, 1}, r)
        ' The last argument is what a missing input becomes here, so cell 1 is -1, while 9 * 0
        ' stays an ordinary 0.
        ImageAlgebraFunctions.ImageMultiply(a, b, r, -9999, -1)
        AssertCells({18, -1, 0, 4}, r)
        ImageAlgebraFunctions.ImageSubtract(a, b, r)
        AssertCells({3, -9999, 9, 0}, r)
        ImageAlgebraFunctions.ImageDivide(a, 2, s, -9999)
        Assert.Equal(New Short() {3, -9999, 4, 1}, s)
        ' Column c of the table holds class c: row 1 its lower bound, row 2 its upper bound, row 3
        ' its new value; index 0 is unused.
        Dim lut(3, 2) As Double
        lut(1, 1) = 0 : lut(2, 1) = 5 : lut(3, 1) = 1
        lut(1, 2) = 5 : lut(2, 2) = 10 : lut(3, 2) = 2
        Dim reclassed As String = Path.Combine(dir, "reclass.bil")
        ' 6 falls in class 2 and 2 in class 1; 5, on the bound both share, takes class 2's value.
        ImageAlgebraFunctions.ImageReclass(Grid("in", 2, 6, -9999, 5, 2), lut, reclassed)
        AssertCells({2, -9999, 2, 1}, ReadGrid(reclassed))
        Dim filtered As String = Path.Combine(dir, "filtered.bil")
        ' Each cell gets the rounded mean of the valid cells in its 3 by 3 window: the corner 1,
        ' 2, 4 averages 2.33 and is written 2.
        Filter.LowPassFilter(Grid("f", 3, 1, 2, 3, 4, -9999, 6, 7, 8, 9), filtered, 3, StatisticType.Mean, -9999, False, True)
        AssertCells({2, 3, 4, 4, -9999, 6, 6, 7, 8}, ReadGrid(filtered))
    End Sub

    <Fact>
    Public Sub RegressionStatisticsMatchHandComputedValues()
        ' y on x: slope 0.6, intercept 2.2, r2 0.6; the -9999 row is left out.
        Dim data(,) As Double = {{0, 0, 0}, {0, 1, 2}, {0, 2, 4}, {0, -9999, 1}, {0, 3, 5}, {0, 4, 4}, {0, 5, 5}}
        Dim r() As Double = Nothing
        ' Points (1,2), (2,4), (3,5), (4,4), (5,5) give Sxy 6 and Sxx 10, so slope 0.6 and
        ' intercept 4 - 0.6 * 3 = 2.2; r(1) to r(11) start with n, slope, intercept, sqrt(0.6),
        ' the means 3 and 4 and sqrt(2.4 / 3).
        Statistics.LeastSquaresSimpleLinear(data, 1, 2, r, -9999, -9999)
        Dim expected() As Double = {5, 0.6, 2.2, 0.774597, 3, 4, 0.894427, 0.6, 1, 1.341641, 1}
        For i As Integer = 1 To 11
            Assert.Equal(expected(i - 1), r(i), 5)
        Next
        Dim x(,) As Double = {{0, 0, 0, 0, 0, 0}, {0, 1, 2, 3, 4, 5}}
        Dim anova As ANOVAstats
        ' TSS 6 splits into ESS 3.6 and RSS 2.4, so F = 3.6 / 0.8 = 4.5 and the slope's standard
        ' error is sqrt(0.8 / 10) = 0.282843.
        Dim coef(,) As Double = Statistics.MultipleRegression(x, {0, 2, 4, 5, 4, 5}, anova)
        Assert.Equal(2.2, coef(1, 1), 6)
        Assert.Equal(0.6, coef(1, 2), 6)
        Assert.Equal(0.282843, coef(2, 2), 5)
        Assert.Equal(0.124034, coef(4, 2), 4)
        Assert.Equal({6, 3.6, 2.4, 0.8, 4.5, 0.6, 0.894427, 2.84647},
                     {anova.TSS, anova.ESS, anova.RSS, anova.Res_MS, anova.F_Value, anova.R2, anova.SEE, anova.CI95pct}, New RoundedComparer)
        Assert.Equal({1, 3, 4}, {anova.Reg_df, anova.Res_df, anova.Tot_df})
        Assert.Equal(0.124034, anova.Prob_GT_F, 4)
        Assert.Equal(0.95, Statistics.CalcProbabilityFromNormalCDF(-1.96, 1.96, 0, 1, Nothing), 4)
        Assert.Equal(0.025, Statistics.CalcProbabilityFromNormalCDF(1.96, True, 0, 1, Nothing), 4)
    End Sub

    Private Class RoundedComparer
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(a As Double, b As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(a - b) < 0.00001
        End Function
        Public Overloads Function GetHashCode(a As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class

    <Fact>
    Public Sub TrendOfEachCellIsWrittenAsR2InterceptAndSlope()
        Dim files() As String = {Grid("y1", 2, 1, 5), Grid("y2", 2, 3, -9999), Grid("y3", 2, 5, 7)}
        ' x is read from index 1: cell 0 (1, 3, 5) has slope 2 and intercept -1, cell 1 (5 and 7
        ' at x 1 and 3) slope 1 and intercept 4; r2 and slope are written times 100.
        ImageAlgebraFunctions.ImageRegression(files, {0, 1, 2, 3}, dir & Path.DirectorySeparatorChar, "t", Hdr(2, 1), True, -9999, -9999, -9999, 50)
        AssertCells({100, 100}, ReadGrid(Path.Combine(dir, "t_r2.bil")))
        AssertCells({-1, 4}, ReadGrid(Path.Combine(dir, "t_int.bil")))
        AssertCells({200, 100}, ReadGrid(Path.Combine(dir, "t_slp.bil")))
    End Sub

    <Fact>
    Public Sub ZonalStatisticsPerPolygonAndPerZone()
        Dim map As String = Path.Combine(dir, "zones.bna")
        ' In p1, polygon A (x 0 to 2) holds 1, 2, 5 and a missing cell, mean 8 / 3; B holds 3, 4,
        ' 7, 8, mean 5.5; p2 doubles each, and results index grid then polygon.
        File.WriteAllLines(map, {"""A"",""a"",5", "0,0", "2,0", "2,2", "0,2", "0,0", """B"",""b"",5", "2,0", "4,0", "4,2", "2,2", "2,0"})
        Dim g1 As String = Grid("p1", 4, 1, 2, 3, 4, 5, -9999, 7, 8)
        Dim g2 As String = Grid("p2", 4, 2, 4, 6, 8, 10, -9999, 14, 16)
        Dim list(2, 2) As String
        list(2, 1) = g1 : list(2, 2) = g2
        Dim averages(,) As Double = Nothing
        ExtractStats.ExtractPolygonStats(list, map, averages, -9999, -9999, 1)
        Assert.Equal(2.66667, averages(1, 1), 4)
        Assert.Equal(5.5, averages(1, 2), 4)
        Assert.Equal(11, averages(2, 2), 4)
        Dim cells(), zones(), counts(), nf, ncells As Integer, recompute As Boolean = True
        ' Statistic 3 gives each polygon's largest valid value, 5 and 8, indexed polygon first;
        ' counts include the missing cell.
        ExtractStats.ExtractPolygonStats(g1, map, averages, -9999, -9999, cells, zones, counts, nf, recompute, ncells, 3)
        Assert.Equal({5.0, 8.0}, {averages(1, 1), averages(2, 1)})
        Assert.Equal({8, 2, 4, 4}, {ncells, nf, counts(1), counts(2)})
        Assert.False(recompute)
        Dim unique(), zoneCells(), zoneOf(), zoneCounts(), nz, nzc As Integer, again As Boolean
        ' Zone 7 covers the same cells as A and zone 3 as B; zones are listed in order of first
        ' appearance and results are zero-based, zone then grid.
        ExtractStats.ExtractRasterZonalStats(list, Grid("z", 4, 7, 7, 3, 3, 7, 7, 3, 3), averages, unique, -9999, -9999, zoneCells, zoneOf, zoneCounts, nz, again, nzc)
        Assert.Equal({7, 3}, unique)
        Assert.Equal(2.66667, averages(0, 0), 4)
        Assert.Equal(11, averages(1, 1), 4)
    End Sub

    <Fact>
    Public Sub KMeansSeparatesTwoGroupsOfCells()
        Dim outFile As String = Path.Combine(dir, "clusters.bil")
        Statistics.Cluster_KMeans_Recursive_Distance({Grid("c1", 5, 10, 1, 11, 2, -1), Grid("c2", 5, 10, 1, 12, 1, 3)}, outFile, 2, 5, -1)
        AssertCells({2, 1, 2, 1, -1}, ReadGrid(outFile))
    End Sub

    <Fact>
    Public Sub GridWideStatisticsLeaveMissingOut()
        Dim cells(,) As Short = {{4, -9999}, {2, 9}}
        Dim min, max As Double
        ImageGlobalStatistics.CalcImgMinMax(cells, min, max, -9999)
        Assert.Equal({2.0, 9.0}, {min, max})
        ' The valid values are 3, 1, 3, 7: mean 3.5; sorted 1, 3, 3, 7, the 20th percentile at
        ' position 0.6 is 1 + 0.6 * 2 = 2.2; 3 first ranks 2nd; sample standard deviation sqrt(19
        ' / 3) = 2.51661.
        Dim v() As Double = {3, 1, -9999, 3, 7}
        Assert.Equal(3.5, ImageGlobalStatistics.Average(v, -9999))
        Assert.Equal(2.2, ImageGlobalStatistics.Percentile(v, 20, -9999), 6)
        Assert.Equal(2, ImageGlobalStatistics.Rank(v, 3, -9999))
        Assert.Equal(3.0, ImageGlobalStatistics.Mode(v, -9999))
        Assert.Equal(2.51661, Statistics.StdDev(v, -9999), 4)
    End Sub

    <Fact>
    Public Sub LeftJoinAddsTheMatchingRightRows()
        Dim left As New DataTable, right As New DataTable
        left.Columns.Add("Feature") : left.Columns.Add("Year") : right.Columns.Add("Year") : right.Columns.Add("R1")
        left.Rows.Add("z1", "1") : left.Rows.Add("z1", "2")
        ' The right key carries a trailing space yet still matches year 1, and the join keeps one
        ' Year column; left row 2 has no match and gets DBNull.
        right.Rows.Add("1 ", "10")
        Dim joined As DataTable = DataUtilities.LeftJoin(left, right, "Year", "Year")
        Assert.Equal({"Feature", "Year", "R1"}, joined.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal("10", joined.Rows(0)("R1"))
        Assert.True(IsDBNull(joined.Rows(1)("R1")))
    End Sub

End Class
