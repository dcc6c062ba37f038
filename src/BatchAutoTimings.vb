''' <summary>
''' Pairs a titled batch file with its frequency, offset, run time and ran-today flag.
''' </summary>
Public Structure BatchAutoTimings
    Dim Title As String
    Dim BatchFile As String
    Dim Frequency As DataDuration
    Dim FrequencyOffset As Integer
    Dim RunTime As Time
    Dim HasRunToday As Boolean
End Structure
