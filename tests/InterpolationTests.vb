Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>Grids of one row along the equator with 1-degree cells, x = 0, 1, 2 ...; stations on cell centres.</summary>
Public Class InterpolationTests
    Implements IDisposable

    ''' <summary>
    ''' Under xUnit each test gets its own instance, so every test writes into a fresh temporary
    ''' folder that Dispose removes with all its contents.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "interptests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' One row of 8 cells, each 1 degree, with the upper-left cell at 0,0, so cell i lies at x = i
    ''' on the equator; every grid written by Grid uses this header.
    ''' </summary>
    Private ReadOnly row As New BilHeader With {.ncols = 8, .nrows = 1, .ulxmap = 0, .ulymap = 0, .xdim = 1, .ydim = 1}

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    Private Function F(name As String) As String
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>A station file of "id,x,0,value" lines for stations at the given x.</summary>
    Private Function Stations(ParamArray xz() As Double) As String
        ' Values pair up as x, value, and y is always 0, so Stations(0, 10) gives the single line
        ' "s0,0,0,10"; an odd last value is dropped by the integer division.
        Dim lines = Enumerable.Range(0, xz.Length \ 2).Select(Function(i) "s" & i & "," & xz(2 * i) & ",0," & xz(2 * i + 1))
        ' Every call overwrites the same stations.csv, so a returned path holds only the latest
        ' call's stations.
        File.WriteAllLines(F("stations.csv"), lines)
        Return F("stations.csv")
    End Function

    Private Function Grid(ParamArray cells() As Short) As String
        ' grid.bil is likewise rewritten on each call, so only the latest grid survives.
        MapIO.writeArrayToBilFile(F("grid.bil"), cells, row)
        Return F("grid.bil")
    End Function

    Private Function Cells(file As String) As Short()
        Dim values() As Short = Nothing
        MapIO.ReadAnyBilImageTo1D_ShortArray(file, values)
        Return values
    End Function

    <Fact>
    Public Sub InterpolationMeetsStationsWeighsBetweenAndStopsAtTheSearchRadius()
        Dim stns As String = Stations(0, 10, 3, 40)
        Dim sample As String = Grid(0, 0, 0, 0, 0, 0, 0, 0)
        Dim cv(,) As Double = Nothing
        Dim gis As New GISFunctionsAccess
        ' Power 2: cell 1 is 1 and 2 cells from the stations, weights 4 : 1, so (4 * 10 + 40) / 5 = 16.
        gis.InterpolateAndWrite(stns, ",", 1, 10, 400, 100, 5, 0, 2, -9999, -9999, "", False, F("idw.bil"), cv, "idw_o", False, 0, sample, 0, 0, 0, 0)
        Dim v() As Short = Cells(F("idw.bil"))
        ' Cells 0 and 3 hold the stations. Cell 2 is 2 and 1 cells away from them, giving weights
        ' 1 : 4, so (10 + 4 * 40) / 5 = 34.
        Assert.Equal(New Short() {10, 16, 34, 40}, v.Take(4))
        ' Cell 7, 4 cells past the last station, stays -9999 under "idw_o".
        Assert.Equal(-9999S, v(7))

        ' The same call with "idw_s" fills that cell with 5 instead.
        gis.InterpolateAndWrite(stns, ",", 1, 10, 400, 100, 5, 0, 2, -9999, -9999, "", False, F("idws.bil"), cv, "idw_s", False, 0, sample, 0, 0, 0, 0)
        Assert.Equal(5S, Cells(F("idws.bil"))(7))
        Assert.Equal("", gis.ErrorMessage)
    End Sub

    <Fact>
    Public Sub MergingMeetsTheStationAndLeavesTheGridOutOfReach()
        Dim gis As New GISFunctionsAccess
        Dim sg(,) As Double = Nothing, cv(,) As Double = Nothing, scv(,) As Double = Nothing
        ' Ratio (90 + 10) / (20 + 10) is capped at 3, giving 80; the difference of 10 is added back.
        gis.CointerpolateAndWrite(Stations(0, 90), ",", 1, 10, 300, 100, 1, 3, 0, 2, -9999, -9999, Grid(20, 20, 20, 20, 20, 20, 20, 20), F("ire.bil"), "ratio_and_anom", "idw_o", True,
                                  sg, F("stats.csv"), False, cv, scv, 0, 0, 0, 0, "2020/1/1", 0, 10, Short.MinValue, Short.MaxValue, 0)
        ' Cells 0 to 2 take the merged 90, while cells 3 onward keep the background grid's 20.
        Assert.Equal(New Short() {90, 90, 90, 20, 20, 20, 20, 20}, Cells(F("ire.bil")))
        ' For the single station, sg holds the station value 90 and the grid value 20 found at it.
        Assert.Equal(New Double() {90, 20}, {sg(1, 1), sg(2, 1)})
        ' A shapefile is written next to the output grid under the same base name.
        Assert.True(File.Exists(F("ire.shp")))
    End Sub

    <Fact>
    Public Sub KrigingReproducesAStationValue()
        Dim gis As New GISFunctionsAccess
        gis.KrigeAndWrite(Stations(1, 12, 4, 30, 6, 18), F("krig.bil"), Grid(0, 0, 0, 0, 0, 0, 0, 0), 1, 10, 1000, 0, 0, 1, 50, 1250, 370, -9999, -9999, 4, 4, -9999999, -9999999)
        Dim v() As Short = Cells(F("krig.bil"))
        ' The three stations sit on the centres of cells 1, 4 and 6, and the kriged grid returns
        ' their values exactly there.
        Assert.Equal(New Short() {12, 30, 18}, {v(1), v(4), v(6)})
    End Sub

    <Fact>
    Public Sub ValidationRowsGiveTheStatisticsOfKnownPairs()
        Dim gis As New GISFunctionsAccess
        Dim sg(,) As Double = Nothing
        ' The grid is twice each station; the station at x = 20 is off the grid.
        gis.ValidateRFEAndWrite(Stations(0, 10, 2, 20, 5, 30, 20, 5), ",", -9999, -9999, Grid(20, 0, 40, 0, 0, 60, 0, 0), F("val.csv"), sg, F("all.csv"), False, 0, 0, 0, 0, 0, 0, 0)
        Dim xy(,) As Double = Nothing, values(,) As Double = Nothing, stats() As Double = Nothing
        ' Only the three stations that lie on the grid reach all.csv.
        Assert.Equal(3, MapIO.read_xy_multi_z(xy, values, F("all.csv"), True, 2, 3, ",", -9999, False, Nothing, 0, ""))
        Statistics.LeastSquaresSimpleLinear(values, 1, 3, stats, -9999, -9999)
        ' The stations at x = 0, 2 and 5 meet grid cells 20, 40 and 60, so the fit over these
        ' pairs is exact.
        Assert.Equal({3.0, 2.0, 0.0}, stats.Skip(1).Take(3).Select(Function(s) Math.Round(s, 6)))
        Assert.Equal(20.0, stats(11), 6)
        ' sg keeps the third station's value 30 and the grid's 60 at x = 5.
        Assert.Equal(New Double() {30, 60}, {sg(1, 3), sg(2, 3)})
        Assert.True(File.Exists(F("val.shp")))
    End Sub

End Class
