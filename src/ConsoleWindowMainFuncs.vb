' Builds rainfall summary grids for a chosen period and can show them as maps.
' ViewRainfallSummaries sums the current and the average rainfall image lists onto the grid
' described by RainfallAnalysisHeader. It then derives percent-of-average and difference grids
' cell by cell, applies an optional mask, and writes four .bil files. After that it opens one map
' display for each view flag that is set. Settings come from shared rainsumm_ fields, progress
' goes to ConsoleMessage, ConsoleMessageLog and a progress form, and the method ends by setting
' ThreadComplete; each display is handed the path of a file written earlier in the run, so writing
' must precede display.
Imports gisfunctions
Imports gisfunctions.ImageAlgebraFunctions
Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO
Imports gisfunctions.ArrayFunctions
Imports gisfunctions.FileFunctions


Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    Partial Public Class WrapFTPfunctions

        ''' <summary>
        ''' Runs as one pass with no return value. Results leave only as files on disk, new entries
        ''' in FreeMapDisplays, text appended to ConsoleMessage and the ThreadComplete flag. Nothing
        ''' is computed unless at least one of the four rainsumm_view flags is set.
        ''' </summary>
        Public Sub ViewRainfallSummaries()
            'This function draws map images of various average/current rainfall accumulation summaries over a 
            'specified time period. Produces 4 possible images (which are chosen in the ConsoleWindow):
            ' 1. Total Current Rainfall
            ' 2. Percent of Average Rainfall
            ' 3. Average Rainfall
            ' 4. Difference from Average Rainfall

            Dim ImageHeader As String
            ' One Single per grid cell, in the flattened cell order of RainfallAnalysisHeader;
            ' filled by the ImageListFunctionsNew calls below and later overwritten in place by
            ' the rescale and mask steps.
            Dim CurrentrainfallTotal() As Single
            ' Holds the summed average images; on the daily-from-dekadal path it is divided in
            ' place, so the written average file and the difference grid both see the rescaled
            ' values.
            Dim Averagerainfalltotal() As Single
            ' Working copies of the two totals in which zero-average cells are replaced, so the
            ' percent division never divides by zero; the unmodified totals are kept for the
            ' difference grid and the output files.
            Dim AverageMaskZeroes() As Single
            ' Paired with AverageMaskZeroes cell by cell; it differs from CurrentrainfallTotal
            ' only where both current and average are zero, where it holds 1.
            Dim CurrentMaskZeroes() As Single
            ' Percent of average per cell, capped at 10000 and possibly forced to 100 by the
            ' low-rain rule or the mask.
            Dim PctCurrentOfAverage() As Single
            ' Current minus average in millimetres per cell, taken from the unsubstituted totals,
            ' so it can be negative.
            Dim RainfallDifference() As Single
            ' Stays Nothing unless the mask file exists, and the masking step below tests exactly
            ' that to decide whether to run.
            Dim maskfile() As Byte

            ' Colour scheme names chosen below from the interval and the number of current files,
            ' then passed to the matching display call.
            Dim TotalColorTable As String
            Dim DiffColorTable As String
            Dim PctColorTable As String

            Dim rc As New gisfunctions.GridAlgebra
            ' f is the progress form and pbar1 the bar shown on it; the bar moves at fixed
            ' checkpoints of 10, 40, 70, 85, 90, 95 and 100 rather than per cell, and f is closed
            ' on both exit paths of the method.
            Dim f As New frmProgressBarForm
            Dim pbar1 As New ProgressBar
            pbar1.Value = 0


            ' The form is shown before the view flags are checked, which is why the Else branch at
            ' the end still has to close it.
            showprogressbar(pbar1, f,
                            "Rainfall Summary in Process")


            ' All four grids and all four files are produced whenever any one view flag is set;
            ' the flags only decide which maps are opened afterwards.
            If rainsumm_viewtotal = True Or rainsumm_viewpctavg = True _
            Or rainsumm_viewdiffavg = True Or rainsumm_viewavg = True Then


                ' ConsoleMessage accumulates the whole log text; every step appends one line and
                ' then copies the full accumulated text into ConsoleMessageLog.
                ConsoleMessage = ConsoleMessage & "Calculating total current rainfall " & vbCrLf
                pbar1.Value = 10
                ConsoleMessageLog = ConsoleMessage

                ' Sums every image listed in rainsumm_currentrainfallFiles_ cell by cell into
                ' CurrentrainfallTotal, using the operation name "sum" and the grid given by
                ' RainfallAnalysisHeader.
                ImageListFunctionsNew(rainsumm_currentrainfallFiles_,
                                      "sum",
                                      CurrentrainfallTotal, ImageHeader,
                                      RainfallAnalysisHeader, -9999, -9999, -9999, 50, False, False)


                ConsoleMessage = ConsoleMessage & "Calculating total average rainfall " & vbCrLf
                pbar1.Value = 40
                ConsoleMessageLog = ConsoleMessage
                ' Uses the same RainfallAnalysisHeader as the current sum, so index i names the
                ' same cell in both grids; every later loop combines the two arrays by index and
                ' depends on that.
                ImageListFunctionsNew(rainsumm_averagerainfallFiles_,
                                      "sum",
                                      Averagerainfalltotal, ImageHeader,
                                      RainfallAnalysisHeader, -9999, -9999, -9999, 50, False, False)

                ' Only a daily summary whose averages are dekadal gets this rescaling; for pentad,
                ' dekad and month intervals the summed average is used as it is.
                If (rainsumm_timeinterval.ToLower = "day") _
                            AndAlso (rainsumm_dailyusingdekadalavg = True) Then

                    ' The loop starts at index 1, so entry 0 of rainsumm_numdaysindekad is never
                    ' counted, and the divisor below is the upper bound rather than the array
                    ' length.
                    Dim numdaysgap As Integer = 0
                    For i = 1 To rainsumm_numdaysindekad.GetUpperBound(0)
                        numdaysgap += rainsumm_numdaysindekad(i)
                    Next

                    ' The Integer sum divided by the Integer upper bound gives a Double mean. For
                    ' example, entries 10, 10 and 11 at indices 1 to 3 give 31 / 3 = 10.33, and an
                    ' averaged cell holding 62 then becomes 62 / 10.33, about 6.0.
                    Dim avgdeksperdayavg As Double = numdaysgap / rainsumm_numdaysindekad.GetUpperBound(0)
                    ' Division is in place, so from here on Averagerainfalltotal holds the
                    ' rescaled values for the percent, difference and written average grid alike.
                    For i = 0 To Averagerainfalltotal.GetUpperBound(0)
                        Averagerainfalltotal(i) /= avgdeksperdayavg
                    Next

                End If

                ' Each copy is sized from its own source array, but the loop below runs to the
                ' average array's upper bound and indexes the current arrays with the same i, so
                ' the current grid needs at least as many cells as the average grid.
                ReDim AverageMaskZeroes(Averagerainfalltotal.GetUpperBound(0))
                ReDim CurrentMaskZeroes(CurrentrainfallTotal.GetUpperBound(0))

                'Replace zeroes in the AverageMaskImage with 1 and avoid divide by zero
                'If both the AverageMaskImage and the TotalCurrrainImage are 0, the ratio should be set to 1
                For i = 0 To Averagerainfalltotal.GetUpperBound(0)

                    ' Zero-average cells are the only ones changed in the copies; every other cell
                    ' is copied through unchanged in the Else branch.
                    If Averagerainfalltotal(i) = 0 Then
                        ' When both current and average are zero, the copies become 1 and 1, so
                        ' the percent works out to 100 instead of a division of zero by zero.
                        If CurrentrainfallTotal(i) = 0 Then
                            CurrentMaskZeroes(i) = 1
                        Else
                            ' A nonzero current over a zero average keeps the current value over a
                            ' substituted average of 1; for example 5 mm gives 100 * 5 / 1 = 500
                            ' percent.
                            CurrentMaskZeroes(i) = CurrentrainfallTotal(i)
                        End If

                        ' Substituting 1 for the zero average is what makes the division below
                        ' always have a nonzero divisor.
                        AverageMaskZeroes(i) = 1
                    Else
                        ' Nonzero averages pass through unchanged, so for these cells the percent
                        ' is the true ratio of the two totals.
                        AverageMaskZeroes(i) = Averagerainfalltotal(i)
                        CurrentMaskZeroes(i) = CurrentrainfallTotal(i)

                    End If
                Next


                ' Both result grids take the size of the average grid, matching the bound used by
                ' the loop that fills them.
                ReDim PctCurrentOfAverage(AverageMaskZeroes.GetUpperBound(0))
                ReDim RainfallDifference(AverageMaskZeroes.GetUpperBound(0))

                ConsoleMessage = ConsoleMessage & "Calculating percentage and difference images " & vbCrLf
                pbar1.Value = 70
                ConsoleMessageLog = ConsoleMessage
                ' Percent and difference are computed here before the mask is applied, so the mask
                ' step later overrides whatever these rules produce for masked-out cells.
                For i = 0 To AverageMaskZeroes.GetUpperBound(0)
                    ' Uses the substituted copies; for example a current total of 30 over an
                    ' average of 20 gives 100 * 30 / 20 = 150.
                    PctCurrentOfAverage(i) = 100 * CurrentMaskZeroes(i) / AverageMaskZeroes(i)
                    ' Caps very large ratios that come from tiny or substituted averages; for
                    ' example 250 mm over an average of 0.5 gives 50000 and is stored as 10000.
                    If PctCurrentOfAverage(i) > 10000 _
                    Then PctCurrentOfAverage(i) = 10000
                    ' Taken from the raw totals, not the substituted copies, so a zero-average
                    ' cell with 12 mm current gives 12, and a cell below its average gives a
                    ' negative value.
                    RainfallDifference(i) = CurrentrainfallTotal(i) - Averagerainfalltotal(i)

                    'set values with low average and low current rainfall to 100%
                    If rainsumm_maskpct_forlowrain = True Then
                        If AverageMaskZeroes(i) < rainsumm_maskavgrainlt And _
                        CurrentMaskZeroes(i) < rainsumm_unlesscurrraingt Then
                            ' Because this assignment comes after the 10000 cap, it wins over the
                            ' cap for the cells it matches.
                            PctCurrentOfAverage(i) = 100
                        End If
                    End If

                Next

                ' Appends a trailing backslash so the names below can be built by plain
                ' concatenation; "out" becomes "out\" and a path already ending in a backslash is
                ' left alone. The shared field itself is changed.
                If rainsumm_outputdir_.EndsWith("\") = False _
                Then rainsumm_outputdir_ = rainsumm_outputdir_ & "\"
                ' File names are the directory, then rainsumm_outputprefix_, then a fixed suffix;
                ' for example directory "out\" and prefix "r1_" give "out\r1_sum.bil",
                ' "out\r1_avg.bil", "out\r1_pct.bil" and "out\r1_dif.bil".
                Dim outfile_sum1 = rainsumm_outputdir_ & rainsumm_outputprefix_ & "sum.bil"
                Dim outfile_avg1 = rainsumm_outputdir_ & rainsumm_outputprefix_ & "avg.bil"
                Dim outfile_pct1 = rainsumm_outputdir_ & rainsumm_outputprefix_ & "pct.bil"
                Dim outfile_dif1 = rainsumm_outputdir_ & rainsumm_outputprefix_ & "dif.bil"

                ' The mask is read onto the same RainfallAnalysisHeader grid so its cells line up
                ' with the rainfall arrays; when the file does not exist maskfile stays Nothing
                ' and no masking is done.
                If System.IO.File.Exists(rainsumm_mask) Then ReadClipResampleAnyBilImageTo1DArray(rainsumm_mask,
                                                                                                  RainfallAnalysisHeader, maskfile, _
                                                                                                  255, 255, 0)

                'Make sure that values are 0 in currrain and avgrain outside the mask
                If Not IsNothing(maskfile) Then
                    ' The mask is indexed with the same i as the grids, so it must not hold more
                    ' cells than they do. Cells with mask value 0 are neutralised in every output:
                    ' both totals 0, percent 100 and difference 0, overriding the cap and the
                    ' low-rain rule; nonzero mask values leave cells untouched.
                    For i = 0 To maskfile.GetUpperBound(0)
                        If maskfile(i) = 0 Then
                            CurrentrainfallTotal(i) = 0
                            Averagerainfalltotal(i) = 0.0
                            PctCurrentOfAverage(i) = 100
                            RainfallDifference(i) = 0
                        End If
                    Next
                End If

                ' The four grids are written in a fixed order (sum, average, percent, difference),
                ' and each path is later given to its own display, so the files must exist before
                ' any display is built.
                ConsoleMessage = ConsoleMessage & "Writing output files: " & vbCrLf
                ConsoleMessageLog = ConsoleMessage
                ' Writes the masked current total using RainfallAnalysisHeader, so the file shares
                ' the grid of every other output.
                WriteArrayToOptimumIntBilFile(outfile_sum1, CurrentrainfallTotal, RainfallAnalysisHeader)
                ConsoleMessage = ConsoleMessage & "Total rainfall saved to: " & outfile_sum1 & vbCrLf

                pbar1.Value = 85
                ConsoleMessageLog = ConsoleMessage
                ' The average written here is the masked, and on the daily-from-dekadal path
                ' rescaled, average rather than the raw sum of the average images.
                WriteArrayToOptimumIntBilFile(outfile_avg1, Averagerainfalltotal, RainfallAnalysisHeader)
                ConsoleMessage = ConsoleMessage & "Total rainfall saved to: " & outfile_avg1 & vbCrLf

                pbar1.Value = 90
                ConsoleMessageLog = ConsoleMessage
                ' The percent file carries the capped, low-rain-adjusted and masked values
                ' computed above.
                WriteArrayToOptimumIntBilFile(outfile_pct1, PctCurrentOfAverage, RainfallAnalysisHeader)
                ConsoleMessage = ConsoleMessage & "Total rainfall saved to: " & outfile_pct1 & vbCrLf

                pbar1.Value = 95
                ConsoleMessageLog = ConsoleMessage
                ' The difference file is written last, after which the bar reaches 100 and display
                ' building begins.
                WriteArrayToOptimumIntBilFile(outfile_dif1, RainfallDifference, RainfallAnalysisHeader)
                ConsoleMessage = ConsoleMessage & "Total rainfall saved to: " & outfile_dif1 & vbCrLf

                pbar1.Value = 100
                ConsoleMessageLog = ConsoleMessage


                ' The upper bound of the current file list drives the colour scheme choice below,
                ' compared against thresholds that are expressed in dekads.
                Dim numfiles1 As Integer = rainsumm_currentrainfallFiles_.GetUpperBound(0)

                'Set default color arrays for each display
                Dim ColSchColorDir As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & _
                            "\GeoCLIM\"

                ' The percent map uses the same scheme for every interval and period length; only
                ' the total and difference schemes depend on the file count.
                PctColorTable = PctAvgColorTable


                ' Each interval scales FewNumDekadsMax and MediumNumDekadsMax into its own unit:
                ' times 10 for days, times 2 for pentads, times 1 for dekads and divided by 3 for
                ' months. If numfiles1 is 0, or the interval is none of the four names, no branch
                ' here assigns TotalColorTable or DiffColorTable.
                If rainsumm_timeinterval.ToLower = "day" Then

                    ' For example, if FewNumDekadsMax were 3 and MediumNumDekadsMax 9, 25 daily
                    ' files (at most 30) take the Few schemes and 60 daily files (over 30, at most
                    ' 90) take the Medium ones.
                    If numfiles1 > 0 And numfiles1 <= FewNumDekadsMax * 10 Then
                        TotalColorTable = FewNumDekadsTotalColorTable
                        DiffColorTable = FewNumDekadsDiffColorTable

                    ElseIf numfiles1 > FewNumDekadsMax * 10 And _
                    numfiles1 <= MediumNumDekadsMax * 10 Then
                        ' Reached when the daily count lies above ten times the few limit and at
                        ' most ten times the medium limit.
                        TotalColorTable = MediumNumDekadsTotalColorTable
                        DiffColorTable = MediumNumDekadsDiffColorTable
                    ElseIf numfiles1 * 10 > MediumNumDekadsMax * 10 Then
                        TotalColorTable = LargeNumDekadsTotalColorTable
                        DiffColorTable = LargeNumDekadsDiffColorTable
                    End If


                ElseIf rainsumm_timeinterval.ToLower = "pentad" Then

                    ' Pentad counts use twice the dekad limits; with FewNumDekadsMax 3, up to 6
                    ' pentad files take the Few schemes.
                    If numfiles1 > 0 And numfiles1 <= FewNumDekadsMax * 2 Then
                        TotalColorTable = FewNumDekadsTotalColorTable
                        DiffColorTable = FewNumDekadsDiffColorTable
                    ElseIf numfiles1 > FewNumDekadsMax * 2 And _
                    numfiles1 <= MediumNumDekadsMax * 2 Then
                        ' With MediumNumDekadsMax 9, pentad counts from 7 to 18 land here under
                        ' the example limits above.
                        TotalColorTable = MediumNumDekadsTotalColorTable
                        DiffColorTable = MediumNumDekadsDiffColorTable
                    ElseIf numfiles1 > MediumNumDekadsMax * 2 Then
                        TotalColorTable = LargeNumDekadsTotalColorTable
                        DiffColorTable = LargeNumDekadsDiffColorTable
                    End If
                ElseIf rainsumm_timeinterval.ToLower = "dekad" Then

                    ' Dekad counts are compared to the limits directly, with no scaling.
                    If numfiles1 > 0 And numfiles1 <= FewNumDekadsMax Then
                        TotalColorTable = FewNumDekadsTotalColorTable
                        DiffColorTable = FewNumDekadsDiffColorTable
                    ElseIf numfiles1 > FewNumDekadsMax And _
                    numfiles1 <= MediumNumDekadsMax Then
                        TotalColorTable = MediumNumDekadsTotalColorTable
                        DiffColorTable = MediumNumDekadsDiffColorTable
                    ElseIf numfiles1 > MediumNumDekadsMax Then
                        TotalColorTable = LargeNumDekadsTotalColorTable
                        DiffColorTable = LargeNumDekadsDiffColorTable
                    End If
                ElseIf rainsumm_timeinterval.ToLower = "month" Then

                    ' Division by 3.0 is floating point, so with FewNumDekadsMax 4 the limit is
                    ' 1.33 and only a single monthly file takes the Few schemes.
                    If numfiles1 > 0 And numfiles1 <= FewNumDekadsMax / 3.0 Then
                        TotalColorTable = FewNumDekadsTotalColorTable
                        DiffColorTable = FewNumDekadsDiffColorTable
                    ElseIf numfiles1 > FewNumDekadsMax / 3.0 And _
                    numfiles1 <= MediumNumDekadsMax / 3.0 Then
                        ' For example, with MediumNumDekadsMax 9 the medium limit is 3.0, so 2 or
                        ' 3 monthly files land here when FewNumDekadsMax is 4.
                        TotalColorTable = MediumNumDekadsTotalColorTable
                        DiffColorTable = MediumNumDekadsDiffColorTable
                    ElseIf numfiles1 > MediumNumDekadsMax / 3.0 Then
                        TotalColorTable = LargeNumDekadsTotalColorTable
                        DiffColorTable = LargeNumDekadsDiffColorTable
                    End If
                End If

                ' Existing free map displays are cleared first so only this run's maps remain;
                ' each CreateNewFreeMapDisplay call below supplies the index used to fill one new
                ' entry of FreeMapDisplays.
                ClearFreeMapDisplays()
                Dim mapind As Integer

                ' The four view blocks that follow share one pattern: create a display, attach
                ' vector overlays, build a title from the interval and date range, then show the
                ' written file with its colour scheme.
                If rainsumm_viewtotal = True Then

                    mapind = CreateNewFreeMapDisplay()
                    ' A vector file list takes precedence over a single vector file; when the list
                    ' is Nothing and the single file does not exist, the map gets no overlay.
                    If Not IsNothing(rainsumm_vectorfiles_) Then
                        ' VectorMaps is sized to the list's upper bound, and the loop fills
                        ' indices 1 to maxfiles, so index 0 of the source list is not carried
                        ' over.
                        Dim maxfiles As Integer = rainsumm_vectorfiles_.GetUpperBound(0)
                        ReDim FreeMapDisplays(mapind) _
                          .VectorMaps(maxfiles)

                        For i = 1 To maxfiles
                            FreeMapDisplays(mapind) _
                                .VectorMaps(i) = rainsumm_vectorfiles_(i)

                            ' Each copied overlay gets a MapGraphics array with upper bound 1, and
                            ' element 1 is then taken from the matching source entry, so only that
                            ' one graphics entry is carried per overlay.
                            ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1)

                            FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1) = _
                            rainsumm_vectorfiles_(i).MapGraphics(1)
                        Next

                    ElseIf System.IO.File.Exists(rainsumm_vectorfile_) Then
                        ' A single existing vector file is placed in slot 1, matching the 1-based
                        ' use of the list path above.
                        ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(1)
                        FreeMapDisplays(mapind) _
                            .VectorMaps(1).MapFileName = rainsumm_vectorfile_
                    End If
                    ' Day titles pick the most compact form: different years show day, month and
                    ' year at both ends; different months in one year show the year once at the
                    ' end; different days in one month show "start-end"; an identical start and
                    ' end show one date.
                    If rainsumm_timeinterval.ToLower = "day" Then
                        If rainsumm_startday.Year <> rainsumm_endday.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                    rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year & _
                                    " to " & rainsumm_endday.Day & " " & _
                                    MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Month <> rainsumm_endday.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                 " to " & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Day <> rainsumm_endday.Day Then
                            ' For example, days 5 and 12 in the same month and year produce "5-12
                            ' " followed by the MM2MMMMM month text and the year.
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                rainsumm_startday.Day & "-" & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year

                        Else
                            ' Start and end fall on the same day, so only the start date is
                            ' printed.
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                " " & rainsumm_startday.Year
                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "pentad" Then

                        ' Pentad titles span from GetFirstDayInPentad of the start to
                        ' GetLastDayInPentad of the end, so the printed range covers whole pentads
                        ' rather than the stored pentad numbers.
                        If rainsumm_startpentad.Year <> rainsumm_endpentad.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                    GetFirstDayInPentad(rainsumm_startpentad) & " " & MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year & _
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                    MM2MMMMM(rainsumm_endpentad.Month) & " " & rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Month <> rainsumm_endpentad.Month Then
                            ' Across months within one year, the start month is printed without
                            ' its year and the end month with it.
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & " " & MM2MMMMM(rainsumm_startpentad.Month) & _
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_endpentad.Month) & " " & rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Pentad <> rainsumm_endpentad.Pentad Then
                            ' Different pentads within one month print as a single day range
                            ' followed by the start month and year.
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                  GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                  MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year

                        Else
                            ' A single pentad prints its own first and last day, both taken from
                            ' the start pentad.
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_startpentad) & " " & _
                                MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year
                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "dekad" Then

                        ' Dekad titles follow the same four cases as pentads, using
                        ' GetFirstDayInDekad of the start and GetLastDayInDekad of the end.
                        If rainsumm_startdekad.Year <> rainsumm_enddekad.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                    GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                    MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Month <> rainsumm_enddekad.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                   GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                   MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Dekad <> rainsumm_enddekad.Dekad Then
                            ' Different dekads within one month print as one day range followed by
                            ' the start month and year.
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                  GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                  MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year

                        Else
                            ' A single dekad shows its first and last day, both taken from the
                            ' start dekad.
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_startdekad) & " " & _
                                MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year
                        End If
                    ElseIf rainsumm_timeinterval.ToLower = "month" Then
                        ' Month titles carry no day numbers; only month text and year are shown.
                        If rainsumm_startmonth.Year <> rainsumm_endmonth.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year
                        ElseIf rainsumm_startmonth.Month <> rainsumm_endmonth.Month Then
                            ' Within one year, the year is printed only once after the end month.
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year

                        Else
                            ' Start and end in the same month print a single month and year.
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Total Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year

                        End If


                    End If
                    ' The title string built above is only drawn because this flag is set.
                    FreeMapDisplays(mapind).ShowMapTitle = True

                    ' Shows the written total file with the size-based total scheme, the mask path
                    ' and the legend text "Rainfall (mm)".
                    DisplayFreeMapGraphic(FreeMapDisplays(mapind), outfile_sum1, TotalColorTable,
                    True, False, rainsumm_mask, True, "Rainfall (mm)",
                    -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If

                ' The average view repeats the total view's overlay and title steps with "Average
                ' Rainfall" in the title; its interval tests come in a different order, but each
                ' interval string still reaches exactly one branch.
                If rainsumm_viewavg = True Then
                    mapind = CreateNewFreeMapDisplay()

                    ' Overlays follow the same precedence as for the total map: the vector list
                    ' first, then the single vector file, otherwise none.
                    If Not IsNothing(rainsumm_vectorfiles_) Then
                        Dim maxfiles As Integer = rainsumm_vectorfiles_.GetUpperBound(0)
                        ReDim FreeMapDisplays(mapind) _
                          .VectorMaps(maxfiles)

                        ' Indices 1 to maxfiles are copied, each with its single graphics entry,
                        ' exactly as in the total view.
                        For i = 1 To maxfiles
                            FreeMapDisplays(mapind) _
                                .VectorMaps(i) = rainsumm_vectorfiles_(i)

                            ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1)

                            FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1) = _
                            rainsumm_vectorfiles_(i).MapGraphics(1)
                        Next

                    ElseIf System.IO.File.Exists(rainsumm_vectorfile_) Then
                        ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(1)
                        FreeMapDisplays(mapind) _
                            .VectorMaps(1).MapFileName = rainsumm_vectorfile_
                    End If
                    ' Day titles use the same four cases as the total map: different years,
                    ' different months, different days, or one day.
                    If rainsumm_timeinterval.ToLower = "day" Then
                        If rainsumm_startday.Year <> rainsumm_endday.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                    rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year & _
                                    " to " & rainsumm_endday.Day & " " & _
                                    MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Month <> rainsumm_endday.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                 " to " & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Day <> rainsumm_endday.Day Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                rainsumm_startday.Day & "-" & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                " " & rainsumm_startday.Year
                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "dekad" Then

                        ' Dekad titles span whole dekads from the start dekad's first day to the
                        ' end dekad's last day.
                        If rainsumm_startdekad.Year <> rainsumm_enddekad.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                    GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                    MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Month <> rainsumm_enddekad.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                   GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                   MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Dekad <> rainsumm_enddekad.Dekad Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                  GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                  MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_startdekad) & " " & _
                                MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year
                        End If
                    ElseIf rainsumm_timeinterval.ToLower = "month" Then
                        ' Month titles show only month text and years.
                        If rainsumm_startmonth.Year <> rainsumm_endmonth.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year
                        ElseIf rainsumm_startmonth.Month <> rainsumm_endmonth.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year

                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "pentad" Then

                        ' Pentad titles for the average map come after the month case here but
                        ' produce the same forms as in the total map.
                        If rainsumm_startpentad.Year <> rainsumm_endpentad.Year _
                                Then
                            FreeMapDisplays(mapind).MapTitle =
                                rainsumm_regionset.RegionName & " Average Rainfall for " &
                                    GetFirstDayInPentad(rainsumm_startpentad) & " " &
                                    MM2MMMMM(rainsumm_startpentad.Month) & " " &
                                    rainsumm_startpentad.Year &
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                    MM2MMMMM(rainsumm_endpentad.Month) & " " & rainsumm_endpentad.Year

                        ElseIf rainsumm_startpentad.Month <> rainsumm_endpentad.Month _
                                Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & " " & MM2MMMMM(rainsumm_startpentad.Month) & _
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_endpentad.Month) & " " & _
                                   rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Pentad <> rainsumm_endpentad.Pentad _
                        Then
                            ' Different pentads in one month give one day range with the start
                            ' month and year.
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year

                        Else
                            ' A single pentad shows its first and last day from the start pentad.
                            FreeMapDisplays(mapind).MapTitle = _
                               rainsumm_regionset.RegionName & " Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_startpentad) & " " & _
                                   MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year
                        End If
                    End If
                    ' The average title is drawn only because this flag is set.
                    FreeMapDisplays(mapind).ShowMapTitle = True

                    ' Uses TotalColorTable, the same scheme as the total map, so the total and
                    ' average maps share one colour scale.
                    DisplayFreeMapGraphic(FreeMapDisplays(mapind), outfile_avg1, TotalColorTable,
                    True, False, rainsumm_mask, True, "Rainfall (mm)",
                    -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                End If

                ' The percent view follows the same display pattern, titled "Percent of Average"
                ' for days and "Percentage of Average" for the other intervals.
                If rainsumm_viewpctavg = True Then
                    mapind = CreateNewFreeMapDisplay()

                    ' Same overlay precedence as the other views: vector list first, then the
                    ' single vector file.
                    If Not IsNothing(rainsumm_vectorfiles_) Then
                        Dim maxfiles As Integer = rainsumm_vectorfiles_.GetUpperBound(0)
                        ReDim FreeMapDisplays(mapind) _
                          .VectorMaps(maxfiles)

                        For i = 1 To maxfiles
                            FreeMapDisplays(mapind) _
                                .VectorMaps(i) = rainsumm_vectorfiles_(i)

                            ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1)

                            FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1) = _
                            rainsumm_vectorfiles_(i).MapGraphics(1)
                        Next

                    ElseIf System.IO.File.Exists(rainsumm_vectorfile_) Then
                        ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(1)
                        FreeMapDisplays(mapind) _
                            .VectorMaps(1).MapFileName = rainsumm_vectorfile_
                    End If
                    ' Day titles follow the same four cases as the other views.
                    If rainsumm_timeinterval.ToLower = "day" Then
                        If rainsumm_startday.Year <> rainsumm_endday.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Percent of Average Rainfall for " & _
                                    rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year & _
                                    " to " & rainsumm_endday.Day & " " & _
                                    MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Month <> rainsumm_endday.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Percent of Average Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                 " to " & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Day <> rainsumm_endday.Day Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Percent of Average Rainfall for " & _
                                rainsumm_startday.Day & "-" & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Percent of Average Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                " " & rainsumm_startday.Year
                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "dekad" Then

                        ' Dekad ranges run from the start dekad's first day to the end dekad's
                        ' last day.
                        If rainsumm_startdekad.Year <> rainsumm_enddekad.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                    GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                    MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Month <> rainsumm_enddekad.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                   GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                   MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Dekad <> rainsumm_enddekad.Dekad Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                  GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                  MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_startdekad) & " " & _
                                MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year
                        End If


                    ElseIf rainsumm_timeinterval.ToLower = "month" Then
                        ' Month titles show only month text and years.
                        If rainsumm_startmonth.Year <> rainsumm_endmonth.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year
                        ElseIf rainsumm_startmonth.Month <> rainsumm_endmonth.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year

                        End If


                    ElseIf rainsumm_timeinterval.ToLower = "pentad" Then

                        ' Pentad ranges run from the start pentad's first day to the end pentad's
                        ' last day.
                        If rainsumm_startpentad.Year <> rainsumm_endpentad.Year _
                                Then
                            FreeMapDisplays(mapind).MapTitle =
                                rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " &
                                    GetFirstDayInPentad(rainsumm_startpentad) & " " &
                                    MM2MMMMM(rainsumm_startpentad.Month) & " " &
                                    rainsumm_startpentad.Year &
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                    MM2MMMMM(rainsumm_endpentad.Month) & " " & rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Month <> rainsumm_endpentad.Month _
                                Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & " " & MM2MMMMM(rainsumm_startpentad.Month) & _
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_endpentad.Month) & " " & _
                                   rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Pentad <> rainsumm_endpentad.Pentad _
                        Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year
                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Percentage of Average Rainfall for " & _
                                GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_startpentad) & " " & _
                                MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year

                        End If
                    End If
                    ' The percent title is drawn only because this flag is set.
                    FreeMapDisplays(mapind).ShowMapTitle = True

                    ' Uses PctColorTable, which is the same for every interval, with the legend
                    ' "Rainfall Percentage".
                    DisplayFreeMapGraphic(FreeMapDisplays(mapind), outfile_pct1, PctColorTable,
                    True, False, rainsumm_mask, True, "Rainfall Percentage",
                    -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If

                ' The difference view follows the same display pattern, titled "Difference from
                ' Average Rainfall".
                If rainsumm_viewdiffavg = True Then
                    mapind = CreateNewFreeMapDisplay()

                    ' Same overlay precedence as the other views: vector list first, then the
                    ' single vector file.
                    If Not IsNothing(rainsumm_vectorfiles_) Then
                        Dim maxfiles As Integer = rainsumm_vectorfiles_.GetUpperBound(0)
                        ReDim FreeMapDisplays(mapind) _
                          .VectorMaps(maxfiles)

                        For i = 1 To maxfiles
                            FreeMapDisplays(mapind) _
                                .VectorMaps(i) = rainsumm_vectorfiles_(i)

                            ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1)

                            FreeMapDisplays(mapind) _
                            .VectorMaps(i).MapGraphics(1) = _
                            rainsumm_vectorfiles_(i).MapGraphics(1)
                        Next

                    ElseIf System.IO.File.Exists(rainsumm_vectorfile_) Then
                        ReDim FreeMapDisplays(mapind) _
                            .VectorMaps(1)
                        FreeMapDisplays(mapind) _
                            .VectorMaps(1).MapFileName = rainsumm_vectorfile_
                    End If
                    ' Day titles follow the same four cases as the other views.
                    If rainsumm_timeinterval.ToLower = "day" Then
                        If rainsumm_startday.Year <> rainsumm_endday.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                    rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year & _
                                    " to " & rainsumm_endday.Day & " " & _
                                    MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Month <> rainsumm_endday.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                 " to " & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_endday.Month) & " " & rainsumm_endday.Year
                        ElseIf rainsumm_startday.Day <> rainsumm_endday.Day Then
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                rainsumm_startday.Day & "-" & rainsumm_endday.Day & " " & _
                                MM2MMMMM(rainsumm_startday.Month) & " " & rainsumm_startday.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                rainsumm_startday.Day & " " & MM2MMMMM(rainsumm_startday.Month) & _
                                " " & rainsumm_startday.Year
                        End If


                    ElseIf rainsumm_timeinterval.ToLower = "dekad" Then

                        ' Dekad ranges run from the start dekad's first day to the end dekad's
                        ' last day.
                        If rainsumm_startdekad.Year <> rainsumm_enddekad.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                    GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                    MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Month <> rainsumm_enddekad.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                   GetFirstDayInDekad(rainsumm_startdekad) & " " & MM2MMMMM(rainsumm_startdekad.Month) & _
                                    " to " & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                   MM2MMMMM(rainsumm_enddekad.Month) & " " & rainsumm_enddekad.Year
                        ElseIf rainsumm_startdekad.Dekad <> rainsumm_enddekad.Dekad Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                  GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_enddekad) & " " & _
                                  MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                            rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                GetFirstDayInDekad(rainsumm_startdekad) & "-" & GetLastDayInDekad(rainsumm_startdekad) & " " & _
                                MM2MMMMM(rainsumm_startdekad.Month) & " " & rainsumm_startdekad.Year
                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "month" Then
                        ' Month titles show only month text and years.
                        If rainsumm_startmonth.Year <> rainsumm_endmonth.Year Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year
                        ElseIf rainsumm_startmonth.Month <> rainsumm_endmonth.Month Then
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & _
                                    " to " & _
                                    MM2MMMMM(rainsumm_endmonth.Month) & " " & rainsumm_endmonth.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                                  rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                    MM2MMMMM(rainsumm_startmonth.Month) & " " & rainsumm_startmonth.Year

                        End If

                    ElseIf rainsumm_timeinterval.ToLower = "pentad" Then

                        ' Pentad ranges run from the start pentad's first day to the end pentad's
                        ' last day.
                        If rainsumm_startpentad.Year <> rainsumm_endpentad.Year _
                                Then
                            FreeMapDisplays(mapind).MapTitle =
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " &
                                    GetFirstDayInPentad(rainsumm_startpentad) & " " &
                                    MM2MMMMM(rainsumm_startpentad.Month) & " " &
                                    rainsumm_startpentad.Year &
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                    MM2MMMMM(rainsumm_endpentad.Month) & " " & rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Month <> rainsumm_endpentad.Month _
                                Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & " " & MM2MMMMM(rainsumm_startpentad.Month) & _
                                    " to " & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_endpentad.Month) & " " & _
                                   rainsumm_endpentad.Year
                        ElseIf rainsumm_startpentad.Pentad <> rainsumm_endpentad.Pentad _
                        Then
                            FreeMapDisplays(mapind).MapTitle = _
                                rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_endpentad) & " " & _
                                   MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year

                        Else
                            FreeMapDisplays(mapind).MapTitle = _
                               rainsumm_regionset.RegionName & " Difference from Average Rainfall for " & _
                                   GetFirstDayInPentad(rainsumm_startpentad) & "-" & GetLastDayInPentad(rainsumm_startpentad) & " " & _
                                   MM2MMMMM(rainsumm_startpentad.Month) & " " & rainsumm_startpentad.Year
                        End If
                    End If
                    ' The difference title is drawn only because this flag is set.
                    FreeMapDisplays(mapind).ShowMapTitle = True

                    ' Uses DiffColorTable, chosen by the same size rules as the total scheme, with
                    ' the legend "Rainfall Difference (mm)".
                    DisplayFreeMapGraphic(FreeMapDisplays(mapind), outfile_dif1, DiffColorTable,
                    True, False, rainsumm_mask, True, "Rainfall Difference (mm)",
                    -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                End If

                ' The progress form stays open while all the displays are built and is closed only
                ' after the last one.
                f.Close()
                ConsoleMessage = ConsoleMessage & "Done" & vbCrLf
                ConsoleMessageLog = ConsoleMessage
                ' On this path ThreadComplete is set after the files are written and the maps
                ' are shown.
                ThreadComplete = True


            Else
                ' No view flag is set: nothing is computed or written, but the progress form is
                ' still closed and ThreadComplete is still set, so the flag ends true on this path
                ' too.
                f.Close()
                ThreadComplete = True
                Exit Sub
            End If

        End Sub


    End Class

End Class
