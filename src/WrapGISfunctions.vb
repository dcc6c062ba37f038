' Runs gisfunctions operations on settings a caller places in the public fields and reports the
' outcome through fields. The caller sets the settings, then calls cointerpolate, validaterfe,
' Cointerpolate3deks, interpolate or WriteArray. ThreadComplete is set False on entry and True at
' the end, and together with GetPercentDone and GetCurrentProcess it lets another thread poll a
' run. Errors arrive as mainargs.ErrorMessage copied into ErrorMessage, and mainargs's message is
' cleared after every run except WriteArray. When statistics are wanted, station-versus-grid and
' cross-validation graphs are saved as PNG files next to outputfile.
Imports System.IO
Public Class WrapGISfunctions
    ''' <summary>
    ''' Station file and search settings are passed straight to the library calls without checks
    ''' here.
    ''' </summary>
    Public stnsfilename As String
    Public minstns As Integer
    Public maxstns As Integer
    Public maxdist As Single
    Public maxRatio As Single
    Public maxeffectivedist As Single
    Public forcedlongRangeValue As Single
    Public forcedLongRangeValueDekad As Single
    Public fuzz_factor As Single
    Public pow_wt As Double
    ''' <summary>
    ''' Both bounds go to every library call; missingvalue_from also becomes MissingValue on each
    ''' graph.
    ''' </summary>
    Public missingvalue_from As Integer
    Public missingvalue_to As Integer
    Public bgfile As String
    Public int_algorithm As String
    Public int_algorithm_dekad As String
    Public epsilon As Single
    Public process As String
    Public minpermissiblevalue As Short
    Public maxpermissiblevalue As Short
    Public MinCrossValDist As Double
    ''' <summary>
    ''' Bounding corners passed to every library call that takes an extent.
    ''' </summary>
    Public ulx As Double
    Public uly As Double
    Public lrx As Double
    Public lry As Double
    Public aDekad As Integer = 0
    Public aMonth As Integer = 0
    Public aYear As Integer = 0
    Public AllowNegativeStationValues As Boolean = False
    Public outputfolder As String
    Public outputstatsfile As String
    Public appendtoexistingfile As Boolean
    Public outputfile As String
    Public outpixelsize As Double
    Public sampleoutputfile As String
    Public cointerptype As String
    Public numInterpolationFiles As Integer
    Public IREbatchString() As String
    Public output3dekfiles() As String
    Public bg3dekfiles() As String
    Public WriteRatioGrids As Boolean
    Public WriteMonthlyGrids As Boolean
    Public WriteCoInterpStats As Boolean
    Public delimiter As String
    Public interpolationdate As String
    Public BatchStream As Stream

    Public fromForm As GeoCLIMmainForm
    ''' <summary>
    ''' Both start empty; only ErrorMessage is written here, copied from mainargs after a run.
    ''' </summary>
    Public ConsoleMessage As String = ""
    Public ErrorMessage As String = ""
    Public interpolatedarray() As Short
    'for global zonal statistics ... statistics within a polygon for a number of polygons
    Public outarray(,) As Double
    Public feature_pixref_ordered() As Integer
    Public feature_pixref_start() As Integer
    Public totnumpix_infeature() As Integer
    Public totnumpixrefd As Integer
    Public first_ExtractPolyStats_run As Boolean = False
    Public ahdr As gisfunctions.gisTypes.BilHeader
    Public listfile As String
    Public bnafile As String
    Public imgfilename As String
    Public first_nBits As Integer
    Public the_map As gisfunctions.gisTypes.VectorMapSet
    Public extract_MapFileName As String
    Public extract_FieldName As String
    Public extract_imageFile As String
    Public extract_OutputArray(,) As String
    Public extract_imageTitle As String
    Public extract_First_ExtractPolygonStats_Run As Boolean
    Public StartTime As Date
    Public EndTime As Date
    ''' <summary>
    ''' Passed to the library calls and read back afterwards for the graphs; in cointerpolate and
    ''' validaterfe, stngridarray being Nothing selects the text note instead of the station-grid
    ''' graph.
    ''' </summary>
    Public stngridarray(,) As Double
    Public crossvalarray(,) As Double
    Public stncrossvalarray(,) As Double


    ''' <summary>
    ''' False while a run is in progress and True once it ends, successful or not; WriteArray leaves
    ''' it False if the write throws.
    ''' </summary>
    Public ThreadComplete As Boolean
    Public percentdone As Integer
    ''' <summary>
    ''' mainargs does the work of every run and keeps its own ErrorMessage, while interpolator is
    ''' read only for PercentDone.
    ''' </summary>
    Public mainargs As New gisfunctions.GISFunctionsAccess
    Public interpolator As New gisfunctions.Interpolate
    Dim extractor As New gisfunctions.ExtractStats
    Dim mapper As New gisfunctions.MapIO

    Dim aconsolewindow As ConsoleWindow

    ''' <summary>
    ''' Runs CointerpolateAndWrite with all current settings, then on success with
    ''' WriteCoInterpStats on saves graphs beside outputfile. Names drop the last four characters of
    ''' outputfile, so rain.bil gives rain.stngrid_graph.png and rain.crossval_graph.png. When
    ''' stngridarray is Nothing, a rain.stngrid_graph.png.txt note is written instead.
    ''' </summary>
    Public Sub cointerpolate()
        StartTime = Now
        ThreadComplete = False
        mainargs.CointerpolateAndWrite(stnsfilename, delimiter, minstns, maxstns, maxdist, maxeffectivedist, forcedlongRangeValue, maxRatio, fuzz_factor, pow_wt, missingvalue_from, missingvalue_to, bgfile, outputfile, cointerptype, int_algorithm, WriteCoInterpStats, stngridarray, outputstatsfile, appendtoexistingfile, crossvalarray, stncrossvalarray, ulx, uly, lrx, lry, interpolationdate, outpixelsize, epsilon, minpermissiblevalue, maxpermissiblevalue, MinCrossValDist)

        ' After an error only ErrorMessage tells the failure from success; completion is
        ' flagged and the library's message cleared either way.
        If Not mainargs.ErrorMessage = "" Then
            ErrorMessage = mainargs.ErrorMessage
            mainargs.ErrorMessage = ""
            ThreadComplete = True
            EndTime = Now
        Else
            If WriteCoInterpStats = True Then
                If Not IsNothing(stngridarray) Then
                    'display basiics versus grid with stn values list plot
                    Dim stngridplot As New frmGraphDisplay
                    stngridplot.title = "Comparison between Station and Grid: " & System.IO.Path.GetFileNameWithoutExtension(outputfile)
                    stngridplot.label_x = "Interpolated Station Value"
                    stngridplot.label_y = "Original Grid Value"
                    stngridplot.SquareAxes = True
                    stngridplot.MissingValue = missingvalue_from
                    stngridplot.MakeGraphFromArray(stngridarray)
                    Dim graphfilename As String = Left(outputfile, Len(outputfile) - 4) & ".stngrid_graph.png"
                    stngridplot.SaveCurrentGraph(graphfilename)

                    Dim crossvalplot As New frmGraphDisplay
                    crossvalplot.title = "Cross Validation: " & System.IO.Path.GetFileNameWithoutExtension(outputfile)
                    crossvalplot.MissingValue = missingvalue_from
                    crossvalplot.label_x = "BASIICS-Interpolated Station Value"
                    crossvalplot.label_y = "Cross-validated BASIICS Value"
                    crossvalplot.SquareAxes = True
                    crossvalplot.MakeGraphFromArray(crossvalarray)

                    Dim crossvalgraphfilename As String = Left(outputfile, Len(outputfile) - 4) & ".crossval_graph.png"
                    crossvalplot.SaveCurrentGraph(crossvalgraphfilename)
                Else
                    Dim fs As New FileStream(Left(outputfile, Len(outputfile) - 4) & ".stngrid_graph.png.txt", FileMode.Create)
                    Dim sw As New StreamWriter(fs)
                    sw.WriteLine("There is no data for cross validation. The likely reason is that the grid and station data are no colocated")
                    sw.Close()

                End If
            End If
            ' Checked again before clearing, so any message mainargs holds at the end still
            ' reaches ErrorMessage.
            If Not mainargs.ErrorMessage = "" Then
                ErrorMessage = mainargs.ErrorMessage
            End If
            mainargs.ErrorMessage = ""
            ThreadComplete = True
            EndTime = Now
        End If

    End Sub

    ''' <summary>
    ''' Runs ValidateRFEAndWrite with zeros for its last three arguments. On success it always tries
    ''' the station-versus-grid graph, whatever WriteCoInterpStats holds, and draws no
    ''' cross-validation graph. With no station-grid data, a text note replaces the graph.
    ''' </summary>
    Public Sub validaterfe()
        StartTime = Now
        ThreadComplete = False

        mainargs.ValidateRFEAndWrite(stnsfilename, delimiter, missingvalue_from, missingvalue_to, bgfile, outputfile, stngridarray, outputstatsfile, appendtoexistingfile, ulx, uly, lrx, lry, 0, 0, 0)
        If Not mainargs.ErrorMessage = "" Then
            ErrorMessage = mainargs.ErrorMessage
            mainargs.ErrorMessage = ""
            ThreadComplete = True
            EndTime = Now
        Else
            If Not IsNothing(stngridarray) Then
                'display basiics versus grid with stn values list plot
                Dim stngridplot As New frmGraphDisplay
                stngridplot.title = "Comparison between Station and Grid: " & System.IO.Path.GetFileNameWithoutExtension(outputfile)
                stngridplot.label_x = "Station"
                stngridplot.label_y = "Grid"
                stngridplot.SquareAxes = True
                stngridplot.MissingValue = missingvalue_from
                stngridplot.MakeGraphFromArray(stngridarray)
                Dim graphfilename As String = Left(outputfile, Len(outputfile) - 4) & ".stngrid_graph.png"
                stngridplot.SaveCurrentGraph(graphfilename)

            Else
                Dim fs As New FileStream(Left(outputfile, Len(outputfile) - 4) & ".stngrid_graph.png.txt", FileMode.Create)
                Dim sw As New StreamWriter(fs)
                sw.WriteLine("There is no data for the station-grid comparison. The likely reason is that the grid and station data are not colocated")
                sw.Close()

            End If

            If Not mainargs.ErrorMessage = "" Then
                ErrorMessage = mainargs.ErrorMessage
            End If
            mainargs.ErrorMessage = ""
            ThreadComplete = True
            EndTime = Now
        End If

    End Sub

    ''' <summary>
    ''' Runs Cointerpolate3deksAndWrite with the bg3dekfiles and output3dekfiles arrays plus
    ''' int_algorithm_dekad and forcedLongRangeValueDekad. Unlike cointerpolate, it does not test
    ''' stngridarray for Nothing before plotting, and the error is copied only after the graphs.
    ''' </summary>
    Public Sub Cointerpolate3deks()
        StartTime = Now
        ThreadComplete = False
        mainargs.Cointerpolate3deksAndWrite(stnsfilename, delimiter, minstns, maxstns, maxdist, maxeffectivedist, forcedlongRangeValue, maxRatio, fuzz_factor, pow_wt, missingvalue_from, missingvalue_to, bg3dekfiles, output3dekfiles, outputfile, cointerptype, int_algorithm, int_algorithm_dekad, forcedLongRangeValueDekad, WriteCoInterpStats, stngridarray, outputstatsfile, appendtoexistingfile, crossvalarray, stncrossvalarray, ulx, uly, lrx, lry)
        If WriteCoInterpStats = True AndAlso mainargs.ErrorMessage = "" Then
            'display basiics versus grid with stn values list plot
            Dim stngridplot As New frmGraphDisplay
            stngridplot.title = "Comparison between Station and Grid: " & System.IO.Path.GetFileNameWithoutExtension(outputfile)
            stngridplot.label_x = "Station"
            stngridplot.label_y = "Grid"
            stngridplot.SquareAxes = True
            stngridplot.MissingValue = missingvalue_from
            stngridplot.MakeGraphFromArray(stngridarray)
            Dim graphfilename As String = Left(outputfile, Len(outputfile) - 4) & ".stngrid_graph.png"
            stngridplot.SaveCurrentGraph(graphfilename)

            Dim crossvalplot As New frmGraphDisplay
            crossvalplot.title = "Cross Validation: " & System.IO.Path.GetFileNameWithoutExtension(outputfile)
            crossvalplot.label_x = "Interpolated Station"
            crossvalplot.label_y = "Interpolated Station Removed"
            crossvalplot.SquareAxes = True
            crossvalplot.MissingValue = missingvalue_from
            crossvalplot.MakeGraphFromArray(crossvalarray)

            Dim crossvalgraphfilename As String = Left(outputfile, Len(outputfile) - 4) & ".crossval_graph.png"
            crossvalplot.SaveCurrentGraph(crossvalgraphfilename)
        End If

        If Not mainargs.ErrorMessage = "" Then
            ErrorMessage = mainargs.ErrorMessage
        End If
        mainargs.ErrorMessage = ""
        ThreadComplete = True
        EndTime = Now
    End Sub

    ''' <summary>
    ''' ShowDialog blocks the calling thread until the console window closes; the window stays
    ''' referenced in aconsolewindow.
    ''' </summary>
    Private Sub showConsole()
        aconsolewindow = New ConsoleWindow
        aconsolewindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs InterpolateAndWrite, which also takes outpixelsize and sampleoutputfile; only the
    ''' cross-validation graph is drawn here.
    ''' </summary>
    Public Sub interpolate()
        StartTime = Now
        ThreadComplete = False
        mainargs.InterpolateAndWrite(stnsfilename, delimiter, minstns, maxstns, maxdist, maxeffectivedist, forcedlongRangeValue, fuzz_factor, pow_wt, missingvalue_from, missingvalue_to, outputstatsfile, appendtoexistingfile, outputfile, crossvalarray, int_algorithm, WriteCoInterpStats, outpixelsize, sampleoutputfile, ulx, uly, lrx, lry)
        ' The cross-validation graph is drawn from crossvalarray as InterpolateAndWrite left
        ' it, only when that succeeded.
        If WriteCoInterpStats = True AndAlso mainargs.ErrorMessage = "" Then
            Dim crossvalplot As New frmGraphDisplay
            crossvalplot.title = "Cross Validation: " & System.IO.Path.GetFileNameWithoutExtension(outputfile)
            crossvalplot.label_x = "Interpolated Station"
            crossvalplot.label_y = "Interpolated Station Removed"
            crossvalplot.SquareAxes = True
            crossvalplot.MissingValue = missingvalue_from
            crossvalplot.MakeGraphFromArray(crossvalarray)

            Dim crossvalgraphfilename As String = Left(outputfile, Len(outputfile) - 4) & ".crossval_graph.png"
            crossvalplot.SaveCurrentGraph(crossvalgraphfilename)
        End If

        If Not mainargs.ErrorMessage = "" Then
            ErrorMessage = mainargs.ErrorMessage
        End If
        mainargs.ErrorMessage = ""
        ThreadComplete = True
        EndTime = Now
    End Sub

    ''' <summary>
    ''' Progress is read from interpolator, not from mainargs, and cached in percentdone.
    ''' </summary>
    Public Function GetPercentDone() As Integer
        percentdone = interpolator.PercentDone
        Return percentdone
    End Function

    Public Function GetCurrentProcess() As String
        Return mainargs.CurrentProcess
    End Function

    ''' <summary>
    ''' Writes interpolatedarray to outputfile with ahdr as its header, so both must be set first.
    ''' No times or error message are recorded, and an exception leaves ThreadComplete False.
    ''' </summary>
    Public Sub WriteArray()
        ThreadComplete = False
        gisfunctions.MapIO.writeArrayToBilFile(outputfile, interpolatedarray, ahdr)
        ThreadComplete = True
    End Sub
End Class
