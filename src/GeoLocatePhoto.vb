' Geotags JPEG photos by matching each photo's EXIF original capture time against the timestamps
' of a GPS track, then writes the matches to a CSV file and a point shapefile.
' GeoLocatePhotosInDirectory drives the whole run: it loads the track into the shared arrays
' tracklonglatalt and tracksecondticks, reads each photo's time through GetDateTimeOriginal,
' places it with GetPhotoLongLat, and can also save a resized copy stamped with the coordinates.
' GetDateTimeOriginal must load a photo into the shared _Image before Get_PropertyString can read
' a tag from it. Track and photo times are both whole seconds counted from DateTime's zero point,
' so they compare directly. lastintervalstartindex carries the last matched track interval from
' one photo to the next.
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports gisfunctions.gisTypes
Imports System.Text

Public Class GeoLocatePhoto
    ''' <summary>
    ''' Progress fields for outside readers. NumberOfPhotosProcessed counts photos as the loop
    ''' passes them, then is overwritten with the number of photos that were located.
    ''' </summary>
    Public Shared PhotoBeingProcessed As String
    Public Shared NumberOfPhotosProcessed As Integer
    Public Shared TotalNumberOfPhotos As Integer

    ''' <summary>
    ''' Holds the photo whose EXIF tags are being read. GetDateTimeOriginal sets it and disposes it
    ''' before returning, so it is only valid during that call.
    ''' </summary>
    Public Shared _Image As System.Drawing.Bitmap

    ''' <summary>Code page identifier.</summary>
    Private Shared _Encoding As Encoding = Encoding.UTF8

    ''' <summary>
    ''' Row 1 holds longitude, row 2 latitude and row 3 altitude; track points fill columns 1 to N,
    ''' and column 0 is not filled by the readers.
    ''' </summary>
    Public Shared tracklonglatalt(,) As Double
    ''' <summary>
    ''' Times of the track points in seconds, at indexes 1 to N that match the columns of
    ''' tracklonglatalt.
    ''' </summary>
    Public Shared tracksecondticks() As Long
    ''' <summary>
    ''' Start of the interval search in GetPhotoLongLat. It is kept between calls and not reset when
    ''' a new track loads; a stale value past the end just sends the search to its full scan.
    ''' </summary>
    Public Shared lastintervalstartindex As Integer = 0

    ''' <summary>
    ''' Counts every line, including the header. The track readers subtract one to get the number of
    ''' data points.
    ''' </summary>
    Public Shared Function GetNumLines(filename As String) As Integer
        Dim linein As String
        Dim numlines As Integer
        Dim filenum As Integer
        filenum = FreeFile()
        numlines = 0
        FileOpen(filenum, filename, OpenMode.Input)
        Do Until EOF(filenum)
            linein = LineInput(filenum)
            numlines += 1
        Loop
        FileClose(filenum)
        Return numlines
    End Function

    ''' <summary>
    ''' Reads a delimited track file whose column numbers are 1-based and fills the ByRef arrays
    ''' from index 1, skipping one header line. Each time is parsed, turned into seconds, and
    ''' shifted by secondsoffset plus GMThoursoffset hours. For example, offsets of 30 and -10 add
    ''' 30 - 36000 = -35970 seconds.
    ''' </summary>
    Public Shared Function GetParametersFromTrackFile(filename As String, ByRef longlatalt(,) As Double, ByRef secondticks() As Long _
                                               , secondsoffset As Integer, GMThoursoffset As Integer _
                                               , longitudecol As Integer, latitudecol As Integer, altitudecol As Integer, datetimecol As Integer _
                                               , delimiter As String, datetimeformat As String)
        Dim ind As Integer
        Dim numlines As Integer = GetNumLines(filename) - 1
        Dim secondticks_gmtoffset As Integer
        Dim NumPointsUsed As Integer = 0

        Dim line As String
        Dim linesplit() As String
        Dim dt As DateTime
        Dim datetstr As String

        ReDim longlatalt(3, numlines)
        ReDim secondticks(numlines)

        ' Converts the hour offset to seconds, for example 10 hours to 36000.
        secondticks_gmtoffset = GMThoursoffset * 3600

        Dim filenum As Integer = FreeFile()
        
        FileOpen(filenum, filename, OpenMode.Input)
        Try
        ' Discards the header line so the loop reads only data lines.
        line = LineInput(filenum)
        For ind = 1 To numlines
            line = LineInput(filenum)
            linesplit = line.Split(delimiter)
            NumPointsUsed += 1
            ' Column arguments are 1-based, hence the -1 for the zero-based split array. Text that
            ' CDbl cannot convert throws, and the Finally block still closes the file.
            longlatalt(1, NumPointsUsed) = CDbl(linesplit(longitudecol - 1))
            longlatalt(2, NumPointsUsed) = CDbl(linesplit(latitudecol - 1))
            longlatalt(3, NumPointsUsed) = CDbl(linesplit(altitudecol - 1))
            datetstr = linesplit(datetimecol - 1)

            ' A date such as "2015-03-02-14:05:00" (dashes, no slashes) replaces the given format
            ' with the dash layout. Because the parameter itself is changed, the new format also
            ' applies to every later line.
            If Not datetstr.Contains("/") And datetstr.Contains("-") Then
                datetimeformat = "yyyy\-MM\-dd\-HH\:mm\:ss"
            End If
            dt = DateTime.ParseExact(linesplit(datetimecol - 1), datetimeformat, Nothing)
            ' Ticks are 100-nanosecond units, so dividing by 10^7 gives seconds, and CLng rounds
            ' to the nearest whole second.
            secondticks(NumPointsUsed) = CLng(dt.Ticks / (10 ^ 7) + secondsoffset + secondticks_gmtoffset)
        Next ind
        ' Shrinks both arrays to the number of points actually filled, keeping the two indexes in
        ' step.
        ReDim Preserve longlatalt(3, NumPointsUsed)
        ReDim Preserve secondticks(NumPointsUsed)
        Finally
        FileClose(filenum)
        End Try
    End Function

    ''' <summary>
    ''' Reader for one fixed comma layout. Fields 0, 1 and 2 are longitude, latitude and altitude,
    ''' and field 4 is a "dd-MMM-yyyy HH:mm:ss" time; the same offsets as the generic reader are
    ''' added.
    ''' </summary>
    Public Shared Function GetParametersFromPhotoLinkTrackFile(filename As String, ByRef longlatalt(,) As Double, ByRef secondticks() As Long _
                                               , secondsoffset As Integer, GMThoursoffset As Integer)

        Dim ind As Integer
        Dim numlines As Integer = GetNumLines(filename) - 1
        Dim secondticks_gmtoffset As Integer
        Dim NumPointsUsed As Integer = 0

        Dim line As String
        Dim linesplit() As String
        Dim dt As DateTime

        ReDim longlatalt(3, numlines)
        ReDim secondticks(numlines)

        secondticks_gmtoffset = GMThoursoffset * 3600

        Dim filenum As Integer = FreeFile()
        FileOpen(filenum, filename, OpenMode.Input)
        line = LineInput(filenum)
        For ind = 1 To numlines
            line = LineInput(filenum)
            linesplit = line.Split(",")
            ' Keeps only lines with exactly eight fields (UBound 7). Other lines are skipped
            ' without using up a slot, which is why the arrays are trimmed afterwards.
            If UBound(linesplit) = 7 Then
                NumPointsUsed += 1
                longlatalt(1, NumPointsUsed) = linesplit(0)
                longlatalt(2, NumPointsUsed) = linesplit(1)
                longlatalt(3, NumPointsUsed) = linesplit(2)
                dt = DateTime.ParseExact(linesplit(4), "dd\-MMM\-yyyy HH\:mm\:ss", Nothing)
                secondticks(NumPointsUsed) = CLng(dt.Ticks / (10 ^ 7) + secondsoffset + secondticks_gmtoffset)
            End If
        Next ind
        ReDim Preserve longlatalt(3, NumPointsUsed)
        ReDim Preserve secondticks(NumPointsUsed)
        FileClose(filenum)
    End Function

    ''' <summary>
    ''' Finds the track interval whose two point times bracket the photo time and returns a
    ''' longitude and latitude for it, either interpolated or taken from the nearer point. When no
    ''' interval fits, or both ends lie beyond secondstimelimit, it returns (0,0), which the caller
    ''' treats as not found. Altitude is not used here.
    ''' </summary>
    Public Shared Function GetPhotoLongLat(filename As String, ByRef longlatalt(,) As Double, ByRef secondticks() As Long, photodatetime_secondticks As Long, _
                                           secondstimelimit As Integer, interpolate As Boolean) As longlat

        Dim longlat As longlat

        longlat.longitude = 0
        longlat.latitude = 0

        Dim interval As Integer
        Dim subscriptinterval As Integer
        Dim photodatetime As Long = photodatetime_secondticks
        Dim x0, x1, y0, y1, x As Double

        Dim CoordinatesFound As Boolean = False

        Dim lastintervalendindex As Integer = UBound(secondticks)

        ' Scans forward from the last match first, so a photo taken shortly after the previous one
        ' is found without rescanning the start of the track.
        For interval = lastintervalstartindex To lastintervalendindex - 1
            If photodatetime >= secondticks(interval) And photodatetime <= secondticks(interval + 1) Then
                CoordinatesFound = True
                subscriptinterval = interval
                lastintervalstartindex = subscriptinterval
                Exit For
            End If
        Next

        ' Full scan from point 1. It catches photos earlier than the last match, or a search whose
        ' start index is past the end of the current track.
        If Not CoordinatesFound Then
            For interval = 1 To UBound(secondticks) - 1
                If photodatetime >= secondticks(interval) And photodatetime <= secondticks(interval + 1) Then
                    CoordinatesFound = True
                    subscriptinterval = interval
                    lastintervalstartindex = subscriptinterval
                    Exit For
                End If
            Next
        End If

        If CoordinatesFound Then
            ' Accepts the interval if either end is within the limit. With points at 1000 and 1100
            ' and a limit of 30, a photo at 1080 passes (it is 20 from the end), but one at 1050
            ' fails (it is 50 from each end) and stays (0,0).
            If photodatetime - secondticks(subscriptinterval) <= secondstimelimit Or secondticks(subscriptinterval + 1) - photodatetime <= secondstimelimit Then
                ' Interpolating needs distinct end times, otherwise the division below is by zero.
                ' Two points with the same time fall through to the nearest-point branch.
                If interpolate And secondticks(subscriptinterval + 1) > secondticks(subscriptinterval) Then
                    x0 = secondticks(subscriptinterval)
                    x1 = secondticks(subscriptinterval + 1)
                    x = photodatetime
                    y0 = longlatalt(1, subscriptinterval)
                    y1 = longlatalt(1, subscriptinterval + 1)
                    ' Linear interpolation: with x0=1000, x1=1100 and x=1080, longitudes 150.0 and
                    ' 150.1 give 150.0 + 0.1*80/100 = 150.08.
                    longlat.longitude = y0 + (y1 - y0) * (x - x0) / (x1 - x0)
                    y0 = longlatalt(2, subscriptinterval)
                    y1 = longlatalt(2, subscriptinterval + 1)
                    longlat.latitude = y0 + (y1 - y0) * (x - x0) / (x1 - x0)
                Else
                    ' Picks the nearer point by time. An exact tie takes the later point.
                    If photodatetime - secondticks(subscriptinterval) < secondticks(subscriptinterval + 1) - photodatetime Then
                        longlat.longitude = longlatalt(1, subscriptinterval)
                        longlat.latitude = longlatalt(2, subscriptinterval)
                    Else
                        longlat.longitude = longlatalt(1, subscriptinterval + 1)
                        longlat.latitude = longlatalt(2, subscriptinterval + 1)
                    End If
                End If
            End If
        End If

        Return longlat

    End Function

    ''' <summary>
    ''' Geotags every *.jpg in workdir against one track. It writes a CSV line for each located
    ''' photo, optionally saves stamped copies, and finally writes a point shapefile named after
    ''' outfilename. trackfiletype chooses the column layout; any other value loads no track, so the
    ''' shared arrays keep whatever they already held.
    ''' </summary>
    Public Shared Function GeoLocatePhotosInDirectory(workdir As String, outfilename As String, inputtrackfile As String, secondsoffset As Integer, GMThoursoffset As Integer _
                                , maxsecondsdifference As Integer, interpolate As Boolean, trackfiletype As String, outputphotos As String, Optional outphotosdir As String = "", Optional outphotoswidth As Integer = 1024 _
                                , Optional printcoords As Boolean = True, Optional trackfiletypedefinitionfile As String = "")
        Dim filenum As Integer
        Dim PhotoDateTimeTickSeconds As Long
        Dim PhotoDateTimeStr As String
        Dim PhotoLongLat As longlat
        Dim line As String
        Dim PhotoFiles() As String

        Dim photoinfo(,) As String
        Dim totalgeolocatedphotos As Integer
        Dim fieldnames() As String
        Dim mapset As gisfunctions.gisTypes.VectorMapSet
        Dim xyz(,) As Double
        Dim numphotos As Integer
        Dim photofilecount As Integer = 0
        Dim temp() As String
        Dim fileindex As Integer


        ' One PictureBox is reused for every photo, and only its size is set for each copy.
        Dim picbox As New PictureBox

        filenum = FreeFile()
        FileOpen(filenum, outfilename, OpenMode.Output)
        Try

        PrintLine(filenum, "Longitude, Latitude, Date, Picture, FullPicturePath, ")

        PhotoFiles = Directory.GetFiles(workdir, "*.jpg")
        ' GetFiles returns an empty array when there are no matches, so UBound is -1 and numphotos
        ' is 0.
        numphotos = UBound(PhotoFiles) + 1
        TotalNumberOfPhotos = numphotos

        'Parse longitude, latitude, altitude, and time from the track file
        If trackfiletype = "photolink" Then
            ' Fields 1, 2, 3 and 5 here are the same fields as 0, 1, 2 and 4 in
            ' GetParametersFromPhotoLinkTrackFile, read through the generic reader.
            GetParametersFromTrackFile(inputtrackfile, tracklonglatalt, tracksecondticks, secondsoffset, GMThoursoffset, 1, 2, 3, 5, ",", "dd\-MMM\-yyyy HH\:mm\:ss")
        ElseIf trackfiletype = "dnrgarmin" Then
            GetParametersFromTrackFile(inputtrackfile, tracklonglatalt, tracksecondticks, secondsoffset, GMThoursoffset, 4, 3, 10, 13, ",", "yyyy\/MM\/dd\-HH\:mm\:ss")
        ElseIf trackfiletype = "custom" Then
            ' Each line of the definition file is a key and a value separated by a space, for
            ' example "longitudecol 2". Keys are matched without regard to case and unknown keys
            ' are ignored. If the file does not exist, no track is loaded.
            Dim datetimeformat As String
            Dim longitudecol As String
            Dim latitudecol As String
            Dim altitudecol As String
            Dim datetimecol As String
            Dim delimiter As String
            Dim deffilenum As Integer
            deffilenum = FreeFile()
            If System.IO.File.Exists(trackfiletypedefinitionfile) Then
                FileOpen(deffilenum, trackfiletypedefinitionfile, OpenMode.Input)

                Do Until EOF(deffilenum)
                    line = LineInput(deffilenum)
                    ' Only the text up to the next space becomes the value, so a date format
                    ' containing a space is cut short.
                    temp = line.Split(" ")
                    Select Case LCase(temp(0))
                        Case "datetimeformat"
                            datetimeformat = temp(1)
                        Case "longitudecol"
                            longitudecol = temp(1)
                        Case "latitudecol"
                            latitudecol = temp(1)
                        Case "altitudecol"
                            altitudecol = temp(1)
                        Case "datetimecol"
                            datetimecol = temp(1)
                        Case "delimiter"
                            delimiter = temp(1)
                    End Select
                Loop
                FileClose(deffilenum)
                ' Val turns the column text into a number. A key missing from the file leaves its
                ' text empty, which Val reads as 0.
                GetParametersFromTrackFile(inputtrackfile, tracklonglatalt, tracksecondticks, secondsoffset, GMThoursoffset, Val(longitudecol), Val(latitudecol), Val(altitudecol), Val(datetimecol), delimiter, datetimeformat)
            End If
        End If
        System.Console.WriteLine("Geolocating photos:")
        For fileindex = 0 To numphotos - 1
            photofilecount += 1
            PhotoBeingProcessed = PhotoFiles(fileindex)
            PhotoDateTimeTickSeconds = GetPhotoDateTimeTickSeconds(PhotoFiles(fileindex))
            PhotoDateTimeStr = GetPhotoDateTimeStr(PhotoFiles(fileindex))
            PhotoLongLat = GetPhotoLongLat(PhotoFiles(fileindex), tracklonglatalt, tracksecondticks, PhotoDateTimeTickSeconds, maxsecondsdifference, interpolate)
            ' A latitude of exactly zero is the not-found marker from GetPhotoLongLat, so such
            ' photos count as unlocated.
            If Not PhotoLongLat.latitude = 0 Then
                PrintLine(filenum, PhotoLongLat.longitude & ", " & PhotoLongLat.latitude & ", " & PhotoDateTimeStr & ", " & IO.Path.GetFileName(PhotoFiles(fileindex)) & ", " & PhotoFiles(fileindex))
                Console.WriteLine(PhotoFiles(fileindex))
                totalgeolocatedphotos += 1
                ' ReDim Preserve can only grow the last dimension, so each located photo is a new
                ' column, numbered from 1, with rows 1 to 5 holding its fields.
                ReDim Preserve photoinfo(5, totalgeolocatedphotos)
                photoinfo(1, totalgeolocatedphotos) = PhotoLongLat.longitude
                photoinfo(2, totalgeolocatedphotos) = PhotoLongLat.latitude
                photoinfo(3, totalgeolocatedphotos) = PhotoDateTimeStr
                photoinfo(4, totalgeolocatedphotos) = IO.Path.GetFileName(PhotoFiles(fileindex))
                photoinfo(5, totalgeolocatedphotos) = PhotoFiles(fileindex)
                If outputphotos Then
                    ' Copies are written only when the output directory already exists; otherwise
                    ' the photo is located but no copy is made.
                    If Directory.Exists(outphotosdir) Then
                        Dim pic As Image
                        pic = Image.FromFile(PhotoFiles(fileindex))
                        If Not outphotoswidth = 0 Then
                            picbox.Width = outphotoswidth
                            ' Keeps the aspect ratio: a 4000x3000 photo at width 1024 gets a
                            ' height of 3000*1024/4000 = 768.
                            picbox.Height = pic.Height * outphotoswidth / pic.Width
                        Else
                            picbox.Width = pic.Width
                            picbox.Height = pic.Height
                        End If
                        picbox.SizeMode = PictureBoxSizeMode.Zoom
                        picbox.Image = pic
                        If printcoords Then
                            Dim latdms As New DMS
                            Dim longdms As New DMS
                            Dim donestring As String
                            latdms = gisfunctions.ProgrammingUtilities.DDD2DMS(PhotoLongLat.latitude)
                            longdms = gisfunctions.ProgrammingUtilities.DDD2DMS(PhotoLongLat.longitude)
                            ' Chr(176) is the degree sign and Chr(34) a double quote; seconds are
                            ' rounded to two decimals.
                            donestring = "Lat: " & latdms.Degree & Chr(176) & latdms.Minute & "'" & Math.Round(latdms.Second, 2) & Chr(34)
                            donestring = donestring & "   Long: " & longdms.Degree & Chr(176) & longdms.Minute & "'" & Math.Round(longdms.Second, 2) & Chr(34)
                            donestring = donestring & "      Date: " & PhotoDateTimeStr
                            Dim rc As New Rectangle(picbox.Left, picbox.Top, picbox.Width, picbox.Height)
                            Dim pea As New System.Windows.Forms.PaintEventArgs(picbox.CreateGraphics(), rc)
                            Dim g As Graphics = pea.Graphics
                            Dim f As New Font("Arial", 14, FontStyle.Bold)
                            g.DrawString(donestring, f, Brushes.DarkOliveGreen, 10, 10)
                            ' The saved file comes from this new bitmap, which is the photo
                            ' redrawn at the box size with the text drawn on it.
                            Dim newbm As New Bitmap(picbox.Width, picbox.Height)
                            Dim gr As Graphics = Graphics.FromImage(newbm)
                            gr.DrawImage(pic, 0, 0, picbox.Width, picbox.Height)
                            ' Black text offset by 2 pixels under white text gives a shadow, so
                            ' the text reads on both light and dark photos.
                            gr.DrawString(donestring, f, Brushes.Black, 12, 12)
                            gr.DrawString(donestring, f, Brushes.White, 10, 10)
                            Dim newfilename As String
                            ' The directory and file name are joined directly, so outphotosdir
                            ' must end with a separator, for example "C:\out\" + "a.jpg".
                            newfilename = outphotosdir & Path.GetFileName(PhotoFiles(fileindex))
                            newbm.Save(newfilename, Imaging.ImageFormat.Jpeg)
                            gr.Dispose()
                            newbm.Dispose()
                            g.Dispose()
                            f.Dispose()
                        End If
                        picbox.Image = Nothing
                        ' Disposing the source image releases its file before the next photo is
                        ' opened.
                        pic.Dispose()
                    End If
                End If
            Else
                System.Console.WriteLine("No coordinates found for " & PhotoFiles(fileindex))
            End If
            ' Every 50 photos a collection is forced to reclaim memory left over from each
            ' photo.
            If photofilecount = 50 Then
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                photofilecount = 0
            End If
            ' Progress is stored as a 1-based count after each photo.
            NumberOfPhotosProcessed = fileindex + 1
        Next
        Finally
        ' Closes the CSV even when reading the track or a photo throws.
        FileClose(filenum)
        End Try

        ' From here on the field holds the located count rather than the processed count.
        NumberOfPhotosProcessed = totalgeolocatedphotos

        ' Names start at index 1 to line up with photoinfo rows 1 to 5.
        ReDim fieldnames(5)

        fieldnames(1) = "Longitude"
        fieldnames(2) = "Latitude"
        fieldnames(3) = "PhotoTime"
        fieldnames(4) = "PhotoName"
        fieldnames(5) = "PhotoPath"

        ' One row per located photo: column 1 is X (longitude), column 2 is Y (latitude), and
        ' column 3 is the photo's sequence number.
        ReDim Preserve xyz(totalgeolocatedphotos, 3)

        For fileindex = 1 To totalgeolocatedphotos
            xyz(fileindex, 1) = CDbl(photoinfo(1, fileindex))
            xyz(fileindex, 2) = CDbl(photoinfo(2, fileindex))
            xyz(fileindex, 3) = fileindex
        Next

        gisfunctions.MapIO.xyz_to_mapset(xyz, mapset)

        mapset.MapDataTable = gisfunctions.MapIO.ReadDataTables.ReadColRowArrayToDataTable(photoinfo, fieldnames, False)
        Dim uleft As New gisfunctions.gisTypes.MapPoint
        Dim lright As New gisfunctions.gisTypes.MapPoint
        ' The bounds start at opposite extremes so the first feature sets all four. Upper-left is
        ' minimum X with maximum Y, and lower-right is maximum X with minimum Y.
        uleft.X = Double.MaxValue
        uleft.Y = Double.MinValue

        lright.X = Double.MinValue
        lright.Y = Double.MaxValue
        For fileindex = 1 To mapset.NumFeatures
            If mapset.FeatureVertices(1, fileindex) < uleft.X Then uleft.X = mapset.FeatureVertices(1, fileindex)
            If mapset.FeatureVertices(2, fileindex) > uleft.Y Then uleft.Y = mapset.FeatureVertices(2, fileindex)
            If mapset.FeatureVertices(1, fileindex) > lright.X Then lright.X = mapset.FeatureVertices(1, fileindex)
            If mapset.FeatureVertices(2, fileindex) < lright.Y Then lright.Y = mapset.FeatureVertices(2, fileindex)
        Next
        mapset.MapUL.X = uleft.X
        mapset.MapUL.Y = uleft.Y
        mapset.MapLR.X = lright.X
        mapset.MapLR.Y = lright.Y


        ' Sizes the per-feature arrays for the shapefile writer. Each photo becomes a single part
        ' starting at vertex 0, with M and Z ranges of zero.
        ReDim mapset.FeatureMmax(mapset.NumFeatures)
        ReDim mapset.FeatureMmin(mapset.NumFeatures)
        ReDim mapset.FeatureZmax(mapset.NumFeatures)
        ReDim mapset.FeatureZmin(mapset.NumFeatures)
        ReDim mapset.featureNumberOfSubFeatures(mapset.NumFeatures)
        ReDim mapset.featureSubFeatureIndex(mapset.NumFeatures, 1)
        ReDim mapset.featureSubFeatureNumVertices(mapset.NumFeatures, 1)

        For fileindex = 1 To mapset.NumFeatures
            mapset.FeatureMmax(fileindex) = 0.0
            mapset.FeatureMmin(fileindex) = 0.0
            mapset.FeatureZmax(fileindex) = 0.0
            mapset.FeatureZmin(fileindex) = 0.0
            mapset.featureNumberOfSubFeatures(fileindex) = 1
            mapset.featureSubFeatureIndex(fileindex, 1) = 0
            mapset.featureSubFeatureNumVertices(fileindex, 1) = mapset.featureNumberOfVertices(fileindex)
        Next

        ' Swaps the last four characters of the output name for ".shp", so "photos.csv" becomes
        ' "photos.shp".
        mapset.MapFileName = Left(outfilename, Len(outfilename) - 4) & ".shp"

        gisfunctions.MapIO.WriteShapefile(mapset, mapset.MapFileName)


    End Function

    ''' <summary>
    ''' Seconds on the same scale as the track times. A photo with no readable capture time gives
    ''' DateTime.MinValue, which is 0 seconds.
    ''' </summary>
    Public Shared Function GetPhotoDateTimeTickSeconds(filename As String) As Long
        Return CLng(GetDateTimeOriginal(filename).Ticks / (10 ^ 7))
    End Function

    ''' <summary>
    ''' Builds d/M/yyyy with no zero padding, then the time of day, for example "2/3/2015 14:05:00".
    ''' </summary>
    Public Shared Function GetPhotoDateTimeStr(filename As String) As String
        Dim ans As String
        Dim photodate As DateTime = GetDateTimeOriginal(filename)
        ans = photodate.Day.ToString & "/" & _
        photodate.Month.ToString & "/" & _
        photodate.Year.ToString & " " & _
        photodate.TimeOfDay.ToString
        Return ans
    End Function

    ''' <summary>
    ''' Reads through the instance property DateTimeOriginal, which depends on the shared _Image
    ''' being loaded at the time of the call.
    ''' </summary>
    Function GetPhotoDateTimeOld() As String
        Dim s As New StringBuilder()
        s.Append("Date:          " + DateTimeOriginal.ToString + vbCrLf)
        Return s.ToString()
    End Function

    ''' <summary>
    ''' Reads the capture-time tag from the shared _Image. A missing or malformed tag gives
    ''' DateTime.MinValue instead of an exception.
    ''' </summary>
    Public Overloads Property DateTimeOriginal() As DateTime
        Get
            Try
                Return DateTime.ParseExact(GetPropertyString(TagNames.ExifDTOrig, ""), "yyyy\:MM\:dd HH\:mm\:ss", Nothing)
            Catch ex As Exception
                Return DateTime.MinValue
            End Try
        End Get
        Set(value As DateTime)
        End Set
    End Property

    ''' <summary>
    ''' Loads the file into _Image, reads the original capture-time tag in its "yyyy:MM:dd HH:mm:ss"
    ''' layout, for example "2015:03:02 14:05:00", and then disposes the image. A missing tag yields
    ''' "", ParseExact throws, and the result is DateTime.MinValue.
    ''' </summary>
    Public Shared Function GetDateTimeOriginal(filename) As DateTime
        _Image = System.Drawing.Bitmap.FromFile(filename.Replace("\", Path.DirectorySeparatorChar))
        Dim newdate As DateTime
        Try
            newdate = DateTime.ParseExact(Get_PropertyString(TagNames.ExifDTOrig, ""), "yyyy\:MM\:dd HH\:mm\:ss", Nothing)
            _Image.Dispose()
        Catch ex As Exception
            newdate = DateTime.MinValue
        End Try
        _Image.Dispose()
        _Image = Nothing

        Return newdate
    End Function

    ''' <summary>
    ''' Needs _Image to be loaded; PropertyIdList lists the ids of the tags present in it.
    ''' </summary>
    Public Shared Function IsPropertyDefined(PID As Integer) As Boolean
        Return Array.IndexOf(_Image.PropertyIdList, PID) > -1
    End Function


    ''' <summary>
    ''' Shared form of GetPropertyString, used by GetDateTimeOriginal because it runs without an
    ''' instance.
    ''' </summary>
    Public Shared Function Get_PropertyString(PID As Integer, Optional DefaultValue As String = "") As String
        If IsPropertyDefined(PID) Then
            Return GetString(_Image.GetPropertyItem(PID).Value)
        Else
            Return DefaultValue
        End If
    End Function

    ''' <summary>Get string EXIF property</summary>
    ''' <param name="PID">Property id</param>
    ''' <param name="DefaultValue">Default value</param>
    ''' <returns>Property value if defined, otherwise default value</returns>
    Public Function GetPropertyString(PID As Integer, Optional DefaultValue As String = "") As String
        If IsPropertyDefined(PID) Then
            Return GetString(_Image.GetPropertyItem(PID).Value)
        Else
            Return DefaultValue
        End If
    End Function

    ''' <summary>
    ''' EXIF text values end with a NUL terminator. Decoding with the shared encoding and removing
    ''' one trailing NUL leaves only the text.
    ''' </summary>
    Private Shared Function GetString(B As Byte()) As String
        Dim S As String = _Encoding.GetString(B)
        If S.EndsWith(ControlChars.NullChar) Then
            S = S.Substring(0, S.Length - 1)
        End If
        Return S
    End Function

    ''' <summary>
    ''' An instance property over a shared field, so setting it changes the decoding for every
    ''' caller.
    ''' </summary>
    Public Property Encoding() As Encoding
        Get
            Return _Encoding
        End Get
        Set(value As Encoding)
            If value Is Nothing Then
                Throw New ArgumentNullException()
            End If
            _Encoding = value
        End Set
    End Property

    ''' <summary>32-bit property ids</summary>
    Public Enum TagNames
        ' valid in JPG, TIF and WMP files
        DateTime = &H132
        ' valid in JPG and TIF files
        ExifDTOrig = &H9003
        ''' <summary>
        ''' Of these ids, only ExifDTOrig is read in this class.
        ''' </summary>
        ExifDTDigitized = &H9004
        ExifDTOrigSS = &H9291
        ExifDTDigSS = &H9292
    End Enum

End Class
