Namespace gisTypes

    ''' <summary>ESRI shapefile shape type codes, under the several names the callers use.</summary>
    Public Enum ShapeType
        pntShp = 1
        ArcShp = 3
        PolyShp = 5
        MultiPntShp = 8
        pntShpZ = 11
        ArcShpZ = 13
        PolyShpZ = 15
        MultiPntShpZ = 18
        pntShpM = 21
        ArcShpM = 23
        PolyShpM = 25
        MultiPntShpM = 28
        Point = 1
        Points = 1
        PolyLine = 3
        Polygon = 5
        PointZ = 11
        PolygonZ = 15
        PointM = 21
        PolygonM = 25
    End Enum

    ''' <summary>Point symbols as the map drawing reads them: 1 square, 2 circle.</summary>
    Public Enum PointSymbolType
        Square = 1
        Circle = 2
    End Enum

    Public Structure MapPoint
        Public X As Double
        Public Y As Double
    End Structure

    ''' <summary>An angle in degrees, minutes and seconds; the sign is carried by Degree.</summary>
    Public Structure DMS
        Public Degree As Integer
        Public Minute As Integer
        Public Second As Double
    End Structure

    ''' <summary>Drawing of one class of values, FromValue to ToValue inclusive.</summary>
    Public Structure CategoryGraphics
        Public FromValue As Double
        Public ToValue As Double
        Public CategoryLabel As String
        Public FillRed As Integer
        Public FillGreen As Integer
        Public FillBlue As Integer
        Public FillAlpha As Integer
        Public LineRed As Integer
        Public LineGreen As Integer
        Public LineBlue As Integer
        Public LineAlpha As Integer
        Public LineThickness As Single
        Public PointSize As Single
        Public PointSymbol_Type As Integer
        Public ShowPoint As Boolean
    End Structure

    ''' <summary>How the labels of a vector map are drawn.</summary>
    Public Structure LabelGraphics
        Public ShowLabel As Boolean
        Public LabelFieldName As String
        Public FontType As String
        Public FontSize As Single
        Public FontStyle As FontStyle
        Public FontColor As Color
        Public IsBold As Boolean
        Public IsItalic As Boolean
        Public IsUnderLined As Boolean
        Public IsStrikeOut As Boolean
    End Structure

    ''' <summary>
    ''' A vector map. Features are numbered from 1. FeatureVertices(1, v) is X and (2, v) is Y of
    ''' vertex v, numbered from 1 over the whole map; feature i holds the featureNumberOfVertices(i)
    ''' vertices from featureIndex(i) on. Its part p holds featureSubFeatureNumVertices(i, p)
    ''' vertices from offset featureSubFeatureIndex(i, p) (1 = the feature's first vertex).
    ''' Featurenames(1, i) and (2, i) are the feature's two names (BNA) or first two attributes.
    ''' MapDataTable row i - 1 holds the attributes of feature i.
    ''' </summary>
    Public Structure VectorMapSet
        Public MapFileName As String
        Public FileNameRef As String
        Public DisplayName As String
        Public MapFeaturesType As ShapeType
        Public NumFeatures As Integer
        Public TotalNumVertices As Integer
        Public FeatureVertices(,) As Double
        Public featureIndex() As Integer
        Public featureNumberOfVertices() As Integer
        Public featureNumberOfSubFeatures() As Integer
        Public featureSubFeatureIndex(,) As Integer
        Public featureSubFeatureNumVertices(,) As Integer
        Public FeatureUL() As MapPoint
        Public FeatureLR() As MapPoint
        Public FeatureZmin() As Double
        Public FeatureZmax() As Double
        Public FeatureMmin() As Double
        Public FeatureMmax() As Double
        Public Featurenames(,) As String
        Public FeatureValuesOfInterest() As Double
        Public MapUL As MapPoint
        Public MapLR As MapPoint
        Public MapDataTable As DataTable
        Public MapGraphics() As CategoryGraphics
        Public Labels() As String
        Public LabelLocations(,) As Double
        Public LabelGraphicsInfo As LabelGraphics
    End Structure

End Namespace
