''' <summary>
''' One import's interval, file, target folder and kind flags; nothing stops several flags being
''' set.
''' </summary>
Public Structure ImportDataSettings

    Dim TimeInterval As TimeInterval
    Dim IsPPT As Boolean
    Dim IsPET As Boolean
    Dim IsSOS As Boolean
    Dim IsWRSIstatic As Boolean
    Dim IsNDVI As Boolean

    Dim ImportFileName As String
    Dim ImportToFolder As String

End Structure
