' Computes a per-pixel climatological statistic across years for a chosen set of periods (dekads,
' pentads, days or months) within each year. For each selected year it resolves one input raster
' per selected period and aborts the whole run if any is missing. When every period lies in the
' region, it combines them into a yearly raster in the output folder. A second stage reads those
' yearly rasters back, applies the statistic named in the method combo, masks the result to the
' region, writes integer BIL output, opens map displays and appends a summary to a numbered
' output_info log. Inputs come from form values read before the call, and the yearly files must be
' written before the statistic stage reads them.
Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

#Region "data_analysis"

    ''' <summary>
    ''' Builds one seasonal raster per selected year from the selected periods: a total for
    ''' rainfall and PET, an average for temperature. It then computes the chosen
    ''' statistic across those yearly rasters, masks the result to the region, writes it, maps
    ''' it and logs the files created. At least two years and at least one period must be
    ''' selected.
    ''' </summary>
    Private Sub Analyze_RainfallSeasonalsWithUserDatasets()

        ' Entry gate: at least two years and at least one period. Both sides are always evaluated
        ' because And does not short-circuit, which is harmless here since both are plain counts.
        If lstYearsSelectedItemsCount >= 2 And ListBox1SelectedItemsCount > 0 Then
            Dim RegionBil As gisfunctions.gisTypes.BilHeader
            Dim FileBilHeader As gisfunctions.gisTypes.BilHeader
            Dim ArrayOfEligibleYears() As Integer
            Dim DirOfFilesInAverage() As String = Nothing
            Dim NoDataValue As Integer
            Dim OutputImageList As String
            Dim NewImageList() As String
            Dim NewAnalysisDates() As String
            Dim NewAnalysisRegion As RegionSet
            Dim AnalysisData1, AnalysisData2 As String
            Dim Analysis_Array0() As String = Nothing
            Dim Analysis_Array1() As String
            Dim Analysis_Array2() As String = Nothing
            Dim Analysis_Input_Array0() As String
            Dim Analysis_Input_Array1() As String = Nothing
            Dim Analysis_Input_Array2() As String = Nothing
            Dim DekaditIncomplete As String
            Dim OutputArray() As Single = Nothing
            Dim YearlyOutputArray() As Single
            Dim AnalysisTimeInterval As TimeInterval
            Dim AnalysisDataType As ClimateDataType
            Dim NewAnalysisDatesCount As Integer
            Dim DataDirectory As String
            Dim ImageAlgebraFunctionForAnalysis As gisfunctions.ImageAlgebraFunctions
            Dim BadFilesCounter As Integer
            Dim GoodFilesCounter As Integer
            Dim GoodFilesCounterForArray As Integer
            Dim missingfilescounter As Integer
            Dim ArrayCounter As Integer
            Dim NewDekadDate As DekDate
            Dim NewMonthDate As MonthDate
            Dim NewPentadDate As PentadDate
            Dim NewADate As ADate
            Dim i As Integer
            Dim SelectedDataset As ClimateDataset
            Dim RegionBILfileHeader As gisfunctions.gisTypes.BilHeader
            Dim Analysis_File As System.IO.FileStream
            Dim Analysis_Writer As System.IO.StreamWriter
            Dim ListOfMissingFiles As String
            Dim CheckForDateRangeEligibility As Boolean
            Dim ImageAlgebraFunctionsForTotals As gisfunctions.ImageAlgebraFunctions
            Dim TotalDecadeYears As Integer
            Dim ImageAlgebraFunctionCount As gisfunctions.ImageAlgebraFunctions
            Dim r2_trend_file As String
            Dim intercept_file As String
            Dim slope_file As String
            Dim r2array() As Single
            Dim sloparray() As Single
            Dim interceptarray() As Single
            Dim upperR2, lowerSlope As Double
            Dim Mask2Read As String
            Dim MaskValues() As Byte
            Dim MaskFlags() As Boolean
            Dim checkfreq_colorpath_list As String
            Dim checkfreq_colorpath_medium As String
            Dim checkfreq_colorpath_high As String
            Dim Slope_colorfilepath As String
            Dim defaultfilecount As Integer
            Dim newmapdisplay As Integer
            Dim mapfilecounter As Integer
            Dim LoopCounter As Integer
            Dim i_Counter As Integer
            Dim expectedgoodfiles As Integer
            Dim validStartArrayIndex As Integer
            Dim validEndArrayIndex As Integer
            Dim p_Counter As Integer
            Dim AverageOutputText As String
            Dim AverageOutputFile As String = ""
            Dim actualprefix As String

            ' The region drives every later step: its BIL header sets the output grid, its default
            ' mask and map files are reused for masking and display, and its name is compared with
            ' the user settings to pick a mask.
            NewAnalysisRegion = WRSI.ReadARegion(cmbRegionText)
            ' Stays 0 until a statistic branch sets it to -9999. The masking loops after the
            ' statistic therefore write whatever value the chosen branch left here.
            NoDataValue = 0
            ' A trailing backslash is forced so later output names can be appended directly, e.g.
            ' "C:\out" becomes "C:\out\" and then "C:\out\ppt_avg....bil".
            OutputImageList = txtOutputFolderText
            If OutputImageList.EndsWith("\") = False Then
                OutputImageList = OutputImageList & "\"
            End If
            ' The parameter combo index is offset by one to reach the ClimateDataType value, so
            ' combo order must follow the enum order starting at its second member.
            AnalysisDataType = cmbAnalysisParameterSelectedIndex + 1
            ' Folder and time interval both come from the data type. The interval decides which of
            ' the four file-name builders below is used.
            DataDirectory = GetDataFolder(AnalysisDataType)
            AnalysisTimeInterval = GetTimeInterval(AnalysisDataType)

            ' When the data folder is absent nothing else runs: no log file is created and no
            ' message is shown.
            If System.IO.Directory.Exists(DataDirectory) Then

                ' Log files are numbered by how many output_info files already exist. With two
                ' present, Length is 2 and the name becomes output_info2.txt. With none present,
                ' the upper bound is -1, so the suffix is 0.
                Dim Analysis_Path As String = txtOutputFolderText & "\output_info"

                Dim ValidArray() As String
                ValidArray = System.IO.Directory.GetFiles(txtOutputFolderText, "*output_info*")
                If Not IsNothing(ValidArray) Then
                    Analysis_Path = Analysis_Path & CStr(ValidArray.GetUpperBound(0) + 1) & ".txt"
                Else
                    Analysis_Path = Analysis_Path & "1.txt"
                End If

                ' FileMode.Create overwrites a file of the same name. The writer opened next is
                ' closed in the Finally block, so every Exit Sub inside the Try still releases the
                ' file, leaving an empty log when the run stops early.
                Analysis_File = New System.IO.FileStream(Analysis_Path, IO.FileMode.Create)

                Analysis_Writer = New System.IO.StreamWriter(Analysis_File)
                Try
                ' Counts years whose full set of period rasters was found in the region and
                ' combined. It is compared with the number of years after the loop to decide
                ' whether any statistic runs.
                GoodFilesCounterForArray = 0
                missingfilescounter = 0
                BadFilesCounter = 0
                ' Output grid header for every ImageListFunctionsNew, regression, percentile and
                ' frequency call, and for clipping the mask. All per-pixel arrays are therefore
                ' expected to share this grid's length.
                RegionBil = WRSI.GetHeaderFromRegionSet(NewAnalysisRegion)
                ' Both labels start as the first and last selected period joined by "_to_", e.g.
                ' "Jan_Dek1_to_Mar_Dek3". AnalysisData2 stays period-only and names the yearly
                ' files. AnalysisData1 may gain a year span and names the final outputs.
                AnalysisData1 = ListBox1SelectedItems(0) & "_to_" & ListBox1SelectedItems(ListBox1SelectedItemsCount - 1)
                AnalysisData2 = ListBox1SelectedItems(0) & "_to_" & ListBox1SelectedItems(ListBox1SelectedItemsCount - 1)
                CheckForDateRangeEligibility = False

                ' Years count as contiguous when the span from first to last selected equals the
                ' number selected. For 2001 and 2005 with five items, 2005 - 2001 + 1 = 5 passes;
                ' 2001, 2003 and 2005 give 5 against 3 and fail. Frequency analysis requires this
                ' flag.
                If CDbl(lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0))) - CDbl(lstYearsSelectedItems(0)) + 1 = lstYearsSelectedItemsCount Then

                    CheckForDateRangeEligibility = True

                End If

                If CheckForDateRangeEligibility = True Then

                    ' Only contiguous selections get the span appended, e.g.
                    ' "Jan_Dek1_to_Mar_Dek3_2001to2005". Otherwise final file names carry no
                    ' years.
                    AnalysisData1 = AnalysisData1 & "_" & lstYearsSelectedItems(0) & "to" &
                                    lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0))

                End If

                ' One yearly output path per selected year, filled in the loop. The statistic
                ' stage reads these same paths, so their order follows the order of the selected
                ' years.
                NewAnalysisDates = New String(lstYearsSelectedItemsCount - 1) {}
                NewAnalysisDatesCount = lstYearsSelectedItemsCount

                progRainfallAnalysisProgress_Value = 0

                Select Case AnalysisDataType

                    ' Temperature types are checked for SPI here, before any yearly raster is
                    ' built, so no files are written for a refused run.
                    Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx

                        ' SPI is refused for temperature, so only rainfall-type
                        ' totals reach the SPI branch.
                        If cmbAnalysisMethodText = "SPI" Then

                            MsgBox("Please note, the SPI calculation cannot be done for temperature datasets, which are the currently selected datasets. Please select a rainfall dataset before running the SPI calculation")
                            Exit Sub

                        End If

                End Select


                ' Supplies the date format, prefix, suffix and missing-value range used to name
                ' and read input rasters for the chosen type.
                SelectedDataset = GetSelectedDataset(AnalysisDataType)

                ' One pass per selected year: build the year's input file list, classify each
                ' file, stop on any missing file, then combine the year's files into a single
                ' raster.
                For cnt = 0 To lstYearsSelectedItemsCount - 1

                    ' Yearly file names are the output folder, the type name, "sum" or "avg", the
                    ' year and the period label. For ppt in 2001 this gives
                    ' "...\pptsum2001Jan_Dek1_to_Mar_Dek3.bil". The type and operation together
                    ' are six characters, which the year extraction after the loop relies on.
                    NewAnalysisDates(cnt) = txtOutputFolderText

                    Select Case AnalysisDataType

                        Case ClimateDataType.ppt, ClimateDataType.pet
                            NewAnalysisDates(cnt) = NewAnalysisDates(cnt) & "\" & AnalysisDataType.ToString & "sum" & lstYearsSelectedItems(cnt) & AnalysisData2 & ".bil"

                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                            NewAnalysisDates(cnt) = NewAnalysisDates(cnt) & "\" & AnalysisDataType.ToString & "avg" & lstYearsSelectedItems(cnt) & AnalysisData2 & ".bil"

                    End Select

                    ' Rebuilt for each year with one slot per selected period, in list-box order.
                    ReDim NewImageList(ListBox1SelectedItemsCount - 1)
                    ' Exactly one of the four interval branches fills the list. For any other
                    ' interval value the slots stay Nothing and File.Exists reports them missing.
                    If AnalysisTimeInterval = TimeInterval.Dekad Then

                        For listcount = 0 To ListBox1SelectedItemsCount - 1
                            Dim mystring(0) As String
                            mystring(0) = "_Dek"
                            ' Period items are split on "_Dek". The first part is the month token
                            ' for MMM2MM and the second is the dekad number, e.g. "Jan_Dek2" gives
                            ' "Jan" and "2". An item without "_Dek" yields one part, and indexing
                            ' (1) then throws.
                            Dim mydekvariable() As String = ListBox1SelectedItems(listcount).ToString.Split(mystring, StringSplitOptions.RemoveEmptyEntries)
                            NewDekadDate = MakeDekDate(mydekvariable(1), DateFunctions.MMM2MM(mydekvariable(0)), lstYearsSelectedItems(cnt))
                            ' With the July-to-June option, a selected year names the season
                            ' starting in July, so months before July are read from the next
                            ' calendar year. For year 2001, a March dekad comes from 2002.
                            If chkJulyToJuneChecked = True Then

                                If NewDekadDate.Month < 7 Then

                                    NewDekadDate.Year = NewDekadDate.Year + 1

                                End If

                            End If

                            NewImageList(listcount) = DataDirectory & MakeDekadDateFileName(SelectedDataset.DataDateFormat, NewDekadDate, SelectedDataset.DataPrefix,
                                                                                SelectedDataset.dataSuffix)

                        Next

                    ElseIf AnalysisTimeInterval = TimeInterval.Pentad Then

                        For pentadcount = 0 To ListBox1SelectedItemsCount - 1
                            Dim mystring(0) As String
                            mystring(0) = "_Pen"
                            ' Same parsing rule as the dekad branch, with "_Pen" as the separator
                            ' between month token and pentad number.
                            Dim mypenvariable() As String = ListBox1SelectedItems(pentadcount).ToString.Split(mystring, StringSplitOptions.RemoveEmptyEntries)

                            NewPentadDate = MakePentadDate(mypenvariable(1), DateFunctions.MMM2MM(mypenvariable(0)), lstYearsSelectedItems(cnt))
                            If chkJulyToJuneChecked = True Then

                                If NewPentadDate.Month < 7 Then

                                    NewPentadDate.Year = NewPentadDate.Year + 1

                                End If

                            End If

                            NewImageList(pentadcount) = DataDirectory & MakePentadDateFileName(SelectedDataset.DataDateFormat, NewPentadDate, SelectedDataset.DataPrefix, SelectedDataset.dataSuffix)

                        Next

                    ElseIf AnalysisTimeInterval = TimeInterval.Day Then

                        For daycount = 0 To ListBox1SelectedItemsCount - 1
                            Dim mystring(0) As String
                            mystring(0) = "_Day"
                            ' Same parsing rule with "_Day" as the separator between month token
                            ' and day number.
                            Dim mydayvariable() As String = ListBox1SelectedItems(daycount).ToString.Split(mystring, StringSplitOptions.RemoveEmptyEntries)

                            NewADate = MakeDayDate(mydayvariable(1), DateFunctions.MMM2MM(mydayvariable(0)), lstYearsSelectedItems(cnt))
                            If chkJulyToJuneChecked = True Then

                                If NewADate.Month < 7 Then

                                    NewADate.Year = NewADate.Year + 1

                                End If

                            End If

                            NewImageList(daycount) = DataDirectory & MakeDateFileName(SelectedDataset.DataDateFormat, NewADate, SelectedDataset.DataPrefix, SelectedDataset.dataSuffix)

                        Next

                    ElseIf AnalysisTimeInterval = TimeInterval.Month Then

                        For monthcount = 0 To ListBox1SelectedItemsCount - 1

                            ' Month items are month tokens themselves, so no splitting is done
                            ' before MMM2MM.
                            NewMonthDate = MakeMonthDate(DateFunctions.MMM2MM(ListBox1SelectedItems(monthcount).ToString), lstYearsSelectedItems(cnt))
                            If chkJulyToJuneChecked = True Then

                                If NewMonthDate.Month < 7 Then

                                    NewMonthDate.Year = NewMonthDate.Year + 1

                                End If

                            End If

                            NewImageList(monthcount) = DataDirectory & MakeMonthDateFileName(SelectedDataset.DataDateFormat, NewMonthDate, SelectedDataset.DataPrefix, SelectedDataset.dataSuffix)

                        Next
                    End If

                    ' Reset for each year so the good, bad and missing lists describe only this
                    ' year's files. BadFilesCounter and missingfilescounter are not reset, so
                    ' their arrays accumulate across years.
                    ArrayCounter = 0
                    ' Starts at -1 so the first good file lands at index 0 and the counter ends as
                    ' the upper bound of Analysis_Array0.
                    GoodFilesCounter = -1
                    Analysis_Array0 = Nothing
                    RegionBILfileHeader = WRSI.GetHeaderFromRegionSet(NewAnalysisRegion)

                    If IsNothing(NewImageList) Then
                        MsgBox("No data was specified. The dates you specified may not have any data. Please re-specify.", MsgBoxStyle.Information, "No data")
                        Exit Sub
                    End If

                    ' Each file goes to one of three lists: present and inside the region (used),
                    ' present but outside the region (set aside in Analysis_Input_Array0), or
                    ' absent (collected for the error message).
                    For filecount = 0 To NewImageList.GetUpperBound(0)
                        If System.IO.File.Exists(NewImageList(filecount)) Then
                            FileBilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(NewImageList(filecount))
                            If GISfuncs.IsBilInRegion(NewImageList(filecount), cmbRegionText) Then
                                GoodFilesCounter = GoodFilesCounter + 1
                                ReDim Preserve Analysis_Array0(GoodFilesCounter)
                                Analysis_Array0(GoodFilesCounter) = NewImageList(filecount)
                            Else

                                ReDim Preserve Analysis_Input_Array0(BadFilesCounter)
                                Analysis_Input_Array0(BadFilesCounter) = NewImageList(filecount)
                                BadFilesCounter = BadFilesCounter + 1

                            End If
                        Else

                            ReDim Preserve Analysis_Array1(missingfilescounter)

                            Analysis_Array1(missingfilescounter) = NewImageList(filecount)
                            missingfilescounter = missingfilescounter + 1

                        End If

                    Next

                    ' A single missing file stops the whole run, listing every missing path
                    ' collected so far, and no statistic is computed.
                    If missingfilescounter > 0 Then

                        For Each element In Analysis_Array1
                            ListOfMissingFiles += element & vbCrLf
                        Next

                        DekaditIncomplete = "Some files that were specified were missing and the calculation cannot be completed." & vbCrLf &
                        "The following files were missing:" & vbCrLf & vbCrLf & ListOfMissingFiles & vbCrLf & "Please specify dates for files that exist in your calculation."

                        progRainfallAnalysisProgress_Value = 100
                        MsgBox(DekaditIncomplete)
                        Exit Sub

                    End If

                    ' A year is combined only when every selected period produced an in-region
                    ' file, since the good list's upper bound must equal the period count minus
                    ' one. A year with any out-of-region file is skipped silently and later fails
                    ' the all-years check.
                    If Not IsNothing(Analysis_Array0) AndAlso Analysis_Array0.GetUpperBound(0) = ListBox1SelectedItemsCount - 1 Then

                        GoodFilesCounterForArray = GoodFilesCounterForArray + 1
                        ImageAlgebraFunctionForAnalysis = New gisfunctions.ImageAlgebraFunctions

                        Select Case AnalysisDataType

                            Case ClimateDataType.ppt, ClimateDataType.pet
                                ' Rainfall and PET years are totals over the periods;
                                ' temperature years are averages. The result goes to
                                ' NewAnalysisDates(cnt), and the statistics below read those
                                ' files back.
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(Analysis_Array0, "sum",
                                       YearlyOutputArray, NewAnalysisDates(cnt), RegionBil,
                                     SelectedDataset.DataMissingFrom, SelectedDataset.DataMissingTo, -9999, 50, True, False)

                            Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(Analysis_Array0, "average",
                                       YearlyOutputArray, NewAnalysisDates(cnt), RegionBil,
                                    SelectedDataset.DataMissingFrom, SelectedDataset.DataMissingTo, -9999, 50, True, False)

                        End Select

                    End If

                    ' Progress reflects years processed, e.g. the third of four years gives 100 *
                    ' 3 / 4 = 75.
                    progRainfallAnalysisProgress_Value = 100 * (cnt + 1) / NewAnalysisDatesCount

                Next

                ' Continues only when every selected year produced its yearly raster: for five
                ' years, the counter must reach 5 so that 5 - 1 equals the upper bound 4.
                If GoodFilesCounterForArray - 1 = NewAnalysisDates.GetUpperBound(0) Then

                    ReDim ArrayOfEligibleYears(NewAnalysisDates.GetUpperBound(0))

                    For cnt = 0 To NewAnalysisDates.GetUpperBound(0)

                        ' The year is read from characters 7 to 10 of the yearly file name, after
                        ' the six-character type-and-operation stem. "pptsum2001..." and
                        ' "tavavg2001..." both give 2001. This list is used only in the log text.
                        ArrayOfEligibleYears(cnt) = CInt(Mid(System.IO.Path.GetFileName(NewAnalysisDates(cnt)), 7, 4))

                    Next

                    expectedgoodfiles = Len(txtOutputPrefixText) + 2

                    ' Kept as 0 or 1. The If below treats any non-zero Integer as True, so 1 runs
                    ' the statistic stage and 0 skips straight to the log.
                    If IsNothing(Analysis_Array0) OrElse IsNothing(lstYears.SelectedIndices) Then
                        validEndArrayIndex = 0
                    Else
                        validEndArrayIndex = 1
                    End If


                    If validEndArrayIndex Then

                        ' Upper bound of the yearly rasters to analyse. Because all years passed
                        ' the check above, it equals the last index of NewAnalysisDates.
                        validStartArrayIndex = GoodFilesCounterForArray - 1
                        ReDim DirOfFilesInAverage(validStartArrayIndex)

                        ' The statistic input is the list of yearly raster paths, in year order.
                        ' The trend regression pairs them with YearList by position.
                        For validct = 0 To validStartArrayIndex

                            DirOfFilesInAverage(validct) = NewAnalysisDates(validct)

                        Next

                        ReDim MaskFlags(15)

                        ' Each branch fills OutputArray and sets AverageOutputFile, except Trend,
                        ' which writes three files of its own. The yearly rasters are read with
                        ' -9999 as both bounds of the missing range and as the no-data value.
                        Select Case cmbAnalysisMethodText

                            ' Naming pattern for each statistic: output folder, type, a short tag,
                            ' then AnalysisData1, e.g.
                            ' "ppt_avgJan_Dek1_to_Mar_Dek3_2001to2005.bil".
                            Case "Average"

                                ImageAlgebraFunctionsForTotals = New gisfunctions.ImageAlgebraFunctions
                                AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_avg" & AnalysisData1 & ".bil"
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "average",
                                                                                         OutputArray, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)

                                NoDataValue = -9999

                            Case "Median"

                                ImageAlgebraFunctionForAnalysis = New gisfunctions.ImageAlgebraFunctions
                                AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_medn" & AnalysisData1 & ".bil"
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "median",
                                                                                         OutputArray, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)

                                NoDataValue = -9999

                            Case "Standard Deviation"

                                ImageAlgebraFunctionForAnalysis = New gisfunctions.ImageAlgebraFunctions
                                AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_stddev" & AnalysisData1 & ".bil"
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "stddev",
                                                                                         OutputArray, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)

                                NoDataValue = -9999

                            Case "Range"
                                ImageAlgebraFunctionForAnalysis = New gisfunctions.ImageAlgebraFunctions
                                AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_range" & AnalysisData1 & ".bil"
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "range",
                                                                                         OutputArray, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)

                                NoDataValue = -9999

                            Case "Count"
                                ImageAlgebraFunctionForAnalysis = New gisfunctions.ImageAlgebraFunctions
                                AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_count" & AnalysisData1 & ".bil"
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "count",
                                                                                         OutputArray, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)

                                NoDataValue = -9999

                            ' Coefficient of variation in percent: standard deviation times 100
                            ' over the mean, per pixel. For a pixel with standard deviation 30 and
                            ' mean 120 this gives 25. Both helper calls write to
                            ' AverageOutputFile, and the masked write after the statistic replaces
                            ' that file with the CV values.
                            Case "Coefficient of Variation"
                                Dim MeanParameter() As Single = Nothing
                                Dim StandardDeviation() As Single = Nothing
                                ImageAlgebraFunctionForAnalysis = New gisfunctions.ImageAlgebraFunctions
                                AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_cv" & AnalysisData1 & ".bil"
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "stddev",
                                                                                         StandardDeviation, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)
                                gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(DirOfFilesInAverage, "average",
                                                                                         MeanParameter, AverageOutputFile, RegionBil,
                                                                                         -9999, -9999, -9999, 50, False, False)

                                ReDim OutputArray(StandardDeviation.GetUpperBound(0))


                                For i = 0 To StandardDeviation.GetUpperBound(0)
                                    ' Pixels where the standard deviation is no-data stay no-data.
                                    ' Only the standard deviation is tested; the mean is not
                                    ' checked before dividing.
                                    If StandardDeviation(i) <> -9999 Then
                                        OutputArray(i) = StandardDeviation(i) * 100 / MeanParameter(i)
                                    Else
                                        OutputArray(i) = -9999
                                    End If

                                Next

                                NoDataValue = -9999


                            Case "Trend"

                                ' YearList has one more slot than there are years. Index 0 stays 0
                                ' and the years fill slots 1 onward, matching the order of
                                ' DirOfFilesInAverage.
                                Dim YearList() As Double = Nothing
                                ReDim YearList(lstYearsSelectedItemsCount)

                                For YearListCount = 1 To lstYearsSelectedItemsCount

                                    YearList(YearListCount) = CInt(lstYearsSelectedItems(YearListCount - 1).ToString)

                                Next

                                ImageAlgebraFunctionsForTotals = New gisfunctions.ImageAlgebraFunctions

                                ' A user prefix, when given, names the three regression files.
                                ' Otherwise the type and AnalysisData1 are used, and the
                                ' post-processing below builds the same names from actualprefix.
                                If txtOutputFileNameOrPrefixText <> "" Then

                                    actualprefix = txtOutputFileNameOrPrefixText

                                Else

                                    actualprefix = AnalysisDataType.ToString & AnalysisData1

                                End If

                                NoDataValue = -9999

                                ' Writes R-squared, intercept and slope rasters named from
                                ' actualprefix. They are read back from disk after the statistic
                                ' step rather than returned as arrays.
                                gisfunctions.ImageAlgebraFunctions.ImageRegression(DirOfFilesInAverage, YearList, OutputImageList, actualprefix,
                                                                                 RegionBil, True, SelectedDataset.DataMissingFrom, SelectedDataset.DataMissingTo,
                                                                                   NoDataValue, 50)

                            Case "Percentiles"

                                If txtPercentileText <> "" Then

                                    Try
                                        NoDataValue = -9999
                                        Dim ImageAlgebraFunctionForAnalysisNEW As gisfunctions.ImageAlgebraFunctions
                                        ' Converting the text to Double throws on non-numeric
                                        ' input, which the Catch turns into the percentile prompt.
                                        ' The file tag rounds it, e.g. 90 gives "_pctl90".
                                        Dim PercentileDouble As Double = txtPercentileText
                                        ImageAlgebraFunctionForAnalysisNEW = New gisfunctions.ImageAlgebraFunctions
                                        AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_pctl" & CInt(PercentileDouble) & AnalysisData1 & ".bil"

                                        gisfunctions.ImageAlgebraFunctions.ImagePercentileToQuantity(DirOfFilesInAverage,
                                                                                                     PercentileDouble, OutputArray,
                                                                                                     AverageOutputFile, RegionBil,
                                                                                                     SelectedDataset.DataMissingFrom, SelectedDataset.DataMissingTo,
                                                                                                     NoDataValue, 50, False, False)

                                    Catch ex As Exception

                                        MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                        txtPercentile.Focus()
                                        Exit Sub
                                    End Try

                                Else

                                    MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                    txtPercentile.Focus()
                                    Exit Sub

                                End If


                            Case "Frequency"

                                ' Both bounds must be typed. The text boxes labelled for minimum
                                ' R-squared and maximum slope supply the value range whose
                                ' occurrences are counted per decade.
                                If txtMinR2Text <> "" And txtMaxSlopeText <> "" Then

                                    Try
                                        If CheckForDateRangeEligibility = True Then

                                            ' The span of contiguous years, e.g. 2001 to 2010
                                            ' gives 10, lets the count be expressed per decade.
                                            TotalDecadeYears = CInt(CDbl(lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0))) -
                                                                    CDbl(lstYearsSelectedItems(0)) + 1)

                                        Else

                                            MsgBox("The years selected have to be contiguous for this analysis. Please select contiguous years", MsgBoxStyle.Information, "Error")
                                            Exit Sub

                                        End If

                                        NoDataValue = -9999

                                        Dim R2value As Double = txtMinR2Text
                                        Dim Slopevalue As Double = txtMaxSlopeText


                                        Dim LowerR2value As Double = txtMinR2Text
                                        Dim LowerSlopevalue As Double = txtMaxSlopeText


                                        ImageAlgebraFunctionCount = New gisfunctions.ImageAlgebraFunctions
                                        ' The file tag rounds both bounds to one decimal, e.g. 50
                                        ' and 200 give "_freq50-200". Any conversion error in this
                                        ' Try, including the Double conversions, shows the range
                                        ' prompt and exits.
                                        AverageOutputFile = OutputImageList & AnalysisDataType.ToString & "_freq" & Math.Round(LowerR2value, 1) & "-" & Math.Round(LowerSlopevalue, 1) & AnalysisData1 & ".bil"

                                        gisfunctions.ImageAlgebraFunctions.ImageListCountInRangePerDecade(DirOfFilesInAverage, R2value, Slopevalue, TotalDecadeYears,
                                                                                                          OutputArray, AverageOutputFile, RegionBil,
                                                                                                          SelectedDataset.DataMissingFrom, SelectedDataset.DataMissingTo,
                                                                                                          NoDataValue, 50, False, False)
                                    Catch ex As Exception
                                        MsgBox("Please type a valid data range for which you want to calculate frequency of occurrence", MsgBoxStyle.Exclamation, "Missing Information")
                                        Exit Sub

                                    End Try

                                Else

                                    MsgBox("Please type a valid data range for which you want to calculate frequency of occurrence", MsgBoxStyle.Exclamation, "Missing Information")
                                    Exit Sub

                                End If

                            Case "SPI"
                                Dim spiObject As SPIcalculator
                                Dim spi_grid As String
                                If txtOutputFolderText.EndsWith("\") = True Then
                                    spi_grid = txtOutputFolderText
                                Else
                                    spi_grid = txtOutputFolderText & "\"
                                End If

                                spiObject = New SPIcalculator
                                ' SPI needs the yearly sum for the year chosen in the SPI combo,
                                ' which must be one of the yearly files just built. It is compared
                                ' against all yearly rasters over the first and last selected
                                ' years.
                                Dim varAvg As String = spi_grid & AnalysisDataType.ToString & "sum" & cmbSPIyearText & AnalysisData2 & ".bil"
                                AverageOutputFile = spi_grid & "SPI_" & AnalysisDataType.ToString & "sum" & cmbSPIyearText & AnalysisData2 & ".bil"

                                If System.IO.File.Exists(varAvg) Then

                                    spiObject.CalculateSPI(varAvg, lstYearsSelectedItems(0), lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0)), DirOfFilesInAverage, AnalysisData2, AverageOutputFile, RegionBil)
                                    ' When the calculator returns no grid, OutputArray keeps its
                                    ' previous content, which here is still Nothing from its
                                    ' declaration.
                                    If Not IsNothing(spiObject.SPIgridX100) Then
                                        OutputArray = spiObject.SPIgridX100
                                    End If
                                    NoDataValue = -9999

                                Else
                                    MsgBox("The rainfall data does not exist for the period wich you want to calculate SPI for. Please select a different date")
                                    Exit Sub

                                End If

                        End Select

                        ' A typed name replaces the whole output path as typed, with no extension
                        ' added. For Trend this path is not used, because the trend files take
                        ' their names from actualprefix.
                        If txtOutputFileNameOrPrefixText <> "" Then
                            AverageOutputFile = OutputImageList & txtOutputFileNameOrPrefixText
                        End If

                        If cmbAnalysisMethodText = "Trend" Then
                            r2_trend_file = OutputImageList & actualprefix & "_r2.bil"
                            intercept_file = OutputImageList & actualprefix & "_int.bil"
                            slope_file = OutputImageList & actualprefix & "_slp.bil"

                            ' The regression files are read back so they can be filtered, masked
                            ' and rescaled in memory before being rewritten under the same names.
                            gisfunctions.MapIO.ReadAnyBilImageTo1D_FloatArray(r2_trend_file, r2array)
                            gisfunctions.MapIO.ReadAnyBilImageTo1D_FloatArray(intercept_file, interceptarray)
                            gisfunctions.MapIO.ReadAnyBilImageTo1D_FloatArray(slope_file, sloparray)

                            ' Smart trend blanks slopes whose fit is too weak. R-squared is held
                            ' scaled by 100, so a minimum of 0.5 becomes 50 and a pixel with 42
                            ' loses its slope.
                            If chkSmartTrendChecked Then
                                upperR2 = CDbl(txtMinR2Text) * 100
                                lowerSlope = CDbl(txtMaxSlopeText) * 100

                                For i_Counter = 0 To sloparray.GetUpperBound(0)
                                    If Not r2array(i_Counter) >= upperR2 Then
                                        sloparray(i_Counter) = NoDataValue
                                    End If
                                Next
                            End If

                            ' The user's own mask is used only when the analysis region is the
                            ' configured one and default masks are turned off. Otherwise the
                            ' region's default mask is used.
                            If NewAnalysisRegion.RegionName = WRSI.UserModelSettings.AnalysisRegion And WRSI.UserModelSettings.UseDefaultMask = False Then
                                Mask2Read = WRSI.UserModelSettings.MaskName
                            Else

                                Mask2Read = NewAnalysisRegion.defaultMaskName
                            End If


                            If System.IO.File.Exists(Mask2Read) Then

                                ' Mask values are clipped and resampled to the output grid, so
                                ' their indices line up with the trend arrays.
                                gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(Mask2Read, RegionBil, MaskValues, 101, 255, 0)

                            End If

                            If Not IsNothing(MaskValues) Then

                                For LoopCounter = 0 To MaskValues.GetUpperBound(0)
                                    ' Mask value 0 marks pixels outside the area of interest. All
                                    ' three trend arrays get no-data there.
                                    If MaskValues(LoopCounter) = 0 Then
                                        r2array(LoopCounter) = NoDataValue
                                        interceptarray(LoopCounter) = NoDataValue
                                        sloparray(LoopCounter) = NoDataValue

                                    ElseIf AnalysisDataType = ClimateDataType.pet Or AnalysisDataType = ClimateDataType.ppt Then

                                        If Not sloparray(LoopCounter) = NoDataValue Then

                                            sloparray(LoopCounter) = sloparray(LoopCounter) / 100

                                        End If

                                    End If
                                Next

                            Else

                                ' Without a usable mask the same rainfall and PET rescaling is
                                ' applied to every pixel that is not no-data.
                                If AnalysisDataType = ClimateDataType.ppt Or AnalysisDataType = ClimateDataType.pet Then

                                    For p_Counter = 0 To sloparray.GetUpperBound(0)

                                        If Not sloparray(p_Counter) = NoDataValue Then

                                            sloparray(p_Counter) = sloparray(p_Counter) / 100

                                        End If

                                    Next

                                End If

                            End If

                            ' Units per decade multiply the per-year slope by 10, e.g. 2.5 becomes
                            ' 25. No-data pixels are skipped so -9999 is kept.
                            If chkShowUnitsPerDecadeChecked Then

                                For smp_Counter = 0 To sloparray.GetUpperBound(0)
                                    If Not sloparray(smp_Counter) = NoDataValue Then
                                        sloparray(smp_Counter) *= 10
                                    End If
                                Next

                            End If

                            ' The three trend rasters are overwritten in place with the filtered,
                            ' masked and rescaled values.
                            gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(r2_trend_file, r2array, RegionBil)
                            gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(intercept_file, interceptarray, RegionBil)
                            gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(slope_file, sloparray, RegionBil)

                            checkfreq_colorpath_list = WRSI.ProgramApplicationDataDirectory & "colors\count_high.clr"
                            checkfreq_colorpath_medium = WRSI.ProgramApplicationDataDirectory & "colors\count100_0-10.clr"
                            checkfreq_colorpath_high = WRSI.ProgramApplicationDataDirectory & "colors\count1000.clr"

                            ' The slope palette depends on type and units. The rainfall and PET
                            ' palette is wider for per-decade values, which are ten times larger.
                            Select Case AnalysisDataType

                                Case ClimateDataType.ppt, ClimateDataType.pet

                                    If chkShowUnitsPerDecadeChecked Then

                                        Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\COUNT_negative_to_positive_units200.clr"

                                    Else

                                        Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\COUNT_negative_to_positive_units50.clr"

                                    End If

                                Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx

                                    Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\COUNT_negative_to_positive_units5x100.clr"

                            End Select

                            ' Each map gets a fresh display. The region's vector layers are copied
                            ' from index 1 upward, and only their first map graphic is carried
                            ' over. With smart trend, R-squared is shown first, then intercept,
                            ' then slope.
                            If chkSmartTrendChecked Then

                                ClearFreeMapDisplays()

                                defaultfilecount = NewAnalysisRegion.defaultMapFile.GetUpperBound(0)
                                newmapdisplay = CreateNewFreeMapDisplay()
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), r2_trend_file, checkfreq_colorpath_medium, False, False, NewAnalysisRegion.defaultMaskName, True, "",
                                                      -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                ClearFreeMapDisplays()

                                newmapdisplay = CreateNewFreeMapDisplay()
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), intercept_file, checkfreq_colorpath_high, False, False, NewAnalysisRegion.defaultMaskName, True, "",
                                                    -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                ClearFreeMapDisplays()

                                newmapdisplay = CreateNewFreeMapDisplay()
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                If chkShowUnitsPerDecadeChecked Then

                                    Select Case AnalysisDataType

                                        Case ClimateDataType.ppt, ClimateDataType.pet

                                            ' Unit labels are mm for rainfall and PET and
                                            ' degrees for temperature, per decade
                                            ' or per season depending on the checkbox.
                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                   "mm/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                  "degrees/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    End Select
                                Else

                                    Select Case AnalysisDataType

                                        Case ClimateDataType.ppt, ClimateDataType.pet

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                   "mm/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                  "degrees/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    End Select

                                End If

                            Else

                                ' Without smart trend the order is intercept, then R-squared, then
                                ' slope. The R-squared map passes True and False where the
                                ' smart-trend call passed False and True.
                                defaultfilecount = NewAnalysisRegion.defaultMapFile.GetUpperBound(0)

                                ClearFreeMapDisplays()

                                newmapdisplay = CreateNewFreeMapDisplay()
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), intercept_file, checkfreq_colorpath_high, False, False, NewAnalysisRegion.defaultMaskName, True, "",
                                                     -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                ClearFreeMapDisplays()

                                newmapdisplay = CreateNewFreeMapDisplay()
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), r2_trend_file, checkfreq_colorpath_medium, True, False, NewAnalysisRegion.defaultMaskName, False,
                                                      "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)


                                ClearFreeMapDisplays()

                                newmapdisplay = CreateNewFreeMapDisplay()
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                If chkShowUnitsPerDecadeChecked Then

                                    Select Case AnalysisDataType

                                        Case ClimateDataType.ppt, ClimateDataType.pet

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                  "mm/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                  "degrees/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    End Select

                                Else

                                    Select Case AnalysisDataType

                                        Case ClimateDataType.ppt, ClimateDataType.pet

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                  "mm/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx

                                            DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay), slope_file, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True,
                                                                  "degrees/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                                    End Select

                                End If

                            End If
                        Else
                            Select Case AnalysisDataType

                                Case ClimateDataType.ppt, ClimateDataType.pet

                                    ' For rainfall and PET the palette grows with the number of
                                    ' periods summed: fewer than 3 uses DRFE, 3 to 8 uses
                                    ' DRFE_HIGH, 9 or more uses DRFE_VHIGH. Temperature always
                                    ' uses its own palette.
                                    If ListBox1SelectedItemsCount < 3 Then

                                        Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\DRFE.CLR"

                                    ElseIf ListBox1SelectedItemsCount < 9 Then
                                        Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\DRFE_HIGH.CLR"

                                    Else
                                        Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\DRFE_VHIGH.CLR"
                                    End If

                                Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                    Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\temperature.CLR"

                            End Select

                            ' Dispersion, count and frequency results use the count palette and
                            ' SPI uses its own palette, overriding the type-based choice.
                            Select Case cmbAnalysisMethodText

                                Case "Standard Deviation", "Range", "Count", "Coefficient of Variation", "Frequency"

                                    Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "colors\count.clr"

                                Case "SPI"

                                    Slope_colorfilepath = WRSI.ProgramApplicationDataDirectory & "\colors\SPIx100.CLR"

                            End Select

                            If NewAnalysisRegion.RegionName = WRSI.UserModelSettings.AnalysisRegion And WRSI.UserModelSettings.UseDefaultMask = False Then
                                Mask2Read = WRSI.UserModelSettings.MaskName
                            Else

                                Mask2Read = NewAnalysisRegion.defaultMaskName
                            End If


                            If System.IO.File.Exists(Mask2Read) Then

                                ' Here the mask is clipped with -9999 for all three fill
                                ' arguments, unlike the trend branch's arguments.
                                gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(Mask2Read, RegionBil, MaskValues, -9999, -9999, -9999)

                            End If

                            If Not IsNothing(MaskValues) Then

                                For LoopCounter = 0 To MaskValues.GetUpperBound(0)
                                    ' Masked-out pixels take the no-data value the chosen
                                    ' statistic set, normally -9999. OutputArray must be at least
                                    ' as long as the mask array.
                                    If MaskValues(LoopCounter) = 0 Then
                                        OutputArray(LoopCounter) = NoDataValue
                                    End If
                                Next

                            End If

                            ' Writes the final statistic, replacing any file the helper calls
                            ' already wrote at this path, as in the coefficient-of-variation
                            ' branch.
                            gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(AverageOutputFile, OutputArray, RegionBil)

                            ' The map is shown when seasonal totals are ticked, or when only one
                            ' period is selected. Frequency maps get an events-per-decade legend;
                            ' the other statistics get none.
                            If chkSeasonalTotalsChecked = True Or (chkSeasonalTotalsChecked = False And ListBox1SelectedItemsCount = 1) Then
                                ClearFreeMapDisplays()

                                newmapdisplay = CreateNewFreeMapDisplay()


                                defaultfilecount = NewAnalysisRegion.defaultMapFile.GetUpperBound(0)
                                ReDim FreeMapDisplays(newmapdisplay).VectorMaps(defaultfilecount)

                                For mapfilecounter = 1 To defaultfilecount

                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter) = NewAnalysisRegion.defaultMapFile(mapfilecounter)
                                    ReDim FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1)
                                    FreeMapDisplays(newmapdisplay).VectorMaps(mapfilecounter).MapGraphics(1) = NewAnalysisRegion.defaultMapFile(mapfilecounter).MapGraphics(1)

                                Next

                                Select Case cmbAnalysisMethodText

                                    Case "Frequency"
                                        DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay),
                                        AverageOutputFile, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True, "Events/Decade (seasonal)", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False
                                        )

                                    Case Else

                                        DisplayFreeMapGraphic(FreeMapDisplays(newmapdisplay),
                                    AverageOutputFile, Slope_colorfilepath, True, False, NewAnalysisRegion.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False
                                    )

                                End Select

                            End If

                        End If

                    End If

                    ' The log line states whether yearly values were totals (rainfall, PET) or
                    ' averages (temperature), followed by the period label and the years used.
                    Select Case AnalysisDataType

                        Case ClimateDataType.ppt, ClimateDataType.pet
                            AverageOutputText = cmbAnalysisParameterText & " " & cmbAnalysisMethodText & " calculated for totals over " & AnalysisData1 & " using years: "

                        Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                            AverageOutputText = cmbAnalysisParameterText & " " & cmbAnalysisMethodText & " calculated for averages over " & AnalysisData1 & " using years: "

                    End Select


                    ' Years are joined with ", " and the last one ends the line, e.g. "2001, 2002,
                    ' 2003".
                    For display_Count = 0 To ArrayOfEligibleYears.GetUpperBound(0) - 1

                        AverageOutputText += CStr(ArrayOfEligibleYears(display_Count)) & ", "

                    Next

                    AverageOutputText += CStr(ArrayOfEligibleYears(ArrayOfEligibleYears.GetUpperBound(0))) & vbCrLf

                    ' Trend logs its three file paths. Other methods log the single output path,
                    ' which reflects any typed file name.
                    If cmbAnalysisMethodText = "Trend" Then
                        AverageOutputText = AverageOutputText & "Created files " & vbCrLf
                        AverageOutputText = AverageOutputText & "R-squared image: " & r2_trend_file & vbCrLf
                        AverageOutputText = AverageOutputText & "Slope (trend) image: " & slope_file & vbCrLf
                        AverageOutputText = AverageOutputText & "Intercept image: " & intercept_file & vbCrLf

                    Else
                        AverageOutputText = AverageOutputText & "Created file: " & vbCrLf & AverageOutputFile & vbCrLf

                    End If

                    ' The log is written only on this success path. Earlier exits leave the
                    ' numbered log file empty.
                    Analysis_Writer.Write(AverageOutputText)
                    Analysis_Writer.Close()


                    progRainfallAnalysisProgress_Value = 100
                    MsgBox("Process complete. See log file" & Analysis_Path, MsgBoxStyle.Information, "GeoCLIM: Process complete")

                Else

                    ' Reached when at least one year did not produce its yearly raster, for
                    ' example because an input fell outside the region.
                    MsgBox("The output file cannot be created. Most likely you selected " &
                    "non-existent data. Try excluding the last year in the time series if you used " &
                    "a July-to-June sequence, or make sure all the time periods selected have data." _
                    , MsgBoxStyle.Information, "GeoCLIM Error")

                End If

                Finally
                    Analysis_Writer.Close()
                End Try

            End If

        Else

            ' A message is shown for whichever list is empty. Both can appear together.
            If lstYearsSelectedItemsCount = 0 Then
                MsgBox("Please select the years you wish to analyze. The data cannot be analyzed before selecting years", MsgBoxStyle.Exclamation, "Select analysis years")

            End If

            If ListBox1SelectedItemsCount = 0 Then
                MsgBox("Please select the dekads you wish to analyze. The data cannot be analyzed before selecting dekads", MsgBoxStyle.Exclamation, "Select analysis dekads")

            End If

        End If

    End Sub


#End Region

End Class
