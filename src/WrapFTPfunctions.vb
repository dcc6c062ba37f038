' Runs batch raster jobs over lists of grid files: clipping to a longitude/latitude box, per-pixel
' statistics or percentile conversions across a stack of grids, recursive k-means clustering,
' reclassification, extraction of statistics to comma-separated text, and validation of RFE grids
' against station files. Apart from the validation routine, each routine takes its inputs from
' class-level fields instead of parameters and passes the real work to gisfunctions library calls.
' As each step finishes, it appends text to ConsoleMessage and then copies that text to
' ConsoleMessageLog. The file lists are two-dimensional arrays with one column per file and the
' grid path in row 2, except the reclass list, which is one-dimensional. Every routine except the
' validation one sets ThreadComplete to True when it gets to the end of its work.
Imports gisfunctions
Imports System.IO
Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    Partial Public Class WrapFTPfunctions


        ''' <summary>
        ''' Clips each listed grid to the rectangle given by window_minlon, window_minlat,
        ''' window_maxlon and window_maxlat. Each result goes into window_outputfolder, named with
        ''' window_outputprefix followed by the source file name.
        ''' </summary>
        Sub WindowGridwithFileName()

            ConsoleMessage = ConsoleMessage & "Windowing Grids... " & vbNewLine
            ConsoleMessageLog = ConsoleMessage

            Dim upperbound As Integer = window_filelistarray.GetUpperBound(1)
            Dim p As New gisfunctions.WindowGrid
            Dim outputfilename As String

            ' Makes sure the folder ends with a backslash before names are joined to it, so
            ' "C:\out" becomes "C:\out\" and the output is "C:\out\w_a.bil" instead of
            ' "C:\outw_a.bil". The field itself is updated, so later runs find the slash already
            ' there.
            If Strings.Right(window_outputfolder, 1) <> "\" Then
                window_outputfolder = window_outputfolder & "\"
            End If

            ' The column index runs from 0 up to one less than GetUpperBound(1), and row 2 of each
            ' column supplies the input path.
            For i As Integer = 0 To upperbound - 1

                outputfilename = window_outputfolder & window_outputprefix & System.IO.Path.GetFileName(window_filelistarray(2, i))
                p.WindowGeoCoords(window_filelistarray(2, i), outputfilename, window_minlon, window_minlat, window_maxlon, window_maxlat, True)

                ConsoleMessage = ConsoleMessage & "Windowed image " & System.IO.Path.GetFileName(window_filelistarray(2, i)) & " to " & outputfilename & vbNewLine
                ConsoleMessageLog = ConsoleMessage

            Next
            ConsoleMessage = ConsoleMessage & "Done" & vbNewLine
            ConsoleMessageLog = ConsoleMessage
            ' The flag is set only after the loop, so anything waiting on it sees completion after
            ' the final "Done" line is already in the log.
            ThreadComplete = True

        End Sub

        ''' <summary>
        ''' Combines a stack of grids pixel by pixel into extract_outputfilename_. It either
        ''' computes a named statistic through ImageListFunctionsNew or, when the statistic is
        ''' "percentiles", converts through ImageQuantityToPercentile or ImagePercentileToQuantity.
        ''' </summary>
        Sub PerformGridListOperationWithArray()

            Dim mybar As New ProgressBar
            Dim pbar As New frmProgressBarForm

            ' The bar values are fixed milestones, not measured progress, and they only show which
            ' stage is running.
            mybar.Value = 0
            showprogressbar(mybar, pbar, "Extracting in")
            ConsoleMessage = ConsoleMessage & "Performing Grid Statistics... " & vbNewLine
            mybar.Value = 10
            ConsoleMessageLog = ConsoleMessage
            mybar.Value = 20

            Dim missing_from As Integer = extract_missingvalue_from_
            Dim missing_to As Integer = extract_missingvalue_to_
            Dim header_ok As Boolean = False

            'extract all gridded data in this folder
            Dim numfiles As Integer = extract_fileListArray_.GetUpperBound(1)
            mybar.Value = 40
            ' The upper bound counts one-based columns, so work runs only with at least two grids.
            ' With one grid or none, the method returns before ThreadComplete is set.
            If numfiles > 1 Then
                Dim gridarray() As Single
                Dim thisheader As New gisfunctions.gisTypes.BilHeader
                ' Sized numfiles + 1 so that entries 1..numfiles match the one-based column
                ' indexes, while slot 0 stays Nothing.
                Dim filelist(numfiles) As String

                ' The header of the first grid is the template for the output, and the other grids
                ' are not compared against it here.
                thisheader = gisfunctions.MapIO.ReadBil_HeaderFile(extract_fileListArray_(2, 1))
                For i As Integer = 1 To numfiles
                    filelist(i) = extract_fileListArray_(2, i)
                Next


                Dim p As New gisfunctions.GISFunctionsAccess
                Dim q As New gisfunctions.ImageAlgebraFunctions
                mybar.Value = 50

                ' This comparison is case-sensitive, unlike the Select Case below, which
                ' lowercases the name, so "Percentiles" would go to ImageListFunctionsNew.
                If processgridlist_Statistic_ <> "percentiles" Then
                    Call gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(filelist, processgridlist_Statistic_, gridarray, extract_outputfilename_, thisheader, extract_missingvalue_from_, extract_missingvalue_to_, extract_missingvalue_to_, 50, True, False)
                Else
                    ' calculatePercentile is tested first, so when both flags are set the quantity
                    ' branch is never reached.
                    If percentiles_calculatePercentile Then
                        ' useGrid decides whether the conversion is given
                        ' percentiles_InputGridFileName or percentiles_InputValue. The remaining
                        ' arguments are the same in both calls.
                        If percentiles_useGrid Then
                            Call gisfunctions.ImageAlgebraFunctions.ImageQuantityToPercentile(filelist, percentiles_InputGridFileName, gridarray, extract_outputfilename_, thisheader, extract_missingvalue_from_, extract_missingvalue_to_, extract_missingvalue_to_, 50, True, False)
                        Else
                            Call gisfunctions.ImageAlgebraFunctions.ImageQuantityToPercentile(filelist, percentiles_InputValue, gridarray, extract_outputfilename_, thisheader, extract_missingvalue_from_, extract_missingvalue_to_, extract_missingvalue_to_, 50, True, False)
                        End If
                    ElseIf percentiles_calculateQuantity Then
                        If percentiles_useGrid Then
                            Call gisfunctions.ImageAlgebraFunctions.ImagePercentileToQuantity(filelist, percentiles_InputGridFileName, gridarray, extract_outputfilename_, thisheader, extract_missingvalue_from_, extract_missingvalue_to_, extract_missingvalue_to_, 50, True, False)
                        Else
                            Call gisfunctions.ImageAlgebraFunctions.ImagePercentileToQuantity(filelist, percentiles_InputValue, gridarray, extract_outputfilename_, thisheader, extract_missingvalue_from_, extract_missingvalue_to_, extract_missingvalue_to_, 50, True, False)

                        End If
                    End If


                End If

                ConsoleMessage = ConsoleMessage & "Calculated the " & processgridlist_Statistic_ & " for the following grid files" & vbNewLine
                mybar.Value = 60
                ' Logs every input file name. It reads the upper bound again instead of using
                ' numfiles, but both give the same count.
                For i As Integer = 1 To extract_fileListArray_.GetUpperBound(1)
                    ConsoleMessage = ConsoleMessage & System.IO.Path.GetFileName(extract_fileListArray_(2, i)) & vbNewLine
                Next
                ConsoleMessage = ConsoleMessage & " into " & extract_outputfilename_ & vbNewLine
                mybar.Value = 80
                ConsoleMessage = ConsoleMessage & "Done" & vbNewLine
                ConsoleMessageLog = ConsoleMessage
                mybar.Value = 100


                ' Four statistic names end with a confirmation box. Any other name, including
                ' "percentiles", only creates a viewer form and sizes its VectorMaps array to a
                ' single slot.
                Select Case processgridlist_Statistic_.ToLower
                    Case "z-scores"
                        MsgBox("Analysis Complete. Z-scores calculated!")
                    Case "pct avg"
                        MsgBox("Analysis Complete. Percent of averages calculated!")
                    Case "anomalies"
                        MsgBox("Analysis Complete. Anomalies calculated!")
                    Case "pct anoms"
                        MsgBox("Analysis Complete. Percent anomalies calculated!")
                    Case Else
                        Dim p_outputform As New frmSpatialDataViewer
                        ReDim p_outputform.VectorMaps(0)

                End Select
            Else
                Exit Sub
            End If

            ThreadComplete = True

        End Sub

        ''' <summary>
        ''' Runs recursive k-means clustering over the listed grids into cluster_outputfilename_,
        ''' using cluster_numkclasses_ classes and cluster_numrecursions_ passes, then draws the
        ''' result in a map viewer.
        ''' </summary>
        Sub PerformClusteringWithArray()

            Dim mybar As New ProgressBar
            Dim pbar As New frmProgressBarForm

            mybar.Value = 0
            showprogressbar(mybar, pbar, "Extracting in")
            ConsoleMessage = ConsoleMessage & "Performing K-means recursive Clustering... " & vbNewLine
            ConsoleMessageLog = ConsoleMessage
            mybar.Value = 20

            Dim missing_from As Integer = cluster_missingvalue_
            Dim header_ok As Boolean = False

            'extract all gridded data in this folder
            Dim numfiles As Integer = cluster_filelistArray_.GetUpperBound(1)
            mybar.Value = 40
            If numfiles > 1 Then
                Dim thisheader As New gisfunctions.gisTypes.BilHeader
                ' Unlike the statistics routine, this list is zero-based: column i of the file
                ' array goes into slot i - 1, so three columns fill slots 0..2 with no empty
                ' entry.
                Dim filelist(numfiles - 1) As String

                thisheader = gisfunctions.MapIO.ReadBil_HeaderFile(cluster_filelistArray_(2, 1))
                For i As Integer = 1 To numfiles
                    filelist(i - 1) = cluster_filelistArray_(2, i)
                Next
                mybar.Value = 60
                Dim p As New gisfunctions.GISFunctionsAccess
                Dim q As New gisfunctions.Statistics

                'no need for temp filenames as repeatedly doing write-read-write in same function. 
                Call gisfunctions.Statistics.Cluster_KMeans_Recursive_Distance(filelist, cluster_outputfilename_, cluster_numkclasses_, cluster_numrecursions_, cluster_missingvalue_)

                ConsoleMessage = ConsoleMessage & "Created clusters based on the the following grid files" & vbNewLine
                mybar.Value = 80
                For i As Integer = 1 To cluster_filelistArray_.GetUpperBound(1)
                    ConsoleMessage = ConsoleMessage & System.IO.Path.GetFileName(cluster_filelistArray_(2, i)) & vbNewLine
                Next
                ConsoleMessage = ConsoleMessage & " into " & cluster_outputfilename_ & vbNewLine
                mybar.Value = 90
                ConsoleMessage = ConsoleMessage & "Done" & vbNewLine
                ConsoleMessageLog = ConsoleMessage
                mybar.Value = 100

                Dim p_outputform As New frmSpatialDataViewer
                ReDim p_outputform.VectorMaps(0)

                ' The result is drawn with the "Brown to Yellow to Green:8" colour ramp.
                ' ThreadComplete is raised only after this call returns.
                Call GraphicFuncsFree.DisplayFreeMapGraphic(p_outputform, cluster_outputfilename_, "Brown to Yellow to Green:8", True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
            Else
                Exit Sub
            End If

            ThreadComplete = True

        End Sub

        ''' <summary>
        ''' Reclassifies each file in reclass_fileListArray_ using the class table
        ''' reclass_classesArray_, writing one output file per input.
        ''' </summary>
        Sub PerformReclassWithArray()

            Dim mybar As New ProgressBar
            Dim pbar As New frmProgressBarForm

            mybar.Value = 0
            showprogressbar(mybar, pbar, "Extracting in")
            ConsoleMessage = ConsoleMessage & "Reclassifying images... " & vbNewLine
            ConsoleMessageLog = ConsoleMessage
            mybar.Value = 20

            Dim header_ok As Boolean = False

            mybar.Value = 30
            ' Dimension 0 is used because this list is one-dimensional. Elements 1..numfiles are
            ' processed, and element 0 is never read.
            Dim numfiles As Integer = reclass_fileListArray_.GetUpperBound(0)
            mybar.Value = 40

            Dim outputfilename As String
            Dim addslash As Integer = 0

            ' An empty output folder means each result is written beside its input, so no slash is
            ' added in that case. Otherwise a missing trailing backslash is appended once and
            ' stored back in the field.
            If reclass_outputdir_ = "" OrElse reclass_outputdir_.EndsWith("\") Then
                addslash = 0
            Else
                addslash = 1
            End If

            If addslash Then
                reclass_outputdir_ = reclass_outputdir_ & "\"
            End If

            Dim p As New gisfunctions.ImageAlgebraFunctions
            mybar.Value = 50
            For i As Integer = 1 To numfiles

                ' With prefix "rc_" and input "D:\in\a.bil", the output is "D:\in\rc_a.bil" when
                ' the folder is empty, or "C:\out\rc_a.bil" when the folder is "C:\out\".
                If reclass_outputdir_ = "" Then
                    outputfilename = System.IO.Path.GetDirectoryName(reclass_fileListArray_(i)) & "\" & reclass_prefix & System.IO.Path.GetFileName(reclass_fileListArray_(i))
                Else
                    outputfilename = reclass_outputdir_ & reclass_prefix & System.IO.Path.GetFileName(reclass_fileListArray_(i))
                End If

                Call gisfunctions.ImageAlgebraFunctions.ImageReclass(reclass_fileListArray_(i), reclass_classesArray_, outputfilename)

                ' The bar swings between 60 and 80 on every file, so it does not grow with the
                ' number of files finished.
                mybar.Value = 60

                ConsoleMessage = ConsoleMessage & "Reclassified image " & System.IO.Path.GetFileName(reclass_fileListArray_(i)) & vbNewLine
                ConsoleMessageLog = ConsoleMessage
                mybar.Value = 80

            Next

            mybar.Value = 100

            ThreadComplete = True

        End Sub

        ''' <summary>
        ''' Extracts statistics from each listed grid for extract_mapfilename_ and its field
        ''' extract_fieldname_, building up the results in arrays shared across the calls. It then
        ''' writes them as comma-separated text to extract_outputfilename_ and opens that file in
        ''' Notepad.
        ''' </summary>
        Sub ExtractImageStatsWithArray()
            Dim mybar As New ProgressBar
            Dim pbar As New frmProgressBarForm

            mybar.Value = 0
            showprogressbar(mybar, pbar, "Extracting in")
            ConsoleMessage = ConsoleMessage & "Extracting statistics... " & vbNewLine
            mybar.Value = 10
            ConsoleMessageLog = ConsoleMessage
            mybar.Value = 20
            Dim mapfilename As String = extract_mapfilename_
            Dim fieldname As String = extract_fieldname_
            Dim missing_from As Integer = extract_missingvalue_from_
            Dim missing_to As Integer = extract_missingvalue_to_
            Dim header_ok As Boolean = False

            'extract all gridded data in this folder
            Dim numfiles As Integer = extract_fileListArray_.GetUpperBound(1)
            ' These arrays start as Nothing and are passed to every extraction call. The output
            ' loop below relies on those calls having filled MapInputForDateArray.
            Dim MapInputForDateArray(,) As String
            Dim pValuesArray() As Integer
            Dim pIndexArray As Integer
            Dim pYPosition As Integer = 0
            Dim pColIndexArray() As Integer
            Dim pRowIndexArray() As Integer

            Dim tempheader As gisfunctions.gisTypes.BilHeader
            Dim nextheader As gisfunctions.gisTypes.BilHeader
            Dim same_header As Boolean = True



            For i As Integer = 1 To numfiles
                mybar.Value = 25
                'need to check to see that if a series of bil images, they all have the same dimensions
                If i > 1 Then
                    tempheader = gisfunctions.MapIO.ReadBil_HeaderFile(extract_fileListArray_(2, i - 1))
                    mybar.Value = 35
                    nextheader = gisfunctions.MapIO.ReadBil_HeaderFile(extract_fileListArray_(2, i))
                    mybar.Value = 40
                    If (Not nextheader.ncols = tempheader.ncols) _
                    Or (Not nextheader.nrows = tempheader.nrows) _
                    Or (Not nextheader.ulxmap = tempheader.ulxmap) _
                    Or (Not nextheader.ulymap = tempheader.ulymap) _
                    Or (Not nextheader.xdim = tempheader.xdim) _
                    Or (Not nextheader.ydim = tempheader.ydim) Then
                        mybar.Value = 45
                        same_header = True
                        mybar.Value = 50
                    End If
                    mybar.Value = 55

                End If

                Dim p As New gisfunctions.GISFunctionsAccess
                ' Column i of the file array supplies the grid path from row 2 and a second value
                ' from row 1. The same index, position and value arrays are handed in on every
                ' pass, so results build up across files.
                p.ExtractAnyStatsToValuesArray(mapfilename, fieldname, extract_fileListArray_(2, i), MapInputForDateArray, extract_missingvalue_from_, extract_missingvalue_to_, pColIndexArray, pRowIndexArray, pValuesArray, pYPosition, same_header, pIndexArray, extract_fileListArray_(1, i), extract_extractionType_)

                ConsoleMessage = ConsoleMessage & "Extracted statistics for " & System.IO.Path.GetFileName(extract_fileListArray_(2, i)) & " on " & System.IO.Path.GetFileName(mapfilename) & vbNewLine
                ConsoleMessageLog = ConsoleMessage
                mybar.Value = 60
            Next

            ' FileMode.Create overwrites any existing file with that name.
            Dim outputfile_unit As New FileStream(extract_outputfilename_, FileMode.Create)
            Dim outputfile_write As New StreamWriter(outputfile_unit)
            mybar.Value = 70
            ' Row 0 and column 0 are not written. Each row joins columns 1..n with ", " and adds
            ' the last column with no trailing separator, so with a column upper bound of 3 a row
            ' becomes "a, b, c".
            For i As Integer = 1 To MapInputForDateArray.GetUpperBound(0)
                mybar.Value = 80
                Dim tempr As String = ""
                For j As Integer = 1 To MapInputForDateArray.GetUpperBound(1) - 1
                    tempr = tempr & MapInputForDateArray(i, j) & ", "
                Next
                tempr = tempr & MapInputForDateArray(i, MapInputForDateArray.GetUpperBound(1))
                outputfile_write.WriteLine(tempr)
            Next

            mybar.Value = 90
            outputfile_write.Close()
            ConsoleMessage = ConsoleMessage & "Done" & vbNewLine
            ConsoleMessageLog = ConsoleMessage
            mybar.Value = 100
            ' Notepad is located through the system folder, and the output path is added after a
            ' space to form the Shell command line.
            Dim notepad_prog As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\notepad.exe"
            Dim openoutputfile As String = notepad_prog & " " & extract_outputfilename_

            Shell(openoutputfile, AppWinStyle.NormalFocus)
            ThreadComplete = True

        End Sub


        ''' <summary>
        ''' Validates RFE grids against station files, one pair per dekad: for x from 1 to
        ''' numValidDekads, finallist row 1 holds the station file and row 2 the grid. Per-dekad
        ''' results accumulate in one stats file, which is then read back for two regressions and
        ''' two scatter graphs.
        ''' </summary>
        Sub RunValidateRFEforValidDekads(ByVal numValidDekads As Integer, ByVal finallist(,) As String)

            If numValidDekads > 0 Then

                'make the graphics for these data and print some statistics

                If WRSI.anIREstr.SPECIFICPROCESS = "validaterfe" Then pp.process = "validaterfe"

                ' When no stats file is configured, it defaults to OutputStatsFile.csv in the
                ' configured output folder, and that value is written back into the settings.
                If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then
                    WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"
                End If

                pp.missingvalue_from = WRSI.anIREstr.MISSINGVALUEFROM
                pp.missingvalue_to = WRSI.anIREstr.MISSINGVALUETO
                pp.outputstatsfile = WRSI.anIREstr.OUTPUTSTATSFILE
                pp.delimiter = WRSI.IREstruct.STATIONDELIMITER
                Dim statsFileStarted As Boolean = False
                For x As Integer = 1 To numValidDekads
                    pp.stnsfilename = finallist(1, x)
                    pp.bgfile = finallist(2, x)
                    pp.outputstatsfile = WRSI.anIREstr.OUTPUTSTATSFILE
                    ' The per-dekad CSV sits in the stats file's folder and takes the grid's name,
                    ' so grid "E:\rfe\d01.bil" with stats file "D:\o\OutputStatsFile.csv" gives
                    ' "D:\o\d01.csv".
                    pp.outputfile = System.IO.Path.GetDirectoryName(pp.outputstatsfile) & "\" & System.IO.Path.GetFileNameWithoutExtension(pp.bgfile) & ".csv"
                    ' Replaces the last three characters with "shp", so "D:\o\d01.csv" becomes
                    ' "D:\o\d01.shp". The line above always produces a three-letter extension
                    ' here.
                    Dim outshape As String = Strings.Left(pp.outputfile, Len(pp.outputfile) - 3) & "shp"

                    If File.Exists(pp.bgfile) And File.Exists(pp.stnsfilename) Then
                        'Need to run a preliminary test of the data to find if any station values are less than zero

                        Dim missingtemp As Boolean
                        Dim x_values2 As Double(,)
                        Dim y_values2 As Double()
                        Dim temp As Integer
                        ' read_xyz returns the number of points read, and the values are then
                        ' checked from index 1 up to that count.
                        temp = gisfunctions.MapIO.read_xyz(x_values2, y_values2, pp.stnsfilename, pp.delimiter, Nothing)

                        missingtemp = False

                        Dim p As Integer
                        For p = 1 To temp Step 1
                            ' One negative value skips the whole dekad before any validation
                            ' output is written for it, and it does not change which dekad starts
                            ' the stats file.
                            If y_values2(p) < 0 Then
                                ConsoleMessage = ConsoleMessage & "Station data has negative rainfall values. Cannot validate this dekad. Check the specification of your missing values." & vbNewLine
                                ConsoleMessageLog = ConsoleMessage
                                missingtemp = True
                                Exit For
                            End If
                        Next
                        'don't worry about the missing values now. We'll only use the ones the pass the validation.

                        If missingtemp = False Then
                            ConsoleMessage = ConsoleMessage & "Validating " & GISfuncs.GetFileNameFromPath(pp.bgfile) & " with " & GISfuncs.GetFileNameFromPath(pp.stnsfilename) & vbNewLine
                            ConsoleMessageLog = ConsoleMessage

                            ' Only the first dekad that is validated starts a fresh stats file,
                            ' and every later one appends to it, even when earlier dekads are
                            ' skipped for a missing file or a negative value.
                            If Not statsFileStarted Then
                                pp.appendtoexistingfile = False
                                statsFileStarted = True
                            Else
                                pp.appendtoexistingfile = True
                            End If

                            pp.validaterfe()

                            ' An empty ErrorMessage counts as success. On failure the message is
                            ' logged and then cleared, so it is not reported again for the next
                            ' dekad.
                            If pp.ErrorMessage = "" Then
                                ConsoleMessage = ConsoleMessage & "Validation complete. Created File: " & vbNewLine
                                ConsoleMessageLog = ConsoleMessage
                                ' Only a single-dekad run opens that dekad's CSV in Notepad. The
                                ' two MakeIREgraphic calls differ only in their fourth argument.
                                If (numValidDekads = 1) Then


                                    Dim notepad_prog As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\notepad.exe"
                                    Dim outputstatsfile_ As String = System.IO.Path.GetDirectoryName(pp.outputstatsfile) & "\" & System.IO.Path.GetFileNameWithoutExtension(pp.bgfile) & ".csv"
                                    Dim openoutputstatsfile As String = notepad_prog & " " & outputstatsfile_
                                    Shell(openoutputstatsfile, AppWinStyle.NormalFocus)
                                    ' Create the new graph 
                                    MakeIREdisplay.MakeIREgraphic(pp.bgfile, outshape, True, True, False, "", True)

                                Else
                                    MakeIREdisplay.MakeIREgraphic(pp.bgfile, outshape, True, False, False, "", True)
                                End If
                            Else
                                ConsoleMessage = ConsoleMessage & pp.ErrorMessage
                                ConsoleMessageLog = ConsoleMessage
                                pp.ErrorMessage = ""
                            End If
                        End If
                    Else
                        If Not File.Exists(pp.bgfile) Then
                            ConsoleMessage = ConsoleMessage & "Error: The background raster file '" & pp.bgfile & "' does not exist. Could not perform this interpolation." & vbNewLine
                            ConsoleMessageLog = ConsoleMessage
                        End If
                        If Not File.Exists(pp.stnsfilename) Then
                            ConsoleMessage = ConsoleMessage & "Error: The station file file '" & pp.stnsfilename & "' does not exist. Could not perform this interpolation." & vbNewLine
                            ConsoleMessageLog = ConsoleMessage
                        End If

                    End If
                Next

                ' The stats file is read back as a whole after every dekad has written to it, with
                ' column numbers 2 and 3 passed to the reader. This part runs whenever
                ' numValidDekads is positive, even if every dekad was skipped.
                Dim barfileX As Integer = 2
                Dim barfileY As Integer = 3
                'validation of the whole file
                Dim tempx_values(,) As Double
                Dim tempy_values(,) As Double

                Call gisfunctions.MapIO.read_xy_multi_z(tempx_values, tempy_values, pp.outputstatsfile, True, barfileX, barfileY, ",", pp.missingvalue_from, False, Nothing, 0, "")

                ' When the reader returns no y array, no fit or graph is made, and a short text
                ' note is written instead.
                If Not IsNothing(tempy_values) = True Then
                    'compare station to grid
                    Dim regresults() As Double
                    ' Two fits are made against column 3: first column 1, then column 2. Their
                    ' titles describe station value and at-station interpolated value against the
                    ' RFE grid value, and both reports go to the stats file.
                    Call gisfunctions.Statistics.LeastSquaresSimpleLinear(tempy_values, 1, 3, regresults, pp.missingvalue_from, pp.missingvalue_to)
                    Dim titlestring As String = "Comparison statistics for Point Station Value (X) against RFE Grid Value (Y)"
                    Call gisfunctions.Statistics.PrintOutLSqValidationStats(regresults, pp.outputstatsfile, titlestring, True, True)


                    'print statistic about grid value against poly
                    Call gisfunctions.Statistics.LeastSquaresSimpleLinear(tempy_values, 2, 3, regresults, pp.missingvalue_from, pp.missingvalue_to)
                    titlestring = "Comparison statistics for At-Station Interpolated Pixel Value (X) against RFE Grid Value (Y)"
                    Call gisfunctions.Statistics.PrintOutLSqValidationStats(regresults, pp.outputstatsfile, titlestring, True, True)

                    'Now call the graph to the screen
                    Dim p_outputform As New frmGraphDisplay
                    p_outputform.title = "Comparison between Point Station and RFE Grid: " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                    p_outputform.label_x = "Point Station Value"
                    p_outputform.label_y = "RFE Grid Value"
                    p_outputform.SquareAxes = True
                    p_outputform.MissingValue = pp.missingvalue_from
                    p_outputform.MakeGraphFromArray(tempy_values, 1, 3, False)
                    ' Drops the last four characters before adding the suffix, so
                    ' "D:\o\OutputStatsFile.csv" gives "D:\o\OutputStatsFile.stngrid_graph.png".
                    Dim graphsavefilename1 As String = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".stngrid_graph.png"
                    p_outputform.SaveCurrentGraph(graphsavefilename1)

                    Dim p_outputform2 As New frmGraphDisplay
                    p_outputform2.title = "Comparison between At-Station Interpolated Value and RFE Grid : " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                    p_outputform2.label_x = "At-Station Interpolated Value"
                    p_outputform2.label_y = "RFE Grid Value"
                    p_outputform2.SquareAxes = True
                    p_outputform2.MissingValue = pp.missingvalue_from
                    p_outputform2.MakeGraphFromArray(tempy_values, 2, 3, False)
                    Dim graphsavefilename2 As String = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".intstngrid_graph.png"
                    p_outputform2.SaveCurrentGraph(graphsavefilename2)

                    'open up the output file
                    Dim notepad_prog As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\notepad.exe"
                    Dim openoutputstatsfile As String = notepad_prog & " " & pp.outputstatsfile
                    Shell(openoutputstatsfile, AppWinStyle.NormalFocus)

                    ' Only the second graph is opened, in PictureViewer from the application's
                    ' base directory, with the image path quoted.
                    Dim openGraphFile As String = System.AppDomain.CurrentDomain.BaseDirectory & "\PictureViewer """ & graphsavefilename2 & """"
                    Shell(openGraphFile, AppWinStyle.NormalFocus)
                Else
                    'tell the user that there is no station data onscreen/map

                    Dim filestream1 As New FileStream(Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".stngrid_graph.png.txt", FileMode.Create)
                    Dim filestreamwrite1 As New StreamWriter(filestream1)

                    filestreamwrite1.WriteLine("There is no data for cross validation. The likely reason is that the grid and station data are no colocated")
                    filestreamwrite1.Close()

                End If

            Else
                ' Reached only when numValidDekads is zero or negative, in which case nothing is
                ' read or written.
                ConsoleMessage = ConsoleMessage & "File has no data, or file is an incompatible format" & vbNewLine
                ConsoleMessageLog = ConsoleMessage

            End If
        End Sub


    End Class
End Class
