' Runs a per-entry pipeline that downloads an archive over FTP and extracts it. It then either
' hands the extracted files to RenameReprojectProcess or sums daily BIL rasters into one dekadal
' or pentadal file. Entries come from two parallel arrays, alldecompressioninfo and
' allftpdownloadinfo, read with the same index starting at 1, so both must cover that range.
' Connection details travel through class-level fields set just before downloadProcess() runs, and
' the extracted file names flow as an array into the rename step. ThreadComplete is cleared at the
' start and set only after the loop, so a caller checking it sees True only once every entry was
' handled without an escaping exception.
Imports System
Imports System.IO
Imports System.Security.Permissions
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Management

Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    Partial Public Class WrapFTPfunctions

        ''' <summary>
        ''' Honours data a data reader may already have fetched or unpacked:
        ''' DataReader_DataAlreadyDownloaded and DataReader_DataAlreadyExtracted let it skip the
        ''' download, the extraction or both, and they choose the folder the archive is read from.
        ''' </summary>
        Public Sub DownloadDecompressRenameOrSumUpFiles()
            ' Cleared first so that a True value can only come from the end of this run; any
            ' exception that escapes the loop leaves it False.
            ThreadComplete = False

            Dim success As Boolean
            Dim tfwname As String
            Dim decompressedFiles() As String
            Dim i As Integer
            ' Multiplied by each entry's DataScaleFactor and passed to ImageListFunctions when
            ' summing days; with a factor of 10 the argument is 5000.
            Dim cellsize As Integer = 500
            ' Passed to RenameReprojectProcess only in the day-to-day branch; with these starting
            ' values that call gets the same True and False the other branches pass as literals.
            Dim alreadyProjected As Boolean = False
            Dim projectFiles As Boolean = True
            ' Filled by GetDekadStartAndEndDays and GetPentadStartAndEndDays and used to list the
            ' days of the reference period.
            Dim dekEndDate, dekStartDate As ADate
            Dim penEndDate, penStartDate As ADate
            ' Headers and arrays are declared outside the loop, so each day-summing entry
            ' overwrites what an earlier entry left in them.
            Dim fileHeader As gisfunctions.gisTypes.BilHeader
            Dim dekadArray() As Int16
            Dim dekadArraySingle() As Single
            Dim penFileHeader As gisfunctions.gisTypes.BilHeader
            Dim pentadArray() As Int16
            Dim pentadArraySingle() As Single

            ' Index 0 of both arrays is skipped; allftpdownloadinfo is read with the same index,
            ' so it must hold at least as many entries as alldecompressioninfo.
            For i = 1 To alldecompressioninfo.GetUpperBound(0)
                ' downloadProcess() takes no arguments, so entry i's connection settings are
                ' copied into these class-level fields right before it is called.
                host = allftpdownloadinfo(i).RemoteHost
                remoteDir = allftpdownloadinfo(i).RemoteDirectory
                remoteFileName = allftpdownloadinfo(i).FileName
                localDir = allftpdownloadinfo(i).LocalDirectory
                username = allftpdownloadinfo(i).Username
                password = allftpdownloadinfo(i).Password
                theProcess = "Downloading"

                ' When the data is already on disk the download is skipped and counted as a
                ' success.
                If DataReader_DataAlreadyDownloaded = True Then
                    success = True
                Else
                    success = downloadProcess()
                End If
                ' A failed download skips extraction and every later step for this entry; the loop
                ' moves on to the next one.
                If success = True Then
                    theProcess = "Extracting " & alldecompressioninfo(i).CompressedFileName & ". Please wait"
                    ' Three cases: downloaded but not extracted reads the archive from
                    ' DataReader_MyDataFolder; not downloaded reads it from
                    ' CompressedFileDirectory; downloaded and extracted runs no extraction, so
                    ' decompressedFiles keeps what it held from an earlier entry, or Nothing on
                    ' the first one.
                    If DataReader_DataAlreadyDownloaded = True And DataReader_DataAlreadyExtracted = False Then
                        ' The folder is joined to the archive name by plain concatenation, so a
                        ' trailing backslash is added: data plus x.zip must give data\x.zip.
                        If Not (DataReader_MyDataFolder.EndsWith("\") = True) Then DataReader_MyDataFolder = DataReader_MyDataFolder & "\"
                        decompressedFiles = extractprocess(alldecompressioninfo(i).CompressionFormat, DataReader_MyDataFolder & alldecompressioninfo(i).CompressedFileName, alldecompressioninfo(i).UncompressedDatadirectory)
                    ElseIf DataReader_DataAlreadyDownloaded = False Then
                        decompressedFiles = extractprocess(alldecompressioninfo(i).CompressionFormat, alldecompressioninfo(i).CompressedFileDirectory & alldecompressioninfo(i).CompressedFileName, alldecompressioninfo(i).UncompressedDatadirectory)
                    End If
                    ' When extraction was done earlier the files are taken to be in
                    ' DataReader_MyDataFolder, so the entry's uncompressed directory is redirected
                    ' there for the rename and summing steps.
                    If DataReader_DataAlreadyExtracted = True Then alldecompressioninfo(i).UncompressedDatadirectory = DataReader_MyDataFolder
                    ' Only the first matching flag is used: an entry marked both dekad and day is
                    ' handled as dekad.
                    If alldecompressioninfo(i).UncompressedDataIsDekad = True Then
                        ' A Nothing decompressedFiles makes GetUpperBound throw
                        ' NullReferenceException; the empty Catch swallows it, and any such
                        ' exception from RenameReprojectProcess, so the entry is skipped without
                        ' stopping the loop.
                        Try
                            ' An upper bound of 0 means the array has only slot 0, which is
                            ' treated as no extracted files, so nothing is renamed.
                            If Not (decompressedFiles.GetUpperBound(0) = 0) Then
                                ' The third argument of RenameReprojectProcess is True only when
                                ' unbiasing is on and both reference rasters exist under the
                                ' region's unbiasing folder; a missing file falls back to False
                                ' rather than failing.
                                If Not (WRSI.UserModelSettings.UnbiasWhenDownloading = False) Then
                                    ' Only these two files are tested as evidence that the dekadal
                                    ' reference set is present; other files in those folders are
                                    ' not checked.
                                    If IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimdk\fclimdk36.bil") = True AndAlso IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg\rfeavg01.bil") = True Then
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), True, True, False)
                                    Else
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                    End If
                                Else
                                    RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                End If
                            End If
                        Catch ex As NullReferenceException
                        End Try
                    ElseIf alldecompressioninfo(i).UncompressedDataIsPentad = True Then
                        Try
                            If Not (decompressedFiles.GetUpperBound(0) = 0) Then
                                If Not (WRSI.UserModelSettings.UnbiasWhenDownloading = False) Then
                                    ' Same test as the dekad branch, using the pentadal reference
                                    ' folders.
                                    If IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimpt\fclimpt72.bil") = True AndAlso IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavgpt\rfeavgpt01.bil") = True Then
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), True, True, False)
                                    Else
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                    End If
                                Else
                                    RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                End If
                            End If
                        Catch ex As NullReferenceException
                        End Try
                    ElseIf alldecompressioninfo(i).UncompressedDataIsMonth = True Then
                        Try
                            If Not (decompressedFiles.GetUpperBound(0) = 0) Then
                                If Not (WRSI.UserModelSettings.UnbiasWhenDownloading = False) Then
                                    ' Same test again for monthly data, using the monthly
                                    ' reference folders.
                                    If IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclim_month\fclim_month12.bil") = True AndAlso IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg_month\rfeavg_month01.bil") = True Then
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), True, True, False)
                                    Else
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                    End If
                                Else
                                    RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                End If
                            End If
                        Catch ex As NullReferenceException
                        End Try
                    ElseIf alldecompressioninfo(i).UncompressedDataIsDay = True And alldecompressioninfo(i).FinalDataIsDay = True Then
                        ' Day files that stay daily go straight to the rename step, with no
                        ' unbiasing.
                        Try
                            If Not (decompressedFiles.GetUpperBound(0) = 0) Then
                                RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, projectFiles, alreadyProjected)
                            End If

                        Catch ex As NullReferenceException
                        End Try

                    ElseIf alldecompressioninfo(i).UncompressedDataIsDay = True And alldecompressioninfo(i).FinalDataIsDekad = True Then
                        ' Builds the daily file list for the dekad containing ReferenceDekDate;
                        ' the start and end days come back through dekStartDate and dekEndDate.
                        DateFunctions.GetDekadStartAndEndDays(alldecompressioninfo(i).ReferenceDekDate, dekStartDate, dekEndDate)
                        Dim datIn_1 As ADate
                        datIn_1.Year = dekStartDate.Year
                        ' Year and month come from the start date only, so every generated day
                        ' falls in the start day's month.
                        datIn_1.Month = dekStartDate.Month
                        ' The upper bound is the day count and slot 0 stays empty: days 11 to 20
                        ' give an upper bound of 10, and x from 1 to 10 yields days 11 through 20.
                        Dim daysInDekad(dekEndDate.Day - dekStartDate.Day + 1) As String
                        Dim x As Integer
                        With alldecompressioninfo(i)
                            For x = 1 To daysInDekad.GetUpperBound(0)
                                datIn_1.Day = dekStartDate.Day + x - 1
                                ' Each path is the uncompressed directory plus a name built from
                                ' the entry's date format, prefix and suffix, so the directory
                                ' string must end with its separator.
                                daysInDekad(x) = .UncompressedDatadirectory & DateFunctions.MakeDateFileName(.UncompressedDataDateFormat, datIn_1, .UncompressedDataPrefix, .UncompressedDataSuffix)
                            Next
                            Dim allDaysExist As Boolean = True

                            ' Any one missing day cancels the sum for this entry with no message,
                            ' so partial periods are never written.
                            For x = 1 To daysInDekad.GetUpperBound(0)
                                If IO.File.Exists(daysInDekad(x)) = False Then allDaysExist = False
                            Next
                            If allDaysExist = True Then
                                Dim dataScaleFactor As Int16 = 100
                                ' The output name is built from the reference dekad date, not from
                                ' the individual days.
                                tfwname = .FinalDataDirectory & DateFunctions.MakeDekadDateFileName(.FinalDataDateFormat, .ReferenceDekDate, .FinalDataPrefix, .FinalDataSuffix)
                                ConsoleMessage = "Summing up files to make a dekadal file..." & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                                ' Sums the day rasters into dekadArraySingle and fills fileHeader;
                                ' 500 times DataScaleFactor and 10000 are passed as the last two
                                ' arguments.
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctions(daysInDekad, "sum", dekadArraySingle, fileHeader, CInt(cellsize * .DataScaleFactor), 10000)
                                ' With a factor other than 1, the sum goes to Int16 through
                                ' ImageDivide with -9999 as its last argument; with a factor of 1
                                ' it is converted to 16-bit directly.
                                If Not (.DataScaleFactor = 1) Then
                                    ConsoleMessage = "Dividing output dekad file by data scale factor of " & .DataScaleFactor & " ... " & vbNewLine
                                    ConsoleMessageLog &= ConsoleMessage
                                    gisfunctions.ImageAlgebraFunctions.ImageDivide(dekadArraySingle, .DataScaleFactor, dekadArray, -9999)
                                Else
                                    gisfunctions.ChangeDataPrecision.ConvertTo16bit(dekadArraySingle, dekadArray)
                                End If
                                ' Set after ImageListFunctions has filled the header, so this
                                ' value replaces whatever byte order it held before the file is
                                ' written.
                                fileHeader.byteorder = "I"

                                ' Creates the output folder if needed; the call does nothing when
                                ' the folder already exists.
                                Directory.CreateDirectory(.FinalDataDirectory)
                                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(tfwname, dekadArray, fileHeader)
                                ConsoleMessage = "Created file: " & Path.GetFileName(tfwname) & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                            End If
                        End With
                    ElseIf alldecompressioninfo(i).UncompressedDataIsDay = True And alldecompressioninfo(i).FinalDataIsPentad = True Then
                        ' Pentad counterpart of the dekad branch, with its own date range, array
                        ' and header.
                        DateFunctions.GetPentadStartAndEndDays(alldecompressioninfo(i).ReferencePentadDate, penStartDate, penEndDate)
                        Dim datIn_1 As ADate
                        datIn_1.Year = penStartDate.Year
                        datIn_1.Month = penStartDate.Month
                        ' Same sizing rule: a pentad from day 1 to day 5 gives an upper bound of
                        ' 5, with slot 0 unused.
                        Dim daysInPentad(penEndDate.Day - penStartDate.Day + 1) As String
                        Dim x As Integer
                        With alldecompressioninfo(i)
                            For x = 1 To daysInPentad.GetUpperBound(0)
                                datIn_1.Day = penStartDate.Day + x - 1
                                daysInPentad(x) = .UncompressedDatadirectory & DateFunctions.MakeDateFileName(.UncompressedDataDateFormat, datIn_1, .UncompressedDataPrefix, .UncompressedDataSuffix)
                            Next
                            Dim allDaysExist As Boolean = True

                            For x = 1 To daysInPentad.GetUpperBound(0)
                                If IO.File.Exists(daysInPentad(x)) = False Then allDaysExist = False
                            Next
                            If allDaysExist = True Then
                                Dim dataScaleFactor As Int16 = 100
                                tfwname = .FinalDataDirectory & DateFunctions.MakePentadDateFileName(.FinalDataDateFormat, .ReferencePentadDate, .FinalDataPrefix, .FinalDataSuffix)
                                ConsoleMessage = "Summing up files to make a pentadal file..." & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                                ' Same extra arguments as the dekad sum: 500 times
                                ' DataScaleFactor, then 10000.
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctions(daysInPentad, "sum", pentadArraySingle, penFileHeader, CInt(cellsize * .DataScaleFactor), 10000)
                                If Not (.DataScaleFactor = 1) Then
                                    ConsoleMessage = "Dividing output pentad file by data scale factor of " & .DataScaleFactor & " ... " & vbNewLine
                                    ConsoleMessageLog &= ConsoleMessage
                                    gisfunctions.ImageAlgebraFunctions.ImageDivide(pentadArraySingle, .DataScaleFactor, pentadArray, -9999)
                                Else
                                    gisfunctions.ChangeDataPrecision.ConvertTo16bit(pentadArraySingle, pentadArray)
                                End If
                                ' Replaces the byte order from the summed header before writing.
                                penFileHeader.byteorder = "I"

                                Directory.CreateDirectory(.FinalDataDirectory)
                                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(tfwname, pentadArray, penFileHeader)
                                ConsoleMessage = "Created file: " & Path.GetFileName(tfwname) & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                            End If
                        End With
                    End If

                End If
            Next
            ' Reached only if no exception escaped the loop; by then each entry has been processed
            ' or skipped.
            ThreadComplete = True
        End Sub

        ''' <summary>
        ''' Runs the download, extract, rename and sum pipeline without the data-reader shortcuts:
        ''' every entry is downloaded and extracted from CompressedFileDirectory. Only dekad
        ''' unbiasing is tested, entries whose uncompressed data is pentad or monthly reach no
        ''' branch unless also flagged as daily, and day sums call ImageListFunctions with four
        ''' arguments.
        ''' </summary>
        Public Sub DownloadDecompressRenameOrSumUpFiles_old()
            ' Cleared first and set again only after the loop, so an escaping exception leaves it
            ' False.
            ThreadComplete = False

            Dim success As Boolean
            Dim tfwname As String
            Dim decompressedFiles() As String
            Dim i As Integer
            Dim alreadyProjected As Boolean = False
            Dim projectFiles As Boolean = True
            Dim dekEndDate, dekStartDate As ADate
            Dim penEndDate, penStartDate As ADate
            Dim fileHeader As gisfunctions.gisTypes.BilHeader
            Dim dekadArray() As Int16
            Dim dekadArraySingle() As Single
            Dim penFileHeader As gisfunctions.gisTypes.BilHeader
            Dim pentadArray() As Int16
            Dim pentadArraySingle() As Single

            ' Same paired indexing from 1 over alldecompressioninfo and allftpdownloadinfo.
            For i = 1 To alldecompressioninfo.GetUpperBound(0)
                host = allftpdownloadinfo(i).RemoteHost
                remoteDir = allftpdownloadinfo(i).RemoteDirectory
                remoteFileName = allftpdownloadinfo(i).FileName
                localDir = allftpdownloadinfo(i).LocalDirectory
                username = allftpdownloadinfo(i).Username
                password = allftpdownloadinfo(i).Password
                theProcess = "Downloading"
                ' Always downloads; a False result skips the entry.
                success = downloadProcess()
                If success = True Then
                    theProcess = "Extracting " & alldecompressioninfo(i).CompressedFileName & ". Please wait"
                    ' Extraction always reads the archive from CompressedFileDirectory joined by
                    ' concatenation, so that string must end with a separator.
                    decompressedFiles = extractprocess(alldecompressioninfo(i).CompressionFormat, alldecompressioninfo(i).CompressedFileDirectory & alldecompressioninfo(i).CompressedFileName, alldecompressioninfo(i).UncompressedDatadirectory)

                    If alldecompressioninfo(i).UncompressedDataIsDekad = True Then
                        Try
                            ' A Nothing result makes GetUpperBound throw NullReferenceException,
                            ' which the empty Catch swallows; an upper bound of 0 is treated as no
                            ' files.
                            If Not (decompressedFiles.GetUpperBound(0) = 0) Then
                                ' The unbiasing argument is True only when unbiasing is enabled
                                ' and both dekadal reference rasters exist.
                                If Not (WRSI.UserModelSettings.UnbiasWhenDownloading = False) Then
                                    If IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimdk\fclimdk36.bil") = True AndAlso IO.File.Exists(WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg\rfeavg01.bil") = True Then
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), True, True, False)
                                    Else
                                        RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                    End If
                                Else
                                    RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, True, False)
                                End If
                            End If
                        Catch ex As NullReferenceException
                        End Try
                    ElseIf alldecompressioninfo(i).UncompressedDataIsDay = True And alldecompressioninfo(i).FinalDataIsDay = True Then
                        Try
                            If Not (decompressedFiles.GetUpperBound(0) = 0) Then
                                ' Daily output gets no unbiasing; projectFiles and
                                ' alreadyProjected still hold True and False.
                                RenameReprojectProcess(decompressedFiles, alldecompressioninfo(i), False, projectFiles, alreadyProjected)
                            End If

                        Catch ex As NullReferenceException
                        End Try

                    ElseIf alldecompressioninfo(i).UncompressedDataIsDay = True And alldecompressioninfo(i).FinalDataIsDekad = True Then
                        DateFunctions.GetDekadStartAndEndDays(alldecompressioninfo(i).ReferenceDekDate, dekStartDate, dekEndDate)
                        Dim datIn_1 As ADate
                        datIn_1.Year = dekStartDate.Year
                        datIn_1.Month = dekStartDate.Month
                        ' The upper bound equals the number of days, with slot 0 unused; days 21
                        ' to 31 give 11 paths at indices 1 to 11.
                        Dim daysInDekad(dekEndDate.Day - dekStartDate.Day + 1) As String
                        Dim x As Integer
                        With alldecompressioninfo(i)
                            For x = 1 To daysInDekad.GetUpperBound(0)
                                datIn_1.Day = dekStartDate.Day + x - 1
                                daysInDekad(x) = .UncompressedDatadirectory & DateFunctions.MakeDateFileName(.UncompressedDataDateFormat, datIn_1, .UncompressedDataPrefix, .UncompressedDataSuffix)
                            Next
                            Dim allDaysExist As Boolean = True

                            For x = 1 To daysInDekad.GetUpperBound(0)
                                ' One missing day stops the sum for this entry.
                                If IO.File.Exists(daysInDekad(x)) = False Then allDaysExist = False
                            Next
                            If allDaysExist = True Then
                                Dim dataScaleFactor As Int16 = 100
                                tfwname = .FinalDataDirectory & DateFunctions.MakeDekadDateFileName(.FinalDataDateFormat, .ReferenceDekDate, .FinalDataPrefix, .FinalDataSuffix)
                                ConsoleMessage = "Summing up files to make a dekadal file..." & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                                ' Four-argument form: no size or 10000 argument is passed here.
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctions(daysInDekad, "sum", dekadArraySingle, fileHeader)
                                If Not (.DataScaleFactor = 1) Then
                                    ConsoleMessage = "Dividing output dekad file by data scale factor of " & .DataScaleFactor & " ... " & vbNewLine
                                    ConsoleMessageLog &= ConsoleMessage
                                    gisfunctions.ImageAlgebraFunctions.ImageDivide(dekadArraySingle, .DataScaleFactor, dekadArray, -9999)
                                Else
                                    gisfunctions.ChangeDataPrecision.ConvertTo16bit(dekadArraySingle, dekadArray)
                                End If
                                ' The byte order is forced after the header comes back from the
                                ' sum.
                                fileHeader.byteorder = "I"

                                Directory.CreateDirectory(.FinalDataDirectory)
                                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(tfwname, dekadArray, fileHeader)
                                ConsoleMessage = "Created file: " & Path.GetFileName(tfwname) & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                            End If
                        End With
                    ElseIf alldecompressioninfo(i).UncompressedDataIsDay = True And alldecompressioninfo(i).FinalDataIsPentad = True Then
                        ' Pentad counterpart of the dekad branch, using the pentad date range and
                        ' its own array and header.
                        DateFunctions.GetPentadStartAndEndDays(alldecompressioninfo(i).ReferencePentadDate, penStartDate, penEndDate)
                        Dim datIn_1 As ADate
                        datIn_1.Year = penStartDate.Year
                        datIn_1.Month = penStartDate.Month
                        Dim daysInPentad(penEndDate.Day - penStartDate.Day + 1) As String
                        Dim x As Integer
                        With alldecompressioninfo(i)
                            For x = 1 To daysInPentad.GetUpperBound(0)
                                datIn_1.Day = penStartDate.Day + x - 1
                                daysInPentad(x) = .UncompressedDatadirectory & DateFunctions.MakeDateFileName(.UncompressedDataDateFormat, datIn_1, .UncompressedDataPrefix, .UncompressedDataSuffix)
                            Next
                            Dim allDaysExist As Boolean = True

                            For x = 1 To daysInPentad.GetUpperBound(0)
                                If IO.File.Exists(daysInPentad(x)) = False Then allDaysExist = False
                            Next
                            If allDaysExist = True Then
                                Dim dataScaleFactor As Int16 = 100
                                ' The output file is named from ReferencePentadDate.
                                tfwname = .FinalDataDirectory & DateFunctions.MakePentadDateFileName(.FinalDataDateFormat, .ReferencePentadDate, .FinalDataPrefix, .FinalDataSuffix)
                                ConsoleMessage = "Summing up files to make a pentadal file..." & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctions(daysInPentad, "sum", pentadArraySingle, penFileHeader)
                                If Not (.DataScaleFactor = 1) Then
                                    ConsoleMessage = "Dividing output dekad file by data scale factor of " & .DataScaleFactor & " ... " & vbNewLine
                                    ConsoleMessageLog &= ConsoleMessage
                                    gisfunctions.ImageAlgebraFunctions.ImageDivide(pentadArraySingle, .DataScaleFactor, pentadArray, -9999)
                                Else
                                    gisfunctions.ChangeDataPrecision.ConvertTo16bit(pentadArraySingle, pentadArray)
                                End If
                                penFileHeader.byteorder = "I"

                                ' Ensures the output folder exists before writing.
                                Directory.CreateDirectory(.FinalDataDirectory)
                                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(tfwname, pentadArray, penFileHeader)
                                ConsoleMessage = "Created file: " & Path.GetFileName(tfwname) & vbNewLine
                                ConsoleMessageLog &= ConsoleMessage
                            End If
                        End With
                    End If

                End If
            Next
            ' Signals completion only when the loop ended without an escaping exception.
            ThreadComplete = True
        End Sub

    End Class

End Class
