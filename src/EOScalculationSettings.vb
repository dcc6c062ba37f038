''' <summary>
''' Groups the switches and dekad counts for end-of-season calculation; the structure checks none of
''' them.
''' </summary>
Public Structure EOScalculationSettings
    Dim calcsUseRainThreshold As Boolean
    Dim numdeksToMonitor As Integer
    Dim numthresholdDeks As Integer
    Dim drynessThreshold As Integer
    Dim numNearDeksToMonitor As Integer
    Dim IgnoreClimatology As Boolean
End Structure
