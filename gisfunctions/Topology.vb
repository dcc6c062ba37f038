Imports gisfunctions.gisTypes

''' <summary>
''' Polygon features of a VectorMapSet, numbered from 1. A feature's parts are read as the drawing
''' reads them: a single-part feature from featureIndex and featureNumberOfVertices alone, part p
''' of a multi-part feature from its 1-based offset featureSubFeatureIndex(i, p) in the feature.
''' </summary>
Public Class Topology

    ''' <summary>
    ''' True when x, y lies inside polygon feature featureIndex: even-odd over all its parts, so a
    ''' point in a hole ring is outside.
    ''' </summary>
    Public Shared Function IsPointinMapPolygon(ByVal map As VectorMapSet, ByVal featureIndex As Integer, ByVal x As Double, ByVal y As Double) As Boolean
        Return InsideParts(map, featureIndex, x, y, 0)
    End Function

    ''' <summary>
    ''' A map holding each part of feature featureIndex as its own single-part feature, numbered
    ''' from 1 in the order of the parts.
    ''' </summary>
    Public Shared Function SplitMultiPartPolyToSeparateFeatures(ByVal map As VectorMapSet, ByVal featureIndex As Integer) As VectorMapSet
        Dim parts As Integer = map.featureNumberOfSubFeatures(featureIndex)
        Dim nv As Integer = map.featureNumberOfVertices(featureIndex)
        Dim split As New VectorMapSet With {.MapFeaturesType = map.MapFeaturesType, .NumFeatures = parts, .TotalNumVertices = nv}
        ReDim split.FeatureVertices(2, nv), split.featureIndex(parts), split.featureNumberOfVertices(parts), split.featureNumberOfSubFeatures(parts)
        ReDim split.featureSubFeatureIndex(parts, 1), split.featureSubFeatureNumVertices(parts, 1)
        Dim v As Integer = 0
        For p As Integer = 1 To parts
            Dim first, n As Integer
            PartRange(map, featureIndex, p, first, n)
            split.featureIndex(p) = v + 1
            split.featureNumberOfVertices(p) = n
            split.featureNumberOfSubFeatures(p) = 1
            split.featureSubFeatureIndex(p, 1) = 1
            split.featureSubFeatureNumVertices(p, 1) = n
            For k As Integer = first To first + n - 1
                v += 1
                split.FeatureVertices(1, v) = map.FeatureVertices(1, k)
                split.FeatureVertices(2, v) = map.FeatureVertices(2, k)
            Next
        Next
        Return split
    End Function

    ''' <summary>
    ''' The area centroid of polygon feature featureIndex. Whatever their winding, parts lying
    ''' inside an odd number of the other parts count as holes and their area is taken away.
    ''' </summary>
    Public Shared Function PolygonCentroid(ByVal map As VectorMapSet, ByVal featureIndex As Integer) As MapPoint
        Dim area, sumX, sumY As Double
        For p As Integer = 1 To map.featureNumberOfSubFeatures(featureIndex)
            Dim first, n As Integer
            PartRange(map, featureIndex, p, first, n)
            ' Twice the part's signed area, and its centroid times six times that area.
            Dim a2 As Double = 0, cx As Double = 0, cy As Double = 0
            Dim j As Integer = first + n - 1
            For k As Integer = first To first + n - 1
                Dim cross As Double = map.FeatureVertices(1, j) * map.FeatureVertices(2, k) - map.FeatureVertices(1, k) * map.FeatureVertices(2, j)
                a2 += cross
                cx += (map.FeatureVertices(1, j) + map.FeatureVertices(1, k)) * cross
                cy += (map.FeatureVertices(2, j) + map.FeatureVertices(2, k)) * cross
                j = k
            Next
            Dim w As Integer = Math.Sign(a2) * If(InsideParts(map, featureIndex, map.FeatureVertices(1, first), map.FeatureVertices(2, first), p), -1, 1)
            area += w * a2
            sumX += w * cx
            sumY += w * cy
        Next
        Return New MapPoint With {.X = sumX / (3 * area), .Y = sumY / (3 * area)}
    End Function

    ''' <summary>First vertex and vertex count of part p of feature i.</summary>
    Private Shared Sub PartRange(ByRef map As VectorMapSet, ByVal i As Integer, ByVal p As Integer, ByRef first As Integer, ByRef n As Integer)
        If map.featureNumberOfSubFeatures(i) = 1 Then
            first = map.featureIndex(i)
            n = map.featureNumberOfVertices(i)
        Else
            first = map.featureIndex(i) + map.featureSubFeatureIndex(i, p) - 1
            n = map.featureSubFeatureNumVertices(i, p)
        End If
    End Sub

    ''' <summary>Even-odd test of x, y against the parts of feature i other than part skipPart.</summary>
    Private Shared Function InsideParts(ByRef map As VectorMapSet, ByVal i As Integer, ByVal x As Double, ByVal y As Double, ByVal skipPart As Integer) As Boolean
        Dim inside As Boolean = False
        For p As Integer = 1 To map.featureNumberOfSubFeatures(i)
            If p = skipPart Then Continue For
            Dim first, n As Integer
            PartRange(map, i, p, first, n)
            Dim j As Integer = first + n - 1
            For k As Integer = first To first + n - 1
                Dim xk As Double = map.FeatureVertices(1, k), yk As Double = map.FeatureVertices(2, k)
                Dim xj As Double = map.FeatureVertices(1, j), yj As Double = map.FeatureVertices(2, j)
                If (yk > y) <> (yj > y) AndAlso x < xk + (xj - xk) * (y - yk) / (yj - yk) Then inside = Not inside
                j = k
            Next
        Next
        Return inside
    End Function

End Class
