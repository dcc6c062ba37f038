' Compares two year ranges of gridded climate data over a chosen set of periods within the year,
' and maps the change per decade between the two range averages. Changes to the settings call
' UpdateParameters, which rebuilds the period list and fills the year combos from the grid files
' it finds. cmdOK_Click copies control values into private fields through UpdateThreadControls,
' then starts Analyze_RainfallSeasonals on a worker thread. That worker calls CalcTSaverage once
' per range, subtracts the two averages, scales the difference to a per-decade grid, and writes
' and displays it. Progress passes through a private integer that Timer1_Tick copies into the
' progress bar on the UI thread.
Imports gisfunctions.gisTypes
Imports gisfunctions
Imports gisfunctions.MapIO
Imports gisfunctions.ImageAlgebraFunctions
Public Class frmChangeInAverages
    ''' <summary>
    ''' Twelve slots holding date-format codes for the current input interval, filled by
    ''' cmbTimeInterval_SelectedIndexChanged and indexed by cmbGridDateFormat.SelectedIndex. Only
    ''' the first two to five slots are rewritten for each interval.
    ''' </summary>
    Public DateFormats(11) As String
    ''' <summary>
    ''' Year strings of the first (earlier) range, one per year from the From combo to the To combo
    ''' inclusive. For example, 1981 to 1990 gives ten entries.
    ''' </summary>
    Private lstYears1() As String
    ''' <summary>
    ''' Year strings of the second range, built the same way as lstYears1. Analyze_RainfallSeasonals
    ''' subtracts the first range's average from this range's average.
    ''' </summary>
    Private lstYears2() As String
    ''' <summary>
    ''' Snapshot of the selected period labels, such as "Jan_Dek1". The first and last labels form
    ''' the time-interval label used in output file names and titles.
    ''' </summary>
    Private ListBox1SelectedItems() As String

    ''' <summary>
    ''' Holds last year minus first year, not the number of years. For 1981-1990 it is 9, and the
    ''' analysis requires at least 2.
    ''' </summary>
    Private lstYearsSelectedItemsCount1 As Integer
    Private lstYearsSelectedItemsCount2 As Integer
    Private ListBox1SelectedItemsCount As Integer
    Private chkJulyToJuneChecked As Boolean
    Private txtDataFolderText As String
    Private txtGridPrefixText As String
    Private txtGridSuffixText As String
    Private selGridDateFormat As String
    Private txtGridMissingValueFromText As String
    Private cmbAnalysisParameterSelectedIndex As Integer
    Private cmbAnalysisParameterText As String
    Private cmbRegionText As String
    Private txtOutputPrefixText As String
    Private txtOutputFolderText As String

    ''' <summary>
    ''' This copies control values into plain fields so that Analyze_RainfallSeasonals, which runs
    ''' on its own thread, reads fields rather than controls. Any exception is swallowed, fields
    ''' from the failing step onward keep their earlier values, for example when a year combo is
    ''' empty, and the year counts are set to zero so that no analysis runs on them.
    ''' </summary>
    Private Sub UpdateThreadControls()
        ' Any conversion failure, such as an empty or non-numeric year combo or an unselected date
        ' format, jumps straight to the Catch below.
        Try
            Dim numYears1 As Integer
            Dim numYears2 As Integer
            Dim firstYear1 As Integer
            Dim firstYear2 As Integer
            Dim lastYear1 As Integer
            Dim lastYear2 As Integer
            firstYear1 = CInt(cmbYearFrom1.Text)
            lastYear1 = CInt(cmbYearTo1.Text)
            firstYear2 = CInt(cmbYearFrom2.Text)
            lastYear2 = CInt(cmbYearTo2.Text)

            ' The span excludes the first year, so the arrays below get numYears + 1 entries, from
            ' index 0 to numYears.
            numYears1 = lastYear1 - firstYear1
            numYears2 = lastYear2 - firstYear2
            ReDim lstYears1(0 To numYears1)
            ReDim lstYears2(0 To numYears2)

            For i As Integer = 0 To numYears1
                ' The integer sum is stored as a string, because lstYears is a string array and
                ' later becomes part of file names.
                lstYears1(i) = firstYear1 + i
            Next
            For i As Integer = 0 To numYears2
                lstYears2(i) = firstYear2 + i
            Next

            ' With nothing selected this allocates an empty array (upper bound -1), so the loop
            ' below runs zero times.
            ReDim ListBox1SelectedItems(0 To ListBox1.SelectedItems.Count - 1)
            For i As Integer = 0 To ListBox1SelectedItems.GetUpperBound(0)
                ListBox1SelectedItems(i) = ListBox1.SelectedItems(i)
            Next
            ' The counts store the span, not the entry count. Analyze_RainfallSeasonals and
            ' cmdOK_Click test them against 2, so each range must cover at least three calendar
            ' years.
            lstYearsSelectedItemsCount1 = numYears1
            lstYearsSelectedItemsCount2 = numYears2
            ListBox1SelectedItemsCount = ListBox1.SelectedItems.Count
            ' CalcTSaverage matches this text, in lower case, against "dekad", "pentad", "day" and
            ' "month" to choose how period labels become file names.
            cmbTimeIntervalText = cmbTimeIntervalForInputs.Text
            chkJulyToJuneChecked = chkJulyToJune.Checked

            txtDataFolderText = txtGridFolder.Text
            txtGridPrefixText = txtGridPrefix.Text
            txtGridSuffixText = txtGridSuffix.Text
            ' Throws when no date format is selected (SelectedIndex -1), so this field and all
            ' later ones keep their earlier values.
            selGridDateFormat = DateFormats(cmbGridDateFormat.SelectedIndex)
            txtGridMissingValueFromText = txtGridMissingValueFrom.Text
            cmbAnalysisParameterSelectedIndex = cmbAnalysisParameter.SelectedIndex
            cmbAnalysisParameterText = cmbAnalysisParameter.Text
            cmbRegionText = cmbRegion.Text
            txtOutputFolderText = txtOutput.Text

        Catch ex As Exception
            ' Zeroed counts make Analyze_RainfallSeasonals skip the analysis and show the
            ' year-selection message.
            lstYearsSelectedItemsCount1 = 0
            lstYearsSelectedItemsCount2 = 0
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by cmdOK_Click and reads only the fields set by
    ''' UpdateThreadControls. It averages each range through CalcTSaverage, subtracts the averages,
    ''' scales the difference to change per decade, writes it to a .bil grid and displays it. When
    ''' the selection checks fail, it only shows messages.
    ''' </summary>
    Private Sub Analyze_RainfallSeasonals()
        Dim totaldatasets As Integer
        ' The progress denominator is the total number of years in both ranges, for example 10 +
        ' 10 = 20. Each CalcTSaverage call resets progress to 0 and then counts its own years
        ' against this total.
        totaldatasets = lstYears1.GetUpperBound(0) + 1 + lstYears2.GetUpperBound(0) + 1
        ' Uses the span counts from UpdateThreadControls. Because cmdOK_Click starts this thread
        ' even when the check fails, the Else branch below is where the user learns what is
        ' missing.
        If lstYearsSelectedItemsCount1 >= 2 And lstYearsSelectedItemsCount2 >= 2 And ListBox1SelectedItemsCount > 0 Then
            ' Appended once here, so every later path built from this field starts in the output
            ' folder.
            If txtOutputFolderText.EndsWith("\") = False Then txtOutputFolderText += "\"
            Dim datvals1() As Single, datvals2() As Single
            ' CalcTSaverage returns Nothing unless every year in the range had every selected
            ' period file present and inside the region.
            datvals1 = CalcTSaverage(lstYears1, totaldatasets:=totaldatasets, missingvaluefrom:=CInt(txtGridMissingValueFromText))
            datvals2 = CalcTSaverage(lstYears2, totaldatasets:=totaldatasets, missingvaluefrom:=CInt(txtGridMissingValueFromText))

            ' Either range failing stops the whole analysis. Progress is set to 100 first so that
            ' Timer1_Tick closes the progress form.
            If IsNothing(datvals2) Or IsNothing(datvals1) Then
                progRainfallAnalysisProgress_Value = 100
                MsgBox("The output file cannot be created. Most likely you selected non-existent data. Try excluding the last year in the time series if you used a July-to-June sequence, or make sure all the time periods selected have data.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "GeoCLIM Error")
                Exit Sub
            End If

            Dim datvals() As Single
            ' The second (later) range's average is passed first and the first range's second,
            ' which matches the "years2 minus years1" order used in the title and file name.
            ImageAlgebraFunctions.ImageSubtract(datvals2, datvals1, datvals)

            Dim prmtr As ClimateDataType
            ' The parameter combo's zero-based index plus one is cast to ClimateDataType, so the
            ' item order added in the Load handler must follow the enum order.
            prmtr = cmbAnalysisParameterSelectedIndex + 1
            Dim datafolder, colorcodefile As String
            Dim datefmat As String
            datafolder = GetDataFolder(prmtr)
            Dim tmI As TimeInterval = GetTimeInterval(prmtr)

            ' Change per decade is the difference of the two range averages scaled by 10 over the
            ' gap between the range midpoints. For example, 1981-1990 has midpoint 1985.5 and
            ' 2001-2010 has midpoint 2005.5, a gap of 20, so scf is 0.5. Equal midpoints give a
            ' zero divisor, and because / is floating-point no exception is raised and scf becomes
            ' infinite, so the analysis stops with a message.
            Dim scf As Single = 10 / (((CInt(lstYears2(lstYears2.GetUpperBound(0))) + CInt(lstYears2(0))) / 2) - ((CInt(lstYears1(lstYears1.GetUpperBound(0))) + CInt(lstYears1(0))) / 2))
            ' Only the equal-midpoint case is caught. A second range earlier than the first gives
            ' a negative scf, which flips the sign of the change.
            If Single.IsInfinity(scf) Then
                progRainfallAnalysisProgress_Value = 100
                MsgBox("The two year ranges have the same midpoint, so no change per decade can be calculated. Please select different years.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "GeoCLIM Error")
                Exit Sub
            End If
            ' Output grid with the same length as the difference grid. Each cell gets either a
            ' scaled change or -9999.
            Dim datvals3(datvals.GetUpperBound(0)) As Single
            Dim dataNoDataValue As Integer
            dataNoDataValue = -9999
            For i As Integer = 0 To datvals.GetUpperBound(0)
                ' Temperature differences are multiplied by 100 before scaling, which keeps two
                ' decimals when the grid is written. For example, a 0.5 degree difference becomes
                ' 50, and with scf 0.5 it becomes 25. Rainfall and evapotranspiration are left
                ' unscaled.
                If prmtr = ClimateDataType.tav Or prmtr = ClimateDataType.tmn Or prmtr = ClimateDataType.tmx Then
                    If datvals(i) <> dataNoDataValue Then
                        datvals(i) = datvals(i) * 100
                    End If
                End If
                ' A zero difference is written as -9999 as well, so cells with no change show as
                ' no-data rather than as 0.
                If datvals(i) <> dataNoDataValue And datvals(i) <> 0 Then
                    datvals3(i) = datvals(i) * scf
                Else
                    datvals3(i) = dataNoDataValue
                End If
            Next

            Dim poRegSet As RegionSet
            Dim curBilHead As BilHeader
            ' The region is read again here to get the grid header and the default vector maps and
            ' mask for display. CalcTSaverage reads the same region by name.
            poRegSet = ReadARegion(cmbRegionText)
            curBilHead = getHeaderFromRegionSet(poRegSet)

            'Construct the title and the output file name
            Dim timeintervalLabel As String
            ' Uses the first and last selected labels as they appear in the list, so a
            ' non-contiguous selection is still labelled by its two ends.
            timeintervalLabel = ListBox1SelectedItems(0) & "_to_" & ListBox1SelectedItems(ListBox1SelectedItemsCount - 1)
            Dim tempTitle As String = "Change in average " & cmbAnalysisParameterText & " over the " & timeintervalLabel & " season, comparing average for " & lstYears2(0) & "-" & lstYears2(lstYears2.GetUpperBound(0)) & " minus " & lstYears1(0) & "-" & lstYears1(lstYears1.GetUpperBound(0))
            ' For example, "pptavgs_chg2001-2010minus1981-1990Jan_Dek1_to_Mar_Dek3.bil". The
            ' folder gets its trailing backslash at 877.
            Dim tempFileName As String = txtOutputFolderText & prmtr.ToString & "avgs_chg" & lstYears2(0) & "-" & lstYears2(lstYears2.GetUpperBound(0)) & "minus" & lstYears1(0) & "-" & lstYears1(lstYears1.GetUpperBound(0)) & timeintervalLabel & ".bil"
            ' The change grid is written before the map is built, because DisplayFreeMapGraphic
            ' reads it back from tempFileName.
            writeArrayToOptimumIntBilFile(tempFileName, datvals3, curBilHead)

            Select Case prmtr
                Case ClimateDataType.ppt, ClimateDataType.pet
                    ' Rainfall and evapotranspiration share one colour scale. Temperatures use the
                    ' scale for values multiplied by 100, matching the scaling above.
                    colorcodefile = ProgramApplicationDataDirectory & "colors\COUNT_negative_to_positive_units200.clr"
                Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                    colorcodefile = ProgramApplicationDataDirectory & "colors\COUNT_negative_to_positive_units5x100.clr"
            End Select

            ' Timer1_Tick closes the progress form only when it sees exactly 100. The worker sets
            ' that value here, after the change grid is written, or when it stops early.
            progRainfallAnalysisProgress_Value = 100

            Dim mapindex As Integer
            Dim mapcount As Integer
            Dim mpch As Integer

            ' Replaces any earlier free map, including the range average maps shown by the two
            ' CalcTSaverage calls, with a single new display.
            ClearFreeMapDisplays()
            mapindex = CreateNewFreeMapDisplay()
            ' Vector maps are copied from slot 1 up to the region's upper bound. Slot 0 of
            ' VectorMaps is left at its default value.
            mapcount = poRegSet.defaultMapFile.GetUpperBound(0)

            ReDim FreeMapDisplays(mapindex).VectorMaps(mapcount)
            For mpch = 1 To mapcount
                FreeMapDisplays(mapindex).VectorMaps(mpch) = poRegSet.defaultMapFile(mpch)
                ' Each copied vector map gets a MapGraphics array with slots 0 and 1, and only
                ' slot 1 is taken from the region's default map.
                ReDim FreeMapDisplays(mapindex).VectorMaps(mpch).MapGraphics(1)
                FreeMapDisplays(mapindex).VectorMaps(mpch).MapGraphics(1) = poRegSet.defaultMapFile(mpch).MapGraphics(1)
            Next

            FreeMapDisplays(mapindex).MapTitle = tempTitle
            FreeMapDisplays(mapindex).ShowMapTitle = True

            Select Case prmtr
                Case ClimateDataType.ppt, ClimateDataType.pet
                    ' Both calls differ only in the unit label. Rainfall and evapotranspiration
                    ' changes are in mm per decade.
                    Call DisplayFreeMapGraphic(FreeMapDisplays(mapindex), tempFileName, colorcodefile, True, False, poRegSet.defaultMaskName, True, "mm/decade")
                Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                    Call DisplayFreeMapGraphic(FreeMapDisplays(mapindex), tempFileName, colorcodefile, True, False, poRegSet.defaultMaskName, True, "degrees/decade")
            End Select


        Else
            ' A span of 1, for example 1990-1991, gets the selection message, as does a span of 0
            ' below, for example when both year combos hold the same year.
            If lstYearsSelectedItemsCount1 = 1 Or lstYearsSelectedItemsCount2 = 1 Then
                MsgBox("Please select the years you wish to analyze. The data cannot be analyzed before selecting years", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Select analysis years")
            Else
                If lstYearsSelectedItemsCount1 = 0 Or lstYearsSelectedItemsCount2 = 0 Then
                    MsgBox("Please select the years you wish to analyze. The data cannot be analyzed before selecting years", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Select analysis years")
                End If
                ' This check is reached only when neither span equals 1, so a span of 1 with no
                ' periods selected shows only the year message.
                If ListBox1SelectedItemsCount = 0 Then
                    MsgBox("Please select the dekads you wish to analyze. The data cannot be analyzed before selecting dekads", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Select analysis dekads")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' For one year range, builds each year's period file names, keeps a year only if all its files
    ''' exist and lie in the region, and sums (rainfall, evapotranspiration) or averages
    ''' (temperatures) that year's grids into a per-year .bil. It then averages all per-year files
    ''' into one masked grid, writes and displays it, logs the years used to an output_info text
    ''' file, and returns the grid. It returns Nothing if the data folder is missing or any year was
    ''' skipped, since the function result is only assigned at the end.
    ''' </summary>
    Private Function CalcTSaverage(ByRef lstYears() As String, Optional ByVal totaldatasets As Integer = 0, Optional ByVal missingvaluefrom As Integer = -9999) As Single()
        ' Number of years in the range, for example 10 for 1981-1990.
        Dim numtimeperiods As Integer = lstYears.GetUpperBound(0) + 1

        Dim lstInputFiles0() As String = Nothing
        Dim lstInputFiles() As String = Nothing
        Dim lstInputNoDataFiles() As String = Nothing
        Dim lstInputDataFiles() As String = Nothing
        Dim lstOutputTemp() As String = Nothing
        Dim lstOutput() As String = Nothing

        Dim outputTotalsImageValues() As Single = Nothing
        Dim poly() As Single = Nothing
        Dim noData As Integer

        Dim tempPatternForName, tempFileName As String

        Dim datadir, outputdir As String
        Dim j1 As Integer
        Dim j As Integer
        Dim cnt, cntn As Integer
        Dim namingpattern As String

        tempFileName = ""

        Dim poRegSet As RegionSet
        Dim curBilHead, curBilHead2 As BilHeader
        ' Reads the region from the combo-text snapshot. Its header fixes the grid size that all
        ' inputs are clipped or resampled to.
        poRegSet = ReadARegion(cmbRegionText)
        curBilHead = getHeaderFromRegionSet(poRegSet)

        cnt = 0
        cntn = 0
        noData = -9999

        'get the output directory and ensure that it ends with a "\"
        outputdir = txtOutputFolderText
        ' Only the local copy gets the trailing backslash. Paths built from txtOutputFolderText
        ' below add their own "\".
        If outputdir.EndsWith("\") = False Then outputdir += "\"
        Dim tempyr As String
        Dim tempYear As Integer

        datadir = txtDataFolderText

        'Will add the \ if the user has forgotten to enter it at the end of the datadir
        If datadir.EndsWith("\") = False Then datadir += "\"

        'Make the averages
        If IO.Directory.Exists(datadir) = True Then
            Dim strmout As IO.FileStream
            Dim strmw As IO.StreamWriter            'Create output info file
            'Will add a number to the file if there are already files written and those are replaced with the newly made file.
            Dim outputinfofilename As String, flist() As String
            ' The info file goes directly in the output folder, named output_info plus a number
            ' and ".txt".
            outputinfofilename = txtOutputFolderText & "\output_info"
            ' Directory.GetFiles returns an array, so the number appended is the count of existing
            ' matches. For example, two existing output_info files give output_info2.txt, and
            ' FileMode.Create overwrites a file that already has that name.
            flist = IO.Directory.GetFiles(txtOutputFolderText, "*output_info*")
            If IsNothing(flist) = False Then
                outputinfofilename = outputinfofilename & CStr(flist.GetUpperBound(0) + 1) & ".txt"
            Else
                outputinfofilename = outputinfofilename & "1" & ".txt"
            End If
            strmout = New IO.FileStream(outputinfofilename, IO.FileMode.Create)
            strmw = New IO.StreamWriter(strmout)
            Dim numsets, numhitnodata, numnodatafiles, numdatafiles As Integer
            cnt = 0
            numnodatafiles = 0
            numdatafiles = 0
            Dim timeintervalLabel As String
            ' Same first-to-last label as in Analyze_RainfallSeasonals. It is embedded in the
            ' per-year and average file names.
            timeintervalLabel = ListBox1SelectedItems(0) & "_to_" & ListBox1SelectedItems(ListBox1SelectedItemsCount - 1)
            ReDim lstOutput(0 To numtimeperiods - 1)

            Dim calc_tmpyr As Integer
            ' Each call starts the bar at 0 again. With 10 years per range and a total of 20, each
            ' call climbs to 50.
            progRainfallAnalysisProgress_Value = 0

            Dim prmtr As ClimateDataType
            prmtr = cmbAnalysisParameterSelectedIndex + 1

            For calc_tmpyr = 0 To numtimeperiods - 1
                ' Per-year output names are the folder, "\", the parameter name, "sum" or "avg",
                ' the year, then the interval label. For example,
                ' "pptsum1981Jan_Dek1_to_Mar_Dek3.bil".
                lstOutput(calc_tmpyr) = txtOutputFolderText

                Select Case prmtr
                    Case ClimateDataType.ppt, ClimateDataType.pet
                        lstOutput(calc_tmpyr) += "\" & prmtr.ToString & "sum" & lstYears(calc_tmpyr) & timeintervalLabel & ".bil"
                    Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                        lstOutput(calc_tmpyr) += "\" & prmtr.ToString & "avg" & lstYears(calc_tmpyr) & timeintervalLabel & ".bil"
                End Select

                ' One input file slot per selected period. Slots stay Nothing if the interval text
                ' matches none of the cases below, for example "year".
                ReDim lstInputFiles0(ListBox1SelectedItemsCount - 1)

                Select Case cmbTimeIntervalText.ToLower
                    Case "dekad"
                        For i As Integer = 0 To ListBox1SelectedItemsCount - 1
                            Dim tempSA(0) As String
                            Dim tempSA2() As String
                            tempSA(0) = "_Dek"
                            ' Splitting "Mar_Dek2" on "_Dek" gives "Mar" and "2", which are the
                            ' month abbreviation and dekad number that UpdateParameters put into
                            ' the label.
                            tempSA2 = (ListBox1SelectedItems(i).ToString).Split(tempSA, StringSplitOptions.RemoveEmptyEntries)

                            ' The year from the range replaces the placeholder year 2000 used to
                            ' build the list labels.
                            Dim currentdekad As DekDate = MakeDekDate(CInt(tempSA2(1)), MMM2MM((tempSA2(0))), CInt(lstYears(calc_tmpyr)))

                            ' In a July-to-June season, January-June periods belong to the next
                            ' calendar year. For range year 1990, Nov_Dek1 reads 1990 data and
                            ' Feb_Dek1 reads 1991 data, so the last year of a range needs data
                            ' from the following year.
                            If chkJulyToJuneChecked Then
                                If currentdekad.Month < 7 Then
                                    currentdekad.Year += 1

                                End If
                            End If
                            ' Builds the full input path from the data folder, prefix, suffix and
                            ' the selected date-format code.
                            lstInputFiles0(i) = datadir & MakeDekadDateFileName(selGridName:=selGridDateFormat, filetoolsdekaddate:=currentdekad, DataImagePrefix:=txtGridPrefixText, DataImageSuffix:=txtGridSuffixText)
                        Next
                    ' Pentad labels use the same split as dekads, on "_Pen", with the same
                    ' next-year shift for July-to-June.
                    Case "pentad"
                        For i As Integer = 0 To ListBox1SelectedItemsCount - 1
                            Dim tempSA(0) As String
                            Dim tempSA2() As String
                            tempSA(0) = "_Pen"
                            tempSA2 = (ListBox1SelectedItems(i).ToString).Split(tempSA, StringSplitOptions.RemoveEmptyEntries)

                            Dim currentPentad As PentadDate = MakePentadDate(CInt(tempSA2(1)), MMM2MM((tempSA2(0))), CInt(lstYears(calc_tmpyr)))

                            If chkJulyToJuneChecked = True Then
                                If currentPentad.Month < 7 Then
                                    currentPentad.Year = currentPentad.Year + 1

                                End If
                            End If
                            lstInputFiles0(i) = datadir & MakePentadDateFileName(selGridName:=selGridDateFormat, filetoolspentaddate:=currentPentad, DataImagePrefix:=txtGridPrefixText, DataImageSuffix:=txtGridSuffixText)
                        Next

                    ' Day labels split on "_Day" into month abbreviation and day of the month.
                    Case "day"
                        For i As Integer = 0 To ListBox1SelectedItemsCount - 1
                            Dim tempSA(0) As String
                            Dim tempSA2() As String
                            tempSA(0) = "_Day"
                            tempSA2 = (ListBox1SelectedItems(i).ToString).Split(tempSA, StringSplitOptions.RemoveEmptyEntries)

                            Dim currentday As ADate = MakeDayDate(CInt(tempSA2(1)), MMM2MM((tempSA2(0))), CInt(lstYears(calc_tmpyr)))

                            If chkJulyToJuneChecked = True Then
                                If currentday.Month < 7 Then
                                    currentday.Year = currentday.Year + 1

                                End If
                            End If
                            lstInputFiles0(i) = datadir & makeDateFileName(selGridName:=selGridDateFormat, fdate:=currentday, DataImagePrefix:=txtGridPrefixText, DataImageSuffix:=txtGridSuffixText)
                        Next


                    ' Month labels are only the month abbreviation, so no split is needed.
                    Case "month"
                        For i As Integer = 0 To ListBox1SelectedItemsCount - 1
                            Dim currentmonth As String = ListBox1SelectedItems(i).ToString
                            Dim currentmonthdate As MonthDate
                            ' MMM2MM turns the abbreviation back into a month number.
                            currentmonthdate = MakeMonthDate(MMM2MM(currentmonth), CInt(lstYears(calc_tmpyr)))

                            If chkJulyToJuneChecked = True Then
                                If currentmonthdate.Month < 7 Then currentmonthdate.Year = currentmonthdate.Year + 1
                            End If
                            lstInputFiles0(i) = datadir & MakeMonthDateFileName(selGridName:=selGridDateFormat, fmonth:=currentmonthdate, DataImagePrefix:=txtGridPrefixText, DataImageSuffix:=txtGridSuffixText)
                        Next
                End Select

                'check files
                Dim j2 As Integer = 0
                ' -1 means no usable file yet. Each usable file increases it, so after the loop it
                ' equals the index of the last usable file.
                Dim j3 As Integer = -1
                ' The header is re-read from the region for each year, so the grid size used below
                ' always comes from the region.
                curBilHead = getHeaderFromRegionSet(poRegSet)

                ' Cleared for each year, so a year with no usable files leaves it Nothing and the
                ' check after the loop fails.
                lstInputFiles = Nothing
                For j1 = 0 To lstInputFiles0.GetUpperBound(0)
                    ' File.Exists returns False for a Nothing slot, so unmatched interval texts
                    ' send every entry to the missing list.
                    If System.IO.File.Exists(lstInputFiles0(j1)) Then
                        curBilHead2 = MapIO.ReadBil_HeaderFile(lstInputFiles0(j1))

                        ' Files that exist but fall outside the selected region go to
                        ' lstInputNoDataFiles.
                        If IsBilInRegion(lstInputFiles0(j1), cmbRegionText) Then
                            j3 += 1
                            ReDim Preserve lstInputFiles(0 To j3)
                            lstInputFiles(j3) = lstInputFiles0(j1)
                        Else
                            ReDim Preserve lstInputNoDataFiles(0 To numnodatafiles)
                            lstInputNoDataFiles(numnodatafiles) = lstInputFiles0(j1)
                            numnodatafiles += 1
                        End If
                    Else
                        ' Despite its name, lstInputDataFiles collects the paths that do not
                        ' exist.
                        ReDim Preserve lstInputDataFiles(0 To numdatafiles)
                        lstInputDataFiles(numdatafiles) = lstInputFiles0(j1)
                        numdatafiles += 1
                    End If
                Next

                ' A year is used only when every selected period file is usable. For example, 6
                ' periods need upper bound 5. cnt counts those years.
                If IsNothing(lstInputFiles) = False AndAlso lstInputFiles.GetUpperBound(0) = ListBox1SelectedItemsCount - 1 Then
                    cnt += 1
                    Dim i1 As New ImageAlgebraFunctions

                    Select Case cmbAnalysisParameterSelectedIndex + 1
                        Case ClimateDataType.ppt, ClimateDataType.pet
                            ' Rainfall and evapotranspiration per-year values are totals over the
                            ' selected periods. Values from missingvaluefrom are treated as
                            ' missing, and -9999 is the no-data value.
                            ImageListFunctionsNew(lstInputFiles, "sum", outputTotalsImageValues, lstOutput(calc_tmpyr), curBilHead, missingvaluefrom, noData, noData, -1, True)
                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                            ImageListFunctionsNew(lstInputFiles, "average", outputTotalsImageValues, lstOutput(calc_tmpyr), curBilHead, missingvaluefrom, noData, noData, -1, True)
                    End Select
                End If

                'Update the progress bar
                If totaldatasets <> 0 Then
                    ' Progress counts loop positions, including skipped years, against the total
                    ' for both ranges.
                    progRainfallAnalysisProgress_Value = CInt(100 * (calc_tmpyr + 1) / totaldatasets)

                End If

            Next
            Dim dextC1() As Integer


            ' The overall average is built only if every year produced its per-year file.
            ' Otherwise the Else branch closes the info file and the function returns Nothing.
            If cnt - 1 = lstOutput.GetUpperBound(0) Then
                ReDim dextC1(lstOutput.GetUpperBound(0))
                For i As Integer = 0 To lstOutput.GetUpperBound(0)
                    ' Reads four characters from position 7 of each per-year file name. With
                    ' three-letter parameter names plus "sum" or "avg", that is the year, for
                    ' example "1981" from "pptsum1981...".
                    tempyr = Mid(IO.Path.GetFileName(lstOutput(i)), 7, 4)
                    dextC1(i) = CInt(tempyr)
                Next
                Dim l9 As Integer
                ' l9 is computed but not read later.
                l9 = Len(txtOutputPrefixText) + 2
                Dim intImputFiles As Integer
                ' After the check above, lstInputFiles holds the last year's usable files, so it
                ' is not Nothing here.
                If IsNothing(lstInputFiles) = True OrElse IsNothing(lstYears) = True Then
                    intImputFiles = 0
                Else
                    intImputFiles = 1
                End If

                If intImputFiles Then
                    ' The per-year output files become the inputs for the overall average. Since
                    ' cnt equals the number of years, every year's file is included.
                    ReDim lstInputFiles(0 To cnt - 1)
                    For i As Integer = 0 To cnt - 1
                        lstInputFiles(i) = lstOutput(i)
                    Next
                    Dim img As New ImageAlgebraFunctions
                    ' For example, ppt with 1981-1990 and Jan_Dek1 to Mar_Dek3 gives
                    ' "ppt_avgJan_Dek1_to_Mar_Dek3_1981to1990.bil" in the output folder.
                    tempFileName = outputdir & prmtr.ToString & "_avg" & timeintervalLabel & "_" & lstYears(0) & "to" & lstYears(lstYears.GetUpperBound(0)) & ".bil"

                    ' Averages the per-year grids into poly and writes tempFileName.
                    ' Analyze_RainfallSeasonals receives poly as the range average.
                    ImageListFunctionsNew(lstInputFiles, "average", poly, tempFileName, curBilHead, missingvaluefrom, noData, noData, 0, True)

                    Dim minval As Single
                    minval = noData
                    Dim strColorFile As String
                    ' Fewer than 3 selected periods use DRFE.CLR, 3 to 8 use DRFE_HIGH.CLR, and 9
                    ' or more use DRFE_VHIGH.CLR.
                    If ListBox1SelectedItemsCount < 3 Then
                        strColorFile = ProgramApplicationDataDirectory & "colors\DRFE.CLR"
                    ElseIf ListBox1SelectedItemsCount < 9 Then
                        strColorFile = ProgramApplicationDataDirectory & "colors\DRFE_HIGH.CLR"
                    Else
                        strColorFile = ProgramApplicationDataDirectory & "colors\DRFE_VHIGH.CLR"
                    End If

                    Dim strMaskFile As String
                    ' The user's own mask is used only when the region is the user's analysis
                    ' region and the default mask is switched off. Otherwise the region's default
                    ' mask is used.
                    If poRegSet.RegionName = UserModelSettings.AnalysisRegion And UserModelSettings.UseDefaultMask = False Then
                        strMaskFile = UserModelSettings.MaskName
                    Else
                        strMaskFile = poRegSet.defaultMaskName
                    End If

                    ' Without a mask file on disk, the grid is written unmasked.
                    If IO.File.Exists(strMaskFile) Then
                        Dim maskimage() As Byte
                        ' The mask is resampled to the same region header as poly, so mask cells
                        ' and grid cells line up index for index.
                        ReadClipResampleAnyBilImageTo1DArray(strMaskFile, curBilHead, maskimage, -9999, -9999, -9999)
                        If IsNothing(maskimage) = False Then
                            For i As Integer = 0 To maskimage.GetUpperBound(0)
                                ' Cells where the mask is 0 become -9999. In
                                ' Analyze_RainfallSeasonals they stay -9999 in the change grid
                                ' when both ranges share the mask.
                                If maskimage(i) = CByte(0) Then poly(i) = minval
                            Next
                        End If
                    End If

                    ' Rewrites the average file with the masked values, replacing the unmasked
                    ' file written by ImageListFunctionsNew.
                    writeArrayToOptimumIntBilFile(tempFileName, poly, curBilHead)

                    'Display the average
                    Dim mapindex As Integer
                    Dim mapcount As Integer
                    Dim mpch As Integer

                    ' Each call shows its own range average. The next CalcTSaverage call, or the
                    ' change map in Analyze_RainfallSeasonals, starts again from a cleared
                    ' display.
                    ClearFreeMapDisplays()
                    mapindex = CreateNewFreeMapDisplay()
                    mapcount = poRegSet.defaultMapFile.GetUpperBound(0)

                    ReDim FreeMapDisplays(mapindex).VectorMaps(mapcount)
                    For mpch = 1 To mapcount
                        FreeMapDisplays(mapindex).VectorMaps(mpch) = poRegSet.defaultMapFile(mpch)
                        ReDim FreeMapDisplays(mapindex).VectorMaps(mpch).MapGraphics(1)
                        FreeMapDisplays(mapindex).VectorMaps(mpch).MapGraphics(1) = poRegSet.defaultMapFile(mpch).MapGraphics(1)
                    Next

                    ' Unlike the change map, this display passes False in the fourth argument and
                    ' gives no unit label.
                    Call DisplayFreeMapGraphic(FreeMapDisplays(mapindex), tempFileName, strColorFile, False, False, poRegSet.defaultMaskName, True)
                End If


                Dim sb As String
                ' The log line lists every year parsed from the per-year file names, for example
                ' "1981, 1982, ..., 1990", followed by the created file path.
                sb = "Average calculated for totals over " & timeintervalLabel & " using years: "
                For j = 0 To dextC1.GetUpperBound(0) - 1
                    sb += CStr(dextC1(j)) & ", "
                Next
                sb += CStr(dextC1(dextC1.GetUpperBound(0))) & vbCrLf
                sb += "Created file: " & vbCrLf & tempFileName & vbCrLf
                strmw.Write(sb)
                strmw.Close()
                ' The function result is assigned only on this path. Every other exit leaves it
                ' Nothing, which Analyze_RainfallSeasonals checks.
                CalcTSaverage = poly
            Else
                ' Closes the info file even when no average was made, so the file is left with no
                ' content.
                strmw.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Reloads DateFormats and the date-format combo for the chosen input interval. Indexes 0 to 4
    ''' correspond to day, pentad, dekad, month and year. The guard on DateFormats(0) leaves both
    ''' untouched when the same format set is already loaded.
    ''' </summary>
    Private Sub cmbTimeInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTimeIntervalForInputs.SelectedIndexChanged
        If cmbTimeIntervalForInputs.SelectedIndex = 0 Then
            ' The combo items are listed in the same order as the codes, so
            ' cmbGridDateFormat.SelectedIndex picks the matching DateFormats slot.
            If DateFormats(0) <> "YYYYMMDD" Then
                DateFormats(0) = "YYYYMMDD"
                DateFormats(1) = "YYYYMMD"
                DateFormats(2) = "YYYYJJJ"
                DateFormats(3) = "YYMMDD"
                DateFormats(4) = "YYJJJ"

                cmbGridDateFormat.Items.Clear()
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit month; 2-digit day")
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit month; 1-digit day")
                cmbGridDateFormat.Items.Add("4-digit year; 3-digit Julian day (001-366)")
                cmbGridDateFormat.Items.Add("2-digit year; 2-digit month; 2-digit day")
                cmbGridDateFormat.Items.Add("2-digit year; 3-digit Julian day (001-366)")
            End If
        ElseIf cmbTimeIntervalForInputs.SelectedIndex = 1 Then
            ' Only four slots are rewritten here. Slot 4 keeps any earlier day code, but the combo
            ' offers only four items.
            If DateFormats(0) <> "YYYYMMP" Then
                DateFormats(0) = "YYYYMMP"
                DateFormats(1) = "YYYYPT"
                DateFormats(2) = "YYMMP"
                DateFormats(3) = "YYPT"
                cmbGridDateFormat.Items.Clear()
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit month; 1-digit pentad")
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit pentad (01-72)")
                cmbGridDateFormat.Items.Add("2-digit year; 2-digit month; 1-digit pentad")
                cmbGridDateFormat.Items.Add("2-digit year; 2-digit pentad (01-72)")
            End If
        ElseIf cmbTimeIntervalForInputs.SelectedIndex = 2 Then
            If DateFormats(0) <> "YYYYMMK" Then
                DateFormats(0) = "YYYYMMK"
                DateFormats(1) = "YYYYEK"
                DateFormats(2) = "YYMMK"
                DateFormats(3) = "YYEK"
                cmbGridDateFormat.Items.Clear()
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit month; 1-digit dekad")
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit dekad (01-36)")
                cmbGridDateFormat.Items.Add("2-digit year; 2-digit month; 1-digit dekad")
                cmbGridDateFormat.Items.Add("2-digit year; 2-digit dekad (01-36)")
            End If
        ElseIf cmbTimeIntervalForInputs.SelectedIndex = 3 Then
            ' Month data uses only two format codes.
            If DateFormats(0) <> "YYYYMM" Then
                DateFormats(0) = "YYYYMM"
                DateFormats(1) = "YYMM"
                cmbGridDateFormat.Items.Clear()
                cmbGridDateFormat.Items.Add("4-digit year; 2-digit month")
                cmbGridDateFormat.Items.Add("2-digit year; 2-digit month")
            End If

        ElseIf cmbTimeIntervalForInputs.SelectedIndex = 4 Then
            ' Year formats. CalcTSaverage has no case for a yearly interval, so it builds no input
            ' files for one.
            If DateFormats(0) <> "YYYY" Then
                DateFormats(0) = "YYYY"
                DateFormats(1) = "YY"
                DateFormats(2) = "Y"
                cmbGridDateFormat.Items.Clear()
                cmbGridDateFormat.Items.Add("4-digit year")
                cmbGridDateFormat.Items.Add("2-digit year")
                cmbGridDateFormat.Items.Add("1-digit year")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The collapsed width hides the advanced settings and the wider width shows them. The Load
    ''' handler starts the form collapsed.
    ''' </summary>
    Private Sub chkAdvanced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdvanced.CheckedChanged
        If chkAdvanced.Checked Then
            Me.Width = 736
        Else
            Me.Width = 322
        End If
    End Sub
    ''' <summary>
    ''' Both buttons reload the default dataset settings for the current parameter.
    ''' </summary>
    Private Sub cmdGeoCLIMdataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGeoCLIMdataFolder.Click, Button2.Click
        LoadGeoCLIMDefaultSettings()
    End Sub
    ''' <summary>
    ''' Setting txtGridFolder.Text raises its TextChanged handler, which rebuilds the period and
    ''' year lists.
    ''' </summary>
    Private Sub cmdBrowseGridFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseGridFolder.Click, Button1.Click
        FolderBrowserDialog1.SelectedPath = txtGridFolder.Text
        FolderBrowserDialog1.ShowNewFolderButton = False
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtGridFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Changing txtOutput has no handler, so the new folder is only read when UpdateThreadControls
    ''' runs.
    ''' </summary>
    Private Sub btnBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputFolder.Click
        FolderBrowserDialog1.SelectedPath = txtOutput.Text
        FolderBrowserDialog1.ShowNewFolderButton = False
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutput.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Fills the region combo and loads the current parameter's default dataset settings into the
    ''' input controls. The control changes here raise their own handlers, which call
    ''' UpdateParameters.
    ''' </summary>
    Public Sub LoadGeoCLIMDefaultSettings()
        Dim dlgset As Boolean = True
        Dim datlim As ClimateDataset
        Dim poRegSet As RegionSet
        Dim tinn As TimeInterval
        Dim folder As String
        Dim dateformat As Integer
        Dim baseBilHead As BilHeader
        Dim prmtr As ClimateDataType

        'Read the regions and fill combobox
        readRegions()
        ' Regions are added by key from index 1 up to regionList.Count.
        cmbRegion.Items.Clear()
        For n As Integer = 1 To regionList.Count
            cmbRegion.Items.Add(regionList.Item(n).Key)
        Next
        ' Selecting the saved region raises cmbRegion_SelectedIndexChanged if the selection
        ' changes.
        cmbRegion.SelectedItem = UserModelSettings.AnalysisRegion
        poRegSet = UserModelSettings.UserRegionSet

        ' Same index-to-ClimateDataType rule as in Analyze_RainfallSeasonals.
        prmtr = cmbAnalysisParameter.SelectedIndex + 1
        datlim = GetSelectedDataset(prmtr)
        tinn = GetTimeInterval(prmtr)
        ' This must come before the date-format lookup below. Changing the interval index raises
        ' cmbTimeInterval_SelectedIndexChanged, which fills DateFormats for that interval.
        Me.cmbTimeIntervalForInputs.SelectedIndex = tinn - 1
        folder = GetDataFolder(prmtr)

        baseBilHead = getHeaderFromRegionSet(poRegSet)

        ' An empty format, or one not found in DateFormats, gives -1, and setting SelectedIndex to
        ' -1 clears the selection. The lookup uses upper case, matching the upper-case codes
        ' stored in DateFormats.
        If datlim.DataDateFormat <> "" Then dateformat = Array.IndexOf(DateFormats, datlim.DataDateFormat.ToUpper) Else dateformat = -1
        ' Raises cmbGridDateFormat_SelectedIndexChanged when the index changes, which calls
        ' UpdateParameters.
        Me.cmbGridDateFormat.SelectedIndex = dateformat
        txtGridMissingValueFrom.Text = datlim.DataMissingFrom


        txtGridFolder.Text = datlim.DataFolder
        txtGridPrefix.Text = datlim.DataPrefix
        txtGridSuffix.Text = datlim.DataSuffix
        ' The output folder comes from the shared output settings, not from the dataset.
        txtOutput.Text = Settings4Outputs.OutputFolder

    End Sub

    ''' <summary>
    ''' Rebuilds the period list for the parameter's time interval and fills all four year combos
    ''' with the years that have valid files. The period labels built here are the ones
    ''' CalcTSaverage later splits back into month and period number.
    ''' </summary>
    Public Sub UpdateParameters()
        ' The interval follows the parameter's dataset, not the interval combo.
        Dim prmtr As ClimateDataType = cmbAnalysisParameter.SelectedIndex + 1
        Dim tinn As TimeInterval = GetTimeInterval(prmtr)
        Dim datalimitsdataset As ClimateDataset
        ' The list is cleared on every call, so any period selection is lost whenever a setting
        ' changes.
        ListBox1.Items.Clear()
        ' Labels use placeholder year 2000, which is only used to step through the periods.
        ' CalcTSaverage replaces it with each analysis year.
        If tinn = TimeInterval.Pentad Then
            Dim dtS As PentadDate = MakePentadDate(1, 1, 2000), tmpSDate As PentadDate
            Dim tmpString As String
            If chkJulyToJune.Checked = False Then
                ' Positions 0 to 71 give 72 pentad labels for a calendar year.
                For j As Integer = 0 To 71
                    tmpSDate = AddPentads(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Pen" & tmpSDate.Pentad
                    ListBox1.Items.Add(tmpString)
                Next
            Else
                ' A July-to-June list starts with 36 pentads from July, then 36 from January. This
                ' order lets a selection run across the turn of the year.
                dtS = MakePentadDate(1, 7, 2000)
                For j As Integer = 0 To 35
                    tmpSDate = AddPentads(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Pen" & tmpSDate.Pentad
                    ListBox1.Items.Add(tmpString)
                Next
                dtS = MakePentadDate(1, 1, 2000)
                For j As Integer = 0 To 35
                    tmpSDate = AddPentads(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Pen" & tmpSDate.Pentad
                    ListBox1.Items.Add(tmpString)
                Next
            End If
            lblListBox1.Text = "Select Pentads To Process"
        ElseIf tinn = TimeInterval.Dekad Then
            ' Positions 0 to 35 give 36 dekad labels. The July-to-June branch gives 18 from July,
            ' then 18 from January.
            Dim dtS As DekDate = MakeDekDate(1, 1, 2000), tmpSDate As DekDate
            Dim tmpString As String
            If chkJulyToJune.Checked = False Then
                For j As Integer = 0 To 35
                    tmpSDate = AddDekads(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Dek" & tmpSDate.Dekad
                    ListBox1.Items.Add(tmpString)
                Next
            Else
                dtS = MakeDekDate(1, 7, 2000)
                For j As Integer = 0 To 17
                    tmpSDate = AddDekads(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Dek" & tmpSDate.Dekad
                    ListBox1.Items.Add(tmpString)
                Next
                dtS = MakeDekDate(1, 1, 2000)
                For j As Integer = 0 To 17
                    tmpSDate = AddDekads(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Dek" & tmpSDate.Dekad
                    ListBox1.Items.Add(tmpString)
                Next
            End If
            lblListBox1.Text = "Select Dekads To Process"
        ElseIf tinn = TimeInterval.Day Then
            ' Day labels run over the placeholder year 2000 in steps of AddDays.
            Dim dtS As ADate = MakeDayDate(1, 1, 2000), tmpSDate As ADate
            Dim tmpString As String
            If chkJulyToJune.Checked = False Then
                For j As Integer = 0 To 365
                    tmpSDate = AddDays(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month) & "_Day" & tmpSDate.Day
                    ListBox1.Items.Add(tmpString)
                Next
            Else
                dtS = MakeDayDate(1, 7, 2000)
                ' Up to 201 steps from July 1, stopping at the first date in 2001, which covers
                ' July to December.
                For j As Integer = 0 To 200
                    tmpSDate = AddDays(dtS, j)
                    If tmpSDate.Year = 2001 Then Exit For
                    tmpString = MM2MMM(tmpSDate.Month) & "_Day" & tmpSDate.Day
                    ListBox1.Items.Add(tmpString)
                Next
                dtS = MakeDayDate(1, 1, 2000)
                ' From January 1, stopping at the first July date, which covers January to June.
                For j As Integer = 0 To 200
                    tmpSDate = AddDays(dtS, j)
                    If tmpSDate.Month = 7 Then Exit For
                    tmpString = MM2MMM(tmpSDate.Month) & "_Day" & tmpSDate.Day
                    ListBox1.Items.Add(tmpString)
                Next
            End If
            lblListBox1.Text = "Select Days To Process"
        ElseIf tinn = TimeInterval.Month Then
            ' Month labels are only the abbreviation. The July-to-June branch lists July-December,
            ' then January-June.
            Dim dtS As MonthDate = MakeMonthDate(1, 2000), tmpSDate As MonthDate
            Dim tmpString As String
            If chkJulyToJune.Checked = False Then
                For j As Integer = 0 To 11
                    tmpSDate = AddMonths(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month)
                    ListBox1.Items.Add(tmpString)
                Next
            Else
                dtS = MakeMonthDate(7, 2000)
                For j As Integer = 0 To 5
                    tmpSDate = AddMonths(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month)
                    ListBox1.Items.Add(tmpString)
                Next
                dtS = MakeMonthDate(1, 2000)
                For j As Integer = 0 To 5
                    tmpSDate = AddMonths(dtS, j)
                    tmpString = MM2MMM(tmpSDate.Month)
                    ListBox1.Items.Add(tmpString)
                Next
            End If
            lblListBox1.Text = "Select Months To Process"
        End If

        ' The year combos are emptied on every call. They are refilled only when folder, prefix,
        ' date format and suffix are all usable.
        cmbYearFrom1.Items.Clear()
        cmbYearFrom2.Items.Clear()
        cmbYearTo1.Items.Clear()
        cmbYearTo2.Items.Clear()
        ' An empty prefix or suffix leaves all four year combos empty.
        If System.IO.Directory.Exists(txtGridFolder.Text) = False Or txtGridPrefix.Text = "" Or cmbGridDateFormat.SelectedIndex = -1 Or txtGridSuffix.Text = "" Then

        Else
            datalimitsdataset.DataFolder = txtGridFolder.Text
            datalimitsdataset.DataPrefix = txtGridPrefix.Text
            datalimitsdataset.DataSuffix = txtGridSuffix.Text
            ' CInt throws if the missing-value text is not numeric, and no handler here catches
            ' it.
            datalimitsdataset.DataMissingFrom = CInt(txtGridMissingValueFrom.Text)
            datalimitsdataset.DataDateFormat = DateFormats(cmbGridDateFormat.SelectedIndex)
            Dim yrs() As Integer
            ' Only years with valid files in the selected region are offered, and the same years
            ' go into both ranges' From and To combos.
            yrs = GetYearsWithValidFilesFromUserDataset(datalimitsdataset, cmbRegion.Text)
            If IsNothing(yrs) Then
            Else
                For i As Integer = 0 To yrs.GetUpperBound(0)
                    cmbYearFrom1.Items.Add(CStr(yrs(i)))
                    cmbYearTo1.Items.Add(CStr(yrs(i)))
                    cmbYearFrom2.Items.Add(CStr(yrs(i)))
                    cmbYearTo2.Items.Add(CStr(yrs(i)))
                Next
            End If
            ' Refreshes the field snapshot after the lists change. If no year or format is
            ' selected, its Catch zeroes the span counts.
            UpdateThreadControls()
        End If

    End Sub

    ''' <summary>
    ''' Sets up the form collapsed, fills the parameter combo and loads defaults. The combo's item
    ''' order sets the ClimateDataType mapping used everywhere else.
    ''' </summary>
    Private Sub frmChangeInAverages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 322
        ' A provisional interval. LoadGeoCLIMDefaultSettings replaces it with the dataset's
        ' interval.
        Me.cmbTimeIntervalForInputs.SelectedIndex = 1

        Me.cmbAnalysisParameter.Items.Add("Rainfall")
        Me.cmbAnalysisParameter.Items.Add("Avg Temperature")
        Me.cmbAnalysisParameter.Items.Add("Min Temperature")
        Me.cmbAnalysisParameter.Items.Add("Max Temperature")
        Me.cmbAnalysisParameter.Items.Add("Evapotranspiration")

        ' Changing from -1 to 0 raises cmbAnalysisParameter_SelectedIndexChanged, so defaults and
        ' lists are loaded there before the two calls below repeat the work.
        Me.cmbAnalysisParameter.SelectedIndex = 0
        LoadGeoCLIMDefaultSettings()
        UpdateParameters()

    End Sub

    ''' <summary>
    ''' Validates the selections, snapshots the controls and starts the analysis on a separate STA
    ''' thread. The progress form and timer start only when the span checks pass.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Only the period and year selections are checked here. Whether the ranges span enough
        ' years is decided after UpdateThreadControls.
        If Me.ListBox1.SelectedItems.Count < 1 Then
            MsgBox("Select some time periods before proceeding.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End If
        If Me.cmbYearFrom1.SelectedIndex = -1 Then
            MsgBox("Select a time period before proceeding.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            Me.cmbYearFrom1.DroppedDown = True
            Exit Sub
        End If
        If Me.cmbYearTo1.SelectedIndex = -1 Then
            MsgBox("Select a time period before proceeding.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            Me.cmbYearTo1.DroppedDown = True
            Exit Sub
        End If

        If Me.cmbYearFrom2.SelectedIndex = -1 Then
            MsgBox("Select a time period before proceeding.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            Me.cmbYearFrom2.DroppedDown = True
            Exit Sub
        End If


        If Me.cmbYearTo2.SelectedIndex = -1 Then
            MsgBox("Select a time period before proceeding.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            Me.cmbYearTo2.DroppedDown = True
            Exit Sub
        End If

        Dim datsetdateformat As String
        ' Throws if no date format is selected, because index -1 is outside DateFormats.
        datsetdateformat = DateFormats(cmbGridDateFormat.SelectedIndex)

        ' Index 0 (day) requires a daily format code and index 2 (dekad) a dekadal one. The other
        ' intervals are not checked here.
        Select Case cmbTimeIntervalForInputs.SelectedIndex
            Case 0
                If Not IsDateFormatDaily(datsetdateformat) Then
                    MsgBox("The daily data is not activated to run the selected the operation at daily intervals. Please select a different time interval")
                    Exit Sub
                End If
            Case 2
                If Not IsDateFormatDekadal(datsetdateformat) Then
                    MsgBox("The daily data is not activated to run the selected the operation at daily intervals. Please select a different time interval")
                    Exit Sub
                End If
        End Select


        ' Must run before the thread starts, since the worker reads only these fields and never
        ' the controls.
        UpdateThreadControls()

        ' Same span test as in Analyze_RainfallSeasonals. Without it, no progress form or timer is
        ' started, and the worker only shows messages.
        If lstYearsSelectedItemsCount1 >= 2 And lstYearsSelectedItemsCount2 >= 2 And ListBox1SelectedItemsCount > 0 Then
            progRainfallAnalysisProgress.Value = 0
            showprogressbar(progRainfallAnalysisProgress, apgform, "Rainfall analysis")
            Timer1.Start()
        End If

        ' Started on every path that gets this far, including when the check above fails.
        Dim thread2 As New Threading.Thread(AddressOf Analyze_RainfallSeasonals)
        ' SetApartmentState must be called before Start. The worker shows message boxes and builds
        ' map displays from this thread.
        thread2.SetApartmentState(Threading.ApartmentState.STA)
        thread2.Start()

    End Sub


    Private Sub cmbTimeIntervalforSummations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Every edit to the grid folder text rebuilds the period and year lists.
    ''' </summary>
    Private Sub txtGridFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGridFolder.TextChanged

        UpdateParameters()
    End Sub

    Private Sub txtGridSuffix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGridSuffix.TextChanged

        UpdateParameters()
    End Sub

    Private Sub cmbGridDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbGridDateFormat.SelectedIndexChanged

        UpdateParameters()
    End Sub

    Private Sub txtGridPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGridPrefix.TextChanged

        UpdateParameters()
    End Sub

    Private Sub chkJulyToJune_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJulyToJune.CheckedChanged
        ' Clears the list before UpdateParameters rebuilds it in July-to-June or calendar order.
        Me.ListBox1.Items.Clear()
        UpdateParameters()

    End Sub
    ''' <summary>
    ''' Written by the worker thread in CalcTSaverage and Analyze_RainfallSeasonals, and read by
    ''' Timer1_Tick on the UI thread. Values run from 0 to 100.
    ''' </summary>
    Private progRainfallAnalysisProgress_Value As Integer
    ''' <summary>
    ''' Created in code and handed to showprogressbar. It is updated only through Timer1_Tick.
    ''' </summary>
    Public progRainfallAnalysisProgress As New Windows.Forms.ProgressBar
    ''' <summary>
    ''' Runs on the UI thread and copies the worker's value into the bar. It stops the timer and
    ''' closes the progress form only when the value is exactly 100.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        progRainfallAnalysisProgress.Value = progRainfallAnalysisProgress_Value
        If progRainfallAnalysisProgress.Value = 100 Then
            Timer1.Stop()
            apgform.Close()
        End If
    End Sub

    ''' <summary>
    ''' Snapshot of the interval combo text, taken by UpdateThreadControls and read by
    ''' CalcTSaverage.
    ''' </summary>
    Private cmbTimeIntervalText As String
    ''' <summary>
    ''' The first call rebuilds the lists with the current folder settings.
    ''' LoadGeoCLIMDefaultSettings then loads the new parameter's dataset, and the last call
    ''' rebuilds the lists from those defaults.
    ''' </summary>
    Private Sub cmbAnalysisParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnalysisParameter.SelectedIndexChanged
        UpdateParameters()
        LoadGeoCLIMDefaultSettings()
        UpdateParameters()

    End Sub

    ''' <summary>
    ''' The region changes which years have valid files, so the lists are rebuilt.
    ''' </summary>
    Private Sub cmbRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegion.SelectedIndexChanged
        Me.ListBox1.Items.Clear()
        UpdateParameters()
    End Sub

    Private Sub cmbYearFrom1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYearFrom1.SelectedIndexChanged

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub
End Class
