''' <summary>
''' Turns a list of arguments into typed settings for a photo geolocation run and hands them to
''' GeoLocatePhoto, while the instance properties report progress from one GeoLocatePhoto object
''' that all PhotoModule instances share. GetPhotoInfo takes its arguments either directly or, when
''' given just one, from the first line of the file it names. It rejects lists that are empty or too
''' short, converts the values by position and calls GeoLocatePhotosInDirectory. After that call it
''' forces a garbage collection.
''' </summary>
Public Class PhotoModule

    ''' <summary>
    ''' Shared, so every instance's progress properties read the same object.
    ''' </summary>
    Public Shared gpd As New GeoLocatePhoto

    ''' <summary>
    ''' The values are EXIF tag identifiers for the date/time fields and their sub-second fields.
    ''' </summary>
    Public Enum TagNames
        [DateTime] = &H132
        ExifDTOrig = &H9003
        ExifDTDigitized = &H9004
        ExifDTOrigSS = &H9291
        ExifDTDigSS = &H9292
    End Enum

    Public ReadOnly Property PhotoBeingProcessed() As String
        Get
            Return gpd.PhotoBeingProcessed
        End Get
    End Property

    Public ReadOnly Property NumberPhotosProcessed() As String
        Get
            Return gpd.NumberOfPhotosProcessed
        End Get
    End Property

    Public ReadOnly Property TotalNumberPhotosToProcess() As String
        Get
            Return gpd.TotalNumberOfPhotos
        End Get
    End Property

    ''' <summary>
    ''' Positions 0 to 7 are required. Positions 8 to 12 are optional and read by position, so a
    ''' later optional value needs all the earlier ones to be present.
    ''' </summary>
    Public Shared Sub GetPhotoInfo(ByVal CmdArgs As String())

        Dim Index As Integer
        Dim MyHours As Integer
        Dim ShowPhotoInfo As Boolean
        Dim CamGPSTimeDiffSec As Integer
        Dim GMTHoursOffset As Integer
        Dim MaxSecondsDiff As Integer
        Dim InterpolatePhoto As Boolean
        Dim TrackFileType As String
        Dim TrackfileDefFile As String
        Dim GPXTrackFile As String
        Dim VerboseSwitch As Integer
        Dim ProcessSubDirectories As Boolean
        Dim PhotoDirectory As String
        Dim InputTrackFile As String
        Dim OutputFile As String

        ' Exactly one argument is taken as a file whose first line holds the real arguments
        ' separated by spaces, e.g. "C:\pics out.txt track.txt 0 1 60 true dnrgarmin" gives eight
        ' elements.
        If UBound(CmdArgs) = 0 Then
            'Here we have a text file
            InputTrackFile = CmdArgs(0)
            ' The file is closed right after the first line is read, and any further lines are
            ' ignored.
            Index = FreeFile()
            FileOpen(Index, InputTrackFile, OpenMode.Input)
            Dim MyLine As String
            MyLine = LineInput(Index)
            FileClose(Index)
            ' Splitting on a single space means two adjacent spaces yield an empty element, which
            ' shifts every later position by one.
            CmdArgs = MyLine.Split(" ")
        End If

        ' Reached with an empty array, where UBound is -1 and the file branch above was skipped.
        If CmdArgs.Length = 0 Then
            Console.WriteLine()
            Console.WriteLine()
            Console.WriteLine("ERROR: no arguments. Use of this program is: ")
            Console.WriteLine("gpsphotos <workdir> <outfilename> <inptrackfile> <secondsoffset> <gmthoursoffset> <maxsecondsdiff> <interpolate>")
            Console.WriteLine("Where: ")
            Console.WriteLine("workdir: Directory containing the photos")
            Console.WriteLine("outfilename: The text file which will contain the coordinates of the photos")
            Console.WriteLine("inptrackfile: the text file with the track information (lat/long/time etc")
            Console.WriteLine("secondsoffset: The number of error seconds offset between the GPS and Camera")
            Console.WriteLine("gmthoursoffset: The time difference between the camera and the GPS due to GMT vs local time")
            Console.WriteLine("maxsecondsdiff: The maximum time allowed (in seconds) between GPS and photo time")
            Console.WriteLine("Interpolate: Whether to interpolate the the photo between trackpoints or not (true or false)")
            Console.WriteLine("Trackfiletype: specify either dnrgarmin or photolink or custom depending on what you used to download")
            Console.WriteLine("TrackfiletypeDefinitionFile: If you specified 'custom' as your trackfiletype, you need to specify a file containing definitions for the custom file. The definitionFile should have the following format:")
            Console.WriteLine()
            ' The doubled quotes print literal quotes; the backslashes escape the literal
            ' separators in the .NET date format string.
            Console.WriteLine("datetimeformat ""yyyy\/MM\/dd\-HH\:mm\:ss""")
            Console.WriteLine("longitudecol 3")
            Console.WriteLine("latitudecol 4")
            Console.WriteLine("altitudecol 10")
            Console.WriteLine("datetimecol 12")

        ElseIf UBound(CmdArgs) > 0 And UBound(CmdArgs) < 7 Then
            ' One to six index values after the first (two to seven elements) are too few, because
            ' index 7, the track file type, is required.
            Console.WriteLine()
            Console.WriteLine()
            Console.WriteLine("ERROR: Incorrect number of arguments. Use of this program is: ")
            Console.WriteLine("gpsphotos <workdir> <outfilename> <inptrackfile> <secondsoffset> <gmthoursoffset> <maxsecondsdiff> <interpolate> <trackfiletype> [trackfiletypedefinitionfile]")
            Console.WriteLine("Where: ")
            Console.WriteLine("workdir: Directory containing the photos")
            Console.WriteLine("outfilename: The text file which will contain the coordinates of the photos")
            Console.WriteLine("inptrackfile: the text file with the track information (lat/long/time etc")
            Console.WriteLine("secondsoffset: The number of error seconds offset between the GPS and Camera")
            Console.WriteLine("gmthoursoffset: The time difference between the camera and the GPS due to GMT vs local time")
            Console.WriteLine("maxsecondsdiff: The maximum time allowed (in seconds) between GPS and photo time")
            Console.WriteLine("Interpolate: Whether to interpolate the the photo between trackpoints or not (true or false)")
            Console.WriteLine("Trackfiletype: specify either dnrgarmin or photolink or custom depending on what you used to download")
            Console.WriteLine("TrackfiletypeDefinitionFile: If you specified 'custom' as your trackfiletype, you need to specify a file containing definitions for the custom file. The definitionFile should have the following format:")
            Console.WriteLine()
            Console.WriteLine("datetimeformat ""yyyy\/MM\/dd\-HH\:mm\:ss""")
            Console.WriteLine("longitudecol 3")
            Console.WriteLine("latitudecol 4")
            Console.WriteLine("altitudecol 10")
            Console.WriteLine("datetimecol 12")

        Else

            PhotoDirectory = CmdArgs(0)
            ' Adds a trailing backslash so file names can be appended directly, e.g. "C:\pics"
            ' becomes "C:\pics\".
            If Right(PhotoDirectory, 1) <> "\" Then PhotoDirectory = PhotoDirectory & "\"
            OutputFile = CmdArgs(1)
            InputTrackFile = CmdArgs(2)
            ' String-to-Integer conversion is implicit here, so non-numeric text raises
            ' InvalidCastException.
            CamGPSTimeDiffSec = CmdArgs(3)
            ' Position 4 is the GMT hours offset, and it is passed on as MyHours.
            MyHours = CmdArgs(4)
            MaxSecondsDiff = CmdArgs(5)
            ' Accepts "true" or "false" in any letter case; other text raises
            ' InvalidCastException.
            InterpolatePhoto = CmdArgs(6)
            ' Lowercased so that "DNRGarmin" and "dnrgarmin" reach the locator as the same value.
            TrackFileType = LCase(CmdArgs(7))
            ' Optional values that are not given keep their defaults: Nothing for strings, False
            ' for Booleans and 0 for integers.
            If UBound(CmdArgs) >= 8 Then TrackfileDefFile = CmdArgs(8)
            If UBound(CmdArgs) >= 9 Then ShowPhotoInfo = CmdArgs(9)
            If UBound(CmdArgs) >= 10 Then GPXTrackFile = CmdArgs(10)
            If UBound(CmdArgs) >= 11 Then VerboseSwitch = CmdArgs(11)
            If UBound(CmdArgs) >= 12 Then ProcessSubDirectories = CmdArgs(12)


            ' The order here differs from the parsing order: the definition file, index 8, is
            ' passed last.
            GeoLocatePhoto.GeoLocatePhotosInDirectory(PhotoDirectory, OutputFile, InputTrackFile, CamGPSTimeDiffSec, MyHours, MaxSecondsDiff, InterpolatePhoto, _
             TrackFileType, ShowPhotoInfo, GPXTrackFile, VerboseSwitch, ProcessSubDirectories, TrackfileDefFile)


            ' Collects garbage and then waits for finalizers to run, so objects left over from
            ' processing are finalized before the method returns.
            GC.Collect()
            GC.WaitForPendingFinalizers()

        End If

    End Sub

End Class
