' Computes a multi-year statistic of seasonal rainfall or evapotranspiration totals from a
' region's dekadal or pentadal rasters. For each selected year it builds the file names of the
' selected intervals, checks that each exists and lies in the region, and sums them into a
' per-year raster named after that year. Only when every year was summed does it apply the chosen
' method across those sums, mask the result, write it, possibly show it on new map displays, and
' write a summary to a numbered log file. All inputs come from form-level values such as the
' selected years and intervals, combo texts and check states.
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.Compression
Imports Ionic.Zip
Imports gisfunctions
Imports gisfunctions.gisTypes
Imports GeoCLIMv1.GraphicFuncsFree

Partial Public Class frmClimatologicalAnalysis
    Inherits Form
#Region "Methods"

#Region "Rainfall analysis with default datasets"

    ''' <summary>
    ''' Runs the whole seasonal analysis in one pass and reports problems through message boxes, not
    ''' return values. It needs at least two selected years and at least one selected interval, and
    ''' every per-year input must exist and lie in the region before any statistic is produced.
    ''' </summary>
    Private Sub Analyze_RainfallSeasonalsWithDefaultDatasets()
        'IF seasonal totals have been selected from the time interval list e.g. Jul1-Aug2 ...
        If lstYearsSelectedItemsCount >= 2 And ListBox1SelectedItemsCount > 0 Then

            ' Rebuilt for each year and holds only that year's interval files that exist and lie
            ' inside the selected region; its length is compared with the number of selected
            ' intervals to decide whether the year can be summed.
            Dim fileRastersWithinMask() As String = Nothing
            ' Receives copies of the per-year sum paths and is the input list for the chosen
            ' statistic.
            Dim filesList() As String = Nothing
            Dim listArchiveFiles() As String = Nothing
            Dim bilFiles() As String = Nothing
            Dim bilfilesWithinMask() As String = Nothing
            ' Filled by the statistic call, or by the coefficient of variation loop, and then
            ' masked and written to outputFile, so its cells follow the grid of regionHeader.
            Dim inParray() As Single = Nothing
            Dim outputFile As String = ""
            ' Base name shared by the regression outputs; the three trend file names are built
            ' from it by appending _r2, _int and _slp.
            Dim strRToolBil As String
            Dim bilFileR2 As String
            Dim bilFileInt As String
            Dim bilFileSlp As String
            ' Nothing later reads this array; the yearly sum reaches the statistic step through
            ' the file written to the per-year output path.
            Dim sumArray() As Single
            Dim currentUserRegionSet As RegionSet
            Dim bilHdr As BilHeader
            ' Index of the last entry in fileRastersWithinMask; reset to -1 for each year so the
            ' first accepted file lands at index 0.
            Dim findTimeIntervalIndex As Integer

            ''Set the defaults
            currentUserRegionSet = ReadARegion(cmbRegionText)
            ' Value given to masked-out cells. The statistic cases set it to 0 for average and
            ' median and to -9999 for the others, and the trend filter also uses it for rejected
            ' slopes.
            Dim nullValue As Integer = 0

            ' A trailing backslash is added so the statistic file names can be appended directly,
            ' e.g. out becomes out\.
            Dim outputFolder As String = txtOutputFolderText
            If outputFolder.EndsWith("\") = False Then
                outputFolder = outputFolder + "\"
            End If

            ' A dekad interval reads from PPT or PET, and a pentad interval reads from
            ' Pentadal\PPT or Pentadal\PET. Any other interval text leaves the region's root data
            ' folder.
            Dim dataFolder As String = currentUserRegionSet.WRSIDataFolder

            If cmbTimeIntervalText.ToLower() = "dekad" Then
                'Rainfall
                If cmbAnalysisParameterText = "Rainfall" Then
                    dataFolder = dataFolder & "\PPT\"
                ElseIf cmbAnalysisParameterText = "Evapotranspiration" Then
                    dataFolder = dataFolder & "\PET\"
                End If
            ElseIf cmbTimeIntervalText.ToLower() = "pentad" Then
                'Rainfall
                If cmbAnalysisParameterText = "Rainfall" Then
                    dataFolder = dataFolder & "\Pentadal\PPT\"
                ElseIf cmbAnalysisParameterText = "Evapotranspiration" Then
                    dataFolder = dataFolder & "\Pentadal\PET\"
                End If
            End If

            ' A missing data folder ends the method with no message and before the log file is
            ' created.
            If Directory.Exists(dataFolder) = False Then
                Exit Sub
            End If

            Dim strOutputInfoFile As String = txtOutputFolderText + "\output_info"
            Dim rainfallFile() As String

            ' The log name is numbered by how many files in the output folder already match
            ' output_info, so earlier logs are kept: with none the new file is output_info0.txt,
            ' with two it is output_info2.txt. GetFiles throws if the output folder does not
            ' exist, before any work starts.
            rainfallFile = Directory.GetFiles(txtOutputFolderText, "*output_info*")

            If IsNothing(rainfallFile) = False Then
                strOutputInfoFile += (rainfallFile.GetUpperBound(0) + 1).ToString + ".txt"
            Else
                strOutputInfoFile += "1" + ".txt"
            End If

            ' FileMode.Create overwrites a file of the same name. The Finally closes the writer,
            ' so it is also released by the early Exit Sub in the percentile case.
            Dim infoFileStream As New FileStream(strOutputInfoFile, FileMode.Create)
            Dim infoHeaderWriter As New StreamWriter(infoFileStream)
            Try

            Dim regionHeader As BilHeader
            ' existsCounter counts years whose sums were written. doesNotExistCounter and
            ' countOutsideMask are never reset per year, so their lists gather missing and
            ' out-of-region files across all selected years.
            Dim existsCounter As Integer = 0
            Dim doesNotExistCounter As Integer = 0
            Dim countOutsideMask As Integer = 0
            Dim listOfFilesNotExist() As String
            Dim fileOutsideMask() As String

            Dim icnt As Integer

            ' The region header sets the grid of every output raster and of the mask; the masking
            ' loops index result arrays by mask position, which relies on both being read on this
            ' grid.
            regionHeader = GetHeaderFromRegionSet(currentUserRegionSet)

            Dim strMultiYearOutputExten As String
            Dim outputFilesList() As String
            Dim fileIndex As Integer
            Dim fileIndexMax As Integer

            ' Suffix shared by all output names, built from the first and last selected intervals:
            ' for items Jul_Dek1 and Aug_Dek2 it is Jul_Dek1_to_Aug_Dek2. Intervals in between do
            ' not appear in it.
            strMultiYearOutputExten = ListBox1SelectedItems(0) + "_to_" + ListBox1SelectedItems(ListBox1SelectedItemsCount - 1)

            ReDim outputFilesList(0 To lstYearsSelectedItemsCount - 1)

            fileIndexMax = lstYearsSelectedItemsCount

            ''Initialize the progress bar
            progRainfallAnalysisProgress_Value = 0

            ' One pass per selected year: build that year's interval file names, sort them by
            ' existence and region, and sum them if all are usable.
            For fileIndex = 0 To lstYearsSelectedItemsCount - 1

                ' Per-year sum path, e.g. pptsum2001 followed by the interval suffix. The
                ' six-character prefix matters because the year is later read from characters 7 to
                ' 10 of the file name. If the parameter is neither Rainfall nor
                ' Evapotranspiration, only the folder path remains.
                outputFilesList(fileIndex) = txtOutputFolderText

                If cmbAnalysisParameterText = "Rainfall" Then
                    outputFilesList(fileIndex) += "\pptsum" + lstYearsSelectedItems(fileIndex) + strMultiYearOutputExten + ".bil"
                ElseIf cmbAnalysisParameterText = "Evapotranspiration" Then
                    outputFilesList(fileIndex) += "\petsum" + lstYearsSelectedItems(fileIndex) + strMultiYearOutputExten + ".bil"
                End If

                ' Resized for each year to one slot per selected interval, in list order.
                ReDim bilFiles(0 To ListBox1SelectedItemsCount - 1)

                If cmbTimeIntervalText.ToLower() = "dekad" Then
                    'Populate the list of bil files
                    For kk = 0 To ListBox1SelectedItemsCount - 1
                        Dim strVals() As String
                        Dim strSplitVals() As String = {"_Dek"}
                        Dim dekadDate As DekDate
                        ' Item text is split on _Dek, so an item such as Jul_Dek2 yields Jul as
                        ' the month, converted by MMM2MM, and 2 as the dekad number.
                        strVals = ListBox1SelectedItems(kk).ToString.Split(strSplitVals, StringSplitOptions.RemoveEmptyEntries)
                        dekadDate = MakeDekDate(strVals(1), MMM2MM(strVals(0)), lstYearsSelectedItems(fileIndex))
                        ' In a July-to-June season, January to June belong to the next calendar
                        ' year: for year 2001 a Feb dekad is read from 2002 data while a Jul dekad
                        ' stays in 2001.
                        If chkJulyToJuneChecked = True Then
                            If dekadDate.Month < 7 Then
                                dekadDate.Year += 1
                            End If
                        End If
                        If cmbAnalysisParameterText = "Rainfall" Then
                            ' The dekad data folder already ends with a backslash, so the
                            ' generated file name is appended directly.
                            bilFiles(kk) = dataFolder + MakeDekadDateFileName("YYYYEK", dekadDate, "ppt", ".bil")
                        ElseIf cmbAnalysisParameterText = "Evapotranspiration" Then
                            bilFiles(kk) = dataFolder + MakeDekadDateFileName("YYYYEK", dekadDate, "pet", ".bil")
                        End If
                    Next
                ElseIf cmbTimeIntervalText.ToLower() = "pentad" Then
                    'Populate the list of bil files
                    For kk = 0 To ListBox1SelectedItemsCount - 1
                        Dim strVals() As String
                        Dim strSplitVals() As String = {"_Pen"}
                        Dim pentDate As PentadDate
                        ' Same parsing as the dekad case but split on _Pen, e.g. Jul_Pen4 gives
                        ' month Jul and pentad 4.
                        strVals = ListBox1SelectedItems(kk).ToString.Split(strSplitVals, StringSplitOptions.RemoveEmptyEntries)
                        pentDate = MakePentadDate(strVals(1), MMM2MM(strVals(0)), lstYearsSelectedItems(fileIndex))
                        If chkJulyToJuneChecked = True Then
                            If pentDate.Month < 7 Then
                                pentDate.Year += 1
                            End If
                        End If
                        If cmbAnalysisParameterText = "Rainfall" Then
                            bilFiles(kk) = dataFolder + MakePentadDateFileName("YYYYPT", pentDate, "ppt", ".bil")
                        ElseIf cmbAnalysisParameterText = "Evapotranspiration" Then
                            bilFiles(kk) = dataFolder + MakePentadDateFileName("YYYYPT", pentDate, "pet", ".bil")
                        End If
                    Next
                End If
                ' Per-year state is reset here so one year's accepted files never count toward the
                ' next year's completeness test.
                icnt = 0
                findTimeIntervalIndex = -1
                fileRastersWithinMask = Nothing
                Dim fileHeader As BilHeader
                fileHeader = GetHeaderFromRegionSet(currentUserRegionSet)

                ' Each candidate file ends up in exactly one of three lists: inside the region,
                ' outside it, or missing.
                For kk = 0 To bilFiles.GetUpperBound(0)
                    If File.Exists(bilFiles(kk)) = True Then
                        bilHdr = MapIO.ReadBil_HeaderFile(bilFiles(kk))
                        'First, we need to know if the daily data is within the currently selected
                        If IsBilInRegion(bilFiles(kk), cmbRegionText) = True Then
                            findTimeIntervalIndex = findTimeIntervalIndex + 1
                            ReDim Preserve fileRastersWithinMask(0 To findTimeIntervalIndex)
                            fileRastersWithinMask(findTimeIntervalIndex) = bilFiles(kk)

                        Else
                            ReDim Preserve fileOutsideMask(0 To countOutsideMask)
                            fileOutsideMask(countOutsideMask) = bilFiles(kk)
                            countOutsideMask = countOutsideMask + 1
                        End If
                    Else
                        ReDim Preserve listOfFilesNotExist(0 To doesNotExistCounter)
                        listOfFilesNotExist(doesNotExistCounter) = bilFiles(kk)
                        doesNotExistCounter = doesNotExistCounter + 1
                    End If
                Next

                ' A year is summed only when every selected interval file exists and lies in the
                ' region; with three intervals selected, the last index must be 2. A year with any
                ' gap gets no sum file and does not raise existsCounter.
                If IsNothing(fileRastersWithinMask) = False AndAlso fileRastersWithinMask.GetUpperBound(0) = ListBox1SelectedItemsCount - 1 Then
                    existsCounter = existsCounter + 1
                    Dim objAlgebraFunctions As New ImageAlgebraFunctions
                    ' Writes the per-year sum raster to that year's output path on the region
                    ' grid; this file is what the statistic step reads back.
                    objAlgebraFunctions.ImageListFunctionsNew(fileRastersWithinMask, "sum", sumArray, outputFilesList(fileIndex), regionHeader, -9999, -9999, -9999, 50, True, False)
                    ''''Sum the data raster list
                End If

                ''Update progress bar value
                progRainfallAnalysisProgress_Value = 100 * (fileIndex + 1) / fileIndexMax


            Next


            ' The statistic, masking, mapping and logging steps run only when every selected year
            ' was summed, that is, when existsCounter equals the number of years. If even one year
            ' is incomplete, the method ends after the yearly sums with no statistic, listing the
            ' missing files when there are any.
            If existsCounter - 1 = outputFilesList.GetUpperBound(0) Then
                'All data exist and were summed
                ''Now iterate through all the multiyear sums to fill-in the array for year.
                Dim yrArr(0 To outputFilesList.GetUpperBound(0)) As Integer
                ' The year comes from characters 7 to 10 of the sum file name, after the pptsum or
                ' petsum prefix: pptsum2003Jul_Dek1_to_Aug_Dek2.bil gives 2003. These years are
                ' used only in the log text.
                For kk = 0 To outputFilesList.GetUpperBound(0)
                    yrArr(kk) = Mid(Path.GetFileName(outputFilesList(kk)), 7, 4)
                Next

                Dim nxtStrLen As Integer = Len(txtOutputPrefixText) + 2

                ' fileRastersWithinMask here still holds the last year's list, which is set
                ' because that year was summed.
                If IsNothing(fileRastersWithinMask) = False AndAlso IsNothing(lstYears.SelectedIndices) = False Then
                    'Then the list of selected years or time interval include more than 1 year
                    Dim lastIndex As Integer = existsCounter - 1
                    ' existsCounter equals the number of years at this point, so every per-year
                    ' sum is copied in year order.
                    ReDim filesList(0 To lastIndex)
                    For kk = 0 To lastIndex
                        filesList(kk) = outputFilesList(kk)
                    Next

                    ' Each case writes one statistic raster from filesList and leaves the result
                    ' in inParray. The exceptions are Coefficient of Variation, which builds
                    ' inParray itself, and Trend, which writes three regression rasters instead.
                    Select Case cmbAnalysisMethodText
                        Case "Average"
                            'Average the filelist into a file
                            Dim objAlgebraFunctions As New ImageAlgebraFunctions
                            ' Index 0 of the parameter list selects the ppt prefix and any other
                            ' index gives pet; this choice reads the index, while the data folder
                            ' and sum names were chosen from the parameter text.
                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                outputFile = outputFolder + "ppt_avg" + strMultiYearOutputExten + ".bil"
                            Else
                                outputFile = outputFolder + "pet_avg" + strMultiYearOutputExten + ".bil"
                            End If

                            objAlgebraFunctions.ImageListFunctionsNew(filesList, "average", inParray, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            nullValue = 0
                        Case "Median"
                            'Median the filelist into a file
                            Dim objAlgebraFunctions As New ImageAlgebraFunctions
                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                outputFile = outputFolder + "ppt_medn" + strMultiYearOutputExten + ".bil"
                            Else
                                outputFile = outputFolder + "pet_medn" + strMultiYearOutputExten + ".bil"
                            End If

                            objAlgebraFunctions.ImageListFunctionsNew(filesList, "median", inParray, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            nullValue = 0
                        Case "Standard Deviation"
                            Dim objImageAlgebraFunctions As New ImageAlgebraFunctions

                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                outputFile = outputFolder + "ppt_stddev" + strMultiYearOutputExten + ".bil"
                            Else
                                outputFile = outputFolder + "pet_stddev" + strMultiYearOutputExten + ".bil"
                            End If
                            objImageAlgebraFunctions.ImageListFunctionsNew(filesList, "stddev", inParray, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            ' Standard deviation, range and count use -9999 for masked cells,
                            ' while average and median use 0.
                            nullValue = -9999
                        Case "Range"
                            Dim objImageAlgebraFunctions As New ImageAlgebraFunctions

                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                outputFile = outputFolder + "ppt_range" + strMultiYearOutputExten + ".bil"
                            Else
                                outputFile = outputFolder + "pet_range" + strMultiYearOutputExten + ".bil"
                            End If
                            objImageAlgebraFunctions.ImageListFunctionsNew(filesList, "range", inParray, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            nullValue = -9999
                        Case "Count"
                            Dim objImageAlgebraFunctions As New ImageAlgebraFunctions

                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                outputFile = outputFolder + "ppt_count" + strMultiYearOutputExten + ".bil"
                            Else
                                outputFile = outputFolder + "pet_count" + strMultiYearOutputExten + ".bil"
                            End If
                            objImageAlgebraFunctions.ImageListFunctionsNew(filesList, "count", inParray, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            nullValue = -9999
                        Case "Coefficient of Variation"
                            Dim avgArr() As Single = Nothing
                            Dim stdArr() As Single = Nothing

                            Dim objImageAlgebraFunctions As New ImageAlgebraFunctions

                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                outputFile = outputFolder + "ppt_cv" + strMultiYearOutputExten + ".bil"
                            Else
                                outputFile = outputFolder + "pet_cv" + strMultiYearOutputExten + ".bil"
                            End If
                            ' Standard deviation and mean go into separate arrays. Both calls pass
                            ' outputFile, and the ratio array written at the masking step later
                            ' takes that same name.
                            objImageAlgebraFunctions.ImageListFunctionsNew(filesList, "stddev", stdArr, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            objImageAlgebraFunctions.ImageListFunctionsNew(filesList, "average", avgArr, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                            ReDim inParray(0 To stdArr.GetUpperBound(0))
                            ' Percent coefficient of variation per cell: a deviation of 30 on a
                            ' mean of 150 gives 20. Cells with a -9999 deviation or a zero mean
                            ' get -9999, which also avoids dividing by zero.
                            For jjjj = 0 To stdArr.GetUpperBound(0)
                                If stdArr(jjjj) <> -9999 AndAlso avgArr(jjjj) <> 0 Then
                                    inParray(jjjj) = (stdArr(jjjj) * 100) / avgArr(jjjj)
                                Else
                                    inParray(jjjj) = -9999
                                End If
                            Next
                            nullValue = -9999
                        Case "Trend"
                            ''Now Get the Years for the Regression

                            Dim Years() As Double = Nothing
                            ' Years is one element longer than the year count and filled from
                            ' index 1, so Years(0) stays 0 and Years(k) holds the k-th selected
                            ' year, matching filesList(k-1).
                            ReDim Years(0 To lstYearsSelectedItemsCount)

                            For xx = 1 To lstYearsSelectedItemsCount
                                Years(xx) = CInt(lstYearsSelectedItems(xx - 1).ToString)
                            Next


                            Dim objAlgebraFunctions As New ImageAlgebraFunctions
                            If cmbAnalysisParameterSelectedIndex = 0 Then
                                strRToolBil = "ppt" & strMultiYearOutputExten
                                ' The regression is written under outputFolder with strRToolBil as
                                ' the base name; the R2, intercept and slope files below are read
                                ' back using that base.
                                objAlgebraFunctions.ImageRegression(filesList, Years, outputFolder, strRToolBil, regionHeader, True, -9999, -9999, -9999, 50)
                            Else
                                strRToolBil = "pet" & strMultiYearOutputExten
                                objAlgebraFunctions.ImageRegression(filesList, Years, outputFolder, strRToolBil, regionHeader, True, -9999, -9999, -9999, 50)
                            End If

                            nullValue = -9999
                        Case "Percentiles"
                            ' An empty or non-numeric percentile ends the method after the
                            ' message; the Finally still closes the log, which then holds nothing.
                            If txtPercentileText = "" Then
                                MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                txtPercentile.Focus()
                                Exit Sub
                            Else
                                Try
                                    Dim totalToFindQuantileOf As Double = CDbl(txtPercentileText)
                                    Dim objImageAlgebraFunctions As New ImageAlgebraFunctions
                                    If cmbAnalysisParameterSelectedIndex = 0 Then
                                        ' The file name uses the percentile rounded to a whole
                                        ' number, e.g. 33.4 gives ppt_pctl33 plus the suffix,
                                        ' while the unrounded value goes to the calculation.
                                        outputFile = outputFolder + "ppt_pctl" + CStr(CInt(totalToFindQuantileOf)) + strMultiYearOutputExten + ".bil"
                                    Else
                                        outputFile = outputFolder + "pet_pctl" + CStr(CInt(totalToFindQuantileOf)) + strMultiYearOutputExten + ".bil"
                                    End If

                                    objImageAlgebraFunctions.ImagePercentileToQuantity(filesList, totalToFindQuantileOf, inParray, outputFile, regionHeader, -9999, -9999, -9999, 50, False, False)
                                    nullValue = -9999
                                Catch ex As Exception

                                    MsgBox("Please type a valid percentile that you want to estimate", MsgBoxStyle.Exclamation, "Missing Information")
                                    txtPercentile.Focus()
                                    Exit Sub
                                End Try
                            End If
                    End Select

                    ' Trend results take their own path because they are three rasters rather than
                    ' inParray.
                    If cmbAnalysisMethodText = "Trend" Then

                        bilFileR2 = outputFolder + strRToolBil + "_r2.bil"
                        bilFileInt = outputFolder + strRToolBil + "_int.bil"
                        bilFileSlp = outputFolder + strRToolBil + "_slp.bil"

                        Dim resampledR2() As Single
                        Dim resampledInt() As Single
                        Dim resampledSlp() As Single

                        MapIO.ReadAnyBilImageTo1D_FloatArray(bilFileR2, resampledR2)
                        MapIO.ReadAnyBilImageTo1D_FloatArray(bilFileInt, resampledInt)
                        MapIO.ReadAnyBilImageTo1D_FloatArray(bilFileSlp, resampledSlp)

                        If chkSmartTrendChecked = True Then

                            ' Both thresholds are multiplied by 100 before being compared with
                            ' raster cells, e.g. a minimum R2 of 0.6 becomes 60 and a maximum
                            ' slope of 0.25 becomes 25.
                            Dim r2 As Double = CDbl(txtMinR2Text) * 100
                            Dim slp As Double = CDbl(txtMaxSlopeText) * 100

                            For counter = 0 To resampledSlp.GetUpperBound(0)
                                ' A slope cell is kept only if its R2 is at least the minimum and
                                ' its absolute slope is at most the maximum; other slopes become
                                ' nullValue (-9999 here), while their R2 and intercept cells stay.
                                If resampledR2(counter) >= r2 And (Math.Abs(resampledSlp(counter))) <= slp Then

                                Else
                                    resampledSlp(counter) = nullValue
                                End If
                            Next

                        End If

                        'Next, mask the array output
                        Dim maskPath As String

                        ' The user's own mask applies only when the selected region is the saved
                        ' analysis region and the default mask is switched off; otherwise the
                        ' region's default mask is used.
                        If currentUserRegionSet.RegionName = UserModelSettings.AnalysisRegion And UserModelSettings.UseDefaultMask = False Then
                            maskPath = UserModelSettings.MaskName
                        Else
                            maskPath = currentUserRegionSet.defaultMaskName
                        End If

                        Dim bMaskByte() As Byte

                        ' With no mask file on disk the mask array stays Nothing and no cells are
                        ' masked.
                        If File.Exists(maskPath) = True Then
                            MapIO.ReadClipResampleAnyBilImageTo1DArray(maskPath, regionHeader, bMaskByte, 101, 255, 0)
                        End If

                        If IsNothing(bMaskByte) = False Then
                            For counter = 0 To bMaskByte.GetUpperBound(0)
                                ' Mask value 0 marks cells to clear; all three regression arrays
                                ' are set to nullValue there, so their cell order must match the
                                ' mask read on regionHeader.
                                If bMaskByte(counter) = 0 Then
                                    resampledR2(counter) = nullValue
                                    resampledInt(counter) = nullValue
                                    resampledSlp(counter) = nullValue
                                End If
                            Next
                        End If


                        ' The filtered and masked arrays overwrite the regression files under the
                        ' same names.
                        MapIO.WriteArrayToOptimumIntBilFile(bilFileR2, resampledR2, regionHeader)
                        MapIO.WriteArrayToOptimumIntBilFile(bilFileInt, resampledInt, regionHeader)
                        MapIO.WriteArrayToOptimumIntBilFile(bilFileSlp, resampledSlp, regionHeader)


                        '''''Out put
                        'R2
                        'int
                        'slope

                        Dim r2MapFile As String
                        Dim CountLCOLorFile As String
                        Dim CountHCOLorFile As String
                        Dim CountSCOLorFile As String

                        ' R2 is drawn with count100.clr, the intercept with count1000.clr and the
                        ' slope with count_500to500.clr.
                        r2MapFile = WRSI.ProgramApplicationDataDirectory + "colors\count_high.clr"
                        CountHCOLorFile = WRSI.ProgramApplicationDataDirectory + "colors\count100.clr"
                        CountLCOLorFile = WRSI.ProgramApplicationDataDirectory + "colors\count1000.clr"
                        CountSCOLorFile = WRSI.ProgramApplicationDataDirectory + "colors\count_500to500.clr"

                        Dim mapDispIndex As Integer
                        Dim vectCount As Integer


                        ' Each map gets a fresh display: existing displays are cleared, a new one
                        ' is created, and the region's vector layers are copied from index 1
                        ' upward, taking only graphic slot 1 of each layer. With the filter on,
                        ' the order is R2, intercept, slope; without it, slope, intercept, R2.
                        If chkSmartTrendChecked = True Then
                            'FreeMapDisplays
                            ClearFreeMapDisplays()
                            vectCount = currentUserRegionSet.defaultMapFile.GetUpperBound(0)
                            mapDispIndex = CreateNewFreeMapDisplay()


                            ReDim FreeMapDisplays(mapDispIndex).VectorMaps(0 To vectCount)

                            For counter = 1 To vectCount
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), bilFileR2, CountHCOLorFile, False, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                            ClearFreeMapDisplays()
                            mapDispIndex = CreateNewFreeMapDisplay()


                            ReDim FreeMapDisplays(mapDispIndex).VectorMaps(0 To vectCount)

                            For counter = 1 To vectCount
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), bilFileInt, CountLCOLorFile, False, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                            ClearFreeMapDisplays()
                            mapDispIndex = CreateNewFreeMapDisplay()


                            ReDim FreeMapDisplays(mapDispIndex).VectorMaps(0 To vectCount)

                            For counter = 1 To vectCount
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            ' In each branch only the last display passes True as the fourth
                            ' argument.
                            DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), bilFileSlp, CountSCOLorFile, True, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                        Else
                            ClearFreeMapDisplays()
                            mapDispIndex = CreateNewFreeMapDisplay()
                            vectCount = currentUserRegionSet.defaultMapFile.GetUpperBound(0)


                            ReDim FreeMapDisplays(mapDispIndex).VectorMaps(0 To vectCount)

                            For counter = 1 To vectCount
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), bilFileSlp, CountSCOLorFile, False, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                            ClearFreeMapDisplays()
                            mapDispIndex = CreateNewFreeMapDisplay()


                            ReDim FreeMapDisplays(mapDispIndex).VectorMaps(0 To vectCount)

                            For counter = 1 To vectCount
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), bilFileInt, CountLCOLorFile, False, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                            ClearFreeMapDisplays()
                            mapDispIndex = CreateNewFreeMapDisplay()


                            ReDim FreeMapDisplays(mapDispIndex).VectorMaps(0 To vectCount)

                            For counter = 1 To vectCount
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), bilFileR2, CountHCOLorFile, True, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                        End If

                    Else
                        Dim drfeFile As String

                        ' The colour table follows the number of intervals summed: 1 or 2 use
                        ' DRFE.CLR, 3 to 8 DRFE_HIGH.CLR, 9 or more DRFE_VHIGH.CLR; e.g. 5
                        ' selected dekads give DRFE_HIGH.CLR.
                        If ListBox1SelectedItemsCount < 3 Then
                            drfeFile = WRSI.ProgramApplicationDataDirectory + "colors\DRFE.CLR"
                        ElseIf ListBox1SelectedItemsCount < 9 Then
                            drfeFile = WRSI.ProgramApplicationDataDirectory + "colors\DRFE_HIGH.CLR"
                        Else
                            drfeFile = WRSI.ProgramApplicationDataDirectory + "colors\DRFE_VHIGH.CLR"
                        End If

                        ' Standard deviation, range, count and coefficient of variation replace
                        ' that choice with count.clr whatever the interval count.
                        If cmbAnalysisMethodText = "Standard Deviation" Or cmbAnalysisMethodText = "Range" Or cmbAnalysisMethodText = "Count" Then
                            drfeFile = WRSI.ProgramApplicationDataDirectory + "colors\count.clr"
                        ElseIf cmbAnalysisMethodText = "Coefficient of Variation" Then
                            drfeFile = WRSI.ProgramApplicationDataDirectory + "colors\count.clr"
                        End If

                        Dim masterPath As String
                        Dim maskByte() As Byte

                        ' Same mask choice as in the trend branch.
                        If currentUserRegionSet.RegionName = UserModelSettings.AnalysisRegion And UserModelSettings.UseDefaultMask = False Then
                            masterPath = UserModelSettings.MaskName
                        Else
                            masterPath = currentUserRegionSet.defaultMaskName
                        End If

                        If File.Exists(masterPath) = True Then
                            MapIO.ReadClipResampleAnyBilImageTo1DArray(masterPath, regionHeader, maskByte, 101, 255, 0)
                        End If

                        If IsNothing(maskByte) = False Then
                            For counter = 0 To maskByte.GetUpperBound(0)
                                ' Masked cells get nullValue, so an average or median map shows 0
                                ' there and the other statistics show -9999.
                                If maskByte(counter) = 0 Then
                                    inParray(counter) = nullValue
                                End If
                            Next
                        End If

                        ' This write produces the final statistic file, including for the
                        ' coefficient of variation, whose earlier calls used the same name.
                        MapIO.WriteArrayToOptimumIntBilFile(outputFile, inParray, regionHeader)

                        ' The map is shown when seasonal totals are checked or when only one
                        ' interval is selected; otherwise the file is written but not displayed.
                        If chkSeasonalTotalsChecked = True Or (chkSeasonalTotalsChecked = False And ListBox1SelectedItemsCount = 1) Then
                            Dim mapDispIndex As Integer
                            ClearFreeMapDisplays()
                            mapDispIndex = GraphicFuncsFree.CreateNewFreeMapDisplay()


                            ReDim GraphicFuncsFree.FreeMapDisplays(mapDispIndex).VectorMaps(0 To currentUserRegionSet.defaultMapFile.GetUpperBound(0))

                            Dim counter As Integer

                            For counter = 1 To currentUserRegionSet.defaultMapFile.GetUpperBound(0)
                                GraphicFuncsFree.FreeMapDisplays(mapDispIndex).VectorMaps(counter) = currentUserRegionSet.defaultMapFile(counter)
                                ReDim GraphicFuncsFree.FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(0 To 1)
                                GraphicFuncsFree.FreeMapDisplays(mapDispIndex).VectorMaps(counter).MapGraphics(1) = currentUserRegionSet.defaultMapFile(counter).MapGraphics(1)

                            Next

                            GraphicFuncsFree.DisplayFreeMapGraphic(FreeMapDisplays(mapDispIndex), outputFile, drfeFile, True, False, currentUserRegionSet.defaultMaskName, True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                        End If


                    End If
                End If

                Dim strMultiYearly As String

                ' The log line names the method, the interval suffix and the years, e.g. Average
                ' calculated for totals over Jul_Dek1_to_Aug_Dek2 using years: 2001, 2002, 2003.
                strMultiYearly = cmbAnalysisMethodText + " calculated for totals over " + strMultiYearOutputExten + " using years: " ''Write the averaged years
                ' Every year but the last is followed by a comma; the last ends the line. yrArr
                ' has at least two entries here because two or more years are required.
                For counter = 0 To yrArr.GetUpperBound(0) - 1
                    strMultiYearly += CStr(yrArr(counter)) + ", "
                Next
                strMultiYearly += CStr(yrArr(yrArr.GetUpperBound(0))) + vbCrLf

                ' Trend logs its three regression files; every other method logs its single output
                ' file.
                If cmbAnalysisMethodText = "Trend" Then
                    'Report the following files
                    strMultiYearly += "Created files " + vbCrLf
                    strMultiYearly += "R-squared image: " + bilFileR2 + vbCrLf
                    strMultiYearly += "Slope (trend) image: " + bilFileSlp + vbCrLf
                    strMultiYearly += "Intercept image: " + bilFileInt + vbCrLf
                Else
                    strMultiYearly += "Created file: " + vbCrLf + outputFile + vbCrLf
                End If

                infoHeaderWriter.Write(strMultiYearly)

                ' Closing the writer flushes the summary to disk. The Finally below also closes it
                ' on every other path.
                infoHeaderWriter.Close()

                ' The bar is forced to 100 after the statistic; the yearly loop only reaches 100
                ' on its last year.
                progRainfallAnalysisProgress_Value = 100

                MsgBox("Process complete. See log file" + (strOutputInfoFile), MsgBoxStyle.Information, "GeoCLIM: Process complete")

            ElseIf doesNotExistCounter > 0 Then
                ' Reached when some year was not summed and at least one file was missing. Files
                ' that exist but lie outside the region are not listed, and if they were the only
                ' cause, no message appears.
                MsgBox("Some files that were specified were missing and the calculation cannot be completed." & vbCrLf & "The following files were missing:" & vbCrLf & vbCrLf & String.Join(vbCrLf, listOfFilesNotExist) & vbCrLf & vbCrLf & "Please specify dates for files that exist in your calculation.")
            End If
            Finally
                infoHeaderWriter.Close()
            End Try

        Else
            ' A single selected year fails the opening test yet matches neither message, so
            ' nothing is shown.
            If lstYearsSelectedItemsCount = 0 Then
                MsgBox("Please select the years you wish to analyze. The data cannot be analyzed before selecting years", MsgBoxStyle.Exclamation, "Select analysis years")
            End If
            If ListBox1SelectedItemsCount = 0 Then
                MsgBox("Please select the dekads you wish to analyze. The data cannot be analyzed before selecting dekads", MsgBoxStyle.Exclamation, "Select analysis dekads")
            End If
        End If

    End Sub

#End Region

#End Region

End Class
