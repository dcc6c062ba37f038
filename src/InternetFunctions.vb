' Builds and runs a batch download of gridded data files for a requested span of days, pentads,
' dekads or months. The code reads the configured data regions, picks the one flagged as default,
' and walks its download entries against the requested data parameters, counting back in time from
' the end date. For each period whose final output file is missing, or when overwriting is chosen,
' it adds a matching pair of records: one says where to fetch the file from the server and one
' says how to decompress it and name the result. Both arrays are filled in step, share the same
' index and start at 1. When at least one pair exists, they go to a ConsoleWindow dialog that
' downloads, extracts, renames or sums the data.
Imports System.IO

Module InternetFunctions

    ''' <summary>
    ''' Options used by the parameterless DownloadDatasets overload; callers must set this field
    ''' before calling that overload.
    ''' </summary>
    Public DownloadOption As DownloadOptions
    ''' <summary>
    ''' Passed as the silently argument by the parameterless overload, so a caller can queue a
    ''' download without any overwrite prompt.
    ''' </summary>
    Public DownloadSilently As Boolean

    ''' <summary>
    ''' Forwards the two module fields, so the settings can be prepared by one part of the program
    ''' and the download started from another.
    ''' </summary>
    Public Sub DownloadDatasets()
        DownloadDatasets(DownloadOption, DownloadSilently)
    End Sub
    ''' <summary>
    ''' Builds parallel arrays of FTP and decompression records from the default region's entries
    ''' and shows the processing dialog only if at least one record was queued. When silently is
    ''' False, the user is asked once whether existing output should be overwritten. When silently
    ''' is True, downloadinginfo.Overwrite decides. Nothing happens when DataParameters is Nothing.
    ''' </summary>
    Public Sub DownloadDatasets(ByVal downloadinginfo As DownloadOptions, Optional silently As Boolean = False)
        ' The dialog is created before any work and disposed by the Using block on every exit,
        ' including the early Exit Sub when the user picks Cancel.
        Using formviewer As New ConsoleWindow
        ' Both arrays grow by ReDim Preserve to (0 To recordcount) with the same index, so
        ' ftpfiles(k) and decompressioninfos(k) always describe the same file; index 0 is never
        ' filled.
        Dim ftpfiles() As ftpDataInfo
        Dim decompressioninfos() As compressionDataInfo
        ' Starts at 0 and is raised before each ReDim, so the first record lands at index 1 and
        ' the final value equals the number of queued records.
        Dim recordcount As Integer
        Dim j As Integer
        Dim currentrecordcount As Integer
        ' Stays False until a prompt or the silent setting changes it, so before any existing file
        ' is found only missing periods are queued.
        Dim overwrite As Boolean = False
        ' Set True the first time an existing output file is met, so the overwrite question is
        ' asked at most once for the whole batch.
        Dim getfiles As Boolean = False
        Dim finaldatafolder As String
        Dim daily As Boolean
        Dim dekadal As Boolean
        Dim pentadal As Boolean
        Dim monthly As Boolean
        Dim dataexists As Boolean = False
        Dim fd As System.Windows.Forms.DialogResult
        Dim FinalDataIsDekad As Boolean
        Dim FinalDataIsPentad As Boolean
        Dim FinalDataIsMonth As Boolean
        Dim FinalDataIsDay As Boolean
        Dim parent2children() As FTPDataRegion
        Dim defaultindex As Integer
        Dim compdataisday As Boolean
        Dim compdataisdekad As Boolean
        Dim compdataismonth As Boolean
        Dim compdataispentad As Boolean
        Dim reference_dek_date As DekDate
        Dim reference_pentad_date As PentadDate
        Dim reference_month_date As MonthDate
        Dim reference_dek_enddate As DekDate
        Dim reference_pentad_enddate As PentadDate
        Dim reference_month_enddate As MonthDate
        Dim ref_d_date As DekDate
        Dim refp_date As PentadDate
        Dim refm_date As MonthDate
        Dim normaldatasingleprefix As String, normaldatadoubleprefix As String, monthdatafileprefix As String
        Dim datedekstart As ADate
        Dim datedekend As ADate
        Dim daysinCurrentdek As Integer
        Dim i2 As Integer
        Dim datetosave As ADate
        Dim datardjulian As Integer
        Dim datepentstart As ADate
        Dim datepentend As ADate
        Dim daysinCurrentpent As Integer
        Dim ftpdirectorystringorig As String
        Dim ftpdirectorystring As String
        Dim datemonthend As ADate
        Dim datemonthstart As ADate

        ' Without any requested data parameters there is nothing to match against the region
        ' entries, so the whole method does nothing.
        If Not IsNothing(downloadinginfo.DataParameters) Then
            ' The loop below starts at 1, so element 0 of the returned array is never checked; if
            ' no element is flagged isDefault, defaultindex keeps its initial 0.
            parent2children = ReadFTPDataRegionsFile()
            For j = 1 To parent2children.GetUpperBound(0)
                If parent2children(j).isDefault Then
                    defaultindex = j
                    Exit For
                End If
            Next
            ' NumDekads is used as the count of steps back from the end date for every duration,
            ' not only dekads; the loop at 101 visits NumDekads + 1 periods.
            currentrecordcount = downloadinginfo.NumDekads
            ' Only one of the four flags can be set, because Data_Duration holds a single value;
            ' if it is none of these, every flag stays False and the non-daily branch queues
            ' nothing, because dataexists never becomes True.
            If downloadinginfo.Data_Duration = DataDuration.Day Then daily = True
            If downloadinginfo.Data_Duration = DataDuration.Pentad Then pentadal = True
            If downloadinginfo.Data_Duration = DataDuration.Dekad Then dekadal = True
            If downloadinginfo.Data_Duration = DataDuration.Month Then monthly = True
            ' For daily data the start and end are kept as plain dates; only the end date is used
            ' later, as the anchor for SubtractDays.
            If daily Then
                datemonthstart = downloadinginfo.FromDate
                datemonthend = downloadinginfo.ToDate
            ElseIf pentadal Then
                ' For pentads the Day field of FromDate and ToDate is read as the pentad number,
                ' not a calendar day; only the end value drives the loop.
                reference_pentad_date.Pentad = downloadinginfo.FromDate.Day
                reference_pentad_date.Month = downloadinginfo.FromDate.Month
                reference_pentad_date.Year = downloadinginfo.FromDate.Year

                reference_pentad_enddate.Pentad = downloadinginfo.ToDate.Day
                reference_pentad_enddate.Month = downloadinginfo.ToDate.Month
                reference_pentad_enddate.Year = downloadinginfo.ToDate.Year
            ElseIf dekadal Then
                ' As with pentads, the Day field is taken as the dekad number;
                ' reference_dek_enddate is the anchor that SubtractDekads counts back from.
                reference_dek_date.Dekad = downloadinginfo.FromDate.Day
                reference_dek_date.Month = downloadinginfo.FromDate.Month
                reference_dek_date.Year = downloadinginfo.FromDate.Year

                reference_dek_enddate.Dekad = downloadinginfo.ToDate.Day
                reference_dek_enddate.Month = downloadinginfo.ToDate.Month
                reference_dek_enddate.Year = downloadinginfo.ToDate.Year
            ElseIf monthly Then
                ' Months need only Month and Year; the end month is the anchor for SubtractMonths.
                reference_month_date.Month = downloadinginfo.FromDate.Month
                reference_month_date.Year = downloadinginfo.FromDate.Year

                reference_month_enddate.Month = downloadinginfo.ToDate.Month
                reference_month_enddate.Year = downloadinginfo.ToDate.Year
            End If
            ' Counting j down to 0 processes the periods oldest first and ends with the end period
            ' itself; for example NumDekads = 2 gives offsets 2, 1 and 0 from the end date, so
            ' three periods and records in time order.
            For j = currentrecordcount To 0 Step -1
                If daily Then
                    ' d is the end date moved back by j days, so each outer pass handles exactly
                    ' one calendar day.
                    Dim d = DateFunctions.SubtractDays(datemonthend, j)
                    'code for existing files stuff
                    For m = 1 To parent2children(defaultindex).ftpzipinfos.GetUpperBound(0)

                        ' DataParameters is also walked from 1; each entry whose DataParameter
                        ' equals a requested one is queued once per day.
                        For l = 1 To downloadinginfo.DataParameters.GetUpperBound(0)
                            ' In the daily branch the entry's Data_Duration is not checked; the
                            ' entry is used only if both its remote and final date formats test as
                            ' daily at 116.
                            If parent2children(defaultindex).ftpzipinfos(m).zipInfo.DataParameter = downloadinginfo.DataParameters(l) Then
                                ' These tests read the format strings of the remote file and the
                                ' final output, and so decide which kind of conversion, if any,
                                ' applies to this entry.
                                compdataisdekad = DateFunctions.IsDateFormatDekadal(parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileDateFormat)
                                compdataisday = DateFunctions.IsDateFormatDaily(parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileDateFormat)

                                FinalDataIsDekad = DateFunctions.IsDateFormatDekadal(parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDateFormat)
                                FinalDataIsPentad = DateFunctions.IsDateFormatPentadal(parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDateFormat)
                                FinalDataIsDay = DateFunctions.IsDateFormatDaily(parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDateFormat)

                                ' Only day-to-day entries are handled for daily requests; an entry
                                ' that stores daily files as dekads or pentads is queued only when
                                ' a dekadal or pentadal span is requested.
                                If compdataisday And FinalDataIsDay Then
                                    'check for existing files...
                                    finaldatafolder = parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDirectory & DateFunctions.MakeDateFileName(parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDateFormat, d, parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataPrefix, parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataSuffix)

                                    ' The final path is checked before deciding, so the prompt
                                    ' appears only when a target file really exists, and getfiles
                                    ' stops it from appearing again.
                                    If File.Exists(finaldatafolder) And getfiles = False Then
                                        ' Interactive runs ask the user; silent runs copy
                                        ' downloadinginfo.Overwrite instead and count that as the
                                        ' one decision for the batch.
                                        If silently = False Then
                                            fd = MsgBox("Some of the dates you want to download already have PET/PPT data. Do you wish to overwrite the existing data." & vbNewLine & "Click Yes to overwrite, No to only download missing data, or Cancel to exit this operation", vbYesNoCancel, "Overwrite Data")
                                            If fd = System.Windows.Forms.DialogResult.Yes Then
                                                overwrite = True
                                            ElseIf fd = System.Windows.Forms.DialogResult.No Then
                                                overwrite = False
                                            ElseIf fd = System.Windows.Forms.DialogResult.Cancel Then
                                                ' Cancel leaves at once and discards any records
                                                ' already queued; the Using block still disposes the
                                                ' dialog.
                                                Exit Sub
                                            End If
                                            ' Marked only after a Yes or No answer, so later
                                            ' existing files reuse the same overwrite choice.
                                            getfiles = True
                                        Else
                                            getfiles = True
                                            overwrite = downloadinginfo.Overwrite
                                        End If
                                    End If

                                    ' With overwrite True every period is queued; with overwrite
                                    ' False only periods whose final file is missing are queued,
                                    ' which also covers the time before the first prompt.
                                    If (File.Exists(finaldatafolder) = False And overwrite = False) Or overwrite = True Then
                                        ' Both arrays are resized together right after the count
                                        ' rises, so they keep the same length and the new slot at
                                        ' recordcount is empty.
                                        recordcount = recordcount + 1
                                        ReDim Preserve ftpfiles(0 To recordcount)
                                        ReDim Preserve decompressioninfos(0 To recordcount)
                                        ' The six flags describe a day-to-day record: the
                                        ' compressed, uncompressed and final stages are all daily
                                        ' and none is dekadal.
                                        decompressioninfos(recordcount).CompressedDataIsDekad = False
                                        decompressioninfos(recordcount).UncompressedDataIsDekad = False
                                        decompressioninfos(recordcount).FinalDataIsDekad = False
                                        decompressioninfos(recordcount).CompressedDataIsDay = True
                                        decompressioninfos(recordcount).UncompressedDataIsDay = True
                                        decompressioninfos(recordcount).FinalDataIsDay = True

                                        ' The remote file name is built from the server-side date
                                        ' format, prefix and suffix for day d; the same string is
                                        ' kept as CompressedFileName, because the downloaded file
                                        ' keeps its remote name in the temp folder.
                                        normaldatasingleprefix = DateFunctions.MakeDateFileName(parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileDateFormat, d, parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FilePrefix, parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileSuffix)
                                        ftpfiles(recordcount).RemoteDirectory = parent2children(defaultindex).ftpzipinfos(m).ftpInfo.RemoteDirectory


                                        ftpdirectorystringorig = ftpfiles(recordcount).RemoteDirectory
                                        ' The configured remote directory may hold a year
                                        ' placeholder; it is filled with the year of d, so each
                                        ' day in a span that crosses a year boundary points at its
                                        ' own year's folder.
                                        ftpdirectorystring = DateFunctions.PutYearInPathDateFormat(ftpdirectorystringorig, d.Year)
                                        ftpfiles(recordcount).RemoteDirectory = ftpdirectorystring

                                        ftpfiles(recordcount).FileName = normaldatasingleprefix
                                        ftpfiles(recordcount).RemoteHost = parent2children(defaultindex).ftpzipinfos(m).ftpInfo.RemoteHost
                                        ftpfiles(recordcount).Username = parent2children(defaultindex).ftpzipinfos(m).ftpInfo.Username
                                        ftpfiles(recordcount).Password = parent2children(defaultindex).ftpzipinfos(m).ftpInfo.Password

                                        ' Downloads, compressed files and extracted files all
                                        ' share WRSITempDir; only the final output goes to
                                        ' FinalDataDirectory.
                                        ftpfiles(recordcount).LocalDirectory = WRSITempDir

                                        'determine the compression type
                                        decompressioninfos(recordcount).CompressedFileName = normaldatasingleprefix
                                        ' Tests run in this order on the trimmed, lower-cased
                                        ' suffix, and ".tar.gz" must be tested before ".gz": for
                                        ' example "file.tar.gz" fails ".zip" and ".tar", matches
                                        ' ".tar.gz" and gets "gztar", while "file.gz" reaches the
                                        ' last test and gets "gz"; any other suffix leaves
                                        ' CompressionFormat unset.
                                        If parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".zip") Then
                                            decompressioninfos(recordcount).CompressionFormat = "zip"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar") Then
                                            decompressioninfos(recordcount).CompressionFormat = "tar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar.gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gztar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(m).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gz"
                                        End If

                                        ' The daily reference date is what the final name below is
                                        ' built from, so the output file carries the same day as
                                        ' the remote file.
                                        decompressioninfos(recordcount).ReferenceDate = d
                                        decompressioninfos(recordcount).CompressedFileDirectory = WRSITempDir
                                        decompressioninfos(recordcount).UncompressedDatadirectory = WRSITempDir


                                        decompressioninfos(recordcount).FinalDataDateFormat = parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDateFormat
                                        decompressioninfos(recordcount).FinalDataDirectory = parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataDirectory
                                        decompressioninfos(recordcount).FinalDataPrefix = parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataPrefix
                                        decompressioninfos(recordcount).FinalDataSuffix = parent2children(defaultindex).ftpzipinfos(m).zipInfo.FinalDataSuffix
                                        ' The full target path is worked out here, with the same
                                        ' directory, format, prefix and suffix used for the
                                        ' existence check at 120, so the existence check and the
                                        ' output name agree.
                                        decompressioninfos(recordcount).FinalDataName = decompressioninfos(recordcount).FinalDataDirectory & DateFunctions.MakeDateFileName(decompressioninfos(recordcount).FinalDataDateFormat, decompressioninfos(recordcount).ReferenceDate, decompressioninfos(recordcount).FinalDataPrefix, decompressioninfos(recordcount).FinalDataSuffix)

                                        decompressioninfos(recordcount).UncompressedDataDateFormat = parent2children(defaultindex).ftpzipinfos(m).zipInfo.UncompressedDataDateFormat
                                        decompressioninfos(recordcount).UncompressedDataFormat = parent2children(defaultindex).ftpzipinfos(m).zipInfo.UncompressedDataFormat
                                        decompressioninfos(recordcount).UncompressedDataPrefix = parent2children(defaultindex).ftpzipinfos(m).zipInfo.UncompressedDataPrefix
                                        decompressioninfos(recordcount).UncompressedDataSuffix = parent2children(defaultindex).ftpzipinfos(m).zipInfo.UncompressedDataSuffix

                                        decompressioninfos(recordcount).UncompressedDataProjection = parent2children(defaultindex).ftpzipinfos(m).zipInfo.UncompressedDataProjection
                                        decompressioninfos(recordcount).DataScaleFactor = parent2children(defaultindex).ftpzipinfos(m).zipInfo.DataScaleFactor

                                    End If
                                End If
                            End If
                        Next
                    Next

                ElseIf daily = False Then
                    ' Pentad, dekad and month requests share this branch; each pass of j computes
                    ' one reference period per matching entry.
                    For r = 1 To parent2children(defaultindex).ftpzipinfos.GetUpperBound(0)
                        For l = 1 To downloadinginfo.DataParameters.GetUpperBound(0)

                            ' Reset for each pair of entry and parameter, so a match from the
                            ' previous pass cannot carry over.
                            dataexists = False
                            If parent2children(defaultindex).ftpzipinfos(r).zipInfo.Data_Duration = DataDuration.Month And monthly = True Then dataexists = True
                            If parent2children(defaultindex).ftpzipinfos(r).zipInfo.Data_Duration = DataDuration.Dekad And dekadal = True Then dataexists = True
                            If parent2children(defaultindex).ftpzipinfos(r).zipInfo.Data_Duration = DataDuration.Pentad And pentadal = True Then dataexists = True


                            ' An entry is used only when its parameter was requested and its
                            ' stored Data_Duration equals the requested duration, so for example
                            ' monthly entries are ignored for a dekadal request.
                            If parent2children(defaultindex).ftpzipinfos(r).zipInfo.DataParameter = downloadinginfo.DataParameters(l) And dataexists = True Then
                                If dekadal Then
                                    ' ref_d_date is the end dekad moved back by j dekads; it is
                                    ' later used for the remote name, the year folder and the
                                    ' final name of dekad records.
                                    ref_d_date = DateFunctions.SubtractDekads(reference_dek_enddate, j)
                                    finaldatafolder = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory & DateFunctions.MakeDekadDateFileName(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat, ref_d_date, parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix, parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix)
                                ElseIf pentadal Then
                                    ' Pentad counterpart of 212; refp_date serves the
                                    ' pentad-to-pentad and day-to-pentad cases below.
                                    refp_date = DateFunctions.SubtractPentads(reference_pentad_enddate, j)
                                    finaldatafolder = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory & DateFunctions.MakePentadDateFileName(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat, refp_date, parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix, parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix)
                                ElseIf monthly Then
                                    ' Month counterpart; refm_date is only assigned here, so the
                                    ' month-to-month case at 250 can only produce a useful name in
                                    ' a monthly request.
                                    refm_date = DateFunctions.SubtractMonths(reference_month_enddate, j)
                                    finaldatafolder = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory & DateFunctions.MakeMonthDateFileName(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat, refm_date, parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix, parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix)
                                End If

                                ' Same one-time overwrite decision as in the daily branch, shared
                                ' through getfiles, so a batch gets at most one prompt whatever
                                ' the duration.
                                If File.Exists(finaldatafolder) And getfiles = False Then
                                    If silently = False Then
                                        fd = MsgBox("Some of the dates you want to download already have PET/PPT data. Do you wish to overwrite the existing data." & vbNewLine & "Click Yes to overwrite, No to only download missing data, or Cancel to exit this operation", vbYesNoCancel, "Overwrite Data")
                                        If fd = System.Windows.Forms.DialogResult.Yes Then
                                            overwrite = True
                                        ElseIf fd = System.Windows.Forms.DialogResult.No Then
                                            overwrite = False
                                        ElseIf fd = System.Windows.Forms.DialogResult.Cancel Then
                                            Exit Sub
                                        End If
                                        getfiles = True
                                    Else
                                        getfiles = True
                                        overwrite = downloadinginfo.Overwrite
                                    End If
                                End If

                                ' The remote and final formats are tested separately, because one
                                ' entry may download daily files and store them as dekads or
                                ' pentads; the If chain at 250 picks the first pair of flags that
                                ' both hold.
                                compdataismonth = DateFunctions.IsDateFormatMonthly(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat)
                                compdataispentad = DateFunctions.IsDateFormatPentadal(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat)
                                compdataisdekad = DateFunctions.IsDateFormatDekadal(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat)
                                compdataisday = DateFunctions.IsDateFormatDaily(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat)

                                FinalDataIsMonth = DateFunctions.IsDateFormatMonthly(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat)
                                FinalDataIsPentad = DateFunctions.IsDateFormatPentadal(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat)
                                FinalDataIsDekad = DateFunctions.IsDateFormatDekadal(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat)
                                FinalDataIsDay = DateFunctions.IsDateFormatDaily(parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat)

                                ' Same rule as 137: everything is queued when overwriting,
                                ' otherwise only periods with no final file.
                                If (File.Exists(finaldatafolder) = False And overwrite = False) Or overwrite = True Then
                                    ' Month to month: one remote file per month becomes one final
                                    ' file, so one record is added.
                                    If compdataismonth And FinalDataIsMonth Then
                                        recordcount = recordcount + 1

                                        ReDim Preserve ftpfiles(0 To recordcount)
                                        ReDim Preserve decompressioninfos(0 To recordcount)
                                        decompressioninfos(recordcount).CompressedDataIsMonth = True
                                        decompressioninfos(recordcount).UncompressedDataIsMonth = True
                                        decompressioninfos(recordcount).FinalDataIsMonth = True
                                        decompressioninfos(recordcount).CompressedDataIsDay = False
                                        decompressioninfos(recordcount).UncompressedDataIsDay = False
                                        decompressioninfos(recordcount).FinalDataIsDay = False
                                        ' The month file name uses the server format with
                                        ' refm_date and becomes both the FTP file name and the
                                        ' compressed file name in the temp folder.
                                        normaldatasingleprefix = DateFunctions.MakeMonthDateFileName(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat, refm_date, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FilePrefix, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix)
                                        ftpfiles(recordcount).RemoteDirectory = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteDirectory


                                        ftpdirectorystringorig = ftpfiles(recordcount).RemoteDirectory
                                        ' The year placeholder is filled from the reference month,
                                        ' so January and December of a span across two years go to
                                        ' different remote year folders.
                                        ftpdirectorystring = DateFunctions.PutYearInPathDateFormat(ftpdirectorystringorig, refm_date.Year)
                                        ftpfiles(recordcount).RemoteDirectory = ftpdirectorystring

                                        ftpfiles(recordcount).FileName = normaldatasingleprefix
                                        ftpfiles(recordcount).RemoteHost = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteHost
                                        ftpfiles(recordcount).Username = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Username
                                        ftpfiles(recordcount).Password = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Password
                                        ftpfiles(recordcount).LocalDirectory = WRSITempDir

                                        'determine the compression type 
                                        If parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".zip") Then
                                            decompressioninfos(recordcount).CompressionFormat = "zip"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar") Then
                                            decompressioninfos(recordcount).CompressionFormat = "tar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar.gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gztar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gz"
                                        End If

                                        decompressioninfos(recordcount).CompressedFileDirectory = WRSITempDir
                                        decompressioninfos(recordcount).CompressedFileName = normaldatasingleprefix
                                        ' Month records carry ReferenceMonthDate instead of
                                        ' ReferenceDate; the final name at 294 is built from it.
                                        decompressioninfos(recordcount).ReferenceMonthDate = refm_date

                                        decompressioninfos(recordcount).FinalDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat
                                        decompressioninfos(recordcount).FinalDataDirectory = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory
                                        decompressioninfos(recordcount).FinalDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix
                                        decompressioninfos(recordcount).FinalDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix
                                        ' Built with the same month-name function and inputs as
                                        ' the existence check at 219, so the checked path and the
                                        ' written path agree.
                                        decompressioninfos(recordcount).FinalDataName = decompressioninfos(recordcount).FinalDataDirectory & DateFunctions.MakeMonthDateFileName(decompressioninfos(recordcount).FinalDataDateFormat, decompressioninfos(recordcount).ReferenceMonthDate, decompressioninfos(recordcount).FinalDataPrefix, decompressioninfos(recordcount).FinalDataSuffix)

                                        decompressioninfos(recordcount).UncompressedDatadirectory = WRSITempDir
                                        decompressioninfos(recordcount).UncompressedDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataDateFormat
                                        decompressioninfos(recordcount).UncompressedDataFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataFormat
                                        decompressioninfos(recordcount).UncompressedDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataPrefix
                                        decompressioninfos(recordcount).UncompressedDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataSuffix

                                        decompressioninfos(recordcount).UncompressedDataProjection = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataProjection
                                        decompressioninfos(recordcount).DataScaleFactor = parent2children(defaultindex).ftpzipinfos(r).zipInfo.DataScaleFactor

                                    ElseIf compdataisdekad And FinalDataIsDekad Then
                                        ' Dekad to dekad: one remote dekad file gives one final
                                        ' dekad file, so exactly one record is added per period.
                                        recordcount = recordcount + 1

                                        ReDim Preserve ftpfiles(0 To recordcount)
                                        ReDim Preserve decompressioninfos(0 To recordcount)
                                        decompressioninfos(recordcount).CompressedDataIsDekad = True
                                        decompressioninfos(recordcount).UncompressedDataIsDekad = True
                                        decompressioninfos(recordcount).FinalDataIsDekad = True
                                        decompressioninfos(recordcount).CompressedDataIsDay = False
                                        decompressioninfos(recordcount).UncompressedDataIsDay = False
                                        decompressioninfos(recordcount).FinalDataIsDay = False
                                        ' The name is built with the dekad-aware helper and
                                        ' ref_d_date, not a calendar date, because the server
                                        ' format encodes a dekad.
                                        normaldatasingleprefix = DateFunctions.MakeDekadDateFileName(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat, ref_d_date, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FilePrefix, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix)
                                        ftpfiles(recordcount).RemoteDirectory = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteDirectory


                                        ftpdirectorystringorig = ftpfiles(recordcount).RemoteDirectory
                                        ftpdirectorystring = DateFunctions.PutYearInPathDateFormat(ftpdirectorystringorig, ref_d_date.Year)
                                        ftpfiles(recordcount).RemoteDirectory = ftpdirectorystring

                                        ftpfiles(recordcount).FileName = normaldatasingleprefix
                                        ftpfiles(recordcount).RemoteHost = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteHost
                                        ftpfiles(recordcount).Username = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Username
                                        ftpfiles(recordcount).Password = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Password
                                        ftpfiles(recordcount).LocalDirectory = WRSITempDir

                                        'determine the compression type 
                                        If parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".zip") Then
                                            decompressioninfos(recordcount).CompressionFormat = "zip"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar") Then
                                            decompressioninfos(recordcount).CompressionFormat = "tar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar.gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gztar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gz"
                                        End If

                                        decompressioninfos(recordcount).CompressedFileDirectory = WRSITempDir
                                        decompressioninfos(recordcount).CompressedFileName = normaldatasingleprefix
                                        ' Only the dekad reference is set for this kind of record;
                                        ' the decompression step's final name at 349 depends on
                                        ' it.
                                        decompressioninfos(recordcount).ReferenceDekDate = ref_d_date

                                        decompressioninfos(recordcount).FinalDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat
                                        decompressioninfos(recordcount).FinalDataDirectory = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory
                                        decompressioninfos(recordcount).FinalDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix
                                        decompressioninfos(recordcount).FinalDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix
                                        ' Uses the same directory, format and affixes as the check
                                        ' at 213, so a file written here is recognized as existing
                                        ' on the next run.
                                        decompressioninfos(recordcount).FinalDataName = decompressioninfos(recordcount).FinalDataDirectory & DateFunctions.MakeDekadDateFileName(decompressioninfos(recordcount).FinalDataDateFormat, decompressioninfos(recordcount).ReferenceDekDate, decompressioninfos(recordcount).FinalDataPrefix, decompressioninfos(recordcount).FinalDataSuffix)

                                        decompressioninfos(recordcount).UncompressedDatadirectory = WRSITempDir
                                        decompressioninfos(recordcount).UncompressedDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataDateFormat
                                        decompressioninfos(recordcount).UncompressedDataFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataFormat
                                        decompressioninfos(recordcount).UncompressedDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataPrefix
                                        decompressioninfos(recordcount).UncompressedDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataSuffix

                                        decompressioninfos(recordcount).UncompressedDataProjection = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataProjection
                                        decompressioninfos(recordcount).DataScaleFactor = parent2children(defaultindex).ftpzipinfos(r).zipInfo.DataScaleFactor

                                    ElseIf compdataisday And FinalDataIsDekad Then
                                        ' Day to dekad: the dekad is expanded into its calendar
                                        ' days, and every day becomes its own download record that
                                        ' targets the same dekad output.
                                        DateFunctions.GetDekadStartAndEndDays(ref_d_date, datedekstart, datedekend)
                                        daysinCurrentdek = 0
                                        ' i2 only sets the number of passes, end.Day minus
                                        ' start.Day plus one; the dates come from the counter
                                        ' daysinCurrentdek, so a dekad running from day 11 to day
                                        ' 20 yields days 20, 19 and so on down to 11.
                                        For i2 = datedekstart.Day To datedekend.Day
                                            ' Counting back from the dekad's last day keeps every
                                            ' date inside the dekad, because the counter never
                                            ' reaches the number of days in it.
                                            datetosave = DateFunctions.SubtractDays(datedekend, daysinCurrentdek)
                                            datardjulian = DateFunctions.DMY2JulianDate(datetosave)
                                            ' Each day gets its own slot in both arrays, so one
                                            ' dekad adds several records, each with its own remote
                                            ' file.
                                            recordcount = recordcount + 1
                                            ReDim Preserve ftpfiles(0 To recordcount)
                                            ReDim Preserve decompressioninfos(0 To recordcount)
                                            decompressioninfos(recordcount).CompressedDataIsDekad = False
                                            decompressioninfos(recordcount).UncompressedDataIsDekad = False
                                            decompressioninfos(recordcount).FinalDataIsDekad = True
                                            decompressioninfos(recordcount).CompressedDataIsDay = True
                                            decompressioninfos(recordcount).UncompressedDataIsDay = True
                                            decompressioninfos(recordcount).FinalDataIsDay = False
                                            normaldatasingleprefix = DateFunctions.MakeDateFileName(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat, datetosave, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FilePrefix, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix)
                                            ftpfiles(recordcount).RemoteDirectory = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteDirectory


                                            ftpdirectorystringorig = ftpfiles(recordcount).RemoteDirectory
                                            ' The year folder comes from the dekad reference
                                            ' rather than from datetosave; every day of one dekad
                                            ' falls in the same year, so they give the same
                                            ' folder.
                                            ftpdirectorystring = DateFunctions.PutYearInPathDateFormat(ftpdirectorystringorig, ref_d_date.Year)
                                            ftpfiles(recordcount).RemoteDirectory = ftpdirectorystring

                                            ftpfiles(recordcount).FileName = normaldatasingleprefix
                                            ftpfiles(recordcount).RemoteHost = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteHost
                                            ftpfiles(recordcount).Username = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Username
                                            ftpfiles(recordcount).Password = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Password
                                            ftpfiles(recordcount).LocalDirectory = WRSITempDir

                                            'determine the compression type 
                                            If parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".zip") Then
                                                decompressioninfos(recordcount).CompressionFormat = "zip"
                                            ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar") Then
                                                decompressioninfos(recordcount).CompressionFormat = "tar"
                                            ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar.gz") Then
                                                decompressioninfos(recordcount).CompressionFormat = "gztar"
                                            ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".gz") Then
                                                decompressioninfos(recordcount).CompressionFormat = "gz"
                                            End If

                                            decompressioninfos(recordcount).CompressedFileDirectory = WRSITempDir
                                            decompressioninfos(recordcount).CompressedFileName = normaldatasingleprefix
                                            ' Both references are kept: the day picks the input
                                            ' file, and the dekad names the output that all of
                                            ' this dekad's daily records share.
                                            decompressioninfos(recordcount).ReferenceDekDate = ref_d_date
                                            decompressioninfos(recordcount).ReferenceDate = datetosave

                                            decompressioninfos(recordcount).FinalDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat
                                            decompressioninfos(recordcount).FinalDataDirectory = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory
                                            decompressioninfos(recordcount).FinalDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix
                                            decompressioninfos(recordcount).FinalDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix
                                            ' Every daily record of this dekad gets the same
                                            ' FinalDataName, which lets the processing dialog
                                            ' combine them into one dekad file, as its "sum_up"
                                            ' mode suggests.
                                            decompressioninfos(recordcount).FinalDataName = decompressioninfos(recordcount).FinalDataDirectory & DateFunctions.MakeDekadDateFileName(decompressioninfos(recordcount).FinalDataDateFormat, decompressioninfos(recordcount).ReferenceDekDate, decompressioninfos(recordcount).FinalDataPrefix, decompressioninfos(recordcount).FinalDataSuffix)

                                            decompressioninfos(recordcount).UncompressedDatadirectory = WRSITempDir
                                            decompressioninfos(recordcount).UncompressedDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataDateFormat
                                            decompressioninfos(recordcount).UncompressedDataFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataFormat
                                            decompressioninfos(recordcount).UncompressedDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataPrefix
                                            decompressioninfos(recordcount).UncompressedDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataSuffix

                                            decompressioninfos(recordcount).UncompressedDataProjection = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataProjection
                                            decompressioninfos(recordcount).DataScaleFactor = parent2children(defaultindex).ftpzipinfos(r).zipInfo.DataScaleFactor

                                            ' Advances the offset from the dekad end for the next
                                            ' day; it is reset to 0 at 362 for each new dekad.
                                            daysinCurrentdek = daysinCurrentdek + 1
                                        Next
                                    ElseIf compdataisday And FinalDataIsPentad Then
                                        ' Day to pentad: same expansion as for dekads, with each
                                        ' day of the pentad queued separately and pointing at one
                                        ' shared pentad output.
                                        DateFunctions.GetPentadStartAndEndDays(refp_date, datepentstart, datepentend)
                                        daysinCurrentpent = 0
                                        For i2 = datepentstart.Day To datepentend.Day
                                            ' With the counter starting at 0, the first record is
                                            ' the pentad's last day and the last is its first day;
                                            ' for example a pentad from day 6 to day 10 yields
                                            ' days 10, 9, 8, 7 and 6.
                                            datetosave = DateFunctions.SubtractDays(datepentend, daysinCurrentpent)
                                            datardjulian = DateFunctions.DMY2JulianDate(datetosave)
                                            recordcount = recordcount + 1
                                            ReDim Preserve ftpfiles(0 To recordcount)
                                            ReDim Preserve decompressioninfos(0 To recordcount)
                                            decompressioninfos(recordcount).CompressedDataIsPentad = False
                                            decompressioninfos(recordcount).UncompressedDataIsPentad = False
                                            decompressioninfos(recordcount).FinalDataIsPentad = True
                                            decompressioninfos(recordcount).CompressedDataIsDay = True
                                            decompressioninfos(recordcount).UncompressedDataIsDay = True
                                            decompressioninfos(recordcount).FinalDataIsDay = False
                                            normaldatasingleprefix = DateFunctions.MakeDateFileName(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat, datetosave, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FilePrefix, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix)
                                            ftpfiles(recordcount).RemoteDirectory = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteDirectory

                                            ftpdirectorystringorig = ftpfiles(recordcount).RemoteDirectory
                                            ' Year comes from the pentad reference, which all of
                                            ' its days share, so the daily files of one pentad are
                                            ' fetched from one remote year folder.
                                            ftpdirectorystring = DateFunctions.PutYearInPathDateFormat(ftpdirectorystringorig, refp_date.Year)
                                            ftpfiles(recordcount).RemoteDirectory = ftpdirectorystring

                                            ftpfiles(recordcount).FileName = normaldatasingleprefix
                                            ftpfiles(recordcount).RemoteHost = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteHost
                                            ftpfiles(recordcount).Username = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Username
                                            ftpfiles(recordcount).Password = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Password
                                            ftpfiles(recordcount).LocalDirectory = WRSITempDir

                                            'determine the compression type 
                                            If parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".zip") Then
                                                decompressioninfos(recordcount).CompressionFormat = "zip"
                                            ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar") Then
                                                decompressioninfos(recordcount).CompressionFormat = "tar"
                                            ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar.gz") Then
                                                decompressioninfos(recordcount).CompressionFormat = "gztar"
                                            ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".gz") Then
                                                decompressioninfos(recordcount).CompressionFormat = "gz"
                                            End If

                                            decompressioninfos(recordcount).CompressedFileDirectory = WRSITempDir
                                            decompressioninfos(recordcount).CompressedFileName = normaldatasingleprefix
                                            decompressioninfos(recordcount).ReferencePentadDate = refp_date
                                            decompressioninfos(recordcount).ReferenceDate = datetosave

                                            decompressioninfos(recordcount).FinalDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat
                                            decompressioninfos(recordcount).FinalDataDirectory = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory
                                            decompressioninfos(recordcount).FinalDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix
                                            decompressioninfos(recordcount).FinalDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix
                                            ' All daily records of one pentad share this name,
                                            ' built with the same inputs as the existence check at
                                            ' 216.
                                            decompressioninfos(recordcount).FinalDataName = decompressioninfos(recordcount).FinalDataDirectory & DateFunctions.MakePentadDateFileName(decompressioninfos(recordcount).FinalDataDateFormat, decompressioninfos(recordcount).ReferencePentadDate, decompressioninfos(recordcount).FinalDataPrefix, decompressioninfos(recordcount).FinalDataSuffix)

                                            decompressioninfos(recordcount).UncompressedDatadirectory = WRSITempDir
                                            decompressioninfos(recordcount).UncompressedDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataDateFormat
                                            decompressioninfos(recordcount).UncompressedDataFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataFormat
                                            decompressioninfos(recordcount).UncompressedDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataPrefix
                                            decompressioninfos(recordcount).UncompressedDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataSuffix
                                            decompressioninfos(recordcount).UncompressedDataProjection = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataProjection
                                            decompressioninfos(recordcount).DataScaleFactor = parent2children(defaultindex).ftpzipinfos(r).zipInfo.DataScaleFactor

                                            daysinCurrentpent = daysinCurrentpent + 1
                                        Next
                                    ElseIf compdataispentad And FinalDataIsPentad Then
                                        ' Pentad to pentad: a single remote pentad file gives a
                                        ' single final pentad file, so one record is added.
                                        recordcount = recordcount + 1
                                        ReDim Preserve ftpfiles(0 To recordcount)
                                        ReDim Preserve decompressioninfos(0 To recordcount)
                                        decompressioninfos(recordcount).CompressedDataIsPentad = True
                                        decompressioninfos(recordcount).UncompressedDataIsPentad = True
                                        decompressioninfos(recordcount).FinalDataIsPentad = True
                                        decompressioninfos(recordcount).CompressedDataIsDay = False
                                        decompressioninfos(recordcount).UncompressedDataIsDay = False
                                        decompressioninfos(recordcount).FinalDataIsDay = False
                                        ' The remote name is built from refp_date in the server's
                                        ' pentad format, and the same string is reused as the
                                        ' compressed file name.
                                        normaldatasingleprefix = DateFunctions.MakePentadDateFileName(parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileDateFormat, refp_date, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FilePrefix, parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix)
                                        ftpfiles(recordcount).RemoteDirectory = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteDirectory
                                        ftpdirectorystringorig = ftpfiles(recordcount).RemoteDirectory
                                        ftpdirectorystring = DateFunctions.PutYearInPathDateFormat(ftpdirectorystringorig, refp_date.Year)
                                        ftpfiles(recordcount).RemoteDirectory = ftpdirectorystring

                                        ftpfiles(recordcount).FileName = normaldatasingleprefix
                                        ftpfiles(recordcount).RemoteHost = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.RemoteHost
                                        ftpfiles(recordcount).Username = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Username
                                        ftpfiles(recordcount).Password = parent2children(defaultindex).ftpzipinfos(r).ftpInfo.Password
                                        ftpfiles(recordcount).LocalDirectory = WRSITempDir

                                        'determine the compression type 
                                        If parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".zip") Then
                                            decompressioninfos(recordcount).CompressionFormat = "zip"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar") Then
                                            decompressioninfos(recordcount).CompressionFormat = "tar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".tar.gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gztar"
                                        ElseIf parent2children(defaultindex).ftpzipinfos(r).ftpInfo.FileSuffix.Trim.ToLower.EndsWith(".gz") Then
                                            decompressioninfos(recordcount).CompressionFormat = "gz"
                                        End If

                                        decompressioninfos(recordcount).CompressedFileDirectory = WRSITempDir
                                        decompressioninfos(recordcount).CompressedFileName = normaldatasingleprefix
                                        decompressioninfos(recordcount).ReferencePentadDate = refp_date

                                        decompressioninfos(recordcount).FinalDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDateFormat
                                        decompressioninfos(recordcount).FinalDataDirectory = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataDirectory
                                        decompressioninfos(recordcount).FinalDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataPrefix
                                        decompressioninfos(recordcount).FinalDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.FinalDataSuffix
                                        decompressioninfos(recordcount).FinalDataName = decompressioninfos(recordcount).FinalDataDirectory & DateFunctions.MakePentadDateFileName(decompressioninfos(recordcount).FinalDataDateFormat, decompressioninfos(recordcount).ReferencePentadDate, decompressioninfos(recordcount).FinalDataPrefix, decompressioninfos(recordcount).FinalDataSuffix)

                                        decompressioninfos(recordcount).UncompressedDatadirectory = WRSITempDir
                                        decompressioninfos(recordcount).UncompressedDataDateFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataDateFormat
                                        decompressioninfos(recordcount).UncompressedDataFormat = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataFormat
                                        decompressioninfos(recordcount).UncompressedDataPrefix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataPrefix
                                        decompressioninfos(recordcount).UncompressedDataSuffix = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataSuffix
                                        decompressioninfos(recordcount).UncompressedDataProjection = parent2children(defaultindex).ftpzipinfos(r).zipInfo.UncompressedDataProjection
                                        decompressioninfos(recordcount).DataScaleFactor = parent2children(defaultindex).ftpzipinfos(r).zipInfo.DataScaleFactor
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
            Next

            ' When nothing is queued, because every target exists without overwrite or no entry
            ' matched, the dialog is never shown and the method returns quietly.
            If recordcount > 0 Then
                ' These flags from the options tell the dialog that earlier stages may already be
                ' done, so it can skip downloading or extracting.
                formviewer.DataReader_DataAlreadyDownloaded = downloadinginfo.DataAlreadyDownloaded
                formviewer.DataReader_DataAlreadyExtracted = downloadinginfo.DataAlreadyExtracted

                formviewer.DataReader_MyDataFolder = downloadinginfo.DataFolder
                ' This string selects the dialog's processing mode for the full chain of
                ' downloading, extracting, and then renaming or summing.
                formviewer.processfunction = "download-extract-rename-or-sum_up"

                ' The arrays are handed over whole, element 0 included, so the dialog has to read
                ' them from index 1, matching how they were filled.
                formviewer.allftpdownloadinfo = ftpfiles
                formviewer.alldecompressioninfo = decompressioninfos
                ' ShowDialog is modal, so the method returns only after the dialog closes, and the
                ' Using block then disposes it.
                formviewer.ShowDialog()
            Else

            End If
        End If
        End Using
    End Sub

End Module
