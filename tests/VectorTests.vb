Imports System.Data
Imports gisfunctions
Imports gisfunctions.gisTypes

Public Class VectorTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "vectortests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ' A square ring with a triangular hole, closed back on the first vertex, then a triangle.
    Private Const PolygonsBna As String = """A"",""1"",10" & vbLf & "0,0" & vbLf & "0,10" & vbLf & "10,10" & vbLf & "10,0" & vbLf & "0,0" & vbLf &
        "2,2" & vbLf & "3,5" & vbLf & "5,2" & vbLf & "2,2" & vbLf & "0,0" & vbLf &
        """B"",""2"",4" & vbLf & "20,0" & vbLf & "25,8.5" & vbLf & "30,0" & vbLf & "20,0" & vbLf

    Private Function WriteText(name As String, text As String) As String
        ' Writes the text into the test folder and returns its full path.
        Dim f As String = Path.Combine(dir, name)
        File.WriteAllText(f, text)
        Return f
    End Function

    <Theory>
    <InlineData("""P1"",""a"",1" & vbLf & "1.5,2.25" & vbLf & """P2"",""b"",1" & vbLf & "-3,4" & vbLf)>
    <InlineData("""L1"",""a"",-3" & vbLf & "0,0" & vbLf & "1,1" & vbLf & "2,0.5" & vbLf & """L2"",""b"",-2" & vbLf & "5,5" & vbLf & "6,7" & vbLf)>
    <InlineData(PolygonsBna)>
    Public Sub ShapefileWrittenAndReadBackIsTheSameMap(bna As String)
        ' The three cases are points (count 1), a polyline (negative counts) and the polygons, so
        ' each shape type passes through a shapefile.
        Dim original As VectorMapSet
        MapIO.ReadBNAandSplitHoles(original, WriteText("in.bna", bna))
        ' Only row 0 gets a value, so the round trip must keep 12.125 there and give DBNull for
        ' row 1.
        original.MapDataTable.Columns.Add("Value", GetType(Double))
        original.MapDataTable.Rows(0)("Value") = 12.125

        MapIO.WriteShapefile(original, Path.Combine(dir, "out.shp"))
        Dim back As VectorMapSet
        ' ReadVectorFile must report success on the written file.
        Assert.True(MapIO.ReadVectorFile(back, Path.Combine(dir, "out.shp")))

        AssertSameMap(original, back)
        Assert.Equal(12.125, back.MapDataTable.Rows(0)("Value"))
        Assert.True(IsDBNull(back.MapDataTable.Rows(1)("Value")))
    End Sub

    <Fact>
    Public Sub BnaPolygonWithHoleSplitsIntoPartsAndWritesBack()
        Dim split, whole As VectorMapSet
        Dim file As String = WriteText("holes.bna", PolygonsBna)
        MapIO.ReadBNAandSplitHoles(split, file)
        MapIO.ReadBNA(whole, file)

        Assert.Equal(ShapeType.Polygon, split.MapFeaturesType)
        ' The split keeps the outer ring (5 vertices) and the hole (4) as two parts of feature 1,
        ' with the hole starting at vertex 6. The "0,0" that only returns to the outer ring is
        ' dropped.
        Assert.Equal(2, split.featureNumberOfSubFeatures(1))
        Assert.Equal({5, 4}, {split.featureSubFeatureNumVertices(1, 1), split.featureSubFeatureNumVertices(1, 2)})
        Assert.Equal(6, split.featureSubFeatureIndex(1, 2))
        ' ReadBNA keeps all 10 vertices as one part.
        Assert.Equal(1, whole.featureNumberOfSubFeatures(1))
        Assert.Equal(10, whole.featureNumberOfVertices(1))
        ' Featurenames is indexed (name, feature), so this is the second name of feature 2.
        Assert.Equal("2", split.Featurenames(2, 2))

        Dim shp As String = Path.Combine(dir, "holes.shp")
        MapIO.WriteShapefile(split, shp)
        Dim fromShp, back As VectorMapSet
        MapIO.ReadShapefile(fromShp, shp)
        ' Going from shapefile back to BNA and splitting again must give the same map as the first
        ' split.
        MapIO.write_bna(fromShp, Path.Combine(dir, "back.bna"))
        MapIO.ReadBNAandSplitHoles(back, Path.Combine(dir, "back.bna"))
        AssertSameMap(split, back)
    End Sub

    <Fact>
    Public Sub XyzFileSkipsHeaderLinesAndMissingValues()
        Dim f As String = WriteText("stations.txt", "Rain stations" & vbLf & "id;lon;lat;rain" & vbLf &
                                    "s1; 10.5;-1.25;12" & vbLf & "s2;11;-2;" & vbLf & "s3;12;-3;0" & vbLf)
        Dim xyz(,) As Double, z() As Double, ids() As String = Nothing
        ' The two header lines are skipped and s2, which has no value, is left out, so 2 rows come
        ' back; " 10.5" still parses despite its leading space.
        Assert.Equal(2, MapIO.read_xyz(xyz, z, f, ";", ids))
        Assert.Equal({10.5, -1.25, 12.0}, {xyz(1, 0), xyz(1, 1), xyz(1, 2)})
        ' Rows are numbered from 1, so s3 is row 2; its value 0 is kept, not taken as missing.
        Assert.Equal({12.0, -3.0, 0.0}, {xyz(2, 0), xyz(2, 1), z(2)})
        Assert.Equal("s3", ids(2))
    End Sub

    <Fact>
    Public Sub StatsTableReadsValueColumnsWithMissingValue()
        Dim f As String = WriteText("stats.csv", "Station,Lat,Long,Stn,Pixel,Grid" & vbLf & "a,1,2,10,11,12" & vbLf &
                                    "b,3,4,20,NA,22" & vbLf & "Comparison statistics" & vbLf)
        Dim xy(,) As Double = Nothing, values(,) As Double = Nothing
        ' The trailing "Comparison statistics" line is not counted as a row, giving 2.
        Assert.Equal(2, MapIO.read_xy_multi_z(xy, values, f, True, 2, 3, ",", -9999, False, Nothing, 0, ""))
        ' "NA" comes back as the given missing value -9999.
        Assert.Equal({20.0, -9999.0, 22.0}, {values(2, 1), values(2, 2), values(2, 3)})
        Assert.Equal(4.0, xy(2, 2))
        ' For a file that does not exist, values is set to Nothing.
        MapIO.read_xy_multi_z(xy, values, Path.Combine(dir, "none.csv"), True, 2, 3, ",", -9999, False, Nothing, 0, "")
        Assert.Null(values)
    End Sub

    <Fact>
    Public Sub DegreesSplitIntoMinutesAndSecondsKeepingTheSign()
        Dim a As DMS = gisfunctions.ProgrammingUtilities.DDD2DMS(-10.5125)
        ' 0.5125 * 60 = 30.75 minutes, which is 30 minutes and 0.75 * 60 = 45 seconds; the sign
        ' stays on the degree only.
        Assert.Equal({-10, 30}, {a.Degree, a.Minute})
        Assert.Equal(45.0, a.Second, 6)
        ' With 0 degrees, the sign moves to the minutes.
        Assert.Equal(-30, gisfunctions.ProgrammingUtilities.DDD2DMS(-0.5).Minute)
    End Sub

    <Fact>
    Public Sub MissingValueGuessIsTheCommonestNegativeWholeNumber()
        Dim f As String = WriteText("multi.csv", "stn,lat,dek1,dek2" & vbLf & "a,-1.5,-999,3" & vbLf & "a,-1.5,-999,-2" & vbLf & "b,-2.5,-999,4" & vbLf)
        ' -999 fills the dek1 column on all three rows, while the lat values are negative but not
        ' whole.
        Assert.Equal(-999, gisfunctions.ProgrammingUtilities.EstimateMissingValueFromCSV(f, True, 2, ",", True))
        Assert.Equal(0, gisfunctions.ProgrammingUtilities.EstimateMissingValueFromCSV(f, True, 4, ",", True))
    End Sub

    Private Shared Sub AssertSameMap(a As VectorMapSet, b As VectorMapSet)
        Assert.Equal(a.MapFeaturesType, b.MapFeaturesType)
        Assert.Equal(a.NumFeatures, b.NumFeatures)
        Assert.Equal(a.MapUL, b.MapUL)
        Assert.Equal(a.MapLR, b.MapLR)
        For i As Integer = 1 To a.NumFeatures
            Assert.Equal(a.FeatureUL(i), b.FeatureUL(i))
            Assert.Equal(a.FeatureLR(i), b.FeatureLR(i))
            Assert.Equal(a.featureNumberOfSubFeatures(i), b.featureNumberOfSubFeatures(i))
            For p As Integer = 1 To a.featureNumberOfSubFeatures(i)
                Assert.Equal(a.featureSubFeatureIndex(i, p), b.featureSubFeatureIndex(i, p))
                Assert.Equal(a.featureSubFeatureNumVertices(i, p), b.featureSubFeatureNumVertices(i, p))
            Next
            Assert.Equal(a.featureNumberOfVertices(i), b.featureNumberOfVertices(i))
            ' Vertices are compared by their offset within each feature, so the two maps may store
            ' a feature at different places in their vertex arrays.
            For v As Integer = a.featureIndex(i) To a.featureIndex(i) + a.featureNumberOfVertices(i) - 1
                Assert.Equal(a.FeatureVertices(1, v), b.FeatureVertices(1, v - a.featureIndex(i) + b.featureIndex(i)))
                Assert.Equal(a.FeatureVertices(2, v), b.FeatureVertices(2, v - a.featureIndex(i) + b.featureIndex(i)))
            Next
            Assert.Equal(a.Featurenames(1, i), b.Featurenames(1, i))
            Assert.Equal(a.Featurenames(2, i), b.Featurenames(2, i))
        Next
        ' Columns are compared by name and order, then each row's values.
        Assert.Equal(a.MapDataTable.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName), b.MapDataTable.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(a.MapDataTable.Rows.Count, b.MapDataTable.Rows.Count)
        For r As Integer = 0 To a.MapDataTable.Rows.Count - 1
            Assert.Equal(a.MapDataTable.Rows(r).ItemArray, b.MapDataTable.Rows(r).ItemArray)
        Next
    End Sub

End Class
