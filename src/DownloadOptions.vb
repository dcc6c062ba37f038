''' <summary>
''' Collects one download request: a date range, a dekad count, parameter names, duration, region,
''' folder, and overwrite and already-done flags.
''' </summary>
Public Structure DownloadOptions

    Dim FromDate As ADate
    Dim ToDate As ADate
    Dim NumDekads As Integer
    Dim DataParameters() As String
    Dim Data_Duration As DataDuration
    Dim DataRegion As String
    Dim Overwrite As Boolean
    Dim DataAlreadyDownloaded As Boolean
    Dim DataAlreadyExtracted As Boolean
    Dim DataFolder As String
End Structure
