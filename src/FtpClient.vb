Imports System.Net
Imports System.Net.Sockets
Imports System.IO

Public Class FTPClient
    Public FilesInDirectory As Integer

    Structure ftpDataInfo
        'Structure used to store data about a file in an FTP directory
        Public ftpInfoName As String
        Public RemoteHost As String
        Public RemoteDirectory As String
        Public Username As String
        Public Password As String
        Public FileName As String
        Public FileDateFormat As String
        Public FilePrefix As String
        Public FileSuffix As String
        Public UncompressedDataFormat As String
        Public UncompressedDataProjection As String
        Public UncompressedDataPrefix As String
        Public UncompressedDataSuffix As String
        Public UncompressedDataDateFormat As String
        Public LocalDirectory As String

    End Structure
    ''' <summary>
    ''' Filled by GetDirectoryDetails from one line of a long-format listing; fields it cannot find
    ''' stay at their defaults.
    ''' </summary>
    Structure FileDetails
        'Structure used to store information about a file on a remote FTP server
        Public Permissions As String
        Public Size As Integer
        Public Day_ As Integer
        Public Month_ As String
        Public Year_ As Integer
        Public Time_ As String
        Public Name As String
    End Structure

    Function GetFileSize(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer
        'Returns the size (in bytes) of a file on a remote FTP server
        Dim RemoteFileLength As Integer
        Dim remoteFile As String = remoteFileName
        Dim remoteLoc As String = remoteDir & remoteFileName
        Dim locFile As String = localdir & remoteFile
        Dim ftpURI As String = host & remoteLoc 'ftp://server/dir/file.ext
        Dim directorydetails() As FileDetails
        Dim infoRequest As FtpWebRequest = FtpWebRequest.Create(ftpURI)

        'Set Credentials
        infoRequest.Credentials = New NetworkCredential(username, password)

        'Don't hold the connection
        infoRequest.KeepAlive = False

        'Use Binary Mode
        infoRequest.UseBinary = True

        ' GetDirectoryDetails switches the request to ListDirectoryDetails. Entries start at index
        ' 1 and element 0 is never filled, so element 1 is the first listing line. An empty reply
        ' leaves its Size at 0.
        directorydetails = GetDirectoryDetails(infoRequest)

        'Get File Size
        RemoteFileLength = directorydetails(1).Size
        Return RemoteFileLength
    End Function
    Function GetFileSize1(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer
        'Returns the size (in bytes) of a file on a remote FTP server
        Dim RemoteFileLength As Integer
        Dim remoteFile As String = remoteFileName
        Dim remoteLoc As String = remoteDir & remoteFileName
        Dim locFile As String = localdir & remoteFile
        Dim ftpURI As String = host & remoteLoc 'ftp://server/dir/file.ext

        Dim infoRequest As FtpWebRequest = FtpWebRequest.Create(ftpURI)

        'Set Credentials
        infoRequest.Credentials = New NetworkCredential(username, password)

        'Don't hold the connection
        infoRequest.KeepAlive = False

        'Use Binary Mode
        infoRequest.UseBinary = True

        'Get File Size
        RemoteFileLength = GetFileSize(infoRequest)
        ' The request overload parses the size field from the file's listing line.
        Return RemoteFileLength
    End Function

    Function GetFileSize2(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer
        Dim remoteFile As String = remoteFileName
        Dim remoteLoc As String = remoteDir & remoteFileName
        Dim locFile As String = localdir & remoteFile
        Dim ftpURI As String = host & remoteLoc

        'Get Details About File
        Dim downloadRequest As FtpWebRequest = FtpWebRequest.Create(ftpURI)

        'Set Credentials
        downloadRequest.Credentials = New NetworkCredential(username, password)

        ' SIZE is sent as a raw command string, and the server's answer comes back in
        ' ContentLength.
        downloadRequest.Method = "SIZE"
        downloadRequest.Proxy = Nothing
        Dim myFtpWebResponse As FtpWebResponse = downloadRequest.GetResponse()
        ' CInt throws OverflowException when ContentLength exceeds Integer.MaxValue (2,147,483,647
        ' bytes).
        Dim fileLength As Integer = CInt(myFtpWebResponse.ContentLength)
        myFtpWebResponse.Close()
        Return fileLength
    End Function
    ''' <summary>
    ''' totalread is only added to, never reset, so the caller must set its starting value. The
    ''' return value is the length of the local file as written.
    ''' </summary>
    Function GetFile(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String, ByRef totalread As Integer) As Integer
        'Retrieves a remote file from an FTP server

        Dim ftp As FtpWebRequest()
        Dim remoteFile As String = remoteFileName
        Dim i As Integer
        Dim remoteLoc As String = remoteDir & remoteFileName
        Dim locFile As String = localdir & remoteFile
        Dim ftpURI As String = host & remoteLoc 'ftp://server/dir/file.ext
        Dim localfilelength As Integer
        i = 0
        i += 1
        ' ReDim Preserve ftp(1) makes a two-element array, and only element 1 is used.
        ReDim Preserve ftp(i)
        ftp(i) = FtpWebRequest.Create(ftpURI)
        'Set Credentials
        ftp(i).Credentials = New NetworkCredential(username, password)

        'Don't hold the connection
        ftp(i).KeepAlive = False

        'Use Binary Mode
        ftp(i).UseBinary = True

        'Set action to get a file
        ftp(i).Method = WebRequestMethods.Ftp.DownloadFile

        ' GetResponseInFile closes the file before returning, so reopening it here for reading
        ' does not clash with the writer.
        GetResponseInFile(locFile, ftp(i), totalread)

        Dim myFileStream As New IO.FileStream(locFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

        ' Length is a Long, so assigning it to an Integer overflows for files of 2 GiB or more.
        localfilelength = myFileStream.Length
        myFileStream.Close()

        Return localfilelength
    End Function
    Function GetFile(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer
        'Retrieves a remote file from an FTP server

        Dim ftp As FtpWebRequest()
        Dim remoteFile As String = remoteFileName
        Dim i As Integer
        Dim remoteLoc As String = remoteDir & remoteFileName
        Dim locFile As String = localdir & remoteFile
        Dim ftpURI As String = host & remoteLoc 'ftp://server/dir/file.ext
        Dim localfilelength As Integer
        i = 0
        i += 1
        ReDim Preserve ftp(i)
        ftp(i) = FtpWebRequest.Create(ftpURI)
        'Set Credentials
        ftp(i).Credentials = New NetworkCredential(username, password)

        'Don't hold the connection
        ftp(i).KeepAlive = False

        'Use Binary Mode
        ftp(i).UseBinary = True

        'Set action to get a file
        ftp(i).Method = WebRequestMethods.Ftp.DownloadFile

        GetResponseInFile(locFile, ftp(i))

        Dim myFileStream As New IO.FileStream(locFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

        localfilelength = myFileStream.Length
        myFileStream.Close()

        Return localfilelength
    End Function
    Private Sub GetResponseInFile(ByVal localfile As String, ByVal ftp As FtpWebRequest)
        ' Gets the FTP response and stores it in a file
        Using response As FtpWebResponse = ftp.GetResponse()
            Using datastream As Stream = response.GetResponseStream()
                ' FileMode.Create truncates any existing file of that name first. If the transfer
                ' throws midway, the partial file stays on disk.
                Using filestream As New FileStream(localfile, FileMode.Create)
                    Dim buffer(2047) As Byte
                    Dim read As Integer = 0
                    Do
                        ' Read may return fewer than 2048 bytes, so only the bytes read are
                        ' written. A return of 0 marks the end of the stream, and writing a count
                        ' of 0 adds nothing.
                        read = datastream.Read(buffer, 0, buffer.Length)

                        filestream.Write(buffer, 0, read)
                    Loop Until read = 0
                    datastream.Close()
                    filestream.Flush()
                    filestream.Close()
                End Using
                datastream.Close()
            End Using
            response.Close()
        End Using
    End Sub
    Private Sub GetResponseInFile(ByVal localfile As String, ByVal ftp As FtpWebRequest, ByRef totalread As Integer)
        ' Gets the FTP response and stores it in a file
        Using response As FtpWebResponse = ftp.GetResponse()
            Using datastream As Stream = response.GetResponseStream()
                Using filestream As New FileStream(localfile, FileMode.Create)
                    Dim buffer(2047) As Byte
                    Dim read As Integer = 0
                    Do
                        read = datastream.Read(buffer, 0, buffer.Length)

                        filestream.Write(buffer, 0, read)
                        ' Only the bytes returned by this read are counted.
                        totalread = totalread + read
                    Loop Until read = 0
                    datastream.Close()
                    filestream.Flush()
                    filestream.Close()
                End Using
                datastream.Close()
            End Using
            response.Close()
        End Using
    End Sub
    ''' <summary>
    ''' For a Byte, Nothing converts to 0, so this is True for every nonzero byte.
    ''' </summary>
    Private Function NotEqualNothing(ByVal aByte As Byte) As Boolean
        If aByte <> Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The returned stream's Position is left at its end, so callers must rewind it before reading,
    ''' as GetDirectoryDetails does. The caller owns the stream.
    ''' </summary>
    Private Function GetResponseInMemory(ByVal ftp As FtpWebRequest) As MemoryStream
        ' Gets the FTP response and stores it in memory
        Dim response As MemoryStream = New MemoryStream()

        Using ftpResponse As FtpWebResponse = ftp.GetResponse()
            Using datastream As Stream = ftpResponse.GetResponseStream()
                Dim buffer(2047) As Byte
                Dim read As Integer = 0
                Do
                    read = datastream.Read(buffer, 0, buffer.Length)
                    response.Write(buffer, 0, read)
                Loop Until read = 0
                datastream.Close()
                datastream.Close()
            End Using
            ftpResponse.Close()
        End Using

        Return response
    End Function

    Public Function GetDirectoryDetails(ByVal ftp As FtpWebRequest) As FileDetails()
        ' Gets details about a directory, such as file size and date
        Dim ftpStream As MemoryStream
        Dim ftpFileStream As StreamReader
        Dim ftpLines() As String
        Dim i As Integer
        Dim CurrentLine As String
        Dim CurrentFields(,) As String
        Dim FieldCount As Integer
        Dim CurrentField As Integer
        Dim fdetail() As FileDetails

        'Get Directory details from FTP site
        ftp.Method = WebRequestMethods.Ftp.ListDirectoryDetails
        ' With Proxy set to Nothing, the command goes straight to the server instead of through
        ' the default proxy.
        ftp.Proxy = Nothing
        ftpStream = GetResponseInMemory(ftp)
        ftpStream.Position = 0
        ftpFileStream = New StreamReader(ftpStream)

        'Read the stream line by line and save it in FTPLines array
        i = 0

        ' Do...Loop Until runs at least once, even on an empty reply, in which case Nothing is
        ' stored at index 1. Lines are stored from index 1, and i ends as the line count.
        Do
            CurrentLine = ftpFileStream.ReadLine
            i = i + 1
            ReDim Preserve ftpLines(i)
            ftpLines(i) = CurrentLine

        Loop Until ftpFileStream.EndOfStream = True

        ftpFileStream.Close()

        ' Create a FileDetails array to store the file details
        ReDim fdetail(i)

        ' In VB, a String compared <> Nothing is False for both Nothing and "". So an empty reply,
        ' or a blank last line, skips parsing and returns entries with default values.
        If ftpLines(i) <> Nothing Then
            ' Get fixed width columns for file listing
            CurrentFields = GetFixedWidthColumns(ftpLines)

            ' Get number of fields based on size of currentfields array
            FieldCount = UBound(CurrentFields, 2)

            ' Loop through the lines and get the file information
            ' out of each field.
            For CurrentField = 1 To i

                ' Fields are counted from the right. In "-rw-r--r-- 1 ftp ftp 52341 Jan 05 10:30
                ' data.zip" the name is last, then 10:30, 05, Jan and 52341, so the mapping does
                ' not depend on how many columns come before the size.
                fdetail(CurrentField).Permissions = CurrentFields(CurrentField, 1)
                fdetail(CurrentField).Name = CurrentFields(CurrentField, FieldCount)
                ' Listings show HH:MM in place of the year for recent entries.
                If CurrentFields(CurrentField, FieldCount - 1).Contains(":") Then
                    fdetail(CurrentField).Time_ = CurrentFields(CurrentField, FieldCount - 1)
                    fdetail(CurrentField).Year_ = Date.Today.Year ' assuming it is the same year
                Else
                    fdetail(CurrentField).Time_ = "00:00"
                    fdetail(CurrentField).Year_ = Val(CurrentFields(CurrentField, FieldCount - 1))
                End If
                ' Val returns 0 when a field has no leading digits, so Day_ and Size become 0
                ' rather than throwing.
                fdetail(CurrentField).Day_ = Val(CurrentFields(CurrentField, FieldCount - 2))
                fdetail(CurrentField).Month_ = CurrentFields(CurrentField, FieldCount - 3)
                fdetail(CurrentField).Size = Val(CurrentFields(CurrentField, FieldCount - 4))

            Next

        End If

        Return fdetail
    End Function


    Public Function GetFileSize(ByVal ftp As FtpWebRequest) As Integer
        ' Uses the ftp site system to identify the file size
        Dim directorydetails() As FileDetails

        'Get the file details; GetDirectoryDetails lists them and parses the size field
        directorydetails = GetDirectoryDetails(ftp)

        'Get File Size
        Return directorydetails(1).Size

    End Function

    ''' <summary>
    ''' Splits lines into fields at character positions that hold a space in every line. Index 0 of
    ''' stringlines is ignored.
    ''' </summary>
    Private Function GetFixedWidthColumns(ByVal stringlines() As String) As String(,)
        ' Get the fixed width columns for the lines of a string array

        Dim NewColsArray() As Integer
        Dim ColumnWidth As Integer
        Dim MaxLineLength As Integer
        Dim maxlinelengthindex As Integer
        Dim CurrentLength As Integer
        Dim MatchedColumns As Integer
        Dim AllMatched As Boolean
        Dim PreviousAllMatched As Boolean
        Dim ColumnCount As Integer
        Dim LineNum As Integer
        Dim ColNum As Integer
        Dim posContent As Integer
        Dim segContent As Integer
        Dim col As Integer
        Dim Total_Lines As Integer

        Dim LineColumns(,) As String

        ' Find longest line and use it for the test
        Total_Lines = UBound(stringlines)
        MaxLineLength = 0
        For LineNum = 1 To Total_Lines
            If Len(stringlines(LineNum)) > MaxLineLength Then
                MaxLineLength = Len(stringlines(LineNum))
                maxlinelengthindex = LineNum
            End If
        Next

        ' Initialize state variables
        AllMatched = False
        PreviousAllMatched = False
        ColumnCount = 1
        ColNum = 0

        ' Loop for the max line length - compare line by line
        For ColumnWidth = 1 To MaxLineLength

            PreviousAllMatched = AllMatched

            MatchedColumns = 0

            ' Check each line to see if it contains a space at the column width
            For LineNum = 1 To Total_Lines
                CurrentLength = Len(stringlines(LineNum))

                ' Only check if line is as long as max length

                If CurrentLength <= MaxLineLength Then

                    ' Mid past the end of a line returns "", so a position counts as a separator
                    ' only if it lies inside every line.
                    If Mid(stringlines(LineNum), ColumnWidth, 1) = " " Then
                        MatchedColumns = MatchedColumns + 1
                    End If

                End If

            Next

            If MatchedColumns = Total_Lines Then
                AllMatched = True
            Else
                AllMatched = False
            End If

            ' If the previous iteration was not a column, but this one is, then
            ' add the space to the array
            If PreviousAllMatched = False And AllMatched = True Then
                ' Odd entries of NewColsArray hold the first position of a space run, and even
                ' entries hold the first position after that run.
                ColNum = ColNum + 1
                ReDim Preserve NewColsArray(ColNum)
                NewColsArray(ColNum) = ColumnWidth
            End If

            ' check to see if current is no longer a column, but previous iterationw as a column
            ' If so, then this is the new start position for matching
            If PreviousAllMatched = True And AllMatched = False Then
                ' ColumnCount grows once per completed space run, so the number of fields is the
                ' number of runs plus 1.
                ColumnCount = ColumnCount + 1
                ColNum = ColNum + 1
                ReDim Preserve NewColsArray(ColNum)
                NewColsArray(ColNum) = ColumnWidth

            End If

        Next

        ' At least one position must be a space in every line, or NewColsArray is never created.
        ' LineColumns is 1-based in both dimensions.
        ReDim LineColumns(Total_Lines, ColumnCount)

        ' Loop through lines and get the fields based on the 
        For LineNum = 1 To Total_Lines
            ' Get first column
            LineColumns(LineNum, 1) = Microsoft.VisualBasic.Left(stringlines(LineNum), NewColsArray(1))
            ' Field 1 is Left up to the first separator position, so it keeps one trailing space.
            ' For "ab  cd ef", NewColsArray is 3,5,7,8: field 1 is "ab ", and field 2 is Mid(s, 5,
            ' 7-5) = "cd".
            posContent = 0

            For col = 2 To ColumnCount - 1
                posContent = posContent + 2
                segContent = NewColsArray(posContent + 1) - NewColsArray(posContent)

                LineColumns(LineNum, col) = Microsoft.VisualBasic.Mid(stringlines(LineNum), NewColsArray(posContent), segContent)

            Next

            ' Get final field
            posContent = posContent + 2
            ' The last field runs to the end of the line: 9 - 8 + 1 = 2 characters, giving "ef".
            segContent = Len(stringlines(LineNum)) - NewColsArray(posContent) + 1

            LineColumns(LineNum, ColumnCount) = Microsoft.VisualBasic.Mid(stringlines(LineNum), NewColsArray(posContent), segContent)

        Next

        Return LineColumns
    End Function

End Class
