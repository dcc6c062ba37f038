''' <summary>
''' Point as Double longitude and latitude, longitude stored first.
''' </summary>
Public Structure longlat
    Dim longitude As Double
    Dim latitude As Double

End Structure
