''' <summary>
''' Names a region and its array of combined FTP and compression entries.
''' </summary>
Public Structure FTPDataRegion

    Dim RegionName As String
    Dim isDefault As Boolean

    Dim ftpzipinfos() As ftpZipDataInfo
End Structure
