Partial Module GraphicFuncsFree

    ''' <summary>
    ''' Geographic X of a picture-box pixel column of the map display, the inverse of ScreenXfree.
    ''' </summary>
    Public Function GeoXfree(ByVal screenX As Double, ByVal fromForm As frmSpatialDataViewer) As Double
        Return fromForm.ZoomParameters.WindowZoomULxGeo + screenX / fromForm.ZoomParameters.ZoomFactor
    End Function

    ''' <summary>
    ''' Geographic Y of a pixel row; rows count down from the window's upper edge.
    ''' </summary>
    Public Function GeoYfree(ByVal screenY As Double, ByVal fromForm As frmSpatialDataViewer) As Double
        Return fromForm.ZoomParameters.WindowZoomULyGeo - screenY / fromForm.ZoomParameters.ZoomFactor
    End Function

    ''' <summary>
    ''' Pixel column of a geographic X, as CalcZoomXY_ULandLRfromGeo places the zoom corners.
    ''' </summary>
    Public Function ScreenXfree(ByVal geoX As Double, ByVal fromForm As frmSpatialDataViewer) As Single
        Return CSng((geoX - fromForm.ZoomParameters.WindowZoomULxGeo) * fromForm.ZoomParameters.ZoomFactor)
    End Function

    Public Function ScreenYfree(ByVal geoY As Double, ByVal fromForm As frmSpatialDataViewer) As Single
        Return CSng((fromForm.ZoomParameters.WindowZoomULyGeo - geoY) * fromForm.ZoomParameters.ZoomFactor)
    End Function

End Module
