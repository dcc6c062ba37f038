Public Class HTTPClient

    Structure httpDataInfo
        Dim httpInfoName As String
        Dim RemoteHost As String
        Dim RemoteDirectory As String
        Dim Username As String
        Dim Password As String
        Dim FileName As String
        Dim FileDateFormat As String
        Dim FilePrefix As String
        Dim FileSuffix As String
        Dim UncompressedDataFormat As String
        Dim UncompressedDataProjection As String
        Dim UncompressedDataPrefix As String
        Dim UncompressedDataSuffix As String
        Dim UncompressedDataDateFormat As String
        Dim LocalDirectory As String
    End Structure

    Public FilesInDirectory As Integer

    Public Function GetFileSize(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer

        Dim Length As Integer ' length of selected file

        'form directory name 
        Dim filename As String = remoteFileName
        ' Parts are joined by plain concatenation, so any "/" separators must already be in host,
        ' remoteDir or localdir.
        Dim remoteFile As String = remoteDir & remoteFileName

        'create local path string
        Dim localfile As String = localdir & filename

        'create remote path string
        Dim remotePath As String = host & remoteFile

        'create HTTP request
        Dim http As Net.HttpWebRequest = Net.WebRequest.Create(remotePath)

        'add the username/password combination
        http.Credentials = New Net.NetworkCredential(username, password)

        'disable keep alive
        http.KeepAlive = False

        'disable proxy
        http.Proxy = Nothing

        ' The body of the requested file is downloaded and measured.
        Length = GetFileSize(http) ' Get the file size

        Return Length

    End Function

    Public Function GetFileSize1(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer

        Dim Length As Integer ' length of selected file
        'form directory name 
        Dim filename As String = remoteFileName
        Dim remoteFile As String = remoteDir & remoteFileName

        'create local path string
        Dim localfile As String = localdir & filename

        'create remote path string
        Dim remotePath As String = host & remoteFile

        'create HTTP request
        Dim http As Net.HttpWebRequest = Net.WebRequest.Create(remotePath)

        'add the username/password combination
        http.Credentials = New Net.NetworkCredential(username, password)

        'disable keep alive
        http.KeepAlive = False

        Length = GetFileSize(http)
        Return Length

    End Function

    Public Function GetFileSize2(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer
        'This doesn't always work and not fully tested
        'form directory name of file to be downloaded
        Dim filename As String = remoteFileName
        Dim remoteFile As String = remoteDir & remoteFileName

        'create local path string
        Dim localfile As String = localdir & filename
        'create remote path string
        Dim remotePath As String = host & remoteFile

        'create HTTP request
        Dim http As Net.HttpWebRequest = Net.WebRequest.Create(remotePath)

        'disable proxy
        http.Proxy = Nothing

        Using resp As Net.HttpWebResponse = http.GetResponse

            ' ContentLength is -1 when the server sends no Content-Length header, and that -1 is
            ' returned unchanged. No credentials are set on this request.
            Return resp.ContentLength
        End Using

    End Function

    ''' <summary>
    ''' Same as the other GetFile overload, but it also accumulates the byte counter in totalread.
    ''' </summary>
    Public Function GetFile(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String, ByRef totalread As Integer) As Integer

        Dim requestArray() As Net.HttpWebRequest ' array with http requests

        'form directory name of file to be downloaded
        Dim filename As String = remoteFileName
        Dim remoteFile As String = remoteDir & remoteFileName

        'create local path string
        Dim localfile As String = localdir & filename
        'create remote path string
        Dim remotePath As String = host & remoteFile
        Dim requestcount As Integer = 0
        Dim FileLength As Integer ' to contain length of file
        requestcount = requestcount + 1 ' update request count
        ' ReDim Preserve on an unset array creates slots 0 and 1. Only slot 1 is used.
        ReDim Preserve requestArray(requestcount) ' adjust size of request array to have room for new request
        ' create HTTP request
        requestArray(requestcount) = Net.WebRequest.Create(remotePath)
        ' add the username/password combination
        requestArray(requestcount).Credentials = New Net.NetworkCredential(username, password)
        ' disable keep alive
        requestArray(requestcount).KeepAlive = False
        requestArray(requestcount).Method = "GET"
        GetResponseInFile(localfile, requestArray(requestcount), totalread)
        ' This measures the bytes that reached disk, not a header value. The Long length converts
        ' to Integer, so files over 2 GB overflow.
        Dim fs As New IO.FileStream(localfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        FileLength = fs.Length ' lenght of file
        fs.Close()

        Return FileLength

    End Function

    Public Function GetFile(ByVal host As String, ByVal remoteDir As String, ByVal remoteFileName As String, ByVal localdir As String, ByVal username As String, ByVal password As String) As Integer

        Dim requestArray() As Net.HttpWebRequest ' array with http requests

        'form directory name of file to be downloaded
        Dim filename As String = remoteFileName
        Dim remoteFile As String = remoteDir & remoteFileName

        'create local path string
        Dim localfile As String = localdir & filename
        'create remote path string
        Dim remotePath As String = host & remoteFile
        Dim requestcount As Integer = 0
        Dim FileLength As Integer ' to contain length of file
        requestcount = requestcount + 1 ' update request count
        ReDim Preserve requestArray(requestcount) ' adjust size of request array to have room for new request
        ' create HTTP request
        requestArray(requestcount) = Net.WebRequest.Create(remotePath)
        ' add the username/password combination
        requestArray(requestcount).Credentials = New Net.NetworkCredential(username, password)
        ' disable keep alive
        requestArray(requestcount).KeepAlive = False
        requestArray(requestcount).Method = "GET"
        GetResponseInFile(localfile, requestArray(requestcount))
        Dim fs As New IO.FileStream(localfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        FileLength = fs.Length ' lenght of file
        fs.Close()

        Return FileLength

    End Function

    Private Sub GetResponseInFile(ByVal localfile As String, ByVal http As Net.HttpWebRequest)
        Using response As Net.HttpWebResponse = http.GetResponse
            Using stream As IO.Stream = response.GetResponseStream
                ' FileMode.Create replaces any existing file of the same name.
                Using fs As New IO.FileStream(localfile, IO.FileMode.Create)
                    Dim buf(2047) As Byte
                    Dim read As Integer = 0
                    Do
                        read = stream.Read(buf, 0, buf.Length)
                        ' The last pass writes zero bytes, which leaves the file unchanged.
                        fs.Write(buf, 0, read)
                    Loop While read <> 0
                    ' These explicit Close calls come before End Using. The Dispose that follows
                    ' on these streams then does nothing more.
                    stream.Close()
                    fs.Flush()
                    fs.Close()
                End Using 'fs
                stream.Close()
            End Using 'stream
            response.Close()
        End Using 'response
    End Sub

    Private Sub GetResponseInFile(ByVal localfile As String, ByVal http As Net.HttpWebRequest, ByRef totalread As Integer)

        Using response As Net.HttpWebResponse = http.GetResponse
            Using stream As IO.Stream = response.GetResponseStream
                Using fs As New IO.FileStream(localfile, IO.FileMode.Create)
                    Dim buf(2047) As Byte
                    Dim read As Integer = 0
                    Do
                        read = stream.Read(buf, 0, buf.Length)
                        fs.Write(buf, 0, read)
                        ' totalread is ByRef and only ever added to, so the caller's starting
                        ' value carries over. Each pass adds the number of bytes actually read.
                        totalread += read  ' updating last byte in file being read in       
                    Loop While read <> 0
                    stream.Close()
                    fs.Flush()
                    fs.Close()
                End Using 'fs
                stream.Close()
            End Using 'stream
            response.Close()
        End Using 'response
    End Sub

    Private Function NotEqualNothing(ByVal aByte As Byte) As Boolean
        ' Nothing for a Byte is 0, so this is true for any non-zero byte.
        If aByte <> Nothing Then
            Return (True)
        Else
            Return (False)
        End If
    End Function
    ''' <summary>
    ''' The returned stream is positioned at its end. Callers must rewind it before reading, though
    ''' Length does not depend on the position.
    ''' </summary>
    Private Function GetResponseInMemory(ByVal http As Net.HttpWebRequest) As IO.MemoryStream
        Dim Returnstream As New IO.MemoryStream
        Using response As Net.HttpWebResponse = http.GetResponse
            Using stream As IO.Stream = response.GetResponseStream
                Dim buf(2047) As Byte
                Dim read As Integer = 0
                Do
                    read = stream.Read(buf, 0, buf.Length)
                    Returnstream.Write(buf, 0, read)
                Loop While read <> 0
                stream.Close()
                stream.Close()
            End Using 'stream
            response.Close()
        End Using 'response
        Return Returnstream
    End Function

    Structure FileDetails
        Dim Permissions As String
        Dim Size As Integer
        Dim Day_ As Integer
        Dim Month_ As String
        Dim Year_ As Integer
        Dim Time_ As String
        Dim Name As String
    End Structure

    Public Function GetDirectoryDetails(ByVal http As Net.HttpWebRequest) As FileDetails()


        Dim FileDetails As FileDetails() ' to store the details of all files in that directory
        Dim FileDetailsLines() As String 'received lines from stream containing file details
        Dim FileMatrix(,) As String ' to store file details after fixing column widths
        'disable proxy so it takes less time
        http.Proxy = Nothing

        'download file as string and save in a memory stream(returnstream)
        Dim returnstream As IO.MemoryStream = GetResponseInMemory(http)
        ' Writing left the stream at its end. Without this rewind the reader would see no data.
        returnstream.Position = 0
        'add a stream reader to it 
        Dim sr As New IO.StreamReader(returnstream)
        Dim str As String

        'write line by line into an array
        Dim cnt As Integer = 0
        ' This runs at least once, so an empty body still stores one Nothing line at index 1.
        ' Index 0 stays unused.
        Do
            str = sr.ReadLine
            cnt = cnt + 1 ' increase length of details array
            ReDim Preserve FileDetailsLines(cnt) ' resize by 1
            FileDetailsLines(cnt) = str
        Loop While Not sr.EndOfStream
        sr.Close()

        ReDim FileDetails(cnt)
        ' A VB string compared with Nothing also matches "". If the last line read is empty,
        ' nothing is parsed and every entry keeps its defaults (Size 0, Name Nothing).
        If FileDetailsLines(cnt) <> Nothing Then ' last line would be nothing so we know how many files are in directory
            FileMatrix = GetFixedWidthColumns(FileDetailsLines) ' fix column width of filewidth
            Dim Col_cnt As Integer = UBound(FileMatrix, 2) ' last column # in matrix. First column 0
            Dim cnt0 As Integer = cnt
            Dim cnt1 As Integer
            For cnt1 = 1 To cnt0
                FileDetails(cnt1).Permissions = FileMatrix(cnt1, 1) ' permissions are in second column
                FileDetails(cnt1).Name = FileMatrix(cnt1, Col_cnt) ' file/directory name in last column
                ' Fields are taken from the right: name, then time or year, day, month and size.
                ' The row needs at least five columns.
                If FileMatrix(cnt1, Col_cnt - 1).Contains(":") Then ' if second to last column has a : then second to last column is time of creation
                    FileDetails(cnt1).Time_ = FileMatrix(cnt1, Col_cnt - 1) ' specify creation time (year of current day)
                    FileDetails(cnt1).Year_ = Date.Today.Year
                Else ' otherwise it is year of creation
                    FileDetails(cnt1).Time_ = "00:00"
                    ' As with the Val calls below, a cell that is not numeric gives 0.
                    FileDetails(cnt1).Year_ = Val(FileMatrix(cnt1, Col_cnt - 1))
                End If
                FileDetails(cnt1).Day_ = Val(FileMatrix(cnt1, Col_cnt - 2))
                FileDetails(cnt1).Month_ = FileMatrix(cnt1, Col_cnt - 3)
                FileDetails(cnt1).Size = Val(FileMatrix(cnt1, Col_cnt - 4))
            Next
        End If

        Return FileDetails

    End Function

    ''' <summary>
    ''' The whole body is downloaded into memory just to measure it. A Long length above
    ''' Integer.MaxValue throws OverflowException on return.
    ''' </summary>
    Public Function GetFileSize(ByVal http As Net.HttpWebRequest) As Integer

        'download file as string and save in a memory stream(returnstream)
        Dim returnstream As IO.MemoryStream = GetResponseInMemory(http)
        Return returnstream.Length
    End Function
    ''' <summary>
    ''' A character position is a gap when every line has a space there. Shorter lines return ""
    ''' from Mid, so their positions never count as gaps. iArrayStarts alternates between the start
    ''' of a gap (odd slots) and the first position after it (even slots). Example: "ab  cd" and "xy
    ''' zw" give iArrayStarts(1)=3 and iArrayStarts(2)=5, so column 1 is "ab " and column 2 is "cd".
    ''' Row and column index 0 stay unused.
    ''' </summary>
    Private Function GetFixedWidthColumns(ByVal stringlines() As String) As String(,)
        ' this is used to convert a string array to fixed width columns, with cells containing one column only. The code works for the lims.nascom.nasa.gov
        ' returned ftp directory list

        ' Find out the largest string in stringlines

        Dim index As Integer
        Dim LastPosition As Integer = UBound(stringlines) ' last string in array
        Dim IndexLongString As Integer ' storage for index of largest string in array
        Dim LongestString As Integer = 0 ' used to find size of longest string in array
        Dim cnt, icnt, clen, last_empty_cnt, lines_with_empty_space, jcnt As Integer, fIcntSet As Boolean
        Dim reached_empty_space As Boolean
        Dim iArrayStarts() As Integer ' start positions of the columns
        Dim fixedstring(,) As String ' lines split into columns
        For index = 1 To LastPosition
            If Len(stringlines(index)) > LongestString Then
                LongestString = Len(stringlines(index))
                IndexLongString = index
            End If
        Next

        fIcntSet = False
        reached_empty_space = False
        last_empty_cnt = 1
        jcnt = 0
        ' find where the breaks occur
        For cnt = 1 To LongestString
            reached_empty_space = fIcntSet
            lines_with_empty_space = 0
            For index = 1 To LastPosition
                Dim length As Integer = Len(stringlines(index)) ' length of string
                If length <= LongestString Then
                    If Mid(stringlines(index), cnt, 1) = " " Then
                        lines_with_empty_space += 1
                    End If
                End If
            Next
            If lines_with_empty_space = LastPosition Then ' if all lines have empty space at position cnt then we reached empty space
                fIcntSet = True
            Else
                fIcntSet = False
            End If
            If Not reached_empty_space And fIcntSet Then
                jcnt = jcnt + 1
                ReDim Preserve iArrayStarts(jcnt)
                iArrayStarts(jcnt) = cnt
            End If
            If reached_empty_space And Not fIcntSet Then
                'Column starts at iArrayStarts
                last_empty_cnt = last_empty_cnt + 1
                jcnt = jcnt + 1
                ReDim Preserve iArrayStarts(jcnt)
                iArrayStarts(jcnt) = cnt
            End If
        Next


        ' Column count is one more than the number of gaps that are followed by text. At least one
        ' such gap is needed, because iArrayStarts(2) is read for every line.
        ReDim fixedstring(LastPosition, last_empty_cnt)

        For index = 1 To LastPosition
            ' The first cell keeps the first space of the following gap.
            fixedstring(index, 1) = Microsoft.VisualBasic.Left(stringlines(index), iArrayStarts(1))
            cnt = 0
            For icnt = 2 To last_empty_cnt - 1
                cnt = cnt + 2
                ' Middle cells stop where their following gap starts, so they carry no trailing
                ' spaces.
                clen = iArrayStarts(cnt + 1) - iArrayStarts(cnt)
                fixedstring(index, icnt) = Mid(stringlines(index), iArrayStarts(cnt), clen)
            Next
            cnt = cnt + 2
            clen = Len(stringlines(index)) - iArrayStarts(cnt) + 1
            fixedstring(index, last_empty_cnt) = Mid(stringlines(index), iArrayStarts(cnt), clen)

        Next

        'return new fixed string array
        GetFixedWidthColumns = fixedstring

    End Function

End Class
