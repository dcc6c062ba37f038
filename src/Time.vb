''' <summary>
''' Clock time as integer hour and minute with fractional Double seconds.
''' </summary>
Public Structure Time
    Dim Hour As Integer
    Dim Minute As Integer
    Dim Second As Double
End Structure
