' Validates a rainfall grid against station points, appends least-squares comparison statistics to
' a CSV and draws graphs of the comparison; it also resets the shared settings to defaults and
' builds a list of raster files for image statistics. Validate1RFE copies settings from anIREstr
' and IREstruct into the shared pp object, checks that the input files exist, and screens the
' station values before it calls pp.validaterfe. After a successful run it reads back the rows
' written to the stats file, fits two regressions, saves two graphs and opens the results in
' external programs. ClearIREstruct writes default values into anIREstr and IREstruct.
' ExtractImageStatsWithFileName fills extract_fileListArray_ from extract_afilename_ and then
' calls ExtractImageStatsWithArray, which takes its input from that field.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Management
Imports Ionic.Zip
Imports System.IO

Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    Partial Public Class WrapFTPfunctions



        ''' <summary>
        ''' Messages accumulate in ConsoleMessage, and each change is copied to ConsoleMessageLog.
        ''' ThreadComplete is set to True both on the early exit and at the normal end.
        ''' </summary>
        Public Sub Validate1RFE()
            'This subroutine validates at one given location.
            Dim band as Double(,), stnBand As Double()
            Dim returnv As Integer, FLSEarray(,) As Double
            Dim FLSEline As Double()
            ' Becomes True only when pp.validaterfe leaves ErrorMessage empty, and it is the sole
            ' gate for the statistics and graph section below.
            Dim validated As Boolean = False

            Dim dumArray(,) As Double = Nothing, stringarray(,) As String = nothing

            pp.process = "validaterfe"

            ' The stats file always has the same name inside Settings4Outputs.OutputFolder,
            ' replacing whatever anIREstr held. Every run therefore uses that one CSV.
            anIREstr.OUTPUTSTATSFILE = Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

            pp.missingvalue_from = anIREstr.MISSINGVALUEFROM
            pp.missingvalue_to = anIREstr.MISSINGVALUETO

            pp.outputstatsfile = anIREstr.OUTPUTSTATSFILE

            pp.outputfolder = anIREstr.OUTPUTFOLDER
            pp.delimiter = IREstruct.STATIONDELIMITER
            pp.stnsfilename = anIREstr.STATION
            pp.bgfile = anIREstr.GRID
            pp.outputfile = anIREstr.OUTPUT

            ' Replaces the last three characters of the output name: "rain.csv" becomes
            ' "rain.shp". This path is then passed to MakeIREgraphic.
            Dim outputfile As String = Strings.Left(pp.outputfile, (Len(pp.outputfile) - 3)) & "shp"

            pp.outputstatsfile = anIREstr.OUTPUTSTATSFILE

            If IO.File.Exists(pp.bgfile) And IO.File.Exists(pp.stnsfilename) Then ' Make sure both the station and grid files exist
                ' read_xyz returns the number of stations read, and zero is treated as an
                ' unreadable file. The loop below indexes stnBand from 1 up to that count.
                returnv = gisfunctions.MapIO.read_xyz(band, stnBand, pp.stnsfilename, pp.delimiter)

                If returnv <> 0 Then

                    Dim stnsflag As Boolean = False
                    ' A single negative station value stops the whole validation before
                    ' pp.validaterfe is called, so validated stays False and no statistics are
                    ' made.
                    For i = 1 To returnv
                        If stnBand(i) < 0 Then
                            ConsoleMessage = ConsoleMessage & "Station data has negative rainfall values. Cannot validate this dekad. Check the specification of your missing values." & vbNewLine
                            ConsoleMessageLog = ConsoleMessage
                            stnsflag = True
                            Exit For
                        End If
                    Next i

                    If Not (stnsflag) Then
                        ConsoleMessage = ConsoleMessage & "Validating " & GISfuncs.GetFileNameFromPath(pp.bgfile) & " with " & GISfuncs.GetFileNameFromPath(pp.stnsfilename) & vbNewLine
                        ConsoleMessageLog = ConsoleMessage

                        ' pp is shared across runs and keeps its fields, so this flag is set
                        ' explicitly before every call.
                        pp.appendtoexistingfile = False
                        pp.validaterfe()

                        ' Failure is detected only through ErrorMessage. On failure the message
                        ' goes to the console and is then cleared, so the next run on the same pp
                        ' does not inherit it.
                        If pp.ErrorMessage = "" Then
                            validated = True
                            ConsoleMessage = ConsoleMessage & "Validation complete. Created File: " & vbNewLine
                            ConsoleMessageLog = ConsoleMessage

                            Call MakeIREgraphic(pp.bgfile, outputfile, True, True, False)
                            Dim notepadPath As String = Environment.GetFolderPath(Environment.SpecialFolder.System) _
                                                            & "\notepad.exe"
                            Dim processString As String = notepadPath & " " & pp.outputfile
                            ' Shell starts Notepad on the output file and returns without waiting
                            ' for it.
                            Shell(processString, AppWinStyle.NormalFocus)
                        Else
                            ConsoleMessage = ConsoleMessage & pp.ErrorMessage
                            ConsoleMessageLog = ConsoleMessage
                            pp.ErrorMessage = ""
                        End If
                    End If
                Else 'Couldn't read station data file
                    pp.ErrorMessage = "The station data file has an error. Please check the station data file"
                    ConsoleMessage = ConsoleMessage & pp.ErrorMessage
                    ConsoleMessageLog = ConsoleMessage
                    pp.ErrorMessage = ""
                End If
            Else

                ' The two checks are independent, so when both files are absent both messages are
                ' reported.
                If Not IO.File.Exists(pp.bgfile) Then
                    ConsoleMessage = ConsoleMessage & "Error: The background raster file '" & pp.bgfile & "' does not exist. Could not perform this interpolation." & vbNewLine
                    ConsoleMessageLog = ConsoleMessage
                End If

                If Not IO.File.Exists(pp.stnsfilename) Then
                    ConsoleMessage = ConsoleMessage & "Error: The station file file '" & pp.stnsfilename & "' does not exist. Could not perform this interpolation." & vbNewLine
                    ConsoleMessageLog = ConsoleMessage
                End If
            End If

            ' A refused or failed run wrote no rows, so it adds no statistics and draws no graphs.
            If Not validated Then
                ThreadComplete = True
                Exit Sub
            End If

            'Now try and make graphs of the Station/Grid comparison

            'First define the lat and long columns in the CSV file

            Dim latcol As Integer = 2, longcol As Integer = 3


            ' This reads the rows the validation above wrote to pp.outputstatsfile. Latitude and
            ' longitude sit in CSV columns 2 and 3; the returned array holds station (1),
            ' interpolated pixel (2) and grid (3) values.
            gisfunctions.MapIO.read_xy_multi_z(FLSEarray, dumArray, pp.outputstatsfile, True, latcol, longcol, ",", pp.missingvalue_from, False, stringarray, 0, "")

            ' If the read left dumArray as Nothing, nothing was read back, and the Else branch
            ' writes an explanatory text file instead of graphs.
            If Not (IsNothing(dumArray)) Then
                ' FLSEline is overwritten by the second fit, so its statistics must be printed
                ' before that fit runs. Both missing-value bounds are passed so the fit can
                ' recognise missing entries.
                gisfunctions.Statistics.LeastSquaresSimpleLinear(dumArray, 1, 3, FLSEline, pp.missingvalue_from, pp.missingvalue_to) 'First Column (Station Value) vs Grid Value
                Dim statsouttitle As String = "Comparison statistics for Point Station Value (X) against Grid Value (Y)"


                gisfunctions.Statistics.PrintOutLSqValidationStats(FLSEline, pp.outputstatsfile, statsouttitle, True)

                ' This fit uses the interpolated pixel values (column 2) instead of the station
                ' values (column 1), against the same grid column 3. Its statistics are appended
                ' under a second title.
                gisfunctions.Statistics.LeastSquaresSimpleLinear(dumArray, 2, 3, FLSEline, pp.missingvalue_from, pp.missingvalue_to) 'Second Column (Pixel Value) vs Grid Value
                statsouttitle = "Comparison statistics for At-Station Interpolated Pixel Value (X) against Grid Value (Y)"


                gisfunctions.Statistics.PrintOutLSqValidationStats(FLSEline, pp.outputstatsfile, statsouttitle, True)


                'Make a graph for the normalized rfe vs grid validation - straight station data
                Dim normalizedRFEvsGridGraph As New frmGraphDisplay
                ' PictureViewer first holds the Notepad path and is later reused as the full
                ' command line for the picture viewer.
                Dim PictureViewer As String, whtoshow As String, processString As String

                normalizedRFEvsGridGraph.title = "Comparison between Raw Station and Grid: " & Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                normalizedRFEvsGridGraph.label_x = "Station"
                normalizedRFEvsGridGraph.label_y = "Grid"
                normalizedRFEvsGridGraph.SquareAxes = True
                normalizedRFEvsGridGraph.MissingValue = pp.missingvalue_from

                normalizedRFEvsGridGraph.MakeGraphFromArray(dumArray, 1, 3, False)

                ' Drops the last four characters (".csv") before adding the suffix:
                ' "OutputStatsFile.csv" becomes "OutputStatsFile.stngrid_graph.png".
                whtoshow = Strings.Left(pp.outputstatsfile, (Len(pp.outputstatsfile) - 4)) & ".stngrid_graph.png"
                normalizedRFEvsGridGraph.SaveCurrentGraph(whtoshow)

                Dim interpolatedVsGridGraph As New frmGraphDisplay
                interpolatedVsGridGraph.title = "Comparison between At-Station Interpolated Value and Grid: " & Path.GetFileNameWithoutExtension(pp.outputstatsfile)

                interpolatedVsGridGraph.label_x = "At-Station Interpolated Pixel"
                interpolatedVsGridGraph.label_y = "Grid"
                interpolatedVsGridGraph.SquareAxes = True
                interpolatedVsGridGraph.MissingValue = pp.missingvalue_from


                interpolatedVsGridGraph.MakeGraphFromArray(dumArray, 2, 3, False)
                ' whtoshow is overwritten here, so only this second graph is opened at the end.
                ' The first graph is saved but not shown.
                whtoshow = Strings.Left(pp.outputstatsfile, (Len(pp.outputstatsfile) - 4)) & ".intstngrid_graph.png"
                interpolatedVsGridGraph.SaveCurrentGraph(whtoshow)


                PictureViewer = Environment.GetFolderPath(Environment.SpecialFolder.System) _
                                                            & "\notepad.exe"
                processString = PictureViewer & " " & pp.outputstatsfile
                Shell(processString, AppWinStyle.NormalFocus)
                ' The graph path is wrapped in quotes. The viewer is started from the
                ' application's base directory.
                PictureViewer = AppDomain.CurrentDomain.BaseDirectory & "\PictureViewer """ & whtoshow & """"
                Shell(PictureViewer, AppWinStyle.NormalFocus)
            Else
                ' Uses the first graph's name plus ".txt". FileMode.Create overwrites a note left
                ' by an earlier run.
                Dim FileNameofGraphTextFile As New FileStream(Strings.Left(pp.outputstatsfile, (Len(pp.outputstatsfile) - 4)) & ".stngrid_graph.png.txt", FileMode.Create)
                Dim StreamWriter As New StreamWriter(FileNameofGraphTextFile)
                StreamWriter.WriteLine("There is no data for cross validation. The likely reason is that the grid and station data are no colocated")
                StreamWriter.Close()
            End If
            ThreadComplete = True
        End Sub

        ''' <summary>
        ''' Shared and independent of any instance. It writes fixed defaults into every field listed
        ''' here. The column index arrays are sized 72, 36, 31 and 12 and filled with -1 from index
        ''' 1 upward; index 0 is not set. Several other column fields are set to 0 instead of -1.
        ''' </summary>
        Public Shared Sub ClearIREstruct()
            anIREstr.MULTISTATIONFILE = ""
            anIREstr.MULTISTATIONFILEDETAILS.Altitude_Column = -1
            ReDim anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72)
            For i = 1 To 72
                anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(i) = -1
            Next i
            ReDim anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36)
            For i = 1 To 36
                anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(i) = -1
            Next i
            ReDim anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31)
            For i = 1 To 31
                anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(i) = -1
            Next i
            ReDim anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12)
            For i = 1 To 12
                anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(i) = -1
            Next i
            anIREstr.MULTISTATIONFILEDETAILS.Delimiter = ","
            anIREstr.MULTISTATIONFILEDETAILS.Latitude_Column = -1
            anIREstr.MULTISTATIONFILEDETAILS.Longitude_Column = -1
            anIREstr.MULTISTATIONFILEDETAILS.MissingVal = 0
            anIREstr.MULTISTATIONFILEDETAILS.NumHdrLines = 0
            anIREstr.MULTISTATIONFILEDETAILS.StationID_Column = -1
            anIREstr.MULTISTATIONFILEDETAILS.Year_Column = -1
            anIREstr.MULTISTATIONFILEDETAILS.IgnoreCase = True
            anIREstr.MULTISTATIONFILEDETAILS.Month_Column = -1
            anIREstr.MULTISTATIONFILEDETAILS.StationLocationFile = ""
            anIREstr.MULTISTATIONFILEDETAILS.StationLocationFileID_Column = -1
            anIREstr.MULTISTATIONFILEDETAILS.StnLocnDelimiter = ","
            anIREstr.MULTISTATIONFILEDETAILS.StnLocnMissingVal = 0
            anIREstr.MULTISTATIONFILEDETAILS.StnLocnNumHdrLines = 0
            anIREstr.MULTISTATIONFILEDETAILS.StationNamesInHeaderRow = False
            anIREstr.MULTISTATIONFILEDETAILS.YearsInHeaderRow = False
            anIREstr.MULTISTATIONFILEDETAILS.HeaderRow = 0
            anIREstr.MULTISTATIONFILEDETAILS.StationDataFirst_Column = 0
            anIREstr.MULTISTATIONFILEDETAILS.StationDataLast_Column = 0
            anIREstr.MULTISTATIONFILEDETAILS.JulianDay_Column = 0
            anIREstr.MULTISTATIONFILEDETAILS.ComboDMYdate_Column = 0

            anIREstr.STATIONFOLDER = ""
            anIREstr.STATIONPREFIX = ""
            anIREstr.STATIONDATEFORMAT = ""
            anIREstr.STATIONSUFFIX = ""

            anIREstr.GRIDFOLDER = ""
            anIREstr.GRIDPREFIX = ""
            anIREstr.GRIDDATEFORMAT = ""
            anIREstr.GRIDSUFFIX = ""

            anIREstr.DATEBRACKETfrom.Dekad = 0
            anIREstr.DATEBRACKETfrom.Month = 0
            anIREstr.DATEBRACKETfrom.Year = 0

            anIREstr.DATEBRACKETto.Dekad = 0
            anIREstr.DATEBRACKETto.Month = 0
            anIREstr.DATEBRACKETto.Year = 0

            anIREstr.OUTPUTFOLDER = ""
            anIREstr.OUTPUTPREFIX = ""
            anIREstr.OUTPUTDATEFORMAT = ""
            anIREstr.OUTPUTSUFFIX = ""
            anIREstr.OUTPUTSTATSFILE = ""

            anIREstr.DATE_.Dekad = 0
            anIREstr.DATE_.Month = 0
            anIREstr.DATE_.Year = 0

            anIREstr.STATION = ""
            anIREstr.GRID = ""
            anIREstr.OUTPUT = ""
            anIREstr.OUTPIXELSIZE = 0
            anIREstr.OUTSAMPLEGRID = ""

            ' Interpolation defaults: a 3000 search radius, a weight power of 2, and between 3 and
            ' 10 stations.
            IREstruct.STATIONDELIMITER = ","
            IREstruct.SEARCHRADIUS = 3000
            IREstruct.WEIGHTPOWER = 2.0#
            IREstruct.MINSTNS = 3
            IREstruct.MAXSTNS = 10
            IREstruct.MAXEFFECTIVEDIST = 300
            IREstruct.INTERPOLATIONALGORITHM = "idw_s"
            IREstruct.INTERPOLATIONALGORITHMDEK = "idw_o"
            IREstruct.FUZZFACTOR = 1.0F
            IREstruct.FORCEDLONGRANGEVAL = 1.0F
            IREstruct.FORCEDLONGRANGEVALDEK = 0.33F
            ' From and to are equal, so the default missing-value range is the single value -9999.
            anIREstr.MISSINGVALUEFROM = -9999
            anIREstr.MISSINGVALUETO = -9999

            IREstruct.DIAGNOSTICOUTPUTS = False
            IREstruct.UNBIASMISSINGVALUEFROM = -9999
            IREstruct.UNBIASMISSINGVALUETO = -9999
            IREstruct.MINPERMISSIBLEVALUE = -32768
            IREstruct.MAXPERMISSIBLEVALUE = 32767
            IREstruct.MINCROSSVALDIST = 0
            IREstruct.LRX = -9999
            IREstruct.LRY = -9999
            IREstruct.ULX = -9999
            IREstruct.ULY = -9999
        End Sub

        ''' <summary>
        ''' extract_afilename_ is either a raster header itself or a text file listing rasters. A
        ''' nonzero xdim from ReadBilOrFloat_Headerfile is the only test that a path names a
        ''' readable raster. fileListArray has shape (2, n): row 1 holds a label and row 2 a path,
        ''' and column 0 is not used.
        ''' </summary>
        Public Sub ExtractImageStatsWithFileName()
            Dim aFileName As String = extract_afilename_
            Dim fileListArray(,) As String = Nothing
            Dim j = 0
            Dim withheadervar As Boolean = False
            Dim aheader As gisfunctions.gisTypes.BilHeader = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(aFileName)
            If aheader.xdim <> 0.0 Then
                j += 1
                ' A single raster gives one entry in column 1, labelled with its file name without
                ' extension.
                ReDim fileListArray(2, 1)
                fileListArray(1, j) = Path.GetFileNameWithoutExtension(aFileName)
                fileListArray(2, j) = aFileName

            Else
                Using afileComplete As New FileStream(aFileName, FileMode.Open, FileAccess.Read)
                Using astreamComplete As New StreamReader(afileComplete)
                Dim astr As String
                Dim splitstr() As String
                Do While (Not (astreamComplete.EndOfStream))
                    astr = astreamComplete.ReadLine
                    ' This test runs again on every line while j is still 0. A comma in any line
                    ' before the first accepted entry switches all later lines to "label,path"
                    ' form, and nothing ever switches it back.
                    If (j = 0) Then
                        ReDim fileListArray(2, 1)
                        splitstr = astr.Split(New Char() {","c})
                        If splitstr.GetUpperBound(0) > 0 Then
                            'assume filenames are not header files, so ...
                            withheadervar = True
                        End If
                    End If

                    If withheadervar Then
                        splitstr = astr.Split(New Char() {","c})
                        ' In labelled form, a line without a comma is skipped. For example,
                        ' "rain1,C:\r1.bil" gives the label rain1 and the path C:\r1.bil, and any
                        ' fields after the second are ignored.
                        If splitstr.GetUpperBound(0) < 1 Then Continue Do
                        aheader = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(splitstr(1)) 'try binary
                        If aheader.xdim <> 0.0 Then
                            j += 1
                            ' ReDim Preserve can only grow the last dimension, which is why
                            ' entries are stored as columns. Each accepted line adds one column.
                            ReDim Preserve fileListArray(2, j)
                            fileListArray(1, j) = splitstr(0)
                            fileListArray(2, j) = splitstr(1)
                        End If
                    Else
                        aheader = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(astr)
                        If aheader.xdim <> 0.0 Then
                            j += 1
                            ReDim Preserve fileListArray(2, j)
                            ' Entries from a plain list of paths get an empty label.
                            fileListArray(1, j) = ""
                            fileListArray(2, j) = astr
                        End If
                    End If
                Loop
                End Using
                End Using
            End If
            ' If the list file is empty, the array stays Nothing. If it has lines but none is
            ' accepted, the array is (2, 1) with empty slots. Either result is passed on unchanged
            ' through extract_fileListArray_.
            extract_fileListArray_ = fileListArray
            ExtractImageStatsWithArray()
        End Sub


    End Class
End Class
