''' <summary>
''' Defines compressed file characteristics.
''' </summary>
Public Structure compressionDataInfo
    Dim CompressionFormat As String
    Dim CompressedFileName As String
    Dim CompressedFileDirectory As String

    ''' <summary>
    ''' The Is flags for each stage (compressed, uncompressed, final) are separate Booleans, so
    ''' none, one or several may be true; the structure enforces no single choice.
    ''' </summary>
    Dim CompressedDataIsDay As Boolean
    Dim CompressedDataIsDekad As Boolean
    Dim CompressedDataIsPentad As Boolean
    Dim CompressedDataIsMonth As Boolean

    Dim CompressedDataPrefix As String
    Dim CompressedDataSuffix As String
    Dim CompressedDataDateFormat As String

    Dim UncompressedDatadirectory As String
    Dim UncompressedDataFormat As String
    Dim UncompressedDataProjection As String
    Dim UncompressedDataPrefix As String
    Dim UncompressedDataSuffix As String
    Dim UncompressedDataDateFormat As String
    Dim UncompressedDataIsDay As Boolean
    Dim UncompressedDataIsDekad As Boolean
    Dim UncompressedDataIsPentad As Boolean
    Dim UncompressedDataIsMonth As Boolean

    ''' <summary>
    ''' Reference dates exist for each period kind (dekad, pentad, day, month), and each holds zero
    ''' fields until set.
    ''' </summary>
    Dim ReferenceDekDate As DekDate
    Dim ReferencePentadDate As PentadDate
    Dim ReferenceDate As ADate
    Dim ReferenceMonthDate As MonthDate

    Dim FinalDataPrefix As String
    Dim FinalDataSuffix As String
    Dim FinalDataDateFormat As String
    Dim FinalDataName As String
    Dim FinalDataDirectory As String
    ''' <summary>
    ''' Held beside FinalDataDirectory as a second string; the two aren't kept in step here.
    ''' </summary>
    Dim FinalDataDirActualTextRead As String
    Dim FinalDataIsDay As Boolean
    Dim FinalDataIsDekad As Boolean
    Dim FinalDataIsPentad As Boolean
    Dim FinalDataIsMonth As Boolean

    Dim FinalDataset As String

    ''' <summary>
    ''' These daily and dekadal pairs overlap the FinalDataIs and UncompressedDataIs flags above
    ''' without being linked to them.
    ''' </summary>
    Dim InitialFileIsDaily As Boolean
    Dim InitialFileIsDekadal As Boolean
    Dim FinalFileIsDaily As Boolean
    Dim FinalFileIsDekadal As Boolean

    ''' <summary>
    ''' A Double that is 0 until set.
    ''' </summary>
    Dim DataScaleFactor As Double

    Dim DekadalFTPregion As String
    Dim CreateDekadalImage As Boolean
    Dim PentadalFTPregion As String
    Dim CreatePentadalImage As Boolean

    Dim DataParameter As String

    Dim Data_Duration As DataDuration

End Structure


''' <summary>
''' Defines ftp file characteristics.
''' </summary>
Public Structure ftpDataInfo
    Dim RemoteHost As String
    Dim RemoteDirectory As String
    Dim Username As String
    Dim Password As String
    Dim FileName As String
    Dim FileDateFormat As String
    Dim FilePrefix As String
    Dim FileSuffix As String
    Dim LocalDirectory As String

End Structure

''' <summary>
''' Defines structure to hold necessary ftp and compression information
''' </summary>
Public Structure ftpZipDataInfo
    ''' <summary>
    ''' Because ftpInfo and zipInfo are structures, copying an ftpZipDataInfo copies their fields
    ''' rather than sharing one instance.
    ''' </summary>
    Dim Name As String
    Dim ftpInfo As ftpDataInfo
    Dim zipInfo As compressionDataInfo
End Structure
