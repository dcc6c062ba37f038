Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports Ionic.Zip
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar

Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hands the fields the caller set on the form to the wrapper and runs the job that
    ''' processfunction names. A window opened with ShowDialog runs it on a thread kept in
    ''' process_threads, so the timer shows its progress and Cancel can abort it. A window opened
    ''' with Show runs it here, before Show returns, because those callers close the window right
    ''' after Show and the maps the job opens must live on the program's own thread.
    ''' </summary>
    Private Sub ConsoleWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim job As ThreadStart
        UsePublicMessage = False
        wrapper.ParentForm = Me
        wrapper.allftpdownloadinfo = allftpdownloadinfo
        wrapper.alldecompressioninfo = alldecompressioninfo
        wrapper.DataReader_MyDataFolder = DataReader_MyDataFolder
        wrapper.DataReader_DataAlreadyDownloaded = DataReader_DataAlreadyDownloaded
        wrapper.DataReader_DataAlreadyExtracted = DataReader_DataAlreadyExtracted
        ' The timer lower-cases theProcess, so it must not stay Nothing.
        If wrapper.theProcess = "" Then wrapper.theProcess = processfunction
        Select Case processfunction
            Case "WRSIbatch" : job = AddressOf wrapper.BatchPlayer
            Case "download-extract-rename-or-sum_up" : job = AddressOf wrapper.DownloadDecompressRenameOrSumUpFiles
            Case "extract" : job = AddressOf wrapper.DecompressFiles
            Case "extract-rename", "extract_adds_daily_ppt", "extract_adds_daily_pet" : job = AddressOf wrapper.DecompressRenameFiles
            Case "performgridlistoperationswitharray" : job = AddressOf wrapper.PerformGridListOperationWithArray
            Case "performclusteringwitharray" : job = AddressOf wrapper.PerformClusteringWithArray
            Case "performreclasswitharray" : job = AddressOf wrapper.PerformReclassWithArray
            Case "extractgridstatswitharray" : job = AddressOf wrapper.ExtractImageStatsWithArray
            Case "validate1rfe" : job = AddressOf wrapper.Validate1RFE
            Case "viewrainfallsummaries" : job = AddressOf wrapper.ViewRainfallSummaries
            Case Else : Exit Sub
        End Select
        If Modal Then
            ReDim process_threads(thisprocess)
            process_threads(thisprocess) = New Thread(job)
            ' The jobs open message boxes and map viewers, which need a single-threaded apartment.
            process_threads(thisprocess).SetApartmentState(ApartmentState.STA)
            process_threads(thisprocess).IsBackground = True
            process_threads(thisprocess).Start()
        Else
            job()
        End If
        Timer1.Start()
    End Sub

    Partial Public Class WrapFTPfunctions

        Private Sub ConsoleMessage2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConsoleMessage2.TextChanged
            ConsoleMessageLog = ConsoleMessage2.Text
        End Sub

        ''' <summary>
        ''' Adds a line to both logs: the batch player keeps the whole log in ConsoleMessage, the
        ''' download loop in ConsoleMessageLog. While UsePublicMessage is set the window shows
        ''' WRSI.PublicMessage instead, so the line goes there too.
        ''' </summary>
        Private Sub AddToLog(ByVal amessage As String)
            ConsoleMessage &= amessage & vbCrLf
            ConsoleMessageLog &= amessage & vbCrLf
            If UsePublicMessage Then WRSI.PublicMessage &= amessage & vbCrLf
        End Sub

        ''' <summary>
        ''' Processfunction "extract": unpacks every archive of alldecompressioninfo.
        ''' </summary>
        Public Sub DecompressFiles()
            DecompressFilesWithoutThreadReference()
            ThreadComplete = True
        End Sub

        ''' <summary>
        ''' Unpacks each archive of alldecompressioninfo, from index 1, into its
        ''' UncompressedDatadirectory. It leaves ThreadComplete alone, so the batch player can call
        ''' it in the middle of a run.
        ''' </summary>
        Public Sub DecompressFilesWithoutThreadReference()
            For i As Integer = 1 To alldecompressioninfo.GetUpperBound(0)
                With alldecompressioninfo(i)
                    extractprocess(.CompressionFormat, .CompressedFileDirectory & .CompressedFileName, .UncompressedDatadirectory)
                End With
            Next
        End Sub

        ''' <summary>
        ''' Processfunctions "extract-rename" and "extract_adds_daily_ppt/pet": unpacks every archive
        ''' and moves its files to the final dataset names.
        ''' </summary>
        Public Sub DecompressRenameFiles()
            For i As Integer = 1 To alldecompressioninfo.GetUpperBound(0)
                With alldecompressioninfo(i)
                    RenameReprojectProcess(extractprocess(.CompressionFormat, .CompressedFileDirectory & .CompressedFileName, .UncompressedDatadirectory), alldecompressioninfo(i), False, True, False)
                End With
            Next
            ThreadComplete = True
        End Sub

        ''' <summary>
        ''' Unpacks one archive into outdir (made if missing), keeping the folders stored in it.
        ''' The format is zip, gz (one gzipped file), tar or gztar (.tar.gz). Returns the unpacked
        ''' files from index 1, so an upper bound of 0 means nothing was unpacked. A failure is
        ''' logged and the files unpacked before it are returned.
        ''' </summary>
        Public Function extractprocess(ByVal format As String, ByVal archivefile As String, ByVal outdir As String) As String()
            Dim files As New List(Of String) From {Nothing}
            Try
                Directory.CreateDirectory(outdir)
                Select Case LCase(format)
                    Case "zip"
                        Using zip As ZipFile = ZipFile.Read(archivefile)
                            For Each entry As ZipEntry In zip
                                entry.Extract(outdir, ExtractExistingFileAction.OverwriteSilently)
                                If Not entry.IsDirectory Then files.Add(Path.Combine(outdir, entry.FileName))
                            Next
                        End Using
                    Case "gz"
                        Dim unpackedfile As String = Path.Combine(outdir, Path.GetFileNameWithoutExtension(archivefile))
                        Using gz As New GZipInputStream(File.OpenRead(archivefile)), unpacked As FileStream = File.Create(unpackedfile)
                            gz.CopyTo(unpacked)
                        End Using
                        files.Add(unpackedfile)
                    Case "tar", "gztar"
                        Dim archive As Stream = File.OpenRead(archivefile)
                        If LCase(format) = "gztar" Then archive = New GZipInputStream(archive)
                        Using tar As New TarInputStream(archive, System.Text.Encoding.UTF8)
                            Dim entry As TarEntry = tar.GetNextEntry
                            Do Until entry Is Nothing
                                If Not entry.IsDirectory Then
                                    Dim unpackedfile As String = Path.Combine(outdir, entry.Name)
                                    Directory.CreateDirectory(Path.GetDirectoryName(unpackedfile))
                                    Using unpacked As FileStream = File.Create(unpackedfile)
                                        tar.CopyEntryContents(unpacked)
                                    End Using
                                    files.Add(unpackedfile)
                                End If
                                entry = tar.GetNextEntry
                            Loop
                        End Using
                End Select
                AddToLog("Extracted " & files.Count - 1 & " file(s) from " & Path.GetFileName(archivefile))
            Catch ex As Exception
                AddToLog("Could not extract " & Path.GetFileName(archivefile) & ": " & ex.Message)
            End Try
            Return files.ToArray
        End Function

        ''' <summary>
        ''' Fetches remoteFileName from host and remoteDir into localDir: over HTTP when host starts
        ''' with http, otherwise over FTP. A port is written in host (ftp://server:2121). Keeps
        ''' localFile and totalFileSize (-9999, unknown, over HTTP) up to date for the timer.
        ''' Returns False, with the reason in the log, when the transfer fails.
        ''' </summary>
        Public Function downloadProcess() As Boolean
            localFile = localDir & remoteFileName
            Try
                If host.ToLower.StartsWith("http") Then
                    totalFileSize = -9999
                    Dim httpClient As New HTTPClient
                    httpClient.GetFile(host, remoteDir, remoteFileName, localDir, username, password)
                Else
                    Dim ftpClient As New FTPClient
                    totalFileSize = ftpClient.GetFileSize(host, remoteDir, remoteFileName, localDir, username, password)
                    ftpClient.GetFile(host, remoteDir, remoteFileName, localDir, username, password)
                End If
                AddToLog("Downloaded " & remoteFileName)
                Return True
            Catch ex As Exception
                AddToLog("Could not download " & host & remoteDir & remoteFileName & ": " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Moves the unpacked files of one archive to their final dataset names in
        ''' FinalDataDirectory. The period comes from the reference date of the final date format's
        ''' interval; when that is not set it is read from the file name (dekads with the
        ''' uncompressed format and prefix, days from the digits). Only files named by the
        ''' uncompressed prefix, format and suffix are taken (any file when no format is given),
        ''' and each keeps its extension, so a .bil moves with its .hdr. Windisp images are
        ''' reprojected onto the analysis region's grid when project is set and they are not
        ''' already projected. With unbias the .bil is unbiased into its final name with the
        ''' region's unbiasing grids, which the caller has checked.
        ''' </summary>
        Public Sub RenameReprojectProcess(ByVal files() As String, ByVal info As compressionDataInfo, ByVal unbias As Boolean, ByVal project As Boolean, ByVal alreadyProjected As Boolean)
            Dim unpackedname, finalname, fclimfile, rfeavgfile, target As String
            Dim unbiasingdir As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\"
            With info
                Directory.CreateDirectory(.FinalDataDirectory)
                For i As Integer = 1 To files.GetUpperBound(0)
                    If DateFunctions.IsDateFormatDekadal(.FinalDataDateFormat) Then
                        Dim adekad As DekDate = .ReferenceDekDate
                        If adekad.Year = 0 Then
                            ' A file not named with the prefix and date format is no dated grid.
                            Try
                                adekad = GetDekadFromFileName(files(i), .UncompressedDataDateFormat, .UncompressedDataPrefix)
                            Catch ex As Exception
                                Continue For
                            End Try
                        End If
                        unpackedname = DateFunctions.MakeDekadDateFileName(.UncompressedDataDateFormat, adekad, .UncompressedDataPrefix, .UncompressedDataSuffix)
                        finalname = DateFunctions.MakeDekadDateFileName(.FinalDataDateFormat, adekad, .FinalDataPrefix, .FinalDataSuffix)
                        fclimfile = unbiasingdir & "fclimdk\" & DateFunctions.MakeDekadDateFileName("EK", adekad, "fclimdk", ".bil")
                        rfeavgfile = unbiasingdir & "rfeavg\" & DateFunctions.MakeDekadDateFileName("EK", adekad, "rfeavg", ".bil")
                    ElseIf DateFunctions.IsDateFormatPentadal(.FinalDataDateFormat) Then
                        unpackedname = DateFunctions.MakePentadDateFileName(.UncompressedDataDateFormat, .ReferencePentadDate, .UncompressedDataPrefix, .UncompressedDataSuffix)
                        finalname = DateFunctions.MakePentadDateFileName(.FinalDataDateFormat, .ReferencePentadDate, .FinalDataPrefix, .FinalDataSuffix)
                        fclimfile = unbiasingdir & "fclimpt\" & DateFunctions.MakePentadDateFileName("PT", .ReferencePentadDate, "fclimpt", ".bil")
                        rfeavgfile = unbiasingdir & "rfeavgpt\" & DateFunctions.MakePentadDateFileName("PT", .ReferencePentadDate, "rfeavgpt", ".bil")
                    ElseIf DateFunctions.IsDateFormatMonthly(.FinalDataDateFormat) Then
                        unpackedname = DateFunctions.MakeMonthDateFileName(.UncompressedDataDateFormat, .ReferenceMonthDate, .UncompressedDataPrefix, .UncompressedDataSuffix)
                        finalname = DateFunctions.MakeMonthDateFileName(.FinalDataDateFormat, .ReferenceMonthDate, .FinalDataPrefix, .FinalDataSuffix)
                        fclimfile = unbiasingdir & "fclim_month\" & DateFunctions.MakeMonthDateFileName("MM", .ReferenceMonthDate, "fclim_month", ".bil")
                        rfeavgfile = unbiasingdir & "rfeavg_month\" & DateFunctions.MakeMonthDateFileName("MM", .ReferenceMonthDate, "rfeavg_month", ".bil")
                    Else
                        Dim aday As ADate = .ReferenceDate
                        If aday.Year = 0 Then aday = DateFromFileDigits(files(i))
                        If aday.Year = 0 Then Continue For
                        unpackedname = DateFunctions.MakeDateFileName(.UncompressedDataDateFormat, aday, .UncompressedDataPrefix, .UncompressedDataSuffix)
                        finalname = DateFunctions.MakeDateFileName(.FinalDataDateFormat, aday, .FinalDataPrefix, .FinalDataSuffix)
                    End If
                    If .UncompressedDataDateFormat <> "" AndAlso String.Compare(Path.GetFileNameWithoutExtension(files(i)), WithoutSuffixExtension(unpackedname, .UncompressedDataSuffix), True) <> 0 Then Continue For
                    target = .FinalDataDirectory & WithoutSuffixExtension(finalname, .FinalDataSuffix)
                    If LCase(.UncompressedDataFormat) = "windisp" And project And Not alreadyProjected Then
                        If ImportRFEFromWindisp(files(i), target & ".bil", WRSI.UserModelSettings.AnalysisRegion) Then AddToLog("Created file: " & Path.GetFileName(target & ".bil"))
                    ElseIf unbias Then
                        ' UnbiasRFE writes the grid and its header, so only the .bil is passed on.
                        If LCase(Path.GetExtension(files(i))) = ".bil" Then UnbiasRFE(files(i), fclimfile, rfeavgfile, target & ".bil")
                    Else
                        target &= Path.GetExtension(files(i))
                        If File.Exists(target) Then File.Delete(target)
                        File.Move(files(i), target)
                        AddToLog("Created file: " & Path.GetFileName(target))
                    End If
                Next
            End With
        End Sub

        ''' <summary>
        ''' A name minus the extension its suffix carries: "rain2015.bil" with suffix ".bil" gives
        ''' "rain2015"; with an empty suffix the name is kept.
        ''' </summary>
        Private Shared Function WithoutSuffixExtension(ByVal aname As String, ByVal suffix As String) As String
            Return Microsoft.VisualBasic.Left(aname, Len(aname) - Len(Path.GetExtension(suffix)))
        End Function

        ''' <summary>
        ''' The day written in a file name that has no date format: the last run of eight digits
        ''' as YYYYMMDD, or of six as YYMMDD. Year 0 when there is none.
        ''' </summary>
        Private Shared Function DateFromFileDigits(ByVal afile As String) As ADate
            Dim digits As Match = Regex.Match(Path.GetFileNameWithoutExtension(afile), "(?<!\d)(\d{8}|\d{6})(?=\D*$)")
            If digits.Success Then
                Dim ayear As Integer = CInt(Microsoft.VisualBasic.Left(digits.Value, digits.Length - 4))
                If digits.Length = 6 Then ayear = WRSI.yy2yyyy(ayear)
                DateFromFileDigits = DateFunctions.MakeDayDate(CInt(Microsoft.VisualBasic.Right(digits.Value, 2)), CInt(Mid(digits.Value, digits.Length - 3, 2)), ayear)
            End If
        End Function

    End Class

End Class
