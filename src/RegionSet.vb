' Describes a region's name, latitude and longitude bounds, pixel size, dekad range, default
' dataset and colour names, and vector maps.
Imports gisfunctions.gisTypes

Public Structure RegionSet

    Dim RegionName As String
    Dim RegionDescription As String
    ''' <summary>
    ''' No check keeps min below max.
    ''' </summary>
    Dim minLat As Double
    Dim maxLat As Double
    Dim minLon As Double
    Dim maxLon As Double
    Dim PixelLat As Double
    Dim PixelLon As Double
    Dim initialDekad As Integer
    Dim finalDekad As Integer
    Dim wrsiClimName As String
    Dim sosClimName As String
    Dim defaultLGPname As String
    Dim defaultWHCname As String
    Dim defaultMaskName As String
    Dim defaultSOSclr As String
    Dim defaultMapFile() As VectorMapSet
    Dim WRSIDataFolder As String

End Structure
