' Runs station-to-grid interpolation and co-interpolation passes, then produces the files,
' graphics and log entries that follow each pass. Each method reads a column-indexed finallist
' table, where column ii holds the paths for one dekad. It copies settings from IREstruct and
' anIREstr onto the shared pp object, then runs pp.interpolate or pp.Cointerpolate3deks for each
' column and passes the results to MakeIREgraphic. When statistics are requested, the stats file
' is read back after the loop, fitted by least squares, opened in Notepad and plotted. The
' download subs fetch one remote file and raise the shared ThreadComplete flag when they finish.
Imports System.Data.OleDb
Imports gisfunctions
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    Partial Public Class WrapFTPfunctions

        ''' <summary>
        ''' Run the IDW interpolation for each valid dekad listed in finallist
        ''' where there may be up to 3 dekads in finallist
        ''' </summary>
        Public Sub RunInterpForValidDekads(ByVal numValidDekads As Integer, ByVal finallist(,) As String, ByVal WriteCoInterpStats As Boolean)
            Dim ii As Integer
            ' Zero or a negative count skips all work and only appends the no-data message at the
            ' Else branch.
            If numValidDekads > 0 Then
                ' run idw on each files, if they exist.

                ' set some constants
                pp.missingvalue_from = anIREstr.MISSINGVALUEFROM
                ' pp keeps these values between calls, so each Run method sets them all again
                ' before it interpolates.
                pp.missingvalue_to = anIREstr.MISSINGVALUETO
                pp.minstns = IREstruct.MINSTNS
                pp.maxstns = IREstruct.MAXSTNS
                pp.maxdist = IREstruct.SEARCHRADIUS
                pp.maxeffectivedist = IREstruct.MAXEFFECTIVEDIST
                pp.forcedlongRangeValue = IREstruct.FORCEDLONGRANGEVAL
                pp.fuzz_factor = IREstruct.FUZZFACTOR
                pp.pow_wt = IREstruct.WEIGHTPOWER
                ' The co-interpolation type is always set to RadioType.regression here, whatever
                ' the configuration holds.
                pp.cointerptype = RadioType.regression
                pp.int_algorithm = IREstruct.INTERPOLATIONALGORITHM
                pp.delimiter = IREstruct.STATIONDELIMITER
                pp.outpixelsize = anIREstr.OUTPIXELSIZE
                pp.sampleoutputfile = anIREstr.OUTSAMPLEGRID
                pp.outputstatsfile = anIREstr.OUTPUTSTATSFILE
                ' This flag decides whether the statistics block runs after the loop. Without it,
                ' that block is skipped.
                pp.WriteCoInterpStats = WriteCoInterpStats
                pp.ulx = IREstruct.ULX
                pp.uly = IREstruct.ULY
                pp.lrx = IREstruct.LRX
                pp.lry = IREstruct.LRY


                ' finallist is read from index 1, so it needs at least numValidDekads columns.
                ' Column 0 is never read.
                For ii = 1 To numValidDekads


                    ' Row 1 holds the station file and row 3 holds the output grid for this dekad.
                    pp.stnsfilename = finallist(1, ii)
                    pp.outputfile = finallist(3, ii)

                    ' Appending is off only for the first dekad and on for every later one. With
                    ' three dekads, the flags are False, True, True.
                    If ii = 1 Then
                        pp.appendtoexistingfile = False
                    Else
                        pp.appendtoexistingfile = True
                    End If

                    ConsoleMessage &= "Interpolating " & GetFileNameFromPath(pp.stnsfilename) & ControlChars.CrLf
                    ' The log field gets the whole message text each time, not just the new line,
                    ' so it always matches ConsoleMessage.
                    ConsoleMessageLog = ConsoleMessage
                    pp.interpolate()
                    ' An empty ErrorMessage counts as success. On failure, the text is moved to
                    ' the console and cleared at the Else branch, so the next dekad is not treated
                    ' as failed.
                    If pp.ErrorMessage = "" Then
                        ConsoleMessage &= "Interpolation complete. Created File: " & ControlChars.CrLf & pp.outputfile & ControlChars.CrLf

                        ConsoleMessageLog = ConsoleMessage
                        SaveDescriptionIDW(pp, anIREstr)
                        MakeIREgraphic(pp.outputfile, pp.WriteCoInterpStats, False, False, "")
                        Dim graphicfile As String
                        ' Drops the last four characters, which assumes a dot and a three-letter
                        ' extension. For example, "C:\out\dek1.bil" becomes "C:\out\dek1.png".
                        graphicfile = pp.outputfile.Substring(0, pp.outputfile.Length - 4) & ".png"
                        ' A Boolean starts as False. Upload is True only when UploadIRE is True
                        ' and UploadProducts is not False, so either setting alone can turn it
                        ' off.
                        Dim GraphicUpload As Boolean
                        If UpldSet.UploadIRE = True Then
                            GraphicUpload = True
                        End If
                        If UpldSet.UploadProducts = False Then
                            GraphicUpload = False
                        End If
                        ' The upload log is opened in append mode with ReadWrite sharing. Each run
                        ' adds lines to it and never rewrites it.
                        Dim fs As New System.IO.FileStream(GeoCLIM_LogFile, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.ReadWrite)
                        Dim p As New System.IO.StreamWriter(fs)

                        ' Each log line holds the next ID, "idw", the current day/month/year and
                        ' hour:minute:second, "idw" again, the quoted path and the upload flag.
                        ' For example, an ID of 16 becomes 17, and the line starts with "17 idw ".
                        If IO.File.Exists(graphicfile) And GraphicUpload = True Then
                            LastUpldLogID = LastUpldLogID + 1
                            p.WriteLine(LastUpldLogID & " idw " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & "idw" & " " & Chr(34) & graphicfile & Chr(34) & " " & "Upload=" & GraphicUpload)
                        End If

                        Dim crossvalgraphicfile As String
                        ' For "dek1.bil", this gives "dek1.crossval_graph.png". The line is logged
                        ' only if that file already exists.
                        crossvalgraphicfile = Strings.Left(pp.outputfile, Len(pp.outputfile) - 4) & ".crossval_graph.png"
                        If IO.File.Exists(crossvalgraphicfile) And GraphicUpload = True Then
                            LastUpldLogID = LastUpldLogID + 1

                            p.WriteLine(LastUpldLogID & " idw " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & "idw" & " " & Chr(34) & crossvalgraphicfile & Chr(34) & " " & "Upload=" & GraphicUpload)
                        End If

                        ' The grid itself is always logged when uploads are on. With
                        ' UploadGraphicsOnly set, it still takes an ID but is written with
                        ' Upload=False.
                        If GraphicUpload = True Then
                            LastUpldLogID = LastUpldLogID + 1
                            If UpldSet.UploadGraphicsOnly = True Then
                                GraphicUpload = False
                            End If
                            p.WriteLine(LastUpldLogID & " idw " & justify2digitstr(Now.Day) & "/" & justify2digitstr(Now.Month) & "/" & Now.Year & " " & justify2digitstr(Now.Hour) & ":" & justify2digitstr(Now.Minute) & ":" & justify2digitstr(Now.Second) & " " & "idw" & " " & Chr(34) & pp.outputfile & Chr(34) & " " & "Upload=" & GraphicUpload)
                        End If
                        p.Close()
                    Else
                        ConsoleMessage &= pp.ErrorMessage
                        ConsoleMessageLog = ConsoleMessage
                        pp.ErrorMessage = ""
                    End If
                Next

                'apply the cross-val statistics
                If pp.WriteCoInterpStats = True Then
                    ' The read is given 2 columns and 6 rows. The X and Y values of the fit and
                    ' the graph come from columns 2 and 3 of the grid that is read back.
                    Dim ncols, nrows As Integer
                    ncols = 2 : nrows = 6
                    Dim grid As Double(,)
                    Dim header(,) As Double
                    MapIO.read_xy_multi_z(header, grid, pp.outputstatsfile, True, ncols, nrows, ",", pp.missingvalue_from, False, Nothing, 0, "")
                    ' A grid of Nothing means no rows could be read, and only the note file in the
                    ' Else branch is written.
                    If IsNothing(grid) = False Then
                        Dim W As Double()
                        ' W takes the fit of column 3 against column 2. The missing-value bounds
                        ' are passed through, and the next call adds W's statistics to the same
                        ' stats file under the title.
                        Statistics.LeastSquaresSimpleLinear(grid, 2, 3, W, pp.missingvalue_from, pp.missingvalue_to)
                        Dim Title As String
                        Title = "Crossvalidated Comparison statistics for IDW-Interpolated Station Value (X) against Cross-Validated IDW-Interpolated Value(Y)"
                        Statistics.PrintOutLSqValidationStats(W, pp.outputstatsfile, Title, True, True)

                        Dim notepadExe As String
                        notepadExe = Environment.GetFolderPath(Environment.SpecialFolder.System)
                        notepadExe = notepadExe & "\" & "notepad.exe"
                        Dim ss As String
                        ss = notepadExe & " " & Chr(34) & pp.outputstatsfile & Chr(34)

                        ' Shell starts Notepad and returns at once, so the graph below is built
                        ' while the editor is still open.
                        Shell(ss, vbNormalFocus)

                        Try

                        Catch ex As Exception

                        End Try

                        '' plot IDW-interpolated station value against the cross-validated IDW
                        Dim mygraph As New frmGraphDisplay
                        ' The graph plots the same columns 2 and 3 used in the fit. Square axes
                        ' keep X and Y at the same scale.
                        mygraph.title = "Crossvalidation: " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                        mygraph.label_x = "IDW-Interpolated Station Value"
                        mygraph.label_y = "Cross-Validated IDW-Interpolated Value"
                        mygraph.SquareAxes = True
                        mygraph.MissingValue = pp.missingvalue_from
                        mygraph.MakeGraphFromArray(grid, 2, 3, False)

                        Dim graphfile As String
                        ' The graph name comes from the stats file name. For example, "stats.csv"
                        ' becomes "stats.stngrid_graph.png".
                        graphfile = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".stngrid_graph.png"
                        mygraph.SaveCurrentGraph(graphfile)

                        ' display the graph
                        Dim pictureExe As String
                        ' The viewer is launched from the application's base directory with the
                        ' quoted graph path as its argument.
                        pictureExe = System.AppDomain.CurrentDomain.BaseDirectory & "\" & "PictureViewer" & " " & Chr(34) & graphfile & Chr(34)
                        Shell(pictureExe, vbNormalFocus)

                    Else
                        ' FileMode.Create replaces any older note file. Its name adds ".txt" to
                        ' the graph name that could not be made.
                        Dim fs As New System.IO.FileStream(Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".stngrid_graph.png.txt", IO.FileMode.Create)
                        Dim p As New System.IO.StreamWriter(fs)
                        p.WriteLine("There is no data for cross validation. The likely reason is that the grid and station data are no colocated")
                        p.Close()
                    End If

                End If

            Else
                ' This path only reports the problem. pp is left unchanged and nothing is written
                ' to disk.
                ConsoleMessage &= "File has no data, or file is an incompatible format" & ControlChars.CrLf
                ConsoleMessageLog = ConsoleMessage
                Exit Sub
            End If

        End Sub


        ''' <summary>
        ''' Co-interpolates a monthly station file onto three dekad grids for each valid column of
        ''' finallist. Rows 4–6 of each column name the three dekad outputs, and rows 7–9 name their
        ''' background grids. When statistics are on, the stats file is started fresh and every
        ''' column appends to it. The collected results are then fitted, printed and plotted, as in
        ''' RunInterpForValidDekads.
        ''' </summary>
        Public Sub RunCointerpForMonthStationAnd3DekadGrids(ByVal numValidDekads As Integer, ByVal finallist(,) As String, ByVal WriteCoInterpStats As Boolean)
            Dim ii As Integer
            ' Both arrays are used from index 1 to 3. Index 0 stays Nothing.
            Dim outfiles(3) As String, bgfiles(3) As String
            If numValidDekads > 0 Then
                pp.WriteCoInterpStats = WriteCoInterpStats

                ' set some constants
                pp.missingvalue_from = anIREstr.MISSINGVALUEFROM
                pp.missingvalue_to = anIREstr.MISSINGVALUETO
                pp.minstns = IREstruct.MINSTNS
                pp.maxstns = IREstruct.MAXSTNS
                pp.maxdist = IREstruct.SEARCHRADIUS
                pp.maxeffectivedist = IREstruct.MAXEFFECTIVEDIST
                pp.forcedlongRangeValue = IREstruct.FORCEDLONGRANGEVAL
                pp.fuzz_factor = IREstruct.FUZZFACTOR
                pp.pow_wt = IREstruct.WEIGHTPOWER
                pp.cointerptype = RadioType.regression
                pp.int_algorithm = IREstruct.INTERPOLATIONALGORITHM
                pp.int_algorithm_dekad = IREstruct.INTERPOLATIONALGORITHMDEK
                pp.delimiter = IREstruct.STATIONDELIMITER
                pp.maxRatio = IREstruct.MAXRATIO
                pp.forcedLongRangeValueDekad = IREstruct.FORCEDLONGRANGEVALDEK

                pp.ulx = IREstruct.ULX
                pp.uly = IREstruct.ULY
                pp.lrx = IREstruct.LRX
                pp.lry = IREstruct.LRY
                pp.outputstatsfile = anIREstr.OUTPUTSTATSFILE ''get the filename of a file where the crossvalidation stats are to be put
                ' The stats file is deleted only when statistics are requested. Together with
                ' appending always turned on, this leaves one fresh file that every column adds
                ' to.
                If IO.File.Exists(pp.outputstatsfile) And pp.WriteCoInterpStats = True Then
                    System.IO.File.Delete(pp.outputstatsfile)
                End If
                pp.appendtoexistingfile = True


                For ii = 1 To numValidDekads
                    pp.stnsfilename = finallist(1, ii)
                    pp.outputfile = finallist(3, ii)

                    ' Rows 4, 5 and 6 hold the output paths for dekads 1, 2 and 3 of the month.
                    outfiles(1) = finallist(4, ii)
                    outfiles(2) = finallist(5, ii)
                    outfiles(3) = finallist(6, ii)
                    pp.output3dekfiles = outfiles
                    ' Rows 7, 8 and 9 hold the matching background grids. They are reported in the
                    ' console lines below.
                    bgfiles(1) = finallist(7, ii)
                    bgfiles(2) = finallist(8, ii)
                    bgfiles(3) = finallist(9, ii)
                    pp.bg3dekfiles = bgfiles


                    pp.WriteCoInterpStats = WriteCoInterpStats

                    ConsoleMessage &= "Co-interpolating " & GetFileNameFromPath(pp.stnsfilename) & " onto " & GetFileNameFromPath(pp.bg3dekfiles(1)) & ControlChars.CrLf
                    ConsoleMessage &= "Co-interpolating " & GetFileNameFromPath(pp.stnsfilename) & " onto " & GetFileNameFromPath(pp.bg3dekfiles(2)) & ControlChars.CrLf
                    ConsoleMessage &= "Co-interpolating " & GetFileNameFromPath(pp.stnsfilename) & " onto " & GetFileNameFromPath(pp.bg3dekfiles(3)) & ControlChars.CrLf
                    ConsoleMessageLog = ConsoleMessage


                    pp.Cointerpolate3deks()

                    ConsoleMessage &= "Co-interpolation complete for dekads 1, 2 and 3 of month. Created Files: " & ControlChars.CrLf
                    ConsoleMessage &= outfiles(1) & ControlChars.CrLf
                    ConsoleMessage &= outfiles(2) & ControlChars.CrLf
                    ConsoleMessage &= outfiles(3) & ControlChars.CrLf
                    ConsoleMessageLog = ConsoleMessage
                    ' With statistics on, a call with a second path is used, which adds a ".shp"
                    ' path. For example, "a\dek2.bil" gives "a\dek2.shp".
                    If pp.WriteCoInterpStats = True Then
                        Dim graphicfile1, graphicfile2, graphicfile3 As String
                        graphicfile1 = IO.Path.GetDirectoryName(outfiles(1)) & "\" & IO.Path.GetFileNameWithoutExtension(outfiles(1)) & ".shp"
                        graphicfile2 = IO.Path.GetDirectoryName(outfiles(2)) & "\" & IO.Path.GetFileNameWithoutExtension(outfiles(2)) & ".shp"
                        graphicfile3 = IO.Path.GetDirectoryName(outfiles(3)) & "\" & IO.Path.GetFileNameWithoutExtension(outfiles(3)) & ".shp"
                        MakeIREgraphic(outfiles(1), graphicfile1, WriteCoInterpStats, False, False, "", False)
                        MakeIREgraphic(outfiles(2), graphicfile2, WriteCoInterpStats, False, False, "", False)
                        MakeIREgraphic(outfiles(3), graphicfile3, WriteCoInterpStats, False, False, "", False)
                    Else
                        MakeIREgraphic(outfiles(1), False, False, False, "")
                        MakeIREgraphic(outfiles(2), False, False, False, "")
                        MakeIREgraphic(outfiles(3), False, False, False, "")
                    End If


                Next

                'apply the cross-val statistics
                If pp.WriteCoInterpStats = True Then
                    ' nrows is never assigned, so 0 is passed, unlike the 6 used in
                    ' RunInterpForValidDekads.
                    Dim ncols, nrows As Integer
                    ncols = 2
                    Dim grid As Double(,)
                    Dim header(,) As Double
                    MapIO.read_xy_multi_z(header, grid, pp.outputstatsfile, True, ncols, nrows, ",", pp.missingvalue_from, False, Nothing, 0, "")
                    If IsNothing(grid) = False Then
                        Dim W As Double()
                        ' This layout uses column 3 as X and column 4 as Y, one column further
                        ' right than in the IDW-only fit.
                        Statistics.LeastSquaresSimpleLinear(grid, 3, 4, W, pp.missingvalue_from, pp.missingvalue_to)
                        Dim Title As String
                        Title = "Crossvalidated Comparison statistics for Interpolated Station Value (X) against Cross-Validated BASIICS Value(Y)"
                        Statistics.PrintOutLSqValidationStats(W, pp.outputstatsfile, Title, True, True)
                        ' The comparison ignores case. For any type other than "regression",
                        ' column 5 is also fitted against column 3 and printed under a second
                        ' title.
                        If pp.cointerptype.ToLower <> "regression" Then 'also print the [no background] xval stats
                            Statistics.LeastSquaresSimpleLinear(grid, 3, 5, W, pp.missingvalue_from, pp.missingvalue_to)
                            Title = "Comparison statistics for Interpolated Station Value (X) against [No Background] Cross-Validated IDW-Interpolated Value(Y)"
                            Statistics.PrintOutLSqValidationStats(W, pp.outputstatsfile, Title, True, True)
                        End If


                        Dim notepadExe As String
                        notepadExe = Environment.GetFolderPath(Environment.SpecialFolder.System)
                        notepadExe = notepadExe & "\" & "notepad.exe"
                        Dim ss As String
                        ss = notepadExe & " " & Chr(34) & pp.outputstatsfile & Chr(34)

                        Shell(ss, vbNormalFocus)

                        Try

                        Catch ex As Exception

                        End Try

                        ''plot cross-validation  of IDW-interpolated station values against cross validated Basiics values
                        Dim mygraph As New frmGraphDisplay
                        mygraph.title = "Cross Validation: " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                        mygraph.MissingValue = pp.missingvalue_from
                        mygraph.label_x = "Interpolated Station Value"
                        mygraph.label_y = "Cross-Validated BASIICS Value"
                        mygraph.SquareAxes = True
                        ' The cross-validation graph plots column 4 against column 3, the same
                        ' pair as the first fit, and is saved as ".crossval_graph.png".
                        mygraph.MakeGraphFromArray(grid, 3, 4, False)
                        Dim graphfile As String
                        graphfile = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".crossval_graph.png"
                        mygraph.SaveCurrentGraph(graphfile)

                        'display image
                        Dim pictureExe As String
                        pictureExe = System.AppDomain.CurrentDomain.BaseDirectory & "\" & "PictureViewer" & " " & Chr(34) & graphfile & Chr(34)
                        Shell(pictureExe, vbNormalFocus)

                        'plot interpstn value against the grid value
                        Dim mygraph2 As New frmGraphDisplay
                        mygraph2.title = "Comparison between Station and Original Grid: " & System.IO.Path.GetFileNameWithoutExtension(pp.outputstatsfile)
                        mygraph2.MissingValue = pp.missingvalue_from
                        mygraph2.label_x = "Interpolated Station Value"
                        mygraph2.label_y = "Original Grid Value"
                        mygraph2.SquareAxes = True
                        ' The second graph plots column 2 against the same X, column 3. It is
                        ' saved under the ".intstngrid_graph.png" name.
                        mygraph2.MakeGraphFromArray(grid, 3, 2, False)

                        Dim graphfile2 As String
                        graphfile2 = Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".intstngrid_graph.png"
                        mygraph2.SaveCurrentGraph(graphfile2)

                        'display image
                        Dim pictureExe2 As String
                        pictureExe2 = System.AppDomain.CurrentDomain.BaseDirectory & "\" & "PictureViewer" & " " & Chr(34) & graphfile2 & Chr(34)
                        Shell(pictureExe2, vbNormalFocus)
                    Else
                        ' The note file uses the same ".stngrid_graph.png.txt" name as in
                        ' RunInterpForValidDekads, so running both methods on one stats path
                        ' overwrites it.
                        Dim fs As New System.IO.FileStream(Strings.Left(pp.outputstatsfile, Len(pp.outputstatsfile) - 4) & ".stngrid_graph.png.txt", IO.FileMode.Create)
                        Dim p As New System.IO.StreamWriter(fs)
                        p.WriteLine("There is no data for cross validation. The likely reason is that the grid and station data are no colocated")
                        p.Close()
                    End If

                End If

            Else
                ConsoleMessage &= "File has no data, or file is an incompatible format" & ControlChars.CrLf
                ConsoleMessageLog = ConsoleMessage
                Exit Sub
            End If

        End Sub
        ''' <summary>
        ''' Co-interpolates each valid column onto the single background grid in row 2 and writes
        ''' the three dekad outputs from rows 4–6. No statistics are read back or plotted
        ''' afterwards. The append flag is never set here, so pp keeps whatever value an earlier
        ''' call left.
        ''' </summary>
        Public Sub RunCointerpFor3ValidDekads2(ByVal numValidDekads As Integer, ByVal finallist(,) As String, ByVal WriteRatioGrids As Boolean, ByVal WriteMonthlyGrids As Boolean, ByVal WriteCoInterpStats As Boolean)
            Dim ii As Integer
            Dim outfiles(3) As String
            If numValidDekads > 0 Then
                ' The ratio and monthly grid flags are set only in this method. They stay on pp
                ' for later calls that do not reset them.
                pp.WriteRatioGrids = WriteRatioGrids
                pp.WriteMonthlyGrids = WriteMonthlyGrids
                pp.WriteCoInterpStats = WriteCoInterpStats

                ' set some constants
                pp.missingvalue_from = anIREstr.MISSINGVALUEFROM
                pp.missingvalue_to = anIREstr.MISSINGVALUETO
                pp.minstns = IREstruct.MINSTNS
                pp.maxstns = IREstruct.MAXSTNS
                pp.maxdist = IREstruct.SEARCHRADIUS
                pp.maxeffectivedist = IREstruct.MAXEFFECTIVEDIST
                pp.forcedlongRangeValue = IREstruct.FORCEDLONGRANGEVAL
                pp.fuzz_factor = IREstruct.FUZZFACTOR
                pp.pow_wt = IREstruct.WEIGHTPOWER
                pp.cointerptype = RadioType.regression
                pp.int_algorithm = IREstruct.INTERPOLATIONALGORITHM
                pp.int_algorithm_dekad = IREstruct.INTERPOLATIONALGORITHMDEK
                pp.delimiter = IREstruct.STATIONDELIMITER
                pp.maxRatio = IREstruct.MAXRATIO
                pp.forcedLongRangeValueDekad = IREstruct.FORCEDLONGRANGEVALDEK

                pp.ulx = IREstruct.ULX
                pp.uly = IREstruct.ULY
                pp.lrx = IREstruct.LRX
                pp.lry = IREstruct.LRY


                For ii = 1 To numValidDekads
                    pp.stnsfilename = finallist(1, ii)
                    ' Row 2 is used only by this method. It holds the single background grid for
                    ' the co-interpolation.
                    pp.bgfile = finallist(2, ii)
                    pp.outputfile = finallist(3, ii)

                    outfiles(1) = finallist(4, ii)
                    outfiles(2) = finallist(5, ii)
                    outfiles(3) = finallist(6, ii)
                    pp.output3dekfiles = outfiles

                    ConsoleMessage &= "Co-interpolating " & GetFileNameFromPath(pp.stnsfilename) & " onto " & GetFileNameFromPath(pp.bgfile) & ControlChars.CrLf
                    ConsoleMessageLog = ConsoleMessage

                    pp.Cointerpolate3deks()

                    ConsoleMessage &= "Co-interpolation complete for dekads 1, 2 and 3 of month. Created Files: " & ControlChars.CrLf
                    ConsoleMessage &= outfiles(1) & ControlChars.CrLf
                    ConsoleMessage &= outfiles(2) & ControlChars.CrLf
                    ConsoleMessage &= outfiles(3) & ControlChars.CrLf
                    ConsoleMessageLog = ConsoleMessage
                    ' The graphics are always made without statistics here, even if
                    ' WriteCoInterpStats is True.
                    MakeIREgraphic(outfiles(1), False, False, False, "")
                    MakeIREgraphic(outfiles(2), False, False, False, "")
                    MakeIREgraphic(outfiles(3), False, False, False, "")


                Next
            Else
                ConsoleMessage &= "File has no data, or file is an incompatible format" & ControlChars.CrLf
                ConsoleMessageLog = ConsoleMessage
                Exit Sub
            End If

        End Sub


        ''' <summary>
        ''' ThreadComplete is cleared first, so code watching the flag sees the download as running
        ''' until it ends.
        ''' </summary>
        Public Sub downloadfile()
            ThreadComplete = False
            Dim ftpClient As New FTPClient
            ' The size is fetched before the transfer starts, so totalFileSize is ready before any
            ' file data arrives.
            totalFileSize = ftpClient.GetFileSize(host, remoteDir, remoteFileName, localDir, username, password)
            ' The path is built by plain string joining, so localDir must end with a separator.
            ' For example, "C:\data\" and "x.zip" give "C:\data\x.zip".
            localFile = localDir & remoteFileName
            ftpClient.GetFile(host, remoteDir, remoteFileName, localDir, username, password)
            ' This line runs only if GetFile returns normally. If it throws, ThreadComplete stays
            ' False.
            ThreadComplete = True

        End Sub
        ''' <summary>
        ''' Follows the same steps over HTTP but makes no size request, so totalFileSize keeps its
        ''' earlier value.
        ''' </summary>
        Public Sub downloadhttpfile()
            ThreadComplete = False
            Dim httpClient As New HTTPClient
            localFile = localDir & remoteFileName
            httpClient.GetFile(host, remoteDir, remoteFileName, localDir, username, password)
            ThreadComplete = True

        End Sub


        ''' <summary>
        ''' Uses the same fields and steps as downloadfile and fetches one file, the one named by
        ''' remoteFileName.
        ''' </summary>
        Public Sub downloadfiles()
            ThreadComplete = False
            Dim ftpClient As New FTPClient
            totalFileSize = ftpClient.GetFileSize(host, remoteDir, remoteFileName, localDir, username, password)
            localFile = localDir & remoteFileName
            ftpClient.GetFile(host, remoteDir, remoteFileName, localDir, username, password)
            ThreadComplete = True

        End Sub
        ''' <summary>
        ''' Uses the same steps as downloadhttpfile. localFile is set before the transfer and
        ''' ThreadComplete is raised only after GetFile returns.
        ''' </summary>
        Public Sub downloadhttpfiles()
            ThreadComplete = False
            Dim httpClient As New HTTPClient
            localFile = localDir & remoteFileName
            httpClient.GetFile(host, remoteDir, remoteFileName, localDir, username, password)
            ThreadComplete = True

        End Sub


    End Class


End Class
