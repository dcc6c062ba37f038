' Computes a per-cell statistic over the selected years for each selected dekad, pentad, day or
' month of the active user climate dataset: average, median, standard deviation, range, count,
' coefficient of variation, percentile or linear trend. A frequency count over all periods runs
' once, after the per-period loop. Each period's matching files go to the image-algebra routines,
' and the result grid is masked to the region. The grid is then written as a BIL file for the
' chosen region, shown on a map when the selection allows, and recorded in a numbered log file in
' the output folder. Optionally, missing average settings on the dataset are generated and saved
' to the dataset options file, and each new average is also written to the averages archive.
' OutputFiles collects every file found across all periods and is only read by the frequency step
' after the loop, so that loop must finish first.
Imports gisfunctions
Imports gisfunctions.gisTypes
Imports System.IO
Imports System.Math

Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works from the form's current selections and returns nothing; its results are files, the
    ''' log, the progress value and map displays. It needs at least two selected years and at least
    ''' one selected period. Otherwise it only shows a message for whichever of the two lists is
    ''' empty.
    ''' </summary>
    Private Sub Analyze_RainfallDekadsOrPentadsWithUserDatasets()

        If lstYearsSelectedItemsCount >= 2 And ListBox1SelectedItemsCount > 0 Then
            Dim currentYearDataFiles() As String = Nothing
            Dim regressionDataFiles() As String = Nothing
            Dim prevYearDataFiles() As String = Nothing
            Dim currYearDatsDataFiles() As String = Nothing
            Dim nextYearDataFiles() As String = Nothing
            ' Shared result grid: it is handed to the image-algebra calls, or filled directly by
            ' the coefficient-of-variation branch, and then masked and written below. It is
            ' declared outside the period loop, so it keeps the last values until the next
            ' analysis overwrites it.
            Dim rate() As Single = Nothing
            Dim outputFilename As String = ""
            ' Starts at -1 so that the first file found lands at index 0 of OutputFiles. It is
            ' never reset between periods: two periods with three files each leave it at 5, with
            ' six entries in OutputFiles.
            Dim NumberOfDays As Integer = -1
            Dim OutputFiles(0) As String
            Dim selectedRegion As RegionSet = ReadARegion(cmbRegionText)
            Dim NoDataValue As Integer = 0
            ' The trailing backslash added next lets every output name be appended directly to
            ' this folder.
            Dim outputFolder As String = txtOutputFolderText
            If outputFolder.EndsWith("\") = False Then outputFolder += "\"
            ' The combo index plus one is converted to ClimateDataType, so the combo's item order
            ' must match the enum values counting from 1. The data folder, dataset settings and
            ' time interval below are all looked up from that type.
            Dim datasetType As ClimateDataType = cmbAnalysisParameterSelectedIndex + 1
            Dim dataFolder As String = GetDataFolder(datasetType)
            Dim selDataset As ClimateDataset = GetSelectedDataset(datasetType)
            Dim datasetTimeInterval As TimeInterval = GetTimeInterval(datasetType)
            ' The selected year items are parsed as integers. CInt throws on an item that is not
            ' numeric, and nothing here catches it.
            Dim analysisYears(lstYearsSelectedItemsCount - 1) As Integer, count As Integer
            For count = 0 To lstYearsSelectedItemsCount - 1
                analysisYears(count) = CInt(lstYearsSelectedItems(count).ToString)
            Next

            ' Everything below, including creating the log, runs only when the dataset's data
            ' folder exists. Otherwise the method ends silently.
            If System.IO.Directory.Exists(dataFolder) Then
                ' The log lives directly in the output folder text, with a backslash added by hand
                ' because this uses the raw text rather than outputFolder.
                Dim logFileName As String = txtOutputFolderText & "\" & "output_info"
                Dim previousLogFiles() As String = IO.Directory.GetFiles(txtOutputFolderText, "*output_info*")
                If IsNothing(previousLogFiles) = False Then
                    ' GetUpperBound(0) + 1 equals the number of existing files whose names contain
                    ' output_info. Two earlier logs give output_info2.txt, and none gives
                    ' output_info0.txt, because GetFiles returns an empty array whose upper bound
                    ' is -1.
                    logFileName &= previousLogFiles.GetUpperBound(0) + 1 & ".txt"
                Else
                    logFileName &= "1.txt"
                End If
                ' FileMode.Create truncates any existing file with the same name. The writer is
                ' closed at the end of the run or before an early exit.
                Dim LogFileStream As New FileStream(logFileName, FileMode.Create)
                Dim LogFileWriter As New StreamWriter(LogFileStream)

                ' This header defines the grid extent and cell layout shared by every output, mask
                ' read and archive write in the run.
                Dim analysisRegionHeader As BilHeader = GetHeaderFromRegionSet(selectedRegion)
                Dim numberOfFilesToBeProcessed As Integer = ListBox1SelectedItemsCount
                progRainfallAnalysisProgress_Value = 0

                ' Only when the archive is to be updated, and at least one of the four average
                ' settings is empty, is the user asked whether to generate them.
                If chkUpdateRegionChecked = True Then
                    If selDataset.AvgDataDateFormat = "" Or selDataset.AvgDataFolder = "" Or selDataset.AvgDataPrefix = "" Or selDataset.AvgDataSuffix = "" Then
                        If MsgBox("The active " & cmbAnalysisParameterText & " dataset does not have any Data Settings for averages, so GeoCLIM averages will not be updated. " & vbNewLine & vbNewLine & "Do you want to automatically generate the settings for GeoCLIM averages?", MsgBoxStyle.YesNo, "Incomplete Data Settings") = MsgBoxResult.Yes Then
                            ' The average date format follows the data's own interval; for
                            ' example, a dekadal data format gives "EK". If none of the four tests
                            ' matches, AvgDataDateFormat keeps its previous value.
                            If IsDateFormatDaily(selDataset.DataDateFormat) Then
                                selDataset.AvgDataDateFormat = "MMDD"
                            ElseIf IsDateFormatPentadal(selDataset.DataDateFormat) Then
                                selDataset.AvgDataDateFormat = "PT"
                            ElseIf IsDateFormatDekadal(selDataset.DataDateFormat) Then
                                selDataset.AvgDataDateFormat = "EK"
                            ElseIf IsDateFormatMonthly(selDataset.DataDateFormat) Then
                                selDataset.AvgDataDateFormat = "MM"
                            End If
                            ' Generated averages share the raw data's folder, missing-value range
                            ' and suffix, and only the prefix differs: a data prefix "abc" becomes
                            ' "abcavg".
                            selDataset.AvgDataFolder = selDataset.DataFolder
                            selDataset.AvgDataMissingFrom = selDataset.DataMissingFrom
                            selDataset.AvgDataMissingTo = selDataset.DataMissingTo
                            selDataset.AvgDataPrefix = selDataset.DataPrefix & "avg"
                            selDataset.AvgDataSuffix = selDataset.DataSuffix

                            ' The options file is reloaded and the entry with the same dataset
                            ' name is replaced. This loop starts at index 1, so entry 0 is never
                            ' replaced. The in-memory list is then swapped for the reloaded one
                            ' and written back to disk.
                            Dim Datasets() As ClimateDataset = ReadClimateDatasetOptionsFile()
                            For count = 1 To Datasets.GetUpperBound(0)
                                If selDataset.DatasetName = Datasets(count).DatasetName Then
                                    Datasets(count) = selDataset
                                End If
                            Next
                            ClimateParamDatasetOptions = Datasets
                            WriteClimateDatasetOptionsFile(Datasets)

                            ' After the swap, the five default dataset globals and their indices
                            ' are re-picked. An entry is taken only if it has the same name as the
                            ' edited dataset, the matching data type and IsDefault set. This loop
                            ' starts at index 0.
                            For count = 0 To ClimateParamDatasetOptions.GetUpperBound(0)
                                If ClimateParamDatasetOptions(count).DatasetName = selDataset.DatasetName And ClimateParamDatasetOptions(count).DataType = ClimateDataType.ppt Then
                                    If ClimateParamDatasetOptions(count).IsDefault = True Then
                                        PPTdataset = ClimateParamDatasetOptions(count)
                                        selectedPPTindex = count
                                    End If
                                End If
                                If ClimateParamDatasetOptions(count).DatasetName = selDataset.DatasetName And ClimateParamDatasetOptions(count).DataType = ClimateDataType.pet Then
                                    If ClimateParamDatasetOptions(count).IsDefault = True Then
                                        PETdataset = ClimateParamDatasetOptions(count)
                                        selectedPETindex = count
                                    End If
                                End If
                                If ClimateParamDatasetOptions(count).DatasetName = selDataset.DatasetName And ClimateParamDatasetOptions(count).DataType = ClimateDataType.tav Then
                                    If ClimateParamDatasetOptions(count).IsDefault = True Then
                                        TAVdataset = ClimateParamDatasetOptions(count)
                                        selectedTAVindex = count
                                    End If
                                End If
                                If ClimateParamDatasetOptions(count).DatasetName = selDataset.DatasetName And ClimateParamDatasetOptions(count).DataType = ClimateDataType.tmn Then
                                    If ClimateParamDatasetOptions(count).IsDefault = True Then
                                        TMNdataset = ClimateParamDatasetOptions(count)
                                        selectedTMNindex = count
                                    End If
                                End If
                                If ClimateParamDatasetOptions(count).DatasetName = selDataset.DatasetName And ClimateParamDatasetOptions(count).DataType = ClimateDataType.tmx Then
                                    If ClimateParamDatasetOptions(count).IsDefault = True Then
                                        TMXdataset = ClimateParamDatasetOptions(count)
                                        selectedTMXindex = count
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

                ' The palette path is declared outside the period loop because the frequency step
                ' after the loop also assigns and uses it.
                Dim ColorRSqFile As String

                ' One pass per selected period. Every step from finding files to writing the log
                ' entry is repeated for each period.
                For counter As Integer = 0 To ListBox1SelectedItemsCount - 1

                    '***** Get the data files for the parameter Datasets that will be analysed
                    Dim AvgFolder As String = selDataset.AvgDataFolder
                    ' AvgDataFolder can be Nothing when no average settings exist. In that case
                    ' the folder is left as is, and no archive name is built below.
                    If Not IsNothing(AvgFolder) Then
                        If AvgFolder.EndsWith("\") = False Then AvgFolder &= "\"
                    End If
                    ' Locals declared inside a VB loop without an initializer keep their value
                    ' between iterations. This one stays Nothing when the four average settings
                    ' are incomplete, and is reassigned in every iteration when they are complete.
                    Dim AvgFilename As String
                    Dim periodLabel As String
                    Dim yearsFound() As Integer
                    Dim OutputName As String
                    Dim rsquaredfile As String, interceptfile As String, slopefile As String

                    ' Make the filename for the new average
                    Dim DataFileDekad As DekDate, DataFilePentad As PentadDate, DataFileDay As ADate, DataFileMonth As MonthDate
                    ' Each branch turns the list item into a date of the dataset's interval,
                    ' always with year 2000, because the years to search come separately from
                    ' analysisYears. The branch then fetches the matching files, using the item
                    ' text as the period label.
                    If datasetTimeInterval = TimeInterval.Dekad Then
                        Dim splits() As String = {"_Dek"}
                        ' An item of the form <month>_Dek<n> splits on "_Dek" into the month text
                        ' and the dekad number. For example, "Jan_Dek2" gives "Jan" and "2".
                        Dim iter = ListBox1SelectedItems(counter).ToString.Split(splits, StringSplitOptions.RemoveEmptyEntries)
                        DataFileDekad = MakeDekDate(iter(1), MMM2MM(iter(0)), 2000)
                        ' The result is Nothing when no files are found; that case is tested
                        ' below. yearsFound receives the years actually used, which the log entry
                        ' lists later.
                        currentYearDataFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(selDataset, DataFileDekad, analysisYears, cmbRegionText, yearsFound)
                        periodLabel = ListBox1SelectedItems(counter)
                        ' Make the filename for the average of dekad data
                        If selDataset.AvgDataDateFormat <> "" And selDataset.AvgDataFolder <> "" And selDataset.AvgDataPrefix <> "" And selDataset.AvgDataSuffix <> "" Then
                            AvgFilename = AvgFolder & MakeAvgDekadDateFileName(selDataset.AvgDataDateFormat, DataFileDekad, selDataset.AvgDataPrefix, selDataset.AvgDataSuffix)
                        End If

                    ElseIf datasetTimeInterval = TimeInterval.Pentad Then
                        Dim splits() As String = {"_Pen"}
                        ' Pentad items split the same way on "_Pen"; for example, "Mar_Pen4" gives
                        ' month "Mar" and pentad "4".
                        Dim iter = ListBox1SelectedItems(counter).ToString.Split(splits, StringSplitOptions.RemoveEmptyEntries)
                        DataFilePentad = MakePentadDate(iter(1), MMM2MM(iter(0)), 2000)
                        currentYearDataFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(selDataset, DataFilePentad, analysisYears, cmbRegionText, yearsFound)
                        periodLabel = ListBox1SelectedItems(counter)

                        ' Make the filename for the average of pentad data
                        If selDataset.AvgDataDateFormat <> "" And selDataset.AvgDataFolder <> "" And selDataset.AvgDataPrefix <> "" And selDataset.AvgDataSuffix <> "" Then
                            AvgFilename = AvgFolder & MakeAvgPentadDateFileName(selDataset.AvgDataDateFormat, DataFilePentad, selDataset.AvgDataPrefix, selDataset.AvgDataSuffix)
                        End If

                    ElseIf datasetTimeInterval = TimeInterval.Day Then
                        Dim splits() As String = {"_Day"}
                        ' Daily items split on "_Day" into the month text and the day of the
                        ' month.
                        Dim iter = ListBox1SelectedItems(counter).ToString.Split(splits, StringSplitOptions.RemoveEmptyEntries)
                        DataFileDay = MakeDayDate(iter(1), MMM2MM(iter(0)), 2000)
                        currentYearDataFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(selDataset, DataFileDay, analysisYears, cmbRegionText, yearsFound)
                        periodLabel = ListBox1SelectedItems(counter)

                        ' Make the filename for the average of daily data
                        If selDataset.AvgDataDateFormat <> "" And selDataset.AvgDataFolder <> "" And selDataset.AvgDataPrefix <> "" And selDataset.AvgDataSuffix <> "" Then
                            AvgFilename = AvgFolder & MakeDateFileName(selDataset.AvgDataDateFormat, DataFileDay, selDataset.AvgDataPrefix, selDataset.AvgDataSuffix)
                        End If

                    ElseIf datasetTimeInterval = TimeInterval.Month Then
                        ' Monthly items are a bare month name, and only the month number is passed
                        ' to the file search.
                        DataFileMonth = MakeMonthDate(MMM2MM(ListBox1SelectedItems(counter).ToString), 2000)
                        currentYearDataFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(selDataset, DataFileMonth.Month, analysisYears, cmbRegionText, yearsFound)
                        periodLabel = ListBox1SelectedItems(counter)

                        ' Make the filename for the average of month data
                        If selDataset.AvgDataDateFormat <> "" And selDataset.AvgDataFolder <> "" And selDataset.AvgDataPrefix <> "" And selDataset.AvgDataSuffix <> "" Then
                            AvgFilename = AvgFolder & MakeMonthDateFileName(selDataset.AvgDataDateFormat, DataFileMonth, selDataset.AvgDataPrefix, selDataset.AvgDataSuffix)
                        End If
                    End If

                    Dim isContiguousPeriod As Boolean = False
                    ' The years count as contiguous when last minus first plus one equals the
                    ' number selected. 2001 to 2005, all five selected, gives 5 = 5. 2001, 2003
                    ' and 2005 give 5 against 3. This assumes the list is in ascending order.
                    If lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0)) - lstYearsSelectedItems(0) + 1 = lstYearsSelectedItemsCount Then
                        isContiguousPeriod = True
                    End If

                    If isContiguousPeriod = True Then
                        ' Contiguous selections get the year span in every output name. For
                        ' example, "Jan_Dek2" becomes "Jan_Dek2_2001to2005".
                        periodLabel = periodLabel & "_" & lstYearsSelectedItems(0) & "to" & lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0))
                    End If

                    ' This holds an upper bound, not a count: three files give 2, and no files
                    ' give -1.
                    Dim numberOfDekadsInDataFileSet As Integer = If(IsNothing(currentYearDataFiles), -1, currentYearDataFiles.GetUpperBound(0))
                    Dim cursor As Integer = Len(txtOutputPrefixText) + 2

                    ' The rest of the period's work runs only when files were found. A period with
                    ' no files writes nothing and adds nothing to OutputFiles.
                    If IsNothing(currentYearDataFiles) = False AndAlso IsNothing(lstYears.SelectedIndices) = False Then
                        ' The files are copied into their own array, which is what every analysis
                        ' call below receives.
                        ReDim currYearDatsDataFiles(numberOfDekadsInDataFileSet)
                        For count = 0 To numberOfDekadsInDataFileSet
                            currYearDatsDataFiles(count) = currentYearDataFiles(count)
                        Next

                        ' Every file of this period is appended to the run-wide OutputFiles list,
                        ' growing it one slot at a time. The frequency step after the loop reads
                        ' that list.
                        For counter0 As Integer = 0 To currentYearDataFiles.GetUpperBound(0)
                            NumberOfDays = NumberOfDays + 1
                            ReDim Preserve OutputFiles(NumberOfDays)
                            OutputFiles(NumberOfDays) = currentYearDataFiles(counter0)
                        Next

                        Dim analType As String = cmbAnalysisMethodText
                        ' The method is chosen by exact match on the combo text. "Frequency"
                        ' matches none of these branches and is handled once after the loop.
                        If analType = "Average" Then
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            ' The name is the enum name plus the period label. For example, a ppt
                            ' run gives "pptJan_Dek2_2001to2005.bil" in the output folder.
                            outputFilename = outputFolder & datasetType.ToString & periodLabel & ".bil"
                            OutputName = datasetType.ToString & periodLabel & ".bil"
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "average", rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            NoDataValue = -9999
                            ' Only the average is copied into the archive, and only when updating
                            ' is on and an archive name could be built.
                            If chkUpdateRegionChecked = True And IsNothing(AvgFilename) = False Then
                                ' write the average to the archive
                                MapIO.WriteArrayToOptimumIntBilFile(AvgFilename, rate, analysisRegionHeader)
                            End If

                        ElseIf analType = "Median" Then
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            ' The other single-statistic branches differ only in the operation
                            ' name and a name tag such as "_medn", "_stddev", "_range" or
                            ' "_count". Each uses -9999 as the no-data value.
                            outputFilename = outputFolder & datasetType.ToString & "_medn" & periodLabel & ".bil"
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "median", rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            NoDataValue = -9999

                        ElseIf analType = "Standard Deviation" Then
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            outputFilename = outputFolder & datasetType.ToString & "_stddev" & periodLabel & ".bil"
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "stddev", rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            NoDataValue = -9999

                        ElseIf analType = "Range" Then
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            outputFilename = outputFolder & datasetType.ToString & "_range" & periodLabel & ".bil"
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "range", rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            NoDataValue = -9999

                        ElseIf analType = "Count" Then
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            outputFilename = outputFolder & datasetType.ToString & "_count" & periodLabel & ".bil"
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "count", rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            NoDataValue = -9999

                        ElseIf analType = "Coefficient of Variation" Then
                            Dim avgarray() As Single = Nothing, stddevarray() As Single = Nothing
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            ' Both calls are given the same name. The combined grid written from
                            ' rate further down then overwrites that file with the final result.
                            outputFilename = outputFolder & datasetType.ToString & "_cv" & periodLabel & ".bil"
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "stddev", stddevarray, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            ImageAlgebraFunctions.ImageListFunctionsNew(currYearDatsDataFiles, "average", avgarray, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, -9999, 50, False, False)
                            ' rate is resized to the standard deviation grid, and the average grid
                            ' is read at the same indices, so both grids must cover the same
                            ' cells.
                            ReDim rate(stddevarray.GetUpperBound(0))
                            For count = 0 To stddevarray.GetUpperBound(0)
                                If stddevarray(count) <> -9999 AndAlso avgarray(count) <> 0 Then
                                    ' Coefficient of variation as a percentage. For example, a
                                    ' standard deviation of 12 and an average of 48 give 25. Cells
                                    ' whose standard deviation is -9999 or whose average is 0 are
                                    ' set to -9999.
                                    rate(count) = stddevarray(count) * 100 / avgarray(count)
                                Else
                                    rate(count) = -9999
                                End If
                            Next
                            NoDataValue = -9999

                        ElseIf analType = "Trend" Then
                            Dim XArray() As Double = Nothing
                            ' The array has one more slot than there are years. Slot 0 is left at
                            ' 0, and the years fill slots 1 to n; for example, 2001 to 2003 give
                            ' {0, 2001, 2002, 2003}.
                            ReDim XArray(lstYearsSelectedItemsCount)
                            For yearIndex As Integer = 1 To lstYearsSelectedItemsCount
                                XArray(yearIndex) = CInt(lstYearsSelectedItems(yearIndex - 1).ToString)
                            Next

                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            NoDataValue = -9999
                            ' A custom output name is used only for a single period. With several
                            ' periods each gets its own name, so results do not overwrite one
                            ' another.
                            If txtOutputFileNameOrPrefixText <> "" And ListBox1SelectedItemsCount = 1 Then
                                OutputName = txtOutputFileNameOrPrefixText
                            Else
                                OutputName = datasetType.ToString & periodLabel
                            End If
                            ' The regression writes its grids under OutputName in outputFolder.
                            ' The code below reads them back as the _r2, _int and _slp files.
                            ImageAlgebraFunctions.ImageRegression(currYearDatsDataFiles, XArray, outputFolder, OutputName, analysisRegionHeader, True, selDataset.DataMissingFrom, selDataset.DataMissingTo, NoDataValue, 50)

                        ElseIf analType = "Percentiles" Then
                            If txtPercentileText <> "" Then
                                Try
                                    NoDataValue = -9999
                                    Dim percentile As Double
                                    ' The text is converted implicitly to Double. Text that is not
                                    ' numeric throws here and takes the Catch path: message, close
                                    ' the log, exit. Files already written for earlier periods
                                    ' stay.
                                    percentile = txtPercentileText
                                    Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                                    ' The percentile is rounded to a whole number only in the
                                    ' name; for example, 90.4 gives "_pctl90".
                                    outputFilename = outputFolder & datasetType.ToString & "_pctl" & CInt(percentile) & periodLabel & ".bil"
                                    ImageAlgebraFunctions.ImagePercentileToQuantity(currYearDatsDataFiles, percentile, rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, NoDataValue, 50, False, False)
                                Catch ex As Exception
                                    MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                    LogFileWriter.Close()
                                    Exit Sub
                                End Try
                            Else
                                MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                LogFileWriter.Close()
                                Exit Sub
                            End If
                        End If

                        ' With a single period, a typed name replaces the computed one exactly as
                        ' typed, with no ".bil" added. The write further down uses it.
                        If txtOutputFileNameOrPrefixText <> "" And ListBox1SelectedItemsCount = 1 Then
                            outputFilename = outputFolder & txtOutputFileNameOrPrefixText
                        End If

                        ' The trend grids written by the regression are read back, optionally
                        ' thresholded, masked, rescaled, and written again over the same files.
                        If cmbAnalysisMethodText = "Trend" Then
                            rsquaredfile = outputFolder & OutputName & "_r2.bil"
                            interceptfile = outputFolder & OutputName & "_int.bil"
                            slopefile = outputFolder & OutputName & "_slp.bil"
                            Dim rsquared() As Single, intercept() As Single, slope() As Single
                            MapIO.ReadAnyBilImageTo1D_FloatArray(rsquaredfile, rsquared)
                            MapIO.ReadAnyBilImageTo1D_FloatArray(interceptfile, intercept)
                            MapIO.ReadAnyBilImageTo1D_FloatArray(slopefile, slope)
                            If chkSmartTrendChecked = True Then
                                ' Set noData for any cell with an r-squared less than the user-defined threshold
                                Dim threshold As Double = CDbl(txtMinR2Text) * 100, minSlope As Double = CDbl(txtMaxSlopeText) * 100
                                For count = 0 To slope.GetUpperBound(0)
                                    If rsquared(count) < threshold Then
                                        slope(count) = NoDataValue
                                    End If
                                Next
                            End If

                            Dim selectedMaskName As String
                            ' A user-chosen mask replaces the region's default mask only when the
                            ' selected region is the user's analysis region and the default mask
                            ' is switched off.
                            If selectedRegion.RegionName = UserModelSettings.AnalysisRegion And UserModelSettings.UseDefaultMask = False Then
                                selectedMaskName = UserModelSettings.MaskName
                            Else
                                selectedMaskName = selectedRegion.defaultMaskName
                            End If
                            Dim MaskArray() As Byte
                            ' When the mask file is missing, MaskArray stays Nothing and the else
                            ' branch below skips masking entirely.
                            If IO.File.Exists(selectedMaskName) Then MapIO.ReadClipResampleAnyBilImageTo1DArray(selectedMaskName, analysisRegionHeader, MaskArray, 101, 255, 0)

                            If IsNothing(MaskArray) = False Then
                                For count = 0 To MaskArray.GetUpperBound(0)
                                    ' Cells outside the mask become no-data in all three grids.
                                    ' Inside it, ppt and pet slopes that hold data are divided by
                                    ' 100; for example, 250 becomes 2.5.
                                    If MaskArray(count) = 0 Then
                                        rsquared(count) = NoDataValue : intercept(count) = NoDataValue : slope(count) = NoDataValue
                                    Else
                                        If datasetType = ClimateDataType.pet Or datasetType = ClimateDataType.ppt Then
                                            If slope(count) <> NoDataValue Then slope(count) = slope(count) / 100
                                        End If
                                    End If
                                Next
                            Else
                                If datasetType = ClimateDataType.ppt Or datasetType = ClimateDataType.pet Then
                                    For count = 0 To slope.GetUpperBound(0)
                                        If slope(count) <> NoDataValue Then slope(count) = slope(count) / 100
                                    Next
                                End If
                            End If

                            ' Slopes are scaled to units per decade here, after the division by
                            ' 100. A slope of 2.5 becomes 25, and no-data cells are left alone.
                            If chkShowUnitsPerDecadeChecked = True Then
                                For count = 0 To slope.GetUpperBound(0)
                                    If slope(count) <> NoDataValue Then slope(count) *= 10
                                Next
                            End If

                            ' These writes overwrite the regression's own files, so the files on
                            ' disk hold the filtered, masked and rescaled values.
                            MapIO.WriteArrayToOptimumIntBilFile(rsquaredfile, rsquared, analysisRegionHeader)
                            MapIO.WriteArrayToOptimumIntBilFile(interceptfile, intercept, analysisRegionHeader)
                            MapIO.WriteArrayToOptimumIntBilFile(slopefile, slope, analysisRegionHeader)

                            ColorRSqFile = ProgramApplicationDataDirectory + "colors\" + "count_high.clr"
                            Dim ColorR2File As String = ProgramApplicationDataDirectory + "colors\" + "count100_0-10.clr"
                            Dim ColorInterceptFile As String = ProgramApplicationDataDirectory + "colors\" + "count1000.clr"
                            Dim ColorSlopeFile As String
                            ' The slope palette depends on the data type and units. Any other data
                            ' type leaves ColorSlopeFile unset.
                            Select Case datasetType
                                Case ClimateDataType.ppt, ClimateDataType.pet
                                    If chkShowUnitsPerDecadeChecked = True Then
                                        ColorSlopeFile = ProgramApplicationDataDirectory + "colors\" + "COUNT_negative_to_positive_units200.clr"
                                    Else
                                        ColorSlopeFile = ProgramApplicationDataDirectory + "colors\" + "COUNT_negative_to_positive_units50.clr"
                                    End If
                                Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                    ColorSlopeFile = ProgramApplicationDataDirectory + "colors\" + "COUNT_negative_to_positive_units5x100.clr"
                            End Select

                            ' Trend maps are shown only for a single period. With smart trend on,
                            ' the order is r-squared, intercept, slope; without it, intercept,
                            ' r-squared, slope.
                            If ListBox1SelectedItemsCount = 1 Then
                                If chkSmartTrendChecked = True Then

                                    ' Display the trend r-square values (> threshold only) output file from the analysis
                                    ClearFreeMapDisplays()
                                    ' Each display below is built the same way: clear, create, and
                                    ' copy the region's vector maps from index 1 up to this bound,
                                    ' each with its first graphic. Index 0 is not copied.
                                    Dim mapcount As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                                    Dim currentmapdisplay As Integer = CreateNewFreeMapDisplay()

                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(mapcount)
                                    For count = 1 To mapcount
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                        ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), rsquaredfile, ColorR2File, False, False, selectedRegion.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                    ClearFreeMapDisplays()

                                    currentmapdisplay = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(mapcount)
                                    For count = 1 To mapcount
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                        ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), interceptfile, ColorInterceptFile, False, False, selectedRegion.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                    ClearFreeMapDisplays()

                                    currentmapdisplay = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(mapcount)
                                    For count = 1 To mapcount
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                        ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                    Next
                                    ' The slope legend label follows the decade option and the
                                    ' data type: mm for ppt and pet, degrees for temperatures.
                                    If chkShowUnitsPerDecadeChecked = True Then
                                        Select Case datasetType
                                            Case ClimateDataType.ppt, ClimateDataType.pet
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "mm/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                            Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "degrees/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                        End Select
                                    Else
                                        Select Case datasetType
                                            Case ClimateDataType.ppt, ClimateDataType.pet
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "mm/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                            Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "degrees/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                        End Select
                                    End If

                                Else
                                    ' The same display construction is used without the r-squared
                                    ' threshold; only the map order and some display flags differ.
                                    Dim mapcount As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                                    ClearFreeMapDisplays()
                                    Dim currentmapdisplay As Integer = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(mapcount)
                                    For count = 1 To mapcount
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                        ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                    Next

                                    DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), interceptfile, ColorInterceptFile, False, False, selectedRegion.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                    ClearFreeMapDisplays()

                                    currentmapdisplay = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(mapcount)
                                    For count = 1 To mapcount
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                        ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                    Next
                                    DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), rsquaredfile, ColorR2File, True, False, selectedRegion.defaultMaskName, False, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                    ClearFreeMapDisplays()

                                    currentmapdisplay = CreateNewFreeMapDisplay()
                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(mapcount)
                                    For count = 1 To mapcount
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                        ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                        FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                    Next
                                    If chkShowUnitsPerDecadeChecked = True Then
                                        Select Case datasetType
                                            Case ClimateDataType.ppt, ClimateDataType.pet
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "mm/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                            Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "degrees/decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                        End Select
                                    Else
                                        Select Case datasetType
                                            Case ClimateDataType.ppt, ClimateDataType.pet
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "mm/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                            Case ClimateDataType.tav, ClimateDataType.tmn, ClimateDataType.tmx
                                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), slopefile, ColorSlopeFile, True, False, selectedRegion.defaultMaskName, True, "degrees/season", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                                        End Select
                                    End If
                                End If
                            End If

                        ElseIf cmbAnalysisMethodText <> "Frequency" Then
                            ' The precipitation palette is used unless none is configured, in
                            ' which case the default palette file is used. The spread and count
                            ' statistics then switch to the count palette.
                            If String.IsNullOrEmpty(pptClr) Then
                                ColorRSqFile = ProgramApplicationDataDirectory + "colors\" + "RFE.CLR"
                            Else
                                ColorRSqFile = pptClr
                            End If

                            Select Case cmbAnalysisMethodText
                                Case "Standard Deviation", "Range", "Count"
                                    ColorRSqFile = ProgramApplicationDataDirectory + "colors\" + "count.clr"
                                Case "Coefficient of Variation"
                                    ColorRSqFile = ProgramApplicationDataDirectory + "colors\" + "count.clr"
                            End Select

                            ' Use the default mask or a specifically designated mask
                            Dim selectedMaskName As String
                            ' This is the same mask choice as in the trend branch. Here only rate
                            ' is masked, to the no-data value of the branch that ran.
                            If selectedRegion.RegionName = UserModelSettings.AnalysisRegion And UserModelSettings.UseDefaultMask = False Then
                                selectedMaskName = UserModelSettings.MaskName
                            Else
                                selectedMaskName = selectedRegion.defaultMaskName
                            End If
                            Dim MaskArray() As Byte
                            If IO.File.Exists(selectedMaskName) Then MapIO.ReadClipResampleAnyBilImageTo1DArray(selectedMaskName, analysisRegionHeader, MaskArray, 101, 255, 0)

                            If IsNothing(MaskArray) = False Then
                                For count = 0 To MaskArray.GetUpperBound(0)
                                    If MaskArray(count) = 0 Then
                                        rate(count) = NoDataValue ' cells outside the mask
                                    End If
                                Next
                            End If

                            ' The masked grid is written over the file the analysis call produced,
                            ' or to the typed name for a single period.
                            MapIO.WriteArrayToOptimumIntBilFile(outputFilename, rate, analysisRegionHeader)
                            ' And binds tighter than Or, so a map is shown for every period when
                            ' seasonal totals is checked. When it is unchecked, a map is shown
                            ' only if exactly one period is selected.
                            If chkSeasonalTotalsChecked = True Or chkSeasonalTotalsChecked = False And ListBox1SelectedItemsCount = 1 Then
                                ClearFreeMapDisplays()
                                Dim currentmapdisplay As Integer = CreateNewFreeMapDisplay()
                                Dim maxDefaultMapFileIndex As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                                ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(maxDefaultMapFileIndex)
                                For count = 1 To maxDefaultMapFileIndex
                                    FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                    ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                    FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                                Next
                                DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), outputFilename, ColorRSqFile, True, False, selectedRegion.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                            End If
                        End If

                    End If

                    ' A period without valid files was not calculated and gets no log entry.
                    If IsNothing(currentYearDataFiles) = False Then
                    ' The log line names the parameter, method, interval, label and the years
                    ' found. For example, yearsFound {2001, 2002, 2004} is written as "2001, 2002,
                    ' 2004", with no comma after the last year.
                    Dim completionStatus As String
                    completionStatus = cmbAnalysisParameterText & " " & cmbAnalysisMethodText & " calculated for " & datasetTimeInterval.ToString & " " & periodLabel & " using years: "
                    For count = 0 To yearsFound.GetUpperBound(0) - 1
                        completionStatus &= yearsFound(count) & ", "
                    Next
                    completionStatus &= yearsFound(yearsFound.GetUpperBound(0)) & vbNewLine
                    If cmbAnalysisMethodText = "Trend" Then
                        completionStatus &= "Created files " & vbNewLine
                        completionStatus &= "R-squared image: " & rsquaredfile & vbNewLine
                        completionStatus &= "Slope (trend) image: " & slopefile & vbNewLine
                        completionStatus &= "Intercept image: " & interceptfile & vbNewLine
                    Else
                        completionStatus &= "Created file: " & vbNewLine & outputFilename & vbNewLine
                    End If
                    ' For dekads the archive note shows the dekad through YMK2EK. The other
                    ' intervals show the list item text.
                    If chkUpdateRegionChecked = True And cmbAnalysisMethodText = "Average" And IsNothing(AvgFilename) = False And IsNothing(currentYearDataFiles) = False Then completionStatus &= "Updated GeoCLIM archives with average calculated for " & datasetTimeInterval.ToString.ToLower & " " & If(datasetTimeInterval = TimeInterval.Dekad, CStr(YMK2EK(DataFileDekad)), ListBox1SelectedItems(counter)) & vbNewLine
                    LogFileWriter.Write(completionStatus)
                    End If
                    ' Progress is the share of periods done; the second of four gives 50.
                    ' Frequency runs leave it for the step after the loop.
                    If cmbAnalysisMethodText <> "Frequency" Then progRainfallAnalysisProgress_Value = CInt(100 * (counter + 1) / numberOfFilesToBeProcessed)
                Next

                ' The frequency count reuses the r-squared and slope text boxes as the lower and
                ' upper bounds of the value range. Both must be filled in.
                If cmbAnalysisMethodText = "Frequency" Then
                    If txtMinR2Text <> "" And txtMaxSlopeText <> "" Then
                        Try
                            ColorRSqFile = ProgramApplicationDataDirectory + "colors\" + "count.clr"
                            ' The name spans the first and last selected periods, for example
                            ' "Jan_Dek1_to_Mar_Dek3", plus the year span when the years are
                            ' contiguous.
                            Dim yearRangeDescription As String = ListBox1SelectedItems(0) & "_to_" & ListBox1SelectedItems(ListBox1SelectedItemsCount - 1)
                            'figure out whether the years are contiguous and set the last year if it is

                            Dim isContiguousPeriod As Boolean = False
                            If lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0)) - lstYearsSelectedItems(0) + 1 = lstYearsSelectedItemsCount Then
                                isContiguousPeriod = True
                            End If

                            If isContiguousPeriod = True Then
                                yearRangeDescription &= "_" & lstYearsSelectedItems(0) & "to" & lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0))
                            End If

                            Dim numberOfDekads As Integer
                            If isContiguousPeriod = True Then
                                ' This holds the number of years spanned, for example 10 for 2001
                                ' to 2010. It is passed to the counting routine together with
                                ' every file collected in OutputFiles.
                                numberOfDekads = lstYearsSelectedItems(lstYearsSelectedItems.GetUpperBound(0)) - lstYearsSelectedItems(0) + 1
                            Else
                                MsgBox("The years selected have to be contiguous for this analysis. Please select contiguous years", MsgBoxStyle.Information, "Error")
                                ' Non-contiguous years stop the run here, after the log is
                                ' closed.
                                LogFileWriter.Close()
                                Exit Sub
                            End If
                            NoDataValue = -9999

                            ' Return a count of the number of days/dekad/pentad in the analysis range that is greater than or equal 
                            ' to minr2threshold and less than or equal maxslopethreshold
                            Dim minr2threshold As Double = CDbl(txtMinR2Text), maxslopethreshold As Double = CDbl(txtMaxSlopeText)
                            Dim minr2 As Double = CDbl(txtMinR2Text), maxslope As Double = CDbl(txtMaxSlopeText)
                            Dim imagealgebrafunctionClass As New ImageAlgebraFunctions
                            ' The bounds appear in the name rounded to one decimal; for example,
                            ' 10.26 and 50 give "_freq10.3-50_".
                            outputFilename = outputFolder & datasetType.ToString & "_freq" & Math.Round(minr2, 1) & "-" & Math.Round(maxslope, 1) & "_" & yearRangeDescription & ".bil"
                            ImageListCountInRangePerDecadeWithProgress(OutputFiles, minr2threshold, maxslopethreshold, numberOfDekads, rate, outputFilename, analysisRegionHeader, selDataset.DataMissingFrom, selDataset.DataMissingTo, NoDataValue, 50, True, False)

                            Dim selectedMaskName As String
                            If selectedRegion.RegionName = UserModelSettings.AnalysisRegion And UserModelSettings.UseDefaultMask = False Then
                                selectedMaskName = UserModelSettings.MaskName
                            Else
                                selectedMaskName = selectedRegion.defaultMaskName
                            End If
                            Dim ClipArray() As Byte
                            ' The same mask choice is used here, but the mask is read with
                            ' different reader arguments than in the per-period branches.
                            If IO.File.Exists(selectedMaskName) Then MapIO.ReadClipResampleAnyBilImageTo1DArray(selectedMaskName, analysisRegionHeader, ClipArray, -9999, -9999, -9999)

                            If IsNothing(ClipArray) = False Then
                                For count = 0 To ClipArray.GetUpperBound(0)
                                    If ClipArray(count) = 0 Then
                                        rate(count) = NoDataValue ' cells outside the mask
                                    End If
                                Next
                            End If

                            MapIO.WriteArrayToOptimumIntBilFile(outputFilename, rate, analysisRegionHeader)
                            ClearFreeMapDisplays()
                            Dim currentmapdisplay As Integer = CreateNewFreeMapDisplay()
                            Dim maxDefaultMapFileIndex As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                            ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(maxDefaultMapFileIndex)
                            For count = 1 To maxDefaultMapFileIndex
                                FreeMapDisplays(currentmapdisplay).VectorMaps(count) = selectedRegion.defaultMapFile(count)
                                ReDim FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1)
                                FreeMapDisplays(currentmapdisplay).VectorMaps(count).MapGraphics(1) = selectedRegion.defaultMapFile(count).MapGraphics(1)
                            Next
                            ' The frequency map is always displayed, labelled as events per
                            ' decade.
                            DisplayFreeMapGraphic(FreeMapDisplays(currentmapdisplay), outputFilename, ColorRSqFile, True, False, selectedRegion.defaultMaskName, True, "Events/Decade", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                        Catch ex As Exception
                            MsgBox("Please type a valid data range for which you want to calculate frequency of occurrence", MsgBoxStyle.Exclamation, "Missing Information")
                            LogFileWriter.Close()
                            Exit Sub
                        End Try
                    Else
                        MsgBox("Please type a valid data range for which you want to calculate frequency of occurrence", MsgBoxStyle.Exclamation, "Missing Information")
                        LogFileWriter.Close()
                        Exit Sub
                    End If
                End If

                ' On a normal finish the log is closed, progress is set to 100, and the message
                ' quotes the log name directly after the text, with no space.
                LogFileWriter.Close()
                progRainfallAnalysisProgress_Value = 100
                MsgBox("Process complete. See log file" & logFileName, MsgBoxStyle.Information, "GeoCLIM: Process complete")
            End If
        Else
            ' Each empty list gets its own message, so both appear when neither years nor periods
            ' are selected.
            If lstYearsSelectedItemsCount = 0 Then
                MsgBox("Please select the years you wish to analyze. The data cannot be analyzed before selecting years", MsgBoxStyle.Exclamation, "Select analysis years")
            End If
            If ListBox1SelectedItemsCount = 0 Then
                MsgBox("Please select the dekads you wish to analyze. The data cannot be analyzed before selecting dekads", MsgBoxStyle.Exclamation, "Select analysis dekads")
            End If
        End If

    End Sub

End Class
