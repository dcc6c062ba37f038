''' <summary>
''' Holds two plain structures used with the graphics display: LegendItem, which gives a legend
''' box's size and upper-left corner, and WindowZoomParams, which keeps zoom state. The class has no
''' methods, so the code that uses it fills and reads these fields.
''' </summary>
Public Class GraphicsClass
    Public Structure LegendItem
        Dim Height As Integer
        Dim Width As Integer
        Dim UL_X As Integer
        Dim UL_Y As Integer
    End Structure

    ''' <summary>
    ''' Groups the zoom box corners in both pixel (ZoomX/Y ul/lr) and geographic (…Geo) terms,
    ''' together with window and available sizes, the previous available size, and the grid
    ''' dimensions. It also holds the current geographic extent and the extent of all data, so one
    ''' value carries the whole view state.
    ''' </summary>
    Public Structure WindowZoomParams
        Dim ZoomXlr As Single
        Dim ZoomXul As Single
        Dim ZoomYlr As Single
        Dim ZoomYul As Single
        Dim ZoomXlrGeo As Single
        Dim ZoomXulGeo As Single
        Dim ZoomYlrGeo As Single
        Dim ZoomYulGeo As Single
        Dim ZoomFactor As Single
        Dim ZoomXdim As Double
        Dim ZoomYdim As Double
        Dim WindowWidth As Integer
        Dim WindowHeight As Integer
        Dim AvailableWidth As Integer
        Dim AvailableHeight As Integer
        Dim TrueAvailWidth As Integer
        Dim TrueAvailHeight As Integer

        Dim WindowZoomULxGeo As Double
        Dim WindowZoomULyGeo As Double
        Dim WindowZoomLRxGeo As Double
        Dim WindowZoomLRyGeo As Double

        Dim PreviousAvailableWidth As Integer
        Dim PreviousAvailableHeight As Integer
        Dim nCols As Integer
        Dim nRows As Integer
        Dim minGeoX As Double
        Dim maxGeoX As Double
        Dim minGeoY As Double
        Dim maxGeoY As Double
        Dim AllData_minGeoX As Double
        Dim AllData_maxGeoX As Double
        Dim AllData_minGeoY As Double
        Dim AllData_maxGeoY As Double
    End Structure

End Class
