Imports gisfunctions
Imports gisfunctions.gisTypes

Public Class TopologyTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance writes and deletes its own file.
    ''' </summary>
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), "topology_" & Guid.NewGuid().ToString("N") & ".bna")
    Private ReadOnly map As VectorMapSet

    ' Feature 1: square 0..10 with a square hole 2..4 wound the same way; feature 2: square 20..22 x 0..2.
    Public Sub New()
        ' After the hole, "0,0" returns to the outer ring's start, which is why the first feature
        ' has 11 vertices.
        IO.File.WriteAllText(file, """A"",""1"",11" & vbLf & "0,0" & vbLf & "0,10" & vbLf & "10,10" & vbLf & "10,0" & vbLf & "0,0" & vbLf &
            "2,2" & vbLf & "2,4" & vbLf & "4,4" & vbLf & "4,2" & vbLf & "2,2" & vbLf & "0,0" & vbLf &
            """B"",""2"",5" & vbLf & "20,0" & vbLf & "20,2" & vbLf & "22,2" & vbLf & "22,0" & vbLf & "20,0" & vbLf)
        ' map is ReadOnly, yet the constructor may still pass it to be filled.
        MapIO.ReadBNAandSplitHoles(map, file)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(file)
    End Sub

    <Theory>
    <InlineData(1, 5.0, 5.0, True)>
    <InlineData(1, 3.0, 3.0, False)>
    <InlineData(1, 15.0, 5.0, False)>
    <InlineData(2, 21.0, 1.0, True)>
    Public Sub PointInPolygonCountsHolesAsOutside(feature As Integer, x As Double, y As Double, inside As Boolean)
        ' (3, 3) lies in the hole and so counts as outside; (15, 5) is beyond the square.
        Assert.Equal(inside, Topology.IsPointinMapPolygon(map, feature, x, y))
    End Sub

    <Fact>
    Public Sub CentroidIsAreaWeightedWithoutTheHole()
        Dim square As MapPoint = Topology.PolygonCentroid(map, 2)
        ' The plain 2 x 2 square has its centroid at its centre.
        Assert.Equal({21.0, 1.0}, {square.X, square.Y})
        ' (100 * 5 - 4 * 3) / 96 on both axes.
        Dim holed As MapPoint = Topology.PolygonCentroid(map, 1)
        Assert.Equal(488 / 96, holed.X, 9)
        Assert.Equal(488 / 96, holed.Y, 9)
    End Sub

    <Fact>
    Public Sub SplitGivesOneFeaturePerPart()
        ' Feature 1 splits into the outer square and the hole, each a closed ring of 5 vertices.
        ' The hole's first vertex is (2, 2), and once it is a feature of its own, (3, 3) lies
        ' inside it.
        Dim parts As VectorMapSet = Topology.SplitMultiPartPolyToSeparateFeatures(map, 1)
        Assert.Equal(2, parts.NumFeatures)
        Assert.Equal({5, 5}, {parts.featureNumberOfVertices(1), parts.featureNumberOfVertices(2)})
        Assert.Equal({2.0, 2.0}, {parts.FeatureVertices(1, parts.featureIndex(2)), parts.FeatureVertices(2, parts.featureIndex(2))})
        Assert.True(Topology.IsPointinMapPolygon(parts, 2, 3, 3))
    End Sub

End Class
