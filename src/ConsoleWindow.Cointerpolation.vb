' Runs co-interpolation (or plain interpolation) of station files onto background rasters for each
' entry of a dekad list, then summarises cross-validation statistics. RunCointerpForValidDekads
' first copies run settings from anIREstr and IREstruct into the shared pp object. For each dekad
' it then sets pp's file names, clips map limits to the background grid, screens station values,
' optionally unbiases the background and calls pp.cointerpolate. Progress and errors are appended
' to ConsoleMessage, and ConsoleMessageLog is set equal to it after every append. When statistics
' are requested, the stats file written across all dekads is read back after the loop to produce
' regression summaries, a notepad view and two scatter graphs.
Imports System.Math
Imports gisfunctions.gisTypes
Imports gisfunctions.gisprocedures
Imports gisfunctions.MapIO
Imports gisfunctions.Statistics
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Net.FtpWebRequest
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports gisfunctions
Imports Ionic.Zip
Imports System.Management

Partial Public Class ConsoleWindow
   Inherits System.Windows.Forms.Form

   Partial Public Class WrapFTPfunctions

      ''' <summary>
      ''' finallist is read as finallist(field, i) for i from 1 to numValidDekads. Field 1 is the
      ''' station file, 2 the background raster, 3 the output file and 4 the interpolation date.
      ''' Fields 7 to 9 feed UnbiasRFE, and field 9 becomes the background after unbiasing. Fields
      ''' 0, 5 and 6 and index 0 are not read here.
      ''' </summary>
      Public Sub RunCointerpForValidDekads(ByVal numValidDekads As Integer, ByVal finallist(,) As String, ByVal WriteCoInterpStats As Boolean)
         Dim i As Integer

         Dim p_XYZ(,) As Double     'Stores three columns observed data. Column 0 contains x, column 1 contains y, column 2 contains z
         Dim p_embeddedheader As Byte
         Dim p_rowcount As Integer          'count of number of data rows read from file, = number of items in x and y arrays
         Dim p_title(,) As String  'Stores the title of the three columns of data
         Dim p_zvector() As Double
         Dim p_delimiter As String
         Dim StnErrors As Boolean
         Dim mbgheader As BilHeader
         Dim p_CoInterpGrid(,) As Double
         Dim MapLimitsError As Boolean
         Dim p_MinCrossValDist As Double
         Dim p_OriginalGridPoints3 As Integer 'the number of grid-points in the GridPoints array
         Dim p_minX As Double 'the minimum x-extent of the Map
         Dim p_maxX As Double 'the maximum x-extent of the Map
         Dim p_minY As Double 'the minimum y-extent of the Map
         Dim p_maxY As Double 'the maximum y-extent of the Map
         Dim ifile As String
         Dim fsRes As System.IO.FileStream
         Dim swRes As System.IO.StreamWriter
         Dim UpldGraphic As Boolean
         Dim FuncGraphFile As String
         Dim StnGridGraphFile As String
         Dim CrossValGraphFile As String
         Dim Upload As Boolean
         Dim p_crossvaldata(,) As Double
         Dim p_errorline As Integer
         Dim p_InCrossValData As String
         Dim p_InCrossValTitle As String
         Dim p_ArrayForGraph() As Double
         Dim p_rc3 As Integer
         Dim p_labelline As String
         Dim PredictedTitle As String

         Dim ErrMessage3 As String
         Dim CrossValGraph As frmGraphDisplay
         Dim StnToGridGraph As frmGraphDisplay
         Dim GraphFle As String
         Dim GraphFle1 As String
         Dim cmd As String
         Dim CrossValGraphPath, IDWGraphPath, StnGridGraphPath As String
         Dim e As Exception
         Dim cmd1 As String
         Dim fsinp As System.IO.FileStream
         Dim swinp As StreamWriter
         Dim nc As Integer
         Dim flds() As String
         Dim ic As Integer
         Dim fopenmode As Integer
         Dim int_method2 As Integer
         Dim files_exist As Boolean
         Dim noErrors As Boolean
         Dim UsedCoInterpolation As Boolean
         Dim mm As Integer
         Dim mdd As Integer
         Dim smallrasterfile As String
         Dim processdessteps As Boolean
         Dim errmess As String
         Dim dd, ss As String
         Dim anMap As BilHeader
         Dim c As Integer
         Dim CrossValError As Boolean
         Dim BlankBIL As String
         Dim headers() As String
         Dim outLogfle As String
         Dim isql As String
         Dim fsRes1 As System.IO.FileStream
         Dim swRes1 As System.IO.StreamWriter
         Dim Want2Upld As Boolean
         Dim Heading6 As String
         Dim c1 As Integer
         Dim pfleName As String
         Dim StartTime As Date    'used to record the time that the processing started and ended
         Dim idate As Date
         Dim anempty As Boolean
         Dim pkfv As ConsoleWindow.WrapFTPfunctions
         Dim curUserName As String
         Dim d_rc3 As Integer
         Dim MissingValue As Integer
         Dim ss1, ss2, ss3, ss4, ss5, ss6, ss7 As String
         ' Set by the first dekad whose co-interpolation succeeds, so the last-settings file is
         ' saved only once per call.
         Dim CoInterpDisplayed As Boolean = False
         ' Tracks whether any dekad in this call has already started the stats file; see the check
         ' just before pp.cointerpolate.
         Dim StatsFileStarted As Boolean = False

         ' A count of zero or less skips all processing and only reports the no-data message at
         ' the end.
         If numValidDekads > 0 Then
            'process the Station files here
            If anIREstr.SPECIFICPROCESS = "ire" Then
               ' Any other SPECIFICPROCESS value leaves pp.process as it was before this call.
               pp.process = "cointerpolate"
            ElseIf anIREstr.SPECIFICPROCESS = "interpolate" Then

               pp.process = "interpolate"

            End If

            ' These settings are copied into pp once, before the loop, so every dekad shares them.
            ' Inside the loop only the file names, pixel size, map limits, append flag and error
            ' message change.
            pp.missingvalue_from = anIREstr.MISSINGVALUEFROM
            pp.missingvalue_to = anIREstr.MISSINGVALUETO
            If WriteCoInterpStats Then
               If anIREstr.OUTPUTSTATSFILE = "" Then
                  ' The stats path is defaulted only when statistics are wanted and none was
                  ' given. The default is written back into anIREstr, so it persists beyond this
                  ' call.
                  anIREstr.OUTPUTSTATSFILE = Settings4Outputs.OutputFolder & "\stats.csv"
               End If
            End If
            pp.outputstatsfile = anIREstr.OUTPUTSTATSFILE
            pp.minstns = IREstruct.MINSTNS
            pp.maxstns = IREstruct.MAXSTNS
            pp.maxdist = IREstruct.SEARCHRADIUS
            pp.maxeffectivedist = IREstruct.MAXEFFECTIVEDIST
            pp.forcedlongRangeValue = IREstruct.FORCEDLONGRANGEVAL
            pp.fuzz_factor = IREstruct.FUZZFACTOR
            pp.pow_wt = IREstruct.WEIGHTPOWER
            pp.cointerptype = IREstruct.COINTERPOLATIONTYPE
            pp.int_algorithm = IREstruct.INTERPOLATIONALGORITHM
            pp.delimiter = IREstruct.STATIONDELIMITER
            pp.WriteCoInterpStats = WriteCoInterpStats
            pp.maxRatio = IREstruct.MAXRATIO

            ' Map limits are copied from IREstruct once, and clipping below changes pp directly,
            ' so a limit clipped for one dekad stays clipped for every later dekad in the loop.
            pp.ulx = IREstruct.ULX
            pp.uly = IREstruct.ULY
            pp.lrx = IREstruct.LRX
            pp.lry = IREstruct.LRY
            pp.outpixelsize = anIREstr.OUTPIXELSIZE

            pp.AllowNegativeStationValues = IREstruct.ALLOWNEGATIVESTATIONVALUES

            pp.epsilon = IREstruct.EPSILON
            pp.minpermissiblevalue = IREstruct.MINPERMISSIBLEVALUE
            pp.maxpermissiblevalue = IREstruct.MAXPERMISSIBLEVALUE

            pp.MinCrossValDist = IREstruct.MINCROSSVALDIST

            ' Each dekad is handled on its own. A missing file, a negative station value or a
            ' co-interpolation error skips only that dekad, and the loop continues with the next.
            For i = 1 To numValidDekads
               pp.stnsfilename = finallist(1, i)
               pp.bgfile = finallist(2, i)
               pp.outputfile = finallist(3, i)   'this will be overwritten
               pp.interpolationdate = finallist(4, i)
               ' Both files must exist; otherwise the Else branch reports whichever of them is
               ' missing.
               If File.Exists(pp.bgfile) And File.Exists(pp.stnsfilename) Then

                  ' The header is read from the background named in field 2, before any unbiasing
                  ' replaces pp.bgfile. It supplies the default pixel size and the grid extent
                  ' used for clipping.
                  mbgheader = ReadBil_HeaderFile(pp.bgfile)
                  ' A requested pixel size of zero is replaced by the background grid's own xdim.
                  If anIREstr.OUTPIXELSIZE = 0 Then
                     pp.outpixelsize = mbgheader.xdim
                  End If
                  ' Clipping is skipped when the user limits collapse in x or y (ulx = lrx or uly
                  ' = lry), which leaves the limits exactly as given.
                  If Not (pp.ulx = pp.lrx) And Not (pp.uly = pp.lry) Then
                     p_minX = mbgheader.ulxmap
                     ' The far x edge is ulxmap plus (ncols - 1) steps of xdim, rounded to 5
                     ' decimals; for ulxmap 20, ncols 101 and xdim 0.1 this gives p_maxX = 30.
                     p_maxX = Round(mbgheader.ulxmap + (mbgheader.ncols - 1) * mbgheader.xdim, 5)
                     p_maxY = mbgheader.ulymap
                     ' Y runs downward from ulymap, so for ulymap 10, nrows 51 and ydim 0.1 this
                     ' gives p_minY = 5.
                     p_minY = Round(mbgheader.ulymap - (mbgheader.nrows - 1) * mbgheader.ydim, 5)
                     MapLimitsError = False
                     ' If any one side lies outside the grid, the warning is written once for this
                     ' dekad.
                     If pp.ulx < p_minX Or pp.uly > p_maxY Or pp.lrx > p_maxX Or pp.lry < p_minY Then
                        MapLimitsError = True
                     End If
                     If MapLimitsError Then
                        ConsoleMessage &= "User-defined map limits are too big. Resetting user-defined map limits to match input grid." & vbCrLf
                        ConsoleMessageLog = ConsoleMessage
                     End If
                     ' Each side is clipped on its own, so sides already inside the grid keep
                     ' their user values.
                     If pp.ulx < p_minX Then
                        pp.ulx = p_minX
                     End If
                     If pp.uly > p_maxY Then
                        pp.uly = p_maxY
                     End If
                     If pp.lrx > p_maxX Then
                        pp.lrx = p_maxX
                     End If
                     If pp.lry < p_minY Then
                        pp.lry = p_minY
                     End If

                  End If

                  'now check to see whether the station data file has negative values in it.

                  p_rowcount = read_xyz(p_XYZ, p_zvector, pp.stnsfilename, pp.delimiter, Nothing)
                  ' StnErrors is reset for each dekad so that an earlier rejection does not block
                  ' this one.
                  StnErrors = False
                  If Not pp.AllowNegativeStationValues Then
                     ' Indices 1 to p_rowcount of p_zvector are checked, as filled by read_xyz,
                     ' and the check stops at the first negative value. A single negative station
                     ' rejects the whole dekad.
                     For c = 1 To p_rowcount
                        If p_zvector(c) < 0 Then
                           ConsoleMessage &= "File has negative rainfall values. Cannot interpolate this dekad. Check the specification of your missing values." & vbCrLf
                           ConsoleMessageLog = ConsoleMessage
                           StnErrors = True
                           Exit For
                        End If
                     Next
                  End If

                  If Not StnErrors Then

                     If IREstruct.UNBIASRFEBEFOREIRE Then


                        ' Unbiasing runs only when fields 7, 8 and 9 are all non-empty. The field
                        ' 2 background is passed in, and pp.bgfile is then switched to field 9, so
                        ' co-interpolation uses that file.
                        If Not (finallist(7, i) = "") Then
                           If Not (finallist(8, i) = "") Then
                              If Not (finallist(9, i) = "") Then
                                 UnbiasRFE(finallist(2, i), finallist(7, i), finallist(8, i), finallist(9, i), -9999, -9999, 10.0, 3.0)
                                 pp.bgfile = finallist(9, i)
                              End If
                           End If
                        End If
                     End If


                     'perform the co-interpolation here
                     'first we have to set up the information required by the GeoCLIM co-Interpolation function

                     If Not StatsFileStarted Then
                        ' Only the first dekad that reaches co-interpolation starts with
                        ' appendtoexistingfile False, even if earlier entries were skipped.
                        pp.appendtoexistingfile = False
                        StatsFileStarted = True
                     Else
                        pp.appendtoexistingfile = True
                     End If

                     ConsoleMessage &= "Co-interpolating " & GISfuncs.GetFileNameFromPath(pp.stnsfilename) & " onto " & GISfuncs.GetFileNameFromPath(pp.bgfile) & vbCrLf
                     ConsoleMessageLog = ConsoleMessage
                     ' pp.cointerpolate takes its inputs and options from pp. This code treats an
                     ' empty pp.ErrorMessage afterwards as success and uses pp.outputfile as the
                     ' created file.
                     pp.cointerpolate()
                     If pp.ErrorMessage = "" Then
                        ' The description is saved for every successful dekad, while the
                        ' last-settings file below is saved only for the first.
                        SaveDescriptionIRE(pp, anIREstr)
                        If Not CoInterpDisplayed Then
                           CoInterpDisplayed = True
                           SaveLastIRESettingsFile(pp, anIREstr)

                        End If
                        ConsoleMessage &= "Co-interpolation complete. Created File: " & vbCrLf & pp.outputfile & vbCrLf
                        ConsoleMessageLog = ConsoleMessage

                        'Now create a graph of the new coInterp file

                        MakeIREdisplay.MakeIREgraphic(pp.outputfile, pp.WriteCoInterpStats, False, False, "")

                        ' The PNG path replaces the last four characters of the output name, which
                        ' suits a three-letter extension: rain.bil becomes rain.png.
                        IDWGraphPath = pp.outputfile.Substring(0, (pp.outputfile.Length - 4)) & ".png"

                        If WRSI.UpldSet.UploadIRE Then
                           Upload = True
                        End If
                        If WRSI.UpldSet.UploadProducts = False Then
                           Upload = False
                        End If
                        Upload = False
                        ' The graph names are built the same way from the output file, e.g.
                        ' rain.bil gives rain.stngrid_graph.png and rain.crossval_graph.png.
                        StnGridGraphFile = Strings.Left(pp.outputfile, Len(pp.outputfile) - 4) & ".stngrid_graph.png"

                        CrossValGraphFile = Strings.Left(pp.outputfile, Len(pp.outputfile) - 4) & ".crossval_graph.png"

                        If Upload Then
                           ' The log is opened for append with shared read/write, so its lines
                           ' accumulate after any existing content.
                           fsRes = New FileStream(WRSI.GeoCLIM_LogFile, FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
                           swRes = New StreamWriter(fsRes)

                           If (File.Exists(IDWGraphPath)) And (Upload) Then
                              LastUpldLogID += 1
                              ' Each entry takes the next LastUpldLogID, the tag ire and the
                              ' current date as dd/mm/yyyy. It then adds the time as hh:mm:ss,
                              ' padded by justify2digitstr, then the quoted path and the Upload
                              ' flag. Each graphic is logged only if it exists on disk.
                              swRes.WriteLine(LastUpldLogID & " ire " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & _
                                                                          justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & _
                                                                          "ire" & " " & Chr(34) & IDWGraphPath & Chr(34) & " " & "Upload=" & Upload)
                           End If

                           If (File.Exists(StnGridGraphFile)) And (Upload) Then
                              LastUpldLogID += 1
                              swRes.WriteLine(LastUpldLogID & " ire " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & _
                                                                          justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & _
                                                                          "ire" & " " & Chr(34) & StnGridGraphFile & Chr(34) & " " & "Upload=" & Upload)
                           End If

                           If (File.Exists(CrossValGraphFile)) And (Upload) Then
                              LastUpldLogID += 1
                              swRes.WriteLine(LastUpldLogID & " ire " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & _
                                                                          justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & _
                                                                          "ire" & " " & Chr(34) & CrossValGraphFile & Chr(34) & " " & "Upload=" & Upload)
                           End If

                           If Upload Then
                              LastUpldLogID += 1
                              ' When UploadGraphicsOnly is set, the output raster's entry is
                              ' written with Upload=False, while the graphic entries above carry
                              ' the earlier value.
                              If WRSI.UpldSet.UploadGraphicsOnly Then
                                 Upload = False
                              End If

                              swRes.WriteLine(LastUpldLogID & " ire " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & _
                                                        justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & _
                                                         "ire" & " " & Chr(34) & pp.outputfile & Chr(34) & " " & "Upload=" & Upload)
                              swRes.Close()
                           End If

                        End If
                     Else
                        ' The error is reported and then cleared, so the next dekad's success test
                        ' starts from an empty message.
                        ConsoleMessage &= pp.ErrorMessage
                        ConsoleMessageLog = ConsoleMessage
                        pp.ErrorMessage = ""
                     End If

                  End If

               Else
                  ' Each missing file is reported separately, so both messages can appear for the
                  ' same dekad.
                  If Not File.Exists(pp.bgfile) Then
                     ConsoleMessage &= "Error: The background raster file '" & pp.bgfile & "' does not exist. Could not perform this interpolation." & vbCrLf
                     ConsoleMessageLog = ConsoleMessage
                  End If
                  If Not File.Exists(pp.stnsfilename) Then
                     ConsoleMessage &= "Error: The station file file '" & pp.stnsfilename & "' does not exist. Could not perform this interpolation." & vbCrLf
                     ConsoleMessageLog = ConsoleMessage
                  End If
               End If
            Next i

            'now do the cross validation statistics for all the files that have had
            'their cross validatin statistics modelled

            c = 2
            ' c is reused here after serving as the station row counter. It is passed with the
            ' value 2, together with c1, as arguments to read_xy_multi_z.
            c1 = 6
            ' The summary runs once after the loop, on the stats file accumulated over all dekads
            ' of this call, whatever number of dekads succeeded.
            If pp.WriteCoInterpStats Then
               read_xy_multi_z(p_CoInterpGrid, p_crossvaldata, pp.outputstatsfile, True, c, c1, ",", pp.missingvalue_from, False, Nothing, 0, "")
               ' If p_crossvaldata is still Nothing after the read, the Else branch writes a note
               ' file instead of statistics and graphs.
               If Not IsNothing(p_crossvaldata) Then
                  ' Column 3 of p_crossvaldata is X in every comparison. The second index selects
                  ' Y, as each message names it: 2 is the original grid, 4 the cross-validated
                  ' value and 5 the no-background IDW value.
                  LeastSquaresSimpleLinear(p_crossvaldata, 3, 2, p_ArrayForGraph, pp.missingvalue_from, pp.missingvalue_to)
                  ErrMessage3 = "Comparison statistics for Interpolated Station Value (X) against Original Grid Value (Y)"
                  PrintOutLSqValidationStats(p_ArrayForGraph, pp.outputstatsfile, ErrMessage3, True, True)
                  LeastSquaresSimpleLinear(p_crossvaldata, 3, 4, p_ArrayForGraph, pp.missingvalue_from, pp.missingvalue_to)
                  ErrMessage3 = "Crossvalidated Comparison statistics for Interpolated Station Value (X) against Cross-Validated BASIICS Value(Y)"
                  PrintOutLSqValidationStats(p_ArrayForGraph, pp.outputstatsfile, ErrMessage3, True, True)
                  ' The cointerptype test ignores case; any type other than regression gets all
                  ' three summaries.
                  If Not pp.cointerptype.ToLower = "regression" Then 'check for this because already done the cross val in the regression
                     LeastSquaresSimpleLinear(p_crossvaldata, 3, 5, p_ArrayForGraph, pp.missingvalue_from, pp.missingvalue_to)
                     ErrMessage3 = "Comparison statistics for Interpolated Station Value (X) against [No Background] Cross-Validated IDW-Interpolated Value(Y)"
                     PrintOutLSqValidationStats(p_ArrayForGraph, pp.outputstatsfile, ErrMessage3, True, True)
                  End If
                  'open up a predefined viewer for the txt file. 
                  cmd = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & "notepad.exe"
                  cmd1 = cmd & " " & pp.outputstatsfile
                  ' Shell is not told to wait, so graph building continues while notepad stays
                  ' open.
                  Shell(cmd1, AppWinStyle.NormalFocus, False)
                  Try
                  Catch ex As Exception

                  End Try

                  'now do the cross validation graph
                  CrossValGraph = New frmGraphDisplay
                  CrossValGraph.title = "Cross Validation: " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                  CrossValGraph.MissingValue = pp.missingvalue_from
                  CrossValGraph.label_x = "Interpolated Station Value"
                  CrossValGraph.label_y = "Cross-Validated BASIICS Value"
                  CrossValGraph.SquareAxes = True
                  ' The cross-validation graph plots column 3 on x against column 4 on y with
                  ' square axes, and only missingvalue_from is passed as the missing value.
                  CrossValGraph.MakeGraphFromArray(p_crossvaldata, 3, 4, False)
                  ' The graph is saved beside the stats file, e.g. stats.csv gives
                  ' stats.crossval_graph.png.
                  CrossValGraphPath = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".crossval_graph.png"
                  CrossValGraph.SaveCurrentGraph(CrossValGraphPath)
                  ' PictureViewer is started from the program folder, with the image path quoted
                  ' so that a path with spaces stays one argument.
                  GraphFle = System.AppDomain.CurrentDomain.BaseDirectory & "\PictureViewer " & Chr(34) & CrossValGraphPath & Chr(34)
                  Shell(GraphFle, AppWinStyle.NormalFocus)

                  'do the scatterplot for the stations
                  StnToGridGraph = New frmGraphDisplay
                  StnToGridGraph.title = "Comparison between Station and Original Grid: " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                  StnToGridGraph.MissingValue = pp.missingvalue_from
                  StnToGridGraph.label_x = "Interpolated Station Value"
                  StnToGridGraph.label_y = "Original Grid Value"
                  StnToGridGraph.SquareAxes = True
                  ' This graph uses the same layout, with column 2 (the original grid value) on y
                  ' instead of column 4.
                  StnToGridGraph.MakeGraphFromArray(p_crossvaldata, 3, 2, False)
                  ' stats.csv gives stats.intstngrid_graph.png, a name distinct from the per-dekad
                  ' .stngrid_graph.png built from each output file.
                  StnGridGraphPath = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".intstngrid_graph.png"
                  StnToGridGraph.SaveCurrentGraph(StnGridGraphPath)
                  GraphFle1 = System.AppDomain.CurrentDomain.BaseDirectory & "\PictureViewer " & Chr(34) & StnGridGraphPath & Chr(34)
                  Shell(GraphFle1, AppWinStyle.NormalFocus)

               Else
                  ' The note goes to the stats name with .stngrid_graph.png.txt, e.g. stats.csv
                  ' gives stats.stngrid_graph.png.txt; FileMode.Create replaces any earlier note.
                  smallrasterfile = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".stngrid_graph.png.txt"
                  fsinp = New FileStream(smallrasterfile, FileMode.Create)
                  swinp = New StreamWriter(fsinp)
                  swinp.WriteLine("There is no data for cross validation. The likely reason is that the grid and station data are not colocated")
                  swinp.Close()
               End If
            End If
         Else
            ' This branch is reached only when numValidDekads is zero or negative.
            ConsoleMessage &= "File has no data, or file is an incompatible format" & vbCrLf
            ConsoleMessageLog = ConsoleMessage
         End If

      End Sub

   End Class

End Class
